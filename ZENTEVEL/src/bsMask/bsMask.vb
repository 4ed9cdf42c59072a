' Edits the text of a fixed-format input field against a character mask. In the mask, '#' and '0'
' take digits, 'X' takes any character, backslashes are skipped, and every other mask character is
' a fixed delimiter. A host wraps each key event in bsMaskedKeyData and passes it to
' bsMask.ProcessKey along with a bsMaskedTextData holding the text, caret and selection;
' ProcessKey rewrites those in place. The editing helpers fill vacated positions with characters
' from the template built by GetEmptyValidString. An optional leading minus is stripped before
' each edit and restored afterwards, so caret offsets match mask offsets, while GetText and
' getValue convert between raw values and formatted text, and paste, copy and cut use the Windows
' Forms clipboard.
Option Explicit On

Imports System.Windows.Forms


Namespace bsMask
''' <summary>
''' Snapshot of one key event in a single shape that ProcessKey reads, whether it came from KeyPress
''' or from KeyDown/KeyUp.
''' </summary>
Public Class bsMaskedKeyData
    Public KeyChar As Char
    Public KeyEvent As bsMaskedEvent
    Public KeyCode As System.Windows.Forms.Keys
    Public Alt As Boolean
    Public Control As Boolean
    Public Shift As Boolean

    ''' <summary>
    ''' KeyPress form: only the typed character and modifiers are known, so KeyCode stays None, and
    ''' each modifier is found by masking the Keys value against its flag.
    ''' </summary>
    Public Sub New(ByRef e As Char, ByRef modifier As Keys)
        KeyEvent = bsMaskedEvent.KeyPress
        KeyChar = e
        KeyCode = Keys.None
        Alt = ((modifier And Keys.Alt) = Keys.Alt)
        Control = ((modifier And Keys.Control) = Keys.Control)
        Shift = ((modifier And Keys.ShiftKey) = Keys.ShiftKey)
    End Sub

    ''' <summary>
    ''' KeyDown/KeyUp form: KeyChar keeps its default, so ProcessKey reads only KeyCode and the
    ''' modifiers for these events.
    ''' </summary>
    Public Sub New(ByRef e As System.Windows.Forms.KeyEventArgs, ByVal evt As bsMaskedEvent)
        KeyEvent = evt
        KeyCode = e.KeyCode
        Alt = e.Alt
        Control = e.Control
        Shift = e.Shift
    End Sub
End Class

