' A base browse form that shows a grid with Edit, Add, Delete and Close buttons, and leaves the
' data work to derived forms through overridable hooks. On load it calls LoadData. Only when that
' returns True does it run GridInit, mark the grid as filled, lay out the controls and select the
' first row. RePos places the buttons along the bottom and stretches the grid box above them, and
' it runs again on every resize. Double-click, Enter and the buttons route to AddItem, EditItem
' and DeleteItem, which do nothing in this class.
Imports ExtAPI

Public Class bsFormBrowse3 : Inherits bsFormRf

    '---------------------------------------------------------------------------------
    Protected IsGridFilled As Boolean  'так кажется быстрее
    'На каждой форме задать управление кнопками
    '(не удал€ть, удал€ть неактивными ,или резать)
    Protected IsAddButton As Boolean = True
    ''' <summary>
    ''' RePos reads each of these three flags: False hides and disables that button, and the buttons
    ''' after it shift left to close the gap.
    ''' </summary>
    Protected IsDeleteButton As Boolean = True
    Protected IsEditButton As Boolean = True
    '---------------------------------------------------------------------------------
    Public GridTop As Integer = 45        'верхн€€ коорд грида - дл€ расположени€ лейблов

    ''' <summary>
    ''' The wait cursor set here is reset to Default at the end of Form_Load, in design mode as well
    ''' as at run time.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        '--
        Me.InitializeComponent()
        '--
        Me.Cursor = Cursors.WaitCursor
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsNotDesign Then
            oFrMain.Cursor = Cursors.WaitCursor
            IsGridFilled = False
            PcUgol.Image = IC.Ugol
            Me.Left = Me.Left + GetRandPos()
            Me.Top = Me.Top + GetRandPos()
            ' If LoadData returns False, GridInit is not called, IsGridFilled stays False and no
            ' row is selected, but both cursors are still reset.
            If LoadData() Then
                GridInit()
                IsGridFilled = True
                ' RePos is called after IsGridFilled is set, so the first layout also resizes the
                ' grid columns.
                RePos()
                Grid1.SelectRow(0)
            End If
            oFrMain.Cursor = Cursors.Default
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub


    Public Overrides Sub RePos()
        'перерисовка положени€ контролов на форме
        Me.SuspendLayout()
        Dim X As Integer
        ' With a client height of 300 and a Close button 23 high, Y is 274, and every bottom
        ' button is placed at that top.
        Dim Y As Integer = Me.ClientSize.Height - BtClose.Height - 3
        X = 5

        PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
        PcUgol.Left = Me.ClientSize.Width - PcUgol.Width
        '-----------------------------------------
        'чередование Edit-Add-Delete в общем порт€дке
        '-----------------------------------------
        If IsEditButton Then
            BtEdit.Left = X
            BtEdit.Top = Y
            X += BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If
        If IsAddButton Then
            BtAdd.Left = X
            BtAdd.Top = Y
            X += BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If
        If IsDeleteButton Then
            BtDelete.Left = X
            BtDelete.Top = Y
            X += BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If
        BtClose.Left = Me.Width - BtClose.Width - 11
        BtClose.Top = Y

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = Me.ClientSize.Width - 10
        ' Continuing the example with Y = 274, the box is 264 high and the grid inside it is 254.
        BxGrid.Height = Y - BxGrid.Top - 5
        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        If IsGridFilled Then Grid1.ResizeColumns()
        Me.ResumeLayout(False)
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        ' A CurrentRowIndex of -1 means there is no current row, so no hook is called.
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Me.Cursor = Cursors.WaitCursor
        AddItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        DeleteItem()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The default True lets the base load go on to GridInit; an override returns False to stop
    ''' grid setup.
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
        ' Char code 13 is Enter, so pressing Enter in the grid calls EditItem, as a double-click
        ' does.
        If Asc(e.KeyChar) = 13 Then Call EditItem()
    End Sub

    Private Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Focus goes back to the grid each time the form is activated, so key presses reach
        ' Grid1_KeyPress.
        Grid1.Focus()
    End Sub
End Class
