Public Class RptSchedules
  Implements IDisposable

  ''' <summary>
  ''' Holds the caller's choices. This class reads IsDay, IsWeek, IsLansScape, IsConsProviders,
  ''' IdProviders, ReportFrom and ReportTo; the other fields are set or declared but not read here.
  ''' </summary>
  Public Class RptParams : Implements IDisposable
    Public RepType As String
    Public ReportFrom As Date
    Public ReportTo As Date
    Public DateFr As Date                     ' date range from
    Public DateTo As Date                     ' date range to
    Public DayDate As Date
    Public IsDay As Boolean
    Public IsWeek As Boolean
    Public IdProvider As Integer
    ''' <summary>
    ''' New leaves this Nothing, so the caller must fill it before RunReport. Both the day and week
    ''' paths iterate it and cast each entry to Integer.
    ''' </summary>
    Public IdProviders As ArrayList           ' list of selected providers
    Public IsAllProviders As Boolean
    Public IsConsProviders As Boolean
    Public IsLansScape As Boolean
    ''' <summary>
    ''' Defaults to a portrait, one-day report for today. Only IdProviders has to be supplied before
    ''' use.
    ''' </summary>
    Public Sub New()
      Me.RepType = "SCHEDULES"
      Me.IsLansScape = False
      Me.ReportFrom = Date.Today
      Me.ReportTo = Date.Today
      Me.IsDay = True
      Me.IsWeek = False
      Me.IdProvider = C_ID_ALLPROVIDERS
    End Sub
#Region "IDispose"
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
      System.GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Releases nothing here. A derived class can override it to add its own cleanup.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    End Sub
