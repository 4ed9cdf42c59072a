' Builds an outgoing claim interchange file in memory and then writes it out.
' ElectronicFileData.Load fills the envelope and header sections from the Medicare settings and
' the SYSINFO row. It groups the given claim IDs by rendering provider and then by patient, and
' hands each provider group to a BillingProvider. Each BillingProvider builds its own HL, name,
' address and reference sections plus one InsuredData per patient, passing its HL ID down as the
' parent. Write must run after Load and emits the sections in the same nesting order, closing with
' the SE, GE and IEA trailers. Load resets the shared static section counters first and reads the
' section count into SE only after every child has been loaded.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Public Class EB_Medicare

    Partial Public Class ElectronicFileData

        ''' <summary>
        ''' Fills every section of the file from the claim IDs. Claims are fetched in batches of up
        ''' to 26 IDs and grouped into a provider -&gt; patient -&gt; claim-ID tree. The PB33
        ''' setting of each provider's patients' primary and secondary insurers is then resolved,
        ''' and one BillingProvider is loaded per provider. Call it before Write, which dereferences
        ''' all the sections built here.
        ''' </summary>
        Public Sub Load(ByRef aClaimsIDs() As Integer, ByVal type As TransactionType, ByVal typeIndex As Integer, ByVal lMedicare As arMedicares.drMedicare)
            Dim i, ClaimID, IdRenProv, IdPatient, IdFirstRenProv, IdFirstPatient, nCurProv, nCurrentProv, nCurrentPat As Integer
            Dim aIdProviders() As Integer
            Dim oPatients As IntegerDictionary
            Dim oProviders As IntegerDictionary
            Dim oClaimList As ArrayList
            Dim dv As DataView
            Dim sProvIds As String
            Dim InNum As Integer
            Dim nWhatIn33Section As Integer
            Dim nSecondWhatIn33Section As Integer
            Dim Insured1 As Boolean
            Dim Insured2 As Boolean
            ' Kept in a field so that later helpers and the child objects can read the same
            ' settings.
            Medicare = lMedicare
            Dim IsNextProv As Boolean
            ' Only the first SYSINFO row is used, for the submitter name, contact and phone. An
            ' empty SYSINFO table makes Rows(0) throw.
            Dim drSys As DataRow = Main.DM.GetData("select * from SYSINFO").Table.Rows(0)

            oInterchangeControlHeader_ISA = New Section_ISA
            oInterchangeControlHeader_ISA.cReceiverID = Medicare.ReceiverId
            oInterchangeControlHeader_ISA.cSenderID = Medicare.Submitter
            oInterchangeControlHeader_ISA.dDate = Now
            oInterchangeControlHeader_ISA.nUsageIndicator = Medicare.Type
            oInterchangeControlHeader_ISA.ISA01 = Medicare.ISA01
            ' "000" followed by HHmmss gives a nine-character number, for example 14:05:09 gives
            ' "000140509". The IEA trailer copies this value so that header and trailer match.
            oInterchangeControlHeader_ISA.FileTimeNum = "000" & System.DateTime.Now.Hour.ToString("D02") & System.DateTime.Now.Minute.ToString("D02") & System.DateTime.Now.Second.ToString("D02")

            oFunctionalGroupHeader_GS = New Section_GS
            oFunctionalGroupHeader_GS.cReceiverID = oInterchangeControlHeader_ISA.cReceiverID
            oFunctionalGroupHeader_GS.cSenderID = oInterchangeControlHeader_ISA.cSenderID
            oFunctionalGroupHeader_GS.dDate = oInterchangeControlHeader_ISA.dDate
            oFunctionalGroupHeader_GS.cFunctionalGroupID = "1"
            oFunctionalGroupHeader_GS.IsSendCode = Medicare.IsSendCode
            oFunctionalGroupHeader_GS.SendCode = Medicare.SendCode

            ' The shared section counter is reset just before the ST header. Whatever it holds
            ' after every BillingProvider has loaded becomes the SE section count below.
            Section.nSectionsCount = 0
            oTransactionSetHeader_ST = New Section_ST
            oTransactionSetHeader_ST.cTransactionSetID = "0001"

            ' The shared HL counter is reset before any billing provider or insured HL section is
            ' created.
            Section_HL.nHLSectionCount = 0
            oBegin_BHT = New Section_BHT
            oBegin_BHT.dDate = oInterchangeControlHeader_ISA.dDate
            oBegin_BHT.nTransactionType = type

            oTransmissionTypeIdentifier_REF = New Section_REF("oTransmissionTypeIdentifier_REF")
            oTransmissionTypeIdentifier_REF.nType = REF_Type.TransmissionType
            ' Production and 004010 test data use the same code, and other test data gets the DA1
            ' variant. A Medicare.Type matching neither constant leaves cCode unset.
            If Medicare.Type = Main.C_ID_MEDTYPEPRODUCTION Then
                oTransmissionTypeIdentifier_REF.cCode = "004010X098A1"
            End If
            If Medicare.Type = Main.C_ID_MEDTYPETESTDATA Then
                If Medicare.Is004010 Then
                    oTransmissionTypeIdentifier_REF.cCode = "004010X098A1"
                Else
                    oTransmissionTypeIdentifier_REF.cCode = "004010X098DA1"
                End If
            End If

            oSubmitter_NM1 = New Section_NM1("oSubmitter_NM1")
            oSubmitter_NM1.nType = EntityIdentifierCode.Submitter
            oSubmitter_NM1.nCodeID = CodeID.SubmitterID
            oSubmitter_NM1.cLastName = CStr(drSys.Item("NAME")).Trim
            oSubmitter_NM1.cFirstName = ""
            oSubmitter_NM1.cMiddleName = ""
            oSubmitter_NM1.cID = Medicare.Submitter

            oSubmitterData_PER = New Section_PER
            oSubmitterData_PER.cContactName = CStr(drSys.Item("CONTACT")).Trim
            oSubmitterData_PER.cContactPhone = CStr(drSys.Item("PHONE")).Trim
            oSubmitterData_PER.IsVendCode = Medicare.IsVendCode
            oSubmitterData_PER.VendCode = Medicare.VendCode
            oSubmitterData_PER.VendCode2 = Medicare.Submitter

            oReceiver_NM1 = New Section_NM1("oReceiver")
            oReceiver_NM1.nType = EntityIdentifierCode.Receiver
            oReceiver_NM1.nCodeID = CodeID.ReceiverID
            oReceiver_NM1.cLastName = Medicare.Receiver
            oReceiver_NM1.cFirstName = ""
            oReceiver_NM1.cMiddleName = ""

            ' When the 1000B loop is off, the receiver NM1 carries an empty ID.
            If Medicare.IsLoop1000B Then
                oReceiver_NM1.cID = Medicare.Loop1000BCode
            Else
                oReceiver_NM1.cID = ""
            End If


            ' Maps a rendering provider ID to an IntegerDictionary. That dictionary maps a patient
            ' ID to an ArrayList of claim IDs, and BillingProvider.Load consumes it.
            oProviders = New IntegerDictionary

            sProvIds = ""
            nCurProv = 0

            ' Despite its name, nCurrentProv holds the first claim ID of the input. The rows
            ' returned for that claim supply IdFirstRenProv, which every BillingProvider later
            ' uses for its NPI lookup.
            nCurrentProv = -1
            IdFirstRenProv = -1
            IdFirstPatient = -1

            ' The IDs accumulate in a comma list. Every 26th ID triggers one query and the list
            ' restarts, so the IN clause never holds more than 26 IDs.
            For Each ClaimID In aClaimsIDs
                If nCurrentProv = -1 Then nCurrentProv = ClaimID
                If sProvIds.Length = 0 Then
                    sProvIds = ClaimID.ToString
                Else
                    sProvIds = sProvIds + "," + ClaimID.ToString
                End If

                nCurProv = nCurProv + 1
                If nCurProv = 26 Then
                    ' Order by provider then patient, so rows for one provider and patient arrive
                    ' together. A claim with no matching PATIENT2 row is dropped by the inner
                    ' join.
                    dv = Main.DM.GetData("select CLAIMS.IDRENDPROV, " & _
                                         "PATIENT2.ID as IDPATIENT, " & _
                                         "CLAIMS.ID as IDCLAIMS, " & _
                                         "PATIENT2.SECASPRI " & _
                                         "from CLAIMS join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID where CLAIMS.ID in (" & sProvIds & ")" & _
                                         " order by 1,2")

                    For Each dr As DataRow In dv.Table.Rows
                        IdRenProv = CInt(dr.Item("IDRENDPROV"))
                        IdPatient = CInt(dr.Item("IDPATIENT"))
                        InNum = CInt(dr.Item("IDCLAIMS"))
                        IsNextProv = CBool(dr.Item("SECASPRI"))

                        ' A match means this row belongs to the first input claim, so its provider
                        ' is remembered.
                        If nCurrentProv = CInt(dr.Item("IDCLAIMS")) Then
                            IdFirstRenProv = IdRenProv
                            IdFirstPatient = IdPatient
                        End If

                        ' Creates the provider node on first sight and reuses it afterwards.
                        If oProviders.Contains(IdRenProv) Then
                            oPatients = CType(oProviders.Item(IdRenProv), IntegerDictionary)
                        Else
                            oPatients = New IntegerDictionary
                            oProviders.Add(IdRenProv, oPatients)
                        End If

                        ' Creates the patient's claim list on first sight, then appends this
                        ' claim. Input containing a duplicate claim ID yields one row per listed
                        ' occurrence.
                        If oPatients.Contains(IdPatient) Then
                            oClaimList = CType(oPatients.Item(IdPatient), ArrayList)
                        Else
                            oClaimList = New ArrayList
                            oPatients.Add(IdPatient, oClaimList)
                        End If
                        oClaimList.Add(InNum)
                    Next

                    sProvIds = ""
                    nCurProv = 0
                End If
            Next

            ' Handles the leftover batch of 1 to 25 IDs. When the input count is an exact multiple
            ' of 26, nCurProv is 0 and this is skipped. For example, 60 claims give batches of 26,
            ' 26 and 8.
            If nCurProv > 0 Then
                dv = Main.DM.GetData("select CLAIMS.IDRENDPROV, " & _
                                     "PATIENT2.ID as IDPATIENT, " & _
                                     "CLAIMS.ID as IDCLAIMS, " & _
                                     "PATIENT2.SECASPRI " & _
                                     "from CLAIMS join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID where CLAIMS.ID in (" & sProvIds & ")" & _
                                     " order by 1,2")

                ' This loop body matches the batch loop above exactly, so any change must be made
                ' in both places.
                For Each dr As DataRow In dv.Table.Rows
                    IdRenProv = CInt(dr.Item("IDRENDPROV"))
                    IdPatient = CInt(dr.Item("IDPATIENT"))
                    InNum = CInt(dr.Item("IDCLAIMS"))
                    IsNextProv = CBool(dr.Item("SECASPRI"))


                    If nCurrentProv = CInt(dr.Item("IDCLAIMS")) Then
                        IdFirstRenProv = IdRenProv
                        IdFirstPatient = IdPatient
                    End If


                    If oProviders.Contains(IdRenProv) Then
                        oPatients = CType(oProviders.Item(IdRenProv), IntegerDictionary)
                    Else
                        oPatients = New IntegerDictionary
                        oProviders.Add(IdRenProv, oPatients)
                    End If

                    If oPatients.Contains(IdPatient) Then
                        oClaimList = CType(oPatients.Item(IdPatient), ArrayList)
                    Else
                        oClaimList = New ArrayList
                        oPatients.Add(IdPatient, oClaimList)
                    End If
                    oClaimList.Add(InNum)
                Next
            End If

            ' From here on, one BillingProvider is built per distinct rendering provider, in the
            ' order this key array returns.
            aIdProviders = oProviders.Keys

            ' An empty claim list gives a zero-length array, so the loop adds nothing and Write
            ' emits only headers and trailers.
            ReDim aBillingProvider(oProviders.Count - 1)
            nCurrentPat = 0
            ' The state below is reset per provider. The PB33 values are gathered over only this
            ' provider's patients, again in batches of 26 IDs.
            For Each IdRenProv In aIdProviders
                sProvIds = ""
                i = 0
                nWhatIn33Section = 0

                Insured1 = False
                ' False converts to 0 here, so the secondary value also starts at zero like the
                ' primary one.
                nSecondWhatIn33Section = False
                Insured2 = False
                oPatients = CType(oProviders.Item(IdRenProv), IntegerDictionary)
                For Each IdPatient In oPatients.Keys

                    If sProvIds.Length = 0 Then
                        sProvIds = IdPatient.ToString.Trim
                    Else
                        sProvIds = sProvIds + "," + IdPatient.ToString.Trim
                    End If
                    i = i + 1

                    ' When the batch is full, the primary and secondary PB33 checks run. Each
                    ' check is skipped once a conflict has already been found for that kind.
                    If i = 26 Then
                        If Insured1 = False Then
                            dv = Main.DM.GetData("select distinct INSUR.PB33 from PATIENT2 " + _
                                                 "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " + _
                                                 "join INSUR on PINS.IDINSUR=INSUR.ID " + _
                                                 "where PATIENT2.ID in (" & sProvIds & ")")

                            ' The first row sets the value. A later positive PB33 that differs
                            ' flags a conflict and stops the scan, and zero values never conflict.
                            ' For example, values 1 and 1 keep 1, while 1 and 3 set Insured1.
                            For Each dr As DataRow In dv.Table.Rows
                                If nWhatIn33Section = 0 Then
                                    nWhatIn33Section = CInt(dr.Item("PB33"))
                                Else
                                    If CInt(dr.Item("PB33")) > 0 Then
                                        If nWhatIn33Section <> CInt(dr.Item("PB33")) Then
                                            Insured1 = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If

                        ' This is the same scan for the active secondary insurance, with its
                        ' result kept separately in nSecondWhatIn33Section and Insured2.
                        If Insured2 = False Then
                            dv = Main.DM.GetData("select distinct INSUR.PB33 from PATIENT2 " + _
                                                 "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " + _
                                                 "join INSUR on SINS.IDINSUR=INSUR.ID " + _
                                                 "where PATIENT2.ID in (" & sProvIds & ")")

                            For Each dr As DataRow In dv.Table.Rows
                                If nSecondWhatIn33Section = 0 Then
                                    nSecondWhatIn33Section = CInt(dr.Item("PB33"))
                                Else
                                    If CInt(dr.Item("PB33")) > 0 Then
                                        If nSecondWhatIn33Section <> CInt(dr.Item("PB33")) Then
                                            Insured2 = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If

                        sProvIds = ""
                        i = 0
                    End If
                Next

                ' Runs the checks on the patients left after the last full batch, unless a
                ' conflict was already found.
                If Insured1 = False Then
                    If sProvIds.Length > 0 Then
                        dv = Main.DM.GetData("select distinct INSUR.PB33 from PATIENT2 " + _
                                             "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " + _
                                             "join INSUR on PINS.IDINSUR=INSUR.ID " + _
                                             "where PATIENT2.ID in (" & sProvIds & ")")


                        For Each dr As DataRow In dv.Table.Rows
                            If nWhatIn33Section = 0 Then
                                nWhatIn33Section = CInt(dr.Item("PB33"))
                            Else
                                If CInt(dr.Item("PB33")) > 0 Then
                                    If nWhatIn33Section <> CInt(dr.Item("PB33")) Then
                                        Insured1 = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If

                If Insured2 = False Then
                    If sProvIds.Length > 0 Then
                        dv = Main.DM.GetData("select distinct INSUR.PB33 from PATIENT2 " + _
                                             "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " + _
                                             "join INSUR on SINS.IDINSUR=INSUR.ID " + _
                                             "where PATIENT2.ID in (" & sProvIds & ")")

                        For Each dr As DataRow In dv.Table.Rows
                            If nSecondWhatIn33Section = 0 Then
                                nSecondWhatIn33Section = CInt(dr.Item("PB33"))
                            Else

                                If CInt(dr.Item("PB33")) > 0 Then
                                    If nSecondWhatIn33Section <> CInt(dr.Item("PB33")) Then
                                        Insured2 = True
                                        Exit For
                                    End If

                                End If
                            End If
                        Next
                    End If
                End If

                ' Mixed primary PB33 values, or no positive value found, fall back to 2. For
                ' example, 0 and 0 become 2, and 1 and 3 become 2.
                If (Insured1 Or nWhatIn33Section = 0) Then nWhatIn33Section = 2
                ' The secondary value is forced to 2 only on a conflict, and otherwise can remain
                ' 0.
                If Insured2 Then nSecondWhatIn33Section = 2

                ' The name string passed is "aBillingProvider(n)". The child receives this object
                ' as parent so it can call GetInsuranceNPIIdCode.
                aBillingProvider(nCurrentPat) = New BillingProvider(Me, "aBillingProvider(" + nCurrentPat.ToString + ")")
                ' Every provider receives IdFirstRenProv, the provider of the first input claim,
                ' as well as its own ID.
                aBillingProvider(nCurrentPat).Load(IdRenProv, CType(oProviders.Item(IdRenProv), IntegerDictionary), typeIndex, nWhatIn33Section, nSecondWhatIn33Section, Medicare, IdFirstRenProv)
                nCurrentPat = nCurrentPat + 1
            Next

            ' SE must be built last so that nSectionsNumber sees every section counted since the
            ' reset before ST.
            oTransactionSetTrailer_SE = New Section_SE
            oTransactionSetTrailer_SE.cTransactionSetID = oTransactionSetHeader_ST.cTransactionSetID
            oTransactionSetTrailer_SE.nSectionsNumber = Section.nSectionsCount

            oFunctionalGroupTrailer_GE = New Section_GE
            oFunctionalGroupTrailer_GE.cFunctionalGroupID = oFunctionalGroupHeader_GS.cFunctionalGroupID
            ' The file always holds exactly one transaction set in one functional group, hence the
            ' fixed counts of 1.
            oFunctionalGroupTrailer_GE.nSetsNumber = 1

            oInterchangeControlTrailer_IEA = New Section_IEA
            oInterchangeControlTrailer_IEA.FileTimeNum = oInterchangeControlHeader_ISA.FileTimeNum
            oInterchangeControlTrailer_IEA.nGroupsNumber = 1
        End Sub

        ''' <summary>
        ''' Emits the sections in the order Load built them. Each BillingProvider writes its own
        ''' subtree, including its insureds, before the trailers follow.
        ''' </summary>
        Public Sub Write(ByRef oOut As IO.StreamWriter)
            oInterchangeControlHeader_ISA.Write(oOut)
            oFunctionalGroupHeader_GS.Write(oOut)
            oTransactionSetHeader_ST.Write(oOut)
            oBegin_BHT.Write(oOut)
            oTransmissionTypeIdentifier_REF.Write(oOut)
            oSubmitter_NM1.Write(oOut)
            oSubmitterData_PER.Write(oOut)
            oReceiver_NM1.Write(oOut)

            For Each op As BillingProvider In aBillingProvider
                op.Write(oOut)
            Next
            oTransactionSetTrailer_SE.Write(oOut)
            oFunctionalGroupTrailer_GE.Write(oOut)
            oInterchangeControlTrailer_IEA.Write(oOut)
        End Sub
        ''' <summary>
        ''' Builds an NPI reference section from the patient's primary insurance, or returns Nothing
        ''' when the patient has no primary insurance row, the insurer ID is below 1, or the
        ''' insurer's NPI code is blank.
        ''' </summary>
        Public Function GetInsuranceNPIIdCode(ByVal IdProvider As Integer, ByVal rwPatient2 As DataRow, ByVal rwProvider As DataRow, ByVal sNameObj As String) As Section_REFNPI
            Dim IdInsur As Integer

            Dim sNPICode As String
            Dim oRefferingQual As Section_REFNPI = Nothing
            Dim rwInsurDetails As DataRow
            ' Only the patient's "Primary" insurance is consulted, looked up by the row's ID
            ' column.
            rwInsurDetails = Main.DM.GetInsRowByType(CInt(rwPatient2.Item("ID")), "Primary")

            If rwInsurDetails Is Nothing Then
                IdInsur = 0
            Else
                IdInsur = CInt(rwInsurDetails.Item("IDINSUR"))
            End If

            If IdInsur < 1 Then
                Return Nothing
            Else
                sNPICode = Main.DM.GetInsurNPICode(IdInsur)

                If sNPICode.Trim = "" Then
                    Return Nothing
                Else
                    oRefferingQual = New Section_REFNPI(sNameObj)
                    oRefferingQual.nType = REF_Type.NPI_XX
                    oRefferingQual.IdCode = sNPICode
                    ' The group ID is the provider's IDERef identifier for this insurer. When that
                    ' is blank, the code falls back to the ID24k identifier.
                    oRefferingQual.Group = Main.DM.GetPhysInsIdCode(IdProvider, IdInsur, bsDbfDatasetPhys.IDType.IDERef)
                    If oRefferingQual.Group.Trim = "" Then oRefferingQual.Group = Main.DM.GetPhysInsIdCode(IdProvider, IdInsur, bsDbfDatasetPhys.IDType.ID24k)
                    GetInsuranceNPIIdCode = oRefferingQual
                End If
            End If
        End Function
    End Class
    ''' <summary>
    ''' Holds one billing-provider subtree of the file: its HL level, optional taxonomy, name,
    ''' address, insurer references and one InsuredData per patient.
    ''' </summary>
    Public Class BillingProvider
        ''' <summary>
        ''' Back-reference to the owning file data, set by the constructor. It is used for the NPI
        ''' lookup and handed on to each InsuredData.
        ''' </summary>
        Public MyParent As ElectronicFileData

        Public oBillingProviderSys_HL As Section_HL
        Public oTaxonomy_PRV As Section_PRV
        Public oBillingProviderData_NM1 As Section_NM1
        Public oBillingProviderAddress_N3 As Section_N3
        Public oBillingProviderAddress2_N4 As Section_N4
        Public oInsuranceNPIIdCode_REFNPI As Section_REFNPI
        Public oBillingProvider_REF_1C As Section_REF
        Public oReferenceIdenQual_REFNPI As Section_REFNPI
        Public oSecondaryBillingProviderREF As Section_REF

        ''' <summary>
        ''' Holds one entry per patient key of the provider group, in key order.
        ''' </summary>
        Public aInsureds() As InsuredData

        Public Medicare As arMedicares.drMedicare
        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
        End Sub

        ''' <summary>
        ''' Builds this provider's sections from its physician row. The patient dictionary maps
        ''' patient ID to an ArrayList of claim IDs, and each entry becomes one InsuredData.
        ''' nWhatIn33Section selects which insurance-type identifier goes into the REF 1C section.
        ''' </summary>
        Overloads Sub Load(ByVal IdProvider As Integer, ByRef oPatients As IntegerDictionary, ByVal typeIndex As Integer, ByVal nWhatIn33Section As Integer, ByVal nSecondaryWhatIn33Section As Integer, ByVal lMedicare As arMedicares.drMedicare, ByVal IdFirstProvider As Integer)
            Dim aClaimsIDs() As Integer
            Dim nIndex, i, InNum, sPatient, pp As Integer
            Dim d As ArrayList
            Medicare = lMedicare
            ' Only the first patient key is used for the insurance NPI lookups. An empty
            ' dictionary would fail here, but Load in ElectronicFileData only creates patient maps
            ' together with a claim.
            Dim IdPatient As Integer = oPatients.Keys(0)

            Dim drPatient As DataRow = Main.DM.Patient.GetRowById2(IdPatient)
            Dim drProvider As DataRow = Main.DM.Phys.GetRowById2(IdProvider)

            oBillingProviderSys_HL = New Section_HL
            ' The HL level code is "20", and the ID that the HL section holds is later passed to
            ' each insured as its parent.
            oBillingProviderSys_HL.cLevelCode = "20"
            oBillingProviderSys_HL.cParentID = ""
            oBillingProviderSys_HL.lIsChild = True

            Dim sTaxonomyCode As String
            sTaxonomyCode = CStr(drProvider.Item("TAXONOMY")).Trim

            ' A PRV section is created only for a non-blank taxonomy. Write skips it otherwise.
            If sTaxonomyCode <> "" Then
                oTaxonomy_PRV = New Section_PRV("oTaxonomy_PRV", sTaxonomyCode)
            End If

            oBillingProviderData_NM1 = New Section_NM1("oBillingProviderData")
            oBillingProviderData_NM1.nType = EntityIdentifierCode.BillingProvider

            Dim IsBillingProviderNPI As String
            If Not drProvider Is Nothing Then
                oBillingProviderData_NM1.cLastName = CStr(drProvider.Item("LASTNAME")).Trim()
                oBillingProviderData_NM1.cFirstName = CStr(drProvider.Item("FIRSTNAME")).Trim()
                oBillingProviderData_NM1.cMiddleName = CStr(drProvider.Item("MIDDLENAME")).Trim()
                oBillingProviderData_NM1.cID = CStr(drProvider.Item("TAXID")).Trim()
                oBillingProviderData_NM1.Name33 = CStr(drProvider.Item("NAME33")).Trim()
                ' The tax ID is sent with an SSN or EIN qualifier according to TAXISSSN.
                If CBool(drProvider.Item("TAXISSSN")) Then
                    oBillingProviderData_NM1.nCodeID = CodeID.BillingProviderSSN
                Else
                    oBillingProviderData_NM1.nCodeID = CodeID.BillingProviderEIN
                End If
                ' In NPI mode, a non-blank provider NPI replaces the tax-ID qualifier and clears
                ' cID, so the NM1 carries the NPI instead.
                If Main.SI.IsNPI2 = True Then
                    IsBillingProviderNPI = CStr(drProvider.Item("PROVNPI")).Trim
                    If IsBillingProviderNPI <> "" Then
                        oBillingProviderData_NM1.nCodeID = CodeID.IsNPICode
                        oBillingProviderData_NM1.NPICode = IsBillingProviderNPI
                        oBillingProviderData_NM1.cID = ""
                    End If
                End If

                oBillingProviderAddress_N3 = New Section_N3("oBillingProviderAddress_N3")
                oBillingProviderAddress_N3.cAddress1 = CStr(drProvider.Item("ADDRESS1")).Trim
                oBillingProviderAddress_N3.cAddress2 = CStr(drProvider.Item("ADDRESS2")).Trim

                oBillingProviderAddress2_N4 = New Section_N4("oBillingProviderAddress2_N4")
                oBillingProviderAddress2_N4.cCity = CStr(drProvider.Item("CITY")).Trim
                oBillingProviderAddress2_N4.cZipCode = CStr(drProvider.Item("ZIP")).Trim
                oBillingProviderAddress2_N4.cZipExt = CStr(drProvider.Item("ZIPEXT")).Trim
                ' The state code comes from the States table via IDSTATE. A missing state row
                ' makes the Item call fail.
                oBillingProviderAddress2_N4.cState = CStr(Main.DM.States.GetRowById2(CInt(drProvider.Item("IDSTATE"))).Item("CODE")).Trim
            End If

            ' In NPI mode, the insurance NPI REF is used and REF 1C stays Nothing. Otherwise REF
            ' 1C carries the provider's ID for the PB33 insurance type.
            If Main.SI.IsNPI2 Then
                oInsuranceNPIIdCode_REFNPI = MyParent.GetInsuranceNPIIdCode(IdFirstProvider, drPatient, drProvider, "oInsuranceNPIIdCode_REFNPI")
            Else
                oBillingProvider_REF_1C = New Section_REF("oBillingProvider_REF_1C")
                oBillingProvider_REF_1C.nType = REF_Type.BillingProvider
                ' The identifier is looked up as IDERef first, then ID24k when IDERef is blank.
                ' This is the same fallback order as in GetInsuranceNPIIdCode.
                oBillingProvider_REF_1C.cCode = Main.DM.Phys.GetIDByInsType(IdProvider, nWhatIn33Section, bsDbfDatasetPhys.IDType.IDERef)
                If oBillingProvider_REF_1C.cCode.Trim.Length = 0 Then
                    oBillingProvider_REF_1C.cCode = Main.DM.Phys.GetIDByInsType(IdProvider, nWhatIn33Section, bsDbfDatasetPhys.IDType.ID24k)
                End If
            End If

            ' Built in both modes with the same lookup. In NPI mode, this section and
            ' oInsuranceNPIIdCode_REFNPI therefore carry the same content under different names.
            oReferenceIdenQual_REFNPI = MyParent.GetInsuranceNPIIdCode(IdFirstProvider, drPatient, drProvider, "oReferenceIdenQual_REFNPI")


            nIndex = 0
            ReDim aInsureds(oPatients.Count - 1)
            ' Each patient's claim IDs are copied out of the ArrayList into an Integer array,
            ' which InsuredData.Load takes.
            For Each sPatient In oPatients.Keys
                aInsureds(nIndex) = New InsuredData(MyParent)
                d = CType(oPatients.Item(sPatient), ArrayList)
                ReDim aClaimsIDs(d.Count - 1)
                For pp = 0 To d.Count - 1
                    aClaimsIDs(pp) = CInt(d.Item(pp))
                Next

                ' The billing provider HL's ID is handed down as the parent HL of the insured.
                aInsureds(nIndex).Load(sPatient, aClaimsIDs, typeIndex, oBillingProviderSys_HL.cID, Medicare)
                nIndex = nIndex + 1
            Next

        End Sub
        ''' <summary>
        ''' Optional sections (HL, PRV and the REF variants) are written only when Load created
        ''' them. They are followed by each insured in array order.
        ''' </summary>
        Sub Write(ByRef oOut As IO.StreamWriter)
            If Not oBillingProviderSys_HL Is Nothing Then oBillingProviderSys_HL.Write(oOut)
            If Not oTaxonomy_PRV Is Nothing Then oTaxonomy_PRV.Write(oOut)
            oBillingProviderData_NM1.Write(oOut)
            oBillingProviderAddress_N3.Write(oOut)
            oBillingProviderAddress2_N4.Write(oOut)
            If Not oInsuranceNPIIdCode_REFNPI Is Nothing Then oInsuranceNPIIdCode_REFNPI.Write(oOut)
            If Not oBillingProvider_REF_1C Is Nothing Then oBillingProvider_REF_1C.Write(oOut)
            If Not oReferenceIdenQual_REFNPI Is Nothing Then oReferenceIdenQual_REFNPI.Write(oOut)
            For Each oInsured As InsuredData In aInsureds
                oInsured.Write(oOut)
            Next
        End Sub
    End Class
    Partial Public Class InsuredData
        ''' <summary>
        ''' Back-reference to the file data that created this insured, set by the constructor.
        ''' </summary>
        Public MyParent As ElectronicFileData

        Public oInsuredSys_HL As Section_HL
        Public oInsuredInfo_SBR As Section_SBR
        Public oInsuredName_NM1 As Section_NM1
        Public oInsuredAddress_N3 As Section_N3
        Public oInsuredCity_N4 As Section_N4
        Public oInsuredDemographics_DMG As Section_DMG
        Public oPayer_NM1 As Section_NM1
        Public oSecInsAddress_N3 As Section_N3
        Public oSecInsCity_N4 As Section_N4
        Public oGuarantor_NM1 As Section_NM1
        Public oGuarantorAddress_N3 As Section_N3
        Public oGuarantorCity_N4 As Section_N4

        ''' <summary>
        ''' The claim sections belonging to this insured.
        ''' </summary>
        Public aClaims() As ClaimsData

        Public Medicare As arMedicares.drMedicare
        Public Sub New(ByVal lMyParent As ElectronicFileData)
            MyParent = lMyParent
        End Sub


    End Class
End Class
