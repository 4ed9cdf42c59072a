' Drives the claim edit form. FormNew fills the lookups, grid columns and data, then SetControls
' decides which buttons and fields are usable from the service-line count, mode, read-only state,
' patient choice and the ENCLAIM and ENPAYNADJ rights. Service lines live as rows of dvTransact's
' table: adding them, by dialog or by copying a prior claim, appends rows, and deleting only sets
' their _ISDELETED flag. FillClaimsTrans, UpdateTotalCharge and SetControls then refresh the view.
' Choosing a patient loads that patient's saved defaults (PatDef), and adding lines writes the
' diagnoses back, so later claims for the same patient start from them.
Partial Public Class FrClaimEdit
    Inherits bsFormRf

    ''' <summary>
    ''' Builds the form once. IsDataChanged is cleared only after LoadData, so values filled in
    ''' while loading do not count as user edits.
    ''' </summary>
    Private Sub FormNew()
        ' The wait cursor set here is reset by FormShown, not by this method.
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()
        HideAnesthesia()

        TxPAN.IsIncludeRetire = False
        TxPAN.SetInsurFilter(IsInsurFilter, IdInsurFilter)

        CmClaimsCondition.ReloadData()
        CmFacility.ReloadData()
        CmState.ReloadData()
        CmOrdProv.ReloadData()
        CmProvider.ReloadData()
        CmReferring.ReloadData()
        CmSupervising.ReloadData()
        ' Read after CmProvider reloads and before LoadData, so it holds the provider the list
        ' shows at that point.
        IdProviderOnLoad = CmProvider.Value

        CmCondition.Items.Clear()
        ' Index 0 is a blank entry, which CmCondition_SelectedIndexChanged treats as no condition.
        CmCondition.Items.Add("")
        CmCondition.Items.Add("Acute Condition")
        CmCondition.Items.Add("Chronic Condition")
        CmCondition.Items.Add("Non-acute")
        CmCondition.Items.Add("Non-Life Threatening")
        CmCondition.Items.Add("Routine")
        CmCondition.Items.Add("Symptomatic")
        CmCondition.Items.Add("Acute Manifestation of a Chronic Condition")
        CmCondition.SelectedIndex = 0

        ' The ID column has width 0, so it is hidden, yet DeleteItem reads grid column 0 to find
        ' the row to flag.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("_DATEFROM", "From", 63)
        Grid1.AddTextColumn("_DATETO", "To", 63)
        Grid1.AddTextColumn("_DIAG1", "Diag1", 50)
        Grid1.AddTextColumn("_DIAG2", "Diag2", 50)
        Grid1.AddTextColumn("_DIAG3", "Diag3", 50)
        Grid1.AddTextColumn("_DIAG4", "Diag4", 50)
        Grid1.AddTextColumn("_PRO", "Proc", 55)
        Grid1.AddTextColumn("_MODIF1", "Mod 1", 50)
        Grid1.AddTextColumn("_MODIF2", "Mod 2", 50)

        Grid1.AddTextColumn("_UNITS", "Units", 50)
        Grid1.AddTextColumn("_CHARGE", "Charge", 40, 1000)
        ' Index 11 counts ID at 0, then From, To, Diag1-4, Proc, Mod 1, Mod 2, and Units at 10, so
        ' it is the Charge column. Adding or reordering columns above must shift this index.
        Grid1.TableStyles(0).GridColumnStyles(11).Alignment = HorizontalAlignment.Right

        LoadData()
        Grid1.TableStyles(0).AllowSorting = False

        IsDataChanged = False
        WarnOnDataChanged = True
        ' IsLoaded must be True before SetControls, which returns at once otherwise.
        IsLoaded = True
        If dvTransact.Table.Rows.Count > 0 Then
            Grid1.SelectRow(0)
        End If
        SetControls()

        ' Outside the designer the form is shifted by GetRandPos in both directions before RePos
        ' runs.
        If IsNotDesign = True Then
            Me.Left = Me.Left + GetRandPos()
            Me.Top = Me.Top + GetRandPos()
        End If
        Me.RePos()
        WaitDelete()
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Restores the cursor left waiting by FormNew. Focus goes to the patient lookup when the
    ''' patient may be chosen and to the provider otherwise; both mode branches do the same.
    ''' </summary>
    Private Sub FormShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Select Case Me.Mode
            Case C_NEW
                If CanSelectPatient Then
                    TxPAN.Focus()
                Else
                    CmProvider.Focus()
                End If
            Case Else
                If CanSelectPatient Then
                    TxPAN.Focus()
                Else
                    CmProvider.Focus()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Recomputes enabled and read-only states from scratch. Later blocks override earlier ones, so
    ''' order matters: the CanSelectPatient block overrides TxPAN.IsReadOnly as set from Mode, and
    ''' the rights checks turn buttons off whatever the line count decided.
    ''' </summary>
    Private Sub SetControls()
        If Me.IsLoaded = False Then Exit Sub
        ' Kept in the field so that BtRepProcClick can refuse when lines already exist.
        ServiceLinesCount = GetServiceLinesCount()

        ' Six lines is the limit, matched by BtAddClick. For example, with 6 lines Add is off;
        ' with 4 lines it is on unless the form is read-only.
        If ServiceLinesCount >= 6 Then
            BtAdd.Enabled = False
        Else
            If Me.IsReadOnly Then
                BtAdd.Enabled = False
            Else
                BtAdd.Enabled = True
            End If
        End If

        ' Payments need at least one line, while repeating a prior claim's procedures is offered
        ' only on an empty claim. For example, a new, writable claim with 0 lines and IdPatient 12
        ' enables BtRepProc.
        If ServiceLinesCount > 0 Then
            If Me.IsReadOnly = True Then
                BtPaynAdj.Enabled = False
            Else
                BtPaynAdj.Enabled = True
            End If
            BtRepProc.Enabled = False
        Else
            BtPaynAdj.Enabled = False
            If Me.Mode = C_NEW Then
                If IdPatient > 0 Then
                    If Me.IsReadOnly Then
                        BtRepProc.Enabled = False
                    Else
                        BtRepProc.Enabled = True
                    End If
                Else
                    BtRepProc.Enabled = False
                End If
            Else
                BtRepProc.Enabled = False
            End If
        End If

        ' In edit mode the patient cannot be changed here, but the CanSelectPatient block below
        ' decides last.
        If Me.IsReadOnly = False Then
            If Me.Mode = C_EDIT Then
                TxPAN.IsReadOnly = True
            Else
                TxPAN.IsReadOnly = False
            End If

            If TxPAN.ID > 0 Then
                Me.BtSmPatient.Enabled = True
            Else
                Me.BtSmPatient.Enabled = False
            End If
        End If

        If CanSelectPatient = True Then
            TxPAN.IsReadOnly = False
            Me.BtSmPatient.Enabled = True
        Else
            TxPAN.IsReadOnly = True
            Me.BtSmPatient.Enabled = False
        End If

        ' Deleted rows stay in the table, so they are skipped. One live row flagged _ISNOTBILL is
        ' enough to show the not-billed label and set IsNotBill.
        If Me.IsLoaded Then
            Dim IsNotBillTmp As Boolean = False
            Dim rwTmp As DataRow

            For Each rwTmp In dvTransact.Table.Rows
                If CType(rwTmp("_ISDELETED"), Boolean) = True Then Continue For
                If CType(rwTmp("_ISNOTBILL"), Boolean) = True Then
                    IsNotBillTmp = True
                    Exit For
                End If
            Next

            If IsNotBillTmp = True Then
                Me.LbIsNotBill.Visible = True
            Else
                Me.LbIsNotBill.Visible = False
            End If
            Me.IsNotBill = IsNotBillTmp
            Grid1.ResizeColumns()
        End If

        ' Read-only turns BtSmPatient off even if CanSelectPatient enabled it above.
        If IsReadOnly = True Then
            TxFileDate.Enabled = False
            BtSmPatient.Enabled = False
        End If

        ' Without edit rights on ENCLAIM, every button that changes or saves lines is forced off,
        ' whatever was set above.
        If SC.GetRight("ENCLAIM").CanEdit = False Then
            BtAdd.Enabled = False
            BtEdit.Enabled = False
            BtDelete.Enabled = False
            BtSave.Enabled = False
            BtSaveAdd.Enabled = False
        End If

        ' This comes after the line-count logic, so without the ENPAYNADJ right BtPaynAdj stays
        ' off.
        If SC.GetRight("ENPAYNADJ").CanEdit = False Then BtPaynAdj.Enabled = False
        ' Printing needs the patient row rwPatient2, which BtPrint_Click reads for NOINSUR.
        If Me.rwPatient2 Is Nothing Then
            Me.BtPrint.Enabled = False
        Else
            Me.BtPrint.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the Medicaid lab dialog on Medicaid_Lab_Params. On Cancel, the field is set back to
    ''' the object it referred to before the dialog ran.
    ''' </summary>
    Private Sub BtMedicaid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtMedicaid.Click
        Dim dialog_result As DialogResult
        Dim tmp_Params As ArrayList

        tmp_Params = Medicaid_Lab_Params
        Dim frLab As FrMedicaidLab
        frLab = New FrMedicaidLab(Medicaid_Lab_Params)
        dialog_result = RF.RunModal(frLab)

        If dialog_result = Windows.Forms.DialogResult.Cancel Then
            Medicaid_Lab_Params = tmp_Params
        End If
    End Sub

    ''' <summary>
    ''' Saves only with a patient chosen and CheckData passing; otherwise focus returns to the
    ''' patient lookup and the cursor is restored.
    ''' </summary>
    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        Me.Cursor = Cursors.WaitCursor
        If TxPAN.ID = 0 Then
            TxPAN.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If Not CheckData(False) Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        SaveData()
        IsDataChanged = False
        ' IdClaim is read after SaveData and before it is reset below, so IdAddedClaim keeps the
        ' claim just saved.
        IdAddedClaim = IdClaim
        ' A new claim whose patient may be chosen keeps the form open for the next claim. Any
        ' other case refreshes the claims list and closes with OK.
        If Me.Mode = C_NEW And CanSelectPatient Then
            RF.RefreshData(RF.C_Claims, 1)
            IdClaim = 0
            IdPatient = 0
            ' The three dates are kept in PatDef and US.LsClaimCurIllness before the fields are
            ' emptied. TxPAN_ValueChanged reads them back when a patient is picked.
            PatDef.CurIllness = TxCurIllnes.Value
            US.LsClaimCurIllness = TxCurIllnes.Value
            PatDef.LastSeen = TxLastSeen.Value
            PatDef.AcuteMan = TxAcuteMan.Value
            LoadData()
            TxCurIllnes.Value = EMPTYDATE
            TxLastSeen.Value = EMPTYDATE
            TxAcuteMan.Value = EMPTYDATE
            TxPAN.Focus()
        Else
            RF.RefreshData(RF.C_Claims, 0)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the patient record for editing only when a patient is chosen and DM.RecordLock
    ''' succeeds; a failed lock opens nothing.
    ''' </summary>
    Private Sub BtSmPatient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSmPatient.Click
        If TxPAN.ID > 0 Then
            If DM.RecordLock(TxPAN.ID, 1) = False Then Exit Sub
            Dim frPatient As FrPatientEdit
            frPatient = New FrPatientEdit(C_EDIT, TxPAN.ID)
            RF.Run(frPatient)
            frPatient = Nothing
        End If
    End Sub

    Private Sub BtEditClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        Me.EditTransaction()
        Grid1.Focus()
    End Sub

    ''' <summary>
    ''' Adds up to six lines at a time through FrClaimsEdit6Tran. It loops while the dialog returns
    ''' Retry, so the user can add another batch straight away.
    ''' </summary>
    Private Sub BtAddClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Dim ans As Boolean = True
        Dim dp6 As dp6ServLines
        Dim fr6tran As FrClaimsEdit6Tran
        Dim dialog_result As DialogResult
        Dim rw As DataRow
        ' This local count is separate from the field of the same name that SetControls updates.
        Dim ServiceLinesCount As Integer

        While (ans = True)
            ans = False
            ServiceLinesCount = GetServiceLinesCount()
            ' Checked on every pass, so a Retry loop stops once the claim holds six lines.
            If ServiceLinesCount >= 6 Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            dp6 = New dp6ServLines
            dp6.IdPatient = IdPatient
            dp6.PatientFullName = PatientFullName
            ' All six A modifiers start from nDefaultModifier1A, and Mod1B starts at 0.
            dp6.Mod1A = nDefaultModifier1A
            dp6.Mod2A = nDefaultModifier1A
            dp6.Mod3A = nDefaultModifier1A
            dp6.Mod4A = nDefaultModifier1A
            dp6.Mod5A = nDefaultModifier1A
            dp6.Mod6A = nDefaultModifier1A
            dp6.Mod1B = 0

            ' Diagnoses default from the patient's saved defaults, which this method writes back
            ' after OK.
            dp6.IdDiagnos1 = PatDef.IdDiagnos1
            dp6.IdDiagnos2 = PatDef.IdDiagnos2
            dp6.IdDiagnos3 = PatDef.IdDiagnos3
            dp6.IdDiagnos4 = PatDef.IdDiagnos4
            dp6.IdDiagnos5 = PatDef.IdDiagnos5
            dp6.IdDiagnos6 = PatDef.IdDiagnos6
            dp6.IdPriorAut = PatDef.IdPriorAut

            ' With lines present, place and type of service copy table row 0. Otherwise defaults
            ' apply and the first dates fall back: if HospFrom and HospTo are both empty, the
            ' range is LsDtClaimServ1 to LsDtClaimServ2; if HospFrom is set and HospTo is empty,
            ' HospFrom is used for both.
            If ServiceLinesCount > 0 Then
                rw = dvTransact.Table.Rows(0)
                dp6.IdServPl = CType(rw("IDSERVPL"), Integer)
                dp6.IdServTp = CType(rw("IDSERVTP"), Integer)
            Else
                dp6.IdServPl = nPlaceOfService
                dp6.IdServTp = nTypeOfService
                If TxHospFrom.Value = EMPTYDATE Then
                    dp6.ServFrom1 = LsDtClaimServ1
                Else
                    dp6.ServFrom1 = TxHospFrom.Value
                End If

                If TxHospTo.Value = EMPTYDATE Then
                    If TxHospFrom.Value = EMPTYDATE Then
                        dp6.ServTo1 = LsDtClaimServ2
                    Else
                        dp6.ServTo1 = TxHospFrom.Value
                    End If
                Else
                    dp6.ServTo1 = TxHospTo.Value
                End If
            End If

            dp6.PatRespInd = False
            dp6.nFeeRate = nFeeRate

            Call CheckDiagnosis4EB()
            dp6.IsCheckDiagNo = IsCheckDiagnosesNo
            ' The second argument is the number of free slots. For example, with 4 lines the
            ' dialog may fill 2.
            fr6tran = New FrClaimsEdit6Tran(dp6, 6 - ServiceLinesCount, C_NEW)

            dialog_result = fr6tran.ShowDialog()

            ' Retry adds the entered lines just as OK does, then reopens the dialog at the end of
            ' the loop.
            If dialog_result = DialogResult.OK Or dialog_result = DialogResult.Retry Then
                Me.Cursor = Cursors.WaitCursor
                ' Each of the six slots is passed to the dp6 overload of AddOneLine with its slot
                ' number.
                AddOneLine(dp6, dp6.ProcId1, dp6.Mod1A, dp6.Mod1B, dp6.Mod1C, dp6.Mod1D, dp6.Units1, dp6.Dollars1, dp6.ServFrom1, dp6.ServTo1, 1)
                AddOneLine(dp6, dp6.ProcId2, dp6.Mod2A, dp6.Mod2B, dp6.Mod2C, dp6.Mod2D, dp6.Units2, dp6.Dollars2, dp6.ServFrom2, dp6.ServTo2, 2)
                AddOneLine(dp6, dp6.ProcId3, dp6.Mod3A, dp6.Mod3B, dp6.Mod3C, dp6.Mod3D, dp6.Units3, dp6.Dollars3, dp6.ServFrom3, dp6.ServTo3, 3)
                AddOneLine(dp6, dp6.ProcId4, dp6.Mod4A, dp6.Mod4B, dp6.Mod4C, dp6.Mod4D, dp6.Units4, dp6.Dollars4, dp6.ServFrom4, dp6.ServTo4, 4)
                AddOneLine(dp6, dp6.ProcId5, dp6.Mod5A, dp6.Mod5B, dp6.Mod5C, dp6.Mod5D, dp6.Units5, dp6.Dollars5, dp6.ServFrom5, dp6.ServTo5, 5)
                AddOneLine(dp6, dp6.ProcId6, dp6.Mod6A, dp6.Mod6B, dp6.Mod6C, dp6.Mod6D, dp6.Units6, dp6.Dollars6, dp6.ServFrom6, dp6.ServTo6, 6)

                ' The first slot's dates become the fallback dates for the next dialog on an empty
                ' claim.
                LsDtClaimServ1 = dp6.ServFrom1
                LsDtClaimServ2 = dp6.ServTo1
                Me.nLastPatientDiagnosis1 = dp6.IdDiagnos1
                Me.nLastPatientDiagnosis2 = dp6.IdDiagnos2
                Me.nLastPatientDiagnosis3 = dp6.IdDiagnos3
                Me.nLastPatientDiagnosis4 = dp6.IdDiagnos4
                Me.nLastPatientDiagnosis5 = dp6.IdDiagnos5
                Me.nLastPatientDiagnosis6 = dp6.IdDiagnos6

                ' Diagnoses, condition, state, prior authorization and LocDate are saved as
                ' patient defaults. TxPAN_ValueChanged loads them the next time this patient is
                ' picked.
                PatDef.IdDiagnos1 = Me.nLastPatientDiagnosis1
                PatDef.IdDiagnos2 = Me.nLastPatientDiagnosis2
                PatDef.IdDiagnos3 = Me.nLastPatientDiagnosis3
                PatDef.IdDiagnos4 = Me.nLastPatientDiagnosis4
                PatDef.IdDiagnos5 = Me.nLastPatientDiagnosis5
                PatDef.IdDiagnos6 = Me.nLastPatientDiagnosis6

                PatDef.IdCondRel = CmClaimsCondition.Value
                PatDef.IdState = CmState.Value
                PatDef.IdPriorAut = dp6.IdPriorAut
                PatDef.LocDate = TxLocDate.Value

                DM.SavePatientDefData(PatDef)

                ' Grid, then total, then button states, which depend on the new line count.
                FillClaimsTrans()
                UpdateTotalCharge()
                SetControls()
                IsDataChanged = True
                Grid1.Focus()
            End If
            fr6tran = Nothing

            Me.Cursor = Cursors.Default
            If dialog_result = DialogResult.Retry Then
                ans = True
            End If
        End While

    End Sub

    ''' <summary>
    ''' Marks the selected line deleted, then refreshes the total and buttons; nothing is removed
    ''' from the table.
    ''' </summary>
    Private Sub BtDeleteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        DeleteItem()
        UpdateTotalCharge()
        SetControls()
        Grid1.Focus()
    End Sub

    Private Sub BtSaveAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSaveAdd.Click
        ' This local holds the patient from TxPAN before saving, so the same patient can be set
        ' again after the reload below. The IdPatient field is not touched here.
        Dim IdPatient As Integer
        Me.Cursor = Cursors.WaitCursor
        If TxPAN.ID = 0 Then
            TxPAN.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If CheckData(False) = False Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        IdPatient = TxPAN.ID
        SaveData()

        IsDataChanged = False
        ' Both branches reload an empty claim and restore the patient; they differ only in the
        ' RefreshData argument.
        If Me.Mode = C_NEW And CanSelectPatient Then
            RF.RefreshData(RF.C_Claims, 1)
            IdClaim = 0
            LoadData()
            SetControls()
            ' Set after LoadData, so the reloaded claim gets this patient.
            TxPAN.ID = IdPatient
            TxPAN.Focus()
        Else
            RF.RefreshData(RF.C_Claims, 0)
            IdClaim = 0
            LoadData()
            SetControls()
            TxPAN.ID = IdPatient
            TxPAN.Focus()
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens payments and adjustments for this claim. Unsaved changes are saved first, because
    ''' FrPayNBill opens only for a claim whose IdClaim is above 0.
    ''' </summary>
    Private Sub BtPaynAdj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPaynAdj.Click
        Dim frPay As FrPayNBill
        Me.Cursor = Cursors.WaitCursor

        If CheckData(False) = False Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If TxPAN.ID = 0 Then
            TxPAN.Focus()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If IsDataChanged = True Then
            SaveData()

            If Me.Mode = C_NEW Then
                RF.RefreshData(RF.C_Claims, 1)
                ' After its first save, a new claim is treated as being edited, so a later save
                ' here refreshes with 0 instead of 1.
                Me.Mode = C_EDIT
            Else
                RF.RefreshData(RF.C_Claims, 0)
            End If

        End If
        IsDataChanged = False
        Me.Cursor = Cursors.Default
        If IdClaim > 0 Then
            frPay = New FrPayNBill(IdClaim, IdPatient)
            RF.Run(frPay)
            frPay = Nothing
            ' Once payments have been opened, Cancel is turned off.
            BtCancel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Copies the service lines of the patient's claim returned by GetLastRow (claims ordered by
    ''' FILEDATE) onto this empty claim. The date of service is taken from the FrSchRepProcedure
    ''' dialog.
    ''' </summary>
    Private Sub BtRepProcClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtRepProc.Click
        Dim rw As DataRowView
        Dim dvPrc As DataView
        Dim i As Integer

        If Me.ServiceLinesCount > 0 Then Exit Sub
        If Me.IdPatient < 1 Then
            TxPAN.Focus()
            Exit Sub
        End If

        WaitShow()
        ' ptime carries the patient name and TxFirstDate into the dialog.
        Dim ptime As New SchProvDay.Cell(0)
        ptime.PatLastName = TxPAN.FullName
        ptime.DayDate = TxFirstDate.Value

        rw = DM.GetLastRow("select * from CLAIMS where " & "IDPATIENT=" & Me.IdPatient.ToString & " order by FILEDATE")

        If rw Is Nothing Then
            WaitDelete()
            MsgBox("There are no prior claims for this patient", MsgBoxStyle.Information, C_ZENTEVEL)
            Exit Sub
        End If

        ' DOS is set to the first date before the dialog. DoS below keeps this value so it can be
        ' written back at the end.
        rw("DOS") = ptime.DayDate
        Dim IdClm As Integer = rw("ID")
        dvPrc = DM.GetData("select * from TRANSACT where " & "IDCLAIMS=" & IdClm.ToString)

        Dim DoS As Date = rw("DOS")

        Dim frPrp As New FrSchRepProcedure(ptime, rw, dvPrc)
        frPrp.IsEditableDoS = True
        Dim ans As DialogResult = frPrp.ShowDialog()
        If ans = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' dosn is the date after the dialog, which may have changed it because IsEditableDoS is
        ' True. Every copied line gets it as SERVFROM and SERVTO.
        Dim dosn As Date = rw("DOS")
        ' Claim-level dates and condition are taken from the prior claim's row.
        TxCurIllnes.Value = rw("CURRILLNES")
        TxFirstDate.Value = CType(rw("FIRSTDATE"), Date)
        CmClaimsCondition.Value = CType(rw("IDCLACON"), Integer)
        TxHospFrom.Value = CType(rw("HOSPFROM"), Date)
        TxHospTo.Value = CType(rw("HOSPTO"), Date)
        TxUnableFrom.Value = CType(rw("UNFROM"), Date)
        TxUnableTo.Value = CType(rw("UNTO"), Date)
        TxLastSeen.Value = CType(rw("LASTSEEN"), Date)
        TxAcuteMan.Value = CType(rw("ACUTEMAN"), Date)
        rw("DOS") = DoS
        Me.rwClaims("IDPRIORAUT") = PatDef.IdPriorAut
        ' A positive prior authorization from the patient defaults is saved for this patient.
        If PatDef.IdPriorAut > 0 Then DM.SaveNewPriorAut(PatDef.IdPriorAut, Me.IdPatient)

        WaitShow()
        ' Every TRANSACT row of the prior claim becomes a new line through the DataRowView
        ' overload of AddOneLine.
        If dvPrc.Count > 0 Then
            Dim ServRow As DataRowView
            For i = 0 To dvPrc.Count - 1
                ServRow = dvPrc(i)
                AddOneLine(ServRow, dosn)
            Next
        End If

        FillClaimsTrans()
        UpdateTotalCharge()
        SetControls()
        IsDataChanged = True
        RF.RefreshData(RF.C_Claims, 1)
        WaitDelete()
        Grid1.Focus()
    End Sub

    Private Sub BtCloseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' A double click edits the current line only on a writable form with a selected row.
    ''' </summary>
    Private Sub Grid1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        If Me.IsReadOnly = False Then
            If Grid1.CurrentRowIndex = -1 Then Exit Sub
            EditTransaction()
        End If
    End Sub

    Private Sub CmCondition_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmCondition.SelectedIndexChanged
        ' A blank condition (index 0) clears and disables the X-rays box.
        If CmCondition.SelectedIndex = 0 Then
            ChXRays.Enabled = False
            ChXRays.Checked = False
        Else
            ChXRays.Enabled = True
        End If
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        If Me.IsReadOnly = False Then
            ' Enter (character 13) edits the current line on a writable form.
            If e.KeyChar = Chr(13) Then
                EditTransaction()
            End If
        End If
    End Sub

    Private Sub CmFacility_ValueChanged() Handles CmFacility.ValueChanged
        LoadFacilityData()
    End Sub

    ''' <summary>
    ''' SetControls is skipped until FormNew marks the form loaded.
    ''' </summary>
    Private Sub CmClaimsCondition_ValueChanged() Handles CmClaimsCondition.ValueChanged
        If Me.IsLoaded Then
            SetControls()
        End If
    End Sub

    Private Sub RbYes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.IsLoaded Then
            SetControls()
        End If
    End Sub

    ''' <summary>
    ''' Picking a patient loads the patient's row and saved defaults into the form. CurIllness falls
    ''' back to US.LsClaimCurIllness, the value BtSave_Click stored last, when the default is
    ''' EMPTYDATE.
    ''' </summary>
    Private Sub TxPAN_ValueChanged(ByRef data As spLookUpPatientControl.bsLookUpResultData) Handles TxPAN.ValueChanged
        LoadPatientData()
        Me.IdPatient = data.ID
        Me.PatientFullName = data.FullName
        Me.PatDef = DM.GetPatientDefData(data.ID)
        Me.nLastPatientDiagnosis1 = PatDef.IdDiagnos1
        Me.nLastPatientDiagnosis2 = PatDef.IdDiagnos2
        Me.nLastPatientDiagnosis3 = PatDef.IdDiagnos3
        Me.nLastPatientDiagnosis4 = PatDef.IdDiagnos4
        Me.nLastPatientDiagnosis5 = PatDef.IdDiagnos5
        Me.nLastPatientDiagnosis6 = PatDef.IdDiagnos6
        TxLastSeen.Value = PatDef.LastSeen
        TxLocDate.Value = PatDef.LocDate
        TxAcuteMan.Value = PatDef.AcuteMan
        If PatDef.CurIllness = EMPTYDATE Then
            TxCurIllnes.Value = US.LsClaimCurIllness
        Else
            TxCurIllnes.Value = PatDef.CurIllness
        End If

        CmClaimsCondition.Value = PatDef.IdCondRel
        CmState.Value = PatDef.IdState

        ' The Box 19 text comes from the claim row, not from PatDef.
        FillTxText(TxBox19, Me.rwClaims("BOX19"))
        CalculateMinDollars()
        UpdateTotalCharge()
        SetControls()
    End Sub

    ''' <summary>
    ''' Changing either anesthesia time recomputes total minutes, units, dollars and the claim total
    ''' in that order, each step feeding the next.
    ''' </summary>
    Private Sub TxAnesFrom_ValueChanged() Handles TxAnesTo.ValueChanged, TxAnesFrom.ValueChanged
        CalculateTotalMinutes(True)
        CalculateMinutesIntoUnits()
        CalculateMinDollars()
        UpdateTotalCharge()
    End Sub

    ''' <summary>
    ''' Entered minutes skip the time step. TxAnesFrom is also wired here, so a change to it runs
    ''' both handlers.
    ''' </summary>
    Private Sub TxTotalMinutes_ValueChanged() Handles TxTotalMinutes.ValueChanged, TxAnesFrom.ValueChanged
        CalculateMinutesIntoUnits()
        CalculateMinDollars()
        UpdateTotalCharge()
    End Sub

    Private Sub TxMinutesDlr_ValueChanged() Handles TxMinutesDlr.ValueChanged
        UpdateTotalCharge()
    End Sub

    ''' <summary>
    ''' Units feed dollars, which then feed the total.
    ''' </summary>
    Private Sub TxMinutesIntoUnits_ValueChanged() Handles TxMinutesIntoUnits.ValueChanged
        CalculateMinDollars()
        UpdateTotalCharge()
    End Sub

    Private Sub CmFacility_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmFacility.Validated
        CheckFacility()
    End Sub

    Private Sub TxLocDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxLocDate.Validated
        CheckLocDate()
    End Sub

    ''' <summary>
    ''' Escape closes the form; Alt+T, Alt+U and Alt+M move focus to TxAnesFrom, TxMinutesIntoUnits
    ''' and TxMinutesDlr. Handled keys return True so the base class does not process them again.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.Escape Then
            Close()
            Return True
        End If
        If keyData = (Keys.Alt Or Keys.T) Then
            TxAnesFrom.Focus()
            Return True
        End If
        If keyData = (Keys.Alt Or Keys.U) Then
            TxMinutesIntoUnits.Focus()
            Return True
        End If
        If keyData = (Keys.Alt Or Keys.M) Then
            TxMinutesDlr.Focus()
            Return True
        End If

        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Private Sub CmProvider_ValueChanged() Handles CmProvider.ValueChanged
        LoadRendProvData()
    End Sub

    ''' <summary>
    ''' Prints the claim only after CheckData(True) passes and the claim is saved, so the report
    ''' reads stored data.
    ''' </summary>
    Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        Dim frPrt As FrClaimPrt
        Dim InsurPresent As Boolean = True
        Dim rw As DataRow
        Dim ds As DataManager = DM

        rw = ds.GetFirstRow("INSURDETAILS where IDPATIENT = " & Me.IdPatient.ToString & " and  IDINSUR = " &
                            Me.CmInsurance.Value.ToString & " order by ID ")

        ' Insurance counts as absent if the patient is flagged NOINSUR or has no INSURDETAILS row
        ' for the selected insurer.
        If CType(rwPatient2("NOINSUR"), Boolean) = True Or rw Is Nothing Then InsurPresent = False

        If CheckData(True) = False Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        SaveData()

        ' As every report's menu entry does: the report's printer is checked (and chosen) first.
        If Not IsInstalledPrinters() Then Exit Sub
        frPrt = New FrClaimPrt(IdPatient, Me.IdClaim, Me.CmInsurance.Value, InsurPresent)
        frPrt.ShowDialog()
    End Sub

    ''' <summary>
    ''' Soft delete: after the user answers yes, finds the table row whose ID matches hidden grid
    ''' column 0 and sets its _ISDELETED flag, which SetControls skips.
    ''' </summary>
    Public Sub DeleteItem()
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Dim idTran As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0)
        Dim ans As Integer
        ans = MsgBox("Delete Transaction?", CStl(292), "Delete Transaction")

        If ans = C_MB_YES Then
            Dim rwTran As DataRow = Nothing
            Dim i As Integer
            For i = 0 To dvTransact.Table.Rows.Count - 1
                If CType(dvTransact.Table.Rows(i)("ID"), Integer) = idTran Then
                    rwTran = dvTransact.Table.Rows(i)
                    Exit For
                End If
            Next
            If rwTran Is Nothing = False Then rwTran("_ISDELETED") = True
            rwTran = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Copies one service line from a prior claim's TRANSACT row. Both service dates are set to
    ''' dDOS and the patient to the current IdPatient.
    ''' </summary>
    Public Sub AddOneLine(ByVal rwTranOld As DataRowView, ByVal dDOS As Date)
        Dim rwTranNew As DataRow = dvTransact.Table.NewRow
        rwTranNew("IDPATIENT") = Me.IdPatient
        rwTranNew("IDMODIF1") = rwTranOld("IDMODIF1")
        rwTranNew("IDMODIF2") = rwTranOld("IDMODIF2")
        rwTranNew("IDMODIF3") = rwTranOld("IDMODIF3")
        rwTranNew("IDMODIF4") = rwTranOld("IDMODIF4")

        rwTranNew("IDDIAGNOS") = rwTranOld("IDDIAGNOS")
        rwTranNew("IDDIAGNOS2") = rwTranOld("IDDIAGNOS2")
        rwTranNew("IDDIAGNOS3") = rwTranOld("IDDIAGNOS3")
        rwTranNew("IDDIAGNOS4") = rwTranOld("IDDIAGNOS4")
        rwTranNew("IDDIAGNOS5") = rwTranOld("IDDIAGNOS5")
        rwTranNew("IDDIAGNOS6") = rwTranOld("IDDIAGNOS6")

        rwTranNew("SITE1") = rwTranOld("SITE1")
        rwTranNew("SITE2") = rwTranOld("SITE2")
        rwTranNew("SITE3") = rwTranOld("SITE3")
        rwTranNew("SITE4") = rwTranOld("SITE4")
        rwTranNew("IDPROCCODE") = rwTranOld("IDPROCCODE")
        rwTranNew("COB") = rwTranOld("COB")
        rwTranNew("EMG") = rwTranOld("EMG")
        rwTranNew("FAMILYPLAN") = rwTranOld("FAMILYPLAN")
        rwTranNew("SERVFROM") = dDOS
        rwTranNew("SERVTO") = dDOS
        rwTranNew("IDSERVPL") = rwTranOld("IDSERVPL")
        rwTranNew("IDSERVTP") = rwTranOld("IDSERVTP")
        rwTranNew("UNITSCHARG") = rwTranOld("UNITSCHARG")
        rwTranNew("UNITSDAYS") = rwTranOld("UNITSDAYS")
        rwTranNew("PATRESPIND") = rwTranOld("PATRESPIND")
        rwTranNew("PATRESPDOL") = rwTranOld("PATRESPDOL")
        rwTranNew("PATRESPPER") = rwTranOld("PATRESPPER")
        ' Each new row takes the next lower value of IdClaimNewTransaction, so rows added here
        ' never share an ID with each other. For example, after -2 the next row gets -3.
        IdClaimNewTransaction = IdClaimNewTransaction - 1
        rwTranNew("ID") = IdClaimNewTransaction
        rwTranNew("_ISCHANGED") = True
        ' _ISDELETED False keeps the row counted by SetControls' not-billed scan.
        rwTranNew("_ISDELETED") = False
        dvTransact.Table.Rows.Add(rwTranNew)
        rwTranOld = Nothing
    End Sub

End Class
