Partial Public Class EB_Clearinghouse
    Partial Public Class ElectronicFileData

        ''' <summary>
        ''' Builds the rendering provider's REF segment from the patient's primary insurance, or
        ''' returns Nothing. It reads the Medicare field that Load assigns, so Load must have run
        ''' first. There are two schemes: a BCBSM scheme keyed on the insurer's type, and a scheme
        ''' that searches the provider's PHYSIDS codes by payer type and falls back to the
        ''' provider's UPIN.
        ''' </summary>
        Public Function GetRenderingIdentification(ByVal IdProvider As Integer, ByVal rwPatient2 As DataRow, ByVal rwProvider As DataRow, ByVal sNameObj As String, ByVal IsCommG5 As Boolean) As Section_REF
            Dim oCurSection As EB_Clearinghouse.Section_REF = Nothing
            Dim rwPrimaryIns As DataRow = Main.DM.GetInsRowByType(rwPatient2("ID"), "Primary")
            Dim IdPrimaryInsur As Integer
            ' A patient with no primary row gets ID 0. The non-BCBSM branch turns that into
            ' Nothing, while the BCBSM branch still looks the ID up.
            If rwPrimaryIns Is Nothing Then
                IdPrimaryInsur = 0
            Else
                IdPrimaryInsur = rwPrimaryIns("IDINSUR")
            End If

            ' Under BCBSM, a Medicare-type insurer sends the provider LICENSE as 0B. Any other
            ' insurer, or none, sends the insurer's NPI code as XX.
            If Medicare.IsBCBSM Then
                oCurSection = New EB_Clearinghouse.Section_REF(Me, sNameObj)
                Dim rwInsur As DataRow = Main.DM.Insur.GetRowById2(IdPrimaryInsur)
                ' IDInstype keeps its default 0 when no insurance row comes back, which sends the
                ' code through the NPI branch below.
                Dim IDInstype As Integer
                If Not rwInsur Is Nothing Then
                    IDInstype = rwInsur("IDINSTYPE")
                End If
                Dim CodeNPI2 As String
                If IDInstype > 0 Then
                    ' Only the Medicare branch ignores the insurer's NPI code, so a Medicare
                    ' primary never makes this method return Nothing.
                    If IDInstype = Main.DM.InsType.oMedicare.ID Then
                        oCurSection.nType = EB_Clearinghouse.REF_Type.Code_0B
                        oCurSection.cCode = CType(rwProvider("LICENSE"), String).Trim
                    Else
                        ' A blank insurer NPI code drops the whole segment. Otherwise the code
                        ' goes out as XX, with the physician's 24K ID for that insurer as Group.
                        CodeNPI2 = Main.DM.GetInsurNPICode(IdPrimaryInsur)
                        If CodeNPI2.Trim = "" Then Return Nothing
                        oCurSection.nType = EB_Clearinghouse.REF_Type.XX
                        oCurSection.cCode = CodeNPI2
                        oCurSection.Group = Main.DM.GetPhysInsIdCode(IdProvider, IdPrimaryInsur, bsDbfDatasetPhys.IDType.ID24k)
                    End If
                Else
                    ' This zero-type case repeats the non-Medicare branch above step for step.
                    CodeNPI2 = Main.DM.GetInsurNPICode(IdPrimaryInsur)
                    If CodeNPI2.Trim = "" Then Return Nothing
                    oCurSection.nType = EB_Clearinghouse.REF_Type.XX
                    oCurSection.cCode = CodeNPI2
                    oCurSection.Group = Main.DM.GetPhysInsIdCode(IdProvider, IdPrimaryInsur, bsDbfDatasetPhys.IDType.ID24k)
                End If
            Else
                ' PROVUPIN is kept for the last fallback, used when no PHYSIDS row matches.
                Dim PROVUPIN As String = CType(rwProvider("PROVUPIN"), String).Trim
                If IdPrimaryInsur < 1 Then Return Nothing
                Dim rwInsur As DataRow = Main.DM.Insur.GetRowById2(IdPrimaryInsur)
                ' PB33 on the insurance row is the type ID that PHYSIDS.IDTYPE is compared with in
                ' both passes below.
                Dim PB33 As Integer = rwInsur("PB33")

                Dim MyDV As DataView = Main.DM.GetData("select * from PHYSIDS where IDPHYS=" + IdProvider.ToString)
                Dim flagExist As Boolean = False
                Dim k As Integer
                Dim rw As DataRowView
                Dim CodePROVUPIN, CodePROVBCBSNO, CodePROVPLNO As String
                ' First pass: the first PHYSIDS row in view order whose IDTYPE equals PB33 wins.
                ' Its CODE24K is sent under the code that InsTypePB33 maps PB33 to.
                For k = 0 To MyDV.Count - 1
                    rw = MyDV(k)
                    If CType(rw("IDTYPE"), Integer) = PB33 Then
                        CodePROVUPIN = CType(rw("CODE24K"), String).Trim
                        CodePROVBCBSNO = CType(rw("CODE33"), String).Trim
                        CodePROVPLNO = CType(rw("CODEEREF"), String).Trim
                        flagExist = True
                        oCurSection = New EB_Clearinghouse.Section_REF(Me, sNameObj)
                        oCurSection.nType = EB_Clearinghouse.REF_Type.ProvidersSecondaryInsuranceID_XX
                        oCurSection.XXCode = Main.DM.InsTypePB33.GetCodeById(PB33)
                        oCurSection.cCode = CodePROVUPIN
                        Exit For
                    End If
                Next
                If flagExist = True Then Return oCurSection
                ' Second pass, reached only when no row matched PB33. When IsCommG5 is set and
                ' PB33 is the commercial G5 type, a commercial-type row is sent under the G5 code
                ' by the last If. Otherwise the ElseIf takes the first commercial row under the
                ' commercial code. For example, PB33 = G5, IsCommG5 True, with rows of the
                ' Medicare and Commercial types, gives the Commercial row's CODE24K with
                ' CodeCommercialG5.
                For k = 0 To MyDV.Count - 1
                    rw = MyDV(k)
                    If IsCommG5 And PB33 = Main.DM.InsTypePB33.IdCommercialG5 Then
                        If CType(rw("IDTYPE"), Integer) = Main.DM.InsTypePB33.IdCommercialG5 Then
                            CodePROVUPIN = CType(rw("CODE24K"), String).Trim
                            CodePROVBCBSNO = CType(rw("CODE33"), String).Trim
                            CodePROVPLNO = CType(rw("CODEEREF"), String).Trim
                            oCurSection = New EB_Clearinghouse.Section_REF(Me, sNameObj)
                            oCurSection.nType = EB_Clearinghouse.REF_Type.ProvidersSecondaryInsuranceID_XX
                            oCurSection.XXCode = Main.DM.InsTypePB33.CodeCommercialG5
                            oCurSection.cCode = CodePROVUPIN
                            flagExist = True
                            Exit For
                        End If
                    ElseIf CType(rw("IDTYPE"), Integer) = Main.DM.InsTypePB33.IdCommercial Then
                        CodePROVUPIN = CType(rw("CODE24K"), String).Trim
                        CodePROVBCBSNO = CType(rw("CODE33"), String).Trim
                        CodePROVPLNO = CType(rw("CODEEREF"), String).Trim
                        oCurSection = New EB_Clearinghouse.Section_REF(Me, sNameObj)
                        oCurSection.nType = EB_Clearinghouse.REF_Type.ProvidersSecondaryInsuranceID_XX
                        oCurSection.XXCode = Main.DM.InsTypePB33.CodeCommercial
                        oCurSection.cCode = CodePROVUPIN
                        flagExist = True
                        Exit For
                    End If
                    If CType(rw("IDTYPE"), Integer) = Main.DM.InsTypePB33.IdCommercial Then
                        CodePROVUPIN = CType(rw("CODE24K"), String).Trim
                        CodePROVBCBSNO = CType(rw("CODE33"), String).Trim
                        CodePROVPLNO = CType(rw("CODEEREF"), String).Trim
                        oCurSection = New EB_Clearinghouse.Section_REF(Me, sNameObj)
                        oCurSection.nType = EB_Clearinghouse.REF_Type.ProvidersSecondaryInsuranceID_XX
                        If IsCommG5 Then
                            oCurSection.XXCode = Main.DM.InsTypePB33.CodeCommercialG5
                        Else
                            oCurSection.XXCode = Main.DM.InsTypePB33.CodeCommercial
                        End If
                        oCurSection.cCode = CodePROVUPIN
                        flagExist = True
                        Exit For
                    End If
                Next
                ' Neither pass found a row, so the provider's own PROVUPIN goes out, even when
                ' blank. It uses the G5 code only when IsCommG5 is set and PB33 is the G5 type,
                ' and the commercial code otherwise.
                If flagExist = False Then
                    oCurSection = New EB_Clearinghouse.Section_REF(Me, sNameObj)
                    oCurSection.nType = EB_Clearinghouse.REF_Type.ProvidersSecondaryInsuranceID_XX
                    If (IsCommG5 And PB33 = Main.DM.InsTypePB33.IdCommercialG5) Then
                        oCurSection.XXCode = Main.DM.InsTypePB33.CodeCommercialG5
                    Else
                        oCurSection.XXCode = Main.DM.InsTypePB33.CodeCommercial
                    End If
                    oCurSection.cCode = PROVUPIN
                End If
                Return oCurSection
            End If
            ' Reached only from the BCBSM branch. The other branch returns at its own end.
            Return oCurSection

        End Function

        ''' <summary>
        ''' Builds the whole file in memory: envelope headers, submitter and receiver, one
        ''' BillingProvider per rendering provider among the given claims, and the matching
        ''' trailers. It must run before Write, which only emits what is built here. Claims are
        ''' grouped by provider, then patient, then claim ID, and each provider's payer types are
        ''' reduced to one PB33/SPB33 pair for BillingProvider.Load.
        ''' </summary>
        Public Sub Load(ByRef aIdClaim() As Integer, ByVal type As TransactionType, ByVal typeIndex As Integer, ByVal lMedicare As arMedicares.drMedicare)

            ' Stored on the instance because other methods, such as GetRenderingIdentification,
            ' read the field rather than this parameter.
            Medicare = lMedicare
            Dim oDV As DataView = Main.DM.GetData("select * from SYSINFO")
            Dim rwClaim, rwSysinfo As DataRow
            ' Only the first SYSINFO row is used, and an empty table makes Rows(0) throw.
            rwSysinfo = oDV.Table.Rows(0)

            oInterchangeControlHeader_ISA = New EB_Clearinghouse.Section_ISA(Me, "oInterchangeControlHeader_ISA")
            oInterchangeControlHeader_ISA.cReceiverID = Medicare.ReceiverId
            oInterchangeControlHeader_ISA.MedicareSubmitter = Medicare.Submitter
            oInterchangeControlHeader_ISA.dDate = Now
            oInterchangeControlHeader_ISA.nUsageIndicator = Medicare.Type
            oInterchangeControlHeader_ISA.ISA01 = Medicare.ISA01
            ' Nine characters: "000" plus the hour, minute and second, so 14:05:09 gives
            ' "000140509". The IEA trailer copies this value, so header and trailer match.
            oInterchangeControlHeader_ISA.FileTimeNum = "000" & Date.Now.Hour.ToString("D02") & Date.Now.Minute.ToString("D02") & Date.Now.Second.ToString("D02")

            oFunctionalGroupHeader_GS = New EB_Clearinghouse.Section_GS(Me, "oFunctionalGroupHeader_GS")
            oFunctionalGroupHeader_GS.cReceiverID = oInterchangeControlHeader_ISA.cReceiverID
            oFunctionalGroupHeader_GS.MedicareSubmitter = oInterchangeControlHeader_ISA.MedicareSubmitter
            oFunctionalGroupHeader_GS.dDate = oInterchangeControlHeader_ISA.dDate
            oFunctionalGroupHeader_GS.cFunctionalGroupID = "1"    'по умолчанию
            ' The month is unpadded while the other parts have two digits. March 7 at 14:05 gives
            ' "3071405", and December 7 at 14:05 gives "12071405". The value is kept in
            ' GroupControlNumber for the GE trailer.
            oFunctionalGroupHeader_GS.GroupControlNumber = Date.Now.Month.ToString.Trim & Date.Now.Day.ToString("D02") & Date.Now.Hour.ToString("D02") & Date.Now.Minute.ToString("D02")     'для каждой функциональной группы и дата+время
            oFunctionalGroupHeader_GS.IsSendCode = Medicare.IsSendCode
            oFunctionalGroupHeader_GS.SendCode = Medicare.SendCode
            oFunctionalGroupHeader_GS.IsVendCode = Medicare.IsVendCode
            oFunctionalGroupHeader_GS.VendCode = Medicare.VendCode
            oFunctionalGroupHeader_GS.VendCode2 = Medicare.Submitter
            oFunctionalGroupHeader_GS.IsLoop1000B = Medicare.IsLoop1000B
            oFunctionalGroupHeader_GS.Loop1000BCode = Medicare.Loop1000BCode
            GroupControlNumber = oFunctionalGroupHeader_GS.GroupControlNumber

            oTransactionSetHeader_ST = New EB_Clearinghouse.Section_ST(Me, "oTransactionSetHeader_ST")
            oTransactionSetHeader_ST.cTransactionSetID = "0001"    'по умолчанию
            ' The counter is reached through the type rather than an instance, so it is shared. It
            ' would carry on from a previous file unless reset here, before the billing providers
            ' load.
            Section_HL.nHLSectionCount = 0 'сброс счетчика в структуре

            oBegin = New EB_Clearinghouse.Section_BHT(Me, "oBegin")
            oBegin.dDate = oInterchangeControlHeader_ISA.dDate

            oBegin.nTransactionType = type

            ' Production always gets "004010X098A1". Test data gets it only with Is004010, and
            ' "004010X098DA1" otherwise. Any other Medicare.Type leaves cCode unset.
            oTransmissionTypeIdentifier_REF = New EB_Clearinghouse.Section_REF(Me, "oTransmissionTypeIdentifier_REF")
            oTransmissionTypeIdentifier_REF.nType = EB_Clearinghouse.REF_Type.TransmissionType_87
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

            oSubmitter_NM1 = New EB_Clearinghouse.Section_NM1(Me, "oSubmitter_NM1")
            oSubmitter_NM1.nType = EB_Clearinghouse.EntityIdentifierCode.Submitter
            oSubmitter_NM1.nCodeID = EB_Clearinghouse.CodeID.SubmitterID
            oSubmitter_NM1.Name33 = CType(rwSysinfo("NAME"), String).Trim
            ' Loop1000ACode replaces the submitter ID only when the flag is on and the code is
            ' non-blank.
            If Medicare.IsLoop1000A And Medicare.Loop1000ACode.Trim <> "" Then
                oSubmitter_NM1.cID = Medicare.Loop1000ACode
            Else
                oSubmitter_NM1.cID = Medicare.Submitter
            End If


            oSubmitterData_PER = New EB_Clearinghouse.Section_PER(Me, "oSubmitterData_PER")
            oSubmitterData_PER.cContactName = CType(rwSysinfo("CONTACT"), String).Trim
            oSubmitterData_PER.cContactPhone = CType(rwSysinfo("PHONE"), String).Trim
            oSubmitterData_PER.IsSendCode = Medicare.IsSendCode
            oSubmitterData_PER.SendCode = Medicare.SendCode
            oSubmitterData_PER.IsVendCode = Medicare.IsVendCode
            oSubmitterData_PER.VendCode = Medicare.VendCode
            oSubmitterData_PER.VendCode2 = Medicare.Submitter
            oSubmitterData_PER.IsLoop1000B = Medicare.IsLoop1000B
            oSubmitterData_PER.Loop1000BCode = Medicare.Loop1000BCode

            ' The receiver NM1 is prebuilt text. With receiver name R and ReceiverId 123 it reads
            ' "NM1*40*2*R*****46*123~". A blank ReceiverId with no Loop1000B code gives
            ' "NM1*40*2*R******~" instead.
            Receiver = New EB_Clearinghouse.Section(Me, "Receiver")
            Receiver.Value.Add("NM1*40*2*" + Medicare.Receiver + "*****")
            If Medicare.IsLoop1000B And Medicare.Loop1000BCode.Trim <> "" Then
                Receiver.Value.Add("46*" + Medicare.Loop1000BCode.Trim() + "~")
            Else
                If Medicare.ReceiverId.Trim = "" Then
                    Receiver.Value.Add("*~")
                Else
                    Receiver.Value.Add("46*" + Medicare.ReceiverId + "~")
                End If
            End If

            ' nDict1 maps each rendering provider ID to a dictionary from patient ID to an
            ' ArrayList of that patient's claim IDs.
            Dim nDict1 As New IntegerDictionary
            Dim nDict2 As IntegerDictionary
            Dim MyDV As DataView
            Dim IdRendProv, IdPatient, IdClaim As Integer
            Dim aAllClaimIds As ArrayList
            Dim sClaimIds As String = ""
            Dim i, j, Ind, IdShowProvider, IdShowPatient As Integer
            Dim Counter As Integer = 0
            Dim SecAsPrim As Boolean
            ' Ind becomes the first claim ID in aIdClaim. That claim's provider and patient become
            ' IdShowProvider and IdShowPatient, which stay -1 if the query never returns it.
            Ind = -1
            IdShowProvider = -1
            IdShowPatient = -1
            For Each j In aIdClaim
                If Ind = -1 Then Ind = j
                If sClaimIds.Length = 0 Then
                    sClaimIds = j.ToString
                Else
                    sClaimIds = sClaimIds + "," + j.ToString
                End If
                Counter = Counter + 1
                ' IDs go into the IN list 26 at a time. For 60 claims the queries take 26, then
                ' 26, then the last 8 after the loop.
                If Counter = 26 Then
                    MyDV = Main.DM.GetData("select CLAIMS.IDRENDPROV, PATIENT2.ID as IDPATIENT, CLAIMS.ID as IDCLAIMS,PINS.IDINSUR AS PIIDINSUR,SINS.IDINSUR AS SIIDINSUR, PATIENT2.SECASPRI from CLAIMS join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE where CLAIMS.ID in (" + sClaimIds + ") order by 1,2")
                    For Each rwClaim In MyDV.Table.Rows
                        IdRendProv = rwClaim("IDRENDPROV")
                        IdPatient = rwClaim("IDPATIENT")
                        IdClaim = rwClaim("IDCLAIMS")
                        SecAsPrim = rwClaim("SECASPRI")
                        If Ind = CInt(rwClaim("IDCLAIMS")) Then
                            IdShowProvider = IdRendProv
                            IdShowPatient = IdPatient
                        End If
                        If nDict1.Contains(IdRendProv) Then
                            'здесь не создаем
                            nDict2 = nDict1.Item(IdRendProv)
                        Else
                            'здесь создаем
                            nDict2 = New IntegerDictionary
                            nDict1.Add(IdRendProv, nDict2) 'для пат
                        End If
                        If nDict2.Contains(IdPatient) Then  'здесь не создаем
                            aAllClaimIds = nDict2.Item(IdPatient) 'id претензий
                        Else
                            aAllClaimIds = New ArrayList
                            nDict2.Add(IdPatient, aAllClaimIds)
                        End If
                        aAllClaimIds.Add(IdClaim)

                    Next
                    sClaimIds = ""
                    Counter = 0
                End If
            Next
            ' Flushes the final partial batch. With an empty aIdClaim no query runs and nDict1
            ' stays empty.
            If Counter > 0 Then
                MyDV = Main.DM.GetData("select CLAIMS.IDRENDPROV, PATIENT2.ID as IDPATIENT, CLAIMS.ID as IDCLAIMS,PINS.IDINSUR AS PIIDINSUR,SINS.IDINSUR AS SIIDINSUR,PATIENT2.SECASPRI  from CLAIMS join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE where CLAIMS.ID in (" + sClaimIds + ") order by 1,2")
                For Each rwClaim In MyDV.Table.Rows
                    IdRendProv = rwClaim("IDRENDPROV")
                    IdPatient = rwClaim("IDPATIENT")
                    IdClaim = rwClaim("IDCLAIMS")
                    SecAsPrim = rwClaim("SECASPRI")
                    If Ind = CInt(rwClaim("IDCLAIMS")) Then
                        IdShowProvider = IdRendProv
                        IdShowPatient = IdPatient
                    End If
                    If nDict1.Contains(IdRendProv) Then
                        nDict2 = nDict1.Item(IdRendProv)
                    Else
                        nDict2 = New IntegerDictionary
                        nDict1.Add(IdRendProv, nDict2)
                    End If
                    If nDict2.Contains(IdPatient) Then
                        aAllClaimIds = nDict2.Item(IdPatient)
                    Else
                        aAllClaimIds = New ArrayList
                        nDict2.Add(IdPatient, aAllClaimIds)
                    End If
                    aAllClaimIds.Add(IdClaim)

                Next
            End If

            ' One BillingProvider slot per distinct rendering provider, in the order the
            ' dictionary returns its keys. An empty nDict1 gives ReDim (-1), a zero-length array.
            Dim aIdProvider() As Integer = nDict1.Keys
            ReDim aBillingProvider(nDict1.Count - 1)
            For i = 0 To aIdProvider.Length - 1
                IdRendProv = aIdProvider(i)
                sClaimIds = ""
                Counter = 0
                ' These Dims have initializers, so they reset on every provider pass and nothing
                ' carries over from the previous provider.
                Dim PB33 As Integer = 0
                Dim flagPrimary As Boolean = False 'changes in claims by primary insurance
                Dim SPB33 As Integer = 0
                Dim flagSecondary As Boolean = False
                nDict2 = nDict1.Item(IdRendProv)
                ' The keys here are patient IDs, so sClaimIds now holds patient IDs for the
                ' PATIENT2.ID filter, batched 26 at a time as above.
                For Each j In nDict2.Keys
                    If sClaimIds.Length = 0 Then
                        sClaimIds = j.ToString.Trim
                    Else
                        sClaimIds = sClaimIds + "," + j.ToString.Trim
                    End If
                    Counter = Counter + 1
                    If Counter = 26 Then
                        If flagPrimary = False Then
                            ' The inner join on INSUR drops patients without an active primary
                            ' policy, and distinct returns each PB33 value once. PB33 takes the
                            ' first non-zero value seen. Any other non-zero value then sets
                            ' flagPrimary, which stops further primary queries for this provider.
                            MyDV = Main.DM.GetData("select distinct INSUR.PB33 from PATIENT2 left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE join INSUR on PINS.IDINSUR=INSUR.ID where PATIENT2.ID in (" + sClaimIds + ")")
                            For Each rwClaim In MyDV.Table.Rows
                                If PB33 = 0 Then PB33 = CType(rwClaim("PB33"), Integer) 'проверка на разные значения и на не ноль
                                If CType(rwClaim("PB33"), Integer) > 0 Then
                                    If PB33 <> CType(rwClaim("PB33"), Integer) Then
                                        flagPrimary = True
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        If flagSecondary = False Then
                            ' The same test for active secondary policies, tracked separately in
                            ' SPB33 and flagSecondary.
                            MyDV = Main.DM.GetData("select distinct INSUR.PB33 from PATIENT2 left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE join INSUR on SINS.IDINSUR=INSUR.ID where PATIENT2.ID in (" + sClaimIds + ")")
                            For Each rwClaim In MyDV.Table.Rows
                                If SPB33 = 0 Then SPB33 = CType(rwClaim("PB33"), Integer) 'проверка на разные значения и на не ноль
                                If CType(rwClaim("PB33"), Integer) > 0 Then
                                    If SPB33 <> CType(rwClaim("PB33"), Integer) Then
                                        flagSecondary = True
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        sClaimIds = ""
                        Counter = 0
                    End If
                Next
                ' Handles the last partial batch of patients, skipped once a mismatch has been
                ' found.
                If flagPrimary = False And sClaimIds.Length > 0 Then
                    MyDV = Main.DM.GetData("select distinct INSUR.PB33 from PATIENT2 left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE join INSUR on PINS.IDINSUR=INSUR.ID where PATIENT2.ID in (" + sClaimIds + ")")
                    For Each rwClaim In MyDV.Table.Rows
                        If PB33 = 0 Then PB33 = CType(rwClaim("PB33"), Integer) 'проверка на разные значения и на не ноль
                        If CType(rwClaim("PB33"), Integer) > 0 Then
                            If PB33 <> CType(rwClaim("PB33"), Integer) Then
                                flagPrimary = True
                                Exit For
                            End If
                        End If
                    Next
                End If
                If flagSecondary = False And sClaimIds.Length > 0 Then
                    MyDV = Main.DM.GetData("select distinct INSUR.PB33 from PATIENT2 left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE join INSUR on SINS.IDINSUR=INSUR.ID where PATIENT2.ID in (" + sClaimIds + ")")
                    For Each rwClaim In MyDV.Table.Rows
                        If SPB33 = 0 Then SPB33 = CType(rwClaim("PB33"), Integer) 'проверка на разные значения и на не ноль
                        If CType(rwClaim("PB33"), Integer) > 0 Then
                            If SPB33 <> CType(rwClaim("PB33"), Integer) Then
                                flagSecondary = True
                                Exit For
                            End If
                        End If
                    Next
                End If

                ' Mixed primary types, or none found, fall back to the fixed type 2. For example,
                ' patients at types 3, 3 and none give 3, while types 3 and 5 give 2. Mixed
                ' secondary types also give 2, but no secondary policy at all leaves SPB33 at 0.
                If flagPrimary Or PB33 = 0 Then PB33 = 2    'типа PPO
                If flagSecondary Then SPB33 = 2    'типа PPO

                aBillingProvider(i) = New EB_Clearinghouse.BillingProvider(Me, "aBillingProvider(" + i.ToString + ")")
                ' Each provider receives its patient-to-claims dictionary, the reduced payer
                ' types, the first claim's patient and provider, and its own index i.
                aBillingProvider(i).Load(IdRendProv, nDict2, typeIndex, PB33, SPB33, IdShowPatient, IdShowProvider, i)
            Next

            ' SE repeats the ST identifier so the transaction set's header and trailer agree.
            oTransactionSetTrailer_SE = New EB_Clearinghouse.Section_SE(Me, "oTransactionSetTrailer_SE")
            oTransactionSetTrailer_SE.cTransactionSetID = oTransactionSetHeader_ST.cTransactionSetID

            oFunctionalGroupTrailer_GE = New EB_Clearinghouse.Section_GE(Me, "oFunctionalGroupTrailer_GE")
            oFunctionalGroupTrailer_GE.cFunctionalGroupID = oFunctionalGroupHeader_GS.cFunctionalGroupID
            ' One set, because Load builds a single ST. The control number comes from the field
            ' saved when GS was built, so GS and GE match.
            oFunctionalGroupTrailer_GE.nSetsNumber = 1
            oFunctionalGroupTrailer_GE.GroupControlNumber = GroupControlNumber

            oInterchangeControlTrailer_IEA = New EB_Clearinghouse.Section_IEA(Me, "oInterchangeControlTrailer_IEA")
            oInterchangeControlTrailer_IEA.FileTimeNum = oInterchangeControlHeader_ISA.FileTimeNum
            ' One group, because Load builds a single GS. FileTimeNum is copied from ISA.
            oInterchangeControlTrailer_IEA.nGroupsNumber = 1


        End Sub

        ''' <summary>
        ''' Emits what Load built, in envelope order: headers, submitter and receiver, each billing
        ''' provider, then trailers innermost first. Calling it before Load leaves these sections
        ''' Nothing.
        ''' </summary>
        Public Sub Write(ByRef EW As ExportDataWriter)
            Dim sNPI2 As String = ""
            If Main.SI.IsNPI2 Then
                sNPI2 = "NPI2 , "
            Else
                sNPI2 = "no NPI2 , "
            End If
            ' A diagnostic banner with the NPI2 mode and clock time, for example "--- EB 2.0 ,
            ' NPI2 , 09:05 ---".
            EW.WriteDiagInfo("--- EB 2.0 , " & sNPI2 & Now.TimeOfDay.Hours.ToString("D2") & ":" & Now.TimeOfDay.Minutes.ToString("D2") & " ---")

            oInterchangeControlHeader_ISA.Write(EW)
            oFunctionalGroupHeader_GS.Write(EW)
            oTransactionSetHeader_ST.Write(EW)
            oBegin.Write(EW)
            oTransmissionTypeIdentifier_REF.Write(EW)
            oSubmitter_NM1.Write(EW)
            oSubmitterData_PER.Write(EW)
            Receiver.Write(EW)
            Dim nCounter As Integer
            Dim b As EB_Clearinghouse.BillingProvider
            nCounter = 0
            EW.WriteSec("--- Cycle1 Start aBillingProvider ---", 1)
            ' CurBillingProvider points at the provider being written only while its Write runs,
            ' and is cleared after each one. A zero-length aBillingProvider writes only the start
            ' and end markers.
            For Each b In aBillingProvider
                nCounter = nCounter + 1
                ' Items count from 1, for example "Item: 2 of 3".
                EW.WriteSec("--- Cycle1 Item: " + nCounter.ToString + " of " + aBillingProvider.Length.ToString + " aBillingProvider ---")
                CurBillingProvider = b
                b.Write(EW)
                CurBillingProvider = Nothing
            Next
            EW.WriteSec("--- Cycle1 End aBillingProvider ---", 0)
            oTransactionSetTrailer_SE.Write(EW)
            oFunctionalGroupTrailer_GE.Write(EW)
            oInterchangeControlTrailer_IEA.Write(EW)
        End Sub

    End Class

    Partial Public Class BillingProvider

        ''' <summary>
        ''' Keeps the owning ElectronicFileData and a label, such as "aBillingProvider(0)" from
        ''' ElectronicFileData.Load.
        ''' </summary>
        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
        End Sub
        Public NameObj As String = ""
    End Class


End Class
