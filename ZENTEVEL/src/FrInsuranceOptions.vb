Public Class FrInsuranceOptions
    Inherits bsFormRf

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub
    ''' <summary>
    ''' Combo lists load at construction; RefreshDataModifier reloads only the modifier list.
    ''' </summary>
    Private Sub FormNew()
        CmModif.ReloadData()
        CmUBRev1.ReloadData()
    End Sub
    Public Sub RefreshDataModifier()
        CmModif.ReloadData(True)
    End Sub
    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' Save's designer DialogResult is None, so OK is set here for the caller to see.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
