Imports ZENTEVEL.Data.Helper
Imports System.Diagnostics.CodeAnalysis

Partial Public Class EB_Clearinghouse
    Partial Public Class BillingProvider
        Public MyParent As ElectronicFileData
        'I (Loop)
        'Calling 2000A
        'B Billing - 2010AA
        Public oBillingProviderSys_HL As Section_HL
        Public oBillingProviderData_NM1 As Section_NM1    'NM1 
        Public oBillingProviderAddress_N3 As Section_N3       'N3
        Public oBillingProviderAddress2_N4 As Section_N4      'N4

        Public oSuperviser As Section
        Public InsurGroup As Section
        Public Ref1JQualifier As Section
        Public SiteId As Section
        Public oProvidersSecondaryInsuranceID_REF1C As Section_REF
        Public aInsuredData() As InsuredData

        Public Sub Load(IdProvider As Integer, ByRef oPatients As IntegerDictionary, typeIndex As Integer, nWhatIn33Section As Integer, _
                        nSecondaryWhatIn33Section As Integer, IdFirstPatientPar As Integer, IdFirstProvider As Integer, nRec As Integer)
            ' Insurance is chosen from the first patient key only, and that choice is used for
            ' every subscriber block. oPatients must hold at least one key.
            Dim nidPt As Integer = oPatients.Keys(0)
            Dim drPt As DataRow = DM.Patient.GetRowById2(nidPt)
            Dim insuredShareSame As Boolean = CBool(drPt("SECASPRI"))
            Dim drP As DataRow = DM.GetInsRowByType(drPt("ID"), "Primary")
            Dim drS As DataRow = DM.GetInsRowByType(drPt("ID"), "Secondary")
            Dim drT As DataRow = DM.GetInsRowByType(drPt("ID"), "Tertiary")
            Dim drI As DataRow = DM.GetInsRowByType(drPt("ID"), "Independent")
            Dim drInsur As DataRow
            Select Case typeIndex
                Case PRIMARY
                    drInsur = drP
                Case SECONDARY
                    drInsur = drS
                Case TERTIARY
                    drInsur = drT
                ' Any typeIndex other than primary, secondary or tertiary falls back to the
                ' independent row.
                Case Else
                    drInsur = drI
            End Select
            ' The patient must have an insurance row at the chosen level, because drInsur is
            ' indexed directly.
            Dim drInsurData As DataRow = DM.Insur.GetRowById2(drInsur("IDINSUR"))
            Dim drP2 As DataRow = DM.Phys.GetRowById2(IdProvider)
            '2000A - 2010AA

            '2010AA (BillingProvider)
            oBillingProviderSys_HL = New Section_HL(MyParent, "oBillingProviderSys_HL")
            ' This HL is the billing provider level and has no parent, so its parent ID is left
            ' empty.
            oBillingProviderSys_HL.cLevelCode = "20"
            oBillingProviderSys_HL.cParentID = ""
            oBillingProviderSys_HL.lIsChild = True

            '2010AA (BillingProvider)
            oBillingProviderData_NM1 = New Section_NM1(MyParent, "oBillingProviderData_NM1")
            oBillingProviderData_NM1.nType = EntityIdentifierCode.BillingProvider
            If (Not drP2 Is Nothing) Then
                oBillingProviderData_NM1.cLastName = CStr(drP2("LASTNAME")).Trim
                oBillingProviderData_NM1.cFirstName = CStr(drP2("FIRSTNAME")).Trim
                oBillingProviderData_NM1.cMiddleName = CStr(drP2("MIDDLENAME")).Trim
                oBillingProviderData_NM1.cID = CStr(drP2("TAXID")).Trim
                oBillingProviderData_NM1.Name33 = CStr(drP2("NAME33")).Trim
                oBillingProviderData_NM1.IdEnity = CInt(drP2("IDENITY"))
                ' TAXISSSN decides whether the tax ID is sent as an SSN or as an EIN.
                If CBool(drP2("TAXISSSN")) Then
                    oBillingProviderData_NM1.nCodeID = CodeID.BillingProviderSSN
                Else
                    oBillingProviderData_NM1.nCodeID = CodeID.BillingProviderEIN
                End If
                If SI.IsNPI2 Then
                    '2010AA NM109 Billing Provider Identifier - All NPIs must be valid as verified using the Health Care Provider Taxonomy file (Loop ID Code Lists). - Semantic Notes Situational 
                    '2310B NM109 Rendering Provider Identifier - All NPIs must be valid as verified using the Health Care Provider Taxonomy file (Loop ID Code Lists). - Semantic Notes Situational 
                    '2420A NM109 Rendering Provider Identifier - All NPIs must be valid as verified using the Health Care Provider Taxonomy file (Loop ID Code Lists). - Semantic Notes Situational 
                    '2420E NM109 Rendering Provider Identifier - All NPIs must be valid as verified using the Health Care Provider Taxonomy file (Loop ID Code Lists). - Semantic Notes Situational 
                    '2420F NM109 Rendering Provider Identifier - All NPIs must be valid as verified using the Health Care Provider Taxonomy file (Loop ID Code Lists). - Semantic Notes Situational 
                    '2420B NM109 Supervising Provider Identifier - All NPIs must be valid as verified using the Health Care Provider Taxonomy file (Loop ID Code Lists). - Semantic Notes Situational
                    '------------------------------------------------------------
                    '2010AA NM109 Billing Provider Identifier (BillingProvider, DB(BILLNPI !empty) = BillNPI, else DB(PROVNPI) = ProvNPI) 
                    '2310B NM109 Rendering Provider Identifier (Rendering Provider, DB(BILLNPI !empty) = BillNPI, else DB(PROVNPI) = ProvNPI, insteadDB(PROVNPI)=dBPhys(IPAR)
                    '2420A NM109 Rendering Provider Identifier (Rendering Provider, DB(BILLNPI !empty) = BillNPI, else DB(PROVNPI) = ProvNPI) 
                    '2420E NM109 Rendering Provider Identifier (Rendering Provider, DB(BILLNPI !empty) = BillNPI, else DB(PROVNPI) = ProvNPI)
                    '2420F NM109 Rendering Provider Identifier (Rendering Provider, DB(BILLNPI !empty) = BillNPI, else DB(PROVNPI) = ProvNPI)
                    Dim strNPI As String
                    ' BILLNPI is taken whenever it is filled, otherwise PROVNPI is used. Example:
                    ' BILLNPI set and PROVNPI blank gives strNPI = BILLNPI.
                    If CStr(drP2("BILLNPI")).Trim <> "" Then
                        strNPI = CStr(drP2("BILLNPI")).Trim
                    Else
                        strNPI = CStr(drP2("PROVNPI")).Trim
                    End If
                    ' When an NPI is found it replaces the tax ID in NM1. The qualifier switches
                    ' to the NPI code and cID is cleared, so the tax ID then goes out only through
                    ' the REF segment built below.
                    If strNPI <> "" Then
                        oBillingProviderData_NM1.nCodeID = EB_Clearinghouse.CodeID.IsNPICode
                        oBillingProviderData_NM1.NPICode = strNPI
                        oBillingProviderData_NM1.cID = ""
                    End If
                End If

                '2010AA (BillingProvider)
                oBillingProviderAddress_N3 = New Section_N3(MyParent, "oBillingProviderAddress_N3")
                oBillingProviderAddress_N3.cAddress1 = CStr(drP2("ADDRESS1")).Trim
                oBillingProviderAddress_N3.cAddress2 = CStr(drP2("ADDRESS2")).Trim

                '2010AA (BillingProvider)
                oBillingProviderAddress2_N4 = New Section_N4(MyParent, "oBillingProviderAddress2_N4")
                oBillingProviderAddress2_N4.cCity = CStr(drP2("CITY")).Trim
                oBillingProviderAddress2_N4.cZipCode = CStr(drP2("ZIP")).Trim
                oBillingProviderAddress2_N4.cZipExt = CStr(drP2("ZIPEXT")).Trim

                Dim drState = DM.States.GetRowById2(drP2("IDSTATE"))
                If drState IsNot Nothing Then
                    oBillingProviderAddress2_N4.cState = CStr(drState("CODE")).Trim
                Else
                    oBillingProviderAddress2_N4.cState = ""
                End If
            End If

            ' A null PRNTTAXID leaves isPrintTaxID at whatever value it already held.
            If Not drInsurData Is Nothing AndAlso Not IsDBNull(drInsurData("PRNTTAXID")) Then
                isPrintTaxID = CBool(drInsurData("PRNTTAXID"))
            End If

            ' This is written only in NPI mode and only with a non-blank tax ID. The SY or EI
            ' qualifier follows the same TAXISSSN flag as the NM1 code above.
            If SI.IsNPI2 AndAlso CStr(drP2("TAXID")).Trim <> "" Then
                oSuperviser = New Section(MyParent, "oSuperviser")
                'Loop 2010AA 
                If CBool(drP2("TAXISSSN")) Then
                    oSuperviser.Value.Add("REF*SY*" + CStr(drP2("TAXID")).Trim + "~")
                Else
                    oSuperviser.Value.Add("REF*EI*" + CStr(drP2("TAXID")).Trim + "~")
                End If
            End If
            InsurGroup = MyParent.GetInsurGroup(IdFirstProvider, drPt, drP2, "InsurGroup", False, typeIndex)

            '2010AA 
            MyParent.FirstClaimProviderCodeXX = "1C"
            If Not drP2 Is Nothing Then
                oProvidersSecondaryInsuranceID_REF1C = MyParent.NewSecInsId(IdProvider, drPt, drP2, "oProvidersSecondaryInsuranceID_REF1C")
            End If

            Ref1JQualifier = MyParent.GetRef1JQualifier("Ref1JQualifier")

            'G5 Provider Site Number
            If Not drP2 Is Nothing AndAlso CStr(drP2("SITEID")).Trim <> "" Then
                'Loop 2010AA
                SiteId = New Section(MyParent, "SiteId")
                SiteId.Value.Add("REF*G5*" + CStr(drP2("SITEID")).Trim + "~")
            End If


            'Collection of InsuredData classes (by type, like LCL)
            Dim nCount As Integer
            Dim ndPt As Integer = 0
            nCount = 0
            ' The array holds one InsuredData per patient key and is filled in key order. Example:
            ' 3 keys give indexes 0 to 2.
            ReDim aInsuredData(oPatients.Count - 1)

            For Each ndPt In oPatients.Keys
                aInsuredData(nCount) = New InsuredData(MyParent, "aInsuredData(" + nCount.ToString + ")")
                ' Each dictionary value must be an ArrayList of integers; DirectCast throws for
                ' any other type. The values are copied into an Integer array for
                ' InsuredData.Load.
                Dim alIdClaims As ArrayList = DirectCast(oPatients.Item(ndPt), ArrayList)
                Dim aIdClaims(alIdClaims.Count - 1) As Integer
                For nIdx As Integer = 0 To alIdClaims.Count - 1
                    aIdClaims(nIdx) = CInt(alIdClaims(nIdx))
                Next
                ' Each subscriber block is tied to the billing provider through the HL's cID. The
                ' HL is created earlier in Load, so this loop must stay after it.
                aInsuredData(nCount).Load(ndPt, aIdClaims, typeIndex, oBillingProviderSys_HL.cID)
                nCount += 1
            Next
        End Sub

        'Loop Class
        Public Sub Write(ByRef EW As ExportDataWriter)
            '2000A - 2010AA

            '2010AA (BillingProvider
            If Not oBillingProviderSys_HL Is Nothing Then oBillingProviderSys_HL.Write(EW)
            ' NM1, N3 and N4 are created in Load only when the provider row exists, yet they are
            ' written here without checks. Load must therefore have found the provider.
            oBillingProviderData_NM1.Write(EW)

            oBillingProviderAddress_N3.Write(EW)

            oBillingProviderAddress2_N4.Write(EW)

            If Not oSuperviser Is Nothing Then oSuperviser.Write(EW)


            If Not InsurGroup Is Nothing Then InsurGroup.Write(EW)

            If Not Ref1JQualifier Is Nothing Then Ref1JQualifier.Write(EW)
            If Not SiteId Is Nothing Then SiteId.Write(EW)


            'Loop Class Write
            EW.WriteSec("--- Cycle2 Start ArrayInsuredData ---", 2)

            Dim nCount As Integer = 0
            ' aInsuredData is filled by Load, so Write must run after Load.
            For Each aItem As InsuredData In aInsuredData
                nCount += 1
                ' The marker line numbers the items from 1. Example: the second of 3 patients
                ' reads "2 of 3".
                EW.WriteSec("--- Cycle2 Item: " + nCount.ToString + " of " + aInsuredData.Length.ToString + " InsuredData ---")
                aItem.Write(EW)
            Next

            EW.WriteSec("--- Cycle2 End ArrayInsuredData ---", 1)
        End Sub
    End Class

    Partial Public Class InsuredData
        Public MyParent As ElectronicFileData
        'Calling 2000B & 2010BA - SBR & NM1

        '2000B Subscriber Hierarchical Level
        Public oInsuredSys_HL As Section_HL            'HL
        '2000B Subscriber Information
        Public InsuredInfo_SBR As Section_SBR
        '2010BA Insured Name
        Public oInsuredName_NM1 As Section_NM1
        '2010BA Insured Address
        Public oInsuredAddress_N3 As Section_N3
        '2010BA Insured City, State, ZIP Code
        Public oInsuredCity_N4 As Section_N4
        '2010BA Subscriber Demographic Information
        Public oInsuredDemographics_DMG As Section_DMG
        '2010BB Payer Identification
        Public oPayer_NM1 As Section_NM1
        '2010BB Insured Address
        Public oInsured2Address_N3 As Section_N3
        '2010BB Insured City, State, ZIP Code
        Public oInsured2Address2_N4 As Section_N4

        ' 2310E 
        Public oClaimOffice_REF As Section_REF


        Public NameObj As String = ""
        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
        End Sub


        'LoopName Class
        Public InsuredSys As Section_HL
        Public InsuredPatient As Section
        Public InsuredPatientName As Section_NM1
        Public InsuredAddress As Section_N3
        Public InsuredCity As Section_N4
        Public InsuredBirthdaySex As Section

        'LoopName Class
        Public aClaimData() As ClaimData
    End Class
End Class
