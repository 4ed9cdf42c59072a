''' <summary>
''' Appointments by day, week or provider (File > Schedules, the Schedules toolbar button). Day and
''' Week views show a tab per provider, the Providers view one tab with a column per provider. A
''' double-click or Enter on a row books (or edits) an appointment, a drag in the Week or Day view
''' moves it (GridSchedules), Delete removes it.
''' </summary>
Public Class FrSchedules

    ''' <summary>
    ''' The day shown; in the Week view the week holding it.
    ''' </summary>
    Public SchDate As Date = Date.Today
    ''' <summary>
    ''' True while the month calendar is open; the grid then leaves the keys to it.
    ''' </summary>
    Public CalendarExpanded As Boolean = False
    ''' <summary>
    ''' Holds one SchTab per page of TbProv, at the same index, so CurTab can read
    ''' TbProv.SelectedIndex straight into this list. BuildTabs replaces the list and the pages
    ''' together.
    ''' </summary>
    Private Tabs As New ArrayList
    ''' <summary>
    ''' Together with TabsKey, this records the view and the provider key the tabs were last built
    ''' for. LoadData compares both and skips BuildTabs when only the date changed.
    ''' </summary>
    Private TabsView As Main.SchTypes = 0
    Private TabsKey As String = ""
    ''' <summary>
    ''' Set while BuildTabs clears and refills the pages, which changes TbProv's selection.
    ''' TbProv_SelectedIndexChanged then returns at once instead of filling a tab from a half-built
    ''' list.
    ''' </summary>
    Private IsBuilding As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        ' The wait cursor stays on until Form_Shown sets it back to the default.
        Me.Cursor = Cursors.WaitCursor
        IsUseDataSchedules = True
        IsUseDataHoliday = True
        IsUseDataProviders = True
        IsCenterOnScreen = True
        ' The view is set before IsLoaded, so the radio handlers do not load twice.
        Select Case Main.SchedulesView
            Case Main.SchTypes.Week : RbWeek.Checked = True
            Case Main.SchTypes.Providers : RbProviders.Checked = True
            ' Any stored view other than Week or Providers is stored back as Day, so
            ' Main.SchedulesView always matches the checked radio button.
            Case Else
                Main.SchedulesView = Main.SchTypes.Day
                RbDay.Checked = True
        End Select
        LoadData()
        ' IsLoaded turns true only after the first load. Until then RePos skips grid sizing and
        ' the tab and radio handlers return without loading.
        IsLoaded = True
        SetControls()
        Main.WaitDelete()
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        RePos()
        ' CurTab is Nothing when there are no providers, and then nothing gets the focus.
        Dim tab As SchTab = CurTab()
        If Not tab Is Nothing Then tab.Page.Grid1.Focus()
    End Sub

    Private Sub SetControls()
        ' Add and Delete need at least one tab plus the ENSCH edit or delete right. Print depends
        ' only on the ENREPORT right.
        BtAdd.Enabled = Tabs.Count > 0 And Main.SC.GetRight("ENSCH").CanEdit
        BtDelete.Enabled = Tabs.Count > 0 And Main.SC.GetRight("ENSCH").CanDelete
        BtPrint.Enabled = Main.SC.GetRight("ENREPORT").EnRptSch
    End Sub

