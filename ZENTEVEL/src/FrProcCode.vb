' Shows every procedure code in a grid with a checkbox column, and lets the user add, edit or
' view, copy, delete, push, or see where a code is used. LoadData builds a DataView and adds a
' client-side _SELECT column; each action scans that view for checked rows, then opens
' FrProcCodeEdit as a modal dialog. When the dialog reports a change, ReLoadData rebuilds the view
' and keeps its sort, and SelectCurRow moves the cursor back to the row whose ID is in IdCur.
' IsDataChanged builds up across actions and tells the handle-destroyed handler to refresh DM's
' procedure code data. The constructor has to call LoadData before GridInit, because GridInit
' binds the view that LoadData builds.
Imports System
Imports System.data
Imports System.Drawing
Imports System.Windows.Forms
Public Class FrProcCode
    Inherits bsFormRf

    ''' <summary>
    ''' Replaced on every reload, so any checkbox state held in it is lost after ReLoadData.
    ''' </summary>
    Private dvProcCode As DataView
    ''' <summary>
    ''' Set after any save or delete; FormHandleDestroyed then calls DM.LoadalProcCode.
    ''' </summary>
    Private IsDataChanged As Boolean = False
    ''' <summary>
    ''' ID to reselect after a reload; SelectCurRow ignores values of 0 or less, such as the initial
    ''' -1.
    ''' </summary>
    Private IdCur As Integer = - 1
    ''' <summary>
    ''' Set by GridInit so that RePos resizes columns only after they exist.
    ''' </summary>
    Private IsGridFilled As Boolean
    ''' <summary>
    ''' These three flags are all True here; RePos hides and disables a button whose flag is False.
    ''' </summary>
    Private IsAddButton As Boolean = true
    Private IsDeleteButton As Boolean = True
    Private IsEditButton As Boolean = True

    Public Sub New()

        MyBase.New()

        InitializeComponent()

        FormNew()
    End Sub

    ''' <summary>
    ''' The wait cursor set here is restored in FormShown. If LoadData returns False, GridInit is
    ''' skipped and the grid gets no columns.
    ''' </summary>
    Private Sub FormNew()
        Cursor = Cursors.WaitCursor
        IsUseDataProcedure = True

        SetSize(600, 380, 600, 138)
        PcUgol.Image = IC.Ugol

        Me.Left += GetRandPos()
        Me.Top += GetRandPos()

        If LoadData() Then GridInit()

        SetControls()
        RePos()

        WaitDelete()
    End Sub

    ''' <summary>
    ''' Column index 1 is ID, the second column GridInit adds, after the _SELECT checkbox.
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)

        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    ''' <summary>
    ''' Users without the ENSETUP right see Edit relabelled View, which stays enabled, while Add,
    ''' Copy, Delete and Push are disabled.
    ''' </summary>
    Private Sub SetControls()
        If SC.GetRight("ENSETUP").CanAccess Then
        Else
            BtEdit.Text = "&View"
        End If

        BtAdd.Enabled = SC.GetRight("ENSETUP").CanAccess
        BtCopy.Enabled = SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = SC.GetRight("ENSETUP").CanAccess
        BtPush.Enabled = SC.GetRight("ENSETUP").CanAccess
    End Sub

    ''' <summary>
    ''' The first checked row in the view's current sort order wins. Callers check that some row is
    ''' selected first; otherwise IdCur keeps whatever value it already had.
    ''' </summary>
    Private Sub EditItem()
        For i As Integer = 0 To dvProcCode.Count - 1
            If CType(dvProcCode.Item(i).Item("_SELECT"), Boolean) Then
                IdCur = CType(dvProcCode.Item(i).Item("ID"), Integer)
                Exit For
            End If
        Next

        If IdCur <= 0 Then Exit Sub

        Dim frEdit As New FrProcCodeEdit(IdCur)

        frEdit.ShowDialog()

        ' IdCur still holds the edited ID, so after the reload the cursor returns to that row.
        If frEdit.IsDataChanged2 Then
            IsDataChanged = True
            ReLoadData()
        End If

        frEdit.Dispose()
    End Sub

    ''' <summary>
    ''' Linear scan of grid column 1 (ID); the first row that matches becomes current.
    ''' </summary>
    Public Sub SelectCurRow()
        If IdCur <= 0 Then Exit Sub
        For i As Integer = 0 To Grid1.RowCount - 1
            If CType(Grid1.Item(i, 1), Integer) = IdCur Then
                Grid1.CurrentRowIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub AddItem()
        ' An ID of 0 opens the editor for a new record; after a save, the editor's IdProcCode
        ' becomes the row to reselect.
        Dim frEdit As New FrProcCodeEdit(0)

        frEdit.ShowDialog()

        If frEdit.IsDataChanged2 Then
            IdCur = frEdit.IdProcCode
            IsDataChanged = True
            ReLoadData()
        End If

        frEdit.Dispose()
    End Sub

    ''' <summary>
    ''' Deletes every checked row with a positive ID, unless DM.IsIdInUse finds that ID in
    ''' TRANSACT.IDPROCCODE. Such rows get a message and are skipped, and the loop goes on; with
    ''' three rows checked and one in use, two are deleted and one message is shown.
    ''' </summary>
    Private Sub DeleteItem()
        Dim s As String = ""
        Dim i As Integer
        Dim i2 As Integer
        If MsgBox("Delete " + DM.GetSelectedCount(dvProcCode).ToString + " Procedure Code?", _
            CStl(292), "Delete Procedure") <> C_MB_YES Then _
            Exit Sub

        For i = 0 To dvProcCode.Count - 1
            If CType(dvProcCode.Item(i).Item("_SELECT"), Boolean) Then

                i2 = CType(dvProcCode.Item(i).Item("ID"), Integer)

                ' Label is the trimmed code followed by the first 30 characters of the name and
                ' "...".
                s = ItemsToOneString(CType(dvProcCode.Item(i).Item("CODE"), String).Trim, _
                     Main.Left(CType(dvProcCode.Item(i).Item("NAME"), String).Trim, 30) + "...")

                If i2 > 0 Then
                    If DM.IsIdInUse(i2, "TRANSACT", "IDPROCCODE") Then
                        MsgBox("Cannot delete " + s + " , data in use.", CStl(48), _
                                "Delete Procedure")
                    Else
                        DM.ProcCode.DeleteRowById(i2)
                    End If
                End If
            End If
        Next

        ' Set to 0 because the previously current row may be gone, so SelectCurRow does nothing.
        IdCur = 0
        ReLoadData()

        ' Set even when every checked row was in use and nothing was deleted.
        IsDataChanged = True

        If Grid1.CurrentRowIndex > - 1 Then Grid1.CurrentCell = _
                  New DataGridCell(Grid1.CurrentRowIndex, 1)
    End Sub

    ''' <summary>
    ''' Copies the first checked row into a new row taken from DM.ProcCode.GetRowAddById(0), then
    ''' opens the editor on that row.
    ''' </summary>
    Private Sub BtCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCopy.Click
        Dim ind As Integer
        Dim idForCopy As Integer

        If Not DM.IsSomeSelected(dvProcCode) Then
            MsgBox("Please select procedure.", CStl(48), "Procedure code")

            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        For ind = 0 To dvProcCode.Count - 1
            If CType(dvProcCode.Item(ind).Item("_SELECT"), Boolean) Then
                idForCopy = CType(dvProcCode.Item(ind).Item("ID"), Integer)

                Exit For
            End If
        Next

        Dim rowSource As DataRow
        Dim rowDestination As DataRow

        If idForCopy > 0 Then

            rowSource = DM.ProcCode.GetRowById2(idForCopy)
            rowDestination = DM.ProcCode.GetRowAddById(0)

            ' And, not AndAlso, so both Nothing checks are always evaluated; the copy goes ahead
            ' only if both rows exist.
            If Not (rowDestination Is Nothing) And _
                  Not (rowSource Is Nothing) Then

                DM.CopyRowData(rowSource, rowDestination)

                Dim frEdit As New FrProcCodeEdit(0, rowDestination)

                frEdit.ShowDialog()

                If frEdit.IsDataChanged2 Then
                    IsDataChanged = True
                    ' The ID comes from the destination row after the dialog, so the reload
                    ' reselects the copy.
                    IdCur = CType(rowDestination.Item("ID"), Integer)

                    ReLoadData()
                End If

                frEdit.Dispose()
            End If
        End If

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Acts on the first checked row only; its label is built the same way as in DeleteItem.
    ''' </summary>
    Private Sub BtInUse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtInUse.Click
        If Not DM.IsSomeSelected(dvProcCode) Then
            MsgBox("Please select procedure.", CStl(48), "Procedure code")

            Exit Sub
        End If

        Dim label As String = ""
        Dim idPurpose As Integer
        Dim curRowInd As Integer


        For curRowInd = 0 To dvProcCode.Count - 1
            If CType(dvProcCode.Item(curRowInd).Item("_SELECT"), Boolean) Then
                idPurpose = CType(dvProcCode.Item(curRowInd).Item("ID"), Integer)
                label = ItemsToOneString(CType(dvProcCode.Item(curRowInd).Item("CODE"), String).Trim, _
                      Main.Left(CType(dvProcCode.Item(curRowInd).Item("NAME"), String).Trim, 30) + "...")
                Exit For
            End If
        Next


        Cursor = Cursors.WaitCursor


        DM.ShowDataInUse("PROCCODE", idPurpose, label)

        Cursor = Cursors.Default


    End Sub

    Private Sub Grid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.Click
        ' Edit, Copy and In Use work on one row, so they are disabled while more than one row is
        ' checked; otherwise Edit follows IsEditButton and the other two follow the ENSETUP right.
        If DM.GetSelectedCount(dvProcCode) > 1 Then
            BtEdit.Enabled = False
            BtCopy.Enabled = False
            BtInUse.Enabled = False
        Else
            BtEdit.Enabled = IsEditButton
            BtCopy.Enabled = SC.GetRight("ENSETUP").CanAccess
            BtInUse.Enabled = SC.GetRight("ENSETUP").CanAccess

        End If
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Cursor = Cursors.WaitCursor

        AddItem()

        Cursor = Cursors.Default
    End Sub

    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        If (Not DM.IsSomeSelected(dvProcCode)) = True Then
            MsgBox("Please select procedure.", CStl(48), "Procedure code")

            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        EditItem()

        Cursor = Cursors.Default
    End Sub

    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Not DM.IsSomeSelected(dvProcCode) Then
            MsgBox("Please select procedure.", CStl(48), "Procedure code")

            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        DeleteItem()

        Cursor = Cursors.Default
    End Sub

    Private Sub BtPush_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPush.Click
        ' WaitShow runs before RF.Run opens the push form; no result from it is checked here.
        WaitShow()

        Dim frProcPush As New FrProcPush

        RF.Run(frProcPush)
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Lays the buttons out left to right with 5-pixel gaps, skipping any hidden by the flags, and
    ''' right-aligns Close. With a client height of 300 and a button height of 23, y is 274; the
    ''' grid box runs from 5 to 5 + (300 − 23 − 11) = 271, leaving a 3-pixel gap above the buttons.
    ''' </summary>
    Public Overrides Sub RePos()
        SuspendLayout()

        Dim xStart As Integer
        Dim y As Integer

        y = ClientSize.Height - BtClose.Height - 3

        xStart = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        If IsEditButton Then
            BtEdit.Left = xStart
            BtEdit.Top = y

            xStart = xStart + BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If

        If IsAddButton Then
            BtAdd.Left = xStart
            BtAdd.Top = y

            xStart = xStart + BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If

        If IsDeleteButton Then
            BtDelete.Left = xStart
            BtDelete.Top = y

            xStart = xStart + BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If

        ' Copy, Push and In Use have no flag, so they are always placed after whichever flagged
        ' buttons are shown.
        BtCopy.Left = xStart
        BtCopy.Top = y

        xStart = xStart + BtCopy.Width + 5

        BtPush.Left = xStart
        BtPush.Top = y

        xStart = xStart + BtPush.Width + 5

        BtInUse.Left = xStart
        BtInUse.Top = y

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = y

        BxGrid.Left = 5
        BxGrid.Top = 5

        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10

        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        ' Before GridInit there are no columns to resize.
        If IsGridFilled Then Grid1.ResizeColumns()

        ResumeLayout(False)
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    ''' <summary>
    ''' CODE is the trimmed SCUT and CODE joined into one value, so the grid shows and sorts by the
    ''' combined code. Returns False when GetData returns Nothing.
    ''' </summary>
    Private Function LoadData() As Boolean
        dvProcCode = DM.GetData("select ID," + _
                                    "alltrim(SCUT)+alltrim(CODE) as CODE," + _
                                    "NAME,TYPE " + _
                                    "from PROCCODE " + _
                                    "order by CODE")

        If dvProcCode Is Nothing Then Return False

        dvProcCode.Table.TableName = "PROCCODE"


        ' Added on the client and set to False for every row, so the CType(..., Boolean) casts in
        ' the row scans never meet DBNull, which would throw.
        dvProcCode.Table.Columns.Add("_SELECT", GetType(Boolean))

        For Each r As DataRow In dvProcCode.Table.Rows
            r.Item("_SELECT") = False
        Next


        dvProcCode.Sort = "[CODE]" ' stick the sort on the view

        Return True
    End Function

    ''' <summary>
    ''' Saves the view's current sort, unbinds the grid before replacing the view, then applies the
    ''' saved sort again so a user's column sort survives the reload. All checkboxes come back
    ''' unchecked.
    ''' </summary>
    Public Overrides Sub ReLoadData()
        Dim sOrder As String

        If dvProcCode Is Nothing Then
            sOrder = "_ORDER"
        Else
            sOrder = dvProcCode.Sort
        End If

        Grid1.DataSource = Nothing

        LoadData()

        dvProcCode.Sort = sOrder

        Grid1.DataSource = dvProcCode

        SelectCurRow()
        Grid1.Refresh()
    End Sub

    Private Sub GridInit()
        Grid1.TableStyles(0).MappingName = "ProcCode"

        Grid1.IsUseSelectMode = True
        Grid1.IsUseShiftSelectMode = True

        ' Checkbox column first, so the ID column that SelectCurRow and FormShown read is at index
        ' 1.
        Grid1.AddBoolColumn("_SELECT", "", 20, False)


        ' A width of 0 keeps ID out of sight, yet SelectCurRow can still read it.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Code", 70)
        Grid1.AddTextColumn("NAME", "Description", 300, 2000)
        Grid1.AddTextColumn("TYPE", "Type", 80)

        Grid1.DataSource = dvProcCode

        Grid1.SelectRow(0)

        IsGridFilled = True
    End Sub

    ''' <summary>
    ''' Refreshes DM's procedure codes only if something changed, unbinds the grid, and passes the
    ''' form to RF.Close.
    ''' </summary>
    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        If IsDataChanged Then DM.LoadalProcCode(Nothing)
        Grid1.DataSource = Nothing
        RF.Close(Me)
    End Sub
End Class
