' Reads and writes the UBCODES and UBREVS tables through Main.DM. Each class can build an empty
' row, load all rows into a typed list or a read-only DataView, load one row by ID, delete by ID,
' and save a row. Saving chooses by Id: 0 means new, so an id is drawn from Main.PK.GetNewId and
' the row is inserted; any other Id updates the existing row. Both save methods bind values as
' positional OleDb parameters, and on failure they show a message box and return False.
Imports System.text
'********************************  UBCodes Classes *************************************
Public Class UBCodes
    Public Function GetNewUBCode() As arUbCodes.drUBCode
        ' Id 0 marks the row as unsaved, which sends SaveUbCode down the insert branch.
        GetNewUBCode = New arUbCodes.drUBCode(0,"","",0,0)
    End Function
    '---Get DataView
    Public Function GetDataView() As DataView
        ' CODE in this view is the trimmed SCUT joined to the trimmed CODE. AllowNew False stops a
        ' bound grid from adding rows to the view.
        GetDataView = Main.DM.GetData("select ID ,ALLTRIM(SCUT)+ALLTRIM(CODE) AS CODE ,FEE ,UNITS from UBCODES order by CODE")
        GetDataView.AllowNew = False
    End Function
    '---Get All UBCodes
    Public Function GetUBCodes(ByVal IsReLoad As Boolean) As arUbCodes
        ' Builds a new list on every call from all rows, ordered by CODE, trimming CODE and SCUT
        ' and converting FEE and UNITS to Decimal. CStr and CDec throw on DBNull, so every row
        ' must hold a value in these columns.
        Dim AllUBCodes As New arUbCodes
        Dim dv As DataView = Main.DM.GetData("select * from UBCODES order by CODE")
        Dim Row As Integer
        For Row = 0 To dv.Count-1
            AllUBCodes.AddUBCode(CInt(dv.Item(row).Item("ID")),CStr(dv.Item(row).Item("CODE")).Trim(),CStr(dv.Item(row).Item("SCUT")).Trim,CDec(dv.Item(row).Item("FEE")),CDec(dv.Item(row).Item("UNITS")))
        Next
        ' The values have already been copied into AllUBCodes, so clearing the table and disposing
        ' the view leaves the returned list intact.
        dv.Table.Clear() : dv.Dispose() : dv = Nothing
        GetUBCodes = AllUBCodes
    End Function
    Public Function GetUBCodes() As arUbCodes
        Return GetUBCodes(True)
    End Function
    '---Get UBCode
    Public Function GetUBCode(ByVal Id As Integer) As arUbCodes.drUBCode
        ' When no row has that ID, the object is returned exactly as the parameterless constructor
        ' made it. CODE and SCUT are not trimmed here, unlike in GetUBCodes.
        Dim UbCode As New arUbCodes.drUBCode
        Dim drOne As DataRow = Main.DM.GetDataRow("select * from UBCODES where ID=" + Id.ToString())
        If Not drOne Is Nothing Then
            UbCode.Id = CInt(drOne.Item("ID"))
            UbCode.Code = CStr(drOne.Item("CODE"))
            UbCode.SCut = CStr(drOne.Item("SCUT"))
            UbCode.Fee = CDec(drOne.Item("FEE"))
            UbCode.Units = CDec(drOne.Item("UNITS"))
        End If
        Return UbCode
    End Function
    '---Del UBCode
    Public Function DeleteRow(ByVal UbCode As arUbCodes.drUBCode) As Boolean
        ' In a single-line If, everything after Then belongs to the If, so True is returned only
        ' when a delete was issued. For Id 0 the function falls through and returns the default
        ' False.
        If UbCode.Id<>0 then Main.DM.Execute("delete from UBCODES where ID=" + UbCode.Id.ToString) : Return True
    End Function
    '---Save UBCode
    Public Function SaveUbCode(ByVal UbCode As arUbCodes.drUBCode) As Boolean
        '---Step 1 Create command for SAVING new UBCode
        Dim cmdSave As OleDb.OleDbCommand
        ' The new Id is written into the caller's object before the insert runs, and it stays set
        ' whether or not the insert succeeds.
        If UbCode.Id = 0 Then
            UbCode.Id = Main.PK.GetNewId()
            Dim cmd As String = "insert into UBCODES (ID,CODE,SCUT,FEE,UNITS) values (?,?,?,?,?)"
            cmdSave = New OleDb.OleDbCommand(cmd, Main.DM.GetConnection())
            ' OleDb binds ? placeholders by position, not by name, so the Add calls must follow
            ' the column order of the statement.
            cmdSave.Parameters.Add("@ID",OleDb.OleDbType.Integer).Value = UbCode.Id
            cmdSave.Parameters.Add("@CODE",OleDb.OleDbType.VarChar).Value = UbCode.Code
            cmdSave.Parameters.Add("@SCUT",OleDb.OleDbType.VarChar).Value = UbCode.SCut
            cmdSave.Parameters.Add("@FEE",OleDb.OleDbType.Numeric).Value = UbCode.Fee
            cmdSave.Parameters.Add("@UNITS",OleDb.OleDbType.Numeric).Value = UbCode.Units
            '---Execute Command
            Try
                cmdSave.ExecuteNonQuery()
            Catch exp As Exception
                ' On failure the message shows the error text and the SQL, and the method returns
                ' False without rethrowing.
                MsgBox(Main.CS_SAVINGERROR + ControlChars.Cr + exp.ToString() + ControlChars.Cr + "Command: " + cmd,MsgBoxStyle.OkOnly)
                Return False
            End Try
            cmdSave.Dispose() : cmdSave = Nothing
            Return True
        Else
            Dim cmd As String = "update UBCODES set CODE=?,SCUT=?,FEE=?,UNITS=? where ID=?"
            cmdSave = New OleDb.OleDbCommand(cmd, Main.DM.GetConnection())
            cmdSave.Parameters.Add("@CODE",OleDb.OleDbType.VarChar).Value = UbCode.Code
            cmdSave.Parameters.Add("@SCUT",OleDb.OleDbType.VarChar).Value = UbCode.SCut
            cmdSave.Parameters.Add("@FEE",OleDb.OleDbType.Numeric).Value = UbCode.Fee
            cmdSave.Parameters.Add("@UNITS",OleDb.OleDbType.Numeric).Value = UbCode.Units
            ' ID is added last because it fills the final ? in the where clause.
            cmdSave.Parameters.Add("@ID",OleDb.OleDbType.Integer).Value = UbCode.Id
            '---Execute Command
            Try
                cmdSave.ExecuteNonQuery()
            Catch exp As Exception
                MsgBox(Main.CS_SAVINGERROR + ControlChars.Cr + exp.ToString() + ControlChars.Cr + "Command: "+cmd,MsgBoxStyle.OkOnly)
                Return False
            End Try
            cmdSave.Dispose() : cmdSave = Nothing
            Return True
       End If
   End Function

