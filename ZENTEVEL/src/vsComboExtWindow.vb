' Drop-down window for a vsCombo: a topmost tool window that paints a two-column grid of code and
' name rows from the parent's data, moves the selection by mouse, wheel and keys, and can open a
' find bar to search the rows. Nearly all state lives on MyParent (SelectedIndex, TopIndex,
' ItemsCount, the flags and the find text), which this form reads and writes, calling SelectRow
' after each move and Invalidate to repaint. Init builds its layout from the column set by
' SetColumn1, so SetColumn1 must come before Init. The window closes through CloseOk, CloseAddItem
' or CloseCancel, which report the outcome through the parent's IsExtWindowSelected flags.
Imports System.ComponentModel


<DesignerCategory("code")>
Public Class vsComboExtWindow
    Inherits Form


    ''' <summary>
    ''' Owning combo that holds the item list, the selection, the scroll position and the behaviour
    ''' flags this window reads and updates.
    ''' </summary>
    Public MyParent As vsCombo

    ''' <summary>
    ''' Set while the find box has focus, so Space can be typed there instead of closing the window.
    ''' </summary>
    Private IsTxFindFocused As Boolean = False


    ''' <summary>
    ''' Window height with the find bar hidden; Height2 adds the parent's FindHeight for the shown
    ''' state.
    ''' </summary>
    Private Height1 As Integer
    Private Height2 As Integer


    Private MX As Integer
    Private MY As Integer
    Private mp2 As Integer = 0

    Private ParentFormControl As Form

    Private WithEvents VScrBar As VScrollBar
    Private WithEvents BtHd1 As BtZentevel
    Private WithEvents BtHd2 As BtZentevel
    Private WithEvents TxFind As TextBox
    Private WithEvents BtFindNext As bsBtFind
    Private WithEvents BtOk As bsBtOk

    Private TextFont1 As Font
    Private TextFont2 As Font


    ''' <summary>
    ''' Col1Left is fixed by SetColumn1; Col1DataLeft is where text starts, 3 px inside the column.
    ''' </summary>
    Private Col1Left As Integer
    Private Col1Width As Integer
    Private Col1Text As String
    Private Col1DataLeft As Integer


    Private Col2Left As Integer
    Private Col2Width As Integer
    Private Col2Text As String
    Private Col2DataLeft As Integer


    ''' <summary>
    ''' GridHeight spans DropDownRows rows below the header; painting and magnifier placement use
    ''' it.
    ''' </summary>
    Private GridTop As Integer
    Private GridHeight As Integer

    Private MagnifierTop As Integer
    Private MagnifierLeft As Integer


    ''' <summary>
    ''' Guards the three Close methods so only the first outcome is recorded; see CloseOk.
    ''' </summary>
    Private BeginCloseWindow As Boolean = False

    ''' <summary>
    ''' Whether closing moves focus past the combo to the next control; ProcessCmdKey clears it on
    ''' every key.
    ''' </summary>
    Private lSelectNextControl As Boolean


    ''' <summary>
    ''' Builds the child controls only; sizes and positions wait for Init. The find box and its
    ''' buttons start disabled until ShowFindControls enables them. Because TxFind is WithEvents,
    ''' assigning a non-empty remembered Text here already raises TextChanged and runs FindText(0)
    ''' on the parent's data.
    ''' </summary>
    Public Sub New(ByVal oMyParent As vsCombo, ByVal oParentForm As Form)
        Me.MyParent = oMyParent
        Me.ParentFormControl = oParentForm
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.TopLevel = True
        Me.TopMost = True
        Me.TabIndex = 0
        Me.TabStop = False
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)

        Me.VScrBar = New VScrollBar()
        Me.Controls.Add(Me.VScrBar)

        ' Header buttons are not tab stops, so Tab cycles only through the find box, Next and Ok
        ' (tab indices 10 to 12).
        Me.BtHd1 = New BtZentevel()
        Me.BtHd1.Top = 1
        Me.BtHd1.Height = Me.MyParent.HeaderHeight
        Me.BtHd1.TabIndex = 0
        Me.BtHd1.TabStop = False
        Me.Controls.Add(Me.BtHd1)

        Me.BtHd2 = New BtZentevel()
        Me.BtHd2.Top = 1
        Me.BtHd2.Height = Me.MyParent.HeaderHeight
        Me.BtHd2.TabIndex = 0
        Me.BtHd2.TabStop = False
        Me.Controls.Add(Me.BtHd2)

        Me.TxFind = New TextBox()
        Me.TxFind.Text = Me.MyParent.FindText
        Me.TxFind.TabIndex = 10
        Me.TxFind.TabStop = True
        Me.TxFind.Enabled = False
        Me.Controls.Add(Me.TxFind)

        Me.BtFindNext = New bsBtFind()
        Me.BtFindNext.Text = "&Next"
        Me.BtFindNext.TabIndex = 11
        Me.BtFindNext.TabStop = True
        Me.BtFindNext.Enabled = False
        Me.Controls.Add(Me.BtFindNext)

        Me.BtOk = New bsBtOk()
        Me.BtOk.Text = "&Ok"
        Me.BtOk.TabIndex = 12
        Me.BtOk.TabStop = True
        Me.BtOk.Enabled = False
        Me.Controls.Add(Me.BtOk)

    End Sub



    Public Sub SetPosition(ByVal nLeft As Integer, ByVal nTop As Integer)
        Me.Left = nLeft
        Me.Top = nTop
    End Sub


    ''' <summary>
    ''' The window opens at Height1, so the find bar, placed below the grid, lies outside the
    ''' visible area until ShowFindControls grows the form.
    ''' </summary>
    Public Sub Init()
        Me.TextFont1 = Main.FN.FnCombo
        Me.TextFont2 = Main.FN.FnComboBold

        Me.Height1 = Me.MyParent.DropDownHeight
        Me.Height2 = Me.Height1 + Me.MyParent.FindHeight
        Me.Width = Me.MyParent.DropDownWidth
        Me.Height = Me.Height1

        Me.Col1DataLeft = Me.Col1Left + 3

        ' Col2DataLeft is taken from the +1 value, then Col2Left is recomputed without it.
        ' Example: Col1Left 1 and Col1Width 80 give Col2DataLeft 85 and Col2Left 81.
        Me.Col2Left = Me.Col1Left + Me.Col1Width + 1
        Me.Col2DataLeft = Me.Col2Left + 3
        Me.Col2Left = Me.Col1Left + Me.Col1Width
        ' The second column fills the rest of the width, replacing any width passed to SetColumn2.
        Me.Col2Width = Me.Width - Me.Col1Width - Me.VScrBar.Width - 3

        Me.GridTop = Me.MyParent.HeaderHeight
        Me.GridHeight = Me.MyParent.RowHeight * Me.MyParent.DropDownRows

        ' FindTop is stored on the parent; the find bar controls below are placed relative to it.
        Me.MyParent.FindTop = Me.Height1 - 2
        ' The magnifier icon sits in the bottom-right corner of the grid, just left of the scroll
        ' bar; OnClick hit-tests the same corner.
        Me.MagnifierTop = Me.MyParent.HeaderHeight + GridHeight - 14
        Me.MagnifierLeft = Me.Width - VScrBar.Width - 19

        Me.BtHd1.Left = Me.Col1Left
        Me.BtHd1.Width = Me.Col1Width
        Me.BtHd1.Text = Me.Col1Text

        Me.BtHd2.Left = Me.Col2Left
        Me.BtHd2.Width = Me.Col2Width
        Me.BtHd2.Text = Me.Col2Text

        ' With Maximum ItemsCount-1 and LargeChange DropDownRows, WinForms lets the user scroll
        ' Value only up to ItemsCount-DropDownRows; for example, 50 items and 10 rows give 40,
        ' which matches the End key's TopIndex. A stored value that is out of range is ignored,
        ' and Value stays at Minimum.
        Me.VScrBar.Minimum = 0
        Me.VScrBar.LargeChange = Me.MyParent.DropDownRows
        Me.VScrBar.Maximum = Me.MyParent.ItemsCount - 1
        If (Me.MyParent.VScrBarValue >= Me.VScrBar.Minimum And Me.MyParent.VScrBarValue <= Me.VScrBar.Maximum) Then
            Me.VScrBar.Value = Me.MyParent.VScrBarValue
        End If
        Me.VScrBar.Left = Me.Width - VScrBar.Width - 2
        Me.VScrBar.Top = 0
        Me.VScrBar.Height = Me.Height - 2

        ' These first placements of BtFindNext are replaced below once BtOk has been positioned.
        Me.BtFindNext.Height = Me.MyParent.FindHeight - 2
        Me.BtFindNext.Width = 70
        Me.BtFindNext.Top = Me.MyParent.FindTop + 1

        Me.BtFindNext.Left = 100

        Me.BtOk.Height = Me.MyParent.FindHeight - 2
        Me.BtOk.Width = 70
        Me.BtOk.Top = Me.MyParent.FindTop + 1
        ' Ok is right-aligned 4 px left of the scroll bar and Next sits 5 px to its left; the find
        ' box runs from x 30 to 5 px short of Next, leaving room for the painted Find label.
        Me.BtOk.Left = Me.Width - VScrBar.Width - 4 - Me.BtOk.Width

        Me.BtFindNext.Height = Me.BtOk.Height
        Me.BtFindNext.Width = 70
        Me.BtFindNext.Top = Me.BtOk.Top
        Me.BtFindNext.Left = Me.BtOk.Left - Me.BtFindNext.Width - 5


        Me.TxFind.Height = 22
        Me.TxFind.Width = Me.BtFindNext.Left - 35
        Me.TxFind.Top = Me.MyParent.FindTop + 3
        Me.TxFind.Left = 30
        Me.TxFind.MaxLength = 50
    End Sub

    ''' <summary>
    ''' Column 1 always starts at x 1; Init derives column 2 from this.
    ''' </summary>
    Public Sub SetColumn1(ByVal sText As String, ByVal nWidth As Integer)
        Me.Col1Left = 1
        Me.Col1Width = nWidth
        Me.Col1Text = sText
    End Sub

    Public Sub SetColumn2(ByVal sText As String, ByVal nWidth As Integer)
        Me.Col2Width = nWidth
        Me.Col2Text = sText
    End Sub

    ''' <summary>
    ''' Changes only the header text; the width still comes from Init.
    ''' </summary>
    Public Sub SetColumn2(ByVal sText As String)
        Me.Col2Text = sText
    End Sub


    ''' <summary>
    ''' Repaints the whole grid from parent state each time; every selection or scroll change calls
    ''' Invalidate to get here.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Dim gr As Graphics = e.Graphics
        gr.FillRectangle(SystemBrushes.ControlLightLight, e.ClipRectangle)

        Dim rowIndex As Integer
        Dim rowTop As Integer = Me.MyParent.HeaderHeight + 1
        ' The loop runs DropDownRows+1 times so each row has both a top and a bottom rule.
        For rowIndex = 0 To Me.MyParent.DropDownRows
            gr.DrawLine(SystemPens.GrayText, 1, rowTop, Me.VScrBar.Left - 2, rowTop)
            rowTop += Me.MyParent.RowHeight
        Next

        gr.DrawLine(SystemPens.GrayText, Col1Left - 1, Me.MyParent.HeaderHeight + 1, Col1Left - 1, Me.MyParent.HeaderHeight + GridHeight)
        gr.DrawLine(SystemPens.GrayText, Col2Left - 1, Me.MyParent.HeaderHeight + 1, Col2Left - 1, Me.MyParent.HeaderHeight + GridHeight)
        gr.DrawLine(SystemPens.GrayText, VScrBar.Left - 1, Me.MyParent.HeaderHeight + 1, VScrBar.Left - 1, Me.Height - 4)

        'DRAW DATA
        Dim TopColDraw As Integer = Me.MyParent.HeaderHeight + 1

        Dim i As Integer
        Dim j As Integer
        ' j is the virtual item index: screen rows are offset by TopIndex, and rows past
        ' ItemsCount are left blank.
        For i = 0 To Me.MyParent.DropDownRows - 1
            j = i + Me.MyParent.TopIndex
            If (j < Me.MyParent.ItemsCount) Then

                ' Virtual index to data: with both the empty row and the add row enabled, j 0 is
                ' the empty row, j 1 the add row and j 5 is ArData(3); with only the empty row, j
                ' 5 is ArData(4). The chosen row is stored in the parent's rwData.
                If Me.MyParent.AllowEmptyValue Then
                    If Me.MyParent.AllowAddItem Then
                        If j = 0 Then
                            Me.MyParent.rwData = Me.MyParent.rwDataEmpty
                        ElseIf j = 1 Then
                            Me.MyParent.rwData = Me.MyParent.rwDataAddItem
                        Else
                            Me.MyParent.rwData = CType(Me.MyParent.ArData(j - 2), AlRwUniData)
                        End If
                    Else
                        If j = 0 Then
                            Me.MyParent.rwData = Me.MyParent.rwDataEmpty
                        Else
                            Me.MyParent.rwData = CType(Me.MyParent.ArData(j - 1), AlRwUniData)
                        End If
                    End If
                Else
                    Me.MyParent.rwData = CType(Me.MyParent.ArData(j), AlRwUniData)
                End If

                ' The add-item row shows only its code, in bold blue, or white when selected.
                ' Other rows are bold red (coral when selected) when GetColor returns 1, and
                ' otherwise use the normal font in system colours.
                If Me.MyParent.rwData.IsAddItem Then
                    'Color is BLUE
                    If j = Me.MyParent.SelectedIndex Then
                        gr.FillRectangle(SystemBrushes.Highlight, 1, TopColDraw, Me.Width - Me.VScrBar.Width - 4, Me.MyParent.RowHeight)
                        Me._DrawCode(gr, Me.MyParent.rwData.Code, Me.TextFont2, Brushes.White, Me.Col1DataLeft, TopColDraw + 2)
                    Else
                        Me._DrawCode(gr, Me.MyParent.rwData.Code, Me.TextFont2, Brushes.Blue, Me.Col1DataLeft, TopColDraw + 2)
                    End If

                Else
                    If (Me.MyParent.GetColor(Me.MyParent.rwData) = 1) Then
                        'Color is RED
                        If j = Me.MyParent.SelectedIndex Then
                            gr.FillRectangle(SystemBrushes.Highlight, 1, TopColDraw, Me.Width - Me.VScrBar.Width - 4, Me.MyParent.RowHeight)
                            Me._DrawCode(gr, Me.MyParent.rwData.Code, Me.TextFont2, Brushes.Coral, Me.Col1DataLeft, TopColDraw + 2)
                            Me._DrawName(gr, Me.MyParent.rwData.Name, Me.TextFont2, Brushes.Coral, Me.Col2DataLeft, TopColDraw + 2)
                        Else
                            Me._DrawCode(gr, Me.MyParent.rwData.Code, Me.TextFont2, Brushes.Red, Me.Col1DataLeft, TopColDraw + 2)
                            Me._DrawName(gr, Me.MyParent.rwData.Name, Me.TextFont2, Brushes.Red, Me.Col2DataLeft, TopColDraw + 2)
                        End If
                    Else
                        'Color is BLACK
                        If j = Me.MyParent.SelectedIndex Then
                            gr.FillRectangle(SystemBrushes.Highlight, 1, TopColDraw, Me.Width - Me.VScrBar.Width - 4, Me.MyParent.RowHeight)
                            Me._DrawCode(gr, Me.MyParent.rwData.Code, Me.TextFont1, SystemBrushes.HighlightText, Me.Col1DataLeft, TopColDraw + 2)
                            Me._DrawName(gr, Me.MyParent.rwData.Name, Me.TextFont1, SystemBrushes.HighlightText, Me.Col2DataLeft, TopColDraw + 2)
                        Else
                            Me._DrawCode(gr, Me.MyParent.rwData.Code, Me.TextFont1, SystemBrushes.ControlText, Me.Col1DataLeft, TopColDraw + 2)
                            Me._DrawName(gr, Me.MyParent.rwData.Name, Me.TextFont1, SystemBrushes.ControlText, Me.Col2DataLeft, TopColDraw + 2)
                        End If
                    End If
                End If

            End If
            TopColDraw += Me.MyParent.RowHeight
        Next


        'DRAW MAGNIFIER
        If (Me.MyParent.ShowMagnifier) Then
            gr.DrawImage(Main.IC.BtSmFind_A, MagnifierLeft, MagnifierTop)
        End If

        'DRAW FIND CONTROLS
        If (Me.MyParent.FindControlsVisible) Then
            ' The Find label to the left of the find box is drawn only while the find bar is
            ' shown.
            gr.DrawString("Find:", Me.TextFont1, SystemBrushes.ControlText, 2, Me.Height - 22)
        End If
    End Sub
