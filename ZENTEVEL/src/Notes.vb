' Notes loads, saves and deletes rows of the NOTES table by passing query text and OleDb commands
' to DM, and copies each row into arNotes.drNote objects. PaynAdjStatus holds flags and first/last
' date ranges that callers fill in, and its SaveDate methods widen each range one date at a time.
' PrimaryKeys hands out integer keys from a one-row counter table. It bumps the counter with a
' conditional update stamped with a random tag, then reads the row back to confirm the bump was
' its own. Saving a new note draws its key from PK.GetNewId before the insert, and a note with Id
' 0 is treated as never stored.
Option Strict On
Option Explicit On

''' <summary>
''' A stored note is marked by a nonzero Id, and the methods below switch between insert, update and
''' no-op on that value.
''' </summary>
Public Class Notes
    Public Function GetNewNote() As arNotes.drNote
        Return New arNotes.drNote
    End Function

    ''' <summary>
    ''' Ordered by DOS then CODE, like GetNotes. AllowNew is switched off so a bound grid cannot add
    ''' rows that would bypass SaveRow and its key allocation.
    ''' </summary>
    Public Function GetDataView() As DataView
        Dim dv As DataView
        dv = DM.GetData("select * from NOTES order by DOS,CODE")
        dv.AllowNew = False
        Return dv
    End Function

    ''' <summary>
    ''' Each returned note has IsNew cleared because it came from the table, and rows keep the DOS,
    ''' CODE order of the query.
    ''' </summary>
    Public Function GetNotes(ByVal IdPatient As Integer, ByVal IsReLoad As Boolean) As arNotes
        Dim arN As New arNotes
        Dim cSQL As String
        Dim dv As DataView
        Dim k As Integer

        ' An IdPatient of 0 is taken to mean every patient, so no WHERE clause is added.
        If IdPatient = 0 Then
            cSQL = "select * from NOTES order by DOS,CODE"
        Else
            cSQL = "select * from NOTES where IDPATIENT=" & IdPatient.ToString & " order by DOS,CODE"
        End If
        dv = DM.GetData(cSQL)

        For k = 0 To dv.Count - 1
            ' AddNote appends an empty item, and every following assignment fills that same item
            ' through ItemLast, so the two calls must stay paired inside the loop.
            arN.AddNote()
            arN.ItemLast.Id = CInt(dv.Item(k)("ID"))
            arN.ItemLast.IdPatient = CInt(dv.Item(k)("IDPATIENT"))
            arN.ItemLast.IdClaim = CInt(dv.Item(k)("IDCLAIM"))
            arN.ItemLast.DOS = CDate(dv.Item(k)("DOS"))
            arN.ItemLast.Code = CStr(dv.Item(k)("CODE")).Trim
            arN.ItemLast.Note = CStr(dv.Item(k)("NOTE")).Trim
            ' FILEFNAME holds directory and file name in one string, as SaveRow writes it. Only a
            ' non-blank value is split, so rows without a file leave FilePath and FileName at the
            ' defaults of a new drNote.
            If CStr(dv.Item(k)("FILEFNAME")).Trim <> "" Then
                arN.ItemLast.FilePath = ZENTEVEL.Main.CheckFolderPath(IO.Path.GetDirectoryName(CStr(dv.Item(k)("FILEFNAME"))).Trim)
                arN.ItemLast.FileName = IO.Path.GetFileName(CStr(dv.Item(k)("FILEFNAME"))).Trim
            End If
            arN.ItemLast.IsNew = False
        Next

        ' The rows have all been copied into arN by now, so the table behind the view is cleared
        ' and the view disposed before returning.
        dv.Table.Clear()
        dv.Dispose()
        dv = Nothing
        Return arN
    End Function

    ''' <summary>
    ''' Loads the notes of one patient. Passing 0 gives the same result as the parameterless
    ''' overload.
    ''' </summary>
    Public Function GetNotes(ByVal IdPatient As Integer) As arNotes
        Return GetNotes(IdPatient, False)
    End Function

    Public Function GetNotes() As arNotes
        Return GetNotes(0, True)
    End Function

    ''' <summary>
    ''' Reads one note by its key. If no row comes back, a freshly constructed drNote with nothing
    ''' copied into it is returned rather than Nothing, so callers must check its fields instead of
    ''' testing for a null result.
    ''' </summary>
    Public Function GetNote(ByVal Id As Integer) As arNotes.drNote
        Dim dr As DataRow
        Dim drN As arNotes.drNote
        dr = DM.GetDataRow("select * from NOTES where ID=" & Id.ToString)
        drN = New arNotes.drNote
        If Not dr Is Nothing Then
            drN.Id = CInt(dr("ID"))
            drN.IdPatient = CInt(dr("IDPATIENT"))
            drN.IdClaim = CInt(dr("IDCLAIM"))
            drN.DOS = CDate(dr("DOS"))
            drN.Code = CStr(dr("CODE")).Trim
            drN.Note = CStr(dr("NOTE")).Trim
            If CStr(dr("FILEFNAME")).Trim <> "" Then
                drN.FileName = IO.Path.GetFileName(CStr(dr("FILEFNAME"))).Trim
                drN.FilePath = ZENTEVEL.Main.CheckFolderPath(IO.Path.GetDirectoryName(CStr(dr("FILEFNAME")))).Trim
            End If
        End If
        Return drN
    End Function

    ''' <summary>
    ''' An Id of 0 means the note never reached the table, so there is nothing to delete. The result
    ''' is True in both cases, so it cannot signal whether a row was removed.
    ''' </summary>
    Public Function DeleteRow(ByVal Note As arNotes.drNote) As Boolean
        If Note.Id <> 0 Then
            DM.Execute("delete from NOTES where ID=" & Note.Id.ToString)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Inserts when Id is 0, otherwise updates by Id. Returns False after showing the exception and
    ''' the SQL in a message box. On success the note is marked as no longer new.
    ''' </summary>
    Public Function SaveRow(ByVal Note As arNotes.drNote) As Boolean
        Dim cSQL As String
        Dim cmd As OleDb.OleDbCommand

        If Note.Id = 0 Then
            ' The key is assigned to the note before the insert runs, so on failure it has to be
            ' reset below.
            Note.Id = PK.GetNewId
            ' OleDb binds "?" placeholders by position, not by the parameter names, so the Add
            ' calls below must follow the column order of this statement exactly.
            cSQL = "insert into NOTES (ID,IDPATIENT,IDCLAIM,DOS,CODE,NOTE,FILEFNAME) values (?,?,?,?,?,?,?)"
            cmd = New OleDb.OleDbCommand(cSQL, DM.GetConnection)
            cmd.Parameters.Add("@ID", OleDb.OleDbType.Integer).Value = Note.Id
            cmd.Parameters.Add("@IDPATIENT", OleDb.OleDbType.Integer).Value = Note.IdPatient
            cmd.Parameters.Add("@IDCLAIM", OleDb.OleDbType.Integer).Value = Note.IdClaim
            cmd.Parameters.Add("@DOS", OleDb.OleDbType.Date).Value = Note.DOS
            cmd.Parameters.Add("@CODE", OleDb.OleDbType.VarChar).Value = Note.Code
            cmd.Parameters.Add("@NOTE", OleDb.OleDbType.VarChar).Value = Note.Note
            ' Path and name are joined with no separator, so FilePath must end with one for
            ' GetNotes to split the stored value back. For example, "C:\Docs\" with "a.pdf" stores
            ' "C:\Docs\a.pdf", which splits into "C:\Docs" and "a.pdf".
            cmd.Parameters.Add("@FILEFNAME", OleDb.OleDbType.VarChar).Value = Note.FilePath & Note.FileName
            Try
                cmd.ExecuteNonQuery()
            Catch e As Exception
                MsgBox(CS_SAVINGERROR & vbCr & e.ToString & vbCr & "Command: " & cSQL)
                cmd.Dispose()
                ' Resetting Id to 0 keeps the note looking unsaved, so the next SaveRow tries an
                ' insert again with a fresh key instead of updating a row that does not exist.
                Note.Id = 0
                Return False
            End Try
            cmd.Dispose()
            cmd = Nothing
        Else
            ' The WHERE clause comes last in the text, so the ID parameter is added last to match
            ' the positional binding.
            cSQL = "update NOTES set IDPATIENT=?,IDCLAIM=?,DOS=?,CODE=?,NOTE=?,FILEFNAME=? where ID=?"
            cmd = New OleDb.OleDbCommand(cSQL, DM.GetConnection)
            cmd.Parameters.Add("@IDPATIENT", OleDb.OleDbType.Integer).Value = Note.IdPatient
            cmd.Parameters.Add("@IDCLAIM", OleDb.OleDbType.Integer).Value = Note.IdClaim
            cmd.Parameters.Add("@DOS", OleDb.OleDbType.Date).Value = Note.DOS
            cmd.Parameters.Add("@CODE", OleDb.OleDbType.VarChar).Value = Note.Code
            cmd.Parameters.Add("@NOTE", OleDb.OleDbType.VarChar).Value = Note.Note
            cmd.Parameters.Add("@FILEFNAME", OleDb.OleDbType.VarChar).Value = Note.FilePath & Note.FileName
            cmd.Parameters.Add("@ID", OleDb.OleDbType.Integer).Value = Note.Id
            Try
                cmd.ExecuteNonQuery()
            Catch e As Exception
                MsgBox(CS_SAVINGERROR & vbCr & e.ToString & vbCr & "Command: " & cSQL)
                cmd.Dispose()
                ' Unlike the insert branch, Id is left unchanged on failure because the row
                ' already exists.
                Return False
            End Try
            cmd.Dispose()
            cmd = Nothing
        End If
        Note.IsNew = False
        Return True
    End Function
End Class

''' <summary>
''' A plain holder that callers fill. Apart from the SaveDate methods, nothing in the class sets any
''' field.
''' </summary>
Public Class PaynAdjStatus
    Public Is_PAYMENT_1 As Boolean = False
    Public Is_BILLED_2 As Boolean = False
    Public Is_ADJUSTMENTS_3 As Boolean = False
    Public Is_REFUND_4 As Boolean = False
    Public Is_COPAY_5 As Boolean = False
    Public Is_DEDUCTIBLE_6 As Boolean = False
    Public Is_DOCUMENT_7 As Boolean = False
    Public Is_REASSIGN_8 As Boolean = False

    ''' <summary>
    ''' The party flags follow the same suffix style as the category flags above.
    ''' </summary>
    Public Is_PRIMARY_1 As Boolean = False
    Public Is_SECONDARY_2 As Boolean = False
    Public Is_TERTIARY_5 As Boolean = False
    Public Is_INDEPENDENT_6 As Boolean = False
    Public Is_PATIENT_3 As Boolean = False
    Public Is_LAWYER_4 As Boolean = False

    ''' <summary>
    ''' Each combined flag's suffix joins its category digit to its party digit as they appear in
    ''' the names above. For example, Is_BILLED_PATIENT_23 pairs BILLED_2 with PATIENT_3.
    ''' </summary>
    Public Is_PAYMENT_PRIMARY_11 As Boolean = False
    Public Is_PAYMENT_SECONDARY_12 As Boolean = False
    Public Is_PAYMENT_TERTIARY_15 As Boolean = False
    Public Is_PAYMENT_INDEPENDENT_16 As Boolean = False
    Public Is_PAYMENT_PATIENT_13 As Boolean = False
    Public Is_PAYMENT_LAWYER_14 As Boolean = False

    Public Is_BILLED_PRIMARY_21 As Boolean = False
    Public Is_BILLED_SECONDARY_22 As Boolean = False
    Public Is_BILLED_TERTIARY_25 As Boolean = False
    Public Is_BILLED_INDEPENDENT_26 As Boolean = False
    Public Is_BILLED_PATIENT_23 As Boolean = False
    Public Is_BILLED_LAWYER_24 As Boolean = False

    Public Is_ADJUSTMENTS_PRIMARY_31 As Boolean = False
    Public Is_ADJUSTMENTS_SECONDARY_32 As Boolean = False
    Public Is_ADJUSTMENTS_TERTIARY_35 As Boolean = False
    Public Is_ADJUSTMENTS_INDEPENDENT_36 As Boolean = False
    Public Is_ADJUSTMENTS_PATIENT_33 As Boolean = False
    Public Is_ADJUSTMENTS_LAWYER_34 As Boolean = False

    Public Is_REFUND_PRIMARY_41 As Boolean = False
    Public Is_REFUND_SECONDARY_42 As Boolean = False
    Public Is_REFUND_TERTIARY_45 As Boolean = False
    Public Is_REFUND_INDEPENDENT_46 As Boolean = False
    Public Is_REFUND_PATIENT_43 As Boolean = False
    Public Is_REFUND_LAWYER_44 As Boolean = False

    Public Is_COPAY_PRIMARY_51 As Boolean = False
    Public Is_COPAY_SECONDARY_52 As Boolean = False
    Public Is_COPAY_TERTIARY_55 As Boolean = False
    Public Is_COPAY_INDEPENDENT_56 As Boolean = False
    Public Is_COPAY_PATIENT_53 As Boolean = False
    Public Is_COPAY_LAWYER_54 As Boolean = False

    Public Is_DEDUCTIBLE_PRIMARY_61 As Boolean = False
    Public Is_DEDUCTIBLE_SECONDARY_62 As Boolean = False
    Public Is_DEDUCTIBLE_TERTIARY_65 As Boolean = False
    Public Is_DEDUCTIBLE_INDEPENDENT_66 As Boolean = False
    Public Is_DEDUCTIBLE_PATIENT_63 As Boolean = False
    Public Is_DEDUCTIBLE_LAWYER_64 As Boolean = False


    ''' <summary>
    ''' Every date field starts at #12/30/1899#, and the SaveDate methods treat that value as "not
    ''' set yet", both for incoming dates and for the stored bounds.
    ''' </summary>
    Public d_PAYMENT_FIRST As Date = #12/30/1899#
    Public d_PAYMENT_LAST As Date = #12/30/1899#
    Public d_BILLED_FIRST As Date = #12/30/1899#
    Public d_BILLED_LAST As Date = #12/30/1899#


    Public d_BILLED_SECONDARY_FIRST As Date = #12/30/1899#
    Public d_BILLED_SECONDARY_LAST As Date = #12/30/1899#
    Public d_BILLED_TERTIARY_FIRST As Date = #12/30/1899#
    Public d_BILLED_TERTIARY_LAST As Date = #12/30/1899#
    Public d_BILLED_INDEPENDENT_FIRST As Date = #12/30/1899#
    Public d_BILLED_INDEPENDENT_LAST As Date = #12/30/1899#
    Public d_BILLED_PATIENT_FIRST As Date = #12/30/1899#
    Public d_BILLED_PATIENT_LAST As Date = #12/30/1899#
    Public d_BILLED_LAWYER_FIRST As Date = #12/30/1899#
    Public d_BILLED_LAWYER_LAST As Date = #12/30/1899#


    Public d_COPAY_FIRST As Date = #12/30/1899#
    Public d_COPAY_LAST As Date = #12/30/1899#

    Public IsLast_BILLED_PRIMARY_21 As Boolean = False
    Public IsLast_BILLED_SECONDARY_22 As Boolean = False
    Public IsLast_BILLED_TERTIARY_25 As Boolean = False
    Public IsLast_BILLED_INDEPENDENT_26 As Boolean = False
    Public IsLast_BILLED_PATIENT_23 As Boolean = False
    Public IsLast_BILLED_LAWYER_24 As Boolean = False
    Public IsAnyRecord As Boolean = False

    ''' <summary>
    ''' Calls with 3/5, then 1/2, then 7/9 leave FIRST = 1/2 and LAST = 7/9. Call order does not
    ''' matter, and the sentinel date is ignored.
    ''' </summary>
    Public Sub SaveDate_PAYMENT(ByVal dDate As Date)
        If dDate = #12/30/1899# Then Exit Sub

        ' The first real date seeds both bounds. Without this step, a later date could never
        ' replace the sentinel FIRST, because the sentinel is older than any real date.
        If d_PAYMENT_FIRST = #12/30/1899# Then d_PAYMENT_FIRST = dDate
        If dDate < d_PAYMENT_FIRST Then d_PAYMENT_FIRST = dDate

        If d_PAYMENT_LAST = #12/30/1899# Then d_PAYMENT_LAST = dDate
        If dDate > d_PAYMENT_LAST Then d_PAYMENT_LAST = dDate
    End Sub

    Public Sub SaveDate_BILLED(ByVal dDate As Date)
        If dDate = #12/30/1899# Then Exit Sub

        If d_BILLED_FIRST = #12/30/1899# Then d_BILLED_FIRST = dDate
        If dDate < d_BILLED_FIRST Then d_BILLED_FIRST = dDate

        If d_BILLED_LAST = #12/30/1899# Then d_BILLED_LAST = dDate
        If dDate > d_BILLED_LAST Then d_BILLED_LAST = dDate
    End Sub

    ''' <summary>
    ''' The remaining SaveDate methods repeat the PAYMENT logic, each against its own pair of
    ''' fields.
    ''' </summary>
    Public Sub SaveDate_BILLED_SECONDARY(ByVal dDate As Date)
        If dDate = #12/30/1899# Then Exit Sub

        If d_BILLED_SECONDARY_FIRST = #12/30/1899# Then d_BILLED_SECONDARY_FIRST = dDate
        If dDate < d_BILLED_SECONDARY_FIRST Then d_BILLED_SECONDARY_FIRST = dDate

        If d_BILLED_SECONDARY_LAST = #12/30/1899# Then d_BILLED_SECONDARY_LAST = dDate
        If dDate > d_BILLED_SECONDARY_LAST Then d_BILLED_SECONDARY_LAST = dDate
    End Sub

    Public Sub SaveDate_BILLED_TERTIARY(ByVal dDate As Date)
        If dDate = #12/30/1899# Then Exit Sub

        If d_BILLED_TERTIARY_FIRST = #12/30/1899# Then d_BILLED_TERTIARY_FIRST = dDate
        If dDate < d_BILLED_TERTIARY_FIRST Then d_BILLED_TERTIARY_FIRST = dDate

        If d_BILLED_TERTIARY_LAST = #12/30/1899# Then d_BILLED_TERTIARY_LAST = dDate
        If dDate > d_BILLED_TERTIARY_LAST Then d_BILLED_TERTIARY_LAST = dDate
    End Sub

    Public Sub SaveDate_BILLED_INDEPENDENT(ByVal dDate As Date)
        If dDate = #12/30/1899# Then Exit Sub

        If d_BILLED_INDEPENDENT_FIRST = #12/30/1899# Then d_BILLED_INDEPENDENT_FIRST = dDate
        If dDate < d_BILLED_INDEPENDENT_FIRST Then d_BILLED_INDEPENDENT_FIRST = dDate

        If d_BILLED_INDEPENDENT_LAST = #12/30/1899# Then d_BILLED_INDEPENDENT_LAST = dDate
        If dDate > d_BILLED_INDEPENDENT_LAST Then d_BILLED_INDEPENDENT_LAST = dDate
    End Sub

    Public Sub SaveDate_BILLED_PATIENT(ByVal dDate As Date)
        If dDate = #12/30/1899# Then Exit Sub

        If d_BILLED_PATIENT_FIRST = #12/30/1899# Then d_BILLED_PATIENT_FIRST = dDate
        If dDate < d_BILLED_PATIENT_FIRST Then d_BILLED_PATIENT_FIRST = dDate

        If d_BILLED_PATIENT_LAST = #12/30/1899# Then d_BILLED_PATIENT_LAST = dDate
        If dDate > d_BILLED_PATIENT_LAST Then d_BILLED_PATIENT_LAST = dDate
    End Sub

    Public Sub SaveDate_BILLED_LAWYER(ByVal dDate As Date)
        If dDate = #12/30/1899# Then Exit Sub

        If d_BILLED_LAWYER_FIRST = #12/30/1899# Then d_BILLED_LAWYER_FIRST = dDate
        If dDate < d_BILLED_LAWYER_FIRST Then d_BILLED_LAWYER_FIRST = dDate

        If d_BILLED_LAWYER_LAST = #12/30/1899# Then d_BILLED_LAWYER_LAST = dDate
        If dDate > d_BILLED_LAWYER_LAST Then d_BILLED_LAWYER_LAST = dDate
    End Sub

    Public Sub SaveDate_COPAY(ByVal dDate As Date)
        If dDate = #12/30/1899# Then Exit Sub

        If d_COPAY_FIRST = #12/30/1899# Then d_COPAY_FIRST = dDate
        If dDate < d_COPAY_FIRST Then d_COPAY_FIRST = dDate

        If d_COPAY_LAST = #12/30/1899# Then d_COPAY_LAST = dDate
        If dDate > d_COPAY_LAST Then d_COPAY_LAST = dDate
    End Sub

