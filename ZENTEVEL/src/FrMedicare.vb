''' <summary>
''' Shows the Medicare records from Main.DM.Medicare in a grid sorted by CODE, and offers add, edit
''' (or view), delete and "in use" actions on the selected row. The constructor runs FormNew, which
''' loads the data view and builds the grid columns once; ReLoadData later swaps in a fresh view
''' without rebuilding the columns. Add and edit open FrMedicareEdit as a modal dialog, passing 0
''' for a new record or the row's ID. Delete first checks whether any INSUR row still points at the
''' ID. RePos lays out the buttons and grid on every resize, and IsGridFilled tells it whether the
''' columns can be resized yet.
''' </summary>
Public Class FrMedicare
    Inherits bsFormRf
    Private dvMedicare As DataView
    ''' <summary>
    ''' Becomes True only once a data view is bound to the grid. RePos can run on a resize before
    ''' GridInit has added any columns, so it checks this flag before calling ResizeColumns.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    ''' <summary>
    ''' RePos reads these flags. A button whose flag is False is hidden, disabled and takes no
    ''' space, so the buttons after it shift left.
    ''' </summary>
    Private IsAddButton As Boolean = True
    Private IsDeleteButton As Boolean = True
    Private IsEditButton As Boolean = True

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call

        FormNew()
    End Sub
    ''' <summary>
    ''' LoadData must run before GridInit, and the grid gets columns only if a view was returned.
    ''' The wait cursor set here is cleared in FormShown.
    ''' </summary>
    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        IsUseDataMedicare = True
        SetSize(550, 380, 485, 138)
        PcUgol.Image = Main.IC.Ugol
        Me.Left = Me.Left + Main.GetRandPos()
        Me.Top = Me.Top + Main.GetRandPos()
        Me.Text = C_MEDICARE + " data"
        If LoadData() Then
            GridInit()
        End If
        SetControls()
        RePos()
        Main.WaitDelete()
    End Sub
    Private Sub FormShown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub
    Private Sub SetControls()
        ' Without ENSETUP access, the edit button is relabelled View but still opens
        ' FrMedicareEdit, while add and delete are disabled.
        If Main.SC.GetRight("ENSETUP").CanAccess Then
        Else
            BtEdit.Text = "&View"
        End If
        BtAdd.Enabled = Main.SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = Main.SC.GetRight("ENSETUP").CanAccess
    End Sub
    Private Sub BtInUse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtInUse.Click
        If Grid1.CurrentRowIndex < 0 Then Exit Sub
        ' Column indexes follow the AddTextColumn order in GridInit: 0 is ID, 1 is CODE and 2 is
        ' RECEIVER. Reordering the columns there changes what this and DeleteItem read.
        Dim NM As String = ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1), Grid1.Item(Grid1.CurrentRowIndex, 2))
        Dim ID As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0)
        Me.Cursor = Cursors.WaitCursor
        Main.DM.ShowDataInUse("MEDICARE", ID, NM)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub
    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Grid1.DoubleClick
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtAdd.Click
        Me.Cursor = Cursors.WaitCursor
        AddItem()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub BtEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub BtDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        DeleteItem()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Pressing Enter on a selected row works like a double-click.
        If e.KeyChar = Chr(13) AndAlso Grid1.CurrentRowIndex <> -1 Then EditItem()
    End Sub
    Public Overrides Sub ReLoadData()
        Me.IsGridFilled = False
        If LoadData() Then
            ' The columns from GridInit are still in place, so only the mapping and the data
            ' source are set again.
            Me.Grid1.TableStyles(0).MappingName = "Medicare"
            Me.Grid1.DataSource = dvMedicare
            Me.IsGridFilled = True
        End If
    End Sub
    Private Function LoadData() As Boolean
        dvMedicare = Nothing
        dvMedicare = Main.DM.Medicare.GetDataView
        If dvMedicare Is Nothing Then Return False
        dvMedicare.Table.TableName = "MEDICARE"
        ' Because the view is sorted by CODE, SelectRow(0) in GridInit selects the row with the
        ' lowest code.
        dvMedicare.Sort = "[CODE]"
        Return True
    End Function
    Private Sub GridInit()
        Me.Grid1.TableStyles(0).MappingName = "Medicare"
        ' A width of 0 hides the ID column, but Grid1.Item(row, 0) can still read it.
        Me.Grid1.AddTextColumn("ID", "Id", 0)
        Me.Grid1.AddTextColumn("CODE", "Code", 50)
        Me.Grid1.AddTextColumn("RECEIVER", "Name of Receiver", 50, 1000)
        Me.Grid1.AddTextColumn("RECEIVERID", "Receiver ID", 50, 1000)
        Me.Grid1.AddTextColumn("SUBMITTER", "Submitter ID", 50, 1000)
        Me.Grid1.DataSource = dvMedicare
        Me.Grid1.SelectRow(0)
        Me.IsGridFilled = True
    End Sub
    Private Sub EditItem()
        Dim ID As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0)
        ' AddItem uses ID 0 to mean a new record, so only a positive ID opens an existing one.
        If ID > 0 Then
            Dim F As New FrMedicareEdit(ID)
            F.ShowDialog()
            F.Dispose()
        End If
    End Sub
    Private Sub AddItem()
        Dim F As New FrMedicareEdit(0)
        F.ShowDialog()
        F.Dispose()
    End Sub
    Private Sub DeleteItem()
        Dim Nm As String = ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1), Grid1.Item(Grid1.CurrentRowIndex, 2))
        Dim ID As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0)
        Dim D As Integer
        If ID > 0 Then
            ' Deletion is refused while any INSUR row references this ID through IDMEDICARE.
            If Main.DM.IsIdInUse(ID, "INSUR", "IDMEDICARE") Then
                MsgBox("Cannot delete " & Nm & " , data in use.", CStl(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation), "Delete " & C_MEDICARE)
                Exit Sub
            End If
            ' DefaultButton2 makes No the default, so pressing Enter does not delete the record.
            D = MsgBox("Delete " & C_MEDICARE & " " & Nm & " ?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question), "Delete " & C_MEDICARE)
            If D = C_MB_YES Then Main.DM.Medicare.DeleteRowById(ID)
        End If
    End Sub
    Private Sub Form_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub
    Public Overrides Sub RePos()
        Me.SuspendLayout()
        Dim TopB As Integer = ClientSize.Height - BtClose.Height - 3
        Dim X0 As Integer = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width
        ' X0 advances by each placed button's width plus 5. For example, with a 75-pixel edit
        ' button, Add starts at 85.
        If IsEditButton Then
            BtEdit.Left = X0 : BtEdit.Top = TopB
            X0 = X0 + BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If
        If IsAddButton Then
            BtAdd.Left = X0 : BtAdd.Top = TopB
            X0 = X0 + BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If
        If IsDeleteButton Then
            BtDelete.Left = X0 : BtDelete.Top = TopB
            X0 = X0 + BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If
        BtInUse.Left = X0 : BtInUse.Top = TopB

        BtClose.Left = ClientSize.Width - BtClose.Width - 5 : BtClose.Top = TopB
        BxGrid.Left = 5 : BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' The extra 11 pixels keep the box above the button row. For example, with a client height
        ' of 300 and buttons 23 high, the box is 266 high and the buttons sit at 274.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10 : Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        If IsGridFilled Then Grid1.ResizeColumns()
        Me.ResumeLayout(False)
    End Sub
    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' The view is detached from the grid before the form is passed to Main.RF.Close.
        Grid1.DataSource = Nothing
        Main.RF.Close(Me)
    End Sub
End Class
