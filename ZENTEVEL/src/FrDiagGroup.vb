''' <summary>
''' A form for maintaining diagnosis groups. A combo picks the group, and a read-only grid lists the
''' diagnoses linked to it. Buttons add or remove members, edit the group, or delete it. When the
''' selected group changes, the grid is rebuilt from a fresh query and the group buttons are enabled
''' or disabled. Add and remove run a modal selector and rebuild the grid only when it returns OK,
''' and a group that still has members cannot be deleted.
''' </summary>
Public Class FrDiagGroup
    Inherits bsFormRf
    Private dvGroupItems As DataView
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub
    Private Sub FormNew()
        CmbDiagGroup.ReloadData()
        ' A value of 0 means no group is chosen, so the first query matches no rows and
        ' CheckCmbValue disables the group buttons.
        CmbDiagGroup.Value = 0
        GridInit()
        CheckCmbValue()
        WaitDelete()
    End Sub
#Region "Combo"
    Private Sub CheckCmbValue()
        ' Any value below 1, including the 0 set after a reload or a group delete, counts as no
        ' selection.
        If CmbDiagGroup.Value < 1 Then
            BtAdd.Enabled = False
            BtDelete.Enabled = False
            BtEditGroup.Enabled = False
            BtDeleteGroup.Enabled = False
        Else
            BtAdd.Enabled = True
            BtDelete.Enabled = True
            BtEditGroup.Enabled = True
            BtDeleteGroup.Enabled = True
        End If
    End Sub

#End Region

    Private Sub GridInit()
        ' Members are found through DIAGGRPITEMS with IN, so each diagnosis is listed once for the
        ' selected group id.
        Dim sSql As String = "Select ID,CODE,NAME from DIAGNOS " + _
        "WHERE ID IN(SELECT IDDIAGNOSE FROM DIAGGRPITEMS WHERE IDDIAGGRP=" + CmbDiagGroup.Value.ToString + ")"
        dvGroupItems = DM.GetData(sSql)
        Dim NewGrid As New bsDataGrid

        NewGrid.Left = Grid1.Left
        NewGrid.Top = Grid1.Top
        NewGrid.Width = Grid1.Width
        NewGrid.Height = Grid1.Height

        NewGrid.TabIndex = 1

        ' The table style is mapped to the loaded table's name so that the columns added below
        ' apply to it.
        NewGrid.TableStyles(0).MappingName = dvGroupItems.Table.TableName

        ' A width of 0 keeps ID bound but hidden.
        NewGrid.AddTextColumn("ID", "Id", 0)
        NewGrid.AddTextColumn("CODE", "Code", 65)
        NewGrid.AddTextColumn("NAME", "Description", 450)

        NewGrid.ReadOnly = True
        NewGrid.CaptionVisible = False
        NewGrid.IsUseSelectMode = False

        dvGroupItems.Sort = "[CODE]"
        dvGroupItems.AllowNew = False
        dvGroupItems.AllowDelete = False

        NewGrid.DataSource = dvGroupItems
        NewGrid.SelectRow(0)
        Me.Controls.Add(NewGrid)
        ' The new grid goes to the front of the z-order and takes the earlier one's place; the
        ' earlier one is removed and disposed, and Grid1 then points at the new one for later reads.
        Me.Controls.SetChildIndex(NewGrid, 0)
        Me.Controls.Remove(Grid1)
        Grid1.Dispose()
        Grid1 = NewGrid
    End Sub
#Region "Grid"


#End Region

    Private Sub CmbDiagGroup_ValueChanged() Handles CmbDiagGroup.ValueChanged
        GridInit()
        CheckCmbValue()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Dim F As New FrSelectDiagnos(CmbDiagGroup.Value, C_ADD)
        RF.RunModal(F)
        ' On any result other than OK the current grid is left as it is.
        If F.DialogResult = Windows.Forms.DialogResult.OK Then
            GridInit()
        End If
    End Sub

    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        Dim F As New FrSelectDiagnos(CmbDiagGroup.Value, C_DELETE)
        RF.RunModal(F)
        If F.DialogResult = Windows.Forms.DialogResult.OK Then
            GridInit()
        End If
    End Sub

    Private Sub BtEditGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEditGroup.Click
        Dim g As Integer = CmbDiagGroup.Value
        Dim F As New FrPatGroupEdit(g, 5)
        If F.ShowDialog = Windows.Forms.DialogResult.OK Then
            CmbDiagGroup.ReloadData()
            ' Setting the kept id again restores the selection that the reload may have reset.
            CmbDiagGroup.Value = g
        End If
        F.Dispose()
    End Sub

    Private Sub BtDeleteGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDeleteGroup.Click
        ' Grid1 is the grid rebuilt for the current group, so a single member row blocks the
        ' delete.
        If Grid1.RowCount > 0 Then
            MsgBox("Cannot delete " & CmbDiagGroup.Text & " Diagnose group, data in use.", CStl(48), "Delete Diagnose Group")
            Exit Sub
        End If

        Dim r As Integer = MsgBox("Delete " & CmbDiagGroup.Text & " Diagnose Group?", CStl(292), "Delete Diagnose Group")

        If r = C_MB_YES Then
            WaitShow()
            DM.DiagGroup.DeleteRowById(CmbDiagGroup.Value)
            CmbDiagGroup.ReloadData()
            ' Afterwards no group is selected.
            CmbDiagGroup.Value = 0
            WaitDelete()
        End If
    End Sub
End Class
