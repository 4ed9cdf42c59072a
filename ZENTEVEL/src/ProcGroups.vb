''' <summary>
''' Keeps the ProcGroup table cached in FullDataset and offers two routes to the same rows: typed
''' drProcGroup objects saved and deleted through SQL and DM, and DataRows from GetRowById saved by
''' SaveRowById. The cache loads on first need through _IsLoadedFullDataset, or through GetDataView
''' given a connection, and IsLoaded then stops any reload. Views, FillFieldInTable and the
''' uniqueness check read only the cache. DeleteRowById and SaveRowById write to the database first
''' and then bring the cache into step, while the typed save and delete leave the cache as it is.
''' </summary>
Public Class ProcGroups
    '**************
    ' Class properties
    '**************
    Public IsLoaded As Boolean = False
    Public IsBuffered As Boolean = True
    ''' <summary>
    ''' Nothing until the first load; afterwards its Tables(0) is the cached ProcGroup table. A
    ''' failed _LoadFullDataset leaves an empty DataSet here while IsLoaded stays False.
    ''' </summary>
    Private FullDataset As DataSet


    '**************
    ' Events
    '**************
    Public Enum DataChangeType As Byte
        RowDeleted = 0
        RowAdded = 1
        RowChanged = 2
    End Enum
    Public Event DataChanged(ByVal type As DataChangeType, ByVal rowid As Int32)

    '**************
    ' Class methods
    '**************

    Public Function GetNewProcGroup() As arProcGroups.drProcGroup
        Return New arProcGroups.drProcGroup
    End Function


    ''' <summary>
    ''' Returns Nothing if the cache cannot load. Every view wraps the one cached table, so edits
    ''' through it change what other methods read. AllowNew is off, so new rows come only through
    ''' GetRowById(0) and SaveRowById.
    ''' </summary>
    Public Function GetDataView() As DataView
        If Not _IsLoadedFullDataset() Then
            Return Nothing
        End If

        Dim dvProcGroup As New DataView(FullDataset.Tables(0))
        dvProcGroup.AllowNew = False
        Return dvProcGroup

    End Function

    ''' <summary>
    ''' Loads only while IsLoaded is False, so once either overload has filled the cache this
    ''' connection is ignored. A failing Fill is not caught here, unlike in _LoadFullDataset.
    ''' </summary>
    Public Function GetDataView(ByVal lDbConnection As OleDb.OleDbConnection) As DataView


        If Not IsLoaded Then
            Dim dataAdapter As New OleDb.OleDbDataAdapter
            Dim cmd As New OleDb.OleDbCommand("select ID, CODE, NAME, ISSELECTED, PRINTCOL from ProcGroup", lDbConnection)
            dataAdapter.SelectCommand = cmd

            FullDataset = New DataSet
            dataAdapter.Fill(FullDataset)
            FullDataset.Tables(0).TableName = "ProcGroup"

            IsLoaded = True
        End If

        Dim dvProcGroup As New DataView(FullDataset.Tables(0))
        dvProcGroup.AllowNew = False
        Return dvProcGroup
    End Function

    ''' <summary>
    ''' Runs a fresh select sorted by CODE on every call and passes each row to AddProcGroup; the
    ''' cache is neither read nor filled.
    ''' </summary>
    Public Function GetProcGroups(ByVal IsReLoad As Boolean) As arProcGroups
        Dim arProcGroups As New arProcGroups
        Dim dvProcGroups As DataView
        Dim dr As DataRow
        dvProcGroups = DM.GetData("select * from ProcGroup order by CODE")

        For Each dr In dvProcGroups.Table.Rows
            arProcGroups.AddProcGroup(dr)
        Next


        dvProcGroups.Table.Clear()
        dvProcGroups.Dispose()
        dvProcGroups = Nothing

        Return arProcGroups
    End Function

    Public Function GetProcGroups() As arProcGroups
        Return GetProcGroups(True)
    End Function

        ''' <summary>
        ''' Reads one row by ID and copies its five columns into a new drProcGroup, trimming CODE
        ''' and NAME. With no matching row that new drProcGroup is still returned, never Nothing.
        ''' </summary>
        Public Function GetProcGroup(ByVal Id As Integer) As arProcGroups.drProcGroup
            Dim dr As DataRow
            Dim nProcGroup As arProcGroups.drProcGroup

            dr = DM.GetDataRow("select * from ProcGroup where ID=" & Id.ToString)

            nProcGroup = New arProcGroups.drProcGroup
            If Not dr Is Nothing Then
                nProcGroup.Id = dr("ID")
                nProcGroup.Code = CType(dr("CODE"), String).Trim
                nProcGroup.Name = CType(dr("NAME"), String).Trim
                nProcGroup.IsSelected = dr("ISSELECTED")
                nProcGroup.PrintCol = dr("PRINTCOL")
            End If
            '
            GetProcGroup = nProcGroup

        End Function


    ''' <summary>
    ''' Deletes in the database only; the cached row stays. An Id of 0 skips the delete, and the
    ''' function ends without a Return, so it yields False.
    ''' </summary>
    Public Function DeleteProcGroup(ByVal ProcGroup As arProcGroups.drProcGroup) As Boolean
        If ProcGroup.Id <> 0 Then
            DM.Execute("delete from ProcGroup where ID=" & ProcGroup.Id.ToString)
            Return True
        End If
    End Function

    Public Function SaveProcGroup(ByVal ProcGroup As arProcGroups.drProcGroup) As Boolean
        Dim cmd As SQL


        If ProcGroup.Id = 0 Then
            ProcGroup.Id = PK.GetNewId()


            cmd = New SQL("insert into ProcGroup (ID,CODE,NAME,ISSELECTED,PRINTCOL) values (?,?,?,?,?)")

            cmd.AddInteger("@ID", ProcGroup.Id)
            cmd.AddString("@CODE", ProcGroup.Code)
            cmd.AddString("@NAME", ProcGroup.Name)
            cmd.AddBoolean("@ISSELECTED", ProcGroup.IsSelected)
            cmd.AddInteger("@PRINTCOL", ProcGroup.PrintCol)

        Else
            cmd = New SQL("update ProcGroup set CODE=?,NAME=?,ISSELECTED=?,PRINTCOL=? where ID=?")

            cmd.AddString("@CODE", ProcGroup.Code)
            cmd.AddString("@NAME", ProcGroup.Name)
            cmd.AddBoolean("@ISSELECTED", ProcGroup.IsSelected)
            cmd.AddInteger("@PRINTCOL", ProcGroup.PrintCol)
            cmd.AddInteger("@ID", ProcGroup.Id)
        End If

        cmd.Execute()

        Return True
    End Function


    ''' <summary>
    ''' Returns "" for id 0, for a missing row, or when the cache cannot load. Otherwise CODE comes
    ''' untrimmed from the fresh database read in GetRowById, not from the cache.
    ''' </summary>
    Public Function GetCodeById(ByVal CurId As Integer) As String
        Dim drCur As DataRow
        If CurId = 0 Then
            Return ""
        End If


        drCur = GetRowById(CurId)
        If drCur Is Nothing Then
            Return ""
        End If

        Dim NAME As String = drCur("CODE")
        Return NAME
    End Function


    ''' <summary>
    ''' Same path as GetCodeById, returning NAME instead.
    ''' </summary>
    Public Function GetNameById(ByVal CurId As Integer) As String
        Dim drCur As DataRow
        If CurId = 0 Then
            Return ""
        End If


        drCur = GetRowById(CurId)
        If drCur Is Nothing Then
            Return ""
        End If

        Dim NAME As String = drCur("NAME")
        Return NAME
    End Function


    ''' <summary>
    ''' Returns the cached DataSet itself, so a caller's edits reach every method that reads the
    ''' cache.
    ''' </summary>
    Public Function GetComboDataSet() As DataSet
        If Not _IsLoadedFullDataset() Then
            Return Nothing
        End If
        Return FullDataset
    End Function

    ''' <summary>
    ''' IsLoaded turns True only after a successful load, so a failed load is retried on the next
    ''' call.
    ''' </summary>
    Private Function _IsLoadedFullDataset() As Boolean
        If Not IsLoaded Then
            If _LoadFullDataset() Then
                IsLoaded = True
            Else
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' A new DataSet replaces FullDataset before Fill. Errors are caught, passed to mse with the
    ''' exception text, and returned as False.
    ''' </summary>
    Private Function _LoadFullDataset() As Boolean
        Dim dataAdapter As New OleDb.OleDbDataAdapter
        Dim cmd As New OleDb.OleDbCommand("select ID, CODE, NAME, ISSELECTED,PRINTCOL from ProcGroup", DM.GetConnection)
        dataAdapter.SelectCommand = cmd

        FullDataset = New DataSet
        Try
            dataAdapter.Fill(FullDataset)
            FullDataset.Tables(0).TableName = "ProcGroup"
            Return True
        Catch ex As Exception
            mse("Er456:" & ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes in the database, then removes the first cached row with that ID if a cache exists;
    ''' it never loads one. RemoveAt takes the row out rather than marking it deleted.
    ''' </summary>
    Public Function DeleteRowById(ByVal nCurId As Int32) As Boolean
        Dim cmd As New OleDb.OleDbCommand( _
            "delete from ProcGroup where ID=" & Trim(nCurId.ToString), _
            DM.GetConnection)
        cmd.ExecuteNonQuery()

        If Not FullDataset Is Nothing Then
            For i As Int32 = FullDataset.Tables(0).Rows.Count - 1 To 0 Step -1
                If CInt(FullDataset.Tables(0).Rows(i)("ID")) = nCurId Then
                    FullDataset.Tables(0).Rows.RemoveAt(i)
                    Exit For
                End If
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' Id 0 gives a detached new row on the cached table's schema, cleared by
    ''' DM.ClearFieldsInNewRow and not yet added to the table. Any other id reads the row from the
    ''' database into a throwaway DataSet, so that row's Table is not the cached one. Nothing means
    ''' no match or no cache.
    ''' </summary>
    Public Function GetRowById(ByVal CurId As Integer) As DataRow
        If Not _IsLoadedFullDataset() Then
            Return Nothing
        End If

        Dim drNewProcGroup As DataRow
        If CurId = 0 Then
            drNewProcGroup = FullDataset.Tables(0).NewRow
            DM.ClearFieldsInNewRow(drNewProcGroup, "ProcGroup")
        Else
            Dim cmd As New OleDb.OleDbCommand( _
                "select * from ProcGroup where ID=" & Trim(CurId.ToString), _
                DM.GetConnection)
            Dim dataAdapter As New OleDb.OleDbDataAdapter
            dataAdapter.SelectCommand = cmd

            Dim ds As DataSet = New DataSet
            dataAdapter.Fill(ds)

            If ds.Tables(0).Rows.Count = 0 Then
                drNewProcGroup = Nothing
            Else
                drNewProcGroup = ds.Tables(0).Rows(0)
            End If
        End If
        Return drNewProcGroup
    End Function

    ''' <summary>
    ''' Id 0 inserts: the new key goes into rw("ID") before the insert is built, and that key is
    ''' returned. A row from GetRowById(0) shares the cached table and is attached with Rows.Add; a
    ''' row from any other table is copied in with ImportRow.
    ''' </summary>
    Public Overridable Function SaveRowById(ByVal rw As DataRow, ByVal CurId As Integer) As Integer
        Dim cmd As OleDb.OleDbCommand

        If CurId = 0 Then
            Dim nId As Integer
            nId = PK.GetNewId()

            rw("ID") = nId

            cmd = DS.GetInsertCommand("ProcGroup", rw, nId, DM.GetConnection)
            cmd.ExecuteNonQuery()

            'add row to existing dataset
            If Not FullDataset Is Nothing Then
                If FullDataset.Tables(0) Is rw.Table Then
                    FullDataset.Tables(0).Rows.Add(rw)
                Else
                    FullDataset.Tables(0).ImportRow(rw)
                End If
            End If

            SaveRowById = nId
            Exit Function
        End If

        Dim drCurRow As DataRow


        ' The database is updated first, and then the ID key is set so Rows.Find works. A row
        ' missing from the cache gives an error and 0, even though the database update has already
        ' run.
        cmd = DS.GetUpdateCommand("ProcGroup", rw, CurId, DM.GetConnection)
        cmd.ExecuteNonQuery()


        'should fix col id
        SetPrimaryKey("ID")


        If Not FullDataset Is Nothing Then
            drCurRow = FullDataset.Tables(0).Rows.Find(CurId)
            If drCurRow Is Nothing Then
                ShowError("Row not found and not saved!" & Chr(13) & "Table: ProcGroup, Id: " & CurId.ToString, "Saving Data")
                Return 0
            End If
            'copy values to existing row
            Dim colName As String
            ' Copies by column name, so cached columns that rw lacks keep their values; a rw with
            ' only ID and NAME refreshes just those two.
            For j As Integer = 0 To drCurRow.Table.Columns.Count - 1
                colName = drCurRow.Table.Columns(j).ColumnName
                If Not rw.Table.Columns(colName) Is Nothing Then
                    drCurRow(j) = rw(colName)
                End If
            Next


        End If

        Return CurId

    End Function

    Public Function SetPrimaryKey(ByVal ColumnName As String) As Boolean
        If Not _IsLoadedFullDataset() Then
            Return False
        End If

        Dim pk(1) As DataColumn
        pk(0) = FullDataset.Tables(0).Columns(ColumnName)
        FullDataset.Tables(0).PrimaryKey = pk
        Return True
    End Function


    ''' <summary>
    ''' Checks only the cache, trimmed and case-insensitive, and gives False if the cache cannot
    ''' load. With CurId 0 any match counts; otherwise the row whose ID is CurId is ignored. For
    ''' example, " ab " against a cached CODE "AB" on ID 5 gives False for CurId 5 and True for
    ''' CurId 7.
    ''' </summary>
    Public Function ValueIsNotUnique(ByVal FieldName As String, ByVal Value As String, ByVal CurId As Int32) As Boolean
        If Not _IsLoadedFullDataset() Then
            Return False
        End If

        Dim IsNotUnique As Boolean = False
        Dim RowC As Integer = FullDataset.Tables(0).Rows.Count
        Dim nValue As String

        nValue = Trim(Value).ToUpper
        For i As Integer = 0 To RowC - 1
            If nValue = Trim(FullDataset.Tables(0).Rows(i)(FieldName).ToString).ToUpper Then
                If CurId = 0 Then
                    IsNotUnique = True
                    Exit For
                End If
                If CurId <> CInt(FullDataset.Tables(0).Rows(i)("ID")) Then
                    IsNotUnique = True
                    Exit For
                End If
            End If
        Next

        Return IsNotUnique
    End Function

    ''' <summary>
    ''' Writes into ColForFill on every row of dvCur's table, filtered or not, using the id in
    ''' column FId: -1 gives "Default", 0 gives "", and other ids are found by key in the cache,
    ''' giving the trimmed WhatColInsert value or "". For example, id 12 whose cached CODE is " A1 "
    ''' gives "A1" when WhatColInsert is CODE.
    ''' </summary>
    Public Function FillFieldInTable(ByRef dvCur As DataView, _
                                 ByVal ColForFill As String, _
                                 ByVal FId As String, _
                                 ByVal WhatColInsert As String) As Boolean
        If Not _IsLoadedFullDataset() Then
            Return False
        End If

        If Not DM.SetPrimaryKey(FullDataset.Tables(0), "ID") Then
            Return False
        End If
        '
        Dim drCur As DataRow
        Dim AId As Integer
        '
        For i As Int32 = 0 To dvCur.Table.Rows.Count - 1
            AId = dvCur.Table.Rows(i)(FId)
            Select Case AId
                Case -1
                    dvCur.Table.Rows(i)(ColForFill) = "Default"
                Case 0
                    dvCur.Table.Rows(i)(ColForFill) = ""
                Case Else
                    drCur = FullDataset.Tables(0).Rows.Find(AId)
                    If drCur Is Nothing Then
                        dvCur.Table.Rows(i)(ColForFill) = ""
                    Else
                        dvCur.Table.Rows(i)(ColForFill) = Trim(drCur.Item(WhatColInsert).ToString)
                    End If
            End Select
        Next

        Return True
    End Function


End Class
