''' <summary>
''' Lists diagnoses that are not yet linked to the group IdGroup when Mode equals Main.C_ADD, or
''' that are already linked to it in any other mode. The user ticks rows, and on OK the form inserts
''' or deletes the matching DIAGGRPITEMS links. The constructor loads the data and binds the grid
''' before the form appears, and the Shown handler then places the cell, restores the cursor that
''' FormNew set to wait, and focuses the grid. IdGroup and Mode are fixed at construction and pick
''' both the query and the write. The outcome is reported through DialogResult: OK after the writes,
''' Cancel from BtClose.
''' </summary>
Public Class FrSelectDiagnos
  Inherits ZENTEVEL.bsFormRf

  ''' <summary>
  ''' Shared by LoadData, GridInit and BtPrintClick, so the rows the user ticks are the same rows
  ''' the OK handler writes.
  ''' </summary>
  Private dvDiagnos As DataView
  Private IdGroup As Integer
  Private Mode As Integer
  '------------------------------------------------------------------------------------
  Public Sub New(ByVal IdGroup As Integer, _
                 ByVal Mode As Integer)
    MyBase.New()
    Me.IdGroup = IdGroup
    Me.Mode = Mode

    InitializeComponent()

    ' Runs after InitializeComponent because GridInit needs Grid1 and its first table style to
    ' exist.
    Me.FormNew()
  End Sub
  '------------------------------------------------------------------------------------
  Private Sub FormNew()

    Me.Cursor = Cursors.WaitCursor

    Me.SuspendLayout()

    ' LoadData as shown always returns True, so GridInit always runs.
    If LoadData() Then Me.GridInit()

    Me.ResumeLayout(False)

    Main.WaitDelete()
  End Sub
  '------------------------------------------------------------------------------------
  Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

    ' Column 1 is CODE, because column 0 holds the _SELECT check box.
    If Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)

    Me.Cursor = Cursors.Default

    Grid1.Focus()
  End Sub
  '------------------------------------------------------------------------------------
  Private Function LoadData() As Boolean
    If Me.Mode = Main.C_ADD Then
      Me.dvDiagnos = Main.DM.GetData("select * from DIAGNOS WHERE ID NOT IN" + _
                                     "(SELECT IDDIAGNOSE FROM DIAGGRPITEMS " + _
                                     "WHERE IDDIAGGRP=" + Me.IdGroup.ToString + ")")
    Else
      Me.dvDiagnos = Main.DM.GetData("select * from DIAGNOS WHERE ID IN" + _
                                     "(SELECT IDDIAGNOSE FROM DIAGGRPITEMS " + _
                                     "WHERE IDDIAGGRP=" + Me.IdGroup.ToString + ")")
    End If

    ' The _SELECT column exists only in the loaded table. Setting every row to False keeps the
    ' Boolean cast in BtPrintClick from meeting DBNull.
    Me.dvDiagnos.Table.Columns.Add("_SELECT", GetType(Boolean))
    Dim dr As DataRow
    For Each dr In Me.dvDiagnos.Table.Rows
      dr("_SELECT") = False
    Next
    dr = Nothing

    Return True
  End Function
  '------------------------------------------------------------------------------------
  Protected Sub GridInit()
    ' The table style applies only when its MappingName equals the bound table's name.
    Grid1.TableStyles(0).MappingName = dvDiagnos.Table.TableName

    Grid1.AddBoolColumn("_SELECT", "", 20, False)
    Grid1.AddTextColumn("CODE", "Code", 65, 100)
    Grid1.AddTextColumn("NAME", "Description", 310, 1000)
    ' A width of 0 hides ID but keeps it bound, so BtPrintClick can still read it from the view.
    Grid1.AddTextColumn("ID", "Id", 0)

    Grid1.IsUseShiftSelectMode = True
    Grid1.IsUseSelectMode = True
    Grid1.ReadOnly = True

    dvDiagnos.Sort = "[CODE]"

    dvDiagnos.AllowNew = False
    dvDiagnos.AllowDelete = False

    Grid1.DataSource = dvDiagnos

    Grid1.SelectRow(0)
  End Sub
  '------------------------------------------------------------------------------------
  Public Overrides Sub RePos()


    Me.SuspendLayout()


    Me.BtClose.Left = Me.ClientSize.Width - Me.BtClose.Width - 5
    Me.BtClose.Top = Me.ClientSize.Height - Me.BtClose.Height - 3

    Me.BxGrid.Left = 5
    Me.BxGrid.Top = 5
    Me.BxGrid.Width = Me.ClientSize.Width - 10
    ' This height leaves room for the button plus gaps. For example, a 400 client height and a 23
    ' button height give 366.
    Me.BxGrid.Height = Me.ClientSize.Height - Me.BtClose.Height - 11

    Me.Grid1.Left = 10
    Me.Grid1.Top = 10
    Me.Grid1.Width = Me.BxGrid.Width - 10
    Me.Grid1.Height = Me.BxGrid.Height - 10

    Me.BtOk.Top = Me.BtClose.Top

    Me.Grid1.ResizeColumns()

    Me.ResumeLayout(False)
  End Sub
  '------------------------------------------------------------------------------------
  Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    Me.RePos()
  End Sub
  '------------------------------------------------------------------------------------
  Private Sub BtCloseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
    Me.DialogResult = DialogResult.Cancel
    Me.Close()
  End Sub
  '------------------------------------------------------------------------------------
  Private Sub BtPrintClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOk.Click
    Dim SelCount As Integer = Main.DM.GetSelectedCount(dvDiagnos)
    ' With nothing ticked, a message is shown and the dialog stays open.
    If SelCount = 0 Then
      MessageBox.Show("Please select Diagnose.", Main.C_MED, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
      Exit Sub
    End If

    Main.WaitShow()

    Dim i As Integer
    ' The loop walks the CODE-sorted view, and each ticked row issues one statement. In add mode
    ' each new link gets its own id from Main.PK.GetNewId.
    For i = 0 To dvDiagnos.Count - 1
      If CType(dvDiagnos.Item(i)("_SELECT"), Boolean) = True Then
        If Me.Mode = Main.C_ADD Then
          Main.DM.Execute("INSERT INTO DIAGGRPITEMS (ID,IDDIAGNOSE,IDDIAGGRP)" + _
                          " VALUES(" + Main.PK.GetNewId.ToString + "," + CStr(dvDiagnos.Item(i)("ID")) + _
                          "," + Me.IdGroup.ToString + ")")
        Else
          ' Matching both IDDIAGNOSE and IDDIAGGRP removes only this group's link, not the same
          ' diagnose in other groups.
          Main.DM.Execute("DELETE FROM DIAGGRPITEMS " + _
                          "WHERE IDDIAGNOSE=" + CStr(dvDiagnos.Item(i)("ID")) + _
                          " AND IDDIAGGRP=" + Me.IdGroup.ToString)
        End If
      End If
    Next

    Main.WaitDelete()

    Me.DialogResult = DialogResult.OK
    Me.Close()
  End Sub
  '------------------------------------------------------------------------------------
  Private Sub BtCheckAllClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
    Grid1.CheckAll()
  End Sub
  '------------------------------------------------------------------------------------
End Class
