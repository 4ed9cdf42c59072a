' Builds reference-identifier sections for an electronic claim file from patient, provider and
' insurance rows. Each method first finds the patient's insurance row of a given rank through
' Main.DM and reads its IDINSUR. It then takes the provider's identifier for that insurer, either
' from PHYSIDS rows or from DM helper lookups. Section_REF and Section_REFNPI results carry a
' type, a qualifier and code fields. Plain Section results hold X12-style "REF*qualifier*code~"
' text, split across Value entries. Most methods return Nothing when the insurance row is missing
' or its id is below 1, so callers must handle Nothing.
Imports ZENTEVEL.Math_
Imports ZENTEVEL.BLL

Partial Public Class EB_Clearinghouse

    Partial Public Class ElectronicFileData

#Region "Property"

        ''' <summary>
        ''' Returns the provider's secondary-ID REF for the patient's primary insurer. Sources are
        ''' tried in order: a PHYSIDS row whose IDTYPE equals the insurer's PB33 type, then a
        ''' commercial or commercial-G5 row, then the provider's PROVUPIN. Nothing comes back only
        ''' when there is no primary insurance row or its IDINSUR is below 1. Every other path ends
        ''' with a section.
        ''' </summary>
        Public Function NewPriInsId(ByVal IdProvider As Integer, _
                                   ByVal rwPatient2 As DataRow, _
                                   ByVal rwProvider As DataRow, _
                                   ByVal sNameObj As String, _
                                   ByVal IsCommG5 As Boolean) As Section_REF

            Dim oSec_REF As Section_REF = Nothing

            Dim rwIns As DataRow = Main.DM.GetInsRowByType(rwPatient2("ID"), "Primary")

            Dim InsId As String
            ' The UPIN is read up front because it is the last-resort code used when no PHYSIDS
            ' row qualifies.
            Dim rUpin As String = rwProvider.Item("PROVUPIN").Trim

            Dim nId As Integer
            ' A missing primary row is folded into nId = 0 so the single guard below covers both a
            ' missing row and a non-positive id.
            If rwIns Is Nothing Then nId = 0 Else nId = rwIns("IDINSUR")
            If nId < 1 Then Return Nothing

            Dim rwInsur As DataRow = Main.DM.Insur.GetRowById2(nId)

            ' PB33 is the insurer's type id. It is compared against PHYSIDS.IDTYPE, and
            ' GetCodeById maps it to the REF qualifier.
            Dim nType As Integer = rwInsur("PB33")

            ' Every loop below stops at its first match, so the row order of this view decides
            ' which entry wins when a provider has several rows of the same type.
            Dim vwPhysIds As DataView = Main.DM.GetData("select * from PHYSIDS where IDPHYS=" & IdProvider.ToString)

            Dim nRow As Integer
            Dim rowPhysId As DataRowView
            Dim Find As Boolean = False

            ' First pass: exact type match. The first matching row is used even when its CODE24K
            ' trims to an empty string.
            For nRow = 0 To vwPhysIds.Count - 1
                rowPhysId = vwPhysIds.Item(nRow)

                If rowPhysId("IDTYPE") = nType Then
                    InsId = rowPhysId("CODE24K").Trim
                    Find = True

                    oSec_REF = New Section_REF(Me, sNameObj)
                    oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX
                    oSec_REF.XXCode = Main.DM.InsTypePB33.GetCodeById(nType)
                    oSec_REF.cCode = InsId

                    Exit For
                End If
            Next

            ' Returning here keeps the fallback passes from replacing an exact-type match.
            If Find Then Return oSec_REF

            For nRow = 0 To vwPhysIds.Count - 1
                rowPhysId = vwPhysIds.Item(nRow)

                ' For a G5 insurer with IsCommG5 set, only a G5 row is taken in this branch. In
                ' every other case the ElseIf takes the first commercial row, using the plain
                ' commercial qualifier.
                If IsCommG5 And (nType = Main.DM.InsTypePB33.IdCommercialG5) Then
                    If rowPhysId("IDTYPE") = Main.DM.InsTypePB33.IdCommercialG5 Then
                        InsId = rowPhysId("CODE24K").Trim

                        oSec_REF = New Section_REF(Me, sNameObj)
                        oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX
                        oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercialG5
                        oSec_REF.cCode = InsId
                        Find = True
                        Exit For
                    End If
                ElseIf rowPhysId("IDTYPE") = Main.DM.InsTypePB33.IdCommercial Then
                    InsId = rowPhysId("CODE24K").Trim
                    oSec_REF = New Section_REF(Me, sNameObj)
                    oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX
                    oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercial
                    oSec_REF.cCode = InsId
                    Find = True
                    Exit For
                End If

                ' A commercial row reaches this block only after the G5 branch above was taken and
                ' the row was not G5. IsCommG5 is then true, so the row gets the G5 qualifier.
                If rowPhysId("IDTYPE") = Main.DM.InsTypePB33.IdCommercial Then
                    InsId = rowPhysId("CODE24K").Trim

                    oSec_REF = New Section_REF(Me, sNameObj)
                    oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX

                    If IsCommG5 Then
                        oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercialG5
                    Else
                        oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercial
                    End If

                    oSec_REF.cCode = InsId
                    Find = True

                    Exit For
                End If
            Next

            ' Last resort: the provider UPIN, with the qualifier chosen by the same test as the G5
            ' branch. Example: IsCommG5 = True, nType = IdCommercialG5, and no rows match, so
            ' XXCode = CodeCommercialG5 and cCode = PROVUPIN.
            If Not (Find) Then
                oSec_REF = New Section_REF(Me, sNameObj)
                oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX
                If IsCommG5 And (nType = Main.DM.InsTypePB33.IdCommercialG5) Then
                    oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercialG5
                Else
                    oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercial
                End If

                oSec_REF.cCode = rUpin
            End If

            Return oSec_REF
        End Function

        ''' <summary>
        ''' Same three-step lookup as NewPriInsId, but for the patient's secondary insurer and with
        ''' no G5 variant. The steps are exact PB33 type, then the first commercial row, then the
        ''' provider UPIN, always with the commercial qualifier in the last two.
        ''' </summary>
        Public Function NewSecInsId(ByVal IdProvider As Integer, _
                                    ByVal rwPatient2 As DataRow, _
                                    ByVal rwPhys As DataRow, _
                                    ByVal sNameObj As String) As Section_REF

            Dim oSec_REF As Section_REF = Nothing

            Dim InsId As String, ErefId As String, ID33 As String
            Dim rUpin As String = rwPhys.Item("PROVUPIN").Trim

            Dim nId As Integer
            ' A missing secondary row gives nId = 0. The guard that follows then returns Nothing.
            If Main.DM.GetInsRowByType(rwPatient2("ID"), "Secondary") Is Nothing Then nId = 0 Else nId = Main.DM.GetInsRowByType(rwPatient2("ID"), "Secondary").Item("IDINSUR")
            If nId < 1 Then Return Nothing

            Dim rwInsur As DataRow = Main.DM.Insur.GetRowById2(nId)

            Dim nType As Integer = rwInsur("PB33")

            Dim vwPhysIds As DataView = Main.DM.GetData("select * from PHYSIDS where IDPHYS=" & IdProvider.ToString)

            Dim nRow As Integer
            Dim rowPhysId As DataRowView
            Dim Find As Boolean = False

            For nRow = 0 To vwPhysIds.Count - 1
                rowPhysId = vwPhysIds.Item(nRow)

                If rowPhysId("IDTYPE") = nType Then
                    InsId = rowPhysId("CODE24K").Trim
                    ID33 = rowPhysId("CODE33").Trim
                    ErefId = rowPhysId("CODEEREF").Trim
                    Find = True
                    oSec_REF = New Section_REF(Me, sNameObj)
                    oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX
                    oSec_REF.XXCode = Main.DM.InsTypePB33.GetCodeById(nType)
                    oSec_REF.cCode = InsId
                    Exit For
                End If
            Next

            If Find Then Return oSec_REF

            ' Fallback pass: the first row of commercial type wins, and its qualifier is always
            ' CodeCommercial, whatever the insurer's own type is.
            For nRow = 0 To vwPhysIds.Count - 1
                rowPhysId = vwPhysIds.Item(nRow)

                If rowPhysId("IDTYPE") = Main.DM.InsTypePB33.IdCommercial Then
                    InsId = rowPhysId("CODE24K").Trim
                    ID33 = rowPhysId("CODE33").Trim
                    ErefId = rowPhysId("CODEEREF").Trim
                    oSec_REF = New Section_REF(Me, sNameObj)
                    oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX
                    oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercial
                    oSec_REF.cCode = InsId
                    Find = True
                    Exit For
                End If
            Next

            ' When neither pass matched, the provider UPIN is sent with the commercial qualifier.
            If Not (Find) Then
                oSec_REF = New Section_REF(Me, sNameObj)
                oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX
                oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercial
                oSec_REF.cCode = rUpin
            End If

            Return oSec_REF
        End Function

        ''' <summary>
        ''' Builds the referring provider's secondary identification. A Medicare insurance type
        ''' gives qualifier 1C with the PROVUPIN. Any other positive type gives 1G with the LICENSE.
        ''' A missing data row or an IDINSTYPE of zero or less returns Nothing. The section name is
        ''' fixed, not passed in.
        ''' </summary>
        Public Function NewSecInsId3(ByVal rwRefProv As DataRow, ByVal rwSecondaryInsuranceData As DataRow) As Section_REF
            Dim IdInsType As Integer = 0

            If Not rwSecondaryInsuranceData Is Nothing Then
                IdInsType = rwSecondaryInsuranceData.Item("IDINSTYPE")
            Else
                Return Nothing
            End If

            Dim oSec_REF As Section_REF

            If IdInsType > 0 Then
                oSec_REF = New Section_REF(Me, "oRefferingSecondaryIdentification_REFXX")
                ' Commercial 1G with LICENSE is the default, and it is overwritten below only when
                ' the type id equals the Medicare type's ID.
                oSec_REF.nType = REF_Type.Commercial_1G
                oSec_REF.cCode = rwRefProv.Item("LICENSE").Trim
                If IdInsType = Main.DM.InsType.oMedicare.ID Then
                    oSec_REF.nType = REF_Type.Medicare_1C
                    oSec_REF.cCode = rwRefProv.Item("PROVUPIN").Trim
                End If
            Else
                Return Nothing
            End If

            Return oSec_REF
        End Function

        ''' <summary>
        ''' Returns an NPI-type section for the patient's primary insurer. IdCode is the insurer's
        ''' NPI code, and Group is the provider's identifier for that insurer.
        ''' </summary>
        Public Function GetInsuranceNPIIdCode(ByVal IdProvider As Integer, _
                                                ByVal rwPatient2 As DataRow, _
                                                ByVal rwProvider As DataRow, _
                                                ByVal sNameObj As String, _
                                                ByVal IsG5ToG2 As Boolean) As Section_REFNPI


            Dim oSec_REF As Section_REFNPI = Nothing

            Dim rwIns As DataRow = Main.DM.GetInsRowByType(rwPatient2("ID"), "Primary")

            Dim nId As Integer
            If rwIns Is Nothing Then nId = 0 Else nId = rwIns("IDINSUR")
            If nId < 1 Then Return Nothing

            Dim sNPI As String = Main.DM.GetInsurNPICode(nId)

            ' A blank insurer code yields Nothing. The check trims, but the untrimmed sNPI is what
            ' gets stored.
            If sNPI.Trim = "" Then Return Nothing

            ' The mapping only fires on an exact "G5": "G5" becomes "G2", while a padded " G5"
            ' would pass through unchanged.
            If IsG5ToG2 Then
                If sNPI = "G5" Then sNPI = "G2"
            End If

            oSec_REF = New Section_REFNPI(Me, sNameObj)

            oSec_REF.nType = REF_Type.NPI_XX
            oSec_REF.IdCode = sNPI


            ' The ERef identifier is preferred. The 24K identifier is used only when ERef is
            ' blank, and Group can still end up blank; the section is returned either way.
            oSec_REF.Group = Main.DM.GetPhysInsIdCode(IdProvider, nId, bsDbfDatasetPhys.IDType.IDERef)

            If oSec_REF.Group.Trim = "" Then
                oSec_REF.Group = Main.DM.GetPhysInsIdCode(IdProvider, nId, bsDbfDatasetPhys.IDType.ID24k)
            End If

            Return oSec_REF
        End Function

        ''' <summary>
        ''' Produces raw REF text for the provider. When Medicare.IsBCBSM is set and the provider
        ''' has a license, it returns "REF*0B*&lt;license&gt;~" at once. Otherwise it builds
        ''' "REF*&lt;insurer code&gt;*&lt;24K id&gt;~" from the primary insurer and the provider's
        ''' 24K identifier.
        ''' </summary>
        Public Function GetInsur24J(ByVal rwProvider As DataRow, _
                                    ByVal rwPatient2 As DataRow, _
                                    ByVal sNameObj As String, _
                                    ByVal IsG5ToG2 As Boolean) As Section
            Dim oSecReg_Conteiner As Section = Nothing

            If Medicare.IsBCBSM Then
                ' The section is created before the license test. If the license is blank, this
                ' empty section stays assigned and is what returns at the end when the 24K id is
                ' also blank.
                oSecReg_Conteiner = New Section(Me, sNameObj)

                If rwProvider("LICENSE").Trim <> "" Then
                    oSecReg_Conteiner.Value.Add("REF*0B*" & rwProvider("LICENSE").Trim & "~")
                    Return oSecReg_Conteiner
                End If
            End If

            Dim rwIns As DataRow = Main.DM.GetInsRowByType(rwPatient2("ID"), "Primary")

            Dim nId As Integer
            If rwIns Is Nothing Then nId = 0 Else nId = rwIns("IDINSUR")

            Dim IdProvider As Integer = rwProvider("ID")

            ' Past this point, a missing primary insurer or a blank insurer code returns Nothing,
            ' even in the BCBSM case.
            If nId < 1 Then Return Nothing

            Dim sNPI As String = Main.DM.GetInsurNPICode(nId)

            If sNPI.Trim = "" Then Return Nothing

            If IsG5ToG2 Then
                If sNPI = "G5" Then sNPI = "G2"
            End If

            ' The EB variant of the identifier lookup is used here, unlike GetInsuranceNPIIdCode.
            Dim ID24K As String = Main.DM.GetPhysInsIdCodeEB(IdProvider, nId, bsDbfDatasetPhys.IDType.ID24k)

            If ID24K.Trim <> "" Then
                oSecReg_Conteiner = New Section(Me, sNameObj)
                ' The segment is split across two Value entries. Joined, they read for example
                ' "REF*G2*" + "12345~" = "REF*G2*12345~".
                oSecReg_Conteiner.Value.Add("REF*" & sNPI & "*")
                oSecReg_Conteiner.Value.Add(ID24K & "~")
            End If

            Return oSecReg_Conteiner
        End Function

        ''' <summary>
        ''' Emits "REF*1J*&lt;QualCode&gt;~" only when Medicare.IsQualCode is set and the trimmed
        ''' QualCode is non-blank; otherwise returns Nothing.
        ''' </summary>
        Public Function GetRef1JQualifier(ByVal sNameObj As String) As Section

            If Medicare.IsQualCode Then
                If Medicare.QualCode.Trim <> "" Then
                    Dim oREFConteiner1J As Section = New Section(Me, sNameObj)
                    oREFConteiner1J.Value.Add("REF*1J*" & Medicare.QualCode.Trim & "~")
                    Return oREFConteiner1J
                End If
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Raw REF text for the insurer of a chosen rank. The qualifier is the insurer's code (G5
        ''' mapped to G2 when asked), and the value is the provider's ERef id, falling back to the
        ''' 24K id. Nothing comes back when the insurer is missing, its code is blank, or both ids
        ''' are blank.
        ''' </summary>
        Public Function GetInsurGroup(ByVal IdProvider As Integer, _
                                      ByVal rwPatient2 As DataRow, _
                                      ByVal rwProvider As DataRow, _
                                      ByVal sNameObj As String, _
                                      ByVal IsG5ToG2 As Boolean, _
                                      ByVal typeIndex As Integer) As Section
            Dim oSecReg_Conteiner As Section = Nothing

            Dim nId As Integer
            Dim rwIns As DataRow

            ' typeIndex selects the insurance rank. Any value other than Main.PRIMARY, SECONDARY
            ' or TERTIARY falls through to the "Independent" row.
            Select Case typeIndex
                Case Main.PRIMARY
                    rwIns = Main.DM.GetInsRowByType(rwPatient2("ID"), "Primary")
                Case Main.SECONDARY
                    rwIns = Main.DM.GetInsRowByType(rwPatient2("ID"), "Secondary")
                Case Main.TERTIARY
                    rwIns = Main.DM.GetInsRowByType(rwPatient2("ID"), "Tertiary")
                Case Else
                    rwIns = Main.DM.GetInsRowByType(rwPatient2("ID"), "Independent")
            End Select
            If rwIns Is Nothing Then nId = 0 Else nId = rwIns("IDINSUR")

            Dim sIdCode, sNPI As String

            If nId < 1 Then Return Nothing

            sNPI = Main.DM.GetInsurNPICode(nId)

            If sNPI.Trim = "" Then Return Nothing

            If IsG5ToG2 Then
                If sNPI = "G5" Then sNPI = "G2"
            End If

            sIdCode = Main.DM.GetPhysInsIdCodeEB(IdProvider, nId, bsDbfDatasetPhys.IDType.IDERef)

            ' Both branches build the same two-part segment; they differ only in which identifier
            ' fills it.
            If sIdCode.Trim = "" Then
                sIdCode = Main.DM.GetPhysInsIdCodeEB(IdProvider, nId, bsDbfDatasetPhys.IDType.ID24k)
                If sIdCode.Trim = "" Then
                    Return Nothing
                Else
                    oSecReg_Conteiner = New Section(Me, sNameObj)
                    oSecReg_Conteiner.Value.Add("REF*" & sNPI & "*")
                    oSecReg_Conteiner.Value.Add(sIdCode & "~")
                End If
            Else
                oSecReg_Conteiner = New Section(Me, sNameObj)
                oSecReg_Conteiner.Value.Add("REF*" & sNPI & "*")
                oSecReg_Conteiner.Value.Add(sIdCode & "~")
            End If

            Return oSecReg_Conteiner
        End Function

        ''' <summary>
        ''' Billing-provider variant of NewPriInsId with an extra first step: a PHYSIDS row whose
        ''' linked insurer name matches the patient's primary insurer name. The order is name match,
        ''' exact PB33 type, commercial or G5 row, then the provider UPIN.
        ''' </summary>
        Public Function GetBillingProvider(ByVal rwPatient2 As DataRow, _
                                           ByVal rwProvider As DataRow, _
                                           ByVal sNameObj As String, _
                                           ByVal IsCommG5 As Boolean) As Section_REF

            Dim IdPhys As Integer = rwProvider("ID")
            Dim InsName As String
            Dim InsId, ID33, ErefId As String
            Dim Find As Boolean = False
            Dim oSec_REF As Section_REF = Nothing

            Dim rwIns As DataRow = Main.DM.GetInsRowByType(rwPatient2("ID"), "Primary")

            Dim rUpin As String = rwProvider.Item("PROVUPIN").Trim

            Dim nId As Integer
            If rwIns Is Nothing Then nId = 0 Else nId = rwIns("IDINSUR")
            If nId < 1 Then Return Nothing

            Dim rwInsur As DataRow = Main.DM.Insur.GetRowById2(nId)

            Dim nType As Integer = rwInsur("PB33")


            ' The join adds INSNAME to each PHYSIDS row, so rows can be matched by insurer name
            ' rather than by type. Rows whose IDINSUR has no INSUR record drop out of this view.
            Dim vwPhysIdsInsur As DataView = Main.DM.GetData("select PHYSIDS.* , INSUR.NAME as INSNAME from PHYSIDS,INSUR where PHYSIDS.IDPHYS=" & IdPhys.ToString & " and PHYSIDS.IDINSUR=INSUR.ID")
            Dim vwPhysIds As DataView = Main.DM.GetData("select * from PHYSIDS where IDPHYS=" & IdPhys.ToString)

            Dim nRow As Integer
            Dim drPhysId As DataRowView

            ' Names are trimmed and upper-cased on both sides, so "blue plan " and "BLUE PLAN"
            ' match.
            InsName = rwInsur("NAME").Trim.ToUpper

            For nRow = 0 To vwPhysIdsInsur.Count - 1
                drPhysId = vwPhysIdsInsur.Item(nRow)

                If InsName = drPhysId("INSNAME").Trim.ToUpper Then
                    InsId = drPhysId("CODE24K").Trim
                    oSec_REF = New Section_REF(Me, sNameObj)
                    oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX
                    ' The qualifier comes from the patient insurer's PB33 type, not from the
                    ' matched row's IDTYPE.
                    oSec_REF.XXCode = Main.DM.InsTypePB33.GetCodeById(nType)
                    oSec_REF.cCode = InsId
                    Find = True
                    Exit For
                End If
            Next

            If Not Find Then
                For nRow = 0 To vwPhysIds.Count - 1
                    drPhysId = vwPhysIds.Item(nRow)

                    If drPhysId("IDTYPE") = nType Then
                        InsId = drPhysId("CODE24K").Trim
                        ID33 = drPhysId("CODE33").Trim
                        ErefId = drPhysId("CODEEREF").Trim
                        Find = True
                        oSec_REF = New Section_REF(Me, sNameObj)
                        oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX
                        oSec_REF.XXCode = Main.DM.InsTypePB33.GetCodeById(nType)
                        oSec_REF.cCode = InsId
                        Exit For
                    End If
                Next
            End If

            ' Either of the first two passes ends the method here, so the commercial fallbacks
            ' below never override a name or type match.
            If Find Then Return oSec_REF

            ' Same commercial and G5 fallback as in NewPriInsId, with the same ordering and
            ' qualifier rules.
            For nRow = 0 To vwPhysIds.Count - 1
                drPhysId = vwPhysIds.Item(nRow)

                If IsCommG5 And (nType = Main.DM.InsTypePB33.IdCommercialG5) Then
                    If drPhysId("IDTYPE") = Main.DM.InsTypePB33.IdCommercialG5 Then
                        InsId = drPhysId("CODE24K").Trim
                        ID33 = drPhysId("CODE33").Trim
                        ErefId = drPhysId("CODEEREF").Trim
                        oSec_REF = New Section_REF(Me, sNameObj)
                        oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX
                        oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercialG5
                        oSec_REF.cCode = InsId
                        Find = True
                        Exit For
                    End If
                ElseIf drPhysId("IDTYPE") = Main.DM.InsTypePB33.IdCommercial Then
                    InsId = drPhysId("CODE24K").Trim
                    ID33 = drPhysId("CODE33").Trim
                    ErefId = drPhysId("CODEEREF").Trim
                    oSec_REF = New Section_REF(Me, sNameObj)
                    oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX
                    oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercial
                    oSec_REF.cCode = InsId
                    Find = True
                    Exit For
                End If

                If drPhysId("IDTYPE") = Main.DM.InsTypePB33.IdCommercial Then
                    InsId = drPhysId("CODE24K").Trim
                    ID33 = drPhysId("CODE33").Trim
                    ErefId = drPhysId("CODEEREF").Trim

                    oSec_REF = New Section_REF(Me, sNameObj)
                    oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX
                    If IsCommG5 Then
                        oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercialG5
                    Else
                        oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercial
                    End If
                    oSec_REF.cCode = InsId
                    Find = True

                    Exit For
                End If
            Next

            ' Final fallback: the provider UPIN. The G5 qualifier is used only when IsCommG5 is
            ' set and the insurer type is the G5 type.
            If Not (Find) Then
                oSec_REF = New Section_REF(Me, sNameObj)
                oSec_REF.nType = REF_Type.ProvidersSecondaryInsuranceID_XX
                If IsCommG5 And (nType = Main.DM.InsTypePB33.IdCommercialG5) Then
                    oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercialG5
                Else
                    oSec_REF.XXCode = Main.DM.InsTypePB33.CodeCommercial
                End If
                oSec_REF.cCode = rUpin
            End If

            Return oSec_REF
        End Function

        ''' <summary>
        ''' Like GetInsuranceNPIIdCode, but it returns a Section_REF with the insurer code in cCode
        ''' and applies no G5-to-G2 mapping. Is24Only makes Group the 24K identifier directly.
        ''' Without it, ERef is tried first and the 24K identifier is used only when ERef is blank.
        ''' </summary>
        Public Function GetInsuranceNPIIdCode2(ByVal IdProvider As Integer, _
                                                ByVal rwPatient2 As DataRow, _
                                                ByVal rwProvider As DataRow, _
                                                ByVal sNameObj As String, _
                                                ByVal Is24Only As Boolean) As Section_REF

            Dim oSec_REF As Section_REF = Nothing

            Dim rwIns As DataRow = Main.DM.GetInsRowByType(rwPatient2("ID"), "Primary")

            Dim nId As Integer
            If rwIns Is Nothing Then nId = 0 Else nId = rwIns("IDINSUR")
            If nId < 1 Then Return Nothing

            Dim sNPI As String = Main.DM.GetInsurNPICode(nId)

            If sNPI.Trim = "" Then Return Nothing

            oSec_REF = New Section_REF(Me, sNameObj)
            oSec_REF.nType = REF_Type.NPI_XX
            oSec_REF.cCode = sNPI

            If Is24Only Then
                oSec_REF.Group = Main.DM.GetPhysInsIdCode(IdProvider, nId, bsDbfDatasetPhys.IDType.ID24k)
            Else
                oSec_REF.Group = Main.DM.GetPhysInsIdCode(IdProvider, nId, bsDbfDatasetPhys.IDType.IDERef)
                If oSec_REF.Group.Trim = "" Then
                    oSec_REF.Group = Main.DM.GetPhysInsIdCode(IdProvider, nId, bsDbfDatasetPhys.IDType.ID24k)
                End If
            End If

            Return oSec_REF
        End Function

#End Region

    End Class

End Class