''' <summary>
''' Holds one mask, set only in the constructor, and applies it to text passed in by the caller.
''' </summary>
Public Class bsMask
    Private mask As String
    ''' <summary>
    ''' Number of mask positions, fixed at construction; getFormatChar returns an empty string at or
    ''' beyond it.
    ''' </summary>
    Private MaxLength As Integer
    ''' <summary>
    ''' When True a typed character replaces the one at the caret; when False it is inserted and the
    ''' rest of its segment shifts right, as insertChar does.
    ''' </summary>
    Public OverWriteMode As Boolean = True
    ''' <summary>
    ''' When True, typing a delimiter that jumps the caret forward also blanks the skipped
    ''' positions, with '0' placeholders shown as spaces.
    ''' </summary>
    Public ClearTextOnEnterDelimiter As Boolean = False
    ''' <summary>
    ''' Allows one leading '-' that sits outside the mask positions and is removed and restored
    ''' around every edit.
    ''' </summary>
    Public AllowUnaryMinus As Boolean = False

    Public Sub New(ByVal mask As String)
        Me.mask = mask
        MaxLength = getFormatLength()
    End Sub

    ''' <summary>
    ''' Dispatches on the event kind and edits text in place: KeyPress handles clipboard shortcuts,
    ''' the minus sign or one typed character, KeyDown handles Back and Delete, and KeyUp reports
    ''' Back and Delete as handled. Paths that leave through Exit Function or fall out of the Select
    ''' return the enum's default value. lIsTxDate only changes Delete near the end of the text.
    ''' </summary>
    Public Function ProcessKey(ByRef text As bsMaskedTextData, ByVal key As bsMaskedKeyData, ByVal lIsTxDate As Boolean) As bsMaskedResult
        Dim HaveUnaryMinus As Boolean
        Dim bTextAdded As Boolean
        Dim bMoveCursor As Boolean
        Dim bTextRemoved As Boolean
        Dim nDelim As Integer
        Dim retVal As Boolean
        Dim nSelectionStart As Integer
        Dim key_value As Char

        Select Case key.KeyEvent
            Case bsMaskedEvent.KeyPress
                key_value = key.KeyChar
                ' A backspace character is left to the KeyDown Back case, which does the erasing.
                If key_value = Chr(8) Then Exit Function
                ' With Control held, Ctrl+V, Ctrl+C and Ctrl+X arrive as control characters 22, 3
                ' and 24.
                If key.Control And key.KeyChar = Convert.ToChar(22) Then ' paste
                    paste(text)
                    Exit Function
                ElseIf key.Control And key.KeyChar = Convert.ToChar(3) Then ' copy
                    copy(text)
                    Exit Function
                ElseIf key.Control And key.KeyChar = Convert.ToChar(24) Then ' cut
                    cut(text)
                    Exit Function
                ElseIf AllowUnaryMinus And key.KeyChar = "-"c Then
                    ' A minus is accepted only when the caret is at the start or everything before
                    ' it is blank; an existing leading minus makes the key do nothing.
                    If text.SelectionStart = 0 Or text.Text.Substring(0, text.SelectionStart).Trim = "" Then
                        If text.Text.Length = 0 OrElse Not (text.Text(0) = "-"c) Then
                            ' Dropping a selection can itself remove or keep the minus, so the
                            ' first character is checked again before prepending.
                            ProcessSelectionDrop(text)
                            If text.Text.Length = 0 OrElse Not (text.Text(0) = "-"c) Then
                                text.Text = "-" + text.Text
                                text.SelectionStart = 1
                                Return bsMaskedResult.Handled
                            End If
                        End If
                    End If
                    Exit Function
                End If

                ' process classic keypress event
                ProcessSelectionDrop(text)
                ' The minus comes off so the caret offset equals the mask offset during the edit;
                ' HaveUnaryMinus records whether to put it back at the end.
                HaveUnaryMinus = RemoveUnaryMinus(text)
                ' For a non-delimiter key the caret first skips fixed delimiter positions,
                ' stopping at a placeholder or past the mask end, where the empty mask character
                ' is not a delimiter. Example: mask "##/##", text "12/  ", caret 2 moves to 3.
                If DirectCast(Not IsDelimiterChar(key.KeyChar), Boolean) Then
                    While (IsDelimiterChar(text, 0))
                        text.SelectionStart += 1
                    End While
                End If

                nSelectionStart = text.SelectionStart
                bTextAdded = False
                bTextRemoved = False
                retVal = False
                ' Continuing that example: '3' is a digit at a '#' position, so replaceChar gives
                ' "12/3 " and the caret moves to 4.
                If (isAllowedChar(text, key, 0)) Then
                    bTextAdded = True
                    If (OverWriteMode) Then
                        text.Text = replaceChar(text.Text, nSelectionStart, key.KeyChar)
                    Else
                        text.Text = insertChar(text.Text, nSelectionStart, key.KeyChar)
                    End If
                    text.SelectionStart = nSelectionStart + 1

                    retVal = True
                Else
                    ' A typed delimiter jumps to the next mask position holding that same
                    ' character, searching from the caret; a match at offset 0 is not used.
                    ' Example: mask "##/##", text "1 /  ", caret 1, typing '/' finds 2, optionally
                    ' blanks offset 1, and leaves the caret at 3.
                    If IsDelimiterChar(key.KeyChar) Then
                        nDelim = findDelimiterOffset(text.SelectionStart, 1, key.KeyChar)
                        If (nDelim > 0) Then
                            If (ClearTextOnEnterDelimiter) Then text.Text = ClearText(text.Text, text.SelectionStart, nDelim - text.SelectionStart, True)
                            text.SelectionStart = nDelim + 1
                        End If
                        retVal = True
                    Else
                        ' Any other rejected character is swallowed; every branch sets retVal, so
                        ' a KeyPress reaching this point returns Handled.
                        bTextRemoved = True
                        retVal = True
                    End If
                End If
                AddUnaryMinus(text, HaveUnaryMinus)
                If retVal Then Return (bsMaskedResult.Handled)
                Return (bsMaskedResult.Unhandled)

            Case bsMaskedEvent.KeyDown
                Select Case key.KeyCode
                    Case Keys.Back
                        ProcessSelectionDrop(text)
                        ' Backspace right after a leading minus deletes only the minus.
                        If AllowUnaryMinus AndAlso text.SelectionStart = 1 AndAlso text.Text(0) = "-"c Then
                            RemoveUnaryMinus(text)
                            Return bsMaskedResult.Handled
                        Else
                            ' process backspace event
                            bTextRemoved = True
                            bMoveCursor = True

                            bTextAdded = False
                            HaveUnaryMinus = RemoveUnaryMinus(text)

                            ' The caret first backs over delimiter positions so Backspace never
                            ' erases a fixed character.
                            While IsDelimiterChar(text, -1)
                                text.SelectionStart -= 1
                            End While

                            ' At the start nothing is erased. The search runs forward from the
                            ' caret, so it yields -1, the caret itself, or a position further
                            ' right; only a delimiter exactly at the caret takes the second
                            ' branch. Example of the first: mask "##/##", "12/34", caret 5 gives
                            ' -1, so offset 4 becomes the template space, "12/3 ", caret 4.
                            If text.SelectionStart > 0 Then
                                nDelim = findDelimiterOffset(text.SelectionStart, 1)
                                If nDelim < 0 Or nDelim > text.SelectionStart Then ' delimiter not found
                                    text.SelectionStart -= 1
                                    Dim s1 As String = text.Text.Substring(0, text.SelectionStart)
                                    Dim s2 As String = text.Text.Substring(text.SelectionStart + 1)
                                    text.Text = s1 + GetEmptyChar(text.SelectionStart) + s2
                                Else ' delimiter found
                                    text.SelectionStart -= 1
                                    Dim s1 As String = text.Text.Substring(0, text.SelectionStart)

                                    Dim s2 As String = text.Text.Substring(text.SelectionStart + 1, nDelim - text.SelectionStart - 1)
                                    Dim s3 As String = text.Text.Substring(nDelim)
                                    text.Text = s1 + s2 + GetEmptyChar(text.SelectionStart) + s3
                                End If
                            End If

                            AddUnaryMinus(text, HaveUnaryMinus)
                        End If

                    Case Keys.Delete
                        ' With a selection, Delete only clears the selected positions back to
                        ' template characters.
                        If text.SelectionLength > 0 Then
                            ProcessSelectionDrop(text)
                        Else
                            ' Delete with the caret before a leading minus removes only the minus.
                            If AllowUnaryMinus AndAlso text.SelectionStart = 0 AndAlso text.Text.Length > 0 AndAlso text.Text(0) = "-"c Then
                                RemoveUnaryMinus(text)
                                Return bsMaskedResult.Handled
                            Else
                                ' process delete event
                                bTextRemoved = True
                                bMoveCursor = False

                                bTextAdded = False
                                HaveUnaryMinus = RemoveUnaryMinus(text)

                                ' Delete on a delimiter position changes nothing.
                                If IsDelimiterChar(text, 0) Then
                                    'Do nothing
                                ElseIf text.SelectionStart < text.Text.Length Then

                                    nDelim = findDelimiterOffset(text.SelectionStart, 1)
                                    ' With no delimiter to the right, the character at the caret
                                    ' is blanked in place. The exception is when lIsTxDate is set
                                    ' and the caret is past offset 5: there the tail shifts left
                                    ' and a space is appended.
                                    If nDelim < 0 Then ' delimiter not found
                                        text.SelectionStart = text.SelectionStart
                                        Dim s1 As String = text.Text.Substring(0, text.SelectionStart)
                                        Dim s2 As String = text.Text.Substring(text.SelectionStart + 1)

                                        If lIsTxDate Then
                                            If text.SelectionStart > 5 Then
                                                text.Text = s1 + s2 + " "
                                            Else
                                                text.Text = s1 + GetEmptyChar(text.SelectionStart) + s2
                                            End If
                                        Else
                                            text.Text = s1 + GetEmptyChar(text.SelectionStart) + s2
                                        End If
                                    Else ' delimiter found
                                        text.SelectionStart = text.SelectionStart
                                        Dim s1 As String = text.Text.Substring(0, text.SelectionStart)
                                        Dim s2 As String = text.Text.Substring(text.SelectionStart + 1, nDelim - text.SelectionStart - 1)
                                        Dim s3 As String = text.Text.Substring(nDelim)
                                        text.Text = s1 + s2 + GetEmptyChar(text.SelectionStart) + s3
                                    End If

                                End If

                                AddUnaryMinus(text, HaveUnaryMinus)
                            End If
                        End If
                    Case Else
                        Return (bsMaskedResult.Unhandled)

                End Select

            Case bsMaskedEvent.KeyUp
                Select Case key.KeyCode
                    Case Keys.Back
                        Return (bsMaskedResult.Handled)
                    Case Keys.Delete
                        Return (bsMaskedResult.Handled)
                    Case Else
                        Return (bsMaskedResult.Unhandled)
                End Select
        End Select
    End Function

#Region "Private Methods"

    ''' <summary>
    ''' Strips a leading '-' when minus is allowed and reports whether it did. The caret moves left
    ''' with it; if the caret was at 0 the minus was inside the selection, so the selection shrinks
    ''' instead.
    ''' </summary>
    Private Function RemoveUnaryMinus(ByRef text As bsMaskedTextData) As Boolean
        If AllowUnaryMinus Then
            If text.Text.Length > 0 Then
                If text.Text(0) = "-"c Then
                    text.Text = text.Text.Substring(1, text.Text.Length - 1)
                    If text.SelectionStart > 0 Then
                        text.SelectionStart -= 1
                    Else
                        text.SelectionLength -= 1
                    End If
                    Return True
                Else
                    Return False
                End If
            Else
                Return (False)
            End If
        Else
            Return (False)
        End If
    End Function

    ''' <summary>
    ''' Counterpart of RemoveUnaryMinus: prepends the minus and moves the caret right so it stays on
    ''' the same character.
    ''' </summary>
    Private Sub AddUnaryMinus(ByRef text As bsMaskedTextData, ByVal add As Boolean)
        If AllowUnaryMinus Then
            If add Then
                text.Text = "-" + text.Text
                text.SelectionStart += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears a non-empty selection to template characters and collapses it. A selection starting
    ''' at offset 0 covers the minus, so the minus is not restored in that case.
    ''' </summary>
    Private Sub ProcessSelectionDrop(ByRef text As bsMaskedTextData)
        If text.SelectionLength > 0 Then
            Dim bMinusAtFirstPosition As Boolean = False
            If AllowUnaryMinus AndAlso text.SelectionStart = 0 Then
                bMinusAtFirstPosition = True
            End If

            Dim bHaveUnaryMinus As Boolean = RemoveUnaryMinus(text)
            text.Text = ClearText(text.Text, text.SelectionStart, text.SelectionLength, False)
            text.SelectionLength = 0
            AddUnaryMinus(text, (bHaveUnaryMinus And (Not bMinusAtFirstPosition)))
        End If
    End Sub

    ''' <summary>
    ''' Scans mask positions from nOffset for the first delimiter, returning -1 once the scan leaves
    ''' the mask. nDirection is a Byte, so the scan only moves forward; every caller passes 1.
    ''' </summary>
    Private Function findDelimiterOffset(ByVal nOffset As Integer, ByVal nDirection As Byte) As Integer
        Dim i As Integer
        i = nOffset
        Do
            If i < 0 Then
                Return (-1)
            ElseIf i >= getFormatLength() Then
                Return (-1)
            ElseIf IsDelimiterChar(getFormatChar(i)) Then
                Return (i)
            Else
                i += nDirection
            End If
        Loop
    End Function

    ''' <summary>
    ''' Same scan, but it matches one given mask character c instead of any delimiter.
    ''' </summary>
    Private Function findDelimiterOffset(ByVal nOffset As Integer, ByVal nDirection As Byte, ByVal c As Char) As Integer
        Dim i As Integer
        i = nOffset

        Do
            If i < 0 Then
                Return (-1)
            ElseIf i >= getFormatLength() Then
                Return (-1)
            ElseIf getFormatChar(i) = CStr(c) Then
                Return (i)
            Else
                i += nDirection
            End If
        Loop
    End Function

    Private Function IsDelimiterChar(ByVal c As String) As Boolean
        If c = "" Then
            Return (False)
        End If
        Return (IsDelimiterChar(c.Chars(0)))
    End Function

    ''' <summary>
    ''' Placeholders '#', '0' and 'X' are never delimiters and a space always is; any other
    ''' character counts only if it appears somewhere in the mask. With mask "##/##", '/' is a
    ''' delimiter and '-' is not.
    ''' </summary>
    Private Function IsDelimiterChar(ByVal c As Char) As Boolean
        Dim i As Integer
        Select Case (c)
            Case "#"c
                Return (False)
            Case "0"c
                Return (False)
            Case " "c
                Return (True)
            Case "X"c
                Return (False)
            Case Else
                IsDelimiterChar = False
                For i = 0 To getFormatLength() - 1
                    If getFormatChar(i) = c Then
                        Return (True)
                    End If
                Next
        End Select
    End Function

    ''' <summary>
    ''' Tests c against the mask character at nOffset: digits for '#' and '0', anything for 'X', and
    ''' nothing at delimiters or outside the mask.
    ''' </summary>
    Private Function isAllowedChar(ByRef c As Char, ByVal nOffset As Integer) As Boolean
        Dim s As String
        s = getFormatChar(nOffset)
        Select Case s
            Case "#", "0"
                If System.Char.IsDigit(c) Then
                    Return (True)
                Else
                    Return (False)
                End If
            Case ""
                Return (False)
            Case "X"
                Return (True)
            Case Else
                Return False ' this is a delimiter char so don't allow this to be entered by the user...
        End Select
    End Function

    Private Function isAllowedChar(ByRef text As bsMaskedTextData, ByVal key As bsMaskedKeyData, ByVal nOffset As Integer) As Boolean
        Return (isAllowedChar(key.KeyChar, (text.SelectionStart + nOffset)))
    End Function

    ''' <summary>
    ''' Reads the mask, not the text, at caret plus nOffset; outside the mask this gives an empty
    ''' string and so False.
    ''' </summary>
    Private Function IsDelimiterChar(ByRef text As bsMaskedTextData, ByVal nOffset As Integer) As Boolean
        Dim c As String
        c = getFormatChar((text.SelectionStart + nOffset))
        Return (IsDelimiterChar(c))
    End Function

    ''' <summary>
    ''' Counts mask characters other than backslashes, which is the number of positions in the
    ''' formatted text; mask "##/##" gives 5.
    ''' </summary>
    Private Function getFormatLength() As Integer
        Dim i As Integer
        getFormatLength = 0
        For i = 0 To mask.Length - 1
            Select Case mask.Chars(i)
                Case "\"c
                Case Else
                    getFormatLength = getFormatLength + 1
            End Select
        Next
    End Function

    ''' <summary>
    ''' Returns the mask character at a position, skipping backslashes as getFormatLength does; a
    ''' negative offset or one beyond the mask gives an empty string.
    ''' </summary>
    Private Function getFormatChar(ByVal nOffset As Integer) As String
        Dim i As Integer
        Dim c As Integer
        If getFormatLength() <= nOffset Then
            If MaxLength <= nOffset Then Return ""
            Return "X"
        End If
        If nOffset >= 0 Then
            c = 0
            For i = 0 To mask.Length - 1
                Select Case mask.Chars(i)
                    Case "\"c
                    Case Else
                        If c = nOffset Then
                            Return (mask.Substring(i, 1))
                        End If
                        c = c + 1
                End Select
            Next
        Else
            Return ("")
        End If
        Return ("")
    End Function

    ''' <summary>
    ''' Overwrites the character at nOffset, first filling any gap past the text end from the
    ''' template. Example: mask "##/##", text "1", offset 3, '5': the template "  /  " supplies "
    ''' /", giving "1 /5".
    ''' </summary>
    Private Function replaceChar(ByVal cText As String, ByVal nOffset As Integer, ByVal cCharacter As Char) As String
        Dim s1 As String
        Dim s2 As String
        If cText.Length <= nOffset Then
            s2 = ""
        Else
            s2 = cText.Substring(nOffset + 1)
        End If

        If nOffset > 0 Then
            If nOffset >= cText.Length Then
                Dim padding As String
                padding = GetEmptyValidString()
                s1 = cText + padding.Substring(cText.Length, nOffset - cText.Length)
            Else
                s1 = cText.Substring(0, nOffset)
            End If
        Else
            s1 = ""
        End If
        replaceChar = s1 + cCharacter + s2
        Return replaceChar
    End Function

    ''' <summary>
    ''' Pads the text to template length, then inserts within the segment. Characters from nOffset
    ''' to the next delimiter shift right and the last drops off; any not allowed at the new
    ''' position become template characters. Example: mask "###.##", "123.45", '9' at 0 gives
    ''' "912.45".
    ''' </summary>
    Private Function insertChar(ByVal cText As String, ByVal nOffset As Integer, ByVal cCharacter As Char) As String
        Dim s1 As String
        Dim s2 As String
        Dim s3 As String
        Dim i As Integer
        Dim j As Integer
        Dim padding As String
        padding = GetEmptyValidString()
        If cText.Length < padding.Length Then cText = cText + padding.Substring(cText.Length)
        s1 = cText.Substring(0, nOffset) + CStr(cCharacter)
        i = findDelimiterOffset(nOffset, 1)
        If (i >= 0) Then
            s3 = cText.Substring(i)
        Else
            i = cText.Length
            s3 = ""
        End If
        Dim emptyText As String
        emptyText = GetEmptyValidString()
        s2 = ""
        For j = nOffset To i - 2
            If isAllowedChar(cText.Chars(j), j + 1) Then
                s2 = s2 + CStr(cText.Chars(j))
            Else
                s2 = s2 + CStr(emptyText.Chars(j))
            End If
        Next
        Return (s1 + s2 + s3)
    End Function

    ''' <summary>
    ''' Replaces nCount characters from nOffset with the template's characters for those positions;
    ''' useBlanks turns '0' placeholders into spaces.
    ''' </summary>
    Private Function ClearText(ByVal Str As String, ByVal nOffset As Integer, ByVal nCount As Integer, ByVal useBlanks As Boolean) As String
        Dim emptyText As String
        Dim s1 As String
        Dim s2 As String
        Dim s3 As String
        emptyText = GetEmptyValidString()
        s1 = Str.Substring(0, nOffset)
        If nOffset = 0 Then
            s2 = emptyText.Substring(nOffset, Main.Min(emptyText.Length, nCount))
        Else
            s2 = emptyText.Substring(nOffset, nCount)
        End If

        If useBlanks Then
            s2 = s2.Replace("0"c, " "c)
        End If
        s3 = Str.Substring(nOffset + nCount)
        Return (s1 + s2 + s3)
    End Function

    ''' <summary>
    ''' Builds the text of an empty field: '#' and 'X' become spaces while '0' and delimiters are
    ''' kept, so mask "#0/##" gives " 0/  ".
    ''' </summary>
    Public Function GetEmptyValidString() As String
        Dim i As Integer
        Dim [cChar] As Char
        Dim c As String
        GetEmptyValidString = ""

        For i = 0 To getFormatLength() - 1
            c = getFormatChar(i)
            If c.Length <> 1 Then
                Exit For
            End If
            [cChar] = c.Chars(0)
            Select Case [cChar]
                Case "#"c
                    GetEmptyValidString = GetEmptyValidString + " "
                Case "X"c
                    GetEmptyValidString = GetEmptyValidString + " "
                Case Else
                    GetEmptyValidString = GetEmptyValidString + [cChar]
            End Select
        Next
    End Function

    ''' <summary>
    ''' Template character at one position; Substring throws for an offset outside the template.
    ''' </summary>
    Private Function GetEmptyChar(ByVal nOffset As Integer) As String
        GetEmptyChar = GetEmptyValidString().Substring(nOffset, 1)
    End Function
