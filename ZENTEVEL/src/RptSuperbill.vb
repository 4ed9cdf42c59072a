''' <summary>
''' Builds a superbill report through RepSys and opens its preview, with at least one page per
''' patient in Params.Patients. RunReport calls CreateReportImage, which sets the column positions
''' and then walks the patients. In new-patient mode each patient gets a blank intake form and a
''' code table; otherwise a patient block, an appointment line, the code table, an optional visit
''' history and a footer. The print methods share CurY as the running vertical position and CurPage
''' as the page counter, so the order of calls fixes the layout. Once CurY passes roughly 950 or
''' 1000, a method starts a new page by calling Print_OnePatient or Print_OneNewPatient, which
''' repeats the header.
''' </summary>
Public Class RptSuperBill
    Implements IDisposable
    ''' <summary>
    ''' Supplies every option and code list; Print_TableDetails replaces SelectedDiagCodes and
    ''' SelectedProcCodes per patient in last-visit mode.
    ''' </summary>
    Private Params As RptParams
    ''' <summary>
    ''' Created in Print_Init, filled by the Print_ methods and previewed in ShowReport.
    ''' </summary>
    Public WithEvents RepSys As RepSys

    ''' <summary>
    ''' Incremented just before each AddPage, so the first page prints "Page: 1".
    ''' </summary>
    Private CurPage As Integer = 0
    Private CurY As Integer
    ''' <summary>
    ''' CreateReportImage sets LnX1 to LnX4 to 50, 300, 550 and 800 as the left edges and right
    ''' limit of the code columns. Print_TableDetails can move LnX2 and LnX3, and that change stays
    ''' for later patients.
    ''' </summary>
    Private LnX1, LnX2, LnX3, LnX4, DnX1, DnX2, DnX3 As Integer
    ''' <summary>
    ''' Side output of GetColumnItem: True when the string just returned is a group heading rather
    ''' than a code row.
    ''' </summary>
    Private IsGroupName As Boolean = False
    Private Provider As arProviders

    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub

    ''' <summary>
    ''' CreateReportImage returns True in every path shown, so the preview is always reached.
    ''' </summary>
    Public Sub RunReport()
        If CreateReportImage() = False Then Return
        ShowReport()
        Dispose()

    End Sub
    ''' <summary>
    ''' Draws the frame rectangle (y 25 to 100), page number, print date, title and optional service
    ''' date. The company block and the provider block both use rows 30, 45 and 60.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal Prov As arProviders.drProvider)
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " & CurPage.ToString, "R", "2")
        RepSys.AddText(60, 500, 75, PrintDate, "L", "3")

        RepSys.AddText(200, 700, 30, "Super Bill", "C", "1")

        If Params.IsFromSchedule Then
            RepSys.AddText(350, 700, 75, "Date of Service:", "L", "2")
            RepSys.AddText(470, 900, 75, SH.AppointmentDate.ToShortDateString, "L", "3")
        End If

        If Params.IsCompanyInfo Then
            ' SI is changed in place, so the first-character check keeps ", " from being added
            ' again when the header repeats on later pages; the address then reads "Address1,
            ' Address2".
            If SI.Address2.Trim <> "" AndAlso SI.Address2.Substring(0, 1) <> "," Then SI.Address2 = ", " & SI.Address2
            If SI.Contact.Trim <> "" AndAlso SI.Contact.Substring(0, 1) <> "," Then SI.Contact = ", " & SI.Contact
            RepSys.AddText(60, 500, 30, SI.Company, "L", "3")
            RepSys.AddText(60, 500, 45, SI.Address1.Trim & SI.Address2.Trim & SI.Contact.Trim, "L", "3")
            RepSys.AddText(60, 500, 60, SI.City.Trim & ", " & SI.State.Trim & " " & GetZipAsString(SI.Zip, SI.ZipExt), "L", "3")
        End If
        If Params.IsProviderInfo AndAlso Params.IsNewPatient = False Then
            ' The provider is looked up again by Id so that title and phone can come from its
            ' ItemLast record.
            Provider = DM.GetProvider(Prov.Id)
            If Prov.Address2.Trim <> "" AndAlso Prov.Address2.Substring(0, 1) <> "," Then Prov.Address2 = ", " & Prov.Address2
            If Provider.ItemLast.Phone.Trim <> "" AndAlso Provider.ItemLast.Phone.Substring(0, 1) <> "," Then Provider.ItemLast.Phone = ", " & Provider.ItemLast.Phone

            RepSys.AddText(60, 500, 30, Prov.FullName & " " & Provider.ItemLast.Title, "L", "3")
            RepSys.AddText(60, 500, 45, Prov.Address1.Trim & Prov.Address2.Trim & Provider.ItemLast.Phone, "L", "3")
            RepSys.AddText(60, 500, 60, Prov.City.Trim & ", " & Prov.State.Trim & " " & GetZipAsString(Prov.Zip, Prov.ZipExt), "L", "3")

        End If

        ' Puts the body just below the header rectangle, whose bottom edge is at 100.
        CurY = 110

    End Sub

    ''' <summary>
    ''' Prints the code table in one of three modes: last-visit codes, the caller's selected codes,
    ''' or grouped columns from ReportCol1 to ReportCol3. It leaves CurY 30 points below the last
    ''' row, plus any heading gaps.
    ''' </summary>
    Private Sub Print_TableDetails(ByVal Pat As arPatients.drPatient)
        Dim i, RowCount As Integer
        Dim DY As Integer = 25
        Dim maxDY As Integer = 0

        CurY += 10
        If Params.IsLastVisit Then
            ' Claims are sorted by DOS, so the last row is the latest visit.
            Dim DV As DataView = DM.GetData("select * from CLAIMS where IDPATIENT=" & Pat.Id.ToString & " order by DOS")

            If DV.Count > 0 Then
                Dim RW As DataRowView = DV(DV.Count - 1)
                Dim IDClaim As Integer = CType(RW("ID"), Integer)

                Dim trans As DataView = DM.GetData("select * from TRANSACT where IDCLAIMS=" & IDClaim.ToString & " order by ID")
                ' The selected lists in Params are replaced for every patient and are left empty
                ' when the patient has no claim. Each transaction adds up to six
                ' diagnosis ids and one procedure id.
                Params.SelectedDiagCodes = New arDiagCodes
                If trans.Count > 0 Then
                    For i = 0 To trans.Count - 1
                        Params.SelectedDiagCodes.CheckAddDiagnosis(CType(trans(i).Item("IDDIAGNOS"), Integer))
                        Params.SelectedDiagCodes.CheckAddDiagnosis(CType(trans(i).Item("IDDIAGNOS2"), Integer))
                        Params.SelectedDiagCodes.CheckAddDiagnosis(CType(trans(i).Item("IDDIAGNOS3"), Integer))
                        Params.SelectedDiagCodes.CheckAddDiagnosis(CType(trans(i).Item("IDDIAGNOS4"), Integer))
                        Params.SelectedDiagCodes.CheckAddDiagnosis(CType(trans(i).Item("IDDIAGNOS5"), Integer))
                        Params.SelectedDiagCodes.CheckAddDiagnosis(CType(trans(i).Item("IDDIAGNOS6"), Integer))
                    Next
                End If
                ' Each transaction row adds its procedure id through CheckAddProc.
                Params.SelectedProcCodes = New arProcs
                If trans.Count > 0 Then
                    For i = 0 To trans.Count - 1
                        Params.SelectedProcCodes.CheckAddProc(CType(trans(i).Item("IDPROCCODE"), Integer))
                    Next
                End If
            Else
                Params.SelectedDiagCodes = New arDiagCodes
                Params.SelectedProcCodes = New arProcs
            End If

            If Params.SelectedDiagCodes Is Nothing Then Params.SelectedDiagCodes = New arDiagCodes
            If Params.SelectedProcCodes Is Nothing Then Params.SelectedProcCodes = New arProcs

            ' One row per index up to the longer list. For example, 3 diagnoses and 5 procedures
            ' give 5 rows, and the last two hold only a procedure.
            RowCount = Max(Params.SelectedDiagCodes.Count, Params.SelectedProcCodes.Count)

            ' Last-visit rows sit 20 points apart with no checkboxes: diagnosis at LnX1, procedure
            ' at LnX2.
            For i = 0 To RowCount - 1
                If i < Params.SelectedDiagCodes.Count Then
                    RepSys.AddText(LnX1, 390, CurY, Params.SelectedDiagCodes(i).Code.Trim & " " & Params.SelectedDiagCodes(i).Name.Trim, "L", "5")
                End If
                If i < Params.SelectedProcCodes.Count Then
                    RepSys.AddText(LnX2, 800, CurY, Params.SelectedProcCodes(i).Code.Trim & " " & Params.SelectedProcCodes(i).Name.Trim, "L", "5")
                End If

                CurY += 20
            Next
            ' The closing rule is drawn only when at least one row was printed.
            If RowCount > 0 Then RepSys.AddLine(LnX1, LnX4, CurY, CurY, "1")

        ElseIf Params.IsSelected Then
            ' Uses the lists as the caller set them, drawing a 14-point checkbox before each
            ' entry. Rows are DY (25) apart.
            RowCount = Max(Params.SelectedDiagCodes.Count, Params.SelectedProcCodes.Count)

            For i = 0 To RowCount - 1
                If i < Params.SelectedDiagCodes.Count Then
                    RepSys.AddRectangle(LnX1, LnX1 + 14, CurY + 3, CurY + 16, "1")
                    RepSys.AddText(LnX1 + 20, 390, CurY, Params.SelectedDiagCodes(i).Code.Trim & " " & Params.SelectedDiagCodes(i).Name.Trim, "L", "5")
                End If

                If i < Params.SelectedProcCodes.Count Then
                    RepSys.AddRectangle(LnX2, LnX2 + 14, CurY + 3, CurY + 16, "1")
                    RepSys.AddText(LnX2 + 20, 800, CurY, Params.SelectedProcCodes(i).Code.Trim & " " & Params.SelectedProcCodes(i).Name.Trim, "L", "5")
                End If

                CurY += DY
            Next

            If RowCount > 0 Then RepSys.AddLine(LnX1, LnX4, CurY, CurY, "1")

        Else
            ' Each column is a list of DiagProcCol groups. Each group gives one heading row
            ' followed by one row per item, in the order that GetColumnRowCount and GetColumnItem
            ' agree on.
            Dim DY1, DY2, DY3 As Integer
            Dim ic1, ic2, ic3 As Integer
            Dim Item1, Item2, Item3 As String

            DY1 = 0
            DY2 = 0
            DY3 = 0
            ic1 = GetColumnRowCount(Params.ReportCol1)
            ic2 = GetColumnRowCount(Params.ReportCol2)
            ic3 = GetColumnRowCount(Params.ReportCol3)

            ' With only the first two columns filled, column 2 starts at 425 and runs to 800,
            ' giving two wider columns.
            If ic3 = 0 And ic1 > 0 And ic2 > 0 Then
                LnX2 = LnX1 + 375
                LnX3 = 800
            End If

            RowCount = Max(ic1, ic2)
            RowCount = Max(RowCount, ic3)

            For i = 0 To RowCount - 1

                ' On overflow the patient header is repeated on a new page, which resets CurY. The
                ' DY offsets already collected carry on.
                If CurY > 950 Then
                    If Params.IsNewPatient Then
                        Print_OneNewPatient(Pat)
                    Else
                        Print_OnePatient(Pat)
                    End If
                End If


                If i < ic1 Then
                    Item1 = GetColumnItem(Params.ReportCol1, i)
                    ' Each heading adds 10 to its column's offset before it is drawn, leaving a
                    ' gap above it that shifts every later row in that column. For example, the
                    ' second heading in column 1 and its items sit 20 points lower than the base
                    ' row.
                    If IsGroupName Then
                        DY1 += 10
                        RepSys.AddText(LnX1 + 10, LnX2, CurY + DY1, Item1, "L", "9")

                    Else
                        RepSys.AddRectangle(LnX1, LnX1 + 14, CurY + DY1 + 3, CurY + DY1 + 16, "1")
                        RepSys.AddText(LnX1 + 20, LnX2 - 5, CurY + DY1, Item1, "L", "5")

                    End If
                End If

                If i < ic2 Then
                    Item2 = GetColumnItem(Params.ReportCol2, i)
                    If IsGroupName Then
                        DY2 += 10
                        RepSys.AddText(LnX2 + 10, LnX3, CurY + DY2, Item2, "L", "9")

                    Else
                        RepSys.AddRectangle(LnX2, LnX2 + 14, CurY + DY2 + 3, CurY + DY2 + 16, "1")
                        RepSys.AddText(LnX2 + 20, LnX3 - 5, CurY + DY2, Item2, "L", "5")

                    End If
                End If

                If i < ic3 Then
                    Item3 = GetColumnItem(Params.ReportCol3, i)
                    If IsGroupName Then
                        DY3 += 10
                        RepSys.AddText(LnX3 + 10, LnX4, CurY + DY3, Item3, "L", "9")

                    Else
                        RepSys.AddRectangle(LnX3, LnX3 + 14, CurY + DY3 + 3, CurY + DY3 + 16, "1")
                        RepSys.AddText(LnX3 + 20, LnX4, CurY + DY3, Item3, "L", "5")

                    End If
                End If

                CurY += 20
            Next

            ' The closing rule goes below the column that collected the most heading gaps, so it
            ' clears all three.
            maxDY = Max(DY1, DY2)
            maxDY = Max(maxDY, DY3)
            If RowCount > 0 Then
                RepSys.AddLine(LnX1, LnX4, CurY + maxDY + 10, CurY + maxDY + 10, "1")
            End If
        End If

        ' maxDY stays 0 in the first two modes, so CurY then simply advances by 30.
        CurY = CurY + maxDY + 30

    End Sub

    Private Sub Print_Init()
        RepSys = New RepSys("Super Bill")
    End Sub
    ''' <summary>
    ''' Starts a page with the header, then prints four rows of patient data: PAN, phone and primary
    ''' insurer; name, birth date and secondary; address, sex and tertiary; city and independent
    ''' insurer. Other methods call it to continue a patient on a new page. CurY goes 110, 130, 150,
    ''' 170 and ends at 230.
    ''' </summary>
    Private Sub Print_OnePatient(ByVal Pat As arPatients.drPatient)
        CurPage += 1
        RepSys.AddPage()
        Print_PageHeader(Pat.Provider)
        CurY = 110

        RepSys.AddText(50, 700, CurY, "PAN:", "L", "2")
        RepSys.AddText(110, 700, CurY, Pat.PAN, "L", "3")
        RepSys.AddText(215, 700, CurY, "Home Phone:", "L", "2")
        RepSys.AddText(315, 700, CurY, Pat.HomePhone, "L", "3")
        RepSys.AddText(445, 700, CurY, "Primary:", "L", "2")
        RepSys.AddText(530, 900, CurY, Pat.InsurPri.Code.Trim & " " & Pat.InsurPri.Name, "L", "3")
        CurY += 20
        RepSys.AddText(50, 700, CurY, Pat.FullName, "L", "3")
        RepSys.AddText(240, 700, CurY, "Birthday:", "L", "2")
        RepSys.AddText(315, 700, CurY, Pat.DOB.ToShortDateString, "L", "3")
        RepSys.AddText(445, 700, CurY, "Secondary:", "L", "2")
        RepSys.AddText(530, 900, CurY, Pat.InsurSec.Code.Trim & " " & Pat.InsurSec.Name, "L", "3")

        CurY += 20
        RepSys.AddText(50, 700, CurY, Pat.Address1.Trim & " " & Pat.Address2.Trim, "L", "3")
        RepSys.AddText(275, 700, CurY, "Sex:", "L", "2")
        RepSys.AddText(315, 700, CurY, Pat.Sex, "L", "3")

        RepSys.AddText(445, 700, CurY, "Tertiary:", "L", "2")
        RepSys.AddText(530, 900, CurY, Pat.InsurTer.Code.Trim & " " & Pat.InsurTer.Name, "L", "3")
        CurY += 20

        RepSys.AddText(50, 700, CurY, Pat.City.Trim & ", " & Pat.State.Trim & " " & GetZipAsString(Pat.Zip, Pat.ZipExt), "L", "3")

        RepSys.AddText(445, 700, CurY, "Independent:", "L", "2")
        RepSys.AddText(535, 900, CurY, Pat.InsurInd.Code.Trim & " " & Pat.InsurInd.Name, "L", "3")

        CurY += 60

    End Sub
    ''' <summary>
    ''' Starts a page with the header and a blank form to fill in by hand. CurY runs 130, 170, 210,
    ''' 250 and ends at 330.
    ''' </summary>
    Private Sub Print_OneNewPatient(ByVal Pat As arPatients.drPatient)
        CurPage += 1
        RepSys.AddPage()
        Print_PageHeader(Pat.Provider)
        CurY = 130

        RepSys.AddText(50, 700, CurY, "Name __________________________________", "L", "2")
        RepSys.AddText(400, 700, CurY, "Primary ______________________", "L", "2")
        CurY += 40
        RepSys.AddText(50, 700, CurY, "Address ________________________________", "L", "2")
        RepSys.AddText(400, 700, CurY, "Secondary ___________________", "L", "2")
        CurY += 40
        RepSys.AddText(50, 700, CurY, "City _______________________ State ________ Zip ___________", "L", "2")
        CurY += 40
        RepSys.AddText(50, 700, CurY, "Phone _________________________________", "L", "2")

        CurY += 60
        CurY += 20

    End Sub
    ''' <summary>
    ''' Prints the visit history: headings, then the latest claim, all claims, or both, as the flags
    ''' select. It breaks to a new page, with headings, when space runs out.
    ''' </summary>
    Private Sub Print_OnePatientClaims(ByVal Pat As arPatients.drPatient)

        ' Remembered so that, when the page was already full, the headings are printed after the
        ' page break instead of being lost.
        Dim HeadingsSkipped As Boolean = CurY > 950
        If CurY <= 950 Then
            RepSys.AddText(50, 700, CurY, "Date of Service", "L", "2")
            RepSys.AddText(175, 700, CurY, "Units", "L", "2")
            RepSys.AddText(230, 700, CurY, "Total Charge", "L", "2")
            RepSys.AddText(330, 700, CurY, "Diagnosis", "L", "2")
            RepSys.AddText(580, 700, CurY, "Procedure", "L", "2")

            CurY += 20
        End If

        If Params.IsPrintLastVisit Or Params.IsLastVisit Then

            Dim DV As DataView = DM.GetData("select * from CLAIMS where IDPATIENT=" & Pat.Id.ToString & " order by DOS")
            ' Breaks when past 1000, or when the headings were skipped and there is a claim row to
            ' print.
            If CurY > 1000 Or (HeadingsSkipped And DV.Count > 0) Then
                Print_OnePatient(Pat)
                RepSys.AddText(50, 700, CurY, "Date of Service", "L", "2")
                RepSys.AddText(175, 700, CurY, "Units", "L", "2")
                RepSys.AddText(230, 700, CurY, "Total Charge", "L", "2")
                RepSys.AddText(330, 700, CurY, "Diagnosis", "L", "2")
                RepSys.AddText(580, 700, CurY, "Procedure", "L", "2")

                CurY += 20
            End If
            If DV.Count > 0 Then
                Dim RW As DataRowView = DV(DV.Count - 1)
                ' Each row shows the service date, units summed by DM, the total charge, and the
                ' claim's diagnosis and procedure lists.
                RepSys.AddText(50, 700, CurY, GetDateAsString224(CType(RW("DOS"), Date)), "L", "3")
                RepSys.AddText(130, 210, CurY, GetMoneyString(DM.GetClaimSumUnits(CType(RW("ID"), Integer))), "R", "3")
                RepSys.AddText(200, 315, CurY, GetMoneyString(CType((RW("TOTALCHARG")), Decimal)), "R", "3")
                RepSys.AddText(330, 700, CurY, DM.GetClaimDiagCodesList(CType(RW("ID"), Integer)), "L", "5")
                RepSys.AddText(580, 850, CurY, DM.GetClaimProcsList(CType(RW("ID"), Integer)), "L", "5")

                CurY += 20
            End If
        End If

        If Params.IsPrintAllPriorVisits Then
            Dim DV As DataView = DM.GetData("select * from CLAIMS where IDPATIENT=" & Pat.Id.ToString & " order by DOS")
            If DV.Count > 0 Then
                For i As Integer = 0 To DV.Count - 1
                    ' Breaks before the first row if the page is past 950, and before any row once
                    ' past 1000. Headings are then printed again.
                    If CurY > 1000 Or (i = 0 And CurY > 950) Then
                        Print_OnePatient(Pat)
                        RepSys.AddText(50, 700, CurY, "Date of Service", "L", "2")
                        RepSys.AddText(175, 700, CurY, "Units", "L", "2")
                        RepSys.AddText(230, 700, CurY, "Total Charge", "L", "2")
                        RepSys.AddText(330, 700, CurY, "Diagnosis", "L", "2")
                        RepSys.AddText(580, 700, CurY, "Procedure", "L", "2")

                        CurY += 20
                    End If

                    Dim RW As DataRowView = DV(i)
                    RepSys.AddText(50, 700, CurY, GetDateAsString224(CType(RW("DOS"), Date)), "L", "3")
                    RepSys.AddText(130, 210, CurY, GetMoneyString(DM.GetClaimSumUnits(CType(RW("ID"), Integer))), "R", "3")
                    RepSys.AddText(200, 315, CurY, GetMoneyString(CType((RW("TOTALCHARG")), Decimal)), "R", "3")
                    RepSys.AddText(330, 700, CurY, DM.GetClaimDiagCodesList(CType(RW("ID"), Integer)), "L", "5")
                    RepSys.AddText(580, 850, CurY, DM.GetClaimProcsList(CType(RW("ID"), Integer)), "L", "5")

                    CurY += 20

                Next
            End If
        End If

        CurY += 20

    End Sub


    ''' <summary>
    ''' Draws a comments box 500 wide and 100 tall at CurY and two lines at its right. A page break
    ''' comes first when CurY is past 950, so the box starts near the top.
    ''' </summary>
    Private Sub Print_PageFooter(ByVal Pat As arPatients.drPatient)


        If CurY > 950 Then Print_OnePatient(Pat)
        RepSys.AddRectangle(LnX1, LnX1 + 500, CurY, CurY + 100, "1")
        RepSys.AddText(60, 200, CurY + 10, "Comments", "L", "2")

        If Params.IsPrintPatientBalanceDue Then
            RepSys.AddText(560, 720, CurY + 10, "Balance Due:", "L", "2")

            ' The balance is fetched fresh for each patient and also stored on Pat.Balance.
            Pat.Balance = DM.GetPatPortionPatient(Pat.Id)
            RepSys.AddText(660, 800, CurY + 10, GetMoneyString(Pat.Balance), "L", "2")
        End If
        RepSys.AddLine(560, 750, CurY + 70, CurY + 70, "1")
        RepSys.AddLine(560, 750, CurY + 100, CurY + 100, "1")
    End Sub
    Private Sub Print_Appointment(ByVal Pat As arPatients.drPatient)
        RepSys.AddText(50, 700, CurY, "Provider's Signature _____________________________", "L", "2")
        If Params.IsFromSchedule Then
            ' Takes the earliest SCHEDPAT date for this patient after the current appointment
            ' date, which is formatted by DtoC. Without one, a blank line is printed.
            Dim dv As DataView = DM.GetData("SELECT DATE FROM SCHEDPAT WHERE DATE>" & DtoC(SH.AppointmentDate) & " AND IDPAT=" & Pat.Id.ToString & " ORDER BY DATE")
            If Not dv Is Nothing AndAlso dv.Count > 0 Then
                RepSys.AddText(445, 900, CurY, "Next Appointment: ", "L", "2")
                RepSys.AddText(585, 900, CurY, CType(dv(0).Item("DATE"), Date).ToShortDateString, "L", "9")
            Else
                RepSys.AddText(445, 900, CurY, "Next Appointment ____________________________", "L", "2")

            End If
        Else
            RepSys.AddText(445, 900, CurY, "Next Appointment ____________________________", "L", "2")

        End If

        CurY += 30
    End Sub

    ''' <summary>
    ''' Shows the wait indicator and sets the column positions. It then prints each patient in a
    ''' fixed order: new-patient form and table, or patient block, appointment, table, optional
    ''' visits and footer.
    ''' </summary>
    Private Function CreateReportImage() As Boolean

        WaitShow()

        ' Column edges 50, 300, 550 and 800 split the table into three 250-point columns.
        LnX1 = 50
        LnX2 = LnX1 + 250
        LnX3 = LnX2 + 250
        LnX4 = 800

        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5

        Print_Init()
        Dim i As Integer
        For i = 0 To Params.Patients.Count - 1
            If Params.IsNewPatient Then
                Print_OneNewPatient(Params.Patients(i))
                Print_TableDetails(Params.Patients(i))
            Else
                Print_OnePatient(Params.Patients(i))
                Print_Appointment(Params.Patients(i))
                Print_TableDetails(Params.Patients(i))
                If Params.IsPrintVisits Then
                    Print_OnePatientClaims(Params.Patients(i))
                End If
                Print_PageFooter(Params.Patients(i))
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Removes the wait indicator that CreateReportImage showed, then opens the preview.
    ''' </summary>
    Private Function ShowReport() As Boolean
        WaitDelete()

        RepSys.PreviewReport()

        Return True

    End Function

    ''' <summary>
    ''' Counts one heading row per group plus the item rows in the table named by the group's Type
    ''' followed by "GRPITEMS". For example, two groups with 3 and 4 items give 2 + 7 = 9 rows.
    ''' </summary>
    Private Function GetColumnRowCount(ByVal ColParams As ArrayList) As Integer
        Dim RowCount As Integer = 0
        Dim dv As DataView
        Dim dx As DiagProcCol

        For i As Integer = 0 To ColParams.Count - 1
            dx = CType(ColParams(i), DiagProcCol)
            RowCount += 1
            dv = DM.GetData("select * from " & dx.Type & "GRPITEMS where ID" & dx.Type & "GRP=" & dx.Id.ToString)
            RowCount += dv.Count
        Next

        Return RowCount

    End Function

    ''' <summary>
    ''' Maps a flat row index to a heading or an item string, using the same numbering as
    ''' GetColumnRowCount. With groups A (3 items) and B (4 items), index 0 is A's heading and 1 to
    ''' 3 are A's items. Index 4 matches RowCount 4 and returns B's heading. Index 5 becomes 5 - 4 -
    ''' 1 = 0, B's first item.
    ''' </summary>
    Private Function GetColumnItem(ByVal ColParams As ArrayList, ByVal Index As Integer) As String
        Dim i, iRow As Integer
        Dim Result As String = ""
        Dim RowCount As Integer = 0
        Dim dr As DataRow = Nothing
        Dim OldCount As Integer

        ' Reset on each call, so the caller sees True only for a heading.
        IsGroupName = False
        If ColParams.Count <= 0 Then Return Result
        If Index = 0 Then
            IsGroupName = True
            Return CType(ColParams(0), DiagProcCol).Name.Trim
        End If

        For i = 0 To ColParams.Count - 1
            OldCount = RowCount
            RowCount += 1
            RowCount += DM.GetData("select * from " & CType(ColParams(i), DiagProcCol).Type & "GRPITEMS where ID" & CType(ColParams(i), DiagProcCol).Type & "GRP=" & CType(ColParams(i), DiagProcCol).Id.ToString).Count
            ' RowCount is the index of the next group's heading, so equality means the heading,
            ' and a larger value means the row lies inside group i.
            If RowCount >= Index Then
                If RowCount = Index Then
                    IsGroupName = True
                    Return CType(ColParams(i + 1), DiagProcCol).Name.Trim
                Else
                    Index = Index - OldCount - 1
                    ' DIAG groups read IDDIAGNOSE, and any other type reads IDPROCCODE. The id is
                    ' then turned into "code name" through DM.Diagnos or DM.Procs.
                    If CType(ColParams(i), DiagProcCol).Type = "DIAG" Then
                        iRow = CType(DM.GetData("select IDDIAGNOSE from " & CType(ColParams(i), DiagProcCol).Type & "GRPITEMS where ID" & CType(ColParams(i), DiagProcCol).Type & "GRP=" & CType(ColParams(i), DiagProcCol).Id.ToString)(Index).Item(0), Integer)
                        dr = DM.Diagnos.GetRowById(iRow)
                        If Not dr Is Nothing Then Return DM.Diagnos.GetCodeById(iRow) & " " & DM.Diagnos.GetNameById(iRow)
                    Else
                        iRow = CType(DM.GetData("select IDPROCCODE from " & CType(ColParams(i), DiagProcCol).Type & "GRPITEMS where ID" & CType(ColParams(i), DiagProcCol).Type & "GRP=" & CType(ColParams(i), DiagProcCol).Id.ToString)(Index).Item(0), Integer)
                        dr = DM.Procs.GetRowById(iRow)
                        If Not dr Is Nothing Then Return DM.Procs.GetCodeById(iRow).Trim & " " & DM.Procs.GetNameById(iRow).Trim

                    End If
                    ' An item whose id has no matching row prints as an empty string.
                    Return ""
                End If
            End If
        Next

        Return Result

    End Function

    ''' <summary>
    ''' Starts a new page with only the page header when CurY is past 950, and resumes at 130.
    ''' </summary>
    Private Sub CheckNewPage(ByVal Prov As arProviders.drProvider)
        If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(Prov)
            CurY = 130
        End If
    End Sub

    '***********IDisposable Interface Implementation ***********
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        Return
    End Sub

#Region "Report Params Class"
    ''' <summary>
    ''' Holds the report options and inputs. RepType defaults to "SUPERBILL".
    ''' </summary>
    Public Class RptParams
        Implements IDisposable
        Public RepType As String = "SUPERBILL"

        Public IsProviderInfo, IsCompanyInfo, IsNewPatient, IsLastVisit, IsSelected As Boolean
        Public IsGroups, IsPrintLastVisit, IsPrintAllPriorVisits As Boolean
        Public IsPrintPatientBalanceDue, IsOnePatientOnly, IsPrintAppointmentDate, IsFromSchedule As Boolean
        Public IsPrintVisits As Boolean = False
        Public DiagCodes As New arDiagCodes
        Public ProcCodes As New arProcs

        Public SelectedIdsDiags As New arIds
        Public SelectedIdsProcs As New arIds
        Public SelectedIdsDiagGroups As New arIds
        Public selectedIdsProcGroups As New arIds
        Public SelectedDiagGroups As New arDiagGroups
        Public SelectedProcGroups As New arProcGroups

        Public DiagGroups As arDiagGroups
        Public ProcGroups As arProcGroups

        ''' <summary>
        ''' Not created by the constructor; in last-visit mode Print_TableDetails fills them.
        ''' </summary>
        Public SelectedDiagCodes As arDiagCodes
        Public SelectedProcCodes As arProcs
        Public Patients As arPatients


        ''' <summary>
        ''' Each list holds DiagProcCol entries whose Type and Id name a group table; a group's rows
        ''' are its items.
        ''' </summary>
        Public ReportCol1 As New ArrayList
        Public ReportCol2 As New ArrayList
        Public ReportCol3 As New ArrayList

        ''' <summary>
        ''' The defaults pair the flags as opposites: provider info instead of company info, last
        ''' visit instead of selected codes, and last visit printed instead of all prior visits. The
        ''' balance due is shown.
        ''' </summary>
        Public Sub New()
            IsProviderInfo = True
            IsCompanyInfo = Not IsProviderInfo
            IsNewPatient = False
            IsLastVisit = True
            IsSelected = Not IsLastVisit
            IsPrintLastVisit = True
            IsPrintAllPriorVisits = Not IsPrintLastVisit
            IsPrintPatientBalanceDue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            Return
        End Sub

    End Class

#End Region


End Class
