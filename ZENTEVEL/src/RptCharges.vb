' Builds a paged charges report and opens it in a preview. A caller fills an RptParams, passes it
' to the constructor and calls RunReport, which sets the column positions, creates a RepSys
' document and prints one provider, patient group or facility, or every one of them followed by a
' summary section. For each entity a new RptChargesData is loaded and, on success, stored in
' Params.Data, which then supplies the page subtitles, detail rows and totals. All drawing goes
' through the shared RepSys field and the running vertical position CurY: Print_PageHeader resets
' it to 110, the other print methods advance it, and each row checks it against 950 before drawing
' to decide on a page break. Params.IsProcedures chooses between two layouts, and
' LC.EnbAnesMinutes adds a Time Units column and an extra totals line to the procedures layout.
Imports eclaims

''' <summary>
''' DesignerCategory("code") makes Visual Studio open this class in the code editor rather than a
''' component designer.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> _
Public Class RptCharges : Implements IDisposable
#Region "Class RptCharges Declarations"

  '======================================================================================================================================
  Public Class RptParams : Implements IDisposable
    ''' <summary>
    ''' The caller fills these options before constructing RptCharges. The whole object is passed to
    ''' the RptChargesData load methods, but this class itself reads only the selection mode, the
    ''' IsAll flags, IsProcedures, the four lists and Data.
    ''' </summary>
    Public RepType As String = "CHARGES"
    Public ReportFrom As Date = Date.Now
    Public ReportTo As Date = Date.Now
    ''' <summary>
    ''' Providers and PatGroups each have their own branch in CreateReportImage, and every other
    ''' value falls to the facilities branch.
    ''' </summary>
    Public ReportSelectBy As Reports.ReportSelectBy = Reports.ReportSelectBy.Providers
    Public ReportType As Reports.ReportType = Reports.ReportType.Detail
    ''' <summary>
    ''' When the IsAll flag for the chosen mode is False, only the last item of the matching list is
    ''' printed and no summary follows. When it is True, every item is printed in list order and
    ''' then the summary section.
    ''' </summary>
    Public IsAllProviders As Boolean = False
    Public IsAllPatGroups As Boolean = False
    Public IsAllFacilities As Boolean = False
    ''' <summary>
    ''' True selects a one-line detail row with unit columns and a per-procedure list beside the
    ''' totals. False selects a two-line row with diagnosis and procedure codes and a smaller totals
    ''' box holding only amount and claims.
    ''' </summary>
    Public IsProcedures As Boolean = False
    ''' <summary>
    ''' These ids default to C_ID_INVALID and are not read by the print code in this class.
    ''' </summary>
    Public IdProvider As Int32 = C_ID_INVALID
    Public IdPatGroup As Int32 = C_ID_INVALID
    Public IdFacility As Int32 = C_ID_INVALID
    Public RptTitleDates As String = ""
    ''' <summary>
    ''' The list for the chosen selection mode must not be Nothing, because CreateReportImage calls
    ''' Count or ItemLast on it directly.
    ''' </summary>
    Public Providers As arProviders = Nothing
    Public ProviderSum As arProviders = Nothing
    Public PatGroups As arPatGroups = Nothing
    Public PatGroupsSum As arPatGroups = Nothing
    Public Facilities As arFacilities
    Public FaciltySum As arFacilities
    ''' <summary>
    ''' Must be set whenever IsProcedures is True, because every totals block and summary in that
    ''' layout walks it by index.
    ''' </summary>
    Public Procedures As arProcs = Nothing
    Public IsFileDate As Boolean = US.LsIsFileDate
    ''' <summary>
    ''' Each Print_One method replaces this. Its CAPTION table supplies the subtitles, table 1 the
    ''' detail rows, and row 0 of tables 2 and 3 the totals.
    ''' </summary>
    Public Data As RptChargesData = Nothing

    '===============================================================================
    Public Sub Dispose() Implements System.IDisposable.Dispose
      ' Standard .NET dispose pattern: Dispose(True) followed by SuppressFinalize, with
      ' Dispose(Boolean) kept Overridable so subclasses can extend it.
      Dispose(True)
      System.GC.SuppressFinalize(Me)
    End Sub
    '-------------------------------------------------------------------------------
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
      End If
    End Sub
    '===============================================================================

  End Class 'RptParams

  '======================================================================================================================================
  Private Params As RptParams
  ''' <summary>
  ''' Created by Print_Init at the start of CreateReportImage, so it is Nothing before RunReport. It
  ''' receives every page, rectangle, line and text call for the report.
  ''' </summary>
  Private RepSys As RepSys
  ''' <summary>
  ''' Running page number shared by entity pages, overflow pages and summaries, so numbering
  ''' continues across entities rather than restarting. It starts at 0 and is incremented before
  ''' each AddPage, which makes the first page 1.
  ''' </summary>
  Dim CurPage As Int32 = 0
  ''' <summary>
  ''' Shared vertical position. Print_PageHeader sets it to 110 and Print_TableHeader adds 30.
  ''' Detail rows add 20 in the procedures layout or 40 in the standard one, and every page-break
  ''' check compares it with 950.
  ''' </summary>
  Dim CurY As Int32
  ''' <summary>
  ''' LnX are the x positions of the vertical grid lines, and DnX the matching text start, five to
  ''' the right of each line. LnX9, LnX10, DnX8 and DnX9 are assigned and read only in the
  ''' procedures layout.
  ''' </summary>
  Dim LnX1, LnX2, LnX3, LnX4, LnX5, LnX6, LnX7, LnX8, LnX9, LnX10 As Int32
  Dim DnX1, DnX2, DnX3, DnX4, DnX5, DnX6, DnX7, DnX8, DnX9 As Int32
#End Region	' RptCharges Declarations

