' Repairs one DBF table at a time during a reindex pass and rebuilds its index definitions.
' CheckDataOneTable runs a fixed chain of steps for one row of dsTablesList: the table's CDX flag
' is cleared and the CDX file deleted, empty or repeated IDs are renumbered by _CheckIdInOneTable,
' default lookup rows are merged by _CheckDefDataOneTable, and then the pack and field-data steps
' run. Each step writes a status text into that row's STATUS column, and the first failing step
' ends the chain. CreateCDXFileForTable chooses index columns by table alias and saves them to the
' index file. The constructor runs Init to build the table-structure hashtable, and the public
' BILLTYPES flags decide whether billing-type defaults are inserted.
Imports ZENTEVEL.Tables
Imports OleDb

Partial Public Class DataStructure
    Implements IDisposable

#Region "   CreateFile  CDX  "
    Public IsFullCheckData As Boolean = False
    'status codes
    Dim SC_NEW As String = ".NEW." 'new file
    Private SC_OLD As String = ".OLD."
    Private SC_OK As String = ".OK."
    Private SC_BADLEN As String = ".BADLEN."
    Private SC_BADTYPE As String = ".BADTYPE."
    'status text
    Private ST_CHECKING As String = "Checking..."
    Private ST_NEWFILE As String = "New file"
    Private ST_FILELOCKED As String = "File locked or corrupted"
    Private ST_OK As String = "OK"
    Private ST_OLDSTRU As String = "Old Structure"
    Private ST_MODISTRU As String = "Make changes in table..."
    Private ST_ERRCREATEFILE As String = "Error: Table was not created!"
    Private ST_ERRMODIFILE As String = "Error: Table was not changed!"
    Private ST_ERRPACKTABLE As String = "Error: Cannot Pack Table!"
    ''' <summary>
    ''' Set by CheckDataOneTable when either the ID check or the default-data check returns False,
    ''' so the text alone does not tell which of the two failed.
    ''' </summary>
    Private ST_ERRCHECKDATA As String = "Error: Invalid Data in Table!"
    Private ST_ERRCHECKFIELDSDATA As String = "Error: Invalid Data in record!"
    Private ST_ERRINVALIDCDX As String = "Error: Invalid CDX file!"
    Private ST_ERRCDXLOCKED As String = "Error: CDX file is locked!"
    ''' <summary>
    ''' Shown in the STATUS column while CheckDataOneTable works on a row. It is replaced by ST_OK
    ''' or by one of the error texts unless an exception escapes from one of the steps.
    ''' </summary>
    Private ST_CHECKDATA As String = "Checking data..."

    ''' <summary>
    ''' Set to True only in New, and only after Init has built the table structures.
    ''' </summary>
    Private IsLoaded As Boolean = False

    'check on empty ID (ID=0) and change it to next value
    Private Function _CheckIdInOneTable(ByVal TableName As String, ByVal FullFileName As String) As Boolean
        ' Reads every ID, with its physical record number, ordered by ID so that repeated IDs sit
        ' next to each other. A row gets an ID from Main.PK.GetNewId when its ID is below 1 (not
        ' for DIAGNOS) or equals the previous row's ID (not for the tables that allow repeats).
        ' The function always returns True, so any failure reaches the caller as an exception.
        Dim da As New OleDbDataAdapter
        Dim UpdateCommand As OleDbCommand
        Dim dsData As New DataSet
        Dim i As Integer
        Dim isError As Boolean
        Dim IsEmptyId As Boolean
        Dim IdPatient As Integer
        Dim NewID As Integer
        Dim ClaimId As Integer
        Dim RelationClaimId As Integer
        Dim RecordNum As Integer

        ' Uppercased so that the comparisons with literal table names below match whatever casing
        ' the caller passes.
        TableName = TableName.Trim.ToUpper

        If TableName = "CLAIMS" Then
            ' RECNUM comes from recno(), the physical record number, which lets each update target
            ' exactly one row even when several rows share the same ID. CLAIMS also reads
            ' IDPATIENT so that its child rows can be relinked.
            UpdateCommand = New OleDbCommand("select ID,IDPATIENT,recno() as RECNUM from " + TableName + " order by " + "ID", DM.GetConnection)
        Else : UpdateCommand = New OleDbCommand("select ID,recno() as RECNUM from " + TableName + " order by " + "ID", DM.GetConnection)
        End If
        da.SelectCommand = UpdateCommand
        da.Fill(dsData, TableName)

        ' Previous-row ID. It starts at -2, so the first row is flagged only by the empty-ID check
        ' unless its own ID is -2.
        ClaimId = -2
        For i = 0 To dsData.Tables(0).Rows.Count - 1
            RelationClaimId = dsData.Tables(0).Rows(i)("ID")
            RecordNum = dsData.Tables(0).Rows(i)("RECNUM")
            If TableName = "CLAIMS" Then
                IdPatient = dsData.Tables(0).Rows(i)("IDPATIENT")
            End If
            IsEmptyId = False
            ' IDs of 0 or below count as empty. DIAGNOS is exempt, so its rows keep such IDs.
            If RelationClaimId < 1 Then
                If TableName <> "DIAGNOS" Then IsEmptyId = True
            End If

            isError = False
            ' Because rows are sorted by ID, equal consecutive IDs are duplicates. PARIDS,
            ' PARTEXT, USERDATA, PATDOCS, PATEXT and CHECKSPM accept repeated IDs. Example: CLAIMS
            ' IDs 5, 5, 7 keep the first 5, and the second row gets a new ID.
            If ClaimId = RelationClaimId Then
                If TableName = "PARIDS" Or TableName = "PARTEXT" Or TableName = "USERDATA" Or _
                    TableName = "PATDOCS" Or TableName = "PATEXT" Or TableName = "CHECKSPM" Then
                Else : isError = True
                End If
            End If
            If IsEmptyId Or isError Then
                NewID = Main.PK.GetNewId
                Main.ShowError("Invalid data in table: " + TableName + " ," + vbCr + "Change field " + TableName + ".ID ,  old: " + RelationClaimId.ToString + "  ,  new: " + NewID.ToString + vbCr + vbCr + GetStack, "Reindex, Checking Data")
                If TableName = "CLAIMS" Then
                    ' For CLAIMS, PAYNADJ and TRANSACT rows of the same patient that point to the
                    ' old claim ID are moved to the new ID. If two claims with the same ID belong
                    ' to the same patient, the child rows of both move to the renumbered claim.
                    DM.Execute("update " + TableName + " set ID=" + NewID.ToString + " where RECNO()=" + RecordNum.ToString)
                    DM.Execute("update PAYNADJ set IDCLAIMS=" + NewID.ToString + " where IDCLAIMS=" + RelationClaimId.ToString + _
                               " and IDPATIENT=" + IdPatient.ToString)
                    DM.Execute("update TRANSACT set IDCLAIMS=" + NewID.ToString + " where IDCLAIMS=" + RelationClaimId.ToString + _
                               " and IDPATIENT=" + IdPatient.ToString)
                Else
                    DM.Execute("update " + TableName + " set ID=" + NewID.ToString + " where RECNO()=" + RecordNum.ToString)
                End If
            End If
            ' Holds the original ID, not NewID. With three equal IDs in a row, the second and
            ' third are each renumbered.
            ClaimId = RelationClaimId
        Next

        UpdateCommand.Dispose()
        UpdateCommand = Nothing
        dsData.Clear()
        dsData.Dispose()
        dsData = Nothing
        da.Dispose()
        da = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Merges the rows returned by _GetDefaultData into the table. Defaults that are missing are
    ''' inserted with fresh IDs, and tables matched by CODE also have CODE and NAME of existing rows
    ''' rewritten. It returns False only when the key column cannot be set as the primary key of the
    ''' loaded data, for example when existing rows repeat a key value. Insert errors in most
    ''' branches are reported through mse and skipped.
    ''' </summary>
    Private Function _CheckDefDataOneTable(ByVal TableName As String, ByVal FullFileName As String) As Boolean
        TableName = TableName.Trim.ToUpper

        Dim dsDefData As DataSet = _GetDefaultData(TableName)
        Dim da As OleDbDataAdapter
        Dim InsertCommand As OleDbCommand
        Dim UpdateCommand As OleDbCommand
        Dim dsData As DataSet
        Dim i As Integer
        Dim IdColType As Integer
        Dim IsInsertNeeded As Boolean

        ' If the table has no default rows, there is nothing to merge and the method succeeds at
        ' once.
        If dsDefData.Tables(0).Rows.Count = 0 Then
            dsDefData.Dispose()
            dsDefData = Nothing
            Return True
        End If

        dsData = New DataSet
        da = New OleDbDataAdapter
        InsertCommand = New OleDbCommand("select * from " + TableName, DM.GetConnection)

        Dim tmpId As Integer
        'get id column type
        If Trim(dsDefData.Tables(0).Rows(0)("CODE").ToString) = "" Then IdColType = 1 _
                        Else IdColType = 2
        UpdateAdmissionTypes(Nothing)
        da.SelectCommand = InsertCommand
        da.Fill(dsData, TableName)
        ' PK(0) names the single column that Rows.Find searches below. Setting it as PrimaryKey
        ' throws when that column holds repeated or null values, which makes the method return
        ' False.
        Dim PK(1) As DataColumn
        Dim nRows As Integer = dsDefData.Tables(0).Rows.Count
        Dim TmpCode, TmpName As String
        Dim MyRow, NewRow As DataRow

        IsInsertNeeded = True
        ' DIAGNOS gets defaults only while it is empty. Once it holds any row, the merge is
        ' skipped.
        If TableName = "DIAGNOS" AndAlso dsData.Tables(0).Rows.Count > 0 Then
            IsInsertNeeded = False
        End If

        ' Skipping jumps to Out, which still releases the data sets and returns True.
        If Not IsInsertNeeded Then GoTo Out

        Select Case TableName
            ' ADMTYPES matches defaults by CODE and only inserts. Existing rows with a matching
            ' code are left unchanged.
            Case "ADMTYPES"
                PK(0) = dsData.Tables(0).Columns("CODE")
                Try
                    dsData.Tables(0).PrimaryKey = PK
                Catch e As Exception
                    Main.ShowError("Er590, Table:" & TableName & vbCr & e.ToString)
                    Return False
                End Try
                For i = 0 To nRows - 1
                    TmpCode = Trim(dsDefData.Tables(0).Rows(i)("CODE").ToString)
                    TmpName = Trim(dsDefData.Tables(0).Rows(i)("NAME").ToString)
                    MyRow = dsData.Tables(0).Rows.Find(TmpCode)
                    If (MyRow Is Nothing) Then
                        tmpId = Main.PK.GetNewId()
                        NewRow = dsData.Tables(0).NewRow
                        NewRow("ID") = tmpId
                        NewRow("CODE") = TmpCode
                        NewRow("NAME") = TmpName
                        Try
                            InsertCommand = GetInsertCommand(TableName, NewRow, tmpId, DM.GetConnection)
                            InsertCommand.ExecuteNonQuery()
                            InsertCommand.Dispose()
                        Catch
                            mse("Er560")
                        End Try
                    End If
                Next
            Case "PROCCODE", "REPPAR", "REPSET"
                'do nothing
            Case "BILLTYPES"
                ' BILLTYPES defaults are inserted only when both flags are set. There is no Find
                ' check, so every default row is inserted each time this runs with the flags on.
                ' NAME is not used for lookup here, but setting it as the key still returns False
                ' when existing names repeat.
                If (IsBillTypeCodeNew And IsBillTypeNameNew) Then
                    PK(0) = dsData.Tables(0).Columns("NAME")
                    Try
                        dsData.Tables(0).PrimaryKey = PK
                    Catch e As Exception
                        Main.ShowError("Er590, Table:" & TableName & vbCr & e.ToString)
                        Return False
                    End Try
                    'add new default data
                    For i = 0 To nRows - 1
                        TmpCode = Trim(dsDefData.Tables(0).Rows(i)("CODE").ToString)
                        TmpName = Trim(dsDefData.Tables(0).Rows(i)("NAME").ToString)
                        tmpId = Main.PK.GetNewId()
                        NewRow = dsData.Tables(0).NewRow
                        NewRow("ID") = tmpId
                        NewRow("CODE") = TmpCode
                        NewRow("NAME") = TmpName
                        Try
                            InsertCommand = GetInsertCommand(TableName, NewRow, tmpId, DM.GetConnection)
                            InsertCommand.ExecuteNonQuery()
                            InsertCommand.Dispose()
                        Catch
                            mse("Er560")
                        End Try
                    Next
                End If
            Case Else
                ' IdColType is 1 when the first default row has a blank CODE. Rows are then
                ' matched by NAME, only missing names are inserted, and CODE is left unset on the
                ' new rows.
                If IdColType = 1 Then 'use name to find record in table
                    PK(0) = dsData.Tables(0).Columns("NAME")
                    Try
                        dsData.Tables(0).PrimaryKey = PK
                    Catch e As Exception
                        Main.ShowError("Er590, Table:" & TableName & vbCr & e.ToString)
                        Return False
                    End Try
                    'add new default data
                    For i = 0 To nRows - 1
                        TmpName = Trim(dsDefData.Tables(0).Rows(i)("NAME").ToString)
                        MyRow = dsData.Tables(0).Rows.Find(TmpName)
                        If (MyRow Is Nothing) Then
                            tmpId = Main.PK.GetNewId()
                            NewRow = dsData.Tables(0).NewRow
                            NewRow("ID") = tmpId
                            NewRow("NAME") = TmpName
                            Try
                                InsertCommand = GetInsertCommand(TableName, NewRow, tmpId, DM.GetConnection)
                                InsertCommand.ExecuteNonQuery()
                                InsertCommand.Dispose()
                            Catch
                                mse("Er560")
                            End Try
                        End If
                    Next
                Else ' id colum has type string, use code to find record
                    ' Matching by CODE. Missing codes are inserted, and rows that exist get CODE
                    ' and NAME overwritten from the defaults. Example: a default with code A and
                    ' name B turns an existing row A with name C into A with name B. Insert errors
                    ' in this branch are not caught and reach the caller.
                    PK(0) = dsData.Tables(0).Columns("CODE")
                    Try
                        dsData.Tables(0).PrimaryKey = PK
                    Catch e As Exception
                        Main.ShowError("Er591, Table:" & TableName & vbCr & e.ToString)
                        Return False
                    End Try
                    'add new default data
                    For i = 0 To nRows - 1
                        TmpCode = Trim(dsDefData.Tables(0).Rows(i)("CODE").ToString)
                        TmpName = Trim(dsDefData.Tables(0).Rows(i)("NAME").ToString)
                        MyRow = dsData.Tables(0).Rows.Find(TmpCode)
                        If (MyRow Is Nothing) Then
                            tmpId = Main.PK.GetNewId()
                            NewRow = dsData.Tables(0).NewRow
                            NewRow("ID") = tmpId
                            NewRow("CODE") = TmpCode
                            NewRow("NAME") = TmpName
                            If TableName.Equals("SERVPL") Then NewRow("ISHSPDTMND") = False
                            InsertCommand = GetInsertCommand(TableName, NewRow, tmpId, DM.GetConnection)
                            InsertCommand.ExecuteNonQuery()
                            InsertCommand.Dispose()
                        Else
                            Try
                                tmpId = MyRow("ID")
                                MyRow("CODE") = TmpCode
                                MyRow("NAME") = TmpName
                                UpdateCommand = GetUpdateCommand(TableName, MyRow, tmpId, DM.GetConnection)
                                UpdateCommand.ExecuteNonQuery()
                                UpdateCommand.Dispose()
                            Catch
                                mse("Er439")
                            End Try
                        End If
                    Next
                End If
        End Select
