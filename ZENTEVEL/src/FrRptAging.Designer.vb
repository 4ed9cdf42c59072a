<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrRptAging
    Inherits bsFormRf

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Grid1 As bsGrid
    Friend WithEvents ChIsSortByInsur As System.Windows.Forms.CheckBox
    Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
    Friend WithEvents BxGrid As spBox
    Friend WithEvents BtClose As bsBtClose
    Friend WithEvents BtOk As bsBtOk

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrRptAging))
        Me.PcUgol = New System.Windows.Forms.PictureBox
        Me.BxGrid = New ZENTEVEL.spBox
        Me.BtClose = New ZENTEVEL.bsBtClose
        Me.BtOk = New ZENTEVEL.bsBtOk
        Me.ChIsSortByInsur = New System.Windows.Forms.CheckBox
        Me.Grid1 = New ZENTEVEL.bsGrid
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PcUgol
        '
        Me.PcUgol.Location = New System.Drawing.Point(845, 525)
        Me.PcUgol.Name = "PcUgol"
        Me.PcUgol.Size = New System.Drawing.Size(16, 16)
        Me.PcUgol.TabIndex = 2
        Me.PcUgol.TabStop = False
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(5, 5)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(320, 295)
        Me.BxGrid.TabIndex = 0
        Me.BxGrid.TabStop = False
        '
        'BtClose
        '
        Me.BtClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Hint = ""
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(235, 305)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 91
        Me.BtClose.Text = "&Close"
        Me.BtClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtOk
        '
        Me.BtOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtOk.Hint = ""
        Me.BtOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtOk.Location = New System.Drawing.Point(143, 305)
        Me.BtOk.Name = "BtOk"
        Me.BtOk.Size = New System.Drawing.Size(90, 25)
        Me.BtOk.TabIndex = 90
        Me.BtOk.Text = "&Ok"
        Me.BtOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChIsSortByInsur
        '
        Me.ChIsSortByInsur.AutoSize = True
        Me.ChIsSortByInsur.Location = New System.Drawing.Point(10, 275)
        Me.ChIsSortByInsur.Name = "ChIsSortByInsur"
        Me.ChIsSortByInsur.Size = New System.Drawing.Size(109, 17)
        Me.ChIsSortByInsur.TabIndex = 2
        Me.ChIsSortByInsur.Text = "Sort by Insurance"
        Me.ChIsSortByInsur.UseVisualStyleBackColor = True
        '
        'Grid1
        '
        Me.Grid1.AllowUserToAddRows = False
        Me.Grid1.AllowUserToDeleteRows = False
        Me.Grid1.AllowUserToOrderColumns = True
        Me.Grid1.AllowUserToResizeRows = False
        Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Grid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Grid1.IsReadOnly = False
        Me.Grid1.Location = New System.Drawing.Point(10, 10)
        Me.Grid1.MultiSelect = False
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.RowHeadersVisible = False
        Me.Grid1.RowTemplate.Height = 18
        Me.Grid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grid1.ShowCellToolTips = False
        Me.Grid1.Size = New System.Drawing.Size(310, 260)
        Me.Grid1.TabIndex = 1
        '
        'FrRptAging
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(331, 334)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.ChIsSortByInsur)
        Me.Controls.Add(Me.BtOk)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.PcUgol)
        Me.Controls.Add(Me.BxGrid)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(330, 115)
        Me.Name = "FrRptAging"
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
