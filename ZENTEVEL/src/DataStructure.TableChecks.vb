' Runs data-consistency passes over the database tables during a reindex, and holds helpers for
' disposal, the table-structure dataset, primary-key recalculation and backup-file cleanup. Each
' CheckTable_ routine reads rows through DM.GetData, repairs or deletes bad rows through
' DM.Execute, reports each problem with ShowError, and advances the progress bar of the FrReindex
' form passed in as lo. CheckTable_PATIENT2 reads the flags IsFullCheckData,
' IsNeedMoveDataPatients and IsNeedFillEmptyReferring, and calls _CopyPatient2ToPat1, which does
' its work only while IsNeedMoveDataPatients is True and then clears it. CalcLatestPKEY uses
' GetTableMaxId to push the stored next key above the largest ID in the listed tables.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class DataStructure
    Implements IDisposable





    ''' <summary>
    ''' Leaves each patient at most one active Primary and one active Secondary insurance, then
    ''' retypes Secondary rows that have no usable Primary. Packing first and removing rows with
    ''' idpatient=0 keeps those rows out of the grouped counts below. The lo argument must be an
    ''' FrReindex, or each progress cast throws InvalidCastException.
    ''' </summary>
    Private Function CheckTable_INSURDETAILS(ByVal lo As Object) As Boolean
        _PackOneTable("INSURDETAILS", DbfDataPath & "INSURDETAILS.DBF")
        DM.Execute("delete from insurdetails where idpatient=0")
        ' GROUP BY 2 groups on the second select column, idpatient, so PRINUM is the number of
        ' active Primary rows for that patient.
        Dim dv As DataView = DM.GetData("SELECT COUNT(idpatient) AS PRINUM, idpatient FROM insurdetails WHERE INSTYPE='Primary' AND isactive GROUP BY 2")
        Dim nIndex As Integer
        Dim nPatId As Integer
        Dim drv As DataRowView
        Dim j As Integer
        For nIndex = 0 To dv.Count - 1
            drv = dv(nIndex)
            If CInt(drv("PRINUM")) > 1 Then
                nPatId = CInt(drv("IDPATIENT"))
                ' Rows come in ascending id order and the inner loop stops at Count-2, so every
                ' row except the one with the highest id is deactivated. With active Primary ids
                ' 10, 12 and 15, rows 10 and 12 become inactive and 15 stays.
                Dim dv1 As DataView = DM.GetData("select insurdetails.id, insurdetails.idpatient, insurdetails.idinsur from insurdetails where insurdetails.INSTYPE='Primary' AND insurdetails.isactive and insurdetails.idpatient=" + nPatId.ToString() + " order by insurdetails.id")
                For j = 0 To dv1.Count - 2
                    Dim drv1 As DataRowView = dv1(j)
                    ' .F. is the DBF engine's logical false literal, matching the bare "isactive"
                    ' test used in the queries.
                    DM.Execute("update insurdetails set isactive = .F. where ID=" & CStr(drv1("ID")))
                    ShowError("Patient: " + DM.Patient.GetFullName(CInt(drv1("IDPATIENT"))) + " ." + DM.Insur.GetCodeNameById(CInt(drv1("IDINSUR"))) + " insurance set to inactive")
                    drv1 = Nothing
                Next
                dv1.Table.Clear()
                dv1.Dispose()
                dv1 = Nothing
            End If
            ' Progress advances once for each grouped patient, whether or not it had duplicates.
            CType(lo, FrReindex).ProgBarRefresh(nIndex + 1, dv.Count)
        Next
        dv.Table.Clear()
        dv.Dispose()
        dv = DM.GetData("SELECT COUNT(idpatient) AS PRINUM, idpatient FROM insurdetails WHERE INSTYPE='Secondary' AND isactive GROUP BY 2")
        For nIndex = 0 To dv.Count - 1
            drv = dv(nIndex)
            If CInt(drv("PRINUM")) > 1 Then
                nPatId = CInt(drv("IDPATIENT"))
                ' Duplicate Secondary rows are deleted, not deactivated; as above, the highest id
                ' survives.
                Dim dv1 As DataView = DM.GetData("select id from insurdetails where INSTYPE='Secondary' AND isactive and idpatient=" + nPatId.ToString() + " order by id")
                For j = 0 To dv1.Count - 2
                    Dim drv1 As DataRowView = dv1(j)
                    DM.Execute("delete from insurdetails where ID=" & CStr(drv1("ID")))
                    ShowError("Secondary error")
                    drv1 = Nothing
                Next
                dv1.Table.Clear()
                dv1.Dispose()
                dv1 = Nothing
            End If
            CType(lo, FrReindex).ProgBarRefresh(nIndex + 1, dv.Count)
        Next
        ' Packs again after the deletions of the Secondary pass.
        _PackOneTable("INSURDETAILS", DbfDataPath & "INSURDETAILS.DBF")
        dv.Table.Clear()
        dv.Dispose()
        ' Each left join brings in the patient's active Primary and active Secondary, with NULL
        ' columns where one is missing. The passes above leave at most one of each, so there is
        ' about one row per patient.
        dv = DM.GetData("SELECT PINS.ID AS PID,PINS.IDINSUR AS PIIDINSUR, PINS.IDPATIENT, SINS.IDINSUR AS SIIDINSUR ,SINS.ID AS SID FROM PATIENT1 left join INSURDETAILS PINS on PATIENT1.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE left join INSURDETAILS SINS on PATIENT1.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE ")
        For nIndex = 0 To dv.Count - 1
            drv = dv(nIndex)
            ' Only patients with an active Secondary are checked. With no Primary, a Secondary
            ' with IDINSUR 7 becomes 'Independent'. With a Primary whose IDINSUR is 0, the same
            ' retyping happens. A Secondary with IDINSUR 0 is left alone in both cases.
            If Not TypeOf drv("SIIDINSUR") Is System.DBNull Then
                If TypeOf drv("PIIDINSUR") Is System.DBNull Then
                    If CInt(drv("SIIDINSUR")) > 0 Then
                        DM.Execute("UPDATE INSURDETAILS SET INSTYPE='Independent' WHERE ID=" & CStr(drv("SID")))
                        ShowError("Patient: " + DM.Patient.GetFullName(CInt(drv("IDPATIENT"))) + " ." + DM.Insur.GetCodeNameById(CInt(drv("SIIDINSUR"))) + " insurance set from secondary to independent")
                    End If
                ElseIf CInt(drv("SIIDINSUR")) > 0 And CInt(drv("PIIDINSUR")) = 0 Then
                    DM.Execute("UPDATE INSURDETAILS SET INSTYPE='Independent' WHERE ID=" & CStr(drv("SID")))
                    ShowError("Patient: " + DM.Patient.GetFullName(CInt(drv("IDPATIENT"))) + " ." + DM.Insur.GetCodeNameById(CInt(drv("SIIDINSUR"))) + " insurance set from secondary to independent")
                End If
            End If
            CType(lo, FrReindex).ProgBarRefresh(nIndex + 1, dv.Count)
        Next

        ' Always returns True; problems are only reported through ShowError.
        Return True
    End Function

    '24.05.2005
    Private Function CheckTable_PATIENT2(ByVal lo As Object) As Boolean
        ' A full check forces IsNeedMoveDataPatients on so that _CopyPatient2ToPat1 below
        ' refreshes PATIENT1. A failed balance update aborts the whole check before any PATIENT2
        ' changes.
        If IsFullCheckData Then
            IsNeedMoveDataPatients = True
            If Not DM.UpdatePatientsBalances(lo) Then
                Return False
            End If
        End If

        If Not _CopyPatient2ToPat1(lo) Then
            Return False
        End If

        ' The flag is cleared for every patient before being set again, so a patient whose PATEXT
        ' rows are gone ends up False.
        DM.Execute("update PATIENT2 set ISNOTE=.F.")
        DM.Execute("update PATIENT2 set ISNOTE=.T. where ID in (select ID from PATEXT group by ID)")

        'Check data
        Dim dv As DataView
        ' Selects patients with a suspect lookup ID. Provider and referring are picked at zero or
        ' below, but the loop reports a provider only when it is negative. A zero referring is
        ' handled only by the fill branch.
        dv = DM.GetData("select PATIENT2.ID,PAN,IDPHYSPROV,IDPHYSREF,IDEMPLSTAT,IDMARITAL,PATIENT1.FIRSTNAME,PATIENT1.LASTNAME from PATIENT2,PATIENT1 where (IDPHYSPROV<=0 or IDPHYSREF<=0 or IDEMPLSTAT<0 or IDMARITAL<0) and PATIENT2.ID=PATIENT1.ID")
        Dim I As Integer
        Dim drv As DataRowView
        Dim sPatName As String
        Dim drTMP As DataRow, nIdPhysRef As Integer = 0

        ' The default referring physician is the first PHYS row with PROVREF set, in CODE order.
        ' If there is none, nIdPhysRef stays 0, which turns the fill below into a no-op.
        If IsNeedFillEmptyReferring Then
            drTMP = DM.GetFirstRow("PHYS where PROVREF order by CODE")
            If drTMP IsNot Nothing Then
                nIdPhysRef = CInt(drTMP("ID"))
            Else
                nIdPhysRef = 0
            End If
        End If

        For I = 0 To dv.Count - 1
            drv = dv.Item(I)
            sPatName = (CStr(drv("LASTNAME")).Trim & ", " & CStr(drv("FIRSTNAME")).Trim & " PAN:" & CStr(drv("PAN")).Trim)
            If CInt(drv("IDEMPLSTAT")) < 0 Then
                ShowError("Check Employment Status for patient " & sPatName)
            End If
            If CInt(drv("IDPHYSPROV")) < 0 Then
                ShowError("Check Provider for patient: " & sPatName)
            End If
            ' In fill mode, any referring of zero or below is overwritten with the default and
            ' logged as fixed. Otherwise only negative values are reported and nothing is changed.
            If IsNeedFillEmptyReferring Then
                If CInt(drv("IDPHYSREF")) <= 0 Then
                    If nIdPhysRef > 0 Then
                        DM.Execute("update PATIENT2 set IDPHYSREF=" & nIdPhysRef.ToString & " where ID=" & CInt(drv("ID")).ToString())
                        ShowError("Fixed Invalid Referring for patient: " & DM.Patient.GetFullName(drv), "Reindex, Checking Data")
                    End If
                End If
            Else
                If CInt(drv("IDPHYSREF")) < 0 Then
                    ShowError("Check Referring for patient: " & sPatName)
                End If
            End If
            If CInt(drv("IDMARITAL")) < 0 Then
                ShowError("Check Marital Status for patient: " & sPatName)
            End If
            CType(lo, FrReindex).ProgBarRefresh(I + 1, dv.Count)
        Next
        dv.Table.Clear()
        dv.Dispose()
        dv = Nothing
        Return True
    End Function


