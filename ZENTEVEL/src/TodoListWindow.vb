Imports System.ComponentModel


<DesignerCategory("code")> _
Partial Public Class TodoListWindow
    Inherits Form


    Public MyParent As TodoList

    ''' <summary>
    ''' RePos returns at once until the constructor sets this. Resize events raised while Width and
    ''' Height are set, before the child controls exist, then do nothing.
    ''' </summary>
    Public Inited As Boolean = False

    Public CalendarExpanded As Boolean = False

    ''' <summary>
    ''' While True, SetWindowText leaves the caption as it is.
    ''' </summary>
    Public IsTaskHigh As Boolean = False

    ''' <summary>
    ''' OnDrawItem draws the highlighted style only while this is True. A click sets it. RePos,
    ''' AddNewTask, delete and the end of an edit clear it, so a selected row then looks like any
    ''' other.
    ''' </summary>
    Public IsSelectionEnable As Boolean = False

    ''' <summary>
    ''' The two icons TimerHigh_Tick switches between.
    ''' </summary>
    Public Ic1, Ic2 As Icon

    ''' <summary>
    ''' CopyPosToMyParent stores nothing while this is True, so sizing and moving before the first
    ''' activation are not saved.
    ''' </summary>
    Private FirstActivated As Boolean = True
    ''' <summary>
    ''' BrushSel draws the text of a selected row. BrushText is used as the fill behind unselected
    ''' rows.
    ''' </summary>
    Private BrushSel As Brush
    Private BrushText As Brush

    Public Sub New(ByVal oTodoList As TodoList)

        ' Sets the owner's date to today, so the window always opens on the current day.
        MyParent = oTodoList
        MyParent.TodoDate = Date.Today

        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, False) ' Pass/Don't pass WM_Paint
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Ic1 = IC.GetIcon(IC.TdList2)
        Ic2 = IC.GetIcon(IC.TdList)
        Me.Icon = IC.GetIcon(IC.MnTodoList)
        Me.BackColor = SystemColors.ScrollBar

        Me.FormBorderStyle = FormBorderStyle.Sizable
        Me.SizeGripStyle = Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = FormStartPosition.Manual
        ' Placeholder geometry. SetSize or the user gives the real size later. The minimum width
        ' of 193 matches the collapsed width WndProc uses.
        Me.Width = 100
        Me.Height = 100
        Me.Left = 0
        Me.Top = 0
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New Size(193, 0)

        BrushSel = SystemBrushes.HighlightText
        BrushText = SystemBrushes.ControlLightLight

        ' **********************************************************************************
        ' Declare Timer-Controls
        '***********************************************************************************

        Me.TimerHigh = New Timer
        ' Starts disabled. With the phase flag False, SetWindowText is not suppressed.
        Me.TimerHigh.Enabled = False
        TimerTickPhase2 = False

        ' **********************************************************************************
        ' Declare CalBorder,oLsTasks,oCalendar,oSmallCalendar,Window Level Controls
        '***********************************************************************************

        Me.CalBorder = New spCalBorder
        Me.CalBorder.TabIndex = 0
        Me.CalBorder.TabStop = False

        Me.Controls.Add(Me.CalBorder)
        ' Controls.Add puts a control at the back of the z-order. Moving each later control to
        ' index 0 puts it on top, so LsTasks, which is never moved, stays underneath them all.
        Me.Controls.SetChildIndex(Me.CalBorder, 0)

        Me.LsTasks = New ListBox
        Me.LsTasks.TabIndex = 1
        Me.LsTasks.TabStop = True
        Me.Controls.Add(Me.LsTasks)
        Me.LsTasks.Left = 2
        Me.LsTasks.Top = 2
        Me.LsTasks.BackColor = SystemColors.ScrollBar
        Me.LsTasks.DrawMode = DrawMode.OwnerDrawFixed
        AddHandler LsTasks.DrawItem, New DrawItemEventHandler(AddressOf OnDrawItem)
        ' OnDrawItem draws a 32 px icon 8 px below each row's top, so an item height under 40
        ' clips the icon.
        Me.LsTasks.ItemHeight = MyParent.LsTasksItemHeight

        Me.oSmallCalendar = New TodoListSmallCalendar
        Me.oSmallCalendar.Width = 178
        Me.oSmallCalendar.Height = 20
        Me.oSmallCalendar.BackColor = SystemColors.ActiveCaption
        Me.oSmallCalendar.ForeColor = SystemColors.Window
        Me.oSmallCalendar.Font = FN.FnMsSansSerif825Bold
        SetSmallCalendarText()

        Me.oSmallCalendar.TabIndex = 5
        Me.oSmallCalendar.TabStop = True
        Me.Controls.Add(Me.oSmallCalendar)
        Me.Controls.SetChildIndex(oSmallCalendar, 0)


        Me.oCalendar = New MonthCalendar
        Me.oCalendar.ShowToday = True
        Me.oCalendar.ShowTodayCircle = False
        Me.oCalendar.MaxDate = #12/31/9999#
        Me.oCalendar.MinDate = #1/1/2000#
        Me.oCalendar.MaxSelectionCount = 1
        Me.oCalendar.SetDate(MyParent.TodoDate)
        Me.oCalendar.TabIndex = 7
        Me.oCalendar.TabStop = True
        Me.Controls.Add(Me.oCalendar)
        Me.Controls.SetChildIndex(oCalendar, 0)


        Me.BtAdd = New BtSmAdd
        Me.BtAdd.Width = 70
        Me.BtAdd.Height = 22
        Me.BtAdd.TabIndex = 2
        Me.BtAdd.TabStop = True
        Me.Controls.Add(Me.BtAdd)
        Me.Controls.SetChildIndex(BtAdd, 0)

        Me.BtDelete = New BtSmDelete
        Me.BtDelete.Width = 70
        Me.BtDelete.Height = 22
        Me.BtDelete.TabIndex = 3
        Me.BtDelete.TabStop = True
        Me.Controls.Add(Me.BtDelete)
        Me.Controls.SetChildIndex(BtDelete, 0)


        Me.BtCalOk = New Button
        Me.BtCalOk.Width = 60
        Me.BtCalOk.Height = 18
        Me.BtCalOk.Text = "&Ok"
        Me.BtCalOk.TabIndex = 8
        Me.BtCalOk.TabStop = True
        Me.Controls.Add(Me.BtCalOk)
        Me.Controls.SetChildIndex(BtCalOk, 0)


        Me.BtPrevDay = New Button
        Me.BtPrevDay.Width = 18
        Me.BtPrevDay.Height = 18
        Me.BtPrevDay.Text = "<"
        Me.BtPrevDay.Font = FN.FnMsSansSerif825Bold
        Me.BtPrevDay.TabIndex = 4
        Me.BtPrevDay.TabStop = True
        Me.BtPrevDay.BackColor = SystemColors.ActiveCaption
        Me.BtPrevDay.ForeColor = SystemColors.Window
        Me.Controls.Add(Me.BtPrevDay)
        Me.Controls.SetChildIndex(BtPrevDay, 0)

        Me.BtNextDay = New Button
        Me.BtNextDay.Width = 18
        Me.BtNextDay.Height = 18
        Me.BtNextDay.Text = ">"
        Me.BtNextDay.Font = FN.FnMsSansSerif825Bold
        Me.BtNextDay.TabIndex = 6
        Me.BtNextDay.TabStop = True
        Me.BtNextDay.BackColor = SystemColors.ActiveCaption
        Me.BtNextDay.ForeColor = SystemColors.Window
        Me.Controls.Add(Me.BtNextDay)
        Me.Controls.SetChildIndex(BtNextDay, 0)


        ' Inited is set before the first SetControls. No RePos runs here, so positions come from
        ' the first resize or SetSize.
        Me.CalendarExpanded = False
        Me.Inited = True
        SetControls()

    End Sub

    ''' <summary>
    ''' Setting Width and Height already raises Resize, which calls RePos. The explicit call covers
    ''' the case where the size did not change. RePos may then snap Height.
    ''' </summary>
    Public Sub SetSize(ByVal nWidth As Integer, ByVal nHeight As Integer, _
                       ByVal nLeft As Integer, ByVal nTop As Integer)
        Me.Left = nLeft
        Me.Top = nTop
        Me.Width = nWidth
        Me.Height = nHeight
        RePos()
    End Sub


    ''' <summary>
    ''' Each row has three columns: a 40 px icon column, a 280 px text column, and a time column
    ''' with the rest of the width less 2. The selected style applies only when IsSelectionEnable is
    ''' True and the item state is Selected.
    ''' </summary>
    Private Sub OnDrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)

        Dim rfImg As RectangleF
        Dim rfText1 As RectangleF
        Dim rfText2 As RectangleF

        Dim oTodoListRow As TodoListRow
        Dim CurrImage As Drawing.Image

        Dim nLeftPaneWidth As Integer = 40
        Dim nMiddlePaneWidth As Integer = 280

        ' The list box can raise DrawItem with Index -1, for example when it is empty. Such calls
        ' draw nothing.
        If e.Index >= 0 And e.Index < LsTasks.Items.Count Then

            oTodoListRow = CType(LsTasks.Items(e.Index), TodoListRow)

            Dim sText As String = oTodoListRow.TaskText
            Dim sTime As String = oTodoListRow.Time

            rfImg = New RectangleF(e.Bounds.X, e.Bounds.Y, nLeftPaneWidth, e.Bounds.Height)

            rfText1 = New RectangleF(e.Bounds.X + nLeftPaneWidth, _
                                     e.Bounds.Y, _
                                     nMiddlePaneWidth, _
                                     e.Bounds.Height)

            ' Example: for bounds X 0 and width 400, the time column starts at 320 and is 78 wide.
            ' Rows narrower than 322 give it a negative width.
            rfText2 = New RectangleF(e.Bounds.X + nLeftPaneWidth + nMiddlePaneWidth, _
                                     e.Bounds.Y, _
                                     e.Bounds.Width - nLeftPaneWidth - nMiddlePaneWidth - 2, _
                                     e.Bounds.Height)


            ' There are four icons, one for each pair of done and high-priority values. A done
            ' row's text also uses the crossed font.
            If oTodoListRow.TaskDone = True Then
                If oTodoListRow.TaskHigh = True Then
                    CurrImage = IC.TdHighDone
                Else
                    CurrImage = IC.TdDone
                End If
            Else
                If oTodoListRow.TaskHigh = True Then
                    CurrImage = IC.TdHigh1
                Else
                    CurrImage = IC.TdEmpty
                End If
            End If

            ' A selected row is drawn with the system highlight via DrawBackground. Otherwise
            ' BrushText fills the row, and the text is black.
            If IsSelectionEnable And ((e.State And DrawItemState.Selected) = DrawItemState.Selected) Then

                e.DrawBackground()

                e.Graphics.DrawImage(CurrImage, e.Bounds.X + 4, e.Bounds.Y + 8, 32, 32)

                If oTodoListRow.TaskDone = True Then
                    e.Graphics.DrawString(sText, FN.FnComboCrossed, BrushSel, rfText1)
                Else
                    e.Graphics.DrawString(sText, FN.FnCombo, BrushSel, rfText1)
                End If
                e.Graphics.DrawString(sTime, FN.FnCombo, BrushSel, rfText2)

                ' Draw time separators
                e.Graphics.DrawLine(PN.PnScrollBar, e.Bounds.X, e.Bounds.Y, e.Bounds.X, e.Bounds.Y + e.Bounds.Height - 1)
                ' Unlike the unselected branch, the selected style draws the icon-column separator
                ' with PnSystemColorsControl.
                e.Graphics.DrawLine(PN.PnSystemColorsControl, e.Bounds.X + nLeftPaneWidth, e.Bounds.Y, e.Bounds.X + nLeftPaneWidth, e.Bounds.Y + e.Bounds.Height - 1)
                e.Graphics.DrawLine(PN.PnSystemColorsControl, e.Bounds.X + nLeftPaneWidth + nMiddlePaneWidth, e.Bounds.Y, e.Bounds.X + nLeftPaneWidth + nMiddlePaneWidth, e.Bounds.Y + e.Bounds.Height - 1)
                e.Graphics.DrawLine(PN.PnScrollBar, e.Bounds.X + e.Bounds.Width - 1, e.Bounds.Y, e.Bounds.X + e.Bounds.Width - 1, e.Bounds.Y + e.Bounds.Height - 1)

                ' Draw grid lines
                e.Graphics.DrawLine(PN.PnScrollBar, e.Bounds.X, e.Bounds.Y, e.Bounds.X + e.Bounds.Width, e.Bounds.Y)
                e.Graphics.DrawLine(PN.PnScrollBar, e.Bounds.X, e.Bounds.Y + e.Bounds.Height, e.Bounds.X + e.Bounds.Width, e.Bounds.Y + e.Bounds.Height)

                e.DrawFocusRectangle()

            Else

                e.Graphics.FillRectangle(BrushText, e.Bounds)

                e.Graphics.DrawImage(CurrImage, e.Bounds.X + 4, e.Bounds.Y + 8, 32, 32)
                If oTodoListRow.TaskDone = True Then
                    e.Graphics.DrawString(sText, FN.FnComboCrossed, Brushes.Black, rfText1)
                Else
                    e.Graphics.DrawString(sText, FN.FnCombo, Brushes.Black, rfText1)
                End If
                e.Graphics.DrawString(sTime, FN.FnCombo, Brushes.Black, rfText2)

                ' Draw time separators
                e.Graphics.DrawLine(PN.PnScrollBar, e.Bounds.X, e.Bounds.Y, e.Bounds.X, e.Bounds.Y + e.Bounds.Height - 1)
                e.Graphics.DrawLine(PN.PnScrollBar, e.Bounds.X + nLeftPaneWidth, e.Bounds.Y, e.Bounds.X + nLeftPaneWidth, e.Bounds.Y + e.Bounds.Height - 1)
                e.Graphics.DrawLine(PN.PnSystemColorsControl, e.Bounds.X + nLeftPaneWidth + nMiddlePaneWidth, e.Bounds.Y, e.Bounds.X + nLeftPaneWidth + nMiddlePaneWidth, e.Bounds.Y + e.Bounds.Height - 1)
                e.Graphics.DrawLine(PN.PnScrollBar, e.Bounds.X + e.Bounds.Width - 1, e.Bounds.Y, e.Bounds.X + e.Bounds.Width - 1, e.Bounds.Y + e.Bounds.Height - 1)

                ' Draw grid lines
                e.Graphics.DrawLine(PN.PnScrollBar, e.Bounds.X, e.Bounds.Y, e.Bounds.X + e.Bounds.Width, e.Bounds.Y)
                e.Graphics.DrawLine(PN.PnScrollBar, e.Bounds.X, e.Bounds.Y + e.Bounds.Height, e.Bounds.X + e.Bounds.Width, e.Bounds.Y + e.Bounds.Height)

                e.DrawFocusRectangle()

            End If
            e.Graphics.Flush()

        End If

        rfImg = Nothing
        rfText1 = Nothing
        rfText2 = Nothing

        CurrImage = Nothing
        oTodoListRow = Nothing
    End Sub

    Private Sub SmallCalendar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles oSmallCalendar.Click
        CalendarExpanded = True
        SetControls()
        RePos()
    End Sub


    Private Sub oCalendar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles oCalendar.KeyPress

        Select Case e.KeyChar
            Case Microsoft.VisualBasic.ChrW(13)
                e.Handled = True
                CalendarExpanded = False
                MyParent.TodoDate = oCalendar.SelectionStart
                SetControls()
                RePos()
                SetSmallCalendarText()
                SetWindowText()
                LoadData()
            Case Microsoft.VisualBasic.ChrW(27)
                e.Handled = True
                CalendarExpanded = False
                oCalendar.SelectionStart = MyParent.TodoDate
                SetControls()
                RePos()
                SetSmallCalendarText()
                SetWindowText()
        End Select
    End Sub

    ''' <summary>
    ''' Only a release inside this fixed rectangle in form
    ''' client coordinates commits the date. RePos places the calendar from the window's
    ''' bottom-right corner, so any layout change must move this rectangle with it.
    ''' </summary>
    Private Sub oCalendar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oCalendar.MouseUp
        Dim Point As New System.Drawing.Point
        Dim X, Y As Integer

        ' Reads the cursor position in form client coordinates, not e.Location, which is relative
        ' to the calendar. This lets it be compared with the fixed rectangle.
        Point = Me.PointToClient(Control.MousePosition)
        X = Point.X
        Y = Point.Y

        ' Example: a release at client point (300, 300) commits, while one at (300, 250) leaves
        ' the calendar open.
        If Y > 268 And Y < 359 And X > 206 And X < 382 Then
            CalendarExpanded = False
            MyParent.TodoDate = oCalendar.SelectionStart
            LoadData()
            SetControls()
            RePos()
            SetSmallCalendarText()
            SetWindowText()
        End If
    End Sub

    ''' <summary>
    ''' The same commit sequence as Enter in the calendar.
    ''' </summary>
    Private Sub BtCalOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCalOk.Click
        CalendarExpanded = False
        MyParent.TodoDate = oCalendar.SelectionStart
        SetControls()
        RePos()
        SetSmallCalendarText()
        SetWindowText()
        LoadData()
    End Sub

    ''' <summary>
    ''' The calendar selection follows the day, so a later commit of the calendar keeps it.
    ''' </summary>
    Private Sub BtPrevDay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtPrevDay.Click
        ' AddDays handles month and year boundaries. The first of a month steps back to the last
        ' day of the previous month.
        MyParent.TodoDate = MyParent.TodoDate.AddDays(-1)
        oCalendar.SetDate(MyParent.TodoDate)
        SetSmallCalendarText()
        SetWindowText()
        LoadData()
    End Sub

    Private Sub BtNextDay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtNextDay.Click
        MyParent.TodoDate = MyParent.TodoDate.AddDays(1)
        oCalendar.SetDate(MyParent.TodoDate)
        SetSmallCalendarText()
        SetWindowText()
        LoadData()
    End Sub

    ''' <summary>
    ''' The row is drawn highlighted while the modal edit dialog is open. On OK, the same row object
    ''' passed to the dialog is saved and the owner reloads. The dialog is disposed explicitly,
    ''' because ShowDialog does not dispose the form on close.
    ''' </summary>
    Private Sub LsTasks_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LsTasks.DoubleClick
        If LsTasks.SelectedIndex > -1 Then
            IsSelectionEnable = True
            Dim oTodoListRow As TodoListRow = CType(LsTasks.Items(LsTasks.SelectedIndex), TodoListRow)
            Dim FrmEdit As New FrTodoEdit(C_EDIT, oTodoListRow.TaskDate, oTodoListRow)

            Dim Rslt As DialogResult = FrmEdit.ShowDialog
            If Rslt = DialogResult.OK Then
                TD.SaveRow(oTodoListRow)
                MyParent.LoadTodoData()
                MyParent.CheckHighTasks()
            End If
            FrmEdit.Dispose()
            IsSelectionEnable = False
            LsTasks.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Turns on the selected style and repaints the whole list so the highlight appears.
    ''' </summary>
    Private Sub LsTasks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LsTasks.Click
        IsSelectionEnable = True
        LsTasks.Invalidate()
    End Sub

    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        AddNewTask()
    End Sub

    Private Sub BtDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        Dim TodoRow As TodoListRow
        Dim nMsgBoxAnswer As Integer
        Dim sTodoText As String
        Dim nId As Integer
        If LsTasks.SelectedIndex > -1 Then
            TodoRow = CType(LsTasks.Items(LsTasks.SelectedIndex), TodoListRow)
            ' The prompt shows at most 20 characters, and "..." is always appended. A 31-character
            ' text shows its first 20 characters, trimmed, then "...".
            If TodoRow.TaskText.Length > 20 Then
                sTodoText = TodoRow.TaskText.Substring(0, 20).Trim
            Else
                sTodoText = TodoRow.TaskText.Trim
            End If
            nId = TodoRow.Id
            ' Rows with an Id of 0 or less get no prompt and are not deleted. DefaultButton2 makes
            ' No the default answer.
            If nId > 0 Then
                nMsgBoxAnswer = MsgBox("Delete Task: '" & sTodoText & "...' ?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), "Delete Task")
                If nMsgBoxAnswer = C_MB_YES Then
                    MyParent.DeleteRowById(nId)
                    LoadData()
                End If
            End If
            IsSelectionEnable = False

            LsTasks.Invalidate()
        End If
    End Sub

    Public Sub AddNewTask()
        Dim FrmEdit As New FrTodoEdit(C_NEW, MyParent.TodoDate)
        Dim oTodoListRow As TodoListRow

        Dim Rslt As DialogResult = FrmEdit.ShowDialog
        If Rslt = DialogResult.OK Then
            oTodoListRow = FrmEdit.rwTodoList
            TD.SaveNewRow(oTodoListRow)
            MyParent.LoadTodoData()
            MyParent.CheckHighTasks()
        End If
        FrmEdit.Dispose()
        IsSelectionEnable = False
        LsTasks.Invalidate()
    End Sub

    Public Sub TimerHighStart()
        ' A 500 ms interval flips the icon twice a second. After SetWindowText, the caption is
        ' overwritten. Later phase-one ticks rewrite it to the date unless IsTaskHigh is True, so
        ' "Important Task!" stays only in that case.
        TimerHigh.Interval = 500
        TimerHigh.Enabled = True
        SetWindowText()
        Me.Text = "Important Task!"
    End Sub

    Public Sub TimerHighStop()
        TimerHigh.Enabled = False
        ' Clearing the phase flag lets SetWindowText run again to restore the date caption.
        TimerTickPhase2 = False
        Me.Icon = IC.GetIcon(IC.TdList)
        SetWindowText()
        LsTasks.Invalidate()
    End Sub

    ''' <summary>
    ''' Both steps are done by the owner. This method does not fill LsTasks itself.
    ''' </summary>
    Public Sub LoadData()
        MyParent.LoadTodoData()
        MyParent.CheckHighTasks()
    End Sub

    Public Sub SetSmallCalendarText()
        With oSmallCalendar
            ' Months is indexed by month number 1 to 12. Month 3, day 7 gives Months(3) followed
            ' by " 7, " and the year.
            .Text = Main.Months(MyParent.TodoDate.Month) & " " & _
                    MyParent.TodoDate.Day.ToString & ", " & _
                    MyParent.TodoDate.Year.ToString
        End With
    End Sub

    Public Sub SetWindowText()
        ' During a timer phase-two tick the caption is left unchanged.
        If TimerTickPhase2 = True Then
            Exit Sub
        End If
        If IsTaskHigh = True Then
        Else
            ' Narrow windows get the numeric month/day/year form. The collapsed width of 193
            ' always gets it, and widths of 260 and above get the long form.
            If Me.Width < 260 Then
                Me.Text = MyParent.TodoDate.Month.ToString & "/" & _
                          MyParent.TodoDate.Day.ToString & "/" & _
                          MyParent.TodoDate.Year.ToString
            Else
                Me.Text = "To Do List - " & Main.Months(MyParent.TodoDate.Month) & " " & _
                MyParent.TodoDate.Day.ToString & ", " & _
                MyParent.TodoDate.Year.ToString
            End If
        End If
    End Sub

    Public Sub SetControls()
        ' Exactly one set of date controls shows. While expanded, add, delete and the list are
        ' disabled, so tasks cannot change during date selection.
        If CalendarExpanded = True Then
            Me.CalBorder.Visible = True
            Me.oCalendar.Visible = True
            Me.oSmallCalendar.Visible = False
            Me.BtCalOk.Visible = True
            Me.BtPrevDay.Visible = False
            Me.BtNextDay.Visible = False
            Me.BtCalOk.BringToFront()
            Me.BtAdd.Enabled = False
            Me.BtDelete.Enabled = False
            Me.LsTasks.Enabled = False
        Else
            Me.CalBorder.Visible = False
            Me.oCalendar.Visible = False
            Me.oSmallCalendar.Visible = True
            Me.BtCalOk.Visible = False
            Me.BtPrevDay.Visible = True
            Me.BtNextDay.Visible = True
            Me.BtPrevDay.BringToFront()
            Me.BtNextDay.BringToFront()
            Me.BtAdd.Enabled = True
            Me.BtDelete.Enabled = True
            Me.LsTasks.Enabled = True
        End If
    End Sub

    Public Sub RePos()
        If Me.Inited = False Then
            Exit Sub
        End If

        Me.IsSelectionEnable = False

        ' The list takes the width less 13 and the height less 63. A form of 343 by 217 gives a
        ' list of 330 by 154.
        Me.LsTasks.Width = Me.Width - 13
        Me.LsTasks.Height = Me.Height - 38 - 25

        ' A list box that trims its height to whole rows shrinks the form to match. Setting Height
        ' raises Resize, which reruns RePos with the same numbers, so the layout settles. At 50 or
        ' less, the list is hidden by height 0.
        If Me.Height > 50 Then
            Me.Height = Me.LsTasks.Height + 38 + 25
        Else
            Me.LsTasks.Height = 0
        End If


        If CalendarExpanded = True Then
            Me.CalBorder.BringToFront()
            Me.oCalendar.BringToFront()
            Me.BtCalOk.BringToFront()
            ' The border sits 2 px left of and above the calendar. Both are anchored to the
            ' bottom-right corner.
            Me.CalBorder.Left = Me.Width - Me.oCalendar.Width - 18
            Me.CalBorder.Top = Me.Height - Me.oCalendar.Height - 42
            Me.CalBorder.Width = 182
            Me.CalBorder.Height = 161
            Me.oCalendar.Left = Me.Width - Me.oCalendar.Width - 16
            Me.oCalendar.Top = Me.Height - Me.oCalendar.Height - 40
            Me.BtCalOk.Left = Me.Width - 78
            Me.BtCalOk.Top = Me.Height - 58
        Else
            ' The 178-wide strip ends 12 px from the right edge. At width 343 it spans 153 to 331,
            ' the previous button sits at 154, and the next button sits at 312 over its right end.
            Me.oSmallCalendar.Left = Me.Width - Me.oSmallCalendar.Width - 12
            Me.oSmallCalendar.Top = Me.Height - 58
            Me.BtPrevDay.Left = Me.Width - 189
            Me.BtPrevDay.Top = Me.Height - 57
            Me.BtNextDay.Left = Me.Width - 31
            Me.BtNextDay.Top = Me.Height - 57
        End If

        If Me.Width > 345 Then
            Me.BtAdd.Left = 5
        Else
            ' Below width 346 the add button slides left. At the minimum width of 193 it sits at
            ' -147 and delete at -72, both out of view.
            Me.BtAdd.Left = Me.Width - 340
        End If
        Me.BtAdd.Top = Me.Height - 58

        Me.BtDelete.Left = Me.BtAdd.Left + 75
        Me.BtDelete.Top = Me.Height - 58

        ' The caption format depends on the width, so it is refreshed after each layout.
        SetWindowText()

    End Sub

    Private Sub TodoListWindow_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
        CopyPosToMyParent()
    End Sub

    ''' <summary>
    ''' Stores the current geometry in the US fields on every move or resize after the first
    ''' activation.
    ''' </summary>
    Private Sub CopyPosToMyParent()
        If FirstActivated Then
            Exit Sub
        End If
        US.LsTodoListHeight = Me.Height
        US.LsTodoListWidth = Me.Width
        US.LsTodoListLeft = Me.Left
        US.LsTodoListTop = Me.Top
    End Sub

    Private Sub TodoListWindow_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Move
        CopyPosToMyParent()
    End Sub

    Private Sub TodoListWindow_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The first activation only clears the flag, so geometry is first saved on the next move
        ' or resize.
        If FirstActivated Then
            FirstActivated = False
        End If
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Closing the program (CloseZENTEVELOffice sets the flag for its closing events) closes the
        ' window with the main window; a cancel here would cancel the main window's close.
        If IsCloseZENTEVELOfficeBegin Then Return
        ' Cancelling keeps the form and its controls alive. Only the owner's Hide runs.
        e.Cancel = True
        MyParent.Hide()
    End Sub

    ''' <summary>
    ''' Tracks which icon TimerHigh_Tick last set. True means Ic2 is showing and SetWindowText is
    ''' paused.
    ''' </summary>
    Private TimerTickPhase2 As Boolean = False

    Private Sub TimerHigh_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerHigh.Tick

        If TimerTickPhase2 Then
            TimerTickPhase2 = False
            Me.Icon = Ic1
        Else
            TimerTickPhase2 = True
            Me.Icon = Ic2
        End If


        ' Returns at once on phase-two ticks, so the caption changes at most on every other tick.
        SetWindowText()

    End Sub


    ''' <summary>
    ''' A caption double-click toggles between a collapsed 193 by 34 window and an expanded 343 by
    ''' 217 one. The message never reaches MyBase.WndProc, so the default maximize and restore does
    ''' not happen.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)

        Select Case m.Msg

            Case &HA3 'Dbl Click on the Non-Client Area

                ' Any height under 68 counts as collapsed. The new size raises Resize, and RePos
                ' hides the list at height 34.
                If Me.Height < 68 Then
                    Me.Height = 217
                    Me.Width = 343
                Else
                    Me.Height = 34
                    Me.Width = 193
                End If

            Case Else
                MyBase.WndProc(m)

        End Select

    End Sub

End Class
