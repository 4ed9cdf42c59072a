''' <summary>
''' Procedures report (Reports menu [1015], set up in FrRptProcedures). For the date range it lists
''' the service lines of each chosen procedure, or for each chosen insurance the procedures billed
''' on its claims, with units and charges and their totals.
''' </summary>
Public Class RptProcedures
    Implements IDisposable

    Public Class RptParams
        Implements IDisposable
        Public RepType As String = "PROCEDURES"
        Public ReportFrom As Date = Date.Today
        Public ReportTo As Date = Date.Today
        ''' <summary>
        ''' Exactly one of the two modes is on. Insurances and Procedures hold the rows checked in
        ''' the dialog for that mode.
        ''' </summary>
        Public IsInsurance As Boolean = False
        Public IsProcedure As Boolean = True
        Public Insurances As New arInsurs
        Public Procedures As New arProcs

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub
    End Class

    Private Params As RptParams
    Private RepSys As RepSys
    Private CurPage As Integer = 0
    Private CurY As Integer
    Private sSubTitle1, sSubTitle2 As String
    Private LnX1, LnX2, LnX3, LnX4, LnX5, LnX6, LnX7 As Integer
    Private GrandCount As Integer
    Private GrandUnits, GrandCharge As Decimal

    Public Sub New(ByVal oParams As RptParams)
        Me.Params = oParams
    End Sub

    Public Sub RunReport()
        Main.WaitShow()
        sSubTitle1 = Params.ReportFrom.ToString("MM/dd/yyyy") & " - " & Params.ReportTo.ToString("MM/dd/yyyy")
        GrandCount = 0 : GrandUnits = 0 : GrandCharge = 0

        Try
            If Params.IsInsurance Then
                sSubTitle2 = "By Insurance"
                LnX1 = 50 : LnX2 = LnX1 + 80 : LnX3 = LnX2 + 330 : LnX4 = LnX3 + 80 : LnX5 = LnX4 + 100 : LnX6 = 800
                Dim i As Integer
                For i = 0 To Params.Insurances.Count - 1
                    Print_OneInsurance(Params.Insurances(i))
                Next
            Else
                sSubTitle2 = "By Procedure"
                LnX1 = 50 : LnX2 = LnX1 + 60 : LnX3 = LnX2 + 70 : LnX4 = LnX3 + 250 : LnX5 = LnX4 + 150 : LnX6 = LnX5 + 80 : LnX7 = 800
                Dim i As Integer
                For i = 0 To Params.Procedures.Count - 1
                    Print_OneProcedure(Params.Procedures(i))
                Next
            End If
        Catch ex As System.Exception
            Main.WaitDelete()
            MsgBox(ex.ToString)
            Exit Sub
        End Try

        ' No section found a line in the range.
        If Me.RepSys Is Nothing Then
            Main.WaitDelete()
            MsgBox("There is no data to print.", , Main.C_MED)
            Exit Sub
        End If

        Print_GrandTotals()
        Main.WaitDelete()
        Me.RepSys.PreviewReport()
    End Sub

#Region " Data "

    ''' <summary>
    ''' Runs a select whose values are passed as OleDb parameters, in the order of the ? marks.
    ''' </summary>
    Private Function GetDataParams(ByVal sSQL As String, ByVal ParamArray aValues() As Object) As DataTable
        Dim oCmd As New OleDb.OleDbCommand(sSQL, Main.DM.GetConnection())
        Dim i As Integer
        For i = 0 To aValues.Length - 1
            oCmd.Parameters.AddWithValue("@P" & (i + 1).ToString, aValues(i))
        Next
        Dim oDA As New OleDb.OleDbDataAdapter(oCmd)
        Dim ds As New DataSet
        oDA.Fill(ds)
        Return ds.Tables(0)
    End Function

#End Region

