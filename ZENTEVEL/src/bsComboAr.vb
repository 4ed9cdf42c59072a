' An abstract owner-drawn combo box that shows rows of a code, name and description and maps the
' user's choice to an integer id held in Value. A derived class supplies rows through LoadData.
' ReLoadData passes them to LoadItems, which builds ComboRows with optional special rows (empty,
' default, all providers, add, edit, separator) ahead of the data, and fills Items with one blank
' entry per row so that drawing and selection both index into ComboRows. Typed codes are checked
' on Validating, dropdown picks in SelectedIndexChanged and keystrokes by incremental seek, and
' each of these runs the chosen row through Valid. An accepted change ends in OnValueChanged,
' which raises ValueChanged, stores the id in UserData and marks the hosting edit form as changed.
Option Strict On
Imports System.ComponentModel

<DesignerCategory("code")> _
Public MustInherit Class bsComboAr
    Inherits ComboBox

    ''' <summary>
    ''' Row store behind the list. It is never created in this class and must be assigned before
    ''' data is loaded, because every lookup, draw and seek indexes it by the same position as
    ''' Items.
    ''' </summary>
    Public ComboRows As arComboRows
    ''' <summary>
    ''' When False, key presses skip incremental seek and only report a possible value change.
    ''' </summary>
    Public EnIncSeek As Boolean = True
    ''' <summary>
    ''' Pause, in seconds, after which a key press starts a fresh seek code instead of extending it.
    ''' It is converted to ticks at 10,000,000 per second.
    ''' </summary>
    Public IncSeekMaxSeconds As Integer = 2
    ''' <summary>
    ''' Tracked by this control's own Space and Enter handling, separately from the base DroppedDown
    ''' property. Enter uses it to choose between closing the list and moving focus.
    ''' </summary>
    Public IsDroppedDown As Boolean = False

    ''' <summary>
    ''' UserData slot that both supplies the initial id and receives every reported change. NONE
    ''' turns that storage off.
    ''' </summary>
    Protected nLastSelectedID As UserData.TYPE = UserData.TYPE.NONE
    ''' <summary>
    ''' Substring stripped from row codes during incremental seek, unless the typed code itself
    ''' contains it.
    ''' </summary>
    Protected cIgnore As String = ""
    ''' <summary>
    ''' Brush for the Add and Edit rows. The constructor or the AllowAddItem/AllowEditItem setters
    ''' set it to blue if it is still empty.
    ''' </summary>
    Protected AddFontBrush As Brush

#Region " VARIABLES "

#Region " BS VAR "
    Private _AllowAddItem As Boolean
    Private _AllowEditItem As Boolean
    Private _AllowEmptyValue As Boolean = True
    Private _AllowDefaultItem As Boolean = False
    Private _AllowAllProviders As Boolean = False
    ''' <summary>
    ''' Current id. _ValueOld, _TextOld and _SelectedIndexOld hold the last accepted state, which
    ''' Escape, control keys and rejected selections restore.
    ''' </summary>
    Private _Value As Integer
    Private _ValueOld As Integer
    Private _TextOld As String = ""
    Private _DescOld As String = ""
    Private _SelectedIndexOld As Integer
    ''' <summary>
    ''' Last id reported by OnValueChanged. An event fires only when _Value differs from it, and the
    ''' Value setter keeps it in step, so ids set through Value are not reported.
    ''' </summary>
    Private __nOldValue As Integer = 0

    ''' <summary>
    ''' Uppercased characters typed so far for incremental seek. IncSeekLastTick holds the time of
    ''' the last key.
    ''' </summary>
    Private IncSeekCode As String = ""
    Private IncSeekLastTick As Long

    ''' <summary>
    ''' False until LoadItems has filled the rows. Until then the event handlers exit early and the
    ''' Value setter blanks the control.
    ''' </summary>
    Private IsLoadedData As Boolean
    ''' <summary>
    ''' Positions of the special rows in ComboRows. They are reset to Main.C_ID_INVALID on each load
    ''' and set only for the rows actually added.
    ''' </summary>
    Private ItemAddIndex As Integer
    Private ItemEditIndex As Integer
    Private ItemAllProvidersIndex As Integer
    Private ItemDefaultIndex As Integer
    Private ItemEmptyIndex As Integer
    Private ItemSeparatorIndex As Integer

    Private bIsValueChanged As Boolean
    Private nValue As Integer

#End Region

    ' values
    Private IsInSelectedIndexChanged As Boolean = False
    ''' <summary>
    ''' Assigned in the constructor from system colors. BrushWhite backs the default DynamicBrush
    ''' and FontBrush the default text color.
    ''' </summary>
    Private BrushSel As Brush
    Private BrushNormal As Brush
    Private BrushWhite As Brush
    Private BrushBlack As Brush
    Private FontBrush As Brush
    ''' <summary>
    ''' When set, these let Valid treat the Add and Edit rows as ordinary rows instead of calling
    ''' their hooks.
    ''' </summary>
    Private IsStopAddEvent As Boolean = False
    Private IsStopEditEvent As Boolean = False
