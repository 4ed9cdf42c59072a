''' <summary>
''' A form that lists the users from DM.Users in a grid sorted by LOGINID. From it the user can open
''' FrUserEdit for the selected row, open it blank to add a user while the license allows, or delete
''' a row after a Yes/No prompt. The constructor loads the view, binds the grid and runs RePos, and
''' RePos runs again on every resize to place the buttons and the grid. ReLoadData rebinds the grid
''' to a freshly fetched view. When the window handle is destroyed, the grid is unbound, the view's
''' table is cleared and disposed, and the form is closed through RF.
''' </summary>
Public Class FrUsers
    Inherits bsFormRf

#Region " Class Members Declarations "

    Private dvUsers As DataView
    ''' <summary>
    ''' Guards Grid1.ResizeColumns in RePos, so columns are resized only while the grid has a data
    ''' source; ReLoadData clears it first and sets it again only after rebinding.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    ''' <summary>
    ''' When one of these three flags is False, RePos hides and disables that button and skips its
    ''' slot, so the buttons after it shift left.
    ''' </summary>
    Private IsAddButton As Boolean = True
    Private IsDeleteButton As Boolean = True
    Private IsEditButton As Boolean = True

#End Region

#Region " FORM INITIALIZATION and CLEANUP - Constructors, FormNew "

    Public Sub New()
        MyBase.New()
        InitializeComponent()    'This call is required by the Windows Form Designer.
        'Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        ' Matched by ResumeLayout(False) at the end of RePos, which this method calls after the
        ' grid is bound.
        Me.SuspendLayout()

        SetSize(700, 400, 700, 138)


        Me.Text = "Users Info and Rights"
        IsUseDataUsers = True
        PcUgol.Image = IC.Ugol

        Me.Left += GetRandPos()
        Me.Top += GetRandPos()

        ' GridInit binds the grid only when LoadData reports success; RePos runs either way.
        If LoadData() Then GridInit()
        RePos()

        WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

#End Region

#Region " GRID ----------------------------------------------------------------- "

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        ' CurrentRowIndex is -1 when no row is current, so there is nothing to edit.
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Me.Cursor = Cursors.WaitCursor
        Dim nMax As Integer
        Dim nUnits As Integer


        ' With a limited license, adding is allowed only while the number of rows in dvUsers is
        ' below LC.ProvNumbers; with ProvNumbers 5 and 5 rows, 5 > 5 is False and the message is
        ' shown instead.
        If LC.ProvUnlimited Then 'The license allows unlimited number of User
            AddItem()
        Else
            nMax = LC.ProvNumbers
            nUnits = dvUsers.Count

            If nMax > nUnits Then
                AddItem()
            Else
                Msg(String.Format("You cannot add users anymore. Your license allows you only to add {0} users.", nMax))
            End If

        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtEdit_Click(sender As Object, e As EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtDelete_Click(sender As Object, e As EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        DeleteItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Chr(13) is Enter, so Enter on a current row opens the same editor as a double-click.
        If e.KeyChar = Chr(13) Then
            If Grid1.CurrentRowIndex = -1 Then Exit Sub
            EditItem()
        End If
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

#End Region

#Region " DATA  -  Load, Grid Initialization, Edit Item, Delete Item"

    ' Return False if at least one load not successful
    Private Function LoadData() As Boolean
        ' Always returns True here; FormNew and ReLoadData still test the result before binding.
        dvUsers = DM.Users.GetDataView
        dvUsers.Sort = "[LOGINID]"
        Return True
    End Function

    Public Overrides Sub ReLoadData()
        IsGridFilled = False
        If LoadData() Then
            Grid1.DataSource = dvUsers
            IsGridFilled = True
        End If
    End Sub

    Private Sub GridInit()
        ' A DataGrid table style applies only when its MappingName equals the bound table's name.
        Grid1.TableStyles(0).MappingName = dvUsers.Table.TableName
        Grid1.InitializeColumns(DM.Users.GetUserBrowseInfo)
        Grid1.DataSource = dvUsers
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

    Sub EditItem()
        ' Column 0 holds the row id; only a positive id opens the editor, while AddItem passes 0
        ' for a new user.
        Dim RowId As Integer = CType(Grid1(Grid1.CurrentRowIndex, 0), Integer)
        If (RowId > 0) Then
            Dim Edt As FrUserEdit
            Edt = New FrUserEdit(RowId)
            RF.Run(Edt)
            Edt = Nothing
        End If
    End Sub

    Sub AddItem()
        Dim Edt As FrUserEdit
        Edt = New FrUserEdit(0)
        RF.Run(Edt)
        Edt = Nothing
    End Sub

    Sub DeleteItem()
        Dim UserName As String
        Dim RowId As Integer
        Dim nReply As Integer

        ' The name from columns 1 and 2 is used only in the prompt; deletion uses the id from
        ' column 0 and happens only when the reply equals C_MB_YES.
        UserName = CType(Grid1.Item(Grid1.CurrentRowIndex, 1), String).Trim & " " & CType(Grid1.Item(Grid1.CurrentRowIndex, 2), String).Trim
        RowId = CType(Grid1.Item(Grid1.CurrentRowIndex, 0), Integer)
        If (RowId > 0) Then
            nReply = MsgBox("Delete user: " & UserName & " ?", Main.CStl(292), "Delete User")
            If (nReply = C_MB_YES) Then
                DM.Users.DeleteRowById(RowId)
            End If
        End If
    End Sub

#End Region

#Region " GUI POSITIONING "

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()

        Dim nX, nHeight As Integer
        ' Buttons share a top BtClose.Height + 3 above the client bottom; nX starts at 5 and
        ' advances by each shown button's width plus 5, so two 75-wide buttons put the third at
        ' 165.
        nHeight = Me.ClientSize.Height - BtClose.Height - 3


        nX = 5 'Left side

        PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
        PcUgol.Left = Me.ClientSize.Width - PcUgol.Width

        If IsEditButton Then
            BtEdit.Left = nX
            BtEdit.Top = nHeight
            nX += BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If

        If IsAddButton Then
            BtAdd.Left = nX
            BtAdd.Top = nHeight
            nX += BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If

        If IsDeleteButton Then

            BtDelete.Left = nX
            BtDelete.Top = nHeight
            nX += BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If

        ' BtClose stays pinned 5 pixels from the right edge, independent of the left-hand buttons.
        BtClose.Left = Me.ClientSize.Width - BtClose.Width - 5
        BtClose.Top = nHeight

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = Me.ClientSize.Width - 10
        BxGrid.Height = Me.ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        If IsGridFilled Then Grid1.ResizeColumns()

        Me.ResumeLayout(False)

    End Sub

#End Region

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.HandleDestroyed
        ' The grid is detached before the table is cleared and the view disposed, and RF.Close(Me)
        ' comes last.
        Grid1.DataSource = Nothing
        dvUsers.Table.Clear()
        dvUsers.Dispose()
        dvUsers = Nothing
        RF.Close(Me)
    End Sub


End Class
