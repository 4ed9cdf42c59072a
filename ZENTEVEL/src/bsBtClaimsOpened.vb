''' <summary>
''' Sets up a 90×25 button captioned Opened with Alt+O; any exception from the image assignment is
''' swallowed.
''' </summary>
Public Class bsBtClaimsOpened
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtClaimsOpened"
        Width = 90
        Height = 25
        Text = "&Opened"
        Try
            Image = IC.BtClaimsOpened_A
        Catch

        End Try


    End Sub

End Class