#Region " Procedure mode "

    ''' <summary>
    ''' One section per procedure: its service lines dated in the range, in date and patient order,
    ''' then the section's count, units and charge. A procedure with no lines gets no section.
    ''' </summary>
    Private Sub Print_OneProcedure(ByVal Proc As arProcs.drProc)
        Dim dt As DataTable = GetDataParams("select TRANSACT.SERVFROM, TRANSACT.UNITSDAYS, TRANSACT.UNITSCHARG, CLAIMS.IDINSUR, " & _
            "PATIENT1.PAN, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME " & _
            "from TRANSACT join CLAIMS on CLAIMS.ID=TRANSACT.IDCLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
            "where TRANSACT.IDPROCCODE=? and TRANSACT.SERVFROM between ? and ? " & _
            "order by TRANSACT.SERVFROM, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME", Proc.Id, Params.ReportFrom.Date, Params.ReportTo.Date)
        If dt.Rows.Count = 0 Then Return

        Dim dvIns As DataView = Main.DM.GetData("select ID, CODE from INSUR")
        Dim nUnits As Decimal = 0
        Dim nCharge As Decimal = 0
        Dim rw As DataRow

        CheckPage(80)
        CurY += 10
        Me.RepSys.AddText(LnX1, 790, CurY, Proc.Code.Trim & "  " & Proc.Name.Trim, "L", "4")
        CurY += 20
        Print_ProcTableHeader()

        For Each rw In dt.Rows
            If CheckPage(20) Then Print_ProcTableHeader()
            Dim sIns As String = "Patient"
            If CInt(rw("IDINSUR")) > 0 Then sIns = GetCode(dvIns, CInt(rw("IDINSUR")))
            Print_Row(New Integer() {LnX1, LnX2, LnX3, LnX4, LnX5, LnX6, LnX7}, New String() { _
                Main.GetDateAsString(CDate(rw("SERVFROM"))), CStr(rw("PAN")).Trim, _
                CStr(rw("LASTNAME")).Trim & ", " & CStr(rw("FIRSTNAME")).Trim, sIns, _
                CDec(rw("UNITSDAYS")).ToString("#0.##"), GetMoneyString(CDec(rw("UNITSCHARG")))}, "LLLLRR", "5", 20)
            nUnits += CDec(rw("UNITSDAYS"))
            nCharge += CDec(rw("UNITSCHARG"))
        Next

        If CheckPage(20) Then Print_ProcTableHeader()
        Print_Row(New Integer() {LnX1, LnX4, LnX5, LnX6, LnX7}, New String() { _
            "Total " & Proc.Code.Trim, "Lines: " & dt.Rows.Count.ToString, nUnits.ToString("#0.##"), GetMoneyString(nCharge)}, "LLRR", "4", 20)

        GrandCount += dt.Rows.Count
        GrandUnits += nUnits
        GrandCharge += nCharge
    End Sub

    Private Sub Print_ProcTableHeader()
        Print_Row(New Integer() {LnX1, LnX2, LnX3, LnX4, LnX5, LnX6, LnX7}, New String() { _
            "Date", "PAN", "Patient", "Insurance", "Units", "Charge"}, "LLLLRR", "4", 25)
    End Sub

#End Region

