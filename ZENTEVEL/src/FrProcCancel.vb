''' <summary>
''' Lists procedure codes in a grid and lets the user open, delete, or check where a row is used,
''' keeping the list current after changes. At construction, FormNew loads the rows with LoadData,
''' builds the grid columns with GridInit only if loading succeeded, applies access rights and lays
''' out the controls. EditItem and DeleteItem share IdCur with SelectCurRow, so that ReLoadData can
''' put the selection back on the same row after a refresh. IsDataChanged records whether any edit
''' or delete happened; when the form's handle is destroyed, that flag decides whether
''' LoadalProcCode is called.
''' </summary>
Public Class FrProcCancel
    Inherits ZENTEVEL.bsFormRf

    Private dvProcCode As DataView
    Private IsDataChanged As Boolean = False
    Private IdCur As Integer = -1
    Private IsGridFilled As Boolean
    Private IsAddButton As Boolean = True
    Private IsDeleteButton As Boolean = True
    Private IsEditButton As Boolean = True

    Public Sub New()
        InitializeComponent()
        FormNew()
    End Sub

    ' Windows form new
    Private Sub FormNew()
        ' The wait cursor set here stays on through loading and layout, and is reset to the
        ' default only in FormShown.
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        SuspendLayout()

        IsUseDataProcedure = True
        SetSize(762, 380, 580, 138)
        Left += Main.GetRandPos()
        Top += Main.GetRandPos()
        PcUgol.Image = Main.IC.Ugol

        ' If LoadData returns False, GridInit is skipped, so IsGridFilled stays False and RePos
        ' never calls ResizeColumns.
        If LoadData() Then GridInit()
        SetControls()
        RePos()
        Main.WaitDelete()
        ResumeLayout(False)
    End Sub
    ' Windows form proc
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = System.Windows.Forms.Cursors.Default
        Grid1.Focus()
    End Sub
    ' Set controls
    Private Sub SetControls()

        ' Without the ENSETUP right, BtEdit is relabelled "&View" and BtDelete is disabled. BtAdd
        ' and BtCopy are disabled in every case.
        If Main.SC.GetRight("ENSETUP").CanAccess Then
        Else
            BtEdit.Text = "&View"
        End If
        BtAdd.Enabled = False
        BtCopy.Enabled = False
        BtDelete.Enabled = Main.SC.GetRight("ENSETUP").CanAccess

    End Sub

    ' Edit selected item
    Private Sub EditItem()
        Dim F As FrProcCancelEdit

        ' Column 0 holds the row ID. Storing it in IdCur lets SelectCurRow find the same row again
        ' after ReLoadData rebuilds the view.
        IdCur = Grid1.Item(Grid1.CurrentRowIndex, 0)
        If IdCur <= 0 Then Exit Sub
        F = New FrProcCancelEdit(IdCur)
        F.ShowDialog()
        ' The view is reloaded only when the dialog reports a change, so cancelling the dialog
        ' does not refresh the grid.
        If F.IsDataChanged2 Then
            IsDataChanged = True
            ReLoadData()
        End If
        F.Dispose()
    End Sub
    ' Sel cur row - can be called from main form
    Public Sub SelectCurRow()
        Dim i As Integer
        ' An IdCur of 0 or below, such as after a delete, leaves the grid's current row wherever
        ' the rebind put it.
        If IdCur <= 0 Then Exit Sub
        For i = 0 To Grid1.RowCount - 1
            If CInt(Grid1.Item(i, 0)) = IdCur Then
                Grid1.CurrentRowIndex = i
                Exit Sub
            End If
        Next
    End Sub
    ' Delete selected item
    Private Sub DeleteItem()
        Dim S As String
        Dim R As Integer
        Dim Id As Integer

        ' The label joins the code with the first 30 characters of the description plus "...". It
        ' is used only in the message boxes.
        S = Main.ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1), _
        Main.Left(Grid1.Item(Grid1.CurrentRowIndex, 2), 30) & "...")
        Id = Grid1.Item(Grid1.CurrentRowIndex, 0)
        If Id <= 0 Then Exit Sub
        ' A code still referenced by TRANSACT.IDPROCCODE is refused before any confirmation is
        ' asked.
        If Main.DM.IsIdInUse(Id, "TRANSACT", "IDPROCCODE") Then
            MsgBox("Cannot delete " & S & " , data in use.", Main.CStl(48), _
                "Delete Procedure")
            Exit Sub
        End If
        R = MsgBox("Delete Procedure Code: " & S & " ?", Main.CStl(292), _
             "Delete Procedure")
        If R = Main.C_MB_YES Then
            Main.DM.ProcCode.DeleteRowById(Id)
            ' IdCur is zeroed because the deleted row no longer exists, so SelectCurRow exits
            ' early instead of searching for it.
            IdCur = 0
            ReLoadData()
            IsDataChanged = True
        End If
    End Sub
    ' Bt Inuse click - report where used
    Private Sub BtInUse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtInUse.Click
        Dim S As String
        Dim Id As Integer

        If Grid1.CurrentRowIndex < 0 Then Exit Sub
        S = Main.ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1), _
            Main.Left(Grid1.Item(Grid1.CurrentRowIndex, 2), 30) & "...")
        Id = Grid1.Item(Grid1.CurrentRowIndex, 0)

        Cursor = Cursors.WaitCursor
        Main.DM.ShowDataInUse("PROCCODE", Id, S)
        Cursor = Cursors.Default
    End Sub
    ' Grid1 dbl click - open item data
    Private Sub Grid1_DoubleClick(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub
    ' Bt Edit click - open item data
    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub
    ' Bt Delete click - delete item
    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        DeleteItem()
        Cursor = Cursors.Default
    End Sub
    ' Grid1 key press event
    Private Sub Grid1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        ' Only Enter (Chr(13)) opens the item; other keys are left to the grid.
        If e.KeyChar = Chr(13) Then EditItem()
    End Sub
    ' Bt close click
    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub
    ' Rep pos
    Public Overrides Sub RePos()
        Dim XC As Integer
        Dim YC As Integer
        SuspendLayout()
        ' All bottom buttons share this top, which is 3 pixels above the client bottom.
        YC = ClientSize.Height - BtClose.Height - 3
        XC = 5
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width
        ' Buttons are placed left to right from x = 5, each 5 pixels after the previous one, and
        ' hidden buttons take no space. For example, with BtEdit 75 wide, BtAdd starts at 85.
        If IsEditButton Then
            BtEdit.Left = XC
            BtEdit.Top = YC
            XC += BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If
        If IsAddButton Then
            BtAdd.Left = XC
            BtAdd.Top = YC
            XC += BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If
        If IsDeleteButton Then
            BtDelete.Left = XC
            BtDelete.Top = YC
            XC += BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If
        ' BtCopy and BtInUse are always placed after whichever of Edit, Add and Delete are shown.
        BtCopy.Left = XC
        BtCopy.Top = YC
        XC += BtCopy.Width + 5
        BtInUse.Left = XC : BtInUse.Top = YC

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = YC

        BxGrid.Left = 5 : BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10 : Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        ' RePos also runs from Resize, which can fire before the grid has columns, so columns are
        ' resized only once GridInit has finished.
        If IsGridFilled Then Grid1.ResizeColumns()
        ResumeLayout(False)
    End Sub
    ' Form resize
    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub
    ' Load ProcCode from DB
    Private Function LoadData() As Boolean
        ' CODE is built from the trimmed SCUT and CODE fields joined together, so the grid shows
        ' and sorts on the combined value.
        dvProcCode = Main.DM.GetData("select ID,alltrim(SCUT)+alltrim(CODE) as CODE,NAME,TYPE,ISCANCELVS from PROCCODE order by CODE")
        If dvProcCode Is Nothing Then Return False
        dvProcCode.Table.TableName = "PROCCODE"
        ' This default sort applies only on first load. ReLoadData overwrites it with the sort
        ' saved before reloading.
        dvProcCode.Sort = "[CODE]"
        Return True
    End Function
    ' Reload data
    Public Overrides Sub ReLoadData()
        ' The current sort is saved before the view is replaced, so a user's column ordering
        ' survives the refresh.
        Dim S As String
        If dvProcCode Is Nothing Then
            S = "_ORDER"
        Else
            S = dvProcCode.Sort
        End If
        ' The grid is detached before LoadData assigns a new view, then rebound to that new view.
        Grid1.DataSource = Nothing
        LoadData()
        dvProcCode.Sort = S
        Grid1.DataSource = dvProcCode
        SelectCurRow()
        Grid1.Refresh()
    End Sub
    ' Grid1 init
    Private Sub GridInit()
        Grid1.TableStyles(0).MappingName = "ProcCode"
        ' The ID column has width 0, so it is not shown. It is still column 0, which every handler
        ' reads to get the row ID.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Code", 70)
        Grid1.AddTextColumn("NAME", "Description", 300, 2000)
        Grid1.AddTextColumn("TYPE", "Type", 80)
        Grid1.AddBoolColumn("ISCANCELVS", "Cancel", 70, True)

        Grid1.DataSource = dvProcCode
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub
    ' Form handle destroyed
    Private Sub FormHandleDestroyed(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' LoadalProcCode is called only if an edit or delete in this form set IsDataChanged. The
        ' grid is then detached before Main.RF.Close is called with this form.
        If IsDataChanged Then Main.DM.LoadalProcCode(Nothing)
        Grid1.DataSource = Nothing
        Main.RF.Close(Me)
    End Sub

End Class
