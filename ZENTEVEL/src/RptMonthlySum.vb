''' <summary>
''' Builds and previews a monthly summary report, with one section per provider or per patient group
''' as RptParams selects. RunReport drives it: CreateReportImage creates the RepSys document, then
''' Print_OneProvider or Print_OnePatGroup adds a page for each entity with a header, a table
''' comparing two single months (charges, payment categories, visits, new patients), then
''' month-by-month line graphs for YearFrom. All drawing goes through the shared RepSys field, while
''' CurY and CurPage carry the vertical position and page number from one print method to the next,
''' so the methods must run in the order the callers use. ShowReport then previews the finished
''' document.
''' </summary>
Public Class RptMonthlySum

    Implements IDisposable

#Region "Params Class"

    ''' <summary>
    ''' Holds what the caller sets before constructing the report: which entities, which optional
    ''' table rows, and the two months compared. Only the collection that matches ReportSelectBy is
    ''' read, so the other one may stay Nothing.
    ''' </summary>
    Public Class RptParams

        Implements IDisposable

        Public RepType As String = "MONTHLYSUM"
        ''' <summary>
        ''' Every branch in the report treats any value other than Providers as patient groups.
        ''' </summary>
        Public ReportSelectBy As Reports.ReportSelectBy = Reports.ReportSelectBy.Providers

        Public IsAllProviders As Boolean = False
        Public IsAllPatGroups As Boolean = False

        Public IdProvider As Integer
        Public IdPatGroup As Integer

        ''' <summary>
        ''' Each of these nine flags adds one optional table row when True. The Charges and Payments
        ''' rows are always printed. Visits and NewPatients also each add a graph on a following
        ''' page.
        ''' </summary>
        Public PrimaryPayments As Boolean = False               'Primary Payments
        Public SecondaryPayments As Boolean = False             'Secondary Payments
        Public PatientPay As Boolean = False                    'Patient Pay
        Public Adjustments As Boolean = False                   'Adjustments
        Public CoPay As Boolean = False                         'Co-Pay
        Public Refund As Boolean = False                        'Refund
        Public Deductible As Boolean = False                    'Deductible
        Public Visits As Boolean = False                        'Visits
        Public NewPatients As Boolean = False                   'New Patients

        ''' <summary>
        ''' Iterated by index in CreateReportImage, and each item gets its own page section. An
        ''' empty collection adds no sections.
        ''' </summary>
        Public Providers As arProviders
        Public PatGroups As arPatGroups

        ''' <summary>
        ''' MonthFrom/YearFrom select the first data column and the year that is graphed.
        ''' MonthFromPrev/YearFromPrev select the second column. Each pair matches one calendar
        ''' month through month() and year() filters in the queries.
        ''' </summary>
        Public MonthFrom As Integer
        Public YearFrom As Integer
        Public MonthFromPrev As Integer
        Public YearFromPrev As Integer
        ''' <summary>
        ''' The constructor always replaces these initial values.
        ''' </summary>
        Public MonthYTD As Integer = 1
        Public YearYTD As Integer = 2000

        ''' <summary>
        ''' Used only to label the two table columns through GetDateShortest. The data itself is
        ''' filtered by MonthFrom and MonthFromPrev, so labels and figures agree only if the caller
        ''' sets them to match.
        ''' </summary>
        Public DataMonthNumber As Integer
        Public DataPrevMonthNumber As Integer

        ''' <summary>
        ''' Both compared months default to the current month, so unless the caller changes them
        ''' both columns show the same month.
        ''' </summary>
        Public Sub New()
            MonthFrom = Now.Date.Month
            YearFrom = Now.Date.Year
            MonthFromPrev = Now.Date.Month
            YearFromPrev = Now.Date.Year
            MonthYTD = Now.Date.Month
            YearYTD = Now.Date.Year

            'Look in SystemInfo & update
            If Not SI Is Nothing Then
                ' When SI is set, its YTD value converted to Date supplies the YTD month and year
                ' instead of today.
                MonthYTD = CType(SI.YTD, Date).Month
                YearYTD = CType(SI.YTD, Date).Year
            End If
        End Sub

#Region "Disposing"
        ''' <summary>
        ''' Standard dispose pattern. The overridable Dispose(Boolean) below releases nothing, so
        ''' this call only suppresses finalization.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' Empty hook; RptMonthlySum.Dispose reaches it through the public Dispose above.
        ''' </summary>
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub
#End Region

    End Class

#End Region

    ''' <summary>
    ''' The report owns this after construction: Dispose(True) disposes it together with the report.
    ''' </summary>
    Private Params As RptParams
    ''' <summary>
    ''' Created fresh in Print_Init at the start of each CreateReportImage. Every print method adds
    ''' to it, so none of them may run before Print_Init.
    ''' </summary>
    Private RepSys As RepSys

#Region "Init Variables"

    ''' <summary>
    ''' Running page number. It is incremented before each AddPage and printed in the header, and it
    ''' starts at zero from the field default.
    ''' </summary>
    Private CurPage As Integer
    ''' <summary>
    ''' Vertical drawing position shared by all print methods. Each drawing step reads it and
    ''' advances it by the height it used.
    ''' </summary>
    Private CurY As Integer
    Private RowHeight As Integer
    ''' <summary>
    ''' Table column borders, set in CreateReportImage: 50 to 240 for the item name, then 240 to 340
    ''' and 340 to 440 for the two months.
    ''' </summary>
    Private LnX1 As Integer
    Private LnX2 As Integer
    Private LnX3 As Integer
    Private LnX4 As Integer
    ''' <summary>
    ''' Text start positions five units right of the matching border, that is 55, 245 and 345.
    ''' </summary>
    Private DnX1 As Integer
    Private DnX2 As Integer
    Private DnX3 As Integer

#End Region

