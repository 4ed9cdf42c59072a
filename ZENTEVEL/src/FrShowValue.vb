''' <summary>
''' Developer window of ms(String): the text between &gt; and &lt; and its length.
''' </summary>
Public Class FrShowValue

    Public Sub New(ByVal sValue As String)
        InitializeComponent()
        If sValue Is Nothing Then sValue = ""
        TxValue.Text = ">" & sValue.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, vbCrLf) & "<"
        LbLength.Text = "Length: " & sValue.Length.ToString
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        TxValue.SelectionLength = 0
        BtOK.Focus()
    End Sub

End Class
