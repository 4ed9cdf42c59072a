' Builds parts of an outgoing claim file and writes them to an ExportDataWriter in a fixed segment
' order. ClaimData chooses provider and referring identifiers from data rows and turns them into
' REF-style sections. Its Write then emits every optional part that is set, and then the
' ServiceData lines. Each ServiceData loads one service row into LX, SV1 and DTP parts and writes
' them in that order. Every section class increments the shared MyParent.SectionCount before
' writing, so the header lines carry one running number across the whole file, and Main.SI.IsNPI2
' switches between two qualifier tables and two date orders.
Imports ZENTEVEL.Classes.DbDataLayer
Imports ZENTEVEL.Classes
Imports ExtAPI
Partial Public Class EB_Clearinghouse
Partial Public Class ClaimData
    ''' <summary>
    ''' Returns a Medicare_1C REF for the patient's insurance, or Nothing only when neither
    ''' PIIDINSUR nor SIIDINSUR is above zero. Once past that check it always returns a section. It
    ''' tries three sources in turn: a PHYSIDS row whose IDTYPE matches the policy's PB33 type, then
    ''' a PHYSIDS row of the commercial type, then the physician's UPIN under the commercial code.
    ''' </summary>
    Public Function NewPriInsId(ByVal IdProvider As Integer, ByVal rwPatient2 As DataRow, ByVal rwPhys As DataRow _
    , ByVal sNameObj As String) As Section_REF
        'MedicareB
        Dim myvwD As DataView
        Dim nPos As Integer
        Dim nMedicareNumber As Integer
        Dim nPIIDINSUR, nSIIDINSUR As Integer
        Dim bFound As Boolean
        Dim oRef As Section_REF = Nothing
        Dim IdInsUR As Integer
        Dim rwPolicyIns As DataRow
        Dim rwProvIDs As DataRowView
        Dim nProvIDs_IDTYPE As Integer
        Dim sCodeProvIDs_24K As String
        Dim sCodeProvIDs_33 As String
        Dim sCodeProvIDs_EREF As String
        Dim sCodePhUPIN As String
        ' The UPIN is read before any lookup so the last fallback has a value even when PHYSIDS
        ' holds no rows for this provider.
        sCodePhUPIN = CStr(rwPhys.Item("PROVUPIN")).Trim
        nPIIDINSUR = CInt(rwPatient2.Item("PIIDINSUR"))
        nSIIDINSUR = CInt(rwPatient2.Item("SIIDINSUR"))
        ' The primary insurance wins whenever it is above zero. For example, PIIDINSUR=0 and
        ' SIIDINSUR=7 gives IdInsUR=7, while PIIDINSUR=3 and SIIDINSUR=7 gives 3.
        If nPIIDINSUR < 1 And nSIIDINSUR < 1 Then Return Nothing
        If nPIIDINSUR > 0 Then
            IdInsUR = nPIIDINSUR
        Else
            IdInsUR = nSIIDINSUR
        End If
        rwPolicyIns = DM.Insur.GetRowById2(IdInsUR)
        ' PB33 holds an ID type. It is compared directly with the PHYSIDS IDTYPE column below.
        nMedicareNumber = CInt(rwPolicyIns.Item("PB33"))
        ' Every ID row for this provider is loaded once, and both search loops below scan the same
        ' view.
        myvwD = DM.GetData("select * from PHYSIDS where IDPHYS=" & IdProvider.ToString)
        bFound = False
        ' First pass: the first row whose IDTYPE equals the policy's PB33 type is used. Later
        ' matching rows are ignored because of Exit For.
        For nPos = 0 To myvwD.Count - 1
            rwProvIDs = myvwD.Item(nPos)
            nProvIDs_IDTYPE = CInt(rwProvIDs("IDTYPE"))
            If nProvIDs_IDTYPE = nMedicareNumber Then
                sCodeProvIDs_24K = CStr(rwProvIDs("CODE24K")).Trim
                sCodeProvIDs_33 = CStr(rwProvIDs("CODE33")).Trim
                sCodeProvIDs_EREF = CStr(rwProvIDs("CODEEREF")).Trim
                bFound = True
                oRef = New Section_REF(MyParent, sNameObj)
                oRef.nType = REF_Type.Medicare_1C
                ' The qualifier code is looked up from the matched type, and the value comes from
                ' CODE24K. CODE33 and CODEEREF are read but not placed in the section.
                oRef.XXCode = DM.InsTypePB33.GetCodeById(nMedicareNumber)
                oRef.cCode = sCodeProvIDs_24K
                Exit For
            End If
        Next nPos
        ' An early return here means the second loop starts with bFound still False.
        If bFound Then Return oRef

        ' Second pass: with no row of the policy's type, the first row of the commercial ID type
        ' is used, again taking its CODE24K.
        For nPos = 0 To myvwD.Count - 1
            rwProvIDs = myvwD.Item(nPos)
            nProvIDs_IDTYPE = CInt(rwProvIDs("IDTYPE"))
            If nProvIDs_IDTYPE = DM.InsTypePB33.IdCommercial Then
                sCodeProvIDs_24K = CStr(rwProvIDs("CODE24K")).Trim
                sCodeProvIDs_33 = CStr(rwProvIDs("CODE33")).Trim
                sCodeProvIDs_EREF = CStr(rwProvIDs("CODEEREF")).Trim
                oRef = New Section_REF(MyParent, sNameObj)
                oRef.nType = REF_Type.Medicare_1C
                oRef.XXCode = DM.InsTypePB33.CodeCommercial
                oRef.cCode = sCodeProvIDs_24K
                bFound = True
                Exit For
            End If
        Next nPos
        ' Final fallback: no usable PHYSIDS row, so the physician's own UPIN is sent under the
        ' commercial code, even if that UPIN is empty.
        If Not bFound Then
            oRef = New Section_REF(MyParent, sNameObj)
            oRef.nType = REF_Type.Medicare_1C
            oRef.XXCode = DM.InsTypePB33.CodeCommercial
            oRef.cCode = sCodePhUPIN
        End If
        Return oRef
    End Function

    ''' <summary>
    ''' Builds a REF section for the referring provider from its license, DEA-style REFLICENSE and
    ''' UPIN columns. It returns Nothing when the row is missing or all three values are empty. The
    ''' qualifier is chosen by IDLICTYPE, and the value after it is whatever the chosen column
    ''' holds, which may be empty.
    ''' </summary>
    Public Function GetRefData(ByVal sNameObj As String, ByVal rwReferring As DataRow, ByVal IdPriInsPB33Type As Integer) As EB_Clearinghouse.Section
        If rwReferring Is Nothing Then Return Nothing
        Dim sReferringLicense As String
        Dim sReferringDEA As String
        Dim sReferringUPIN As String
        Dim sNPI As String
        Dim oRef As Section = Nothing
        sReferringLicense = CStr(rwReferring.Item("LICENSE")).Trim
        sReferringDEA = CStr(rwReferring("REFLICENSE")).Trim
        sReferringUPIN = CStr(rwReferring("PROVUPIN")).Trim
        sNPI = CStr(rwReferring.Item("PROVNPI")).Trim

        ' The IsNPI2 branch knows more license types (Blue Cross, Blue Shield, state license) and
        ' uses 9F for Medicaid. The other branch uses 1D for Medicaid.
        If Main.SI.IsNPI2 Then
            If sReferringLicense = "" And sReferringDEA = "" And sReferringUPIN = "" Then
                Return Nothing
            End If

            oRef = New Section(MyParent, sNameObj)
            ' Value collects the pieces in order: "REF*" is added first, then one
            ' "qualifier*value~" piece, so the section text reads REF*1C*value~.
            oRef.Value.Add("REF*")
            ' Select Case with non-constant Case values tests them from top to bottom, so if two
            ' of these IDs were equal, the first listed one would win.
            Select Case CInt(rwReferring("IDLICTYPE"))
                Case DM.InsTypePB33.IdBlueCross
                    oRef.Value.Add("1A*" & sReferringLicense & "~")
                Case DM.InsTypePB33.IdBlueShield
                    oRef.Value.Add("1B*" & sReferringLicense & "~")
                Case DM.InsTypePB33.IdMedicaid
                    oRef.Value.Add("9F*" & sReferringLicense & "~")
                Case DM.InsTypePB33.IdMedicare
                    oRef.Value.Add("1C*" & sReferringLicense & "~")
                Case DM.InsTypePB33.IdProviderUPIN
                    oRef.Value.Add("1G*" & sReferringUPIN & "~")
                Case DM.InsTypePB33.IdCommercial
                    oRef.Value.Add("G2*" & sReferringDEA & "~")
                Case DM.InsTypePB33.IdStateLicense
                    oRef.Value.Add("0B*" & sReferringLicense & "~")
                ' Unknown license type: UPIN is preferred, then license, then REFLICENSE. At least
                ' one of these is non-empty because of the earlier check, so a piece is always
                ' added here.
                Case Else
                    If sReferringUPIN <> "" Then
                        oRef.Value.Add("1G*" & sReferringUPIN & "~")
                    ElseIf sReferringLicense <> "" Then
                        oRef.Value.Add("1C*" & sReferringLicense & "~")
                    ElseIf sReferringDEA <> "" Then
                        oRef.Value.Add("G2*" & sReferringDEA & "~")
                    End If
            End Select
        Else
            If sReferringLicense = "" And sReferringDEA = "" And sReferringUPIN = "" Then
                Return Nothing
            End If
            oRef = New Section(MyParent, sNameObj)
            oRef.Value.Add("REF*")

            Select Case CInt(rwReferring("IDLICTYPE"))
                Case DM.InsTypePB33.IdMedicaid
                    oRef.Value.Add("1D*" & sReferringLicense & "~")
                Case DM.InsTypePB33.IdMedicare
                    oRef.Value.Add("1C*" & sReferringLicense & "~")
                Case DM.InsTypePB33.IdProviderUPIN
                    oRef.Value.Add("1G*" & sReferringUPIN & "~")
                Case DM.InsTypePB33.IdCommercial
                    oRef.Value.Add("G2*" & sReferringDEA & "~")
                Case Else
                    If sReferringUPIN <> "" Then
                        oRef.Value.Add("1G*" & sReferringUPIN & "~")
                    ElseIf sReferringLicense <> "" Then
                        oRef.Value.Add("1C*" & sReferringLicense & "~")
                    ElseIf sReferringDEA <> "" Then
                        oRef.Value.Add("G2*" & sReferringDEA & "~")
                    End If
            End Select
        End If
        Return oRef
    End Function
    ''' <summary>
    ''' Writes the claim-level parts in segment order, skipping any that are Nothing, then writes
    ''' each service line, then the trailing notes and ordering providers. Moving a block changes
    ''' the order of segments in the output file.
    ''' </summary>
    Public Sub Write(ByRef EW As ExportDataWriter)
        If Claim_CLM IsNot Nothing Then 'mandatory
            Claim_CLM.Write(EW)
        End If
        If oDateHospFrom_DTP IsNot Nothing Then
            oDateHospFrom_DTP.Write(EW)
        End If
        If oDateHospTo_DTP IsNot Nothing Then
            oDateHospTo_DTP.Write(EW)
        End If
        '5010
        If Main.SI.IsNPI2 Then
            If oDateAccident_DTP IsNot Nothing Then
                oDateAccident_DTP.Write(EW)
            End If
            If oDateLastSeen_DTP IsNot Nothing Then
                oDateLastSeen_DTP.Write(EW)
            End If
            If oDateAcuteMan_DTP IsNot Nothing Then
                oDateAcuteMan_DTP.Write(EW)
            End If
            If oDateCurIllness_DTP IsNot Nothing Then
                oDateCurIllness_DTP.Write(EW)
            End If
            If oDateFirstDate_DTP IsNot Nothing Then
                oDateFirstDate_DTP.Write(EW)
            End If
        Else '4010
            If oDateLastSeen_DTP IsNot Nothing Then
                oDateLastSeen_DTP.Write(EW)
            End If
            If oDateAcuteMan_DTP IsNot Nothing Then
                oDateAcuteMan_DTP.Write(EW)
            End If
            If oDateCurIllness_DTP IsNot Nothing Then
                oDateCurIllness_DTP.Write(EW)
            End If
            If oDateFirstDate_DTP IsNot Nothing Then
                oDateFirstDate_DTP.Write(EW)
            End If
            If oDateAccident_DTP IsNot Nothing Then
                oDateAccident_DTP.Write(EW)
            End If
        End If

        If oPaid_AMT IsNot Nothing Then
            oPaid_AMT.Write(EW)
        End If

        '5010
        If oPriorAut_REF IsNot Nothing Then
            oPriorAut_REF.Write(EW)
        End If
        If CliaId IsNot Nothing Then
            CliaId.Write(EW)
        End If
        If PatDefBox19 IsNot Nothing Then
            PatDefBox19.Write(EW)
        End If
        If oAcuteCond_DTP IsNot Nothing Then
            oAcuteCond_DTP.Write(EW)
        End If
        ' IsPrintRefID only moves RefData: it goes before the diagnoses and the referring provider
        ' name when set, and after them when not. Both orders write the same three parts.
        If IsPrintRefID = True Then
            If RefData IsNot Nothing Then
                RefData.Write(EW)
            End If
            If Diagnoses_HI IsNot Nothing Then
                Diagnoses_HI.Write(EW)
            End If
            If oRefProvData_NM1 IsNot Nothing Then
                oRefProvData_NM1.Write(EW)
            End If
        Else
            If Diagnoses_HI IsNot Nothing Then
                Diagnoses_HI.Write(EW)
            End If
            If oRefProvData_NM1 IsNot Nothing Then
                oRefProvData_NM1.Write(EW)
            End If
            If RefData IsNot Nothing Then
                RefData.Write(EW)
            End If

        End If
        If RendProvData IsNot Nothing Then
            RendProvData.Write(EW)
        End If
        If oTaxonomy_PRV IsNot Nothing Then
            oTaxonomy_PRV.Write(EW)
        End If
        If SuperViser2 IsNot Nothing Then
            SuperViser2.Write(EW)
        End If
        If Insur24J IsNot Nothing Then
            Insur24J.Write(EW)
        End If
        If oFacilityData_NM1 IsNot Nothing Then
            oFacilityData_NM1.Write(EW)
        End If
        If oFacilityAddress_N3 IsNot Nothing Then
            oFacilityAddress_N3.Write(EW)
        End If
        If oFacilityAddress2_N4 IsNot Nothing Then
            oFacilityAddress2_N4.Write(EW)
        End If
        If oFacilityData_REF IsNot Nothing Then
            oFacilityData_REF.Write(EW)
        End If
        If oFacNPI_REFNPI IsNot Nothing Then 'NPI
            oFacNPI_REFNPI.Write(EW)
        End If
        If oFacSecData_REF IsNot Nothing Then
            oFacSecData_REF.Write(EW)
        End If
        '5010
        If oSVProvData_NM1 IsNot Nothing Then
            oSVProvData_NM1.Write(EW)
        End If
        '5010
        If oRefSVProvUpin_REFNPI IsNot Nothing Then
            oRefSVProvUpin_REFNPI.Write(EW)
        End If
        If oSecondaryMedigap_SBR IsNot Nothing Then
            oSecondaryMedigap_SBR.Write(EW)
        End If
        If oClaimAdjustment IsNot Nothing Then
            oClaimAdjustment.Write(EW)
        End If
        If oPrimaryPaid IsNot Nothing Then
            oPrimaryPaid.Write(EW)
        End If
        If oPatientPaid IsNot Nothing Then
            oPatientPaid.Write(EW)
        End If
        If oSecondaryInsuredDemographics_DMG IsNot Nothing Then
            oSecondaryInsuredDemographics_DMG.Write(EW)
        End If
        If oSecondaryMedigap2_SBR IsNot Nothing Then
            oSecondaryMedigap2_SBR.Write(EW)
        End If
        If oSecondaryMedigapInsured IsNot Nothing Then
            oSecondaryMedigapInsured.Write(EW)
        End If
        If oSecondaryMedigapInsurance IsNot Nothing Then
            oSecondaryMedigapInsurance.Write(EW)
        End If
        If oDatePrimaryPaid_DTP IsNot Nothing Then
            oDatePrimaryPaid_DTP.Write(EW)
        End If

        ' The marker lines come from WriteSec and frame the service lines. The extra numeric
        ' argument is passed through as given.
        EW.WriteSec("--- Cycle4 Start ArrayServiceData ---", 4)
        Dim nNumber As Integer = 0
        For Each oSing As ServiceData In aServiceData
            nNumber += 1
            ' The item counter is 1-based, so with three lines the markers read 1 of 3, 2 of 3, 3
            ' of 3. An empty aServiceData writes only the start and end markers.
            EW.WriteSec("--- Cycle4 Item: " & nNumber.ToString & " of " & aServiceData.Length.ToString & " ServiceData ---")

            oSing.Write(EW)
        Next oSing
        EW.WriteSec("--- Cycle4 End ArrayServiceData ---", 3)
        If BillingNotes IsNot Nothing Then
            BillingNotes.Write(EW)
        End If
        If OrdProvider IsNot Nothing Then
            OrdProvider.Write(EW)
        End If
        If OrdProvider2 IsNot Nothing Then
            OrdProvider2.Write(EW)
        End If
    End Sub
End Class
''' <summary>
''' Holds one service line as three segment parts. Load fills them and Write emits them.
''' </summary>
Public Class ServiceData
    Public MyParent As ElectronicFileData
    Public ServiceSys_LX As Section_LX
    Public ServiceData_SV1 As Section_SV1
    Public Date_DTP As Section_DTP
    Public NameObj As String = ""
    ''' <summary>
    ''' Only the parent is stored. sNameObj is not copied, so NameObj stays empty.
    ''' </summary>
    Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
        MyParent = lMyParent
    End Sub
    ''' <summary>
    ''' Fills the SV1 part from a service row and the diagnosis pointer offsets. It resolves
    ''' procedure and modifier IDs to codes and sets the LX and the service-date DTP. It must run
    ''' before Write, because until then all three parts are Nothing and Write emits nothing.
    ''' </summary>
    Public Sub Load(ByRef rwService As DataRow, ByVal nDiagnosOffset1 As Integer, ByVal nDiagnosOffset2 As Integer _
    , ByVal nDiagnosOffset3 As Integer, ByVal nDiagnosOffset4 As Integer, ByVal nDiagnosOffset5 As Integer _
    , ByVal nDiagnosOffset6 As Integer, ByVal nMinutes As Integer, ByVal nLineNumber As Integer _
    , ByVal lIsOnly1Pt As Boolean, ByVal rwClaim As DataRow, ByVal IdPriInsPB33Type As Integer)
        ServiceSys_LX = New Section_LX(MyParent, "oServiceSys_LX")
        ServiceData_SV1 = New Section_SV1(MyParent, "oServiceData_SV1")
        ServiceData_SV1.nDiagnosisCodeNumber1 = nDiagnosOffset1
        ServiceData_SV1.nDiagnosisCodeNumber2 = nDiagnosOffset2
        ServiceData_SV1.nDiagnosisCodeNumber3 = nDiagnosOffset3
        ServiceData_SV1.nDiagnosisCodeNumber4 = nDiagnosOffset4
        ServiceData_SV1.nDiagnosisCodeNumber5 = nDiagnosOffset5
        ServiceData_SV1.nDiagnosisCodeNumber6 = nDiagnosOffset6
        ServiceData_SV1.dCharged = CDec(rwService("UNITSCHARG"))
        ' CInt rounds to the nearest whole number, with halves going to the even one. So 2.4 units
        ' becomes 2, 2.5 becomes 2 and 3.5 becomes 4.
        ServiceData_SV1.nValue = CInt(CDec(rwService("UNITSDAYS")))
        ServiceData_SV1.IsOnly1Pt = lIsOnly1Pt
        Dim rwPayment As DataRow
        ' The procedure code is set only when the ID is positive and a matching row exists.
        ' Otherwise cProcCode keeps its default.
        If CInt(rwService.Item("IDPROCCODE")) > 0 Then
            Dim rwProc As DataRow = DM.ProcCode.GetRowById2(CInt(rwService("IDPROCCODE")))
            If rwProc IsNot Nothing Then
                ServiceData_SV1.cProcCode = CStr(rwProc.Item("CODE")).Trim
            End If
        End If
        ' Modifier slots are filled only for IDs above zero. An ID with no matching modifier row
        ' leaves its slot unset.
        If CInt(rwService("IDMODIF1")) > 0 Then
            rwPayment = DM.Modifier.GetRowById2(CInt(rwService("IDMODIF1")))
            If rwPayment IsNot Nothing Then ServiceData_SV1.cModifier1 = CStr(rwPayment.Item("CODE")).Trim
        End If
        If CInt(rwService("IDMODIF2")) > 0 Then
            rwPayment = DM.Modifier.GetRowById2(CInt(rwService("IDMODIF2")))
            If rwPayment IsNot Nothing Then ServiceData_SV1.cModifier2 = CStr(rwPayment.Item("CODE")).Trim
        End If
        If CInt(rwService("IDMODIF3")) > 0 Then
            rwPayment = DM.Modifier.GetRowById2(CInt(rwService("IDMODIF3")))
            If rwPayment IsNot Nothing Then ServiceData_SV1.cModifier3 = CStr(rwPayment.Item("CODE")).Trim
        End If
        If CInt(rwService("IDMODIF4")) > 0 Then
            rwPayment = DM.Modifier.GetRowById2(CInt(rwService("IDMODIF4")))
            If rwPayment IsNot Nothing Then ServiceData_SV1.cModifier4 = CStr(rwPayment.Item("CODE")).Trim
        End If

        ' Minutes apply only to the first line (nLineNumber 0), and they are added onto the unit
        ' value. For example, nValue=1 and nMinutes=30 gives a Minutes-type value of 31. Every
        ' other line, or zero minutes, is sent as Units.
        If nMinutes > 0 Then
            If nLineNumber = 0 Then
                ServiceData_SV1.nTypeOfValue = ServiceType.Minutes
                ServiceData_SV1.nValue = ServiceData_SV1.nValue + nMinutes
            Else
                ServiceData_SV1.nTypeOfValue = ServiceType.Units
            End If
        Else
            ServiceData_SV1.nTypeOfValue = ServiceType.Units
        End If
        Date_DTP = New Section_DTP(MyParent, "oDate_DTP")
        Date_DTP.nType = DTP_Type.ServiceDate
        ' SERVFROM and SERVTO fill the two dates of the service-date range. CDate throws if either
        ' column is DBNull.
        Date_DTP.dDate = CDate(rwService("SERVFROM"))
        Date_DTP.dDate2 = CDate(rwService("SERVTO"))
    End Sub
    ''' <summary>
    ''' Same selection as ClaimData.GetRefData. The one difference is that Medicaid maps to 1D in
    ''' both branches here, instead of 9F under IsNPI2.
    ''' </summary>
    Public Function GetRefData2(ByVal sNameObj As String, ByVal rwReferring As DataRow, ByVal IdPriInsPB33Type As Integer) As EB_Clearinghouse.Section
        If rwReferring Is Nothing Then Return Nothing
        Dim sReferringLicense As String
        Dim sReferringDEA As String
        Dim sReferringUPIN As String
        Dim sNPI As String
        Dim oRef As Section = Nothing
        sReferringLicense = CStr(rwReferring.Item("LICENSE")).Trim
        sReferringDEA = CStr(rwReferring("REFLICENSE")).Trim
        sReferringUPIN = CStr(rwReferring("PROVUPIN")).Trim
        sNPI = CStr(rwReferring.Item("PROVNPI")).Trim

        If Main.SI.IsNPI2 Then
            If sReferringLicense = "" And sReferringDEA = "" And sReferringUPIN = "" Then
                Return Nothing
            End If

            oRef = New Section(MyParent, sNameObj)
            oRef.Value.Add("REF*")
            Select Case CInt(rwReferring("IDLICTYPE"))
                Case DM.InsTypePB33.IdBlueCross
                    oRef.Value.Add("1A*" & sReferringLicense & "~")
                Case DM.InsTypePB33.IdBlueShield
                    oRef.Value.Add("1B*" & sReferringLicense & "~")
                Case DM.InsTypePB33.IdMedicaid
                    oRef.Value.Add("1D*" & sReferringLicense & "~")
                Case DM.InsTypePB33.IdMedicare
                    oRef.Value.Add("1C*" & sReferringLicense & "~")
                Case DM.InsTypePB33.IdProviderUPIN
                    oRef.Value.Add("1G*" & sReferringUPIN & "~")
                Case DM.InsTypePB33.IdCommercial
                    oRef.Value.Add("G2*" & sReferringDEA & "~")
                Case DM.InsTypePB33.IdStateLicense
                    oRef.Value.Add("0B*" & sReferringLicense & "~")
                ' Unknown license type falls back to UPIN, then license, then REFLICENSE. The
                ' earlier empty check guarantees one of them exists.
                Case Else
                    If sReferringUPIN <> "" Then
                        oRef.Value.Add("1G*" & sReferringUPIN & "~")
                    ElseIf sReferringLicense <> "" Then
                        oRef.Value.Add("1C*" & sReferringLicense & "~")
                    ElseIf sReferringDEA <> "" Then
                        oRef.Value.Add("G2*" & sReferringDEA & "~")
                    End If
            End Select
        Else
            If sReferringLicense = "" And sReferringDEA = "" And sReferringUPIN = "" Then
                Return Nothing
            End If
            oRef = New Section(MyParent, sNameObj)
            oRef.Value.Add("REF*")

            Select Case CInt(rwReferring("IDLICTYPE"))
                Case DM.InsTypePB33.IdMedicaid
                    oRef.Value.Add("1D*" & sReferringLicense & "~")
                Case DM.InsTypePB33.IdMedicare
                    oRef.Value.Add("1C*" & sReferringLicense & "~")
                Case DM.InsTypePB33.IdProviderUPIN
                    oRef.Value.Add("1G*" & sReferringUPIN & "~")
                Case DM.InsTypePB33.IdCommercial
                    oRef.Value.Add("G2*" & sReferringDEA & "~")
                Case Else
                    If sReferringUPIN <> "" Then
                        oRef.Value.Add("1G*" & sReferringUPIN & "~")
                    ElseIf sReferringLicense <> "" Then
                        oRef.Value.Add("1C*" & sReferringLicense & "~")
                    ElseIf sReferringDEA <> "" Then
                        oRef.Value.Add("G2*" & sReferringDEA & "~")
                    End If
            End Select
        End If
        Return oRef
    End Function
    ''' <summary>
    ''' Writes LX, SV1, then DTP. Any part still Nothing, as before Load, is skipped.
    ''' </summary>
    Public Sub Write(ByRef EW As ExportDataWriter)
        If ServiceSys_LX IsNot Nothing Then
            ServiceSys_LX.Write(EW)
        End If
        If ServiceData_SV1 IsNot Nothing Then
            ServiceData_SV1.Write(EW)
        End If

        If Date_DTP IsNot Nothing Then
            Date_DTP.Write(EW)
        End If
    End Sub
End Class
''' <summary>
''' A generic segment whose text is prebuilt as pieces in Value and written as-is after a numbered
''' header line.
''' </summary>
Public Class Section
    Public MyParent As ElectronicFileData
    Public NameObj As String = ""
    ''' <summary>
    ''' A disabled section writes nothing and does not advance SectionCount, so the numbers of the
    ''' following headers stay consecutive.
    ''' </summary>
    Public Disabled As Boolean = False
    Public Value As Stringer
    Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
        MyParent = lMyParent
        NameObj = sNameObj
        Value = New Stringer()
    End Sub
    Public Sub Write(ByRef EW As ExportDataWriter)
        If Disabled = True Then
            Exit Sub
        End If
        ' The counter lives on the parent, so every section type shares one running number. The
        ' header shows the count after the increment, and the first written section reads "1.".
        MyParent.SectionCount += 1
        EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section: " & NameObj & " ---")
        EW.Write(Value.Value)
    End Sub
End Class
''' <summary>
''' Writes an amount segment: a qualifier chosen by nAmountQualifier, then the amount with two
''' decimals.
''' </summary>
Public Class Section_AMT
    Public MyParent As ElectronicFileData
    Public nPaid As Decimal
    Public nAmountQualifier As AMTAmountQualifier
    Public NameObj As String = ""
    Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
        MyParent = lMyParent
        NameObj = sNameObj
    End Sub
    Public Sub Write(ByRef EW As ExportDataWriter)
        MyParent.SectionCount += 1
        EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section AMT: " & NameObj & " ---")
        EW.Write("AMT*")
        ' A qualifier outside these three cases adds nothing, so the output goes straight from
        ' "AMT*" to the amount.
        Select Case nAmountQualifier
            Case AMTAmountQualifier.PatientAmountPaid
                EW.Write("F5*")
            Case AMTAmountQualifier.PayerAmountPaid
                EW.Write("D*")
            Case AMTAmountQualifier.PatientsResponsibility
                EW.Write("F2*")
        End Select
        ' The format "0.00" always gives two decimals and at least one integer digit. For example,
        ' 12.5 becomes 12.50, 0 becomes 0.00 and -3 becomes -3.00.
        EW.Write(nPaid.ToString("0.00").Trim)
        EW.Write("~")
    End Sub
End Class
''' <summary>
''' Writes the transaction header segment. It holds a fixed structure code, a purpose code from
''' nTransactionType, a reference made from the current time, the date and time from dDate, and a
''' fixed closing type.
''' </summary>
Public Class Section_BHT
    Public MyParent As ElectronicFileData
    Public nTransactionType As EB_Clearinghouse.TransactionType
    Public dDate As Date
    Public NameObj As String = ""
    Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
        MyParent = lMyParent
        NameObj = sNameObj
    End Sub
    Public Sub Write(ByRef EW As ExportDataWriter)
        MyParent.SectionCount += 1
        EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section BHT: " & NameObj & " ---")
        EW.Write("BHT*")
        EW.Write("0019*")

        ' the hierarchical structure code following conditions will apply:
        Select Case nTransactionType
            Case EB_Clearinghouse.TransactionType.Original
                EW.Write("00*")
            Case EB_Clearinghouse.TransactionType.Resubmitted
                EW.Write("18*")
        End Select

        ' Hour, minute and second are joined without zero padding. For example, 9:05:07 gives 957,
        ' and 14:30:15 gives 143015.
        EW.Write(DateTime.Now.Hour.ToString.Trim & DateTime.Now.Minute.ToString.Trim & DateTime.Now.Second.ToString.Trim & "*")
        ' When dDate equals this sentinel literal, which is also the value it takes if never
        ' assigned beyond the default conversion, zero-filled date and time elements are written
        ' instead.
        If dDate = #12/30/1899# Then
            EW.Write("00000000" & "*")
            EW.Write("000000" & "*")
        Else
            EW.Write(dDate.ToString("yyyyMMdd") & "*")
            ' HHmmss uses the 24-hour clock. A date with no time part writes 000000.
            EW.Write(dDate.ToString("HHmmss") & "*")
        End If
        EW.Write("CH~")
    End Sub
