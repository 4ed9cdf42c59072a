''' <summary>
''' Shows an embedded web browser opened at the URL passed to the constructor, with picture boxes
''' acting as back, forward, refresh and stop buttons and a close button that halts loading before
''' closing the form.
''' </summary>
Public Class FrWebBrowser
    Private sUrl As String
    Public Sub New(ByVal url As String)
        ' The URL is stored before InitializeComponent and used after it, because FormNew needs
        ' the browser control to exist.
        sUrl = url
        InitializeComponent()
        FormNew()
    End Sub
    Private Sub FormNew()
        oWebBrowser.Navigate(sUrl)
    End Sub
    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        oWebBrowser.Stop()
        Me.Close()
    End Sub
    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click

    End Sub
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        oWebBrowser.GoBack()
    End Sub
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        oWebBrowser.GoForward()
    End Sub
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        oWebBrowser.Refresh()
    End Sub
    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        oWebBrowser.Stop()
    End Sub

End Class
