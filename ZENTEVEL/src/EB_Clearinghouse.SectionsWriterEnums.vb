' Builds X12 837 segments from claim data and writes them through a shared ExportDataWriter, with
' elements separated by '*' and each segment ended by '~'. Each section class holds the values for
' one segment type, and its Write method appends that segment at the writer's current position, so
' the order of the Write calls is the order of the segments. The 837 standard opens a transaction
' with ST and closes it with SE. Most section writers raise the parent's SectionCount, which only
' numbers the debug headers. The writer's SECount counts every write that contains '~', and
' Section_SE writes that count. When ShowDebug is on, the output gets headers and indentation;
' when it is off, the text is filtered through RemoveBadChars.
Imports System.IO

Partial Public Class EB_Clearinghouse

#Region " Sub Classes "

    Partial Public Class Section_PER


        ''' <summary>
        ''' Writes one contact segment: PER*IC*name*TE*phone*ED*code~, where the phone keeps only
        ''' its digits.
        ''' </summary>
        Public Sub Write(ByRef EW As ExportDataWriter)
            Me.MyParent.SectionCount += 1
            EW.WriteSec("--- " & Me.MyParent.SectionCount.ToString & ". Section PER: " & Me.NameObj & " ---")

            EW.Write("PER*")
            EW.Write("IC*")
            EW.Write(Me.cContactName & "*")
            EW.Write("TE*")

            ' Keeps only the digit characters of the phone, so "(12) 3-45" becomes "12345".
            ' Separators and letters are dropped, and an empty phone gives an empty element.
            Dim defPhone As String = ""
            For i As Integer = 0 To Me.cContactPhone.Length - 1
                If Char.IsDigit(Me.cContactPhone.Chars(i)) Then defPhone &= Me.cContactPhone.Chars(i)
            Next

            ' VendCode is used only when IsVendCode is set and VendCode is not blank after
            ' trimming; otherwise VendCode2 is written. "And" does not short-circuit, so
            ' VendCode.Trim runs even when IsVendCode is False, and VendCode must not be Nothing.
            If Me.IsVendCode And Me.VendCode.Trim <> "" Then
                EW.Write(defPhone & "*ED*" & Me.VendCode & "~")
            Else
                EW.Write(defPhone & "*ED*" & Me.VendCode2 & "~")
            End If

        End Sub
    End Class

    Public Class Section_PRV
        Public MyParent As EB_Clearinghouse.ElectronicFileData
        Public NameObj As String = ""

        Public nType As EntityIdentifierCode
        Public Taxonomy As String = ""

        ''' <summary>
        ''' The constructor fixes nType to Taxonomy, so a section built this way always reaches the
        ''' PRV branch unless nType is changed later.
        ''' </summary>
        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String, ByVal sTaxonomy As String)
            Me.MyParent = lMyParent
            Me.NameObj = sNameObj
            Me.nType = EB_Clearinghouse.EntityIdentifierCode.Taxonomy
            Me.Taxonomy = sTaxonomy
        End Sub

        ''' <summary>
        ''' A NoValue type returns before SectionCount is raised or a header is written. Any type
        ''' other than NoValue and Taxonomy gets counted and gets a header, but writes no segment.
        ''' </summary>
        Public Sub Write(ByRef EW As ExportDataWriter)
            Dim WriteThis As String = ""
            Select Case Me.nType
                Case EntityIdentifierCode.NoValue
                    Exit Sub
            End Select

            Me.MyParent.SectionCount += 1
            EW.WriteSec("--- " & Me.MyParent.SectionCount.ToString & ". Section PRV:" & Me.NameObj & " ---")

            Select Case Me.nType
                Case EntityIdentifierCode.NoValue
                    Exit Sub
                Case EntityIdentifierCode.Taxonomy
                    ' Produces, for example, "PRV*PE*ZZ*" followed by the taxonomy and '~'.
                    WriteThis = "PRV*PE*ZZ*" & Me.Taxonomy & "~"
                    EW.Write(WriteThis)
            End Select
        End Sub
    End Class

    Public Class Section_REF
        Public MyParent As EB_Clearinghouse.ElectronicFileData
        ''' <summary>
        ''' nType starts as NoValue because that is the enum's zero member, so Write emits nothing
        ''' until a caller sets nType.
        ''' </summary>
        Public nType As REF_Type
        Public cPreCode As String = ""
        Public cCode As String = ""
        Public Group As String = ""

        Public ProviderSecondaryIdentifier As String = ""
        Public XXCode As String = ""

        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            Me.MyParent = lMyParent
            Me.NameObj = sNameObj
        End Sub


        ''' <summary>
        ''' Writes "REF*" and then branches by type. XX, NPI_XX and Code_0B finish the whole segment
        ''' themselves and return. Every other type writes only its qualifier, and the shared tail
        ''' below adds the value and the '~'.
        ''' </summary>
        Public Sub Write(ByRef EW As ExportDataWriter)
            If Me.nType = REF_Type.NoValue Then Exit Sub

            Me.MyParent.SectionCount += 1
            EW.WriteSec("--- " & Me.MyParent.SectionCount.ToString & ". Section REF: " & Me.NameObj & " ---")

            EW.Write("REF*")
            Select Case Me.nType
                Case REF_Type.XX
                    EW.Write(Me.cCode & "*" & Me.Group & "~")
                    Exit Sub
                Case REF_Type.Code_0B
                    EW.Write("0B*" & Me.cCode & "~")
                    Exit Sub
                Case REF_Type.BillingProvider_1C
                    ' These types use XXCode as the qualifier when it is set and fall back to "1C"
                    ' when it is empty.
                    If XXCode.Length = 0 Then
                        EW.Write("1C*")
                    Else
                        EW.Write(XXCode & "*")
                    End If
                Case REF_Type.ProvidersSecondaryInsuranceID_XX
                    If XXCode.Length = 0 Then
                        EW.Write("1C*")
                    Else
                        EW.Write(XXCode & "*")
                    End If
                Case REF_Type.RenderingIdentification_XX
                    If XXCode.Length = 0 Then
                        EW.Write("1C*")
                    Else
                        EW.Write(XXCode & "*")
                    End If
                Case REF_Type.ReferringProvider_1G
                    EW.Write("1G*")
                Case REF_Type.TransmissionType_87
                    EW.Write("87*")
                Case REF_Type.BlueCross_1A
                    EW.Write("1A*")
                Case REF_Type.BlueShield_1B
                    EW.Write("1B*")
                Case REF_Type.Medicare_1C
                    If XXCode.Length = 0 Then
                        EW.Write("1C*")
                    Else
                        EW.Write(XXCode & "*")
                    End If
                Case REF_Type.Medicaid_1D
                    EW.Write("1D*")
                Case REF_Type.ProviderUPIN_1C
                    EW.Write("1C*")
                Case REF_Type.Commercial_1G
                    EW.Write("1G*")
                Case REF_Type.Commercial_G2
                    EW.Write("G2*")
                Case REF_Type.Commercial_G5
                    EW.Write("G5*")
                Case REF_Type.License_0B
                    EW.Write("0B*")
                Case REF_Type.SecondaryInsurance_1W
                    EW.Write("1W*")
                Case REF_Type.PriorAuthorization_G1
                    EW.Write("G1*")
                Case REF_Type.SuperviserSecondaryIdentification_1C
                    EW.Write("1C*")
                Case REF_Type.NPI_XX
                    EW.Write(Me.cCode & "*" & Me.Group & "~")
                    Exit Sub
                Case Else
                    ' After mse runs for an unlisted type, execution still reaches the tail, so
                    ' the segment is written without a qualifier element.
                    mse("Er210")
            End Select


            ' With a qualifier chosen, Medicare_1C with an empty XXCode, an empty cPreCode and
            ' cCode "A1" gives "REF*1C*A1~". A non-empty cPreCode adds one more element before the
            ' code.
            If Me.cPreCode.Length > 0 Then
                EW.Write(Me.cPreCode & "*")
                EW.Write(Me.cCode & "~")
            Else
                EW.Write(Me.cCode & "~")
            End If
        End Sub
    End Class

    Public Class Section_REFNPI
        Public MyParent As EB_Clearinghouse.ElectronicFileData
        ''' <summary>
        ''' nType only controls whether anything is written: its default NoValue suppresses the
        ''' segment, and any other value writes REF*IdCode*Group~.
        ''' </summary>
        Public nType As REF_Type
        Public IdCode As String = ""
        Public Group As String = ""

        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            Me.MyParent = lMyParent
            Me.NameObj = sNameObj
        End Sub


        Public Sub Write(ByRef EW As ExportDataWriter)
            If Me.nType = REF_Type.NoValue Then Exit Sub

            Me.MyParent.SectionCount += 1
            EW.WriteSec("--- " & Me.MyParent.SectionCount.ToString & ". Section REFNPI: " & Me.NameObj & " ---")

            EW.Write("REF*")
            EW.Write(Me.IdCode & "*")
            EW.Write(Me.Group & "~")
        End Sub
    End Class

    Public Class Section_SBR
        Public MyParent As EB_Clearinghouse.ElectronicFileData
        ''' <summary>
        ''' nRelationship, nPayerResponsibility, nInsuranceTypeCode and nClaimFilingIndicator
        ''' default to their zero members: Self, Primary_SBR_P, Medigap and Commercial_CI. An SBR
        ''' whose fields were never set therefore writes "P", "18", "MI" and "CI".
        ''' </summary>
        Public nRelationship As RelationshipType
        Public nPayerResponsibility As PayerResponsibility

        Public InsurGroup As String = ""
        Public sName As String = ""

        Public nInsuranceTypeCode As InsuranceTypeCode
        Public nClaimFilingIndicator As ClaimFilingIndicator
        Public IsSelf As Boolean

        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            Me.MyParent = lMyParent
            Me.NameObj = sNameObj
        End Sub

        ''' <summary>
        ''' Trace: Primary, Self, group "G1", empty name, Medigap and MB produce
        ''' "SBR*P*18*G1**MI****MB~". Each Write adds its value and then its separator, so an empty
        ''' value leaves two '*' next to each other.
        ''' </summary>
        Public Sub Write(ByRef EW As ExportDataWriter)
            Me.MyParent.SectionCount += 1
            EW.WriteSec("--- " & Me.MyParent.SectionCount.ToString & ". Section SBR: " & Me.NameObj & " ---")

            EW.Write("SBR*")
            Select Case Me.nPayerResponsibility
                Case PayerResponsibility.Primary_SBR_P
                    EW.Write("P*")
                Case PayerResponsibility.Secondary_SBR_S
                    EW.Write("S*")
            End Select
            ' Only Self writes the code 18. Every other relationship leaves the element empty.
            Select Case Me.nRelationship
                Case RelationshipType.Self
                    EW.Write("18*")
                Case Else
                    EW.Write("*")
            End Select
            EW.Write(Me.InsurGroup & "*")
            EW.Write(Me.sName & "*")

            Select Case Me.nInsuranceTypeCode
                Case InsuranceTypeCode.Medigap
                    EW.Write("MI*")
                Case InsuranceTypeCode.Secondary
                    ' The Secondary type writes "12" only when the claim filing indicator is MB,
                    ' as the enum's own comment requires. With any other indicator the element is
                    ' left empty.
                    If Me.nClaimFilingIndicator = ClaimFilingIndicator.MB Then
                        EW.Write("12*")
                    Else
                        EW.Write("*")
                    End If
                Case InsuranceTypeCode.PrimaryMedigap
                    EW.Write("GP*")
                Case Else
                    EW.Write("*")
            End Select
            ' These three writes leave three empty elements between the insurance type code and
            ' the claim filing indicator.
            EW.Write("*")
            EW.Write("*")
            EW.Write("*")

            Select Case Me.nClaimFilingIndicator
                Case ClaimFilingIndicator.NONE
                    EW.Write("~")
                Case ClaimFilingIndicator.MB
                    EW.Write("MB~")
                Case ClaimFilingIndicator.Commercial_CI
                    EW.Write("CI~")
                Case ClaimFilingIndicator.BlueCrossShield_BL
                    EW.Write("BL~")
                Case ClaimFilingIndicator.CHAMPUS_CH
                    EW.Write("CH~")
                Case ClaimFilingIndicator.Medicaid_MC
                    EW.Write("MC~")
                Case ClaimFilingIndicator.WorkersComp_WC
                    EW.Write("WC~")
                Case ClaimFilingIndicator.Other_ZZ
                    EW.Write("ZZ~")
            End Select
        End Sub
    End Class

    Public Class Section_SE
        Public MyParent As EB_Clearinghouse.ElectronicFileData
        Public cTransactionSetID As String
        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            Me.MyParent = lMyParent
            Me.NameObj = sNameObj
        End Sub

        ''' <summary>
        ''' SECount is lowered by one before it is written. If ten '~' writes have happened so far,
        ''' this segment writes 9, and its own '~' then raises SECount back to 10. The debug header
        ''' uses SECount here instead of SectionCount.
        ''' </summary>
        Public Sub Write(ByRef EW As ExportDataWriter)
            Me.MyParent.SectionCount += 1

            EW.SECount -= 1

            EW.WriteSec("--- " & EW.SECount.ToString & ". Section SE: " & Me.NameObj & " ---")

            EW.Write("SE*")
            EW.Write(EW.SECount.ToString & "*")
            ' The 837 standard ends each transaction with an SE that carries the same control
            ' number as its ST, so this value has to match the one given to Section_ST.
            EW.Write(Me.cTransactionSetID & "~")
        End Sub
    End Class

    Public Class Section_ST
        Public MyParent As EB_Clearinghouse.ElectronicFileData
        Public cTransactionSetID As String

        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            Me.MyParent = lMyParent
            Me.NameObj = sNameObj
        End Sub

        ''' <summary>
        ''' The transaction set code 837 is fixed, and only the control number varies. The '~' on
        ''' the last write raises SECount, so ST is included in the count that SE writes.
        ''' </summary>
        Public Sub Write(ByRef EW As ExportDataWriter)
            Me.MyParent.SectionCount += 1
            EW.WriteSec("--- " & Me.MyParent.SectionCount.ToString & ". Section ST: " & Me.NameObj & " ---")
            EW.Write("ST*")
            EW.Write("837*")
            EW.Write(Me.cTransactionSetID & "~")

        End Sub
    End Class

    Public Class Section_SV1
        Public MyParent As EB_Clearinghouse.ElectronicFileData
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
        Public NameObj As String = ""
        ''' <summary>
        ''' When set, only the first diagnosis pointer is written and pointers 2 to 6 are ignored.
        ''' </summary>
        Public IsOnly1Pt As Boolean = False

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            Me.MyParent = lMyParent
            Me.NameObj = sNameObj
        End Sub

        ''' <summary>
        ''' Trace: no procedure code, no modifiers, 125 charged, 4 units and pointers 1 and 2 give
        ''' "SV1*HC*125*UN*4***1:2~". Each modifier is trimmed and added only when it is not blank.
        ''' </summary>
        Public Sub Write(ByRef EW As ExportDataWriter)
            Me.MyParent.SectionCount += 1
            EW.WriteSec("--- " & Me.MyParent.SectionCount.ToString & ". Section SV1: " & Me.NameObj & " ---")

            EW.Write("SV1*")
            EW.Write("HC")

            If Me.cProcCode.Trim.Length > 0 Then
                EW.Write(":")
                EW.Write(Main.Right(Me.cProcCode, 5))
            End If

            If Me.cModifier1.Trim.Length > 0 Then EW.Write(":" & Me.cModifier1.Trim)
            If Me.cModifier2.Trim.Length > 0 Then EW.Write(":" & Me.cModifier2.Trim)
            If Me.cModifier3.Trim.Length > 0 Then EW.Write(":" & Me.cModifier3.Trim)
            If Me.cModifier4.Trim.Length > 0 Then EW.Write(":" & Me.cModifier4.Trim)
            EW.Write("*")
            ' The format always gives at least one integer digit and two decimals. A whole amount
            ' then loses ".00", so 125 becomes "125", while 125.5 stays "125.50".
            Dim str As String = Me.dCharged.ToString("##############0.00")
            If str.IndexOf(".00") > -1 Then str = str.Replace(".00", "")
            EW.Write(str & "*")
            Select Case Me.nTypeOfValue
                Case ServiceType.Minutes
                    EW.Write("MJ*")
                Case ServiceType.Units
                    EW.Write("UN*")
            End Select
            ' The value is followed by two empty elements before the diagnosis pointers.
            EW.Write(Me.nValue.ToString & "*")
            EW.Write("*")
            EW.Write("*")

            ' Pointers of zero or less are skipped, and every pointer after the first is prefixed
            ' with ':'. Pointers 1, 2, 0 and 4 give "1:2:4".
            If Me.nDiagnosisCodeNumber1 > 0 Then EW.Write(Me.nDiagnosisCodeNumber1.ToString)
            If Me.nDiagnosisCodeNumber2 > 0 AndAlso Not Me.IsOnly1Pt Then EW.Write(":" & Me.nDiagnosisCodeNumber2.ToString)
            If Me.nDiagnosisCodeNumber3 > 0 AndAlso Not Me.IsOnly1Pt Then EW.Write(":" & Me.nDiagnosisCodeNumber3.ToString)
            If Me.nDiagnosisCodeNumber4 > 0 AndAlso Not Me.IsOnly1Pt Then EW.Write(":" & Me.nDiagnosisCodeNumber4.ToString)
            If Me.nDiagnosisCodeNumber5 > 0 AndAlso Not Me.IsOnly1Pt Then EW.Write(":" & Me.nDiagnosisCodeNumber5.ToString)
            If Me.nDiagnosisCodeNumber6 > 0 AndAlso Not Me.IsOnly1Pt Then EW.Write(":" & Me.nDiagnosisCodeNumber6.ToString)
            EW.Write("~")
        End Sub
    End Class

#End Region

#Region " Classes "
    ''' <summary>
    ''' Wraps a StreamWriter for one output file. In debug mode it indents and adds section headers;
    ''' otherwise it filters characters, and in both modes it counts the writes that contain '~'.
    ''' </summary>
    Public Class ExportDataWriter
        Private StWr As StreamWriter
        ''' <summary>
        ''' ForTab is the indent level; each level adds four spaces at the start of a debug line.
        ''' </summary>
        Public ForTab As Integer = 0
        Private IsNewLine As Boolean = True
        Public Opened As Boolean = False
        Public ShowDebug As Boolean = False
        ''' <summary>
        ''' SECount is raised once for each Write whose text contains '~', even if the text has more
        ''' than one, and Section_SE reads it.
        ''' </summary>
        Public SECount As Integer = 0

        ''' <summary>
        ''' If the file cannot be created, the exception is swallowed, Opened stays False and StWr
        ''' stays Nothing. A caller must check Opened before writing, or Write will throw.
        ''' </summary>
        Public Sub New(ByVal FileName As String)
            Me.ForTab = 0
            Me.IsNewLine = True
            Me.Opened = False
            Try
                Me.StWr = New StreamWriter(FileName)
            Catch
                Exit Sub
            End Try
            Me.Opened = True
        End Sub

        ''' <summary>
        ''' In debug mode the indent is reset and a new line is assumed, so the text starts at
        ''' column zero. Outside debug mode nothing is written.
        ''' </summary>
        Public Sub WriteDiagInfo(ByVal Str1 As String)
            If Me.ShowDebug Then
                Me.ForTab = 0
                Me.IsNewLine = True
                Me.Write(Str1)
            End If
        End Sub

        ''' <summary>
        ''' The indent is changed only after the header is written, so it applies to the segments
        ''' that follow the header, not to the header itself.
        ''' </summary>
        Public Sub WriteSec(ByVal Str1 As String, ByVal nForTab As Integer)
            Me.WriteSec(Str1)
            Me.ForTab = nForTab
        End Sub

        Public Sub WriteSec(ByVal Str1 As String)
            If Me.ShowDebug Then
                Me.Write(nl2)
                Me.Write(Str1 & nl)
            End If
        End Sub

        ''' <summary>
        ''' In debug mode, the first piece written after a carriage return gets the ForTab indent,
        ''' and any text containing a carriage return marks the next piece as starting a new line.
        ''' Outside debug mode the text is filtered but never indented.
        ''' </summary>
        Public Sub Write(ByVal Str1 As String)
            If Me.ShowDebug Then
                If Me.IsNewLine Then
                    Me.StWr.Write(Space(Me.ForTab * 4) & Str1)
                    Me.IsNewLine = False
                Else
                    Me.StWr.Write(Str1)
                End If
                If Str1.IndexOf(ControlChars.Cr) > -1 Then Me.IsNewLine = True
            Else
                Me.StWr.Write(Me.RemoveBadChars(Str1))
            End If

            If Str1.Contains("~") Then
                Me.SECount += 1
            End If
        End Sub

        ''' <summary>
        ''' Flushes and then closes the stream. StWr becomes Nothing, so any Write after Close
        ''' throws.
        ''' </summary>
        Public Sub Close()
            Me.StWr.Flush()
            Me.StWr.Close()
            Me.StWr = Nothing
        End Sub

        ''' <summary>
        ''' Replaces each listed character with a space, so the length stays the same. '*', '~' and
        ''' ':' are not in the list, so the element, segment and component separators pass through
        ''' unchanged.
        ''' </summary>
        Private Function RemoveBadChars(ByVal Str1 As String) As String
            Dim ArrC() As Char = {"%"c, "{"c, "}"c, "["c, "]"c, "_"c, "\"c, "|"c, "<"c, ">"c, "#"c, "$"c}
            For i As Integer = 0 To ArrC.Length - 1
                Str1 = Str1.Replace(ArrC(i), " "c)
            Next
            Return Str1
        End Function
    End Class
#End Region

#Region " Enums "
    ''' <summary>
    ''' NoValue is the zero member, which makes it the default for new REF sections and causes their
    ''' Write to emit nothing.
    ''' </summary>
    Enum REF_Type As Byte
        NoValue
        TransmissionType_87
        BillingProvider_1C
        ReferringProvider_1G
        BlueCross_1A
        BlueShield_1B
        Medicare_1C
        Medicaid_1D
        ProviderUPIN_1C
        PriorAuthorization_G1
        SecondaryInsurance_1W
        Commercial_1G
        Commercial_G2
        Commercial_G5
        License_0B
        ProvidersSecondaryInsuranceID_XX
        SuperviserSecondaryIdentification_1C
        RenderingIdentification_XX
        NPI_XX
        Code_0B
        XX
    End Enum

    Enum InsuranceTypeCode As Byte
        Medigap 'MI
        Secondary '12- Valid only for Claim Filing Indicator Code MB
        PrimaryMedigap 'GP
        Unknown
    End Enum

    Enum EntityIdentifierCode As Byte
        NoValue
        BillingProvider
        Custom
        Facility
        Guarantor
        Insured
        Payer_PR2
        ReferringProvider
        Submitter
        SupervisingProvider
        Taxonomy
        Patient
    End Enum

    Enum CodeID As Byte
        BillingProviderEIN
        BillingProviderSSN
        InsuredSSN_MI
        NONE
        MemberIdentificationNumber
        PayerID
        ReceiverID
        SubmitterID
        IsNPICode
    End Enum

    Enum RelationshipType As Byte
        Self
        AsSameNo

    End Enum

    ''' <summary>
    ''' Commercial_CI is the zero member and therefore the default. NONE ends the SBR segment with
    ''' an empty element.
    ''' </summary>
    Enum ClaimFilingIndicator As Byte
        Commercial_CI
        BlueCrossShield_BL
        CHAMPUS_CH
        Medicaid_MC
        Other_ZZ
        MB
        NONE
        WorkersComp_WC
    End Enum

    Enum ServiceType As Byte
        Minutes
        Units
    End Enum

    Enum DTP_Type As Byte
        ClaimsDate
        ServiceDate
        Admission
        Discharge
        DateLastSeen
        DateCurIllness
        DateFirstDate
        DateAcuteMan
        LocDate
        PrimaryPaid
    End Enum

    Enum AMTAmountQualifier As Byte
        PatientAmountPaid
        PayerAmountPaid
        PatientsResponsibility
    End Enum


    Enum TransactionType As Byte
        Original
        Resubmitted
    End Enum

    Enum PayerResponsibility As Byte
        Primary_SBR_P
        Secondary_SBR_S
    End Enum
#End Region

End Class
