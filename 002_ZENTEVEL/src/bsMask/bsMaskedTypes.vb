Namespace bsMask
    ''' <summary>
    ''' The key event a bsMaskedKeyData came from.
    ''' </summary>
    Public Enum bsMaskedEvent
        KeyPress
        KeyDown
        KeyUp
    End Enum

    ''' <summary>
    ''' Whether bsMask.ProcessKey consumed the key; Unhandled leaves it to the text box.
    ''' </summary>
    Public Enum bsMaskedResult
        Unhandled
        Handled
    End Enum

    ''' <summary>
    ''' The text box's text and selection, handed to bsMask.ProcessKey, which changes them.
    ''' </summary>
    Public Class bsMaskedTextData
        Public Text As String = ""
        Public SelectionStart As Integer
        Public SelectionLength As Integer
        Public CaretOffset As Integer
    End Class
End Namespace