#End Region
  End Class

  ' ======================================================================================
  ' ====================== Class RptSchedules Declaration ================================
  ' ======================================================================================
  Private Params As RptParams
  Private IdMonths As ArrayList
  ''' <summary>
  ''' Date text that every page header prints under the title. Each Create method sets it before the
  ''' first page is added.
  ''' </summary>
  Private sDates As String
  ''' <summary>
  ''' Print_Init assigns a new instance at the start of each layout, and every drawing call in the
  ''' class goes through it.
  ''' </summary>
  Private RepSys As RepSys
  ''' <summary>
  ''' Running page number shown in page headers. It is incremented before each AddPage or
  ''' AddPageSavePrev and never reset, so it counts pages across the whole run.
  ''' </summary>
  Private CurPage As Integer = 0
  ''' <summary>
  ''' Vertical drawing cursor. Page headers set it to 110, table headers add 30 and each schedule
  ''' row adds 20. Past 890 (750 in landscape day) a page break follows.
  ''' </summary>
  Private CurY As Integer
  ''' <summary>
  ''' Receives the loop position in the side-by-side loops. The Print_OneProviderDay*SP/LS methods
  ''' take a parameter of the same name that hides this field inside them.
  ''' </summary>
  Dim Index As Integer = 0
  ''' <summary>
  ''' Slot of the current provider within a side-by-side group. It is -1 before a group opens, then
  ''' 0 to 3 in portrait or 0 to 7 in landscape, and it goes back to -1 after the last slot.
  ''' </summary>
  Private X As Integer = -1
  ''' <summary>
  ''' Largest cell count seen so far in the current side-by-side group. It bounds the row loop of
  ''' the next column.
  ''' </summary>
  Private ColMax As Integer = 0
  ''' <summary>
  ''' Cell count of the provider printed just before in the current group, or 0 for the first. Rows
  ''' below it already have their grid lines and times drawn.
  ''' </summary>
  Private ColStop As Integer = 0
  ''' <summary>
  ''' x positions of vertical grid lines. LnX1 is the left edge, LnX10 separates start and end time,
  ''' and LnX2 opens the first data column. The right edge is LnX6 in portrait day, LnX9 in week and
  ''' LnX11 in landscape day.
  ''' </summary>
  Private LnX1 As Integer, LnX2 As Integer, LnX3 As Integer, LnX4 As Integer
  Private LnX5 As Integer, LnX6 As Integer, LnX7 As Integer, LnX8 As Integer, _
          LnX9 As Integer, LnX10 As Integer, LnX11 As Integer
  ''' <summary>
  ''' Text start positions, each set 5 units right of the matching LnX so that text clears the grid
  ''' line.
  ''' </summary>
  Private DnX1 As Integer, DnX2 As Integer, DnX3 As Integer, DnX4 As Integer, _
           DnX5 As Integer, DnX6 As Integer, DnX7 As Integer, DnX8 As Integer, _
           DnX9 As Integer, DnX10 As Integer
  ''' <summary>
  ''' The providers from Params.IdProviders that have at least one named patient on ReportFrom. Only
  ''' the day layouts use this list.
  ''' </summary>
  Private IdProvidersList As ArrayList
  ''' <summary>
  ''' Width of one side-by-side provider column, before CInt rounding.
  ''' </summary>
  Dim ColLength As Double
  ''' <summary>
  ''' True once the current page's shared header grid and time labels are drawn. Later columns on
  ''' the same page then add only their provider name.
  ''' </summary>
  Private IsTableHeaderDayPrint As Boolean = False

  ''' <summary>
  ''' Only stores the parameters; nothing is built until RunReport.
  ''' </summary>
  Public Sub New(ByVal oParams As RptParams)
    Params = oParams
  End Sub

  ''' <summary>
  ''' IsDay and IsWeek are tested independently. Each layout begins with Print_Init, which assigns a
  ''' new RepSys, and ShowReport previews whichever instance is current at the end.
  ''' </summary>
  Public Sub RunReport()
    If Me.Params.IsDay Then
      Me.IdProvidersList = New ArrayList()
      Dim Ider As Integer
      ' Filters out providers whose day has no named patient before any page is built.
      For Ider = 0 To Me.Params.IdProviders.Count - 1
        Dim idProv As Integer = CType(Me.Params.IdProviders.Item(Ider), Integer)
        If Me.CheckProviderData(idProv) Then
          Me.IdProvidersList.Add(idProv)
        End If
      Next
      ' If no provider has data, a message is shown and the run stops without a preview.
      If Me.IdProvidersList.Count = 0 Then
        MessageBox.Show("There is no providers data to print.", C_MED, _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return
      End If
      ' The landscape day layout supports only the side-by-side form; portrait supports both
      ' forms.
      If Not Me.Params.IsLansScape Then
        If Not Me.CreateReportImageDayCSP() Then Return
      Else
        If Not Me.CreateReportImageDayLS() Then Return
      End If
    End If
    ' The week report reads Params.IdProviders directly, so the CheckProviderData filter does not
    ' apply to it.
    If Me.Params.IsWeek Then
      If Not Me.CreateReportImageWeek() Then
        Return
      End If
    End If
    ' Reached only if every selected layout returned True.
    If Not Me.ShowReport() Then Return
  End Sub

  ''' <summary>
  ''' Portrait day layout. Time columns sit at 50, 120 and 190. After that it prints either one
  ''' provider per page with fixed columns, or providers side by side.
  ''' </summary>
  Private Function CreateReportImageDayCSP() As Boolean
    Dim Ider As Integer
    Dim oRow As DataRow = Nothing
    LnX1 = 50
    LnX10 = LnX1 + 70
    LnX2 = LnX10 + 70
    ' sDates must be set before the first page header reads it.
    sDates = GetDateAsString(Params.ReportFrom)
    Print_Init()
    Dim idProvider As Integer
    If Not Me.Params.IsConsProviders Then
      ' Fixed columns: patient 190 to 390, phone 390 to 490, notes 490 to 720, co-pay 720 to 800.
      LnX3 = LnX2 + 200
      LnX4 = LnX3 + 100
      LnX5 = LnX4 + 230
      LnX6 = 800
      DnX1 = LnX1 + 5
      DnX2 = LnX2 + 5
      DnX3 = LnX3 + 5
      DnX4 = LnX4 + 5
      DnX5 = LnX5 + 5
      DnX10 = LnX10 + 5

      ' Each provider starts a new page. The page header sets CurY to 110 and the table header
      ' moves it to 140 before the first row.
      For Ider = 0 To IdProvidersList.Count - 1

        idProvider = CType(IdProvidersList(Ider), Integer)
        oRow = DM.Phys.GetRowById2(idProvider)
        CurPage += 1
        Me.RepSys.AddPage()
        Print_PageHeaderDay(CurPage, oRow)
        Print_TableHeaderDay()
        Print_OneProviderDay(idProvider, oRow)
      Next
    Else
      ' At most four columns fit on a page. With 3 providers, ColLength = 610/3 ≈ 203.3 and CInt
      ' gives 203, so the lines fall at 393, 596 and 799.
      DivideLengthsCSP(If(IdProvidersList.Count < 4, IdProvidersList.Count, 4))

      ' Must run in list order, because each call advances the shared X slot and uses ColStop from
      ' the previous call.
      For Ider = 0 To IdProvidersList.Count - 1
        Index = Ider
        idProvider = CType(IdProvidersList(Ider), Integer)
        Print_OneProviderDayCSP(idProvider, Index)
      Next
    End If
    Return True
  End Function
  ''' <summary>
  ''' Landscape day layout. It exists only in the side-by-side form, with time columns at 10, 80 and
  ''' 150 and the right edge at 1000.
  ''' </summary>
  Private Function CreateReportImageDayLS() As Boolean
    Dim Ider As Integer
    Dim oRow As DataRow = Nothing
    Print_Init()
    ' Set right after Print_Init so that it applies to the fresh RepSys instance.
    RepSys.LandScape = True
    LnX1 = 10
    LnX10 = LnX1 + 70
    LnX2 = LnX10 + 70
    sDates = GetDateAsString(Params.ReportFrom)
    If Me.Params.IsConsProviders Then
      ' At most eight columns fit on a page. With eight, 850/8 = 106.25 and CInt gives 106, so the
      ' lines fall at 256, 362 and so on up to 892, and the last column runs to 1000.
      DivideLengthsLS(If(IdProvidersList.Count < 8, IdProvidersList.Count, 8))

      Dim idProvider As Integer
      For Ider = 0 To IdProvidersList.Count - 1
        Index = Ider
        idProvider = CType(IdProvidersList(Ider), Integer)
        Print_OneProviderDayLS(idProvider, Index)
      Next
    Else
      ' Returns False so that RunReport stops before the preview.
      MessageBox.Show("The landscape day report is available only with providers side by side.", C_MED, _
                      MessageBoxButtons.OK, MessageBoxIcon.Information)
      Return False
    End If
    Return True
  End Function
  ''' <summary>
  ''' Splits the 610 units from LnX2 (190) to LnX6 (800) into Frac columns. Each width is rounded
  ''' with CInt, which uses banker's rounding, so 152.5 becomes 152. For Frac = 4 the lines fall at
  ''' 342, 494 and 646, leaving 154 units for the last column. Only LnX3 to LnX5 move, so the layout
  ''' holds up to four columns. The callers pass values from 1 to 4.
  ''' </summary>
  Private Function DivideLengthsCSP(ByRef Frac As Integer) As Boolean
    ColLength = 610 / Frac
    LnX3 = LnX2 + CInt(ColLength)
    LnX4 = LnX3 + CInt(ColLength)
    LnX5 = LnX4 + CInt(ColLength)
    LnX6 = 800
    DnX1 = LnX1 + 5
    DnX2 = LnX2 + 5
    DnX3 = LnX3 + 5
    DnX4 = LnX4 + 5
    DnX5 = LnX5 + 5
    DnX10 = LnX10 + 5
  End Function

  ''' <summary>
  ''' Landscape counterpart. It splits 850 units from LnX2 (150) across up to eight columns and
  ''' fixes the right edge at 1000. For example, Frac = 2 gives 425-wide columns, so LnX3 = 575.
  ''' </summary>
  Private Function DivideLengthsLS(ByRef Frac As Integer) As Boolean
    ColLength = 850 / Frac
    LnX3 = LnX2 + CInt(ColLength)
    LnX4 = LnX3 + CInt(ColLength)
    LnX5 = LnX4 + CInt(ColLength)
    LnX6 = LnX5 + CInt(ColLength)
    LnX7 = LnX6 + CInt(ColLength)
    LnX8 = LnX7 + CInt(ColLength)
    LnX9 = LnX8 + CInt(ColLength)
    LnX11 = 1000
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
  End Function

  ''' <summary>
  ''' Week layout. A 57-wide time column runs from 50 to 107, followed by seven 99-wide day columns
  ''' whose last line is at 701; the right edge is 800.
  ''' </summary>
  Private Function CreateReportImageWeek() As Boolean
    LnX1 = 50
    LnX2 = LnX1 + 57
    LnX3 = LnX2 + 99
    LnX4 = LnX3 + 99
    LnX5 = LnX4 + 99
    LnX6 = LnX5 + 99
    LnX7 = LnX6 + 99
    LnX8 = LnX7 + 99
    LnX9 = 800
    DnX1 = LnX1 + 5
    DnX2 = LnX2 + 5
    DnX3 = LnX3 + 5
    DnX4 = LnX4 + 5
    DnX5 = LnX5 + 5
    DnX6 = LnX6 + 5
    DnX7 = LnX7 + 5
    DnX8 = LnX8 + 5
    ' The title shows ReportFrom through ReportTo. The day columns, however, are always ReportFrom
    ' and the six days after it.
    sDates = GetDateAsString(Params.ReportFrom) & " - " & GetDateAsString(Params.ReportTo)
    Print_Init()
    ' A cursor far past the page bottom forces a new page for the first provider.
    CurY = 999999


    For Ider As Integer = 0 To Params.IdProviders.Count - 1

      Dim idProvider As Integer = CType(Params.IdProviders(Ider), Integer)

      Dim oRow As DataRow = DM.Phys.GetRowById2(idProvider)

      ' Print_OneProviderWeek leaves CurY at 9999, so this test is true for every provider and
      ' each provider starts on its own page.
      If CurY > 890 Then
        CurPage += 1
        Me.RepSys.AddPage()
        Print_PageHeaderWeek(CurPage, oRow)
        Print_TableHeaderWeek()
      End If

      Print_OneProviderWeek(idProvider, oRow)

    Next

    Return True

  End Function


  ''' <summary>
  ''' Draws one 20-unit row for each schedule cell of a single provider on ReportFrom, starting at
  ''' the current CurY. Open slots get only the grid lines and times.
  ''' </summary>
  Private Sub Print_OneProviderDay(ByVal IdProv As Integer, ByVal rwProvider As DataRow)
    Dim dY As Integer = 20
    Dim SpD As SchProvDay = Main.SH.GetSchProvDay(IdProv, Me.Params.ReportFrom, -1)
    Dim Cell As SchProvDay.Cell
    Dim Ider As Integer
    Dim bFirst As Boolean = False
    ' Holds the last existing patient printed; the starting value "?" lets the first name print.
    ' Only the existing-patient branch updates it, so a new-patient cell is skipped only when its
    ' name matches that last printed existing patient.
    Dim PrevPatName As String = "?"
    For Ider = 0 To SpD.Count - 1
      Cell = SpD.Item(Ider)
      bFirst = True
      RepSys.AddRectangle(LnX1, LnX6, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX2, LnX2, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX3, LnX3, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX4, LnX4, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX5, LnX5, CurY, CurY + dY, "1")

      ' Prints the start time at the left, a dash 50 units to its right, and the end time from
      ' LnX10, converted from minutes.
      RepSys.AddText(DnX1, DnX1 + 200, CurY + 1, Cell.LsTime, "L", "5")
      RepSys.AddText(DnX1 + 50, DnX1 + 65, CurY, "-", "C", "1")
      RepSys.AddText(DnX10, DnX10 + 200, CurY + 1, Main.GetLongTimeFromMinutes(Cell.TimeTo), "L", "5")

      If Cell.IsAssigned Then
        ' Every assigned cell gets a box across the full row. The text appears only on the
        ' patient's first cell.
        RepSys.AddBox(LnX1 + 1, LnX6 - 1, CurY + 1, CurY + 19, "1")
        If Cell.IsNewPatient Then
          If PrevPatName <> Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim Then
            If Cell.IsFirstPatientCell Then
              RepSys.AddText(DnX2, DnX2 + 200, CurY + 1, Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim, "L", "5")
              RepSys.AddText(DnX3, DnX3 + 200, CurY + 1, Cell.PatPhone, "L", "5")
              RepSys.AddText(DnX4, DnX4 + 200, CurY + 1, Cell.Notes, "L", "5")
              RepSys.AddText(DnX4, LnX5 - 5, CurY + 1, "(" + Cell.ColorLabel + ")", "R", "5")
              ' New patients show this label in the co-pay column instead of an amount.
              RepSys.AddText(DnX5, LnX6 - 5, CurY + 1, "New Patient", "R", "5")
            End If
          End If
        Else
          If Cell.IsFirstPatientCell Then
            PrevPatName = Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim
            ' The co-pay is looked up for each first cell and written back into the cell. It is
            ' then formatted with two decimals, so 15 prints as 15.00.
            Cell.PatCoPay = DM.GetPatientCoPayPri(Cell.IdPatient)
            RepSys.AddText(DnX2, DnX2 + 200, CurY + 1, Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim, "L", "5")
            RepSys.AddText(DnX3, DnX3 + 200, CurY + 1, Cell.PatPhone, "L", "5")
            RepSys.AddText(DnX4, DnX4 + 200, CurY + 1, Cell.Notes, "L", "5")
            RepSys.AddText(DnX4, LnX5 - 5, CurY + 1, "(" + Cell.ColorLabel + ")", "R", "5")
            RepSys.AddText(DnX5, LnX6 - 5, CurY + 1, Cell.PatCoPay.ToString("0.00"), "R", "5")
          End If
        End If
      ElseIf Cell.IsBreak Then
        RepSys.AddText(DnX2, DnX2 + 200, CurY + 1, "***BREAK***", "L", "5")
      End If

      CurY += dY

      ' The check comes after advancing. A row drawn at 880 moves CurY to 900, which exceeds 890,
      ' so a new page with both headers is added and drawing resumes at 140.
      If CurY > 890 Then
        CurPage += 1
        RepSys.AddPage()
        Print_PageHeaderDay(CurPage, rwProvider)
        Print_TableHeaderDay()
      End If
    Next
    ' Leaves an extra 20-unit gap after the provider's last row.
    CurY += dY
  End Sub

  ''' <summary>
  ''' Lays out one provider's seven days as rows on one combined time axis. SpD supplies the time
  ''' labels and the row count, and each day column prints the cell whose index moves in step with
  ''' the row.
  ''' </summary>
  Private Sub Print_OneProviderWeek(ByVal IdProv As Integer, ByVal rwProvider As DataRow)
    Dim dY As Integer = 20
    Dim Cell As SchProvDay.Cell = Nothing
    Dim SpD1 As SchProvDay = Nothing
    Dim Indx1 As Integer
    Dim SpD2 As SchProvDay = Nothing
    Dim Indx2 As Integer
    Dim SpD3 As SchProvDay = Nothing
    Dim Indx3 As Integer
    Dim SpD4 As SchProvDay = Nothing
    Dim Indx4 As Integer
    Dim SpD5 As SchProvDay = Nothing
    Dim Indx5 As Integer
    Dim SpD6 As SchProvDay = Nothing
    Dim Indx6 As Integer
    Dim SpD7 As SchProvDay = Nothing
    Dim Indx7 As Integer
    Dim SpD As SchProvDay = Nothing
    Dim Ider As Integer
    Dim PrevPatName1 As String = "?", PrevPatName2 As String = "?", PrevPatName3 As String = "?", PrevPatName4 As String = "?", _
        PrevPatName5 As String = "?", PrevPatName6 As String = "?", PrevPatName7 As String = "?"
    Dim bFirst As Boolean = False

    SpD1 = Main.SH.GetSchProvDay(IdProv, Params.ReportFrom.AddDays(0), -1)
    SpD2 = Main.SH.GetSchProvDay(IdProv, Params.ReportFrom.AddDays(1), -1)
    SpD3 = Main.SH.GetSchProvDay(IdProv, Params.ReportFrom.AddDays(2), -1)
    SpD4 = Main.SH.GetSchProvDay(IdProv, Params.ReportFrom.AddDays(3), -1)
    SpD5 = Main.SH.GetSchProvDay(IdProv, Params.ReportFrom.AddDays(4), -1)
    SpD6 = Main.SH.GetSchProvDay(IdProv, Params.ReportFrom.AddDays(5), -1)
    SpD7 = Main.SH.GetSchProvDay(IdProv, Params.ReportFrom.AddDays(6), -1)

    ' Combines the seven days into the schedule that sets the rows of this table.
    SpD = Main.SH.GetSchProvDayTimeFrom7Days(SpD1, SpD2, SpD3, SpD4, SpD5, SpD6, SpD7)

    ' Each day's index starts at its offset and grows by one per row. A day's cell prints only
    ' while its index is between 0 and its count minus 1. For example, an offset of -2 leaves that
    ' column empty on rows 0 and 1 and prints cell 0 on row 2.
    Indx1 = Main.SH.GetDayIndexOffset(SpD, SpD1)
    Indx2 = Main.SH.GetDayIndexOffset(SpD, SpD2)
    Indx3 = Main.SH.GetDayIndexOffset(SpD, SpD3)
    Indx4 = Main.SH.GetDayIndexOffset(SpD, SpD4)
    Indx5 = Main.SH.GetDayIndexOffset(SpD, SpD5)
    Indx6 = Main.SH.GetDayIndexOffset(SpD, SpD6)
    Indx7 = Main.SH.GetDayIndexOffset(SpD, SpD7)

    For Ider = 0 To SpD.Count - 1
      Cell = SpD.Item(Ider)
      RepSys.AddRectangle(LnX1, LnX9, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX2, LnX2, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX3, LnX3, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX4, LnX4, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX5, LnX5, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX6, LnX6, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX7, LnX7, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX8, LnX8, CurY, CurY + dY, "1")


      ' The time label comes from the combined schedule. Cell is then reused for each day's own
      ' cell.
      RepSys.AddText(DnX1, LnX2, CurY + 1, Cell.LsTime, "L", "5")
      ' All seven day blocks follow the same pattern. A break prints ***BREAK*** and resets that
      ' day's previous name, so the next patient is named again. An assigned cell is always boxed
      ' but named only when the name differs from the row above in the same column.
      If Indx1 > -1 And Indx1 < SpD1.Count Then
        Cell = SpD1.Item(Indx1)
        If Cell.IsBreak Then
          RepSys.AddText(DnX2, LnX3, CurY + 1, "***BREAK***", "L", "5")
          PrevPatName1 = "?"
        ElseIf Cell.IsAssigned Then
          RepSys.AddBox(LnX2 + 1, LnX3 - 1, CurY + 1, CurY + 19, "1")
          If PrevPatName1 <> Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim Then
            PrevPatName1 = Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim
            RepSys.AddText(DnX2, LnX3, CurY + 1, Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim, "L", "5")
          End If
        End If
      End If
      If Indx2 > -1 And Indx2 < SpD2.Count Then
        Cell = SpD2.Item(Indx2)
        If Cell.IsBreak Then
          RepSys.AddText(DnX3, LnX4, CurY + 1, "***BREAK***", "L", "5")
          PrevPatName2 = "?"
        ElseIf Cell.IsAssigned Then
          RepSys.AddBox(LnX3 + 1, LnX4 - 1, CurY + 1, CurY + 19, "1")
          If PrevPatName2 <> Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim Then
            PrevPatName2 = Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim
            RepSys.AddText(DnX3, LnX4, CurY + 1, Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim, "L", "5")
          End If
        End If
      End If
      If Indx3 > -1 And Indx3 < SpD3.Count Then
        Cell = SpD3.Item(Indx3)
        If Cell.IsBreak Then
          RepSys.AddText(DnX4, LnX5, CurY + 1, "***BREAK***", "L", "5")
          PrevPatName3 = "?"
        ElseIf Cell.IsAssigned Then
          RepSys.AddBox(LnX4 + 1, LnX5 - 1, CurY + 1, CurY + 19, "1")
          If PrevPatName3 <> Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim Then
            PrevPatName3 = Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim
            RepSys.AddText(DnX4, LnX5, CurY + 1, Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim, "L", "5")
          End If
        End If

      End If
      If Indx4 > -1 And Indx4 < SpD4.Count Then
        Cell = SpD4.Item(Indx4)
        If Cell.IsBreak Then
          RepSys.AddText(DnX5, LnX6, CurY + 1, "***BREAK***", "L", "5")
          PrevPatName4 = "?"
        ElseIf Cell.IsAssigned Then
          RepSys.AddBox(LnX5 + 1, LnX6 - 1, CurY + 1, CurY + 19, "1")
          If PrevPatName4 <> Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim Then
            PrevPatName4 = Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim
            RepSys.AddText(DnX5, LnX6, CurY + 1, Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim, "L", "5")
          End If
        End If

      End If
      If Indx5 > -1 And Indx5 < SpD5.Count Then
        Cell = SpD5.Item(Indx5)
        If Cell.IsBreak Then
          RepSys.AddText(DnX6, LnX7, CurY + 1, "***BREAK***", "L", "5")
          PrevPatName5 = "?"
        ElseIf Cell.IsAssigned Then
          RepSys.AddBox(LnX6 + 1, LnX7 - 1, CurY + 1, CurY + 19, "1")
          If PrevPatName5 <> Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim Then
            PrevPatName5 = Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim
            RepSys.AddText(DnX6, LnX7, CurY + 1, Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim, "L", "5")
          End If
        End If

      End If
      If Indx6 > -1 And Indx6 < SpD6.Count Then
        Cell = SpD6.Item(Indx6)
        If Cell.IsBreak Then
          RepSys.AddText(DnX7, LnX8, CurY + 1, "***BREAK***", "L", "5")
          PrevPatName6 = "?"
        ElseIf Cell.IsAssigned Then
          RepSys.AddBox(LnX7 + 1, LnX8 - 1, CurY + 1, CurY + 19, "1")
          If PrevPatName6 <> Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim Then
            PrevPatName6 = Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim
            RepSys.AddText(DnX7, LnX8, CurY + 1, Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim, "L", "5")
          End If
        End If

      End If
      If Indx7 > -1 And Indx7 < SpD7.Count Then
        Cell = SpD7.Item(Indx7)
        If Cell.IsBreak Then
          RepSys.AddText(DnX8, LnX9, CurY + 1, "***BREAK***", "L", "5")
          PrevPatName7 = "?"
        ElseIf Cell.IsAssigned Then
          RepSys.AddBox(LnX8 + 1, LnX9 - 1, CurY + 1, CurY + 19, "1")
          If PrevPatName7 <> Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim Then
            PrevPatName7 = Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim
            RepSys.AddText(DnX8, LnX9, CurY + 1, Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim, "L", "5")
          End If
        End If
      End If

      ' Advances all seven day indexes together so each stays aligned with the current row.
      Indx1 += 1
      Indx2 += 1
      Indx3 += 1
      Indx4 += 1
      Indx5 += 1
      Indx6 += 1
      Indx7 += 1

      ' On a page break the cursor is not advanced; the new headers leave CurY at 140 for the next
      ' row.
      If CurY > 890 Then
        CurPage += 1
        Me.RepSys.AddPage()
        Print_PageHeaderWeek(CurPage, rwProvider)
        Print_TableHeaderWeek()
      Else
        CurY += dY
      End If

    Next
    ' Makes CreateReportImageWeek start the next provider on a new page.
    CurY = 9999
  End Sub

  ''' <summary>
  ''' Returns True at the first cell on ReportFrom with a nonblank patient last or first name. A
  ''' provider whose cells all have blank names returns False.
  ''' </summary>
  Private Function CheckProviderData(ByVal IdProv As Integer) As Boolean
    Dim Ret As Boolean = False
    Dim SpD As SchProvDay = Main.SH.GetSchProvDay(IdProv, Params.ReportFrom, -1)
    Dim Cell As SchProvDay.Cell
    Dim Ider As Integer
    For Ider = 0 To SpD.Count - 1
      Cell = SpD.Item(Ider)
      If Cell.PatLastName.Trim <> "" Or Cell.PatFirstName.Trim <> "" Then
        Ret = True
        Exit For
      End If
    Next
    CheckProviderData = Ret
  End Function

