' A form that lists checks in a grid and lets the user open one for editing or viewing, add a new
' one, delete the selected one after confirmation, or print a report for the selected row.
' Construction fills the grid from Main.DM.Checks, then sets IsLoaded, applies rights and lays out
' the controls. RePos does nothing until IsLoaded is set. Editing and adding open FrCheckEdit
' through Main.RF, and a delete asks Main.RF to refresh the checks data. When the handle is
' destroyed, the grid is unbound and the form is closed through Main.RF.
Imports BaseReportsLdr

Public Class FrChecks
    'Dynamic columns
    Private Checks As arChecks

    Private IsGridFilled As Boolean = False

    Public Sub New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.SuspendLayout()
        IsUseDataChecks = True

        ' The wait cursor stays on until FormShown resets it, so it covers the whole load.
        Me.Cursor = Cursors.WaitCursor

        'Location
        PcUgol.Image = Main.IC.Ugol

        SetSize(520, 487, 460, 139)
        Me.Left = Me.Left + Main.GetRandPos()
        Me.Top = Me.Top + Main.GetRandPos()

        'Caption
        Me.Text = "Checks"

        ' LoadData always returns True, so GridInit always runs here.
        If LoadData() Then
            GridInit()
        End If
        ' This must come before RePos below, because RePos exits early while IsLoaded is False.
        IsLoaded = True

        'Enable
        SetControls()

        RePos()
        Main.WaitDelete()
        Me.ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
        ' Without edit rights the edit button is only relabelled; EditItem still opens FrCheckEdit
        ' for the row.
        If Main.SC.GetRight("ENPAYNADJ").CanEdit Then
        Else
            BtEdit.Text = "&View"
        End If

        BtAdd.Enabled = Main.SC.GetRight("ENPAYNADJ").CanEdit
        BtDelete.Enabled = Main.SC.GetRight("ENPAYNADJ").CanDelete
    End Sub

