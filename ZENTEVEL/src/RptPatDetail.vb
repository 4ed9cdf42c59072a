''' <summary>
''' Builds a multi-page patient detail report. RunReport asks the user to pick patients in a
''' selection dialog, lays out one page per chosen patient in a RepSys document, then previews it,
''' stopping at the first step that returns False. Each page is drawn by a fixed sequence of section
''' printers: header, patient data, visits, financial and insurance. These share the CurY field as a
''' vertical cursor: the header resets it, each section starts at it and moves it down, and
''' Print_OnePatient adds 50-unit gaps between sections. Data comes from row lookups and SQL queries
''' through Main.DM.
''' </summary>
Public Class RptPatDetail
Implements IDisposable

#Region " Property "

    ''' <summary>
    ''' Patient ids chosen in the selection dialog, stored as objects and converted with CInt when
    ''' read; it is replaced with a new list on each GetPatients call and cleared by Dispose.
    ''' </summary>
    Private IdPatients As ArrayList

    ''' <summary>
    ''' Report document that every Print_ method writes into; Print_Init creates a fresh one before
    ''' any page is added, so the section printers must not run before it.
    ''' </summary>
    Private RepSys As RepSys

    ''' <summary>
    ''' Running page number, incremented before each page is added, so the first patient's page is
    ''' numbered 1; nothing here resets it between RunReport calls.
    ''' </summary>
    Private CurPage As Integer = 0
    ''' <summary>
    ''' Vertical position for the next line of text. Print_PageHeader sets it to 110 and each
    ''' section advances it, mostly in steps of 20 per row.
    ''' </summary>
    Private CurY As Integer

    Public Class RptParams
        Implements IDisposable

        Public RepType As String = "PATDETAIL"

        Public Sub Dispose() Implements IDisposable.Dispose

            Dispose(True) 'Call the Protected Overridable Sub Dispose
            GC.SuppressFinalize(Me) 'Take this object off the finalization Queue and 
            'prevent finalization code for this object from executing a second time.

        End Sub

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub
    End Class

#End Region

#Region " Dispose "

    Public Sub Dispose() Implements IDisposable.Dispose

        Dispose(True) 'Call the Protected Overridable Sub Dispose
        GC.SuppressFinalize(Me) 'Take this object off the finalization Queue and 
        'prevent finalization code for this object from executing a second time.

    End Sub

    ''' <summary>
    ''' Only the managed patient list is released, and only when called through the public Dispose;
    ''' the finalizer path (disposing False) does nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If IdPatients IsNot Nothing Then
                IdPatients.Clear()
                IdPatients = Nothing
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Runs the three stages in order, stopping at the first that returns False; in the code shown,
    ''' only a dialog result other than OK in GetPatients ends the run early.
    ''' </summary>
    Public Sub RunReport()

        If GetPatients() = False Then Exit Sub
        If CreateReportImage() = False Then Exit Sub
        If ShowReport() = False Then Exit Sub

    End Sub

