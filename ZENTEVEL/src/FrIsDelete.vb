' Three-way confirmation dialog: BtOk1 sets DialogResult to OK, BtOk2 to Retry and BtCancel to
' Cancel, and each then closes the form so the caller can read the choice.
Partial Public Class FrIsDelete

#Region " Constructor "


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        FormNew()

    End Sub

#End Region

#Region " Form new, refresh, resize "


    Private Sub FormNew()
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default
        ' Cancel gets the focus so that pressing Enter or Space on a newly shown dialog cancels
        ' instead of confirming.
        BtCancel.Focus()
    End Sub


#End Region

    Private Sub BtOk1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOk1.Click

        DialogResult = Windows.Forms.DialogResult.OK

        Close()
    End Sub

    Private Sub BtOk2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOk2.Click

        DialogResult = Windows.Forms.DialogResult.Retry

        Close()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click

        DialogResult = Windows.Forms.DialogResult.Cancel

        Close()
    End Sub


End Class
