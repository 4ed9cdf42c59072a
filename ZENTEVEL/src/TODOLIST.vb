Imports ZENTEVEL.Main

Public Class TodoList
    Implements IDisposable
#Region " Class Variables & Properties "

    ''' <summary>
    ''' Created lazily by Show or InitFrTodoList. Hide keeps it alive, and nothing here sets it back
    ''' to Nothing.
    ''' </summary>
    Public FrTodoList As TodoListWindow

    ''' <summary>
    ''' The day that every query and recurrence check is measured against; the constructor sets it
    ''' to today.
    ''' </summary>
    Public TodoDate As Date
    Public TodoData As New ArrayList
    Public LsTasksItemHeight As Integer = 50

#End Region

#Region " Constructor "
    Public Sub New()
        TodoDate = Date.Today
    End Sub
#End Region

#Region " ShowHide "
    Public Sub Run()
        ' US.LsTodoListShow remembers whether the list was open. If it was not, the window opens
        ' only when CheckTasksPresent finds pending tasks.
        If US.LsTodoListShow Then
            Show()
        Else
            CheckTasksPresent()
        End If
    End Sub
    ''' <summary>
    ''' A window that was never created counts as hidden, so the first call shows it.
    ''' </summary>
    Public Sub ShowHide()
        If FrTodoList Is Nothing Then
            Show()
        Else
            If FrTodoList.Visible Then
                Hide()
            Else
                Show()
            End If
        End If
    End Sub
    Public Sub AddShow()
        Show()
        ' Show runs first so that FrTodoList exists before AddNewTask is called on it.
        FrTodoList.AddNewTask()
    End Sub

    Public Sub Show()
        If FrTodoList Is Nothing Then
            ' Stored bounds are repaired before use: a negative height or a width under 140 falls
            ' back to 400, and a negative left places the window 87 in from the main form's right
            ' edge. For example, a client width of 1200 gives left = 1200 - 400 - 87 = 713.
            If US.LsTodoListHeight < 0 Then US.LsTodoListHeight = 400
            If US.LsTodoListWidth < 140 Then US.LsTodoListWidth = 400
            If US.LsTodoListLeft < 0 Then US.LsTodoListLeft = Main.oFrMain.ClientSize.Width - US.LsTodoListWidth - 87
            If US.LsTodoListTop < 0 Then US.LsTodoListTop = 0
            FrTodoList = New TodoListWindow(Me)
            FrTodoList.SetSize(US.LsTodoListWidth, US.LsTodoListHeight, US.LsTodoListLeft, US.LsTodoListTop)
            ' Data is loaded and the high-task timer set only when the window is first created;
            ' later Show calls just make it visible again.
            LoadTodoData()
            CheckHighTasks()
            Main.oFrMain.AddOwnedForm(FrTodoList)
            FrTodoList.MdiParent = Main.oFrMain
            FrTodoList.Show()
        Else
            FrTodoList.Visible = True
        End If
        US.LsTodoListShow = True
    End Sub

    Public Sub Hide()
        If FrTodoList IsNot Nothing Then
            ' Stops the high-task timer while the window is hidden; Show does not restart it for a
            ' window that already exists.
            FrTodoList.TimerHighStop()
            FrTodoList.Visible = False
        End If
        US.LsTodoListShow = False
    End Sub
    ''' <summary>
    ''' Creates and sizes the window with the same defaults as Show, but without loading data,
    ''' checking high tasks or displaying it.
    ''' </summary>
    Public Sub InitFrTodoList()
        If FrTodoList Is Nothing Then
            If US.LsTodoListHeight < 0 Then US.LsTodoListHeight = 400
            If US.LsTodoListWidth < 140 Then US.LsTodoListWidth = 400
            If US.LsTodoListLeft < 0 Then US.LsTodoListLeft = Main.oFrMain.ClientSize.Width - US.LsTodoListWidth - 87
            If US.LsTodoListTop < 0 Then US.LsTodoListTop = 0
            FrTodoList = New TodoListWindow(Me)
            FrTodoList.SetSize(US.LsTodoListWidth, US.LsTodoListHeight, US.LsTodoListLeft, US.LsTodoListTop)
        End If
    End Sub
#End Region

#Region " Functions "
    Public Sub CheckTasksPresent()
        Dim bRest As Boolean = False
        Dim dv As DataView = DM.GetData("select * from TODOLIST where (!DONE) and ( ( DATE <= " & DtoC(TodoDate) & " and LASTDATE > " & DtoC(TodoDate) & ") OR ( DATE <= " & DtoC(TodoDate) & " and NOT ISENDAFTER ) ) ")
        If dv.Count < 1 Then
            bRest = False
        Else
            bRest = True
        End If
        ' Only the row count is needed, so the fetched table is emptied right away.
        dv.Table.Clear()
        dv = Nothing
        If bRest Then
            Show()
        End If

    End Sub
    Public Sub CheckTasksPresent4Timer()
        Dim bRest As Boolean = False
        Dim dv As DataView = DM.GetData("select * from TODOLIST where (!DONE) and ( ( DATE <= " & DtoC(TodoDate) & " and LASTDATE > " & DtoC(TodoDate) & ") OR ( DATE <= " & DtoC(TodoDate) & " and NOT ISENDAFTER ) ) ")
        ' Keeps only pending rows whose TIME text equals the current ToShortTimeString result. A
        ' match therefore needs TIME stored in the same culture format and this check to run
        ' during that minute.
        dv.RowFilter = "TIME = '" & Date.Now.ToShortTimeString.Trim & "'"
        If dv.Count < 1 Then
            bRest = False
        Else
            bRest = True
        End If
        dv.Table.Clear()
        dv = Nothing
        If bRest Then
            Show()
        End If

    End Sub

    Public Sub CheckHighTasks()

        ' The flag and timer are cleared first, so when no high tasks remain the timer ends up
        ' stopped.
        FrTodoList.IsTaskHigh = False
        FrTodoList.TimerHighStop()
        ''-Aprec HIGH tasks
        Dim dv As DataView = DM.GetData("select * from TODOLIST where HIGH and (!DONE) and ( ( DATE <= " & DtoC(TodoDate) & " and LASTDATE > " & DtoC(TodoDate) & ") OR ( DATE <= " & DtoC(TodoDate) & " and NOT ISENDAFTER ) )")

        If dv.Count < 1 Then
            FrTodoList.TimerHighStop()
            dv.Table.Clear()
            dv = Nothing
            Return
        End If

        FrTodoList.IsTaskHigh = True
        FrTodoList.TimerHighStart()
        dv.Table.Clear()
        dv = Nothing

    End Sub


    Public Sub DeleteRowById(ByVal nId As Integer)
        DM.Execute("delete from TODOLIST where ID=" & nId.ToString)
    End Sub
    Public Sub SaveRow(ByVal rw As TodoListRow)
        ' Values are added in the order of the ? marks, ending with ID for the WHERE clause. A new
        ' column must go into both the SQL text and the Add calls at the same position.
        Dim sql As New SQL("update TODOLIST set DATE=?,DATEDONE=?,DONE=?,TEXT=?,HIGH=?,IDUSER=?,IDPAT=?,ISDAILY=?,ISWEEKLY=?,ISMONTHLY=?,RECUR=?,ISSUN=?,ISMON=?,ISTUE=?,ISWED=?,ISTHU=?,ISFRI=?,ISSAT=?,ISENDAFTER=?,OCCUR=?,MONTHLY=?,TIME=?,LASTDATE=?,ISRECURPAT=? where ID=?")
        sql.AddDate("@DATE", rw.TaskDate)
        sql.AddDate("@DATEDONE", rw.TaskDateDone)
        sql.AddBoolean("@DONE", rw.TaskDone)
        sql.AddString("@TEXT", rw.TaskText.Trim)
        sql.AddBoolean("@HIGH", rw.TaskHigh)
        sql.AddInteger("@IDUSER", rw.IdUser)
        sql.AddInteger("@IDPAT", rw.IdPatient)
        sql.AddBoolean("@ISDAILY", rw.IsDaily)
        sql.AddBoolean("@ISWEEKLY", rw.IsWeekly)
        sql.AddBoolean("@ISMONTHLY", rw.IsMonthly)
        sql.AddInteger("@RECUR", rw.Recur)
        sql.AddBoolean("@ISSUN", rw.IsSun)
        sql.AddBoolean("@ISMON", rw.IsMon)
        sql.AddBoolean("@ISTUE", rw.IsTue)
        sql.AddBoolean("@ISWED", rw.IsWed)
        sql.AddBoolean("@ISTHU", rw.IsThu)
        sql.AddBoolean("@ISFRI", rw.IsFri)
        sql.AddBoolean("@ISSAT", rw.IsSat)
        sql.AddBoolean("@ISENDAFTER", rw.IsEndAfter)
        sql.AddInteger("@OCCUR", rw.Occur)
        sql.AddInteger("@MONTHLY", rw.Monthly)
        sql.AddString("@TIME", rw.Time)
        sql.AddDate("@LASTDATE", rw.LastDate4Task)
        sql.AddBoolean("@ISRECURPAT", rw.IsRecPattern)
        sql.AddInteger("@ID", rw.Id)
        sql.Execute()
    End Sub
    Public Sub SaveNewRow(ByVal rw As TodoListRow)
        ' The new key is written back into the passed row, so the caller sees the Id that was
        ' inserted.
        rw.Id = PK.GetNewId()
        Dim sql As New SQL("insert into TODOLIST (ID,IDUSER,DATE,DATEDONE,DONE,TEXT,HIGH,IDPAT,ISDAILY,ISWEEKLY,ISMONTHLY,RECUR,ISSUN,ISMON,ISTUE,ISWED,ISTHU,ISFRI,ISSAT,ISENDAFTER,OCCUR,MONTHLY,TIME,LASTDATE,ISRECURPAT) values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)")
        sql.AddInteger("@ID", rw.Id)
        sql.AddInteger("@IDUSER", rw.IdUser)
        sql.AddDate("@DATE", rw.TaskDate)
        sql.AddDate("@DATEDONE", rw.TaskDateDone)
        sql.AddBoolean("@DONE", rw.TaskDone)
        sql.AddString("@TEXT", rw.TaskText.Trim)
        sql.AddBoolean("@HIGH", rw.TaskHigh)
        sql.AddInteger("@IDPAT", rw.IdPatient)
        sql.AddBoolean("@ISDAILY", rw.IsDaily)
        sql.AddBoolean("@ISWEEKLY", rw.IsWeekly)
        sql.AddBoolean("@ISMONTHLY", rw.IsMonthly)
        sql.AddInteger("@RECUR", rw.Recur)
        sql.AddBoolean("@ISSUN", rw.IsSun)
        sql.AddBoolean("@ISMON", rw.IsMon)
        sql.AddBoolean("@ISTUE", rw.IsTue)
        sql.AddBoolean("@ISWED", rw.IsWed)
        sql.AddBoolean("@ISTHU", rw.IsThu)
        sql.AddBoolean("@ISFRI", rw.IsFri)
        sql.AddBoolean("@ISSAT", rw.IsSat)
        sql.AddBoolean("@ISENDAFTER", rw.IsEndAfter)
        sql.AddInteger("@OCCUR", rw.Occur)
        sql.AddInteger("@MONTHLY", rw.Monthly)
        sql.AddString("@TIME", rw.Time)
        sql.AddDate("@LASTDATE", rw.LastDate4Task)
        sql.AddBoolean("@ISRECURPAT", rw.IsRecPattern)
        sql.Execute()
    End Sub

    Public Sub LoadTodoData()
        ' Unlike the pending-task checks, this query has no DONE filter, so finished tasks inside
        ' the date window are listed too. ORDER BY TEXT sets the list order.
        Dim dv As DataView = DM.GetData("select * from TODOLIST where  ( DATE <= " & DtoC(TodoDate) & " and LASTDATE > " & DtoC(TodoDate) & ") OR ( DATE <= " & DtoC(TodoDate) & " and NOT ISENDAFTER )order by TEXT")
        TodoData = Nothing
        TodoData = New ArrayList
        Dim dr As DataRowView
        For i As Integer = 0 To dv.Count - 1
            dr = dv(i)
            If CheckRecurrencesTasks(dr) Then
                Dim rw As New TodoListRow(dr)
                TodoData.Add(rw)
            End If
        Next i
        ' DataSource is cleared before Items.Clear because a bound ListBox does not allow its
        ' Items to be changed directly.
        FrTodoList.LsTasks.DataSource = Nothing
        FrTodoList.LsTasks.Items.Clear()
        FrTodoList.LsTasks.DataSource = TodoData
        FrTodoList.IsSelectionEnable = False
    End Sub


    Public Function CheckRecurrencesTasks(ByVal rw As DataRowView) As Boolean
        ' A daily task is listed on every day the date window allows, with no weekday check.
        If rw("ISDAILY") Then Return True
        If rw("ISWEEKLY") Then
            Dim bFound As Boolean = False
            Dim newDate As Date = #12/30/1899#

            For i As Integer = 0 To CInt(rw("OCCUR")) - 1
                newDate = CDate(rw("DATE")).AddDays(i * CInt(rw("RECUR")) * 7)
                If newDate <= TodoDate And TodoDate < newDate.AddDays(7) Then
                    bFound = True
                    ' Setting i to OCCUR ends the loop at the next increment.
                    i = CInt(rw("OCCUR"))
                End If
            Next

            If bFound Then
                If (CBool(rw("ISSUN")) And (TodoDate.DayOfWeek = DayOfWeek.Sunday)) Then Return True
                If (CBool(rw("ISMON")) And (TodoDate.DayOfWeek = DayOfWeek.Monday)) Then Return True
                If (CBool(rw("ISTUE")) And (TodoDate.DayOfWeek = DayOfWeek.Tuesday)) Then Return True
                If (CBool(rw("ISWED")) And (TodoDate.DayOfWeek = DayOfWeek.Wednesday)) Then Return True
                If (CBool(rw("ISTHU")) And (TodoDate.DayOfWeek = DayOfWeek.Thursday)) Then Return True
                If (CBool(rw("ISFRI")) And (TodoDate.DayOfWeek = DayOfWeek.Friday)) Then Return True
                If (CBool(rw("ISSAT")) And (TodoDate.DayOfWeek = DayOfWeek.Saturday)) Then Return True
                Return False
            Else
                Return False
            End If

        End If
        ' Reached only when ISWEEKLY is False, because the weekly branch always returns.
        If rw("ISMONTHLY") Then
            ' MONTHLY holds a day of the month; a value larger than a month's length never matches
            ' in that month.
            If TodoDate.Day = CInt(rw("MONTHLY")) Then Return True
            Return False
        End If
        ' A row with none of ISDAILY, ISWEEKLY or ISMONTHLY set is left out of the list.
        Return False
    End Function

#End Region

#Region " IDisposable "
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ' NOTE: Do not change the signature of this method.
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    End Sub
#End Region    'IDisposable
End Class
