' Seeds and reconciles the DIAGNOS table against the rows of the AMAICD04.XML resource.
' SaveDefaultData inserts every resource row, but only when the table has no non-informal rows.
' UpdateDiagnosis2009 inserts only codes not yet present, flags codes missing from the resource as
' ISINACTIVE, and reports progress through an FrReindex passed as Object. FindNewDiag compares
' resource codes with the first column of a spreadsheet sheet in both directions. Both insert
' paths build the same seven-parameter prepared statement and number new IDs consecutively from
' GetNewId.
Option Explicit On
Imports System
Imports OleDb

Public Class bsDiagnosisFiller

    ''' <summary>
    ''' b becomes True only when no row comes back, or when the first value is an Integer or Decimal
    ''' equal to zero; a value of any other type leaves b False, and nothing is inserted.
    ''' </summary>
    Public Shared Function SaveDefaultData() As Boolean
        Dim b As Boolean
        Dim cmd As New OleDbCommand("select cnt(*) from DIAGNOS where not INFORMAL", Main.DM.GetConnection)
        Dim rs As OleDb.OleDbDataReader = cmd.ExecuteReader
        If rs.HasRows Then
            rs.Read()
            ' The value is read as Object and tested for both Integer and Decimal, so a zero of
            ' either type allows seeding.
            Dim i As Object = rs.GetValue(0)
            If TypeOf i Is Integer Then
                If CInt(i) = 0 Then
                    b = True
                End If
            ElseIf TypeOf i Is Decimal Then
                If CDec(i) = 0 Then
                    b = True
                End If
            End If
        Else
            b = True
        End If
        ' The reader is closed before the insert phase, so it is not left open while the insert
        ' commands are built and run.
        rs.Close()
        If b Then
            'Заполнить первоначальными текстами
            Dim dsFile As New DataSet
            Dim stm As System.IO.Stream = Main.RM.GetFileAsStream("AMAICD04.XML")
            dsFile.ReadXml(stm)
            stm.Close()

            ' IDs run consecutively: if GetNewId yields 100 and the resource has 3 rows, the rows
            ' get 100, 101 and 102.
            Dim idx As Integer = Main.PK.GetNewId
            Dim com As New OleDbCommand("insert into DIAGNOS (ID, CODE, CSTATUS, NAME, INFORMAL,SCUT,ISINACTIVE) values " & _
                                        "(?,?,?,?,?,?,?)", Main.DM.GetConnection)
            ' The ? placeholders are positional, so the parameters must be added in column-list
            ' order; the sizes cap CODE at 6, NAME at 35 and SCUT at 8 characters.
            com.Parameters.Add("ID", OleDb.OleDbType.Integer, 4)
            com.Parameters.Add("CODE", OleDb.OleDbType.Char, 6)
            com.Parameters.Add("CSTATUS", OleDb.OleDbType.Char, 1)
            com.Parameters.Add("NAME", OleDb.OleDbType.Char, 35)
            com.Parameters.Add("INFORMAL", OleDb.OleDbType.Boolean, 1)
            com.Parameters.Add("SCUT", OleDbType.Char, 8)
            com.Parameters.Add("ISINACTIVE", OleDbType.Boolean, 1)
            com.Prepare()
            ' The command is prepared once and reused, and only the parameter values change per
            ' row.
            For Each dr As DataRow In dsFile.Tables(0).Rows
                com.Parameters("ID").Value = idx
                com.Parameters("CODE").Value = dr("CODE")
                com.Parameters("CSTATUS").Value = dr("CSTATUS")
                com.Parameters("NAME").Value = dr("NAME")
                ' Seeded rows are always formal and active, with an empty SCUT.
                com.Parameters("INFORMAL").Value = False
                com.Parameters("SCUT").Value = ""
                com.Parameters("ISINACTIVE").Value = False
                com.ExecuteNonQuery()
                idx += 1
            Next
        End If
    End Function

    Public Shared Sub FindNewDiag()
        Dim alOld As New ArrayList
        Dim alNew As New ArrayList
        Dim dsCurrent As New DataSet
        Dim stm As System.IO.Stream = Main.RM.GetFileAsStream("AMAICD04.XML")
        dsCurrent.ReadXml(stm)
        stm.Close()

        For Each dr As DataRow In dsCurrent.Tables(0).Rows
            ' Resource codes are upper-cased, trimmed and stripped of dots, so "a12.3 " becomes
            ' "A123"; spreadsheet values are only upper-cased and trimmed, so any dots in them
            ' remain.
            alOld.Add(CStr(dr("CODE")).ToUpper.Trim.Replace(".", ""))
        Next

        Dim adapter As OleDbDataAdapter = Nothing
        Try
            Dim connection As OleDbConnection = New OleDbConnection( _
                        "provider=Microsoft.Jet.OLEDB.4.0; data source='D:\Tasks\20081112\This_one.xls'; Extended Properties=Excel 8.0")
            adapter = New OleDbDataAdapter("select * from [ICD92009V1LONG$]", connection)
            adapter.TableMappings.Add("Table", "Attendence")
            Dim dsNew As New DataSet()
            adapter.Fill(dsNew)
            For Each dr As DataRow In dsNew.Tables(0).Rows
                ' Rows whose first cell is DBNull are skipped, so blank spreadsheet rows add
                ' nothing.
                If TypeOf dr(0) Is System.DBNull Then Continue For
                alNew.Add(CStr(dr(0)).ToUpper.Trim)
            Next
            connection.Close()
        Catch ex As Exception
            Main.ms(ex.ToString)
        End Try

        ' Lists spreadsheet codes with no exact match in the resource list; each Contains call
        ' scans the whole ArrayList.
        Dim Result As String = "The New Diagnosis are" & vbNewLine
        For Each s As String In alNew
            If alOld.Contains(s) = False Then
                Result &= s & vbNewLine
            End If
        Next
        Main.ms(Result)

        ' Reverse pass: resource codes with no exact match among the spreadsheet values.
        Result = "The old Diagnosis are" & vbNewLine
        For Each s As String In alOld
            If alNew.Contains(s) = False Then
                Result &= s & vbNewLine
            End If
        Next
        Main.ms(Result)
    End Sub


    ''' <summary>
    ''' Works only while IsUpdateDiagnose2009 is set, and clears it before starting, so an exception
    ''' does not leave it set; returns False only on an exception, otherwise True, including when
    ''' the flag was already clear.
    ''' </summary>
    Public Shared Function UpdateDiagnosis2009(ByVal lo As Object) As Boolean
        If Main.DS.IsUpdateDiagnose2009 Then
            Main.DS.IsUpdateDiagnose2009 = False
            Try
                Dim i As Integer
                'Получить список существующих кодов
                Dim alCodes As New ArrayList
                ' Existing codes are trimmed, so trailing spaces do not prevent a match with
                ' resource codes.
                Dim dvCodes As DataView = Main.DM.GetData("SELECT CODE FROM DIAGNOS")
                For i = 0 To dvCodes.Count - 1
                    alCodes.Add(CStr(dvCodes.Item(i)("CODE")).Trim)
                    ' lo must be an FrReindex, else DirectCast throws and the method returns
                    ' False.
                    DirectCast(lo, FrReindex).ProgBarRefresh(i, dvCodes.Count - 1)
                Next
                'Заполнить первоначальными текстами
                Dim dsFile As New DataSet
                Dim stm As System.IO.Stream = Main.RM.GetFileAsStream("AMAICD04.XML")
                dsFile.ReadXml(stm)
                stm.Close()

                Dim idx As Integer = Main.PK.GetNewId
                Dim com As New OleDbCommand("insert into DIAGNOS (ID, CODE, CSTATUS, NAME, INFORMAL,SCUT,ISINACTIVE) values " & _
                                            "(?,?,?,?,?,?,?)", Main.DM.GetConnection)
                com.Parameters.Add("ID", OleDb.OleDbType.Integer, 4)
                com.Parameters.Add("CODE", OleDb.OleDbType.Char, 6)
                com.Parameters.Add("CSTATUS", OleDb.OleDbType.Char, 1)
                com.Parameters.Add("NAME", OleDb.OleDbType.Char, 35)
                com.Parameters.Add("INFORMAL", OleDb.OleDbType.Boolean, 1)
                com.Parameters.Add("SCUT", OleDbType.Char, 8)
                com.Parameters.Add("ISINACTIVE", OleDbType.Boolean, 1)
                com.Prepare()
                Dim alCodes2 As New ArrayList
                ' Example: table holds A1 and A2, resource holds A2 and A3; A3 is inserted, and
                ' the later pass flags A1 as inactive.
                For i = 0 To dsFile.Tables(0).Rows.Count - 1
                    Dim dr As DataRow = dsFile.Tables(0).Rows(i)
                    ' Every resource code is collected here for the deactivation pass, whether or
                    ' not it gets inserted.
                    alCodes2.Add(CStr(dr("CODE")).Trim)
                    If Not alCodes.Contains(CStr(dr("CODE")).Trim) Then
                        com.Parameters("ID").Value = idx
                        ' The comparison uses the trimmed code, but the untrimmed resource value
                        ' is what is written.
                        com.Parameters("CODE").Value = dr("CODE")
                        com.Parameters("CSTATUS").Value = dr("CSTATUS")
                        com.Parameters("NAME").Value = dr("NAME")
                        com.Parameters("INFORMAL").Value = False
                        com.Parameters("SCUT").Value = ""
                        com.Parameters("ISINACTIVE").Value = False
                        com.ExecuteNonQuery()
                        idx += 1
                    End If
                    DirectCast(lo, FrReindex).ProgBarRefresh(i, dsFile.Tables(0).Rows.Count - 1)
                Next

                For i = 0 To alCodes.Count - 1
                    If Not alCodes2.Contains(alCodes(i)) Then
                        ' A new command is built for each missing code; matching rows are only
                        ' flagged with the .T. literal, and none are deleted.
                        Dim comUpd As New OleDbCommand("UPDATE DIAGNOS SET ISINACTIVE = .T. WHERE CODE=?", Main.DM.GetConnection)
                        comUpd.Parameters.AddWithValue("CODE", CStr(alCodes(i)))
                        comUpd.ExecuteNonQuery()
                    End If
                    DirectCast(lo, FrReindex).ProgBarRefresh(i, alCodes.Count - 1)
                Next

                alCodes.Clear()
                alCodes2.Clear()
            Catch ex As Exception
                Return False
            End Try

        End If
        Return True
    End Function

End Class
