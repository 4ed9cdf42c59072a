' Base form that gives derived forms a developer-only F12 shortcut and a helper that sets size and
' minimum size in one layout pass.
Option Strict On
Option Explicit On
Imports System
Imports System.Windows.Forms

Public Class bsForm

    Public Sub New()
        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' With IsDev set, F12 is consumed by returning True and shows the form's name and bounds;
        ' any other key goes to the base handling.
        If IsDev AndAlso keyData = Keys.F12 Then
            ms("Active form: " & Name & vbCr & "Left: " & Left.ToString & vbCr & "Top: " & Top.ToString & vbCr & "Width: " & Width.ToString & vbCr & "Height: " & Height.ToString)
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

    Public Sub SetSize(ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal nWidthMin As Integer, ByVal nHeightMin As Integer)
        SuspendLayout()
        Width = nWidth
        Height = nHeight
        ' The minimum is applied last, so SetSize(300, 200, 400, 250) still leaves the form at
        ' least 400 by 250.
        MinimumSize = New System.Drawing.Size(nWidthMin, nHeightMin)
        ResumeLayout()
    End Sub

End Class
