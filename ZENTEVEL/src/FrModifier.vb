''' <summary>
''' Shows modifier records in a grid sorted by code and lets the user add, edit or view, delete, and
''' see where a record is used. The constructor runs FormNew, which loads the DataView, binds and
''' configures the grid only when a view comes back, then sets button access from the ENSETUP right
''' and lays the form out. Add and edit open FrModifierEdit modally, with 0 for a new record or the
''' selected id. Delete is refused while the id is found in INSUR or TRANSACT columns. When the
''' handle is destroyed, the grid binding and view are released before RF.Close runs.
''' </summary>
Public Class FrModifier
    Inherits bsFormRf

    ''' <summary>
    ''' Grid data source, sorted by CODE in LoadData and set to Nothing in FormHandleDestroyed.
    ''' </summary>
    Private dvModifier As DataView
    ''' <summary>
    ''' Set only at the end of GridInit. RePos checks it so that Resize events arriving before the
    ''' columns exist skip ResizeColumns.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    ''' <summary>
    ''' Nothing in this class changes these three flags, so RePos always places all three buttons. A
    ''' False flag hides and disables its button, and the buttons after it shift left.
    ''' </summary>
    Private IsAddButton As Boolean = True
    Private IsDeleteButton As Boolean = True
    Private IsEditButton As Boolean = True

    Public Sub New()
        MyBase.New() 'Вызов конструктора родительского класса
        InitializeComponent()
        ' Runs after InitializeComponent because it uses the controls created there.
        FormNew()
    End Sub

    Private Sub FormNew()
        ' Stays until FormShown restores the default cursor.
        Me.Cursor = Cursors.WaitCursor
        IsUseDataModifiers = True
        SetSize(550, 380, 485, 138)
        PcUgol.Image = IC.Ugol
        Left = Left + GetRandPos()
        Top = Top + GetRandPos()
        ' If no view comes back, the grid stays unbound and IsGridFilled stays False.
        If LoadData() Then
            GridInit()
        End If
        SetControls()
        RePos()
        WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
        ' Without ENSETUP access the edit button reads View. Double-click and Enter still call
        ' EditItem either way.
        If SC.GetRight("ENSETUP").CanAccess Then
        Else
            BtEdit.Text = "&View"
        End If
        BtAdd.Enabled = SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = SC.GetRight("ENSETUP").CanAccess
    End Sub
    Private Sub BtInUse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtInUse.Click
        If Grid1.CurrentRowIndex < 0 Then Exit Sub
        ' Columns 0, 1 and 2 are ID, CODE and NAME, in the order GridInit adds them.
        Dim Des As String = ItemsToOneString(Grid1(Grid1.CurrentRowIndex, 1), Grid1(Grid1.CurrentRowIndex, 2))
        Dim IdStr As Integer = CInt(Grid1(Grid1.CurrentRowIndex, 0))
        Me.Cursor = Cursors.WaitCursor
        DM.ShowDataInUse("MODIFIER", IdStr, Des)
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        ' A CurrentRowIndex of -1 means no row is selected.
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Me.Cursor = Cursors.WaitCursor
        AddItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        DeleteItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Only Enter opens the editor; other keys are left to the grid.
        If Not e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then Exit Sub
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        EditItem()
    End Sub

    Public Sub EditItem()
        ' Ids of 0 or less open nothing.
        Dim idModifier As Integer = CInt(Grid1(Grid1.CurrentRowIndex, 0))
        If idModifier > 0 Then
            Dim Edit As New FrModifierEdit(idModifier)
            Edit.ShowDialog()
            Edit.Dispose()
        End If
    End Sub

    Public Sub AddItem()
        ' Passing 0 instead of an existing id opens the dialog for a new record.
        Dim Edit As New FrModifierEdit(0)
        Edit.ShowDialog()
        Edit.Dispose()
    End Sub

    Public Sub DeleteItem()
        Dim Des As String = ItemsToOneString(Grid1(Grid1.CurrentRowIndex, 1), Grid1(Grid1.CurrentRowIndex, 2))
        Dim idModifier As Integer = CInt(Grid1(Grid1.CurrentRowIndex, 0))
        If idModifier <= 0 Then Exit Sub
        ' Or, unlike OrElse, runs all five checks even after one returns True.
        If DM.IsIdInUse(idModifier, "INSUR", "IDMODIF") _
        Or DM.IsIdInUse(idModifier, "TRANSACT", "IDMODIF1") _
        Or DM.IsIdInUse(idModifier, "TRANSACT", "IDMODIF2") _
        Or DM.IsIdInUse(idModifier, "TRANSACT", "IDMODIF3") _
        Or DM.IsIdInUse(idModifier, "TRANSACT", "IDMODIF4") _
        Then MsgBox("Cannot delete " & Des & " , data in use.", CStl(MsgBoxStyle.Exclamation), "Delete Modifier") : Exit Sub
        Dim Answer As Integer
        ' DefaultButton2 makes No the default, so pressing Enter does not delete.
        Answer = MsgBox("Delete Modifier " & Des & " ?", CStl(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2), "Delete Modifier")
        If Answer = C_MB_YES Then
            DM.Modifier.DeleteRowById(idModifier)
        End If
    End Sub

    Private Function LoadData() As Boolean
        dvModifier = DM.Modifier.GetDataView()
        If dvModifier Is Nothing Then Return False
        dvModifier.Sort = "[CODE]"
        Return True
    End Function

    Private Sub GridInit()
        ' Must match the name of the bound table, or the column styles below are not applied.
        Grid1.TableStyles(0).MappingName = "Modifier"
        ' A width of 0 hides the id but keeps it at column index 0 for the handlers.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Code", 50)
        Grid1.AddTextColumn("NAME", "Description", 50, 1000)

        ' Rows appear in CODE order, so the SelectRow(0) that follows picks the lowest code.
        Grid1.DataSource = dvModifier
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        Me.SuspendLayout()

        Dim TopButton, LeftButton As Integer

        ' Example: a client height of 340 and a BtClose height of 23 give a button row at 314.
        TopButton = ClientSize.Height - BtClose.Height - 3
        LeftButton = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        If IsEditButton Then
            BtEdit.Left = LeftButton
            BtEdit.Top = TopButton
            ' Example: with a BtEdit width of 75, BtAdd starts at 5 + 75 + 5 = 85.
            LeftButton += BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If

        If IsAddButton Then
            BtAdd.Left = LeftButton
            BtAdd.Top = TopButton
            LeftButton = LeftButton + BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If

        If IsDeleteButton Then
            BtDelete.Left = LeftButton
            BtDelete.Top = TopButton
            LeftButton = LeftButton + BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If

        ' Follows whichever of the three buttons are shown.
        BtInUse.Left = LeftButton
        BtInUse.Top = TopButton

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = TopButton

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' Leaves room below the box for the button row plus 11 pixels.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11
        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        If IsGridFilled Then
            Grid1.ResizeColumns()
        End If

        Me.ResumeLayout(False)
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' The grid is detached before the view is dropped, so it no longer refers to it.
        Grid1.DataSource = Nothing
        dvModifier = Nothing

        RF.Close(Me)
    End Sub

End Class
