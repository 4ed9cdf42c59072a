Imports System.IO

''' <summary>
''' Schedules: options, provider time table, holidays, booking / moving / deleting
''' appointments seen by day, week and provider, and the two schedule reports, through the
''' program's own classes and forms on the data replacement.
''' </summary>
<Collection("ZENTEVEL program")>
Public Class SchedulesTests

    Private Shared IdProv1, IdProv2, IdPatA, IdPatB As Integer
    Private Shared IsSchReady As Boolean = False

    ''' <summary>
    ''' The start fixture's data folder, a logged-in demo user with the demo mode's licence
    ''' switches (as Main sets them), two providers and two patients of this test class.
    ''' </summary>
    Private Shared Sub SchInit()
        StartFixture.Init()
        Assert.True(SC.Login("demo", "demo"))
        If IsSchReady Then Return
        LC = New License(Path.Combine(StartFixture.DataDir, "NOKEY.key"))
        Assert.True(LC.IsDemoMode)
        If LC.IsDemoMode Then LC.EnbSchedules = True
        US.SetUser(IdUser)
        US.LoadSettings()
        SH = New Schedules
        RP = New ReportParams
        IdProv1 = NewProvider("SCHA", "Alder", "Ann")
        IdProv2 = NewProvider("SCHB", "Birch", "Bob")
        IdPatA = NewPatient("Able", "Alice", "555-0101")
        IdPatB = NewPatient("Baker", "Bill", "555-0102")
        IsSchReady = True
    End Sub

    Private Shared Function NewProvider(ByVal sCode As String, ByVal sLast As String, ByVal sFirst As String) As Integer
        Dim nId As Integer = PK.GetNewId
        Dim sql As New SQL("insert into PHYS (ID,CODE,LASTNAME,FIRSTNAME,PROVIDER,ROOM) values (?,?,?,?,?,?)")
        sql.AddInteger("@ID", nId)
        sql.AddString("@CODE", sCode)
        sql.AddString("@LASTNAME", sLast)
        sql.AddString("@FIRSTNAME", sFirst)
        sql.AddBoolean("@PROVIDER", True)
        sql.AddBoolean("@ROOM", False)
        sql.Execute()
        Return nId
    End Function

    Private Shared Function NewPatient(ByVal sLast As String, ByVal sFirst As String, ByVal sPhone As String) As Integer
        Dim nId As Integer = PK.GetNewId
        Dim sql As New SQL("insert into PATIENT1 (ID,LASTNAME,FIRSTNAME,PAN) values (?,?,?,?)")
        sql.AddInteger("@ID", nId)
        sql.AddString("@LASTNAME", sLast)
        sql.AddString("@FIRSTNAME", sFirst)
        sql.AddString("@PAN", "S" & nId.ToString)
        sql.Execute()
        sql = New SQL("insert into PATIENT2 (ID,HOMEPHONE) values (?,?)")
        sql.AddInteger("@ID", nId)
        sql.AddString("@HOMEPHONE", sPhone)
        sql.Execute()
        Return nId
    End Function

    ''' <summary>
    ''' A Monday nWeeks weeks from now (Monday is a working day in the default options).
    ''' </summary>
    Private Shared Function Monday(ByVal nWeeks As Integer) As Date
        Dim d As Date = Date.Today.AddDays(7 * nWeeks)
        Do Until d.DayOfWeek = DayOfWeek.Monday
            d = d.AddDays(1)
        Loop
        Return d
    End Function

    ''' <summary>
    ''' The grid of the provider's tab, the tab selected (which fills it).
    ''' </summary>
    Private Shared Function ProviderGrid(ByVal fr As FrSchedules, ByVal sName As String) As GridSchedules
        For i As Integer = 0 To fr.TbProv.TabPages.Count - 1
            If fr.TbProv.TabPages(i).Text = sName Then
                fr.TbProv.SelectedIndex = i
                fr.LoadData()
                Return CType(fr.TbProv.TabPages(i), SchTabPage).Grid1
            End If
        Next
        Return Nothing
    End Function

    Private Shared Function Book(ByVal IdProv As Integer, ByVal dDate As Date, ByVal nFr As Integer, ByVal IdPat As Integer) As Integer
        Dim oDay As SchProvDay = SH.GetSchProvDay(IdProv, dDate, -1)
        Dim c As SchProvDay.Cell = Nothing
        For i As Integer = 0 To oDay.Count - 1
            If oDay(i).TimeFr = nFr Then c = oDay(i)
        Next
        Assert.NotNull(c)
        Dim f As New FrSchedPatEdit(oDay, c)
        f.Show()
        f.TxPAN.ID = IdPat
        f.BtOK.PerformClick()
        Assert.Equal(DialogResult.OK, f.DialogResult)
        f.Dispose()
        Return DM.GetDataFieldInt("select ID from SCHEDPAT where IDPROV=" & IdProv.ToString & " and DATE=" & DtoC(dDate) & " and SCHEDFR=" & nFr.ToString)
    End Function

    ' Options [83]: the working days and a colour label are saved to SCHEDSET and read back.
    <Fact>
    Public Sub OptionsSaved()
        SchInit()
        Dim f As New FrSchedulesOptions
        f.Show()
        f.ChIsSat.Checked = True
        f.TxColor2.Text = "Follow-up"
        f.BtSave.PerformClick()
        Dim oSH As New Schedules
        Assert.True(oSH.IsSat)
        Assert.Equal("Follow-up", oSH.Color2.Label)
        Assert.Equal(oSH.WorkTimeTo - oSH.WorkTimeFr - (oSH.BreakTo - oSH.BreakFr), oSH.WorkMinutesPerDay)
        oSH.IsSat = False
        oSH.SaveData()
        SH = New Schedules
        Assert.False(SH.IsSat)
    End Sub

    ' Provider Time table [77]: a provider's own working time and a day off are stored and shape
    ' the provider's days; the time table shows the provider.
    <Fact>
    Public Sub ProviderTimeTable()
        SchInit()
        Dim f As New FrProvTimeEdit(SH.GetProvSetup(IdProv2), "Birch, Bob")
        f.Show()
        f.ChOption2.Checked = True
        f.CmWorkFr.SetValueMunites(480)
        f.CmWorkTo.SetValueMunites(840)
        f.ChBreak1.Checked = False
        f.BtOK.PerformClick()
        Assert.Equal(DialogResult.OK, f.DialogResult)
        f.Dispose()
        Dim d As Date = Monday(3)
        Dim oDay As SchProvDay = SH.GetSchProvDay(IdProv2, d, -1)
        Assert.True(oDay.IsWorkDay)
        Assert.Equal(480, oDay(0).TimeFr)
        Assert.Equal(840, oDay(oDay.Count - 1).TimeTo)
        Assert.Equal(360, SH.GetProvTTOneDay(IdProv2, d).WorkingMinutesPerDay)
        Assert.Equal(360, DM.GetDataFieldInt("select WTMINUTES from SCHEDPROV where IDPROV=" & IdProv2.ToString))

        Dim da As rwDayAdj = SH.GetDayAdj(IdProv2, d.AddDays(1))
        da.IsDayOff = True
        da.IsDefault = False
        SH.SaveDayAdj(da)
        Assert.True(SH.GetProvTTOneDay(IdProv2, d.AddDays(1)).IsDayOff)
        Assert.Equal(0, SH.GetSchProvDay(IdProv2, d.AddDays(1), -1).Count)

        Dim ft As New FrProvidersTime
        ft.Show()
        Assert.True(ft.Grid1.arData.Count >= 2)
        ft.Close()
    End Sub

    ' The schedules' dialogs and Repeat Procedures show their fields: the frame lies
    ' behind every other control.
    <Fact>
    Public Sub DialogFrameBehindFields()
        SchInit()
        Dim oDay As SchProvDay = SH.GetSchProvDay(IdProv1, Monday(9), -1)
        Dim dvClaim As DataView = DM.GetData("select * from CLAIMS where ID=0")
        For Each f As Form In New Form() {New FrSchedPatEdit(oDay, oDay(0)), New FrProvTimeEdit(SH.GetProvSetup(IdProv1), "Alder, Ann"), _
                New FrRptSchedGetProv, New FrRptSchedGetProv2, New FrSchRepProcedure(oDay(0), dvClaim.AddNew, DM.GetData("select * from TRANSACT where ID=0"))}
            f.Show()
            Assert.Equal(f.Controls.Count - 1, f.Controls.GetChildIndex(f.Controls("SpBox1")))
            f.Dispose()
        Next
    End Sub

    ' Holiday [23]: a holiday entered in the calendar is stored, makes the day a holiday and
    ' refuses a booking.
    <Fact>
    Public Sub HolidayRefusesBooking()
        SchInit()
        Dim d As Date = Monday(5)
        Dim f As New FrHolidays
        f.Show()
        f.oCalendar.SetDate(d)
        f.TxName.Text = "Test Holiday"
        f.Close()
        Assert.Equal("Test Holiday", SH.GetHolidayName(d))
        Dim oDay As SchProvDay = SH.GetSchProvDay(IdProv1, d, -1)
        Assert.True(oDay.IsHoliday)
        Assert.False(oDay.IsWorkDay)
        Assert.Equal(0, oDay.Count)
        Assert.Contains("holiday", SH.CheckBooking(oDay, 600, 615, 0))
    End Sub

    ' Holidays, a name entered, then the same month a year on and another name: each
    ' is kept on its own date.
    <Fact>
    Public Sub HolidaysOfTheSameMonthInTwoYears()
        SchInit()
        Dim d As Date = Monday(11)
        Dim f As New FrHolidays
        f.Show()
        f.oCalendar.SetDate(d)
        f.TxName.Text = "This Year"
        f.oCalendar.SetDate(d.AddYears(1))
        f.TxName.Text = "Next Year"
        f.Close()
        Assert.Equal("This Year", SH.GetHolidayName(d))
        Assert.Equal("Next Year", SH.GetHolidayName(d.AddYears(1)))
    End Sub

    ' Schedules [82]: two appointments of two patients on one day, seen by day, week and
    ' provider; one is moved, the other deleted; a taken time is refused.
    <Fact>
    Public Sub BookViewMoveDelete()
        SchInit()
        Dim d As Date = Monday(2)
        Dim IdA As Integer = Book(IdProv1, d, 600, IdPatA)
        Dim IdB As Integer = Book(IdProv1, d, 660, IdPatB)
        Assert.True(IdA > 0 And IdB > 0)

        Dim oDay As SchProvDay = SH.GetSchProvDay(IdProv1, d, -1)
        Assert.Equal(2, oDay.AssignedPatients)
        Assert.Contains("reserved", SH.CheckBooking(oDay, 660, 675, 0))

        Dim fr As New FrSchedules
        fr.SchDate = d
        fr.Show()
        ' By day: the provider's tab holds both.
        SchedulesView = Main.SchTypes.Day
        fr.LoadData()
        Assert.Equal(2, ProviderGrid(fr, "Alder, Ann").GridCol.AssignedPatients)
        ' By week: the day's column of the provider's tab holds both.
        SchedulesView = Main.SchTypes.Week
        fr.LoadData()
        Dim g As GridSchedules = ProviderGrid(fr, "Alder, Ann")
        Assert.Equal(7, g.GridDays.Count)
        Assert.Equal(2, g.GridDays(CInt((d - SH.GetWeekStart(d)).TotalDays)).Day.AssignedPatients)
        ' By provider: one tab, the provider's column holds both.
        SchedulesView = Main.SchTypes.Providers
        fr.LoadData()
        g = CType(fr.TbProv.TabPages(0), SchTabPage).Grid1
        Dim nFound As Integer = 0
        For k As Integer = 0 To g.GridDays.Count - 1
            If g.GridDays(k).Day.IdProv = IdProv1 Then nFound = g.GridDays(k).Day.AssignedPatients
        Next
        Assert.Equal(2, nFound)
        ' The grid paints the columns of the providers.
        Using bmp As New Bitmap(g.Width, g.Height)
            g.DrawToBitmap(bmp, New Rectangle(0, 0, g.Width, g.Height))
            Assert.NotEqual(bmp.GetPixel(5, 5).ToArgb, bmp.GetPixel(5, 40).ToArgb)
        End Using
        SchedulesView = Main.SchTypes.Day
        fr.Close()

        ' Move A to 11:30.
        oDay = SH.GetSchProvDay(IdProv1, d, -1)
        Dim cA As SchProvDay.Cell = Nothing
        For i As Integer = 0 To oDay.Count - 1
            If oDay(i).Id = IdA Then cA = oDay(i) : Exit For
        Next
        Dim fe As New FrSchedPatEdit(oDay, cA)
        fe.Show()
        fe.CmTimeFr.SetValueMunites(690)
        fe.CmTimeTo.SetValueMunites(705)
        fe.BtOK.PerformClick()
        Assert.Equal(DialogResult.OK, fe.DialogResult)
        fe.Dispose()
        Assert.Equal(690, DM.GetDataFieldInt("select SCHEDFR from SCHEDPAT where ID=" & IdA.ToString))

        ' Delete B.
        SH.DeleteProvTimeCell(IdB)
        oDay = SH.GetSchProvDay(IdProv1, d, -1)
        Assert.Equal(1, oDay.AssignedPatients)
        Assert.Equal(0, DM.GetDataCount("select count(*) from SCHEDPAT where ID=" & IdB.ToString))
    End Sub

    ' Reports [1019] and [1020]: the schedules report previews the booked day, the
    ' hours/patients report counts the hours and patients.
    <Fact>
    Public Sub SchedulesReports()
        SchInit()
        Dim d As Date = Monday(6)
        Book(IdProv1, d, 540, IdPatA)
        Book(IdProv1, d, 600, IdPatB)
        StartFixture.OpenMainWindow()

        ' The printer of the reports set-up (Main.IsInstalledPrinters puts the default one there).
        SI.DefPrinterName = New Printing.PrintDocument().PrinterSettings.PrinterName
        SI.DefPrinterPage = 0

        Dim p As New RptSchedules.RptParams
        p.IsDay = True
        p.ReportFrom = d
        p.ReportTo = d
        p.DayDate = d
        p.IdProviders = New ArrayList
        p.IdProviders.Add(IdProv1)
        Dim r As New RptSchedules(p)
        r.RunReport()
        Dim IsPreview As Boolean = False
        For i As Integer = 0 To RF.Count - 1
            If TypeOf RF(i).oForm Is FrPreviewRepSys Then IsPreview = True
        Next
        Assert.True(IsPreview)

        Dim p2 As New RptSchedulesPat.RptParams
        p2.DateFr = d
        p2.DateTo = d.AddDays(6)
        p2.IdProviders.Add(IdProv1)
        Dim r2 As New RptSchedulesPat(p2)
        Assert.True(r2.CreateReportImage())
        Assert.Equal(2, r2.TotalPatients)
        Assert.Equal(30, r2.TotalBookedMinutes)
        Assert.True(r2.TotalWorkMinutes > 0)
    End Sub

    ' An appointment before the provider's hours (booked before they changed) leaves the
    ' week print's rows in place: an 11:00 appointment prints on the 11:00 row.
    <Fact>
    Public Sub WeekPrintKeepsRows()
        SchInit()
        Dim d As Date = Monday(8)
        Book(IdProv1, d, 660, IdPatA)
        Dim c As New SchProvDay.Cell(480)
        c.IdProv = IdProv1 : c.DayDate = d : c.IdPatient = IdPatB
        SH.SaveProvTimeCell(c, True)
        StartFixture.OpenMainWindow()
        SI.DefPrinterName = New Printing.PrintDocument().PrinterSettings.PrinterName
        Dim p As New RptSchedules.RptParams
        p.IsDay = False : p.IsWeek = True
        p.ReportFrom = SH.GetWeekStart(d) : p.ReportTo = p.ReportFrom.AddDays(6)
        p.IdProviders = New ArrayList From {IdProv1}
        Dim r As New RptSchedules(p)
        r.RunReport()
        Dim oRepSys As RepSys = CType(GetType(RptSchedules).GetField("RepSys", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(r), RepSys)
        Dim aTexts As New List(Of RepSysText)
        For Each oPage As RepSysPage In oRepSys.Pages
            aTexts.AddRange(oPage.Texts.Cast(Of RepSysText))
        Next
        Assert.Equal(aTexts.Find(Function(t) t.Text = GetLongTimeFromMinutes(660)).Y1, aTexts.Find(Function(t) t.Text = "Able, Alice").Y1)
    End Sub

End Class
