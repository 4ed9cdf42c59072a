''' <summary>
''' A dialog that gathers options for the procedures report and starts it. The constructor loads
''' saved parameters, sets the Insurance/Procedures radio buttons and the date range from them. Each
''' radio change reloads `dv` with insurances or procedures, adds a tick column and swaps in a new
''' grid bound to it. OK reads the ticked rows of that same `dv` into `Params`, saves the parameters
''' and runs the report.
''' </summary>
Public Class FrRptProcedures
    Inherits bsFormOkCancel
    Private Params As RptProcedures.RptParams

    Private IsGridFilled As Boolean
    Private dv As DataView


    ''' <summary>
    ''' `INSUR` and `PROC` choose which data view and column layout `LoadData` and `GridInit` use;
    ''' any value other than `INSUR` is treated as procedures.
    ''' </summary>
    Private INSUR As Integer = 0
    Private PROC As Integer = 1

    Private GridStyle1 As bsDataGrid.bsBrowseInfo = Nothing
    Private GridStyle2 As bsDataGrid.bsBrowseInfo = Nothing

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        'Make initializations in the FormNew() method.
        FormNew()
    End Sub

    Private Sub FormNew()
        IsLoaded = False

        Me.Cursor = Cursors.WaitCursor

        Params = Main.RP.LoadRptProceduresParams()

        ' When this changes a button's current state, its `CheckedChanged` handler runs
        ' `SetControls`, so the grid can be built during construction.
        If Params.IsInsurance Then
            RbInsurance.Checked = True
            RbProcedures.Checked = False
        Else
            RbInsurance.Checked = False
            RbProcedures.Checked = True
        End If

        TxFrom.Value = Params.ReportFrom
        TxTo.Value = Params.ReportTo

        Main.WaitDelete()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        TxFrom.Focus()
        IsLoaded = True
    End Sub

    Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtCancel.Click
        Close()
    End Sub

    Private Sub BtOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtOK.Click
        Dim Ind As Integer

        ' Stops before `Params` is touched if no row of the shown list is ticked; the message
        ' names whichever list the radio buttons select.
        If Not Main.DM.IsSomeSelected(dv) Then
            If RbInsurance.Checked Then
                MsgBox("Please select Insurance", MsgBoxStyle.Exclamation, "Procedures report")
            Else
                MsgBox("Please select Procedure", MsgBoxStyle.Exclamation, "Procedures report")
            End If

            Exit Sub
        End If

        Params.ReportFrom = TxFrom.Value
        Params.ReportTo = TxTo.Value

        ' Only rows whose `_SELECT` tick column (added in `LoadData`) is True are appended, keyed
        ' by the `ID`, `CODE` and `NAME` columns of the current view.
        If RbInsurance.Checked Then
            Main.US.LsProceduresOpt1 = "1"
            Params.IsInsurance = True
            Params.IsProcedure = False
            For Ind = 0 To dv.Count - 1
                If dv(Ind)("_SELECT") Then
                    Params.Insurances.AddInsur(dv(Ind)("ID"), dv(Ind)("CODE"), dv(Ind)("NAME"))
                End If
            Next
        End If
        If RbProcedures.Checked Then
            Main.US.LsProceduresOpt1 = "2"
            Params.IsInsurance = False
            Params.IsProcedure = True
            For Ind = 0 To dv.Count - 1
                If dv(Ind)("_SELECT") Then Params.Procedures.AddProc(dv(Ind))
            Next
        End If

        ' Saving here lets `FormNew` restore the same mode and date range the next time the form
        ' opens.
        Main.RP.SaveRptProceduresParams(Params)

        Dim r As New RptProcedures(Params)

        r.RunReport()

        Close()
    End Sub

    ''' <summary>
    ''' A switch that changes both buttons raises both handlers, so the grid may be rebuilt twice.
    ''' </summary>
    Private Sub RbInsurance_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbInsurance.CheckedChanged
        SetControls()
    End Sub

    Private Sub RbProcedures_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbProcedures.CheckedChanged
        SetControls()
    End Sub

    Private Sub BtCheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
        Grid1.CheckAll()
    End Sub

    Private Function LoadData(ByVal DataGridType As Integer) As Boolean
        If DataGridType = INSUR Then
            dv = Main.DM.Insurs.GetInsursDataView()
        Else
            dv = Main.DM.Procs.GetProcsDataView()
        End If

        If dv Is Nothing Then
            Return False
        End If

        ' An unbound boolean column serves as the tick mark; every row starts False, so nothing is
        ' preselected.
        dv.Table.Columns.Add("_SELECT", GetType(System.Boolean))

        Dim row As DataRow

        For Each row In dv.Table.Rows
            row("_SELECT") = False

        Next
        row = Nothing

        dv.Sort = "[CODE]"

        Return True
    End Function

    ''' <summary>
    ''' A new grid is created at `Grid1`'s position and size, configured for the chosen list, bound
    ''' to `dv`, and then replaces `Grid1`.
    ''' </summary>
    Protected Sub GridInit(ByVal DataGridType As Integer)
        Dim t As New bsDataGrid
        t.Left = Grid1.Left
        t.Top = Grid1.Top
        t.Width = Grid1.Width
        t.Height = Grid1.Height
        t.TabIndex = 1


        IsGridFilled = False

        t.TableStyles(0).MappingName = dv.Table.TableName

        If DataGridType = INSUR Then

            GridStyle1 = New bsDataGrid.bsBrowseInfo
            GridStyle1.AddBoolColumn("_SELECT", "", 20)
            ' `ID` gets a width of 0 while staying in the view, where the OK handler still reads
            ' it.
            GridStyle1.AddTextColumn("ID", "Id", 0)
            GridStyle1.AddTextColumn("CODE", "Code", 65)
            GridStyle1.AddTextColumn("NAME", "Insurance Name", 540)
            t.InitializeColumns(GridStyle1)

        Else

            GridStyle2 = New bsDataGrid.bsBrowseInfo
            GridStyle2.AddBoolColumn("_SELECT", "", 20)
            GridStyle2.AddTextColumn("ID", "Id", 0)
            GridStyle2.AddTextColumn("CODE", "Code", 65)
            GridStyle2.AddTextColumn("NAME", "Procedures Name", 540)
            t.InitializeColumns(GridStyle2)

        End If

        t.IsUseShiftSelectMode = True
        t.ReadOnly = True
        t.CaptionVisible = False

        t.IsUseSelectMode = True

        dv.Sort = "[CODE]"

        dv.AllowNew = False
        dv.AllowDelete = False
        t.DataSource = dv

        t.SelectRow(0)

        Me.Controls.Add(t)
        ' Index 0 puts the new grid at the front of the form's z-order.
        Me.Controls.SetChildIndex(t, 0)

        ' The old grid is removed and disposed, and the field is repointed so that `BtCheckAll`
        ' and later swaps act on the current grid.
        Me.Controls.Remove(Grid1)
        Grid1.Dispose()

        Grid1 = t
        IsGridFilled = True
    End Sub

    Private Sub SetControls()

        If RbInsurance.Checked Then
            If LoadData(INSUR) Then
                GridInit(INSUR)
            End If
        Else
            If LoadData(PROC) Then
                GridInit(PROC)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the mode flag from the checked button and always returns True, so it never blocks
    ''' closing.
    ''' </summary>
    Protected Overrides Function IsValid() As Boolean
        If RbInsurance.Checked Then
            Main.US.LsProceduresOpt1 = "1"
            Params.IsInsurance = True
        End If
        If RbProcedures.Checked Then
            Main.US.LsProceduresOpt1 = "2"
            Params.IsProcedure = True
        End If

        Return True
    End Function

End Class
