''' <summary>
''' Sets up a 90×25 Dial button with Alt+I; any exception from the image assignment is swallowed.
''' </summary>
Public Class bsBtDial
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtDial"
        Width = 90
        Height = 25
        Text = "D&ial"
        Try
            Image = IC.BtDial_A
        Catch

        End Try


    End Sub

End Class
