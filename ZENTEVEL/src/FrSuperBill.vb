' Collects the options for a super bill report, stores them in a RptSuperBill.RptParams object and
' runs the report. The constructors pick a mode: free patient choice, one patient, a list of
' patients, or a new patient with name and phone given. FormNew loads the saved parameters into
' the controls, fills the two code grids and lays out the form. IsLoaded stays False until the
' form is shown, so option handlers ignore the control changes LoadData makes. OK validates with
' CheckData, copies the choices back in SaveData, and then builds and runs the report.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms.MessageBox

Public Class FrSuperBill : Inherits bsFormRf

  ''' <summary>
  ''' Holds the report parameters loaded in LoadData; the grids bind to its code and group lists,
  ''' and SaveData writes the user's choices back into it.
  ''' </summary>
  Private Params As RptSuperBill.RptParams
  ''' <summary>
  ''' False while GridsInit clears and refills the grids, and stays False if a data lookup there
  ''' returns Nothing.
  ''' </summary>
  Private IsGridFilled As Boolean = False

  ''' <summary>
  ''' True in every constructor except the parameterless one; when it is False, SaveData asks the
  ''' user to pick patients in a separate dialog.
  ''' </summary>
  Private IsModeOnePatientOnly As Boolean = False
  ''' <summary>
  ''' Set only by the patient-list constructor, so SaveData adds every id in PatIdList instead of
  ''' the single IdPatient.
  ''' </summary>
  Private IsAllSuperBill As Boolean = False
  Private IsModeNewPatient As Boolean = False
  Private IsFromSchedule As Boolean = False

  Private IdPatient As Integer = 0
  Private PatLastName As String = ""
  Private PatFirstName As String = ""
  Private PatPhone As String = ""

  ''' <summary>
  ''' Patient ids passed to the list constructor; read only when IsAllSuperBill is True.
  ''' </summary>
  Private PatIdList As ArrayList

  Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    FormNew()
  End Sub

  ''' <summary>
  ''' Single-patient mode for a patient that already exists; IsAppointmentDate is copied into
  ''' Params.IsFromSchedule when the report is saved.
  ''' </summary>
  Public Sub New(ByVal nIdPat As Integer, ByVal IsAppointmentDate As Boolean)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    IdPatient = nIdPat
    IsFromSchedule = IsAppointmentDate
    IsModeOnePatientOnly = True
    IsModeNewPatient = False

    ' Add any initialization after the InitializeComponent() call.
    FormNew()
  End Sub

  Public Sub New(ByVal IdPatList As ArrayList, ByVal IsAppointmentDate As Boolean)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
    PatIdList = IdPatList
    IsFromSchedule = IsAppointmentDate
    IsModeOnePatientOnly = True
    IsAllSuperBill = True
    IsModeNewPatient = False

    ' Add any initialization after the InitializeComponent() call.
    FormNew()
  End Sub

  ''' <summary>
  ''' New-patient mode: the name and phone given here are copied into the patient entry that
  ''' SaveData creates, instead of being looked up.
  ''' </summary>
  Public Sub New(ByVal nIdPat As Integer, ByVal sLastName As String, _
        ByVal sFirstName As String, ByVal sPhone As String, ByVal IsAppointmentDate As Boolean)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    IdPatient = nIdPat
    PatFirstName = sFirstName
    PatLastName = sLastName
    PatPhone = sPhone
    IsFromSchedule = IsAppointmentDate
    IsModeOnePatientOnly = True
    IsModeNewPatient = True
    ' Add any initialization after the InitializeComponent() call.
    FormNew()
  End Sub

  ''' <summary>
  ''' Shared setup for all constructors, which must set the mode fields before calling it because
  ''' LoadData reads them.
  ''' </summary>
  Private Sub FormNew()
    Cursor = Cursors.WaitCursor
    SuspendLayout()
    Text = "Super Bill Report"
    SetSize(678, 580, 610, 423)
    ' Shifts the form by Main.GetRandPos on each axis.
    Left += Main.GetRandPos()
    Top += Main.GetRandPos()
    ' LoadData as shown always returns True, so the grids are filled on every open.
    If LoadData() Then
      GridsInit()
    End If

    SetControls()
    RePos()
    ResumeLayout(False)
    Main.WaitDelete()
  End Sub

  Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Me.Shown
    Main.WaitDelete()
    Cursor = Cursors.Default
    Grid1.Focus()
    ' The option handlers only start reacting from this point on.
    IsLoaded = True
  End Sub

  ''' <summary>
  ''' Enables and shows controls to match the current options. The order matters: the new-patient
  ''' block overrides the enabling done by the report-type blocks, and the visits check runs last so
  ''' it can disable both print-visit options in either case.
  ''' </summary>
  Private Sub SetControls()
    LbOnly15Select.Enabled = False

    If RbLastVisit.Checked Then
      Grid1.Enabled = False
      Grid2.Enabled = False
      TxSelected.Visible = True
      LbOnly15Select.Visible = True
      Label2.Visible = True
      TxSelected.Enabled = False
      LbOnly15Select.Enabled = True
      LbOptions.Enabled = True
    End If

    If RbSelected.Checked Then
      Grid1.Enabled = True
      Grid2.Enabled = True
      TxSelected.Visible = True
      LbOnly15Select.Visible = True
      Label2.Visible = True
      TxSelected.Enabled = True
      LbOnly15Select.Enabled = True
      LbOptions.Enabled = True
    End If

    If RbGroups.Checked Then
      Grid1.Enabled = True
      Grid2.Enabled = True
      TxSelected.Visible = False
      LbOnly15Select.Visible = False
      ' In group mode the user types a print column for each group; SaveData uses only the values
      ' 1, 2 and 3.
      Label2.Text = "Please enter column number in the appropriate field, " & _
                    "valid column values are 1,2, or 3 only."
      LbOptions.Enabled = True
    Else
      Label2.Text = "To select Multiple codes, hold the Ctrl key as you click on the codes"
    End If

    ' A new patient has no prior visits, so last-visit mode, the visit print options, the
    ' balance-due option and LbOptions are turned off.
    If ChIsNewPatient.Checked Then
      RbLastVisit.Enabled = False
      RbSelected.Enabled = True
      RbIsPrintLastVisit.Enabled = False
      RbIsPrintAllPriorVisits.Enabled = False
      Grid1.Enabled = True
      Grid2.Enabled = True
      TxSelected.Enabled = True
      ChIsPatientBalanceDue.Enabled = False
      LbOnly15Select.Enabled = True
      LbOptions.Enabled = False
      ChVisits.Enabled = False
    Else
      RbLastVisit.Enabled = True
      RbSelected.Enabled = True
      RbIsPrintLastVisit.Enabled = True
      RbIsPrintAllPriorVisits.Enabled = True
      ChIsPatientBalanceDue.Enabled = True
      ChVisits.Enabled = True
    End If

    If Not ChVisits.Checked Then
      RbIsPrintAllPriorVisits.Enabled = False
      RbIsPrintLastVisit.Enabled = False
    End If


  End Sub

  Private Sub BtCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
    DialogResult = DialogResult.Cancel
    Close()
  End Sub

  Private Sub BtOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
    ' Nothing is saved unless validation passes; SaveData can also fail when the user cancels
    ' patient selection, and then the form stays open.
    If Not (CheckData()) Then Return
    Cursor = Cursors.WaitCursor
    If Not SaveData() Then
      Cursor = Cursors.Default
      Return
    End If
    ' Set only after SaveData, and only when the box is checked; nothing in this file sets it back
    ' to False.
    If ChIsAppDate.Checked Then Params.IsPrintAppointmentDate = True
    Dim Rpt As New RptSuperBill(Params)
    Rpt.RunReport()
    Cursor = Cursors.Default
    Close()
  End Sub

  Private Sub RbProviderInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbProviderInfo.Click
    If Not IsLoaded Then Return
    ' Each option handler clears the other options of its group in code, so only one of them stays
    ' checked.
    RbProviderInfo.Checked = True
    RbCompanyInfo.Checked = False
    SetControls()
  End Sub

  Private Sub RbCompanyInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbCompanyInfo.Click
    If Not IsLoaded Then Return
    RbCompanyInfo.Checked = True
    RbProviderInfo.Checked = False
    SetControls()
  End Sub

  Private Sub RbLastVisit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbLastVisit.Click
    If Not IsLoaded Then Return
    Cursor = Cursors.WaitCursor
    RbLastVisit.Checked = True
    RbSelected.Checked = False
    RbGroups.Checked = False
    ' Switching report type rebuilds both grids, because each type binds different data and
    ' columns.
    GridsInit()

    SetControls()
    Cursor = Cursors.Default
  End Sub

  Private Sub RbGroups_Click(sender As System.Object, e As System.EventArgs) Handles RbGroups.Click
    If Not IsLoaded Then Return
    Cursor = Cursors.WaitCursor
    RbLastVisit.Checked = False
    RbSelected.Checked = False
    RbGroups.Checked = True
    GridsInit()

    SetControls()
    Cursor = Cursors.Default
  End Sub

  Private Sub RbSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbSelected.Click
    If Not IsLoaded Then Return
    Cursor = Cursors.WaitCursor
    RbSelected.Checked = True
    RbLastVisit.Checked = False
    RbGroups.Checked = False
    GridsInit()

    SetControls()
    Cursor = Cursors.Default
  End Sub

  Private Sub RbIsPrintLastVisit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbIsPrintLastVisit.Click
    If Not IsLoaded Then Return
    RbIsPrintLastVisit.Checked = True
    RbIsPrintAllPriorVisits.Checked = False
    SetControls()
  End Sub

  Private Sub RbIsPrintAllPriorVisits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbIsPrintAllPriorVisits.Click
    If Not IsLoaded Then Return
    RbIsPrintAllPriorVisits.Checked = True
    RbIsPrintLastVisit.Checked = False
    SetControls()
  End Sub

  Private Sub Grid1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.SelectionChanged
    RefreshCounts()
  End Sub

  Private Sub Grid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.Click
    RefreshCounts()
  End Sub

  Private Sub Grid2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid2.Click
    RefreshCounts()
  End Sub

  Private Sub Grid2_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid2.SelectionChanged
    RefreshCounts()
  End Sub

  ''' <summary>
  ''' Shows the selected row counts as "diagnoses / procedures", for example "3 / 2" when three
  ''' diagnosis rows and two procedure rows are selected.
  ''' </summary>
  Private Sub RefreshCounts()
    Dim Count1, Count2 As Integer
    Count1 = 0
    Count2 = 0
    Count1 = Grid1.SelectedRows.Count
    Count2 = Grid2.SelectedRows.Count
    TxSelected.Text = Count1.ToString & " / " & Count2.ToString
  End Sub

  Private Sub ChIsNewPatient_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsNewPatient.CheckedChanged
    If Not IsLoaded Then Return
    ' Last-visit mode and the balance-due option do not apply to a new patient. Group mode is kept
    ' if it was chosen, and any other mode becomes selected codes.
    If ChIsNewPatient.Checked Then
      Cursor = Cursors.WaitCursor
      ChIsPatientBalanceDue.Checked = False
      RbLastVisit.Checked = False
      If RbGroups.Checked Then
        RbGroups.Checked = True
        RbSelected.Checked = False
      Else
        RbGroups.Checked = False
        RbSelected.Checked = True
      End If

      GridsInit()

      Cursor = Cursors.Default
    End If

    SetControls()
  End Sub

  ''' <summary>
  ''' Has no IsLoaded guard, so it also runs SetControls while LoadData sets ChVisits.
  ''' </summary>
  Private Sub ChVisits_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChVisits.CheckedChanged
    SetControls()
  End Sub

  ''' <summary>
  ''' Copies the saved parameters into the controls. The mode fields from the constructors take
  ''' priority over the saved patient flags.
  ''' </summary>
  Private Function LoadData() As Boolean
    ' Keeps the option handlers inactive while the checked states below are assigned.
    IsLoaded = False
    Params = Main.RP.LoadRptSuperBillParams()
    If IsModeNewPatient Then
      Params.IsNewPatient = True
      Params.IsOnePatientOnly = True
      ChIsNewPatient.Enabled = False
    ElseIf IsModeOnePatientOnly Then
      Params.IsNewPatient = False
      Params.IsOnePatientOnly = True
      ChIsNewPatient.Enabled = False
    Else
      Params.IsOnePatientOnly = False
    End If
    If Params.IsCompanyInfo Then
      RbCompanyInfo.Checked = True
      RbProviderInfo.Checked = False
    Else
      RbProviderInfo.Checked = True
      RbCompanyInfo.Checked = False
    End If
    ChIsNewPatient.Checked = Params.IsNewPatient

    RbGroups.Checked = Params.IsGroups

    ' Only one report type is applied, in the order last visit, selected codes, groups. If none of
    ' the saved flags is set, all three options stay unchecked.
    If Params.IsLastVisit Then
      RbLastVisit.Checked = True
      RbSelected.Checked = False
      RbGroups.Checked = False
    ElseIf Params.IsSelected Then
      RbLastVisit.Checked = False
      RbSelected.Checked = True
      RbGroups.Checked = False
    ElseIf Params.IsGroups Then
      RbGroups.Checked = True
      RbLastVisit.Checked = False
      RbSelected.Checked = False
    Else
      RbLastVisit.Checked = False
      RbSelected.Checked = False
      RbGroups.Checked = False
    End If

    ' When IsPrintLastVisit is False, "all prior visits" is chosen instead, so one of the two
    ' options is always checked.
    If Params.IsPrintLastVisit Then
      RbIsPrintLastVisit.Checked = True
      RbIsPrintAllPriorVisits.Checked = False
    Else
      RbIsPrintLastVisit.Checked = False
      RbIsPrintAllPriorVisits.Checked = True
    End If

    If Params.IsPrintVisits Then
      ChVisits.Checked = True
    Else
      ChVisits.Checked = False
    End If

    ChIsPatientBalanceDue.Checked = Params.IsPrintPatientBalanceDue
    Return True
  End Function

  ''' <summary>
  ''' Rebuilds both grids for the current report type. In last-visit mode neither branch runs, and
  ''' both grids are left empty with no columns.
  ''' </summary>
  Private Sub GridsInit()
    IsGridFilled = False

    Grid1.ClearAll()
    Grid1.MultiSelect = True
    Grid2.ClearAll()
    Grid2.MultiSelect = True

    Grid1.EditMode = DataGridViewEditMode.EditOnEnter
    Grid2.EditMode = DataGridViewEditMode.EditOnEnter

    If RbSelected.Checked Then
      Params.DiagCodes = Main.DM.Diagnos.GetDiagCodes
      ' If a lookup returns Nothing, the method exits before Run, leaving the grids cleared and
      ' IsGridFilled False.
      If Params.DiagCodes Is Nothing Then Exit Sub
      Params.ProcCodes = Main.DM.Procs.GetProcs
      If Params.ProcCodes Is Nothing Then Exit Sub
      Grid1.AddColumnId("ID")
      Grid1.AddColumnText("CODE", "Code", 60)
      Grid1.AddColumnText("NAME", "Description")
      Grid1.AddColumnText("STATUS", "Code Status", 90)
      Grid1.DataSource = Params.DiagCodes
      ' Restores the rows the user selected the last time the report ran.
      Grid1.SetSelectedIds(Params.SelectedIdsDiags)

      Grid2.AddColumnId("ID")
      Grid2.AddColumnText("CODE", "Code", 60)
      Grid2.AddColumnText("NAME", "Description")
      Grid2.DataSource = Params.ProcCodes
      Grid2.SetSelectedIds(Params.SelectedIdsProcs)
    End If

    If RbGroups.Checked Then
      Params.DiagGroups = Main.DM.DiagGroup.GetDiagGroups
      Params.ProcGroups = Main.DM.ProcGroup.GetProcGroups
      If Params.DiagGroups Is Nothing _
      Or Params.ProcGroups Is Nothing Then Exit Sub
      ' In group mode, groups are chosen with the check column and not by row selection, so
      ' multi-select is turned off.
      Grid1.MultiSelect = False
      Grid2.MultiSelect = False
      Grid1.AddColumnId("ID")
      Grid1.AddColumnCheck("ISSELECTED", "", 20, bsGrid.ColMode.ReadAndEdit)
      Grid1.AddColumnText("CODE", "Diagnosis", 60, DataGridViewContentAlignment.MiddleCenter)
      Grid1.AddColumnText("NAME", "Description")
      ' Editable column number that SaveData reads as PrintCol to choose the report column for the
      ' group.
      Grid1.AddColumnNumericUpDown("PRINTCOL", "Column", 60, bsGrid.ColMode.Edit, DataGridViewContentAlignment.MiddleCenter)
      Grid1.DataSource = Params.DiagGroups

      Grid2.AddColumnId("ID")
      Grid2.AddColumnCheck("ISSELECTED", "", 20, bsGrid.ColMode.ReadAndEdit)
      Grid2.AddColumnText("CODE", "Procedures", 70, DataGridViewContentAlignment.MiddleCenter)
      Grid2.AddColumnText("NAME", "Description")
      Grid2.AddColumnNumericUpDown("PRINTCOL", "Column", 60, bsGrid.ColMode.Edit, DataGridViewContentAlignment.MiddleCenter)
      Grid2.DataSource = Params.ProcGroups

    End If
    Grid1.Run(False)
    Grid2.Run(False)
    IsGridFilled = True
  End Sub

  ''' <summary>
  ''' Selected-code mode needs between 1 and 15 selected rows in each grid; for example, 16
  ''' diagnosis rows are rejected. Group mode needs at least one checked group in either grid.
  ''' Last-visit mode has no checks.
  ''' </summary>
  Private Function CheckData() As Boolean
    If RbSelected.Checked Then
      If Grid1.SelectedRows.Count = 0 Or _
           Grid1.SelectedRows.Count > 15 Then
        Main.Msg("Please select Diagnosis, can only Select 15 codes.")
        Grid1.Focus()
        Return False
      End If
      If Grid2.SelectedRows.Count = 0 Or _
           Grid2.SelectedRows.Count > 15 Then

        Main.Msg("Please select Procedures, can only Select 15 codes.")
        Grid2.Focus()
        Return False
      End If
    End If

    If RbGroups.Checked Then
      ' Fails only when both grids have no checked group; one checked diagnosis group is enough.
      If Not CheckGrid1() And Not CheckGrid2() Then
        Main.Msg("Please select groups, no groups are currently selected.")
        Return False
      End If
    End If


    Return True
  End Function

  ''' <summary>
  ''' Returns True as soon as it finds a checked diagnosis group in the bound list.
  ''' </summary>
  Private Function CheckGrid1() As Boolean
    For Each dr As arDiagGroups.drDiagGroup In CType(Grid1.DataSource, arDiagGroups)
      If dr.IsSelected = True Then
        Return True
      End If
    Next
    Return False
  End Function

  Private Function CheckGrid2() As Boolean
    For Each dr As arProcGroups.drProcGroup In CType(Grid2.DataSource, arProcGroups)
      If dr.IsSelected = True Then
        Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' Writes the control states into Params, builds the patient list and saves the parameters.
  ''' Returns False only when the patient selection dialog is cancelled.
  ''' </summary>
  Private Function SaveData() As Boolean
    Dim i As Integer
    Dim Dg1 As arDiagGroups.drDiagGroup
    Dim Pg1 As arProcGroups.drProcGroup

    Params.IsFromSchedule = IsFromSchedule

    If RbSelected.Checked Then
      ' New id lists are built with the old lists' Id, then filled with the current selection; the
      ' loop index is passed to AddId together with each id.
      Params.SelectedIdsDiags = New arIds(Params.SelectedIdsDiags.Id)
      Params.SelectedIdsProcs = New arIds(Params.SelectedIdsProcs.Id)
      Params.SelectedDiagCodes = New arDiagCodes
      Params.SelectedProcCodes = New arProcs

      For i = 0 To Grid1.SelectedRows.Count - 1
        ' Casting the bound item works only because GridsInit bound the diagnosis code list in
        ' this mode.
        Params.SelectedIdsDiags.AddId(DirectCast(Grid1.SelectedRows(i).DataBoundItem, arDiagCodes.drDiagCode).Id, i)
        Params.SelectedDiagCodes.Add(DirectCast(Grid1.SelectedRows(i).DataBoundItem, arDiagCodes.drDiagCode))
      Next

      For i = 0 To Grid2.SelectedRows.Count - 1
        Params.SelectedIdsProcs.AddId(DirectCast(Grid2.SelectedRows(i).DataBoundItem, arProcs.drProc).Id, i)
        Params.SelectedProcCodes.Add(DirectCast(Grid2.SelectedRows(i).DataBoundItem, arProcs.drProc))
      Next

      Params.IsSelected = True
    End If

    If RbLastVisit.Checked Then
      Params.IsNewPatient = False
    End If

    If RbGroups.Checked Then

      ' Saves every group, checked or not, so the edited check and column values are stored.
      For Each Dg1 In Params.DiagGroups
        Main.DM.DiagGroup.SaveDiagGroup(Dg1)
      Next


      For Each Pg1 In Params.ProcGroups
        Main.DM.ProcGroup.SaveProcGroup(Pg1)
      Next

    End If

    ' The patient list is always rebuilt from scratch, so patients from a previous run are not
    ' carried over.
    Params.Patients = New arPatients
    ' This tests the flag from LoadData, possibly cleared above for last-visit mode, before it is
    ' reset from the check box below.
    If Params.IsNewPatient Then
      Params.IsOnePatientOnly = True
      Params.IsNewPatient = True
      Params.Patients.AddPatient(IdPatient)
      Params.Patients.ItemLast.FirstName = PatFirstName
      Params.Patients.ItemLast.LastName = PatLastName
      ' Trims both parts, so a last name of "Smith " and a first name of " Ann" give "Smith, Ann".
      Params.Patients.ItemLast.FullName = PatLastName.Trim & ", " & PatFirstName.Trim
      Params.Patients.ItemLast.HomePhone = PatPhone

    ElseIf Params.IsOnePatientOnly Then
      If IsAllSuperBill Then
        For i = 0 To PatIdList.Count - 1
          Params.Patients.AddPatient(PatIdList(i))
        Next
      Else
        Params.Patients.AddPatient(IdPatient)
      End If
    End If
    ' Checking the new-patient box forces single-patient handling, which also skips the patient
    ' selection dialog below.
    Params.IsNewPatient = ChIsNewPatient.Checked
    If Params.IsNewPatient Then
      IsModeOnePatientOnly = True
      Params.IsOnePatientOnly = True
    End If

    ' In free mode the user chooses patients in a dialog, and cancelling it aborts the whole
    ' report.
    If Not IsModeOnePatientOnly Then
      Dim frPat As New FrRptSuperBillSelectPat
      frPat.IdPatients = New ArrayList
      If frPat.ShowDialog <> DialogResult.OK Then
        frPat.Dispose()
        frPat = Nothing
        Return False
      End If
      For i = 0 To frPat.IdPatients.Count - 1
        Params.Patients.AddPatient(frPat.IdPatients(i))
      Next
      frPat.Dispose()
    End If

    Params.IsProviderInfo = RbProviderInfo.Checked
    Params.IsCompanyInfo = RbCompanyInfo.Checked

    ' Patient, provider and insurance details are filled only after the patient list is complete.
    Params.Patients.FillPatientsInfo()
    Params.Patients.FillProvidersInfo()
    Params.Patients.FillInsursInfo()

    Params.IsLastVisit = RbLastVisit.Checked
    Params.IsSelected = RbSelected.Checked
    Params.IsGroups = RbGroups.Checked
    Params.IsPrintVisits = ChVisits.Checked
    Params.IsPrintAllPriorVisits = RbIsPrintAllPriorVisits.Checked
    Params.IsPrintLastVisit = RbIsPrintLastVisit.Checked
    Params.IsPrintPatientBalanceDue = ChIsPatientBalanceDue.Checked

    ' Places each checked group in report column 1, 2 or 3 based on its PrintCol. Groups with any
    ' other column number are left out of all three lists.
    If RbGroups.Checked Then
      Dim a As DiagProcCol
      Dim b As DiagProcCol
      For Each Dg1 In Params.DiagGroups
        ' A column entry is built for every group, even ones skipped because they are not checked.
        a = New DiagProcCol(Dg1)
        If Dg1.IsSelected Then
          Select Case Dg1.PrintCol
            Case 1
              Params.ReportCol1.Add(a)
            Case 2
              Params.ReportCol2.Add(a)
            Case 3
              Params.ReportCol3.Add(a)
          End Select
        End If
      Next

      For Each Pg1 In Params.ProcGroups
        b = New DiagProcCol(Pg1)
        If Pg1.IsSelected Then
          Select Case Pg1.PrintCol
            Case 1
              Params.ReportCol1.Add(b)
            Case 2
              Params.ReportCol2.Add(b)
            Case 3
              Params.ReportCol3.Add(b)
          End Select
        End If
      Next
    End If

    ' Saving last means the stored parameters include the patient list and the column lists.
    Main.RP.SaveRptSuperBillParams(Params)


    Return True
  End Function

  Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Me.Resize
    RePos()
  End Sub

  ''' <summary>
  ''' Keeps the buttons in the bottom-right corner and stretches the boxes and Grid2 to the client
  ''' width. For example, with a client width of 600 and both buttons 75 wide, Cancel sits at 520
  ''' and OK at 440.
  ''' </summary>
  Public Overrides Sub RePos()
    Dim W As Integer
    Dim X As Integer
    SuspendLayout()

    ' W is the top for both buttons, 3 pixels above the bottom edge.
    W = ClientSize.Height - BtCancel.Height - 3
    X = 5

    BtOk.Left = ClientSize.Width - BtCancel.Width - BtOk.Width - 10
    BtOk.Top = W

    BtCancel.Left = ClientSize.Width - BtCancel.Width - 5
    BtCancel.Top = W

    LbOnly15Select.Left = ClientSize.Width - LbOnly15Select.Width - 15
    TxSelected.Left = ClientSize.Width - TxSelected.Width - 10
    Bx1.Width = ClientSize.Width - 10
    Bx2.Width = ClientSize.Width - 10
    Bx3.Width = ClientSize.Width - 10
    Bx4.Width = ClientSize.Width - 10

    Grid1.Left = 10
    ' Grid2 fills the width that Grid1 and a 30-pixel margin leave over.
    Grid2.Width = ClientSize.Width - Grid1.Width - 30

    ResumeLayout(False)
  End Sub

End Class
