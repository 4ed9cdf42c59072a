''' <summary>
''' Money of the claims and co-pays as the payment, statement and report screens keep it: a
''' claim's balance and patient portion from its PAYNADJ rows, its paid and billed/paid/adjusted
''' flags, co-pay balances, bill-sent records and the sums the reports print.
''' </summary>
Partial Friend Class DataManager

#Region " Claim balances "

    ''' <summary>
    ''' TOTALCHARG less the payments, adjustments, refunds (stored negative), co-pays, billed
    ''' deductibles and documents posted to the claim (PNBTYPE 1, 3, 4, 5, 6, 7), the same sum
    ''' FrPatPaynAdj shows.
    ''' </summary>
    Friend Function GetClaimBalance(ByVal IdClaim As Integer) As Decimal
        Dim rw As DataRow = PnaRow("select TOTALCHARG from CLAIMS where ID=?", IdClaim)
        If rw Is Nothing Then Return 0
        Return CDec(rw("TOTALCHARG")) - PnaSum("select AMOUNT from PAYNADJ where IDCLAIMS=? and PNBTYPE in (1,3,4,5,6,7)", IdClaim)
    End Function

    ''' <summary>
    ''' The part of the claim's balance the patient owes: all of it when the patient has no
    ''' insurance or the claim was reassigned to the patient; otherwise the patient
    ''' responsibility, billed deductibles and reassigned amounts less what the patient paid,
    ''' kept between 0 and the balance.
    ''' </summary>
    Friend Function GetClaimPatPortion(ByVal IdClaim As Integer, ByVal IdPatient As Integer) As Decimal
        Dim Balance As Decimal = GetClaimBalance(IdClaim)
        If Balance <= 0 Then Return 0
        Dim rwPat As DataRow = PnaRow("select NOINSUR from PATIENT2 where ID=?", IdPatient)
        If rwPat IsNot Nothing AndAlso CBool(rwPat("NOINSUR")) Then Return Balance
        If PnaTable("select ID from PAYNADJ where IDCLAIMS=? and PNBTYPE=8", IdClaim).Rows.Count > 0 Then Return Balance

        Dim PatPort As Decimal = PnaSum("select AMOUNT from PAYNADJ where IDCLAIMS=? and PNBTYPE in (6,10)", IdClaim) _
            - PnaSum("select AMOUNT from PAYNADJ where IDCLAIMS=? and PNBTYPE in (1,5,9) and PNBTYPE2=3", IdClaim)
        If PatPort < 0 Then PatPort = 0
        If PatPort > Balance Then PatPort = Balance
        Return PatPort
    End Function

    Friend Sub SaveClaimBalances(ByVal IdClaim As Integer, ByVal Balance As Decimal, ByVal PatPort As Decimal)
        PnaExecute("update CLAIMS set BALANCE=?, PATPORT=? where ID=?", Balance, PatPort, IdClaim)
    End Sub

    ''' <summary>
    ''' A claim is paid when nothing is left of its balance.
    ''' </summary>
    Friend Sub UpdateClaimPaidFlag(ByVal IdClaim As Integer)
        PnaExecute("update CLAIMS set PAID=? where ID=?", GetClaimBalance(IdClaim) <= 0, IdClaim)
    End Sub

    ''' <summary>
    ''' PATIENT2.BALANCE is the sum of the patient's claim balances.
    ''' </summary>
    Friend Sub UpdatePatientBalance(ByVal IdPatient As Integer)
        Dim Balance As Decimal = PnaSum("select BALANCE as AMOUNT from CLAIMS where IDPATIENT=?", IdPatient)
        PnaExecute("update PATIENT2 set BALANCE=? where ID=?", Balance, IdPatient)
    End Sub

    ''' <summary>
    ''' The patient portions of the patient's open claims.
    ''' </summary>
    Friend Function GetPatPortionPatient(ByVal IdPatient As Integer) As Decimal
        Return PnaSum("select PATPORT as AMOUNT from CLAIMS where IDPATIENT=? and BALANCE<>0 and not PAID", IdPatient)
    End Function

    ''' <summary>
    ''' Sets the claim's billed (PNBTYPE 2), paid (1, 5, 9) and adjusted (3) flags per payer,
    ''' its reassigned (8) and patient responsibility (10) flags, and ISPAYNREC when it has any
    ''' payment or adjustment row.
    ''' </summary>
    Friend Sub CalcClaimPaynAdjFlags(ByVal IdClaim As Integer)
        Dim dt As DataTable = PnaTable("select PNBTYPE, PNBTYPE2 from PAYNADJ where IDCLAIMS=?", IdClaim)
        Dim aBill(7), aPaid(7), aAdj(7) As Boolean
        Dim IsReass, IsResp, IsPaynRec As Boolean
        Dim nType, nPayer As Integer
        For Each rw As DataRow In dt.Rows
            nType = CInt(rw("PNBTYPE"))
            nPayer = CInt(rw("PNBTYPE2"))
            If nPayer < 0 OrElse nPayer > 7 Then nPayer = 0
            Select Case nType
                Case CN_BILLED_2 : aBill(nPayer) = True
                Case CN_PAYMENT_1, CN_COPAY_5, CN_DEDUCTIBLE_PAYMENT_9 : aPaid(nPayer) = True : IsPaynRec = True
                Case CN_ADJUSTMENTS_3 : aAdj(nPayer) = True : IsPaynRec = True
                Case CN_REFUND_4, CN_DEDUCTIBLE_BILLED_6 : IsPaynRec = True
                Case CN_REASSIGN_8 : IsReass = True
                Case CN_PAT_RESPONSIBILITY_10 : IsResp = True
            End Select
        Next
        PnaExecute("update CLAIMS set ISPRIBILL=?, ISSECBILL=?, ISTERBILL=?, ISINDBILL=?, ISPATBILL=?, ISLAWBILL=?, " & _
            "ISPRIPAID=?, ISSECPAID=?, ISTERPAID=?, ISINDPAID=?, ISPATPAID=?, ISLAWPAID=?, " & _
            "ISPRIADJ=?, ISSECADJ=?, ISTERADJ=?, ISINDADJ=?, ISPATREASS=?, ISPATRESP=?, ISPAYNREC=? where ID=?", _
            aBill(CN_PRIMARY_1), aBill(CN_SECONDARY_2), aBill(CN_TERTIARY_6), aBill(CN_INDEPENDENT_7), aBill(CN_PATIENT_3), aBill(CN_LAWYER_4), _
            aPaid(CN_PRIMARY_1), aPaid(CN_SECONDARY_2), aPaid(CN_TERTIARY_6), aPaid(CN_INDEPENDENT_7), aPaid(CN_PATIENT_3), aPaid(CN_LAWYER_4), _
            aAdj(CN_PRIMARY_1), aAdj(CN_SECONDARY_2), aAdj(CN_TERTIARY_6), aAdj(CN_INDEPENDENT_7), IsReass, IsResp, IsPaynRec, IdClaim)
    End Sub

    ''' <summary>
    ''' STATSHOW keeps a claim on the statements list (Statements, FrStatements).
    ''' </summary>
    Friend Sub SetClaimsStatShow(ByVal IdClaim As Integer, ByVal IsShow As Boolean)
        PnaExecute("update CLAIMS set STATSHOW=? where ID=?", IsShow, IdClaim)
    End Sub

    ''' <summary>
    ''' Records that each claim was billed to the payer on dDate: a Billed (PNBTYPE 2) row for
    ''' the rest of the claim, its current balance, which changes no balance. Ids of 0 are
    ''' skipped. The claim's flags are recalculated.
    ''' </summary>
    Friend Sub AddBillSentRest(ByVal IdClaims() As Integer, ByVal dDate As Date, ByVal nPayer As Integer)
        For Each IdClaim As Integer In IdClaims
            If IdClaim <= 0 Then Continue For
            Dim rw As DataRow = PnaRow("select IDPATIENT, BALANCE from CLAIMS where ID=?", IdClaim)
            If rw Is Nothing Then Continue For
            Dim rwNew As DataRow = PaynAdj.GetRowAddById(0)
            rwNew("IDCLAIMS") = IdClaim
            rwNew("IDPATIENT") = CInt(rw("IDPATIENT"))
            rwNew("PNBTYPE") = CN_BILLED_2
            rwNew("PNBTYPE2") = nPayer
            rwNew("PNBDATE") = dDate.Date
            rwNew("AMOUNT") = CDec(rw("BALANCE"))
            rwNew("REFUND") = False
            PaynAdj.SaveRowById(rwNew, 0)
            CalcClaimPaynAdjFlags(IdClaim)
        Next
    End Sub

    Friend Function GetIdCoPayPaynAdj(ByVal IdPaynAdj As Integer) As Integer
        Dim rw As DataRow = PnaRow("select IDCOPAY from PAYNADJ where ID=?", IdPaynAdj)
        If rw Is Nothing Then Return 0
        Return CInt(rw("IDCOPAY"))
    End Function

