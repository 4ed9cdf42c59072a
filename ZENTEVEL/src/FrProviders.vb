''' <summary>
''' Lists the provider physicians that pass the current user filter and lets the user edit, add,
''' delete, check usage of or print the selected one. The constructor loads a filtered DataView
''' sorted by last name, binds it to the grid, then applies access rights and layout. SetControls
''' runs again after each add or delete, so the Add button keeps following the provider limit. The
''' edit, delete, in-use and print handlers read the current grid row, with column 0 holding the Id.
''' The grid and view are released when the window handle is destroyed.
''' </summary>
Public Class FrProviders

#Region "Private Members"

    ''' <summary>
    ''' Physician rows filtered to providers; SetControls counts it and the grid is bound to it.
    ''' </summary>
    Dim dvPhys As DataView
    ''' <summary>
    ''' Set only by GridInit; RePos can run on Resize before the grid has columns, so it checks this
    ''' before resizing them.
    ''' </summary>
    Dim IsGridFilled As Boolean

    ''' <summary>
    ''' These three flags stay True here; RePos hides and disables any button whose flag is False.
    ''' </summary>
    Dim IsAddButton As Boolean = True
    Dim IsDeleteButton As Boolean = True
    Dim IsEditButton As Boolean = True

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

    Private Sub FormNew()
        Cursor = Cursors.WaitCursor

        IsUseDataProviders = True
        SetSize(650, 380, 485, 138)
        PcUgol.Image = IC.Ugol

        Left = Left + GetRandPos()
        Top = Top + GetRandPos()

        ' The grid is only set up when LoadData returned a view.
        If LoadData() Then GridInit()

        SetControls()
        RePos()

        WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    ''' <summary>
    ''' Without ENSETUP access, Edit becomes a read-only View and Add and Delete are disabled.
    ''' Unless ProvUnlimited is set, Add is also turned off once the view holds ProvNumbers rows.
    ''' For example, with a limit of 5, five listed providers disable Add even with access, while
    ''' four leave it following the access right.
    ''' </summary>
    Private Sub SetControls()
        If Not SC.GetRight("ENSETUP").CanAccess Then BtEdit.Text = "&View"

        BtAdd.Enabled = SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = SC.GetRight("ENSETUP").CanAccess

        If Not SC.GetRight("ENSETUP").CanAccess Then BtEdit.Text = "&View"
        BtDelete.Enabled = SC.GetRight("ENSETUP").CanAccess

        If LC.ProvUnlimited Then
            BtAdd.Enabled = SC.GetRight("ENSETUP").CanAccess
        ElseIf dvPhys.Count >= LC.ProvNumbers Then
            BtAdd.Enabled = False
        Else
            BtAdd.Enabled = SC.GetRight("ENSETUP").CanAccess
        End If
    End Sub

