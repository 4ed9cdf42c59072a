''' <summary>
''' Builds and previews a paged credit balance report for the providers the caller has put in Params
''' before calling RunReport. For each provider it prints a name line and a column header row, then
''' one row per copay with a nonzero balance, then a box with the amount and balance totals. Every
''' print step moves the shared vertical cursor CurY down. Print_CheckNewPage starts a new page once
''' CurY passes 950 and repeats the current provider's table header there. SumAmt and SumBalance
''' collect the totals for one provider at a time.
''' </summary>
Public Class RptCreditBlance
    Implements IDisposable
    Public Params As New RptParams
    Private RepSys As RepSys

    Private CurPage As Integer = 0
    Private CurY As Integer
    Private SumAmt As Double
    Private SumBalance As Double
    ' Columns data
    Private LnX1 As Integer
    Private LnX2 As Integer
    Private LnX3 As Integer
    Private LnX4 As Integer
    Private LnX5 As Integer
    Private LnX6 As Integer
    Private Lnx7 As Integer
    ' Columns text
    Private DnX1 As Integer
    Private DnX2 As Integer
    Private DnX3 As Integer
    Private DnX4 As Integer
    Private DnX5 As Integer
    Private DnX6 As Integer

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

    Public Sub RunReport()
        If CreateReportImage() = False Then
            Return
        End If

        If ShowReport() = False Then
            Return
        End If
        WaitDelete()
    End Sub

    Private Function CreateReportImage() As Boolean
        WaitShow()
        ' This start value is overwritten by Print_PageHeader, which sets CurY to 110 before any
        ' table is drawn.
        CurY = 130
        LnX1 = 50
        ' Column borders fall at x = 50, 150, 400, 500, 600, 700 and 800, and each text column
        ' starts 5 units right of its border: 55, 155, 405, 505, 605, 705.
        LnX2 = LnX1 + 100
        LnX3 = LnX2 + 250
        LnX4 = LnX3 + 100
        LnX5 = LnX4 + 100
        LnX6 = LnX5 + 100
        Lnx7 = 800
        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        DnX4 = LnX4 + 5
        DnX5 = LnX5 + 5
        DnX6 = LnX6 + 5

        ' Print_Init creates a new RepSys and sets CurPage to 0, so the increment below makes the
        ' first page number 1.
        Print_Init()
        CurPage += 1
        RepSys.AddPage()
        Print_PageHeader(CurPage)

        For nProv As Integer = 0 To Params.Providers.Count - 1
            Print_OneProvider(nProv)
        Next
        Return True
    End Function

    Private Sub Print_Init()
        RepSys = New RepSys("Credit Balance")
        CurPage = 0
    End Sub

    Private Sub Print_PageHeader(ByVal nPage As Integer)
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " + nPage.ToString, "R", "2")
        RepSys.AddText(60, 500, 75, PrintDate(), "L", "3")

        RepSys.AddText(200, 700, 30, "Credit Balance Report", "C", "1")
        CurY = 110
    End Sub

    ''' <summary>
    ''' The sums are reset here so each provider's totals box holds only that provider's rows.
    ''' </summary>
    Private Sub Print_OneProvider(ByVal index As Integer)
        SumAmt = 0.0
        SumBalance = 0.0
        Print_TableHeader(index)
        Print_TableDetails(index)
        Print_Totals(index)
    End Sub

    ''' <summary>
    ''' The index selects the provider whose table header is repeated on the new page; -1 skips it.
    ''' </summary>
    Private Sub Print_CheckNewPage(ByVal index As Integer)
        If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(CurPage)
            If index <> -1 Then
                Print_TableHeader(index)
            End If
        End If
    End Sub

    Private Sub Print_TableHeader(ByVal index As Integer)
        ' Passes -1 because a break here calls this method again, and a real index would recurse.
        Print_CheckNewPage(-1)
        Dim nWidth As Integer = 30
        ' On a fresh page CurY goes 110, then 120 (name printed at 125), then 145 for the header
        ' box, and ends at 175 after the 30-unit header row.
        CurY += 10

        RepSys.AddText(LnX1, 700, CurY + 5, Params.Providers(index).LastName.Trim + ", " + Params.Providers(index).FirstName.Trim + " (" + Params.Providers(index).Code.Trim + ")", "L", "4")

        CurY += 25

        RepSys.AddRectangle(LnX1, Lnx7, CurY, CurY + nWidth, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + nWidth, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + nWidth, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + nWidth, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + nWidth, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + nWidth, "1")
        RepSys.AddLine(Lnx7, Lnx7, CurY, CurY + nWidth, "1")

        RepSys.AddText(DnX1, DnX1 + 100, CurY + 5, "PAN", "L", "4")
        RepSys.AddText(DnX2, DnX2 + 60, CurY + 5, "Patient", "R", "4")
        RepSys.AddText(DnX3, DnX3 + 60, CurY + 5, "Provider", "R", "4")
        RepSys.AddText(DnX4, DnX4 + 80, CurY + 5, "DOS", "R", "4")
        RepSys.AddText(DnX5, DnX5 + 80, CurY + 5, "AMT", "R", "4")
        RepSys.AddText(DnX6, DnX6 + 80, CurY + 5, "BALANCE", "R", "4")
        CurY += nWidth
    End Sub


    Private Sub Print_TableDetails(ByVal index As Integer)
        ' Only copays whose patient is linked to this provider through PATIENT2.IDPHYSPROV and
        ' whose balance is nonzero are selected, largest amount first, then by patient last name.
        Dim dv As DataView = DM.GetData("SELECT COPAY.*,PATIENT2.IDPHYSPROV, PATIENT1.PAN, PATIENT1.LASTNAME , PATIENT1.FIRSTNAME FROM COPAY LEFT JOIN PATIENT2 ON COPAY.IDPATIENT=PATIENT2.ID LEFT JOIN PATIENT1 ON COPAY.IDPATIENT=PATIENT1.ID WHERE PATIENT2.IDPHYSPROV=" + Params.Providers(index).Id.ToString + " AND COPAY.BALANCE<>0 ORDER BY COPAY.AMOUNT DESC,PATIENT1.LASTNAME")
        For Iz As Integer = 0 To dv.Count - 1
            Dim rwCopay As DataRow = dv.Table.Rows(Iz)
            Print_TableDetailsOneLine(rwCopay, index)
            rwCopay = Nothing
        Next
    End Sub

    Private Sub Print_TableDetailsOneLine(ByVal rwCopay As DataRow, ByVal Index As Integer)
        Dim PAN As String = CStr(rwCopay("PAN"))
        Dim Pat As String = CStr(rwCopay("LASTNAME")).Trim() + ", " + CStr(rwCopay("FIRSTNAME")).Trim()
        Dim DOS As String = CDate(rwCopay("DATE")).ToShortDateString
        Dim Amt As Double = CDbl(rwCopay("AMOUNT"))
        Dim Balance As Double = CDbl(rwCopay("BALANCE"))

        ' The sums grow before the page check, so a row that moves to the next page is still
        ' counted once.
        SumAmt += Amt
        SumBalance += Balance

        ' The break check runs before drawing. For example, a row drawn at 940 ends at 960, so the
        ' next row starts a new page whose repeated table header leaves CurY at 175.
        Print_CheckNewPage(Index)
        Dim n As Integer = 20
        RepSys.AddLine(LnX1, LnX1, CurY, CurY + n, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + n, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + n, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + n, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + n, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + n, "1")
        RepSys.AddLine(Lnx7, Lnx7, CurY, CurY + n, "1")
        ' The bottom rule closes each 20-unit row; the top is the previous row's rule or the
        ' header box.
        RepSys.AddLine(LnX1, Lnx7, CurY + 20, CurY + 20, "1")

        RepSys.AddText(DnX1, DnX1 + 60, CurY, PAN, "L", "5")
        RepSys.AddText(DnX2, DnX2 + 200, CurY, Pat, "L", "5")
        RepSys.AddText(DnX3, DnX3 + 60, CurY, Params.Providers(Index).Code.ToString, "L", "5")
        RepSys.AddText(DnX4, DnX4 + 80, CurY, DOS, "L", "5")
        RepSys.AddText(DnX5, DnX5 + 80, CurY, Amt.ToString, "R", "5")
        RepSys.AddText(DnX6, DnX6 + 80, CurY, Balance.ToString, "R", "5")
        CurY += n
    End Sub

    Private Sub Print_Totals(ByVal Index As Integer)
        ' Passing the index means totals pushed to a new page still get the provider's table
        ' header above them.
        Print_CheckNewPage(Index)
        ' The totals box spans x 50 to 200 and holds three 20-unit rows, with a divider at x 120
        ' in the lower two rows only.
        RepSys.AddRectangle(50, 200, CurY, CurY + 60, "1")
        RepSys.AddLine(50, 200, CurY + 20, CurY + 20, "1")
        RepSys.AddLine(50, 200, CurY + 40, CurY + 40, "1")
        RepSys.AddLine(120, 120, CurY + 20, CurY + 60, "1")

        RepSys.AddText(55, 790, CurY + 2, "Totals:", "L", "4")
        RepSys.AddText(55, 790, CurY + 22, "Amount:", "L", "4")
        RepSys.AddText(55, 790, CurY + 42, "Balance:", "L", "4")
        RepSys.AddText(130, 195, CurY + 22, SumAmt.ToString, "R", "4")
        RepSys.AddText(130, 195, CurY + 42, SumBalance.ToString, "R", "4")
        ' Moves 10 units past the 60-unit box to leave a gap before the next provider.
        CurY += 70
    End Sub


    Private Function ShowReport() As Boolean
        ' Removes the wait indicator shown at the start of CreateReportImage before the preview
        ' opens.
        WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function

    ''' <summary>
    ''' Carries the report type name and the provider list filled in by the caller before RunReport.
    ''' </summary>
    Public Class RptParams
        Implements IDisposable
        Public RepType As String = "CreditBalance"
        Public Providers As New arProviders
        Public Sub Dispose() Implements System.IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub
    End Class
End Class
