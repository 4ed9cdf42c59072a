' Builds the data behind patient billing statements and starts the mailing-labels report.
' GetRepStatement splits the selected claims into one group per patient and rendering provider,
' and GetRepStatementOnePatient turns each group into a RepStatement from patient, insurance,
' provider, facility and claim rows. It calls FillClaim once per claim to append procedure,
' payment and amount-due lines, and FillClaim uses GetPayer to name payers.
' GetRepStatementOnePatient loads the procedure-code and insurance views into the class fields
' that FillClaim and GetPayer read, so those two only work after it has run. RptLabels.RunReport
' chains a settings dialog, a patient or insurance picker and a data load before it shows the
' labels report.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.Math
Public Class Reports

    ''' <summary>
    ''' Procedure-code view, reloaded by each GetRepStatementOnePatient call. FillClaim searches it
    ''' with ScanFind to get each transaction's code and description.
    ''' </summary>
    Private dvProccode As DataView
    ''' <summary>
    ''' Insurance view, reloaded by each GetRepStatementOnePatient call. GetPayer searches it with
    ''' ScanFind to turn an insurance id into a payer name.
    ''' </summary>
    Private dvInsur As DataView

    Enum ReportType
        Detail = 1 'renamed from "Date Of Service"
        Summary = 2
    End Enum

    ' IT 19 WITH ONLY Providers
    Enum ReportSelectBy
        Providers = 1 'renamed from "Rendering Provider"
        PatGroups = 2
        Facilities = 3
    End Enum

    ''' <summary>
    ''' One element of RptLabelsParams.aInsuranceData, which RunReport takes from the insurance
    ''' label dialog.
    ''' </summary>
    Structure LabelInsuranceData
        Dim nID As Integer  ' uib 2253
        Dim nCount As Integer
    End Structure

