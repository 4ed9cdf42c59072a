''' <summary>
''' Sets up a 30×25 left button, leaving its text unset; image assignment errors are swallowed.
''' </summary>
Public Class bsBtLeft
    Inherits BtZentevel

    Public Sub New()

        MyBase.new()


        Name = "BtLeft"
        Width = 30
        Height = 25
        Try
            Image = IC.BtLeft_A
        Catch

        End Try


    End Sub

End Class
