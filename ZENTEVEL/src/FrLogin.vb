''' <summary>
''' Login at start. Main may fill TxUserId and TxPassword (demo mode) before showing it, and reads
''' SC.IsLogged after it closes. Three wrong tries close the form.
''' </summary>
Public Class FrLogin
    ''' <summary>
    ''' nTries is never reset while the form is open, so MaxTries caps the total number of failed
    ''' attempts.
    ''' </summary>
    Private nTries As Integer = 0
    Private Const MaxTries As Integer = 3

    Public Sub New()
        InitializeComponent()
        Me.Text = C_ZENTEVEL & " - Login"
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Main.WaitDelete()
        Me.Cursor = Cursors.Default
        Me.Activate()
        ' When the user id is already filled in, focus goes to BtLogin so Enter logs in at once.
        If TxUserId.Text.Trim = "" Then
            TxUserId.Focus()
        Else
            BtLogin.Focus()
        End If
    End Sub

    Private Sub BtLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtLogin.Click
        If SC.Login(TxUserId.Text, TxPassword.Text) Then
            ' CRetVal and DialogResult both report the outcome, so a caller can read either one.
            CRetVal = C_OK
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Return
        End If
        nTries += 1
        MsgBox("Invalid User ID or Password!", CStl(MsgBoxStyle.Exclamation), C_ZENTEVEL)
        If nTries >= MaxTries Then
            CRetVal = C_CANCEL
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Return
        End If
        ' After a failed try below the limit, only the password is cleared and the user id is
        ' kept.
        TxPassword.Text = ""
        TxPassword.Focus()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        CRetVal = C_CANCEL
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
