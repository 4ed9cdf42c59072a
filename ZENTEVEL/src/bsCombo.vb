''' <summary>
''' Builds an owner-drawn combo box from a DataView and keeps its rows in parallel ArrayLists of
''' ids, codes, names, an extra text column and an integer column. Optional built-in rows for empty,
''' default, all-providers, add, edit and a separator come before the data rows. Subclasses set
''' column names and sort in Initialize and supply LoadData. ReloadData, or the worker thread
''' started by StartThreadDownloadData, feeds LoadItems, and the Value property then maps an id to a
''' list position. Selection, validation and keystroke incremental search pass through Valid, which
''' can call the add and edit hooks, and end in OnValueChanged. The _Old fields keep the last
''' accepted text, value and index so that Escape, control keys and cancelled add or edit rows can
''' roll back.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> _
Public MustInherit Class bsCombo
    Inherits ComboBox

    ''' <summary>
    ''' Raised from OnValueChanged only when _Value differs from __nOldValue, so ids assigned
    ''' through the Value property do not raise it.
    ''' </summary>
    Public Event ValueChanged()

    ''' <summary>
    ''' Rows of the table behind the view applied by the background load; it is assigned only in
    ''' ApplyDownloadedData.
    ''' </summary>
    Public data As DataRowCollection

    ''' <summary>
    ''' Id to select once the background load finishes; StartThreadDownloadData writes it before the
    ''' thread starts, and ApplyDownloadedData reads it back on the UI thread.
    ''' </summary>
    Public nNewThreadValue As Integer = 0

    Public IsThreeColumns As Boolean = False

    Public AllProvidersString As String = "All Providers"

#Region "Inc Seek"
    ''' <summary>
    ''' ItemsCol1 to ItemsCol5 are parallel lists rebuilt by LoadItems: index i in each describes
    ''' the same row, which is also Items(i). ItemsCol2 is the shown text and the text that
    ''' incremental search matches.
    ''' </summary>
    Public ItemsCol1 As ArrayList   ' ID's
    Public ItemsCol2 As ArrayList   ' Codes
    Public ItemsCol3 As ArrayList   ' Names
    Public ItemsCol4 As ArrayList
    Public ItemsCol5 As ArrayList
    ''' <summary>
    ''' LoadItems does not fill this list, yet drawing reads it by row index whenever
    ''' IsShowBoldItems is True, so a subclass that turns that flag on must supply one Boolean per
    ''' row.
    ''' </summary>
    Public ItemsBold As ArrayList
#End Region

    Public EnIncSeek As Boolean = True
    ''' <summary>
    ''' Keystrokes more than this many seconds apart start a new search prefix instead of extending
    ''' the current one.
    ''' </summary>
    Public IncSeekMaxSeconds As Integer = 2

    ''' <summary>
    ''' Tracked by the key handler separately from ComboBox.DroppedDown; Enter reads it to decide
    ''' between closing the list and moving focus.
    ''' </summary>
    Public IsDroppedDown As Boolean = False

    ''' <summary>
    ''' Name column of the row last matched by the Value setter; a row whose name is Nothing leaves
    ''' the previous text in place.
    ''' </summary>
    Friend _Desc As String = ""

    ''' <summary>
    ''' Pixel width of the code column in two-column drawing; the divider line is drawn at this x
    ''' offset.
    ''' </summary>
    Protected FirstColumnWidth As Integer
    ''' <summary>
    ''' UserData key under which OnValueChanged saves the selected id and from which GetInitialValue
    ''' restores it; NONE turns off both.
    ''' </summary>
    Protected nLastSelectedID As UserData.TYPE = UserData.TYPE.NONE
    Protected cIdColumn As String
    Protected cCodeColumn As String
    Protected cNameColumn As String
    Protected cDescColumn As String
    Protected cColumn5 As String
    ''' <summary>
    ''' Applied as DataView.Sort in LoadItems, so it fixes row order and therefore which row
    ''' incremental search finds first.
    ''' </summary>
    Protected cSort As String
    ''' <summary>
    ''' Text removed from item codes before incremental-search comparison, unless the typed prefix
    ''' already contains it.
    ''' </summary>
    Protected cIgnore As String = ""

    Protected sAddItemText As String = "Add"
    Protected sEditItemText As String = "Edit"
    Protected AddFontBrush As Brush
    Protected ItemBoldBrush As Brush

    ''' <summary>
    ''' Set by subclasses: IsColumn4 reads cDescColumn into ItemsCol4 and draws it after the name;
    ''' IsColumn5 reads cColumn5 as an Integer into ItemsCol5.
    ''' </summary>
    Protected IsColumn4 As Boolean = False
    Protected IsColumn5 As Boolean = False
    Protected IsShowBoldItems As Boolean = False

    Private _IsMandatory As Boolean = False
    Private _IsGreenEmptyAlways As Boolean = False
    ''' <summary>
    ''' Back color captured when the first of IsMandatory or IsGreenEmptyAlways is switched on;
    ''' RefreshBackColor restores it.
    ''' </summary>
    Private BackColorNoMandatory As Color

    ''' <summary>
    ''' Called from the base constructor, so an override runs before the derived class's own field
    ''' initializers and constructor body.
    ''' </summary>
    Protected MustOverride Sub Initialize()

    ''' <summary>
    ''' Row count after LoadItems, including built-in rows; the lookup loops use it instead of the
    ''' list counts.
    ''' </summary>
    Private ItemsCount As Integer
    ''' <summary>
    ''' False while a load is in progress. Until LoadItems sets it, the Value setter clears the
    ''' selection, and the validation, selection and key handlers do nothing.
    ''' </summary>
    Private IsLoadedData As Boolean
    ''' <summary>
    ''' Positions of the built-in rows in the lists; each is C_ID_INVALID when that row is not
    ''' present.
    ''' </summary>
    Private ItemAddIndex As Integer
    Private ItemEditIndex As Integer
    Private ItemAllProvidersIndex As Integer
    Private ItemDefaultIndex As Integer
    Private ItemEmptyIndex As Integer
    Private ItemSeparatorIndex As Integer

    Private bIsValueChanged As Boolean
    Private nValue As Integer

