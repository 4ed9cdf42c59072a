Imports System.ComponentModel

''' <summary>
''' Report source for RptTransactions with four tables: CAPTION (0), TOTALS (1), YTD (2) and DATA
''' (3). One LoadData call fills them for one provider, patient group or facility, and also fills
''' that entry's Fin and FinYTD, which the summary pages add up.
''' </summary>
<DesignerCategory("code")> _
Public Class RptTransactionsData
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        Me.CreateTables()
    End Sub

#Region " Load Data "

    ''' <summary>
    ''' Only the argument that matches oParams.ReportSelectBy is read; the other two are Nothing.
    ''' Claims are chosen by FILEDATE or DOS (IsFileDate); their payments and adjustments by
    ''' PNBDATE or by the claim's DOS, as the months variant does. Returns False when a single
    ''' selection has nothing in the range, after telling the user.
    ''' </summary>
    Public Function LoadData(ByRef oParams As RptTransactions.RptParams, ByVal Provider As arProviders.drProvider, ByVal Group As arPatGroups.drPatGroup, ByVal Facility As arFacilities.drFacility) As Boolean

        Dim sWhere As String
        Dim nId As Integer
        Dim sTitle As String
        Dim IsAll As Boolean
        Dim oFin As New drFin
        Dim oFinYTD As New drFin

        Select Case oParams.ReportSelectBy
            Case Reports.ReportSelectBy.Providers
                sWhere = "CLAIMS.IDRENDPROV=?"
                nId = Provider.Id
                IsAll = oParams.IsAllProviders
                If Provider.MiddleName.Length > 0 Then
                    sTitle = Provider.FirstName & " " & Provider.MiddleName & " " & Provider.LastName & " " & Provider.Title
                Else
                    sTitle = Provider.FirstName & " " & Provider.LastName & " " & Provider.Title
                End If
            Case Reports.ReportSelectBy.PatGroups
                sWhere = "PATIENT2.IDPATGROUP=?"
                nId = Group.Id
                IsAll = oParams.IsAllPatGroups
                sTitle = Group.FullName
            Case Else
                sWhere = "CLAIMS.IDFACILITY=?"
                nId = Facility.Id
                IsAll = oParams.IsAllFacilities
                sTitle = Facility.FullName
        End Select

        Try
            Dim dtClaims As DataTable = GetClaims(sWhere, nId, oParams.IsFileDate, oParams.ReportFrom, oParams.ReportTo)
            Dim dtPays As DataTable = GetPayments(sWhere, nId, oParams.IsFileDate, oParams.ReportFrom, oParams.ReportTo)

            If Not IsAll AndAlso dtClaims.Rows.Count = 0 AndAlso dtPays.Rows.Count = 0 Then
                Main.WaitDelete()
                MsgBox("There is no data to print for: " & sTitle.Trim, MsgBoxStyle.OkOnly, Main.C_MED)
                Return False
            End If

            Dim dvIns As DataView = Main.DM.GetData("select ID, CODE, NAME from INSUR")
            Dim tmp As DataTable = Me.Tables("DATA").Clone

            AddClaims(dtClaims, dvIns, tmp, oFin)
            AddPayments(dtPays, dvIns, tmp, oFin, oParams.ReportSelectBy = Reports.ReportSelectBy.Providers)

            ' Charges and payments come in date order, a claim before the transactions of the
            ' same day.
            Dim rw As DataRow
            For Each rw In tmp.Select("", "FILEDATE, PATIENT, SORTORD")
                Me.Tables("DATA").ImportRow(rw)
            Next

            ' Year to date runs from January 1 of the report's end year through its end date.
            Dim dYearFrom As New Date(oParams.ReportTo.Year, 1, 1)
            AddClaims(GetClaims(sWhere, nId, oParams.IsFileDate, dYearFrom, oParams.ReportTo), dvIns, Nothing, oFinYTD)
            AddPayments(GetPayments(sWhere, nId, oParams.IsFileDate, dYearFrom, oParams.ReportTo), dvIns, Nothing, oFinYTD, False)

        Catch ex As System.Exception
            Main.WaitDelete()
            MsgBox(ex.ToString)
            Return False
        End Try

        Select Case oParams.ReportSelectBy
            Case Reports.ReportSelectBy.Providers
                Provider.Fin = oFin : Provider.FinYTD = oFinYTD
            Case Reports.ReportSelectBy.PatGroups
                Group.Fin = oFin : Group.FinYTD = oFinYTD
            Case Else
                Facility.Fin = oFin : Facility.FinYTD = oFinYTD
        End Select

        ' The dates line also heads the summary page of an all-entries run.
        oParams.RptTitleDates = oParams.ReportFrom.ToString("MM/dd/yyyy") & " - " & oParams.ReportTo.ToString("MM/dd/yyyy")

        Dim rowCaption As DataRow = Me.Tables("CAPTION").NewRow
        rowCaption("COMPANY") = Main.SI.Company
        rowCaption("TITLE") = "Transactions"
        rowCaption("SUBTITLE1") = oParams.RptTitleDates
        rowCaption("SUBTITLE2") = sTitle.Trim
        rowCaption("ID") = 1
        Me.Tables("CAPTION").Rows.Add(rowCaption)

        Me.Tables("TOTALS").Rows.Add(GetTotalsRow(Me.Tables("TOTALS"), oFin))
        Me.Tables("YTD").Rows.Add(GetTotalsRow(Me.Tables("YTD"), oFinYTD))

        Return True
    End Function

    ''' <summary>
    ''' One row per claim: its charge, units, balance and the sales tax of its taxed lines.
    ''' </summary>
    Private Function GetClaims(ByVal sWhere As String, ByVal nId As Integer, ByVal IsFileDate As Boolean, ByVal dFrom As Date, ByVal dTo As Date) As DataTable
        Dim sDate As String
        If IsFileDate Then sDate = "CLAIMS.FILEDATE" Else sDate = "CLAIMS.DOS"
        Return GetDataParams("select CLAIMS.ID, CLAIMS.FILEDATE, CLAIMS.DOS, CLAIMS.TOTALCHARG, CLAIMS.BALANCE, CLAIMS.MININUNITS, " & _
            "CLAIMS.IDINSUR, PATIENT1.PAN, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME " & _
            "from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
            "where " & sWhere & " and " & sDate & " between ? and ?", nId, dFrom.Date, dTo.Date)
    End Function

    Private Function GetPayments(ByVal sWhere As String, ByVal nId As Integer, ByVal IsFileDate As Boolean, ByVal dFrom As Date, ByVal dTo As Date) As DataTable
        Dim sDate As String
        If IsFileDate Then sDate = "PAYNADJ.PNBDATE" Else sDate = "CLAIMS.DOS"
        Return GetDataParams("select PAYNADJ.ID, PAYNADJ.PNBDATE, PAYNADJ.PNBTYPE, PAYNADJ.PNBTYPE2, PAYNADJ.IDPMTYPE, " & _
            "PAYNADJ.IDCOPAY, PAYNADJ.COPAYAMO, PAYNADJ.AMOUNT, CLAIMS.DOS, PATIENT1.PAN, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, " & _
            "PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, TINS.IDINSUR AS TIIDINSUR, IINS.IDINSUR AS IIIDINSUR " & _
            "from PAYNADJ join CLAIMS on CLAIMS.ID=PAYNADJ.IDCLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
            "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
            "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " & _
            "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
            "left join INSURDETAILS TINS on PATIENT2.ID=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE " & _
            "left join INSURDETAILS IINS on PATIENT2.ID=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.ISACTIVE " & _
            "where " & sWhere & " and " & sDate & " between ? and ?", nId, dFrom.Date, dTo.Date)
    End Function

    ''' <summary>
    ''' Adds each claim's charge and balance into oFin, and a "Charge" row into tmp when tmp is
    ''' given. Units are the claim's time units plus its lines' units.
    ''' </summary>
    Private Sub AddClaims(ByVal dtClaims As DataTable, ByVal dvIns As DataView, ByVal tmp As DataTable, ByVal oFin As drFin)
        Dim rw, rwNew As DataRow
        For Each rw In dtClaims.Rows
            Dim nUnits As Decimal = CDec(rw("MININUNITS"))
            Dim dtLines As DataTable = GetDataParams("select TRANSACT.UNITSDAYS, TRANSACT.UNITSCHARG, PROCCODE.ISTAX, PROCCODE.TAX " & _
                "from TRANSACT join PROCCODE on PROCCODE.ID=TRANSACT.IDPROCCODE where TRANSACT.IDCLAIMS=?", CInt(rw("ID")))
            Dim rwLine As DataRow
            For Each rwLine In dtLines.Rows
                nUnits += CDec(rwLine("UNITSDAYS"))
                ' TAX is a percent already included in the charge, as in the Sales Tax report.
                If CBool(rwLine("ISTAX")) AndAlso CDec(rwLine("TAX")) <> 0 Then
                    oFin.SalesTax += CDec(rwLine("UNITSCHARG")) - CDec(rwLine("UNITSCHARG")) / (1 + CDec(rwLine("TAX")) / 100)
                End If
            Next

            oFin.TotalCharge += CDec(rw("TOTALCHARG"))
            oFin.Balance += CDec(rw("BALANCE"))
            oFin.Units += nUnits
            oFin.ClaimsCount += 1

            If tmp Is Nothing Then Continue For
            rwNew = tmp.NewRow
            rwNew("ID") = 1
            rwNew("SORTORD") = 0
            rwNew("FILEDATE") = CDate(rw("FILEDATE"))
            rwNew("PAN") = CStr(rw("PAN")).Trim
            rwNew("PATIENT") = CStr(rw("LASTNAME")).Trim & ", " & CStr(rw("FIRSTNAME")).Trim
            rwNew("DOS") = CDate(rw("DOS")).ToString("MM/dd/yy")
            rwNew("TRANSACTION") = "Charge"
            If CInt(rw("IDINSUR")) > 0 Then
                rwNew("INSURANCEID") = GetInsCode(dvIns, CInt(rw("IDINSUR")))
            Else
                rwNew("INSURANCEID") = "Patient"
            End If
            rwNew("TOTALCHARG") = GetMoneyString(CDec(rw("TOTALCHARG")))
            rwNew("UNITS") = nUnits.ToString("#0.##")
            rwNew("PAID") = ""
            rwNew("ADJUSTMENT") = ""
            rwNew("REFUND") = ""
            rwNew("BALANCE") = GetMoneyString(CDec(rw("BALANCE")))
            tmp.Rows.Add(rwNew)
        Next
    End Sub

    ''' <summary>
    ''' Adds the payments and adjustments into oFin by PNBTYPE, the way RptTransactMonths counts
    ''' them, and one row each into tmp when tmp is given. Documents add nothing and get no row.
    ''' </summary>
    Private Sub AddPayments(ByVal dtPays As DataTable, ByVal dvIns As DataView, ByVal tmp As DataTable, ByVal oFin As drFin, ByVal IsProvider As Boolean)
        Dim rw, rwNew As DataRow
        Dim nAmount As Decimal
        Dim nType As Integer
        Dim sTransaction As String
        For Each rw In dtPays.Rows
            nAmount = CDec(rw("AMOUNT"))
            nType = CInt(rw("PNBTYPE"))
            Select Case nType
                Case CN_PAYMENT_1, CN_DEDUCTIBLE_PAYMENT_9
                    oFin.Paid += nAmount
                    Select Case CInt(rw("IDPMTYPE"))
                        Case CN_CASH_1 : oFin.PaidPMCash += nAmount
                        Case CN_CHECK_2 : oFin.PaidPMCheck += nAmount
                        Case CN_CREDITCARD_3 : oFin.PaidPMCreditCard += nAmount
                        Case Else : oFin.PaidPMAnother += nAmount
                    End Select
                Case CN_ADJUSTMENTS_3
                    oFin.Adjustment += nAmount
                Case CN_REFUND_4
                    ' Refunds are stored negative; the Refund line shows them positive.
                    oFin.Refund -= nAmount
                Case CN_COPAY_5
                    oFin.Paid += nAmount
                    oFin.PaidCredit += nAmount
                Case CN_DEDUCTIBLE_BILLED_6
                    oFin.Paid += nAmount
                    oFin.PaidDeductible += nAmount
                Case CN_REASSIGN_8
                    oFin.Paid += nAmount
            End Select
            ' The part of a payment taken from the patient's co-pay credit.
            If CInt(rw("IDCOPAY")) > 0 Then oFin.PaidCredit2 += CDec(rw("COPAYAMO"))
            oFin.PaidRefund = oFin.Paid - oFin.Refund

            If tmp Is Nothing OrElse nType = CN_DOCUMENT_7 Then Continue For
            sTransaction = GetTransactionName(nType)
            rwNew = tmp.NewRow
            rwNew("ID") = 1
            rwNew("SORTORD") = 1
            rwNew("FILEDATE") = CDate(rw("PNBDATE"))
            rwNew("PAN") = CStr(rw("PAN")).Trim
            rwNew("PATIENT") = CStr(rw("LASTNAME")).Trim & ", " & CStr(rw("FIRSTNAME")).Trim
            rwNew("DOS") = CDate(rw("DOS")).ToString("MM/dd/yy")
            rwNew("TRANSACTION") = sTransaction
            rwNew("INSURANCEID") = GetPayerCode(rw, dvIns)
            rwNew("TOTALCHARG") = ""
            rwNew("UNITS") = ""
            rwNew("PAID") = ""
            rwNew("ADJUSTMENT") = ""
            rwNew("REFUND") = ""
            rwNew("BALANCE") = ""
            Select Case nType
                Case CN_PAYMENT_1, CN_COPAY_5, CN_DEDUCTIBLE_BILLED_6, CN_REASSIGN_8, CN_DEDUCTIBLE_PAYMENT_9
                    rwNew("PAID") = GetMoneyString(nAmount)
                Case CN_ADJUSTMENTS_3
                    rwNew("ADJUSTMENT") = GetMoneyString(nAmount)
                Case CN_REFUND_4
                    rwNew("REFUND") = GetMoneyString(-nAmount)
            End Select
            tmp.Rows.Add(rwNew)
        Next
    End Sub

    Private Function GetTotalsRow(ByVal tbl As DataTable, ByVal oFin As drFin) As DataRow
        Dim rw As DataRow = tbl.NewRow
        rw("ID") = 1
        rw("TOTALCHARG") = oFin.TotalCharge
        rw("PAID") = oFin.Paid
        rw("PAIDCOPAY") = oFin.PaidCredit
        rw("PAIDCREDIT") = oFin.PaidCredit2
        rw("PAIDDEDUCTIBLE") = oFin.PaidDeductible
        rw("ADJUSTMENT") = oFin.Adjustment
        rw("REFUND") = oFin.Refund
        rw("PAIDREFUND") = oFin.PaidRefund
        rw("BALANCE") = GetMoneyString(oFin.Balance)
        Return rw
    End Function