#Region " CSP Reports "
  ''' <summary>
  ''' Prints one provider as column X of a portrait side-by-side page. It depends on state left by
  ''' earlier calls: X, ColMax and ColStop across the group, and the RepSys page calls
  ''' (AddPageSavePrev, GoToCurrentPage, GoToPrevPage) that let later columns draw onto pages an
  ''' earlier column created.
  ''' </summary>
  Private Sub Print_OneProviderDayCSP(ByVal IdProv As Integer, ByVal Index As Integer)
    Dim dY As Integer = 20
    Dim SpD As SchProvDay
    Dim Cell As SchProvDay.Cell
    Dim Ider As Integer
    Dim bFirst As Boolean = False
    Dim PrevPatName As String = "?"
    CurY = 140
    'column index
    Dim rwProvider As DataRow = DM.Phys.GetRowById2(IdProv)
    X = X + 1
    ' X = 0 opens a group. If fewer than four providers remain, the widths are recomputed for the
    ' rest. With 6 providers, for example, the first group has four columns and the last two get
    ' 305-wide columns.
    If X = 0 Then
      If ((IdProvidersList.Count - Index)) < 4 Then
        DivideLengthsCSP(IdProvidersList.Count - Index)
      End If
      CurPage += 1
      Me.RepSys.AddPage()
      Print_PageHeaderDay(CurPage, rwProvider)
    End If
    ' Every column starts at 110 under the page header; the table header below then moves CurY to
    ' 140.
    CurY = 110
    Dim LnXX As Integer
    ' LnXX is where this column's text starts.
    Select Case X
      Case 0
        LnXX = DnX2
        ' Slot 0 is the first column on a fresh page, so the shared header grid must be drawn
        ' again.
        IsTableHeaderDayPrint = False
      Case 1
        LnXX = DnX3
      Case 2
        LnXX = DnX4
      Case 3
        LnXX = DnX5
    End Select
    Print_TableHeaderDayCSP(rwProvider, X)

    SpD = Main.SH.GetSchProvDay(IdProv, Params.ReportFrom, -1)

    ' Widens the row range to the longest schedule seen so far in the group.
    ColMax = Main.Max(SpD.Count, ColMax)
    ' Runs to ColMax inclusive. ColMax is at least SpD.Count, so index SpD.Count is always
    ' reached; there ColStop records this provider's count and the loop exits.
    For Ider = 0 To ColMax
      If (Ider < SpD.Count) Then
        Cell = SpD.Item(Ider)
        bFirst = True
        ' Grid lines and times are drawn only for rows at or past ColStop, because an earlier
        ' column in the group already drew the rows below it.
        If (Ider >= ColStop) Then
          RepSys.AddRectangle(LnX1, LnX6, CurY, CurY + dY, "1")
          RepSys.AddLine(LnX2, LnX2, CurY, CurY + dY, "1")
          RepSys.AddLine(LnX3, LnX3, CurY, CurY + dY, "1")
          RepSys.AddLine(LnX4, LnX4, CurY, CurY + dY, "1")
          RepSys.AddLine(LnX5, LnX5, CurY, CurY + dY, "1")

          RepSys.AddText(DnX1, DnX1 + 200, CurY + 1, Cell.LsTime, "L", "5")
          RepSys.AddText(DnX1 + 50, DnX1 + 65, CurY, "-", "C", "1")
          RepSys.AddText(DnX10, DnX10 + 200, CurY + 1, Main.GetLongTimeFromMinutes(Cell.TimeTo), "L", "5")
        End If

        If Cell.IsAssigned Then
          ' The box spans the full row width whatever the column, so a later column's assigned
          ' slot shades the whole row.
          RepSys.AddBox(LnX1 + 1, LnX6 - 1, CurY + 1, CurY + 19, "1")
          If Cell.IsNewPatient Then
            If PrevPatName <> Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim Then
              If Cell.IsFirstPatientCell Then
                RepSys.AddText(LnXX, LnXX + 200, CurY + 1, Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim, "L", "5")
              End If
            End If
          Else
            If Cell.IsFirstPatientCell Then
              PrevPatName = Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim
              Cell.PatCoPay = DM.GetPatientCoPayPri(Cell.IdPatient)
              RepSys.AddText(LnXX, LnXX + 200, CurY + 1, Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim, "L", "5")
            End If
          End If
        ElseIf Cell.IsBreak Then
          RepSys.AddText(LnXX, LnXX + 200, CurY + 1, "***BREAK***", "L", "5")
        End If

        ' Checked after the row is drawn, so the last row on a page sits at 900. A later column
        ' whose RepSys reports IsCurrASPrevPage as False continues on an existing page through
        ' GoToCurrentPage and redraws only its header. Otherwise a new page is added. Subtracting
        ' dY cancels the increment below, so the next row starts at 140.
        If CurY > 890 Then
          If X <> 0 And Not RepSys.IsCurrASPrevPage() Then
            RepSys.GoToCurrentPage()
            CurY = 110
            Print_TableHeaderDayCSP(rwProvider, X)
          Else
            CurPage += 1
            RepSys.AddPageSavePrev()
            Print_PageHeaderDay(CurPage, rwProvider)
            ' The new page has no shared grid header yet, so the flag is cleared to make the table
            ' header draw it.
            IsTableHeaderDayPrint = False
            Print_TableHeaderDayCSP(rwProvider, X)
          End If
          CurY -= dY
        End If
        CurY += dY
      Else
        ColStop = Ider
        Exit For
      End If
    Next
    ' After the fourth slot the group closes, so the next provider opens a new page and the row
    ' bounds start over.
    If X = 3 Then
      X = -1
      ColMax = 0
      ColStop = 0
    End If
    ' Ends on the page RepSys returns to, so the next column is not drawn after wherever this
    ' column finished.
    RepSys.GoToPrevPage()
  End Sub

  ''' <summary>
  ''' Landscape counterpart of Print_OneProviderDayCSP. It uses eight slots, LnX11 as the right edge
  ''' and a page bottom of 750 instead of 890.
  ''' </summary>
  Private Sub Print_OneProviderDayLS(ByVal IdProv As Integer, ByVal Index As Integer)
    Dim dY As Integer = 20
    Dim SpD As SchProvDay
    Dim Cell As SchProvDay.Cell
    Dim Ider As Integer
    Dim bFirst As Boolean = False
    Dim PrevPatName As String = "?"
    CurY = 140
    'column index
    Dim rwProvider As DataRow = DM.Phys.GetRowById2(IdProv)

    X = X + 1
    If X = 0 Then
      ' With 10 providers, for example, the first group has eight columns and the last two are
      ' recomputed to 850/2 = 425 units each.
      If ((IdProvidersList.Count - Index)) < 8 Then
        DivideLengthsLS(IdProvidersList.Count - Index)
      End If
      CurPage += 1
      Me.RepSys.AddPage()
      Print_PageHeaderDayLS(CurPage, rwProvider)
    End If
    CurY = 110
    Dim LnXX As Integer = 0
    Select Case X
      Case 0
        LnXX = DnX2
        IsTableHeaderDayPrint = False
      Case 1
        LnXX = DnX3
      Case 2
        LnXX = DnX4
      Case 3
        LnXX = DnX5
      Case 4
        LnXX = DnX6
      Case 5
        LnXX = DnX7
      Case 6
        LnXX = DnX8
      Case 7
        LnXX = DnX9
    End Select
    Print_TableHeaderDayLS(rwProvider, X)

    SpD = Main.SH.GetSchProvDay(IdProv, Params.ReportFrom, -1)

    ColMax = Main.Max(SpD.Count, ColMax)
    For Ider = 0 To ColMax
      If (Ider < SpD.Count) Then
        Cell = SpD.Item(Ider)
        bFirst = True
        If (Ider >= ColStop) Then
          RepSys.AddRectangle(LnX1, LnX11, CurY, CurY + dY, "1")
          RepSys.AddLine(LnX2, LnX2, CurY, CurY + dY, "1")
          RepSys.AddLine(LnX3, LnX3, CurY, CurY + dY, "1")
          RepSys.AddLine(LnX4, LnX4, CurY, CurY + dY, "1")
          RepSys.AddLine(LnX5, LnX5, CurY, CurY + dY, "1")
          RepSys.AddLine(LnX6, LnX6, CurY, CurY + dY, "1")
          RepSys.AddLine(LnX7, LnX7, CurY, CurY + dY, "1")
          RepSys.AddLine(LnX8, LnX8, CurY, CurY + dY, "1")
          RepSys.AddLine(LnX9, LnX9, CurY, CurY + dY, "1")

          RepSys.AddText(DnX1, DnX1 + 200, CurY + 1, Cell.LsTime, "L", "5")
          RepSys.AddText(DnX1 + 50, DnX1 + 65, CurY, "-", "C", "1")
          RepSys.AddText(DnX10, DnX10 + 200, CurY + 1, Main.GetLongTimeFromMinutes(Cell.TimeTo), "L", "5")
        End If

        If Cell.IsAssigned Then
          RepSys.AddBox(LnX1 + 1, LnX11 - 1, CurY + 1, CurY + 19, "1")
          If Cell.IsNewPatient Then
            If PrevPatName <> Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim Then
              If Cell.IsFirstPatientCell Then
                RepSys.AddText(LnXX, LnXX + 200, CurY + 1, Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim, "L", "5")
              End If
            End If
          Else
            If Cell.IsFirstPatientCell Then
              PrevPatName = Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim
              Cell.PatCoPay = DM.GetPatientCoPayPri(Cell.IdPatient)
              RepSys.AddText(LnXX, LnXX + 200, CurY + 1, Cell.PatLastName.Trim + ", " + Cell.PatFirstName.Trim, "L", "5")
            End If
          End If
        ElseIf Cell.IsBreak Then
          RepSys.AddText(LnXX, LnXX + 200, CurY + 1, "***BREAK***", "L", "5")
        End If

        ' Same overflow handling as the portrait version, but triggered once CurY passes 750.
        If CurY > 750 Then
          If X <> 0 And Not RepSys.IsCurrASPrevPage() Then
            RepSys.GoToCurrentPage()
            CurY = 110
            Print_TableHeaderDayLS(rwProvider, X)
          Else
            CurPage += 1
            RepSys.AddPageSavePrev()
            Print_PageHeaderDayLS(CurPage, rwProvider)
            IsTableHeaderDayPrint = False
            Print_TableHeaderDayLS(rwProvider, X)
          End If
          CurY -= dY
        End If
        CurY += dY
      Else
        ColStop = Ider
        Exit For
      End If
    Next
    ' After the eighth slot the group closes and the shared row bounds reset.
    If X = 7 Then
      X = -1
      ColMax = 0
      ColStop = 0
    End If
    RepSys.GoToPrevPage()
  End Sub
