' Writes converted claim, procedure and insurance data into database tables, and checks whether an
' equivalent claim already exists. The private fields IdPatient, IdClaim, DOS, IdDiag1-4 and
' IdProc1-6 describe the claim being converted. IsClaimExist and SaveTransactions read these
' fields but never set them, so they must be filled before either method is called.
' SaveTransactions turns one procedure code into a TRANSACT row tied to IdClaim and adds its
' charge to TotalCharge. IsClaimExist compares IdProc1-6 with the transactions of another claim
' for the same patient and date. SaveInsurance reuses an INSUR row by code or inserts a new one,
' and reports the id back through Insur.Id.
Partial Public Class ConvertXML

    Public MyParent As ZENTEVELConvert
    Public dvState, dvMarital, dvInsur As DataView
    Public IsConvertPatients As Boolean = True
    Public IsConvertInsurances As Boolean = False
    Public IdNew As Integer, PanNew As Integer
    Private IdPatient As Integer = 0
    ''' <summary>
    ''' Ids of the claim being converted. A zero IdProc slot means no procedure in that position,
    ''' and IsClaimExist relies on this when it counts procedures.
    ''' </summary>
    Private IdDiag1, IdDiag2, IdDiag3, IdDiag4, IdClaim, IdProc1, IdProc2, IdProc3, IdProc4, IdProc5, IdProc6 As Integer
    Private DOS As Date
    ''' <summary>
    ''' Running sum of UNITSCHARG for every transaction that SaveTransactions saves. Nothing shown
    ''' here resets it.
    ''' </summary>
    Private TotalCharge As Double = 0
    Public Sub New(ByVal oConv As ZENTEVELConvert)
        MyParent = oConv
    End Sub
    ''' <summary>
    ''' Returns True only when another claim for the same patient and date of service (an ID other
    ''' than IdClaim) has exactly as many transactions as there are non-zero IdProc slots, and each
    ''' of those transactions uses one of IdProc1-6. Example: IdProc1=12, IdProc2=40, others 0 gives
    ''' nMatch=2. A claim with transactions 40 and 12 returns True, while one with 12, 40 and 7
    ''' fails the count check and returns False.
    ''' </summary>
    Private Function IsClaimExist() As Boolean
        IsClaimExist = True
        Dim rwClaims As DataView = DM.GetData("SELECT * FROM CLAIMS WHERE IDPATIENT=" & IdPatient.ToString & " AND DOS=" & DtoC(DOS) & " AND ID<>" & IdClaim.ToString)
        Dim nMatch As Integer = 0
        If Not rwClaims Is Nothing Then
            If rwClaims.Count > 0 Then
                ' nMatch counts the filled procedure slots, which is the number of transactions
                ' the other claim must have.
                If IdProc1 > 0 Then nMatch += 1
                If IdProc2 > 0 Then nMatch += 1
                If IdProc3 > 0 Then nMatch += 1
                If IdProc4 > 0 Then nMatch += 1
                If IdProc5 > 0 Then nMatch += 1
                If IdProc6 > 0 Then nMatch += 1
                ' Only the first returned claim is compared, even when several claims share the
                ' patient and date.
                Dim nCurrentIdClaim As Integer = CType(rwClaims(0).Item("ID"), Integer)
                'get transactions for the matching claim
                Dim dvTrans As DataView = DM.GetData("SELECT * FROM TRANSACT WHERE IDCLAIMS=" & nCurrentIdClaim.ToString)
                If Not dvTrans Is Nothing Then
                    If dvTrans.Count > 0 Then
                        ' The count check runs first because the loop below only tests that each
                        ' transaction's code is among the six ids. Without the count check, a
                        ' claim with fewer transactions could still pass.
                        If dvTrans.Count = nMatch Then
                            Dim i, nIdProcCode As Integer
                            For i = 0 To dvTrans.Count - 1
                                nIdProcCode = CType(dvTrans(i).Item("IDPROCCODE"), Integer)
                                If nIdProcCode = IdProc1 _
                                                Or nIdProcCode = IdProc2 _
                                                Or nIdProcCode = IdProc3 _
                                                Or nIdProcCode = IdProc4 _
                                                Or nIdProcCode = IdProc5 _
                                                Or nIdProcCode = IdProc6 Then
                                    Continue For
                                Else
                                    IsClaimExist = False
                                    Exit Function
                                End If
                            Next
                        Else
                            IsClaimExist = False
                            Exit Function
                        End If
                    Else
                        IsClaimExist = False
                        Exit Function
                    End If
                Else
                    IsClaimExist = False
                    Exit Function
                End If
            Else
                IsClaimExist = False
                Exit Function
            End If
        Else
            IsClaimExist = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Removes the claim row and then its TRANSACT rows by IDCLAIMS. The parameter hides the
    ''' IdClaim field, so the field is not touched here.
    ''' </summary>
    Private Sub DeleteClaim(ByVal IdClaim As Integer)
        DM.Execute("DELETE FROM CLAIMS WHERE ID=" & IdClaim.ToString)
        DM.Execute("DELETE FROM TRANSACT WHERE IDCLAIMS=" & IdClaim.ToString)
    End Sub

    ''' <summary>
    ''' Returns True when the code is empty or the row was saved. Returns False, after showing an
    ''' error that names the skipped patient, when the code is not in PROCCODE or saving throws.
    ''' </summary>
    Private Function SaveTransactions(ByVal ProcCode As String) As Boolean
        If ProcCode.Length = 0 Then Return True
        Try
            ' Single quotes are doubled before the code is placed inside the quoted literal, so a
            ' code such as A'1 is searched as A''1.
            Dim rowProc As DataRow = DM.GetFirstRow("PROCCODE WHERE CODE == '" & ProcCode.Replace("'", "''") & "' ORDER BY CODE")
            If Not rowProc Is Nothing Then
                Dim IdProcCode As Integer = CType(rowProc.Item("ID"), Integer)
                Dim rw As DataRow = DM.Transact.GetRowAddById(0)
                ' The claim, patient, diagnosis and date columns come from the shared fields, so
                ' those fields must already hold the current claim.
                rw.Item("IDCLAIMS") = IdClaim
                rw.Item("IDPATIENT") = IdPatient
                rw.Item("IDDIAGNOS") = IdDiag1
                rw.Item("IDDIAGNOS2") = IdDiag2
                rw.Item("IDDIAGNOS3") = IdDiag3
                rw.Item("IDDIAGNOS4") = IdDiag4
                rw.Item("IDPROCCODE") = IdProcCode
                rw.Item("SERVFROM") = DOS
                rw.Item("SERVTO") = DOS
                rw.Item("IDMODIF1") = CType(rowProc.Item("IDMODIF"), Integer)
                rw.Item("IDMODIF2") = CType(rowProc.Item("IDMODIF2"), Integer)
                rw.Item("UNITSDAYS") = CType(rowProc.Item("UNIT"), Decimal)
                ' The charge is units times unit price. For example, UNIT 2 and DOLLARS 35.50 give
                ' 71.00.
                rw.Item("UNITSCHARG") = CType(rowProc.Item("UNIT"), Decimal) * CType(rowProc.Item("DOLLARS"), Decimal)
                ' A zero charge is only reported: the row is still saved and adds nothing to
                ' TotalCharge.
                If CType(rw.Item("UNITSCHARG"), Decimal) = 0 Then
                    ShowError("procedure :" & ProcCode & " has zero cost")
                End If
                DM.Transact.SaveRowById(rw, 0)
                TotalCharge += CType(rw.Item("UNITSCHARG"), Decimal)
            Else
                ' A bare Exception marks the not-found case. The handler tells it apart by exact
                ' type, so any subclass, such as an InvalidCastException from a DBNull column,
                ' gets the "could not be saved" message instead.
                Throw New Exception
            End If
        Catch ex As Exception
            If ex.GetType Is GetType(Exception) Then
                ShowError("Procedure code: " & ProcCode & " was not found. Skipping patient :" & DM.Patient.GetFullName(IdPatient))
            Else
                ShowError("Procedure code: " & ProcCode & " could not be saved: " & ex.Message & ". Skipping patient :" & DM.Patient.GetFullName(IdPatient))
            End If
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Inserts a decimal point after the leading part of a diagnosis code: three characters for
    ''' ordinary codes and four for codes starting with E. Examples: 25000 gives 250.00, 4019 gives
    ''' 401.9, E8490 gives E849.0, while 250 and E849 come back unchanged and an empty code gives an
    ''' empty string. A one- or two-character code reaches Substring with a length past the string's
    ''' end and throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Function ReFormatDiagCode(ByVal DiagCode As String) As String
        Select Case DiagCode.Length
            Case 0
                Return ""
            Case 3
                Return DiagCode
            Case Else
                If DiagCode.StartsWith("E") Then
                    If DiagCode.Length = 4 Then Return DiagCode
                    Return DiagCode.Substring(0, 4) & "." & DiagCode.Substring(4, DiagCode.Length - 4)
                Else
                    Return DiagCode.Substring(0, 3) & "." & DiagCode.Substring(3, DiagCode.Length - 3)
                End If
        End Select

    End Function

    ''' <summary>
    ''' Looks up INSUR by code, ignoring case and leading or trailing spaces. If a row exists, its
    ''' ID is written to Insur.Id and no other column is updated; otherwise a new row is inserted.
    ''' The code is stored as given, untrimmed.
    ''' </summary>
    Private Function SaveInsurance(ByVal Insur As arInsurs.drInsur) As Boolean
        Dim commFind As New OleDb.OleDbCommand("SELECT * from INSUR where TRIM(UPPER(CODE)) = ?", DM.GetConnection)
        commFind.Parameters.AddWithValue("@CODE", Insur.Code.ToUpper.Trim)
        Dim tblFind As New DataTable
        Dim daFind As New OleDb.OleDbDataAdapter(commFind)
        daFind.Fill(tblFind)
        Dim rwAdd As DataView = tblFind.DefaultView
        If rwAdd.Count > 0 Then
            Insur.Id = CType(rwAdd(0).Item("ID"), Integer)
            Return True
        Else
            ' This local hides the public IdNew field, so the field keeps its value.
            Dim IdNew As Integer = PK.GetNewId
            Dim strExec As String = "insert into INSUR " & _
                "(ID,ADDRESS,ADDRESS2,ASSIGNMENT,BILLTYPE,CALCANESM,CALCUNITS,ANES1500,CITY," & _
                "CODE,CONTACT,FAX,FEERATE,IDENTIF,IDINSTYPE,IDMODIF,IDUBREV,IDSTATE,INPHIDTYPE,MEDIGAP,NAME,PB33,PHONE,ZIP," & _
                "ZIPEXT,REF19BOX,ISFACNAME,IDMEDICARE,ISNOTPRFAC,ISONLY1PT,ISBLANK31,CLMOFFICE,ISPAYM1500, ISNOT24J, YRFMT4DGT, IS11BLANK," & _
                "ABCD11BLNK, PRNTTAXID, ISPRNTSEC, ISNOTTAXN, REFIDBOX23 ) values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"

            ' OleDb binds ? placeholders by position, not by the @ names. The AddWithValue calls
            ' must therefore stay in the same order as the column list, and a new column needs
            ' both a ? and a parameter at the matching place.
            Dim comm As New OleDb.OleDbCommand(strExec, DM.GetConnection)
            comm.Parameters.AddWithValue("@ID", IdNew)
            comm.Parameters.AddWithValue("@ADDRESS", Insur.Address)
            comm.Parameters.AddWithValue("@ADDRESS2", Insur.Address2)
            ' Columns with no source value in Insur get empty strings or 0.
            comm.Parameters.AddWithValue("@ASSIGNMENT", "")
            comm.Parameters.AddWithValue("@BILLTYPE", "")
            comm.Parameters.AddWithValue("@CALCANESM", 0)
            comm.Parameters.AddWithValue("@CALCUNITS", 0)
            comm.Parameters.AddWithValue("@ANES1500", 0)
            comm.Parameters.AddWithValue("@CITY", Insur.City)
            comm.Parameters.AddWithValue("@CODE", Insur.Code)
            comm.Parameters.AddWithValue("@CONTACT", "")
            comm.Parameters.AddWithValue("@FAX", "")
            comm.Parameters.AddWithValue("@FEERATE", 0)
            comm.Parameters.AddWithValue("@IDENTIF", "")
            comm.Parameters.AddWithValue("@IDINSTYPE", 0)
            comm.Parameters.AddWithValue("@IDMODIF", 0)
            comm.Parameters.AddWithValue("@IDUBREV", 0)
            comm.Parameters.AddWithValue("@IDSTATE", Insur.IdState)
            comm.Parameters.AddWithValue("@INPHIDTYPE", 0)
            comm.Parameters.AddWithValue("@MEDIGAP", 0)
            comm.Parameters.AddWithValue("@NAME", Insur.Name)
            comm.Parameters.AddWithValue("@PB33", 0)
            comm.Parameters.AddWithValue("@PHONE", Insur.Phone)
            comm.Parameters.AddWithValue("@ZIP", Insur.Zip)
            comm.Parameters.AddWithValue("@ZIPEXT", "")
            comm.Parameters.AddWithValue("@REF19BOX", 0)
            comm.Parameters.AddWithValue("@ISFACNAME", 0)
            comm.Parameters.AddWithValue("@IDMEDICARE", 0)
            comm.Parameters.AddWithValue("@ISNOTPRFAC", 0)
            comm.Parameters.AddWithValue("@ISONLY1PT", 0)
            comm.Parameters.AddWithValue("@ISBLANK31", 0)
            comm.Parameters.AddWithValue("@CLMOFFICE", "")
            comm.Parameters.AddWithValue("@ISPAYM1500", 0)
            comm.Parameters.AddWithValue("@ISNOT24J", 0)
            comm.Parameters.AddWithValue("@YRFMT4DGT", 0)
            comm.Parameters.AddWithValue("@IS11BLANK", 0)
            comm.Parameters.AddWithValue("@ABCD11BLNK", 0)
            comm.Parameters.AddWithValue("@PRNTTAXID", 0)
            comm.Parameters.AddWithValue("@ISPRNTSEC", 0)
            comm.Parameters.AddWithValue("@ISNOTTAXN", 0)
            comm.Parameters.AddWithValue("@REFIDBOX23", 0)

            Try
                comm.ExecuteNonQuery()
                Insur.Id = IdNew
                Return True
            Catch ex As Exception
                ' On failure Insur.Id is left unchanged, and the error, the SQL text and the stack
                ' trace are shown before the method returns False.
                MsgBox("Er342" & vbCr & ex.ToString & vbCr & "Command: " & strExec & vbCr & ex.StackTrace)
                Return False
            End Try
        End If
    End Function
End Class
