' Supplies two grid building blocks. bsColTextBox is a text column for the older DataGrid whose
' header and width bounds collapse when it is hidden. bsGrid is a DataGridView with a fixed
' full-row single-select setup, column-adding helpers, read-only colouring and typed prefix
' search. A grid goes through these steps in order: ClearAll remembers the selected row positions
' and drops every column, the Add methods rebuild the columns, and once a data source is bound,
' DataBindingComplete reselects the remembered rows or the rows matching ids from SetSelectedIds.
' Run then sorts on a search column and applies IsReadOnly.
Imports System.Diagnostics.Debug
Imports System.ComponentModel
Imports ExtAPI
Imports Common

''' <summary>
''' Column style for the older DataGrid. Hiding it blanks the header and reports zero width bounds,
''' while the header text last set is kept so that showing the column again can restore it.
''' </summary>
Public Class bsColTextBox
    Inherits DataGridTextBoxColumn

    Private _MaxWidth As Integer = 60
    Private _MinWidth As Integer = 60
    Private _Visible As Boolean = True
    Private _HeaderText As String
    Private _EditMode As String
    Private _cAlign As String
    Private SelectedRow As Integer = -1

    Public Shadows Property HeaderText() As String
        Get
            If _Visible = True Then
                Return MyBase.HeaderText
            Else
                Return ""
            End If
        End Get
        Set(ByVal cValue As String)
            _HeaderText = cValue
            MyBase.HeaderText = cValue
        End Set
    End Property

    ''' <summary>
    ''' A hidden column reports 0; for example, a MaxWidth set to 120 reads 120 only while Visible
    ''' is True.
    ''' </summary>
    Property MaxWidth() As Integer
        Get
            If _Visible Then
                Return _MaxWidth
            Else
                Return 0
            End If

        End Get
        Set(ByVal Value As Integer)
            _MaxWidth = Value
        End Set
    End Property

    Property MinWidth() As Integer
        Get
            If _Visible Then
                Return _MinWidth
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            _MinWidth = Value
        End Set
    End Property


    Property Visible() As Boolean
        Get
            Return _Visible
        End Get
        Set(ByVal lValue As Boolean)

            _Visible = lValue
            If _Visible Then
                MyBase.HeaderText = _HeaderText
            Else
                MyBase.HeaderText = ""
            End If
        End Set
    End Property

    Property cAlign() As String
        Get
            Return _cAlign
        End Get
        Set(ByVal Value As String)
            _cAlign = Value
            ' Any value that matches neither of the two compared constants, including Nothing,
            ' gives left alignment.
            Select Case _cAlign
                Case CN.CENTER
                    Alignment = HorizontalAlignment.Center
                Case CN.RIGHT
                    Alignment = HorizontalAlignment.Right
                Case Else
                    Alignment = HorizontalAlignment.Left
            End Select
        End Set
    End Property



    Property EditMode() As String
        Set(ByVal Value As String)
            _EditMode = Value
            ' Only the one compared value makes the column read-only; every other value, including
            ' Nothing, makes it editable.
            If _EditMode = CN.NOEDIT Then
                Me.ReadOnly = True
            Else
                Me.ReadOnly = False
            End If
        End Set
        Get
            Return _EditMode
        End Get
    End Property

    ''' <summary>
    ''' Returns the column itself, typed as its base DataGridColumnStyle.
    ''' </summary>
    Public ReadOnly Property DataGridColumn() As DataGridColumnStyle
        Get
            Return Me
        End Get
    End Property

End Class


''' <summary>
''' The designer category "code" makes Visual Studio open this class in the code editor rather than
''' as a design surface.
''' </summary>
<DesignerCategory("code")> _
Public Class bsGrid
    Inherits DataGridView
    ''' <summary>
    ''' False from ClearAll until Run finishes.
    ''' </summary>
    Public IsGridFilled As Boolean = False ' заполнена ли таблица
    Private OldIndex As Integer = -1
    Private _IsReadOnly As Boolean
    Public IsSelectedIds As Boolean = False
    ''' <summary>
    ''' Row positions to reselect after the next binding. ClearAll creates the list, and so does
    ''' DataBindingComplete when IsSelectedIds is True; it must exist before SelectRow or
    ''' DataBindingComplete uses it.
    ''' </summary>
    Public SelectedRowsIndex As ArrayList
    Private SelectedIds As arIds
    ''' <summary>
    ''' The prefix typed so far and the time of the last keypress, both used by incremental search.
    ''' </summary>
    Private SearchText As String = ""
    Private SearchTime As Date = Date.Now

    Public Property IsReadOnly() As Boolean
        Get
            Return _IsReadOnly
        End Get
        Set(ByVal value As Boolean)
            _IsReadOnly = value
            Me.ReadOnly = value
            Dim i As Integer
            If value Then
                ' Going read-only greys every current column and the background; columns added
                ' afterwards aren't recoloured until this property is set again.
                For i = 0 To Columns.Count - 1
                    Columns(i).DefaultCellStyle.BackColor = System.Drawing.SystemColors.ControlLight
                Next
                BackgroundColor = System.Drawing.SystemColors.ControlLight
            Else
                ' Leaving read-only re-derives each column's ReadOnly from its ColMode, and only
                ' Read stays read-only. A ReadAndEdit column, which the Add methods create
                ' read-only, becomes editable here. Columns of other types, such as
                ' bsColNumericUpDown, keep their current ReadOnly.
                For i = 0 To Columns.Count - 1
                    Columns(i).DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
                    If TypeOf Columns(i) Is bsColumnText Then
                        If CType(Columns(i), bsColumnText).ColMode = ColMode.Read Then
                            Columns(i).ReadOnly = True
                        Else
                            Columns(i).ReadOnly = False
                        End If
                    ElseIf TypeOf Columns(i) Is bsColumnCheck Then
                        If CType(Columns(i), bsColumnCheck).ColMode = ColMode.Read Then
                            Columns(i).ReadOnly = True
                        Else
                            Columns(i).ReadOnly = False
                        End If
                    End If
                Next
                BackgroundColor = System.Drawing.SystemColors.Window
            End If
        End Set
    End Property

    ''' <summary>
    ''' Adds the hidden, unsortable id column. GetSelectedId and the id reselect in
    ''' DataBindingComplete read cell 0, so this must be the first column added. The Width of 0 goes
    ''' through bsColumnText.Width and becomes MinimumWidth.
    ''' </summary>
    Public Sub AddColumnId(ByVal sFldName As String)
        Dim r As New bsColumnText
        r.DataPropertyName = sFldName
        r.Width = 0
        r.ReadOnly = True
        r.Visible = False
        r.IsHidden = True

        r.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.Columns.Add(r)
    End Sub

    Public Sub AddColumnText(ByVal sFldName As String, ByVal sHeaderText As String, ByVal nWidth As Integer)
        ' Both shorter overloads default to ColMode.Read; this one also uses middle-left
        ' alignment.
        AddColumnText(sFldName, sHeaderText, nWidth, ColMode.Read, DataGridViewContentAlignment.MiddleLeft)
    End Sub

    Public Sub AddColumnText(ByVal sFldName As String, ByVal sHeaderText As String, ByVal nWidth As Integer, ByVal nAlign As DataGridViewContentAlignment)
        AddColumnText(sFldName, sHeaderText, nWidth, ColMode.Read, nAlign)
    End Sub

    Public Sub AddColumnText(ByVal sFldName As String, ByVal sHeaderText As String, ByVal nWidth As Integer, ByVal nReadOnly As ColMode, ByVal nAlign As DataGridViewContentAlignment)

        Dim r As New bsColumnText

        r.DataPropertyName = sFldName
        r.HeaderText = sHeaderText
        r.Width = nWidth
        r.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        r.ColMode = nReadOnly
        ' Only Edit makes the column editable at creation; Read and ReadAndEdit both start
        ' read-only, and a later IsReadOnly = False opens ReadAndEdit as well.
        If nReadOnly = ColMode.Edit Then
            r.ReadOnly = False
        Else
            r.ReadOnly = True
        End If

        ' A width of 0 hides the column; the Width setter has already raised the stored width to
        ' MinimumWidth.
        If nWidth = 0 Then
            r.Visible = False
        End If

        ' The cells and the header get the same alignment, so the header lines up with the data.
        r.DefaultCellStyle.Alignment = nAlign
        r.HeaderCell.Style.Alignment = nAlign

        Me.Columns.Add(r)

    End Sub

    Public Sub AddColumnNumericUpDown(ByVal sFldName As String, ByVal sHeaderText As String)

        Dim r As New bsColNumericUpDown
        r.DataPropertyName = sFldName
        r.HeaderText = sHeaderText
        ' Fill makes the column take a share of the spare grid width instead of a fixed width.
        r.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        r.ColMode = ColMode.Read
        Me.Columns.Add(r)
    End Sub

    Public Sub AddColumnNumericUpDown(ByVal sFldName As String, ByVal sHeaderText As String, ByVal nWidth As Integer, _
                           ByVal nReadOnly As ColMode, ByVal nAlign As DataGridViewContentAlignment)

        Dim r As New bsColNumericUpDown

        r.DataPropertyName = sFldName
        r.HeaderText = sHeaderText
        r.Width = nWidth
        r.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        r.ColMode = nReadOnly
        If nReadOnly = ColMode.Edit Then
            r.ReadOnly = False
        Else
            r.ReadOnly = True
        End If

        If nWidth = 0 Then
            r.Visible = False
        End If

        r.DefaultCellStyle.Alignment = nAlign
        r.HeaderCell.Style.Alignment = nAlign

        Me.Columns.Add(r)

    End Sub

    Public Sub AddColumnText(ByVal sFldName As String, ByVal sHeaderText As String)
        Dim r As New bsColumnText
        r.DataPropertyName = sFldName
        r.HeaderText = sHeaderText
        ' Sizes by Fill and stays read-only even after IsReadOnly = False, because its ColMode is
        ' Read.
        r.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        r.ColMode = ColMode.Read
        r.ReadOnly = True

        Me.Columns.Add(r)
    End Sub

    ' add check colunm
    Public Sub AddColumnCheck(ByVal sFldName As String, ByVal sHeaderText As String, ByVal nWidth As Integer)
        AddColumnCheck(sFldName, sHeaderText, nWidth, ColMode.Read)
    End Sub

    ' add check colunm
    Public Sub AddColumnCheck(ByVal sFldName As String, ByVal sHeaderText As String, _
    ByVal nWidth As Integer, ByVal nReadOnly As ColMode)

        Dim r As New bsColumnCheck

        r.DataPropertyName = sFldName
        r.HeaderText = sHeaderText
        r.Width = nWidth
        r.ColMode = nReadOnly
        If nReadOnly = ColMode.Edit Then
            r.ReadOnly = False
        Else
            r.ReadOnly = True
        End If
        ' Each cell is either checked or unchecked, never indeterminate.
        r.ThreeState = False
        r.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        If nWidth = 0 Then
            r.Visible = False
        End If
        Me.Columns.Add(r)
    End Sub

    Public Sub AddColumnComboBox(ByVal cmCombo As bsCombo, ByVal cField As String, ByVal cCaption As String, _
                    ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)

    End Sub


    ''' <summary>
    ''' Replaces the remembered positions with a single index, which the next DataBindingComplete
    ''' applies; ClearAll must have created SelectedRowsIndex first.
    ''' </summary>
    Public Sub SelectRow(ByVal Index As Integer)
        SelectedRowsIndex.Clear()
        SelectedRowsIndex.Add(Index)
    End Sub

    Public Sub ClearAll()
        IsGridFilled = False

        If SelectedRowsIndex IsNot Nothing Then
            SelectedRowsIndex.Clear()
            SelectedRowsIndex = Nothing
        End If

        ' The positions of the selected rows are kept before the columns go, so the next binding
        ' reselects the same positions; with nothing selected, row 0 is remembered. Positions are
        ' kept rather than rows, so a reordered source reselects whatever row lands at each
        ' position.
        SelectedRowsIndex = New ArrayList
        If SelectedRows.Count > 0 Then
            For i As Integer = 0 To SelectedRows.Count - 1
                SelectedRowsIndex.Add(SelectedRows(i).Index)
            Next
        Else
            SelectedRowsIndex.Add(0)
        End If

        ' Unbound (mono's grid refuses the empty text as a source).
        Me.DataSource = Nothing
        ' Every column is removed; the caller rebuilds them with the Add methods before binding
        ' again.
        Me.Columns.Clear()
    End Sub

    Public Sub Run(ByVal bIsReadOnly As Boolean)
        Dim i As Integer
        Dim fld As String
        Dim index As Integer = -1
        ' найдем столбец поиска
        For i = 0 To Columns.Count - 1
            fld = Columns(i).DataPropertyName.ToUpper.Trim
            Select Case fld
                Case "PAN"
                    index = i
                    Exit For
                Case "LASTNAME"
                    index = i
                    Exit For
                Case "CODE"
                    index = i
                    Exit For

                Case "DOS"
                    index = i
                    Exit For

            End Select
        Next
        ' сортируем 
        If index > -1 Then
            Sort(Columns(index), System.ComponentModel.ListSortDirection.Ascending)
        ElseIf Columns.Count > 1 Then
            Sort(Columns(1), System.ComponentModel.ListSortDirection.Ascending)
        End If

        IsGridFilled = True
        ' Applied last, so the colours and the per-column ReadOnly cover every column added so
        ' far.
        IsReadOnly = bIsReadOnly
    End Sub


    Public Function GetSelectedRow() As Object
        ' Needs a current cell; returns the bound item of that row, such as a DataRowView when the
        ' source is a DataTable.
        Return Rows(CurrentCell.RowIndex).DataBoundItem
    End Function

    Public Function GetSelectedId() As Integer
        ' Reads cell 0 of the current row as the id; CInt throws on a DBNull or non-numeric value.
        Return CInt(Rows(CurrentCell.RowIndex).Cells(0).Value)
    End Function

    Public Sub SetSortColumn(ByVal nColumn As Integer)
        ' An index past the last column is ignored; nColumn must not be negative.
        If ColumnCount <= nColumn Then Exit Sub
        Sort(Columns(nColumn), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    ''' <summary>
    ''' mono's grid looks up the sorted column's property by its exact name (Windows by any case):
    ''' the column takes the name as the bound list spells it.
    ''' </summary>
    Public Overrides Sub Sort(ByVal dataGridViewColumn As DataGridViewColumn, ByVal direction As System.ComponentModel.ListSortDirection)
        If DataSource IsNot Nothing AndAlso dataGridViewColumn.DataPropertyName <> "" Then
            ' Find with ignoreCase True matches, for example, DataPropertyName "lastname" to a
            ' list property "LastName" and renames the column to "LastName"; with no match or no
            ' data source, the name stays as it is.
            Dim pd As System.ComponentModel.PropertyDescriptor = BindingContext(DataSource, DataMember).GetItemProperties().Find(dataGridViewColumn.DataPropertyName, True)
            If pd IsNot Nothing Then dataGridViewColumn.DataPropertyName = pd.Name
        End If
        MyBase.Sort(dataGridViewColumn, direction)
    End Sub

    Public Function IsSomeSelected() As Boolean
        If SelectedRows.Count > 0 Then
            Return True
        End If
        Return False
    End Function

    Public Sub SetSelectedIds(ByVal Ids As arIds)
        ' Nothing in this class sets IsSelectedIds back to False, so every later binding reselects
        ' by these ids rather than by ClearAll's positions.
        SelectedIds = Ids
        IsSelectedIds = True
    End Sub

    ''' <summary>
    ''' Read is view only and Edit is editable from creation; ReadAndEdit is read-only at creation
    ''' and becomes editable once IsReadOnly is set to False.
    ''' </summary>
    Public Enum ColMode
        Read = 0
        ReadAndEdit = 1
        Edit = 2
    End Enum

    Public Class bsColumnCheck
        Inherits DataGridViewCheckBoxColumn
        Public ColMode As ColMode

    End Class

    Public Class bsColumnText
        Inherits DataGridViewTextBoxColumn
        Public IsAutoResize As Boolean = False
        Public IsHidden As Boolean = False
        Public ColMode As ColMode

        ''' <summary>
        ''' A width under MinimumWidth (0 for a hidden column) is taken as MinimumWidth, as on
        ''' Windows; mono's column refuses it.
        ''' </summary>
        Public Shadows Property Width() As Integer
            Get
                Return MyBase.Width
            End Get
            Set(ByVal Value As Integer)
                MyBase.Width = Math.Max(Value, MinimumWidth)
            End Set
        End Property
    End Class

    Public Class bsColumnComboBox
        Inherits DataGridViewComboBoxColumn
        Public IsAutoResize As Boolean = False
        Public IsHidden As Boolean = False
        Public ColMode As ColMode
    End Class


    Private Sub Grid_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        SearchText = Nothing
        SearchTime = Nothing
        DataSource = Nothing
    End Sub

    Public Sub New()
        BackgroundColor = System.Drawing.SystemColors.Window
        BorderStyle = BorderStyle.Fixed3D
        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
        AllowUserToOrderColumns = True
        AllowUserToResizeColumns = True
        AllowUserToResizeRows = False

        ' Only columns added through the Add methods appear; bound fields that have no column stay
        ' hidden.
        AutoGenerateColumns = False

        ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        RowHeadersVisible = False
        RowTemplate.Height = 18
        ShowCellToolTips = False
        VirtualMode = False

        AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        MultiSelect = False
        ' Clicking any cell selects its whole row, and only one row at a time.
        SelectionMode = DataGridViewSelectionMode.FullRowSelect

        ' The grid starts read-only; Run, through IsReadOnly, sets the final state.
        Me.ReadOnly = True
    End Sub


    Private Sub Grid_CellMouseDown(ByVal sender As Object, _
       ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) _
       Handles Me.CellMouseDown
        Dim bHeaderColumnDivider As Boolean

        Cursor = Cursors.Default

        ' Handles only header clicks (row -1) on sortable columns: a wait cursor shows while the
        ' sort runs, and Grid_Sorted restores the default cursor.
        If e.RowIndex = -1 Then
            If Columns(e.ColumnIndex).SortMode <> DataGridViewColumnSortMode.NotSortable Then
                bHeaderColumnDivider = False
                If ColumnCount = 0 Then
                    Exit Sub
                End If
                ' When column 0 is narrower than 10 pixels, as a hidden id column may be, column 1
                ' has no usable divider on its left, so only its right edge is excluded.
                If Columns(0).Width < 10 Then
                    If e.ColumnIndex = 1 Then
                        bHeaderColumnDivider = True
                    End If
                End If

                ' The 5-pixel bands at a column's edges are where a drag resizes instead of
                ' sorting. With width 100, an X from 6 to 94 shows the wait cursor, and for column
                ' 1 after a narrow column 0, any X below 95 does.
                If bHeaderColumnDivider Then
                    If e.Location.X < (Columns(e.ColumnIndex).Width - 5) Then
                        Cursor = Cursors.WaitCursor
                    End If
                Else
                    If e.Location.X > 5 And e.Location.X < (Columns(e.ColumnIndex).Width - 5) Then
                        Cursor = Cursors.WaitCursor
                    End If
                End If
            End If
        End If
    End Sub


    Private Sub Grid_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Sorted
        Cursor = Cursors.Default
    End Sub


    Private Sub Grid_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles Me.DataBindingComplete
        Dim i, j As Integer
        Dim nRow, nId As Integer

        ' Binding can leave a default selection; clearing it first means that only the rows picked
        ' below end up selected.
        ClearSelection()

        If IsSelectedIds = True Then
            SelectedRowsIndex = New ArrayList

            ' An empty id list selects row 0. Otherwise each id is found by a linear scan of cell
            ' 0, and its first matching row is added. An id with no row adds nothing, so if no id
            ' matches, no row is selected.
            If SelectedIds.Count = 0 Then
                SelectedRowsIndex.Add(0)
            Else
                For i = 0 To SelectedIds.Count - 1
                    nId = SelectedIds(i).Id
                    For j = 0 To Rows.Count - 1
                        If CInt(Rows(j).Cells(0).Value) = nId Then
                            SelectedRowsIndex.Add(j)
                            Exit For
                        End If
                    Next
                Next
            End If
        End If

        ' Out-of-range positions are skipped, for example a remembered row 7 after rebinding to 5
        ' rows.
        For i = 0 To SelectedRowsIndex.Count - 1
            nRow = CInt(SelectedRowsIndex(i))
            If nRow > -1 And nRow < RowCount Then
                Rows(nRow).Selected = True
            End If
        Next


    End Sub

#Region "incr search"

    Private IsPressedAlt As Boolean
    Private IsPressedCtrl As Boolean
    Private IsPressedShift As Boolean

    ''' <summary>
    ''' Modifier state is tracked across key events so that KeyPress, which carries no modifiers,
    ''' can tell shortcuts apart from typing.
    ''' </summary>
    Private Sub Grid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Shift Then IsPressedShift = True
        If e.Alt Then IsPressedAlt = True
        If e.Control Then IsPressedCtrl = True
    End Sub

    Private Sub Grid_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Each flag clears only when a key-up arrives with that modifier no longer held.
        If e.Shift = False Then IsPressedShift = False
        If e.Alt = False Then IsPressedAlt = False
        If e.Control = False Then IsPressedCtrl = False
    End Sub

    Private Sub Grid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Ctrl and Alt combinations and Escape don't feed the search; Shift is allowed, so capital
        ' letters can be typed.
        If IsPressedCtrl Then Exit Sub
        If IsPressedAlt Then Exit Sub
        If e.KeyChar = Chr(Keys.Escape) Then Exit Sub

        Dim sNew As String = ""
        Dim fFindNow As Boolean = False
        Dim dateNow As DateTime = DateTime.Now

        ' A pause longer than DelayIncSearch milliseconds since the last keypress starts a new
        ' prefix. Typing S then M quickly searches "SM", while a pause before M searches "M".
        If dateNow.Subtract(SearchTime).TotalMilliseconds > DelayIncSearch Then
            SearchText = ""
        End If

        SearchTime = dateNow

        ' sNew goes to FindStringInData by reference and comes back trimmed and upper-cased; it
        ' becomes SearchText only when a row matches. For example, after "SM" matches, an
        ' unmatched "SMX" leaves SearchText at "SM", so the next key extends "SM".
        sNew = SearchText & e.KeyChar
        fFindNow = True

        If fFindNow = True Then
            Dim index As Integer

            Cursor = Cursors.WaitCursor

            index = FindStringInData(sNew)

            Cursor = Cursors.Default

            If index >= 0 Then
                ClearSelection()
                SearchText = sNew
                Dim nCount As Integer = DisplayedRowCount(False)
                ' A match below the visible rows is scrolled to about mid-view: with 10 rows shown
                ' from row 0, a match at 25 makes row 20 the first displayed. A match above the
                ' view scrolls back to the top.
                Dim nWidth As Integer = CInt(nCount / 2)
                If index >= FirstDisplayedScrollingRowIndex Then
                    If index >= FirstDisplayedScrollingRowIndex + nCount Then
                        'Scroll bar step is different to move forward by more than one line
                        FirstDisplayedScrollingRowIndex = index - nWidth
                    End If
                Else
                    FirstDisplayedScrollingRowIndex = 0
                End If
                Rows(index).Selected = True

                ' SortedColumn can't be Nothing here, because FindStringInData returns -1 without
                ' it; the current cell moves to the match in the sorted column.
                CurrentCell = Rows(index).Cells(SortedColumn.Index)
            End If

            Return

        End If

    End Sub

    Private Function FindStringInData(ByRef sText As String) As Integer

        ' Trims and upper-cases the caller's string in place through ByRef; a prefix that is empty
        ' or all blanks finds nothing.
        sText = sText.Trim.ToUpper
        If sText.Length = 0 Then Return -1

        ' The search runs only in the sorted column, and only when that column's ValueType is
        ' String.
        If SortedColumn Is Nothing Then Return -1
        Dim index As Integer = SortedColumn.Index
        If index < 0 Then Return -1

        Dim colType As Type
        colType = Columns(index).ValueType()
        If colType.FullName = "System.String" Then
        Else
            Return -1
        End If

        Dim i As Integer
        Dim nFind As Integer = -1
        Dim sCurrent As String

        ' Returns the first row from the top whose trimmed, upper-cased value starts with the
        ' prefix, skipping empty cells. With Adams, Smith and Smythe, the prefix "SM" gives 1; the
        ' match ignores case because both sides are upper-cased.
        For i = 0 To Rows.Count - 1
            If Rows(i).Cells(index).Value Is Nothing OrElse IsDBNull(Rows(i).Cells(index).Value) Then Continue For
            sCurrent = CStr(Rows(i).Cells(index).Value).ToUpper.Trim

            If sCurrent.StartsWith(sText) Then
                nFind = i
                Exit For
            End If
        Next

        Return nFind

    End Function

#End Region
End Class
