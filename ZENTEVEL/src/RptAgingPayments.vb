''' <summary>
''' Builds a printable aging-payments report for a chosen month and year. For each provider id in
''' Params.SelectedIdsProvs, it lists that provider's claims with per-payer payments sorted into
''' 1-29, 30-59, 60-89 and 90+ day buckets, followed by totals and a per-insurance-type summary.
''' RunReport drives the run: CreateReportImage creates the RepSys document and calls
''' Print_OneProvider for each provider, ShowReport opens the preview, and Dispose ends the run. The
''' claims gathered by Print_TableDetails are kept in one arAPClaims list, and Print_TableTotal and
''' the second table then aggregate that same list. Layout state is shared through fields: the
''' LnX/DnX and Ln2X/Dn2X column positions, CurPage, which counts across all providers, and CurY,
''' the vertical cursor that every print method advances and Print_PageHeader resets.
''' </summary>
Public Class RptAgingPayments
    Implements IDisposable
    ''' <summary>
    ''' Holds the run options the report reads: the selected provider ids, and the month and year,
    ''' which default to the current month when the object is created.
    ''' </summary>
    Public Class RptParams
        Implements IDisposable
        Public RepType As String = "AGINGPAYMENTS"                 ' Report Type Identifier

        Public Providers As New arProviders

        ''' <summary>
        ''' CreateReportImage reads only this list; each entry's Id is passed to Print_OneProvider
        ''' in list order.
        ''' </summary>
        Public SelectedIdsProvs As New arIds
        Public SelectedProvs As New arProviders

        ''' <summary>
        ''' Month must be 1 to 12, because Print_TableDetails builds dates from it and any other
        ''' value makes the Date constructor throw.
        ''' </summary>
        Public Month As Integer = Today.Month
        Public Year As Integer = Today.Year

        ''' <summary>
        ''' Dispose(Boolean) has no body, so disposing releases nothing held here; it only
        ''' suppresses finalization.
        ''' </summary>
        Public Sub Dispose() Implements System.IDisposable.Dispose
            Me.Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub
    End Class

    Public Params As RptParams
    ''' <summary>
    ''' Report document created by Print_Init; every print method adds pages, rectangles, lines and
    ''' text to it, so Print_Init must run before any Print_ method.
    ''' </summary>
    Private RepSys As RepSys

    ''' <summary>
    ''' Page number shown in each page header; it is never reset between providers, so numbering
    ''' runs on through the whole report.
    ''' </summary>
    Private CurPage As Integer = 0

    ''' <summary>
    ''' Vertical cursor in report units; each printed row adds its height, and the CurY &gt; 950
    ''' checks before claims and summary rows decide when a new page starts.
    ''' </summary>
    Private CurY As Integer
    ''' <summary>
    ''' X positions of the claim table's vertical rules, set in Print_OneProvider; LnX2 gets no rule
    ''' and only anchors the right-aligned labels inside the Patient column.
    ''' </summary>
    Private LnX1 As Integer
    Private LnX2 As Integer
    Private LnX3 As Integer
    Private LnX4 As Integer
    Private LnX5 As Integer
    Private LnX6 As Integer
    Private LnX7 As Integer
    Private LnX8 As Integer
    Private LnX9 As Integer
    ''' <summary>
    ''' Text start positions, each 5 units right of the matching rule so text does not touch the
    ''' line.
    ''' </summary>
    Private DnX1 As Integer
    Private DnX2 As Integer
    Private DnX3 As Integer
    Private DnX4 As Integer
    Private DnX5 As Integer
    Private DnX6 As Integer
    Private DnX7 As Integer
    Private DnX8 As Integer

    ''' <summary>
    ''' Rules and text starts of the insurance-type summary table, also set in Print_OneProvider.
    ''' </summary>
    Private Ln2X1 As Integer
    Private Ln2X2 As Integer
    Private Ln2X3 As Integer
    Private Ln2X4 As Integer
    Private Ln2X5 As Integer
    Private Ln2X6 As Integer
    Private Dn2X1 As Integer
    Private Dn2X2 As Integer
    Private Dn2X3 As Integer
    Private Dn2X4 As Integer
    Private Dn2X5 As Integer

    Private SumTotBalance As Decimal
    Private SumBal1Days As Decimal
    Private SumBal30Days As Decimal
    Private SumBal60Days As Decimal
    Private SumBal90Days As Decimal

    ''' <summary>
    ''' Only stores the caller's parameters; nothing is read or printed until RunReport.
    ''' </summary>
    Public Sub New(ByVal oParams As RptParams)
        Me.Params = oParams
    End Sub

    ''' <summary>
    ''' Builds all pages first and then previews; CreateReportImage returns True in every path
    ''' shown, so the preview always follows, and Dispose is called once the preview call returns.
    ''' </summary>
    Public Sub RunReport()

        If Not CreateReportImage() Then Return
        ShowReport()

        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Prints one provider's section: a fresh page, the claim table, its totals and, when claims
    ''' were selected, the insurance-type summary.
    ''' </summary>
    Private Sub Print_OneProvider(ByVal IdProvider As Integer)

        ' Worked positions: LnX1 to LnX9 come to 50, 110, 270, 350, 470, 550, 630, 710 and 800.
        Me.LnX1 = 50
        Me.LnX2 = Me.LnX1 + 60
        Me.LnX3 = Me.LnX2 + 160
        Me.LnX4 = Me.LnX3 + 80
        Me.LnX5 = Me.LnX4 + 120
        Me.LnX6 = Me.LnX5 + 80
        Me.LnX7 = Me.LnX6 + 80
        Me.LnX8 = Me.LnX7 + 80
        Me.LnX9 = 800

        Me.DnX1 = Me.LnX1 + 5
        Me.DnX2 = Me.LnX2 + 5
        Me.DnX3 = Me.LnX3 + 5
        Me.DnX4 = Me.LnX4 + 5
        Me.DnX5 = Me.LnX5 + 5
        Me.DnX6 = Me.LnX6 + 5
        Me.DnX7 = Me.LnX7 + 5
        Me.DnX8 = Me.LnX8 + 5


        ' Summary table rules come to 50, 230, 320, 410, 500 and 590.
        Me.Ln2X1 = 50
        Me.Ln2X2 = Me.Ln2X1 + 180
        Me.Ln2X3 = Me.Ln2X2 + 90
        Me.Ln2X4 = Me.Ln2X3 + 90
        Me.Ln2X5 = Me.Ln2X4 + 90
        Me.Ln2X6 = Me.Ln2X5 + 90
        Me.Dn2X1 = Me.Ln2X1 + 5
        Me.Dn2X2 = Me.Ln2X2 + 5
        Me.Dn2X3 = Me.Ln2X3 + 5
        Me.Dn2X4 = Me.Ln2X4 + 5
        Me.Dn2X5 = Me.Ln2X5 + 5

        ' The provider row supplies the name in every page header of this section.
        Dim rwProvider As DataRow = DM.Phys.GetRowById2(IdProvider)

        ' Filled by Print_TableDetails and then read by Print_TableTotal and the summary table, so
        ' the calls below must keep this order.
        Dim Claims As New arAPClaims

        ' Each provider starts on a new page; Print_PageHeader sets CurY before the table header
        ' is drawn under it.
        Me.CurPage += 1
        Me.RepSys.AddPage()
        Me.Print_PageHeader(rwProvider, Me.CurPage)
        Me.Print_TableHeader()
        Me.Print_TableDetails(IdProvider, rwProvider, Claims)
        Me.Print_TableTotal(IdProvider, Claims)

        ' Leaves a 30-unit gap between the totals and the summary.
        Me.CurY += 30
        ' With no selected claims the whole summary table is skipped.
        If Claims.Count > 0 Then
            Me.Print_Table2Header(rwProvider)
            Me.Print_Table2Details(rwProvider, Claims)
        End If
    End Sub
    ''' <summary>
    ''' Selects the provider's claims for the report month, fills Claims with one entry per selected
    ''' claim, then prints the entries in query order.
    ''' </summary>
    Private Sub Print_TableDetails(ByVal IdProvider As Integer, ByVal rwProvider As DataRow, ByVal Claims As arAPClaims)
        Dim rwIns As DataRow = Nothing

        Dim nIdClaim, nIdPatient As Integer
        Dim nBalance As Decimal
        Dim idx, nRows As Integer

        Dim dtDateFrom As Date
        Dim dtDateTo As Date
        ' dtDateFrom is day 1 of the report month and dtDateTo is day 1 of the next month;
        ' December rolls over to January of Year + 1. For Month = 5, the window runs from day 1 of
        ' month 5 up to, but not including, day 1 of month 6.
        If Me.Params.Month = 12 Then
            dtDateFrom = New Date(Me.Params.Year, 12, 1)
            dtDateTo = New Date(Me.Params.Year + 1, 1, 1)

        Else
            dtDateFrom = New Date(Me.Params.Year, Me.Params.Month, 1)
            dtDateTo = New Date(Me.Params.Year, Me.Params.Month + 1, 1)

        End If

        Dim tbl As DataView

        ' Loads the claims this provider rendered whose date of service is before dtDateTo, joined
        ' to the patient for PAN and name; claims from earlier months are included too.
        tbl = DM.GetData("select CLAIMS.ID, CLAIMS.FILEDATE, CLAIMS.DOS, CLAIMS.IDPATIENT, CLAIMS.BALANCE, CLAIMS.PAID, CLAIMS.TOTALCHARG, " & _
            "PATIENT1.PAN, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.MIDDLENAME " & _
            "from CLAIMS, PATIENT1 " & _
            "order by LASTNAME, FIRSTNAME, DOS " & _
            "where CLAIMS.DOS<" & DtoC(dtDateTo) & " and CLAIMS.IDPATIENT=PATIENT1.ID and CLAIMS.IDRENDPROV=" & IdProvider.ToString)

        ' An empty result leaves Claims empty; the totals rows still print and the summary is
        ' skipped.
        If tbl.Count > 0 Then

            Dim rwRow As DataRowView
            Dim bSelected As Boolean
            Dim dtPaidDate As Date

            For idx = 0 To tbl.Count - 1
                rwRow = tbl(idx)

                nIdClaim = CType(rwRow("ID"), Integer)
                nIdPatient = CType(rwRow("IDPATIENT"), Integer)

                nBalance = CType(rwRow("BALANCE"), Decimal)
                ' Unpaid claims are always kept. A paid claim is kept only if its latest payment
                ' is on or after dtDateFrom; one with no payment date (EMPTYDATE) is dropped. For
                ' a month-5 report, a claim last paid in month 4 is excluded, while one paid in
                ' month 5 or later is kept, since there is no upper limit.
                bSelected = True
                If CType(rwRow("PAID"), Boolean) Then
                    dtPaidDate = DM.GetClaimPaymentsDateLatest(nIdClaim)

                    If dtPaidDate = EMPTYDATE Then
                        bSelected = False
                    Else
                        If dtPaidDate >= dtDateFrom Then
                            bSelected = True
                        Else
                            bSelected = False
                        End If
                    End If
                End If

                If bSelected Then
                    ' AddClaim appends an entry and ItemLast is then filled in; the payer list
                    ' comes from the claim's payment history, aged by GetInsursDays.
                    Claims.AddClaim()
                    Claims.ItemLast.PAN = CType(rwRow("PAN"), String)
                    Claims.ItemLast.PatientFullName = DM.Patient.GetFullName(rwRow)
                    Claims.ItemLast.Total = CType(rwRow("TOTALCHARG"), Decimal)
                    Claims.ItemLast.Adj = Me.GetClaimAdj(nIdClaim)
                    Claims.ItemLast.Balance = CType(rwRow("BALANCE"), Decimal)
                    Claims.ItemLast.Payers = Me.GetInsursDays(nIdClaim, CType(rwRow("DOS"), Date), nIdPatient, nBalance)


                End If
            Next
        End If

        ' Printing starts only after the full list is built; Print_TableDetailsOneClaim handles
        ' page breaks per claim.
        nRows = Claims.Count - 1
        For idx = 0 To nRows

            Me.Print_TableDetailsOneClaim(Claims(idx), rwProvider)

        Next

        tbl.Dispose()
        tbl = Nothing
    End Sub
    ''' <summary>
    ''' Prints one claim as three 20-unit rows: name, total and the first payer; then PAN,
    ''' adjustment and the second payer; then balance and the third payer. At most the first three
    ''' payers are shown, one per row, and each row repeats the header's column rules.
    ''' </summary>
    Private Sub Print_TableDetailsOneClaim(ByVal Claim As arAPClaims.drAPClaim, ByVal rwProvider As DataRow)

        ' The page test runs once per claim, before its 60-unit block, so a block is never split
        ' across pages; a new page repeats the page and table headers. A block starting at CurY
        ' 950 gets no break and ends at 1010.
        If Me.CurY > 950 Then
            Me.CurPage += 1
            Me.RepSys.AddPage()
            Me.Print_PageHeader(rwProvider, Me.CurPage)
            Me.Print_TableHeader()
        End If


        Dim nRowHeight As Integer = 20

        Me.RepSys.AddRectangle(Me.LnX1, Me.LnX9, Me.CurY, Me.CurY + nRowHeight, "1")

        Me.RepSys.AddLine(Me.LnX3, Me.LnX3, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX4, Me.LnX4, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX5, Me.LnX5, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX6, Me.LnX6, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX7, Me.LnX7, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX8, Me.LnX8, Me.CurY, Me.CurY + nRowHeight, "1")

        Me.RepSys.AddText(Me.DnX1, Me.LnX3 - 5, Me.CurY + 2, Claim.PatientFullName, "L", "5")
        Me.RepSys.AddText(Me.DnX3, Me.LnX4 - 5, Me.CurY + 2, Claim.Total.ToString, "R", "5")

        ' Payer columns stay blank when the claim has no payer for that row.
        If Claim.Payers.Count > 0 Then
            Me.RepSys.AddText(Me.DnX4, Me.LnX5 - 5, Me.CurY + 2, Claim.Payers(0).FullName, "L", "5")
            Me.RepSys.AddText(Me.DnX5, Me.LnX6 - 5, Me.CurY + 2, GetMoneyString(Claim.Payers(0).Paid_01_29, True), "R", "5")
            Me.RepSys.AddText(Me.DnX6, Me.LnX7 - 5, Me.CurY + 2, GetMoneyString(Claim.Payers(0).Paid_30_59, True), "R", "5")
            Me.RepSys.AddText(Me.DnX7, Me.LnX8 - 5, Me.CurY + 2, GetMoneyString(Claim.Payers(0).Paid_60_89, True), "R", "5")
            Me.RepSys.AddText(Me.DnX8, Me.LnX9 - 5, Me.CurY + 2, GetMoneyString(Claim.Payers(0).Paid_90_XX, True), "R", "5")
        End If

        Me.CurY += nRowHeight
        Me.RepSys.AddRectangle(Me.LnX1, Me.LnX9, Me.CurY, Me.CurY + nRowHeight, "1")

        Me.RepSys.AddLine(Me.LnX3, Me.LnX3, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX4, Me.LnX4, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX5, Me.LnX5, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX6, Me.LnX6, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX7, Me.LnX7, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX8, Me.LnX8, Me.CurY, Me.CurY + nRowHeight, "1")

        ' The Patient column of the second row holds the PAN on the left and the Adj label
        ' right-aligned to LnX3 - 5.
        Me.RepSys.AddText(Me.DnX1, Me.LnX3 - 5, Me.CurY + 2, "PAN " & Claim.PAN, "L", "5")
        Me.RepSys.AddText(Me.DnX2, Me.LnX3 - 5, Me.CurY + 2, "Adj", "R", "4")
        Me.RepSys.AddText(Me.DnX3, Me.LnX4 - 5, Me.CurY + 2, Claim.Adj.ToString, "R", "5")

        If Claim.Payers.Count > 1 Then
            Me.RepSys.AddText(Me.DnX4, Me.LnX5 - 5, Me.CurY + 2, Claim.Payers(1).FullName, "L", "5")
            Me.RepSys.AddText(Me.DnX5, Me.LnX6 - 5, Me.CurY + 2, GetMoneyString(Claim.Payers(1).Paid_01_29, True), "R", "5")
            Me.RepSys.AddText(Me.DnX6, Me.LnX7 - 5, Me.CurY + 2, GetMoneyString(Claim.Payers(1).Paid_30_59, True), "R", "5")
            Me.RepSys.AddText(Me.DnX7, Me.LnX8 - 5, Me.CurY + 2, GetMoneyString(Claim.Payers(1).Paid_60_89, True), "R", "5")
            Me.RepSys.AddText(Me.DnX8, Me.LnX9 - 5, Me.CurY + 2, GetMoneyString(Claim.Payers(1).Paid_90_XX, True), "R", "5")
        End If

        Me.CurY += nRowHeight
        Me.RepSys.AddRectangle(Me.LnX1, Me.LnX9, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX3, Me.LnX3, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX4, Me.LnX4, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX5, Me.LnX5, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX6, Me.LnX6, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX7, Me.LnX7, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX8, Me.LnX8, Me.CurY, Me.CurY + nRowHeight, "1")

        ' The style "2" line under the third row marks the end of this claim's block.
        Me.RepSys.AddLine(Me.LnX1, Me.LnX9, Me.CurY + nRowHeight, Me.CurY + nRowHeight, "2")

        Me.RepSys.AddText(Me.DnX2, Me.LnX3 - 5, Me.CurY + 2, "Balance", "R", "4")
        Me.RepSys.AddText(Me.DnX3, Me.LnX4 - 5, Me.CurY + 2, Claim.Balance.ToString, "R", "5")
        If Claim.Payers.Count > 2 Then
            Me.RepSys.AddText(Me.DnX4, Me.LnX5 - 5, Me.CurY + 2, Claim.Payers(2).FullName, "L", "5")
            Me.RepSys.AddText(Me.DnX5, Me.LnX6 - 5, Me.CurY + 2, GetMoneyString(Claim.Payers(2).Paid_01_29, True), "R", "5")
            Me.RepSys.AddText(Me.DnX6, Me.LnX7 - 5, Me.CurY + 2, GetMoneyString(Claim.Payers(2).Paid_30_59, True), "R", "5")
            Me.RepSys.AddText(Me.DnX7, Me.LnX8 - 5, Me.CurY + 2, GetMoneyString(Claim.Payers(2).Paid_60_89, True), "R", "5")
            Me.RepSys.AddText(Me.DnX8, Me.LnX9 - 5, Me.CurY + 2, GetMoneyString(Claim.Payers(2).Paid_90_XX, True), "R", "5")
        End If

        Me.CurY += nRowHeight

    End Sub

    ''' <summary>
    ''' Prints the provider totals: a full-width Total Bill row with the four bucket sums, then
    ''' Total Adj and Total Balance rows that span only LnX1 to LnX4. It makes no page check of its
    ''' own.
    ''' </summary>
    Private Sub Print_TableTotal(ByVal nIdProvider As Integer, ByVal Claims As arAPClaims)
        ' SumAll must run before any Sum property is read below.
        Claims.SumAll()

        Dim nRowHeight As Integer = 20

        Me.RepSys.AddRectangle(Me.LnX1, Me.LnX9, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX3, Me.LnX3, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX4, Me.LnX4, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX5, Me.LnX5, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX6, Me.LnX6, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX7, Me.LnX7, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX8, Me.LnX8, Me.CurY, Me.CurY + nRowHeight, "1")

        Me.RepSys.AddText(Me.DnX2, Me.LnX3 - 5, Me.CurY + 2, "Total Bill", "R", "4")
        Me.RepSys.AddText(Me.DnX3, Me.LnX4 - 5, Me.CurY + 2, Claims.SumTotal.ToString, "R", "5")
        ' Bucket totals are printed with plain ToString, while the per-claim rows use
        ' GetMoneyString.
        Me.RepSys.AddText(Me.DnX5, Me.LnX6 - 5, Me.CurY + 2, Claims.SumPaid_01_29.ToString, "R", "5")
        Me.RepSys.AddText(Me.DnX6, Me.LnX7 - 5, Me.CurY + 2, Claims.SumPaid_30_59.ToString, "R", "5")
        Me.RepSys.AddText(Me.DnX7, Me.LnX8 - 5, Me.CurY + 2, Claims.SumPaid_60_89.ToString, "R", "5")
        Me.RepSys.AddText(Me.DnX8, Me.LnX9 - 5, Me.CurY + 2, Claims.SumPaid_90_XX.ToString, "R", "5")

        Me.CurY += nRowHeight
        Me.RepSys.AddRectangle(Me.LnX1, Me.LnX4, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX3, Me.LnX3, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddText(Me.DnX2, Me.LnX3 - 5, Me.CurY + 2, "Total Adj", "R", "4")
        Me.RepSys.AddText(Me.DnX3, Me.LnX4 - 5, Me.CurY + 2, Claims.SumAdj.ToString, "R", "5")

        Me.CurY += nRowHeight
        Me.RepSys.AddRectangle(Me.LnX1, Me.LnX4, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX3, Me.LnX3, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddText(Me.DnX2, Me.LnX3 - 5, Me.CurY + 2, "Total Balance", "R", "4")
        Me.RepSys.AddText(Me.DnX3, Me.LnX4 - 5, Me.CurY + 2, Claims.SumBalance.ToString, "R", "5")

        Me.CurY += nRowHeight
    End Sub
    ''' <summary>
    ''' Starts the insurance-type summary with a caption 25 units tall and a 30-unit header row
    ''' using the same bucket labels. A page break here repeats only the page header, not the claim
    ''' table header.
    ''' </summary>
    Private Sub Print_Table2Header(ByVal rwProvider As DataRow)
        If Me.CurY > 950 Then
            Me.CurPage += 1
            Me.RepSys.AddPage()
            Me.Print_PageHeader(rwProvider, Me.CurPage)
        End If

        Dim nRowHeight As Integer = 30

        Me.RepSys.AddText(Me.Ln2X1, Me.Ln2X3 - 5, Me.CurY + 2, "Insurance Type", "L", "4")
        Me.CurY += 25

        Me.RepSys.AddRectangle(Me.Ln2X1, Me.Ln2X6, Me.CurY, Me.CurY + nRowHeight, "1")

        Me.RepSys.AddLine(Me.Ln2X2, Me.Ln2X2, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.Ln2X3, Me.Ln2X3, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.Ln2X4, Me.Ln2X4, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.Ln2X5, Me.Ln2X5, Me.CurY, Me.CurY + nRowHeight, "1")

        Me.RepSys.AddText(Me.Dn2X1, Me.Ln2X2 - 5, Me.CurY + 5, "Type", "L", "4")
        Me.RepSys.AddText(Me.Dn2X2, Me.Ln2X3 - 5, Me.CurY + 5, "1-29 days", "R", "4")
        Me.RepSys.AddText(Me.Dn2X3, Me.Ln2X4 - 5, Me.CurY + 5, "30-59 days", "R", "4")
        Me.RepSys.AddText(Me.Dn2X4, Me.Ln2X5 - 5, Me.CurY + 5, "60-89 days", "R", "4")
        Me.RepSys.AddText(Me.Dn2X5, Me.Ln2X6 - 5, Me.CurY + 5, ">90 days", "R", "4")

        Me.CurY += nRowHeight
    End Sub
    ''' <summary>
    ''' SumInsuranceTypes fills Claims.InsTypes and must run before the loop; each entry becomes one
    ''' 20-unit row holding its type name and four bucket amounts.
    ''' </summary>
    Private Sub Print_Table2Details(ByVal rwProvider As DataRow, ByVal Claims As arAPClaims)

        Claims.SumInsuranceTypes()

        Dim nRowHeight As Integer = 20
        Dim Idx As Integer
        For Idx = 0 To Claims.InsTypes.Count - 1

            ' Checked per row, so a long summary continues on new pages without repeating its
            ' column header.
            If Me.CurY > 950 Then
                Me.CurPage += 1
                Me.RepSys.AddPage()
                Me.Print_PageHeader(rwProvider, Me.CurPage)
            End If

            Me.RepSys.AddRectangle(Me.Ln2X1, Me.Ln2X6, Me.CurY, Me.CurY + nRowHeight, "1")

            Me.RepSys.AddLine(Me.Ln2X2, Me.Ln2X2, Me.CurY, Me.CurY + nRowHeight, "1")
            Me.RepSys.AddLine(Me.Ln2X3, Me.Ln2X3, Me.CurY, Me.CurY + nRowHeight, "1")
            Me.RepSys.AddLine(Me.Ln2X4, Me.Ln2X4, Me.CurY, Me.CurY + nRowHeight, "1")
            Me.RepSys.AddLine(Me.Ln2X5, Me.Ln2X5, Me.CurY, Me.CurY + nRowHeight, "1")

            Me.RepSys.AddText(Me.Dn2X1, Me.Ln2X2 - 5, Me.CurY + 2, Claims.InsTypes(Idx).TypeName, "L", "5")
            Me.RepSys.AddText(Me.Dn2X2, Me.Ln2X3 - 5, Me.CurY + 2, GetMoneyString(Claims.InsTypes(Idx).Paid_01_29, True), "R", "5")
            Me.RepSys.AddText(Me.Dn2X3, Me.Ln2X4 - 5, Me.CurY + 2, GetMoneyString(Claims.InsTypes(Idx).Paid_30_59, True), "R", "5")
            Me.RepSys.AddText(Me.Dn2X4, Me.Ln2X5 - 5, Me.CurY + 2, GetMoneyString(Claims.InsTypes(Idx).Paid_60_89, True), "R", "5")
            Me.RepSys.AddText(Me.Dn2X5, Me.Ln2X6 - 5, Me.CurY + 2, GetMoneyString(Claims.InsTypes(Idx).Paid_90_XX, True), "R", "5")

            Me.CurY += nRowHeight
        Next


    End Sub

    ''' <summary>
    ''' Draws the fixed header box from 25 to 100 with the page number, print date, title, report
    ''' month and year, and the name taken from rwProvider. It then sets CurY to 110, just below the
    ''' box, which is how each new page resets the cursor.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal rwProvider As DataRow, ByVal nPage As Integer)

        Me.RepSys.AddRectangle(50, 800, 25, 100, "1")
        Me.RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")

        Me.RepSys.AddText(60, 200, 75, PrintDate(), "L", "3")

        Me.RepSys.AddText(200, 700, 30, "Aging Payments", "C", "1")

        Me.RepSys.AddText(200, 700, 55, GetDateShortest(Me.Params.Year, Me.Params.Month), "C", "2")

        Me.RepSys.AddText(200, 700, 75, DM.Patient.GetFullName(rwProvider), "C", "2")

        Me.CurY = 110

    End Sub

    ''' <summary>
    ''' Draws the 30-unit column header of the claim table at CurY; because LnX2 gets no rule,
    ''' Patient spans LnX1 to LnX3.
    ''' </summary>
    Private Sub Print_TableHeader()
        Dim nRowHeight As Integer = 30

        Me.RepSys.AddRectangle(Me.LnX1, Me.LnX9, Me.CurY, Me.CurY + nRowHeight, "1")

        Me.RepSys.AddLine(Me.LnX3, Me.LnX3, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX4, Me.LnX4, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX5, Me.LnX5, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX6, Me.LnX6, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX7, Me.LnX7, Me.CurY, Me.CurY + nRowHeight, "1")
        Me.RepSys.AddLine(Me.LnX8, Me.LnX8, Me.CurY, Me.CurY + nRowHeight, "1")

        Me.RepSys.AddText(Me.DnX1, Me.LnX3 - 5, Me.CurY + 5, "Patient", "L", "4")
        Me.RepSys.AddText(Me.DnX3, Me.LnX4 - 5, Me.CurY + 5, "Total", "R", "4")
        Me.RepSys.AddText(Me.DnX4, Me.LnX5 - 5, Me.CurY + 5, "Payer", "L", "4")
        Me.RepSys.AddText(Me.DnX5, Me.LnX6 - 5, Me.CurY + 5, "1-29 days", "R", "4")
        Me.RepSys.AddText(Me.DnX6, Me.LnX7 - 5, Me.CurY + 5, "30-59 days", "R", "4")
        Me.RepSys.AddText(Me.DnX7, Me.LnX8 - 5, Me.CurY + 5, "60-89 days", "R", "4")
        Me.RepSys.AddText(Me.DnX8, Me.LnX9 - 5, Me.CurY + 5, ">90 days", "R", "4")

        Me.CurY += nRowHeight
    End Sub

    ''' <summary>
    ''' Creates a fresh report document once per run, at the start of CreateReportImage.
    ''' </summary>
    Private Sub Print_Init()
        Me.RepSys = New RepSys("Aging Payments")
    End Sub

    ''' <summary>
    ''' Shows the wait indicator, then prints one section per selected provider id in list order. An
    ''' empty selection prints no provider sections, and the result is still True.
    ''' </summary>
    Private Function CreateReportImage() As Boolean

        Call WaitShow()

        Me.Print_Init()

        Dim Idx, nProv As Integer

        For Idx = 0 To Me.Params.SelectedIdsProvs.Count - 1
            nProv = Me.Params.SelectedIdsProvs(Idx).Id
            Me.Print_OneProvider(nProv)
        Next

        Return True
    End Function

    ''' <summary>
    ''' Removes the wait indicator shown by CreateReportImage before opening the preview.
    ''' </summary>
    Private Function ShowReport() As Boolean

        Call WaitDelete()

        Me.RepSys.PreviewReport()

        Return True
    End Function

    ''' <summary>
    ''' Builds the claim's payer list from its PAYNADJ rows. Each payment amount is aged against one
    ''' reference date and added to one of four buckets for its role (primary, secondary, tertiary,
    ''' independent, patient), and a payer is added for each role that has any billing or payment
    ''' row. Payers come out in that fixed role order, which decides which three the claim block
    ''' shows.
    ''' </summary>
    Private Function GetInsursDays(ByVal IdClaim As Integer, ByVal dClaimDOS As Date, ByVal IdPatient As Integer, ByVal Balance As Decimal) As arPayers
        Dim Payers As New arPayers

        Dim tbl As DataView


        ' The patient's insurance rows supply the id, type, code and name for each role; a missing
        ' row gives a placeholder payer.
        Dim rwPri As DataRow = DM.Patient.GetPrimaryInsurById(IdPatient)
        Dim rwSec As DataRow = DM.Patient.GetSecondaryInsurById(IdPatient)
        Dim rwTer As DataRow = DM.Patient.GetTertiaryInsurById(IdPatient)
        Dim rwInd As DataRow = DM.Patient.GetIndependentInsurById(IdPatient)

        Dim nDays As Integer
        Dim bIsPri, bIsSec, bIsTer As Boolean

        If rwPri Is Nothing Then
            bIsPri = False
        Else
            bIsPri = True
        End If

        If rwSec Is Nothing Then
            bIsSec = False
        Else
            bIsSec = True
        End If

        ' PTYPE joins the two type columns, each as a one-character string, into a code matched
        ' against the CN_ constants below; rows are requested ordered by PNBDATE.
        tbl = DM.GetData("select str(PNBTYPE,1)+str(PNBTYPE2,1) as PTYPE, PNBDATE, AMOUNT from PAYNADJ order by PNBDATE where IDCLAIMS=" & IdClaim.ToString)

        Dim dPayDate, dCheckDate As Date
        ' dCheckDate is the aging start; the first row of a matched type sets it, and it never
        ' changes after that.
        dCheckDate = EMPTYDATE


        Dim cSum As Decimal

        Dim Pri_1_30, Pri_31_60, Pri_61_90, Pri_o_90 As Decimal,
            Sec_1_30, Sec_31_60, Sec_61_90, Sec_o_90 As Decimal,
            Ter_1_30, Ter_31_60, Ter_61_90, Ter_o_90 As Decimal,
            Ind_1_30, Ind_31_60, Ind_61_90, Ind_o_90 As Decimal,
            Pat_1_30, Pat_31_60, Pat_61_90, Pat_o_90 As Decimal

        Dim bIsBilledPri, bIsBilledSec, bIsBilledTer, bIsBilledInd, bIsBilledPat As Boolean

        Dim idx As Integer
        Dim rwRow As DataRowView
        Dim sPType As String
        Dim dPNBDate As Date
        Dim cAmount As Decimal


        cSum = 0

        Pri_1_30 = 0
        Pri_31_60 = 0
        Pri_61_90 = 0
        Pri_o_90 = 0

        Sec_1_30 = 0
        Sec_31_60 = 0
        Sec_61_90 = 0
        Sec_o_90 = 0

        Ter_1_30 = 0
        Ter_31_60 = 0
        Ter_61_90 = 0
        Ter_o_90 = 0

        Ind_1_30 = 0
        Ind_31_60 = 0
        Ind_61_90 = 0
        Ind_o_90 = 0

        Pat_1_30 = 0
        Pat_31_60 = 0
        Pat_61_90 = 0
        Pat_o_90 = 0
        bIsBilledPri = False
        bIsBilledSec = False
        bIsBilledTer = False
        bIsBilledInd = False
        bIsBilledPat = False


        If tbl.Count > 0 Then

            For idx = 0 To tbl.Count - 1
                rwRow = tbl(idx)

                sPType = CType(rwRow("PTYPE"), String)
                dPNBDate = CType(rwRow("PNBDATE"), Date)
                cAmount = CType(rwRow("AMOUNT"), Decimal)

                Select Case sPType

                    Case CN_PAYMENT_PRIMARY_11

                        ' If a payment comes before any billing row, aging starts from the claim's
                        ' date of service.
                        If dCheckDate = EMPTYDATE Then
                            dCheckDate = dClaimDOS
                        End If
                        ' Buckets by whole days from the aging start: under 30 (negative
                        ' included), 30-59, 60-89, and 90 and up. The variable names say 1_30,
                        ' 31_60 and so on, but these limits decide. Example: billed on day 0 and
                        ' paid on day 45 gives nDays 45, which goes into Pri_31_60 and is shown as
                        ' Paid_30_59.
                        nDays = dPNBDate.Subtract(dCheckDate).Days
                        If nDays < 30 Then
                            Pri_1_30 += cAmount
                        End If
                        If nDays > 29 And nDays < 60 Then
                            Pri_31_60 += cAmount
                        End If
                        If nDays > 59 And nDays < 90 Then
                            Pri_61_90 += cAmount
                        End If
                        If nDays > 89 Then
                            Pri_o_90 += cAmount
                        End If
                        ' A payment also marks its role as present, so a payer appears even
                        ' without a billing row.
                        bIsBilledPri = True
                    Case CN_PAYMENT_SECONDARY_12
                        If dCheckDate = EMPTYDATE Then
                            dCheckDate = dClaimDOS
                        End If
                        nDays = dPNBDate.Subtract(dCheckDate).Days
                        If nDays < 30 Then
                            Sec_1_30 += cAmount
                        End If
                        If nDays > 29 And nDays < 60 Then
                            Sec_31_60 += cAmount
                        End If
                        If nDays > 59 And nDays < 90 Then
                            Sec_61_90 += cAmount
                        End If
                        If nDays > 89 Then
                            Sec_o_90 += cAmount
                        End If
                        bIsBilledSec = True

                    Case CN_PAYMENT_TERTIARY_16
                        If dCheckDate = EMPTYDATE Then
                            dCheckDate = dClaimDOS
                        End If
                        nDays = dPNBDate.Subtract(dCheckDate).Days
                        If nDays < 30 Then
                            Ter_1_30 += cAmount
                        End If
                        If nDays > 29 And nDays < 60 Then
                            Ter_31_60 += cAmount
                        End If
                        If nDays > 59 And nDays < 90 Then
                            Ter_61_90 += cAmount
                        End If
                        If nDays > 89 Then
                            Ter_o_90 += cAmount
                        End If
                        bIsBilledTer = True

                    Case CN_PAYMENT_INDEPENDENT_17
                        If dCheckDate = EMPTYDATE Then
                            dCheckDate = dClaimDOS
                        End If
                        nDays = dPNBDate.Subtract(dCheckDate).Days
                        If nDays < 30 Then
                            Ind_1_30 += cAmount
                        End If
                        If nDays > 29 And nDays < 60 Then
                            Ind_31_60 += cAmount
                        End If
                        If nDays > 59 And nDays < 90 Then
                            Ind_61_90 += cAmount
                        End If
                        If nDays > 89 Then
                            Ind_o_90 += cAmount
                        End If
                        bIsBilledInd = True

                    Case CN_PAYMENT_PATIENT_13
                        If dCheckDate = EMPTYDATE Then
                            dCheckDate = dClaimDOS
                        End If
                        nDays = dPNBDate.Subtract(dCheckDate).Days
                        If nDays < 30 Then
                            Pat_1_30 += cAmount
                        End If
                        If nDays > 29 And nDays < 60 Then
                            Pat_31_60 += cAmount
                        End If
                        If nDays > 59 And nDays < 90 Then
                            Pat_61_90 += cAmount
                        End If
                        If nDays > 89 Then
                            Pat_o_90 += cAmount
                        End If
                        bIsBilledPat = True

                    ' Billing rows add no amount; the first one seen sets the aging start to its
                    ' own date and marks its role present.
                    Case CN_BILLED_PRIMARY_21
                        If dCheckDate = EMPTYDATE Then
                            dCheckDate = dPNBDate
                        End If
                        bIsBilledPri = True
                    Case CN_BILLED_SECONDARY_22
                        If dCheckDate = EMPTYDATE Then
                            dCheckDate = dPNBDate
                        End If
                        bIsBilledSec = True

                    Case CN_BILLED_TERTIARY_26
                        If dCheckDate = EMPTYDATE Then
                            dCheckDate = dPNBDate
                        End If
                        bIsBilledTer = True
                    Case CN_BILLED_INDEPENDENT_27
                        If dCheckDate = EMPTYDATE Then
                            dCheckDate = dPNBDate
                        End If
                        bIsBilledInd = True

                    Case CN_BILLED_PATIENT_23
                        If dCheckDate = EMPTYDATE Then
                            dCheckDate = dPNBDate
                        End If
                        bIsBilledPat = True

                End Select

            Next

            ' Each present role becomes one payer with its four bucket sums; without the patient's
            ' insurance row for that role, the payer gets C_ID_EMPTY ids and ??? labels.
            If bIsBilledPri Then
                If rwPri Is Nothing Then
                    Payers.AddPayer(C_ID_EMPTY, C_ID_EMPTY, "???", "???", "???/Pri")
                Else
                    Payers.AddPayer(CType(rwPri("ID"), Integer), _
                                CType(rwPri("IDINSTYPE"), Integer), CType(rwPri("CODE"), String), _
                                CType(rwPri("NAME"), String).Trim, CType(rwPri("CODE"), String).Trim & "/Pri")
                End If
                Payers.ItemLast.Paid_01_29 = Pri_1_30
                Payers.ItemLast.Paid_30_59 = Pri_31_60
                Payers.ItemLast.Paid_60_89 = Pri_61_90
                Payers.ItemLast.Paid_90_XX = Pri_o_90
            End If

            If bIsBilledSec Then
                If rwSec Is Nothing Then
                    Payers.AddPayer(C_ID_EMPTY, C_ID_EMPTY, "???", "???", "???/Sec")
                Else
                    Payers.AddPayer(CType(rwSec("ID"), Integer), CType(rwSec("IDINSTYPE"), Integer), _
                                CType(rwSec("CODE"), String), CType(rwSec("NAME"), String).Trim, CType(rwSec("CODE"), String).Trim & "/Sec")
                End If
                Payers.ItemLast.Paid_01_29 = Sec_1_30
                Payers.ItemLast.Paid_30_59 = Sec_31_60
                Payers.ItemLast.Paid_60_89 = Sec_61_90
                Payers.ItemLast.Paid_90_XX = Sec_o_90
            End If

            If bIsBilledTer Then
                If rwTer Is Nothing Then
                    Payers.AddPayer(C_ID_EMPTY, C_ID_EMPTY, "???", "???", "???/Ter")
                Else
                    Payers.AddPayer(CType(rwTer("ID"), Integer), CType(rwTer("IDINSTYPE"), Integer), _
                                CType(rwTer("CODE"), String), CType(rwTer("NAME"), String).Trim, CType(rwTer("CODE"), String).Trim & "/Ter")
                End If
                Payers.ItemLast.Paid_01_29 = Ter_1_30
                Payers.ItemLast.Paid_30_59 = Ter_31_60
                Payers.ItemLast.Paid_60_89 = Ter_61_90
                Payers.ItemLast.Paid_90_XX = Ter_o_90
            End If

            If bIsBilledInd Then
                If rwInd Is Nothing Then
                    Payers.AddPayer(C_ID_EMPTY, C_ID_EMPTY, "???", "???", "???/Ind")
                Else
                    Payers.AddPayer(CType(rwInd("ID"), Integer), CType(rwInd("IDINSTYPE"), Integer), _
                                CType(rwInd("CODE"), String), CType(rwInd("NAME"), String).Trim, CType(rwInd("CODE"), String).Trim & "/Ind")
                End If
                Payers.ItemLast.Paid_01_29 = Ind_1_30
                Payers.ItemLast.Paid_30_59 = Ind_31_60
                Payers.ItemLast.Paid_60_89 = Ind_61_90
                Payers.ItemLast.Paid_90_XX = Ind_o_90
            End If

            ' The patient role has no insurance row and is flagged IsPatient.
            If bIsBilledPat Then
                Payers.AddPayer(C_ID_EMPTY, C_ID_EMPTY, "PAT", "Patient", "Patient")
                Payers.ItemLast.IsPatient = True
                Payers.ItemLast.Paid_01_29 = Pat_1_30
                Payers.ItemLast.Paid_30_59 = Pat_31_60
                Payers.ItemLast.Paid_60_89 = Pat_61_90
                Payers.ItemLast.Paid_90_XX = Pat_o_90
            End If

        End If

        tbl.Dispose()
        tbl = Nothing

        ' Empty when the claim has no PAYNADJ rows.
        Return Payers
    End Function

    ''' <summary>
    ''' Returns the claim's adjustment from DM.GetClaimAdjustment; it is shown on the claim's second
    ''' row.
    ''' </summary>
    Private Function GetClaimAdj(ByVal IdClaim As Integer) As Decimal
        Dim cAdj As Decimal = DM.GetClaimAdjustment(IdClaim)


        Return cAdj

    End Function

    ''' <summary>
    ''' Dispose(Boolean) has no body, so this releases nothing held by the report; RunReport calls
    ''' it at the end of a run.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub
End Class
