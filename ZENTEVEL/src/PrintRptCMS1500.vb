''' <summary>
''' Prints a CMS-1500 claim by placing each value from an RptCMS1500Data at fixed page coordinates.
''' All output goes through the owning FrRpt1500 form's DrawField, DrawTickMark and DrawStr calls.
''' The class keeps only that parent reference, set by the constructor, so the parent must exist
''' before PrintClaimsData1500 is called. PrintClaimsData1500 picks one of two complete coordinate
''' layouts from SI.IsNPI2. Each layout fills the form top to bottom: carrier header, patient and
''' insured blocks, other-insurance and policy boxes, condition ticks, dates, referring provider,
''' diagnoses, a loop of service rows that moves a y cursor down the page, totals, and the facility
''' and billing-provider blocks. No value is returned and the data object is only read.
''' </summary>
Public Class PrintRptCMS1500

#Region "Constructor"
    ''' <summary>
    ''' Keeps the form that owns every drawing primitive. Nothing is checked here, so a Nothing
    ''' argument is only found later, when the first Me.MyParent call raises a
    ''' NullReferenceException.
    ''' </summary>
    Public Sub New(ByVal oMyparent As ZENTEVEL.FrRpt1500)
        Me.MyParent = oMyparent
    End Sub
    ''' <summary>
    ''' Only state of the class, used by every drawing call. Y values grow from the carrier header
    ''' (30) to the provider block (about 1019), so a larger y means lower on the page.
    ''' </summary>
    Private MyParent As ZENTEVEL.FrRpt1500
#End Region

#Region "Sub DrawInsurance"
    ''' <summary>
    ''' Fills every box of one claim page from data. A box is skipped when its flag says blank, when
    ''' its date is unset, or when its collection is Nothing. The SI.IsNPI2 test below decides which
    ''' coordinate set and which box rules apply; both branches repeat the same sequence with their
    ''' own offsets.
    ''' </summary>
    Public Sub PrintClaimsData1500(ByRef data As RptCMS1500Data)

        Dim i As Integer ' Insurance City Row - Second address line
        Dim DotPos As Integer ' Position of the dot in a diagnosis code
        Dim OLdPos As Integer ' Top coordinate of the current Service Row

        Dim s3206 As Boolean 'True 3206 including secondary claim, F without secondary claim

        'Bu koordinatlarda ise secondary claim pdf dosyasi kullanilirsa
        Dim isPDFSeccClaim As Boolean
        ' This flag is True only when IsBilledSecondary is set and nInsSecondaryType equals 1;
        ' VB's And evaluates both sides. When it holds, both layouts leave the other-insured block
        ' (box 9) empty, and box 11 takes its values only from the secondary-insurance fields.
        If data.IsBilledSecondary And data.nInsSecondaryType = 1 Then isPDFSeccClaim = True Else isPDFSeccClaim = False

        Dim OFontNormal As System.Drawing.Font

        ' Starts True for every call. Only the IsNPI2 branch can clear it, so in the other layout
        ' it is never read.
        s3206 = True
        ' Default font for the totals row. It is swapped for the smaller Courier10 further down if
        ' any amount is too wide.
        OFontNormal = FN.FnCourier12

        ' Everything from here to the matching Else uses the first coordinate set. The Else branch
        ' repeats the form with slightly shifted positions and its own box rules.
        If SI.IsNPI2 Then 'CMS1500_NPI2

            'Insurance Carrier
            Me.MyParent.DrawField(400, 30, 797, 50, ContentAlignment.MiddleLeft, data.cInsName)
            ' Header lines step down 15 units while each box is 20 tall. Neighbouring boxes
            ' therefore overlap by 5, which keeps the text spacing tight.
            Me.MyParent.DrawField(400, 45, 797, 65, ContentAlignment.MiddleLeft, data.cInsAddress)
            'City Zip 
            If data.cInsAddress2.Trim.Length > 0 Then
                ' A non-blank second address line (after Trim) pushes city/state/zip one step
                ' down, from y 60 to y 75.
                Me.MyParent.DrawField(400, 60, 797, 80, ContentAlignment.MiddleLeft, data.cInsAddress2)
                Me.MyParent.DrawField(400, 75, 797, 95, ContentAlignment.MiddleLeft, data.cInsCity & ", " & data.cInsState & " " & data.cInsZipCode)
                ' i records the bottom of the last header box so the claim banner can sit right
                ' under it. With two address lines the banner goes at 95–115; with one it goes at
                ' 80–100.
                i = 95
            Else
                Me.MyParent.DrawField(400, 60, 797, 80, ContentAlignment.MiddleLeft, data.cInsCity & ", " & data.cInsState & " " & data.cInsZipCode)
                i = 80
            End If

            ' Only one banner is ever drawn, tested in the order Secondary, Tertiary, Independent.
            ' When IsBillSecondary is set but Hide1500SecClaim is True, no banner appears, even if
            ' the tertiary or independent flags are also set.
            If data.IsBillSecondary Then
                If SI.Hide1500SecClaim = False Then
                    Me.MyParent.DrawField(400, i, 797, i + 20, ContentAlignment.MiddleLeft, "***Secondary Claim***")
                End If
            ElseIf data.IsBillTertiary Then
                Me.MyParent.DrawField(400, i, 797, i + 20, ContentAlignment.MiddleLeft, "***Tertiary Claim***")
            ElseIf data.IsBillIndependent Then
                Me.MyParent.DrawField(400, i, 797, i + 20, ContentAlignment.MiddleLeft, "***Independent Claim***")
            End If

            ' Ticks one of the plan boxes on y 137. A type not listed here leaves every box
            ' unticked.
            Select Case data.nInsType

                Case RptCMS1500Data.InsuranceType.MEDICARE : Me.MyParent.DrawTickMark(10, 137)
                Case RptCMS1500Data.InsuranceType.MEDICAID : Me.MyParent.DrawTickMark(79, 137)
                Case RptCMS1500Data.InsuranceType.CHAMPUS : Me.MyParent.DrawTickMark(150, 137)
                Case RptCMS1500Data.InsuranceType.CHAMPVA : Me.MyParent.DrawTickMark(238, 137)
                Case RptCMS1500Data.InsuranceType.GROUP_HEALTH_PLAN : Me.MyParent.DrawTickMark(306, 137)
                Case RptCMS1500Data.InsuranceType.FECA_BLK_LUNG : Me.MyParent.DrawTickMark(387, 137)
                Case RptCMS1500Data.InsuranceType.OTHER : Me.MyParent.DrawTickMark(448, 137)

                ' Blue Cross/Shield has no box of its own and is ticked at the same x (448) as
                ' OTHER.
                Case RptCMS1500Data.InsuranceType.BLUE_CROSS_SHIELD ' Blue Shield
                    Me.MyParent.DrawTickMark(448, 137)

            End Select
            ' The insured ID follows whichever payer is billed: SecIdNo when billing secondary,
            ' PriIdNo otherwise.
            If data.IsBillSecondary Then
                Me.MyParent.DrawField(504, 134, 797, ContentAlignment.MiddleLeft, data.SecIdNo)
            Else
                Me.MyParent.DrawField(504, 134, 797, ContentAlignment.MiddleLeft, data.PriIdNo)
            End If

            ' Builds "Last, First Middle". An empty middle name leaves a trailing space, which has
            ' no effect on a left-aligned field.
            Me.MyParent.DrawField(15, 168, 293, ContentAlignment.MiddleLeft, data.PatLastName & ", " & data.PatFirstName & " " & data.PatMiddleName)

            'MM DD YYYY 10 ID NUMBER (FOR PROGRAM IN WHICH THIS NUMBER APPEARS)
            If data.dDOB = #12/30/1899# Then
            Else
                ' Dates equal to 12/30/1899 are treated as not entered, and nothing is drawn for
                ' them; every date on the form uses this same test. Month and day are padded by
                ' "00", so March 5 prints as "03" and "05".
                Me.MyParent.DrawField(311, 169, 331, ContentAlignment.MiddleLeft, data.dDOB.Month.ToString("00"))
                Me.MyParent.DrawField(342, 169, 360, ContentAlignment.MiddleLeft, data.dDOB.Day.ToString("00"))
                ' The year goes through GetFourDigitYearAsString with the claim's YrFmt4Dgt
                ' setting, so in this layout the birth-year width depends on the data. The other
                ' layout always uses GetYearAsString00.
                Me.MyParent.DrawField(367, 169, 416, ContentAlignment.MiddleLeft, GetFourDigitYearAsString(data.dDOB.Year, data.YrFmt4Dgt))

            End If

            ' Only the exact values "M" and "F" produce a tick. Any other value, including empty,
            ' leaves both sex boxes blank.
            If data.cSex = "M" Then
                Me.MyParent.DrawTickMark(417, 170)
            ElseIf data.cSex = "F" Then
                Me.MyParent.DrawTickMark(468, 170)
            End If

            'INSURED'S NAME (Last Name, First Name, Middle Initial) (Include Jr. or Sr. if applicable)
            If data.IsAsSameFirst Then
                ' "SAME" replaces the insured's name when IsAsSameFirst is set. The same flag
                ' later skips the insured's address and phone, so those boxes stay empty.
                Me.MyParent.DrawField(504, 168, 797, ContentAlignment.MiddleLeft, "SAME")
            Else
                Me.MyParent.DrawField(504, 168, 797, ContentAlignment.MiddleLeft, data.cILastname & ", " & data.cIFirstname & " " & data.cIMiddlename)
            End If

            'PATIENT'S ADDRESS (No., Street)
            Me.MyParent.DrawField(15, 195, 293, 216, ContentAlignment.MiddleLeft, data.PatAddress)

            'CITY, STATE ZIP CODE TELEPHONE NUMBER

            Me.MyParent.DrawField(15, 227, 257, 248, ContentAlignment.MiddleLeft, data.PatCity)
            ' The two-letter state is centred in a narrow 34-unit box between city and zip.
            Me.MyParent.DrawField(259, 227, 293, 248, ContentAlignment.MiddleCenter, data.PatState)
            Me.MyParent.DrawField(15, 264, 135, 285, ContentAlignment.MiddleLeft, data.PatZipCode)
            ' The phone is split into an area-code part and a local part by two helpers. They are
            ' drawn into the bracketed area-code box and the number box.
            Me.MyParent.DrawField(151, 264, 183, 285, ContentAlignment.MiddleCenter, GetPhoneCityCode(data.PatPhone))
            Me.MyParent.DrawField(190, 264, 295, 285, ContentAlignment.MiddleLeft, GetPhoneLocalNumbers(data.PatPhone))

            'PATIENT RELATIONSHIP TO INSURED
            If data.IsBillSecondary Then
                ' Relationship comes from RelationShipSec when billing secondary and from
                ' RelationShipPri otherwise. Any value other than the four listed leaves every box
                ' empty.
                Select Case data.RelationShipSec
                    Case RptCMS1500Data.Relationship.SELF : Me.MyParent.DrawTickMark(328, 203)
                    Case RptCMS1500Data.Relationship.SPOUSE : Me.MyParent.DrawTickMark(379, 203)
                    Case RptCMS1500Data.Relationship.CHILD : Me.MyParent.DrawTickMark(419, 203)
                    Case RptCMS1500Data.Relationship.OTHER : Me.MyParent.DrawTickMark(470, 203)
                End Select
            Else
                Select Case data.RelationShipPri
                    Case RptCMS1500Data.Relationship.SELF : Me.MyParent.DrawTickMark(328, 203)
                    Case RptCMS1500Data.Relationship.SPOUSE : Me.MyParent.DrawTickMark(379, 203)
                    Case RptCMS1500Data.Relationship.CHILD : Me.MyParent.DrawTickMark(419, 203)
                    Case RptCMS1500Data.Relationship.OTHER : Me.MyParent.DrawTickMark(470, 203)
                End Select
            End If

            '(For Program in Item 1 )
            If data.IsAsSameFirst Then
            Else
                'a. INSURED'S ADDRESS (No., Street)
                Me.MyParent.DrawField(504, 195, 797, 216, ContentAlignment.MiddleLeft, data.cIAddress)

                'CITY, STATE ZIP CODE TELEPHONE NUMBER
                Me.MyParent.DrawField(504, 227, 731, 248, ContentAlignment.MiddleLeft, data.cICity)
                ' Insured's state, zip and phone use the same column pattern as the patient's.
                ' They are only reached when the insured differs from the patient.
                Me.MyParent.DrawField(733, 227, 770, 248, ContentAlignment.MiddleCenter, data.cIState)
                Me.MyParent.DrawField(504, 264, 623, 285, ContentAlignment.MiddleLeft, data.cIZipCode)
                Me.MyParent.DrawField(649, 264, 681, 285, ContentAlignment.MiddleCenter, GetPhoneCityCode(data.cIPhone))
                Me.MyParent.DrawField(687, 264, 797, 285, ContentAlignment.MiddleLeft, GetPhoneLocalNumbers(data.cIPhone))
            End If

            'PATIENT STATUS
            'Married-Unmarried-Other Employeed-Full Time -Part Time st

            Select Case data.nMarital
                ' Marital status ticks sit on y 237 at three x positions; an unlisted value leaves
                ' the row empty.
                Case RptCMS1500Data.MaritalStatus.UNMARRIED : Me.MyParent.DrawTickMark(349, 237)
                Case RptCMS1500Data.MaritalStatus.MARRIED : Me.MyParent.DrawTickMark(409, 237)
                Case RptCMS1500Data.MaritalStatus.OTHER : Me.MyParent.DrawTickMark(470, 237)

            End Select

            ' Employment status uses the same three x positions as marital status, one row lower
            ' (y 269).
            Select Case data.nEmplStat
                Case RptCMS1500Data.EmploymentStatus.EMPLOYED : Me.MyParent.DrawTickMark(349, 269)
                Case RptCMS1500Data.EmploymentStatus.FT_STUDENT : Me.MyParent.DrawTickMark(409, 269)
                Case RptCMS1500Data.EmploymentStatus.PT_STUDENT : Me.MyParent.DrawTickMark(470, 269)

            End Select

            ' Works out s3206 before box 9 is drawn. If isPDFSeccClaim is False, s3206 ends up
            ' equal to IsSecondaryInsurance; if it is True, s3206 stays True but box 9 is skipped
            ' anyway. For example, a primary-only claim with no secondary insurance gets s3206 =
            ' False and an empty box 9.
            If isPDFSeccClaim Then
            Else
                If data.IsSecondaryInsurance Then
                Else
                    s3206 = False
                End If
            End If

            'OTHER INSURED'S NAME (Last Name, First Name, Middle Initial
            ' a. OTHER INSURED'S POLICY OR GROUP NUMBER
            ' b. OTHER INSURED'S DATE OF BIRTH MM DD YY
            '  SEX M[]  F[] c.EMPLOYER'S NAME OR SCHOOL NAME
            '  d.INSURANCE PLAN NAME OR PROGRAM NAME

            'OTHER INSURED'S NAME (Last Name, First Name, Middle Initial

            If isPDFSeccClaim Then
            ElseIf s3206 Then
                ' Box 9 shows the other payer's insured: the primary insured when billing
                ' secondary, and the secondary insured when a secondary plan exists.
                If data.IsBillSecondary Then
                    Me.MyParent.DrawField(15, 295, 293, 316, ContentAlignment.MiddleLeft, data.InsPriLastName & ", " & data.InsPriFirstName & " " & data.InsPriMiddleName)
                ElseIf data.IsSecondaryInsurance Then
                    Me.MyParent.DrawField(15, 295, 293, 316, ContentAlignment.MiddleLeft, data.InsSecLastName & ", " & data.InsSecFirstName & " " & data.InsSecMiddleName)
                Else
                    Me.MyParent.DrawField(15, 295, 293, 316, ContentAlignment.MiddleLeft, data.InsPriLastName & ", " & data.InsPriFirstName & " " & data.InsPriMiddleName)
                End If
            End If
            If isPDFSeccClaim Then
            ElseIf s3206 Then
                If data.IsBillSecondary Then
                    ' Policy text is "ID, group" when a group number exists and just the ID when
                    ' the group is empty. With billing secondary, the primary's ID and group are
                    ' used.
                    If data.InsPriGroupNo.Length = 0 Then
                        Me.MyParent.DrawField(15, 327, 293, 348, ContentAlignment.MiddleLeft, data.PriIdNo)
                    Else
                        Me.MyParent.DrawField(15, 327, 293, 348, ContentAlignment.MiddleLeft, data.PriIdNo + ", " + data.InsPriGroupNo)
                    End If
                ElseIf data.IsSecondaryInsurance Then
                    ' When not billing secondary, the secondary plan's ID and group fill this
                    ' line, following the same empty-group rule.
                    If data.InsSecGroupNo.Length = 0 Then
                        Me.MyParent.DrawField(15, 327, 293, 348, ContentAlignment.MiddleLeft, data.SecIdNo)
                    Else
                        Me.MyParent.DrawField(15, 327, 293, 348, ContentAlignment.MiddleLeft, data.SecIdNo + ", " + data.InsSecGroupNo)
                    End If
                Else
                    If data.InsSecGroupNo.Length = 0 Then
                        Me.MyParent.DrawField(15, 327, 293, 348, ContentAlignment.MiddleLeft, data.PriIdNo)
                    Else
                        Me.MyParent.DrawField(15, 327, 293, 348, ContentAlignment.MiddleLeft, data.PriIdNo + ", " + data.InsPriGroupNo)
                    End If
                End If
            End If
            If isPDFSeccClaim Then
            ElseIf s3206 Then
                ' Box 9b date and sex. When billing secondary, they use the primary insured's DOB
                ' and the cISex field, drawn on y 370 with sex ticks at x 180 and 238.
                If data.IsBillSecondary Then
                    If data.InsPriDOB = #12/30/1899# Then
                    Else
                        Me.MyParent.DrawField(15, 370, 40, 383, ContentAlignment.MiddleRight, data.InsPriDOB.Month.ToString("00"))
                        Me.MyParent.DrawField(46, 370, 70, 383, ContentAlignment.MiddleCenter, data.InsPriDOB.Day.ToString("00"))
                        Me.MyParent.DrawField(78, 370, 117, 383, ContentAlignment.MiddleLeft, GetFourDigitYearAsString(data.InsPriDOB.Year, data.YrFmt4Dgt))
                    End If
                    ' Sex here comes from cISex rather than SexPri, so it matches the insured
                    ' printed in box 4.
                    If data.cISex = "M" Then
                        Me.MyParent.DrawTickMark(180, 370)
                    ElseIf data.cISex = "F" Then
                        Me.MyParent.DrawTickMark(238, 370)
                    End If
                ElseIf data.IsSecondaryInsurance Then
                    If data.InsSecDOB = #12/30/1899# Then
                    Else
                        Me.MyParent.DrawField(15, 370, 40, 383, ContentAlignment.MiddleRight, data.InsSecDOB.Month.ToString("00"))
                        Me.MyParent.DrawField(46, 370, 70, 383, ContentAlignment.MiddleCenter, data.InsSecDOB.Day.ToString("00"))
                        Me.MyParent.DrawField(78, 370, 117, 383, ContentAlignment.MiddleLeft, GetFourDigitYearAsString(data.InsSecDOB.Year, data.YrFmt4Dgt))
                    End If

                    ' When IsAsSameSec is set, the primary's sex (SexPri) is used for the
                    ' secondary insured; otherwise SexSec is used.
                    If data.IsAsSameSec Then
                        If data.SexPri = "M" Then
                            Me.MyParent.DrawTickMark(180, 370) ' SEX M
                        ElseIf data.SexPri = "F" Then
                            Me.MyParent.DrawTickMark(238, 370) ' SEX F

                        End If
                    Else
                        If data.SexSec = "M" Then
                            Me.MyParent.DrawTickMark(180, 370) ' SEX M
                        ElseIf data.SexSec = "F" Then
                            Me.MyParent.DrawTickMark(238, 370) ' SEX F

                        End If
                    End If

                Else
                    If data.InsPriDOB = #12/30/1899# Then
                    Else
                        Me.MyParent.DrawField(15, 370, 40, 383, ContentAlignment.MiddleRight, data.InsPriDOB.Month.ToString("00"))
                        Me.MyParent.DrawField(46, 370, 70, 383, ContentAlignment.MiddleCenter, data.InsPriDOB.Day.ToString("00"))
                        Me.MyParent.DrawField(78, 370, 117, 383, ContentAlignment.MiddleLeft, GetFourDigitYearAsString(data.InsPriDOB.Year, data.YrFmt4Dgt))
                    End If
                    If data.SexPri = "M" Then
                        Me.MyParent.DrawTickMark(180, 370) ' SEX M
                    ElseIf data.SexPri = "F" Then
                        Me.MyParent.DrawTickMark(238, 370) ' SEX F

                    End If
                End If
            End If
            If isPDFSeccClaim Then
            ElseIf s3206 Then
                ' Employer name: the primary insured's when billing secondary, otherwise the
                ' secondary insured's.
                If data.IsBillSecondary Then
                    Me.MyParent.DrawField(15, 395, 293, 416, ContentAlignment.MiddleLeft, data.InsPriEmployerName)
                Else
                    Me.MyParent.DrawField(15, 395, 293, 416, ContentAlignment.MiddleLeft, data.InsSecEmployerName)
                End If
            End If
            If isPDFSeccClaim Then
            ElseIf s3206 Then
                ' Plan name follows the same payer choice as box 9: the primary plan when billing
                ' secondary, otherwise the secondary plan if one exists.
                If data.IsBillSecondary Then
                    Me.MyParent.DrawField(15, 429, 293, 450, ContentAlignment.MiddleLeft, data.InsPriName)
                Else
                    If data.IsSecondaryInsurance Then
                        Me.MyParent.DrawField(15, 429, 293, 450, ContentAlignment.MiddleLeft, data.InsSecName)
                    Else
                        Me.MyParent.DrawField(15, 429, 293, 450, ContentAlignment.MiddleLeft, data.InsPriName)
                    End If
                End If
            End If


            'OTHER CONDITION RELATED TO THIS ILLNESS OR INJURY

            Select Case data.nCondition
                ' Each of the three condition rows (y 336, 369, 402) always gets exactly one tick.
                ' The x 347 column marks the row that matches nCondition, and x 408 marks the
                ' others. For example, Employment ticks 347 on the first row and 408 on the other
                ' two.
                Case DM.Clacon.oEmployment.ID     ' Employment
                    Me.MyParent.DrawTickMark(347, 336) ' Z
                    Me.MyParent.DrawTickMark(408, 369) ' X
                    Me.MyParent.DrawTickMark(408, 402) ' X

                Case DM.Clacon.oAutoAccident.ID        'Auto accident
                    Me.MyParent.DrawTickMark(408, 336) ' X 
                    Me.MyParent.DrawTickMark(347, 369) ' Z
                    Me.MyParent.DrawTickMark(408, 402) ' X

                Case DM.Clacon.oOtherAccident.ID        'Other Accident
                    Me.MyParent.DrawTickMark(408, 336) ' X 
                    Me.MyParent.DrawTickMark(408, 369) ' X
                    Me.MyParent.DrawTickMark(347, 402) ' Z

                ' Another-party responsibility has no row of its own, so all three rows get the x
                ' 408 tick, the same as an unknown condition.
                Case DM.Clacon.oAnotherParty.ID  'Another party er is responsible
                    Me.MyParent.DrawTickMark(408, 336) ' X 
                    Me.MyParent.DrawTickMark(408, 369) ' X
                    Me.MyParent.DrawTickMark(408, 402) ' X

                Case Else
                    Me.MyParent.DrawTickMark(408, 336) ' X 
                    Me.MyParent.DrawTickMark(408, 369) ' X
                    Me.MyParent.DrawTickMark(408, 402) ' X

            End Select

            ' The accident state is drawn bottom-centred in a small box beside the auto-accident
            ' row.
            Me.MyParent.DrawField(452, 364, 476, 380, ContentAlignment.BottomCenter, data.MeState)

            '10d. CLAIM CODES (Designated by NUCC.
            Me.MyParent.DrawField(300, 429, 500, 450, ContentAlignment.MiddleLeft, data.LocalUse)

            '11. INSURED'S POLICY GROUP OR FECA NUMBER

            If data.Is11Blank Then
            ElseIf isPDFSeccClaim Then
                ' Box 11 rules: Is11Blank suppresses the box entirely. For the secondary PDF case,
                ' the box is drawn only when a secondary plan exists, and an empty cPatientGroupNo
                ' prints "NONE".
                If data.IsSecondaryInsurance Then
                    If data.cPatientGroupNo.Length = 0 Then
                        Me.MyParent.DrawField(504, 295, 797, 316, ContentAlignment.MiddleLeft, "NONE")
                    Else
                        Me.MyParent.DrawField(504, 295, 797, 316, ContentAlignment.MiddleLeft, data.cPatientGroupNo)
                    End If
                End If
            ElseIf data.IsBillSecondary Then
                ' When billing secondary, the secondary group is printed only if it is non-blank
                ' after Trim. No "NONE" fallback applies here, so an empty group leaves the box
                ' empty.
                If data.InsSecGroupNo.Trim <> "" Then Me.MyParent.DrawField(504, 295, 797, 316, ContentAlignment.MiddleLeft, data.InsSecGroupNo)
            Else
                ' For primary billing, an empty patient group number is written as the word NONE
                ' rather than left blank.
                If data.cPatientGroupNo.Length = 0 Then
                    Me.MyParent.DrawField(504, 295, 797, 316, ContentAlignment.MiddleLeft, "NONE")
                Else
                    Me.MyParent.DrawField(504, 295, 797, 316, ContentAlignment.MiddleLeft, data.cPatientGroupNo)
                End If
            End If

            'a.  INSURED'S DATE OF BIRTH M[] M[] DD  F[]  YY
            '     SEX F[] 

            If data.Is11BranchesBlank Then
            Else
                ' Is11BranchesBlank gates 11a through 11d separately from Is11Blank. The group
                ' number can therefore print while the branches stay empty.
                If isPDFSeccClaim Then
                    If data.IsSecondaryInsurance Then
                        If data.InsSecDOB = #12/30/1899# Then
                        Else
                            ' This DrawField overload takes no bottom coordinate, only left, top
                            ' and right. The date parts keep the 336 row with slightly narrower
                            ' boxes than the non-PDF path.
                            Me.MyParent.DrawField(531, 336, 555, ContentAlignment.MiddleLeft, data.InsSecDOB.Month.ToString("00"))
                            Me.MyParent.DrawField(561, 336, 584, ContentAlignment.MiddleLeft, data.InsSecDOB.Day.ToString("00"))
                            Me.MyParent.DrawField(602, 336, 644, ContentAlignment.MiddleLeft, GetFourDigitYearAsString(data.InsSecDOB.Year, data.YrFmt4Dgt))
                        End If
                        If data.SexSec = "M" Then
                            Me.MyParent.DrawTickMark(677, 337)  '' SEX M
                        ElseIf data.SexSec = "F" Then
                            Me.MyParent.DrawTickMark(749, 337)  '' SEX F
                        End If
                    End If
                Else
                    ' When billing secondary, 11a shows the secondary insured's DOB with sISex.
                    ' Otherwise it shows the primary insured's dIDOB with cISex; ticks are at x
                    ' 677 and 749.
                    If data.IsBillSecondary Then
                        If data.InsSecDOB = #12/30/1899# Then
                        Else
                            Me.MyParent.DrawField(531, 336, 559, ContentAlignment.MiddleLeft, data.InsSecDOB.Month.ToString("00"))
                            Me.MyParent.DrawField(561, 336, 588, ContentAlignment.MiddleLeft, data.InsSecDOB.Day.ToString("00"))
                            Me.MyParent.DrawField(602, 336, 647, ContentAlignment.MiddleLeft, GetFourDigitYearAsString(data.InsSecDOB.Year, data.YrFmt4Dgt))
                        End If
                        If data.sISex = "M" Then
                            Me.MyParent.DrawTickMark(677, 337)
                        ElseIf data.sISex = "F" Then
                            Me.MyParent.DrawTickMark(749, 337)
                        End If
                    Else
                        If data.dIDOB = #12/30/1899# Then
                        Else
                            Me.MyParent.DrawField(531, 336, 559, ContentAlignment.MiddleLeft, data.dIDOB.Month.ToString("00"))
                            Me.MyParent.DrawField(561, 336, 588, ContentAlignment.MiddleLeft, data.dIDOB.Day.ToString("00"))
                            Me.MyParent.DrawField(602, 336, 647, ContentAlignment.MiddleLeft, GetFourDigitYearAsString(data.dIDOB.Year, data.YrFmt4Dgt))
                        End If
                        If data.cISex = "M" Then
                            Me.MyParent.DrawTickMark(677, 337)
                        ElseIf data.cISex = "F" Then
                            Me.MyParent.DrawTickMark(749, 337)
                        End If
                    End If
                End If
            End If

            'EMPLOYER'S NAME OR SCHOOL NAME
            If data.Is11BranchesBlank Then
            Else
                ' Employer for box 11b uses the reverse of box 9c: the secondary insured's
                ' employer when billing secondary, and the primary's otherwise.
                If data.IsBillSecondary Then
                    Me.MyParent.DrawField(504, 358, 797, 379, ContentAlignment.MiddleLeft, data.InsSecEmployerName)
                Else
                    Me.MyParent.DrawField(504, 358, 797, 379, ContentAlignment.MiddleLeft, data.InsPriEmployerName)
                End If
            End If
            'INSURANCE PLAN NAME OR PROGRAM NAME
            If data.Is11BranchesBlank Then
            Else
                ' Plan name for 11c: the PDF path prints cInsuranceName only when a secondary plan
                ' exists. Otherwise billing secondary prints InsSecName and primary billing prints
                ' cInsuranceName.
                If isPDFSeccClaim Then
                    If data.IsSecondaryInsurance Then
                        Me.MyParent.DrawField(504, 395, 797, 416, ContentAlignment.MiddleLeft, data.cInsuranceName)
                    End If
                Else
                    If data.IsBillSecondary Then
                        Me.MyParent.DrawField(504, 395, 797, 416, ContentAlignment.MiddleLeft, data.InsSecName)
                    Else
                        Me.MyParent.DrawField(504, 395, 797, 416, ContentAlignment.MiddleLeft, data.cInsuranceName)
                    End If
                End If

            End If
            'IS THERE ANOTHER HEALTH BENEFIT PLAN NO YES
            If data.Is11BranchesBlank Then
            Else
                ' Box 11d is left untouched for the secondary PDF. For Medicare, only YES (x 518)
                ' can be ticked, and only when a secondary plan exists. Other plan types always
                ' get YES or NO (x 568).
                If isPDFSeccClaim Then
                ElseIf data.nInsType = RptCMS1500Data.InsuranceType.MEDICARE Then
                    If data.IsSecondaryInsurance Then
                        Me.MyParent.DrawTickMark(518, 436)
                    End If
                Else
                    If data.IsSecondaryInsurance Then
                        Me.MyParent.DrawTickMark(518, 436)
                    Else
                        Me.MyParent.DrawTickMark(568, 436)
                    End If
                End If
            End If
            'If yes, complete items 9 a.d
            'SIGNATURE ON FILE
            If data.lSignature12 Then

                ' Box 12 prints the signature text centred and the signature date to its right.
                ' Both are drawn only when lSignature12 is set.
                Me.MyParent.DrawField(55, 492, 300, 511, ContentAlignment.MiddleCenter, "SIGNATURE ON FILE")
                Me.MyParent.DrawField(370, 492, 490, 511, ContentAlignment.MiddleLeft, GetDateAsString(data.dSignature12Date))
            End If

            If data.lSignature13 Then

                ' Box 13 has no date, only the text, drawn when lSignature13 is set.
                Me.MyParent.DrawField(585, 492, 797, 511, ContentAlignment.MiddleLeft, "SIGNATURE ON FILE")
            End If
            ' Illness and work dates use GetYearAsString00, unlike the four-digit birth years
            ' above. Month is right-aligned and day centred, so the parts sit against the form's
            ' separators.
            If data.dCurrIllness = #12/30/1899# Then
            Else
                Me.MyParent.DrawField(18, 536, 39, 548, ContentAlignment.MiddleRight, data.dCurrIllness.Month.ToString("00"))
                Me.MyParent.DrawField(50, 536, 71, 548, ContentAlignment.MiddleCenter, data.dCurrIllness.Day.ToString("00"))
                Me.MyParent.DrawField(91, 536, 121, 548, ContentAlignment.MiddleLeft, GetYearAsString00(data.dCurrIllness.Year))
            End If
            'DATE OF CURRENT ILLNESS (First date, Similar date to) MM DD  YY
            If data.dFirstDate = #12/30/1899# Then
            Else
                ' Box 15 other date uses the same three-part pattern on the same row (y 536),
                ' starting at x 371.
                Me.MyParent.DrawField(371, 536, 391, 548, ContentAlignment.MiddleRight, data.dFirstDate.Month.ToString("00"))
                Me.MyParent.DrawField(400, 536, 420, 548, ContentAlignment.MiddleCenter, data.dFirstDate.Day.ToString("00"))
                Me.MyParent.DrawField(440, 536, 470, 548, ContentAlignment.MiddleLeft, GetYearAsString00(data.dFirstDate.Year))
            End If
            If data.dUnFrom = #12/30/1899# Then
            Else

                ' The unable-to-work range occupies two three-part groups: From at x 537–642 and
                ' To at x 679–778.
                Me.MyParent.DrawField(537, 536, 557, 548, ContentAlignment.MiddleRight, data.dUnFrom.Month.ToString("00"))
                Me.MyParent.DrawField(567, 536, 590, 548, ContentAlignment.MiddleCenter, data.dUnFrom.Day.ToString("00"))
                Me.MyParent.DrawField(612, 536, 642, 548, ContentAlignment.MiddleLeft, GetYearAsString00(data.dUnFrom.Year))

            End If
            If data.dUnTo = #12/30/1899# Then
            Else
                Me.MyParent.DrawField(679, 536, 699, 548, ContentAlignment.MiddleRight, data.dUnTo.Month.ToString("00"))
                Me.MyParent.DrawField(709, 536, 728, 548, ContentAlignment.MiddleCenter, data.dUnTo.Day.ToString("00"))
                Me.MyParent.DrawField(750, 536, 778, 548, ContentAlignment.MiddleLeft, GetYearAsString00(data.dUnTo.Year))
            End If
            'NAME OF REFERRING PHYSICIAN OR OTHER SOURCE Last Name , First Name
            Me.MyParent.DrawField(15, 560, 274, 582, ContentAlignment.MiddleLeft, data.cRFirstname & " " & data.cRMiddlename & " " & data.cRLastname & " " & data.cRTitle)
            ' ID NUMBER OF REFERRING PHYSICIAN
            If data.RefIdInBox23 And data.ReffUPINCode.Trim = "1D" And data.RLicense.Trim <> "" Then
                'do nothing, Referring ID is printed in box 23
            ElseIf data.RLicense.Trim <> "" Then
                ' The referring ID is split into a qualifier at x 301 and the license at x 327,
                ' both in Courier10. The same three-part test appears in box 23 below, so a 1D
                ' license prints in only one of the two places.
                Me.MyParent.DrawField(301, 547, 590, 570, ContentAlignment.MiddleLeft, data.ReffUPINCode, FN.FnCourier10)
                Me.MyParent.DrawField(327, 547, 590, 570, ContentAlignment.MiddleLeft, data.RLicense, FN.FnCourier10)
            End If

            ' The referring NPI is always drawn on the line below the license, even when empty.
            Me.MyParent.DrawField(327, 563, 590, 586, ContentAlignment.MiddleLeft, data.ReffNPI, FN.FnCourier10)

            'HOSPITALIZATION DATES
            If data.dHospFrom = #12/30/1899# Then
            Else
                ' Hospitalization dates reuse the From/To columns of the work dates, one row lower
                ' at y 569.
                Me.MyParent.DrawField(537, 569, 557, 582, ContentAlignment.MiddleRight, data.dHospFrom.Month.ToString("00"))
                Me.MyParent.DrawField(567, 569, 590, 582, ContentAlignment.MiddleCenter, data.dHospFrom.Day.ToString("00"))
                Me.MyParent.DrawField(612, 569, 642, 582, ContentAlignment.MiddleLeft, GetYearAsString00(data.dHospFrom.Year))
            End If
            If data.dHospTo = #12/30/1899# Then
            Else
                Me.MyParent.DrawField(679, 569, 699, 582, ContentAlignment.MiddleRight, data.dHospTo.Month.ToString("00"))
                Me.MyParent.DrawField(709, 569, 728, 582, ContentAlignment.MiddleCenter, data.dHospTo.Day.ToString("00"))
                Me.MyParent.DrawField(750, 569, 778, 582, ContentAlignment.MiddleLeft, GetYearAsString00(data.dHospTo.Year))
            End If
            ' Box 19 gets free text from Box19 when no acute-manifestation date is set. Otherwise
            ' it gets "COND M " followed by the formatted date, and Box19 is ignored.
            If data.dAcuteMan = #12/30/1899# Then
                Me.MyParent.DrawField(15, 595, 490, 616, ContentAlignment.MiddleLeft, data.Box19)
            Else
                Me.MyParent.DrawField(15, 595, 490, 616, ContentAlignment.MiddleLeft, "COND M " & GetDateAsString(data.dAcuteMan))
            End If

            'OUTSIDE LAB
            If data.lOusideLab Then
                ' Outside-lab YES also prints both charge amounts. With "###,##0.00", 1234.5
                ' prints as "1,234.50" and 0 as "0.00". NO prints only the tick.
                Me.MyParent.DrawTickMark(517, 602) ' YES
                Me.MyParent.DrawField(605, 595, 705, 616, ContentAlignment.MiddleRight, data.nCharges1.ToString("###,##0.00"))
                Me.MyParent.DrawField(705, 595, 795, 616, ContentAlignment.MiddleRight, data.nCharges2.ToString("###,##0.00"))
            Else
                Me.MyParent.DrawTickMark(568, 602) ' NO
            End If


            ' 21. DIAGNOSIS OR NATURE OF ILLNESS OR INJURY

            DotPos = InStr(data.cDiag1, ".")
            ' InStr is 1-based, so for "250.01" DotPos is 4. Substring(0, 3) gives "250", drawn
            ' right-aligned before the printed dot, and Substring(4) gives "01" after it. The dot
            ' itself is never drawn. A code with no dot goes whole into the left part.
            If DotPos > 0 Then
                Me.MyParent.DrawField(25, 625, 64, 645, ContentAlignment.BottomRight, data.cDiag1.Substring(0, DotPos - 1))
                Me.MyParent.DrawField(69, 625, 110, 645, ContentAlignment.BottomLeft, data.cDiag1.Substring(DotPos))
            Else
                Me.MyParent.DrawField(25, 625, 64, 645, ContentAlignment.BottomRight, data.cDiag1)
            End If

            ' Slots are drawn in the grid order of the form: codes 1 and 3 share the top row (y
            ' 625), and 2 and 4 share the bottom row (y 657).
            DotPos = InStr(data.cDiag3, ".")
            If DotPos > 0 Then
                Me.MyParent.DrawField(300, 625, 335, 645, ContentAlignment.BottomRight, data.cDiag3.Substring(0, DotPos - 1))
                Me.MyParent.DrawField(338, 625, 380, 645, ContentAlignment.BottomLeft, data.cDiag3.Substring(DotPos))
            Else
                Me.MyParent.DrawField(300, 625, 335, 645, ContentAlignment.BottomRight, data.cDiag3)
            End If

            DotPos = InStr(data.cDiag2, ".")
            If DotPos > 0 Then
                Me.MyParent.DrawField(25, 657, 64, 677, ContentAlignment.BottomRight, data.cDiag2.Substring(0, DotPos - 1))
                Me.MyParent.DrawField(69, 657, 110, 677, ContentAlignment.BottomLeft, data.cDiag2.Substring(DotPos))
            Else
                Me.MyParent.DrawField(25, 657, 64, 677, ContentAlignment.BottomRight, data.cDiag2)
            End If


            DotPos = InStr(data.cDiag4, ".")
            If DotPos > 0 Then
                Me.MyParent.DrawField(300, 657, 335, 677, ContentAlignment.BottomRight, data.cDiag4.Substring(0, DotPos - 1))
                Me.MyParent.DrawField(338, 657, 380, 677, ContentAlignment.BottomLeft, data.cDiag4.Substring(DotPos))
            Else
                Me.MyParent.DrawField(300, 657, 335, 677, ContentAlignment.BottomRight, data.cDiag4)
            End If

            ' Codes 5 and 6 have no printed slot on this form. A label template is drawn with
            ' DrawStr before the code, and only when the code is non-empty.
            If data.cDiag5 <> "" Then
                Me.MyParent.DrawStr(637, 145, "5. |______ . ________", FN.FnMsSansSerif675)
                DotPos = InStr(data.cDiag5, ".")
                If DotPos > 0 Then
                    Me.MyParent.DrawField(155, 625, 189, 645, ContentAlignment.BottomRight, data.cDiag5.Substring(0, DotPos - 1))
                    Me.MyParent.DrawField(196, 625, 230, 645, ContentAlignment.BottomLeft, data.cDiag5.Substring(DotPos))
                Else
                    Me.MyParent.DrawField(155, 625, 189, 645, ContentAlignment.BottomRight, data.cDiag5)
                End If
            End If

            If data.cDiag6 <> "" Then
                Me.MyParent.DrawStr(670, 145, "6. |______ . ________", FN.FnMsSansSerif675)
                DotPos = InStr(data.cDiag6, ".")
                If DotPos > 0 Then
                    Me.MyParent.DrawField(155, 657, 189, 677, ContentAlignment.BottomRight, data.cDiag6.Substring(0, DotPos - 1))
                    Me.MyParent.DrawField(196, 657, 230, 677, ContentAlignment.BottomLeft, data.cDiag6.Substring(DotPos))
                Else
                    Me.MyParent.DrawField(155, 657, 189, 677, ContentAlignment.BottomRight, data.cDiag6)
                End If
            End If

            ' When SI.IsSites is set, a smaller Arial 8 site text is added beside each of the
            ' first four codes. Sites 1 and 3 go on the top row, 2 and 4 on the bottom.
            If SI.IsSites Then
                Me.MyParent.DrawField(95, 625, 254, 645, ContentAlignment.BottomLeft, data.cSite1, FN.FnArial8)
                Me.MyParent.DrawField(95, 655, 254, 675, ContentAlignment.BottomLeft, data.cSite2, FN.FnArial8)
                Me.MyParent.DrawField(370, 625, 529, 645, ContentAlignment.BottomLeft, data.cSite3, FN.FnArial8)
                Me.MyParent.DrawField(370, 655, 529, 675, ContentAlignment.BottomLeft, data.cSite4, FN.FnArial8)

            End If

            'RESUBMISSION CODE
            Me.MyParent.DrawField(497, 634, 547, 649, ContentAlignment.MiddleLeft, data.cMedcode)
            'ORIGINAL REF. NO.
            Me.MyParent.DrawField(547, 634, 797, 649, ContentAlignment.MiddleLeft, data.cOrigRef)
            'PRIOR AUTHORIZATION NUMBER

            Dim Box23Pos As Integer = 497

            ' Box 23 holds up to three items side by side, each in a 100-wide slot. Box23Pos moves
            ' right only after an item is printed. With a 1D referring license and a CLIA id, the
            ' license sits at 497, CLIA at 597 and the authorization at 697.
            If data.RefIdInBox23 And data.ReffUPINCode.Trim = "1D" And data.RLicense.Trim <> "" Then
                Me.MyParent.DrawField(Box23Pos, 661, Box23Pos + 100, 683, ContentAlignment.MiddleLeft, " 9F " + data.RLicense, FN.FnArial8)
                Box23Pos = Box23Pos + 100
            End If
            ' The CLIA id gets a "CLIA: " prefix so it can be told apart from the authorization
            ' number in the same box.
            If data.CliaId.Trim <> "" Then
                Me.MyParent.DrawField(Box23Pos, 661, Box23Pos + 100, 683, ContentAlignment.MiddleLeft, "CLIA: " + data.CliaId, FN.FnArial8)
                Box23Pos = Box23Pos + 100
            End If
            ' The authorization takes whatever slot is left and does not move the cursor, since
            ' nothing follows it.
            If data.cAutor.Trim <> "" Then
                Me.MyParent.DrawField(Box23Pos, 661, Box23Pos + 100, 683, ContentAlignment.MiddleLeft, "" & data.cAutor, FN.FnArial8)
            End If


            ' MAIN SERVICES
            If data.oServices Is Nothing Then
            Else

                Dim ServiceRowTotal As Integer  ' Total Height of this Service Row
                Dim nService As RptCMS1500Data.Service   ' One Service in Collection Services

                Dim RowHeight As Integer = 13 ' Height of the printed Service Row
                Dim SuppLineOffset As Integer = 17 ' Offset of the supplemental line above the Service Row

                ' The first service row's top is at y 735. The supplemental line for each row sits
                ' 17 units higher, in the shaded area above it.
                OLdPos = 735

                ' An empty but non-Nothing array runs zero times (0 To -1), so the service area
                ' stays blank.
                For iServ As Integer = 0 To data.oServices.Length - 1
                    nService = data.oServices(iServ)

                    ' Row pitches differ slightly to match the printed form. Because the cursor
                    ' adds 2 to each, rows start at 735, 770, 802, 836, 870 and so on.
                    Select Case iServ

                        Case 0 : ServiceRowTotal = 33
                        Case 1 : ServiceRowTotal = 30
                        Case Else : ServiceRowTotal = 32
                    End Select

                    ' Only the first row's supplemental line carries claim-level text. Anesthesia
                    ' time wins over the last-seen note, and neither is drawn when both are
                    ' absent.
                    If iServ = 0 Then
                        If data.nAnesMin > 0 Then
                            ' Text reads "7 Begin <from> End <to> Time <n> minutes". "##0" prints
                            ' 90 as "90" and keeps a single digit for values under 10.
                            Me.MyParent.DrawField(12, OLdPos - SuppLineOffset, 700, OLdPos + RowHeight - SuppLineOffset, ContentAlignment.MiddleLeft, "7 Begin " & data.cAnesFromShort & " End " & data.cAnesToShort & " Time " & data.nAnesMin.ToString("##0") & " minutes", FN.FnCourier10)
                        ElseIf data.cLastSeen.Length > 0 Then
                            Me.MyParent.DrawField(12, OLdPos - SuppLineOffset, 700, OLdPos + RowHeight - SuppLineOffset, ContentAlignment.MiddleLeft, data.cLastSeen & " LAST SEEN BY REFERRING MD " & data.RLicense, FN.FnCourier10)
                        End If
                    End If

                    ' The year is cut to its last two digits with Substring(2), so 2024 prints as
                    ' "24". Both ends of the service range use this.
                    If nService.dServFrom = #12/30/1899# Then
                    Else
                        Me.MyParent.DrawField(12, OLdPos, 32, OLdPos + RowHeight, ContentAlignment.MiddleRight, nService.dServFrom.Month.ToString("00"), FN.FnCourier10)
                        Me.MyParent.DrawField(40, OLdPos, 64, OLdPos + RowHeight, ContentAlignment.MiddleCenter, nService.dServFrom.Day.ToString("00"), FN.FnCourier10)
                        Me.MyParent.DrawField(73, OLdPos, 94, OLdPos + RowHeight, ContentAlignment.MiddleLeft, nService.dServFrom.Year.ToString.Substring(2), FN.FnCourier10)
                    End If

                    If nService.dServTo = #12/30/1899# Then
                    Else
                        Me.MyParent.DrawField(102, OLdPos, 122, OLdPos + RowHeight, ContentAlignment.MiddleRight, nService.dServTo.Month.ToString("00"), FN.FnCourier10)
                        Me.MyParent.DrawField(129, OLdPos, 154, OLdPos + RowHeight, ContentAlignment.MiddleCenter, nService.dServTo.Day.ToString("00"), FN.FnCourier10)
                        Me.MyParent.DrawField(163, OLdPos, 182, OLdPos + RowHeight, ContentAlignment.MiddleLeft, nService.dServTo.Year.ToString.Substring(2), FN.FnCourier10)
                    End If

                    ' Place of service and EMG sit next to each other in this layout, with boxes
                    ' that overlap between x 210 and 226.
                    Me.MyParent.DrawField(180, OLdPos, 226, OLdPos + RowHeight, ContentAlignment.MiddleCenter, nService.cServPl, FN.FnCourier10)
                    Me.MyParent.DrawField(210, OLdPos, 254, OLdPos + RowHeight, ContentAlignment.MiddleCenter, nService.cEMG, FN.FnCourier10)

                    ' A flagged row prints the procedure name instead of modifiers and pointers.
                    ' The trimmed name is split at 26 characters: the first part goes on the
                    ' supplemental line and the rest on the row itself. A 30-character name gives
                    ' 26 and 4 characters, each trimmed again.
                    If nService.IsPrn1500 Then  'Single Line Procedure description
                        Dim str1 As String = ""         ' Name of the Procedures first 26 character 
                        Dim str2 As String = ""
                        If nService.cProcName.Trim.Length > 26 Then
                            str1 = nService.cProcName.Trim.Substring(0, 26).Trim()
                            str2 = nService.cProcName.Trim.Substring(26).Trim()
                        Else
                            str1 = nService.cProcName.Trim
                        End If
                        ' Right keeps only the last five characters of the procedure code; a
                        ' shorter code prints whole. It is joined to the name part with a hyphen.
                        Me.MyParent.DrawField(252, OLdPos - SuppLineOffset, 495, OLdPos + RowHeight - SuppLineOffset, ContentAlignment.MiddleLeft, Right(nService.cProcCode, 5) & "-" & str1, FN.FnCourier9)
                        Me.MyParent.DrawField(252, OLdPos, 495, OLdPos + RowHeight, ContentAlignment.MiddleLeft, str2, FN.FnCourier9)
                    Else
                        'Starts Column 4 Procedures 
                        Me.MyParent.DrawField(252, OLdPos, 314, OLdPos + RowHeight, ContentAlignment.MiddleLeft, Right(nService.cProcCode, 5), FN.FnCourier10)
                    End If

                    ' Modifiers are drawn only for normal rows; a name row leaves the modifier
                    ' columns empty.
                    If nService.IsPrn1500 Then
                    Else

                        'Modifier  1
                        Me.MyParent.DrawField(322, OLdPos, 390, OLdPos + RowHeight, ContentAlignment.MiddleLeft, nService.cModifier1, FN.FnCourier10)
                        'Modifier  2 
                        Me.MyParent.DrawField(356, OLdPos, 490, OLdPos + RowHeight, ContentAlignment.MiddleLeft, nService.cModifier2, FN.FnCourier10)
                        ' Modifiers 3 and 4 exist only in this layout. Each has a box that runs to
                        ' x 490, so a long value can run into the next column.
                        Me.MyParent.DrawField(386, OLdPos, 490, OLdPos + RowHeight, ContentAlignment.MiddleLeft, nService.cModifier3, FN.FnCourier10)
                        Me.MyParent.DrawField(417, OLdPos, 490, OLdPos + RowHeight, ContentAlignment.MiddleLeft, nService.cModifier4, FN.FnCourier10)

                    End If

                    'Diagnosis Pointer IF
                    If nService.IsPrn1500 Then
                    Else
                        ' Spaces are stripped from the pointer text, so "1 2 3" prints as "123".
                        ' IsOnly1Pt limits it to the first pointer.
                        If data.IsOnly1Pt Then
                            Me.MyParent.DrawField(446, OLdPos, 590, OLdPos + RowHeight, ContentAlignment.MiddleLeft, nService.DiagPointer1st.Replace(" ", ""), FN.FnCourier10)
                        Else
                            Me.MyParent.DrawField(446, OLdPos, 590, OLdPos + RowHeight, ContentAlignment.MiddleLeft, nService.DiagPointers.Replace(" ", ""), FN.FnCourier10)
                        End If
                    End If

                    ' Int drops the fraction, so 1234.56 prints "1,234" in the dollar column.
                    ' GetCents fills the separate cents column.
                    Me.MyParent.DrawField(501, OLdPos, 560, OLdPos + RowHeight, ContentAlignment.MiddleRight, Int(nService.nCharges).ToString("###,##0"), FN.FnCourier10)
                    Me.MyParent.DrawField(565, OLdPos, 580, OLdPos + RowHeight, ContentAlignment.MiddleLeft, GetCents(nService.nCharges), FN.FnCourier10)
                    ' Units go through GetMoneyString with the two flags shown. They are centred
                    ' in the narrow days/units column.
                    Me.MyParent.DrawField(582, OLdPos, 622, OLdPos + RowHeight, ContentAlignment.MiddleCenter, GetMoneyString(nService.nDaysOrMinutes, False, True), FN.FnCourier10)
                    'MJ
                    Me.MyParent.DrawField(627, OLdPos, 700, OLdPos + RowHeight, ContentAlignment.MiddleLeft, nService.sMJ, FN.FnCourier10)
                    ' COB
                    Me.MyParent.DrawField(676, OLdPos, 700, OLdPos + RowHeight, ContentAlignment.MiddleCenter, nService.cCOB, FN.FnCourier10)

                    'Supervisor part
                    If data.HaveSuperVisor Then
                        ' With a supervisor, the license type and license fill the shaded 24J line
                        ' above the row. The supervisor NPI goes on the row itself unless IsNot24J
                        ' is set.
                        If data.SvLicense.Trim.Length > 0 Then
                            Me.MyParent.DrawField(652, OLdPos - SuppLineOffset, 900, OLdPos + RowHeight - SuppLineOffset, ContentAlignment.MiddleLeft, data.SvLicType, FN.FnCourier10)
                            Me.MyParent.DrawField(678, OLdPos - SuppLineOffset, 900, OLdPos + RowHeight - SuppLineOffset, ContentAlignment.MiddleLeft, data.SvLicense, FN.FnCourier10)
                        End If
                        If Not data.IsNot24J Then
                            Me.MyParent.DrawField(678, OLdPos, 900, OLdPos + RowHeight, ContentAlignment.MiddleLeft, data.SvNpi, FN.FnCourier10)
                        End If
                    Else
                        ' Without a supervisor, the payer-specific provider code and its qualifier
                        ' fill the shaded line. This happens only when ProvInsurCode24J is
                        ' non-blank.
                        If data.ProvInsurCode24J.Trim <> "" Then
                            Me.MyParent.DrawField(652, OLdPos - SuppLineOffset, 900, OLdPos + RowHeight - SuppLineOffset, ContentAlignment.MiddleLeft, data.InsurNPICode, FN.FnCourier10)
                            Me.MyParent.DrawField(678, OLdPos - SuppLineOffset, 900, OLdPos + RowHeight - SuppLineOffset, ContentAlignment.MiddleLeft, data.ProvInsurCode24J, FN.FnCourier10)
                        End If
                        ' NPI for 24J: a payer-specific ProvNPIInsur always prints. Otherwise
                        ' ProvNPI prints only when BillNPI is non-blank and IsNot24J is not set.
                        If data.ProvNPIInsur = "" Then
                            If data.BillNPI.Trim = "" Then
                            ElseIf Not data.IsNot24J Then
                                Me.MyParent.DrawField(678, OLdPos, 900, OLdPos + RowHeight, ContentAlignment.MiddleLeft, data.ProvNPI, FN.FnCourier10)
                            End If
                        Else
                            Me.MyParent.DrawField(678, OLdPos, 900, OLdPos + RowHeight, ContentAlignment.MiddleLeft, data.ProvNPIInsur, FN.FnCourier10)
                        End If
                    End If

                    ' The cursor moves down by the row's pitch plus a 2-unit gap. The next row and
                    ' its supplemental line are placed from the new value.
                    OLdPos = OLdPos + ServiceRowTotal + 2

                Next  'End Of Services Loop 
            End If

            'FEDERAL TAX I.D. NUMBER
            Me.MyParent.DrawField(15, 932, 160, ContentAlignment.MiddleLeft, data.cProvTaxID)
            'SSN , EIN
            Select Case data.nProvTaxType
                ' Tax type ticks use the EIN box at x 190 and the SSN box at x 170. Any other
                ' value leaves both empty.
                Case RptCMS1500Data.TaxType.EIN : Me.MyParent.DrawTickMark(190, 935)
                Case RptCMS1500Data.TaxType.SSN : Me.MyParent.DrawTickMark(170, 935)
            End Select

            'PATIENT ACCOUNT NUMBER
            Me.MyParent.DrawField(230, 932, 364, ContentAlignment.MiddleLeft, data.cPAN)
            'Box 27 ACCEPT ASSIGNMENT
            If data.lAssignment Then  'Yes 
                ' Box 27 always gets a tick: YES at 379 when lAssignment is set, NO at 429
                ' otherwise.
                Me.MyParent.DrawTickMark(379, 935)
            Else
                Me.MyParent.DrawTickMark(429, 935)
            End If

            'Smaller font when an amount has more than 5 digits
            If Int(data.nTotalCharge).ToString.Length > 5 Or Int(data.nTotalChargeSubPage).ToString.Length > 5 Or Int(data.nPaid).ToString.Length > 5 Or Int(data.nBalance).ToString.Length > 5 Or Int(data.nBalanceSubPage).ToString.Length > 5 Then
                ' The whole part of each amount is measured unformatted. 123456.78 gives "123456",
                ' six characters, which switches every total on the row to the smaller Courier10.
                OFontNormal = FN.FnCourier10
            End If

            'TOTAL CHARGE
            If data.Page1500.ServLinesCount < 7 Then
                ' Fewer than 7 service lines on the page prints the claim totals. Otherwise the
                ' page's subpage totals are used, so each sheet of a long claim shows its own sum.
                Me.MyParent.DrawField(511, 932, 579, ContentAlignment.MiddleRight, Int(data.nTotalCharge).ToString("###,##0"), OFontNormal)
                Me.MyParent.DrawField(583, 932, 606, ContentAlignment.MiddleLeft, GetCents(data.nTotalCharge), OFontNormal)

            Else
                Me.MyParent.DrawField(511, 932, 579, ContentAlignment.MiddleRight, Int(data.nTotalChargeSubPage).ToString("###,##0"), OFontNormal)
                Me.MyParent.DrawField(583, 932, 606, ContentAlignment.MiddleLeft, GetCents(data.nTotalChargeSubPage), OFontNormal)
            End If

            'PAID
            If data.IsInsurPaym1500 Then
                ' Paid shows the real amount only when IsInsurPaym1500 is set; otherwise zero is
                ' printed in both columns.
                Me.MyParent.DrawField(623, 932, 681, ContentAlignment.MiddleRight, Int(data.nPaid).ToString("###,##0"), OFontNormal)
                Me.MyParent.DrawField(684, 932, 702, ContentAlignment.MiddleLeft, GetCents(data.nPaid), OFontNormal)
            Else
                Me.MyParent.DrawField(623, 932, 681, ContentAlignment.MiddleRight, Int(0).ToString("###,##0"), OFontNormal)
                Me.MyParent.DrawField(684, 932, 702, ContentAlignment.MiddleLeft, GetCents(0), OFontNormal)
            End If

            'BALANCE
            If data.IsInsurPaym1500 Then
                ' Balance follows the same 7-line page rule as the total charge, choosing nBalance
                ' or nBalanceSubPage.
                If data.Page1500.ServLinesCount < 7 Then
                    Me.MyParent.DrawField(707, 932, 772, ContentAlignment.MiddleRight, Int(data.nBalance).ToString("###,##0"), OFontNormal)
                    Me.MyParent.DrawField(773, 932, 798, ContentAlignment.MiddleLeft, GetCents(data.nBalance), OFontNormal)
                Else
                    Me.MyParent.DrawField(707, 932, 772, ContentAlignment.MiddleRight, Int(data.nBalanceSubPage).ToString("###,##0"), OFontNormal)
                    Me.MyParent.DrawField(773, 932, 798, ContentAlignment.MiddleLeft, GetCents(data.nBalanceSubPage), OFontNormal)
                End If
            ElseIf data.Page1500.ServLinesCount < 7 Then
                ' Without insurer payments, balance due repeats the total charge (claim or
                ' subpage) rather than using nBalance.
                Me.MyParent.DrawField(707, 932, 772, ContentAlignment.MiddleRight, Int(data.nTotalCharge).ToString("###,##0"), OFontNormal)
                Me.MyParent.DrawField(773, 932, 798, ContentAlignment.MiddleLeft, GetCents(data.nTotalCharge), OFontNormal)
            Else
                Me.MyParent.DrawField(707, 932, 772, ContentAlignment.MiddleRight, Int(data.nTotalChargeSubPage).ToString("###,##0"), OFontNormal)
                Me.MyParent.DrawField(773, 932, 798, ContentAlignment.MiddleLeft, GetCents(data.nTotalChargeSubPage), OFontNormal)
            End If

            'Box 31 SIGNATURE OF PHYSICIAN

            If data.IsBlank31 Then
            Else

                ' Box 31 prints the physician's name, then the provider code on the next line. The
                ' print date, when set, is right-aligned on that same line.
                Me.MyParent.DrawField(15, 989, 220, ContentAlignment.MiddleLeft, data.cPhysFirstname & " " & data.cPhysMiddlename & " " & data.cPhysLastname & " " & data.cPhysTitle)
                Me.MyParent.DrawField(15, 1004, 220, ContentAlignment.MiddleLeft, data.cProvCode31)
                If data.dPrintDate <> #12/30/1899# Then Me.MyParent.DrawField(100, 1004, 220, ContentAlignment.MiddleRight, GetDateAsString(data.dPrintDate))

            End If
            Dim yPos As Integer

            'Box 32 SERVICE FACILITY
            If data.IsNotPrFac Then
                ' yPos is the line for the facility NPI and ID. It stays at the top of box 32
                ' (966) when the facility block is not printed, and moves below the three address
                ' lines (1018) when it is.
                yPos = 966
            Else
                Me.MyParent.DrawField(228, 966, 490, ContentAlignment.MiddleLeft, data.Facility, FN.FnCourier10)
                Me.MyParent.DrawField(228, 981, 490, ContentAlignment.MiddleLeft, data.FacAddress, FN.FnCourier10)
                Me.MyParent.DrawField(228, 996, 490, ContentAlignment.MiddleLeft, data.FacCity & ", " & data.FacState & " " & data.FacZipCode, FN.FnCourier10)

                yPos = 1018
            End If

            ' The facility NPI is always drawn at yPos, even when IsNotPrFac is set.
            Me.MyParent.DrawField(236, yPos, 490, ContentAlignment.MiddleLeft, data.FacNPI)

            ' The facility ID is written after a two-character qualifier chosen by nInsTypePB33,
            ' and only when the matching ID is non-blank. An unlisted type prints nothing.
            Select Case data.nInsTypePB33
                Case DM.InsTypePB33.IdBlueShield
                    If data.FacBlueID.Trim <> "" Then
                        Me.MyParent.DrawField(356, yPos, 490, ContentAlignment.MiddleLeft, "1B " & data.FacBlueID, FN.FnCourier9)
                    End If
                Case DM.InsTypePB33.IdMedicaid
                    If data.FacMedicaid.Trim <> "" Then
                        Me.MyParent.DrawField(356, yPos, 490, ContentAlignment.MiddleLeft, "1D " & data.FacMedicaid, FN.FnCourier9)
                    End If
                Case DM.InsTypePB33.IdMedicare
                    If data.FacMedicare.Trim <> "" Then
                        Me.MyParent.DrawField(356, yPos, 490, ContentAlignment.MiddleLeft, "1C " & data.FacMedicare, FN.FnCourier9)
                    End If
                Case DM.InsTypePB33.IdCommercial
                    If data.FacCommercialId.Trim <> "" Then
                        Me.MyParent.DrawField(356, yPos, 490, ContentAlignment.MiddleLeft, "G2 " & data.FacCommercialId, FN.FnCourier9)
                    End If
                Case DM.InsTypePB33.IdCommercialG5
                    If data.FacCommercialId.Trim <> "" Then
                        Me.MyParent.DrawField(356, yPos, 490, ContentAlignment.MiddleLeft, "G5 " & data.FacCommercialId, FN.FnCourier9)
                    End If
            End Select

            'Box 33 BILLING PROVIDER phone
            Me.MyParent.DrawField(662, 949, 950, ContentAlignment.MiddleLeft, RemovePhoneExtAlways(data.ProvPhone.Replace(") ", "  ")).Replace("(", ""), FN.FnCourier10)

            'Box 33
            If data.IsFacName Then
                ' The phone line above replaces ") " with two spaces and then removes "(", so
                ' "(AAA) BBB-CCCC" becomes "AAA  BBB-CCCC" once RemovePhoneExtAlways has run. When
                ' IsFacName is set, the facility name replaces the provider name in box 33.
                Me.MyParent.DrawField(500, 966, 950, 987, ContentAlignment.MiddleLeft, data.Facility.Trim, FN.FnCourier10)
            Else
                ' A blank ProvName33 falls back to first, middle, last and title joined by single
                ' spaces; blank parts leave doubled spaces.
                If data.ProvName33.Trim = "" Then
                    Me.MyParent.DrawField(500, 966, 950, ContentAlignment.MiddleLeft, data.ProvFirstname.Trim & " " & data.ProvMiddlename.Trim & " " & data.ProvLastname.Trim & " " & data.ProvTitle.Trim, FN.FnCourier10)
                Else
                    Me.MyParent.DrawField(500, 966, 950, ContentAlignment.MiddleLeft, data.ProvName33.Trim, FN.FnCourier10)
                End If
            End If
            'box 33 address
            Me.MyParent.DrawField(500, 981, 950, ContentAlignment.MiddleLeft, data.ProvAddress.Trim, FN.FnCourier10)
            'Box 33 city, state, zip
            Dim ssB As String = data.ProvCity.Trim & "," & data.ProvState.Trim & " " & data.ProvZipCode.Trim

            ' City and state are joined by a comma without a space, for example "Town,ST 12345".
            Me.MyParent.DrawField(500, 996, 950, ContentAlignment.MiddleLeft, ssB, FN.FnCourier10)

            'Box 33a NPI
            If data.ProvBillNPIInsur.Trim = "" Then
                ' Box 33a NPI order: ProvBillNPIInsur first, then BillNPI, then ProvNPI.
                If data.BillNPI.Trim = "" Then
                    Me.MyParent.DrawField(509, 1018, 950, ContentAlignment.MiddleLeft, data.ProvNPI)
                Else
                    Me.MyParent.DrawField(509, 1018, 950, ContentAlignment.MiddleLeft, data.BillNPI)
                End If
            Else
                Me.MyParent.DrawField(509, 1018, 950, ContentAlignment.MiddleLeft, data.ProvBillNPIInsur)
            End If

            'Box 33b
            If data.ProvInsurGroup.Trim <> "" Then
                ' The qualifier code and group id are joined with no separator and trimmed as one
                ' string. They print only when a group id exists.
                Me.MyParent.DrawField(625, 1018, 950, ContentAlignment.MiddleLeft, (data.ProvNPICode & "" & data.ProvInsurGroup).Trim)
            End If
        Else   'if not one

            'Insurance Carrier
            Me.MyParent.DrawField(400, 30, 797, 50, ContentAlignment.MiddleLeft, data.cInsName)
            ' Second layout: the same header rules, but only the secondary banner exists. The
            ' boxes further down use their own x offsets, two-digit years, and different rules for
            ' boxes 9, 17, 19, 23 and 24.
            Me.MyParent.DrawField(400, 45, 797, 65, ContentAlignment.MiddleLeft, data.cInsAddress)
            'City Zip 
            If data.cInsAddress2.Trim.Length > 0 Then
                Me.MyParent.DrawField(400, 60, 797, 80, ContentAlignment.MiddleLeft, data.cInsAddress2)
                Me.MyParent.DrawField(400, 75, 797, 95, ContentAlignment.MiddleLeft, data.cInsCity & ", " & data.cInsState & " " & data.cInsZipCode)
                i = 95
            Else
                Me.MyParent.DrawField(400, 60, 797, 80, ContentAlignment.MiddleLeft, data.cInsCity & ", " & data.cInsState & " " & data.cInsZipCode)
                i = 80
            End If

            ' Tertiary and independent claims get no banner in this layout, only the secondary
            ' one, which Hide1500SecClaim can hide.
            If data.IsBillSecondary Then
                If SI.Hide1500SecClaim = False Then
                    Me.MyParent.DrawField(400, i, 797, i + 20, ContentAlignment.MiddleLeft, "***Secondary Claim***")
                End If
            End If

            ' Tick x positions match the first layout except for the last three plan boxes, which
            ' sit one unit further right.
            Select Case data.nInsType

                Case RptCMS1500Data.InsuranceType.MEDICARE : Me.MyParent.DrawTickMark(10, 137)
                Case RptCMS1500Data.InsuranceType.MEDICAID : Me.MyParent.DrawTickMark(79, 137)
                Case RptCMS1500Data.InsuranceType.CHAMPUS : Me.MyParent.DrawTickMark(150, 137)
                Case RptCMS1500Data.InsuranceType.CHAMPVA : Me.MyParent.DrawTickMark(238, 137)
                Case RptCMS1500Data.InsuranceType.GROUP_HEALTH_PLAN : Me.MyParent.DrawTickMark(307, 137)
                Case RptCMS1500Data.InsuranceType.FECA_BLK_LUNG : Me.MyParent.DrawTickMark(388, 137)
                Case RptCMS1500Data.InsuranceType.OTHER : Me.MyParent.DrawTickMark(449, 137)

                Case RptCMS1500Data.InsuranceType.BLUE_CROSS_SHIELD ' Blue Shield
                    Me.MyParent.DrawTickMark(449, 137)

            End Select
            If data.IsBillSecondary Then
                ' This ID box has an explicit bottom (128–150), unlike the three-coordinate call
                ' in the first layout.
                Me.MyParent.DrawField(497, 128, 797, 150, ContentAlignment.MiddleLeft, data.SecIdNo)
            Else
                Me.MyParent.DrawField(497, 128, 797, 150, ContentAlignment.MiddleLeft, data.PriIdNo)
            End If

            Me.MyParent.DrawField(9, 161, 293, 182, ContentAlignment.MiddleLeft, data.PatLastName & ", " & data.PatFirstName & " " & data.PatMiddleName)

            'MM DD YYYY 10 ID NUMBER (FOR PROGRAM IN WHICH THIS NUMBER APPEARS)
            If data.dDOB = #12/30/1899# Then
            Else
                ' The birth year here always uses GetYearAsString00, so YrFmt4Dgt has no effect in
                ' this layout.
                Me.MyParent.DrawField(302, 169, 331, 182, ContentAlignment.MiddleRight, data.dDOB.Month.ToString("00"))
                Me.MyParent.DrawField(336, 169, 360, 182, ContentAlignment.MiddleCenter, data.dDOB.Day.ToString("00"))
                Me.MyParent.DrawField(380, 169, 416, 182, ContentAlignment.MiddleLeft, GetYearAsString00(data.dDOB.Year))
            End If

            If data.cSex = "M" Then
                Me.MyParent.DrawTickMark(418, 170)
            ElseIf data.cSex = "F" Then
                Me.MyParent.DrawTickMark(469, 170)
            End If


            'INSURED'S NAME (Last Name, First Name, Middle Initial) (Include Jr. or Sr. if applicable)
            If data.IsAsSameFirst Then
                ' The name row starts at x 497 and y 161, a few units left of and above the first
                ' layout's 504/168.
                Me.MyParent.DrawField(497, 161, 797, 182, ContentAlignment.MiddleLeft, "SAME")
            Else
                Me.MyParent.DrawField(497, 161, 797, 182, ContentAlignment.MiddleLeft, data.cILastname & ", " & data.cIFirstname & " " & data.cIMiddlename)
            End If

            'PATIENT'S ADDRESS (No., Street)
            Me.MyParent.DrawField(9, 195, 293, 216, ContentAlignment.MiddleLeft, data.PatAddress)

            'CITY, STATE ZIP CODE TELEPHONE NUMBER

            Me.MyParent.DrawField(9, 227, 257, 248, ContentAlignment.MiddleLeft, data.PatCity)
            Me.MyParent.DrawField(259, 227, 293, 248, ContentAlignment.MiddleCenter, data.PatState)
            Me.MyParent.DrawField(9, 262, 135, 283, ContentAlignment.MiddleLeft, data.PatZipCode)
            Me.MyParent.DrawField(150, 262, 182, 283, ContentAlignment.MiddleCenter, GetPhoneCityCode(data.PatPhone))
            Me.MyParent.DrawField(188, 262, 293, 283, ContentAlignment.MiddleLeft, GetPhoneLocalNumbers(data.PatPhone))

            'PATIENT RELATIONSHIP TO INSURED
            If data.IsBillSecondary Then
                ' Relationship ticks use the same rule as the first layout, shifted one unit left.
                Select Case data.RelationShipSec
                    Case RptCMS1500Data.Relationship.SELF : Me.MyParent.DrawTickMark(327, 203)
                    Case RptCMS1500Data.Relationship.SPOUSE : Me.MyParent.DrawTickMark(378, 203)
                    Case RptCMS1500Data.Relationship.CHILD : Me.MyParent.DrawTickMark(418, 203)
                    Case RptCMS1500Data.Relationship.OTHER : Me.MyParent.DrawTickMark(469, 203)
                End Select
            Else
                Select Case data.RelationShipPri
                    Case RptCMS1500Data.Relationship.SELF : Me.MyParent.DrawTickMark(327, 203)
                    Case RptCMS1500Data.Relationship.SPOUSE : Me.MyParent.DrawTickMark(378, 203)
                    Case RptCMS1500Data.Relationship.CHILD : Me.MyParent.DrawTickMark(418, 203)
                    Case RptCMS1500Data.Relationship.OTHER : Me.MyParent.DrawTickMark(469, 203)
                End Select
            End If

            ' The insured's address, city, state, zip and phone are drawn only when the insured is
            ' not marked SAME as the patient.
            If data.IsAsSameFirst Then
            Else
                'a. INSURED'S ADDRESS (No., Street)
                Me.MyParent.DrawField(497, 195, 797, 216, ContentAlignment.MiddleLeft, data.cIAddress)

                'CITY, STATE ZIP CODE TELEPHONE NUMBER
                Me.MyParent.DrawField(497, 227, 731, 248, ContentAlignment.MiddleLeft, data.cICity)
                Me.MyParent.DrawField(733, 227, 770, 248, ContentAlignment.MiddleCenter, data.cIState)
                Me.MyParent.DrawField(497, 262, 623, 283, ContentAlignment.MiddleLeft, data.cIZipCode)
                Me.MyParent.DrawField(649, 262, 681, 283, ContentAlignment.MiddleCenter, GetPhoneCityCode(data.cIPhone))
                Me.MyParent.DrawField(687, 262, 797, 283, ContentAlignment.MiddleLeft, GetPhoneLocalNumbers(data.cIPhone))
            End If


            'PATIENT STATUS
            'Married-Unmarried-Other Employeed-Full Time -Part Time st
            Select Case data.nMarital
                ' Marital ticks sit on y 238 here, one unit lower than in the first layout.
                Case RptCMS1500Data.MaritalStatus.UNMARRIED : Me.MyParent.DrawTickMark(347, 238)
                Case RptCMS1500Data.MaritalStatus.MARRIED : Me.MyParent.DrawTickMark(408, 238)
                Case RptCMS1500Data.MaritalStatus.OTHER : Me.MyParent.DrawTickMark(469, 238)
            End Select
            Select Case data.nEmplStat
                Case RptCMS1500Data.EmploymentStatus.EMPLOYED : Me.MyParent.DrawTickMark(347, 267)
                Case RptCMS1500Data.EmploymentStatus.FT_STUDENT : Me.MyParent.DrawTickMark(408, 267)
                Case RptCMS1500Data.EmploymentStatus.PT_STUDENT : Me.MyParent.DrawTickMark(469, 267)

            End Select

            'OTHER INSURED'S NAME (Last Name, First Name, Middle Initial

            If isPDFSeccClaim Then
            ElseIf data.IsBillSecondary Then
                ' Box 9 rules differ from the first layout. When billing secondary, the patient's
                ' own name is printed as the other insured.
                Me.MyParent.DrawField(9, 295, 293, 316, ContentAlignment.MiddleLeft, data.PatLastName & ", " & data.PatFirstName & " " & data.PatMiddleName)
            Else
                ' When the insured is SAME as the patient, the secondary insured's name appears
                ' only if a secondary plan exists. Otherwise the primary insured's name is used.
                If data.IsAsSameFirst Then
                    If data.IsSecondaryInsurance Then
                        Me.MyParent.DrawField(9, 295, 293, 316, ContentAlignment.MiddleLeft, data.InsSecLastName & ", " & data.InsSecFirstName & " " & data.InsSecMiddleName)
                    End If
                Else
                    Me.MyParent.DrawField(9, 295, 293, 316, ContentAlignment.MiddleLeft, data.InsPriLastName & ", " & data.InsPriFirstName & " " & data.InsPriMiddleName)
                End If


            End If

            ' a. OTHER INSURED'S POLICY OR GROUP NUMBER

            If isPDFSeccClaim Then
            ElseIf data.IsBillSecondary Then
                ' When billing secondary, the primary ID is printed alone or as "ID, group",
                ' depending on whether InsPriGroupNo is empty.
                If data.InsPriGroupNo.Length = 0 Then
                    Me.MyParent.DrawField(9, 327, 293, 348, ContentAlignment.MiddleLeft, data.PriIdNo)
                Else
                    Me.MyParent.DrawField(9, 327, 293, 348, ContentAlignment.MiddleLeft, data.PriIdNo + ", " + data.InsPriGroupNo)
                End If
            Else
                ' The secondary ID and group are used when the insured is SAME as the patient, and
                ' the primary ones otherwise. Both follow the same empty-group rule.
                If data.IsAsSameFirst Then
                    If data.InsSecGroupNo.Length = 0 Then
                        Me.MyParent.DrawField(9, 327, 293, 348, ContentAlignment.MiddleLeft, data.SecIdNo)
                    Else
                        Me.MyParent.DrawField(9, 327, 293, 348, ContentAlignment.MiddleLeft, data.SecIdNo + ", " + data.InsSecGroupNo)
                    End If
                Else
                    If data.InsPriGroupNo.Length = 0 Then
                        Me.MyParent.DrawField(9, 327, 293, 348, ContentAlignment.MiddleLeft, data.PriIdNo)
                    Else
                        Me.MyParent.DrawField(9, 327, 293, 348, ContentAlignment.MiddleLeft, data.PriIdNo + ", " + data.InsPriGroupNo)
                    End If
                End If


            End If

            ' b. OTHER INSURED'S DATE OF BIRTH MM DD YY  SEX M[]  F[]


            If isPDFSeccClaim Then
            ElseIf data.IsBillSecondary Then
                ' When billing secondary, 9b takes the patient's birth date (dDOB) with SexSec.
                ' Sex ticks are at x 176 and 238.
                If data.dDOB = #12/30/1899# Then
                Else
                    Me.MyParent.DrawField(9, 370, 40, 383, ContentAlignment.MiddleRight, data.dDOB.Month.ToString("00"))
                    Me.MyParent.DrawField(46, 370, 70, 383, ContentAlignment.MiddleCenter, data.dDOB.Day.ToString("00"))
                    Me.MyParent.DrawField(88, 370, 117, 383, ContentAlignment.MiddleLeft, GetYearAsString00(data.dDOB.Year))
                End If

                If data.SexSec = "M" Then
                    Me.MyParent.DrawTickMark(176, 370)
                ElseIf data.SexSec = "F" Then
                    Me.MyParent.DrawTickMark(238, 370)
                End If

            ElseIf data.IsAsSameFirst Then

                ' For a SAME insured, the secondary insured's DOB and SexSec fill 9b.
                If data.InsSecDOB = #12/30/1899# Then
                Else
                    Me.MyParent.DrawField(9, 370, 40, 383, ContentAlignment.MiddleRight, data.InsSecDOB.Month.ToString("00"))
                    Me.MyParent.DrawField(46, 370, 70, 383, ContentAlignment.MiddleCenter, data.InsSecDOB.Day.ToString("00"))
                    Me.MyParent.DrawField(88, 370, 117, 383, ContentAlignment.MiddleLeft, GetYearAsString00(data.InsSecDOB.Year))
                End If

                If data.SexSec = "M" Then
                    Me.MyParent.DrawTickMark(176, 370)
                ElseIf data.SexSec = "F" Then
                    Me.MyParent.DrawTickMark(238, 370)
                End If

            Else
                ' Otherwise the primary insured's DOB and SexPri are used.
                If data.InsPriDOB = #12/30/1899# Then
                Else
                    Me.MyParent.DrawField(9, 370, 40, 383, ContentAlignment.MiddleRight, data.InsPriDOB.Month.ToString("00"))
                    Me.MyParent.DrawField(46, 370, 70, 383, ContentAlignment.MiddleCenter, data.InsPriDOB.Day.ToString("00"))
                    Me.MyParent.DrawField(88, 370, 117, 383, ContentAlignment.MiddleLeft, GetYearAsString00(data.InsPriDOB.Year))
                End If
                If data.SexPri = "M" Then
                    Me.MyParent.DrawTickMark(176, 370)
                ElseIf data.SexPri = "F" Then
                    Me.MyParent.DrawTickMark(238, 370)
                End If
            End If
            'c. EMPLOYER'S NAME OR SCHOOL NAME

            If isPDFSeccClaim Then
            ElseIf data.IsBillSecondary Then
                ' Employer in 9c: the primary insured's when billing secondary or when the insured
                ' is not SAME, and the secondary insured's when SAME.
                Me.MyParent.DrawField(9, 395, 293, 416, ContentAlignment.MiddleLeft, data.InsPriEmployerName)
            Else
                If data.IsAsSameFirst Then
                    Me.MyParent.DrawField(9, 395, 293, 416, ContentAlignment.MiddleLeft, data.InsSecEmployerName)
                Else
                    Me.MyParent.DrawField(9, 395, 293, 416, ContentAlignment.MiddleLeft, data.InsPriEmployerName)
                End If
            End If

            'd.INSURANCE PLAN NAME OR PROGRAM NAME 
            If isPDFSeccClaim Then
            ElseIf data.IsBillSecondary Then
                ' The plan name follows the same three-way choice as the employer in 9c.
                Me.MyParent.DrawField(9, 429, 293, 450, ContentAlignment.MiddleLeft, data.InsPriName)
            Else
                If data.IsAsSameFirst Then
                    Me.MyParent.DrawField(9, 429, 293, 450, ContentAlignment.MiddleLeft, data.InsSecName)
                Else
                    Me.MyParent.DrawField(9, 429, 293, 450, ContentAlignment.MiddleLeft, data.InsPriName)
                End If

            End If
            'OTHER CONDITION RELATED TO THIS ILLNESS OR INJURY

            Select Case data.nCondition
                ' The condition rows sit at y 335 here. As before, exactly one tick per row, with
                ' x 347 marking the matched condition.
                Case DM.Clacon.oEmployment.ID     ' Employment
                    Me.MyParent.DrawTickMark(347, 335) ' Z
                    Me.MyParent.DrawTickMark(408, 369) ' X
                    Me.MyParent.DrawTickMark(408, 402) ' X

                Case DM.Clacon.oAutoAccident.ID        'Auto accident
                    Me.MyParent.DrawTickMark(408, 335) ' X 
                    Me.MyParent.DrawTickMark(347, 369) ' Z
                    Me.MyParent.DrawTickMark(408, 402) ' X

                Case DM.Clacon.oOtherAccident.ID        'Other Accident
                    Me.MyParent.DrawTickMark(408, 335) ' X 
                    Me.MyParent.DrawTickMark(408, 369) ' X
                    Me.MyParent.DrawTickMark(347, 402) ' Z

                Case DM.Clacon.oAnotherParty.ID  'Another party er is responsible
                    Me.MyParent.DrawTickMark(408, 335) ' X 
                    Me.MyParent.DrawTickMark(408, 369) ' X
                    Me.MyParent.DrawTickMark(408, 402) ' X

                Case Else
                    Me.MyParent.DrawTickMark(408, 335) ' X 
                    Me.MyParent.DrawTickMark(408, 369) ' X
                    Me.MyParent.DrawTickMark(408, 402) ' X

            End Select


            'State'
            Me.MyParent.DrawField(452, 364, 476, 380, ContentAlignment.BottomCenter, data.MeState)

            '11. INSURED'S POLICY GROUP OR FECA NUMBER

            If isPDFSeccClaim Then
                ' Box 11 here has no Is11Blank or Is11BranchesBlank checks and always follows
                ' these rules. The PDF case prints only with a secondary plan, and an empty group
                ' becomes "NONE".
                If data.IsSecondaryInsurance Then
                    If data.cPatientGroupNo.Length = 0 Then
                        Me.MyParent.DrawField(497, 295, 797, 316, ContentAlignment.MiddleLeft, "NONE")
                    Else
                        Me.MyParent.DrawField(497, 295, 797, 316, ContentAlignment.MiddleLeft, data.cPatientGroupNo)
                    End If
                End If
            ElseIf data.IsBillSecondary Then
                ' The length test here is untrimmed, so a group made only of spaces still prints.
                If data.InsSecGroupNo.Length <> 0 Then Me.MyParent.DrawField(497, 295, 797, 316, ContentAlignment.MiddleLeft, data.InsSecGroupNo)
            Else
                If data.cPatientGroupNo.Length = 0 Then
                    Me.MyParent.DrawField(497, 295, 797, 316, ContentAlignment.MiddleLeft, "NONE")
                Else
                    Me.MyParent.DrawField(497, 295, 797, 316, ContentAlignment.MiddleLeft, data.cPatientGroupNo)
                End If
            End If

            'a.  INSURED'S DATE OF BIRTH M[] M[] DD  F[]  YY
            '     SEX F[] 

            If isPDFSeccClaim Then
                ' For the secondary PDF, 11a shows the secondary insured's DOB and sex, and only
                ' when a secondary plan exists.
                If data.IsSecondaryInsurance Then
                    If data.InsSecDOB = #12/30/1899# Then
                    Else
                        Me.MyParent.DrawField(530, 336, 559, 350, ContentAlignment.MiddleRight, data.InsSecDOB.Month.ToString("00"))
                        Me.MyParent.DrawField(565, 336, 588, 350, ContentAlignment.MiddleCenter, data.InsSecDOB.Day.ToString("00"))
                        Me.MyParent.DrawField(602, 336, 647, 350, ContentAlignment.MiddleLeft, GetYearAsString00(data.InsSecDOB.Year))
                    End If
                    If data.SexSec = "M" Then
                        Me.MyParent.DrawTickMark(676, 338)  '' SEX M
                    ElseIf data.SexSec = "F" Then
                        Me.MyParent.DrawTickMark(748, 338)  '' SEX F
                    End If
                End If
            ElseIf data.IsBillSecondary Then

                ' When billing secondary, DOBSec and SexSec fill 11a. Ticks are at x 676 and 748,
                ' row 338.
                If data.DOBSec = #12/30/1899# Then
                Else
                    Me.MyParent.DrawField(530, 336, 559, 350, ContentAlignment.MiddleRight, data.DOBSec.Month.ToString("00"))
                    Me.MyParent.DrawField(565, 336, 588, 350, ContentAlignment.MiddleCenter, data.DOBSec.Day.ToString("00"))
                    Me.MyParent.DrawField(602, 336, 647, 350, ContentAlignment.MiddleLeft, GetYearAsString00(data.DOBSec.Year))
                End If
                If data.SexSec = "M" Then
                    Me.MyParent.DrawTickMark(676, 338)
                ElseIf data.SexSec = "F" Then
                    Me.MyParent.DrawTickMark(748, 338)
                End If

            Else
                ' Primary billing uses the insured's own dIDOB and cISex.
                If data.dIDOB = #12/30/1899# Then
                Else
                    Me.MyParent.DrawField(530, 336, 559, 350, ContentAlignment.MiddleRight, data.dIDOB.Month.ToString("00"))
                    Me.MyParent.DrawField(565, 336, 588, 350, ContentAlignment.MiddleCenter, data.dIDOB.Day.ToString("00"))
                    Me.MyParent.DrawField(602, 336, 647, 350, ContentAlignment.MiddleLeft, GetYearAsString00(data.dIDOB.Year))
                End If
                If data.cISex = "M" Then
                    Me.MyParent.DrawTickMark(676, 338)
                ElseIf data.cISex = "F" Then
                    Me.MyParent.DrawTickMark(748, 338)
                End If
            End If

            'EMPLOYER'S NAME OR SCHOOL NAME

            If isPDFSeccClaim Then
                ' 11b shows the secondary employer for the PDF case, and the primary employer in
                ' both other cases.
                If data.IsSecondaryInsurance Then
                    Me.MyParent.DrawField(497, 358, 797, 379, ContentAlignment.MiddleLeft, data.InsSecEmployerName)
                End If
            ElseIf data.IsBillSecondary Then
                Me.MyParent.DrawField(497, 358, 797, 379, ContentAlignment.MiddleLeft, data.InsPriEmployerName)
            Else
                Me.MyParent.DrawField(497, 358, 797, 379, ContentAlignment.MiddleLeft, data.InsPriEmployerName)
            End If

            'INSURANCE PLAN NAME OR PROGRAM NAME

            If isPDFSeccClaim Then
                ' 11c: cInsuranceName for the PDF case with a secondary plan, InsSecName when
                ' billing secondary, and cInsuranceName otherwise.
                If data.IsSecondaryInsurance Then
                    Me.MyParent.DrawField(497, 395, 797, 416, ContentAlignment.MiddleLeft, data.cInsuranceName)
                End If
            ElseIf data.IsBillSecondary Then
                Me.MyParent.DrawField(497, 395, 797, 416, ContentAlignment.MiddleLeft, data.InsSecName)
            Else
                Me.MyParent.DrawField(497, 395, 797, 416, ContentAlignment.MiddleLeft, data.cInsuranceName)
            End If

            'IS THERE ANOTHER HEALTH BENEFIT PLAN NO YES


            If isPDFSeccClaim Then
            ElseIf data.nInsType = RptCMS1500Data.InsuranceType.MEDICARE Then
                ' Box 11d follows the first layout's Medicare rule: Medicare only ever gets YES,
                ' and only with a secondary plan.
                If data.IsSecondaryInsurance Then
                    Me.MyParent.DrawTickMark(517, 437)
                End If
            Else

                If data.IsSecondaryInsurance Then
                    Me.MyParent.DrawTickMark(517, 437)
                Else
                    Me.MyParent.DrawTickMark(567, 437)
                End If
            End If


            'If yes, complete items 9 a.d
            'SIGNATURE ON FILE
            If data.lSignature12 Then

                ' Signature text and date sit two units higher (y 490) and slightly shifted
                ' compared with the first layout.
                Me.MyParent.DrawField(59, 490, 307, 511, ContentAlignment.MiddleCenter, "SIGNATURE ON FILE")
                Me.MyParent.DrawField(360, 490, 490, 511, ContentAlignment.MiddleLeft, GetDateAsString(data.dSignature12Date))
            End If

            If data.lSignature13 Then

                Me.MyParent.DrawField(600, 490, 797, 511, ContentAlignment.MiddleLeft, "SIGNATURE ON FILE")
            End If

            ' Current-illness date parts are shifted one or two units left of the first layout.
            If data.dCurrIllness = #12/30/1899# Then
            Else
                Me.MyParent.DrawField(16, 536, 39, 548, ContentAlignment.MiddleRight, data.dCurrIllness.Month.ToString("00"))
                Me.MyParent.DrawField(48, 536, 70, 548, ContentAlignment.MiddleCenter, data.dCurrIllness.Day.ToString("00"))
                Me.MyParent.DrawField(91, 536, 120, 548, ContentAlignment.MiddleLeft, GetYearAsString00(data.dCurrIllness.Year))
            End If
            'DATE OF CURRENT ILLNESS (First date, Similar date to) MM DD  YY
            If data.dFirstDate = #12/30/1899# Then
            Else

                ' Box 15 date keeps the first layout's coordinates exactly.
                Me.MyParent.DrawField(371, 536, 391, 548, ContentAlignment.MiddleRight, data.dFirstDate.Month.ToString("00"))
                Me.MyParent.DrawField(400, 536, 420, 548, ContentAlignment.MiddleCenter, data.dFirstDate.Day.ToString("00"))
                Me.MyParent.DrawField(440, 536, 470, 548, ContentAlignment.MiddleLeft, GetYearAsString00(data.dFirstDate.Year))
            End If

            'FROM , TO 

            If data.dUnFrom = #12/30/1899# Then
            Else
                ' The unable-to-work From/To positions are the same in both layouts.
                Me.MyParent.DrawField(537, 536, 557, 548, ContentAlignment.MiddleRight, data.dUnFrom.Month.ToString("00"))
                Me.MyParent.DrawField(567, 536, 590, 548, ContentAlignment.MiddleCenter, data.dUnFrom.Day.ToString("00"))
                Me.MyParent.DrawField(612, 536, 642, 548, ContentAlignment.MiddleLeft, GetYearAsString00(data.dUnFrom.Year))
            End If
            If data.dUnTo = #12/30/1899# Then
            Else
                Me.MyParent.DrawField(679, 536, 699, 548, ContentAlignment.MiddleRight, data.dUnTo.Month.ToString("00"))
                Me.MyParent.DrawField(709, 536, 728, 548, ContentAlignment.MiddleCenter, data.dUnTo.Day.ToString("00"))

                Me.MyParent.DrawField(750, 536, 778, 548, ContentAlignment.MiddleLeft, GetYearAsString00(data.dUnTo.Year))

            End If

            'NAME OF REFERRING PHYSICIAN OR OTHER SOURCE Last Name , First Name
            Me.MyParent.DrawField(15, 560, 274, 582, ContentAlignment.MiddleLeft, data.cRFirstname & " " & data.cRMiddlename & " " & data.cRLastname & " " & data.cRTitle)
            ' ID NUMBER OF REFERRING PHYSICIAN
            If data.IsRef19Box Then
            Else

                ' IsRef19Box moves the referring license out of box 17 and into the box 19 text
                ' composed below.
                Me.MyParent.DrawField(280, 560, 490, 582, ContentAlignment.MiddleLeft, data.RLicense)
            End If

            'HOSPITALIZATION DATES
            If data.dHospFrom = #12/30/1899# Then
            Else
                ' Hospitalization dates use the same coordinates as the first layout.
                Me.MyParent.DrawField(537, 569, 557, 582, ContentAlignment.MiddleRight, data.dHospFrom.Month.ToString("00"))
                Me.MyParent.DrawField(567, 569, 590, 582, ContentAlignment.MiddleCenter, data.dHospFrom.Day.ToString("00"))
                Me.MyParent.DrawField(612, 569, 642, 582, ContentAlignment.MiddleLeft, GetYearAsString00(data.dHospFrom.Year))
            End If
            If data.dHospTo = #12/30/1899# Then
            Else
                Me.MyParent.DrawField(679, 569, 699, 582, ContentAlignment.MiddleRight, data.dHospTo.Month.ToString("00"))
                Me.MyParent.DrawField(709, 569, 728, 582, ContentAlignment.MiddleCenter, data.dHospTo.Day.ToString("00"))
                Me.MyParent.DrawField(750, 569, 778, 582, ContentAlignment.MiddleLeft, GetYearAsString00(data.dHospTo.Year))
            End If

            '19
            If data.dAcuteMan = #12/30/1899# And data.Box19 = "" Then

                ' Box 19 text is composed only when no acute date is set and Box19 is exactly
                ' empty; otherwise the box stays blank in this layout. Anesthesia time comes
                ' first, then the last-seen note. With IsRef19Box set, the referring license is
                ' appended, or printed alone when neither of the other texts exists.
                If data.IsRef19Box Then
                    If data.nAnesMin > 0 Then
                        ' With from "08:00", to "09:30" and 90 minutes, this prints "TIME: 08:00 -
                        ' 09:30 = 90 MIN, " followed by the license.
                        Me.MyParent.DrawField(9, 595, 490, 616, ContentAlignment.MiddleLeft, "TIME: " & data.cAnesFrom & " - " & data.cAnesTo & " = " & data.nAnesMin.ToString("##0") & " MIN, " & data.RLicense)
                    ElseIf data.cLastSeen.Length > 0 Then
                        Me.MyParent.DrawField(9, 595, 490, 616, ContentAlignment.MiddleLeft, data.cLastSeen & " LAST SEEN BY REFERRING MD " & data.RLicense)
                    Else
                        Me.MyParent.DrawField(9, 595, 490, 616, ContentAlignment.MiddleLeft, data.RLicense)
                    End If
                Else
                    ' Without IsRef19Box, the same texts print without the license, and the box
                    ' stays empty when neither applies.
                    If data.nAnesMin > 0 Then
                        Me.MyParent.DrawField(9, 595, 490, 616, ContentAlignment.MiddleLeft, "TIME: " & data.cAnesFrom & " - " & data.cAnesTo & " = " & data.nAnesMin.ToString("##0") & " MIN")
                    ElseIf data.cLastSeen.Length > 0 Then
                        Me.MyParent.DrawField(9, 595, 490, 616, ContentAlignment.MiddleLeft, data.cLastSeen & " LAST SEEN BY REFERRING MD")


                    End If
                End If
            End If

            'OUTSIDE LAB
            If data.lOusideLab Then
                ' The outside-lab tick and charges use the same coordinates and format as the
                ' first layout.
                Me.MyParent.DrawTickMark(517, 602) ' YES
                Me.MyParent.DrawField(605, 595, 705, 616, ContentAlignment.MiddleRight, data.nCharges1.ToString("###,##0.00"))
                Me.MyParent.DrawField(705, 595, 795, 616, ContentAlignment.MiddleRight, data.nCharges2.ToString("###,##0.00"))
            Else
                Me.MyParent.DrawTickMark(568, 602) ' NO
            End If


            ' 21. DIAGNOSIS OR NATURE OF ILLNESS OR INJURY

            DotPos = InStr(data.cDiag1, ".")
            ' Diagnosis codes use the same dot split as before. Here the right-column codes 3 and
            ' 4 have wider boxes (300–339 and 344–383), and the bottom row is at y 655.
            If DotPos > 0 Then
                Me.MyParent.DrawField(25, 625, 64, 645, ContentAlignment.BottomRight, data.cDiag1.Substring(0, DotPos - 1))
                Me.MyParent.DrawField(69, 625, 110, 645, ContentAlignment.BottomLeft, data.cDiag1.Substring(DotPos))
            Else

                Me.MyParent.DrawField(25, 625, 64, 645, ContentAlignment.BottomRight, data.cDiag1)

            End If

            DotPos = InStr(data.cDiag3, ".")
            If DotPos > 0 Then
                Me.MyParent.DrawField(300, 625, 339, 645, ContentAlignment.BottomRight, data.cDiag3.Substring(0, DotPos - 1))
                Me.MyParent.DrawField(344, 625, 383, 645, ContentAlignment.BottomLeft, data.cDiag3.Substring(DotPos))
            Else
                Me.MyParent.DrawField(300, 625, 339, 645, ContentAlignment.BottomRight, data.cDiag3)

            End If


            DotPos = InStr(data.cDiag2, ".")
            If DotPos > 0 Then
                Me.MyParent.DrawField(25, 655, 64, 675, ContentAlignment.BottomRight, data.cDiag2.Substring(0, DotPos - 1))
                Me.MyParent.DrawField(69, 655, 110, 675, ContentAlignment.BottomLeft, data.cDiag2.Substring(DotPos))
            Else
                Me.MyParent.DrawField(25, 655, 64, 675, ContentAlignment.BottomRight, data.cDiag2)
            End If

            DotPos = InStr(data.cDiag4, ".")
            If DotPos > 0 Then
                Me.MyParent.DrawField(300, 655, 339, 675, ContentAlignment.BottomRight, data.cDiag4.Substring(0, DotPos - 1))
                Me.MyParent.DrawField(344, 655, 383, 675, ContentAlignment.BottomLeft, data.cDiag4.Substring(DotPos))
            Else
                Me.MyParent.DrawField(300, 655, 339, 675, ContentAlignment.BottomRight, data.cDiag4)
            End If

            ' Codes 5 and 6 keep the first layout's positions, including the DrawStr label printed
            ' only for a non-empty code.
            If data.cDiag5 <> "" Then
                Me.MyParent.DrawStr(637, 145, "5. |______ . ________", FN.FnMsSansSerif675)
                DotPos = InStr(data.cDiag5, ".")
                If DotPos > 0 Then
                    Me.MyParent.DrawField(155, 625, 189, 645, ContentAlignment.BottomRight, data.cDiag5.Substring(0, DotPos - 1))
                    Me.MyParent.DrawField(196, 625, 230, 645, ContentAlignment.BottomLeft, data.cDiag5.Substring(DotPos))
                Else
                    Me.MyParent.DrawField(155, 625, 189, 645, ContentAlignment.BottomRight, data.cDiag5)
                End If
            End If

            If data.cDiag6 <> "" Then
                Me.MyParent.DrawStr(670, 145, "6. |______ . ________", FN.FnMsSansSerif675)
                DotPos = InStr(data.cDiag6, ".")
                If DotPos > 0 Then
                    Me.MyParent.DrawField(155, 657, 189, 677, ContentAlignment.BottomRight, data.cDiag6.Substring(0, DotPos - 1))
                    Me.MyParent.DrawField(196, 657, 230, 677, ContentAlignment.BottomLeft, data.cDiag6.Substring(DotPos))
                Else
                    Me.MyParent.DrawField(155, 657, 189, 677, ContentAlignment.BottomRight, data.cDiag6)
                End If
            End If
            ' Site texts use the same coordinates as the first layout.
            If SI.IsSites Then
                Me.MyParent.DrawField(95, 625, 254, 645, ContentAlignment.BottomLeft, data.cSite1, FN.FnArial8)
                Me.MyParent.DrawField(95, 655, 254, 675, ContentAlignment.BottomLeft, data.cSite2, FN.FnArial8)
                Me.MyParent.DrawField(370, 625, 529, 645, ContentAlignment.BottomLeft, data.cSite3, FN.FnArial8)
                Me.MyParent.DrawField(370, 655, 529, 675, ContentAlignment.BottomLeft, data.cSite4, FN.FnArial8)

            End If
            'RESUBMISSION CODE
            Me.MyParent.DrawField(497, 634, 610, 649, ContentAlignment.MiddleLeft, data.cMedcode)
            'ORIGINAL REF. NO.

            Me.MyParent.DrawField(613, 634, 797, 649, ContentAlignment.MiddleLeft, data.cOrigRef)

            'Authorisation
            If data.CliaId.Trim <> "" Then
                ' Box 23 holds a single value: the CLIA id when present, otherwise the
                ' authorization number. No prefixes are added and nothing is placed side by side.
                Me.MyParent.DrawField(497, 661, 797, 683, ContentAlignment.MiddleLeft, data.CliaId)
            Else
                Me.MyParent.DrawField(497, 661, 797, 683, ContentAlignment.MiddleLeft, data.cAutor)
            End If

            ' MAIN SERVICES
            If data.oServices Is Nothing Then
            Else

                Dim ServiceRowTotal As Integer  ' Total Height of this Service Row
                Dim nService As RptCMS1500Data.Service   ' One Service in Collection Services

                ' Service rows start 10 units higher than in the first layout. No supplemental
                ' line exists here.
                OLdPos = 725

                For iServ As Integer = 0 To data.oServices.Length - 1
                    nService = data.oServices(iServ)


                    ' The second row (index 1) falls into Case Else. Pitches run 23, 32, 30, 32,
                    ' and with the 2-unit gap rows start at 725, 750, 784, 816.
                    Select Case iServ

                        Case 0 : ServiceRowTotal = 23
                        Case 2 : ServiceRowTotal = 30
                        Case Else : ServiceRowTotal = 32
                    End Select

                    'Starts Column 2  Month-Day-Year then End Date and Year

                    If nService.dServFrom = #12/30/1899# Then
                    Else
                        ' Each field box spans the row's full pitch and is vertically centred, so
                        ' the text sits mid-row. The year is cut to two digits with Substring(2).
                        Me.MyParent.DrawField(12, OLdPos, 32, OLdPos + ServiceRowTotal, ContentAlignment.MiddleRight, nService.dServFrom.Month.ToString("00"))
                        Me.MyParent.DrawField(43, OLdPos, 66, OLdPos + ServiceRowTotal, ContentAlignment.MiddleCenter, nService.dServFrom.Day.ToString("00"))
                        Me.MyParent.DrawField(76, OLdPos, 95, OLdPos + ServiceRowTotal, ContentAlignment.MiddleLeft, nService.dServFrom.Year.ToString.Substring(2))
                    End If

                    If nService.dServTo = #12/30/1899# Then
                    Else
                        Me.MyParent.DrawField(102, OLdPos, 122, OLdPos + ServiceRowTotal, ContentAlignment.MiddleRight, nService.dServTo.Month.ToString("00"))
                        Me.MyParent.DrawField(129, OLdPos, 154, OLdPos + ServiceRowTotal, ContentAlignment.MiddleCenter, nService.dServTo.Day.ToString("00"))
                        Me.MyParent.DrawField(163, OLdPos, 182, OLdPos + ServiceRowTotal, ContentAlignment.MiddleLeft, nService.dServTo.Year.ToString.Substring(2))
                    End If

                    ' This layout prints the type of service next to place of service. EMG moves
                    ' further right, beside COB.
                    Me.MyParent.DrawField(189, OLdPos, 212, OLdPos + ServiceRowTotal, ContentAlignment.MiddleCenter, nService.cServPl)
                    Me.MyParent.DrawField(219, OLdPos, 240, OLdPos + ServiceRowTotal, ContentAlignment.MiddleCenter, nService.cServTp)

                    ' A flagged row splits the trimmed name at 24 characters and shifts the two
                    ' parts by resizing the box. In a 32-unit row starting at 750, the first line
                    ' centres at 761 and the second at 769.5.
                    If nService.IsPrn1500 Then
                        Dim str1 As String = ""         ' Name of the Procedures first 24 character 
                        Dim str2 As String = ""
                        If nService.cProcName.Trim.Length > 24 Then
                            str1 = nService.cProcName.Trim.Substring(0, 24).Trim()
                            str2 = nService.cProcName.Trim.Substring(24).Trim()
                        Else
                            str1 = nService.cProcName.Trim
                        End If
                        Me.MyParent.DrawField(253, OLdPos, 495, OLdPos + ServiceRowTotal - 10, ContentAlignment.MiddleLeft, Right(nService.cProcCode, 5) & "-" & str1, FN.FnCourier9)
                        Me.MyParent.DrawField(253, OLdPos, 495, OLdPos + ServiceRowTotal + 7, ContentAlignment.MiddleLeft, str2, FN.FnCourier9)
                    Else
                        'Starts Column 4 Procedures 
                        Me.MyParent.DrawField(256, OLdPos, 314, OLdPos + ServiceRowTotal, ContentAlignment.MiddleLeft, Right(nService.cProcCode, 5))
                    End If

                    ' Only two modifiers are printed in this layout.
                    If nService.IsPrn1500 Then
                    Else

                        'Modifier  1
                        Me.MyParent.DrawField(319, OLdPos, 390, OLdPos + ServiceRowTotal, ContentAlignment.MiddleLeft, nService.cModifier1)
                        'Modifier  2 
                        Me.MyParent.DrawField(349, OLdPos, 490, OLdPos + ServiceRowTotal, ContentAlignment.MiddleLeft, nService.cModifier2)

                    End If

                    'Diagnosis Pointer IF
                    If nService.IsPrn1500 Then
                    Else
                        ' Pointers go into a narrower column at x 423. As before, spaces are
                        ' removed.
                        If data.IsOnly1Pt Then
                            Me.MyParent.DrawField(423, OLdPos, 495, OLdPos + ServiceRowTotal, ContentAlignment.MiddleLeft, nService.DiagPointer1st.Replace(" ", ""))
                        Else
                            Me.MyParent.DrawField(423, OLdPos, 495, OLdPos + ServiceRowTotal, ContentAlignment.MiddleLeft, nService.DiagPointers.Replace(" ", ""))
                        End If
                    End If

                    ' Dollars and cents follow the Int/GetCents split of the first layout, with
                    ' slightly different column edges. EMG is drawn between the MJ and COB columns
                    ' here.
                    Me.MyParent.DrawField(501, OLdPos, 550, OLdPos + ServiceRowTotal, ContentAlignment.MiddleRight, Int(nService.nCharges).ToString("###,##0"))
                    Me.MyParent.DrawField(558, OLdPos, 580, OLdPos + ServiceRowTotal, ContentAlignment.MiddleLeft, GetCents(nService.nCharges))
                    Me.MyParent.DrawField(582, OLdPos, 622, OLdPos + ServiceRowTotal, ContentAlignment.MiddleCenter, GetMoneyString(nService.nDaysOrMinutes, False, True))

                    'MJ
                    Me.MyParent.DrawField(621, OLdPos, 700, OLdPos + ServiceRowTotal, ContentAlignment.MiddleLeft, nService.sMJ)
                    'EMG
                    Me.MyParent.DrawField(646, OLdPos, 672, OLdPos + ServiceRowTotal, ContentAlignment.MiddleCenter, nService.cEMG)
                    ' COB
                    Me.MyParent.DrawField(676, OLdPos, 700, OLdPos + ServiceRowTotal, ContentAlignment.MiddleCenter, nService.cCOB)

                    'LOCAL USE
                    Me.MyParent.DrawField(703, OLdPos, 797, OLdPos + ServiceRowTotal, ContentAlignment.MiddleLeft, nService.cLocalUse)

                    ' The cursor step is the row pitch plus 2, as in the first layout.
                    OLdPos = OLdPos + ServiceRowTotal + 2

                Next  'End Of Services Loop 
            End If

            'FEDERAL TAX I.D. NUMBER
            Me.MyParent.DrawField(9, 927, 160, 948, ContentAlignment.MiddleLeft, data.cProvTaxID)
            'SSN , EIN
            Select Case data.nProvTaxType
                ' Tax type ticks are one unit left of and one lower than the first layout's.
                Case RptCMS1500Data.TaxType.EIN : Me.MyParent.DrawTickMark(189, 936)
                Case RptCMS1500Data.TaxType.SSN : Me.MyParent.DrawTickMark(169, 936)
            End Select

            'PATIENT ACCOUNT NUMBER
            Me.MyParent.DrawField(226, 927, 364, 948, ContentAlignment.MiddleLeft, data.cPAN)
            'ACCEPT ASSIGNMENT
            If data.lAssignment Then  'Yes 
                ' Assignment always gets a YES or NO tick.
                Me.MyParent.DrawTickMark(378, 936)
            Else
                Me.MyParent.DrawTickMark(428, 936)
            End If

            'TOTAL CHARGE
            If data.Page1500.ServLinesCount < 7 Then
                ' The same 7-line rule picks claim or subpage total. The totals row never switches
                ' font in this layout.
                Me.MyParent.DrawField(509, 927, 571, 948, ContentAlignment.MiddleRight, Int(data.nTotalCharge).ToString("###,##0"))
                Me.MyParent.DrawField(578, 927, 606, 948, ContentAlignment.MiddleLeft, GetCents(data.nTotalCharge))
            Else
                Me.MyParent.DrawField(509, 927, 571, 948, ContentAlignment.MiddleRight, Int(data.nTotalChargeSubPage).ToString("###,##0"))
                Me.MyParent.DrawField(578, 927, 606, 948, ContentAlignment.MiddleLeft, GetCents(data.nTotalChargeSubPage))
            End If

            'PAID 
            Me.MyParent.DrawField(620, 927, 670, 948, ContentAlignment.MiddleRight, Int(data.nPaid).ToString("###,##0"))
            ' Paid always shows nPaid here, whatever the value of IsInsurPaym1500.
            Me.MyParent.DrawField(676, 927, 702, 948, ContentAlignment.MiddleLeft, GetCents(data.nPaid))

            'BALANCE
            If data.Page1500.ServLinesCount < 7 Then
                ' Balance uses nBalance or nBalanceSubPage by the 7-line rule and never falls back
                ' to the total charge.
                Me.MyParent.DrawField(707, 927, 762, 948, ContentAlignment.MiddleRight, Int(data.nBalance).ToString("###,##0"))
                Me.MyParent.DrawField(770, 927, 797, 948, ContentAlignment.MiddleLeft, GetCents(data.nBalance))
            Else
                Me.MyParent.DrawField(707, 927, 762, 948, ContentAlignment.MiddleRight, Int(data.nBalanceSubPage).ToString("###,##0"))
                Me.MyParent.DrawField(770, 927, 797, 948, ContentAlignment.MiddleLeft, GetCents(data.nBalanceSubPage))
            End If

            If data.IsBlank31 Then
            Else

                ' Box 31 boxes have explicit bottoms here. The print date shares the provider-code
                ' line, right-aligned.
                Me.MyParent.DrawField(9, 989, 220, 1002, ContentAlignment.MiddleLeft, data.cPhysFirstname & " " & data.cPhysMiddlename & " " & data.cPhysLastname & " " & data.cPhysTitle)
                Me.MyParent.DrawField(9, 1004, 220, 1017, ContentAlignment.MiddleLeft, data.cProvCode31)
                If data.dPrintDate <> #12/30/1899# Then Me.MyParent.DrawField(100, 1004, 220, 1017, ContentAlignment.MiddleRight, GetDateAsString(data.dPrintDate))

            End If

            Dim yPos As Integer

            ' yPos becomes the line under the three facility lines (1019), or the box top (974)
            ' when the facility is not printed.
            If data.IsNotPrFac Then
                yPos = 974
            Else
                Me.MyParent.DrawField(228, 974, 490, ContentAlignment.MiddleLeft, data.Facility)
                Me.MyParent.DrawField(228, 989, 490, ContentAlignment.MiddleLeft, data.FacAddress)
                Me.MyParent.DrawField(228, 1004, 490, ContentAlignment.MiddleLeft, data.FacCity & ", " & data.FacState & " " & data.FacZipCode)

                yPos = 1019
            End If


            ' The facility ID is chosen from nInsType. For other plan types, nInsSecondaryType
            ' picks it instead. No qualifier prefix is added and no NPI is printed.
            Select Case data.nInsType
                Case RptCMS1500Data.InsuranceType.BLUE_CROSS_SHIELD : Me.MyParent.DrawField(228, yPos, 490, ContentAlignment.MiddleLeft, data.FacBlueID, FN.FnCourier9)
                Case RptCMS1500Data.InsuranceType.MEDICAID : Me.MyParent.DrawField(228, yPos, 490, ContentAlignment.MiddleLeft, data.FacMedicaid, FN.FnCourier9)
                Case RptCMS1500Data.InsuranceType.MEDICARE : Me.MyParent.DrawField(228, yPos, 490, ContentAlignment.MiddleLeft, data.FacMedicare, FN.FnCourier9)
                Case Else
                    ' Secondary-type values map 0 to the Blue ID, 1 to Medicare and 2 to Medicaid.
                    ' Any other value leaves the line empty.
                    Select Case data.nInsSecondaryType
                        Case 0 : Me.MyParent.DrawField(228, yPos, 490, ContentAlignment.MiddleLeft, data.FacBlueID, FN.FnCourier9)
                        Case 2 : Me.MyParent.DrawField(228, yPos, 490, ContentAlignment.MiddleLeft, data.FacMedicaid, FN.FnCourier9)
                        Case 1 : Me.MyParent.DrawField(228, yPos, 490, ContentAlignment.MiddleLeft, data.FacMedicare, FN.FnCourier9)
                    End Select
            End Select

            'Box 33
            If data.IsFacName Then
                ' The box 33 name rules match the first layout, 8 units lower.
                Me.MyParent.DrawField(500, 974, 950, ContentAlignment.MiddleLeft, data.Facility.Trim, FN.FnCourier10)
            Else
                If data.ProvName33.Trim = "" Then
                    Me.MyParent.DrawField(500, 974, 950, ContentAlignment.MiddleLeft, data.ProvFirstname.Trim & " " & data.ProvMiddlename.Trim & " " & data.ProvLastname.Trim & " " & data.ProvTitle.Trim, FN.FnCourier10)
                Else
                    Me.MyParent.DrawField(500, 974, 950, ContentAlignment.MiddleLeft, data.ProvName33.Trim, FN.FnCourier10)
                End If
            End If
            'box 33 address
            Me.MyParent.DrawField(500, 989, 950, ContentAlignment.MiddleLeft, data.ProvAddress.Trim, FN.FnCourier10)
            'Box 33 city, state, zip, phone

            Dim ssB As String = data.ProvCity.Trim & "," & data.ProvState.Trim & " " & data.ProvZipCode.Trim & " " & RemovePhoneExtAlways(data.ProvPhone.Replace(") ", ")"))


            ' The phone is appended to the city line after ") " is replaced by ")". For example,
            ' "(AAA) BBB-CCCC" becomes "(AAA)BBB-CCCC" once RemovePhoneExtAlways has run.
            Me.MyParent.DrawField(500, 1004, 950, ContentAlignment.MiddleLeft, ssB, FN.FnCourier10)

            ' The two additional provider IDs fill the bottom line of box 33 at fixed x positions
            ' 520 and 665, even when empty.
            Me.MyParent.DrawField(520, 1019, 950, ContentAlignment.MiddleLeft, data.ProvAdditionalID, FN.FnCourier10)
            Me.MyParent.DrawField(665, 1019, 950, ContentAlignment.MiddleLeft, data.ProvAdditionalID2, FN.FnCourier10)

        End If ' Else Part of if IsNPI2 End

    End Sub


#End Region
End Class