#Region " GetPatients "

    ''' <summary>
    ''' Creates a new empty list and passes it to the selection form before showing it. The ids that
    ''' CreateReportImage later prints are read from IdPatients, so the form must leave its
    ''' selection in that list. Returns True only for DialogResult.OK.
    ''' </summary>
    Private Function GetPatients() As Boolean

        IdPatients = New ArrayList

        Main.WaitShow()

        Dim Frm As New FrRptPatDetailSelectPat

        Frm.IdPatients = IdPatients

        Dim Result As DialogResult = Frm.ShowDialog()
        ' The dialog result is read before disposal, so the form can be released before deciding
        ' whether to continue.
        Frm.Dispose()
        If Result = DialogResult.OK Then
            GetPatients = True
        Else
            Return False
        End If

    End Function

#End Region

#Region " CreateReportImage "

    ''' <summary>
    ''' Starts a new document and prints one page per selected id in list order. A duplicated id
    ''' gives a duplicated page, and an empty list leaves a document with no pages.
    ''' </summary>
    Private Function CreateReportImage() As Boolean

        Main.WaitShow()

        Print_Init()

        For i As Integer = 0 To IdPatients.Count - 1
            Dim IdPatient As Integer = CInt(IdPatients(i))
            Print_OnePatient(IdPatient)
        Next

        Return True

    End Function

#End Region

#Region " Print_Init "

    Private Sub Print_Init()

        RepSys = New RepSys("Patient Detail")

    End Sub

#End Region

#Region " Print_OnePatient "

    Private Sub Print_OnePatient(ByVal nIdPatient As Integer)

        ' Two rows are fetched for the same id because the sections read different columns from
        ' each: name, PAN, _DOB and _PROVIDER come from the first row, while address, phone, SSN
        ' and lookup ids come from the second.
        Dim rwPatient1 As DataRow = Main.DM.Patient.GetRowById1(nIdPatient)
        Dim rwPatient2 As DataRow = Main.DM.Patient.GetRowById2(nIdPatient)

        REM New Page
        CurPage += 1
        ' The page must be added before the header and sections, since all later AddText calls in
        ' this method place text on the current page.
        RepSys.AddPage()

        REM Page Header
        Print_PageHeader(rwPatient1, CurPage)

        Print_PatientData(nIdPatient, rwPatient1, rwPatient2)

        ' The 50-unit gaps here separate the sections. For example, patient data ends at CurY 295,
        ' so Visits starts at 345, Financial at 460 and Insurance at 575.
        CurY += 50

        Print_Visits(nIdPatient, rwPatient1, rwPatient2)

        CurY += 50

        Print_Financial(nIdPatient, rwPatient1, rwPatient2)

        CurY += 50

        Print_Insurance(nIdPatient, rwPatient1, rwPatient2)

    End Sub

#End Region

#Region " ShowReport "

    ''' <summary>
    ''' The wait indicator is removed before the preview is shown. This is the only place in this
    ''' class where WaitDelete is called.
    ''' </summary>
    Private Function ShowReport() As Boolean

        REM Ocultar barra espera

        Main.WaitDelete()

        RepSys.PreviewReport()

        Return True

    End Function

#End Region

#Region " Print functions "

#Region " Print_PageHeader "

    ''' <summary>
    ''' Draws the framed title block at the top of the page and then sets CurY to 110, just below
    ''' the rectangle whose bottom is at 100. Print_OnePatient relies on this reset, so every page
    ''' starts its sections at the same height.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal rwPatient1 As DataRow, ByVal nPage As Integer)

        REM Rectangle
        RepSys.AddRectangle(50, 800, 25, 100, "1") 'Left,Right,Top,Bottom)

        REM Text
        RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")
        RepSys.AddText(60, 200, 75, Main.PrintDate(), "L", "3")

        RepSys.AddText(200, 700, 30, "Patient Detail", "C", "1")
        RepSys.AddText(200, 700, 75, Main.DM.Patient.GetFullName(rwPatient1), "C", "2")

        CurY = 110
    End Sub

#End Region

#Region " Print_PatientData "

    ''' <summary>
    ''' Prints a two-column block with labels at x 50 and 350 and their values at x 150 and 500. It
    ''' starts with a heading, which adds 25, then one row every 20. Starting from 110, the PAN row
    ''' lands at 135, Zip at 255 and Referring at 295, and CurY is left on that last row.
    ''' </summary>
    Private Sub Print_PatientData(ByVal nIdPatient As Integer, ByVal rwPatient1 As DataRow, ByVal rwPatient2 As DataRow)

        Dim XLabel As Integer = 50
        Dim XData As Integer = 150
        Dim XLabel2 As Integer = 350
        Dim XData2 As Integer = 500

        RepSys.AddText(XLabel, 500, CurY, "Patient Data", "L", "4")
        CurY += 5
        CurY += 20

        RepSys.AddText(XLabel, 500, CurY, "PAN", "L", "4")
        RepSys.AddText(XData, 500, CurY, CStr(rwPatient1("PAN")), "L", "5")

        RepSys.AddText(XLabel2, 500, CurY, "SSN", "L", "4")
        ' SSN is formatted by Main.FieldSSNToString rather than printed raw, unlike most other
        ' fields in this section.
        RepSys.AddText(XData2, 500, CurY, Main.FieldSSNToString(rwPatient2("SSN")), "L", "5")

        CurY += 20

        RepSys.AddText(XLabel, 500, CurY, "Name", "L", "4")
        RepSys.AddText(XData, 500, CurY, Main.DM.Patient.GetFullName(rwPatient1), "L", "5")

        RepSys.AddText(XLabel2, 500, CurY, "D.O.B.", "L", "4")
        RepSys.AddText(XData2, 500, CurY, CStr(rwPatient1("_DOB")), "L", "5")

        CurY += 20

        RepSys.AddText(XLabel, 500, CurY, "Address 1", "L", "4")
        RepSys.AddText(XData, 500, CurY, CStr(rwPatient2("ADDRESS1")), "L", "5")

        RepSys.AddText(XLabel2, 500, CurY, "Sex", "L", "4")
        RepSys.AddText(XData2, 500, CurY, CStr(rwPatient2("SEX")), "L", "5")

        CurY += 20

        RepSys.AddText(XLabel, 500, CurY, "Address 2", "L", "4")
        RepSys.AddText(XData, 500, CurY, CStr(rwPatient2("ADDRESS2")), "L", "5")

        RepSys.AddText(XLabel2, 500, CurY, "Employment Status", "L", "4")
        ' The employment status, marital status and state columns store ids, which are turned into
        ' display text through their lookup tables.
        RepSys.AddText(XData2, 500, CurY, Main.DM.EmplStat.GetNameById(CInt(rwPatient2("IDEMPLSTAT"))), "L", "5")

        CurY += 20

        RepSys.AddText(XLabel, 500, CurY, "City", "L", "4")
        RepSys.AddText(XData, 500, CurY, CStr(rwPatient2("CITY")), "L", "5")

        RepSys.AddText(XLabel2, 500, CurY, "Marital Status", "L", "4")
        RepSys.AddText(XData2, 500, CurY, Main.DM.Marital.GetNameById(CInt(rwPatient2("IDMARITAL"))), "L", "5")

        CurY += 20

        RepSys.AddText(XLabel, 500, CurY, "State", "L", "4")
        RepSys.AddText(XData, 500, CurY, Main.DM.States.GetCodeById(CInt(rwPatient2("IDSTATE"))), "L", "5")

        RepSys.AddText(XLabel2, 500, CurY, "Home Phone", "L", "4")
        RepSys.AddText(XData2, 500, CurY, CStr(rwPatient2("HOMEPHONE")), "L", "5")

        CurY += 20

        RepSys.AddText(XLabel, 500, CurY, "Zip", "L", "4")
        ' ZIPEXT is appended only when it has non-blank characters. For example, "12345" and
        ' "6789" print as "12345 - 6789", while a blank extension prints just the zip code.
        If (CStr(rwPatient2("ZIPEXT")).Trim.Length > 0) Then
            RepSys.AddText(XData, 500, CurY, CStr(rwPatient2("ZIPCODE")).Trim & " - " & CStr(rwPatient2("ZIPEXT")), "L", "5")
        Else
            RepSys.AddText(XData, 500, CurY, CStr(rwPatient2("ZIPCODE")), "L", "5")
        End If

        RepSys.AddText(XLabel2, 500, CurY, "Work Phone", "L", "4")
        RepSys.AddText(XData2, 500, CurY, CStr(rwPatient2("WORKPHONE")), "L", "5")

        CurY += 20

        RepSys.AddText(XLabel, 500, CurY, "Provider", "L", "4")
        RepSys.AddText(XData, 500, CurY, CStr(rwPatient1("_PROVIDER")), "L", "5")

        CurY += 20

        RepSys.AddText(XLabel, 500, CurY, "Reffering", "L", "4")
        ' The referring physician is looked up by IDPHYSREF, and that physician row is formatted
        ' with the same name helper used for patients.
        RepSys.AddText(XData, 500, CurY, Main.DM.Patient.GetFullName(Main.DM.Phys.GetRowById2(CInt(rwPatient2("IDPHYSREF")))), "L", "5")

    End Sub

