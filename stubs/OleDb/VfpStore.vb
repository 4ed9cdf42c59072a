' Stand-in for the Visual FoxPro OLE DB provider (VFPOLEDB.1): this file is the data folder's engine.
' The tables a statement names are loaded from their DBF files into an in-memory SQLite database (again
' whenever a file changed on disk), the translated statement runs there, and changed tables are written
' back to their DBF files. CREATE TABLE/DBF, ALTER TABLE, PACK and ZAP work on the files directly.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace OleDb

    ''' <summary>What a statement gives back: rows for a query, a count for the others.</summary>
    Friend Class VfpResult
        Public Names As New List(Of String)
        Public Types As New List(Of Type)
        Public Rows As New List(Of Object())
        Public RecordsAffected As Integer = -1
    End Class

    Friend Class VfpStore
        Private Shared ReadOnly Stores As New Dictionary(Of String, VfpStore)
        Public ReadOnly Folder As String
        Private ReadOnly Db As SqliteConnection
        Private ReadOnly Loaded As New Dictionary(Of String, LoadedTable)(StringComparer.OrdinalIgnoreCase)

        Private Class LoadedTable
            Public FileName As String
            Public Fields As List(Of DbfField)
            Public Length As Long
            Public Stamp As Date
            Public RecCount As Integer
        End Class

        ''' <summary>One engine per data folder, shared by the connections on it.</summary>
        Public Shared Function ForFolder(ByVal folder As String) As VfpStore
            Dim key As String = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar)
            SyncLock Stores
                Dim s As VfpStore = Nothing
                If Not Stores.TryGetValue(key, s) Then
                    s = New VfpStore(key)
                    Stores.Add(key, s)
                End If
                Return s
            End SyncLock
        End Function

        ''' <summary>Forgets every loaded table (OleDbConnection.ReleaseObjectPool, which the program calls
        ''' before it copies, renames or patches table files); they are read again when next used.</summary>
        Public Shared Sub ReleaseAll()
            SyncLock Stores
                For Each s As VfpStore In Stores.Values
                    SyncLock s
                        For Each name As String In New List(Of String)(s.Loaded.Keys)
                            s.Drop(name)
                        Next
                    End SyncLock
                Next
            End SyncLock
        End Sub

        Private Sub New(ByVal folder As String)
            Me.Folder = folder
            VfpFunctions.RegisterAll()
            Db = New SqliteConnection("Data Source=:memory:")
            Db.Open()
            Exec("PRAGMA case_sensitive_like = 1")
            Exec("PRAGMA automatic_index = 0") ' SQLite 3.40: an automatic index loses the RTRIM (blank-padded) matches of a LEFT JOIN ... ON col='x'
        End Sub

        Private Sub Exec(ByVal sql As String)
            Using c As New SqliteCommand(sql, Db)
                c.ExecuteNonQuery()
            End Using
        End Sub

        Private Shared Function Q(ByVal name As String) As String
            Return """" & name.Replace("""", """""") & """"
        End Function

        Private Function TableFile(ByVal name As String) As String
            Return DbfTable.FindFile(Path.Combine(Folder, name.ToUpperInvariant & ".DBF"))
        End Function

        Private Function NewTableFile(ByVal name As String) As String
            Return If(TableFile(name), Path.Combine(Folder, name.ToUpperInvariant & ".DBF"))
        End Function

        Private Shared Function NoFile(ByVal name As String) As OleDbException
            Return New OleDbException("File '" & name.ToLowerInvariant & ".dbf' does not exist.")
        End Function

        ''' <summary>The DBF files of the folder, by upper-case table name.</summary>
        Private Function ListTables() As Dictionary(Of String, String)
            Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each f As String In Directory.GetFiles(Folder)
                If String.Equals(Path.GetExtension(f), ".DBF", StringComparison.OrdinalIgnoreCase) Then d(Path.GetFileNameWithoutExtension(f).ToUpperInvariant) = f
            Next
            Return d
        End Function

        Public Function Execute(ByVal sql As String, ByVal parms As IList(Of OleDbParameter)) As VfpResult
            SyncLock Me
                Try
                    Return Run(sql, parms)
                Catch ex As OleDbException
                    Throw
                Catch ex As SqliteException
                    Throw New OleDbException(SqlMessage(ex.Message), ex)
                Catch ex As IOException
                    Throw New OleDbException("File access is denied. " & ex.Message, ex)
                End Try
            End SyncLock
        End Function

        ''' <summary>SQLite's words in the provider's own.</summary>
        Private Shared Function SqlMessage(ByVal msg As String) As String
            Dim m As Match = Regex.Match(msg, "no such table: (?:main\.)?(\w+)", RegexOptions.IgnoreCase)
            If m.Success Then Return "File '" & m.Groups(1).Value.ToLowerInvariant & ".dbf' does not exist."
            m = Regex.Match(msg, "no such column: ([\w.]+)", RegexOptions.IgnoreCase)
            If m.Success Then Return "SQL: Column '" & m.Groups(1).Value.ToUpperInvariant & "' is not found."
            m = Regex.Match(msg, "no such function: (\w+)", RegexOptions.IgnoreCase)
            If m.Success Then Return "Function name is missing " & m.Groups(1).Value.ToUpperInvariant & "."
            Return "SQL: " & msg.Replace(Environment.NewLine, " ")
        End Function

        Private Function Run(ByVal sql As String, ByVal parms As IList(Of OleDbParameter)) As VfpResult
            If Not Directory.Exists(Folder) Then Throw New OleDbException("Invalid path or file name.")
            ' EXECSCRIPT is only scanned for a USE of one table followed somewhere by ZAP, and
            ' then only that table is emptied. The rest of the script is never run here, whereas
            ' Visual FoxPro's EXECSCRIPT runs the whole script.
            Dim zap As Match = Regex.Match(sql, "^\s*EXECSCRIPT\s*\(.*\bUSE\s+(\w+)\b.*\bZAP\b", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If zap.Success Then
                Rewrite(zap.Groups(1).Value, Sub(t)
                                                 t.Rows.Clear()
                                                 t.Deleted.Clear()
                                             End Sub)
                Return New VfpResult With {.RecordsAffected = 0}
            End If
            Dim toks As List(Of Tok) = VfpSql.Tokenize(sql)
            If toks.Count = 0 Then Throw New OleDbException("Command contains unrecognized phrase/keyword.")
            Select Case toks(0).Text.ToUpperInvariant
                Case "CREATE" : CreateTable(toks)
                Case "ALTER" : AlterTable(toks)
                Case "PACK"
                    Dim name As String = toks(toks.Count - 1).Text
                    Rewrite(name, Sub(t)
                                      For r As Integer = t.Rows.Count - 1 To 0 Step -1
                                          If t.Deleted(r) Then
                                              t.Rows.RemoveAt(r)
                                              t.Deleted.RemoveAt(r)
                                          End If
                                      Next
                                  End Sub)
                Case "SELECT", "INSERT", "UPDATE", "DELETE"
                    Return RunSql(toks, parms)
                ' Only CREATE, ALTER, PACK, SELECT, INSERT, UPDATE and DELETE are carried out
                ' here. Any other command throws, DROP TABLE among them, whereas Visual FoxPro's
                ' provider also runs DROP TABLE and its other commands.
                Case Else
                    Throw New OleDbException("Command contains unrecognized phrase/keyword.")
            End Select
            Return New VfpResult With {.RecordsAffected = 0}
        End Function

#Region " Tables in SQLite "

        Private Shared Function DeclType(ByVal f As DbfField) As String
            Select Case f.Type
                Case "C"c : Return "XTEXTC(" & f.Width & ") COLLATE RTRIM DEFAULT ''"
                Case "M"c, "G"c : Return "XTEXTM DEFAULT ''"
                Case "N"c : Return "XNUMN(" & f.Width & "," & f.Dec & ") DEFAULT 0"
                Case "F"c : Return "XFLOAF(" & f.Width & "," & f.Dec & ") DEFAULT 0"
                Case "B"c : Return "XDOUBB(8," & f.Dec & ") DEFAULT 0"
                Case "Y"c : Return "XNUMY DEFAULT 0"
                Case "I"c : Return "XINTI DEFAULT 0"
                Case "L"c : Return "XNUML DEFAULT 0"
                Case "D"c : Return "XNUMD DEFAULT '1899-12-30'"
                Case "T"c : Return "XNUMT DEFAULT '1899-12-30'"
                Case Else : Return "XTEXT" & f.Type & "(" & f.Width & ") DEFAULT ''"
            End Select
        End Function

        ''' <summary>The field a SQLite declared type stands for (Nothing for an expression column).</summary>
        Private Shared Function FieldOf(ByVal decl As String) As DbfField
            Dim m As Match = Regex.Match(If(decl, ""), "^X(?:TEXT|NUM|FLOA|DOUB|INT)(\w)(?:\((\d+)(?:,(\d+))?\))?", RegexOptions.IgnoreCase)
            If Not m.Success Then Return Nothing
            Return New DbfField("X", m.Groups(1).Value(0), If(m.Groups(2).Success, CInt(m.Groups(2).Value), 10), If(m.Groups(3).Success, CInt(m.Groups(3).Value), 0))
        End Function

        ''' <summary>A DBF value as SQLite keeps it.</summary>
        Private Shared Function ToSqlite(ByVal v As Object, ByVal f As DbfField) As Object
            If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
            Select Case f.Type
                Case "N"c, "F"c, "Y"c : Return VfpFunctions.Out(CDec(v))
                Case "B"c : Return CDbl(v)
                Case "I"c : Return CLng(v)
                Case "L"c : Return If(CBool(v), 1L, 0L)
                Case "D"c : Return CDate(v).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                Case "T"c : Return DateTimeText(CDate(v))
                Case Else : Return v
            End Select
        End Function

        Private Shared Function DateTimeText(ByVal d As Date) As String
            If d.TimeOfDay.Ticks = 0 Then Return d.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
            Return d.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>A SQLite value as the field's .NET type (what the provider returns, and what is written).</summary>
        Private Shared Function FromSqlite(ByVal v As Object, ByVal f As DbfField) As Object
            If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
            Select Case f.Type
                Case "C"c
                    Dim s As String = VfpFunctions.Text(v)
                    Return If(s.Length >= f.Width, s.Substring(0, f.Width), s.PadRight(f.Width))
                Case "N"c, "F"c, "Y"c : Return Math.Round(DbfTable.ToDecimal(v), f.Dec, MidpointRounding.AwayFromZero) + New Decimal(0, 0, 0, False, CByte(f.Dec)) ' with the field's decimals (35.10)
                Case "B"c : Return CDbl(DbfTable.ToDecimal(v))
                Case "I"c : Return CInt(DbfTable.ToDecimal(v))
                Case "L"c : Return DbfTable.ToBool(v)
                Case "D"c : Return DbfTable.ToDate(v).Date
                Case "T"c : Return DbfTable.ToDate(v)
                Case Else : Return VfpFunctions.Text(v)
            End Select
        End Function

        Private Shared Function NetType(ByVal f As DbfField) As Type
            Select Case f.Type
                Case "N"c, "F"c, "Y"c : Return GetType(Decimal)
                Case "B"c : Return GetType(Double)
                Case "I"c : Return GetType(Integer)
                Case "L"c : Return GetType(Boolean)
                Case "D"c, "T"c : Return GetType(Date)
                Case Else : Return GetType(String)
            End Select
        End Function

        Private Sub Drop(ByVal name As String)
            Exec("DROP TABLE IF EXISTS " & Q(name))
            Exec("DROP TABLE IF EXISTS " & Q(name & "__DEL"))
            Loaded.Remove(name)
        End Sub

        ''' <summary>Loads a table into SQLite unless the loaded copy is still that of the file on disk.
        ''' Live records keep their record number as rowid; deleted ones wait in TABLE__DEL.</summary>
        Private Function EnsureLoaded(ByVal name As String, ByVal fileName As String) As LoadedTable
            Dim fi As New FileInfo(fileName)
            Dim lt As LoadedTable = Nothing
            If Loaded.TryGetValue(name, lt) AndAlso lt.FileName = fileName AndAlso lt.Length = fi.Length AndAlso lt.Stamp = fi.LastWriteTimeUtc Then Return lt
            Drop(name)
            Dim t As DbfTable = DbfTable.Read(fileName)
            Dim cols As New List(Of String)
            Dim oldCols As New List(Of String)
            For Each f As DbfField In t.Fields
                cols.Add(Q(f.Name) & " " & DeclType(f))
                oldCols.Add("old." & Q(f.Name))
            Next
            If cols.Count = 0 Then Throw New OleDbException("Table '" & name & "' has no fields.")
            Exec("CREATE TABLE " & Q(name) & " (" & String.Join(", ", cols) & ")")
            Exec("CREATE TABLE " & Q(name & "__DEL") & " (""_RN"" INTEGER, " & String.Join(", ", cols) & ")")
            Exec("CREATE TRIGGER " & Q(name & "__TRG") & " AFTER DELETE ON " & Q(name) & " BEGIN INSERT INTO " & Q(name & "__DEL") &
                 " VALUES (old.rowid, " & String.Join(", ", oldCols) & "); END")
            Using tr As SqliteTransaction = Db.BeginTransaction
                Dim marks As New List(Of String)
                For k As Integer = 0 To t.Fields.Count
                    marks.Add("@v" & k)
                Next
                Dim live As New SqliteCommand("INSERT INTO " & Q(name) & " (rowid, " & String.Join(", ", t.Fields.ConvertAll(Function(f) Q(f.Name))) & ") VALUES (" & String.Join(", ", marks) & ")", Db, tr)
                Dim dead As New SqliteCommand("INSERT INTO " & Q(name & "__DEL") & " VALUES (" & String.Join(", ", marks) & ")", Db, tr)
                For Each c As SqliteCommand In New SqliteCommand() {live, dead}
                    For k As Integer = 0 To t.Fields.Count
                        c.Parameters.Add(New SqliteParameter("@v" & k))
                    Next
                Next
                For r As Integer = 0 To t.Rows.Count - 1
                    Dim c As SqliteCommand = If(t.Deleted(r), dead, live)
                    c.Parameters(0).Value = CLng(r + 1)
                    For k As Integer = 0 To t.Fields.Count - 1
                        ' Mono.Data.Sqlite keeps the type a parameter's first value gave it: each value gets its own (150.25 after 100 was stored as 150).
                        c.Parameters(k + 1).ResetDbType()
                        c.Parameters(k + 1).Value = ToSqlite(t.Rows(r)(k), t.Fields(k))
                    Next
                    c.ExecuteNonQuery()
                Next
                live.Dispose()
                dead.Dispose()
                tr.Commit()
            End Using
            fi.Refresh()
            lt = New LoadedTable With {.FileName = fileName, .Fields = t.Fields, .Length = fi.Length, .Stamp = fi.LastWriteTimeUtc, .RecCount = t.Rows.Count}
            Loaded(name) = lt
            Return lt
        End Function

        Private Sub Restamp(ByVal lt As LoadedTable)
            Dim fi As New FileInfo(lt.FileName)
            lt.Length = fi.Length
            lt.Stamp = fi.LastWriteTimeUtc
        End Sub

        Private Function ColumnList(ByVal lt As LoadedTable) As String
            Return String.Join(", ", lt.Fields.ConvertAll(Function(f) Q(f.Name)))
        End Function

        ''' <summary>Writes the whole table (live and deleted records in record order) back to its file.</summary>
        Private Sub WriteBack(ByVal name As String)
            Dim lt As LoadedTable = Loaded(name)
            Dim t As New DbfTable With {.Fields = lt.Fields}
            Dim h(31) As Byte
            Using fs As New FileStream(lt.FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                fs.Read(h, 0, 32)
            End Using
            t.Flags = h(28)
            t.CodePage = h(29)
            Dim inOrder As Boolean = True
            Using c As New SqliteCommand("SELECT rowid, 0, " & ColumnList(lt) & " FROM " & Q(name) & " UNION ALL SELECT ""_RN"", 1, " & ColumnList(lt) & " FROM " & Q(name & "__DEL") & " ORDER BY 1, 2 DESC", Db)
                Using r As SqliteDataReader = c.ExecuteReader
                    While r.Read
                        If CLng(r.GetValue(0)) <> t.Rows.Count + 1 Then inOrder = False
                        Dim row(lt.Fields.Count - 1) As Object
                        For k As Integer = 0 To lt.Fields.Count - 1
                            row(k) = FromSqlite(r.GetValue(k + 2), lt.Fields(k))
                        Next
                        t.Rows.Add(row)
                        t.Deleted.Add(CLng(r.GetValue(1)) = 1)
                    End While
                End Using
            End Using
            t.Write(lt.FileName)
            lt.RecCount = t.Rows.Count
            Restamp(lt)
            ' Record numbers are the rowids only while they run 1, 2, 3 ...; otherwise load again.
            If Not inOrder Then Drop(name)
        End Sub

        ''' <summary>After an INSERT only the new records are added to the end of the file.</summary>
        Private Sub AppendNew(ByVal name As String, ByVal maxBefore As Long)
            Dim lt As LoadedTable = Loaded(name)
            Dim rows As New List(Of Object())
            Dim inOrder As Boolean = True
            Using c As New SqliteCommand("SELECT rowid, " & ColumnList(lt) & " FROM " & Q(name) & " WHERE rowid > " & maxBefore & " ORDER BY rowid", Db)
                Using r As SqliteDataReader = c.ExecuteReader
                    While r.Read
                        If CLng(r.GetValue(0)) <> lt.RecCount + rows.Count + 1 Then inOrder = False
                        Dim row(lt.Fields.Count - 1) As Object
                        For k As Integer = 0 To lt.Fields.Count - 1
                            row(k) = FromSqlite(r.GetValue(k + 1), lt.Fields(k))
                        Next
                        rows.Add(row)
                    End While
                End Using
            End Using
            DbfTable.Append(lt.FileName, lt.Fields, rows)
            lt.RecCount += rows.Count
            Restamp(lt)
            If Not inOrder Then Drop(name)
        End Sub

        Private Function Scalar(ByVal sql As String) As Object
            Using c As New SqliteCommand(sql, Db)
                Return c.ExecuteScalar
            End Using
        End Function

#End Region

#Region " SELECT, INSERT, UPDATE, DELETE "

        Private Function RunSql(ByVal toks As List(Of Tok), ByVal parms As IList(Of OleDbParameter)) As VfpResult
            Dim files As Dictionary(Of String, String) = ListTables()
            Dim colTypes As New Dictionary(Of String, Dictionary(Of String, Char))(StringComparer.OrdinalIgnoreCase)
            Dim all As New Dictionary(Of String, Char)(StringComparer.OrdinalIgnoreCase)
            colTypes("") = all
            For Each gone As String In New List(Of String)(Loaded.Keys)
                If Not files.ContainsKey(gone) Then Drop(gone)
            Next
            For i As Integer = 0 To toks.Count - 1
                Dim t As Tok = toks(i)
                If t.Kind <> TokKind.Word OrElse Not files.ContainsKey(t.Text) Then Continue For
                If i > 0 AndAlso toks(i - 1).IsOp(".") Then Continue For
                Dim name As String = t.Text.ToUpperInvariant
                If colTypes.ContainsKey(name) Then Continue For
                Dim lt As LoadedTable = EnsureLoaded(name, files(name))
                Dim cols As New Dictionary(Of String, Char)(StringComparer.OrdinalIgnoreCase)
                For Each f As DbfField In lt.Fields
                    cols(f.Name) = f.Type
                    If Not all.ContainsKey(f.Name) Then all(f.Name) = f.Type
                Next
                colTypes(name) = cols
            Next

            Dim kind As String = toks(0).Text.ToUpperInvariant
            Dim target As String = Nothing
            If kind <> "SELECT" Then
                Dim at As Integer = 1
                If kind = "INSERT" OrElse kind = "DELETE" Then
                    While at < toks.Count AndAlso Not toks(at).IsWord("INTO", "FROM")
                        at += 1
                    End While
                    at += 1
                End If
                If at >= toks.Count Then Throw New OleDbException("Command contains unrecognized phrase/keyword.")
                target = toks(at).Text.ToUpperInvariant
                If Not Loaded.ContainsKey(target) Then Throw NoFile(target)
            End If

            Dim paramCount As Integer
            Dim text As String = VfpSql.Translate(toks, colTypes, paramCount)
            Using cmd As New SqliteCommand(text, Db)
                For k As Integer = 0 To paramCount - 1
                    If parms Is Nothing OrElse k >= parms.Count Then Throw New OleDbException("SQL: Missing operand (parameter " & (k + 1) & " has no value).")
                    cmd.Parameters.Add(New SqliteParameter("@p" & k, ParamValue(parms(k))))
                Next
                If kind = "SELECT" Then Return ReadResult(cmd)
                Dim maxBefore As Long = 0
                If kind = "INSERT" Then maxBefore = CLng(Scalar("SELECT ifnull(max(rowid), 0) FROM " & Q(target)))
                Dim n As Integer = cmd.ExecuteNonQuery()
                If n > 0 Then
                    If kind = "INSERT" Then AppendNew(target, maxBefore) Else WriteBack(target)
                End If
                Return New VfpResult With {.RecordsAffected = n}
            End Using
        End Function

        ''' <summary>OleDb parameters as SQLite values: dates as text, logicals as 1/0.</summary>
        Private Shared Function ParamValue(ByVal p As OleDbParameter) As Object
            Dim v As Object = p.Value
            If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
            Select Case p.OleDbType
                Case OleDbType.Boolean : Return If(DbfTable.ToBool(v), 1L, 0L)
                Case OleDbType.Date, OleDbType.DBDate, OleDbType.DBTimeStamp
                    If TypeOf v Is String Then
                        Dim d As Date
                        If Date.TryParse(CStr(v), d) Then v = d
                    End If
            End Select
            If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
            If TypeOf v Is Date Then Return DateTimeText(CDate(v))
            If TypeOf v Is Decimal Then Return VfpFunctions.Out(CDec(v))
            If TypeOf v Is Single OrElse TypeOf v Is Double Then Return CDbl(v)
            If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Long OrElse TypeOf v Is Byte Then Return CLng(v)
            If TypeOf v Is String AndAlso (p.OleDbType = OleDbType.Numeric OrElse p.OleDbType = OleDbType.Integer) AndAlso CStr(v).Trim <> "" Then Return VfpFunctions.Out(DbfTable.ToDecimal(v))
            If TypeOf v Is Char Then Return CStr(v)
            Return If(TypeOf v Is String, v, v.ToString)
        End Function

        ''' <summary>Reads a query's rows. Table columns get their field's type; expression columns the type
        ''' of their values ('yyyy-mm-dd' text is a date). Names follow Visual FoxPro: CNT, SUM_X, EXP_n;
        ''' a repeated name keeps its plain form first (the program reads ID after PATIENT1.*, PATIENT2.*), then X_B, X_C.</summary>
        Private Shared Function ReadResult(ByVal cmd As SqliteCommand) As VfpResult
            Dim res As New VfpResult
            Using r As SqliteDataReader = cmd.ExecuteReader
                Dim n As Integer = r.FieldCount
                Dim fields(n - 1) As DbfField
                For i As Integer = 0 To n - 1
                    fields(i) = FieldOf(r.GetDataTypeName(i))
                    res.Names.Add(r.GetName(i))
                Next
                While r.Read
                    Dim row(n - 1) As Object
                    For i As Integer = 0 To n - 1
                        Dim v As Object = r.GetValue(i)
                        If fields(i) IsNot Nothing Then
                            row(i) = FromSqlite(v, fields(i))
                        ElseIf TypeOf v Is Double Then
                            row(i) = CDec(CDbl(v))
                        Else
                            row(i) = v
                        End If
                    Next
                    res.Rows.Add(row)
                End While
                For i As Integer = 0 To n - 1
                    res.Types.Add(If(fields(i) IsNot Nothing, NetType(fields(i)), ColumnType(res.Rows, i)))
                Next
            End Using
            NameColumns(res.Names)
            Return res
        End Function

        Private Shared ReadOnly DatePattern As New Regex("^\d{4}-\d{2}-\d{2}( \d{2}:\d{2}:\d{2})?$")

        ''' <summary>The type of an expression column from its values, converting them to it.</summary>
        Private Shared Function ColumnType(ByVal rows As List(Of Object()), ByVal i As Integer) As Type
            Dim hasDec, hasLong, hasStr, allDates As Boolean
            allDates = True
            Dim big As Boolean = False
            For Each row As Object() In rows
                Dim v As Object = row(i)
                If TypeOf v Is Decimal Then hasDec = True
                If TypeOf v Is Long Then
                    hasLong = True
                    If CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue Then big = True
                End If
                If TypeOf v Is String Then
                    hasStr = True
                    If Not DatePattern.IsMatch(CStr(v)) Then allDates = False
                End If
            Next
            Dim t As Type
            If hasStr AndAlso allDates AndAlso Not hasDec AndAlso Not hasLong Then
                t = GetType(Date)
            ElseIf hasStr Then
                t = GetType(String)
            ElseIf hasDec Then
                t = GetType(Decimal)
            ElseIf hasLong Then
                t = If(big, GetType(Long), GetType(Integer))
            Else
                Return GetType(String)
            End If
            For Each row As Object() In rows
                Dim v As Object = row(i)
                If v Is DBNull.Value OrElse v Is Nothing Then Continue For
                If t Is GetType(Date) Then
                    row(i) = DbfTable.ToDate(v)
                ElseIf t Is GetType(String) Then
                    row(i) = VfpFunctions.Text(v)
                ElseIf t Is GetType(Decimal) Then
                    row(i) = DbfTable.ToDecimal(v)
                ElseIf t Is GetType(Integer) Then
                    row(i) = CInt(v)
                End If
            Next
            Return t
        End Function

        Private Shared Sub NameColumns(ByVal names As List(Of String))
            Dim exp As Integer = 0
            For i As Integer = 0 To names.Count - 1
                Dim s As String = names(i).Trim
                Dim m As Match = Regex.Match(s, "^(COUNT|CNT)\s*\(\s*\*\s*\)$", RegexOptions.IgnoreCase)
                If m.Success Then
                    s = "CNT"
                Else
                    m = Regex.Match(s, "^(SUM|MAX|MIN|AVG|COUNT)\s*\(\s*(?:\w+\.)?(\w+)\s*\)$", RegexOptions.IgnoreCase)
                    If m.Success Then
                        s = m.Groups(1).Value & "_" & m.Groups(2).Value
                    ElseIf Not Regex.IsMatch(s, "^\w+$") Then
                        exp += 1
                        s = "EXP_" & exp
                    End If
                End If
                names(i) = s.ToUpperInvariant
            Next
            Dim seen As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            For Each s As String In names
                seen(s) = If(seen.ContainsKey(s), seen(s) + 1, 1)
            Next
            Dim used As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            For i As Integer = 0 To names.Count - 1
                Dim s As String = names(i)
                If seen(s) > 1 Then
                    Dim k As Integer = If(used.ContainsKey(s), used(s), 0)
                    used(s) = k + 1
                    If k > 0 Then names(i) = If(s.Length > 8, s.Substring(0, 8), s) & "_" & ChrW(AscW("A"c) + Math.Min(k, 25))
                End If
            Next
        End Sub

#End Region

#Region " CREATE, ALTER, PACK, ZAP "

        ''' <summary>Reads the table file, lets change() alter it, writes it back and forgets the loaded copy.</summary>
        Private Sub Rewrite(ByVal name As String, ByVal change As Action(Of DbfTable))
            Dim file As String = TableFile(name)
            If file Is Nothing Then Throw NoFile(name)
            Dim t As DbfTable = DbfTable.Read(file)
            change(t)
            Drop(name.ToUpperInvariant)
            t.Write(file)
        End Sub

        ''' <summary>NAME TYPE [(width [, decimals])] starting at toks(i); i ends after it.</summary>
        Private Shared Function ParseField(ByVal toks As List(Of Tok), ByRef i As Integer) As DbfField
            Dim name As String = toks(i).Text
            i += 1
            If i >= toks.Count OrElse toks(i).Kind <> TokKind.Word Then Return New DbfField(name, "?"c, 0, 0)
            Dim type As String = toks(i).Text.ToUpperInvariant
            i += 1
            Dim width As Integer = 10
            Dim dec As Integer = 0
            If i < toks.Count AndAlso toks(i).Kind = TokKind.LPar Then
                width = CInt(Val(toks(i + 1).Text))
                i += 2
                If i < toks.Count AndAlso toks(i).Kind = TokKind.Comma Then
                    dec = CInt(Val(toks(i + 1).Text))
                    i += 2
                End If
                i += 1
            End If
            Dim code As Char
            Select Case type
                ' VARCHAR gives a fixed-width blank-padded C field in this stub, whereas Visual
                ' FoxPro makes a varying-length V field of it.
                Case "CHAR", "CHARACTER", "VARCHAR" : code = "C"c
                Case "NUMERIC", "DECIMAL" : code = "N"c
                Case "DATE" : code = "D"c
                Case "LOGICAL" : code = "L"c
                Case "INT", "INTEGER" : code = "I"c
                Case "MEMO" : code = "M"c
                Case "DATETIME" : code = "T"c
                Case "CURRENCY" : code = "Y"c
                Case "DOUBLE" : code = "B"c
                Case "FLOAT" : code = "F"c
                Case Else : code = type(0)
            End Select
            If "CNDLIMTYBFG".IndexOf(code) < 0 Then Throw New OleDbException("Field type is invalid: " & type)
            If code = "B"c Then dec = width
            Return New DbfField(name, code, width, dec)
        End Function

        ''' <summary>CREATE TABLE|DBF name [FREE] (field type(width[,dec]) [NULL|NOT NULL], ...)</summary>
        Private Sub CreateTable(ByVal toks As List(Of Tok))
            If toks.Count < 4 OrElse Not toks(1).IsWord("TABLE", "DBF") Then Throw New OleDbException("Command contains unrecognized phrase/keyword.")
            Dim name As String = toks(2).Text
            Dim t As New DbfTable
            Dim i As Integer = 3
            While i < toks.Count AndAlso toks(i).Kind <> TokKind.LPar
                i += 1
            End While
            i += 1
            While i < toks.Count AndAlso toks(i).Kind <> TokKind.RPar
                Dim f As DbfField = ParseField(toks, i)
                If t.FieldIndex(f.Name) >= 0 Then Throw New OleDbException("Field " & f.Name & " is a duplicate.")
                t.Fields.Add(f)
                ' NULL / NOT NULL / anything else up to the next field
                While i < toks.Count AndAlso toks(i).Kind <> TokKind.Comma AndAlso toks(i).Kind <> TokKind.RPar
                    If toks(i).Kind = TokKind.LPar Then i = VfpSql.MatchParen(toks, i)
                    i += 1
                End While
                If i < toks.Count AndAlso toks(i).Kind = TokKind.Comma Then i += 1
            End While
            If t.Fields.Count = 0 Then Throw New OleDbException("Table must have at least one field.")
            Dim file As String = NewTableFile(name)
            Drop(name.ToUpperInvariant)
            t.Write(file)
        End Sub

        ''' <summary>ALTER TABLE name ADD|DROP|ALTER [COLUMN] field [type(width[,dec])] [NULL|NOT NULL]</summary>
        Private Sub AlterTable(ByVal toks As List(Of Tok))
            If toks.Count < 5 OrElse Not toks(1).IsWord("TABLE") Then Throw New OleDbException("Command contains unrecognized phrase/keyword.")
            Dim name As String = toks(2).Text
            Dim action As String = toks(3).Text.ToUpperInvariant
            Dim i As Integer = 4
            If toks(i).IsWord("COLUMN") Then i += 1
            If i >= toks.Count Then Throw New OleDbException("Command contains unrecognized phrase/keyword.")
            Dim fieldName As String = toks(i).Text
            Dim hasType As Boolean = i + 1 < toks.Count AndAlso toks(i + 1).Kind = TokKind.Word AndAlso Not toks(i + 1).IsWord("NULL", "NOT", "DEFAULT")
            Dim f As DbfField = If(hasType, ParseField(toks, i), Nothing)
            Rewrite(name, Sub(t)
                              Dim k As Integer = t.FieldIndex(fieldName)
                              Select Case action
                                  Case "ADD"
                                      If k >= 0 Then Throw New OleDbException("Field " & fieldName.ToUpperInvariant & " is a duplicate or invalid.")
                                      If f Is Nothing Then Throw New OleDbException("Field type is missing.")
                                      t.Fields.Add(f)
                                      For r As Integer = 0 To t.Rows.Count - 1
                                          Dim row() As Object = t.Rows(r)
                                          ReDim Preserve row(t.Fields.Count - 1)
                                          row(t.Fields.Count - 1) = ConvertValue(Nothing, f)
                                          t.Rows(r) = row
                                      Next
                                  Case "DROP"
                                      If k < 0 Then Throw New OleDbException("SQL: Column '" & fieldName.ToUpperInvariant & "' is not found.")
                                      If t.Fields.Count = 1 Then Throw New OleDbException("Table must have at least one field.")
                                      t.Fields.RemoveAt(k)
                                      For r As Integer = 0 To t.Rows.Count - 1
                                          Dim row As New List(Of Object)(t.Rows(r))
                                          row.RemoveAt(k)
                                          t.Rows(r) = row.ToArray
                                      Next
                                  Case "ALTER"
                                      If k < 0 Then Throw New OleDbException("SQL: Column '" & fieldName.ToUpperInvariant & "' is not found.")
                                      If f Is Nothing Then Return
                                      t.Fields(k) = f
                                      For Each row As Object() In t.Rows
                                          row(k) = ConvertValue(row(k), f)
                                      Next
                                  Case Else
                                      Throw New OleDbException("Command contains unrecognized phrase/keyword.")
                              End Select
                          End Sub)
        End Sub

        ''' <summary>A value turned to a field's type (Nothing gives the field's blank value).</summary>
        Private Shared Function ConvertValue(ByVal v As Object, ByVal f As DbfField) As Object
            If v Is DBNull.Value Then v = Nothing
            Select Case f.Type
                Case "N"c, "F"c, "Y"c : Return If(v Is Nothing OrElse TypeOf v Is Date, 0D, DbfTable.ToDecimal(v))
                Case "B"c : Return If(v Is Nothing OrElse TypeOf v Is Date, 0.0, CDbl(DbfTable.ToDecimal(v)))
                Case "I"c : Return If(v Is Nothing OrElse TypeOf v Is Date, 0, CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, DbfTable.ToDecimal(v)))))
                Case "L"c : Return v IsNot Nothing AndAlso Not TypeOf v Is Date AndAlso DbfTable.ToBool(v)
                Case "D"c, "T"c
                    If v Is Nothing Then Return DbfTable.EmptyDate
                    If TypeOf v Is Date Then Return v
                    Dim d As Date
                    If TypeOf v Is String AndAlso Date.TryParse(CStr(v).Trim, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
                    Return DbfTable.EmptyDate
                Case Else
                    If v Is Nothing Then Return ""
                    If TypeOf v Is Date Then Return If(CDate(v) = DbfTable.EmptyDate, "", CDate(v).ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture))
                    If TypeOf v Is Boolean Then Return If(CBool(v), "T", "F")
                    If TypeOf v Is String Then Return CStr(v).TrimEnd
                    Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
            End Select
        End Function

