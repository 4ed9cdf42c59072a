''' <summary>
''' Sets up a 90×25 Claims button with Alt+C; any exception from the image assignment is swallowed.
''' </summary>
Public Class bsBtClaims
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtClaims"
        Width = 90
        Height = 25
        Text = "&Claims"
        Try
            Image = IC.BtClaims_A
        Catch

        End Try

    End Sub

End Class
