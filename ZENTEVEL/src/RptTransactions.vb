' Builds the paged Transactions report. A dialog fills a shared RptParams object. Then, for each
' chosen provider, patient group or facility, the code loads an RptTransactionsData set and draws
' through RepSys a page header, a grid of detail rows and a totals block, and finally previews the
' result. RunReport chains GetProviders, CreateReportImage and ShowReport, and any False result
' ends the run; this is also how the month-based variant hands off to RptTransactMonths. Layout
' state lives in fields: CurPage counts pages, CurY is the vertical cursor that every Print_
' method reads and advances, and the LnX and DnX column positions must be set before any grid is
' drawn. When all entities of a kind are selected, each gets its own pages, followed by one page
' of combined sums.
Option Strict Off
Option Explicit On

Imports System.Data

''' <summary>
''' Owns one RepSys document per CreateReportImage call and keeps Params for its whole life. Dispose
''' releases only the RptTransactionsData last stored in Params.Data.
''' </summary>
Public Class RptTransactions
    Implements IDisposable

    ''' <summary>
    ''' Drawing target, created anew by Print_Init. It stays Nothing until CreateReportImage has
    ''' run, so ShowReport only works after a CreateReportImage call.
    ''' </summary>
    Private RepSys As RepSys

    ''' <summary>
    ''' Number of the page last added. Every AddPage call in this class is preceded by incrementing
    ''' it, and Print_Init resets it to 0, so the first page shows 1.
    ''' </summary>
    Private CurPage As Integer = 0
    ''' <summary>
    ''' Vertical cursor in report units, growing downward. Print_PageHeader sets it to 110, the grid
    ''' header adds 30, each detail row adds 20, and the next detail row or totals block starts a
    ''' new page once it exceeds 950.
    ''' </summary>
    Private CurY As Integer

    ''' <summary>
    ''' Grid line x-positions, filled in by CreateReportImage from cumulative widths: 50, 105, 165,
    ''' 285, 340, 420, 490, 545, 585, 640, 690 and 740. LnX13 is fixed at 800 as the right edge of
    ''' the table.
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
    Private LnX10 As Integer
    Private LnX11 As Integer
    Private LnX12 As Integer
    Private LnX13 As Integer

    ''' <summary>
    ''' Text x-positions, each 5 units right of the matching grid line (DnX1 = 55 up to DnX12 =
    ''' 745), so text starts inside its cell rather than on the border.
    ''' </summary>
    Private DnX1 As Integer
    Private DnX2 As Integer
    Private DnX3 As Integer
    Private DnX4 As Integer
    Private DnX5 As Integer
    Private DnX6 As Integer
    Private DnX7 As Integer
    Private DnX8 As Integer
    Private DnX9 As Integer
    Private DnX10 As Integer
    Private DnX11 As Integer
    Private DnX12 As Integer

    ''' <summary>
    ''' Carries every choice from the FrRptTransact dialog plus the loaded data. The same instance
    ''' is passed to the dialog, to RptTransactionsData.LoadData and to RptTransactMonths, so all of
    ''' them see and may change the same values.
    ''' </summary>
    Public Class RptParams
        Implements IDisposable
        Public RepType As String = "TRANSACT"
        Public ReportFrom As Date = Date.Now
        Public ReportTo As Date = Date.Now
        ''' <summary>
        ''' Decides which of the three collections drives CreateReportImage and Print_OneProvider,
        ''' and which entity argument Print_Totals reads payment types from. Any value other than
        ''' Providers or PatGroups is handled as facilities.
        ''' </summary>
        Public ReportSelectBy As Reports.ReportSelectBy = Reports.ReportSelectBy.Providers
        ''' <summary>
        ''' Summary prints only the totals block for each entity. Any other value prints the detail
        ''' grid and, if the grid has rows, the totals block below it.
        ''' </summary>
        Public ReportType As Reports.ReportType = Reports.ReportType.Detail
        ''' <summary>
        ''' Together with the matching ReportSelectBy value, True makes CreateReportImage print
        ''' every member of the collection plus a combined-sums page. False prints only the
        ''' collection's ItemLast entry.
        ''' </summary>
        Public IsAllProviders As Boolean = False
        Public IsAllPatGroups As Boolean = False
        Public IsAllFacilities As Boolean = False
        ''' <summary>
        ''' Starts from US.LsIsFileDate; GetProviders copies the accepted value back into that
        ''' member after the dialog closes with OK.
        ''' </summary>
        Public IsFileDate As Boolean = US.LsIsFileDate
        Public IdProvider As Integer = C_ID_INVALID
        Public IdPatGroup As Integer = C_ID_INVALID
        Public IdFacility As Integer = C_ID_INVALID
        Public Providers As arProviders
        Public PatGroups As arPatGroups
        Public Facilities As arFacilities
        ''' <summary>
        ''' First subtitle on the combined-sums pages. Single-entity pages take both subtitles from
        ''' the CAPTION table of their data set instead.
        ''' </summary>
        Public RptTitleDates As String = ""
        Public ProviderSum As arProviders
        Public PatGroupSum As arPatGroups
        Public FacilitiesSum As arFacilities
        ''' <summary>
        ''' When True, GetProviders hands the whole run to RptTransactMonths, and this class draws
        ''' and previews nothing.
        ''' </summary>
        Public IsMonths As Boolean = False
        ''' <summary>
        ''' Adds the year-to-date box to every totals block and moves the payment-type box from x
        ''' 250 to x 450.
        ''' </summary>
        Public IsIncludeYTD As Boolean = False
        Public MonthFrom As Integer
        Public MonthTo As Integer
        Public YearFrom As Integer
        Public YearTo As Integer
        ''' <summary>
        ''' Replaced for each entity by Print_OneProvider and by the single-entity branches. After a
        ''' run it holds only the last set loaded, which is the one Dispose clears.
        ''' </summary>
        Public Data As RptTransactionsData

        ''' <summary>
        ''' The overridable Dispose below is empty, so disposing RptParams does not release Data;
        ''' the outer class's Dispose does that.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub
    End Class
    ''' <summary>
    ''' Set in the constructor and kept for the life of this object. The report methods read their
    ''' settings from it rather than taking them as parameters.
    ''' </summary>
    Private Params As RptParams

    Public Sub New()
        Params = RP.LoadRptTransactionsParams()
    End Sub

    ''' <summary>
    ''' Each step returns False to stop the chain. Cancelling the dialog, choosing the month layout
    ''' or a failed single-entity load all end the run without a preview from this class.
    ''' </summary>
    Public Sub RunReport()
        If Not GetProviders() Then Exit Sub
        ' Reached only after the dialog was accepted and the month layout was not chosen, so
        ' Params is final when layout begins.
        If Not CreateReportImage() Then Exit Sub
        ' Reached only when CreateReportImage returned True, so RepSys holds a finished document.
        If Not ShowReport() Then Exit Sub
    End Sub

    ''' <summary>
    ''' Shows the parameter dialog on the shared Params. Returns True only when the dialog was
    ''' accepted and the report is not month-based, which is the only path to CreateReportImage.
    ''' </summary>
    Private Function GetProviders() As Boolean
        WaitDelete()
        Dim FrRptTransact As New FrRptTransact(Params)
        ' Any result other than OK counts as a cancel. The file-date copy and the save call below
        ' are then skipped.
        If FrRptTransact.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            FrRptTransact.Dispose()
            FrRptTransact = Nothing
            WaitDelete()
            Return False
        End If
        ' Runs only after OK, so a cancelled dialog leaves the previous file-date choice in place.
        US.LsIsFileDate = Params.IsFileDate
        RP.SaveRptTransactionsParams(Params)
        FrRptTransact.Dispose()
        FrRptTransact = Nothing

        ' The month-based report takes the same Params and runs on its own. Returning False here
        ' stops RunReport from also drawing and previewing a non-month report.
        If Params.IsMonths Then
            WaitShow()
            Dim Rpt As New RptTransactMonths(Params)
            Rpt.RunReport()

            Rpt.Dispose()
            Rpt = Nothing
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Draws every page into a fresh RepSys. Returns False only when a single-entity LoadData
    ''' fails. In the all-entities loops, a failed load just skips that entity inside
    ''' Print_OneProvider, and the method still returns True.
    ''' </summary>
    Private Function CreateReportImage() As Boolean
        WaitShow()

        ' The gaps between lines are the column widths: 55 file date, 60 PAN, 120 patient, 55 date
        ' of service, 80 transaction, 70 payer, 55 total charge, 40 units, 55 paid, 50 adjustment,
        ' 50 refund, and the remainder up to 800 for balance due.
        LnX1 = 50
        LnX2 = LnX1 + 55
        LnX3 = LnX2 + 60
        LnX4 = LnX3 + 120
        LnX5 = LnX4 + 55
        LnX6 = LnX5 + 80
        LnX7 = LnX6 + 70
        LnX8 = LnX7 + 55
        LnX9 = LnX8 + 40
        LnX10 = LnX9 + 55
        LnX11 = LnX10 + 50
        LnX12 = LnX11 + 50
        ' Fixed rather than cumulative. With the widths above, balance due gets 800 - 740 = 60, so
        ' widening an earlier column shrinks that last column unless this value is raised too.
        LnX13 = 800

        ' Derived after the LnX values, so changing a column width moves the text of every later
        ' column with it.
        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        DnX4 = LnX4 + 5
        DnX5 = LnX5 + 5
        DnX6 = LnX6 + 5
        DnX7 = LnX7 + 5
        DnX8 = LnX8 + 5
        DnX9 = LnX9 + 5
        DnX10 = LnX10 + 5
        DnX11 = LnX11 + 5
        DnX12 = LnX12 + 5

        ' Must run before any drawing. It creates the RepSys that every Print_ call writes to and
        ' restarts page numbering.
        Print_Init()

        ' The three branches are the same except for which collection is walked and which argument
        ' slot of LoadData and Print_Totals receives the entity.
        Select Case Params.ReportSelectBy

            Case Is = Reports.ReportSelectBy.Providers
                If Params.IsAllProviders Then
                    Dim i As Integer
                    ' The provider goes in the first slot and Nothing in the others. Print_Totals
                    ' later reads the slot matching ReportSelectBy, so the slot must match the
                    ' mode. With an empty collection the loop is skipped, and only the
                    ' combined-sums page is printed.
                    For i = 0 To Params.Providers.Count - 1
                        Print_OneProvider(Params.Providers(i), Nothing, Nothing)
                    Next
                    ' Always printed after the individual pages, on a page of its own.
                    Print_AllProvidersSum()
                Else
                    ' Repeats Print_OneProvider's steps inline, except that a failed load returns
                    ' False and stops the whole report instead of skipping one entity.
                    Params.Data = New RptTransactionsData
                    ' ItemLast is both the entity loaded here and the one passed to Print_Totals,
                    ' which reads its Fin values for the payment-type box.
                    If Not Params.Data.LoadData(Params, Params.Providers.ItemLast, Nothing, Nothing) Then Return False
                    ' Incremented before AddPage, so the header of the first page shows 1.
                    CurPage = CurPage + 1
                    RepSys.AddPage()
                    ' With Option Strict Off, the Object values from the CAPTION row convert
                    ' implicitly to the String parameters. Row 0 of CAPTION must exist or this
                    ' line throws.
                    Print_PageHeader(CurPage, Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE1"), Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE2"))
                    ' Summary skips the grid header and starts the totals at 130, 20 below where
                    ' the page header leaves CurY.
                    If Params.ReportType = Reports.ReportType.Summary Then
                        CurY = 130
                        ' Row 0 of Tables(1) supplies the period values and row 0 of Tables(2) the
                        ' year-to-date values. Both rows must exist even when YTD is off, because
                        ' both arguments are evaluated before Print_Totals runs.
                        Print_Totals(Params.Data.Tables(1).Rows(0), Params.Data.Tables(2).Rows(0), Params.Providers.ItemLast, Nothing, Nothing)
                    Else
                        Print_TableHeader()
                        ' With no detail rows only the grid header is printed; in detail mode no
                        ' totals block follows.
                        If Params.Data.Tables(3).Rows.Count > 0 Then
                            Dim rw As DataRow
                            Dim i As Integer
                            ' Rows are printed in the order of Tables(3), and any call may start a
                            ' new page.
                            For i = 0 To Params.Data.Tables(3).Rows.Count - 1
                                rw = Params.Data.Tables(3).Rows(i)
                                Print_TableDetails(rw)
                            Next
                            ' Leaves a 10-unit gap between the last detail row and the totals
                            ' block.
                            CurY = CurY + 10
                            Print_Totals(Params.Data.Tables(1).Rows(0), Params.Data.Tables(2).Rows(0), Params.Providers.ItemLast, Nothing, Nothing)
                        End If
                    End If
                End If
            ' Same flow as the provider branch, with the group passed in the second slot.
            Case Is = Reports.ReportSelectBy.PatGroups
                If Params.IsAllPatGroups Then
                    Dim i As Integer
                    For i = 0 To Params.PatGroups.Count - 1
                        Print_OneProvider(Nothing, Params.PatGroups(i), Nothing)
                    Next
                    Print_AllPatGroupsSum()
                Else
                    Params.Data = New RptTransactionsData
                    ' A failed group load ends the whole report here, not just this entity.
                    If Not Params.Data.LoadData(Params, Nothing, Params.PatGroups.ItemLast, Nothing) Then Return False
                    CurPage = CurPage + 1
                    RepSys.AddPage()
                    Print_PageHeader(CurPage, Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE1"), Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE2"))
                    If Params.ReportType = Reports.ReportType.Summary Then
                        CurY = 130
                        Print_Totals(Params.Data.Tables(1).Rows(0), Params.Data.Tables(2).Rows(0), Nothing, Params.PatGroups.ItemLast, Nothing)
                    Else
                        Print_TableHeader()
                        If Params.Data.Tables(3).Rows.Count > 0 Then
                            Dim rw As DataRow
                            Dim i As Integer
                            For i = 0 To Params.Data.Tables(3).Rows.Count - 1
                                rw = Params.Data.Tables(3).Rows(i)
                                Print_TableDetails(rw)
                            Next
                            CurY = CurY + 10
                            Print_Totals(Params.Data.Tables(1).Rows(0), Params.Data.Tables(2).Rows(0), Nothing, Params.PatGroups.ItemLast, Nothing)
                        End If
                    End If
                End If
            ' Any other ReportSelectBy value lands here and is treated as facilities, with the
            ' facility in the third slot.
            Case Else
                If Params.IsAllFacilities Then
                    Dim i As Integer
                    For i = 0 To Params.Facilities.Count - 1
                        Print_OneProvider(Nothing, Nothing, Params.Facilities(i))
                    Next
                    Print_AllFacilitiesSum()
                Else
                    Params.Data = New RptTransactionsData
                    ' A failed facility load ends the whole report here, not just this entity.
                    If Not Params.Data.LoadData(Params, Nothing, Nothing, Params.Facilities.ItemLast) Then Return False
                    CurPage = CurPage + 1
                    RepSys.AddPage()
                    Print_PageHeader(CurPage, Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE1"), Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE2"))
                    If Params.ReportType = Reports.ReportType.Summary Then
                        CurY = 130
                        Print_Totals(Params.Data.Tables(1).Rows(0), Params.Data.Tables(2).Rows(0), Nothing, Nothing, Params.Facilities.ItemLast)
                    Else
                        Print_TableHeader()
                        If Params.Data.Tables(3).Rows.Count > 0 Then
                            Dim rw As DataRow
                            Dim i As Integer
                            For i = 0 To Params.Data.Tables(3).Rows.Count - 1
                                rw = Params.Data.Tables(3).Rows(i)
                                Print_TableDetails(rw)
                            Next
                            CurY = CurY + 10
                            Print_Totals(Params.Data.Tables(1).Rows(0), Params.Data.Tables(2).Rows(0), Nothing, Nothing, Params.Facilities.ItemLast)
                        End If
                    End If
                End If
        End Select

        ' Reached after every branch, even if entities in an all-entities loop were skipped or
        ' printed only a grid header.
        Return True

    End Function

    ''' <summary>
    ''' Always returns True. PreviewReport receives the RepSys built by the latest
    ''' CreateReportImage.
    ''' </summary>
    Private Function ShowReport() As Boolean
        WaitDelete()

        RepSys.PreviewReport()

        Return True

    End Function

    ''' <summary>
    ''' Loads and prints one entity, starting on a new page. Only the argument matching
    ''' ReportSelectBy is used; the others are passed on as Nothing, and Print_Totals does not
    ''' dereference them in that mode.
    ''' </summary>
    Private Sub Print_OneProvider(ByVal Provider As arProviders.drProvider, Group As arPatGroups.drPatGroup, Facility As arFacilities.drFacility)
        ' A new data set per entity replaces the previous one in Params.Data. The page breaks in
        ' Print_TableDetails and Print_Totals therefore repeat the CAPTION of the entity currently
        ' being printed.
        Params.Data = New RptTransactionsData

        Select Case Params.ReportSelectBy
            Case Is = Reports.ReportSelectBy.Providers
                ' A failed load exits before AddPage, so that entity gets no page and the page
                ' counter is unchanged.
                If Not Params.Data.LoadData(Params, Provider, Nothing, Nothing) Then Exit Sub
            Case Is = Reports.ReportSelectBy.PatGroups
                If Not Params.Data.LoadData(Params, Nothing, Group, Nothing) Then Exit Sub
            Case Else
                If Not Params.Data.LoadData(Params, Nothing, Nothing, Facility) Then Exit Sub
        End Select

        ' Reached only after a successful load, so the counter matches the pages actually added.
        CurPage = CurPage + 1
        RepSys.AddPage()
        Print_PageHeader(CurPage, Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE1"), Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE2"))
        ' Same branching as the single-selection paths in CreateReportImage; a change to either
        ' needs the same change in the other.
        If Params.ReportType = Reports.ReportType.Summary Then
            CurY = 130
            Print_Totals(Params.Data.Tables(1).Rows(0), Params.Data.Tables(2).Rows(0), Provider, Group, Facility)
        Else
            Print_TableHeader()
            If Params.Data.Tables(3).Rows.Count > 0 Then
                Dim rw As DataRow
                Dim i As Integer
                For i = 0 To Params.Data.Tables(3).Rows.Count - 1
                    rw = Params.Data.Tables(3).Rows(i)
                    Print_TableDetails(rw)
                Next
                CurY = CurY + 10
                Print_Totals(Params.Data.Tables(1).Rows(0), Params.Data.Tables(2).Rows(0), Provider, Group, Facility)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the combined page for all providers from the collection's SumFin and SumFinYTD
    ''' values. Unlike Print_Totals it has no Co-Pay row, so its first two boxes are 160 tall
    ''' instead of 180.
    ''' </summary>
    Private Sub Print_AllProvidersSum()
        ' Must run before any SumFin or SumFinYTD value is read below. These totals come from the
        ' collection, not from a loaded data set.
        Params.Providers.SumAllProviders()
        CurPage = CurPage + 1
        RepSys.AddPage()
        ' No data set is loaded for this page, so RptTitleDates supplies the first subtitle in
        ' place of a CAPTION row.
        Print_PageHeader(CurPage, Params.RptTitleDates, "All Providers")

        CurY = 130

        ' All offsets are from CurY: title at 0 and one row every 20 units. Ruled lines at +20,
        ' +40, +100, +120 and +140 make Payments, Credit and Deductible share one band, with the
        ' last two in font 5. The vertical line at 165 splits labels at 55 from right-aligned
        ' values at 170–245.
        RepSys.AddRectangle(50, 250, CurY, CurY + 160, "1")
        RepSys.AddLineHor(50, 250, CurY + 20, "1")
        RepSys.AddLineHor(50, 250, CurY + 40, "1")
        RepSys.AddLineHor(50, 250, CurY + 100, "1")
        RepSys.AddLineHor(50, 250, CurY + 120, "1")
        RepSys.AddLineHor(50, 250, CurY + 140, "1")
        RepSys.AddLineVer(165, CurY + 20, CurY + 160, "1")
        RepSys.AddText(55, 790, CurY, "Totals :", "L", "4")
        RepSys.AddText(55, 790, CurY + 20, "Charges", "L", "4")
        RepSys.AddText(55, 790, CurY + 40, "Payments", "L", "4")
        RepSys.AddText(55, 790, CurY + 60, "Credit", "L", "5")
        RepSys.AddText(55, 790, CurY + 80, "Deductible", "L", "5")
        RepSys.AddText(55, 790, CurY + 100, "Adjustments", "L", "4")
        RepSys.AddText(55, 790, CurY + 120, "Refund", "L", "4")
        RepSys.AddText(55, 790, CurY + 140, "Payments - Refund", "L", "4")

        ' Each value sits at the same CurY offset as its label, so moving a label row means moving
        ' its value too.
        RepSys.AddText(170, 245, CurY + 20, GetMoneyString(Params.Providers.SumFin.TotalCharge), "R", "5")
        RepSys.AddText(170, 245, CurY + 40, GetMoneyString(Params.Providers.SumFin.Paid), "R", "5")
        RepSys.AddText(170, 245, CurY + 60, GetMoneyString(Params.Providers.SumFin.PaidCredit), "R", "5")
        RepSys.AddText(170, 245, CurY + 80, GetMoneyString(Params.Providers.SumFin.PaidDeductible), "R", "5")
        RepSys.AddText(170, 245, CurY + 100, GetMoneyString(Params.Providers.SumFin.Adjustment), "R", "5")
        RepSys.AddText(170, 245, CurY + 120, GetMoneyString(Params.Providers.SumFin.Refund), "R", "5")
        RepSys.AddText(170, 245, CurY + 140, GetMoneyString(Params.Providers.SumFin.PaidRefund), "R", "5")

        ' With YTD, the year-to-date box fills 250–450 and the payment-type box shifts to 450–620.
        ' Without it, the payment-type box sits at 250–420.
        If Params.IsIncludeYTD Then
            RepSys.AddRectangle(250, 450, CurY, CurY + 160, "1")
            RepSys.AddLineHor(250, 450, CurY + 20, "1")
            RepSys.AddLineHor(250, 450, CurY + 40, "1")
            RepSys.AddLineHor(250, 450, CurY + 100, "1")
            RepSys.AddLineHor(250, 450, CurY + 120, "1")
            RepSys.AddLineHor(250, 450, CurY + 140, "1")
            RepSys.AddLineVer(365, CurY + 20, CurY + 160, "1")
            ' The YTD box repeats the label column at 255, with values at 370–445, split by the
            ' vertical line at 365.
            RepSys.AddText(255, 790, CurY, "Year To Date Totals:", "L", "4")
            RepSys.AddText(255, 790, CurY + 20, "Charges", "L", "4")
            RepSys.AddText(255, 790, CurY + 40, "Payments", "L", "4")
            RepSys.AddText(255, 790, CurY + 60, "Credit", "L", "5")
            RepSys.AddText(255, 790, CurY + 80, "Deductible", "L", "5")
            RepSys.AddText(255, 790, CurY + 100, "Adjustments", "L", "4")
            RepSys.AddText(255, 790, CurY + 120, "Refund", "L", "4")
            RepSys.AddText(255, 790, CurY + 140, "Payments - Refund", "L", "4")

            ' Same row order as the period box, but read from SumFinYTD.
            RepSys.AddText(370, 445, CurY + 20, GetMoneyString(Params.Providers.SumFinYTD.TotalCharge), "R", "5")
            RepSys.AddText(370, 445, CurY + 40, GetMoneyString(Params.Providers.SumFinYTD.Paid), "R", "5")
            RepSys.AddText(370, 445, CurY + 60, GetMoneyString(Params.Providers.SumFinYTD.PaidCredit), "R", "5")
            RepSys.AddText(370, 445, CurY + 80, GetMoneyString(Params.Providers.SumFinYTD.PaidDeductible), "R", "5")
            RepSys.AddText(370, 445, CurY + 100, GetMoneyString(Params.Providers.SumFinYTD.Adjustment), "R", "5")
            RepSys.AddText(370, 445, CurY + 120, GetMoneyString(Params.Providers.SumFinYTD.Refund), "R", "5")
            RepSys.AddText(370, 445, CurY + 140, GetMoneyString(Params.Providers.SumFinYTD.PaidRefund), "R", "5")

            ' The payment-type box is 120 tall, with lines at +20, +80 and +100, so Cash, Check
            ' and Credit Card share one band and Other and Sales Tax each get their own. Total A/R
            ' is a separate 20-unit box at +140, level with Payments - Refund.
            RepSys.AddRectangle(450, 620, CurY, CurY + 120, "1")
            RepSys.AddLineHor(450, 620, CurY + 20, "1")
            RepSys.AddLineHor(450, 620, CurY + 80, "1")
            RepSys.AddLineHor(450, 620, CurY + 100, "1")
            RepSys.AddLineVer(535, CurY + 20, CurY + 120, "1")
            RepSys.AddText(455, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(455, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(455, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(455, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(455, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(455, 790, CurY + 100, "Sales Tax", "L", "4")

            ' Payment-type amounts always come from SumFin, the period totals, even in the YTD
            ' layout.
            RepSys.AddText(540, 615, CurY + 20, GetMoneyString(Params.Providers.SumFin.PaidPMCash), "R", "5")
            RepSys.AddText(540, 615, CurY + 40, GetMoneyString(Params.Providers.SumFin.PaidPMCheck), "R", "5")
            RepSys.AddText(540, 615, CurY + 60, GetMoneyString(Params.Providers.SumFin.PaidPMCreditCard), "R", "5")
            RepSys.AddText(540, 615, CurY + 80, GetMoneyString(Params.Providers.SumFin.PaidPMAnother), "R", "5")
            RepSys.AddText(540, 615, CurY + 100, GetMoneyString(Params.Providers.SumFin.SalesTax), "R", "5")

            RepSys.AddRectangle(450, 620, CurY + 140, CurY + 160, "1")
            RepSys.AddLineVer(535, CurY + 140, CurY + 160, "1")
            RepSys.AddText(455, 790, CurY + 140, "Total A/R", "L", "4")

            ' In the YTD layout Total A/R shows SumFinYTD.Balance; the non-YTD branch shows
            ' SumFin.Balance.
            RepSys.AddText(560, 615, CurY + 140, GetMoneyString(Params.Providers.SumFinYTD.Balance), "R", "5")
        Else
            ' Without YTD, the payment-type box takes the 250–420 slot, with values at 340–415.
            RepSys.AddRectangle(250, 420, CurY, CurY + 120, "1")
            RepSys.AddLineHor(250, 420, CurY + 20, "1")
            RepSys.AddLineHor(250, 420, CurY + 80, "1")
            RepSys.AddLineHor(250, 420, CurY + 100, "1")
            RepSys.AddLineVer(335, CurY + 20, CurY + 120, "1")
            RepSys.AddText(255, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(255, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(255, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(255, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(255, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(255, 790, CurY + 100, "Sales Tax", "L", "4")

            RepSys.AddText(340, 415, CurY + 20, GetMoneyString(Params.Providers.SumFin.PaidPMCash), "R", "5")
            RepSys.AddText(340, 415, CurY + 40, GetMoneyString(Params.Providers.SumFin.PaidPMCheck), "R", "5")
            RepSys.AddText(340, 415, CurY + 60, GetMoneyString(Params.Providers.SumFin.PaidPMCreditCard), "R", "5")
            RepSys.AddText(340, 415, CurY + 80, GetMoneyString(Params.Providers.SumFin.PaidPMAnother), "R", "5")
            RepSys.AddText(340, 415, CurY + 100, GetMoneyString(Params.Providers.SumFin.SalesTax), "R", "5")

            RepSys.AddRectangle(250, 420, CurY + 140, CurY + 160, "1")
            RepSys.AddLineVer(335, CurY + 140, CurY + 160, "1")
            RepSys.AddText(255, 790, CurY + 140, "Total A/R", "L", "4")

            RepSys.AddText(340, 415, CurY + 140, GetMoneyString(Params.Providers.SumFin.Balance), "R", "5")
        End If

        ' Nothing is drawn after this page, so the new CurY is not read again in this run.
        CurY = CurY + 130
    End Sub

    ''' <summary>
    ''' Same layout as the provider sums page, fed from the patient-group collection.
    ''' </summary>
    Private Sub Print_AllPatGroupsSum()
        ' Runs before any SumFin or SumFinYTD value of the group collection is read below.
        Params.PatGroups.SumAllPatGroups()
        CurPage = CurPage + 1
        RepSys.AddPage()
        ' As on the provider sums page, RptTitleDates takes the place of a CAPTION subtitle.
        Print_PageHeader(CurPage, Params.RptTitleDates, "All Patient Groups")

        CurY = 130

        RepSys.AddRectangle(50, 250, CurY, CurY + 160, "1")
        RepSys.AddLineHor(50, 250, CurY + 20, "1")
        RepSys.AddLineHor(50, 250, CurY + 40, "1")
        RepSys.AddLineHor(50, 250, CurY + 100, "1")
        RepSys.AddLineHor(50, 250, CurY + 120, "1")
        RepSys.AddLineHor(50, 250, CurY + 140, "1")
        RepSys.AddLineVer(165, CurY + 20, CurY + 160, "1")
        RepSys.AddText(55, 790, CurY, "Totals :", "L", "4")
        RepSys.AddText(55, 790, CurY + 20, "Charges", "L", "4")
        RepSys.AddText(55, 790, CurY + 40, "Payments", "L", "4")
        RepSys.AddText(55, 790, CurY + 60, "Credit", "L", "5")
        RepSys.AddText(55, 790, CurY + 80, "Deductible", "L", "5")
        RepSys.AddText(55, 790, CurY + 100, "Adjustments", "L", "4")
        RepSys.AddText(55, 790, CurY + 120, "Refund", "L", "4")
        RepSys.AddText(55, 790, CurY + 140, "Payments - Refund", "L", "4")

        RepSys.AddText(170, 245, CurY + 20, GetMoneyString(Params.PatGroups.SumFin.TotalCharge), "R", "5")
        RepSys.AddText(170, 245, CurY + 40, GetMoneyString(Params.PatGroups.SumFin.Paid), "R", "5")
        RepSys.AddText(170, 245, CurY + 60, GetMoneyString(Params.PatGroups.SumFin.PaidCredit), "R", "5")
        RepSys.AddText(170, 245, CurY + 80, GetMoneyString(Params.PatGroups.SumFin.PaidDeductible), "R", "5")
        RepSys.AddText(170, 245, CurY + 100, GetMoneyString(Params.PatGroups.SumFin.Adjustment), "R", "5")
        RepSys.AddText(170, 245, CurY + 120, GetMoneyString(Params.PatGroups.SumFin.Refund), "R", "5")
        RepSys.AddText(170, 245, CurY + 140, GetMoneyString(Params.PatGroups.SumFin.PaidRefund), "R", "5")

        If Params.IsIncludeYTD Then
            RepSys.AddRectangle(250, 450, CurY, CurY + 160, "1")
            RepSys.AddLineHor(250, 450, CurY + 20, "1")
            RepSys.AddLineHor(250, 450, CurY + 40, "1")
            RepSys.AddLineHor(250, 450, CurY + 100, "1")
            RepSys.AddLineHor(250, 450, CurY + 120, "1")
            RepSys.AddLineHor(250, 450, CurY + 140, "1")
            RepSys.AddLineVer(365, CurY + 20, CurY + 160, "1")
            RepSys.AddText(255, 790, CurY, "Year To Date Totals:", "L", "4")
            RepSys.AddText(255, 790, CurY + 20, "Charges", "L", "4")
            RepSys.AddText(255, 790, CurY + 40, "Payments", "L", "4")
            RepSys.AddText(255, 790, CurY + 60, "Credit", "L", "5")
            RepSys.AddText(255, 790, CurY + 80, "Deductible", "L", "5")
            RepSys.AddText(255, 790, CurY + 100, "Adjustments", "L", "4")
            RepSys.AddText(255, 790, CurY + 120, "Refund", "L", "4")
            RepSys.AddText(255, 790, CurY + 140, "Payments - Refund", "L", "4")

            RepSys.AddText(370, 445, CurY + 20, GetMoneyString(Params.PatGroups.SumFinYTD.TotalCharge), "R", "5")
            RepSys.AddText(370, 445, CurY + 40, GetMoneyString(Params.PatGroups.SumFinYTD.Paid), "R", "5")
            RepSys.AddText(370, 445, CurY + 60, GetMoneyString(Params.PatGroups.SumFinYTD.PaidCredit), "R", "5")
            RepSys.AddText(370, 445, CurY + 80, GetMoneyString(Params.PatGroups.SumFinYTD.PaidDeductible), "R", "5")
            RepSys.AddText(370, 445, CurY + 100, GetMoneyString(Params.PatGroups.SumFinYTD.Adjustment), "R", "5")
            RepSys.AddText(370, 445, CurY + 120, GetMoneyString(Params.PatGroups.SumFinYTD.Refund), "R", "5")
            RepSys.AddText(370, 445, CurY + 140, GetMoneyString(Params.PatGroups.SumFinYTD.PaidRefund), "R", "5")

            RepSys.AddRectangle(450, 620, CurY, CurY + 120, "1")
            RepSys.AddLineHor(450, 620, CurY + 20, "1")
            RepSys.AddLineHor(450, 620, CurY + 80, "1")
            RepSys.AddLineHor(450, 620, CurY + 100, "1")
            RepSys.AddLineVer(535, CurY + 20, CurY + 120, "1")
            RepSys.AddText(455, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(455, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(455, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(455, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(455, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(455, 790, CurY + 100, "Sales Tax", "L", "4")

            RepSys.AddText(540, 615, CurY + 20, GetMoneyString(Params.PatGroups.SumFin.PaidPMCash), "R", "5")
            RepSys.AddText(540, 615, CurY + 40, GetMoneyString(Params.PatGroups.SumFin.PaidPMCheck), "R", "5")
            RepSys.AddText(540, 615, CurY + 60, GetMoneyString(Params.PatGroups.SumFin.PaidPMCreditCard), "R", "5")
            RepSys.AddText(540, 615, CurY + 80, GetMoneyString(Params.PatGroups.SumFin.PaidPMAnother), "R", "5")
            RepSys.AddText(540, 615, CurY + 100, GetMoneyString(Params.PatGroups.SumFin.SalesTax), "R", "5")

            RepSys.AddRectangle(450, 620, CurY + 140, CurY + 160, "1")
            RepSys.AddLineVer(535, CurY + 140, CurY + 160, "1")
            RepSys.AddText(455, 790, CurY + 140, "Total A/R", "L", "4")

            RepSys.AddText(560, 615, CurY + 140, GetMoneyString(Params.PatGroups.SumFinYTD.Balance), "R", "5")
        Else
            RepSys.AddRectangle(250, 420, CurY, CurY + 120, "1")
            RepSys.AddLineHor(250, 420, CurY + 20, "1")
            RepSys.AddLineHor(250, 420, CurY + 80, "1")
            RepSys.AddLineHor(250, 420, CurY + 100, "1")
            RepSys.AddLineVer(335, CurY + 20, CurY + 120, "1")
            RepSys.AddText(255, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(255, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(255, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(255, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(255, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(255, 790, CurY + 100, "Sales Tax", "L", "4")

            RepSys.AddText(340, 415, CurY + 20, GetMoneyString(Params.PatGroups.SumFin.PaidPMCash), "R", "5")
            RepSys.AddText(340, 415, CurY + 40, GetMoneyString(Params.PatGroups.SumFin.PaidPMCheck), "R", "5")
            RepSys.AddText(340, 415, CurY + 60, GetMoneyString(Params.PatGroups.SumFin.PaidPMCreditCard), "R", "5")
            RepSys.AddText(340, 415, CurY + 80, GetMoneyString(Params.PatGroups.SumFin.PaidPMAnother), "R", "5")
            RepSys.AddText(340, 415, CurY + 100, GetMoneyString(Params.PatGroups.SumFin.SalesTax), "R", "5")

            RepSys.AddRectangle(250, 420, CurY + 140, CurY + 160, "1")
            RepSys.AddLineVer(335, CurY + 140, CurY + 160, "1")
            RepSys.AddText(255, 790, CurY + 140, "Total A/R", "L", "4")

            RepSys.AddText(340, 415, CurY + 140, GetMoneyString(Params.PatGroups.SumFin.Balance), "R", "5")
        End If

        CurY = CurY + 130
    End Sub

    ''' <summary>
    ''' Facility version of the sums page. Unlike the other two it has a Co-Pay row, so the boxes
    ''' are 180 tall, the lower ruled lines move down by 20, and Total A/R sits at +160.
    ''' </summary>
    Private Sub Print_AllFacilitiesSum()
        ' Runs before any SumFin or SumFinYTD value of the facility collection is read below.
        Params.Facilities.SumAllFacilities()
        CurPage = CurPage + 1
        RepSys.AddPage()
        Print_PageHeader(CurPage, Params.RptTitleDates, "All Facilities")

        CurY = 130

        RepSys.AddRectangle(50, 250, CurY, CurY + 180, "1")
        RepSys.AddLineHor(50, 250, CurY + 20, "1")
        RepSys.AddLineHor(50, 250, CurY + 40, "1")
        RepSys.AddLineHor(50, 250, CurY + 120, "1")
        RepSys.AddLineHor(50, 250, CurY + 140, "1")
        RepSys.AddLineHor(50, 250, CurY + 160, "1")
        RepSys.AddLineVer(165, CurY + 20, CurY + 180, "1")
        RepSys.AddText(55, 790, CurY, "Totals :", "L", "4")
        RepSys.AddText(55, 790, CurY + 20, "Charges", "L", "4")
        RepSys.AddText(55, 790, CurY + 40, "Payments", "L", "4")
        RepSys.AddText(55, 790, CurY + 60, "Co-Pay", "L", "5")
        RepSys.AddText(55, 790, CurY + 80, "Credit", "L", "5")
        RepSys.AddText(55, 790, CurY + 100, "Deductible", "L", "5")
        RepSys.AddText(55, 790, CurY + 120, "Adjustments", "L", "4")
        RepSys.AddText(55, 790, CurY + 140, "Refund", "L", "4")
        RepSys.AddText(55, 790, CurY + 160, "Payments - Refund", "L", "4")

        RepSys.AddText(170, 245, CurY + 20, GetMoneyString(Params.Facilities.SumFin.TotalCharge), "R", "5")
        RepSys.AddText(170, 245, CurY + 40, GetMoneyString(Params.Facilities.SumFin.Paid), "R", "5")
        ' On this page the Co-Pay row shows PaidCredit and the Credit row shows PaidCredit2. The
        ' provider and group pages show PaidCredit under Credit.
        RepSys.AddText(170, 245, CurY + 60, GetMoneyString(Params.Facilities.SumFin.PaidCredit), "R", "5")
        RepSys.AddText(170, 245, CurY + 80, GetMoneyString(Params.Facilities.SumFin.PaidCredit2), "R", "5")
        RepSys.AddText(170, 245, CurY + 100, GetMoneyString(Params.Facilities.SumFin.PaidDeductible), "R", "5")
        RepSys.AddText(170, 245, CurY + 120, GetMoneyString(Params.Facilities.SumFin.Adjustment), "R", "5")
        RepSys.AddText(170, 245, CurY + 140, GetMoneyString(Params.Facilities.SumFin.Refund), "R", "5")
        RepSys.AddText(170, 245, CurY + 160, GetMoneyString(Params.Facilities.SumFin.PaidRefund), "R", "5")

        ' The YTD box has the same 180-unit height and Co-Pay row as the period box beside it.
        If Params.IsIncludeYTD Then
            RepSys.AddRectangle(250, 450, CurY, CurY + 180, "1")
            RepSys.AddLineHor(250, 450, CurY + 20, "1")
            RepSys.AddLineHor(250, 450, CurY + 40, "1")
            RepSys.AddLineHor(250, 450, CurY + 120, "1")
            RepSys.AddLineHor(250, 450, CurY + 140, "1")
            RepSys.AddLineHor(250, 450, CurY + 160, "1")
            RepSys.AddLineVer(365, CurY + 20, CurY + 180, "1")
            RepSys.AddText(255, 790, CurY, "Year To Date Totals:", "L", "4")
            RepSys.AddText(255, 790, CurY + 20, "Charges", "L", "4")
            RepSys.AddText(255, 790, CurY + 40, "Payments", "L", "4")
            RepSys.AddText(255, 790, CurY + 60, "Co-Pay", "L", "5")
            RepSys.AddText(255, 790, CurY + 80, "Credit", "L", "5")
            RepSys.AddText(255, 790, CurY + 100, "Deductible", "L", "5")
            RepSys.AddText(255, 790, CurY + 120, "Adjustments", "L", "4")
            RepSys.AddText(255, 790, CurY + 140, "Refund", "L", "4")
            RepSys.AddText(255, 790, CurY + 160, "Payments - Refund", "L", "4")

            RepSys.AddText(370, 445, CurY + 20, GetMoneyString(Params.Facilities.SumFinYTD.TotalCharge), "R", "5")
            RepSys.AddText(370, 445, CurY + 40, GetMoneyString(Params.Facilities.SumFinYTD.Paid), "R", "5")
            RepSys.AddText(370, 445, CurY + 60, GetMoneyString(Params.Facilities.SumFinYTD.PaidCredit), "R", "5")
            RepSys.AddText(370, 445, CurY + 80, GetMoneyString(Params.Facilities.SumFinYTD.PaidCredit2), "R", "5")
            RepSys.AddText(370, 445, CurY + 100, GetMoneyString(Params.Facilities.SumFinYTD.PaidDeductible), "R", "5")
            RepSys.AddText(370, 445, CurY + 120, GetMoneyString(Params.Facilities.SumFinYTD.Adjustment), "R", "5")
            RepSys.AddText(370, 445, CurY + 140, GetMoneyString(Params.Facilities.SumFinYTD.Refund), "R", "5")
            RepSys.AddText(370, 445, CurY + 160, GetMoneyString(Params.Facilities.SumFinYTD.PaidRefund), "R", "5")

            RepSys.AddRectangle(450, 620, CurY, CurY + 120, "1")
            RepSys.AddLineHor(450, 620, CurY + 20, "1")
            RepSys.AddLineHor(450, 620, CurY + 80, "1")
            RepSys.AddLineHor(450, 620, CurY + 100, "1")
            RepSys.AddLineVer(535, CurY + 20, CurY + 120, "1")
            RepSys.AddText(455, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(455, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(455, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(455, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(455, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(455, 790, CurY + 100, "Sales Tax", "L", "4")

            RepSys.AddText(540, 615, CurY + 20, GetMoneyString(Params.Facilities.SumFin.PaidPMCash), "R", "5")
            RepSys.AddText(540, 615, CurY + 40, GetMoneyString(Params.Facilities.SumFin.PaidPMCheck), "R", "5")
            RepSys.AddText(540, 615, CurY + 60, GetMoneyString(Params.Facilities.SumFin.PaidPMCreditCard), "R", "5")
            RepSys.AddText(540, 615, CurY + 80, GetMoneyString(Params.Facilities.SumFin.PaidPMAnother), "R", "5")
            RepSys.AddText(540, 615, CurY + 100, GetMoneyString(Params.Facilities.SumFin.SalesTax), "R", "5")

            ' Total A/R sits at +160 here, one row lower than on the other sums pages, so it stays
            ' level with Payments - Refund.
            RepSys.AddRectangle(450, 620, CurY + 160, CurY + 180, "1")
            RepSys.AddLineVer(535, CurY + 160, CurY + 180, "1")
            RepSys.AddText(455, 790, CurY + 160, "Total A/R", "L", "4")

            RepSys.AddText(560, 615, CurY + 160, GetMoneyString(Params.Facilities.SumFinYTD.Balance), "R", "5")
        Else
            RepSys.AddRectangle(250, 420, CurY, CurY + 120, "1")
            RepSys.AddLineHor(250, 420, CurY + 20, "1")
            RepSys.AddLineHor(250, 420, CurY + 80, "1")
            RepSys.AddLineHor(250, 420, CurY + 100, "1")
            RepSys.AddLineVer(335, CurY + 20, CurY + 120, "1")
            RepSys.AddText(255, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(255, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(255, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(255, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(255, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(255, 790, CurY + 100, "Sales Tax", "L", "4")

            RepSys.AddText(340, 415, CurY + 20, GetMoneyString(Params.Facilities.SumFin.PaidPMCash), "R", "5")
            RepSys.AddText(340, 415, CurY + 40, GetMoneyString(Params.Facilities.SumFin.PaidPMCheck), "R", "5")
            RepSys.AddText(340, 415, CurY + 60, GetMoneyString(Params.Facilities.SumFin.PaidPMCreditCard), "R", "5")
            RepSys.AddText(340, 415, CurY + 80, GetMoneyString(Params.Facilities.SumFin.PaidPMAnother), "R", "5")
            RepSys.AddText(340, 415, CurY + 100, GetMoneyString(Params.Facilities.SumFin.SalesTax), "R", "5")

            RepSys.AddRectangle(250, 420, CurY + 160, CurY + 180, "1")
            RepSys.AddLineVer(335, CurY + 160, CurY + 180, "1")
            RepSys.AddText(255, 790, CurY + 160, "Total A/R", "L", "4")

            RepSys.AddText(340, 415, CurY + 160, GetMoneyString(Params.Facilities.SumFin.Balance), "R", "5")
        End If

        ' No drawing follows this page, so the new CurY is not used further.
        CurY = CurY + 150
    End Sub

    ''' <summary>
    ''' Draws the totals block for one entity at CurY. rw is the period row and rw2 the year-to-date
    ''' row. The payment-type amounts come instead from the Fin object of whichever of Provider,
    ''' Group or Facility matches ReportSelectBy, so that argument must not be Nothing.
    ''' </summary>
    Private Sub Print_Totals(ByVal rw As DataRow, ByVal rw2 As DataRow, ByVal Provider As arProviders.drProvider, ByVal Group As arPatGroups.drPatGroup, ByVal Facility As arFacilities.drFacility)
        ' Only detail mode can trigger this, since summary mode always calls in at 130 on a fresh
        ' page. For example, 41 rows on one page leave CurY at 960, the gap makes it 970, and the
        ' block moves to a new page below a redrawn grid header, at 140.
        If CurY > 950 Then
            CurPage = CurPage + 1
            RepSys.AddPage()
            Print_PageHeader(CurPage, Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE1"), Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE2"))
            Print_TableHeader()
        End If

        ' The block spans CurY to CurY + 180. Its Co-Pay row makes it 20 taller than the combined
        ' provider and group sums pages.
        RepSys.AddRectangle(50, 250, CurY, CurY + 180, "1")
        RepSys.AddLineHor(50, 250, CurY + 20, "1")
        RepSys.AddLineHor(50, 250, CurY + 40, "1")
        RepSys.AddLineHor(50, 250, CurY + 120, "1")
        RepSys.AddLineHor(50, 250, CurY + 140, "1")
        RepSys.AddLineHor(50, 250, CurY + 160, "1")
        RepSys.AddLineVer(165, CurY + 20, CurY + 180, "1")
        RepSys.AddText(55, 790, CurY, "Totals :", "L", "4")
        RepSys.AddText(55, 790, CurY + 20, "Charges", "L", "4")
        RepSys.AddText(55, 790, CurY + 40, "Payments", "L", "4")
        RepSys.AddText(55, 790, CurY + 60, "Co-Pay", "L", "5")
        RepSys.AddText(55, 790, CurY + 80, "Credit", "L", "5")
        RepSys.AddText(55, 790, CurY + 100, "Deductible", "L", "5")
        RepSys.AddText(55, 790, CurY + 120, "Adjustments", "L", "4")
        RepSys.AddText(55, 790, CurY + 140, "Refund", "L", "4")
        RepSys.AddText(55, 790, CurY + 160, "Payments - Refund", "L", "4")

        ' rw must carry TOTALCHARG, PAID, PAIDCOPAY, PAIDCREDIT, PAIDDEDUCTIBLE, ADJUSTMENT,
        ' REFUND, PAIDREFUND and BALANCE, or the Item lookups throw.
        RepSys.AddText(170, 245, CurY + 20, GetMoneyString(rw.Item("TOTALCHARG")), "R", "5")
        RepSys.AddText(170, 245, CurY + 40, GetMoneyString(rw.Item("PAID")), "R", "5")
        RepSys.AddText(170, 245, CurY + 60, GetMoneyString(rw.Item("PAIDCOPAY")), "R", "5")
        RepSys.AddText(170, 245, CurY + 80, GetMoneyString(rw.Item("PAIDCREDIT")), "R", "5")
        RepSys.AddText(170, 245, CurY + 100, GetMoneyString(rw.Item("PAIDDEDUCTIBLE")), "R", "5")
        RepSys.AddText(170, 245, CurY + 120, GetMoneyString(rw.Item("ADJUSTMENT")), "R", "5")
        RepSys.AddText(170, 245, CurY + 140, GetMoneyString(rw.Item("REFUND")), "R", "5")
        RepSys.AddText(170, 245, CurY + 160, GetMoneyString(rw.Item("PAIDREFUND")), "R", "5")

        ' YTD layout: rw2 fills the 250–450 box and the payment-type box moves to 450–620. In the
        ' other layout rw2 is never read.
        If Params.IsIncludeYTD Then
            RepSys.AddRectangle(250, 450, CurY, CurY + 180, "1")
            RepSys.AddLineHor(250, 450, CurY + 20, "1")
            RepSys.AddLineHor(250, 450, CurY + 40, "1")
            RepSys.AddLineHor(250, 450, CurY + 120, "1")
            RepSys.AddLineHor(250, 450, CurY + 140, "1")
            RepSys.AddLineHor(250, 450, CurY + 160, "1")
            RepSys.AddLineVer(365, CurY + 20, CurY + 180, "1")
            RepSys.AddText(255, 790, CurY, "Year To Date Totals:", "L", "4")
            RepSys.AddText(255, 790, CurY + 20, "Charges", "L", "4")
            RepSys.AddText(255, 790, CurY + 40, "Payments", "L", "4")
            RepSys.AddText(255, 790, CurY + 60, "Co-Pay", "L", "5")
            RepSys.AddText(255, 790, CurY + 80, "Credit", "L", "5")
            RepSys.AddText(255, 790, CurY + 100, "Deductible", "L", "5")
            RepSys.AddText(255, 790, CurY + 120, "Adjustments", "L", "4")
            RepSys.AddText(255, 790, CurY + 140, "Refund", "L", "4")
            RepSys.AddText(255, 790, CurY + 160, "Payments - Refund", "L", "4")

            ' rw2 is read only in this branch, so its columns are needed only when IsIncludeYTD is
            ' True.
            RepSys.AddText(370, 445, CurY + 20, GetMoneyString(rw2.Item("TOTALCHARG")), "R", "5")
            RepSys.AddText(370, 445, CurY + 40, GetMoneyString(rw2.Item("PAID")), "R", "5")
            RepSys.AddText(370, 445, CurY + 60, GetMoneyString(rw2.Item("PAIDCOPAY")), "R", "5")
            RepSys.AddText(370, 445, CurY + 80, GetMoneyString(rw2.Item("PAIDCREDIT")), "R", "5")
            RepSys.AddText(370, 445, CurY + 100, GetMoneyString(rw2.Item("PAIDDEDUCTIBLE")), "R", "5")
            RepSys.AddText(370, 445, CurY + 120, GetMoneyString(rw2.Item("ADJUSTMENT")), "R", "5")
            RepSys.AddText(370, 445, CurY + 140, GetMoneyString(rw2.Item("REFUND")), "R", "5")
            RepSys.AddText(370, 445, CurY + 160, GetMoneyString(rw2.Item("PAIDREFUND")), "R", "5")

            RepSys.AddRectangle(450, 620, CurY, CurY + 120, "1")
            RepSys.AddLineHor(450, 620, CurY + 20, "1")
            RepSys.AddLineHor(450, 620, CurY + 80, "1")
            RepSys.AddLineHor(450, 620, CurY + 100, "1")
            RepSys.AddLineVer(535, CurY + 20, CurY + 120, "1")
            RepSys.AddText(455, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(455, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(455, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(455, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(455, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(455, 790, CurY + 100, "Sales Tax", "L", "4")

            ' Only the case for the current mode dereferences its argument. In PatGroups mode, for
            ' example, Provider and Facility are Nothing and are never touched.
            Select Case Params.ReportSelectBy
                Case Is = Reports.ReportSelectBy.Providers
                    RepSys.AddText(540, 615, CurY + 20, GetMoneyString(Provider.Fin.PaidPMCash), "R", "5")
                    RepSys.AddText(540, 615, CurY + 40, GetMoneyString(Provider.Fin.PaidPMCheck), "R", "5")
                    RepSys.AddText(540, 615, CurY + 60, GetMoneyString(Provider.Fin.PaidPMCreditCard), "R", "5")
                    RepSys.AddText(540, 615, CurY + 80, GetMoneyString(Provider.Fin.PaidPMAnother), "R", "5")
                    RepSys.AddText(540, 615, CurY + 100, GetMoneyString(Provider.Fin.SalesTax), "R", "5")
                Case Is = Reports.ReportSelectBy.PatGroups
                    RepSys.AddText(540, 615, CurY + 20, GetMoneyString(Group.Fin.PaidPMCash), "R", "5")
                    RepSys.AddText(540, 615, CurY + 40, GetMoneyString(Group.Fin.PaidPMCheck), "R", "5")
                    RepSys.AddText(540, 615, CurY + 60, GetMoneyString(Group.Fin.PaidPMCreditCard), "R", "5")
                    RepSys.AddText(540, 615, CurY + 80, GetMoneyString(Group.Fin.PaidPMAnother), "R", "5")
                    RepSys.AddText(540, 615, CurY + 100, GetMoneyString(Group.Fin.SalesTax), "R", "5")
                Case Else
                    RepSys.AddText(540, 615, CurY + 20, GetMoneyString(Facility.Fin.PaidPMCash), "R", "5")
                    RepSys.AddText(540, 615, CurY + 40, GetMoneyString(Facility.Fin.PaidPMCheck), "R", "5")
                    RepSys.AddText(540, 615, CurY + 60, GetMoneyString(Facility.Fin.PaidPMCreditCard), "R", "5")
                    RepSys.AddText(540, 615, CurY + 80, GetMoneyString(Facility.Fin.PaidPMAnother), "R", "5")
                    RepSys.AddText(540, 615, CurY + 100, GetMoneyString(Facility.Fin.SalesTax), "R", "5")
            End Select

            RepSys.AddRectangle(450, 620, CurY + 160, CurY + 180, "1")
            RepSys.AddLineVer(535, CurY + 160, CurY + 180, "1")
            RepSys.AddText(455, 790, CurY + 160, "Total A/R", "L", "4")
            ' Total A/R uses rw's BALANCE in both layouts, while the sums pages switch to the YTD
            ' balance.
            RepSys.AddText(560, 615, CurY + 160, GetMoneyString(rw.Item("BALANCE")), "R", "5")
        Else
            ' Without YTD, the payment-type box takes the 250–420 slot next to the period box.
            RepSys.AddRectangle(250, 420, CurY, CurY + 120, "1")
            RepSys.AddLineHor(250, 420, CurY + 20, "1")
            RepSys.AddLineHor(250, 420, CurY + 80, "1")
            RepSys.AddLineHor(250, 420, CurY + 100, "1")
            RepSys.AddLineVer(335, CurY + 20, CurY + 120, "1")
            RepSys.AddText(255, 790, CurY, "Payment Type Totals", "L", "4")
            RepSys.AddText(255, 790, CurY + 20, "Cash", "L", "4")
            RepSys.AddText(255, 790, CurY + 40, "Check", "L", "4")
            RepSys.AddText(255, 790, CurY + 60, "Credit Card", "L", "4")
            RepSys.AddText(255, 790, CurY + 80, "Other", "L", "4")
            RepSys.AddText(255, 790, CurY + 100, "Sales Tax", "L", "4")

            Select Case Params.ReportSelectBy
                Case Is = Reports.ReportSelectBy.Providers
                    RepSys.AddText(340, 415, CurY + 20, GetMoneyString(Provider.Fin.PaidPMCash), "R", "5")
                    RepSys.AddText(340, 415, CurY + 40, GetMoneyString(Provider.Fin.PaidPMCheck), "R", "5")
                    RepSys.AddText(340, 415, CurY + 60, GetMoneyString(Provider.Fin.PaidPMCreditCard), "R", "5")
                    RepSys.AddText(340, 415, CurY + 80, GetMoneyString(Provider.Fin.PaidPMAnother), "R", "5")
                    RepSys.AddText(340, 415, CurY + 100, GetMoneyString(Provider.Fin.SalesTax), "R", "5")
                Case Is = Reports.ReportSelectBy.PatGroups
                    RepSys.AddText(340, 415, CurY + 20, GetMoneyString(Group.Fin.PaidPMCash), "R", "5")
                    RepSys.AddText(340, 415, CurY + 40, GetMoneyString(Group.Fin.PaidPMCheck), "R", "5")
                    RepSys.AddText(340, 415, CurY + 60, GetMoneyString(Group.Fin.PaidPMCreditCard), "R", "5")
                    RepSys.AddText(340, 415, CurY + 80, GetMoneyString(Group.Fin.PaidPMAnother), "R", "5")
                    RepSys.AddText(340, 415, CurY + 100, GetMoneyString(Group.Fin.SalesTax), "R", "5")
                Case Else
                    RepSys.AddText(340, 415, CurY + 20, GetMoneyString(Facility.Fin.PaidPMCash), "R", "5")
                    RepSys.AddText(340, 415, CurY + 40, GetMoneyString(Facility.Fin.PaidPMCheck), "R", "5")
                    RepSys.AddText(340, 415, CurY + 60, GetMoneyString(Facility.Fin.PaidPMCreditCard), "R", "5")
                    RepSys.AddText(340, 415, CurY + 80, GetMoneyString(Facility.Fin.PaidPMAnother), "R", "5")
                    RepSys.AddText(340, 415, CurY + 100, GetMoneyString(Facility.Fin.SalesTax), "R", "5")
            End Select

            RepSys.AddRectangle(250, 420, CurY + 160, CurY + 180, "1")
            RepSys.AddLineVer(335, CurY + 160, CurY + 180, "1")
            RepSys.AddText(255, 790, CurY + 160, "Total A/R", "L", "4")

            RepSys.AddText(340, 415, CurY + 160, GetMoneyString(rw.Item("BALANCE")), "R", "5")
        End If

        ' Every caller either starts a new page next or finishes the report, so this advance does
        ' not place anything further.
        CurY = CurY + 150

    End Sub

    ''' <summary>
    ''' Draws the framed header box (y 25–100) with the page number, PrintDate, the fixed title and
    ''' two subtitles, then leaves CurY at 110 for whatever follows.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal nPage As Integer, ByVal sTitle1 As String, ByVal sTitle2 As String)
        Call RepSys.AddRectangle(50, 800, 25, 100, "1")
        Call RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")
        Call RepSys.AddText(60, 200, 75, PrintDate, "L", "3")
        Call RepSys.AddText(200, 700, 30, "Transactions", "C", "1")
        Call RepSys.AddText(200, 700, 55, sTitle1, "C", "2")
        Call RepSys.AddText(200, 700, 75, sTitle2, "C", "2")

        ' Callers rely on this reset. The grid header starts at 110, and summary totals override
        ' it to 130.
        CurY = 110
    End Sub

    ''' <summary>
    ''' Draws the 30-unit column heading row across 50–800 at CurY and moves CurY to the first
    ''' detail row, which is 140 on a fresh page.
    ''' </summary>
    Private Sub Print_TableHeader()
        Dim HH As Integer = 30

        ' Grid lines use the LnX fields, so CreateReportImage must set them before this runs;
        ' otherwise every line falls at 0.
        Call RepSys.AddRectangle(LnX1, LnX13, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX2, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX3, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX4, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX5, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX6, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX7, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX8, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX9, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX10, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX11, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX12, CurY, CurY + HH, "1")

        Call RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "File Date", "L", "4")
        Call RepSys.AddText(DnX2, DnX2 + 200, CurY + 5, "PAN", "L", "4")

        Call RepSys.AddText(DnX3, LnX4, CurY + 5, "Patient", "L", "4")

        ' Two-line headings use CurY and CurY + 11 within the 30-unit row; one-line headings sit
        ' at CurY + 5.
        Call RepSys.AddText(LnX4 + 5, LnX5 - 5, CurY, "Date of", "L", "4")
        Call RepSys.AddText(LnX4 + 5, LnX5 - 5, CurY + 11, "Service", "L", "4")

        Call RepSys.AddText(DnX5, LnX6, CurY + 5, "Transaction", "L", "4")
        Call RepSys.AddText(DnX6, LnX7 - 5, CurY + 5, "Payer", "L", "4")

        Call RepSys.AddText(DnX7, LnX8 - 5, CurY, "Total", "L", "4")
        Call RepSys.AddText(DnX7, LnX8 - 5, CurY + 11, "Charge", "L", "4")

        ' Numeric headings are right-aligned to match the right-aligned values in
        ' Print_TableDetails.
        Call RepSys.AddText(LnX8 + 5, LnX9 - 5, CurY + 5, "Units", "R", "4")

        Call RepSys.AddText(DnX9, LnX10 - 5, CurY + 5, "Paid", "R", "4")

        Call RepSys.AddText(DnX10, LnX11 - 5, CurY + 5, "Adj", "R", "4")

        Call RepSys.AddText(LnX11 + 5, LnX12 - 5, CurY + 5, "Refund", "R", "4")

        Call RepSys.AddText(LnX12 + 5, LnX13 - 5, CurY, "Balance", "R", "4")
        Call RepSys.AddText(LnX12 + 5, LnX13 - 5, CurY + 11, "Due", "R", "4")

        CurY = CurY + HH

    End Sub

    ''' <summary>
    ''' Draws one 20-unit detail row, first moving to a new page (page header plus grid header) when
    ''' CurY has passed 950. Starting at 140, rows land at 140, 160 and so on up to 940, so 41 rows
    ''' fit on a page before the break.
    ''' </summary>
    Private Sub Print_TableDetails(ByVal rw As DataRow)
        If CurY > 950 Then
            CurPage = CurPage + 1
            RepSys.AddPage()
            ' The CAPTION subtitles of the current Params.Data are repeated on continuation pages.
            Print_PageHeader(CurPage, Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE1"), Params.Data.Tables("CAPTION").Rows(0).Item("SUBTITLE2"))
            Print_TableHeader()
        End If

        Dim HH As Integer = 20

        ' Same grid lines as the heading row, so the columns line up across rows and pages.
        Call RepSys.AddRectangle(LnX1, LnX13, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX2, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX3, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX4, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX5, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX6, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX7, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX8, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX9, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX10, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX11, CurY, CurY + HH, "1")
        Call RepSys.AddLineVer(LnX12, CurY, CurY + HH, "1")

        ' With Option Strict Off, the Object values from rw convert implicitly to AddText's text
        ' argument. Only FILEDATE goes through GetDateAsString; the other fields convert directly.
        Call RepSys.AddText(DnX1, 500, CurY, GetDateAsString(rw.Item("FILEDATE")), "L", "5")
        Call RepSys.AddText(DnX2, 500, CurY, rw.Item("PAN"), "L", "5")
        Call RepSys.AddText(DnX3, 500, CurY, rw.Item("PATIENT"), "L", "5")
        ' Date of service is centered across the whole 285–340 column rather than indented by 5.
        Call RepSys.AddText(LnX4, LnX5, CurY, rw.Item("DOS"), "C", "5")
        Call RepSys.AddText(DnX5, 800, CurY, rw.Item("TRANSACTION"), "L", "5")
        Call RepSys.AddText(DnX6, 800, CurY, rw.Item("INSURANCEID"), "L", "5")

        ' Amount columns are right-aligned, 5 units inside the next grid line. Unlike the totals
        ' block, they are not passed through GetMoneyString.
        Call RepSys.AddText(LnX7, LnX8 - 5, CurY, rw.Item("TOTALCHARG"), "R", "5")
        Call RepSys.AddText(LnX8, LnX9 - 5, CurY, rw.Item("UNITS"), "R", "5")
        Call RepSys.AddText(LnX9, LnX10 - 5, CurY, rw.Item("PAID"), "R", "5")
        Call RepSys.AddText(LnX10, LnX11 - 5, CurY, rw.Item("ADJUSTMENT"), "R", "5")
        Call RepSys.AddText(LnX11, LnX12 - 5, CurY, rw.Item("REFUND"), "R", "5")
        Call RepSys.AddText(LnX12, LnX13 - 5, CurY, rw.Item("BALANCE"), "R", "5")

        CurY = CurY + HH

    End Sub

    ''' <summary>
    ''' Called once per CreateReportImage. Another call starts a new RepSys titled Transactions and
    ''' numbers pages from 1 again.
    ''' </summary>
    Private Sub Print_Init()
        RepSys = New RepSys("Transactions")
        CurPage = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Only the managed path does any work. It empties the tables of the last loaded data set
    ''' before disposing it, and it skips everything when Params.Data is Nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not Params.Data Is Nothing Then
                ' Clears the detail, YTD, period and CAPTION tables in that order. All four tables
                ' must exist, or the indexing throws before Dispose is reached.
                Params.Data.Tables(3).Clear()
                Params.Data.Tables(2).Clear()
                Params.Data.Tables(1).Clear()
                Params.Data.Tables("CAPTION").Clear()
                Params.Data.Dispose()
                Params.Data = Nothing
            End If
        End If
    End Sub

End Class
