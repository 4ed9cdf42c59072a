''' <summary>
''' Sets up a 90×25 Backup button with Alt+B; any exception from the image assignment is swallowed.
''' </summary>
Public Class bsBtBackup
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtBackup"
        Width = 90
        Height = 25
        Text = "&Backup"
        Try
            Image = IC.BtBackup_A
        Catch

        End Try

    End Sub

End Class
