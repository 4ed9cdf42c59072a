''' <summary>
''' Caches the ProcPush table in FullDataset with all its columns, loading it on first need through
''' _IsLoadedFullDataset; IsLoaded then stops any reload. GetRowById hands out a new detached row
''' for id 0, or a fresh database read for any other id. SaveRowById writes the row to the database
''' and then updates the cache, and DeleteRowById does the same for deletes.
''' </summary>
Public Class ProcPush
    '**************
    ' Class properties
    '**************
    Public IsLoaded As Boolean = False
    Public IsBuffered As Boolean = True
    ''' <summary>
    ''' Nothing until the first load; left as an empty DataSet when a load fails.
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

    Public Function GetDataView() As DataView
        ' Returns Nothing if the cache cannot load; the view sits over the shared cached table and
        ' does not allow new rows.
        If Not _IsLoadedFullDataset() Then
            Return Nothing
        End If

        Dim dvProcPush As New DataView(FullDataset.Tables(0))
        dvProcPush.AllowNew = False
        Return dvProcPush

    End Function

    ''' <summary>
    ''' Deletes in the database, then removes the first cached row with that ID if a cache exists,
    ''' without loading one.
    ''' </summary>
    Public Function DeleteRowById(ByVal nCurId As Int32) As Boolean
        Dim cmd As New OleDb.OleDbCommand( _
            "delete from ProcPush where ID=" & Trim(nCurId.ToString), _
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
    ''' Id 0 gives a cleared, detached row on the cached schema. Other ids are read from the
    ''' database into a throwaway DataSet, giving Nothing when no row matches.
    ''' </summary>
    Public Function GetRowById(ByVal CurId As Integer) As DataRow
        If Not _IsLoadedFullDataset() Then
            Return Nothing
        End If

        Dim drNewProcPush As DataRow
        If CurId = 0 Then
            drNewProcPush = FullDataset.Tables(0).NewRow
            DM.ClearFieldsInNewRow(drNewProcPush, "ProcPush")
        Else
            Dim cmd As New OleDb.OleDbCommand( _
                "select * from ProcPush where ID=" & Trim(CurId.ToString), _
                DM.GetConnection)
            Dim dataAdapter As New OleDb.OleDbDataAdapter
            dataAdapter.SelectCommand = cmd

            Dim ds As DataSet = New DataSet
            dataAdapter.Fill(ds)

            If ds.Tables(0).Rows.Count = 0 Then
                drNewProcPush = Nothing
            Else
                drNewProcPush = ds.Tables(0).Rows(0)
            End If
        End If
        Return drNewProcPush
    End Function

    ''' <summary>
    ''' Id 0 inserts under a new key written into rw("ID") first. The row is then attached to the
    ''' cache with Rows.Add if it came from the cached table, or copied in with ImportRow, and the
    ''' key is returned.
    ''' </summary>
    Public Overridable Function SaveRowById(ByVal rw As DataRow, ByVal CurId As Integer) As Integer
        Dim cmd As OleDb.OleDbCommand

        If CurId = 0 Then
            Dim nId As Integer
            nId = PK.GetNewId()

            rw("ID") = nId

            cmd = DS.GetInsertCommand("ProcPush", rw, nId, DM.GetConnection)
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


        ' The database is updated before the ID key is set for Rows.Find. A row missing from the
        ' cache gives an error and 0, though the update has already run.
        cmd = DS.GetUpdateCommand("ProcPush", rw, CurId, DM.GetConnection)
        cmd.ExecuteNonQuery()


        'should fix col id
        SetPrimaryKey("ID")


        If Not FullDataset Is Nothing Then
            drCurRow = FullDataset.Tables(0).Rows.Find(CurId)
            If drCurRow Is Nothing Then
                ShowError("Row not found and not saved!" & Chr(13) & "Table: ProcPush, Id: " & CurId.ToString, "Saving Data")
                Return 0
            End If
            'copy values to existing row
            Dim colName As String
            ' Cached columns that rw lacks keep their values.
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

    Private Function _LoadFullDataset() As Boolean
        Dim dataAdapter As New OleDb.OleDbDataAdapter
        ' Unlike the ProcGroup load, select * puts every PROCPUSH column into the cache.
        Dim cmd As New OleDb.OleDbCommand("select * from PROCPUSH", DM.GetConnection)
        dataAdapter.SelectCommand = cmd

        FullDataset = New DataSet
        Try
            dataAdapter.Fill(FullDataset)
            FullDataset.Tables(0).TableName = "ProcPush"
            Return True
        Catch ex As Exception
            mse("Er456:" & ex.ToString)
            Return False
        End Try
    End Function

End Class
