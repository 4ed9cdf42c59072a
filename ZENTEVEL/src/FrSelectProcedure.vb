''' <summary>
''' A dialog for choosing procedure codes for one procedure group. In add mode it lists only codes
''' not yet linked to the group, and OK inserts a link row for each checked code. In every other
''' mode it lists codes already linked, and OK deletes the checked links. The constructor stores the
''' group id, mode and group kind, then loads the data, adds an in-memory check column, binds the
''' grid and adjusts the layout. For push-type groups in add mode, the number of existing members is
''' counted first so that at most six procedures end up in the group.
''' </summary>
Public Class FrSelectProcedure
    Inherits bsFormRf
    Private dvProcedures As DataView
    Private IdGroup As Integer
    Private Mode As Integer
    Private GroupType As Integer = 0
    ''' <summary>
    ''' Number of procedures already in the group; it is filled only for push-type groups in add
    ''' mode and stays 0 otherwise.
    ''' </summary>
    Private CurruntProcNum As Integer
    Public Sub New(ByVal IdGroup As Integer, ByVal Mode As Integer, ByVal GroupType As Integer)
        Me.IdGroup = IdGroup
        Me.Mode = Mode
        Me.GroupType = GroupType
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub
    Private Sub FormNew()
        Cursor = Cursors.WaitCursor
        SuspendLayout()
        'load data
        If LoadData() Then GridInit()

        SetControls()
        RePos()
        ResumeLayout(False)

        WaitDelete()
    End Sub
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Column 1 is Code, because the check column is added first at index 0.
        If Grid1.CurrentRowIndex >= 0 Then
            Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        End If
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub
    ''' <summary>
    ''' Always returns True, so FormNew always goes on to GridInit.
    ''' </summary>
    Private Function LoadData() As Boolean
        'load data from db
        If GroupType = GroupKind.ProcPush And Mode = C_ADD Then CurruntProcNum = DM.GetData("select * from PROCCODE WHERE ID IN(SELECT IDPROCCODE FROM PROCGRPITEMS WHERE IDPROCGRP=" & _
                    IdGroup.ToString & ")").Count
        ' The group id is concatenated into the subquery, and the same subquery is used both ways,
        ' negated with NOT IN for add mode.
        If Mode = C_ADD Then
            dvProcedures = DM.GetData("select * from PROCCODE WHERE ID NOT IN(SELECT IDPROCCODE FROM PROCGRPITEMS WHERE IDPROCGRP=" & _
                    IdGroup.ToString & ")")
        Else
            dvProcedures = DM.GetData("select * from PROCCODE WHERE ID IN(SELECT IDPROCCODE FROM PROCGRPITEMS WHERE IDPROCGRP=" & _
                    IdGroup.ToString & ")")
        End If
        ' The _SELECT column exists only in the loaded table and holds each row's check state;
        ' starting every row at False keeps CBool in BtOk_Click away from DBNull.
        dvProcedures.Table.Columns.Add("_SELECT", GetType(Boolean))
        For Each r As DataRow In dvProcedures.Table.Rows
            r.Item("_SELECT") = False
        Next
        Return True
    End Function
    Protected Sub GridInit()

        Grid1.TableStyles(0).MappingName = dvProcedures.Table.TableName

        Grid1.AddBoolColumn("_SELECT", "", 20, False)

        Grid1.AddTextColumn("CODE", "Code", 65, 100)
        Grid1.AddTextColumn("NAME", "Description", 310, 1000)

        Grid1.AddTextColumn("ID", "Id", 0)

        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True
        Grid1.ReadOnly = True

        ' BtOk_Click walks the view by index, so it visits rows in this Code order.
        dvProcedures.Sort = "[CODE]"
        dvProcedures.AllowNew = False
        dvProcedures.AllowDelete = False

        Grid1.DataSource = dvProcedures

        Grid1.SelectRow(0)
    End Sub
    Public Overrides Sub RePos()
        SuspendLayout()

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = ClientSize.Height - BtClose.Height - 3

        BxGrid.Left = 5
        BxGrid.Top = 5

        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10

        Grid1.Width = BxGrid.Width - 10
        ' Leaves room under the grid for Label1, which RePos places 3 px below it.
        Grid1.Height = BxGrid.Height - Label1.Height - 10

        BtOk.Top = BtClose.Top
        Label1.Top = 10 + Grid1.Height + 3

        Grid1.ResizeColumns()
        ResumeLayout(False)
    End Sub
    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub
    Private Sub SetControls()
        Dim LabHeight As Integer
        ' Example: with 2 existing members the label reads "You can add 1-4 procedures only", and
        ' with 5 it reads "one procedure only"; with 0 the designer text is kept.
        If GroupType = GroupKind.ProcPush And Mode = C_ADD Then
            Label1.Visible = True
            If CurruntProcNum <> 0 Then
                If CurruntProcNum = 5 Then
                    Label1.Text = "You can add one procedure only"
                Else : Label1.Text = "You can add 1-" & (6 - CurruntProcNum).ToString & " procedures only"
                End If
            End If
        Else
            ' When the limit label is not needed, it is hidden and the frame, the buttons and the
            ' form all move up or shrink by the label height plus 7 px.
            LabHeight = Label1.Height + 7
            Label1.Visible = False
            BxGrid.Height = BxGrid.Height - LabHeight

            BtOk.Top = BtOk.Top - LabHeight
            BtCheckAll.Top = BtCheckAll.Top - LabHeight
            BtClose.Top = BtClose.Top - LabHeight
            Me.Height = Me.Height - LabHeight
        End If
    End Sub
    Private Sub BtCloseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        Dim i, c As Integer
        c = DM.GetSelectedCount(dvProcedures)
        If c = 0 Then
            MessageBox.Show("Please select Procedure.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If GroupType = GroupKind.ProcPush And Mode = C_ADD Then
            ' The cap is 6 in total, so with 2 existing members up to 4 may be checked; the
            ' warning reuses the label text.
            If c > (6 - CurruntProcNum) Then
                MessageBox.Show(Label1.Text, C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        End If
        WaitShow()

        ' Each checked row produces one statement, and each insert gets a fresh key from
        ' PK.GetNewId.
        For i = 0 To dvProcedures.Count - 1
            If CBool(dvProcedures.Item(i).Item("_SELECT")) Then
                If Mode = C_ADD Then
                    DM.Execute("INSERT INTO PROCGRPITEMS (ID,IDPROCCODE,IDPROCGRP) VALUES(" & _
                    PK.GetNewId.ToString & "," & _
                    CStr(dvProcedures.Item(i).Item("ID")) & "," & _
                    IdGroup.ToString & ")")
                Else : DM.Execute("DELETE FROM PROCGRPITEMS WHERE IDPROCCODE=" & CStr(dvProcedures.Item(i).Item("ID")) & _
                           " AND IDPROCGRP=" & IdGroup.ToString)
                End If
            End If
        Next

        WaitDelete()

        ' OK is returned only after the statements have run.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub BtCheckAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
        Grid1.CheckAll()
    End Sub

End Class