#Region "Properites"
    Private _AllowAddItem As Boolean
    Private _AllowEditItem As Boolean

    Private _AllowEmptyValue As Boolean = True
    Private _AllowDefaultItem As Boolean = False
    Private _AllowAllProviders As Boolean = False

    Private _Value As Integer
    ''' <summary>
    ''' Last accepted id, restored when a selection is rejected or Escape is pressed.
    ''' </summary>
    Private _ValueOld As Integer

    Private _ValueCode As String = ""
    Private _ValueCodeOld As String = ""
#End Region

    Private _TextOld As String = ""
    Private _DescOld As String = ""

    Private _SelectedIndexOld As Integer
    ''' <summary>
    ''' Last id reported or accepted. OnValueChanged compares against it, and every path of the
    ''' Value setter updates it so that assignments through the property stay silent.
    ''' </summary>
    Private __nOldValue As Integer = 0

    ''' <summary>
    ''' Uppercased prefix typed so far, with the tick count of the last key beside it.
    ''' </summary>
    Private IncSeekCode As String = ""
    Private IncSeekLastTick As Long


    ''' <summary>
    ''' Subclass source for ReloadData; a Nothing result disables the control in LoadItems.
    ''' </summary>
    Protected MustOverride Function LoadData() As DataView

    ''' <summary>
    ''' Runs on the worker thread. When the connection cannot be opened it returns quietly and
    ''' leaves the list and IsLoadedData unchanged.
    ''' </summary>
    Private Sub _StartThreadDownloadData()
        Dim Conn As New OleDb.OleDbConnection("provider=" & DbfDataProvider & ";data source=" & DbfDataPath & ";")
        'Open connection
        Try
            Conn.Open()
        Catch ex As Exception
            Conn = Nothing
            Exit Sub
        End Try
        ' Cleared before reading, so input on the UI thread is ignored until LoadItems finishes
        ' and sets it again.
        IsLoadedData = False
        Try
            ' Control.Invoke waits for ApplyDownloadedData to return, so the view is applied
            ' before Finally closes the connection.
            Dim dv As DataView = DM.Diagnos.GetDataView(Conn)
            ' The control itself is changed only on its own thread.
            Me.Invoke(New Action(Of DataView)(AddressOf ApplyDownloadedData), dv)
        Catch ex As Exception
            ' A failed load ends here so the worker thread does not end the process.
        Finally
            'CloseConnection
            Conn.Close()
            Conn = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through Invoke. A Nothing view disables the control and leaves
    ''' IsLoadedData False.
    ''' </summary>
    Private Sub ApplyDownloadedData(ByVal dv As DataView)
        If dv Is Nothing Then
            Me.Enabled = False
            Exit Sub
        End If
        data = dv.Table.Rows

        dv.Sort = cSort

        LoadItems(dv)
        ' Applied after LoadItems has set IsLoadedData; before that point the Value setter would
        ' only clear the selection.
        Value = nNewThreadValue
    End Sub


    ''' <summary>
    ''' Guard against re-entry: setting SelectedIndex inside the handler raises SelectedIndexChanged
    ''' again.
    ''' </summary>
    Private IsInSelectedIndexChanged As Boolean = False

    ''' <summary>
    ''' Returns the code column, which is the same lookup GetCodeById does. Id 0 always gives "",
    ''' and so does -1 when the default row is allowed; otherwise a linear scan returns "" when no
    ''' row has the id.
    ''' </summary>
    Public Function GetTextById(ByVal id As Integer) As String
        Dim s As String = ""
        If id = 0 And Not _AllowDefaultItem Then Return s
        If (id = -1 Or id = 0) And _AllowDefaultItem Then Return s

        For i As Integer = 0 To ItemsCount - 1
            If CType(ItemsCol1(i), Integer) = id Then
                s = ItemsCol2(i).ToString
                Exit For
            End If
        Next
        Return s
    End Function

    ''' <summary>
    ''' Same early returns and scan as GetTextById, but returns the name column of the matching row.
    ''' </summary>
    Public Function GetDescriptionById(ByVal id As Integer) As String
        Dim s As String = ""
        If id = 0 And Not _AllowDefaultItem Then Return s
        If (id = -1 Or id = 0) And _AllowDefaultItem Then Return s

        For i As Integer = 0 To ItemsCount - 1
            If CType(ItemsCol1(i), Integer) = id Then
                'Required fro combos WtID, WtirID, DDLTYPE, ...
                s = ItemsCol3(i).ToString
                Exit For
            End If
        Next
        Return s
    End Function

    Public Function GetCodeById(ByVal id As Integer) As String
        Dim s As String = ""
        If id = 0 And Not _AllowDefaultItem Then Return s
        If (id = -1 Or id = 0) And _AllowDefaultItem Then Return s

        For i As Integer = 0 To ItemsCount - 1
            If CType(ItemsCol1(i), Integer) = id Then
                s = ItemsCol2(i).ToString
                Exit For
            End If
        Next
        Return s
    End Function

    ''' <summary>
    ''' Built-in ids are answered from the stored positions, but only when their row is enabled; any
    ''' other id is found by a linear scan, with -1 when it is absent.
    ''' </summary>
    Public Function GetIndexById(ByVal nId As Integer) As Integer
        Dim idx As Integer = -1

        If _AllowDefaultItem AndAlso nId = C_ID_DEFAULT Then Return ItemDefaultIndex
        If _AllowEmptyValue AndAlso nId = C_ID_EMPTY Then Return ItemEmptyIndex

        If _AllowAllProviders AndAlso nId = C_ID_ALLPROVIDERS Then Return ItemAllProvidersIndex

        For i As Integer = 0 To ItemsCount - 1
            If CType(ItemsCol1(i), Integer) = nId Then
                idx = i
                Exit For
            End If
        Next
        Return idx
    End Function

    ''' <summary>
    ''' Each call starts a new foreground thread without waiting for earlier ones. The process stays
    ''' alive until the thread's load ends.
    ''' </summary>
    Public Sub StartThreadDownloadData(ByVal nValue As Integer)
        nNewThreadValue = nValue
        Dim t As New System.Threading.Thread(AddressOf Me._StartThreadDownloadData)
        t.Start()
    End Sub

    ''' <summary>
    ''' Rows are appended in a fixed order: empty, default, all-providers, add, edit, separator,
    ''' then the data rows. For example, with only AllowEmptyValue and AllowAddItem on, empty is row
    ''' 0, add is row 1, the separator is row 2 and the first data row is row 3.
    ''' </summary>
    Private Sub LoadItems(ByVal dv As DataView)

        ItemsCol1 = Nothing
        ItemsCol1 = New ArrayList
        ItemsCol2 = Nothing
        ItemsCol2 = New ArrayList
        ItemsCol3 = Nothing
        ItemsCol3 = New ArrayList
        ItemsCol4 = Nothing
        ItemsCol4 = New ArrayList
        ItemsCol5 = Nothing
        ItemsCol5 = New ArrayList

        ' A Nothing view disables the control and leaves IsLoadedData False, so the Value setter
        ' keeps clearing.
        If dv Is Nothing Then
            Me.Enabled = False
            Exit Sub
        End If

        ' A missing id or code column name is reported through ms and replaced with a default
        ' column name.
        If cIdColumn Is Nothing Then
            ms("Er943", Name)
            cIdColumn = "ID"
        End If

        If cCodeColumn Is Nothing Then
            ms("Er944", Name)
            cCodeColumn = "CODE"
        End If

        dv.Sort = cSort

        ItemAllProvidersIndex = C_ID_INVALID
        ItemDefaultIndex = C_ID_INVALID
        ItemEmptyIndex = C_ID_INVALID
        ItemAddIndex = C_ID_INVALID
        ItemEditIndex = C_ID_INVALID
        ItemSeparatorIndex = C_ID_INVALID

        If AllowEmptyValue Then
            ItemsCol1.Add(C_ID_EMPTY)
            ' Shown as MaxLength spaces; after trimming this text never matches a typed search
            ' prefix.
            ItemsCol2.Add(Space(MaxLength))
            ItemsCol3.Add(Nothing)
            ItemsCol4.Add(Nothing)
            ItemsCol5.Add(Nothing)
            ItemEmptyIndex = ItemsCol1.Count - 1
        End If

        If AllowDefaultItem Then
            ItemsCol1.Add(C_ID_DEFAULT)
            ItemsCol2.Add("Default")
            ItemsCol3.Add(Nothing)
            ItemsCol4.Add(Nothing)
            ItemsCol5.Add(Nothing)
            ItemDefaultIndex = ItemsCol1.Count - 1
        End If

        If AllowAllProviders Then
            ItemsCol1.Add(C_ID_ALLPROVIDERS)
            ItemsCol2.Add(AllProvidersString)
            ItemsCol3.Add(Nothing)
            ItemsCol4.Add(Nothing)
            ItemsCol5.Add(Nothing)
            ItemAllProvidersIndex = ItemsCol1.Count - 1
        End If

        If _AllowAddItem Then
            ItemAddIndex = ItemsCol1.Add(C_ID_ADD)
            ItemsCol2.Add(sAddItemText)
            ItemsCol3.Add(Nothing)
            ItemsCol4.Add(Nothing)
            ItemsCol5.Add(Nothing)
            ItemAddIndex = ItemsCol1.Count - 1
        End If

        If _AllowEditItem Then
            ItemEditIndex = ItemsCol1.Add(C_ID_EDIT)
            ItemsCol2.Add(sEditItemText)
            ItemsCol3.Add(Nothing)
            ItemsCol4.Add(Nothing)
            ItemsCol5.Add(Nothing)
            ItemEditIndex = ItemsCol1.Count - 1
        End If

        ' The separator appears only with add, edit or default rows, not with empty or
        ' all-providers alone.
        If _AllowAddItem Or _AllowEditItem Or _AllowDefaultItem Then
            ItemsCol1.Add(C_ID_SEPARATOR)
            ItemsCol2.Add("-------------------------------------------")
            ItemsCol3.Add("-------------------------------------------")
            ItemsCol4.Add("-------------------------------------------")
            ItemsCol5.Add("")
            ItemSeparatorIndex = ItemsCol1.Count - 1
        End If

        ' Codes and names are right-trimmed. ItemsCol3 stays Nothing when cNameColumn is "", and
        ' OnDrawItem then uses the one-column layout.
        For i As Integer = 0 To dv.Count - 1
            ItemsCol1.Add(dv(i).Item(cIdColumn))
            ItemsCol2.Add(CType(dv(i).Item(cCodeColumn), String).TrimEnd)
            If cNameColumn = "" Then
                ItemsCol3.Add(Nothing)
            Else
                ItemsCol3.Add(CType(dv(i).Item(cNameColumn), String).TrimEnd)
            End If
            If IsColumn4 Then
                ItemsCol4.Add(CType(dv(i).Item(cDescColumn), String).TrimEnd)
            Else
                ItemsCol4.Add(Nothing)
            End If
            If IsColumn5 Then
                ItemsCol5.Add(CType(dv(i).Item(cColumn5), Integer))
            Else
                ItemsCol5.Add(Nothing)
            End If
        Next
        ItemsCount = ItemsCol1.Count

        ' Items is rebuilt from ItemsCol2 so that list index and combo index match. Any
        ' SelectedIndexChanged raised here is ignored because IsLoadedData is still False.
        Items.Clear()
        For i As Integer = 0 To ItemsCount - 1
            Items.Add(ItemsCol2(i))
        Next

        IsLoadedData = True
    End Sub

