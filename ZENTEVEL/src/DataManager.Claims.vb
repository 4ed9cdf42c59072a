''' <summary>
''' What the claim, billing and patient screens ask of the data beside the payments piece: the
''' patient's claim defaults (PATDEF), insurer look-ups, bill-sent records and processed flags,
''' claim and patient balances over many rows (the re-index checks), carriers (MEDICARE) and one
''' claim's money summary.
''' </summary>
Partial Friend Class DataManager

#Region " Patient defaults (PATDEF, keyed by the patient's ID) "

    ''' <summary>
    ''' The patient's claim defaults; a patient without a PATDEF row gets empty defaults.
    ''' PATDEF keeps no acute manifestation date, so AcuteMan stays empty.
    ''' </summary>
    Friend Function GetPatientDefData(ByVal IdPatient As Integer) As arPatDefaults.drPatDefault
        Dim PatDef As New arPatDefaults.drPatDefault(IdPatient)
        Dim rw As DataRow = PnaRow("select * from PATDEF where ID=?", IdPatient)
        If rw Is Nothing Then Return PatDef
        PatDef.IdDiagnos1 = rwInt(rw, "IDDIAGNOS1")
        PatDef.IdDiagnos2 = rwInt(rw, "IDDIAGNOS2")
        PatDef.IdDiagnos3 = rwInt(rw, "IDDIAGNOS3")
        PatDef.IdDiagnos4 = rwInt(rw, "IDDIAGNOS4")
        PatDef.IdDiagnos5 = rwInt(rw, "IDDIAGNOS5")
        PatDef.IdDiagnos6 = rwInt(rw, "IDDIAGNOS6")
        PatDef.Site1 = rwStr(rw, "SITE1").Trim
        PatDef.Site2 = rwStr(rw, "SITE2").Trim
        PatDef.Site3 = rwStr(rw, "SITE3").Trim
        PatDef.Site4 = rwStr(rw, "SITE4").Trim
        PatDef.LastSeen = _PatDefDate(rw("LASTSEEN"))
        PatDef.CurIllness = _PatDefDate(rw("CURILL"))
        PatDef.IdCondRel = rwInt(rw, "IDCONDREL")
        PatDef.IdState = rwInt(rw, "IDSTATE")
        PatDef.NotBill = Not IsDBNull(rw("NOTBILL")) AndAlso CBool(rw("NOTBILL"))
        PatDef.IdPriorAut = rwInt(rw, "IDPRIORAUT")
        PatDef.Box19 = rwStr(rw, "BOX19").Trim
        PatDef.LocDate = _PatDefDate(rw("LOCDATE"))
        PatDef.CliaId = rwStr(rw, "CLIAID").Trim
        PatDef.Recall = _PatDefDate(rw("RECALL"))
        Return PatDef
    End Function

    Private Function _PatDefDate(ByVal oValue As Object) As Date
        If oValue Is Nothing OrElse IsDBNull(oValue) Then Return New Date(1899, 12, 30)
        Return CDate(oValue)
    End Function

    ''' <summary>
    ''' Writes the defaults to the patient's PATDEF row, adding the row when there is none.
    ''' </summary>
    Friend Sub SavePatientDefData(ByVal PatDef As arPatDefaults.drPatDefault)
        If PatDef Is Nothing OrElse PatDef.Id < 1 Then Exit Sub
        Dim IsExist As Boolean = IsIdInUse(PatDef.Id, "PATDEF", "ID")
        Dim oSQL As SQL
        If IsExist Then
            oSQL = New SQL("update PATDEF set IDDIAGNOS1=?, IDDIAGNOS2=?, IDDIAGNOS3=?, IDDIAGNOS4=?, IDDIAGNOS5=?, IDDIAGNOS6=?, " & _
                           "LASTSEEN=?, CURILL=?, IDCONDREL=?, IDSTATE=?, NOTBILL=?, SITE1=?, SITE2=?, SITE3=?, SITE4=?, " & _
                           "IDPRIORAUT=?, BOX19=?, LOCDATE=?, CLIAID=?, RECALL=? where ID=?")
        Else
            oSQL = New SQL("insert into PATDEF (IDDIAGNOS1, IDDIAGNOS2, IDDIAGNOS3, IDDIAGNOS4, IDDIAGNOS5, IDDIAGNOS6, " & _
                           "LASTSEEN, CURILL, IDCONDREL, IDSTATE, NOTBILL, SITE1, SITE2, SITE3, SITE4, " & _
                           "IDPRIORAUT, BOX19, LOCDATE, CLIAID, RECALL, ID) values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)")
        End If
        With PatDef
            oSQL.AddInteger("@IDDIAGNOS1", .IdDiagnos1)
            oSQL.AddInteger("@IDDIAGNOS2", .IdDiagnos2)
            oSQL.AddInteger("@IDDIAGNOS3", .IdDiagnos3)
            oSQL.AddInteger("@IDDIAGNOS4", .IdDiagnos4)
            oSQL.AddInteger("@IDDIAGNOS5", .IdDiagnos5)
            oSQL.AddInteger("@IDDIAGNOS6", .IdDiagnos6)
            oSQL.AddDate("@LASTSEEN", .LastSeen)
            oSQL.AddDate("@CURILL", .CurIllness)
            oSQL.AddInteger("@IDCONDREL", .IdCondRel)
            oSQL.AddInteger("@IDSTATE", .IdState)
            oSQL.AddBoolean("@NOTBILL", .NotBill)
            oSQL.AddString("@SITE1", Left(.Site1 & "", 25))
            oSQL.AddString("@SITE2", Left(.Site2 & "", 25))
            oSQL.AddString("@SITE3", Left(.Site3 & "", 25))
            oSQL.AddString("@SITE4", Left(.Site4 & "", 25))
            oSQL.AddInteger("@IDPRIORAUT", .IdPriorAut)
            oSQL.AddString("@BOX19", Left(.Box19 & "", 45))
            oSQL.AddDate("@LOCDATE", .LocDate)
            oSQL.AddString("@CLIAID", Left(.CliaId & "", 15))
            oSQL.AddDate("@RECALL", .Recall)
            oSQL.AddInteger("@ID", .Id)
        End With
        oSQL.Execute()
    End Sub

    ''' <summary>
    ''' A prior authorization chosen for a claim: one more visit counted against it (VISITED) and
    ''' it becomes the patient's default authorization.
    ''' </summary>
    Friend Sub SaveNewPriorAut(ByVal IdPriorAut As Integer, ByVal IdPatient As Integer)
        If IdPriorAut < 1 Then Exit Sub
        PnaExecute("update PRIORAUT set VISITED=VISITED+1 where ID=?", IdPriorAut)
        If IdPatient < 1 Then Exit Sub
        Dim PatDef As arPatDefaults.drPatDefault = GetPatientDefData(IdPatient)
        PatDef.IdPriorAut = IdPriorAut
        SavePatientDefData(PatDef)
    End Sub

#End Region

#Region " Insurers "

    ''' <summary>
    ''' The insurer's PB33 id type (0 commercial, 1 Medicare, ...); 0 for no insurer.
    ''' </summary>
    Friend Function GetPB33TypeById(ByVal IdInsur As Integer) As Integer
        If IdInsur < 1 Then Return 0
        Dim rw As DataRow = PnaRow("select PB33 from INSUR where ID=?", IdInsur)
        If rw Is Nothing Then Return 0
        Return rwInt(rw, "PB33")
    End Function

    ''' <summary>
    ''' Which of the patient's active insurances (PRIMARY, SECONDARY, TERTIARY, INDEPENDENT) the
    ''' insurer is; -1 when the patient has it in none.
    ''' </summary>
    Friend Function GetInsuranceType(ByVal IdPatient As Integer, ByVal IdInsur As Integer) As Integer
        For Each rw As DataRow In PnaTable("select INSTYPE from INSURDETAILS where IDPATIENT=? and IDINSUR=? and ISACTIVE order by ID", IdPatient, IdInsur).Rows
            Select Case CStr(rw("INSTYPE")).Trim.ToUpper
                Case "PRIMARY" : Return PRIMARY
                Case "SECONDARY" : Return SECONDARY
                Case "TERTIARY" : Return TERTIARY
                Case "INDEPENDENT" : Return INDEPENDENT
            End Select
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The patient's primary insurer's anesthesia setting (FrAnesthesiaSelect): with IsUnitsPer10
    ''' "Calculate 1 Unit per 10 minutes" (CALCUNITS), otherwise "Calculate Actual Anesthesia
    ''' minutes" (CALCANESM), which rounds the units up.
    ''' </summary>
    Friend Function GetRoundMinutes2Up(ByVal IdPatient As Integer, ByVal IsUnitsPer10 As Boolean) As Boolean
        Dim rwIns As DataRow = GetInsRowByType(IdPatient, "Primary")
        If rwIns Is Nothing Then Return False
        Dim rw As DataRow = PnaRow("select CALCANESM, CALCUNITS from INSUR where ID=?", CInt(rwIns("IDINSUR")))
        If rw Is Nothing Then Return False
        If IsUnitsPer10 Then Return CBool(rw("CALCUNITS"))
        Return CBool(rw("CALCANESM"))
    End Function

#End Region

#Region " Carriers (MEDICARE) "

    Friend Overloads Function GetMedicares(ByVal SortField As arMedicares.SortFields) As arMedicares
        Dim sOrder As String = "CODE"
        If SortField = arMedicares.SortFields.RECEIVERID Then sOrder = "RECEIVERID"
        Return _GetMedicares(PnaTable("select * from MEDICARE order by " & sOrder))
    End Function

    ''' <summary>
    ''' The list holding the one carrier (empty when there is none).
    ''' </summary>
    Friend Overloads Function GetMedicares(ByVal IdMedicare As Integer) As arMedicares
        Return _GetMedicares(PnaTable("select * from MEDICARE where ID=?", IdMedicare))
    End Function

    Private Function _GetMedicares(ByVal dt As DataTable) As arMedicares
        Dim Medicares As New arMedicares
        For Each rw As DataRow In dt.Rows
            Medicares.AddMedicare(CInt(rw("ID")), rwStr(rw, "CODE").Trim)
            Dim Medicare As arMedicares.drMedicare = Medicares(Medicares.Count - 1)
            With Medicare
                .Receiver = rwStr(rw, "RECEIVER").Trim
                .ReceiverId = rwStr(rw, "RECEIVERID").Trim
                .Submitter = rwStr(rw, "SUBMITTER").Trim
                .Type = rwInt(rw, "TYPE")
                .IsDefMedicare = CBool(rw("DEFMED"))
                .Is004010 = CBool(rw("IS004010"))
                .ISA01 = CBool(rw("ISA01"))
                .IsSendCode = CBool(rw("ISSENDCODE"))
                .SendCode = rwStr(rw, "SENDCODE").Trim
                .IsVendCode = CBool(rw("ISVENDCODE"))
                .VendCode = rwStr(rw, "VENDCODE").Trim
                .IsLoop1000B = CBool(rw("ISLOOP1000"))
                .Loop1000BCode = rwStr(rw, "LOOP1000").Trim
                .IsLoop1000A = CBool(rw("ISLP1000A"))
                .Loop1000ACode = rwStr(rw, "LOOP1000A").Trim
                .IsQualCode = CBool(rw("ISQUALCODE"))
                .QualCode = rwStr(rw, "QUALCODE").Trim
                .IsWebUrl = CBool(rw("ISWEBURL"))
                .WebUrl = rwStr(rw, "WEBURL").Trim
                .IsZENTEVELClearinghouse = CBool(rw("ISMPMEDI"))
            End With
        Next
        Return Medicares
    End Function