End Class

''' <summary>
''' Allocates keys from a counter table whose first row holds the next key in P_KEY and the tag of
''' its last writer in GUID.
''' </summary>
Public Class PrimaryKeys
    Private nCurNewPK As Integer = 0
    Private nReservedPKLeft As Integer = 0
    Private cTableInitialized As String = ""
    Private MyGuid As Integer = 0

    ''' <summary>
    ''' Same allocation as GetNewId, but against a counter table named by the caller.
    ''' </summary>
    Public Function getSpecialPKeys(ByVal cTable As String) As Integer
        Return getPKeys(cTable, True)
    End Function

    Public Function GetNewId() As Integer
        Return getPKeys("P_KEY", True)
    End Function

    ''' <summary>
    ''' With lCheck set, any key below 1 triggers up to 10 more attempts, and ms is called before
    ''' each one. The nested call passes False so it does not start its own retry loop. After 10
    ''' failures the last value, possibly -1, is still returned.
    ''' </summary>
    Private Function getPKeys(ByVal cTable As String, ByVal lCheck As Boolean) As Integer
        Dim nPKey, nCounter As Integer
        nPKey = _reservePKeys(cTable)
        If lCheck AndAlso nPKey < 1 Then
            nCounter = 0
            While nPKey < 1 And nCounter < 10
                nCounter += 1
                ms("Get new Primary Key error " & nCounter.ToString & "/10" & vbCr & vbCr & "New key:" & nPKey.ToString _
                       & " , table:" & cTable.ToString & vbCr & vbCr & GetStack(4) & vbCr & vbCr & "Data will be saved incorrect!")
                nPKey = getPKeys(cTable, False)
            End While
        End If
        Return nPKey
    End Function

    ''' <summary>
    ''' One allocation: read the counter, then update it to counter+1 with this call's random tag,
    ''' only where the counter and tag still match what was read. Then read back to confirm the
    ''' stored pair is this call's. Any failed step moves on to the next of up to 100 attempts.
    ''' </summary>
    Private Function _reservePKeys(ByVal cTable As String) As Integer
        Dim nReserved As Integer
        Dim gReserved As Integer
        Dim nReservedNext As Integer
        Dim gReservedNext As Integer
        Dim nMaxLoop As Integer = 100
        Dim k As Integer

        Dim cmdSelect, cmdCheck1, cmdCheck2, cmdUpdate As OleDb.OleDbCommand
        cmdSelect = Nothing
        cmdUpdate = Nothing
        cmdCheck1 = Nothing
        cmdCheck2 = Nothing

        Dim rdrCheck, rdrCheck2 As OleDb.OleDbDataReader
        rdrCheck = Nothing
        rdrCheck2 = Nothing
        Dim rnd As System.Random

        cTableInitialized = cTable
        rnd = New System.Random()
        MyGuid = 0
        ' A new random tag is drawn on each call. This lets the read-back tell this call's update
        ' apart from another client's update to the same counter value.
        MyGuid = rnd.Next

        For k = 0 To nMaxLoop - 1
            Try
                cmdSelect = New OleDb.OleDbCommand("select P_KEY, GUID from " & cTable, DM.GetConnection())
                ' SingleRow means only the first row returned is read, so the table is expected to
                ' hold a single counter row.
                rdrCheck = cmdSelect.ExecuteReader(CommandBehavior.SingleRow)
                If rdrCheck.Read Then
                    nReserved = rdrCheck.GetInt32(0)
                    gReserved = rdrCheck.GetInt32(1)
                    rdrCheck.Close()
                    rdrCheck = Nothing
                    cmdSelect.Dispose()
                    cmdSelect = Nothing
                Else
                    rdrCheck.Close()
                    rdrCheck = Nothing
                    cmdSelect.Dispose()
                    cmdSelect = Nothing
                    ' An empty counter table is seeded with C_ID_FIRST and tag -1. No key is
                    ' returned on this pass, and the next attempt reads the new row.
                    Dim InsertCmd As OleDb.OleDbCommand = New OleDb.OleDbCommand("insert into " & cTable & " (ID,P_KEY, GUID) values (1," _
                                                                                 & C_ID_FIRST.ToString & ", -1)", DM.GetConnection())
                    InsertCmd.ExecuteNonQuery()
                    InsertCmd.Dispose()
                    InsertCmd = Nothing
                    GoTo Control
                End If
            Catch
                GoTo Control
            End Try

            Try
                ' If another client changed the row after the read, neither P_KEY nor GUID will
                ' match, the update affects no rows, and the check below finds nothing.
                cmdUpdate = New OleDb.OleDbCommand("update " & cTable & " set P_KEY=" & (nReserved + 1).ToString & ", GUID=" _
                                                    & MyGuid.ToString & " where P_KEY=" & nReserved.ToString _
                                                    & " and GUID=" & gReserved.ToString, DM.GetConnection())
                cmdUpdate.ExecuteNonQuery()
                cmdUpdate.Dispose()
                cmdUpdate = Nothing
                DM.CloseConnection()
            Catch
                GoTo Control
            End Try

            Try
                ' This query looks only for the exact pair just written, so a row is found only
                ' when this call's update took effect.
                cmdCheck1 = New OleDb.OleDbCommand("select P_KEY, GUID from " & cTable _
                                                & " where P_KEY=" & (nReserved + 1).ToString _
                                                & " and GUID=" & MyGuid.ToString, DM.GetConnection())
                rdrCheck2 = cmdCheck1.ExecuteReader(CommandBehavior.SingleRow)

                If rdrCheck2.Read Then
                    nReservedNext = rdrCheck2.GetInt32(0)
                    gReservedNext = rdrCheck2.GetInt32(1)
                    rdrCheck2.Close()
                    rdrCheck2 = Nothing
                    If nReservedNext = nReserved + 1 And gReservedNext = MyGuid Then
                        If Not cmdSelect Is Nothing Then
                            cmdSelect.Dispose()
                            cmdSelect = Nothing
                        End If
                        If Not cmdCheck1 Is Nothing Then
                            cmdCheck1.Dispose()
                            cmdCheck1 = Nothing
                        End If
                        If Not cmdUpdate Is Nothing Then
                            cmdUpdate.Dispose()
                            cmdUpdate = Nothing
                        End If
                        ' The value read before the bump is the key handed out. For example,
                        ' reading P_KEY 500 sets the row to 501 with this tag, and 500 is
                        ' returned.
                        Return nReserved
                    End If
                Else
                    rdrCheck2.Close()
                    rdrCheck2 = Nothing
                End If
            Catch

            End Try
' Every failed or unconfirmed attempt lands here. Readers are closed and commands disposed so the
' next attempt starts with fresh objects.
Control:
            If Not rdrCheck Is Nothing Then
                rdrCheck.Close()
                rdrCheck = Nothing
            End If
            If Not rdrCheck2 Is Nothing Then
                rdrCheck2.Close()
                rdrCheck2 = Nothing
            End If
            If Not cmdSelect Is Nothing Then
                cmdSelect.Dispose()
                cmdSelect = Nothing
            End If
            If Not cmdCheck1 Is Nothing Then
                cmdCheck1.Dispose()
                cmdCheck1 = Nothing
            End If
            If Not cmdUpdate Is Nothing Then
                cmdUpdate.Dispose()
                cmdUpdate = Nothing
            End If
        Next

        ' All 100 attempts failed, and -1 tells getPKeys to start its own retries.
        ms("Bad tries:" & nMaxLoop.ToString, "R4")
        Return -1
    End Function
End Class
