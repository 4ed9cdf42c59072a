' A dialog that lists statements from a DataView supplied by the caller in a read-only grid with a
' selection column, so the user can tick rows and confirm with OK. The constructor stores the view
' and column layout, then FormNew builds the grid only when a view exists and disables OK when
' there is nothing to pick. RePos lays out the controls on construction and on every resize. OK
' closes the dialog only when Main.DM.IsSomeSelected accepts the view.
Imports System.Windows.Forms


Public Class FrStatementsAdd
  Inherits bsFormRf

  Public DateFrom, DateTo As String
  Private IsGridFilled As Boolean
  Private dvData As DataView            'table with statements

  ' Size of grids columns
  Private style As bsDataGrid.bsBrowseInfo

  Private startrowindex As Integer = -1

  ''' <summary>
  ''' With no view supplied, dvData stays Nothing, so LoadData returns False, the grid is never
  ''' initialized and OK is disabled.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    _New()
  End Sub

  Public Sub New(ByVal caption As String, ByRef dt As DataView, _
                ByRef oStyle As bsDataGrid.bsBrowseInfo)
    MyBase.New()
    ' Only the reference is stored, so row changes made through the grid act on the caller's view.
    dvData = dt
    style = oStyle
    Me.Text = caption
    _New()
  End Sub

  Private Sub _New()
    'This call is required by the Windows Form Designer.
    InitializeComponent()
    FormNew()
  End Sub

  ' Prepares form and grid for displaying data
  Private Sub FormNew()
    Me.Cursor = Cursors.WaitCursor
    MyBase.SetSize(791, 377, 770, 138)
    PcUgol.Image = Main.IC.Ugol
    Me.Left += Main.GetRandPos()      'for autotest only
    Me.Top += Main.GetRandPos()
    ' GridInit dereferences dvData, so it runs only after LoadData confirms a view exists.
    If LoadData() Then

      GridInit()
    End If
    If dvData Is Nothing OrElse dvData.Table.Rows.Count = 0 Then
      BtOk.Enabled = False
    End If
    RePos()
    Main.WaitDelete()
  End Sub


  Private Sub FormShown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
    ' Moves focus to column 1 of the current row, but only when the grid has a current row.
    If Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
    Me.Cursor = Cursors.Default
    Grid1.Focus()
  End Sub

  Private Sub BtCheckAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
    Grid1.CheckAll()
  End Sub

  Private Sub BtOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
    If Main.DM.IsSomeSelected(dvData) Then
      Me.DialogResult = DialogResult.OK
      Me.Close()
    Else
      ' The dialog stays open so the user can still select rows.
      MessageBox.Show("Please select statements to add.", Main.C_MED, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End If
  End Sub

  Private Sub BtCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
    Me.DialogResult = DialogResult.Cancel
    Me.Close()
  End Sub

  Private Function LoadData() As Boolean

    If dvData Is Nothing Then Return False
    Return True
  End Function

  Private Sub GridInit()
    ' The table style applies only when its MappingName matches the bound table's name, so it is
    ' set before DataSource is assigned.
    Grid1.TableStyles(0).MappingName = dvData.Table.TableName
    Grid1.InitializeColumns(style)


    If Main.SI.IsPAN2 Then
    Else
      Grid1.TableStyles(0).GridColumnStyles(1).Alignment = HorizontalAlignment.Right
    End If
    Grid1.TableStyles(0).GridColumnStyles(9).Alignment = HorizontalAlignment.Right 'Custodian Clearing Net


    Grid1.IsUseShiftSelectMode = True ' only selected
    Grid1.IsUseSelectMode = True   'select column grid

    Grid1.ReadOnly = True


    ' Stops the grid from adding or removing rows in the view.
    dvData.AllowNew = False
    dvData.AllowDelete = False


    Grid1.DataSource = dvData


    Grid1.SelectRow(0)        'row coloration


    ' RePos runs before GridInit finishes, so this flag keeps ResizeColumns from acting on an
    ' unconfigured grid.
    IsGridFilled = True
  End Sub


  Private Sub FormResize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    RePos()
  End Sub

  Public Overrides Sub RePos()
    Me.SuspendLayout()
    Dim ypos, xpos As Integer
    ypos = Me.ClientSize.Height - BtCancel.Height - 3
    xpos = 5

    ' Corner picture
    PcUgol.Top = ClientSize.Height - PcUgol.Height
    PcUgol.Left = ClientSize.Width - PcUgol.Width

    ' Button Check All
    BtCheckAll.Left = xpos
    BtCheckAll.Top = ypos

    ' Button Add
    BtOk.Left = ClientSize.Width - BtCancel.Width - BtOk.Width - 10
    BtOk.Top = ypos

    ' Button Cancel
    BtCancel.Left = ClientSize.Width - BtCancel.Width - 5
    BtCancel.Top = ypos

    'Groupbox
    BxGrid.Left = 5
    BxGrid.Top = 5
    BxGrid.Width = ClientSize.Width - 10
    ' The group box bottom ends 3 px above the buttons' top, since the buttons start at ypos,
    ' height minus button height minus 3.
    BxGrid.Height = ClientSize.Height - BtCancel.Height - 11

    ' Grid
    Grid1.Left = 10
    Grid1.Top = 10
    Grid1.Width = BxGrid.Width - 10
    Grid1.Height = BxGrid.Height - 10
    If IsGridFilled Then Grid1.ResizeColumns()

    Me.ResumeLayout(False)
  End Sub

  Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.HandleDestroyed
    Grid1.DataSource = Nothing
  End Sub
End Class
