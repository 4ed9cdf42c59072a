Imports System.ComponentModel

''' <summary>
''' Report source for RptPayments with four tables: CAPTION (0), TOTALS (1), YTD (2) and DATA (3).
''' Each Load method fills them for one provider, patient group or facility from PAYNADJ, and
''' fills that entry's Fin and FinYTD, which the all-entries summary page adds up.
''' </summary>
<DesignerCategory("code")> _
Public Class RptPaymentsData
    Inherits DataSet

    ''' <summary>
    ''' CreateTables must run here, before any Load method, because LoadData and AddPayments look up
    ''' CAPTION, TOTALS, YTD and DATA by name.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.CreateTables()
    End Sub

#Region " Load Data "

    ''' <summary>
    ''' The title joins the name parts with single spaces and adds the middle name only when it is
    ''' non-empty. For example, "Ann", "", "Lee", "MD" gives "Ann Lee MD". The Trim in the call
    ''' removes the trailing space left when Title is empty. MiddleName must not be Nothing, since
    ''' its Length is read.
    ''' </summary>
    Public Function LoadProviderData(ByRef Params As RptPayments.RptParams, ByVal Provider As arProviders.drProvider) As Boolean
        Dim sTitle As String
        If Provider.MiddleName.Length > 0 Then
            sTitle = Provider.FirstName & " " & Provider.MiddleName & " " & Provider.LastName & " " & Provider.Title
        Else
            sTitle = Provider.FirstName & " " & Provider.LastName & " " & Provider.Title
        End If
        ' Fresh totals replace whatever the provider held from an earlier load, so period and
        ' year-to-date sums start at zero before LoadData adds into them.
        Provider.Fin = New drFin
        Provider.FinYTD = New drFin
        ' The filter holds exactly one ?, which is bound to Provider.Id. With IsAllProviders, a
        ' provider with no payments is not stopped and still gets a caption and zero totals.
        Return LoadData(Params, "CLAIMS.IDRENDPROV=?", Provider.Id, sTitle.Trim, Params.IsAllProviders, Provider.Fin, Provider.FinYTD)
    End Function

    Public Function LoadPatGroupData(ByRef Params As RptPayments.RptParams, ByVal Group As arPatGroups.drPatGroup) As Boolean
        Group.Fin = New drFin
        Group.FinYTD = New drFin
        ' The group filter works because both GetPayments and AddSalesTax always join PATIENT2 on
        ' the claim's patient.
        Return LoadData(Params, "PATIENT2.IDPATGROUP=?", Group.Id, Group.FullName, Params.IsAllPatGroups, Group.Fin, Group.FinYTD)
    End Function

    Public Function LoadFacilityData(ByRef Params As RptPayments.RptParams, ByVal Facility As arFacilities.drFacility) As Boolean
        Facility.Fin = New drFin
        Facility.FinYTD = New drFin
        ' The facility filter is on the claim, like the provider filter.
        Return LoadData(Params, "CLAIMS.IDFACILITY=?", Facility.Id, Facility.FullName, Params.IsAllFacilities, Facility.Fin, Facility.FinYTD)
    End Function

    ''' <summary>
    ''' Payments and adjustments belong to an entry through their claim. With IsFileDate they are
    ''' chosen by their own date PNBDATE, otherwise by the claim's date of service. Billed,
    ''' document and patient responsibility rows are not payments and are left out. Returns False
    ''' when a single selection has no rows in the range, after telling the user.
    ''' </summary>
    Private Function LoadData(ByVal Params As RptPayments.RptParams, ByVal sWhere As String, ByVal nId As Integer, ByVal sTitle As String, ByVal IsAll As Boolean, ByVal oFin As drFin, ByVal oFinYTD As drFin) As Boolean
        Try
            ' The period rows are fetched first, so an empty single selection is rejected before
            ' any other query runs.
            Dim dtPays As DataTable = GetPayments(sWhere, nId, Params.IsFileDate, Params.ReportFrom, Params.ReportTo)

            If Not IsAll AndAlso dtPays.Rows.Count = 0 Then
                ' The wait display is closed before the message box is shown, both here and in the
                ' Catch.
                Main.WaitDelete()
                MsgBox("There is no data to print for: " & sTitle, MsgBoxStyle.OkOnly, Main.C_MED)
                Return False
            End If

            ' The insurer and payment-type lookups are read once and shared by both AddPayments
            ' passes.
            Dim dvIns As DataView = Main.DM.GetData("select ID, CODE, NAME from INSUR")
            Dim dvPayType As DataView = Main.DM.GetData("select ID, NAME from PAYTYPE")

            ' Only the period pass gets the DATA table and so adds display rows. The year-to-date
            ' pass passes Nothing and only counts.
            AddPayments(dtPays, dvIns, dvPayType, Me.Tables("DATA"), oFin)
            ' The year-to-date range runs from January 1 of ReportTo's year to ReportTo, whatever
            ' ReportFrom is. If ReportFrom lies in an earlier year, this range is shorter than the
            ' period.
            AddPayments(GetPayments(sWhere, nId, Params.IsFileDate, New Date(Params.ReportTo.Year, 1, 1), Params.ReportTo), dvIns, dvPayType, Nothing, oFinYTD)
            ' Sales tax uses the same ranges but selects claims by CLAIMS.FILEDATE rather than
            ' PNBDATE when IsFileDate is set.
            AddSalesTax(sWhere, nId, Params.IsFileDate, Params.ReportFrom, Params.ReportTo, oFin)
            AddSalesTax(sWhere, nId, Params.IsFileDate, New Date(Params.ReportTo.Year, 1, 1), Params.ReportTo, oFinYTD)
        Catch ex As System.Exception
            Main.WaitDelete()
            MsgBox(ex.ToString)
            Return False
        End Try

        Dim rowCaption As DataRow = Me.Tables("CAPTION").NewRow
        rowCaption("ID") = 1
        rowCaption("COMPANY") = Main.SI.Company
        rowCaption("TITLE") = "Payments and Adjustments"
        ' The subtitle shows only the period. The year-to-date range is not printed here.
        rowCaption("SUBTITLE1") = Params.ReportFrom.ToString("MM/dd/yyyy") & " - " & Params.ReportTo.ToString("MM/dd/yyyy")
        rowCaption("SUBTITLE2") = sTitle
        Me.Tables("CAPTION").Rows.Add(rowCaption)

        ' The period totals are printed as stored, so they go in as money strings; the year to
        ' date totals are formatted by the print code.
        Dim rw As DataRow = Me.Tables("TOTALS").NewRow
        rw("ID") = 1
        ' PAIDCOPAY is fed from PaidCredit, the CN_COPAY_5 sum, and PAIDCREDIT from PaidCredit2,
        ' the co-pay credit used. SalesTax, PaidRefund and the payment-method sums stay in oFin
        ' only.
        rw("PAID") = GetMoneyString(oFin.Paid)
        rw("PAIDCOPAY") = GetMoneyString(oFin.PaidCredit)
        rw("PAIDCREDIT") = GetMoneyString(oFin.PaidCredit2)
        rw("PAIDDEDUCTIBLE") = GetMoneyString(oFin.PaidDeductible)
        rw("ADJUSTMENT") = GetMoneyString(oFin.Adjustment)
        rw("REFUND") = GetMoneyString(oFin.Refund)
        Me.Tables("TOTALS").Rows.Add(rw)

        rw = Me.Tables("YTD").NewRow
        rw("ID") = 1
        ' These are stored as Decimal, matching the typed columns that CreateTables gives YTD.
        rw("PAID") = oFinYTD.Paid
        rw("PAIDCOPAY") = oFinYTD.PaidCredit
        rw("PAIDCREDIT") = oFinYTD.PaidCredit2
        rw("PAIDDEDUCTIBLE") = oFinYTD.PaidDeductible
        rw("ADJUSTMENT") = oFinYTD.Adjustment
        rw("REFUND") = oFinYTD.Refund
        Me.Tables("YTD").Rows.Add(rw)

        Return True
    End Function

    ''' <summary>
    ''' The date column is PNBDATE when IsFileDate is set, otherwise the claim's DOS. BETWEEN
    ''' includes both ends, and .Date drops any time from the bounds. sWhere must hold exactly one
    ''' ?, because the parameters bind by position: nId first, then dFrom and dTo.
    ''' </summary>
    Private Function GetPayments(ByVal sWhere As String, ByVal nId As Integer, ByVal IsFileDate As Boolean, ByVal dFrom As Date, ByVal dTo As Date) As DataTable
        Dim sDate As String
        If IsFileDate Then sDate = "PAYNADJ.PNBDATE" Else sDate = "CLAIMS.DOS"
        ' The four INSURDETAILS left joins return each active slot's insurer id, or null, for
        ' GetPayerName. The sort by PNBDATE and then patient name sets the order of the DATA rows.
        Return GetDataParams("select PAYNADJ.ID, PAYNADJ.PNBDATE, PAYNADJ.PNBTYPE, PAYNADJ.PNBTYPE2, PAYNADJ.IDPMTYPE, PAYNADJ.IDPAYTYPE, " & _
            "PAYNADJ.IDCOPAY, PAYNADJ.COPAYAMO, PAYNADJ.AMOUNT, CLAIMS.DOS, PATIENT1.PAN, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, " & _
            "PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, TINS.IDINSUR AS TIIDINSUR, IINS.IDINSUR AS IIIDINSUR " & _
            "from PAYNADJ join CLAIMS on CLAIMS.ID=PAYNADJ.IDCLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
            "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
            "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " & _
            "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
            "left join INSURDETAILS TINS on PATIENT2.ID=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE " & _
            "left join INSURDETAILS IINS on PATIENT2.ID=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.ISACTIVE " & _
            "where " & sWhere & " and " & sDate & " between ? and ? and PAYNADJ.PNBTYPE not in (2,7,10) " & _
            "order by PAYNADJ.PNBDATE, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME", nId, dFrom.Date, dTo.Date)
    End Function

    ''' <summary>
    ''' Counts each row into oFin the way RptTransactMonths does, and adds a display row into
    ''' tbl when tbl is given.
    ''' </summary>
    Private Sub AddPayments(ByVal dtPays As DataTable, ByVal dvIns As DataView, ByVal dvPayType As DataView, ByVal tbl As DataTable, ByVal oFin As drFin)
        Dim rw, rwNew As DataRow
        Dim nAmount As Decimal
        Dim nType As Integer
        For Each rw In dtPays.Rows
            ' AMOUNT, PNBTYPE, IDCOPAY and the display fields must not be null. A conversion
            ' failure throws, and LoadData's Catch handles it.
            nAmount = CDec(rw("AMOUNT"))
            nType = CInt(rw("PNBTYPE"))
            ' A type outside these cases adds nothing to the sums but still gets a display row,
            ' labelled "?".
            Select Case nType
                Case CN_PAYMENT_1, CN_DEDUCTIBLE_PAYMENT_9
                    oFin.Paid += nAmount
                    ' Only payments and deductible payments are split by method. Any method other
                    ' than cash, check or card goes to PaidPMAnother.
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
            ' This is recomputed after every row, so it is current when the loop ends. For
            ' example, Paid 300 and Refund 50 give 250.
            oFin.PaidRefund = oFin.Paid - oFin.Refund

            ' The year-to-date pass stops here, after counting.
            If tbl Is Nothing Then Continue For
            rwNew = tbl.NewRow
            rwNew("ID") = 1
            rwNew("FILEDATE") = CDate(rw("PNBDATE"))
            rwNew("PAN") = CStr(rw("PAN")).Trim
            rwNew("PATIENT") = CStr(rw("LASTNAME")).Trim & ", " & CStr(rw("FIRSTNAME")).Trim
            ' FILEDATE stays a Date value, while DOS is stored as text in MM/dd/yy form.
            rwNew("DOS") = CDate(rw("DOS")).ToString("MM/dd/yy")
            rwNew("PAYER") = GetPayerName(rw, dvIns)
            rwNew("TRANSACTION") = GetTransactionName(nType)
            If nType = CN_REFUND_4 Then
                rwNew("TYPE") = ""
                ' A refund is shown positive with no type. With this format, -1234.5 prints as
                ' "1,234.50".
                rwNew("AMOUNT") = (-nAmount).ToString("###,##0.00")
            Else
                ' An IDPAYTYPE with no PAYTYPE row, such as 0, gives an empty type.
                rwNew("TYPE") = GetName(dvPayType, CInt(rw("IDPAYTYPE")))
                rwNew("AMOUNT") = nAmount.ToString("###,##0.00")
            End If
            tbl.Rows.Add(rwNew)
        Next
    End Sub

    ''' <summary>
    ''' Sales tax of the taxed service lines of the claims in the range (the claim's file date or
    ''' date of service). TAX is a percent already included in the charge.
    ''' </summary>
    Private Sub AddSalesTax(ByVal sWhere As String, ByVal nId As Integer, ByVal IsFileDate As Boolean, ByVal dFrom As Date, ByVal dTo As Date, ByVal oFin As drFin)
        Dim sDate As String
        If IsFileDate Then sDate = "CLAIMS.FILEDATE" Else sDate = "CLAIMS.DOS"
        ' sWhere must name only CLAIMS or PATIENT2 columns, the tables joined here, which the
        ' three filters used do.
        Dim dt As DataTable = GetDataParams("select TRANSACT.UNITSCHARG, PROCCODE.TAX " & _
            "from TRANSACT join CLAIMS on CLAIMS.ID=TRANSACT.IDCLAIMS join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
            "join PROCCODE on PROCCODE.ID=TRANSACT.IDPROCCODE " & _
            "where " & sWhere & " and " & sDate & " between ? and ? and PROCCODE.ISTAX", nId, dFrom.Date, dTo.Date)
        Dim rw As DataRow
        For Each rw In dt.Rows
            ' A zero rate would add nothing either way.
            If CDec(rw("TAX")) <> 0 Then
                ' TAX is already inside the charge, so the tax is the charge minus the charge
                ' divided by 1 + TAX/100. For example, a charge of 108 at 8 percent gives 108 -
                ' 100 = 8. Each line is added without rounding.
                oFin.SalesTax += CDec(rw("UNITSCHARG")) - CDec(rw("UNITSCHARG")) / (1 + CDec(rw("TAX")) / 100)
            End If
        Next
    End Sub

#End Region

#Region " Helpers "

    ''' <summary>
    ''' Runs a select whose values are passed as OleDb parameters, in the order of the ? marks.
    ''' </summary>
    Private Function GetDataParams(ByVal sSQL As String, ByVal ParamArray aValues() As Object) As DataTable
        ' OleDb binds parameters by position, so the @P names carry no meaning and only the order
        ' of aValues counts. Fill opens the connection if it is closed. The first table is
        ' returned even when it has no rows.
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

    ''' <summary>
    ''' This is a linear scan of the view, returning "" when no row has the id.
    ''' </summary>
    Private Function GetName(ByVal dv As DataView, ByVal nId As Integer) As String
        Dim rw As DataRowView
        For Each rw In dv
            If CInt(rw("ID")) = nId Then Return CStr(rw("NAME")).Trim
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The name of the insurer in the patient's active slot that PNBTYPE2 names, or the payer's
    ''' kind for the patient or a lawyer.
    ''' </summary>
    Private Function GetPayerName(ByVal rw As DataRow, ByVal dvIns As DataView) As String
        Dim sCol As String
        ' PNBTYPE2 chooses the insurance slot whose insurer id column is read from the GetPayments
        ' row.
        Select Case CInt(rw("PNBTYPE2"))
            Case CN_PRIMARY_1 : sCol = "PIIDINSUR"
            Case CN_SECONDARY_2 : sCol = "SIIDINSUR"
            Case CN_TERTIARY_6 : sCol = "TIIDINSUR"
            Case CN_INDEPENDENT_7 : sCol = "IIIDINSUR"
            Case CN_PATIENT_3 : Return "Patient"
            Case CN_LAWYER_4 : Return "Lawyer"
            Case Else : Return ""
        End Select
        ' The column is null when the patient has no active insurance in that slot, because of the
        ' left join.
        If TypeOf rw(sCol) Is DBNull Then Return ""
        Return GetName(dvIns, CInt(rw(sCol)))
    End Function

    ''' <summary>
    ''' Types 2, 7 and 10 never reach this, because GetPayments excludes them.
    ''' </summary>
    Private Function GetTransactionName(ByVal nType As Integer) As String
        Select Case nType
            Case CN_PAYMENT_1 : Return "Payment"
            Case CN_ADJUSTMENTS_3 : Return "Adjustments"
            Case CN_REFUND_4 : Return "Refund"
            Case CN_COPAY_5 : Return "Co-Pay"
            Case CN_DEDUCTIBLE_BILLED_6 : Return "Deduc-Bill"
            Case CN_REASSIGN_8 : Return "Reassign"
            Case CN_DEDUCTIBLE_PAYMENT_9 : Return "Deduc-Pay"
            Case Else : Return "?"
        End Select
    End Function