#Region "Draw name and code"

    Private Sub _DrawCode(ByVal gr As Graphics, ByVal sName As String, ByVal lFont As Font, ByVal lBrush As Brush, ByVal nX As Integer, ByVal nY As Integer)
        gr.DrawString(sName, lFont, lBrush, nX, nY)
    End Sub

    ''' <summary>
    ''' With AllowMultiLine, the name is wrapped to the column width less 10 px, and at most
    ''' MultiLineCount lines are drawn 11 px apart. Example: a name that wraps into 3 lines with
    ''' MultiLineCount 2 draws the first 2; an empty wrap list draws nothing.
    ''' </summary>
    Private Sub _DrawName(ByVal gr As Graphics, ByVal sName As String, ByVal lFont As Font, ByVal lBrush As Brush, ByVal nX As Integer, ByVal nY As Integer)

        If Me.MyParent.AllowMultiLine Then
            'Multi-Line
            Dim ArText As ArrayList = Main.GetArrayStringForPrint(sName, lFont, Me.Col2Width - 10)
            Dim n1 As Integer
            Dim n2 As Integer
            If (ArText.Count < Me.MyParent.MultiLineCount) Then
                n2 = ArText.Count - 1
            Else
                n2 = Me.MyParent.MultiLineCount - 1
            End If
            For n1 = 0 To n2
                gr.DrawString(CType(ArText(n1), String), lFont, lBrush, nX, nY)
                nY += 11
            Next

        Else
            'Single Line
            gr.DrawString(sName, lFont, lBrush, nX, nY)
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Cancelling when the window loses activation makes a click elsewhere dismiss the drop-down.
    ''' The low word of WM_ACTIVATE's wParam is the activation state, where 0 means inactive.
    ''' WM_NCACTIVATE with wParam 0 also cancels, and that message is not passed to the base
    ''' handler.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_ACTIVATE As Integer = 6
        Dim wmAct As Integer
        Select Case m.Msg
            Case WM_ACTIVATE
                wmAct = m.WParam.ToInt32() And 65535
                If (wmAct = 0) Then
                    Me.CloseCancel()
                End If
                MyBase.WndProc(m)
            Case 134 'WM_NCACTIVATE
                If (m.WParam.ToInt32() = 0) Then
                    CloseCancel()
                End If
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub


    ''' <summary>
    ''' Compares the screen cursor position with the form's screen Left and Top. Rest1 and Rest2 are
    ''' the cursor's distances above and to the left of the corner reserved for the magnifier. A
    ''' negative Rest1 means the click fell in the find bar and is ignored. A hit inside the 15 by
    ''' 14 zone toggles the find bar instead of selecting a row.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        Dim x As Integer = MousePosition.X
        Dim y As Integer = MousePosition.Y

        Dim numrow As Integer
        Dim numItem As Integer

        Dim Rest1 As Integer
        Dim Rest2 As Integer


        If (Me.MyParent.ShowMagnifier) Then

            If (Me.MyParent.FindControlsVisible) Then
                Rest1 = Me.Height + Me.Top - y - 30
            Else
                Rest1 = Me.Height + Me.Top - y - 4
            End If
            Rest2 = Me.Width + Me.Left - x - 21

            If (Rest1 < 0) Then
                Exit Sub
            End If
            If ((Rest1 < 15) And (Rest2 < 14)) Then
                If (Me.MyParent.FindControlsVisible) Then
                    Me.MyParent.FindControlsVisible = False
                    Me.HideFindControls()
                Else
                    Me.MyParent.FindControlsVisible = True
                    Me.ShowFindControls()
                    Me.TxFind.Focus()
                End If
                Exit Sub
            End If
        End If

        ' Row from the vertical offset below the header, by integer division. Example: Top 100,
        ' header 20, RowHeight 18 and cursor y 160 give (160-100-20-2)\18 = 2, so item TopIndex+2
        ' is selected.
        numrow = ((y - Me.Top - Me.BtHd1.Height - 2) \ Me.MyParent.RowHeight)
        numItem = Me.MyParent.TopIndex + numrow

        Me.MyParent.SelectRow(numItem)
        Me.Invalidate()


    End Sub


    ''' <summary>
    ''' Each wheel event moves the selection up to four rows in the direction of Delta's sign,
    ''' whatever its size, and stops at the first or last item. TopIndex scrolls by one only when
    ''' the selection is on the edge row of the view, which keeps the selection visible.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)

        Dim i As Integer
        Dim pos As Integer
        For i = 0 To 3
            pos = Me.MyParent.SelectedIndex - Me.MyParent.TopIndex
            If (e.Delta > 0) Then
                'Move up row
                If (Me.MyParent.SelectedIndex > 0) Then
                    Me.MyParent.SelectedIndex = Me.MyParent.SelectedIndex - 1
                    If (pos <= 0) Then
                        Me.MyParent.TopIndex = Me.MyParent.TopIndex - 1
                        Me.VScrBar.Value = Me.MyParent.TopIndex
                    End If
                    Me.MyParent.SelectRow(Me.MyParent.SelectedIndex)
                    Me.Invalidate()
                End If
            Else
                'Move down row
                If (Me.MyParent.SelectedIndex < (Me.MyParent.ItemsCount - 1)) Then
                    Me.MyParent.SelectedIndex = Me.MyParent.SelectedIndex + 1
                    If (pos >= (Me.MyParent.DropDownRows - 1)) Then
                        Me.MyParent.TopIndex = Me.MyParent.TopIndex + 1
                        Me.VScrBar.Value = Me.MyParent.TopIndex
                    End If
                    Me.MyParent.SelectRow(Me.MyParent.SelectedIndex)
                    Me.Invalidate()
                End If
            End If
        Next

    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)

        ' On the add-item row, CloseAddItem runs first and sets BeginCloseWindow, so the CloseOk
        ' after it returns at once and the parent sees the add result.
        If Me.MyParent.AllowEmptyValue AndAlso Me.MyParent.AllowAddItem AndAlso Me.MyParent.SelectedIndex = 1 Then
            Me.lSelectNextControl = True
            Me.CloseAddItem()
            Me.CloseOk()
            Exit Sub
        End If

        Me.lSelectNextControl = True
        Me.CloseOk()
    End Sub


    ''' <summary>
    ''' Shrinks the form to Height1 and disables the find controls, so they cannot take focus while
    ''' they are out of view.
    ''' </summary>
    Private Sub HideFindControls()
        Me.Height = Me.Height1
        Me.VScrBar.Height = Me.Height - 2

        Me.TxFind.Enabled = False
        Me.BtFindNext.Enabled = False
        Me.BtOk.Enabled = False

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Grows the form to Height2 so the find bar becomes visible, and enables its controls.
    ''' </summary>
    Private Sub ShowFindControls()
        Me.Height = Me.Height2
        Me.VScrBar.Height = Me.Height - 2

        Me.TxFind.Enabled = True
        Me.BtFindNext.Enabled = True
        Me.BtOk.Enabled = True

        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Every key first clears lSelectNextControl; only Enter and Tab set it, so other ways of
    ''' closing leave focus on the combo. Each case still passes the key on to the base handler.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean

        lSelectNextControl = False

        Select Case keyData
            Case Keys.Control Or Keys.F
                If (Me.MyParent.ShowMagnifier) Then
                    If (Not Me.MyParent.FindControlsVisible) Then
                        Me.MyParent.FindControlsVisible = True
                        Me.ShowFindControls()
                        Me.TxFind.Focus()
                    End If
                End If

            Case Keys.Enter
                ' Enter on the add-item row closes with the add result rather than Ok.
                If Me.MyParent.AllowEmptyValue AndAlso Me.MyParent.AllowAddItem AndAlso Me.MyParent.SelectedIndex = 1 Then
                    lSelectNextControl = True
                    Me.CloseAddItem()
                    Return MyBase.ProcessCmdKey(msg, keyData)
                End If

                lSelectNextControl = True
                Me.CloseOk()

            Case Keys.Space
                ' Space accepts only when the find box is not focused, so spaces can be typed in a
                ' search.
                If (Not Me.IsTxFindFocused) Then
                    Me.CloseOk()
                End If

            Case Keys.Tab
                ' Tab closes only while the find bar is hidden; otherwise it moves between the
                ' find controls.
                If (Not Me.MyParent.FindControlsVisible) Then
                    lSelectNextControl = True
                    Me.CloseOk()
                End If

            Case Keys.Escape
                Me.CloseCancel()

        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function


    ''' <summary>
    ''' Navigation keys update SelectedIndex and TopIndex on the parent, sync the scroll bar, call
    ''' SelectRow and repaint, then return False without calling the base handler; other keys go to
    ''' the base.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        Dim pos As Integer = Me.MyParent.SelectedIndex - Me.MyParent.TopIndex
        Select Case keyData
            Case Keys.Down
                'Move down row
                If (Me.MyParent.SelectedIndex < (Me.MyParent.ItemsCount - 1)) Then
                    Me.MyParent.SelectedIndex = Me.MyParent.SelectedIndex + 1
                    If (pos >= (Me.MyParent.DropDownRows - 1)) Then
                        Me.MyParent.TopIndex = Me.MyParent.TopIndex + 1
                        Me.VScrBar.Value = Me.MyParent.TopIndex
                    End If
                    Me.MyParent.SelectRow(Me.MyParent.SelectedIndex)
                    Me.Invalidate()
                    Return False
                End If
                Return False

            Case Keys.Up
                'Move up row
                If (Me.MyParent.SelectedIndex > 0) Then
                    Me.MyParent.SelectedIndex = Me.MyParent.SelectedIndex - 1
                    If (pos <= 0) Then
                        Me.MyParent.TopIndex = Me.MyParent.TopIndex - 1
                        Me.VScrBar.Value = Me.MyParent.TopIndex
                    End If
                    Me.MyParent.SelectRow(Me.MyParent.SelectedIndex)
                    Me.Invalidate()
                    Return False
                End If
                Return False

            Case Keys.Home
                Me.MyParent.SelectedIndex = 0
                Me.MyParent.TopIndex = 0
                Me.VScrBar.Value = 0
                Me.MyParent.SelectRow(Me.MyParent.SelectedIndex)
                Me.Invalidate()
                Return False

            Case Keys.End
                Me.MyParent.SelectedIndex = Me.MyParent.ItemsCount - 1
                ' Scrolls so the last item shows on the bottom row. Example: 50 items and 10 rows
                ' give TopIndex 40; with fewer items than rows, it clamps to 0.
                Me.MyParent.TopIndex = Me.MyParent.ItemsCount - Me.MyParent.DropDownRows
                If (Me.MyParent.TopIndex < 0) Then Me.MyParent.TopIndex = 0
                Me.VScrBar.Value = Me.MyParent.TopIndex
                Me.MyParent.SelectRow(Me.MyParent.SelectedIndex)
                Me.Invalidate()
                Return False

            Case Keys.PageUp
                ' If the selection is already on the top visible row, both the selection and the
                ' view move back a full page; otherwise the selection jumps to the top visible
                ' row. Example: 10 rows, TopIndex 20 and selection 20 give selection 10 and
                ' TopIndex 10; selection 25 gives 20. Reaching index 0 resets TopIndex to 0.
                If (pos = 0) Then
                    Me.MyParent.SelectedIndex = Me.MyParent.SelectedIndex - Me.MyParent.DropDownRows
                    Me.MyParent.TopIndex = Me.MyParent.TopIndex - Me.MyParent.DropDownRows
                Else
                    Me.MyParent.SelectedIndex = Me.MyParent.TopIndex
                End If
                If (Me.MyParent.SelectedIndex < 0) Then Me.MyParent.SelectedIndex = 0
                If (Me.MyParent.SelectedIndex = 0) Then Me.MyParent.TopIndex = 0
                Me.VScrBar.Value = Me.MyParent.TopIndex
                Me.MyParent.SelectRow(Me.MyParent.SelectedIndex)
                Me.Invalidate()
                Return False

            Case Keys.PageDown
                ' Mirror of PageUp using the bottom visible row. Once the selection is clamped to
                ' the last item, TopIndex becomes ItemsCount-DropDownRows (not below 0), so the
                ' last item shows on the bottom row.
                If (pos = (Me.MyParent.DropDownRows - 1)) Then
                    Me.MyParent.SelectedIndex = Me.MyParent.SelectedIndex + Me.MyParent.DropDownRows
                    Me.MyParent.TopIndex = Me.MyParent.TopIndex + Me.MyParent.DropDownRows
                Else
                    Me.MyParent.SelectedIndex = Me.MyParent.TopIndex + Me.MyParent.DropDownRows - 1
                End If
                If (Me.MyParent.SelectedIndex > (Me.MyParent.ItemsCount - 1)) Then Me.MyParent.SelectedIndex = Me.MyParent.ItemsCount - 1
                If (Me.MyParent.SelectedIndex = (Me.MyParent.ItemsCount - 1)) Then Me.MyParent.TopIndex = Me.MyParent.ItemsCount - Me.MyParent.DropDownRows
                If (Me.MyParent.TopIndex < 0) Then Me.MyParent.TopIndex = 0
                Me.VScrBar.Value = Me.MyParent.TopIndex
                Me.MyParent.SelectRow(Me.MyParent.SelectedIndex)
                Me.Invalidate()
                Return False

        End Select
        Return MyBase.ProcessDialogKey(keyData)
    End Function


    Private Sub TxFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxFind.TextChanged
        ' Each edit searches again from the first data row.
        Me.FindText(0)
    End Sub

    Private Sub TxFind_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxFind.GotFocus
        Me.IsTxFindFocused = True
    End Sub

    Private Sub TxFind_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxFind.LostFocus
        Me.IsTxFindFocused = False
    End Sub

    Private Sub VScrBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrBar.ValueChanged

        ' Setting Value from the key and wheel handlers also lands here, so TopIndex and the
        ' scroll bar stay in step.
        Me.MyParent.TopIndex = Me.VScrBar.Value
        Me.Invalidate()

    End Sub

    Private Sub BtOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOk.Click
        Me.CloseOk()
    End Sub

    Private Sub BtFindNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtFindNext.Click
        ' Converts SelectedIndex to a data index by removing the empty and add rows, then starts
        ' one past it. Example: with both rows enabled and SelectedIndex 5 (ArData(3)), the search
        ' starts at ArData(4). With no later match, it wraps to the start.
        Dim nNext As Integer = Me.MyParent.SelectedIndex + 1
        If Me.MyParent.AllowEmptyValue And Me.MyParent.AllowAddItem Then
            nNext -= 2
        ElseIf Me.MyParent.AllowEmptyValue Or Me.MyParent.AllowAddItem Then
            nNext -= 1
        End If
        If nNext < 0 Then nNext = 0
        If Me.FindText(nNext) Then Return
        Me.FindText(0)
    End Sub

    Private Sub vsComboExtWindow_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' Saves the search text on the parent so the next window's constructor can restore it.
        Me.MyParent.FindText = Me.TxFind.Text
    End Sub


    ' Add new Item
    Private Sub CloseAddItem()
        ' Same guard as CloseOk; this path also sets IsExtWindowSelectedAdd.
        If Me.BeginCloseWindow Then Exit Sub

        Me.BeginCloseWindow = True
        Me.MyParent.IsExtWindowSelectedOk = False
        Me.MyParent.IsExtWindowSelectedAdd = True
        Me.MyParent.IsExtWindowSelectedCancel = False
        Me.Visible = False
        Me.Close()

        If Me.lSelectNextControl Then
            Me.MyParent.Focus()
            Me.MyParent.GotoNextControl()
        Else
            Me.MyParent.Focus()
        End If

    End Sub

    Private Sub CloseOk()
        If Me.BeginCloseWindow Then Exit Sub

        ' Hiding and closing deactivate the window, which reaches CloseCancel through WndProc;
        ' setting the flag first makes that call return, so the Ok result stands. Focus then
        ' returns to the combo and, when lSelectNextControl is set, moves on to the next control.
        ' IsExtWindowSelectedAdd is left unchanged here.
        Me.BeginCloseWindow = True
        Me.MyParent.IsExtWindowSelectedOk = True
        Me.MyParent.IsExtWindowSelectedCancel = False
        Me.Visible = False
        Me.Close()

        If Me.lSelectNextControl Then
            Me.MyParent.Focus()
            Me.MyParent.GotoNextControl()
        Else
            Me.MyParent.Focus()
        End If

    End Sub

    Private Sub CloseCancel()
        If Me.BeginCloseWindow Then Exit Sub

        Me.BeginCloseWindow = True
        Me.MyParent.IsExtWindowSelectedOk = False
        Me.MyParent.IsExtWindowSelectedCancel = True
        ' Unlike the other closes, cancel calls RestoreOldValues on the parent and never moves on
        ' to the next control.
        Me.MyParent.RestoreOldValues()
        Me.Visible = False
        Me.Close()
        Me.MyParent.Focus()
    End Sub

    ''' <summary>
    ''' Search terms are the trimmed, upper-cased find text split by Main.GetArrayStringForFind. A
    ''' row matches when every term occurs in its upper-cased Code or Name. If the term list is
    ''' empty, IsFinded stays False and nothing is selected. Rows are scanned from nStartIndex in
    ''' ArData order, and rIndex keeps the first match after Exit For.
    ''' </summary>
    Private Function FindText(ByVal nStartIndex As Integer) As Boolean
        Dim sTextForSearch As String = Me.TxFind.Text.Trim().ToUpper()
        Dim arTextForSearch As ArrayList = Main.GetArrayStringForFind(sTextForSearch)



        Dim rwDataItem As AlRwUniData
        Dim rIndex As Integer
        Dim IsFinded As Boolean = False
        Dim sSearchWord As String


        Dim tIndex As Integer
        For rIndex = nStartIndex To Me.MyParent.ArData.Count - 1
            rwDataItem = CType(Me.MyParent.ArData(rIndex), AlRwUniData)
            For tIndex = 0 To arTextForSearch.Count - 1
                sSearchWord = CType(arTextForSearch(tIndex), String)
                If ((rwDataItem.Code.ToUpper.IndexOf(sSearchWord) > -1) Or (rwDataItem.Name.ToUpper.IndexOf(sSearchWord) > -1)) Then
                    IsFinded = True
                Else
                    IsFinded = False
                    Exit For
                End If
            Next
            If IsFinded Then Exit For
        Next

        If IsFinded Then

            ' Maps the data index back to a virtual index by adding the empty and add rows, then
            ' scrolls so that the match is the top visible row.
            If Me.MyParent.AllowEmptyValue And Me.MyParent.AllowAddItem Then
                Me.MyParent.SelectedIndex = rIndex + 2
            ElseIf Me.MyParent.AllowEmptyValue Or Me.MyParent.AllowAddItem Then
                Me.MyParent.SelectedIndex = rIndex + 1
            Else
                Me.MyParent.SelectedIndex = rIndex
            End If
            Me.MyParent.TopIndex = Me.MyParent.SelectedIndex
            Me.MyParent.SelectRow(Me.MyParent.SelectedIndex)
            Me.Invalidate()
            Return True
        End If

        Return False
    End Function

End Class


Public Class vsTodoList


End Class