#End Region

#Region " Bill sent, processed flags "

    ''' <summary>
    ''' Records that each claim was billed to the payer (CN_PRIMARY_1, ...) on dDate: a Billed
    ''' (PNBTYPE 2) row for the claim's total charge, which changes no balance. Ids of 0 are
    ''' skipped. The claim's flags are recalculated.
    ''' </summary>
    Friend Overloads Sub AddBillSent(ByVal IdClaims() As Integer, ByVal dDate As Date, ByVal nPayer As Integer)
        For Each IdClaim As Integer In IdClaims
            _AddBillSent(IdClaim, dDate, nPayer)
        Next
    End Sub

    Friend Overloads Sub AddBillSent(ByVal Claims As arPat1500, ByVal dDate As Date, ByVal nPayer As Integer)
        For i As Integer = 0 To Claims.Count - 1
            For j As Integer = 0 To Claims(i).Claims.Count - 1
                _AddBillSent(Claims(i).Claims(j).Id, dDate, nPayer)
            Next
        Next
    End Sub

    Private Sub _AddBillSent(ByVal IdClaim As Integer, ByVal dDate As Date, ByVal nPayer As Integer)
        If IdClaim <= 0 Then Exit Sub
        Dim rw As DataRow = PnaRow("select IDPATIENT, TOTALCHARG from CLAIMS where ID=?", IdClaim)
        If rw Is Nothing Then Exit Sub
        Dim rwNew As DataRow = PaynAdj.GetRowAddById(0)
        rwNew("IDCLAIMS") = IdClaim
        rwNew("IDPATIENT") = CInt(rw("IDPATIENT"))
        rwNew("PNBTYPE") = CN_BILLED_2
        rwNew("PNBTYPE2") = nPayer
        rwNew("PNBDATE") = dDate.Date
        rwNew("AMOUNT") = CDec(rw("TOTALCHARG"))
        rwNew("REFUND") = False
        PaynAdj.SaveRowById(rwNew, 0)
        CalcClaimPaynAdjFlags(IdClaim)
    End Sub

    ''' <summary>
    ''' Marks the claims sent electronically (EPROCESSED) and recalculates their flags.
    ''' </summary>
    Friend Sub UpdateClaimsEProcessedFlag(ByVal IdClaims() As Integer, ByVal IsProcessed As Boolean)
        For Each IdClaim As Integer In IdClaims
            If IdClaim <= 0 Then Continue For
            PnaExecute("update CLAIMS set EPROCESSED=? where ID=?", IsProcessed, IdClaim)
            CalcClaimPaynAdjFlags(IdClaim)
        Next
    End Sub

    ''' <summary>
    ''' Marks the claims printed on the 1500 form (PROCESSED).
    ''' </summary>
    Friend Sub UpdateClaimsProcessedFlag(ByVal Claims As arPat1500, ByVal IsProcessed As Boolean)
        For i As Integer = 0 To Claims.Count - 1
            For j As Integer = 0 To Claims(i).Claims.Count - 1
                PnaExecute("update CLAIMS set PROCESSED=? where ID=?", IsProcessed, Claims(i).Claims(j).Id)
            Next
        Next
    End Sub

#End Region

#Region " Balances "

    ''' <summary>
    ''' The claim's balance, patient portion, paid flag and billed/paid/adjusted flags, as
    ''' FrPatPaynAdj saves them after a payment; a claim with nothing left leaves the statements.
    ''' The patient's balance is the caller's (UpdatePatientBalance).
    ''' </summary>
    Friend Sub UpdateClaimBalances(ByVal IdClaim As Integer, ByVal IdPatient As Integer)
        If IdClaim <= 0 Then Exit Sub
        Dim Balance As Decimal = GetClaimBalance(IdClaim)
        UpdateClaimPaidFlag(IdClaim)
        SaveClaimBalances(IdClaim, Balance, GetClaimPatPortion(IdClaim, IdPatient))
        If Balance = 0 Then SetClaimsStatShow(IdClaim, False)
        CalcClaimPaynAdjFlags(IdClaim)
    End Sub

    ''' <summary>
    ''' The claims printed on a 1500 form, then their patients' balances.
    ''' </summary>
    Friend Overloads Sub UpdateClaimsBalances(ByVal Claims As arPat1500)
        For i As Integer = 0 To Claims.Count - 1
            For j As Integer = 0 To Claims(i).Claims.Count - 1
                UpdateClaimBalances(Claims(i).Claims(j).Id, Claims(i).Id)
            Next
            UpdatePatientBalance(Claims(i).Id)
        Next
    End Sub

    ''' <summary>
    ''' Every claim's balances (the full data check); False when it fails.
    ''' </summary>
    Friend Overloads Function UpdateClaimsBalances() As Boolean
        Try
            For Each rw As DataRow In PnaTable("select ID, IDPATIENT from CLAIMS").Rows
                UpdateClaimBalances(CInt(rw("ID")), CInt(rw("IDPATIENT")))
            Next
            Return True
        Catch ex As Exception
            mse("Er342" & en & ex.Message & en & ex.StackTrace)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Every patient's balance from the claims; lo is the FrReindex whose bar shows the progress.
    ''' </summary>
    Friend Function UpdatePatientsBalances(ByVal lo As Object) As Boolean
        Try
            Dim dt As DataTable = PnaTable("select ID from PATIENT2")
            For i As Integer = 0 To dt.Rows.Count - 1
                UpdatePatientBalance(CInt(dt.Rows(i)("ID")))
                _ReindexProgress(lo, i + 1, dt.Rows.Count)
            Next
            Return True
        Catch ex As Exception
            mse("Er342" & en & ex.Message & en & ex.StackTrace)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Every co-pay's balance (the COPAY check of the re-index).
    ''' </summary>
    Friend Function UpdateAllCoPayBalance(ByVal lo As Object) As Boolean
        Try
            Dim dt As DataTable = PnaTable("select ID from COPAY")
            For i As Integer = 0 To dt.Rows.Count - 1
                UpdateCoPayBalance(CInt(dt.Rows(i)("ID")))
                _ReindexProgress(lo, i + 1, dt.Rows.Count)
            Next
            Return True
        Catch ex As Exception
            mse("Er342" & en & ex.Message & en & ex.StackTrace)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets the new ISPATRESP flag of every claim: True when the claim has a patient
    ''' responsibility (PNBTYPE 10) row.
    ''' </summary>
    Friend Sub UpdateAllClaimsPatResponsibility(ByVal lo As Object)
        Dim dt As DataTable = PnaTable("select ID from CLAIMS")
        Dim dtResp As DataTable = PnaTable("select IDCLAIMS from PAYNADJ where PNBTYPE=?", CN_PAT_RESPONSIBILITY_10)
        Dim IdResp As New ArrayList
        For Each rw As DataRow In dtResp.Rows
            IdResp.Add(CInt(rw("IDCLAIMS")))
        Next
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim IdClaim As Integer = CInt(dt.Rows(i)("ID"))
            PnaExecute("update CLAIMS set ISPATRESP=? where ID=?", IdResp.Contains(IdClaim), IdClaim)
            _ReindexProgress(lo, i + 1, dt.Rows.Count)
        Next
    End Sub

    Private Sub _ReindexProgress(ByVal lo As Object, ByVal nValue As Integer, ByVal nMax As Integer)
        If TypeOf lo Is FrReindex Then CType(lo, FrReindex).ProgBarRefresh(nValue, nMax)
    End Sub

    ''' <summary>
    ''' One claim's money for the patient's summary (GetPatientSummary adds them up): its charge
    ''' and balance, what was billed to and paid by the patient, and who owes the balance now: the
    ''' patient his portion, the payer last billed (primary when none was) the rest; a claim last
    ''' billed to the patient or a lawyer is the patient's.
    ''' </summary>
    Friend Function GetClaimSummary(ByVal IdClaim As Integer) As drFin
        Dim Summary As New drFin
        Dim rw As DataRow = PnaRow("select IDPATIENT, TOTALCHARG, DOS from CLAIMS where ID=?", IdClaim)
        If rw Is Nothing Then Return Summary
        Summary.ClaimsCount = 1
        Summary.Charge = CDec(rw("TOTALCHARG"))
        Summary.TotalCharge = Summary.Charge
        Summary.Visits = 1
        Summary.FirstVisit = CDate(rw("DOS"))
        Summary.LastVisit = Summary.FirstVisit
        Summary.Balance = GetClaimBalance(IdClaim)
        Summary.BilledPatient = PnaSum("select AMOUNT from PAYNADJ where IDCLAIMS=? and PNBTYPE=? and PNBTYPE2=?", IdClaim, CN_BILLED_2, CN_PATIENT_3)
        Summary.PatientCredit = PnaSum("select AMOUNT from PAYNADJ where IDCLAIMS=? and PNBTYPE in (1,5,9) and PNBTYPE2=?", IdClaim, CN_PATIENT_3)
        If Summary.Balance = 0 Then Return Summary

        Dim Status As PaynAdjStatus = GetPaynAdjStatus(IdClaim)
        If Status.IsLast_BILLED_PATIENT_23 OrElse Status.IsLast_BILLED_LAWYER_24 Then
            Summary.DuePatient = Summary.Balance
            Return Summary
        End If
        Summary.DuePatient = GetClaimPatPortion(IdClaim, CInt(rw("IDPATIENT")))
        Dim Rest As Decimal = Summary.Balance - Summary.DuePatient
        If Status.IsLast_BILLED_SECONDARY_22 Then
            Summary.DueSecondary = Rest
        ElseIf Status.IsLast_BILLED_TERTIARY_25 Then
            Summary.DueTeriary = Rest
        ElseIf Status.IsLast_BILLED_INDEPENDENT_26 Then
            Summary.DueIndependent = Rest
        Else
            Summary.DuePrimary = Rest
        End If
        Return Summary
    End Function

#End Region

End Class
