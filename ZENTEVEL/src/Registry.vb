' Reads and writes registry strings: per-user values under HKEY_CURRENT_USER, read-only values
' under HKEY_LOCAL_MACHINE, and the Windows registered owner and organization. Every method opens
' its own key and closes it itself, so nothing is held between calls. Reads return an empty string
' for a missing key and can optionally tell the user through ms. The write reports failure as
' False instead of throwing.
#Region " Imports "

Imports System
Imports Microsoft.Win32
Imports Microsoft.VisualBasic

#End Region

Public Class Registry : Implements System.IDisposable

  ''' <summary>
  ''' Key1 is tried first; Key2 is read only when Key1 cannot be opened.
  ''' </summary>
  Private Key1 As String = "SoftWare\Microsoft\Windows NT\CurrentVersion"
  Private Key2 As String = "SoftWare\Microsoft\Windows\CurrentVersion"
  Private ValueRegOrg As String = "RegisteredOrganization"
  Private ValueRegOwner As String = "RegisteredOwner"

  Public Function GetRegHKLMString(ByVal sKey As String, ByVal sNameValue As String) As String

    Return GetRegHKLMString(sKey, sNameValue, True)

  End Function

  Public Function GetRegString(ByVal sKey As String, ByVal sNameValue As String) As String

    Return GetRegString(sKey, sNameValue, True)

  End Function

  ''' <summary>
  ''' When the key exists but lacks the named value, GetValue gives Nothing, and CStr passes that on
  ''' as Nothing rather than an empty string. Numeric values come back as text through CStr.
  ''' </summary>
  Public Function GetRegString(ByVal sKey As String, ByVal sNameValue As String, ByVal IsShowMsg As Boolean) As String

    Dim sValue As String = ""
    Dim rKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sKey)
    If Not rKey Is Nothing Then
      sValue = CStr(rKey.GetValue(sNameValue))
      rKey.Close()
    Else
      If IsShowMsg Then ms("Cannot find key: " & sKey, "Read Registry Info")
    End If
    Return sValue

  End Function

  Public Function GetRegHKLMString(ByVal sKey As String, ByVal sNameValue As String, ByVal IsShowMsg As Boolean) As String

    Dim sValue As String = ""
    Dim rKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(sKey)
    If Not rKey Is Nothing Then
      sValue = CStr(rKey.GetValue(sNameValue))
      rKey.Close()
    Else
      If IsShowMsg Then ms("Cannot find HKLM key: " & sKey, "Read Registry Info")
    End If
    Return sValue

  End Function

  ''' <summary>
  ''' Opens the key for writing first. If that throws or finds nothing, CreateSubKey opens or
  ''' creates the key. Any failure during the write returns False, and the Finally closes whichever
  ''' key was obtained.
  ''' </summary>
  Public Function SetRegString(ByVal sKey As String, ByVal sNameValue As String, ByVal sValue As String) As Boolean

    Dim rKey As RegistryKey = Nothing

    Try
      rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sKey, RegistryKeyPermissionCheck.ReadWriteSubTree, System.Security.AccessControl.RegistryRights.FullControl)
    Catch ex As Exception
      rKey = Nothing
    End Try


    Try
      If Not rKey Is Nothing Then
        rKey.SetValue(sNameValue, sValue)
        Return True
      Else
        rKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKey, RegistryKeyPermissionCheck.ReadWriteSubTree)
        rKey.SetValue(sNameValue, sValue)
        Return True
      End If
    Catch ex As Exception
      Return False
    Finally
      If Not rKey Is Nothing Then rKey.Close()
    End Try

  End Function

  ''' <summary>
  ''' Returns "?" only when neither key opens. If Key1 opens but lacks the value, Key2 is not
  ''' consulted and the result is Nothing.
  ''' </summary>
  Public Function GetWindowsRegisteredCompany() As String
    Dim RegOrg As String = "?"
    Dim rKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Key1)
    If rKey Is Nothing Then
      rKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Key2)
      If rKey Is Nothing Then Return RegOrg
      RegOrg = CStr(rKey.GetValue(ValueRegOrg))
    Else
      RegOrg = CStr(rKey.GetValue(ValueRegOrg))
    End If
    rKey.Close()
    Return RegOrg
  End Function

  Public Function GetWindowsRegisteredOwner() As String
    Dim RegOwner As String = "?"
    Dim rKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Key1)
    If rKey Is Nothing Then
      rKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Key2)
      If rKey Is Nothing Then Return RegOwner
      RegOwner = CStr(rKey.GetValue(ValueRegOwner))
    Else
      RegOwner = CStr(rKey.GetValue(ValueRegOwner))
    End If
    rKey.Close()
    Return RegOwner
  End Function


  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
  End Sub

End Class
