' A confirmation dialog: the proceed button returns OK, and the close button closes it without
' setting a result.
Imports System.Windows.Forms

Public Class MWQuestion

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub LinkLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sWebUrl.Click
        ' Starts IExplore.exe with the link label's text as its argument.
        System.Diagnostics.Process.Start("IExplore.exe", sWebUrl.Text())
    End Sub

    Private Sub btnProceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProceed.Click
        ' The OK result is set before Close, so a ShowDialog caller can read it.
        Me.DialogResult = DialogResult.OK
        Me.Close()
        Me.Dispose()
    End Sub

End Class
