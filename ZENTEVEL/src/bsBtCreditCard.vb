' Builds a 90×25 Credit Card button named BtCredit, running InitializeComponent right after the
' base constructor; image errors are ignored.
Partial Public Class bsBtCreditCard
    Inherits BtZentevel
    Public Sub New()

        MyBase.new()
        Me.InitializeComponent()

        Name = "BtCredit"
        Width = 90
        Height = 25
        Text = "&Credit Card"
        Try
            Image = IC.BtCoPay_A
        Catch

        End Try


    End Sub

End Class
