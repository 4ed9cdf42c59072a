''' <summary>
''' Passes each window message by reference to an implementer, which can also set doDefault to steer
''' default handling.
''' </summary>
Public Interface IMDIClientNotify
    Sub WndProc(ByRef m As System.Windows.Forms.Message, ByRef doDefault As Boolean)
End Interface
