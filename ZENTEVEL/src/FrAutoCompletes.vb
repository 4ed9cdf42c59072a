''' <summary>
''' A dialog that lists auto-complete entries in a grid, returns the one the user picks, and opens
''' an edit form to add, edit or view entries, or deletes the selected entry after a confirmation
''' prompt. The constructor builds the grid from Main.DM.AutoCompletes before the first layout, and
''' RePos moves controls only after IsLoaded is set. OK stores the selected bound row in
''' RetAutoCompl and closes with DialogResult.OK, so callers read that field once the dialog
''' returns. The add, edit and delete buttons follow the "ENPATIENT" rights. ReLoadData rebuilds the
''' grid, and when the handle is destroyed the grid is unbound and the form is closed through
''' Main.RF.
''' </summary>
Public Class FrAutoCompletes
    Inherits ZENTEVEL.bsFormRf

    ''' <summary>
    ''' Set only by SelectItem, so it stays Nothing when the dialog is cancelled or OK is pressed
    ''' with no row selected.
    ''' </summary>
    Public RetAutoCompl As arAutoCompletes.drAutoComplete
    Dim AutoCompl As arAutoCompletes
    ''' <summary>
    ''' True only after GridInit has bound a non-null list, and reset at the start of every rebuild.
    ''' </summary>
    Dim IsGridFilled As Boolean = False

    Public Sub New()
        MyBase.New()
        ' Required by the Windows Form Designer
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.SuspendLayout()
        IsUseDataAutoComplates = True
        Me.Cursor = Cursors.WaitCursor
        SetSize(520, 487, 460, 139)
        Me.Left += Main.GetRandPos()
        Me.Top += Main.GetRandPos()

        Me.Text = "Auto Complete"

        If LoadData() Then
            GridInit()
        End If
        ' RePos does nothing while IsLoaded is False, so the first layout happens here, once the
        ' grid exists.
        IsLoaded = True
        SetControls()
        RePos()
        Main.WaitDelete()
        Me.ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The wait cursor set in FormNew stays until the form is first shown.
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
        ' Without the edit right, the same edit form still opens, but the button caption becomes
        ' View.
        If Main.SC.GetRight("ENPATIENT").CanEdit Then
        Else
            BtEdit.Text = "&View"
        End If
        BtAdd.Enabled = Main.SC.GetRight("ENPATIENT").CanEdit
        BtDelete.Enabled = Main.SC.GetRight("ENPATIENT").CanDelete
    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        ' If no row is selected, OK leaves the dialog open.
        If SelectItem() Then
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        AddItem()
    End Sub

    Private Sub BtEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        EditItem()
    End Sub

    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        DeleteItem()
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Enter on the grid opens the selected entry instead of confirming the dialog.
        If e.KeyChar = Chr(Keys.Return) Then
            EditItem()
        End If
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        EditItem()
    End Sub

    Private Function LoadData() As Boolean
        Return True
    End Function

    Private Sub GridInit()
        IsGridFilled = False
        AutoCompl = Main.DM.AutoCompletes.GetAutoCompletes(True)
        ' If no list comes back, the grid keeps its previous contents and IsGridFilled stays
        ' False.
        If AutoCompl Is Nothing Then Exit Sub

        Grid1.ClearAll()
        Grid1.MultiSelect = False
        Grid1.AddColumnId("ID")
        Grid1.AddColumnText("SHORTCUT", "Shortcut", 100)
        Grid1.AddColumnText("TEXTGRID", "Text")

        Grid1.DataSource = AutoCompl
        Grid1.Run(False)

        IsGridFilled = True
    End Sub

    Public Overrides Sub ReLoadData()
        Me.Cursor = Cursors.WaitCursor
        GridInit()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub EditItem()
        If Grid1.IsSomeSelected Then
            Me.Cursor = Cursors.WaitCursor
            ' MultiSelect is off, so the first selected row is the only one.
            Dim F As New FrAutoCompleteEdit(CType(Grid1.SelectedRows(0).DataBoundItem, arAutoCompletes.drAutoComplete))
            Main.RF.RunModal(F)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Function SelectItem() As Boolean
        If Grid1.IsSomeSelected Then
            RetAutoCompl = CType(Grid1.SelectedRows(0).DataBoundItem, arAutoCompletes.drAutoComplete)
            Return True
        End If
        Return False
    End Function

    Public Sub AddItem()
        Me.Cursor = Cursors.WaitCursor
        Dim F As New FrAutoCompleteEdit(Main.DM.AutoCompletes.GetNewAutoComplete)
        Main.RF.RunModal(F)
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub DeleteItem()
        If Grid1.IsSomeSelected Then
            ' The trimmed shortcut is used only in the prompt text, and the whole bound record is
            ' what gets deleted.
            Dim Id As String = CType(Grid1.SelectedRows(0).DataBoundItem, arAutoCompletes.drAutoComplete).Shortcut.Trim
            Dim I As Integer = MsgBox(Main.CS_DELETE & "Auto Complete: " & Id & " ?", Main.CStl(292), Main.CS_DELETE & "Auto Complete")
            If I = Main.C_MB_YES Then
                Me.Cursor = Cursors.WaitCursor
                Main.DM.AutoCompletes.DeleteAutoComplete(CType(Grid1.SelectedRows(0).DataBoundItem, arAutoCompletes.drAutoComplete))
                Grid1.ClearSelection()
                Main.RF.RefreshData(Main.RF.C_AutoCompletes)
                Main.DM.AutoCompletes.GetAutoCompletes(True)
            End If
            ' Restores the cursor even when the user answers anything other than yes.
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        If IsLoaded Then

            Me.SuspendLayout()

            Dim T, L As Integer
            ' The button row sits 3 px above the bottom edge. For example, with a client height of
            ' 448 and a button height of 23, T = 422.
            T = Me.ClientSize.Height - BtCancel.Height - 3
            L = 5

            BtEdit.Left = L : BtEdit.Top = T
            L += BtEdit.Width + 5
            BtAdd.Left = L : BtAdd.Top = T
            L += BtAdd.Width + 5
            BtDelete.Left = L : BtDelete.Top = T
            L += BtDelete.Width + 5
            ' OK and Cancel are right-aligned, with Cancel 5 px from the right edge and OK 5 px to
            ' its left.
            BtCancel.Left = Me.ClientSize.Width - BtCancel.Width - 5 : BtCancel.Top = T
            BtOk.Left = BtCancel.Left - BtOk.Width - 5 : BtOk.Top = T

            BxGrid.Left = 5 : BxGrid.Top = 5
            BxGrid.Width = Me.ClientSize.Width - 10
            ' The box starts at 5 px and ends at height minus button height minus 6. With 448 and
            ' 23 it is 414 px tall and ends at 419, leaving 3 px above the buttons at 422.
            BxGrid.Height = Me.ClientSize.Height - BtCancel.Height - 11
            Grid1.Left = 10 : Grid1.Top = 10
            Grid1.Width = BxGrid.Width - 10
            Grid1.Height = BxGrid.Height - 10
            Me.ResumeLayout(False)
        End If
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' Unbinds the list before the form is handed to Main.RF.Close.
        Grid1.DataSource = Nothing
        Main.RF.Close(Me)
    End Sub

End Class
