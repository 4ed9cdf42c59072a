''' <summary>
''' Sets up a 90×25 "In Use" button with Alt+I; image assignment errors are swallowed.
''' </summary>
Public Class bsBtInUse
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtInUse"
        Width = 90
        Height = 25
        Text = "&In Use"
        Try
            Image = IC.BtInUse_A
        Catch

        End Try


    End Sub

End Class
