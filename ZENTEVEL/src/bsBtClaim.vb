''' <summary>
''' Sets up a 90×25 CMS-1500 button named BtCMS1500 with Alt+M; image assignment errors are
''' swallowed.
''' </summary>
Public Class bsBtClaim
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtCMS1500"
        Width = 90
        Height = 25
        Text = "C&MS-1500"
        Try
            Image = IC.MnClaim
        Catch

        End Try


    End Sub

End Class