#End Region

  ''' <summary>
  ''' 30-unit header row for the one-provider-per-page layout. Co-Pay is right-aligned to match the
  ''' right-aligned amounts in the rows.
  ''' </summary>
  Private Sub Print_TableHeaderDay()
    Dim dY As Integer = 30
    RepSys.AddRectangle(LnX1, LnX6, CurY, CurY + dY, "1")
    RepSys.AddLine(LnX2, LnX2, CurY, CurY + dY, "1")
    RepSys.AddText(DnX1 + 58, DnX1 + 66, CurY + 5, "-", "C", "1")
    RepSys.AddLine(LnX3, LnX3, CurY, CurY + dY, "1")
    RepSys.AddLine(LnX4, LnX4, CurY, CurY + dY, "1")
    RepSys.AddLine(LnX5, LnX5, CurY, CurY + dY, "1")
    RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "Start Time", "L", "4")
    RepSys.AddText(DnX10, DnX10 + 200, CurY + 5, "End Time", "L", "4")
    RepSys.AddText(DnX2, DnX2 + 200, CurY + 5, "Patient", "L", "4")
    RepSys.AddText(DnX3, DnX3 + 200, CurY + 5, "Phone Number", "L", "4")
    RepSys.AddText(DnX4, DnX4 + 200, CurY + 5, "Notes", "L", "4")
    RepSys.AddText(LnX5, LnX6 - 5, CurY + 5, "Co-Pay", "R", "4")
    CurY = CurY + dY
  End Sub

