''' <summary>
''' Lets the user pick a push group in CmPushGroups, shows that group's procedure codes in a
''' read-only grid, and offers buttons to rename, delete or re-pick the group's procedures. The
''' combo's Value is the shared state: it is built into each SQL query, decides which buttons are
''' enabled, and a change of Value rebuilds the grid. GridInit swaps Grid1 for a freshly built grid
''' each time rather than rebinding it. After the procedure dialog returns OK, UpdateGroup rewrites
''' the group's NAME as the comma-joined list of its codes and saves the row.
''' </summary>
Public Class FrProcPush
    ''' <summary>
    ''' Holds the rows shown in the current grid; it is replaced on every GridInit call.
    ''' </summary>
    Dim dvGroupItems As DataView


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        FormNew()
    End Sub

    ''' <summary>
    ''' Value is set to 0 before GridInit, so the first query asks for IDPROCGRP=0 and the buttons
    ''' start disabled.
    ''' </summary>
    Private Sub FormNew()
        CmPushGroups.ReloadData()
        CmPushGroups.Value = 0

        GridInit()
        CheckCmbValue()
        CmPushGroups.Focus()
        WaitDelete()
    End Sub

    Private Sub CheckCmbValue()
        ' A Value below 1 is treated as no group chosen, so no action can run against id 0 or a
        ' negative id.
        If CmPushGroups.Value < 1 Then
            BtEditProcs.Enabled = False
            BtEditGroup.Enabled = False
            BtDeleteGroup.Enabled = False
        Else
            BtEditProcs.Enabled = True
            BtEditGroup.Enabled = True
            BtDeleteGroup.Enabled = True
        End If
    End Sub


#Region "Grid"
    Private Sub GridInit()
        Dim strSql As String
        ' The group id is joined straight into the SQL text, so Value must be numeric when this
        ' runs. SCUT and CODE are trimmed and joined to form the shown code.
        strSql = "Select PROCCODE.ID AS PROCID,alltrim(PROCCODE.SCUT)+alltrim(PROCCODE.CODE) as PROCCODE," & _
        "PROCCODE.NAME AS PROCNAME ,PROCGRPITEMS.ID " & _
        "from PROCCODE JOIN PROCGRPITEMS ON PROCCODE.ID = PROCGRPITEMS.IDPROCCODE " & _
        "WHERE IDPROCGRP=" & CmPushGroups.Value.ToString & " ORDER BY PROCGRPITEMS.ID"
        dvGroupItems = DM.GetData(strSql)

        Dim NewGrid As New bsDataGrid

        NewGrid.Left = Grid1.Left
        NewGrid.Top = Grid1.Top
        NewGrid.Width = Grid1.Width
        NewGrid.Height = Grid1.Height
        NewGrid.TabIndex = 1
        ' The table style maps to the view's table name, so the three columns below bind to this
        ' result set.
        NewGrid.TableStyles(0).MappingName = dvGroupItems.Table.TableName

        NewGrid.AddTextColumn("PROCID", "Id", 0)
        NewGrid.AddTextColumn("PROCCODE", "Code", 65)
        NewGrid.AddTextColumn("PROCNAME", "Description", 450)

        NewGrid.ReadOnly = True
        NewGrid.CaptionVisible = False
        NewGrid.IsUseSelectMode = False

        ' Sorting on ID keeps the grid in the same order as the query's ORDER BY. AllowNew and
        ' AllowDelete are turned off so the read-only grid cannot add or remove rows.
        dvGroupItems.Sort = "[ID]"
        dvGroupItems.AllowNew = False
        dvGroupItems.AllowDelete = False
        NewGrid.DataSource = dvGroupItems
        NewGrid.SelectRow(0)

        Me.Controls.Add(NewGrid)
        Me.Controls.SetChildIndex(NewGrid, 0)
        ' Grid1 is repointed so later code, such as the delete check, reads the grid for the
        ' current group. The earlier grid is disposed once the new one is in front.
        Grid1.Dispose()
        Grid1 = NewGrid
    End Sub
#End Region

#Region "Funcs"

    Private Sub UpdateGroup()
        WaitShow()
        Dim intRet As Integer
        Dim Rw As DataRow
        Dim dvProcs As DataView

        ' The current id is kept so the combo can be pointed back at this group after the reload
        ' below.
        intRet = CmPushGroups.Value
        GridInit()
        Rw = DM.ProcPush.GetRowById(CmPushGroups.Value)

        dvProcs = DM.GetData("Select alltrim(PROCCODE.SCUT)+alltrim(PROCCODE.CODE) as " & _
        "CODE ,PROCGRPITEMS.ID " & _
        "from PROCCODE JOIN PROCGRPITEMS ON PROCCODE.ID = PROCGRPITEMS.IDPROCCODE " & _
        "WHERE IDPROCGRP=" & CmPushGroups.Value.ToString & " ORDER BY PROCGRPITEMS.ID")


        If Not (dvProcs Is Nothing) Then
            ' With no procedures left in the group, NAME is cleared to an empty string.
            If dvProcs.Count = 0 Then
                Rw("NAME") = ""
            Else
                Dim X As Integer = 0
                ' With codes "A1 " and "B2", the first pass sets NAME to "A1" and the second sets
                ' "A1, B2".
                For X = 0 To dvProcs.Count - 1
                    If X = 0 Then
                        Rw("NAME") = CStr(dvProcs(X)("CODE")).Trim
                    Else
                        Rw("NAME") = CStr(Rw("NAME")) & ", " & CStr(dvProcs(X)("CODE")).Trim
                    End If
                Next
            End If
        End If

        ' The id returned by SaveRowById is put in the combo, then ReloadData runs and intRet
        ' selects the same group again, so the list shows the new NAME.
        CmPushGroups.Value = DM.ProcPush.SaveRowById(Rw, CmPushGroups.Value)
        CmPushGroups.ReloadData()
        CmPushGroups.Value = intRet
        CmPushGroups.Focus()
        WaitDelete()
    End Sub

#End Region

#Region "Buttons"

#Region "Procs"
    ''' <summary>
    ''' Each selection rebuilds the grid before the buttons are checked, so both follow the chosen
    ''' group.
    ''' </summary>
    Private Sub CmPushGroups_ValueChanged() Handles CmPushGroups.ValueChanged
        GridInit()
        CheckCmbValue()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private Sub BtEditGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEditGroup.Click
        Dim intRet As Integer
        Dim FrEditGroup As FrPatGroupEdit

        intRet = CmPushGroups.Value
        FrEditGroup = New FrPatGroupEdit(intRet, GroupKind.ProcPush)
        ' The combo is reloaded only on OK, so a changed group name appears while the same id
        ' stays selected.
        If FrEditGroup.ShowDialog() = DialogResult.OK Then
            CmPushGroups.ReloadData()
            CmPushGroups.Value = intRet
        End If
        FrEditGroup.Dispose()
    End Sub

    Private Sub BtDeleteGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDeleteGroup.Click
        Dim Ans As Integer

        ' Grid1 holds the current group's rows because GridInit repoints it, so a group that still
        ' has procedures cannot be deleted.
        If Grid1.RowCount > 0 Then
            MsgBox("Cannot delete " & CmPushGroups.Text & " push group, data in use.", CStl(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly), "Delete Push Group")
            Exit Sub
        End If

        Ans = MsgBox("Delete " & CmPushGroups.Text & " push group?", _
                     CStl(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2), _
                     "Delete Push Group")

        If Ans = C_MB_YES Then
            WaitShow()
            DM.ProcPush.DeleteRowById(CmPushGroups.Value)
            CmPushGroups.ReloadData()
            ' After a delete, Value goes back to 0, which leaves no group selected.
            CmPushGroups.Value = 0
            WaitDelete()
        End If

    End Sub

    Private Sub BtEditProcs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEditProcs.Click
        Dim dlg As FrSelectPushProcs = New FrSelectPushProcs(CmPushGroups.Value)
        RF.RunModal(dlg)
        ' The group NAME is rebuilt only when the dialog closes with OK.
        If dlg.DialogResult = Windows.Forms.DialogResult.OK Then
            UpdateGroup()
        End If
    End Sub
#End Region
#End Region

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Escape closes the form, and every other key goes to the default dialog handling.
        If keyData = Windows.Forms.Keys.Escape Then
            Me.Close()
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function
End Class