#Region "Main Functions"

    ''' <summary>
    ''' Only stores the parameters; no query or drawing happens until RunReport.
    ''' </summary>
    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub

    ''' <summary>
    ''' Builds the whole document first and only then previews it.
    ''' </summary>
    Public Sub RunReport()
        If Not CreateReportImage() Then Exit Sub
        If Not ShowReport() Then Exit Sub
    End Sub

    Private Function CreateReportImage() As Boolean
        ' Paired with WaitDelete in ShowReport, which runs only after every section has been
        ' built.
        WaitShow()

        ' The borders must be set before any table is drawn, because Print_TableHeader and
        ' PrintItems read them.
        LnX1 = 50
        LnX2 = 240
        LnX3 = 340
        LnX4 = 440
        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5

        'Initialization
        Print_Init()

        'Report Data ************************************************

        If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
            ' One section per provider, in collection order, and each section starts on its own
            ' page.
            For I As Integer = 0 To Params.Providers.Count - 1
                Print_OneProvider(Params.Providers.Item(I))
            Next
        Else
            ' Patient-group mode mirrors the provider loop but uses the group-based queries.
            For I As Integer = 0 To Params.PatGroups.Count - 1
                Print_OnePatGroup(Params.PatGroups.Item(I))
            Next
        End If

        Return True
    End Function


    ''' <summary>
    ''' Adds one page for a provider: header, the two-month table, then the year graphs. Nothing is
    ''' passed for the group, and the query branches read only Provider in this mode.
    ''' </summary>
    Private Sub Print_OneProvider(ByVal Provider As arProviders.drProvider)
        ' CurPage is incremented before AddPage so that the header shows the new page's number,
        ' for example 1 for the first section.
        CurPage = CurPage + 1
        RepSys.AddPage()
        Print_PageHeader("Provider: " + Provider.FullName, CurPage)
        ' Rows in PrintItems are 20 units tall. The value is set for each section before the table
        ' is drawn.
        RowHeight = 20

        Print_TableHeader()
        ' The table starts at CurY 140: Print_PageHeader leaves 110 and the 30-unit table header
        ' adds the rest.
        PrintItems(Provider, Nothing)

        ' PrintGraphs sets CurY itself, so the graphs start at a fixed height rather than directly
        ' below the table.
        PrintGraphs(Provider, Nothing)
    End Sub

    ''' <summary>
    ''' Same layout as Print_OneProvider, labelled with the group name, with Nothing passed for the
    ''' provider.
    ''' </summary>
    Private Sub Print_OnePatGroup(ByVal Group As arPatGroups.drPatGroup)
        CurPage = CurPage + 1
        RepSys.AddPage()
        Print_PageHeader("Patient Group: " + Group.FullName, CurPage)
        RowHeight = 20

        Print_TableHeader()
        PrintItems(Nothing, Group)

        PrintGraphs(Nothing, Group)
    End Sub


    ''' <summary>
    ''' Queries two months of data for one provider or group and draws the comparison rows from CurY
    ''' down. The first column uses MonthFrom/YearFrom and the second uses
    ''' MonthFromPrev/YearFromPrev. Every query matches one calendar month, so these locals hold
    ''' single-month figures despite their YTD names. Only one of Provider and Group is read, chosen
    ''' by ReportSelectBy.
    ''' </summary>
    Private Sub PrintItems(ByVal Provider As arProviders.drProvider, _
                           ByVal Group As arPatGroups.drPatGroup)

        Dim dv1 As DataView
        Dim dv2 As DataView
        Dim dv3 As DataView

        Dim I As Integer
        Dim dChargesYTD As Decimal
        Dim dChargesYTDPrev As Decimal

        Dim dPaymentsYTD As Decimal
        Dim dPaymentsYTDPrev As Decimal
        Dim dPrimaryYTD As Decimal
        Dim dSecondaryYTD As Decimal
        Dim TertiaryYTD As Decimal
        Dim dIndependentYTD As Decimal
        Dim dPatientYTD As Decimal
        Dim dPrimaryYTDPrev As Decimal
        Dim dSecondaryYTDPrev As Decimal
        Dim dTertiaryYTDPrev As Decimal
        Dim dIndependentYTDPrev As Decimal
        Dim dPatientYTDPrev As Decimal
        Dim dAdjustmentYTD As Decimal
        Dim dAdjustmentYTDPrev As Decimal
        Dim dCoPayYTD As Decimal
        Dim dCoPayYTDPrev As Decimal
        Dim dRefundsYTD As Decimal
        Dim dRefundsYTDPrev As Decimal
        Dim dDeductibleYTD As Decimal
        Dim dDeductibleYTDPrev As Decimal
        Dim iVisitsYTD As Integer
        Dim iVisitsYTDPrev As Integer
        Dim iNewPatientsYTD As Integer
        Dim iNewPatientsYTDPrev As Integer
        Dim Row As DataRowView

        If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
            ' Charges sum TOTALCHARG of the CLAIMS rows whose DOS falls in the month and whose
            ' IDRENDPROV is this provider.
            dChargesYTD = DM.GetDataSum("select sum(TOTALCHARG) from CLAIMS where CLAIMS.IDRENDPROV=" + Provider.Id.ToString + " and month(CLAIMS.DOS)=" + Params.MonthFrom.ToString + " and year(CLAIMS.DOS)=" + Params.YearFrom.ToString)
            dChargesYTDPrev = DM.GetDataSum("select sum(TOTALCHARG) from CLAIMS where CLAIMS.IDRENDPROV=" + Provider.Id.ToString + " and month(CLAIMS.DOS)=" + Params.MonthFromPrev.ToString + " and year(CLAIMS.DOS)=" + Params.YearFromPrev.ToString)
        Else
            ' In group mode, claims are joined to PATIENT2 and matched by the patient's
            ' IDPATGROUP.
            dChargesYTD = DM.GetDataSum("select sum(TOTALCHARG) from CLAIMS,PATIENT2 where CLAIMS.IDPATIENT=PATIENT2.ID and PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and month(CLAIMS.DOS)=" + Params.MonthFrom.ToString + " and year(CLAIMS.DOS)=" + Params.YearFrom.ToString)
            dChargesYTDPrev = DM.GetDataSum("select sum(TOTALCHARG) from CLAIMS,PATIENT2 where CLAIMS.IDPATIENT=PATIENT2.ID and PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and month(CLAIMS.DOS)=" + Params.MonthFromPrev.ToString + " and year(CLAIMS.DOS)=" + Params.YearFromPrev.ToString)
        End If

        If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
            ' PAYNADJ rows dated in the month are linked to this provider's claims through
            ' IDCLAIMS. dv1 holds the first column's month and dv2 the second's.
            dv1 = DM.GetData("select AMOUNT,PNBTYPE,PAYNADJ.IDPATIENT,PNBTYPE2,PNBDATE from PAYNADJ,CLAIMS where PAYNADJ.IDCLAIMS=CLAIMS.ID and CLAIMS.IDRENDPROV=" + Provider.Id.ToString + " and month(PAYNADJ.PNBDATE)=" + Params.MonthFrom.ToString + " and year(PAYNADJ.PNBDATE)=" + Params.YearFrom.ToString + " order by PAYNADJ.IDPATIENT")
            dv2 = DM.GetData("select AMOUNT,PNBTYPE,PNBTYPE2 from PAYNADJ,CLAIMS where PAYNADJ.IDCLAIMS=CLAIMS.ID and CLAIMS.IDRENDPROV=" + Provider.Id.ToString + " and month(PAYNADJ.PNBDATE)=" + Params.MonthFromPrev.ToString + " and year(PAYNADJ.PNBDATE)=" + Params.YearFromPrev.ToString + " order by PAYNADJ.IDPATIENT")
        Else
            ' Group mode links PAYNADJ directly to PATIENT2 by IDPATIENT instead of going through
            ' CLAIMS.
            dv1 = DM.GetData("select AMOUNT,PNBTYPE,IDPATIENT,PNBTYPE2,PNBDATE from PAYNADJ,PATIENT2 where PAYNADJ.IDPATIENT=PATIENT2.ID and PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and month(PAYNADJ.PNBDATE)=" + Params.MonthFrom.ToString + " and year(PAYNADJ.PNBDATE)=" + Params.YearFrom.ToString + " order by PAYNADJ.IDPATIENT")
            dv2 = DM.GetData("select AMOUNT,PNBTYPE,PNBTYPE2 from PAYNADJ,PATIENT2 where PAYNADJ.IDPATIENT=PATIENT2.ID and PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and month(PAYNADJ.PNBDATE)=" + Params.MonthFromPrev.ToString + " and year(PAYNADJ.PNBDATE)=" + Params.YearFromPrev.ToString + " order by PAYNADJ.IDPATIENT")
        End If

        ' Every accumulator starts at zero, so a month with no matching rows prints 0.00.
        dPaymentsYTD = 0
        dPaymentsYTDPrev = 0
        dPrimaryYTD = 0
        dPrimaryYTDPrev = 0
        dSecondaryYTD = 0
        dSecondaryYTDPrev = 0
        TertiaryYTD = 0
        dTertiaryYTDPrev = 0
        dIndependentYTD = 0
        dIndependentYTDPrev = 0
        dPatientYTD = 0
        dPatientYTDPrev = 0
        dAdjustmentYTD = 0
        dAdjustmentYTDPrev = 0
        dCoPayYTD = 0
        dCoPayYTDPrev = 0
        dRefundsYTD = 0
        dRefundsYTDPrev = 0
        dDeductibleYTD = 0
        dDeductibleYTDPrev = 0

        ' Sorts each first-month PAYNADJ row by PNBTYPE. For payment-like types, PNBTYPE2 then
        ' assigns the amount to a payer category.
        For i = 0 To dv1.Count - 1
            Row = dv1.Item(i)

            ' CN_PAYMENT_1, CN_REASSIGN_8 and CN_DEDUCTIBLE_PAYMENT_9 share the same PNBTYPE2
            ' breakdown. A PNBTYPE2 outside the six listed values adds to no category.
            Select Case CType(Row.Item("PNBTYPE"), Integer)
                Case CN_PAYMENT_1 '1)
                    dPaymentsYTD += CType(Row.Item("AMOUNT"), Decimal)
                    Select Case CType(Row.Item("PNBTYPE2"), Integer)
                        Case CN_PRIMARY_1 '1)
                            dPrimaryYTD = dPrimaryYTD + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_SECONDARY_2 '2)
                            dSecondaryYTD = dSecondaryYTD + CType(Row.Item("AMOUNT"), Decimal)    'Secondary ins
                        Case CN_TERTIARY_6 '6)
                            TertiaryYTD = TertiaryYTD + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_INDEPENDENT_7 '7)
                            dIndependentYTD = dIndependentYTD + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_PATIENT_3 '3)
                            dPatientYTD = dPatientYTD + CType(Row.Item("AMOUNT"), Decimal)
                        ' Lawyer amounts go into the patient total, so the Patient Pay row
                        ' combines both.
                        Case CN_LAWYER_4 '4)
                            dPatientYTD = dPatientYTD + CType(Row.Item("AMOUNT"), Decimal)
                    End Select
                ' Billed entries add nothing to any total. The empty case keeps them out of the
                ' Case Else error branch.
                Case CN_BILLED_2 '2)
                Case CN_ADJUSTMENTS_3 '3)
                    dAdjustmentYTD = dAdjustmentYTD + CType(Row.Item("AMOUNT"), Decimal)
                Case CN_REFUND_4 '4)
                    ' Refund amounts are subtracted, so positive stored amounts show as negative;
                    ' for example, rows of 30 and 20 give -50.00.
                    dRefundsYTD = dRefundsYTD - CType(Row.Item("AMOUNT"), Decimal)
                Case CN_COPAY_5 '5)
                    dCoPayYTD = dCoPayYTD + CType(Row.Item("AMOUNT"), Decimal)
                Case CN_DEDUCTIBLE_BILLED_6 '6) 
                    dDeductibleYTD = dDeductibleYTD + CType(Row.Item("AMOUNT"), Decimal)
                ' Document entries also add nothing, without being treated as an error.
                Case CN_DOCUMENT_7 '7) 
                Case CN_REASSIGN_8 '8) 'Reassign
                    dPaymentsYTD += CType(Row.Item("AMOUNT"), Decimal)
                    Select Case CType(Row.Item("PNBTYPE2"), Integer)
                        Case CN_PRIMARY_1 '1)
                            dPrimaryYTD = dPrimaryYTD + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_SECONDARY_2 '2)
                            dSecondaryYTD = dSecondaryYTD + CType(Row.Item("AMOUNT"), Decimal)    'Secondary ins
                        Case CN_TERTIARY_6 '6)
                            TertiaryYTD = TertiaryYTD + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_INDEPENDENT_7 '7)
                            dIndependentYTD = dIndependentYTD + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_PATIENT_3 '3)
                            dPatientYTD = dPatientYTD + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_LAWYER_4 '4)
                            dPatientYTD = dPatientYTD + CType(Row.Item("AMOUNT"), Decimal)
                    End Select
                Case CN_DEDUCTIBLE_PAYMENT_9 '9) 'Deductible payment
                    dPaymentsYTD += CType(Row.Item("AMOUNT"), Decimal)
                    Select Case CType(Row.Item("PNBTYPE2"), Integer)
                        Case CN_PRIMARY_1 '1)
                            dPrimaryYTD = dPrimaryYTD + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_SECONDARY_2 '2)
                            dSecondaryYTD = dSecondaryYTD + CType(Row.Item("AMOUNT"), Decimal)    'Secondary ins
                        Case CN_TERTIARY_6 '6)
                            TertiaryYTD = TertiaryYTD + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_INDEPENDENT_7 '7)
                            dIndependentYTD = dIndependentYTD + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_PATIENT_3 '3)
                            dPatientYTD = dPatientYTD + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_LAWYER_4 '4)
                            dPatientYTD = dPatientYTD + CType(Row.Item("AMOUNT"), Decimal)
                    End Select
                ' Patient responsibility rows are ignored as well, without error.
                Case CN_PAT_RESPONSIBILITY_10 '10)
                ' Any PNBTYPE not listed above is passed to mse with code Er509.
                Case Else
                    mse("Er509")
            End Select
        Next
        ' Same classification for the second month, filling the Prev accumulators.
        For i = 0 To dv2.Count - 1
            Row = dv2.Item(i)

            Select Case CType(Row.Item("PNBTYPE"), Integer)
                Case CN_PAYMENT_1 '1)
                    dPaymentsYTDPrev += CType(Row.Item("AMOUNT"), Decimal)
                    Select Case CType(Row.Item("PNBTYPE2"), Integer)
                        Case CN_PRIMARY_1 '1)
                            dPrimaryYTDPrev = dPrimaryYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_SECONDARY_2 '2)
                            dSecondaryYTDPrev = dSecondaryYTDPrev + CType(Row.Item("AMOUNT"), Decimal)    'Secondary ins
                        Case CN_TERTIARY_6 '6)
                            dTertiaryYTDPrev = dTertiaryYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_INDEPENDENT_7 '7)
                            dIndependentYTDPrev = dIndependentYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_PATIENT_3 '3)
                            dPatientYTDPrev = dPatientYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_LAWYER_4 '4)
                            dPatientYTDPrev = dPatientYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                    End Select
                Case CN_BILLED_2 '2)
                Case CN_ADJUSTMENTS_3 '3)
                    dAdjustmentYTDPrev = dAdjustmentYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                Case CN_REFUND_4 '4)
                    dRefundsYTDPrev = dRefundsYTDPrev - CType(Row.Item("AMOUNT"), Decimal)
                Case CN_COPAY_5 '5)
                    dCoPayYTDPrev = dCoPayYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                Case CN_DEDUCTIBLE_BILLED_6 '6)
                    dDeductibleYTDPrev = dDeductibleYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                Case CN_DOCUMENT_7 '7)
                Case CN_REASSIGN_8 '8) 'Reassign
                    dPaymentsYTDPrev += CType(Row.Item("AMOUNT"), Decimal)
                    Select Case CType(Row.Item("PNBTYPE2"), Integer)
                        Case CN_PRIMARY_1 '1)
                            dPrimaryYTDPrev = dPrimaryYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_SECONDARY_2 '2)
                            dSecondaryYTDPrev = dSecondaryYTDPrev + CType(Row.Item("AMOUNT"), Decimal)    'Secondary ins
                        Case CN_TERTIARY_6 '6)
                            dTertiaryYTDPrev = dTertiaryYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_INDEPENDENT_7 '7)
                            dIndependentYTDPrev = dIndependentYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_PATIENT_3 '3)
                            dPatientYTDPrev = dPatientYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_LAWYER_4 '4)
                            dPatientYTDPrev = dPatientYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                    End Select
                Case CN_DEDUCTIBLE_PAYMENT_9 '9) 'Deductible payment
                    dPaymentsYTDPrev += CType(Row.Item("AMOUNT"), Decimal)
                    Select Case CType(Row.Item("PNBTYPE2"), Integer)
                        Case CN_PRIMARY_1 '1)
                            dPrimaryYTDPrev = dPrimaryYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_SECONDARY_2 '2)
                            dSecondaryYTDPrev = dSecondaryYTDPrev + CType(Row.Item("AMOUNT"), Decimal)    'Secondary ins
                        Case CN_TERTIARY_6 '6)
                            dTertiaryYTDPrev = dTertiaryYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_INDEPENDENT_7 '7)
                            dIndependentYTDPrev = dIndependentYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_PATIENT_3 '3)
                            dPatientYTDPrev = dPatientYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                        Case CN_LAWYER_4 '4)
                            dPatientYTDPrev = dPatientYTDPrev + CType(Row.Item("AMOUNT"), Decimal)
                    End Select
                Case CN_PAT_RESPONSIBILITY_10 '10)
                Case Else
                    mse("Er509")
            End Select
        Next

        ' Once summed, each view's table is cleared and the view disposed, because only the totals
        ' are used afterwards.
        dv1.Table.Clear()
        dv1.Dispose()
        dv1 = Nothing
        dv2.Table.Clear()
        dv2.Dispose()
        dv2 = Nothing


        If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
            ' Copay rows for the month with a nonzero BALANCE. In provider mode, patients are
            ' matched by PATIENT2.IDPHYSPROV, not by the IDRENDPROV used for claims.
            dv3 = DM.GetData("select COPAY.IDPATIENT, COPAY.DATE, COPAY.AMOUNT, COPAY.BALANCE, COPAY.AMOUNT- COPAY.BALANCE as PAID from COPAY, PATIENT2 order by COPAY.IDPATIENT where month(COPAY.DATE)=" + Params.MonthFrom.ToString + " and year(COPAY.DATE)=" + Params.YearFrom.ToString + " and COPAY.BALANCE<>0 and PATIENT2.IDPHYSPROV=" + Provider.Id.ToString + " and PATIENT2.ID=COPAY.IDPATIENT")
        Else
            dv3 = DM.GetData("select COPAY.IDPATIENT, COPAY.DATE, COPAY.AMOUNT, COPAY.BALANCE, COPAY.AMOUNT- COPAY.BALANCE as PAID from COPAY, PATIENT2 order by COPAY.IDPATIENT where month(COPAY.DATE)=" + Params.MonthFrom.ToString + " and year(COPAY.DATE)=" + Params.YearFrom.ToString + " and COPAY.BALANCE<>0 and PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and PATIENT2.ID=COPAY.IDPATIENT")
        End If
        ' Adds each copay AMOUNT, not the computed PAID column, to the first month's payment
        ' total.
        For i = 0 To dv3.Table.Rows.Count - 1
            dPaymentsYTD = dPaymentsYTD + CType(dv3.Item(i).Item("AMOUNT"), Decimal)
        Next
        dv3.Table.Clear()
        dv3.Dispose()
        dv3 = Nothing


        ' Same copay lookup for the second month.
        If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
            dv3 = DM.GetData("select COPAY.IDPATIENT, COPAY.DATE, COPAY.AMOUNT, COPAY.BALANCE, COPAY.AMOUNT- COPAY.BALANCE as PAID from COPAY, PATIENT2 order by COPAY.IDPATIENT where month(COPAY.DATE)=" + Params.MonthFromPrev.ToString + " and year(COPAY.DATE)=" + Params.YearFromPrev.ToString + " and COPAY.BALANCE<>0 and PATIENT2.IDPHYSPROV=" + Provider.Id.ToString + " and PATIENT2.ID=COPAY.IDPATIENT")
        Else
            dv3 = DM.GetData("select COPAY.IDPATIENT, COPAY.DATE, COPAY.AMOUNT, COPAY.BALANCE, COPAY.AMOUNT- COPAY.BALANCE as PAID from COPAY, PATIENT2 order by COPAY.IDPATIENT where month(COPAY.DATE)=" + Params.MonthFromPrev.ToString + " and year(COPAY.DATE)=" + Params.YearFromPrev.ToString + " and COPAY.BALANCE<>0 and PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and PATIENT2.ID=COPAY.IDPATIENT")
        End If
        For i = 0 To dv3.Table.Rows.Count - 1
            dPaymentsYTDPrev = dPaymentsYTDPrev + CType(dv3.Item(i).Item("AMOUNT"), Decimal)
        Next
        dv3.Table.Clear()
        dv3.Dispose()
        dv3 = Nothing

        '-------------------------------------------
        If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
            ' Visits are the count of CLAIMS rows by DOS month, matched to the provider or group
            ' the same way as charges.
            iVisitsYTD = DM.GetDataCount("select count(CLAIMS.ID) from CLAIMS where CLAIMS.IDRENDPROV=" + Provider.Id.ToString + " and month(CLAIMS.DOS)=" + Params.MonthFrom.ToString + " and year(CLAIMS.DOS)=" + Params.YearFrom.ToString)
            iVisitsYTDPrev = DM.GetDataCount("select count(CLAIMS.ID) from CLAIMS where CLAIMS.IDRENDPROV=" + Provider.Id.ToString + " and month(CLAIMS.DOS)=" + Params.MonthFromPrev.ToString + " and year(CLAIMS.DOS)=" + Params.YearFromPrev.ToString)
        Else
            iVisitsYTD = DM.GetDataCount("select count(CLAIMS.ID) from CLAIMS,PATIENT2 where CLAIMS.IDPATIENT=PATIENT2.ID and PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and month(CLAIMS.DOS)=" + Params.MonthFrom.ToString + " and year(CLAIMS.DOS)=" + Params.YearFrom.ToString)
            iVisitsYTDPrev = DM.GetDataCount("select count(CLAIMS.ID) from CLAIMS,PATIENT2 where CLAIMS.IDPATIENT=PATIENT2.ID and PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and month(CLAIMS.DOS)=" + Params.MonthFromPrev.ToString + " and year(CLAIMS.DOS)=" + Params.YearFromPrev.ToString)
        End If
        '-------------------------------------------
        If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
            ' New patients are the count of PATIENT2 rows whose DATE falls in the month. Provider
            ' mode matches IDPHYSPROV.
            iNewPatientsYTD = DM.GetDataCount("select count(ID) from PATIENT2 where PATIENT2.IDPHYSPROV=" + Provider.Id.ToString + " and month(PATIENT2.DATE)=" + Params.MonthFrom.ToString + " and year(PATIENT2.DATE)=" + Params.YearFrom.ToString)
            iNewPatientsYTDPrev = DM.GetDataCount("select count(ID) from PATIENT2 where PATIENT2.IDPHYSPROV=" + Provider.Id.ToString + " and month(PATIENT2.DATE)=" + Params.MonthFromPrev.ToString + " and year(PATIENT2.DATE)=" + Params.YearFromPrev.ToString)
        Else
            iNewPatientsYTD = DM.GetDataCount("select count(ID) from PATIENT2 where PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and month(PATIENT2.DATE)=" + Params.MonthFrom.ToString + " and year(PATIENT2.DATE)=" + Params.YearFrom.ToString)
            iNewPatientsYTDPrev = DM.GetDataCount("select count(ID) from PATIENT2 where PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and month(PATIENT2.DATE)=" + Params.MonthFromPrev.ToString + " and year(PATIENT2.DATE)=" + Params.YearFromPrev.ToString)
        End If
        '-------------------------------------------

        RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + RowHeight, "1")
        ' Each row is a 20-unit box from 50 to 440, split by lines at 240 and 340. The label is
        ' left-aligned in the first cell and the two figures are right-aligned five units inside
        ' the next border.
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + RowHeight, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + RowHeight, "1")
        RepSys.AddText(DnX1, DnX1 + 200, CurY, "Charges", "L", "5")
        ' Amounts use format 0.00: two decimals and no grouping separators, so 1234.5 prints as
        ' 1234.50.
        RepSys.AddText(DnX2, LnX3 - 5, CurY, dChargesYTD.ToString("0.00"), "R", "5")
        RepSys.AddText(DnX3, LnX4 - 5, CurY, dChargesYTDPrev.ToString("0.00"), "R", "5")
        ' Advancing CurY after every drawn row keeps the rows below stacked directly under each
        ' other.
        CurY = CurY + RowHeight

        ' The printed Payments figure is the sum of the seven category totals and leaves out
        ' Adjustments and Refund; for example, primary 100, patient 20 and copay 15 give 135.00.
        dPaymentsYTD = dPrimaryYTD + dSecondaryYTD + TertiaryYTD + dIndependentYTD + dPatientYTD + dCoPayYTD + dDeductibleYTD
        dPaymentsYTDPrev = dPrimaryYTDPrev + dSecondaryYTDPrev + dTertiaryYTDPrev + dIndependentYTDPrev + dPatientYTDPrev + dCoPayYTDPrev + dDeductibleYTDPrev
        RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + RowHeight, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + RowHeight, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + RowHeight, "1")
        RepSys.AddText(DnX1, DnX1 + 200, CurY, "Payments", "L", "5")
        RepSys.AddText(DnX2, LnX3 - 5, CurY, dPaymentsYTD.ToString("0.00"), "R", "5")
        RepSys.AddText(DnX3, LnX4 - 5, CurY, dPaymentsYTDPrev.ToString("0.00"), "R", "5")
        CurY = CurY + RowHeight

        ' Optional rows follow in a fixed order. An unset flag skips its row without leaving a
        ' gap, because CurY only advances when a row is drawn.
        If Params.PrimaryPayments Then 'Primary Payments
            RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX2, LnX2, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX3, LnX3, CurY, CurY + RowHeight, "1")
            RepSys.AddText(DnX1, DnX1 + 200, CurY, "Primary", "L", "5")
            RepSys.AddText(DnX2, LnX3 - 5, CurY, dPrimaryYTD.ToString("0.00"), "R", "5")
            RepSys.AddText(DnX3, LnX4 - 5, CurY, dPrimaryYTDPrev.ToString("0.00"), "R", "5")
            CurY = CurY + RowHeight
        End If

        If Params.SecondaryPayments Then 'Secondary Payments
            RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX2, LnX2, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX3, LnX3, CurY, CurY + RowHeight, "1")
            RepSys.AddText(DnX1, DnX1 + 200, CurY, "Secondary", "L", "5")
            RepSys.AddText(DnX2, LnX3 - 5, CurY, dSecondaryYTD.ToString("0.00"), "R", "5")
            RepSys.AddText(DnX3, LnX4 - 5, CurY, dSecondaryYTDPrev.ToString("0.00"), "R", "5")
            CurY = CurY + RowHeight
        End If

        ' This figure includes lawyer amounts, as classified above.
        If Params.PatientPay Then
            RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX2, LnX2, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX3, LnX3, CurY, CurY + RowHeight, "1")
            RepSys.AddText(DnX1, DnX1 + 200, CurY, "Patient Pay", "L", "5")
            RepSys.AddText(DnX2, LnX3 - 5, CurY, dPatientYTD.ToString("0.00"), "R", "5")
            RepSys.AddText(DnX3, LnX4 - 5, CurY, dPatientYTDPrev.ToString("0.00"), "R", "5")
            CurY = CurY + RowHeight
        End If

        If Params.Adjustments Then 'Adjustments
            RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX2, LnX2, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX3, LnX3, CurY, CurY + RowHeight, "1")
            RepSys.AddText(DnX1, DnX1 + 200, CurY, "Adjustments", "L", "5")
            RepSys.AddText(DnX2, LnX3 - 5, CurY, dAdjustmentYTD.ToString("0.00"), "R", "5")
            RepSys.AddText(DnX3, LnX4 - 5, CurY, dAdjustmentYTDPrev.ToString("0.00"), "R", "5")
            CurY = CurY + RowHeight
        End If

        If Params.CoPay Then 'Co-Pay
            RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX2, LnX2, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX3, LnX3, CurY, CurY + RowHeight, "1")
            RepSys.AddText(DnX1, DnX1 + 200, CurY, "Co-Pay", "L", "5")
            RepSys.AddText(DnX2, LnX3 - 5, CurY, dCoPayYTD.ToString("0.00"), "R", "5")
            RepSys.AddText(DnX3, LnX4 - 5, CurY, dCoPayYTDPrev.ToString("0.00"), "R", "5")
            CurY = CurY + RowHeight
        End If

        ' Shows the negated refund sum built above.
        If Params.Refund Then 'Refund
            RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX2, LnX2, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX3, LnX3, CurY, CurY + RowHeight, "1")
            RepSys.AddText(DnX1, DnX1 + 200, CurY, "Refund", "L", "5")
            RepSys.AddText(DnX2, LnX3 - 5, CurY, dRefundsYTD.ToString("0.00"), "R", "5")
            RepSys.AddText(DnX3, LnX4 - 5, CurY, dRefundsYTDPrev.ToString("0.00"), "R", "5")
            CurY = CurY + RowHeight
        End If

        If Params.Deductible Then 'Deductible
            RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX2, LnX2, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX3, LnX3, CurY, CurY + RowHeight, "1")
            RepSys.AddText(DnX1, DnX1 + 200, CurY, "Deductible", "L", "5")
            RepSys.AddText(DnX2, LnX3 - 5, CurY, dDeductibleYTD.ToString("0.00"), "R", "5")
            RepSys.AddText(DnX3, LnX4 - 5, CurY, dDeductibleYTDPrev.ToString("0.00"), "R", "5")
            CurY = CurY + RowHeight
        End If

        If Params.Visits Then 'Visits
            RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX2, LnX2, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX3, LnX3, CurY, CurY + RowHeight, "1")
            RepSys.AddText(DnX1, DnX1 + 200, CurY, "Visits", "L", "5")
            ' Counts use format 0, so they print as whole numbers.
            RepSys.AddText(DnX2, LnX3 - 5, CurY, iVisitsYTD.ToString("0"), "R", "5")
            RepSys.AddText(DnX3, LnX4 - 5, CurY, iVisitsYTDPrev.ToString("0"), "R", "5")
            CurY = CurY + RowHeight
        End If

        If Params.NewPatients Then 'New Patients
            RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX2, LnX2, CurY, CurY + RowHeight, "1")
            RepSys.AddLine(LnX3, LnX3, CurY, CurY + RowHeight, "1")
            RepSys.AddText(DnX1, DnX1 + 200, CurY, "New Patients", "L", "5")
            RepSys.AddText(DnX2, LnX3 - 5, CurY, iNewPatientsYTD.ToString("0"), "R", "5")
            RepSys.AddText(DnX3, LnX4 - 5, CurY, iNewPatientsYTDPrev.ToString("0"), "R", "5")
            CurY = CurY + RowHeight
        End If

    End Sub

#Region "Graphs"

    ''' <summary>
    ''' Draws the charges/payments graph at a fixed height on the section's page. If Visits or
    ''' NewPatients is set, it also draws their graphs on a further page.
    ''' </summary>
    Private Sub PrintGraphs(ByVal Provider As arProviders.drProvider, _
                            ByVal Group As arPatGroups.drPatGroup)

        ' Fixed start below the table. The tallest table (all nine optional rows) ends at 140 + 11
        ' × 20 = 360.
        CurY = 500
        PrintGraphs_ChargesPayments(Provider, Group)

        If Params.Visits Or Params.NewPatients Then
            ' The charges graph always starts at 500 and adds 400 plus 40 spacing, so CurY is 940
            ' here. A new page is therefore added whenever either flag is set.
            If CurY > 650 Then
                CurPage = CurPage + 1
                RepSys.AddPage()
                ' The new page's header needs the entity name again, taken from whichever of
                ' Provider or Group the mode uses.
                If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
                    Print_PageHeader("Provider: " + Provider.FullName, CurPage)
                Else
                    Print_PageHeader("Patient Group: " + Group.FullName, CurPage)
                End If
            End If
        End If

        ' Replaces the 110 left by Print_PageHeader. With both flags set, Visits occupies 120 to
        ' 520 and New Patients 560 to 960.
        CurY = 120
        If Params.Visits Then PrintGraphs_Visits(Provider, Group)
        If Params.NewPatients Then PrintGraphs_NewPatients(Provider, Group)
    End Sub

    ''' <summary>
    ''' Collects twelve monthly charge totals and twelve monthly payment totals for YearFrom and
    ''' draws them as two lines on one shared scale.
    ''' </summary>
    Private Sub PrintGraphs_ChargesPayments(ByVal Provider As arProviders.drProvider, _
                                            ByVal Group As arPatGroups.drPatGroup)
        Dim arr As ArrayList
        Dim arrPayments As ArrayList

        Dim dv As DataView
        Dim I As Integer
        Dim Row As DataRowView
        Dim dCharges As Decimal = 0
        Dim dPayments As Decimal
        Dim dMaxCharges As Decimal = 0
        Dim dMaxPayments As Decimal
        Dim deratio As Decimal = 0
        Dim dMax As Decimal

        arr = New ArrayList

        I = 1
        Do
            If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
                ' Charges here are matched by FILEDATE month, whereas the table's Charges row uses
                ' DOS.
                dCharges = DM.GetDataSum("select sum(CLAIMS.TOTALCHARG) from CLAIMS where CLAIMS.IDRENDPROV=" + Provider.Id.ToString + " and month(CLAIMS.FILEDATE)=" + I.ToString + " and year(CLAIMS.FILEDATE)=" + Params.YearFrom.ToString)
            Else
                dCharges = DM.GetDataSum("select sum(CLAIMS.TOTALCHARG) from CLAIMS,PATIENT2 where CLAIMS.IDPATIENT=PATIENT2.ID and PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and month(CLAIMS.FILEDATE)=" + I.ToString + " and year(CLAIMS.FILEDATE)=" + Params.YearFrom.ToString)
            End If
            ' Tracks the largest monthly charge so that the shared scale can be sized.
            dMaxCharges = Max(dMaxCharges, dCharges)
            arr.Add(CType(dCharges, Object))
            I = I + 1
        Loop While I <= 12

        'Getting Payments by month ***************************************************************
        arrPayments = New ArrayList
        dPayments = 0
        dMaxPayments = 0
        Dim deratioPayments As Decimal = 0

        ' Graph payments add only CN_PAYMENT_1 and CN_DEDUCTIBLE_PAYMENT_9 rows. VB cases do not
        ' fall through, so the empty CN_REASSIGN_8 case adds nothing, and these totals can differ
        ' from the table's Payments row.
        For I = 1 To 12
            If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
                dv = DM.GetData("select AMOUNT,PNBTYPE,PNBTYPE2 from PAYNADJ,CLAIMS where PAYNADJ.IDCLAIMS=CLAIMS.ID and CLAIMS.IDRENDPROV=" + Provider.Id.ToString + " and month(PAYNADJ.PNBDATE)=" + I.ToString + " and year(PAYNADJ.PNBDATE)=" + Params.YearFrom.ToString + " order by PAYNADJ.IDPATIENT")
            Else
                dv = DM.GetData("select AMOUNT,PNBTYPE,PNBTYPE2 from PAYNADJ,PATIENT2 where PAYNADJ.IDPATIENT=PATIENT2.ID and PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and month(PAYNADJ.PNBDATE)=" + I.ToString + " and year(PAYNADJ.PNBDATE)=" + Params.YearFrom.ToString + " order by PAYNADJ.IDPATIENT")
            End If
            dPayments = 0
            For j As Integer = 0 To dv.Count - 1
                Row = dv.Item(j)
                Select Case CType(Row.Item("PNBTYPE"), Integer)
                    Case CN_PAYMENT_1 '1)
                        dPayments = dPayments + CType(Row.Item("AMOUNT"), Decimal)
                    Case CN_BILLED_2 '2)
                    Case CN_ADJUSTMENTS_3 '3)
                    Case CN_REFUND_4 '4)
                    Case CN_COPAY_5 '5)
                    Case CN_DEDUCTIBLE_BILLED_6 '6)
                    Case CN_DOCUMENT_7 '7)
                    Case CN_REASSIGN_8 '8) 'Reassign
                    Case CN_DEDUCTIBLE_PAYMENT_9 '9) 'Deductible payment
                        dPayments = dPayments + CType(Row.Item("AMOUNT"), Decimal)
                    Case CN_PAT_RESPONSIBILITY_10 '10)
                    Case Else
                        ' Unlisted types are reported with code Er508, distinct from the table's
                        ' Er509.
                        MSE("Er508")
                End Select
            Next
            If dMaxPayments < dPayments Then
                dMaxPayments = dPayments
            End If
            arrPayments.Add(CType(dPayments, Object))
            dv.Table.Clear()
            dv.Dispose()
            dv = Nothing
        Next

        'Selection max value for ChartGraph
        dMax = 0
        ' Both lines share one scale, so the top value starts from the larger of the two peaks and
        ' is then passed through GetMaxForGraph.
        dMax = Max(dMax, dMaxCharges)
        dMax = Max(dMax, dMaxPayments)
        dMax = GetMaxForGraph(dMax)

        'Chart Params
        Dim gW As Integer 'Width
        Dim gH As Integer 'Height
        Dim gX1 As Integer
        Dim gX2 As Integer
        Dim gY1 As Integer
        Dim gY2 As Integer
        Dim wY As Integer
        Const wX As Integer = 50
        Dim deltaY As Integer
        Dim deltaX As Integer
        Dim deltaXHalf As Integer
        Dim deltaXCharges As Integer

        'Setting Draw Params
        gW = 750
        ' The graph box is 750 by 400, from x 50 to 800, starting at CurY. wY holds the 70-unit
        ' left margin for value labels, and wX the 50-unit band below the plot for month names and
        ' the legend.
        gH = 400
        gX1 = 50
        gX2 = gX1 + gW
        gY1 = CurY
        gY2 = gY1 + gH

        wY = 70
        deltaY = gH - wX
        deltaXCharges = CType(deltaY / 11, Integer)
        deltaX = CType((gW - wY) / 12, Integer)
        deltaXHalf = CType(deltaX / 2, Integer)

        'Start Ratio for Charges
        deratio = (deltaXCharges * 10) / dMax
        ' Ten gridlines of 32 span 320 units, so the scale is 320/dMax per unit of value. With
        ' dMax 1000, a month of 500 sits 160 above the baseline, at y offset 190. Both ratios are
        ' equal because the two lines share the axis.
        deratioPayments = (deltaXCharges * 10) / dMax

        ' Draws the frame, the vertical axis at x 120 and the baseline at gY1 + 350.
        RepSys.AddRectangle(gX1, gX2, gY1, gY2, "1")
        RepSys.AddLine(gX1 + wY, gX1 + wY, gY1, gY1 + deltaY, "1") 'Vertical
        RepSys.AddLine(gX1 + wY, gX2, gY1 + deltaY, gY1 + deltaY, "1")

        For I = 1 To 12
            ' Month labels are centred on each tick in an 80-unit box, and each tick crosses the
            ' baseline by 5 either way.
            RepSys.AddText(gX1 + wY + deltaXHalf + (I - 1) * deltaX - 40, _
                           gX1 + wY + deltaXHalf + (I - 1) * deltaX + 40, _
                           gY1 + deltaY + 10, _
                           MonthsShort(I), "C", "3")
            RepSys.AddLine(gX1 + wY + deltaXHalf + (I - 1) * deltaX, _
                           gX1 + wY + deltaXHalf + (I - 1) * deltaX, _
                           gY1 + deltaY - 5, _
                           gY1 + deltaY + 5, "1")
        Next

        'Vertical Line
        For I = 1 To 10
            ' Value labels at tenths of dMax are right-aligned left of the axis and raised 9 to
            ' sit on their gridline; for example 100, 200 up to 1000 when dMax is 1000.
            RepSys.AddText(gX1 + wY - 100, _
                           gX1 + wY - 6, _
                           gY1 + deltaY - (I * deltaXCharges) - 9, _
                           (dMax / 10 * I).ToString("0").Trim, "R", "3")
            RepSys.AddLine(gX1 + wY - 5, _
                           gX1 + wY + 5, _
                           gY1 + deltaY - (I * deltaXCharges), _
                           gY1 + deltaY - (I * deltaXCharges), "1")
            ' Grid line across the plot at the same height as its label.
            RepSys.AddLine(gX1 + wY + 5, _
                           gX2, _
                           gY1 + deltaY - (I * deltaXCharges), _
                           gY1 + deltaY - (I * deltaXCharges), "1")
        Next
        ' Title, legend captions and sample lines, drawn with the same style strings, "3" for
        ' charges and "2" for payments, as the plotted lines below.
        RepSys.AddText(gX1 + wY, gX2, gY1 + 3, "Charges and Payment YTD " + Params.YearFrom.ToString, "C", "1")
        RepSys.AddText(gX1 + wY, gX1 + wY + 100, gY2 - 20, "Charges", "L", "3")
        RepSys.AddText(gX1 + wY + 150, gX1 + wY + 250, gY2 - 20, "Payments", "L", "3")
        RepSys.AddLine(gX1 + wY + 64, gX1 + wY + 124, gY2 - 10, gY2 - 10, "3")
        RepSys.AddLine(gX1 + wY + 222, gX1 + wY + 282, gY2 - 10, gY2 - 10, "2")
        Dim nMaxMonth As Integer = 0
        ' For the current year, nMaxMonth is one past today's month, so segments stop at the
        ' current month. In June it is 7, and only the segments ending in February through June
        ' are drawn. For any other year it stays 0 and all eleven segments are drawn.
        If Today.Year = (Params.YearFrom) Then nMaxMonth = Now.Date.Month + 1


        'Start Draw Lines
        Dim nY As Integer
        Dim nPrevY As Integer
        Dim nPayY As Integer
        Dim nPrevPayY As Integer

        ' Each month after the first draws a segment from the previous month's point to its own.
        ' The y values are offsets from gY1, and a larger value lies lower on the page.
        For I = 1 To 12
            'Drawing Payments
            dPayments = CType(arrPayments.Item(I - 1), Integer)
            If I = 1 Then
                ' The first month only sets the starting point; no segment is drawn yet.
                nPayY = deltaY - System.Convert.ToInt32(dPayments * deratioPayments)
            Else
                nPrevPayY = nPayY
                nPayY = deltaY - System.Convert.ToInt32(dPayments * deratioPayments)
                If nMaxMonth = 0 Or I < nMaxMonth Then
                    RepSys.AddLine(gX1 + wY + deltaXHalf + (I - 2) * deltaX, gX1 + wY + deltaXHalf + (I - 1) * deltaX, gY1 + nPrevPayY, gY1 + nPayY, "2")
                End If
            End If

            'Drawing Charges
            dCharges = CType(arr.Item(I - 1), Integer)
            If I = 1 Then
                nY = deltaY - System.Convert.ToInt32(dCharges * deratio)
            Else
                nPrevY = nY
                nY = deltaY - System.Convert.ToInt32(dCharges * deratio)
                If nMaxMonth = 0 Or I < nMaxMonth Then
                    RepSys.AddLine(gX1 + wY + deltaXHalf + (I - 2) * deltaX, gX1 + wY + deltaXHalf + (I - 1) * deltaX, gY1 + nPrevY, gY1 + nY, "3")
                End If
            End If
        Next

        ' Moves CurY past the graph plus 40 units of spacing.
        CurY = CurY + gH + 40

    End Sub

    ''' <summary>
    ''' Same chart layout as the charges graph, plotting monthly claim counts by DOS for YearFrom on
    ''' a single line.
    ''' </summary>
    Private Sub PrintGraphs_Visits(ByVal Provider As arProviders.drProvider, _
                                   ByVal Group As arPatGroups.drPatGroup)
        Dim arr As ArrayList
        Dim dCharges As Decimal = 0
        Dim dMaxCharges As Decimal = 0
        Dim deratio As Decimal = 0
        Dim I As Integer

        '--------------------------------------------------

        arr = New ArrayList

        I = 1
        Do
            If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
                dCharges = CType(DM.GetDataCount("select count(CLAIMS.ID) from CLAIMS where CLAIMS.IDRENDPROV=" + Provider.Id.ToString + " and month(CLAIMS.DOS)=" + I.ToString + " and year(CLAIMS.DOS)=" + Params.YearFrom.ToString), Decimal)
            Else
                dCharges = CType(DM.GetDataCount("select count(CLAIMS.ID) from CLAIMS,PATIENT2 where CLAIMS.IDPATIENT=PATIENT2.ID and PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and month(CLAIMS.DOS)=" + I.ToString + " and year(CLAIMS.DOS)=" + Params.YearFrom.ToString), Decimal)
            End If
            dMaxCharges = Max(dMaxCharges, dCharges)
            arr.Add(CType(dCharges, Object))
            I = 1 + I
        Loop While I <= 12

        ' The scale comes from the counts alone and is independent of the charges graph.
        dMaxCharges = GetMaxForGraph(dMaxCharges)

        'Chart Params
        Dim gW As Integer 'Width
        Dim gH As Integer 'Height
        Dim gX1 As Integer
        Dim gX2 As Integer
        Dim gY1 As Integer
        Dim gY2 As Integer
        Dim wY As Integer
        Const wX As Integer = 50
        Dim deltaY As Integer
        Dim deltaX As Integer
        Dim deltaXHalf As Integer
        Dim deltaXCharges As Integer

        'Setting Draw Params
        gW = 750
        gH = 400
        gX1 = 50
        gX2 = gX1 + gW
        gY1 = CurY
        gY2 = gY1 + gH

        wY = 70
        deltaY = gH - wX
        deltaXCharges = CType(deltaY / 11, Integer)
        deltaX = CType((gW - wY) / 12, Integer)
        deltaXHalf = CType(deltaX / 2, Integer)

        'Start Ratio for Charges
        deratio = (deltaXCharges * 10) / dMaxCharges

        ' Same frame, axis and baseline geometry as the charges graph, so the worked values there
        ' apply here.
        RepSys.AddRectangle(gX1, gX2, gY1, gY2, "1")
        RepSys.AddLine(gX1 + wY, gX1 + wY, gY1, gY1 + deltaY, "1") 'Vertical
        RepSys.AddLine(gX1 + wY, gX2, gY1 + deltaY, gY1 + deltaY, "1")

        For I = 1 To 12
            RepSys.AddText(gX1 + wY + deltaXHalf + (I - 1) * deltaX - 40, _
                           gX1 + wY + deltaXHalf + (I - 1) * deltaX + 40, _
                           gY1 + deltaY + 10, _
                           MonthsShort(I), "C", "3")
            RepSys.AddLine(gX1 + wY + deltaXHalf + (I - 1) * deltaX, _
                           gX1 + wY + deltaXHalf + (I - 1) * deltaX, _
                           gY1 + deltaY - 5, _
                           gY1 + deltaY + 5, "1")
        Next

        'Vertical Line
        For I = 1 To 10
            RepSys.AddText(gX1 + wY - 100, _
                           gX1 + wY - 6, _
                           gY1 + deltaY - (I * deltaXCharges) - 9, _
                           (dMaxCharges / 10 * I).ToString("0").Trim, "R", "3")
            RepSys.AddLine(gX1 + wY - 5, _
                           gX1 + wY + 5, _
                           gY1 + deltaY - (I * deltaXCharges), _
                           gY1 + deltaY - (I * deltaXCharges), "1")
            RepSys.AddLine(gX1 + wY + 5, _
                           gX2, _
                           gY1 + deltaY - (I * deltaXCharges), _
                           gY1 + deltaY - (I * deltaXCharges), "1")
        Next
        ' Title and a single legend entry for the one plotted line.
        RepSys.AddText(gX1 + wY, gX2, gY1 + 3, "Visits YTD " + Params.YearFrom.ToString, "C", "1")
        RepSys.AddText(gX1 + wY, gX1 + wY + 100, gY2 - 20, "Visits", "L", "3")
        RepSys.AddLine(gX1 + wY + 45, gX1 + wY + 105, gY2 - 10, gY2 - 10, "2")
        Dim nMaxMonth As Integer = 0
        ' Same current-year cutoff as the charges graph.
        If Today.Year = (Params.YearFrom) Then nMaxMonth = Now.Date.Month + 1

        'Start Draw Lines
        Dim nY As Integer
        Dim nPrevY As Integer

        For I = 1 To 12
            dCharges = CType(arr.Item(I - 1), Integer)
            If I = 1 Then
                nY = deltaY - System.Convert.ToInt32(dCharges * deratio)
            Else
                nPrevY = nY
                nY = deltaY - System.Convert.ToInt32(dCharges * deratio)
                If nMaxMonth = 0 Or I < nMaxMonth Then
                    RepSys.AddLine(gX1 + wY + deltaXHalf + (I - 2) * deltaX, gX1 + wY + deltaXHalf + (I - 1) * deltaX, gY1 + nPrevY, gY1 + nY, "2")
                End If
            End If
        Next

        ' Leaves CurY 40 units below this graph, where the New Patients graph starts when it is
        ' drawn.
        CurY = CurY + gH + 40
    End Sub

    ''' <summary>
    ''' Plots monthly counts of PATIENT2 rows by DATE for YearFrom, matched by IDPHYSPROV or
    ''' IDPATGROUP, with the same layout and current-year cutoff.
    ''' </summary>
    Private Sub PrintGraphs_NewPatients(ByVal Provider As arProviders.drProvider, _
                                        ByVal Group As arPatGroups.drPatGroup)
        Dim arr As ArrayList
        Dim dCharges As Decimal = 0
        Dim dMaxCharges As Decimal = 0
        Dim deratio As Decimal = 0
        Dim I As Integer

        '--------------------------------------------------

        arr = New ArrayList

        I = 1
        Do
            If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
                dCharges = CType(DM.GetDataCount("select count(ID) from PATIENT2 where PATIENT2.IDPHYSPROV=" + Provider.Id.ToString + " and month(PATIENT2.DATE)=" + I.ToString + " and year(PATIENT2.DATE)=" + Params.YearFrom.ToString), Decimal)
            Else
                dCharges = CType(DM.GetDataCount("select count(ID) from PATIENT2 where PATIENT2.IDPATGROUP=" + Group.Id.ToString + " and month(PATIENT2.DATE)=" + I.ToString + " and year(PATIENT2.DATE)=" + Params.YearFrom.ToString), Decimal)
            End If
            dMaxCharges = Max(dMaxCharges, dCharges)
            arr.Add(CType(dCharges, Object))
            I = 1 + I
        Loop While I <= 12

        ' Uses its own scale, taken from the largest monthly new-patient count.
        dMaxCharges = GetMaxForGraph(dMaxCharges)

        'Chart Params
        Dim gW As Integer 'Width
        Dim gH As Integer 'Height
        Dim gX1 As Integer
        Dim gX2 As Integer
        Dim gY1 As Integer
        Dim gY2 As Integer
        Dim wY As Integer
        Const wX As Integer = 50
        Dim deltaY As Integer
        Dim deltaX As Integer
        Dim deltaXHalf As Integer
        Dim deltaXCharges As Integer

        'Setting Draw Params
        gW = 750
        gH = 400
        gX1 = 50
        gX2 = gX1 + gW
        gY1 = CurY
        gY2 = gY1 + gH

        wY = 70
        deltaY = gH - wX
        deltaXCharges = CType(deltaY / 11, Integer)
        deltaX = CType((gW - wY) / 12, Integer)
        deltaXHalf = CType(deltaX / 2, Integer)

        'Start Ratio for Charges
        deratio = (deltaXCharges * 10) / dMaxCharges

        RepSys.AddRectangle(gX1, gX2, gY1, gY2, "1")
        RepSys.AddLine(gX1 + wY, gX1 + wY, gY1, gY1 + deltaY, "1") 'Vertical
        RepSys.AddLine(gX1 + wY, gX2, gY1 + deltaY, gY1 + deltaY, "1")

        For I = 1 To 12
            RepSys.AddText(gX1 + wY + deltaXHalf + (I - 1) * deltaX - 40, _
                           gX1 + wY + deltaXHalf + (I - 1) * deltaX + 40, _
                           gY1 + deltaY + 10, _
                           MonthsShort(I), "C", "3")
            RepSys.AddLine(gX1 + wY + deltaXHalf + (I - 1) * deltaX, _
                           gX1 + wY + deltaXHalf + (I - 1) * deltaX, _
                           gY1 + deltaY - 5, _
                           gY1 + deltaY + 5, "1")
        Next

        'Vertical Line
        For I = 1 To 10
            RepSys.AddText(gX1 + wY - 100, _
                           gX1 + wY - 6, _
                           gY1 + deltaY - (I * deltaXCharges) - 9, _
                           (dMaxCharges / 10 * I).ToString("0").Trim, "R", "3")
            RepSys.AddLine(gX1 + wY - 5, _
                           gX1 + wY + 5, _
                           gY1 + deltaY - (I * deltaXCharges), _
                           gY1 + deltaY - (I * deltaXCharges), "1")
            RepSys.AddLine(gX1 + wY + 5, _
                           gX2, _
                           gY1 + deltaY - (I * deltaXCharges), _
                           gY1 + deltaY - (I * deltaXCharges), "1")
        Next
        RepSys.AddText(gX1 + wY, gX2, gY1 + 3, "New Patients YTD " + Params.YearFrom.ToString, "C", "1")
        RepSys.AddText(gX1 + wY, gX1 + wY + 100, gY2 - 20, "New Patients", "L", "3")
        ' The legend sample line starts 95 units past the axis, to the right of the longer
        ' caption.
        RepSys.AddLine(gX1 + wY + 95, gX1 + wY + 155, gY2 - 10, gY2 - 10, "2")
        Dim nMaxMonth As Integer = 0
        If Today.Year = (Params.YearFrom) Then nMaxMonth = Now.Date.Month + 1

        'Start Draw Lines
        Dim nY As Integer
        Dim nPrevY As Integer

        For I = 1 To 12
            dCharges = CType(arr.Item(I - 1), Integer)
            If I = 1 Then
                nY = deltaY - System.Convert.ToInt32(dCharges * deratio)
            Else
                nPrevY = nY
                nY = deltaY - System.Convert.ToInt32(dCharges * deratio)
                If nMaxMonth = 0 Or I < nMaxMonth Then
                    RepSys.AddLine(gX1 + wY + deltaXHalf + (I - 2) * deltaX, gX1 + wY + deltaXHalf + (I - 1) * deltaX, gY1 + nPrevY, gY1 + nY, "2")
                End If
            End If
        Next

        CurY = CurY + gH + 40
    End Sub

#End Region

    ''' <summary>
    ''' Draws the header box from 50 to 800 and y 25 to 100, holding the page number, print date,
    ''' title, first-column month and entity name. It leaves CurY at 110, just below the box.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal ProvName As String, _
                                 ByVal nPage As Integer)
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " + nPage.ToString, "R", "2")
        RepSys.AddText(60, 200, 75, PrintDate, "L", "3")
        RepSys.AddText(200, 700, 30, "Monthly Summary", "C", "1")
        ' The subtitle shows MonthFrom/YearFrom, while the table column labels come from
        ' DataMonthNumber and DataPrevMonthNumber.
        RepSys.AddText(200, 700, 55, GetDateShortest(Params.YearFrom, Params.MonthFrom), "C", "2")
        RepSys.AddText(200, 700, 75, ProvName, "C", "2")
        CurY = 110
    End Sub

    ''' <summary>
    ''' 30-unit header row with the same column borders as the data rows. It leaves CurY at the
    ''' first data row.
    ''' </summary>
    Private Sub Print_TableHeader()
        Dim nHeight As Integer = 30
        RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + nHeight, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + nHeight, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + nHeight, "1")
        RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "Item", "L", "4")
        RepSys.AddText(DnX2, LnX3 - 5, CurY + 5, GetDateShortest(Params.DataMonthNumber), "R", "4")
        RepSys.AddText(DnX3, LnX4 - 5, CurY + 5, GetDateShortest(Params.DataPrevMonthNumber), "R", "4")
        CurY = CurY + nHeight
    End Sub

    ''' <summary>
    ''' Removes the wait indicator shown by CreateReportImage, then hands the finished document to
    ''' PreviewReport.
    ''' </summary>
    Private Function ShowReport() As Boolean
        WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function

#Region "Init Report"

    ''' <summary>
    ''' A new RepSys is created on each run, so each call of CreateReportImage starts a fresh
    ''' document.
    ''' </summary>
    Private Sub Print_Init()
        RepSys = New RepSys("Monthly Summary")
    End Sub

#End Region


#Region "Disposing RptMonthlySum"
    ''' <summary>
    ''' Standard dispose pattern for the report itself.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Disposing the report also disposes the RptParams passed to the constructor, so a caller
    ''' should not use that object afterwards.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If disposing Then
            Params.Dispose()
        End If

    End Sub
#End Region

#End Region
End Class