#Region " Data "
    ''' <summary>
    ''' Builds the tabs for the view (again only when the view or the providers changed) and
    ''' fills the tab shown.
    ''' </summary>
    Public Sub LoadData()
        ' Providers are reloaded on every call. The key joins each Id and Name, e.g.
        ' "3.Smith;7.Jones;", so adding, removing, renaming or reordering a provider changes it.
        Main.SH.LoadProviders()
        Dim sKey As String = ""
        For i As Integer = 0 To Main.SH.Providers.Count - 1
            sKey &= Main.SH.Providers(i).Id.ToString & "." & Main.SH.Providers(i).Name & ";"
        Next
        ' Rebuild when the view or the key differs from the last build. Otherwise the existing
        ' pages are kept and only the tab shown is refilled.
        If TabsView <> Main.SchedulesView Or sKey <> TabsKey Then BuildTabs(sKey)
        ' The month name comes from Main.Months, indexed by the month number 1 to 12.
        oSmallCalendar.Text = Main.Months(SchDate.Month) & " " & SchDate.Day.ToString & ", " & SchDate.Year.ToString
        Select Case Main.SchedulesView
            Case Main.SchTypes.Week
                ' The title spans GetWeekStart(SchDate) to six days later, the same seven dates
                ' FillTab reads.
                Dim dFr As Date = Main.SH.GetWeekStart(SchDate)
                Me.Text = "Schedules - week " & GetDateAsString(dFr) & " - " & GetDateAsString(dFr.AddDays(6))
            Case Else
                Me.Text = "Schedules - " & SchDate.DayOfWeek.ToString & ", " & GetDateAsString(SchDate)
        End Select
        ' Only the selected tab is filled. Another tab is filled when it is selected, through
        ' TbProv_SelectedIndexChanged.
        FillTab(CurTab())
    End Sub

    Private Sub BuildTabs(ByVal sKey As String)
        ' The selected provider's Id is remembered before the pages are cleared, so the same
        ' provider stays selected after the rebuild. It is 0 when no tab exists, the same Id as
        ' the "All Providers" tab.
        Dim nIdProvSel As Integer = 0
        If Not CurTab() Is Nothing Then nIdProvSel = CurTab().IdProv
        IsBuilding = True
        TbProv.SuspendLayout()
        TbProv.TabPages.Clear()
        Tabs = New ArrayList
        If Main.SchedulesView = Main.SchTypes.Providers Then
            ' The Providers view gets one tab with IdProv 0, and no tab at all when there are no
            ' providers.
            If Main.SH.Providers.Count > 0 Then AddTab(New SchTab(0, "All Providers"))
        Else
            For i As Integer = 0 To Main.SH.Providers.Count - 1
                AddTab(New SchTab(Main.SH.Providers(i).Id, Main.SH.Providers(i).Name))
            Next
        End If
        ' When no new tab has the remembered Id, TbProv keeps the selection it took while the
        ' pages were added.
        For i As Integer = 0 To Tabs.Count - 1
            If CType(Tabs(i), SchTab).IdProv = nIdProvSel Then TbProv.SelectedIndex = i
        Next
        TbProv.ResumeLayout()
        IsBuilding = False
        TabsView = Main.SchedulesView
        TabsKey = sKey
        ' With no tabs CurTab is Nothing, FillTab does nothing, and this label is all that shows.
        If Tabs.Count = 0 Then LbInfo.Text = "No providers with schedules"
    End Sub

    Private Sub AddTab(ByVal tab As SchTab)
        ' Each tab owns its own page and grid. Init gives the grid the page, the SchTab and this
        ' form; GetSelected later reads the SchTab back through MyParentTbProv.
        tab.Page = New SchTabPage
        tab.Page.Text = tab.ProvName
        TbProv.TabPages.Add(tab.Page)
        tab.Page.Grid1.Init(tab.Page, tab, Me)
        Tabs.Add(tab)
    End Sub

    Private Function CurTab() As SchTab
        ' Returns Nothing while TbProv has no selection (-1), or when its index runs past Tabs.
        ' That can happen in AddTab, where the page joins TbProv before the SchTab joins Tabs.
        If TbProv.SelectedIndex < 0 Or TbProv.SelectedIndex >= Tabs.Count Then Return Nothing
        Return CType(Tabs(TbProv.SelectedIndex), SchTab)
    End Function

    ''' <summary>
    ''' Reads the tab's days from the data: the provider's day (Day), the seven days of the week
    ''' from the first day of the week in Options (Week), the day of every provider (Providers).
    ''' </summary>
    Private Sub FillTab(ByVal tab As SchTab)
        If tab Is Nothing Then Exit Sub
        Dim g As GridSchedules = tab.Page.Grid1
        ' StopRefresh and StartRefresh bracket the data change and SizeGrid, with one Invalidate
        ' after them.
        g.StopRefresh()
        Select Case Main.SchedulesView
            Case Main.SchTypes.Day
                ' The Day view keeps a single SchProvDay in tab.Day and passes -1 where the Week
                ' view passes its shared start value.
                tab.Day = Main.SH.GetSchProvDay(tab.IdProv, SchDate, -1)
                SetInfo(tab.Day)
                SizeGrid(tab)
                g.SetData(tab.Day)
            Case Main.SchTypes.Week
                Dim dFr As Date = Main.SH.GetWeekStart(SchDate)
                Dim Dates As New ArrayList
                For i As Integer = 0 To 6
                    Dates.Add(dFr.AddDays(i))
                Next
                Dim IdProvs As New ArrayList
                IdProvs.Add(tab.IdProv)
                ' nFr is computed once over all seven dates for this provider, and the same value
                ' is passed to GetSchProvDay for every day of the week.
                Dim nFr As Integer = Main.SH.GetMinWorkTimeFr(IdProvs, Dates)
                tab.Days = New arSchProvDays
                For i As Integer = 0 To 6
                    tab.Days.AddDay(Main.SH.GetSchProvDay(tab.IdProv, CDate(Dates(i)), nFr))
                Next
                LbInfo.Text = tab.ProvName
                SizeGrid(tab)
                g.SetData(tab.Days)
            Case Main.SchTypes.Providers
                ' Each provider's SchProvDay for SchDate becomes one column of the single tab.
                Dim oSchDay As SchDay = Main.SH.GetSchDay(SchDate)
                tab.Days = New arSchProvDays
                For i As Integer = 0 To oSchDay.Count - 1
                    tab.Days.AddDay(oSchDay(i))
                Next
                ' An empty name means SchDate is no holiday.
                If Main.SH.GetHolidayName(SchDate) <> "" Then
                    LbInfo.Text = "Holiday: " & Main.SH.GetHolidayName(SchDate)
                Else
                    LbInfo.Text = ""
                End If
                SizeGrid(tab)
                g.SetData(tab.Days)
        End Select
        g.StartRefresh()
        g.Invalidate()
    End Sub

    Private Sub SetInfo(ByVal d As SchProvDay)
        ' A holiday that is still a work day shows its work time and patient count like any other
        ' work day. Only a holiday that is not a work day shows the holiday name.
        If d.IsHoliday AndAlso Not d.IsWorkDay Then
            LbInfo.Text = "Holiday: " & Main.SH.GetHolidayName(d.DayDate)
        ElseIf Not d.IsWorkDay Then
            LbInfo.Text = d.RptWorkTime
        Else
            LbInfo.Text = d.RptWorkTime & "   Patients: " & d.AssignedPatients.ToString
        End If
    End Sub

    Private Sub SizeGrid(ByVal tab As SchTab)
        Dim g As GridSchedules = tab.Page.Grid1
        ' The grid fills the tab page less 18 px of width and 36 px of height. The minimums of 100
        ' by 60 keep a very small form from giving a zero or negative size.
        Dim nW As Integer = TbProv.ClientSize.Width - 18
        Dim nH As Integer = TbProv.ClientSize.Height - 36
        If nW < 100 Then nW = 100
        If nH < 60 Then nH = 60
        g.SetBounds(4, 4, nW, nH)
        If Main.SchedulesView = Main.SchTypes.Day Then
            ' Row count: the Day view takes 2 px off the height, the other views 27 px. Example:
            ' nH 400 and GridRowHeight 20 give Int(398/20) = 19 rows in Day and Int(373/20) = 18
            ' otherwise.
            g.GridHeightRows = Int((nH - 2) / g.GridRowHeight)
        Else
            g.GridHeightRows = Int((nH - 27) / g.GridRowHeight)
        End If
        g.RePos()
    End Sub

    Public Overrides Sub ReLoadData()
        ' IsLoaded stays False during the reload, so the radio and tab handlers raised by LoadData
        ' return at once. RePos also skips the grid meanwhile.
        IsLoaded = False
        LoadData()
        SetControls()
        IsLoaded = True
    End Sub

    Public Overrides Sub RePos()
        ' Form_Resize can call this while InitializeComponent is still setting the form's size,
        ' before TbProv exists.
        If TbProv Is Nothing Then Exit Sub
        ' Y is the top of the bottom button row. TbProv runs from y 42 down to Y - 5, since 42 +
        ' (Y - 47) = Y - 5.
        Dim Y As Integer = Me.ClientSize.Height - BtClose.Height - 5
        SpBox1.Width = Me.ClientSize.Width - 10
        TbProv.SetBounds(5, 42, Me.ClientSize.Width - 10, Y - 47)
        BtClose.SetBounds(Me.ClientSize.Width - BtClose.Width - 5, Y, BtClose.Width, BtClose.Height)
        ' Buttons are placed right to left, each from the Left of the one placed before, so this
        ' order is required. The gap is 15 px before Close and 5 px between the others.
        BtPrint.SetBounds(BtClose.Left - BtPrint.Width - 15, Y, BtPrint.Width, BtPrint.Height)
        BtDelete.SetBounds(BtPrint.Left - BtDelete.Width - 5, Y, BtDelete.Width, BtDelete.Height)
        BtAdd.SetBounds(BtDelete.Left - BtAdd.Width - 5, Y, BtAdd.Width, BtAdd.Height)
        Dim tab As SchTab = CurTab()
        ' Before IsLoaded the grid is left unsized; FillTab sizes it during the first load.
        If Not tab Is Nothing AndAlso IsLoaded Then
            SizeGrid(tab)
            tab.Page.Grid1.Invalidate()
        End If
    End Sub
