' Loads a text file into one vbLf-joined string and saves it back. A note line marked by
' Main.CS_FILENOTE is pulled out into FileNote. ReadFile and SaveFile share the FilePath &
' FileName path and the IsNote, FileNote and TextLines fields. A file that is read and then saved
' keeps its note, now written as its first line.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.IO

Public Class FileTxt
    Implements System.IDisposable
    Public FileName As String
    Public FilePath As String
    Public IsLoaded As Boolean
    Public IsNew As Boolean
    Public TextLines As String
    Public IsNote As Boolean
    Public FileNote As String

    ''' <summary>
    ''' FilePath is kept as returned by Main.CheckFolderPath and is joined directly to FileName for
    ''' every read and write.
    ''' </summary>
    Public Sub New(ByVal sFilePath As String, ByVal sFileName As String)
        IsNote = False
        FileNote = ""
        IsLoaded = False
        IsNew = False
        FileName = sFileName
        FilePath = Main.CheckFolderPath(sFilePath)
    End Sub

    Public Function ReadFile() As Boolean
        Dim FileReader As System.IO.StreamReader = Nothing
        Dim TextRow As String
        IsNote = False
        FileNote = ""
        Try
            FileReader = New StreamReader(FilePath & FileName)
            TextLines = ""
            ' Empty lines are kept as a bare vbLf. A line holding the marker anywhere is left out
            ' of TextLines, and the text after the marker becomes FileNote. With several such
            ' lines, the last one wins.
            Do While FileReader.Peek >= 0
                TextRow = FileReader.ReadLine
                If Not TextRow Is Nothing Then
                    If TextRow.Length = 0 Then
                        TextLines = TextLines & vbLf
                    ElseIf TextRow.IndexOf(Main.CS_FILENOTE) > -1 Then
                        FileNote = TextRow.Substring((TextRow.IndexOf(Main.CS_FILENOTE) + Main.CS_FILENOTE.Length))
                        IsNote = True
                    Else
                        TextLines = TextLines & TextRow & vbLf
                    End If
                End If
            Loop
            FileReader.Close()
        Catch ex As Exception
            MsgBox(Main.CS_NOTFOUND & FilePath & FileName, MsgBoxStyle.Critical, Main.CS_SYSTEMERROR)
            If Not FileReader Is Nothing Then
                FileReader.Close()
            End If
        End Try
        If Not FileReader Is Nothing Then
            FileReader.Close()
        End If
        Return True
    End Function

    Public Function SaveFile() As Boolean
        Dim WriteChk As System.IO.StreamWriter = Nothing
        Dim Lines, z As Integer

        Try
            ' SaveFile returns False without writing when Main.DeleteFile reports failure.
            If Main.DeleteFile(FilePath & FileName) Then
                WriteChk = New StreamWriter(FilePath & FileName)
                If IsNote Then
                    WriteChk.WriteLine(Main.CS_FILENOTE & FileNote.Trim)
                End If
                Lines = Main.GetLinesCount(TextLines)
                ' The loop includes the value that GetLinesCount returns, calling GetLine for each
                ' index from 0 up to it.
                For z = 0 To Lines
                    WriteChk.WriteLine(Main.GetLine(TextLines, z))
                Next z
                WriteChk.Close()
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox(Main.CS_NOTFOUND & FilePath & FileName, MsgBoxStyle.Critical, Main.CS_SYSTEMERROR)
            If Not WriteChk Is Nothing Then
                WriteChk.Close()
            End If
        End Try
        If Not WriteChk Is Nothing Then
            WriteChk.Close()
        End If
        Return True
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

End Class
