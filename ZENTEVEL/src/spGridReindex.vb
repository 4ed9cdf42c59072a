' Extends the Windows Forms DataGrid into a browse grid that keeps a single table style,
' highlights whole rows and jumps to a row when the user types the start of a value in the sorted
' column. Columns are added directly through the Add*Column methods or in bulk from a bsBrowseInfo
' list. The four column classes expose MinWidth, MaxWidth and Visible through iBsGridColumn, and
' ResizeColumns uses these to spread the available width between those bounds. Navigation keys are
' routed through GoTo, which clamps the target row and hands it to SelectRow, which remembers the
' highlighted row in prevSelectedRow. Typed characters build up in searchtext, which restarts
' after three seconds without a key and is cleared whenever GoTo moves the cursor.
Option Strict On

Imports System.ComponentModel

''' <summary>
''' The DesignerCategory("code") attribute makes Visual Studio open this file in the code editor
''' instead of a designer surface.
''' </summary>
<DesignerCategory("code")> Public Class spGridReindex
    Inherits System.Windows.Forms.DataGrid

    ''' <summary>
    ''' Prefix typed so far for incremental search; ProcessDialogChar extends or shortens it, and
    ''' GoTo clears it.
    ''' </summary>
    Dim searchtext As String = ""
    ''' <summary>
    ''' Time of the last character seen by ProcessDialogChar; a gap of more than 3000 ms before the
    ''' next one starts a new prefix.
    ''' </summary>
    Dim searchtime As DateTime = Now
    ''' <summary>
    ''' Reentrancy guard for the CurrentCellChanged handler, because SelectRow sets CurrentRowIndex,
    ''' which can raise that event again while the handler is still running.
    ''' </summary>
    Dim bIsProcessingCell As Boolean
    ''' <summary>
    ''' Row that SelectRow last highlighted, or -1 before the first selection; SelectRow unselects
    ''' it before highlighting the next row.
    ''' </summary>
    Private prevSelectedRow As Integer = -1
    ''' <summary>
    ''' Set by OnKeyDown while Alt is down, so that ProcessDialogChar passes the next character to
    ''' the base class instead of searching.
    ''' </summary>
    Private PressedAlt As Boolean
    ''' <summary>
    ''' Only read, in ResizeColumns; its initial True makes that method take the vertical scroll bar
    ''' width into account whenever VertScrollBar exists.
    ''' </summary>
    Private IsVertScrollBarVisible As Boolean = True

    ''' <summary>
    ''' Makes the grid read-only and gives it exactly one table style without row headers; every
    ''' other member reads TableStyles(0), so that style must exist before any column is added.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.ReadOnly = True

        Dim oTableStyle As New DataGridTableStyle
        oTableStyle.RowHeadersVisible = False
        TableStyles.Add(oTableStyle)
    End Sub

    ''' <summary>
    ''' Clears the search state and detaches the data source when the grid is disposed.
    ''' </summary>
    Private Sub bsDataGrid_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        searchtext = Nothing
        searchtime = Nothing
        DataSource = Nothing
        Dim oTableStyle As DataGridTableStyle = TableStyles.Item(0)
    End Sub

    ''' <summary>
    ''' Brings lnRow into view by passing a scroll value directly to the grid's vertical scroll
    ''' handler. Rows inside the first VisibleRowCount - 2 are left alone, except row 0. Example:
    ''' with 12 visible rows and lnRow 25, the window holds 10 rows and the value 15 is passed.
    ''' Nothing happens without a data source.
    ''' </summary>
    Public Sub ScrollToRow(ByVal lnRow As Integer)
        Dim lnWindowRows As Integer = VisibleRowCount - 2
        If Not DataSource Is Nothing Then
            If lnRow > lnWindowRows Then
                GridVScrolled(Me, New System.Windows.Forms.ScrollEventArgs(ScrollEventType.LargeIncrement, lnRow - lnWindowRows))
            End If
            If lnRow = 0 Then
                GridVScrolled(Me, New System.Windows.Forms.ScrollEventArgs(ScrollEventType.LargeIncrement, lnRow))
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the new current cell belongs to a read-only column, SelectRow highlights the whole row,
    ''' so clicking such a cell acts as picking the row.
    ''' </summary>
    Private Sub Grid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CurrentCellChanged
        If Not bIsProcessingCell Then
            bIsProcessingCell = True
            If IsCellReadOnly(CurrentCell) Then
                SelectRow(CurrentCell.RowNumber)
            End If
            bIsProcessingCell = False
        End If
    End Sub

    ''' <summary>
    ''' Hit-tests a client point; a point that is not over a data cell, such as a header or the
    ''' empty area, counts as not read-only.
    ''' </summary>
    Private Function IsCellReadOnly(ByVal x As Integer, ByVal y As Integer) As Boolean
        Dim info As HitTestInfo
        info = HitTest(x, y)
        If info.Type = HitTestType.Cell Then
            Return TableStyles(0).GridColumnStyles(info.Column).ReadOnly
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the ReadOnly flag of the column style at the cell's column index in the single table
    ''' style.
    ''' </summary>
    Private Function IsCellReadOnly(ByVal cell As DataGridCell) As Boolean
        Return TableStyles(0).GridColumnStyles(cell.ColumnNumber).ReadOnly
    End Function

    ''' <summary>
    ''' A click on the cell that is already current is not passed to the base grid; clicks anywhere
    ''' else go through unchanged.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim info As HitTestInfo = HitTest(e.X, e.Y)
        If info.Type = HitTestType.Cell Then
            If CurrentCell.ColumnNumber = info.Column And CurrentCell.RowNumber = info.Row Then
                Return
            End If
        End If

        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>
    ''' Appends every column of bi to the table style in list order, using DataGridColumn to get the
    ''' column style. Widths are used exactly as stored in bi. bi must already hold at least one
    ''' column, because ColumnCount reads the length of its array.
    ''' </summary>
    Public Sub InitializeColumns(ByRef bi As bsBrowseInfo)
        Dim otStyle As DataGridTableStyle = TableStyles.Item(0)
        Dim i As Integer
        For i = 0 To bi.ColumnCount - 1
            otStyle.GridColumnStyles.Add(bi(i).DataGridColumn)
        Next i
    End Sub

    ''' <summary>
    ''' Appends a ready-made column style to the single table style.
    ''' </summary>
    Public Overridable Sub AddColumn(ByRef oColumnStyle As DataGridColumnStyle)
        Dim otStyle As DataGridTableStyle = TableStyles.Item(0)
        otStyle.GridColumnStyles.Add(oColumnStyle)
        otStyle.Dispose()
        otStyle = Nothing
    End Sub

    ''' <summary>
    ''' Read-only text column with a fixed width, since the minimum and maximum width are both
    ''' nWidth.
    ''' </summary>
    Public Overridable Sub AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal nWidth As Integer)
        AddTextColumn(cField, cCaption, nWidth, nWidth, True)
    End Sub

    ''' <summary>
    ''' Read-only text column that ResizeColumns may widen from nMinWidth up to nMaxWidth.
    ''' </summary>
    Public Overridable Sub AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal nMinWidth As Integer, ByVal nMaxWidth As Integer)
        AddTextColumn(cField, cCaption, nMinWidth, nMaxWidth, True)
    End Sub

    ''' <summary>
    ''' Builds a bsTextColumn. Both widths are passed through Main.GetScrWidth first, and the column
    ''' starts at its minimum width so that ResizeColumns can widen it later.
    ''' </summary>
    Public Overridable Sub AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)
        Dim col As bsTextColumn
        Dim otStyle As DataGridTableStyle
        col = New bsTextColumn
        otStyle = TableStyles.Item(0)

        minwidth = Main.GetScrWidth(minwidth)
        maxwidth = Main.GetScrWidth(maxwidth)

        col.MappingName = cField
        ' Goes through bsTextColumn's own HeaderText setter, which keeps the caption so that
        ' Visible can restore it.
        col.HeaderText = cCaption
        col.Width = minwidth
        col.MaxWidth = maxwidth
        col.MinWidth = minwidth

        ' IsCellReadOnly and bsTextColumn.Edit both read this flag later.
        col.ReadOnly = lReadOnly

        otStyle.GridColumnStyles.Add(col)
        col.Dispose()
        col = Nothing
        otStyle.Dispose()
        otStyle = Nothing
    End Sub

    ''' <summary>
    ''' Bool column with a single fixed width.
    ''' </summary>
    Public Overridable Sub AddBoolColumn(ByVal cField As String, ByVal cCaption As String, ByVal width As Integer, ByVal lReadOnly As Boolean)
        AddBoolColumn(cField, cCaption, width, width, lReadOnly)
    End Sub

    ''' <summary>
    ''' Built like AddTextColumn, but centred and with AllowNull off, so the check box switches only
    ''' between checked and unchecked.
    ''' </summary>
    Public Overridable Sub AddBoolColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)
        Dim col As bsBoolColumn
        Dim otStyle As DataGridTableStyle
        col = New bsBoolColumn
        otStyle = TableStyles.Item(0)
        minwidth = Main.GetScrWidth(minwidth)
        maxwidth = Main.GetScrWidth(maxwidth)
        col.MappingName = cField
        col.HeaderText = cCaption
        col.Width = minwidth
        col.MaxWidth = maxwidth
        col.MinWidth = minwidth
        col.ReadOnly = lReadOnly
        col.Alignment = HorizontalAlignment.Center
        col.AllowNull = False

        otStyle.GridColumnStyles.Add(col)
        col.Dispose()
        col = Nothing
        otStyle.Dispose()
        otStyle = Nothing
    End Sub

    ''' <summary>
    ''' Adds a date column that is edited through the DateTimePicker hosted by bsTimePickerColumn.
    ''' </summary>
    Public Overridable Sub AddTimePickerColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)
        Dim col As bsTimePickerColumn
        Dim otStyle As DataGridTableStyle
        col = New bsTimePickerColumn
        otStyle = TableStyles.Item(0)

        minwidth = Main.GetScrWidth(minwidth)
        maxwidth = Main.GetScrWidth(maxwidth)

        col.MappingName = cField
        col.HeaderText = cCaption
        col.Width = minwidth
        col.MaxWidth = maxwidth
        col.MinWidth = minwidth

        col.ReadOnly = lReadOnly

        col.Alignment = HorizontalAlignment.Center
        otStyle.GridColumnStyles.Add(col)
        col.Dispose()
        col = Nothing

        otStyle.Dispose()
        otStyle = Nothing
    End Sub

    ''' <summary>
    ''' Wraps the caller's bsCombo in a bsComboBoxColumn; SetDataGridInColumn then moves that combo
    ''' onto this grid.
    ''' </summary>
    Public Overridable Sub AddComboColumn(ByVal cmCombo As bsCombo, ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)
        Dim col As bsComboBoxColumn
        Dim otStyle As DataGridTableStyle

        col = New bsComboBoxColumn(cmCombo)
        otStyle = TableStyles.Item(0)
        minwidth = Main.GetScrWidth(minwidth)
        maxwidth = Main.GetScrWidth(maxwidth)

        col.MappingName = cField
        col.HeaderText = cCaption
        col.Width = minwidth
        col.MaxWidth = maxwidth
        col.MinWidth = minwidth

        col.ReadOnly = lReadOnly
        col.Alignment = HorizontalAlignment.Center
        otStyle.GridColumnStyles.Add(col)

    End Sub

    ''' <summary>
    ''' Updates the horizontal scroll bar, then fits the columns to the available width through
    ''' ResizeColumns.
    ''' </summary>
    Public Sub HideHorizScrollBar()
        HorizScrollBar.Update()
        ResizeColumns()
    End Sub

    ''' <summary>
    ''' Sets column widths to fit the usable width w in one of three ways. If w is at most the
    ''' summed minimums, each sized column gets its minimum. If w reaches the summed maximums, each
    ''' gets its maximum. Otherwise each gets its minimum plus the same fraction of its range,
    ''' rounded down, and the leftover pixels are handed out one at a time. Columns of any other
    ''' type count their current width as both bounds and keep that width.
    ''' </summary>
    Public Sub ResizeColumns()
        ' Nothing is done until the grid has a parent.
        If Me.Parent Is Nothing Then Exit Sub

        ' Layout stays suspended while the widths change one by one, and is resumed with a forced
        ' layout at the end.
        Me.SuspendLayout()

        Dim cs As DataGridColumnStyle
        Dim cts As DataGridTableStyle
        Dim mw As Integer
        Dim xw As Integer
        Dim w As Integer
        Dim f As Single
        Dim d As Integer
        Dim m As Integer
        Dim l As Integer

        cts = TableStyles.Item(0)
        mw = 0
        xw = 0

        ' w is the client width minus 4 pixels. When the rows fill the view and the scroll bar
        ' flag is set, the system's vertical scroll bar width is taken off Me.Width instead.
        If VertScrollBar Is Nothing Then
            w = ClientSize.Width - 4
        Else
            If IsVertScrollBarVisible Then
                If VisibleRowCount <= RowCount Then
                    w = Me.Width - SystemInformation.VerticalScrollBarWidth - 4
                Else
                    w = ClientSize.Width - 4
                End If
            Else
                w = ClientSize.Width - 4
            End If
        End If

        ' mw and xw become the sums of the minimum and maximum widths. Hidden custom columns
        ' report 0 for both, so they get no share and end up with width 0.
        For Each cs In cts.GridColumnStyles
            If TypeOf cs Is bsTextColumn Then
                mw = (mw + CType(cs, bsTextColumn).MinWidth)
                xw = (xw + CType(cs, bsTextColumn).MaxWidth)
            ElseIf TypeOf cs Is bsBoolColumn Then
                mw = mw + CType(cs, bsBoolColumn).MinWidth
                xw = xw + CType(cs, bsBoolColumn).MaxWidth
            ElseIf TypeOf cs Is iBsGridColumn Then
                mw = mw + CType(cs, iBsGridColumn).MinWidth
                xw = (xw + CType(cs, iBsGridColumn).MaxWidth)
            Else
                mw += cs.Width
                xw = (xw + cs.Width)
            End If
        Next

        If (w <= mw) Then
            For Each cs In cts.GridColumnStyles
                If TypeOf cs Is bsTextColumn Then
                    cs.Width = CType(cs, bsTextColumn).MinWidth
                ElseIf TypeOf cs Is bsBoolColumn Then
                    cs.Width = CType(cs, bsBoolColumn).MinWidth
                ElseIf TypeOf cs Is iBsGridColumn Then
                    cs.Width = CType(cs, iBsGridColumn).MinWidth
                End If
            Next
        ElseIf w >= xw Then
            For Each cs In cts.GridColumnStyles
                If TypeOf cs Is bsTextColumn Then
                    cs.Width = CType(cs, bsTextColumn).MaxWidth
                ElseIf TypeOf cs Is bsBoolColumn Then
                    cs.Width = CType(cs, bsBoolColumn).MaxWidth
                ElseIf TypeOf cs Is iBsGridColumn Then
                    cs.Width = CType(cs, iBsGridColumn).MaxWidth
                End If
            Next
        Else
            d = 0
            ' Example: w 500, minimums summing to 300 and maximums summing to 700 give f = 0.5, so
            ' a column with range 60..160 gets 60 + Floor(100 * 0.5) = 110.
            f = CSng(w - mw) / CSng(xw - mw)
            For Each cs In cts.GridColumnStyles
                If TypeOf cs Is bsTextColumn Then
                    m = CType(cs, bsTextColumn).MinWidth
                    ' mw now holds this column's maximum, because the total minimum is no longer
                    ' needed.
                    mw = CType(cs, bsTextColumn).MaxWidth
                ElseIf TypeOf cs Is bsBoolColumn Then
                    m = CType(cs, bsBoolColumn).MinWidth
                    mw = CType(cs, bsBoolColumn).MaxWidth
                ElseIf TypeOf cs Is iBsGridColumn Then
                    m = CType(cs, iBsGridColumn).MinWidth
                    mw = CType(cs, iBsGridColumn).MaxWidth
                Else
                    m = cs.Width
                    mw = cs.Width
                End If

                ' Every column is rounded down, so the sum d usually falls a few pixels short of
                ' w; l holds that shortfall.
                cs.Width = m + CInt(Math.Floor((mw - m) * f))
                d += cs.Width
            Next
            l = w - d
            ' Hands out one spare pixel per pass to each column still below its maximum, in column
            ' order, until l reaches zero; GoTo done leaves both loops at once.
            Do
                For Each cs In cts.GridColumnStyles
                    If (l <= 0) Then GoTo done
                    If TypeOf cs Is bsTextColumn Then
                        mw = CType(cs, bsTextColumn).MaxWidth
                    ElseIf TypeOf cs Is bsBoolColumn Then
                        mw = CType(cs, bsBoolColumn).MaxWidth
                    ElseIf TypeOf cs Is iBsGridColumn Then
                        mw = CType(cs, iBsGridColumn).MaxWidth
                    Else
                        mw = cs.Width
                    End If
                    If (cs.Width < mw) Then
                        cs.Width = cs.Width + 1
                        l = l - 1
                    End If
                Next cs
            Loop