#End Region

#Region " Co-pays "

    ''' <summary>
    ''' A co-pay's balance is its amount less what payments took from it (COPAYAMO) and its
    ''' refund.
    ''' </summary>
    Friend Sub UpdateCoPayBalance(ByVal IdCoPay As Integer)
        If IdCoPay <= 0 Then Return
        Dim rw As DataRow = PnaRow("select AMOUNT, REFUND from COPAY where ID=?", IdCoPay)
        If rw Is Nothing Then Return
        Dim Balance As Decimal = CDec(rw("AMOUNT")) - CDec(rw("REFUND")) _
            - PnaSum("select COPAYAMO as AMOUNT from PAYNADJ where IDCOPAY=?", IdCoPay)
        PnaExecute("update COPAY set BALANCE=? where ID=?", Balance, IdCoPay)
    End Sub

    ''' <summary>
    ''' The patient's unused co-pay credit.
    ''' </summary>
    Friend Function GetPatientCopay(ByVal IdPatient As Integer) As Decimal
        Return PnaSum("select BALANCE as AMOUNT from COPAY where IDPATIENT=?", IdPatient)
    End Function

    ''' <summary>
    ''' The date of the patient's latest co-pay that still has credit.
    ''' </summary>
    Friend Function GetPatientCopayLastDate(ByVal IdPatient As Integer) As Date
        Dim LastDate As Date = EMPTYDATE
        For Each rw As DataRow In PnaTable("select DATE from COPAY where IDPATIENT=? and BALANCE<>0", IdPatient).Rows
            If CDate(rw("DATE")) > LastDate Then LastDate = CDate(rw("DATE"))
        Next
        Return LastDate
    End Function

