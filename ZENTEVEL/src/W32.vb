Imports System.Runtime.InteropServices

''' <summary>
''' Windows calls of the program: the desktop's device context (screen dpi), scroll positions and
''' the high-resolution counter. Only Windows has these libraries; elsewhere a call throws
''' DllNotFoundException.
''' </summary>
Friend Class W32

    <DllImport("user32.dll")> _
    Friend Shared Function GetDesktopWindow() As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Friend Shared Function GetDC(ByVal hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Friend Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' nBar: 0 is the horizontal bar, 1 the vertical one.
    ''' </summary>
    <DllImport("user32.dll")> _
    Friend Shared Function GetScrollPos(ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
    End Function

    <DllImport("gdi32.dll")> _
    Friend Shared Function GetDeviceCaps(ByVal hDC As IntPtr, ByVal nIndex As Integer) As Integer
    End Function

    <DllImport("kernel32.dll")> _
    Friend Shared Function QueryPerformanceCounter(ByRef lpPerformanceCount As Long) As Boolean
    End Function

    <DllImport("kernel32.dll")> _
    Friend Shared Function QueryPerformanceFrequency(ByRef lpFrequency As Long) As Boolean
    End Function

End Class
