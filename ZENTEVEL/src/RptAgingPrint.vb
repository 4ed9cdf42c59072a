' Builds a printable aging report with one section per selected provider, using the RepSys page
' builder. CreateReportImage creates the RepSys object and walks the selected provider ids; for
' each provider, Print_OneProvider opens a page and draws a header, a column header, one row per
' patient and a totals row. Layout state is shared through CurY, the column positions and the
' running sums held on the parent RptAging. ShowReport must run after CreateReportImage, because
' RepSys only exists once Print_Init has run.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.Common
Imports OleDb
Imports System.Collections
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing.Color


Public Class RptAgingPrint
    ''' <summary>
    ''' Owning report form; supplies the selected provider ids, the per-claim bucket split from
    ''' GetDays, and the running Sum* totals.
    ''' </summary>
    Private MyParent As RptAging
    Public RepSys As RepSys
    Public CurPage As Integer
    ''' <summary>
    ''' Vertical drawing cursor; each header and row draws at CurY and then moves it down by its own
    ''' height.
    ''' </summary>
    Public CurY As Integer
    ''' <summary>
    ''' LnX1..LnX8 are the x positions of the table's outer edges and column separators, set in
    ''' Print_OneProvider.
    ''' </summary>
    Public LnX1 As Integer
    Public LnX2 As Integer
    Public LnX3 As Integer
    Public LnX4 As Integer
    Public LnX5 As Integer
    Public LnX6 As Integer
    Public LnX7 As Integer
    Public LnX8 As Integer
    Public LnX9 As Integer
    ''' <summary>
    ''' DnX fields are text start positions, each 5 units right of the matching LnX line so text
    ''' clears the border.
    ''' </summary>
    Public DnX1 As Integer
    Public DnX2 As Integer
    Public DnX3 As Integer
    Public DnX4 As Integer
    Public DnX5 As Integer
    Public DnX6 As Integer
    Public DnX7 As Integer
    Public DnX8 As Integer

    Public Sub New(ByVal oParent As RptAging)
        MyParent = oParent
    End Sub
    ''' <summary>
    ''' Print_Init runs only here, so CurPage keeps counting across providers and page numbers are
    ''' continuous through the whole report.
    ''' </summary>
    Public Function CreateReportImage() As Boolean
        Main.WaitShow()
        Print_Init()
        Dim i, ProvId As Integer
        For i = 0 To MyParent.Params.SelectedIdsProvs.Count - 1
            ProvId = MyParent.Params.SelectedIdsProvs(i).Id
            Print_OneProvider(ProvId)
        Next i
        Return True
    End Function
    ''' <summary>
    ''' Clears the wait indicator shown by CreateReportImage and then opens the preview of the pages
    ''' built so far.
    ''' </summary>
    Public Function ShowReport() As Boolean
        Main.WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function


    Private Sub Print_PageHeader(ByVal rwProvider As DataRow, ByVal nPage As Integer)
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")

        RepSys.AddText(60, 200, 75, Main.PrintDate, "L", "3")

        RepSys.AddText(200, 700, 30, "Aging", "C", "1")
        RepSys.AddText(200, 700, 75, Main.DM.Patient.GetFullName(rwProvider), "C", "2")

        ' Leaves room below the header block; the column header then starts at 110.
        CurY = 110
    End Sub
    Private Sub Print_TableHeader()
        Dim CurH As Integer
        CurH = 30
        RepSys.AddRectangle(LnX1, LnX8, CurY, CurY + CurH, "1")

        RepSys.AddLine(LnX2, LnX2, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX7, LnX7, CurY, CurY + CurH, "1")

        RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "PAN", "L", "4")
        RepSys.AddText(DnX2, DnX2 + 200, CurY + 5, "Patient", "L", "4")
        ' Amount headings are right-aligned to 5 units before the next separator, the same way the
        ' amounts in each row are placed.
        RepSys.AddText(DnX3, LnX4 - 5, CurY + 5, "Total Balance Due", "R", "4")
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 5, "1-29 days", "R", "4")
        RepSys.AddText(DnX5, LnX6 - 5, CurY + 5, "30-59 days", "R", "4")
        RepSys.AddText(DnX6, LnX7 - 5, CurY + 5, "60-89 days", "R", "4")
        RepSys.AddText(DnX7, LnX8 - 5, CurY + 5, ">90 days", "R", "4")
        ' With the page header at 110, the first data row begins at 140.
        CurY += CurH
    End Sub
    ''' <summary>
    ''' Groups claims with a nonzero balance into one row per patient and buckets each balance by
    ''' age through GetDays. It resets and refills the parent's Sum* totals, so Print_TableTotal
    ''' must run after it for the same provider.
    ''' </summary>
    Private Sub Print_TableDetails(ByVal nIdProvider As Integer, ByVal rwProvider As DataRow)
        Dim sql As String
        Dim DtRes As DataTable
        Dim dvRes As DataView
        Dim bal As Decimal
        Dim dosv As Date
        Dim arres As ArrayList = Nothing
        Dim rwres As DataRow = Nothing
        Dim rwres2 As DataRow
        Dim i, id, idpatient, CurrId As Integer
        Dim rv As DataRowView
        Dim rv2 As DataRowView
        'AGING
        sql = "select CLAIMS.ID,CLAIMS.IDPATIENT,CLAIMS.DOS,CLAIMS.BALANCE,CLAIMS.TOTALCHARG,PATIENT1.PAN,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.MIDDLENAME " & _
            "from CLAIMS,PATIENT1" & _
            " where CLAIMS.BALANCE<>0 and PATIENT1.ID=CLAIMS.IDPATIENT and  CLAIMS.IDRENDPROV=" & nIdProvider.ToString & _
            " order by LASTNAME,FIRSTNAME,CLAIMS.IDPATIENT,DOS"
        dvRes = Main.DM.GetData(sql)
        DtRes = New DataTable("RES")
        DtRes.Columns.Add("PAN", GetType(String))
        DtRes.Columns.Add("FULLNAME", GetType(String))
        DtRes.Columns.Add("TOTBALANCE", GetType(Decimal))
        DtRes.Columns.Add("BAL1DAYS", GetType(Decimal))
        DtRes.Columns.Add("BAL30DAYS", GetType(Decimal))
        DtRes.Columns.Add("BAL60DAYS", GetType(Decimal))
        DtRes.Columns.Add("BAL90DAYS", GetType(Decimal))
        ' The sums are per provider; without this reset, one provider's totals would carry into
        ' the next.
        MyParent.SumTotBalance = 0
        MyParent.SumBal1Days = 0
        MyParent.SumBal30Days = 0
        MyParent.SumBal60Days = 0
        MyParent.SumBal90Days = 0

        ' Starts at -1 so the first claim always opens a new row.
        CurrId = -1
        For i = 0 To dvRes.Count - 1
            rv = dvRes.Item(i)
            id = CType(rv("ID"), Integer)
            dosv = CType(rv("DOS"), Date)
            idpatient = CType(rv("IDPATIENT"), Integer)

            bal = CType(rv("BALANCE"), Decimal)
            ' Only consecutive claims of the same patient are merged, so one patient's claims
            ' must arrive adjacent; the query's ordering by name and then patient id groups them.
            If idpatient = CurrId Then
                rwres2 = DtRes.Rows(DtRes.Rows.Count - 1)
                arres = MyParent.GetDays(id, dosv, bal, idpatient)
                ' rwres still points to the row created for this patient in the Else branch, so
                ' each further claim adds its five GetDays values into that row. For example, if a
                ' second claim returns (50, 0, 50, 0, 0), TOTBALANCE grows by 50 and BAL30DAYS
                ' grows by 50.
                rwres("TOTBALANCE") = CDec(rwres("TOTBALANCE")) + CDec(arres(0))
                rwres("BAL1DAYS") = CDec(rwres("BAL1DAYS")) + CDec(arres(1))
                rwres("BAL30DAYS") = CDec(rwres("BAL30DAYS")) + CDec(arres(2))
                rwres("BAL60DAYS") = CDec(rwres("BAL60DAYS")) + CDec(arres(3))
                rwres("BAL90DAYS") = CDec(rwres("BAL90DAYS")) + CDec(arres(4))
            Else
                ' Opens a new result row when the patient changes; GetDays returns the total at
                ' index 0 and the four age buckets at indexes 1 to 4.
                rwres = DtRes.NewRow
                rwres("PAN") = rv("PAN")
                rwres("FULLNAME") = Main.DM.Patient.GetFullName(rv)
                arres = MyParent.GetDays(id, dosv, bal, idpatient)
                rwres("TOTBALANCE") = arres(0)
                rwres("BAL1DAYS") = arres(1)
                rwres("BAL30DAYS") = arres(2)
                rwres("BAL60DAYS") = arres(3)
                rwres("BAL90DAYS") = arres(4)
                DtRes.Rows.Add(rwres)
            End If
            ' Report-wide totals take in every claim, whether it was merged into an existing row
            ' or started a new one.
            MyParent.SumTotBalance += CDec(arres(0))
            MyParent.SumBal1Days += CDec(arres(1))
            MyParent.SumBal30Days += CDec(arres(2))
            MyParent.SumBal60Days += CDec(arres(3))
            MyParent.SumBal90Days += CDec(arres(4))
            CurrId = idpatient
        Next i
        Dim dvRes2 As DataView
        dvRes2 = New DataView(DtRes)
        ' Rows are printed in order of the combined name string, which can differ from the query's
        ' last-name then first-name order.
        dvRes2.Sort = "[FULLNAME]"
        For i = 0 To dvRes2.Count - 1
            rv2 = dvRes2.Item(i)
            Print_TableDetailsOneLine(nIdProvider, rv2, rwProvider)
        Next i
        dvRes.Dispose()
        dvRes = Nothing
        dvRes2.Dispose()
        dvRes2 = Nothing
        DtRes.Dispose()
        DtRes = Nothing
        rv2 = Nothing
        rv = Nothing
        rwres = Nothing
        rwres2 = Nothing
        If Not arres Is Nothing Then
            arres.Clear()
            arres = Nothing
        End If
    End Sub
    Private Sub Print_TableDetailsOneLine(ByVal nIdProvider As Integer, ByVal rw As DataRowView, ByVal rwProvider As DataRow)
        Dim CurH As Integer
        ' Page break check before a row is drawn. Starting at 140 with 20-unit rows, rows begin at
        ' 140, 160 and so on up to 940, which is 41 rows. At 960 a new page opens with a fresh
        ' page header and column header.
        If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(rwProvider, CurPage)
            Print_TableHeader()
        End If

        CurH = 20
        RepSys.AddRectangle(LnX1, LnX8, CurY, CurY + CurH, "1")

        RepSys.AddLine(LnX2, LnX2, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX7, LnX7, CurY, CurY + CurH, "1")

        RepSys.AddText(DnX1, LnX2 - 5, CurY + 2, CStr(rw("PAN")), "L", "5")
        RepSys.AddText(DnX2, LnX3 - 5, CurY + 2, CStr(rw("FULLNAME")), "L", "5")
        ' The total is printed even when zero; the bucket columns below are left blank when their
        ' amount is 0.
        RepSys.AddText(DnX3, LnX4 - 5, CurY + 2, CDec(rw("TOTBALANCE")).ToString, "R", "5")
        If CDec(rw("BAL1DAYS")) <> 0 Then
            RepSys.AddText(DnX4, LnX5 - 5, CurY + 2, CDec(rw("BAL1DAYS")).ToString, "R", "5")
        End If
        If CDec(rw("BAL30DAYS")) <> 0 Then
            RepSys.AddText(DnX5, LnX6 - 5, CurY + 2, CDec(rw("BAL30DAYS")).ToString, "R", "5")
        End If
        If CDec(rw("BAL60DAYS")) <> 0 Then
            RepSys.AddText(DnX6, LnX7 - 5, CurY + 2, CDec(rw("BAL60DAYS")).ToString, "R", "5")
        End If
        If CDec(rw("BAL90DAYS")) <> 0 Then
            RepSys.AddText(DnX7, LnX8 - 5, CurY + 2, CDec(rw("BAL90DAYS")).ToString, "R", "5")
        End If
        CurY += CurH
    End Sub
    Private Sub Print_OneProvider(ByVal IdProvider As Integer)
        Dim rwProvider As DataRow
        ' Provider row used for the name in each page header of this provider's section, including
        ' headers for continuation pages.
        rwProvider = Main.DM.Phys.GetRowById2(IdProvider)

        ' Column widths from the separators: PAN 60, patient 205, total 145, and each age bucket
        ' 85.
        LnX1 = 50
        LnX2 = 110
        LnX3 = 315
        LnX4 = 460
        LnX5 = 545
        LnX6 = 630
        LnX7 = 715
        LnX8 = 800
        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        DnX4 = LnX4 + 5
        DnX5 = LnX5 + 5
        DnX6 = LnX6 + 5
        DnX7 = LnX7 + 5
        DnX8 = LnX8 + 5

        ' Each provider starts on its own page.
        CurPage += 1
        RepSys.AddPage()
        Print_PageHeader(rwProvider, CurPage)
        Print_TableHeader()
        Print_TableDetails(IdProvider, rwProvider)
        Print_TableTotal(IdProvider)
    End Sub

    ''' <summary>
    ''' Draws a single totals row with no page break check, so it can extend past the break
    ''' threshold used for detail rows. The PAN and patient cells are left empty.
    ''' </summary>
    Private Sub Print_TableTotal(ByVal nIdProvider As Integer)
        Dim CurH As Integer
        CurH = 20
        RepSys.AddRectangle(LnX1, LnX8, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + CurH, "1")
        RepSys.AddLine(LnX7, LnX7, CurY, CurY + CurH, "1")

        RepSys.AddText(DnX3, LnX4 - 5, CurY + 2, MyParent.SumTotBalance.ToString, "R", "4")
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 2, MyParent.SumBal1Days.ToString, "R", "4")
        RepSys.AddText(DnX5, LnX6 - 5, CurY + 2, MyParent.SumBal30Days.ToString, "R", "4")
        RepSys.AddText(DnX6, LnX7 - 5, CurY + 2, MyParent.SumBal60Days.ToString, "R", "4")
        RepSys.AddText(DnX7, LnX8 - 5, CurY + 2, MyParent.SumBal90Days.ToString, "R", "4")

        CurY += CurH
    End Sub

    Private Sub Print_Init()
        ' Creates a fresh page builder for each run, so an earlier report's pages are not carried
        ' over.
        RepSys = New RepSys("Aging")
        CurPage = 0
    End Sub


End Class
