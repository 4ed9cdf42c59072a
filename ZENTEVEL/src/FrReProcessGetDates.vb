''' <summary>
''' A dialog that asks for a date range and a secondary flag. FormNew runs inside the constructor,
''' so the controls get the fields' default values, and later assignments to the fields do not reach
''' them. OK copies the controls back into the public fields and returns OK. Cancel leaves the
''' fields unchanged.
''' </summary>
Public Class FrReProcessGetDates
    Inherits System.Windows.Forms.Form
    Public DateFrom As Date
    Public DateTo As Date
    Public bSecondary As Boolean

    Public Sub New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        TxDateFrom.Value = DateFrom
        TxDateTo.Value = DateTo
        ChSecondary.Checked = bSecondary
        Main.WaitDelete()
    End Sub

    Private Sub Form_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        TxDateFrom.Focus()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        DateFrom = TxDateFrom.Value
        DateTo = TxDateTo.Value
        bSecondary = ChSecondary.Checked
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