#Region "NPI Table update"

    ''' <summary>
    ''' Makes sure PROVNPI holds a row with code G5.
    ''' </summary>
    Private Function CheckTable_PROVNPI() As Boolean
        Dim dvPROVNPI As DataView = DM.GetData("select * from PROVNPI")

        _CheckAddRow(dvPROVNPI, "G5", "Commercial-G5")


        dvPROVNPI.Table.Clear()
        dvPROVNPI.Dispose()
        dvPROVNPI = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Scans the rows already loaded in dv for a trimmed CODE equal to sCode, compared
    ''' case-sensitively, and inserts a row with a fresh key from PK.GetNewId only if there is no
    ''' match. dv is not reloaded after the insert, so each call sees only the rows present when the
    ''' view was read.
    ''' </summary>
    Private Sub _CheckAddRow(ByVal dv As DataView, ByVal sCode As String, ByVal sName As String)
        Dim nIndex As Integer
        Dim bIsExists As Boolean = False
        For nIndex = 0 To dv.Count - 1
            If CStr(dv.Item(nIndex).Item("CODE")).Trim = sCode Then
                bIsExists = True
                Exit For
            End If
        Next

        If Not bIsExists Then
            Dim idProvNpi As Integer = PK.GetNewId
            DM.Execute("insert into PROVNPI (ID,CODE,NAME) values (" & idProvNpi.ToString & ",'" & sCode & "','" & sName & "')")
        End If


    End Sub

#End Region

    ''' <summary>
    ''' Reports PAYNADJ rows with a missing claim or patient, then deletes all of them. A message is
    ''' shown only when the patient ID is valid and the claim ID is not; rows with a bad patient ID
    ''' are deleted without a message.
    ''' </summary>
    Private Function CheckTable_PAYNADJ(ByVal lo As Object) As Boolean
        Dim dv As DataView, I As Integer
        Dim nIdPayNAdj As Integer, nIdClaim As Integer
        Dim sPatName As String, sPatPan As String

        '12.02.2008
        Dim nIdPatient As Integer
        '12.02.2008

        dv = DM.GetData("select ID,IDCLAIMS,IDPATIENT from PAYNADJ where IDCLAIMS<1 or IDPATIENT<1")
        ' With nothing to report, it returns before the delete, which would match no rows anyway.
        If dv.Count = 0 Then
            Return True
        End If
        For I = 0 To dv.Count - 1
            nIdPayNAdj = CInt(dv.Item(I).Item("ID"))
            nIdClaim = CInt(dv.Item(I).Item("IDCLAIMS"))
            '12.02.2008
            nIdPatient = CInt(dv.Item(I).Item("IDPATIENT"))
            If nIdPatient > 0 Then
                sPatName = DM.Patient.GetFullName(nIdPatient).Trim
                sPatPan = DM.Patient.GetFieldStringById(nIdPatient, "PAN").Trim
                If nIdClaim < 1 Then
                    ShowError("Invalid data in table: PAYNADJ, IDCLAIM: " & nIdClaim.ToString & vbCr & "Check claims, patient: " & sPatPan & " " & sPatName)
                End If
            End If
            '12.02.2008
            CType(lo, FrReindex).ProgBarRefresh(I + 1, dv.Count)
        Next
        ' Uses the same condition as the select above, so every row that was reported is removed.
        DM.Execute("delete from PAYNADJ where IDCLAIMS<1 or IDPATIENT<1")
        Return True
    End Function


