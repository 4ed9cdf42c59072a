Option Strict Off
Option Explicit On

Imports ZENTEVEL.Main

''' <summary>
''' A combo-like control whose borderless text box sits over a painted frame and drop button. Codes
''' typed in the box are matched against ArData by prefix, and clicking the button or pressing Down
''' opens a vsComboExtWindow list below the control. Positions in that list are offset by up to two
''' synthetic rows, the empty row first and then the Add row. SelectRow is where a position becomes
''' ValueId, ValueCode, ValueText and the box's text.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> _
Public Class vsCombo
    Inherits UserControl

    ''' <summary>
    ''' Visual states of the drop button; the Paint handler picks one image per state.
    ''' </summary>
    Public Const DS_Normal As Integer = 0
    Public Const DS_MouseMove As Integer = 1
    Public Const DS_MouseDown As Integer = 2
    Public Const DS_Disabled As Integer = 3

    ''' <summary>
    ''' ST_DropDowned is stored by MouseDown when the button area is clicked.
    ''' </summary>
    Public Const ST_Normal As Integer = 0
    Public Const ST_DropDowned As Integer = 1

    Public Col1Width As Integer = 95
    Public UseMyParent As Boolean = False
    Public MyParent As Form
    Public DropDownWidth As Integer
    Public DropDownRows As Integer
    Public ArData As ArrayList
    Public AllowAddItem As Boolean
    Public AllowMultiLine As Boolean
    Public MultiLineCount As Integer
    Public WithEvents TxCode As TextBox
    Public ValueId As Integer = 0
    Public ValueCode As String = ""
    Public ValueText As String = ""
    Public TxCodeMaxLength As Integer
    Public TopIndex As Integer
    Public SelectedIndex As Integer
    Public rwData As AlRwUniData
    ''' <summary>
    ''' Shared placeholder row, so rwData is not Nothing before the first SelectRow.
    ''' </summary>
    Public rwDataEmpty As AlRwUniData
    ''' <summary>
    ''' Prebuilt Add row carrying Main.C_ID_ADD as its Id.
    ''' </summary>
    Public rwDataAddItem As AlRwUniData
    Public ColumnCount As Integer
    Public AllowEmptyValue As Boolean
    Public ShowMagnifier As Boolean
    Public FindControlsVisible As Boolean
    Public FindHeight As Integer
    Public FindTop As Integer
    Public FindLeft As Integer
    Public FindText As String = ""
    Public IsFindTextOnlyChars As Boolean = False
    Public DataColorField As Integer
    Public ItemsCount As Integer
    Private _Value As Integer
    Public VScrBarValue As Integer
    Public DropDownHeight As Integer
    Public RowHeight As Integer
    Public HeaderHeight As Integer
    Public IsLastKeyEscape As Boolean
    Public IsLastKeyEnter As Boolean
    Public IsExtWindowSelectedOk As Boolean
    Public IsExtWindowSelectedAdd As Boolean
    Public IsExtWindowSelectedCancel As Boolean
    Public IsIncSeekOnTextBox As Boolean = False

    ''' <summary>
    ''' Chooses what ValidateCode reads: the typed box text when True, the stored ValueCode when
    ''' False. ValidateCode clears it, so each key or validation pass must set it again.
    ''' </summary>
    Private ValidatingAfterKeyPress As Boolean = False
    ''' <summary>
    ''' Size of the drop button, used both for painting and for hit testing in the mouse handlers.
    ''' </summary>
    Private DDBWidth As Integer = GetScrWidth(15)
    Private DDBHeight As Integer = GetScrWidth(17)
    ''' <summary>
    ''' Snapshot taken by SaveCurrentValues before a drop-down opens, read back by Escape,
    ''' RestoreOldValues and a cancelled Add dialog.
    ''' </summary>
    Private OldValueId As Integer
    Private OldValueCode As String
    Private OldValueText As String
    Private State As Integer
    Private DdbState As Integer
    Private ExtWindow As vsComboExtWindow
    Private InsSeekText As String = ""

    Public Event ValueChanged()
    Public Event KeyPressEnter()

    ''' <summary>
    ''' Setting it raises ValueChanged, then looks up the row with that Id and selects it. SelectRow
    ''' raises ValueChanged again through SetValue, so handlers run twice per set. In design mode
    ''' the set is ignored entirely.
    ''' </summary>
    Public Property Value() As Integer
        Get
            Value = _Value
        End Get
        Set(ByVal value As Integer)
            If IsDesign Then Exit Property
            _Value = value
            OnValueChanged()
            FindValueAndLoadTxCode()
            CalcTopIndex()
        End Set
    End Property

    ''' <summary>
    ''' Stores the value and raises ValueChanged without looking up a row or touching the text box.
    ''' </summary>
    Public Sub SetValue(ByVal lValue As Integer)
        _Value = lValue
        OnValueChanged()
    End Sub

    ''' <summary>
    ''' Builds the inner text box and the synthetic rows and sets default sizes. Init must still run
    ''' before the list is used.
    ''' </summary>
    Public Sub New()

        rwDataEmpty = New AlRwUniData
        rwDataAddItem = New AlRwUniData
        rwDataAddItem.Code = "Add"
        rwDataAddItem.IsAddItem = True
        rwDataAddItem.Id = Main.C_ID_ADD
        rwData = rwDataEmpty
        Me.ShowMagnifier = False
        Me.FindControlsVisible = False

        TxCode = New System.Windows.Forms.TextBox
        TxCode.BorderStyle = BorderStyle.None
        TxCode.Left = 5
        TxCode.Top = 4
        TxCode.MaxLength = 36
        TxCode.Text = ""
        TxCode.AcceptsReturn = False

        AddHandler TxCode.GotFocus, AddressOf TxCode_GotFocus
        AddHandler TxCode.LostFocus, AddressOf TxCode_LostFocus

        Me.Controls.Add(TxCode)
        ' Index 0 puts the text box at the top of the z-order so it draws over the painted frame.
        Me.Controls.SetChildIndex(TxCode, 0)

        ' User painting with double buffering lets vsCombo_Paint draw the whole control without
        ' flicker.
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        Me.AllowAddItem = False
        Me.AllowMultiLine = False
        Me.MultiLineCount = 1
        Me.Width = 100
        Me.Height = 21
        Me.DropDownWidth = 300
        Me.DropDownRows = 10
        Me.RowHeight = 16
        Me.HeaderHeight = 20
        FindHeight = 26
        FindLeft = 1
    End Sub

    ''' <summary>
    ''' Replaces the list and clears the selection but does not recompute ItemsCount, which waits
    ''' for the next Init. IsIncSeekOnTextBox must already be True for the autocomplete source of
    ''' codes to be built.
    ''' </summary>
    Public Sub SetData(ByVal oData As ArrayList)
        ArData = oData
        SelectedIndex = -1
        TopIndex = 0

        If IsIncSeekOnTextBox Then
            TxCode.AutoCompleteMode = Windows.Forms.AutoCompleteMode.Append
            TxCode.AutoCompleteSource = Windows.Forms.AutoCompleteSource.CustomSource

            Dim oColl As New AutoCompleteStringCollection
            Dim I As Integer
            For I = 0 To ArData.Count - 1
                oColl.Add(CType(ArData(I), AlRwUniData).Code)
            Next
            TxCode.AutoCompleteCustomSource = oColl
        End If
    End Sub
    Public Sub SetMyParent(ByVal oMyParent As Form)
        UseMyParent = True
        MyParent = oMyParent
    End Sub
    Public Sub Init()
        ' Leaves room on the right for the drop button plus margins. For example, with Width 100
        ' and a 15-pixel button the box is 76 wide.
        TxCode.Width = Me.Width - DDBWidth - 9
        TxCode.Height = Me.Height

        ' ItemsCount counts the synthetic rows too. With 8 data rows and both options on it is 10;
        ' with neither option on it is 8.
        If IsNotDesign Then
            If AllowEmptyValue Then
                If AllowAddItem Then
                    ItemsCount = ArData.Count + 2
                Else
                    ItemsCount = ArData.Count + 1
                End If
            Else
                If AllowAddItem Then
                    ItemsCount = ArData.Count + 1
                Else
                    ItemsCount = ArData.Count
                End If
            End If
            CalcExtWindowSize()
        End If
    End Sub
    Public Sub CalcExtWindowSize()
        ' With the defaults this is 20 + 10 * 16 + 5 = 185 pixels.
        DropDownHeight = HeaderHeight + DropDownRows * RowHeight + 5
    End Sub

    Public Sub SaveCurrentValues()
        OldValueId = Me.ValueId
        OldValueCode = Me.ValueCode
        OldValueText = Me.ValueText
    End Sub

    ''' <summary>
    ''' Restores the fields directly, without raising ValueChanged or rewriting the text box.
    ''' </summary>
    Public Sub RestoreOldValues()
        Me._Value = OldValueId
        Me.ValueId = OldValueId
        Me.ValueCode = OldValueCode
        Me.ValueText = OldValueText
    End Sub

    ''' <summary>
    ''' Maps _Value to a list position by adding the synthetic-row offset. For example, Id found at
    ''' ArData(3) with both options on gives position 5. If no row has that Id, SelectRow(-1) is
    ''' clamped to 0, so the first row is selected and its Id replaces the value.
    ''' </summary>
    Private Sub FindValueAndLoadTxCode()
        Dim I As Integer
        Dim rwData As AlRwUniData
        Dim bItemFinded As Boolean = False

        For I = 0 To ArData.Count - 1
            rwData = CType(ArData(I), AlRwUniData)
            If rwData.Id = Me._Value Then
                bItemFinded = True
                Exit For
            End If
        Next

        If bItemFinded Then
            If AllowEmptyValue Then
                If AllowAddItem Then
                    SelectedIndex = I + 2
                Else
                    SelectedIndex = I + 1
                End If
            Else
                If AllowAddItem Then
                    SelectedIndex = I + 1
                Else
                    SelectedIndex = I
                End If
            End If
            SelectRow(SelectedIndex)
        Else
            SelectedIndex = -1
            SelectRow(SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Resets the key and selection flags and snapshots the current values before the window can
    ''' change them. It then opens the list window just below the control, owned by MyParent when
    ''' one was set and otherwise by Parent.
    ''' </summary>
    Private Sub DropDownRun()
        Init()
        IsLastKeyEscape = False
        IsLastKeyEnter = False
        IsExtWindowSelectedOk = False
        IsExtWindowSelectedCancel = False

        SaveCurrentValues()
        Dim oPoint As New Point
        ' Converts the control's top-left corner to screen coordinates, so the window can be
        ' placed at that X and one control height lower.
        oPoint = Me.PointToScreen(oPoint)
        If Me.UseMyParent Then
            ExtWindow = New vsComboExtWindow(Me, Me.MyParent)
        Else
            ExtWindow = New vsComboExtWindow(Me, Me.Parent)
        End If
        ExtWindow.SetPosition(oPoint.X, oPoint.Y + Me.Height)
        ExtWindow.SetColumn1("Code", Col1Width)
        ExtWindow.SetColumn2("Description")

        Me.FindControlsVisible = False
        Me.CalcTopIndex()
        ExtWindow.Init()
        ExtWindow.Show()
    End Sub

    Private Sub vsCombo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim G As Graphics = e.Graphics

        If Main.IsDesign Then
            G.FillRectangle(SystemBrushes.ControlLightLight, 0, 0, Me.Width - 1, Me.Height - 1)
            G.DrawRectangle(SystemPens.ControlText, 0, 0, Me.Width - 1, Me.Height - 1)
        Else
            If Me.Enabled Then
                G.FillRectangle(SystemBrushes.ControlLightLight, 0, 0, Me.Width - 1, Me.Height - 1)
                G.DrawRectangle(PN.PnControlBorder, 0, 0, Me.Width - 1, Me.Height - 1)
                ' The drop button is drawn 2 pixels in from the right and top edge. A disabled
                ' control always uses the XpDown4 image, whatever DdbState holds.
                Select Case DdbState
                    Case DS_Normal
                        G.DrawImage(IC.XpDown0, Me.Width - DDBWidth - 2, 2, DDBWidth, DDBHeight)
                    Case DS_MouseMove
                        G.DrawImage(IC.XpDown1, Me.Width - DDBWidth - 2, 2, DDBWidth, DDBHeight)
                    Case DS_MouseDown
                        G.DrawImage(IC.XpDown2, Me.Width - DDBWidth - 2, 2, DDBWidth, DDBHeight)
                    Case DS_Disabled
                        G.DrawImage(IC.XpDown3, Me.Width - DDBWidth - 2, 2, DDBWidth, DDBHeight)
                End Select
            Else
                G.DrawRectangle(PN.PnControlBorderDisabled, 0, 0, Me.Width - 1, Me.Height - 1)
                G.DrawImage(IC.XpDown4, Me.Width - DDBWidth - 2, 2, DDBWidth, DDBHeight)
            End If
        End If
    End Sub

    ''' <summary>
    ''' While focused, the box shows only the bare code and takes the configured length limit.
    ''' </summary>
    Private Sub TxCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        TxCode.MaxLength = TxCodeMaxLength
        TxCode.Text = ValueCode
    End Sub
    Private Sub TxCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        TxCode.MaxLength = 35
    End Sub

    ''' <summary>
    ''' Down validates the typed text first, so the list opens on the matching row. Escape puts back
    ''' the text saved by the last SaveCurrentValues and flags the key so Validating leaves the
    ''' value alone.
    ''' </summary>
    Private Sub TxCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxCode.KeyDown
        IsLastKeyEscape = False
        IsLastKeyEnter = False

        Select Case e.KeyCode
            Case Keys.Down
                ValidatingAfterKeyPress = True
                ValidateCode()
                DropDownRun()
            Case Keys.Escape
                Me.TxCode.Text = Me.OldValueText
                IsLastKeyEscape = True
                e.Handled = True
            Case Keys.Enter
                ' In incremental-seek mode Enter moves focus here and suppresses the key press, so
                ' TxCode_KeyPress never sees this Enter.
                If IsIncSeekOnTextBox Then
                    If UseMyParent Then
                        MyParent.SelectNextControl(Me, True, True, True, True)
                    Else
                        ' TxCode.Parent is this control, so its parent is the container that owns
                        ' the tab order.
                        TxCode.Parent.Parent.SelectNextControl(Me, True, True, True, True)
                    End If
                    OnKeyPressEnter()
                    e.Handled = True
                    e.SuppressKeyPress = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Any typed character marks the box text as the source for the next ValidateCode. Enter moves
    ''' focus on and raises KeyPressEnter.
    ''' </summary>
    Private Sub TxCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxCode.KeyPress
        ValidatingAfterKeyPress = True
        If e.KeyChar = Microsoft.VisualBasic.Chr(13) Then
            If UseMyParent Then
                MyParent.SelectNextControl(Me, True, True, True, True)
            Else
                TxCode.Parent.Parent.SelectNextControl(Me, True, True, True, True)
            End If
            OnKeyPressEnter()
        End If
    End Sub

    ''' <summary>
    ''' Escape skips validation so the restored text is kept. When no row matches, focus goes back
    ''' to the box, but e.Cancel is not set.
    ''' </summary>
    Private Sub TxCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TxCode.Validating
        If Main.IsDesign Then Exit Sub
        If IsLastKeyEscape Then Exit Sub
        If IsLastKeyEnter Then Exit Sub

        ValidatingAfterKeyPress = True
        If Not ValidateCode() Then
            TxCode.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Case-insensitive, trimmed prefix match against each row's Code. The first match in ArData
    ''' order wins and is selected. For example, typing "ab" matches "ABC12", because the row's code
    ''' is cut to the typed length. A code shorter than the typed text matches only if it is equal.
    ''' </summary>
    Private Function ValidateCode() As Boolean
        Dim I As Integer
        Dim bItemFinded As Boolean
        Dim nItemLen As Integer
        Dim rwData As AlRwUniData
        Dim sCompare As String
        Dim sCurCode As String

        If ValidatingAfterKeyPress Then
            sCurCode = TxCode.Text.Trim.ToUpper
        Else
            sCurCode = ValueCode.Trim.ToUpper
        End If

        ' With IsFindTextOnlyChars, dots are dropped on both sides. So "1.2" becomes "12" and
        ' matches "1.23", whose code becomes "123" cut to "12".
        If Me.IsFindTextOnlyChars Then sCurCode = sCurCode.Replace(".", "")

        ValidatingAfterKeyPress = False
        nItemLen = sCurCode.Length

        ' Empty input selects position 0, the empty row, only when empty values are allowed.
        ' Otherwise validation fails.
        If sCurCode.Trim = "" Then
            If Me.AllowEmptyValue Then
                Me.SelectedIndex = 0
                SelectRow(Me.SelectedIndex)
                Return True
            Else
                Return False
            End If
        End If

        bItemFinded = False
        For I = 0 To ArData.Count - 1
            rwData = CType(ArData(I), AlRwUniData)
            sCompare = rwData.Code.Trim.ToUpper
            If Me.IsFindTextOnlyChars Then sCompare = sCompare.Replace(".", "")

            ' Only the row side is shortened, which is what makes this a prefix comparison.
            If sCompare.Length > nItemLen Then sCompare = sCompare.Substring(0, nItemLen)

            If sCompare = sCurCode Then
                If AllowEmptyValue Then
                    If AllowAddItem Then
                        SelectedIndex = I + 2
                    Else
                        SelectedIndex = I + 1
                    End If
                Else
                    If AllowAddItem Then
                        SelectedIndex = I + 1
                    Else
                        SelectedIndex = I
                    End If
                End If
                SelectRow(SelectedIndex)
                bItemFinded = True
                Exit For
            End If
        Next

        Return bItemFinded
    End Function
    ''' <summary>
    ''' When the list window reported the Add choice, opens the code editor first. On OK the code
    ''' list is reloaded and the new Id is selected. On cancel the old value is restored and focus
    ''' stays here. Otherwise focus simply moves to the next control.
    ''' </summary>
    Public Sub GotoNextControl()
        If IsExtWindowSelectedAdd Then
            IsExtWindowSelectedAdd = False

            Dim nId As Integer
            Dim oDiag As FrProcCodeEdit
            Dim nResult As DialogResult
            oDiag = New FrProcCodeEdit
            nResult = oDiag.ShowDialog()
            If nResult = DialogResult.OK Then
                'Add new
                nId = CInt(oDiag.rwProcCode.Item("ID"))
                oDiag.Dispose()
                DM.LoadalProcCode(Nothing)
                Me.SetData(DM.AlProcCode)
                Me.Value = nId
            Else
                oDiag.Dispose()
                Me.Value = OldValueId
                Exit Sub
            End If
        End If

        If UseMyParent Then
            Me.MyParent.SelectNextControl(Me, True, True, True, True)
        Else
            Me.TxCode.Parent.Parent.SelectNextControl(Me, True, True, True, True)
        End If
    End Sub

    ''' <summary>
    ''' The rightmost DDBWidth pixels count as the button. The control repaints on every mouse move
    ''' to update the button image.
    ''' </summary>
    Private Sub vsDiag_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.X > Me.Width - DDBWidth Then
            DdbState = DS_MouseMove
            Refresh()
        Else
            DdbState = DS_Normal
            Refresh()
        End If
    End Sub

    Private Sub vsDiag_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        DdbState = DS_Normal
        Refresh()
    End Sub

    ''' <summary>
    ''' A press inside the button area opens the list at once. Elsewhere it only resets the button
    ''' state.
    ''' </summary>
    Private Sub vsDiag_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If e.X > Me.Width - DDBWidth Then
            DdbState = DS_MouseDown
            State = ST_DropDowned
            Refresh()

            'DropDown Form
            DropDownRun()
        Else
            DdbState = DS_Normal
            State = ST_Normal
            Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Scrolls the list so the selected row is at the top; no selection (-1) scrolls to 0.
    ''' </summary>
    Public Sub CalcTopIndex()
        If SelectedIndex < 0 Then
            TopIndex = 0
        Else
            TopIndex = SelectedIndex
        End If

        VScrBarValue = TopIndex
    End Sub

    ''' <summary>
    ''' Turns a list position into the current row, accounting for the synthetic rows, then fills
    ''' ValueId, ValueCode and ValueText and the box text. With both options on, position 0 is a
    ''' blank row, 1 is the Add row and 2 onward is ArData(position - 2).
    ''' </summary>
    Public Sub SelectRow(ByVal nIndex As Integer)
        If Main.IsDesign Then Exit Sub
        Dim nCount As Integer
        Dim bIsloadCode As Boolean = True

        nCount = ArData.Count
        If Me.AllowEmptyValue Then nCount = nCount + 1
        If Me.AllowAddItem Then nCount = nCount + 1

        ' An empty list with no synthetic rows clears the selection and sets the value to 0.
        If nCount = 0 Then
            SelectedIndex = -1
            TopIndex = 0
            SetValue(0)
            Exit Sub
        End If

        ' Out-of-range positions are clamped rather than rejected. For example, -1 becomes 0, and
        ' 12 with 10 rows becomes 9.
        If nIndex > nCount - 1 Then nIndex = nCount - 1
        If nIndex < 0 Then nIndex = 0

        If Me.AllowEmptyValue Then
            If Me.AllowAddItem Then
                If nIndex = 0 Then
                    rwData = New AlRwUniData
                Else
                    If nIndex = 1 Then
                        rwData = New AlRwUniData
                        rwData.Code = "Add"
                        rwData.IsAddItem = True
                    Else
                        rwData = CType(ArData(nIndex - 2), AlRwUniData)
                    End If
                End If
            Else
                If nIndex = 0 Then
                    rwData = New AlRwUniData
                Else
                    rwData = CType(ArData(nIndex - 1), AlRwUniData)
                End If
            End If
        Else
            If Me.AllowAddItem Then
                If nIndex = 0 Then
                    rwData = New AlRwUniData
                    rwData.Code = "Add"
                    rwData.IsAddItem = True
                    rwData.Id = Main.C_ID_ADD
                Else
                    rwData = CType(ArData(nIndex - 1), AlRwUniData)
                End If
            Else
                rwData = CType(ArData(nIndex), AlRwUniData)
            End If
        End If
        SelectedIndex = nIndex

        SetValue(rwData.Id)
        Dim sText As String

        Me.ValueId = rwData.Id
        Me.ValueCode = rwData.Code

        ' Display text is "Code, Name". For example, code "A1" and name "Pump" give "A1, Pump". A
        ' row with both blank shows nothing.
        If rwData.Code.Trim = "" And rwData.Name.Trim = "" Then
            sText = ""
        Else
            sText = rwData.Code.Trim + ", " + rwData.Name.Trim
        End If
        Me.ValueText = sText

        If bIsloadCode Then
            TxCode.Text = sText
        Else
            TxCode.Text = rwData.Code
        End If
    End Sub

    Public Sub OnValueChanged()
        RaiseEvent ValueChanged()
    End Sub
    ''' <summary>
    ''' Row colour index for the list: with DataColorField 1, rows whose CStatus is "I" get 1. Every
    ''' other case gets 0.
    ''' </summary>
    Function GetColor(ByVal rwData As AlRwUniData) As Integer
        Select Case Me.DataColorField
            Case 1
                If rwData.CStatus = "I" Then
                    GetColor = 1
                Else
                    GetColor = 0
                End If
            Case Else
                GetColor = 0
        End Select
    End Function
    Private Sub OnKeyPressEnter()
        RaiseEvent KeyPressEnter()
    End Sub
End Class
