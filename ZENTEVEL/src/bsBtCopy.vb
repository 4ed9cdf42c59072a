''' <summary>
''' Sets up a 90×25 Copy button with Alt+C; any exception from the image assignment is swallowed.
''' </summary>
Public Class bsBtCopy
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtCopy"
        Width = 90
        Height = 25
        Text = "&Copy"
        Try
            Image = IC.BtCopy_A
        Catch

        End Try


    End Sub

End Class
