''' <summary>
''' Information (System menu): the practice's name, contact, address and phone kept in SYSINFO and
''' printed on reports and statements. Saved rows are read back into SI.
''' </summary>
Public Class FrSysInfoEdit

    ''' <summary>
    ''' Holds the first SYSINFO row; LoadData reads it and BtSave writes it back. It stays Nothing
    ''' when the table is empty.
    ''' </summary>
    Private rwSysInfo As DataRow

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        Me.Text = "Information"
        ' The states list is reloaded before LoadData sets CmStates.Value, so the stored state can
        ' be found.
        CmStates.ReloadData()
        LoadData()
        SetControls()
        WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        TxCompany.Focus()
    End Sub

    Private Sub SetControls()
        ' Without the ENSETUP access right, Save and every field are disabled; Cancel still
        ' closes.
        If Not SC.GetRight("ENSETUP").CanAccess Then
            BtSave.Enabled = False
            TxCompany.Enabled = False
            TxContact.Enabled = False
            TxAddress1.Enabled = False
            TxAddress2.Enabled = False
            TxCity.Enabled = False
            TxZip.Enabled = False
            CmStates.Enabled = False
            TxPhone.Enabled = False
        End If
    End Sub

    Private Sub LoadData()
        Dim dv As DataView = DM.SysInfo.GetDataView(True)
        ' With no SYSINFO row, Save is disabled and the fields stay empty.
        If dv Is Nothing OrElse dv.Table.Rows.Count = 0 Then
            BtSave.Enabled = False
            Return
        End If
        rwSysInfo = dv.Table.Rows(0)
        FillTxText(TxCompany, rwSysInfo("NAME"))
        FillTxText(TxContact, rwSysInfo("CONTACT"))
        FillTxText(TxAddress1, rwSysInfo("ADDRESS1"))
        FillTxText(TxAddress2, rwSysInfo("ADDRESS2"))
        FillTxText(TxCity, rwSysInfo("CITY"))
        TxZip.Text = CStr(rwSysInfo("ZIP")).Trim
        TxZip.TextExt = CStr(rwSysInfo("ZIPEXT")).Trim
        CmStates.Value = CInt(rwSysInfo("IDSTATE"))
        TxPhone.Value = CStr(rwSysInfo("PHONE"))
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        If rwSysInfo Is Nothing Then Return
        rwSysInfo("NAME") = TxCompany.Text
        rwSysInfo("CONTACT") = TxContact.Text
        rwSysInfo("ADDRESS1") = TxAddress1.Text
        rwSysInfo("ADDRESS2") = TxAddress2.Text
        rwSysInfo("CITY") = TxCity.Text
        rwSysInfo("ZIP") = TxZip.Text
        rwSysInfo("ZIPEXT") = TxZip.TextExt
        rwSysInfo("IDSTATE") = CmStates.Value
        rwSysInfo("PHONE") = TxPhone.Value
        ' The row is saved by its ID, then SI.LoadData reads the saved values back.
        DM.SysInfo.SaveRowById(rwSysInfo, CInt(rwSysInfo("ID")))
        SI.LoadData()

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub

    Private Sub TxZip_ValueChanged(ByRef data As bsLookUpControl.bsLookUpResultData) Handles TxZip.ValueChanged
        Dim rw As DataRow
        ' The lookup is by the zip value the control reports.
        rw = DM.ZipCodes.GetRowById2(data.Value)
        ' An unknown zip leaves city and state as typed.
        If rw Is Nothing Then Exit Sub
        ' A known zip overwrites whatever city and state were typed. The state is set by Text, not
        ' Value.
        TxCity.Text = CStr(rw("CITY")).Trim
        CmStates.Text = CStr(rw("STATE")).Trim
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        RF.Close(Me)
    End Sub

End Class
