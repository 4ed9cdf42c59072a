''' <summary>
''' Reads and writes DIAGGROUP rows in two styles: as typed arDiagGroups records built from fresh
''' queries, and as DataRow/DataView objects backed by FullDataset, a cached copy of the whole
''' table. The cache is filled lazily by _IsLoadedFullDataset on the first call that needs it, or by
''' the GetDataView overload that takes a connection, and IsLoaded records that it is filled.
''' DeleteRowById and SaveRowById write to the database first and then patch FullDataset so that
''' views over it stay in step. SaveDiagGroup and DeleteDiagGroup write to the database only and
''' leave the cache as it was.
''' </summary>
Public Class DiagGroups

	Public Enum DataChangeType As Byte
		RowDeleted
		RowAdded
		RowChanged
	End Enum
	Public Event DataChanged(ByVal type As DiagGroups.DataChangeType, ByVal rowid As Integer)

	''' <summary>
	''' True once FullDataset holds the table. Nothing here sets it back to False, so later calls
	''' reuse the cache instead of querying again.
	''' </summary>
	Public IsLoaded As Boolean = False
	Public IsBuffered As Boolean = True
	Private FullDataset As DataSet

	Public Sub New()
		IsLoaded = False
	End Sub

	Public Function GetNewDiagGroup() As arDiagGroups.drDiagGroup
		Return New arDiagGroups.drDiagGroup()
	End Function

	Public Function GetDataView() As DataView
		' The first call loads the cache. Nothing is returned if that load failed.
		If _IsLoadedFullDataset() = False Then Return Nothing
		Dim dv As New DataView(FullDataset.Tables(0))
		' Stops rows from being added through the view; new records are written through the save
		' methods instead.
		dv.AllowNew = False
		Return dv
	End Function
	Public Function GetDataView( _
		ByVal lDbConnection As OleDb.OleDbConnection _
	) As DataView
		' Fills the cache with the caller's connection instead. With no Try here, a Fill error
		' reaches the caller. Once the cache is loaded, the connection is not used.
		If IsLoaded = False Then
			Dim AdrDiagGroup As New OleDb.OleDbDataAdapter
			Dim Selcmd As New OleDb.OleDbCommand( _
				"select " & _
					"ID, " & _
					"CODE, " & _
					"NAME, " & _
					"ISSELECTED, " & _
					"PRINTCOL" & _
				" from DIAGGROUP", lDbConnection)
			AdrDiagGroup.SelectCommand = selcmd
			FullDataset = New DataSet
			AdrDiagGroup.Fill(FullDataset)
			' Renames the adapter's default table name to DIAGGROUP.
			FullDataset.Tables(0).TableName = "DIAGGROUP"
			IsLoaded = True
		End If
		Dim dv As New DataView(FullDataset.Tables(0))
		dv.AllowNew = False
		Return dv
	End Function
	Public Function GetDiagGroups() As arDiagGroups
		Return GetDiagGroups(True)
	End Function
	''' <summary>
	''' Builds a new arDiagGroups from a query made on every call, ordered by CODE, without reading
	''' or changing FullDataset.
	''' </summary>
	Public Function GetDiagGroups(ByVal IsReLoad As Boolean) As arDiagGroups
		Dim lar As New arDiagGroups()
		Dim dv As DataView = DM.GetData( _
			"select * " & _
			"from DIAGGROUP " & _
			"order by CODE")
		For Each rw As DataRow In dv.Table.Rows
			lar.AddDiagGroup(rw)
		Next rw
		dv.Table.Clear()
		dv.Dispose()
		dv = Nothing
		Return lar
	End Function
	''' <summary>
	''' When no row matches, the new drDiagGroup is returned as its constructor left it, never
	''' Nothing.
	''' </summary>
	Public Function GetDiagGroup(ByVal Id As Integer) As arDiagGroups.drDiagGroup
		Dim rw As DataRow = DM.GetDataRow( _
			"select * " & _
			"from DIAGGROUP where ID=" & Id.ToString)
		Dim dr As New arDiagGroups.drDiagGroup()
		If rw Is Nothing = False Then
			dr.Id = CType(rw("ID"), Integer)
			dr.Code = CType(rw("CODE"), String).Trim()
			dr.Name = CType(rw("NAME"), String).Trim()
			dr.IsSelected = CType(rw("ISSELECTED"), Boolean)
			dr.PrintCol = CType(rw("PRINTCOL"), Integer)
		End If
		Return dr
	End Function
	Public Function DeleteDiagGroup(DiagGroup As arDiagGroups.drDiagGroup) As Boolean
		' An Id of 0 marks a record that was never saved, so there is nothing to delete. True is
		' returned in every case.
		If DiagGroup.Id <> 0 Then
			DM.Execute("delete from DIAGGROUP where ID=" & DiagGroup.Id.ToString)
		End If
		Return True
	End Function
	Public Function SaveDiagGroup(DiagGroup As arDiagGroups.drDiagGroup) As Boolean
		' Id 0 means a new record: the value from PK.GetNewId is assigned to DiagGroup.Id before
		' the insert uses it.
		If DiagGroup.Id = 0 Then
			DiagGroup.Id = PK.GetNewId()
			Dim cmd As New SQL("insert into DIAGGROUP (ID,CODE,NAME,ISSELECTED,PRINTCOL) values (?,?,?,?,?)")
			cmd.AddInteger("@ID", DiagGroup.Id)
			cmd.AddString("@CODE", DiagGroup.Code)
			cmd.AddString("@NAME", DiagGroup.Name)
			cmd.AddBoolean("@ISSELECTED", DiagGroup.IsSelected)
			cmd.AddInteger("@PRINTCOL", DiagGroup.PrintCol)
			cmd.Execute()
		Else
			' Values are added in the same order as the ? marks in the text, so ID comes last to
			' match the where clause.
			Dim scmd As New SQL("update DIAGGROUP set CODE=?,NAME=?, ISSELECTED=?,PRINTCOL=? where ID=?")
			scmd.AddString("@CODE", DiagGroup.Code)
			scmd.AddString("@NAME", DiagGroup.Name)
			scmd.AddBoolean("@ISSELECTED", DiagGroup.IsSelected)
			scmd.AddInteger("@PRINTCOL", DiagGroup.PrintCol)
			scmd.AddInteger("@ID", DiagGroup.Id)
			scmd.Execute()
		End If
		Return True
	End Function

	''' <summary>
	''' Both CurId 0 and a missing row give an empty string. GetRowById reads the row from the
	''' database, not from the cache.
	''' </summary>
	Public Function GetCodeById(ByVal CurId As Integer) As String
		If CurId = 0 Then Return ""
		Dim lRw As DataRow = GetRowById(CurId)
		If lRw Is Nothing Then Return ""
		Dim lStr As String = CType(lRw("CODE"), String)
		Return lStr
	End Function
	Public Function GetNameById(ByVal CurId As Integer) As String
		If CurId = 0 Then Return ""
		Dim lRw As DataRow = GetRowById(CurId)
		If lRw Is Nothing Then Return ""
		Dim lStr As String = CType(lRw("NAME"), String)
		Return lStr
	End Function
	Public Function GetComboDataSet() As DataSet
		If _IsLoadedFullDataset() = False Then Return Nothing
		Return FullDataset
	End Function
	''' <summary>
	''' If the load fails, IsLoaded stays False, so the next call tries to load again.
	''' </summary>
	Private Function _IsLoadedFullDataset() As Boolean
		If IsLoaded = False Then
			If _LoadFullDataset() = True Then
				IsLoaded = True
			Else
				Return False
			End If
		End If
		Return True
	End Function
	Private Function _LoadFullDataset() As Boolean
		Dim AdrDiagGroup As New OleDb.OleDbDataAdapter
		Dim selcmd As New OleDb.OleDbCommand( _
			"select " & _
				"ID," & _
				"CODE," & _
				"NAME," & _
				"ISSELECTED," & _
				"PRINTCOL" & _
			" from DIAGGROUP", DM.GetConnection)
		AdrDiagGroup.SelectCommand = selcmd
		FullDataset = New DataSet
		' By this point FullDataset is already a new DataSet. On failure the error goes to mse and
		' False is returned.
		Try
			AdrDiagGroup.Fill(FullDataset)
			FullDataset.Tables(0).TableName = "DIAGGROUP"
			Return True
		Catch ex As Exception
			mse("Er456:" & ex.ToString)
		End Try
		Return False
	End Function
	''' <summary>
	''' Deletes in the database first. If the cache exists, it then removes the first matching
	''' cached row, scanning from the end. If the cache was never loaded, only the database changes.
	''' </summary>
	Public Function DeleteRowById( _
		ByVal nCurId As Integer) As Boolean
		Dim cmd As New OleDb.OleDbCommand( _
			"delete from DIAGGROUP " & _
			"where ID=" & Trim(nCurId.ToString), DM.GetConnection)
		cmd.ExecuteNonQuery()
		If Not FullDataset Is Nothing Then
			Dim i As Integer
			For i = FullDataset.Tables(0).Rows.Count - 1 To 0 Step -1
				If CType(FullDataset.Tables(0).Rows(i)("ID"), Integer) = nCurId Then
					FullDataset.Tables(0).Rows.RemoveAt(i)
					Exit For
				End If
			Next
		End If
		Return True
	End Function


	''' <summary>
	''' CurId 0 gives a blank row made from the cached table's schema, so the row belongs to that
	''' table. Any other id is read fresh from the database into a separate DataSet, giving Nothing
	''' when absent.
	''' </summary>
	Public Function GetRowById(ByVal CurId As Integer) As DataRow
		If _IsLoadedFullDataset() = False Then Return Nothing
		Dim rw As DataRow
		If CurId = 0 Then
			rw = FullDataset.Tables(0).NewRow
			DM.ClearFieldsInNewRow(rw, "DIAGGROUP")
		Else
			Dim cmd As New OleDb.OleDbCommand( _
				"select * from DIAGGROUP " & _
				"where ID=" & Microsoft.VisualBasic.Left(LTrim(CurId.ToString), 20), DM.GetConnection)
			Dim adr As New OleDb.OleDbDataAdapter()
			adr.SelectCommand = cmd
			Dim ds As New DataSet
			adr.Fill(ds)
			If ds.Tables(0).Rows.Count = 0 Then
				rw = Nothing
			Else
				rw = ds.Tables(0).Rows(0)
			End If
		End If
		Return rw
	End Function


	''' <summary>
	''' Returns the id used, or 0 when an update finds no matching cached row.
	''' </summary>
	Public Overridable Function SaveRowById(rw As DataRow, CurId As Integer) As Integer
		Dim ipk As Integer
		If CurId = 0 Then
			ipk = PK.GetNewId
			rw("ID") = ipk
			Dim acmd As OleDb.OleDbCommand = DS.GetInsertCommand("DIAGGROUP", rw, ipk, DM.GetConnection)
			acmd.ExecuteNonQuery()
			If Not FullDataset Is Nothing Then
				' Rows.Add accepts only a row whose Table is the cached table, such as one made by
				' GetRowById(0). A row from any other table must be copied in with ImportRow.
				If FullDataset.Tables(0) Is rw.Table Then
					FullDataset.Tables(0).Rows.Add(rw)
				Else
					FullDataset.Tables(0).ImportRow(rw)
				End If
			End If
		Else
			ipk = CurId
			Dim acmd As OleDb.OleDbCommand = DS.GetUpdateCommand("DIAGGROUP", rw, CurId, DM.GetConnection)
			acmd.ExecuteNonQuery()
			' Rows.Find needs a primary key, and it is set before the lookup. If the cache was not
			' yet loaded, SetPrimaryKey loads it here.
			SetPrimaryKey("ID")
			If Not FullDataset Is Nothing Then
				Dim dr As DataRow = FullDataset.Tables(0).Rows.Find(CurId)
				If dr Is Nothing Then
					' The database update has already run at this point; only the cached copy is
					' left unchanged.
					Main.ShowError("Row not found and not saved!" + vbCr + "Table: DIAGGROUP, Id: " + CurId.ToString, "Saving Data")
					Return 0
				End If
				Dim ColumnName As String
				Dim i As Integer
				' Copies by column name and only for columns that rw also has. A rw holding a
				' subset of columns therefore updates just those columns.
				For i = 0 To dr.Table.Columns.Count - 1
					ColumnName = dr.Table.Columns(i).ColumnName
					If rw.Table.Columns(ColumnName) Is Nothing = False Then
						dr(i) = rw(ColumnName)
					End If
				Next
			End If
		End If
		Return ipk
	End Function
	Public Function SetPrimaryKey(ColumnName As String) As Boolean
		If _IsLoadedFullDataset() = False Then Return False
		Dim col(1) As DataColumn
		col(0) = FullDataset.Tables(0).Columns(ColumnName)
		FullDataset.Tables(0).PrimaryKey = col
		Return True
	End Function
	''' <summary>
	''' Compares trimmed, upper-cased text. With CurId 0 any match counts. Otherwise the record's
	''' own row is ignored: Value " ab " against a stored "AB" on row ID 5 gives False for CurId 5
	''' and True for CurId 7. Gives False when the cache cannot load.
	''' </summary>
	Public Function ValueIsNotUnique( _
		ByVal FieldName As String, _
		ByVal Value As String, _
		ByVal CurId As Integer _
	) As Boolean
		If _IsLoadedFullDataset() = False Then Return False
		Dim nCountRows As Integer
		Dim i As Integer
		Dim bRes As Boolean = False
		nCountRows = FullDataset.Tables(0).Rows.Count
		Dim lName As String = Trim(Value).ToUpper
		For i = 0 To nCountRows - 1
			If lName = Trim( _
				FullDataset.Tables(0).Rows(i).Item(FieldName).ToString).ToUpper Then
				If CurId = 0 Then
					bRes = True
					Exit For
				Else
					If CurId <> CType(FullDataset.Tables(0).Rows(i)("ID"), Integer) Then
						bRes = True
						Exit For
					End If
				End If
			End If
		Next i
		Return bRes
	End Function
	''' <summary>
	''' For each row of dvCur's underlying table, including rows its filter hides, the FId value
	''' picks what goes into ColForFill. -1 writes "Default". 0 or an id with no cached row writes
	''' "". Any other id writes the trimmed WhatColInsert value of the matching cached row.
	''' </summary>
	Public Function FillFieldInTable( _
		ByRef dvCur As DataView, _
		ByVal ColForFill As String, _
		ByVal FId As String, _
		ByVal WhatColInsert As String _
	) As Boolean
		If _IsLoadedFullDataset() = False Then Return False
		' Rows.Find below needs a key on ID. A False result from DM.SetPrimaryKey ends the method
		' before any row is filled.
		If DM.SetPrimaryKey(FullDataset.Tables(0), "ID") = False Then Return False
		Dim i As Integer
		Dim CurFAI As Integer
		Dim rw As DataRow
		For i = 0 To dvCur.Table.Rows.Count - 1
			CurFAI = CType(dvCur.Table.Rows(i)(FId), Integer)
			If CurFAI = -1 Then
				dvCur.Table.Rows(i)(ColForFill) = "Default"
			ElseIf CurFAI = 0 Then
				dvCur.Table.Rows(i)(ColForFill) = ""
			Else
				rw = FullDataset.Tables(0).Rows.Find(CurFAI)
				If rw Is Nothing Then
					dvCur.Table.Rows(i)(ColForFill) = ""
				Else
					dvCur.Table.Rows(i)(ColForFill) = Trim(rw(WhatColInsert).ToString)
				End If
			End If
		Next
		Return True
	End Function
End Class
