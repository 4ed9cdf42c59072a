''' <summary>
''' Holiday editor that shows a month calendar with holiday dates in bold and a text box for the
''' name of the selected day. LoadData fills a 32-slot list from the HOLIDAY table for the month
''' shown, indexed by day of month. Typing in the text box updates the slot for the selected day and
''' the bold marks. SaveCurMonth writes the differences back when the selection moves to another
''' month or year and when the form's handle is destroyed. IsEditing is kept False while code sets
''' the text box, so only user typing marks a day as changed.
''' </summary>
Public Class FrHolidays
  Inherits bsFormRf

  Dim aMonthData As ArrayList
  ''' <summary>
  ''' Month and year whose data is in aMonthData; both start at 0, so the first date change always
  ''' counts as a month change.
  ''' </summary>
  Dim MonthCur As Integer = 0
  Dim YearShown As Integer = 0
  Dim DateCur As Date
  Dim IsEditing As Boolean = False
  Dim MouDonw As Boolean

  Public Sub New()
    MyBase.New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    'This call is also required
    FormNew()
  End Sub

  Private Sub FormNew()
    Me.Cursor = Cursors.WaitCursor

    IsUseDataHoliday = True
    oCalendar.MaxSelectionCount = 1
    oCalendar.ShowTodayCircle = True
    ' A setting of 0 means Sunday; any other value minus one is cast to the Day enum, which starts
    ' at Monday = 0, so 1 gives Monday and 2 gives Tuesday.
    If Main.SH.FirstDayOfWeek = 0 Then
      oCalendar.FirstDayOfWeek = Day.Sunday
    Else
      oCalendar.FirstDayOfWeek = (Main.SH.FirstDayOfWeek - 1)
    End If
    LoadData()

    IsLoaded = True
    SetControls()
    RePos()
    Main.WaitDelete()
  End Sub

  Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    Me.Cursor = Cursors.Default
    oCalendar.Focus()
  End Sub

  Private Sub SetControls()
    TxName.Enabled = Main.SC.GetRight("ENSETUP").CanAccess
  End Sub

  Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' Edits must be saved before LoadData replaces aMonthData, or the previous month's changes would
  ''' be lost.
  ''' </summary>
  Private Sub oCalendar_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles oCalendar.DateChanged
    oCalendar.UpdateBoldedDates()

    IsEditing = False
    DateCur = oCalendar.SelectionStart
    ' Year is compared as well, so moving from March of one year to March of another still saves
    ' and reloads.
    If MonthCur <> DateCur.Month Or YearShown <> DateCur.Year Then
      SaveCurMonth()
      MonthCur = DateCur.Month
      YearShown = DateCur.Year
      LoadData()
      oCalendar.UpdateBoldedDates()
    End If
    ShowCurDay()
    IsEditing = True
  End Sub

  Private Sub ShowCurDay()
    Dim CurDay As Integer
    Dim rwHoliday As rwHoliday
    ' Without this guard, setting the text would fire TextChanged and mark the day as edited.
    IsEditing = False
    CurDay = DateCur.Day
    ' The list index is the day of month, so day 15 reads slot 15; slot 0 is never used.
    rwHoliday = aMonthData.Item(CurDay)
    TxName.Text = rwHoliday.Name
    IsEditing = True
    'Remark: get the current day and show it at TextBox
  End Sub

  Private Sub TxName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxName.TextChanged
    If IsEditing Then CheckNameText()
  End Sub

  Private Sub oCalendar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oCalendar.MouseDown
    ' Mouse position is converted to form coordinates, and a click inside X 26 to 242 and Y 81 to
    ' 187 moves focus to the text box.
    Dim Pos As Point = Me.PointToClient(MousePosition)
    Dim X As Integer = Pos.X
    Dim Y As Integer = Pos.Y
    If (Y > 80 And Y < 188) And (X > 25 And X < 243) Then TxName.Focus()
  End Sub

  Private Sub oCalendar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles oCalendar.KeyPress
    Select Case e.KeyChar
      Case Chr(13)
        e.Handled = True
        TxName.Focus()
      Case Else
        ' A letter typed on the calendar is appended to the trimmed name with the caret at the
        ' end; IsEditing is True here, so TextChanged records the edit for the selected day.
        If (Char.ToUpper(e.KeyChar) >= "A"c And Char.ToUpper(e.KeyChar) <= "Z"c) Then
          TxName.Text = TxName.Text.Trim & e.KeyChar
          TxName.SelectionStart = TxName.Text.Length
          TxName.SelectionLength = 0
          TxName.Focus()
        End If
    End Select
  End Sub

  Private Sub TxName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxName.KeyPress
    Select Case e.KeyChar
      Case Chr(13)
        e.Handled = True
        oCalendar.Focus()
    End Select
  End Sub

  Public Overrides Sub ReLoadData()
    ' IsLoaded is False while data and bold marks are rebuilt.
    IsLoaded = False
    LoadData()
    oCalendar.UpdateBoldedDates()
    IsLoaded = True
    oCalendar.Focus()
    oCalendar.Invalidate()
    Invalidate()
  End Sub

  Private Sub SaveCurMonth()
    Dim Idx As Integer
    Dim rwHoliday As rwHoliday
    Dim IsChanged As Boolean = False
    Dim IsNew As Boolean = False

    ' Slots for days the month lacks, such as 31 in April, keep an empty Name and NameOrig, so
    ' they cause no statement.
    For Idx = 1 To 31
      rwHoliday = aMonthData.Item(Idx)
      rwHoliday.Name = rwHoliday.Name.Trim
      ' NameOrig holds the name as loaded, so emptied, new and renamed days each give a delete,
      ' insert or update, and unchanged days give none.
      If rwHoliday.Name = "" Then
        If rwHoliday.NameOrig = "" Then
        Else
          If rwHoliday.Id > 0 Then
            Main.DM.Execute("delete from HOLIDAY where ID=" & rwHoliday.Id.ToString)
            IsChanged = True
            IsNew = True
          End If

        End If
      Else
        If rwHoliday.NameOrig = "" Then
          ' A new row's date comes from HolDate, which CheckNameText set to the selected date.
          rwHoliday.Id = Main.PK.GetNewId()
          Main.DM.Execute("insert into HOLIDAY (ID,DATE,NAME) values (" & rwHoliday.Id.ToString & "," & _
                                                Main.DtoC(rwHoliday.HolDate) & ",'" & rwHoliday.Name.Replace("'", "''") & "')")
          IsChanged = True
          IsNew = True
        Else
          If rwHoliday.Name <> rwHoliday.NameOrig Then
            Main.DM.Execute("update HOLIDAY set NAME='" & rwHoliday.Name.Replace("'", "''") & "' where ID=" & rwHoliday.Id.ToString)
            IsChanged = True
          End If
        End If
      End If
    Next
    If IsChanged Then
      ' The argument is 1 when a row was inserted or deleted and 0 when rows were only renamed.
      If IsNew Then
        Main.RF.RefreshData(Main.RF.C_Holidays, 1)
      Else
        Main.RF.RefreshData(Main.RF.C_Holidays, 0)
      End If
    End If
  End Sub

  Private Sub LoadData()
    Dim rwHoliday As rwHoliday
    Dim dvHolidays As DataView
    Dim Idx As Integer
    Dim MonthCur As Integer
    Dim YearCur As Integer
    Dim DayCur As Integer


    oCalendar.RemoveAllBoldedDates()
    oCalendar.Refresh()

    ' Month and year come from the calendar selection, not from the fields, so a call during
    ' construction loads the initially selected month.
    MonthCur = oCalendar.SelectionStart.Month
    YearCur = oCalendar.SelectionStart.Year
    DayCur = oCalendar.SelectionStart.Day

    dvHolidays = Main.DM.GetData("select * from HOLIDAY where year(DATE)=" & YearCur.ToString & _
                                  " and month(DATE)=" & MonthCur.ToString)


    aMonthData = New ArrayList
    ' 32 slots, 0 to 31, so any day of month can be used directly as the index.
    For Idx = 0 To 31
      rwHoliday = New rwHoliday()
      aMonthData.Add(rwHoliday)
    Next

    For Idx = 0 To dvHolidays.Count - 1
      rwHoliday = aMonthData.Item(CType(dvHolidays.Item(Idx).Item("DATE"), Date).Day)
      rwHoliday.Id = CType(dvHolidays.Item(Idx).Item("ID"), Integer)
      rwHoliday.HolDate = CType(dvHolidays.Item(Idx).Item("DATE"), Date)
      rwHoliday.HolDay = rwHoliday.HolDate.Day
      rwHoliday.Name = CType(dvHolidays.Item(Idx).Item("NAME"), String).Trim()
      rwHoliday.NameOrig = CType(dvHolidays.Item(Idx).Item("NAME"), String).Trim()
      rwHoliday.IsExist = True
      rwHoliday.IsAddedToCalendar = True
      oCalendar.AddBoldedDate(rwHoliday.HolDate)
    Next
    With dvHolidays
      .Table.Clear()
      .Dispose()
      dvHolidays = Nothing
    End With
  End Sub

  Private Sub CheckNameText()
    Dim CurDay As Integer
    Dim rwHoliday As rwHoliday

    CurDay = DateCur.Day
    rwHoliday = aMonthData.Item(CurDay)
    ' An emptied name clears the bold mark at once; the row is only deleted later by SaveCurMonth.
    rwHoliday.IsChanged = True
    If TxName.Text.Trim() = "" Then
      oCalendar.RemoveBoldedDate(rwHoliday.HolDate)
      oCalendar.UpdateBoldedDates()
      rwHoliday.IsAddedToCalendar = False
      rwHoliday.IsDeleted = True
      rwHoliday.Name = TxName.Text.Trim()
    Else
      rwHoliday.HolDate = DateCur
      rwHoliday.HolDay = rwHoliday.HolDate.Day
      rwHoliday.Name = TxName.Text.Trim()
      rwHoliday.IsDeleted = False
      ' The flag keeps a date from being added to the bold list again on every keystroke.
      If rwHoliday.IsAddedToCalendar Then
      Else
        oCalendar.AddBoldedDate(rwHoliday.HolDate)
        oCalendar.UpdateBoldedDates()
      End If
      rwHoliday.IsAddedToCalendar = True
    End If
  End Sub

  Public Overrides Sub RePos()
    oCalendar.Left = 26
    oCalendar.Top = 20
  End Sub

  Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
    ' Pending edits of the month shown are saved before the form is closed.
    SaveCurMonth()
    Main.RF.Close(Me)
  End Sub
End Class
