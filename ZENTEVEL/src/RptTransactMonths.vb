' Builds a paged month-by-month transactions report for providers, patient groups or facilities,
' chosen by Params.ReportSelectBy, and opens it in a preview. RunReport runs three steps in order.
' GetMonths fixes the month range and gives each selected entity, plus one summary entity, a list
' of months. CreateReportImage draws a page run per entity: Print_OneMonth fetches each month
' through GetDataOneMonth, draws a block and stores the figures in that month's Fin record. The
' All*Sum routines then add those stored Fin values across entities and print them. All drawing
' methods share CurY, CurPage and the RepSys document, and position k of IdMonths matches
' Months(k) of every entity.
Imports ZENTEVEL.Reports
Imports ZENTEVEL.Main
Imports ZENTEVEL.RptTransactions

Public Class RptTransactMonths
    Implements IDisposable

    ''' <summary>
    ''' Per-month figures that GetDataOneMonth fills from queries. Print_OneMonth draws them and
    ''' copies them into the month's Fin record, while Print_OneMonthSum uses only MonthName.
    ''' </summary>
    Private Class OneMonth
        Public MonthName As String = ""
        Public Charges As Decimal = 0
        Public Payments As Decimal = 0
        Public CoPay As Decimal = 0
        Public Deductible As Decimal = 0
        Public Adjustments As Decimal = 0
        Public Refunds As Decimal = 0
        ''' <summary>
        ''' Net of payment-type rows and refund rows: refund amounts are added here as stored, while
        ''' Refunds subtracts them.
        ''' </summary>
        Public PaymentsRefunds As Decimal = 0
        ''' <summary>
        ''' Filled only when GetDataOneMonth is called with IsLast True; otherwise it stays 0.
        ''' </summary>
        Public TotalAR As Decimal = 0
        ''' <summary>
        ''' Payment-method split, filled only from plain payment and deductible-payment rows.
        ''' Co-pay, reassign and deductible-billed rows raise Payments but none of these four.
        ''' </summary>
        Public PaidPMCash As Decimal = 0
        Public PaidPMCheck As Decimal = 0
        Public PaidPMCreditCard As Decimal = 0
        Public PaidPMAnother As Decimal = 0
    End Class

    Private Params As RptParams
    ''' <summary>
    ''' Month numbers from GetMonthNumber, oldest first. Position k lines up with Months(k) of every
    ''' entity's month list, which is how the print loops pair a month id with its Fin record.
    ''' </summary>
    Private IdMonths As ArrayList

    ''' <summary>
    ''' Date-range caption built in GetMonths and printed under the title by both header routines.
    ''' </summary>
    Private sDates As String

    ''' <summary>
    ''' Report document created by Print_Init. Every AddPage, AddText, AddLine and AddRectangle call
    ''' goes to it, so Print_Init must run before any drawing.
    ''' </summary>
    Private RepSys As RepSys
    ''' <summary>
    ''' Running page number. Each AddPage call site increments it first, so the header shows the new
    ''' page's number.
    ''' </summary>
    Private CurPage As Integer = 0
    ''' <summary>
    ''' Vertical drawing cursor. Both headers reset it to 110, each month block moves it down, and
    ''' the block routines start a new page when it is past 900.
    ''' </summary>
    Private CurY As Integer

    ''' <summary>
    ''' Column x positions for a month block. LnX1 to LnX3 frames the label/value box, split at
    ''' LnX2. LnX3 to LnX5 frames the payment-type box, split at LnX4. Set in CreateReportImage.
    ''' </summary>
    Private LnX1 As Integer
    Private LnX2 As Integer
    Private LnX3 As Integer
    Private LnX4 As Integer
    Private LnX5 As Integer
    ''' <summary>
    ''' Text start positions, each 5 units right of the matching LnX border (LnX1 of 50 gives DnX1
    ''' of 55), so text does not touch the line.
    ''' </summary>
    Private DnX1 As Integer
    Private DnX2 As Integer
    Private DnX3 As Integer
    Private DnX4 As Integer

    ''' <summary>
    ''' Keeps the caller's RptParams object. GetMonths later swaps its range fields and replaces its
    ''' month and sum lists, so the caller sees those changes.
    ''' </summary>
    Public Sub New(ByVal oRptParams As RptParams)
        Params = oRptParams
    End Sub

    ''' <summary>
    ''' The order is required: CreateReportImage reads IdMonths, sDates and the month lists that
    ''' GetMonths sets up, and ShowReport previews the document that CreateReportImage fills. A
    ''' False result from any step stops the chain.
    ''' </summary>
    Public Sub RunReport()
        If GetMonths() = False Then Exit Sub

        If CreateReportImage() = False Then Exit Sub
        If ShowReport() = False Then Exit Sub
    End Sub

    ''' <summary>
    ''' Puts the month range in order, then gives each listed provider, group or facility a fresh
    ''' month list with one entry per month in the range. It also builds one summary entity whose
    ''' list has a trailing month 0 entry for the grand total. The wait indicator shown here is
    ''' removed later by ShowReport.
    ''' </summary>
    Private Function GetMonths() As Boolean
        WaitShow()
        IdMonths = New ArrayList

        Dim iMonth As Integer
        Dim iMonthFr As Integer = GetMonthNumber(Params.YearFrom, Params.MonthFrom)
        Dim iMonthTo As Integer = GetMonthNumber(Params.YearTo, Params.MonthTo)
        ' A reversed range, e.g. from month 5 back to month 2 of the same year, is swapped so the
        ' loops below run forward. The Params year and month fields are swapped too, so sDates
        ' reads from earlier to later.
        If iMonthFr > iMonthTo Then
            swap(iMonthFr, iMonthTo)
            swap(Params.YearFrom, Params.YearTo)
            swap(Params.MonthFrom, Params.MonthTo)
        End If

        Dim i As Integer
        Select Case Params.ReportSelectBy
            Case ReportSelectBy.Providers
                Params.ProviderSum = New arProviders
                ' One summary entity, added with C_ID_EMPTY. Its month entries receive the figures
                ' added up in Print_AllProvidersSum.
                Params.ProviderSum.AddProvider(C_ID_EMPTY, "1", "2")
                For i = 0 To Params.Providers.Count - 1
                    ' New lists replace any from an earlier run, so months are not appended to old
                    ' entries.
                    Params.Providers(i).Months = New arMonths
                Next
                Params.ProviderSum.ItemLast.Months = New arMonths
                Params.ProviderSum.ItemLast.Fin = New drFin

                ' Inclusive loop, so a range whose two ends are equal still yields one month.
                ' Every provider gets the same months in the same order as IdMonths.
                For iMonth = iMonthFr To iMonthTo
                    IdMonths.Add(iMonth)

                    For i = 0 To Params.Providers.Count - 1
                        Params.Providers(i).Months.AddMonth(iMonth)
                    Next
                    Params.ProviderSum.ItemLast.Months.AddMonth(iMonth)
                Next
                ' Extra entry after the monthly ones. The sum routine adds every month's figures
                ' into it through Months.ItemLast and prints it as the all-months total. Entity
                ' lists get no such entry, so their Count equals IdMonths.Count.
                Params.ProviderSum.ItemLast.Months.AddMonth(0)

            ' Same build as the provider case, for patient groups: fresh lists, one summary entity
            ' and a trailing month 0 total entry.
            Case ReportSelectBy.PatGroups
                Params.PatGroupSum = New arPatGroups
                Params.PatGroupSum.AddPatGroup(C_ID_EMPTY, "1", "2")
                For i = 0 To Params.PatGroups.Count - 1
                    Params.PatGroups(i).Months = New arMonths
                Next
                Params.PatGroupSum.ItemLast.Months = New arMonths
                Params.PatGroupSum.ItemLast.Fin = New drFin

                For iMonth = iMonthFr To iMonthTo
                    IdMonths.Add(iMonth)

                    For i = 0 To Params.PatGroups.Count - 1
                        Params.PatGroups(i).Months.AddMonth(iMonth)
                    Next
                    Params.PatGroupSum.ItemLast.Months.AddMonth(iMonth)
                Next
                Params.PatGroupSum.ItemLast.Months.AddMonth(0)

            ' Any other selection is handled as facilities, in the same way.
            Case Else
                Params.FacilitiesSum = New arFacilities
                Params.FacilitiesSum.AddFacility(C_ID_EMPTY, "1", "2")
                For i = 0 To Params.Facilities.Count - 1
                    Params.Facilities(i).Months = New arMonths
                Next
                Params.FacilitiesSum.ItemLast.Months = New arMonths
                Params.FacilitiesSum.ItemLast.Fin = New drFin

                For iMonth = iMonthFr To iMonthTo
                    IdMonths.Add(iMonth)

                    For i = 0 To Params.Facilities.Count - 1
                        Params.Facilities(i).Months.AddMonth(iMonth)
                    Next
                    Params.FacilitiesSum.ItemLast.Months.AddMonth(iMonth)
                Next
                Params.FacilitiesSum.ItemLast.Months.AddMonth(0)

        End Select


        ' A single month prints as one short month name and year; a range prints both ends, using
        ' the possibly swapped Params fields.
        If iMonthFr = iMonthTo Then
            sDates = MonthsShort(Params.MonthFrom) & " " & Params.YearFrom.ToString
        Else
            sDates = MonthsShort(Params.MonthFrom) & " " & Params.YearFrom.ToString & _
                     " - " & MonthsShort(Params.MonthTo) & " " & Params.YearTo.ToString
        End If

        Return True
    End Function

    ''' <summary>
    ''' Sets the column layout and creates the document. It then prints either every entity followed
    ''' by a summary page run, or only the last item of the list with no summary.
    ''' </summary>
    Private Function CreateReportImage() As Boolean
        LnX1 = 50
        LnX2 = 200
        LnX3 = 310
        LnX4 = 400
        LnX5 = 500
        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        DnX4 = LnX4 + 5

        ' Must come before any page is added, because it creates RepSys.
        Print_Init()

        Dim IdMonth As Integer
        Dim IsLast As Boolean

        Select Case Params.ReportSelectBy
            Case ReportSelectBy.Providers

                Dim i As Integer
                ' All-providers mode. Each provider's pages must be printed before
                ' Print_AllProvidersSum, because that sum reads the Fin values Print_OneMonth
                ' stores for each month.
                If Params.IsAllProviders = True Then
                    For i = 0 To Params.Providers.Count - 1
                        Print_OneProvider(Params.Providers(i), Nothing, Nothing)
                    Next
                    Print_AllProvidersSum()

                Else
                    ' Single-provider mode prints only Providers.ItemLast on its own page run; no
                    ' summary page follows.
                    CurPage = CurPage + 1
                    RepSys.AddPage()
                    Print_PageHeader(Params.Providers.ItemLast, Nothing, Nothing, CurPage)

                    Dim k As Integer
                    ' IdMonths(k) and Months(k) were filled by the same loop in GetMonths, so they
                    ' refer to the same month.
                    For k = 0 To IdMonths.Count - 1
                        IdMonth = IdMonths(k)
                        IsLast = False
                        If k = IdMonths.Count - 1 Then
                            IsLast = True
                        End If
                        IsLast = True
                        Print_OneMonth(Params.Providers.ItemLast, Nothing, Nothing, IdMonth, Params.Providers.ItemLast.Months(k), IsLast)
                    Next
                End If

            Case ReportSelectBy.PatGroups

                Dim i As Integer
                ' Patient-group counterpart of the provider branch. The same ordering rule holds
                ' between the group pages and the group summary.
                If Params.IsAllPatGroups = True Then
                    For i = 0 To Params.PatGroups.Count - 1
                        Print_OneProvider(Nothing, Params.PatGroups(i), Nothing)
                    Next
                    Print_AllPatGroupsSum()

                Else
                    CurPage = CurPage + 1
                    RepSys.AddPage()
                    Print_PageHeader(Nothing, Params.PatGroups.ItemLast, Nothing, CurPage)

                    Dim k As Integer
                    ' Pairs month id k with the group's month entry k, as in the provider branch.
                    For k = 0 To IdMonths.Count - 1
                        IdMonth = IdMonths(k)
                        IsLast = False
                        If k = IdMonths.Count - 1 Then
                            IsLast = True
                        End If
                        IsLast = True
                        Print_OneMonth(Nothing, Params.PatGroups.ItemLast, Nothing, IdMonth, Params.PatGroups.ItemLast.Months(k), IsLast)
                    Next
                End If

            Case Else

                Dim i As Integer
                ' Facility counterpart, also used for any selection other than providers and
                ' groups.
                If Params.IsAllFacilities = True Then
                    For i = 0 To Params.Facilities.Count - 1
                        Print_OneProvider(Nothing, Nothing, Params.Facilities(i))
                    Next
                    Print_AllFacilitiesSum()

                Else
                    CurPage = CurPage + 1
                    RepSys.AddPage()
                    Print_PageHeader(Nothing, Nothing, Params.Facilities.ItemLast, CurPage)

                    Dim k As Integer
                    ' Pairs month id k with the facility's month entry k, as in the other
                    ' branches.
                    For k = 0 To IdMonths.Count - 1
                        IdMonth = IdMonths(k)
                        IsLast = False
                        If k = IdMonths.Count - 1 Then
                            IsLast = True
                        End If
                        IsLast = True
                        Print_OneMonth(Nothing, Nothing, Params.Facilities.ItemLast, IdMonth, Params.Facilities.ItemLast.Months(k), IsLast)
                    Next
                End If

        End Select

        Return True
    End Function

    ''' <summary>
    ''' Prints one entity's pages for whichever selection is active: a new page with its header,
    ''' then one month block per IdMonths entry. Only the argument matching ReportSelectBy is read;
    ''' the other two may be Nothing. Each block is requested with IsLast True, so each month also
    ''' gets its Total A/R figure stored into Fin.Balance.
    ''' </summary>
    Private Sub Print_OneProvider(ByVal Provider As arProviders.drProvider, ByVal Group As arPatGroups.drPatGroup, ByVal Facility As arFacilities.drFacility)
        CurPage = CurPage + 1
        RepSys.AddPage()
        Print_PageHeader(Provider, Group, Facility, CurPage)

        Dim i As Integer
        Dim IdMonth As Integer
        Dim IsLast As Boolean
        For i = 0 To IdMonths.Count - 1
            IdMonth = IdMonths(i)
            IsLast = True
            Select Case Params.ReportSelectBy
                Case ReportSelectBy.Providers
                    Print_OneMonth(Provider, Nothing, Nothing, IdMonth, Provider.Months(i), IsLast)
                Case ReportSelectBy.PatGroups
                    Print_OneMonth(Nothing, Group, Nothing, IdMonth, Group.Months(i), IsLast)
                Case Else
                    Print_OneMonth(Nothing, Nothing, Facility, IdMonth, Facility.Months(i), IsLast)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Adds the Fin values that Print_OneMonth stored for each provider into the summary entity,
    ''' both into the matching month entry and into the trailing all-months entry. It then prints
    ''' one summary block per month and a final grand-total block.
    ''' </summary>
    Private Sub Print_AllProvidersSum()
        ' Clears the summary entity's own Fin. The month entries being added into are the new ones
        ' GetMonths created.
        Params.ProviderSum.ItemLast.Fin.ClearValues()

        Dim i As Integer
        Dim j As Integer
        With Params.ProviderSum.ItemLast
            For i = 0 To Params.Providers.Count - 1
                Dim provider As arProviders.drProvider = Params.Providers(i)

                For j = 0 To provider.Months.Count - 1
                    ' Summary month j gets provider month j. With two providers showing 100 and 40
                    ' in charges for month j, the summary month shows 140.
                    .Months(j).Fin.Adjustment += provider.Months(j).Fin.Adjustment
                    .Months(j).Fin.Balance += provider.Months(j).Fin.Balance
                    .Months(j).Fin.Paid += provider.Months(j).Fin.Paid
                    .Months(j).Fin.PaidCredit += provider.Months(j).Fin.PaidCredit
                    .Months(j).Fin.PaidDeductible += provider.Months(j).Fin.PaidDeductible
                    .Months(j).Fin.PaidRefund += provider.Months(j).Fin.PaidRefund
                    .Months(j).Fin.Refund += provider.Months(j).Fin.Refund
                    .Months(j).Fin.TotalCharge += provider.Months(j).Fin.TotalCharge

                    .Months(j).Fin.PaidPMCash += provider.Months(j).Fin.PaidPMCash
                    .Months(j).Fin.PaidPMCheck += provider.Months(j).Fin.PaidPMCheck
                    .Months(j).Fin.PaidPMCreditCard += provider.Months(j).Fin.PaidPMCreditCard
                    .Months(j).Fin.PaidPMAnother += provider.Months(j).Fin.PaidPMAnother

                    ' The same values also go into the trailing month 0 entry, so it ends up
                    ' holding every provider's figures over every month.
                    .Months.ItemLast.Fin.Adjustment += provider.Months(j).Fin.Adjustment
                    ' Balance holds each month's Total A/R, a running figure up to that month's
                    ' end, so the total entry's Balance is the sum of those month-end figures
                    ' across months and providers.
                    .Months.ItemLast.Fin.Balance += provider.Months(j).Fin.Balance
                    .Months.ItemLast.Fin.Paid += provider.Months(j).Fin.Paid
                    .Months.ItemLast.Fin.PaidCredit += provider.Months(j).Fin.PaidCredit
                    .Months.ItemLast.Fin.PaidDeductible += provider.Months(j).Fin.PaidDeductible
                    .Months.ItemLast.Fin.PaidRefund += provider.Months(j).Fin.PaidRefund
                    .Months.ItemLast.Fin.Refund += provider.Months(j).Fin.Refund
                    .Months.ItemLast.Fin.TotalCharge += provider.Months(j).Fin.TotalCharge

                    .Months.ItemLast.Fin.PaidPMCash += provider.Months(j).Fin.PaidPMCash
                    .Months.ItemLast.Fin.PaidPMCheck += provider.Months(j).Fin.PaidPMCheck
                    .Months.ItemLast.Fin.PaidPMCreditCard += provider.Months(j).Fin.PaidPMCreditCard
                    .Months.ItemLast.Fin.PaidPMAnother += provider.Months(j).Fin.PaidPMAnother
                Next
            Next
        End With

        ' The summary starts on its own page, after the last provider page.
        CurPage = CurPage + 1
        RepSys.AddPage()

        Print_HeaderSum("All Providers", CurPage)

        Dim IdMonth As Integer
        Dim IsLast As Boolean
        ' Passing IsLast True to each summary block draws the Total A/R row from the summed
        ' Balance.
        For j = 0 To IdMonths.Count - 1
            IdMonth = IdMonths(j)
            IsLast = True
            Print_OneMonthSum(Params.ProviderSum.ItemLast, Nothing, Nothing, IdMonth, Params.ProviderSum.ItemLast.Months(j), IsLast)
        Next
        ' Grand-total block. C_ID_EMPTY as the month id makes Print_OneMonthSum relabel it, and
        ' Months.ItemLast is the month 0 entry filled above. IsLast keeps the value set in the
        ' loop.
        Print_OneMonthSum(Params.ProviderSum.ItemLast, Nothing, Nothing, C_ID_EMPTY, Params.ProviderSum.ItemLast.Months.ItemLast, IsLast)
    End Sub

    ''' <summary>
    ''' Patient-group version of Print_AllProvidersSum. Stored group Fin values go both into each
    ''' matching month entry and into the trailing total entry, then one block per month and a
    ''' grand-total block are printed.
    ''' </summary>
    Private Sub Print_AllPatGroupsSum()
        Params.PatGroupSum.ItemLast.Fin.ClearValues()

        Dim i As Integer
        Dim j As Integer
        With Params.PatGroupSum.ItemLast
            For i = 0 To Params.PatGroups.Count - 1
                Dim group As arPatGroups.drPatGroup = Params.PatGroups(i)

                For j = 0 To group.Months.Count - 1
                    .Months(j).Fin.Adjustment += group.Months(j).Fin.Adjustment
                    .Months(j).Fin.Balance += group.Months(j).Fin.Balance
                    .Months(j).Fin.Paid += group.Months(j).Fin.Paid
                    .Months(j).Fin.PaidCredit += group.Months(j).Fin.PaidCredit
                    .Months(j).Fin.PaidDeductible += group.Months(j).Fin.PaidDeductible
                    .Months(j).Fin.PaidRefund += group.Months(j).Fin.PaidRefund
                    .Months(j).Fin.Refund += group.Months(j).Fin.Refund
                    .Months(j).Fin.TotalCharge += group.Months(j).Fin.TotalCharge

                    .Months(j).Fin.PaidPMCash += group.Months(j).Fin.PaidPMCash
                    .Months(j).Fin.PaidPMCheck += group.Months(j).Fin.PaidPMCheck
                    .Months(j).Fin.PaidPMCreditCard += group.Months(j).Fin.PaidPMCreditCard
                    .Months(j).Fin.PaidPMAnother += group.Months(j).Fin.PaidPMAnother

                    .Months.ItemLast.Fin.Adjustment += group.Months(j).Fin.Adjustment
                    .Months.ItemLast.Fin.Balance += group.Months(j).Fin.Balance
                    .Months.ItemLast.Fin.Paid += group.Months(j).Fin.Paid
                    .Months.ItemLast.Fin.PaidCredit += group.Months(j).Fin.PaidCredit
                    .Months.ItemLast.Fin.PaidDeductible += group.Months(j).Fin.PaidDeductible
                    .Months.ItemLast.Fin.PaidRefund += group.Months(j).Fin.PaidRefund
                    .Months.ItemLast.Fin.Refund += group.Months(j).Fin.Refund
                    .Months.ItemLast.Fin.TotalCharge += group.Months(j).Fin.TotalCharge

                    .Months.ItemLast.Fin.PaidPMCash += group.Months(j).Fin.PaidPMCash
                    .Months.ItemLast.Fin.PaidPMCheck += group.Months(j).Fin.PaidPMCheck
                    .Months.ItemLast.Fin.PaidPMCreditCard += group.Months(j).Fin.PaidPMCreditCard
                    .Months.ItemLast.Fin.PaidPMAnother += group.Months(j).Fin.PaidPMAnother
                Next
            Next
        End With

        CurPage = CurPage + 1
        RepSys.AddPage()

        Print_HeaderSum("All Patient Groups", CurPage)

        Dim IdMonth As Integer
        Dim IsLast As Boolean
        For j = 0 To IdMonths.Count - 1
            IdMonth = IdMonths(j)
            IsLast = True
            Print_OneMonthSum(Nothing, Params.PatGroupSum.ItemLast, Nothing, IdMonth, Params.PatGroupSum.ItemLast.Months(j), IsLast)
        Next
        ' Grand-total block for all groups, drawn from the trailing month 0 entry.
        Print_OneMonthSum(Nothing, Params.PatGroupSum.ItemLast, Nothing, C_ID_EMPTY, Params.PatGroupSum.ItemLast.Months.ItemLast, IsLast)
    End Sub

    ''' <summary>
    ''' Facility version of the same summing and printing, reading the Fin values stored while the
    ''' facility pages were printed.
    ''' </summary>
    Private Sub Print_AllFacilitiesSum()
        Params.FacilitiesSum.ItemLast.Fin.ClearValues()

        Dim i As Integer
        Dim j As Integer
        With Params.FacilitiesSum.ItemLast
            For i = 0 To Params.Facilities.Count - 1
                Dim facility As arFacilities.drFacility = Params.Facilities(i)

                For j = 0 To facility.Months.Count - 1
                    .Months(j).Fin.Adjustment += facility.Months(j).Fin.Adjustment
                    .Months(j).Fin.Balance += facility.Months(j).Fin.Balance
                    .Months(j).Fin.Paid += facility.Months(j).Fin.Paid
                    .Months(j).Fin.PaidCredit += facility.Months(j).Fin.PaidCredit
                    .Months(j).Fin.PaidDeductible += facility.Months(j).Fin.PaidDeductible
                    .Months(j).Fin.PaidRefund += facility.Months(j).Fin.PaidRefund
                    .Months(j).Fin.Refund += facility.Months(j).Fin.Refund
                    .Months(j).Fin.TotalCharge += facility.Months(j).Fin.TotalCharge

                    .Months(j).Fin.PaidPMCash += facility.Months(j).Fin.PaidPMCash
                    .Months(j).Fin.PaidPMCheck += facility.Months(j).Fin.PaidPMCheck
                    .Months(j).Fin.PaidPMCreditCard += facility.Months(j).Fin.PaidPMCreditCard
                    .Months(j).Fin.PaidPMAnother += facility.Months(j).Fin.PaidPMAnother

                    .Months.ItemLast.Fin.Adjustment += facility.Months(j).Fin.Adjustment
                    .Months.ItemLast.Fin.Balance += facility.Months(j).Fin.Balance
                    .Months.ItemLast.Fin.Paid += facility.Months(j).Fin.Paid
                    .Months.ItemLast.Fin.PaidCredit += facility.Months(j).Fin.PaidCredit
                    .Months.ItemLast.Fin.PaidDeductible += facility.Months(j).Fin.PaidDeductible
                    .Months.ItemLast.Fin.PaidRefund += facility.Months(j).Fin.PaidRefund
                    .Months.ItemLast.Fin.Refund += facility.Months(j).Fin.Refund
                    .Months.ItemLast.Fin.TotalCharge += facility.Months(j).Fin.TotalCharge

                    .Months.ItemLast.Fin.PaidPMCash += facility.Months(j).Fin.PaidPMCash
                    .Months.ItemLast.Fin.PaidPMCheck += facility.Months(j).Fin.PaidPMCheck
                    .Months.ItemLast.Fin.PaidPMCreditCard += facility.Months(j).Fin.PaidPMCreditCard
                    .Months.ItemLast.Fin.PaidPMAnother += facility.Months(j).Fin.PaidPMAnother
                Next
            Next
        End With

        CurPage = CurPage + 1
        RepSys.AddPage()

        Print_HeaderSum("All Facilities", CurPage)

        Dim IdMonth As Integer
        Dim IsLast As Boolean
        For j = 0 To IdMonths.Count - 1
            IdMonth = IdMonths(j)
            IsLast = True
            Print_OneMonthSum(Nothing, Nothing, Params.FacilitiesSum.ItemLast, IdMonth, Params.FacilitiesSum.ItemLast.Months(j), IsLast)
        Next
        ' Grand-total block for all facilities, drawn from the trailing month 0 entry.
        Print_OneMonthSum(Nothing, Nothing, Params.FacilitiesSum.ItemLast, C_ID_EMPTY, Params.FacilitiesSum.ItemLast.Months.ItemLast, IsLast)
    End Sub

#Region "Get OneMonth Data"

    ''' <summary>
    ''' Returns one month's figures for one provider, group or facility, chosen by
    ''' Params.ReportSelectBy; only the matching id argument is used. It sorts payment and
    ''' adjustment rows by type, sums claim charges and, when IsLast is True, sums open claim
    ''' balances up to the end of that month. IsFileDate picks the date columns: posting date for
    ''' payments and file date for charges, or else the claim's date of service for both.
    ''' </summary>
    Private Function GetDataOneMonth(ByVal IdProvider As Integer, ByVal IdGroup As Integer, ByVal IdFacility As Integer, ByVal IdMonth As Integer, ByVal IsLast As Boolean) As OneMonth
        Dim Trans As DataView
        Dim PayNadj As DataView

        Dim EnumDV2 As DataView
        Dim EnumDR As DataRow

        Dim Month As OneMonth = New OneMonth

        ' IdMonth is a month number from GetMonthNumber. It is split back into month and year for
        ' the label and for the SQL month() and year() filters.
        Dim IMonth As Integer = GetMonthFromMonthNumber(IdMonth)
        Dim IYear As Integer = GetYearFromMonthNumber(IdMonth)

        Month.MonthName = GetDateShortest(IYear, IMonth)
        ' An id of C_ID_EMPTY for the active selection returns a labelled result with all figures
        ' at zero, without querying. The sum routines take their numbers from Fin instead.
        Select Case Params.ReportSelectBy
            Case ReportSelectBy.Providers
                If IdProvider = C_ID_EMPTY Then
                    Month.MonthName = Month.MonthName & ", All Providers"
                    Return Month
                End If
            Case ReportSelectBy.PatGroups
                If IdGroup = C_ID_EMPTY Then
                    Month.MonthName = Month.MonthName & ", All Patient Groups"
                    Return Month
                End If
            Case Else
                If IdFacility = C_ID_EMPTY Then
                    Month.MonthName = Month.MonthName & ", All Facilities"
                    Return Month
                End If
        End Select

        ' Payment and adjustment rows of claims that belong to the entity, limited to one calendar
        ' month.
        Select Case Params.ReportSelectBy
            Case ReportSelectBy.Providers
                If Params.IsFileDate = True Then
                    PayNadj = DM.GetData("select PAYNADJ.ID, PAYNADJ.PNBTYPE, PAYNADJ.PNBTYPE2, PAYNADJ.IDPMTYPE, PAYNADJ.IDPAYTYPE, " & _
                                    "PAYNADJ.AMOUNT from PAYNADJ join CLAIMS on CLAIMS.ID=PAYNADJ.IDCLAIMS where CLAIMS.IDRENDPROV=" & IdProvider.ToString() & _
                                    " and month(PAYNADJ.PNBDATE)=" & IMonth.ToString() & _
                                    " and year(PAYNADJ.PNBDATE)=" & IYear.ToString())
                Else
                    PayNadj = DM.GetData("select PAYNADJ.ID, PAYNADJ.PNBTYPE, PAYNADJ.PNBTYPE2, PAYNADJ.IDPMTYPE, PAYNADJ.IDPAYTYPE, " & _
                                    "PAYNADJ.AMOUNT from PAYNADJ join CLAIMS on CLAIMS.ID=PAYNADJ.IDCLAIMS where CLAIMS.IDRENDPROV=" & IdProvider.ToString() & _
                                    " and month(CLAIMS.DOS)=" & IMonth.ToString() & _
                                    " and year(CLAIMS.DOS)=" & IYear.ToString())
                End If
            ' Group membership comes from the patient record, joined through the claim's patient.
            Case ReportSelectBy.PatGroups
                If Params.IsFileDate = True Then
                    PayNadj = DM.GetData("select PAYNADJ.ID, PAYNADJ.PNBTYPE, PAYNADJ.PNBTYPE2, PAYNADJ.IDPMTYPE, PAYNADJ.IDPAYTYPE, " & _
                                    "PAYNADJ.AMOUNT from PAYNADJ join CLAIMS on CLAIMS.ID=PAYNADJ.IDCLAIMS join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                                    " where PATIENT2.IDPATGROUP=" & IdGroup.ToString() & _
                                    " and month(PAYNADJ.PNBDATE)=" & IMonth.ToString() & _
                                    " and year(PAYNADJ.PNBDATE)=" & IYear.ToString())
                Else
                    PayNadj = DM.GetData("select PAYNADJ.ID, PAYNADJ.PNBTYPE, PAYNADJ.PNBTYPE2, PAYNADJ.IDPMTYPE, PAYNADJ.IDPAYTYPE, " & _
                                    "PAYNADJ.AMOUNT from PAYNADJ join CLAIMS on CLAIMS.ID=PAYNADJ.IDCLAIMS join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                                    " where PATIENT2.IDPATGROUP=" & IdGroup.ToString() & _
                                    " and month(CLAIMS.DOS)=" & IMonth.ToString() & _
                                    " and year(CLAIMS.DOS)=" & IYear.ToString())
                End If
            Case Else
                If Params.IsFileDate = True Then
                    PayNadj = DM.GetData("select PAYNADJ.ID, PAYNADJ.PNBTYPE, PAYNADJ.PNBTYPE2, PAYNADJ.IDPMTYPE, PAYNADJ.IDPAYTYPE, " & _
                                    "PAYNADJ.AMOUNT from PAYNADJ join CLAIMS on CLAIMS.ID=PAYNADJ.IDCLAIMS where CLAIMS.IDFACILITY=" & IdFacility.ToString() & _
                                    " and month(PAYNADJ.PNBDATE)=" & IMonth.ToString() & _
                                    " and year(PAYNADJ.PNBDATE)=" & IYear.ToString())
                Else
                    PayNadj = DM.GetData("select PAYNADJ.ID, PAYNADJ.PNBTYPE, PAYNADJ.PNBTYPE2, PAYNADJ.IDPMTYPE, PAYNADJ.IDPAYTYPE, " & _
                                    "PAYNADJ.AMOUNT from PAYNADJ join CLAIMS on CLAIMS.ID=PAYNADJ.IDCLAIMS where CLAIMS.IDFACILITY=" & IdFacility.ToString() & _
                                    " and month(CLAIMS.DOS)=" & IMonth.ToString() & _
                                    " and year(CLAIMS.DOS)=" & IYear.ToString())
                End If
        End Select

        If Not PayNadj Is Nothing Then
            If PayNadj.Count <> 0 Then
            End If
        End If

        ' Each row adds AMOUNT to one or more totals, depending on PNBTYPE. Example: a payment row
        ' of 100 by check and a co-pay row of 20 give Payments 120, CoPay 20, PaidPMCheck 100 and
        ' PaymentsRefunds 120.
        For Each EnumDR In PayNadj.Table.Rows
            Dim PNBTYPE As Integer = EnumDR("PNBTYPE")
            Select Case PNBTYPE
                ' Plain payments count in Payments and PaymentsRefunds and are split by IDPMTYPE.
                ' Any method other than cash, check or credit card goes to PaidPMAnother.
                Case CN_PAYMENT_1
                    Month.Payments += CDec(EnumDR("AMOUNT"))
                    Month.PaymentsRefunds += CDec(EnumDR("AMOUNT"))
                    Dim IdPmType As Integer = EnumDR("IDPMTYPE")
                    If IdPmType = CN_CASH_1 Then
                        Month.PaidPMCash += CDec(EnumDR("AMOUNT"))
                    ElseIf IdPmType = CN_CHECK_2 Then
                        Month.PaidPMCheck += CDec(EnumDR("AMOUNT"))
                    ElseIf IdPmType = CN_CREDITCARD_3 Then
                        Month.PaidPMCreditCard += CDec(EnumDR("AMOUNT"))
                    Else
                        Month.PaidPMAnother += CDec(EnumDR("AMOUNT"))
                    End If
                Case CN_BILLED_2
                    ' Don't need to do nothing for billed
                Case CN_ADJUSTMENTS_3
                    Month.Adjustments += CDec(EnumDR("AMOUNT"))
                ' Refund AMOUNT goes into Refunds with its sign flipped and into PaymentsRefunds
                ' as stored. If refunds are stored as negative amounts, a -30 refund after a 100
                ' payment shows Refunds 30 and Payments - Refunds 70.
                Case CN_REFUND_4
                    Month.Refunds -= CDec(EnumDR("AMOUNT"))
                    Month.PaymentsRefunds += CDec(EnumDR("AMOUNT"))
                ' Co-pay counts as a payment and in CoPay, but is not split by payment method.
                Case CN_COPAY_5
                    Month.Payments += CDec(EnumDR("AMOUNT"))
                    Month.CoPay += CDec(EnumDR("AMOUNT"))
                    Month.PaymentsRefunds += CDec(EnumDR("AMOUNT"))
                ' Deductible-billed rows count as payments and in Deductible, with no method
                ' split.
                Case CN_DEDUCTIBLE_BILLED_6

                    Month.Payments += CDec(EnumDR("AMOUNT"))
                    Month.Deductible += CDec(EnumDR("AMOUNT"))
                    Month.PaymentsRefunds += CDec(EnumDR("AMOUNT"))
                Case CN_DOCUMENT_7
                    ' Don't need to do nothing 
                Case CN_REASSIGN_8
                    ' Reassign rows count as payments only, with no method split.
                    Month.Payments += CDec(EnumDR("AMOUNT"))
                    Month.PaymentsRefunds += CDec(EnumDR("AMOUNT"))
                ' Deductible payments count as payments and are split by method like plain
                ' payments, but do not add to Deductible.
                Case CN_DEDUCTIBLE_PAYMENT_9
                    Month.Payments += CDec(EnumDR("AMOUNT"))
                    Month.PaymentsRefunds += CDec(EnumDR("AMOUNT"))

                    Dim IdPmType As Integer = EnumDR("IDPMTYPE")
                    If IdPmType = CN_CASH_1 Then
                        Month.PaidPMCash += CDec(EnumDR("AMOUNT"))
                    ElseIf IdPmType = CN_CHECK_2 Then
                        Month.PaidPMCheck += CDec(EnumDR("AMOUNT"))
                    ElseIf IdPmType = CN_CREDITCARD_3 Then
                        Month.PaidPMCreditCard += CDec(EnumDR("AMOUNT"))
                    Else
                        Month.PaidPMAnother += CDec(EnumDR("AMOUNT"))
                    End If
                ' Patient-responsibility rows change no total.
                Case CN_PAT_RESPONSIBILITY_10
                Case Else
                    ' Any other type calls mse with an error code and adds nothing.
                    mse("Er734")
            End Select
        Next

        ' Charges query. Grouping by claim id, patient, minimum units and total charge collapses
        ' the joined TRANSACT lines into one row per claim, so TOTALCHARG is counted once per
        ' claim. Claims without any TRANSACT row drop out of the inner join.
        Select Case Params.ReportSelectBy
            Case ReportSelectBy.Providers
                If Params.IsFileDate = True Then
                    Trans = DM.GetData("select CLAIMS.ID, CLAIMS.IDPATIENT, CLAIMS.MININUNITS, CLAIMS.TOTALCHARG, sum(TRANSACT.UNITSDAYS) as UNITSDAYS " & _
                                "from CLAIMS join TRANSACT on TRANSACT.IDCLAIMS=CLAIMS.ID where CLAIMS.IDRENDPROV=" & IdProvider.ToString() & _
                                " and month(CLAIMS.FILEDATE)=" & IMonth.ToString() & _
                                " and year(CLAIMS.FILEDATE)=" & IYear.ToString() & " group by 1,2,3,4")
                Else
                    Trans = DM.GetData("select CLAIMS.ID, CLAIMS.IDPATIENT, CLAIMS.MININUNITS, CLAIMS.TOTALCHARG, sum(TRANSACT.UNITSDAYS) as UNITSDAYS " & _
                                "from CLAIMS join TRANSACT on TRANSACT.IDCLAIMS=CLAIMS.ID where CLAIMS.IDRENDPROV=" & IdProvider.ToString() & _
                                " and month(CLAIMS.DOS)=" & IMonth.ToString() & _
                                " and year(CLAIMS.DOS)=" & IYear.ToString() & " group by 1,2,3,4")
                End If
            Case ReportSelectBy.PatGroups
                If Params.IsFileDate = True Then
                    Trans = DM.GetData("select CLAIMS.ID, CLAIMS.IDPATIENT, CLAIMS.MININUNITS, CLAIMS.TOTALCHARG, sum(TRANSACT.UNITSDAYS) as UNITSDAYS " & _
                                "from CLAIMS join TRANSACT on TRANSACT.IDCLAIMS=CLAIMS.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID where PATIENT2.IDPATGROUP=" & IdGroup.ToString() & _
                                " and month(CLAIMS.FILEDATE)=" & IMonth.ToString() & _
                                " and year(CLAIMS.FILEDATE)=" & IYear.ToString() & " group by 1,2,3,4")
                Else
                    Trans = DM.GetData("select CLAIMS.ID, CLAIMS.IDPATIENT, CLAIMS.MININUNITS, CLAIMS.TOTALCHARG, sum(TRANSACT.UNITSDAYS) as UNITSDAYS " & _
                                "from CLAIMS join TRANSACT on TRANSACT.IDCLAIMS=CLAIMS.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID where PATIENT2.IDPATGROUP=" & IdGroup.ToString() & _
                                " and month(CLAIMS.DOS)=" & IMonth.ToString() & _
                                " and year(CLAIMS.DOS)=" & IYear.ToString() & " group by 1,2,3,4")
                End If
            Case Else
                If Params.IsFileDate = True Then
                    Trans = DM.GetData("select CLAIMS.ID, CLAIMS.IDPATIENT, CLAIMS.MININUNITS, CLAIMS.TOTALCHARG, sum(TRANSACT.UNITSDAYS) as UNITSDAYS " & _
                                "from CLAIMS join TRANSACT on TRANSACT.IDCLAIMS=CLAIMS.ID where CLAIMS.IDFACILITY=" & IdFacility.ToString() & _
                                " and month(CLAIMS.FILEDATE)=" & IMonth.ToString() & _
                                " and year(CLAIMS.FILEDATE)=" & IYear.ToString() & " group by 1,2,3,4")
                Else
                    Trans = DM.GetData("select CLAIMS.ID, CLAIMS.IDPATIENT, CLAIMS.MININUNITS, CLAIMS.TOTALCHARG, sum(TRANSACT.UNITSDAYS) as UNITSDAYS " & _
                                "from CLAIMS join TRANSACT on TRANSACT.IDCLAIMS=CLAIMS.ID where CLAIMS.IDFACILITY=" & IdFacility.ToString() & _
                                " and month(CLAIMS.DOS)=" & IMonth.ToString() & _
                                " and year(CLAIMS.DOS)=" & IYear.ToString() & " group by 1,2,3,4")
                End If
        End Select

        For Each EnumDR In Trans.Table.Rows
            ' Charges is the sum of the selected claims' total charges for the month.
            Month.Charges = Month.Charges + CDec(EnumDR("TOTALCHARG"))
        Next

        ' Total A/R is cumulative: every claim of the entity dated before the first day of the
        ' following month counts, not only this month's claims.
        If IsLast = True Then
            Dim WDate As Date
            ' WDate starts at the Date default, January 1 of year 1. Adding IYear - 1 years
            ' reaches January 1 of IYear, and adding IMonth months reaches the first day of the
            ' month after IMonth; month 12 rolls over to January of the next year.
            WDate = WDate.AddYears(IYear - 1)
            WDate = WDate.AddMonths(IMonth)
            Select Case Params.ReportSelectBy
                Case ReportSelectBy.Providers
                    If Params.IsFileDate = True Then
                        EnumDV2 = DM.GetData("select CLAIMS.ID, CLAIMS.IDPATIENT, CLAIMS.BALANCE " & _
                                       "from CLAIMS where CLAIMS.IDRENDPROV=" & IdProvider.ToString() & " and CLAIMS.FILEDATE<" & DtoC(WDate))
                    Else
                        EnumDV2 = DM.GetData("select CLAIMS.ID, CLAIMS.IDPATIENT, CLAIMS.BALANCE " & _
                                       "from CLAIMS where CLAIMS.IDRENDPROV=" & IdProvider.ToString() & " and CLAIMS.DOS<" & DtoC(WDate))
                    End If
                Case ReportSelectBy.PatGroups
                    If Params.IsFileDate = True Then
                        EnumDV2 = DM.GetData("select CLAIMS.ID, CLAIMS.IDPATIENT, CLAIMS.BALANCE " & _
                                       "from CLAIMS join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID where PATIENT2.IDPATGROUP=" & IdGroup.ToString() & " and CLAIMS.FILEDATE<" & DtoC(WDate))
                    Else
                        EnumDV2 = DM.GetData("select CLAIMS.ID, CLAIMS.IDPATIENT, CLAIMS.BALANCE " & _
                                       "from CLAIMS join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID where PATIENT2.IDPATGROUP=" & IdGroup.ToString() & " and CLAIMS.DOS<" & DtoC(WDate))
                    End If
                Case Else
                    If Params.IsFileDate = True Then
                        EnumDV2 = DM.GetData("select CLAIMS.ID, CLAIMS.IDPATIENT, CLAIMS.BALANCE " & _
                                   "from CLAIMS where CLAIMS.IDFACILITY=" & IdFacility.ToString() & " and CLAIMS.FILEDATE<" & DtoC(WDate))
                    Else
                        EnumDV2 = DM.GetData("select CLAIMS.ID, CLAIMS.IDPATIENT, CLAIMS.BALANCE " & _
                                   "from CLAIMS where CLAIMS.IDFACILITY=" & IdFacility.ToString() & " and CLAIMS.DOS<" & DtoC(WDate))
                    End If
            End Select

            ' Sum of the open balances of the claims selected above.
            Dim TotalAR As Decimal = 0
            For Each EnumDR In EnumDV2.Table.Rows
                TotalAR = TotalAR + CDec(EnumDR("BALANCE"))
            Next
            Month.TotalAR = TotalAR
            ' Each table is cleared and its reference dropped once its figures are copied into
            ' Month.
            EnumDV2.Table.Clear()
            EnumDV2 = Nothing
        End If


        Trans.Table.Clear()
        Trans = Nothing

        PayNadj.Table.Clear()
        PayNadj = Nothing

        Return Month
    End Function

#End Region

    ''' <summary>
    ''' Removes the wait indicator shown in GetMonths, then opens the preview of the finished
    ''' document.
    ''' </summary>
    Private Function ShowReport() As Boolean
        WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function

    ''' <summary>
    ''' Draws one summary block from figures already summed into Month.Fin. Only the label of
    ''' GetDataOneMonth's result is used. C_ID_EMPTY as IdMonth marks the grand-total block and
    ''' replaces the label. The layout matches Print_OneMonth row for row.
    ''' </summary>
    Private Sub Print_OneMonthSum(ByVal Provider As arProviders.drProvider, ByVal Group As arPatGroups.drPatGroup, ByVal Facility As arFacilities.drFacility, ByVal IdMonth As Integer, ByVal Month As arMonths.drMonth, ByVal IsLast As Boolean)
        Dim rect As Integer = 20
        Dim Mo As OneMonth = New OneMonth
        Select Case Params.ReportSelectBy
            Case ReportSelectBy.Providers
                Mo = GetDataOneMonth(Provider.Id, 0, 0, IdMonth, IsLast)
                If IdMonth = C_ID_EMPTY Then
                    Mo.MonthName = "Total All Providers, All Months"
                End If
                ' Page break before the block when the cursor is past 900. The new page gets the
                ' summary header instead of an entity header.
                If CurY > 900 Then
                    CurPage = CurPage + 1
                    RepSys.AddPage()
                    Print_HeaderSum("All Providers", CurPage)
                End If

            Case ReportSelectBy.PatGroups
                Mo = GetDataOneMonth(0, Group.Id, 0, IdMonth, IsLast)
                If IdMonth = C_ID_EMPTY Then
                    Mo.MonthName = "Total All Patient Groups, All Months"
                End If
                If CurY > 900 Then
                    CurPage = CurPage + 1
                    RepSys.AddPage()
                    Print_HeaderSum("All Patient Groups", CurPage)
                End If

            Case Else
                Mo = GetDataOneMonth(0, 0, Facility.Id, IdMonth, IsLast)
                If IdMonth = C_ID_EMPTY Then
                    Mo.MonthName = "Total All Facilities, All Months"
                End If
                If CurY > 900 Then
                    CurPage = CurPage + 1
                    RepSys.AddPage()
                    Print_HeaderSum("All Facilities", CurPage)
                End If
        End Select

        ' Block layout, 20 units per row: a label row, then a left box of eight rows and a right
        ' payment-type box 100 units high with rows for header, cash, check, credit card and
        ' other.
        RepSys.AddText(DnX1, 500, CurY, Mo.MonthName, "L", "2")

        CurY = CurY + rect

        ' The left box spans eight rows (160 units) below the label row: a Totals header, six
        ' figures, and the Payments - Refunds row.
        RepSys.AddRectangle(LnX1, LnX3, CurY, CurY + rect * 8, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + rect * 8, "1")
        ' With IsLast, the right border at LnX5 is extended on the eighth row, which holds Total
        ' A/R beside Payments - Refunds.
        If IsLast = True Then
            RepSys.AddLine(LnX5, LnX5, CurY + rect * 7, CurY + rect * 8, "1")
        End If

        RepSys.AddRectangle(LnX3, LnX5, CurY, CurY + 100, "1")
        RepSys.AddLine(LnX3, LnX5, CurY + 20, CurY + 20, "1")
        RepSys.AddLine(LnX4, LnX4, CurY + 20, CurY + 100, "1")
        RepSys.AddLine(LnX3, LnX5, CurY + 80, CurY + 80, "1")

        RepSys.AddText(DnX3, 790, CurY, "Payment Type Totals", "L", "4")
        RepSys.AddText(DnX3, 790, CurY + 20, "Cash", "L", "4")
        RepSys.AddText(DnX3, 790, CurY + 40, "Check", "L", "4")
        RepSys.AddText(DnX3, 790, CurY + 60, "Credit Card", "L", "4")
        RepSys.AddText(DnX3, 790, CurY + 80, "Other", "L", "4")

        ' Payment-method figures come from the summed Fin, right-aligned 5 units inside LnX5.
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 20, Month.Fin.PaidPMCash, "R", "5")
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 40, Month.Fin.PaidPMCheck, "R", "5")
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 60, Month.Fin.PaidPMCreditCard, "R", "5")
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 80, Month.Fin.PaidPMAnother, "R", "5")

        RepSys.AddText(DnX1, 500, CurY, "Totals:", "L", "4")
        CurY = CurY + rect
        RepSys.AddLine(LnX1, LnX3, CurY, CurY, "1")


        RepSys.AddText(DnX1, 500, CurY, "Charges", "L", "4")
        ' Each figure is drawn right-aligned, ending 5 units left of LnX3, with two decimals.
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Month.Fin.TotalCharge.ToString("0.00"), "R", "5")
        CurY = CurY + rect


        RepSys.AddLine(LnX1, LnX3, CurY, CurY, "1")

        RepSys.AddText(DnX1, 500, CurY, "Payments", "L", "4")
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Month.Fin.Paid.ToString("0.00"), "R", "5")
        CurY = CurY + rect


        RepSys.AddText(DnX1, 500, CurY, "Co-Pay", "L", "4")
        ' PaidCredit carries the co-pay total; Print_OneMonth stores CoPay there.
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Month.Fin.PaidCredit.ToString("0.00"), "R", "5")
        CurY = CurY + rect


        RepSys.AddText(DnX1, 500, CurY, "Deductible", "L", "4")
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Month.Fin.PaidDeductible.ToString("0.00"), "R", "5")
        CurY = CurY + rect


        RepSys.AddLine(LnX1, LnX3, CurY, CurY, "1")

        RepSys.AddText(DnX1, 500, CurY, "Adjustments", "L", "4")
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Month.Fin.Adjustment.ToString("0.00"), "R", "5")
        CurY = CurY + rect


        RepSys.AddLine(LnX1, LnX3, CurY, CurY, "1")

        RepSys.AddText(DnX1, 500, CurY, "Refunds", "L", "4")
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Month.Fin.Refund.ToString("0.00"), "R", "5")
        CurY = CurY + rect


        RepSys.AddLine(LnX1, LnX3, CurY, CurY, "1")


        RepSys.AddText(DnX1, 500, CurY, "Payments - Refunds", "L", "4")
        ' PaidRefund carries the Payments - Refunds figure.
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Month.Fin.PaidRefund.ToString("0.00"), "R", "5")
        ' Total A/R goes on the same row as Payments - Refunds, in the right-hand columns, and is
        ' read from the summed Balance.
        If IsLast = True Then
            RepSys.AddLine(LnX3, LnX5, CurY, CurY, "1")
            RepSys.AddLine(LnX4, LnX4, CurY, CurY + rect, "1")

            RepSys.AddText(DnX3, 800, CurY, "Total A/R", "L", "4")
            RepSys.AddText(DnX4, LnX5 - 5, CurY, Month.Fin.Balance.ToString("0.00"), "R", "5")
            CurY = CurY + rect

            RepSys.AddLine(LnX1, LnX5, CurY, CurY, "1")
        Else
            RepSys.AddLine(LnX1, LnX3, CurY, CurY, "1")
        End If
        ' Two empty rows separate blocks. A block with IsLast uses 220 units: after a header,
        ' blocks start at 110, 330, 550 and 770. The next one would start at 990, which is past
        ' 900, so it goes on a new page.
        CurY = CurY + rect + rect

        Mo = Nothing
    End Sub

    ''' <summary>
    ''' Fetches one month for one entity, draws its block and writes each figure into Month.Fin. The
    ''' summary routines add up only these stored values, so this must run for each entity before
    ''' its summary.
    ''' </summary>
    Private Sub Print_OneMonth(ByVal Provider As arProviders.drProvider, ByVal Group As arPatGroups.drPatGroup, ByVal Facility As arFacilities.drFacility, ByVal IdMonth As Integer, ByVal Month As arMonths.drMonth, ByVal IsLast As Boolean)
        Dim Mo As OneMonth = New OneMonth
        Select Case Params.ReportSelectBy
            Case ReportSelectBy.Providers
                Mo = GetDataOneMonth(Provider.Id, 0, 0, IdMonth, IsLast)
            Case ReportSelectBy.PatGroups
                Mo = GetDataOneMonth(0, Group.Id, 0, IdMonth, IsLast)
            Case Else
                Mo = GetDataOneMonth(0, 0, Facility.Id, IdMonth, IsLast)
        End Select

        ' The check comes after the query, so a page break only changes where the block is drawn.
        ' The new page gets the entity's header, and CurY returns to 110.
        If CurY > 900 Then
            CurPage = CurPage + 1
            RepSys.AddPage()
            Print_PageHeader(Provider, Group, Facility, CurPage)
        End If

        Dim rect As Integer = 20


        RepSys.AddText(DnX1, 500, CurY, Mo.MonthName, "L", "2")

        CurY = CurY + rect

        RepSys.AddRectangle(LnX1, LnX3, CurY, CurY + rect * 8, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + rect * 8, "1")
        If IsLast = True Then
            RepSys.AddLine(LnX5, LnX5, CurY + rect * 7, CurY + rect * 8, "1")
        End If

        RepSys.AddRectangle(LnX3, LnX5, CurY, CurY + 100, "1")
        RepSys.AddLine(LnX3, LnX5, CurY + 20, CurY + 20, "1")
        RepSys.AddLine(LnX4, LnX4, CurY + 20, CurY + 100, "1")
        RepSys.AddLine(LnX3, LnX5, CurY + 80, CurY + 80, "1")

        RepSys.AddText(DnX3, 790, CurY, "Payment Type Totals", "L", "4")
        RepSys.AddText(DnX3, 790, CurY + 20, "Cash", "L", "4")
        RepSys.AddText(DnX3, 790, CurY + 40, "Check", "L", "4")
        RepSys.AddText(DnX3, 790, CurY + 60, "Credit Card", "L", "4")
        RepSys.AddText(DnX3, 790, CurY + 80, "Other", "L", "4")

        RepSys.AddText(DnX4, LnX5 - 5, CurY + 20, Mo.PaidPMCash, "R", "5")
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 40, Mo.PaidPMCheck, "R", "5")
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 60, Mo.PaidPMCreditCard, "R", "5")
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 80, Mo.PaidPMAnother, "R", "5")

        ' Stored for the summary pages. Each Fin field is overwritten here, not added to.
        Month.Fin.PaidPMCash = Mo.PaidPMCash
        Month.Fin.PaidPMCheck = Mo.PaidPMCheck
        Month.Fin.PaidPMCreditCard = Mo.PaidPMCreditCard
        Month.Fin.PaidPMAnother = Mo.PaidPMAnother

        RepSys.AddText(DnX1, 500, CurY, "Totals:", "L", "4")
        CurY = CurY + rect
        RepSys.AddLine(LnX1, LnX3, CurY, CurY, "1")


        RepSys.AddText(DnX1, 500, CurY, "Charges", "L", "4")
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Mo.Charges.ToString("0.00"), "R", "5")
        ' Fin.TotalCharge keeps the month's charges for the summary.
        Month.Fin.TotalCharge = Mo.Charges
        CurY = CurY + rect


        RepSys.AddLine(LnX1, LnX3, CurY, CurY, "1")

        RepSys.AddText(DnX1, 500, CurY, "Payments", "L", "4")
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Mo.Payments.ToString("0.00"), "R", "5")
        Month.Fin.Paid = Mo.Payments
        CurY = CurY + rect


        RepSys.AddText(DnX1, 500, CurY, "Co-Pay", "L", "4")
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Mo.CoPay.ToString("0.00"), "R", "5")
        ' Co-pay is kept in Fin.PaidCredit, which the summary prints as Co-Pay.
        Month.Fin.PaidCredit = Mo.CoPay
        CurY = CurY + rect


        RepSys.AddText(DnX1, 500, CurY, "Deductible", "L", "4")
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Mo.Deductible.ToString("0.00"), "R", "5")
        Month.Fin.PaidDeductible = Mo.Deductible
        CurY = CurY + rect


        RepSys.AddLine(LnX1, LnX3, CurY, CurY, "1")

        RepSys.AddText(DnX1, 500, CurY, "Adjustments", "L", "4")
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Mo.Adjustments.ToString("0.00"), "R", "5")
        Month.Fin.Adjustment = Mo.Adjustments
        CurY = CurY + rect


        RepSys.AddLine(LnX1, LnX3, CurY, CurY, "1")

        RepSys.AddText(DnX1, 500, CurY, "Refunds", "L", "4")
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Mo.Refunds.ToString("0.00"), "R", "5")
        Month.Fin.Refund = Mo.Refunds
        CurY = CurY + rect


        RepSys.AddLine(LnX1, LnX3, CurY, CurY, "1")


        RepSys.AddText(DnX1, 500, CurY, "Payments - Refunds", "L", "4")
        RepSys.AddText(DnX2, LnX3 - 5, CurY, Mo.PaymentsRefunds.ToString("0.00"), "R", "5")
        ' The net figure goes into Fin.PaidRefund.
        Month.Fin.PaidRefund = Mo.PaymentsRefunds

        If IsLast = True Then
            RepSys.AddLine(LnX3, LnX5, CurY, CurY, "1")
            RepSys.AddLine(LnX4, LnX4, CurY, CurY + rect, "1")

            RepSys.AddText(DnX3, 800, CurY, "Total A/R", "L", "4")
            RepSys.AddText(DnX4, LnX5 - 5, CurY, Mo.TotalAR.ToString("0.00"), "R", "5")
            ' Fin.Balance is written only when IsLast is True; otherwise it is left unchanged.
            Month.Fin.Balance = Mo.TotalAR
            CurY = CurY + rect

            RepSys.AddLine(LnX1, LnX5, CurY, CurY, "1")
        Else
            RepSys.AddLine(LnX1, LnX3, CurY, CurY, "1")
        End If
        CurY = CurY + rect + rect

        Mo = Nothing
    End Sub