#End Region

#Region " Helpers "

    ''' <summary>
    ''' Runs a select whose values are passed as OleDb parameters, in the order of the ? marks.
    ''' </summary>
    Private Function GetDataParams(ByVal sSQL As String, ByVal ParamArray aValues() As Object) As DataTable
        Dim oCmd As New OleDb.OleDbCommand(sSQL, Main.DM.GetConnection())
        Dim i As Integer
        For i = 0 To aValues.Length - 1
            oCmd.Parameters.AddWithValue("@P" & (i + 1).ToString, aValues(i))
        Next
        Dim oDA As New OleDb.OleDbDataAdapter(oCmd)
        Dim ds As New DataSet
        oDA.Fill(ds)
        Return ds.Tables(0)
    End Function

    Private Function GetInsCode(ByVal dvIns As DataView, ByVal nId As Integer) As String
        Dim rw As DataRowView
        For Each rw In dvIns
            If CInt(rw("ID")) = nId Then Return CStr(rw("CODE")).Trim
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The code of the insurer in the patient's active slot that PNBTYPE2 names, or the payer's
    ''' kind for the patient, a lawyer or an unknown slot.
    ''' </summary>
    Private Function GetPayerCode(ByVal rw As DataRow, ByVal dvIns As DataView) As String
        Dim sCol As String
        Select Case CInt(rw("PNBTYPE2"))
            Case CN_PRIMARY_1 : sCol = "PIIDINSUR"
            Case CN_SECONDARY_2 : sCol = "SIIDINSUR"
            Case CN_TERTIARY_6 : sCol = "TIIDINSUR"
            Case CN_INDEPENDENT_7 : sCol = "IIIDINSUR"
            Case CN_PATIENT_3 : Return "Patient"
            Case CN_LAWYER_4 : Return "Lawyer"
            Case Else : Return ""
        End Select
        If TypeOf rw(sCol) Is DBNull Then Return ""
        Return GetInsCode(dvIns, CInt(rw(sCol)))
    End Function

    Private Function GetTransactionName(ByVal nType As Integer) As String
        Select Case nType
            Case CN_PAYMENT_1 : Return "Payment"
            Case CN_BILLED_2 : Return "Billed"
            Case CN_ADJUSTMENTS_3 : Return "Adjustments"
            Case CN_REFUND_4 : Return "Refund"
            Case CN_COPAY_5 : Return "Co-Pay"
            Case CN_DEDUCTIBLE_BILLED_6 : Return "Deduc-Bill"
            Case CN_DOCUMENT_7 : Return "Document"
            Case CN_REASSIGN_8 : Return "Reassign"
            Case CN_DEDUCTIBLE_PAYMENT_9 : Return "Deduc-Pay"
            Case CN_PAT_RESPONSIBILITY_10 : Return "Pat Response"
            Case Else : Return "?"
        End Select
    End Function

#End Region

#Region " Create Tables "

    Private Sub CreateTables()
        Dim tbl As New DataTable("CAPTION")
        tbl.Columns.Add("ID")
        tbl.Columns.Add("COMPANY")
        tbl.Columns.Add("TITLE")
        tbl.Columns.Add("SUBTITLE1")
        tbl.Columns.Add("SUBTITLE2")
        Me.Tables.Add(tbl)

        ' The money columns of both totals tables are Decimal; the print code formats them.
        Dim sName As String
        For Each sName In New String() {"TOTALS", "YTD"}
            tbl = New DataTable(sName)
            tbl.Columns.Add("ID")
            tbl.Columns.Add("TOTALCHARG", GetType(Decimal))
            tbl.Columns.Add("PAID", GetType(Decimal))
            tbl.Columns.Add("PAIDCOPAY", GetType(Decimal))
            tbl.Columns.Add("PAIDCREDIT", GetType(Decimal))
            tbl.Columns.Add("PAIDDEDUCTIBLE", GetType(Decimal))
            tbl.Columns.Add("ADJUSTMENT", GetType(Decimal))
            tbl.Columns.Add("REFUND", GetType(Decimal))
            tbl.Columns.Add("PAIDREFUND", GetType(Decimal))
            tbl.Columns.Add("BALANCE")
            Me.Tables.Add(tbl)
        Next

        ' Detail amounts are display strings; FILEDATE stays a date for sorting and printing.
        tbl = New DataTable("DATA")
        tbl.Columns.Add("ID")
        tbl.Columns.Add("SORTORD", GetType(Integer))
        tbl.Columns.Add("FILEDATE", GetType(Date))
        tbl.Columns.Add("PAN")
        tbl.Columns.Add("PATIENT")
        tbl.Columns.Add("DOS")
        tbl.Columns.Add("TRANSACTION")
        tbl.Columns.Add("INSURANCEID")
        tbl.Columns.Add("TOTALCHARG")
        tbl.Columns.Add("UNITS")
        tbl.Columns.Add("PAID")
        tbl.Columns.Add("ADJUSTMENT")
        tbl.Columns.Add("REFUND")
        tbl.Columns.Add("BALANCE")
        Me.Tables.Add(tbl)
    End Sub

#End Region

End Class