#End Region

#Region " FUNCTIONS "

    ''' <summary>
    ''' Initialize runs from this base constructor, so in a derived class it executes before that
    ''' class's own field initializers and constructor body. Flags it sets, such as AllowAddItem,
    ''' are seen by the brush checks that follow.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        Me.AllowDrop = True

        ' minimum drop down width
        Me.DropDownWidth = 150

        ' Items hold only blank strings, so all visible text comes from OnDrawItem. The owner
        ' drawing set below is what makes the list readable.
        Me.IntegralHeight = False

        ' This calls the initialize virtual function
        ' of the derived combo.
        Call Initialize()

        ' If either the AllowAddItem or the AllowEditItem
        ' flag is set and the AddFontBrush variable
        ' has not been set, it will be set to Blue.
        If _AllowAddItem AndAlso AddFontBrush Is Nothing Then
            AddFontBrush = Brushes.Blue
        End If

        If _AllowEditItem AndAlso AddFontBrush Is Nothing Then
            AddFontBrush = Brushes.Blue
        End If

        ' adds color to items
        Me.BrushSel = SystemBrushes.HighlightText
        Me.BrushWhite = SystemBrushes.Window
        Me.BrushBlack = SystemBrushes.ControlText
        Me.FontBrush = SystemBrushes.ControlText

        ' Let the program handle drawing the background because
        ' the default is not configurable.
        Me.DrawMode = DrawMode.OwnerDrawFixed

        ' These handlers are attached by hand and removed in ComboDisposed. KeyPress,
        ' ParentChanged and Disposed use Handles instead.
        AddHandler Me.DrawItem, AddressOf OnDrawItem
        AddHandler Me.Validating, AddressOf OnValidating
        AddHandler Me.SelectedIndexChanged, AddressOf OnSelectedIndexChanged

    End Sub

    ' this function returns the text of ComboRows
    Public Function GetTextById(ByVal nId As Integer) As String
        ' The text for an id is the Code of its first matching row, the same field GetCodeById
        ' returns. Id 0 yields an empty string when no default row is allowed. With the default
        ' row allowed, -1 and 0 both yield an empty string without searching. An unknown id also
        ' gives an empty string.
        Dim i As Integer
        Dim cText As String = ""

        If nId = 0 And AllowDefaultItem = False Then
            Return cText
        End If

        If (nId = -1 Or nId = 0) And _AllowDefaultItem = True Then
            Return cText
        End If

        For i = 0 To ComboRows.Count - 1

            If ComboRows.Item(i).Id = nId Then

                cText = ComboRows.Item(i).Code

                Exit For

            End If

        Next i

        Return cText

    End Function

    ' this function returns the description of ComboRows
    Public Function GetDescriptionById(ByVal nId As Integer) As String

        ' Same lookup as GetTextById, but it reads the row's Desc field.
        Dim cDescription As String = ""
        Dim i As Integer

        If nId = 0 And AllowDefaultItem = False Then
            Return cDescription
        End If

        If (nId = -1 Or nId = 0) And _AllowDefaultItem = True Then
            Return cDescription
        End If

        For i = 0 To ComboRows.Count - 1

            If ComboRows.Item(i).Id = nId Then

                cDescription = ComboRows.Item(i).Desc

                Exit For

            End If

        Next i

        Return cDescription

    End Function

    ' This returns the Code for a specific Id
    Public Function GetCodeById(ByVal nId As Integer) As String
        ' Same lookup again, returning the Code field, so it gives the same result as GetTextById.
        Dim cCode As String = ""
        Dim i As Integer

        If nId = 0 And AllowDefaultItem = False Then
            Return cCode
        End If

        If (nId = -1 Or nId = 0) And _AllowDefaultItem = True Then
            Return cCode
        End If

        For i = 0 To ComboRows.Count - 1

            If ComboRows.Item(i).Id = nId Then

                cCode = ComboRows.Item(i).Code

                Exit For

            End If

        Next i

        Return cCode

    End Function


    ''' <summary>
    ''' Maps an id to its row position. Special ids are answered from the saved indices when their
    ''' row is enabled. Otherwise a linear search returns the first row with that id, or -1 when
    ''' none matches, which clears the selection when assigned to SelectedIndex.
    ''' </summary>
    Public Function GetIndexById(ByVal nId As Integer) As Integer
        Dim i As Integer
        Dim nIndex As Integer = -1

        If Me.AllowDefaultItem = True Then
            If nId = Main.C_ID_DEFAULT Then Return Me.ItemDefaultIndex
        End If

        If Me.AllowEmptyValue = True Then
            If nId = Main.C_ID_EMPTY Then Return Me.ItemEmptyIndex
        End If

        If Me.AllowAllProviders = True Then
            If nId = Main.C_ID_ALLPROVIDERS Then Return Me.ItemAllProvidersIndex
        End If

        For i = 0 To ComboRows.Count - 1

            If ComboRows.Item(i).Id = nId Then

                nIndex = i
                Exit For

            End If

        Next

        Return nIndex

    End Function

    Private Sub LoadItems(ByVal dv As DataView)
        Dim i As Integer
        Dim drv As DataRowView

        ' A null view disables the control and leaves IsLoadedData False, so the Value setter
        ' keeps blanking the text.
        If dv Is Nothing Then
            Me.Enabled = False
            Exit Sub
        End If

        ItemAllProvidersIndex = Main.C_ID_INVALID
        ItemDefaultIndex = Main.C_ID_INVALID
        ItemEmptyIndex = Main.C_ID_INVALID
        ItemAddIndex = Main.C_ID_INVALID
        ItemEditIndex = Main.C_ID_INVALID
        ItemSeparatorIndex = Main.C_ID_INVALID

        ' Adds the empty line at the beginning of the list
        If AllowEmptyValue Then
            ' The empty row's code is MaxLength spaces, so the blank row still has a Code to
            ' compare and draw.
            ComboRows.AddRow(Main.C_ID_EMPTY, Space(MaxLength), "", "")
            ItemEmptyIndex = ComboRows.Count - 1
        End If

        ' Special rows go in a fixed order: empty, default, all providers, add, edit, then a
        ' separator. For example, with only AllowEmptyValue and AllowAddItem on, the empty row is
        ' 0, Add is 1, the separator is 2 and data starts at 3.
        If AllowDefaultItem = True Then
            ComboRows.AddRow(Main.C_ID_DEFAULT, "Default", "", "")
            ItemDefaultIndex = ComboRows.Count - 1
        End If

        If AllowAllProviders = True Then
            ComboRows.AddRow(Main.C_ID_ALLPROVIDERS, "All Providers", "", "")
            ItemAllProvidersIndex = ComboRows.Count - 1
        End If

        If _AllowAddItem = True Then

            ComboRows.AddRow(Main.C_ID_ADD, "Add", "", "")
            ItemAddIndex = ComboRows.Count - 1

        End If

        If _AllowEditItem = True Then

            ComboRows.AddRow(Main.C_ID_EDIT, "Edit", "", "")
            ItemEditIndex = ComboRows.Count - 1

        End If

        ' The separator appears only after Add, Edit or Default rows, not after the empty or
        ' all-providers rows alone.
        If _AllowAddItem = True Or _AllowEditItem = True Or _AllowDefaultItem = True Then

            ComboRows.AddRow(Main.C_ID_SEPARATOR, "------------------------------------------------", "", "")
            ItemSeparatorIndex = ComboRows.Count - 1

        End If

        For i = 0 To dv.Count - 1

            drv = dv.Item(i)

            ' Each data row needs ID, CODE, NAME and DESC columns with non-null values for these
            ' conversions to succeed. The text columns are trimmed, which lets OnValidating match
            ' trimmed typed codes exactly.
            ComboRows.AddRow( _
                CType(drv.Item("ID"), Integer), _
                CType(drv.Item("CODE"), String).Trim, _
                CType(drv.Item("NAME"), String).Trim, _
                CType(drv.Item("DESC"), String).Trim _
                )

        Next

        ' Items gets one blank entry per row so that item index i always refers to ComboRows row
        ' i. The drawing handler reads the real text from ComboRows.
        Items.Clear()

        For i = 0 To ComboRows.Count - 1
            Items.Add("")
        Next

        IsLoadedData = True

    End Sub

    Public Sub ReLoadData()

        Dim dv As DataView
        Dim nInitialID As Integer

        ' IsLoadedData is cleared first so the handlers ignore events raised while the lists are
        ' rebuilt. Without Main.DM nothing is loaded and the control stays unloaded.
        Me.IsLoadedData = False

        If Main.DM Is Nothing Then Exit Sub

        dv = Me.LoadData

        LoadItems(dv)

        If Not Main.DM Is Nothing Then
            ' After loading, the id from GetInitialValue is pushed through the Value setter. The
            ' setter selects that id's row, or blanks the control when no row has that id.
            nInitialID = Me.GetInitialValue
            Value = nInitialID
        Else
            Value = Main.C_ID_EMPTY
        End If

    End Sub

    Protected Overridable Function Valid(ByVal Index As Integer, ByRef Id As Integer) As Integer
        ' Decides which id a row selection yields: the row's own id, a new id from the Add or Edit
        ' hook, or Main.C_ID_INVALID to reject it. The empty, default and all-providers rows pass
        ' their id through unchanged.
        If AllowDefaultItem AndAlso Index = ItemDefaultIndex Then
            Return Id
        ElseIf AllowEmptyValue AndAlso Index = ItemEmptyIndex Then
            Return Id
        ElseIf AllowAllProviders AndAlso Index = ItemAllProvidersIndex Then
            Return Id
        ElseIf AllowAddItem AndAlso Index = ItemAddIndex AndAlso Not IsStopAddEvent Then
            ' The Add hook may create an item and return its id. Only a positive id is accepted
            ' and written back into Id. The base hooks return -1, so Add and Edit rows are
            ' rejected unless a derived class overrides them.
            Dim nId As Integer = OnAddItemSelected()
            If nId > 0 Then
                Id = nId
                Return nId
            Else
                Return Main.C_ID_INVALID
            End If
        ElseIf AllowEditItem AndAlso Index = ItemEditIndex AndAlso Not IsStopEditEvent Then
            Dim nId As Integer = OnEditItemSelected()
            If nId > 0 Then
                Id = nId
                Return nId
            Else
                Return Main.C_ID_INVALID
            End If
        Else
            Return Id
        End If
    End Function

    Protected Overridable Function GetInitialValue() As Integer
        ' With a UserData slot set, the control starts on the id last stored there by
        ' OnValueChanged. Otherwise it starts on 0.
        If nLastSelectedID = UserData.TYPE.NONE Then
            Return 0
        Else
            Return UserData.GetData(nLastSelectedID).ID
        End If
    End Function

    Protected Overridable Function OnAddItemSelected() As Integer
        Return -1
    End Function

    Protected Overridable Function OnEditItemSelected() As Integer
        Return -1
    End Function

#End Region


#Region " EVENTS "

    Private Sub OnValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        Dim i, successValid As Integer
        Dim locText As String

        ' Runs when focus leaves. Before loading, or in DropDownList style where only listed rows
        ' can be chosen, focus is released at once. Otherwise the typed text, trimmed and
        ' uppercased, must be blank or match a row's code.
        If Not IsLoadedData Then
            e.Cancel = False
            Exit Sub
        End If

        locText = Trim(Me.Text).ToUpper


        If Me.DropDownStyle = ComboBoxStyle.DropDownList Then

            e.Cancel = False
            OnValueChanged()

            Exit Sub

        ElseIf Me.AllowDefaultItem Then

            ' With the default row allowed, blank or DEFAULT text selects that row and sets the
            ' value to -1. The old-state fields are updated first so that later restores return
            ' here.
            If locText = "DEFAULT" Or locText = "" Then

                _Value = -1
                _ValueOld = _Value
                _SelectedIndexOld = Me.SelectedIndex
                _TextOld = Me.Text

                Me.SelectedIndex = Me.ItemDefaultIndex

                e.Cancel = False

                OnValueChanged()

                Exit Sub

            End If

        Else

            ' Without a default row, blank text selects the empty row and sets the value to 0.
            If locText = "" Then

                _Value = 0
                _ValueOld = _Value
                _SelectedIndexOld = Me.SelectedIndex
                _TextOld = Me.Text

                Me.SelectedIndex = Me.ItemEmptyIndex

                e.Cancel = False

                OnValueChanged()

                Exit Sub

            End If

        End If

        ' The first row whose code matches case-insensitively is run through Valid. A rejection
        ' stops the search, so the error below is shown even if a later row has the same code.
        For i = 0 To ComboRows.Count - 1

            If ComboRows.Item(i).Code.ToUpper() = locText Then

                successValid = Me.Valid(i, ComboRows.Item(i).Id)

                If successValid = Main.C_ID_INVALID Then

                    Exit For

                Else

                    _Value = successValid
                    ' set the _ValueOld too
                    _ValueOld = successValid

                    ' The row is found again by the returned id, because an Add or Edit hook can
                    ' return an id other than the matched row's. Example: typing the Add row's
                    ' code with a hook returning 57 selects the row whose id is 57 and shows its
                    ' code.
                    Me.SelectedIndex = Me.GetIndexById(successValid)
                    _SelectedIndexOld = Me.SelectedIndex

                    Me.Text = Me.GetTextById(successValid)
                    _TextOld = Me.Text

                    e.Cancel = False

                    OnValueChanged()

                    Exit Sub

                End If

            End If

        Next

        ' Cancelling keeps focus in the combo until a valid code is entered.
        e.Cancel = True

        MsgBox("Invalid Code", MsgBoxStyle.Exclamation, Main.C_MED)

    End Sub

    Private Sub OnSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim i As Integer
        Dim successValid As Integer

        ' This guard stops the recursion caused by assigning SelectedIndex inside this handler,
        ' which raises the event again.
        If Me.IsInSelectedIndexChanged Then Exit Sub

        If Not IsLoadedData Then Exit Sub

        Me.IsInSelectedIndexChanged = True

        i = Me.SelectedIndex

        ' SelectedIndex is -1 when nothing is selected. That index, and any index past the rows,
        ' counts as invalid.
        If i > -1 And i < Me.ComboRows.Count Then
            successValid = Valid(i, ComboRows.Item(i).Id)
        Else
            successValid = Main.C_ID_INVALID
        End If

        If successValid = Main.C_ID_INVALID Then

            ' A rejected pick reverts to the last accepted value, text and index. A rejection at
            ' index 0, or at the already stored index, is left as it is.
            If i > 0 And i <> _SelectedIndexOld Then

                _Value = _ValueOld
                Me.Text = _TextOld
                Me.SelectedIndex = _SelectedIndexOld

            End If

        Else

            _Value = successValid
            ' set the _ValueOld too
            _ValueOld = Me.Value

            ' The selection moves to the row of the accepted id, so an Add hook's new id moves it
            ' from the Add row to the new row. If no row has that id, GetIndexById gives -1 and
            ' the selection clears.
            Me.SelectedIndex = Me.GetIndexById(successValid)
            _SelectedIndexOld = Me.SelectedIndex

            _TextOld = Me.GetTextById(successValid)

        End If

        ' Called on both paths, because OnValueChanged itself decides whether anything changed.
        OnValueChanged()

        Me.IsInSelectedIndexChanged = False

    End Sub

    Private Sub OnKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim nCodeLen As Integer
        Dim i As Integer
        Dim ItemsCount As Integer
        Dim ItemCode As String
        Dim CleanCode As String
        Dim ItemLen As Integer
        Dim Ticks As Long
        Dim successValid As Integer
        Dim j As Boolean

        ' Escape, Enter and Space are handled first. Other printable keys drive an incremental
        ' seek over row codes.
        If Not IsLoadedData Then Exit Sub

        '' if esc is pressed comeback to the old data
        If e.KeyChar = Microsoft.VisualBasic.ChrW(System.Windows.Forms.Keys.Escape) Then
            ' Escape restores the last accepted text, value and index. Because Escape sorts below
            ' Space, it then also reaches the control-key restore further down.
            Me.Text = _TextOld
            _Value = _ValueOld
            Me.SelectedIndex = _SelectedIndexOld
            Me.IsDroppedDown = False
        End If

        '' if enter is pressed do not do anything
        If e.KeyChar = Microsoft.VisualBasic.ChrW(System.Windows.Forms.Keys.Enter) Then  ' se funzionacosì lo lascio, odio la enter quando lavoro nei combo
            ' Enter closes a list that this control opened with Space. Otherwise it moves focus to
            ' the next tab stop in the parent.
            If Me.IsDroppedDown Then
                Me.IsDroppedDown = False
            Else
                Me.Parent.SelectNextControl(CType(Me, Control), True, True, True, True)
                Me.IsDroppedDown = False
            End If
            Exit Sub

        End If

        '' if space is pressed open the combo dropdown list
        If e.KeyChar = Microsoft.VisualBasic.ChrW(System.Windows.Forms.Keys.Space) Then
            ' Space toggles the dropdown and is never typed into the text.
            If Me.DroppedDown Then
                Me.DroppedDown = False
                Me.IsDroppedDown = False
                Exit Sub
            Else
                Me.DroppedDown = True
                Me.IsDroppedDown = True
            End If
            Exit Sub

        End If

        If Not EnIncSeek Then
            OnValueChanged()   'chg 15473
            Exit Sub
        End If

        ' Other control characters, such as Backspace, restore the last accepted state instead of
        ' editing the text.
        If e.KeyChar.ToString < Microsoft.VisualBasic.ChrW(System.Windows.Forms.Keys.Space) Then
            Me.Text = _TextOld
            _Value = _ValueOld
            Me.SelectedIndex = _SelectedIndexOld
            OnValueChanged()   'chg 15473
            Exit Sub
        End If

        nCodeLen = Me.IncSeekCode.Length
        Ticks = Date.Now.Ticks

        ' Ticks are 100-nanosecond units, so with IncSeekMaxSeconds at 2, a gap over 20,000,000
        ' ticks starts a new seek code from this key alone. Within the gap the key is appended,
        ' and once the code is MaxLength long its last character is dropped first. Example: with
        ' MaxLength 4, code ABCD and key E give ABCE.
        If Ticks - Me.IncSeekLastTick > 10000000 * Me.IncSeekMaxSeconds Then
            Me.IncSeekCode = Trim(CType(e.KeyChar, String).ToUpper)
        Else
            If nCodeLen = Me.MaxLength Then Me.IncSeekCode = Me.IncSeekCode.Substring(0, Me.MaxLength - 1)
            Me.IncSeekCode = Trim(Me.IncSeekCode & CType(e.KeyChar, String).ToUpper)
        End If

        ' j records whether the typed code lacks cIgnore. Only then is cIgnore stripped from row
        ' codes before comparing.
        If Me.IncSeekCode.IndexOf(cIgnore) >= 0 Then
            j = False
        Else
            j = True
        End If

        nCodeLen = Me.IncSeekCode.Length
        Me.IncSeekLastTick = Date.Now.Ticks

        ItemsCount = Me.Items.Count

        If nCodeLen > 0 Then

            ' Rows are scanned in order, skipping the separator, Add and Edit rows. Each code is
            ' uppercased, optionally stripped and cut to the typed length, so typing AB matches
            ' ABC or AB. The first row that also passes Valid wins.
            For i = 0 To ItemsCount - 1

                If i = Me.ItemSeparatorIndex Then GoTo nextIndex
                If i = Me.ItemAddIndex Then GoTo nextIndex
                If i = Me.ItemEditIndex Then GoTo nextIndex

                ItemCode = Me.ComboRows.Item(i).Code.ToUpper

                If j Then
                    CleanCode = ItemCode.Replace(cIgnore, "")
                Else
                    CleanCode = ItemCode
                End If

                ItemLen = CleanCode.Length

                CleanCode = CleanCode.Substring(0, Math.Min(ItemLen, nCodeLen))

                If Me.IncSeekCode = CleanCode Then

                    ' gotta validate the new index
                    successValid = Valid(i, Me.ComboRows.Item(i).Id)

                    If successValid = Main.C_ID_INVALID Then
                        GoTo nextIndex
                    Else
                        Me.Text = GetTextById(successValid)
                        ' Setting Value selects the row and records it as the accepted state.
                        ' e.Handled stops the key from also being typed into the text.
                        Me.Value = successValid
                        OnValueChanged()
                        e.Handled = True
                        Exit Sub
                    End If

                End If
nextIndex:
            Next i

        End If

        ' invalid code
        Me.Text = ""
        ' When no row matches, the text and seek code are cleared and the value becomes 0, so the
        ' next key starts a fresh search.
        Me.SelectedText = ""
        Me.Value = 0
        Me.IncSeekCode = ""
        e.Handled = True

        OnValueChanged()

    End Sub

#Region " BS METHODS "
    Private Sub bsCombo_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        ' A change of parent reapplies the initial id, which blanks the control if rows are not
        ' loaded yet.
        If Not Main.DM Is Nothing Then
            Value = Me.GetInitialValue
        End If
    End Sub

    Protected Overridable Sub OnValueChanged()

        ' verifica che il valore sia veramente cambiato
        If Me.__nOldValue <> Me._Value Then

            Dim frm As Form
            Dim oData As UserData.Data

            RaiseEvent ValueChanged()

            bIsValueChanged = True
            nValue = Me.Value

            If (nLastSelectedID <> UserData.TYPE.NONE) AndAlso bIsValueChanged Then

                oData = UserData.GetEmptyData(nLastSelectedID)
                oData.ID = nValue

                UserData.SetData(oData)

            End If

            ' in an edit form set data as modified
            frm = Me.FindForm()
            ' FindForm returns the form that contains the control, not only its direct parent, so
            ' the flag is set even when the combo sits inside panels.
            If TypeOf frm Is bsFormEdit Then
                CType(frm, bsFormEdit).IsDataChanged = True
            ElseIf TypeOf frm Is bsFormOkCancel Then
                CType(frm, bsFormOkCancel).IsDataChanged = True
            End If

            Me.__nOldValue = Me._Value

        End If

    End Sub

    Private Sub OnDrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)

        ' Each row is drawn in three columns from ComboRows: Code clipped to Column1Width, Name
        ' starting after it, and Desc after Column1Width plus Column2Width, with a vertical line
        ' after the first column. Indexes outside ComboRows, including -1 for an empty edit area,
        ' draw nothing.
        If e.Index < 0 Or e.Index >= Me.ComboRows.Count Then Exit Sub

        Dim r0 As New RectangleF(e.Bounds.X, e.Bounds.Y, Me.ComboRows.Column1Width, e.Bounds.Height)

        ' for selected item
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then

            ' Selected rows use the system highlight background with highlight text.
            e.DrawBackground()

            e.Graphics.DrawString(Me.ComboRows.Item(e.Index).Code, Main.FN.FnCombo, Me.BrushSel, r0)
            e.Graphics.DrawString(Me.ComboRows.Item(e.Index).Name, Main.FN.FnCombo, Me.BrushSel, e.Bounds.X + Me.ComboRows.Column1Width, e.Bounds.Y)
            e.Graphics.DrawString(Me.ComboRows.Item(e.Index).Desc, Main.FN.FnCombo, Me.BrushSel, e.Bounds.X + Me.ComboRows.Column1Width + Me.ComboRows.Column2Width, e.Bounds.Y)
            e.Graphics.DrawLine(Main.PN.PnSystemColorsControl, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y + e.Bounds.Height)
            e.DrawFocusRectangle()

        Else
            'disable the background writing when the control is disabled  
            If Me.Enabled = False Then

                ' A disabled control skips the fill so the base background stays. Enabled rows are
                ' first filled with DynamicBrush.
                e.Graphics.DrawString(Me.ComboRows.Item(e.Index).Code, DynamicFont(e.Index), DynamicFontBrush(e.Index), r0)
                e.Graphics.DrawString(Me.ComboRows.Item(e.Index).Name, DynamicFont(e.Index), DynamicFontBrush(e.Index), e.Bounds.X + Me.ComboRows.Column1Width, e.Bounds.Y)
                e.Graphics.DrawString(Me.ComboRows.Item(e.Index).Desc, DynamicFont(e.Index), DynamicFontBrush(e.Index), e.Bounds.X + Me.ComboRows.Column1Width + Me.ComboRows.Column2Width, e.Bounds.Y)
                e.Graphics.DrawLine(Main.PN.PnSystemColorsControl, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y + e.Bounds.Height)
                e.DrawFocusRectangle()

            Else

                e.Graphics.FillRectangle(DynamicBrush(e.Index), e.Bounds)
                e.Graphics.DrawString(Me.ComboRows.Item(e.Index).Code, DynamicFont(e.Index), DynamicFontBrush(e.Index), r0)
                e.Graphics.DrawString(Me.ComboRows.Item(e.Index).Name, DynamicFont(e.Index), DynamicFontBrush(e.Index), e.Bounds.X + Me.ComboRows.Column1Width, e.Bounds.Y)
                e.Graphics.DrawString(Me.ComboRows.Item(e.Index).Desc, DynamicFont(e.Index), DynamicFontBrush(e.Index), e.Bounds.X + Me.ComboRows.Column1Width + Me.ComboRows.Column2Width, e.Bounds.Y)
                e.Graphics.DrawLine(Main.PN.PnSystemColorsControl, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y + e.Bounds.Height)
                e.DrawFocusRectangle()

            End If

        End If

    End Sub

    ' may be overridden
    Protected Overridable Function DynamicBrush(ByVal index As Integer) As Brush

        ' Override DynamicBrush, DynamicFontBrush or DynamicFont to color or style single rows by
        ' index.
        Return Me.BrushWhite

    End Function

    ' may be overridden
    Protected Overridable Function DynamicFontBrush(ByVal index As Integer) As Brush

        ' Add and Edit rows get AddFontBrush and a bold font. The flag checks keep those index
        ' fields from matching when the rows were not added.
        If Me._AllowAddItem And index = Me.ItemAddIndex Then
            Return Me.AddFontBrush
        ElseIf Me._AllowEditItem And index = Me.ItemEditIndex Then
            Return Me.AddFontBrush
        Else
            Return Me.FontBrush
        End If

    End Function

    ' may be overridden
    Protected Overridable Function DynamicFont(ByVal index As Integer) As Font

        If Me._AllowAddItem And index = Me.ItemAddIndex Then
            Return Main.FN.FnComboBold
        ElseIf Me._AllowEditItem And index = Me.ItemEditIndex Then
            Return Main.FN.FnComboBold
        Else
            Return Main.FN.FnCombo
        End If

    End Function

#End Region

#Region " PUBLIC PROPERTIES "

    'When DesignerSerializationVisibility is Hidden
    'the property never appears in the InitializeComponents
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), Browsable(True)> _
    Property AllowAddItem() As Boolean
        Get
            Return _AllowAddItem
        End Get
        Set(ByVal Value As Boolean)
            ' LoadItems reads this flag, so it must be set before data is loaded for the Add row
            ' to appear. Changing it later only affects the brush.
            Dim x As Boolean = _AllowAddItem
            Me._AllowAddItem = Value

            If _AllowAddItem AndAlso AddFontBrush Is Nothing Then
                AddFontBrush = Brushes.Blue
            End If
        End Set
    End Property

    'When DesignerSerializationVisibility is Hidden
    'the property never appears in the InitializeComponents
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), Browsable(True)> _
    Property AllowEditItem() As Boolean
        Get
            Return _AllowEditItem
        End Get
        Set(ByVal Value As Boolean)
            Dim x As Boolean = _AllowEditItem
            ' As with AllowAddItem, set this before loading for the Edit row to appear.
            Me._AllowEditItem = Value

            If _AllowEditItem AndAlso AddFontBrush Is Nothing Then

                AddFontBrush = Brushes.Blue

            End If

        End Set
    End Property

    'When DesignerSerializationVisibility is Hidden
    'the property never appears in the InitializeComponents
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Property AllowEmptyValue() As Boolean
        Get
            Return _AllowEmptyValue
        End Get
        Set(ByVal Value As Boolean)
            ' LoadItems and the id checks both read this flag, so a change shows in the list only
            ' after the next load.
            _AllowEmptyValue = Value
        End Set
    End Property

    'When DesignerSerializationVisibility is Hidden
    'the property never appears in the InitializeComponents
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Property AllowDefaultItem() As Boolean
        Get
            Return _AllowDefaultItem
        End Get
        Set(ByVal Value As Boolean)
            _AllowDefaultItem = Value
        End Set
    End Property

    Property AllowAllProviders() As Boolean
        Get
            Return _AllowAllProviders
        End Get
        Set(ByVal Value As Boolean)
            _AllowAllProviders = Value
        End Set
    End Property

#End Region

#Region " PROPERTIES "

    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Friend Property Value() As Integer
        Get
            Return Me._Value
        End Get
        Set(ByVal Value As Integer)

            ' Selects the row for an id. Special ids are honored only when their row is enabled.
            ' Other values below C_ID_EMPTY are stored without changing the selection, and any
            ' other id is searched for in ComboRows. Every path also updates the old-state fields
            ' and __nOldValue, so setting Value never fires ValueChanged.
            If Main.IsDesign Then
                Exit Property
            End If

            ' Before loading, any id is replaced by C_ID_EMPTY and the text is cleared.
            If Not Me.IsLoadedData Then
                Me._Value = Main.C_ID_EMPTY
                MyBase.Text = ""
                Exit Property
            End If

            If Value = Main.C_ID_DEFAULT AndAlso Me.AllowDefaultItem Then

                Me._Value = Value
                Me.__nOldValue = Me._Value ' 3Id 9174
                Me._ValueOld = Me._Value
                If Me.ComboRows.Count > 0 Then
                    Me.SelectedIndex = Me.ItemDefaultIndex
                    Me._SelectedIndexOld = Me.SelectedIndex
                End If

            ElseIf Value = Main.C_ID_ALLPROVIDERS AndAlso Me.AllowAllProviders Then

                Me._Value = Value
                Me.__nOldValue = Me._Value ' 3Id 9174
                Me._ValueOld = Me._Value
                If Me.ComboRows.Count > 0 Then
                    Me.SelectedIndex = Me.ItemAllProvidersIndex
                    Me._SelectedIndexOld = Me.SelectedIndex
                End If

            ElseIf Value = Main.C_ID_EMPTY AndAlso Me.AllowEmptyValue Then

                Me._Value = Value
                Me.__nOldValue = Me._Value ' 3Id 9174
                Me._ValueOld = Me._Value
                If Me.ComboRows.Count > 0 Then
                    Me.SelectedIndex = Me.ItemEmptyIndex
                    Me._SelectedIndexOld = Me.SelectedIndex
                End If

            ElseIf Value < Main.C_ID_EMPTY Then

                Me._Value = Value
                Me.__nOldValue = Me._Value ' 3Id 9174
                Me._ValueOld = Me._Value

            Else

                Dim i As Integer

                Dim ValidValue As Boolean = False

                For i = 0 To Me.ComboRows.Count - 1

                    If Me.ComboRows.Item(i).Id = Value Then

                        ValidValue = True

                        ' In DropDownList style the text can change only through the selection, so
                        ' the index is set; other styles get the row's code as text. Example:
                        ' Value 42, where row 5 has id 42 and code AB, shows AB and records index
                        ' 5.
                        If Me.DropDownStyle = ComboBoxStyle.DropDownList Then
                            Me.SelectedIndex = i
                        Else
                            Me.Text = Me.ComboRows.Item(i).Code
                        End If

                        Me._TextOld = Me.Text
                        Me._Value = Value

                        Me.__nOldValue = Me._Value

                        Me._ValueOld = Me._Value
                        Me._SelectedIndexOld = i

                        Exit For

                    End If

                Next

                ' An id with no matching row blanks the text and falls back to C_ID_EMPTY, with no
                ' old index.
                If Not ValidValue Then

                    MyBase.Text = ""
                    Me._DescOld = ""
                    Me._TextOld = ""

                    Me._Value = Main.C_ID_EMPTY
                    Me.__nOldValue = Me._Value ' 3Id 9174
                    Me._ValueOld = Me._Value
                    Me._SelectedIndexOld = -1

                End If

            End If

        End Set
    End Property

#End Region

#Region " EVENTS & DELEGATES "
    Private Sub ComboDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed

        ' On dispose, the hand-added handlers are detached and the rows are cleared and released.
        RemoveHandler Me.DrawItem, AddressOf OnDrawItem

        RemoveHandler Me.Validating, AddressOf OnValidating

        RemoveHandler Me.SelectedIndexChanged, AddressOf OnSelectedIndexChanged

        Me.ComboRows.Clear()
        Me.ComboRows = Nothing

    End Sub

    ''' <summary>
    ''' Raised only by OnValueChanged and carries no arguments; read Value for the new id.
    ''' </summary>
    Public Event ValueChanged()

#End Region

#End Region


    ''' <summary>
    ''' Runs once from the constructor, before the brushes and owner drawing are set up.
    ''' </summary>
    Protected MustOverride Sub Initialize()

    ''' <summary>
    ''' Supplies the view for ReLoadData, with ID, CODE, NAME and DESC columns. Returning Nothing
    ''' disables the control.
    ''' </summary>
    Protected MustOverride Function LoadData() As DataView

End Class
