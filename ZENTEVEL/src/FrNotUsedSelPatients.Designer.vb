<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrNotUsedSelPatients
    Inherits ZENTEVEL.bsFormRf

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrNotUsedSelPatients))
        Me.Grid1 = New ZENTEVEL.bsGrid
        Me.BxGrid = New ZENTEVEL.spBox
        Me.BtOk = New ZENTEVEL.bsBtOk
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.PcUgol = New System.Windows.Forms.PictureBox
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.Grid1.Size = New System.Drawing.Size(420, 245)
        Me.Grid1.TabIndex = 1
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(5, 5)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(430, 255)
        Me.BxGrid.TabIndex = 0
        Me.BxGrid.TabStop = False
        '
        'BtOk
        '
        Me.BtOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtOk.Hint = ""
        Me.BtOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtOk.Location = New System.Drawing.Point(250, 265)
        Me.BtOk.Name = "BtOk"
        Me.BtOk.Size = New System.Drawing.Size(90, 25)
        Me.BtOk.TabIndex = 91
        CType(Me.BtOk, ZENTEVEL.BtZentevel).Text = "&OK"
        Me.BtOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(345, 265)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 92
        CType(Me.BtCancel, ZENTEVEL.BtZentevel).Text = "&Cancel"
        Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PcUgol
        '
        Me.PcUgol.Location = New System.Drawing.Point(425, 280)
        Me.PcUgol.Name = "PcUgol"
        Me.PcUgol.Size = New System.Drawing.Size(16, 16)
        Me.PcUgol.TabIndex = 98
        Me.PcUgol.TabStop = False
        '
        'FrSelPatients
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 294)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.BtOk)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.BxGrid)
        Me.Controls.Add(Me.PcUgol)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrSelPatients"
        CType(Me, System.Windows.Forms.Form).Text = "Select Patients"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Grid1 As ZENTEVEL.bsGrid
    Friend WithEvents BxGrid As ZENTEVEL.spBox
    Friend WithEvents BtOk As ZENTEVEL.bsBtOk
    Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
    Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
End Class
