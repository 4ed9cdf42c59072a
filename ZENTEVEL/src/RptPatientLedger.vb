''' <summary>
''' Builds a paged "Patient Ledger" report with RepSys and then opens its preview. RunReport calls
''' CreateReportImage, which creates a new RepSys and, for each patient id in the RptParams list,
''' starts a page with a header, prints payment totals, and then for every claim prints its service
''' lines followed by a table of payments and adjustments that ends with the claim balance. All
''' drawing methods share the CurY vertical cursor and the CurPage counter: each one writes at CurY
''' and moves it down, and Print_CheckNewPage starts a new page with repeated headers once CurY
''' passes 950. When IsServDate is True, the claim queries are limited to DOS within
''' ReportFrom–ReportTo, and the header shows that range. The constructor sets the column rules
''' LnX1–LnX7 and the text offsets DnX1–DnX6, and the table methods share them.
''' </summary>
Public Class RptPatientLedger : Implements IDisposable

    ''' <summary>
    ''' Options supplied by the caller. IdPatients has no default and must be filled before
    ''' RunReport, because CreateReportImage reads its Count and converts each item with CInt.
    ''' ReportFrom and ReportTo both default to the current moment and are applied only when
    ''' IsServDate is True.
    ''' </summary>
    Public Class RptParams : Implements IDisposable
        Public RepType As String = "PATLEDGER"
        Public ReportFrom As Date = Date.Now
        Public ReportTo As Date = Date.Now
        Public IsServDate As Boolean = True
        Public IdPatients As ArrayList
        ''' <summary>
        ''' Calls the overridable hook and then suppresses finalization. The hook body is empty, so
        ''' nothing is released.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub
    End Class

    Private Params As RptParams
    Private RepSys As RepSys
    ''' <summary>
    ''' Counts pages across the whole run and is never reset per patient, so numbering continues: if
    ''' the first patient fills two pages, the second patient's first page is "Page: 3".
    ''' </summary>
    Private CurPage As Integer

    ''' <summary>
    ''' Vertical drawing position shared by every Print_ method. It grows downward: the header uses
    ''' y 25–115, the body starts at 160, and a page break happens above 950.
    ''' </summary>
    Private CurY As Integer

    ''' <summary>
    ''' X positions of the vertical rules of the six-column payment table. LnX1 and LnX7 are the
    ''' outer edges.
    ''' </summary>
    Private LnX1 As Integer
    Private LnX2 As Integer
    Private LnX3 As Integer
    Private LnX4 As Integer
    Private LnX5 As Integer
    Private LnX6 As Integer
    Private LnX7 As Integer

    ''' <summary>
    ''' Text start for each column, 5 units right of its rule. For example, DnX2 = 130 + 5 = 135, so
    ''' text does not touch the line.
    ''' </summary>
    Private DnX1 As Integer
    Private DnX2 As Integer
    Private DnX3 As Integer
    Private DnX4 As Integer
    Private DnX5 As Integer
    Private DnX6 As Integer

    Public Sub New(ByVal oParams As RptParams)
        Params = oParams

        LnX1 = 50
        LnX2 = 130
        LnX3 = 325
        LnX4 = 420
        LnX5 = 625
        LnX6 = 710
        LnX7 = 800

        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        DnX4 = LnX4 + 5
        DnX5 = LnX5 + 5
        DnX6 = LnX6 + 5
    End Sub

    Public Sub RunReport()
        Dim Res As Boolean

        ' CreateReportImage returns True on every path shown, so the preview opens as soon as all
        ' patients have been drawn.
        Res = CreateReportImage()
        If Res = False Then 'No data or Cancel
            Exit Sub
        End If

        ShowReport()
    End Sub

    Private Function CreateReportImage() As Boolean
        Dim i1 As Integer
        Dim nIdPatient As Integer

        ' Matched by WaitDelete at the start of ShowReport, so the wait indicator stays up for the
        ' whole build.
        Main.WaitShow()

        ' Must run before any drawing, because every Print_ method writes into the RepSys created
        ' here.
        Print_Init()

        ' Patients are printed in list order. An empty list adds no pages before the preview.
        For i1 = 0 To Params.IdPatients.Count - 1
            nIdPatient = CInt(Params.IdPatients.Item(i1))
            Print_OnePatient(nIdPatient)
        Next

        Return True
    End Function

    ''' <summary>
    ''' Draws every page for one patient. rwPatient1 supplies name, PAN and ID, and rwPatient2
    ''' supplies IDPHYSPROV. Both rows are passed down so that a page break anywhere can reprint the
    ''' header.
    ''' </summary>
    Private Sub Print_OnePatient(ByVal nIdPatient As Integer)
        Dim dv As DataView
        Dim i1 As Integer
        Dim drv As DataRowView
        Dim rwPatient1 As DataRow
        Dim rwPatient2 As DataRow

        rwPatient1 = Main.DM.Patient.GetRowById1(nIdPatient)
        rwPatient2 = Main.DM.Patient.GetRowById2(nIdPatient)

        ' With IsServDate, only claims whose DOS falls inside the inclusive range are listed.
        ' Otherwise all of the patient's claims are listed.
        If Params.IsServDate = True Then
            dv = Main.DM.GetData("select * from CLAIMS order by DOS" & _
                                  " where IDPATIENT = " & nIdPatient.ToString & _
                                  " and DOS>=" & Main.DtoC(Params.ReportFrom) & _
                                  " and DOS<=" & Main.DtoC(Params.ReportTo))
        Else
            dv = Main.DM.GetData("select * from CLAIMS order by DOS where IDPATIENT = " & nIdPatient.ToString)
        End If

        ' Each patient starts on a fresh page, even when the previous page still has room.
        CurPage = CurPage + 1
        Me.RepSys.AddPage()                                     'Next Sheet of paper

        Print_PageHeader(rwPatient1, rwPatient2, CurPage)       'Print Page Header

        ' Repeats the reset done in Print_PageHeader. Totals are drawn at 160 and 175, just below
        ' the secondary insurance line at 115.
        CurY = 160

        Print_PatientTotal(nIdPatient)

        ' Per claim, the cursor moves 30 before the service lines, 10 before the payment table and
        ' 10 after it, with a page check after each step. For example, CurY 945 + 30 = 975 is
        ' above 950, so a new page starts and CurY becomes 190 (header reset to 160, plus the
        ' 30-high table header).
        For i1 = 0 To dv.Count - 1
            drv = dv.Item(i1)

            CurY = CurY + 30
            Print_CheckNewPage(rwPatient1, rwPatient2)

            Print_PatientClaim(nIdPatient, rwPatient1, rwPatient2, drv)

            CurY = CurY + 10

            Print_CheckNewPage(rwPatient1, rwPatient2)

            Print_PatientPaynAdj(nIdPatient, rwPatient1, rwPatient2, drv)

            CurY = CurY + 10

            Print_CheckNewPage(rwPatient1, rwPatient2)
        Next
    End Sub

    ''' <summary>
    ''' The returned value is not read by RunReport.
    ''' </summary>
    Private Function ShowReport() As Boolean
        Main.WaitDelete()
        Me.RepSys.PreviewReport()

        Return True
    End Function

    ''' <summary>
    ''' Runs for each patient's first page and for every continuation page, so provider, patient and
    ''' insurance details repeat on all pages.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal rwPatient1 As DataRow, ByVal rwPatient2 As DataRow, ByVal nPage As Integer)
        Dim rwIns1 As DataRow
        Dim rwIns2 As DataRow
        Dim rwInsur1 As DataRow
        Dim rwInsur2 As DataRow
        Dim ProviderName As String = ""

        ' The provider is the physician row referenced by rwPatient2's IDPHYSPROV.
        ProviderName = Main.DM.Patient.GetFullName(Main.DM.Phys.GetRowById2(CInt(rwPatient2.Item("IDPHYSPROV"))))

        Me.RepSys.AddRectangle(50, 800, 25, 150, "1")             'Logo
        Me.RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")      'Page
        Me.RepSys.AddText(60, 200, 75, Main.PrintDate(), "L", "3") 'Date

        Me.RepSys.AddText(50, 800, 30, "Patient Ledger", "C", "1")       'Title
        Me.RepSys.AddText(50, 390, 55, "Provider:", "R", "2")
        Me.RepSys.AddText(400, 795, 55, ProviderName, "L", "3")

        ' With a date range, the PAN value is narrowed to 410–515 so "Date of Service" fits on the
        ' same line at y 75. Without a range, PAN runs to 795.
        If Params.IsServDate = True Then
            Me.RepSys.AddText(50, 190, 75, "Patient:", "R", "2")
            Me.RepSys.AddText(195, 365, 75, Main.DM.Patient.GetFullName(rwPatient1), "L", "3")
            Me.RepSys.AddText(365, 405, 75, "PAN:", "R", "2")
            Me.RepSys.AddText(410, 515, 75, CStr(rwPatient1.Item("PAN")).Trim, "L", "3")
            Me.RepSys.AddText(50, 625, 75, "Date of Service:", "R", "2")
            Me.RepSys.AddText(630, 795, 75, Main.GetDateAsString224(Params.ReportFrom) & _
                                            " - " & _
                                            Main.GetDateAsString224(Params.ReportTo), "L", "3")
        Else
            Me.RepSys.AddText(50, 190, 75, "Patient:", "R", "2")
            Me.RepSys.AddText(195, 365, 75, Main.DM.Patient.GetFullName(rwPatient1), "L", "3")
            Me.RepSys.AddText(365, 405, 75, "PAN:", "R", "2")
            Me.RepSys.AddText(410, 795, 75, CStr(rwPatient1.Item("PAN")).Trim, "L", "3")
        End If

        ' The policy rows (rwIns) hold IDNO and GROUPNO. The insurer rows looked up from their
        ' IDINSUR hold the printed NAME.
        rwIns1 = Main.DM.GetInsRowByType(CInt(rwPatient1.Item("ID")), "Primary")
        rwIns2 = Main.DM.GetInsRowByType(CInt(rwPatient1.Item("ID")), "Secondary")

        If rwIns1 Is Nothing Then
            rwInsur1 = Nothing
        Else
            rwInsur1 = Main.DM.Insur.GetRowById(CInt(rwIns1.Item("IDINSUR")))
        End If

        If rwIns2 Is Nothing Then
            rwInsur2 = Nothing
        Else
            rwInsur2 = Main.DM.Insur.GetRowById(CInt(rwIns2.Item("IDINSUR")))
        End If

        ' Each insurance line is printed only when both the policy row and the insurer row are
        ' found. A missing primary leaves y 95 blank; the secondary line does not move up.
        If rwInsur1 Is Nothing = False Then
            Me.RepSys.AddText(50, 190, 95, "Primary:", "R", "2")
            Me.RepSys.AddText(195, 380, 95, CStr(rwInsur1.Item("NAME")).Trim, "L", "3")
            Me.RepSys.AddText(50, 405, 95, "ID:", "R", "2")
            Me.RepSys.AddText(410, 575, 95, CStr(rwIns1.Item("IDNO")).Trim, "L", "3")
            Me.RepSys.AddText(50, 625, 95, "Group:", "R", "2")
            Me.RepSys.AddText(630, 795, 95, CStr(rwIns1.Item("GROUPNO")).Trim, "L", "3")
        End If

        If rwInsur2 Is Nothing = False Then
            Me.RepSys.AddText(50, 190, 115, "Secondary:", "R", "2")
            Me.RepSys.AddText(195, 380, 115, CStr(rwInsur2.Item("NAME")).Trim, "L", "3")
            Me.RepSys.AddText(50, 405, 115, "ID:", "R", "2")
            Me.RepSys.AddText(410, 575, 115, CStr(rwIns2.Item("IDNO")).Trim, "L", "3")
            Me.RepSys.AddText(50, 625, 115, "Group:", "R", "2")
            Me.RepSys.AddText(630, 795, 115, CStr(rwIns2.Item("GROUPNO")).Trim, "L", "3")
        End If

        ' Print_CheckNewPage depends on this reset so the repeated table header and body restart
        ' below the header block.
        CurY = 160
    End Sub

    ''' <summary>
    ''' Prints two summary lines for the patient, using the same claim filter as the claim list so
    ''' totals cover the same claims.
    ''' </summary>
    Private Sub Print_PatientTotal(ByVal IdPatient As Integer)
        Dim dv1 As DataView
        Dim dv2 As DataView
        Dim dv3 As DataView

        Dim i1 As Integer

        Dim drv As DataRowView

        Dim PatientPayments As Decimal
        Dim PrimaryPayments As Decimal
        Dim SecondaryPayments As Decimal
        Dim TertiaryPayments As Decimal
        Dim OtherPayments As Decimal

        Dim TotalCharges As Decimal
        Dim DOS As Date
        Dim Visits As Decimal

        'Get DataSource
        If Params.IsServDate = True Then
            dv1 = Main.DM.GetData("select ID,TOTALCHARG from CLAIMS where IDPATIENT=" & IdPatient.ToString & _
                                  " and DOS>=" & Main.DtoC(Params.ReportFrom) & _
                                  " and DOS<=" & Main.DtoC(Params.ReportTo))
            dv2 = Main.DM.GetData("select ID,PNBTYPE,PNBTYPE2,AMOUNT from PAYNADJ" & _
                                  " where IDCLAIMS in (select ID from CLAIMS where IDPATIENT=" & IdPatient.ToString & _
                                  " and DOS>=" & Main.DtoC(Params.ReportFrom) & _
                                  " and DOS<=" & Main.DtoC(Params.ReportTo) & _
                                  ")")
            dv3 = Main.DM.GetData("select ID,SERVFROM from TRANSACT where IDCLAIMS in" & _
                                  " (select ID from CLAIMS where IDPATIENT=" & IdPatient.ToString & _
                                  " and DOS>=" & Main.DtoC(Params.ReportFrom) & _
                                  " and DOS<=" & Main.DtoC(Params.ReportTo) & _
                                  ") order by SERVFROM")
        Else
            dv1 = Main.DM.GetData("select ID,TOTALCHARG from CLAIMS where IDPATIENT=" & IdPatient.ToString)
            dv2 = Main.DM.GetData("select ID,PNBTYPE,PNBTYPE2,AMOUNT from PAYNADJ" & _
                                  " where IDCLAIMS in (select ID from CLAIMS where IDPATIENT=" & IdPatient.ToString & ")")
            dv3 = Main.DM.GetData("select ID,SERVFROM from TRANSACT where IDCLAIMS in" & _
                                  " (select ID from CLAIMS where IDPATIENT=" & IdPatient.ToString & ") order by SERVFROM")
        End If

        PrimaryPayments = 0.0
        PatientPayments = 0.0
        TotalCharges = 0.0
        SecondaryPayments = 0.0
        Visits = 0.0

        'Get DOS for Visit computing
        DOS = EMPTYDATE
        ' Starting one day before EMPTYDATE makes the first SERVFROM count as a new visit.
        DOS = DOS.AddDays(-1)
        ' Counts changes between consecutive SERVFROM values, which is why the query sorts by
        ' SERVFROM. For example, lines on 3/1, 3/1 and 3/4 give 2 visits.
        For i1 = 0 To dv3.Count - 1
            If DOS <> CDate(dv3.Item(i1).Item("SERVFROM")) Then
                DOS = CDate(dv3.Item(i1).Item("SERVFROM"))
                Visits = Visits + 1
            End If
        Next

        'Compute Total Charges
        For i1 = 0 To dv1.Count - 1
            ' Sums claim-level TOTALCHARG. Individual transaction charges are not added here.
            TotalCharges = TotalCharges + CDec(dv1.Item(i1).Item("TOTALCHARG"))
        Next

        'Compute Payments
        For i1 = 0 To dv2.Count - 1
            drv = dv2.Item(i1)
            ' Only rows whose PNBTYPE is CN_PAYMENT_1 are counted, so billed, adjustment, refund
            ' and other types do not change any total. Inside payments, PNBTYPE2 selects the
            ' bucket, and lawyer and document payments add to no printed total.
            Select Case CInt(drv.Item("PNBTYPE"))
                Case CN_PAYMENT_1
                    Select Case CInt(drv.Item("PNBTYPE2"))
                        Case CN_PRIMARY_1
                            PrimaryPayments = PrimaryPayments + CDec(drv.Item("AMOUNT"))
                        Case CN_SECONDARY_2
                            SecondaryPayments = SecondaryPayments + CDec(drv.Item("AMOUNT"))
                        Case CN_TERTIARY_6
                            TertiaryPayments = TertiaryPayments + CDec(drv.Item("AMOUNT"))
                        Case CN_SECONDARY_2
                            OtherPayments = OtherPayments + CDec(drv.Item("AMOUNT"))
                        Case CN_PATIENT_3
                            PatientPayments = PatientPayments + CDec(drv.Item("AMOUNT"))
                        Case CN_LAWYER_4
                        Case CN_DOCS_5
                    End Select

            End Select
        Next

        ' The two summary lines sit at CurY and CurY + 15. CurY is left at 175, and the first
        ' claim adds 30 before it draws.
        Me.RepSys.AddText(Me.LnX1, 1000, CurY, "Totals", "L", "4")
        Me.RepSys.AddText(225, 1000, CurY, "Primary Payments:", "L", "4")
        Me.RepSys.AddText(350, 1000, CurY, Main.GetMoneyString(PrimaryPayments), "L", "5")
        Me.RepSys.AddText(440, 1000, CurY, "Patient Payments:", "L", "4")
        Me.RepSys.AddText(545, 1000, CurY, Main.GetMoneyString(PatientPayments), "L", "5")
        CurY = CurY + 15
        Me.RepSys.AddText(Me.LnX1, 1000, CurY, "Total Charges:", "L", "4")
        Me.RepSys.AddText(140, 1000, CurY, Main.GetMoneyString(TotalCharges), "L", "5")
        Me.RepSys.AddText(225, 1000, CurY, "Secondary Payments:", "L", "4")
        Me.RepSys.AddText(350, 1000, CurY, Main.GetMoneyString(SecondaryPayments), "L", "5")
        Me.RepSys.AddText(505, 1000, CurY, "Visits:", "L", "4")
        Me.RepSys.AddText(545, 1000, CurY, Visits.ToString, "L", "5")

        ' Empties the tables behind the three views once the totals have been drawn.
        dv1.Table.Clear()
        dv1.Dispose()
        dv1 = Nothing

        dv2.Table.Clear()
        dv2.Dispose()
        dv2 = Nothing

        dv3.Table.Clear()
        dv3.Dispose()
        dv3 = Nothing

        Exit Sub
    End Sub

    ''' <summary>
    ''' Draws one claim's transaction lines. The first transaction also prints a claim line
    ''' (diagnosis, total, optional time) and the column labels; later transactions print only
    ''' values under those labels.
    ''' </summary>
    Private Sub Print_PatientClaim(ByVal nIdPatient As Integer, ByVal rwPatient1 As DataRow, ByVal rwPatient2 As DataRow, ByVal rwClaim As DataRowView)
        Dim dv As DataView
        Dim i1 As Integer
        Dim drv As DataRowView

        Dim sDiagCodes As String
        Dim sDiag1 As String
        Dim sDiag2 As String
        Dim sDiag3 As String
        Dim sDiag4 As String
        Dim sDateOfServ As String
        Dim sDateOfServTo As String
        Dim sDateOfServRange As String
        Dim sProcCode As String
        Dim sModif1 As String
        Dim sModif2 As String
        Dim sModif3 As String
        Dim sModif4 As String
        Dim sModifiers As String
        Dim sUnitsDays As String
        Dim sUnitCharg As String
        Dim sAnesMin As String
        Dim nIdClaim As Integer
        Dim YInc As Integer

        ' YInc is used as the left x of this block (50, the same as LnX1). Columns are offsets
        ' from it, e.g. procedure at 50 + 347 = 397.
        YInc = 50

        nIdClaim = CInt(rwClaim.Item("ID"))

        dv = Main.DM.GetData("select * from TRANSACT where IDCLAIMS=" & nIdClaim.ToString)

        ' A claim with no transactions prints nothing and leaves CurY unchanged.
        If dv.Count > 0 Then
            For i1 = 0 To dv.Count - 1
                ' The check runs before each line, so a break can fall between transaction lines.
                ' Print_CheckNewPage then also draws the payment table header.
                Print_CheckNewPage(rwPatient1, rwPatient2)

                drv = dv.Item(i1)

                sDiag1 = ""
                sDiag2 = ""
                sDiag3 = ""
                sDiag4 = ""

                sDateOfServ = ""
                sDateOfServTo = ""
                sDateOfServRange = ""
                sProcCode = ""

                sUnitsDays = "0.00"
                sUnitCharg = "???"
                sAnesMin = "????"

                sModif1 = ""
                sModif2 = ""
                sModif3 = ""
                sModif4 = ""
                sModifiers = ""

                '*** Get Diagnosis Code
                sDiag1 = Main.DM.Diagnos.GetCodeById(CInt(drv.Item("IDDIAGNOS"))).Trim
                sDiag2 = Main.DM.Diagnos.GetCodeById(CInt(drv.Item("IDDIAGNOS2"))).Trim
                sDiag3 = Main.DM.Diagnos.GetCodeById(CInt(drv.Item("IDDIAGNOS3"))).Trim
                sDiag4 = Main.DM.Diagnos.GetCodeById(CInt(drv.Item("IDDIAGNOS4"))).Trim

                ' Codes after the first get a ", " prefix only when present. For example, A,
                ' empty, C, empty joins to "A, C".
                If sDiag2.Length > 0 Then
                    sDiag2 = ", " & sDiag2
                End If

                If sDiag3.Length > 0 Then
                    sDiag3 = ", " & sDiag3
                End If

                If sDiag4.Length > 0 Then
                    sDiag4 = ", " & sDiag4
                End If

                ' When the first code is empty, the joined text begins with a comma, which is
                ' removed here.
                sDiagCodes = (sDiag1 & sDiag2 & sDiag3 & sDiag4).Trim
                If sDiagCodes.Length > 0 Then
                    If sDiagCodes.Substring(0, 1) = "," Then
                        sDiagCodes = sDiagCodes.Substring(1)
                    End If
                End If

                sDateOfServ = CDate(drv.Item("SERVFROM")).ToShortDateString
                sDateOfServTo = CDate(drv.Item("SERVTO")).ToShortDateString

                sProcCode = Main.DM.ProcCode.GetCodeById(CInt(drv.Item("IDPROCCODE"))).Trim

                sModif1 = Main.DM.Modifier.GetCodeById(CInt(drv.Item("IDMODIF1"))).Trim
                sModif2 = Main.DM.Modifier.GetCodeById(CInt(drv.Item("IDMODIF2"))).Trim
                sModif3 = Main.DM.Modifier.GetCodeById(CInt(drv.Item("IDMODIF3"))).Trim
                sModif4 = Main.DM.Modifier.GetCodeById(CInt(drv.Item("IDMODIF4"))).Trim

                ' Modifiers are joined the same way as diagnoses, but with a bare comma, e.g.
                ' "25,59".
                If sModif2.Length > 0 Then
                    sModif2 = "," & sModif2
                End If

                If sModif3.Length > 0 Then
                    sModif3 = "," & sModif3
                End If

                If sModif4.Length > 0 Then
                    sModif4 = "," & sModif4
                End If

                sModifiers = (sModif1 & sModif2 & sModif3 & sModif4).Trim
                If sModifiers.Length > 0 Then
                    If sModifiers.Substring(0, 1) = "," Then
                        sModifiers = sModifiers.Substring(1)
                    End If
                End If

                ' The first line adds the claim's MININUNITS and MINUTCHARG to its own units and
                ' charge. For example, 1 claim unit + 2 line units shows 3.
                If i1 = 0 Then
                    sUnitsDays = (CDec(rwClaim.Item("MININUNITS")) + CDec(drv.Item("UNITSDAYS"))).ToString.Trim
                Else
                    sUnitsDays = CDec(drv.Item("UNITSDAYS")).ToString.Trim
                End If

                If i1 = 0 Then
                    sUnitCharg = (CDec(rwClaim.Item("MINUTCHARG")) + (CDec(drv.Item("UNITSCHARG")))).ToString.Trim
                Else
                    sUnitCharg = (CDec(drv.Item("UNITSCHARG"))).ToString.Trim
                End If

                sDateOfServRange = sDateOfServ & "-" & sDateOfServTo

                ' The time comes from the claim, not the line, so it is the same for every
                ' transaction. It shows "NA" when both conversions give empty text and only the
                ' dash remains.
                sAnesMin = GetTimeMilString(CStr(rwClaim.Item("ANESFROM"))) & "-" & _
                           GetTimeMilString(CStr(rwClaim.Item("ANESTO")))
                sAnesMin = sAnesMin.Trim
                If sAnesMin = "-" Then
                    sAnesMin = "NA"
                End If

                ' The claim line uses the first transaction's diagnosis codes. Codes from later
                ' transactions do not appear.
                If i1 = 0 Then
                    Me.RepSys.AddText(YInc, 500, CurY, "Diagnosis:", "L", "4")
                    Me.RepSys.AddText(YInc + 80, 500, CurY, sDiagCodes, "L", "5")

                    Me.RepSys.AddText(YInc + 270, 500, CurY, "Total:", "L", "4")
                    Me.RepSys.AddText(YInc + 320, 500, CurY, CDec(rwClaim.Item("TOTALCHARG")).ToString, "L", "5")
                    If Main.LC.EnbAnesMinutes = True Then
                        If i1 = 0 Then
                            Me.RepSys.AddText(YInc + 410, 900, CurY, "Time:", "L", "4")
                        End If
                        Me.RepSys.AddText(YInc + 450, 900, CurY, sAnesMin, "L", "5")
                    End If
                    CurY = CurY + 20
                End If

                ' Labels print once, on the first line. Every later value lands in the same x
                ' column beneath them.
                If i1 = 0 Then
                    Me.RepSys.AddText(YInc, 500, CurY, "Date of Service:", "L", "4")
                End If
                Me.RepSys.AddText(YInc + 110, 900, CurY, sDateOfServRange, "L", "5")

                If i1 = 0 Then
                    Me.RepSys.AddText(YInc + 270, 900, CurY, "Procedure:", "L", "4")
                End If
                Me.RepSys.AddText(YInc + 347, 900, CurY, sProcCode, "L", "5")
                If i1 = 0 Then
                    Me.RepSys.AddText(YInc + 410, 900, CurY, "Modifier:", "L", "4")
                End If
                Me.RepSys.AddText(YInc + 475, 900, CurY, sModifiers, "L", "5")
                If i1 = 0 Then
                    Me.RepSys.AddText(YInc + 540, 900, CurY, "Units:", "L", "4")
                End If
                ' Units and amount are right-aligned so decimal values line up down the column.
                Me.RepSys.AddText(YInc + 585, 675, CurY, sUnitsDays, "R", "5")
                If i1 = 0 Then
                    Me.RepSys.AddText(YInc + 640, 900, CurY, "Amount:", "L", "4")
                End If
                Me.RepSys.AddText(YInc + 690, 800, CurY, sUnitCharg, "R", "5")

                ' Each transaction line is 20 units high.
                CurY = CurY + 20

            Next
        End If

    End Sub

    ''' <summary>
    ''' Draws header, rows and balance in that order. Header and rows advance CurY; the balance row
    ''' does not.
    ''' </summary>
    Private Sub Print_PatientPaynAdj(ByVal nIdPatient As Integer, ByVal rwPatient1 As DataRow, ByVal rwPatient2 As DataRow, ByVal rwClaim As DataRowView)

        Print_TableHeader()

        Print_TableDetails(CInt(rwClaim.Item("ID")), rwPatient1, rwPatient2)

        Print_TableTotal(rwClaim)
    End Sub


    ''' <summary>
    ''' Draws a boxed row 30 high with a rule at each column boundary and advances CurY by 30.
    ''' Print_CheckNewPage also calls it, so continuation pages repeat it.
    ''' </summary>
    Private Sub Print_TableHeader()
        Dim Rowh As Integer

        Rowh = 30

        Me.RepSys.AddRectangle(Me.LnX1, Me.LnX7, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLine(Me.LnX2, Me.LnX2, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLine(Me.LnX3, Me.LnX3, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLine(Me.LnX4, Me.LnX4, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLine(Me.LnX5, Me.LnX5, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLine(Me.LnX6, Me.LnX6, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLine(Me.LnX7, Me.LnX7, CurY, CurY + Rowh, "1")

        Me.RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "Date", "L", "4")
        Me.RepSys.AddText(DnX2, DnX2 + 200, CurY + 5, "Payer", "L", "4")
        Me.RepSys.AddText(DnX3, DnX3 + 200, CurY + 5, "Transaction", "L", "4")
        Me.RepSys.AddText(DnX4, DnX4 + 200, CurY + 5, "Type", "L", "4")
        ' Amount is right-aligned to end 5 left of the LnX6 rule (710 - 5 = 705).
        Me.RepSys.AddText(DnX5, Me.LnX6 - 5, CurY + 5, "Amount", "R", "4")
        Me.RepSys.AddText(DnX6, DnX6 + 200, CurY + 5, "Check", "L", "4")

        CurY = CurY + Rowh
    End Sub

    ''' <summary>
    ''' Rows are listed by PNBDATE. A claim without payment rows shows only the header and the
    ''' balance row.
    ''' </summary>
    Private Sub Print_TableDetails(ByVal nIdClaim As Integer, ByVal rwPatient1 As DataRow, ByVal rwPatient2 As DataRow)
        Dim dv As DataView
        Dim i1 As Integer
        Dim drv As DataRowView

        dv = Main.DM.GetData("select * from PAYNADJ order by PNBDATE where IDCLAIMS=" & nIdClaim.ToString)
        If dv.Count > 0 Then
            For i1 = 0 To dv.Count - 1
                drv = dv.Item(i1)
                Print_TableDetailsOneLine(i1, drv, rwPatient1, rwPatient2)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Draws one 20-high row. Each row draws its own vertical rules and a bottom line at CurY + 20,
    ''' so the grid closes after any number of rows.
    ''' </summary>
    Private Sub Print_TableDetailsOneLine(ByVal nLine As Integer, ByVal rwPaynAdj As DataRowView, ByVal rwPatient1 As DataRow, ByVal rwPatient2 As DataRow)
        ' Runs before drawing, so a row never starts below 950.
        Print_CheckNewPage(rwPatient1, rwPatient2)

        Dim IdPayType As Integer
        Dim PayType2 As Integer   '1=Primary, 2=Secondary, 3=Patient
        Dim PayType As String
        Dim dt As Date
        Dim rwIns1 As DataRow
        Dim rwIns2 As DataRow
        Dim amount As Decimal
        Dim Payer As String
        Dim TransType As String
        Dim sDate, sAmount, sCheck As String
        Dim Rowh As Integer

        Rowh = 20

        Me.RepSys.AddLine(Me.LnX1, Me.LnX1, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLine(Me.LnX2, Me.LnX2, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLine(Me.LnX3, Me.LnX3, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLine(Me.LnX4, Me.LnX4, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLine(Me.LnX5, Me.LnX5, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLine(Me.LnX6, Me.LnX6, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLine(Me.LnX7, Me.LnX7, CurY, CurY + Rowh, "1")

        Me.RepSys.AddLine(Me.LnX1, Me.LnX7, CurY + 20, CurY + 20, "1")

        'Load Variables
        dt = CDate(rwPaynAdj.Item("PNBDATE"))
        sDate = dt.ToShortDateString
        ' Every branch of both Select blocks below assigns TransType, PayType and Payer, so these
        ' placeholders are always replaced.
        Payer = "???"
        TransType = "???"
        PayType = "???"

        amount = CDec(rwPaynAdj.Item("AMOUNT"))
        sAmount = amount.ToString
        sCheck = CStr(rwPaynAdj.Item("CHECKNO"))
        IdPayType = CInt(rwPaynAdj.Item("PNBTYPE"))
        PayType2 = CInt(rwPaynAdj.Item("PNBTYPE2"))

        'Transaction Type
        Select Case IdPayType
            ' An unknown PNBTYPE shows "?".
            Case CN_PAYMENT_1
                TransType = "Payment"
            Case CN_BILLED_2
                TransType = "Billed"
            Case CN_ADJUSTMENTS_3
                TransType = "Adjustments"
            Case CN_REFUND_4
                TransType = "Refund"
            Case CN_COPAY_5
                TransType = "Co-Pay"
            Case CN_DEDUCTIBLE_BILLED_6
                TransType = "Deduc-Bill"
            Case CN_DOCUMENT_7
                TransType = "Document"
            Case CN_REASSIGN_8
                TransType = "Reassign"
            Case CN_DEDUCTIBLE_PAYMENT_9
                TransType = "Deduc-Pay"
            Case CN_PAT_RESPONSIBILITY_10
                TransType = "Pat Response"
            Case Else
                TransType = "?"
        End Select

        ' The patient's policies are looked up again for each row. The insurer shown is the policy
        ' current at print time, not one stored on the row.
        rwIns1 = Main.DM.GetInsRowByType(CInt(rwPatient1.Item("ID")), "Primary")
        rwIns2 = Main.DM.GetInsRowByType(CInt(rwPatient1.Item("ID")), "Secondary")

        ' For types 1 and 2, the row shows its payment-type name and the insurer of that rank, or
        ' a blank payer when the patient has no such policy. Patient and lawyer rows show no
        ' payment type.
        Select Case PayType2
            Case 1
                PayType = Main.DM.PayType.GetNameById(CInt(rwPaynAdj.Item("IDPAYTYPE"))).Trim
                If rwIns1 Is Nothing Then
                    Payer = ""
                Else
                    Payer = Main.DM.Insur.GetNameById(CInt(rwIns1.Item("IDINSUR"))).Trim
                End If
            Case 2
                PayType = Main.DM.PayType.GetNameById(CInt(rwPaynAdj.Item("IDPAYTYPE"))).Trim
                If rwIns2 Is Nothing Then
                    Payer = ""
                Else
                    Payer = Main.DM.Insur.GetNameById(CInt(rwIns2.Item("IDINSUR"))).Trim
                End If
            Case CN_PATIENT_3
                PayType = ""
                Payer = "Patient"
            Case CN_LAWYER_4
                PayType = ""
                Payer = "Lawyer"
            Case Else
                PayType = ""
                Payer = "?"
        End Select

        Me.RepSys.AddText(DnX1, 900, CurY, sDate, "L", "5")
        Me.RepSys.AddText(DnX2, 900, CurY, Payer, "L", "5")
        Me.RepSys.AddText(DnX3, 900, CurY, TransType, "L", "5")
        Me.RepSys.AddText(DnX4, 900, CurY, PayType, "L", "5")
        ' The amount uses plain Decimal.ToString, while the totals block uses Main.GetMoneyString.
        Me.RepSys.AddText(DnX5, Me.LnX6 - 5, CurY, sAmount, "R", "5")
        Me.RepSys.AddText(DnX6, 795, CurY, sCheck, "L", "5")

        CurY = CurY + Rowh

    End Sub

    ''' <summary>
    ''' Draws the claim BALANCE in a row under the first two columns without moving CurY. Spacing
    ''' comes from the caller. For example, with CurY 500 the row spans 500–520, and the next claim
    ''' starts at 500 + 10 + 30 = 540.
    ''' </summary>
    Private Sub Print_TableTotal(ByVal rwClaim As DataRowView)
        Dim Rowh As Integer
        Dim Bal As String

        Rowh = 20

        Bal = CDec(rwClaim.Item("BALANCE")).ToString

        Me.RepSys.AddLineHor(Me.LnX1, Me.LnX3, CurY + Rowh, "1")
        Me.RepSys.AddLineVer(Me.LnX1, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLineVer(Me.LnX2, CurY, CurY + Rowh, "1")
        Me.RepSys.AddLineVer(Me.LnX3, CurY, CurY + Rowh, "1")

        Me.RepSys.AddText(DnX1, 1000, CurY, "Amount Due:", "L", "4")
        Me.RepSys.AddText(DnX2, 1000, CurY, Bal, "L", "5")
    End Sub


    ''' <summary>
    ''' When CurY is above 950, a new page starts, the header resets CurY to 160, and the table
    ''' header moves it to 190 before drawing continues.
    ''' </summary>
    Private Sub Print_CheckNewPage(ByVal rwPatient1 As DataRow, ByVal rwPatient2 As DataRow)
        Const Bot As Integer = 950

        If CurY > Bot Then
            CurPage = CurPage + 1
            Me.RepSys.AddPage()         'Next Sheet of paper
            Print_PageHeader(rwPatient1, rwPatient2, CurPage)
            Print_TableHeader()
        End If
    End Sub

    ''' <summary>
    ''' Each run gets a new RepSys, so calling RunReport again builds a separate report.
    ''' </summary>
    Private Sub Print_Init()
        Me.RepSys = New RepSys("Patient Ledger")
    End Sub

    ''' <summary>
    ''' Only suppresses finalization; the overridable hook has an empty body, and RepSys is not
    ''' disposed here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

End Class
