''' <summary>
''' Sets up a 90×25 Close button with Alt+C; any exception from the image assignment is swallowed.
''' </summary>
Public Class bsBtClose
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtClose"
        Width = 90
        Height = 25
        Text = "&Close"
        Try
            Image = IC.BtClose_A
        Catch

        End Try


    End Sub

End Class
