''' <summary>
''' A text box that can capitalize its text, turns its background to the mandatory color while
''' empty, and moves focus onward on Enter. __sOldValue is shared by the Text setter and
''' OnValidated. Values assigned in code are recorded there, so only a user edit, found at
''' validation, raises ValueChanged and sets IsDataChanged on an enclosing bsFormEdit or
''' bsFormOkCancel.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> _
Public Class bsTextbox
    Inherits TextBox

    Public Event ValueChanged()

    ''' <summary>
    ''' Last value assigned in code or already validated. OnValidated compares against it to detect
    ''' a real user edit.
    ''' </summary>
    Private __sOldValue As String
    Public IsCapitalizeFirstLetter As Boolean = False
    Public IsCapitalizeAllWords As Boolean = False

    Private _IsMandatory As Boolean = False
    Property IsMandatory() As Boolean
        Get
            Return _IsMandatory
        End Get
        Set(ByVal Value As Boolean)
            ' The normal color is captured only when the flag turns on from off. Doing so later
            ' would save the mandatory color that is already applied.
            If Value AndAlso Not _IsMandatory Then
                BackColorNoMandatory = BackColor
            End If
            _IsMandatory = Value
            RefreshBackColor()
        End Set
    End Property

    Private _IsGreenEmptyAlways As Boolean = False
    Property IsGreenEmptyAlways() As Boolean
        Get
            Return _IsGreenEmptyAlways
        End Get
        Set(ByVal Value As Boolean)
            ' Captures the normal color only when neither flag was already on, since either one
            ' may have applied the mandatory color already.
            If Value AndAlso Not _IsMandatory And Not _IsGreenEmptyAlways Then
                BackColorNoMandatory = BackColor
            End If
            _IsGreenEmptyAlways = Value
            RefreshBackColor()
        End Set
    End Property

    ''' <summary>
    ''' The color restored when the field has text or neither flag is set.
    ''' </summary>
    Private BackColorNoMandatory As Drawing.Color

    Public Sub RefreshBackColor()
        ' Both flags behave the same way here: text that is empty or only whitespace gets
        ' Main.ColorMandatoriField.
        If IsMandatory Then
            If Me.Text.Trim = "" Then
                BackColor = Main.ColorMandatoriField
            Else
                BackColor = BackColorNoMandatory
            End If
        ElseIf IsGreenEmptyAlways Then
            If Me.Text.Trim = "" Then
                BackColor = Main.ColorMandatoriField
            Else
                BackColor = BackColorNoMandatory
            End If
        Else
            BackColor = BackColorNoMandatory
        End If
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Enter moves focus to the next tab stop in the parent, wrapping at the end. It is marked
        ' handled so the box itself never receives the character.
        If e.KeyChar = Chr(13) Then
            Parent.SelectNextControl(Me, True, True, True, True)
            e.Handled = True
        Else
            MyBase.OnKeyPress(e)
        End If
    End Sub

    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        MyBase.OnValidated(e)

        ' An unchanged value after validation does nothing: no capitalization, no event and no
        ' dirty flag.
        If __sOldValue = Me.Text Then
            Return
        End If

        If IsCapitalizeFirstLetter Then
            ' Assigning Me.Text goes through the overridden setter, which applies both
            ' capitalizations and records __sOldValue.
            Me.Text = CapitalizeFirstLetter(Me.Text)
        End If
        If IsCapitalizeAllWords Then
            Me.Text = CapitalizeAllWords(Me.Text)
        End If

        If IsMandatory Or IsGreenEmptyAlways Then
            RefreshBackColor()
        End If

        RaiseEvent ValueChanged()

        Dim loForm As Form
        loForm = Me.FindForm()

        ' Only these two form types get the dirty flag; any other form is left alone.
        If TypeOf loForm Is bsFormEdit Then
            CType(loForm, bsFormEdit).IsDataChanged = True
        Else
            If TypeOf loForm Is bsFormOkCancel Then
                CType(loForm, bsFormOkCancel).IsDataChanged = True
            End If
        End If

        ' Recorded so that validating again without an edit returns early.
        __sOldValue = Me.Text
    End Sub

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            ' Capitalization applies to values set in code too. Recording __sOldValue keeps a
            ' loaded value from counting as a user change at the next validation.
            If IsCapitalizeFirstLetter Then
                Value = CapitalizeFirstLetter(Value)
            End If
            If IsCapitalizeAllWords Then
                Value = CapitalizeAllWords(Value)
            End If
            MyBase.Text = Value
            __sOldValue = Value
            If IsMandatory Or IsGreenEmptyAlways Then
                RefreshBackColor()
            End If


        End Set
    End Property

    ''' <summary>
    ''' Trims the text, then uppercases the first character at the start and after any of the
    ''' following: space, period, parentheses, colon, comma, semicolon, apostrophe or double quote.
    ''' Other characters are not lowercased. For example, "mary o'neil (jr.)" becomes "Mary O'Neil
    ''' (Jr.)". A digit also clears the flag, so "3rd" stays unchanged.
    ''' </summary>
    Private Function CapitalizeAllWords(ByVal sValue As String) As String
        Dim sSymbol As String
        Dim sResult As String
        Dim bFlag As Boolean
        Dim i As Integer

        sResult = sValue.Trim()
        If sResult.Length > 0 Then
            bFlag = True
            For i = 0 To sResult.Length - 1
                sSymbol = sResult.Substring(i, 1)
                Select Case sSymbol
                    Case " "
                        bFlag = True
                    Case "."
                        bFlag = True
                    Case "("
                        bFlag = True
                    Case ")"
                        bFlag = True
                    Case ":"
                        bFlag = True
                    Case ","
                        bFlag = True
                    Case ";"
                        bFlag = True
                    Case "'"
                        bFlag = True
                    Case Chr(34)
                        bFlag = True
                    Case Else
                        If bFlag Then
                            sResult = CapitalizeOneLetter(sResult, i)
                        End If
                        bFlag = False
                End Select
            Next
        End If

        Return sResult
    End Function

    Private Function CapitalizeFirstLetter(ByVal sValue As String) As String
        Return CapitalizeOneLetter(sValue, 0)
    End Function

    ''' <summary>
    ''' Rebuilds the string with the character at nIndex uppercased, using separate branches for the
    ''' first, last and middle positions. An index at or past the length returns the input
    ''' unchanged, so an empty string is safe. For a single character, both the first and last
    ''' branches run.
    ''' </summary>
    Private Function CapitalizeOneLetter(ByVal sValue As String, ByVal nIndex As Integer) As String
        Dim sResult As String

        sResult = sValue
        If nIndex < sResult.Length Then
            If nIndex = 0 Then
                sResult = sResult.Substring(0, 1).ToUpper + sResult.Substring(1, sResult.Length - 1)
            End If
            If nIndex = sResult.Length - 1 Then
                sResult = sResult.Substring(0, sResult.Length - 1) + sResult.Substring(nIndex, 1).ToUpper
            End If
            If nIndex > 0 And nIndex < sResult.Length - 1 Then
                sResult = sResult.Substring(0, nIndex) + sResult.Substring(nIndex, 1).ToUpper + sResult.Substring(nIndex + 1, sResult.Length - nIndex - 1)
            End If
        End If

        Return sResult
    End Function

End Class
