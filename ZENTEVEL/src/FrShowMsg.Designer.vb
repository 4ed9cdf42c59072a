<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrShowMsg
    Inherits bsFormRf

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
    Friend WithEvents TxFileName As System.Windows.Forms.TextBox
    Friend WithEvents LbWebUrl As System.Windows.Forms.Label
    Friend WithEvents TxWebUrl As System.Windows.Forms.TextBox
    Friend WithEvents ChRunExplorer As System.Windows.Forms.CheckBox
    Friend WithEvents BtOK As ZENTEVEL.bsBtOK
    Friend WithEvents Bx1 As ZENTEVEL.spBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LbMessage = New System.Windows.Forms.Label
        Me.TxFileName = New System.Windows.Forms.TextBox
        Me.LbWebUrl = New System.Windows.Forms.Label
        Me.TxWebUrl = New System.Windows.Forms.TextBox
        Me.ChRunExplorer = New System.Windows.Forms.CheckBox
        Me.Bx1 = New ZENTEVEL.spBox
        Me.BtOK = New ZENTEVEL.bsBtOK
        Me.SuspendLayout()
        '
        'LbMessage
        '
        Me.LbMessage.Location = New System.Drawing.Point(15, 15)
        Me.LbMessage.Name = "LbMessage"
        Me.LbMessage.Size = New System.Drawing.Size(430, 20)
        Me.LbMessage.TabIndex = 1
        Me.LbMessage.Text = "The claims were written to the file:"
        '
        'TxFileName
        '
        Me.TxFileName.Location = New System.Drawing.Point(15, 38)
        Me.TxFileName.Name = "TxFileName"
        Me.TxFileName.ReadOnly = True
        Me.TxFileName.Size = New System.Drawing.Size(430, 20)
        Me.TxFileName.TabIndex = 2
        '
        'LbWebUrl
        '
        Me.LbWebUrl.Location = New System.Drawing.Point(15, 65)
        Me.LbWebUrl.Name = "LbWebUrl"
        Me.LbWebUrl.Size = New System.Drawing.Size(430, 20)
        Me.LbWebUrl.TabIndex = 3
        Me.LbWebUrl.Text = "Send the file to your clearinghouse at:"
        '
        'TxWebUrl
        '
        Me.TxWebUrl.Location = New System.Drawing.Point(15, 88)
        Me.TxWebUrl.Name = "TxWebUrl"
        Me.TxWebUrl.ReadOnly = True
        Me.TxWebUrl.Size = New System.Drawing.Size(430, 20)
        Me.TxWebUrl.TabIndex = 4
        '
        'ChRunExplorer
        '
        Me.ChRunExplorer.Location = New System.Drawing.Point(15, 115)
        Me.ChRunExplorer.Name = "ChRunExplorer"
        Me.ChRunExplorer.Size = New System.Drawing.Size(430, 20)
        Me.ChRunExplorer.TabIndex = 5
        Me.ChRunExplorer.Text = "Open the web site now"
        '
        'Bx1
        '
        Me.Bx1.Location = New System.Drawing.Point(5, 5)
        Me.Bx1.Name = "Bx1"
        Me.Bx1.Size = New System.Drawing.Size(450, 140)
        Me.Bx1.TabIndex = 0
        Me.Bx1.TabStop = False
        '
        'BtOK
        '
        Me.BtOK.Location = New System.Drawing.Point(365, 150)
        Me.BtOK.Name = "BtOK"
        Me.BtOK.Size = New System.Drawing.Size(90, 25)
        Me.BtOK.TabIndex = 6
        '
        'FrShowMsg
        '
        Me.AcceptButton = Me.BtOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtOK
        Me.ClientSize = New System.Drawing.Size(460, 180)
        Me.Controls.Add(Me.BtOK)
        Me.Controls.Add(Me.ChRunExplorer)
        Me.Controls.Add(Me.TxWebUrl)
        Me.Controls.Add(Me.LbWebUrl)
        Me.Controls.Add(Me.TxFileName)
        Me.Controls.Add(Me.LbMessage)
        Me.Controls.Add(Me.Bx1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrShowMsg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Electronic Billing"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
