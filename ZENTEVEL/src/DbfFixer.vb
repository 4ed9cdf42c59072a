' Makes the record count in a .DBF header agree with the number of whole records the file size
' allows. FixTable opens the file and reads the header through little-endian Read helpers that
' share the File stream. It rewrites the count with Write4 only when the stored count differs.
Option Strict Off
Option Explicit On

Imports System.IO

Public Class DbfFixer
    Implements System.IDisposable
    Private File As FileStream
    Private WriteError As Boolean

    Public Function FixTable(ByVal TableName As String, ByVal TablePath As String) As Boolean
        Dim FullFileName As String
        Dim RecNo, RecLen, HeaderLen, RecSize, ArrayCount As Integer

        ' TablePath is joined as given, so it must already end with a path separator.
        FullFileName = TablePath & TableName & ".DBF"
        If System.IO.File.Exists(FullFileName) = False Then
            Call MSE("File not found: " & FullFileName)
            Return False
        End If

        ' FileShare.ReadWrite lets other handles keep reading and writing the file while it is
        ' being fixed.
        File = New FileStream(FullFileName, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Try
            ' Seeking to the end returns the file length in bytes.
            RecLen = File.Seek(0, SeekOrigin.End)  ' DIMENSIONE DEL FILE

            File.Seek(4, SeekOrigin.Begin)

            ' Offset 4 holds the 4-byte record count. The two 2-byte reads that follow continue
            ' from offset 8.
            RecNo = Read4()
            HeaderLen = Read2()

            RecSize = Read2()
            ' Header length is read from offset 8 and record size from offset 10. The quotient is
            ' truncated by integer division. For example, 1314 bytes, header 289 and record size
            ' 64 give 1025 / 64 = 16.02, so 16 records, and a partial record at the end adds
            ' nothing.
            ArrayCount = (RecLen - HeaderLen) \ RecSize

            ' The count is rewritten only when the header holds a positive count that disagrees; a
            ' zero count is left unchanged. A record size of 0 raises a division error earlier,
            ' which propagates after Finally closes the file.
            If RecLen > 0 AndAlso RecNo > 0 AndAlso RecNo <> ArrayCount Then
                File.Seek(4, SeekOrigin.Begin)
                Call Write4(ArrayCount)
            End If

        Finally
            File.Close()
        End Try
        ' The result is False only when the file is missing.
        Return True
    End Function

    Private Function Write1(ByVal nValue As Byte) As Boolean
        Try
            File.WriteByte(nValue)
        Catch e As Exception
            WriteError = True
            Return Nothing
        End Try
        Return True
    End Function

    Private Function Write2(ByVal nValue As Short) As Boolean
        Try
            File.WriteByte(nValue And &HFF)
            File.WriteByte(nValue >> 8)
        Catch e As Exception
            WriteError = True
            Return Nothing
        End Try
        Return True
    End Function

    Private Function Write4(ByVal nValue As Integer) As Boolean
        Try
            File.WriteByte(nValue And &HFF)
            File.WriteByte((nValue And &HFF00) >> 8)
            File.WriteByte((nValue And &HFF0000) >> 16)
            File.WriteByte((nValue And &HFF000000) >> 24)
        Catch e As Exception
            WriteError = True
            Return Nothing
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Assembles four bytes, least significant first: bytes 16, 0, 0, 0 give 16. An exception sets
    ''' WriteError and returns -1.
    ''' </summary>
    Private Function Read4() As Integer
        Dim n, n1, n2, n3, n4 As Integer

        Try
            n1 = File.ReadByte()
            n2 = File.ReadByte()
            n3 = File.ReadByte()
            n4 = File.ReadByte()
            n = n1 + (n2 << 8) + (n3 << 16) + (n4 << 24)
            Return n
        Catch ex As Exception
            WriteError = True
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Assembles two bytes, low byte first: 33 then 1 give 33 + 256 = 289.
    ''' </summary>
    Private Function Read2() As Integer
        Dim n, n1, n2 As Integer

        Try
            n1 = File.ReadByte()
            n2 = File.ReadByte()
            n = n1 + (n2 << 8)
            Return n
        Catch ex As Exception
            WriteError = True
            Return -1
        End Try

    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Only drops the stream reference; FixTable already closes the file in its Finally.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            File = Nothing
        End If
    End Sub

End Class
