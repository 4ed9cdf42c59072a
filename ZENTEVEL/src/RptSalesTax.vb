''' <summary>
''' Builds and previews a sales-tax report from an RptParams object: a page header, then, for each
''' provider, a table of taxable charges with their computed tax and a totals box. RunReport calls
''' CreateReportImage, which fixes the column positions, creates the RepSys document and its first
''' page, and loops over the providers; ShowReport then opens the preview. The page count, the
''' vertical position CurY and the running totals are shared fields. Each print step draws at CurY
''' and moves it down, and CheckNewPage starts a new page once CurY passes 950. The nested RptParams
''' carries the options and the provider list.
''' </summary>
Public Class RptSalesTax
    Implements System.IDisposable

    Private Params As RptParams

    Private RepSys As RepSys
    ''' <summary>
    ''' Counts the pages created; it is incremented before each AddPage so the page header shows the
    ''' right number.
    ''' </summary>
    Private CurPage As Int32 = 0
    ''' <summary>
    ''' Current vertical drawing position. The page header resets it to 110, and every table, detail
    ''' or totals block moves it down.
    ''' </summary>
    Private CurY As Int32
    ''' <summary>
    ''' Per-provider sums that detail rows add to and Print_Totals prints. They are reset before
    ''' each provider.
    ''' </summary>
    Private TotalSalesTax, TotalCharge As Decimal

    ''' <summary>
    ''' LnX are the x-positions of the table's vertical lines, and DnX are the text start positions
    ''' 5 units right of each line.
    ''' </summary>
    Private LnX1, LnX2, LnX3, LnX4, LnX5, LnX6, LnX7 As Integer
    Private DnX1, DnX2, DnX3, DnX4, DnX5, DnX6 As Integer

#Region " CONSTRUCTOR "
    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub
#End Region

#Region " IDisposable Members "

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

#End Region

#Region " MAIN PROCEDURE: RUN REPORT "

    Public Sub RunReport()

        '********* CREATE REPORT IMAGE *************
        If Not CreateReportImage() Then Exit Sub

        '********* SHOW PRINT PREVIEW **************
        If Not ShowReport() Then Exit Sub
    End Sub
#End Region

#Region " CREATE REPORT IMAGE "
    Private Function CreateReportImage() As Boolean

        Main.WaitShow()

        ' determine report layout
        LnX1 = 50 : LnX2 = LnX1 + 100 : LnX3 = LnX2 + 100 : LnX4 = LnX3 + 200 : LnX5 = LnX4 + 110 : LnX6 = LnX5 + 120 : LnX7 = 800
        DnX1 = LnX1 + 5 : DnX2 = LnX2 + 5 : DnX3 = LnX3 + 5 : DnX4 = LnX4 + 5 : DnX5 = LnX5 + 5 : DnX6 = LnX6 + 5


        ' Initialize printing system
        Call Print_Init()


        ' Create first empty page
        CurPage += 1
        ' The first page must exist before the header is drawn, and the header sets CurY for the
        ' tables.
        Me.RepSys.AddPage()

        ' Print page header
        Print_PageHeader(CurPage)

        ' Print data
        If Params.IsAllProviders Then
            ' Providers print in list order, and the totals are cleared so that each totals box
            ' covers only its own provider.
            For i As Integer = 0 To Params.Providers.Count - 1
                TotalCharge = 0 : TotalSalesTax = 0
                Print_OneProvider(Params.Providers.Item(i))
            Next
        Else
            TotalCharge = 0 : TotalSalesTax = 0
            ' The single-provider case reads ItemLast, the only entry the form puts in the list.
            Print_OneProvider(Params.Providers.ItemLast)
        End If

        Return True
    End Function
    Private Sub Print_Init()
        ' Initialize printting system
        Me.RepSys = New RepSys("SalesTax")

    End Sub
#End Region

#Region " SHOW REPORT "
    Private Function ShowReport() As Boolean

        Main.WaitDelete()

        '-- SHOW PRINT PREVIEW --'
        Me.RepSys.PreviewReport()

        Return True
    End Function
#End Region

#Region " CHECKNEWPAGE "
    ''' <summary>
    ''' The flag is True only when called from Print_TableHeader, so a new page started there gets
    ''' just the page header. Detail and totals rows pass False, so the table header is repeated on
    ''' the new page before they continue. The test runs before drawing, so a row starting at 940
    ''' still goes on the current page.
    ''' </summary>
    Private Sub CheckNewPage(ByVal IsTabLeHeader As Boolean, ByVal Provider As arProviders.drProvider)

        ' determines need of new page printing based on physical Y axis parameter
        If CurY > 950 Then
            ' Create new page
            CurPage += 1
            Me.RepSys.AddPage()
            ' Print page header
            Print_PageHeader(CurPage)
            ' Print table header if required
            If Not IsTabLeHeader Then Print_TableHeader(Provider)
        End If
    End Sub
#End Region

#Region " ONE PROVIDER "
    Private Sub Print_OneProvider(ByVal Provider As arProviders.drProvider)

        Dim dv As DataView

        ' The two queries differ only in filtering on claims.filedate or claims.dos. Both keep
        ' claims whose rendering provider is this provider and procedures flagged as taxable.
        If Params.IsFileDate Then

            dv = Main.DM.GetData("SELECT patient1.pan,patient1.lastname,patient1.firstname,claims.filedate,claims.dos" & _
                ",claims.idrendprov,transact.unitscharg,proccode.tax FROM patient1" & _
                " LEFT JOIN claims ON patient1.id=claims.idpatient" & _
                " LEFT JOIN transact ON transact.idclaims=claims.id" & _
                " LEFT JOIN proccode ON transact.idproccode=proccode.id" & _
                " where claims.idrendprov=" & Provider.Id.ToString & _
                " and proccode.istax" & _
                " and claims.filedate between" & Main.DtoC(Params.ReportFrom) & _
                " and " & Main.DtoC(Params.ReportTo))

        Else

            dv = Main.DM.GetData("SELECT patient1.pan,patient1.lastname,patient1.firstname,claims.filedate,claims.dos" & _
                ",claims.idrendprov,transact.unitscharg,proccode.tax FROM patient1" & _
                " LEFT JOIN claims ON patient1.id=claims.idpatient" & _
                " LEFT JOIN transact ON transact.idclaims=claims.id" & _
                " LEFT JOIN proccode ON transact.idproccode=proccode.id" & _
                " where claims.idrendprov=" & Provider.Id.ToString & _
                " and proccode.istax" & _
                " and claims.dos between" & Main.DtoC(Params.ReportFrom) & _
                " and " & Main.DtoC(Params.ReportTo))
        End If

        ' A provider with no matching rows prints nothing, not even its header or totals.
        If dv Is Nothing OrElse dv.Count = 0 Then Exit Sub

        ' Print table header
        Print_TableHeader(Provider)

        ' Create rows for the columns in this table.
        Dim rw As DataRow
        For i As Integer = 0 To dv.Count - 1
            ' Rows are read by position from the view's underlying table.
            rw = dv.Table.Rows(i)
            ' Print table details
            Print_TableDetails(rw, Provider)
        Next
        ' Print table totals
        Print_Totals(Provider)
    End Sub
#End Region

#Region " PRINT PAGE HEADER AND TABLE HEADER "
    ' Print page header
    Private Sub Print_PageHeader(ByVal nPage As Integer)
        ' Print report header
        Me.RepSys.AddRectangle(50, 800, 25, 100, "1")
        Me.RepSys.AddText(650, 790, 35, "Page: " & nPage.ToString(), "R", "2")
        Me.RepSys.AddText(60, 200, 75, Main.PrintDate, "L", "3")
        Me.RepSys.AddText(200, 700, 30, "Sales Tax", "C", "1")
        Me.RepSys.AddText(200, 700, 55, Main.GetDateAsString224(Params.ReportFrom) & " - " & _
            Main.GetDateAsString224(Params.ReportTo), "C", "2")
        If Params.IsAllProviders Then
            Me.RepSys.AddText(200, 700, 75, "All Providers", "C", "2")
        Else
            Me.RepSys.AddText(200, 700, 75, _
                Params.Providers.ItemLast.LastName & ", " & Params.Providers.ItemLast.FirstName & _
                " (" & Params.Providers.ItemLast.Code & ")", "C", "2")
        End If
        ' Tables start at y=110, just below the header box, which spans 25 to 100.
        CurY = 110
    End Sub

    ' Print table header
    Private Sub Print_TableHeader(ByVal Provider As arProviders.drProvider)

        Const H_OFS As Integer = 30

        ' Check need of new page printing by Y axis
        CheckNewPage(True, Provider)

        ' Print provider header if not default provider
        If Params.IsAllProviders Then
            ' The provider name line appears only in all-providers mode, because a single
            ' provider's name is already in the page header.
            Me.RepSys.AddText(50, 700, CurY, Provider.LastName & ", " & Provider.FirstName & _
                " (" & Provider.Code & ")", "L", "4")
            CurY += 20
        End If

        Me.RepSys.AddRectangle(LnX1, LnX7, CurY, CurY + H_OFS, "1")
        Me.RepSys.AddLine(LnX2, LnX2, CurY, CurY + H_OFS, "1")
        Me.RepSys.AddLine(LnX3, LnX3, CurY, CurY + H_OFS, "1")
        Me.RepSys.AddLine(LnX4, LnX4, CurY, CurY + H_OFS, "1")
        Me.RepSys.AddLine(LnX5, LnX5, CurY, CurY + H_OFS, "1")
        Me.RepSys.AddLine(LnX6, LnX6, CurY, CurY + H_OFS, "1")

        Me.RepSys.AddText(DnX1, LnX2, CurY + 5, "File Date", "L", "4")
        Me.RepSys.AddText(DnX2, LnX3, CurY + 5, "PAN", "L", "4")
        Me.RepSys.AddText(DnX3, LnX4, CurY + 5, "Patient", "L", "4")
        Me.RepSys.AddText(DnX4, LnX5, CurY + 5, "Date of Service", "L", "4")
        Me.RepSys.AddText(DnX5, LnX6, CurY + 5, "Charged Amount", "L", "4")
        Me.RepSys.AddText(DnX6, LnX7, CurY + 5, "Collected Amount", "L", "4")

        ' The table header is 30 units tall; detail rows are 20.
        CurY += H_OFS
    End Sub
#End Region

#Region " PRINT TABLE DETAILS "

    Private Sub Print_TableDetails(ByVal rw As DataRow, ByVal Provider As arProviders.drProvider)

        ' Check need of new page printing by Y axis
        CheckNewPage(False, Provider)

        Const H_OFS As Integer = 20
        ' TAX is stored as a percentage, and the charged amount is treated as already including
        ' tax. For example, 108.00 at 8 gives 108 - 108/1.08 = 8.00 tax.
        Dim Tax As Decimal = CDec(rw("TAX")) / 100
        Dim Charged As Decimal = CDec(rw("UNITSCHARG"))
        Dim ChargedTax As Decimal = Charged - Charged / (1 + Tax)

        Me.RepSys.AddRectangle(LnX1, LnX7, CurY, CurY + H_OFS, "1")
        Me.RepSys.AddLine(LnX2, LnX2, CurY, CurY + H_OFS, "1")
        Me.RepSys.AddLine(LnX3, LnX3, CurY, CurY + H_OFS, "1")
        Me.RepSys.AddLine(LnX4, LnX4, CurY, CurY + H_OFS, "1")
        Me.RepSys.AddLine(LnX5, LnX5, CurY, CurY + H_OFS, "1")
        Me.RepSys.AddLine(LnX6, LnX6, CurY, CurY + H_OFS, "1")

        Me.RepSys.AddText(DnX1, 500, CurY + 1, Main.GetDateAsString224(CDate(rw("FILEDATE"))), "L", "5")
        Me.RepSys.AddText(DnX2, 500, CurY + 1, CStr(rw("PAN")), "L", "5")
        Me.RepSys.AddText(DnX3, 500, CurY + 1, CStr(rw("LASTNAME")).Trim & _
                ", " & CStr(rw("FIRSTNAME")), "L", "5")
        Me.RepSys.AddText(DnX4, LnX5 - 5, CurY + 1, _
                Main.GetDateAsString224(CDate(rw("DOS"))), "L", "5")
        Me.RepSys.AddText(DnX5, LnX6 - 5, CurY + 1, Charged.ToString("#0.00"), "R", "5")
        ' The last column shows the computed tax portion, not the charge.
        Me.RepSys.AddText(DnX6, 795, CurY + 1, ChargedTax.ToString("#0.00"), "R", "4")

        TotalCharge += Charged
        TotalSalesTax += ChargedTax

        '-- increment physical Y coordinate
        CurY += H_OFS
    End Sub
#End Region

#Region " PRINT TABLE TOTALS "
    Private Sub Print_Totals(ByVal Provider As arProviders.drProvider)

        ' Check need of new page printing by Y axis
        CheckNewPage(False, Provider)

        ' The totals box spans x 50 to 250 and is split into two 20-unit rows. Labels sit on the
        ' left, and values are right-aligned to end at 245.
        Me.RepSys.AddRectangle(50, 250, CurY, CurY + 40, "1")
        Me.RepSys.AddLine(50, 250, CurY + 20, CurY + 20, "1")
        Me.RepSys.AddLine(150, 150, CurY, CurY + 40, "1")

        Me.RepSys.AddText(55, 200, CurY + 2, "Total Charge", "L", "4")
        Me.RepSys.AddText(55, 200, CurY + 22, "Total Sales Tax", "L", "4")

        Me.RepSys.AddText(50, 245, CurY + 2, TotalCharge.ToString("#0.00"), "R", "5")
        ' The box is 40 tall, while CurY then moves 50, leaving a 10-unit gap before the next
        ' provider's table.
        Me.RepSys.AddText(50, 245, CurY + 22, TotalSalesTax.ToString("#0.00"), "R", "5")

        '-- increment physical Y coordinate
        CurY += 50
    End Sub
#End Region

#Region " RPT PARAMS CLASS "
    Public Class RptParams
        Implements IDisposable

        ''' <summary>
        ''' Default values: today for both dates, the invalid-provider id, and file-date mode taken
        ''' from the user setting that the form updates on OK.
        ''' </summary>
        Public RepType As String = "SALESTAX"
        Public ReportFrom As DateTime = DateTime.Now
        Public ReportTo As DateTime = DateTime.Now
        Public IsAllProviders As Boolean = False
        Public IdProvider As Int32 = Main.C_ID_INVALID
        Public RptTitleDates As String = ""

        Public Providers As arProviders
        Public IsFileDate As Boolean = Main.US.LsIsFileDate

        Public Sub Dispose() Implements System.IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub

    End Class
#End Region

End Class
