' Lets the user choose a procedure group in a combo, see its procedure codes in a read-only grid,
' add or remove codes, edit the group, or delete it. Each change of the combo value, and each add
' or remove dialog closed with OK, rebuilds the grid through GridInit. After a combo change,
' CheckCmbValue enables the four group buttons only when a group is chosen. GridInit swaps in a
' new grid control each time, so Grid1 always points at the newest one.
Partial Public Class FrProcGroup

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        FormNew()
    End Sub

#End Region
#Region " Variables & properties "

    ''' <summary>
    ''' View from the last GridInit query, replaced on every rebuild and bound as the grid's data
    ''' source.
    ''' </summary>
    Dim dvGroupItems As DataView

#End Region

#Region " Methods "

    ' ----------------------------------------------------------------------------------------
    Private Sub FormNew()
        CmbProcGroup.ReloadData()
        ' The form starts with no group chosen, so CheckCmbValue below disables the group buttons.
        CmbProcGroup.Value = 0
        Call GridInit()
        Call CheckCmbValue()

        Main.WaitDelete()
    End Sub

    ' ----------------------------------------------------------------------------------------
    Private Sub CheckCmbValue()
        ' Any value under 1, such as the 0 set after a group delete, counts as no group selected.
        If CmbProcGroup.Value < 1 Then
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

    ' ----------------------------------------------------------------------------------------
    Private Sub GridInit()
        Dim sSql As String
        ' The selected group id is joined straight into the SQL text. The CODE column is SCUT and
        ' CODE after alltrim, placed end to end.
        sSql = "Select ID,alltrim(SCUT)+alltrim(CODE) as CODE,NAME" & _
            " from PROCCODE WHERE ID IN(SELECT IDPROCCODE FROM PROCGRPITEMS WHERE IDPROCGRP=" & CmbProcGroup.Value.ToString & ")"

        dvGroupItems = Main.DM.GetData(sSql)

        ' The new grid copies Grid1's position and size, because Grid1 is removed and disposed
        ' below.
        Dim bsGrid As New bsDataGrid
        bsGrid.Left = Grid1.Left
        bsGrid.Top = Grid1.Top
        bsGrid.Width = Grid1.Width
        bsGrid.Height = Grid1.Height
        bsGrid.TabIndex = 1

        bsGrid.TableStyles(0).MappingName = dvGroupItems.Table.TableName
        ' ID stays in the view but gets a width of 0.
        bsGrid.AddTextColumn("ID", "Id", 0)
        bsGrid.AddTextColumn("CODE", "Code", 65)
        bsGrid.AddTextColumn("NAME", "Description", 450)


        bsGrid.ReadOnly = True
        bsGrid.CaptionVisible = False


        bsGrid.IsUseSelectMode = False



        dvGroupItems.Sort = "[CODE]" 'sorting 
        ' The view blocks adding and deleting rows, so items change only through the selection
        ' dialogs.
        dvGroupItems.AllowNew = False
        dvGroupItems.AllowDelete = False
        bsGrid.DataSource = dvGroupItems
        bsGrid.SelectRow(0)

        Me.Controls.Add(bsGrid)
        ' Index 0 puts the new grid in front. Grid1 is then pointed at it, so BtDeleteGroup's row
        ' count and the next rebuild's layout copy use the new grid.
        Me.Controls.SetChildIndex(bsGrid, 0)
        Me.Controls.Remove(Grid1)
        Grid1.Dispose()
        Grid1 = bsGrid
    End Sub

#End Region

#Region " Handles "

    ' ----------------------------------------------------------------------------------------
    Private Sub CmbProcGroup_ValueChanged() Handles CmbProcGroup.ValueChanged
        Call GridInit()
        Call CheckCmbValue()
    End Sub

    ' ----------------------------------------------------------------------------------------
    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    ' ----------------------------------------------------------------------------------------
    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        ' The grid is rebuilt only when the dialog returns OK.
        Dim FrProc As New FrSelectProcedure(CmbProcGroup.Value, Main.C_ADD, 6)
        Main.RF.RunModal(FrProc)
        If FrProc.DialogResult = DialogResult.OK Then
            Call GridInit()
        End If
    End Sub

    ' ----------------------------------------------------------------------------------------
    Private Sub BtDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        Dim FrProc As New FrSelectProcedure(CmbProcGroup.Value, Main.C_DELETE, 6)
        Main.RF.RunModal(FrProc)
        If FrProc.DialogResult = DialogResult.OK Then
            Call GridInit()
        End If
    End Sub

    ' ----------------------------------------------------------------------------------------
    Private Sub BtEditGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEditGroup.Click
        Dim FrGrpEdt As FrPatGroupEdit
        Dim iID As Integer = CmbProcGroup.Value

        FrGrpEdt = New FrPatGroupEdit(iID, 6)

        ' On OK the combo is reloaded and the same id is set again, so the edited group stays
        ' selected.
        If FrGrpEdt.ShowDialog = DialogResult.OK Then
            Call CmbProcGroup.ReloadData()
            CmbProcGroup.Value = iID
        End If

        FrGrpEdt.Dispose()
    End Sub

    ' ----------------------------------------------------------------------------------------
    Private Sub BtDeleteGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDeleteGroup.Click
        ' RowCount is the item count from the last GridInit, so a group that still has any
        ' procedure cannot be deleted.
        If Grid1.RowCount > 0 Then
            MsgBox("Cannot delete " & CmbProcGroup.Text & " Procedure group, data in use.", Main.CStl(vbOKOnly + vbExclamation), "Delete Procedure Group")
            Return
        End If

        Dim iMsgSt As Integer = MsgBox("Delete " & CmbProcGroup.Text & " Procedure Group?", Main.CStl(vbYesNo + vbQuestion + vbDefaultButton2), "Delete Procedure Group")
        If iMsgSt = Main.C_MB_YES Then
            Main.WaitShow()
            Call Main.DM.ProcGroup.DeleteRowById(CmbProcGroup.Value)
            ' Reloading the combo and setting 0 returns the form to its no-selection state.
            Call CmbProcGroup.ReloadData()

            CmbProcGroup.Value = 0
            Main.WaitDelete()
        End If
    End Sub

#End Region

End Class
