' Builds the section objects of a claim for one insurance position by reading the claim row, its
' insurance, provider, facility and transaction rows, and storing the results in ClaimsData's
' section fields. Load first gathers the related rows, then fills the claim-level sections
' (amounts, dates, prior authorization, anesthesia note, paid amounts). Next it adds the
' other-payer and secondary-only sections when typeIndex and the second insurance row call for
' them, followed by the referring, rendering, supervising and facility sections. Diagnosis IDs
' collected from the transactions become the HI code string, and that list, cut down to the codes
' actually sent, supplies the 1-based pointers handed to each ServiceData in aServices. The
' anesthesia note is built before the service loop because its minutes are passed to every line,
' and the shared Section_LX.nCounter is reset to zero just before the lines are built.
Option Strict Off
Option Explicit On

Partial Public Class EB_Medicare

    Partial Public Class ClaimsData
        ''' <summary>
        ''' Fills this object's section fields for claim nClaimID; a section whose condition fails
        ''' is not assigned in this call. oInsuranceData must be a row, because ASSIGNMENT and PB33
        ''' are read from it without a test, while oSecondaryInsuranceData may be Nothing. typeIndex
        ''' is compared against Main.SECONDARY and Main.PRIMARY to choose between the secondary-only
        ''' branches and the choices of payer responsibility and reference ID.
        ''' </summary>
        Public Sub Load(ByVal nClaimID As Integer, ByRef rwPatient1 As DataRow, ByRef rwPatient2 As DataRow, ByVal typeIndex As Integer, ByRef oInsuranceData As DataRow, ByRef oSecondaryInsuranceData As DataRow)

            ' The key for the insurance lookups and patient defaults comes from the patient row's
            ' ID column, not from nClaimID; the claim row and transactions are keyed by nClaimID.
            Dim IDClaims As Integer = CInt(rwPatient1("ID"))

            Dim rwClaim As DataRow
            Dim IDPayerPrim As Integer
            Dim IDPayerSec As Integer
            Dim IDPayerTert As Integer
            Dim IDPayerIndep As Integer
            Dim IDPayerPB33Prim As Integer
            Dim IDPayerPB33Sec As Integer
            Dim IDPayerPB33Tert As Integer
            Dim IDPayerPB33Indep As Integer
            Dim rwSVDoct As DataRow
            Dim IDSVDoct As Integer

            ' Most claim columns below are converted with CInt, CDec or CBool directly, so a
            ' DBNull in them raises a cast exception. The LOCDATE, FIRSTDATE, ACUTEMAN, LASTSEEN
            ' and CURRILLNES dates are tested for DBNull first.
            rwClaim = Main.DM.Claims.GetRowById2(nClaimID)
            Dim nIDRenderProv As Integer = CInt(rwClaim("IDRENDPROV"))

            'Основная информация о страховых копаниях
            'Primery 
            Dim rwInsPrim As DataRow

            ' Each GetInsRowByType call returns Nothing when the claim has no insurance of that
            ' type. The payer-ID blocks below turn that case into payer ID 0.
            rwInsPrim = Main.DM.GetInsRowByType(IDClaims, "Primary")

            'Secondary
            Dim rwInsSec As DataRow

            rwInsSec = Main.DM.GetInsRowByType(IDClaims, "Secondary")

            'Tertiary
            Dim rwInsTert As DataRow

            rwInsTert = Main.DM.GetInsRowByType(IDClaims, "Tertiary")

            'Independent
            Dim rwInsIndep As DataRow

            rwInsIndep = Main.DM.GetInsRowByType(IDClaims, "Independent")

            ' A missing insurance row gives payer ID 0, which is still passed to GetPB33TypeById
            ' below.
            If (rwInsPrim Is Nothing) Then
                IDPayerPrim = 0
            Else
                IDPayerPrim = CInt(rwInsPrim("IDINSUR"))
            End If

            If (rwInsSec Is Nothing) Then
                IDPayerSec = 0
            Else
                IDPayerSec = CInt(rwInsSec("IDINSUR"))
            End If

            If (rwInsTert Is Nothing) Then
                IDPayerTert = 0
            Else
                IDPayerTert = CInt(rwInsTert("IDINSUR"))
            End If

            If (rwInsIndep Is Nothing) Then
                IDPayerIndep = 0
            Else
                IDPayerIndep = CInt(rwInsIndep("IDINSUR"))
            End If

            ' Of these four PB33 types, the primary one is passed later to NewoRefData_REFXX to
            ' build the referring provider's REF.
            IDPayerPB33Prim = Main.DM.GetPB33TypeById(IDPayerPrim)
            IDPayerPB33Sec = Main.DM.GetPB33TypeById(IDPayerSec)
            IDPayerPB33Tert = Main.DM.GetPB33TypeById(IDPayerTert)
            IDPayerPB33Indep = Main.DM.GetPB33TypeById(IDPayerIndep)

            Dim rwLocation As DataRow

            'Информация о провайдерах
            Dim rwRefProv As DataRow
            Dim rwRendProv As DataRow

            Dim defdata As arPatDefaults.drPatDefault = Main.DM.GetPatientDefData(IDClaims)

            ' Referring and supervising physician rows may come back as Nothing, and every later
            ' block that reads them tests for that first.
            rwRefProv = Main.DM.Phys.GetRowById2(CInt(rwClaim("IDREFPROV")))
            rwSVDoct = Main.DM.Phys.GetRowById2(CInt(rwClaim("IDSVPROV")))

            If (rwSVDoct Is Nothing) = False Then
                IDSVDoct = CInt(rwSVDoct("ID"))
            Else
                IDSVDoct = 0
            End If

            'Информация о фасилити
            Dim rwFacil As DataRow

            ' The facility row may be Nothing. The NM1, N3, N4, REF and NPI facility blocks below
            ' each test it separately before reading columns.
            rwFacil = Main.DM.Facility.GetRowById2(CInt(rwClaim("IDFACILITY")))

            'Информация о транзакциях
            Dim dtTransacts As DataView

            ' Transactions are ordered by ID. This order decides which place-of-service code wins,
            ' the order in which diagnosis IDs enter the HI list, and the order of entries in
            ' aServices.
            dtTransacts =
            Main.DM.GetData("select * from TRANSACT where IDCLAIMS=" + nClaimID.ToString() + " order by ID")

            'Сбор информации о клейме
            oClaim_CLM = New Section_CLM()
            ' TOTALCHARG becomes the claim amount. MINUTCHARG is stored here and added to the
            ' first service line's charge at the end of Load.
            oClaim_CLM.dAmount = CDec(rwClaim("TOTALCHARG"))
            oClaim_CLM.dMinutCharg = CDec(rwClaim("MINUTCHARG"))
            oClaim_CLM.nMinInUnits = CDec(rwClaim("MININUNITS"))

            Dim cPriorAuthCode As String
            Dim rwTransact As DataRow

            ' Every transaction whose service place is found overwrites cPlaceOfServiceCode, so
            ' the last such transaction by ID wins. For example, codes 11, 22, 11 leave 11. If no
            ' place is found, the field is not set.
            For Each rwTransact In dtTransacts.Table.Rows

                rwLocation = Main.DM.ServPl.GetRowById2(CInt(rwTransact("IDSERVPL")))

                If (rwLocation Is Nothing) Then
                    Continue For
                Else
                    oClaim_CLM.cPlaceOfServiceCode = CStr(rwLocation("CODE")).Trim()
                End If
            Next

            ' PAN comes from the first patient row and the signature flag from the second; both
            ' rows must be non-null.
            oClaim_CLM.cPAN = CStr(rwPatient1("PAN")).Trim()
            oClaim_CLM.bSignatureOnFile = CBool(rwPatient2("ISSIGN"))

            ' Only an ASSIGNMENT that trims to exactly "Y" counts as accepted; "y", "N" or an
            ' empty value gives False.
            If (CStr(oInsuranceData("ASSIGNMENT")).Trim() = "Y") Then
                oClaim_CLM.bAccepted = True
            Else
                oClaim_CLM.bAccepted = False
            End If

            oClaim_CLM.nConditionReleated = CInt(rwClaim("IDCLACON"))


            ' The state code is looked up only for a positive IDSTATE; zero or negative leaves
            ' cState empty.
            If Main.rwInt(rwClaim, "IDSTATE") > 0 Then
                oClaim_CLM.cState = Main.rwStr(Main.DM.States.GetRowById2(CInt(rwClaim("IDSTATE"))), "CODE").Trim
            Else
                oClaim_CLM.cState = ""
            End If
            oClaim_CLM.nClaimNumber = 0

            '**************************************

            If CDate(rwClaim("HOSPFROM")) <> #12/30/1899# Then
                ' The hospital from and to dates are converted without a DBNull test. A section is
                ' created only when the date differs from #12/30/1899#, the value this method
                ' treats as no date.
                oDateHospFrom_DTP = New Section_DTP("oDateHospFrom_DTP")
                oDateHospFrom_DTP.nType = DTP_Type.Admission
                oDateHospFrom_DTP.dDate = CDate(rwClaim("HOSPFROM"))
            End If
            If CDate(rwClaim("HOSPTO")) <> #12/30/1899# Then
                oDateHospTo_DTP = New Section_DTP("oDateHospTo_DTP")
                oDateHospTo_DTP.nType = DTP_Type.Discharge
                oDateHospTo_DTP.dDate = CDate(rwClaim("HOSPTO"))
            End If

            ' AndAlso short-circuits, so CDate is never applied to a DBNull. The section is
            ' created only for a real date that is not #12/30/1899#; the same pattern repeats for
            ' the next four dates.
            If Not (TypeOf rwClaim("LOCDATE") Is DBNull) AndAlso Not (CDate(rwClaim("LOCDATE")) = #12/30/1899#) Then
                oDateAccident_DTP = New Section_DTP("oDateAccident_DTP")
                oDateAccident_DTP.nType = DTP_Type.LocDate
                oDateAccident_DTP.dDate = CDate(rwClaim("LOCDATE"))
            End If

            If Not (TypeOf rwClaim("FIRSTDATE") Is DBNull) AndAlso Not (CDate(rwClaim("FIRSTDATE")) = #12/30/1899#) Then
                oDateFirstDate_DTP = New Section_DTP("oDateFirstDate_DTP")
                oDateFirstDate_DTP.nType = DTP_Type.DateFirstDate
                oDateFirstDate_DTP.dDate = CDate(rwClaim("FIRSTDATE"))
            End If

            If Not (TypeOf rwClaim("ACUTEMAN") Is DBNull) AndAlso Not (CDate(rwClaim("ACUTEMAN")) = #12/30/1899#) Then
                oDateAcuteMan_DTP = New Section_DTP("oDateAcuteMan_DTP")
                oDateAcuteMan_DTP.nType = DTP_Type.DateAcuteMan
                oDateAcuteMan_DTP.dDate = CDate(rwClaim("ACUTEMAN"))
            End If

            If Not (TypeOf rwClaim("LASTSEEN") Is DBNull) AndAlso Not (CDate(rwClaim("LASTSEEN")) = #12/30/1899#) Then
                oDateLastSeen_DTP = New Section_DTP("oDateLastSeen_DTP")
                oDateLastSeen_DTP.nType = DTP_Type.DateLastSeen
                oDateLastSeen_DTP.dDate = CDate(rwClaim("LASTSEEN"))
            End If

            If Not (TypeOf rwClaim("CURRILLNES") Is DBNull) AndAlso Not (CDate(rwClaim("CURRILLNES")) = #12/30/1899#) Then
                oDateCurIllness_DTP = New Section_DTP("oDateCurIllness_DTP")
                oDateCurIllness_DTP.nType = DTP_Type.DateCurIllness
                oDateCurIllness_DTP.dDate = CDate(rwClaim("CURRILLNES"))
            End If

            If (typeIndex = Main.SECONDARY) Then
                ' On a secondary claim the primary-paid date section is always created. nType and
                ' dDate are set only when the PAYNADJ query returns exactly one row with a
                ' non-null PNBDATE; zero or several matching payments leave both unset.
                oDatePrimaryPaid_DTP = New Section_DTP("oDatePrimaryPaid_DTP")
                Dim odataVw As DataView = Main.DM.GetData("select PNBDATE from PAYNADJ where PNBTYPE=1 and PNBTYPE2=1 and IDCLAIMS = " + nClaimID.ToString())
                If (odataVw.Table.Rows.Count = 1) AndAlso Not (TypeOf odataVw.Table.Rows(0)("PNBDATE") Is DBNull) Then
                    oDatePrimaryPaid_DTP.nType = DTP_Type.PrimaryPaid
                    oDatePrimaryPaid_DTP.dDate = CDate(odataVw.Table.Rows(0)("PNBDATE"))
                End If
            End If

            ' The prior authorization section is emitted only when the code is non-blank after
            ' trimming, but cCode receives the code as returned, untrimmed.
            cPriorAuthCode = Main.DM.PriorAut.GetCodeById(CInt(rwClaim("IDPRIORAUT")))

            If (cPriorAuthCode.Trim().Length > 0) Then
                oPriorAut_REF = New Section_REF("oPriorAut_REF")
                oPriorAut_REF.nType = REF_Type.PriorAuthorization
                oPriorAut_REF.cCode = cPriorAuthCode
            End If

            '************************************************************************

            Dim cltCurr As System.Globalization.CultureInfo
            ' The current culture is passed to ParseExact. The fixed "HH:mm" pattern requires a
            ' 24-hour time with two-digit hours and minutes.
            cltCurr = System.Globalization.CultureInfo.CurrentCulture

            Dim dtAnesthesiaStartTime As DateTime
            Dim dtAnesthesiaEndTime As DateTime
            Dim spAnesthesiaTime As TimeSpan

            ' The anesthesia note is built only when ANESFROM is non-blank. A start or end time
            ' that fails to parse is set to #12/30/1899#, and the GoTo below then skips the whole
            ' note.
            If (CStr(rwClaim("ANESFROM")).Trim() <> "") Then
                Try
                    dtAnesthesiaStartTime = DateTime.ParseExact(CStr(rwClaim("ANESFROM")), "HH:mm", cltCurr)
                Catch ex As Exception
                    dtAnesthesiaStartTime = #12/30/1899#
                End Try

                Try
                    dtAnesthesiaEndTime = DateTime.ParseExact(CStr(rwClaim("ANESTO")), "HH:mm", cltCurr)
                Catch ex As Exception
                    dtAnesthesiaEndTime = #12/30/1899#
                End Try

                If (dtAnesthesiaStartTime = #12/30/1899#) Or (dtAnesthesiaEndTime = #12/30/1899#) Then GoTo lNoanes

                ' Both parsed times carry the same date, so the difference is a time of day. A
                ' negative span means the end time is past midnight, and one day is added: 23:30
                ' to 01:15 gives -22:15, plus 24:00 gives 1:45, which is 105 minutes.
                spAnesthesiaTime = dtAnesthesiaEndTime.Subtract(dtAnesthesiaStartTime)
                'Added one day for corrrect calculate of anestezia 06/20/2006
                If spAnesthesiaTime.Ticks < 0 Then
                    Dim SpanOneDay As New TimeSpan(1, 0, 0, 0)
                    spAnesthesiaTime = spAnesthesiaTime.Add(SpanOneDay)
                End If

                oAnesthesia_NTE = New Section_NTE()

                oAnesthesia_NTE.cStartTime = CStr(rwClaim("ANESFROM")).Trim
                oAnesthesia_NTE.cEndTime = CStr(rwClaim("ANESTO")).Trim

                ' Times parsed from HH:mm are whole minutes, so TotalMinutes converts exactly.
                ' nBilledMin rounds TOTMINUTES to the nearest integer, with halves going to the
                ' even value, so 30.5 gives 30.
                oAnesthesia_NTE.nTotalMin = Convert.ToInt32(spAnesthesiaTime.TotalMinutes) ' End Time - Start Time
                oAnesthesia_NTE.nBilledMin = Convert.ToInt32(CDec(rwClaim("TOTMINUTES")))
            End If

' An SQL SUM over no matching rows still returns one row whose AMOUNT is NULL, which is why DBNull
' is tested. oPaid_AMT is built for every typeIndex, but only when the summed amount is above
' zero.
lNoanes:
            ' Oплачено
            Dim odataViw As DataView = Main.DM.GetData("select sum(AMOUNT) as AMOUNT from PAYNADJ where PNBTYPE=1 and PNBTYPE2=3 and IDCLAIMS=" + nClaimID.ToString())
            If (odataViw.Table.Rows.Count = 1) AndAlso Not (TypeOf odataViw.Table.Rows(0)("AMOUNT") Is DBNull) Then
                Dim dePayBack As Decimal = CDec(odataViw.Table.Rows(0)("AMOUNT"))
                If dePayBack > 0 Then
                    oPaid_AMT = New Section_AMT
                    oPaid_AMT.nPaid = dePayBack
                End If

            End If

            'secondary

            If (typeIndex = Main.SECONDARY) Then
                ' On a secondary claim the demographics use the patient's own DOB when the
                ' secondary insurance row's ASSAME flag is set, and the insured's DOB from that
                ' row otherwise.
                oSecInsDemographics_DMG = New Section_DMG() 'DMG
                If (CBool(rwInsSec("ASSAME")) = True) Then
                    oSecInsDemographics_DMG.dBirthday = CDate(rwPatient2("DOB"))
                Else
                    oSecInsDemographics_DMG.dBirthday = CDate(rwInsSec("DOB"))
                End If
            End If
            Dim cSex As String

            ' Sex comes from the same source as the birthday. Only exactly "M" or "F" is kept, and
            ' anything else, including lowercase, becomes "U".
            If (typeIndex = Main.SECONDARY) Then
                If (CBool(rwInsSec("ASSAME")) = True) Then
                    cSex = CStr(rwPatient2("SEX")).Trim()
                Else
                    cSex = CStr(rwInsSec("SEX")).Trim()
                End If
                If (cSex = "M") Then
                    oSecInsDemographics_DMG.cSex = "M" 'male
                ElseIf (cSex = "F") Then
                    oSecInsDemographics_DMG.cSex = "F" 'female
                Else
                    oSecInsDemographics_DMG.cSex = "U" 'unknown
                End If

            End If


            'Transists

            Dim arrSortedDiagnos As New ArrayList

            ' Distinct positive diagnosis IDs are collected in transaction order and then in field
            ' order 1 to 6. For example, transactions with (5, 9) and (9, 3) yield [5, 9, 3]; zero
            ' or negative IDs are skipped.
            For Each rwTransact In dtTransacts.Table.Rows
                If (CInt(rwTransact("IDDIAGNOS")) > 0) Then
                    If Not (arrSortedDiagnos.Contains(CInt(rwTransact("IDDIAGNOS")))) Then
                        arrSortedDiagnos.Add(CInt(rwTransact("IDDIAGNOS")))
                    End If
                End If
                If (CInt(rwTransact("IDDIAGNOS2")) > 0) Then
                    If Not (arrSortedDiagnos.Contains(CInt(rwTransact("IDDIAGNOS2")))) Then
                        arrSortedDiagnos.Add(CInt(rwTransact("IDDIAGNOS2")))
                    End If
                End If
                If (CInt(rwTransact("IDDIAGNOS3")) > 0) Then
                    If Not (arrSortedDiagnos.Contains(CInt(rwTransact("IDDIAGNOS3")))) Then
                        arrSortedDiagnos.Add(CInt(rwTransact("IDDIAGNOS3")))
                    End If
                End If
                If (CInt(rwTransact("IDDIAGNOS4")) > 0) Then
                    If Not (arrSortedDiagnos.Contains(CInt(rwTransact("IDDIAGNOS4")))) Then
                        arrSortedDiagnos.Add(CInt(rwTransact("IDDIAGNOS4")))
                    End If
                End If
                If (CInt(rwTransact("IDDIAGNOS5")) > 0) Then
                    If Not (arrSortedDiagnos.Contains(CInt(rwTransact("IDDIAGNOS5")))) Then
                        arrSortedDiagnos.Add(CInt(rwTransact("IDDIAGNOS5")))
                    End If
                End If
                If (CInt(rwTransact("IDDIAGNOS6")) > 0) Then
                    If Not (arrSortedDiagnos.Contains(CInt(rwTransact("IDDIAGNOS6")))) Then
                        arrSortedDiagnos.Add(CInt(rwTransact("IDDIAGNOS6")))
                    End If
                End If
            Next

            'CONDINDEX
            If (CInt(rwClaim("CONDINDEX")) <> 0) Then
                ' The acute-condition section exists only when CONDINDEX is non-zero, and it
                ' carries the X-ray flag with it.
                oAcuteCond_DTP = New Section_ACUTE_COND()
                oAcuteCond_DTP.nCondIndex = CInt(rwClaim("CONDINDEX"))
                oAcuteCond_DTP.lXRay = CBool(rwClaim("ISXRAYS"))
            End If

            ' cDiagnosisCodes starts empty so the loop below can tell the first code from the rest
            ' by its length.
            oDiagnoses_HI = New Section_HI
            oDiagnoses_HI.cDiagnosisCodes = ""

            Dim IDDiagnos As Integer
            Dim nCount As Integer
            Dim arrSentDiagnos As New ArrayList

            nCount = 0

            ' nCount counts every ID, including ones whose code is blank, and the loop exits when
            ' it reaches 7, so at most the first six IDs are examined. With eight IDs where the
            ' second has no code, IDs 1, 3, 4, 5 and 6 are sent.
            For Each IDDiagnos In arrSortedDiagnos
                'Prepare sort by number of Claim Diagnos

                nCount = nCount + 1
                If (nCount >= 7) Then
                    Exit For
                End If

                Dim cIDDiagnosCode As String
                cIDDiagnosCode = Main.DM.Diagnos.GetCodeById(IDDiagnos)
                ' Dots are removed before sending, so "250.00" becomes "25000". A code that is
                ' empty after this is skipped and is left out of arrSentDiagnos, so no service
                ' pointer can refer to it.
                cIDDiagnosCode = cIDDiagnosCode.Replace(".", "").Trim()
                If (cIDDiagnosCode.Length > 0) Then
                    arrSentDiagnos.Add(IDDiagnos)
                    ' The first code is prefixed with ":" and each later one with "*BF:", so codes
                    ' A, B and C build ":A*BF:B*BF:C".
                    If (oDiagnoses_HI.cDiagnosisCodes.Length > 0) Then
                        oDiagnoses_HI.cDiagnosisCodes = oDiagnoses_HI.cDiagnosisCodes + "*BF:" + cIDDiagnosCode
                    Else
                        oDiagnoses_HI.cDiagnosisCodes = oDiagnoses_HI.cDiagnosisCodes + ":" + cIDDiagnosCode
                    End If
                End If
            Next
            ' Service line pointers refer only to the codes actually sent in HI.
            arrSortedDiagnos = arrSentDiagnos

            ' The other-payer block (SBR, CAS, OI and the two NM1s) is built only when a second
            ' insurance row was passed and either this is a secondary claim or that row is flagged
            ' MEDIGAP.
            If (oSecondaryInsuranceData Is Nothing) = False Then
                If (typeIndex = Main.SECONDARY) Or CBool(oSecondaryInsuranceData("MEDIGAP")) Then
                    oSecondaryMedigap_SBR = New Section_SBR("oSecondaryMedigap_SBR")

                    ' For any claim that is not primary, the other payer is reported as the
                    ' primary one; on a primary claim it is reported as secondary.
                    If (typeIndex <> Main.PRIMARY) Then
                        oSecondaryMedigap_SBR.nPayerResponsibility = PayerResponsibility.Primary
                    Else
                        oSecondaryMedigap_SBR.nPayerResponsibility = PayerResponsibility.Secondary
                    End If

                    oSecondaryMedigap_SBR.nRelationship = RelationshipType.Self

                    ' A MEDIGAP payer is referenced by GROUPNO and any other payer by IDNO. Both
                    ' are taken from the primary insurance row on non-primary claims and from the
                    ' secondary row on primary ones.
                    If CBool(oSecondaryInsuranceData("MEDIGAP")) Then
                        If (typeIndex <> Main.PRIMARY) Then
                            oSecondaryMedigap_SBR.sReferenceIdentification = CStr(rwInsPrim("GROUPNO")).Trim()
                        Else
                            oSecondaryMedigap_SBR.sReferenceIdentification = CStr(rwInsSec("GROUPNO")).Trim()
                        End If
                    Else
                        If (typeIndex <> Main.PRIMARY) Then
                            oSecondaryMedigap_SBR.sReferenceIdentification = CStr(rwInsPrim("IDNO")).Trim()
                        Else
                            oSecondaryMedigap_SBR.sReferenceIdentification = CStr(rwInsSec("IDNO")).Trim()

                        End If
                    End If

                    oSecondaryMedigap_SBR.sName = CStr(oSecondaryInsuranceData("NAME")).Trim()

                    ' A secondary claim maps IDINSTYPE to a filing indicator by comparing it with
                    ' the InsType IDs in order, with Other as the fallback. A claim reaching here
                    ' with a non-secondary type is always coded Medigap and Commercial.
                    If (typeIndex = Main.SECONDARY) Then
                        oSecondaryMedigap_SBR.nInsuranceTypeCode = InsuranceTypeCode.PrimaryMedigap
                        Select Case (CInt(oSecondaryInsuranceData("IDINSTYPE")))
                            Case Main.DM.InsType.oBlueCrossShield.ID
                                oSecondaryMedigap_SBR.nClaimFilingIndicator = ClaimFilingIndicator.BlueCrossShiled
                            Case Main.DM.InsType.oCommercial.ID
                                oSecondaryMedigap_SBR.nClaimFilingIndicator = ClaimFilingIndicator.Commercial
                            Case Main.DM.InsType.oCHAMPUS.ID
                                oSecondaryMedigap_SBR.nClaimFilingIndicator = ClaimFilingIndicator.CHAMPUS
                            Case Else
                                oSecondaryMedigap_SBR.nClaimFilingIndicator = ClaimFilingIndicator.Other
                        End Select
                    Else
                        oSecondaryMedigap_SBR.nInsuranceTypeCode = InsuranceTypeCode.Medigap
                        oSecondaryMedigap_SBR.nClaimFilingIndicator = ClaimFilingIndicator.Commercial
                    End If


                    'OI
                    'Не определены поля

                    '***************************************    
                    '    CAS01
                    '    Total Adjustment - patient responsibility
                    Dim dePatTotalResp As Decimal

                    ' Patient responsibility is summed over all transactions. Each one adds either
                    ' its fixed dollar amount or PATRESPPER percent of UNITSCHARG rounded to
                    ' cents, so 20 percent of 57.25 adds 11.45.
                    If (typeIndex = Main.SECONDARY) Then
                        dePatTotalResp = 0
                        For Each rwTransact In dtTransacts.Table.Rows
                            If CBool(rwTransact("PATRESPIND")) = True Then
                                dePatTotalResp = dePatTotalResp + CDec(rwTransact("PATRESPDOL"))
                            Else
                                dePatTotalResp = dePatTotalResp + Math.Round(CDec(rwTransact("PATRESPPER")) * CDec(rwTransact("UNITSCHARG")) / 100, 2)
                            End If
                        Next

                        ' The CAS adjustment is created only for a positive total, so a zero or
                        ' negative sum leaves it unassigned.
                        If (dePatTotalResp > 0) Then
                            oClaimAdjustment_CAS = New Section_CAS()
                            oClaimAdjustment_CAS.nAmount = dePatTotalResp

                        End If
                    End If

                    oSecondaryMedigap2_OI = New Section_OI()
                    '  NM1.01 Insured 
                    oSecondaryMedigapInsured_NM1 = New Section_NM1("oSecondaryMedigapInsured_NM1")
                    oSecondaryMedigapInsured_NM1.nType = EntityIdentifierCode.Insured

                    ' On a secondary claim the insured is the primary policy holder, named from
                    ' the patient row when ASSAME is set and from the PI fields otherwise, without
                    ' a middle name. Other claims use the secondary policy's SI fields, and with
                    ' no secondary row the NM1 keeps only its type.
                    If (typeIndex = Main.SECONDARY) Then
                        If (CBool(rwInsPrim("ASSAME")) = True) Then

                            oSecondaryMedigapInsured_NM1.cLastName = CStr(rwPatient1("LASTNAME")).Trim()
                            oSecondaryMedigapInsured_NM1.cFirstName = CStr(rwPatient1("FIRSTNAME")).Trim()
                            oSecondaryMedigapInsured_NM1.cMiddleName = CStr(rwPatient1("MIDDLENAME")).Trim()
                        Else

                            oSecondaryMedigapInsured_NM1.cLastName = CStr(rwPatient2("PILASTNAME")).Trim()
                            oSecondaryMedigapInsured_NM1.cFirstName = CStr(rwPatient2("PIFIRSTNAM")).Trim()
                            oSecondaryMedigapInsured_NM1.cMiddleName = ""
                        End If
                        ' The insured's ID is the policy's IDNO, sent under the InsuredSSN code
                        ' ID.
                        oSecondaryMedigapInsured_NM1.nCodeID = CodeID.InsuredSSN
                        oSecondaryMedigapInsured_NM1.cID = CStr(rwInsPrim("IDNO")).Trim()
                    ElseIf (rwInsSec Is Nothing) = False Then
                        If (CBool(rwInsSec("ASSAME")) = True) Then
                            oSecondaryMedigapInsured_NM1.cLastName = CStr(rwPatient1("LASTNAME")).Trim()
                            oSecondaryMedigapInsured_NM1.cFirstName = CStr(rwPatient1("FIRSTNAME")).Trim()
                            oSecondaryMedigapInsured_NM1.cMiddleName = CStr(rwPatient1("MIDDLENAME")).Trim()
                        Else
                            oSecondaryMedigapInsured_NM1.cLastName = CStr(rwPatient2("SILASTNAME")).Trim()
                            oSecondaryMedigapInsured_NM1.cFirstName = CStr(rwPatient2("SIFIRSTNAM")).Trim()
                            oSecondaryMedigapInsured_NM1.cMiddleName = ""
                        End If
                        oSecondaryMedigapInsured_NM1.nCodeID = CodeID.InsuredSSN
                        oSecondaryMedigapInsured_NM1.cID = CStr(rwInsSec("IDNO")).Trim()
                    End If

                    '  NM1.07 Payer Name = Insurance
                    oSecondaryMedigapInsurance_NM1 = New Section_NM1("oSecondaryMedigapInsurance_NM1")
                    ' The payer NM1 takes its name and ID from the second insurance row passed in,
                    ' not from rwInsPrim or rwInsSec.
                    oSecondaryMedigapInsurance_NM1.nType = EntityIdentifierCode.Payer
                    oSecondaryMedigapInsurance_NM1.cLastName = CStr(oSecondaryInsuranceData("NAME")).Trim()
                    oSecondaryMedigapInsurance_NM1.nCodeID = CodeID.PayerID
                    oSecondaryMedigapInsurance_NM1.cID = CStr(oSecondaryInsuranceData("IDENTIF")).Trim()


                End If
            End If
            '*******************************************************************

            If (typeIndex = Main.SECONDARY) Then
                'Add AMT03 Charge Amount 
                oPrimaryPaid_AMT = New Section_AMT
                ' The payer-paid amount starts at 0 and is replaced by the same PAYNADJ sum used
                ' for oPaid_AMT. Unlike oPaid_AMT, this section exists on every secondary claim
                ' whatever the sum is.
                oPrimaryPaid_AMT.nAmountQualifier = AMTAmountQualifier.PayerAmountPaid
                oPrimaryPaid_AMT.nPaid = 0
                Dim odataVw1 As DataView = Main.DM.GetData("select sum(AMOUNT) as AMOUNT from PAYNADJ where PNBTYPE=1 and PNBTYPE2=3 and IDCLAIMS = " + nClaimID.ToString())
                If (odataVw1.Table.Rows.Count = 1) AndAlso Not (TypeOf odataVw1.Table.Rows(0)("AMOUNT") Is DBNull) Then

                    oPrimaryPaid_AMT.nPaid = CDec(odataVw1.Table.Rows(0)("AMOUNT"))

                End If


                'Август 23 2001 Добавлены данные о выплатах и оплатах
                'Add AMT05 Coinsurance Amount. Responsability of patient
                Dim nAmountCoinsPat As Decimal
                Dim rwData1 As DataView

                ' Transactions are queried again without ordering, which does not affect a sum.
                ' The per-row formula matches the CAS total above, and oPatientPaid_AMT is created
                ' only when the result is positive.
                rwData1 = Main.DM.GetData("select * from TRANSACT where IDCLAIMS = " + nClaimID.ToString())
                nAmountCoinsPat = 0
                For Each rwTransact In rwData1.Table.Rows
                    If CBool(rwTransact("PATRESPIND")) = True Then
                        nAmountCoinsPat = nAmountCoinsPat + CDec(rwTransact("PATRESPDOL"))
                    Else
                        nAmountCoinsPat = nAmountCoinsPat + Math.Round(CDec(rwTransact("PATRESPPER")) * CDec(rwTransact("UNITSCHARG")) / 100, 2)
                    End If
                Next
                If (nAmountCoinsPat > 0) Then
                    oPatientPaid_AMT = New Section_AMT
                    oPatientPaid_AMT.nAmountQualifier = AMTAmountQualifier.PatientsResponsibility
                    oPatientPaid_AMT.nPaid = nAmountCoinsPat

                End If
            End If

            'Август 23 2001
            '*****************NM1**Super Visor*******************
            If (rwSVDoct Is Nothing) = False Then

                ' The supervisor NM1 exists whenever the physician row was found. A row with ID 0
                ' is given the NoValue type, but its names and NPI are still copied.
                oSVProvData_NM1 = New Section_NM1("oSuperVisorProvData_NM1")
                If (CInt(rwSVDoct("ID")) = 0) Then
                    oSVProvData_NM1.nType = EntityIdentifierCode.NoValue
                Else
                    oSVProvData_NM1.nType = EntityIdentifierCode.SupervisingProvider
                End If

                Dim cFieldName As String

                ' The license type picks which column holds the supervisor's reference number:
                ' PROVUPIN for UPIN, REFLICENSE for commercial, and LICENSE for every other type.
                Select Case CInt(rwSVDoct("IDLICTYPE"))
                    Case Main.DM.InsTypePB33.IdProviderUPIN
                        cFieldName = "PROVUPIN"
                    Case Main.DM.InsTypePB33.IdCommercial
                        cFieldName = "REFLICENSE"
                    Case Else
                        cFieldName = "LICENSE"
                End Select

                oSVProvData_NM1.cLastName = CStr(rwSVDoct("LASTNAME")).Trim()
                oSVProvData_NM1.cFirstName = CStr(rwSVDoct("FIRSTNAME")).Trim()
                oSVProvData_NM1.cMiddleName = CStr(rwSVDoct("MIDDLENAME")).Trim()

                ' The NPI code ID is set only for a non-blank PROVNPI; otherwise nCodeID keeps the
                ' section's default.
                If (CStr(rwSVDoct("PROVNPI")).Trim() <> "") Then
                    oSVProvData_NM1.nCodeID = CodeID.IsNPICode
                    oSVProvData_NM1.NPICode = CStr(rwSVDoct("PROVNPI")).Trim()
                End If

                '*****************REF*NPI (1C, ..., ...)

                'Upin

                If (CStr(rwSVDoct(cFieldName)).Trim() <> "") Then
                    ' The REF is built only when the chosen license column is non-blank. A license
                    ' type not listed in the Select leaves IdCode unset while Group still gets the
                    ' value.
                    oSVRefData_REFNPI = New Section_REFNPI("oSVProvUpin_REFNPI")
                    oSVRefData_REFNPI.nType = REF_Type.NPI_XX

                    Select Case CInt(rwSVDoct("IDLICTYPE"))
                        Case Main.DM.InsTypePB33.IdBlueCross
                            oSVRefData_REFNPI.IdCode = "1A"
                        Case Main.DM.InsTypePB33.IdBlueShield
                            oSVRefData_REFNPI.IdCode = "1B"
                        Case Main.DM.InsTypePB33.IdMedicare
                            oSVRefData_REFNPI.IdCode = "1C"
                        Case Main.DM.InsTypePB33.IdMedicaid
                            oSVRefData_REFNPI.IdCode = "1D"
                        Case Main.DM.InsTypePB33.IdProviderUPIN
                            oSVRefData_REFNPI.IdCode = "1G"
                        Case Main.DM.InsTypePB33.IdCommercial
                            oSVRefData_REFNPI.IdCode = "G2"
                        Case Main.DM.InsTypePB33.IdStateLicense
                            oSVRefData_REFNPI.IdCode = "0B"
                    End Select

                    oSVRefData_REFNPI.Group = CStr(rwSVDoct(cFieldName)).Trim()


                    '*****************REF*NPI (1C, ..., ...)
                End If
            End If
            '*****************NM1**Referin*******************

            oRefProvData_NM1 = New Section_NM1("oRefProvData_NM1")
            ' oRefProvData_NM1 is created even with no referring physician and then keeps its
            ' defaults. A row with ID 0 is hidden but still receives names and tax ID.
            If rwRefProv Is Nothing = False Then

                If (CInt(rwRefProv("ID")) = 0) Then
                    oRefProvData_NM1.nType = EntityIdentifierCode.NoValue
                    oRefProvData_NM1.HideThisSection()
                Else
                    oRefProvData_NM1.nType = EntityIdentifierCode.ReferringProvider

                End If
                oRefProvData_NM1.cLastName = CStr(rwRefProv("LASTNAME")).Trim()
                oRefProvData_NM1.cFirstName = CStr(rwRefProv("FIRSTNAME")).Trim()
                oRefProvData_NM1.cMiddleName = CStr(rwRefProv("MIDDLENAME")).Trim()

                ' A non-blank TAXID is sent as SSN or EIN according to TAXISSSN; a blank one sets
                ' CodeID.NONE and leaves cID unassigned.
                If (CStr(rwRefProv("TAXID")).Trim().Length > 0) Then
                    If (CBool(rwRefProv("TAXISSSN")) = True) Then
                        oRefProvData_NM1.nCodeID = CodeID.BillingProviderSSN
                    Else
                        oRefProvData_NM1.nCodeID = CodeID.BillingProviderEIN
                    End If
                    oRefProvData_NM1.cID = CStr(rwRefProv("TAXID")).Trim()
                Else
                    oRefProvData_NM1.nCodeID = CodeID.NONE
                End If

            End If

            '*****************REF*NPI (1C, ..., ...)
            'Upin

            If Main.SI.IsNPI2 Then

                Dim cRefNPI As String
                ' Under IsNPI2, the referring REF gets PROVNPI trimmed as its Group with the XX
                ' code, with no test for a blank value.
                If rwRefProv Is Nothing = False Then
                    oRefProvUpin_REFNPI = New Section_REFNPI("oRefProvUpin_REFNPI")
                    oRefProvUpin_REFNPI.nType = REF_Type.NPI_XX

                    cRefNPI = CStr(rwRefProv("PROVNPI")).Trim
                    oRefProvUpin_REFNPI.IdCode = "XX"
                    oRefProvUpin_REFNPI.Group = cRefNPI

                End If

            End If
            '*****************REF*NPI (1C, ..., ...)

            '**************************************************
            If rwRefProv IsNot Nothing Then
                ' The referring provider's extra REF is built from that provider and the primary
                ' payer's PB33 type computed near the top of Load.
                oRefData_REFXX = NewoRefData_REFXX(rwRefProv, IDPayerPB33Prim)
            End If
            '**************************************************

            '*****************NM1**Rendering*******************
            rwRendProv = Main.DM.Phys.GetRowById2(CInt(rwClaim("IDRENDPROV")))

            ' The rendering physician is read again by IDRENDPROV. All rendering sections,
            ' including both REFs and the NPI REF, exist only when that row is found.
            If (rwRendProv Is Nothing) = False Then
                oRendProvData_NM1 = New Section_NM1("oRendProvData_NM1")
                oRendProvData_NM1.nType = EntityIdentifierCode.RenderingProvider
                oRendProvData_NM1.cLastName = CStr(rwRendProv("LASTNAME")).Trim()
                oRendProvData_NM1.cFirstName = CStr(rwRendProv("FIRSTNAME")).Trim()
                oRendProvData_NM1.cMiddleName = CStr(rwRendProv("MIDDLENAME")).Trim()
                If (CStr(rwRendProv("TAXID")).Trim().Length > 0) Then
                    If (CBool(rwRendProv("TAXISSSN")) = True) Then
                        oRendProvData_NM1.nCodeID = CodeID.BillingProviderSSN
                    Else
                        oRendProvData_NM1.nCodeID = CodeID.BillingProviderEIN
                    End If
                    oRendProvData_NM1.cID = CStr(rwRendProv("TAXID")).Trim()
                Else
                    oRendProvData_NM1.nCodeID = CodeID.NONE
                End If

                ' Under IsNPI2, a non-blank NPI replaces the tax ID: the code ID switches to NPI
                ' and cID is cleared. A blank NPI keeps the tax-ID values set just above.
                If Main.SI.IsNPI2 Then
                    Dim cRendNPI As String
                    cRendNPI = CStr(rwRendProv("PROVNPI")).Trim
                    If (cRendNPI <> "") Then
                        oRendProvData_NM1.nCodeID = CodeID.IsNPICode
                        oRendProvData_NM1.NPICode = cRendNPI
                        oRendProvData_NM1.cID = ""
                    End If
                End If

                'Change for provider table adding corectional ID 24K
                'Add NM1 State license

                oRefIdenQual_REF = New Section_REF("oRefIdenQual_REF")
                ' The state-license REF is created with the 0B qualifier whether or not LICENSE is
                ' blank.
                oRefIdenQual_REF.nType = REF_Type.RenderingIdentification_XX
                oRefIdenQual_REF.XXCode = "0B"
                oRefIdenQual_REF.cCode = CStr(rwRendProv("LICENSE")).Trim()

                oRendData_REF = New Section_REF("oRendData_REF")
                oRendData_REF.nType = REF_Type.Medicare_1C

                Dim ID24K As String
                ' GetIDByInsType returns the rendering provider's ID for the given type. An empty
                ' result hides the REF and sets its type to NoValue.
                ID24K = Main.DM.Phys.GetIDByInsType(CInt(rwClaim("IDRENDPROV")), 7, bsDbfDatasetPhys.IDType.ID24k)

                oRendData_REF.cCode = ID24K

                If oRendData_REF.cCode.Trim.Length = 0 Then

                    oRendData_REF.nType = REF_Type.NoValue
                    oRendData_REF.HideThisSection()
                End If

                If Main.SI.IsNPI2 Then
                    ' The rendering NPI REF is produced by the parent object from the provider's
                    ' ID, the second patient row and the provider row.
                    oRenderingIdentification_REFNPI = MyParent.GetInsuranceNPIIdCode(CInt(rwRendProv("ID")), rwPatient2, rwRendProv, "oRenderingIdentification_REFNPI")
                End If
                '********************************************************
            End If

            '*****************NM1**Supervising*******************

            Dim rwSupervisingProvider As DataRow

            ' The same IDSVPROV physician is read again for the NM1DQ section, which takes names
            ' and a tax ID but no NPI, unlike oSVProvData_NM1 above.
            rwSupervisingProvider = Main.DM.Phys.GetRowById2(CInt(rwClaim("IDSVPROV")))
            If rwSupervisingProvider Is Nothing = False Then
                oSupervisingProviderData_NM1DQ = New Section_NM1DQ()
                oSupervisingProviderData_NM1DQ.nType = EntityIdentifierCode.SupervisingProvider
                oSupervisingProviderData_NM1DQ.cLastName = CStr(rwSupervisingProvider("LASTNAME")).Trim()
                oSupervisingProviderData_NM1DQ.cFirstName = CStr(rwSupervisingProvider("FIRSTNAME")).Trim()
                oSupervisingProviderData_NM1DQ.cMiddleName = CStr(rwSupervisingProvider("MIDDLENAME")).Trim()
                If (CStr(rwSupervisingProvider("TAXID")).Trim().Length > 0) Then
                    If (CBool(rwSupervisingProvider("TAXISSSN")) = True) Then
                        oSupervisingProviderData_NM1DQ.nCodeID = CodeID.BillingProviderSSN
                    Else
                        oSupervisingProviderData_NM1DQ.nCodeID = CodeID.BillingProviderEIN
                    End If
                    oSupervisingProviderData_NM1DQ.cID = CStr(rwSupervisingProvider("TAXID")).Trim()
                Else
                    oSupervisingProviderData_NM1DQ.nCodeID = CodeID.NONE
                End If
            End If

            ' The facility NM1 is always created, but it is typed and named only when the facility
            ' row exists with a positive ID. ID 0 gives the NoValue type, and a missing row leaves
            ' the section at its defaults.
            oFacilityData_NM1 = New Section_NM1("oFacilityData_NM1")
            If (rwFacil Is Nothing) = False Then

                oFacilityData_NM1.Id = CInt(rwFacil("ID"))
                If oFacilityData_NM1.Id > 0 Then
                    oFacilityData_NM1.nType = EntityIdentifierCode.Facility
                    oFacilityData_NM1.cLastName = CStr(rwFacil("FACILITY")).Trim()
                Else
                    oFacilityData_NM1.nType = EntityIdentifierCode.NoValue
                End If
            End If

            If Not (rwFacil Is Nothing) Then
                ' The address and city sections follow the same rule: they are created only when
                ' the row exists and get the NoValue type when its ID is not positive.
                oFacilityAddress_N3 = New Section_N3("oFacilityAddress_N3")
                oFacilityAddress_N3.Id = CInt(rwFacil("ID"))
                If oFacilityAddress_N3.Id > 0 Then
                    oFacilityAddress_N3.nType = EntityIdentifierCode.Facility
                    oFacilityAddress_N3.cAddress1 = CStr(rwFacil("ADDRESS")).Trim()
                    oFacilityAddress_N3.cAddress2 = ""
                Else
                    oFacilityAddress_N3.nType = EntityIdentifierCode.NoValue
                End If
            End If

            If (rwFacil Is Nothing) = False Then
                oFacilityCity_N4 = New Section_N4("oFacilityCity_N4")
                oFacilityCity_N4.Id = CInt(rwFacil("ID"))
                If oFacilityCity_N4.Id > 0 Then
                    oFacilityCity_N4.nType = EntityIdentifierCode.Facility
                    oFacilityCity_N4.cCity = CStr(rwFacil("CITY")).Trim()
                    oFacilityCity_N4.cZipCode = CStr(rwFacil("ZIP")).Trim()
                    oFacilityCity_N4.cZipExt = CStr(rwFacil("ZIPEXT")).Trim()

                    Dim rwState As DataRow

                    ' A missing state row leaves the facility's state code empty rather than
                    ' failing.
                    rwState = Main.DM.States.GetRowById2(CInt(rwFacil("IDSTATE")))
                    If (rwState Is Nothing) = False Then
                        oFacilityCity_N4.cState = CStr(rwState("CODE")).Trim()
                    Else
                        oFacilityCity_N4.cState = ""
                    End If
                Else
                    oFacilityCity_N4.nType = EntityIdentifierCode.NoValue
                End If
            End If
            '****************REF**Facility***************
            Dim oTmpFacility_REF As Section_REF = Nothing 'REF

            ' The primary payer's PB33 value picks the facility column copied into the REF: BLUEID
            ' for 5 and 6, MEDICARE for 7, MEDICAID for 8. A blank value hides the section.
            If (rwFacil Is Nothing) = False Then
                If (CInt(rwFacil("ID")) > 0) Then
                    Dim cFieldName As String
                    cFieldName = "oFacilityData_REF"

                    Select Case (CInt(oInsuranceData("PB33")))
                        Case 5
                            oTmpFacility_REF = New Section_REF(cFieldName)
                            oTmpFacility_REF.nType = REF_Type.BlueCross
                            oTmpFacility_REF.cCode = CStr(rwFacil("BLUEID")).Trim()
                            If oTmpFacility_REF.cCode.Trim.Length = 0 Then
                                oTmpFacility_REF.nType = REF_Type.NoValue
                                oTmpFacility_REF.HideThisSection()
                            End If

                        Case 6
                            oTmpFacility_REF = New Section_REF(cFieldName)
                            oTmpFacility_REF.nType = REF_Type.BlueShield
                            oTmpFacility_REF.cCode = CStr(rwFacil("BLUEID")).Trim()
                            If oTmpFacility_REF.cCode.Trim.Length = 0 Then
                                oTmpFacility_REF.nType = REF_Type.NoValue
                                oTmpFacility_REF.HideThisSection()
                            End If

                        Case 7
                            oTmpFacility_REF = New Section_REF(cFieldName)
                            oTmpFacility_REF.nType = REF_Type.Medicare_1C
                            oTmpFacility_REF.cCode = CStr(rwFacil("MEDICARE")).Trim()
                            If oTmpFacility_REF.cCode.Trim.Length = 0 Then
                                oTmpFacility_REF.nType = REF_Type.NoValue
                                oTmpFacility_REF.HideThisSection()
                            End If

                        Case 8
                            oTmpFacility_REF = New Section_REF(cFieldName)
                            oTmpFacility_REF.nType = REF_Type.Medicaid
                            oTmpFacility_REF.cCode = CStr(rwFacil("MEDICAID")).Trim()
                            If oTmpFacility_REF.cCode.Length = 0 Then
                                oTmpFacility_REF.nType = REF_Type.NoValue
                                oTmpFacility_REF.HideThisSection()
                            End If

                    End Select
                    ' For a PB33 outside 5 to 8, oTmpFacility_REF is still Nothing, so
                    ' oFacilityData_REF is set to Nothing.
                    oFacilityData_REF = oTmpFacility_REF
                End If
            End If
            '****************REF**Facility (555, ..., ...)***************

            If Main.SI.IsNPI2 Then

                Dim cFacNPI As String

                If rwFacil Is Nothing = False Then
                    ' Unlike the referring NPI, the facility NPI REF is created only when FACNPI
                    ' is non-blank.
                    cFacNPI = CStr(rwFacil("FACNPI")).Trim
                    If (cFacNPI <> "") Then
                        oFacNPI_REFNPI = New Section_REFNPI("oFacNPI_REFNPI")
                        oFacNPI_REFNPI.nType = REF_Type.NPI_XX
                        oFacNPI_REFNPI.IdCode = "XX"
                        oFacNPI_REFNPI.Group = cFacNPI
                        '*****************REF*NPI (1C, ..., ...)
                    End If

                End If

            End If
            '****************REF**Facility (555, ..., ...)***************

            '****************REF**Facility For Secondary***************
            oTmpFacility_REF = Nothing 'REF

            ' The same PB33 mapping is applied to the second insurance row. oTmpFacility_REF is
            ' cleared just before this block, so a primary REF built above is never reused for the
            ' secondary one.
            If (rwFacil Is Nothing) = False Then
                If (CInt(rwFacil("ID")) > 0) Then
                    Dim cFieldName As String
                    cFieldName = "oFacSecData_REF"

                    If (oSecondaryInsuranceData Is Nothing) = False Then

                        Select Case (CInt(oSecondaryInsuranceData("PB33")))
                            Case 5
                                oTmpFacility_REF = New Section_REF(cFieldName)
                                oTmpFacility_REF.nType = REF_Type.BlueCross
                                oTmpFacility_REF.cCode = CStr(rwFacil("BLUEID")).Trim()
                                If oTmpFacility_REF.cCode.Trim.Length = 0 Then
                                    oTmpFacility_REF.nType = REF_Type.NoValue
                                    oTmpFacility_REF.HideThisSection()
                                End If
                            Case 6
                                oTmpFacility_REF = New Section_REF(cFieldName)
                                oTmpFacility_REF.nType = REF_Type.BlueShield
                                oTmpFacility_REF.cCode = CStr(rwFacil("BLUEID")).Trim()
                                If oTmpFacility_REF.cCode.Trim.Length = 0 Then
                                    oTmpFacility_REF.nType = REF_Type.NoValue
                                    oTmpFacility_REF.HideThisSection()
                                End If
                            Case 7
                                oTmpFacility_REF = New Section_REF(cFieldName)
                                oTmpFacility_REF.nType = REF_Type.Medicare_1C
                                oTmpFacility_REF.cCode = CStr(rwFacil("MEDICARE")).Trim()
                                If oTmpFacility_REF.cCode.Trim.Length = 0 Then
                                    oTmpFacility_REF.nType = REF_Type.NoValue
                                    oTmpFacility_REF.HideThisSection()
                                End If
                            Case 8
                                oTmpFacility_REF = New Section_REF(cFieldName)
                                oTmpFacility_REF.nType = REF_Type.Medicaid
                                oTmpFacility_REF.cCode = CStr(rwFacil("MEDICAID")).Trim()
                                If oTmpFacility_REF.cCode.Trim.Length = 0 Then
                                    oTmpFacility_REF.nType = REF_Type.NoValue
                                    oTmpFacility_REF.HideThisSection()
                                End If
                        End Select
                        ' oFacSecData_REF is assigned only when a second insurance row exists and
                        ' the facility has a positive ID; otherwise it is not touched in this
                        ' call.
                        oFacSecData_REF = oTmpFacility_REF
                    End If
                End If
            End If
            '****************REF**Facility For Secondary***************
            '    LX

            Section_LX.nCounter = 0

            Dim nPointer1 As Integer
            Dim nPointer2 As Integer
            Dim nPointer3 As Integer
            Dim nPointer4 As Integer
            Dim nPointer5 As Integer
            Dim nPointer6 As Integer
            Dim nIndex As Integer

            nPointer1 = 0
            nPointer2 = 0
            nPointer3 = 0
            nPointer4 = 0
            nPointer5 = 0
            nPointer6 = 0
            Dim nTransactIndex As Integer

            ' aServices gets one entry per transaction. With no transactions, ReDim to -1 yields
            ' an empty array and the loop below does not run.
            ReDim aServices(dtTransacts.Table.Rows.Count - 1)
            nTransactIndex = 0
            For Each rwTransact In dtTransacts.Table.Rows

                ' Pointers are reset for each transaction so that a pointer from the previous line
                ' cannot carry over to a diagnosis field that is zero here.
                nPointer1 = 0
                nPointer2 = 0
                nPointer3 = 0
                nPointer4 = 0
                nPointer5 = 0
                nPointer6 = 0

                aServices(nTransactIndex) = New ServiceData

                ' Each pointer is the 1-based position of the diagnosis ID in the sent list. With
                ' sent IDs [5, 3, 7], IDDIAGNOS 3 gives 2, and an ID that was dropped or is zero
                ' gives 0.
                If (CInt(rwTransact("IDDIAGNOS")) > 0) Then
                    For nIndex = 0 To arrSortedDiagnos.Count - 1
                        If (CInt(arrSortedDiagnos(nIndex)) = CInt(rwTransact("IDDIAGNOS"))) Then
                            nPointer1 = nIndex + 1
                            Exit For
                        End If
                    Next
                End If

                If (CInt(rwTransact("IDDIAGNOS2")) > 0) Then
                    For nIndex = 0 To arrSortedDiagnos.Count - 1
                        If (CInt(arrSortedDiagnos(nIndex)) = CInt(rwTransact("IDDIAGNOS2"))) Then
                            nPointer2 = nIndex + 1
                            Exit For
                        End If
                    Next
                End If

                If (CInt(rwTransact("IDDIAGNOS3")) > 0) Then
                    For nIndex = 0 To arrSortedDiagnos.Count - 1
                        If (CInt(arrSortedDiagnos(nIndex)) = CInt(rwTransact("IDDIAGNOS3"))) Then
                            nPointer3 = nIndex + 1
                            Exit For
                        End If
                    Next
                End If

                If (CInt(rwTransact("IDDIAGNOS4")) > 0) Then
                    For nIndex = 0 To arrSortedDiagnos.Count - 1
                        If (CInt(arrSortedDiagnos(nIndex)) = CInt(rwTransact("IDDIAGNOS4"))) Then
                            nPointer4 = nIndex + 1
                            Exit For
                        End If
                    Next
                End If

                If (CInt(rwTransact("IDDIAGNOS5")) > 0) Then
                    For nIndex = 0 To arrSortedDiagnos.Count - 1
                        If (CInt(arrSortedDiagnos(nIndex)) = CInt(rwTransact("IDDIAGNOS5"))) Then
                            nPointer5 = nIndex + 1
                            Exit For
                        End If
                    Next
                End If

                If (CInt(rwTransact("IDDIAGNOS6")) > 0) Then
                    For nIndex = 0 To arrSortedDiagnos.Count - 1
                        If (CInt(arrSortedDiagnos(nIndex)) = CInt(rwTransact("IDDIAGNOS6"))) Then
                            nPointer6 = nIndex + 1
                            Exit For
                        End If
                    Next
                End If
                ' The anesthesia total minutes, or 0 when no note was built, are passed to every
                ' service line together with its index.
                If oAnesthesia_NTE Is Nothing Then
                    aServices(nTransactIndex).Load(rwTransact, nPointer1, nPointer2, nPointer3, nPointer4, nPointer5, nPointer6, 0, nTransactIndex)
                Else
                    aServices(nTransactIndex).Load(rwTransact, nPointer1, nPointer2, nPointer3, nPointer4, nPointer5, nPointer6, oAnesthesia_NTE.nTotalMin, nTransactIndex)
                End If
                ' MINUTCHARG is added to the first service line only. A first line charged 100
                ' with MINUTCHARG 25 ends up at 125, and the other lines are unchanged.
                If nTransactIndex = 0 Then
                    aServices(nTransactIndex).oServiceData.dCharged = aServices(nTransactIndex).oServiceData.dCharged + oClaim_CLM.dMinutCharg
                End If
                nTransactIndex = nTransactIndex + 1
            Next
        End Sub
    End Class

End Class
