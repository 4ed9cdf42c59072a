''' <summary>
''' Holds fixed string tokens for alignment, edit mode and enabled state as read-only instance
''' fields, so a caller needs an instance to read them; Dispose only suppresses finalization.
''' </summary>
Friend Class Constants
    Implements IDisposable

    Friend ReadOnly LEFT As String = "LEFT"
    Friend ReadOnly CENTER As String = "CENTER"
    Friend ReadOnly RIGHT As String = "RIGHT"

    Friend ReadOnly EDIT As String = "EDIT"
    Friend ReadOnly NOEDIT As String = "NOEDIT"

    Friend ReadOnly DISABLED As String = "DISABLED"
    Friend ReadOnly ENABLED As String = "ENABLED"
    Friend Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub


End Class
