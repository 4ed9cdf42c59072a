''' <summary>
''' Provider Time table (Setup > Schedules > Provider Time table [77]): a row a provider, a column
''' a day (14 from DateFr), each day a working day with its hours, a day off, a holiday or a
''' disabled schedule. Set-up of a provider, adjustment of a day, day off / working day, and the
''' copy of a provider or of a month (FrSelectProviderToCopy, FrSelectMonthToCopy).
''' </summary>
Public Class FrProvidersTime

    ''' <summary>
    ''' Date of the first column.
    ''' </summary>
    Public DateFr As Date = Date.Today
    ''' <summary>
    ''' Holds one rwProvTimeTable per grid row. LoadData rebuilds it, and CurRow and SetControls
    ''' read it.
    ''' </summary>
    Private aData As ArrayList
    Private aHeader As ArrayList

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        IsUseDataProviders = True
        IsUseDataHoliday = True
        IsUseDataSchedules = True
        ' The first column starts on the week start that SH gives for today.
        DateFr = Main.SH.GetWeekStart(Date.Today)
        Grid1.Init(Me)
        Grid1.GridSelectedIndex = 0
        LoadData()
        ' LoadData has to run before SetControls, because SetControls reads aData.Count.
        IsLoaded = True
        SetControls()
        Main.WaitDelete()
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
        ' All edits need ENSETUP rights and at least one row. Copying a provider needs at least
        ' two rows.
        Dim lCan As Boolean = Main.SC.GetRight("ENSETUP").CanAccess AndAlso aData.Count > 0
        BtSetup.Enabled = lCan
        BtDayAdj.Enabled = lCan
        BtDayOff.Enabled = lCan
        BtWorkDay.Enabled = lCan
        BtCopyProvider.Enabled = lCan AndAlso aData.Count > 1
        BtCopyMonth.Enabled = lCan
    End Sub

    ''' <summary>
    ''' Every provider and room (a disabled schedule too, so it can be enabled again) and its 14
    ''' days from DateFr.
    ''' </summary>
    Public Sub LoadData()
        Grid1.StopRefresh()
        aData = New ArrayList
        aHeader = New ArrayList
        For i As Integer = 0 To Grid1.DataCols
            aHeader.Add(New rwTtHeader(DateFr.AddDays(i)))
        Next
        ' Only PHYS rows marked as provider or room are read, limited by the user's ID filter and
        ' sorted by name.
        Dim dv As DataView = Main.DM.GetData("select ID,LASTNAME,FIRSTNAME from PHYS where (PROVIDER or ROOM) and ID" & Main.SC.GetUserFilterIn & "order by LASTNAME,FIRSTNAME")
        If Not dv Is Nothing Then
            For i As Integer = 0 To dv.Count - 1
                Dim nId As Integer = CInt(dv(i)("ID"))
                Dim sName As String = CStr(dv(i)("LASTNAME")).Trim
                ' Example: last name "Smith" with first name "Ann" gives "Smith, Ann". A blank
                ' first name leaves just "Smith".
                If CStr(dv(i)("FIRSTNAME")).Trim <> "" Then sName &= ", " & CStr(dv(i)("FIRSTNAME")).Trim
                Dim rw As New rwProvTimeTable(nId, sName)
                rw.IsDisSched = Main.SH.GetProvSetup(nId).IsDisSched
                For k As Integer = 0 To Grid1.DataCols - 1
                    rw.aDays.Add(Main.SH.GetProvTTOneDay(nId, DateFr.AddDays(k)))
                Next
                aData.Add(rw)
            Next
            dv.Dispose()
        End If
        ' The selection is kept in range after a reload. Example: with row 5 selected and only 3
        ' rows now, row 2 is selected. An empty list leaves the index at -1.
        If Grid1.GridSelectedIndex >= aData.Count Then Grid1.GridSelectedIndex = aData.Count - 1
        If Grid1.GridSelectedIndex < 0 And aData.Count > 0 Then Grid1.GridSelectedIndex = 0
        Grid1.SetData(aData, aHeader, aData.Count = 0)
        Grid1.Invalidate()
        ShowInfo()
    End Sub

    Public Overrides Sub ReLoadData()
        LoadData()
        SetControls()
    End Sub

    Private Function CurRow() As rwProvTimeTable
        If Grid1.GridSelectedIndex < 0 Or Grid1.GridSelectedIndex >= aData.Count Then Return Nothing
        Return CType(aData(Grid1.GridSelectedIndex), rwProvTimeTable)
    End Function

    ''' <summary>
    ''' The date is DateFr plus the grid column. Example: with a Monday start, column 3 is Thursday.
    ''' </summary>
    Private Function CurDate() As Date
        Return DateFr.AddDays(Grid1.CurCol)
    End Function

    Private Sub ShowInfo()
        Dim rw As rwProvTimeTable = CurRow()
        If rw Is Nothing Then
            LbInfo.Text = "No providers"
            Exit Sub
        End If
        ' A disabled schedule wins over a holiday, and a holiday counts only when the day is not
        ' marked as a working day. A day off comes next, and otherwise the hours are shown.
        ' Example: 450 minutes shows "7.50 hours".
        Dim d As rwProvTTOneDay = CType(rw.aDays(Grid1.CurCol), rwProvTTOneDay)
        Dim s As String = rw.Name & ", " & d.DayDate.DayOfWeek.ToString & " " & GetDateAsString(d.DayDate) & ": "
        If d.IsDisSched Then
            s &= "schedule disabled"
        ElseIf d.IsHoliday And Not d.IsWorkDay Then
            s &= "holiday " & Main.SH.GetHolidayName(d.DayDate)
        ElseIf d.IsDayOff Then
            s &= "day off"
        Else
            s &= (d.WorkingMinutesPerDay / 60).ToString("N2") & " hours"
        End If
        If d.IsAdjusted Then s &= " (adjusted)"
        LbInfo.Text = s
    End Sub

