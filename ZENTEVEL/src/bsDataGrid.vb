' Extends the WinForms DataGrid into a read-only browse grid that highlights whole rows and works
' around several behaviours of mono's grid by reading and writing its private fields through
' reflection. Column styles are either built directly on the grid's first table style by the
' AddXxxColumn methods, or collected first in a bsBrowseInfo and handed over by InitializeColumns;
' ResizeColumns then shares the width among them from each column's MinWidth and MaxWidth.
' Keyboard navigation goes from ProcessDialogKey into GoTo, which funnels every move into
' SelectRow, and SelectRow remembers the highlighted row in SelectedRowIndexPrev so the next call
' can unselect it. Letters and digits typed into the grid run an incremental search over the
' sorted column of a DataView source. In select mode, clicks, Space, shift-clicks and CheckAll
' toggle a '_SELECT' column of that view.
Option Strict Off
Option Explicit On 
Imports System
Imports System.Windows.Forms
Imports System.ComponentModel

<DesignerCategory("code")> Public Class bsDataGrid
	Inherits System.Windows.Forms.DataGrid

	''' <summary>
	''' When set, a mouse press with Shift held marks the rows between the current row and the
	''' pressed row in the '_SELECT' column, and the base grid never sees that press (see
	''' OnMouseDown).
	''' </summary>
	Public IsUseShiftSelectMode As Boolean = False
	''' <summary>
	''' Turns on checkbox selection: clicks and double-clicks in column 0 and the Space key flip the
	''' current row's '_SELECT' value, and the current cell is kept out of column 0. This needs
	''' DataSource to be a DataView whose table has a Boolean '_SELECT' column.
	''' </summary>
	Public IsUseSelectMode As Boolean = False
	''' <summary>
	''' Tells CheckAll which way to flip next: True after it checked every row. Any single-row
	''' toggle or mouse press in select mode resets it, so the next CheckAll checks all again.
	''' </summary>
	Public IsLastCheckAsSelectAll As Boolean = False
	Public IsSelectRows As Boolean = False
	''' <summary>
	''' Incremental-search text built up by ProcessDialogChar; it is reset when the pause between
	''' keystrokes exceeds Main.DelayIncSearch and on every GoTo to a specific row.
	''' </summary>
	Private SearchText As String = ""
	''' <summary>
	''' Time of the last character seen by ProcessDialogChar, compared with the current time to
	''' decide whether a search continues or starts anew.
	''' </summary>
	Private SearchTime As DateTime = DateTime.Now
	''' <summary>
	''' Re-entrancy guard for GridCurrentCellChanged: SelectRow changes CurrentRowIndex, which
	''' raises CurrentCellChanged again while the first call is still running.
	''' </summary>
	Private bIsProcessingCell As Boolean = False
	''' <summary>
	''' Modifier state kept by OnKeyDown and OnKeyUp. Alt makes a shift-click range flip '_SELECT'
	''' instead of setting it, and makes ProcessDialogChar pass the next character on without
	''' searching.
	''' </summary>
	Private IsPressedAlt As Boolean
	''' <summary>
	''' Read by OnMouseDown to decide between a range selection and a normal press.
	''' </summary>
	Private IsPressedShift As Boolean
	Private IsNotEntered As Boolean = True
	''' <summary>
	''' Cleared by HideVertScrollBar; ResizeColumns then measures from the client width instead of
	''' reserving room for the scroll bar.
	''' </summary>
	Private IsVertScrollBarVisible As Boolean = True
	''' <summary>
	''' Set by MouseDown when the press lands on a cell of column 0, consumed and cleared by the
	''' following Click or DoubleClick, which carry no coordinates of their own.
	''' </summary>
	Private IsClickInFirstColumn As Boolean = False
	''' <summary>
	''' One-shot flag for Grid_VisibleChanged so the initial current cell is set only once.
	''' </summary>
	Private IsNotCurrentCell As Boolean = True

	''' <summary>
	''' Row highlighted by the last SelectRow call, -1 for none; the next SelectRow unselects it
	''' before selecting the new row.
	''' </summary>
	Private SelectedRowIndexPrev As Integer = -1
	''' <summary>
	''' 'ID' value of the row saved by SaveCurRowId for RestoreCurRowId; -1 means no row was saved.
	''' </summary>
	Private SelectedRowIdPrev As Integer = -1

	Public Property TopRowIndex() As Integer
		Get
			' Hit-tests the point one pixel right of the row headers and 24 pixels from the top;
			' the row of the cell found there is taken as the topmost visible row, and -1 is
			' returned when that point lies on no cell, such as on an empty grid.
			Dim hti As DataGrid.HitTestInfo = Me.HitTest(Me.RowHeaderWidth + 1, 24)
			If hti.Type = HitTestType.Cell Then
				TopRowIndex = hti.Row
			Else
				TopRowIndex = -1
			End If
		End Get
		Set(ByVal Value As Integer)
			If Me.DataSource IsNot Nothing Then
				' Scrolls by passing the grid's own vertical-scroll handler a LargeIncrement event
				' whose new value is the requested row.
				GridVScrolled(Me, New ScrollEventArgs(ScrollEventType.LargeIncrement, Value))
			End If
		End Set
	End Property

	''' <summary>
	''' Counts rows only for DataView and DataTable sources; any other source, or none, gives -1.
	''' Callers compare their indices against this count, so with -1 no row index passes their range
	''' checks.
	''' </summary>
	Public ReadOnly Property RowCount() As Integer
		Get
			If TypeOf Me.DataSource Is DataView Then
				' A DataView's Count follows its row filter, so it can be smaller than the table's
				' row count.
				RowCount = CType(Me.DataSource, DataView).Count
			ElseIf TypeOf Me.DataSource Is DataTable Then
				RowCount = CType(Me.DataSource, DataTable).Rows.Count
			Else
				RowCount = -1
			End If
		End Get
	End Property


	''' <summary>
	''' -1 when the grid lists no rows, as on Windows (mono's DataGrid gives 0 for an empty list, and
	''' the forms test -1 before reading the current row).
	''' </summary>
	Public Shadows Property CurrentRowIndex() As Integer
		Get
			' ListManager is Nothing while no list is bound.
			If Me.ListManager Is Nothing OrElse Me.ListManager.Count = 0 Then Return -1
			Return MyBase.CurrentRowIndex
		End Get
		Set(ByVal Value As Integer)
			MyBase.CurrentRowIndex = Value
		End Set
	End Property

	''' <summary>
	''' Table whose RowChanged event is watched; kept so the handler can be detached from it when
	''' the source changes.
	''' </summary>
	Private tbWatched As DataTable

	''' <summary>
	''' mono's grid, when its list gets a row before the current one (the first row of an empty
	''' list too), moves the current row before it has a grid row for the new item and fails
	''' inside; from then on it ignores every move of the current row (its flags
	''' setting_current_cell and from_positionchanged_handler stay set) and lists the old rows.
	''' The table's RowChanged comes after that: the flags are cleared and the rows made again.
	''' Mono also keeps the rows selected in the list before (selected_rows) over a new list, and the
	''' next click unselects them in the new list's rows (IndexOutOfRangeException in
	''' InvalidateSelection when the list is shorter, as after a delete): they are forgotten here.
	''' </summary>
	Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
		' Detaches from the previous table first; without this a replaced table would keep calling
		' TableRowChanged on this grid.
		If tbWatched IsNot Nothing Then RemoveHandler tbWatched.RowChanged, AddressOf TableRowChanged
		' A DataView source is watched through its underlying Table; any other source type leaves
		' tbWatched Nothing and no handler is attached.
		tbWatched = If(TypeOf DataSource Is DataView, CType(DataSource, DataView).Table, TryCast(DataSource, DataTable))
		If tbWatched IsNot Nothing Then AddHandler tbWatched.RowChanged, AddressOf TableRowChanged
		' The private field is looked up by name; when GetField finds no such field it returns
		' Nothing and the clearing is skipped.
		Dim fiSelected As System.Reflection.FieldInfo = GetType(DataGrid).GetField("selected_rows", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
		If fiSelected IsNot Nothing Then CType(fiSelected.GetValue(Me), Hashtable).Clear()
		' The base call comes last, so the grid rebinds only after the old selection has been
		' forgotten.
		MyBase.OnDataSourceChanged(e)
	End Sub

	Private Sub TableRowChanged(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
		Dim nFlags As System.Reflection.BindingFlags = System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance
		Dim fiRows As System.Reflection.FieldInfo = GetType(DataGrid).GetField("rows", nFlags)
		' Leaves when the private field cannot be found, no list is bound, or the grid has not
		' built its rows yet.
		If fiRows Is Nothing OrElse ListManager Is Nothing OrElse fiRows.GetValue(Me) Is Nothing Then Return
		' Acts only when the grid holds fewer rows than the list has items, the sign that it
		' missed a new item. Example: a list grown from 3 to 4 items with 3 grid rows passes; with
		' 4 grid rows it returns, as it does after an ordinary edit.
		If CType(fiRows.GetValue(Me), Array).Length >= ListManager.Count Then Return
		' Both flags are cleared before Refresh, otherwise the grid would again ignore the
		' position change that Refresh brings.
		GetType(DataGrid).GetField("setting_current_cell", nFlags).SetValue(Me, False)
		GetType(DataGrid).GetField("from_positionchanged_handler", nFlags).SetValue(Me, False)
		' Refresh makes the grid rebuild its rows from the list.
		ListManager.Refresh()
	End Sub

	''' <summary>
	''' The designers add several table styles with an empty mapping name to one grid. Mono's
	''' collection refuses a second style under a name it already holds, so such a style is added
	''' under a name that matches no table, which leaves it as unused as the empty name does.
	''' </summary>
	Public Shadows ReadOnly Property TableStyles() As bsTableStyles
		Get
			' Each read wraps the base collection in a new bsTableStyles; the wrapper has no state
			' of its own, so Add and Clear act directly on the grid's collection.
			Return New bsTableStyles(MyBase.TableStyles)
		End Get
	End Property

	Public Class bsTableStyles
		Private Styles As GridTableStylesCollection

		Public Sub New(ByVal oStyles As GridTableStylesCollection)
			Styles = oStyles
		End Sub

		Default Public ReadOnly Property Item(ByVal Index As Integer) As DataGridTableStyle
			Get
				Return Styles(Index)
			End Get
		End Property

		Public ReadOnly Property Count() As Integer
			Get
				Return Styles.Count
			End Get
		End Property

		Public Function Add(ByVal Style As DataGridTableStyle) As Integer
			' Example: with a style already mapped to "" and Count 1, the new style is renamed
			' "_UNMAPPED1". Numbering by Count gives distinct names as long as styles are only
			' added between clears.
			If Style.MappingName = "" AndAlso Styles.Contains("") Then Style.MappingName = "_UNMAPPED" & Styles.Count.ToString
			Return Styles.Add(Style)
		End Function

		Public Sub AddRange(ByVal aStyles() As DataGridTableStyle)
			' Each style goes through Add so it gets the same renaming rule.
			For Each Style As DataGridTableStyle In aStyles
				Add(Style)
			Next
		End Sub

		Public Sub Clear()
			Styles.Clear()
		End Sub
	End Class

	''' <summary>
	''' True when mono's DataGrid holds no row at all: an empty list and no new-row line (a read-only
	''' grid, or a list that takes no new rows). Mono then still reads row 0 when the grid takes or
	''' loses the focus (starting and ending the edit of the current cell) and when the current cell is
	''' set (IndexOutOfRangeException in GetCellBounds / ScrollToRow); such a grid has no cell for it.
	''' </summary>
	Private Function IsWithoutRows() As Boolean
		' A list with any item, or no list at all, counts as not being without rows here; OnLeave
		' tests the no-list case on its own.
		If Me.ListManager Is Nothing OrElse Me.ListManager.Count > 0 Then Return False
		Dim oList As IBindingList = TryCast(Me.ListManager.List, IBindingList)
		' A list that is not an IBindingList cannot take new rows, so the grid shows no new-row
		' line for it either.
		Return Me.ReadOnly OrElse oList Is Nothing OrElse Not oList.AllowNew
	End Function

	Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
		' Skipping the base call also skips raising the Enter event for such a grid.
		If IsWithoutRows() Then Return
		MyBase.OnEnter(e)
	End Sub

	''' <summary>
	''' Also with no list at all (the forms set DataSource to Nothing before disposing the grid): mono
	''' would end the edit on the list it does not have (NullReferenceException).
	''' </summary>
	Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
		' Skipping the base call also skips raising the Leave event in these cases.
		If Me.ListManager Is Nothing OrElse IsWithoutRows() Then Return
		MyBase.OnLeave(e)
	End Sub

	Public Shadows Property CurrentCell() As DataGridCell
		Get
			Return MyBase.CurrentCell
		End Get
		Set(ByVal Value As DataGridCell)
			' On a grid without rows the assignment is dropped silently, so the getter keeps
			' returning the base grid's value.
			If IsWithoutRows() Then Return
			MyBase.CurrentCell = Value
		End Set
	End Property

	''' <summary>
	''' Starts read-only with one table style that hides row headers. Every column method and
	''' ResizeColumns works on TableStyles(0), so this first style has to stay in place.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Me.ReadOnly = True
		Dim aGridTableStyle As New DataGridTableStyle
		aGridTableStyle.RowHeadersVisible = False
		' Added through the bsTableStyles wrapper; the style's MappingName is empty.
		Me.TableStyles.Add(aGridTableStyle)
		BackgroundColor = SystemColors.Window
	End Sub

	''' <summary>
	''' Toggles the current row's '_SELECT' only when the matching MouseDown hit column 0; it takes
	''' the current row to be the pressed row by the time Click fires.
	''' </summary>
	Private Sub GridClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
		If IsUseSelectMode Then
			If IsClickInFirstColumn Then
				If Me.CurrentRowIndex >= 0 Then
					With CType(Me.DataSource, DataView)
						.Item(Me.CurrentRowIndex).Row.Item("_SELECT") = Not CBool(.Item(Me.CurrentRowIndex).Row.Item("_SELECT"))
						' Moves the current cell to column 1 so the checkbox column does not stay
						' current.
						Me.CurrentCell = New DataGridCell(Me.CurrentRowIndex, 1)
						IsLastCheckAsSelectAll = False
					End With
				End If
			End If
			' Cleared in every case so a later click elsewhere cannot act on an old hit.
			IsClickInFirstColumn = False
		End If
	End Sub

	Private Sub GridMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
		If IsUseSelectMode Then
			' The hit is recorded here because the Click and DoubleClick events carry no
			' coordinates.
			Dim hti As DataGrid.HitTestInfo = Me.HitTest(e.X, e.Y)
			If hti.Type = HitTestType.Cell Then
				IsClickInFirstColumn = (hti.Column = 0)
			Else
				IsClickInFirstColumn = False
			End If
			' Any press in select mode ends the 'all checked' state for CheckAll.
			IsLastCheckAsSelectAll = False
		End If
	End Sub

	Private Sub GridCurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.CurrentCellChanged
		' The guard stops the nested CurrentCellChanged raised by SelectRow from running the row
		' highlighting again.
		If Me.bIsProcessingCell = False Then
			bIsProcessingCell = True
			' Only read-only columns highlight the whole row; a cell of an editable column is left
			' to normal cell editing.
			If IsCellReadOnly(Me.CurrentCell) Then
				SelectRow(Me.CurrentCell.RowNumber)
			End If
			bIsProcessingCell = False
		End If

		If IsUseSelectMode Then
			' Column 0 holds the check box and may not stay current, so the current cell moves to
			' column 1 of the same row. That assignment raises this handler again, which then sees
			' column 1 and stops.
			If Me.CurrentCell.ColumnNumber = 0 Then
				Me.CurrentCell = New DataGridCell(Me.CurrentCell.RowNumber, 1)
				IsLastCheckAsSelectAll = False
			End If
		End If
	End Sub

	''' <summary>
	''' Same toggle as GridClick, run for the press that completes a double-click, which MouseDown
	''' has flagged again.
	''' </summary>
	Private Sub GridDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
		If IsUseSelectMode Then
			If IsClickInFirstColumn Then
				If Me.CurrentRowIndex >= 0 Then
					With CType(Me.DataSource, DataView)
						.Item(Me.CurrentRowIndex).Row.Item("_SELECT") = Not CBool(.Item(Me.CurrentRowIndex).Row.Item("_SELECT"))
						Me.CurrentCell = New DataGridCell(Me.CurrentRowIndex, 1)
						IsLastCheckAsSelectAll = False
					End With
				End If
			End If
			IsClickInFirstColumn = False
		End If
	End Sub

	Private Sub GridKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
		If IsUseSelectMode Then
			' Space toggles the current row; setting e.Handled keeps the grid from treating the
			' space as typed input.
			If e.KeyChar = Chr(32) Then
				If Me.CurrentRowIndex >= 0 Then
					With CType(Me.DataSource, DataView)
						.Item(Me.CurrentRowIndex).Row.Item("_SELECT") = Not CBool(.Item(Me.CurrentRowIndex).Row.Item("_SELECT"))
						IsLastCheckAsSelectAll = False
					End With
					e.Handled = True
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Setting DataSource to Nothing also runs OnDataSourceChanged, which removes the RowChanged
	''' handler from the watched table.
	''' </summary>
	Private Sub bsDataGrid_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
		SearchText = Nothing
		SearchTime = Nothing
		Me.DataSource = Nothing
		Dim aGridTableStyle As DataGridTableStyle = TableStyles.Item(0)
	End Sub

	''' <summary>
	''' Saves the 'ID' value of the current row so RestoreCurRowId can find the same record after
	''' the view is refilled or resorted. It needs a DataView source whose 'ID' column converts to
	''' Integer.
	''' </summary>
	Public Sub SaveCurRowId()
		If Me.DataSource Is Nothing Then
			SelectedRowIdPrev = -1
			Exit Sub			
		End If	

		If Me.RowCount = 0 Then
			SelectedRowIdPrev = -1
			Exit Sub
		End If

		If Me.CurrentRowIndex > -1 Then
			With CType(Me.DataSource, DataView)
				SelectedRowIdPrev = CInt(.Item(Me.CurrentRowIndex).Item("ID"))			
			End With
		Else
			SelectedRowIdPrev = -1
		End If
	End Sub

	''' <summary>
	''' Looks through the view in order for the saved ID and makes that row current and highlighted.
	''' When no ID was saved, or the row is gone, row 0 is taken and its ID saved instead. Example:
	''' saved ID 42 found at index 7 makes row 7 current; not found, row 0 becomes current.
	''' </summary>
	Public Sub RestoreCurRowId()
		If Me.DataSource Is Nothing Then
			SelectedRowIdPrev = -1
			Exit Sub			
		End If
	
		' An empty view keeps the saved ID, so a call after the view is filled again can still
		' find the row.
		If Me.RowCount = 0 Then Exit Sub
		
		If SelectedRowIdPrev < 0 Then
			SelectRow(0)
			SaveCurRowId()
			Exit Sub
		End If

		With CType(Me.DataSource, DataView)
			For i As Integer = 0 To .Count - 1
				If CInt(.Item(i).Item("ID")) = SelectedRowIdPrev Then
					' SelectRow can throw inside the base grid; the row is still made current
					' right after.
					Try
						SelectRow(i)
					Catch ex As Exception
					End Try
					Me.CurrentRowIndex = i
					' Recorded again so the next SelectRow unselects this row.
					SelectedRowIndexPrev = i
					Exit Sub
				End If
			Next
		End With
		' Fallback when the saved ID is no longer in the view.
		SelectRow(0)
		SaveCurRowId()
		Me.CurrentRowIndex = 0
		SelectedRowIndexPrev = 0
	End Sub

	''' <summary>
	''' Sets '_SELECT' on the rows of the view's underlying table, so rows hidden by the view's
	''' filter change too. Repeated calls alternate between checking and unchecking all rows,
	''' steered by IsLastCheckAsSelectAll.
	''' </summary>
	Public Sub CheckAll()
		With CType(Me.DataSource, DataView)
			Dim loRow As DataRow
			If IsLastCheckAsSelectAll Then
				For Each loRow In .Table.Rows
					loRow.Item("_SELECT") = False
				Next
				IsLastCheckAsSelectAll = False
			Else
				For Each loRow In .Table.Rows
					loRow.Item("_SELECT") = True
				Next
				IsLastCheckAsSelectAll = True
			End If
		End With
	End Sub

	''' <summary>
	''' Scrolls only when the row lies beyond the second-to-last visible slot, with the new scroll
	''' value lnRow - (VisibleRowCount - 2). Example: 10 visible rows and lnRow 15 give 15 - 8 = 7;
	''' rows 1 to 8 in that grid cause no scroll.
	''' </summary>
	Public Sub ScrollToRow(ByVal lnRow As Integer)
		If Me.DataSource Is Nothing Then Exit Sub
		If (lnRow > VisibleRowCount - 2) Then
			GridVScrolled(Me, New ScrollEventArgs(ScrollEventType.LargeIncrement, lnRow - (VisibleRowCount - 2)))
		End If

		' Row 0 scrolls back to the top.
		If lnRow = 0 Then
			GridVScrolled(Me, New ScrollEventArgs(ScrollEventType.LargeIncrement, lnRow))
		End If
	End Sub

	''' <summary>
	''' Appends the columns collected in a bsBrowseInfo to the grid's first table style in their
	''' index order; the bsBrowseInfo itself is left as it is.
	''' </summary>
	Public Sub InitializeColumns(ByRef bi As bsBrowseInfo)
		Dim i As Integer
		Dim aGridTableStyle As DataGridTableStyle = TableStyles.Item(0)
		For i = 0 To (bi.ColumnCount - 1)
			aGridTableStyle.GridColumnStyles.Add(bi.Columns(i).DataGridColumn)
		Next
	End Sub

	''' <summary>
	''' Removes only the column styles; the table style stays, so the Add methods can go on using
	''' TableStyles(0).
	''' </summary>
	Public Overridable Sub Clear()
		Dim aGridTableStyle As DataGridTableStyle = TableStyles.Item(0)
		aGridTableStyle.GridColumnStyles.Clear()
	End Sub

	''' <summary>
	''' Appends a ready-made column style to the first table style.
	''' </summary>
	Overridable Sub AddColumn(ByRef oColumnStyle As DataGridColumnStyle)
		Dim aGridTableStyle As DataGridTableStyle = TableStyles.Item(0)
		aGridTableStyle.GridColumnStyles.Add(oColumnStyle)
		aGridTableStyle.Dispose()
		aGridTableStyle = Nothing
	End Sub

	''' <summary>
	''' A single width makes a fixed-width column: MinWidth equals MaxWidth, so in ResizeColumns its
	''' range is 0 and it never grows. Always read-only.
	''' </summary>
	Overridable Sub AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal nWidth As Integer)
		Me.AddTextColumn(cField, cCaption, nWidth, nWidth, True)
	End Sub

	''' <summary>
	''' Fixed-width, read-only integer column, as for the single-width text column.
	''' </summary>
	Overridable Sub AddIntegerColumn(ByVal cField As String, ByVal cCaption As String, ByVal nWidth As Integer)
		Me.AddIntegerColumn(cField, cCaption, nWidth, nWidth, True)
	End Sub

	''' <summary>
	''' Read-only text column whose width ResizeColumns can stretch from nMinWidth up to nMaxWidth.
	''' </summary>
	Overridable Sub AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal nMinWidth As Integer, ByVal nMaxWidth As Integer)
		Me.AddTextColumn(cField, cCaption, nMinWidth, nMaxWidth, True)
	End Sub

	''' <summary>
	''' Always read-only. Alignment is set after HeaderText, and bsTextColumn's Alignment setter
	''' writes the header again, so a right-aligned header gets its " '" suffix from that second
	''' write.
	''' </summary>
	Overridable Sub AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal nAlignment As HorizontalAlignment)
		Dim aGridTableStyle As DataGridTableStyle
		Dim aGridTextColumn As New bsTextColumn
		aGridTableStyle = Me.TableStyles(0)
		aGridTextColumn.MappingName = cField
		aGridTextColumn.HeaderText = cCaption
		' The column starts at its minimum width; ResizeColumns later widens it toward MaxWidth.
		aGridTextColumn.Width = minwidth
		aGridTextColumn.MaxWidth = maxwidth
		aGridTextColumn.MinWidth = minwidth
		aGridTextColumn.ReadOnly = True
		aGridTextColumn.Alignment = nAlignment
		aGridTableStyle.GridColumnStyles.Add(aGridTextColumn)
		aGridTextColumn.Dispose()
		aGridTextColumn = Nothing
		aGridTableStyle.Dispose()
		aGridTableStyle = Nothing
	End Sub

	''' <summary>
	''' Like the alignment overload, but read-only comes from the caller and the alignment stays at
	''' the default.
	''' </summary>
	Overridable Sub AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)
		Dim aGridTableStyle As DataGridTableStyle
		Dim aGridTextColumn As New bsTextColumn
		aGridTableStyle = Me.TableStyles(0)
		aGridTextColumn.MappingName = cField
		aGridTextColumn.HeaderText = cCaption
		aGridTextColumn.Width = minwidth
		aGridTextColumn.MaxWidth = maxwidth
		aGridTextColumn.MinWidth = minwidth
		aGridTextColumn.ReadOnly = lReadOnly
		aGridTableStyle.GridColumnStyles.Add(aGridTextColumn)
		aGridTextColumn.Dispose()
		aGridTextColumn = Nothing
		aGridTableStyle.Dispose()
		aGridTableStyle = Nothing
	End Sub

	''' <summary>
	''' Fixed-width, read-only date column.
	''' </summary>
	Overridable Sub AddDateColumn(ByVal cField As String, ByVal cCaption As String, ByVal nWidth As Integer)
		Me.AddDateColumn(cField, cCaption, nWidth, nWidth, True)
	End Sub

	''' <summary>
	''' A bsDateColumn is a text-box column with the same width and header rules as bsTextColumn;
	''' ResizeColumns reaches its widths through the iBsGridColumn branch.
	''' </summary>
	Overridable Sub AddDateColumn(ByVal cField As String, ByVal cCaption As String, _
				ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)
		Dim aGridTableStyle As DataGridTableStyle
		Dim aGridTextColumn As New bsDateColumn
		aGridTableStyle = Me.TableStyles(0)
		aGridTextColumn.MappingName = cField
		aGridTextColumn.HeaderText = cCaption
		aGridTextColumn.Width = minwidth
		aGridTextColumn.MaxWidth = maxwidth
		aGridTextColumn.MinWidth = minwidth
		aGridTextColumn.ReadOnly = lReadOnly
		aGridTableStyle.GridColumnStyles.Add(aGridTextColumn)
		aGridTextColumn.Dispose()
		aGridTextColumn = Nothing
		aGridTableStyle.Dispose()
		aGridTableStyle = Nothing
	End Sub
	''' <summary>
	''' nTextBoxMaxLen limits how many characters the column's edit box accepts.
	''' </summary>
	Overridable Sub AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean, ByVal nTextBoxMaxLen As Integer)
		Dim aGridTableStyle As DataGridTableStyle
		Dim aGridTextColumn As New bsTextColumn
		aGridTableStyle = Me.TableStyles(0)
		aGridTextColumn.MappingName = cField
		aGridTextColumn.HeaderText = cCaption
		aGridTextColumn.Width = minwidth
		aGridTextColumn.MaxWidth = maxwidth
		aGridTextColumn.MinWidth = minwidth
		aGridTextColumn.ReadOnly = lReadOnly
		aGridTextColumn.TextBox.MaxLength = nTextBoxMaxLen
		aGridTableStyle.GridColumnStyles.Add(aGridTextColumn)
		aGridTextColumn.Dispose()
		aGridTextColumn = Nothing
		aGridTableStyle.Dispose()
		aGridTableStyle = Nothing
	End Sub

	''' <summary>
	''' Integer column with a width range; its header is stored without the right-alignment suffix.
	''' </summary>
	Overridable Sub AddIntegerColumn(ByVal cField As String, ByVal cCaption As String, _
				ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)
		Dim aGridTableStyle As DataGridTableStyle
		Dim aBsIntegerColumn As New bsIntegerColumn
		aGridTableStyle = Me.TableStyles(0)
		aBsIntegerColumn.MappingName = cField
		aBsIntegerColumn.HeaderText = cCaption
		aBsIntegerColumn.Width = minwidth
		aBsIntegerColumn.MaxWidth = maxwidth
		aBsIntegerColumn.MinWidth = minwidth
		aBsIntegerColumn.ReadOnly = lReadOnly
		aGridTableStyle.GridColumnStyles.Add(aBsIntegerColumn)
		aBsIntegerColumn.Dispose()
		aBsIntegerColumn = Nothing
		aGridTableStyle.Dispose()
		aGridTableStyle = Nothing
	End Sub

	''' <summary>
	''' Single width gives a fixed-width check box column.
	''' </summary>
	Overridable Sub AddBoolColumn(ByVal cField As String, ByVal cCaption As String, ByVal width As Integer, ByVal lReadOnly As Boolean)
		Me.AddBoolColumn(cField, cCaption, width, width, lReadOnly)
	End Sub

	''' <summary>
	''' Centred, and with AllowNull False so the check box has only the checked and unchecked
	''' states.
	''' </summary>
	Overridable Sub AddBoolColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)
		Dim aGridTableStyle As DataGridTableStyle
		Dim aGridBoolColumn As New bsBoolColumn
		aGridTableStyle = Me.TableStyles(0)
		aGridBoolColumn.MappingName = cField
		aGridBoolColumn.HeaderText = cCaption
		aGridBoolColumn.Width = minwidth
		aGridBoolColumn.MaxWidth = maxwidth
		aGridBoolColumn.MinWidth = minwidth
		aGridBoolColumn.ReadOnly = lReadOnly
		aGridBoolColumn.Alignment = HorizontalAlignment.Center
		aGridBoolColumn.AllowNull = False
		aGridTableStyle.GridColumnStyles.Add(aGridBoolColumn)
		aGridBoolColumn.Dispose()
		aGridBoolColumn = Nothing
		aGridTableStyle.Dispose()
		aGridTableStyle = Nothing
	End Sub

    ''' <summary>
    ''' Centred bsTimePickerColumn; an editable cell shows a DateTimePicker over it while being
    ''' edited.
    ''' </summary>
    Overridable Sub AddTimePickerColumn(ByVal cField As String, ByVal cCaption As String, _
                    ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)
        Dim aGridTableStyle As DataGridTableStyle
        Dim aTimePickerColumn As bsTimePickerColumn
        aTimePickerColumn = New bsTimePickerColumn()
        aGridTableStyle = Me.TableStyles(0)
        aTimePickerColumn.MappingName = cField
        aTimePickerColumn.HeaderText = cCaption
        aTimePickerColumn.Width = minwidth
        aTimePickerColumn.MaxWidth = maxwidth
        aTimePickerColumn.MinWidth = minwidth
        aTimePickerColumn.ReadOnly = lReadOnly
        aTimePickerColumn.Alignment = HorizontalAlignment.Center
        aGridTableStyle.GridColumnStyles.Add(aTimePickerColumn)
        aTimePickerColumn.Dispose()
        aTimePickerColumn = Nothing
        aGridTableStyle.Dispose()
        aGridTableStyle = Nothing
    End Sub

    ''' <summary>
    ''' The given bsCombo is placed on the grid as this column's editor and also supplies the
    ''' displayed text for each stored id.
    ''' </summary>
    Overridable Sub AddComboColumn(ByVal cmCombo As bsCombo, ByVal cField As String, _
                    ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, _
                    ByVal lReadOnly As Boolean)
        Dim aGridTableStyle As DataGridTableStyle
        Dim aComboColumn As bsComboBoxColumn
        aComboColumn = New bsComboBoxColumn(cmCombo)
        aGridTableStyle = Me.TableStyles(0)
        aComboColumn.MappingName = cField
        aComboColumn.HeaderText = cCaption
        aComboColumn.Width = minwidth
        aComboColumn.MaxWidth = maxwidth
        aComboColumn.MinWidth = minwidth
        aComboColumn.ReadOnly = lReadOnly
        aComboColumn.Alignment = HorizontalAlignment.Center
        aGridTableStyle.GridColumnStyles.Add(aComboColumn)
    End Sub

	''' <summary>
	''' Refreshes the horizontal scroll bar and fits the columns into the width through
	''' ResizeColumns, so they fill the width instead of running past it whenever their minimum
	''' widths fit.
	''' </summary>
	Public Sub HideHorizScrollBar()
		Me.HorizScrollBar.Update()
		Me.ResizeColumns()
	End Sub

	''' <summary>
	''' ResizeColumns reads IsVertScrollBarVisible and from then on measures from the client width
	''' alone.
	''' </summary>
	Public Sub HideVertScrollBar()
		IsVertScrollBarVisible = False
		Me.VertScrollBar.Visible = False
	End Sub

	''' <summary>
	''' Shares the available width among the first table style's columns: all at their minimum when
	''' the width does not exceed the sum of minimums, all at their maximum when it covers the sum
	''' of maximums, otherwise each column gets the same fraction of its own range. Hidden bs
	''' columns report 0 for both bounds; other column types keep their current width. Skipped while
	''' the grid has no parent.
	''' </summary>
	Public Sub ResizeColumns()
		Dim aGridColumn As DataGridColumnStyle
		If Me.Parent Is Nothing Then Exit Sub
		SuspendLayout()

		Dim aGridTableStyle As DataGridTableStyle = TableStyles.Item(0)
		Dim nSumMaxWidth As Integer = 0
		Dim nSumMinWidth As Integer = 0
		Dim nSumCurrentWidth As Integer
		Dim nControlWidth As Integer
		' Every branch leaves 4 pixels spare from the measured width.
		If Me.VertScrollBar Is Nothing Then
			nControlWidth = Me.ClientSize.Width - 4
		Else
			If IsVertScrollBarVisible = True Then
				' With at least as many rows as fit, the vertical scroll bar is taken to be
				' showing, so its system width is subtracted from the full control width; RowCount
				' is -1 for other source types, which takes the other branch.
				If VisibleRowCount <= RowCount Then
					nControlWidth = Me.Width - SystemInformation.VerticalScrollBarWidth _
							- 4
				Else
					nControlWidth = Me.ClientSize.Width - 4
				End If
			Else
				nControlWidth = Me.ClientSize.Width - 4
			End If
		End If

		For Each aGridColumn In aGridTableStyle.GridColumnStyles
			If TypeOf aGridColumn Is bsTextColumn Then
				nSumMinWidth += CType(aGridColumn, bsTextColumn).MinWidth
				nSumMaxWidth += CType(aGridColumn, bsTextColumn).MaxWidth
			ElseIf TypeOf aGridColumn Is bsBoolColumn Then
				nSumMinWidth += CType(aGridColumn, bsBoolColumn).MinWidth
				nSumMaxWidth += CType(aGridColumn, bsBoolColumn).MaxWidth
			ElseIf TypeOf aGridColumn Is iBsGridColumn Then
				nSumMinWidth += CType(aGridColumn, iBsGridColumn).MinWidth
				nSumMaxWidth += CType(aGridColumn, iBsGridColumn).MaxWidth
			Else
				' Columns that are not bs columns count with their present width as both minimum
				' and maximum.
				nSumMinWidth += aGridColumn.Width
				nSumMaxWidth += aGridColumn.Width
			End If
		Next

		' Columns that are not bs columns keep their width in this branch and the next.
		If nControlWidth <= nSumMinWidth Then
			' size columns to MinWidth
			For Each aGridColumn In aGridTableStyle.GridColumnStyles
				If TypeOf aGridColumn Is bsTextColumn Then
					aGridColumn.Width = CType(aGridColumn, bsTextColumn).MinWidth
				ElseIf TypeOf aGridColumn Is bsBoolColumn Then
					aGridColumn.Width = CType(aGridColumn, bsBoolColumn).MinWidth
				ElseIf TypeOf aGridColumn Is iBsGridColumn Then
					aGridColumn.Width = CType(aGridColumn, iBsGridColumn).MinWidth
				End If
			Next
		ElseIf nControlWidth >= nSumMaxWidth Then
			' size columns to MaxWidth
			For Each aGridColumn In aGridTableStyle.GridColumnStyles
				If TypeOf aGridColumn Is bsTextColumn Then
					aGridColumn.Width = CType(aGridColumn, bsTextColumn).MaxWidth
				ElseIf TypeOf aGridColumn Is bsBoolColumn Then
					aGridColumn.Width = CType(aGridColumn, bsBoolColumn).MaxWidth
				ElseIf TypeOf aGridColumn Is iBsGridColumn Then
					aGridColumn.Width = CType(aGridColumn, iBsGridColumn).MaxWidth
				End If
			Next
		Else
			Dim nColumnMinWidth As Integer
			Dim nColumnMaxWidth As Integer
			Dim nColumnWidth As Integer
			Dim nSumColumnWidth As Integer = 0
			Dim nAddPixel As Integer
			' Example: width 300, minimum sum 200 and maximum sum 400 give factor (300 - 200) /
			' (400 - 200) = 0.5, so a 50..90 column gets 50 + Floor(40 * 0.5) = 70. This branch
			' runs only when the width lies strictly between the two sums, so the divisor is above
			' zero.
			Dim nFactor As Single = CSng(nControlWidth - nSumMinWidth) / CSng(nSumMaxWidth - _
					nSumMinWidth)
			' the size of the new width shall be between min and max
			For Each aGridColumn In aGridTableStyle.GridColumnStyles
				If TypeOf aGridColumn Is bsTextColumn Then
					nColumnMinWidth = CType(aGridColumn, bsTextColumn).MinWidth
					nColumnMaxWidth = CType(aGridColumn, bsTextColumn).MaxWidth
				ElseIf TypeOf aGridColumn Is bsBoolColumn Then
					nColumnMinWidth = CType(aGridColumn, bsBoolColumn).MinWidth
					nColumnMaxWidth = CType(aGridColumn, bsBoolColumn).MaxWidth
				ElseIf TypeOf aGridColumn Is iBsGridColumn Then
					nColumnMinWidth = CType(aGridColumn, iBsGridColumn).MinWidth
					nColumnMaxWidth = CType(aGridColumn, iBsGridColumn).MaxWidth
				Else
					nColumnMinWidth = aGridColumn.Width
					nColumnMaxWidth = aGridColumn.Width
				End If
				' Floor rounds each column down, so the widths together never exceed nControlWidth
				' and the remainder is handed out below.
				aGridColumn.Width = nColumnMinWidth + Math.Floor((nColumnMaxWidth - _
						nColumnMinWidth) * nFactor)
				nSumColumnWidth += aGridColumn.Width
			Next
			' as a result of the rounding there may be free space left. So we
			' add the missing pixels to the columns, which can be enlarged.
			nAddPixel = nControlWidth - nSumColumnWidth
			' Hands out the leftover pixels one per column per pass, in column order, passing over
			' columns already at their maximum. Example: 3 leftover pixels and 4 growable columns
			' widen the first three by 1. As the sum of maximums exceeds the width here, the
			' columns have more room than there are leftover pixels, so the loop ends.
			While nAddPixel > 0
				For Each aGridColumn In aGridTableStyle.GridColumnStyles
					If nAddPixel <= 0 Then Exit For
					If TypeOf aGridColumn Is bsTextColumn Then
						nColumnMaxWidth = CType(aGridColumn, bsTextColumn).MaxWidth
					ElseIf TypeOf aGridColumn Is bsBoolColumn Then
						nColumnMaxWidth = CType(aGridColumn, bsBoolColumn).MaxWidth
					ElseIf TypeOf aGridColumn Is iBsGridColumn Then
						nColumnMaxWidth = CType(aGridColumn, iBsGridColumn).MaxWidth
					Else
						nColumnMaxWidth = aGridColumn.Width
					End If
					If aGridColumn.Width < nColumnMaxWidth Then
						aGridColumn.Width = aGridColumn.Width + 1
						nAddPixel = nAddPixel - 1
					End If
				Next
			End While
		End If

		' Lays the grid out again with the new widths.
		Me.ResumeLayout(True)
	End Sub

	''' <summary>
	''' Every operation ends in a SpecificRow call that clamps the row into 0..RowCount-1, makes it
	''' current, highlights it and resets the incremental search; nRow is read only for SpecificRow.
	''' Does nothing on an empty grid or a source type RowCount does not count.
	''' </summary>
	Public Overridable Sub [GoTo](ByVal where As GoToOperation, ByVal nRow As Integer)
		If Me.RowCount < 1 Then Exit Sub
		Select Case where
			Case GoToOperation.FirstRow
				Me.GoTo(GoToOperation.SpecificRow, 0)

			Case GoToOperation.LastRow
				Me.GoTo(GoToOperation.SpecificRow, Me.RowCount - 1)

			Case GoToOperation.PrevRow
				Me.GoTo(GoToOperation.SpecificRow, Me.CurrentRowIndex - 1)

			Case GoToOperation.NextRow
				Me.GoTo(GoToOperation.SpecificRow, Me.CurrentRowIndex + 1)

			Case GoToOperation.PageUp
				' The first PageUp jumps to the top visible row; when that row is already current
				' it goes a page above it, clamped to 0. Example: top 20, current 25 goes to 20;
				' top 20, current 20, 10 visible goes to 10.
				If Me.TopRowIndex <> Me.CurrentRowIndex Then
					Me.GoTo(GoToOperation.SpecificRow, Me.TopRowIndex)
				Else
					Me.GoTo(GoToOperation.SpecificRow, Me.TopRowIndex - Me.VisibleRowCount)
				End If

			Case GoToOperation.PageDown
				' On the last row PageDown does nothing.
				If Me.CurrentRowIndex < (Me.RowCount - 1) Then
					' The target is TopRowIndex + VisibleRowCount - 2; when that row is already
					' current it moves a page further. Example: top 0, 10 visible: current 3 goes
					' to 8, current 8 goes to 18, clamped to the last row.
					If (Me.TopRowIndex + Me.VisibleRowCount) - 2 <> Me.CurrentRowIndex _
							Then
						Me.GoTo(GoToOperation.SpecificRow, (Me.TopRowIndex + _
								Me.VisibleRowCount) - 2)
					Else
						Me.GoTo(GoToOperation.SpecificRow, Me.CurrentRowIndex + _
								Me.VisibleRowCount)
					End If
				End If

			Case GoToOperation.SpecificRow
				' Clamping lets PrevRow on row 0 and NextRow on the last row stay where they are
				' instead of failing.
				If nRow < 0 Then
					nRow = 0
				ElseIf nRow >= Me.RowCount Then
					nRow = Me.RowCount - 1
				End If
				' After clamping this holds whenever RowCount is at least 1, which the first line
				' of GoTo ensures.
				If nRow >= 0 And nRow < Me.RowCount Then
					Me.CurrentRowIndex = nRow
					SearchText = ""
					' SelectRow sets CurrentRowIndex again and records the row for the next
					' unselect.
					Me.SelectRow(nRow)
				End If
		End Select
	End Sub

	''' <summary>
	''' Keeps at most one row highlighted: indices outside 0..RowCount-1 are ignored, the row from
	''' the previous call is unselected, then the new row is selected and made current. Errors from
	''' the base grid are swallowed, and the index is recorded either way.
	''' </summary>
	Overridable Sub SelectRow(ByVal nRowIndex As Integer)
		If Me.RowCount = 0 Then Exit Sub
		If nRowIndex < 0 Then Exit Sub
		If nRowIndex > Me.RowCount - 1 Then Exit Sub

		' The previous index is checked against the current count because the list may have shrunk
		' since it was stored.
		If SelectedRowIndexPrev > -1 And SelectedRowIndexPrev < RowCount Then
			UnSelectRow(SelectedRowIndexPrev)
		End If

		Try
			Me.Select(nRowIndex)
			CurrentRowIndex = nRowIndex
		Catch ex As Exception
		End Try
		SelectedRowIndexPrev = nRowIndex
	End Sub

	''' <summary>
	''' Wraps UnSelect so that an index the grid no longer has is ignored instead of throwing.
	''' </summary>
	Overridable Sub UnSelectRow(ByVal row As Integer)
		Try
			Me.UnSelect(row)
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Reads the ReadOnly flag of the first table style's column under the point; a point that hits
	''' no cell counts as not read-only.
	''' </summary>
	Private Function IsCellReadOnly(ByVal x As Integer, ByVal y As Integer) As Boolean
		Dim hti As DataGrid.HitTestInfo = Me.HitTest(x, y)
		If hti.Type = HitTestType.Cell Then
			IsCellReadOnly = Me.TableStyles(0).GridColumnStyles(hti.Column).ReadOnly
		Else
			IsCellReadOnly = False
		End If
	End Function

	''' <summary>
	''' The column index is looked up in the first table style, the one every method of this grid
	''' builds.
	''' </summary>
	Private Function IsCellReadOnly(ByVal cell As DataGridCell) As Boolean
		IsCellReadOnly = Me.TableStyles(0).GridColumnStyles(cell.ColumnNumber).ReadOnly
	End Function

	Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim hti As DataGrid.HitTestInfo = Me.HitTest(e.X, e.Y)

		If hti.Type = HitTestType.Cell Then
			If Me.CurrentCell.ColumnNumber = hti.Column And Me.CurrentCell. _
					RowNumber = hti.Row Then
				' Clicking inside the current cell. Don't pass to the base
				' class or we'll go into edit mode.
				Exit Sub
			End If
		End If

		' With Shift held the base grid never sees the press, so the current row stays where the
		' range started; SelectShiftRows ignores a negative row index.
		If IsUseShiftSelectMode Then
			If Me.IsPressedShift Then
				SelectShiftRows(Me.CurrentRowIndex, hti.Row)
			Else
				MyBase.OnMouseDown(e)
			End If
		Else
			MyBase.OnMouseDown(e)
		End If
	End Sub

	''' <summary>
	''' Sets '_SELECT' on every row from the lower to the higher of the two indices, inclusive; with
	''' Alt also held each row in the range is flipped instead. An end outside 0..RowCount-1 makes
	''' it do nothing. Example: RowFrom 7, RowTo 3 covers rows 3 to 7.
	''' </summary>
	Private Sub SelectShiftRows(ByVal RowFrom As Integer, ByVal RowTo As Integer)
		Dim x As Integer
		If RowFrom > -1 AndAlso RowTo > -1 AndAlso RowFrom < RowCount AndAlso RowTo < RowCount Then
			If RowFrom > RowTo Then
				x = RowFrom
				RowFrom = RowTo
				RowTo = x				
			End If

			With CType(Me.DataSource, DataView)
				For i As Integer = RowFrom To RowTo
					If Me.IsPressedAlt = True Then
						.Item(i).Item("_SELECT") = Not CBool(.Item(i).Item("_SELECT"))
					Else
						.Item(i).Item("_SELECT") = True
					End If
				Next
			End With
		End If
	End Sub

	''' <summary>
	''' Returns the index of the first row in view order whose value in the view's sort column
	''' starts with the text, ignoring case, or -1. It needs a DataView whose Sort begins with a
	''' bracketed column name such as '[NAME] ASC'; the text is trimmed in place through ByRef, and
	''' empty text gives row 0.
	''' </summary>
	Private Function FindInDataView(ByRef text As String) As Integer
		Dim dv As DataView
		If TypeOf DataSource Is DataView Then
			dv = CType(DataSource, DataView)
		Else
			Return -1
		End If

		text = text.Trim
		If dv.Count <= 0 Then Return -1
		If dv.Sort = "" Then Return -1

		Dim nSortIndex As Integer = -1
		Dim i As Integer
		For i = 0 To dv.Table.Columns.Count - 1
			Dim aDataColumn As DataColumn = dv.Table.Columns(i)

			' Only the first sort key counts, and only in bracketed form; a Sort written without
			' brackets finds no column, and the search gives -1.
			If dv.Sort.ToUpper().StartsWith("[" & _
					aDataColumn.ColumnName.ToUpper() & "]") Then
				nSortIndex = i
				Exit For
			End If


		Next

		If nSortIndex = -1 Then Return -1
		Dim t As Type = dv.Table.Columns(nSortIndex).DataType

		' String columns are compared as trimmed, upper-cased text; only string and DateTime
		' columns can be searched, any other type gives -1.
		If t.FullName = "System.String" Then
			Dim nTemp As Integer = -1
			If text.Length = 0 Then
				nTemp = 0
			Else
				For i = 0 To dv.Count - 1
					Dim aRow As DataRow = dv.Item(i).Row
					Dim cValue As String = aRow.Item(nSortIndex).ToString() _
							.ToUpper().Trim()
					If cValue.StartsWith(text.ToUpper()) Then
						nTemp = i
						Exit For
					End If
				Next
			End If
			Return nTemp
		End If

		' Dates are written in the current culture's short date pattern with '/' and '.' removed,
		' so digits typed without separators match the start of a date.
		If t.FullName = "System.DateTime" Then
			Dim nTemp As Integer = -1
			If text.Length = 0 Then
				nTemp = 0
			Else
				For i = 0 To dv.Count - 1
					Dim aRow As DataRow = dv.Item(i).Row
					Dim cValue As String = CType(aRow.Item(nSortIndex), _
							DateTime).ToShortDateString()
					cValue = cValue.Replace("/", "")
					cValue = cValue.Replace(".", "")
					If cValue.StartsWith(text.ToUpper()) Then
						nTemp = i
						Exit For
					End If
				Next
			End If
			Return nTemp
		End If

		Return -1
	End Function

	''' <summary>
	''' Incremental search: letters and digits extend SearchText, Backspace shortens it, and a row
	''' found by FindInDataView becomes current and highlighted. Other characters go on to the base
	''' grid. A pause longer than Main.DelayIncSearch milliseconds starts a new search.
	''' </summary>
	Protected Overrides Function ProcessDialogChar(ByVal charCode As Char) As Boolean
		' If the pressed key was "alt", don't do anything.
		If IsPressedAlt Then
			' The flag is consumed here, so only the one character that came with Alt skips the
			' search.
			IsPressedAlt = False
			Return MyBase.ProcessDialogChar(charCode)
		End If

		Dim cTemp As String = ""
		Dim lOkay As Boolean = False
		Dim dv As DataView
		If TypeOf Me.DataSource Is DataView Then
			dv = CType(DataSource, DataView)
		Else
			Return MyBase.ProcessDialogChar(charCode)
		End If

		Dim dtNow As DateTime = DateTime.Now
		' SearchTime is refreshed for every character, including those the search does not use.
		If dtNow.Subtract(SearchTime).TotalMilliseconds > Main.DelayIncSearch Then
			SearchText = ""
		End If
		SearchTime = dtNow

		If Char.IsLetterOrDigit(charCode) Then
			cTemp = SearchText & CStr(charCode)
			lOkay = True
		ElseIf Asc(charCode) = Keys.Back Then
			If SearchText.Length > 0 Then
				cTemp = SearchText.Substring(0, SearchText.Length - 1)
			Else
				cTemp = ""
			End If
			lOkay = True
		End If

		If lOkay Then
			' cTemp comes back trimmed through ByRef.
			Dim nIndex As Integer = FindInDataView(cTemp)
			' When nothing matches, SearchText keeps its old value, so a character that matches no
			' row is not added to it.
			If nIndex >= 0 Then
				' Unselects the current row directly rather than through SelectRow, so
				' SelectedRowIndexPrev is not updated by the search.
				UnSelect(Me.CurrentRowIndex)
				Me.CurrentRowIndex = nIndex
				Me.Select(nIndex)
				SearchText = cTemp
			End If
			' Returning False lets the character continue to the grid's normal key handling
			' instead of the base dialog-character processing.
			Return False
		End If
		Return MyBase.ProcessDialogChar(charCode)
	End Function

	''' <summary>
	''' Takes over navigation: arrows, Home, End and paging go through GoTo, Tab and Shift+Tab move
	''' the focus to the next or previous control of the form, and most Shift, Alt and Ctrl
	''' combinations and Left/Right are swallowed by returning True. Enter returns False, so it goes
	''' on as an ordinary key instead of to the base grid's dialog-key handling.
	''' </summary>
	Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
		Select Case True
			' Checked first, so any key pressed with both Ctrl and Shift is swallowed, whatever
			' else is held.
			Case (keyData And (Keys.Shift Or Keys.Control)) = (Keys.Shift Or Keys.Control)
				' ctrl and shift key combinations are not allowed in this grid
				Return True
		End Select

		Select Case keyData
			Case Keys.Enter
				Return False

			Case Keys.Alt Or Keys.Shift
				' just ignore that key combination
				Return True

			' Mono's grid takes Escape and starts the current cell's edit again, reading a row that
			' a grid without rows has not (IsWithoutRows).
			Case Keys.Escape
				' A grid with rows lets Escape fall out of the Select and reach the base handler
				' at the end.
				If IsWithoutRows() Then Return True

			Case Keys.Shift Or Keys.Tab

				' Moves backward among tab-stop controls, including nested ones, wrapping at the
				' start of the form.
				Me.FindForm.SelectNextControl(Me, False, True, True, True)
				Return True

			Case Keys.Tab

				' Moves forward in the same way, so Tab always leaves the grid instead of moving
				' between cells.
				Me.FindForm.SelectNextControl(Me, True, True, True, True)
				Return True

			Case Keys.Up

				Me.GoTo(GoToOperation.PrevRow, 0)
				Return True

			Case Keys.PageUp

				Me.GoTo(GoToOperation.PageUp, 0)
				Return True

			' Ctrl with Up, Down, Home or End acts like the plain key.
			Case Keys.Control Or Keys.Up
				Me.GoTo(GoToOperation.PrevRow, 0)
				Return True

			Case Keys.Home

				Me.GoTo(GoToOperation.FirstRow, 0)
				Return True

			Case Keys.Control Or Keys.Home
				Me.GoTo(GoToOperation.FirstRow, 0)
				Return True

			Case Keys.Down

				Me.GoTo(GoToOperation.NextRow, 0)
				Return True

			Case Keys.PageDown

				Me.GoTo(GoToOperation.PageDown, 0)
				Return True

			Case Keys.End

				Me.GoTo(GoToOperation.LastRow, 0)
				Return True

			Case Keys.Control Or Keys.Down
				Me.GoTo(GoToOperation.NextRow, 0)
				Return True

			Case Keys.Control Or Keys.End
				Me.GoTo(GoToOperation.LastRow, 0)
				Return True

			' Left and Right, alone or with a modifier, do nothing here; the grid moves between
			' rows only.
			Case Keys.Shift Or Keys.Left
				Return True

			Case Keys.Shift Or Keys.Right

				Return True

			Case Keys.Right

				Return True


			Case Keys.Left

				Return True

			Case Keys.Control Or Keys.Left
				Return True

			Case Keys.Control Or Keys.Right
				Return True

			Case Keys.Shift Or Keys.Home
				Return True

			Case Keys.Shift Or Keys.End
				Return True

			Case Keys.Shift Or Keys.Up
				Return True

			Case Keys.Shift Or Keys.Down
				Return True

			Case Keys.Shift Or Keys.PageUp
				Return True

			Case Keys.Shift Or Keys.PageDown
				Return True

			' Ctrl+A is swallowed as well.
			Case Keys.Control Or Keys.A
				Return True

			Case Keys.Alt Or Keys.Left
				Return True

			Case Keys.Alt Or Keys.Right
				Return True

			Case Keys.Alt Or Keys.Home
				Return True

			Case Keys.Alt Or Keys.End
				Return True

			Case Keys.Alt Or Keys.Up
				Return True

			Case Keys.Alt Or Keys.Down
				Return True

			Case Keys.Alt Or Keys.PageUp
				Return True

			Case Keys.Alt Or Keys.PageDown
				Return True


		End Select

		Return MyBase.ProcessDialogKey(keyData)
	End Function

	Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
		' The base OnKeyDown is not called, so the KeyDown event is not raised for this grid; only
		' the modifier flags change.
		If e.Shift Then
			IsPressedShift = True
		End If
		If e.Alt Then
			IsPressedAlt = True
		End If
	End Sub

	Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
		' Each flag is cleared once a key is released without that modifier held.
		If Not e.Shift Then
			IsPressedShift = False
		End If
		If Not e.Alt Then
			IsPressedAlt = False
		End If
	End Sub

	'-----------------------------------------------------------------------------
	' alias to change to the first row if grid becomes visible
	'-----------------------------------------------------------------------------
	Private Sub Grid_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
		' Runs only once, the first time visibility changes with the grid's window made (a grid added
		' to a form already shown turns visible before that, and mono refuses CurrentCell then).
		If IsNotCurrentCell AndAlso IsHandleCreated Then
			' Cleared before setting CurrentCell so this never runs a second time.
			IsNotCurrentCell = False
			If CurrentRowIndex >= 0 Then
				' Column 1 is set as in select mode, then SelectRow makes row 0 current and
				' highlighted whatever row was current before.
				Me.CurrentCell = New DataGridCell(CurrentRowIndex, 1)
				SelectRow(0)
			End If
		End If
	End Sub

	''' <summary>
	''' After the base paint, draws an ascending or descending sort arrow in the header of the
	''' sorted column. The column is found by comparing the view's Sort, stripped of brackets and
	''' any ' DESC', with each column's MappingName while adding up widths, so the offset is that
	''' column's right edge measured from the left of the control.
	''' </summary>
	Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
		MyBase.OnPaint(pe)

		Dim nImageOffset As Integer = 0	
			
		Dim lDesc As Boolean = False
		Dim lSortColumn As Boolean = False
		If TypeOf DataSource Is DataView Then
			Dim dv As DataView = CType(DataSource, DataView)
			
			If dv.Sort.Length > 2 Then
				If dv.Sort.EndsWith("DESC") Then
					lDesc = True
					' Example: Sort '[NAME] DESC' has 11 characters, and Substring(1, 11 - 7)
					' gives 'NAME'. In the other branch only a Sort written as just '[Column]'
					' matches.
					Dim cSort As String = dv.Sort.Substring(1, dv.Sort.Length - 7) _
							.ToUpper()
					For Each oColStyle As DataGridColumnStyle In Me.TableStyles(0) _
							.GridColumnStyles
						nImageOffset += oColStyle.Width
						If oColStyle.MappingName.ToUpper() = cSort Then
							lSortColumn = True
							Exit For
						End If
					Next
				Else
					Dim cSort As String = dv.Sort.Substring(1, dv.Sort.Length - 2) _
							.ToUpper()
					For Each oColStyle As DataGridColumnStyle In Me.TableStyles(0) _
							.GridColumnStyles
						nImageOffset += oColStyle.Width
						If oColStyle.MappingName.ToUpper() = cSort Then
							lSortColumn = True
							Exit For
						End If
					Next
				End If
			End If
		End If


		If lSortColumn Then
			' The arrow image is drawn 15 pixels left of the column's right edge and 4 pixels from
			' the top.
			nImageOffset -= 15
			If lDesc Then
				pe.Graphics.DrawImage(Main.IC.ImSortDESC, nImageOffset, 4)
			Else
				pe.Graphics.DrawImage(Main.IC.ImSortASC, nImageOffset, 4)
			End If
		End If

	End Sub

	''' <summary>
	''' Text column with MinWidth and MaxWidth for ResizeColumns, a Visible switch that blanks the
	''' header and makes both widths read as 0, and read-only editing that moves the row highlight
	''' instead of opening an editor.
	''' </summary>
	Public Class bsTextColumn
		Inherits DataGridTextBoxColumn
		Implements iBsGridColumn

		Private _maxwidth As Integer = 60
		Private _minwidth As Integer = 60
		Private _visible As Boolean = True
		Private _headertext As String
		Private _Alignment As HorizontalAlignment
		''' <summary>
		''' Row this column last highlighted while read-only; -1 for none.
		''' </summary>
		Private SelectedRow As Integer = -1

		''' <summary>
		''' Shadows the base HeaderText: a right-aligned column stores the caption with " '"
		''' appended and the getter hands it back without it; a hidden column reads as empty.
		''' </summary>
		Public Property HeaderText() As String
			Get
				If _visible = True Then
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
			Set(ByVal Value As String)
				If Me.Alignment = HorizontalAlignment.Right Then
					MyBase.HeaderText = Value + " '"
				Else
					MyBase.HeaderText = Value
				End If
				' _headertext keeps the header as stored, suffix included, so setting Visible back
				' to True restores it exactly.
				_headertext = MyBase.HeaderText
			End Set
		End Property

		Public Property MaxWidth() As Integer Implements iBsGridColumn.MaxWidth
			Get
				' A hidden column reports 0, so ResizeColumns sizes it to nothing.
				If _visible = True Then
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
				If _visible = True Then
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
				' Hiding blanks the base header text; showing restores it from _headertext.
				_visible = Value
				If _visible = True Then
					MyBase.HeaderText = _headertext
				Else
					MyBase.HeaderText = ""
				End If
			End Set
		End Property

		''' <summary>
		''' Returns the column itself, so bsBrowseInfo and InitializeColumns can add it to a table
		''' style.
		''' </summary>
		Public ReadOnly Property DataGridColumn() As System.Windows.Forms.DataGridColumnStyle Implements iBsGridColumn.DataGridColumn
			Get
				Return Me
			End Get
		End Property

		''' <summary>
		''' Read-only columns open no editor: when SelectedRow holds a valid row other than rowNum,
		''' that row is unselected and rowNum selected and remembered. The upper bound is List.Count
		''' + 1.
		''' </summary>
		Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal lreadOnly As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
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

		Public Overrides Property Alignment() As HorizontalAlignment
			Get
				Return MyBase.Alignment
			End Get
			Set(ByVal Value As HorizontalAlignment)
				' The header is read before and written after the change, so the " '" suffix
				' follows the new alignment. Example: caption 'Sum' set while left-aligned becomes
				' "Sum '" once the alignment turns Right.
				Dim cTemp As String = HeaderText
				MyBase.Alignment = Value
				HeaderText = cTemp
			End Set
		End Property
	End Class

	''' <summary>
	''' Date column with the same width, visibility, header and read-only editing rules as
	''' bsTextColumn, kept as its own type for the AddDateColumn methods.
	''' </summary>
	Public Class bsDateColumn
		Inherits DataGridTextBoxColumn
		Implements iBsGridColumn

		Private _MaxWidth As Integer = 60
		Private _MinWidth As Integer = 60
		Private _Visible As Boolean = True
		Private _HeaderText As String
		Private _Alignment As HorizontalAlignment
		Private SelectedRow As Integer = -1

		Public Property HeaderText() As String
			Get
				If _Visible = True Then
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
			Set(ByVal Value As String)
				If Me.Alignment = HorizontalAlignment.Right Then
					MyBase.HeaderText = Value + " '"
				Else
					MyBase.HeaderText = Value
				End If
				_HeaderText = MyBase.HeaderText
			End Set
		End Property

		Public Property MaxWidth() As Integer Implements iBsGridColumn.MaxWidth
			Get
				If _Visible = True Then
					Return _MaxWidth
				Else
					Return 0
				End If
			End Get
			Set(ByVal Value As Integer)
				_MaxWidth = Value
			End Set
		End Property

		Public Property MinWidth() As Integer Implements iBsGridColumn.MinWidth
			Get
				If _Visible = True Then
					Return _MinWidth
				Else
					Return 0
				End If
			End Get
			Set(ByVal Value As Integer)
				_MinWidth = Value
			End Set
		End Property

		Public Property Visible() As Boolean Implements iBsGridColumn.Visible
			Get
				Return _Visible
			End Get
			Set(ByVal Value As Boolean)
				_Visible = Value
				If _Visible Then
					MyBase.HeaderText = _HeaderText
				Else
					MyBase.HeaderText = ""
				End If
			End Set
		End Property

		Public ReadOnly Property DataGridColumn() As System.Windows.Forms.DataGridColumnStyle Implements iBsGridColumn.DataGridColumn
			Get
				Return Me
			End Get
		End Property

		Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal lreadOnly As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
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

		Public Overrides Property Alignment() As HorizontalAlignment
			Get
				Return MyBase.Alignment
			End Get
			Set(ByVal Value As HorizontalAlignment)
				Dim cTemp As String = HeaderText
				MyBase.Alignment = Value
				HeaderText = cTemp
			End Set
		End Property
	End Class

	''' <summary>
	''' Integer column with the same rules as bsTextColumn except that the setter stores the header
	''' unchanged for any alignment; the getter still strips a trailing " '" when right-aligned.
	''' </summary>
	Public Class bsIntegerColumn
		Inherits DataGridTextBoxColumn
		Implements iBsGridColumn

		Private _maxwidth As Integer = 60
		Private _minwidth As Integer = 60
		Private _visible As Boolean = True
		Private _headertext As String
		Private SelectedRow As Integer = -1

		Public Property HeaderText() As String
			Get
				If _visible = True Then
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
			Set(ByVal Value As String)
				If Me.Alignment = HorizontalAlignment.Right Then
					MyBase.HeaderText = Value
				Else
					MyBase.HeaderText = Value
				End If
				_headertext = Value
			End Set
		End Property

		Public Property MaxWidth() As Integer Implements iBsGridColumn.MaxWidth
			Get
				If _visible = True Then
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
				If _visible = True Then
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
				If _visible = True Then
					MyBase.HeaderText = _headertext
				Else
					MyBase.HeaderText = ""
				End If
			End Set
		End Property

		Public ReadOnly Property DataGridColumn() As System.Windows.Forms.DataGridColumnStyle Implements iBsGridColumn.DataGridColumn
			Get
				Return Me
			End Get
		End Property

		Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal lreadOnly As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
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

		Public Overrides Property Alignment() As HorizontalAlignment
			Get
				Return MyBase.Alignment
			End Get
			Set(ByVal Value As HorizontalAlignment)
				Dim cTemp As String = HeaderText
				MyBase.Alignment = Value
				HeaderText = cTemp
			End Set
		End Property
	End Class

	''' <summary>
	''' Check box column with the width and visibility rules of the other bs columns; its header has
	''' no alignment suffix.
	''' </summary>
	Public Class bsBoolColumn
		Inherits DataGridBoolColumn
		Implements iBsGridColumn

		Private _maxwidth As Integer = 60
		Private _minwidth As Integer = 60
		Private _visible As Boolean = True
		Private _headertext As String

		''' <summary>
		''' Mono's DataGridBoolColumn starts with editing_row 0 (not -1), so it draws row 0 from its
		''' edit state, an empty box, until a cell of the column is edited: the first row's tick is
		''' not shown.
		''' </summary>
		Public Sub New()
			MyBase.New()
			Dim fiEditingRow As System.Reflection.FieldInfo = GetType(DataGridBoolColumn).GetField("editing_row", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
			' When the field is not found the base value is left as it is.
			If fiEditingRow IsNot Nothing Then fiEditingRow.SetValue(Me, -1)
		End Sub

		Public Property HeaderText() As String
			Get
				If _visible = True Then
					Return MyBase.HeaderText
				Else
					Return ""
				End If
			End Get
			Set(ByVal Value As String)
				_headertext = Value
				MyBase.HeaderText = Value
			End Set
		End Property

		Public Property MaxWidth() As Integer Implements iBsGridColumn.MaxWidth
			Get
				If _visible = True Then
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
				If _visible = True Then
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
				If _visible = True Then
					MyBase.HeaderText = _headertext
				Else
					MyBase.HeaderText = ""
				End If
			End Set
		End Property

		Public ReadOnly Property DataGridColumn() As System.Windows.Forms.DataGridColumnStyle Implements iBsGridColumn.DataGridColumn
			Get
				Return Me
			End Get
		End Property

	End Class

	''' <summary>
	''' Ordered list of column definitions built before they are placed on a grid; InitializeColumns
	''' adds each one's DataGridColumn to the grid. Columns are found by index or by MappingName,
	''' ignoring case.
	''' </summary>
	Public Class bsBrowseInfo
		Public IsSelected As Boolean = False
		''' <summary>
		''' Nothing until the first AddColumn, so ColumnCount and the indexers need at least one
		''' column to have been added.
		''' </summary>
		Private ci() As iBsGridColumn

		Default Public Overloads ReadOnly Property [Columns](ByVal index As Integer) As iBsGridColumn
			Get
				Return ci(index)
			End Get
		End Property

		''' <summary>
		''' Returns the first column whose MappingName equals the name ignoring case, or Nothing
		''' when none does.
		''' </summary>
		Default Public Overloads ReadOnly Property [Columns](ByVal columnname As String) _
				As iBsGridColumn
			Get
				Dim i As Integer
				Dim nIndex As Integer = -1
				For i = 0 To ci.Length - 1
					If ci(i).DataGridColumn.MappingName.ToUpper().Equals(columnname _
							.ToUpper()) Then
						nIndex = i
						Exit For
					End If
				Next

				If nIndex >= 0 Then
					Return ci(nIndex)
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
		''' Grows the array by one on each add by copying into a new array one element longer; the
		''' order of adding is the column order.
		''' </summary>
		Public Sub AddColumn(ByRef column As iBsGridColumn)
			If ci Is Nothing Then
				ReDim ci(0)
			Else
				Dim ci2(ci.Length) As iBsGridColumn
				Array.Copy(ci, ci2, ci.Length)
				ci = ci2
			End If
			ci(ci.Length - 1) = column
		End Sub

		Public Function AddTextColumn(ByVal cField As String, ByVal cCaption As String, _
				ByVal minwidth As Integer, ByVal maxwidth As Integer) As iBsGridColumn
			' Read-only text column with a width range.
			Return Me.AddTextColumn(cField, cCaption, minwidth, maxwidth, True)
		End Function

		Public Function AddTextColumn(ByVal cField As String, ByVal cCaption _
				As String, ByVal minwidth As Integer) As iBsGridColumn
			' A single width gives a fixed-width, read-only column.
			Return Me.AddTextColumn(cField, cCaption, minwidth, minwidth, True)
		End Function

		''' <summary>
		''' The alignment overload always makes the column read-only.
		''' </summary>
		Public Function AddTextColumn(ByVal cField As String, ByVal cCaption _
				As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal _
				nAlignment As HorizontalAlignment) As iBsGridColumn
			Dim GridTextColumn As New bsTextColumn
			GridTextColumn.MappingName = cField
			GridTextColumn.HeaderText = cCaption
			GridTextColumn.Width = minwidth
			GridTextColumn.MaxWidth = maxwidth
			GridTextColumn.MinWidth = minwidth
			GridTextColumn.ReadOnly = True
			GridTextColumn.Alignment = nAlignment
			AddColumn(GridTextColumn)
			Return GridTextColumn
		End Function

		Public Function AddTextColumn(ByVal cField As String, ByVal cCaption As String, _
				ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As _
				Boolean) As iBsGridColumn
			Dim GridTextColumn As New bsTextColumn
			GridTextColumn.MappingName = cField
			GridTextColumn.HeaderText = cCaption
			GridTextColumn.Width = minwidth
			GridTextColumn.MaxWidth = maxwidth
			GridTextColumn.MinWidth = minwidth
			GridTextColumn.ReadOnly = lReadOnly
			AddColumn(GridTextColumn)
			Return GridTextColumn
		End Function

		Public Function AddDateColumn(ByVal cField As String, ByVal cCaption As String, _
				ByVal minwidth As Integer) As iBsGridColumn
			Return Me.AddDateColumn(cField, cCaption, minwidth, minwidth, True)
		End Function

		Public Function AddDateColumn(ByVal cField As String, ByVal cCaption As String, _
				ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly _
				As Boolean) As iBsGridColumn
			Dim GridDateColumn As New bsDateColumn
			GridDateColumn.MappingName = cField
			GridDateColumn.HeaderText = cCaption
			GridDateColumn.Width = minwidth
			GridDateColumn.MaxWidth = maxwidth
			GridDateColumn.MinWidth = minwidth
			GridDateColumn.ReadOnly = lReadOnly
			AddColumn(GridDateColumn)
			Return GridDateColumn
		End Function

		Public Function AddBoolColumn(ByVal cField As String, ByVal cCaption As String, _
				ByVal width As Integer) As iBsGridColumn
			' Fixed-width, read-only check box column.
			Return Me.AddBoolColumn(cField, cCaption, width, width, True)
		End Function

		Public Function AddBoolColumn(ByVal cField As String, ByVal cCaption As String, _
				ByVal minwidth As Integer, ByVal maxwidth As Integer) As iBsGridColumn
			' Read-only check box column with a width range.
			Return Me.AddBoolColumn(cField, cCaption, minwidth, maxwidth, True)
		End Function

		Public Function AddBoolColumn(ByVal cField As String, ByVal cCaption As String, _
				ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly _
				As Boolean) As iBsGridColumn
			' Centred, with AllowNull False for a two-state check box, as in the grid's own
			' AddBoolColumn.
			Dim GridBoolColumn As New bsBoolColumn
			GridBoolColumn.MappingName = cField
			GridBoolColumn.HeaderText = cCaption
			GridBoolColumn.Width = minwidth
			GridBoolColumn.MaxWidth = maxwidth
			GridBoolColumn.MinWidth = minwidth
			GridBoolColumn.ReadOnly = lReadOnly
			GridBoolColumn.Alignment = HorizontalAlignment.Center
			GridBoolColumn.AllowNull = False
			AddColumn(GridBoolColumn)
			Return GridBoolColumn
		End Function

		Public Function AddTimePickerColumn(ByVal cField As String, ByVal cCaption As String, _
                ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As _
                Boolean) As iBsGridColumn
            ' Builds the column only; it gets its picker control when it is added to a grid's
            ' table style.
            Dim GridDateTimePickerColumn As New bsTimePickerColumn
            GridDateTimePickerColumn.MappingName = cField
            GridDateTimePickerColumn.HeaderText = cCaption
            GridDateTimePickerColumn.Width = minwidth
            GridDateTimePickerColumn.MaxWidth = maxwidth
            GridDateTimePickerColumn.MinWidth = minwidth
            GridDateTimePickerColumn.ReadOnly = lReadOnly
            GridDateTimePickerColumn.Alignment = HorizontalAlignment.Center
            AddColumn(GridDateTimePickerColumn)
            Return GridDateTimePickerColumn
        End Function
	End Class

	''' <summary>
	''' Shows a DateTime value as a short date and, for an editable column, lays a DateTimePicker
	''' over the cell while it is edited; a changed picker value is written back on Commit.
	''' </summary>
	Public Class bsTimePickerColumn
		Inherits DataGridColumnStyle
		Implements iBsGridColumn
		Private _maxwidth As Integer = 60
		Private _minwidth As Integer = 60
		Private _visible As Boolean = True
		Private _headertext As String
		''' <summary>
		''' One picker per column, shared by all rows and added to the grid's Controls in
		''' SetDataGridInColumn.
		''' </summary>
		Private timePicker As New DateTimePicker
		''' <summary>
		''' Set when the picker's value changes during an edit; Commit writes back only when it is
		''' set.
		''' </summary>
		Private isEditing As Boolean

		Public Overloads Property HeaderText() As String
			Get
				If _visible = True Then
					Return MyBase.HeaderText
				Else
					Return ""
				End If
			End Get
			Set(ByVal Value As String)
				_headertext = Value
				MyBase.HeaderText = Value
			End Set
		End Property

		Public Property MaxWidth() As Integer Implements iBsGridColumn.MaxWidth
			Get
				If _visible = True Then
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
				If _visible = True Then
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
				If _visible = True Then
					MyBase.HeaderText = _headertext
				Else
					MyBase.HeaderText = ""
				End If
			End Set
		End Property

		Public ReadOnly Property DataGridColumn() As System.Windows.Forms.DataGridColumnStyle Implements iBsGridColumn.DataGridColumn
			Get
				Return Me
			End Get
		End Property

		Public Sub New()
			MyBase.New()
			' Hidden until Edit places it over a visible cell.
			timePicker.Visible = False
		End Sub

		Protected Overrides Sub Abort(ByVal rowNum As Integer)
			isEditing = False
			' RemoveHandler with a new delegate to the same method removes the one added in Edit,
			' because delegates compare by target and method.
			RemoveHandler timePicker.ValueChanged, New EventHandler(AddressOf Me.TimePickerValueChanged)
			Me.Invalidate()
		End Sub

		Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
			' Empty bounds take the picker out of sight before the value is written.
			timePicker.Bounds = Rectangle.Empty
			RemoveHandler timePicker.ValueChanged, New EventHandler(AddressOf Me.TimePickerValueChanged)
			' An unchanged picker writes nothing, and True tells the grid the commit went through
			' either way.
			If Not isEditing Then
				Return True
			End If
			isEditing = False
			' Errors while converting or storing the value are swallowed; the edit still counts as
			' committed.
			Try
				Dim value As DateTime = timePicker.Value
				SetColumnValueAtRow(dataSource, rowNum, value)
			Catch
			End Try
			Me.Invalidate()
			Return True
		End Function


		Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
			If Me.ReadOnly Then
				Return
			End If
			' The row's value has to convert to a date.
			Dim value As DateTime = CDate(GetColumnValueAtRow(source, rowNum))
			If cellIsVisible Then
				' Placed 2 pixels inside the cell on every side: a 100 by 20 cell gives a 96 by 16
				' picker.
				timePicker.Bounds = New Rectangle(bounds.X + 2, bounds.Y + 2, bounds.Width - 4, bounds.Height - 4)
				timePicker.Value = value
				timePicker.Visible = True
				' Attached after Value is set, so loading the row's value does not count as a
				' change.
				AddHandler timePicker.ValueChanged, New EventHandler(AddressOf Me.TimePickerValueChanged)
			Else
				timePicker.Value = value
				timePicker.Visible = False
			End If
			If timePicker.Visible Then
				DataGridTableStyle.DataGrid.Invalidate(bounds)
			End If
		End Sub

		Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
			' Width 100, height the picker's preferred height plus 4, the same height the two
			' methods below give.
			Return New Size(100, timePicker.PreferredHeight + 4)
		End Function

		Protected Overrides Function GetMinimumHeight() As Integer
			Return timePicker.PreferredHeight + 4
		End Function

		Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
			Return timePicker.PreferredHeight + 4
		End Function

		Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
			Paint(g, bounds, source, rowNum, False)
		End Sub 'Paint

		Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
			Paint(g, bounds, source, rowNum, Brushes.Red, Brushes.Blue, alignToRight)
		End Sub 'Paint

		Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
			' Draws the value in the 'd' short date format with the grid's font, 2 pixels below
			' the top of the cell.
			Dim value As DateTime = CDate(GetColumnValueAtRow(source, rowNum))
			Dim rect As Rectangle = bounds
			g.FillRectangle(backBrush, rect)
			rect.Offset(0, 2)
			rect.Height -= 2
			g.DrawString(value.ToString("d"), DataGridTableStyle.DataGrid.Font, foreBrush, RectangleF.FromLTRB(rect.X, rect.Y, rect.Right, rect.Bottom))
		End Sub 'Paint

		''' <summary>
		''' Moves the picker from any previous parent into the new grid's Controls so it can lie
		''' over the cells; Nothing only detaches it.
		''' </summary>
		Protected Overrides Sub SetDataGridInColumn(ByVal value As DataGrid)
            MyBase.SetDataGridInColumn(value)
            If (timePicker.Parent IsNot Nothing) Then
                timePicker.Parent.Controls.Remove(timePicker)
            End If
			If (value IsNot Nothing) Then
				value.Controls.Add(timePicker)
			End If
		End Sub

		Private Sub TimePickerValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			isEditing = True
			' ColumnStartedEditing tells the grid that the cell has pending changes, so it calls
			' Commit when the edit ends.
			MyBase.ColumnStartedEditing(timePicker)
		End Sub

	End Class

	''' <summary>
	''' Column of integer ids whose cell text comes from the bsCombo's GetTextById and whose editor
	''' is that same combo shown over the cell.
	''' </summary>
	Public Class bsComboBoxColumn
		Inherits DataGridColumnStyle
		Implements iBsGridColumn

		Private _maxwidth As Integer = 60
		Private _minwidth As Integer = 60
		Private _visible As Boolean = True
		Private _headertext As String
		Private cmCombo As bsCombo
		Private isEditing As Boolean

		Public Overloads Property HeaderText() As String
			Get
				If _visible = True Then
					Return MyBase.HeaderText
				Else
					Return ""
				End If
			End Get
			Set(ByVal Value As String)
				_headertext = Value
				MyBase.HeaderText = Value
			End Set
		End Property

		Public Property MaxWidth() As Integer Implements iBsGridColumn.MaxWidth
			Get
				If _visible = True Then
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
				If _visible = True Then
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
				If _visible = True Then
					MyBase.HeaderText = _headertext
				Else
					MyBase.HeaderText = ""
				End If
			End Set
		End Property

		Public ReadOnly Property DataGridColumn() As System.Windows.Forms.DataGridColumnStyle Implements iBsGridColumn.DataGridColumn
			Get
				Return Me
			End Get
		End Property

		Public Sub New(ByVal cmCombo As bsCombo)
			MyBase.New()
			Me.cmCombo = cmCombo
			' The combo's ValueChanged writes the new id straight into the grid's current row,
			' apart from Commit.
			AddHandler cmCombo.ValueChanged, AddressOf ComboValueChanged
			cmCombo.Visible = False
		End Sub

		Protected Overrides Sub Abort(ByVal rowNum As Integer)
			isEditing = False
			Me.Invalidate()
		End Sub

		Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
			cmCombo.Bounds = Rectangle.Empty
			If Not isEditing Then
				Return True
			End If
			isEditing = False
			Try
				Dim value As Integer = cmCombo.Value
				SetColumnValueAtRow(dataSource, rowNum, value)
			Catch
			End Try
			Me.Invalidate()
			Return True
		End Function

		Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
			If Me.ReadOnly Then
				Return
			End If
			Dim value As Integer = CInt(GetColumnValueAtRow(source, rowNum))
			If cellIsVisible Then
				' The combo covers the whole cell.
				cmCombo.Bounds = New Rectangle(bounds.X + 0, bounds.Y + 0, bounds.Width - 0, bounds.Height - 0)
				cmCombo.Value = value
				cmCombo.Visible = True
				' Editing is reported to the grid as soon as the combo is shown.
				MyBase.ColumnStartedEditing(cmCombo)
			Else
				cmCombo.Value = value
				cmCombo.Visible = False
			End If
			If cmCombo.Visible Then
				DataGridTableStyle.DataGrid.Invalidate(bounds)
			End If
		End Sub

		Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
			' Width is the column's MinWidth, which is 0 while the column is hidden.
			Return New Size(Me.MinWidth, cmCombo.PreferredHeight)
		End Function

		Protected Overrides Function GetMinimumHeight() As Integer
			Return cmCombo.PreferredHeight
		End Function

		Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
			Return cmCombo.PreferredHeight
		End Function

		Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
			Paint(g, bounds, source, rowNum, False)
		End Sub 'Paint

		Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
			Paint(g, bounds, source, rowNum, Brushes.Red, Brushes.Blue, alignToRight)
		End Sub 'Paint

		Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
			Dim value As Integer = CInt(GetColumnValueAtRow(source, rowNum))
			Dim rect As Rectangle = bounds
			g.FillRectangle(backBrush, rect)
			rect.Offset(0, 2)
			rect.Height -= 2
			' The id's text is drawn 3 pixels from the left and 2 from the top, on a single line.
			g.DrawString(cmCombo.GetTextById(value), DataGridTableStyle.DataGrid.Font, foreBrush, RectangleF.FromLTRB(rect.X + 3, rect.Y, rect.Right, rect.Bottom), New StringFormat(StringFormatFlags.NoWrap))
		End Sub

		Protected Overrides Sub SetDataGridInColumn(ByVal value As DataGrid)
			MyBase.SetDataGridInColumn(value)
			If (cmCombo.Parent IsNot Nothing) Then
				cmCombo.Parent.Controls.Remove(cmCombo)
			End If
			If (value IsNot Nothing) Then
				value.Controls.Add(cmCombo)
			End If
		End Sub

		''' <summary>
		''' Finds this column's position in the table style by reference and writes the combo's
		''' value into that column of the current row through the grid's indexer. Example: as the
		''' third column style, nCol ends at 2.
		''' </summary>
		Private Sub ComboValueChanged()
			Dim nValue As Integer = cmCombo.Value
			Dim nCol As Integer = 0
			For Each dgcs As DataGridColumnStyle In DataGridTableStyle.GridColumnStyles
				If Me Is dgcs Then
					Exit For
				End If
				nCol += 1
			Next
			DataGridTableStyle.DataGrid(DataGridTableStyle.DataGrid.CurrentRowIndex, nCol) = nValue
		End Sub
	End Class

	''' <summary>
	''' Common shape of the bs column types, read by ResizeColumns and bsBrowseInfo: width bounds,
	''' visibility and the underlying column style.
	''' </summary>
	Public Interface iBsGridColumn
		ReadOnly Property DataGridColumn() As System.Windows.Forms.DataGridColumnStyle
		Property [MinWidth]() As Integer
		Property [MaxWidth]() As Integer
		Property [Visible]() As Boolean
	End Interface

	''' <summary>
	''' Targets for GoTo; every value except SpecificRow ignores the row argument.
	''' </summary>
	Public Enum GoToOperation
		FirstRow
		LastRow
		PrevRow
		NextRow
		PageUp
		PageDown
		SpecificRow
	End Enum


End Class