#Region " Insurance mode "

    ''' <summary>
    ''' One section per insurance: the procedures on the service lines of the claims billed to it
    ''' (CLAIMS.IDINSUR) and dated in the range, one row per procedure code with its line count,
    ''' units and charge. An insurance with no lines gets no section.
    ''' </summary>
    Private Sub Print_OneInsurance(ByVal Ins As arInsurs.drInsur)
        Dim dt As DataTable = GetDataParams("select PROCCODE.CODE, PROCCODE.NAME, count(*) as LINES, " & _
            "sum(TRANSACT.UNITSDAYS) as UNITS, sum(TRANSACT.UNITSCHARG) as CHARGE " & _
            "from TRANSACT join CLAIMS on CLAIMS.ID=TRANSACT.IDCLAIMS join PROCCODE on PROCCODE.ID=TRANSACT.IDPROCCODE " & _
            "where CLAIMS.IDINSUR=? and TRANSACT.SERVFROM between ? and ? " & _
            "group by PROCCODE.CODE, PROCCODE.NAME order by PROCCODE.CODE", Ins.Id, Params.ReportFrom.Date, Params.ReportTo.Date)
        If dt.Rows.Count = 0 Then Return

        Dim nCount As Integer = 0
        Dim nUnits As Decimal = 0
        Dim nCharge As Decimal = 0
        Dim rw As DataRow

        CheckPage(80)
        CurY += 10
        Me.RepSys.AddText(LnX1, 790, CurY, CStr(Ins.Name).Trim & " (" & CStr(Ins.Code).Trim & ")", "L", "4")
        CurY += 20
        Print_InsTableHeader()

        For Each rw In dt.Rows
            If CheckPage(20) Then Print_InsTableHeader()
            Print_Row(New Integer() {LnX1, LnX2, LnX3, LnX4, LnX5, LnX6}, New String() { _
                CStr(rw("CODE")).Trim, CStr(rw("NAME")).Trim, CInt(rw("LINES")).ToString, _
                CDec(rw("UNITS")).ToString("#0.##"), GetMoneyString(CDec(rw("CHARGE")))}, "LLRRR", "5", 20)
            nCount += CInt(rw("LINES"))
            nUnits += CDec(rw("UNITS"))
            nCharge += CDec(rw("CHARGE"))
        Next

        If CheckPage(20) Then Print_InsTableHeader()
        Print_Row(New Integer() {LnX1, LnX3, LnX4, LnX5, LnX6}, New String() { _
            "Total " & CStr(Ins.Code).Trim, nCount.ToString, nUnits.ToString("#0.##"), GetMoneyString(nCharge)}, "LRRR", "4", 20)

        GrandCount += nCount
        GrandUnits += nUnits
        GrandCharge += nCharge
    End Sub

    Private Sub Print_InsTableHeader()
        Print_Row(New Integer() {LnX1, LnX2, LnX3, LnX4, LnX5, LnX6}, New String() { _
            "Code", "Procedure", "Lines", "Units", "Charge"}, "LLRRR", "4", 25)
    End Sub

#End Region

#Region " Printing "

    ''' <summary>
    ''' Starts the report on its first call and a new page when fewer than nHeight units are left
    ''' above the 950 line. Returns True when a new page was started.
    ''' </summary>
    Private Function CheckPage(ByVal nHeight As Integer) As Boolean
        If Me.RepSys Is Nothing Then
            Me.RepSys = New RepSys("Procedures")
        ElseIf CurY + nHeight <= 970 Then
            Return False
        End If
        CurPage += 1
        Me.RepSys.AddPage()
        Print_PageHeader()
        Return True
    End Function

    Private Sub Print_PageHeader()
        Me.RepSys.AddRectangle(50, 800, 25, 100, "1")
        Me.RepSys.AddText(650, 790, 30, "Page: " & CurPage.ToString, "R", "2")
        Me.RepSys.AddText(60, 200, 75, Main.PrintDate, "L", "3")
        Me.RepSys.AddText(200, 700, 30, "Procedures", "C", "1")
        Me.RepSys.AddText(200, 700, 55, sSubTitle1, "C", "2")
        Me.RepSys.AddText(200, 700, 75, sSubTitle2, "C", "2")
        CurY = 110
    End Sub

    ''' <summary>
    ''' One boxed row: aX holds the column edges (one more than the texts), sAlign one L/C/R letter
    ''' per text.
    ''' </summary>
    Private Sub Print_Row(ByVal aX() As Integer, ByVal aText() As String, ByVal sAlign As String, ByVal sFont As String, ByVal nHeight As Integer)
        Dim i As Integer
        Me.RepSys.AddRectangle(aX(0), aX(aX.Length - 1), CurY, CurY + nHeight, "1")
        For i = 1 To aX.Length - 2
            Me.RepSys.AddLine(aX(i), aX(i), CurY, CurY + nHeight, "1")
        Next
        For i = 0 To aText.Length - 1
            Me.RepSys.AddText(aX(i) + 5, aX(i + 1) - 5, CurY + 2, aText(i), sAlign.Substring(i, 1), sFont)
        Next
        CurY += nHeight
    End Sub

    Private Sub Print_GrandTotals()
        CheckPage(90)
        CurY += 20
        Me.RepSys.AddRectangle(50, 300, CurY, CurY + 80, "1")
        Me.RepSys.AddLine(50, 300, CurY + 20, CurY + 20, "1")
        Me.RepSys.AddLine(150, 150, CurY + 20, CurY + 80, "1")
        Me.RepSys.AddText(55, 295, CurY + 2, "Totals:", "L", "4")
        Me.RepSys.AddText(55, 145, CurY + 22, "Lines:", "L", "4")
        Me.RepSys.AddText(55, 145, CurY + 42, "Units:", "L", "4")
        Me.RepSys.AddText(55, 145, CurY + 62, "Charge:", "L", "4")
        Me.RepSys.AddText(155, 295, CurY + 22, GrandCount.ToString, "R", "4")
        Me.RepSys.AddText(155, 295, CurY + 42, GrandUnits.ToString("#0.##"), "R", "4")
        Me.RepSys.AddText(155, 295, CurY + 62, GetMoneyString(GrandCharge), "R", "4")
        CurY += 90
    End Sub

    Private Function GetCode(ByVal dv As DataView, ByVal nId As Integer) As String
        Dim rw As DataRowView
        For Each rw In dv
            If CInt(rw("ID")) = nId Then Return CStr(rw("CODE")).Trim
        Next
        Return ""
    End Function

#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

End Class
