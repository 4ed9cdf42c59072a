''' <summary>
''' Sets up a 90×25 Anesthesia button whose caption starts with two spaces; image assignment errors
''' are swallowed.
''' </summary>
Public Class bsBtAnesthesia
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtAnesthesia"
        Width = 90
        Height = 25
        Text = "  &Anesthesia"
        Try
            Image = IC.BtAnesthesia_A
        Catch

        End Try

    End Sub

End Class