#Region " CSP Reports "
  ''' <summary>
  ''' Draws the shared grid and time labels once per page, guarded by IsTableHeaderDayPrint, and
  ''' always draws the provider name in slot X. The X parameter hides the field of the same name. A
  ''' slot outside 0 to 3 writes no name but still advances CurY by 30.
  ''' </summary>
  Private Sub Print_TableHeaderDayCSP(ByVal rwProvider As DataRow, ByVal X As Integer)
    Dim Providers As String = ""
    Dim dY As Integer = 30
    If Not IsTableHeaderDayPrint Then
      RepSys.AddRectangle(LnX1, LnX6, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX2, LnX2, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX3, LnX3, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX4, LnX4, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX5, LnX5, CurY, CurY + dY, "1")
      RepSys.AddText(DnX1 + 58, DnX1 + 66, CurY + 5, "-", "C", "1")
      RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "Start Time", "L", "4")
      RepSys.AddText(DnX10, DnX10 + 200, CurY + 5, "End Time", "L", "4")
    End If

    Select Case X

      Case 0
        Providers = DM.Patient.GetFullName(rwProvider)
        RepSys.AddText(DnX2, DnX2 + 200, CurY + 5, Providers, "L", "4")
        IsTableHeaderDayPrint = True
      Case 1
        Providers = DM.Patient.GetFullName(rwProvider)
        RepSys.AddText(DnX3, DnX3 + 200, CurY + 5, Providers, "L", "4")
        IsTableHeaderDayPrint = True
      Case 2
        Providers = DM.Patient.GetFullName(rwProvider)
        RepSys.AddText(DnX4, DnX4 + 200, CurY + 5, Providers, "L", "4")
        IsTableHeaderDayPrint = True
      Case 3
        Providers = DM.Patient.GetFullName(rwProvider)
        ' The last slot's name is bounded by the right edge rather than by a fixed 200 width.
        RepSys.AddText(DnX5, LnX6 - 5, CurY + 5, Providers, "L", "4")
        IsTableHeaderDayPrint = True
    End Select
    CurY += dY
  End Sub
#End Region

#Region " LandScape Reports "
  ''' <summary>
  ''' Landscape counterpart with eight name slots and the grid extended to LnX11.
  ''' </summary>
  Private Sub Print_TableHeaderDayLS(ByVal rwProvider As DataRow, ByVal X As Integer)
    Dim Providers As String = ""
    Dim dY As Integer = 30
    If Not IsTableHeaderDayPrint Then
      RepSys.AddRectangle(LnX1, LnX11, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX2, LnX2, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX3, LnX3, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX4, LnX4, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX5, LnX5, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX6, LnX6, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX7, LnX7, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX8, LnX8, CurY, CurY + dY, "1")
      RepSys.AddLine(LnX9, LnX9, CurY, CurY + dY, "1")
      RepSys.AddText(DnX1 + 58, DnX1 + 66, CurY + 5, "-", "C", "1")
      RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "Start Time", "L", "4")
      RepSys.AddText(DnX10, DnX10 + 200, CurY + 5, "End Time", "L", "4")
    End If
    Select Case X

      Case 0
        Providers = DM.Patient.GetFullName(rwProvider)
        RepSys.AddText(DnX2, DnX2 + 200, CurY + 5, Providers, "L", "4")
        IsTableHeaderDayPrint = True
      Case 1
        Providers = DM.Patient.GetFullName(rwProvider)
        RepSys.AddText(DnX3, DnX3 + 200, CurY + 5, Providers, "L", "4")
        IsTableHeaderDayPrint = True
      Case 2
        Providers = DM.Patient.GetFullName(rwProvider)
        RepSys.AddText(DnX4, DnX4 + 200, CurY + 5, Providers, "L", "4")
        IsTableHeaderDayPrint = True
      Case 3
        Providers = DM.Patient.GetFullName(rwProvider)
        RepSys.AddText(DnX5, DnX5 + 200, CurY + 5, Providers, "L", "4")
        IsTableHeaderDayPrint = True
      Case 4
        Providers = DM.Patient.GetFullName(rwProvider)
        RepSys.AddText(DnX6, DnX6 + 200, CurY + 5, Providers, "L", "4")
        IsTableHeaderDayPrint = True
      Case 5
        Providers = DM.Patient.GetFullName(rwProvider)
        RepSys.AddText(DnX7, DnX7 + 200, CurY + 5, Providers, "L", "4")
        IsTableHeaderDayPrint = True
      Case 6
        Providers = DM.Patient.GetFullName(rwProvider)
        RepSys.AddText(DnX8, DnX8 + 200, CurY + 5, Providers, "L", "4")
        IsTableHeaderDayPrint = True
      Case 7
        Providers = DM.Patient.GetFullName(rwProvider)
        ' The last landscape slot is bounded by the right edge at LnX11.
        RepSys.AddText(DnX9, LnX11 - 5, CurY + 5, Providers, "L", "4")
        IsTableHeaderDayPrint = True
    End Select
    CurY += dY
  End Sub
