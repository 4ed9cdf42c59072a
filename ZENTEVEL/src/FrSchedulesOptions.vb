' Edits a set of scheduling options: working days, first day of week, time-block size, work and
' break hours, a holiday flag and fourteen labelled colors, all read from and written to members
' of SH. The constructor fills the controls from SH and enables Save by access right. Only after
' that does it set IsLoaded, which the selection, check and color handlers test so that loading
' does not set them off. After loading, each relevant change runs CalcHours, which writes all
' control values back into SH through CopyControlsToSH and shows the recalculated hours, so SH
' holds the edits while the form is open. Save validates, copies once more, calls SH.SaveData and
' RF.RefreshData, while Cancel calls SH.LoadData before closing.
Partial Class FrSchedulesOptions
    Inherits bsFormEdit

    ''' <summary>
    ''' InitializeComponent must run before FormNew, because LoadData writes into the controls it
    ''' creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

    ''' <summary>
    ''' Order matters here. LoadData runs while IsLoaded is still False, so the Checked,
    ''' SelectedIndex and Color assignments it makes raise their handlers without effect, and
    ''' setting IsLoaded afterwards arms them. Without the guard, setting ChIsSun.Checked would run
    ''' CopyControlsToSH and overwrite SH.IsMon with the not yet loaded ChIsMon before the next line
    ''' reads it. The wait cursor set here stays until Form_Shown restores it.
    ''' </summary>
    Private Sub FormNew()

        Me.Cursor = Cursors.WaitCursor

        LoadData()
        SetControls()

        IsLoaded = True

        WaitDelete()

    End Sub

    ''' <summary>
    ''' Restores the cursor set in FormNew once the form is visible and puts focus on ChDisHolidays.
    ''' </summary>
    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        ChDisHolidays.Focus()
    End Sub
    ''' <summary>
    ''' Save is enabled only when the right looked up under "ENSETUP" reports CanAccess; Cancel is
    ''' left as it is.
    ''' </summary>
    Private Sub SetControls()

        BtSave.Enabled = SC.GetRight("ENSETUP").CanAccess

    End Sub

    ''' <summary>
    ''' Checks run in order, and the first failure shows a message and returns with the form still
    ''' open. Only when all checks pass are the controls copied into SH, SH.SaveData called, the two
    ''' refreshes requested and the form closed.
    ''' </summary>
    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click

        ' At least one of the seven day boxes must be checked.
        If ChIsMon.Checked = False AndAlso ChIsTue.Checked = False AndAlso ChIsWed.Checked = False AndAlso ChIsThu.Checked = False _
       AndAlso ChIsFri.Checked = False AndAlso ChIsSat.Checked = False AndAlso ChIsSun.Checked = False Then
            Main.Msg("Please set working days")
            Exit Sub
        End If

        ' At least one of the fourteen color boxes must be checked. The handler returns only when
        ' the message box reports Ok, and any other result lets the save continue.
        If ChColor1.Checked = False AndAlso ChColor2.Checked = False AndAlso ChColor3.Checked = False AndAlso ChColor4.Checked = False _
                   AndAlso ChColor5.Checked = False AndAlso ChColor6.Checked = False AndAlso ChColor7.Checked = False AndAlso ChColor8.Checked = False _
                   AndAlso ChColor9.Checked = False AndAlso ChColor10.Checked = False AndAlso ChColor11.Checked = False AndAlso ChColor12.Checked = False _
                   AndAlso ChColor13.Checked = False AndAlso ChColor14.Checked = False Then

            If MsgBox("Please select colors ", CStl(MsgBoxStyle.Information), C_ZENTEVEL) = MsgBoxResult.Ok Then
                Exit Sub
            End If

        End If

        ' A break needs both ends or neither, with -1 marking an empty break combo. Example: from
        ' 720 and to -1 gives (False Or True) And (720 <> -1), which is True, so it is rejected.
        ' Both at -1 are equal and pass as no break.
        If (CmBreakFr.ValueMinutes = -1 Or CmBreakTo.ValueMinutes = -1) And CmBreakFr.ValueMinutes <> CmBreakTo.ValueMinutes Then
            Msg("Check break!")
            Exit Sub
        End If

        ' Equal start and end are rejected. A reversed pair passes here because CopyControlsToSH
        ' swaps it.
        If CmWorkTimeFr.ValueMinutes = CmWorkTimeTo.ValueMinutes Then
            Msg("Check work time")
            Exit Sub
        End If
        ' These four checks keep both break ends inside the work time and apply only when a break
        ' is set. After the check above, CmBreakFr at -1 means CmBreakTo is -1 too. Example: work
        ' 480 to 1020 with break 720 to 780 passes, while a break starting at 450 fails here
        ' because 480 > 450.
        If CmWorkTimeFr.ValueMinutes > CmBreakFr.ValueMinutes And CmBreakFr.ValueMinutes <> -1 Then
            Msg("Check break!")
            Exit Sub
        End If
        If CmWorkTimeFr.ValueMinutes > CmBreakTo.ValueMinutes And CmBreakFr.ValueMinutes <> -1 Then
            Msg("Check break!")
            Exit Sub
        End If
        If CmWorkTimeTo.ValueMinutes < CmBreakFr.ValueMinutes And CmBreakFr.ValueMinutes <> -1 Then
            Msg("Check break!")
            Exit Sub
        End If
        If CmWorkTimeTo.ValueMinutes < CmBreakTo.ValueMinutes And CmBreakFr.ValueMinutes <> -1 Then
            Msg("Check break!")
            Exit Sub
        End If

        ' CalcHours may not have run since the last edit, because changing the time block, first
        ' day, color boxes or label text does not call it. The controls are therefore copied again
        ' right before SH.SaveData.
        CopyControlsToSH()
        SH.SaveData()

        RF.RefreshData(RF.C_Holidays, 0)
        RF.RefreshData(RF.C_Schedules, 0)

        Me.Close()

    End Sub

    ''' <summary>
    ''' While the form is open, CalcHours keeps writing edits into SH, so Cancel calls SH.LoadData
    ''' before closing rather than just closing; otherwise the unsaved edits would remain in SH.
    ''' </summary>
    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        SH.LoadData()
        Me.Close()
    End Sub


    ''' <summary>
    ''' Keeps the start no later than the end by pushing the end combo up to the new start, then
    ''' makes the new start the lower bound of both break combos. Each break combo is reloaded with
    ''' the value CalcHours last copied into SH.BreakFr or SH.BreakTo. CalcHours runs only
    ''' afterwards, so the reload sees values from before this change. Example: if the start moves
    ''' from 480 to 600 while the end is 540, the end becomes 600.
    ''' </summary>
    Private Sub CmWorkTimeFr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmWorkTimeFr.SelectedIndexChanged
        If IsLoaded = False Then Exit Sub

        If CmWorkTimeFr.ValueMinutes > CmWorkTimeTo.ValueMinutes Then
            CmWorkTimeTo.SetValueMunites(CmWorkTimeFr.ValueMinutes)
        End If

        CmBreakFr.MinutesFr = CmWorkTimeFr.ValueMinutes
        CmBreakFr.ReLoadData(SH.BreakFr)
        CmBreakTo.MinutesFr = CmWorkTimeFr.ValueMinutes
        CmBreakTo.ReLoadData(SH.BreakTo)

        CalcHours()


    End Sub

    ''' <summary>
    ''' Does the same as the start handler, but for the upper bound of both break combos. It leaves
    ''' the start alone, since CopyControlsToSH swaps a reversed pair.
    ''' </summary>
    Private Sub CmWorkTimeTo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmWorkTimeTo.SelectedIndexChanged
        If IsLoaded = False Then Exit Sub

        CmBreakFr.MinutesTo = CmWorkTimeTo.ValueMinutes
        CmBreakFr.ReLoadData(SH.BreakFr)
        CmBreakTo.MinutesTo = CmWorkTimeTo.ValueMinutes
        CmBreakTo.ReLoadData(SH.BreakTo)

        CalcHours()

    End Sub

    ''' <summary>
    ''' Pushes the break end up to the break start when the start passes it. An empty start of -1 is
    ''' never greater than the end, so clearing the break leaves the end untouched.
    ''' </summary>
    Private Sub CmBreakFr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmBreakFr.SelectedIndexChanged
        If IsLoaded = False Then Exit Sub

        If CmBreakFr.ValueMinutes > CmBreakTo.ValueMinutes Then
            CmBreakTo.SetValueMunites(CmBreakFr.ValueMinutes)
        End If
        CalcHours()

    End Sub

    ''' <summary>
    ''' Only the hours need updating here, because the break ordering is kept by the break-start
    ''' handler.
    ''' </summary>
    Private Sub CmBreakTo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmBreakTo.SelectedIndexChanged
        If IsLoaded = False Then Exit Sub
        CalcHours()
    End Sub

    ''' <summary>
    ''' Each of the seven day boxes only refreshes the hours line; the same body repeats for every
    ''' day.
    ''' </summary>
    Private Sub ChIsFri_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsFri.CheckedChanged
        If IsLoaded = False Then Exit Sub
        CalcHours()
    End Sub

    Private Sub ChIsMon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsMon.CheckedChanged
        If IsLoaded = False Then Exit Sub
        CalcHours()
    End Sub

    Private Sub ChIsSat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsSat.CheckedChanged
        If IsLoaded = False Then Exit Sub
        CalcHours()
    End Sub

    Private Sub ChIsSun_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsSun.CheckedChanged
        If IsLoaded = False Then Exit Sub
        CalcHours()
    End Sub

    Private Sub ChIsThu_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsThu.CheckedChanged
        If IsLoaded = False Then Exit Sub
        CalcHours()
    End Sub

    Private Sub ChIsTue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsTue.CheckedChanged
        If IsLoaded = False Then Exit Sub
        CalcHours()
    End Sub

    Private Sub ChIsWed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsWed.CheckedChanged
        If IsLoaded = False Then Exit Sub
        CalcHours()
    End Sub

    ''' <summary>
    ''' Applies the new time-block size to all four time combos and rebuilds them with no value
    ''' passed. The new size reaches SH.TimeBlockMinutes only at the next CopyControlsToSH, because
    ''' this handler does not call CalcHours.
    ''' </summary>
    Private Sub CmTimeBMinut_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmTimeBMinut.SelectedIndexChanged
        If IsLoaded = False Then Exit Sub

        Dim xMinutes As Integer = GetMinutesFromCmTimeBlockMinut()

        CmWorkTimeFr.IntervalMinutes = xMinutes
        CmWorkTimeFr.ReLoadData()
        CmWorkTimeTo.IntervalMinutes = xMinutes
        CmWorkTimeTo.ReLoadData()
        CmBreakFr.IntervalMinutes = xMinutes
        CmBreakFr.ReLoadData()
        CmBreakTo.IntervalMinutes = xMinutes
        CmBreakTo.ReLoadData()

    End Sub

    ''' <summary>
    ''' Mirrors the chosen color into the matching label box background; the same body repeats for
    ''' all fourteen buttons. It is skipped while loading because LoadData sets each background
    ''' itself inside its own Try.
    ''' </summary>
    Private Sub BtColor1_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor1.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor1.BackColor = BtColor1.Color
    End Sub

    Private Sub BtColor2_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor2.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor2.BackColor = BtColor2.Color
    End Sub

    Private Sub BtColor3_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor3.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor3.BackColor = BtColor3.Color
    End Sub

    Private Sub BtColor4_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor4.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor4.BackColor = BtColor4.Color
    End Sub

    Private Sub BtColor5_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor5.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor5.BackColor = BtColor5.Color
    End Sub

    Private Sub BtColor6_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor6.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor6.BackColor = BtColor6.Color
    End Sub

    Private Sub BtColor7_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor7.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor7.BackColor = BtColor7.Color
    End Sub

    Private Sub BtColor8_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor8.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor8.BackColor = BtColor8.Color
    End Sub

    Private Sub BtColor9_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor9.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor9.BackColor = BtColor9.Color
    End Sub

    Private Sub BtColor10_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor10.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor10.BackColor = BtColor10.Color
    End Sub

    Private Sub BtColor11_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor11.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor11.BackColor = BtColor11.Color
    End Sub

    Private Sub BtColor12_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor12.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor12.BackColor = BtColor12.Color
    End Sub

    Private Sub BtColor13_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor13.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor13.BackColor = BtColor13.Color
    End Sub

    Private Sub BtColor14_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtColor14.ColorChanged
        If IsLoaded = False Then Exit Sub
        TxColor14.BackColor = BtColor14.Color
    End Sub

    ''' <summary>
    ''' CS_COLORLABEL is the text shown in a box whose label is empty. Entering the box clears it,
    ''' leaving the box blank puts it back, and CopyControlsToSH turns it into an empty label. The
    ''' same GotFocus and LostFocus pair repeats for each of the fourteen boxes.
    ''' </summary>
    Private Sub TxColor1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor1.GotFocus
        If TxColor1.Text.Trim = CS_COLORLABEL Then TxColor1.Text = ""
    End Sub
    Private Sub TxColor1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor1.LostFocus
        If TxColor1.Text.Trim = "" Then TxColor1.Text = CS_COLORLABEL
    End Sub
    Private Sub TxColor2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor2.GotFocus
        If TxColor2.Text.Trim = CS_COLORLABEL Then TxColor2.Text = ""
    End Sub
    Private Sub TxColor2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor2.LostFocus
        If TxColor2.Text.Trim = "" Then TxColor2.Text = CS_COLORLABEL
    End Sub
    Private Sub TxColor3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor3.GotFocus
        If TxColor3.Text.Trim = CS_COLORLABEL Then TxColor3.Text = ""
    End Sub
    Private Sub TxColor3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor3.LostFocus
        If TxColor3.Text.Trim = "" Then TxColor3.Text = CS_COLORLABEL
    End Sub
    Private Sub TxColor4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor4.GotFocus
        If TxColor4.Text.Trim = CS_COLORLABEL Then TxColor4.Text = ""
    End Sub
    Private Sub TxColor4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor4.LostFocus
        If TxColor4.Text.Trim = "" Then TxColor4.Text = CS_COLORLABEL
    End Sub
    Private Sub TxColor5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor5.GotFocus
        If TxColor5.Text.Trim = CS_COLORLABEL Then TxColor5.Text = ""
    End Sub
    Private Sub TxColor5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor5.LostFocus
        If TxColor5.Text.Trim = "" Then TxColor5.Text = CS_COLORLABEL
    End Sub
    Private Sub TxColor6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor6.GotFocus
        If TxColor6.Text.Trim = CS_COLORLABEL Then TxColor6.Text = ""
    End Sub
    Private Sub TxColor6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor6.LostFocus
        If TxColor6.Text.Trim = "" Then TxColor6.Text = CS_COLORLABEL
    End Sub
    Private Sub TxColor7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor7.GotFocus
        If TxColor7.Text.Trim = CS_COLORLABEL Then TxColor7.Text = ""
    End Sub
    Private Sub TxColor7_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor7.LostFocus
        If TxColor7.Text.Trim = "" Then TxColor7.Text = CS_COLORLABEL
    End Sub
    Private Sub TxColor8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor8.GotFocus
        If TxColor8.Text.Trim = CS_COLORLABEL Then TxColor8.Text = ""
    End Sub
    Private Sub TxColor8_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor8.LostFocus
        If TxColor8.Text.Trim = "" Then TxColor8.Text = CS_COLORLABEL
    End Sub
    Private Sub TxColor9_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor9.GotFocus
        If TxColor9.Text.Trim = CS_COLORLABEL Then TxColor9.Text = ""
    End Sub
    Private Sub TxColor9_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor9.LostFocus
        If TxColor9.Text.Trim = "" Then TxColor9.Text = CS_COLORLABEL
    End Sub
    Private Sub TxColor10_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor10.GotFocus
        If TxColor10.Text.Trim = CS_COLORLABEL Then TxColor10.Text = ""
    End Sub
    Private Sub TxColor10_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor10.LostFocus
        If TxColor10.Text.Trim = "" Then TxColor10.Text = CS_COLORLABEL
    End Sub
    Private Sub TxColor11_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor11.GotFocus
        If TxColor11.Text.Trim = CS_COLORLABEL Then TxColor11.Text = ""
    End Sub
    Private Sub TxColor11_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor11.LostFocus
        If TxColor11.Text.Trim = "" Then TxColor11.Text = CS_COLORLABEL
    End Sub
    Private Sub TxColor12_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor12.GotFocus
        If TxColor12.Text.Trim = CS_COLORLABEL Then TxColor12.Text = ""
    End Sub
    Private Sub TxColor12_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor12.LostFocus
        If TxColor12.Text.Trim = "" Then TxColor12.Text = CS_COLORLABEL
    End Sub
    Private Sub TxColor13_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor13.GotFocus
        If TxColor13.Text.Trim = CS_COLORLABEL Then TxColor13.Text = ""
    End Sub
    Private Sub TxColor13_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor13.LostFocus
        If TxColor13.Text.Trim = "" Then TxColor13.Text = CS_COLORLABEL
    End Sub
    Private Sub TxColor14_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor14.GotFocus
        If TxColor14.Text.Trim = CS_COLORLABEL Then TxColor14.Text = ""
    End Sub
    Private Sub TxColor14_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxColor14.LostFocus
        If TxColor14.Text.Trim = "" Then TxColor14.Text = CS_COLORLABEL
    End Sub

    ''' <summary>
    ''' Fills every control from SH while IsLoaded is False. The time combos are set up in a fixed
    ''' order: the work combos are reloaded first, because the break combos take their MinutesFr and
    ''' MinutesTo bounds from the work combos' ValueMinutes.
    ''' </summary>
    Private Sub LoadData()

        ' DropDownList lets the user pick only a listed item, which the index-based lookups for
        ' first day and time block depend on.
        CmFirstDayWeek.DropDownStyle = ComboBoxStyle.DropDownList
        CmTimeBMinut.DropDownStyle = ComboBoxStyle.DropDownList

        ChIsSun.Checked = SH.IsSun
        ChIsMon.Checked = SH.IsMon
        ChIsTue.Checked = SH.IsTue
        ChIsWed.Checked = SH.IsWed
        ChIsThu.Checked = SH.IsThu
        ChIsFri.Checked = SH.IsFri
        ChIsSat.Checked = SH.IsSat

        ChColor1.Checked = SH.IsChColor1
        ChColor2.Checked = SH.IsChColor2
        ChColor3.Checked = SH.IsChColor3
        ChColor4.Checked = SH.IsChColor4
        ChColor5.Checked = SH.IsChColor5
        ChColor6.Checked = SH.IsChColor6
        ChColor7.Checked = SH.IsChColor7
        ChColor8.Checked = SH.IsChColor8
        ChColor9.Checked = SH.IsChColor9
        ChColor10.Checked = SH.IsChColor10
        ChColor11.Checked = SH.IsChColor11
        ChColor12.Checked = SH.IsChColor12
        ChColor13.Checked = SH.IsChColor13
        ChColor14.Checked = SH.IsChColor14

        CmFirstDayWeek.Items.Clear()
        CmFirstDayWeek.Items.Add("Sunday")
        CmFirstDayWeek.Items.Add("Monday")
        CmFirstDayWeek.Items.Add("Tuesday")
        CmFirstDayWeek.Items.Add("Wednesday")
        CmFirstDayWeek.Items.Add("Thursday")
        CmFirstDayWeek.Items.Add("Friday")
        CmFirstDayWeek.Items.Add("Saturday")


        ' Indexes 0 to 6 match Sunday through Saturday in the order added. Any stored value
        ' outside that range, such as 9 or -1, falls back to Sunday.
        If SH.FirstDayOfWeek > -1 And SH.FirstDayOfWeek < CmFirstDayWeek.Items.Count Then
            CmFirstDayWeek.SelectedIndex = SH.FirstDayOfWeek

        Else
            CmFirstDayWeek.SelectedIndex = 0

        End If

        CmTimeBMinut.Items.Clear()
        CmTimeBMinut.Items.Add("1 Min")
        CmTimeBMinut.Items.Add("5 Min")
        CmTimeBMinut.Items.Add("10 Min")
        CmTimeBMinut.Items.Add("15 Min")
        CmTimeBMinut.Items.Add("20 Min")
        CmTimeBMinut.Items.Add("30 Min")
        CmTimeBMinut.Items.Add("45 Min")
        CmTimeBMinut.Items.Add("60 Min")

        ' Maps stored minutes to an item index. This table, the item list above and
        ' GetMinutesFromCmTimeBlockMinut must keep the same order. An unlisted value such as 25
        ' selects 15 Min, so the next copy writes 15 back to SH.
        Select Case SH.TimeBlockMinutes
            Case 1
                CmTimeBMinut.SelectedIndex = 0
            Case 5
                CmTimeBMinut.SelectedIndex = 1
            Case 10
                CmTimeBMinut.SelectedIndex = 2
            Case 15
                CmTimeBMinut.SelectedIndex = 3
            Case 20
                CmTimeBMinut.SelectedIndex = 4
            Case 30
                CmTimeBMinut.SelectedIndex = 5
            Case 45
                CmTimeBMinut.SelectedIndex = 6
            Case 60
                CmTimeBMinut.SelectedIndex = 7
            Case Else
                CmTimeBMinut.SelectedIndex = 3

        End Select


        ' The start combo adds the first time block but not the last, and the end combo does the
        ' reverse; the break combos below follow the same pattern.
        CmWorkTimeFr.IsAddFirstTimeBlock = True
        CmWorkTimeFr.IsAddLastTimeBlock = False
        CmWorkTimeFr.IntervalMinutes = SH.TimeBlockMinutes
        CmWorkTimeFr.ReLoadData(SH.WorkTimeFr)

        CmWorkTimeTo.IsAddFirstTimeBlock = False
        CmWorkTimeTo.IsAddLastTimeBlock = True
        CmWorkTimeTo.IntervalMinutes = SH.TimeBlockMinutes
        CmWorkTimeTo.ReLoadData(SH.WorkTimeTo)


        ' IsEmptyValue lets the break combos hold no break, which is the -1 tested in the save
        ' checks and in CopyControlsToSH.
        CmBreakFr.IsEmptyValue = True
        CmBreakFr.IsAddFirstTimeBlock = True
        CmBreakFr.IsAddLastTimeBlock = False
        CmBreakFr.IntervalMinutes = SH.TimeBlockMinutes

        ' These bounds must be set after the work combos are reloaded, since they read those
        ' combos' current ValueMinutes.
        CmBreakFr.MinutesFr = CmWorkTimeFr.ValueMinutes
        CmBreakFr.MinutesTo = CmWorkTimeTo.ValueMinutes
        CmBreakFr.ReLoadData(SH.BreakFr)

        CmBreakTo.IsEmptyValue = True
        CmBreakTo.IsAddFirstTimeBlock = False
        CmBreakTo.IsAddLastTimeBlock = True
        CmBreakTo.IntervalMinutes = SH.TimeBlockMinutes

        CmBreakTo.MinutesFr = CmWorkTimeFr.ValueMinutes
        CmBreakTo.MinutesTo = CmWorkTimeTo.ValueMinutes

        CmBreakTo.ReLoadData(SH.BreakTo)

        ChDisHolidays.Checked = SH.DisHolidays

        ' An empty stored label is shown as CS_COLORLABEL, and CopyControlsToSH reverses this on
        ' the way back.
        If SH.Color1.Label = "" Then
            TxColor1.Text = CS_COLORLABEL
        Else
            TxColor1.Text = SH.Color1.Label
        End If
        If SH.Color2.Label = "" Then
            TxColor2.Text = CS_COLORLABEL
        Else
            TxColor2.Text = SH.Color2.Label
        End If
        If SH.Color3.Label = "" Then
            TxColor3.Text = CS_COLORLABEL
        Else
            TxColor3.Text = SH.Color3.Label
        End If
        If SH.Color4.Label = "" Then
            TxColor4.Text = CS_COLORLABEL
        Else
            TxColor4.Text = SH.Color4.Label
        End If
        If SH.Color5.Label = "" Then
            TxColor5.Text = CS_COLORLABEL
        Else
            TxColor5.Text = SH.Color5.Label
        End If
        If SH.Color6.Label = "" Then
            TxColor6.Text = CS_COLORLABEL
        Else
            TxColor6.Text = SH.Color6.Label
        End If
        If SH.Color7.Label = "" Then
            TxColor7.Text = CS_COLORLABEL
        Else
            TxColor7.Text = SH.Color7.Label
        End If
        If SH.Color8.Label = "" Then
            TxColor8.Text = CS_COLORLABEL
        Else
            TxColor8.Text = SH.Color8.Label
        End If
        If SH.Color9.Label = "" Then
            TxColor9.Text = CS_COLORLABEL
        Else
            TxColor9.Text = SH.Color9.Label
        End If
        If SH.Color10.Label = "" Then
            TxColor10.Text = CS_COLORLABEL
        Else
            TxColor10.Text = SH.Color10.Label
        End If
        If SH.Color11.Label = "" Then
            TxColor11.Text = CS_COLORLABEL
        Else
            TxColor11.Text = SH.Color11.Label
        End If
        If SH.Color12.Label = "" Then
            TxColor12.Text = CS_COLORLABEL
        Else
            TxColor12.Text = SH.Color12.Label
        End If
        If SH.Color13.Label = "" Then
            TxColor13.Text = CS_COLORLABEL
        Else
            TxColor13.Text = SH.Color13.Label
        End If
        If SH.Color14.Label = "" Then
            TxColor14.Text = CS_COLORLABEL
        Else
            TxColor14.Text = SH.Color14.Label
        End If

        ' ColorName is what CopyControlsToSH stores from Color.Name, so colors round-trip through
        ' Color.FromName.
        BtColor1.Color = Drawing.Color.FromName(SH.Color1.ColorName)
        BtColor2.Color = Drawing.Color.FromName(SH.Color2.ColorName)
        BtColor3.Color = Drawing.Color.FromName(SH.Color3.ColorName)
        BtColor4.Color = Drawing.Color.FromName(SH.Color4.ColorName)
        BtColor5.Color = Drawing.Color.FromName(SH.Color5.ColorName)
        BtColor6.Color = Drawing.Color.FromName(SH.Color6.ColorName)
        BtColor7.Color = Drawing.Color.FromName(SH.Color7.ColorName)
        BtColor8.Color = Drawing.Color.FromName(SH.Color8.ColorName)
        BtColor9.Color = Drawing.Color.FromName(SH.Color9.ColorName)
        BtColor10.Color = Drawing.Color.FromName(SH.Color10.ColorName)
        BtColor11.Color = Drawing.Color.FromName(SH.Color11.ColorName)
        BtColor12.Color = Drawing.Color.FromName(SH.Color12.ColorName)
        BtColor13.Color = Drawing.Color.FromName(SH.Color13.ColorName)
        BtColor14.Color = Drawing.Color.FromName(SH.Color14.ColorName)

        ' Color.FromName gives a zero-alpha color for a name it does not recognise, and a TextBox
        ' throws when given a transparent BackColor. Each assignment has its own Try, so one bad
        ' stored name leaves only that box's background unchanged and the rest still load.
        Try
            Me.TxColor1.BackColor = BtColor1.Color
        Catch ex As Exception

        End Try
        Try
            Me.TxColor2.BackColor = BtColor2.Color
        Catch ex As Exception

        End Try
        Try
            Me.TxColor3.BackColor = BtColor3.Color
        Catch ex As Exception

        End Try
        Try
            Me.TxColor4.BackColor = BtColor4.Color
        Catch ex As Exception

        End Try
        Try
            Me.TxColor5.BackColor = BtColor5.Color
        Catch ex As Exception

        End Try
        Try
            Me.TxColor6.BackColor = BtColor6.Color
        Catch ex As Exception

        End Try
        Try
            Me.TxColor7.BackColor = BtColor7.Color
        Catch ex As Exception

        End Try
        Try
            Me.TxColor8.BackColor = BtColor8.Color
        Catch ex As Exception

        End Try
        Try
            Me.TxColor9.BackColor = BtColor9.Color
        Catch ex As Exception

        End Try
        Try
            Me.TxColor10.BackColor = BtColor10.Color
        Catch ex As Exception

        End Try
        Try
            Me.TxColor11.BackColor = BtColor11.Color
        Catch ex As Exception

        End Try
        Try
            Me.TxColor12.BackColor = BtColor12.Color
        Catch ex As Exception

        End Try
        Try
            Me.TxColor13.BackColor = BtColor13.Color
        Catch ex As Exception

        End Try
        Try
            Me.TxColor14.BackColor = BtColor14.Color
        Catch ex As Exception

        End Try

        ' Fills the hours line once, since the handlers that normally do it are not armed yet. It
        ' also copies the controls straight back into SH, so values normalised during loading,
        ' such as a first day reset to 0 or a time block reset to 15, reach SH at once.
        CalcHours()

    End Sub

    ''' <summary>
    ''' Reverses the Select in LoadData: index 6 returns 45. No selection (-1) or any index outside
    ''' 0 to 7 returns 15, the same default LoadData uses for unknown minutes.
    ''' </summary>
    Private Function GetMinutesFromCmTimeBlockMinut() As Integer

        Select Case CmTimeBMinut.SelectedIndex
            Case 0
                Return 1
            Case 1
                Return 5
            Case 2
                Return 10
            Case 3
                Return 15
            Case 4
                Return 20
            Case 5
                Return 30
            Case 6
                Return 45
            Case 7
                Return 60
            Case Else
                Return 15
        End Select

    End Function
    ''' <summary>
    ''' Recomputes through SH rather than from the controls. It copies all controls into SH first,
    ''' so SH.CalcWorkingHours sees the current edits. Minutes are divided by 60 and formatted with
    ''' two decimals; for example, 450 minutes per day shows 7.50 and 2250 per week shows 37.50.
    ''' </summary>
    Private Sub CalcHours()

        CopyControlsToSH()
        SH.CalcWorkingHours()
        LbHours.Text = "Hours per day: " & (SH.WorkMinutesPerDay / 60).ToString("N2") & " ,  per week: " & (SH.WorkMinutesPerWeek / 60).ToString("N2")

    End Sub

    ''' <summary>
    ''' Writes every control into SH and normalises on the way: reversed ranges are swapped, an
    ''' empty break becomes zero length, and CS_COLORLABEL becomes an empty label. CalcHours and
    ''' Save both depend on it, so any new control must be added both here and in LoadData.
    ''' </summary>
    Private Sub CopyControlsToSH()

        SH.IsSun = ChIsSun.Checked
        SH.IsMon = ChIsMon.Checked
        SH.IsTue = ChIsTue.Checked
        SH.IsWed = ChIsWed.Checked
        SH.IsThu = ChIsThu.Checked
        SH.IsFri = ChIsFri.Checked
        SH.IsSat = ChIsSat.Checked

        SH.IsChColor1 = ChColor1.Checked
        SH.IsChColor2 = ChColor2.Checked
        SH.IsChColor3 = ChColor3.Checked
        SH.IsChColor4 = ChColor4.Checked
        SH.IsChColor5 = ChColor5.Checked
        SH.IsChColor6 = ChColor6.Checked
        SH.IsChColor7 = ChColor7.Checked
        SH.IsChColor8 = ChColor8.Checked
        SH.IsChColor9 = ChColor9.Checked
        SH.IsChColor10 = ChColor10.Checked
        SH.IsChColor11 = ChColor11.Checked
        SH.IsChColor12 = ChColor12.Checked
        SH.IsChColor13 = ChColor13.Checked
        SH.IsChColor14 = ChColor14.Checked

        ' Stores the combo index directly, on the same 0 to 6 scale that LoadData accepts.
        SH.FirstDayOfWeek = CmFirstDayWeek.SelectedIndex

        SH.TimeBlockMinutes = GetMinutesFromCmTimeBlockMinut()

        ' Reversed work times are stored swapped; for example, a start of 1020 and an end of 480
        ' are stored as 480 to 1020.
        If CmWorkTimeFr.ValueMinutes > CmWorkTimeTo.ValueMinutes Then
            SH.WorkTimeFr = CmWorkTimeTo.ValueMinutes
            SH.WorkTimeTo = CmWorkTimeFr.ValueMinutes
        Else
            SH.WorkTimeFr = CmWorkTimeFr.ValueMinutes
            SH.WorkTimeTo = CmWorkTimeTo.ValueMinutes
        End If

        ' With no break, both ends are set to the start combo's value, giving a zero-length break.
        ' Example: work 480 to 1020 with an empty break gives BreakFr = BreakTo = 480. A reversed
        ' break such as 780 to 720 is stored as 720 to 780.
        If CmBreakFr.ValueMinutes = -1 Then
            SH.BreakFr = CmWorkTimeFr.ValueMinutes
            SH.BreakTo = CmWorkTimeFr.ValueMinutes
        ElseIf CmBreakFr.ValueMinutes > CmBreakTo.ValueMinutes Then
            SH.BreakFr = CmBreakTo.ValueMinutes
            SH.BreakTo = CmBreakFr.ValueMinutes
        Else
            SH.BreakFr = CmBreakFr.ValueMinutes
            SH.BreakTo = CmBreakTo.ValueMinutes
        End If

        SH.DisHolidays = ChDisHolidays.Checked


        ' Color, name and brush are set together so they stay consistent, and Color.Name is what
        ' LoadData later passes to Color.FromName. A new SolidBrush is built for each color on
        ' every call, which means each time CalcHours runs.
        SH.Color1.Color = BtColor1.Color
        SH.Color1.ColorName = BtColor1.Color.Name
        SH.Color1.Brush = New SolidBrush(SH.Color1.Color)

        SH.Color2.Color = BtColor2.Color
        SH.Color2.ColorName = BtColor2.Color.Name
        SH.Color2.Brush = New SolidBrush(SH.Color2.Color)

        SH.Color3.Color = BtColor3.Color
        SH.Color3.ColorName = BtColor3.Color.Name
        SH.Color3.Brush = New SolidBrush(SH.Color3.Color)

        SH.Color4.Color = BtColor4.Color
        SH.Color4.ColorName = BtColor4.Color.Name
        SH.Color4.Brush = New SolidBrush(SH.Color4.Color)

        SH.Color5.Color = BtColor5.Color
        SH.Color5.ColorName = BtColor5.Color.Name
        SH.Color5.Brush = New SolidBrush(SH.Color5.Color)

        SH.Color6.Color = BtColor6.Color
        SH.Color6.ColorName = BtColor6.Color.Name
        SH.Color6.Brush = New SolidBrush(SH.Color6.Color)

        SH.Color7.Color = BtColor7.Color
        SH.Color7.ColorName = BtColor7.Color.Name
        SH.Color7.Brush = New SolidBrush(SH.Color7.Color)

        SH.Color8.Color = BtColor8.Color
        SH.Color8.ColorName = BtColor8.Color.Name
        SH.Color8.Brush = New SolidBrush(SH.Color8.Color)

        SH.Color9.Color = BtColor9.Color
        SH.Color9.ColorName = BtColor9.Color.Name
        SH.Color9.Brush = New SolidBrush(SH.Color9.Color)

        SH.Color10.Color = BtColor10.Color
        SH.Color10.ColorName = BtColor10.Color.Name
        SH.Color10.Brush = New SolidBrush(SH.Color10.Color)

        SH.Color11.Color = BtColor11.Color
        SH.Color11.ColorName = BtColor11.Color.Name
        SH.Color11.Brush = New SolidBrush(SH.Color11.Color)

        SH.Color12.Color = BtColor12.Color
        SH.Color12.ColorName = BtColor12.Color.Name
        SH.Color12.Brush = New SolidBrush(SH.Color12.Color)

        SH.Color13.Color = BtColor13.Color
        SH.Color13.ColorName = BtColor13.Color.Name
        SH.Color13.Brush = New SolidBrush(SH.Color13.Color)

        SH.Color14.Color = BtColor14.Color
        SH.Color14.ColorName = BtColor14.Color.Name
        SH.Color14.Brush = New SolidBrush(SH.Color14.Color)

        ' CS_COLORLABEL is stored as an empty label, and any other text is stored trimmed, so a
        ' label of only spaces is also stored empty.
        If TxColor1.Text.Trim = CS_COLORLABEL Then
            SH.Color1.Label = ""
        Else
            SH.Color1.Label = TxColor1.Text.Trim
        End If
        If TxColor2.Text.Trim = CS_COLORLABEL Then
            SH.Color2.Label = ""
        Else
            SH.Color2.Label = TxColor2.Text.Trim
        End If
        If TxColor3.Text.Trim = CS_COLORLABEL Then
            SH.Color3.Label = ""
        Else
            SH.Color3.Label = TxColor3.Text.Trim
        End If
        If TxColor4.Text.Trim = CS_COLORLABEL Then
            SH.Color4.Label = ""
        Else
            SH.Color4.Label = TxColor4.Text.Trim
        End If
        If TxColor5.Text.Trim = CS_COLORLABEL Then
            SH.Color5.Label = ""
        Else
            SH.Color5.Label = TxColor5.Text.Trim
        End If
        If TxColor6.Text.Trim = CS_COLORLABEL Then
            SH.Color6.Label = ""
        Else
            SH.Color6.Label = TxColor6.Text.Trim
        End If
        If TxColor7.Text.Trim = CS_COLORLABEL Then
            SH.Color7.Label = ""
        Else
            SH.Color7.Label = TxColor7.Text.Trim
        End If
        If TxColor8.Text.Trim = CS_COLORLABEL Then
            SH.Color8.Label = ""
        Else
            SH.Color8.Label = TxColor8.Text.Trim
        End If
        If TxColor9.Text.Trim = CS_COLORLABEL Then
            SH.Color9.Label = ""
        Else
            SH.Color9.Label = TxColor9.Text.Trim
        End If
        If TxColor10.Text.Trim = CS_COLORLABEL Then
            SH.Color10.Label = ""
        Else
            SH.Color10.Label = TxColor10.Text.Trim
        End If
        If TxColor11.Text.Trim = CS_COLORLABEL Then
            SH.Color11.Label = ""
        Else
            SH.Color11.Label = TxColor11.Text.Trim
        End If
        If TxColor12.Text.Trim = CS_COLORLABEL Then
            SH.Color12.Label = ""
        Else
            SH.Color12.Label = TxColor12.Text.Trim
        End If
        If TxColor13.Text.Trim = CS_COLORLABEL Then
            SH.Color13.Label = ""
        Else
            SH.Color13.Label = TxColor13.Text.Trim
        End If
        If TxColor14.Text.Trim = CS_COLORLABEL Then
            SH.Color14.Label = ""
        Else
            SH.Color14.Label = TxColor14.Text.Trim
        End If

    End Sub

    ''' <summary>
    ''' Runs whenever the window handle is destroyed, which covers closing through Save and through
    ''' Cancel, so RF.Close receives this form on either path.
    ''' </summary>
    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        RF.Close(Me)
    End Sub

End Class