#Region "Public RptCharges Methods"
  '======================================================================================================================================
  Public Sub New(ByVal oParams As RptParams)
    MyBase.New()
    ' Only stores the parameters; nothing is loaded or drawn until RunReport.
    Params = oParams
  End Sub
  ' --------------------------------------------------------------------------------------------------------------------------------------
  Public Sub RunReport()
    ' The whole document is built before the preview opens. Both helpers return True on every path
    ' here, so both always run.
    If Not CreateReportImage() Then Return
    If Not ShowReport() Then Return
  End Sub

#End Region	' Public RptCharges Methods

#Region "Private RptCharges Methods"
  '=======================================================================================================================================
  Private Function CreateReportImage() As Boolean
    ' The WaitShow here is paired with WaitDelete at the start of ShowReport, after all pages have
    ' been built.
    WaitShow()

    If Params.IsProcedures Then
      ' Procedures layout, worked: 50, 110, 185, 325, 385, 530, 595, 660, 725, 800 (for example
      ' LnX6 = 385 + 145 = 530). Time Units therefore spans 530 to 595 and Amount spans 725 to
      ' 800, and 725 is also where the totals box divider is drawn.
      LnX1 = 50 : LnX2 = LnX1 + 60 : LnX3 = LnX2 + 75 : LnX4 = LnX3 + 140 : LnX5 = LnX4 + 60 : LnX6 = LnX5 + 145 : LnX7 = LnX6 + 65 : LnX8 = LnX7 + 65 : LnX9 = LnX8 + 65 : LnX10 = 800
      DnX1 = LnX1 + 5 : DnX2 = LnX2 + 5 : DnX3 = LnX3 + 5 : DnX4 = LnX4 + 5 : DnX5 = LnX5 + 5 : DnX6 = LnX6 + 5 : DnX7 = LnX7 + 5 : DnX8 = LnX8 + 5 : DnX9 = LnX9 + 5
    Else
      ' Standard layout, worked: 50, 105, 175, 325, 385, 455, 720, 800. The wide Details column
      ' runs from 455 to 720 and Amount from 720 to 800, matching the 720 divider of the small
      ' totals box.
      LnX1 = 50 : LnX2 = LnX1 + 55 : LnX3 = LnX2 + 70 : LnX4 = LnX3 + 150 : LnX5 = LnX4 + 60 : LnX6 = LnX5 + 70 : LnX7 = LnX6 + 265 : LnX8 = 800
      DnX1 = LnX1 + 5 : DnX2 = LnX2 + 5 : DnX3 = LnX3 + 5 : DnX4 = LnX4 + 5 : DnX5 = LnX5 + 5 : DnX6 = LnX6 + 5 : DnX7 = LnX7 + 5
    End If

    ' Must run before any print method, since all of them draw through RepSys.
    Print_Init()

    Select Case Params.ReportSelectBy
      Case Reports.ReportSelectBy.Providers

        ' Each provider starts on its own page. The summary reads the CAPTION subtitle from
        ' Params.Data, so it relies on at least one provider having loaded before it.
        If Params.IsAllProviders Then

          For Idx As Int32 = 0 To (Params.Providers.Count - 1)
            Print_OneProvider(Params.Providers.Item(Idx))
          Next Idx

          Print_AllProvidersSum()

        Else
          ' Single mode prints only the last item of the list and adds no summary section.
          Print_OneProvider(Params.Providers.ItemLast)
        End If

      Case Reports.ReportSelectBy.PatGroups
        If Params.IsAllPatGroups Then

          For Idx As Int32 = 0 To (Params.PatGroups.Count - 1)
            Print_OnePatGroup(Params.PatGroups.Item(Idx))
          Next Idx

          Print_AllPatGroupsSum()

        Else
          Print_OnePatGroup(Params.PatGroups.ItemLast)
        End If

      ' Facilities and any other ReportSelectBy value take this branch.
      Case Else

      If Params.IsAllFacilities Then

        For Idx As Int32 = 0 To (Params.Facilities.Count - 1)
          Print_OneFacility(Params.Facilities.Item(Idx))
        Next Idx

        Print_AllFacilitiesSum()

      Else
        Print_OneFacility(Params.Facilities.ItemLast)
      End If

    End Select

    ' Success is reported even when some entities failed to load, because those entities are
    ' simply skipped inside the Print_One methods.
    Return True
  End Function
  '----------------------------------------------------------------------------------------------------------------------------------------
  Private Function ShowReport() As Boolean

    ' Depends on CreateReportImage having run first, since RepSys exists only after Print_Init.
    WaitDelete()
    RepSys.PreviewReport()
    Return True

  End Function

  '----------------------------------------------------------------------------------------------------------------------------------------
  Private Sub Print_OneProvider(ByVal Provider As arProviders.drProvider)
    ' Each entity gets a fresh data set, which becomes Params.Data only once it has loaded, so
    ' Params.Data holds the last entity that loaded, which the summary pages read.
    Dim Data As New RptChargesData

    ' A failed load returns before CurPage, RepSys or Params.Data change, so that provider adds no
    ' page and the previous entity's data stays in Params.Data.
    If Not Data.LoadDataProviders(Params, Provider) Then Return
    Params.Data = Data
    ' The counter is incremented before AddPage so that the header prints the number of the page
    ' being created.
    CurPage += 1
    RepSys.AddPage()
    ' Both subtitles come from row 0 of the CAPTION table. CType to String throws on a DBNull
    ' value, so both columns must be filled.
    Print_PageHeader(CurPage, CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE1"), String), CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE2"), String))
    Print_TableHeader()

    ' Each Print_TableDetails call checks CurY itself and may start a new page before drawing its
    ' row.
    For Idx As Int32 = 0 To (Params.Data.Tables(1).Rows.Count - 1)
      Dim row As DataRow = Params.Data.Tables(1).Rows(Idx)
      Print_TableDetails(row)
    Next Idx

    ' Leaves a 10-unit gap above the totals. Tables 2 and 3 must each have a row 0 even when table
    ' 1 has no rows.
    CurY += 10
    Print_Totals(Params.Data.Tables(2).Rows(0), Params.Data.Tables(3).Rows(0))

  End Sub
  '----------------------------------------------------------------------------------------------------------------------------------------
  Private Sub Print_OnePatGroup(ByVal Group As arPatGroups.drPatGroup)
    ' Same flow as Print_OneProvider, except the data comes from LoadDataPatGroups.
    Dim Data As New RptChargesData

    If Not Data.LoadDataPatGroups(Params, Group) Then Return
    Params.Data = Data
    CurPage += 1
    RepSys.AddPage()
    Print_PageHeader(CurPage, CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE1"), String), CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE2"), String))
    Print_TableHeader()
    For Idx As Int32 = 0 To (Params.Data.Tables(1).Rows.Count - 1)
      Print_TableDetails(Params.Data.Tables(1).Rows(Idx))
    Next Idx
    CurY += 10
    Print_Totals(Params.Data.Tables(2).Rows(0), Params.Data.Tables(3).Rows(0))

  End Sub
  '----------------------------------------------------------------------------------------------------------------------------------------
  Private Sub Print_OneFacility(ByVal Facility As arFacilities.drFacility)
    Dim Data As New RptChargesData

    ' Same flow again, using LoadDataFacility. A failed load skips this facility without adding a
    ' page.
    If Not Data.LoadDataFacility(Params, Facility) Then Return
    Params.Data = Data
    CurPage += 1
    RepSys.AddPage()
    Print_PageHeader(CurPage, CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE1"), String), CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE2"), String))
    Print_TableHeader()

    For Idx As Int32 = 0 To (Params.Data.Tables(1).Rows.Count - 1)
      Print_TableDetails(Params.Data.Tables(1).Rows(Idx))
    Next Idx

    CurY += 10
    Print_Totals(Params.Data.Tables(2).Rows(0), Params.Data.Tables(3).Rows(0))

  End Sub
  '----------------------------------------------------------------------------------------------------------------------------------------
  Private Sub Print_AllProvidersSum()
    ' The sum routine is called before any SumFin or per-procedure Sum value is read below, and
    ' the order must stay that way.
    Params.Providers.SumAllProviders()
    CurPage += 1
    RepSys.AddPage()
    ' Subtitle 1 comes from whichever provider loaded last, and CS_ALLPROVIDERS replaces subtitle
    ' 2.
    Print_PageHeader(CurPage, CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE1"), String), CS_ALLPROVIDERS)
    Print_TableHeader()
    ' There are no detail rows in the summary, so the boxes start 10 below the table header. On a
    ' fresh page that is 150 (110 + 30 + 10).
    CurY += 10

    ' In the procedures layout, a totals box is drawn on the right and a procedure list on the
    ' left, both starting at the same CurY.
    If Params.IsProcedures Then
      If LC.EnbAnesMinutes Then
        ' The box spans x 620 to 800 and is 100 high. Horizontal lines every 20 give five rows,
        ' and the vertical line at 725 separates the labels from the values.
        RepSys.AddRectangle(620, 800, CurY, CurY + 100, "1")
        RepSys.AddLine(620, 800, CurY + 20, CurY + 20, "1")
        RepSys.AddLine(620, 800, CurY + 40, CurY + 40, "1")
        RepSys.AddLine(620, 800, CurY + 60, CurY + 60, "1")
        RepSys.AddLine(620, 800, CurY + 80, CurY + 80, "1")
        RepSys.AddLine(725, 725, CurY, CurY + 100, "1")
        RepSys.AddText(625, 790, CurY + 2, "Totals", "L", "4")
        RepSys.AddText(625, 790, CurY + 22, "Time Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 42, "Mod Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 62, "Total Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 82, "Claims", "L", "4")
        ' Values are right-aligned between 620 and 795 using the #0.00 format, so 1234.5 prints as
        ' 1234.50 and 0.5 as 0.50. ClaimsCount uses default formatting.
        RepSys.AddText(620, 795, CurY + 2, Params.Providers.SumFin.TotalCharge.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 22, Params.Providers.SumFin.TimeUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 42, Params.Providers.SumFin.ModUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 62, Params.Providers.SumFin.TotalUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 82, Params.Providers.SumFin.ClaimsCount.ToString, "R", "5")
      Else
        ' Without the Time Units row the box is 80 high with four rows, and the divider at 725 is
        ' shortened to match.
        RepSys.AddRectangle(620, 800, CurY, CurY + 80, "1")
        RepSys.AddLine(620, 800, CurY + 20, CurY + 20, "1")
        RepSys.AddLine(620, 800, CurY + 40, CurY + 40, "1")
        RepSys.AddLine(620, 800, CurY + 60, CurY + 60, "1")
        RepSys.AddLine(725, 725, CurY, CurY + 80, "1")
        RepSys.AddText(625, 790, CurY + 2, "Totals", "L", "4")
        RepSys.AddText(625, 790, CurY + 22, "Mod Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 42, "Total Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 62, "Claims", "L", "4")
        RepSys.AddText(620, 795, CurY + 2, Params.Providers.SumFin.TotalCharge.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 22, Params.Providers.SumFin.ModUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 42, Params.Providers.SumFin.TotalUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 62, Params.Providers.SumFin.ClaimsCount.ToString, "R", "5")
      End If

      ' The procedure list header has three cells: code from 50 to 140, units from 140 to 200, and
      ' dollars from 200 to 260.
      RepSys.AddRectangle(50, 260, CurY, CurY + 20, "1")
      RepSys.AddLine(140, 140, CurY, CurY + 20, "1")
      RepSys.AddLine(200, 200, CurY, CurY + 20, "1")
      RepSys.AddText(55, 135, CurY + 2, "Procedures", "L", "4")
      RepSys.AddText(145, 195, CurY + 2, "Units", "R", "4")
      RepSys.AddText(205, 255, CurY + 2, "Dollars", "C", "4")
      CurY += 20
      ' Only procedures with IsUsedSum set get a row, and each row is 20 high.
      For Idx As Int32 = 0 To (Params.Procedures.Count - 1)
        If Params.Procedures(Idx).IsUsedSum Then
          ' A row that would start past 950 moves to a new page. That page repeats the header with
          ' CS_ALLPROVIDERS and the full table header, but not the three-cell procedure list
          ' header.
          If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(CurPage, CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE1"), String), CS_ALLPROVIDERS)
            Print_TableHeader()
          End If
          RepSys.AddRectangle(50, 260, CurY, CurY + 20, "1")
          RepSys.AddLine(140, 140, CurY, CurY + 20, "1")
          RepSys.AddLine(200, 200, CurY, CurY + 20, "1")
          RepSys.AddText(55, 135, CurY + 2, Params.Procedures(Idx).Code, "L", "5")
          RepSys.AddText(145, 195, CurY + 2, Params.Procedures(Idx).SumUnits, "R", "5")
          RepSys.AddText(205, 255, CurY + 2, Params.Procedures(Idx).SumDollars, "R", "5")
          CurY += 20
        End If
      Next Idx

    Else
      ' In the standard layout the box is two rows, 40 high, spanning 640 to 800, and shows only
      ' the total charge and claims count.
      RepSys.AddRectangle(640, 800, CurY, CurY + 40, "1")
      RepSys.AddLine(640, 800, CurY + 20, CurY + 20, "1")
      RepSys.AddLine(720, 720, CurY, CurY + 40, "1")
      RepSys.AddText(645, 790, CurY + 2, "Totals", "L", "4")
      RepSys.AddText(645, 790, CurY + 22, "Claims", "L", "4")
      RepSys.AddText(640, 795, CurY + 2, Params.Providers.SumFin.TotalCharge.ToString("#0.00"), "R", "5")
      RepSys.AddText(640, 795, CurY + 22, Params.Providers.SumFin.ClaimsCount.ToString, "R", "5")

    End If
    ' CurY follows the left-hand procedure list, not the right-hand box, so the 50 is added below
    ' wherever the list ended.
    CurY += 50
  End Sub
  '----------------------------------------------------------------------------------------------------------------------------------------
  Private Sub Print_AllPatGroupsSum()
    ' Same layout and page-break rules as the provider summary. The values come from
    ' Params.PatGroups.SumFin after SumAllPatGroups, and CS_ALLPATGROUPS is the second subtitle.
    Params.PatGroups.SumAllPatGroups()
    CurPage += 1
    RepSys.AddPage()
    Print_PageHeader(CurPage, CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE1"), String), CS_ALLPATGROUPS)
    Print_TableHeader()
    CurY += 10

    If Params.IsProcedures Then
      If LC.EnbAnesMinutes Then
        RepSys.AddRectangle(620, 800, CurY, CurY + 100, "1")
        RepSys.AddLine(620, 800, CurY + 20, CurY + 20, "1")
        RepSys.AddLine(620, 800, CurY + 40, CurY + 40, "1")
        RepSys.AddLine(620, 800, CurY + 60, CurY + 60, "1")
        RepSys.AddLine(620, 800, CurY + 80, CurY + 80, "1")
        RepSys.AddLine(725, 725, CurY, CurY + 100, "1")
        RepSys.AddText(625, 790, CurY + 2, "Totals", "L", "4")
        RepSys.AddText(625, 790, CurY + 22, "Time Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 42, "Mod Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 62, "Total Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 82, "Claims", "L", "4")
        RepSys.AddText(620, 795, CurY + 2, Params.PatGroups.SumFin.TotalCharge.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 22, Params.PatGroups.SumFin.TimeUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 42, Params.PatGroups.SumFin.ModUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 62, Params.PatGroups.SumFin.TotalUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 82, Params.PatGroups.SumFin.ClaimsCount.ToString, "R", "5")
      Else
        RepSys.AddRectangle(620, 800, CurY, CurY + 80, "1")
        RepSys.AddLine(620, 800, CurY + 20, CurY + 20, "1")
        RepSys.AddLine(620, 800, CurY + 40, CurY + 40, "1")
        RepSys.AddLine(620, 800, CurY + 60, CurY + 60, "1")
        RepSys.AddLine(725, 725, CurY, CurY + 80, "1")
        RepSys.AddText(625, 790, CurY + 2, "Totals", "L", "4")
        RepSys.AddText(625, 790, CurY + 22, "Mod Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 42, "Total Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 62, "Claims", "L", "4")
        RepSys.AddText(620, 795, CurY + 2, Params.PatGroups.SumFin.TotalCharge.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 22, Params.PatGroups.SumFin.ModUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 42, Params.PatGroups.SumFin.TotalUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 62, Params.PatGroups.SumFin.ClaimsCount.ToString, "R", "5")
      End If

      RepSys.AddRectangle(50, 260, CurY, CurY + 20, "1")
      RepSys.AddLine(140, 140, CurY, CurY + 20, "1")
      RepSys.AddLine(200, 200, CurY, CurY + 20, "1")
      RepSys.AddText(55, 135, CurY + 2, "Procedures", "L", "4")
      RepSys.AddText(145, 195, CurY + 2, "Units", "R", "4")
      RepSys.AddText(205, 255, CurY + 2, "Dollars", "C", "4")
      CurY += 20
      For Idx As Int32 = 0 To (Params.Procedures.Count - 1)
        If Params.Procedures(Idx).IsUsedSum Then
          If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(CurPage, CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE1"), String), CS_ALLPATGROUPS)
            Print_TableHeader()
          End If
          RepSys.AddRectangle(50, 260, CurY, CurY + 20, "1")
          RepSys.AddLine(140, 140, CurY, CurY + 20, "1")
          RepSys.AddLine(200, 200, CurY, CurY + 20, "1")
          RepSys.AddText(55, 135, CurY + 2, Params.Procedures(Idx).Code, "L", "5")
          RepSys.AddText(145, 195, CurY + 2, Params.Procedures(Idx).SumUnits, "R", "5")
          RepSys.AddText(205, 255, CurY + 2, Params.Procedures(Idx).SumDollars, "R", "5")
          CurY += 20
        End If
      Next Idx

    Else
      RepSys.AddRectangle(640, 800, CurY, CurY + 40, "1")
      RepSys.AddLine(640, 800, CurY + 20, CurY + 20, "1")
      RepSys.AddLine(720, 720, CurY, CurY + 40, "1")
      RepSys.AddText(645, 790, CurY + 2, "Totals", "L", "4")
      RepSys.AddText(645, 790, CurY + 22, "Claims", "L", "4")
      RepSys.AddText(640, 795, CurY + 2, Params.PatGroups.SumFin.TotalCharge.ToString("#0.00"), "R", "5")
      RepSys.AddText(640, 795, CurY + 22, Params.PatGroups.SumFin.ClaimsCount.ToString, "R", "5")

    End If
    CurY += 50
  End Sub
  '----------------------------------------------------------------------------------------------------------------------------------------
  Private Sub Print_AllFacilitiesSum()
    ' Facility version of the summary section. SumAllFacilities runs before SumFin is read, and
    ' CS_ALLFACILITIES is the second subtitle on every summary page.
    Params.Facilities.SumAllFacilities()
    CurPage += 1
    RepSys.AddPage()
    Print_PageHeader(CurPage, CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE1"), String), CS_ALLFACILITIES)
    Print_TableHeader()
    CurY += 10

    If Params.IsProcedures Then
      If LC.EnbAnesMinutes Then
        RepSys.AddRectangle(620, 800, CurY, CurY + 100, "1")
        RepSys.AddLine(620, 800, CurY + 20, CurY + 20, "1")
        RepSys.AddLine(620, 800, CurY + 40, CurY + 40, "1")
        RepSys.AddLine(620, 800, CurY + 60, CurY + 60, "1")
        RepSys.AddLine(620, 800, CurY + 80, CurY + 80, "1")
        RepSys.AddLine(725, 725, CurY, CurY + 100, "1")
        RepSys.AddText(625, 790, CurY + 2, "Totals", "L", "4")
        RepSys.AddText(625, 790, CurY + 22, "Time Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 42, "Mod Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 62, "Total Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 82, "Claims", "L", "4")
        RepSys.AddText(620, 795, CurY + 2, Params.Facilities.SumFin.TotalCharge.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 22, Params.Facilities.SumFin.TimeUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 42, Params.Facilities.SumFin.ModUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 62, Params.Facilities.SumFin.TotalUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 82, Params.Facilities.SumFin.ClaimsCount.ToString, "R", "5")
      Else
        RepSys.AddRectangle(620, 800, CurY, CurY + 80, "1")
        RepSys.AddLine(620, 800, CurY + 20, CurY + 20, "1")
        RepSys.AddLine(620, 800, CurY + 40, CurY + 40, "1")
        RepSys.AddLine(620, 800, CurY + 60, CurY + 60, "1")
        RepSys.AddLine(725, 725, CurY, CurY + 80, "1")
        RepSys.AddText(625, 790, CurY + 2, "Totals", "L", "4")
        RepSys.AddText(625, 790, CurY + 22, "Mod Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 42, "Total Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 62, "Claims", "L", "4")
        RepSys.AddText(620, 795, CurY + 2, Params.Facilities.SumFin.TotalCharge.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 22, Params.Facilities.SumFin.ModUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 42, Params.Facilities.SumFin.TotalUnits.ToString("#0.00"), "R", "5")
        RepSys.AddText(620, 795, CurY + 62, Params.Facilities.SumFin.ClaimsCount.ToString, "R", "5")
      End If

      RepSys.AddRectangle(50, 260, CurY, CurY + 20, "1")
      RepSys.AddLine(140, 140, CurY, CurY + 20, "1")
      RepSys.AddLine(200, 200, CurY, CurY + 20, "1")
      RepSys.AddText(55, 135, CurY + 2, "Procedures", "L", "4")
      RepSys.AddText(145, 195, CurY + 2, "Units", "R", "4")
      RepSys.AddText(205, 255, CurY + 2, "Dollars", "C", "4")
      CurY += 20
      For Idx As Int32 = 0 To (Params.Procedures.Count - 1)
        If Params.Procedures(Idx).IsUsedSum Then
          If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(CurPage, CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE1"), String), CS_ALLFACILITIES)
            Print_TableHeader()
          End If
          RepSys.AddRectangle(50, 260, CurY, CurY + 20, "1")
          RepSys.AddLine(140, 140, CurY, CurY + 20, "1")
          RepSys.AddLine(200, 200, CurY, CurY + 20, "1")
          RepSys.AddText(55, 135, CurY + 2, Params.Procedures(Idx).Code, "L", "5")
          RepSys.AddText(145, 195, CurY + 2, Params.Procedures(Idx).SumUnits, "R", "5")
          RepSys.AddText(205, 255, CurY + 2, Params.Procedures(Idx).SumDollars, "R", "5")
          CurY += 20
        End If
      Next Idx

    Else
      RepSys.AddRectangle(640, 800, CurY, CurY + 40, "1")
      RepSys.AddLine(640, 800, CurY + 20, CurY + 20, "1")
      RepSys.AddLine(720, 720, CurY, CurY + 40, "1")
      RepSys.AddText(645, 790, CurY + 2, "Totals", "L", "4")
      RepSys.AddText(645, 790, CurY + 22, "Claims", "L", "4")
      RepSys.AddText(640, 795, CurY + 2, Params.Facilities.SumFin.TotalCharge.ToString("#0.00"), "R", "5")
      RepSys.AddText(640, 795, CurY + 22, Params.Facilities.SumFin.ClaimsCount.ToString, "R", "5")

    End If

    CurY += 50
  End Sub

  '----------------------------------------------------------------------------------------------------------------------------------------
  Private Sub Print_Init()
    ' Each call assigns a new RepSys titled Charges to the field, so the pages built afterwards go
    ' into that new document.
    RepSys = New RepSys("Charges")
  End Sub
  '----------------------------------------------------------------------------------------------------------------------------------------
  Private Sub Print_Totals(ByVal rw As DataRow, ByVal rw2 As DataRow)

    ' Checked once before the totals block: if CurY is past 950, the whole block moves to a new
    ' page. Otherwise the block is drawn where it is, even if its 80- or 100-high box extends
    ' beyond 950.
    If CurY > 950 Then
      CurPage += 1
      RepSys.AddPage()
      Print_PageHeader(CurPage, CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE1"), String), CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE2"), String))
      Print_TableHeader()
    End If

    ' Totals come from the table-2 row as stored (AMOUNT, TIMEUNITS, MODUNITS, TOTALUNITS,
    ' CLAIMSCOUNT), cast to String without the #0.00 formatting the summaries apply. Each column
    ' must be non-null.
    If Params.IsProcedures Then
      If LC.EnbAnesMinutes Then
        RepSys.AddRectangle(620, 800, CurY, CurY + 100, "1")
        RepSys.AddLine(620, 800, CurY + 20, CurY + 20, "1")
        RepSys.AddLine(620, 800, CurY + 40, CurY + 40, "1")
        RepSys.AddLine(620, 800, CurY + 60, CurY + 60, "1")
        RepSys.AddLine(620, 800, CurY + 80, CurY + 80, "1")
        RepSys.AddLine(725, 725, CurY, CurY + 100, "1")
        RepSys.AddText(625, 790, CurY + 2, "Totals", "L", "4")
        RepSys.AddText(625, 790, CurY + 22, "Time Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 42, "Mod Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 62, "Total Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 82, "Claims", "L", "4")
        RepSys.AddText(620, 795, CurY + 2, CType(rw("AMOUNT"), String), "R", "5")
        RepSys.AddText(620, 795, CurY + 22, CType(rw("TIMEUNITS"), String), "R", "5")
        RepSys.AddText(620, 795, CurY + 42, CType(rw("MODUNITS"), String), "R", "5")
        RepSys.AddText(620, 795, CurY + 62, CType(rw("TOTALUNITS"), String), "R", "5")
        RepSys.AddText(620, 795, CurY + 82, CType(rw("CLAIMSCOUNT"), String), "R", "5")
      Else
        RepSys.AddRectangle(620, 800, CurY, CurY + 80, "1")
        RepSys.AddLine(620, 800, CurY + 20, CurY + 20, "1")
        RepSys.AddLine(620, 800, CurY + 40, CurY + 40, "1")
        RepSys.AddLine(620, 800, CurY + 60, CurY + 60, "1")
        RepSys.AddLine(725, 725, CurY, CurY + 80, "1")
        RepSys.AddText(625, 790, CurY + 2, "Totals", "L", "4")
        RepSys.AddText(625, 790, CurY + 22, "Mod Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 42, "Total Units", "L", "4")
        RepSys.AddText(625, 790, CurY + 62, "Claims", "L", "4")
        RepSys.AddText(620, 795, CurY + 2, CType(rw("AMOUNT"), String), "R", "5")
        RepSys.AddText(620, 795, CurY + 22, CType(rw("MODUNITS"), String), "R", "5")
        RepSys.AddText(620, 795, CurY + 42, CType(rw("TOTALUNITS"), String), "R", "5")
        RepSys.AddText(620, 795, CurY + 62, CType(rw("CLAIMSCOUNT"), String), "R", "5")
      End If

      ' The left-hand procedure list starts level with the top of the totals box, so the two
      ' columns are drawn side by side.
      RepSys.AddRectangle(50, 260, CurY, CurY + 20, "1")
      RepSys.AddLine(140, 140, CurY, CurY + 20, "1")
      RepSys.AddLine(200, 200, CurY, CurY + 20, "1")
      RepSys.AddText(55, 135, CurY + 2, "Procedures", "L", "4")
      RepSys.AddText(145, 195, CurY + 2, "Units", "R", "4")
      RepSys.AddText(205, 255, CurY + 2, "Dollars", "C", "4")
      CurY += 20
      For Idx As Int32 = 0 To (Params.Procedures.Count - 1)
        ' The per-entity list filters on IsUsed and prints Units and EntityDollars, while the
        ' all-entity summaries use IsUsedSum, SumUnits and SumDollars.
        If Params.Procedures(Idx).IsUsed Then
          ' Page breaks inside this list repeat both entity subtitles and the table header.
          If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(CurPage, CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE1"), String), CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE2"), String))
            Print_TableHeader()
          End If
          RepSys.AddRectangle(50, 260, CurY, CurY + 20, "1")
          RepSys.AddLine(140, 140, CurY, CurY + 20, "1")
          RepSys.AddLine(200, 200, CurY, CurY + 20, "1")
          RepSys.AddText(55, 135, CurY + 2, Params.Procedures(Idx).Code, "L", "5")
          RepSys.AddText(145, 195, CurY + 2, Params.Procedures(Idx).Units, "R", "5")
          RepSys.AddText(205, 255, CurY + 2, Params.Procedures(Idx).EntityDollars, "R", "5")
          CurY += 20
        End If
      Next Idx

    Else
      ' The standard layout shows only AMOUNT and CLAIMSCOUNT in the two-row box.
      RepSys.AddRectangle(640, 800, CurY, CurY + 40, "1")
      RepSys.AddLine(640, 800, CurY + 20, CurY + 20, "1")
      RepSys.AddLine(720, 720, CurY, CurY + 40, "1")
      RepSys.AddText(645, 790, CurY + 2, "Totals", "L", "4")
      RepSys.AddText(645, 790, CurY + 22, "Claims", "L", "4")
      RepSys.AddText(640, 795, CurY + 2, CType(rw("AMOUNT"), String), "R", "5")
      RepSys.AddText(640, 795, CurY + 22, CType(rw("CLAIMSCOUNT"), String), "R", "5")
    End If

    ' Leaves 50 below the last row drawn. The next entity or summary always calls AddPage, so it
    ' starts on a new page regardless.
    CurY += 50
  End Sub
  '----------------------------------------------------------------------------------------------------------------------------------------
  Private Sub Print_PageHeader(ByVal nPage As Int32, ByVal sStr1 As String, ByVal sStr2 As String)
    ' The header band spans 50 to 800 horizontally and 25 to 100 vertically. It holds the page
    ' number at the right, the print date at the left, and the title and two subtitles in the
    ' middle with the C alignment code.
    RepSys.AddRectangle(50, 800, 25, 100, "1")
    RepSys.AddText(650, 790, 35, "Page: " & nPage.ToString, "R", "2")
    RepSys.AddText(60, 200, 75, PrintDate, "L", "3")
    RepSys.AddText(200, 700, 30, "Charges", "C", "1")
    RepSys.AddText(200, 700, 55, sStr1, "C", "2")
    RepSys.AddText(200, 700, 75, sStr2, "C", "2")
    ' Content on every page starts at 110, ten below the header band, and every page break relies
    ' on this reset.
    CurY = 110
  End Sub
  '----------------------------------------------------------------------------------------------------------------------------------------
  Private Sub Print_TableHeader()
    ' The header row is 30 high. Two-word labels are split between CurY and CurY + 11 so they
    ' stack within that height.
    Dim hRow As Int32 = 30
    If Params.IsProcedures Then
      RepSys.AddRectangle(LnX1, LnX10, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX2, LnX2, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX3, LnX3, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX4, LnX4, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX5, LnX5, CurY, CurY + hRow, "1")
      ' With LC.EnbAnesMinutes off, the line at 530 is omitted and no Time Units label is drawn,
      ' so Primary spans 385 to 595.
      If LC.EnbAnesMinutes Then RepSys.AddLine(LnX6, LnX6, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX7, LnX7, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX8, LnX8, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX9, LnX9, CurY, CurY + hRow, "1")
      RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "File Date", "L", "4")
      RepSys.AddText(DnX2, DnX2 + 200, CurY + 5, "PAN", "L", "4")
      RepSys.AddText(DnX3, LnX4, CurY + 5, "Patient", "L", "4")
      RepSys.AddText(LnX4 + 5, LnX5 - 5, CurY, "Date of", "L", "4")
      RepSys.AddText(LnX4 + 5, LnX5 - 5, CurY + 11, "Service", "L", "4")
      RepSys.AddText(DnX5, LnX6, CurY + 5, "Primary", "L", "4")
      If LC.EnbAnesMinutes Then
        RepSys.AddText(LnX6 + 5, LnX7 - 5, CurY, "Time", "R", "4")
        RepSys.AddText(LnX6 + 5, LnX7 - 5, CurY + 11, "Units", "R", "4")
      End If
      RepSys.AddText(LnX7 + 5, LnX8 - 5, CurY, "Mod", "R", "4")
      RepSys.AddText(LnX7 + 5, LnX8 - 5, CurY + 11, "Units", "R", "4")
      RepSys.AddText(LnX8 + 5, LnX9 - 5, CurY, "Total", "R", "4")
      RepSys.AddText(LnX8 + 5, LnX9 - 5, CurY + 11, "Units", "R", "4")
      RepSys.AddText(LnX9 + 5, LnX10 - 5, CurY + 5, "Amount", "R", "4")

    Else
      ' The standard header uses eight vertical positions from 50 to 800. Details takes the wide
      ' 455 to 720 cell, and Amount sits right-aligned before 795.
      RepSys.AddRectangle(LnX1, LnX8, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX2, LnX2, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX3, LnX3, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX4, LnX4, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX5, LnX5, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX6, LnX6, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX7, LnX7, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX8, LnX8, CurY, CurY + hRow, "1")
      RepSys.AddText(DnX1, LnX2, CurY + 5, "File Date", "L", "4")
      RepSys.AddText(DnX2, LnX3, CurY + 5, "PAN", "L", "4")
      RepSys.AddText(DnX3, LnX4, CurY + 5, "Patient", "L", "4")
      RepSys.AddText(DnX4, LnX5, CurY, "Date of", "L", "4")
      RepSys.AddText(DnX4, LnX5, CurY + 11, "Service", "L", "4")
      RepSys.AddText(DnX5, LnX6, CurY + 5, "Primary", "L", "4")
      RepSys.AddText(DnX6, LnX7, CurY + 5, "Details", "L", "4")
      RepSys.AddText(DnX7, LnX8 - 5, CurY + 5, "Amount", "R", "4")

    End If

    ' Detail rows begin 30 below the start of the header, at 140 on a fresh page.
    CurY += hRow
  End Sub
  '----------------------------------------------------------------------------------------------------------------------------------------
  Private Sub Print_TableDetails(ByVal rw As DataRow)
    ' Checked before each record. From 140 on a fresh page, the procedures layout fits 20-high
    ' rows at 140, 160 … 940, which is 41 rows. The standard layout's 40-high records fit at 140,
    ' 180 … 940, which is 21 records, before a break is needed.
    If CurY > 950 Then
      CurPage += 1
      RepSys.AddPage()
      Print_PageHeader(CurPage, CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE1"), String), CType(Params.Data.Tables("CAPTION").Rows(0)("SUBTITLE2"), String))
      Print_TableHeader()
    End If
    Dim hRow As Int32 = 20
    ' The procedures layout uses one 20-high row per record. Every value except FILEDATE is cast
    ' straight to String, so a DBNull value in any of them throws.
    If Params.IsProcedures Then
      RepSys.AddRectangle(LnX1, LnX10, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX2, LnX2, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX3, LnX3, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX4, LnX4, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX5, LnX5, CurY, CurY + hRow, "1")
      If LC.EnbAnesMinutes Then RepSys.AddLine(LnX6, LnX6, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX7, LnX7, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX8, LnX8, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX9, LnX9, CurY, CurY + hRow, "1")
      ' FILEDATE must hold a Date, because the cast happens before GetDateAsString formats it.
      RepSys.AddText(DnX1, LnX2 - 5, CurY + 1, GetDateAsString(CType(rw("FILEDATE"), Date)), "L", "5")
      RepSys.AddText(DnX2, LnX3 - 5, CurY + 1, CType(rw("PAN"), String), "L", "5")
      RepSys.AddText(DnX3, LnX4 - 5, CurY + 1, CType(rw("PATIENT"), String), "L", "5")
      RepSys.AddText(DnX4, LnX5 - 5, CurY + 1, CType(rw("DOS"), String), "R", "5")
      ' Without LC.EnbAnesMinutes, the payer text extends to LnX7 − 5 = 590, taking over the space
      ' of the missing Time Units column.
      If LC.EnbAnesMinutes Then
        RepSys.AddText(DnX5, LnX6 - 5, CurY + 1, CType(rw("PAYER"), String), "L", "5")
      Else
        RepSys.AddText(DnX5, LnX7 - 5, CurY + 1, CType(rw("PAYER"), String), "L", "5")
      End If
      If LC.EnbAnesMinutes Then RepSys.AddText(DnX6, LnX7 - 5, CurY + 1, CType(rw("TIMEUNITS"), String), "R", "5")
      RepSys.AddText(DnX7, LnX8 - 5, CurY + 1, CType(rw("MODUNITS"), String), "R", "5")
      RepSys.AddText(DnX8, LnX9 - 5, CurY + 1, CType(rw("TOTALUNITS"), String), "R", "5")
      RepSys.AddText(DnX9, LnX10 - 5, CurY + 1, CType(rw("AMOUNT"), String), "R", "5")

    Else
      ' The standard layout uses two 20-high rows per record, so CurY advances 40 per record in
      ' total.
      RepSys.AddRectangle(LnX1, LnX8, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX2, LnX2, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX3, LnX3, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX4, LnX4, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX5, LnX5, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX6, LnX6, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX7, LnX7, CurY, CurY + hRow, "1")
      ' The right limits here are 500 or 800 rather than the next column line, so the text bounds
      ' go past the cell borders.
      RepSys.AddText(DnX1, 500, CurY + 1, GetDateAsString(CType(rw("FILEDATE"), Date)), "L", "5")
      RepSys.AddText(DnX2, 500, CurY + 1, CType(rw("PAN"), String), "L", "5")
      RepSys.AddText(DnX3, 500, CurY + 1, CType(rw("PATIENT"), String), "L", "5")
      RepSys.AddText(DnX4, LnX5 - 5, CurY + 1, CType(rw("DOS"), String), "R", "5")
      ' This layout prints PRICODE in the Primary column instead of PAYER. The Diag. label sits at
      ' DnX6, with DIAGS 30 units to its right.
      RepSys.AddText(DnX5, 800, CurY + 1, CType(rw("PRICODE"), String), "L", "5")
      RepSys.AddText(DnX6, 800, CurY + 1, "Diag.", "L", "4")
      RepSys.AddText(DnX6 + 30, 800, CurY + 1, CType(rw("DIAGS"), String), "L", "5")

      ' Moves to the second row of the same record without a page check, so both rows of a record
      ' always stay on one page.
      CurY += hRow
      ' The second row has lines only at LnX4 to LnX7, which merges the first three columns. It
      ' carries the place of service, facility, procedure codes and amount.
      RepSys.AddRectangle(LnX1, LnX8, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX4, LnX4, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX5, LnX5, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX6, LnX6, CurY, CurY + hRow, "1")
      RepSys.AddLine(LnX7, LnX7, CurY, CurY + hRow, "1")
      RepSys.AddText(DnX4, 800, CurY + 1, "Pos-" & CType(rw("SERVPL"), String), "L", "5")
      RepSys.AddText(DnX5, 800, CurY + 1, "Fac-" & CType(rw("FACILITY"), String), "L", "5")
      RepSys.AddText(DnX6, 800, CurY + 1, "Proc.", "L", "4")
      RepSys.AddText(DnX6 + 30, 800, CurY + 1, CType(rw("PROCS"), String), "L", "5")
      ' The amount appears only on this second row, right-aligned to 795 in the 720 to 800 cell.
      RepSys.AddText(DnX7, 795, CurY + 1, CType(rw("AMOUNT"), String), "R", "5")

    End If
    ' In the procedures layout this adds the row's 20. In the standard layout it adds the second
    ' row's 20, making 40 for the record.
    CurY += hRow

  End Sub

#End Region	' Private RptCharges Methods

  '=======================================================================================================================================
  Public Sub Dispose() Implements System.IDisposable.Dispose
    ' Same dispose pattern as RptParams; Dispose(Boolean) is Overridable so a subclass can add its
    ' own cleanup.
    Dispose(True)
    System.GC.SuppressFinalize(Me)

  End Sub
  '---------------------------------------------------------------------------------------------------------------------------------------
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
    End If

  End Sub
  '=======================================================================================================================================

End Class 'RptCharges
