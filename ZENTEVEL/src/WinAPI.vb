' Declares two UxTheme.dll functions: one fills caller-sized StringBuilders with the current
' theme's file, color and size names, and the other reports whether the application is themed.
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Drawing.Text

Public Class WinAPI

    Public Declare Unicode Function GetCurrentThemeName Lib "UxTheme.dll" ( _
  ByVal pszThemeFileName As StringBuilder, _
  ByVal dwMaxNameChars As Integer, _
  ByVal pszColorBuff As StringBuilder, _
  ByVal cchMaxColorChars As Integer, _
  ByVal pszSizeBuff As StringBuilder, _
  ByVal cchMaxSizeChars As Integer _
) As Integer

    Public Declare Function IsAppThemed Lib "UxTheme.dll" () As Boolean

End Class
