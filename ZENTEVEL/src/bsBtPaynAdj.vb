''' <summary>
''' Sets up a 90×25 "Pay &amp; Adj" button: "&amp;&amp;" shows a literal ampersand, and Alt+P is its
''' access key.
''' </summary>
Public Class bsBtPaynAdj
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtPaynAdj"
        Width = 90
        Height = 25
        Text = " &Pay && Adj"
        Try
            Image = IC.BtPaynAdj_A
        Catch

        End Try


    End Sub

End Class