#Region " Check table TRANSACT "
    ''' <summary>
    ''' First pass reports transactions whose IDSERVPL does not exist in SERVPL. Second pass deletes
    ''' transactions with IDCLAIMS=0, after reporting the patient.
    ''' </summary>
    Private Function CheckTable_TRANSACT(ByVal lo As Object) As Boolean

        Dim dv As DataView, I As Integer

        dv = DM.GetData("select ID,IDSERVPL,IDCLAIMS,IDPATIENT from TRANSACT")

        Dim drSERVPL As DataView
        Dim nIdTrSERVPL As Integer

        ' All SERVPL IDs are loaded once and searched linearly for each transaction, so the cost
        ' grows with transactions times places.
        drSERVPL = DM.GetData("select ID from SERVPL")

        Dim bIsInvalid As Boolean, bIsEmpty As Boolean, bIsFound As Boolean
        Dim nSrvIndex As Integer, nIdClaim As Integer, nIdPatient As Integer
        Dim sDos As String, sPatFullName As String, sPatPan As String
        For I = 0 To dv.Count - 1
            bIsInvalid = False
            bIsEmpty = False
            nIdTrSERVPL = CInt(dv.Item(I).Item("IDSERVPL"))
            ' IDSERVPL below 1 marks the row invalid, but the report is only in the Else branch,
            ' so empty service places produce no message.
            If nIdTrSERVPL < 1 Then
                bIsInvalid = True
                bIsEmpty = True
            Else
                bIsFound = False
                For nSrvIndex = 0 To drSERVPL.Count - 1
                    If CInt(drSERVPL.Item(nSrvIndex).Item("ID")) = nIdTrSERVPL Then
                        bIsFound = True
                        Exit For
                    End If
                Next
                If Not bIsFound Then
                    bIsInvalid = True
                End If
                ' Only here, for an ID that is not found, are the patient name, PAN and claim date
                ' of service looked up for the message.
                If bIsInvalid Then
                    nIdClaim = CInt(dv.Item(I).Item("IDCLAIMS"))
                    nIdPatient = CInt(dv.Item(I).Item("IDPATIENT"))
                    sPatFullName = DM.Patient.GetFullName(nIdPatient).Trim
                    sPatPan = DM.Patient.GetFieldStringById(nIdPatient, "PAN").Trim
                    sDos = DM.Claims.GetFieldDateById(nIdClaim, "DOS").ToShortDateString
                    ShowError("Invalid data in table: TRANSACT , IDSERVPL: " & nIdTrSERVPL.ToString & " Check claims, patient: " & sPatPan & " " & sPatFullName & " , DoS: " & sDos)
                End If
            End If
            CType(lo, FrReindex).ProgBarRefresh(I + 1, dv.Count)
        Next


        ' The inner join to PATIENT1 means a transaction with IDCLAIMS=0 whose patient row is
        ' missing is neither reported nor deleted.
        dv = DM.GetData("select TRANSACT.ID,IDCLAIMS,IDPATIENT,PATIENT1.PAN,PATIENT1.FIRSTNAME,PATIENT1.LASTNAME from TRANSACT,PATIENT1 where IDCLAIMS=0 and TRANSACT.IDPATIENT=PATIENT1.ID")
        Dim sPatName As String
        If dv.Count > 0 Then
            For I = 0 To dv.Count - 1
                sPatName = (CStr(dv.Item(I).Item("LASTNAME")).Trim & ", " & CStr(dv.Item(I).Item("FIRSTNAME")).Trim & " PAN:" & CStr(dv.Item(I).Item("PAN")).Trim)
                Dim nID As Integer = CInt(dv.Item(I).Item("ID"))
                ShowError("Removed invalid record in table: TRANSACT, empty IdClaims. Check all claims for Patient: " & sPatName)
                DM.Execute("delete from TRANSACT where ID=" & nID.ToString)
                ' The progress bar restarts on the scale of this second pass.
                CType(lo, FrReindex).ProgBarRefresh(I + 1, dv.Count)
            Next
        End If
        Return True
    End Function

