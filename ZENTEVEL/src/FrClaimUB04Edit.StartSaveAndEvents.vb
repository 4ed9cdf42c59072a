''' <summary>
''' The UB-04 claim form's start, saving and events, as FrClaimEdit has them for the 1500 form:
''' the claim (ISUB04), its six revenue lines (TRANSACT rows with IDUBREV and IDUBCODE) and its
''' procedures (UBPROCS).
''' </summary>
Partial Public Class FrClaimUB04Edit
    Inherits bsFormRf

#Region " Constructors "

    Sub New()
        Me.New(0)
    End Sub

    ''' <summary>
    ''' An nIdClaim of 0 opens a new claim, any other value edits that claim.
    ''' </summary>
    Sub New(ByVal nIdClaim As Integer)
        MyBase.New()
        IdClaim = nIdClaim
        CanSelectPatient = True
        _New()
    End Sub

    'to call from the patient form (add new claim).
    Sub New(ByVal nIdClaim As Integer, ByVal nIdPatient As Integer)
        MyBase.New()
        IdClaim = nIdClaim
        IdPatient = nIdPatient
        ' The patient is fixed by the caller, so the window cannot choose another one.
        CanSelectPatient = False
        _New()
    End Sub

    ''' <summary>
    ''' lReadOnly is stored before _New runs. SetControls, at the end of FormNew, therefore already
    ''' locks patient selection, payments and claim repetition for a read-only window.
    ''' </summary>
    Sub New(ByVal nIdClaim As Integer, ByVal lReadOnly As Boolean)
        MyBase.New()
        IdClaim = nIdClaim
        IsReadOnly = lReadOnly
        CanSelectPatient = True
        _New()
    End Sub

    ''' <summary>
    ''' The mode and the diagnosis options are set before InitializeComponent and FormNew, so the
    ''' controls built and loaded there see them. A new claim offers only active diagnoses. An
    ''' existing claim lists all of them, including inactive ones.
    ''' </summary>
    Private Sub _New()
        If IdClaim = 0 Then
            Mode = Main.C_NEW
            DM.IsActiveDiagnosisOnly = True
        Else
            Mode = Main.C_EDIT
            DM.IsActiveDiagnosisOnly = False
        End If
        DM.ReloadDiagnosis = True

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        FormNew()
    End Sub

    ''' <summary>
    ''' Owned components are released only on an explicit Dispose, not from the finalizer. The base
    ''' form then does its own cleanup in both cases.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (Not (components) Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region " Start, controls "

    ''' <summary>
    ''' Runs once, from _New. The lookup lists are reloaded before LoadData sets their values. The
    ''' change flag is cleared only after loading, so the load does not count as an edit. The wait
    ''' cursor set here is reset in FormShown.
    ''' </summary>
    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        ' The patient lookup leaves out retired patients and applies the form's insurance filter.
        TxPAN.IsIncludeRetire = False
        TxPAN.SetInsurFilter(IsInsurFilter, IdInsurFilter)

        CmClaimsCondition.ReloadData()
        CmFacility.ReloadData()
        CmState.ReloadData()
        CmProvider.ReloadData()
        CmBillType.ReloadData()
        CmAdmissionHR.ReloadData()
        CmAdmissionTypes.ReloadData()

        LoadData()

        ' Reset after loading so the loaded values do not count as user edits.
        IsDataChanged = False
        WarnOnDataChanged = True
        IsLoaded = True
        SetControls()

        If IsNotDesign = True Then
            Me.Left = Me.Left + GetRandPos()
            Me.Top = Me.Top + GetRandPos()
        End If
        Me.ResumeLayout(False)
        Me.RePos()
    End Sub

    ''' <summary>
    ''' Ends the wait cursor from FormNew. Focus goes to the patient lookup when the patient may be
    ''' changed, otherwise to the provider.
    ''' </summary>
    Private Sub FormShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        If CanSelectPatient Then
            TxPAN.Focus()
        Else
            CmProvider.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes button and field states from the line count, mode, read-only flag and rights. It
    ''' runs after load, after every edit through DataChanged, and after saves and reloads. While
    ''' IsLoaded is False it does nothing, so calls raised during LoadData are skipped. The rights
    ''' checks come last, so they can only turn off what the earlier rules turned on.
    ''' </summary>
    Private Sub SetControls()
        If Me.IsLoaded = False Then Exit Sub
        ServiceLinesCount = GetServiceLinesCount()

        ' Payments need a line; a new claim may repeat the patient's last UB-04 claim while it
        ' has none.
        BtPaynAdj.Enabled = ServiceLinesCount > 0 AndAlso Not IsReadOnly
        ' Example: a new claim for a chosen patient with no counted line enables repetition. As
        ' soon as one line counts, the button turns off, so a copy never overwrites typed lines.
        BtRepClaim.Enabled = Mode = C_NEW AndAlso ServiceLinesCount = 0 AndAlso IdPatient > 0 AndAlso Not IsReadOnly

        If CanSelectPatient AndAlso Not IsReadOnly Then
            TxPAN.IsReadOnly = False
            BtSmPatient.Enabled = True
        Else
            TxPAN.IsReadOnly = True
            BtSmPatient.Enabled = False
        End If

        If SC.GetRight("ENCLAIM").CanEdit = False Then
            BtSave.Enabled = False
            BtSaveAdd.Enabled = False
        End If
        If SC.GetRight("ENPAYNADJ").CanEdit = False Then BtPaynAdj.Enabled = False
    End Sub

    ''' <summary>
    ''' The common handler for edits. It is ignored while loading. Otherwise it marks the form
    ''' changed, recomputes the total, and refreshes the buttons, since an edit may change how many
    ''' lines count.
    ''' </summary>
    Private Sub DataChanged()
        If Not IsLoaded Then Exit Sub
        IsDataChanged = True
        UpdateTotalCharge()
        SetControls()
    End Sub

#End Region

#Region " Saving "

    ''' <summary>
    ''' The steps run in a fixed order. The claim row comes first, because the ID it returns is
    ''' stamped into IDCLAIMS by SaveLine and SaveProcedures. The lines and procedures follow, then
    ''' the patient defaults, and the balances are updated last, after every claim row is stored.
    ''' </summary>
    Private Sub SaveData()
        ' Recomputed first, so TOTALCHARG and PAID below use the current line amounts.
        UpdateTotalCharge()

        rwClaims("ISUB04") = True
        rwClaims("IDPATIENT") = TxPAN.ID
        rwClaims("CHARGES1") = TxCharges1.Value
        rwClaims("CHARGES2") = TxCharges2.Value
        rwClaims("MEDCODE") = TxMedCode.Text
        rwClaims("ORIGREF") = TxOriginalRef.Text
        rwClaims("OUTSIDELAB") = RbYes.Checked
        rwClaims("IDCLACON") = CmClaimsCondition.Value
        rwClaims("CURRILLNES") = TxCurIllnes.Value
        rwClaims("FIRSTDATE") = TxFirstDate.Value
        rwClaims("HOSPFROM") = TxHospFrom.Value
        rwClaims("HOSPTO") = TxHospTo.Value
        rwClaims("UNFROM") = TxUnableFrom.Value
        rwClaims("UNTO") = TxUnableTo.Value
        rwClaims("LASTSEEN") = TxLastSeen.Value
        rwClaims("LOCDATE") = TxLocDate.Value
        rwClaims("IDSTATE") = CmState.Value
        rwClaims("IDFACILITY") = CmFacility.Value
        rwClaims("IDRENDPROV") = CmProvider.Value
        rwClaims("IDINSUR") = CmInsurance.Value
        rwClaims("FILEDATE") = TxFileDate.Value
        rwClaims("IDPRIORAUT") = PatDef.IdPriorAut
        rwClaims("IDBILLTYPE") = CmBillType.Value
        rwClaims("IDADMHR") = CmAdmissionHR.Value
        rwClaims("IDADMTYPE") = CmAdmissionTypes.Value
        rwClaims("IDDIAGNOS1") = CmDiagnos1.Value
        rwClaims("IDDIAGNOS2") = CmDiagnos2.Value
        rwClaims("IDDIAGNOS3") = CmDiagnos3.Value
        rwClaims("IDDIAGNOS4") = CmDiagnos4.Value
        rwClaims("IDDIAGNOS5") = CmDiagnos5.Value
        rwClaims("IDDIAGNOS6") = CmDiagnos6.Value

        ' Blank times are kept as "  :  ", which LoadData reads back as no time.
        If TxAnesFrom.Value = #12/30/1899# Then
            rwClaims("ANESFROM") = "  :  "
        Else
            ' HH:mm is a 24-hour clock, so a time of 2:05 PM is stored as 14:05.
            rwClaims("ANESFROM") = TxAnesFrom.Value.ToString("HH:mm")
        End If
        If TxAnesTo.Value = #12/30/1899# Then
            rwClaims("ANESTO") = "  :  "
        Else
            rwClaims("ANESTO") = TxAnesTo.Value.ToString("HH:mm")
        End If
        rwClaims("TOTMINUTES") = TxTotalMinutes.Value
        rwClaims("MININUNITS") = TxMinutesIntoUnits.Value
        rwClaims("MINUTCHARG") = TxMinutesDlr.Value

        ' With no dated line, GetMinLineDate returns the empty date.
        rwClaims("DOS") = GetMinLineDate()
        rwClaims("TOTALCHARG") = TotalCharge
        ' As on the 1500 form: a claim is paid when its total equals what was paid at opening.
        If TotalCharge > 0 Then
            ' Example: a total of 150 with 150 paid gives True. Adding a line of 20 makes the
            ' total 170 and gives False.
            rwClaims("PAID") = (TotalCharge = Paid)
        Else
            ' A zero total is never marked paid, even when Paid is also 0.
            rwClaims("PAID") = False
        End If
        ' The returned ID replaces IdClaim. A new claim gets its ID here, and later saves from
        ' this window update the same row.
        IdClaim = Main.DM.Claims.SaveRowById(rwClaims, IdClaim)

        ' Slots 0 to 5 are matched to the stored lines in ID order. That is how SaveLine finds the
        ' existing row for each slot.
        SaveLine(0, TxTransDate1.Value, CmUBRev1.Value, CmHPPS1.Value, CmModif1A.Value, CmModif1B.Value, CmModif1C.Value, TxUnits1.Value, TxDollars1.Value)
        SaveLine(1, TxTransDate2.Value, CmUBRev2.Value, CmHPPS2.Value, CmModif2A.Value, CmModif2B.Value, CmModif2C.Value, TxUnits2.Value, TxDollars2.Value)
        SaveLine(2, TxTransDate3.Value, CmUBRev3.Value, CmHPPS3.Value, CmModif3A.Value, CmModif3B.Value, CmModif3C.Value, TxUnits3.Value, TxDollars3.Value)
        SaveLine(3, TxTransDate4.Value, CmUBRev4.Value, CmHPPS4.Value, CmModif4A.Value, CmModif4B.Value, CmModif4C.Value, TxUnits4.Value, TxDollars4.Value)
        SaveLine(4, TxTransDate5.Value, CmUBRev5.Value, CmHPPS5.Value, CmModif5A.Value, CmModif5B.Value, CmModif5C.Value, TxUnits5.Value, TxDollars5.Value)
        SaveLine(5, TxTransDate6.Value, CmUBRev6.Value, CmHPPS6.Value, CmModif6A.Value, CmModif6B.Value, CmModif6C.Value, TxUnits6.Value, TxDollars6.Value)
        SaveProcedures()

        ' The lines just written are read back, so the next save updates the same rows.
        dvTransact = Main.DM.GetData("select * from TRANSACT where IDCLAIMS=" & IdClaim.ToString & " order by ID")
        IsDataChanged2 = True

        ' The claim's values become the patient's defaults. TxPAN_ValueChanged loads them into the
        ' next claim for this patient.
        PatDef.LastSeen = TxLastSeen.Value
        PatDef.CurIllness = TxCurIllnes.Value
        PatDef.IdCondRel = CmClaimsCondition.Value
        PatDef.IdState = CmState.Value
        PatDef.LocDate = TxLocDate.Value
        PatDef.IdDiagnos1 = CmDiagnos1.Value
        PatDef.IdDiagnos2 = CmDiagnos2.Value
        PatDef.IdDiagnos3 = CmDiagnos3.Value
        PatDef.IdDiagnos4 = CmDiagnos4.Value
        PatDef.IdDiagnos5 = CmDiagnos5.Value
        PatDef.IdDiagnos6 = CmDiagnos6.Value
        Main.DM.SavePatientDefData(PatDef)

        Main.DM.UpdateClaimBalances(IdClaim, IdPatient)
        Main.DM.UpdatePatientBalance(IdPatient)
    End Sub

    ''' <summary>
    ''' One of the six lines: written when it counts as a line (date, revenue and HCPCS code set,
    ''' as GetServiceLinesCount counts it), deleted when it was stored and no longer counts.
    ''' The claim's diagnoses go on every line, LoadData reads them from the first.
    ''' </summary>
    Private Sub SaveLine(ByVal nLine As Integer, ByVal dDate As Date, ByVal IdUBRev As Integer, ByVal IdUBCode As Integer, _
                         ByVal IdModif1 As Integer, ByVal IdModif2 As Integer, ByVal IdModif3 As Integer, _
                         ByVal nUnits As Decimal, ByVal nCharge As Decimal)
        ' Slot nLine takes the nLine-th stored row. A slot past the end of dvTransact has no row
        ' yet, and nId stays 0.
        Dim rw As DataRow = Nothing
        Dim nId As Integer = 0
        If dvTransact IsNot Nothing AndAlso nLine < dvTransact.Count Then
            rw = dvTransact.Item(nLine).Row
            nId = CInt(rw("ID"))
        End If
        ' Example: a line with a date and revenue code but an HCPCS of 0 is not written. If that
        ' slot had a stored row, the row is deleted.
        If dDate = #12/30/1899# OrElse IdUBRev <= 0 OrElse IdUBCode <= 0 Then
            If nId > 0 Then Main.DM.Transact.DeleteRowById(nId)
            Exit Sub
        End If
        ' With no stored row a new one is taken. SaveRowById with an nId of 0 then adds it rather
        ' than updating.
        If rw Is Nothing Then rw = Main.DM.Transact.GetRowAddById(0)
        rw("IDCLAIMS") = IdClaim
        rw("IDPATIENT") = IdPatient
        rw("ISUB04") = True
        ' UB-04 lines carry their codes in IDUBREV and IDUBCODE, so the procedure code used
        ' elsewhere is set to 0.
        rw("IDPROCCODE") = 0
        rw("IDUBREV") = IdUBRev
        rw("IDUBCODE") = IdUBCode
        rw("IDMODIF1") = IdModif1
        rw("IDMODIF2") = IdModif2
        rw("IDMODIF3") = IdModif3
        ' A UB-04 line has one date here, so it is both the start and the end of service.
        rw("SERVFROM") = dDate
        rw("SERVTO") = dDate
        rw("UNITSDAYS") = nUnits
        rw("UNITSCHARG") = nCharge
        rw("IDDIAGNOS") = CmDiagnos1.Value
        rw("IDDIAGNOS2") = CmDiagnos2.Value
        rw("IDDIAGNOS3") = CmDiagnos3.Value
        rw("IDDIAGNOS4") = CmDiagnos4.Value
        rw("IDDIAGNOS5") = CmDiagnos5.Value
        rw("IDDIAGNOS6") = CmDiagnos6.Value
        Main.DM.Transact.SaveRowById(rw, nId)
    End Sub

    ''' <summary>
    ''' The claim's one UBPROCS row: principal and other procedures, admitting and patient's
    ''' reason diagnoses.
    ''' </summary>
    Private Sub SaveProcedures()
        ' Updates the loaded UBPROCS row when there is one, otherwise adds one. All fields are
        ' rewritten on every save, even when they are empty.
        Dim rw As DataRow
        Dim nId As Integer = 0
        If HaveProcedures AndAlso dvProcedures IsNot Nothing AndAlso dvProcedures.Count > 0 Then
            rw = dvProcedures.Item(0).Row
            nId = CInt(rw("ID"))
        Else
            rw = Main.DM.UBProcs.GetRowAddById(0)
        End If
        rw("IDCLAIMS") = IdClaim
        rw("IDPRINPROC") = CmPrincipalProc.Value
        rw("PRINDATE") = TxPrincipalProcDate.Value
        rw("IDOTHPROC1") = CmOtherProc1.Value
        rw("PROC1DATE") = TxOtherProc1.Value
        rw("IDOTHPROC2") = CmOtherProc2.Value
        rw("PROC2DATE") = TxOtherProc2.Value
        rw("IDOTHPROC3") = CmOtherProc3.Value
        rw("PROC3DATE") = TxOtherProc3.Value
        rw("IDOTHPROC4") = CmOtherProc4.Value
        rw("PROC4DATE") = TxOtherProc4.Value
        rw("IDOTHPROC5") = CmOtherProc5.Value
        rw("PROC5DATE") = TxOtherProc5.Value
        rw("IDADMITDX") = CmAdmitDXDiagnos.Value
        rw("IDPATRSN1") = CmPatResonDiagnos1.Value
        rw("IDPATRSN2") = CmPatResonDiagnos2.Value
        rw("IDPATRSN3") = CmPatResonDiagnos3.Value
        Main.DM.UBProcs.SaveRowById(rw, nId)
        ' Read back after saving, so the next save finds this row and updates it instead of adding
        ' a second one.
        dvProcedures = Main.DM.GetData("select * from UBPROCS where IDCLAIMS=" & IdClaim.ToString)
        HaveProcedures = dvProcedures IsNot Nothing AndAlso dvProcedures.Count > 0
    End Sub

    ''' <summary>
    ''' The claim's date of service: the earliest date of its lines.
    ''' </summary>
    Private Function GetMinLineDate() As Date
        ' Starts from the largest date so any real line date is smaller, and empty dates are
        ' skipped. Example: a line on the 5th, an empty one and one on the 2nd give the 2nd.
        Dim dMin As Date = #12/31/9999#
        For Each dLine As Date In New Date() {TxTransDate1.Value, TxTransDate2.Value, TxTransDate3.Value, TxTransDate4.Value, TxTransDate5.Value, TxTransDate6.Value}
            If dLine <> #12/30/1899# AndAlso dLine < dMin Then dMin = dLine
        Next
        ' No dated line leaves the start value, which is turned into the empty date.
        If dMin = #12/31/9999# Then dMin = #12/30/1899#
        Return dMin
    End Function

    ''' <summary>
    ''' The shared save path for all buttons. It needs a patient, then CheckData, then SaveData.
    ''' Each exit resets the wait cursor. The change flag is cleared only after a complete save.
    ''' </summary>
    Private Function SaveClaim() As Boolean
        Me.Cursor = Cursors.WaitCursor
        If TxPAN.ID <= 0 Then
            TxPAN.Focus()
            Me.Cursor = Cursors.Default
            Return False
        End If
        If Not CheckData() Then
            Me.Cursor = Cursors.Default
            Return False
        End If
        SaveData()
        IsDataChanged = False
        IdAddedClaim = IdClaim
        Me.Cursor = Cursors.Default
        Return True
    End Function

#End Region

#Region " Buttons "

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        If Not SaveClaim() Then Exit Sub
        ' In new mode with patient selection, the form stays open for the next claim.
        If Me.Mode = C_NEW And CanSelectPatient Then
            ' RefreshData gets 1 after a claim was added and 0 after an edit, as in the other
            ' buttons.
            RF.RefreshData(RF.C_Claims, 1)
            ' Clearing IdClaim and IdPatient makes LoadData load an empty new claim. IsLoaded
            ' stays False meanwhile, so the control events it raises do not mark the form changed.
            IdClaim = 0
            IdPatient = 0
            IsLoaded = False
            LoadData()
            IsLoaded = True
            IsDataChanged = False
            SetControls()
            TxPAN.Focus()
        Else
            RF.RefreshData(RF.C_Claims, 0)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Saves the claim and opens a new one for the same patient.
    ''' </summary>
    Private Sub BtSaveAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSaveAdd.Click
        If Not SaveClaim() Then Exit Sub
        ' The patient is read before LoadData clears the form. It is put back into the lookup
        ' afterwards, before LoadPatientData.
        Dim nIdPatient As Integer = TxPAN.ID
        RF.RefreshData(RF.C_Claims, IIf(Me.Mode = C_NEW, 1, 0))
        IdClaim = 0
        ' The form continues with a new claim even when it was editing one. This makes the next
        ' save add a claim.
        Mode = C_NEW
        IdPatient = nIdPatient
        IsLoaded = False
        LoadData()
        TxPAN.ID = nIdPatient
        LoadPatientData()
        IsLoaded = True
        IsDataChanged = False
        SetControls()
        TxPAN.Focus()
    End Sub

    Private Sub BtPaynAdj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPaynAdj.Click
        ' Unsaved changes are saved first so the claim has an ID to post against. A new claim then
        ' continues in edit mode.
        If IsDataChanged OrElse IdClaim = 0 Then
            If Not SaveClaim() Then Exit Sub
            If Me.Mode = C_NEW Then
                RF.RefreshData(RF.C_Claims, 1)
                Me.Mode = C_EDIT
            Else
                RF.RefreshData(RF.C_Claims, 0)
            End If
        End If
        ' Payments open only for a stored claim. A failed save has already left the method above.
        If IdClaim > 0 Then
            Dim frPay As New FrPayNBill(IdClaim, IdPatient)
            RF.Run(frPay)
            frPay = Nothing
            ' After payments have been opened, Cancel is disabled.
            BtCancel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fills an empty new claim from the patient's last UB-04 claim: its lines dated the claim's
    ''' first date (today when none is set), diagnoses, codes and procedures.
    ''' </summary>
    Private Sub BtRepClaim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtRepClaim.Click
        ' Only an empty claim may be filled, so no line typed by the user is overwritten.
        If GetServiceLinesCount() > 0 Then Exit Sub
        If IdPatient < 1 Then
            TxPAN.Focus()
            Exit Sub
        End If
        ' Ordered by FILEDATE, so the last row returned is the patient's UB-04 claim with the
        ' latest file date.
        Dim rwLast As DataRowView = DM.GetLastRow("select * from CLAIMS where IDPATIENT=" & IdPatient.ToString & " and ISUB04 order by FILEDATE")
        If rwLast Is Nothing Then
            MsgBox("There are no prior claims for this patient", MsgBoxStyle.Information, C_ZENTEVEL)
            Exit Sub
        End If
        ' Taken before LoadData replaces TxFirstDate with the old claim's value. When it is empty,
        ' today is used.
        Dim dLine As Date = TxFirstDate.Value
        If dLine = #12/30/1899# Then dLine = Date.Today
        ' The new claim's ID and its line view are kept aside and restored after LoadData. Saving
        ' then adds new rows instead of overwriting the old claim's rows.
        Dim nIdClaimNew As Integer = IdClaim
        Dim dvNewTransact As DataView = dvTransact
        ' LoadData fills the controls from the last claim; the form stays a new claim.
        IdClaim = CInt(rwLast("ID"))
        IsLoaded = False
        LoadData()
        IdClaim = nIdClaimNew
        ' A fresh claim row, so SaveData adds a claim rather than changing the copied one.
        rwClaims = Main.DM.Claims.GetRowAddById(0)
        dvTransact = dvNewTransact
        ' With HaveProcedures False, SaveProcedures adds a new UBPROCS row instead of updating the
        ' old claim's row.
        HaveProcedures = False
        ' With Paid at 0 and a positive total, SaveData stores PAID as False for the copy.
        Paid = 0
        TxFileDate.Value = Date.Today
        ' Only lines that had a date on the old claim get the new date. Empty lines stay empty, so
        ' they are still skipped on save.
        For Each TxDate As bsMask.bsDateTextBox In New bsMask.bsDateTextBox() {TxTransDate1, TxTransDate2, TxTransDate3, TxTransDate4, TxTransDate5, TxTransDate6}
            If TxDate.Value <> #12/30/1899# Then TxDate.Value = dLine
        Next
        IsLoaded = True
        ' Marked changed because the copied values are not stored yet.
        IsDataChanged = True
        UpdateTotalCharge()
        SetControls()
    End Sub

    ''' <summary>
    ''' Closes without saving. It is disabled after BtPaynAdj_Click, which may already have saved
    ''' the claim.
    ''' </summary>
    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtSmPatient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSmPatient.Click
        If TxPAN.ID > 0 Then
            ' The patient record opens only when DM.RecordLock succeeds for it. Otherwise nothing
            ' happens.
            If DM.RecordLock(TxPAN.ID, 1) = False Then Exit Sub
            Dim frPatient As New FrPatientEdit(C_EDIT, TxPAN.ID)
            RF.Run(frPatient)
            frPatient = Nothing
        End If
    End Sub