#Region "RELOAD DATA"
    ''' <summary>
    ''' Loads from the given view and then selects the id remembered in UserData. When DM is Nothing
    ''' it returns with IsLoadedData False.
    ''' </summary>
    Public Sub ReloadData(ByVal dv As DataView)
        IsLoadedData = False
        If DM Is Nothing Then Exit Sub
        LoadItems(dv)
        If DM IsNot Nothing Then
            Dim IdInTextBox As Integer = GetInitialValue()
            Value = IdInTextBox
        Else
            Value = C_ID_EMPTY
        End If
    End Sub

    ''' <summary>
    ''' Same as the overload above, but the view comes from the subclass's LoadData.
    ''' </summary>
    Public Sub ReloadData()
        IsLoadedData = False
        If DM Is Nothing Then Exit Sub

        Dim dv As DataView = LoadData()
        LoadItems(dv)
        If DM IsNot Nothing Then
            Dim IdInTextBox As Integer = GetInitialValue()
            Value = IdInTextBox
        Else
            Value = C_ID_EMPTY
        End If
    End Sub

    ''' <summary>
    ''' With keepSelectedItem the current id is reapplied after reloading. If that id is gone, the
    ''' Value setter clears the selection.
    ''' </summary>
    Public Sub ReloadData(ByVal keepSelectedItem As Boolean)
        If keepSelectedItem Then
            IsLoadedData = False
            If DM Is Nothing Then Exit Sub

            Dim dv As DataView = LoadData()
            ' Read before the reload, so the id can be mapped to its row position in the new list.
            Dim selValue As Integer = Value
            LoadItems(dv)
            If DM IsNot Nothing Then
                Value = selValue
            Else
                Value = C_ID_EMPTY
            End If
        Else
            ReloadData()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Maps a row to the id that should be accepted. Empty, default and all-providers rows pass
    ''' their id through. The add and edit rows call the hooks: a positive result is returned and
    ''' also written to Id, and anything else gives C_ID_INVALID, which callers treat as a
    ''' rejection. Callers pass a CType expression, so the ByRef write does not reach the list.
    ''' </summary>
    Protected Overridable Function Valid(ByVal Index As Integer, ByRef Id As Integer) As Integer
        If _AllowDefaultItem AndAlso Index = ItemDefaultIndex Then Return Id
        If _AllowEmptyValue AndAlso Index = ItemEmptyIndex Then Return Id
        If _AllowAllProviders AndAlso Index = ItemAllProvidersIndex Then Return Id

        If _AllowAddItem AndAlso Index = ItemAddIndex AndAlso Not IsStopAddEvent Then
            Dim nID As Integer = OnAddItemSelected()
            If nID > 0 Then
                Id = nID
                Return nID
            Else
                Return C_ID_INVALID
            End If
        End If

        If _AllowEditItem AndAlso Index = ItemEditIndex AndAlso Not IsStopEditEvent Then
            Dim nID As Integer = OnEditItemSelected()
            If nID > 0 Then
                Id = nID
                Return nID
            Else
                Return C_ID_INVALID
            End If
        End If
        Return Id
    End Function


    Private _AutoValue As Boolean = True
    Private _OrderByName As Boolean = False

    ''' <summary>
    ''' False leaves the list without the last selected value when it is loaded.
    ''' </summary>
    Public Property AutoValue() As Boolean
        Get
            Return _AutoValue
        End Get
        Set(ByVal Value As Boolean)
            _AutoValue = Value
        End Set
    End Property

    ''' <summary>
    ''' True sorts the list by name instead of by code at the next load.
    ''' </summary>
    Public Property OrderByName() As Boolean
        Get
            Return _OrderByName
        End Get
        Set(ByVal Value As Boolean)
            _OrderByName = Value
            ' Setting True switches cSort to the bracketed name column (for example "[NAME]");
            ' setting False leaves cSort as it is. The change is applied at the next load.
            If Value Then cSort = "[" & cNameColumn & "]"
        End Set
    End Property

    ''' <summary>
    ''' Restores the id remembered in UserData for nLastSelectedID, or 0 when none is tracked or
    ''' AutoValue is off.
    ''' </summary>
    Protected Overridable Function GetInitialValue() As Integer
        If nLastSelectedID = UserData.TYPE.NONE OrElse Not _AutoValue Then
            Return 0
        Else
            Return UserData.GetData(nLastSelectedID).ID
        End If
    End Function

    ''' <summary>
    ''' Override to create a record: return its positive id to select it, or any other value to
    ''' cancel and roll back.
    ''' </summary>
    Protected Overridable Function OnAddItemSelected() As Integer
        Return -1
    End Function

    Private IsStopAddEvent As Boolean = False
    Private IsStopEditEvent As Boolean = False

    ''' <summary>
    ''' Same contract as OnAddItemSelected, for the edit row.
    ''' </summary>
    Protected Overridable Function OnEditItemSelected() As Integer
        Return -1
    End Function

    ''' <summary>
    ''' Validation never sets Cancel to True, so focus can always leave. With an editable text box
    ''' it realigns SelectedIndex with Value: a negative id snaps to the default row when that row
    ''' is allowed, and otherwise id 0 snaps to the empty row.
    ''' </summary>
    Private Sub OnValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If Not IsLoadedData Then
            e.Cancel = False
            Exit Sub
        End If
        Dim nID As Integer = Value

        If DropDownStyle = ComboBoxStyle.DropDownList Then
            e.Cancel = False
            OnValueChanged()
            Exit Sub
        End If

        If _AllowDefaultItem Then
            If nID < 0 Then
                _Value = -1
                _ValueOld = _Value
                _SelectedIndexOld = SelectedIndex
                _TextOld = Text
                ' Setting SelectedIndex raises SelectedIndexChanged, which runs Valid on the
                ' default row and records the _Old fields again.
                SelectedIndex = ItemDefaultIndex 'With Other
                e.Cancel = False
                OnValueChanged()
                Exit Sub
            Else
                SelectedIndex = GetIndexById(nID)
            End If
        Else
            If nID = 0 Then
                _Value = 0
                _ValueOld = _Value
                _SelectedIndexOld = SelectedIndex
                _TextOld = Text
                SelectedIndex = ItemEmptyIndex 'With Other
                e.Cancel = False
                OnValueChanged()
                Exit Sub
            Else
                SelectedIndex = GetIndexById(nID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits or rejects the chosen row through Valid, then reports the change. Out-of-range
    ''' indexes count as rejected.
    ''' </summary>
    Private Sub OnSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsInSelectedIndexChanged Then Exit Sub
        If Not IsLoadedData Then Exit Sub

        IsInSelectedIndexChanged = True

        Dim nIndex As Integer = SelectedIndex
        Dim nId As Integer
        If nIndex > -1 And nIndex < ItemsCol1.Count Then
            nId = Valid(nIndex, CType(ItemsCol1(nIndex), Integer))
        Else
            nId = C_ID_INVALID
        End If


        ' A cancelled add or edit entry returns C_ID_INVALID. The previous text, value and index
        ' are restored, except when the rejected index is negative or equals the remembered one.
        If nId = C_ID_INVALID Then
            If nIndex >= 0 And nIndex <> _SelectedIndexOld Then
                _Value = _ValueOld
                Text = _TextOld
                SelectedIndex = _SelectedIndexOld
            End If
        Else
            ' After the add hook returns a new id, GetIndexById moves the selection from the add
            ' row to the new record's row, and that row becomes the rollback point.
            _Value = nId
            _ValueOld = Value
            SelectedIndex = GetIndexById(nId)
            _SelectedIndexOld = SelectedIndex
            _TextOld = GetTextById(nId)
        End If

        ' Runs after both branches; after a rollback _Value equals its earlier value, so no event
        ' is raised unless it differs from __nOldValue.
        OnValueChanged()
        IsInSelectedIndexChanged = False
    End Sub

    Private Sub OnKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        If Not IsLoadedData Then Exit Sub

        ' Escape restores the last accepted state and then falls through; being below " ", it
        ' reaches the later restore and OnValueChanged as well.
        If e.KeyChar = Chr(27) Then
            Text = _TextOld
            _Value = _ValueOld
            SelectedIndex = _SelectedIndexOld
            IsDroppedDown = False
        End If

        If e.KeyChar = ChrW(Keys.Return) Then
            If IsDroppedDown Then
                IsDroppedDown = False
            Else
                ' Enter with the list closed moves focus to the next control, which requires a
                ' Parent.
                Parent.SelectNextControl(Me, True, True, True, True)
                IsDroppedDown = False
            End If
            Exit Sub
        ElseIf e.KeyChar = ChrW(Keys.Space) Then
            If DroppedDown Then
                DroppedDown = False
                IsDroppedDown = False
            Else
                DroppedDown = True
                IsDroppedDown = True
            End If
            Exit Sub
        End If

        ' With incremental search off, the key is left to the ComboBox and only OnValueChanged
        ' runs.
        If Not EnIncSeek Then
            OnValueChanged()
            Exit Sub
        End If


        ' Other control characters, such as Backspace (character 8), also restore the last
        ' accepted text, value and index.
        If e.KeyChar.ToString < " " Then
            Text = _TextOld
            _Value = _ValueOld
            SelectedIndex = _SelectedIndexOld
            OnValueChanged()
            Return
        End If

        Dim CurrentItemCode As String
        Dim CurrentItemCodeSub As String

        Dim LenCode As Integer = IncSeekCode.Length
        Dim curTick As Long = DateTime.Now.Ticks
        ' Ticks are 100 ns, so with IncSeekMaxSeconds = 2 a gap of more than 20,000,000 ticks
        ' starts a new prefix holding only this key.
        If curTick - IncSeekLastTick > TimeSpan.TicksPerSecond * IncSeekMaxSeconds Then
            IncSeekCode = Trim(CStr(e.KeyChar).ToUpper)
        Else
            ' At MaxLength the last character is replaced rather than appended: with MaxLength 3,
            ' a prefix of "ABC" followed by D becomes "ABD".
            If MaxLength > 0 And LenCode = MaxLength Then IncSeekCode = IncSeekCode.Substring(0, MaxLength - 1)
            IncSeekCode = Trim(IncSeekCode & CStr(e.KeyChar).ToUpper)
        End If

        Dim bIgnore As Boolean
        If IncSeekCode.IndexOf(cIgnore) >= 0 Then
            bIgnore = False
        Else
            bIgnore = True
        End If

        LenCode = IncSeekCode.Length
        IncSeekLastTick = DateTime.Now.Ticks

        ' Items.Count equals ItemsCount after LoadItems, because Items is built from ItemsCol2.
        Dim cntIndex As Integer = Items.Count
        Dim CurItemCodeLen As Integer
        If LenCode > 0 Then
            For i As Integer = 0 To cntIndex - 1
                ' The separator, add and edit rows are skipped, so typing never opens the add or
                ' edit hooks.
                If i <> ItemSeparatorIndex And i <> ItemAddIndex And i <> ItemEditIndex Then
                    CurrentItemCode = Trim(CType(ItemsCol2(i), String)).ToUpper
                    If bIgnore Then CurrentItemCodeSub = CurrentItemCode.Replace(cIgnore, "") Else CurrentItemCodeSub = CurrentItemCode
                    CurItemCodeLen = CurrentItemCodeSub.Length
                    ' Only the first LenCode characters are compared. The prefix "AB" matches code
                    ' "AB12", while the shorter code "A" is compared whole and does not match.
                    CurrentItemCodeSub = CurrentItemCodeSub.Substring(0, Math.Min(CurItemCodeLen, LenCode))
                    If IncSeekCode = CurrentItemCodeSub Then
                        ' The first match in list order wins; because the empty, default and
                        ' all-providers rows pass through Valid unchanged, they can match as well.
                        Dim ntemp As Integer = Valid(i, CType(ItemsCol1(i), Integer))
                        If ntemp <> C_ID_INVALID Then
                            Text = GetTextById(ntemp)
                            Value = ntemp

                            OnValueChanged()
                            e.Handled = True
                            Return
                        End If
                    End If
                End If
            Next
        End If
        ' With no match, the text is cleared, Value is set to 0 and the prefix is reset, so the
        ' next key starts a new search.
        Text = ""
        SelectedText = ""
        Value = 0
        IncSeekCode = ""
        e.Handled = True
        OnValueChanged()
    End Sub

    ''' <summary>
    ''' Restores the remembered id when the control is placed on a form; before the data is loaded,
    ''' the Value setter just clears.
    ''' </summary>
    Private Sub bsCombo_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        If DM IsNot Nothing Then
            Value = GetInitialValue()
        End If
    End Sub

    ''' <summary>
    ''' Initialize runs before the brushes are set. The handlers attached here are removed again in
    ''' Combo_Disposed.
    ''' </summary>
    Public Sub New()
        AllowDrop = True

        DropDownWidth = 150
        IntegralHeight = False

        FirstColumnWidth = 30

        Initialize()
        AddFontBrush = Brushes.Blue
        ItemBoldBrush = Brushes.Red
        BrushSel = SystemBrushes.HighlightText
        BrushWhite = SystemBrushes.Window
        BrushBlack = SystemBrushes.ControlText
        FontBrush = SystemBrushes.ControlText
        DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed

        AddHandler DrawItem, AddressOf OnDrawItem
        AddHandler Validating, AddressOf OnValidating
        AddHandler SelectedIndexChanged, AddressOf OnSelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Acts only when _Value differs from the last reported id: it raises ValueChanged, saves the
    ''' id under nLastSelectedID, refreshes the highlight color and marks a bsFormEdit or
    ''' bsFormOkCancel parent as changed.
    ''' </summary>
    Protected Overridable Sub OnValueChanged()
        If __nOldValue <> _Value Then
            RaiseEvent ValueChanged()
            bIsValueChanged = True
            nValue = Value

            If nLastSelectedID <> UserData.TYPE.NONE AndAlso bIsValueChanged Then
                Dim d As UserData.Data = UserData.GetEmptyData(nLastSelectedID)
                d.ID = nValue
                UserData.SetData(d)
            End If

            If IsMandatory Or IsGreenEmptyAlways Then
                RefreshBackColor()
            End If

            ' FindForm can return Nothing, and TypeOf on Nothing is False, so no form is flagged
            ' then.
            Dim parentForm As Form = Me.FindForm
            If TypeOf parentForm Is bsFormEdit Then
                CType(parentForm, bsFormEdit).IsDataChanged = True
            ElseIf TypeOf parentForm Is bsFormOkCancel Then
                CType(parentForm, bsFormOkCancel).IsDataChanged = True
            End If

            __nOldValue = _Value
        End If
    End Sub

    ''' <summary>
    ''' Rows with no name (built-in rows, or when no name column is set) are drawn as one text.
    ''' Other rows draw the code inside FirstColumnWidth, then the name (plus column 4 when enabled)
    ''' after a divider line.
    ''' </summary>
    Private Sub OnDrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        Dim s1 As String
        Dim s As String = ""
        If e.Index >= 0 And e.Index < ItemsCount Then
            s1 = ItemsCol2(e.Index).ToString.TrimEnd
            If Trim(cNameColumn).Length = 0 Or ItemsCol3(e.Index) Is Nothing Then
                Dim r As New Drawing.RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)

                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                    e.DrawBackground()
                    If IsShowBoldItems Then
                        If CType(ItemsBold(e.Index), Boolean) Then
                            ' In bold-item mode a selected bold row is drawn in Coral, not in the
                            ' highlight text brush.
                            e.Graphics.DrawString(s1, DynamicFont(e.Index), Brushes.Coral, e.Bounds.X, e.Bounds.Y)
                        Else
                            e.Graphics.DrawString(s1, DynamicFont(e.Index), BrushSel, e.Bounds.X, e.Bounds.Y)
                        End If
                    Else
                        e.Graphics.DrawString(s1, DynamicFont(e.Index), BrushSel, e.Bounds.X, e.Bounds.Y)
                    End If
                    e.DrawFocusRectangle()
                Else
                    ' When disabled, the background is not filled and the text uses the plain
                    ' combo font.
                    If Not Enabled Then
                        e.Graphics.DrawString(s1, FN.FnCombo, BrushBlack, e.Bounds.X, e.Bounds.Y)
                        e.DrawFocusRectangle()
                        Exit Sub
                    End If
                    e.Graphics.FillRectangle(DynamicBrush(e.Index), e.Bounds)
                    e.Graphics.DrawString(s1, DynamicFont(e.Index), DynamicFontBrush(e.Index), r)
                    e.DrawFocusRectangle()
                End If
            Else
                Dim r As New Drawing.RectangleF(e.Bounds.X, e.Bounds.Y, FirstColumnWidth, e.Bounds.Height)
                If IsColumn4 Then
                    s = ItemsCol3(e.Index).ToString.Trim
                    Dim s4 As String = ItemsCol4(e.Index).ToString.Trim
                    ' Separator rows start with dashes and are joined directly. Other rows are
                    ' joined with " , ", so "Smith" and "Main St" become "Smith , Main St".
                    If Main.Left(s, 5) = "-----" Then
                        s = s & s4
                    Else
                        s = s & " , " & s4
                    End If
                Else
                    s = ItemsCol3(e.Index).ToString.Trim
                End If
                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                    e.DrawBackground()
                    e.Graphics.DrawString(s1, FN.FnCombo, BrushSel, r)
                    e.Graphics.DrawString(s, FN.FnCombo, BrushSel, e.Bounds.X + FirstColumnWidth + 2, e.Bounds.Y)
                    e.Graphics.DrawLine(PN.PnSystemColorsControl, e.Bounds.X + FirstColumnWidth, e.Bounds.Y, e.Bounds.X + FirstColumnWidth, e.Bounds.Y + e.Bounds.Height)
                    e.DrawFocusRectangle()
                Else
                    If Not Enabled Then
                        e.Graphics.DrawString(s1, DynamicFont(e.Index), DynamicFontBrush(e.Index), r)
                        e.Graphics.DrawString(s, DynamicFont(e.Index), DynamicFontBrush(e.Index), e.Bounds.X + FirstColumnWidth + 2, e.Bounds.Y)
                        e.Graphics.DrawLine(PN.PnSystemColorsControl, e.Bounds.X + FirstColumnWidth, e.Bounds.Y, e.Bounds.X + FirstColumnWidth, e.Bounds.Y + e.Bounds.Height)
                        e.DrawFocusRectangle()
                        Exit Sub
                    End If
                    e.Graphics.FillRectangle(DynamicBrush(e.Index), e.Bounds)
                    e.Graphics.DrawString(s1, DynamicFont(e.Index), DynamicFontBrush(e.Index), r)
                    e.Graphics.DrawString(s, DynamicFont(e.Index), DynamicFontBrush(e.Index), e.Bounds.X + FirstColumnWidth + 2, e.Bounds.Y)
                    e.Graphics.DrawLine(PN.PnSystemColorsControl, e.Bounds.X + FirstColumnWidth, e.Bounds.Y, e.Bounds.X + FirstColumnWidth, e.Bounds.Y + e.Bounds.Height)
                    e.DrawFocusRectangle()
                End If
            End If
        End If
    End Sub

#Region "Dynamic Font"

    Private BrushSel As Brush
    Private BrushNormal As Brush
    Private BrushWhite As Brush
    Private BrushBlack As Brush
    Private FontBrush As Brush
    ''' <summary>
    ''' Background brush for an unselected row; override to color rows by index.
    ''' </summary>
    Protected Overridable Function DynamicBrush(ByVal index As Integer) As Brush
        Return BrushWhite
    End Function
    ''' <summary>
    ''' In bold-item mode ItemsBold chooses the brush; otherwise the add and edit rows use
    ''' AddFontBrush and all other rows use FontBrush.
    ''' </summary>
    Protected Overridable Function DynamicFontBrush(ByVal index As Integer) As Brush
        If IsShowBoldItems Then
            If CType(ItemsBold(index), Boolean) Then
                Return ItemBoldBrush
            End If
            Return FontBrush
        Else
            If _AllowAddItem And index = ItemAddIndex Then
                Return AddFontBrush
            End If
            If _AllowEditItem And index = ItemEditIndex Then
                Return AddFontBrush
            End If
            Return FontBrush
        End If
    End Function
    ''' <summary>
    ''' Chooses the font by the same rules as DynamicFontBrush, using the bold font where that
    ''' method picks the highlight brush.
    ''' </summary>
    Protected Overridable Function DynamicFont(ByVal index As Integer) As Font
        If IsShowBoldItems Then
            If CType(ItemsBold(index), Boolean) Then
                Return FN.FnComboBold
            End If
            Return FN.FnCombo
        Else
            If _AllowAddItem And index = ItemAddIndex Then
                Return FN.FnComboBold
            End If
            If _AllowEditItem And index = ItemEditIndex Then
                Return FN.FnComboBold
            End If
            Return FN.FnCombo
        End If
    End Function
