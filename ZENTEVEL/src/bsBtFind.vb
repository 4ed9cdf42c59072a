''' <summary>
''' Sets up a 90×25 Find button with Alt+F; any exception from the image assignment is swallowed.
''' </summary>
Public Class bsBtFind
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtFind"
        Width = 90
        Height = 25
        Text = "&Find"
        Try
            Image = IC.BtFind_A
        Catch

        End Try


    End Sub

End Class
