' A base form for picking an item from a grid. Enter in the grid, a double-click or the Open
' button all lead to the overridable OpenItem, which is empty here. Resizing calls RePos, which
' pins the buttons to the bottom corners and the corner picture to the bottom-right, then
' stretches the grid box between nReservedSpaceOnTop and the buttons. Grid columns are resized
' only while IsGridFilled is true, and Form_Load resets it to False.
Imports System.Windows.Forms

Partial Public Class bsFormOpen
  Protected IsGridFilled As Boolean
  Protected nReservedSpaceOnTop As Integer = 0

#Region " --------- CONSTRUCTOR --------- "

  Public Sub New()
    MyBase.New()
    InitializeComponent
  End Sub

#End Region

#Region " --------- FORM INIT --------- "

  Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    If Main.IsNotDesign Then
      IsGridFilled = False
      PcUgol.Image = Main.IC.Ugol
      ' Only at run time, the start position is shifted on each axis by GetRandPos.
      Me.Left += GetRandPos()
      Me.Top += GetRandPos()
    End If
  End Sub

#End Region

#Region " --------- BUTTON CLICK --------- "

  Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
    Close()
  End Sub

  Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
    If e.KeyChar = Chr(13) Then OpenItem()
  End Sub

  Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
    ' Enter is caught here, before the base dialog-key handling, but only when the grid has focus
    ' and a current row; returning True stops further processing.
    If ActiveControl is Grid1 andAlso keyData = Keys.enter andAlso Grid1.CurrentRowIndex >= 0 then
      OpenItem()
      Return True
    End If
    Return MyBase.ProcessDialogKey(keyData)
  End Function
  Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
    If Grid1.CurrentRowIndex = -1 Then Exit Sub
    OpenItem()
  End Sub

  Private Sub BtOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOpen.Click
    If Grid1.CurrentRowIndex = -1 Then Exit Sub
    Call OpenItem
  End Sub

  Public Overridable Sub OpenItem()
  End Sub

#End Region

#Region " --------- REPOSITION --------- "

  Private Sub bsForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    RePos
  End Sub

  Public Overrides Sub RePos()
    SuspendLayout()
    ' The buttons sit 3 px above the client bottom; for example, a height of 400 with a 23 px
    ' button gives a top of 374.
    Dim nTopOfButton As Integer = ClientSize.Height - BtClose.Height - 3
    Const nLeftOfButton As Integer = 5

    PcUgol.Top = clientSize.Height - PcUgol.Height
    PcUgol.Left = ClientSize.Width - PcUgol.Width

    BtOpen.Left = nLeftOfButton
    BtOpen.Top = nTopOfButton
    BtClose.Left = ClientSize.Width - BtClose.Width - nLeftOfButton
    BtClose.Top = nTopOfButton

    BxGrid.Left = nLeftOfButton
    ' With the default nReservedSpaceOnTop of 0, the box starts at -5.
    BxGrid.Top = nReservedSpaceOnTop - nLeftOfButton

    BxGrid.Width = ClientSize.Width - nLeftOfButton * 2
    ' Continuing the example, 400-23-11-0 gives 366, so the box spans -5 to 361 and leaves 13 px
    ' above the buttons at 374.
    BxGrid.Height = ClientSize.Height - BtClose.Height - 11 - nReservedSpaceOnTop

    Grid1.Left = 10
    Grid1.Top = 10
    ' The grid is inset 10 px, so its right edge lands at BxGrid.Width.
    Grid1.Width = BxGrid.Width - 10
    Grid1.Height = BxGrid.Height - 10
    If IsGridFilled Then Grid1.ResizeColumns()
    ' Passing False resumes layout without forcing an immediate layout pass.
    ResumeLayout(False)
  End Sub
#End Region

#Region " --------- GRID --------- "

  Protected Overridable Function LoadData() As Boolean
    Return True
  End Function

  Protected Overridable Sub GridInit()
  End Sub
#End Region

    Private Sub bsForm_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated
        ' On each activation the focus moves to the grid, so the Enter and double-click handlers
        ' apply to it.
        Grid1.Focus
    End Sub
End Class
