''' <summary>
''' Listens to the MDI client area of a form: each message of the area goes first to the form's
''' IMDIClientNotify.WndProc, and to the default handling only while doDefault stays True.
''' </summary>
Public Class MDIClientWindow
    Inherits NativeWindow

    Private oNotify As IMDIClientNotify

    ''' <summary>
    ''' hWndParent is the handle of the MDI parent form; its MdiClient control is the window
    ''' listened to.
    ''' </summary>
    Public Sub New(ByVal notify As IMDIClientNotify, ByVal hWndParent As IntPtr)
        oNotify = notify
        Dim oParent As Control = Control.FromHandle(hWndParent)
        If oParent Is Nothing Then Return
        For Each oControl As Control In oParent.Controls
            If TypeOf oControl Is MdiClient Then
                AssignHandle(oControl.Handle)
                Exit For
            End If
        Next
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim doDefault As Boolean = True
        oNotify.WndProc(m, doDefault)
        If doDefault Then MyBase.WndProc(m)
    End Sub

End Class
