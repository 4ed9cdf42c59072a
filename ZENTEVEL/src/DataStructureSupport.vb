' Runs per-table maintenance passes during a reindex. One routine sends a "pack" command for a
' table. A dispatcher trims and upper-cases the table name and picks a table-specific check. The
' checks read rows through DM, fix data with SQL strings or insert commands built by DS, and
' report problems through ShowError. They drive a progress bar by casting the untyped lo argument
' to FrReindex. Several migration steps are gated by class-level flags such as ISCLAIMSRENDPROV,
' ClaimChange140 and Box11Branches; the check clears its flag after the step, so that step does
' not repeat until the flag is set again.
Partial Public Class DataStructure
    Implements System.IDisposable

    Private Function _PackOneTable(ByVal TableName As String, ByVal FullFileName As String) As Boolean
        Dim da As OleDb.OleDbDataAdapter
        Dim dc1 As OleDb.OleDbCommand = Nothing
        Dim dsTemp As DataSet = New DataSet
        da = New OleDb.OleDbDataAdapter
        Try
            ' The command text is "pack " followed by the table name. If building it throws, the
            ' Er782 message with the file name is shown unless IsShutDownAfterReindex is True, and
            ' dc1 stays Nothing so nothing executes.
            dc1 = New OleDb.OleDbCommand("pack " & TableName, DM.GetConnection)
        Catch ex As Exception
            If IsShutDownAfterReindex = False Then
                mse("Er782:" + FullFileName)
            End If
        End Try
        Try
            ' An OleDbException from the pack is swallowed so the reindex can go on; the function
            ' returns True either way.
            If dc1 IsNot Nothing Then dc1.ExecuteNonQuery()
        Catch E As OleDb.OleDbException
        End Try
        dsTemp.Dispose()
        dsTemp = Nothing
        da.Dispose()
        da = Nothing
        dc1 = Nothing
        Return True
    End Function

    Private Function _CheckFieldsDataOneTable(ByVal TableName As String, ByVal FullFileName As String, ByVal lo As Object) As Boolean
        Dim i As Integer
        ' Normalizing makes the match case- and space-insensitive, so " claims " selects the
        ' CLAIMS branch.
        TableName = TableName.Trim.ToUpper
        Select Case TableName
            Case "ADMTYPES"
                Return UpdateAdmissionTypes(lo)
            Case "BILLTYPES"
                Return CheckTable_BILLTYPES(lo)
            Case "CLAIMS"
                Return CheckTable_CLAIMS(lo)
            Case "COPAY"
                Return DM.UpdateAllCoPayBalance(lo)
            Case "DIAGNOS"
                Return CheckTable_DIAGNOS(lo)
            Case "INSUR"
                Return CheckTable_INSUR(lo)
            Case "INSURDETAILS"
                Return CheckTable_INSURDETAILS(lo)
            Case "MEDICARE"
                Return CheckDataMedicareInsur()
            ' PARIDS and PATDEF have no check: they fall through to the final Return True without
            ' touching the progress bar, unlike Case Else.
            Case "PARIDS"
            Case "PARTEXT"
                ' Drops PARTEXT rows whose BLTEXT is blank after trimming, so whitespace-only text
                ' counts as empty.
                DM.Execute("delete from PARTEXT where len(alltrim(BLTEXT))=0")
            Case "PATDEF"
            Case "PATEXT"
                DM.Execute("delete from PATEXT where len(alltrim(NOTE))=0")
            Case "PATIENT1"
                Return CheckTable_PATIENT1(lo)
            Case "PATIENT2"
                Return CheckTable_PATIENT2(lo)
            Case "PATINS"
                ' Removes every PATINS row whose NAME is exactly 'Self'.
                DM.Execute("DELETE FROM " + TableName + " WHERE NAME='Self'")
            Case "PAYNADJ"
                Return CheckTable_PAYNADJ(lo)
            Case "PROCCODE"
                Return _CheckScutInProcCode(lo)
            Case "PROVNPI"
                Return CheckTable_PROVNPI()
            Case "REPSET"
                ' Rows with an empty TYPE get the default '1500FORM'; rows that already have a
                ' type are left alone.
                DM.Execute("update " + TableName + " set TYPE = '1500FORM' where empty(TYPE)")
            Case "SYSINFO"
                ' Resets AUDTRLDAYS to 30 on every run, whatever value was stored before.
                Return DM.Execute("UPDATE SYSINFO SET AUDTRLDAYS = 30")
            Case "TRANSACT"
                Return CheckTable_TRANSACT(lo)
            Case "USERS"
                ' The bar is reset to zero before the users check, which then drives the bar
                ' itself.
                CType(lo, FrReindex).ProgBarRefresh(0, 100)
                Return CheckTable_USERS(lo)
            Case Else
                ' Tables without a dedicated check still step the bar from 0 to 100, so the form
                ' shows them as done.
                For i = 0 To 100
                    CType(lo, FrReindex).ProgBarRefresh(i, 100)
                Next
                Return True
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Works in three passes over lists loaded once at the start. First, PANs are checked for
    ''' duplicates and the largest numeric PAN is tracked. Then each PATIENT1 record gets a PATIENT2
    ''' partner where one is missing. Finally each PATIENT2 record without a PATIENT1 partner gets a
    ''' placeholder. The first two passes share one bar: with 10 patients the first pass shows 1 to
    ''' 5 and the second 6 to 10.
    ''' </summary>
    Private Function CheckTable_PATIENT1(ByVal lo As Object) As Boolean
        Dim i As Integer
        Dim nId As Integer
        Dim lnPAN As Integer = 0
        Dim MaxNumbPan As Integer = 0
        Dim arP1 As arPatients = DM.GetAllPatients1
        Dim arP2 As arPatients = DM.GetAllPatients2
        Dim cmd As OleDb.OleDbCommand
        Dim rwNew1 As DataRow
        Dim rwNew2 As DataRow
        Dim szPAN As String
        Dim szPatName As String
        Dim n As Integer
        For i = 0 To arP1.Count - 1
            szPAN = arP1(i).PAN
            ' With SI.IsPAN2 set, PANs are not read as numbers and PAN_KEY is left unchanged.
            ' Otherwise a PAN that does not parse counts as 0.
            If SI.IsPAN2 Then
            Else
                Try
                    lnPAN = Integer.Parse(szPAN)
                Catch ex As Exception
                    lnPAN = 0
                End Try
                MaxNumbPan = Max(MaxNumbPan, lnPAN)
            End If
            ' Each row is compared with every other row, so a duplicate pair is reported twice.
            ' For example, PAN "12" at positions 1 and 4 gives one message at i=1 naming row 4 and
            ' another at i=4 naming row 1.
            For n = 0 To arP1.Count - 1
                If n = i Then Continue For
                If szPAN = arP1(n).PAN Then
                    szPatName = arP1(n).LastName + " " + arP1(n).FirstName
                    ShowError("Duplicated PAN in table: PATIENT1. Check patient: " + szPAN + " " + szPatName)
                End If
            Next
            CType(lo, FrReindex).ProgBarRefresh(i \ 2 + 1, arP1.Count)
        Next
        If SI.IsPAN2 Then
        Else
            ' The next key becomes one past the largest numeric PAN: PANs "7", "15" and "A3" give
            ' a maximum of 15, so P_KEY is set to 16.
            MaxNumbPan = MaxNumbPan + 1
            DM.Execute("update PAN_KEY set P_KEY=" + MaxNumbPan.ToString)
        End If

        For i = 0 To arP1.Count - 1
            nId = arP1(i).Id
            If Not arP2.FindId(nId) Then
                szPAN = arP1(i).PAN
                szPatName = arP1(i).LastName + " " + arP1(i).FirstName
                ShowError("Check patient data for: " + szPAN + " " + szPatName)
                ' The new PATIENT2 row starts from the template returned for id 0, and only its ID
                ' is overwritten with the patient's id.
                rwNew2 = DM.Patient.GetRowById2(0)
                rwNew2("ID") = nId
                cmd = DS.GetInsertCommand("PATIENT2", rwNew2, nId, DM.GetConnection)
                cmd.ExecuteNonQuery()
                cmd = Nothing
            End If
            CType(lo, FrReindex).ProgBarRefresh(arP1.Count \ 2 + i \ 2 + 1, arP1.Count)
        Next

        ' The reverse check uses the arP1 list loaded at the start. Orphan PATIENT2 ids get a
        ' PATIENT1 row with "???" names and PAN "0" so the patient can be found and fixed by hand.
        For i = 0 To arP2.Count - 1
            nId = arP2(i).Id
            If Not arP1.FindId(nId) Then
                ShowError("Check patient data for: ??? ???")
                rwNew1 = DM.Patient.GetRowById1(0)
                rwNew1("ID") = nId
                rwNew1("FIRSTNAME") = "???"
                rwNew1("LASTNAME") = "???"
                rwNew1("PAN") = "0"
                cmd = DS.GetInsertCommand("PATIENT1", rwNew1, nId, DM.GetConnection)
                cmd.ExecuteNonQuery()
                cmd = Nothing
            End If
            CType(lo, FrReindex).ProgBarRefresh(i + 1, arP2.Count)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Links electronic-billing INSUR rows that have IDMEDICARE=0 to a Medicare record. With an
    ''' empty MEDICARE table, a DEFMED record "CH1" is made from the carrier fields of SYSINFO;
    ''' otherwise the DEFMED row is used.
    ''' </summary>
    Public Function CheckDataMedicareInsur() As Boolean
        Dim nId As Integer = 0
        If DM.Medicare.GetRowsCount = 0 Then
            Dim IdMedicare As Integer = PK.GetNewId
            nId = IdMedicare
            Dim dv1 As DataView = DM.SysInfo.GetDataView(True)
            ' A missing SYSINFO row ends the check with True before anything is inserted or
            ' linked.
            If dv1.Count = 0 Then Return True
            Dim rw1 As DataRow = dv1.Table.Rows(0)
            Dim szInsCode As String = "CH1"
            Dim rwMed As DataRow = DM.Medicare.GetNewRow
            rwMed("ID") = IdMedicare : rwMed("CODE") = szInsCode : rwMed("DEFMED") = True : rwMed("TYPE") = rw1("TYPE")
            rwMed("RECEIVER") = rw1("RECEIVER") : rwMed("RECEIVERID") = rw1("RECEIVERID") : rwMed("SUBMITTER") = rw1("SUBMITTER")
            DS.GetInsertCommand("MEDICARE", rwMed, IdMedicare, DM.GetConnection).ExecuteNonQuery()
            DM.Execute("update INSUR set IDMEDICARE=" + IdMedicare.ToString + " where IDMEDICARE=0 and BILLTYPE='Electronic'")
            rw1 = Nothing
        Else
            ' With several DEFMED rows the first returned is used. With none, nId stays 0 and
            ' INSUR is left unchanged.
            Dim dv1 As DataView = DM.GetData("select ID from MEDICARE where DEFMED")
            If dv1.Count > 0 Then nId = CInt(dv1(0).Item("ID"))
            dv1.Table.Clear()
            dv1.Dispose()
            dv1 = Nothing
        End If
        If nId > 0 Then
            DM.Execute("update INSUR set IDMEDICARE=" + nId.ToString + " where IDMEDICARE=0 and BILLTYPE='Electronic'")
        End If
        Return True
    End Function

    Private Function CheckTable_BILLTYPES(ByVal lo As Object) As Boolean
        ' Runs only when the code-format flag is new and the name-format flag is not. Each row
        ' whose trimmed NAME is exactly three characters moves that name into CODE and blanks
        ' NAME; any other row is deleted. For example, "HCF" becomes CODE 'HCF', while "MC" is
        ' removed.
        If (IsBillTypeCodeNew = True) And (IsBillTypeNameNew = False) Then
            Try
                Dim dv As DataView = DM.GetData("select * from billtypes")
                For i As Integer = 0 To dv.Count - 1
                    Dim tmp As Integer = CStr(dv(i).Item("NAME")).Trim.Length
                    If tmp <> 3 Then
                        DM.Execute("DELETE FROM BILLTYPES WHERE ID=" + CStr(dv(i).Item("ID")).Trim)
                    Else
                        ' CODE is passed as a parameter while the ID is concatenated. A failed
                        ' update of a single row is ignored, but any other exception makes the
                        ' check return False.
                        Dim cmdCode As New OleDb.OleDbCommand("UPDATE BILLTYPES SET CODE=? ,NAME='' WHERE ID=" + CStr(dv(i).Item("ID")).Trim, DM.GetConnection)
                        cmdCode.Parameters.AddWithValue("CODE", CStr(dv(i).Item("NAME")))
                        Try
                            cmdCode.ExecuteNonQuery()
                        Catch exCode As OleDb.OleDbException
                        End Try
                        cmdCode = Nothing
                    End If
                    ' The bar maximum is Count-1 here, so the last row reaches exactly full.
                    CType(lo, FrReindex).ProgBarRefresh(i, dv.Count - 1)
                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
        ElseIf (IsBillTypeCodeNew = True) And (IsBillTypeNameNew = True) Then
            Return True
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Full mode first copies services from TRANSACT and recomputes balances, and stops with False
    ''' if either step fails. The remaining steps always run.
    ''' </summary>
    Private Function CheckTable_CLAIMS(ByVal lo As Object) As Boolean
        If IsFullCheckData Then
            If Not _CopyServFromTransactToClaims() Then Return False
            If Not DM.UpdateClaimsBalances() Then Return False
        End If
        If IsPatResp Then DM.UpdateAllClaimsPatResponsibility(lo)
        ' Gives each PATIENT2 patient that has no INSURDETAILS a default active 'Primary' row. The
        ' VALUES list is positional, so it must match the column count and order of INSURDETAILS.
        Dim dvX As DataView = DM.GetData("SELECT ID FROM PATIENT2 WHERE ID NOT IN(SELECT idpatient FROM insurdetails)")
        If (Not dvX Is Nothing) AndAlso (dvX.Count > 0) Then
            For Each drv As DataRowView In dvX
                DM.Execute("INSERT INTO INSURDETAILS VALUES(" + PK.GetNewId.ToString + "," + CStr(drv.Item("ID")) + ",'Primary',.T.,0,'','',''," + DtoC(EMPTYDATE2) + "," + DtoC(EMPTYDATE2) + ",.F.,0,0,.F.,'','','','',0,'','',0,.F.," + DtoC(EMPTYDATE2) + ",'')")
            Next
        End If
        Dim i As Integer
        Dim nClaimId As Integer = 0
        Dim dv As DataView
        ' A one-time pass fills each claim's rendering provider and insurer from the patient and
        ' the active primary insurance, then clears its flag.
        If ISCLAIMSRENDPROV = True Then
            dv = DM.GetData("SELECT CLAIMS.ID, PATIENT2.IDPHYSPROV, INSURDETAILS.IDINSUR FROM CLAIMS LEFT JOIN PATIENT2 ON CLAIMS.IDPATIENT=PATIENT2.ID LEFT JOIN INSURDETAILS ON CLAIMS.IDPATIENT=INSURDETAILS.IDPATIENT AND INSURDETAILS.INSTYPE='Primary' AND INSURDETAILS.ISACTIVE")
            For i = 0 To dv.Count - 1
                UpdateClaimRecord(dv.Table.Rows(i))
                CType(lo, FrReindex).ProgBarRefresh(i, dv.Count - 1)
            Next
            ISCLAIMSRENDPROV = False
        End If

        ' A one-time pass copies the patient's referring physician into each claim; a missing
        ' patient gives 0.
        If ClaimChange140 = True Then
            Dim dv2 As DataView = DM.GetData("SELECT CLAIMS.ID, PATIENT2.IDPHYSREF FROM CLAIMS LEFT JOIN PATIENT2 ON CLAIMS.IDPATIENT=PATIENT2.ID")
            Dim rwClm As DataRow
            Dim nId1, nIdRefProv As Integer
            Dim w As Integer
            For w = 0 To dv2.Count - 1
                rwClm = dv2.Table.Rows(w)
                nId1 = rwClm("ID")
                If TypeOf (rwClm("IDPHYSREF")) Is DBNull Then
                    nIdRefProv = 0
                Else
                    nIdRefProv = rwClm("IDPHYSREF")
                End If
                DM.Execute("update CLAIMS set IDREFPROV=" + nIdRefProv.ToString + " WHERE Claims.ID=" + nId1.ToString)
                rwClm = Nothing
                CType(lo, FrReindex).ProgBarRefresh(w, dv2.Count - 1)
            Next
            ClaimChange140 = False
        End If

        ' Claims still holding IDRENDPROV 0 are rebuilt one by one. A claim whose patient has no
        ' provider is written back with 0, so it comes up again on every run.
        Dim dv3 As DataView = DM.GetData("select id from claims where idrendprov = 0")
        If dv3 IsNot Nothing AndAlso dv3.Count <> 0 Then
            For i = 0 To dv3.Count - 1
                Dim drv1 As DataRow = DM.GetDataRow("SELECT CLAIMS.ID, PATIENT2.IDPHYSPROV, INSURDETAILS.IDINSUR FROM CLAIMS LEFT JOIN PATIENT2 ON CLAIMS.IDPATIENT=PATIENT2.ID LEFT JOIN INSURDETAILS ON CLAIMS.IDPATIENT=INSURDETAILS.IDPATIENT AND INSURDETAILS.INSTYPE='Primary' AND INSURDETAILS.ISACTIVE WHERE CLAIMS.ID=" + CStr(dv3(i).Item("ID")).Trim)
                UpdateClaimRecord(drv1)
                CType(lo, FrReindex).ProgBarRefresh(i, dv3.Count - 1)
            Next
        End If

        ' This query only reports: claims whose facility or prior authorization id is negative are
        ' listed with the patient's name, PAN and date of service.
        dv = DM.GetData("select CLAIMS.DOS,CLAIMS.IDFACILITY,CLAIMS.IDPRIORAUT,PATIENT1.PAN,PATIENT1.FIRSTNAME,PATIENT1.LASTNAME from CLAIMS,PATIENT1 where (IDFACILITY<0 or IDPRIORAUT<0) and CLAIMS.IDPATIENT=PATIENT1.ID")
        For i = 0 To dv.Count - 1
            Dim drv As DataRowView = dv(i)
            Dim szName As String = CStr(drv.Item("LASTNAME")).Trim + ", " + CStr(drv.Item("FIRSTNAME")).Trim + " PAN:" + CStr(drv.Item("PAN")).Trim
            Dim szDos As String = CDate(drv.Item("DOS")).ToShortDateString
            If CInt(drv.Item("IDFACILITY")) < 0 Then
                ShowError("Check Claim: " + szDos + " , Facility for patient: " + szName)
            End If
            If CInt(drv.Item("IDPRIORAUT")) < 0 Then
                ShowError("Check Claim: " + szDos + " , Prior Authorization for patient: " + szName)
            End If
            CType(lo, FrReindex).ProgBarRefresh(i, dv.Count - 1)
        Next
        dv.Table.Clear()
        dv.Dispose()
        dv = Nothing
        ' Claims with no TRANSACT rows are reported as having no procedures; nothing is changed.
        dv = DM.GetData("select CLAIMS.DOS,CLAIMS.IDFACILITY,CLAIMS.IDPRIORAUT,PATIENT1.PAN,PATIENT1.FIRSTNAME,PATIENT1.LASTNAME from CLAIMS,PATIENT1 where CLAIMS.ID not in (select IDCLAIMS from TRANSACT group by IDCLAIMS) and CLAIMS.IDPATIENT=PATIENT1.ID")
        For i = 0 To dv.Count - 1
            Dim drv As DataRowView = dv(i)
            Dim szName As String = CStr(drv.Item("LASTNAME")).Trim + ", " + CStr(drv.Item("FIRSTNAME")).Trim + " PAN:" + CStr(drv.Item("PAN")).Trim
            Dim szDos As String = CDate(drv.Item("DOS")).ToShortDateString
            ShowError("Check Claim procedures: " + szDos + " , Patient: " + szName)
            CType(lo, FrReindex).ProgBarRefresh(i, dv.Count - 1)
        Next
        dv.Table.Clear()
        dv.Dispose()
        dv = Nothing
        Return True
    End Function

    ''' <summary>
    ''' The row must carry ID, IDPHYSPROV and IDINSUR columns. A null provider means the join found
    ''' no patient, so 0 is written and an error is shown. A null insurer silently becomes 0. The
    ''' claim is also marked with ISRENASPRO true.
    ''' </summary>
    Private Sub UpdateClaimRecord(ByVal rwClm As DataRow)
        Dim nId As Integer
        Dim nIdRendProv As Integer
        Dim nIdInsur As Integer
        nId = rwClm("ID")
        If TypeOf (rwClm("IDPHYSPROV")) Is DBNull Then
            nIdRendProv = 0
            ShowError("Check Claim: " + nId.ToString + " , This claim does not belong to patient")
        Else
            nIdRendProv = rwClm("IDPHYSPROV")
        End If
        If TypeOf (rwClm("IDINSUR")) Is DBNull Then
            nIdInsur = 0
        Else
            nIdInsur = rwClm("IDINSUR")
        End If
        DM.Execute("update CLAIMS set ISRENASPRO= .T. ,IDRENDPROV=" + nIdRendProv.ToString + ",IDINSUR=" + nIdInsur.ToString + " WHERE Claims.ID=" + nId.ToString)
        rwClm = Nothing
    End Sub

	''' <summary>
	''' Rewrites legacy names like '1. Emergency' into CODE '1' and NAME 'Emergency'. Rows already
	''' converted no longer match, so running it again changes nothing.
	''' </summary>
	Private Function UpdateAdmissionTypes(ByVal lo As Object) As Boolean
		DM.Execute("Update ADMTYPES SET CODE = '1', NAME = 'Emergency' WHERE NAME = '1. Emergency'")
		DM.Execute("Update ADMTYPES SET CODE = '2', NAME = 'Urgent' WHERE NAME = '2. Urgent'")
		DM.Execute("Update ADMTYPES SET CODE = '3', NAME = 'Elective' WHERE NAME = '3. Elective'")
		DM.Execute("Update ADMTYPES SET CODE = '4', NAME = 'Newborn' WHERE NAME = '4. Newborn'")
		Return True
	End Function

    ''' <summary>
    ''' Diagnoses with negative ids are reported and given a fresh id from PK.GetNewId. The result
    ''' comes from the UpdateDiagnosis2009 step that runs afterwards.
    ''' </summary>
    Private Function CheckTable_DIAGNOS(ByVal lo As Object) As Boolean
        Dim dv As DataView = DM.GetData("select ID,CODE,NAME from DIAGNOS where ID<0")
        For i As Integer = 0 To dv.Count - 1
            Dim drv As DataRowView = dv(i)
            Dim szIcd As String = CStr(drv.Item("CODE")).Trim + ", " + CStr(drv.Item("NAME")).Trim
            If CInt(drv.Item("ID")) < 0 Then
                ShowError("Check Diagnosis Data: " + szIcd)
                Dim newId As Integer = PK.GetNewId
                DM.Execute("update DIAGNOS set ID=" + newId.ToString + " where ID=" + CInt(drv.Item("ID")).ToString)
            End If
            CType(lo, FrReindex).ProgBarRefresh(i + 1, dv.Count)
        Next
        dv.Table.Clear()
        dv.Dispose()
        dv = Nothing

        Return bsDiagnosisFiller.UpdateDiagnosis2009(lo)

    End Function

    ''' <summary>
    ''' Only insurances with a negative modifier or Medicare id are examined. Each is reported for
    ''' its bad modifier, and for a bad Medicare id only when its billing type is Electronic,
    ''' ignoring case and spaces.
    ''' </summary>
    Private Function CheckTable_INSUR(ByVal lo As Object) As Boolean
        Dim dv As DataView = DM.GetData("select CODE,NAME,IDMODIF,IDMEDICARE,BILLTYPE,ABCD11BLNK,IS11BLANK from INSUR where (IDMODIF<0 or IDMEDICARE<0)")
        For i As Integer = 0 To dv.Count - 1
            Dim drv As DataRowView = dv(i)
            Dim szIns As String = CStr(drv.Item("CODE")).Trim + ", " + CStr(drv.Item("NAME")).Trim
            If CInt(drv.Item("IDMODIF")) < 0 Then
                ShowError("Check Modifeirs for insurance " + szIns)
            End If
            If Box11Branches = True And IsBox11New = False Then
                drv.Item("ABCD11BLNK") = CBool(drv.Item("IS11BLANK"))
            End If
            If CStr(drv.Item("BILLTYPE")).Trim.ToUpper = "ELECTRONIC" Then
                If CInt(drv.Item("IDMEDICARE")) < 0 Then
                    ShowError("Check Medicare for insurance " + szIns)
                End If
            End If
            CType(lo, FrReindex).ProgBarRefresh(i + 1, dv.Count)
        Next
        ' The Box 11 copy is written table-wide with one update, not per row. Both flags are then
        ' cleared so the copy does not repeat on the next run.
        If Box11Branches = True And IsBox11New = False Then
            DM.Execute("update INSUR set ABCD11BLNK=IS11BLANK")
        End If
        IsBox11New = False
        Box11Branches = False
        dv.Table.Clear()
        dv.Dispose()
        dv = Nothing
        Return True
    End Function
End Class
