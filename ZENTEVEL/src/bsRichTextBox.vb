' Rich text box that pastes clipboard contents as plain text and expands typed shortcuts. Alt+A
' starts capture, KeyDown collects key names, and Enter replaces the captured text with the
' matching autocomplete entry.
Imports ZENTEVEL.ZENTEVELUtility

Public Class bsRichTextBox
    Inherits RichTextBox

    Private IsBeginShortcut As Boolean = False
    Private Shortcut As String = ""
    Private StartPosition As Integer = 0
    Private KeysPressed As Integer = 0
    ''' <summary>
    ''' Text color restored when shortcut capture ends, taken from the selection color when the
    ''' control is built.
    ''' </summary>
    Private ColorDef As Color = SelectionColor

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean


        'Paste in Plain Text
        If ((keyData And Keys.KeyCode) = Keys.V AndAlso (keyData And Keys.Control) = Keys.Control) Or ((keyData And Keys.KeyCode) = Keys.Insert AndAlso (keyData And Keys.Shift) = Keys.Shift) Then
            ' Rewriting the clipboard with only its text drops formatting, so the base paste that
            ' follows inserts plain text.
            Dim text As String = Clipboard.GetText
            Clipboard.Clear()
            Clipboard.SetText(text)
            text = Nothing
        End If

        If (keyData And (Keys.S Or Keys.Alt)) = (Keys.S Or Keys.Alt) Then
            Return False
        End If

        If (keyData And (Keys.C Or Keys.Alt)) = (Keys.C Or Keys.Alt) Then
            Return False
        End If

        If (keyData And (Keys.D Or Keys.Alt)) = (Keys.D Or Keys.Alt) Then
            Return False
        End If

        ' Alt+A marks the caret as the shortcut start and returns True so the key is consumed;
        ' text typed afterwards appears dark orange.
        If (keyData And Keys.KeyCode) = Keys.A AndAlso (keyData And Keys.Alt) = Keys.Alt Then
            IsBeginShortcut = True
            Shortcut = ""
            StartPosition = Me.SelectionStart
            KeysPressed = 0
            SelectionColor = Color.DarkOrange
            Return True
        End If

        If (keyData And Keys.Alt) = (Keys.Alt) Then
            Return False
        End If

        If (keyData And Keys.KeyCode) = (Keys.Enter) Then
            If IsBeginShortcut = True Then
                Dim InsertText As String = DM.AutoCompletes.GetAutoCompleteText(Shortcut)
                If InsertText.Trim <> "" Then
                    ' Removes Shortcut.Length characters: typing "ab" builds Shortcut "AB" from
                    ' key names, so two characters go before the expansion is inserted.
                    Me.Text = Me.Text.Remove(StartPosition, Shortcut.Length)
                    Me.Text = Me.Text.Insert(StartPosition, InsertText)
                    IsBeginShortcut = False
                    Me.SelectionStart = StartPosition + InsertText.Length
                    SelectionColor = ColorDef
                End If
                ' Enter is consumed while capturing even when no expansion is found, and capture
                ' then stays active.
                Return True
            End If
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

    Private Sub bsRichTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If IsBeginShortcut = True Then
            Shortcut += e.KeyCode.ToString()
            KeysPressed += 1
            ' Capture ends after more than 10 keys, and the normal color is restored.
            If KeysPressed > 10 Then
                IsBeginShortcut = False
                SelectionColor = ColorDef
            End If
        End If
    End Sub

    Public Sub InsertAutoComplete(ByVal AutoCompl As arAutoCompletes.drAutoComplete)
        Dim InsertPosition As Integer = Me.SelectionStart
        Me.Text = Me.Text.Insert(InsertPosition, AutoCompl.Text)
        IsBeginShortcut = False
        Me.SelectionStart = InsertPosition + AutoCompl.Text.Length
    End Sub
End Class
