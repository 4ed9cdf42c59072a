''' <summary>
''' Sets up a 90×25 "Add Claim" button with Alt+A; a failing image assignment is silently ignored.
''' </summary>
Public Class bsBtAddClaim
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtAddClaim"
        Width = 90
        Height = 25
        Text = "&Add Claim"
        Try
            Image = IC.BtAddClaim_A
        Catch

        End Try


    End Sub

End Class
