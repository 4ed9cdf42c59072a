' Dialog with OK and Cancel buttons: the constructor builds the designer controls, then calls the
' empty FormNew hook; Shown focuses OK; each button records its DialogResult before closing.
Partial Public Class FrAnesthesiaSelect

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

#Region " FormNew  -  formatting the info in the dialog box "
    Private Sub FormNew()
    End Sub
#End Region
#Region " FormShown  -  focus the first tab "
    Private Sub FormShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Puts back the normal pointer once the dialog is visible, whatever cursor was set before.
        Cursor = Cursors.Default
        BtOk.Focus()
    End Sub
#End Region
    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

End Class
