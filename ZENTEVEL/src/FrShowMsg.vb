''' <summary>
''' Shown by electronic billing after the claim file is written: the file name and where to send
''' it. For a clearinghouse with a web site the user chooses whether the site opens afterwards
''' (LsEBRunExplorer, read by the caller).
''' </summary>
Public Class FrShowMsg

    Public Sub New(ByVal sFileName As String, ByVal sWebUrl As String, ByVal IsZENTEVELClearinghouse As Boolean)
        MyBase.New()
        InitializeComponent()
        If sWebUrl Is Nothing Then sWebUrl = ""
        TxFileName.Text = sFileName
        TxWebUrl.Text = sWebUrl
        If IsZENTEVELClearinghouse Then
            LbWebUrl.Text = "The " & C_ZENTEVEL & " clearinghouse site opens next."
            TxWebUrl.Visible = False
            ChRunExplorer.Visible = False
        ElseIf sWebUrl.Trim = "" Then
            LbWebUrl.Visible = False
            TxWebUrl.Visible = False
            ChRunExplorer.Visible = False
        Else
            ChRunExplorer.Checked = LsEBRunExplorer
        End If
        Main.WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        BtOK.Focus()
    End Sub

    Private Sub BtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOK.Click
        If ChRunExplorer.Visible Then LsEBRunExplorer = ChRunExplorer.Checked
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Main.RF.Close(Me)
    End Sub

End Class
