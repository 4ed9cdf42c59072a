Imports OleDb
''' <summary>
''' Wraps the one table named in the constructor behind an in-memory DataSet that is loaded lazily
''' on first use. Many lookups by ID skip that cache and query the database for each call, so cached
''' rows and stored rows can differ until the next reload.
''' </summary>
Public Class bsDbfDataset
  ''' <summary>
  ''' Set only after a load finishes. Many members check it and call _LoadFullDataset when it is
  ''' false, and GetDataView(True) clears it to force a fresh read.
  ''' </summary>
  Public IsLoaded As Boolean = False
  ''' <summary>
  ''' Holds the loaded rows as Tables(0), renamed to TableName after each load. It stays Nothing
  ''' until a load completes.
  ''' </summary>
  Public FullDataset As DataSet
  Protected TableName As String
  ''' <summary>
  ''' Raised in this class only by DeleteRowById, carrying the deleted ID.
  ''' </summary>
  Public Event DataChanged(ByVal type As DataChangeType, ByVal rowid As Integer)
  Public Enum DataChangeType As Byte
    RowDeleted
    RowAdded
    RowChanged
  End Enum
  Public Sub New(ByVal lcTableName As String)
    Me.New(lcTableName, False)
  End Sub
  Public Sub New(ByVal lcTableName As String, ByVal IsCache As Boolean)
    TableName = lcTableName
  End Sub

  ''' <summary>
  ''' Runs the load on a new thread and returns at once. Callers must poll IsLoaded; on any failure
  ''' it simply stays false and nothing is raised.
  ''' </summary>
  Public Sub StartThreadDownloadData()
    Dim OThread As New Threading.Thread(AddressOf _StartThreadDownloadData)
    OThread.Start()
  End Sub
  Private Sub _StartThreadDownloadData()
    Dim oConnect As OleDb.OleDbConnection
    ' Builds its own connection from DbfDataProvider and DbfDataPath instead of the connection the
    ' other members use, so the background fill has a connection of its own.
    oConnect = New OleDbConnection("provider=" & DbfDataProvider & _
            ";data source=" & DbfDataPath & ";")
    Try
      oConnect.Open()
    Catch e As Exception
      ' A failed Open ends the thread quietly, leaving IsLoaded and FullDataset as they were.
      oConnect = Nothing
      Exit Sub
    End Try
    Dim oDA As OleDb.OleDbDataAdapter
    Dim oCommand As OleDb.OleDbCommand
    oDA = New OleDb.OleDbDataAdapter
    oCommand = New OleDb.OleDbCommand("select * from " & TableName, oConnect)
    oDA.SelectCommand = oCommand
    Dim dsNew As New DataSet()
    ' Fills a fresh DataSet and only afterwards swaps it into FullDataset, so a fill error keeps
    ' the old cache. Finally closes the connection on both the success and error paths.
    Try
      oDA.Fill(dsNew)
      dsNew.Tables(0).TableName = TableName
    Catch e As Exception
      Exit Sub
    Finally
      oConnect.Close()
    End Try
    FullDataset = dsNew
    oConnect = Nothing
    oDA = Nothing
    oCommand = Nothing
    IsLoaded = True
  End Sub

  ''' <summary>
  ''' Adds the column to the cached table only, not to the database. Names are compared ignoring
  ''' case and surrounding spaces, so "code " matches an existing "CODE" and returns True without
  ''' adding anything.
  ''' </summary>
  Public Function AddColumn(ByVal ColumnName As String) As Boolean
    If Not IsLoaded AndAlso Not _LoadFullDataset() Then Return False

    Dim i As Integer
    For i = 0 To FullDataset.Tables(0).Columns.Count - 1
      If Trim(FullDataset.Tables(0).Columns.Item(i).ColumnName).ToUpper = Trim(ColumnName).ToUpper Then
        Return True
      End If
    Next i
    FullDataset.Tables(0).Columns.Add(New DataColumn(ColumnName))
    Return True
  End Function

  Public Function DeleteRowById(ByVal CurId As Integer) As Boolean
    ' Deletes in the database first, then removes the matching cached row if a cache exists. The
    ' loop runs backwards so RemoveAt cannot shift rows not yet checked, and it stops at the first
    ' match.
    Dim oCommand As OleDbCommand = New OleDbCommand("delete from " & TableName & _
          " where ID=" & Trim(CurId.ToString), DM.GetConnection)
    Dim n As Integer
    oCommand.ExecuteNonQuery()
    If Not FullDataset Is Nothing Then
      For n = FullDataset.Tables(0).Rows.Count - 1 To 0 Step -1
        If CInt(FullDataset.Tables(0).Rows(n).Item("ID")) = CurId Then
          FullDataset.Tables(0).Rows.RemoveAt(n)
          Exit For
        End If
      Next
    End If
    ' Raised even when no cached row matched or no cache was loaded, so listeners hear about every
    ' delete.
    RaiseEvent DataChanged(DataChangeType.RowDeleted, CurId)
    Return True
  End Function
  ''' <summary>
  ''' For each cached row, writes "Yes" or "" into ColMainFill from the boolean in ColBoolean, then
  ''' calls AcceptChanges so these display values do not show as pending edits. FullDataset must
  ''' already be loaded, because this method does not load it.
  ''' </summary>
  Public Function FillBooleanFields(ByVal ColMainFill As String, ByVal ColBoolean As String) As Boolean
    Dim icount As Integer
    For icount = 0 To FullDataset.Tables(0).Rows.Count - 1
      FullDataset.Tables(0).Rows(icount).BeginEdit()
      If CBool(FullDataset.Tables(0).Rows(icount).Item(ColBoolean)) Then
        FullDataset.Tables(0).Rows(icount).Item(ColMainFill) = "Yes"
      Else
        FullDataset.Tables(0).Rows(icount).Item(ColMainFill) = ""
      End If
      FullDataset.Tables(0).Rows(icount).EndEdit()
    Next
    FullDataset.Tables(0).AcceptChanges()
    Return True
  End Function
  Public Function GetRowsCount() As Integer
    ' Counts rows in the database, not in the cache.
    Return DM.GetDataCount("select count(ID) from " & TableName)
  End Function
  ''' <summary>
  ''' Copies one display value from the dictionary dataset Dict into row CurId of this cache. Both
  ''' tables are keyed on ID first so that Rows.Find works. DictId -1 gives "Default" and an unknown
  ''' DictId gives "". A missing target row or column is skipped, and the method still returns True.
  ''' </summary>
  Public Function FillFieldByID(ByVal ColForFill As String, _
            ByVal ColDictValue As String, _
            ByVal Dict As bsDbfDataset, _
            ByVal CurId As Integer, _
            ByVal DictId As Integer) As Boolean
    If Not IsLoaded AndAlso Not _LoadFullDataset() Then Return False
    If Not Dict.SetPrimaryKey("ID") Then
      Return False
    End If
    If Not SetPrimaryKey("ID") Then
      Return False
    End If
    Dim rwCur As DataRow
    Dim sFillValue As String
    If DictId = -1 Then
      sFillValue = "Default"
    Else
      rwCur = Dict.FullDataset.Tables(0).Rows.Find(DictId)
      If rwCur Is Nothing Then
        sFillValue = ""
      Else
        sFillValue = Trim(rwCur.Item(ColDictValue).ToString)
      End If
    End If
    rwCur = FullDataset.Tables(0).Rows.Find(CurId)
    If (Not rwCur Is Nothing) AndAlso _
       FullDataset.Tables(0).Columns.IndexOf(ColForFill) >= 0 Then
      rwCur.Item(ColForFill) = sFillValue
    End If
    Return True
  End Function

  ''' <summary>
  ''' Sets _PRO and _ISNOTBILL on the caller's row rw. An ID of 0 or below clears them without
  ''' loading anything, and an ID not found also clears them. Otherwise _PRO gets the trimmed CODE
  ''' and _ISNOTBILL the ISNOTBILL value of the cached row.
  ''' </summary>
  Public Function FillFields(ByVal nIdProcCode As Integer, ByVal rw As DataRow) As Boolean
    If nIdProcCode < 1 Then
      rw.Item("_PRO") = ""
      rw.Item("_ISNOTBILL") = False
      Return True
    End If
    If Not IsLoaded AndAlso Not _LoadFullDataset() Then Return False
    ' Rows.Find below needs ID set as the primary key.
    If Not DM.SetPrimaryKey(FullDataset.Tables(0), "ID") Then
      Return False
    End If
    Dim rwCur As DataRow = FullDataset.Tables(0).Rows.Find(nIdProcCode)
    If rwCur Is Nothing Then
      rw.Item("_PRO") = ""
      rw.Item("_ISNOTBILL") = False
    Else
      rw.Item("_PRO") = CStr(rwCur.Item("CODE")).Trim
      rw.Item("_ISNOTBILL") = CBool(rwCur.Item("ISNOTBILL"))
    End If
    rwCur = Nothing
    Return True
  End Function
  ''' <summary>
  ''' Walks every row of dvCur's underlying table, not just the rows its filter shows, and turns the
  ''' ID in column FId into text from this dataset. For example, -1 becomes "Default", 0 becomes "",
  ''' a found ID gets its trimmed WhatColInsert value, and an unknown ID gets "".
  ''' </summary>
  Public Function FillFieldInTable(ByRef dvCur As DataView, _
            ByVal ColForFill As String, _
            ByVal FId As String, _
            ByVal WhatColInsert As String) As Boolean
    If Not IsLoaded AndAlso Not _LoadFullDataset() Then Return False
    If Not DM.SetPrimaryKey(FullDataset.Tables(0), "ID") Then
      Return False
    End If
    Dim rwCur As DataRow
    Dim i As Integer
    Dim nFId As Integer
    For i = 0 To dvCur.Table.Rows.Count - 1
      nFId = CInt(dvCur.Table.Rows(i).Item(FId))
      If nFId = -1 Then
        dvCur.Table.Rows(i).Item(ColForFill) = "Default"
      ElseIf nFId = 0 Then
        dvCur.Table.Rows(i).Item(ColForFill) = ""
      Else
        rwCur = FullDataset.Tables(0).Rows.Find(nFId)
        If rwCur Is Nothing Then
          dvCur.Table.Rows(i).Item(ColForFill) = ""
        Else
          dvCur.Table.Rows(i).Item(ColForFill) = Trim(rwCur.Item(WhatColInsert).ToString)
        End If
      End If

    Next i

    Return True
  End Function

  Public Overridable Function GetDataView() As DataView
    Return GetDataView(False)
  End Function

  ''' <summary>
  ''' True clears IsLoaded so the whole table is read again before the view is built. The view has
  ''' AllowNew off, so grids bound to it cannot append rows.
  ''' </summary>
  Public Overridable Function GetDataView(ByVal IsReLoad As Boolean) As DataView
    If IsReLoad Then IsLoaded = False
    If Not IsLoaded AndAlso Not _LoadFullDataset() Then
      ms("Cannot load data:" & TableName & vbCr & vbCr & GetStack())
      Return Nothing
    End If

    ' Each call makes a new view over the same cached table, so edits made through any of these
    ' views land in FullDataset.
    Dim dvCur As New DataView(FullDataset.Tables(0))
    dvCur.AllowNew = False
    Return dvCur
  End Function

  ''' <summary>
  ''' sFilter is appended after the table name, e.g. "where ID&gt;5" gives "select * from T where
  ''' ID&gt;5". It applies only when nothing is loaded yet. If a cache already exists, that cache is
  ''' returned and the filter is ignored. After a filtered load, IsLoaded is true, so later calls
  ''' reuse only the filtered rows.
  ''' </summary>
  Public Overridable Function GetDataView(ByVal sFilter As String) As DataView
    If (Not IsLoaded) AndAlso (Not _LoadFullDataset(sFilter)) Then
      ms("Cannot load data:" & TableName & vbCr & vbCr & GetStack())
      Return Nothing
    End If
    Dim cv As New DataView(FullDataset.Tables(0))
    cv.AllowNew = False
    Return cv
  End Function
  ''' <summary>
  ''' Reads UNITADJ from a fresh database row. IDs below C_ID_FIRST, or IDs not found, give 0.
  ''' </summary>
  Public Function GetUnitAdjById(ByVal Id As Integer) As Decimal
    GetUnitAdjById = 0
    If Id < C_ID_FIRST Then Exit Function
    Dim rw As DataRow = GetRowById2(Id)
    If rw Is Nothing Then Exit Function
    GetUnitAdjById = CDec(rw.Item("UNITADJ"))
    rw = Nothing
  End Function
  Public Function GetCodeById(ByVal CurId As Integer) As String
    ' IDs below 1 return "" without querying.
    If CurId < 1 Then Return ""
    Dim rw As DataRow = GetRowById2(CurId)
    If rw Is Nothing Then
      Return ""
    Else
      Return CStr(rw("CODE"))
    End If
  End Function
  ''' <summary>
  ''' A missing row yields the literal shown, which is the zero point of OLE Automation dates,
  ''' instead of an error.
  ''' </summary>
  Public Overloads Function GetFieldDateById(ByVal Id As Integer, _
                                      ByVal sField As String) As Date
    Dim rwCur As DataRow = GetRowById2(Id)
    If rwCur Is Nothing Then
      GetFieldDateById = #12/30/1899#
    Else
      GetFieldDateById = CDate(rwCur.Item(sField))
    End If
    rwCur = Nothing
  End Function

  ''' <summary>
  ''' A missing row gives "???", which callers can tell apart from a stored empty string.
  ''' </summary>
  Public Function GetFieldStringById(ByVal Id As Integer, _
                                      ByVal sField As String) As String
    Dim rwCur As DataRow = GetRowById2(Id)
    If rwCur Is Nothing Then
      GetFieldStringById = "???"
    Else
      GetFieldStringById = CStr(rwCur.Item(sField))
    End If
    rwCur = Nothing
  End Function
  ''' <summary>
  ''' A missing row gives 0, which looks the same as a stored zero.
  ''' </summary>
  Public Function GetFieldDecById(ByVal Id As Integer, _
                                  ByVal sField As String) As Decimal
    Dim rwCur As DataRow = GetRowById2(Id)
    If rwCur Is Nothing Then
      GetFieldDecById = 0
    Else
      GetFieldDecById = CDec(rwCur.Item(sField))
    End If
    rwCur = Nothing
  End Function
  ''' <summary>
  ''' ID 0 returns "" without querying. Otherwise it joins the trimmed CODE and NAME with one space,
  ''' e.g. "A1 " and " Main" give "A1 Main".
  ''' </summary>
  Public Function GetCodeNameById(ByVal Id As Integer) As String
    If Id = 0 Then Return ""
    Dim rw As DataRow = GetRowById2(Id)
    If rw Is Nothing Then
      Return ""
    Else
      Return CStr(rw.Item("CODE")).Trim & " " & CStr(rw.Item("NAME")).Trim
    End If
  End Function
  ''' <summary>
  ''' Only ID 0 is handled here; every other ID is left to GetRowById2's own checks, and a missing
  ''' row gives "".
  ''' </summary>
  Public Function GetFullNameById(ByVal Id As Integer) As String
    If Id = 0 Then Return ""
    Dim rw As DataRow = GetRowById2(Id)
    If rw Is Nothing Then
      Return ""
    End If
    GetFullNameById = GetFullName(rw)
  End Function
  ''' <summary>
  ''' Both row overloads read LASTNAME and FIRSTNAME, trim them and format them with the string
  ''' overload. A Nothing row gives "???", while a row with both names blank gives "".
  ''' </summary>
  Public Function GetFullName(ByVal rw As DataRow) As String
    If rw Is Nothing Then Return "???"
    Dim sLastName, sFirstName As String
    sLastName = CStr(rw.Item("LASTNAME")).Trim
    sFirstName = CStr(rw.Item("FIRSTNAME")).Trim
    Return GetFullName(sLastName, sFirstName)
  End Function
  Public Function GetFullName(ByVal rw As DataRowView) As String
    If rw Is Nothing Then Return "???"
    Dim sLastName, sFirstName As String
    sLastName = CStr(rw.Item("LASTNAME")).Trim
    sFirstName = CStr(rw.Item("FIRSTNAME")).Trim
    Return GetFullName(sLastName, sFirstName)
  End Function
  ''' <summary>
  ''' Joins the parts as "last, first", e.g. "L" and "F" give "L, F". If either part is empty, the
  ''' other is returned alone with no comma.
  ''' </summary>
  Public Function GetFullName(ByVal sLastName As String, _
                                        ByVal sFirstName As String) As String
    If sLastName.Length > 0 Then
      If sFirstName.Length > 0 Then
        Return sLastName & ", " & sFirstName
      Else
        Return sLastName
      End If
    Else
      If sFirstName.Length > 0 Then
        Return sFirstName
      Else
        Return ""
      End If
    End If
  End Function
  Public Function GetNameById(ByVal CurId As Integer) As String
    If CurId = 0 Then Return ""
    Dim rw As DataRow = GetRowById2(CurId)
    If rw Is Nothing Then
      Return ""
    Else
      ' Unlike GetCodeNameById, NAME is returned untrimmed.
      Return CStr(rw.Item("NAME"))
    End If
  End Function

  ''' <summary>
  ''' Queries the MARITAL table whatever this dataset's TableName is. It removes single quotes from
  ''' sName, prefix-matches NAME and takes the alphabetically first hit, e.g. "Mar" finds "Married".
  ''' It returns 0 when nothing matches.
  ''' </summary>
  Public Function GetMaritalStatusIdByName(ByVal sName As String) As Integer
    GetMaritalStatusIdByName = 0
    Dim rwCur As DataRow
    rwCur = DM.GetFirstRow("MARITAL WHERE NAME LIKE '" & Replace(sName, "'", "") & "%' ORDER BY NAME")
    If Not rwCur Is Nothing Then
      Return CInt(rwCur.Item("ID"))
    End If
  End Function

  ''' <summary>
  ''' Scans the cache in order, comparing CODE case-insensitively and ignoring surrounding spaces.
  ''' The first match wins, and 0 means not found.
  ''' </summary>
  Public Function GetIdByCode(ByVal sCode As String) As Integer
    If Not IsLoaded AndAlso Not _LoadFullDataset() Then Return 0
    sCode = sCode.ToUpper.Trim

    Dim rwCur As DataRow
    Dim i As Integer
    GetIdByCode = 0
    For i = 0 To FullDataset.Tables(0).Rows.Count - 1
      rwCur = FullDataset.Tables(0).Rows(i)
      If CStr(rwCur.Item("CODE")).ToUpper.Trim = sCode Then
        GetIdByCode = CInt(rwCur.Item("ID"))
        Exit For
      End If
    Next
  End Function
  ''' <summary>
  ''' Same kind of scan on NAME, returning CODE untrimmed. "" means not found, while Nothing means
  ''' loading reported failure.
  ''' </summary>
  Public Function GetCodeByName(ByVal sName As String) As String
    If Not IsLoaded AndAlso Not _LoadFullDataset() Then Return Nothing

    Dim rwCur As DataRow
    Dim i As Integer
    GetCodeByName = ""
    sName = sName.ToUpper.Trim
    For i = 0 To FullDataset.Tables(0).Rows.Count - 1
      rwCur = FullDataset.Tables(0).Rows(i)
      If CStr(rwCur.Item("NAME")).ToUpper.Trim = sName Then
        GetCodeByName = CStr(rwCur.Item("CODE"))
        Exit For
      End If
    Next
  End Function

  ''' <summary>
  ''' Returns a detached row with this table's columns. It joins no table until SaveRow inserts it.
  ''' </summary>
  Public Function GetNewRow() As DataRow
    Return GetRowAddById(0)
  End Function

  ''' <summary>
  ''' Ignores TableName and the cache. It returns the PHYS row whose ID equals the IDPHYSPROV of
  ''' PATIENT2 row IdPatient.
  ''' </summary>
  Public Function GetRowByIdPatient(ByVal IdPatient As Integer) As DataRow
    Return DM.GetDataRow("select * from PHYS where ID in (select IDPHYSPROV from PATIENT2 where ID=" & IdPatient.ToString & ")")
  End Function
  Public Function GetRowById(ByVal CurId As Integer) As DataRow
    Return GetRowById2(CurId)
  End Function
  Public Function GetRowById2(ByVal CurId As Integer) As DataRow
    Return GetRowById2(CurId, False)
  End Function
  ''' <summary>
  ''' Reads one row fresh from the database on each call, so it reflects saved data even when the
  ''' cache is stale. The row belongs to a throwaway DataSet, not to FullDataset. ID 0 gives
  ''' Nothing, with a warning if asked, and IDs below C_ID_FIRST give Nothing silently.
  ''' </summary>
  Public Function GetRowById2(ByVal CurId As Integer, ByVal IsShowWarning As Boolean) As DataRow
    GetRowById2 = Nothing
    If CurId = 0 Then
      If IsShowWarning Then ShowError("Cannot find data in table: " & TableName & " , ID: 0")
      Return Nothing
    End If

    If CurId < C_ID_FIRST Then Return Nothing
    Dim OCommand As OleDbCommand
    OCommand = New OleDbCommand("select * from " & TableName & " where ID=" & Trim(CurId.ToString), DM.GetConnection)

    Dim oDA As OleDb.OleDbDataAdapter
    oDA = New OleDb.OleDbDataAdapter
    oDA.SelectCommand = OCommand

    Dim dsCur As DataSet
    dsCur = New DataSet
    oDA.Fill(dsCur)
    If dsCur.Tables(0).Rows.Count = 0 Then
      If IsShowWarning Then ShowError("Cannot found data in table: " & TableName & " , ID: " & CurId.ToString)
      Return Nothing
    Else
      Return dsCur.Tables(0).Rows(0)
    End If
  End Function

  Public Function GetRowAddById(ByVal CurId As Integer) As DataRow
    GetRowAddById = Nothing
    ' ID 0 builds a new row with this table's schema. It comes from the cache if one exists, or
    ' else from a query whose xBase false condition .F. returns no rows but still yields the
    ' columns.
    If CurId = 0 Then
      If Not FullDataset Is Nothing Then
        GetRowAddById = FullDataset.Tables(0).NewRow
      Else
        Dim dv As DataView = DM.GetData("select * from " & TableName & " where .F.")
        GetRowAddById = dv.Table.NewRow
      End If

      DM.ClearFieldsInNewRow(GetRowAddById, TableName)
    Else
      ' For existing IDs, makes sure the cache is loaded, then reads the row fresh from the
      ' database and shows an error when it is missing.
      If Not IsLoaded AndAlso Not _LoadFullDataset() Then Return Nothing
      If CurId < C_ID_FIRST Then Return Nothing
      Dim OCommand As OleDbCommand
      OCommand = New OleDbCommand("select * from " & TableName & " where ID=" & Trim(CurId.ToString), DM.GetConnection)

      Dim oDA As OleDb.OleDbDataAdapter
      oDA = New OleDb.OleDbDataAdapter
      oDA.SelectCommand = OCommand

      Dim dsCur As DataSet
      dsCur = New DataSet
      oDA.Fill(dsCur)
      If dsCur.Tables(0).Rows.Count = 0 Then
        ShowError("Cannot found data in table: " & TableName & " , ID: " & CurId.ToString)
        GetRowAddById = Nothing
      Else
        GetRowAddById = dsCur.Tables(0).Rows(0)
      End If
    End If
  End Function

  Public Overridable Overloads Function SaveRow(ByVal rw As DataRow) As Integer
    ' Uses the row's own ID: 0 inserts and any other value updates.
    SaveRow = SaveRowById(rw, CInt(rw.Item("ID")))
    rw = Nothing
  End Function
  Public Overridable Overloads Function SaveRowById(ByVal rw As DataRow, _
              ByVal CurId As Integer) As Integer
    Dim oCommand As OleDbCommand
    Dim nSaveId As Integer 'Сохраненная запись
    ' Insert path: takes a new ID, stamps it into the row and runs the insert. The row is then
    ' added to the cache directly if it already belongs to the cached table. Otherwise a copy goes
    ' in via ImportRow, because Rows.Add rejects a row created by another table.
    If CurId = 0 Then
      nSaveId = PK.GetNewId
      rw.Item("ID") = nSaveId
      oCommand = DS.GetInsertCommand(TableName, rw, nSaveId, DM.GetConnection)
      oCommand.ExecuteNonQuery()
      If Not FullDataset Is Nothing Then
        If FullDataset.Tables(0) Is rw.Table Then
          FullDataset.Tables(0).Rows.Add(rw)
        Else
          FullDataset.Tables(0).ImportRow(rw)
        End If

      End If
    Else
      nSaveId = CurId
      ' A row whose ID is below 1 is stamped with CurId so the update and the cache copy carry the
      ' right key.
      If CInt(rw.Item("ID")) < 1 Then rw.Item("ID") = CurId
      oCommand = DS.GetUpdateCommand(TableName, rw, CurId, DM.GetConnection)
      oCommand.ExecuteNonQuery()
      ' Rows.Find below needs ID as the primary key.
      SetPrimaryKey("ID")
      If Not FullDataset Is Nothing Then
        Dim rwCur As DataRow = FullDataset.Tables(0).Rows.Find(CurId)
        If rwCur Is Nothing Then
          If FullDataset.Tables(0) Is rw.Table Then
            FullDataset.Tables(0).Rows.Add(rw)
          Else
            FullDataset.Tables(0).ImportRow(rw)
          End If
        Else
          ' Copies by column name every column the two tables share into the cached row. Columns
          ' missing from rw keep their cached values.
          Dim i As Integer
          Dim sField As String
          For i = 0 To rwCur.Table.Columns.Count - 1
            sField = rwCur.Table.Columns(i).ColumnName
            If (rw.Table.Columns(sField) Is Nothing) Then Continue For
            rwCur.Item(i) = rw.Item(sField)
          Next
        End If
      End If
    End If
    Return nSaveId
  End Function
  ''' <summary>
  ''' Replaces the cached table's primary key with the named column. If setting it throws, for
  ''' instance on duplicate values, a message box is shown and False is returned.
  ''' </summary>
  Public Function SetPrimaryKey(ByVal ColumnName As String) As Boolean
    If Not IsLoaded AndAlso Not _LoadFullDataset() Then Return False
    Dim aCols(1) As DataColumn
    aCols(0) = FullDataset.Tables(0).Columns.Item(ColumnName)
    Try
      FullDataset.Tables(0).PrimaryKey = aCols
    Catch
      MsgBox("System error! Please run reindex!", CStl(16), "Saving data")
      Return False
    End Try
    Return True
  End Function
  ''' <summary>
  ''' Returns True when another row already holds Value in FieldName, compared trimmed and without
  ''' case. With CurId 0, any match counts. Otherwise the row with ID CurId is excluded, so saving
  ''' ID 7 with its own current value returns False. If loading reports failure it returns True, so
  ''' a check that could not run counts as a conflict.
  ''' </summary>
  Public Function ValueIsNotUnique(ByVal FieldName As String, _
                            ByVal Value As String, _
                            ByVal CurId As Integer) As Boolean
    If Not IsLoaded AndAlso Not _LoadFullDataset() Then Return True
    Dim CurVal As String
    Dim i As Integer
    Dim n As Integer
    ValueIsNotUnique = False
    n = FullDataset.Tables(0).Rows.Count
    CurVal = Trim(Value).ToUpper
    For i = 0 To n - 1
      If CurVal = CStr(FullDataset.Tables(0).Rows(i).Item(FieldName)).Trim.ToUpper Then
        If CurId = 0 Then
          ValueIsNotUnique = True
          Exit For
        Else
          If CurId <> CInt(FullDataset.Tables(0).Rows(i).Item("ID")) Then
            ValueIsNotUnique = True
            Exit For
          End If
        End If
      End If
    Next
  End Function

  Public Function NewColumnText(ByVal lcField As String, _
                                ByVal lcCaption As String) As bsReadOnlyColumn
    ' Builds a read-only text grid column bound by MappingName; this overload sets Width to 0.
    NewColumnText = New bsReadOnlyColumn
    With NewColumnText
      .MappingName = lcField
      .HeaderText = lcCaption
      .Width = 0
      .ReadOnly = True
    End With
  End Function
  Public Function NewColumnText(ByVal lcField As String, _
                                ByVal lcCaption As String, _
                                ByVal lnWidth As Integer) As bsReadOnlyColumn
    NewColumnText = New bsReadOnlyColumn
    With NewColumnText
      .MappingName = lcField
      .HeaderText = lcCaption
      .Width = lnWidth
      .ReadOnly = True
    End With
  End Function

  Public Function NewColumnBoolean(ByVal lcField As String, _
                                   ByVal lcCaption As String, _
                                   ByVal lnWidth As Integer) As System.Windows.Forms.DataGridBoolColumn
    ' Builds a read-only, centered checkbox column bound to lcField.
    NewColumnBoolean = New System.Windows.Forms.DataGridBoolColumn
    With NewColumnBoolean
      .MappingName = lcField
      .HeaderText = lcCaption
      .Width = lnWidth
      .ReadOnly = True
      .Alignment = HorizontalAlignment.Center
    End With
  End Function

  ''' <summary>
  ''' Clears and disposes any previous cache first, so DataViews built over the old table no longer
  ''' show rows. It then reads the whole table. Fill errors are not caught here and reach the
  ''' caller, so the method otherwise always returns True.
  ''' </summary>
  Private Function _LoadFullDataset() As Boolean
    If Not FullDataset Is Nothing Then
      FullDataset.Tables(0).Clear()
      FullDataset.Dispose()
      FullDataset = Nothing
    End If

    Dim oDA As OleDbDataAdapter = New OleDb.OleDbDataAdapter
    Dim oCommand As OleDbCommand = New OleDbCommand("select * from " & TableName, DM.GetConnection)
    oDA.SelectCommand = oCommand
    FullDataset = New DataSet()
    oDA.Fill(FullDataset)
    FullDataset.Tables(0).TableName = TableName
    IsLoaded = True
    Return True
  End Function

  ''' <summary>
  ''' Unlike the unfiltered load, it leaves the old cache undisposed. It replaces FullDataset with
  ''' only the rows sFilter selects and still marks the dataset as loaded.
  ''' </summary>
  Private Function _LoadFullDataset(ByVal sFilter As String) As Boolean
    Dim oDA As OleDbDataAdapter = New OleDb.OleDbDataAdapter
    Dim oCommand As OleDbCommand = New OleDbCommand("select * from " & TableName & " " & sFilter, DM.GetConnection)
    oDA.SelectCommand = oCommand
    FullDataset = New DataSet()
    oDA.Fill(FullDataset)
    FullDataset.Tables(0).TableName = TableName
    IsLoaded = True
    Return True
  End Function

End Class
