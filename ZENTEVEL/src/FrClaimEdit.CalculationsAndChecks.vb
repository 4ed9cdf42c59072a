' Supports the claim edit form with the work behind its service lines, anesthesia time and save
' checks. EditTransaction copies the lines in dvTransact into a dp6ServLines object, shows the
' line editor, then writes each of six slots back to an existing row or passes it to AddOneLine,
' and saves the patient defaults. Anesthesia time flows through CalculateTotalMinutes,
' CalculateMinutesIntoUnits and CalculateMinDollars, and UpdateTotalCharge adds those dollars to
' the line charges; the fee rate and rounding flag they use are set by LoadPatientData. CheckData
' runs the save and print validations in a fixed order and ends with CheckDuplicateClaim, which
' leaves dvTransact sorted by procedure code.
Partial Public Class FrClaimEdit
    Inherits bsFormRf

#Region "Methods"

    ''' <summary>
    ''' Works on the view's rows by position: slot k of dp6Serv is read from dvTransact(k-1) and
    ''' written back to that same position, so the view's order must not change between the read
    ''' loop and the write-back. Changes are applied only when the editor returns OK or Retry; any
    ''' other result leaves the rows and patient defaults untouched, and the editor is disposed in
    ''' both cases.
    ''' </summary>
    Private Sub EditTransaction()

        ' Shows the form to edit line of service.
        Cursor = Cursors.WaitCursor

        Dim rw As DataRowView = Nothing
        Dim dp6Serv As New dp6ServLines
        Dim nc As Integer
        Dim nCount As Integer

        nCount = dvTransact.Count

        ' An empty view ends here with the cursor reset, so the editor never opens without at
        ' least one line to seed slot 1.
        If nCount <= 0 Then
            Cursor = Cursors.Default
            Return
        End If

        With dp6Serv
            .IdDiagnos1 = 0
            .IdDiagnos2 = 0
            .IdDiagnos3 = 0
            .IdDiagnos4 = 0
            .IdDiagnos5 = 0
            .IdDiagnos6 = 0
        End With

        ' Each row is passed with its zero-based position nc; the write-back below maps position
        ' nc to slot nc + 1.
        For nc = 0 To dvTransact.Count - 1
            rw = dvTransact(nc)
            GetOneLine(dp6Serv, rw, nc)
        Next

        ' CheckDiagnosis4EB has to run before the flag is copied, so IsCheckDiagnosesNo reflects
        ' the insurer currently chosen in CmInsurance; it can only turn the flag on.
        CheckDiagnosis4EB()
        dp6Serv.IsCheckDiagNo = IsCheckDiagnosesNo
        dp6Serv.IdPatient = IdPatient
        dp6Serv.PatientFullName = PatientFullName
        ' The prior authorization id comes from the claim row and, after the editor closes, is
        ' written back to both PatDef and rwClaims, so a change made in the editor reaches the
        ' claim.
        dp6Serv.IdPriorAut = CInt(rwClaims.Item("IDPRIORAUT"))

        Dim frTranEdit As New FrClaimsEdit6Tran(dp6Serv, 6, C_EDIT)
        Dim dlg As DialogResult = frTranEdit.ShowDialog()

        ' Retry is handled exactly like OK, so both results save the edited lines.
        If dlg = DialogResult.OK Or dlg = DialogResult.Retry Then

            Cursor = Cursors.WaitCursor

            ' Slot 1 always maps to an existing row, because nCount is at least 1 at this point.
            UpdateOneLine(dp6Serv, _
                      dp6Serv.ProcId1, _
                      dp6Serv.Mod1A, _
                      dp6Serv.Mod1B, _
                      dp6Serv.Mod1C, _
                      dp6Serv.Mod1D, _
                      dp6Serv.Units1, _
                      dp6Serv.Dollars1, _
                      dp6Serv.ServFrom1, _
                      dp6Serv.ServTo1, 1, dvTransact(0))
            ' _ISNOTBILL is copied from the editor's procedure combo only for rows that already
            ' existed; slots sent to AddOneLine do not get it here.
            dvTransact(0).Item("_ISNOTBILL") = frTranEdit.CmProcCode1.rwData.IsNotBill


            ' For slots 2 to 6, slot k updates dvTransact(k-1) when the view already has k rows
            ' and otherwise goes to AddOneLine. With nCount = 2, slots 1 and 2 are updated and
            ' slots 3 to 6 are passed to AddOneLine.
            If nCount < 2 Then
                AddOneLine(dp6Serv, dp6Serv.ProcId2, _
                dp6Serv.Mod2A, _
                dp6Serv.Mod2B, dp6Serv.Mod2C, dp6Serv.Mod2D, dp6Serv.Units2, dp6Serv.Dollars2, dp6Serv.ServFrom2, dp6Serv.ServTo2, 2)
            Else
                UpdateOneLine(dp6Serv, _
                              dp6Serv.ProcId2, _
                              dp6Serv.Mod2A, _
                              dp6Serv.Mod2B, _
                              dp6Serv.Mod2C, _
                              dp6Serv.Mod2D, _
                              dp6Serv.Units2, _
                              dp6Serv.Dollars2, _
                              dp6Serv.ServFrom2, _
                              dp6Serv.ServTo2, 2, dvTransact(1))
                dvTransact(1).Item("_ISNOTBILL") = frTranEdit.CmProcCode2.rwData.IsNotBill
            End If

            If nCount < 3 Then
                AddOneLine(dp6Serv, _
                           dp6Serv.ProcId3, _
                           dp6Serv.Mod3A, _
                           dp6Serv.Mod3B, _
                           dp6Serv.Mod3C, _
                           dp6Serv.Mod3D, _
                           dp6Serv.Units3, _
                           dp6Serv.Dollars3, _
                           dp6Serv.ServFrom3, _
                           dp6Serv.ServTo3, 3)
            Else
                UpdateOneLine(dp6Serv, _
                              dp6Serv.ProcId3, _
                              dp6Serv.Mod3A, _
                              dp6Serv.Mod3B, _
                              dp6Serv.Mod3C, _
                              dp6Serv.Mod3D, _
                              dp6Serv.Units3, _
                              dp6Serv.Dollars3, _
                              dp6Serv.ServFrom3, _
                              dp6Serv.ServTo3, 3, dvTransact(2))
                dvTransact(2).Item("_ISNOTBILL") = frTranEdit.CmProcCode3.rwData.IsNotBill
            End If

            If nCount < 4 Then
                AddOneLine(dp6Serv, _
                           dp6Serv.ProcId4, _
                           dp6Serv.Mod4A, _
                           dp6Serv.Mod4B, _
                           dp6Serv.Mod4C, _
                           dp6Serv.Mod4D, _
                           dp6Serv.Units4, _
                           dp6Serv.Dollars4, _
                           dp6Serv.ServFrom4, _
                           dp6Serv.ServTo4, 4)
            Else
                UpdateOneLine(dp6Serv, _
                              dp6Serv.ProcId4, _
                              dp6Serv.Mod4A, _
                              dp6Serv.Mod4B, _
                              dp6Serv.Mod4C, _
                              dp6Serv.Mod4D, _
                              dp6Serv.Units4, _
                              dp6Serv.Dollars4, _
                              dp6Serv.ServFrom4, _
                              dp6Serv.ServTo4, 4, dvTransact(3))
                dvTransact(3).Item("_ISNOTBILL") = frTranEdit.CmProcCode4.rwData.IsNotBill
            End If

            If nCount < 5 Then
                AddOneLine(dp6Serv, _
                           dp6Serv.ProcId5, _
                           dp6Serv.Mod5A, _
                           dp6Serv.Mod5B, _
                           dp6Serv.Mod5C, _
                           dp6Serv.Mod5D, _
                           dp6Serv.Units5, _
                           dp6Serv.Dollars5, _
                           dp6Serv.ServFrom5, _
                           dp6Serv.ServTo5, 5)
            Else
                UpdateOneLine(dp6Serv, _
                              dp6Serv.ProcId5, _
                              dp6Serv.Mod5A, _
                              dp6Serv.Mod5B, _
                              dp6Serv.Mod5C, _
                              dp6Serv.Mod5D, _
                              dp6Serv.Units5, _
                              dp6Serv.Dollars5, _
                              dp6Serv.ServFrom5, _
                              dp6Serv.ServTo5, 5, dvTransact(4))
                dvTransact(4).Item("_ISNOTBILL") = frTranEdit.CmProcCode5.rwData.IsNotBill
            End If

            If nCount < 6 Then
                AddOneLine(dp6Serv, _
                           dp6Serv.ProcId6, _
                           dp6Serv.Mod6A, _
                           dp6Serv.Mod6B, _
                           dp6Serv.Mod6C, _
                           dp6Serv.Mod6D, _
                           dp6Serv.Units6, _
                           dp6Serv.Dollars6, _
                           dp6Serv.ServFrom6, _
                           dp6Serv.ServTo6, 6)
            Else
                UpdateOneLine(dp6Serv, _
                              dp6Serv.ProcId6, _
                              dp6Serv.Mod6A, _
                              dp6Serv.Mod6B, _
                              dp6Serv.Mod6C, _
                              dp6Serv.Mod6D, _
                              dp6Serv.Units6, _
                              dp6Serv.Dollars6, _
                              dp6Serv.ServFrom6, _
                              dp6Serv.ServTo6, 6, dvTransact(5))
                dvTransact(5).Item("_ISNOTBILL") = frTranEdit.CmProcCode6.rwData.IsNotBill
            End If

            ' Sites and service dates remembered for the patient are taken from the first row
            ' after all the updates above.
            rw = dvTransact(0)

            LastPatientSite1 = CType(rw.Item("SITE1"), String)
            LastPatientSite2 = CType(rw.Item("SITE2"), String)
            LastPatientSite3 = CType(rw.Item("SITE3"), String)
            LastPatientSite4 = CType(rw.Item("SITE4"), String)

            LsDtClaimServ1 = CType(rw.Item("SERVFROM"), Date)
            LsDtClaimServ2 = CType(rw.Item("SERVTO"), Date)

            ' The editor's diagnoses and sites, plus the form's current condition, state, location
            ' date and illness dates, become the patient's defaults saved through
            ' DM.SavePatientDefData.
            With PatDef
                .IdDiagnos1 = dp6Serv.IdDiagnos1
                .IdDiagnos2 = dp6Serv.IdDiagnos2
                .IdDiagnos3 = dp6Serv.IdDiagnos3
                .IdDiagnos4 = dp6Serv.IdDiagnos4
                .IdDiagnos5 = dp6Serv.IdDiagnos5
                .IdDiagnos6 = dp6Serv.IdDiagnos6
                .IdPriorAut = dp6Serv.IdPriorAut
                rwClaims.Item("IDPRIORAUT") = dp6Serv.IdPriorAut

                .Site1 = LastPatientSite1
                .Site2 = LastPatientSite2
                .Site3 = LastPatientSite3
                .Site4 = LastPatientSite4

                .CurIllness = TxCurIllnes.Value
                .LastSeen = TxLastSeen.Value
                .AcuteMan = TxAcuteMan.Value
                .IdCondRel = CmClaimsCondition.Value
                .IdState = CmState.Value
                .LocDate = TxLocDate.Value
            End With

            DM.SavePatientDefData(PatDef)

            ' Lines are reloaded before UpdateTotalCharge so the total includes the rows just
            ' updated or added.
            FillClaimsTrans()
            UpdateTotalCharge()
            IsDataChanged = True
            SetControls()

        End If

        frTranEdit.Dispose()

        Cursor = Cursors.Default

    End Sub

    ' Calculate the amount of money already paid for specific claim.
    Private Function CalculatePaid(ByVal nClaimsID As Integer) As Decimal

        ' Sums AMOUNT over the PAYNADJ rows of the claim whose PNBTYPE is 1, 3, 5 or 6; rows of
        ' any other type are left out of the paid total.
        Dim dv As DataView
        dv = DM.GetData("select sum(AMOUNT) as SUMAMOUNT from PAYNADJ where IDCLAIMS=" + _
                        nClaimsID.ToString + " and PNBTYPE in (1,3,5,6)")

        If dv.Table.Rows.Count = 0 Then
            Return 0
        End If

        ' SUM over no matching rows still returns one row holding NULL, so a claim with no
        ' payments yields 0 here instead of failing the Decimal cast.
        If TypeOf dv.Table.Rows(0).Item("SUMAMOUNT") Is DBNull Then
            Return 0
        End If

        Return CType(dv.Table.Rows(0).Item("SUMAMOUNT"), Decimal)
    End Function

    ''' <summary>
    ''' Warns when an anesthesia interval on this claim's lines meets one on a claim of another
    ''' patient of the same rendering provider (IdPhysProv), stopping at the first match with one
    ''' message and True. Returns False with no query when either anesthesia time is 12/30/1899, the
    ''' value this form treats as an empty date.
    ''' </summary>
    Private Function IsOverlaping() As Boolean
        If TxAnesFrom.Value = #12/30/1899# Then Return False
        If TxAnesTo.Value = #12/30/1899# Then Return False

        Dim dtAnesFrom As Date
        Dim dtAnesTo As Date
        Dim dtSpFrom As Date
        Dim dtSpTo As Date
        Dim dv As DataView

        Dim sAnstFrom As String
        Dim sAnstTo As String
        Dim ir As Integer

        Dim rwClaim As DataRowView
        Dim rwAnother As DataRowView

        ' Each result row is one transaction line of another patient's claim, carrying that
        ' claim's ANESFROM and ANESTO text together with the line's own SERVFROM and SERVTO dates.
        dv = DM.GetData("select TRANSACT.ID,TRANSACT.IDCLAIMS," + _
        "TRANSACT.IDPATIENT,TRANSACT.SERVFROM,TRANSACT.SERVTO,CLAIMS.ANESFROM,CLAIMS.ANESTO" + _
        " from TRANSACT,CLAIMS where TRANSACT.IDCLAIMS in" + _
        " (select ID from CLAIMS where IDPATIENT in" + _
        " (select ID from PATIENT2 where IDPHYSPROV=" + IdPhysProv.ToString + _
        " and ID<>" + IdPatient.ToString + "))" + _
        " and TRANSACT.IDCLAIMS = CLAIMS.ID")

        For ir = 0 To dvTransact.Count - 1
            rwClaim = dvTransact(ir)

            ' Only the hour and minute of TxAnesFrom and TxAnesTo are used; they are added to each
            ' line's SERVFROM and SERVTO dates, so a line on day D with 08:00-09:30 becomes D
            ' 08:00 to D 09:30.
            dtAnesFrom = CType(rwClaim.Item("SERVFROM"), Date)
            dtAnesFrom = dtAnesFrom.AddHours(TxAnesFrom.Value.Hour)
            dtAnesFrom = dtAnesFrom.AddMinutes(TxAnesFrom.Value.Minute)
            dtAnesTo = CType(rwClaim.Item("SERVTO"), Date)
            dtAnesTo = dtAnesTo.AddHours(TxAnesTo.Value.Hour)
            dtAnesTo = dtAnesTo.AddMinutes(TxAnesTo.Value.Minute)

            For m As Integer = 0 To dv.Count - 1
                rwAnother = dv.Item(m)

                ' ANESFROM and ANESTO are stored as text: hours come from characters 0-1 and
                ' minutes from characters 3-4, so "08:30" gives 8 h 30 min. Val yields 0 for
                ' non-digits; a null time or one shorter than 5 characters is skipped.
                If IsDBNull(rwAnother.Item("ANESFROM")) OrElse IsDBNull(rwAnother.Item("ANESTO")) Then Continue For
                sAnstFrom = CType(rwAnother.Item("ANESFROM"), String)
                sAnstTo = CType(rwAnother.Item("ANESTO"), String)
                If sAnstFrom.Length < 5 OrElse sAnstTo.Length < 5 Then Continue For

                dtSpFrom = CType(rwAnother.Item("SERVFROM"), Date)
                dtSpFrom = dtSpFrom.AddHours(Val(sAnstFrom.Substring(0, 2)))
                dtSpFrom = dtSpFrom.AddMinutes(Val(sAnstFrom.Substring(3, 2)))
                dtSpTo = CType(rwAnother.Item("SERVTO"), Date)
                dtSpTo = dtSpTo.AddHours(Val(sAnstTo.Substring(0, 2)))
                dtSpTo = dtSpTo.AddMinutes(Val(sAnstTo.Substring(3, 2)))

                If dtAnesTo >= dtSpFrom And dtAnesFrom <= dtSpTo Then

                    Dim row As DataRow
                    row = DM.Patient.GetRowById1(CType(rwAnother.Item("IDPATIENT"), Integer))
                    ' The other patient's interval is shown as HHmm pairs, for example 0900-1000.
                    MessageBox.Show("Warning: Minutes overlap with patient " + DM.Patient.GetFullName(row) + " " + dtSpFrom.ToString("HHmm") + "-" + dtSpTo.ToString("HHmm"), C_MED, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    dv.Dispose()
                    dv = Nothing

                    Return True
                End If

            Next

        Next

        Return False

    End Function

    ''' <summary>
    ''' Fills TxTotalMinutes from the anesthesia times; with IsRefresh False a nonzero total already
    ''' in the box is kept, so only a refresh overwrites a typed value. Either time at 12/30/1899
    ''' zeroes both the total and the units.
    ''' </summary>
    Private Sub CalculateTotalMinutes(ByVal IsRefresh As Boolean)
        If TxAnesFrom.Value = #12/30/1899# Or TxAnesTo.Value = #12/30/1899# Then
            TxTotalMinutes.Value = 0
            TxMinutesIntoUnits.Value = 0
            Return
        End If

        Dim ts As TimeSpan
        ts = TxAnesTo.Value.Subtract(TxAnesFrom.Value)

        ' A negative span means the end time is earlier than the start, so one day is added: 23:30
        ' to 00:45 gives -22:45, and adding 24 hours gives 1:15, or 75 minutes.
        If ts.Ticks < 0 Then
            Dim tsDay As New TimeSpan(1, 0, 0, 0)
            ts = ts.Add(tsDay)
        End If


        If IsRefresh Then
            TxTotalMinutes.Value = CDec(ts.TotalMinutes)
        Else
            If TxTotalMinutes.Value = 0 Then
                TxTotalMinutes.Value = CDec(ts.TotalMinutes)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns TxTotalMinutes into units. With IsRoundMinutes2Up set (loaded in LoadPatientData with
    ''' False), minutes are divided by 15 and rounded up, or by 10 when the lookup with True also
    ''' returns True; without it they are divided by 15 and rounded to two decimals with
    ''' Math.Round's default midpoint-to-even rule. For 80 minutes that gives 6, 8 or 5.33.
    ''' </summary>
    Private Sub CalculateMinutesIntoUnits()
        Dim bRoundMinutes2Up As Boolean

        bRoundMinutes2Up = DM.GetRoundMinutes2Up(TxPAN.ID, True)
        If IsRoundMinutes2Up Then
            If Not bRoundMinutes2Up Then
                TxMinutesIntoUnits.Value = CType(Math.Ceiling(TxTotalMinutes.Value / 15), Single)
            Else
                TxMinutesIntoUnits.Value = CType(Math.Ceiling(TxTotalMinutes.Value / 10), Single)
            End If
        Else
            TxMinutesIntoUnits.Value = CType(Math.Round(TxTotalMinutes.Value / 15, 2), Single)
        End If

    End Sub

    ''' <summary>
    ''' Depends on nFeeRate from LoadPatientData and on units already computed, so
    ''' CalculateMinutesIntoUnits has to run first; a rate of 40 and 5.33 units give 213.20.
    ''' </summary>
    Private Sub CalculateMinDollars()
        TxMinutesDlr.Value = nFeeRate * TxMinutesIntoUnits.Value
    End Sub

    ''' <summary>
    ''' Rebuilds TotalCharge from the anesthesia dollars plus UNITSCHARG of every row of the
    ''' underlying table not flagged _ISDELETED, so rows hidden by a view filter still count.
    ''' Example: 213.20 plus lines of 100 and 921.30 shows "$1,234.50".
    ''' </summary>
    Private Sub UpdateTotalCharge()

        Dim rw As DataRow

        TotalCharge = TxMinutesDlr.Value

        For Each rw In dvTransact.Table.Rows

            If Not CType(rw.Item("_ISDELETED"), Boolean) Then
                TotalCharge += CType(rw.Item("UNITSCHARG"), Decimal)
            End If
        Next

        TxTotalCharge.Text = "$" & TotalCharge.ToString("###,##0.00").Trim

    End Sub

    ''' <summary>
    ''' Loads everything derived from the patient chosen in TxPAN. IdPhysProv set here is what
    ''' IsOverlaping filters on, and nFeeRate and IsRoundMinutes2Up set here feed
    ''' CalculateMinDollars and CalculateMinutesIntoUnits, so this has to run before those.
    ''' </summary>
    Private Sub LoadPatientData()

        IdPatient = TxPAN.ID
        rwPatient1 = DM.Patient.GetRowById1(IdPatient)
        rwPatient2 = DM.Patient.GetRowById2(IdPatient)

        'load Patient's primary insurance row
        rwPriIns = DM.GetInsRowByType(IdPatient, "Primary")

        IdPhysProv = CType(rwPatient2.Item("IDPHYSPROV"), Integer)
        ' CmProvider is set before LoadRendProvData, which reads CmProvider.Value to pick the
        ' facility; in edit mode CmFacility is not changed here.
        CmProvider.Value = IdPhysProv

        If Mode = C_NEW Then
            LoadRendProvData()
        End If

        CmReferring.Value = CType(rwPatient2.Item("IDPHYSREF"), Integer)
        ' In edit mode the insurance combo is reloaded with the claim's DOS as ExpDate; a new
        ' claim passes 12/30/1899 instead.
        If Mode = C_EDIT Then
            CmInsurance.IsEditMode = True
            CmInsurance.IdPatient = IdPatient
            CmInsurance.ExpDate = CType(rwClaims.Item("DOS"), Date)
            CmInsurance.ReLoadData()
        Else
            CmInsurance.IsEditMode = False
            CmInsurance.IdPatient = IdPatient
            CmInsurance.ExpDate = #12/30/1899#
            CmInsurance.ReLoadData()
        End If

        If rwPatient1 Is Nothing Then
            TxPANValue.Text = ""
        Else
            TxPANValue.Text = CType(rwPatient1.Item("PAN"), String).Trim
        End If
        If rwPatient1 Is Nothing Then
            nTypeOfService = 0
            rwPhys = Nothing
        Else
            rwPhys = DM.Phys.GetRowById2(CType(rwPatient2.Item("IDPHYSPROV"), Integer), False)
            If Not rwPhys Is Nothing Then
                nTypeOfService = CType(rwPhys.Item("IDSERVTP"), Integer)
            Else
                nTypeOfService = 0
            End If
        End If

        ' Only modifier A can get a default, from the primary insurer's IDMODIF; B to D are always
        ' 0, and all four are 0 when no patient or insurer row is found.
        If rwPatient2 Is Nothing Then
            nDefaultModifier1A = 0
            nDefaultModifier1B = 0
            nDefaultModifier1C = 0
            nDefaultModifier1D = 0
            rwIns = Nothing
        Else
            ' CmInsurance.Value is set only when a primary insurance row exists; otherwise it is
            ' not assigned here.
            If Not rwPriIns Is Nothing Then
                rwIns = DM.Insur.GetRowById2(CType(rwPriIns.Item("IDINSUR"), Integer), False)
                CmInsurance.Value = CType(rwPriIns.Item("IDINSUR"), Integer)
            Else
                rwIns = Nothing
            End If

            If rwIns Is Nothing Then
                nDefaultModifier1A = 0
                nDefaultModifier1B = 0
                nDefaultModifier1C = 0
                nDefaultModifier1D = 0
            Else
                nDefaultModifier1A = CType(rwIns.Item("IDMODIF"), Integer)
                nDefaultModifier1B = 0
                nDefaultModifier1C = 0
                nDefaultModifier1D = 0
            End If
        End If

        ' A patient id of 0 gives a fee rate of 0 and no rounding up, so the anesthesia dollars
        ' come out 0.
        If TxPAN.ID > 0 Then
            nFeeRate = DM.Patient.GetRate(TxPAN.ID)
        Else
            nFeeRate = 0
        End If

        If TxPAN.ID > 0 Then
            IsRoundMinutes2Up = DM.GetRoundMinutes2Up(TxPAN.ID, False)
        Else
            IsRoundMinutes2Up = False
        End If

        LbCredit.Text = "Credit = $" & DM.GetPatientCopay(IdPatient).ToString
        TxTotalBalanceDue.Text = (CType(rwPatient2.Item("BALANCE"), Decimal)).ToString

    End Sub

    ''' <summary>
    ''' Sets CmFacility to the rendering provider's IDFACILITY, or to 0 when no provider row is
    ''' found for CmProvider.Value.
    ''' </summary>
    Private Sub LoadRendProvData()

        Dim rw As DataRow = DM.Phys.GetRowById2(CmProvider.Value, False)

        If rw Is Nothing Then
            CmFacility.Value = 0
            Return
        End If

        CmFacility.Value = CType(rw.Item("IDFACILITY"), Integer)

    End Sub

    ''' <summary>
    ''' Derives nPlaceOfService from the facility in CmFacility, falling back to 0 when no facility
    ''' row is found.
    ''' </summary>
    Private Sub LoadFacilityData()

        Dim rw As DataRow = DM.Facility.GetRowById2(CmFacility.Value, False)
        If rw Is Nothing Then
            nPlaceOfService = 0
        Else
            nPlaceOfService = CType(rw.Item("IDSERVPL"), Integer)
        End If

    End Sub

    ''' <summary>
    ''' Validates before save or print and returns False at the first failing group, after focusing
    ''' the control or showing a message. Order: location date, the Condition/State/Date all-or-none
    ''' rule, the facility when no hospital-from date is set, the future-date checks, the patient's
    ''' own record, the collected form fields, and last the duplicate-claim prompt. IsBtPrint only
    ''' changes the message wording between saving and printing.
    ''' </summary>
    Private Function CheckData(ByVal IsBtPrint As Boolean) As Boolean

        Dim nt As Integer
        Dim ir As Integer
        Dim sMess As String = ""
        Dim sMessP As String
        Dim patients As arPatients

        If Not CheckLocDate() Then
            Return False
        End If

        ' All three empty is allowed and falls through. If some but not all are empty, the tooltip
        ' shows and focus goes to the first empty one in Condition, State, Date order.
        If CmClaimsCondition.Value = C_ID_EMPTY And CmState.Value = C_ID_EMPTY And TxLocDate.Value = #12/30/1899# Then
        ElseIf CmClaimsCondition.Value = C_ID_EMPTY Or CmState.Value = C_ID_EMPTY Or TxLocDate.Value = #12/30/1899# Then
            ToolTip.Show(Space(31) & "Warning!! " & vbCrLf + vbCrLf + _
                         "Condition, State and Date fields must be all filled. " + vbCrLf + vbCrLf + _
                         Space(22) + "or leave them all empty.", Me, 400, 190, 5000)

            ToolTip.BackColor = Color.Yellow
            If CmClaimsCondition.Value = C_ID_EMPTY Then
                CmClaimsCondition.Focus()
                Return False
            End If
            If CmState.Value = C_ID_EMPTY Then
                CmState.Focus()
                Return False
            End If
            If TxLocDate.Value = #12/30/1899# Then
                TxLocDate.Focus()
                Return False
            End If

            Return False
        End If

        ' Missing name, provider and procedure are only collected into sMess here; they are
        ' reported after the date and patient checks, so a future date or a patient gap is shown
        ' first.
        If TxPAN.ID = 0 Then
            AddErrorField(sMess, "Name")
        End If

        If CmProvider.Value = 0 Then
            AddErrorField(sMess, "Rendering Provider")
        End If

        nt = 0
        ' Counts rows of the underlying table not flagged _ISDELETED, the same count
        ' GetServiceLinesCount returns.
        For ir = 0 To dvTransact.Table.Rows.Count - 1
            If CType(dvTransact.Table.Rows(ir).Item("_ISDELETED"), Boolean) Then Continue For
            nt = nt + 1
        Next

        If nt = 0 Then
            AddErrorField(sMess, "Procedure")
        End If

        ' CheckFacility runs only when TxHospFrom is 12/30/1899.
        If TxHospFrom.Value = #12/30/1899# Then
            If Not CheckFacility() Then Return False
        End If

        ' An overlap only produces a warning; CheckData continues either way.
        IsOverlaping()

        If Not CheckDateForFuture(TxFirstDate.Value, True) Then
            TxFirstDate.Focus()
            Return False
        End If

        If Not CheckDateForFuture(TxHospFrom.Value, True) Then
            TxHospFrom.Focus()
            Return False
        End If

        If Not CheckDateForFuture(TxLastSeen.Value, True) Then
            TxLastSeen.Focus()
            Return False
        End If

        If Not CheckDateForFuture(TxAcuteMan.Value, True) Then
            TxAcuteMan.Focus()
            Return False
        End If

        If Not CheckDateForFuture(TxUnableFrom.Value, True) Then
            TxUnableFrom.Focus()
            Return False
        End If

        If Not CheckDateForFuture(TxCurIllnes.Value, True) Then
            TxCurIllnes.Focus()
            Return False
        End If

        ' The patient's stored record is loaded through arPatients and checked for name, address,
        ' zip, city, state, sex and DOB; any gap stops the check before form-field errors are
        ' reported.
        patients = New arPatients
        patients.AddPatient(TxPAN.ID)
        patients.FillPatientsInfo()


        'Patient information error handle
        sMessP = ""

        If patients.ItemLast.LastName.Trim.Length = 0 Then
            AddErrorField(sMessP, "Last Name")
        End If

        If patients.ItemLast.FirstName.Trim.Length = 0 Then
            AddErrorField(sMessP, "First Name")
        End If

        If patients.ItemLast.Address1.Trim.Length = 0 Then
            AddErrorField(sMessP, "Address1")
        End If

        If patients.ItemLast.Zip.Trim.Length = 0 Then
            AddErrorField(sMessP, "Zip Code")
        End If

        If patients.ItemLast.City.Trim.Length = 0 Then
            AddErrorField(sMessP, "City")
        End If

        If patients.ItemLast.State.Trim = "" Then
            AddErrorField(sMessP, "State")
        End If

        If patients.ItemLast.Sex.Trim.Length = 0 Then
            AddErrorField(sMessP, "Sex")
        End If

        If patients.ItemLast.DOB = #12/30/1899# Then
            AddErrorField(sMessP, "DOB")
        End If

        If sMessP.Length > 0 Then
            MessageBox.Show("You left following fields empty: " & sMessP & "." + Chr(13) + _
                 " Please fill them in before use patient data.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return (False)
        End If

        If sMess.Length > 0 Then
            If Not IsBtPrint Then
                MessageBox.Show("You left following fields empty: " & sMess & "." + Chr(13) + _
                 " Please fill them in before saving patient data.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show("You left following fields empty: " & sMess & "." + Chr(13) + _
              " Please fill them in before printing patient data.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Return (False)
        End If

        ' After all check have been done.
        ' Select the record from data base.
        Return CheckDuplicateClaim()

    End Function

    ''' <summary>
    ''' Asks for confirmation when another claim of the same patient, with DOS equal to the earliest
    ''' SERVFROM of this claim's lines, has the same number of lines and the same procedure codes in
    ''' sorted order. Yes returns True and No returns False; no candidate or no match returns True.
    ''' </summary>
    Private Function CheckDuplicateClaim() As Boolean
        Dim sSql As String
        Dim dvClaim As DataView
        Dim n As Integer
        Dim i As Integer
        Dim nAns As Integer
        Dim nId As Integer = -1

        sSql = "Select CLAIMS.ID as ID ,CLAIMS.IDPATIENT as IDPATIENT,DOS,IDPROCCODE" & _
                  " from CLAIMS left join TRANSACT" & _
                  " on CLAIMS.ID = TRANSACT.IDCLAIMS" & _
                  " where CLAIMS.ID <> " & IdClaim.ToString & _
                  " and CLAIMS.IDPATIENT =" & IdPatient.ToString & _
                  " and DOS = " & DtoC(GetMinServFrom(dvTransact)) & _
                  " order by CLAIMS.IDPATIENT ,IDPROCCODE "

        dvClaim = DM.GetData(sSql)

        ' There is no matching claim.
        If dvClaim.Count <= 0 Then Return True

        ' I need the information
        ' "Is this the last line of the selected claim ?"
        dvTransact.Sort = "[IDPROCCODE]"

        ' The query orders candidate lines by IDPROCCODE and dvTransact is sorted the same way, so
        ' lines are compared position by position: this claim's 20,10 matches another claim's
        ' 10,20. The sort on dvTransact stays after return, which changes the positions
        ' EditTransaction uses. A row whose ID equals the last one examined is skipped.
        For i = 0 To dvClaim.Count - 1
            If nId <> CType(dvClaim(i).Item("ID"), Integer) Then
                nId = CType(dvClaim(i).Item("ID"), Integer)

                ' The filter narrows dvClaim to one candidate claim, which is compared only when
                ' its line count equals dvTransact.Count.
                dvClaim.RowFilter = "ID = " & nId.ToString
                ' Possible duplicate claim detected past this point.
                If dvClaim.Count = dvTransact.Count Then

                    For n = 0 To dvClaim.Count - 1
                        ' Look if the procedures are the same.
                        If dvClaim(n).Item("IDPROCCODE").Equals(dvTransact(n).Item("IDPROCCODE")) Then
                            ' IF EQUALS ANS: "This is the last record." or True
                            ' SO THE LAST LOOP RUN IS FOR THE LAST ROW
                            If n = dvClaim.Count - 1 Then
                                ' At this point I had the last record of this subset. end and returned to the msgBox or decide to record and return TRUE
                                nAns = MsgBox("This is a duplicate claim, are you sure you want to save?", CStl(MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2), "Warning ")
                                ' This breaks the last for and return the else TRUE
                                If nAns = C_MB_YES Then
                                    Return True
                                Else
                                    Return False
                                End If
                            End If
                        Else
                            ' This is not matching claim anymore.
                            ' We can move on to the next claim
                            Exit For
                        End If
                    Next

                End If
            End If
            ' The filter changed dvClaim, so the full result is fetched again before i moves on;
            ' without this, i would index into the filtered rows.
            dvClaim = DM.GetData(sSql)
        Next

        Return True

    End Function

    ''' <summary>
    ''' Sets IsCheckDiagnosesNo to True when the insurer in CmInsurance has BILLTYPE "Electronic",
    ''' and keeps that row in rwInsur; this method never sets the flag back to False, so choosing
    ''' another insurer afterwards leaves it on.
    ''' </summary>
    Private Sub CheckDiagnosis4EB()

        rwInsur = DM.Insur.GetRowById(CmInsurance.Value)

        If Not rwInsur Is Nothing Then
            If CType(rwInsur.Item("BILLTYPE"), String) = "Electronic" Then
                IsCheckDiagnosesNo = True
            End If
        End If
    End Sub

    'Adds new error field to a Error Merror message
    'sMessage - error message
    'sAdd - new error field
    Private Sub AddErrorField(ByRef sMessage As String, ByRef sAdd As String)

        ' The first field is stored as passed and later ones are trimmed and joined with ", ":
        ' starting from "" and adding "Name" then "City" gives "Name, City".
        If sMessage.Length = 0 Then
            sMessage = sAdd
        Else
            sMessage = sMessage & ", " & sAdd.Trim
        End If

    End Sub

    Protected Overrides Function ProcessMnemonic(ByVal charCode As Char) As Boolean
        Return MyBase.ProcessMnemonic(charCode)
    End Function

#End Region

#Region "Support Functions"

    ''' <summary>
    ''' Returns the earliest SERVFROM among the view's visible rows; when no row is earlier than the
    ''' tick-count start value, as with an empty view, it returns 12/30/1899. CheckDuplicateClaim
    ''' uses the result as the DOS to match.
    ''' </summary>
    Private Function GetMinServFrom(ByVal dvTrans As DataView) As Date
        Dim Ir As Integer
        Dim DtMin As Date

        DtMin = New Date(3155378112000000000)
        For Ir = 0 To dvTrans.Count - 1
            If CType(dvTrans.Item(Ir).Item("SERVFROM"), Date) < DtMin Then
                DtMin = CType(dvTrans.Item(Ir).Item("SERVFROM"), Date)
            End If
        Next

        If DtMin = New Date(3155378112000000000) Then
            DtMin = #12/30/1899#
        End If

        Return DtMin

    End Function

    'Returns number of service lines in DataView containing claim lines
    Private Function GetServiceLinesCount() As Integer
        Dim ir As Integer
        Dim rw As DataRow
        Dim nCount As Integer

        rw = Nothing

        nCount = 0

        ' Counts the underlying table rather than the view, so rows hidden by a filter are counted
        ' unless flagged _ISDELETED.
        For ir = 0 To dvTransact.Table.Rows.Count - 1
            If CType(dvTransact.Table.Rows(ir).Item("_ISDELETED"), Boolean) Then Continue For
            nCount = nCount + 1
        Next ir

        rw = Nothing

        Return nCount
    End Function

#End Region

End Class