#Region "Statement"

    ''' <summary>
    ''' One statement, filled by GetRepStatementOnePatient for one comma-separated group of claim
    ''' ids. Header fields come from the first patient, provider and facility rows, and the totals
    ''' are summed over every claim in the group.
    ''' </summary>
    Class RepStatement

        Class StatementLine
            Public dDate As Date
            Public cCode As String = ""
            Public cDescription As String = ""
            Public nCharges As Decimal
            Public nCredit As Decimal
            Public nPnbType As Integer
            Public nPnbType2 As Integer
        End Class

        ''' <summary>
        ''' The same comma-separated claim id list that was spliced into the SQL that built this
        ''' statement.
        ''' </summary>
        Public sIdClaims As String = ""

        ''' <summary>
        ''' Printable rows in output order. FillClaim appends them claim after claim, so one claim's
        ''' diagnosis, procedure, payment and due lines stay together.
        ''' </summary>
        Public arLines As New arRptStmLines

        Public cProviderLastname As String = ""
        Public cProviderFirstname As String = ""
        Public cProviderMiddlename As String = ""
        Public cProviderTitle As String = ""

        Public cFacilityName As String = ""
        Public cFacilityCode As String = ""
        Public cFacilityAddress As String = ""
        Public cFacilityCity As String = ""
        Public cFacilityPhone As String = ""
        Public cFacilityZip As String = ""
        Public cFacilityState As String = ""

        Public cProviderLicense As String = ""
        Public TaxId As String = ""
        Public cProviderAddress As String = ""
        Public cProviderZip As String = ""
        Public cProviderCity As String = ""
        Public cProviderState As String = ""
        Public cProviderPhone As String = ""

        Public cInsuredLastname As String = ""
        Public cInsuredFirstname As String = ""
        Public cInsuredMiddlename As String = ""
        Public cInsuredAddress As String = ""
        Public cInsuredZip As String = ""
        Public cInsuredState As String = ""
        Public cInsuredCity As String = ""

        Public InsPriName As String = ""
        Public InsPriAddress As String = ""
        Public InsPriCity As String = ""
        Public InsPriState As String = ""
        Public InsPriZip As String = ""
        Public InsPriIdNo As String = ""

        Public dStatementDate As Date

        Public cPatientAccount As String = ""
        Public InsPriEmployer As String = ""

        Public cPatientLastname As String = ""
        Public cPatientFirstname As String = ""
        Public cPatientMiddlename As String = ""
        Public cPatientAddress1 As String = ""
        Public cPatientAddress2 As String = ""
        Public SSN As String = ""
        Public cPatientCity As String = ""
        Public cPatientState As String = ""
        Public cPatientZip As String = ""


        ''' <summary>
        ''' The three credit balance fields are set only in FillClaim's detail branch. The date is
        ''' filled only when the balance is nonzero.
        ''' </summary>
        Public PatientCreditBalanceDate As Date
        Public PatientCreditBalance As Decimal = 0
        Public IsPatientCreditBalance As Boolean = False

        Public IsGrn As Boolean

        Public GrLastname As String = ""
        Public GrFirstname As String = ""
        Public GrAddress1 As String = ""
        Public GrAddress2 As String = ""
        Public GrCity As String = ""
        Public GrState As String = ""
        Public GrZipCode As String = ""
        Public Diagnosis As New arDiagCodes
        Public ImLogo As System.Drawing.Image

        Public oProcedures() As RepStatement.StatementLine
        Public oBillSent() As RepStatement.StatementLine
        Public oPaymentReceived() As RepStatement.StatementLine
        ''' <summary>
        ''' Balance is the sum of BALANCE and PatPortion the sum of PATPORT over all claims.
        ''' IsPatReassign becomes True if any claim has ISPATREASS set.
        ''' </summary>
        Public Balance As Decimal
        Public PatPortion As Decimal
        Public IsPatReassign As Boolean


        ''' <summary>
        ''' Sum of DM.GetClaimAdjustment over every claim in the statement.
        ''' </summary>
        Public nAdjustment As Decimal
    End Class

    ''' <summary>
    ''' Returns one RepStatement per group, in order of first appearance. aIdPatients must run
    ''' parallel to aIdClaims, giving each claim's patient at the same index. Claims for one patient
    ''' are grouped only while they come one after another; if the patient shows up again after
    ''' another patient, new groups start.
    ''' </summary>
    Function GetRepStatement(ByRef aIdClaims() As Integer, ByVal aIdPatients() As Integer) As ArrayList
        Dim IDPAT As Integer
        Dim cWhere As String = ""
        Dim aRet As New ArrayList

        Dim aWhere As New ArrayList
        Dim aProv As New ArrayList

        Dim nIdProv As Integer
        Dim rwClaim As DataRow
        Dim ic As Integer
        Dim i As Integer

        For i = 0 To aIdClaims.Length - 1
            ' The claim row is read only to get its rendering provider, which decides the group.
            rwClaim = DM.Claims.GetRowById(aIdClaims(i))
            nIdProv = rwClaim("IDRENDPROV")
            ' A new patient starts a fresh group for this claim. aProv is reset so that it lists,
            ' in order, the providers of this patient's groups. These are the last aProv.Count
            ' entries of aWhere.
            If IDPAT <> aIdPatients(i) Then
                cWhere = aIdClaims(i).ToString
                aWhere.Add(cWhere)
                IDPAT = aIdPatients(i)
                aProv.Clear()
                aProv.Add(nIdProv)
            Else
                ' Provider k of aProv owns aWhere entry aWhere.Count - aProv.Count + k. Example:
                ' claims 10(A), 11(B), 12(A) for one patient give aWhere "10","11" and aProv A,B.
                ' For claim 12, ic = 2 - 1 = 1, so entry 2 - 2 = 0 becomes "10,12".
                If aProv.Contains(nIdProv) Then
                    ic = aProv.IndexOf(nIdProv) + 1
                    ic = aProv.Count - ic
                    cWhere = aWhere(aWhere.Count - (ic + 1)).ToString & "," & aIdClaims(i).ToString
                    aWhere(aWhere.Count - (ic + 1)) = cWhere
                Else
                    ' First claim of this provider for the current patient, so it opens a new
                    ' group at the end of aWhere, matching its new position at the end of aProv.
                    aProv.Add(nIdProv)
                    cWhere = aIdClaims(i).ToString
                    aWhere.Add(cWhere)
                End If
            End If
        Next i

        ' Each id list becomes one statement, so the number of results equals the number of
        ' groups.
        For i = 0 To aWhere.Count - 1
            cWhere = aWhere(i).ToString
            aRet.Add(GetRepStatementOnePatient(cWhere))
        Next i
        Return aRet

    End Function


    ''' <summary>
    ''' cWhere is a comma-separated list of claim ids, pasted straight into every query, so it must
    ''' hold integer ids only. FillClaim and GetPayer depend on the dvProccode and dvInsur fields
    ''' this method loads.
    ''' </summary>
    Friend Function GetRepStatementOnePatient(ByVal cWhere As String) As RepStatement
        Dim rwClaim As DataRowView
        Dim dLast As Date
        Dim dCur As Date
        Dim dvClaim As DataView
        Dim dvPatient As DataView
        Dim dvProv As DataView
        Dim rwProv As DataRowView
        Dim rwPatient As DataRowView
        Dim ssql As String = "" 'moved here during ip-34
        Dim i As Integer
        Dim dvStates As DataView
        Dim rwFac As DataRow
        Dim rwIns As DataRow

        ' The left joins keep the patient row even when there is no active insurance of a given
        ' type; those aliased columns then come back DBNull. The PI, SI, TI and II prefixes keep
        ' the primary, secondary, tertiary and independent columns apart.
        ssql = "select PATIENT2.*, " & _
        "PINS.IDINSUR AS PIIDINSUR,PINS.IDNO AS PIIDNO,PINS.EMPLOYER AS PIEMPLOYER,PINS.ASSAME AS PIASSAME, " & _
        "PINS.ADDRESS AS PIADDRESS,PINS.CITY AS PICITY,PINS.FIRSTNAM AS PIFIRSTNAM,PINS.LASTNAME AS PILASTNAME, " & _
        "PINS.IDSTATE AS PIIDSTATE,PINS.ZIPCODE AS PIZIPCODE,PINS.ZIPEXT AS PIZIPEXT, " & _
        "SINS.IDINSUR AS SIIDINSUR,SINS.IDNO AS SIIDNO,SINS.EMPLOYER AS SIEMPLOYER,SINS.ASSAME AS SIASSAME, " & _
        "SINS.ADDRESS AS SIADDRESS,SINS.CITY AS SICITY,SINS.FIRSTNAM AS SIFIRSTNAM,SINS.LASTNAME AS SILASTNAME, " & _
        "TINS.IDINSUR AS TIIDINSUR, IINS.IDINSUR AS IIIDINSUR, " & _
        "SINS.IDSTATE AS SIIDSTATE,SINS.ZIPCODE AS SIZIPCODE,SINS.ZIPEXT AS SIZIPEXT, " & _
        "PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.MIDDLENAME,PATIENT1.PAN " & _
        "from PATIENT2 join PATIENT1 on PATIENT2.ID=PATIENT1.ID " & _
        "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " & _
        "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
        "left join INSURDETAILS TINS on PATIENT2.ID=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE " & _
        "left join INSURDETAILS IINS on PATIENT2.ID=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.ISACTIVE " & _
        "where PATIENT2.ID in (select IDPATIENT from CLAIMS where CLAIMS.ID in (" & cWhere & "))"


        dvPatient = DM.GetData(ssql)

        ' Gets every rendering provider for the listed claims. Only the one matching the first
        ' claim is used below.
        ssql = "select * from PHYS where ID in (select IDRENDPROV from CLAIMS where ID in (" & cWhere & "))"

        dvProv = DM.GetData(ssql)

        ' SUMDUE and ISSUMDUE are placeholder columns that the due-sum pass writes into. Sorting
        ' by IDPATIENT then DOS puts claims with the same date of service next to each other, and
        ' that pass depends on it.
        ssql = "select *, 0 as SUMDUE, .F. as ISSUMDUE from CLAIMS where CLAIMS.ID in (" & cWhere & ") order by IDPATIENT,DOS"
        dvClaim = DM.GetData(ssql)

        ' Must load before FillClaim and GetPayer run, because they read the two class fields.
        dvStates = DM.States.GetDataView
        dvProccode = DM.ProcCode.GetDataView
        dvInsur = DM.Insur.GetDataView

        Dim aPat As New ArrayList

        Dim ret As New RepStatement

        ret.sIdClaims = cWhere

        ' Uses only the first patient row. When called from GetRepStatement, all claims in cWhere
        ' belong to one patient.
        rwPatient = dvPatient(0)
        ' Missing insurance is stored as id 0 and empty strings. The CInt tests and CStr calls
        ' below, and the ids later passed to GetPayer, then never see DBNull.
        If TypeOf rwPatient("PIIDINSUR") Is DBNull Then
            rwPatient("PIIDINSUR") = 0
            rwPatient("PIIDNO") = ""
            rwPatient("PIEMPLOYER") = ""
        End If
        If TypeOf rwPatient("SIIDINSUR") Is DBNull Then
            rwPatient("SIIDINSUR") = 0
            rwPatient("SIIDNO") = ""
            rwPatient("SIEMPLOYER") = ""
        End If

        If TypeOf rwPatient("TIIDINSUR") Is DBNull Then rwPatient("TIIDINSUR") = 0
        If TypeOf rwPatient("IIIDINSUR") Is DBNull Then rwPatient("IIIDINSUR") = 0

        ret.cPatientLastname = CStr(rwPatient("LASTNAME")).Trim
        ret.cPatientFirstname = CStr(rwPatient("FIRSTNAME")).Trim
        ret.cPatientMiddlename = CStr(rwPatient("MIDDLENAME")).Trim
        ret.cPatientAccount = CStr(rwPatient("PAN")).Trim
        ret.cPatientAddress1 = CStr(rwPatient("ADDRESS1")).Trim
        ret.cPatientAddress2 = CStr(rwPatient("ADDRESS2")).Trim
        ret.SSN = CStr(rwPatient("SSN")).Trim ' uib 2248
        ret.cPatientCity = CStr(rwPatient("CITY")).Trim
        ' IDSTATE is an id. _GetStateByID resolves it against dvStates and the result is
        ' uppercased; the same pattern is used for every state below.
        ret.cPatientState = _GetStateByID(CInt(rwPatient("IDSTATE")), dvStates).ToUpper

        ret.cPatientZip = GetZipText(rwPatient, "ZIPCODE", "ZIPEXT")

        'description Fillprnstatementinformation

        ret.IsGrn = rwPatient("ISGRN")
        ret.GrLastname = CStr(rwPatient("GRLASTNAME")).Trim
        ret.GrFirstname = CStr(rwPatient("GRFIRSTNAM")).Trim
        ret.GrAddress1 = CStr(rwPatient("GRADDRESS1")).Trim
        ret.GrAddress2 = CStr(rwPatient("GRADDRESS2")).Trim
        ret.GrCity = CStr(rwPatient("GRCITY")).Trim

        ret.GrState = _GetStateByID(CInt(rwPatient("GRIDSTATE")), dvStates).ToUpper
        ' IT 19 add hyphen to the Zip code if the zip is 9 digits
        ret.GrZipCode = GetZipText(rwPatient, "GRZIPCODE", "GRZIPEXT")


        ' These are empty when there is no primary insurance, thanks to the DBNull replacement
        ' above.
        ret.InsPriEmployer = CStr(rwPatient("PIEMPLOYER")).Trim
        ret.InsPriIdNo = CStr(rwPatient("PIIDNO")).Trim

        ' Blanked first so they stay empty unless a primary insurance exists. A patient with only
        ' secondary insurance therefore prints no insurer block.
        ret.InsPriAddress = ""
        ret.InsPriCity = ""
        ret.InsPriName = ""
        ret.InsPriState = ""
        ret.InsPriZip = ""
        ' The insured person comes from the primary policy if present, else the secondary, else
        ' the patient. Tertiary and independent policies never supply it.
        If CInt(rwPatient("PIIDINSUR")) > 0 Then  'getinsuradressinformation
            rwIns = DM.Insur.GetRowById(CInt(rwPatient("PIIDINSUR")))
            ret.InsPriAddress = CStr(rwIns("ADDRESS")).Trim
            ret.InsPriCity = CStr(rwIns("CITY")).Trim
            ret.InsPriName = CStr(rwIns("NAME")).Trim
            ' The insurer's state is read as the CODE column of the States row through rwStr, not
            ' through _GetStateByID like the other states here.
            ret.InsPriState = rwStr(DM.States.GetRowById2(CInt(rwIns("IDSTATE"))), "CODE")
            ret.InsPriZip = CStr(rwIns("ZIP")).Trim

            ' When the policy is marked the same as the patient, the patient's own name and
            ' address are used. Only then can a middle name be filled, because the query brings
            ' none from the insurance rows.
            If rwPatient("PIASSAME") Then
                ret.cInsuredAddress = CStr(rwPatient("ADDRESS1")).Trim
                ret.cInsuredCity = CStr(rwPatient("CITY")).Trim
                ret.cInsuredFirstname = CStr(rwPatient("FIRSTNAME")).Trim
                ret.cInsuredLastname = CStr(rwPatient("LASTNAME")).Trim
                ret.cInsuredMiddlename = CStr(rwPatient("MIDDLENAME")).Trim
                ret.cInsuredState = _GetStateByID(CInt(rwPatient("IDSTATE")), dvStates).ToUpper
                ret.cInsuredZip = GetZipText(rwPatient, "ZIPCODE", "ZIPEXT")
            Else
                ret.cInsuredAddress = CStr(rwPatient("PIADDRESS")).Trim
                ret.cInsuredCity = CStr(rwPatient("PICITY")).Trim
                ret.cInsuredFirstname = CStr(rwPatient("PIFIRSTNAM")).Trim
                ret.cInsuredLastname = CStr(rwPatient("PILASTNAME")).Trim
                ret.cInsuredMiddlename = ""
                ret.cInsuredState = _GetStateByID(CInt(rwPatient("PIIDSTATE")), dvStates).ToUpper
                ret.cInsuredZip = GetZipText(rwPatient, "PIZIPCODE", "PIZIPEXT")
            End If

        ElseIf CInt(rwPatient("SIIDINSUR")) > 0 Then

            ' Same rule as the primary branch, applied to the secondary policy's columns.
            If rwPatient("SIASSAME") Then
                ret.cInsuredAddress = CStr(rwPatient("ADDRESS1")).Trim
                ret.cInsuredCity = CStr(rwPatient("CITY")).Trim
                ret.cInsuredFirstname = CStr(rwPatient("FIRSTNAME")).Trim
                ret.cInsuredLastname = CStr(rwPatient("LASTNAME")).Trim
                ret.cInsuredMiddlename = CStr(rwPatient("MIDDLENAME")).Trim
                ret.cInsuredState = _GetStateByID(CInt(rwPatient("IDSTATE")), dvStates).ToUpper
                ret.cInsuredZip = GetZipText(rwPatient, "ZIPCODE", "ZIPEXT")
            Else
                ret.cInsuredAddress = CStr(rwPatient("SIADDRESS")).Trim
                ret.cInsuredCity = CStr(rwPatient("SICITY")).Trim
                ret.cInsuredFirstname = CStr(rwPatient("SIFIRSTNAM")).Trim
                ret.cInsuredLastname = CStr(rwPatient("SILASTNAME")).Trim
                ret.cInsuredMiddlename = ""
                ret.cInsuredState = _GetStateByID(CInt(rwPatient("SIIDSTATE")), dvStates).ToUpper
                ret.cInsuredZip = GetZipText(rwPatient, "SIZIPCODE", "SIZIPEXT")
            End If
        Else

            ' With no primary or secondary policy, the patient is shown as the insured.
            ret.cInsuredAddress = CStr(rwPatient("ADDRESS1")).Trim
            ret.cInsuredCity = CStr(rwPatient("CITY")).Trim
            ret.cInsuredFirstname = CStr(rwPatient("FIRSTNAME")).Trim
            ret.cInsuredLastname = CStr(rwPatient("LASTNAME")).Trim
            ret.cInsuredMiddlename = CStr(rwPatient("MIDDLENAME")).Trim
            ret.cInsuredState = _GetStateByID(CInt(rwPatient("IDSTATE")), dvStates).ToUpper
            ret.cInsuredZip = GetZipText(rwPatient, "ZIPCODE", "ZIPEXT")
        End If

        'Provider
        rwClaim = dvClaim(0)

        ' The provider comes from the first claim only. Claims grouped by GetRepStatement all
        ' share one rendering provider. An id of 0 or less means no provider and skips the search.
        If CInt(rwClaim("IDRENDPROV")) > 0 Then
            rwProv = ScanFind(CInt(rwClaim("IDRENDPROV")), dvProv)
        Else
            rwProv = Nothing
        End If
        ' No provider found leaves every provider field empty rather than holding stale text.
        If rwProv Is Nothing Then
            ret.cProviderAddress = ""
            ret.cProviderCity = ""
            ret.cProviderFirstname = ""
            ret.cProviderLastname = ""
            ret.cProviderLicense = ""
            ret.TaxId = ""
            ret.cProviderMiddlename = ""
            ret.cProviderPhone = ""
            ret.cProviderState = ""
            ret.cProviderTitle = ""
            ret.cProviderZip = ""
        Else
            ret.cProviderAddress = CStr(rwProv("ADDRESS1")).Trim
            ret.cProviderCity = CStr(rwProv("CITY")).Trim
            ret.cProviderFirstname = CStr(rwProv("FIRSTNAME")).Trim
            ret.cProviderLastname = CStr(rwProv("LASTNAME")).Trim
            ret.cProviderLicense = CStr(rwProv("LICENSE")).Trim
            ret.cProviderMiddlename = CStr(rwProv("MIDDLENAME")).Trim
            ret.cProviderPhone = RemovePhoneExt(CStr(rwProv("PHONE")).Trim)
            ret.cProviderState = _GetStateByID(CInt(rwProv("IDSTATE")), dvStates).ToUpper
            ret.cProviderTitle = CStr(rwProv("TITLE")).Trim
            ret.cProviderZip = GetZipText(rwProv, "ZIP", "ZIPEXT")
            ret.TaxId = CStr(rwProv("TAXID")).Trim
        End If


        ' Facility details are filled only when this statement option is on, and only from the
        ' first claim's IDFACILITY.
        If US.LsStatIsFacilityInfo Then

            ret.cFacilityAddress = ""
            ret.cFacilityCity = ""
            ret.cFacilityCode = ""
            ret.cFacilityName = ""
            ret.cFacilityPhone = ""
            ret.cFacilityZip = ""
            ret.cFacilityState = ""

            ' Guard for an empty claim view. Without it, dvClaim(0) would throw.
            If dvClaim.Count > 0 Then
                If CInt(dvClaim(0).Item("IDFACILITY")) > 0 Then
                    rwFac = DM.Facility.GetRowById2(CInt(dvClaim(0).Item("IDFACILITY")))
                Else
                    rwFac = Nothing
                End If

                If Not rwFac Is Nothing Then
                    ret.cFacilityAddress = CStr(rwFac("ADDRESS")).Trim
                    ret.cFacilityCity = CStr(rwFac("CITY")).Trim
                    ret.cFacilityCode = CStr(rwFac("CODE")).Trim
                    ret.cFacilityName = CStr(rwFac("FACILITY")).Trim
                    ret.cFacilityPhone = RemovePhoneExt(CStr(rwFac("PHONE")).Trim)
                    ret.cFacilityZip = GetZipText(rwFac, "ZIP", "ZIPEXT")
                    ret.cFacilityState = _GetStateByID(CInt(rwFac("IDSTATE")), dvStates).ToUpper
                End If
            End If

        End If

        'Adjustment and Patient Balancedue

        ret.nAdjustment = 0
        ' PatPortion is not reset here, but it starts at zero on the new instance.
        ret.Balance = 0
        ret.IsPatReassign = False

        Dim idClaim As Integer
        'sum due
        dCur = Nothing

        Dim ndDueSum As Decimal = 0


        ' Marks the last claim of each run with the same DOS and gives it the run's total balance.
        ' Example: balances 50 and 30 on one day, then 20 on a later day. At the date change, row
        ' 1 gets SUMDUE 80, and after the loop row 2 gets 20.
        For i = 0 To dvClaim.Count - 1  'collectclaimdueinformation
            rwClaim = dvClaim(i)
            dLast = rwClaim("DOS")

            ' dCur starts as Nothing, the minimum Date, so the first row normally opens a run. The
            ' i > 0 check stops a write to a row before the first.
            If dCur <> dLast Then

                If i > 0 Then
                    dvClaim(i - 1)("ISSUMDUE") = True
                    dvClaim(i - 1)("SUMDUE") = ndDueSum
                End If
                dCur = dLast
                ndDueSum = rwClaim("BALANCE")
            Else
                ndDueSum += CDec(rwClaim("BALANCE"))
            End If
        Next i
        ' Closes the last run, which the loop never flushes. The guard skips this when no claims
        ' were returned.
        If dvClaim.Count > 0 Then
            dvClaim(dvClaim.Count - 1)("ISSUMDUE") = True
            dvClaim(dvClaim.Count - 1)("SUMDUE") = ndDueSum
        End If

        ' Second pass, because FillClaim needs the finished ISSUMDUE and SUMDUE flags of each row.
        For i = 0 To dvClaim.Count - 1

            rwClaim = dvClaim(i)
            idClaim = rwClaim("ID")

            ' Appends this claim's lines to ret.arLines. The due line is added only for the row
            ' that closes a DOS run.
            FillClaim(idClaim, rwClaim, ret, rwPatient, rwClaim("ISSUMDUE"), rwClaim("SUMDUE"))

            ret.nAdjustment += DM.GetClaimAdjustment(idClaim)
            ret.Balance += CDec(rwClaim("BALANCE"))
            ret.PatPortion += CDec(rwClaim("PATPORT"))
            If rwClaim("ISPATREASS") Then
                ret.IsPatReassign = True
            End If
        Next i

        Return ret


    End Function

    ''' <summary>
    ''' Appends one claim's lines: a diagnosis line that also holds the first procedure, one line
    ''' per later procedure, one per payment or adjustment row and, if IsSumDue, an amount-due line.
    ''' The US statement options choose which branch builds them.
    ''' </summary>
    Private Sub FillClaim(ByVal IdClaim As Integer, ByVal rwClaim As DataRowView, ByVal ret As RepStatement, ByVal rwPatient As DataRowView, ByVal IsSumDue As Boolean, ByVal SumDue As Decimal)

        Dim ssql As String = ""
        Dim dvProc As DataView
        Dim dvPnadj As DataView
        Dim rwPnadj As DataRowView
        Dim rwProc As DataRowView
        Dim i As Integer
        Dim rwProc1 As DataRowView
        Dim PnbType As Integer
        Dim PnbType2 As Integer
        ' Assigning Object fields straight to Boolean and Decimal works because Option Strict is
        ' Off.
        Dim IsReassigned As Boolean = rwClaim("ISPATREASS")
        Dim PatientPortion As Decimal = rwClaim("PATPORT")

        ' Transactions sorted by service date, and payment or adjustment rows sorted by their
        ' date, so the lines print in date order.
        ssql = "select TRANSACT.* from TRANSACT where IDCLAIMS=" & IdClaim.ToString & " order by SERVFROM"
        dvProc = DM.GetData(ssql)

        ssql = "select PAYNADJ.* from PAYNADJ where IDCLAIMS=" & IdClaim.ToString & " order by PAYNADJ.PNBDATE"
        dvPnadj = DM.GetData(ssql)

        ' The diagnosis line is added even when no diagnoses are collected, because the first
        ' procedure is written onto this same line below.
        ret.arLines.AddLine()
        ret.arLines.ItemLast.IsDiag = True

        For i = 0 To dvProc.Count - 1
            rwProc = dvProc(i)
            ' Diagnosis ids from all six columns of every transaction are passed to this line's
            ' Diagnosis list.
            If US.LsStatIsDiagnosis Then
                ret.arLines.ItemLast.Diagnosis.CheckAddDiagnosis(rwProc("IDDIAGNOS"))
                ret.arLines.ItemLast.Diagnosis.CheckAddDiagnosis(rwProc("IDDIAGNOS2"))
                ret.arLines.ItemLast.Diagnosis.CheckAddDiagnosis(rwProc("IDDIAGNOS3"))
                ret.arLines.ItemLast.Diagnosis.CheckAddDiagnosis(rwProc("IDDIAGNOS4"))
                ret.arLines.ItemLast.Diagnosis.CheckAddDiagnosis(rwProc("IDDIAGNOS5"))
                ret.arLines.ItemLast.Diagnosis.CheckAddDiagnosis(rwProc("IDDIAGNOS6"))
            End If
        Next i

        ' Summary or date-of-service-only output. Unlike the detail branch below, it sets no payer
        ' for patient-responsibility rows and does not touch the patient credit balance.
        If US.LsStatIsSummary Or US.LsStatIsDoSOnly Then

            For i = 0 To dvProc.Count - 1
                ' At i = 0 no line is added, so the first procedure fills the diagnosis line
                ' created above.
                If i <> 0 Then
                    ret.arLines.AddLine()
                End If
                ret.arLines.ItemLast.IsProc = True
                rwProc = dvProc(i)
                ret.arLines.ItemLast.IsProc = True

                ret.arLines.ItemLast.DateLine = rwProc("SERVFROM")
                ret.arLines.ItemLast.UnitsCharg = rwProc("UNITSCHARG")
                ' The claim's MINUTCHARG is added once, to the first procedure's units. Every
                ' later procedure line is marked to hide its amount.
                If i = 0 Then
                    ret.arLines.ItemLast.UnitsCharg += CDec(rwClaim("MINUTCHARG"))
                Else
                    ret.arLines.ItemLast.IsHideAmount = True
                End If
                rwProc1 = ScanFind(CInt(rwProc("IDPROCCODE")), dvProccode)
                If rwProc1 Is Nothing Then
                    ret.arLines.ItemLast.Code = ""
                    ret.arLines.ItemLast.Description = ""
                Else
                    ret.arLines.ItemLast.Code = CStr(rwProc1("CODE")).Trim
                    ' Example: NAME "  Office visit " and NAME2 "new" give "Office visit new". An
                    ' unknown procedure code leaves code and description empty.
                    ret.arLines.ItemLast.Description = (CStr(rwProc1("NAME")).TrimStart & CStr(rwProc1("NAME2"))).Trim
                End If
            Next

            ' Each PAYNADJ row becomes its own line carrying the date, amount, note and the
            ' print-note flag.
            For i = 0 To dvPnadj.Count - 1
                rwPnadj = dvPnadj(i)
                ret.arLines.AddLine()
                ret.arLines.ItemLast.IsPaynAdj = True
                ret.arLines.ItemLast.DateLine = rwPnadj("PNBDATE")
                ret.arLines.ItemLast.Amount = rwPnadj("AMOUNT")
                PnbType = rwPnadj("PNBTYPE")
                PnbType2 = rwPnadj("PNBTYPE2")
                ret.arLines.ItemLast.Note = CStr(rwPnadj("NOTE")).Trim
                ret.arLines.ItemLast.IsPrnNote = rwPnadj("ISPRNNOTE")


                ' PNBTYPE sets one category flag. A payer name is resolved only for payments,
                ' deductible payments and billed rows; PNBTYPE2 says whose, and CN_LAWYER_4 gives
                ' the fixed name "Lawyer".
                Select Case PnbType
                    Case CN_PAYMENT_1
                        ret.arLines.ItemLast.IsPayment = True

                        Select Case PnbType2
                            Case CN_LAWYER_4
                                ret.arLines.ItemLast.Payer = "Lawyer"
                            Case Else
                                ret.arLines.ItemLast.Payer = GetPayer(PnbType2, rwPatient("PIIDINSUR"), rwPatient("SIIDINSUR"), rwPatient("TIIDINSUR"), rwPatient("IIIDINSUR"))
                        End Select

                    Case CN_BILLED_2
                        ret.arLines.ItemLast.IsBilled = True
                        ret.arLines.ItemLast.Payer = GetPayer(PnbType2, rwPatient("PIIDINSUR"), rwPatient("SIIDINSUR"), rwPatient("TIIDINSUR"), rwPatient("IIIDINSUR"))
                    Case CN_ADJUSTMENTS_3
                        ret.arLines.ItemLast.IsAdjustment = True
                    Case CN_REFUND_4
                        ret.arLines.ItemLast.IsRefund = True
                    Case CN_COPAY_5
                        ret.arLines.ItemLast.IsCoPay = True
                    Case CN_DEDUCTIBLE_BILLED_6
                        ret.arLines.ItemLast.IsDeductible = True
                    Case CN_DOCUMENT_7
                        ret.arLines.ItemLast.IsDocument = True
                    Case CN_REASSIGN_8
                        ret.arLines.ItemLast.IsReassign = True
                    Case CN_DEDUCTIBLE_PAYMENT_9

                        ret.arLines.ItemLast.IsPayment = True

                        Select Case PnbType2
                            Case CN_LAWYER_4
                                ret.arLines.ItemLast.Payer = "Lawyer"
                            Case Else
                                ret.arLines.ItemLast.Payer = GetPayer(PnbType2, rwPatient("PIIDINSUR"), rwPatient("SIIDINSUR"), rwPatient("TIIDINSUR"), rwPatient("IIIDINSUR"))
                        End Select
                    Case CN_PAT_RESPONSIBILITY_10
                        ret.arLines.ItemLast.IsPatResponsibility = True
                    Case Else
                        ' An unrecognised PNBTYPE passes "Er325" to mse. The line stays in the
                        ' list with only IsPaynAdj set.
                        mse("Er325")
                End Select

            Next i
            ' Only the claim that closes a DOS run gets a due line. A reassigned claim shows its
            ' own patient portion instead of the run total.
            If IsSumDue Then
                ret.arLines.AddLine()
                ret.arLines.ItemLast.IsDue = True
                ret.arLines.ItemLast.DateLine = EMPTYDATE
                ret.arLines.ItemLast.Payer = ""
                If IsReassigned Then
                    ret.arLines.ItemLast.Amount = PatientPortion
                Else
                    ret.arLines.ItemLast.Amount = SumDue
                End If
            End If
        Else
            ' Detail output. Procedure lines are built exactly as in the branch above.
            For i = 0 To dvProc.Count - 1
                rwProc = dvProc(i)
                If i <> 0 Then
                    ret.arLines.AddLine()
                End If
                ret.arLines.ItemLast.IsProc = True
                ret.arLines.ItemLast.DateLine = rwProc("SERVFROM")
                ret.arLines.ItemLast.UnitsCharg = rwProc("UNITSCHARG")
                If i = 0 Then
                    ret.arLines.ItemLast.UnitsCharg += CDec(rwClaim("MINUTCHARG"))
                Else
                    ret.arLines.ItemLast.IsHideAmount = True
                End If
                rwProc1 = ScanFind(CInt(rwProc("IDPROCCODE")), dvProccode)
                If rwProc1 Is Nothing Then
                    ret.arLines.ItemLast.Code = ""
                    ret.arLines.ItemLast.Description = ""
                Else
                    ret.arLines.ItemLast.Code = CStr(rwProc1("CODE")).Trim
                    ret.arLines.ItemLast.Description = (CStr(rwProc1("NAME")).TrimStart & CStr(rwProc1("NAME2"))).Trim
                End If
            Next
            For i = 0 To dvPnadj.Count - 1
                rwPnadj = dvPnadj(i)
                ret.arLines.AddLine()
                ret.arLines.ItemLast.IsPaynAdj = True
                ret.arLines.ItemLast.DateLine = rwPnadj("PNBDATE")
                ret.arLines.ItemLast.Amount = rwPnadj("AMOUNT")
                ret.arLines.ItemLast.Note = CStr(rwPnadj("NOTE")).Trim
                ret.arLines.ItemLast.IsPrnNote = rwPnadj("ISPRNNOTE")
                PnbType = rwPnadj("PNBTYPE")
                PnbType2 = rwPnadj("PNBTYPE2")
                ' Same categories as the summary branch, except that patient-responsibility rows
                ' here also get a payer name from GetPayer.
                Select Case PnbType
                    Case CN_PAYMENT_1
                        ret.arLines.ItemLast.IsPayment = True
                        ret.arLines.ItemLast.Payer = GetPayer(PnbType2, rwPatient("PIIDINSUR"), rwPatient("SIIDINSUR"), rwPatient("TIIDINSUR"), rwPatient("IIIDINSUR"))

                        Select Case PnbType2
                            Case CN_LAWYER_4
                                ret.arLines.ItemLast.Payer = "Lawyer"
                            Case Else
                                ret.arLines.ItemLast.Payer = GetPayer(PnbType2, rwPatient("PIIDINSUR"), rwPatient("SIIDINSUR"), rwPatient("TIIDINSUR"), rwPatient("IIIDINSUR"))
                        End Select
                    Case CN_BILLED_2
                        ret.arLines.ItemLast.IsBilled = True
                        ret.arLines.ItemLast.Payer = GetPayer(PnbType2, rwPatient("PIIDINSUR"), rwPatient("SIIDINSUR"), rwPatient("TIIDINSUR"), rwPatient("IIIDINSUR"))
                    Case CN_ADJUSTMENTS_3
                        ret.arLines.ItemLast.IsAdjustment = True
                    Case CN_REFUND_4
                        ret.arLines.ItemLast.IsRefund = True
                    Case CN_COPAY_5
                        ret.arLines.ItemLast.IsCoPay = True
                    Case CN_DEDUCTIBLE_BILLED_6
                        ret.arLines.ItemLast.IsDeductible = True
                    Case CN_DOCUMENT_7
                        ret.arLines.ItemLast.IsDocument = True
                    Case CN_REASSIGN_8
                        ret.arLines.ItemLast.IsReassign = True
                    Case CN_DEDUCTIBLE_PAYMENT_9
                        ret.arLines.ItemLast.IsPayment = True
                        ret.arLines.ItemLast.Payer = GetPayer(PnbType2, rwPatient("PIIDINSUR"), rwPatient("SIIDINSUR"), rwPatient("TIIDINSUR"), rwPatient("IIIDINSUR"))

                        Select Case PnbType2
                            Case CN_LAWYER_4
                                ret.arLines.ItemLast.Payer = "Lawyer"
                            Case Else
                                ret.arLines.ItemLast.Payer = GetPayer(PnbType2, rwPatient("PIIDINSUR"), rwPatient("SIIDINSUR"), rwPatient("TIIDINSUR"), rwPatient("IIIDINSUR"))
                        End Select
                    Case CN_PAT_RESPONSIBILITY_10
                        ret.arLines.ItemLast.IsPatResponsibility = True
                        ret.arLines.ItemLast.Payer = GetPayer(PnbType2, rwPatient("PIIDINSUR"), rwPatient("SIIDINSUR"), rwPatient("TIIDINSUR"), rwPatient("IIIDINSUR"))
                    Case Else
                        mse("Er325")
                End Select

            Next i


            ' Read again for every claim, so the last claim's query decides the value. The flag
            ' below, once True, stays True for the whole statement.
            ret.PatientCreditBalance = DM.GetPatientCopay(rwPatient("ID"))
            ' iukb 2967 avoid display of empty date whe there is no credit balance
            If ret.PatientCreditBalance <> 0 Then
                ret.IsPatientCreditBalance = True
                ret.PatientCreditBalanceDate = DM.GetPatientCopayLastDate(rwPatient("ID"))
            End If

            If IsSumDue Then
                ret.arLines.AddLine()
                ret.arLines.ItemLast.IsDue = True
                ret.arLines.ItemLast.DateLine = EMPTYDATE
                ret.arLines.ItemLast.Payer = ""
                If IsReassigned Then
                    ret.arLines.ItemLast.Amount = PatientPortion
                Else
                    ret.arLines.ItemLast.Amount = SumDue
                End If
            End If
        End If 'If US.LsStatIsSummary

    End Sub

    ''' <summary>
    ''' Turns a payer kind and the patient's four insurance ids into a printable name. The ids come
    ''' from rwPatient, where a missing policy was stored as 0. dvInsur must already be loaded by
    ''' GetRepStatementOnePatient.
    ''' </summary>
    Private Function GetPayer(ByVal PbnType2 As Integer, _
    ByVal IdInsurPri As Integer, _
    ByVal IdInsurSec As Integer, _
    ByVal IdInsurTer As Integer, _
    ByVal IdInsurInd As Integer) As String

        Dim ret As String = ""
        Dim rwIns As DataRowView

        ' The primary, secondary, tertiary and independent kinds look up the matching insurance
        ' id. Any kind not listed yields an empty name.
        Select Case PbnType2
            Case CN_PRIMARY_1
                rwIns = ScanFind(IdInsurPri, dvInsur)
            Case CN_SECONDARY_2
                rwIns = ScanFind(IdInsurSec, dvInsur)
            Case CN_TERTIARY_6
                rwIns = ScanFind(IdInsurTer, dvInsur)
            Case CN_INDEPENDENT_7
                rwIns = ScanFind(IdInsurInd, dvInsur)
            Case CN_PATIENT_3
                rwIns = Nothing
                ' The patient case needs no lookup. rwIns is Nothing, so the fixed text survives
                ' the check below.
                ret = "Patient"
            Case Else
                rwIns = Nothing
        End Select


        ' An id not found in dvInsur, such as 0 for a missing policy, also returns an empty
        ' string.
        If Not rwIns Is Nothing Then
            ret = CStr(rwIns("NAME")).Trim
        End If

        Return ret

    End Function

#End Region

#Region "Labels"

    ''' <summary>
    ''' Chooses whether labels are printed for insurance companies or for patients, and which
    ''' selection dialog RunReport opens.
    ''' </summary>
    Enum LabelType
        Insurance
        Patients
    End Enum

    ''' <summary>
    ''' Options shared by the settings dialog, the selection dialogs and the label data and report.
    ''' Only the array matching Type is filled by RunReport.
    ''' </summary>
    Class RptLabelsParams
        Public Type As LabelType = LabelType.Insurance
        Public PrintBorder As Boolean
        Public PrintCenterLine As Boolean
        Public aPatientIDs() As Integer
        Public aInsuranceData() As LabelInsuranceData
        Public IsPrintGrn As Boolean
    End Class


    Class RptLabels

        ''' <summary>
        ''' Returns True only when a labels report was built and shown. Cancelling any dialog, or a
        ''' False result from LoadData, leaves the default False.
        ''' </summary>
        Shared Function RunReport() As Boolean
            Dim IsSet As Boolean
            Dim rpData As RptLabelsData
            Dim fr As FrRptLabels
            Dim prm As New RptLabelsParams
            fr = New FrRptLabels
            ' A border is printed only when IsDev is set; the center line is off either way.
            If IsDev Then
                prm.PrintBorder = True
                prm.PrintCenterLine = False
            Else
                prm.PrintBorder = False
                prm.PrintCenterLine = False
            End If
            ' The settings form gets the same prm object, so the Type read after the dialog is
            ' whatever the form left in it.
            fr.SetParameters(prm)
            If fr.ShowDialog = DialogResult.OK Then
                fr.Close()
                ' A second dialog collects either patient ids or insurance data. IsSet becomes
                ' True only if that dialog is confirmed.
                If prm.Type = LabelType.Patients Then
                    Dim frPat As New FrLabels4Patient
                    If frPat.ShowDialog = DialogResult.OK Then
                        prm.aPatientIDs = frPat.aPatientIDs
                        IsSet = True
                    End If
                    ' Each selection form is disposed once its result has been copied into prm.
                    frPat.Dispose()
                Else
                    Dim fr2 As New FrLabels4Insurance
                    If fr2.ShowDialog = DialogResult.OK Then
                        prm.aInsuranceData = fr2.aInsuranceData
                        IsSet = True
                    End If
                    fr2.Dispose()
                End If
                If IsSet Then
                    rpData = New RptLabelsData
                    If rpData.LoadData(prm) Then
                        ' Global makes the name resolve to the top-level report class, not to this
                        ' nested RptLabels class of the same name.
                        Dim rpt As New Global.ZENTEVEL.RptLabels(rpData, prm)
                        rpt.Show()
                        RunReport = True
                    End If
                End If
            End If
            ' Disposed on every path, including when the settings dialog was cancelled.
            fr.Dispose()
        End Function

    End Class

#End Region


End Class