#End Region

    ''' <summary>
    ''' If the first USERS row has a trimmed USERINFO exactly 216 characters long,
    ''' DM.Users.UpdateUserRightsField is called. Only that row is checked. An empty table skips the
    ''' call.
    ''' </summary>
    Private Function CheckTable_USERS(ByVal lo As Object) As Boolean
        Dim dv As DataView

        dv = DM.GetData("select * from USERS")

        If dv.Table.Rows.Count > 0 Then
            If dv(0)("USERINFO").ToString.Trim.Length = 216 Then
                DM.Users.UpdateUserRightsField()
            End If
        End If

        ' Fills the bar from 0 to 100 so this step shows progress like the others.
        For nRepIdx As Integer = 0 To 100
            CType(lo, FrReindex).ProgBarRefresh(nRepIdx, 100)
        Next
        Return True

    End Function


#Region " Dispose "

    ''' <summary>
    ''' Releases the datasets and views this class holds and clears its status strings when called
    ''' with disposing True. _oCurTable, TablesStructure and its first table, and oTables are used
    ''' without null checks, so they must be set before this runs. The other three are checked for
    ''' Nothing first.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then

            _oCurTable.Dispose()
            _oCurTable = Nothing
            TablesStructure.Tables(0).Rows.Clear()
            TablesStructure.Dispose()
            TablesStructure = Nothing
            If Not dsTablesList Is Nothing Then
                dsTablesList.Clear()
                dsTablesList.Dispose()
                dsTablesList = Nothing
            End If
            If Not dvTablesList Is Nothing Then
                dvTablesList.Table.Clear()
                dvTablesList.Dispose()
                dvTablesList = Nothing
            End If
            If Not dsCurrentTable Is Nothing Then
                dsCurrentTable.Clear()
                dsCurrentTable.Dispose()
                dsCurrentTable = Nothing
            End If
            oTables.Clear()
            oTables = Nothing

            SC_NEW = Nothing
            SC_OLD = Nothing
            SC_OK = Nothing
            SC_BADLEN = Nothing
            SC_BADTYPE = Nothing
            ST_CHECKING = Nothing
            ST_NEWFILE = Nothing
            ST_OK = Nothing
            ST_OLDSTRU = Nothing
            ST_MODISTRU = Nothing
            ST_ERRCREATEFILE = Nothing
            ST_ERRMODIFILE = Nothing
            ST_ERRPACKTABLE = Nothing
            ST_ERRCHECKDATA = Nothing
            ST_ERRCHECKFIELDSDATA = Nothing
            ST_CHECKDATA = Nothing

            _CurTable = Nothing
        End If
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in
        ' Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Tells the garbage collector that no finalizer needs to run for this instance, because
        ' cleanup is already done.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Replaces TablesStructure with a new DataSet holding one empty TABLESSTRUCTURE table.
    ''' FIELDLEN and FIELDDEC are Decimal columns and all other columns are String. Always returns
    ''' True.
    ''' </summary>
    Private Function _CreateEmptyDatasetTablesStructure() As Boolean
        'This function creates an empty TABLESSTRUCTURE table
        TablesStructure = New DataSet
        TablesStructure.Tables.Add()
        TablesStructure.Tables(0).TableName = "TABLESSTRUCTURE"
        TablesStructure.Tables(0).Columns.Add(New DataColumn("TABLENAME", System.Type.GetType("System.String")))
        TablesStructure.Tables(0).Columns.Add(New DataColumn("FIELDNAME", System.Type.GetType("System.String")))
        TablesStructure.Tables(0).Columns.Add(New DataColumn("FIELDTYPE", System.Type.GetType("System.String")))
        TablesStructure.Tables(0).Columns.Add(New DataColumn("FIELDLEN", System.Type.GetType("System.Decimal")))
        TablesStructure.Tables(0).Columns.Add(New DataColumn("FIELDDEC", System.Type.GetType("System.Decimal")))
        TablesStructure.Tables(0).Columns.Add(New DataColumn("TXTLEN", System.Type.GetType("System.String")))
        TablesStructure.Tables(0).Columns.Add(New DataColumn("CMBLEN", System.Type.GetType("System.String")))
        TablesStructure.Tables(0).Columns.Add(New DataColumn("GRIDLEN", System.Type.GetType("System.String")))
        TablesStructure.Tables(0).Columns.Add(New DataColumn("COMMENT", System.Type.GetType("System.String")))
        Return True
    End Function


    ''' <summary>
    ''' Returns an empty string when no PATIENT1 row has this ID. Otherwise the name is built by
    ''' DM.Patient.GetFullName from the LASTNAME and FIRSTNAME row.
    ''' </summary>
    Public Function GetPatientFullName(ByVal nIdPatient As Integer) As String
        Dim sPatientName As String = ""
        Dim dvList As DataView

        dvList = DM.GetData("select LASTNAME,FIRSTNAME from PATIENT1 where ID=" & nIdPatient.ToString)

        If dvList.Count > 0 Then
            sPatientName = DM.Patient.GetFullName(dvList(0))
        End If
        Return sPatientName
    End Function


    ''' <summary>
    ''' For each PATIENT2 row, writes the formatted date of birth and the provider code and name
    ''' into the underscore columns of the matching PATIENT1 row, and reports referring or provider
    ''' IDs that have no PHYS row. If PATIENT2.DBF is missing it returns True without clearing
    ''' IsNeedMoveDataPatients.
    ''' </summary>
    Private Function _CopyPatient2ToPat1(ByVal lo As Object) As Boolean
        Dim sIdPat As String, drv As DataView, I As Integer, drPat2 As DataRow

        Dim nIDPHYSPROV As Integer, nIDPHYSREF As Integer
        Dim drProv As DataRow, drRef As DataRow, sPhys As String, sCodeProv As String
        Dim sPatName As String

        If IsNeedMoveDataPatients Then
            If Not File.Exists(DbfDataPath & "PATIENT2.DBF") Then
                Return True
            End If
            drv = DM.GetData("select ID,DOB,IDPHYSPROV,IDPHYSREF,NOINSUR from PATIENT2")
            For I = 0 To drv.Table.Rows.Count - 1
                drPat2 = drv.Table.Rows.Item(I)
                sIdPat = CInt(drPat2("ID")).ToString.Trim
                sPatName = GetPatientFullName(CInt(drPat2("ID")))
                ' A DOB equal to the OLE Automation zero date is stored as an empty string. Any
                ' other date is written as MM/dd/yyyy, so 5 March 1970 becomes '03/05/1970'.
                If CDate(drPat2("DOB")) = #12/30/1899# Then
                    DM.Execute("update PATIENT1 set _DOB='' where ID=" & sIdPat)
                Else
                    DM.Execute("update PATIENT1 set _DOB='" & CDate(drPat2("DOB")).ToString("MM/dd/yyyy") & "' where ID=" & sIdPat)
                End If
                nIDPHYSPROV = CInt(drPat2("IDPHYSPROV"))
                ' When the provider lookup finds no row, including for ID 0, both _CODEPROV and
                ' _PROVIDER are blanked.
                drProv = DM.Phys.GetRowById2(nIDPHYSPROV)
                If drProv Is Nothing Then
                    DM.Execute("update PATIENT1 set _CODEPROV='', _PROVIDER='' where ID=" & sIdPat)
                Else
                    sPhys = DM.Patient.GetFullName(drProv)
                    sCodeProv = CStr(drProv("CODE"))
                    ' Code and name pass through _SqlText so that apostrophes in physician names
                    ' do not end the SQL string.
                    DM.Execute("update PATIENT1 set _CODEPROV=" & _SqlText(sCodeProv) & ",_PROVIDER=" & _SqlText(sPhys) & " where ID=" & sIdPat)
                End If

                nIDPHYSREF = CInt(drPat2("IDPHYSREF"))
                ' A referring ID of zero or below is not looked up or reported.
                If nIDPHYSREF > 0 Then
                    drRef = DM.Phys.GetRowById2(nIDPHYSREF)
                    If drRef Is Nothing Then
                        ShowError("Invalid data in table: PATIENT2" & vbCr & "Patient: " & sPatName & " have invalid Referring ID: " & nIDPHYSREF.ToString & vbCr & vbCr & _
                                    "Please check Patient data!", "Data Error 003")

                    End If
                End If


                ' Reads the provider again only to report a positive ID with no PHYS row; the
                ' PATIENT1 columns were already blanked above in that case.
                nIDPHYSPROV = CInt(drPat2("IDPHYSPROV"))
                If nIDPHYSPROV > 0 Then
                    drProv = DM.Phys.GetRowById2(nIDPHYSPROV)
                    If drProv Is Nothing Then
                        ShowError("Invalid data in table: PATIENT2" & vbCr & "Patient: " & sPatName & " have invalid Provider ID: " & nIDPHYSPROV.ToString & vbCr & vbCr & _
                                    "Please check Patient data!", "Data Error 005")
                    End If
                End If

                CType(lo, FrReindex).ProgBarRefresh(I + 1, drv.Table.Rows.Count)
            Next
            ' Clearing the flag makes later calls skip the copy until a full check sets it again.
            IsNeedMoveDataPatients = False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Wraps the value in single quotes and turns each embedded quote into a concatenation with
    ''' CHR(39), so O'Neil becomes 'O'+CHR(39)+'Neil'. Nothing is treated as an empty string, giving
    ''' ''.
    ''' </summary>
    Private Shared Function _SqlText(ByVal sValue As String) As String
        Return "'" & If(sValue, "").Replace("'", "'+CHR(39)+'") & "'"
    End Function


    ''' <summary>
    ''' Sets each claim's DOS to the earliest SERVFROM among its transactions. Claims with no
    ''' transactions keep their DOS. The first failed update returns False, and the later claims are
    ''' not updated.
    ''' </summary>
    Private Function _CopyServFromTransactToClaims() As Boolean
        Dim drv As DataView, dtDos As Date, I As Integer, nIdClaim As Integer
        drv = DM.GetData("select IDCLAIMS, min(SERVFROM) as DOS from TRANSACT group by IDCLAIMS order by IDCLAIMS")

        For I = 0 To drv.Count - 1
            nIdClaim = CInt(drv(I)("IDCLAIMS"))
            dtDos = CDate(drv(I)("DOS"))
            If Not DM.Execute("update CLAIMS set DOS=" & DtoC(dtDos) & " where ID=" & nIdClaim.ToString) Then
                Return False
            End If
        Next

        drv.Table.Clear()
        drv.Dispose()
        drv = Nothing

        Return True
    End Function

#Region "Proccode corrections"

    'Correct structure for CPT code (abmscrds.code, abmscrds.scut). Old structure ABCDE` , new is ABCDE
    Private Function _CheckScutInProcCode(ByVal lo As Object) As Boolean
        ' For every CODE longer than five trimmed characters, keeps the last five as CODE and
        ' appends the leading part to SCUT. CODE X99213 with SCUT A becomes CODE 99213 and SCUT
        ' AX. Codes of five characters or fewer are left alone and do not advance the progress
        ' bar.
        Dim dv As DataView = DM.GetData("select ID,CODE,SCUT from PROCCODE")
        Dim nIndex As Integer, nId As Integer, sCODE As String, sSCUT As String

        For nIndex = 0 To dv.Count - 1
            If CStr(dv(nIndex)("CODE")).Trim.Length > 5 Then
                nId = CInt(dv(nIndex)("ID"))
                sCODE = CStr(dv(nIndex)("CODE")).Trim
                sSCUT = CStr(dv(nIndex)("SCUT")).Trim

                sSCUT = sSCUT & sCODE.Substring(0, sCODE.Length - 5)

                sCODE = sCODE.Substring(sCODE.Length - 5, 5)

                DM.Execute("update PROCCODE set CODE=" & _SqlText(sCODE) & ", SCUT=" & _SqlText(sSCUT) & " where ID=" & nId.ToString)

                CType(lo, FrReindex).ProgBarRefresh(nIndex + 1, dv.Count)
            End If
        Next

        Return True
    End Function


#End Region


    ''' <summary>
    ''' Deletes every file matching *.BAK in the data folder through DeleteFile and always returns
    ''' True.
    ''' </summary>
    Public Function DeleteDataBakFiles() As Boolean
        Dim sFiles() As String, sFile As String
        sFiles = Directory.GetFiles(DbfDataPath, "*.BAK")
        For Each sFile In sFiles
            DeleteFile(sFile)
        Next

        Return True
    End Function

    ''' <summary>
    ''' Sets the stored next key to one more than the larger of the current P_KEY value and the
    ''' highest ID in each listed table. With a stored 500 and a highest ID of 742 in CLAIMS, 743 is
    ''' written. A table that is not in this list does not affect the result.
    ''' </summary>
    Public Sub CalcLatestPKEY()
        Dim drvPKEY As DataView = DM.GetData("select * from P_KEY")
        Dim nIdNext As Integer, bIsExists As Boolean
        ' Only the first P_KEY row is read, and the update below has no WHERE, so every row
        ' receives the new value.
        If drvPKEY.Count > 0 Then
            nIdNext = CInt(drvPKEY(0)("P_KEY"))
            bIsExists = True
        Else
            nIdNext = 0
            bIsExists = False
        End If

        nIdNext = Max(nIdNext, GetTableMaxId("ADMHR"))
        nIdNext = Max(nIdNext, GetTableMaxId("ADMTYPES"))
        nIdNext = Max(nIdNext, GetTableMaxId("AUDITTRAIL"))
        nIdNext = Max(nIdNext, GetTableMaxId("AUTOCOMPL"))
        nIdNext = Max(nIdNext, GetTableMaxId("BILLTYPES"))
        nIdNext = Max(nIdNext, GetTableMaxId("CHECKS"))
        nIdNext = Max(nIdNext, GetTableMaxId("CHECKSPM"))
        nIdNext = Max(nIdNext, GetTableMaxId("CLACON"))
        nIdNext = Max(nIdNext, GetTableMaxId("CLAIMS"))
        nIdNext = Max(nIdNext, GetTableMaxId("COPAY"))
        nIdNext = Max(nIdNext, GetTableMaxId("DIAGGROUP"))
        nIdNext = Max(nIdNext, GetTableMaxId("DIAGGRPITEMS"))
        nIdNext = Max(nIdNext, GetTableMaxId("DIAGNOS"))
        nIdNext = Max(nIdNext, GetTableMaxId("EMPLSTAT"))
        nIdNext = Max(nIdNext, GetTableMaxId("FACILITY"))
        nIdNext = Max(nIdNext, GetTableMaxId("FEE"))
        nIdNext = Max(nIdNext, GetTableMaxId("HOLIDAY"))
        nIdNext = Max(nIdNext, GetTableMaxId("INSUR"))
        nIdNext = Max(nIdNext, GetTableMaxId("INSURDETAILS"))
        nIdNext = Max(nIdNext, GetTableMaxId("LOGIN"))
        nIdNext = Max(nIdNext, GetTableMaxId("MODIFIER"))
        nIdNext = Max(nIdNext, GetTableMaxId("NOTES"))
        nIdNext = Max(nIdNext, GetTableMaxId("PARIDS"))
        nIdNext = Max(nIdNext, GetTableMaxId("PARTEXT"))
        nIdNext = Max(nIdNext, GetTableMaxId("PATDEF"))
        nIdNext = Max(nIdNext, GetTableMaxId("PATDOCS"))
        nIdNext = Max(nIdNext, GetTableMaxId("PATEXM"))
        nIdNext = Max(nIdNext, GetTableMaxId("PATEXT"))
        nIdNext = Max(nIdNext, GetTableMaxId("PATGROUP"))
        nIdNext = Max(nIdNext, GetTableMaxId("PATIENT1"))
        nIdNext = Max(nIdNext, GetTableMaxId("PATIENT2"))
        nIdNext = Max(nIdNext, GetTableMaxId("PATINS"))
        nIdNext = Max(nIdNext, GetTableMaxId("PATOLD"))
        nIdNext = Max(nIdNext, GetTableMaxId("PAYNADJ"))
        nIdNext = Max(nIdNext, GetTableMaxId("PAYTYPE"))
        nIdNext = Max(nIdNext, GetTableMaxId("PHYS"))
        nIdNext = Max(nIdNext, GetTableMaxId("PHYSIDS"))
        nIdNext = Max(nIdNext, GetTableMaxId("PRIORAUT"))
        nIdNext = Max(nIdNext, GetTableMaxId("PROCCODE"))
        nIdNext = Max(nIdNext, GetTableMaxId("PROCGROUP"))
        nIdNext = Max(nIdNext, GetTableMaxId("PROCGRPITEMS"))
        nIdNext = Max(nIdNext, GetTableMaxId("PROCPUSH"))
        nIdNext = Max(nIdNext, GetTableMaxId("SCHEDADJ"))
        nIdNext = Max(nIdNext, GetTableMaxId("SCHEDPAT"))
        nIdNext = Max(nIdNext, GetTableMaxId("SCHEDPROV"))
        nIdNext = Max(nIdNext, GetTableMaxId("SCHEDREC"))
        nIdNext = Max(nIdNext, GetTableMaxId("TODOLIST"))
        nIdNext = Max(nIdNext, GetTableMaxId("TRANSACT"))
        nIdNext = Max(nIdNext, GetTableMaxId("UBCODES"))
        nIdNext = Max(nIdNext, GetTableMaxId("UBPROCS"))
        nIdNext = Max(nIdNext, GetTableMaxId("UBREVS"))
        nIdNext = Max(nIdNext, GetTableMaxId("ZIPCODES"))

        ' Adding one places the next key above every ID now in use.
        nIdNext += 1
        If bIsExists Then
            DM.Execute("update P_KEY set P_KEY=" & nIdNext.ToString)
        Else
            ' With no P_KEY row, a single row with ID 1 is created to hold the value.
            DM.Execute("insert into P_KEY (ID,P_KEY, GUID) values (1," & nIdNext.ToString & ", -1)")
        End If
    End Sub

    ''' <summary>
    ''' Returns the highest ID in the named table, or 0 for an empty table because nvl turns the
    ''' NULL max into 0. The initial C_ID_FIRST value is overwritten in both branches.
    ''' </summary>
    Private Function GetTableMaxId(ByVal sTable As String) As Integer
        Dim dv As DataView
        Dim nRet As Integer = C_ID_FIRST

        dv = DM.GetData("select nvl(max(ID),0) as MAXID from " & sTable)
        If dv.Count > 0 Then
            nRet = CInt(dv(0)("MAXID"))
        Else
            nRet = 0
        End If

        dv.Table.Clear()
        dv.Dispose()
        dv = Nothing
        Return nRet
    End Function

End Class
