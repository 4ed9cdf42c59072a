''' <summary>
''' Sets up a 90×25 Next button with Alt+N; image assignment errors are swallowed.
''' </summary>
Public Class bsBtNext
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()

        Name = "BtNext"
        Width = 90
        Height = 25
        Text = "&Next"
        Try
            Image = IC.BtNext_A
        Catch

        End Try

    End Sub

End Class