#End Region

#Region " Report sums "

    Friend Function GetClaimAdjustment(ByVal IdClaim As Integer) As Decimal
        Return PnaSum("select AMOUNT from PAYNADJ where IDCLAIMS=? and PNBTYPE=3", IdClaim)
    End Function

    ''' <summary>
    ''' The date of the claim's latest payment (PNBTYPE 1, 5 or 9), or 1/1/1900 when it has none.
    ''' </summary>
    Friend Function GetClaimPaymentsDateLatest(ByVal IdClaim As Integer) As Date
        Dim LastDate As Date = EMPTYDATE
        For Each rw As DataRow In PnaTable("select PNBDATE from PAYNADJ where IDCLAIMS=? and PNBTYPE in (1,5,9)", IdClaim).Rows
            If CDate(rw("PNBDATE")) > LastDate Then LastDate = CDate(rw("PNBDATE"))
        Next
        Return LastDate
    End Function

    ''' <summary>
    ''' The claim's time units plus the units of its service lines.
    ''' </summary>
    Friend Function GetClaimSumUnits(ByVal IdClaim As Integer) As Decimal
        Dim rw As DataRow = PnaRow("select MININUNITS from CLAIMS where ID=?", IdClaim)
        If rw Is Nothing Then Return 0
        Return CDec(rw("MININUNITS")) + PnaSum("select UNITSDAYS as AMOUNT from TRANSACT where IDCLAIMS=?", IdClaim)
    End Function

    ''' <summary>
    ''' The procedure codes of the claim's service lines, in line order, as "A1, B2".
    ''' </summary>
    Friend Function GetClaimProcsList(ByVal IdClaim As Integer) As String
        Dim sList As String = ""
        For Each rw As DataRow In PnaTable("select PROCCODE.CODE from TRANSACT join PROCCODE on PROCCODE.ID=TRANSACT.IDPROCCODE " & _
                                           "where TRANSACT.IDCLAIMS=? order by TRANSACT.ID", IdClaim).Rows
            If sList.Length > 0 Then sList &= ", "
            sList &= CStr(rw("CODE")).Trim
        Next
        Return sList
    End Function

    ''' <summary>
    ''' The claim's diagnosis codes (IDDIAGNOS1 to 6) that are set, as "A1, B2".
    ''' </summary>
    Friend Function GetClaimDiagCodesList(ByVal IdClaim As Integer) As String
        Dim rw As DataRow = PnaRow("select IDDIAGNOS1, IDDIAGNOS2, IDDIAGNOS3, IDDIAGNOS4, IDDIAGNOS5, IDDIAGNOS6 from CLAIMS where ID=?", IdClaim)
        If rw Is Nothing Then Return ""
        Dim sList As String = ""
        Dim sCode As String
        For i As Integer = 0 To 5
            If CInt(rw(i)) <= 0 Then Continue For
            sCode = Diagnos.GetCodeById(CInt(rw(i))).Trim
            If sCode = "" Then Continue For
            If sList.Length > 0 Then sList &= ", "
            sList &= sCode
        Next
        Return sList
    End Function

    ''' <summary>
    ''' The charges of the provider's claims dated (DOS) in that month whose patient has the
    ''' insurer in an active slot, as RptInsurance matches its payments.
    ''' </summary>
    Friend Function GetInsuranceChargesForMonth(ByVal IdInsur As Integer, ByVal IdProvider As Integer, ByVal nYear As Integer, ByVal nMonth As Integer) As Decimal
        Dim dFrom As New Date(nYear, nMonth, 1)
        Return PnaSum("select CLAIMS.TOTALCHARG as AMOUNT from CLAIMS where CLAIMS.IDRENDPROV=? and CLAIMS.DOS between ? and ? " & _
            "and CLAIMS.IDPATIENT in (select IDPATIENT from INSURDETAILS where ISACTIVE and IDINSUR=? " & _
            "and INSTYPE in ('Primary','Secondary','Tertiary','Independent'))", IdProvider, dFrom, dFrom.AddMonths(1).AddDays(-1), IdInsur)
    End Function

    ''' <summary>
    ''' The list with the one facility, ready for the report totals.
    ''' </summary>
    Friend Function GetFacility(ByVal IdFacility As Integer) As arFacilities
        Dim Facilities As New arFacilities
        Dim rw As DataRow = PnaRow("select ID, CODE, FACILITY from FACILITY where ID=?", IdFacility)
        If rw IsNot Nothing Then Facilities.AddFacility(CInt(rw("ID")), CStr(rw("CODE")), CStr(rw("FACILITY")))
        Facilities.SumFin = New drFin
        Facilities.SumFinYTD = New drFin
        Return Facilities
    End Function

    ''' <summary>
    ''' Every facility, by code.
    ''' </summary>
    Friend Function GetFacilities() As arFacilities
        Dim Facilities As New arFacilities
        For Each rw As DataRow In PnaTable("select ID, CODE, FACILITY from FACILITY order by CODE").Rows
            Facilities.AddFacility(CInt(rw("ID")), CStr(rw("CODE")), CStr(rw("FACILITY")))
        Next
        Facilities.SumFin = New drFin
        Facilities.SumFinYTD = New drFin
        Return Facilities
    End Function

