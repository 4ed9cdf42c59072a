''' <summary>
''' Builds and previews a paged insurance report with one section per provider in the parameters.
''' Each section has one block per month in the range, and each block lists insurers with their
''' claim count, charges, paid and adjusted amounts, then a total row. RunReport runs GetMonths,
''' CreateReportImage and ShowReport in that order. Months are handled as integer keys of
''' year*12+month. The printing methods share RepSys, the column positions, CurPage, rwProvider and
''' the vertical cursor CurY; each method draws at CurY and then moves it down.
''' </summary>
Public Class RptInsurance
    Implements IDisposable

    ''' <summary>
    ''' Holds one calendar month of one provider's section. GetDataOneline adds to its totals as
    ''' each insurer line is filled, so Print_MonthTotal must run after GetMonthData.
    ''' </summary>
    Private Class OneMonth
        Public Month As Integer
        Public Year As Integer
        Public MonthFrom As Date
        Public MonthTo As Date
        Public MonthName As String = ""
        Public TotalCharges As Decimal = 0
        Public TotalPaid As Decimal = 0
        Public TotalAdjusted As Decimal = 0
        Public TotalClaims As Integer = 0
        Public Sub New(ByVal nYear As Integer, ByVal nMonth As Integer)
            Month = nMonth
            Year = nYear
            MonthName = MonthsShort(nMonth) & " " & nYear.ToString
            MonthFrom = GetFirstDayFromMonth(nYear, nMonth)
            MonthTo = GetLastDayFromMonth(nYear, nMonth)
        End Sub
    End Class

    ''' <summary>
    ''' Holds one insurer row within a month; InsuranceId is the trimmed code and name joined by a
    ''' space.
    ''' </summary>
    Private Class OneMonthLine
        Public IdInsur As Integer
        Public InsuranceId As String = ""
        Public Charges As Decimal = 0
        Public Paid As Decimal = 0
        Public Adjusted As Decimal = 0
        Public Claims As Integer = 0
    End Class

    ''' <summary>
    ''' Options supplied by the caller. The From and To fields default to the current month, giving
    ''' a one-month range. Providers must be set, because CreateReportImage iterates it.
    ''' </summary>
    Public Class RptParams
        Implements IDisposable

        Public RepType As String = "INSURANCE"
        Public IdProvider As Integer
        Public IsAllProviders As Boolean
        Public FromMonth As Integer = Date.Today.Month
        Public FromYear As Integer = Date.Today.Year
        Public ToMonth As Integer = Date.Today.Month
        Public ToYear As Integer = Date.Today.Year
        Public Providers As arProviders
        Public dvData As DataView

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub
    End Class

    Private Params As RptParams

    ''' <summary>
    ''' Month keys (year*12+month) in ascending order, built by GetMonths and decoded again in
    ''' Print_OneMonth.
    ''' </summary>
    Private IdMonths As ArrayList
    ''' <summary>
    ''' Range text printed in every page header.
    ''' </summary>
    Private sDates As String
    ''' <summary>
    ''' Current provider's row, kept so that page breaks inside a section can repeat the same
    ''' header.
    ''' </summary>
    Private rwProvider As DataRow

    Private Year As Integer
    Private Month As Integer

    Private RepSys As RepSys

    ''' <summary>
    ''' Running page number across all providers; it is never reset, so numbering continues from one
    ''' provider's section to the next.
    ''' </summary>
    Private CurPage As Integer = 0
    Private CurY As Integer
    ''' <summary>
    ''' Column divider x positions, with text start positions 5 units to the right of each divider.
    ''' </summary>
    Private LnX1, LnX2, LnX3, LnX4, LnX5, LnX6 As Integer
    Private DnX1, DnX2, DnX3, DnX4, DnX5 As Integer

    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub

    ''' <summary>
    ''' Each step returns False to stop the run; the later steps depend on the fields filled by the
    ''' earlier ones.
    ''' </summary>
    Public Sub RunReport()
        If GetMonths() = False Then Exit Sub
        If CreateReportImage() = False Then Exit Sub
        If ShowReport() = False Then Exit Sub
    End Sub

    Private Function GetMonths() As Boolean
        IdMonths = New ArrayList
        ' For example, year 2000 month 3 gives 2000*12+3 = 24003, so consecutive months become
        ' consecutive integers and a simple loop can cover the range.
        Dim nFrom As Integer = Params.FromYear * 12 + Params.FromMonth
        Dim nTo As Integer = Params.ToYear * 12 + Params.ToMonth
        ' A reversed range is swapped, and the caller's Params fields are swapped too, so the
        ' header text below reads earliest first.
        If nFrom > nTo Then
            swap(nFrom, nTo)
            swap(Params.FromYear, Params.ToYear)
            swap(Params.FromMonth, Params.ToMonth)
        End If
        ' The loop is inclusive, so a single-month range still yields one key.
        For j As Integer = nFrom To nTo
            IdMonths.Add(j)
        Next
        If nFrom = nTo Then
            sDates = MonthsShort(Params.FromMonth) & " " & Params.FromYear.ToString
        Else
            sDates = MonthsShort(Params.FromMonth) & " " & Params.FromYear.ToString & " - " & MonthsShort(Params.ToMonth) & " " & Params.ToYear.ToString
        End If

        Return True
    End Function

    Private Function CreateReportImage() As Boolean
        WaitShow()

        ' Column layout: Ins. ID from 50 to 350, Claims from 350 to 470, Charges from 470 to 590,
        ' Paid from 590 to 710 and Adjusted from 710 to 800.
        LnX1 = 50
        LnX2 = LnX1 + 300
        LnX3 = LnX2 + 120
        LnX4 = LnX3 + 120
        LnX5 = LnX4 + 120
        LnX6 = 800

        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        DnX4 = LnX4 + 5
        DnX5 = LnX5 + 5

        ' Creates RepSys; this must run before any page or text is added.
        Print_Init()
        For i As Integer = 0 To Params.Providers.Count - 1
            Print_OneProvider(Params.Providers(i).Id)
        Next

        Return True
    End Function

    ''' <summary>
    ''' Starts every provider on a new page. rwProvider is set before the month loop so that later
    ''' page breaks reprint this provider's header.
    ''' </summary>
    Private Sub Print_OneProvider(ByVal IdProvider As Integer)
        CurPage += 1
        RepSys.AddPage()
        rwProvider = DM.Phys.GetRowById2(IdProvider)
        Print_PageHeader(rwProvider, CurPage)
        For i As Integer = 0 To IdMonths.Count - 1
            Print_OneMonth(IdMonths(i), IdProvider)
        Next
    End Sub

    Private Sub Print_OneMonth(ByVal IdMonth As Integer, ByVal IdProvider As Integer)
        ' Decodes the key. Int truncates the quotient: 24003/12 = 2000.25 gives year 2000 and
        ' month 3. December keys divide evenly, so 24012/12 = 2001 leaves month 0, which the check
        ' below turns into month 12 of year 2000.
        Dim nYear As Double = IdMonth / 12
        Year = Int(nYear)
        Month = IdMonth - Year * 12
        If Month = 0 Then
            Month = 12
            Year -= 1
        End If
        ' The page breaks before a month block once past 890. Insurer rows break only past 950,
        ' and the month header and total row have no check of their own.
        If CurY > 890 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(rwProvider, CurPage)
        End If

        Dim rwMonth As New OneMonth(Year, Month)

        ' Data is gathered before anything is drawn, so the month totals are complete when the
        ' total row prints.
        Dim rwMonthLines As ArrayList = Me.GetMonthData(rwMonth, IdProvider)

        Print_MonthHeader(rwMonth)
        For i As Integer = 0 To rwMonthLines.Count - 1
            Print_MonthOneLine(rwMonthLines(i))
        Next
        Print_MonthTotal(rwMonth)

        ' Leaves a 20-unit gap between month blocks.
        CurY += 20
    End Sub

    ''' <summary>
    ''' Lists every insurer that appears on any of this provider's claims, with no month filter,
    ''' ordered by code and then ID. Insurers with no activity in the month still get a line, but
    ''' Print_MonthOneLine skips those lines.
    ''' </summary>
    Private Function GetMonthData(ByVal rwMonth As OneMonth, ByVal IdProvider As Integer) As ArrayList
        Dim ret As New ArrayList

        Dim rwOneLine As OneMonthLine = Nothing
        Dim dv As DataView = DM.GetData("select ID,CODE,NAME from INSUR where INSUR.ID in (select CLAIMS.IDINSUR from CLAIMS " & _
                                          " where CLAIMS.IDRENDPROV=" & IdProvider.ToString & " ) order by INSUR.CODE,INSUR.ID  ")
        For i As Integer = 0 To dv.Count - 1
            Dim nIdInsur As Integer = dv(i)("ID")
            rwOneLine = New OneMonthLine
            rwOneLine.IdInsur = nIdInsur
            rwOneLine.InsuranceId = CType(dv(i)("CODE"), String).Trim & " " & CType(dv(i)("NAME"), String).Trim
            ret.Add(rwOneLine)
            GetDataOneline(nIdInsur, IdProvider, rwOneLine, rwMonth)
        Next
        Return ret
    End Function

    Private Sub GetDataOneline(ByVal IdInsur As Integer, ByVal IdProvider As Integer, ByVal OneMonthLine As OneMonthLine, ByVal rwMonth As OneMonth)
        ' Charges
        OneMonthLine.Charges = DM.GetInsuranceChargesForMonth(IdInsur, IdProvider, rwMonth.Year, rwMonth.Month)
        ' Charges come from a DM helper for this insurer, provider and month, and are added to the
        ' month total at once.
        rwMonth.TotalCharges += OneMonthLine.Charges

        ' Paid and adjustments
        Dim dvPaid As DataView = DM.GetData("select PAYNADJ.PNBTYPE, PAYNADJ.AMOUNT from PAYNADJ,CLAIMS" & _
                                    " where CLAIMS.IDPATIENT in (select PATIENT2.ID from PATIENT2 left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE left join INSURDETAILS TINS on PATIENT2.ID=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE left join INSURDETAILS IINS on PATIENT2.ID=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.ISACTIVE where (PINS.IDINSUR=" & IdInsur.ToString & " or SINS.IDINSUR=" & IdInsur.ToString & " or TINS.IDINSUR=" & IdInsur.ToString & " or IINS.IDINSUR=" & IdInsur.ToString & ") group by PATIENT2.ID)" & _
                                    " and CLAIMS.IDRENDPROV =" & IdProvider.ToString & " and month(CLAIMS.DOS)=" & rwMonth.Month.ToString & " and year(CLAIMS.DOS)=" & rwMonth.Year.ToString & " and PAYNADJ.IDCLAIMS=CLAIMS.ID")

        ' The rows are the payment entries on this provider's claims with a service date in the
        ' month. The claims belong to patients holding this insurer as an active primary,
        ' secondary, tertiary or independent insurance. A patient with several such insurers
        ' therefore adds to each of their lines.
        For Each rwPaid As DataRow In dvPaid.Table.Rows
            ' PAYMENT, REASSIGN and DEDUCTIBLE PAID add to Paid, and ADJUSTMENTS adds to Adjusted.
            ' The other listed types are ignored, since VB Case blocks do not fall through. An
            ' unlisted type calls mse for that row, and the loop then continues.
            Select Case CType(rwPaid("PNBTYPE"), Integer)
                Case CN_PAYMENT_1 ' "PAYMENT"
                    OneMonthLine.Paid += CDec(rwPaid("AMOUNT"))
                    rwMonth.TotalPaid += CDec(rwPaid("AMOUNT"))
                Case CN_BILLED_2 ' "BILLED"
                    ' Charges
                Case CN_ADJUSTMENTS_3 ' "ADJUSTMENTS"
                    OneMonthLine.Adjusted += CDec(rwPaid("AMOUNT"))
                    rwMonth.TotalAdjusted += CDec(rwPaid("AMOUNT"))
                Case CN_REFUND_4 ' "REFUND"
                Case CN_COPAY_5 ' "COPAY"
                Case CN_DEDUCTIBLE_BILLED_6 ' "DEDUCTIBLE BILLED"
                Case CN_DOCUMENT_7 ' "DOCUMENT"
                Case CN_REASSIGN_8 ' "REASSIGN"
                    OneMonthLine.Paid += CDec(rwPaid("AMOUNT"))
                    rwMonth.TotalPaid += CDec(rwPaid("AMOUNT"))
                Case CN_DEDUCTIBLE_PAYMENT_9 ' "DEDUCTIBLE PAID"
                    OneMonthLine.Paid += CDec(rwPaid("AMOUNT"))
                    rwMonth.TotalPaid += CDec(rwPaid("AMOUNT"))
                Case CN_PAT_RESPONSIBILITY_10 ' "PAT RESPONSIBILITY"
                Case Else
                    mse("Er735")
            End Select
        Next
        dvPaid.Dispose()
        dvPaid = Nothing

        ' Claims
        Dim nClaims As Integer = DM.GetDataCount("select count(CLAIMS.ID) from CLAIMS where CLAIMS.IDPATIENT in (select PATIENT2.ID" & _
                                    " from PATIENT2 left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE" & _
                                    " left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                                    " left join INSURDETAILS TINS on PATIENT2.ID=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE" & _
                                    " left join INSURDETAILS IINS on PATIENT2.ID=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.ISACTIVE" & _
                                    " where (PINS.IDINSUR=" & IdInsur.ToString & " or SINS.IDINSUR=" & IdInsur.ToString & " or TINS.IDINSUR=" & IdInsur.ToString & " or IINS.IDINSUR=" & IdInsur.ToString & "))" & _
                                    " and CLAIMS.IDRENDPROV =" & IdProvider.ToString & " and month(CLAIMS.DOS)=" & rwMonth.Month.ToString & " and year(CLAIMS.DOS)=" & rwMonth.Year.ToString)
        ' The claim count uses the same patient, insurer, provider and month filter as the payment
        ' query, counting claims rather than payment rows.
        OneMonthLine.Claims = nClaims
        rwMonth.TotalClaims += nClaims
    End Sub

    ''' <summary>
    ''' Prints the month name row and then the column title row, each 25 high, moving CurY down by
    ''' 50 in total.
    ''' </summary>
    Private Sub Print_MonthHeader(ByVal rwMonth As OneMonth)
        Dim YHeight As Integer = 25

        RepSys.AddText(DnX1, DnX1 + 200, CurY + 3, rwMonth.MonthName, "L", "4")

        CurY += YHeight
        RepSys.AddRectangle(LnX1, LnX6, CurY, CurY + YHeight, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + YHeight, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + YHeight, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + YHeight, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + YHeight, "1")
        RepSys.AddText(DnX1, DnX1 + 200, CurY + 3, "Ins. ID", "L", "4")
        RepSys.AddText(LnX2, LnX3 - 5, CurY + 3, "Claims", "R", "4")
        RepSys.AddText(LnX3, LnX4 - 5, CurY + 3, "Charges", "R", "4")
        RepSys.AddText(LnX4, LnX5 - 5, CurY + 3, "Paid", "R", "4")
        RepSys.AddText(LnX5, LnX6 - 5, CurY + 3, "Adjusted", "R", "4")

        CurY += YHeight
    End Sub

    Private Sub Print_MonthOneLine(ByVal rwMonth As OneMonthLine)
        ' A line whose four values are all zero is not printed. Skipping it does not change the
        ' totals, since it added nothing to them.
        If rwMonth.Charges = 0 And rwMonth.Paid = 0 And rwMonth.Adjusted = 0 And rwMonth.Claims = 0 Then Exit Sub
        ' Past 950 the page breaks and the provider header is reprinted before the next 20-high
        ' row.
        If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(rwProvider, CurPage)
        End If

        Dim YHeight As Integer = 20

        RepSys.AddRectangle(LnX1, LnX6, CurY, CurY + YHeight, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + YHeight, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + YHeight, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + YHeight, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + YHeight, "1")
        RepSys.AddText(DnX1, LnX2, CurY + 2, rwMonth.InsuranceId, "L", "5")
        RepSys.AddText(DnX2, LnX3 - 5, CurY + 2, rwMonth.Claims.ToString, "R", "5")
        RepSys.AddText(DnX3, LnX4 - 5, CurY + 2, rwMonth.Charges.ToString("0.00"), "R", "5")
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 2, rwMonth.Paid.ToString("0.00"), "R", "5")
        RepSys.AddText(DnX5, LnX6 - 5, CurY + 2, rwMonth.Adjusted.ToString("0.00"), "R", "5")

        CurY += YHeight
    End Sub

    ''' <summary>
    ''' Printed even when every line was skipped, in which case it shows zeros.
    ''' </summary>
    Private Sub Print_MonthTotal(ByVal rwMonth As OneMonth)
        Dim YHeight As Integer = 20

        RepSys.AddRectangle(LnX1, LnX6, CurY, CurY + YHeight, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + YHeight, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + YHeight, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + YHeight, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + YHeight, "1")
        RepSys.AddText(DnX1, LnX2, CurY + 2, "Total", "L", "4")
        RepSys.AddText(DnX2, LnX3 - 5, CurY + 2, rwMonth.TotalClaims.ToString, "R", "4")
        RepSys.AddText(DnX3, LnX4 - 5, CurY + 2, rwMonth.TotalCharges.ToString("0.00"), "R", "4")
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 2, rwMonth.TotalPaid.ToString("0.00"), "R", "4")
        RepSys.AddText(DnX5, LnX6 - 5, CurY + 2, rwMonth.TotalAdjusted.ToString("0.00"), "R", "4")

        CurY += YHeight
    End Sub

    ''' <summary>
    ''' Closes the wait indicator opened in CreateReportImage and then opens the preview.
    ''' </summary>
    Private Function ShowReport() As Boolean
        WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function

    Private Sub Print_Init()
        RepSys = New RepSys("Insurance")
    End Sub

    ''' <summary>
    ''' Draws the header box from 50 to 800 across and from 25 to 100 down. It holds the page
    ''' number, print date, title, range text and provider name, and CurY is reset to 110, just
    ''' below the box.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal rwProvider As DataRow, ByVal nPage As Integer)
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")
        RepSys.AddText(60, 200, 75, PrintDate(), "L", "3")
        RepSys.AddText(200, 700, 30, "Insurance", "C", "1")
        RepSys.AddText(200, 700, 55, sDates, "C", "2")
        RepSys.AddText(200, 700, 75, DM.Patient.GetFullName(rwProvider), "C", "2")

        CurY = 110
    End Sub

    ''' <summary>
    ''' Follows the standard dispose pattern; Dispose(Boolean) has no body, so nothing is released.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

End Class