#End Region

#Region " Print_Visits "

    ''' <summary>
    ''' Summarises the patient's TRANSACT rows: the number of distinct service-start dates, and the
    ''' earliest and latest of them. Three rows follow the heading at 20-unit steps.
    ''' </summary>
    Private Sub Print_Visits(ByVal nIdPatient As Integer, ByVal rwPatient1 As DataRow, ByVal rwPatient2 As DataRow)

        Dim XLabel As Integer = 50
        Dim XData As Integer = 150

        ' The ascending SERVFROM order is required by the visit count below, which only compares
        ' each row with the one before it.
        Dim dvTrans As DataView = Main.DM.GetData("select SERVFROM, SERVTO from TRANSACT where IDPATIENT=" & nIdPatient.ToString & " order by SERVFROM")

        Dim dtPrev As Date
        Dim dtFirstVisit As Date
        Dim dtLastVisit As Date
        Dim nTotalVisits As Integer

        ' With no transactions, both dates are set to 12/30/1899 and the count to 0, and these
        ' values are printed through FieldDateToString.
        If dvTrans.Count = 0 Then

            dtFirstVisit = #12/30/1899#
            dtLastVisit = #12/30/1899#
            nTotalVisits = 0

        Else

            ' The first and last dates start at opposite extremes so the first real date replaces
            ' both. If every row holds 12/30/1899, these start values are printed unchanged.
            dtFirstVisit = #12/31/9999#
            dtLastVisit = #1/2/0001#

            nTotalVisits = 0

            For i As Integer = 0 To dvTrans.Count - 1

                If i = 0 Then
                    nTotalVisits += 1
                    dtPrev = CDate(dvTrans(i)("SERVFROM"))
                Else
                    ' Because rows are sorted, equal dates are adjacent, so a date that differs
                    ' from the previous one starts a new visit. For example, 1/5, 1/5 and 2/10
                    ' give 2 visits.
                    If dtPrev <> CDate(dvTrans(i)("SERVFROM")) Then
                        nTotalVisits += 1
                        dtPrev = CDate(dvTrans(i)("SERVFROM"))
                    End If
                End If

                ' Rows dated 12/30/1899 still count as visits above but are left out of the first
                ' and last visit dates.
                If CDate(dvTrans(i)("SERVFROM")) <> #12/30/1899# Then

                    If dtFirstVisit > CDate(dvTrans(i)("SERVFROM")) Then
                        dtFirstVisit = CDate(dvTrans(i)("SERVFROM"))
                    End If

                    If dtLastVisit < CDate(dvTrans(i)("SERVFROM")) Then
                        dtLastVisit = CDate(dvTrans(i)("SERVFROM"))
                    End If
                End If

            Next

        End If

        RepSys.AddText(XLabel, 500, CurY, "Visits", "L", "4")

        CurY += 5

        CurY += 20

        RepSys.AddText(XLabel, 500, CurY, "First Visit Date", "L", "4")
        RepSys.AddText(XData, 500, CurY, Main.FieldDateToString(dtFirstVisit), "L", "5")

        CurY += 20

        RepSys.AddText(XLabel, 500, CurY, "Last Visit Date", "L", "4")
        RepSys.AddText(XData, 500, CurY, Main.FieldDateToString(dtLastVisit), "L", "5")

        CurY += 20

        RepSys.AddText(XLabel, 500, CurY, "Total of Visits", "L", "4")
        RepSys.AddText(XData, 500, CurY, nTotalVisits.ToString.Trim, "L", "5")

    End Sub