#End Region


  ''' <summary>
  ''' Each day column gets its weekday name at the top and its date 11 units lower, both centered.
  ''' The name is the DayOfWeek enum name, such as Monday.
  ''' </summary>
  Private Sub Print_TableHeaderWeek()
    Dim dY As Integer = 30
    RepSys.AddRectangle(LnX1, LnX9, CurY, CurY + dY, "1")
    RepSys.AddLine(LnX2, LnX2, CurY, CurY + dY, "1")
    RepSys.AddLine(LnX3, LnX3, CurY, CurY + dY, "1")
    RepSys.AddLine(LnX4, LnX4, CurY, CurY + dY, "1")
    RepSys.AddLine(LnX5, LnX5, CurY, CurY + dY, "1")
    RepSys.AddLine(LnX6, LnX6, CurY, CurY + dY, "1")
    RepSys.AddLine(LnX7, LnX7, CurY, CurY + dY, "1")
    RepSys.AddLine(LnX8, LnX8, CurY, CurY + dY, "1")

    RepSys.AddText(DnX1, LnX2 - 5, CurY + 5, "Time", "L", "4")

    RepSys.AddText(LnX2, LnX3, CurY, Params.ReportFrom.AddDays(0).DayOfWeek.ToString, "C", "4")
    RepSys.AddText(LnX2, LnX3, CurY + 11, GetDateAsString(Params.ReportFrom.AddDays(0)), "C", "4")
    RepSys.AddText(LnX3, LnX4, CurY, Params.ReportFrom.AddDays(1).DayOfWeek.ToString, "C", "4")
    RepSys.AddText(LnX3, LnX4, CurY + 11, GetDateAsString(Params.ReportFrom.AddDays(1)), "C", "4")
    RepSys.AddText(LnX4, LnX5, CurY, Params.ReportFrom.AddDays(2).DayOfWeek.ToString, "C", "4")
    RepSys.AddText(LnX4, LnX5, CurY + 11, GetDateAsString(Params.ReportFrom.AddDays(2)), "C", "4")
    RepSys.AddText(LnX5, LnX6, CurY, Params.ReportFrom.AddDays(3).DayOfWeek.ToString, "C", "4")
    RepSys.AddText(LnX5, LnX6, CurY + 11, GetDateAsString(Params.ReportFrom.AddDays(3)), "C", "4")
    RepSys.AddText(LnX6, LnX7, CurY, Params.ReportFrom.AddDays(4).DayOfWeek.ToString, "C", "4")
    RepSys.AddText(LnX6, LnX7, CurY + 11, GetDateAsString(Params.ReportFrom.AddDays(4)), "C", "4")
    RepSys.AddText(LnX7, LnX8, CurY, Params.ReportFrom.AddDays(5).DayOfWeek.ToString, "C", "4")
    RepSys.AddText(LnX7, LnX8, CurY + 11, GetDateAsString(Params.ReportFrom.AddDays(5)), "C", "4")
    RepSys.AddText(LnX8, LnX9, CurY, Params.ReportFrom.AddDays(6).DayOfWeek.ToString, "C", "4")
    RepSys.AddText(LnX8, LnX9, CurY + 11, GetDateAsString(Params.ReportFrom.AddDays(6)), "C", "4")
    CurY += dY
  End Sub

  ''' <summary>
  ''' Always returns True once the preview call returns.
  ''' </summary>
  Private Function ShowReport() As Boolean
    Main.WaitDelete()
    RepSys.PreviewReport()
    Return True
  End Function

  ''' <summary>
  ''' Must run before any page or drawing call, since every layout draws into the instance created
  ''' here.
  ''' </summary>
  Private Sub Print_Init()
    RepSys = New RepSys("Schedules")
    ' Registers a light gray brush under key "1", the same key the rectangle, line and box calls
    ' pass.
    RepSys.SetBrush("1", New SolidBrush(Color.FromArgb(235, 235, 235)))
  End Sub

  ''' <summary>
  ''' Draws the 25 to 100 title band across LnX1 to LnX6, with text at fixed portrait positions. It
  ''' leaves CurY at 110, which every caller relies on before drawing the table header.
  ''' </summary>
  Private Sub Print_PageHeaderDay(ByVal nPage As Integer, ByVal rwProvider As DataRow)
    RepSys.AddRectangle(LnX1, LnX6, 25, 100, "1")
    RepSys.AddText(650, 790, 30, "Page: " + nPage.ToString, "R", "2")
    RepSys.AddText(60, 200, 75, Main.PrintDate(), "L", "3")
    RepSys.AddText(200, 700, 30, "Schedules", "C", "1")
    RepSys.AddText(200, 700, 55, sDates, "C", "2")
    If Me.Params.IsConsProviders Then
      ' Side-by-side pages name each provider in the column headers, so the title shows a shared
      ' label.
      RepSys.AddText(200, 700, 75, "All Provider", "C", "2")
    Else
      RepSys.AddText(200, 700, 75, DM.Patient.GetFullName(rwProvider), "C", "2")
    End If
    CurY = 110
  End Sub

  ''' <summary>
  ''' Landscape version with text positions extended toward 1000. It also leaves CurY at 110.
  ''' </summary>
  Private Sub Print_PageHeaderDayLS(ByVal nPage As Integer, ByVal rwProvider As DataRow)
    RepSys.AddRectangle(LnX1, LnX11, 25, 100, "1")
    RepSys.AddText(840, 980, 30, "Page: " + nPage.ToString, "R", "2")
    RepSys.AddText(20, 160, 75, Main.PrintDate(), "L", "3")
    RepSys.AddText(160, 900, 30, "Schedules", "C", "1")
    RepSys.AddText(160, 900, 55, sDates, "C", "2")
    If Me.Params.IsConsProviders Then
      RepSys.AddText(160, 900, 75, "All Provider", "C", "2")
    Else
      RepSys.AddText(160, 900, 75, DM.Patient.GetFullName(rwProvider), "C", "2")
    End If
    CurY = 110
  End Sub
  ''' <summary>
  ''' Uses a fixed band from 50 to 800, matching LnX1 and LnX9 of the week layout.
  ''' </summary>
  Private Sub Print_PageHeaderWeek(ByVal nPage As Integer, ByVal rwProvider As DataRow)
    RepSys.AddRectangle(50, 800, 25, 100, "1")
    RepSys.AddText(650, 790, 30, "Page: " + nPage.ToString, "R", "2")
    RepSys.AddText(60, 200, 75, Main.PrintDate(), "L", "3")
    RepSys.AddText(200, 700, 30, "Schedules", "C", "1")
    RepSys.AddText(200, 700, 55, sDates, "C", "2")
    RepSys.AddText(200, 700, 75, DM.Patient.GetFullName(rwProvider), "C", "2")
    CurY = 110
  End Sub
#Region "IDispose"
  ''' <summary>
  ''' Standard dispose pattern: it calls the overridable hook and then suppresses finalization.
  ''' </summary>
  Public Overloads Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    System.GC.SuppressFinalize(Me)
  End Sub
  ''' <summary>
  ''' Releases nothing here; a derived class can add cleanup.
  ''' </summary>
  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
  End Sub
#End Region

End Class
