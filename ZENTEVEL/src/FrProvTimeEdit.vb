''' <summary>
''' Edits a provider's set-up (rwProvSetup: schedule disabled, own working time and breaks) or one
''' day of the provider (rwDayAdj: day off, adjusted working time and breaks), from the time table
''' (FrProvidersTime.ProvSetup, DayAdj). OK stores it through SH.
''' </summary>
Public Class FrProvTimeEdit

    Private rwSetup As rwProvSetup
    Private rwDay As rwDayAdj
    Private IsDayMode As Boolean

    ''' <summary>
    ''' Builds the set-up editor. Option 1 maps to IsDisSched and option 2 to IsSetup, and the
    ''' stored times go to FormNew. Only rwSetup is set here, and IsDayMode stays False, so IsValid
    ''' writes and saves the set-up row.
    ''' </summary>
    Public Sub New(ByVal oSetup As rwProvSetup, ByVal sProvName As String)
        MyBase.New()
        InitializeComponent()
        rwSetup = oSetup
        IsDayMode = False
        Me.Text = "Provider Setup"
        LbName.Text = sProvName
        ChOption1.Text = "Schedule &disabled"
        ChOption2.Text = "&Own working time"
        ChOption1.Checked = rwSetup.IsDisSched
        ChOption2.Checked = rwSetup.IsSetup
        FormNew(rwSetup.WorkTimeFr, rwSetup.WorkTimeTo, rwSetup.IsBreak1, rwSetup.Break1Fr, rwSetup.Break1To, _
                rwSetup.IsBreak2, rwSetup.Break2Fr, rwSetup.Break2To, rwSetup.IsBreak3, rwSetup.Break3Fr, rwSetup.Break3To)
    End Sub

    ''' <summary>
    ''' Builds the day editor. Option 1 maps to IsDayOff and option 2 to IsDayAdj. Only rwDay is set
    ''' here, and IsDayMode is True, so IsValid writes and saves the day row.
    ''' </summary>
    Public Sub New(ByVal oDay As rwDayAdj, ByVal sProvName As String)
        MyBase.New()
        InitializeComponent()
        rwDay = oDay
        IsDayMode = True
        Me.Text = "Day Adjustment"
        ' The title reads as the provider name, then the weekday and the formatted date, for
        ' example "Smith, John - Monday, " followed by the date text.
        LbName.Text = sProvName & " - " & rwDay.DayDate.DayOfWeek.ToString & ", " & GetDateAsString(rwDay.DayDate)
        ChOption1.Text = "Day &off"
        ChOption2.Text = "&Adjusted working time"
        ChOption1.Checked = rwDay.IsDayOff
        ChOption2.Checked = rwDay.IsDayAdj
        FormNew(rwDay.WorkTimeFr, rwDay.WorkTimeTo, rwDay.IsBreak1, rwDay.Break1Fr, rwDay.Break1To, _
                rwDay.IsBreak2, rwDay.Break2Fr, rwDay.Break2To, rwDay.IsBreak3, rwDay.Break3Fr, rwDay.Break3To)
    End Sub

    ''' <summary>
    ''' FormNew fills all eight time pickers before IsLoaded is set. While it is False, the change
    ''' events raised by that filling reach SetControls and return at once. IsDataChanged is cleared
    ''' last, so the loading itself does not count as an edit.
    ''' </summary>
    Private Sub FormNew(ByVal nWorkFr As Integer, ByVal nWorkTo As Integer, _
                        ByVal IsB1 As Boolean, ByVal nB1Fr As Integer, ByVal nB1To As Integer, _
                        ByVal IsB2 As Boolean, ByVal nB2Fr As Integer, ByVal nB2To As Integer, _
                        ByVal IsB3 As Boolean, ByVal nB3Fr As Integer, ByVal nB3To As Integer)
        LoadTime(CmWorkFr, nWorkFr)
        LoadTime(CmWorkTo, nWorkTo)
        ChBreak1.Checked = IsB1 : LoadTime(CmBreak1Fr, nB1Fr) : LoadTime(CmBreak1To, nB1To)
        ChBreak2.Checked = IsB2 : LoadTime(CmBreak2Fr, nB2Fr) : LoadTime(CmBreak2To, nB2To)
        ChBreak3.Checked = IsB3 : LoadTime(CmBreak3Fr, nB3Fr) : LoadTime(CmBreak3To, nB3To)
        IsLoaded = True
        SetControls()
        IsDataChanged = False
        Main.WaitDelete()
    End Sub

    ''' <summary>
    ''' Each picker covers 0 to 1440 minutes, which is a whole day, in steps of the shared
    ''' time-block length. A length below 1 would give no usable steps, so 15 minutes is used
    ''' instead.
    ''' </summary>
    Private Sub LoadTime(ByVal Cm As CmTime, ByVal nValue As Integer)
        Cm.IsAddFirstTimeBlock = True
        Cm.IsAddLastTimeBlock = True
        Cm.IntervalMinutes = Main.SH.TimeBlockMinutes
        If Cm.IntervalMinutes < 1 Then Cm.IntervalMinutes = 15
        Cm.MinutesFr = 0
        Cm.MinutesTo = 24 * 60
        Cm.ReLoadData(nValue)
    End Sub

    Private Sub SetControls()
        If Not IsLoaded Then Exit Sub
        ' The times are edited for an own (set-up) or adjusted (day) working time only.
        Dim lTimes As Boolean = ChOption2.Checked And Not ChOption1.Checked
        ' In day mode a day off greys out the adjusted-time option. In set-up mode option 2 stays
        ' enabled even while the schedule is disabled.
        If IsDayMode Then
            ChOption2.Enabled = Not ChOption1.Checked
        End If
        CmWorkFr.Enabled = lTimes
        CmWorkTo.Enabled = lTimes
        ' A break's pickers are enabled only when the times are editable and its own box is
        ' checked. Each To picker follows its From picker.
        ChBreak1.Enabled = lTimes : CmBreak1Fr.Enabled = lTimes And ChBreak1.Checked : CmBreak1To.Enabled = CmBreak1Fr.Enabled
        ChBreak2.Enabled = lTimes : CmBreak2Fr.Enabled = lTimes And ChBreak2.Checked : CmBreak2To.Enabled = CmBreak2Fr.Enabled
        ChBreak3.Enabled = lTimes : CmBreak3Fr.Enabled = lTimes And ChBreak3.Checked : CmBreak3To.Enabled = CmBreak3Fr.Enabled
        ' Each checked break adds its length, and a negative length counts as 0. Example: work 480
        ' to 1020 is 540 minutes, and a break from 720 to 780 takes 60. That leaves 480 minutes,
        ' shown as "8.00".
        Dim nBreak As Integer = 0
        If ChBreak1.Checked Then nBreak += Math.Max(0, CmBreak1To.ValueMinutes - CmBreak1Fr.ValueMinutes)
        If ChBreak2.Checked Then nBreak += Math.Max(0, CmBreak2To.ValueMinutes - CmBreak2Fr.ValueMinutes)
        If ChBreak3.Checked Then nBreak += Math.Max(0, CmBreak3To.ValueMinutes - CmBreak3Fr.ValueMinutes)
        LbHours.Text = "Hours per day: " & (Math.Max(0, CmWorkTo.ValueMinutes - CmWorkFr.ValueMinutes - nBreak) / 60).ToString("N2")
        BtOK.Enabled = Main.SC.GetRight("ENSETUP").CanAccess
    End Sub

    ''' <summary>
    ''' Every option, break box and time picker change runs through here, so the enabled states and
    ''' the hours label always match the form.
    ''' </summary>
    Private Sub Controls_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChOption1.CheckedChanged, _
        ChOption2.CheckedChanged, ChBreak1.CheckedChanged, ChBreak2.CheckedChanged, ChBreak3.CheckedChanged, _
        CmWorkFr.SelectedIndexChanged, CmWorkTo.SelectedIndexChanged, CmBreak1Fr.SelectedIndexChanged, CmBreak1To.SelectedIndexChanged, _
        CmBreak2Fr.SelectedIndexChanged, CmBreak2To.SelectedIndexChanged, CmBreak3Fr.SelectedIndexChanged, CmBreak3To.SelectedIndexChanged
        SetControls()
    End Sub

    ''' <summary>
    ''' A break must lie inside the working time; then the row is stored.
    ''' </summary>
    Protected Overrides Function IsValid() As Boolean
        Dim lTimes As Boolean = ChOption2.Checked And Not ChOption1.Checked
        Dim nFr As Integer = CmWorkFr.ValueMinutes
        Dim nTo As Integer = CmWorkTo.ValueMinutes
        If lTimes Then
            ' The working time must start at or after 0 and end after it starts. Example: 540 to
            ' 540 is rejected.
            If nFr < 0 Or nTo <= nFr Then
                Main.Msg("Check work time")
                Return False
            End If
            ' The three breaks are checked by one loop over triples of box, From and To, and
            ' unchecked breaks are skipped. A break may touch the edges of the working time.
            ' Example: with work from 480 to 1020, a break from 480 to 510 passes, and one from
            ' 1000 to 1030 fails.
            For Each b As Object() In New Object()() {New Object() {ChBreak1, CmBreak1Fr, CmBreak1To}, _
                    New Object() {ChBreak2, CmBreak2Fr, CmBreak2To}, New Object() {ChBreak3, CmBreak3Fr, CmBreak3To}}
                If CType(b(0), CheckBox).Checked Then
                    Dim bFr As Integer = CType(b(1), CmTime).ValueMinutes
                    Dim bTo As Integer = CType(b(2), CmTime).ValueMinutes
                    If bFr < nFr Or bTo > nTo Or bTo <= bFr Then
                        Main.Msg("Check break!")
                        Return False
                    End If
                End If
            Next
        End If
        ' Nothing is written to the row until every check has passed, so a rejected form leaves
        ' the row untouched.
        If IsDayMode Then
            rwDay.IsDayOff = ChOption1.Checked
            rwDay.IsDayAdj = lTimes
            ' IsDefault is True only when the day is neither a day off nor adjusted. The times are
            ' written only when they were editable, and otherwise the row keeps its earlier
            ' values.
            rwDay.IsDefault = Not (rwDay.IsDayOff Or rwDay.IsDayAdj)
            rwDay.IsWorkTime = lTimes
            If lTimes Then
                rwDay.WorkTimeFr = nFr : rwDay.WorkTimeTo = nTo
                rwDay.IsBreak1 = ChBreak1.Checked : rwDay.Break1Fr = CmBreak1Fr.ValueMinutes : rwDay.Break1To = CmBreak1To.ValueMinutes
                rwDay.IsBreak2 = ChBreak2.Checked : rwDay.Break2Fr = CmBreak2Fr.ValueMinutes : rwDay.Break2To = CmBreak2To.ValueMinutes
                rwDay.IsBreak3 = ChBreak3.Checked : rwDay.Break3Fr = CmBreak3Fr.ValueMinutes : rwDay.Break3To = CmBreak3To.ValueMinutes
            End If
            Main.SH.SaveDayAdj(rwDay)
        Else
            ' In set-up mode, IsSetup comes from option 2 alone, and IsDefault and IsWorkTime
            ' follow it. This differs from day mode, where the disabled option also counts.
            rwSetup.IsDisSched = ChOption1.Checked
            rwSetup.IsSetup = ChOption2.Checked
            rwSetup.IsDefault = Not rwSetup.IsSetup
            rwSetup.IsWorkTime = rwSetup.IsSetup
            If rwSetup.IsSetup Then
                rwSetup.WorkTimeFr = nFr : rwSetup.WorkTimeTo = nTo
                rwSetup.IsBreak1 = ChBreak1.Checked : rwSetup.Break1Fr = CmBreak1Fr.ValueMinutes : rwSetup.Break1To = CmBreak1To.ValueMinutes
                rwSetup.IsBreak2 = ChBreak2.Checked : rwSetup.Break2Fr = CmBreak2Fr.ValueMinutes : rwSetup.Break2To = CmBreak2To.ValueMinutes
                rwSetup.IsBreak3 = ChBreak3.Checked : rwSetup.Break3Fr = CmBreak3Fr.ValueMinutes : rwSetup.Break3To = CmBreak3To.ValueMinutes
            End If
            Main.SH.SaveProvSetup(rwSetup)
        End If
        IsDataChanged = False
        Return True
    End Function

End Class
