' Maps between an integer key and its display text through a DataView, editing the text in TxText,
' with a side text box TxTextExt and a button that opens the FrLookUp picker. Derived classes
' implement Initialize, which the constructor calls before InitializeComponent, and supply rows
' through GetDataForLookup; the data property loads them lazily and caches the column positions of
' colValue and colText. A change made by typing and validating, or by picking a row, goes through
' ChangeValue2, which stores _value and _text and raises ValueChanged. A change set from code
' through Value goes through ChangeValue2 too but raises no event, and the Text setter bypasses
' ChangeValue2 altogether. A value of -1 means no matching row. Row searches return -1 until a
' derived class sets IsInitialized to True.
Partial Public MustInherit Class bsZipLookUpControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Carries the chosen value (-1 when none) and the text; it is raised only for changes made by
    ''' the user.
    ''' </summary>
    Event ValueChanged(ByRef data As bsLookUpControl.bsLookUpResultData)
    ''' <summary>
    ''' Names of the display-text and key columns. Set them in Initialize, before the data first
    ''' loads, because their positions are looked up only at that moment.
    ''' </summary>
    Protected colText As String
    Protected colValue As String
    ''' <summary>
    ''' Column positions cached from colValue and colText; IndexOf yields -1 when a name is not in
    ''' the table.
    ''' </summary>
    Private colValueIndex As Integer
    Private colTextIndex As Integer
    Private _data As DataView
    ''' <summary>
    ''' Passed unchanged to FrLookUp to describe how the grid is browsed.
    ''' </summary>
    Protected browseinfo As bsDataGrid.bsBrowseInfo
    ''' <summary>
    ''' Gates getRowIndexByValue and getRowIndexByText: while False, both return -1 without
    ''' scanning.
    ''' </summary>
    Protected IsInitialized As Boolean
    Protected cLookupCaption As String

    ''' <summary>
    ''' Runs from the constructor before InitializeComponent, so TxText, TxTextExt and BtLookUp do
    ''' not exist yet; its return value is ignored.
    ''' </summary>
    Protected MustOverride Function Initialize() As Boolean

    ''' <summary>
    ''' Loads the view on first read and resolves both column positions from it. GetDataForLookup
    ''' must then return a view, since its Table is read at once. The setter stores the view without
    ''' recomputing the positions, so a replacement must keep the same column layout.
    ''' </summary>
    Protected Property data() As DataView
        Get
            If _data Is Nothing Then
                _data = GetDataForLookup()
                colValueIndex = _data.Table.Columns.IndexOf(colValue)
                colTextIndex = _data.Table.Columns.IndexOf(colText)
            End If
            Return _data
        End Get
        Set(ByVal Value As DataView)
            _data = Value
        End Set
    End Property

    Private _readonly As Boolean = False
    ''' <summary>
    ''' Read-only mode locks both text boxes and disables the lookup button, so no value can be
    ''' typed or picked.
    ''' </summary>
    Public Property IsReadOnly() As Boolean
        Get
            Return _readonly
        End Get
        Set(ByVal Value As Boolean)
            _readonly = Value
            TxText.ReadOnly = Value
            TxTextExt.ReadOnly = Value
            BtLookUp.Enabled = Not Value
        End Set
    End Property

    Private _text As String
    ''' <summary>
    ''' Assigning resolves the text with an exact, untrimmed match and sets _value to the match or
    ''' to -1. The text is kept either way, and no ValueChanged is raised.
    ''' </summary>
    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal Value As String)
            Dim value_ As Integer = GetValueByText(Value)
            If value_ >= 0 Then
                _text = Value
                _value = value_
                TxText.Text = Value
            Else
                _text = Value
                _value = -1
                TxText.Text = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passes straight through to TxTextExt; it is independent of Value and Text.
    ''' </summary>
    Public Property TextExt() As String
        Get
            Return TxTextExt.Text
        End Get
        Set(ByVal Value As String)
            TxTextExt.Text = Value
        End Set
    End Property

    Private _value As Integer
    ''' <summary>
    ''' Assignments are ignored when IsDesign is True. Otherwise ChangeValue2 runs
    ''' non-interactively, so listeners are not notified, and a negative value clears the key but
    ''' keeps the current text.
    ''' </summary>
    Public Property Value() As Integer
        Get
            Return _value
        End Get
        Set(ByVal Value_ As Integer)
            If IsDesign Then
                Exit Property
            End If
            ChangeValue2(Value_, False)
        End Set
    End Property

    ''' <summary>
    ''' Order matters: Initialize may already set _data and the column names, and positions are
    ''' resolved here only if it did; otherwise the data getter resolves them on first use.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        IsInitialized = False
        Initialize()
        If _data Is Nothing Then
        Else
            colValueIndex = _data.Table.Columns.IndexOf(colValue)
            colTextIndex = _data.Table.Columns.IndexOf(colText)
        End If

        InitializeComponent()

    End Sub

    Private Sub bsLookUpControl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Me.SizeChanged

        RePos()
    End Sub

    ''' <summary>
    ''' SizeChanged can fire while InitializeComponent is still creating the children, hence the
    ''' Nothing checks. Example: width 300, button 25, TxTextExt 100 gives button at 275, TxTextExt
    ''' at 170 and TxText 160 wide, with LbDash placed at 160 in the gap.
    ''' </summary>
    Private Sub RePos()
        If TxText Is Nothing Then
            Exit Sub
        End If
        If TxTextExt Is Nothing Then
            Exit Sub
        End If
        If BtLookUp Is Nothing Then
            Exit Sub
        End If

        TxText.Left = 0
        ' Integer division centres the control vertically and rounds odd gaps down.
        TxText.Top = (Me.Height - TxText.Height) \ 2

        BtLookUp.Left = Me.Width - BtLookUp.Width
        BtLookUp.Top = (Me.Height - BtLookUp.Height) \ 2

        TxTextExt.Left = BtLookUp.Left - TxTextExt.Width - 5
        TxTextExt.Top = (Me.Height - TxTextExt.Height) \ 2

        TxText.Width = TxTextExt.Left - TxText.Left - 10

        LbDash.Left = TxText.Left + TxText.Width
        LbDash.Top = TxText.Top

    End Sub

    ''' <summary>
    ''' Shows a wait cursor on the control and its form during the dialog. A cancelled dialog
    ''' returns -1, which is skipped, so the current value survives a cancel.
    ''' </summary>
    Private Sub BtLookUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles BtLookUp.Click

        Cursor = Cursors.WaitCursor
        ParentForm.Cursor = Cursors.WaitCursor
        Dim value_ As Integer = OpenLookUpWindow(_value)

        If value_ >= 0 Then ChangeValue2(value_, True)

        Cursor = Cursors.Default
        ParentForm.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Out-of-range indexes, including the -1 returned by failed searches, yield Nothing, so
    ''' getTextByIndex and getValueByIndex can pass a search result straight in.
    ''' </summary>
    Public Function getRowByIndex(ByVal index As Integer) As DataRow
        If index >= 0 And index < data.Table.Rows.Count Then
            Return data.Item(index).Row
        Else
            Return Nothing
        End If
    End Function

    Public Function getTextByIndex(ByVal index As Integer) As String
        Dim row As DataRow = getRowByIndex(index)
        If row Is Nothing Then
            Return Nothing
        Else
            Return getTextByRow(row)
        End If
    End Function

    Public Function getValueByIndex(ByVal index As Integer) As Integer
        Dim row As DataRow = getRowByIndex(index)
        If row Is Nothing Then
            Return -1
        Else
            Return getValueByRow(row)
        End If
    End Function

    ''' <summary>
    ''' Preselects the row of the current value (-1 when none) in a fixed 380×500 dialog. On OK, the
    ''' selected row index is mapped back through the view to its key value; any other result gives
    ''' -1.
    ''' </summary>
    Private Function OpenLookUpWindow(ByVal value As Integer) As Integer
        Cursor = Cursors.WaitCursor

        Dim frlk As New FrLookUp(cLookupCaption, data, browseinfo, getRowIndexByValue(value))

        frlk.Width = 380
        frlk.Height = 500
        frlk.ShowDialog(Me)
        Cursor = Cursors.Default

        Dim result As Integer
        If frlk.DialogResult = System.Windows.Forms.DialogResult.OK Then
            result = getValueByRow(data.Item(frlk.SelectedRowIndex).Row)
        Else
            result = -1
        End If
        frlk.Dispose()
        Return result
    End Function

    ''' <summary>
    ''' For a non-negative value, the text is fetched from the data, so an unknown key leaves _text
    ''' as Nothing and the box empty. For a negative value, _value becomes -1 and the box shows
    ''' whatever _text already holds. The event fires only when interactive is True.
    ''' </summary>
    Private Sub ChangeValue2(ByVal value As Integer, ByVal interactive As Boolean)
        Dim res As bsLookUpControl.bsLookUpResultData
        If value >= 0 Then
            _value = value
            _text = GetTextByValue(value)
            TxText.Text = _text
            res = New bsLookUpControl.bsLookUpResultData(_value, _text)
        Else
            _value = -1
            _text = _text 'no value was chosen, the typed text is kept
            'TxTextExt may still be filled and _text filled
            TxText.Text = _text
            res = New bsLookUpControl.bsLookUpResultData(_value, _text)
        End If
        If interactive Then
            RaiseEvent ValueChanged(res)
        End If
    End Sub

    ''' <summary>
    ''' Reads through the cached column positions; a DBNull cell makes CType throw
    ''' InvalidCastException.
    ''' </summary>
    Public Function getTextByRow(ByVal row As DataRow) As String
        Return CType(row.Item(colTextIndex), String)
    End Function

    Public Function getValueByRow(ByVal row As DataRow) As Integer
        Return CType(row.Item(colValueIndex), Integer)
    End Function

    ''' <summary>
    ''' A linear scan that compares the first column of each row, not colValueIndex, and returns the
    ''' first match or -1.
    ''' </summary>
    Public Function getRowIndexByValue(ByVal value As Integer) As Integer

        If IsInitialized Then

            Dim Result As Integer = -1
            Dim j As Integer
            For j = 0 To data.Table.Rows.Count - 1
                If CInt(data.Item(j).Row.Item(0)) = value Then
                    Result = j
                    Exit For
                End If
            Next

            Return Result

        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Exact mode returns the first row whose trimmed text equals the trimmed input,
    ''' case-sensitively. Near mode returns the row sharing the longest case-insensitive prefix with
    ''' the input, or -1 if no row shares even the first character.
    ''' </summary>
    Public Function getRowIndexByText(ByVal text As String, ByVal near As Boolean) As Integer


        If IsInitialized Then

            Dim cp As Integer
            Dim i As Integer
            Dim Result As Integer = -1
            Dim DataRow As DataRow
            Dim ds As String

            text = text.Trim()

            If near Then

                ' max is the longest prefix matched so far. Example: for input "smi" over Sanchez,
                ' Smith, Stone, Sanchez reaches 1 and Smith reaches 3. Stone fails at length 3, so
                ' w stops the scan and Smith is returned.
                Dim max As Integer = 0
                Dim w As Boolean
                For i = 0 To data.Table.Rows.Count - 1

                    DataRow = data.Item(i).Row
                    ds = CType(DataRow.Item(colTextIndex), String).Trim()

                    ' Each row starts at the prefix length already reached, so only longer matches
                    ' replace Result; a later row matching the full length equally keeps the
                    ' earlier one.
                    For j As Integer = max To text.Length
                        cp = String.Compare(ds, 0, text, 0, j, True)
                        If cp = 0 Then
                            If max < j Then
                                max = j
                                Result = i
                            End If
                        Else
                            ' A row that fails the already-reached length ends the whole scan.
                            ' This returns the best row when the view is ordered by text.
                            If max = j Then
                                w = True
                            End If
                            Exit For
                        End If
                    Next j

                    If w Then
                        Exit For
                    End If

                Next i

            Else
                For i = 0 To data.Table.Rows.Count - 1

                    DataRow = data.Item(i).Row
                    If CType(DataRow.Item(colTextIndex), String).Trim() = text Then
                        Result = i
                        Exit For
                    End If

                Next
            End If

            Return Result

        Else

            Return -1

        End If
    End Function

    ''' <summary>
    ''' Unchanged text does nothing. Cleared text sets the value to -1, but ChangeValue2 writes the
    ''' previous _text back into the box. A match replaces the typed text with the row's text.
    ''' </summary>
    Private Sub TxText_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
                    Handles TxText.Validating
        Cursor = Cursors.WaitCursor

        If TxText.Text.Trim() = _text Then

        ElseIf TxText.Text.Trim() = "" Then
            ChangeValue2(-1, True)
        Else
            Dim value As Integer = GetValueByText(TxText.Text.Trim())
            If value >= 0 Then
                ChangeValue2(value, True)
            Else
                ' Stored first so that ChangeValue2's no-match branch shows and reports the typed
                ' text along with -1.
                _text = TxText.Text.Trim()
                ChangeValue2(value, True)
            End If
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The base returns Nothing, which the data getter cannot use, so derived classes must override
    ''' this.
    ''' </summary>
    Protected Overridable Function GetDataForLookup() As DataView
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses an exact search; gives -1 for no match or before IsInitialized is set.
    ''' </summary>
    Protected Overridable Function GetValueByText(ByVal text As String) As Integer
        Dim RowIndex As Integer = getRowIndexByText(text, False)
        Return getValueByIndex(RowIndex)
    End Function

    ''' <summary>
    ''' Gives Nothing when the value is not found or the control is not initialized.
    ''' </summary>
    Protected Overridable Function GetTextByValue(ByVal value As Integer) As String
        Dim RowIndex As Integer = getRowIndexByValue(value)
        Return (getTextByIndex(RowIndex))
    End Function

    ''' <summary>
    ''' Escape reverts unsaved typing to the last accepted text and consumes the key. If there is
    ''' nothing to revert, Escape falls through to the base, so the form still handles it.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim res As Boolean = False
        If keyData = Keys.Escape Then
            If _text <> TxText.Text Then
                TxText.Text = _text
                res = True
            End If
        End If
        If res Then
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function


End Class
