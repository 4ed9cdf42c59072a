''' <summary>
''' Sets up a 90×25 OK button that uses the save image; image assignment errors are ignored.
''' </summary>
Public Class bsBtOk
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtOK"
        Width = 90
        Height = 25
        Text = "&OK"
        Try
            Image = IC.BtSave_A
        Catch

        End Try

    End Sub

End Class
