''' <summary>
''' Sets up a 90×25 Add button with Alt+A; any exception while assigning its image is ignored.
''' </summary>
Public Class bsBtAdd
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtAdd"
        Width = 90
        Height = 25
        Text = "&Add"
        Try
            Image = IC.BtAdd_A
        Catch

        End Try


    End Sub

End Class
