''' <summary>
''' Sets up a 90×25 Check button whose access key is Alt+K; image assignment errors are swallowed.
''' </summary>
Public Class bsBtCheck
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtCheck"
        Width = 90
        Height = 25
        Text = "Chec&k"
        Try
            Image = IC.BtCheck_A
        Catch

        End Try


    End Sub

End Class
