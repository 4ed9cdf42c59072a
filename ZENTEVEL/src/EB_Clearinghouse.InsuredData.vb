' Builds and writes the X12 subscriber (insured) data for one insurance level of a patient,
' followed by the data for each of that patient's claims. InsuredData.Load reads the patient rows,
' the patient's insurance rows and the selected payer's details. It fills the instance's section
' fields, then creates one ClaimData per claim ID and passes it the same rows plus the derived
' insurance IDs and flags. InsuredData.Write must run after Load, because it emits those sections
' in a fixed order and dereferences most of them without checks. ClaimData is a holder of section
' fields for one claim, and its constructor keeps only the parent reference.
Imports ZENTEVEL.Main
Partial Public Class EB_Clearinghouse
#Region " Sub Classes - InsuredData + ClaimData "

    Partial Public Class InsuredData

        ''' <summary>
        ''' Fills every section field from database rows, and then fills aClaimData. typeIndex picks
        ''' which insurance row is the insured. sParentHLID becomes the parent of the HL level 22
        ''' created here. aIdClaim is only read, and an empty array leaves aClaimData empty.
        ''' </summary>
        Public Sub Load(ByVal IdPatient As Integer, ByRef aIdClaim() As Integer, ByVal typeIndex As Integer, ByVal sParentHLID As String)
            Dim i As Integer, IdClaim As Integer, nInsuredId As Integer
            Dim drPatientId1 As DataRow, drPatientId2 As DataRow
            Dim drOtherInsurDetails As DataRow = Nothing
            Dim lPatSeenOtherFac As Boolean
            Dim lOnlyOneSub As Boolean

            lPatSeenOtherFac = False
            lOnlyOneSub = False
            'get patient data
            drPatientId1 = DM.Patient.GetRowById1(IdPatient)
            ' Name fields are read from the first patient row, while address, birth date and sex
            ' are read from the second.
            drPatientId2 = DM.Patient.GetRowById2(IdPatient)
            'get Claim data
            Dim lSecIsPrimary As Boolean = CType(drPatientId2("SECASPRI"), Boolean)

            Dim nIdPhysProv As Integer = drPatientId2("IDPHYSPROV")
            Dim drPhysProv As DataRow = DM.Phys.GetRowById(nIdPhysProv)

            'Get Insurance data
            Dim drPrimaryInsr As DataRow = DM.GetInsRowByType(IdPatient, "Primary")
            ' Each of these lookups may return Nothing when the patient lacks that level of
            ' coverage.
            Dim drSecondaryInsr As DataRow = DM.GetInsRowByType(IdPatient, "Secondary")
            Dim drTertiaryInsr As DataRow = DM.GetInsRowByType(IdPatient, "Tertiary")
            Dim drIndepInsr As DataRow = DM.GetInsRowByType(IdPatient, "Independent")
            Dim drInsur As DataRow = Nothing

            ' Any typeIndex other than Primary, Secondary or Tertiary falls back to the
            ' Independent insurance row.
            Select Case typeIndex
                Case Primary
                    drInsur = drPrimaryInsr
                Case Secondary
                    drInsur = drSecondaryInsr
                Case Tertiary
                    drInsur = drTertiaryInsr
                Case Else
                    drInsur = drIndepInsr
            End Select

            ' drInsur is dereferenced here, so the selected insurance level must exist for the
            ' patient.
            Dim drInsuranceDetails As DataRow = _
                   DM.Insur.GetRowById2(drInsur("IDINSUR"))

            ' isPrintTaxID is assigned only when the column holds a value, so a null leaves
            ' whatever value it already had.
            If drInsuranceDetails IsNot Nothing AndAlso TypeOf drInsuranceDetails("PRNTTAXID") IsNot DBNull Then isPrintTaxID = drInsuranceDetails("PRNTTAXID")

            lPatSeenOtherFac = CType(drInsuranceDetails("ISNOTPRFAC"), Boolean)
            lOnlyOneSub = CType(drInsuranceDetails("ISONLY1PT"), Boolean)
            ' nInsuredId always refers to the primary insurance, whatever typeIndex is, and it is
            ' 0 when the patient has none.
            If drPrimaryInsr Is Nothing Then
                nInsuredId = 0
            Else
                nInsuredId = drPrimaryInsr("IDINSUR")
            End If

            Dim nIdSecInsurance As Integer
            ' For example, a secondary row with IDINSUR 7 gives 7 when SECASPRI is off and 0 when
            ' it is on.
            If lSecIsPrimary Then
                nIdSecInsurance = 0
            Else
                If Not drSecondaryInsr Is Nothing Then
                    nIdSecInsurance = drSecondaryInsr("IDINSUR")
                Else
                    nIdSecInsurance = 0
                End If
            End If

            'Get Sysdata ( UserInfo = sysinfo)
            Dim adrUserInfo As DataView = DM.GetData("select * from SYSINFO")
            ' Assumes SYSINFO has at least one row, because Rows(0) throws on an empty table.
            Dim drUserInfo As DataRow = adrUserInfo.Table.Rows(0)

            ' HL level 22 is the subscriber level. When the insured is the patient (ASSAME),
            ' lIsChild is false because no patient level 23 follows.
            oInsuredSys_HL = New Section_HL(MyParent, "oInsuredSys_HL")
            oInsuredSys_HL.cLevelCode = "22"
            oInsuredSys_HL.cParentID = sParentHLID

            If drInsur("ASSAME") Then
                oInsuredSys_HL.lIsChild = False
            Else
                oInsuredSys_HL.lIsChild = True
            End If

            InsuredInfo_SBR = New Section_SBR(MyParent, "oInsuredInfo_SBR")

            ' Example: Secondary with SECASPRI off gives responsibility S and type code Secondary.
            ' Secondary with SECASPRI on, or any other typeIndex, gives P and Unknown.
            If typeIndex = Secondary And Not lSecIsPrimary Then
                InsuredInfo_SBR.nPayerResponsibility = PayerResponsibility.Secondary_SBR_S
                InsuredInfo_SBR.nInsuranceTypeCode = InsuranceTypeCode.Secondary
            Else
                InsuredInfo_SBR.nPayerResponsibility = PayerResponsibility.Primary_SBR_P
                InsuredInfo_SBR.nInsuranceTypeCode = InsuranceTypeCode.Unknown
            End If

            ' The relationship comes from the primary row's ASSAME, not from the selected row. It
            ' stays unset when there is no primary insurance.
            If drPrimaryInsr IsNot Nothing Then
                If drPrimaryInsr("ASSAME") Then
                    InsuredInfo_SBR.nRelationship = RelationshipType.Self
                Else
                    InsuredInfo_SBR.nRelationship = RelationshipType.AsSameNo
                End If
            End If

            If drInsuranceDetails Is Nothing Then
                InsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.NONE
            Else
                ' PB33 maps to the claim filing indicator. Blue Cross and Blue Shield both give
                ' BL, both commercial kinds give CI, and unlisted types give ZZ.
                Dim nInsType As Integer = drInsuranceDetails("PB33"), nIdInsType As Integer
                Select Case nInsType
                    Case DM.InsTypePB33.IdBlueCross
                        InsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.BlueCrossShield_BL
                    Case DM.InsTypePB33.IdBlueShield
                        InsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.BlueCrossShield_BL
                    Case DM.InsTypePB33.IdMedicare
                        InsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.MB
                    Case DM.InsTypePB33.IdCHAMPUS
                        InsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.CHAMPUS_CH
                    Case DM.InsTypePB33.IdCommercial
                        InsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.Commercial_CI
                    Case DM.InsTypePB33.IdCommercialG5
                        InsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.Commercial_CI
                    Case DM.InsTypePB33.IdMedicaid
                        InsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.Medicaid_MC
                    Case Else
                        InsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.Other_ZZ
                End Select

                nIdInsType = drInsuranceDetails("IDINSTYPE")
                ' Overrides the PB33 result. A payer whose IDINSTYPE is workers' comp files as WC
                ' even if PB33 said, for example, Commercial.
                If nIdInsType = DM.InsTypePB33.IdWorkersComp Then InsuredInfo_SBR.nClaimFilingIndicator = ClaimFilingIndicator.WorkersComp_WC
                InsuredInfo_SBR.InsurGroup = CStr(drInsur("GROUPNO")).Trim()
            End If

            oInsuredName_NM1 = New Section_NM1(MyParent, "oInsuredName_NM1")
            'in Sec. 2010BA write what is written in sec,2010CA NM109
            'EB_NM109
            If drInsur("ASSAME") Then
                oInsuredName_NM1.nType = EntityIdentifierCode.Insured
                oInsuredName_NM1.cLastName = CStr(drPatientId1("LASTNAME")).Trim()
                oInsuredName_NM1.cFirstName = CStr(drPatientId1("FIRSTNAME")).Trim()
                oInsuredName_NM1.cMiddleName = CStr(drPatientId1("MIDDLENAME")).Trim()
                oInsuredName_NM1.nCodeID = CodeID.InsuredSSN_MI
            Else
                oInsuredName_NM1.nType = EntityIdentifierCode.Insured
                oInsuredName_NM1.cLastName = CStr(drInsur("LASTNAME")).Trim()
                oInsuredName_NM1.cFirstName = CStr(drInsur("FIRSTNAM")).Trim()
                oInsuredName_NM1.cMiddleName = ""
                oInsuredName_NM1.nCodeID = CodeID.InsuredSSN_MI
            End If
            ' The member ID always comes from the insurance row, in both branches.
            oInsuredName_NM1.cID = CStr(drInsur("IDNO")).Trim()

            oInsuredAddress_N3 = New Section_N3(MyParent, "oInsuredAddress_N3")
            'EB_N301
            If drInsur("ASSAME") Then
                oInsuredAddress_N3.cAddress1 = CStr(drPatientId2("ADDRESS1")).Trim()
                oInsuredAddress_N3.cAddress2 = CStr(drPatientId2("ADDRESS2")).Trim()
            Else
                oInsuredAddress_N3.cAddress1 = CStr(drInsur("ADDRESS")).Trim()
                oInsuredAddress_N3.cAddress2 = ""
            End If

            oInsuredCity_N4 = New Section_N4(MyParent, "oInsuredCity_N4")
            'EB_N304
            If drInsur("ASSAME") Then
                oInsuredCity_N4.cCity = CStr(drPatientId2("CITY")).Trim()
                oInsuredCity_N4.cZipCode = CStr(drPatientId2("ZIPCODE")).Trim()
                oInsuredCity_N4.cZipExt = CStr(drPatientId2("ZIPEXT")).Trim()
                oInsuredCity_N4.cState = DM.States.GetCodeById(drPatientId2("IDSTATE"))
            Else
                oInsuredCity_N4.cCity = CStr(drInsur("CITY")).Trim()
                oInsuredCity_N4.cZipCode = CStr(drInsur("ZIPCODE")).Trim()
                oInsuredCity_N4.cState = DM.States.GetCodeById(drInsur("IDSTATE"))
            End If

            Dim sSex As String = ""
            oInsuredDemographics_DMG = New Section_DMG(MyParent, "oInsuredDemographics_DMG")
            'EB_DMG_Section
            If drInsur("ASSAME") Then
                oInsuredDemographics_DMG.dBirthday = drPatientId2("DOB")
                sSex = CStr(drPatientId2("SEX")).Trim()
            Else
                oInsuredDemographics_DMG.dBirthday = drInsur("DOB")
                sSex = CStr(drInsur("SEX")).Trim()
            End If

            ' Values other than exactly "M" or "F", including blanks, are sent as "U".
            If sSex = "M" Then
                oInsuredDemographics_DMG.cSex = "M"
            ElseIf sSex = "F" Then
                oInsuredDemographics_DMG.cSex = "F"
            Else
                oInsuredDemographics_DMG.cSex = "U"
            End If

            ' The payer name, payer ID and payer address come from the selected insurance's
            ' details row, not from the patient's insurance row.
            oPayer_NM1 = New Section_NM1(MyParent, "oPayer_NM1")
            'NM101 = Payer	 EB_2010 AC NM109
            oPayer_NM1.nType = EntityIdentifierCode.Payer_PR2
            oPayer_NM1.Name33 = CStr(drInsuranceDetails("NAME")).Trim()
            oPayer_NM1.nCodeID = CodeID.PayerID
            'EB_NM109 for Payer ID Number
            oPayer_NM1.cIdentificationCode = CStr(drInsuranceDetails("IDENTIF")).Trim
            oPayer_NM1.cID = ""

            oInsured2Address_N3 = New Section_N3(MyParent, "oInsured2Address_N3")
            oInsured2Address_N3.cAddress1 = CStr(drInsuranceDetails("ADDRESS")).Trim()
            oInsured2Address_N3.cAddress2 = CStr(drInsuranceDetails("ADDRESS2")).Trim()

            oInsured2Address2_N4 = New Section_N4(MyParent, "oInsured2Address2_N4")
            oInsured2Address2_N4.cCity = CStr(drInsuranceDetails("CITY")).Trim()
            oInsured2Address2_N4.cState = DM.States.GetCodeById(drInsuranceDetails("IDSTATE"))
            oInsured2Address2_N4.cZipCode = CStr(drInsuranceDetails("ZIP")).Trim()
            oInsured2Address2_N4.cZipExt = CStr(drInsuranceDetails("ZIPEXT")).Trim()

            ' The claim office REF (code FY) is created only when CLMOFFICE is non-blank. Write
            ' skips it when it is Nothing.
            If Not CStr(drInsuranceDetails("CLMOFFICE")).Trim() = "" Then
                oClaimOffice_REF = New Section_REF(MyParent, "oClaimOffice_REF")
                'EB_2010BB REF02
                oClaimOffice_REF.nType = REF_Type.XX
                oClaimOffice_REF.cCode = "FY"
                'NM108 CC FY		EB_2010BB REF01
                oClaimOffice_REF.Group = CStr(drInsuranceDetails("CLMOFFICE")).Trim()
            End If

            ' Other-insurance details exist only when the patient has a secondary row. The primary
            ' claim gets the secondary payer's details, and any other level gets the primary
            ' payer's. Otherwise the value stays Nothing.
            If Not drSecondaryInsr Is Nothing Then
                'EB_126
                If typeIndex <> Primary Then
                    drOtherInsurDetails = DM.Insur.GetRowById2(drPrimaryInsr("IDINSUR"))
                Else
                    drOtherInsurDetails = DM.Insur.GetRowById2(drSecondaryInsr("IDINSUR"))
                End If
            End If


            'section write each subscriber's data
            If Not CBool(drInsur("ASSAME")) Then    ' we do this in sec 2000B (subscriber) only if drpatient is diff then drinsur
                'EB_SIS
                InsuredSys = New Section_HL(MyParent, "InsuredSys")
                ' The patient HL level 23 is parented on the ID of the subscriber HL built above.
                ' It exists only when the insured is someone other than the patient.
                InsuredSys.cLevelCode = "23"
                InsuredSys.lIsChild = False
                If Not InsuredSys Is Nothing Then
                    InsuredSys.cParentID = oInsuredSys_HL.cID
                Else
                    InsuredSys.cParentID = sParentHLID
                End If
            End If

            If Not CBool(drInsur("ASSAME")) Then    ' we do this in sec 2000B (subscriber) only if drpatient is diff then drinsur 
                ' The PAT segment is assembled from raw strings. For example, a PatIns name "
                ' child " becomes "CHILD" after ToUpper and Trim, and the segment is written as
                ' "PAT*19~".
                InsuredPatient = New Section(MyParent, "InsuredPatient")
                'EB_PAT
                InsuredPatient.Value.Add("PAT*")
                'EB_PAT Patient Relationship Code: get relationship from PatIns
                Dim sConvPat As String = DM.PatIns.GetNameById(drInsur("IDPATINS")).ToUpper().Trim()
                'then get the code based on the value
                Select Case sConvPat
                    Case "CHILD"
                        InsuredPatient.Value.Add("19~")
                    Case "SPOUSE"
                        InsuredPatient.Value.Add("01~")
                    Case Else 'never send 19 unless it is a child
                        InsuredPatient.Value.Add("G8~")
                End Select

            End If

            If Not CBool(drInsur("ASSAME")) Then    ' we do this in sec 2000B (subscriber) only if drpatient is diff then drinsur 
                InsuredPatientName = New Section_NM1(MyParent, "InsuredPatientName")
                'EB_2010CA (patient name)
                InsuredPatientName.nType = EntityIdentifierCode.Patient
                InsuredPatientName.cLastName = CStr(drPatientId1("LASTNAME")).Trim()
                InsuredPatientName.cFirstName = CStr(drPatientId1("FIRSTNAME")).Trim()
                InsuredPatientName.cMiddleName = CStr(drPatientId1("MIDDLENAME")).Trim()
                'EB_2010CA code ID for patient name
                InsuredPatientName.nCodeID = CodeID.InsuredSSN_MI
                ' The patient's name comes from the patient row, while the ID reuses the insurance
                ' member ID.
                InsuredPatientName.cID = CStr(drInsur("IDNO")).Trim() 'patient ID should always be insurance ID 

            End If

            If Not CBool(drInsur("ASSAME")) Then    ' we do this in sec 2000B (subscriber) only if drpatient is diff then drinsur
                'EB_2010CA
                InsuredAddress = New Section_N3(MyParent, "InsuredAddress")
                InsuredAddress.cAddress1 = CStr(drPatientId2("ADDRESS1")).Trim()
                InsuredAddress.cAddress2 = CStr(drPatientId2("ADDRESS2")).Trim()
            End If

            If Not CBool(drInsur("ASSAME")) Then    ' we do this in sec 2000B (subscriber) only if drpatient is diff then drinsur
                'EB_2010CA
                InsuredCity = New Section_N4(MyParent, "InsuredCity")
                InsuredCity.cCity = CStr(drPatientId2("CITY")).Trim()
                InsuredCity.cZipCode = CStr(drPatientId2("ZIPCODE")).Trim()
                InsuredCity.cZipExt = CStr(drPatientId2("ZIPEXT")).Trim()
                InsuredCity.cState = DM.States.GetCodeById(drPatientId2("IDSTATE"))
            End If

            If Not CBool(drInsur("ASSAME")) Then    ' we do this in sec 2000B (subscriber) only if drpatient is diff then drinsur
                InsuredBirthdaySex = New Section(MyParent, "InsuredBirthdaySex")
                'EB_DMG
                InsuredBirthdaySex.Value.Add("DMG*D8*")
                ' A birth date equal to this literal is treated as no date and written as eight
                ' zeros. Any other date is formatted as yyyyMMdd.
                If CDate(drPatientId2("DOB")) = #12/30/1899# Then
                    InsuredBirthdaySex.Value.Add("00000000*")
                Else
                    InsuredBirthdaySex.Value.Add(CDate(drPatientId2("DOB")).ToString("yyyyMMdd") & "*")
                End If
                sSex = CStr(drPatientId2("SEX")).Trim()
                If sSex = "M" Then
                    InsuredBirthdaySex.Value.Add("M~")
                ElseIf sSex = "F" Then
                    InsuredBirthdaySex.Value.Add("F~")
                Else
                    InsuredBirthdaySex.Value.Add("U~")
                End If

            End If

            ' aClaimData is resized to one slot per claim ID. Each ClaimData is named after its
            ' index and receives the same patient rows, payer rows, IDs and flags computed above.
            i = 0
            ReDim aClaimData(aIdClaim.Length - 1)
            For Each IdClaim In aIdClaim
                aClaimData(i) = New ClaimData(MyParent, "aClaimData(" & i.ToString() & ")")
                aClaimData(i).Load(IdClaim, drPatientId1, drPatientId2, typeIndex, drInsuranceDetails, drOtherInsurDetails, nInsuredId, nIdSecInsurance, lPatSeenOtherFac, lOnlyOneSub)
                i += 1
            Next
        End Sub

        ''' <summary>
        ''' Emits the sections in segment order, so Load must have run first. Only the HL, the claim
        ''' office REF and the patient-level sections are checked for Nothing.
        ''' </summary>
        Public Sub Write(ByRef EW As ExportDataWriter)
            'In this new environment - check if oInsured is Nothing first
            If oInsuredSys_HL IsNot Nothing Then oInsuredSys_HL.Write(EW)
            InsuredInfo_SBR.Write(EW)
            oInsuredName_NM1.Write(EW)
            oInsuredAddress_N3.Write(EW)
            oInsuredCity_N4.Write(EW)
            oInsuredDemographics_DMG.Write(EW)
            oPayer_NM1.Write(EW)
            oInsured2Address_N3.Write(EW)
            oInsured2Address2_N4.Write(EW)
            ' The claim office REF is written whenever Load created it.
            If SI.IsNPI2 = False AndAlso Not oClaimOffice_REF Is Nothing Then oClaimOffice_REF.Write(EW)
            If SI.IsNPI2 = True AndAlso Not oClaimOffice_REF Is Nothing Then oClaimOffice_REF.Write(EW)
            ' These patient-level sections exist only when the insured differs from the patient,
            ' so they are written only in that case.
            If Not InsuredSys Is Nothing Then InsuredSys.Write(EW)
            If Not InsuredPatient Is Nothing Then InsuredPatient.Write(EW)
            If Not InsuredPatientName Is Nothing Then InsuredPatientName.Write(EW)
            If Not InsuredAddress Is Nothing Then InsuredAddress.Write(EW)
            If Not InsuredCity Is Nothing Then InsuredCity.Write(EW)
            If Not InsuredBirthdaySex Is Nothing Then InsuredBirthdaySex.Write(EW)

            ' The claim list is wrapped in marker lines. The items are numbered from 1, for
            ' example "--- Cycle3 Item: 2 of 3 ClaimData ---".
            EW.WriteSec("--- Cycle3 Start ArrayClaimsData ---", 3)
            Dim cd As ClaimData
            Dim iIndex As Integer = 0
            For Each cd In aClaimData
                iIndex += 1
                EW.WriteSec("--- Cycle3 Item: " & iIndex.ToString() & " of " & _
                    aClaimData.Length.ToString() & " ClaimData ---")
                cd.Write(EW)
            Next
            EW.WriteSec("--- Cycle3 End ArrayClaimsData ---", 2)
        End Sub
    End Class

    Partial Public Class ClaimData
        ''' <summary>
        ''' Each field holds one section of a claim's output. They start as Nothing, and only
        ''' MyParent is set by the constructor.
        ''' </summary>
        Public MyParent As ElectronicFileData
        Public Claim_CLM As Section_CLM
        Public oDateHospFrom_DTP As Section_DTP
        Public oDateHospTo_DTP As Section_DTP
        Public oDateAccident_DTP As Section_DTP
        Public oDateLastSeen_DTP As Section_DTP
        Public oDateCurIllness_DTP As Section_DTP
        Public oDateFirstDate_DTP As Section_DTP
        Public oDateAcuteMan_DTP As Section_DTP
        Public oDatePrimaryPaid_DTP As Section_DTP
        Public oPaid_AMT As Section_AMT
        Public oPriorAut_REF As Section_REF
        Public oAcuteCond_DTP As Section_ACUTE_COND

        Public CliaId As Section
        Public PatDefBox19 As Section
        Public Diagnoses_HI As Section_HI
        Public OrdProvider As Section
        Public OrdProvider2 As Section
        Public oRefProvData_NM1 As Section_NM1
        Public oSVProvData_NM1 As Section_NM1
        Public oRefSVProvUpin_REFNPI As Section_REFNPI
        Public RefData As Section
        Public oRefferingSecondaryIdentification_REFXX As Section_REF
        Public RendProvData As Section
        Public SuperViser2 As Section
        Public Insur24J As Section
        Public oRenderingSecondaryIdentification_REF As Section_REF

        Public oFacilityData_NM1 As Section_NM1
        Public oFacilityAddress_N3 As Section_N3
        Public oFacilityAddress2_N4 As Section_N4
        Public oFacilityData_REF As Section_REF
        Public oFacNPI_REFNPI As Section_REFNPI
        Public oFacSecData_REF As Section_REF
        Public oSecondaryMedigap_SBR As Section_SBR
        Public oClaimAdjustment As Section_CAS
        Public oPrimaryPaid As Section_AMT
        Public oPatientPaid As Section_AMT
        Public oSecondaryInsuredDemographics_DMG As Section_DMG
        Public oSecondaryMedigap2_SBR As Section_OI
        Public oSecondaryMedigapInsured As Section_NM1
        Public oSecondaryMedigapInsurance As Section_NM1
        ''' <summary>
        ''' Holds one ServiceData per service line of the claim.
        ''' </summary>
        Public aServiceData() As ServiceData
        Public oSuperviserSecondaryIdentification_REFXX As Section_REF
        Public BillingNotes As Section
        Public NameObj As String = ""
        Public oTaxonomy_PRV As Section_PRV

        ''' <summary>
        ''' Keeps only the parent reference, so NameObj keeps its empty default.
        ''' </summary>
        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
        End Sub
    End Class
#End Region
End Class
