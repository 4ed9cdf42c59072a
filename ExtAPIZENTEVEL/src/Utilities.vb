Imports System.Runtime.InteropServices

Namespace Utilities

    ''' <summary>
    ''' Logs off, restarts or shuts down Windows (Main.ShutDownWindows after a reindex). The
    ''' process first takes the shutdown privilege, which Windows requires for everything but a
    ''' log-off. A refused call throws Win32Exception.
    ''' </summary>
    Public Class WindowsController

        ''' <summary>
        ''' The values are ExitWindowsEx's flags.
        ''' </summary>
        Public Enum RestartOptions
            ''' <summary>
            ''' LogOff is 0, the only option that ExitWindows passes through without first enabling
            ''' the shutdown privilege.
            ''' </summary>
            LogOff = 0
            ShutDown = 1
            Reboot = 2
            PowerOff = 8
            ''' <summary>
            ''' 9 is ShutDown Or PowerOff (1 Or 8), so this one value asks for a shutdown that also
            ''' switches the power off.
            ''' </summary>
            ShutDownPowerOff = 9
        End Enum

        ''' <summary>
        ''' ORed into the chosen option when force is True; for example, Reboot with force sends 2
        ''' Or 4 = 6.
        ''' </summary>
        Private Const EWX_FORCE As Integer = 4
        Private Const SE_PRIVILEGE_ENABLED As Integer = 2
        Private Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
        Private Const TOKEN_QUERY As Integer = &H8
        Private Const SE_SHUTDOWN_NAME As String = "SeShutdownPrivilege"

        ''' <summary>
        ''' Pack 4 puts the 8-byte Luid at offset 4, right after the count. That gives the 16-byte
        ''' layout of a native one-entry privilege list; natural alignment would push Luid to offset
        ''' 8.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, Pack:=4)> _
        Private Structure TOKEN_PRIVILEGES
            Public PrivilegeCount As Integer
            Public Luid As Long
            Public Attributes As Integer
        End Structure

        ''' <summary>
        ''' A Visual Basic Declare records the last Win32 error, and that is what
        ''' Marshal.GetLastWin32Error reads in the throws below.
        ''' </summary>
        Private Declare Function ExitWindowsEx Lib "user32" (ByVal uFlags As Integer, ByVal dwReason As Integer) As Boolean
        Private Declare Function GetCurrentProcess Lib "kernel32" () As IntPtr
        Private Declare Function OpenProcessToken Lib "advapi32" (ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As Integer, ByRef TokenHandle As IntPtr) As Boolean
        Private Declare Auto Function LookupPrivilegeValue Lib "advapi32" (ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As Long) As Boolean
        Private Declare Function AdjustTokenPrivileges Lib "advapi32" (ByVal TokenHandle As IntPtr, ByVal DisableAllPrivileges As Boolean, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As Integer, ByVal PreviousState As IntPtr, ByVal ReturnLength As IntPtr) As Boolean
        Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As IntPtr) As Boolean

        Public Sub ExitWindows(ByVal how As RestartOptions, ByVal force As Boolean)
            If how <> RestartOptions.LogOff Then EnableShutdownPrivilege()
            Dim nFlags As Integer = how
            If force Then nFlags = nFlags Or EWX_FORCE
            If Not ExitWindowsEx(nFlags, 0) Then
                Throw New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error)
            End If
        End Sub

        Private Sub EnableShutdownPrivilege()
            Dim hToken As IntPtr = IntPtr.Zero
            ' A failure here happens before any handle exists, so this throw needs no CloseHandle.
            If Not OpenProcessToken(GetCurrentProcess(), TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY, hToken) Then
                Throw New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error)
            End If
            Try
                Dim tp As New TOKEN_PRIVILEGES
                tp.PrivilegeCount = 1
                tp.Attributes = SE_PRIVILEGE_ENABLED
                ' OrElse skips AdjustTokenPrivileges when the lookup fails, so the error thrown
                ' belongs to whichever call failed. The lookup writes the privilege's LUID into
                ' tp.Luid by reference.
                If Not LookupPrivilegeValue(Nothing, SE_SHUTDOWN_NAME, tp.Luid) OrElse _
                   Not AdjustTokenPrivileges(hToken, False, tp, 0, IntPtr.Zero, IntPtr.Zero) Then
                    Throw New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error)
                End If
            Finally
                ' Runs on success and on either throw inside the Try; its result is not checked.
                CloseHandle(hToken)
            End Try
        End Sub

    End Class

End Namespace
