<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrEBReProcess
    Inherits FrEBSelectClaims

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtClaimsClosed = New bsBtClaimsClosed
        Me.BtClaimsOpened = New bsBtClaimsOpened
        Me.SuspendLayout()
        '
        'BtClaimsClosed
        '
        Me.BtClaimsClosed.Location = New System.Drawing.Point(296, 356)
        Me.BtClaimsClosed.Name = "BtClaimsClosed"
        Me.BtClaimsClosed.Size = New System.Drawing.Size(90, 25)
        Me.BtClaimsClosed.TabIndex = 6
        Me.BtClaimsClosed.Text = "&Closed"
        '
        'BtClaimsOpened
        '
        Me.BtClaimsOpened.Location = New System.Drawing.Point(296, 356)
        Me.BtClaimsOpened.Name = "BtClaimsOpened"
        Me.BtClaimsOpened.Size = New System.Drawing.Size(90, 25)
        Me.BtClaimsOpened.TabIndex = 8
        Me.BtClaimsOpened.Text = "&Opened"
        '
        'FrEBReProcess
        '
        Me.Controls.Add(Me.BtClaimsOpened)
        Me.Controls.Add(Me.BtClaimsClosed)
        Me.Name = "FrEBReProcess"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtClaimsClosed As bsBtClaimsClosed
    Friend WithEvents BtClaimsOpened As bsBtClaimsOpened
End Class