#End Region

#Region " Grid calls "
    ''' <summary>
    ''' The day and cell selected in the grid, Nothing when no row is selected.
    ''' </summary>
    Private Function GetSelected(ByVal g As GridSchedules, ByRef oDay As SchProvDay) As SchProvDay.Cell
        ' The Day view has one day, g.GridCol. The other views take the day in the tab's selected
        ' column of g.GridDays; a column outside GridDays leaves oDay Nothing.
        Dim tab As SchTab = g.MyParentTbProv
        oDay = Nothing
        If Main.SchedulesView = Main.SchTypes.Day Then
            oDay = g.GridCol
        ElseIf Not g.GridDays Is Nothing AndAlso tab.GridSelectedColumn >= 0 AndAlso tab.GridSelectedColumn < g.GridDays.Count Then
            oDay = g.GridDays.Item(tab.GridSelectedColumn).Day
        End If
        If oDay Is Nothing Then Return Nothing
        ' A row outside the day returns Nothing but still hands back oDay. EditProvSchedule uses
        ' this to spot a day with no rows.
        If tab.GridSelectedIndex < 0 Or tab.GridSelectedIndex >= oDay.Count Then Return Nothing
        Return oDay.Item(tab.GridSelectedIndex)
    End Function

    ''' <summary>
    ''' Books the selected free row or opens the selected appointment. A holiday, a day off, a
    ''' break or the time outside the working time refuse a booking.
    ''' </summary>
    Public Sub EditProvSchedule(ByVal g As GridSchedules)
        Dim oDay As SchProvDay = Nothing
        Dim c As SchProvDay.Cell = GetSelected(g, oDay)
        If c Is Nothing Then
            ' For a day without rows, the reason shown is CheckBooking's answer for the span 0 to
            ' 1.
            If Not oDay Is Nothing AndAlso oDay.Count = 0 Then Main.Msg(Main.SH.CheckBooking(oDay, 0, 1, 0))
            Exit Sub
        End If
        ' Id 0 marks a free row. Only a free row is checked for the ENSCH edit right and by
        ' CheckBooking; an existing appointment always opens.
        If c.Id = 0 Then
            If Not Main.SC.GetRight("ENSCH").CanEdit Then Exit Sub
            Dim sWhy As String = Main.SH.CheckBooking(oDay, c.TimeFr, c.TimeTo, 0)
            ' "It is not working time" replaces any reason CheckBooking gave for the same row.
            If c.IsNotWorkingTime Then sWhy = "It is not working time"
            If sWhy <> "" Then
                Main.Msg(sWhy)
                Exit Sub
            End If
        End If
        Dim f As New FrSchedPatEdit(oDay, c)
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Only an OK result calls RefreshData; a cancelled dialog leaves the grid unchanged.
            Main.RF.RefreshData(Main.RF.C_Schedules, 0)
        End If
        f.Dispose()
    End Sub

    Public Sub DeleteSchedule()
        Dim tab As SchTab = CurTab()
        If tab Is Nothing Then Exit Sub
        Dim oDay As SchProvDay = Nothing
        Dim c As SchProvDay.Cell = GetSelected(tab.Page.Grid1, oDay)
        ' A free row (Id 0) holds no appointment and so cannot be deleted.
        If c Is Nothing OrElse c.Id = 0 Then
            Main.Msg("Please select an appointment")
            Exit Sub
        End If
        If MsgBox("Delete the appointment of " & c.PatLastName.Trim & ", " & c.PatFirstName.Trim & " at " & _
                  GetLongTimeFromMinutes(c.TimeBlockFr) & "?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question), C_ZENTEVEL) <> MsgBoxResult.Yes Then Exit Sub
        ' IdRec > 0 marks a recurrence. The second question defaults to No, and No deletes only
        ' this cell through DeleteProvTimeCell.
        If c.IdRec > 0 AndAlso MsgBox("This appointment is one of a recurrence." & vbCr & "Delete it and the next ones?", _
                  CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), C_ZENTEVEL) = MsgBoxResult.Yes Then
            Dim ar As New arRecurrences
            ar.LoadPatientData(c.IdPatient, c.IdRec)
            ' The last loaded recurrence gets this appointment's date as RangeFr before
            ' DeletePatientDataForward is called with it.
            ar.ItemLast.RangeFr = c.DayDate
            ar.DeletePatientDataForward(ar.ItemLast)
        Else
            Main.SH.DeleteProvTimeCell(c.Id)
        End If
        Main.RF.RefreshData(Main.RF.C_Schedules, 0)
    End Sub

    Public Sub MoveDataLeft()
        ' The Week view steps seven days and the others one. GetWeekStart then picks the adjacent
        ' week.
        If Main.SchedulesView = Main.SchTypes.Week Then SchDate = SchDate.AddDays(-7) Else SchDate = SchDate.AddDays(-1)
        LoadData()
    End Sub

    Public Sub MoveDataRight()
        If Main.SchedulesView = Main.SchTypes.Week Then SchDate = SchDate.AddDays(7) Else SchDate = SchDate.AddDays(1)
        LoadData()
    End Sub

    Public Sub CloseCancel()
        Me.Close()
    End Sub
#End Region

#Region " Controls "
    Private Sub RbView_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbDay.CheckedChanged, RbWeek.CheckedChanged, RbProviders.CheckedChanged
        ' The button that turns unchecked also raises this event. Skipping it makes each view
        ' change load once.
        If Not IsLoaded Then Exit Sub
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        If RbWeek.Checked Then
            Main.SchedulesView = Main.SchTypes.Week
        ElseIf RbProviders.Checked Then
            Main.SchedulesView = Main.SchTypes.Providers
        Else
            Main.SchedulesView = Main.SchTypes.Day
        End If
        Me.Cursor = Cursors.WaitCursor
        LoadData()
        SetControls()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub TbProv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TbProv.SelectedIndexChanged
        ' Skipped during construction, ReLoadData and BuildTabs; the tab is filled by LoadData
        ' there.
        If Not IsLoaded Or IsBuilding Then Exit Sub
        FillTab(CurTab())
    End Sub

    Private Sub BtPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtPrev.Click
        MoveDataLeft()
    End Sub

    Private Sub BtNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtNext.Click
        MoveDataRight()
    End Sub

    Private Sub BtToday_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtToday.Click
        SchDate = Date.Today
        LoadData()
    End Sub

    Private Sub oSmallCalendar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles oSmallCalendar.Click
        ' Set before the calendar shows, so Form_KeyDown ignores Delete while it is open.
        CalendarExpanded = True
        oCalendar.SetDate(SchDate)
        oCalendar.Left = oSmallCalendar.Left
        oCalendar.Top = oSmallCalendar.Bottom + 2
        oCalendar.Visible = True
        oCalendar.BringToFront()
        oCalendar.Focus()
    End Sub

    Private Sub oCalendar_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles oCalendar.DateSelected
        CloseCalendar(True)
    End Sub

    Private Sub oCalendar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles oCalendar.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                CloseCalendar(True)
            Case Keys.Escape
                e.Handled = True
                CloseCalendar(False)
        End Select
    End Sub

    Private Sub oCalendar_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles oCalendar.Leave
        ' CloseCalendar clears the flag first, so a Leave raised after it has closed the calendar
        ' does nothing more.
        If CalendarExpanded Then CloseCalendar(False)
    End Sub

    Private Sub CloseCalendar(ByVal IsSelect As Boolean)
        CalendarExpanded = False
        oCalendar.Visible = False
        If IsSelect Then
            ' .Date drops any time part, so SchDate stays a bare day.
            SchDate = oCalendar.SelectionStart.Date
            LoadData()
        End If
        Dim tab As SchTab = CurTab()
        If Not tab Is Nothing Then tab.Page.Grid1.Focus()
    End Sub

    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Dim tab As SchTab = CurTab()
        If tab Is Nothing Then Exit Sub
        EditProvSchedule(tab.Page.Grid1)
    End Sub

    Private Sub BtDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        DeleteSchedule()
    End Sub

    Private Sub BtPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        ' Without an installed printer, Print does nothing.
        If Not Main.IsInstalledPrinters Then Exit Sub
        Main.WaitShow()
        Dim f As New FrRptSchedGetProv
        Dim nIdProv As Integer = 0
        If Not CurTab() Is Nothing Then nIdProv = CurTab().IdProv
        ' The report gets the date, whether the Week view is on, and the tab's provider Id; that
        ' Id is 0 for the Providers tab or when no tab exists.
        f.SetDate(SchDate, Main.SchedulesView = Main.SchTypes.Week, nIdProv)
        Main.RF.Run(f)
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Delete works only while the calendar is closed and BtDelete is enabled, i.e. a tab
        ' exists and the user has the delete right.
        If e.KeyCode = Keys.Delete AndAlso Not CalendarExpanded AndAlso BtDelete.Enabled Then
            e.Handled = True
            DeleteSchedule()
        End If
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Main.RF.Close(Me)
    End Sub
#End Region

End Class
