<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrLicGetSerial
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

    Friend WithEvents LbMessage As System.Windows.Forms.Label
    Friend WithEvents LbRegOwner As System.Windows.Forms.Label
    Friend WithEvents LbRegCompany As System.Windows.Forms.Label
    Friend WithEvents LbSerial As System.Windows.Forms.Label
    Friend WithEvents LbProductId As System.Windows.Forms.Label
    Friend WithEvents TxRegOwner As System.Windows.Forms.TextBox
    Friend WithEvents TxRegCompany As System.Windows.Forms.TextBox
    Friend WithEvents TxSerial As System.Windows.Forms.TextBox
    Friend WithEvents TxProductId As System.Windows.Forms.TextBox
    Friend WithEvents BtOK As ZENTEVEL.bsBtOK
    Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
    Friend WithEvents Bx1 As ZENTEVEL.spBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LbMessage = New System.Windows.Forms.Label
        Me.LbRegOwner = New System.Windows.Forms.Label
        Me.LbRegCompany = New System.Windows.Forms.Label
        Me.LbSerial = New System.Windows.Forms.Label
        Me.LbProductId = New System.Windows.Forms.Label
        Me.TxRegOwner = New System.Windows.Forms.TextBox
        Me.TxRegCompany = New System.Windows.Forms.TextBox
        Me.TxSerial = New System.Windows.Forms.TextBox
        Me.TxProductId = New System.Windows.Forms.TextBox
        Me.Bx1 = New ZENTEVEL.spBox
        Me.BtOK = New ZENTEVEL.bsBtOK
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.SuspendLayout()
        '
        'LbMessage
        '
        Me.LbMessage.Location = New System.Drawing.Point(15, 15)
        Me.LbMessage.Name = "LbMessage"
        Me.LbMessage.Size = New System.Drawing.Size(400, 30)
        Me.LbMessage.TabIndex = 1
        Me.LbMessage.Text = "Enter the serial number of your license (XXXX-XXXX-XXXX-XXXX-XXXX-XXXX-XXXX)."
        '
        'LbProductId
        '
        Me.LbProductId.Location = New System.Drawing.Point(15, 50)
        Me.LbProductId.Name = "LbProductId"
        Me.LbProductId.Size = New System.Drawing.Size(110, 20)
        Me.LbProductId.TabIndex = 2
        Me.LbProductId.Text = "Product ID:"
        Me.LbProductId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxProductId
        '
        Me.TxProductId.Location = New System.Drawing.Point(125, 50)
        Me.TxProductId.Name = "TxProductId"
        Me.TxProductId.ReadOnly = True
        Me.TxProductId.Size = New System.Drawing.Size(290, 20)
        Me.TxProductId.TabIndex = 3
        Me.TxProductId.TabStop = False
        '
        'LbRegOwner
        '
        Me.LbRegOwner.Location = New System.Drawing.Point(15, 75)
        Me.LbRegOwner.Name = "LbRegOwner"
        Me.LbRegOwner.Size = New System.Drawing.Size(110, 20)
        Me.LbRegOwner.TabIndex = 4
        Me.LbRegOwner.Text = "Registered Owner:"
        Me.LbRegOwner.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxRegOwner
        '
        Me.TxRegOwner.Location = New System.Drawing.Point(125, 75)
        Me.TxRegOwner.MaxLength = 40
        Me.TxRegOwner.Name = "TxRegOwner"
        Me.TxRegOwner.Size = New System.Drawing.Size(290, 20)
        Me.TxRegOwner.TabIndex = 5
        '
        'LbRegCompany
        '
        Me.LbRegCompany.Location = New System.Drawing.Point(15, 100)
        Me.LbRegCompany.Name = "LbRegCompany"
        Me.LbRegCompany.Size = New System.Drawing.Size(110, 20)
        Me.LbRegCompany.TabIndex = 6
        Me.LbRegCompany.Text = "Company:"
        Me.LbRegCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxRegCompany
        '
        Me.TxRegCompany.Location = New System.Drawing.Point(125, 100)
        Me.TxRegCompany.MaxLength = 40
        Me.TxRegCompany.Name = "TxRegCompany"
        Me.TxRegCompany.Size = New System.Drawing.Size(290, 20)
        Me.TxRegCompany.TabIndex = 7
        '
        'LbSerial
        '
        Me.LbSerial.Location = New System.Drawing.Point(15, 125)
        Me.LbSerial.Name = "LbSerial"
        Me.LbSerial.Size = New System.Drawing.Size(110, 20)
        Me.LbSerial.TabIndex = 8
        Me.LbSerial.Text = "Serial Number:"
        Me.LbSerial.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxSerial
        '
        Me.TxSerial.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxSerial.Location = New System.Drawing.Point(125, 125)
        Me.TxSerial.MaxLength = 34
        Me.TxSerial.Name = "TxSerial"
        Me.TxSerial.Size = New System.Drawing.Size(290, 20)
        Me.TxSerial.TabIndex = 9
        '
        'Bx1
        '
        Me.Bx1.Location = New System.Drawing.Point(5, 5)
        Me.Bx1.Name = "Bx1"
        Me.Bx1.Size = New System.Drawing.Size(420, 150)
        Me.Bx1.TabIndex = 0
        Me.Bx1.TabStop = False
        '
        'BtOK
        '
        Me.BtOK.Location = New System.Drawing.Point(240, 160)
        Me.BtOK.Name = "BtOK"
        Me.BtOK.Size = New System.Drawing.Size(90, 25)
        Me.BtOK.TabIndex = 10
        '
        'BtCancel
        '
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Location = New System.Drawing.Point(335, 160)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 11
        '
        'FrLicGetSerial
        '
        Me.AcceptButton = Me.BtOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(430, 190)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.BtOK)
        Me.Controls.Add(Me.TxSerial)
        Me.Controls.Add(Me.LbSerial)
        Me.Controls.Add(Me.TxRegCompany)
        Me.Controls.Add(Me.LbRegCompany)
        Me.Controls.Add(Me.TxRegOwner)
        Me.Controls.Add(Me.LbRegOwner)
        Me.Controls.Add(Me.TxProductId)
        Me.Controls.Add(Me.LbProductId)
        Me.Controls.Add(Me.LbMessage)
        Me.Controls.Add(Me.Bx1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrLicGetSerial"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "License Activation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
