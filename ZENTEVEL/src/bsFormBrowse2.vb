''' <summary>
''' A base browse form that shows a grid inside a box, with Edit, Add and Delete buttons at the
''' bottom left and Close at the bottom right. RePos places these controls on every resize. Button
''' clicks, a grid double-click and the Enter key all lead to the overridable AddItem, EditItem and
''' DeleteItem hooks, which are empty here. Focused2 tracks whether the form holds focus, and the
''' button handlers do nothing while it is False. Subclasses fill in the hooks and set the layout
''' flags.
''' </summary>
Public Class bsFormBrowse2
    Inherits bsFormRf
    ''' <summary>
    ''' This class only ever sets this to False. RePos calls Grid1.ResizeColumns only while it is
    ''' True.
    ''' </summary>
    Protected IsGridFilled As Boolean
    Protected IsAddButton As Boolean = True
    Protected IsDeleteButton As Boolean = True
    Protected IsEditButton As Boolean = True
    ''' <summary>
    ''' Subtracted from the grid box height only. BxGrid.Top stays at 5, so the box loses these
    ''' pixels from its bottom edge.
    ''' </summary>
    Protected nReservedSpaceOnTop As Integer = 0
    'for toolbar shortcuts
    Protected Focused2 As Boolean = False

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Cursor = Cursors.WaitCursor
        FormNew()
    End Sub

#End Region

    Private Sub FormNew()
        Focused2 = True
        ' Runs only outside the designer. It moves the form by whatever GetRandPos returns on each
        ' axis.
        If Main.IsNotDesign Then
            IsGridFilled = False
            PcUgol.Image = Main.IC.Ugol
            Left += Main.GetRandPos()
            Top += Main.GetRandPos()
        End If
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    Public Overrides Sub RePos()
        Me.SuspendLayout()

        Dim y, x As Integer
        ' For example, with a 600x400 client area, a 23-pixel Close button and 75-pixel buttons, y
        ' is 374 and the buttons land at x = 5, 85 and 165. A hidden button does not advance x, so
        ' the remaining buttons close the gap.
        y = ClientSize.Height - BtClose.Height - 3
        x = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        If IsEditButton Then
            BtEdit.Left = x
            BtEdit.Top = y
            x = x + BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If

        If IsAddButton Then
            BtAdd.Left = x
            BtAdd.Top = y
            x = x + BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If

        If IsDeleteButton Then
            BtDelete.Left = x
            BtDelete.Top = y
            x = x + BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = y

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' With the same numbers the height is 400 - 23 - 11 = 366. The box then ends at 371, 3
        ' pixels above the buttons.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11 - nReservedSpaceOnTop
        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        If IsGridFilled Then Grid1.ResizeColumns()

        Me.ResumeLayout(False)
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        ' A CurrentRowIndex of -1 means no row is current. Edit and Delete check this too, but Add
        ' does not, because adding needs no selection.
        If Grid1.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        'integration with toolbar: this test
        If Not Focused2 Then
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        AddItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        'integration with toolbar: this test
        If Not Focused2 Then
            Exit Sub
        End If
        If Grid1.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        'integration with toolbar: this test
        If Not Focused2 Then
            Exit Sub
        End If
        If Grid1.CurrentRowIndex = -1 Then
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        DeleteItem()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' These hooks are empty or trivial defaults. Nothing in this class calls LoadData or GridInit.
    ''' </summary>
    Protected Overridable Function LoadData() As Boolean
        Return True
    End Function

    Protected Overridable Sub GridInit()

    End Sub

    Public Overridable Sub AddItem()

    End Sub

    Public Overridable Sub EditItem()

    End Sub

    Public Overridable Sub DeleteItem()

    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' This opens the edit the same way a double-click does, but it skips the wait cursor and
        ' the Focused2 test.
        If e.KeyChar = ChrW(Keys.Enter) Then
            If Grid1.CurrentRowIndex = -1 Then
                Exit Sub
            End If
            EditItem()
        End If
    End Sub

#Region " Focus events for toolbar shortcuts "

    Private Sub Form_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        Focused2 = False
    End Sub

    Private Sub Form_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        Focused2 = True
    End Sub

#End Region

End Class
