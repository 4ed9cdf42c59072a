''' <summary>
''' Reads and writes diagnosis codes in the DIAGNOS table by two routes. GetDiagCodes, GetDiagCode,
''' SaveDiagCode and DeleteDiagCode go straight to the database and work with arDiagCodes/drDiagCode
''' objects. The other members use FullDataset, an in-memory copy of the whole table that is loaded
''' on first use through _IsLoadedFullDataset and serves grids, combos, uniqueness checks and ID
''' lookups. SaveRowById and DeleteRowById write to the database and then update that copy to match.
''' SaveDiagCode and DeleteDiagCode change only the database, so the cached copy can differ from the
''' table after they run.
''' </summary>
Public Class DiagCodes
    ''' <summary>
    ''' Becomes True once FullDataset has been filled. No member shown resets it, so the table is
    ''' loaded at most once per instance.
    ''' </summary>
    Public IsLoaded As Boolean = False
    Public IsBuffered As Boolean = True
    ''' <summary>
    ''' Single table renamed DIAGNOS, holding the table's columns plus the display columns
    ''' _INFORMAL, _CSTATUS and SCUTCODE.
    ''' </summary>
    Private FullDataset As DataSet

    Public Sub New()
        IsLoaded = False
    End Sub

    Public Function GetNewDiagCode() As arDiagCodes.drDiagCode
        Return New arDiagCodes.drDiagCode
    End Function
    ''' <summary>
    ''' Each call returns a new view over the shared cached table. AllowNew is False, so bound grids
    ''' cannot add rows through the view. Returns Nothing if loading failed.
    ''' </summary>
    Public Function GetDataView() As DataView
        If Not _IsLoadedFullDataset() Then
            Return Nothing
        End If
        Dim dvFullTable As New DataView(FullDataset.Tables(0))
        dvFullTable.AllowNew = False
        Return dvFullTable
    End Function
    ''' <summary>
    ''' Loads the cache through the caller's connection instead of Main.DM. If the cache is already
    ''' loaded the connection is not used, and an exception from Fill is not caught here.
    ''' </summary>
    Public Function GetDataView(ByVal lDbConnection As OleDb.OleDbConnection) As DataView
        If Not IsLoaded Then
            Dim oleDA As New OleDb.OleDbDataAdapter
            ' SCUTCODE joins trimmed SCUT and CODE, e.g. "AB " and " 123" give "AB123". _INFORMAL
            ' is "Yes" or three spaces, and _CSTATUS is "Incomplete" or ten spaces.
            Dim oleCmd As New OleDb.OleDbCommand(
                "select ID, CODE, NAME, INFORMAL, CSTATUS, " &
                "ISINACTIVE, iif(INFORMAL,'Yes','   ') as _INFORMAL, " &
                "iif(CSTATUS='I','Incomplete',space(10)) as _CSTATUS, SCUT, " &
                "alltrim(SCUT)+alltrim(CODE) as SCUTCODE " &
                "from DIAGNOS",
                lDbConnection)
            oleDA.SelectCommand = oleCmd
            FullDataset = New DataSet
            oleDA.Fill(FullDataset)
            FullDataset.Tables(0).TableName = "DIAGNOS"
            IsLoaded = True
        End If
        Dim dvFullTable As New DataView(FullDataset.Tables(0))
        dvFullTable.AllowNew = False
        Return dvFullTable
    End Function
    Public Function GetDiagCodes(ByVal IsReLoad As Boolean) As arDiagCodes
        Dim dv As DataView
        Dim dr As DataRow
        Dim ada As arDiagCodes = New arDiagCodes
        ' Always queries the database, not the cache, and orders by the combined SCUTCODE.
        dv = Main.DM.GetData("select *, alltrim(SCUT)+alltrim(CODE) as SCUTCODE " &
            "from DIAGNOS " &
            "order by SCUTCODE")
        For Each dr In dv.Table.Rows
            ada.AddDiagCode(dr)
        Next dr
        dv.Table.Clear()
        dv.Dispose()
        dv = Nothing
        Return ada
    End Function
    Public Function GetDiagCodes() As arDiagCodes
        Dim RetVal As arDiagCodes
        RetVal = GetDiagCodes(True)
        Return RetVal
    End Function
    Public Function GetDiagCode(ByVal Id As Integer) As arDiagCodes.drDiagCode
        Dim dr As DataRow
        Dim drc As arDiagCodes.drDiagCode
        dr = Main.DM.GetDataRow(
            "select *,alltrim(SCUT)+alltrim(CODE) as SCUTCODE from DIAGNOS where ID=" & Id.ToString)
        drc = New arDiagCodes.drDiagCode
        If dr IsNot Nothing Then
            drc.Id = dr("ID")
            drc.Code = CStr(dr("CODE")).Trim()
            drc.Name = CStr(dr("NAME")).Trim()
            drc.Informal = dr("INFORMAL")
            drc.Cstatus = CStr(dr("CSTATUS")).Trim()
            drc.SCut = CStr(dr("SCUT")).Trim()
            drc.SCutCode = CStr(dr("SCUTCODE")).Trim()
            drc.IsInActive = dr("ISINACTIVE")
            ' Status is set only for "I"; the "C" case and any other value leave Status as the
            ' drDiagCode default.
            Select Case drc.Cstatus
                Case "I"
                    drc.Status = "Incomplete"
                Case "C"
            End Select
        End If
        Return drc
    End Function
    ''' <summary>
    ''' With Id 0 nothing is executed and the function returns its default False. The cached
    ''' FullDataset is not changed here; DeleteRowById also removes the cached row.
    ''' </summary>
    Public Function DeleteDiagCode(ByVal DiagCode As arDiagCodes.drDiagCode) As Boolean
        If DiagCode.Id = 0 Then
        Else
            Main.DM.Execute("delete from DIAGNOS where ID=" & DiagCode.Id.ToString)
            Return True
        End If
    End Function

    Public Function SaveDiagCode(ByVal DiagCode As arDiagCodes.drDiagCode) As Boolean
        Dim sql As SQL
        Dim RetVal As Boolean
        If DiagCode.Id = 0 Then
            ' A new ID comes from Main.PK and is written into DiagCode.Id before the insert.
            DiagCode.Id = Main.PK.GetNewId()
            sql = New SQL("insert into DIAGNOS (ID,CODE,NAME,INFORMAL,CSTATUS,SCUT,ISINACTIVE) values (?,?,?,?,?,?,?)")
            sql.AddInteger("@ID", DiagCode.Id)
            sql.AddString("@CODE", DiagCode.Code)
            sql.AddString("@NAME", DiagCode.Name)
            sql.AddBoolean("@INFORMAL", DiagCode.Informal)
            sql.AddString("@CSTATUS", DiagCode.Cstatus)
            sql.AddString("@SCUT", DiagCode.SCut)
            sql.AddBoolean("@ISINACTIVE", DiagCode.IsInActive)
            sql.Execute()
        Else
            sql = New SQL("update DIAGNOS set " &
                "CODE=?," &
                "NAME=?," &
                "INFORMAL=?," &
                "CSTATUS=?," &
                "SCUT=?," &
                "ISINACTIVE=? where ID=?")
            sql.AddString("@CODE", DiagCode.Code)
            sql.AddString("@NAME", DiagCode.Name)
            sql.AddBoolean("@INFORMAL", DiagCode.Informal)
            sql.AddString("@CSTATUS", DiagCode.Cstatus)
            sql.AddString("@SCUT", DiagCode.SCut)
            sql.AddBoolean("@ISINACTIVE", DiagCode.IsInActive)
            sql.AddInteger("@ID", DiagCode.Id)
            sql.Execute()
        End If
        RetVal = True
        Return RetVal
    End Function
    Public Function IsInActiveDiagnose(ByVal CurId As Integer) As Boolean
        Dim sStatus As String
        Dim dr As DataRow
        Dim RetVal As Boolean
        If CurId = 0 Then
            Return False
        End If
        ' GetRowById loads the cache if needed, then reads this row with a fresh query. A failed
        ' cache load, ID 0 or a missing row all give False.
        dr = GetRowById(CurId)
        If dr Is Nothing Then
            Return False
        End If
        RetVal = dr("ISINACTIVE")
        Return RetVal
    End Function
    Public Function GetIdByCode(ByVal sCode As String) As Integer
        Dim RetVal As Integer
        If sCode = "" Then
            Return 0
        End If
        Dim dr As DataRow
        ' If several rows share the code, ORDER BY ID makes the lowest ID win. An empty code
        ' returns 0 without a query.
        Dim oleCmd As New OleDb.OleDbCommand(
            "select * from DIAGNOS WHERE CODE=? ORDER BY ID",
            Main.DM.GetConnection())
        oleCmd.Parameters.AddWithValue("@CODE", sCode)
        Dim oleDA As New OleDb.OleDbDataAdapter(oleCmd)
        Dim ds As New DataSet
        oleDA.Fill(ds)
        If ds.Tables(0).Rows.Count = 0 Then Return 0
        dr = ds.Tables(0).Rows(0)
        RetVal = dr("ID")
        Return RetVal
    End Function
    Public Function GetCodeById(ByVal CurId As Integer) As String
        Dim sCode As String
        Dim dr As DataRow
        If CurId = 0 Then
            Return ""
        End If
        ' Same lookup as IsInActiveDiagnose; 0, a failed cache load or a missing row give "".
        dr = GetRowById(CurId)
        If dr Is Nothing Then
            Return ""
        End If
        sCode = dr("CODE")
        Return sCode
    End Function
    Public Function GetNameById(ByVal CurId As Integer) As String
        Dim sName As String
        Dim dr As DataRow
        If CurId = 0 Then
            Return ""
        End If
        dr = GetRowById(CurId)
        If dr Is Nothing Then
            Return ""
        End If
        sName = dr("NAME")
        Return sName
    End Function
    ''' <summary>
    ''' Returns the cached DataSet object itself, so changes made through it are seen by every other
    ''' user of this cache.
    ''' </summary>
    Public Function GetComboDataSet() As System.Data.DataSet
        If Not _IsLoadedFullDataset() Then
            Return Nothing
        Else
            Return FullDataset
        End If
    End Function
    ''' <summary>
    ''' A failed load leaves IsLoaded False, so the next call tries to load again.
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
    Private Function _LoadFullDataset() As Boolean
        Dim oleDA As New OleDb.OleDbDataAdapter
        Dim oleCmd As New OleDb.OleDbCommand(
            "select ID, CODE, NAME, INFORMAL, CSTATUS, " &
            "ISINACTIVE, iif(INFORMAL,'Yes','   ') as _INFORMAL, " &
            "iif(CSTATUS='I','Incomplete', space(10)) as _CSTATUS, SCUT," &
            "alltrim(SCUT)+alltrim(CODE) as SCUTCODE " &
            "from DIAGNOS",
            Main.DM.GetConnection())
        oleDA.SelectCommand = oleCmd
        FullDataset = New DataSet
        Try
            oleDA.Fill(FullDataset)
            FullDataset.Tables(0).TableName = "DIAGNOS"
            Return True
        Catch ex As Exception
            ' On failure the error is shown through Main.mse and FullDataset is set to Nothing.
            Main.mse("Er456:" & ex.ToString)
            FullDataset = Nothing
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Deletes in the database, then removes the cached row with that ID, scanning from the end and
    ''' stopping at the first match. The cache is left alone if it was never loaded. Returns True.
    ''' </summary>
    Public Function DeleteRowById(ByVal nCurId As Integer) As Boolean
        Dim oleCmd As New OleDb.OleDbCommand(
            "delete from DIAGNOS where ID=" & Trim(nCurId.ToString),
            Main.DM.GetConnection())
        Dim i As Integer
        oleCmd.ExecuteNonQuery()
        If Not FullDataset Is Nothing Then
            For i = FullDataset.Tables(0).Rows.Count - 1 To 0 Step -1
                If CInt(FullDataset.Tables(0).Rows(i)("ID")) = nCurId Then
                    FullDataset.Tables(0).Rows.RemoveAt(i)
                    Exit For
                End If
            Next
        End If
        Return True
    End Function
    Public Function GetRowById(ByVal CurId As Integer) As DataRow
        ' if IdCur=0 then return empty row 
        Dim dr As DataRow
        If Not _IsLoadedFullDataset() Then
            Return Nothing
        End If
        ' For ID 0 it returns a blank row made from the cached table but not added to it.
        ' SaveRowById with CurId 0 accepts such a row and adds it to the cache.
        If CurId = 0 Then
            dr = FullDataset.Tables(0).NewRow
            Main.DM.ClearFieldsInNewRow(dr, "DIAGNOS")
            Return dr
        End If
        ' Other IDs are read with a fresh query, so the row belongs to a separate DataSet. Edits
        ' to it reach the cache only when SaveRowById copies them.
        Dim oleDA As OleDb.OleDbDataAdapter
        Dim ds As DataSet
        Dim oleCmd As New OleDb.OleDbCommand(
            "select * from DIAGNOS where ID=" & Trim(CurId.ToString),
            Main.DM.GetConnection())
        oleDA = New OleDb.OleDbDataAdapter
        oleDA.SelectCommand = oleCmd
        ds = New DataSet
        oleDA.Fill(ds)
        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If
        Return ds.Tables(0).Rows(0)

    End Function
    ''' <summary>
    ''' Saves a row and returns its ID, or 0 when the cached row for an update cannot be found.
    ''' </summary>
    Public Overridable Function SaveRowById(ByVal rw As DataRow, ByVal CurId As Integer) As Integer
        Dim dCol As DataColumn
        Dim oleCmd As OleDb.OleDbCommand
        Dim RetVal As Integer
        Dim ColName As String
        If CurId = 0 Then
            RetVal = Main.PK.GetNewId()
            ' The new ID goes into the row before the insert command is built from it.
            rw("ID") = RetVal
            oleCmd = Main.DS.GetInsertCommand("DIAGNOS", rw, RetVal, Main.DM.GetConnection())
            oleCmd.ExecuteNonQuery()
            If Not FullDataset Is Nothing Then
                ' A row made by GetRowById(0) belongs to the cached table and is added directly; a
                ' row from another table is copied in with ImportRow.
                If FullDataset.Tables(0) Is rw.Table Then
                    FullDataset.Tables(0).Rows.Add(rw)
                Else
                    FullDataset.Tables(0).ImportRow(rw)
                End If
            End If
        Else
            RetVal = CurId
            oleCmd = Main.DS.GetUpdateCommand("DIAGNOS", rw, CurId, Main.DM.GetConnection())
            oleCmd.ExecuteNonQuery()
            ' Rows.Find needs a primary key on the cached table.
            SetPrimaryKey("ID")
            If Not FullDataset Is Nothing Then
                Dim FullRow As DataRow = FullDataset.Tables(0).Rows.Find(CurId)
                If FullRow Is Nothing Then
                    ' By the time this error shows, the database update has already run.
                    Main.ShowError("Row not found and not saved!" & vbCr _
                        & "Table: DIAGNOS, Id: " & CurId.ToString(), "Saving Data")
                    Return 0
                End If
                Dim i As Integer
                ' Copies into the cached row every column that also exists in rw, matched by name;
                ' columns missing from rw keep their cached values.
                For i = 0 To FullRow.Table.Columns.Count - 1
                    ColName = FullRow.Table.Columns(i).ColumnName
                    If Not rw.Table.Columns(ColName) Is Nothing Then
                        FullRow.Item(i) = rw(ColName)
                    End If
                Next
            End If
        End If
        Return RetVal
    End Function
    ''' <summary>
    ''' Loads the cache if needed and makes the named column its primary key, which Rows.Find relies
    ''' on.
    ''' </summary>
    Public Function SetPrimaryKey(ByVal ColumnName As String) As Boolean
        If Not _IsLoadedFullDataset() Then
            Return False
        End If
        Dim PrimaryKey(1) As DataColumn
        PrimaryKey(0) = FullDataset.Tables(0).Columns(ColumnName)
        FullDataset.Tables(0).PrimaryKey = PrimaryKey
        Return True
    End Function
    ''' <summary>
    ''' Compares trimmed, upper-cased values against the cached table. With CurId 0 any match
    ''' counts; otherwise a match on the row with the same ID is ignored. Example: Value " j45 "
    ''' matches stored "J45" on ID 7, so CurId 7 gives False and CurId 9 gives True.
    ''' </summary>
    Public Function ValueIsNotUnique(ByVal FieldName As String, _
            ByVal Value As String, ByVal CurId As Integer) As Boolean
        If Not _IsLoadedFullDataset() Then
            Return False
        End If
        Dim RetVal As Boolean = False
        Dim nRecCount As Integer = FullDataset.Tables(0).Rows.Count
        Dim sValue As String = Trim(Value).ToUpper()
        Dim i As Integer
        For i = 0 To nRecCount - 1
            If sValue = Trim(FullDataset.Tables(0).Rows(i)(FieldName).ToString()).ToUpper() Then
                If CurId = 0 Then
                    RetVal = True
                    Exit For
                Else
                    If CurId <> CInt(FullDataset.Tables(0).Rows(i)("ID")) Then
                        RetVal = True
                        Exit For
                    End If
                End If
            End If
        Next
        Return RetVal
    End Function
    Public Function FillFieldInTable(ByRef dvCur As DataView, _
            ByVal ColForFill As String, _
            ByVal FId As String, _
            ByVal WhatColInsert As String) As Boolean
        ' For field Id (column FId) look for WhatColInsert in FullVIew and
        ' fill it to ColForfill column in dvCur table
        If Not _IsLoadedFullDataset() Then
            Return False
        End If
        ' FullDataset rows are looked up with Rows.Find, which needs ID as the primary key.
        If Not Main.DM.SetPrimaryKey(FullDataset.Tables(0), "ID") Then
            Return False
        End If
        Dim iVid As Integer
        Dim dr As DataRow
        Dim i As Integer
        ' Walks every row of the underlying table, whatever the view's filter. An ID of -1 writes
        ' "Default", while 0 or an ID missing from the cache writes "". For example, ID 12 writes
        ' the trimmed WhatColInsert value of cached row 12.
        For i = 0 To dvCur.Table.Rows.Count - 1
            iVid = CInt(dvCur.Table.Rows(i)(FId))
            If iVid = -1 Then
                dvCur.Table.Rows(i)(ColForFill) = "Default"
            ElseIf iVid = 0 Then
                dvCur.Table.Rows(i)(ColForFill) = ""
            Else
                dr = FullDataset.Tables(0).Rows.Find(iVid)
                If dr Is Nothing Then
                    dvCur.Table.Rows(i)(ColForFill) = "" ' ID NOT FOUND
                Else
                    dvCur.Table.Rows(i)(ColForFill) = Trim(dr(WhatColInsert).ToString())
                End If
            End If
        Next i
        Return True
    End Function

End Class
