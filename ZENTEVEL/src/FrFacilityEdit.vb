''' <summary>
''' A dialog that loads one facility row into its controls for editing and writes the edited values
''' back to that same row. Each constructor sets Mode and IdCur, then FormNew reloads the two combo
''' lists, sets the title, and calls LoadData and SetControls. LoadData fetches the row into
''' rwFacility and fills the controls from it, and SetControls locks or hides fields by access right
''' and NPI setting. BtSave_Click copies the controls into rwFacility, checks that the code is
''' unique only in new mode, saves the row, stores the returned id in IdCur and closes with OK, so
''' GetFacilityID then returns the saved id.
''' </summary>
Public Class FrFacilityEdit

    ''' <summary>
    ''' Compared only with C_NEW; any other value is handled as editing, which disables the code
    ''' box.
    ''' </summary>
    Private Mode As Integer
    Public IdCur As Integer
    Private rwFacility As DataRow

    Public Sub New()

        InitializeComponent()
        ' Mode and IdCur keep their default of zero here before FormNew reads them.
        FormNew()

    End Sub

    Public Sub New(ByVal nFormMode As Integer, ByVal nIdCur As Integer)

        IdCur = nIdCur
        ' Both fields are set before FormNew runs, because FormNew and LoadData read them.
        Mode = nFormMode
        InitializeComponent()
        FormNew()

    End Sub

    Private Sub FormNew()

        Me.Cursor = Cursors.WaitCursor
        ' The lists are reloaded before LoadData sets each combo's Value from the row's stored
        ' ids.
        CmServPl.ReloadData()
        CmStates.ReloadData()

        Select Case Mode
            Case C_NEW
                Me.Text = "Edit New Facility Data"
            Case Else
                Me.Text = "Edit Facility Data"
                TxCode.Enabled = False
        End Select

        LoadData()
        SetControls()
        WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' Restores the wait cursor that FormNew set while loading.
        Me.Cursor = Cursors.Default
        Select Case Mode
            Case C_NEW
                TxCode.Focus()
            Case Else
                TxFacility.Focus()
        End Select

    End Sub

    Private Sub SetControls()

        ' Without ENSETUP access, saving and the inputs listed below are disabled.
        If Not SC.GetRight("ENSETUP").CanAccess Then
            BtSave.Enabled = False

            TxAddress.Enabled = False
            TxBlueId.Enabled = False
            TxCity.Enabled = False
            TxCode.Enabled = False
            TxFacility.Enabled = False
            TxFacNPI.Enabled = False
            TxFax.Enabled = False
            TxMedicaId.Enabled = False
            TxMedicare.Enabled = False
            TxPhone.Enabled = False
            TxZip.Enabled = False

            CmServPl.Enabled = False
            CmStates.Enabled = False
        End If

        ' The NPI label and box are shown only when SI.IsNPI2 is set.
        If Not SI.IsNPI2 Then
            LbNPI.Visible = False
            TxFacNPI.Visible = False
        End If

    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click

        ' A code that is empty or only spaces stops the save with no message and puts focus back
        ' on the code box.
        If Trim(TxCode.Text) = "" Then
            TxCode.Focus()
            Exit Sub
        End If

        ' Values are copied into the row before the uniqueness check, so a rejected code leaves
        ' the edits in the row without saving it.
        rwFacility("CODE") = TxCode.Text
        rwFacility("FACILITY") = TxFacility.Text
        rwFacility("FACNPI") = TxFacNPI.Text
        rwFacility("MEDICAID") = TxMedicaId.Text
        rwFacility("MEDICARE") = TxMedicare.Text
        rwFacility("BLUEID") = TxBlueId.Text
        rwFacility("ADDRESS") = TxAddress.Text
        rwFacility("CITY") = TxCity.Text
        rwFacility("IDSTATE") = CmStates.Value
        rwFacility("ZIP") = TxZip.Text
        rwFacility("ZIPEXT") = TxZip.TextExt
        rwFacility("PHONE") = TxPhone.Value
        rwFacility("FAX") = TxFax.Value
        rwFacility("IDSERVPL") = CmServPl.Value
        rwFacility("COMMERCID") = TxCommercial.Text

        Select Case Mode
            Case C_NEW  'Check if Unique
                If DM.Facility.ValueIsNotUnique("CODE", Trim(TxCode.Text), 0) Then
                    MsgBox("Code " & Trim(TxCode.Text) & "  already exist, please enter another", CStl(MsgBoxStyle.Exclamation), "Save New Facility")
                    TxCode.Focus()
                    Exit Sub
                End If
        End Select

        ' The id returned by the save replaces IdCur, so a new record's id is what GetFacilityID
        ' reports.
        IdCur = DM.Facility.SaveRowById(rwFacility, IdCur)
        ' Copies NAME from the chosen service place into the row's _SERVPLNAME column.
        DM.Facility.FillFieldByID("_SERVPLNAME", "NAME", DM.ServPl, CInt(rwFacility.Item("ID")), CInt(rwFacility.Item("IDSERVPL")))
        RF.RefreshData(RF.C_Facility, 1)

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub

    Private Sub TxZip_ValueChanged(ByRef data As bsLookUpControl.bsLookUpResultData) Handles TxZip.ValueChanged

        Dim rw As DataRow

        ' A zip code with no matching row leaves city and state as they are.
        rw = DM.ZipCodes.GetRowById2(data.Value)
        If rw Is Nothing Then
            Exit Sub
        End If

        TxCity.Text = CStr(rw("CITY")).Trim
        ' The state is set by its text here, not by Value as LoadData does.
        CmStates.Text = CStr(rw("STATE")).Trim

    End Sub

    Private Sub LoadData()

        rwFacility = DM.Facility.GetRowAddById(IdCur)
        If rwFacility Is Nothing Then Exit Sub

        FillTxText(TxCode, rwFacility("CODE"))
        FillTxText(TxFacility, rwFacility("FACILITY"))
        FillTxText(TxFacNPI, rwFacility("FACNPI"))
        FillTxText(TxCommercial, rwFacility("COMMERCID"))
        FillTxText(TxMedicaId, rwFacility("MEDICAID"))
        FillTxText(TxMedicare, rwFacility("MEDICARE"))
        FillTxText(TxBlueId, rwFacility("BLUEID"))
        FillTxText(TxAddress, rwFacility("ADDRESS"))
        FillTxText(TxCity, rwFacility("CITY"))

        TxZip.Text = CStr(rwFacility("ZIP")).Trim
        TxZip.TextExt = CStr(rwFacility("ZIPEXT")).Trim

        TxPhone.Value = CStr(rwFacility("PHONE"))
        TxFax.Value = CStr(rwFacility("FAX"))
        CmServPl.Value = CInt(rwFacility("IDSERVPL"))
        CmStates.Value = CInt(rwFacility("IDSTATE"))

    End Sub

    Public Function GetFacilityID() As Int32
        GetFacilityID = IdCur
    End Function

    Private Sub FormHandleDestroyed(sender As Object, e As System.EventArgs) Handles Me.HandleDestroyed
        RF.Close(Me)
    End Sub

End Class