#Region "Event Handlers and Operations with Rows"
    'Buttons
    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        AddItem()
    End Sub

    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        EditItem()
    End Sub

    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        DeleteItem()
    End Sub

    'Grid
    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        If e.KeyChar = ChrW(Keys.Return) Then EditItem()
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        EditItem()
    End Sub

    'Reports
    Private Sub BtView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtView.Click
        Me.Cursor = Cursors.WaitCursor
        Dim i As Integer

        ' The loaded report parameters get the selected check rows appended, and GridInit turns
        ' MultiSelect off, so this adds at most one check.
        Dim Params As RptChecks.RptParams = Main.RP.LoadRptChecksParams
        For i = 0 To Grid1.SelectedRows.Count - 1
            Params.Checks.Add(CType(Grid1.SelectedRows(i).DataBoundItem, arChecks.drCheck))
        Next
        ' With no row selected, no report is built.
        If Params.Checks.Count > 0 Then
            Dim rep As New RptChecks(Params)
            rep.RunReport()
            rep = Nothing
        End If

        Me.Cursor = Cursors.Default
    End Sub

    'Data Loading and Filling Methods
    Private Function LoadData() As Boolean
        Return True
    End Function

    Private Sub GridInit()
        ' The flag stays False if GetChecks returns Nothing, and the grid then keeps whatever it
        ' showed before.
        IsGridFilled = False

        Me.Checks = Main.DM.Checks.GetChecks()
        If Me.Checks Is Nothing Then
            Exit Sub
        End If

        'Grid
        Grid1.ClearAll()
        Grid1.MultiSelect = False
        Grid1.AddColumnId("ID")
        Grid1.AddColumnText("DATEX", "Date", 70)
        Grid1.AddColumnText("NAME", "Check#")
        Grid1.AddColumnText("PAYTYPE", "Type")
        Grid1.AddColumnText("AMOUNT", "Amount", 90, DataGridViewContentAlignment.MiddleRight)
        Grid1.AddColumnText("BALANCE", "Balance", 90, DataGridViewContentAlignment.MiddleRight)
        ' Columns are added in order after ClearAll, so ID is column 0 and DATEX is column 1.
        ' Indexes 2 and 3 are therefore the Check# and Type columns.
        Grid1.Columns(2).SortMode = DataGridViewColumnSortMode.Automatic
        Grid1.Columns(3).SortMode = DataGridViewColumnSortMode.Automatic
        Grid1.DataSource = Checks
        Grid1.Run(False)

        IsGridFilled = True
    End Sub

    Public Overrides Sub ReLoadData()
        Me.Cursor = Cursors.WaitCursor
        GridInit()
        Me.Cursor = Cursors.Default
    End Sub

    'Working with Rows
    Private Sub EditItem()
        Dim i As Integer
        If Not Grid1.IsSomeSelected() Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        ' The Exit For means only the first selected row is ever opened.
        For i = 0 To Grid1.SelectedRows.Count - 1
            Dim frm As New FrCheckEdit(CType(Grid1.SelectedRows(i).DataBoundItem, arChecks.drCheck))
            Main.RF.Run(frm)
            Exit For
        Next
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub AddItem()
        Me.Cursor = Cursors.WaitCursor
        ' The new check is handed to the edit form only; nothing is added to the grid here.
        Dim frm As New FrCheckEdit(Main.DM.Checks.GetNewCheck())
        Main.RF.Run(frm)
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub DeleteItem()
        Dim answer As Integer
        If Not Grid1.IsSomeSelected() Then Exit Sub

        ' Deletion always works on the first selected row, and its name is trimmed for the
        ' prompts.
        Dim sName As String = CType(Grid1.SelectedRows(0).DataBoundItem, arChecks.drCheck).Name.Trim

        Dim Pats As arPatients = Main.DM.Checks.GetCheckPatients(CType(Grid1.SelectedRows(0).DataBoundItem, arChecks.drCheck))
        ' If any patients are returned for this check, the prompt warns that payments use it.
        If Pats.Count > 0 Then
            answer = MsgBox("Some payments use Check " + sName + " , Are you sure you want to delete this check?", Main.CStl(292), Main.CS_DELETE + "Checks")
        Else
            answer = MsgBox(Main.CS_DELETE + "Check: " + sName + " ?", Main.CStl(292), Main.CS_DELETE + "Checks")
        End If

        ' Only a Yes answer deletes; the selection is then cleared and the checks data refreshed
        ' through Main.RF.
        If answer = Main.C_MB_YES Then
            Me.Cursor = Cursors.WaitCursor
            Main.DM.Checks.DeleteCheck(CType(Grid1.SelectedRows(0).DataBoundItem, arChecks.drCheck))

            Grid1.ClearSelection()
            Main.RF.RefreshData(Main.RF.C_Checks)
        End If

        Me.Cursor = Cursors.Default
    End Sub
#End Region

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        ' Resize can fire while the constructor is still running, before the data and rights are
        ' set up; this guard skips layout until then.
        If Not IsLoaded Then Exit Sub

        Me.SuspendLayout()

        Dim LeftBt As Integer
        Dim TopBt As Integer

        ' All buttons share one row, 3 pixels above the bottom edge.
        TopBt = ClientSize.Height - BtClose.Height - 3
        LeftBt = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        'Buttons
        BtEdit.Left = LeftBt
        BtEdit.Top = TopBt
        ' Each button starts 5 pixels after the previous one ends. For example, with 75-wide
        ' buttons, Edit sits at 5, Add at 85, Delete at 165 and View at 245.
        LeftBt = LeftBt + BtEdit.Width + 5

        BtAdd.Left = LeftBt
        BtAdd.Top = TopBt
        LeftBt = LeftBt + BtAdd.Width + 5

        BtDelete.Left = LeftBt
        BtDelete.Top = TopBt
        LeftBt = LeftBt + BtDelete.Width + 5

        BtView.Left = LeftBt
        BtView.Top = TopBt

        ' Close is right-aligned with a 5-pixel margin, independent of the other buttons.
        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = TopBt

        'Grid
        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' The box fills the space above the button row. For example, with a client height of 400
        ' and a 23-high button, it is 366 high and ends at 371, while the buttons start at 374.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        Me.ResumeLayout(False)
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' The data source is released before the form is closed through Main.RF.
        Grid1.DataSource = Nothing
        Main.RF.Close(Me)
    End Sub
End Class