#Region " Grid calls "
    ''' <summary>
    ''' Moving by one day shifts the whole window and reloads every provider.
    ''' </summary>
    Public Sub MoveDataDayPrev()
        DateFr = DateFr.AddDays(-1)
        LoadData()
    End Sub

    Public Sub MoveDataDayNext()
        DateFr = DateFr.AddDays(1)
        LoadData()
    End Sub

    ''' <summary>
    ''' Adjusts the selected day of the selected provider (FrProvTimeEdit).
    ''' </summary>
    Public Sub DayAdj()
        Dim rw As rwProvTimeTable = CurRow()
        ' The button's enabled state is checked too, so a call from the grid obeys the same rights
        ' as a click.
        If rw Is Nothing OrElse Not BtDayAdj.Enabled Then Exit Sub
        Dim f As New FrProvTimeEdit(Main.SH.GetDayAdj(rw.Id, CurDate()), rw.Name)
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then Changed()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Sets up the selected provider's working time (FrProvTimeEdit).
    ''' </summary>
    Public Sub ProvSetup()
        Dim rw As rwProvTimeTable = CurRow()
        If rw Is Nothing OrElse Not BtSetup.Enabled Then Exit Sub
        Dim f As New FrProvTimeEdit(Main.SH.GetProvSetup(rw.Id), rw.Name)
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then Changed()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' The day is saved straight away with no dialog, and any adjustment flag on it is cleared.
    ''' </summary>
    Public Sub SetDayOff()
        Dim rw As rwProvTimeTable = CurRow()
        If rw Is Nothing OrElse Not BtDayOff.Enabled Then Exit Sub
        Dim da As rwDayAdj = Main.SH.GetDayAdj(rw.Id, CurDate())
        da.IsDayOff = True
        da.IsDayAdj = False
        da.IsDefault = False
        Main.SH.SaveDayAdj(da)
        Changed()
    End Sub

    ''' <summary>
    ''' Makes the selected day a working day with the provider's working time (a day off or a
    ''' holiday too).
    ''' </summary>
    Public Sub SetWorkingDay()
        Dim rw As rwProvTimeTable = CurRow()
        If rw Is Nothing OrElse Not BtWorkDay.Enabled Then Exit Sub
        ' The stored day is marked as adjusted working time. The times it already holds are kept
        ' unchanged.
        Dim da As rwDayAdj = Main.SH.GetDayAdj(rw.Id, CurDate())
        da.IsDayOff = False
        da.IsDayAdj = True
        da.IsWorkTime = True
        da.IsDefault = False
        Main.SH.SaveDayAdj(da)
        Changed()
    End Sub

    Public Sub CloseOk()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Other open forms are told that schedules changed, and then this table is reloaded and its
    ''' buttons are reset.
    ''' </summary>
    Private Sub Changed()
        Main.RF.RefreshData(Main.RF.C_Schedules, 0)
        LoadData()
        SetControls()
    End Sub
#End Region

#Region " Controls "
    ''' <summary>
    ''' KeyUp is handled as well, so moving with the keys also updates the status line.
    ''' </summary>
    Private Sub Grid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.Click, Grid1.KeyUp
        ShowInfo()
    End Sub

    Private Sub BtSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSetup.Click
        ProvSetup()
    End Sub

    Private Sub BtDayAdj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDayAdj.Click
        DayAdj()
    End Sub

    Private Sub BtDayOff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDayOff.Click
        SetDayOff()
    End Sub

    Private Sub BtWorkDay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtWorkDay.Click
        SetWorkingDay()
    End Sub

    Private Sub BtCopyProvider_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCopyProvider.Click
        Dim f As New FrSelectProviderToCopy
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Main.SH.CopyProvider()
            Changed()
            Me.Cursor = Cursors.Default
        End If
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Copies the selected provider's 4 weeks from the first Monday of the chosen month (this year)
    ''' onto the 4 weeks from the first Monday of the month shown.
    ''' </summary>
    Private Sub BtCopyMonth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCopyMonth.Click
        Dim rw As rwProvTimeTable = CurRow()
        If rw Is Nothing Then Exit Sub
        Dim f As New FrSelectMonthToCopy
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            ' The target is the first Monday of the month that holds DateFr, and DateFr's year
            ' goes to CopyMonth.
            Dim dTarget As Date = Main.SH.GetFirstMonday(DateFr.Year, DateFr.Month)
            Main.SH.CopyMonth(rw.Id, DateFr.Year, dTarget)
            Changed()
            Me.Cursor = Cursors.Default
        End If
        f.Dispose()
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form is removed from RF when its handle is destroyed.
    ''' </summary>
    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Main.RF.Close(Me)
    End Sub
#End Region

End Class
