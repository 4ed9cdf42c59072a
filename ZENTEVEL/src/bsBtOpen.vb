''' <summary>
''' Sets up a 90×25 Open button with Alt+O; any exception from the image assignment is swallowed.
''' </summary>
Public Class bsBtOpen
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtOpen"
        Width = 90
        Height = 25
        Text = "&Open"
        Try
            Image = IC.BtOpen_A
        Catch

        End Try


    End Sub

End Class
