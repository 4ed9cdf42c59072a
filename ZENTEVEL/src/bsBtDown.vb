''' <summary>
''' Sets up a narrow 20×25 image-only down button with its image left-aligned; image assignment
''' errors are swallowed.
''' </summary>
Public Class bsBtDown
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtDown"
        Width = 20
        Height = 25
        Text = ""
        Try
            Image = IC.BtDown_A
            ImageAlign = ContentAlignment.MiddleLeft
        Catch

        End Try


    End Sub

End Class