#End Region

#Region " Schema "

        ''' <summary>GetOleDbSchemaTable(OleDbSchemaGuid.Columns): one row per field of every DBF in the folder.</summary>
        Public Function ColumnsSchema(ByVal tableFilter As String) As DataTable
            Dim dt As New DataTable("Columns")
            dt.Columns.Add("TABLE_CATALOG", GetType(String))
            dt.Columns.Add("TABLE_SCHEMA", GetType(String))
            dt.Columns.Add("TABLE_NAME", GetType(String))
            dt.Columns.Add("COLUMN_NAME", GetType(String))
            dt.Columns.Add("ORDINAL_POSITION", GetType(Long))
            dt.Columns.Add("COLUMN_HASDEFAULT", GetType(Boolean))
            dt.Columns.Add("IS_NULLABLE", GetType(Boolean))
            dt.Columns.Add("DATA_TYPE", GetType(Integer))
            dt.Columns.Add("CHARACTER_MAXIMUM_LENGTH", GetType(Long))
            dt.Columns.Add("NUMERIC_PRECISION", GetType(Integer))
            dt.Columns.Add("NUMERIC_SCALE", GetType(Short))
            SyncLock Me
                If Not Directory.Exists(Folder) Then Throw New OleDbException("Invalid path or file name.")
                Dim tables As Dictionary(Of String, String) = ListTables()
                Dim names As New List(Of String)(tables.Keys)
                names.Sort(StringComparer.Ordinal)
                For Each name As String In names
                    If tableFilter IsNot Nothing AndAlso Not String.Equals(tableFilter, name, StringComparison.OrdinalIgnoreCase) Then Continue For
                    Dim fields As List(Of DbfField)
                    Try
                        fields = DbfTable.ReadFields(tables(name))
                    Catch ex As OleDbException
                        Continue For
                    End Try
                    Dim pos As Integer = 0
                    For Each f As DbfField In fields
                        pos += 1
                        Dim r As DataRow = dt.NewRow
                        r("TABLE_NAME") = name
                        r("COLUMN_NAME") = f.Name
                        r("ORDINAL_POSITION") = pos
                        r("COLUMN_HASDEFAULT") = False
                        r("IS_NULLABLE") = False
                        Select Case f.Type
                            Case "C"c
                                r("DATA_TYPE") = OleDbType.Char
                                r("CHARACTER_MAXIMUM_LENGTH") = f.Width
                            Case "N"c, "F"c
                                r("DATA_TYPE") = OleDbType.Numeric
                                ' Reported as the program's table definitions count them: N(w) as w + 1, N(w,d) as w + d - 1.
                                r("NUMERIC_PRECISION") = If(f.Dec = 0, f.Width + 1, f.Width + f.Dec - 1)
                                r("NUMERIC_SCALE") = f.Dec
                            Case "I"c
                                r("DATA_TYPE") = OleDbType.Integer
                                r("NUMERIC_PRECISION") = f.Width
                                r("NUMERIC_SCALE") = 0
                            Case "L"c : r("DATA_TYPE") = OleDbType.Boolean
                            Case "D"c : r("DATA_TYPE") = OleDbType.DBDate
                            Case "T"c : r("DATA_TYPE") = OleDbType.DBTimeStamp
                            Case "Y"c
                                r("DATA_TYPE") = OleDbType.Currency
                                r("NUMERIC_PRECISION") = 19
                                r("NUMERIC_SCALE") = 4
                            Case "B"c
                                r("DATA_TYPE") = OleDbType.Double
                                r("NUMERIC_PRECISION") = 15
                            Case Else
                                r("DATA_TYPE") = OleDbType.LongVarChar
                        End Select
                        dt.Rows.Add(r)
                    Next
                Next
            End SyncLock
            Return dt
        End Function

#End Region

    End Class

End Namespace
