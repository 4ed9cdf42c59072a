''' <summary>
''' Lists fee records in a grid sorted by description, with a provider column filled in from a
''' second table, and lets the user add, edit (or only view) and delete them through a FrFeeEdit
''' dialog. The constructor sets the size, applies access rights, loads and binds the data, lays out
''' the controls, then applies license limits, which can only disable buttons further. Double-click,
''' Enter and the edit button all read the hidden ID in column 0 of the current row and ignore rows
''' with no row selected or an ID of zero or less. RePos runs on every resize and places the enabled
''' buttons left to right. When the window handle is destroyed, the grid is unbound before RF.Close
''' is called.
''' </summary>
Public Class FrFee
    Inherits bsFormRf

    Public IdCur As Integer = 0

    Private dvFee As DataView

    ''' <summary>
    ''' Set only by GridInit, so RePos skips ResizeColumns when a resize fires before the columns
    ''' exist or after LoadData failed.
    ''' </summary>
    Private IsGridFilled As Boolean = False

    ''' <summary>
    ''' These are never changed here, so all three buttons always get a slot in RePos.
    ''' </summary>
    Private IsAddButton As Boolean = True
    Private IsDeleteButton As Boolean = True
    Private IsEditButton As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        FormNew()
    End Sub

#Region " Form Constructor "

    Private Sub FormNew()
        Cursor = Cursors.WaitCursor

        IsUseDataFacility = True

        SetSize(400, 380, 387, 138)

        '===
        PcUgol.Image = IC.Ugol
        Left += GetRandPos()
        Top += GetRandPos()
        '===
        If SC.GetRight("ENSETUP").CanAccess Then
        Else
            BtEdit.Text = "&View"
        End If
        BtAdd.Enabled = SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = SC.GetRight("ENSETUP").CanAccess
        '===
        If LoadData() Then
            GridInit()
        End If

        RePos()
        '======================================================================
        '                     Settings Controls By License
        '======================================================================
        SetControls()

        WaitDelete()
    End Sub

#End Region

#Region " Form Events "

    Private Sub FormShown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    '===
    Private Sub SetControls()
        If LC.EnbAnesMinutes Then
        Else
            BtAdd.Enabled = False
            BtDelete.Enabled = False
        End If
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Grid1.DoubleClick
        ' A CurrentRowIndex of -1 means no row is selected, for example when the view is empty.
        If Grid1.CurrentRowIndex = -1 Then Return
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtAdd.Click
        Cursor = Cursors.WaitCursor
        AddItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then Return
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Return
        Cursor = Cursors.WaitCursor
        DeleteItem()
        Cursor = Cursors.Default
    End Sub

    '===
    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Chr(13) is the Enter key.
        If e.KeyChar = Chr(13) Then
            If Grid1.CurrentRowIndex = -1 Then Return
            EditItem()
        End If
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtClose.Click
        Close()
    End Sub

    Private Function LoadData() As Boolean
        dvFee = DM.Fee.GetDataView

        If dvFee Is Nothing Then Return False
        ' Load fails if the extra column can't be added. Otherwise it is filled through DM.Phys
        ' from each row's IDPROVIDER.
        If Not DM.Fee.AddColumn("_PROVNAME") Then Return False
        DM.Phys.FillFieldInTable(dvFee, "_PROVNAME", "IDPROVIDER", "CODE")
        dvFee.Sort = "[NAME]"

        Return True
    End Function

    Private Sub GridInit()

        ' The mapping name must match the bound table's name, or the column styles below are not
        ' applied.
        Grid1.TableStyles(0).MappingName = "FEE"

        ' Width 0 hides the ID, but it stays column 0, which EditItem and DeleteItem read.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("_PROVNAME", "Provider", 100)
        Grid1.AddTextColumn("NAME", "Description", 200, 1000)

        Grid1.DataSource = dvFee
        Grid1.SelectRow(0)

        IsGridFilled = True
    End Sub

    Public Sub EditItem()
        Dim Id As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0)
        If Id <= 0 Then Return
        ' A real ID opens an existing record, while AddItem passes 0 for a new one.
        Dim FrFeeEd As New FrFeeEdit(Id)
        FrFeeEd.ShowDialog()
        FrFeeEd.Dispose()
    End Sub

    Public Overrides Sub RePos()
        Dim pad As Integer
        Dim botpos As Integer
        Dim ctrlheight As Integer

        SuspendLayout()

        ' This is the top of the button row. With a client height of 350 and a button height of
        ' 23, it is 324.
        ctrlheight = ClientSize.Height - BtClose.Height - 3
        pad = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        If IsEditButton Then
            BtEdit.Left = pad
            BtEdit.Top = ctrlheight
            ' pad moves right after each button. With 75-pixel buttons, Edit sits at 5, Add at 85
            ' and Delete at 165.
            pad += BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If

        If IsAddButton Then
            BtAdd.Left = pad
            BtAdd.Top = ctrlheight
            pad += BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If

        If IsDeleteButton Then
            BtDelete.Left = pad
            BtDelete.Top = ctrlheight
            pad += BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = ctrlheight
        '=== 
        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' The box ends at the client height minus the button height minus 6, which leaves 3 pixels
        ' above the buttons.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        If IsGridFilled Then
            Grid1.ResizeColumns()
        End If

        ResumeLayout(False)
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Sub AddItem()
        Dim FrFeeEd As New FrFeeEdit(0)
        FrFeeEd.ShowDialog()
        FrFeeEd.Dispose()
    End Sub

    Public Sub DeleteItem()
        Dim Resp As Integer
        ' The prompt joins the provider (column 1) and description (column 2) so the user sees
        ' which fee will go.
        Dim Nm As String = ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1), _
                                            Grid1.Item(Grid1.CurrentRowIndex, 2))
        Dim Id As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0)
        If Id <= 0 Then Return
        Resp = MsgBox("Delete Fee: " & Nm & " ?", CStl(292), "Delete Fee")
        ' Only a Yes answer deletes. Any other answer leaves the row in place.
        If Resp = C_MB_YES Then
            DM.Fee.DeleteRowById(Id)
        End If
    End Sub

#End Region

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' The grid is unbound before RF.Close runs.
        Grid1.DataSource = Nothing
        RF.Close(Me)
    End Sub

End Class
