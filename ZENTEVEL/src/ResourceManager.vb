' Loads files embedded in this executable as manifest resources, either decoded as an Image or
' returned as a raw stream.
#Region " Imports "

Imports System.Reflection
Imports System.IO
Imports System.Resources

#End Region

Public Class ResourceManager

  Dim ThisExe As System.Reflection.Assembly

  Public Sub New()
    ThisExe = System.Reflection.Assembly.GetExecutingAssembly()
  End Sub

  Public Function GetImage(ByVal FileName As String) As Image
    ' Embedded resource names are the root namespace plus the file name. For example, "logo.png"
    ' becomes "ZENTEVEL.logo.png".
    Dim SourceResourceName As String = "ZENTEVEL." & FileName

    ' An unknown name gives Nothing here; Image.FromStream then throws, and the catch turns that
    ' into a message and a Nothing result.
    Dim ioSource As Stream = ThisExe.GetManifestResourceStream(SourceResourceName)

    Try
      Dim Img As Image = Image.FromStream(ioSource)
      Return Img
    Catch ex As Exception
      MsgBox("Unknow resource name : " & SourceResourceName)
      Return Nothing
    End Try

  End Function


  Public Function GetFileAsStream(ByVal FileName As String) As IO.Stream
    Dim SourceResourceName As String = "ZENTEVEL." & FileName
    Dim ioSource As Stream = ThisExe.GetManifestResourceStream(SourceResourceName)
    ' Returns Nothing for an unknown name; otherwise the caller owns the stream and is responsible
    ' for closing it.
    Return ioSource
  End Function

End Class
