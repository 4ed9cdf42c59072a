''' <summary>
''' Error message window of ShowError and of the main window's error list. With ShowCheckBox the
''' user can turn the error windows off for the rest of the session (ShowFormErrorMessages).
''' </summary>
Public Class FrShowError

    ''' <summary>
    ''' sDetails, when given, is shown below the message.
    ''' </summary>
    Public Sub New(ByVal sMessage As String, ByVal sDetails As String, ByVal sTitle As String, ByVal ShowCheckBox As Boolean)
        InitializeComponent()
        If sTitle Is Nothing OrElse sTitle.Trim = "" Then sTitle = CS_SYSTEMERROR
        Me.Text = sTitle
        Dim sText As String = sMessage & ""
        If Not sDetails Is Nothing AndAlso sDetails.Trim <> "" Then sText &= nl2 & sDetails
        ' The multiline box breaks lines only at CR LF.
        TxMessage.Text = sText.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, vbCrLf)
        ChNoMessages.Visible = ShowCheckBox
        PcIcon.Image = SystemIcons.Error.ToBitmap
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        TxMessage.SelectionLength = 0
        BtOK.Focus()
    End Sub

    Private Sub BtCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCopy.Click
        Try
            Clipboard.SetText(Me.Text & nl2 & TxMessage.Text)
        Catch
        End Try
    End Sub

    Private Sub BtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOK.Click
        If ChNoMessages.Visible AndAlso ChNoMessages.Checked Then ShowFormErrorMessages = False
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
