' Describes and compares table layouts as DataSets with FIELDNAME, FIELDTYPE, FIELDLEN, FIELDDEC
' and STATUS rows. GetTableStructure reads the live columns of one table through the OleDb schema.
' _GetNewTableStructure filters, for the same table name, the rows that _Add parsed into
' TablesStructure. Each of the two drives the FrReindex progress bar: one fills the first half and
' the other the second. _CompareStructures then marks every field of the two sets and reports
' whether they differ. CurTable must be assigned before _Add, because _Add files each parsed field
' under the TableInfo that the setter cached in oTables.
Option Strict Off
Option Explicit On 

Imports System.Data
Imports OleDb

Partial Public Class DataStructure
    Implements System.IDisposable

    Public Enum StructureChangeOperation As Byte
        AddColumn
        DropColumn
        CreateTable
        DropTable
        AlterColumn
    End Enum

    Public Structure StructureChangeInfo
        Dim cColumn As String
        Dim nOperation As StructureChangeOperation
    End Structure

    ''' <summary>
    ''' Both handler types receive the details ByRef, so a handler can replace the object that the
    ''' caller then sees.
    ''' </summary>
    Public Delegate Sub BeforeStructureChangedEventHandler(ByVal cTable As String, ByRef oDetails As StructureChangeDetails)
    Public Delegate Sub AfterStructureChangedEventHandler(ByVal cTable As String, ByRef oDetails As StructureChangeDetails)

    ''' <summary>
    ''' Returns ST_OK only when every field matches by name, type, length and decimals in both sets.
    ''' Any mismatch, or any field present on one side only, yields ST_OLDSTRU. Both DataSets are
    ''' modified: STATUS is written on every row, and fields found only in the current set are
    ''' appended to dsNewTable. Example: current A C 10/0 and B N 5/2 against new A C 12/0 and X D
    ''' 8/0 marks A as SC_BADLEN in both, appends B to the new set as SC_OLD, leaves X as SC_NEW,
    ''' and returns ST_OLDSTRU.
    ''' </summary>
    Private Function _CompareStructures(ByVal dsCurTable As DataSet, ByVal dsNewTable As DataSet) As String
        Dim nOldLen, nNewLen, nOldDec, nNewDec, nR2, nR1 As Integer
        Dim cFldName, cFldType As String
        Dim cFldName2, cFldType2 As String
        Dim Row As DataRow
        Dim cState As String = ST_OK

        ' PRIMA INIZIALIZZA LA STRUTTURA CORRENTE COME VECCHIA E LA NUOVA COME NUOVA.
        ' SCORRI TUTTA LA STRUTTURA, VERIFICA SE IL CAMPO C'E' NELLA NUOVA. SE C'E' LO 
        ' METTE COME OK ANCHE NELLA NUOVA, ALTRIMENTI LASCIA VECCHIO E, OVVIAMENTE
        ' LO SEGNA NELLO STATO.

        For nR1 = 0 To dsCurTable.Tables(0).Rows.Count - 1
            ' Every row starts as unmatched. The matching loop overwrites STATUS only for names it
            ' finds, so a row still SC_OLD or SC_NEW afterwards exists on one side only.
            dsCurTable.Tables(0).Rows(nR1).Item("STATUS") = SC_OLD
        Next nR1

        For nR1 = 0 To dsNewTable.Tables(0).Rows.Count - 1
            dsNewTable.Tables(0).Rows(nR1).Item("STATUS") = SC_NEW
        Next nR1

        ' QUI CERCA LA PRESENZA DEL CAMPO
        For nR1 = 0 To dsCurTable.Tables(0).Rows.Count - 1
            ' Names and types are trimmed and uppercased on both sides, so differences in case or
            ' padding never count as a change.
            cFldName = Trim(dsCurTable.Tables(0).Rows(nR1).Item("FIELDNAME").ToString.ToUpper)
            cFldType = Trim(dsCurTable.Tables(0).Rows(nR1).Item("FIELDTYPE").ToString.ToUpper)
            ' A DBNull length or decimals in the current set counts as 0. The new set's values
            ' below are read into Integer without this guard, so its FIELDLEN and FIELDDEC must
            ' hold numbers.
            nOldLen = IIf(IsDBNull(dsCurTable.Tables(0).Rows(nR1).Item("FIELDLEN")), 0, dsCurTable.Tables(0).Rows(nR1).Item("FIELDLEN"))
            nOldDec = IIf(IsDBNull(dsCurTable.Tables(0).Rows(nR1).Item("FIELDDEC")), 0, dsCurTable.Tables(0).Rows(nR1).Item("FIELDDEC"))
            For nR2 = 0 To dsNewTable.Tables(0).Rows.Count - 1
                cFldName2 = Trim(dsNewTable.Tables(0).Rows(nR2).Item("FIELDNAME").ToString.ToUpper)
                cFldType2 = Trim(dsNewTable.Tables(0).Rows(nR2).Item("FIELDTYPE").ToString.ToUpper)
                nNewLen = dsNewTable.Tables(0).Rows(nR2).Item("FIELDLEN")
                nNewDec = dsNewTable.Tables(0).Rows(nR2).Item("FIELDDEC")
                ' IL CAMPO C'E', VERIFICA IL TIPO 
                If cFldName = cFldName2 Then
                    ' With the same name, the type is checked first, then length and decimals
                    ' together. Either difference marks both rows and switches the result to
                    ' ST_OLDSTRU.
                    If cFldType = cFldType2 Then
                        If nOldLen = nNewLen And nOldDec = nNewDec Then
                            dsCurTable.Tables(0).Rows(nR1).Item("STATUS") = SC_OK
                            dsNewTable.Tables(0).Rows(nR2).Item("STATUS") = SC_OK
                        Else
                            dsCurTable.Tables(0).Rows(nR1).Item("STATUS") = SC_BADLEN
                            dsNewTable.Tables(0).Rows(nR2).Item("STATUS") = SC_BADLEN
                            cState = ST_OLDSTRU
                        End If
                    Else
                        dsCurTable.Tables(0).Rows(nR1).Item("STATUS") = SC_BADTYPE
                        dsNewTable.Tables(0).Rows(nR2).Item("STATUS") = SC_BADTYPE
                        cState = ST_OLDSTRU
                    End If
                    ' Only the first new row with the same name is paired. A duplicate name later
                    ' in the new set stays SC_NEW and so also forces ST_OLDSTRU.
                    Exit For
                End If
            Next nR2
        Next nR1

        ' SE QUI RIMANE IL CAMPO "OLD" VUOL DIRE CHE MANCA E DEVI AGGIUNGERLO
        For nR1 = 0 To dsCurTable.Tables(0).Rows.Count - 1
            ' Rows still SC_OLD found no namesake in the new set. They are copied with their
            ' current type and size and keep SC_OLD, so they appear in the new list marked as
            ' such.
            If Trim(dsCurTable.Tables(0).Rows(nR1).Item("STATUS").ToString) = SC_OLD Then
                cFldName = Trim(dsCurTable.Tables(0).Rows(nR1).Item("FIELDNAME").ToString.ToUpper)
                cFldType = Trim(dsCurTable.Tables(0).Rows(nR1).Item("FIELDTYPE").ToString.ToUpper)
                nOldLen = IIf(IsDBNull(dsCurTable.Tables(0).Rows(nR1).Item("FIELDLEN")), 0, dsCurTable.Tables(0).Rows(nR1).Item("FIELDLEN"))
                nOldDec = IIf(IsDBNull(dsCurTable.Tables(0).Rows(nR1).Item("FIELDDEC")), 0, dsCurTable.Tables(0).Rows(nR1).Item("FIELDDEC"))
                Row = dsNewTable.Tables(0).NewRow
                Row.Item("FIELDNAME") = cFldName
                Row.Item("FIELDTYPE") = cFldType
                Row.Item("FIELDLEN") = nOldLen
                Row.Item("FIELDDEC") = nOldDec
                Row.Item("STATUS") = SC_OLD
                dsNewTable.Tables(0).Rows.Add(Row)
                cState = ST_OLDSTRU
            End If
        Next nR1

        ' Rows appended above carry SC_OLD, so this scan sees only new-set fields that never
        ' matched a current one. It stops at the first, since one is enough for ST_OLDSTRU.
        For nR1 = 0 To dsNewTable.Tables(0).Rows.Count - 1
            If Trim(dsNewTable.Tables(0).Rows(nR1).Item("STATUS").ToString) = SC_NEW Then
                cState = ST_OLDSTRU
                Exit For
            End If
        Next nR1

        Return cState
    End Function

    ''' <summary>
    ''' Builds the new-layout DataSet for TableName from the rows that _Add stored in
    ''' TablesStructure. TABLENAME is uppercased before the compare but TableName is not, so the
    ''' caller must pass it in uppercase. STATUS is left empty for _CompareStructures to fill, and
    ''' FIELDLEN and FIELDDEC keep the values Val parsed in _Add.
    ''' </summary>
    Private Function _GetNewTableStructure(ByVal TableName As String, ByVal lo As Object) As System.Data.DataSet
        Dim ds As New DataSet
        Dim Row As DataRow
        Dim D As Integer
        Dim z As Integer

        ds.Tables.Add()
        ds.Tables(0).TableName = "NEWTABLETRUCTURE"

        ds.Tables(0).Columns.Add(New DataColumn("FIELDNAME", Type.GetType("System.String")))
        ds.Tables(0).Columns.Add(New DataColumn("FIELDTYPE", Type.GetType("System.String")))
        ds.Tables(0).Columns.Add(New DataColumn("FIELDLEN", Type.GetType("System.Decimal")))
        ds.Tables(0).Columns.Add(New DataColumn("FIELDDEC", Type.GetType("System.Decimal")))
        ds.Tables(0).Columns.Add(New DataColumn("STATUS", Type.GetType("System.String")))

        D = Me.TablesStructure.Tables(0).Rows.Count
        For z = 0 To D - 1
            If lo IsNot Nothing Then
                ' Maps progress onto the second half of the bar: with 101 rows the maximum is 100,
                ' and z from 0 to 100 gives 50 up to 100. lo must be a FrReindex or Nothing, since
                ' the cast fails for any other type.
                Call CType(lo, FrReindex).ProgBarRefresh((D - 1) \ 2 + z \ 2, D - 1)
            End If

            If Me.TablesStructure.Tables(0).Rows(z).Item("TABLENAME").ToString.ToUpper = TableName Then
                Row = ds.Tables(0).NewRow
                Row.Item("FIELDNAME") = Trim(Me.TablesStructure.Tables(0).Rows(z).Item("FIELDNAME").ToString)
                Row.Item("FIELDTYPE") = Trim(Me.TablesStructure.Tables(0).Rows(z).Item("FIELDTYPE").ToString)
                Row.Item("FIELDLEN") = Me.TablesStructure.Tables(0).Rows(z).Item("FIELDLEN")
                Row.Item("FIELDDEC") = Me.TablesStructure.Tables(0).Rows(z).Item("FIELDDEC")
                ds.Tables(0).Rows.Add(Row)
            End If
        Next z
        Return ds
    End Function

    ''' <summary>
    ''' Reads the column schema of every table through the connection from DM.GetConnection and
    ''' keeps the columns of TableName. Each OleDb type becomes a one-letter code with a length and
    ''' decimals. Returns Nothing when no connection or no schema table is available. TABLE_NAME is
    ''' uppercased before the compare, so TableName must arrive uppercase.
    ''' </summary>
    Public Function GetTableStructure(ByVal TableName As String, ByVal FullFileName As String, ByVal lo As Object) As System.Data.DataSet
        Dim DT As System.Data.DataTable
        Dim Row As DataRow
        Dim ds As New DataSet
        Dim D As Integer
        Dim z As Integer
        Dim icType As Integer
        Dim oConn As OleDb.OleDbConnection

        ds.Tables.Add()
        ds.Tables(0).TableName = "TABLESTRUCTURE"

        ds.Tables(0).Columns.Add(New DataColumn("FIELDNAME", Type.GetType("System.String")))
        ds.Tables(0).Columns.Add(New DataColumn("FIELDTYPE", Type.GetType("System.String")))
        ds.Tables(0).Columns.Add(New DataColumn("FIELDLEN", Type.GetType("System.Decimal")))
        ds.Tables(0).Columns.Add(New DataColumn("FIELDDEC", Type.GetType("System.Decimal")))
        ds.Tables(0).Columns.Add(New DataColumn("STATUS", Type.GetType("System.String")))

        oConn = DM.GetConnection()
        If oConn Is Nothing Then
            Return Nothing
        End If
        ' Passing Nothing as restrictions returns the columns of all tables, which the loop then
        ' filters by name.
        DT = oConn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, Nothing)
        If DT Is Nothing Then
            Return Nothing
        End If
        D = DT.Rows.Count
        For z = 0 To D - 1
            If lo IsNot Nothing Then
                ' Fills the first half of the bar: z \ 2 against D - 1 reaches about half, and
                ' _GetNewTableStructure continues from there.
                Call CType(lo, FrReindex).ProgBarRefresh(z \ 2, D - 1)
            End If
            If DT.Rows(z).Item("TABLE_NAME").ToString.ToUpper = TableName Then
                Row = ds.Tables(0).NewRow
                Row.Item("FIELDNAME") = Trim(DT.Rows(z).Item("COLUMN_NAME").ToString.ToUpper)
                icType = DT.Rows(z).Item("DATA_TYPE")
                Select Case icType
                    Case OleDb.OleDbType.Char
                        Row.Item("FIELDTYPE") = "C"
                        Row.Item("FIELDLEN") = DT.Rows(z).Item("CHARACTER_MAXIMUM_LENGTH")
                        Row.Item("FIELDDEC") = 0
                    Case OleDb.OleDbType.DBDate
                        Row.Item("FIELDTYPE") = "D"
                        Row.Item("FIELDLEN") = 8
                        Row.Item("FIELDDEC") = 0
                    Case OleDb.OleDbType.Numeric
                        Row.Item("FIELDTYPE") = "N"
                        ' With decimals, one position is added to the precision. Precision 10 and
                        ' scale 2 give length 11 with 2 decimals, while precision 10 and scale 0
                        ' give length 10.
                        If CInt(DT.Rows(z).Item("NUMERIC_SCALE")) > 0 Then
                            Row.Item("FIELDLEN") = CInt(DT.Rows(z).Item("NUMERIC_PRECISION")) + 1
                            Row.Item("FIELDDEC") = DT.Rows(z).Item("NUMERIC_SCALE")
                        Else
                            Row.Item("FIELDLEN") = DT.Rows(z).Item("NUMERIC_PRECISION")
                            Row.Item("FIELDDEC") = 0
                        End If
                    Case OleDb.OleDbType.Integer
                        Row.Item("FIELDTYPE") = "I"
                        Row.Item("FIELDLEN") = DT.Rows(z).Item("NUMERIC_PRECISION")
                        Row.Item("FIELDDEC") = 0
                    Case OleDb.OleDbType.Boolean
                        Row.Item("FIELDTYPE") = "L"
                        Row.Item("FIELDLEN") = 1
                        Row.Item("FIELDDEC") = 0
                    ' An unmapped type is reported through mse with its numeric code. The row is
                    ' still added with only FIELDNAME set, leaving FIELDTYPE, FIELDLEN and
                    ' FIELDDEC as DBNull.
                    Case Else
                        Call mse("Er427:" & icType.ToString)
                End Select
                ds.Tables(0).Rows.Add(Row)
            End If
        Next z
        Return ds
    End Function


    ''' <summary>
    ''' Parses one fixed-width field line: name in columns 0-9, type at 11, length at 13-15 and
    ''' decimals at 17-19. The string must therefore be at least 20 characters, or Substring throws.
    ''' Val turns non-numeric length or decimals into 0. For example, a ten-character padded name,
    ''' then C at 11, " 30" at 13 and "  0" at 17 gives a C field of length 30 with 0 decimals.
    ''' </summary>
    Private Sub _Add(ByVal StrField As String)
        ' AGGIUNGERE E CONTROLLARE IL NOME DEL CAMPO. IN PARTICOLARE SE ESISTONO ALTRI CAMPI CON
        ' LO STESSO NOME,A PARTE IL PRIMO (CONVERSION PROBLEM )
        Dim [oF] As FieldInfo
        Dim ds As DataRow
        [oF] = New FieldInfo(Trim(StrField.Substring(0, 10)), Trim(StrField.Substring(11, 1)), Val(Trim(StrField.Substring(13, 3))), Val(Trim(StrField.Substring(17, 3))))

        ' The field goes both to the TableInfo chosen by the last CurTable assignment and to a
        ' TablesStructure row tagged with CurTable, whose display columns start empty.
        _oCurTable.AddField([oF])

        ds = TablesStructure.Tables(0).NewRow
        ds.Item("TABLENAME") = CurTable
        ds.Item("FIELDNAME") = Trim(StrField.Substring(0, 10))
        ds.Item("FIELDTYPE") = Trim(StrField.Substring(11, 1))
        ds.Item("FIELDLEN") = Val(Trim(StrField.Substring(13, 3)))
        ds.Item("FIELDDEC") = Val(Trim(StrField.Substring(17, 3)))
        ds.Item("TXTLEN") = ""
        ds.Item("CMBLEN") = ""
        ds.Item("GRIDLEN") = ""
        ds.Item("COMMENT") = ""

        Me.TablesStructure.Tables(0).Rows.Add(ds)
        [oF] = Nothing
        ds = Nothing
    End Sub

    ''' <summary>
    ''' Setting the name also selects its TableInfo, creating one and caching it in oTables on first
    ''' use. Repeated assignments of the same name therefore reuse one object and its fields.
    ''' </summary>
    Private Property CurTable() As String
        Get
            Return _CurTable
        End Get
        Set(ByVal Value As String)
            _CurTable = Value
            If oTables.ContainsKey(Value) Then
                _oCurTable = oTables.Item(Value)
            Else
                _oCurTable = New TableInfo(Value)
                oTables.Add(Value, _oCurTable)
            End If
        End Set
    End Property

End Class
