''' <summary>
''' Sets up a 90×25 Batch button with Alt+B; any exception from the image assignment is swallowed.
''' </summary>
Public Class bsBtBatch
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtBatch"
        Width = 90
        Height = 25
        Text = "&Batch"
        Try
            Image = IC.BtBatch_A
        Catch

        End Try


    End Sub

End Class
