''' <summary>
''' General look-ups over the tables and the grids' data views: selected rows (the _SELECT
''' column), first and last rows, ids in use, primary keys and row copies.
''' </summary>
Partial Friend Class DataManager

    ''' <summary>
    ''' The rows whose _SELECT cell is True; an empty cell counts as not selected.
    ''' </summary>
    Friend Function GetSelectedCount(ByVal dv As DataView) As Integer
        Dim nCount As Integer = 0
        For Each drv As DataRowView In dv
            If IsRowSelected(drv) Then nCount += 1
        Next
        Return nCount
    End Function

    Friend Function IsSomeSelected(ByVal dv As DataView) As Boolean
        Return GetSelectedCount(dv) > 0
    End Function

    ''' <summary>
    ''' Deletes from the view (and its table) every row that is not selected.
    ''' </summary>
    Friend Sub DeleteNotSelectedRows(ByVal dv As DataView)
        If dv Is Nothing Then Exit Sub
        For nIdx As Integer = dv.Count - 1 To 0 Step -1
            If Not IsRowSelected(dv(nIdx)) Then dv.Delete(nIdx)
        Next
        dv.Table.AcceptChanges()
    End Sub

    Private Function IsRowSelected(ByVal drv As DataRowView) As Boolean
        Dim oValue As Object = drv("_SELECT")
        Return TypeOf oValue Is Boolean AndAlso CBool(oValue)
    End Function

    ''' <summary>
    ''' The first row of "select * from " and the given table, condition and order; Nothing when
    ''' there is none.
    ''' </summary>
    Friend Function GetFirstRow(ByVal sFromWhereOrder As String) As DataRow
        Return GetDataRow("select * from " & sFromWhereOrder)
    End Function

    ''' <summary>
    ''' The last row of a whole select command; Nothing when there is none.
    ''' </summary>
    Friend Function GetLastRow(ByVal sSQLcommand As String) As DataRowView
        Dim dv As DataView = GetData(sSQLcommand)
        If dv Is Nothing OrElse dv.Count = 0 Then Return Nothing
        Return dv(dv.Count - 1)
    End Function

    Friend Function GetRecCount(ByVal sTable As String) As Integer
        Return GetDataCount("select count(*) from " & sTable)
    End Function

    ''' <summary>
    ''' The position of the row with the ID in the view, or 0 when it is not there.
    ''' </summary>
    Friend Function GetRowIndexById(ByVal dv As DataView, ByVal nId As Integer) As Integer
        For nIdx As Integer = 0 To dv.Count - 1
            If CInt(dv(nIdx)("ID")) = nId Then Return nIdx
        Next
        Return 0
    End Function

    ''' <summary>
    ''' True when a row of the table holds the id in the field.
    ''' </summary>
    Friend Function IsIdInUse(ByVal nId As Integer, ByVal sTable As String, ByVal sField As String) As Boolean
        Dim oleCmd As New OleDb.OleDbCommand("select count(*) from " & sTable & " where " & sField & "=?", GetConnection())
        oleCmd.Parameters.Add("@ID", OleDb.OleDbType.Integer).Value = nId
        Try
            Return CInt(oleCmd.ExecuteScalar()) > 0
        Catch ex As Exception
            mse("Er009" & en & ex.Message & en & "SQL command:" & en & oleCmd.CommandText & en & ex.StackTrace)
            Return False
        Finally
            oleCmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' False when the column's values can't be a key (a repeated or empty id).
    ''' </summary>
    Friend Function SetPrimaryKey(ByVal dt As DataTable, ByVal sColumn As String) As Boolean
        Try
            dt.PrimaryKey = New DataColumn() {dt.Columns(sColumn)}
            Return True
        Catch ex As Exception
            mse("Er011" & en & "Table " & dt.TableName & ": " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies every column but ID from one row to another of the same table.
    ''' </summary>
    Friend Sub CopyRowData(ByVal rwSource As DataRow, ByVal rwDestination As DataRow)
        For Each dc As DataColumn In rwSource.Table.Columns
            If dc.ColumnName <> "ID" AndAlso rwDestination.Table.Columns.Contains(dc.ColumnName) Then
                rwDestination(dc.ColumnName) = rwSource(dc.ColumnName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies a patient's two rows (PATIENT1, PATIENT2) into two others.
    ''' </summary>
    Friend Sub CopyRowData(ByVal rwSource1 As DataRow, ByVal rwSource2 As DataRow, ByVal rwDestination1 As DataRow, ByVal rwDestination2 As DataRow)
        CopyRowData(rwSource1, rwDestination1)
        CopyRowData(rwSource2, rwDestination2)
    End Sub

    ''' <summary>
    ''' The patient's INSURDETAILS row of the type ("Primary", "Secondary", "Tertiary",
    ''' "Independent"); Nothing when there is none.
    ''' </summary>
    Friend Function GetInsRowByType(ByVal IdPatient As Integer, ByVal sInsType As String) As DataRow
        Return PnaRow("select * from INSURDETAILS where IDPATIENT=? and INSTYPE=? order by ID", IdPatient, sInsType)
    End Function
    ''' <summary>
    ''' Shows where a set-up record (its table, id and name) is used.
    ''' </summary>
    Friend Sub ShowDataInUse(ByVal sTable As String, ByVal nId As Integer, ByVal sName As String)
        Dim oFr As New FrShowDataInUse(sTable, nId, sName)
        oFr.ShowDialog()
        oFr.Dispose()
    End Sub

    ''' <summary>
    ''' Takes the record lock (nType 1: the patient's PATIENT1.NLOCK) for this user. A record that
    ''' another user holds is refused with C_LOCK.
    ''' </summary>
    Friend Function RecordLock(ByVal nId As Integer, ByVal nType As Integer) As Boolean
        Dim nLock As Integer = GetLockTableValue(nId, nType)
        If nLock <> 0 AndAlso nLock <> IdUser Then
            MsgBox(C_LOCK, CStl(MsgBoxStyle.Exclamation), C_ZENTEVEL)
            Return False
        End If
        Return SetLock(nId, nType, IdUser)
    End Function

    Friend Sub RecordUnLock(ByVal nId As Integer, ByVal nType As Integer)
        SetLock(nId, nType, 0)
    End Sub

    Private Function GetLockTableValue(ByVal nId As Integer, ByVal nType As Integer) As Integer
        Dim oleCmd As New OleDb.OleDbCommand("select NLOCK from " & GetLockTable(nType) & " where ID=?", GetConnection())
        oleCmd.Parameters.Add("@ID", OleDb.OleDbType.Integer).Value = nId
        Try
            Dim oValue As Object = oleCmd.ExecuteScalar()
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return 0
            Return CInt(oValue)
        Finally
            oleCmd.Dispose()
        End Try
    End Function

    Private Function SetLock(ByVal nId As Integer, ByVal nType As Integer, ByVal nValue As Integer) As Boolean
        Dim oSQL As New SQL("update " & GetLockTable(nType) & " set NLOCK=? where ID=?")
        oSQL.AddInteger("@NLOCK", nValue)
        oSQL.AddInteger("@ID", nId)
        Return oSQL.Execute()
    End Function

    Private Function GetLockTable(ByVal nType As Integer) As String
        If nType = 1 Then Return "PATIENT1"
        Return "SCHEDPAT"
    End Function

    ''' <summary>
    ''' A list of ids kept in PARIDS under one list id (IDPAR the id, PARORDER its place).
    ''' </summary>
    Friend Function GetParIds(ByVal nIdList As Integer) As arIds
        Dim Ids As New arIds(nIdList)
        Dim dt As DataTable = PnaTable("select IDPAR,PARORDER from PARIDS where ID=? order by PARORDER", nIdList)
        For Each rw As DataRow In dt.Rows
            Ids.AddId(CInt(rw("IDPAR")), CInt(rw("PARORDER")))
        Next
        Ids.IsRecordExist = dt.Rows.Count > 0
        Return Ids
    End Function

    ''' <summary>
    ''' Writes the list anew; a list without an id gets a new one.
    ''' </summary>
    Friend Sub SaveParIds(ByVal Ids As arIds)
        If Ids.Id = 0 Then Ids.Id = PK.GetNewId
        DeleteById("PARIDS", Ids.Id)
        For Each drId As arIds.drId In Ids
            Dim oSQL As New SQL("insert into PARIDS (ID,IDPAR,PARORDER) values (?,?,?)")
            oSQL.AddInteger("@ID", Ids.Id)
            oSQL.AddInteger("@IDPAR", drId.Id)
            oSQL.AddInteger("@PARORDER", drId.Order)
            oSQL.Execute()
        Next
        Ids.IsRecordExist = Ids.Count > 0
    End Sub

    ''' <summary>
    ''' A report's free text, kept in PARTEXT blocks of 250 characters.
    ''' </summary>
    Friend Function GetParText(ByVal nId As Integer) As arParTexts.drParText
        Dim ParText As New arParTexts.drParText(nId)
        ParText.TextLines = GetBlocks("PARTEXT", "BLTEXT", nId)
        Return ParText
    End Function

    Friend Sub SaveParText(ByVal ParText As arParTexts.drParText)
        If ParText.Id = 0 Then ParText.Id = PK.GetNewId
        SaveBlocks("PARTEXT", "BLTEXT", ParText.Id, ParText.TextLines)
    End Sub

    Friend Sub DeleteParText(ByVal nId As Integer)
        DeleteById("PARTEXT", nId)
    End Sub

    ''' <summary>
    ''' The text of a note or an auto-complete, kept in PATEXT blocks of 250 characters.
    ''' </summary>
    Friend Function GetTextLines(ByVal nId As Integer) As String
        Return GetBlocks("PATEXT", "NOTE", nId)
    End Function

    Friend Sub SaveTextLines(ByVal nId As Integer, ByVal sText As String)
        SaveBlocks("PATEXT", "NOTE", nId, sText)
    End Sub

    Private Const C_BLOCK_LEN As Integer = 250

    Private Function GetBlocks(ByVal sTable As String, ByVal sField As String, ByVal nId As Integer) As String
        Dim sb As New System.Text.StringBuilder
        For Each rw As DataRow In PnaTable("select " & sField & " from " & sTable & " where ID=? order by BLOCK", nId).Rows
            sb.Append(rw(sField).ToString.PadRight(C_BLOCK_LEN))
        Next
        Return sb.ToString.TrimEnd
    End Function

    Private Sub SaveBlocks(ByVal sTable As String, ByVal sField As String, ByVal nId As Integer, ByVal sText As String)
        DeleteById(sTable, nId)
        If sText Is Nothing Then Exit Sub
        Dim nBlock As Integer = 0
        For nPos As Integer = 0 To sText.Length - 1 Step C_BLOCK_LEN
            nBlock += 1
            Dim oSQL As New SQL("insert into " & sTable & " (ID," & sField & ",BLOCK) values (?,?,?)")
            oSQL.AddInteger("@ID", nId)
            oSQL.AddString("@" & sField, sText.Substring(nPos, Math.Min(C_BLOCK_LEN, sText.Length - nPos)))
            oSQL.AddInteger("@BLOCK", nBlock)
            oSQL.Execute()
        Next
    End Sub

    Private Sub DeleteById(ByVal sTable As String, ByVal nId As Integer)
        Dim oSQL As New SQL("delete from " & sTable & " where ID=?")
        oSQL.AddInteger("@ID", nId)
        oSQL.Execute()
    End Sub
End Class