done:
        End If
        Me.ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Returns the index within the DataView of the first row whose value in the primary sort
    ''' column starts with text, ignoring case. Returns -1 when the source is not a DataView, is
    ''' empty or unsorted, when no column matches, when the sort column is not a string, or when no
    ''' row matches. Rows are scanned in view order, and an empty prefix gives row 0.
    ''' </summary>
    Private Function FindInDataView(ByRef text As String) As Integer
        Dim lnCol As Integer
        Dim lnFoundCol As Integer
        Dim lnFoundRow As Integer
        Dim loCol As DataColumn
        Dim loRow As DataRow
        Dim loType As Type
        Dim lcColText As String
        Dim loView As DataView

        If TypeOf DataSource Is DataView Then
            loView = CType(DataSource, DataView)
        Else
            Return (-1)
        End If

        If loView.Count <= 0 Then
            Return (-1)
        End If

        If loView.Sort = "" Then
            Return (-1)
        End If


        lnFoundCol = -1
        For lnCol = 0 To loView.Table.Columns.Count - 1
            loCol = loView.Table.Columns.Item(lnCol)
            ' Only a Sort string that begins with a column name in square brackets matches here.
            ' For example "[Name] DESC" matches the column Name, but "Name DESC" does not.
            If loView.Sort.ToUpper.StartsWith("[" & loCol.ColumnName.ToUpper & "]") Then
                lnFoundCol = lnCol
                Exit For
            End If
        Next

        If lnFoundCol = -1 Then
            Return (-1)
        End If

        loType = loView.Table.Columns.Item(lnFoundCol).DataType
        ' Only string columns take part in the search; for any other sort type the search gives
        ' up.
        If loType.FullName = "System.String" Then

            'Leave

        Else
            Return (-1)
        End If

        lnFoundRow = -1
        If text.Length = 0 Then
            lnFoundRow = 0
        Else
            ' lnCol is reused here as the row index within the view.
            For lnCol = 0 To loView.Count - 1
                loRow = loView.Item(lnCol).Row
                lcColText = loRow.Item(lnFoundCol).ToString.ToUpper
                If lcColText.StartsWith(text.ToUpper) Then
                    lnFoundRow = lnCol
                    Exit For
                End If
            Next
        End If

        Return (lnFoundRow)

    End Function

    ''' <summary>
    ''' For a read-only grid bound to a DataView, letters, digits and Backspace drive the
    ''' incremental search. Other characters, editable grids, the character after Alt and other data
    ''' sources go to the base class.
    ''' </summary>
    Protected Overrides Function ProcessDialogChar(ByVal charCode As Char) As Boolean
        If Not Me.ReadOnly Then
            Return MyBase.ProcessDialogChar(charCode)
        End If

        If PressedAlt Then
            PressedAlt = False
            Return MyBase.ProcessDialogChar(charCode)
        End If

        Dim lcText As String = ""
        Dim lnRow As Integer
        Dim lcNow As DateTime
        Dim llKey As Boolean = False

        Dim loView As DataView
        'if we have no data source return
        If TypeOf DataSource Is DataView Then
            loView = CType(DataSource, DataView)
        Else
            Return MyBase.ProcessDialogChar(charCode)
        End If

        lcNow = Now
        ' More than 3 seconds since the previous character clears the prefix. For example, "s" and
        ' then "m" within a second search for "sm", while an "m" typed 4 seconds later searches
        ' for "m".
        If lcNow.Subtract(searchtime).TotalMilliseconds > 3000 Then
            'start new search
            searchtext = ""
        End If

        ' The timer restarts on every character that gets this far, including characters that are
        ' not part of the search.
        searchtime = lcNow

        If Char.IsLetterOrDigit(charCode) Then
            lcText = searchtext + CStr(charCode)
            llKey = True
        ElseIf Asc(charCode) = 8 Then
            If searchtext.Length > 0 Then
                lcText = searchtext.Substring(0, searchtext.Length - 1)
            Else
                lcText = ""
            End If
            llKey = True
        End If

        If llKey Then

            lnRow = FindInDataView(lcText)

            If lnRow >= 0 Then
                ' The old current row is unselected directly here, without going through
                ' SelectRow, so prevSelectedRow is left unchanged.
                UnSelect(Me.CurrentRowIndex)
                CurrentRowIndex = lnRow
                Me.Select(lnRow)
                ' searchtext changes only when a row matched, so a character that finds nothing is
                ' dropped and the user keeps the last prefix that matched.
                searchtext = lcText
            End If
            Return False
        Else
            Return MyBase.ProcessDialogChar(charCode)
        End If
    End Function

    ''' <summary>
    ''' In read-only mode, the arrow and paging keys move rows through GoTo, and Tab and Shift+Tab
    ''' move focus out of the grid. The listed Shift, Alt and Control combinations are consumed so
    ''' that the base grid does not act on them. Editable grids and any other keys get the base
    ''' behaviour.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        If Not Me.ReadOnly Then
            Return MyBase.ProcessDialogKey(keyData)
        End If

        ' Any key pressed with both Shift and Control held is swallowed before the cases below are
        ' checked.
        If ((keyData And (Keys.Shift Or Keys.Control)) = (Keys.Shift Or Keys.Control)) Then Return True
        ' Cases match the whole keyData including modifiers, so a combination that is not listed,
        ' such as Alt+Tab, falls to Case Else.
        Select Case keyData
            Case Keys.Enter
                ' Enter is reported as unhandled without calling the base class.
                Return False
            Case (Keys.Shift Or Keys.Alt)
                Return True
            Case (Keys.Shift Or Keys.Tab)
                ' Moves focus to the previous (Shift+Tab) or next (Tab) tab stop on the form,
                ' wrapping around, instead of moving between cells.
                FindForm.SelectNextControl(Me, False, True, True, True)
                Return True
            Case Keys.Tab
                FindForm.SelectNextControl(Me, True, True, True, True)
                Return True
            Case Keys.Up
                [GoTo](GoToOperation.PrevRow, 0)

                Return True
            Case Keys.PageUp
                [GoTo](GoToOperation.PageUp, 0)

                Return True
            ' Ctrl+Up and Ctrl+Down act like plain Up and Down, while Ctrl+Home and Ctrl+End go to
            ' the ends just as Home and End do.
            Case (Keys.Up Or Keys.Control)
                [GoTo](GoToOperation.PrevRow, 0)

                Return True
            Case Keys.Home
                [GoTo](GoToOperation.FirstRow, 0)

                Return True
            Case (Keys.Home Or Keys.Control)
                [GoTo](GoToOperation.FirstRow, 0)

                Return True
            Case Keys.Down
                [GoTo](GoToOperation.NextRow, 0)

                Return True
            Case Keys.PageDown
                [GoTo](GoToOperation.PageDown, 0)

                Return True
            Case Keys.End
                [GoTo](GoToOperation.LastRow, 0)

                Return True
            Case (Keys.Down Or Keys.Control)
                [GoTo](GoToOperation.NextRow, 0)

                Return True
            Case (Keys.End Or Keys.Control)
                [GoTo](GoToOperation.LastRow, 0)

                Return True
            ' Left and Right are consumed with and without modifiers, so the keyboard never
            ' changes the current column.
            Case (Keys.Left Or Keys.Shift)
                Return True
            Case (Keys.Right Or Keys.Shift)
                Return True
            Case Keys.Right
                Return True
            Case Keys.Left
                Return True
            Case (Keys.Left Or Keys.Control)
                Return True
            Case (Keys.Right Or Keys.Control)
                Return True
            Case (Keys.Home Or Keys.Shift)
                Return True
            Case (Keys.End Or Keys.Shift)
                Return True
            Case (Keys.Up Or Keys.Shift)
                Return True
            Case (Keys.Down Or Keys.Shift)
                Return True
            Case (Keys.PageUp Or Keys.Shift)
                Return True
            Case (Keys.PageDown Or Keys.Shift)
                Return True
            Case (Keys.A Or Keys.Control)
                Return True
            Case (Keys.Left Or Keys.Alt)
                Return True
            Case (Keys.Right Or Keys.Alt)
                Return True
            Case (Keys.Home Or Keys.Alt)
                Return True
            Case (Keys.End Or Keys.Alt)
                Return True
            Case (Keys.Up Or Keys.Alt)
                Return True
            Case (Keys.Down Or Keys.Alt)
                Return True
            Case (Keys.PageUp Or Keys.Alt)
                Return True
            Case (Keys.PageDown Or Keys.Alt)
                Return True
            Case Else
                Return MyBase.ProcessDialogKey(keyData)
        End Select
    End Function

    ''' <summary>
    ''' Records Alt for ProcessDialogChar. Neither this override nor OnKeyUp calls the base method,
    ''' so KeyDown and KeyUp events are not raised for this grid.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal ke As System.Windows.Forms.KeyEventArgs)
        If ke.Alt Then
            PressedAlt = True
        End If
    End Sub

    ''' <summary>
    ''' PressedAlt is cleared once a key is released without Alt; ProcessDialogChar also clears it
    ''' after one character.
    ''' </summary>
    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        If Not e.Alt Then
            PressedAlt = False
        End If
    End Sub

    ''' <summary>
    ''' Targets for GoTo. Every value except SpecificRow is turned into a row number and passed on
    ''' as SpecificRow, and nRow is ignored for those values.
    ''' </summary>
    Public Enum GoToOperation
        FirstRow = 0
        LastRow = 1
        PrevRow = 2
        NextRow = 3
        PageUp = 4
        PageDown = 5
        SpecificRow = 6
    End Enum

    ''' <summary>
    ''' Every case ends in SpecificRow, which clamps the row, makes it current, clears the search
    ''' prefix and highlights it. Example: with 50 rows, NextRow from row 49 asks for row 50, which
    ''' is clamped back to 49.
    ''' </summary>
    Public Overridable Sub [GoTo](ByVal where As GoToOperation, ByVal nRow As Integer)
        Select Case where
            Case GoToOperation.FirstRow
                [GoTo](GoToOperation.SpecificRow, 0)
            Case GoToOperation.LastRow
                [GoTo](GoToOperation.SpecificRow, RowCount - 1)
            Case GoToOperation.PrevRow
                [GoTo](GoToOperation.SpecificRow, CurrentRowIndex - 1)
            Case GoToOperation.NextRow
                [GoTo](GoToOperation.SpecificRow, CurrentRowIndex + 1)
            Case GoToOperation.PageUp
                ' PageUp first goes to the top visible row, and only moves a full page up when
                ' that row is already current. Example: with 15 visible rows and top row 20
                ' already current, the target is row 5; from top row 10 the target is -5, which is
                ' clamped to 0.
                If TopRowIndex <> CurrentRowIndex Then
                    [GoTo](GoToOperation.SpecificRow, TopRowIndex)
                Else
                    [GoTo](GoToOperation.SpecificRow, TopRowIndex - VisibleRowCount)
                End If
            Case GoToOperation.PageDown
                ' PageDown does nothing on the last row. Otherwise it goes to row TopRowIndex +
                ' VisibleRowCount - 2, and from there a full page further. Example: with top row 0
                ' and 15 visible rows it goes to row 13, and then from 13 to row 28.
                If CurrentRowIndex < (RowCount - 1) Then
                    If TopRowIndex + VisibleRowCount - 2 <> CurrentRowIndex Then
                        [GoTo](GoToOperation.SpecificRow, TopRowIndex + VisibleRowCount - 2)
                    Else
                        [GoTo](GoToOperation.SpecificRow, CurrentRowIndex + VisibleRowCount)
                    End If
                End If
            Case GoToOperation.SpecificRow
                ' Requests out of range land on the nearest end. The check below fails only when
                ' RowCount is 0, which clamps to -1, or when RowCount is -1 because there is no
                ' DataView or DataTable source.
                If nRow < 0 Then
                    nRow = 0
                ElseIf nRow >= RowCount Then
                    nRow = RowCount - 1
                End If
                If nRow >= 0 And nRow < RowCount Then
                    CurrentRowIndex = nRow
                    ' reset search string
                    searchtext = ""
                    SelectRow(nRow)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Highlights one row. It first unselects the row it highlighted last, if that row still
    ''' exists, then makes the new row current. An empty grid and rows out of range are ignored.
    ''' Exceptions from Select or from setting CurrentRowIndex are swallowed, and prevSelectedRow is
    ''' updated anyway.
    ''' </summary>
    Public Overridable Sub SelectRow(ByVal nRow As Integer)
        If RowCount = 0 Then Exit Sub
        If nRow < 0 Then Exit Sub
        If nRow > RowCount - 1 Then Exit Sub

        ' The RowCount bound matters after the data source has shrunk: a remembered index past the
        ' end is not unselected.
        If prevSelectedRow > -1 And prevSelectedRow < RowCount Then
            UnSelectRow(prevSelectedRow)
        End If

        Try
            Me.Select(nRow)
            CurrentRowIndex = nRow
        Catch ex As Exception

        End Try

        prevSelectedRow = nRow

    End Sub

    ''' <summary>
    ''' Unselects one row and ignores any exception, for example one caused by an index the grid no
    ''' longer has.
    ''' </summary>
    Public Overridable Sub UnSelectRow(ByVal row As Integer)
        Try
            UnSelect(row)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Finds the first visible row by hit-testing one pixel to the right of the row headers at a
    ''' fixed y of 24 pixels. Returns -1 when that point is not over a cell, for example on an empty
    ''' grid.
    ''' </summary>
    Public Property TopRowIndex() As Integer
        Get
            Dim hti As HitTestInfo
            hti = HitTest(RowHeaderWidth + 1, 24)
            If hti.Type = HitTestType.Cell Then
                Return hti.Row
            Else
                Return -1
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Passes Value as the new scroll position to GridVScrolled; without a data source
            ' nothing happens.
            If Not DataSource Is Nothing Then
                GridVScrolled(Me, New System.Windows.Forms.ScrollEventArgs(ScrollEventType.LargeIncrement, Value))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Row count of a DataView or DataTable source, or -1 for any other source or none. GoTo and
    ''' SelectRow both treat -1 as having no selectable rows.
    ''' </summary>
    Public ReadOnly Property RowCount() As Integer
        Get
            If TypeOf DataSource Is DataView Then
                Return CType(DataSource, DataView).Count
            ElseIf TypeOf DataSource Is DataTable Then
                Return CType(DataSource, DataTable).Rows.Count
            Else
                Return -1
            End If
        End Get
    End Property


    ''' <summary>
    ''' After the base paint, finds the sort column from the DataView's Sort string. It draws the
    ''' ascending or descending image at x equal to the summed column widths up to and including
    ''' that column, minus 15, and 4 pixels from the top.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        Dim lDESC As Boolean
        MyBase.OnPaint(pe)

        Dim xc As Integer = 0
        Dim lFound As Boolean = False
        If TypeOf DataSource Is DataView Then
            Dim loView As DataView = CType(DataSource, DataView)
            Dim lcSortColumn As String

            ' Expects a single bracketed column. "[Name]" gives NAME by dropping one character at
            ' each end. "[Name] DESC" (length 11) gives NAME as Substring(1, 4). Any other form,
            ' such as one ending in ASC or naming several columns, matches no column and no image
            ' is drawn.
            If loView.Sort.Length > 2 Then

                If loView.Sort.EndsWith("DESC") Then
                    lDESC = True
                    lcSortColumn = loView.Sort.Substring(1, loView.Sort.Length - 7).ToUpper
                Else
                    lcSortColumn = loView.Sort.Substring(1, loView.Sort.Length - 2).ToUpper
                End If

                For Each col As DataGridColumnStyle In TableStyles(0).GridColumnStyles
                    xc = xc + col.Width
                    If col.MappingName.ToUpper = lcSortColumn Then
                        lFound = True
                        Exit For
                    End If
                Next
            End If
        End If

        If lFound Then
            xc = xc - 15
            If lDESC Then
                pe.Graphics.DrawImage(Main.IC.ImSortDESC, xc, 4)
            Else
                pe.Graphics.DrawImage(Main.IC.ImSortASC, xc, 4)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Text column with its own width bounds and a Visible flag. While hidden, both widths read 0
    ''' and the header is blank, so ResizeColumns shrinks it to width 0.
    ''' </summary>
    Public Class bsTextColumn
        Inherits DataGridTextBoxColumn
        Implements iBsGridColumn
        ''' <summary>
        ''' Default bounds of 60 pixels apply until a caller sets them.
        ''' </summary>
        Private _maxwidth As Integer = 60
        Private _minwidth As Integer = 60
        Private _visible As Boolean = True
        Private _headertext As String

        Private SelectedRow As Integer = -1

        ''' <summary>
        ''' For right-aligned columns the setter stores the caption in the base HeaderText with " '"
        ''' appended, and the getter strips it again, so callers see the caption as they gave it.
        ''' </summary>
        Public Property HeaderText() As String
            Get
                If _visible Then
                    If Me.Alignment = HorizontalAlignment.Right Then
                        If MyBase.HeaderText.EndsWith(" '") Then
                            Return MyBase.HeaderText.Substring(0, MyBase.HeaderText.Length - 2)
                        Else
                            Return MyBase.HeaderText
                        End If
                    Else
                        Return MyBase.HeaderText
                    End If
                Else
                    Return ""
                End If
            End Get
            Set(ByVal value As String)
                _headertext = value
                If Me.Alignment = HorizontalAlignment.Right Then
                    MyBase.HeaderText = value & " '"
                Else
                    MyBase.HeaderText = value
                End If
            End Set
        End Property

        Public Property MaxWidth() As Integer Implements iBsGridColumn.MaxWidth
            Get
                If _visible Then
                    Return _maxwidth
                Else
                    Return 0
                End If

            End Get
            Set(ByVal Value As Integer)
                _maxwidth = Value
            End Set
        End Property

        Public Property MinWidth() As Integer Implements iBsGridColumn.MinWidth
            Get
                If _visible Then
                    Return _minwidth
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                _minwidth = Value
            End Set
        End Property

        Public Property Visible() As Boolean Implements iBsGridColumn.Visible
            Get
                Return _visible
            End Get
            Set(ByVal Value As Boolean)
                _visible = Value
                If _visible Then
                    MyBase.HeaderText = _headertext
                Else
                    MyBase.HeaderText = ""
                End If
            End Set
        End Property

        Public ReadOnly Property DataGridColumn() As DataGridColumnStyle Implements iBsGridColumn.DataGridColumn
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Read-only columns never call the base text box editor, so no text box opens in them;
        ''' editable columns use the normal DataGridTextBoxColumn editing.
        ''' </summary>
        Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As System.Int32, ByVal bounds As System.Drawing.Rectangle, ByVal lreadOnly As Boolean, ByVal instantText As System.String, ByVal cellIsVisible As Boolean)
            If Me.ReadOnly Then
                If SelectedRow > -1 And SelectedRow < source.List.Count + 1 Then
                    If SelectedRow <> rowNum Then
                        Me.DataGridTableStyle.DataGrid.UnSelect(SelectedRow)
                        SelectedRow = rowNum
                        Me.DataGridTableStyle.DataGrid.Select(SelectedRow)
                    End If
                End If
            Else
                MyBase.Edit(source, rowNum, bounds, lreadOnly, instantText, cellIsVisible)
            End If
        End Sub

        ''' <summary>
        ''' Reads the caption before changing the alignment and writes it back afterwards, so the "
        ''' '" suffix is added or removed to match the new alignment.
        ''' </summary>
        Public Overrides Property Alignment() As HorizontalAlignment
            Get
                Return MyBase.Alignment
            End Get
            Set(ByVal Value As HorizontalAlignment)
                Dim ct As String = HeaderText
                MyBase.Alignment = Value
                HeaderText = ct
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Check box column with the same width bounds and Visible behaviour as bsTextColumn, but
    ''' without the header suffix.
    ''' </summary>
    Protected Class bsBoolColumn
        Inherits DataGridBoolColumn
        Implements iBsGridColumn
        Private _maxwidth As Integer = 60
        Private _minwidth As Integer = 60
        Private _visible As Boolean = True
        Private _headertext As String

        Public Property HeaderText() As String
            Get
                If _visible Then
                    Return MyBase.HeaderText
                Else
                    Return ""
                End If
            End Get

            Set(ByVal value As String)
                _headertext = value
                MyBase.HeaderText = value
            End Set
        End Property

        Public Property MaxWidth() As Integer Implements iBsGridColumn.MaxWidth
            Get
                If _visible Then
                    Return _maxwidth
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                _maxwidth = Value
            End Set
        End Property

        Public Property MinWidth() As Integer Implements iBsGridColumn.MinWidth
            Get
                If _visible Then
                    Return _minwidth
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                _minwidth = Value
            End Set
        End Property

        Public Property Visible() As Boolean Implements iBsGridColumn.Visible
            Get
                Return _visible
            End Get
            Set(ByVal Value As Boolean)
                _visible = Value
                If _visible Then
                    MyBase.HeaderText = _headertext
                Else
                    MyBase.HeaderText = ""
                End If
            End Set
        End Property

        Public ReadOnly Property DataGridColumn() As DataGridColumnStyle Implements iBsGridColumn.DataGridColumn
            Get
                Return Me
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Ordered list of columns that can be built before a grid exists and applied to it with
    ''' InitializeColumns. The Add*Column functions create a column, append it and return it so
    ''' callers can adjust it further. Widths are stored as given, without Main.GetScrWidth.
    ''' </summary>
    Public Class bsBrowseInfo
        ''' <summary>
        ''' Stays Nothing until the first column is added, and each AddColumn call makes it one
        ''' element longer.
        ''' </summary>
        Private ci() As iBsGridColumn

        Default Public ReadOnly Property Columns(ByVal index As Integer) As iBsGridColumn
            Get
                Return ci(index)
            End Get
        End Property

        ''' <summary>
        ''' Looks a column up by MappingName, ignoring case, and returns the first match or Nothing.
        ''' Duplicate names are not rejected when columns are added.
        ''' </summary>
        Default Public ReadOnly Property Columns(ByVal columnname As String) As iBsGridColumn
            Get
                Dim i As Integer
                Dim lnFound As Integer = -1
                For i = 0 To ci.Length - 1
                    If ci(i).DataGridColumn.MappingName.ToUpper.Equals(columnname.ToUpper) Then
                        lnFound = i
                        Exit For
                    End If
                Next

                If lnFound >= 0 Then
                    Return ci(lnFound)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public ReadOnly Property ColumnCount() As Integer
            Get
                Return ci.Length
            End Get
        End Property

        ''' <summary>
        ''' Copies the columns into an array one element longer and puts the new column last. For
        ''' example, with 3 columns UBound goes from 2 to 3 and the new column lands at index 3.
        ''' </summary>
        Public Sub AddColumn(ByRef column As iBsGridColumn)
            If ci Is Nothing Then

                ReDim ci(0)
            Else
                Dim temp(UBound(ci) + 1) As iBsGridColumn
                System.Array.Copy(ci, temp, ci.Length)
                ci = temp
            End If

            ci(UBound(ci)) = column

        End Sub

        Public Function AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer) As iBsGridColumn
            Return AddTextColumn(cField, cCaption, minwidth, maxwidth, True)
        End Function

        Public Function AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer) As iBsGridColumn
            Return AddTextColumn(cField, cCaption, minwidth, minwidth, True)
        End Function

        Public Function AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean) As iBsGridColumn
            Dim col As bsTextColumn

            col = New bsTextColumn
            col.MappingName = cField
            col.HeaderText = cCaption
            col.Width = minwidth
            col.MaxWidth = maxwidth
            col.MinWidth = minwidth
            col.ReadOnly = lReadOnly
            AddColumn(CType(col, iBsGridColumn))
            Return CType(col, iBsGridColumn)

        End Function

        Public Function AddBoolColumn(ByVal cField As String, ByVal cCaption As String, ByVal width As Integer) As iBsGridColumn
            Return AddBoolColumn(cField, cCaption, width, width, True)
        End Function

        Public Function AddBoolColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer) As iBsGridColumn
            Return AddBoolColumn(cField, cCaption, minwidth, maxwidth, True)
        End Function

        Public Function AddBoolColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean) As iBsGridColumn
            Dim col As bsBoolColumn

            col = New bsBoolColumn
            col.MappingName = cField
            col.HeaderText = cCaption
            col.Width = minwidth
            col.MaxWidth = maxwidth
            col.MinWidth = minwidth
            col.ReadOnly = lReadOnly
            col.Alignment = HorizontalAlignment.Center
            col.AllowNull = False
            AddColumn(CType(col, iBsGridColumn))

            Return CType(col, iBsGridColumn)
        End Function

        Public Function AddTimePickerColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean) As iBsGridColumn
            Dim col As bsTimePickerColumn

            col = New bsTimePickerColumn
            col.MappingName = cField
            col.HeaderText = cCaption
            col.Width = minwidth
            col.MaxWidth = maxwidth
            col.MinWidth = minwidth
            col.ReadOnly = lReadOnly
            col.Alignment = HorizontalAlignment.Center
            AddColumn(CType(col, iBsGridColumn))

            Return CType(col, iBsGridColumn)
        End Function
    End Class

    ''' <summary>
    ''' Date column that is painted as text in the short date pattern and edited through one
    ''' DateTimePicker placed on the grid. Edit positions and shows the picker over a cell, a change
    ''' in the picker marks the column as editing, and Commit writes the picker's value back only
    ''' after such a change.
    ''' </summary>
    Public Class bsTimePickerColumn
        Inherits DataGridColumnStyle
        Implements iBsGridColumn
        Private _maxwidth As Integer = 60
        Private _minwidth As Integer = 60
        Private _visible As Boolean = True
        Private _headertext As String


        Private timePicker As DateTimePicker
        ''' <summary>
        ''' Set by TimePickerValueChanged and cleared by Commit and Abort; Commit writes back only
        ''' while it is True.
        ''' </summary>
        Private isEditing As Boolean

        Public Property HeaderText() As String
            Get
                If _visible Then
                    Return MyBase.HeaderText
                Else
                    Return ""
                End If
            End Get

            Set(ByVal value As String)
                _headertext = value
                MyBase.HeaderText = value
            End Set
        End Property

        Public Property MaxWidth() As Integer Implements iBsGridColumn.MaxWidth
            Get
                If _visible Then
                    Return _maxwidth
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                _maxwidth = Value
            End Set
        End Property

        Public Property MinWidth() As Integer Implements iBsGridColumn.MinWidth
            Get
                If _visible Then
                    Return _minwidth
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                _minwidth = Value
            End Set
        End Property

        Public Property Visible() As Boolean Implements iBsGridColumn.Visible
            Get
                Return _visible
            End Get
            Set(ByVal Value As Boolean)
                _visible = Value
                If _visible Then
                    MyBase.HeaderText = _headertext
                Else
                    MyBase.HeaderText = ""
                End If
            End Set
        End Property

        Public ReadOnly Property DataGridColumn() As DataGridColumnStyle Implements iBsGridColumn.DataGridColumn
            Get
                Return Me
            End Get
        End Property

        Public Sub New()
            MyBase.New()
            ' The picker stays hidden until Edit places it over a cell.
            timePicker = New DateTimePicker()
            timePicker.Visible = False
        End Sub

        Protected Overrides Sub Abort(ByVal rowNum As Integer)
            isEditing = False
            ' Removing a new delegate for the same method and instance detaches the handler that
            ' Edit attached, because delegates compare by target and method.
            RemoveHandler timePicker.ValueChanged, New EventHandler(AddressOf TimePickerValueChanged)
            Invalidate()
        End Sub

        Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
            ' The picker is collapsed to an empty rectangle and unhooked before the isEditing
            ' check, so this happens whether or not the value changed.
            timePicker.Bounds = Rectangle.Empty
            RemoveHandler timePicker.ValueChanged, New EventHandler(AddressOf TimePickerValueChanged)

            If Not isEditing Then
                Return True
            End If
            isEditing = False

            ' Any exception while writing the value is dropped, and True is still returned.
            Try
                Dim value As DateTime = timePicker.Value

                Me.SetColumnValueAtRow(dataSource, rowNum, value)
            Catch
            End Try

            Invalidate()

            Return True
        End Function

        ''' <summary>
        ''' Read-only columns never show the picker. For a visible cell, the picker covers the cell
        ''' inset by 2 pixels on each side. The ValueChanged handler is attached only after Value is
        ''' set, so loading the cell's value does not count as an edit.
        ''' </summary>
        Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
            If Me.ReadOnly Then
                Return
            End If
            ' The cell value is cast to DateTime, so the bound column must hold non-null dates.
            Dim value As DateTime = CType(Me.GetColumnValueAtRow(source, rowNum), DateTime)

            If cellIsVisible Then
                ' Example: a cell at (100, 40) of size 120 x 22 puts the picker at (102, 42) with
                ' size 116 x 18.
                timePicker.Bounds = New Rectangle(bounds.X + 2, bounds.Y + 2, bounds.Width - 4, bounds.Height - 4)
                timePicker.Value = value
                timePicker.Visible = True

                AddHandler timePicker.ValueChanged, New EventHandler(AddressOf TimePickerValueChanged)
            Else
                timePicker.Value = value
                timePicker.Visible = False
            End If

            If timePicker.Visible Then
                Me.DataGridTableStyle.DataGrid.Invalidate(bounds)
            End If
        End Sub

        ''' <summary>
        ''' Preferred size is 100 pixels wide and the picker's height plus 4, matching the 2-pixel
        ''' inset used by Edit.
        ''' </summary>
        Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
            Dim prefSize As New Size(100, timePicker.PreferredHeight + 4)
            Return prefSize
        End Function

        Protected Overrides Function GetMinimumHeight() As Integer
            Return timePicker.PreferredHeight + 4
        End Function

        Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
            Return timePicker.PreferredHeight + 4
        End Function

        ''' <summary>
        ''' The shorter Paint overloads pass on to the full one with fixed brushes: red for the
        ''' background and blue for the text.
        ''' </summary>
        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
            Me.Paint(g, bounds, source, rowNum, False)
        End Sub

        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
            Me.Paint(g, bounds, source, rowNum, Brushes.Red, Brushes.Blue, alignToRight)
        End Sub

        ''' <summary>
        ''' Fills the cell, then draws the date in the short date pattern "d" with the grid's font,
        ''' starting 2 pixels below the top of the cell.
        ''' </summary>
        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
            Dim value As DateTime = CType(Me.GetColumnValueAtRow(source, rowNum), DateTime)
            Dim bR As Rectangle = bounds

            g.FillRectangle(backBrush, bR)
            bR.Offset(0, 2)
            bR.Height -= 2

            g.DrawString(value.ToString("d"), Me.DataGridTableStyle.DataGrid.Font, foreBrush, RectangleF.FromLTRB(bR.X, bR.Y, bR.Right, bR.Bottom))
        End Sub


        ''' <summary>
        ''' Moves the picker from whatever control held it onto the new grid, or only detaches it
        ''' when value is Nothing.
        ''' </summary>
        Protected Overrides Sub SetDataGridInColumn(ByVal value As DataGrid)
            MyBase.SetDataGridInColumn(value)

            If Not (timePicker.Parent Is Nothing) Then
                timePicker.Parent.Controls.Remove(timePicker)
            End If
            If Not (value Is Nothing) Then
                value.Controls.Add(timePicker)
            End If
        End Sub

        ''' <summary>
        ''' Marks the value as changed and tells the grid that editing has started, so that Commit
        ''' will write it back.
        ''' </summary>
        Private Sub TimePickerValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            isEditing = True
            Me.ColumnStartedEditing(timePicker)
        End Sub
    End Class

    ''' <summary>
    ''' Integer key column that is painted as the text bsCombo gives for each key, and edited by
    ''' moving that combo over the cell. The combo's ValueChanged handler writes the combo's value
    ''' straight into the grid's current row.
    ''' </summary>
    Public Class bsComboBoxColumn
        Inherits DataGridColumnStyle
        Implements iBsGridColumn

        Private _maxwidth As Integer = 60
        Private _minwidth As Integer = 60
        Private _visible As Boolean = True
        Private _headertext As String

        ''' <summary>
        ''' The caller's combo, reused for every row of this column.
        ''' </summary>
        Private cmCombo As bsCombo
        Private isEditing As Boolean

        Public Property HeaderText() As String
            Get
                If _visible Then
                    Return MyBase.HeaderText
                Else
                    Return ""
                End If
            End Get

            Set(ByVal value As String)
                _headertext = value
                MyBase.HeaderText = value
            End Set
        End Property

        Public Property MaxWidth() As Integer Implements iBsGridColumn.MaxWidth
            Get
                If _visible Then
                    Return _maxwidth
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                _maxwidth = Value
            End Set
        End Property

        Public Property MinWidth() As Integer Implements iBsGridColumn.MinWidth
            Get
                If _visible Then
                    Return _minwidth
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                _minwidth = Value
            End Set
        End Property

        Public Property Visible() As Boolean Implements iBsGridColumn.Visible
            Get
                Return _visible
            End Get
            Set(ByVal Value As Boolean)
                _visible = Value
                If _visible Then
                    MyBase.HeaderText = _headertext
                Else
                    MyBase.HeaderText = ""
                End If
            End Set
        End Property

        Public ReadOnly Property DataGridColumn() As DataGridColumnStyle Implements iBsGridColumn.DataGridColumn
            Get
                Return Me
            End Get
        End Property

        Public Sub New(ByVal cmCombo As bsCombo)
            MyBase.New()
            Me.cmCombo = cmCombo


            ' Hooks the combo's change event once for the lifetime of the column, and hides the
            ' combo until Edit places it.
            AddHandler cmCombo.ValueChanged, AddressOf ComboValueChanged
            cmCombo.Visible = False

        End Sub

        Protected Overrides Sub Abort(ByVal rowNum As Integer)
            isEditing = False
            Invalidate()
        End Sub

        ''' <summary>
        ''' Collapses the combo, then writes cmCombo.Value back only while isEditing is set;
        ''' exceptions while writing are ignored, and True is returned.
        ''' </summary>
        Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean

            cmCombo.Bounds = Rectangle.Empty


            If Not isEditing Then
                Return True
            End If
            isEditing = False

            Try
                Dim value As Int32 = cmCombo.Value

                Me.SetColumnValueAtRow(dataSource, rowNum, value)
            Catch
            End Try

            Invalidate()

            Return True
        End Function

        ''' <summary>
        ''' Read-only columns never show the combo. The cell is cast to Int32, so the bound column
        ''' must hold non-null integers. For a visible cell the combo covers the whole cell, and the
        ''' grid is told that editing has started.
        ''' </summary>
        Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
            If Me.ReadOnly Then
                Return
            End If
            Dim value As Int32 = CType(Me.GetColumnValueAtRow(source, rowNum), Int32)

            If cellIsVisible Then
                cmCombo.Bounds = New Rectangle(bounds.X + 0, bounds.Y + 0, bounds.Width - 0, bounds.Height - 0)
                cmCombo.Value = value
                cmCombo.Visible = True
                Me.ColumnStartedEditing(cmCombo)
            Else
                cmCombo.Value = value
                cmCombo.Visible = False
            End If

            If cmCombo.Visible Then
                Me.DataGridTableStyle.DataGrid.Invalidate(bounds)
            End If
        End Sub

        ''' <summary>
        ''' Preferred width is the column's MinWidth, which reads 0 while the column is hidden.
        ''' </summary>
        Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
            Dim prefSize As New Size(MinWidth, cmCombo.PreferredHeight)

            Return prefSize
        End Function

        Protected Overrides Function GetMinimumHeight() As Integer
            Return cmCombo.PreferredHeight
        End Function

        Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
            Return cmCombo.PreferredHeight
        End Function

        ''' <summary>
        ''' The shorter Paint overloads pass on to the full one with fixed brushes: red for the
        ''' background and blue for the text.
        ''' </summary>
        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
            Me.Paint(g, bounds, source, rowNum, False)
        End Sub

        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
            Me.Paint(g, bounds, source, rowNum, Brushes.Red, Brushes.Blue, alignToRight)
        End Sub

        ''' <summary>
        ''' Looks up the text for the stored key through bsCombo.GetTextById and draws it 3 pixels
        ''' in from the left, 2 pixels below the top of the cell, without wrapping.
        ''' </summary>
        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
            Dim value As Int32 = CType(Me.GetColumnValueAtRow(source, rowNum), Int32)
            Dim bR As Rectangle = bounds


            g.FillRectangle(backBrush, bR)
            bR.Offset(0, 2)
            bR.Height -= 2
            g.DrawString(cmCombo.GetTextById(value), Me.DataGridTableStyle.DataGrid.Font, foreBrush, RectangleF.FromLTRB(bR.X + 3, bR.Y, bR.Right, bR.Bottom), New Drawing.StringFormat(StringFormatFlags.NoWrap))

        End Sub


        ''' <summary>
        ''' Moves the shared combo from whatever control held it onto the new grid, or only detaches
        ''' it when value is Nothing.
        ''' </summary>
        Protected Overrides Sub SetDataGridInColumn(ByVal value As DataGrid)
            MyBase.SetDataGridInColumn(value)

            If Not (Me.cmCombo.Parent Is Nothing) Then
                Me.cmCombo.Parent.Controls.Remove(cmCombo)
            End If
            If Not (value Is Nothing) Then
                value.Controls.Add(cmCombo)
            End If
        End Sub

        ''' <summary>
        ''' Finds this column's position in the table style and writes the combo's key into the
        ''' current row through the grid's indexer. Example: as the third column style, i ends at 2
        ''' and the value goes to cell (CurrentRowIndex, 2).
        ''' </summary>
        Private Sub ComboValueChanged()
            Dim lnkey As Integer = Me.cmCombo.Value
            Dim i As Integer = 0
            Dim col As DataGridColumnStyle

            For Each col In Me.DataGridTableStyle.GridColumnStyles
                If Me Is col Then
                    Exit For
                Else
                    i = i + 1
                End If
            Next
            Me.DataGridTableStyle.DataGrid.Item(Me.DataGridTableStyle.DataGrid.CurrentRowIndex, i) = lnkey

        End Sub
    End Class

    ''' <summary>
    ''' Contract that ResizeColumns and bsBrowseInfo rely on. Every implementation here returns
    ''' itself as DataGridColumn, and reports 0 for MinWidth and MaxWidth while Visible is False.
    ''' </summary>
    Public Interface iBsGridColumn
        ReadOnly Property DataGridColumn() As DataGridColumnStyle
        Property MinWidth() As Integer
        Property MaxWidth() As Integer
        Property Visible() As Boolean
    End Interface


End Class