#Region "Edit Item"
    ''' <summary>
    ''' Callers must make sure a row is selected; an Id of 0 or less opens nothing.
    ''' </summary>
    Public Sub EditItem()
        Dim IdPhys As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0)

        If IdPhys > 0 Then
            Dim Fr As New FrProviderEdit(IdPhys)
            RF.Run(Fr)
        End If
    End Sub
#End Region

#Region "Add Press button Add"
    Public Sub AddItem()
        ' Id 0 opens the editor for a new record; SetControls then rechecks the provider limit.
        Dim fe As New FrProviderEdit(0)
        RF.Run(fe)
        SetControls()
    End Sub
#End Region

#Region "Delete Physician"
    Public Sub DeleteItem()
        Dim STR As String

        ' The name shown in messages is built from grid columns 1, 3 and 2, which GridInit maps to
        ' code, last name and first name.
        STR = ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1), Grid1.Item(Grid1.CurrentRowIndex, 3), Grid1.Item(Grid1.CurrentRowIndex, 2))
        Dim IdPhys As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0)
        If IdPhys > 0 Then
            ' Deletion is refused if PATIENT2 refers to this Id as either the referring or the
            ' providing physician; the first match stops the check.
            If DM.IsIdInUse(IdPhys, "PATIENT2", "IDPHYSREF") Then
                MsgBox("Cannot delete " & STR & " , data in use.", CStl(vbExclamation), "Delete Physician")
                Exit Sub
            ElseIf DM.IsIdInUse(IdPhys, "PATIENT2", "IDPHYSPROV") Then
                MsgBox("Cannot delete " & STR & " , data in use.", CStl(vbExclamation), "Delete Physician")
                Exit Sub
            Else
                ' The second button (No) is the default, so pressing Enter does not delete.
                Dim Res As Integer = MsgBox("Delete Physician data: " & STR & " ?", CStl(vbQuestion + vbYesNo + vbDefaultButton2), "Delete Physician")
                If Res = C_MB_YES Then
                    DM.Phys.DeleteRowById(IdPhys)
                End If
            End If
        End If

        ' Rechecks the limit, so Add can come back once a deletion drops the count below it.
        SetControls()
    End Sub
#End Region

#Region "Show Data In Use pressed"
    'Shows the Data In Use Form
    Private Sub BtInUse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtInUse.Click
        If Grid1.CurrentRowIndex < 0 Then Exit Sub

        Dim STR As String
        STR = ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1), Grid1.Item(Grid1.CurrentRowIndex, 3), Grid1.Item(Grid1.CurrentRowIndex, 2))

        Dim IdPhys As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0)
        Cursor = Cursors.WaitCursor
        ' Opens the usage view for this Id under the PHYSPROV key, titled with the display string.
        DM.ShowDataInUse("PHYSPROV", IdPhys, STR)
        Cursor = Cursors.Default
    End Sub
#End Region

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Cursor = Cursors.WaitCursor
        AddItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub

        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub

        Cursor = Cursors.WaitCursor
        DeleteItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        ' Enter on the grid acts like a double-click and opens the editor.
        If e.KeyChar = Chr(Keys.Enter) Then EditItem()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

#Region "Form_Resize"
    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

#Region "LoadData"
    'Fill the Physicians tables, skip unnecessary
    Private Function LoadData() As Boolean
        dvPhys = DM.Phys.GetDataView(SC.GetUserFilter())
        If dvPhys Is Nothing Then Return False

        ' Only provider rows stay visible, and they are ordered by last name, so grid order
        ' follows LASTNAME.
        dvPhys.RowFilter = "[PROVIDER]=TRUE"
        dvPhys.Sort = "[LASTNAME]"

        ' Runs after the filter so the limit check counts providers only.
        SetControls()

        Return True
    End Function
#End Region

#Region "GridInit"
    'Fill The Grid1
    Private Sub GridInit()
        ' A DataGrid table style only applies when its MappingName matches the bound table's name.
        ' The Id column has width 0, so it is hidden but can still be read as column 0.
        Grid1.TableStyles(0).MappingName = "PHYS"

        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Code", 65)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 120, 350)
        Grid1.AddTextColumn("LASTNAME", "Last Name", 120, 1000)

        Grid1.DataSource = dvPhys
        ' Starts with the first row selected.
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub
#End Region

#Region "Public RePos"
    ''' <summary>
    ''' Lays out the visible buttons left to right along the bottom with 5 px gaps, starting at x =
    ''' 5. Close is pinned to the right edge, and the grid box fills the space above. For example,
    ''' with Edit 75 wide, Add starts at 85.
    ''' </summary>
    Public Overrides Sub RePos()
        SuspendLayout()
        Dim YB As Integer = ClientSize.Height - BtClose.Height - 3
        Dim XX As Integer = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        If IsEditButton Then
            BtEdit.Left = XX
            BtEdit.Top = YB
            XX += BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If

        If IsAddButton Then
            BtAdd.Left = XX
            BtAdd.Top = YB
            XX += BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If

        If IsDeleteButton Then
            BtDelete.Left = XX
            BtDelete.Top = YB
            XX += BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If

        BtInUse.Left = XX
        BtInUse.Top = YB
        XX += BtInUse.Width + 5

        BtPrint.Left = XX
        BtPrint.Top = YB

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = YB

        BxGrid.Left = 5 : BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10 : Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        If IsGridFilled Then Grid1.ResizeColumns()

        ResumeLayout(False)
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Detaches the data source before disposing the grid, then drops the view and unregisters the
    ''' form from RF.
    ''' </summary>
    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        Grid1.DataSource = Nothing
        Grid1.Dispose()
        Grid1 = Nothing

        dvPhys = Nothing

        RF.Close(Me)
    End Sub

    Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        If Grid1.CurrentRowIndex = -1 Then Return

        Dim Id As Integer
        Dim Lname As String
        Dim Fname As String
        Dim Code As String

        ' Reads the Id and three text cells of the current row and passes them to the report.
        Id = CType(Grid1.Item(Grid1.CurrentRowIndex, 0), Integer)
        Code = CType(Grid1.Item(Grid1.CurrentRowIndex, 1), String)
        Lname = CType(Grid1.Item(Grid1.CurrentRowIndex, 2), String)
        Fname = CType(Grid1.Item(Grid1.CurrentRowIndex, 3), String)

        WaitShow()
        Dim Rpt As New RptProviders
        Rpt.Params.Providers.AddProvider(Id, Code, Fname, Lname)
        ' The report runs only when SaveData succeeds.
        If Not Rpt.SaveData() Then Exit Sub
        Rpt.RunReport()

        Cursor = Cursors.Default
    End Sub
End Class
