' Rebuilds a DBF table and its CDX index. An empty free table _TEMP is created with the same
' fields, indexed and filled by SQL, then swapped in: the original goes to .BAK and the .BAK is
' deleted. The row-based ReindexOneTable reads the table name from the shared DataView and records
' STATUS there. The path-based overload runs the steps in a fixed order, drives the FrReindex
' progress bar, and returns False at the first failure, leaving the files as they stand at that
' point.
Imports System.IO


Public Class ReIndex
    ''' <summary>
    ''' Must be set, through the second constructor or directly, before the row-based
    ''' ReindexOneTable runs, because that method reads TABLENAME and writes STATUS in this view's
    ''' table.
    ''' </summary>
    Public dvTablesList As DataView

    Private ST_REINDEX As String = "Reindex data..."
    Private ST_ERRREINDEXDATA As String = "Error: CDX file is locked!"
    Private ST_OK As String = "OK"


    Public Sub New()
        dvTablesList = Nothing
    End Sub


    Public Sub New(ByVal dv As DataView)
        dvTablesList = dv
    End Sub


    ''' <summary>
    ''' CurRowIndex indexes dvTablesList.Table rows, not the view's order. The trimmed, upper-cased
    ''' name is joined straight to Main.DbfDataPath, e.g. " orders" gives DbfDataPath &amp;
    ''' "ORDERS.DBF", so that path needs its trailing separator.
    ''' </summary>
    Public Function ReindexOneTable(ByVal CurRowIndex As Integer, _
                                    ByVal lo As Object) As Boolean
        Dim TableFullName As String
        Dim flo As FrReindex = lo

        Main.DM.CloseConnection()
        dvTablesList.Table.Rows(CurRowIndex).Item("STATUS") = ST_REINDEX
        flo.FormRefresh()

        Dim TableName As String = Trim(dvTablesList.Table.Rows(CurRowIndex).Item("TABLENAME").ToString.ToUpper)
        TableFullName = Main.DbfDataPath & TableName & ".DBF"

        ' Every failing step writes the same locked-CDX text, and no FormRefresh follows on this
        ' path.
        If Not ReindexOneTable(TableName, TableFullName, lo) Then
            dvTablesList.Table.Rows(CurRowIndex).Item("STATUS") = ST_ERRREINDEXDATA
            Return False
        End If

        dvTablesList.Table.Rows(CurRowIndex).Item("STATUS") = ST_OK
        flo.FormRefresh()

        Return True
    End Function


    ''' <summary>
    ''' The temp names are fixed as _TEMP.DBF and _TEMP.CDX in the data path, so only one rebuild at
    ''' a time can run there. lo must be an FrReindex or the casts throw.
    ''' </summary>
    Public Function ReindexOneTable(ByVal TableName As String, _
                                    ByVal TableFullName As String, ByVal lo As Object) As Boolean
        Dim TableBAK As String
        Dim TempTableName As String = "_TEMP"
        Dim TempTableFullName As String = Main.DbfDataPath & "_TEMP.DBF"
        Dim TempCdxFullName As String = Main.DbfDataPath & "_TEMP.CDX"
        Dim CdxFullName As String = Main.DbfDataPath & TableName & ".CDX"

        TableBAK = Main.DbfDataPath & TableName & ".BAK"


        ' Byte 28 of the DBF header holds the table flags, with 0x01 marking an attached
        ' structural CDX; it is cleared before that index is deleted and replaced.
        CType(lo, FrReindex).ProgBarRefresh(0, 100)

        'reset flag cdx #0
        If Not DBFClearFlagCDX(TableFullName) Then Return False
        ' File.Delete does not fail on a missing file, so removing leftovers from an earlier run
        ' succeeds even when none exist.
        CType(lo, FrReindex).ProgBarRefresh(5, 100)

        ' drop temp table
        If Not DeleteFile(TempTableFullName) Then Return False
        CType(lo, FrReindex).ProgBarRefresh(10, 100)

        ' drop temp cdx
        If Not DeleteFile(TempCdxFullName) Then Return False
        CType(lo, FrReindex).ProgBarRefresh(20, 100)

        'Create temp db
        If Not _CreateCopyStru(TableName, TableFullName, TempTableName, _
                               TempTableFullName) Then Return False
        CType(lo, FrReindex).ProgBarRefresh(25, 100)

        'create temp cdx file
        If Not Main.DS.CreateCDXFileForTable(TempTableName, TempCdxFullName, _
              TableName) Then Return False
        CType(lo, FrReindex).ProgBarRefresh(30, 100)

        'again create temp cdx file
        If Not Main.DS.CreateCDXFileForTable(TempTableName, TempCdxFullName, _
              TableName) Then Return False
        CType(lo, FrReindex).ProgBarRefresh(35, 100)

        'set flag cdx #2
        If Not DBFSetFlagCDX(TempTableFullName) Then Return False
        ' Byte 29 of the header is the code-page mark; it is written before any rows are copied
        ' in.
        CType(lo, FrReindex).ProgBarRefresh(40, 100)

        'set code page 3
        If Not DBFSetCodePage(TempTableFullName, 3) Then Return False
        ' Rows are matched by column position, which holds because the temp table was built from
        ' the same structure rows in the same order.
        CType(lo, FrReindex).ProgBarRefresh(45, 100)

        'populate data to temp table
        If Not _CopyDataToTempTable(TableName, TempTableName) Then Return False
        CType(lo, FrReindex).ProgBarRefresh(65, 100)

        'delete org cdx
        If Not DeleteFile(CdxFullName) Then Return False
        ' A stale .BAK must be removed first because File.Move throws IOException when the
        ' destination already exists.
        CType(lo, FrReindex).ProgBarRefresh(70, 100)

        'delete BAK file
        If Not DeleteFile(TableBAK) Then Return False
        ' If a later rename fails, the original data remains only in the .BAK file.
        CType(lo, FrReindex).ProgBarRefresh(75, 100)

        'rename org dbf to BAK
        If Not RenameFile(TableFullName, TableBAK, 10, "1") Then Return False
        CType(lo, FrReindex).ProgBarRefresh(80, 100)

        'rename temp table to table file
        If Not RenameFile(TempTableFullName, TableFullName, 10, "2") Then Return False
        CType(lo, FrReindex).ProgBarRefresh(85, 100)

        'rename temp cdx to table cdx file
        If Not RenameFile(TempCdxFullName, CdxFullName, 10, "3") Then Return False
        ' On success the backup is removed, so no copy of the pre-rebuild data remains.
        CType(lo, FrReindex).ProgBarRefresh(90, 100)

        ' DeleteFile BAK files
        If Not DeleteFile(TableBAK) Then Return False
        CType(lo, FrReindex).ProgBarRefresh(100, 100)

        Return True
    End Function


    '#### tested
    Private Function _CopyDataToTempTable(ByVal TableName As String, _
                                          ByVal TempTable As String) As Boolean
        Dim SQL As String = "insert into " & _
                TempTable & " select * from " & TableName

        If Not Main.DM.Execute(SQL) Then
            mse("Cannot execute SQL:" & SQL)
            Return False
        End If

        Return True
    End Function


    '#### tested
    Private Function _CopyDataFromTempTable(ByVal TempTable As String, _
                                          ByVal TableName As String) As Boolean
        Dim SQL As String = "insert into " & _
                TableName & " select * from " & TempTable

        If Not Main.DM.Execute(SQL) Then
            ms("Cannot execute SQL:" & SQL)
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' The first table of the structure DataSet supplies one row per field with FIELDNAME,
    ''' FIELDTYPE, FIELDLEN and FIELDDEC.
    ''' </summary>
    Private Function _CreateCopyStru(ByVal TableName As String, _
                                     ByVal TableFullName As String, _
                                     ByVal TempTableName As String, _
                                     ByVal TempTableFullName As String) As Boolean
        Dim ds As DataSet

        'Get table structure
        ds = Main.DS.GetTableStructure(TableName, TableFullName, Nothing)

        ' create temp dbf
        If Not _CreateTempTable(ds, TempTableName, TempTableFullName) Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Builds one CREATE TABLE ... FREE statement with every column not null, e.g. a C field of
    ''' length 10 gives "NAME C(10) not null,".
    ''' </summary>
    Private Function _CreateTempTable(ByVal ds As DataSet, _
                                      ByVal TempTableName As String, _
                                      ByVal TempTableFullName As String) As Boolean
        Dim Len, Dec As Integer
        Dim FieldName, FieldType As String
        Dim SQL As String

        SQL = "create table " & TempTableName & " FREE ("

        For I As Integer = 0 To ds.Tables(0).Rows.Count - 1
            Dim dr As DataRow = ds.Tables(0).Rows(I)
            FieldType = ds.Tables(0).Rows(I).Item("FIELDTYPE")
            FieldName = ds.Tables(0).Rows(I).Item("FIELDNAME")
            Len = ds.Tables(0).Rows(I).Item("FIELDLEN")
            Dec = ds.Tables(0).Rows(I).Item("FIELDDEC")

            Select Case FieldType
                Case "C"
                    SQL = SQL & FieldName & " C(" & Len.ToString.Trim & ") not null,"
                Case "D"
                    SQL = SQL & FieldName & " D(8) not null,"
                Case "I"
                    SQL = SQL & FieldName & " I(4) not null,"
                Case "L"
                    SQL = SQL & FieldName & " L(1) not null,"
                ' The width is reduced first: length 10 with 2 decimals gives N(8,2), and length 5
                ' with no decimals gives N(4).
                Case "N"
                    If Dec = 0 Then
                        Len -= 1
                    Else
                        Len -= Dec
                    End If

                    If Dec = 0 Then
                        SQL = SQL & FieldName & " N(" & Len.ToString.Trim & ") not null,"
                    Else
                        SQL = SQL & FieldName & " N(" & Len.ToString.Trim & "," & _
                            Dec.ToString.Trim & ") not null,"
                    End If
                ' An unrecognised type shows a message and adds no column.
                Case Else
                    ms("? " & FieldType)
            End Select
        Next

        ' Drops the trailing comma; with no field rows it drops the opening parenthesis instead.
        SQL = SQL.Substring(0, SQL.Length - 1)  'remove comma
        SQL = SQL & " )"

        If Not Main.DM.Execute(SQL) Then
            mse("Cannot execute SQL:" & SQL)
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Any exception, such as a locked file, is shown and becomes False; a missing file counts as
    ''' deleted.
    ''' </summary>
    Public Function DeleteFile(ByVal FullFileName As String) As Boolean
        Try
            File.Delete(FullFileName)
        Catch
            mse("Cannot delete file:" & FullFileName)
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Retries File.Move on IOException, calling Delay(1000) after each failure, until GetSeconds()
    ''' passes the start time plus WaitSeconds. sStep is added to the error message so the caller's
    ''' steps can be told apart.
    ''' </summary>
    Public Function RenameFile(ByVal FullFileNameOld As String, _
                    ByVal FullFileNameNew As String, ByVal WaitSeconds As Integer, _
                    ByVal sStep As String) As Boolean
        Dim Retry, ErrorFound, CanExit As Boolean
        Dim ErrMsg As String = ""
        Dim T As Integer
        Dim TimeOut As Boolean
        Dim EndTime As Integer

        Main.DM.CloseConnection()

        ' A non-zero Integer converts to True, so only WaitSeconds 0 means a single attempt.
        If WaitSeconds Then TimeOut = True Else TimeOut = False
        EndTime = GetSeconds() + WaitSeconds

        ErrorFound = False
        Retry = True
        Do While Retry
            ErrorFound = False
            Retry = False
            Try
                ' Exceptions outside IOException, such as UnauthorizedAccessException, are not
                ' caught and reach the caller.
                File.Move(FullFileNameOld, FullFileNameNew)
            Catch ex As IOException
                ErrorFound = True
                ErrMsg = ex.ToString

                Delay(1000)

                If IsDev Then tr(ErrMsg)

            End Try

            If TimeOut And (ErrorFound = True) Then      'timeout
                Retry = True

                If GetSeconds() > EndTime Then Retry = False
            End If
        Loop

        If ErrorFound = True Then
            mse("Cannot rename file:" & FullFileNameOld & " to " & FullFileNameNew & "" & vbCr & ErrMsg & vbCr & sStep)
            Return False
        Else
            Return True
        End If
    End Function


    Public Function DBFClearFlagCDX(ByVal FullFileName As String) As Boolean

        Main.DM.CloseConnection()

        Return _DBFWriteFlagCDX(FullFileName, 0, 1)

    End Function


    Public Function DBFSetFlagCDX(ByVal FullFileName As String) As Boolean

        Main.DM.CloseConnection()

        Return _DBFWriteFlagCDX(FullFileName, 1, 2)

    End Function


    ''' <summary>
    ''' Tries the open six times (TryCount 0 to 5), sleeping 500 ms with DoEvents after each
    ''' failure. It then overwrites the whole byte at offset 28 with lnFlag, so other flag bits are
    ''' lost; nType only labels the messages.
    ''' </summary>
    Private Function _DBFWriteFlagCDX(ByVal FullFileName As String, _
                                      ByVal lnFlag As Integer, ByVal nType As Integer) As Boolean
        Dim TryCount As Integer
        Dim MaxCount As Integer = 5
        Dim ReCount As Integer = 500
        Dim Err As Boolean
        Dim lbyte() As Byte

        Main.DM.CloseConnection()

        Dim fs As FileStream = Nothing
        Dim ex As Exception = Nothing

        For TryCount = 0 To MaxCount

            Try
                Err = False
                fs = New FileStream(FullFileName, FileMode.Open, _
                                    FileAccess.ReadWrite, FileShare.ReadWrite)

            Catch OpenEx As Exception
                ex = Nothing
                ex = OpenEx
                mse("Error open file: " & TryCount.ToString & "," & nType.ToString & _
                    " : " & FullFileName & vbCr & vbCr & ex.ToString & "Reindex")
                Err = True
                Threading.Thread.Sleep(ReCount)
                Application.DoEvents()
            End Try

            If Not Err Then Exit For

        Next

        If Err Then
            MsgBox("File locked: " & FullFileName, MsgBoxStyle.Critical, "Reindex")
            ex = Nothing
            Return False
        End If

        fs.Seek(28, SeekOrigin.Begin)

        ReDim lbyte(4)   ' do not delete

        lbyte(0) = lnFlag

        fs.Write(lbyte, 0, 1)

        fs.Flush()
        fs.Close()
        fs = Nothing
        lbyte = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Opens the file with FileMode.Open, which gives read-write access, and writes one byte at
    ''' offset 29; a value outside 0 to 255 throws OverflowException in the Byte conversion.
    ''' </summary>
    Private Function DBFSetCodePage(ByVal FullFileName As String, _
                                        ByVal lnCodePage As Integer) As Boolean
        Dim lbyte() As Byte

        If Not File.Exists(FullFileName) Then
            mse("File not found: " & FullFileName)
            Return False
        End If

        Dim fs As FileStream = New FileStream(FullFileName, _
                FileMode.Open)

        Dim bw As BinaryWriter = New BinaryWriter(fs)

        bw.Seek(29, SeekOrigin.Begin)

        ReDim lbyte(4)
        lbyte(0) = CType(lnCodePage, Byte)

        bw.Write(lbyte, 0, 1)
        bw.Close()
        fs.Close()

        Return True
    End Function

End Class
