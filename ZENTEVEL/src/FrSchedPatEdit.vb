''' <summary>
''' Books an appointment on a provider's day, or edits one (FrSchedules.EditProvSchedule): the
''' time, a patient of the practice or a new patient by name and phone, notes, colour, details,
''' visited; a new appointment of a patient can repeat weekly (arRecurrences). OK stores it.
''' </summary>
Public Class FrSchedPatEdit

    Private oDay As SchProvDay
    Private oCell As SchProvDay.Cell
    Private IsNew As Boolean

    Public Sub New(ByVal oSchProvDay As SchProvDay, ByVal oSchCell As SchProvDay.Cell)
        MyBase.New()
        InitializeComponent()
        oDay = oSchProvDay
        oCell = oSchCell
        ' An Id of 0 marks a cell with no stored appointment, so the dialog books a new one.
        IsNew = (oCell.Id = 0)
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        LbProviderName.Text = oDay.HeaderProvName
        LbDateValue.Text = oDay.DayDate.DayOfWeek.ToString & ", " & GetDateAsString(oDay.DayDate)

        Dim nBlock As Integer = Main.SH.TimeBlockMinutes
        ' A block length below 1 from SH falls back to 15 minutes.
        If nBlock < 1 Then nBlock = 15
        Dim nFr As Integer = oCell.TimeBlockFr
        Dim nTo As Integer = oCell.TimeBlockTo
        If IsNew Then
            ' A new appointment runs from the clicked row's start for one block; for example, 540
            ' with 15-minute blocks gives 540 to 555. An edited one keeps its stored block range.
            nFr = oCell.TimeFr
            nTo = oCell.TimeFr + nBlock
        End If

        ' From: the rows of the day. To: every block end up to the end of the working time (or of
        ' the appointment, when it runs later).
        CmTimeFr.IsAddFirstTimeBlock = True
        CmTimeFr.IsAddLastTimeBlock = True
        CmTimeFr.IntervalMinutes = nBlock
        CmTimeFr.ReLoadData(nFr, oDay)
        CmTimeTo.IsAddFirstTimeBlock = True
        CmTimeTo.IsAddLastTimeBlock = True
        CmTimeTo.IntervalMinutes = nBlock
        ' The end list starts one block after the first row of the day, for example 480 + 15 =
        ' 495, so the shortest appointment lasts one block.
        CmTimeTo.MinutesFr = oDay.Item(0).TimeFr + nBlock
        CmTimeTo.MinutesTo = Math.Max(oDay.WorkTimeTo, oDay.Item(oDay.Count - 1).TimeTo)
        CmTimeTo.ReLoadData(nTo)

        CmColor.Colors = Main.SH.GetColors()
        CmColor.Items.Clear()
        For i As Integer = 0 To CmColor.Colors.Count - 1
            CmColor.Items.Add(CmColor.Colors(i).Label)
        Next
        ' The flag is set only after the colour items have been added.
        CmColor.IsLoadedData = True

        If IsNew Then
            Me.Text = "New Appointment"
            CmColor.Value = Main.LsSchedIdColor
            ' A colour id missing from the list falls back to the first colour.
            If CmColor.SelectedIndex < 0 AndAlso CmColor.Items.Count > 0 Then CmColor.SelectedIndex = 0
            ChNewPatient.Checked = False
        Else
            Me.Text = "Appointment"
            CmColor.Value = oCell.IdColor
            If CmColor.SelectedIndex < 0 AndAlso CmColor.Items.Count > 0 Then CmColor.SelectedIndex = 0
            ChNewPatient.Checked = oCell.IsNewPatient
            If Not oCell.IsNewPatient AndAlso oCell.IdPatient > 0 Then TxPAN.ChangeID(oCell.IdPatient, False)
            TxLastName.Text = oCell.PatLastName.Trim
            TxFirstName.Text = oCell.PatFirstName.Trim
            TxPhone.Text = oCell.PatPhone.Trim
            TxNotes.Text = oCell.Notes.Trim
            TxDetails.Text = oCell.Details.Trim
            ChVisited.Checked = oCell.IsVisited
        End If
        ' IsLoaded is set before SetControls so that its checks run, and IsDataChanged is reset
        ' afterwards so loading does not count as an edit.
        IsLoaded = True
        SetControls()
        IsDataChanged = False
        Main.WaitDelete()
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        If ChNewPatient.Checked Then TxLastName.Focus() Else TxPAN.Focus()
    End Sub

    Private Sub SetControls()
        If Not IsLoaded Then Exit Sub
        TxPAN.Enabled = Not ChNewPatient.Checked
        TxLastName.ReadOnly = Not ChNewPatient.Checked
        TxFirstName.ReadOnly = Not ChNewPatient.Checked
        ' A recurrence is booked for a patient of the practice, on a new appointment only.
        ChRecur.Enabled = IsNew And Not ChNewPatient.Checked
        NuOccur.Enabled = ChRecur.Enabled And ChRecur.Checked
        ' OK is enabled only with the edit right on ENSCH; the other controls stay usable.
        BtOK.Enabled = Main.SC.GetRight("ENSCH").CanEdit
    End Sub

    ''' <summary>
    ''' One handler serves both checkboxes, since each one changes what SetControls enables.
    ''' </summary>
    Private Sub ChNewPatient_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChNewPatient.CheckedChanged, ChRecur.CheckedChanged
        SetControls()
    End Sub

    Private Sub TxPAN_ValueChanged(ByRef data As spLookUpPatientControl.bsLookUpResultData) Handles TxPAN.ValueChanged
        ' An ID below 1 means no patient is chosen. A missing PATIENT1 or PATIENT2 row leaves its
        ' text boxes unchanged.
        If data.ID < 1 Then Exit Sub
        Dim rw1 As DataRow = DM.GetDataRow("select LASTNAME,FIRSTNAME from PATIENT1 where ID=" & data.ID.ToString)
        If Not rw1 Is Nothing Then
            TxLastName.Text = CStr(rw1("LASTNAME")).Trim
            TxFirstName.Text = CStr(rw1("FIRSTNAME")).Trim
        End If
        Dim rw2 As DataRow = DM.GetDataRow("select HOMEPHONE from PATIENT2 where ID=" & data.ID.ToString)
        If Not rw2 Is Nothing Then TxPhone.Text = CStr(rw2("HOMEPHONE")).Trim
    End Sub

    ''' <summary>
    ''' Checks the appointment (SH.CheckBooking) and stores it; False keeps the dialog open.
    ''' </summary>
    Protected Overrides Function IsValid() As Boolean
        Dim nFr As Integer = CmTimeFr.ValueMinutes
        Dim nTo As Integer = CmTimeTo.ValueMinutes
        ' A negative start or an end not after the start is refused; for example, 540 to 540
        ' fails.
        If nFr < 0 Or nTo <= nFr Then
            Main.Msg("Check time!")
            CmTimeFr.Focus()
            Return False
        End If
        If ChNewPatient.Checked Then
            If TxLastName.Text.Trim = "" Then
                Main.Msg("Please enter the patient's last name")
                TxLastName.Focus()
                Return False
            End If
        ElseIf TxPAN.ID < 1 Then
            Main.Msg("Please select a patient")
            TxPAN.Focus()
            Return False
        End If
        ' An appointment kept at its time is not checked again (the day may have changed since).
        If IsNew Or nFr <> oCell.TimeBlockFr Or nTo <> oCell.TimeBlockTo Then
            ' The cell's own Id is passed along. A non-empty reply is the reason the booking is
            ' refused, and it is shown to the user.
            Dim sWhy As String = Main.SH.CheckBooking(oDay, nFr, nTo, oCell.Id)
            If sWhy <> "" Then
                Main.Msg(sWhy)
                Return False
            End If
        End If

        ' The chosen colour is remembered as the default for the next new appointment.
        Main.LsSchedIdColor = CmColor.Value
        ' A recurrence is stored only through ar.SavePatientData and returns before the
        ' single-cell save below. The result is True when at least one schedule was saved.
        If IsNew AndAlso ChRecur.Enabled AndAlso ChRecur.Checked Then
            Dim ar As New arRecurrences
            ar.IdPatient = TxPAN.ID
            ar.IdProvider = oDay.IdProv
            ar.ProvFullName = oDay.HeaderProvName
            ar.PatFullName = TxPAN.FullName
            ar.IdColor = CmColor.Value
            ar.LoadPatientData(TxPAN.ID, 0)
            ' The recurrence edited here is the last item after LoadPatientData.
            Dim r As arRecurrences.drRecurrence = ar.ItemLast
            r.IsDaily = False
            r.IsWeekly = True
            r.Recur = 1
            ' The weekly pattern repeats on the weekday of the booked day.
            Select Case oDay.DayDate.DayOfWeek
                Case DayOfWeek.Sunday : r.IsSun = True
                Case DayOfWeek.Monday : r.IsMon = True
                Case DayOfWeek.Tuesday : r.IsTue = True
                Case DayOfWeek.Wednesday : r.IsWed = True
                Case DayOfWeek.Thursday : r.IsThu = True
                Case DayOfWeek.Friday : r.IsFri = True
                Case DayOfWeek.Saturday : r.IsSat = True
            End Select
            r.AppFr = nFr
            r.AppTo = nTo
            r.RangeFr = oDay.DayDate
            ' The range runs 7 days per occurrence; for example, 4 on a Monday ends four Mondays
            ' later. The end is set by the occurrence count.
            r.RangeTo = oDay.DayDate.AddDays(7 * CInt(NuOccur.Value))
            r.IsNoEnd = False
            r.IsEndBy = False
            r.IsEndAfter = True
            r.Occur = CInt(NuOccur.Value)
            ar.SavePatientData(r)
            Return ar.SavedSchedules > 0
        End If

        ' An edited appointment updates oCell in place, while a new one builds a fresh cell at the
        ' start time.
        Dim c As SchProvDay.Cell = oCell
        If IsNew Then
            c = New SchProvDay.Cell(nFr)
        End If
        c.TimeFr = nFr
        c.TimeTo = nTo
        c.IdProv = oDay.IdProv
        c.DayDate = oDay.DayDate
        c.IsNewPatient = ChNewPatient.Checked
        ' A new patient is stored with id 0 and the typed name and phone.
        If ChNewPatient.Checked Then c.IdPatient = 0 Else c.IdPatient = TxPAN.ID
        c.PatLastName = TxLastName.Text.Trim
        c.PatFirstName = TxFirstName.Text.Trim
        c.PatPhone = TxPhone.Text.Trim
        c.Notes = TxNotes.Text.Trim
        c.Details = TxDetails.Text.Trim
        c.IdColor = CmColor.Value
        c.IsVisited = ChVisited.Checked
        Main.SH.SaveProvTimeCell(c, IsNew)
        IsDataChanged = False
        Return True
    End Function

End Class
