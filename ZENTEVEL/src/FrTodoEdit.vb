''' <summary>
''' A dialog that creates or edits one to-do task row, including an optional recurrence pattern.
''' Each constructor sets Mode, CalDate and, when editing, the row and patient id before
''' InitializeComponent. FormNew then builds the date controls, seeds a fresh row in C_NEW mode,
''' calls LoadData to copy the row into the controls, and ends with SetControls and RePos. The
''' CalendarExpanded flag is shared by every date handler: each one sets it first, then calls
''' SetControls for visibility and RePos for placement. Save runs CheckedData and then SaveData,
''' which writes the control values back into the public rwTodoList row and closes the form with OK.
''' </summary>
Public Class FrTodoEdit
    Inherits bsFormRf

    Public Inited As Boolean = False
    ''' <summary>
    ''' The row shown and edited; in C_NEW mode FormNew replaces it with a new row, and SaveData
    ''' writes every field back into this same object.
    ''' </summary>
    Public rwTodoList As TodoListRow
    ''' <summary>
    ''' Compared only with C_NEW; any other value gives edit behaviour (title, focus, enabled done
    ''' controls).
    ''' </summary>
    Public Mode As Integer
    ''' <summary>
    ''' Working task date shown in the date strip; LoadData overwrites the constructor value with
    ''' the row's TaskDate, and SaveData stores it back.
    ''' </summary>
    Public CalDate As Date
    ''' <summary>
    ''' True while the full MonthCalendar is open, false while the one-line strip with prev/next
    ''' buttons is shown; SetControls and RePos both branch on it.
    ''' </summary>
    Public CalendarExpanded As Boolean = False
    ''' <summary>
    ''' Stays C_ID_EMPTY until a constructor or CheckedData sets it; CheckedData rejects that value
    ''' when the patient picker is visible.
    ''' </summary>
    Public IdPatient As Integer = C_ID_EMPTY
    Public WithEvents oCalendar As System.Windows.Forms.MonthCalendar
    Public WithEvents oSmallCalendar As ZENTEVEL.TodoListSmallCalendar
    Public WithEvents CalBorder As ZENTEVEL.spCalBorder
    Public WithEvents BtCalOk As System.Windows.Forms.Button
    Public WithEvents BtNextDay As System.Windows.Forms.Button
    Public WithEvents BtPrevDay As System.Windows.Forms.Button
    ''' <summary>
    ''' Loaded from the row's IsEndAfter flag and updated by the end-after click handlers.
    ''' </summary>
    Private IsChEndAfter As Boolean
    ''' <summary>
    ''' Occurrence count as text; LoadData uses it to fill the box of the loaded pattern, and
    ''' SetControls refreshes it from whichever end-after box is checked.
    ''' </summary>
    Private TxOccurances As String

    ''' <summary>
    ''' Leaves Mode and CalDate at their default values.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

    ''' <summary>
    ''' Used to add a task for a patient chosen on the form: TxPAN is made visible, so CheckedData
    ''' takes the patient id from it. Mode and CalDate must be set before FormNew, which reads both.
    ''' </summary>
    Public Sub New(ByVal nMode As Integer, ByVal dDate As Date)
        MyBase.New()
        Me.Mode = nMode
        Me.CalDate = dDate
        InitializeComponent()
        TxPAN.Visible = True
        FormNew()
    End Sub

    ''' <summary>
    ''' Edits an existing row for the row's own patient, whose name is shown in LbName.
    ''' </summary>
    Public Sub New(ByVal nMode As Integer, ByVal dDate As Date, ByVal rw As TodoListRow)
        MyBase.New()

        Me.Mode = nMode
        Me.CalDate = dDate
        Me.rwTodoList = rw
        InitializeComponent()

        Me.LbName.Visible = True
        Me.IdPatient = rw.IdPatient

        FormNew()
    End Sub

    ''' <summary>
    ''' Edits a row while naming the patient explicitly; LoadData shows this id's name in LbName but
    ''' puts the row's IdPatient into TxPAN.
    ''' </summary>
    Public Sub New(ByVal nMode As Integer, ByVal dDate As Date, ByVal rw As TodoListRow, ByVal IdPatient As Integer)
        MyBase.New()

        Me.Mode = nMode
        Me.CalDate = dDate
        Me.rwTodoList = rw
        InitializeComponent()

        Me.LbName.Visible = True
        Me.IdPatient = IdPatient

        FormNew()
    End Sub

    ''' <summary>
    ''' Builds the controls created in code, fills the combos, seeds the row for a new task, then
    ''' loads data and lays out the form. Tab indexes 4, 5 and 6 give the order prev, strip, next; 7
    ''' and 8 belong to the expanded calendar and its Ok button.
    ''' </summary>
    Private Sub FormNew()
        CalBorder = New spCalBorder()
        CalBorder.TabIndex = 0
        CalBorder.TabStop = False
        Controls.Add(CalBorder)
        ' Child index 0 puts the new control at the front of the z-order, so it covers the
        ' designer controls where they overlap.
        Controls.SetChildIndex(CalBorder, 0)

        oSmallCalendar = New TodoListSmallCalendar()
        oSmallCalendar.Width = 178
        oSmallCalendar.Height = 20
        oSmallCalendar.BackColor = System.Drawing.SystemColors.ActiveCaption
        oSmallCalendar.ForeColor = System.Drawing.SystemColors.Window
        oSmallCalendar.Font = Main.FN.FnMsSansSerif825Bold
        SetSmallCalendarText()
        oSmallCalendar.TabIndex = 5
        oSmallCalendar.TabStop = True
        Controls.Add(oSmallCalendar)
        Controls.SetChildIndex(oSmallCalendar, 0)

        oCalendar = New MonthCalendar()
        oCalendar.ShowToday = True
        oCalendar.ShowTodayCircle = False
        ' Any date passed to SetDate here or in LoadData has to fall in this range, because
        ' MonthCalendar rejects dates outside MinDate and MaxDate.
        oCalendar.MaxDate = #12/31/9999#
        oCalendar.MinDate = #1/1/2000#
        ' With a single-day selection, SelectionStart alone is the chosen date that the commit
        ' handlers read.
        oCalendar.MaxSelectionCount = 1
        oCalendar.SetDate(CalDate)
        oCalendar.TabIndex = 7
        oCalendar.TabStop = True
        Controls.Add(oCalendar)
        Controls.SetChildIndex(oCalendar, 0)

        BtCalOk = New Button()
        BtCalOk.Width = 60
        BtCalOk.Height = 18
        BtCalOk.Text = "&Ok"
        BtCalOk.TabIndex = 8
        BtCalOk.TabStop = True
        Controls.Add(BtCalOk)
        Controls.SetChildIndex(BtCalOk, 0)

        BtPrevDay = New Button()
        BtPrevDay.Width = 18
        BtPrevDay.Height = 18
        BtPrevDay.Text = "<"
        BtPrevDay.Font = FN.FnMsSansSerif825Bold
        BtPrevDay.TabIndex = 4
        BtPrevDay.TabStop = True
        BtPrevDay.BackColor = SystemColors.ActiveCaption
        BtPrevDay.ForeColor = SystemColors.Window
        Controls.Add(BtPrevDay)
        Controls.SetChildIndex(BtPrevDay, 0)

        BtNextDay = New Button()
        BtNextDay.Width = 18
        BtNextDay.Height = 18
        BtNextDay.Text = ">"
        BtNextDay.Font = FN.FnMsSansSerif825Bold
        BtNextDay.TabIndex = 6
        BtNextDay.TabStop = True
        BtNextDay.BackColor = SystemColors.ActiveCaption
        BtNextDay.ForeColor = SystemColors.Window
        Controls.Add(BtNextDay)
        Controls.SetChildIndex(BtNextDay, 0)

        ' Day-of-month choices for the monthly pattern. Item i holds day i+1, which LoadData
        ' relies on when it selects index Monthly - 1.
        With CmMonth
            .Items.Clear()
            .Items.Add("01")
            .Items.Add("02")
            .Items.Add("03")
            .Items.Add("04")
            .Items.Add("05")
            .Items.Add("06")
            .Items.Add("07")
            .Items.Add("08")
            .Items.Add("09")
            .Items.Add("10")
            .Items.Add("11")
            .Items.Add("12")
            .Items.Add("13")
            .Items.Add("14")
            .Items.Add("15")
            .Items.Add("16")
            .Items.Add("17")
            .Items.Add("18")
            .Items.Add("19")
            .Items.Add("20")
            .Items.Add("21")
            .Items.Add("22")
            .Items.Add("23")
            .Items.Add("24")
            .Items.Add("25")
            .Items.Add("26")
            .Items.Add("27")
            .Items.Add("28")
            .Items.Add("29")
            .Items.Add("30")
            .Items.Add("31")
            .SelectedIndex = 0
        End With

        'load time to combo
        SH.LoadComboTime(CmTime, 15)

        ' A new task starts from a row seeded with the current user, the passed date and empty
        ' text, so LoadData has values to show; in edit mode the passed row is used unchanged.
        Select Case Mode

            Case C_NEW
                Me.Text = "Add new task"
                rwTodoList = New TodoListRow()
                With rwTodoList
                    .IdUser = Main.IdUser
                    .TaskDone = False
                    .TaskDate = CalDate
                    .TaskHigh = False
                    .TaskText = ""
                    .Time = ""
                End With
            Case Else
                Me.Text = "Edit task"
        End Select

        CalendarExpanded = False
        ' LoadData must run before SetControls, which derives enabled states and occurrence text
        ' from the loaded checkboxes.
        LoadData()
        ' Set only after LoadData has filled every control.
        Inited = True

        SetControls()
        RePos()
    End Sub

    ''' <summary>
    ''' Focuses the task text for a new task and the done checkbox when editing.
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default

        Select Case Mode
            Case C_NEW
                TxTask.Focus()
            Case Else
                ChDone.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' When validation fails the form stays open, with focus on the offending field. On success
    ''' SaveData shows the wait indicator, which WaitDelete removes before the dialog closes with
    ''' OK.
    ''' </summary>
    Private Sub BtSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSave.Click
        If CheckedData() Then
            SaveData()
            Main.WaitDelete()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Commits the date picked in the expanded calendar. The flag is cleared first so that
    ''' SetControls hides the calendar and RePos places the strip; the strip text is refreshed last.
    ''' </summary>
    Private Sub BtCalOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCalOk.Click
        CalendarExpanded = False
        CalDate = oCalendar.SelectionStart
        SetControls()
        RePos()
        SetSmallCalendarText()
    End Sub

    Private Sub BtPrevDay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtPrevDay.Click
        ' Only the strip text changes here; the expanded calendar is synced to CalDate when it is
        ' next opened. AddDays crosses month and year boundaries, so 1 March 2024 becomes 29
        ' February 2024.
        CalDate = CalDate.AddDays(-1)
        SetSmallCalendarText()
    End Sub

    Private Sub BtNextDay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtNextDay.Click
        CalDate = CalDate.AddDays(1)
        SetSmallCalendarText()
    End Sub

    ''' <summary>
    ''' Opens the full calendar on the current CalDate, which the prev/next buttons may have moved
    ''' since the last sync.
    ''' </summary>
    Private Sub SmallCalendar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles oSmallCalendar.Click
        oCalendar.SetDate(CalDate)
        CalendarExpanded = True
        SetControls()
        RePos()
    End Sub

    Private Sub oCalendar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles oCalendar.KeyPress

        ' Enter commits the highlighted date. Esc puts the selection back to CalDate and closes
        ' the calendar without changing the task date. Handled stops the key from being processed
        ' further.
        Select Case e.KeyChar

            Case ChrW(13) 'enter
                e.Handled = True
                CalendarExpanded = False
                CalDate = oCalendar.SelectionStart
                SetControls()
                RePos()
                SetSmallCalendarText()
            Case ChrW(27) 'esc
                e.Handled = True
                CalendarExpanded = False
                oCalendar.SelectionStart = CalDate
                SetControls()
                RePos()
                SetSmallCalendarText()
        End Select
    End Sub

    Private Sub oCalendar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oCalendar.MouseUp
        ' MousePosition is in screen coordinates, so it is converted to the calendar's client
        ' coordinates before the rectangle test.
        Dim p As Point = oCalendar.PointToClient(Control.MousePosition)
        Dim x, y As Integer

        x = p.X
        y = p.Y

        ' Only a mouse-up whose calendar-client position falls inside this rectangle commits the date.
        ' Clicks elsewhere on the calendar leave it open.
        If (y > 56) And (y < 148) And (x > 10) And (x < 186) Then
            CalendarExpanded = False
            CalDate = oCalendar.SelectionStart
            SetControls()
            RePos()
            SetSmallCalendarText()
        End If
    End Sub

    ''' <summary>
    ''' Checking the box stamps today's date as the completion date. Unchecking resets it to the
    ''' 12/30/1899 literal.
    ''' </summary>
    Private Sub ChDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChDone.Click
        If ChDone.Checked Then
            TxDateDone.Value = Now.Date
        Else
            TxDateDone.Value = #12/30/1899#
        End If
    End Sub

    Private Sub ChDaily_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChDaily.Click
        ' The handler does nothing while IsLoaded is False, as it is during LoadData. It sets
        ' Checked to True again, so clicking the box that is already checked leaves it checked.
        ' The three pattern boxes therefore behave as a group with exactly one choice.
        If IsLoaded Then
            ChDaily.Checked = True
            ChWeekly.Checked = False
            ChMonthly.Checked = False
            ChSunday.Checked = True
            ChMonday.Checked = True
            ChTuesday.Checked = True
            ChWednesday.Checked = True
            ChThursday.Checked = True
            ChFriday.Checked = True
            ChSaturday.Checked = True
            SetControls()
        End If
    End Sub

    ''' <summary>
    ''' Weekly clears every weekday, so the user has to pick days; CheckedData refuses to save a
    ''' weekly task with none selected.
    ''' </summary>
    Private Sub ChWeekly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChWeekly.Click
        If IsLoaded Then
            ChDaily.Checked = False
            ChWeekly.Checked = True
            ChMonthly.Checked = False
            ChSunday.Checked = False
            ChMonday.Checked = False
            ChTuesday.Checked = False
            ChWednesday.Checked = False
            ChThursday.Checked = False
            ChFriday.Checked = False
            ChSaturday.Checked = False
            SetControls()
        End If
    End Sub

    ''' <summary>
    ''' Monthly checks every weekday, as Daily does; SaveData stores all seven days as True for this
    ''' pattern anyway.
    ''' </summary>
    Private Sub ChMonthly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChMonthly.Click
        If IsLoaded Then
            ChDaily.Checked = False
            ChWeekly.Checked = False
            ChMonthly.Checked = True
            ChSunday.Checked = True
            ChMonday.Checked = True
            ChTuesday.Checked = True
            ChWednesday.Checked = True
            ChThursday.Checked = True
            ChFriday.Checked = True
            ChSaturday.Checked = True
            SetControls()
        End If
    End Sub

    Private Sub ChEndAfterM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChEndAfterM.Click
        ' Enables the count box only while its end-after box is checked. SetControls then resets
        ' the boxes of the other patterns to "1".
        If IsLoaded Then

            If ChEndAfterM.Checked Then
                TxOccurancesM.Enabled = True
                IsChEndAfter = True
            Else
                TxOccurancesM.Enabled = False
                IsChEndAfter = False
            End If
            SetControls()
        End If
    End Sub

    Private Sub ChEndAfterD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChEndAfterD.Click
        If IsLoaded Then
            If ChEndAfterD.Checked Then
                TxOccurancesD.Enabled = True
                IsChEndAfter = True
            Else
                TxOccurancesD.Enabled = False
                IsChEndAfter = False
            End If
            SetControls()
        End If
    End Sub

    Private Sub ChEndAfterW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChEndAfterW.Click
        If IsLoaded Then
            If ChEndAfterW.Checked Then
                TxOccurancesW.Enabled = True
                IsChEndAfter = True
            Else
                TxOccurancesW.Enabled = False
                IsChEndAfter = False
            End If
            SetControls()
        End If
    End Sub

    Private Sub ChRecurPattern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChRecurPattern.Click
        ' Unchecking recurrence makes SetControls reset the pattern to daily with a single
        ' occurrence.
        SetControls()
    End Sub

    Public Sub SetSmallCalendarText()
        ' Month name from the Months table, indexed 1 to 12, then day and year; for 5 March 2024
        ' this is Months(3) followed by " 5, 2024".
        oSmallCalendar.Text = Months(CalDate.Month) + " " + CalDate.Day.ToString + ", " + CalDate.Year.ToString
    End Sub

    ''' <summary>
    ''' Places the date controls for the current mode. The expanded calendar opens at the strip's
    ''' origin (58, 45), framed by a border 2 pixels larger on the top and left (56, 43). Collapsed,
    ''' the strip spans x 58 to 236 at width 178, so the 18-pixel prev button at 59 and next button
    ''' at 217 lie inside its two ends. Focus goes to the calendar so that Enter and Esc reach its
    ''' KeyPress handler.
    ''' </summary>
    Public Overrides Sub RePos()
        If CalendarExpanded Then
            oCalendar.BringToFront()
            BtCalOk.BringToFront()
            CalBorder.Left = 56
            CalBorder.Top = 43
            CalBorder.Width = 182
            CalBorder.Height = 161
            oCalendar.Left = 58
            oCalendar.Top = 45
            BtCalOk.Left = 174
            BtCalOk.Top = 181
            oCalendar.Focus()
        Else
            oSmallCalendar.Left = 58
            oSmallCalendar.Top = 45
            BtPrevDay.Left = 59
            BtPrevDay.Top = 46
            BtNextDay.Left = 217
            BtNextDay.Top = 46
        End If
    End Sub

    ''' <summary>
    ''' Derives enabled, visible and checked states from Mode, CalendarExpanded and the recurrence
    ''' boxes. Inside the recurrence branch every control is first enabled, then each checked
    ''' pattern narrows the set. If a loaded row had more than one pattern flag, the later blocks
    ''' win: with Daily and Monthly both set, the Monthly block runs last and leaves CmMonth
    ''' enabled.
    ''' </summary>
    Private Sub SetControls()
        Select Case Mode
            Case C_NEW
                ChDone.Enabled = False
                TxDateDone.Enabled = False
            Case Else
                ChDone.Enabled = True
                TxDateDone.Enabled = True
        End Select

        ' Exactly one of the two date control sets is visible at a time; BringToFront keeps the
        ' buttons above the strip or the calendar they overlap.
        If CalendarExpanded Then
            CalBorder.Visible = True
            oCalendar.Visible = True
            oSmallCalendar.Visible = False
            BtCalOk.Visible = True
            BtPrevDay.Visible = False
            BtNextDay.Visible = False
            BtCalOk.BringToFront()
        Else
            CalBorder.Visible = False
            oCalendar.Visible = False
            oSmallCalendar.Visible = True
            BtCalOk.Visible = False
            BtPrevDay.Visible = True
            BtNextDay.Visible = True
            BtPrevDay.BringToFront()
            BtNextDay.BringToFront()
        End If

        If ChRecurPattern.Checked Then
            ChDaily.Enabled = True
            ChWeekly.Enabled = True
            ChMonthly.Enabled = True
            CmMonth.Enabled = True
            ChEndAfterD.Enabled = True
            ChEndAfterW.Enabled = True
            ChEndAfterM.Enabled = True
            TxRecur.Enabled = True
            ChSunday.Enabled = True
            ChMonday.Enabled = True
            ChTuesday.Enabled = True
            ChWednesday.Enabled = True
            ChThursday.Enabled = True
            ChFriday.Enabled = True
            ChSaturday.Enabled = True

            If ChDaily.Checked Then
                TxRecur.Enabled = False
                ChSunday.Enabled = False
                ChMonday.Enabled = False
                ChTuesday.Enabled = False
                ChWednesday.Enabled = False
                ChThursday.Enabled = False
                ChFriday.Enabled = False
                ChSaturday.Enabled = False
                CmMonth.Enabled = False
                ' Unchecks the other patterns' end-after boxes, so that only the daily count can
                ' be in force.
                ChEndAfterW.Checked = False
                ChEndAfterM.Checked = False
            End If

            If ChWeekly.Checked Then
                TxRecur.Enabled = True
                ChSunday.Enabled = True
                ChMonday.Enabled = True
                ChTuesday.Enabled = True
                ChWednesday.Enabled = True
                ChThursday.Enabled = True
                ChFriday.Enabled = True
                ChSaturday.Enabled = True
                CmMonth.Enabled = False
                ChEndAfterD.Checked = False
                ChEndAfterM.Checked = False
            End If

            If ChMonthly.Checked Then
                CmMonth.Enabled = True
                TxRecur.Enabled = False
                ChSunday.Enabled = False
                ChMonday.Enabled = False
                ChTuesday.Enabled = False
                ChWednesday.Enabled = False
                ChThursday.Enabled = False
                ChFriday.Enabled = False
                ChSaturday.Enabled = False
                ChEndAfterW.Checked = False
                ChEndAfterD.Checked = False
            End If


            ' Each call keeps the count already in the checked occurrences box. The box of an
            ' unchecked pattern is reset to "1", so only one box carries a count at a time.
            If ChEndAfterM.Checked Then
                TxOccurancesM.Enabled = True
                TxOccurances = TxOccurancesM.Text
            Else
                TxOccurancesM.Text = "1"
                TxOccurancesM.Enabled = False
            End If

            If ChEndAfterD.Checked Then
                TxOccurancesD.Enabled = True
                TxOccurances = TxOccurancesD.Text
            Else
                TxOccurancesD.Text = "1"
                TxOccurancesD.Enabled = False
            End If

            If ChEndAfterW.Checked Then
                TxOccurancesW.Enabled = True
                TxOccurances = TxOccurancesW.Text
            Else
                TxOccurancesW.Text = "1"
                TxOccurancesW.Enabled = False
            End If
        Else
            ' With no recurrence, every recurrence control is disabled and reset to daily with
            ' end-after 1. SaveData then stores IsEndAfter True, Occur 1 and a LastDate4Task one
            ' day after CalDate.
            ChDaily.Enabled = False
            ChWeekly.Enabled = False
            ChMonthly.Enabled = False
            CmMonth.Enabled = False
            ChEndAfterD.Enabled = False
            ChEndAfterW.Enabled = False
            ChEndAfterM.Enabled = False
            TxRecur.Enabled = False
            ChSunday.Enabled = False
            ChMonday.Enabled = False
            ChTuesday.Enabled = False
            ChWednesday.Enabled = False
            ChThursday.Enabled = False
            ChFriday.Enabled = False
            ChSaturday.Enabled = False
            TxOccurancesD.Enabled = False
            TxOccurancesW.Enabled = False
            TxOccurancesM.Enabled = False

            ChDaily.Checked = True
            ChEndAfterD.Checked = True
            ChWeekly.Checked = False
            ChEndAfterW.Checked = False
            ChMonthly.Checked = False
            ChEndAfterM.Checked = False
            ChSunday.Checked = True
            ChMonday.Checked = True
            ChTuesday.Checked = True
            ChWednesday.Checked = True
            ChThursday.Checked = True
            ChFriday.Checked = True
            ChSaturday.Checked = True
            TxOccurancesD.Text = "1"
            TxOccurancesW.Text = "1"
            TxOccurancesM.Text = "1"
        End If
    End Sub

    ''' <summary>
    ''' Copies the row into the controls. IsLoaded stays False while the pattern boxes are set, so
    ''' their click handlers ignore those changes.
    ''' </summary>
    Private Sub LoadData()
        ' The name comes from the IdPatient field, which the edit constructors set; the picker
        ' gets the row's own id on the next line.
        LbName.Text = DM.Patient.GetFullName(IdPatient)
        TxPAN.ID = rwTodoList.IdPatient
        ChHighPriority.Checked = rwTodoList.TaskHigh
        CalDate = rwTodoList.TaskDate
        oCalendar.SetDate(CalDate)
        SetSmallCalendarText()
        FillTxText(TxTask, rwTodoList.TaskText, 240)
        IsLoaded = False

        ChRecurPattern.Checked = rwTodoList.IsRecPattern
        ChDaily.Checked = rwTodoList.IsDaily
        ChWeekly.Checked = rwTodoList.IsWeekly
        ChMonthly.Checked = rwTodoList.IsMonthly
        ' An empty stored time leaves CmTime as LoadComboTime left it.
        If rwTodoList.Time <> "" Then
            CmTime.Text = rwTodoList.Time
        End If
        TxRecur.Text = rwTodoList.Recur.ToString
        ChSunday.Checked = rwTodoList.IsSun
        ChMonday.Checked = rwTodoList.IsMon
        ChTuesday.Checked = rwTodoList.IsTue
        ChWednesday.Checked = rwTodoList.IsWed
        ChThursday.Checked = rwTodoList.IsThu
        ChFriday.Checked = rwTodoList.IsFri
        ChSaturday.Checked = rwTodoList.IsSat
        IsChEndAfter = rwTodoList.IsEndAfter
        TxOccurances = rwTodoList.Occur.ToString

        ' The end-after flag and count go only to the box of the loaded pattern, checked in the
        ' order Daily, Weekly, Monthly. A row with no pattern flag fills none of the boxes.
        If ChDaily.Checked Then
            ChEndAfterD.Checked = IsChEndAfter
            TxOccurancesD.Text = TxOccurances
        Else
            If ChWeekly.Checked Then
                ChEndAfterW.Checked = IsChEndAfter
                TxOccurancesW.Text = TxOccurances
            Else
                If ChMonthly.Checked Then
                    ChEndAfterM.Checked = IsChEndAfter
                    TxOccurancesM.Text = TxOccurances
                End If
            End If
        End If

        CmMonth.ValueMember = rwTodoList.Monthly.ToString
        ' Out-of-range values, such as the 0 that SaveData stores for daily and weekly tasks, keep
        ' the index 0 selected in FormNew. Monthly 15 selects index 14, whose text is "15".
        If rwTodoList.Monthly >= 1 AndAlso rwTodoList.Monthly <= CmMonth.Items.Count Then
            CmMonth.SelectedIndex = rwTodoList.Monthly - 1
        End If

        ChDone.Checked = rwTodoList.TaskDone
        TxDateDone.Value = rwTodoList.TaskDateDone
        IsLoaded = True
    End Sub

    ''' <summary>
    ''' Returns False at the first failed check, after moving focus to the field. Missing patient or
    ''' text fail silently; the recurrence checks also show a message box.
    ''' </summary>
    Private Function CheckedData() As Boolean
        Dim nRecur As Integer

        ' Only the new-task constructor shows the picker; the other constructors keep the
        ' IdPatient they were given.
        If TxPAN.Visible Then
            IdPatient = TxPAN.ID
            If IdPatient = C_ID_EMPTY Then
                TxPAN.Focus()
                Return False
            End If
        End If

        ' TextLength counts the text before the trim that SaveData applies.
        If TxTask.TextLength < 2 Then
            TxTask.Focus()
            Return False
        End If

        ' A weekly task needs at least one weekday and a repeat interval from 1 to 20.
        If ChWeekly.Checked Then
            If (Not ChSunday.Checked) AndAlso (Not ChMonday.Checked) AndAlso (Not ChTuesday.Checked) AndAlso (Not ChWednesday.Checked) AndAlso (Not ChThursday.Checked) AndAlso (Not ChFriday.Checked) AndAlso (Not ChSaturday.Checked) Then
                MsgBox("Please select day of week.", MsgBoxStyle.Information, Main.C_MED)
                ChMonday.Focus()
                Return False
            End If

            nRecur = GetIntegerFromString(TxRecur.Text)
            If nRecur < 1 Then
                MsgBox("Check Recur every !", MsgBoxStyle.Exclamation, Main.C_MED)
                TxRecur.Focus()
                Return False
            End If

            If nRecur > 20 Then
                MsgBox("Too many recurrence weekly!", MsgBoxStyle.Exclamation, Main.C_MED)
                TxRecur.Focus()
                Return False
            End If
        End If

        ' The count must be between 1 and 100. Only the box of the first checked end-after, in the
        ' order daily, weekly, monthly, is tested.
        If ChEndAfterD.Checked Then
            Dim nOc As Integer

            nOc = GetIntegerFromString(TxOccurancesD.Text)

            If nOc < 1 Then
                MsgBox("Check occurances!", MsgBoxStyle.Exclamation, Main.C_MED)
                TxOccurancesD.Focus()
                Return False
            End If

            If nOc > 100 Then
                MsgBox("Too many occurances!", MsgBoxStyle.Exclamation, Main.C_MED)
                TxOccurancesD.Focus()
                Return False
            End If
        Else
            If ChEndAfterW.Checked Then
                Dim nOc As Integer

                nOc = GetIntegerFromString(TxOccurancesW.Text)

                If nOc < 1 Then
                    MsgBox("Check occurances!", MsgBoxStyle.Exclamation, Main.C_MED)
                    TxOccurancesW.Focus()
                    Return False
                End If

                If nOc > 100 Then
                    MsgBox("Too many occurances!", MsgBoxStyle.Exclamation, Main.C_MED)
                    TxOccurancesW.Focus()
                    Return False
                End If
            Else
                If ChEndAfterM.Checked Then
                    Dim nOc As Integer

                    nOc = GetIntegerFromString(TxOccurancesM.Text)

                    If nOc < 1 Then
                        MsgBox("Check occurances!", MsgBoxStyle.Exclamation, Main.C_MED)
                        TxOccurancesM.Focus()
                        Return False
                    End If

                    If nOc > 100 Then
                        MsgBox("Too many occurances!", MsgBoxStyle.Exclamation, Main.C_MED)
                        TxOccurancesM.Focus()
                        Return False
                    End If
                End If
            End If
        End If


        Return True
    End Function

    ''' <summary>
    ''' Writes the control values into rwTodoList and computes LastDate4Task from the date, the
    ''' pattern, the count and the interval. The wait indicator shown here is removed by
    ''' BtSave_Click.
    ''' </summary>
    Private Sub SaveData()
        Main.WaitShow()

        With rwTodoList
            .TaskHigh = ChHighPriority.Checked
            .TaskDate = CalDate
            .TaskText = TxTask.Text.Trim
            .TaskDone = ChDone.Checked
            .TaskDateDone = TxDateDone.Value
            .IdPatient = IdPatient
            'recurrence
            .IsDaily = ChDaily.Checked
            .IsWeekly = ChWeekly.Checked
            .IsMonthly = ChMonthly.Checked
            .Recur = CInt(TxRecur.Text.Trim)
            .Time = CmTime.Text
            .IsRecPattern = ChRecurPattern.Checked
            ' The end-after flag and count come from the current pattern's box; when neither daily
            ' nor weekly is checked, the monthly box is used.
            If ChDaily.Checked Then
                .IsEndAfter = ChEndAfterD.Checked
                .Occur = CInt(TxOccurancesD.Text.Trim)
            Else
                If ChWeekly.Checked Then
                    .IsEndAfter = ChEndAfterW.Checked
                    .Occur = CInt(TxOccurancesW.Text.Trim)
                Else
                    .IsEndAfter = ChEndAfterM.Checked
                    .Occur = CInt(TxOccurancesM.Text.Trim)
                End If
            End If

            If ChDaily.Checked Then
                .IsSun = True
                .IsMon = True
                .IsTue = True
                .IsWed = True
                .IsThu = True
                .IsFri = True
                .IsSat = True
                .Monthly = 0
                ' Daily ends Occur days after the task date; with Occur 10 the last date is
                ' CalDate plus 10 days.
                .LastDate4Task = CalDate.AddDays(.Occur)
            Else
                If ChWeekly.Checked Then
                    .IsSun = ChSunday.Checked
                    .IsMon = ChMonday.Checked
                    .IsTue = ChTuesday.Checked
                    .IsWed = ChWednesday.Checked
                    .IsThu = ChThursday.Checked
                    .IsFri = ChFriday.Checked
                    .IsSat = ChSaturday.Checked
                    .Monthly = 0
                    ' Weekly spans Occur × Recur weeks; with Occur 3 and Recur 2 the last date is
                    ' CalDate plus 42 days.
                    .LastDate4Task = CalDate.AddDays(.Occur * .Recur * 7)
                Else
                    .IsSun = True
                    .IsMon = True
                    .IsTue = True
                    .IsWed = True
                    .IsThu = True
                    .IsFri = True
                    .IsSat = True
                    ' The day text such as "05" parses to 5.
                    .Monthly = Integer.Parse(CmMonth.Text)
                    ' AddMonths clamps to the last day of a shorter month, so 31 January plus one
                    ' month becomes the end of February.
                    .LastDate4Task = CalDate.AddMonths(.Occur)
                End If
            End If
        End With
    End Sub

End Class
