''' <summary>
''' Sets up a 90 by 25 Exit button; if assigning IC.BtExit_A throws, the button stays without that
''' image.
''' </summary>
Public Class bsBtExit
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()


        Name = "BtExit"
        Width = 90
        Height = 25
        ' "E&xit" makes Alt+X the mnemonic.
        Text = "E&xit"
        Try
            Image = IC.BtExit_A
        Catch

        End Try


    End Sub

End Class
