''' <summary>
''' Sets up a square 25×25 image-only lookup button with its image centred; image assignment errors
''' are swallowed.
''' </summary>
Public Class bsBtLookUp
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtLookUp"
        Width = 25
        Height = 25
        Text = ""
        Try
            Image = IC.BtPick_A
            ImageAlign = ContentAlignment.MiddleCenter
        Catch

        End Try

    End Sub

End Class
