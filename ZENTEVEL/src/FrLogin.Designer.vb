<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrLogin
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

    Friend WithEvents LbUserId As System.Windows.Forms.Label
    Friend WithEvents LbPassword As System.Windows.Forms.Label
    Friend WithEvents TxUserId As System.Windows.Forms.TextBox
    Friend WithEvents TxPassword As System.Windows.Forms.TextBox
    Friend WithEvents BtLogin As ZENTEVEL.bsBtLogin
    Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
    Friend WithEvents Bx1 As ZENTEVEL.spBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LbUserId = New System.Windows.Forms.Label
        Me.LbPassword = New System.Windows.Forms.Label
        Me.TxUserId = New System.Windows.Forms.TextBox
        Me.TxPassword = New System.Windows.Forms.TextBox
        Me.Bx1 = New ZENTEVEL.spBox
        Me.BtLogin = New ZENTEVEL.bsBtLogin
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.SuspendLayout()
        '
        'LbUserId
        '
        Me.LbUserId.Location = New System.Drawing.Point(20, 20)
        Me.LbUserId.Name = "LbUserId"
        Me.LbUserId.Size = New System.Drawing.Size(80, 20)
        Me.LbUserId.TabIndex = 1
        Me.LbUserId.Text = "User ID:"
        Me.LbUserId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxUserId
        '
        Me.TxUserId.Location = New System.Drawing.Point(100, 20)
        Me.TxUserId.MaxLength = 30
        Me.TxUserId.Name = "TxUserId"
        Me.TxUserId.Size = New System.Drawing.Size(170, 20)
        Me.TxUserId.TabIndex = 2
        '
        'LbPassword
        '
        Me.LbPassword.Location = New System.Drawing.Point(20, 50)
        Me.LbPassword.Name = "LbPassword"
        Me.LbPassword.Size = New System.Drawing.Size(80, 20)
        Me.LbPassword.TabIndex = 3
        Me.LbPassword.Text = "Password:"
        Me.LbPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxPassword
        '
        Me.TxPassword.Location = New System.Drawing.Point(100, 50)
        Me.TxPassword.MaxLength = 30
        Me.TxPassword.Name = "TxPassword"
        Me.TxPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxPassword.Size = New System.Drawing.Size(170, 20)
        Me.TxPassword.TabIndex = 4
        '
        'Bx1
        '
        Me.Bx1.Location = New System.Drawing.Point(5, 5)
        Me.Bx1.Name = "Bx1"
        Me.Bx1.Size = New System.Drawing.Size(285, 80)
        Me.Bx1.TabIndex = 0
        Me.Bx1.TabStop = False
        '
        'BtLogin
        '
        Me.BtLogin.Location = New System.Drawing.Point(105, 90)
        Me.BtLogin.Name = "BtLogin"
        Me.BtLogin.Size = New System.Drawing.Size(90, 25)
        Me.BtLogin.TabIndex = 5
        '
        'BtCancel
        '
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Location = New System.Drawing.Point(200, 90)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 6
        '
        'FrLogin
        '
        Me.AcceptButton = Me.BtLogin
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(295, 120)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.BtLogin)
        Me.Controls.Add(Me.TxPassword)
        Me.Controls.Add(Me.LbPassword)
        Me.Controls.Add(Me.TxUserId)
        Me.Controls.Add(Me.LbUserId)
        Me.Controls.Add(Me.Bx1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrLogin"
        Me.ShowInTaskbar = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
