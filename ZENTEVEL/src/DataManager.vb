' Keeps a dataset object for each database table, plus helpers that run SQL text over one shared
' OleDb connection and reload the in-memory diagnosis list. Every query and command helper gets
' its connection from GetConnection. GetConnection opens DbConnection on first use and then reuses
' it until CloseConnection clears it. Reader-based helpers copy each result row into a new
' detached DataTable, so the data stays usable after the reader and command are closed. Failures
' are reported through message boxes, mse or ms, and the helper returns Nothing, 0 or False
' instead of throwing. LoadalDiagnos reads the Diagnos data view and consumes the one-shot
' IsActiveDiagnosisOnly flag.
Imports ExtAPI
Imports OleDb


Partial Friend Class DataManager

    Friend AdmHR As New bsDbfDatasetAdmHR
    Friend AdmTypes As New bsDbfDatasetAdmTypes
    Friend AutoCompletes As New AutoCompletes
    Friend BillTypes As New bsDbfDataset("BILLTYPES", True)
    Friend Checks As New Checks
    Friend Clacon As New bsDbfDatasetClacon
    Friend Claims As New bsDbfDataset("CLAIMS")
    Friend CoPay As New bsDbfDataset("COPAY")
    Friend CoPayResult As New bsDbfDataset("COPAYRESULT")
    Friend Diagnos As New DiagCodes
    Friend EmplStat As New bsDbfDataset("EMPLSTAT")
    Friend Facility As New bsDbfDataset("FACILITY", True)
    Friend Fee As New bsDbfDataset("FEE", True)
    Friend InsIdTypes As New InsIdTypes
    Friend InsType As New bsDbfDatasetInsType
    Friend Insur As New bsDbfDataset("INSUR", True)
    Friend Insurs As New Insurs
    Friend InsurDetails As New bsDbfDataset("INSURDETAILS", True)
    Friend Marital As New bsDbfDataset("MARITAL", True)
    Friend Medicare As New bsDbfDataset("MEDICARE", True)
    Friend Modifier As New bsDbfDataset("MODIFIER", True)
    Friend Notes As New Notes
    Friend P_Key As New bsDbfDataset("P_KEY")
    Friend PatDocs As New bsDbfDatasetPatDocs
    Friend PatExt As New bsDbfDatasetPatExt
    Friend PatGroup As New bsDbfDataset("PATGROUP", True)
    Friend Patient As New bsDbfDatasetPatient
    Friend PatIns As New bsDbfDataset("PATINS", True)
    Friend PaynAdj As New bsDbfDataset("PAYNADJ")
    Friend PayType As New bsDbfDataset("PAYTYPE")
    Friend Phys As New bsDbfDatasetPhys
    Friend PhysIds As New bsDbfDataset("PHYSIDS")
    Friend PriorAut As New bsDbfDataset("PRIORAUT")
    Friend ProcCode As New bsDbfDataset("PROCCODE", True)
    Friend Procs As New Procs
    Friend ProvNPI As New bsDbfDataset("PROVNPI", True)
    Friend Providers As New Providers
    Friend RepSet As New bsDbfDataset("REPSET")
    Friend Rooms As New Rooms
    Friend ServPl As New bsDbfDataset("SERVPL", True)
    Friend ServTp As New bsDbfDataset("SERVTP", True)
    Friend States As New bsDbfDataset("STATES", True)
    Friend SysInfo As New bsDbfDataset("SYSINFO")
    Friend Transact As New bsDbfDataset("TRANSACT")
    Friend UBCodes As New UBCodes
    Friend UBRevs As New UBRevs
    Friend Users As New bsDbfDatasetUsers
    Friend ZipCodes As New bsDbfDataset("ZIPCODES", True)
    ''' <summary>
    ''' The single cached connection shared by every query helper here. It is Nothing until
    ''' GetConnection opens it, and CloseConnection sets it back to Nothing, so the next query opens
    ''' a fresh connection.
    ''' </summary>
    Friend DbConnection As OleDbConnection

    ''' <summary>
    ''' LoadalDiagnos replaces this with a new list of AlRwUniData entries, one per diagnosis row,
    ''' in SCUTCODE order.
    ''' </summary>
    Friend AlDiagnos As ArrayList
    Friend AlProcCode As ArrayList
    Friend AlZipCodes As ArrayList

    '//Lists for temporary use 
    Friend InsTypePB33 As New InsTypePB33
    Friend DiagGroup As New DiagGroups
    Friend ProcGroup As New ProcGroups
    Friend Login As New bsDbfDataset("LOGIN")
    Friend AuditTrail As New bsDbfDataset("AUDITTRAIL")
    Friend ProcPush As New ProcPush
    ''' <summary>
    ''' IsActiveDiagnosisOnly works for one load only: LoadalDiagnos applies the ISINACTIVE filter
    ''' and then resets the flag to False.
    ''' </summary>
    Friend IsContainPushGroup As Boolean = False
    Friend IsActiveDiagnosisOnly As Boolean = False
    ''' <summary>
    ''' LoadalDiagnos resets this to False once the Diagnos view has been obtained. A load that
    ''' fails early leaves it unchanged.
    ''' </summary>
    Friend ReloadDiagnosis As Boolean = False

    Friend UBProcs As New bsDbfDataset("UBPROCS")

    ''' <summary>
    ''' Picks the provider ID qualifier by priority, UPIN first, then LICENSE, else "1C". A
    ''' non-blank PROVNPI then overrides all of these. For example, blank UPIN, LICENSE "123" and
    ''' blank NPI gives "0B", while any non-blank NPI gives "XX". The three columns must hold
    ''' strings, because CType of a DBNull to String throws InvalidCastException.
    ''' </summary>
    Friend Function GetProviderId(ByVal rwProv As DataRow) As String
        GetProviderId = ""
        If CType(rwProv.Item("PROVUPIN"), String).Trim() <> "" Then
            '1) UPIN
            GetProviderId = "1G"
        ElseIf CType(rwProv.Item("LICENSE"), String).Trim() <> "" Then
            '2) Staff ID (document # in our software)
            GetProviderId = "0B"
        Else
            GetProviderId = "1C"
        End If
        'NPI will be always ‘XX’
        If CType(rwProv.Item("PROVNPI"), String).Trim() <> "" Then
            GetProviderId = "XX"
        End If
    End Function

    ''' <summary>
    ''' Fills every column of a new row with an empty value of its type. String columns are padded
    ''' with spaces to the field's maximum length; for example, a length of 5 gives five spaces.
    ''' When the length is zero or less, the column gets "". Columns of any other type are reported
    ''' to ms with Er412 and left as they are.
    ''' </summary>
    Friend Sub ClearFieldsInNewRow(ByVal rw As DataRow, ByVal TableName As String)
        Dim colType As Type, nFieldMaxLen As Integer

        '//At the time of creation of new table, clear fields in row
        For nCol As Integer = 0 To rw.Table.Columns.Count - 1
            colType = rw.Table.Columns(nCol).DataType
            Select Case Trim(colType.FullName.ToUpper)
                Case "SYSTEM.STRING"
                    '//Numeric field: message IS NOT NULL in empty string
                    nFieldMaxLen = DS.GetFieldMaxLen(TableName, rw.Table.Columns(nCol).ColumnName.Trim.ToUpper)
                    If nFieldMaxLen > 0 Then
                        rw.Item(nCol) = Space(nFieldMaxLen)
                    Else
                        rw.Item(nCol) = ""
                    End If
                Case "SYSTEM.INT32"
                    rw.Item(nCol) = 0
                Case "SYSTEM.DECIMAL"
                    rw.Item(nCol) = 0
                Case "SYSTEM.BOOLEAN"
                    rw.Item(nCol) = False
                Case "SYSTEM.DATETIME"
                    ' Date columns get this fixed date as their empty value rather than DBNull.
                    rw.Item(nCol) = #12/30/1899#
                Case Else
                    ms("Er412:" & colType.FullName)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Same clearing as the overload above, except that string columns always get "" whatever their
    ''' field width.
    ''' </summary>
    Friend Sub ClearFieldsInNewRow(ByVal rw As DataRow)
        Dim colType As Type

        '//At the time of creation of new table, clear fields in row
        For nCol As Integer = 0 To rw.Table.Columns.Count - 1
            colType = rw.Table.Columns(nCol).DataType
            Select Case Trim(colType.FullName.ToUpper)
                Case "SYSTEM.STRING"
                    '//Numeric field: message IS NOT NULL in empty string
                    rw.Item(nCol) = ""
                Case "SYSTEM.INT32"
                    rw.Item(nCol) = 0
                Case "SYSTEM.DECIMAL"
                    rw.Item(nCol) = 0
                Case "SYSTEM.BOOLEAN"
                    rw.Item(nCol) = False
                Case "SYSTEM.DATETIME"
                    rw.Item(nCol) = #12/30/1899#
                Case Else
                    ms("Er412:" & colType.FullName)
            End Select
        Next
    End Sub

    Friend Function GetData(ByVal cSQLcommand As String, ByVal lShowSQLCommand As Boolean) As DataView
        ' When the flag is set, the SQL text is passed to tr before the query runs.
        If lShowSQLCommand Then tr(cSQLcommand)
        GetData = GetData(cSQLcommand)
    End Function

    ''' <summary>
    ''' Returns the first column of the first result row as a Decimal. It returns 0 when the query
    ''' fails, returns no rows, or that cell is DBNull.
    ''' </summary>
    Friend Function GetDataFieldDec(ByVal cSQLcommand As String) As Decimal
        Dim dvDataView As DataView
        GetDataFieldDec = 0
        dvDataView = GetData(cSQLcommand)
        If dvDataView Is Nothing Then Exit Function
        '//Check data on returned row
        If dvDataView.Table.Rows.Count = 0 Then Exit Function
        '//Check data on returned cell
        If TypeOf (dvDataView.Table.Rows(0).Item(0)) Is DBNull Then Exit Function
        GetDataFieldDec = CType(dvDataView.Table.Rows(0).Item(0), Decimal)
        dvDataView = Nothing
    End Function

    ''' <summary>
    ''' Same as GetDataFieldDec but converts to Integer. CType rounds a fractional value to the
    ''' nearest even integer, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Friend Function GetDataFieldInt(ByVal cSQLcommand As String) As Integer
        Dim dvDataView As DataView
        GetDataFieldInt = 0
        dvDataView = GetData(cSQLcommand)
        If dvDataView Is Nothing Then Exit Function
        '//Check data on returned row
        If dvDataView.Table.Rows.Count = 0 Then Exit Function
        '//Check data on returned cell
        If TypeOf (dvDataView.Table.Rows(0).Item(0)) Is DBNull Then Exit Function
        GetDataFieldInt = CType(dvDataView.Table.Rows(0).Item(0), Integer)
        dvDataView = Nothing
    End Function

    ''' <summary>
    ''' ExecuteScalar returns Nothing when there are no rows, and CInt(Nothing) is 0. A DBNull
    ''' result cannot be converted by CInt, so it goes to the Catch, is reported as Er009, and 0 is
    ''' returned. The command is disposed on both paths.
    ''' </summary>
    Friend Function GetDataCount(ByVal cSQLcommand As String) As Integer
        Dim oleCmd As OleDbCommand
        GetDataCount = 0
        oleCmd = New OleDbCommand(cSQLcommand, GetConnection())
        Try
            GetDataCount = CInt(oleCmd.ExecuteScalar())
        Catch ex As Exception
            mse("Er009" & en & ex.Message & en & "SQL command:" & en & cSQLcommand & en & ex.StackTrace)
        End Try
        oleCmd.Dispose()
        oleCmd = Nothing
    End Function


    ''' <summary>
    ''' Returns a scalar such as a SUM as a Decimal. A DBNull result, for example SUM over no
    ''' matching records, quietly gives 0, while a failed query is reported as Er010 and also gives
    ''' 0.
    ''' </summary>
    Friend Function GetDataSum(ByVal cSQLcommand As String) As Decimal
        Dim oleCmd As OleDbCommand
        Dim objSum As Object
        GetDataSum = 0
        oleCmd = New OleDbCommand(cSQLcommand, GetConnection())
        Try
            objSum = oleCmd.ExecuteScalar()
            If TypeOf (objSum) Is DBNull Then
                '//This is a valid case. No records satisfy condition in SQL command.
            Else
                GetDataSum = CType(objSum, Decimal)
            End If
            objSum = Nothing
        Catch ex As Exception
            mse("Er010" & en & ex.Message & en & "SQL command:" & en & cSQLcommand & en & ex.StackTrace)
        End Try
        oleCmd.Dispose()
        oleCmd = Nothing
    End Function

    ''' <summary>
    ''' Reads the whole result into a temporary table and returns only its first row, or Nothing
    ''' when there are no rows or the query fails. Every row is still read, so the cost grows with
    ''' the full result size.
    ''' </summary>
    Friend Function GetDataRow(ByVal cSQLcommand As String) As DataRow
        Dim dtTable As New DataTable("DATATABLE")
        Dim oleCmd As New OleDbCommand(cSQLcommand, GetConnection())
        Dim dr As OleDbDataReader
        Dim rwRow As DataRow
        Dim rwValues() As Object
        Dim Ex, Ex1 As Exception
        Try
            dr = oleCmd.ExecuteReader
        Catch Ex
            ' A failure to execute is titled "OLEDB Error 06". A failure while reading rows below
            ' is titled "OLEDB Error 04".
            MessageBox.Show(Ex.Message & en & "SQL command:" & en & cSQLcommand & en & Ex.StackTrace, "OLEDB Error 06", MessageBoxButtons.OK, MessageBoxIcon.Error)
            oleCmd.Dispose()
            GetDataRow = Nothing
            Exit Function
        End Try
        ' The column names and types come from the reader's schema, so the table matches whatever
        ' columns the SQL selects.
        For indx As Integer = 0 To dr.FieldCount - 1
            dtTable.Columns.Add(dr.GetName(indx), dr.GetFieldType(indx))
        Next
        ' One buffer sized to the field count is reused for every row. Rows.Add copies the values
        ' into a new row, so overwriting the buffer on the next Read does not change rows already
        ' added.
        ReDim rwValues(dr.FieldCount - 1)
        Try
            While dr.Read()
                dr.GetValues(rwValues)
                dtTable.Rows.Add(rwValues)
            End While
        Catch Ex1
            MessageBox.Show("SQL command failed:" & vbCr & cSQLcommand & vbCr & Ex1.ToString, "OLEDB Error 04", MessageBoxButtons.OK, MessageBoxIcon.Error)
            dr.Close()
            oleCmd.Dispose()
            GetDataRow = Nothing
            Exit Function
        End Try
        dr.Close()
        oleCmd.Dispose()
        rwRow = Nothing
        If dtTable.Rows.Count > 0 Then
            rwRow = dtTable.Rows(0)
        End If
        dtTable.Dispose()
        dtTable = Nothing
        GetDataRow = rwRow
    End Function

    ''' <summary>
    ''' Runs a query and wraps the copied rows in an unsorted, unfiltered DataView in reader order.
    ''' It returns Nothing on any failure, so callers must check for Nothing, as GetDataFieldDec
    ''' does.
    ''' </summary>
    Friend Function GetData(ByVal cSQLcommand As String) As DataView
        Dim dtTable As New DataTable("DATATABLE")
        Dim dvTable As DataView
        Dim oleCmd As New OleDbCommand(cSQLcommand, GetConnection())
        Dim dr As OleDbDataReader
        Dim rwValues() As Object
        Dim indx As Integer
        Dim Ex, Ex1 As Exception
        Try
            dr = oleCmd.ExecuteReader
        Catch Ex
            MessageBox.Show(Ex.Message & en & "SQL command:" & en & cSQLcommand & en & Ex.StackTrace, "OLEDB Error 03", MessageBoxButtons.OK, MessageBoxIcon.Error)
            oleCmd.Dispose()
            GetData = Nothing
            Exit Function
        End Try
        For indx = 0 To dr.FieldCount - 1
            dtTable.Columns.Add(dr.GetName(indx), dr.GetFieldType(indx))
        Next
        ReDim rwValues(dr.FieldCount - 1)
        Try
            While dr.Read()
                dr.GetValues(rwValues)
                dtTable.Rows.Add(rwValues)
            End While
        Catch Ex1
            MessageBox.Show("SQL command failed:" & vbCr & cSQLcommand & vbCr & Ex1.ToString, "OLEDB Error 04", MessageBoxButtons.OK, MessageBoxIcon.Error)
            dr.Close()
            oleCmd.Dispose()
            GetData = Nothing
            Exit Function
        End Try
        dvTable = New DataView(dtTable)
        dr.Close()
        oleCmd.Dispose()
        GetData = dvTable
    End Function
    '//------------------------------------

    Friend Function GetDataTable(ByVal cSQLcommand As String) As DataTable
        ' Same reader-to-table copy as GetData, but returns the DataTable itself, or Nothing on
        ' failure.
        Dim dtTable As New DataTable("DATATABLE")
        Dim oleCmd As New OleDbCommand(cSQLcommand, GetConnection())
        Dim dr As OleDbDataReader
        Dim rwValues() As Object
        Dim indx As Integer
        Dim Ex, Ex1 As Exception
        Try
            dr = oleCmd.ExecuteReader
        Catch Ex
            MessageBox.Show(Ex.Message & en & "SQL command:" & en & cSQLcommand & en & Ex.StackTrace, "OLEDB Error 03", MessageBoxButtons.OK, MessageBoxIcon.Error)
            oleCmd.Dispose()
            Return Nothing
        End Try
        For indx = 0 To dr.FieldCount - 1
            dtTable.Columns.Add(dr.GetName(indx), dr.GetFieldType(indx))
        Next
        ReDim rwValues(dr.FieldCount - 1)
        Try
            While dr.Read()
                dr.GetValues(rwValues)
                dtTable.Rows.Add(rwValues)
            End While
        Catch Ex1
            MessageBox.Show("SQL command failed:" & vbCr & cSQLcommand & vbCr & Ex1.ToString, "OLEDB Error 04", MessageBoxButtons.OK, MessageBoxIcon.Error)
            dr.Close()
            oleCmd.Dispose()
            Return Nothing
        End Try
        dr.Close()
        oleCmd.Dispose()
        Return dtTable
    End Function

    Friend Function Execute(ByVal cSQLcommand As String, ByVal lShowSQLCommand As Boolean) As Boolean
        ' When the flag is set, the SQL text is passed to tr before the command runs.
        If lShowSQLCommand Then tr(cSQLcommand)
        Execute = Execute(cSQLcommand)
    End Function

    ''' <summary>
    ''' Runs a non-query command. It returns True on success, or False after reporting the error to
    ''' mse as Er342.
    ''' </summary>
    Friend Function Execute(ByVal cSQLcommand As String) As Boolean
        Dim oleCmd As New OleDbCommand(cSQLcommand, GetConnection())
        Try
            oleCmd.ExecuteNonQuery()
            Execute = True
        Catch ex As Exception
            mse("Er342" & en & ex.Message & en & "Command: " & cSQLcommand & en & ex.StackTrace)
            Execute = False
        End Try
        oleCmd.Dispose()
    End Function
    '//-------------------------------

    Friend Function Execute(ByVal cSQLcommand1 As String, ByVal cSQLcommand2 As String) As Boolean
        ' Runs the two commands in order on the shared connection, without a transaction. If the
        ' first one fails, the second never runs. If the second one fails, the first one's changes
        ' remain, and False is returned either way.
        Dim oleCmd As OleDbCommand = Nothing
        Try
            oleCmd = New OleDbCommand(cSQLcommand1, GetConnection())
            oleCmd.ExecuteNonQuery()
            ' The first command is disposed before the variable is reused, so the final Dispose
            ' only needs to handle the last command created.
            oleCmd.Dispose()
            oleCmd = New OleDbCommand(cSQLcommand2, GetConnection())
            oleCmd.ExecuteNonQuery()
            Execute = True
        Catch ex As Exception
            ms(ex.Message & vbCr & "Command: " & cSQLcommand1 & vbCr & "Command2: " & cSQLcommand2, "DM.Execute2")
            Execute = False
        End Try
        If oleCmd IsNot Nothing Then oleCmd.Dispose()
    End Function

    ''' <summary>
    ''' Runs three commands in order with the same rules as the two-command overload: the commands
    ''' after a failed one are skipped, and earlier changes are kept.
    ''' </summary>
    Friend Function Execute(ByVal cSQLcommand1 As String, ByVal cSQLcommand2 As String, ByVal cSQLcommand3 As String) As Boolean
        Dim oleCmd As OleDbCommand = Nothing
        Try
            oleCmd = New OleDbCommand(cSQLcommand1, GetConnection())
            oleCmd.ExecuteNonQuery()
            oleCmd.Dispose()
            oleCmd = New OleDbCommand(cSQLcommand2, GetConnection())
            oleCmd.ExecuteNonQuery()
            oleCmd.Dispose()
            oleCmd = New OleDbCommand(cSQLcommand3, GetConnection())
            oleCmd.ExecuteNonQuery()
            Execute = True
        Catch ex As Exception
            ms(ex.Message & vbCr & "Command1: " & cSQLcommand1 & vbCr & "Command2: " & cSQLcommand2 & vbCr & "Command3: " & cSQLcommand3, "DM.Execute3")
            Execute = False
        End Try
        If oleCmd IsNot Nothing Then oleCmd.Dispose()
    End Function

    ''' <summary>
    ''' Opens a separate, temporary connection rather than the cached DbConnection, so a test does
    ''' not disturb running queries. It returns False on an open error or when the user declines to
    ''' continue with a different provider version.
    ''' </summary>
    Friend Function TestConnection() As Boolean
        Dim cConnection As String
        Dim conn As OleDbConnection
        cConnection = _
            "Provider=" & DbfDataProvider & _
            ";Data source=" & DbfDataPath & ";"
        Try
            conn = New OleDbConnection(cConnection)
            conn.Open()
        Catch ex As Exception
            conn = Nothing
            ' IndexOf = 0 matches only when the message starts with "INVALID PATH". Any other
            ' error falls through to the general provider message.
            If ex.Message.ToUpper.IndexOf("INVALID PATH") = 0 Then
                MessageBox.Show("Cannot find data in folder: " & DbfDataPath & vbCr _
                    & "Please check ZENTEVEL OFFICE.INI file, parameter DATAPATH.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            MessageBox.Show("Error VFPOLEDB provider: " & ex.Message & vbCr & vbCr _
            & "Connection: " & cConnection & vbCr & vbCr _
            & "Please run Full Setup of " & C_MED & " to install VFPOLEDB Provider.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        'Check provider version
        If conn.ServerVersion.Substring(0, 10) <> "09.00.0000" Then
            ' Only the first 10 characters of ServerVersion are compared. For example,
            ' "09.00.0000.3504" passes, while any other build prefix asks the user, with No as the
            ' default button.
            If MessageBox.Show("You have installed VFPOLEDB Provider that is incompatible with " & C_MED & vbCr _
                & "Installed VFPOLEDB Provider version is " & conn.ServerVersion & vbCr _
                & "Required VFPOLEDB Provider version is " & "09.00.0000.3504" & vbCr _
                & "It is strongly recommended to upgrade VFPOLEDB Provider." & vbCr _
                & "Would you like to continue?", _
                C_MED, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) _
            <> DialogResult.Yes Then
                conn.Close()
                conn.Dispose()
                conn = Nothing
                Return False
            End If
        End If
        conn.Close()
        conn.Dispose()
        conn = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Opens the shared connection on first use and returns the cached one on later calls. If
    ''' opening fails, the field is reset to Nothing and Nothing is returned, so the next call tries
    ''' again. Commands built on a Nothing connection throw when they execute, and each helper's own
    ''' Catch reports it.
    ''' </summary>
    Friend Function GetConnection() As OleDbConnection
        If DbConnection Is Nothing Then
            DbConnection = New OleDbConnection("provider=" & DbfDataProvider & ";data source=" & DbfDataPath & ";timeout=0;")
            Try
                DbConnection.Open()
            Catch ex As Exception
                DbConnection = Nothing
                ShowError("Error VFPOLEDB driver!" & vbCr & vbCr & ex.ToString & vbCr & vbCr & trGetStack())
            End Try
        End If
        GetConnection = DbConnection
    End Function

    ''' <summary>
    ''' Closes the current connection and opens a new one, which GetConnection then caches.
    ''' </summary>
    Friend Function GetReOpenConnection() As OleDbConnection
        CloseConnection()
        Return GetConnection()
    End Function

    ''' <summary>
    ''' Both branches leave DbConnection as Nothing and call ReleaseObjectPool. Errors from Close
    ''' and ReleaseObjectPool are ignored, so closing never throws.
    ''' </summary>
    Friend Sub CloseConnection()
        If DbConnection Is Nothing Then
            DbConnection = Nothing
            OleDbConnection.ReleaseObjectPool()
            DbConnection = Nothing
        Else
            Try
                DbConnection.Close()
                DbConnection = Nothing
            Catch ex As Exception
            End Try
            Try
                OleDbConnection.ReleaseObjectPool()
            Catch ex As Exception
            End Try
            DbConnection = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A count of -1 means load every row of the view. Any other value is used as the last index to
    ''' load.
    ''' </summary>
    Friend Function LoadalDiagnos(ByVal nSelCount As Integer) As Boolean
        Return LoadalDiagnos(Nothing, nSelCount)
    End Function

    Friend Function LoadalDiagnos() As Boolean
        Return LoadalDiagnos(Nothing, -1)
    End Function
    Friend Function LoadalDiagnos(ByVal oFrWaitLoading As FrWaitLoading) As Boolean
        Return LoadalDiagnos(oFrWaitLoading, -1)
    End Function
    Friend Function LoadalProcCode(ByVal oFrWaitLoading As FrWaitLoading) As Boolean
        Return LoadalProcCode(oFrWaitLoading, -1)
    End Function
    Friend Function LoadalProcCode() As Boolean
        Return LoadalProcCode(Nothing, -1)
    End Function
    ''' <summary>
    ''' Rebuilds AlDiagnos from the Diagnos view sorted by SCUTCODE. The loop runs from 0 to
    ''' nSelCount inclusive, so nSelCount = 10 loads 11 rows, and nSelCount must be less than the
    ''' view's row count. When the view is empty and -1 is passed, the loop is skipped and an empty
    ''' list is returned with True.
    ''' </summary>
    Friend Function LoadalDiagnos(ByVal oFrWaitLoading As FrWaitLoading, ByVal nSelCount As Integer) As Boolean
        Dim nIndex As Integer, v As DataView
        Dim rwv As DataRowView, nCount As Integer
        Dim IsShowProgress As Boolean = True, nTotalCount As Integer, nProgress As Integer
        AlDiagnos = Nothing
        AlDiagnos = New ArrayList()
        If oFrWaitLoading Is Nothing Then IsShowProgress = False
        '//--
        v = Main.DM.Diagnos.GetDataView()
        ' When there is no view, this returns before either flag is cleared, so
        ' IsActiveDiagnosisOnly stays set for the next call.
        If v Is Nothing Then Return False
        v.Sort = "SCUTCODE"
        If IsActiveDiagnosisOnly Then
            v.RowFilter = ("ISINACTIVE = FALSE")
            IsActiveDiagnosisOnly = False
        End If
        Main.DM.ReloadDiagnosis = False
        '//---
        If IsShowProgress Then
            ' v.Count / 50 is a Double, and CInt rounds it to the nearest even integer, so 75 rows
            ' gives 1.5, which becomes 2. The bar then advances one step every nTotalCount + 1
            ' rows, starting from its current value. For example, 5000 rows gives nTotalCount 100,
            ' a step every 101 rows, and about 49 steps in all.
            nTotalCount = CInt(v.Count / 50)
            nProgress = oFrWaitLoading.PbLoading.Value
        End If
        nCount = 0
        If nSelCount = -1 Then
            nIndex = v.Count - 1
        Else
            nIndex = nSelCount
        End If
        For i As Integer = 0 To nIndex
            rwv = v.Item(i)
            ' ID, SCUTCODE, NAME and CSTATUS must be non-null in every loaded row, because CType
            ' of a DBNull to Integer or String throws.
            AlDiagnos.Add(New AlRwUniData(CType(rwv("ID"), Integer), CType(rwv("SCUTCODE"), String), CType(rwv("NAME"), String), CType(rwv("CSTATUS"), String)))
            rwv = Nothing
            nCount = nCount + 1
            If IsShowProgress Then
                If nCount > nTotalCount Then
                    nCount = 0
                    nProgress = nProgress + 1
                    oFrWaitLoading.SetProgress(nProgress)
                End If
            End If
        Next
        ' Only the view is disposed here. The list keeps its own AlRwUniData copies of the values.
        v.Dispose()
        v = Nothing
        Return True
    End Function


End Class
