' Provides an abstract, owner-drawn combo box whose rows come from a DataView supplied by a
' subclass and are painted as four columns: status, type, code and name. ReLoadData calls
' LoadData, and LoadItems copies each data row into ComboRows and adds one blank string to Items
' per row, so list indexes and ComboRows indexes refer to the same row. The selected Id lives in
' _Value and is kept in step by the Value setter, OnSelectedIndexChanged, OnValidating (which
' matches typed text against row codes) and OnKeyPress. The *Old fields hold the last accepted
' text, Id and index, which the handlers restore when a choice is rejected or the user cancels.
' ValueChanged is raised only through OnValueChanged, and only when _Value differs from the last
' announced value.
Imports System.ComponentModel
Imports ZENTEVEL.Fonts
Imports ZENTEVEL.Paints

''' <summary>
''' DesignerCategory("code") makes the designer open this file as code instead of a design surface.
''' </summary>
<DesignerCategory("code")> _
Public MustInherit Class bsCombo4Col
    Inherits ComboBox
    ''' <summary>
    ''' Raised by OnValueChanged once per change of _Value; it carries no arguments, so handlers
    ''' read Value.
    ''' </summary>
    Public Event ValueChanged()

    ' ! Combo box using popup list:
    ' 1) has 4 columns
    ' 2) OnDrawItem event is used to populate the popup list manually

    Public ComboRows As arClaimInsuranceCombo
    ''' <summary>
    ''' This is the class's own flag, separate from ComboBox.DroppedDown; only the Space, Enter and
    ''' Escape key handling here updates it.
    ''' </summary>
    Public IsDroppedDown As Boolean = False
    ''' <summary>
    ''' _ValueOld, _TextOld and _SelectedIndexOld together form the last accepted state that
    ''' OnKeyPress and OnSelectedIndexChanged restore.
    ''' </summary>
    Private _Value As Integer
    Private _ValueOld As Integer
    Private _AllowEmptyValue As Boolean = True
    Private _TextOld As String = ""
    Private _DescOld As String = ""
    Private _SelectedIndexOld As Integer
    ''' <summary>
    ''' Holds the last Id announced through ValueChanged; OnValueChanged compares against it.
    ''' </summary>
    Private __nOldValue As Integer = 0

    'Useful Vars
    Private IsLoadedData As Boolean
    Private bIsValueChanged As Boolean
    ''' <summary>
    ''' Index of the blank row in ComboRows, or C_ID_INVALID when no blank row was added.
    ''' </summary>
    Private ItemEmptyIndex As Integer
    Private nValue As Integer
    'Brush
    Private BrushSel As Brush
    Private BrushNormal As Brush
    Private BrushWhite As Brush
    Private BrushBlack As Brush
    Private FontBrush As Brush

    ''' <summary>
    ''' Initialize runs before the brushes and DrawMode below are assigned, so an override that sets
    ''' those members has its values overwritten.
    ''' </summary>
    Public Sub New()
        AllowDrop = True
        DropDownWidth = 200
        IntegralHeight = False
        Initialize()

        ' Initialize Brushes!
        BrushSel = SystemBrushes.HighlightText
        BrushWhite = SystemBrushes.Window
        BrushBlack = SystemBrushes.ControlText
        FontBrush = SystemBrushes.ControlText
        ' OwnerDrawFixed hands all painting to OnDrawItem; the Items strings are blank and are
        ' never drawn themselves.
        DrawMode = DrawMode.OwnerDrawFixed
        ' Events handlers
        AddHandler Me.DrawItem, AddressOf OnDrawItem
        AddHandler Me.Validating, AddressOf OnValidating
        AddHandler Me.SelectedIndexChanged, AddressOf OnSelectedIndexChanged
    End Sub
    Protected MustOverride Sub Initialize()
    Protected MustOverride Function LoadData() As DataView
    ' Get Data Function       
    Public Function GetTypeById(ByVal nId As Integer) As String
        Dim sType As String = ""
        If nId = 0 Then Return sType
        If nId = -1 Or nId = 0 Then Return sType
        Dim i As Integer
        For i = 0 To ComboRows.Count - 1
            If ComboRows(i).Id = nId Then
                sType = ComboRows(i).Type
                Exit For
            End If
        Next i
        Return sType
    End Function
    Public Function GetNameById(ByVal nId As Integer) As String
        Dim sName As String = ""
        If nId = 0 Then Return sName
        If nId = -1 Or nId = 0 Then Return sName
        Dim i As Integer
        For i = 0 To ComboRows.Count - 1
            If ComboRows(i).Id = nId Then
                sName = ComboRows(i).Name
                Exit For
            End If
        Next i
        Return sName
    End Function
    Public Function GetCodeById(ByVal nId As Integer) As String
        Dim sCode As String = ""
        If nId = 0 Then Return sCode
        If nId = -1 Or nId = 0 Then Return sCode
        Dim i As Integer
        For i = 0 To ComboRows.Count - 1
            If ComboRows(i).Id = nId Then
                sCode = ComboRows(i).Code
                Exit For
            End If
        Next i
        Return sCode
    End Function
    ''' <summary>
    ''' When blank values are allowed, C_ID_EMPTY maps straight to ItemEmptyIndex; otherwise a
    ''' linear scan returns the first matching row index, or -1.
    ''' </summary>
    Public Function GetIndexById(ByVal nId As Integer) As Integer
        Dim i As Integer
        Dim nIndex As Integer = -1
        If _AllowEmptyValue Then
            If nId = C_ID_EMPTY Then Return ItemEmptyIndex
        End If
        For i = 0 To ComboRows.Count - 1
            If ComboRows(i).Id = nId Then
                nIndex = i
                Exit For
            End If
        Next
        Return nIndex
    End Function
    ''' <summary>
    ''' A Nothing view disables the control and leaves both the rows and IsLoadedData unchanged.
    ''' </summary>
    Private Sub LoadItems(ByVal dv As DataView)
        If dv Is Nothing Then
            Enabled = False
            Exit Sub
        End If
        ComboRows.Clear()
        ItemEmptyIndex = C_ID_INVALID
        Dim i As Integer
        ' The list was just cleared, so the blank row always lands at index 0; its code is
        ' MaxLength spaces.
        If Me.AllowEmptyValue Then
            ComboRows.AddRow(C_ID_EMPTY, Space(MaxLength), "", "", "")
            ItemEmptyIndex = ComboRows.Count - 1
        End If
        Dim dr As DataRowView
        For i = 0 To dv.Count - 1
            dr = dv.Item(i)

            ' Every column is converted with no null check, and INSTYPE must have at least three
            ' characters, because Substring(0, 3) throws otherwise; for example "primary" is
            ' stored as "PRI", the value OnDrawItem colours differently.
            ComboRows.AddRow(CInt(dr.Item("ID")), CType(dr.Item("CODE"), String).Trim(), CType(dr.Item("NAME"), String).Trim(), Me.GetStatus(CBool(dr.Item("ISACTIVE"))), CType(dr.Item("INSTYPE"), String).Substring(0, 3).ToUpper())
        Next
        ' Hide the list temporary (fix bug - do not erase)
        Me.Items.Clear()
        ' One placeholder per row keeps Items.Count equal to ComboRows.Count, which is what
        ' OnDrawItem and OnSelectedIndexChanged rely on when they treat e.Index and SelectedIndex
        ' as row indexes.
        For i = 0 To ComboRows.Count - 1
            Me.Items.Add("")
        Next
        ' ! Need to load data into Items to make the control draw items

        ' Here we rely on LoadData() function to trigger the SelectedIndexChanged event that will set Values and Index            
        IsLoadedData = True

    End Sub
    Public Sub ReLoadData()
        ' Cleared first so that the selection events raised while Items is refilled are ignored by
        ' OnSelectedIndexChanged.
        IsLoadedData = False


        ' ! Need to check app is in design or running mode
        If Main.DM Is Nothing Then Exit Sub

        Dim dv As DataView
        dv = Me.LoadData()

        LoadItems(dv)

        ' With rows loaded and blank values allowed, this finds the blank row and selects it; if
        ' loading failed, the setter just clears the text.
        Me.Value = C_ID_EMPTY

    End Sub
    Private Function GetStatus(ByVal status As Boolean) As String
        ' These exact strings are compared in OnDrawItem to pick the status colour.
        Return IIf(status, "ACTIVE", "INACTIVE")
    End Function
    ''' <summary>
    ''' Hook for subclasses to reject a row: callers treat a C_ID_INVALID result as "not
    ''' selectable". The base version accepts every row unchanged.
    ''' </summary>
    Protected Overridable Function Valid(ByVal Index As Integer, ByRef Id As Integer) As Integer
        If _AllowEmptyValue Then
            If Index = ItemEmptyIndex Then
                Return Id
            End If
        End If
        Return Id
    End Function
    ''' <summary>
    ''' Decides whether focus may leave: a typed code must match a row, otherwise the event is
    ''' cancelled and a message box appears.
    ''' </summary>
    Private Sub OnValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim i As Integer
        Dim nId As Integer
        Dim sText As String
        If Not IsLoadedData Then
            e.Cancel = False
            Exit Sub
        End If
        sText = Trim(Me.Text).ToUpper()
        ' A DropDownList has no free text to check, so only the value-change notification is
        ' needed.
        If Me.DropDownStyle = ComboBoxStyle.DropDownList Then
            e.Cancel = False

            OnValueChanged()

            Exit Sub
        End If
        ' Blank input clears the value to 0 and selects the blank row.
        If sText = "" Then
            _Value = 0
            _ValueOld = _Value
            _SelectedIndexOld = Me.SelectedIndex
            _TextOld = Me.Text
            Me.SelectedIndex = ItemEmptyIndex
            e.Cancel = False

            OnValueChanged()

            Exit Sub
        End If
        ' Matching ignores case against the trimmed code: typing " abc " matches a row whose code
        ' is "ABC". Blank input was handled above, so the all-space code of the blank row can
        ' never match here.
        For i = 0 To ComboRows.Count - 1
            If ComboRows(i).Code.ToUpper() = sText Then
                nId = Valid(i, ComboRows(i).Id)
                ' A row that Valid rejects ends the search and falls through to the cancel and
                ' message below.
                If nId = Main.C_ID_INVALID Then Exit For
                _Value = nId
                _ValueOld = nId
                ' Setting SelectedIndex also runs OnSelectedIndexChanged, and the text is then
                ' replaced with the stored code so the box shows its exact form.
                Me.SelectedIndex = GetIndexById(nId)
                _SelectedIndexOld = Me.SelectedIndex
                Me.Text = GetCodeById(nId)
                _TextOld = Me.Text
                e.Cancel = False

                OnValueChanged()

                Exit Sub
            End If
        Next
        e.Cancel = True
        MsgBox("Invalid Code", MsgBoxStyle.Exclamation, Main.C_MED)
    End Sub
    Private IsInSelectedIndexChanged As Boolean = False
    Private Sub OnSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The guard is needed because this handler assigns SelectedIndex itself, which raises the
        ' event again.
        If IsInSelectedIndexChanged Then Exit Sub
        If Not IsLoadedData Then Exit Sub
        IsInSelectedIndexChanged = True
        Dim nCurSelIndex As Integer = Me.SelectedIndex
        Dim nId As Integer
        ' Indexes outside ComboRows, including -1 for no selection, are treated as invalid.
        If nCurSelIndex > -1 And nCurSelIndex < ComboRows.Count Then
            nId = Valid(nCurSelIndex, ComboRows(nCurSelIndex).Id)
        Else
            nId = C_ID_INVALID
        End If
        If nId = C_ID_INVALID Then
            ' Only a rejected row at a positive index that differs from the accepted one is rolled
            ' back; index 0, which holds the blank row when blank values are allowed, is never
            ' rolled back.
            If (nCurSelIndex > 0 And nCurSelIndex <> _SelectedIndexOld) Then
                _Value = _ValueOld
                Me.Text = _TextOld
                Me.SelectedIndex = _SelectedIndexOld
            End If
        Else
            _Value = nId
            _ValueOld = Me.Value
            ' Re-selecting by Id puts the selection on the first row with that Id, even if rows
            ' share an Id.
            Me.SelectedIndex = GetIndexById(nId)
            _SelectedIndexOld = Me.SelectedIndex
            _TextOld = GetCodeById(nId)
        End If

        ' Fires whenever _Value differs from __nOldValue; OnValueChanged and the Value setter
        ' update __nOldValue.
        OnValueChanged()

        IsInSelectedIndexChanged = False
    End Sub
    ''' <summary>
    ''' Escape (27) is below " ", so after its own restore it also reaches the final block, which
    ''' restores again and calls OnValueChanged.
    ''' </summary>
    Private Sub OnKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Me.KeyPress
        If Not IsLoadedData Then Exit Sub
        If e.KeyChar = Chr(Keys.Escape) Then
            Me.Text = _TextOld
            _Value = _ValueOld
            Me.SelectedIndex = _SelectedIndexOld
            Me.IsDroppedDown = False
        End If
        If e.KeyChar = Chr(Keys.Enter) Then
            ' While the flag is set, Enter only closes it; otherwise focus moves forward to the
            ' parent's next tab-stop control, wrapping around.
            If Me.IsDroppedDown Then
                Me.IsDroppedDown = False

                Exit Sub
            Else
                ' CHANGE HERE FOR PARENT OF NOT THE SAME OF BSCOMBO
                Me.Parent.SelectNextControl(Me, True, True, True, True)
                Me.IsDroppedDown = False

                Exit Sub
            End If
        End If
        ' Space opens or closes the real drop-down and keeps the flag in step.
        If e.KeyChar = Chr(Keys.Space) Then
            If Me.DroppedDown Then
                Me.DroppedDown = False
                Me.IsDroppedDown = False

                Exit Sub
            Else
                Me.DroppedDown = True
                Me.IsDroppedDown = True

                Exit Sub
            End If
        End If
        ' Control characters such as Backspace (8) do not edit the text; they restore the last
        ' accepted text, Id and index.
        If e.KeyChar.ToString() < " " Then
            Me.Text = _TextOld
            _Value = _ValueOld
            Me.SelectedIndex = _SelectedIndexOld

            OnValueChanged()

            Exit Sub
        End If
    End Sub
    Private Sub bsCombo_ParentChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ParentChanged
        ' Each change of parent resets the selection at run time.
        If Main.DM IsNot Nothing Then Me.Value = C_ID_EMPTY
    End Sub
    Protected Overridable Sub OnValueChanged()
        ' Each path that sets _Value and then calls this raises the event at most once per
        ' distinct value.
        If __nOldValue <> _Value Then
            __nOldValue = _Value
            RaiseEvent ValueChanged()
        End If
    End Sub
    Private Sub OnDrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        ' e.Index is -1 when no item is being drawn, and the bounds check also guards against
        ' Items and ComboRows being out of step.
        If e.Index >= 0 And e.Index < ComboRows.Count Then
            ' Vars
            Dim fRect As New RectangleF(e.Bounds.X, e.Bounds.Y, ComboRows.Column1Width, e.Bounds.Height)
            ' Draw item
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                ' Selected rows use the system highlight background, with status yellow or red,
                ' type orange for "PRI" and code and name in the highlight text brush.
                e.DrawBackground()

                ' Status
                If ComboRows(e.Index).Status.Equals("ACTIVE") Then
                    e.Graphics.DrawString(ComboRows(e.Index).Status, FN.FnCombo, Brushes.Yellow, fRect)
                Else
                    e.Graphics.DrawString(ComboRows(e.Index).Status, FN.FnCombo, Brushes.Red, fRect)
                End If

                ' Type

                If ComboRows(e.Index).Type.Equals("PRI") Then
                    e.Graphics.DrawString(ComboRows(e.Index).Type, FN.FnCombo, Brushes.Orange, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y)
                Else
                    e.Graphics.DrawString(ComboRows(e.Index).Type, FN.FnCombo, Brushes.Brown, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y)
                End If


                ' Code
                e.Graphics.DrawString(ComboRows(e.Index).Code, FN.FnCombo, BrushSel, e.Bounds.X + ComboRows.Column1Width + ComboRows.Column2Width, e.Bounds.Y)
                ' Name
                e.Graphics.DrawString(ComboRows(e.Index).Name, FN.FnCombo, BrushSel, e.Bounds.X + ComboRows.Column1Width + ComboRows.Column2Width + ComboRows.Column3Width, e.Bounds.Y)


                ' Selected rows get all three column separators; unselected rows below get only
                ' the one after the status column.
                e.Graphics.DrawLine(PN.PnSystemColorsControl, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y + e.Bounds.Height)
                e.Graphics.DrawLine(PN.PnSystemColorsControl, e.Bounds.X + ComboRows.Column1Width + ComboRows.Column2Width, e.Bounds.Y, e.Bounds.X + ComboRows.Column1Width + ComboRows.Column2Width, e.Bounds.Y + e.Bounds.Height)
                e.Graphics.DrawLine(PN.PnSystemColorsControl, e.Bounds.X + ComboRows.Column1Width + ComboRows.Column2Width + ComboRows.Column3Width, e.Bounds.Y, e.Bounds.X + ComboRows.Column1Width + ComboRows.Column2Width + ComboRows.Column3Width, e.Bounds.Y + e.Bounds.Height)

                e.DrawFocusRectangle()
            Else
                ' Check disabled!
                If Not Me.Enabled Then
                    ' Code
                    e.Graphics.DrawString(ComboRows(e.Index).Status, DynamicFont(e.Index), DynamicFontBrush(e.Index), fRect)
                    e.Graphics.DrawString(ComboRows(e.Index).Type, DynamicFont(e.Index), DynamicFontBrush(e.Index), e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y)
                    e.Graphics.DrawString(ComboRows(e.Index).Code, DynamicFont(e.Index), DynamicFontBrush(e.Index), e.Bounds.X + ComboRows.Column1Width + ComboRows.Column2Width, e.Bounds.Y)
                    ' Name
                    e.Graphics.DrawString(ComboRows(e.Index).Name, DynamicFont(e.Index), DynamicFontBrush(e.Index), e.Bounds.X + ComboRows.Column1Width + ComboRows.Column2Width + ComboRows.Column3Width, e.Bounds.Y)

                    e.Graphics.DrawLine(PN.PnSystemColorsControl, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y + e.Bounds.Height)

                    e.DrawFocusRectangle()
                    Exit Sub
                End If

                ' Normal rows fill with the per-row background, then draw status blue or red and
                ' type green for "PRI" or brown otherwise.
                e.Graphics.FillRectangle(DynamicBrush(e.Index), e.Bounds)

                ' Status
                If ComboRows(e.Index).Status.Equals("ACTIVE") Then
                    e.Graphics.DrawString(ComboRows(e.Index).Status, DynamicFont(e.Index), Brushes.Blue, fRect)
                Else
                    e.Graphics.DrawString(ComboRows(e.Index).Status, DynamicFont(e.Index), Brushes.Red, fRect)
                End If

                If ComboRows(e.Index).Type.Equals("PRI") Then
                    ' Type
                    e.Graphics.DrawString(ComboRows(e.Index).Type, DynamicFont(e.Index), Brushes.Green, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y)
                Else
                    ' Type
                    e.Graphics.DrawString(ComboRows(e.Index).Type, DynamicFont(e.Index), Brushes.Brown, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y)
                End If

                ' Code
                e.Graphics.DrawString(ComboRows(e.Index).Code, DynamicFont(e.Index), DynamicFontBrush(e.Index), e.Bounds.X + ComboRows.Column1Width + ComboRows.Column2Width, e.Bounds.Y)
                ' Name
                e.Graphics.DrawString(ComboRows(e.Index).Name, DynamicFont(e.Index), DynamicFontBrush(e.Index), e.Bounds.X + ComboRows.Column1Width + ComboRows.Column2Width + ComboRows.Column3Width, e.Bounds.Y)


                e.Graphics.DrawLine(PN.PnSystemColorsControl, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y, e.Bounds.X + ComboRows.Column1Width, e.Bounds.Y + e.Bounds.Height)

                e.DrawFocusRectangle()
            End If
        End If
    End Sub

    ''' <summary>
    ''' DynamicBrush, DynamicFontBrush and DynamicFont are per-row hooks called for every unselected
    ''' row; the defaults are a window background, control text and FN.FnCombo.
    ''' </summary>
    Protected Overridable Function DynamicBrush(ByVal index As Integer) As Brush
        Return BrushWhite
    End Function
    Protected Overridable Function DynamicFontBrush(ByVal index As Integer) As Brush
        Return Me.FontBrush
    End Function
    Protected Overridable Function DynamicFont(ByVal index As Integer) As Font
        Return FN.FnCombo
    End Function
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Property AllowEmptyValue() As Boolean
        Get
            Return _AllowEmptyValue
        End Get
        Set(ByVal Value As Boolean)
            _AllowEmptyValue = Value
        End Set
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend Property Value() As Integer
        Get
            Return _Value
        End Get
        Set(ByVal Value As Integer)
            ' ! Need to check app is in design or running mode
            If Main.IsDesign Then Exit Property
            ' Before data is loaded, any assignment collapses to the empty Id and clears the text.
            If Not IsLoadedData Then
                _Value = C_ID_EMPTY
                MyBase.Text = ""
                Exit Property
            End If

            Dim i As Integer
            Dim bFoundItem As Boolean = False
            For i = 0 To ComboRows.Count - 1
                If ComboRows(i).Id = Value Then
                    bFoundItem = True
                    ' In DropDownList mode, setting SelectedIndex runs OnSelectedIndexChanged
                    ' before __nOldValue is updated below, so ValueChanged can fire from there;
                    ' the editable path sets only Text.
                    If Me.DropDownStyle = ComboBoxStyle.DropDownList Then
                        Me.SelectedIndex = i
                    Else
                        Me.Text = ComboRows(i).Code
                    End If
                    _TextOld = Me.Text
                    _Value = Value
                    __nOldValue = _Value
                    _ValueOld = _Value
                    _SelectedIndexOld = i
                    Exit For
                End If
            Next
            ' An unknown Id resets the value and every saved field to empty; the current
            ' SelectedIndex is not changed.
            If Not bFoundItem Then
                MyBase.Text = ""
                _DescOld = ""
                _TextOld = ""
                _Value = C_ID_EMPTY
                __nOldValue = C_ID_EMPTY
                _ValueOld = C_ID_EMPTY
                _SelectedIndexOld = -1
            End If
        End Set
    End Property
    ''' <summary>
    ''' Detaches the three handlers added in the constructor and releases the row collection.
    ''' </summary>
    Private Sub ComboDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        RemoveHandler Me.DrawItem, AddressOf OnDrawItem
        RemoveHandler Me.Validating, AddressOf OnValidating
        RemoveHandler Me.SelectedIndexChanged, AddressOf OnSelectedIndexChanged
        ComboRows.Clear()
        ComboRows = Nothing
    End Sub
End Class