#End Region

#Region " Print_Financial "

    ''' <summary>
    ''' Prints a three-column totals block with label and value pairs at x 50/240, 320/480 and
    ''' 560/740. The values come from claim sums, payment and adjustment rows, copay amounts, and
    ''' GetPatPortionPatient. Amounts are printed with Decimal.ToString, with no currency
    ''' formatting.
    ''' </summary>
    Private Sub Print_Financial(ByVal nIdPatient As Integer, ByVal rwPatient1 As DataRow, ByVal rwPatient2 As DataRow)

        Dim XLabelCol1 As Integer = 50
        Dim XDataCol1 As Integer = 240
        Dim XLabelCol2 As Integer = 320
        Dim XDataCol2 As Integer = 480
        Dim XLabelCol3 As Integer = 560
        Dim XDataCol3 As Integer = 740

        ' An aggregate query normally returns a single row, with NULL sums when the patient has no
        ' claims. The DBNull checks below turn those into 0, and the Count = 0 branch covers an
        ' empty result.
        Dim dvTempCh As DataView = Main.DM.GetData("select sum(TOTALCHARG) as SUMTOTAL, sum(BALANCE) as SUMBAL from CLAIMS where IDPATIENT=" & nIdPatient.ToString)

        Dim dTotCharges As Decimal
        Dim dTotBalance As Decimal

        If dvTempCh.Count = 0 Then

            dTotCharges = 0
            dTotBalance = 0

        Else

            If TypeOf dvTempCh(0)("SUMTOTAL") Is DBNull Then
                dTotCharges = 0
            Else
                dTotCharges = CDec(dvTempCh(0)("SUMTOTAL"))
            End If

            If TypeOf dvTempCh(0)("SUMBAL") Is DBNull Then
                dTotBalance = 0
            Else
                dTotBalance = CDec(dvTempCh(0)("SUMBAL"))
            End If
        End If

        ' Ordering by claim and then by PNBDATE groups each claim's rows together in date order.
        ' The per-claim handling of code "23" depends on this grouping.
        Dim dvTempPA As DataView = Main.DM.GetData("select PAYNADJ.* , CLAIMS.PAID from PAYNADJ,CLAIMS where PAYNADJ.IDCLAIMS=CLAIMS.ID and CLAIMS.IDPATIENT=" & nIdPatient.ToString & " order by IDCLAIMS,PNBDATE")

        Dim dTotAdj As Decimal = 0

        Dim dPrimPayment As Decimal = 0
        Dim dSecPayment As Decimal = 0
        Dim nTotPatientBilled As Decimal = 0
        Dim nTotPatientPayments As Decimal = 0

        Dim dTotPatientPortion As Decimal = 0
        Dim nCopayments As Decimal = 0

        ' Copay amounts are summed separately and added to patient payments after the loop; with
        ' no COPAY rows this contributes 0.
        Dim dImportesTemp As DataView = Main.DM.GetData("select AMOUNT from COPAY where IDPATIENT=" & nIdPatient.ToString)
        For i As Integer = 0 To dImportesTemp.Count - 1
            nCopayments += CDec(dImportesTemp(i)("AMOUNT"))
        Next

        Dim nIdClaims As Integer = 0
        Dim dPatPortion As Decimal = 0
        Dim rwTemp As DataRowView
        Dim sTranCode As String
        For i As Integer = 0 To dvTempPA.Count - 1

            rwTemp = dvTempPA(i)

            ' Each row's type code is built by joining the two type numbers as text. For example,
            ' PNBTYPE 1 and PNBTYPE2 2 give "12". A combination that matches no Case below adds
            ' nothing to any total.
            sTranCode = CInt(rwTemp("PNBTYPE")).ToString.Trim & CInt(rwTemp("PNBTYPE2")).ToString.Trim

            Select Case sTranCode
                'Insurance Payments-----------------------------------------------------------------------------------------------------------------------------
                Case "11" 'Primary Payment
                    dPrimPayment += CDec(rwTemp("AMOUNT"))

                Case "12" 'Secondary Payment
                    dSecPayment += CDec(rwTemp("AMOUNT"))

                Case "13"
                    nTotPatientPayments += CDec(rwTemp("AMOUNT"))

                    'Adjustments-----------------------------------------------------------------------------------------------------------------------------
                Case "21" 'Timely Filing
                    ' Codes "21" and "22" go to the next row without adding to any total, so these
                    ' adjustments are not part of Total Adjustments.
                    Continue For

                Case "22" 'Contratual Adjustment
                    Continue For

                Case "23" 'Patient Adjustment
                    ' Only the first "23" row of each claim adds to Total Patient Billed. This
                    ' works because rows arrive grouped by claim. For example, amounts of 40 and
                    ' then 15 on the same claim add 40.
                    If nIdClaims <> CInt(rwTemp("IDCLAIMS")) Then
                        nTotPatientBilled += CDec(rwTemp("AMOUNT"))
                        nIdClaims = CInt(rwTemp("IDCLAIMS"))

                        If Not CBool(rwTemp("PAID")) Then '&& si no viene pagado(es facturable a paciente)
                            dTotPatientPortion += dPatPortion
                            dPatPortion = CDec(rwTemp("AMOUNT"))
                        End If

                    Else
                        If Not CBool(rwTemp("PAID")) Then
                            dPatPortion = CDec(rwTemp("AMOUNT"))
                        End If
                    End If

                ' Codes "31", "32" and "33" are all summed into the single Total Adjustments
                ' figure.
                Case "31" 'Structured Settlement
                    dTotAdj += CDec(rwTemp("AMOUNT"))

                Case "32" 'Written Off
                    dTotAdj += CDec(rwTemp("AMOUNT"))

                Case "33" 'Non-Transferred Balance
                    dTotAdj += CDec(rwTemp("AMOUNT"))
            End Select

        Next

        ' Patient payments combine the code "13" rows with the copay total. Total Patient Balance
        ' Due is taken from GetPatPortionPatient, not from the loop.
        nTotPatientPayments = nTotPatientPayments + nCopayments
        dTotPatientPortion = Main.DM.GetPatPortionPatient(nIdPatient)

        RepSys.AddText(XLabelCol1, 500, CurY, "Financial", "L", "4")

        CurY += 5

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "Total of Charges", "L", "4")
        RepSys.AddText(XDataCol1, 500, CurY, dTotCharges.ToString, "L", "5")

        RepSys.AddText(XLabelCol2, 700, CurY, "Total Adjustments", "L", "4")
        RepSys.AddText(XDataCol2, 700, CurY, dTotAdj.ToString, "L", "5")

        RepSys.AddText(XLabelCol3, 900, CurY, "Total Balance Due", "L", "4")
        RepSys.AddText(XDataCol3, 900, CurY, dTotBalance.ToString, "L", "5")

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "Total Primary Payments", "L", "4")
        RepSys.AddText(XDataCol1, 500, CurY, dPrimPayment.ToString, "L", "5")

        RepSys.AddText(XLabelCol2, 700, CurY, "Total Patient Billed", "L", "4")
        RepSys.AddText(XDataCol2, 700, CurY, nTotPatientBilled.ToString, "L", "5")

        RepSys.AddText(XLabelCol3, 900, CurY, "Total Patient Balance Due", "L", "4")
        RepSys.AddText(XDataCol3, 900, CurY, dTotPatientPortion.ToString, "L", "5")

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "Total Secondary Payments", "L", "4")
        RepSys.AddText(XDataCol1, 500, CurY, dSecPayment.ToString, "L", "5")

        RepSys.AddText(XLabelCol2, 700, CurY, "Total Patient Payments", "L", "4")
        RepSys.AddText(XDataCol2, 700, CurY, nTotPatientPayments.ToString, "L", "5")

    End Sub

