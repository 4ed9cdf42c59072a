''' <summary>
''' Sets up a 90×25 Edit button with Alt+E; any exception from the image assignment is swallowed.
''' </summary>
Public Class bsBtEdit
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtEdit"
        Width = 90
        Height = 25
        Text = "&Edit"
        Try
            Image = IC.BtEdit_A
        Catch

        End Try


    End Sub

End Class
