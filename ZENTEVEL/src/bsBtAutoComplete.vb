''' <summary>
''' Sets up a 90×25 "Auto Complete" button with no access key; a failing image assignment is
''' ignored.
''' </summary>
Public Class bsBtAutoComplete
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtAutoComplete"
        Width = 90
        Height = 25
        Text = "Auto Complete"
        Try
            Image = IC.BtAutoComplete_A
        Catch

        End Try


    End Sub

End Class