#End Region

#Region " Fields "

    ''' <summary>
    ''' Loads what depends on the chosen patient: the insurance list and primary insurance, the
    ''' provider, and the defaults SaveData stored from the patient's earlier claim. Diagnoses come
    ''' from those defaults only for a new claim with no counted line, so the diagnoses already on
    ''' lines are kept.
    ''' </summary>
    Private Sub TxPAN_ValueChanged(ByRef data As spLookUpPatientControl.bsLookUpResultData) Handles TxPAN.ValueChanged
        LoadPatientData()
        IdPatient = data.ID
        PatientFullName = data.FullName
        PatDef = DM.GetPatientDefData(data.ID)

        CmInsurance.IsEditMode = False
        CmInsurance.IdPatient = IdPatient
        CmInsurance.ExpDate = #12/30/1899#
        CmInsurance.ReLoadData()
        ' The primary insurance is preselected. A patient without one gets 0, which means no
        ' insurance chosen.
        Dim rwInsurance As DataRow = DM.GetInsRowByType(IdPatient, "Primary")
        If rwInsurance Is Nothing Then
            CmInsurance.Value = 0
        Else
            CmInsurance.Value = CInt(rwInsurance("IDINSUR"))
        End If
        ' The provider is taken from rwPatient2 only when that row exists. Otherwise the current
        ' provider stays.
        If rwPatient2 IsNot Nothing Then CmProvider.Value = CInt(rwPatient2("IDPHYSPROV"))

        TxLastSeen.Value = PatDef.LastSeen
        TxLocDate.Value = PatDef.LocDate
        TxCurIllnes.Value = PatDef.CurIllness
        CmClaimsCondition.Value = PatDef.IdCondRel
        CmState.Value = PatDef.IdState
        ' Editing an existing claim keeps its own diagnoses when the patient changes.
        If Mode = C_NEW AndAlso GetServiceLinesCount() = 0 Then
            CmDiagnos1.Value = PatDef.IdDiagnos1
            CmDiagnos2.Value = PatDef.IdDiagnos2
            CmDiagnos3.Value = PatDef.IdDiagnos3
            CmDiagnos4.Value = PatDef.IdDiagnos4
            CmDiagnos5.Value = PatDef.IdDiagnos5
            CmDiagnos6.Value = PatDef.IdDiagnos6
        End If
        CalculateMinDollars()
        DataChanged()
    End Sub

    Private Sub CmBillType_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CmBillType.Validating
        ' The type of bill is form locator 4 of the UB-04; the claim can still be saved without it.
        If IsLoaded AndAlso Not IsReadOnly AndAlso CmBillType.Value = 0 Then
            MsgBox("Type of Bill is empty. The UB-04 form needs it in box 4.", CStl(MsgBoxStyle.Exclamation), C_ZENTEVEL)
        End If
    End Sub

    Private Sub CmLine1_ValueChanged() Handles CmHPPS1.ValueChanged, CmUBRev1.ValueChanged
        If Not IsLoaded Then Exit Sub
        CalculateUnitsOrDays1()
        DataChanged()
    End Sub

    Private Sub CmLine2_ValueChanged() Handles CmHPPS2.ValueChanged, CmUBRev2.ValueChanged
        If Not IsLoaded Then Exit Sub
        CalculateUnitsOrDays2()
        DataChanged()
    End Sub

    Private Sub CmLine3_ValueChanged() Handles CmHPPS3.ValueChanged, CmUBRev3.ValueChanged
        If Not IsLoaded Then Exit Sub
        CalculateUnitsOrDays3()
        DataChanged()
    End Sub

    Private Sub CmLine4_ValueChanged() Handles CmHPPS4.ValueChanged, CmUBRev4.ValueChanged
        If Not IsLoaded Then Exit Sub
        CalculateUnitsOrDays4()
        DataChanged()
    End Sub

    Private Sub CmLine5_ValueChanged() Handles CmHPPS5.ValueChanged, CmUBRev5.ValueChanged
        If Not IsLoaded Then Exit Sub
        CalculateUnitsOrDays5()
        DataChanged()
    End Sub

    Private Sub CmLine6_ValueChanged() Handles CmHPPS6.ValueChanged, CmUBRev6.ValueChanged
        If Not IsLoaded Then Exit Sub
        CalculateUnitsOrDays6()
        DataChanged()
    End Sub

    ''' <summary>
    ''' Dollar changes need no calculation of their own. DataChanged already ignores them during
    ''' loading and updates the total.
    ''' </summary>
    Private Sub TxDollars_ValueChanged() Handles TxDollars1.ValueChanged, TxDollars2.ValueChanged, TxDollars3.ValueChanged, _
                                                 TxDollars4.ValueChanged, TxDollars5.ValueChanged, TxDollars6.ValueChanged
        DataChanged()
    End Sub

    ''' <summary>
    ''' A change to the anesthesia times recalculates in order: total minutes, units, dollars and
    ''' the claim total. The time boxes report a change on every validation (also when the form
    ''' closes), so only a change of the minutes counts as an edit.
    ''' </summary>
    Private Sub TxAnesFrom_ValueChanged() Handles TxAnesFrom.ValueChanged, TxAnesTo.ValueChanged
        ' The minutes are read before recalculating. The comparison below can then tell a real
        ' change from a repeated validation event, in which only the total is refreshed.
        Dim nMinutes As Decimal = TxTotalMinutes.Value
        CalculateTotalMinutes()
        CalculateMinutesIntoUnits()
        CalculateMinDollars()
        If TxTotalMinutes.Value <> nMinutes Then
            DataChanged()
        Else
            UpdateTotalCharge()
        End If
    End Sub

    ''' <summary>
    ''' Warns when the anesthesia minutes overlap another patient's of the same provider.
    ''' </summary>
    Private Sub TxAnesFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxAnesFrom.Validated, TxAnesTo.Validated
        ' Runs only after loading and when the lines have been read, so IsOverlaping is not called
        ' on a form still being filled.
        If IsLoaded AndAlso dvTransact IsNot Nothing Then IsOverlaping()
    End Sub

    Private Sub TxHospFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxHospFrom.Validated
        ' Checked only after loading, so loading a stored date raises no warning.
        If IsLoaded Then CheckDateForFuture(TxHospFrom.Value, True)
    End Sub

    Private Sub TxMinutesDlr_ValueChanged() Handles TxMinutesDlr.ValueChanged
        DataChanged()
    End Sub

    ''' <summary>
    ''' Units change the minute dollars first, so DataChanged totals the new amount.
    ''' </summary>
    Private Sub TxMinutesIntoUnits_ValueChanged() Handles TxMinutesIntoUnits.ValueChanged
        CalculateMinDollars()
        DataChanged()
    End Sub

    ''' <summary>
    ''' A date can make a line count or stop counting. DataChanged passes that on to SetControls for
    ''' the payment and repeat buttons.
    ''' </summary>
    Private Sub LineDate_ValueChanged() Handles TxTransDate1.ValueChanged, TxTransDate2.ValueChanged, TxTransDate3.ValueChanged, _
                                                TxTransDate4.ValueChanged, TxTransDate5.ValueChanged, TxTransDate6.ValueChanged
        DataChanged()
    End Sub

    ''' <summary>
    ''' A facility change only reloads facility data. It does not mark the claim changed here.
    ''' </summary>
    Private Sub CmFacility_ValueChanged() Handles CmFacility.ValueChanged
        LoadFacilityData()
    End Sub

#End Region

End Class
