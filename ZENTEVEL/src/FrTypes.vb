' A form lets the user pick one of eleven lookup lists from a combo box, shows that list in a
' read-only grid, and for five of the lists opens an edit dialog to add or change a row, or
' deletes the selected row after a usage check. Construction fills the combo box, binds the grid,
' sets the button states and lays out the controls. After a selection change, an OK from the
' dialog or a deletion, the code calls GridInit, SetControls and RePos again in that order.
' CurTabName remembers which list is bound, so clearing it forces GridInit to reload.
Imports ZentevelControls

Public Class FrTypes

    Private TypesList As New DataTable()
    ''' <summary>
    ''' View of the selected list that the grid is bound to; GridInit replaces it each time it
    ''' rebuilds, and it is disposed when the form's handle is destroyed.
    ''' </summary>
    Private dvTypes As DataView

    ''' <summary>
    ''' Text id of the list currently bound to the grid; GridInit skips its work while this equals
    ''' the combo box selection.
    ''' </summary>
    Private CurTabName As String
    ''' <summary>
    ''' Tells RePos that Grid1 already has a table style whose columns it can resize.
    ''' </summary>
    Private IsGridFilled As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        FormNew()

    End Sub

    ''' <summary>
    ''' LoadData always returns True here, so GridInit runs before the first RePos, and the table
    ''' style that RePos reads already exists.
    ''' </summary>
    Private Sub FormNew()
        Cursor = Cursors.Default
        PcUgol.Image = IC.Ugol
        Left += GetRandPos()
        Top += GetRandPos()

        SetSize(390, 400 + 96, 390, 173)
        Text = "Other Types"

        ' "?" matches no text id in the combo box, so the first GridInit call is never skipped.
        CurTabName = "?"

        If LoadData() Then
            GridInit()
        End If

        SetControls()
        RePos()
        WaitDelete()
    End Sub


    Private Sub FormShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default
        CmType.Focus()
    End Sub

    ''' <summary>
    ''' Only PAYTYPE, INSIDTPS, PROVNPI, SERVPL and STATES get working Edit, Add and Delete buttons.
    ''' An unknown id shows a message and leaves the buttons as they were.
    ''' </summary>
    Private Sub SetControls()
        Select Case CmType.TextId

            Case "PAYTYPE"
                BtEdit.Enabled = True
                BtAdd.Enabled = True
                BtDelete.Enabled = True

            Case "CLACON"
                BtEdit.Enabled = False
                BtAdd.Enabled = False
                BtDelete.Enabled = False

            Case "EMPLSTAT"
                BtEdit.Enabled = False
                BtAdd.Enabled = False
                BtDelete.Enabled = False

            Case "INSIDTPS"
                BtEdit.Enabled = True
                BtAdd.Enabled = True
                BtDelete.Enabled = True

            Case "INSTYPE"
                BtEdit.Enabled = False
                BtAdd.Enabled = False
                BtDelete.Enabled = False

            Case "MARITAL"
                BtEdit.Enabled = False
                BtAdd.Enabled = False
                BtDelete.Enabled = False

            Case "PATINS"
                BtEdit.Enabled = False
                BtAdd.Enabled = False
                BtDelete.Enabled = False

            Case "PROVNPI"
                BtEdit.Enabled = True
                BtAdd.Enabled = True
                BtDelete.Enabled = True

            Case "SERVPL"
                BtEdit.Enabled = True
                BtAdd.Enabled = True
                BtDelete.Enabled = True

            Case "SERVTP"
                BtEdit.Enabled = False
                BtAdd.Enabled = False
                BtDelete.Enabled = False

            Case "STATES"
                BtEdit.Enabled = True
                BtAdd.Enabled = True
                BtDelete.Enabled = True

            Case Else
                ms("Unk:" & CmType.TextId)

        End Select
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        EditItem()
    End Sub
    ''' <summary>
    ''' Keyboard and double-click also reach this method, so it repeats the check for the five
    ''' editable lists rather than relying on the disabled Edit button.
    ''' </summary>
    Private Sub EditItem()
        If CmType.TextId <> "PAYTYPE" And CmType.TextId <> "PROVNPI" And CmType.TextId <> "SERVPL" And CmType.TextId <> "INSIDTPS" And CmType.TextId <> "STATES" Then Exit Sub

        Dim FrE As FrTypesEdit
        Dim Typ As String
        Dim Id As Integer

        Typ = CmType.TextId
        ' CurrentRowIndex is -1 when the grid has no current row, for example when the list is
        ' empty.
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        ' Column 0 holds the row's ID, taken from the grid's hidden first column.
        Id = Grid1.Item(Grid1.CurrentRowIndex, 0)
        If Id > 0 Then

            FrE = New FrTypesEdit(Id, Typ)
            If FrE.ShowDialog() = DialogResult.OK Then
                ' Clearing CurTabName makes GridInit rebuild from the table the dialog may have
                ' changed, even though the selected list is the same.
                CurTabName = ""
                GridInit()
                SetControls()
                RePos()
            End If
            FrE.Dispose()
            FrE = Nothing

        End If
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Dim FrE As FrTypesEdit
        Dim Typ As String
        Typ = CmType.TextId

        ' The dialog gets 0 as its Id here, while EditItem only passes Ids above 0.
        FrE = New FrTypesEdit(0, Typ)

        If FrE.ShowDialog() = DialogResult.OK Then

            CurTabName = ""
            GridInit()
            SetControls()
            RePos()

        End If
        FrE.Dispose()
        FrE = Nothing
    End Sub

    ''' <summary>
    ''' The label shown to the user is built from the code and description columns. INSIDTPS,
    ''' PAYTYPE and SERVPL rows are refused while DM.IsIdInUse finds their Id in the listed table
    ''' and column pairs. PROVNPI goes straight to confirmation with an empty label.
    ''' </summary>
    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        Dim Id As Integer
        Dim DeletingItem As String = ""
        Id = Grid1.Item(Grid1.CurrentRowIndex, 0)
        If Id > 0 Then
            Select Case CmType.TextId
                Case "STATES"
                    DeletingItem = Grid1.Item(Grid1.CurrentRowIndex, 1).ToString.Trim

                Case "INSIDTPS"
                    DeletingItem = Grid1.Item(Grid1.CurrentRowIndex, 1).ToString.Trim & " " & Grid1.Item(Grid1.CurrentRowIndex, 2).ToString.Trim
                    ' Or evaluates both calls, so both tables are always checked.
                    If DM.IsIdInUse(Id, "INSUR", "PB33") Or DM.IsIdInUse(Id, "PHYSIDS", "IDTYPE") Then
                        MsgBox("Cannot delete " & DeletingItem & " , data in use.", CStl(48), CS_DELETE & "Type")
                        Return
                    End If

                Case "PAYTYPE"
                    DeletingItem = Grid1.Item(Grid1.CurrentRowIndex, 1).ToString.Trim
                    If DM.IsIdInUse(Id, "PAYNADJ", "IDPAYTYPE") Then
                        MsgBox("Cannot delete " & DeletingItem & " , data in use.", CStl(48), CS_DELETE & "Type")
                        Return
                    End If

                Case "PROVNPI"

                Case "SERVPL"
                    DeletingItem = Grid1.Item(Grid1.CurrentRowIndex, 1).ToString.Trim & " " & Grid1.Item(Grid1.CurrentRowIndex, 2).ToString.Trim
                    If DM.IsIdInUse(Id, "FACILITY", "IDSERVPL") Or DM.IsIdInUse(Id, "TRANSACT", "IDSERVPL") Then
                        MsgBox("Cannot delete " & DeletingItem & " , data in use.", CStl(48), CS_DELETE & "Type")
                        Return
                    End If

                Case Else
                    mse(0)
            End Select

            Dim Ans As Integer
            ' Only a C_MB_YES answer deletes the row; any other answer leaves the data and the
            ' grid untouched.
            Ans = MsgBox(CS_DELETE & "Code: " & DeletingItem & " ?", CStl(292), CS_DELETE & "Type")
            If Ans = C_MB_YES Then

                Select Case CmType.TextId
                    Case "STATES"
                        DM.States.DeleteRowById(Id)

                    Case "INSIDTPS"
                        DM.InsIdTypes.DeleteRowById(Id)

                    Case "PAYTYPE"
                        DM.PayType.DeleteRowById(Id)

                    Case "PROVNPI"
                        DM.ProvNPI.DeleteRowById(Id)

                    Case "SERVPL"
                        DM.ServPl.DeleteRowById(Id)
                End Select

                ' Rebuild from the changed table, as after an edit.
                CurTabName = ""
                GridInit()
                SetControls()
                RePos()
            End If
        End If
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        If Grid1.CurrentRowIndex = -1 Then Exit Sub

        ' The wait cursor covers the time it takes to build and show the edit dialog.
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default

    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Chr(13) is the Enter key, so pressing Enter on a row acts like a double-click.
        If e.KeyChar = Chr(13) Then EditItem()
    End Sub

    ''' <summary>
    ''' A new selection differs from CurTabName, so GridInit rebinds the grid before the buttons and
    ''' layout are refreshed.
    ''' </summary>
    Private Sub CmType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmType.SelectedIndexChanged
        GridInit()
        SetControls()
        RePos()
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    ''' <summary>
    ''' Lays the buttons out left to right with 5-pixel gaps along a row just above the bottom edge.
    ''' For example, if BtEdit is 75 wide, BtAdd starts at 85 and BtDelete at 165. BtClose is
    ''' right-aligned 5 pixels from the edge.
    ''' </summary>
    Public Overrides Sub RePos()
        Dim My_Top As Integer
        Dim Dlg As Integer

        SuspendLayout()

        Dlg = ClientSize.Height - BtClose.Height - 3
        My_Top = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        CmType.Width = Width - 95
        CmType.DropDownWidth = Width - 95

        ' The description column fills the form's outer Width minus 48. For a form 390 wide that
        ' is 342, or 292 when a 50-pixel code column sits before it, which is why column 2 gets 50
        ' less.
        If IsGridFilled Then
            Dim GrS As New System.Windows.Forms.DataGridTableStyle()
            GrS = Grid1.TableStyles(0)
            ' This list of ids must match the one in GridInit, or column 2 will not exist or the
            ' wrong column will be sized.
            If CurTabName = "PROVNPI" Or CurTabName = "INSIDTPS" Or CurTabName = "SERVPL" Or CurTabName = "SERVTP" Or CurTabName = "STATES" Then
                GrS.GridColumnStyles(2).Width = Width - 48 - 50
            Else
                GrS.GridColumnStyles(1).Width = Width - 48
            End If
        End If

        BtEdit.Left = My_Top
        BtEdit.Top = Dlg
        My_Top += BtEdit.Width + 5

        BtAdd.Left = My_Top
        BtAdd.Top = Dlg
        My_Top += BtAdd.Width + 5

        BtDelete.Left = My_Top
        BtDelete.Top = Dlg

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = Dlg

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 45
        Grid1.Width = BxGrid.Width - 10
        ' The grid starts 45 pixels down inside BxGrid, leaving room for the combo box above it.
        Grid1.Height = BxGrid.Height - 45

        ResumeLayout(False)
    End Sub


    ''' <summary>
    ''' The ids added here (PAYTYPE, CLACON, and so on) are the keys every Select Case in this form
    ''' switches on. SelectRow(1) sets the starting selection before GridInit reads TextId.
    ''' </summary>
    Private Function LoadData() As Boolean

        CmType.Clear()
        CmType.Add(1, "Adjustment", "PAYTYPE")
        CmType.Add(2, "Claims Condition Related To", "CLACON")
        CmType.Add(3, "Employment Status", "EMPLSTAT")
        CmType.Add(4, "Insurance ID Types", "INSIDTPS")
        CmType.Add(5, "Insurance Type", "INSTYPE")
        CmType.Add(6, "Marital Status", "MARITAL")
        CmType.Add(7, "Patient Relationship to the Insured", "PATINS")
        CmType.Add(8, "Place of Service", "SERVPL")
        CmType.Add(9, "Provider non-NPI ID", "PROVNPI")
        CmType.Add(10, "Type of Service", "SERVTP")
        CmType.Add(11, "US States", "STATES")
        CmType.SelectRow(1)

        IsGridFilled = True
        Return True

    End Function

    ''' <summary>
    ''' Rebuilds the table style and the data binding only when the selected list differs from
    ''' CurTabName. For CLACON after STATES, for example, it builds an ID column and a 332-wide
    ''' description column and binds DM.Clacon's view sorted by NAME.
    ''' </summary>
    Private Sub GridInit()
        Dim ColS As DataGridTableStyle
        Dim TableName As String
        TableName = CmType.TextId

        If CurTabName = TableName Then Exit Sub
        CurTabName = TableName

        ColS = New DataGridTableStyle
        ' A DataGrid only applies a table style whose MappingName matches the bound list's table
        ' name.
        ColS.MappingName = TableName
        ColS.RowHeadersVisible = False

        ' The ID column is created with 0 where the visible columns get 50, 282 or 332. EditItem
        ' and the delete code read it as column 0.
        ColS.GridColumnStyles.Add(DM.States.NewColumnText("ID", "Id", 0))

        If TableName = "PROVNPI" Or TableName = "INSIDTPS" Or TableName = "SERVPL" Or TableName = "SERVTP" Or TableName = "STATES" Then
            ColS.GridColumnStyles.Add(DM.States.NewColumnText("CODE", "Code", 50))
            ColS.GridColumnStyles.Add(DM.States.NewColumnText("NAME", "Description", 282))
        Else
            ColS.GridColumnStyles.Add(DM.States.NewColumnText("NAME", "Description", 332))
        End If

        ' Unbinding before swapping the table styles stops the grid from rendering the old data
        ' with the new style.
        Grid1.DataSource = Nothing
        Grid1.TableStyles.Clear()
        Grid1.TableStyles.Add(ColS)

        Select Case TableName

            Case "INSIDTPS"
                dvTypes = DM.InsIdTypes.GetDataView()
                dvTypes.Sort = "NAME"

            Case "PAYTYPE"
                dvTypes = DM.PayType.GetDataView()
                dvTypes.Sort = "NAME"

            Case "CLACON"
                dvTypes = DM.Clacon.GetDataView()
                dvTypes.Sort = "NAME"

            Case "EMPLSTAT"
                dvTypes = DM.EmplStat.GetDataView()
                dvTypes.Sort = "NAME"

            Case "INSTYPE"
                dvTypes = DM.InsType.GetDataView()
                dvTypes.Sort = "NAME"

            Case "MARITAL"
                dvTypes = DM.Marital.GetDataView()
                dvTypes.Sort = "NAME"

            Case "PATINS"
                dvTypes = DM.PatIns.GetDataView()
                dvTypes.Sort = "NAME"

            Case "PROVNPI"
                dvTypes = DM.ProvNPI.GetDataView()
                dvTypes.Sort = "NAME"

            Case "SERVPL"
                dvTypes = DM.ServPl.GetDataView()
                dvTypes.Sort = "NAME"

            Case "SERVTP"
                dvTypes = DM.ServTp.GetDataView()
                dvTypes.Sort = "NAME"

            ' US States are sorted by their code; every other list is sorted by description.
            Case "STATES"
                dvTypes = DM.States.GetDataView()
                dvTypes.Sort = "CODE"

            ' CurTabName has already been set, so choosing the same unknown id again will not
            ' retry. The grid stays unbound with the new style.
            Case Else
                ms("Unk:" & TableName)
                Exit Sub

        End Select
        dvTypes.AllowNew = True
        Grid1.DataSource = dvTypes
        ' Although the view allows new rows, ReadOnly stops the grid from offering a new-row line;
        ' changes only go through FrTypesEdit or DeleteRowById.
        Grid1.ReadOnly = True
        ColS.RowHeaderWidth = 10

        IsGridFilled = True
        Grid1.Invalidate()
    End Sub

    ''' <summary>
    ''' The grid is unbound before the view is disposed, so it never holds a disposed data source.
    ''' </summary>
    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        Grid1.DataSource = Nothing
        dvTypes.Dispose()
        dvTypes = Nothing
    End Sub

End Class
