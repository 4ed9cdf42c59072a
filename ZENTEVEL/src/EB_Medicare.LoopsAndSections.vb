Option Strict Off
Option Explicit On

''' <summary>
''' The X12 837 (004010X098A1) segments of the Medicare file, and the loops that hold them:
''' InsuredData (2000B subscriber, 2000C patient), ClaimsData (2300 claim, 2310 providers, 2320
''' other payer) and ServiceData (2400 service line). Elements are separated by "*", components by
''' ":" (ISA16) and each segment ends with "~".
''' </summary>
Partial Public Class EB_Medicare

#Region " Loops "

    Partial Public Class InsuredData
        ' 2000C patient loop, written only when the patient is not the insured.
        Public oPatientSys_HL As Section_HL
        ''' <summary>
        ''' Created only together with oPatientSys_HL, when the patient is not the insured, so they
        ''' stay Nothing for a self-insured patient. Write tests only the HL before writing all five
        ''' of these.
        ''' </summary>
        Public oPatient_PAT As Section_PAT
        Public oPatientName_NM1 As Section_NM1
        Public oPatientAddress_N3 As Section_N3
        Public oPatientCity_N4 As Section_N4
        Public oPatientDemographics_DMG As Section_DMG

        ''' <summary>
        ''' Fills the subscriber, payer and (when the insured is someone else) patient segments of
        ''' one patient for the policy that typeIndex bills, then one ClaimsData per claim id.
        ''' </summary>
        Public Sub Load(ByVal IdPatient As Integer, ByRef aIdClaims() As Integer, ByVal typeIndex As Integer, ByVal sParentHLID As String, ByVal lMedicare As arMedicares.drMedicare)
            ' The caller's Medicare record is kept on the instance before any of the row lookups
            ' below.
            Medicare = lMedicare
            ' Both patient rows are read by the same id. Names come from the first row; address,
            ' state, ZIP, birth date and sex come from the second, here and in the 2000C block.
            ' Both rows are also handed on to each claim.
            Dim rwPatient1 As DataRow = Main.DM.Patient.GetRowById1(IdPatient)
            Dim rwPatient2 As DataRow = Main.DM.Patient.GetRowById2(IdPatient)

            ' The billed policy and the other policy follow the same pairs as the claim queries
            ' (Primary/Secondary, Secondary/Primary, Tertiary/Secondary, Independent/Tertiary).
            Dim sInsType, sOtherType As String
            ' A typeIndex other than the three named constants falls to Case Else. It bills the
            ' Independent policy, paired with Tertiary as the other one, and the SBR below then
            ' also says Tertiary for it.
            Select Case typeIndex
                Case Main.PRIMARY
                    sInsType = "Primary" : sOtherType = "Secondary"
                Case Main.SECONDARY
                    sInsType = "Secondary" : sOtherType = "Primary"
                Case Main.TERTIARY
                    sInsType = "Tertiary" : sOtherType = "Secondary"
                Case Else
                    sInsType = "Independent" : sOtherType = "Tertiary"
            End Select
            ' Either lookup may come back empty. Every later use of rwPolicy or rwInsurance is
            ' guarded, except the non-self branches, which are only reached when rwPolicy exists
            ' (see IsSelf).
            Dim rwPolicy As DataRow = Main.DM.GetInsRowByType(IdPatient, sInsType)
            Dim rwOtherPolicy As DataRow = Main.DM.GetInsRowByType(IdPatient, sOtherType)
            Dim rwInsurance As DataRow = Nothing
            Dim rwOtherInsurance As DataRow = Nothing
            ' IDINSUR links each policy row to its insurance company row. rwOtherInsurance is not
            ' used here; it is only passed on to the claims.
            If rwPolicy IsNot Nothing Then rwInsurance = Main.DM.Insur.GetRowById2(CInt(rwPolicy("IDINSUR")))
            If rwOtherPolicy IsNot Nothing Then rwOtherInsurance = Main.DM.Insur.GetRowById2(CInt(rwOtherPolicy("IDINSUR")))

            ' IsSelf stays True when there is no billed policy, so the subscriber is then filled
            ' from the patient rows and no 2000C loop is built. When a policy exists, its ASSAME
            ' flag decides.
            Dim IsSelf As Boolean = True
            If rwPolicy IsNot Nothing Then IsSelf = CBool(rwPolicy("ASSAME"))

            '2000B Subscriber
            oInsuredSys_HL = New Section_HL
            ' HL level 22 is the subscriber. Its HL number comes from the shared counter at
            ' construction, and lIsChild is 1 exactly when a 2000C patient HL will follow under
            ' it.
            oInsuredSys_HL.cLevelCode = "22"
            oInsuredSys_HL.cParentID = sParentHLID
            oInsuredSys_HL.lIsChild = Not IsSelf

            ' Payer responsibility follows typeIndex again. Every value other than PRIMARY and
            ' SECONDARY is sent as Tertiary, that is SBR01 T.
            oInsuredInfo_SBR = New Section_SBR("oInsuredInfo_SBR")
            Select Case typeIndex
                Case Main.PRIMARY
                    oInsuredInfo_SBR.nPayerResponsibility = PayerResponsibility.Primary
                Case Main.SECONDARY
                    oInsuredInfo_SBR.nPayerResponsibility = PayerResponsibility.Secondary
                Case Else
                    oInsuredInfo_SBR.nPayerResponsibility = PayerResponsibility.Tertiary
            End Select
            ' Only Self yields a relationship code (18) in SBR02. NotSelf leaves it blank, and the
            ' relationship then goes in the PAT segment of 2000C.
            If IsSelf Then
                oInsuredInfo_SBR.nRelationship = RelationshipType.Self
            Else
                oInsuredInfo_SBR.nRelationship = RelationshipType.NotSelf
            End If
            ' GROUPNO becomes SBR03; without a policy it stays at the section's empty default.
            If rwPolicy IsNot Nothing Then oInsuredInfo_SBR.sReferenceIdentification = Main.rwStr(rwPolicy, "GROUPNO").Trim
            ' InsuranceTypeCode.NONE leaves SBR05 blank.
            oInsuredInfo_SBR.nInsuranceTypeCode = InsuranceTypeCode.NONE
            If rwInsurance Is Nothing Then
                oInsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.NONE
            Else
                ' PB33 of the insurance row selects the SBR09 claim filing code: Medicare gives
                ' MB, Medicaid MC, Blue Cross or Blue Shield BL, CHAMPUS CH, Commercial CI, and
                ' any other id ZZ. With no insurance row, SBR09 is left out.
                Select Case CInt(rwInsurance("PB33"))
                    Case Main.DM.InsTypePB33.IdMedicare
                        oInsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.MedicarePartB
                    Case Main.DM.InsTypePB33.IdMedicaid
                        oInsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.Medicaid
                    Case Main.DM.InsTypePB33.IdBlueCross, Main.DM.InsTypePB33.IdBlueShield
                        oInsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.BlueCrossShiled
                    Case Main.DM.InsTypePB33.IdCHAMPUS
                        oInsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.CHAMPUS
                    Case Main.DM.InsTypePB33.IdCommercial
                        oInsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.Commercial
                    Case Else
                        oInsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.Other
                End Select
            End If

            '2010BA Subscriber name
            oInsuredName_NM1 = New Section_NM1("oInsuredName_NM1")
            ' InsuredSSN makes the ID qualifier MI. The ID itself is the policy's IDNO, set after
            ' the If; when it is blank, Section_NM1 drops both qualifier and ID.
            oInsuredName_NM1.nType = EntityIdentifierCode.Insured
            oInsuredName_NM1.nCodeID = CodeID.InsuredSSN
            oInsuredAddress_N3 = New Section_N3("oInsuredAddress_N3")
            oInsuredCity_N4 = New Section_N4("oInsuredCity_N4")
            oInsuredDemographics_DMG = New Section_DMG
            ' A self-insured subscriber is the patient, so all subscriber data comes from the
            ' patient rows. Otherwise it comes from the policy holder's columns of the policy row,
            ' which carry no middle name, second address line or ZIP extension, hence the blanks.
            If IsSelf Then
                oInsuredName_NM1.cLastName = Main.rwStr(rwPatient1, "LASTNAME").Trim
                oInsuredName_NM1.cFirstName = Main.rwStr(rwPatient1, "FIRSTNAME").Trim
                oInsuredName_NM1.cMiddleName = Main.rwStr(rwPatient1, "MIDDLENAME").Trim
                oInsuredAddress_N3.cAddress1 = Main.rwStr(rwPatient2, "ADDRESS1").Trim
                oInsuredAddress_N3.cAddress2 = Main.rwStr(rwPatient2, "ADDRESS2").Trim
                oInsuredCity_N4.cCity = Main.rwStr(rwPatient2, "CITY").Trim
                ' The state is stored as an id and converted to its code through the States table.
                ' The same lookup is used for the policy holder, the payer and the patient.
                oInsuredCity_N4.cState = Main.DM.States.GetCodeById(Main.rwInt(rwPatient2, "IDSTATE")).Trim
                oInsuredCity_N4.cZipCode = Main.rwStr(rwPatient2, "ZIPCODE").Trim
                oInsuredCity_N4.cZipExt = Main.rwStr(rwPatient2, "ZIPEXT").Trim
                oInsuredDemographics_DMG.dBirthday = CDate(rwPatient2("DOB"))
                oInsuredDemographics_DMG.cSex = SexCode(Main.rwStr(rwPatient2, "SEX"))
            Else
                ' Reached only with a policy row, since IsSelf is False only when rwPolicy exists.
                ' The policy row's column names (FIRSTNAM, ADDRESS) differ from the patient row's.
                oInsuredName_NM1.cLastName = Main.rwStr(rwPolicy, "LASTNAME").Trim
                oInsuredName_NM1.cFirstName = Main.rwStr(rwPolicy, "FIRSTNAM").Trim
                oInsuredName_NM1.cMiddleName = ""
                oInsuredAddress_N3.cAddress1 = Main.rwStr(rwPolicy, "ADDRESS").Trim
                oInsuredAddress_N3.cAddress2 = ""
                oInsuredCity_N4.cCity = Main.rwStr(rwPolicy, "CITY").Trim
                oInsuredCity_N4.cState = Main.DM.States.GetCodeById(Main.rwInt(rwPolicy, "IDSTATE")).Trim
                oInsuredCity_N4.cZipCode = Main.rwStr(rwPolicy, "ZIPCODE").Trim
                oInsuredCity_N4.cZipExt = ""
                oInsuredDemographics_DMG.dBirthday = CDate(rwPolicy("DOB"))
                oInsuredDemographics_DMG.cSex = SexCode(Main.rwStr(rwPolicy, "SEX"))
            End If
            ' Set after both branches because the member ID always comes from the policy, even for
            ' a self-insured subscriber; without a policy it stays blank.
            If rwPolicy IsNot Nothing Then oInsuredName_NM1.cID = Main.rwStr(rwPolicy, "IDNO").Trim

            '2010BB Payer
            oPayer_NM1 = New Section_NM1("oPayer_NM1")
            ' With no insurance row the payer NM1 is still written, carrying only its entity codes
            ' (NM1*PR*2~ after trailing empties are dropped). Its N3 and N4 then stay Nothing, so
            ' Write skips them.
            oPayer_NM1.nType = EntityIdentifierCode.Payer
            oPayer_NM1.nCodeID = CodeID.PayerID
            If rwInsurance IsNot Nothing Then
                oPayer_NM1.cLastName = Main.rwStr(rwInsurance, "NAME").Trim
                oPayer_NM1.cID = Main.rwStr(rwInsurance, "IDENTIF").Trim
                ' The payer's address uses the oSecIns fields. They are created only here, so
                ' their being Nothing tells Write there is no payer address.
                oSecInsAddress_N3 = New Section_N3("oSecInsAddress_N3")
                oSecInsAddress_N3.cAddress1 = Main.rwStr(rwInsurance, "ADDRESS").Trim
                oSecInsAddress_N3.cAddress2 = Main.rwStr(rwInsurance, "ADDRESS2").Trim
                oSecInsCity_N4 = New Section_N4("oSecInsCity_N4")
                oSecInsCity_N4.cCity = Main.rwStr(rwInsurance, "CITY").Trim
                oSecInsCity_N4.cState = Main.DM.States.GetCodeById(Main.rwInt(rwInsurance, "IDSTATE")).Trim
                oSecInsCity_N4.cZipCode = Main.rwStr(rwInsurance, "ZIP").Trim
                oSecInsCity_N4.cZipExt = Main.rwStr(rwInsurance, "ZIPEXT").Trim
            End If

            '2000C Patient, only when the patient is not the insured
            If Not IsSelf Then
                oPatientSys_HL = New Section_HL
                oPatientSys_HL.cLevelCode = "23"
                oPatientSys_HL.cParentID = oInsuredSys_HL.cID
                ' The patient level has no children under it, so HL04 is 0.
                oPatientSys_HL.lIsChild = False
                oPatient_PAT = New Section_PAT
                ' The relationship name is upper-cased and trimmed because Section_PAT matches it
                ' exactly against SPOUSE and CHILD. Any other name, or a blank one, is sent as G8.
                oPatient_PAT.cRelationship = Main.DM.PatIns.GetNameById(Main.rwInt(rwPolicy, "IDPATINS")).ToUpper.Trim
                oPatientName_NM1 = New Section_NM1("oPatientName_NM1")
                oPatientName_NM1.nType = EntityIdentifierCode.Patient
                ' CodeID.NONE means the patient NM1 carries no ID qualifier and no ID.
                oPatientName_NM1.nCodeID = CodeID.NONE
                oPatientName_NM1.cLastName = Main.rwStr(rwPatient1, "LASTNAME").Trim
                oPatientName_NM1.cFirstName = Main.rwStr(rwPatient1, "FIRSTNAME").Trim
                oPatientName_NM1.cMiddleName = Main.rwStr(rwPatient1, "MIDDLENAME").Trim
                oPatientAddress_N3 = New Section_N3("oPatientAddress_N3")
                oPatientAddress_N3.cAddress1 = Main.rwStr(rwPatient2, "ADDRESS1").Trim
                oPatientAddress_N3.cAddress2 = Main.rwStr(rwPatient2, "ADDRESS2").Trim
                oPatientCity_N4 = New Section_N4("oPatientCity_N4")
                oPatientCity_N4.cCity = Main.rwStr(rwPatient2, "CITY").Trim
                oPatientCity_N4.cState = Main.DM.States.GetCodeById(Main.rwInt(rwPatient2, "IDSTATE")).Trim
                oPatientCity_N4.cZipCode = Main.rwStr(rwPatient2, "ZIPCODE").Trim
                oPatientCity_N4.cZipExt = Main.rwStr(rwPatient2, "ZIPEXT").Trim
                oPatientDemographics_DMG = New Section_DMG
                oPatientDemographics_DMG.dBirthday = CDate(rwPatient2("DOB"))
                oPatientDemographics_DMG.cSex = SexCode(Main.rwStr(rwPatient2, "SEX"))
            End If

            ' aClaims gets one slot per claim id, in the same order. An empty id array gives an
            ' empty aClaims and the loop does not run, so Write then emits no claims for this
            ' patient.
            ReDim aClaims(aIdClaims.Length - 1)
            For i As Integer = 0 To aIdClaims.Length - 1
                ' Each claim gets this loop's MyParent and is loaded with the rows already read
                ' here, so the patient and insurance rows are fetched once per patient rather than
                ' once per claim.
                aClaims(i) = New ClaimsData(MyParent)
                aClaims(i).Load(aIdClaims(i), rwPatient1, rwPatient2, typeIndex, rwInsurance, rwOtherInsurance)
            Next
        End Sub

        ''' <summary>
        ''' Trims the input and returns M or F as they are. Every other value, blank included,
        ''' becomes U, which is also Section_DMG's default.
        ''' </summary>
        Private Shared Function SexCode(ByVal sSex As String) As String
            Select Case sSex.Trim
                Case "M", "F"
                    Return sSex.Trim
                Case Else
                    Return "U"
            End Select
        End Function

        ''' <summary>
        ''' Load must run first, since the 2000B sections are written without Nothing checks. The
        ''' order is subscriber HL, SBR, subscriber name, address and demographics, payer, optional
        ''' guarantor, optional 2000C patient loop, then every claim of this patient.
        ''' </summary>
        Public Sub Write(ByRef oOut As IO.StreamWriter)
            oInsuredSys_HL.Write(oOut)
            oInsuredInfo_SBR.Write(oOut)
            oInsuredName_NM1.Write(oOut)
            oInsuredAddress_N3.Write(oOut)
            oInsuredCity_N4.Write(oOut)
            oInsuredDemographics_DMG.Write(oOut)
            oPayer_NM1.Write(oOut)
            If oSecInsAddress_N3 IsNot Nothing Then oSecInsAddress_N3.Write(oOut)
            If oSecInsCity_N4 IsNot Nothing Then oSecInsCity_N4.Write(oOut)
            ' The guarantor segments are written only if something has assigned them; Load here
            ' never does.
            If oGuarantor_NM1 IsNot Nothing Then oGuarantor_NM1.Write(oOut)
            If oGuarantorAddress_N3 IsNot Nothing Then oGuarantorAddress_N3.Write(oOut)
            If oGuarantorCity_N4 IsNot Nothing Then oGuarantorCity_N4.Write(oOut)
            ' One check covers the whole 2000C block because Load creates all six sections
            ' together.
            If oPatientSys_HL IsNot Nothing Then
                oPatientSys_HL.Write(oOut)
                oPatient_PAT.Write(oOut)
                oPatientName_NM1.Write(oOut)
                oPatientAddress_N3.Write(oOut)
                oPatientCity_N4.Write(oOut)
                oPatientDemographics_DMG.Write(oOut)
            End If
            ' Each ClaimsData writes its 2300 loop and then its service lines, so claims appear in
            ' the file in aClaims order.
            For Each oClaim As ClaimsData In aClaims
                oClaim.Write(oOut)
            Next
        End Sub
    End Class

    Partial Public Class ClaimsData
        ''' <summary>
        ''' Set by the constructor and not changed here. InsuredData.Load passes its own MyParent to
        ''' every claim.
        ''' </summary>
        Public MyParent As ElectronicFileData

        '2300 Claim
        Public oClaim_CLM As Section_CLM
        ''' <summary>
        ''' A DTP field left Nothing is skipped by Write. One whose type is NoValue is also skipped,
        ''' and not counted, through Section_DTP.IsEmpty.
        ''' </summary>
        Public oDateHospFrom_DTP As Section_DTP
        Public oDateHospTo_DTP As Section_DTP
        Public oDateAccident_DTP As Section_DTP
        Public oDateFirstDate_DTP As Section_DTP
        Public oDateAcuteMan_DTP As Section_DTP
        Public oDateLastSeen_DTP As Section_DTP
        Public oDateCurIllness_DTP As Section_DTP
        Public oPaid_AMT As Section_AMT
        Public oPriorAut_REF As Section_REF
        Public oAnesthesia_NTE As Section_NTE
        ''' <summary>
        ''' Holds the CR2 segment (Section_ACUTE_COND).
        ''' </summary>
        Public oAcuteCond_DTP As Section_ACUTE_COND
        ''' <summary>
        ''' The HI segment with all diagnosis codes; it is skipped when cDiagnosisCodes is blank.
        ''' </summary>
        Public oDiagnoses_HI As Section_HI
        '2310A Referring
        Public oRefProvData_NM1 As Section_NM1
        Public oRefProvUpin_REFNPI As Section_REFNPI
        Public oRefData_REFXX As Section_REF
        '2310B Rendering
        Public oRendProvData_NM1 As Section_NM1
        Public oRefIdenQual_REF As Section_REF
        Public oRendData_REF As Section_REF
        Public oRenderingIdentification_REFNPI As Section_REFNPI
        '2310D Facility
        Public oFacilityData_NM1 As Section_NM1
        Public oFacilityAddress_N3 As Section_N3
        Public oFacilityCity_N4 As Section_N4
        Public oFacilityData_REF As Section_REF
        Public oFacNPI_REFNPI As Section_REFNPI
        Public oFacSecData_REF As Section_REF
        '2310E Supervising
        Public oSVProvData_NM1 As Section_NM1
        Public oSVRefData_REFNPI As Section_REFNPI
        Public oSupervisingProviderData_NM1DQ As Section_NM1DQ
        '2320 Other payer
        Public oSecondaryMedigap_SBR As Section_SBR
        Public oClaimAdjustment_CAS As Section_CAS
        Public oPrimaryPaid_AMT As Section_AMT
        Public oPatientPaid_AMT As Section_AMT
        Public oSecInsDemographics_DMG As Section_DMG
        Public oSecondaryMedigap2_OI As Section_OI
        Public oSecondaryMedigapInsured_NM1 As Section_NM1
        Public oSecondaryMedigapInsurance_NM1 As Section_NM1
        Public oDatePrimaryPaid_DTP As Section_DTP
        '2400 Service lines
        Public aServices() As ServiceData

        ''' <summary>
        ''' Only the parent is set here; every section field starts as Nothing until the claim is
        ''' loaded.
        ''' </summary>
        Public Sub New(ByVal lMyParent As ElectronicFileData)
            MyParent = lMyParent
        End Sub

        ''' <summary>
        ''' The referring provider's secondary ID: the provider's ID for the payer's PB33 type
        ''' (qualified with that type's code), otherwise the ID its license type names. Nothing when
        ''' the provider has none.
        ''' </summary>
        Public Function NewoRefData_REFXX(ByVal rwRefProv As DataRow, ByVal IdPayerPB33 As Integer) As Section_REF
            ' No row, or an ID below 1, means there is no referring provider, so there is no REF
            ' to build.
            If rwRefProv Is Nothing OrElse CInt(rwRefProv("ID")) < 1 Then Return Nothing
            Dim sCode As String = ""
            Dim sQual As String = ""
            ' First choice: the ID the provider has on file for the payer's PB33 type, qualified
            ' with that type's code. It is kept only when both ID and code are non-blank;
            ' otherwise the fallback below replaces both.
            If IdPayerPB33 > 0 Then
                sCode = Main.DM.Phys.GetIDByInsType(CInt(rwRefProv("ID")), IdPayerPB33, bsDbfDatasetPhys.IDType.IDERef).Trim
                If sCode <> "" Then sQual = Main.DM.InsTypePB33.GetCodeById(IdPayerPB33).Trim
            End If
            ' Fallback by the provider's license type. Each known type fixes the qualifier and
            ' which of the three stored values is sent: license, UPIN, or the REFLICENSE value
            ' held in sDEA.
            If sCode = "" OrElse sQual = "" Then
                Dim sLicense As String = Main.rwStr(rwRefProv, "LICENSE").Trim
                Dim sUPIN As String = Main.rwStr(rwRefProv, "PROVUPIN").Trim
                Dim sDEA As String = Main.rwStr(rwRefProv, "REFLICENSE").Trim
                ' For example, an IDLICTYPE equal to the Medicaid id gives qualifier 1D with the
                ' LICENSE value, and one equal to the Commercial id gives G2 with REFLICENSE.
                Select Case Main.rwInt(rwRefProv, "IDLICTYPE")
                    Case Main.DM.InsTypePB33.IdBlueCross
                        sQual = "1A" : sCode = sLicense
                    Case Main.DM.InsTypePB33.IdBlueShield
                        sQual = "1B" : sCode = sLicense
                    Case Main.DM.InsTypePB33.IdMedicare
                        sQual = "1C" : sCode = sLicense
                    Case Main.DM.InsTypePB33.IdMedicaid
                        sQual = "1D" : sCode = sLicense
                    Case Main.DM.InsTypePB33.IdProviderUPIN
                        sQual = "1G" : sCode = sUPIN
                    Case Main.DM.InsTypePB33.IdCommercial
                        sQual = "G2" : sCode = sDEA
                    Case Main.DM.InsTypePB33.IdStateLicense
                        sQual = "0B" : sCode = sLicense
                    ' With an unknown license type, the first non-blank of UPIN (1G), license (0B)
                    ' and REFLICENSE (G2) is used. If all three are blank, sCode stays blank.
                    Case Else
                        If sUPIN <> "" Then
                            sQual = "1G" : sCode = sUPIN
                        ElseIf sLicense <> "" Then
                            sQual = "0B" : sCode = sLicense
                        ElseIf sDEA <> "" Then
                            sQual = "G2" : sCode = sDEA
                        End If
                End Select
            End If
            ' A chosen type whose value is blank also ends here, so no REF with an empty ID is
            ' built. Write skips the Nothing that is returned.
            If sCode = "" OrElse sQual = "" Then Return Nothing
            ' The section is constructed only once a REF will be sent, because every constructed
            ' Section counts toward the SE segment count.
            Dim oRef As New Section_REF("oRefData_REFXX")
            ' RenderingIdentification_XX makes Section_REF take its qualifier from XXCode as it
            ' is.
            oRef.nType = REF_Type.RenderingIdentification_XX
            oRef.XXCode = sQual
            oRef.cCode = sCode
            Return oRef
        End Function

        ''' <summary>
        ''' Loop 2300 and its 2310/2320 loops in the 837's order, then the service lines. Sections
        ''' left Nothing by Load are skipped.
        ''' </summary>
        Public Sub Write(ByRef oOut As IO.StreamWriter)
            ' The array fixes the written order, which differs from the field order: dates go
            ' last-seen, current illness, first date, acute manifestation, accident, then the
            ' hospital dates. Nothing entries are skipped by the check below, so optional sections
            ' just stay unset. A new section field is written only once it is added to this array
            ' at its place.
            For Each oSec As Section In New Section() {oClaim_CLM, _
                oDateLastSeen_DTP, oDateCurIllness_DTP, oDateFirstDate_DTP, oDateAcuteMan_DTP, oDateAccident_DTP, _
                oDateHospFrom_DTP, oDateHospTo_DTP, oPaid_AMT, oPriorAut_REF, oAnesthesia_NTE, oAcuteCond_DTP, oDiagnoses_HI, _
                oRefProvData_NM1, oRefProvUpin_REFNPI, oRefData_REFXX, _
                oRendProvData_NM1, oRefIdenQual_REF, oRendData_REF, oRenderingIdentification_REFNPI, _
                oFacilityData_NM1, oFacilityAddress_N3, oFacilityCity_N4, oFacilityData_REF, oFacNPI_REFNPI, oFacSecData_REF, _
                oSVProvData_NM1, oSVRefData_REFNPI, oSupervisingProviderData_NM1DQ, _
                oSecondaryMedigap_SBR, oClaimAdjustment_CAS, oPrimaryPaid_AMT, oPatientPaid_AMT, oSecInsDemographics_DMG, _
                oSecondaryMedigap2_OI, oSecondaryMedigapInsured_NM1, oSecondaryMedigapInsurance_NM1, oDatePrimaryPaid_DTP}
                If oSec IsNot Nothing Then oSec.Write(oOut)
            Next
            ' Service lines come after all claim-level segments. Each one writes its LX, SV1 and
            ' DTP.
            For Each oService As ServiceData In aServices
                oService.Write(oOut)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' One service line (loop 2400): LX, SV1 and the DTP of the service dates.
    ''' </summary>
    Public Class ServiceData
        Public oServiceSys_LX As Section_LX
        Public oServiceData As Section_SV1
        Public oServiceDate_DTP As Section_DTP

        ''' <summary>
        ''' nPointer1 to nPointer6 become SV1 diagnosis pointers. nLineNumber is 0 for the claim's
        ''' first line and is used only for the anesthesia rule below.
        ''' </summary>
        Public Sub Load(ByVal rwService As DataRow, ByVal nPointer1 As Integer, ByVal nPointer2 As Integer, ByVal nPointer3 As Integer, _
                        ByVal nPointer4 As Integer, ByVal nPointer5 As Integer, ByVal nPointer6 As Integer, ByVal nMinutes As Integer, ByVal nLineNumber As Integer)
            ' The LX takes the next value of the shared Section_LX.nCounter at construction, so
            ' lines are numbered in the order they are loaded.
            oServiceSys_LX = New Section_LX
            oServiceData = New Section_SV1
            oServiceData.nDiagnosisCodeNumber1 = nPointer1
            oServiceData.nDiagnosisCodeNumber2 = nPointer2
            oServiceData.nDiagnosisCodeNumber3 = nPointer3
            oServiceData.nDiagnosisCodeNumber4 = nPointer4
            oServiceData.nDiagnosisCodeNumber5 = nPointer5
            oServiceData.nDiagnosisCodeNumber6 = nPointer6
            ' UNITSCHARG goes to SV102 through Amount, so 80 is written as 80 and 80.5 as 80.50.
            oServiceData.dCharged = CDec(rwService("UNITSCHARG"))
            ' UNITSDAYS is read as Decimal and converted with CInt, which rounds halves to even:
            ' 1.5 gives 2, and 2.5 also gives 2.
            oServiceData.nValue = CInt(CDec(rwService("UNITSDAYS")))
            ' A procedure id of 0 or below, or one with no row, leaves cProcCode blank, and SV101
            ' is then just HC:.
            If CInt(rwService("IDPROCCODE")) > 0 Then
                Dim rwProc As DataRow = Main.DM.ProcCode.GetRowById2(CInt(rwService("IDPROCCODE")))
                If rwProc IsNot Nothing Then oServiceData.cProcCode = CStr(rwProc("CODE")).Trim
            End If
            ' ModifierCode returns a blank for unset or unknown ids, and SV1 drops blank
            ' modifiers.
            oServiceData.cModifier1 = ModifierCode(CInt(rwService("IDMODIF1")))
            oServiceData.cModifier2 = ModifierCode(CInt(rwService("IDMODIF2")))
            oServiceData.cModifier3 = ModifierCode(CInt(rwService("IDMODIF3")))
            oServiceData.cModifier4 = ModifierCode(CInt(rwService("IDMODIF4")))
            ' Anesthesia minutes go on the first line only, added to its units.
            If nMinutes > 0 AndAlso nLineNumber = 0 Then
                oServiceData.nTypeOfValue = ServiceType.Minutes
                oServiceData.nValue = oServiceData.nValue + nMinutes
            Else
                oServiceData.nTypeOfValue = ServiceType.Units
            End If
            oServiceDate_DTP = New Section_DTP("oServiceDate_DTP")
            oServiceDate_DTP.nType = DTP_Type.ServiceDate
            ' SERVTO becomes the end of the range. Section_DTP writes a range only when it falls
            ' on a different day than SERVFROM.
            oServiceDate_DTP.dDate = CDate(rwService("SERVFROM"))
            oServiceDate_DTP.dDate2 = CDate(rwService("SERVTO"))
        End Sub

        ''' <summary>
        ''' Ids below 1 mean no modifier. An id with no modifier row also gives an empty string,
        ''' never Nothing.
        ''' </summary>
        Private Shared Function ModifierCode(ByVal IdModifier As Integer) As String
            If IdModifier < 1 Then Return ""
            Dim rw As DataRow = Main.DM.Modifier.GetRowById2(IdModifier)
            If rw Is Nothing Then Return ""
            Return CStr(rw("CODE")).Trim
        End Function

        ''' <summary>
        ''' Load must run first, since the three sections are written without Nothing checks.
        ''' </summary>
        Public Sub Write(ByRef oOut As IO.StreamWriter)
            oServiceSys_LX.Write(oOut)
            oServiceData.Write(oOut)
            oServiceDate_DTP.Write(oOut)
        End Sub
    End Class

#End Region

#Region " Sections "

    ''' <summary>
    ''' Base of every segment. nSectionsCount is the number of segments built since it was last
    ''' set to 0 that will be written (hidden or empty ones are not counted), so the SE built after
    ''' the loops can carry the transaction set's segment count.
    ''' </summary>
    Public MustInherit Class Section
        ''' <summary>
        ''' Every Section constructed is appended here by the base constructor and stays until
        ''' nSectionsCount is set. A section that is built but never written therefore still counts,
        ''' unless it is hidden or empty.
        ''' </summary>
        Private Shared aBuilt As New ArrayList
        Public NameObj As String = ""
        Private IsHidden As Boolean = False

        ''' <summary>
        ''' The count is taken at read time, so each section is judged by its hidden or empty state
        ''' at the moment of reading. Every subclass counts, envelope segments too, so whether ISA,
        ''' GS and ST count depends on whether they are built before or after the reset. Assigning
        ''' any value, not only 0, empties the list; the value itself is ignored.
        ''' </summary>
        Public Shared Property nSectionsCount() As Integer
            Get
                Dim n As Integer = 0
                For Each oSec As Section In aBuilt
                    If Not oSec.IsSkipped Then n += 1
                Next
                Return n
            End Get
            Set(ByVal value As Integer)
                ' Setting the count starts a new transaction set.
                aBuilt.Clear()
            End Set
        End Property

        ''' <summary>
        ''' Registering in the shared list is the only bookkeeping. Derived constructors reach it
        ''' through MyBase.New, which is what makes each segment counted.
        ''' </summary>
        Protected Sub New(ByVal sNameObj As String)
            NameObj = sNameObj
            aBuilt.Add(Me)
        End Sub

        ''' <summary>
        ''' A hidden section is neither written nor counted, and nothing here turns hiding off
        ''' again.
        ''' </summary>
        Public Sub HideThisSection()
            IsHidden = True
        End Sub

        ''' <summary>
        ''' True for a segment with nothing to send (no type, no value); such a segment is neither
        ''' written nor counted.
        ''' </summary>
        Protected Overridable ReadOnly Property IsEmpty() As Boolean
            Get
                ' The base never reports empty, so subclasses without an override, such as CLM,
                ' SBR, DMG, AMT or LX, are always written.
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Write and nSectionsCount both use this, so the segments written and the segments counted
        ''' always match.
        ''' </summary>
        Public ReadOnly Property IsSkipped() As Boolean
            Get
                Return IsHidden OrElse IsEmpty
            End Get
        End Property

        ''' <summary>
        ''' Element 0 is the segment ID. The rest are the elements in position order, with empty
        ''' strings holding positions that are not used.
        ''' </summary>
        Protected MustOverride Function Elements() As String()

        ''' <summary>
        ''' Writes the elements joined by "*", without trailing empty elements, and the "~".
        ''' </summary>
        Public Sub Write(ByRef oOut As IO.StreamWriter)
            ' A skipped section returns before Elements is even called.
            If IsSkipped Then Exit Sub
            Dim aEl() As String = Elements()
            ' The trailing trim stops at index 0, so the segment ID is always kept, and empty
            ' elements in the middle stay as consecutive asterisks. For example,
            ' {"HL","1","","20","1"} gives HL*1**20*1~, and {"N3","MAIN ST",""} gives N3*MAIN ST~.
            Dim nLast As Integer = aEl.Length - 1
            While nLast > 0 AndAlso (aEl(nLast) Is Nothing OrElse aEl(nLast) = "")
                nLast -= 1
            End While
            Dim sb As New System.Text.StringBuilder
            For i As Integer = 0 To nLast
                If i > 0 Then sb.Append("*")
                sb.Append(Clean(aEl(i)))
            Next
            sb.Append("~")
            ' Segments are written back to back, with no line break after the ~.
            oOut.Write(sb.ToString)
        End Sub

        ''' <summary>
        ''' Separators and terminators can't appear inside an element.
        ''' </summary>
        Private Shared Function Clean(ByVal s As String) As String
            ' Only ~ and * are replaced by spaces. The : is left alone because composite elements
            ' such as HC:code, BK:code and AA:::state are built with it.
            If s Is Nothing Then Return ""
            Return s.Replace("~", " ").Replace("*", " ")
        End Function

        Protected Shared Function D8(ByVal d As Date) As String
            ' Both 12/30/1899 and Date.MinValue are treated as no date and written as eight zeros.
            If d = #12/30/1899# OrElse d = Date.MinValue Then Return "00000000"
            Return d.ToString("yyyyMMdd")
        End Function

        ''' <summary>
        ''' Amounts go without trailing ".00": 125 gives "125", 125.5 gives "125.50".
        ''' </summary>
        Protected Shared Function Amount(ByVal d As Decimal) As String
            ' InvariantCulture keeps the decimal point a period whatever the machine's regional
            ' settings. 0 gives 0, and a negative amount keeps its minus sign.
            Dim s As String = d.ToString("0.00", System.Globalization.CultureInfo.InvariantCulture)
            If s.EndsWith(".00") Then s = s.Substring(0, s.Length - 3)
            Return s
        End Function
    End Class

    Public Class Section_ISA
        Inherits Section
        Public cSenderID As String = ""
        Public cReceiverID As String = ""
        Public dDate As Date
        Public nUsageIndicator As Integer
        ''' <summary>
        ''' Chooses the receiver's ID qualifier in ISA07: 01 when True, ZZ otherwise.
        ''' </summary>
        Public ISA01 As Boolean
        ''' <summary>
        ''' The interchange control number. IEA uses the same field name and the same derivation, so
        ''' both must be given the same value.
        ''' </summary>
        Public FileTimeNum As String = ""

        Public Sub New()
            MyBase.New("ISA")
        End Sub

        Protected Overrides Function Elements() As String()
            ' P unless nUsageIndicator equals Main.C_ID_MEDTYPETESTDATA, which gives T.
            Dim sUsage As String = "P"
            If nUsageIndicator = Main.C_ID_MEDTYPETESTDATA Then sUsage = "T"
            ' For example, a FileTimeNum of 123 becomes 000000123, and one longer than nine digits
            ' keeps its last nine. The IDs are cut or space-padded to exactly 15 characters. The
            ' ISA16 ":" is the last element, so the trailing trim never shortens the ISA.
            Dim sQual As String = "ZZ"
            If ISA01 Then sQual = "01"
            ' The ISA has fixed widths: IDs padded to 15, the control number 9 digits.
            Return New String() {"ISA", "00", Space(10), "00", Space(10), "ZZ", cSenderID.PadRight(15).Substring(0, 15), sQual, _
                cReceiverID.PadRight(15).Substring(0, 15), dDate.ToString("yyMMdd"), dDate.ToString("HHmm"), "U", "00401", _
                FileTimeNum.PadLeft(9, "0"c).Substring(FileTimeNum.PadLeft(9, "0"c).Length - 9), "1", sUsage, ":"}
        End Function
    End Class

    Public Class Section_IEA
        Inherits Section
        Public nGroupsNumber As Integer = 1
        Public FileTimeNum As String = ""

        Public Sub New()
            MyBase.New("IEA")
        End Sub

        Protected Overrides Function Elements() As String()
            ' Uses the same nine-digit derivation as ISA13, so IEA02 matches whenever both get the
            ' same FileTimeNum.
            Return New String() {"IEA", nGroupsNumber.ToString, FileTimeNum.PadLeft(9, "0"c).Substring(FileTimeNum.PadLeft(9, "0"c).Length - 9)}
        End Function
    End Class

    Public Class Section_GS
        Inherits Section
        Public cSenderID As String = ""
        Public cReceiverID As String = ""
        Public dDate As Date
        Public cFunctionalGroupID As String = "1"
        Public IsSendCode As Boolean
        Public SendCode As String = ""

        Public Sub New()
            MyBase.New("GS")
        End Sub

        Protected Overrides Function Elements() As String()
            Dim sSender As String = cSenderID
            ' SendCode replaces the sender ID only when IsSendCode is set and SendCode is
            ' non-blank. GS04 takes the 8-digit date while ISA09 takes the 6-digit one.
            If IsSendCode AndAlso SendCode IsNot Nothing AndAlso SendCode.Trim <> "" Then sSender = SendCode.Trim
            Return New String() {"GS", "HC", sSender, cReceiverID, dDate.ToString("yyyyMMdd"), dDate.ToString("HHmm"), _
                cFunctionalGroupID, "X", "004010X098A1"}
        End Function
    End Class

    Public Class Section_GE
        Inherits Section
        ''' <summary>
        ''' The number of transaction sets in the group, 1 by default.
        ''' </summary>
        Public nSetsNumber As Integer = 1
        Public cFunctionalGroupID As String = "1"

        Public Sub New()
            MyBase.New("GE")
        End Sub

        Protected Overrides Function Elements() As String()
            Return New String() {"GE", nSetsNumber.ToString, cFunctionalGroupID}
        End Function
    End Class

    Public Class Section_ST
        Inherits Section
        ''' <summary>
        ''' The transaction set control number. SE defaults to the same 0001, and the two must stay
        ''' equal.
        ''' </summary>
        Public cTransactionSetID As String = "0001"

        Public Sub New()
            MyBase.New("ST")
        End Sub

        Protected Overrides Function Elements() As String()
            Return New String() {"ST", "837", cTransactionSetID}
        End Function
    End Class

    Public Class Section_SE
        Inherits Section
        Public cTransactionSetID As String = "0001"
        Public nSectionsNumber As Integer

        Public Sub New()
            MyBase.New("SE")
        End Sub

        Protected Overrides Function Elements() As String()
            Return New String() {"SE", nSectionsNumber.ToString, cTransactionSetID}
        End Function
    End Class

    Public Class Section_BHT
        Inherits Section
        Public nTransactionType As TransactionType
        Public dDate As Date

        Public Sub New()
            MyBase.New("BHT")
        End Sub

        Protected Overrides Function Elements() As String()
            Dim sPurpose As String = "00"
            ' Resubmitted gives purpose 18 and anything else gives 00. BHT03 is the build
            ' timestamp to the second, and BHT04 and BHT05 are its date and time.
            If nTransactionType = TransactionType.Resubmitted Then sPurpose = "18"
            Return New String() {"BHT", "0019", sPurpose, dDate.ToString("yyyyMMddHHmmss"), dDate.ToString("yyyyMMdd"), dDate.ToString("HHmm"), "CH"}
        End Function
    End Class

    Public Class Section_REF
        Inherits Section
        Public nType As REF_Type
        Public cCode As String = ""
        ''' <summary>
        ''' The qualifier of RenderingIdentification_XX, and of Medicare_1C when not 1C.
        ''' </summary>
        Public XXCode As String = ""

        Public Sub New(ByVal sNameObj As String)
            MyBase.New(sNameObj)
        End Sub

        Protected Overrides ReadOnly Property IsEmpty() As Boolean
            Get
                ' A REF is not written when its qualifier comes out blank. That happens for the XX
                ' types when XXCode is blank.
                Return nType = REF_Type.NoValue OrElse cCode Is Nothing OrElse cCode.Trim = "" OrElse Qualifier() = ""
            End Get
        End Property

        ''' <summary>
        ''' Each type has a fixed qualifier, except that Medicare_1C sends XXCode in place of 1C
        ''' when XXCode is set.
        ''' </summary>
        Private Function Qualifier() As String
            Select Case nType
                Case REF_Type.TransmissionType
                    Return "87"
                Case REF_Type.BillingProvider
                    Return "1C"
                Case REF_Type.PriorAuthorization
                    Return "G1"
                Case REF_Type.BlueCross
                    Return "1A"
                Case REF_Type.BlueShield
                    Return "1B"
                Case REF_Type.Medicaid
                    Return "1D"
                Case REF_Type.Medicare_1C
                    If XXCode.Trim <> "" Then Return XXCode.Trim
                    Return "1C"
                Case REF_Type.RenderingIdentification_XX, REF_Type.NPI_XX
                    Return XXCode.Trim
            End Select
            Return ""
        End Function

        Protected Overrides Function Elements() As String()
            Return New String() {"REF", Qualifier(), cCode.Trim}
        End Function
    End Class

    ''' <summary>
    ''' A REF whose qualifier (IdCode) and value (Group) are given as they are.
    ''' </summary>
    Public Class Section_REFNPI
        Inherits Section
        Public nType As REF_Type
        Public IdCode As String = ""
        Public Group As String = ""

        Public Sub New(ByVal sNameObj As String)
            MyBase.New(sNameObj)
        End Sub

        Protected Overrides ReadOnly Property IsEmpty() As Boolean
            Get
                ' The qualifier and the value must both be non-blank for the REF to be written.
                Return nType = REF_Type.NoValue OrElse IdCode Is Nothing OrElse IdCode.Trim = "" OrElse Group Is Nothing OrElse Group.Trim = ""
            End Get
        End Property

        Protected Overrides Function Elements() As String()
            Return New String() {"REF", IdCode.Trim, Group.Trim}
        End Function
    End Class

    Public Class Section_NM1
        Inherits Section
        ''' <summary>
        ''' NoValue by default, so an NM1 that is never given a type is neither written nor counted.
        ''' </summary>
        Public nType As EntityIdentifierCode = EntityIdentifierCode.NoValue
        Public cLastName As String = ""
        Public cFirstName As String = ""
        Public cMiddleName As String = ""
        Public nCodeID As CodeID = CodeID.NONE
        Public cID As String = ""
        Public NPICode As String = ""
        ''' <summary>
        ''' An organization name (box 33); when set it is sent in place of the person's name.
        ''' </summary>
        Public Name33 As String = ""
        Public Id As Integer

        Public Sub New(ByVal sNameObj As String)
            MyBase.New(sNameObj)
        End Sub

        Protected Overrides ReadOnly Property IsEmpty() As Boolean
            Get
                Return nType = EntityIdentifierCode.NoValue
            End Get
        End Property

        Protected Overrides Function Elements() As String()
            Dim sEntity As String = ""
            Dim sEntityType As String = "1"
            ' Submitter, receiver, payer and facility get entity type 2; every other entity starts
            ' as 1.
            Select Case nType
                Case EntityIdentifierCode.Submitter
                    sEntity = "41" : sEntityType = "2"
                Case EntityIdentifierCode.Receiver
                    sEntity = "40" : sEntityType = "2"
                Case EntityIdentifierCode.BillingProvider
                    sEntity = "85"
                Case EntityIdentifierCode.Insured
                    sEntity = "IL"
                Case EntityIdentifierCode.Patient
                    sEntity = "QC"
                Case EntityIdentifierCode.Payer
                    sEntity = "PR" : sEntityType = "2"
                Case EntityIdentifierCode.ReferringProvider
                    sEntity = "DN"
                Case EntityIdentifierCode.RenderingProvider
                    sEntity = "82"
                Case EntityIdentifierCode.Facility
                    sEntity = "FA" : sEntityType = "2"
                Case EntityIdentifierCode.SupervisingProvider
                    sEntity = "DQ"
            End Select
            Dim sLast As String = cLastName
            Dim sFirst As String = cFirstName
            Dim sMiddle As String = cMiddleName
            ' A non-blank Name33 replaces the person's name and makes the entity type 2.
            If Name33 IsNot Nothing AndAlso Name33.Trim <> "" Then
                sLast = Name33.Trim : sFirst = "" : sMiddle = "" : sEntityType = "2"
            End If
            ' Entities of type 2 never send a first or middle name.
            If sEntityType = "2" Then sFirst = "" : sMiddle = ""
            Dim sQual As String = ""
            Dim sID As String = cID
            Select Case nCodeID
                Case CodeID.BillingProviderEIN
                    sQual = "24"
                Case CodeID.BillingProviderSSN
                    sQual = "34"
                Case CodeID.InsuredSSN
                    sQual = "MI"
                Case CodeID.IsNPICode
                    ' The NPI qualifier takes its ID from NPICode, not from cID.
                    sQual = "XX" : sID = NPICode
                Case CodeID.PayerID
                    sQual = "PI"
                Case CodeID.ReceiverID, CodeID.SubmitterID
                    sQual = "46"
            End Select
            ' A blank ID drops the qualifier too. For example, an insured with last name LAST,
            ' first name FIRST and no ID gives NM1*IL*1*LAST*FIRST~.
            If sID Is Nothing OrElse sID.Trim = "" Then
                sQual = "" : sID = ""
            End If
            Return New String() {"NM1", sEntity, sEntityType, sLast, sFirst, sMiddle, "", "", sQual, sID.Trim}
        End Function
    End Class

    ''' <summary>
    ''' The supervising provider's name (2310E).
    ''' </summary>
    Public Class Section_NM1DQ
        Inherits Section
        ''' <summary>
        ''' Defaults to SupervisingProvider, so the segment is written unless nType is set to
        ''' NoValue.
        ''' </summary>
        Public nType As EntityIdentifierCode = EntityIdentifierCode.SupervisingProvider
        Public cLastName As String = ""
        Public cFirstName As String = ""
        Public cMiddleName As String = ""
        Public nCodeID As CodeID = CodeID.NONE
        Public cID As String = ""

        Public Sub New()
            MyBase.New("NM1DQ")
        End Sub

        Protected Overrides ReadOnly Property IsEmpty() As Boolean
            Get
                Return nType = EntityIdentifierCode.NoValue
            End Get
        End Property

        Protected Overrides Function Elements() As String()
            Dim sQual As String = ""
            ' Only the EIN and SSN codes give a qualifier. Any other nCodeID, or a blank cID,
            ' sends neither qualifier nor ID.
            Select Case nCodeID
                Case CodeID.BillingProviderEIN
                    sQual = "24"
                Case CodeID.BillingProviderSSN
                    sQual = "34"
            End Select
            If cID Is Nothing OrElse cID.Trim = "" Then sQual = ""
            Return New String() {"NM1", "DQ", "1", cLastName, cFirstName, cMiddleName, "", "", sQual, If(sQual = "", "", cID.Trim)}
        End Function
    End Class

    Public Class Section_N3
        Inherits Section
        ''' <summary>
        ''' Custom by default, so an N3 is written unless its type is set to NoValue. With both
        ''' lines blank, only N3~ remains after the trailing trim.
        ''' </summary>
        Public nType As EntityIdentifierCode = EntityIdentifierCode.Custom
        Public cAddress1 As String = ""
        Public cAddress2 As String = ""
        Public Id As Integer

        Public Sub New(ByVal sNameObj As String)
            MyBase.New(sNameObj)
        End Sub

        Protected Overrides ReadOnly Property IsEmpty() As Boolean
            Get
                Return nType = EntityIdentifierCode.NoValue
            End Get
        End Property

        Protected Overrides Function Elements() As String()
            Return New String() {"N3", cAddress1.Trim, cAddress2.Trim}
        End Function
    End Class

    Public Class Section_N4
        Inherits Section
        ''' <summary>
        ''' Custom by default, as for N3, so the N4 is written unless its type is set to NoValue.
        ''' </summary>
        Public nType As EntityIdentifierCode = EntityIdentifierCode.Custom
        Public cCity As String = ""
        Public cState As String = ""
        Public cZipCode As String = ""
        Public cZipExt As String = ""
        Public Id As Integer

        Public Sub New(ByVal sNameObj As String)
            MyBase.New(sNameObj)
        End Sub

        Protected Overrides ReadOnly Property IsEmpty() As Boolean
            Get
                Return nType = EntityIdentifierCode.NoValue
            End Get
        End Property

        Protected Overrides Function Elements() As String()
            ' The ZIP goes with its +4 extension when one is given.
            Dim sZip As String = cZipCode.Trim
            ' For example, ZIP 12345 with extension 6789 gives 123456789; a blank extension leaves
            ' the five digits alone.
            If cZipExt IsNot Nothing AndAlso cZipExt.Trim <> "" Then sZip = sZip & cZipExt.Trim
            Return New String() {"N4", cCity.Trim, cState.Trim, sZip}
        End Function
    End Class

    Public Class Section_PER
        Inherits Section
        Public cContactName As String = ""
        Public cContactPhone As String = ""
        Public IsVendCode As Boolean
        Public VendCode As String = ""
        Public VendCode2 As String = ""

        Public Sub New()
            MyBase.New("PER")
        End Sub

        Protected Overrides Function Elements() As String()
            Dim sPhone As String = ""
            ' Only the digits of the phone are kept, so (555) 123-4567 gives 5551234567.
            For Each c As Char In cContactPhone
                If Char.IsDigit(c) Then sPhone &= c
            Next
            ' The EDI access number is the vendor code when one is set, else the submitter ID.
            Dim sEdi As String = VendCode2
            If IsVendCode AndAlso VendCode IsNot Nothing AndAlso VendCode.Trim <> "" Then sEdi = VendCode.Trim
            ' Without an EDI number, the ED qualifier and its value are left out entirely.
            If sEdi Is Nothing OrElse sEdi.Trim = "" Then Return New String() {"PER", "IC", cContactName, "TE", sPhone}
            Return New String() {"PER", "IC", cContactName, "TE", sPhone, "ED", sEdi.Trim}
        End Function
    End Class

    Public Class Section_HL
        Inherits Section
        ''' <summary>
        ''' HL numbers follow construction order from the last reset.
        ''' </summary>
        Public Shared nHLSectionCount As Integer = 0
        Public cID As String
        Public cParentID As String = ""
        Public cLevelCode As String = ""
        Public lIsChild As Boolean

        Public Sub New()
            MyBase.New("HL")
            ' The number is taken in the constructor, so an HL that is built but then dropped
            ' still uses up a number.
            nHLSectionCount += 1
            cID = nHLSectionCount.ToString
        End Sub

        Protected Overrides Function Elements() As String()
            ' For example, id 1 with no parent, level 20 and children gives HL*1**20*1~.
            Return New String() {"HL", cID, cParentID, cLevelCode, If(lIsChild, "1", "0")}
        End Function
    End Class

    Public Class Section_PRV
        Inherits Section
        Public Taxonomy As String = ""

        Public Sub New(ByVal sNameObj As String, ByVal sTaxonomy As String)
            MyBase.New(sNameObj)
            Taxonomy = sTaxonomy
        End Sub

        Protected Overrides ReadOnly Property IsEmpty() As Boolean
            Get
                ' A blank or missing taxonomy suppresses the segment.
                Return Taxonomy Is Nothing OrElse Taxonomy.Trim = ""
            End Get
        End Property

        Protected Overrides Function Elements() As String()
            Return New String() {"PRV", "BI", "ZZ", Taxonomy.Trim}
        End Function
    End Class

    Public Class Section_SBR
        Inherits Section
        Public nPayerResponsibility As PayerResponsibility
        Public nRelationship As RelationshipType
        Public sReferenceIdentification As String = ""
        Public sName As String = ""
        Public nInsuranceTypeCode As InsuranceTypeCode
        Public nClaimFilingIndicator As ClaimFilingIndicator

        Public Sub New(ByVal sNameObj As String)
            MyBase.New(sNameObj)
        End Sub

        Protected Overrides Function Elements() As String()
            ' With the enums left at their zero values, the segment sends P, relationship 18, and
            ' no SBR09.
            Dim sResp As String = "P"
            If nPayerResponsibility = PayerResponsibility.Secondary Then sResp = "S"
            If nPayerResponsibility = PayerResponsibility.Tertiary Then sResp = "T"
            Dim sRel As String = ""
            If nRelationship = RelationshipType.Self Then sRel = "18"
            Dim sInsType As String = ""
            Select Case nInsuranceTypeCode
                Case InsuranceTypeCode.Medigap
                    sInsType = "MI"
                Case InsuranceTypeCode.PrimaryMedigap
                    sInsType = "GP"
            End Select
            Dim sFiling As String = ""
            Select Case nClaimFilingIndicator
                Case ClaimFilingIndicator.Commercial
                    sFiling = "CI"
                Case ClaimFilingIndicator.BlueCrossShiled
                    sFiling = "BL"
                Case ClaimFilingIndicator.CHAMPUS
                    sFiling = "CH"
                Case ClaimFilingIndicator.Other
                    sFiling = "ZZ"
                Case ClaimFilingIndicator.MedicarePartB
                    sFiling = "MB"
                Case ClaimFilingIndicator.Medicaid
                    sFiling = "MC"
            End Select
            ' For example, Secondary, not self, group G1 and Medicare Part B give
            ' SBR*S**G1******MB~.
            Return New String() {"SBR", sResp, sRel, sReferenceIdentification, sName, sInsType, "", "", "", sFiling}
        End Function
    End Class

    ''' <summary>
    ''' The patient's relationship to the insured (2000C).
    ''' </summary>
    Public Class Section_PAT
        Inherits Section
        Public cRelationship As String = ""

        Public Sub New()
            MyBase.New("PAT")
        End Sub

        Protected Overrides Function Elements() As String()
            ' The match is exact, so the caller must pass an upper-case, trimmed name.
            Select Case cRelationship
                Case "SPOUSE"
                    Return New String() {"PAT", "01"}
                Case "CHILD"
                    Return New String() {"PAT", "19"}
                Case Else
                    Return New String() {"PAT", "G8"}
            End Select
        End Function
    End Class

    Public Class Section_DMG
        Inherits Section
        Public dBirthday As Date
        Public cSex As String = "U"

        Public Sub New()
            MyBase.New("DMG")
        End Sub

        Protected Overrides Function Elements() As String()
            ' The birth date always uses the D8 format, and an unset date is written as 00000000
            ' by D8.
            Return New String() {"DMG", "D8", D8(dBirthday), cSex}
        End Function
    End Class

    Public Class Section_CLM
        Inherits Section
        Public cPAN As String = ""
        Public nClaimNumber As Integer = 0
        Public dAmount As Decimal
        Public dMinutCharg As Decimal
        Public nMinInUnits As Decimal
        Public cPlaceOfServiceCode As String = ""
        Public bSignatureOnFile As Boolean
        Public bAccepted As Boolean
        Public nConditionReleated As Integer = -1
        Public cState As String = ""

        Public Sub New()
            MyBase.New("CLM")
        End Sub

        Protected Overrides Function Elements() As String()
            Dim sAccount As String = cPAN
            ' For example, a cPAN of ABC with nClaimNumber 7 gives ABC/7; with 0, the account is
            ' cPAN alone.
            If nClaimNumber > 0 Then sAccount = cPAN & "/" & nClaimNumber.ToString
            ' TOTALCHARG already holds the minute charge that goes on the first service line.
            Dim sRelated As String = ""
            ' The related-causes code goes in CLM11. Auto accident gives AA, followed by :::state
            ' when a state is set. An id that matches no case leaves CLM11 blank, and it is
            ' trimmed off.
            Select Case nConditionReleated
                Case Main.DM.Clacon.oAutoAccident.ID
                    sRelated = "AA"
                    If cState.Trim <> "" Then sRelated = "AA:::" & cState.Trim
                Case Main.DM.Clacon.oAnotherParty.ID
                    sRelated = "AP"
                Case Main.DM.Clacon.oOtherAccident.ID
                    sRelated = "OA"
                Case Main.DM.Clacon.oEmployment.ID
                    sRelated = "EM"
            End Select
            ' CLM05 is the place of service followed by ::1. CLM06 is the signature flag, CLM07
            ' and CLM08 both follow bAccepted (A and Y, or C and N), and CLM09 is always Y.
            Return New String() {"CLM", sAccount, Amount(dAmount), "", "", cPlaceOfServiceCode & "::1", _
                If(bSignatureOnFile, "Y", "N"), If(bAccepted, "A", "C"), If(bAccepted, "Y", "N"), "Y", "", sRelated}
        End Function
    End Class

    Public Class Section_DTP
        Inherits Section
        Public nType As DTP_Type
        Public dDate As Date
        Public dDate2 As Date

        Public Sub New(ByVal sNameObj As String)
            MyBase.New(sNameObj)
        End Sub

        Protected Overrides ReadOnly Property IsEmpty() As Boolean
            Get
                Return nType = DTP_Type.NoValue
            End Get
        End Property

        Protected Overrides Function Elements() As String()
            Dim sQual As String = ""
            Select Case nType
                Case DTP_Type.ServiceDate
                    sQual = "472"
                Case DTP_Type.Admission
                    sQual = "435"
                Case DTP_Type.Discharge
                    sQual = "096"
                Case DTP_Type.DateFirstDate
                    sQual = "438"
                Case DTP_Type.DateAcuteMan
                    sQual = "453"
                Case DTP_Type.DateLastSeen
                    sQual = "304"
                Case DTP_Type.DateCurIllness
                    sQual = "454"
                Case DTP_Type.LocDate
                    sQual = "439"
                Case DTP_Type.PrimaryPaid
                    sQual = "573"
            End Select
            ' Only a service date runs as a range, and only when it ends on another day.
            If nType = DTP_Type.ServiceDate AndAlso dDate2 <> #12/30/1899# AndAlso dDate2 <> Date.MinValue AndAlso dDate2.Date <> dDate.Date Then
                ' RD8 joins both dates with a dash. Otherwise D8 carries dDate alone, so a service
                ' date ending on the same day, or with no end date, is sent as a single date.
                Return New String() {"DTP", sQual, "RD8", D8(dDate) & "-" & D8(dDate2)}
            End If
            Return New String() {"DTP", sQual, "D8", D8(dDate)}
        End Function
    End Class

    Public Class Section_AMT
        Inherits Section
        Public nAmountQualifier As AMTAmountQualifier
        Public nPaid As Decimal

        Public Sub New()
            MyBase.New("AMT")
        End Sub

        Protected Overrides Function Elements() As String()
            ' PatientAmountPaid, the enum's zero value, gives F5; PayerAmountPaid gives D and
            ' PatientsResponsibility gives F2.
            Dim sQual As String = "F5"
            If nAmountQualifier = AMTAmountQualifier.PayerAmountPaid Then sQual = "D"
            If nAmountQualifier = AMTAmountQualifier.PatientsResponsibility Then sQual = "F2"
            Return New String() {"AMT", sQual, Amount(nPaid)}
        End Function
    End Class

    Public Class Section_CAS
        Inherits Section
        Public nAmount As Decimal

        Public Sub New()
            MyBase.New("CAS")
        End Sub

        Protected Overrides Function Elements() As String()
            ' Patient responsibility, reason 3 (co-payment).
            Return New String() {"CAS", "PR", "3", Amount(nAmount)}
        End Function
    End Class

    Public Class Section_OI
        Inherits Section

        Public Sub New()
            MyBase.New("OI")
        End Sub

        Protected Overrides Function Elements() As String()
            ' Fixed content: OI03 Y, OI04 B and OI06 Y. Nothing is taken from the claim.
            Return New String() {"OI", "", "", "Y", "B", "", "Y"}
        End Function
    End Class

    Public Class Section_HI
        Inherits Section
        ''' <summary>
        ''' ":code" for the first diagnosis and "*BF:code" for each further one.
        ''' </summary>
        Public cDiagnosisCodes As String = ""

        Public Sub New()
            MyBase.New("HI")
        End Sub

        Protected Overrides ReadOnly Property IsEmpty() As Boolean
            Get
                Return cDiagnosisCodes Is Nothing OrElse cDiagnosisCodes.Trim = ""
            End Get
        End Property

        Protected Overrides Function Elements() As String()
            ' For example, a cDiagnosisCodes of ":C1*BF:C2" becomes "BK:C1*BF:C2" and splits into
            ' BK:C1 and BF:C2, written as HI*BK:C1*BF:C2~.
            Dim aParts() As String = ("BK" & cDiagnosisCodes).Split("*"c)
            ' VB sizes arrays by upper bound, so aEl holds one more slot than aParts, and that
            ' slot takes the HI ID.
            Dim aEl(aParts.Length) As String
            aEl(0) = "HI"
            aParts.CopyTo(aEl, 1)
            Return aEl
        End Function
    End Class

    Public Class Section_NTE
        Inherits Section
        Public cStartTime As String = ""
        Public cEndTime As String = ""
        Public nTotalMin As Integer
        Public nBilledMin As Integer

        Public Sub New()
            MyBase.New("NTE")
        End Sub

        Protected Overrides Function Elements() As String()
            ' Colons in the times become spaces because ":" is the component separator. For
            ' example, 10:00 to 10:45 with 45 and 45 minutes gives ADD with TIME 10 00-10 45=45
            ' MIN-BILLED TIME=45 MIN.
            Return New String() {"NTE", "ADD", "TIME " & cStartTime.Replace(":", " ") & "-" & cEndTime.Replace(":", " ") & "=" & _
                nTotalMin.ToString & " MIN-BILLED TIME=" & nBilledMin.ToString & " MIN"}
        End Function
    End Class

    ''' <summary>
    ''' CR2: the condition of the patient (CR208) and the X-ray flag (CR212).
    ''' </summary>
    Public Class Section_ACUTE_COND
        Inherits Section
        Public nCondIndex As Integer
        Public lXRay As Boolean

        Public Sub New()
            MyBase.New("CR2")
        End Sub

        Protected Overrides Function Elements() As String()
            Dim sCond As String = ""
            ' A condition index that matches no constant leaves CR208 blank. CR212 is always Y or
            ' N, so the blank positions before it are kept.
            Select Case nCondIndex
                Case Main.ACUTE_COND_A_1
                    sCond = "A"
                Case Main.CHRONIC_COND_C_2
                    sCond = "C"
                Case Main.NON_ACUTE_D_3
                    sCond = "D"
                Case Main.NON_LIFE_THREATENING_E_4
                    sCond = "E"
                Case Main.ROUTINE_F_5
                    sCond = "F"
                Case Main.SYMPTOMATIC_G_6
                    sCond = "G"
                Case Main.ACUTE_MANIFEST_M_7
                    sCond = "M"
            End Select
            Return New String() {"CR2", "", "", "", "", "", "", "", sCond, "", "", "", If(lXRay, "Y", "N")}
        End Function
    End Class

    Public Class Section_LX
        Inherits Section
        ''' <summary>
        ''' Line numbers restart when the claim sets it to 0.
        ''' </summary>
        Public Shared nCounter As Integer
        Public nNumber As Integer

        Public Sub New()
            MyBase.New("LX")
            nCounter += 1
            ' nNumber is fixed at construction, so the order of construction, not of writing,
            ' decides the line numbers.
            nNumber = nCounter
        End Sub

        Protected Overrides Function Elements() As String()
            Return New String() {"LX", nNumber.ToString}
        End Function
    End Class

    Public Class Section_SV1
        Inherits Section
        Public cProcCode As String = ""
        Public cModifier1 As String = ""
        Public cModifier2 As String = ""
        Public cModifier3 As String = ""
        Public cModifier4 As String = ""
        Public dCharged As Decimal
        Public nTypeOfValue As ServiceType = ServiceType.Units
        Public nValue As Integer
        Public nDiagnosisCodeNumber1 As Integer
        Public nDiagnosisCodeNumber2 As Integer
        Public nDiagnosisCodeNumber3 As Integer
        Public nDiagnosisCodeNumber4 As Integer
        Public nDiagnosisCodeNumber5 As Integer
        Public nDiagnosisCodeNumber6 As Integer

        Public Sub New()
            MyBase.New("SV1")
        End Sub

        Protected Overrides Function Elements() As String()
            ' For example, procedure P1 with modifiers M1 and a blank gives HC:P1:M1; blank
            ' modifiers leave no empty components.
            Dim sProc As String = "HC:" & cProcCode.Trim
            For Each sMod As String In New String() {cModifier1, cModifier2, cModifier3, cModifier4}
                If sMod IsNot Nothing AndAlso sMod.Trim <> "" Then sProc &= ":" & sMod.Trim
            Next
            ' 4010 takes up to four diagnosis pointers.
            Dim sPointers As String = ""
            ' Pointers of 0 or below are skipped without leaving a gap, so 1, 0, 3, 0 gives 1:3.
            ' nDiagnosisCodeNumber5 and 6 never reach the segment.
            For Each n As Integer In New Integer() {nDiagnosisCodeNumber1, nDiagnosisCodeNumber2, nDiagnosisCodeNumber3, nDiagnosisCodeNumber4}
                If n > 0 Then
                    If sPointers <> "" Then sPointers &= ":"
                    sPointers &= n.ToString
                End If
            Next
            ' MJ for minutes and UN for units. A blank pointer list is the last element and gets
            ' trimmed off.
            Return New String() {"SV1", sProc, Amount(dCharged), If(nTypeOfValue = ServiceType.Minutes, "MJ", "UN"), nValue.ToString, "", "", sPointers}
        End Function
    End Class

#End Region

#Region " Enums "

    ''' <summary>
    ''' Original is the zero value, so BHT02 is 00 unless Resubmitted is set.
    ''' </summary>
    Enum TransactionType As Byte
        Original
        Resubmitted
    End Enum

    ''' <summary>
    ''' NoValue first: a REF whose type is never set is not written.
    ''' </summary>
    Enum REF_Type As Byte
        NoValue
        TransmissionType
        BillingProvider
        PriorAuthorization
        BlueCross
        BlueShield
        Medicare_1C
        Medicaid
        RenderingIdentification_XX
        NPI_XX
    End Enum

    ''' <summary>
    ''' NoValue is the zero value that Section_NM1 and Section_NM1DQ treat as empty. Custom is the
    ''' default of N3 and N4, which keeps them written.
    ''' </summary>
    Enum EntityIdentifierCode As Byte
        NoValue
        Custom
        Submitter
        Receiver
        BillingProvider
        Insured
        Patient
        Payer
        ReferringProvider
        RenderingProvider
        Facility
        SupervisingProvider
    End Enum

    ''' <summary>
    ''' NONE, the zero value, gives the NM1 no qualifier and no ID.
    ''' </summary>
    Enum CodeID As Byte
        NONE
        BillingProviderEIN
        BillingProviderSSN
        InsuredSSN
        IsNPICode
        PayerID
        ReceiverID
        SubmitterID
    End Enum

    ''' <summary>
    ''' Only Medigap (MI) and PrimaryMedigap (GP) fill SBR05; NONE leaves it blank.
    ''' </summary>
    Enum InsuranceTypeCode As Byte
        NONE
        Medigap
        PrimaryMedigap
    End Enum

    ''' <summary>
    ''' Self is the zero value, so an SBR with no relationship set still sends 18.
    ''' </summary>
    Enum RelationshipType As Byte
        Self
        NotSelf
    End Enum

    ''' <summary>
    ''' NONE, the zero value, sends no SBR09.
    ''' </summary>
    Enum ClaimFilingIndicator As Byte
        NONE
        Commercial
        BlueCrossShiled
        CHAMPUS
        Other
        MedicarePartB
        Medicaid
    End Enum

    ''' <summary>
    ''' Primary is the zero value, so an SBR with no responsibility set sends P.
    ''' </summary>
    Enum PayerResponsibility As Byte
        Primary
        Secondary
        Tertiary
    End Enum

    ''' <summary>
    ''' Units is the zero value and the SV1 default. ServiceData.Load sets Minutes only for the
    ''' first line when anesthesia minutes are given.
    ''' </summary>
    Enum ServiceType As Byte
        Units
        Minutes
    End Enum

    ''' <summary>
    ''' NoValue first: a DTP whose type is never set is not written.
    ''' </summary>
    Enum DTP_Type As Byte
        NoValue
        ServiceDate
        Admission
        Discharge
        DateFirstDate
        DateAcuteMan
        DateLastSeen
        DateCurIllness
        LocDate
        PrimaryPaid
    End Enum

    ''' <summary>
    ''' PatientAmountPaid is the zero value, so an AMT with no qualifier set is sent as F5.
    ''' </summary>
    Enum AMTAmountQualifier As Byte
        PatientAmountPaid
        PayerAmountPaid
        PatientsResponsibility
    End Enum

#End Region

End Class
