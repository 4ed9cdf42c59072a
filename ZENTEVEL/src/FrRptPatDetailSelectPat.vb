' Shows a dialog that lists the patients the current user may see, each with a check box, and
' returns the IDs of the checked ones. The constructor loads the rows into dvPatient, binds them
' to the grid and lays out the controls before the form is shown. The OK button copies the checked
' IDs into IdPatients and ends with OK. Close ends with Cancel. IsGridFilled stops column resizing
' until the grid has been bound.
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Windows.Forms

Public Class FrRptPatDetailSelectPat
    Inherits bsFormRf
    'Patient information about one patients
    Public IdPatients As ArrayList
    Private IsGridFilled As Boolean
    Private dvPatient As DataView

    Sub New()
        MyBase.New()
        ' Required for Windows Form Designer support
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

    Private Sub FormNew()
        ' The wait cursor stays on until FormShown resets it.
        Cursor = Cursors.WaitCursor
        SuspendLayout()
        Text = "Select Patient"
        SetSize(650, 495, 640, 138)
        Left = Left + GetRandPos()
        Top = Top + GetRandPos()

        PcUgol.Image = IC.Ugol
        '---- Load patients
        If LoadData() Then GridInit()
        RePos()
        WaitDelete()
        ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub BtCloseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        DialogResult() = DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtPrintClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOk.Click
        ' IDs are collected in view order, which GridInit sorts by last name.
        If DM.IsSomeSelected(dvPatient) Then
            IdPatients.Clear()
            For i As Integer = 0 To dvPatient.Count - 1
                ' The cast to Boolean works on every row because LoadData set _SELECT to False for
                ' each one.
                If CType(dvPatient(i)("_SELECT"), Boolean) Then IdPatients.Add(CType(dvPatient(i)("ID"), Integer))
            Next
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        Else
            MessageBox.Show("Please select patients to print.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
    End Sub

    Private Function LoadData() As Boolean
        ' The text from SC.GetUserFilterIn is appended directly after PATIENT2.IDPHYSPROV, so it
        ' must supply the comparison itself. The left joins keep patients without an active
        ' primary or secondary insurance, giving them null codes.
        dvPatient = DM.GetData("select PATIENT1.ID,PAN,str(val(PAN),10,0) as PANNUM,PATIENT1.LASTNAME,FIRSTNAME,_DOB,_PROVIDER," _
                             & "PI.CODE AS _INSURANCE,SI.CODE AS _SECONDARY from PATIENT1 join PATIENT2 on PATIENT1.ID=PATIENT2.ID " _
                             & "left join INSURDETAILS PINS on PATIENT1.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " _
                             & "left join INSURDETAILS SINS on PATIENT1.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " _
                             & "left join INSUR PI on PINS.IDINSUR = PI.ID left join INSUR SI on SINS.IDINSUR = SI.ID " _
                             & "where PATIENT2.IDPHYSPROV" & SC.GetUserFilterIn & " order by PATIENT1.LASTNAME")

        ' _SELECT is a client-side column that does not exist in the database, so it is added here
        ' and filled by hand.
        dvPatient.Table.Columns.Add("_SELECT", GetType(Boolean))
        For Each tmpRow As DataRow In dvPatient.Table.Rows
            tmpRow("_SELECT") = False
            ' Null insurance codes become empty strings so the grid shows blanks.
            If TypeOf (tmpRow("_INSURANCE")) Is DBNull Then tmpRow("_INSURANCE") = ""
            If TypeOf (tmpRow("_SECONDARY")) Is DBNull Then tmpRow("_SECONDARY") = ""
        Next
        ' The function always returns True, so GridInit always runs.
        Return True
    End Function

    Protected Sub GridInit()
        '---- Format Grid 1
        Grid1.TableStyles(0).MappingName = dvPatient.Table.TableName
        Grid1.AddBoolColumn("_SELECT", "", 20, False)
        ' When SI.IsPAN2 is set, PAN is a 65-wide column with default alignment. Otherwise it is
        ' 60 wide and right-aligned.
        If SI.IsPAN2 Then Grid1.AddTextColumn("PAN", "PAN", 65) _
        Else Grid1.AddTextColumn("PAN", "PAN", 60, 60, HorizontalAlignment.Right)
        Grid1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
        Grid1.AddTextColumn("_DOB", "Birthday", 65)
        Grid1.AddTextColumn("_PROVIDER", "Provider", 110)
        Grid1.AddTextColumn("_INSURANCE", "Primary", 80)
        Grid1.AddTextColumn("_SECONDARY", "Secondary", 80)
        ' The zero width hides the ID column, but it stays in the view so BtPrintClick can read
        ' it.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True
        Grid1.ReadOnly = True
        dvPatient.Sort = "[LASTNAME]"
        dvPatient.AllowNew = False
        dvPatient.AllowDelete = False
        Grid1.DataSource = dvPatient
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        SuspendLayout()
        Dim _defBtHeight As Integer = BtClose.Height
        Dim y As Integer = Me.ClientSize.Height - _defBtHeight - 3
        Dim x As Integer = 5
        PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
        PcUgol.Left = Me.ClientSize.Width - PcUgol.Width
        ' OK sits to the left of Close. With a client width of 640 and buttons 75 wide, Close.Left
        ' = 640-75-5 = 560 and OK.Left = 640-75-75-10 = 480.
        BtOk.Left = Me.ClientSize.Width - BtClose.Width - BtOk.Width - 2 * x
        BtOk.Top = y
        BtClose.Left = Me.ClientSize.Width - BtClose.Width - x
        BtClose.Top = y
        BxGrid.Left = x
        BxGrid.Top = x
        BxGrid.Width = Me.ClientSize.Width - 2 * x
        BxGrid.Height = Me.ClientSize.Height - _defBtHeight - 11
        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        ' A resize can fire before GridInit has added the columns, so resizing waits for
        ' IsGridFilled.
        If IsGridFilled Then Grid1.ResizeColumns()
        ResumeLayout(False)
    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' The grid is unbound before the view is dropped, so it no longer holds the patient rows.
        Grid1.DataSource = Nothing
        dvPatient = Nothing
    End Sub
End Class
