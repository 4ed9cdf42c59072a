' Loads one claim and its service-line transactions into this edit form, checks two fields, and
' writes everything back to storage. LoadData reads the claim row, the patient defaults and the
' TRANSACT rows. It adds display and bookkeeping columns to the transaction table, binds that
' table to the grid and fills the columns through FillClaimsTrans. UpdateOneLine changes one grid
' row in memory only, flagging it changed or deleted. SaveData relies on the rwClaims, dvTransact
' and Medicaid_Lab_Params state that LoadData prepared; it saves the claim first to get its id,
' then writes each line according to its flags. Across load, save and validation, the date
' 12/30/1899 is the value for an empty date.
Partial Public Class FrClaimEdit
    Inherits bsFormRf

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Copies one edited service line into the grid row rw. Nothing is stored here; the row flags
    ''' decide what SaveData does with it later.
    ''' </summary>
    Public Sub UpdateOneLine(ByVal lDp As dp6ServLines, ByVal lProcId As Int32, ByVal lMod1A As Int32, ByVal lMod1B As Int32, _
                             ByVal lMod1C As Int32, ByVal lMod1D As Int32, ByVal lUnits As Decimal, ByVal lDollars As Decimal, _
                             ByVal lDatefrom As DateTime, ByVal lDateTo As DateTime, ByVal nLine As Int32, _
                             ByRef rw As DataRowView)


        ' A procedure id below 1 means no procedure. The row is only flagged deleted, so the grid
        ' filter hides it and SaveData removes it from storage if it has a positive ID, or drops
        ' it if it was never saved.
        If lProcId < 1 Then
            rw("_ISDELETED") = True
            Exit Sub
        End If

        rw("IDPATIENT") = IdPatient

        rw("IDMODIF1") = lMod1A
        rw("IDMODIF2") = lMod1B
        rw("IDMODIF3") = lMod1C
        rw("IDMODIF4") = lMod1D
        ' Diagnosis pointers 1 through 6 for line nLine are resolved from lDp by GetDiagSelected.
        ' The first goes to IDDIAGNOS, which has no digit, and the rest to IDDIAGNOS2 through
        ' IDDIAGNOS6.
        Dim nDiag1 As Int32 = GetDiagSelected(lDp, nLine, 1)
        Dim nDiag2 As Int32 = GetDiagSelected(lDp, nLine, 2)
        Dim nDiag3 As Int32 = GetDiagSelected(lDp, nLine, 3)
        Dim nDiag4 As Int32 = GetDiagSelected(lDp, nLine, 4)
        Dim nDiag5 As Int32 = GetDiagSelected(lDp, nLine, 5)
        Dim nDiag6 As Int32 = GetDiagSelected(lDp, nLine, 6)
        rw("IDDIAGNOS") = nDiag1
        rw("IDDIAGNOS2") = nDiag2
        rw("IDDIAGNOS3") = nDiag3
        rw("IDDIAGNOS4") = nDiag4
        rw("IDDIAGNOS5") = nDiag5
        rw("IDDIAGNOS6") = nDiag6

        rw("SITE1") = lDp.Site1
        rw("SITE2") = lDp.Site2
        rw("SITE3") = lDp.Site3
        rw("SITE4") = lDp.Site4

        rw("IDPROCCODE") = lProcId
        rw("COB") = lDp.COB
        rw("EMG") = lDp.EMG
        rw("FAMILYPLAN") = lDp.FamilyPlan
        rw("SERVFROM") = lDatefrom
        rw("SERVTO") = lDateTo

        rw("IDSERVPL") = lDp.IdServPl
        rw("IDSERVTP") = lDp.IdServTp

        ' The dollar amount goes into UNITSCHARG and the unit count into UNITSDAYS. SaveData sums
        ' UNITSCHARG for the claim total, and FillClaimsTrans formats both columns for the grid.
        rw("UNITSCHARG") = lDollars
        rw("UNITSDAYS") = lUnits

        rw("PATRESPIND") = lDp.PatRespInd
        rw("PATRESPDOL") = lDp.PatRespDol
        rw("PATRESPPER") = lDp.PatRespPer

        ' _ISCHANGED is what makes SaveData write this row. Clearing _ISDELETED brings back a row
        ' that was deleted earlier in the same session.
        rw("_ISCHANGED") = True
        rw("_ISDELETED") = False
    End Sub

    ''' <summary>
    ''' Copies the form into rwClaims and saves the claim, then its lines, then patient defaults and
    ''' balances. The claim is saved before the lines so that a new claim's id can be stamped into
    ''' each line's IDCLAIMS.
    ''' </summary>
    Private Sub SaveData()

        ' Medicaid_Lab_Params is built in LoadData with five entries in a fixed order: two
        ' charges, MEDCODE, ORIGREF and OUTSIDELAB. The indices used here must match that order.
        rwClaims("CHARGES1") = CType(Medicaid_Lab_Params(0), Decimal)
        rwClaims("CHARGES2") = CType(Medicaid_Lab_Params(1), Decimal)


        rwClaims("IDCLACON") = CmClaimsCondition.Value
        rwClaims("CURRILLNES") = TxCurIllnes.Value
        rwClaims("FIRSTDATE") = TxFirstDate.Value
        rwClaims("HOSPFROM") = TxHospFrom.Value
        rwClaims("HOSPTO") = TxHospTo.Value
        rwClaims("IDPATIENT") = TxPAN.ID
        rwClaims("MEDCODE") = CType(Medicaid_Lab_Params(2), String)
        rwClaims("ORIGREF") = CType(Medicaid_Lab_Params(3), String)

        ' The claim's DOS is the earliest service-from date among the lines, as GetMinServFrom
        ' returns it.
        rwClaims("DOS") = GetMinServFrom(dvTransact)
        rwClaims("ISNOTBILL") = IsNotBill

        rwClaims("LOCDATE") = TxLocDate.Value
        rwClaims("TOTMINUTES") = TxTotalMinutes.Value
        rwClaims("NOTBILLPAT") = ChNotBill.Checked
        rwClaims("OUTSIDELAB") = CType(Medicaid_Lab_Params(4), Boolean)

        rwClaims("IDSTATE") = CmState.Value

        rwClaims("IDFACILITY") = CmFacility.Value
        rwClaims("IDRENDPROV") = CmProvider.Value
        rwClaims("IDINSUR") = CmInsurance.Value
        rwClaims("UNFROM") = TxUnableFrom.Value
        rwClaims("UNTO") = TxUnableTo.Value
        rwClaims("LASTSEEN") = TxLastSeen.Value
        rwClaims("ACUTEMAN") = TxAcuteMan.Value
        rwClaims("IDPRIORAUT") = PatDef.IdPriorAut

        ' This form always writes zero for bill type, admission hour and admission type.
        rwClaims("IDBILLTYPE") = 0
        rwClaims("IDADMHR") = 0
        rwClaims("IDADMTYPE") = 0

        ' Claim-level diagnoses come from the nLastPatientDiagnosis fields, not from the service
        ' lines.
        rwClaims("IDDIAGNOS1") = nLastPatientDiagnosis1
        rwClaims("IDDIAGNOS2") = nLastPatientDiagnosis2
        rwClaims("IDDIAGNOS3") = nLastPatientDiagnosis3
        rwClaims("IDDIAGNOS4") = nLastPatientDiagnosis4
        rwClaims("IDDIAGNOS5") = nLastPatientDiagnosis5
        rwClaims("IDDIAGNOS6") = nLastPatientDiagnosis6

        rwClaims("IDREFPROV") = CmReferring.Value
        rwClaims("IDSVPROV") = CmSupervising.Value
        rwClaims("CONDINDEX") = CmCondition.SelectedIndex

        rwClaims("BOX10D") = Tx10d.Text
        rwClaims("BOX19") = TxBox19.Text
        rwClaims("ISXRAYS") = ChXRays.Checked

        ' ISRENASPRO is true only when the rendering provider still equals the one recorded at
        ' load.
        If CmProvider.Value = IdProviderOnLoad Then
            rwClaims("ISRENASPRO") = True
        Else
            rwClaims("ISRENASPRO") = False
        End If

        rwClaims("IDORDPROV") = CmOrdProv.Value
        rwClaims("FILEDATE") = TxFileDate.Value

        ' An empty anesthesia time is stored as the literal "  :  ", which LoadData turns back
        ' into the empty date. Any other time is stored in 24-hour form, so 2:05 PM becomes
        ' "14:05".
        If TxAnesFrom.Value = #12/30/1899# Then
            rwClaims("ANESFROM") = "  :  "
        Else
            rwClaims("ANESFROM") = TxAnesFrom.Value.ToString("HH:mm")
        End If

        If TxAnesTo.Value = #12/30/1899# Then
            rwClaims("ANESTO") = "  :  "
        Else
            rwClaims("ANESTO") = TxAnesTo.Value.ToString("HH:mm")
        End If

        rwClaims("MININUNITS") = TxMinutesIntoUnits.Value
        rwClaims("MINUTCHARG") = TxMinutesDlr.Value

        Dim d As New Decimal(0)

        Dim row As DataRow
        ' The total starts from the minute charge and adds UNITSCHARG for each row not flagged
        ' deleted. It walks the table, not the filtered view. Example: minute charge 20.00, lines
        ' of 50.00 and 30.00, and a deleted 10.00 line give 100.00.
        d = TxMinutesDlr.Value
        For Each row In dvTransact.Table.Rows
            If Not CType(row("_ISDELETED"), Boolean) Then d += CType(row("UNITSCHARG"), Decimal)
        Next
        rwClaims("TOTALCHARG") = d
        ' PAID is true only when a positive total exactly equals Paid, which LoadData computed
        ' with CalculatePaid. A total of zero or less is never marked paid.
        If d > 0 Then
            rwClaims("PAID") = (d = Paid)
        Else
            rwClaims("PAID") = False
        End If
        ' The id returned by the save replaces IdClaim, so the line loop and the balance updates
        ' below use the stored claim's id.
        IdClaim = Main.DM.Claims.SaveRowById(rwClaims, IdClaim)

        Dim i As Int32
        ' IDPATIENT and the UB fields are set on every row, including unchanged ones, but only
        ' rows flagged changed or deleted reach storage.
        For i = 0 To dvTransact.Table.Rows.Count - 1
            dvTransact.Table.Rows(i)("IDPATIENT") = IdPatient

            dvTransact.Table.Rows(i)("IDUBREV") = 0
            dvTransact.Table.Rows(i)("IDUBCODE") = 0
            dvTransact.Table.Rows(i)("ISUB04") = False

            If CType(dvTransact.Table.Rows(i)("_ISDELETED"), Boolean) Then
                ' A row with an ID of 0 or less was never stored, so there is nothing to delete.
                If CType(dvTransact.Table.Rows(i)("ID"), Int32) > 0 Then
                    Main.DM.Transact.DeleteRowById(CType(dvTransact.Table.Rows(i)("ID"), Int32))
                End If
            Else
                If CType(dvTransact.Table.Rows(i)("_ISCHANGED"), Boolean) Then

                    ' Rows added in the grid can carry negative IDs. The save call receives 0 for
                    ' them instead.
                    If CType(dvTransact.Table.Rows(i)("ID"), Int32) < 0 Then dvTransact.Table.Rows(i)("ID") = 0
                    dvTransact.Table.Rows(i)("IDCLAIMS") = IdClaim
                    Main.DM.Transact.SaveRowById(dvTransact.Table.Rows(i), CType(dvTransact.Table.Rows(i)("ID"), Int32))
                    ' Clearing the flag keeps a second SaveData in the same session from writing
                    ' the row again.
                    dvTransact.Table.Rows(i)("_ISCHANGED") = False
                End If
            End If
        Next

        IsDataChanged2 = True

        ' These values go back into the patient defaults. A later new claim pre-fills condition,
        ' state, dates and Box 19 from them in LoadData.
        PatDef.LastSeen = TxLastSeen.Value
        PatDef.AcuteMan = TxAcuteMan.Value
        PatDef.CurIllness = TxCurIllnes.Value
        Main.US.LsClaimCurIllness = TxCurIllnes.Value
        PatDef.IdCondRel = CmClaimsCondition.Value
        PatDef.IdState = CmState.Value
        PatDef.LocDate = TxLocDate.Value
        PatDef.Box19 = TxBox19.Text.Trim
        Main.DM.SavePatientDefData(PatDef)

        ' Balances are recalculated only after the claim and all its lines are written: the claim
        ' first, then the patient.
        Main.DM.UpdateClaimBalances(IdClaim, IdPatient)
        Main.DM.UpdatePatientBalance(IdPatient)

        If Main.IsDev Then Main.tr("Added claim " & TxPAN.FullName & " " & CType(rwClaims("DOS"), DateTime).ToShortDateString)
    End Sub

    ''' <summary>
    ''' An empty date passes. Otherwise the date must be no later than the earliest service date and
    ''' no later than today. On failure a yellow tooltip shows for 5 seconds, the field is reset to
    ''' empty, focus returns to it, and False is returned.
    ''' </summary>
    Private Function CheckLocDate() As Boolean

        If TxLocDate.Value = #12/30/1899# Then Return True

        Dim d As DateTime = GetMinServFrom(dvTransact)

        ' Example: a date of 03/10 against an earliest service date of 03/05 is rejected. The
        ' comparison is skipped when the earliest service date is itself the empty date.
        If TxLocDate.Value > d And d <> #12/30/1899# Then

            ToolTip.Show(Space(38) & "Warning!! " & vbCrLf & vbCrLf & "Date selected must be less than or equal the date of service. " & vbCrLf & vbCrLf & Space(33) & "Please try again", _
                    Me, 400, 190, 5000)
            ToolTip.BackColor = Color.Yellow
            TxLocDate.Value = #12/30/1899#
            TxLocDate.Focus()
            Return False
        End If

        If TxLocDate.Value > Today Then

            ToolTip.Show(Space(33) & "Warning!! " & vbCrLf & vbCrLf & "Date selected must be less than or equal today's date. " & vbCrLf & vbCrLf & Space(27) & "Please try again", _
                    Me, 400, 190, 5000)

            ToolTip.BackColor = Color.Yellow
            TxLocDate.Value = #12/30/1899#
            TxLocDate.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Looks up the selected facility and then its service-place row, storing both in rwFacility
    ''' and rwServPl as a side effect. A facility or service place that cannot be found passes the
    ''' check.
    ''' </summary>
    Private Function CheckFacility() As Boolean

        rwFacility = Main.DM.Facility.GetRowById2(CmFacility.Value, False)
        If Not rwFacility Is Nothing Then

            rwServPl = Main.DM.ServPl.GetRowById2(CType(rwFacility("IDSERVPL"), Int32), False)

            ' AndAlso makes sure rwServPl is read only when it was found. The check fails only
            ' when the service place has ISHSPDTMND set and both hospital dates are empty;
            ' entering either date is enough to pass.
            If Not rwServPl Is Nothing _
                AndAlso (CType(rwServPl("ISHSPDTMND"), Boolean) _
                And TxHospFrom.Value = #12/30/1899# And TxHospTo.Value = #12/30/1899#) Then

                MessageBox.Show( _
                    String.Format("Facility's Type of Service is {0}, please enter Hospitalized dates", CType(rwServPl("NAME"), String).Trim), _
                    Main.C_MED, _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation)

                TxHospFrom.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Fills the form from storage. Mode C_NEW takes defaults from the patient, and any other mode
    ''' takes them from the saved claim.
    ''' </summary>
    Private Sub LoadData()
        LbCredit.Text = "Credit = $0.00"

        Select Case Mode
            Case C_NEW
                Text = "Edit New Claims Data"
            Case Else 'C_EDIT = Mode
                Text = "Edit Claims Data"
        End Select

        rwClaims = Main.DM.Claims.GetRowAddById(IdClaim)

        Medicaid_Lab_Params = New ArrayList
        ' If no claim row comes back, the Medicaid parameters get defaults in the same five-entry
        ' order and loading stops. The rest of the form and the grid are left unloaded.
        If rwClaims Is Nothing Then
            Medicaid_Lab_Params.Add(0)
            Medicaid_Lab_Params.Add(0)
            Medicaid_Lab_Params.Add("")
            Medicaid_Lab_Params.Add("")
            Medicaid_Lab_Params.Add(False)
            Exit Sub
        End If
        Medicaid_Lab_Params.Add(CType(rwClaims("CHARGES1"), Decimal))
        Medicaid_Lab_Params.Add(CType(rwClaims("CHARGES2"), Decimal))
        Medicaid_Lab_Params.Add(CType(rwClaims("MEDCODE"), String))
        Medicaid_Lab_Params.Add(CType(rwClaims("ORIGREF"), String))
        Medicaid_Lab_Params.Add(CType(rwClaims("OUTSIDELAB"), Boolean))


        ' An IdPatient of 0 means the caller gave no patient, so the patient is taken from the
        ' claim row.
        If IdPatient = 0 Then
            IdPatient = CType(rwClaims("IDPATIENT"), Int32)
            PatDef = Main.DM.GetPatientDefData(CType(rwClaims("IDPATIENT"), Int32))
            PatientFullName = Main.DM.Patient.GetFullName(IdPatient)
        Else
            PatDef = Main.DM.GetPatientDefData(IdPatient)
            PatientFullName = Main.DM.Patient.GetFullName(IdPatient)
        End If

        ' In edit mode the insurance list receives the claim's DOS as ExpDate; in new mode it
        ' receives the empty date.
        If Mode = C_EDIT Then
            CmInsurance.IsEditMode = True
            CmInsurance.IdPatient = IdPatient
            CmInsurance.ExpDate = CType(rwClaims("DOS"), DateTime)
            CmInsurance.ReLoadData()
        Else
            CmInsurance.IsEditMode = False
            CmInsurance.IdPatient = IdPatient
            CmInsurance.ExpDate = #12/30/1899#
            CmInsurance.ReLoadData()
        End If


        Select Case Mode
            Case C_NEW

                ' A new claim defaults to the patient's primary insurance (0 if there is none),
                ' the patient's physician as provider, the saved patient defaults, and today's
                ' file date.
                Dim rwInsur As DataRow = Main.DM.GetInsRowByType(IdPatient, "Primary")

                rwPatient2 = Main.DM.Patient.GetRowById2(IdPatient)

                CmProvider.Value = CType(rwPatient2("IDPHYSPROV"), Int32)

                If rwInsur Is Nothing Then
                    CmInsurance.Value = 0
                Else
                    CmInsurance.Value = CType(rwInsur("IDINSUR"), Int32)
                End If

                CmClaimsCondition.Value = PatDef.IdCondRel
                CmState.Value = PatDef.IdState
                TxLocDate.Value = PatDef.LocDate
                TxFileDate.Value = Today.Date
                TxFirstDate.Value = #12/30/1899#
                TxCurIllnes.Value = PatDef.CurIllness
                TxLastSeen.Value = PatDef.LastSeen
                TxAcuteMan.Value = PatDef.AcuteMan
                ChNotBill.Checked = False
                CmReferring.Value = 0
                CmSupervising.Value = 0
                CmCondition.SelectedIndex = 0
                Tx10d.Text = ""
                TxBox19.Text = PatDef.Box19
                ChXRays.Checked = False

            Case Else 'C_EDIT
                CmProvider.Value = CType(rwClaims("IDRENDPROV"), Int32)
                CmInsurance.Value = CType(rwClaims("IDINSUR"), Int32)
                CmClaimsCondition.Value = CType(rwClaims("IDCLACON"), Int32)
                CmState.Value = CType(rwClaims("IDSTATE"), Int32)
                TxLocDate.Value = CType(rwClaims("LOCDATE"), DateTime)
                TxFileDate.Value = CType(rwClaims("FILEDATE"), DateTime)
                TxCurIllnes.Value = CType(rwClaims("CURRILLNES"), DateTime)
                TxLastSeen.Value = CType(rwClaims("LASTSEEN"), DateTime)
                TxAcuteMan.Value = CType(rwClaims("ACUTEMAN"), DateTime)
                ChNotBill.Checked = CType(rwClaims("NOTBILLPAT"), Boolean)
                CmReferring.Value = CType(rwClaims("IDREFPROV"), Int32)
                CmSupervising.Value = CType(rwClaims("IDSVPROV"), Int32)
                CmCondition.SelectedIndex = CType(rwClaims("CONDINDEX"), Int32)
                FillTxText(Tx10d, rwClaims("BOX10D"))
                FillTxText(TxBox19, rwClaims("BOX19"))
                ChXRays.Checked = CType(rwClaims("ISXRAYS"), Boolean)
        End Select


        Dim Ci2 As Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture

        ' An empty or "  :  " value, or any parse failure, leaves the empty date rather than
        ' stopping the load. Parsing uses the current culture and the same HH:mm pattern SaveData
        ' writes.
        Try
            If CType(rwClaims("ANESFROM"), String) = "  :  " Or _
                CType(rwClaims("ANESFROM"), String).Trim = "" Then
                TxAnesFrom.Value = #12/30/1899#
            Else
                TxAnesFrom.Value = DateTime.ParseExact(CType(rwClaims("ANESFROM"), String), "HH:mm", Ci2)
            End If
        Catch ex As Exception
            TxAnesFrom.Value = #12/30/1899#
        End Try
        Try
            If CType(rwClaims("ANESTO"), String) = "  :  " Or _
                CType(rwClaims("ANESTO"), String).Trim = "" Then
                TxAnesTo.Value = #12/30/1899#
            Else
                TxAnesTo.Value = DateTime.ParseExact(CType(rwClaims("ANESTO"), String), "HH:mm", Ci2)
            End If
        Catch ex As Exception
            TxAnesTo.Value = #12/30/1899#
        End Try

        TxTotalMinutes.Value = CType(rwClaims("TOTMINUTES"), Decimal)

        Paid = CalculatePaid(IdClaim)

        ' Lines are fetched in ID order. If the query returns nothing, loading stops before the
        ' grid is bound.
        dvTransact = Main.DM.GetData("select * from TRANSACT where IDCLAIMS=" & IdClaim.ToString & " order by ID")
        If dvTransact Is Nothing Then Exit Sub

        ' Columns added by name alone are of type String, so the flags and display values are held
        ' as text; SaveData converts the flags back with CType.
        dvTransact.Table.Columns.Add("_DIAG1")
        dvTransact.Table.Columns.Add("_DIAG2")
        dvTransact.Table.Columns.Add("_DIAG3")
        dvTransact.Table.Columns.Add("_DIAG4")
        dvTransact.Table.Columns.Add("_PRO")
        dvTransact.Table.Columns.Add("_MODIF1")
        dvTransact.Table.Columns.Add("_MODIF2")
        dvTransact.Table.Columns.Add("_CHARGE")
        dvTransact.Table.Columns.Add("_UNITS")
        dvTransact.Table.Columns.Add("_ISCHANGED")
        dvTransact.Table.Columns.Add("_ISDELETED")

        dvTransact.Table.Columns.Add("_DATETO")
        dvTransact.Table.Columns.Add("_DATEFROM")
        dvTransact.Table.Columns.Add("_ISNOTBILL")

        Dim j As Int32
        ' Every loaded row starts as unchanged and not deleted, so SaveData writes only rows
        ' edited afterwards.
        For j = 0 To dvTransact.Table.Rows.Count - 1
            dvTransact.Table.Rows(j)("_ISCHANGED") = False
            dvTransact.Table.Rows(j)("_ISDELETED") = False
        Next

        ' The filter hides deleted rows from the grid but keeps them in the table, where SaveData
        ' still finds them.
        dvTransact.RowFilter = "_ISDELETED=false"
        Grid1.TableStyles(0).MappingName = dvTransact.Table.TableName
        Grid1.DataSource = dvTransact

        Grid1.ResizeColumns()

        TxFirstDate.Value = CType(rwClaims("FIRSTDATE"), DateTime)
        TxHospFrom.Value = CType(rwClaims("HOSPFROM"), DateTime)
        TxHospTo.Value = CType(rwClaims("HOSPTO"), DateTime)
        If CanSelectPatient Then
            TxPAN.ID = CType(rwClaims("IDPATIENT"), Int32)
        Else
            TxPAN.ChangeID(IdPatient, False)
        End If

        If CType(rwClaims("ISNOTBILL"), Boolean) Then
            LbIsNotBill.Visible = True
        Else
            LbIsNotBill.Visible = False
        End If

        TxUnableFrom.Value = CType(rwClaims("UNFROM"), DateTime)
        TxUnableTo.Value = CType(rwClaims("UNTO"), DateTime)

        TxMinutesIntoUnits.Value = CType(rwClaims("MININUNITS"), Decimal)
        TxMinutesDlr.Value = CType(rwClaims("MINUTCHARG"), Decimal)
        CmOrdProv.Value = CType(rwClaims("IDORDPROV"), Int32)

        If IsReadOnly Then
            TxCurIllnes.ReadOnly = True
            TxFirstDate.ReadOnly = True
            TxFirstDate.ReadOnly = True
            TxHospFrom.ReadOnly = True
            TxHospFrom.ReadOnly = True
            TxHospTo.ReadOnly = True
            TxHospTo.ReadOnly = True
            TxLocDate.ReadOnly = True
            TxPAN.Enabled = False
            TxUnableFrom.ReadOnly = True
            TxUnableTo.ReadOnly = True
            BtAdd.Enabled = False
            BtDelete.Enabled = False
            BtSave.Enabled = False
            BtPaynAdj.Enabled = False
            BtSaveAdd.Enabled = False
            BtEdit.Enabled = False

            CmClaimsCondition.Enabled = False
            CmFacility.Enabled = False
            CmState.Enabled = False

            TxLastSeen.ReadOnly = True
            TxAcuteMan.ReadOnly = True
            TxAnesFrom.Enabled = False
            TxAnesTo.Enabled = False
            TxMinutesDlr.Enabled = False
            TxMinutesIntoUnits.Enabled = False
            CmOrdProv.Enabled = False

            BtCancel.Focus()
        End If

        ' Keeps the form inside the main window's client area, with an 80-pixel margin on the
        ' right and 8 on the bottom. Example: client width 1000, form width 600 and Left 500 give
        ' Left 320.
        If Left < 0 Then
            Left = 0
        ElseIf Left + Width > Main.oFrMain.ClientSize.Width - 80 Then
            Left = Main.oFrMain.ClientSize.Width - Width - 80
        End If

        If Top < 0 Then
            Top = 0
        ElseIf Top + Height > Main.oFrMain.ClientSize.Height - 8 Then
            Top = Main.oFrMain.ClientSize.Height - Height - 8
        End If

        LoadPatientData()

        ' In edit mode the claim's insurance, providers and facility are applied after
        ' LoadPatientData, so the saved claim's choices are the ones left in place.
        If Mode = C_EDIT Then
            CmInsurance.Value = CType(rwClaims("IDINSUR"), Int32)
            CmProvider.Value = CType(rwClaims("IDRENDPROV"), Int32)
            CmFacility.Value = CType(rwClaims("IDFACILITY"), Int32)
            CmReferring.Value = CType(rwClaims("IDREFPROV"), Int32)
        End If

        LoadFacilityData()
        FillClaimsTrans()
        CalculateTotalMinutes(False)
        UpdateTotalCharge()
    End Sub

    ''' <summary>
    ''' Fills the grid's display columns. Codes for two modifiers and four diagnoses are looked up
    ''' from their ids, and procedure fields come from ProcCode.FillFields. Dates, charges and units
    ''' are formatted as text.
    ''' </summary>
    Private Sub FillClaimsTrans()
        Dim row As DataRow
        Main.DM.Modifier.FillFieldInTable(dvTransact, "_MODIF1", "IDMODIF1", "CODE")
        Main.DM.Modifier.FillFieldInTable(dvTransact, "_MODIF2", "IDMODIF2", "CODE")
        Main.DM.Diagnos.FillFieldInTable(dvTransact, "_DIAG1", "IDDIAGNOS", "CODE")
        Main.DM.Diagnos.FillFieldInTable(dvTransact, "_DIAG2", "IDDIAGNOS2", "CODE")
        Main.DM.Diagnos.FillFieldInTable(dvTransact, "_DIAG3", "IDDIAGNOS3", "CODE")
        Main.DM.Diagnos.FillFieldInTable(dvTransact, "_DIAG4", "IDDIAGNOS4", "CODE")

        For Each row In dvTransact.Table.Rows
            Main.DM.ProcCode.FillFields(CType(row("IDPROCCODE"), Int32), row)

            ' An empty service date shows as the blank mask "  /  /    " instead of 12/30/1899.
            If CType(row("SERVFROM"), DateTime) = #12/30/1899# Then
                row("_DATEFROM") = "  /  /    "
            Else
                row("_DATEFROM") = CType(row("SERVFROM"), DateTime).ToString("MM/dd/yyyy")
            End If

            If CType(row("SERVTO"), DateTime) = #12/30/1899# Then
                row("_DATETO") = "  /  /    "
            Else
                row("_DATETO") = CType(row("SERVTO"), DateTime).ToString("MM/dd/yyyy")
            End If

            ' Example: a charge of 1234.5 shows as "1,234.50".
            row("_CHARGE") = CType(row("UNITSCHARG"), Decimal).ToString("##,###0.00")

            If IsRoundMinutes2Up Then
                row("_UNITS") = CType(row("UNITSDAYS"), Decimal).ToString("##,##0.00")
            Else
                row("_UNITS") = CType(row("UNITSDAYS"), Decimal).ToString("##,##0.00")
            End If
        Next

    End Sub

#End Region


End Class
