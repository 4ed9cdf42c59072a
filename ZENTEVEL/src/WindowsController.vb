Imports System.Runtime.InteropServices

''' <summary>
''' Ends the Windows session (after a reindex the user asked to shut down). Only Windows has
''' user32; elsewhere ExitWindows throws DllNotFoundException.
''' </summary>
Friend Class WindowsController

    ''' <summary>
    ''' The ExitWindowsEx flags: EWX_SHUTDOWN (1) with EWX_POWEROFF (8).
    ''' </summary>
    Friend Enum RestartOptions
        ShutDownPowerOff = 9
    End Enum

    Private Const EWX_FORCE As Integer = 4

    <DllImport("user32.dll", SetLastError:=True)> _
    Private Shared Function ExitWindowsEx(ByVal uFlags As Integer, ByVal dwReason As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Force closes the programs that do not answer. Throws when Windows refuses.
    ''' </summary>
    Friend Sub ExitWindows(ByVal how As RestartOptions, ByVal force As Boolean)
        Dim nFlags As Integer = CInt(how)
        If force Then nFlags = nFlags Or EWX_FORCE
        If Not ExitWindowsEx(nFlags, 0) Then
            Throw New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error())
        End If
    End Sub

End Class
