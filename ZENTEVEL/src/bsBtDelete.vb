''' <summary>
''' Sets up a 90×25 Delete button with Alt+D; any exception from the image assignment is swallowed.
''' </summary>
Public Class bsBtDelete
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtDelete"
        Width = 90
        Height = 25
        Text = "&Delete"
        Try
            Image = IC.BtDelete_A
        Catch

        End Try


    End Sub

End Class
