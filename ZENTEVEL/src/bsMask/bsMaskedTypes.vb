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
    ''' Whether bsMask.ProcessKey consumed the key; Unhandled leaves it to the text box. Handled is
    ''' first: it is the default value that ProcessKey's Exit Function paths return.
    ''' </summary>
    Public Enum bsMaskedResult
        Handled
        Unhandled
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
