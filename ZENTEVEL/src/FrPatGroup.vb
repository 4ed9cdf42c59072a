' Shows the PATGROUP rows (id, code, description) in a grid sorted by code, with buttons to add,
' edit, delete, list where a row is used, and close. The constructor loads the data view and binds
' the grid only if loading succeeded, then applies access rights and lays the controls out. RePos
' runs on every resize and places the button row under the grid. Add and edit open FrPatGroupEdit
' modally, and delete checks for usage and asks for confirmation first. When the handle is
' destroyed the grid binding is released.
Partial Public Class FrPatGroup

    Private dvPatGroup As DataView
    ''' <summary>
    ''' Resize can fire before GridInit has bound the grid, so RePos resizes columns only once this
    ''' is set.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    ''' <summary>
    ''' RePos places a button only while its flag is set; otherwise it hides and disables the button
    ''' and closes the gap.
    ''' </summary>
    Private IsAddButton As Boolean = True
    Private IsDeleteButton As Boolean = True
    Private IsEditButton As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

    Private Sub FormNew()

        Cursor = Cursors.WaitCursor

        IsUseDataPatGroup = True

        SetSize(550, 380, 485, 138)

        PcUgol.Image = IC.Ugol

        Left = Left + GetRandPos()
        Top = Top + GetRandPos()

        ' If no data view is returned, the grid stays unbound and IsGridFilled stays False.
        If LoadData() Then GridInit()

        SetControls()

        RePos()

        WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()

        ' Without ENSETUP access the edit button reads View and add and delete are disabled. Edit
        ' still opens the same dialog.
        If SC.GetRight("ENSETUP").CanAccess Then
        Else
            BtEdit.Text = "&View"
        End If

        BtAdd.Enabled = SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = SC.GetRight("ENSETUP").CanAccess

    End Sub

    Private Sub BtInUse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtInUse.Click
        If Grid1.CurrentRowIndex < 0 Then Return

        ' Columns 0, 1 and 2 follow the ID, CODE, NAME order set in GridInit. The display name
        ' joins code and description.
        Dim sName As String = ItemsToOneString(Grid1(Grid1.CurrentRowIndex, 1), Grid1(Grid1.CurrentRowIndex, 2))
        Dim nId As Integer = CType(Grid1(Grid1.CurrentRowIndex, 0), Int32)

        Cursor = Cursors.WaitCursor
        DM.ShowDataInUse("PATGROUP", nId, sName)
        Cursor = Cursors.Default
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtClose.Click
        Close()
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Grid1.DoubleClick
        If Grid1.CurrentRowIndex = -1 Then Return
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtAdd.Click
        Cursor = Cursors.WaitCursor
        AddItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then Return
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Return
        Cursor = Cursors.WaitCursor
        DeleteItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Enter acts like double-click, but without the wait cursor.
        If e.KeyChar = Chr(13) AndAlso Grid1.CurrentRowIndex >= 0 Then EditItem()
    End Sub

    Public Sub EditItem()
        Dim Id As Integer

        Id = CType(Grid1(Grid1.CurrentRowIndex, 0), Int32)
        ' AddItem passes 0 for a new record, so only positive ids are treated as existing rows.
        If Id > 0 Then
            Dim F1 As New FrPatGroupEdit(Id, 4)
            F1.ShowDialog()
            F1.Dispose()
        End If

    End Sub

    Public Sub AddItem()
        Dim F1 As New FrPatGroupEdit(0, 4)
        F1.ShowDialog()
        F1.Dispose()
    End Sub

    Public Sub DeleteItem()
        Dim nId As Integer, ri As Integer, sName As String

        sName = ItemsToOneString(Grid1(Grid1.CurrentRowIndex, 1), Grid1(Grid1.CurrentRowIndex, 2))
        nId = CType(Grid1(Grid1.CurrentRowIndex, 0), Int32)
        ' Rows without a positive id are ignored before any usage check or prompt.
        If nId <= 0 Then Return

        ' Deletion is refused while any PATIENT2 row refers to this id through IDPATGROUP.
        If DM.IsIdInUse(nId, "PATIENT2", "IDPATGROUP") Then
            MsgBox("Cannot delete " & sName & " , data in use.", CStl(48), "Delete Group")
            Return
        End If
        ri = MsgBox("Delete Group " & sName & " ?", CStl(292), "Delete Group")
        ' The row is removed only when the answer equals C_MB_YES.
        If ri = C_MB_YES Then DM.PatGroup.DeleteRowById(nId)

    End Sub

    Private Function LoadData() As Boolean

        dvPatGroup = DM.PatGroup.GetDataView
        If dvPatGroup Is Nothing Then Return False
        ' Sorting on CODE gives the grid its order. CurrentRowIndex is read against this sorted
        ' view.
        dvPatGroup.Sort = "[CODE]"
        Return True
    End Function

    Private Sub GridInit()

        Grid1.TableStyles(0).MappingName = "PATGROUP"

        ' Column 0 must stay ID because every handler reads the id from it.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Code", 50)
        Grid1.AddTextColumn("NAME", "Description", 50, 1000)

        Grid1.DataSource = dvPatGroup
        Grid1.SelectRow(0)

        IsGridFilled = True
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        Dim ty As Integer, tx As Integer

        SuspendLayout()

        ' The button row sits 3 px above the bottom. For example, a client height of 300 and a
        ' close button 23 high give ty = 274.
        ty = ClientSize.Height - BtClose.Height - 3
        tx = 5


        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width


        ' Buttons are packed left to right from x = 5 with 5 px gaps. With widths of 75, Edit
        ' lands at 5, Add at 85, Delete at 165 and InUse at 245.
        If IsEditButton Then
            BtEdit.Left = tx
            BtEdit.Top = ty
            tx = tx + BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If

        If IsAddButton Then
            BtAdd.Left = tx
            BtAdd.Top = ty
            tx = tx + BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If

        If IsDeleteButton Then
            BtDelete.Left = tx
            BtDelete.Top = ty
            tx = tx + BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If

        BtInUse.Left = tx
        BtInUse.Top = ty


        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = ty


        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' Leaves room for the button row. With the figures above, 300 − 23 − 11 = 266, and the
        ' grid gets 256.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11


        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        If IsGridFilled Then Grid1.ResizeColumns()

        ResumeLayout(False)

    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.HandleDestroyed
        ' The grid is detached before the view reference is dropped, so the grid no longer points
        ' at the view.
        Grid1.DataSource = Nothing
        dvPatGroup = Nothing
        RF.Close(Me)
    End Sub

End Class