#End Region

#Region " Parameterized commands "

    ''' <summary>
    ''' Runs a select whose values are OleDb parameters in the order of the ? marks.
    ''' </summary>
    Friend Function PnaTable(ByVal sSQL As String, ByVal ParamArray aValues() As Object) As DataTable
        Dim oCmd As New OleDb.OleDbCommand(sSQL, GetConnection())
        For i As Integer = 0 To aValues.Length - 1
            oCmd.Parameters.AddWithValue("@P" & (i + 1).ToString, aValues(i))
        Next
        Dim oDA As New OleDb.OleDbDataAdapter(oCmd)
        Dim ds As New DataSet
        oDA.Fill(ds)
        Return ds.Tables(0)
    End Function

    Private Function PnaRow(ByVal sSQL As String, ByVal ParamArray aValues() As Object) As DataRow
        Dim dt As DataTable = PnaTable(sSQL, aValues)
        If dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)
    End Function

    ''' <summary>
    ''' The sum of the AMOUNT column of the rows selected.
    ''' </summary>
    Private Function PnaSum(ByVal sSQL As String, ByVal ParamArray aValues() As Object) As Decimal
        Dim nSum As Decimal = 0
        For Each rw As DataRow In PnaTable(sSQL, aValues).Rows
            If Not TypeOf rw("AMOUNT") Is DBNull Then nSum += CDec(rw("AMOUNT"))
        Next
        Return nSum
    End Function

    Private Sub PnaExecute(ByVal sSQL As String, ByVal ParamArray aValues() As Object)
        Dim oCmd As New OleDb.OleDbCommand(sSQL, GetConnection())
        For i As Integer = 0 To aValues.Length - 1
            oCmd.Parameters.AddWithValue("@P" & (i + 1).ToString, aValues(i))
        Next
        oCmd.ExecuteNonQuery()
    End Sub

#End Region

End Class
