' Lists the physician rows flagged PROVREF in a checkbox grid and prints a referring-physician
' report for the rows the user checks. FormNew loads the view, adds an unbound _SELECT flag
' column, styles and binds the grid, then lays out the controls. On OK, each checked row is
' passed, in the view's order, to an RptPhysRef report, which then runs, and the form closes with
' DialogResult.OK.
Imports System
Imports VB = Microsoft.VisualBasic
Imports System.Collections
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Data
Imports OleDb
Imports System.Drawing

Public Class FrReferringPhysician

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Call FormNew()
    End Sub

    Public IdPhys As ArrayList
    ''' <summary>
    ''' Set by GridInit once columns exist; RePos checks it so ResizeColumns is never called on an
    ''' unstyled grid during the first layout.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    ''' <summary>
    ''' Filtered, sorted view that is both the grid's data source and where the OK handler reads
    ''' checked rows from.
    ''' </summary>
    Private dvPhys As DataView

    Private Sub FormNew()
        Cursor = Cursors.WaitCursor
        SuspendLayout()


        Text = "Referring Physician"
        SetSize(620, 410, 610, 138)

        Left += GetRandPos()
        Top += GetRandPos()

        'grafic elements
        PcUgol.Image = IC.Ugol

        ' Without data the grid stays unbound and unstyled, but the form still lays out and opens.
        If LoadData() Then
            GridInit()
        End If

        RePos()
        WaitDelete()
        ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Moves the focus cell off the checkbox column 0 to column 1 of the current row, only when
        ' a row exists.
        If Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click

        'print report provider
        If Not DM.IsSomeSelected(dvPhys) Then
            MessageBox.Show("Please select Provider to print.", C_MED, _
            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Else
            Dim i As Integer
            Dim IdProv As String
            Dim idphys As Integer
            Dim firstname, lastname As String

            Dim Params As New RptPhysRef.RptParams
            Dim rptReferring As New RptPhysRef()
            WaitShow()
            ' Walks the view, not the table, so only rows passing the PROVREF filter are read, in
            ' last-name order; SaveData runs after each provider is added, and a False return
            ' leaves the handler with the form still open.
            For i = 0 To dvPhys.Count - 1
                If CBool(dvPhys.Item(i).Item("_SELECT")) Then

                    idphys = CInt(dvPhys.Item(i).Item("ID"))
                    IdProv = CStr(dvPhys.Item(i).Item("CODE"))
                    firstname = CStr(dvPhys.Item(i).Item("FIRSTNAME"))
                    lastname = CStr(dvPhys.Item(i).Item("LASTNAME"))
                    rptReferring.Params.Providers.AddProvider(idphys, IdProv, lastname, firstname)
                    If Not rptReferring.SaveData() Then Exit Sub
                End If
            Next i


            'REPORT PROCESS
            rptReferring.RunReport()

            DialogResult = DialogResult.OK
            Close()

        End If

    End Sub

    Private Sub BtCheckAllClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
        Grid1.CheckAll()

    End Sub

    Private Function LoadData() As Boolean

        dvPhys = DM.Phys.GetDataView(True)
        If dvPhys Is Nothing Then Return False
        ' The flag column is added to the underlying table and every row starts as False, so CBool
        ' on it never meets DBNull.
        dvPhys.Table.Columns.Add("_SELECT", GetType(Boolean))
        Dim rw As DataRow
        For Each rw In dvPhys.Table.Rows
            rw.Item("_SELECT") = False
        Next

        dvPhys.RowFilter = "[PROVREF]=TRUE"
        dvPhys.Sort = "[LASTNAME]"
        Return True


    End Function

    Public Overrides Sub RePos()
        Dim y As Integer
        Dim Dy As Integer

        SuspendLayout()

        ' Buttons sit 3 px above the bottom edge and the grid box ends 3 px above them; e.g.
        ' client height 380 and button height 23 give Dy 354 and box height 346, so the box ends
        ' at 351.
        Dy = ClientSize.Height - BtClose.Height - 3
        y = 5
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width
        BtCheckAll.Left = 5
        BtCheckAll.Top = Dy
        BtOk.Left = ClientSize.Width - BtClose.Width - BtOk.Width - 10
        BtOk.Top = Dy
        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = Dy

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        If IsGridFilled Then Grid1.ResizeColumns()
        ResumeLayout(False)

    End Sub

    Private Sub GridInit()
        ' The style applies only while this matches the table name of the bound view.
        Grid1.TableStyles(0).MappingName = "PHYS"

        Grid1.AddBoolColumn("_SELECT", "", 20, False)
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Code", 65)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 120, 350)
        Grid1.AddTextColumn("LASTNAME", "Last Name", 120, 1000)
        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True
        Grid1.ReadOnly = True

        dvPhys.Sort = "[LASTNAME]"

        dvPhys.AllowNew = False
        dvPhys.AllowDelete = False

        Grid1.DataSource = dvPhys

        Grid1.SelectRow(0)

        IsGridFilled = True
    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        Grid1.DataSource = Nothing
        dvPhys = Nothing
    End Sub
End Class
