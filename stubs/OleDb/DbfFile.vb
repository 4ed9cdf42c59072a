' Stand-in for the Visual FoxPro OLE DB provider (VFPOLEDB.1): this file reads and writes Visual FoxPro
' free tables in their on-disk layout, TABLE.DBF with memo fields in TABLE.FPT.
Imports System.IO
Imports System.Text

Namespace OleDb

    ''' <summary>One field descriptor of a DBF header.</summary>
    Friend Class DbfField
        Public Name As String
        Public Type As Char
        Public Width As Integer
        Public Dec As Integer
        Public Offset As Integer

        ''' <summary>Makes a field, giving the types of fixed size their width.</summary>
        Public Sub New(ByVal name As String, ByVal type As Char, ByVal width As Integer, ByVal dec As Integer)
            Me.Name = name.ToUpperInvariant
            If Me.Name.Length > 10 Then Me.Name = Me.Name.Substring(0, 10)
            Me.Type = Char.ToUpperInvariant(type)
            Select Case Me.Type
                Case "D"c, "T"c, "Y"c, "B"c
                    width = 8
                    If Me.Type = "Y"c Then dec = 4
                    If Me.Type <> "B"c Then dec = 0
                Case "L"c : width = 1 : dec = 0
                Case "I"c, "M"c, "G"c : width = 4 : dec = 0
                Case "N"c, "F"c
                    width = Math.Max(1, Math.Min(20, width))
                    dec = Math.Max(0, Math.Min(Math.Max(0, width - 2), dec))
                Case Else
                    width = Math.Max(1, Math.Min(254, width))
                    dec = 0
            End Select
            Me.Width = width
            Me.Dec = dec
        End Sub

        Public ReadOnly Property IsMemo() As Boolean
            Get
                Return Type = "M"c OrElse Type = "G"c
            End Get
        End Property
    End Class

    ''' <summary>A whole table in memory: fields, rows (.NET values) and the deleted mark of each row.</summary>
    Friend Class DbfTable
        ''' <summary>The date Visual FoxPro's provider gives for an empty date.</summary>
        Public Shared ReadOnly EmptyDate As Date = #12/30/1899#
        ''' <summary>
        ''' Text is always read and written in code page 1252, or ISO-8859-1 where 1252 is not
        ''' available. The CodePage byte is carried over to the written header but never used for
        ''' decoding. The provider instead translates text by the table's code page mark.
        ''' </summary>
        Public Shared ReadOnly Enc As Encoding = GetEncoding()

        Public Fields As New List(Of DbfField)
        Public Rows As New List(Of Object())
        Public Deleted As New List(Of Boolean)
        ''' <summary>Header byte 28 (1 = structural CDX, 2 = memo) and byte 29 (code page mark).</summary>
        Public Flags As Byte
        Public CodePage As Byte = 3

        Private Shared Function GetEncoding() As Encoding
            Try
                Return Encoding.GetEncoding(1252)
            Catch
                Return Encoding.GetEncoding(28591)
            End Try
        End Function

        Public Function FieldIndex(ByVal name As String) As Integer
            For i As Integer = 0 To Fields.Count - 1
                If String.Equals(Fields(i).Name, name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        Public Shared Function MemoPath(ByVal dbfPath As String) As String
            Dim ext As String = Path.GetExtension(dbfPath)
            Dim memoExt As String = If(ext = ext.ToLowerInvariant AndAlso ext <> "", ".fpt", ".FPT")
            Return Path.ChangeExtension(dbfPath, memoExt)
        End Function

        Private Shared Function ReadAll(ByVal fileName As String) As Byte()
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                Dim buf(CInt(fs.Length) - 1) As Byte
                Dim n As Integer = 0
                While n < buf.Length
                    Dim k As Integer = fs.Read(buf, n, buf.Length - n)
                    If k <= 0 Then Exit While
                    n += k
                End While
                Return buf
            End Using
        End Function

        ''' <summary>Reads the header: fields, record count, header length and record length.</summary>
        Public Shared Function ReadHeader(ByVal b() As Byte, ByRef recCount As Integer, ByRef headerLen As Integer, ByRef recLen As Integer) As List(Of DbfField)
            If b.Length < 33 Then Throw New OleDbException("Table is corrupted (header too short).")
            recCount = BitConverter.ToInt32(b, 4)
            headerLen = BitConverter.ToUInt16(b, 8)
            recLen = BitConverter.ToUInt16(b, 10)
            If headerLen < 33 OrElse headerLen > b.Length OrElse recLen < 1 Then Throw New OleDbException("Table is corrupted (bad header).")
            Dim fields As New List(Of DbfField)
            Dim pos As Integer = 32
            Dim offset As Integer = 1
            While pos + 32 <= headerLen AndAlso b(pos) <> &HD
                Dim nameLen As Integer = 0
                While nameLen < 11 AndAlso b(pos + nameLen) <> 0
                    nameLen += 1
                End While
                Dim f As New DbfField(Encoding.ASCII.GetString(b, pos, nameLen), ChrW(b(pos + 11)), b(pos + 16), b(pos + 17))
                f.Width = b(pos + 16)
                f.Dec = b(pos + 17)
                f.Offset = offset
                offset += f.Width
                ' The hidden _NullFlags field is read past; rewritten tables have no null fields.
                If f.Type <> "0"c Then fields.Add(f)
                pos += 32
            End While
            Dim maxCount As Integer = Math.Max(0, (b.Length - headerLen) \ recLen)
            If recCount < 0 OrElse recCount > maxCount Then recCount = maxCount
            Return fields
        End Function

        ''' <summary>Reads only the fields of a table (for the schema).</summary>
        Public Shared Function ReadFields(ByVal fileName As String) As List(Of DbfField)
            Dim b(4095) As Byte
            Dim n As Integer
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                n = fs.Read(b, 0, b.Length)
                Dim hl As Integer = If(n >= 10, BitConverter.ToUInt16(b, 8), 0)
                If hl > b.Length Then
                    ReDim Preserve b(hl - 1)
                    n += fs.Read(b, n, hl - n)
                End If
            End Using
            ReDim Preserve b(Math.Max(0, n - 1))
            Dim rc, hl2, rl As Integer
            Return ReadHeader(b, rc, hl2, rl)
        End Function

        Public Shared Function Read(ByVal fileName As String) As DbfTable
            Dim b() As Byte = ReadAll(fileName)
            Dim t As New DbfTable
            Dim recCount, headerLen, recLen As Integer
            t.Fields = ReadHeader(b, recCount, headerLen, recLen)
            t.Flags = b(28)
            t.CodePage = b(29)
            Dim memo() As Byte = Nothing
            Dim blockSize As Integer = 64
            For Each f As DbfField In t.Fields
                If f.IsMemo AndAlso memo Is Nothing Then
                    Dim mp As String = FindFile(MemoPath(fileName))
                    If mp IsNot Nothing Then
                        memo = ReadAll(mp)
                        If memo.Length >= 8 Then blockSize = (CInt(memo(6)) << 8) Or memo(7)
                        If blockSize <= 0 Then blockSize = 64
                    Else
                        memo = New Byte() {}
                    End If
                End If
            Next
            For r As Integer = 0 To recCount - 1
                Dim p As Integer = headerLen + r * recLen
                Dim row(t.Fields.Count - 1) As Object
                For i As Integer = 0 To t.Fields.Count - 1
                    ' No value comes back as DBNull here. An empty numeric gives 0, an empty date
                    ' gives EmptyDate and an empty memo gives an empty string, and the _NullFlags
                    ' bits are not read. The provider gives DBNull for fields that hold .NULL..
                    row(i) = Decode(t.Fields(i), b, p + t.Fields(i).Offset, memo, blockSize)
                Next
                t.Rows.Add(row)
                t.Deleted.Add(b(p) = AscW("*"c))
            Next
            Return t
        End Function

        ''' <summary>Finds a file whatever the case of its name (the data folder may be on a case-sensitive disk).</summary>
        Public Shared Function FindFile(ByVal fileName As String) As String
            If File.Exists(fileName) Then Return fileName
            Dim dir As String = Path.GetDirectoryName(fileName)
            If dir = "" Then dir = "."
            If Not Directory.Exists(dir) Then Return Nothing
            Dim want As String = Path.GetFileName(fileName)
            For Each f As String In Directory.GetFiles(dir)
                If String.Equals(Path.GetFileName(f), want, StringComparison.OrdinalIgnoreCase) Then Return f
            Next
            Return Nothing
        End Function

        Private Shared Function Decode(ByVal f As DbfField, ByVal b() As Byte, ByVal p As Integer, ByVal memo() As Byte, ByVal blockSize As Integer) As Object
            Select Case f.Type
                Case "C"c
                    Return Enc.GetString(b, p, f.Width).Replace(ChrW(0), " "c)
                Case "N"c, "F"c
                    Dim s As String = Encoding.ASCII.GetString(b, p, f.Width).Trim(" "c, ChrW(0))
                    Dim d As Decimal
                    If s = "" OrElse Not Decimal.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then d = 0D
                    Return d
                Case "D"c
                    Dim s As String = Encoding.ASCII.GetString(b, p, 8)
                    Dim d As Date
                    If Date.TryParseExact(s, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
                    Return EmptyDate
                Case "L"c
                    Dim c As Char = ChrW(b(p))
                    Return c = "T"c OrElse c = "t"c OrElse c = "Y"c OrElse c = "y"c
                Case "I"c
                    Return BitConverter.ToInt32(b, p)
                Case "T"c
                    Dim jd As Integer = BitConverter.ToInt32(b, p)
                    Dim ms As Integer = BitConverter.ToInt32(b, p + 4)
                    If jd <= 0 Then Return EmptyDate
                    Return #1/1/0001#.AddDays(jd - 1721426).AddMilliseconds(ms)
                Case "Y"c
                    Return CDec(BitConverter.ToInt64(b, p)) / 10000D
                Case "B"c
                    Return BitConverter.ToDouble(b, p)
                Case "M"c, "G"c
                    Dim block As Integer
                    If f.Width = 4 Then
                        block = BitConverter.ToInt32(b, p)
                    Else
                        Integer.TryParse(Encoding.ASCII.GetString(b, p, f.Width).Trim, block)
                    End If
                    If block <= 0 OrElse memo Is Nothing Then Return ""
                    Dim mp As Long = CLng(block) * blockSize
                    If mp + 8 > memo.Length Then Return ""
                    Dim len As Integer = (CInt(memo(mp + 4)) << 24) Or (CInt(memo(mp + 5)) << 16) Or (CInt(memo(mp + 6)) << 8) Or memo(mp + 7)
                    len = CInt(Math.Max(0, Math.Min(len, memo.Length - mp - 8)))
                    Return Enc.GetString(memo, CInt(mp + 8), len)
                Case Else
                    Return Enc.GetString(b, p, f.Width)
            End Select
        End Function

        ''' <summary>Writes the whole table, replacing the file (and its memo file).</summary>
        Public Sub Write(ByVal fileName As String)
            Dim hasMemo As Boolean = Fields.Exists(Function(f) f.IsMemo)
            Dim memo As MemoWriter = Nothing
            ' The memo file is built anew from the rows, so blocks that no row points to any more
            ' are dropped. The provider leaves freed blocks in the .FPT until the memo is packed.
            If hasMemo Then memo = New MemoWriter(Nothing)
            Dim recLen As Integer = SetOffsets(Fields)
            Using ms As New MemoryStream
                ' Bit 1 (structural CDX) is kept as read, yet no .CDX index is written or updated
                ' here. The provider keeps a table's structural index up to date with each change
                ' to its rows.
                Dim headerFlags As Byte = CByte((Me.Flags And &HFD) Or If(hasMemo, 2, 0))
                WriteHeader(ms, Fields, Rows.Count, recLen, headerFlags, CodePage)
                For r As Integer = 0 To Rows.Count - 1
                    Dim rec() As Byte = Encode(Fields, Rows(r), recLen, memo)
                    If Deleted(r) Then rec(0) = AscW("*"c)
                    ms.Write(rec, 0, rec.Length)
                Next
                ms.WriteByte(&H1A)
                Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
                    ms.WriteTo(fs)
                End Using
            End Using
            Dim mp As String = FindFile(MemoPath(fileName))
            If hasMemo Then
                memo.Save(If(mp, MemoPath(fileName)))
            ElseIf mp IsNot Nothing Then
                File.Delete(mp)
            End If
        End Sub

        ''' <summary>Adds records at the end of an existing table file and updates its record count.</summary>
        Public Shared Sub Append(ByVal fileName As String, ByVal fields As List(Of DbfField), ByVal rows As List(Of Object()))
            If rows.Count = 0 Then Return
            Dim memo As MemoWriter = Nothing
            Dim mp As String = MemoPath(fileName)
            If fields.Exists(Function(f) f.IsMemo) Then memo = New MemoWriter(FindFile(mp))
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
                Dim h(31) As Byte
                fs.Read(h, 0, 32)
                Dim count As Integer = BitConverter.ToInt32(h, 4)
                Dim headerLen As Integer = BitConverter.ToUInt16(h, 8)
                Dim recLen As Integer = BitConverter.ToUInt16(h, 10)
                count = Math.Max(0, Math.Min(count, CInt((fs.Length - headerLen) \ recLen)))
                fs.Seek(headerLen + CLng(count) * recLen, SeekOrigin.Begin)
                For Each row As Object() In rows
                    Dim rec() As Byte = Encode(fields, row, recLen, memo)
                    fs.Write(rec, 0, rec.Length)
                Next
                fs.WriteByte(&H1A)
                fs.SetLength(fs.Position)
                fs.Seek(1, SeekOrigin.Begin)
                fs.Write(DateBytes(), 0, 3)
                fs.Write(BitConverter.GetBytes(count + rows.Count), 0, 4)
            End Using
            If memo IsNot Nothing Then memo.Save(If(FindFile(mp), mp))
        End Sub

        Private Shared Function DateBytes() As Byte()
            Dim d As Date = Date.Today
            Return New Byte() {CByte(d.Year - 1900 And &HFF), CByte(d.Month), CByte(d.Day)}
        End Function

        Private Shared Function SetOffsets(ByVal fields As List(Of DbfField)) As Integer
            Dim offset As Integer = 1
            For Each f As DbfField In fields
                f.Offset = offset
                offset += f.Width
            Next
            Return offset
        End Function

        ''' <summary>Visual FoxPro header: type 0x30, date, count at 4, header length at 8, record
        ''' length at 10, flags at 28, code page at 29, 32-byte field descriptors, 0x0D, 263-byte backlink.</summary>
        Private Shared Sub WriteHeader(ByVal s As Stream, ByVal fields As List(Of DbfField), ByVal count As Integer, ByVal recLen As Integer, ByVal flags As Byte, ByVal codePage As Byte)
            ' The 263-byte backlink is written as zeros, so a rewritten table no longer names a
            ' database container. The provider writes changed rows in place and leaves the
            ' backlink as it was.
            Dim headerLen As Integer = 32 + 32 * fields.Count + 1 + 263
            Dim h(headerLen - 1) As Byte
            h(0) = &H30
            Array.Copy(DateBytes(), 0, h, 1, 3)
            Array.Copy(BitConverter.GetBytes(count), 0, h, 4, 4)
            Array.Copy(BitConverter.GetBytes(CShort(headerLen)), 0, h, 8, 2)
            Array.Copy(BitConverter.GetBytes(CShort(recLen)), 0, h, 10, 2)
            h(28) = flags
            h(29) = codePage
            Dim pos As Integer = 32
            For Each f As DbfField In fields
                Dim nb() As Byte = Encoding.ASCII.GetBytes(f.Name)
                Array.Copy(nb, 0, h, pos, Math.Min(10, nb.Length))
                h(pos + 11) = CByte(AscW(f.Type))
                Array.Copy(BitConverter.GetBytes(f.Offset), 0, h, pos + 12, 4)
                h(pos + 16) = CByte(f.Width)
                h(pos + 17) = CByte(f.Dec)
                If f.Type = "M"c OrElse f.Type = "G"c Then h(pos + 18) = 4
                pos += 32
            Next
            h(pos) = &HD
            s.Write(h, 0, h.Length)
        End Sub

        Private Shared Function Encode(ByVal fields As List(Of DbfField), ByVal row() As Object, ByVal recLen As Integer, ByVal memo As MemoWriter) As Byte()
            Dim rec(recLen - 1) As Byte
            rec(0) = AscW(" "c)
            For i As Integer = 0 To fields.Count - 1
                Dim f As DbfField = fields(i)
                Dim v As Object = row(i)
                If v Is DBNull.Value Then v = Nothing
                Dim bytes() As Byte
                Select Case f.Type
                    Case "N"c, "F"c
                        Dim d As Decimal = If(v Is Nothing, 0D, ToDecimal(v))
                        Dim s As String = FormatNumber(d, f.Width, f.Dec)
                        bytes = Encoding.ASCII.GetBytes(s)
                    Case "D"c
                        Dim d As Date = If(v Is Nothing, EmptyDate, ToDate(v))
                        bytes = Encoding.ASCII.GetBytes(If(d = EmptyDate, Space(8), d.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)))
                    Case "L"c
                        bytes = Encoding.ASCII.GetBytes(If(v IsNot Nothing AndAlso ToBool(v), "T", "F"))
                    Case "I"c
                        bytes = BitConverter.GetBytes(If(v Is Nothing, 0, CInt(ToDecimal(v))))
                    Case "T"c
                        Dim d As Date = If(v Is Nothing, EmptyDate, ToDate(v))
                        If d = EmptyDate Then
                            bytes = New Byte(7) {}
                        Else
                            bytes = New Byte(7) {}
                            Array.Copy(BitConverter.GetBytes(CInt(d.Date.Subtract(#1/1/0001#).TotalDays) + 1721426), 0, bytes, 0, 4)
                            Array.Copy(BitConverter.GetBytes(CInt(d.TimeOfDay.TotalMilliseconds)), 0, bytes, 4, 4)
                        End If
                    Case "Y"c
                        bytes = BitConverter.GetBytes(CLng(If(v Is Nothing, 0D, ToDecimal(v)) * 10000D))
                    Case "B"c
                        bytes = BitConverter.GetBytes(If(v Is Nothing, 0.0, CDbl(ToDecimal(v))))
                    Case "M"c, "G"c
                        Dim s As String = If(v Is Nothing, "", CStr(v))
                        bytes = BitConverter.GetBytes(If(s = "" OrElse memo Is Nothing, 0, memo.Add(Enc.GetBytes(s))))
                    Case Else
                        Dim s As String = If(v Is Nothing, "", CStr(v))
                        If s.Length > f.Width Then s = s.Substring(0, f.Width)
                        bytes = Enc.GetBytes(s.PadRight(f.Width))
                End Select
                Array.Copy(bytes, 0, rec, f.Offset, Math.Min(bytes.Length, f.Width))
            Next
            Return rec
        End Function

        ''' <summary>Right-aligned number of the field's width; asterisks when it does not fit.</summary>
        Public Shared Function FormatNumber(ByVal d As Decimal, ByVal width As Integer, ByVal dec As Integer) As String
            For k As Integer = dec To 0 Step -1
                Dim s As String = Math.Round(d, k, MidpointRounding.AwayFromZero).ToString("F" & k.ToString, Globalization.CultureInfo.InvariantCulture)
                If s.Length <= width Then Return s.PadLeft(width)
            Next
            Return New String("*"c, width)
        End Function

        Public Shared Function ToDecimal(ByVal v As Object) As Decimal
            If TypeOf v Is Boolean Then Return If(CBool(v), 1D, 0D)
            If TypeOf v Is String Then
                Dim d As Decimal
                Decimal.TryParse(CStr(v).Trim, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d)
                Return d
            End If
            Try
                Return Convert.ToDecimal(v, Globalization.CultureInfo.InvariantCulture)
            Catch
                Return 0D
            End Try
        End Function

        Public Shared Function ToBool(ByVal v As Object) As Boolean
            If TypeOf v Is Boolean Then Return CBool(v)
            If TypeOf v Is String Then
                Dim s As String = CStr(v).Trim.ToUpperInvariant
                Return s = "T" OrElse s = "TRUE" OrElse s = "Y" OrElse s = "1" OrElse s = ".T."
            End If
            Return ToDecimal(v) <> 0D
        End Function

        ''' <summary>Dates travel through SQLite as 'yyyy-mm-dd' (or 'yyyy-mm-dd hh:mm:ss') text.</summary>
        Public Shared Function ToDate(ByVal v As Object) As Date
            If TypeOf v Is Date Then Return CDate(v)
            Dim s As String = CStr(v).Trim
            Dim d As Date
            If Date.TryParseExact(s, New String() {"yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
            Return EmptyDate
        End Function

        ''' <summary>Collects memo blocks (64 bytes each) and writes the .FPT file.</summary>
        Private Class MemoWriter
            Private ReadOnly Data As MemoryStream
            Private Const BlockSize As Integer = 64

            Public Sub New(ByVal existing As String)
                Data = New MemoryStream
                If existing IsNot Nothing AndAlso File.Exists(existing) Then
                    Dim b() As Byte = ReadAll(existing)
                    Dim bs As Integer = If(b.Length >= 8, (CInt(b(6)) << 8) Or b(7), 0)
                    If bs = BlockSize AndAlso b.Length >= 512 Then
                        Dim nextFree As Integer = (CInt(b(0)) << 24) Or (CInt(b(1)) << 16) Or (CInt(b(2)) << 8) Or b(3)
                        Data.Write(b, 0, CInt(Math.Min(b.Length, CLng(nextFree) * BlockSize)))
                    End If
                End If
                If Data.Length < 512 Then Data.SetLength(512)
                Data.Position = Data.Length
            End Sub

            Public Function Add(ByVal text() As Byte) As Integer
                Dim block As Integer = CInt((Data.Length + BlockSize - 1) \ BlockSize)
                Data.SetLength(CLng(block) * BlockSize)
                Data.Position = Data.Length
                Data.Write(New Byte() {0, 0, 0, 1}, 0, 4)
                Data.Write(New Byte() {CByte(text.Length >> 24 And &HFF), CByte(text.Length >> 16 And &HFF), CByte(text.Length >> 8 And &HFF), CByte(text.Length And &HFF)}, 0, 4)
                Data.Write(text, 0, text.Length)
                Return block
            End Function

            Public Sub Save(ByVal fileName As String)
                Dim nextFree As Integer = CInt((Data.Length + BlockSize - 1) \ BlockSize)
                Data.SetLength(CLng(nextFree) * BlockSize)
                Data.Position = 0
                Data.Write(New Byte() {CByte(nextFree >> 24 And &HFF), CByte(nextFree >> 16 And &HFF), CByte(nextFree >> 8 And &HFF), CByte(nextFree And &HFF), 0, 0, 0, BlockSize}, 0, 8)
                Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
                    Data.WriteTo(fs)
                End Using
            End Sub
        End Class
    End Class

End Namespace
