''' <summary>
''' Collects the settings for the to-do list report and runs it. LoadData restores the saved
''' parameters and fills a week list, and SetControls enables either the date picker or the week
''' list to match the chosen mode. BtOk_Click turns the choice into a ReportFrom/ReportTo range,
''' saves it through RP and runs RptToDoList. The two radio handlers keep day and week mode
''' exclusive, but only after loading has finished.
''' </summary>
Public Class FrPrintToDo
    Dim Params As RptToDoList.RptParams

    Public Sub New()
        MyBase.New()
        ' ---------- This call is required by the Windows Form Designer.
        InitializeComponent()
        ' ---------- Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        LoadData()
        SetControls()
        Me.Cursor = Cursors.Default
        WaitDelete()
    End Sub

    Private Sub LoadData()
        Params = RP.LoadRptToDoListParams
        TxDate.Value = Params.ReportFrom
        RbDay.Checked = Params.IsDay
        RbWeek.Checked = Params.IsWeek
        CmWeek.DropDownStyle = ComboBoxStyle.DropDownList
        CmWeek.Items.Clear()
        CmWeek.MaxDropDownItems = 12

        ' The list holds 41 weeks. Starting 140 days back and stepping forward to the first day of
        ' the week makes entry 20 the first week start on or after ReportFrom. For example, if
        ' ReportFrom already falls on that weekday, entry 20 equals ReportFrom.
        Dim dt As DateTime = Params.ReportFrom.AddDays(-140)
        Do Until dt.DayOfWeek = SH.FirstDayOfWeek
            dt = dt.AddDays(1)
        Loop
        ' DateFr holds the date of entry 0, and BtOk_Click adds SelectedIndex weeks to it, so it
        ' must stay unchanged until then.
        Params.DateFr = dt
        For i As Integer = 0 To 40
            CmWeek.Items.Add(dt.ToShortDateString)
            dt = dt.AddDays(7)
        Next
        CmWeek.SelectedIndex = 20
        ' This is set last so the CheckedChanged handlers ignore the radio changes made above.
        IsLoaded = True
    End Sub

    Private Sub SetControls()
        If RbDay.Checked Then
            TxDate.Enabled = True
            TxDate.Value = Params.ReportFrom
        Else
            TxDate.Enabled = False
            ' In week mode the date picker is blanked, and the week list alone decides the range.
            TxDate.Value = EMPTYDATE
        End If
        If RbWeek.Checked Then
            CmWeek.Enabled = True
        Else
            CmWeek.Enabled = False
        End If
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        Params.IsDay = RbDay.Checked
        Params.IsWeek = RbWeek.Checked
        Params.DayDate = TxDate.Value
        ' Day mode without a date stops here, before DateFr is shifted, so a later OK still counts
        ' weeks from entry 0.
        If Params.IsDay And (Params.DayDate = EMPTYDATE) Then
            TxDate.Focus()
            Exit Sub
        End If
        ' For example, with index 3 the range starts 21 days after entry 0 and ends 6 days after
        ' that start, covering 7 days in all.
        Params.DateFr = Params.DateFr.AddDays(CmWeek.SelectedIndex * 7)
        Params.DateTo = Params.DateFr.AddDays(6)
        ' A day report covers just the picked date as both start and end.
        If Params.IsDay Then
            Params.ReportFrom = TxDate.Value
            Params.ReportTo = Params.ReportFrom
        End If
        If Params.IsWeek Then
            Params.ReportFrom = Params.DateFr
            Params.ReportTo = Params.DateTo
        End If
        RP.SaveRptToDoListParams(Params)
        Dim rpt As New RptToDoList(Params)
        rpt.RunReport()
        Me.Close()
    End Sub

    Private Sub RbWeek_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbWeek.CheckedChanged
        If Not IsLoaded Then Exit Sub
        If RbWeek.Checked Then
            RbDay.Checked = False
        End If
        SetControls()
        CmWeek.Focus()
    End Sub

    Private Sub RbDay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbDay.CheckedChanged
        If Not IsLoaded Then Exit Sub
        If RbDay.Checked Then
            RbWeek.Checked = False
        End If
        SetControls()
        TxDate.Focus()
    End Sub
End Class
