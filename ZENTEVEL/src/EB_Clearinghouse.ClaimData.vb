' Fills one claim's set of X12 segment objects from the database, so that MyParent can later write
' them out as an electronic claim. Load reads the claim, its TRANSACT service lines, the patient's
' four insurance slots, and the provider and facility rows through Main.DM. It then creates a
' Section object, bound to MyParent, for each segment whose source data is present; segments
' without data are not created. The list of diagnosis IDs is built first, then cut down to the
' codes sent in the HI segment, and only then used to work out the diagnosis pointers on each
' service line. The shared Section_LX counter is reset before the service-line objects are built,
' and the minute charge is folded into the first line afterwards.
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions

Partial Public Class EB_Clearinghouse


    Partial Public Class ClaimData

        ''' <summary>
        ''' Builds every claim-level segment for claim IdClaim, billed to the payer chosen by
        ''' typeIndex (PRIMARY, SECONDARY, TERTIARY, or any other value for the Independent slot).
        ''' rwPatient1 must hold the patient's ID, PAN and name. rwPatient2 holds the signature
        ''' flag, DOB and SEX. rwInsurPri supplies ASSIGNMENT, ISPAYM1500 and PB33. rwInsurSec may
        ''' be Nothing, which turns off the other-payer and secondary facility blocks. IsNotPrFac
        ''' can only stay True when the claim's place of service resolves to "11".
        ''' </summary>
        Public Sub Load(ByVal IdClaim As Integer, ByRef rwPatient1 As DataRow, ByRef rwPatient2 As DataRow, ByVal typeIndex As Integer, ByRef rwInsurPri As DataRow, ByRef rwInsurSec As DataRow, ByVal IdPriInsur As Integer, ByVal IdSecInsur As Integer, ByVal IsNotPrFac As Boolean, ByVal IsOnly1Pt As Boolean)
            ' Receives the insurance row for the payer being billed, picked from the four slots by
            ' typeIndex in the Select below.
            Dim rwInsur As DataRow = Nothing

            ' The patient ID links to the insurance rows, the patient defaults and the patient's
            ' display name in the error text.
            Dim IdPatient As Integer = CInt(rwPatient1("ID"))
            ' The claim row supplies the provider IDs, dates, the state, the prior authorisation,
            ' the condition index and the anesthesia times used throughout this method.
            Dim rwClaim As DataRow = Main.DM.Claims.GetRowById2(IdClaim)

            'Provider IDS
            Dim SV_ID As Integer = CInt(rwClaim("IDSVPROV"))
            ' The rendering provider ID is read here for the NM1 lookup and again later, straight
            ' from the claim row, for the secondary rendering ID lookup.
            Dim Rend_ID As Integer = CInt(rwClaim("IDRENDPROV"))
            Dim IdRefProv As Integer = CInt(rwClaim("IDREFPROV"))

            ' Each lookup gives Nothing when the patient has no insurance of that type; the blocks
            ' below then turn a missing row into an ID of 0.
            Dim rwPrimeInsur As DataRow = Main.DM.GetInsRowByType(IdPatient, "Primary")
            Dim rwSecInsur As DataRow = Main.DM.GetInsRowByType(IdPatient, "Secondary")
            Dim rwTertInsur As DataRow = Main.DM.GetInsRowByType(IdPatient, "Tertiary")
            Dim rwIndepInsur As DataRow = Main.DM.GetInsRowByType(IdPatient, "Independent")

            ' A missing slot gives an ID of 0, so GetPB33TypeById is always called with an
            ' integer, never with a null row.
            Dim IdPrimeInsur As Integer
            Dim IdSecInsur2 As Integer
            Dim IdTertInsur As Integer
            Dim IdIndepInsur As Integer

            If rwPrimeInsur Is Nothing Then
                IdPrimeInsur = 0
            Else
                IdPrimeInsur = CInt(rwPrimeInsur("IDINSUR"))
            End If

            If rwSecInsur Is Nothing Then
                IdSecInsur2 = 0
            Else
                IdSecInsur2 = CInt(rwSecInsur("IDINSUR"))
            End If

            If rwTertInsur Is Nothing Then
                IdTertInsur = 0
            Else
                IdTertInsur = CInt(rwTertInsur("IDINSUR"))
            End If

            If rwIndepInsur Is Nothing Then
                IdIndepInsur = 0
            Else
                IdIndepInsur = CInt(rwIndepInsur("IDINSUR"))
            End If


            ' Any typeIndex other than the first three constants falls to the Independent row, so
            ' an unexpected value bills the Independent slot rather than failing here.
            Select Case typeIndex

                Case PRIMARY
                    rwInsur = rwPrimeInsur

                Case SECONDARY
                    rwInsur = rwSecInsur

                Case TERTIARY
                    rwInsur = rwTertInsur

                Case Else
                    rwInsur = rwIndepInsur
            End Select

            ' The billed plan's flags set isPrintTaxID and IsPrintRefID only when the plan row
            ' exists and the column is not DBNull; otherwise both fields keep whatever value they
            ' held before this call.
            Dim rwInsPlan As DataRow = Main.DM.Insur.GetRowById2(CInt(rwInsur("IDINSUR")))
            If rwInsPlan IsNot Nothing Then
                If Not TypeOf (rwInsPlan("PRNTTAXID")) Is System.DBNull Then
                    isPrintTaxID = CBool(rwInsPlan("PRNTTAXID"))
                End If
                If Not TypeOf (rwInsPlan("REFIDBOX23")) Is System.DBNull Then
                    IsPrintRefID = CBool(rwInsPlan("REFIDBOX23"))
                End If
            End If


            ' Each slot's PB33 type is looked up from its insurance ID, using 0 for an empty slot.
            ' Of these, the primary's value drives the REF qualifiers for the referring, ordering
            ' and rendering providers and is passed to every service line.
            Dim PB33Pri As Integer = Main.DM.GetPB33TypeById(IdPrimeInsur)
            Dim PB33Sec As Integer = Main.DM.GetPB33TypeById(IdSecInsur2)
            Dim PB33Tert As Integer = Main.DM.GetPB33TypeById(IdTertInsur)
            Dim PB33Indep As Integer = Main.DM.GetPB33TypeById(IdIndepInsur)

            ' The patient defaults give the CLIA number and the Box 19 note text; both are trimmed
            ' and emitted only when not blank.
            Dim rwPatientDefs As arPatDefaults.drPatDefault = Main.DM.GetPatientDefData(IdPatient)

            ' The referring provider is looked up from IDREFPROV. A row whose ID is 0 is still
            ' used later, but its NM1 type is then set to NoValue.
            Dim rwSuperVisor As DataRow = Main.DM.Phys.GetRowById2(IdRefProv, False)

            Dim rwRendering As DataRow = Main.DM.Phys.GetRowById2(Rend_ID, False)
            Dim rwBilling As DataRow = Main.DM.Phys.GetRowById2(SV_ID, False)
            ' A rendering ID with no provider row only shows an error dialog. Execution carries
            ' on, and every rendering segment below is skipped by its own Nothing check.
            If rwRendering Is Nothing Then
                Main.ShowError("Invalid data in table: PATIENT2" & ControlChars.Cr &
                               "Patient: " & Main.DM.Patient.GetFullName(rwPatient1) &
                                    " have invalid IDs: " & ControlChars.Cr & ControlChars.Cr &
                                    "Please check patient data!" & ControlChars.Cr & ControlChars.Cr &
                                        GetStack(), "System Error 004")
            End If
            ' Can be Nothing. All three facility segments and both facility REF segments test for
            ' that before reading any column.
            Dim rwFacility As DataRow = Main.DM.Facility.GetRowById2(CInt(rwClaim("IDFACILITY")))

            ' Ordering by ID fixes the service-line order. That order decides which
            ' place-of-service code wins, the order of the diagnosis list, and the order of
            ' aServiceData.
            Dim oDataView_22 As DataView = Main.DM.GetData("select * from TRANSACT where IDCLAIMS=" &
                                                           IdClaim.ToString & " order by ID")
            ' The CLM section is always created, even when the claim has no transactions.
            Claim_CLM = New Section_CLM(MyParent, "oClaim_CLM")

            With Claim_CLM

                ' dMinutCharg is kept here and added to the first service line's charge after the
                ' line loop.
                .dAmount = CDec(rwClaim("TOTALCHARG"))
                .dMinutCharg = CDec(rwClaim("MINUTCHARG"))
                .nMinInUnits = CDec(rwClaim("MININUNITS"))

                ' Each line overwrites cPlaceOfServiceCode, and the loop stops at the first "11".
                ' The result is "11" if any line has it, otherwise the last line's code. With no
                ' lines the property is left as it was.
                For Each rwResult As DataRow In oDataView_22.Table.Rows

                    Dim sPlCode As String = Main.DM.ServPl.GetCodeById(CInt(rwResult("IDSERVPL"))).Trim
                    .cPlaceOfServiceCode = sPlCode
                    If sPlCode = "11" Then
                        Exit For
                    End If
                Next

                ' From here on, IsNotPrFac is True only when the caller passed True and the
                ' winning place of service is "11". In every other case the facility NM1, N3 and
                ' N4 segments are built.
                IsNotPrFac = If(IsNotPrFac And Claim_CLM.cPlaceOfServiceCode = "11", True, False)

                ' Claim-level flags: the signature comes from the patient row, and acceptance of
                ' assignment is true only when the primary insurer's ASSIGNMENT trims to exactly
                ' "Y".
                .cPAN = CStr(rwPatient1("PAN")).Trim
                .bSignatureOnFile = CBool(rwPatient2("ISSIGN"))
                .bAccepted = If(CStr(rwInsurPri("ASSIGNMENT")).Trim = "Y", True, False)
                .nConditionReleated = CInt(rwClaim("IDCLACON"))
                ' An IDSTATE of 0 or less leaves the state code blank instead of looking up a
                ' state row.
                .cState = If(rwInt(rwClaim, "IDSTATE") > 0,
                             rwStr(Main.DM.States.GetRowById2(CInt(rwClaim("IDSTATE"))), "CODE").Trim, "")

                ' The claim number on the CLM section is always set to 0 here.
                .nClaimNumber = 0

            End With


            ' The code treats 1899-12-30 as an empty date. HOSPFROM and HOSPTO are compared to it
            ' without a DBNull test, unlike the dates that follow.
            If CDate(rwClaim("HOSPFROM")) <> New Date(1899, 12, 30) Then

                oDateHospFrom_DTP = New Section_DTP(MyParent, "oDateHospFrom_DTP")
                With oDateHospFrom_DTP
                    .nType = DTP_Type.Admission
                    .dDate = CDate(rwClaim("HOSPFROM"))
                End With
            End If


            If CDate(rwClaim("HOSPTO")) <> New Date(1899, 12, 30) Then

                oDateHospTo_DTP = New Section_DTP(MyParent, "oDateHospTo_DTP")
                With oDateHospTo_DTP
                    .nType = DTP_Type.Discharge
                    .dDate = CDate(rwClaim("HOSPTO"))
                End With
            End If

            ' For each optional date column, a DTP section is created only when the value is
            ' neither DBNull nor the empty-date marker. AndAlso stops CDate from ever seeing
            ' DBNull.
            If Not (TypeOf (rwClaim("LOCDATE")) Is DBNull) AndAlso
                CDate(rwClaim("LOCDATE")) <> New Date(1899, 12, 30) Then

                oDateAccident_DTP = New Section_DTP(MyParent, "oDateAccident_DTP")
                With oDateAccident_DTP
                    .nType = DTP_Type.LocDate
                    .dDate = CDate(rwClaim("LOCDATE"))
                End With
            End If

            If Not (TypeOf (rwClaim("FIRSTDATE")) Is DBNull) AndAlso
                CDate(rwClaim("FIRSTDATE")) <> New Date(1899, 12, 30) Then

                oDateFirstDate_DTP = New Section_DTP(MyParent, "oDateFirstDate_DTP")
                With oDateFirstDate_DTP
                    .nType = DTP_Type.DateFirstDate
                    .dDate = CDate(rwClaim("FIRSTDATE"))
                End With
            End If

            If Not (TypeOf (rwClaim("ACUTEMAN")) Is DBNull) AndAlso
                CDate(rwClaim("ACUTEMAN")) <> New Date(1899, 12, 30) Then

                oDateAcuteMan_DTP = New Section_DTP(MyParent, "oDateAcuteMan_DTP")
                With oDateAcuteMan_DTP
                    .nType = DTP_Type.DateAcuteMan
                    .dDate = CDate(rwClaim("ACUTEMAN"))
                End With
            End If

            If Not (TypeOf (rwClaim("LASTSEEN")) Is DBNull) AndAlso
                CDate(rwClaim("LASTSEEN")) <> New Date(1899, 12, 30) Then

                oDateLastSeen_DTP = New Section_DTP(MyParent, "oDateLastSeen_DTP")
                With oDateLastSeen_DTP
                    .nType = DTP_Type.DateLastSeen
                    .dDate = CDate(rwClaim("LASTSEEN"))
                End With
            End If

            If Not (TypeOf (rwClaim("CURRILLNES")) Is DBNull) AndAlso
                CDate(rwClaim("CURRILLNES")) <> New Date(1899, 12, 30) Then

                oDateCurIllness_DTP = New Section_DTP(MyParent, "oDateCurIllness_DTP")
                With oDateCurIllness_DTP
                    .nType = DTP_Type.DateCurIllness
                    .dDate = CDate(rwClaim("CURRILLNES"))
                End With

            End If

            ' When billing the secondary payer, the DTP object is created first. Its type and date
            ' are filled only if exactly one matching PAYNADJ row exists with a non-null PNBDATE,
            ' so with zero or several rows the object stays unfilled.
            If typeIndex = SECONDARY Then
                oDatePrimaryPaid_DTP = New Section_DTP(MyParent, "oDatePrimaryPaid_DTP")
                Dim oData As DataView =
                    Main.DM.GetData("select PNBDATE from PAYNADJ " &
                                    "where PNBTYPE=1 and PNBTYPE2=1 " &
                                    "and IDCLAIMS = " & IdClaim.ToString)

                If oData.Table.Rows.Count = 1 Then
                    If Not TypeOf (oData.Table.Rows(0)("PNBDATE")) Is DBNull Then
                        oDatePrimaryPaid_DTP.nType = DTP_Type.PrimaryPaid
                        oDatePrimaryPaid_DTP.dDate = CDate(oData.Table.Rows(0)("PNBDATE"))
                    End If
                End If
            End If


            ' A blank or whitespace-only prior-authorisation code produces no REF segment;
            ' otherwise the trimmed code is sent as type G1.
            Dim s As String = Main.DM.PriorAut.GetCodeById(CInt(rwClaim("IDPRIORAUT")))
            If s.Trim.Length > 0 Then
                'oPriorAut_REF 
                oPriorAut_REF = New Section_REF(MyParent, "oPriorAut_REF")
                oPriorAut_REF.nType = REF_Type.PriorAuthorization_G1
                oPriorAut_REF.cCode = s.Trim
            End If

            ' The CLIA segment is stored as ready-made segment text with its "~" terminator.
            If rwPatientDefs.CliaId.Trim <> "" Then
                'CliaId
                CliaId = New Section(MyParent, "CliaId")
                CliaId.Value.Add("REF*X4*" & rwPatientDefs.CliaId.Trim & "~")
            End If

            ' Anesthesia minutes are worked out here once and passed to every service line. They
            ' stay 0 when ANESFROM is blank or either time fails to parse.
            Dim culture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
            Dim ts As TimeSpan

            Dim tTIME1 As DateTime
            Dim tTIME2 As DateTime

            Dim nMinutes As Integer = 0
            ' This check trims ANESFROM first, so a value made only of spaces skips parsing
            ' altogether.
            If Not CStr(rwClaim("ANESFROM")).Trim = "" Then
                Try
                    ' ParseExact with "HH:mm" accepts only two-digit 24-hour times such as
                    ' "07:05". Any other form throws and is mapped to the empty-date marker, which
                    ' then blocks the subtraction.
                    tTIME1 = DateTime.ParseExact(CStr(rwClaim("ANESFROM")), "HH:mm", culture)
                Catch ex As Exception
                    tTIME1 = New Date(1899, 12, 30)
                End Try
                Try
                    tTIME2 = DateTime.ParseExact(CStr(rwClaim("ANESTO")), "HH:mm", culture)
                Catch ex As Exception
                    tTIME2 = New Date(1899, 12, 30)
                End Try
                If Not (tTIME1 = New Date(1899, 12, 30) Or
                 tTIME2 = New Date(1899, 12, 30)) Then

                    ts = tTIME2.Subtract(tTIME1)
                    ' A negative span means the times cross midnight, so one day is added. For
                    ' 23:30 to 00:45, the span is -22:45; adding 24:00 gives 1:15, or 75 minutes.
                    If ts.Ticks < 0 Then
                        Dim add As TimeSpan = New TimeSpan(1, 0, 0, 0)
                        ts = ts.Add(add)
                    End If

                    ' Convert.ToInt32 rounds TotalMinutes to the nearest whole number, with halves
                    ' going to the even neighbour. Because the times hold only hours and minutes,
                    ' the span is already a whole number of minutes.
                    nMinutes = Convert.ToInt32(ts.TotalMinutes)
                End If
            End If

            'PatDefBox19
            If rwPatientDefs.Box19.Trim <> "" Then

                ' The Box 19 text goes out as an NTE segment with qualifier ADD, trimmed and
                ' terminated with "~".
                PatDefBox19 = New Section(MyParent, "PatDefBox19")
                PatDefBox19.Value.Add("NTE*ADD*" & rwPatientDefs.Box19.Trim & "~")

            End If

            'oPaid_AMT
            Dim oDataView_As As DataView
            ' SUM returns one row even when nothing matches, and its AMOUNT is then DBNull, which
            ' the nested test screens out. The amount is sent only when it is positive and the
            ' primary insurer's ISPAYM1500 flag is set.
            oDataView_As =
                    Main.DM.GetData("select sum(AMOUNT) as AMOUNT from PAYNADJ " &
                                    "where PNBTYPE=1 and PNBTYPE2=3 " &
                                    "and IDCLAIMS=" & IdClaim.ToString)
            If oDataView_As.Table.Rows.Count = 1 Then
                If Not TypeOf (oDataView_As.Table.Rows(0)("AMOUNT")) Is DBNull Then
                    Dim r As Decimal = CDec(oDataView_As.Table.Rows(0)("AMOUNT"))
                    If r > Decimal.Zero AndAlso CBool(rwInsurPri("ISPAYM1500")) Then

                        oPaid_AMT = New Section_AMT(MyParent, "oPaid_AMT")
                        oPaid_AMT.nAmountQualifier = AMTAmountQualifier.PatientAmountPaid
                        oPaid_AMT.nPaid = r
                    End If
                End If
            End If


            ' The secondary insured's demographics come from the patient when the secondary
            ' insurance row has ASSAME set, and from the insurance row itself otherwise.
            If typeIndex = SECONDARY Then
                oSecondaryInsuredDemographics_DMG = New Section_DMG(MyParent, "oSecondaryInsuredDemographics_DMG")

                Dim sSex As String
                If CBool(rwSecInsur("ASSAME")) Then
                    oSecondaryInsuredDemographics_DMG.dBirthday = CDate(rwPatient2("DOB"))
                    sSex = CStr(rwPatient2("SEX")).Trim

                Else
                    oSecondaryInsuredDemographics_DMG.dBirthday = CDate(rwSecInsur("DOB"))
                    sSex = CStr(rwSecInsur("SEX")).Trim
                End If
                ' Any sex value other than a trimmed "M" or "F", including blank, is sent as "U".
                If sSex = "M" Then
                    oSecondaryInsuredDemographics_DMG.cSex = "M"
                ElseIf sSex = "F" Then
                    oSecondaryInsuredDemographics_DMG.cSex = "F"
                Else
                    oSecondaryInsuredDemographics_DMG.cSex = "U"
                End If

            End If

            'oDiagnoses
            Dim aDiagnoses As New ArrayList
            ' Collects the distinct positive diagnosis IDs in order of first appearance: line by
            ' line, then column 1 to 6 within each line. For example, line A with 5, 9 and line B
            ' with 9, 3 give the list 5, 9, 3.
            For Each rw As DataRow In oDataView_22.Table.Rows

                If CInt(rw("IDDIAGNOS")) > 0 AndAlso Not aDiagnoses.Contains(CInt(rw("IDDIAGNOS"))) Then
                    aDiagnoses.Add(CInt(rw("IDDIAGNOS")))
                End If
                If CInt(rw("IDDIAGNOS2")) > 0 AndAlso Not aDiagnoses.Contains(CInt(rw("IDDIAGNOS2"))) Then
                    aDiagnoses.Add(CInt(rw("IDDIAGNOS2")))
                End If
                If CInt(rw("IDDIAGNOS3")) > 0 AndAlso Not aDiagnoses.Contains(CInt(rw("IDDIAGNOS3"))) Then
                    aDiagnoses.Add(CInt(rw("IDDIAGNOS3")))
                End If
                If CInt(rw("IDDIAGNOS4")) > 0 AndAlso Not aDiagnoses.Contains(CInt(rw("IDDIAGNOS4"))) Then
                    aDiagnoses.Add(CInt(rw("IDDIAGNOS4")))
                End If
                If CInt(rw("IDDIAGNOS5")) > 0 AndAlso Not aDiagnoses.Contains(CInt(rw("IDDIAGNOS5"))) Then
                    aDiagnoses.Add(CInt(rw("IDDIAGNOS5")))
                End If
                If CInt(rw("IDDIAGNOS6")) > 0 AndAlso Not aDiagnoses.Contains(CInt(rw("IDDIAGNOS6"))) Then
                    aDiagnoses.Add(CInt(rw("IDDIAGNOS6")))
                End If

            Next

            'oAcuteCond_DTP
            If CInt(rwClaim("CONDINDEX")) <> 0 Then
                ' The acute-condition section is created only for a non-zero CONDINDEX, and
                ' carries the X-ray flag with it.
                oAcuteCond_DTP = New Section_ACUTE_COND(MyParent, "Acute Condition")
                oAcuteCond_DTP.nCondIndex = CInt(rwClaim("CONDINDEX"))
                oAcuteCond_DTP.lXRay = CBool(rwClaim("ISXRAYS"))
            End If

            'Diagnoses_HI
            Diagnoses_HI = New Section_HI(MyParent, "Diagnoses_HI")
            ' cDiagnosisCodes starts empty so that the first code gets the ":" prefix and later
            ' codes get "*BF:". For example, codes J06.9 and R05 give ":J069*BF:R05".
            Diagnoses_HI.cDiagnosisCodes = ""

            Dim i2 As Integer = 0
            Dim aSentDiagnoses As New ArrayList

            ' At most the first six distinct IDs are examined. An ID whose code is blank after the
            ' dots are removed is skipped but still counts toward the six, so fewer than six codes
            ' may be sent.
            For Each nDiagnControlNumber As Integer In aDiagnoses
                i2 += 1
                If i2 >= 7 Then Exit For

                ' The dots are removed before the code is checked for length, so "J06.9" is sent
                ' as "J069".
                Dim s2 As String = Main.DM.Diagnos.GetCodeById(nDiagnControlNumber).Replace(".", "").Trim
                If s2.Length > 0 Then
                    aSentDiagnoses.Add(nDiagnControlNumber)
                    If Diagnoses_HI.cDiagnosisCodes.Length > 0 Then
                        Diagnoses_HI.cDiagnosisCodes &= "*BF:" & s2
                    Else
                        Diagnoses_HI.cDiagnosisCodes &= ":" & s2
                    End If
                End If
            Next
            ' Service line pointers refer only to the codes actually sent in HI.
            aDiagnoses = aSentDiagnoses

            'ordering provider
            Dim rwOrdProvider As DataRow
            ' The ordering-provider NM1 is built from pieces added in order. The middle name is
            ' omitted when blank, and the NPI part is added only when PROVNPI is not blank;
            ' otherwise a bare "~" ends the segment.
            If CInt(rwClaim("IDORDPROV")) > 0 Then
                rwOrdProvider = Main.DM.Phys.GetRowById(CInt(rwClaim("IDORDPROV")))

                If rwOrdProvider IsNot Nothing Then
                    OrdProvider = New Section(MyParent, "OrdProvider")
                    OrdProvider.Value.Add("NM1*DK*1*")
                    OrdProvider.Value.Add(CStr(rwOrdProvider("LASTNAME")).Trim & "*")
                    OrdProvider.Value.Add(CStr(rwOrdProvider("FIRSTNAME")).Trim & "*")
                    If CStr(rwOrdProvider("MIDDLENAME")).Trim <> "" Then
                        OrdProvider.Value.Add(CStr(rwOrdProvider("MIDDLENAME")).Trim)
                    End If
                    If CStr(rwOrdProvider("PROVNPI")).Trim <> "" Then
                        OrdProvider.Value.Add("***XX*" & CStr(rwOrdProvider("PROVNPI")).Trim & "~")
                    Else
                        OrdProvider.Value.Add("~")
                    End If

                    ' The ordering provider's REF data is built by GetRefData using the primary
                    ' payer's PB33 type, the same helper used for the referring provider.
                    OrdProvider2 = GetRefData("OrdProvider2", rwOrdProvider, PB33Pri)
                End If
            End If

            ' This other-payer block runs only when a secondary insurance row was passed and the
            ' claim is either billed to the secondary payer or the secondary plan is marked
            ' MEDIGAP. Not is applied before AndAlso, so rwInsurSec is never read when it is
            ' Nothing.
            If (Not rwInsurSec Is Nothing) AndAlso ((typeIndex = SECONDARY) Or CBool(rwInsurSec("MEDIGAP"))) Then

                'oSecondaryMedigap_SBR
                oSecondaryMedigap_SBR = New Section_SBR(MyParent, "oSecondaryMedigap_SBR")
                ' When billing a non-primary payer, the other payer described here is the primary,
                ' hence P. When billing the primary, it is the secondary, hence S.
                If typeIndex <> PRIMARY Then
                    oSecondaryMedigap_SBR.nPayerResponsibility = PayerResponsibility.Primary_SBR_P
                Else
                    oSecondaryMedigap_SBR.nPayerResponsibility = PayerResponsibility.Secondary_SBR_S
                End If
                oSecondaryMedigap_SBR.nRelationship = RelationshipType.Self
                ' A Medigap plan sends GROUPNO and any other plan sends IDNO, both taken from the
                ' payer on the other side of the claim: the primary row when billing non-primary,
                ' the secondary row when billing primary.
                If CBool(rwInsurSec("MEDIGAP")) Then
                    If typeIndex <> PRIMARY Then
                        oSecondaryMedigap_SBR.InsurGroup = CStr(rwPrimeInsur("GROUPNO")).Trim
                    Else
                        oSecondaryMedigap_SBR.InsurGroup = CStr(rwSecInsur("GROUPNO")).Trim
                    End If
                Else
                    If typeIndex <> PRIMARY Then
                        oSecondaryMedigap_SBR.InsurGroup = CStr(rwPrimeInsur("IDNO")).Trim
                    Else
                        oSecondaryMedigap_SBR.InsurGroup = CStr(rwSecInsur("IDNO")).Trim
                    End If
                End If
                oSecondaryMedigap_SBR.sName = CStr(rwInsurSec("NAME")).Trim
                ' When billing a non-primary payer, the filing indicator comes from the secondary
                ' plan's insurance type, and any type other than the three listed becomes ZZ. When
                ' billing the primary, Medigap and CI are fixed.
                If typeIndex <> PRIMARY Then
                    oSecondaryMedigap_SBR.nInsuranceTypeCode = InsuranceTypeCode.PrimaryMedigap
                    Select Case CInt(rwInsurSec("IDINSTYPE"))

                        Case Main.DM.InsType.oBlueCrossShield.ID
                            oSecondaryMedigap_SBR.nClaimFilingIndicator = ClaimFilingIndicator.BlueCrossShield_BL

                        Case Main.DM.InsType.oCommercial.ID
                            oSecondaryMedigap_SBR.nClaimFilingIndicator = ClaimFilingIndicator.Commercial_CI

                        Case Main.DM.InsType.oCHAMPUS.ID
                            oSecondaryMedigap_SBR.nClaimFilingIndicator = ClaimFilingIndicator.CHAMPUS_CH

                        Case Else
                            oSecondaryMedigap_SBR.nClaimFilingIndicator = ClaimFilingIndicator.Other_ZZ

                    End Select
                Else
                    oSecondaryMedigap_SBR.nInsuranceTypeCode = InsuranceTypeCode.Medigap
                    oSecondaryMedigap_SBR.nClaimFilingIndicator = ClaimFilingIndicator.Commercial_CI
                End If

                ' Only for non-primary billing: the patient-responsibility total becomes a CAS
                ' section when it is positive. Each line adds either its fixed PATRESPDOL or its
                ' percentage of UNITSCHARG.
                If typeIndex <> PRIMARY Then
                    Dim nTotal As Decimal = Decimal.Zero

                    For Each rwResult As DataRow In oDataView_22.Table.Rows

                        If CBool(rwResult("PATRESPIND")) Then
                            nTotal += CDec(rwResult("PATRESPDOL"))
                        Else
                            ' The percentage share is rounded per line to cents. For example, 20
                            ' percent of 150.00 adds 30.00 to the total.
                            nTotal += Math.Round(CDec(rwResult("PATRESPPER")) * CDec(rwResult("UNITSCHARG")) / 100, 2)
                        End If
                    Next

                    If nTotal > Decimal.Zero Then
                        oClaimAdjustment = New Section_CAS(MyParent, "oClaimAdjustment")
                        oClaimAdjustment.nAmount = nTotal
                    End If
                End If

                'oSecondaryMedigap2_SBR
                oSecondaryMedigap2_SBR = New Section_OI(MyParent, "oSecondaryMedigap2_SBR")

                ' The other-payer insured is the primary policy's insured when billing the
                ' secondary payer, and the secondary policy's insured otherwise. ASSAME makes it
                ' the patient, with middle name; otherwise the insurance row's name is used with a
                ' blank middle name.
                oSecondaryMedigapInsured = New Section_NM1(MyParent, "oSecondaryMedigapInsured")
                oSecondaryMedigapInsured.nType = EntityIdentifierCode.Insured
                If typeIndex = SECONDARY Then
                    If CBool(rwPrimeInsur("ASSAME")) Then
                        oSecondaryMedigapInsured.cLastName = CStr(rwPatient1("LASTNAME")).Trim
                        oSecondaryMedigapInsured.cFirstName = CStr(rwPatient1("FIRSTNAME")).Trim
                        oSecondaryMedigapInsured.cMiddleName = CStr(rwPatient1("MIDDLENAME")).Trim
                    Else
                        oSecondaryMedigapInsured.cLastName = CStr(rwPrimeInsur("LASTNAME")).Trim
                        oSecondaryMedigapInsured.cFirstName = CStr(rwPrimeInsur("FIRSTNAM")).Trim
                        oSecondaryMedigapInsured.cMiddleName = ""
                    End If

                    oSecondaryMedigapInsured.nCodeID = CodeID.InsuredSSN_MI
                    oSecondaryMedigapInsured.cID = CStr(rwPrimeInsur("IDNO")).Trim
                Else
                    ' When billing primary with no secondary slot on file, the insured section
                    ' stays without name or ID.
                    If Not rwSecInsur Is Nothing Then
                        If CBool(rwSecInsur("ASSAME")) Then
                            oSecondaryMedigapInsured.cLastName = CStr(rwPatient1("LASTNAME")).Trim
                            oSecondaryMedigapInsured.cFirstName = CStr(rwPatient1("FIRSTNAME")).Trim
                            oSecondaryMedigapInsured.cMiddleName = CStr(rwPatient1("MIDDLENAME")).Trim
                        Else
                            oSecondaryMedigapInsured.cLastName = CStr(rwSecInsur("LASTNAME")).Trim
                            oSecondaryMedigapInsured.cFirstName = CStr(rwSecInsur("FIRSTNAM")).Trim
                            oSecondaryMedigapInsured.cMiddleName = ""
                        End If

                        oSecondaryMedigapInsured.nCodeID = CodeID.InsuredSSN_MI
                        oSecondaryMedigapInsured.cID = CStr(rwSecInsur("IDNO")).Trim
                    End If
                End If


                ' The other payer's NM1 always takes the name and payer identifier from the
                ' rwInsurSec row the caller passed, not from the slot looked up by type.
                oSecondaryMedigapInsurance = New Section_NM1(MyParent, "oSecondaryMedigapInsurance")
                oSecondaryMedigapInsurance.nType = EntityIdentifierCode.Payer_PR2
                oSecondaryMedigapInsurance.cLastName = CStr(rwInsurSec("NAME")).Trim
                oSecondaryMedigapInsurance.nCodeID = CodeID.PayerID
                oSecondaryMedigapInsurance.cID = CStr(rwInsurSec("IDENTIF")).Trim
                oSecondaryMedigapInsurance.cIdentificationCode = ""
            End If


            'oPrimaryPaid
            Dim nAmount As Decimal = Decimal.Zero
            ' The payer-paid amount sums PAYNADJ rows with PNBTYPE2 of 1 or 7, and a section is
            ' made only for a positive total. nAmount is reused and reset below.
            If typeIndex <> PRIMARY Then

                oDataView_As =
                    Main.DM.GetData("select sum(AMOUNT) as AMOUNT from PAYNADJ " &
                                    "where (PNBTYPE=1) and (PNBTYPE2=1 or PNBTYPE2=7) " &
                                    "and IDCLAIMS = " & IdClaim.ToString)

                If oDataView_As.Table.Rows.Count = 1 Then
                    If Not TypeOf (oDataView_As.Table.Rows(0)("AMOUNT")) Is DBNull Then
                        nAmount = CDec(oDataView_As.Table.Rows(0)("AMOUNT"))

                        If nAmount > Decimal.Zero Then
                            oPrimaryPaid = New Section_AMT(MyParent, "oPrimaryPaid")
                            oPrimaryPaid.nAmountQualifier = AMTAmountQualifier.PayerAmountPaid
                            oPrimaryPaid.nPaid = nAmount
                        End If
                    End If
                End If

            End If
            'oPatientPaid
            If typeIndex <> PRIMARY Then
                nAmount = Decimal.Zero

                ' Repeats the patient-responsibility sum from the CAS block, but over a fresh,
                ' unordered query. The total does not depend on row order, so both sums agree for
                ' the same claim.
                Dim oDataView_44 As DataView =
                    Main.DM.GetData("select * from TRANSACT where IDCLAIMS = " & IdClaim.ToString)
                For Each rwResult As DataRow In oDataView_44.Table.Rows

                    If CBool(rwResult("PATRESPIND")) Then
                        nAmount += CDec(rwResult("PATRESPDOL"))
                    Else
                        nAmount += Math.Round(CDec(rwResult("PATRESPPER")) * CDec(rwResult("UNITSCHARG")) / 100, 2)
                    End If
                Next
                If nAmount > Decimal.Zero Then
                    oPatientPaid = New Section_AMT(MyParent, "oPatientPaid")
                    oPatientPaid.nAmountQualifier = AMTAmountQualifier.PatientsResponsibility
                    oPatientPaid.nPaid = nAmount
                End If

            End If

            ' For the referring provider, a row with ID 0 still gets an NM1 object, but its type
            ' is NoValue. A tax ID sets SSN or EIN by TAXISSSN, and a non-blank NPI then overrides
            ' that code type with the NPI.
            If Not rwSuperVisor Is Nothing Then
                'oRefProvData_NM1

                oRefProvData_NM1 = New Section_NM1(MyParent, "oRefProvData_NM1")
                If CInt(rwSuperVisor("ID")) = 0 Then
                    oRefProvData_NM1.nType = EntityIdentifierCode.NoValue
                Else
                    oRefProvData_NM1.nType = EntityIdentifierCode.ReferringProvider
                End If
                oRefProvData_NM1.cLastName = CStr(rwSuperVisor("LASTNAME")).Trim
                oRefProvData_NM1.cFirstName = CStr(rwSuperVisor("FIRSTNAME")).Trim
                oRefProvData_NM1.cMiddleName = CStr(rwSuperVisor("MIDDLENAME")).Trim

                If CStr(rwSuperVisor("TAXID")).Trim.Length > 0 Then
                    If CBool(rwSuperVisor("TAXISSSN")) Then
                        oRefProvData_NM1.nCodeID = CodeID.BillingProviderSSN
                    Else
                        oRefProvData_NM1.nCodeID = CodeID.BillingProviderEIN
                    End If
                    oRefProvData_NM1.cID = CStr(rwSuperVisor("TAXID")).Trim
                Else
                    oRefProvData_NM1.nCodeID = CodeID.NONE
                End If
                If CStr(rwSuperVisor("PROVNPI")).Trim <> "" Then
                    oRefProvData_NM1.nCodeID = CodeID.IsNPICode
                    oRefProvData_NM1.NPICode = CStr(rwSuperVisor("PROVNPI")).Trim
                End If

            End If

            If Not rwSuperVisor Is Nothing Then
                RefData = GetRefData("RefData", rwSuperVisor, PB33Pri)
            End If
            ' A referring secondary ID is added only when the primary and secondary insurance IDs
            ' passed in differ and the referring row has a real, positive ID.
            If Not rwSuperVisor Is Nothing AndAlso
                IdPriInsur <> IdSecInsur AndAlso
                CInt(rwSuperVisor("ID")) > 0 Then
                'oRefferingSecondaryIdentification_REFXX
                oRefferingSecondaryIdentification_REFXX = MyParent.NewSecInsId3(rwSuperVisor, rwInsurSec)
            End If


            ' The rendering NM1 is assembled as raw segment text. A blank first name still yields
            ' its "*" separator, so the element positions stay fixed.
            If Not rwRendering Is Nothing Then
                'RendProvData
                RendProvData = New Section(MyParent, "RendProvData")
                RendProvData.Value.Add("NM1*82*1*")
                RendProvData.Value.Add(CStr(rwRendering("LASTNAME")).Trim & "*")
                If Not CStr(rwRendering("FIRSTNAME")).Trim = "" Then
                    RendProvData.Value.Add(CStr(rwRendering("FIRSTNAME")).Trim & "*")
                Else
                    RendProvData.Value.Add("*")
                End If
                RendProvData.Value.Add(CStr(rwRendering("MIDDLENAME")).Trim & "***")
                ' With IsNPI2 on, the NPI is sent only when the billed plan has PRNTTAXID set and
                ' the provider has an NPI. Otherwise the tax ID is sent with 34 when it is an SSN
                ' and 24 when it is not. A blank tax ID sends no ID.
                If Main.SI.IsNPI2 Then
                    If rwInsPlan IsNot Nothing AndAlso Not TypeOf (rwInsPlan("PRNTTAXID")) Is System.DBNull AndAlso
                        CBool(rwInsPlan("PRNTTAXID")) AndAlso Not CStr(rwRendering("PROVNPI")).Trim = "" Then
                        RendProvData.Value.Add("XX*" & CStr(rwRendering("PROVNPI")).Trim)
                    Else
                        If Not CStr(rwRendering("TAXID")).Trim = "" Then
                            If CBool(rwRendering("TAXISSSN")) Then
                                RendProvData.Value.Add("34*" & CStr(rwRendering("TAXID")).Trim)
                            Else
                                RendProvData.Value.Add("24*" & CStr(rwRendering("TAXID")).Trim)
                            End If
                        End If
                    End If
                Else
                    If Not CStr(rwRendering("TAXID")).Trim = "" Then
                        If CBool(rwRendering("TAXISSSN")) Then
                            RendProvData.Value.Add("34*" & CStr(rwRendering("TAXID")).Trim)
                        Else
                            RendProvData.Value.Add("24*" & CStr(rwRendering("TAXID")).Trim)
                        End If
                    End If
                End If

                ' The terminator is added on every path, including when no identifier was
                ' appended.
                RendProvData.Value.Add("~")

                'oTaxonomy_PRV
                Dim sTaxonomy As String = CStr(rwRendering("TAXONOMY")).Trim
                ' A taxonomy PRV segment is made for a non-blank taxonomy unless the billed plan
                ' has ISNOTTAXN set. When there is no plan row, the segment is always allowed.
                If Not sTaxonomy = "" AndAlso Not (rwInsPlan IsNot Nothing AndAlso CBool(rwInsPlan("ISNOTTAXN"))) Then

                    oTaxonomy_PRV = New Section_PRV(MyParent, "oTaxonomy_PRV", sTaxonomy)

                End If

                'Insur24J
                Insur24J = MyParent.GetInsur24J(rwRendering, rwPatient2, "Insur24J", True)

                ' The rendering secondary ID depends on the IdSecInsur argument being positive,
                ' not on whether the patient has a secondary slot.
                If IdSecInsur > 0 Then
                    'oRenderingSecondaryIdentification_REF
                    oRenderingSecondaryIdentification_REF =
                        MyParent.NewSecInsId(Rend_ID, rwPatient2, rwRendering, "oRenderingSecondaryIdentification_REF")
                End If
            End If

            ' Only with IsNPI2 on and the rendering row present, and with BILLNPI and TAXID both
            ' non-blank, a REF is added with SY for an SSN tax ID or EI otherwise. It is skipped
            ' when isPrintTaxID is set.
            If Main.SI.IsNPI2 AndAlso rwRendering IsNot Nothing Then
                'Rendering Supervisor provider
                If Not CStr(rwRendering("BILLNPI")).Trim = "" And
                    Not CStr(rwRendering("BILLNPI")).Trim = "" AndAlso
                    Not CStr(rwRendering("TAXID")).Trim = "" Then

                    If Not isPrintTaxID Then

                        SuperViser2 = New Section(MyParent, "SuperViser2")
                        If CBool(rwRendering("TAXISSSN")) Then
                            SuperViser2.Value.Add("REF*SY*" & CStr(rwRendering("TAXID")).Trim & "~")
                        Else
                            SuperViser2.Value.Add("REF*EI*" & CStr(rwRendering("TAXID")).Trim & "~")
                        End If

                    End If

                End If
            End If

            'oSuperviserSecondaryIdentification_REFXX
            oSuperviserSecondaryIdentification_REFXX = New Section_REF(MyParent, "oSuperviserSecondaryIdentification_REFXX")
            ' This REF object is always created. Its qualifier comes from the primary payer's PB33
            ' code, and its type drops to NoValue when the looked-up ID is blank.
            oSuperviserSecondaryIdentification_REFXX.nType = REF_Type.RenderingIdentification_XX
            oSuperviserSecondaryIdentification_REFXX.XXCode = Main.DM.InsTypePB33.GetCodeById(PB33Pri)

            ' The ID is fetched for the claim's rendering provider by insurance type 7 and ID type
            ' ID24k. Its trimmed length decides whether the REF is sent.
            Dim ss As String = Main.DM.Phys.GetIDByInsType(CInt(rwClaim("IDRENDPROV")), 7, bsDbfDatasetPhys.IDType.ID24k)
            oSuperviserSecondaryIdentification_REFXX.cCode = ss
            If oSuperviserSecondaryIdentification_REFXX.cCode.Trim.Length = 0 Then
                oSuperviserSecondaryIdentification_REFXX.nType = REF_Type.NoValue
            End If

            ' The facility name, street and city/state/ZIP segments share the same gate. A
            ' facility row with ID 0 or less still creates each object, but with type NoValue and
            ' no data.
            If Not IsNotPrFac AndAlso Not rwFacility Is Nothing Then
                'oFacilityData_NM1
                oFacilityData_NM1 = New Section_NM1(MyParent, "oFacilityData_NM1")
                ' Id is stored on the section before the branch, so the section's ID and the
                ' facility row's ID always agree.
                oFacilityData_NM1.Id = CInt(rwFacility("ID"))
                If oFacilityData_NM1.Id > 0 Then
                    oFacilityData_NM1.nType = EntityIdentifierCode.Facility
                    oFacilityData_NM1.cLastName = CStr(rwFacility("FACILITY")).Trim
                    oFacilityData_NM1.NPICode = CStr(rwFacility("FACNPI")).Trim
                Else
                    oFacilityData_NM1.nType = EntityIdentifierCode.NoValue
                End If

            End If
            If Not IsNotPrFac AndAlso Not rwFacility Is Nothing Then
                'oFacilityAddress_N3
                oFacilityAddress_N3 = New Section_N3(MyParent, "oFacilityAddress_N3")
                oFacilityAddress_N3.Id = CInt(rwFacility("ID"))
                If oFacilityAddress_N3.Id > 0 Then
                    oFacilityAddress_N3.nType = EntityIdentifierCode.Facility
                    oFacilityAddress_N3.cAddress1 = CStr(rwFacility("ADDRESS")).Trim
                    oFacilityAddress_N3.cAddress2 = ""
                Else
                    oFacilityAddress_N3.nType = EntityIdentifierCode.NoValue
                End If
            End If
            If Not IsNotPrFac AndAlso Not rwFacility Is Nothing Then
                'oFacilityAddress2_N4
                oFacilityAddress2_N4 = New Section_N4(MyParent, "oFacilityAddress2_N4")
                oFacilityAddress2_N4.Id = CInt(rwFacility("ID"))
                If oFacilityAddress2_N4.Id > 0 Then
                    oFacilityAddress2_N4.nType = EntityIdentifierCode.Facility
                    oFacilityAddress2_N4.cCity = CStr(rwFacility("CITY")).Trim
                    oFacilityAddress2_N4.cZipCode = CStr(rwFacility("ZIP")).Trim
                    oFacilityAddress2_N4.cZipExt = CStr(rwFacility("ZIPEXT")).Trim
                    ' The facility state code is looked up from IDSTATE with no check for 0,
                    ' unlike the claim's state above.
                    oFacilityAddress2_N4.cState = Main.DM.States.GetCodeById(CInt(rwFacility("IDSTATE"))).Trim
                Else
                    oFacilityAddress2_N4.nType = EntityIdentifierCode.NoValue
                End If
            End If


            ' oRefData is reused for the primary and secondary facility REF segments and is
            ' cleared between them, so a PB33 type that matches no case leaves the target field
            ' Nothing.
            Dim oRefData As Section_REF = Nothing

            If Not IsNotPrFac AndAlso Not rwFacility Is Nothing AndAlso CInt(rwFacility("ID")) > 0 Then
                Dim sSection As String = "oFacilityData_REF"

                ' The primary insurer's PB33 type chooses the facility ID column and qualifier:
                ' BLUEID for Blue Cross or Blue Shield, then MEDICARE or MEDICAID. A blank value
                ' keeps the object but sets its type to NoValue.
                Select Case CInt(rwInsurPri("PB33"))
                    Case Main.DM.InsTypePB33.IdBlueCross
                        oRefData = New Section_REF(MyParent, sSection)
                        oRefData.nType = REF_Type.BlueCross_1A
                        oRefData.cCode = CStr(rwFacility("BLUEID")).Trim
                        If oRefData.cCode.Trim.Length = 0 Then
                            oRefData.nType = REF_Type.NoValue
                        End If
                    Case Main.DM.InsTypePB33.IdBlueShield
                        oRefData = New Section_REF(MyParent, sSection)
                        oRefData.nType = REF_Type.BlueShield_1B
                        oRefData.cCode = CStr(rwFacility("BLUEID")).Trim
                        If oRefData.cCode.Trim.Length = 0 Then
                            oRefData.nType = REF_Type.NoValue
                        End If
                    Case Main.DM.InsTypePB33.IdMedicare
                        oRefData = New Section_REF(MyParent, sSection)
                        oRefData.nType = REF_Type.Medicare_1C
                        oRefData.cCode = CStr(rwFacility("MEDICARE")).Trim
                        If oRefData.cCode.Trim.Length = 0 Then
                            oRefData.nType = REF_Type.NoValue
                        End If
                    Case Main.DM.InsTypePB33.IdMedicaid
                        oRefData = New Section_REF(MyParent, sSection)
                        oRefData.nType = REF_Type.Medicaid_1D
                        oRefData.cCode = CStr(rwFacility("MEDICAID")).Trim
                        If oRefData.cCode.Length = 0 Then
                            oRefData.nType = REF_Type.NoValue
                        End If
                End Select

                ' This assignment always runs inside the block, so an unmatched PB33 type sets
                ' oFacilityData_REF to Nothing rather than leaving an older value.
                oFacilityData_REF = oRefData
            End If


            oRefData = Nothing
            ' The secondary facility REF follows the same mapping keyed on the secondary insurer's
            ' PB33, but it is not gated by IsNotPrFac. Facility ID references can therefore still
            ' be sent when the facility name segments are not.
            If Not rwFacility Is Nothing AndAlso CInt(rwFacility("ID")) > 0 AndAlso Not rwInsurSec Is Nothing Then
                Dim sSection As String = "oFacSecData_REF"

                Select Case CInt(rwInsurSec("PB33"))
                    Case Main.DM.InsTypePB33.IdBlueCross
                        oRefData = New Section_REF(MyParent, sSection)
                        oRefData.nType = REF_Type.BlueCross_1A
                        oRefData.cCode = CStr(rwFacility("BLUEID")).Trim
                        If oRefData.cCode.Trim.Length = 0 Then
                            oRefData.nType = REF_Type.NoValue
                        End If
                    Case Main.DM.InsTypePB33.IdBlueShield
                        oRefData = New Section_REF(MyParent, sSection)
                        oRefData.nType = REF_Type.BlueShield_1B
                        oRefData.cCode = CStr(rwFacility("BLUEID")).Trim
                        If oRefData.cCode.Trim.Length = 0 Then
                            oRefData.nType = REF_Type.NoValue
                        End If
                    Case Main.DM.InsTypePB33.IdMedicare
                        oRefData = New Section_REF(MyParent, sSection)
                        oRefData.nType = REF_Type.Medicare_1C
                        oRefData.cCode = CStr(rwFacility("MEDICARE")).Trim
                        If oRefData.cCode.Trim.Length = 0 Then
                            oRefData.nType = REF_Type.NoValue
                        End If
                    Case Main.DM.InsTypePB33.IdMedicaid
                        oRefData = New Section_REF(MyParent, sSection)
                        oRefData.nType = REF_Type.Medicaid_1D
                        oRefData.cCode = CStr(rwFacility("MEDICAID")).Trim
                        If oRefData.cCode.Trim.Length = 0 Then
                            oRefData.nType = REF_Type.NoValue
                        End If
                End Select

                oFacSecData_REF = oRefData
            End If


            ' The provider from IDSVPROV fills the supervising-provider NM1. A row with ID 0 gets
            ' type NoValue, but its name and NPI are still copied.
            If Not rwBilling Is Nothing Then
                'oSVProvData_NM1

                oSVProvData_NM1 = New Section_NM1(MyParent, "oSuperVisorProvData_NM1")
                If CInt(rwBilling("ID")) = 0 Then
                    oSVProvData_NM1.nType = EntityIdentifierCode.NoValue
                Else
                    oSVProvData_NM1.nType = EntityIdentifierCode.SupervisingProvider
                End If

                ' The license type picks the column holding the provider's secondary ID: PROVUPIN
                ' for UPIN, REFLICENSE for commercial, and LICENSE for everything else.
                Dim sLicField As String
                Select Case CInt(rwBilling("IDLICTYPE"))

                    Case Main.DM.InsTypePB33.IdProviderUPIN
                        sLicField = "PROVUPIN"
                    Case Main.DM.InsTypePB33.IdCommercial
                        sLicField = "REFLICENSE"
                    Case Else
                        sLicField = "LICENSE"

                End Select

                oSVProvData_NM1.cLastName = CStr(rwBilling("LASTNAME")).Trim
                oSVProvData_NM1.cFirstName = CStr(rwBilling("FIRSTNAME")).Trim
                oSVProvData_NM1.cMiddleName = CStr(rwBilling("MIDDLENAME")).Trim

                ' The REF is made only when the chosen column is non-blank. The qualifier maps
                ' from the same license type, and a type outside the listed seven leaves IdCode
                ' unset.
                If CStr(rwBilling(sLicField)).Trim.Length > 0 Then
                    'oRefSVProvUpin_REFNPI 
                    oRefSVProvUpin_REFNPI = New Section_REFNPI(MyParent, "SuperVisor")
                    oRefSVProvUpin_REFNPI.nType = REF_Type.NPI_XX

                    Select Case CInt(rwBilling("IDLICTYPE"))

                        Case Main.DM.InsTypePB33.IdBlueCross
                            oRefSVProvUpin_REFNPI.IdCode = "1A"
                        Case Main.DM.InsTypePB33.IdBlueShield
                            oRefSVProvUpin_REFNPI.IdCode = "1B"
                        Case Main.DM.InsTypePB33.IdMedicare
                            oRefSVProvUpin_REFNPI.IdCode = "1C"
                        Case Main.DM.InsTypePB33.IdMedicaid
                            oRefSVProvUpin_REFNPI.IdCode = "1D"
                        Case Main.DM.InsTypePB33.IdProviderUPIN
                            oRefSVProvUpin_REFNPI.IdCode = "1G"
                        Case Main.DM.InsTypePB33.IdCommercial
                            oRefSVProvUpin_REFNPI.IdCode = "G2"
                        Case Main.DM.InsTypePB33.IdStateLicense
                            oRefSVProvUpin_REFNPI.IdCode = "0B"

                    End Select

                    oRefSVProvUpin_REFNPI.Group = CStr(rwBilling(sLicField)).Trim
                End If

                ' A non-blank NPI marks the NM1 as carrying an NPI; otherwise nCodeID keeps
                ' whatever the section defaults to.
                If CStr(rwBilling("PROVNPI")).Trim <> "" Then
                    oSVProvData_NM1.nCodeID = CodeID.IsNPICode
                    oSVProvData_NM1.NPICode = CStr(rwBilling("PROVNPI")).Trim
                End If
            End If


            ' The shared LX counter is reset before the service lines are built, so each Load
            ' starts it again from zero.
            Section_LX.nCounter = 0
            ' With no transactions, ReDim to -1 gives an empty array and the loop below does
            ' nothing.
            ReDim aServiceData(oDataView_22.Table.Rows.Count - 1)
            Dim nIndex As Integer = 0
            For Each rwResult As DataRow In oDataView_22.Table.Rows
                Dim IdxN As Integer
                ' 999999999 marks "no pointer" so that unmatched slots sort after real positions;
                ' the marker is turned back into 0 after sorting.
                Dim Idx1 As Integer = 999999999
                Dim Idx2 As Integer = 999999999
                Dim Idx3 As Integer = 999999999
                Dim Idx4 As Integer = 999999999
                Dim Idx5 As Integer = 999999999
                Dim Idx6 As Integer = 999999999
                aServiceData(nIndex) = New ServiceData(MyParent, "aServiceData(" & nIndex.ToString & ")")
                ' Each diagnosis column on the line is mapped to its 1-based position in the
                ' pruned list of codes sent in HI. A diagnosis that was not sent, for example a
                ' seventh distinct one, finds no position and keeps the marker.
                If CInt(rwResult("IDDIAGNOS")) > 0 Then
                    For IdxN = 0 To aDiagnoses.Count - 1
                        If CInt(aDiagnoses(IdxN)) = CInt(rwResult("IDDIAGNOS")) Then
                            Idx1 = IdxN + 1
                            Exit For
                        End If
                    Next
                End If
                If CInt(rwResult("IDDIAGNOS2")) > 0 Then
                    For IdxN = 0 To aDiagnoses.Count - 1
                        If CInt(aDiagnoses(IdxN)) = CInt(rwResult("IDDIAGNOS2")) Then
                            Idx2 = IdxN + 1
                            Exit For
                        End If
                    Next
                End If
                If CInt(rwResult("IDDIAGNOS3")) > 0 Then
                    For IdxN = 0 To aDiagnoses.Count - 1
                        If CInt(aDiagnoses(IdxN)) = CInt(rwResult("IDDIAGNOS3")) Then
                            Idx3 = IdxN + 1
                            Exit For
                        End If
                    Next
                End If
                If CInt(rwResult("IDDIAGNOS4")) > 0 Then
                    For IdxN = 0 To aDiagnoses.Count - 1
                        If CInt(aDiagnoses(IdxN)) = CInt(rwResult("IDDIAGNOS4")) Then
                            Idx4 = IdxN + 1
                            Exit For
                        End If
                    Next
                End If
                If CInt(rwResult("IDDIAGNOS5")) > 0 Then
                    For IdxN = 0 To aDiagnoses.Count - 1
                        If CInt(aDiagnoses(IdxN)) = CInt(rwResult("IDDIAGNOS5")) Then
                            Idx5 = IdxN + 1
                            Exit For
                        End If
                    Next
                End If
                If CInt(rwResult("IDDIAGNOS6")) > 0 Then
                    For IdxN = 0 To aDiagnoses.Count - 1
                        If CInt(aDiagnoses(IdxN)) = CInt(rwResult("IDDIAGNOS6")) Then
                            Idx6 = IdxN + 1
                            Exit For
                        End If
                    Next
                End If

                ' A bubble sort over the six pointers, repeating full passes until a pass changes
                ' nothing. For example, positions 3, marker, 1 become 1, 3, marker, then 1, 3, 0,
                ' 0, 0, 0 after the clean-up below.
                Dim bSwapped As Boolean = True
                While bSwapped
                    bSwapped = False

                    If (Idx1 > Idx2) Then
                        Main.swap(Idx1, Idx2)
                        bSwapped = True
                    End If

                    If (Idx2 > Idx3) Then
                        Main.swap(Idx2, Idx3)
                        bSwapped = True
                    End If

                    If (Idx3 > Idx4) Then
                        Main.swap(Idx3, Idx4)
                        bSwapped = True
                    End If

                    If Idx4 > Idx5 Then
                        Main.swap(Idx4, Idx5)
                        bSwapped = True
                    End If

                    If Idx5 > Idx6 Then
                        Main.swap(Idx5, Idx6)
                        bSwapped = True
                    End If
                End While

                ' After sorting, markers sit only at the end, so each line's pointer list is the
                ' real positions in ascending order followed by zeros.
                If Idx1 = 999999999 Then Idx1 = 0
                If Idx2 = 999999999 Then Idx2 = 0
                If Idx3 = 999999999 Then Idx3 = 0
                If Idx4 = 999999999 Then Idx4 = 0
                If Idx5 = 999999999 Then Idx5 = 0
                If Idx6 = 999999999 Then Idx6 = 0


                ' Each service line gets its own row, its sorted pointers, the anesthesia minutes,
                ' its index, the caller's IsOnly1Pt flag, the claim row and the primary PB33 type.
                aServiceData(nIndex).Load(rwResult, Idx1, Idx2, Idx3, Idx4, Idx5, Idx6, nMinutes, nIndex, IsOnly1Pt, rwClaim, PB33Pri)


                ' The claim's minute charge is added once, only to the first line's charge, and
                ' only after that line's Load has set dCharged.
                If nIndex = 0 Then
                    aServiceData(nIndex).ServiceData_SV1.dCharged += Claim_CLM.dMinutCharg
                End If
                nIndex += 1
            Next


            ' The anesthesia time note is written only when the EnbAnesMinutes setting is on. The
            ' times are parsed again with the same midnight rule used for nMinutes.
            If Main.LC.EnbAnesMinutes Then
                ' Unlike the earlier check, ANESFROM is not trimmed here, so a value made only of
                ' spaces goes to parsing and falls to the empty-date marker, which suppresses the
                ' note.
                If CStr(rwClaim("ANESFROM")) <> "" Then

                    Try
                        tTIME1 = DateTime.ParseExact(CStr(rwClaim("ANESFROM")), "HH:mm", culture)
                    Catch ex As Exception
                        tTIME1 = New Date(1899, 12, 30)
                    End Try
                    Try
                        tTIME2 = DateTime.ParseExact(CStr(rwClaim("ANESTO")), "HH:mm", culture)
                    Catch ex As Exception
                        tTIME2 = New Date(1899, 12, 30)
                    End Try

                    If Not (tTIME1 = New Date(1899, 12, 30) Or
                        tTIME2 = New Date(1899, 12, 30)) Then

                        ts = tTIME2.Subtract(tTIME1)
                        If ts.Ticks < 0 Then
                            Dim add As TimeSpan = New TimeSpan(1, 0, 0, 0)
                            ts = ts.Add(add)
                        End If

                        ' The note reports the stored TOTMINUTES next to the span worked out from
                        ' the times. For 23:30 to 00:45 with 75 stored, the text reads "=75
                        ' MIN-BILLED TIME=75 MIN~", preceded by both times as formatted by
                        ' GetTimeMilString.
                        Dim TOTMIN As Decimal = CDec(rwClaim("TOTMINUTES"))
                        Dim BILLMIN As Decimal = CDec(ts.TotalMinutes)
                        Dim fromTime As String = CStr(rwClaim("ANESFROM"))
                        Dim toTime As String = CStr(rwClaim("ANESTO"))

                        ' The note is stored as a single string in one NTE segment with the ADD
                        ' qualifier.
                        BillingNotes = New Section(MyParent, "BillingNotes")
                        BillingNotes.Value.Add("NTE*ADD*" &
                                             "TIME " & GetTimeMilString(fromTime) &
                                             "-" & GetTimeMilString(toTime) &
                                             "=" & TOTMIN.ToString("##0") &
                                             " MIN-BILLED TIME=" & BILLMIN.ToString("##0") & " MIN~")
                    End If

                End If
            End If

        End Sub

    End Class

End Class
