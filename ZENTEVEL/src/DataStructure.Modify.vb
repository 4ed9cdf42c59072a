' Builds positional OleDb insert and update commands from per-field metadata in TablesStructure
' (TABLENAME, FIELDNAME, FIELDTYPE, FIELDLEN), mapping one-letter field types to OleDbType values
' and sizes. It also runs the structure-update step for one entry of dsTablesList, whose STATUS
' moves to ST_MODISTRU and then to ST_OK or an error status. For PATIENT2 this step first copies
' the primary and secondary insurance columns into INSURDETAILS rows. GetDataViewTablesList must
' fill dsTablesList before ModiStruOneTable indexes into it, and progress is reported through the
' FrReindex form passed as lo.
Imports OleDb
Imports System.Math

Partial Public Class DataStructure
	Implements IDisposable

#Region "Data"
#End Region

#Region "Accesories"

	''' <summary>
	''' Removes a fixed set of files from DbfDataPath.
	''' </summary>
	Public Sub DeleteOldDbf()
		Main.DeleteFile(Main.DbfDataPath + "DATASTRU.DBF")
		Main.DeleteFile(Main.DbfDataPath + "FOXUSER.DBF")
		Main.DeleteFile(Main.DbfDataPath + "FOXUSER.FPT")
		' PATIENT.DBF is deleted only when both PATIENT1.DBF and PATIENT2.DBF exist.
		If Main.IsFileExist(Main.DbfDataPath + "PATIENT1.DBF") AndAlso Main.IsFileExist(Main.DbfDataPath + "PATIENT2.DBF") Then
			Main.DeleteFile(Main.DbfDataPath + "PATIENT.DBF")
		End If
		Main.DeleteFile(Main.DbfDataPath + "PAYNBILL.DBF")
		Main.DeleteFile(Main.DbfDataPath + "MCLOG.TXT")
		Main.DeleteFile(Main.DbfDataPath + "MEDEFFECT.ZIP")
	End Sub

	''' <summary>
	''' Returns the stored nFieldLen of the field, or 0 when either the table lookup or the field
	''' lookup gives Nothing.
	''' </summary>
	Public Function GetFieldMaxLen(ByVal TableName As String, ByVal FieldName As String) As Integer
		Dim nRet As Integer = 0, oTable As TableInfo, FldInfo As FieldInfo
		oTable = oTables(TableName)
		If Not oTable Is Nothing Then
			FldInfo = oTable.GetField(FieldName)
			If Not FldInfo Is Nothing Then nRet = FldInfo.nFieldLen
		End If
		FldInfo = Nothing : oTable = Nothing
		Return nRet
	End Function

#End Region

#Region "Paths"

#End Region

#Region "Converting"

#End Region

	''' <summary>
	''' OleDb parameters are positional, so the order of the Parameters.Add calls must match the
	''' order of the ? marks. All non-ID fields are added first and ID is added last, for the
	''' trailing WHERE. For example, fields ID,NAME,AGE give "update T set NAME=?,AGE=? where ID=?".
	''' </summary>
	Public Function GetUpdateCommand(ByVal TableName As String, ByVal rw As DataRow, ByVal CurID As Integer, ByVal lConnection As OleDBConnection) As OleDBCommand
		Dim sqlComm As String
		sqlComm = "update " + TableName + " set "

		Dim DT As DataView
		Dim nLen As Integer
		Dim newType As OleDB.OleDbType
		Dim I As Integer
		DT = New DataView(TablesStructure.Tables(0))
		DT.AllowNew = False
		' Only the metadata rows of this table are kept, compared after trimming both sides, and
		' the view order decides the column order.
		DT.RowFilter = "trim([TABLENAME])='" & trim(TableName) & "'"
		Dim lnCount As Integer = DT.Count

		'Build the command sqlComm
		Dim lnRowID As Integer
		For I = 0 To lnCount - 1
			If Trim(DT.Item(I)("FIELDNAME").ToString) <> "ID" Then
				sqlComm = sqlComm & Trim(DT.Item(I)("FIELDNAME").ToString) & "=?"
				' When ID is the last field, the field before it has already written a comma. The
				' TrimEnd below removes it: for NAME,ID the text "NAME=?," becomes "NAME=? where
				' ID=?".
				If I < lnCount - 1 Then sqlComm = sqlComm & ","
			Else
				' Stores the metadata row of ID so that its parameter can be built after the loop.
				' The table's metadata is expected to contain an ID field.
				lnRowID = I
			End If
		Next
		sqlComm = sqlComm.TrimEnd(","c) & " where ID=?"

		'Create Comamnd
		GetUpdateCommand = New OleDbCommand(sqlComm, lConnection)
		'Put parameters
		Dim FieldName As String
		For I = 0 To lnCount - 1
			If Trim(DT.Item(I)("FIELDNAME").ToString) = "ID" Then Continue For
			FieldName = trim(DT.Item(I)("FIELDNAME").ToString)
			newType = _GetFieldNewType(DT.Item(I)("FIELDTYPE").ToString)
			nLen = _GetFieldNewLen(DT.Item(I)("FIELDTYPE").ToString, CInt(DT.Item(I)("FIELDLEN")))
			' Size and source column come from the metadata, and the value is read from rw by the
			' same field name, so rw needs a column for every field listed.
			GetUpdateCommand.Parameters.Add("@" + FieldName, newType, nLen, FieldName).Value = rw.Item(FieldName)
		Next
		FieldName = Trim(DT.Item(lnRowID)("FIELDNAME").ToString)
		newType = _GetFieldNewType(DT.Item(lnRowID)("FIELDTYPE").ToString)
		nLen = _GetFieldNewLen(DT.Item(lnRowID)("FIELDTYPE").ToString, CInt(DT.Item(lnRowID)("FIELDLEN")))
		' Added last so that it binds to the final ? in "where ID=?". Its value is taken from rw's
		' ID column.
		GetUpdateCommand.Parameters.Add("@" + FieldName, newType, nLen, FieldName).Value = rw.Item("ID")
	End Function

	''' <summary>
	''' Lists every field, ID included, in metadata order, with one ? for each field. For example,
	''' fields ID,NAME give "insert into T (ID,NAME) VALUES (?,?)", and both values are taken from
	''' rw.
	''' </summary>
	Public Function GetInsertCommand(ByVal TableName As String, ByVal rw As DataRow, ByVal CurID As Integer, ByVal lConnection As OleDBConnection) As OleDBCommand
		Dim sqlComm As String
		sqlComm = "insert into " + TableName + " ("

		Dim DT As DataView
		Dim nLen As Integer
		Dim newType As OleDB.OleDbType
		Dim I As Integer
		DT = New DataView(TablesStructure.Tables(0))
		DT.AllowNew = False
		DT.RowFilter = "trim([TABLENAME])='" & trim(TableName) & "'"
		Dim lnCount As Integer = DT.Count

		'Build the command sqlComm
		For I = 0 To lnCount - 1
			sqlComm = sqlComm & Trim(DT.Item(I)("FIELDNAME").ToString)
			If I < lnCount - 1 Then sqlComm = sqlComm & ","
		Next
		sqlComm = sqlComm & ") VALUES ("
		For I = 0 To lnCount - 1
			sqlComm = sqlComm & "?"
			If I < lnCount - 1 Then sqlComm = sqlComm & ","
		Next
		sqlComm = sqlComm & ")"

		'Create Comamnd
		GetInsertCommand = New OleDbCommand(sqlComm, lConnection)
		'Put parameters
		For I = 0 To lnCount - 1
			Dim FieldName As String
			'Find FieldName
			FieldName = trim(DT.Item(I)("FIELDNAME").ToString)
			newType = _GetFieldNewType(DT.Item(I)("FIELDTYPE").ToString)
			nLen = _GetFieldNewLen(DT.Item(I)("FIELDTYPE").ToString, CInt(DT.Item(I)("FIELDLEN")))
			GetInsertCommand.Parameters.Add("@" + FieldName, newType, nLen, FieldName).Value = rw.Item(FieldName)
		Next
		newType = OleDB.OleDbType.Empty
		DT.Dispose()
		DT = Nothing
	End Function

	''' <summary>
	''' Makes two passes over PATIENT2. The first inserts a Primary INSURDETAILS row for every
	''' patient, and the second inserts a Secondary row only where SIIDINSUR &gt; 0. Each row gets a
	''' new ID from Main.PK. A failing row is reported and the connection is closed, but the loop
	''' goes on, and the function returns True either way.
	''' </summary>
	Public Function InsuranceMove(ByVal lo As Object) As Boolean
		Dim sql As String
		sql = " select ID,PIIDINSUR,PIIDNO,PIGROUPNO,PIEMPLOYER,PISTDATE,PIEXPDATE,PICOPAYIND,PICOPAYDOL,PICOPAYPER,PIASSAME,PILASTNAME,PIFIRSTNAM,PIADDRESS,PICITY,PIIDSTATE,PIZIPCODE,PIZIPEXT,PIIDPATINS,PIISSIGN,PIDOB,PISEX from PATIENT2 "
		Dim dv As DataView = DM.GetData(sql)
		Dim j As Integer
		Dim lcmd As OleDbCommand
		Dim lRows As Integer = dv.Count
		Dim oItem As DataRow
		For j = 0 To lRows - 1
			Try
				' The first pass fills the lower half of the bar: with lRows = 11 it goes from 0
				' to 5, and the second pass goes from 5 to 10.
				CType(lo, FrReindex).ProgBarRefresh(j \ 2, lRows - 1)
				oItem = dv.Table.Rows(j)
				lcmd = GetInsertINSURDETAILS(Main.PK.GetNewId, oItem, DM.GetConnection, "Primary")
				If Not lcmd Is Nothing Then lcmd.ExecuteNonQuery()
				lcmd = Nothing
			Catch e As Exception
				lcmd = Nothing
				ShowError("Error inserting into INSURDETAILS!" & vbCr & _
						  vbCr & e.ToString & vbCr & _
						  vbCr & trGetStack)
				DM.CloseConnection()
			End Try
		Next
		sql = " select ID,SIIDINSUR,SIIDNO,SIGROUPNO,SIEMPLOYER,SISTDATE,SIEXPDATE,SICOPAYIND,SICOPAYDOL,SICOPAYPER,SIASSAME,SILASTNAME,SIFIRSTNAM,SIADDRESS,SICITY,SIIDSTATE,SIZIPCODE,SIZIPEXT,SIIDPATINS,SIISSIGN,SIDOB,SISEX from PATIENT2 "
		dv = DM.GetData(sql)
		lRows = dv.Count
		For j = 0 To lRows - 1
			Try
				' Starts at half of lRows - 1, so the two passes together reach about lRows - 1.
				CType(lo, FrReindex).ProgBarRefresh((lRows - 1) \ 2 + j \ 2, lRows - 1)
				oItem = dv.Table.Rows(j)
				If CType(oItem("SIIDINSUR"), Integer) > 0 Then
					lcmd = GetInsertINSURDETAILS(Main.PK.GetNewId, oItem, DM.GetConnection, "Secondary")
				Else
					Continue For
				End If
				If Not lcmd Is Nothing Then lcmd.ExecuteNonQuery()
				lcmd = Nothing
			Catch e As Exception
				lcmd = Nothing
				ShowError("Error inserting into INSURDETAILS!" & vbCr & _
						  vbCr & e.ToString & vbCr & _
						  vbCr & trGetStack)
				DM.CloseConnection()
			End Try
		Next
		DM.CloseConnection()
		Return True
	End Function

	''' <summary>
	''' Returns Nothing for a Secondary row with no insurer. Otherwise it builds an insert over all
	''' INSURDETAILS fields in metadata order and fills the values by field name.
	''' </summary>
	Public Function GetInsertINSURDETAILS(ByVal NewId As Integer, ByVal rw As DataRow, ByVal lConnection As OleDBConnection, ByVal InsType As String) As OleDBCommand
		If InsType.Equals("Secondary") AndAlso CType(rw("SIIDINSUR"), Integer) = 0 Then Return Nothing
		Dim sqlComm As String
		sqlComm = "insert into INSURDETAILS ("
		Dim DT As DataView
		Dim nLen As Integer
		Dim newType As OleDB.OleDbType
		Dim I As Integer
		DT = New DataView(TablesStructure.Tables(0))
		DT.AllowNew = False
		DT.RowFilter = "trim([TABLENAME])='INSURDETAILS'"
		Dim lnCount As Integer = DT.Count

		'Build the command sqlComm
		For I = 0 To lnCount - 1
			sqlComm = sqlComm & Trim(DT.Item(I)("FIELDNAME").ToString)
			If I < lnCount - 1 Then sqlComm = sqlComm & ","
		Next
		sqlComm = sqlComm & ") VALUES ("
		For I = 0 To lnCount - 1
			sqlComm = sqlComm & "?"
			If I < lnCount - 1 Then sqlComm = sqlComm & ","
		Next
		sqlComm = sqlComm & ")"

		'Create Comamnd
		GetInsertINSURDETAILS = New OleDbCommand(sqlComm, lConnection)
		'Put parameters
		For I = 0 To lnCount - 1
			Dim FieldName As String
			Dim SourceField As String
			'Find FieldName
			FieldName = trim(DT.Item(I)("FIELDNAME").ToString)
			newType = _GetFieldNewType(DT.Item(I)("FIELDTYPE").ToString)
			nLen = _GetFieldNewLen(DT.Item(I)("FIELDTYPE").ToString, CInt(DT.Item(I)("FIELDLEN")))
			' ISACTIVE, INSTYPE and ID get fixed values. IDPATIENT takes the source row's ID, and
			' every other field reads the source column with a PI or SI prefix. For example, IDNO
			' reads PIIDNO for Primary and SIIDNO for Secondary.
			Select Case FieldName
				Case "ISACTIVE"
					GetInsertINSURDETAILS.Parameters.Add("@" + FieldName, newType, nLen, FieldName).Value = True
				Case "INSTYPE"
					GetInsertINSURDETAILS.Parameters.Add("@" + FieldName, newType, nLen, FieldName).Value = InsType
				Case "ID"
					GetInsertINSURDETAILS.Parameters.Add("@" + FieldName, newType, nLen, FieldName).Value = NewId
				Case Else
					If FieldName = "IDPATIENT" Then
						SourceField = "ID"
					ElseIf InsType.Equals("Primary") Then
						SourceField = "PI" + FieldName
					Else
						SourceField = "SI" + FieldName
					End If
					GetInsertINSURDETAILS.Parameters.Add("@" + FieldName, newType, nLen, FieldName).Value = rw.Item(SourceField)
			End Select
		Next
		newType = OleDB.OleDbType.Empty
		DT.Dispose()
		DT = Nothing
	End Function
	''' <summary>
	''' Maps C, N, I, L and D to VarChar, Numeric, Integer, Boolean and Date. Any other code is
	''' reported through mse and then treated as VarChar.
	''' </summary>
	Private Function _GetFieldNewType(ByVal lcType As String) As OleDB.OleDbType
		Select Case lcType
			Case "C"
				Return OleDb.OleDbType.VarChar
			Case "N"
				Return OleDb.OleDbType.Numeric
			Case "I"
				Return OleDb.OleDbType.Integer
			Case "L"
				Return OleDb.OleDbType.Boolean
			Case "D"
				Return OleDb.OleDbType.Date
			Case Else
				mse("Er521:" & lcType)
				Return OleDb.OleDbType.VarChar
		End Select
	End Function
	Private Function _GetFieldNewLen(ByVal lcType As String, ByVal lnLen As Integer) As Integer
		Select Case lcType
			Case "C"
				Return lnLen
			Case "N"
				Return lnLen
			Case "I"
				Return 8
			Case "L"
				Return lnLen
			Case "D"
				Return lnLen
			Case Else
				mse("Er788:" & lcType)
				Return 0
		End Select
	End Function

#Region "Modify Structure Table"

	''' <summary>
	''' Rebuilds the list through GetDataViewTablesList, so every STATUS in dsTablesList is reset to
	''' "?" as a side effect.
	''' </summary>
	Public Function GetNameTables() As ArrayList
		Dim ldv As DataView
		ldv = GetDataViewTablesList()
		Dim md As ArrayList = New ArrayList
		Dim I As Integer
		For I = 0 To ldv.Count - 1
			md.Add(CStr(ldv.Item(I)("TABLENAME")))
		Next
		ldv.Dispose()
		ldv = Nothing
		Return md
	End Function

	''' <summary>
	''' Adds one row each time TABLENAME changes from the previous row, so TablesStructure must be
	''' grouped by table. Rows A,A,B,A give A,B,A. Each call replaces dsTablesList and dvTablesList.
	''' </summary>
	Public Function GetDataViewTablesList() As DataView
		Dim I As Integer
		'Create dataset for list structure files to modify
		dsTablesList = New DataSet
		dsTablesList.Tables.Add()
		dsTablesList.Tables(0).TableName = "TABLESLIST"
		dsTablesList.Tables(0).Columns.Add(New DataColumn("TABLENAME", Type.GetType("System.String")))
		dsTablesList.Tables(0).Columns.Add(New DataColumn("STATUS", Type.GetType("System.String")))
		Dim lnCount As Integer = TablesStructure.Tables(0).Rows.Count
		' The starting "?" value differs from any real name, so the first row always starts a new
		' entry.
		Dim lcTableName As String = "?"
		Dim ldrAdd As DataRow
		For I = 0 To lnCount - 1
			If lcTableName <> TablesStructure.Tables(0).Rows(I)("TABLENAME").ToString Then
				lcTableName = TablesStructure.Tables(0).Rows(I)("TABLENAME").ToString
				ldrAdd = dsTablesList.Tables(0).NewRow
				ldrAdd("TABLENAME") = lcTableName : ldrAdd("STATUS") = "?"
				dsTablesList.Tables(0).Rows.Add(ldrAdd)
			End If
		Next I
		dvTablesList = New DataView(dsTablesList.Tables(0))
		Return dvTablesList
	End Function

	''' <summary>
	''' A row already at ST_OK is skipped, and only the progress bar is swept. Any other row is
	''' marked ST_MODISTRU, the form is refreshed, a missing DBF is created, and the structure is
	''' updated. The function returns False and stores an error status on failure.
	''' </summary>
	Public Function ModiStruOneTable(ByVal CurRowIndex As Integer, _
												ByVal lo As Object) As Boolean
		Dim lcTableName, FullFileName As String
		Dim lcRow As DataRowView
		Dim DT As DataView
		Dim ArchiveBefore As Boolean
		If dsTablesList.Tables(0).Rows(CurRowIndex)("STATUS").ToString <> ST_OK Then
			ArchiveBefore = False
			dsTablesList.Tables(0).Rows(CurRowIndex)("STATUS") = ST_MODISTRU
			CType(lo, FrReindex).FormRefresh()
			lcTableName = trim(dsTablesList.Tables(0).Rows(CurRowIndex)("TABLENAME").ToString.ToUpper)
			' The insurance move runs only for PATIENT2, and only when PInsuranceIsExist is False
			' and Pat2IsExist is True.
			If lcTableName.Equals("PATIENT2") And Not PInsuranceIsExist And Pat2IsExist Then
				If InsuranceMove(lo) Then
					' After the bulk move, each patient still without an INSURDETAILS row gets one
					' here, through single-row inserts.
					DT = DM.GetData("SELECT * FROM PATIENT2 WHERE ID NOT IN(SELECT idpatient FROM insurdetails)")
					If DT IsNot Nothing AndAlso DT.Count > 0 Then
						For Each lcRow In DT
							If CType(lcRow.Item("PIIDINSUR"), Integer) > 0 Then
								'Primary
								_ExecuteInsurInsert(PK.GetNewId(), _
										   lcRow.Item("ID"), "Primary", True, _
										   lcRow.Item("PIIDINSUR"), _
										   CType(lcRow.Item("PIIDNO"), String), _
										   CType(lcRow.Item("PIGROUPNO"), String), _
										   CType(lcRow.Item("PIEMPLOYER"), String), _
										   CType(lcRow.Item("PISTDATE"), Date), _
										   CType(lcRow.Item("PIEXPDATE"), Date), _
										   CType(lcRow.Item("PICOPAYIND"), Boolean), _
										   lcRow.Item("PICOPAYDOL"), _
										   lcRow.Item("PICOPAYPER"), _
										   CType(lcRow.Item("PIASSAME"), Boolean), _
										   CType(lcRow.Item("PILASTNAME"), String), _
										   CType(lcRow.Item("PIFIRSTNAM"), String), _
										   CType(lcRow.Item("PIADDRESS"), String), _
										   CType(lcRow.Item("PICITY"), String), _
										   lcRow.Item("PIIDSTATE"), _
										   CType(lcRow.Item("PIZIPCODE"), String), _
										   CType(lcRow.Item("PIZIPEXT"), String), _
										   lcRow.Item("PIIDPATINS"), _
										   CType(lcRow.Item("PIISSIGN"), Boolean), _
										   CType(lcRow.Item("PIDOB"), Date), _
										   CType(lcRow.Item("PISEX"), String))
								' Checked only inside the primary branch, so a patient whose
								' PIIDINSUR is not above zero never gets a secondary row here.
								If CType(lcRow.Item("SIIDINSUR"), Integer) > 0 Then
									'Secondary
									_ExecuteInsurInsert(PK.GetNewId(), _
											   lcRow.Item("ID"), "Secondary", True, _
											   lcRow.Item("SIIDINSUR"), _
											   CType(lcRow.Item("SIIDNO"), String), _
											   CType(lcRow.Item("SIGROUPNO"), String), _
											   CType(lcRow.Item("SIEMPLOYER"), String), _
											   CType(lcRow.Item("SISTDATE"), Date), _
											   CType(lcRow.Item("SIEXPDATE"), Date), _
											   CType(lcRow.Item("SICOPAYIND"), Boolean), _
											   lcRow.Item("SICOPAYDOL"), _
											   lcRow.Item("SICOPAYPER"), _
											   CType(lcRow.Item("SIASSAME"), Boolean), _
											   CType(lcRow.Item("SILASTNAME"), String), _
											   CType(lcRow.Item("SIFIRSTNAM"), String), _
											   CType(lcRow.Item("SIADDRESS"), String), _
											   CType(lcRow.Item("SICITY"), String), _
											   lcRow.Item("SIIDSTATE"), _
											   CType(lcRow.Item("SIZIPCODE"), String), _
											   CType(lcRow.Item("SIZIPEXT"), String), _
											   lcRow.Item("SIIDPATINS"), _
											   CType(lcRow.Item("SIISSIGN"), Boolean), _
											   CType(lcRow.Item("SIDOB"), Date), _
											   CType(lcRow.Item("SISEX"), String))
								End If
							Else
								' Without a column list, the values must follow the INSURDETAILS
								' column order. It is the same 25-value order that
								' _ExecuteInsurInsert receives, with zeros, empty strings,
								' EMPTYDATE2 dates and .T./.F. logical literals.
								DM.Execute("INSERT INTO INSURDETAILS VALUES(" & _
										   PK.GetNewId().ToString & "," & _
										   CType(lcRow.Item("ID"), String) & ",'Primary',.T.,0,'','',''," & _
										   DtoC(EMPTYDATE2) & "," & _
										   DtoC(EMPTYDATE2) & ",.F.,0,0,.F.,'','','','',0,'','',0,.F.," & _
										   DtoC(EMPTYDATE2) & ",'')")
							End If
						Next
					End If
				Else
					' Only reports the failure. The PATIENT2 structure update below still runs.
					MsgBox("Error moving Insurance Data", MsgBoxStyle.Critical, "System error")
				End If
			End If
			FullFileName = Main.DbfDataPath + lcTableName + ".DBF"
			' A missing file is created as a placeholder, and ArchiveBefore = True is then passed
			' to _ModiStruTable.
			If Not IO.File.Exists(FullFileName) Then
				If Not _CreateEmptyTable(lcTableName, FullFileName) Then
					dsTablesList.Tables(0).Rows(CurRowIndex)("STATUS") = ST_ERRCREATEFILE
					Return False
				Else
					ArchiveBefore = True
				End If
			End If
			If Not _ModiStruTable(lcTableName, FullFileName, ArchiveBefore, lo) Then
				dsTablesList.Tables(0).Rows(CurRowIndex)("STATUS") = ST_ERRMODIFILE
				Return False
			Else
				dsTablesList.Tables(0).Rows(CurRowIndex)("STATUS") = ST_OK
			End If
		Else
			Dim lnLoop As Integer
			' Sweeps the bar from 0 to 100 so that a table already done still shows as complete.
			For lnLoop = 0 To 100
				CType(lo, FrReindex).ProgBarRefresh(lnLoop, 100)
			Next
		End If
		Return True
	End Function

	''' <summary>
	''' Builds one ? for each value and binds the values in call order. Date values get an explicit
	''' OleDbType.Date, and the types of the others are inferred by AddWithValue. Errors are shown
	''' and the connection is closed, but nothing is rethrown, so the caller goes on to the next
	''' patient.
	''' </summary>
	Private Sub _ExecuteInsurInsert(ByVal ParamArray Values() As Object)
		Dim Marks(Values.Length - 1) As String
		Dim I As Integer
		For I = 0 To Values.Length - 1
			Marks(I) = "?"
		Next
		Try
			Using Cmd As New OleDbCommand("INSERT INTO INSURDETAILS VALUES(" & String.Join(",", Marks) & ")", DM.GetConnection)
				For I = 0 To Values.Length - 1
					If TypeOf Values(I) Is Date Then
						Cmd.Parameters.Add("?", OleDbType.Date).Value = Values(I)
					Else
						Cmd.Parameters.AddWithValue("?", Values(I))
					End If
				Next
				Cmd.ExecuteNonQuery()
			End Using
		Catch e As Exception
			ShowError("Error inserting into INSURDETAILS!" & vbCr & _
					  vbCr & e.ToString & vbCr & _
					  vbCr & trGetStack)
			DM.CloseConnection()
		End Try
	End Sub

	''' <summary>
	''' Creates a DBF whose only column is the placeholder _TEMPFLD C(10). Only an OleDbException is
	''' caught, in which case the error is shown and False is returned, so other exception types
	''' reach the caller.
	''' </summary>
	Private Function _CreateEmptyTable(ByVal TableName As String, _
											  ByVal FullFileName As String) As Boolean
		Dim DA As OleDbDataAdapter = Nothing, CP As OleDbCommand = Nothing
		Dim newDS As DataSet = New DataSet
		DA = New OleDbDataAdapter()
		If DA Is Nothing Then Return False
		Try
			CP = New OleDbCommand("create DBF " + TableName + " ( _TEMPFLD C(10) NOT NULL )", DM.GetConnection)
		Catch e As OleDbException
			ShowError("Bad command for file:" & FullFileName & _
					  vbCr & vbCr & _
					  e.ToString())
			Return False
		End Try
		Try
			CP.ExecuteNonQuery()
		Catch e As OleDbException
			ShowError("Cannot create file:" & FullFileName & _
					  vbCr & vbCr & _
					  e.ToString())
			Return False
		End Try
		Return True
	End Function

#End Region
End Class
