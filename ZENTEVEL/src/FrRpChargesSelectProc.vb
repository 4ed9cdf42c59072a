' Shows every procedure code in a grid so the user can tick the ones wanted for the charges
' report. On OK, the ticked rows are handed back through the RptCharges.RptParams object given to
' the constructor. The constructor runs FormNew, which calls LoadData and then GridInit before the
' first layout pass. RePos lays the controls out again on each resize and resizes the grid columns
' only once IsGridFilled is set. OK returns DialogResult.OK and Close returns Cancel.
Imports ZENTEVEL.BL
Imports ZENTEVEL.Main

Public Class FrRpChargesSelectProc

    Private IsGridFilled As Boolean
    Private dvProcedures As DataView
    Private Params As RptCharges.RptParams

#Region "Form initialize and procedures"
    '-----------------------------------------------------------------------------------------
    ' Form initialize and procedures
    '-----------------------------------------------------------------------------------------

    Public Sub New(ByVal lParams As RptCharges.RptParams)
        MyBase.New()
        ' Params is the only output channel: the caller reads Params.Procedures from the same
        ' object after the dialog closes.
        Params = lParams
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()

        Cursor = Cursors.WaitCursor
        SuspendLayout()

        Me.Text = "Procedure Codes"
        SetSize(650, 495, 300, 138)

        Left += GetRandPos()
        Top += GetRandPos()

        PcUgol.Image = IC.Ugol

        ' GridInit needs dvProcedures already loaded, because it maps the table style to that
        ' table's name.
        If LoadData() Then GridInit()

        ' RePos runs after GridInit, so IsGridFilled is already True and the columns fit the
        ' starting size.
        RePos()
        WaitDelete()
        ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Column 1 is the Code column, since GridInit adds the _SELECT checkbox first.
        If Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)

        ' The wait cursor set in FormNew stays on until the form is actually shown.
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub BtCloseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtPrintClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOk.Click
        Dim i As Integer
        Dim nSelected As Integer

        ' If nothing is ticked, the dialog stays open and Params.Procedures is left as it was.
        nSelected = DM.GetSelectedCount(dvProcedures)
        If nSelected = 0 Then
            MessageBox.Show("Please select procedures to print.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' A new arProcs replaces any earlier list, so rows are never added twice, and they are
        ' added in the view's CODE order.
        Params.Procedures = New arProcs
        For i = 0 To dvProcedures.Count - 1
            If CBool(dvProcedures(i)("_SELECT")) Then Params.Procedures.AddProc(dvProcedures(i))
        Next

        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub BtCheckAllClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
        Grid1.CheckAll()
    End Sub

    Private Function LoadData() As Boolean
        Dim row As DataRow

        dvProcedures = DM.GetData("select * from PROCCODE order by CODE")
        ' _SELECT is an in-memory column only. Setting every row to False means the CBool in
        ' BtPrintClick never meets DBNull.
        dvProcedures.Table.Columns.Add("_SELECT", GetType(Boolean))
        For Each row In dvProcedures.Table.Rows
            row("_SELECT") = False
        Next
        row = Nothing

        Return True
    End Function

    Protected Sub GridInit()
        Grid1.TableStyles(0).MappingName = dvProcedures.Table.TableName

        Grid1.AddBoolColumn("_SELECT", "", 20, False)
        Grid1.AddTextColumn("CODE", "Code", 65)
        Grid1.AddTextColumn("NAME", "Description", 95, 1000)
        ' A width of 0 keeps ID bound to the grid but hidden.
        Grid1.AddTextColumn("ID", "Id", 0)

        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True
        Grid1.ReadOnly = True

        dvProcedures.Sort = "[CODE]"
        dvProcedures.AllowNew = False
        dvProcedures.AllowDelete = False
        Grid1.DataSource = dvProcedures

        Grid1.SelectRow(0)

        ' This is set last, so RePos calls made before the grid is bound skip ResizeColumns.
        IsGridFilled = True
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        Dim nTop As Integer
        Dim nSpace As Integer

        SuspendLayout()

        ' With a client height of 460 and a button height of 23, the buttons sit at 434. BxGrid's
        ' height is then 426, so its bottom at 431 leaves 3 px above the buttons.
        nTop = ClientSize.Height - BtClose.Height - 3
        nSpace = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        BtCheckAll.Left = 5
        BtCheckAll.Top = nTop

        ' Close's left edge is at W-Cw-5 and OK ends at W-Cw-10, which leaves a 5 px gap between
        ' them.
        BtOk.Left = ClientSize.Width - BtClose.Width - BtOk.Width - 10
        BtOk.Top = nTop

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = nTop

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

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' The grid is detached from the view before the view reference is dropped.
        Grid1.DataSource = Nothing
        dvProcedures = Nothing
    End Sub
#End Region

End Class
