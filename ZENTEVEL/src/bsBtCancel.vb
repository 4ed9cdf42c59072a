''' <summary>
''' Sets up a 90×25 Cancel button with Alt+C; any exception from the image assignment is swallowed.
''' </summary>
Public Class bsBtCancel
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtCancel"
        Width = 90
        Height = 25
        Text = "&Cancel"
        Try
            Image = IC.BtCancel_A
        Catch

        End Try


    End Sub

End Class