#End Region

#Region " Create Tables "

    ''' <summary>
    ''' Columns added without a type hold strings, so TOTALS keeps formatted money text. YTD holds
    ''' Decimal values, and DATA's FILEDATE holds a Date.
    ''' </summary>
    Private Sub CreateTables()
        Dim tbl As New DataTable("CAPTION")
        tbl.Columns.Add("ID")
        tbl.Columns.Add("COMPANY")
        tbl.Columns.Add("TITLE")
        tbl.Columns.Add("SUBTITLE1")
        tbl.Columns.Add("SUBTITLE2")
        Me.Tables.Add(tbl)

        tbl = New DataTable("TOTALS")
        tbl.Columns.Add("ID")
        tbl.Columns.Add("PAID")
        tbl.Columns.Add("PAIDCOPAY")
        tbl.Columns.Add("PAIDCREDIT")
        tbl.Columns.Add("PAIDDEDUCTIBLE")
        tbl.Columns.Add("ADJUSTMENT")
        tbl.Columns.Add("REFUND")
        Me.Tables.Add(tbl)

        tbl = New DataTable("YTD")
        tbl.Columns.Add("ID")
        tbl.Columns.Add("PAID", GetType(Decimal))
        tbl.Columns.Add("PAIDCOPAY", GetType(Decimal))
        tbl.Columns.Add("PAIDCREDIT", GetType(Decimal))
        tbl.Columns.Add("PAIDDEDUCTIBLE", GetType(Decimal))
        tbl.Columns.Add("ADJUSTMENT", GetType(Decimal))
        tbl.Columns.Add("REFUND", GetType(Decimal))
        Me.Tables.Add(tbl)

        tbl = New DataTable("DATA")
        tbl.Columns.Add("ID")
        tbl.Columns.Add("FILEDATE", GetType(Date))
        tbl.Columns.Add("PAN")
        tbl.Columns.Add("PATIENT")
        tbl.Columns.Add("DOS")
        tbl.Columns.Add("PAYER")
        tbl.Columns.Add("TRANSACTION")
        tbl.Columns.Add("TYPE")
        tbl.Columns.Add("AMOUNT")
        Me.Tables.Add(tbl)
    End Sub

#End Region

End Class