#Region "Print"

    ''' <summary>
    ''' Creates the report document titled Transactions; called once per run from CreateReportImage.
    ''' </summary>
    Private Sub Print_Init()
        RepSys = New RepSys("Transactions")
    End Sub

    ''' <summary>
    ''' Header for summary pages: frame, page number, print date, title, date range and the given
    ''' label. Leaves CurY at 110, just below the frame that ends at 100.
    ''' </summary>
    Private Sub Print_HeaderSum(ByVal sTitle1 As String, ByVal nPage As Integer)
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString(), "R", "2")

        RepSys.AddText(60, 200, 75, PrintDate(), "L", "3")
        RepSys.AddText(200, 700, 30, "Transactions", "C", "1")
        RepSys.AddText(200, 700, 55, sDates, "C", "2")
        RepSys.AddText(200, 700, 75, sTitle1, "C", "2")

        CurY = 110
    End Sub

    ''' <summary>
    ''' Same header as Print_HeaderSum, but the third line names the entity: the provider's full
    ''' name with title, or the group's or facility's FullName. Only the argument for the active
    ''' selection is read.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal Provider As arProviders.drProvider, ByVal Group As arPatGroups.drPatGroup, ByVal Facility As arFacilities.drFacility, ByVal nPage As Integer)
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString(), "R", "2")

        RepSys.AddText(60, 200, 75, PrintDate(), "L", "3")
        RepSys.AddText(200, 700, 30, "Transactions", "C", "1")
        RepSys.AddText(200, 700, 55, sDates, "C", "2")

        Dim Title2 As String
        Select Case Params.ReportSelectBy
            Case ReportSelectBy.Providers
                ' The middle name is included only when it is non-empty, so no double space
                ' appears between the names.
                If Provider.MiddleName.Length > 0 Then
                    Title2 = Provider.FirstName & " " & Provider.MiddleName & " " & Provider.LastName & " " & Provider.Title
                Else
                    Title2 = Provider.FirstName & " " & Provider.LastName & " " & Provider.Title
                End If
            Case ReportSelectBy.PatGroups
                Title2 = Group.FullName
            Case Else
                Title2 = Facility.FullName
        End Select
        RepSys.AddText(200, 700, 75, Title2, "C", "2")

        CurY = 110
    End Sub

#End Region

#Region "IDisposable Support"

    ''' <summary>
    ''' Dispose pattern: releases the month list and the parameter reference, then suppresses
    ''' finalization.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Only the disposing path frees anything.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Free other state (managed objects).
            IdMonths.Clear()
            IdMonths = Nothing

            Params = Nothing

        End If
    End Sub

#End Region
End Class