#End Region

#Region "Properites"
    ''' <summary>
    ''' Takes effect at the next LoadItems, which decides whether the add row and separator exist.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Property AllowAddItem() As Boolean
        Get
            Return _AllowAddItem
        End Get
        Set(ByVal Value As Boolean)
            Dim OldValue As Boolean
            OldValue = _AllowAddItem
            _AllowAddItem = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Property AllowEditItem() As Boolean
        Get
            Return _AllowEditItem
        End Get
        Set(ByVal Value As Boolean)
            Dim OldValue As Boolean
            OldValue = _AllowEditItem
            _AllowEditItem = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by LoadItems to add the empty row, and by the Value setter to decide whether an empty
    ''' id selects it or falls back to row 0.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property AllowEmptyValue() As Boolean
        Get
            Return _AllowEmptyValue
        End Get
        Set(ByVal Value As Boolean)
            _AllowEmptyValue = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property AllowDefaultItem() As Boolean
        Get
            Return _AllowDefaultItem
        End Get
        Set(ByVal Value As Boolean)
            _AllowDefaultItem = Value
        End Set
    End Property

    Public Property AllowAllProviders() As Boolean
        Get
            Return _AllowAllProviders
        End Get
        Set(ByVal Value As Boolean)
            _AllowAllProviders = Value
        End Set
    End Property

    ''' <summary>
    ''' Every path updates __nOldValue and _ValueOld, so assigning Value never raises ValueChanged.
    ''' At design time it does nothing, and before loading it clears the control.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Friend Property Value() As Integer
        Get
            Return _Value
        End Get
        Set(ByVal Value As Integer)
            If IsDesign Then Exit Property

            If Not IsLoadedData Then
                _Value = C_ID_EMPTY
                ValueCode = ""
                MyBase.Text = ""
                Exit Property
            End If

            If Value = C_ID_DEFAULT AndAlso AllowDefaultItem Then
                _Value = Value
                ValueCode = ""
                __nOldValue = _Value
                _ValueOld = _Value
                If Me.ItemsCol1.Count > 0 Then
                    SelectedIndex = ItemDefaultIndex
                    _SelectedIndexOld = SelectedIndex
                End If
            ElseIf Value = C_ID_ALLPROVIDERS AndAlso AllowAllProviders Then
                _Value = Value
                ValueCode = ""
                __nOldValue = _Value
                _ValueOld = _Value
                If Me.ItemsCol1.Count > 0 Then
                    SelectedIndex = ItemAllProvidersIndex
                    _SelectedIndexOld = SelectedIndex
                End If
            Else
                ' When empty values are not allowed, an empty or invalid id selects row 0,
                ' whatever that row is.
                If Value = C_ID_EMPTY Or Value = C_ID_INVALID Then
                    If AllowEmptyValue Then
                        _Value = Value
                        ValueCode = ""
                        __nOldValue = _Value
                        _ValueOld = _Value
                        If Me.ItemsCol1.Count > 0 Then
                            SelectedIndex = ItemEmptyIndex
                            _SelectedIndexOld = SelectedIndex
                        End If
                        Exit Property
                    End If
                    If Me.ItemsCol1.Count > 0 Then
                        _Value = CType(ItemsCol1(0), Integer)
                        ValueCode = CStr(ItemsCol2(0))
                        ' Inside the setter, Value is the parameter, so this line and the later
                        ' _Value = Value only pass row 0's id through the parameter and do not
                        ' re-enter the property.
                        Value = _Value
                        __nOldValue = _Value
                        _ValueCodeOld = ValueCode
                        _ValueOld = _Value
                        SelectedIndex = 0
                        _SelectedIndexOld = SelectedIndex
                        If DropDownStyle = ComboBoxStyle.DropDownList Then
                            SelectedIndex = 0 'With Other
                        Else
                            Text = ItemsCol2(0).ToString
                        End If
                        If ItemsCol3(0) IsNot Nothing Then
                            _Desc = ItemsCol3(0).ToString
                        End If
                        _DescOld = _Desc
                        _TextOld = Text
                        _Value = Value
                        __nOldValue = _Value
                        _ValueOld = _Value
                        _SelectedIndexOld = 0
                        Exit Property
                    End If
                End If

                ' Ids that compare below C_ID_EMPTY are stored without moving the selection or the
                ' text.
                If Value < C_ID_EMPTY Then
                    _Value = Value
                    ValueCode = ""
                    __nOldValue = _Value
                    _ValueOld = _Value
                    Exit Property
                End If

                Dim bIdFound As Boolean = False
                For i As Integer = 0 To ItemsCount - 1
                    If CType(ItemsCol1(i), Integer) = Value Then
                        bIdFound = True
                        ' With DropDownList, setting SelectedIndex raises SelectedIndexChanged,
                        ' which runs Valid on the row; other styles only set the text.
                        If DropDownStyle = ComboBoxStyle.DropDownList Then
                            SelectedIndex = i
                        Else
                            Text = ItemsCol2(i).ToString
                        End If
                        If ItemsCol3(i) IsNot Nothing Then
                            _Desc = ItemsCol3(i).ToString
                        End If
                        _DescOld = _Desc
                        _TextOld = Text
                        _Value = Value
                        __nOldValue = _Value
                        _ValueOld = _Value
                        _SelectedIndexOld = i
                        Exit For
                    End If
                Next
                ' An id not in the list clears the text and stores C_ID_EMPTY, and index -1
                ' becomes the rollback point.
                If Not bIdFound Then
                    MyBase.Text = ""
                    _DescOld = ""
                    _TextOld = ""
                    _Value = C_ID_EMPTY
                    __nOldValue = C_ID_EMPTY
                    _ValueOld = C_ID_EMPTY
                    _SelectedIndexOld = -1
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' In the shown setter paths this is set either to "" or to row 0's code.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Friend Property ValueCode() As String
        Get
            Return _ValueCode
        End Get
        Set(ByVal Value As String)
            _ValueCode = Value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Detaches the handlers attached in the constructor.
    ''' </summary>
    Private Sub Combo_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        RemoveHandler DrawItem, AddressOf OnDrawItem
        RemoveHandler Validating, AddressOf OnValidating
        RemoveHandler SelectedIndexChanged, AddressOf OnSelectedIndexChanged
    End Sub

    Public Property IsMandatory() As Boolean
        Get
            Return _IsMandatory
        End Get
        Set(ByVal value As Boolean)
            ' The normal color is captured only when the first highlight mode is switched on, so
            ' turning on the second one does not save the highlight color as normal.
            If value AndAlso Not _IsMandatory And Not _IsGreenEmptyAlways Then
                BackColorNoMandatory = BackColor
            End If
            _IsMandatory = value
            RefreshBackColor()
        End Set
    End Property

    Public Property IsGreenEmptyAlways() As Boolean
        Get
            Return _IsGreenEmptyAlways
        End Get
        Set(ByVal value As Boolean)
            If value AndAlso Not _IsMandatory And Not _IsGreenEmptyAlways Then
                BackColorNoMandatory = BackColor
            End If
            _IsGreenEmptyAlways = value
            RefreshBackColor()
        End Set
    End Property

    ''' <summary>
    ''' Both modes act the same way: trimmed empty text gets ColorMandatoriField, and any other text
    ''' gets the saved color. With both modes off, the saved color is restored.
    ''' </summary>
    Public Sub RefreshBackColor()
        If IsMandatory Then
            If Me.Text.Trim = "" Then
                BackColor = ColorMandatoriField
            Else
                BackColor = BackColorNoMandatory
            End If
        ElseIf IsGreenEmptyAlways Then
            If Me.Text.Trim = "" Then
                BackColor = ColorMandatoriField
            Else
                BackColor = BackColorNoMandatory
            End If
        Else
            BackColor = BackColorNoMandatory
        End If

    End Sub

End Class
