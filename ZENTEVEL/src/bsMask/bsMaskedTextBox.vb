' TextBox base for the masked boxes. KeyPress, KeyDown and KeyUp are handed to a bsMask object
' along with a snapshot of the text and selection. When the mask reports Handled, the edited text
' and caret are written back and the key is swallowed. The string Value is rendered into Text
' through the mask's GetText and read back through getValue on Validating. Subclasses set
' InputMask in their constructors, then mask options, then Value. The date, time and decimal boxes
' parse their own text and call RaiseEvent_Validating and RaiseEvent_ValueChanged instead.
Imports System.ComponentModel

Namespace bsMask
    <DesignerCategory("code")> _
    Public Class bsMaskedTextBox
        Inherits System.Windows.Forms.TextBox

        Public Event ValueChanged()

        Public IsUseAreaCode As Boolean = False
        Public ValueEmpty As String
        Public IsTxDate As Boolean = False

        Protected cFormat As String


        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal Value As String)
                MyBase.Text = Value
                OldText = Value
            End Set
        End Property

        Private _Value As String = ""

        ''' <summary>
        ''' Created lazily from the current format, with an empty format when none was set, so key
        ''' handling always has a mask object to call.
        ''' </summary>
        Public Property oMask() As ZENTEVEL.bsMask.bsMask
            Get
                If Me._oMask Is Nothing Then
                    If Me.cFormat Is Nothing Then cFormat = ""
                    _oMask = New bsMask(cFormat)
                End If
                Return Me._oMask
            End Get
            Set(ByVal oMaskm As ZENTEVEL.bsMask.bsMask)
                _oMask = oMaskm
            End Set
        End Property
        Private _oMask As bsMask

        ''' <summary>
        ''' Replaces the mask object each time, so options such as OverWriteMode set earlier are
        ''' lost; subclasses set them after assigning the mask.
        ''' </summary>
        Public Property InputMask() As String
            Get
                Return cFormat
            End Get
            Set(ByVal InputMask As String)
                cFormat = InputMask
                oMask = New bsMask(InputMask)
            End Set
        End Property

        Public Property Value() As String
            Get
                Return _Value
            End Get
            Set(ByVal Value As String)
                Me._Value = Value
                ' The stored value is turned into display text by the mask, and the same flag is
                ' passed to getValue when reading the text back in OnValidating.
                Me.Text = oMask.GetText(Me._Value, _ExcludeMaskFromValue)
                Me.OldText = Me.Text
            End Set
        End Property

        Public Property ExcludeMaskFromValue() As Boolean
            Get
                Return Me._ExcludeMaskFromValue
            End Get
            Set(ByVal value As Boolean)
                Me._ExcludeMaskFromValue = value
                ' Changing the flag re-renders the stored value right away with the new setting.
                Me.Text = Me.oMask.GetText(Me._Value, Me._ExcludeMaskFromValue)
            End Set
        End Property
        Private _ExcludeMaskFromValue As Boolean
        Private OldText As String

        ''' <summary>
        ''' Writes text after mask edits without going through the overridable Text property.
        ''' </summary>
        Protected Sub SetText(ByVal sText As String)
            MyBase.Text = sText
            OldText = sText
        End Sub

        Public Sub New()

            Me.ContextMenu = New ZENTEVEL.bsMask.bsMaskedContextMenu

        End Sub

        ''' <summary>
        ''' Enter is swallowed and moves focus to the next tab stop, wrapping around, even in a
        ''' read-only box. Other keys are ignored when the box is read-only.
        ''' </summary>
        Private Sub MaskedTextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
            If e.KeyChar = Chr(Windows.Forms.Keys.Enter) Then
                e.Handled = True
                Me.Parent.SelectNextControl(Me, True, True, True, True)
                Return
            End If

            If Me.ReadOnly = True Then Return

            Dim Key As bsMaskedKeyData
            Dim Result As bsMaskedResult
            Dim data As bsMaskedTextData

            data = New bsMaskedTextData()
            data.Text = Me.Text
            data.SelectionStart = Me.SelectionStart
            data.SelectionLength = Me.SelectionLength
            data.CaretOffset = Me.SelectionStart

            Key = New bsMaskedKeyData(e.KeyChar, System.Windows.Forms.Control.ModifierKeys)

            ' The mask edits data in place, and IsTxDate is passed so date boxes can receive
            ' date-specific handling.
            Result = Me.oMask.ProcessKey(data, Key, Me.IsTxDate)
            If Result = bsMaskedResult.Handled Then
                Me.SetText(data.Text)
                Me.SelectionStart = data.SelectionStart
                Me.SelectionLength = data.SelectionLength
                ' Marking the key handled stops TextBox from inserting the character itself after
                ' the mask has already changed the text.
                e.Handled = True
            End If
        End Sub

        Private Sub MaskedTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
            If Me.ReadOnly = True Then Return

            Dim Key As bsMaskedKeyData
            Dim Result As bsMaskedResult
            Dim data As bsMaskedTextData

            data = New bsMaskedTextData()
            data.Text = Me.Text
            data.SelectionStart = Me.SelectionStart
            data.SelectionLength = Me.SelectionLength
            data.CaretOffset = Me.SelectionStart

            Key = New bsMaskedKeyData(e, bsMaskedEvent.KeyDown)

            Result = Me.oMask.ProcessKey(data, Key, Me.IsTxDate)
            If Result = bsMaskedResult.Handled Then
                Me.SetText(data.Text)
                Me.SelectionStart = data.SelectionStart
                ' Unlike KeyPress, only the caret position is written back here, not the selection
                ' length.
                e.Handled = True
            End If
        End Sub

        Private Sub MaskedTextBox_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyUp
            If Me.ReadOnly = True Then Return

            Dim Key As bsMaskedKeyData
            Dim Result As bsMaskedResult
            Dim data As bsMaskedTextData

            data = New bsMaskedTextData()
            data.Text = Me.Text
            data.SelectionStart = Me.SelectionStart
            data.SelectionLength = Me.SelectionLength
            data.CaretOffset = Me.SelectionStart

            Key = New bsMaskedKeyData(e, bsMaskedEvent.KeyUp)

            Result = Me.oMask.ProcessKey(data, Key, Me.IsTxDate)
            If Result = bsMaskedResult.Handled Then
                Me.SetText(data.Text)
                Me.SelectionStart = data.SelectionStart
                e.Handled = True
            End If
        End Sub

        Public Overloads Sub paste()

        End Sub

        Public Overloads Sub cut()

        End Sub

        Public Overloads Sub copy()

        End Sub

        ' Allow to check for invalid input or formating after
        ' the user updates the text (for instance when the user
        ' exits the control).
        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            ' Validating handlers run first, before any reformat. If the value read from the text
            ' equals the stored Value, nothing changes. Otherwise the text is reformatted, Value
            ' is read again from the reformatted text, and ValueChanged is raised.
            MyBase.OnValidating(e)
            Dim sText As String = Me.oMask.getValue(Me.Text, Me.ExcludeMaskFromValue)
            If Me.Value = sText Then
                Return
            Else
                Me.SetText(Me.oMask.reformat(Me.Text))
                Me.Value = Me.oMask.getValue(Me.Text, Me.ExcludeMaskFromValue)
                Me.RaiseEvent_ValueChanged()
                Me.OldText = Me.Text

            End If
        End Sub

        ''' <summary>
        ''' Besides raising the event, sets IsDataChanged on the owning form when it is a bsFormEdit
        ''' or bsFormOkCancel. Other forms, or no form, get only the event.
        ''' </summary>
        Protected Sub RaiseEvent_ValueChanged()
            RaiseEvent ValueChanged()
            Dim frm As Form
            frm = Me.FindForm
            If TypeOf frm Is bsFormEdit Then
                CType(frm, bsFormEdit).IsDataChanged = True
            ElseIf TypeOf frm Is bsFormOkCancel Then
                CType(frm, bsFormOkCancel).IsDataChanged = True
            End If
        End Sub

        ''' <summary>
        ''' Raises Validating for the boxes that parse their own text instead of the reformat above.
        ''' </summary>
        Protected Sub RaiseEvent_Validating(ByVal e As CancelEventArgs)
            ' Calls TextBox's own OnValidating, skipping the reformat in this class's override.
            MyBase.OnValidating(e)
        End Sub


        Private Sub bsMaskedTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
            ' Prefills the area code when an editable area-code box gains focus while blank or
            ' holding ValueEmpty. ValueEmpty is compared both as it is and trimmed, because the
            ' value is trimmed.
            If Me.IsUseAreaCode And Me.ReadOnly = False Then
                Dim strTmp As String = Me.Value.Trim
                If strTmp = "" Or strTmp = Me.ValueEmpty Or strTmp = Trim(Me.ValueEmpty) Then
                    If Main.SI.AreaCode.Trim <> "" Then
                        Me.Value = "(" & Main.SI.AreaCode & ")"
                        ' With a three-digit area code, "(305)" is five characters, so the caret
                        ' lands right after it.
                        Me.Select(5, 0) 'set selected texbox
                    End If
                End If
            End If
        End Sub

        Private Sub bsMaskedTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
            If Me.IsUseAreaCode Then
                Dim strTmp As String = Me.Text.Trim
                ' If only the prefilled prefix or the bare punctuation of the phone or extension
                ' mask remains, such as "(305)    -" after Trim, the value goes back to ValueEmpty
                ' so an untouched prefill is not kept as a number.
                If strTmp = "" Then
                    Me.Value = Me.ValueEmpty
                    Return
                Else
                    If Main.SI.AreaCode.Trim <> "" Then
                        If strTmp = "(" & Main.SI.AreaCode & ")" Or
                        strTmp = "(" & Main.SI.AreaCode & ")    -" Or
                        strTmp = "(" & Main.SI.AreaCode & ")    -     ext" Then
                            Me.Value = Me.ValueEmpty
                            Return
                        End If
                    Else
                        If strTmp = "(   )" Or
                           strTmp = "(   )    -" Or
                           strTmp = "(   )    -     ext" Then
                            Me.Value = Me.ValueEmpty
                            Return
                        End If
                    End If
                End If
            End If
        End Sub

    End Class
End Namespace


Namespace bsMask
''' <summary>
''' Box with the fixed mask "000-00-0000", where InputMask is read-only. The mask is set through
''' MyBase before its options so they land on the final mask object.
''' </summary>
Public Class bsSSNTextBox
    Inherits bsMaskedTextBox

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads ReadOnly Property InputMask() As String
        Get
            Return MyBase.InputMask
        End Get
    End Property

    ' Note the use of the MyBase keyword in the instanciation of the oMask variable
    ' The MyBase keyword always refers to the base class, so within any sub or property,
    ' myBase is the bsMaskedTextBox class, in this case
    Sub New()
        MyBase.InputMask = "000-00-0000"
        Me.oMask.OverWriteMode = True
        Me.ExcludeMaskFromValue = True
        ' Setting Value to "" renders the empty mask as the starting text.
        Me.Value = ""
    End Sub


End Class
End Namespace
