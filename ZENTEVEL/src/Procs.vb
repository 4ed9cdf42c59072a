''' <summary>
''' Reads and writes PROCCODE rows with no cache: every lookup sends its own query. Typed drProc
''' objects go through GetProc, GetProcs, SaveProc and DeleteProc. GetRowById, the code and name
''' lookups, and DeleteRowById work on DataRows and ids.
''' </summary>
Public Class Procs
    '**************
    ' Class properties
    '**************
    Public IsLoaded As Boolean = False
    Public IsBuffered As Boolean = True


    '**************
    ' Class methods
    '**************
    Public Function GetNewProc() As arProcs.drProc
        Return New arProcs.drProc
    End Function

    ''' <summary>
    ''' Id 0 is not special here: it is queried like any other id, and Nothing is returned when no
    ''' row matches.
    ''' </summary>
    Public Function GetRowById(ByVal CurId As Integer) As DataRow
        Dim cmd As New OleDb.OleDbCommand( _
            "select * from PROCCODE where ID=" & Trim(CurId.ToString), _
            DM.GetConnection)
        Dim dataAdapter As New OleDb.OleDbDataAdapter
        dataAdapter.SelectCommand = cmd

        Dim ds As DataSet = New DataSet
        dataAdapter.Fill(ds)

        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        Else
            Return ds.Tables(0).Rows(0)
        End If
    End Function

    ''' <summary>
    ''' Gives "" for id 0 or a missing row, and otherwise the untrimmed CODE; GetNameById does the
    ''' same for NAME.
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
    ''' Each call runs a fresh select ordered by CODE and passes every row to AddProc.
    ''' </summary>
    Public Function GetProcs(ByVal IsReLoad As Boolean) As arProcs
        Dim arProcs As New arProcs
        Dim dvProcs As DataView
        Dim dr As DataRow
        dvProcs = DM.GetData("select * from PROCCODE order by CODE")

        For Each dr In dvProcs.Table.Rows
            arProcs.AddProc(dr)
        Next


        dvProcs.Table.Clear()
        dvProcs.Dispose()
        dvProcs = Nothing

        Return arProcs
    End Function

    Public Function GetProcs() As arProcs
        Return GetProcs(True)
    End Function

    ''' <summary>
    ''' Returns the view from DM over a fresh, unsorted select of every row.
    ''' </summary>
    Public Function GetProcsDataView() As DataView
        Dim dv As DataView
        dv = DM.GetData("select * from PROCCODE")
        Return dv
    End Function

    ''' <summary>
    ''' Copies only ID and the trimmed CODE and NAME. With no matching row, the new drProc is
    ''' returned unfilled rather than Nothing.
    ''' </summary>
    Public Function GetProc(ByVal Id As Integer) As arProcs.drProc
        Dim dr As DataRow
        Dim nProc As arProcs.drProc

        dr = DM.GetDataRow("select * from PROCCODE where ID=" & Id.ToString)

        nProc = New arProcs.drProc
        If Not dr Is Nothing Then
            nProc.Id = dr("ID")
            nProc.Code = CType(dr("CODE"), String).Trim
            nProc.Name = CType(dr("NAME"), String).Trim
        End If
        '
        GetProc = nProc

    End Function


    ''' <summary>
    ''' Id 0 skips the delete, and the function falls through to its default False.
    ''' </summary>
    Public Function DeleteProc(ByVal Proc As arProcs.drProc) As Boolean
        If Proc.Id <> 0 Then
            DM.Execute("delete from PROCCODE where ID=" & Proc.Id.ToString)
            Return True
        End If
    End Function

    Public Function SaveProc(ByVal Proc As arProcs.drProc) As Boolean
        Dim cmd As SQL
        If Proc.Id = 0 Then
            Proc.Id = PK.GetNewId()

            cmd = New SQL("insert into PROCCODE (ID,CODE,NAME) values (?,?,?)")

            cmd.AddInteger("@ID", Proc.Id)
            cmd.AddString("@CODE", Proc.Code)
            cmd.AddString("@NAME", Proc.Name)
        Else
            cmd = New SQL("update PROCCODE set CODE=?,NAME=? where ID=?")

            cmd.AddString("@CODE", Proc.Code)
            cmd.AddString("@NAME", Proc.Name)
            cmd.AddInteger("@ID", Proc.Id)
        End If
        cmd.Execute()

        Return True
    End Function

    Public Function DeleteRowById(ByVal nCurId As Int32) As Boolean
        Dim cmd As New OleDb.OleDbCommand( _
            "delete from PROCCODE where ID=" & Trim(nCurId.ToString), _
            DM.GetConnection)
        cmd.ExecuteNonQuery()

        Return True
    End Function
End Class
