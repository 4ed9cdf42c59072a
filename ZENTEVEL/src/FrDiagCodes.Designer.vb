<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrDiagCodes
    Inherits bsFormRf

    'Форма переопределяет метод Dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее с помощью редактора исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrDiagCodes))
        Me.BtInUse = New ZENTEVEL.bsBtInUse
        Me.BtEdit = New ZENTEVEL.bsBtEdit
        Me.BtDelete = New ZENTEVEL.bsBtDelete
        Me.BtAdd = New ZENTEVEL.bsBtAdd
        Me.BtClose = New ZENTEVEL.bsBtClose
        Me.BxGrid = New ZENTEVEL.spBox
        Me.Grid1 = New ZENTEVEL.bsGrid
        Me.PcUgol = New System.Windows.Forms.PictureBox
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtInUse
        '
        Me.BtInUse.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtInUse.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtInUse.Hint = ""
        Me.BtInUse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtInUse.Location = New System.Drawing.Point(290, 200)
        Me.BtInUse.Name = "BtInUse"
        Me.BtInUse.Size = New System.Drawing.Size(90, 25)
        Me.BtInUse.TabIndex = 95
        Me.BtInUse.Text = "&In Use"
        Me.BtInUse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtEdit
        '
        Me.BtEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtEdit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtEdit.Hint = ""
        Me.BtEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEdit.Location = New System.Drawing.Point(5, 200)
        Me.BtEdit.Name = "BtEdit"
        Me.BtEdit.Size = New System.Drawing.Size(90, 25)
        Me.BtEdit.TabIndex = 92
        Me.BtEdit.Text = "&Edit"
        Me.BtEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtDelete
        '
        Me.BtDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtDelete.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtDelete.Hint = ""
        Me.BtDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtDelete.Location = New System.Drawing.Point(195, 200)
        Me.BtDelete.Name = "BtDelete"
        Me.BtDelete.Size = New System.Drawing.Size(90, 25)
        Me.BtDelete.TabIndex = 94
        Me.BtDelete.Text = "&Delete"
        Me.BtDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtAdd
        '
        Me.BtAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtAdd.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtAdd.Hint = ""
        Me.BtAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtAdd.Location = New System.Drawing.Point(100, 200)
        Me.BtAdd.Name = "BtAdd"
        Me.BtAdd.Size = New System.Drawing.Size(90, 25)
        Me.BtAdd.TabIndex = 93
        Me.BtAdd.Text = "&Add"
        Me.BtAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtClose
        '
        Me.BtClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Hint = ""
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(385, 200)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 91
        Me.BtClose.Text = "&Close"
        Me.BtClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(5, 5)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(470, 190)
        Me.BxGrid.TabIndex = 0
        Me.BxGrid.TabStop = False
        '
        'Grid1
        '
        Me.Grid1.AllowUserToAddRows = False
        Me.Grid1.AllowUserToDeleteRows = False
        Me.Grid1.AllowUserToOrderColumns = True
        Me.Grid1.AllowUserToResizeRows = False
        Me.Grid1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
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
        Me.Grid1.Size = New System.Drawing.Size(460, 180)
        Me.Grid1.TabIndex = 1
        '
        'PcUgol
        '
        Me.PcUgol.Location = New System.Drawing.Point(465, 215)
        Me.PcUgol.Name = "PcUgol"
        Me.PcUgol.Size = New System.Drawing.Size(16, 16)
        Me.PcUgol.TabIndex = 96
        Me.PcUgol.TabStop = False
        '
        'FrDiagCodes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(480, 232)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.BtInUse)
        Me.Controls.Add(Me.BtEdit)
        Me.Controls.Add(Me.BtDelete)
        Me.Controls.Add(Me.BtAdd)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.BxGrid)
        Me.Controls.Add(Me.PcUgol)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrDiagCodes"
        Me.Text = "FrDiagCodes"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtInUse As ZENTEVEL.bsBtInUse
    Friend WithEvents BtEdit As ZENTEVEL.bsBtEdit
    Friend WithEvents BtDelete As ZENTEVEL.bsBtDelete
    Friend WithEvents BtAdd As ZENTEVEL.bsBtAdd
    Friend WithEvents BtClose As ZENTEVEL.bsBtClose
    Friend WithEvents BxGrid As ZENTEVEL.spBox
    Friend WithEvents Grid1 As ZENTEVEL.bsGrid
    Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
End Class
