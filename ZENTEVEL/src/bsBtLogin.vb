''' <summary>
''' Sets up a 90×25 Login button with Alt+L; any exception from the image assignment is swallowed.
''' </summary>
Public Class bsBtLogin
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtLogin"
        Width = 90
        Height = 25
        Text = "&Login"
        Try
            Image = IC.BtLogin_A
        Catch

        End Try


    End Sub

End Class