#End Region

    ''' <summary>
    ''' Lays value over the template. Delimiter positions always emit the mask character, and each
    ''' placeholder takes the next value character if allowed, else the template character. With
    ''' InsertMaskChars True, value is read as raw characters, so mask "##/##" and "1234" give
    ''' "12/34". With False, value is expected to hold delimiters in place, and those characters are
    ''' skipped.
    ''' </summary>
    Public Function GetText(ByVal value As String, ByVal InsertMaskChars As Boolean) As String
        Dim c As Char
        Dim f As String
        Dim empty As String
        Dim i As Integer
        Dim n As Integer
        Dim s As String

        empty = GetEmptyValidString()
        s = ""
        n = 0
        For i = 0 To empty.Length - 1
            f = getFormatChar(i)
            If IsDelimiterChar(f) Then
                s = s + f
                If InsertMaskChars Then
                    Continue For
                Else
                    n = n + 1
                End If
            Else
                If value.Length > n Then
                    c = value.Chars(n)
                Else
                    c = empty.Chars(i)
                End If
                If isAllowedChar(c, i) Then
                    s = s + CStr(c)
                Else
                    s = s + CStr(empty.Chars(i))
                End If
                n = n + 1
            End If
        Next
        Return s
    End Function

    ''' <summary>
    ''' Normalises text through reformat and optionally drops delimiters; spaces count as
    ''' delimiters, so blank positions drop too and "12/3 " becomes "123".
    ''' </summary>
    Public Function getValue(ByVal text As String, ByVal excludeMaskChars As Boolean) As String
        Dim c As String
        Dim i As Integer
        getValue = ""
        Dim mtext As String
        mtext = reformat(text)
        For i = 0 To mtext.Length - 1
            c = mtext(i)
            If IsDelimiterChar(c) Then
                If (excludeMaskChars) Then Continue For
                getValue = getValue + c
            Else
                getValue = getValue + c
            End If
        Next
    End Function

    ''' <summary>
    ''' Treats text as already formatted, so characters at delimiter positions are skipped rather
    ''' than shifted into placeholders.
    ''' </summary>
    Public Function reformat(ByVal text As String) As String
        Return (GetText((text), False))
    End Function


    ''' <summary>
    ''' Replays each clipboard character through ProcessKey as a plain KeyPress, so pasted text
    ''' follows the same mask, caret and minus rules as typing.
    ''' </summary>
    Public Sub paste(ByRef text As bsMaskedTextData)
        Dim dataObject As IDataObject = Clipboard.GetDataObject()
        Dim key As bsMaskedKeyData
        If dataObject.GetDataPresent(DataFormats.Text) Then
            Dim str As String
            Dim i As Integer
            str = dataObject.GetData(DataFormats.Text).ToString()
            For i = 0 To str.Length - 1
                key = New bsMaskedKeyData(str.Chars(i), Keys.None)
                ProcessKey(text, key, False)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies the selection, then clears it to template characters; without a selection nothing
    ''' happens.
    ''' </summary>
    Public Sub cut(ByRef text As bsMaskedTextData)
        If text.SelectionLength > 0 Then
            Clipboard.SetDataObject(text.Text.Substring(text.SelectionStart, text.SelectionLength), True)
            ProcessSelectionDrop(text)
        End If
    End Sub

    Public Sub copy(ByRef text As bsMaskedTextData)
        ' The True argument keeps the data on the clipboard after the application exits.
        If text.SelectionLength > 0 Then Clipboard.SetDataObject(text.Text.Substring(text.SelectionStart, text.SelectionLength), True)
    End Sub

End Class ' End of class bsMask

''' <summary>
''' ContextMenu subclass that adds nothing to its base.
''' </summary>
Public Class bsMaskedContextMenu
    Inherits ContextMenu
    Public Sub New()
        MyBase.New()

    End Sub
End Class

End Namespace
