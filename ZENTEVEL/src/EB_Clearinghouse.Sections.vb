' Builds the text of an electronic claim file from a set of segment writers. Each nested Section_
' class holds the values of one segment, and its Write method streams them to an ExportDataWriter
' as elements joined by "*" and closed by "~". Most sections keep a reference to their parent
' ElectronicFileData and increment its SectionCount before passing WriteSec a numbered label, so
' the numbers follow the order in which the caller invokes Write. Callers fill the public fields
' after construction and call Write in segment order, because the classes impose no order
' themselves. Dates equal to #12/30/1899# are treated as unset and written as zeros, and the HL
' and LX classes draw their numbers from Shared counters.
Partial Public Class EB_Clearinghouse

    ''' <summary>
    ''' Hierarchical-level segment. cID comes from a Shared counter, so each new instance gets the
    ''' next number (1, 2, 3...) whatever file it belongs to; the caller supplies cParentID and
    ''' cLevelCode to link the levels.
    ''' </summary>
    Public Class Section_HL
        ''' <summary>
        ''' The file object that all sections of one output share; Write increments its SectionCount
        ''' to number the label.
        ''' </summary>
        Public MyParent As ElectronicFileData
        Public cID As String
        Public cParentID As String
        Public cLevelCode As String
        Public lIsChild As Boolean
        Public NameObj As String = ""
        ''' <summary>
        ''' Shared across all instances and files, and nothing in this class resets it, so a second
        ''' file built in the same process continues numbering where the first one stopped.
        ''' </summary>
        Public Shared nHLSectionCount As Integer = 0

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
            nHLSectionCount = nHLSectionCount + 1
            ' Assigned once at construction, so HL IDs reflect creation order, not the order of
            ' the Write calls.
            cID = nHLSectionCount.ToString
        End Sub
        ''' <summary>
        ''' Writes HL*id*parent*level*flag~. For example, cID 3, cParentID 1, cLevelCode X and
        ''' lIsChild True produce HL*3*1*X*1~. An unset cParentID contributes nothing, which leaves
        ''' two adjacent separators.
        ''' </summary>
        Public Sub Write(ByRef EW As ExportDataWriter)
            MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section HL " & cID & " " & NameObj & " ---")
            EW.Write("HL*")
            EW.Write(cID & "*")
            EW.Write(cParentID & "*")
            EW.Write(cLevelCode & "*")
            If lIsChild Then
                EW.Write("1~")
            Else
                EW.Write("0~")
            End If

        End Sub
    End Class

    ''' <summary>
    ''' Group trailer that writes the number of transaction sets and a group control number; the
    ''' matching GS value is set separately on its own instance.
    ''' </summary>
    Public Class Section_GE
        Public MyParent As ElectronicFileData
        ''' <summary>
        ''' Defaults to one transaction set; the caller overrides it when the group holds more.
        ''' </summary>
        Public nSetsNumber As Integer = 1
        Public cFunctionalGroupID As String
        Public GroupControlNumber As String
        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
        End Sub
        Public Sub Write(ByRef EW As ExportDataWriter)
            MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section GE: " & NameObj & " ---")
            EW.Write("GE*")
            EW.Write(nSetsNumber.ToString & "*")
            ' A blank or unset control number still closes the segment, so the defaults give
            ' GE*1*~.
            If GroupControlNumber <> "" Then
                EW.Write(GroupControlNumber & "~")
            Else
                EW.Write("~")
            End If

        End Sub
    End Class

    ''' <summary>
    ''' Functional-group header with a fixed HC code and a fixed trailing version string; the sender
    ''' element is either SendCode or MedicareSubmitter.
    ''' </summary>
    Public Class Section_GS
        Public MyParent As ElectronicFileData
        Public MedicareSubmitter As String
        Public cReceiverID As String
        Public dDate As DateTime
        Public cFunctionalGroupID As String
        Public GroupControlNumber As String
        Public NameObj As String = ""
        Public IsSendCode As Boolean
        Public SendCode As String
        Public IsVendCode As Boolean
        Public VendCode As String
        Public VendCode2 As String
        Public IsLoop1000B As Boolean
        Public Loop1000BCode As String


        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
        End Sub
        Public Sub Write(ByRef EW As ExportDataWriter)
            ' Unlike most sections, the count is raised only when it is already nonzero. While
            ' SectionCount is 0, both ISA and GS are labelled 0, and the next section becomes 1.
            If MyParent.SectionCount <> 0 Then MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section GS: " & NameObj & " ---")
            EW.Write("GS*")
            EW.Write("HC*")
            ' SendCode replaces the submitter only when the flag is set and the code is not blank;
            ' otherwise MedicareSubmitter is sent.
            If IsSendCode And SendCode.Trim <> "" Then
                EW.Write(SendCode & "*")
            Else
                EW.Write(MedicareSubmitter & "*")
            End If
            EW.Write(cReceiverID & "*")
            ' The unset-date marker yields all-zero date and time elements instead of real values.
            If dDate = #12/30/1899# Then
                EW.Write("00000000*")
                EW.Write("0000*")
            Else
                ' Uses a four-digit year, whereas ISA writes a two-digit year for its own stamp.
                EW.Write(dDate.ToString("yyyyMMdd") & "*")
                EW.Write(dDate.ToString("HHmm") & "*")
            End If
            ' When the number is blank, the control number and its separator are both left out, so
            ' the following elements move up one position.
            If GroupControlNumber <> "" Then
                EW.Write(GroupControlNumber & "*")
            End If
            ' The remaining elements are constant for every group.
            EW.Write("X*")
            EW.Write("004010X098A1~")

        End Sub
    End Class

    ''' <summary>
    ''' Service-line counter segment. nNumber is taken from a Shared counter at construction, so
    ''' line numbers keep rising across every claim and file created in the process unless other
    ''' code resets nCounter.
    ''' </summary>
    Public Class Section_LX
        Public MyParent As ElectronicFileData
        Public nNumber As Integer
        Public Shared nCounter As Integer
        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
            nCounter = nCounter + 1
            nNumber = nCounter
        End Sub
        ''' <summary>
        ''' Output is LX*n~, for example LX*4~ for the fourth instance created.
        ''' </summary>
        Public Sub Write(ByRef EW As ExportDataWriter)
            MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section LX: " & NameObj & " ---")
            EW.Write("LX*")
            EW.Write(nNumber.ToString & "~")
        End Sub
    End Class

    Partial Public Class Section_PER
        ''' <summary>
        ''' Holds contact name and phone, plus the same sender, vendor and Loop1000B override flags
        ''' that Section_GS carries.
        ''' </summary>
        Public MyParent As ElectronicFileData
        Public cContactName As String
        Public cContactPhone As String
        Public NameObj As String = ""
        Public IsVendCode As Boolean
        Public VendCode As String
        Public VendCode2 As String
        Public IsSendCode As Boolean
        Public SendCode As String
        Public IsLoop1000B As Boolean
        Public Loop1000BCode As String

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
        End Sub

    End Class

    ''' <summary>
    ''' Interchange header with fixed-width elements. The authorization and security values are ten
    ''' spaces each, and the sender and receiver IDs are right-padded to 15 characters.
    ''' </summary>
    Public Class Section_ISA
        Public MyParent As ElectronicFileData
        Public MedicareSubmitter As String
        Public cReceiverID As String
        Public dDate As Date
        Public FileTimeNum As String
        Public nUsageIndicator As Integer
        Public NameObj As String = ""
        Public ISA01 As Boolean


        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
        End Sub
        Public Sub Write(ByRef EW As ExportDataWriter)
            ' ISA does not advance SectionCount, so its label shows whatever the parent count is
            ' at the time of the call.
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section ISA: " & NameObj & " ---")
            EW.Write("ISA*")
            EW.Write("00*")
            EW.Write("          *")
            EW.Write("00*")
            EW.Write("          *")
            EW.Write("ZZ*")
            ' PadRight only pads; an ID longer than 15 characters is written whole, which widens
            ' the segment.
            EW.Write(MedicareSubmitter.PadRight(15) & "*")
            ' ISA01 picks the qualifier written before the receiver ID, 01 when set and ZZ
            ' otherwise; the sender qualifier is always ZZ.
            If ISA01 Then
                EW.Write("01*")
            Else
                EW.Write("ZZ*")
            End If
            EW.Write(cReceiverID.PadRight(15) & "*")
            If dDate = #12/30/1899# Then
                EW.Write("000000*")
                EW.Write("0000*")
            Else
                ' Two-digit year in yyMMdd form, unlike the yyyyMMdd used by GS.
                EW.Write(dDate.ToString("yyMMdd") & "*")
                EW.Write(dDate.ToString("HHmm") & "*")
            End If
            EW.Write("U*")
            EW.Write("00401*")
            ' FileTimeNum fills the control-number position. Section_IEA closes with its own
            ' FileTimeNum, so header and trailer agree only when both instances are given the same
            ' value.
            EW.Write(FileTimeNum & "*")
            EW.Write("1*")
            ' The production and test constants map to P and T. Any other value writes nothing, so
            ' the segment then ends 1*:~.
            Select Case nUsageIndicator
                Case Main.C_ID_MEDTYPEPRODUCTION
                    EW.Write("P*")
                Case Main.C_ID_MEDTYPETESTDATA
                    EW.Write("T*")
            End Select
            EW.Write(":~")
        End Sub

    End Class

    ''' <summary>
    ''' Interchange trailer holding the group count (default 1) and FileTimeNum. For example, with
    ''' the defaults and a control number of 000000123 it writes IEA*1*000000123~.
    ''' </summary>
    Public Class Section_IEA
        Public MyParent As ElectronicFileData
        Public nGroupsNumber As Integer = 1
        Public FileTimeNum As String
        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
        End Sub
        Public Sub Write(ByRef EW As ExportDataWriter)
            MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section IEA: " & NameObj & " ---")
            EW.Write("IEA*")
            EW.Write(nGroupsNumber.ToString & "*")
            EW.Write(FileTimeNum & "~")

        End Sub
    End Class

    ''' <summary>
    ''' Name segment whose layout depends on nType. Patient, referring and supervising providers
    ''' build one string and write it once. Facility and guarantor write short fixed forms. Every
    ''' other type takes a generic path that writes the entity code, then the names or Name33, then
    ''' the ID qualifier and the ID.
    ''' </summary>
    Public Class Section_NM1
        Public MyParent As ElectronicFileData
        Public nType As EntityIdentifierCode
        Public cCustomType As String
        Public cLastName As String
        Public cFirstName As String
        Public cMiddleName As String
        Public nCodeID As CodeID
        Public cID As String
        Public cIdentificationCode As String
        Public NameObj As String = ""
        Public NPICode As String = ""
        Public NPILicense As String = ""
        ''' <summary>
        ''' When not empty, replaces last, first and middle names in the generic path with a single
        ''' name followed by empty name elements.
        ''' </summary>
        Public Name33 As String
        Public LicType As Integer
        Public Id As Integer
        ''' <summary>
        ''' Compared with C_ID_EMPTY and C_ID_PERSON to choose entity type 1 or 2 for billing
        ''' providers.
        ''' </summary>
        Public IdEnity As Integer

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
            ' Defaults to Custom, so an instance whose type the caller never sets uses cCustomType
            ' as its entity code.
            nType = EntityIdentifierCode.Custom
        End Sub
        Public Sub Write(ByRef EW As ExportDataWriter)
            Dim cLine As String = ""
            ' NoValue returns before SectionCount is touched, so a suppressed name leaves the
            ' numbering unchanged.
            If nType = EntityIdentifierCode.NoValue Then Exit Sub
            MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section NM1:" & NameObj & " ---")

            Select Case nType
                Case EntityIdentifierCode.NoValue
                    Exit Sub

                Case EntityIdentifierCode.Patient
                    cLine = "NM1*QC*1*"
                    cLine = cLine & cLastName & "*"
                    ' A blank first name is dropped together with its separator, while the
                    ' middle-name element always leaves one. For last DOE, first JOHN, blank
                    ' middle and cID 123 the line is NM1*QC*1*DOE*JOHN****MI*123~; with a blank
                    ' first name it becomes NM1*QC*1*DOE****MI*123~.
                    If cFirstName.Trim.Length > 0 Then
                        cLine = cLine & cFirstName & "*"
                    End If
                    If cMiddleName.Trim.Length > 0 Then
                        cLine = cLine & cMiddleName & "*"
                    Else
                        cLine = cLine & "*"
                    End If
                    cLine = cLine & "**MI*" & cID & "~"
                    EW.Write(cLine)
                    Exit Sub

                Case EntityIdentifierCode.ReferringProvider
                    cLine = "NM1*DN*1*"
                    cLine = cLine & cLastName & "*"
                    If cFirstName.Trim.Length > 0 Then
                        cLine = cLine & cFirstName & "*"
                    End If
                    If cMiddleName.Trim.Length > 0 Then
                        cLine = cLine & cMiddleName & "*"
                    Else
                        cLine = cLine & "*"
                    End If

                    ' Appends the ID qualifier and ID. An unexpected code is reported through mse
                    ' with the Er455 tag, and the line is still written without an ID.
                    Select Case nCodeID
                        Case CodeID.BillingProviderEIN
                            cLine = cLine & "24*" & cID & "*"
                        Case CodeID.BillingProviderSSN
                            cLine = cLine & "34*" & cID & "*"
                        Case CodeID.IsNPICode
                            cLine = cLine & "**XX*" & NPICode
                        Case CodeID.NONE
                        Case Else
                            mse("Er455:" & nCodeID.ToString)
                    End Select

                    ' Up to two trailing separators are removed. With CodeID.NONE and a blank
                    ' middle name, NM1*DN*1*DOE*JOHN** becomes NM1*DN*1*DOE*JOHN. With an EIN, the
                    ' single * after the ID is dropped, giving ...**24*123.
                    If Right(cLine, 1) = "*" Then
                        cLine = cLine.Substring(0, cLine.Length - 1)
                    End If
                    If Right(cLine, 1) = "*" Then
                        cLine = cLine.Substring(0, cLine.Length - 1)
                    End If
                    cLine = cLine & "~"
                    EW.Write(cLine)
                    Exit Sub

                Case EntityIdentifierCode.SupervisingProvider

                    cLine = "NM1*DQ*1*"
                    cLine = cLine & cLastName & "*"
                    If cFirstName.Trim.Length > 0 Then
                        cLine = cLine & cFirstName & "*"
                    End If
                    If cMiddleName.Trim.Length > 0 Then
                        cLine = cLine & cMiddleName & "*"
                    Else
                        cLine = cLine & "*"
                    End If
                    ' The XX qualifier is always written; the NPI element follows only when
                    ' NPICode is not blank.
                    cLine = cLine & "**XX"
                    If NPICode.Trim.Length > 0 Then
                        cLine = cLine & "*" & NPICode & "~"
                    Else
                        cLine = cLine & "~"
                    End If
                    EW.Write(cLine)
                    Exit Sub

                Case EntityIdentifierCode.Facility
                    EW.Write("NM1*")
                    EW.Write("FA*")
                    EW.Write("2*")
                    ' Facility is always entity type 2. With an NPI, the name is followed by four
                    ' empty elements and XX, for example NM1*FA*2*CLINIC*****XX*1234567890~.
                    If NPICode.Trim = "" Then
                        EW.Write(cLastName & "~")
                    Else
                        EW.Write(cLastName & "*****XX*" & NPICode & "~")
                    End If

                Case EntityIdentifierCode.Guarantor
                    EW.Write("NM1*")
                    EW.Write("QD*")
                    EW.Write("1*")
                    EW.Write(cLastName & "*")
                    ' Guarantor writes only last and first names; cID and nCodeID do not affect
                    ' it.
                    EW.Write(cFirstName & "~")

                ' Handles every type without its own case above, such as BillingProvider, Custom,
                ' Insured, Payer_PR2 and Submitter. A type missing from the inner Select writes
                ' NM1* with no entity code.
                Case Else
                    EW.Write("NM1*")
                    Select Case nType
                        Case EntityIdentifierCode.BillingProvider
                            EW.Write("85*")
                            ' C_ID_EMPTY or C_ID_PERSON yields entity type 1; any other value
                            ' yields 2.
                            If IdEnity = Main.C_ID_EMPTY Or IdEnity = Main.C_ID_PERSON Then
                                EW.Write("1*")
                            Else
                                EW.Write("2*")
                            End If
                        Case EntityIdentifierCode.Custom
                            EW.Write(cCustomType & "*")
                            EW.Write("2*")
                        Case EntityIdentifierCode.Insured
                            EW.Write("IL*")
                            EW.Write("1*")
                        Case EntityIdentifierCode.Payer_PR2
                            EW.Write("PR*")
                            EW.Write("2*")
                        Case EntityIdentifierCode.ReferringProvider
                            EW.Write("DN*")
                            EW.Write("1*")
                        Case EntityIdentifierCode.Submitter
                            EW.Write("41*")
                            EW.Write("2*")
                    End Select
                    ' Name33 takes precedence over the person names. Both branches leave the line
                    ' at the sixth element after the entity type, where the ID qualifier goes.
                    If Name33 = "" Then
                        EW.Write(cLastName & "*" & cFirstName & "*" & cMiddleName & "***")
                    Else
                        EW.Write(Name33 & "*****")
                    End If
                    Select Case nCodeID
                        Case CodeID.BillingProviderEIN
                            EW.Write("24*")
                        Case CodeID.BillingProviderSSN
                            EW.Write("34*")
                        Case CodeID.IsNPICode
                            EW.Write("XX*" & NPICode)
                        Case CodeID.InsuredSSN_MI, CodeID.MemberIdentificationNumber
                            EW.Write("MI*")
                        Case CodeID.NONE
                        Case CodeID.PayerID
                            EW.Write("PI*")
                            If cIdentificationCode.Trim.Length > 0 Then
                                EW.Write(cIdentificationCode)
                            End If
                        ' With a blank cID the qualifier is left empty; otherwise 46 is written
                        ' and cID follows. For a Submitter with Name33 CLINIC and cID 12345 this
                        ' gives NM1*41*2*CLINIC*****46*12345~.
                        Case CodeID.ReceiverID, CodeID.SubmitterID
                            If cID.Trim.Length = 0 Then
                                EW.Write("*")
                            Else
                                EW.Write("46*")
                            End If
                    End Select
                    ' For every code in this path, a non-blank cID is appended straight after
                    ' whatever qualifier was written.
                    If cID.Trim.Length <> 0 Then EW.Write(cID)
                    EW.Write("~")
            End Select
        End Sub
    End Class

    ''' <summary>
    ''' Address-line segment. It is skipped entirely, without using up a section number, when nType
    ''' is NoValue.
    ''' </summary>
    Public Class Section_N3
        Public MyParent As ElectronicFileData
        Public cAddress1 As String
        Public cAddress2 As String
        Public NameObj As String = "", Id As Integer
        Public nType As EntityIdentifierCode
        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
            nType = EntityIdentifierCode.Custom
        End Sub
        Public Sub Write(ByRef EW As ExportDataWriter)
            If nType = EntityIdentifierCode.NoValue Then Exit Sub
            MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section N3: " & NameObj & " ---")

            EW.Write("N3*")
            ' A blank first line is replaced by two spaces so the element is never empty. The
            ' first line is trimmed; the second line is written as given, and only when it is not
            ' blank.
            If cAddress1.Trim.Length > 0 Then
                EW.Write(cAddress1.Trim)
            Else
                EW.Write("  ")
            End If
            If cAddress2.Trim.Length > 0 Then
                EW.Write("*")
                EW.Write(cAddress2)
            End If
            EW.Write("~")

        End Sub
    End Class

    ''' <summary>
    ''' City, state and ZIP segment that writes space placeholders for blank values; like N3, it
    ''' returns early for NoValue.
    ''' </summary>
    Public Class Section_N4
        Public MyParent As ElectronicFileData
        Public cCity As String = "", cState As String = "", cZipCode As String = "", cZipExt As String = ""
        Public NameObj As String = "", Id As Integer
        Public nType As EntityIdentifierCode

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
            nType = EntityIdentifierCode.Custom
        End Sub
        Public Sub Write(ByRef EW As ExportDataWriter)
            If nType = EntityIdentifierCode.NoValue Then Exit Sub
            MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section N4: " & NameObj & " ---")

            EW.Write("N4*")
            ' Blank city, state and ZIP become three, two and four spaces, so an all-blank address
            ' writes N4*   *  *    ~.
            If cCity.Trim.Length > 0 Then
                EW.Write(cCity.Trim)
            Else
                EW.Write("   ")
            End If
            EW.Write("*")
            If cState.Trim.Length > 0 Then
                EW.Write(cState.Trim)
            Else
                EW.Write("  ")
            End If
            EW.Write("*")

            If cZipCode.Trim.Length > 0 Then
                EW.Write(cZipCode.Trim)
            Else
                EW.Write("    ")
            End If
            EW.Write("~")


        End Sub
    End Class

    Partial Public Class Section_CLM

        ''' <summary>
        ''' Claim segment. The claim identifier joins cPAN and nClaimNumber with a slash, and the
        ''' amount is formatted with at least one integer digit and two decimals before whole-dollar
        ''' cents are removed.
        ''' </summary>
        Public Sub Write(ByRef EW As ExportDataWriter)
            MyParent.SectionCount = MyParent.SectionCount + 1
            Dim cAmount As String
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section CLM: " & NameObj & " ---")
            EW.Write("CLM*")
            EW.Write(cPAN & "/" & nClaimNumber.ToString & "*")
            cAmount = dAmount.ToString("##############0.00")
            ' Whole amounts lose their decimals: 125 formats to 125.00 and is sent as 125, while
            ' 125.5 stays 125.50.
            If cAmount.IndexOf(".00") > -1 Then
                cAmount = cAmount.Replace(".00", "")
            End If
            EW.Write(cAmount & "*")
            EW.Write("*")
            EW.Write("*")
            ' The place-of-service code carries a fixed ::1 suffix inside the same element.
            EW.Write(cPlaceOfServiceCode & "::1*")
            If bSignatureOnFile Then
                EW.Write("Y*")
            Else
                EW.Write("N*")
            End If
            ' bAccepted drives two elements at once: A and Y when True, C and N when False.
            If bAccepted Then
                EW.Write("A*")
                EW.Write("Y*")
            Else
                EW.Write("C*")
                EW.Write("N*")
            End If
            EW.Write("Y*")
            EW.Write("B")
            ' The related-cause element is added only when nConditionReleated matches one of the
            ' four Clacon IDs, with the first match winning. An auto accident with a state reads
            ' AA:::state, and no match leaves the segment ending at B~.
            Select Case nConditionReleated
                Case Main.DM.Clacon.oAutoAccident.ID
                    EW.Write("*AA")
                    If cState.Trim.Length > 0 Then
                        EW.Write(":::")
                        EW.Write(cState)
                    End If
                Case Main.DM.Clacon.oAnotherParty.ID
                    EW.Write("*AP")
                Case Main.DM.Clacon.oOtherAccident.ID
                    EW.Write("*OA")
                Case Main.DM.Clacon.oEmployment.ID
                    EW.Write("*EM")
            End Select
            EW.Write("~")
        End Sub
    End Class

    ''' <summary>
    ''' Demographic segment. The birth date is written in D8 form, or as zeros for the unset-date
    ''' marker, followed by cSex as given.
    ''' </summary>
    Public Class Section_DMG
        Public MyParent As ElectronicFileData
        Public cSex As String
        Public dBirthday As DateTime
        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
        End Sub
        Public Sub Write(ByRef EW As ExportDataWriter)
            MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section DMG: " & NameObj & " ---")

            EW.Write("DMG*")
            EW.Write("D8*")
            If dBirthday = #12/30/1899# Then
                EW.Write("00000000*")
            Else

                EW.Write(dBirthday.ToString("yyyyMMdd") & "*")
            End If

            EW.Write(cSex & "~")
        End Sub
    End Class

    ''' <summary>
    ''' Writes the same segment every time, OI***Y*S**Y~; no field besides NameObj affects the
    ''' output.
    ''' </summary>
    Public Class Section_OI
        Public MyParent As ElectronicFileData
        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
        End Sub
        Public Sub Write(ByRef EW As ExportDataWriter)
            MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section OI: " & NameObj & " ---")
            EW.Write("OI*")
            EW.Write("*")
            EW.Write("*")
            EW.Write("Y*")
            EW.Write("S*")
            EW.Write("*")
            EW.Write("Y~")
        End Sub
    End Class

    ''' <summary>
    ''' Diagnosis segment. cDiagnosisCodes is appended directly after BK with no separator, so any
    ''' separators or extra composites must already be in the string; a value of :1234 yields
    ''' HI*BK:1234~.
    ''' </summary>
    Public Class Section_HI
        Public MyParent As ElectronicFileData
        Public cDiagnosisCodes As String
        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
        End Sub

        Public Sub Write(ByRef EW As ExportDataWriter)
            MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section HI: " & NameObj & " ---")
            EW.Write("HI*")
            EW.Write("BK")
            EW.Write(cDiagnosisCodes & "~")

        End Sub
    End Class

    ''' <summary>
    ''' Writes CR2 with eight separators, one condition letter, then four separators and the X-ray
    ''' flag. For example, ROUTINE_F_5 with lXRay False gives CR2********F****N~. An index matching
    ''' none of the seven constants writes no letter.
    ''' </summary>
    Public Class Section_ACUTE_COND
        Public MyParent As ElectronicFileData
        Public nCondIndex As Integer
        Public lXRay As Boolean
        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
        End Sub
        Public Sub Write(ByRef EW As ExportDataWriter)
            MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section Acute Condition: " & NameObj & " ---")
            EW.Write("CR2********")
            Select Case nCondIndex
                Case Main.ACUTE_COND_A_1
                    EW.Write("A")
                Case Main.CHRONIC_COND_C_2
                    EW.Write("C")
                Case Main.NON_ACUTE_D_3
                    EW.Write("D")
                Case Main.NON_LIFE_THREATENING_E_4
                    EW.Write("E")
                Case Main.ROUTINE_F_5
                    EW.Write("F")
                Case Main.SYMPTOMATIC_G_6
                    EW.Write("G")
                Case Main.ACUTE_MANIFEST_M_7
                    EW.Write("M")
            End Select
            If lXRay Then
                EW.Write("****Y~")
            Else
                EW.Write("****N~")
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Date segment in which nType picks the qualifier; only ServiceDate may be written as a date
    ''' range.
    ''' </summary>
    Public Class Section_DTP
        Public MyParent As ElectronicFileData
        Public dDate As Date
        Public dDate2 As Date
        Public nType As DTP_Type
        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
        End Sub
        Public Sub Write(ByRef EW As ExportDataWriter)
            MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section DTP: " & NameObj & " ---")
            Dim lIsRange As Boolean = False
            EW.Write("DTP*")
            ' ClaimsDate and Admission both map to 435. A type not listed writes no qualifier, so
            ' the format code follows DTP* directly.
            Select Case nType
                Case DTP_Type.ClaimsDate
                    EW.Write("435*")
                Case DTP_Type.ServiceDate
                    EW.Write("472*")
                    lIsRange = True
                Case DTP_Type.Admission
                    EW.Write("435*")
                Case DTP_Type.Discharge
                    EW.Write("096*")
                Case DTP_Type.DateFirstDate
                    EW.Write("438*")
                Case DTP_Type.DateAcuteMan
                    EW.Write("453*")
                Case DTP_Type.DateLastSeen
                    EW.Write("304*")
                Case DTP_Type.DateCurIllness
                    EW.Write("454*")
                Case DTP_Type.LocDate
                    EW.Write("439*")
                Case DTP_Type.PrimaryPaid
                    EW.Write("573*")
            End Select

            ' A range needs a ServiceDate whose end date is set and differs from the start date.
            ' Otherwise only the start date is written as D8, even for a ServiceDate.
            If lIsRange And dDate <> dDate2 And dDate2 <> #12/30/1899# Then
                EW.Write("RD8*")
                ' An unset start date inside a range is written as eight zeros, giving
                ' RD8*00000000-end~.
                If dDate = #12/30/1899# Then
                    EW.Write("00000000-")
                Else
                    EW.Write(dDate.ToString("yyyyMMdd") & "-")
                End If
                If dDate2 = #12/30/1899# Then
                    EW.Write("00000000~")
                Else

                    EW.Write(Me.dDate2.ToString("yyyyMMdd") & "~")
                End If
            Else
                EW.Write("D8*")
                If dDate = #12/30/1899# Then
                    EW.Write("00000000~")
                Else
                    EW.Write(Me.dDate.ToString("yyyyMMdd") & "~")
                End If
            End If

        End Sub
    End Class

    ''' <summary>
    ''' Time note. Start and end times are read by position: characters 0-1 and 3-4 are kept and the
    ''' one at index 2 is skipped, so each value must be at least five characters, such as 09:15. A
    ''' shorter string or Nothing raises an exception.
    ''' </summary>
    Public Class Section_NTE
        Public MyParent As ElectronicFileData
        Public cStartTime As String
        Public cEndTime As String
        Public nTotalMin As Integer
        Public nBilledMin As Integer
        Public NameObj As String = ""

        Public Sub New(ByVal lMyParent As ElectronicFileData, ByVal sNameObj As String)
            MyParent = lMyParent
            NameObj = sNameObj
        End Sub
        Public Sub Write(ByRef EW As ExportDataWriter)
            MyParent.SectionCount = MyParent.SectionCount + 1
            EW.WriteSec("--- " & MyParent.SectionCount.ToString & ". Section NTE: " & NameObj & " ---")
            EW.Write("NTE*")
            EW.Write("ADD*")
            EW.Write("TIME ")
            ' With start 09:15, end 10:00, 45 total and 45 billed minutes, the segment is
            ' NTE*ADD*TIME 09 15-10 00=45 MIN-BILLED TIME=45 MIN~.
            EW.Write(cStartTime.Substring(0, 2) & " " & cStartTime.Substring(3, 2))
            EW.Write("-")
            EW.Write(cEndTime.Substring(0, 2) & " " & cEndTime.Substring(3, 2))
            EW.Write("=")
            EW.Write(nTotalMin.ToString)
            EW.Write(" MIN-")
            EW.Write("BILLED TIME=")
            EW.Write(nBilledMin.ToString)
            EW.Write(" MIN~")

        End Sub
    End Class

End Class