' Every path that gets past the empty-defaults check ends here and returns True, except the
' primary-key failures, which return earlier.
Out:
        dsDefData.Dispose()
        dsDefData = Nothing
        dsData.Dispose()
        dsData = Nothing
        da.Dispose()
        da = Nothing
        InsertCommand = Nothing
        UpdateCommand = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Runs the repair chain for row CurRowIndex of dsTablesList. lo must be a FrReindex, because
    ''' the DirectCast below throws otherwise, and it is refreshed so that the checking status
    ''' shows. The order is fixed: the index is detached and deleted before IDs are fixed, defaults
    ''' merged, the table packed and field data checked. The first step that fails sets its own
    ''' status text and returns False, and the later steps do not run.
    ''' </summary>
    Public Function CheckDataOneTable(ByVal CurRowIndex As Integer, ByVal lo As Object) As Boolean
        Dim TableName, FullName, CdxFull As String
        Dim DBF As ReIndex
        dsTablesList.Tables(0).Rows(CurRowIndex)("STATUS") = ST_CHECKDATA
        DirectCast(lo, FrReindex).FormRefresh()

        ' The table name from the list row fixes both file paths: the .DBF and .CDX files under
        ' Main.DbfDataPath.
        TableName = CStr(dsTablesList.Tables(0).Rows(CurRowIndex)("TABLENAME")).Trim.ToUpper
        FullName = Main.DbfDataPath + TableName + ".DBF"
        CdxFull = Main.DbfDataPath + TableName + ".CDX"
        DBF = New ReIndex
        ' If this fails, the chain stops before the CDX file is deleted and the row shows the
        ' invalid-CDX status.
        If Not DBF.DBFClearFlagCDX(FullName) Then
            dsTablesList.Tables(0).Rows(CurRowIndex)("STATUS") = ST_ERRINVALIDCDX
            mse("Er574:" + FullName)
            Return False
        End If

        ' A CDX file that cannot be deleted is reported as locked, and no data step runs.
        If Not Main.DeleteFile(CdxFull) Then
            dsTablesList.Tables(0).Rows(CurRowIndex)("STATUS") = ST_ERRCDXLOCKED
            mse("Er575:" + CdxFull)
            Return False
        End If

        'Change Empty ID in Table
        If Not _CheckIdInOneTable(TableName, FullName) Then
            dsTablesList.Tables(0).Rows(CurRowIndex)("STATUS") = ST_ERRCHECKDATA
            mse("Er572:" + TableName)
            Return False
        End If

        'Check Default Data
        If Not _CheckDefDataOneTable(TableName, FullName) Then
            dsTablesList.Tables(0).Rows(CurRowIndex)("STATUS") = ST_ERRCHECKDATA
            Return False
        End If

        'Pack Data
        If Not _PackOneTable(TableName, FullName) Then
            dsTablesList.Tables(0).Rows(CurRowIndex)("STATUS") = ST_ERRPACKTABLE
            Return False
        End If

        'Check All VARCHAR to trim spaces and make text to UpperCase
        If Not _CheckFieldsDataOneTable(TableName, FullName, lo) Then
            dsTablesList.Tables(0).Rows(CurRowIndex)("STATUS") = ST_ERRCHECKFIELDSDATA
            Return False
        End If

        dsTablesList.Tables(0).Rows(CurRowIndex)("STATUS") = ST_OK
        ' The connection is closed only on success. The early returns above leave it open for the
        ' caller to handle.
        DM.CloseConnection()
        Return True
    End Function


#End Region


    ''' <summary>
    ''' Builds index definitions chosen by sAlias and writes them to FullFileName. Every known alias
    ''' gets an ID index. CHECKSPM, COPAY, INSUR, NOTES, PARIDS, REPPAR and SCHEDPROV also get a
    ''' second index on a link column. An unknown alias or a failed Save is reported through mse and
    ''' returns False, so every table needs a case here.
    ''' </summary>
    Public Function CreateCDXFileForTable(ByVal TableName As String, ByVal FullFileName As String, ByVal sAlias As String) As Boolean

        Dim dbfI As New DbfIndexer
        Select Case sAlias
            Case "ADMHR"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "ADMTYPES"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "AUDITTRAIL"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "AUTOCOMPL"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "BILLTYPES"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "CHECKS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "CHECKSPM"
                dbfI.AddIndex("I", 4, "ID", "ID")
                ' Second index on the payment link column, beside the ID index.
                dbfI.AddIndex("I", 4, "IDPAYNADJ", "IDPAYNADJ")
            Case "CLACON"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "CLAIMS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "COPAY"
                dbfI.AddIndex("I", 4, "ID", "ID")
                dbfI.AddIndex("I", 4, "IDPATIENT", "IDPATIENT")
            Case "COPAYRESULT"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "DIAGGROUP"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "DIAGGRPITEMS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "DIAGNOS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "EMPLSTAT"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "FACILITY"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "FEE"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "INSIDTPS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "INSTYPE"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "INSUR"
                dbfI.AddIndex("I", 4, "ID", "ID")
                dbfI.AddIndex("I", 4, "IDMEDICARE", "IDMEDICARE")
            Case "INSURDETAILS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "HOLIDAY"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "MARITAL"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "MEDICARE"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "MODIFIER"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "NOTES"
                dbfI.AddIndex("I", 4, "ID", "ID")
                dbfI.AddIndex("I", 4, "IDPATIENT", "IDPATIENT")
            Case "P_KEY"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PAN_KEY"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PARIDS"
                dbfI.AddIndex("I", 4, "ID", "ID")
                dbfI.AddIndex("I", 4, "IDPAR", "IDPAR")
            Case "PARTEXT"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PATDEF"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PATDOCS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PATEXM"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PATEXT"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PATGROUP"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PATIENT"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PATIENT1"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PATIENT2"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PATINS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PATOLD"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PAYNADJ"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PAYNBILL"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PAYTYPE"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PHYS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PHYSIDS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PRIORAUT"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PROCCODE"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PROCGROUP"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PROCGRPITEMS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PROCPUSH"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "PROVNPI"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "REPPAR"
                dbfI.AddIndex("I", 4, "ID", "ID")
                dbfI.AddIndex("I", 4, "IDUSER", "IDUSER")
            Case "REPSET"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "SCHEDADJ"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "SCHEDPAT"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "SCHEDPROV"
                dbfI.AddIndex("I", 4, "ID", "ID")
                dbfI.AddIndex("I", 4, "IDPROV", "IDPROV")
            Case "SCHEDREC"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "SCHEDSET"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "SERVPL"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "SERVTP"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "STATES"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "SYSINFO"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "TODOLIST"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "TRANSACT"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "UBREVS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "UBCODES"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "UBPROCS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "USERDATA"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "USERSET"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "USERS"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "LOGIN"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case "ZIPCODES"
                dbfI.AddIndex("I", 4, "ID", "ID")
            Case Else
                mse("Er691:" + sAlias)
                Return False
        End Select
        ' The index definitions reach the disk only here, so a failed Save leaves no usable CDX
        ' for this table.
        If Not dbfI.Save(FullFileName) Then
            mse("Er187")
            Return False
        End If
        Return True
    End Function
#Region " Main data structure by Tables "
    Public ISCLAIMSRENDPROV As Boolean = False
    Public ClaimChange140 As Boolean = False
    Public NewTerIndCols As Boolean = False
    ''' <summary>
    ''' Of these public flags, only IsBillTypeCodeNew and IsBillTypeNameNew are read in this code.
    ''' Both must be True for the BILLTYPES defaults to be inserted.
    ''' </summary>
    Public IsBillTypeCodeNew As Boolean = False
    Public IsBillTypeNameNew As Boolean = False
    Public IsUpdateDiagnose2009 As Boolean = False
    Public Box11Branches As Boolean = False
    Public IsBox11New As Boolean = False
    Public IsPatResp As Boolean = False


    ''' <summary>
    ''' Replaces oTables with a new, empty Hashtable before filling it, so any earlier contents are
    ''' dropped. Returns False when building the table structures fails.
    ''' </summary>
    Public Function Init() As Boolean
        oTables = New Hashtable
        If Not _CreateTablesStructure() Then Return False
        Return True
    End Function

#End Region

    ''' <summary>
    ''' Init runs during construction. If it fails, the object is still created, but IsLoaded stays
    ''' False.
    ''' </summary>
    Public Sub New()
        If Not Init() Then Return
        IsLoaded = True
    End Sub

End Class
