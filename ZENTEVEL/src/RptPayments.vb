' Builds and previews a paginated "Payments and Adjustments" report, one section per provider,
' patient group or facility. RunReport chains three steps: a parameter dialog, building the page
' image through a RepSys instance, and the preview. The nested RptParams object carries the dialog
' choices into drawing, and also holds the loaded RptPaymentsData set that the page-header and
' totals code read. All drawing shares one vertical cursor, CurY, and one page counter, CurPage.
' Every page-break check and box position is computed from CurY, so the order of the Print_ calls
' decides the layout.
Imports System.ComponentModel

<DesignerCategory("code")>
Public Class RptPayments : Implements IDisposable

#Region "PARAMS"
    ''' <summary>
    ''' Shared by the dialog, the loaders and every Print_ method. Its Data member is replaced for
    ''' each printed section and is read later by the summary pages.
    ''' </summary>
    Public Params As RptParams
    ''' <summary>
    ''' Settings container handed to FrRptPayments and to the RptPaymentsData loaders. It is
    ''' persisted through RP.SaveRptPaymentsParams, so values the user picked come back next time
    ''' through RP.LoadRptPaymentsParams.
    ''' </summary>
    Public Class RptParams : Implements IDisposable
        Public RepType As String = "PAYMENTS"

        ''' <summary>
        ''' ReportFrom and ReportTo default to the current day, so an untouched range covers a
        ''' single day.
        ''' </summary>
        Public ReportFrom As Date = Today
        Public ReportTo As Date = Today
        ''' <summary>
        ''' ReportSelectBy decides which collection is iterated and which loader runs. Any value
        ''' other than Providers or PatGroups falls to the facility branch everywhere in this class.
        ''' </summary>
        Public ReportSelectBy As Reports.ReportSelectBy = Reports.ReportSelectBy.Providers
        Public ReportType As Reports.ReportType = Reports.ReportType.Detail
        ''' <summary>
        ''' When the matching IsAll flag is set, every entry of the collection is printed, followed
        ''' by a grand-total page. Otherwise only that collection's ItemLast entry is printed.
        ''' </summary>
        Public IsAllProviders As Boolean = False
        Public IsAllPatGroups As Boolean = False
        Public IsAllFacilities As Boolean = False

        ''' <summary>
        ''' Initialised to C_ID_INVALID so that no selection is implied until the dialog sets one.
        ''' </summary>
        Public IdProvider As Integer = C_ID_INVALID
        Public IdPatGroup As Integer = C_ID_INVALID
        Public IdFacility As Integer = C_ID_INVALID
        ''' <summary>
        ''' Switches every totals box between a two-box layout and a three-box layout that adds
        ''' year-to-date figures.
        ''' </summary>
        Public IsIncludeYTD As Boolean = False
        ''' <summary>
        ''' Seeded from US.LsIsFileDate, which GetProviders updates after a confirmed dialog, so the
        ''' last choice becomes the next default.
        ''' </summary>
        Public IsFileDate As Boolean = US.LsIsFileDate

        ''' <summary>
        ''' The loop in CreateReportImage indexes these collections, and the summary pages read
        ''' their SumFin and SumFinYTD aggregates.
        ''' </summary>
        Public Providers As arProviders
        Public PatGroups As arPatGroups
        Public Facilities As arFacilities
        ''' <summary>
        ''' Holds the data set of the section printed most recently. The summary pages reuse its
        ''' CAPTION subtitle, and the outer Dispose clears it.
        ''' </summary>
        Public Data As RptPaymentsData

        ''' <summary>
        ''' Standard dispose pattern. The overridable overload below has no body, so disposing
        ''' RptParams releases nothing itself.
        ''' </summary>
        Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Page builder created fresh by Print_Init for each run. All rectangles, lines and text go
    ''' through it until PreviewReport shows the result.
    ''' </summary>
    Private RepSys As RepSys
    ''' <summary>
    ''' Incremented before each AddPage and printed in the header, so the first page is 1 after
    ''' Print_Init resets it to 0.
    ''' </summary>
    Private CurPage As Integer
    ''' <summary>
    ''' Vertical drawing cursor. Print_PageHeader resets it to 110, and each block advances it by
    ''' its own height; the page-break checks compare it against 950.
    ''' </summary>
    Private CurY As Integer
    ''' <summary>
    ''' LnX1..LnX9 are the x positions of the table's vertical borders. They are computed once in
    ''' CreateReportImage before any drawing.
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
    ''' DnX1..DnX8 are the left text positions of each column, 5 units inside the matching LnX
    ''' border.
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
    ''' Loads the saved parameters immediately, so the dialog opens with the previous run's choices.
    ''' </summary>
    Public Sub New()
        Params = RP.LoadRptPaymentsParams()
    End Sub

    ''' <summary>
    ''' Each step returns False to stop the chain. Only a cancelled dialog does so in the code here,
    ''' because CreateReportImage and ShowReport always return True.
    ''' </summary>
    Public Sub RunReport()
        If Not GetProviders() Then Exit Sub
        If Not CreateReportImage() Then Exit Sub
        If Not ShowReport() Then Exit Sub
    End Sub

    ''' <summary>
    ''' Prints one section for whichever of the three arguments matches ReportSelectBy; the caller
    ''' passes Nothing for the other two. The name says provider, but it serves groups and
    ''' facilities as well.
    ''' </summary>
    Private Sub Print_OneProvider(ByVal Provider As arProviders.drProvider, ByVal Group As arPatGroups.drPatGroup, ByVal Facility As arFacilities.drFacility)

        ' A new data set is loaded per section. If the loader returns False, the sub exits before
        ' AddPage, so that entity gets no page and Params.Data keeps the previous section's data.
        Dim Data As New RptPaymentsData
        Select Case Params.ReportSelectBy
            Case Reports.ReportSelectBy.Providers : If Not Data.LoadProviderData(Params, Provider) Then Exit Sub
            Case Reports.ReportSelectBy.PatGroups : If Not Data.LoadPatGroupData(Params, Group) Then Exit Sub
            Case Else : If Not Data.LoadFacilityData(Params, Facility) Then Exit Sub
        End Select
        ' Params.Data has to be assigned before the header is drawn, because Print_PageHeader's
        ' subtitles and the page-break code in Print_TableDetails and Print_Totals read it.
        Params.Data = Data


        ' Each section starts on a new page even when the previous one ended near the top.
        CurPage += 1
        RepSys.AddPage()
        Print_PageHeader(CurPage, Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE1"), Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE2"))
        Print_TableHeader()

        Dim i As Integer
        Dim rw As DataRow
        ' Tables(3) holds the detail rows. Print_TableDetails breaks pages on its own, so long
        ' lists flow over several pages.
        For i = 0 To Params.Data.Tables(3).Rows.Count - 1
            rw = Params.Data.Tables(3).Rows(i)
            Print_TableDetails(rw)
        Next

        ' Leaves a 10-unit gap between the last detail row and the totals boxes.
        CurY += 10
        ' Tables(1) and Tables(2) each have their first row passed, as period totals and
        ' year-to-date totals. The entity objects are passed as well, because the payment-type
        ' breakdown comes from their Fin members.
        Print_Totals(Params.Data.Tables(1).Rows(0), Params.Data.Tables(2).Rows(0), Provider, Group, Facility)

    End Sub
    ''' <summary>
    ''' Grand-total page for all providers. It must follow the per-provider loop, because it reuses
    ''' the CAPTION SUBTITLE1 of the last loaded Params.Data.
    ''' </summary>
    Private Sub Print_AllProvidersSum()
        ' Run before any SumFin or SumFinYTD field below is read.
        Params.Providers.SumAllProviders()
        CurPage += 1
        RepSys.AddPage()
        ' The second subtitle is replaced by CS_ALLPROVIDERS instead of a per-entity subtitle.
        Print_PageHeader(CurPage, Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE1"), CS_ALLPROVIDERS)
        Print_TableHeader()
        CurY += 10

        ' The left totals box spans x 50 to 230 and is 140 high: a 20-unit title row, four value
        ' rows (Payments, Co-Pay, Credit, Deductible) and then Adjustments and Refund rows. It is
        ' split by a vertical line at x 145 into label and value columns.
        RepSys.AddRectangle(50, 230, CurY, CurY + 140, "1")
        RepSys.AddLineHor(50, 230, CurY + 20, "1")
        RepSys.AddLineHor(50, 230, CurY + 100, "1")
        RepSys.AddLineHor(50, 230, CurY + 120, "1")
        RepSys.AddLineVer(145, CurY + 20, CurY + 140, "1")

        RepSys.AddText(55, 790, CurY + 2, "Totals :", "L", "4")
        RepSys.AddText(55, 790, CurY + 22, "Payments", "L", "4")
        RepSys.AddText(55, 790, CurY + 42, "Co-Pay", "L", "5")
        RepSys.AddText(55, 790, CurY + 62, "Credit", "L", "5")
        RepSys.AddText(55, 790, CurY + 82, "Deductible", "L", "5")
        RepSys.AddText(55, 790, CurY + 102, "Adjustments", "L", "4")
        RepSys.AddText(55, 790, CurY + 122, "Refund", "L", "4")

        ' Values are drawn right-aligned in x 150 to 225, just inside the box edge at 230. Each
        ' row's y is the label's y, so labels and amounts line up.
        RepSys.AddText(150, 225, CurY + 22, GetMoneyString(Params.Providers.SumFin.Paid), "R", "5")
        RepSys.AddText(150, 225, CurY + 42, GetMoneyString(Params.Providers.SumFin.PaidCredit), "R", "5")
        ' The "Co-Pay" row shows PaidCredit and the "Credit" row shows PaidCredit2. The same
        ' label-to-field mapping is used in all three summary pages.
        RepSys.AddText(150, 225, CurY + 62, GetMoneyString(Params.Providers.SumFin.PaidCredit2), "R", "5")
        RepSys.AddText(150, 225, CurY + 82, GetMoneyString(Params.Providers.SumFin.PaidDeductible), "R", "5")
        RepSys.AddText(150, 225, CurY + 102, GetMoneyString(Params.Providers.SumFin.Adjustment), "R", "5")
        RepSys.AddText(150, 225, CurY + 122, GetMoneyString(Params.Providers.SumFin.Refund), "R", "5")

        ' With YTD, the payment-type box moves right to x 400 to 570 and the year-to-date box
        ' takes the middle slot at 230 to 400. Without YTD, the payment-type box takes the middle
        ' slot itself.
        If Params.IsIncludeYTD Then

            ' The payment-type box is 120 high: a 20-unit title row, then Cash, Check, Credit Card
            ' and Other rows, then a separated Sales Tax row at +100. Its divider is at x 485.
            RepSys.AddRectangle(400, 570, CurY, CurY + 120, "1")
            RepSys.AddLineHor(400, 570, CurY + 20, "1")
            RepSys.AddLineHor(400, 570, CurY + 80, "1")
            RepSys.AddLineHor(400, 570, CurY + 100, "1")
            RepSys.AddLineVer(485, CurY + 20, CurY + 120, "1")

            RepSys.AddText(405, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(405, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(405, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(405, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(405, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(405, 790, CurY + 100, "Sales Tax", "L", "4")

            RepSys.AddText(490, 565, CurY + 20, GetMoneyString(Params.Providers.SumFin.PaidPMCash), "R", "5")
            RepSys.AddText(490, 565, CurY + 40, GetMoneyString(Params.Providers.SumFin.PaidPMCheck), "R", "5")
            RepSys.AddText(490, 565, CurY + 60, GetMoneyString(Params.Providers.SumFin.PaidPMCreditCard), "R", "5")
            RepSys.AddText(490, 565, CurY + 80, GetMoneyString(Params.Providers.SumFin.PaidPMAnother), "R", "5")
            RepSys.AddText(490, 565, CurY + 100, GetMoneyString(Params.Providers.SumFin.SalesTax), "R", "5")

            ' The year-to-date box mirrors the left totals box, 140 high with its divider at 315,
            ' but reads SumFinYTD instead of SumFin.
            RepSys.AddRectangle(230, 400, CurY, CurY + 140, "1")
            RepSys.AddLineHor(230, 400, CurY + 20, "1")
            RepSys.AddLineHor(230, 400, CurY + 100, "1")
            RepSys.AddLineHor(230, 400, CurY + 120, "1")
            RepSys.AddLineVer(315, CurY + 20, CurY + 140, "1")

            RepSys.AddText(235, 790, CurY + 2, "Year To Date Totals:", "L", "4")
            RepSys.AddText(235, 790, CurY + 22, "Payments", "L", "4")
            RepSys.AddText(235, 790, CurY + 42, "Co-Pay", "L", "5")
            RepSys.AddText(235, 790, CurY + 62, "Credit", "L", "5")
            RepSys.AddText(235, 790, CurY + 82, "Deductible", "L", "5")
            RepSys.AddText(235, 790, CurY + 102, "Adjustments", "L", "4")
            RepSys.AddText(235, 790, CurY + 122, "Refund", "L", "4")

            RepSys.AddText(320, 395, CurY + 22, GetMoneyString(Params.Providers.SumFinYTD.Paid), "R", "5")
            RepSys.AddText(320, 395, CurY + 42, GetMoneyString(Params.Providers.SumFinYTD.PaidCredit), "R", "5")
            RepSys.AddText(320, 395, CurY + 62, GetMoneyString(Params.Providers.SumFinYTD.PaidCredit2), "R", "5")
            RepSys.AddText(320, 395, CurY + 82, GetMoneyString(Params.Providers.SumFinYTD.PaidDeductible), "R", "5")
            RepSys.AddText(320, 395, CurY + 102, GetMoneyString(Params.Providers.SumFinYTD.Adjustment), "R", "5")
            RepSys.AddText(320, 395, CurY + 122, GetMoneyString(Params.Providers.SumFinYTD.Refund), "R", "5")
        Else
            ' Same 120-high payment-type box as the YTD branch, shifted 170 units left so that it
            ' sits directly beside the totals box.
            RepSys.AddRectangle(230, 400, CurY, CurY + 120, "1")
            RepSys.AddLineHor(230, 400, CurY + 20, "1")
            RepSys.AddLineHor(230, 400, CurY + 80, "1")
            RepSys.AddLineHor(230, 400, CurY + 100, "1")
            RepSys.AddLineVer(315, CurY + 20, CurY + 120, "1")

            RepSys.AddText(235, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(235, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(235, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(235, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(235, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(235, 790, CurY + 100, "Sales Tax", "L", "4")

            RepSys.AddText(320, 395, CurY + 20, GetMoneyString(Params.Providers.SumFin.PaidPMCash), "R", "5")
            RepSys.AddText(320, 395, CurY + 40, GetMoneyString(Params.Providers.SumFin.PaidPMCheck), "R", "5")
            RepSys.AddText(320, 395, CurY + 60, GetMoneyString(Params.Providers.SumFin.PaidPMCreditCard), "R", "5")
            RepSys.AddText(320, 395, CurY + 80, GetMoneyString(Params.Providers.SumFin.PaidPMAnother), "R", "5")
            RepSys.AddText(320, 395, CurY + 100, GetMoneyString(Params.Providers.SumFin.SalesTax), "R", "5")
        End If

        ' Advances by 130 even though the tallest box is 140 high, so anything drawn next starts
        ' 10 units above the box bottom.
        CurY += 130

    End Sub


    ''' <summary>
    ''' Same layout as the provider summary, fed by the PatGroups aggregates. It also relies on
    ''' Params.Data from the last group section for SUBTITLE1.
    ''' </summary>
    Private Sub Print_AllPatGroupsSum()
        ' Aggregation runs first so that SumFin and SumFinYTD are current when read below.
        Params.PatGroups.SumAllPatGroups()
        CurPage += 1
        RepSys.AddPage()
        ' CS_ALLPATGROUPS replaces the per-group subtitle on this page.
        Print_PageHeader(CurPage, Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE1"), CS_ALLPATGROUPS)
        Print_TableHeader()
        CurY += 10

        RepSys.AddRectangle(50, 230, CurY, CurY + 140, "1")
        RepSys.AddLineHor(50, 230, CurY + 20, "1")
        RepSys.AddLineHor(50, 230, CurY + 100, "1")
        RepSys.AddLineHor(50, 230, CurY + 120, "1")
        RepSys.AddLineVer(145, CurY + 20, CurY + 140, "1")

        RepSys.AddText(55, 790, CurY + 2, "Totals :", "L", "4")
        RepSys.AddText(55, 790, CurY + 22, "Payments", "L", "4")
        RepSys.AddText(55, 790, CurY + 42, "Co-Pay", "L", "5")
        RepSys.AddText(55, 790, CurY + 62, "Credit", "L", "5")
        RepSys.AddText(55, 790, CurY + 82, "Deductible", "L", "5")
        RepSys.AddText(55, 790, CurY + 102, "Adjustments", "L", "4")
        RepSys.AddText(55, 790, CurY + 122, "Refund", "L", "4")

        RepSys.AddText(150, 225, CurY + 22, GetMoneyString(Params.PatGroups.SumFin.Paid), "R", "5")
        RepSys.AddText(150, 225, CurY + 42, GetMoneyString(Params.PatGroups.SumFin.PaidCredit), "R", "5")
        RepSys.AddText(150, 225, CurY + 62, GetMoneyString(Params.PatGroups.SumFin.PaidCredit2), "R", "5")
        RepSys.AddText(150, 225, CurY + 82, GetMoneyString(Params.PatGroups.SumFin.PaidDeductible), "R", "5")
        RepSys.AddText(150, 225, CurY + 102, GetMoneyString(Params.PatGroups.SumFin.Adjustment), "R", "5")
        RepSys.AddText(150, 225, CurY + 122, GetMoneyString(Params.PatGroups.SumFin.Refund), "R", "5")

        ' Picks the three-box or two-box layout exactly as Print_AllProvidersSum does, with the
        ' same coordinates.
        If Params.IsIncludeYTD Then

            RepSys.AddRectangle(400, 570, CurY, CurY + 120, "1")
            RepSys.AddLineHor(400, 570, CurY + 20, "1")
            RepSys.AddLineHor(400, 570, CurY + 80, "1")
            RepSys.AddLineHor(400, 570, CurY + 100, "1")
            RepSys.AddLineVer(485, CurY + 20, CurY + 120, "1")

            RepSys.AddText(405, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(405, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(405, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(405, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(405, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(405, 790, CurY + 100, "Sales Tax", "L", "4")

            RepSys.AddText(490, 565, CurY + 20, GetMoneyString(Params.PatGroups.SumFin.PaidPMCash), "R", "5")
            RepSys.AddText(490, 565, CurY + 40, GetMoneyString(Params.PatGroups.SumFin.PaidPMCheck), "R", "5")
            RepSys.AddText(490, 565, CurY + 60, GetMoneyString(Params.PatGroups.SumFin.PaidPMCreditCard), "R", "5")
            RepSys.AddText(490, 565, CurY + 80, GetMoneyString(Params.PatGroups.SumFin.PaidPMAnother), "R", "5")
            RepSys.AddText(490, 565, CurY + 100, GetMoneyString(Params.PatGroups.SumFin.SalesTax), "R", "5")

            RepSys.AddRectangle(230, 400, CurY, CurY + 140, "1")
            RepSys.AddLineHor(230, 400, CurY + 20, "1")
            RepSys.AddLineHor(230, 400, CurY + 100, "1")
            RepSys.AddLineHor(230, 400, CurY + 120, "1")
            RepSys.AddLineVer(315, CurY + 20, CurY + 140, "1")

            RepSys.AddText(235, 790, CurY + 2, "Year To Date Totals:", "L", "4")
            RepSys.AddText(235, 790, CurY + 22, "Payments", "L", "4")
            RepSys.AddText(235, 790, CurY + 42, "Co-Pay", "L", "5")
            RepSys.AddText(235, 790, CurY + 62, "Credit", "L", "5")
            RepSys.AddText(235, 790, CurY + 82, "Deductible", "L", "5")
            RepSys.AddText(235, 790, CurY + 102, "Adjustments", "L", "4")
            RepSys.AddText(235, 790, CurY + 122, "Refund", "L", "4")

            RepSys.AddText(320, 395, CurY + 22, GetMoneyString(Params.PatGroups.SumFinYTD.Paid), "R", "5")
            RepSys.AddText(320, 395, CurY + 42, GetMoneyString(Params.PatGroups.SumFinYTD.PaidCredit), "R", "5")
            RepSys.AddText(320, 395, CurY + 62, GetMoneyString(Params.PatGroups.SumFinYTD.PaidCredit2), "R", "5")
            RepSys.AddText(320, 395, CurY + 82, GetMoneyString(Params.PatGroups.SumFinYTD.PaidDeductible), "R", "5")
            RepSys.AddText(320, 395, CurY + 102, GetMoneyString(Params.PatGroups.SumFinYTD.Adjustment), "R", "5")
            RepSys.AddText(320, 395, CurY + 122, GetMoneyString(Params.PatGroups.SumFinYTD.Refund), "R", "5")

        Else

            RepSys.AddRectangle(230, 400, CurY, CurY + 120, "1")
            RepSys.AddLineHor(230, 400, CurY + 20, "1")
            RepSys.AddLineHor(230, 400, CurY + 80, "1")
            RepSys.AddLineHor(230, 400, CurY + 100, "1")
            RepSys.AddLineVer(315, CurY + 20, CurY + 120, "1")

            RepSys.AddText(235, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(235, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(235, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(235, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(235, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(235, 790, CurY + 100, "Sales Tax", "L", "4")

            RepSys.AddText(320, 395, CurY + 20, GetMoneyString(Params.PatGroups.SumFin.PaidPMCash), "R", "5")
            RepSys.AddText(320, 395, CurY + 40, GetMoneyString(Params.PatGroups.SumFin.PaidPMCheck), "R", "5")
            RepSys.AddText(320, 395, CurY + 60, GetMoneyString(Params.PatGroups.SumFin.PaidPMCreditCard), "R", "5")
            RepSys.AddText(320, 395, CurY + 80, GetMoneyString(Params.PatGroups.SumFin.PaidPMAnother), "R", "5")
            RepSys.AddText(320, 395, CurY + 100, GetMoneyString(Params.PatGroups.SumFin.SalesTax), "R", "5")

        End If

        ' Same 130-unit advance as the other totals blocks.
        CurY += 130

    End Sub


    ''' <summary>
    ''' Facility version of the summary page, identical in coordinates to the provider and group
    ''' versions.
    ''' </summary>
    Private Sub Print_AllFacilitiesSum()
        ' Aggregation has to happen before the SumFin reads below.
        Params.Facilities.SumAllFacilities()
        CurPage += 1
        RepSys.AddPage()
        ' CS_ALLFACILITIES stands in for the per-facility subtitle.
        Print_PageHeader(CurPage, Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE1"), CS_ALLFACILITIES)
        Print_TableHeader()
        CurY += 10

        RepSys.AddRectangle(50, 230, CurY, CurY + 140, "1")
        RepSys.AddLineHor(50, 230, CurY + 20, "1")
        RepSys.AddLineHor(50, 230, CurY + 100, "1")
        RepSys.AddLineHor(50, 230, CurY + 120, "1")
        RepSys.AddLineVer(145, CurY + 20, CurY + 140, "1")

        RepSys.AddText(55, 790, CurY + 2, "Totals :", "L", "4")
        RepSys.AddText(55, 790, CurY + 22, "Payments", "L", "4")
        RepSys.AddText(55, 790, CurY + 42, "Co-Pay", "L", "5")
        RepSys.AddText(55, 790, CurY + 62, "Credit", "L", "5")
        RepSys.AddText(55, 790, CurY + 82, "Deductible", "L", "5")
        RepSys.AddText(55, 790, CurY + 102, "Adjustments", "L", "4")
        RepSys.AddText(55, 790, CurY + 122, "Refund", "L", "4")

        RepSys.AddText(150, 225, CurY + 22, GetMoneyString(Params.Facilities.SumFin.Paid), "R", "5")
        RepSys.AddText(150, 225, CurY + 42, GetMoneyString(Params.Facilities.SumFin.PaidCredit), "R", "5")
        RepSys.AddText(150, 225, CurY + 62, GetMoneyString(Params.Facilities.SumFin.PaidCredit2), "R", "5")
        RepSys.AddText(150, 225, CurY + 82, GetMoneyString(Params.Facilities.SumFin.PaidDeductible), "R", "5")
        RepSys.AddText(150, 225, CurY + 102, GetMoneyString(Params.Facilities.SumFin.Adjustment), "R", "5")
        RepSys.AddText(150, 225, CurY + 122, GetMoneyString(Params.Facilities.SumFin.Refund), "R", "5")

        If Params.IsIncludeYTD Then

            RepSys.AddRectangle(400, 570, CurY, CurY + 120, "1")
            RepSys.AddLineHor(400, 570, CurY + 20, "1")
            RepSys.AddLineHor(400, 570, CurY + 80, "1")
            RepSys.AddLineHor(400, 570, CurY + 100, "1")
            RepSys.AddLineVer(485, CurY + 20, CurY + 120, "1")

            RepSys.AddText(405, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(405, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(405, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(405, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(405, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(405, 790, CurY + 100, "Sales Tax", "L", "4")

            RepSys.AddText(490, 565, CurY + 20, GetMoneyString(Params.Facilities.SumFin.PaidPMCash), "R", "5")
            RepSys.AddText(490, 565, CurY + 40, GetMoneyString(Params.Facilities.SumFin.PaidPMCheck), "R", "5")
            RepSys.AddText(490, 565, CurY + 60, GetMoneyString(Params.Facilities.SumFin.PaidPMCreditCard), "R", "5")
            RepSys.AddText(490, 565, CurY + 80, GetMoneyString(Params.Facilities.SumFin.PaidPMAnother), "R", "5")
            RepSys.AddText(490, 565, CurY + 100, GetMoneyString(Params.Facilities.SumFin.SalesTax), "R", "5")

            RepSys.AddRectangle(230, 400, CurY, CurY + 140, "1")
            RepSys.AddLineHor(230, 400, CurY + 20, "1")
            RepSys.AddLineHor(230, 400, CurY + 100, "1")
            RepSys.AddLineHor(230, 400, CurY + 120, "1")
            RepSys.AddLineVer(315, CurY + 20, CurY + 140, "1")

            RepSys.AddText(235, 790, CurY + 2, "Year To Date Totals:", "L", "4")
            RepSys.AddText(235, 790, CurY + 22, "Payments", "L", "4")
            RepSys.AddText(235, 790, CurY + 42, "Co-Pay", "L", "5")
            RepSys.AddText(235, 790, CurY + 62, "Credit", "L", "5")
            RepSys.AddText(235, 790, CurY + 82, "Deductible", "L", "5")
            RepSys.AddText(235, 790, CurY + 102, "Adjustments", "L", "4")
            RepSys.AddText(235, 790, CurY + 122, "Refund", "L", "4")

            RepSys.AddText(320, 395, CurY + 22, GetMoneyString(Params.Facilities.SumFinYTD.Paid), "R", "5")
            RepSys.AddText(320, 395, CurY + 42, GetMoneyString(Params.Facilities.SumFinYTD.PaidCredit), "R", "5")
            RepSys.AddText(320, 395, CurY + 62, GetMoneyString(Params.Facilities.SumFinYTD.PaidCredit2), "R", "5")
            RepSys.AddText(320, 395, CurY + 82, GetMoneyString(Params.Facilities.SumFinYTD.PaidDeductible), "R", "5")
            RepSys.AddText(320, 395, CurY + 102, GetMoneyString(Params.Facilities.SumFinYTD.Adjustment), "R", "5")
            RepSys.AddText(320, 395, CurY + 122, GetMoneyString(Params.Facilities.SumFinYTD.Refund), "R", "5")

        Else

            RepSys.AddRectangle(230, 400, CurY, CurY + 120, "1")
            RepSys.AddLineHor(230, 400, CurY + 20, "1")
            RepSys.AddLineHor(230, 400, CurY + 80, "1")
            RepSys.AddLineHor(230, 400, CurY + 100, "1")
            RepSys.AddLineVer(315, CurY + 20, CurY + 120, "1")

            RepSys.AddText(235, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(235, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(235, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(235, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(235, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(235, 790, CurY + 100, "Sales Tax", "L", "4")

            RepSys.AddText(320, 395, CurY + 20, GetMoneyString(Params.Facilities.SumFin.PaidPMCash), "R", "5")
            RepSys.AddText(320, 395, CurY + 40, GetMoneyString(Params.Facilities.SumFin.PaidPMCheck), "R", "5")
            RepSys.AddText(320, 395, CurY + 60, GetMoneyString(Params.Facilities.SumFin.PaidPMCreditCard), "R", "5")
            RepSys.AddText(320, 395, CurY + 80, GetMoneyString(Params.Facilities.SumFin.PaidPMAnother), "R", "5")
            RepSys.AddText(320, 395, CurY + 100, GetMoneyString(Params.Facilities.SumFin.SalesTax), "R", "5")

        End If

        ' Keeps CurY consistent with the other summary pages.
        CurY += 130

    End Sub
    ''' <summary>
    ''' Resets the page builder and counter. CreateReportImage calls it after computing column
    ''' positions and before any page is added.
    ''' </summary>
    Private Sub Print_Init()
        RepSys = New RepSys("Payments and Adjustments")
        CurPage = 0
    End Sub





    ''' <summary>
    ''' Draws one section's totals. rw is the period-totals row and rw2 the year-to-date row, while
    ''' the payment-type figures come from the Fin member of whichever entity matches
    ''' ReportSelectBy.
    ''' </summary>
    Private Sub Print_Totals(ByVal rw As DataRow, ByVal rw2 As DataRow, ByVal Provider As arProviders.drProvider, ByVal Group As arPatGroups.drPatGroup, ByVal Facility As arFacilities.drFacility)

        ' Same 950 threshold as the detail rows. Only the start position is checked, so a box
        ' starting at CurY 950 extends to 1090.
        If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            ' A totals block pushed onto a new page gets the full page header and table column
            ' header, just as a continued detail list does.
            Print_PageHeader(CurPage, Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE1"), Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE2"))
            Print_TableHeader()
        End If

        ' Period totals box. It has the same 140-high, six-row geometry as the summary pages.
        RepSys.AddRectangle(50, 230, CurY, CurY + 140, "1")
        RepSys.AddLineHor(50, 230, CurY + 20, "1")
        RepSys.AddLineHor(50, 230, CurY + 100, "1")
        RepSys.AddLineHor(50, 230, CurY + 120, "1")
        RepSys.AddLineVer(145, CurY + 20, CurY + 140, "1")

        RepSys.AddText(55, 790, CurY + 2, "Totals :", "L", "4")
        RepSys.AddText(55, 790, CurY + 22, "Payments", "L", "4")
        RepSys.AddText(55, 790, CurY + 42, "Co-Pay", "L", "5")
        RepSys.AddText(55, 790, CurY + 62, "Credit", "L", "5")
        RepSys.AddText(55, 790, CurY + 82, "Deductible", "L", "5")
        RepSys.AddText(55, 790, CurY + 102, "Adjustments", "L", "4")
        RepSys.AddText(55, 790, CurY + 122, "Refund", "L", "4")

        ' Period figures are drawn as the column's plain string conversion. The year-to-date
        ' figures below go through GetMoneyString.
        RepSys.AddText(150, 225, CurY + 22, CType(rw.Item("PAID"), String), "R", "5")
        RepSys.AddText(150, 225, CurY + 42, CType(rw.Item("PAIDCOPAY"), String), "R", "5")
        RepSys.AddText(150, 225, CurY + 62, CType(rw.Item("PAIDCREDIT"), String), "R", "5")
        RepSys.AddText(150, 225, CurY + 82, CType(rw.Item("PAIDDEDUCTIBLE"), String), "R", "5")
        RepSys.AddText(150, 225, CurY + 102, CType(rw.Item("ADJUSTMENT"), String), "R", "5")
        RepSys.AddText(150, 225, CurY + 122, CType(rw.Item("REFUND"), String), "R", "5")

        ' Switches between the same three-box and two-box arrangements used by the summary pages.
        If Params.IsIncludeYTD Then

            RepSys.AddRectangle(400, 570, CurY, CurY + 120, "1")
            RepSys.AddLineHor(400, 570, CurY + 20, "1")
            RepSys.AddLineHor(400, 570, CurY + 80, "1")
            RepSys.AddLineHor(400, 570, CurY + 100, "1")
            RepSys.AddLineVer(485, CurY + 20, CurY + 120, "1")

            RepSys.AddText(405, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(405, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(405, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(405, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(405, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(405, 790, CurY + 100, "Sales Tax", "L", "4")

            ' Reads from the one entity argument that is not Nothing for the current mode; the
            ' other two are Nothing here.
            Select Case Params.ReportSelectBy
                Case Reports.ReportSelectBy.Providers
                    RepSys.AddText(490, 565, CurY + 20, GetMoneyString(Provider.Fin.PaidPMCash), "R", "5")
                    RepSys.AddText(490, 565, CurY + 40, GetMoneyString(Provider.Fin.PaidPMCheck), "R", "5")
                    RepSys.AddText(490, 565, CurY + 60, GetMoneyString(Provider.Fin.PaidPMCreditCard), "R", "5")
                    RepSys.AddText(490, 565, CurY + 80, GetMoneyString(Provider.Fin.PaidPMAnother), "R", "5")
                    RepSys.AddText(490, 565, CurY + 100, GetMoneyString(Provider.Fin.SalesTax), "R", "5")
                Case Reports.ReportSelectBy.PatGroups
                    RepSys.AddText(490, 565, CurY + 20, GetMoneyString(Group.Fin.PaidPMCash), "R", "5")
                    RepSys.AddText(490, 565, CurY + 40, GetMoneyString(Group.Fin.PaidPMCheck), "R", "5")
                    RepSys.AddText(490, 565, CurY + 60, GetMoneyString(Group.Fin.PaidPMCreditCard), "R", "5")
                    RepSys.AddText(490, 565, CurY + 80, GetMoneyString(Group.Fin.PaidPMAnother), "R", "5")
                    RepSys.AddText(490, 565, CurY + 100, GetMoneyString(Group.Fin.SalesTax), "R", "5")
                Case Else
                    RepSys.AddText(490, 565, CurY + 20, GetMoneyString(Facility.Fin.PaidPMCash), "R", "5")
                    RepSys.AddText(490, 565, CurY + 40, GetMoneyString(Facility.Fin.PaidPMCheck), "R", "5")
                    RepSys.AddText(490, 565, CurY + 60, GetMoneyString(Facility.Fin.PaidPMCreditCard), "R", "5")
                    RepSys.AddText(490, 565, CurY + 80, GetMoneyString(Facility.Fin.PaidPMAnother), "R", "5")
                    RepSys.AddText(490, 565, CurY + 100, GetMoneyString(Facility.Fin.SalesTax), "R", "5")
            End Select

            ' Middle box for year-to-date figures, drawn from rw2.
            RepSys.AddRectangle(230, 400, CurY, CurY + 140, "1")
            RepSys.AddLineHor(230, 400, CurY + 20, "1")
            RepSys.AddLineHor(230, 400, CurY + 100, "1")
            RepSys.AddLineHor(230, 400, CurY + 120, "1")
            RepSys.AddLineVer(315, CurY + 20, CurY + 140, "1")

            RepSys.AddText(235, 790, CurY + 2, "Year To Date Totals:", "L", "4")
            RepSys.AddText(235, 790, CurY + 22, "Payments", "L", "4")
            RepSys.AddText(235, 790, CurY + 42, "Co-Pay", "L", "5")
            RepSys.AddText(235, 790, CurY + 62, "Credit", "L", "5")
            RepSys.AddText(235, 790, CurY + 82, "Deductible", "L", "5")
            RepSys.AddText(235, 790, CurY + 102, "Adjustments", "L", "4")
            RepSys.AddText(235, 790, CurY + 122, "Refund", "L", "4")

            ' rw2 values are cast to Decimal before formatting, so a non-numeric or DBNull value
            ' in these columns raises an error here.
            RepSys.AddText(320, 395, CurY + 22, GetMoneyString(CType(rw2.Item("PAID"), Decimal)), "R", "5")
            RepSys.AddText(320, 395, CurY + 42, GetMoneyString(CType(rw2.Item("PAIDCOPAY"), Decimal)), "R", "5")
            RepSys.AddText(320, 395, CurY + 62, GetMoneyString(CType(rw2.Item("PAIDCREDIT"), Decimal)), "R", "5")
            RepSys.AddText(320, 395, CurY + 82, GetMoneyString(CType(rw2.Item("PAIDDEDUCTIBLE"), Decimal)), "R", "5")
            RepSys.AddText(320, 395, CurY + 102, GetMoneyString(CType(rw2.Item("ADJUSTMENT"), Decimal)), "R", "5")
            RepSys.AddText(320, 395, CurY + 122, GetMoneyString(CType(rw2.Item("REFUND"), Decimal)), "R", "5")
        Else

            ' Without YTD, the payment-type box occupies the middle slot at x 230 to 400.
            RepSys.AddRectangle(230, 400, CurY, CurY + 120, "1")
            RepSys.AddLineHor(230, 400, CurY + 20, "1")
            RepSys.AddLineHor(230, 400, CurY + 80, "1")
            RepSys.AddLineHor(230, 400, CurY + 100, "1")
            RepSys.AddLineVer(315, CurY + 20, CurY + 120, "1")

            RepSys.AddText(235, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(235, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(235, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(235, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(235, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(235, 790, CurY + 100, "Sales Tax", "L", "4")

            ' The same entity selection as above, but with values placed in the middle box's value
            ' column at x 320 to 395.
            Select Case Params.ReportSelectBy
                Case Reports.ReportSelectBy.Providers
                    RepSys.AddText(320, 395, CurY + 20, GetMoneyString(Provider.Fin.PaidPMCash), "R", "5")
                    RepSys.AddText(320, 395, CurY + 40, GetMoneyString(Provider.Fin.PaidPMCheck), "R", "5")
                    RepSys.AddText(320, 395, CurY + 60, GetMoneyString(Provider.Fin.PaidPMCreditCard), "R", "5")
                    RepSys.AddText(320, 395, CurY + 80, GetMoneyString(Provider.Fin.PaidPMAnother), "R", "5")
                    RepSys.AddText(320, 395, CurY + 100, GetMoneyString(Provider.Fin.SalesTax), "R", "5")
                Case Reports.ReportSelectBy.PatGroups
                    RepSys.AddText(320, 395, CurY + 20, GetMoneyString(Group.Fin.PaidPMCash), "R", "5")
                    RepSys.AddText(320, 395, CurY + 40, GetMoneyString(Group.Fin.PaidPMCheck), "R", "5")
                    RepSys.AddText(320, 395, CurY + 60, GetMoneyString(Group.Fin.PaidPMCreditCard), "R", "5")
                    RepSys.AddText(320, 395, CurY + 80, GetMoneyString(Group.Fin.PaidPMAnother), "R", "5")
                    RepSys.AddText(320, 395, CurY + 100, GetMoneyString(Group.Fin.SalesTax), "R", "5")
                Case Else
                    RepSys.AddText(320, 395, CurY + 20, GetMoneyString(Facility.Fin.PaidPMCash), "R", "5")
                    RepSys.AddText(320, 395, CurY + 40, GetMoneyString(Facility.Fin.PaidPMCheck), "R", "5")
                    RepSys.AddText(320, 395, CurY + 60, GetMoneyString(Facility.Fin.PaidPMCreditCard), "R", "5")
                    RepSys.AddText(320, 395, CurY + 80, GetMoneyString(Facility.Fin.PaidPMAnother), "R", "5")
                    RepSys.AddText(320, 395, CurY + 100, GetMoneyString(Facility.Fin.SalesTax), "R", "5")
            End Select

        End If

        ' Leaves CurY 130 below the top of the totals boxes, ready for a following block.
        CurY += 130

    End Sub

    ''' <summary>
    ''' The header box spans y 25 to 100. The page number is at the top right and the print date at
    ''' the bottom left, with the title and the two subtitles centred.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal nPage As Integer, ByVal sStr1 As String, ByVal sStr2 As String)
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")

        ' PrintDate is drawn on every page header.
        RepSys.AddText(60, 200, 75, PrintDate, "L", "3")

        RepSys.AddText(200, 700, 30, "Payments and Adjustments", "C", "1")
        RepSys.AddText(200, 700, 55, sStr1, "C", "2")
        RepSys.AddText(200, 700, 75, sStr2, "C", "2")
        ' Restarts the cursor 10 units below the header box. Every caller then draws the table
        ' column header from this position.
        CurY = 110
    End Sub
    ''' <summary>
    ''' Column header row 30 high, built from the LnX borders that CreateReportImage computes, so it
    ''' must run after that setup.
    ''' </summary>
    Private Sub Print_TableHeader()
        Dim A As Integer
        A = 30
        RepSys.AddRectangle(LnX1, LnX9, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX2, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX3, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX4, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX5, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX6, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX7, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX8, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX9, CurY, CurY + A, "1")
        RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "File Date", "L", "4")
        RepSys.AddText(DnX2, DnX2 + 200, CurY + 5, "PAN", "L", "4")
        RepSys.AddText(DnX3, LnX4, CurY + 5, "Patient", "L", "4")
        ' "Date of Service" is split over two lines, at +0 and +11, to fit the 55-unit column
        ' between LnX4 and LnX5.
        RepSys.AddText(LnX4 + 5, LnX5 - 5, CurY, "Date of", "L", "4")
        RepSys.AddText(LnX4 + 5, LnX5 - 5, CurY + 11, "Service", "L", "4")
        RepSys.AddText(DnX5, LnX6, CurY + 5, "Payer", "L", "4")
        RepSys.AddText(LnX6 + 5, LnX7 - 5, CurY + 5, "Transaction", "L", "4")
        RepSys.AddText(LnX7 + 5, LnX8 - 5, CurY + 5, "Type of Adjustment", "L", "4")
        RepSys.AddText(LnX8 + 5, LnX9 - 5, CurY + 5, "Amount", "R", "4")

        ' The first detail row starts immediately below the 30-unit header.
        CurY += A
    End Sub
    ''' <summary>
    ''' Draws one 20-high detail row and starts a new page first when CurY exceeds 950. After a
    ''' break, the header and table header bring CurY to 140, so the rows start at 140, 160, … and
    ''' the 42nd row, at 960, goes to the next page (41 rows per page).
    ''' </summary>
    Private Sub Print_TableDetails(ByVal rw As DataRow)

        If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(CurPage, Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE1"), Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE2"))
            Print_TableHeader()
        End If

        Dim A As Integer
        ' The row height here is also the increment applied to CurY at the end of the sub.
        A = 20

        RepSys.AddRectangle(LnX1, LnX9, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX2, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX3, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX4, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX5, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX6, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX7, CurY, CurY + A, "1")
        RepSys.AddLineVer(LnX8, CurY, CurY + A, "1")

        ' FILEDATE is cast to Date before GetDateAsString, so a null in that column raises an
        ' error. The other columns are converted straight to String.
        RepSys.AddText(DnX1, 500, CurY + 1, GetDateAsString(CType(rw("FILEDATE"), Date)), "L", "5")
        RepSys.AddText(DnX2, 495, CurY + 1, CType(rw("PAN"), String), "L", "5")
        RepSys.AddText(DnX3, 500, CurY + 1, CType(rw("PATIENT"), String), "L", "5")
        ' The date-of-service text is bounded by LnX5 so that it stays inside its narrow column.
        ' The other columns use wide right bounds.
        RepSys.AddText(DnX4, LnX5, CurY + 1, CType(rw("DOS"), String), "L", "5")
        RepSys.AddText(DnX5, 800, CurY + 1, CType(rw("PAYER"), String), "L", "5")
        RepSys.AddText(DnX6, 800, CurY + 1, CType(rw("TRANSACTION"), String), "L", "5")
        RepSys.AddText(DnX7, 800, CurY + 1, CType(rw("TYPE"), String), "L", "5")
        RepSys.AddText(DnX8, 795, CurY + 1, CType(rw("AMOUNT"), String), "R", "5")
        ' Moves the cursor down one row height for the next row or for the totals gap.
        CurY += A
    End Sub

    ''' <summary>
    ''' Shows the parameter dialog bound to Params. Only an OK result saves the parameters and lets
    ''' the report continue.
    ''' </summary>
    Private Function GetProviders() As Boolean

        Dim F As FrRptPayments

        ' Removes any wait indicator before the modal dialog appears. WaitShow re-displays it
        ' after OK, and ShowReport removes it again before the preview.
        WaitDelete()
        F = New FrRptPayments(Params)

        ' The dialog writes into the same Params instance, so the values saved and used below are
        ' the user's edits.
        If F.ShowDialog() = Windows.Forms.DialogResult.OK Then
            WaitShow()
            RP.SaveRptPaymentsParams(Params)
            ' Copies the file-date choice back to US.LsIsFileDate, which seeds
            ' RptParams.IsFileDate for later instances.
            US.LsIsFileDate = Params.IsFileDate
            F.Dispose()
            F = Nothing
            Return True
        Else
            WaitDelete()
            F.Dispose()
            F = Nothing
            Return False
        End If

    End Function
    ''' <summary>
    ''' Computes the column grid, resets the page builder and prints one section per selected
    ''' entity. A grand-total page is added when all entities of the chosen kind are included.
    ''' </summary>
    Private Function CreateReportImage() As Boolean
        ' Cumulative widths give borders at 50, 105, 175, 350, 405, 485, 585 and 730. For example,
        ' LnX4 = 175 + 175 = 350.
        LnX1 = 50
        LnX2 = LnX1 + 55
        LnX3 = LnX2 + 70
        LnX4 = LnX3 + 175
        LnX5 = LnX4 + 55
        LnX6 = LnX5 + 80
        LnX7 = LnX6 + 100
        LnX8 = LnX7 + 145
        ' The last border is fixed at 800 rather than derived, leaving the Amount column 70 units
        ' wide (730 to 800) and matching the page header box's right edge.
        LnX9 = 800

        ' Text starts 5 units inside each border, e.g. DnX4 = 355.
        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        DnX4 = LnX4 + 5
        DnX5 = LnX5 + 5
        DnX6 = LnX6 + 5
        DnX7 = LnX7 + 5
        DnX8 = LnX8 + 5

        ' Must precede every Print_ call, because it creates the RepSys that they all draw into
        ' and sets CurPage to 0.
        Print_Init()
        Dim i As Integer

        ' The same three-way split as in Print_OneProvider and Print_Totals. Only the argument
        ' slot matching the mode is filled.
        Select Case Params.ReportSelectBy
            Case Reports.ReportSelectBy.Providers
                ' With all providers selected, each provider is printed in collection order, then
                ' Print_AllProvidersSum reuses the last loaded Params.Data.
                If Params.IsAllProviders Then
                    For i = 0 To Params.Providers.Count - 1
                        Print_OneProvider(Params.Providers(i), Nothing, Nothing)
                    Next
                    Print_AllProvidersSum()
                Else
                    ' For a single selection only ItemLast is printed, and no summary page is
                    ' added.
                    Print_OneProvider(Params.Providers.ItemLast, Nothing, Nothing)
                End If

            Case Reports.ReportSelectBy.PatGroups
                If Params.IsAllPatGroups Then
                    For i = 0 To Params.PatGroups.Count - 1
                        Print_OneProvider(Nothing, Params.PatGroups(i), Nothing)
                    Next
                    Print_AllPatGroupsSum()
                Else
                    Print_OneProvider(Nothing, Params.PatGroups.ItemLast, Nothing)
                End If

            Case Else
                If Params.IsAllFacilities Then
                    For i = 0 To Params.Facilities.Count - 1
                        Print_OneProvider(Nothing, Nothing, Params.Facilities(i))
                    Next
                    Print_AllFacilitiesSum()
                Else
                    Print_OneProvider(Nothing, Nothing, Params.Facilities.ItemLast)
                End If
        End Select
        ' Always True here, so RunReport always proceeds to the preview once drawing finishes.
        Return True
    End Function
    ''' <summary>
    ''' Removes the wait indicator shown after the dialog, then opens the preview of everything
    ''' added to RepSys.
    ''' </summary>
    Private Function ShowReport() As Boolean
        WaitDelete()
        RepSys.PreviewReport()

        Return True
    End Function

    ''' <summary>
    ''' Standard dispose pattern: the overridable overload does the work, and finalisation is
    ''' suppressed.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Acts only when called from Dispose and when a section's data set is still attached.
        If disposing AndAlso Params.Data IsNot Nothing Then
            ' Clears the detail, YTD, period and caption tables by the same indexes and name that
            ' the printing code reads, then disposes the data set.
            Params.Data.Tables(3).Clear()
            Params.Data.Tables(2).Clear()
            Params.Data.Tables(1).Clear()
            Params.Data.Tables("CAPTION").Clear()
            Params.Data.Dispose()
            ' Setting Data to Nothing makes a repeated Dispose skip the block, because of the
            ' IsNot Nothing check above.
            Params.Data = Nothing
        End If
    End Sub
End Class
