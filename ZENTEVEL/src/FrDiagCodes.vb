' Shows diagnosis codes in a multi-select grid and sends add, edit, delete and in-use actions to
' edit forms and the data manager. The constructor runs FormNew, which fills the grid through
' GridInit and only then sets IsLoaded, so RePos can lay out the controls; RePos then runs again
' on every resize. Adding and editing open FrDiagCodeEdit through Main.RF. Deleting first checks
' four transaction columns for references, then asks Main.RF to refresh diagnosis-code data. When
' the window handle is destroyed, the grid drops its data source and the form unregisters from
' Main.RF.
Imports System.ComponentModel

Public Class FrDiagCodes
    Inherits bsFormRf

    ''' <summary>
    ''' Collection bound to Grid1; GridInit replaces it on each rebuild.
    ''' </summary>
    Dim DiagCodes As arDiagCodes
    ''' <summary>
    ''' False while the grid is being rebuilt, true only after Grid1.Run finishes; it stays false
    ''' when GetDiagCodes returns Nothing.
    ''' </summary>
    Dim IsGridFilled As Boolean = False
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

    Private Sub FormNew()

        Me.SuspendLayout()

        Me.IsUseDataDiagCodes = True
        Me.Cursor = Cursors.WaitCursor
        Me.PcUgol.Image = Main.IC.Ugol
        Me.SetSize(550, 517, 550, 138)

        Me.Left += Main.GetRandPos()
        Me.Top += Main.GetRandPos()
        Me.Text = "Diagnosis Data"
        ' LoadData always returns True, so GridInit always runs during construction.
        If LoadData() Then GridInit()
        ' Must be set before RePos, which returns immediately while IsLoaded is false.
        Me.IsLoaded = True
        SetControls()
        RePos()
        Me.ResumeLayout(False)
        Main.WaitDelete()
    End Sub
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
        ' Users without the ENSETUP right get a View caption on the Edit button and disabled Add
        ' and Delete buttons; the edit form still opens for them.
        If Not Main.SC.GetRight("ENSETUP").CanAccess Then BtEdit.Text = "&View"
        BtAdd.Enabled = Main.SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = Main.SC.GetRight("ENSETUP").CanAccess
    End Sub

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

    Private Sub BtInUse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtInUse.Click
        InUseItem()
    End Sub
    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Enter on the grid does the same as a double-click: it opens editors for every selected
        ' row.
        If e.KeyChar = Chr(Keys.Enter) Then EditItem()
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        EditItem()
    End Sub

    Private Function LoadData() As Boolean
        Return True
    End Function

    Private Sub GridInit()
        IsGridFilled = False
        DiagCodes = Main.DM.Diagnos.GetDiagCodes()
        ' On Nothing the grid keeps its previous columns and rows, and IsGridFilled stays false.
        If DiagCodes Is Nothing Then Return
        ' Columns are cleared before being added again, so a reload does not duplicate them.
        Grid1.ClearAll()
        Grid1.MultiSelect = True

        Grid1.AddColumnId("ID")
        Grid1.AddColumnText("CODE", "Code", 50)
        Grid1.AddColumnText("SCUT", "Short Cut", 80)
        Grid1.AddColumnText("NAME", "Description")
        Grid1.AddColumnText("STATUS", "Code Status", 90)
        Grid1.AddColumnCheck("ISINACTIVE", "Inactive", 60)
        Grid1.DataSource = DiagCodes
        Grid1.Run(False)
        IsGridFilled = True
    End Sub

    Public Overrides Sub ReLoadData()
        Me.Cursor = Cursors.WaitCursor
        GridInit()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens one FrDiagCodeEdit per selected row. The limit check runs after each form opens, so
    ''' with LsMaxItemsEdit = 5 the rows at indexes 0 through 6 open, seven forms in all.
    ''' </summary>
    Private Sub EditItem()
        If Grid1.IsSomeSelected() Then
            Me.Cursor = Cursors.WaitCursor
            Dim I As Integer
            For I = 0 To Grid1.SelectedRows.Count - 1
                Dim FrDiagCodeEdit As New FrDiagCodeEdit(CType(Grid1.SelectedRows(I).DataBoundItem, arDiagCodes.drDiagCode))
                Main.RF.Run(FrDiagCodeEdit)
                If I > Main.LsMaxItemsEdit Then Exit For
            Next
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Public Sub AddItem()

        Me.Cursor = Cursors.WaitCursor
        ' The same edit form serves both adding and editing; here it receives a fresh record from
        ' GetNewDiagCode.
        Dim FrDiagCodeAdd As New FrDiagCodeEdit(Main.DM.Diagnos.GetNewDiagCode())
        Main.RF.Run(FrDiagCodeAdd)
        Me.Cursor = Cursors.Default
    End Sub
    Public Sub DeleteItem()
        If Grid1.IsSomeSelected() Then
            Dim I As Integer, Id As Integer, Result As Integer, S As String
            ' With a single selection, a referenced code is refused with a message before any
            ' confirmation is shown.
            If Grid1.SelectedRows.Count = 1 Then
                S = CType(Grid1.SelectedRows(0).DataBoundItem, arDiagCodes.drDiagCode).Code
                Id = CType(Grid1.SelectedRows(0).DataBoundItem, arDiagCodes.drDiagCode).Id

                ' A code counts as in use if its Id appears in any of the four diagnosis columns
                ' of TRANSACT; Or, unlike OrElse, evaluates all four checks every time.
                If Main.DM.IsIdInUse(Id, "TRANSACT", "IDDIAGNOS") Or
                    Main.DM.IsIdInUse(Id, "TRANSACT", "IDDIAGNOS2") Or
                    Main.DM.IsIdInUse(Id, "TRANSACT", "IDDIAGNOS3") Or
                    Main.DM.IsIdInUse(Id, "TRANSACT", "IDDIAGNOS4") Then
                    MsgBox("Cannot delete " & S & " , data in use.", Main.CStl(48), "Delete Diagnosis") : Return
                End If
                Result = CInt(MsgBox(Main.CS_DELETE & "Code: " & S & " ?", Main.CStl(292), Main.CS_DELETE & "Diagnosis"))
                If Result = Main.C_MB_YES Then
                    Me.Cursor = Cursors.WaitCursor
                    Main.DM.Diagnos.DeleteDiagCode(CType(Grid1.SelectedRows(0).DataBoundItem, arDiagCodes.drDiagCode))
                    Grid1.ClearSelection()
                    Main.RF.RefreshData(Main.RF.C_DiagCodes)
                End If
            Else
                ' With several rows selected, one confirmation covers them all. Each row is then
                ' checked on its own: in-use codes are reported one message at a time and skipped,
                ' and the rest are deleted.
                Result = CInt(MsgBox("Are you sure you want to delete " & Grid1.SelectedRows.Count.ToString & " codes?", Main.CStl(308), Main.CS_DELETE & "Diagnosis"))
                If Result = Main.C_MB_YES Then
                    Me.Cursor = Cursors.WaitCursor
                    For I = 0 To Grid1.SelectedRows.Count - 1
                        Id = CType(Grid1.SelectedRows(I).DataBoundItem, arDiagCodes.drDiagCode).Id
                        S = CType(Grid1.SelectedRows(I).DataBoundItem, arDiagCodes.drDiagCode).Code
                        If Main.DM.IsIdInUse(Id, "TRANSACT", "IDDIAGNOS") Or
                            Main.DM.IsIdInUse(Id, "TRANSACT", "IDDIAGNOS2") Or
                            Main.DM.IsIdInUse(Id, "TRANSACT", "IDDIAGNOS3") Or
                            Main.DM.IsIdInUse(Id, "TRANSACT", "IDDIAGNOS4") Then
                            MsgBox("Cannot delete " & S & " , data in use.", Main.CStl(48), "Delete Diagnosis")
                        Else
                            Main.DM.Diagnos.DeleteDiagCode(CType(Grid1.SelectedRows(I).DataBoundItem, arDiagCodes.drDiagCode))
                        End If
                    Next
                    Grid1.ClearSelection()
                    Main.RF.RefreshData(Main.RF.C_DiagCodes)
                End If
            End If
            ' Resets the cursor for both branches, including when the user answers No.
            Me.Cursor = Cursors.Default
        End If
        ' Runs even when nothing is selected or the delete is cancelled. It drops the cached
        ' AlDiagnos list and marks Diagnos as not loaded, so the next use reloads them.
        Main.DM.AlDiagnos = Nothing
        Main.DM.Diagnos.IsLoaded = False
    End Sub
    Private Sub InUseItem()
        If Grid1.IsSomeSelected() Then
            Dim Id As Integer, S As String
            ' Only the first selected row is used, even when several are selected.
            Id = CType(Grid1.SelectedRows(0).DataBoundItem, arDiagCodes.drDiagCode).Id
            ' Builds a quoted label from the trimmed code and name, shaped like "A01, Fever".
            S = """" & CType(Grid1.SelectedRows(0).DataBoundItem, arDiagCodes.drDiagCode).Code.Trim() & ", " &
            CType(Grid1.SelectedRows(0).DataBoundItem, arDiagCodes.drDiagCode).Name.Trim & """"
            Me.Cursor = Cursors.WaitCursor
            Main.DM.ShowDataInUse("DIAGNOS", Id, S)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.RePos()
    End Sub

    Public Overrides Sub RePos()
        If Not Me.IsLoaded Then Return
        Dim Top As Integer, Left As Integer
        Me.SuspendLayout()
        ' Buttons sit 3 pixels above the bottom edge; for example, a client height of 479 and a
        ' button height of 23 give Top = 453.
        Top = Me.ClientSize.Height - Me.BtClose.Height - 3
        Left = 5
        PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
        PcUgol.Left = Me.ClientSize.Width - PcUgol.Width

        ' Edit, Add, Delete and In Use run left to right with 5-pixel gaps, while Close is
        ' right-aligned separately.
        BtEdit.Left = Left
        BtEdit.Top = Top
        Left = Left + BtEdit.Width + 5

        BtAdd.Left = Left
        BtAdd.Top = Top
        Left = Left + BtAdd.Width + 5

        BtDelete.Left = Left
        BtDelete.Top = Top
        Left = Left + BtDelete.Width + 5

        BtInUse.Left = Left
        BtInUse.Top = Top

        BtClose.Left = Me.ClientSize.Width - BtClose.Width - 5
        BtClose.Top = Top

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = Me.ClientSize.Width - 10
        ' The box starts at 5 and ends 3 pixels above the buttons; with the numbers above, its
        ' height is 445, so it ends at 450 and the buttons start at 453.
        BxGrid.Height = Me.ClientSize.Height - BtClose.Height - 11
        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        Me.ResumeLayout(False)
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' Detaches the grid from the bound collection before the form unregisters from Main.RF.
        Grid1.DataSource = Nothing
        Main.RF.Close(Me)
    End Sub

End Class
