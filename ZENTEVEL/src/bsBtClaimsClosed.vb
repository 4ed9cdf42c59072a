''' <summary>
''' Sets up a 90×25 button captioned Closed with Alt+C; any exception from the image assignment is
''' swallowed.
''' </summary>
Public Class bsBtClaimsClosed
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtClaimsClosed"
        Width = 90
        Height = 25
        Text = "&Closed"
        Try
            Image = IC.BtClaimsClosed_A
        Catch

        End Try

    End Sub

End Class
