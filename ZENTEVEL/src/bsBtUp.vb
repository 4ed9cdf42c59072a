''' <summary>
''' Sets up a narrow 20×25 image-only up button with its image left-aligned; image assignment errors
''' are swallowed.
''' </summary>
Public Class bsBtUp
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtUp"
        Width = 20
        Height = 25
        Text = ""
        Try
            Image = IC.BtUp_A
            ImageAlign = ContentAlignment.MiddleLeft
        Catch

        End Try


    End Sub

End Class