End Class
''' <summary>
''' Writes a claim adjustment segment under the PR group with a fixed reason code and the amount in
''' nAmount.
''' </summary>
Public Class Section_CAS
    Public MyParent As ElectronicFileData
    Public nAmount As Decimal
    Public NameObj As String = ""
    Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
        MyParent = lMyParent
        NameObj = sNameObj
    End Sub
    Public Sub Write(ByRef EW As ExportDataWriter)
        MyParent.SectionCount += 1
        EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section CAS: " & NameObj & " ---")
        EW.Write("CAS*")
        EW.Write("PR*")
        '** Code for reasons that the amount to deduct is being changed**
        '1 Deductible
        '2 Coinsurance
        '3 CoPayment
        EW.Write("3*")
        ' The format "##0.00" writes at least one integer digit and exactly two decimals. For
        ' example, 5 becomes 5.00, 1234.5 becomes 1234.50 and 0.4 becomes 0.40.
        EW.Write(nAmount.ToString("##0.00").Trim)
        EW.Write("~")
    End Sub
End Class
Partial Public Class Section_CLM
    ''' <summary>
    ''' Holds the values of the claim segment. Only the fields and constructor are declared in this
    ''' part of the class.
    ''' </summary>
    Public MyParent As ElectronicFileData
    Public cPAN As String 'patient acc num
    ''' <summary>
    ''' nClaimNumber starts at 0 and nConditionReleated starts at -1 until the loader assigns them.
    ''' </summary>
    Public nClaimNumber As Integer = 0
    ''' <summary>
    ''' dAmount, dMinutCharg and nMinInUnits are Decimal, so they keep exact cents rather than
    ''' floating-point values.
    ''' </summary>
    Public dAmount As Decimal
    Public dMinutCharg As Decimal
    Public nMinInUnits As Decimal 'minutes in units
    Public cPlaceOfServiceCode As String
    Public bSignatureOnFile As Boolean
    Public bAccepted As Boolean
    Public nConditionReleated As Integer = -1
    Public cState As String
    Public NameObj As String = ""
    Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
        MyParent = lMyParent
        NameObj = sNameObj
    End Sub

End Class
End Class
