''' <summary>
''' Edits five values shared with the caller. LoadData copies items 0–4 of the caller's ArrayList
''' into two charge boxes, two text boxes and a yes/no radio pair. BtSave_Click writes the controls
''' back to the same indexes and closes with OK. Cancel closes without touching the list. The list
''' must hold at least five items, and item 4 must convert to Boolean.
''' </summary>
Public Class FrMedicaidLab

    ''' <summary>
    ''' This is the caller's own list object, so the writes made on save are seen by the caller.
    ''' </summary>
    Private Params As ArrayList

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByRef Params As ArrayList)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Params = Params
        LoadData()
    End Sub

    Private Sub LoadData()
        TxCharges1.Value = Params(0)
        TxCharges2.Value = Params(1)
        Main.FillTxText(TxMedCode, Params(2))
        Main.FillTxText(TxOriginalRef, Params(3))
        If Params(4) Then
            RbYes.Checked = True
            RbNo.Checked = False
        Else
            RbYes.Checked = False
            RbNo.Checked = True
        End If
    End Sub

    Private Sub RbYes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbYes.CheckedChanged
        If RbYes.Checked = True Then
            RbYes.Checked = True
            RbNo.Checked = False
        Else
            RbYes.Checked = False
            RbNo.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Choosing No disables both charge boxes and resets them to 0, so saving with No returns zeros
    ''' at indexes 0 and 1.
    ''' </summary>
    Private Sub RbNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbNo.CheckedChanged
        If RbYes.Checked = True Then
            RbYes.Checked = True
            RbNo.Checked = False
            TxCharges1.Enabled = True
            TxCharges2.Enabled = True
        Else
            RbYes.Checked = False
            RbNo.Checked = True
            TxCharges1.Enabled = False
            TxCharges2.Enabled = False
            TxCharges1.Value = 0
            TxCharges2.Value = 0
        End If
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        Params(0) = TxCharges1.Value
        Params(1) = TxCharges2.Value
        Params(2) = TxMedCode.Text
        Params(3) = TxOriginalRef.Text
        Params(4) = RbYes.Checked
        DialogResult = Windows.Forms.DialogResult.OK
        Dispose()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Dispose()
    End Sub
End Class