#End Region

#Region " Print_Insurance "

    ''' <summary>
    ''' Prints the primary and secondary coverage blocks. The left column shows policy fields only
    ''' when a policy row exists. The right column shows the insured person's details only when the
    ''' insured is not the patient. From CurY 575, Primary is printed at 600 and Secondary at 780.
    ''' </summary>
    Private Sub Print_Insurance(ByVal nIdPatient As Integer, ByVal rwPatient1 As DataRow, ByVal rwPatient2 As DataRow)

        Dim XLabelCol1 As Integer = 50
        Dim XDataCol1 As Integer = 140
        Dim XLabelCol2 As Integer = 440
        Dim XDataCol2 As Integer = 640

        REM Insured
        Dim rwInsPri As DataRow
        Dim rwInsSec As DataRow

        Dim rwInsurerPri As DataRow
        Dim bAssamePri As Boolean
        Dim rwInsurerSec As DataRow
        Dim bAssameSec As Boolean

        ' GetInsRowByType can return Nothing, and every use of these two rows below is guarded for
        ' that case.
        rwInsPri = Main.DM.GetInsRowByType(nIdPatient, "Primary")
        rwInsSec = Main.DM.GetInsRowByType(nIdPatient, "Secondary")

        If rwInsPri IsNot Nothing Then
            rwInsurerPri = Main.DM.Insur.GetRowById2(CInt(rwInsPri("IDINSUR")))
            bAssamePri = CBool(rwInsPri("ASSAME"))
        Else
            ' With no policy, the same-as-patient flag is set to True. This makes the "If Not
            ' bAssame" lines skip their reads of the missing policy row, which would otherwise
            ' dereference Nothing.
            rwInsurerPri = Main.DM.Insur.GetRowById2(0)
            bAssamePri = True
        End If

        If rwInsSec IsNot Nothing Then
            rwInsurerSec = Main.DM.Insur.GetRowById2(CInt(rwInsSec("IDINSUR")))
            bAssameSec = CBool(rwInsSec("ASSAME"))
        Else
            rwInsurerSec = Main.DM.Insur.GetRowById2(0)
            bAssameSec = True
        End If

        RepSys.AddText(XLabelCol1, 500, CurY, "Insurance", "L", "4")
        CurY += 5

        CurY += 20

        'Primary
        RepSys.AddText(XLabelCol1, 500, CurY, "Primary", "L", "4")
        ' The insurer name is printed only when a primary policy exists, although the insurer row
        ' is fetched in both cases.
        If rwInsPri IsNot Nothing Then RepSys.AddText(XDataCol1, 500, CurY, Main.rwStr(rwInsurerPri, "NAME"), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "Insured Same as Patient", "L", "4")
        If rwInsPri IsNot Nothing Then
            If bAssamePri Then
                RepSys.AddText(XDataCol2, 900, CurY, "Yes", "L", "5")
            Else
                RepSys.AddText(XDataCol2, 900, CurY, "No", "L", "5")
            End If
        End If

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "ID", "L", "4")
        If rwInsPri IsNot Nothing Then RepSys.AddText(XDataCol1, 500, CurY, CStr(rwInsPri("IDNO")), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "Name", "L", "4")
        If Not bAssamePri Then RepSys.AddText(XDataCol2, 900, CurY, Main.rwStr(rwInsurerPri, "NAME"), "L", "5")

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "Group#", "L", "4")
        If rwInsPri IsNot Nothing Then RepSys.AddText(XDataCol1, 500, CurY, CStr(rwInsPri("GROUPNO")), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "Address 1", "L", "4")
        If Not bAssamePri Then RepSys.AddText(XDataCol2, 900, CurY, CStr(rwInsPri("ADDRESS")), "L", "5")

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "Employer", "L", "4")
        If rwInsPri IsNot Nothing Then RepSys.AddText(XDataCol1, 500, CurY, CStr(rwInsPri("EMPLOYER")), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "City", "L", "4")
        If Not bAssamePri Then RepSys.AddText(XDataCol2, 900, CurY, CStr(rwInsPri("CITY")), "L", "5")

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "Exp", "L", "4")
        If rwInsPri IsNot Nothing Then RepSys.AddText(XDataCol1, 500, CurY, Main.FieldDateToString(CDate(rwInsPri("EXPDATE"))), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "State", "L", "4")
        If Not bAssamePri Then RepSys.AddText(XDataCol2, 900, CurY, Main.DM.States.GetCodeById(CInt(rwInsPri("IDSTATE"))), "L", "5")

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "Start", "L", "4")
        If rwInsPri IsNot Nothing Then RepSys.AddText(XDataCol1, 500, CurY, Main.FieldDateToString(CDate(rwInsPri("STDATE"))), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "Zip", "L", "4")
        If Not bAssamePri Then
            If (CStr(rwInsPri("ZIPEXT")).Trim.Length > 0) Then
                RepSys.AddText(XDataCol2, 900, CurY, CStr(rwInsPri("ZIPCODE")).Trim & " - " & CStr(rwInsPri("ZIPEXT")), "L", "5")
            Else
                RepSys.AddText(XDataCol2, 900, CurY, CStr(rwInsPri("ZIPCODE")), "L", "5")
            End If
        End If

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "Co-Pay", "L", "4")
        If rwInsPri IsNot Nothing Then RepSys.AddText(XDataCol1, 500, CurY, (CDec(rwInsPri("COPAYDOL")).ToString), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "Sex", "L", "4")
        If Not bAssamePri Then RepSys.AddText(XDataCol2, 900, CurY, CStr(rwInsPri("SEX")), "L", "5")

        CurY += 20

        RepSys.AddText(XLabelCol2, 800, CurY, "Relation", "L", "4")
        If Not bAssamePri Then RepSys.AddText(XDataCol2, 900, CurY, Main.DM.PatIns.GetNameById(CInt(rwInsPri("IDPATINS"))), "L", "5")

        ' The two extra steps leave one blank row between the end of the primary block and the
        ' Secondary heading.
        CurY += 20
        CurY += 20

        'Secondary
        RepSys.AddText(XLabelCol1, 500, CurY, "Secondary", "L", "4")
        ' Unlike the primary block, the secondary insurer name is printed without checking for a
        ' policy. Without one, it comes from the row fetched for id 0.
        RepSys.AddText(XDataCol1, 500, CurY, Main.rwStr(rwInsurerSec, "NAME"), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "Insured Same as Patient", "L", "4")
        ' Yes or No is printed only when a secondary policy exists. With no policy, bAssameSec was
        ' set to True, but the cell stays blank.
        If rwInsSec IsNot Nothing Then
            If bAssameSec Then
                RepSys.AddText(XDataCol2, 900, CurY, "Yes", "L", "5")
            Else
                RepSys.AddText(XDataCol2, 900, CurY, "No", "L", "5")
            End If
        End If

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "ID", "L", "4")
        If rwInsSec IsNot Nothing Then RepSys.AddText(XDataCol1, 500, CurY, CStr(rwInsSec("IDNO")), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "Name", "L", "4")
        If Not bAssameSec Then RepSys.AddText(XDataCol2, 900, CurY, Main.rwStr(rwInsurerSec, "NAME"), "L", "5")

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "Group#", "L", "4")
        If rwInsSec IsNot Nothing Then RepSys.AddText(XDataCol1, 500, CurY, CStr(rwInsSec("GROUPNO")), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "Address 1", "L", "4")
        If Not bAssameSec Then RepSys.AddText(XDataCol2, 900, CurY, CStr(rwInsSec("ADDRESS")), "L", "5")

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "Employer", "L", "4")
        If rwInsSec IsNot Nothing Then RepSys.AddText(XDataCol1, 500, CurY, CStr(rwInsSec("EMPLOYER")), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "City", "L", "4")
        If Not bAssameSec Then RepSys.AddText(XDataCol2, 900, CurY, CStr(rwInsSec("CITY")), "L", "5")

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "Exp", "L", "4")
        If rwInsSec IsNot Nothing Then RepSys.AddText(XDataCol1, 500, CurY, Main.FieldDateToString(CDate(rwInsSec("EXPDATE"))), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "State", "L", "4")
        If Not bAssameSec Then RepSys.AddText(XDataCol2, 900, CurY, Main.DM.States.GetCodeById(CInt(rwInsSec("IDSTATE"))), "L", "5")

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "Start", "L", "4")
        If rwInsSec IsNot Nothing Then RepSys.AddText(XDataCol1, 500, CurY, Main.FieldDateToString(CDate(rwInsSec("STDATE"))), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "Zip", "L", "4")
        If Not bAssameSec Then
            If (CStr(rwInsSec("ZIPEXT")).Trim.Length > 0) Then
                RepSys.AddText(XDataCol2, 900, CurY, CStr(rwInsSec("ZIPCODE")).Trim & " - " & CStr(rwInsSec("ZIPEXT")), "L", "5")
            Else
                RepSys.AddText(XDataCol2, 900, CurY, CStr(rwInsSec("ZIPCODE")), "L", "5")
            End If
        End If

        CurY += 20

        RepSys.AddText(XLabelCol1, 500, CurY, "Co-Pay", "L", "4")
        If rwInsSec IsNot Nothing Then RepSys.AddText(XDataCol1, 500, CurY, (CDec(rwInsSec("COPAYDOL")).ToString), "L", "5")

        RepSys.AddText(XLabelCol2, 800, CurY, "Sex", "L", "4")
        If Not bAssameSec Then RepSys.AddText(XDataCol2, 900, CurY, CStr(rwInsSec("SEX")), "L", "5")

        CurY += 20

        RepSys.AddText(XLabelCol2, 800, CurY, "Relation", "L", "4")
        If Not bAssameSec Then RepSys.AddText(XDataCol2, 900, CurY, Main.DM.PatIns.GetNameById(CInt(rwInsSec("IDPATINS"))), "L", "5")

    End Sub

#End Region

#End Region

End Class