End Class

'********************************  UBRevs Classes *************************************

Public Class UBRevs
    Public Function GetNewUBRev() As arUbRevs.drUBRev
        ' Id 0 marks an unsaved row, as with GetNewUBCode.
        GetNewUBRev = New arUbRevs.drUBRev(0,"","","")
    End Function
    '---Get All UBRevs
    Public Function GetUBRevs(ByVal IsReLoad As Boolean) As arUbRevs
        ' Uses the same load pattern as GetUBCodes, ordered by CODE then NAME, with CODE, SCUT and
        ' NAME trimmed.
        Dim AllUBRevs As New arUbRevs
        Dim dv As DataView = Main.DM.GetData("select * from UBREVS order by CODE, NAME")
        Dim row As Integer
        For Row = 0 To dv.Count-1
            AllUBRevs.AddUBRev(CInt(dv.Item(row).Item("ID")),CStr(dv.Item(row).Item("CODE")).Trim(),CStr(dv.Item(row).Item("SCUT")).Trim(),CStr(dv.Item(row).Item("NAME")).Trim())
        Next
        dv.Table.Clear() : dv.Dispose() : dv = Nothing
        GetUBRevs = AllUBRevs
    End Function
    '---Get UBRev
    Public Function GetUBRev(ByVal Id As Integer) As arUbRevs.drUBRev
        ' As in GetUBCode, values are not trimmed, and a missing ID returns the object unfilled.
        Dim Rev As New arUbRevs.drUBRev
        Dim drOne As DataRow = Main.DM.GetDataRow("select * from UBREVS where ID=" + Id.ToString())
        If Not drOne Is Nothing Then
            Rev.Id = CInt(drOne.Item("ID"))
            Rev.Code = CStr(drOne.Item("CODE"))
            Rev.Name = CStr(drOne.Item("NAME"))
            Rev.SCut = CStr(drOne.Item("SCUT"))
        End If
        Return Rev
    End Function
    '---Get DataView
    Public Function GetDataView() As DataView
        ' Same read-only view shape as UBCodes.GetDataView, with NAME in place of FEE and UNITS.
        GetDataView = Main.DM.GetData("select ID,ALLTRIM(SCUT)+ALLTRIM(CODE) AS CODE,NAME from UBREVS order by CODE, NAME")
        GetDataView.AllowNew = False

    End Function
    Public Function GetUBRevs() As arUbRevs
        Return GetUBRevs(True)
    End Function
    '---Del UBRev
    Public Function DeleteRow(ByVal UbRev As arUbRevs.drUBRev) As Boolean
        ' Returns True only for a non-zero Id, by the same single-line If rule as
        ' UBCodes.DeleteRow.
        If UbRev.Id<>0 then Main.DM.Execute("delete from UBRevs where ID=" + UbRev.Id.ToString()) : Return True
   End Function

    '---Save UBRev
    Public Function SaveRow(ByVal UbRev As arUbRevs.drUBRev) As Boolean
        '---Step 1 Create command for SAVING UBRev
        Dim cmdSave As OleDb.OleDbCommand
        ' Uses the same insert-or-update split on Id 0 as SaveUbCode, including setting Id on the
        ' passed object before the insert.
        If UbRev.Id = 0 Then
            UbRev.Id = Main.PK.GetNewId()
            Dim cmd As String = "insert into UBREVS (ID,CODE,SCUT,NAME) values (?,?,?,?)"
            cmdSave = New OleDb.OleDbCommand(cmd, Main.DM.GetConnection())
            cmdSave.Parameters.Add("@ID",OleDb.OleDbType.Integer).Value = UbRev.Id
            cmdSave.Parameters.Add("@CODE",OleDb.OleDbType.VarChar).Value = UbRev.Code
            cmdSave.Parameters.Add("@SCUT",OleDb.OleDbType.VarChar).Value = UbRev.SCut
            cmdSave.Parameters.Add("@NAME",OleDb.OleDbType.VarChar).Value = UbRev.Name
            '---Execute Command
            Try
                cmdSave.ExecuteNonQuery()
            Catch exp As Exception
                MsgBox(Main.CS_SAVINGERROR+ControlChars.Cr + exp.ToString() + ControlChars.Cr + "Command: " + cmd,MsgBoxStyle.OkOnly)
                Return False
            End Try
            cmdSave.Dispose() : cmdSave = Nothing
            Return True
         Else
            Dim cmd As String = "update UBREVS set CODE=?,SCUT=?,NAME=? where ID=?"
            cmdSave = New OleDb.OleDbCommand(cmd, Main.DM.GetConnection())
            cmdSave.Parameters.Add("@CODE",OleDb.OleDbType.VarChar).Value = UbRev.Code
            cmdSave.Parameters.Add("@SCUT",OleDb.OleDbType.VarChar).Value = UbRev.SCut
            cmdSave.Parameters.Add("@NAME",OleDb.OleDbType.VarChar).Value = UbRev.Name
            ' ID goes last to match the placeholder in the where clause.
            cmdSave.Parameters.Add("@ID",OleDb.OleDbType.Integer).Value = UbRev.Id
            '---Execute Command
            Try
                cmdSave.ExecuteNonQuery()
            Catch exp As Exception
                MsgBox(Main.CS_SAVINGERROR + ControlChars.Cr + exp.ToString() + ControlChars.Cr + "Command: " + cmd,MsgBoxStyle.OkOnly)
                Return False
            End Try
            cmdSave.Dispose() : cmdSave = Nothing
            Return True
        End If
    End Function

End Class
