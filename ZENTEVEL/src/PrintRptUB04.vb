''' <summary>
''' Prints one claim record onto a fixed-layout form by sending every field to the parent report's
''' DrawStr and DrawField at hard-coded positions. The parent report is passed in at construction
''' and kept for all drawing. PrintClaimsDataUB04 reads the RptUB04Data block by block, top to
''' bottom: provider, patient, insurance, service lines, totals, payer, insured, diagnoses,
''' procedures, and then the insurance address again. Only the services array and a few flags make
''' the output vary in shape.
''' </summary>
Public Class PrintRptUB04

    'Declare object
    Private MyParent As FrRpt1500

    ''' <summary>
    ''' Every draw call in PrintClaimsDataUB04 goes through this reference, so it must be set before
    ''' printing.
    ''' </summary>
    Public Sub New(ByVal oMyparent As FrRpt1500)
        MyParent = oMyparent
    End Sub

    ''' <summary>
    ''' The shown code only reads data. nVertical is a base row that is reset for each block, and
    ''' the nVertStep values are offsets below it. For example, the provider block lands on rows 8,
    ''' 25, 42 and 58.
    ''' </summary>
    Public Sub PrintClaimsDataUB04(ByRef data As RptUB04Data)
        Dim nVertical As Integer = 8
        Dim nVertStep0 As Integer = 17
        Dim nVertStep1 As Integer = 34
        Dim nVertStep2 As Integer = 50
        Dim i As Integer
        Dim oService As RptUB04Data.Service
        Dim nFirstLeft As Integer = 12

        'Box 1
        If data.IsFacName Then
            ' When IsFacName is set, the facility name replaces any provider name.
            MyParent.DrawStr(nVertical, nFirstLeft, data.Facility.Trim)
        Else
            ' A blank ProvName33 falls back to the joined name parts. Empty parts still add their
            ' separating spaces, which can leave doubled spaces in the output.
            If data.ProvName33.Trim = "" Then
                MyParent.DrawStr(nVertical, nFirstLeft, data.ProvFirstname.Trim & " " & data.ProvMiddlename.Trim & " " & data.ProvLastname.Trim & " " & data.ProvTitle.Trim)

            Else
                MyParent.DrawStr(nVertical, nFirstLeft, data.ProvName33.Trim)
            End If
        End If
        MyParent.DrawStr(nVertical + nVertStep0, nFirstLeft, data.ProvAddress.Trim)
        MyParent.DrawStr(nVertical + nVertStep1, nFirstLeft, data.ProvCity.Trim)
        MyParent.DrawStr(nVertical + nVertStep1, 186, data.ProvState.Trim)
        MyParent.DrawStr(nVertical + nVertStep1, 208, data.ProvZipCode.Trim)
        ' The steps run in this order: ") " becomes two spaces, RemovePhoneExtAlways runs on that
        ' string, and then every "(" is removed. For example, "(555) 123-4567" ends up as "555
        ' 123-4567".
        MyParent.DrawStr(nVertical + nVertStep2, nFirstLeft, Main.RemovePhoneExtAlways(data.ProvPhone.Replace(") ", "  ")).Replace("(", ""))
        MyParent.DrawStr(nVertical, 539, data.cPAN.Trim)

        'Box 3
        MyParent.DrawStr(nVertical + nVertStep0, 780, data.BillType)

        'Box 5
        MyParent.DrawStr(nVertical + nVertStep2, 509, data.cProvTaxID)

        'Box 6
        MyParent.DrawStr(nVertical + nVertStep2, 609, Main.GetDateAsXX_XX_XX(data.HospFrom, True))

        'Box 7
        MyParent.DrawStr(nVertical + nVertStep2, 680, Main.GetDateAsXX_XX_XX(data.HospTo, True))

        'Patient
        nVertical = 75

        'Box 8
        MyParent.DrawStr(92, 19, data.PatLastName & ", " & data.PatFirstName & " " & data.PatMiddleName)

        'Box 9
        MyParent.DrawStr(nVertical, 419, data.PatAddress)
        ' City, state and zip go on absolute row 92, not on nVertical (75), which is the row the
        ' address line uses.
        MyParent.DrawStr(92, 319, data.PatCity)
        MyParent.DrawStr(92, 648, data.PatState)
        MyParent.DrawStr(92, 690, data.PatZipCode)

        'Box 10 (DOB)
        nVertical = 125
        ' The date 12/30/1899 is treated as no date of birth, and Box 10 is left blank. None of
        ' the other dates on this form get this check.
        If data.dDOB = #12/30/1899# Then
        Else
            MyParent.DrawStr(nVertical, nFirstLeft, Main.GetDateAsXX_XX_XXXX(data.dDOB, True))
        End If

        'Box 11 (Sex)
        MyParent.DrawStr(nVertical, 103, data.cSex)

        'Box 12 (Admission Date)
        MyParent.DrawStr(nVertical, 124, Main.GetDateAsXX_XX_XX(data.Admission, True), Main.FN.FnCourier9)

        'Box 13 (Admission HR)
        MyParent.DrawStr(nVertical, 192, data.AdmHR)

        'Box 14 (Admission Type)
        MyParent.DrawStr(nVertical, 223, data.AdmType)

        'Box 15
        MyParent.DrawStr(nVertical, 254, "1")

        'Box 16
        MyParent.DrawStr(nVertical, 312, "01")

        'Insurance
        nVertical = 200
        ' Only the insurer name depends on IsBillSecondary. The address lines that follow always
        ' use the cIns fields.
        If data.IsBillSecondary Then
            MyParent.DrawStr(nVertical, nFirstLeft, data.SecInsName)
        Else
            MyParent.DrawStr(nVertical, nFirstLeft, data.PriInsName)
        End If
        MyParent.DrawStr(nVertical + nVertStep0, nFirstLeft, data.cInsAddress)
        MyParent.DrawStr(nVertical + nVertStep1, nFirstLeft, data.cInsCity & ", " & data.cInsState & " " & data.cInsZipCode)

        'Services
        If data.oServices IsNot Nothing Then
            ' With no services array, this block is skipped entirely, and the totals are still
            ' drawn.
            nVertical = 292
            ' Service i is drawn on row 292 + 17*i. For example, the fourth service (i = 3) lands
            ' on row 343. No count limit is applied here.
            For i = 0 To data.oServices.Length - 1
                oService = data.oServices(i)
                MyParent.DrawStr(nVertical, 8, oService.UBRev)
                MyParent.DrawStr(nVertical, 56, oService.UBRevName)
                MyParent.DrawStr(nVertical, 306, oService.UBCode.ToString())
                MyParent.DrawStr(nVertical, 366, oService.cModifier1.ToString())
                MyParent.DrawStr(nVertical, 396, oService.cModifier2.ToString())
                MyParent.DrawStr(nVertical, 426, oService.cModifier3.ToString())
                MyParent.DrawStr(nVertical, 452, Main.GetDateAsXX_XX_XX(oService.dServFrom, True))
                ' The units are right-aligned in a field ending near x 596, formatted with
                ' thousands separators.
                MyParent.DrawField(100, nVertical, 596, ContentAlignment.MiddleRight, oService.UBCodeUnits.ToString("###,##0"), Main.FN.FnCourier10)
                ' A charge is split across two spots. Int gives the whole part, formatted
                ' "###,##0" and right-aligned up to x 670, and GetCents supplies the cents at x
                ' 679. For example, 1234.56 prints "1,234" here.
                MyParent.DrawField(100, nVertical, 670, ContentAlignment.MiddleRight, Int(oService.nCharges).ToString("###,##0"), Main.FN.FnCourier10)
                MyParent.DrawStr(nVertical, 679, Main.GetCents(oService.nCharges))
                nVertical = nVertical + 17
            Next
        End If

        'Totals
        If data.InsurUBRev <> "" Then
            MyParent.DrawStr(525, 8, data.InsurUBRev)
            MyParent.DrawField(100, 525, 670, ContentAlignment.MiddleRight, Int(data.nTotalChargeSubPage).ToString("###,##0"), Main.FN.FnCourier10)
            MyParent.DrawStr(525, 679, Main.GetCents(data.nTotalChargeSubPage))
        Else
            MyParent.DrawField(100, 657, 670, ContentAlignment.MiddleRight, Int(data.nTotalChargeSubPage).ToString("###,##0"), Main.FN.FnCourier10)
            MyParent.DrawStr(657, 679, Main.GetCents(data.nTotalChargeSubPage))
        End If
        ' Today's date is always printed on row 657, whichever total row was used.
        MyParent.DrawStr(657, 452, Main.GetDateAsXX_XX_XX(Today, True))

        'Payer
        MyParent.DrawStr(693, 8, data.PriInsName)
        ' The secondary insurer's name is printed only when IsPrtSec is false.
        If Not data.IsPrtSec Then
            MyParent.DrawStr(710, 8, data.SecInsName)
        End If
        MyParent.DrawStr(693, 236, data.cPayerId)
        ' Both "Y" values are fixed and do not depend on the data.
        MyParent.DrawStr(693, 419, "Y")
        MyParent.DrawStr(693, 454, "Y")
        MyParent.DrawStr(675, 678, data.BillNPI)

        'Insured
        If data.lAsSame Then
            ' When lAsSame is set, the insured's name is replaced by "SAME".
            MyParent.DrawStr(759, 8, "SAME")
        Else
            MyParent.DrawStr(759, 8, data.cILastname & ", " & data.cIFirstname & " " & data.cIMiddlename)
        End If
        MyParent.DrawStr(759, 298, data.PriIdNo)
        MyParent.DrawStr(759, 496, data.cEmployersName.Trim)
        MyParent.DrawStr(759, 648, data.cPatientGroupNo.Trim)
        ' The employer name is printed a second time, lower on the form.
        MyParent.DrawStr(827, 579, data.cEmployersName.Trim)

        'Diagnosis codes
        MyParent.DrawStr(876, 21, data.cDiag1)
        ' Diagnoses 1–9 share row 876 and 10–18 share row 892, at the same nine x positions.
        MyParent.DrawStr(876, 102, data.cDiag2)
        MyParent.DrawStr(876, 182, data.cDiag3)
        MyParent.DrawStr(876, 262, data.cDiag4)
        MyParent.DrawStr(876, 342, data.cDiag5)
        MyParent.DrawStr(876, 421, data.cDiag6)
        MyParent.DrawStr(876, 502, data.cDiag7)
        MyParent.DrawStr(876, 582, data.cDiag8)
        MyParent.DrawStr(876, 662, data.cDiag9)
        MyParent.DrawStr(892, 21, data.cDiag10)
        MyParent.DrawStr(892, 102, data.cDiag11)
        MyParent.DrawStr(892, 182, data.cDiag12)
        MyParent.DrawStr(892, 262, data.cDiag13)
        MyParent.DrawStr(892, 342, data.cDiag14)
        MyParent.DrawStr(892, 421, data.cDiag15)
        MyParent.DrawStr(892, 502, data.cDiag16)
        MyParent.DrawStr(892, 582, data.cDiag17)
        MyParent.DrawStr(892, 662, data.cDiag18)
        MyParent.DrawStr(910, 50, data.cAdmitDX)
        MyParent.DrawStr(910, 170, data.cPatReason1)
        MyParent.DrawStr(910, 240, data.cPatReason2)
        MyParent.DrawStr(910, 310, data.cPatReason3)

        'Procedures
        MyParent.DrawStr(942, 20, data.cPrincipalProc)
        ' Each procedure date sits 67 units to the right of its code.
        MyParent.DrawStr(942, 87, Main.GetDateAsXX_XX_XX(data.dPrincipalDate, True))
        MyParent.DrawStr(942, 170, data.cOtherProc1)
        MyParent.DrawStr(942, 237, Main.GetDateAsXX_XX_XX(data.dOtherProcDate1, True))
        MyParent.DrawStr(942, 320, data.cOtherProc2)
        MyParent.DrawStr(942, 387, Main.GetDateAsXX_XX_XX(data.dOtherProcDate2, True))
        MyParent.DrawStr(975, 20, data.cOtherProc3)
        MyParent.DrawStr(975, 87, Main.GetDateAsXX_XX_XX(data.dOtherProcDate3, True))
        MyParent.DrawStr(975, 170, data.cOtherProc4)
        MyParent.DrawStr(975, 237, Main.GetDateAsXX_XX_XX(data.dOtherProcDate4, True))
        MyParent.DrawStr(975, 320, data.cOtherProc5)
        MyParent.DrawStr(975, 387, Main.GetDateAsXX_XX_XX(data.dOtherProcDate5, True))

        'Provider
        MyParent.DrawStr(926, 591, data.ProvNPI)
        ' The insurer NPI code and the 24J code are printed only when the 24J code is non-blank.
        If data.ProvInsurCode24J.Trim <> "" Then
            MyParent.DrawStr(926, 717, data.InsurNPICode)
            MyParent.DrawStr(926, 740, data.ProvInsurCode24J)
        End If
        MyParent.DrawStr(942, 529, data.ProvLastname)
        MyParent.DrawStr(942, 710, data.ProvFirstname)
        MyParent.DrawStr(959, 591, data.ReffNPI)
        MyParent.DrawStr(1041, 529, data.cCompanyName)
        MyParent.DrawStr(1041, 710, data.cContact)

        'Insurance address
        nVertical = 1010
        If data.IsBillSecondary Then
            MyParent.DrawStr(nVertical, nFirstLeft, data.SecInsName)
        Else
            MyParent.DrawStr(nVertical, nFirstLeft, data.PriInsName)
        End If
        MyParent.DrawStr(nVertical + nVertStep0, nFirstLeft, data.cInsAddress)
        MyParent.DrawStr(nVertical + nVertStep1, nFirstLeft, data.cInsCity & ", " & data.cInsState & " " & data.cInsZipCode)

    End Sub


End Class 'PrintRptUB04
