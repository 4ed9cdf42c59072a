Imports System.Runtime.InteropServices

''' <summary>
''' Windows API calls the program makes (Main: timing and screen dpi; PreviewCont: scroll
''' positions). They exist only on Windows; elsewhere a call throws DllNotFoundException.
''' </summary>
Public Class W32

    Public Declare Function QueryPerformanceCounter Lib "kernel32" (ByRef lpPerformanceCount As Long) As Boolean
    Public Declare Function QueryPerformanceFrequency Lib "kernel32" (ByRef lpFrequency As Long) As Boolean

    Public Declare Function GetDesktopWindow Lib "user32" () As IntPtr
    Public Declare Function GetDC Lib "user32" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Function ReleaseDC Lib "user32" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    Public Declare Function GetDeviceCaps Lib "gdi32" (ByVal hDC As IntPtr, ByVal nIndex As Integer) As Integer

    ''' <summary>
    ''' nBar 0 is the horizontal scroll bar (SB_HORZ), 1 the vertical one (SB_VERT).
    ''' </summary>
    Public Declare Function GetScrollPos Lib "user32" (ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer

End Class
