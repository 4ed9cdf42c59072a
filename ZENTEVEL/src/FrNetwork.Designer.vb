<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrNetwork
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtCancel As bsBtCancel
    Friend WithEvents BtSave As bsBtSave
    Friend WithEvents TxDataPath As System.Windows.Forms.TextBox
    Friend WithEvents BtSelectFolder As BtZentevel
    Friend WithEvents Bx1 As ZENTEVEL.spBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrNetwork)) 
        Me.TxDataPath = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Bx1 = New ZENTEVEL.spBox
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.BtSelectFolder = New ZENTEVEL.BtZentevel
        Me.BtSave = New ZENTEVEL.bsBtSave
        Me.SuspendLayout()
        '
        'TxDataPath
        '
        Me.TxDataPath.Location = New System.Drawing.Point(100, 20)
        Me.TxDataPath.MaxLength = 200
        Me.TxDataPath.Name = "TxDataPath"
        Me.TxDataPath.Size = New System.Drawing.Size(310, 20)
        Me.TxDataPath.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Data folder:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bx1
        '
        Me.Bx1.Location = New System.Drawing.Point(5, 5)
        Me.Bx1.Name = "Bx1"
        Me.Bx1.Size = New System.Drawing.Size(450, 85)
        Me.Bx1.TabIndex = 0
        Me.Bx1.TabStop = False
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(365, 95)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 91
        CType(Me.BtCancel, ZENTEVEL.BtZentevel).Text = "&Cancel"
        Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtSelectFolder
        '
        Me.BtSelectFolder.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSelectFolder.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSelectFolder.Hint = ""
        Me.BtSelectFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSelectFolder.Location = New System.Drawing.Point(420, 20)
        Me.BtSelectFolder.Name = "BtSelectFolder"
        Me.BtSelectFolder.Size = New System.Drawing.Size(22, 22)
        Me.BtSelectFolder.TabIndex = 2
        Me.BtSelectFolder.Text = "..."
        Me.BtSelectFolder.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtSave
        '
        Me.BtSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSave.Hint = ""
        Me.BtSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSave.Location = New System.Drawing.Point(270, 95)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(90, 25)
        Me.BtSave.TabIndex = 90
        CType(Me.BtSave, ZENTEVEL.BtZentevel).Text = "&Save"
        Me.BtSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrNetwork
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(462, 126)
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.BtSelectFolder)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxDataPath)
        Me.Controls.Add(Me.Bx1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrNetwork"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Network"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
