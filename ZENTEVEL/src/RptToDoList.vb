Public Class RptToDoList
    Implements IDisposable
#Region " Class Variables & Properties "

    ''' <summary>
    ''' Options handed to the constructor: IsDay and IsWeek choose the layout, ReportFrom is the
    ''' single day or the start of the range, and ReportTo is the end of the range.
    ''' </summary>
    Public Class RptParams
        Implements IDisposable

        Public RepType As String = "ToDoList"

        Public ReportFrom As Date = Date.Today
        Public ReportTo As Date = Date.Today
        Public DateFr As Date
        Public DateTo As Date
        Public DayDate As Date
        Public IsDay As Boolean = True
        Public IsWeek As Boolean = False

#Region " IDisposable "

        ''' <summary>
        ''' Dispose(Boolean) has an empty body, so disposing only suppresses finalization.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub
#End Region    'IDisposable
    End Class

    ''' <summary>
    ''' Kept for the lifetime of the report and read by RunReport, the page header and CheckNewPage.
    ''' </summary>
    Private Params As RptParams
    'CLASSES
    Private RepSys As RepSys

    'VARIABLES
    Private CurPage As Integer = 0
    ''' <summary>
    ''' Vertical drawing cursor. Print_PageHeader resets it to 110, and each header or row adds its
    ''' own height.
    ''' </summary>
    Private CurY As Integer

    ' LINES POSITIONS
    Private LnX1 As Integer
    ''' <summary>
    ''' X positions of the vertical column dividers. The day layout uses LnX1 to LnX6 and the week
    ''' layout LnX1 to LnX7; the last one in each layout is the right edge at 800.
    ''' </summary>
    Private LnX2 As Integer
    Private LnX3 As Integer
    Private LnX4 As Integer
    Private LnX5 As Integer
    Private LnX6 As Integer
    Private LnX7 As Integer
    'DATA POSITIONS
    Private DnX1 As Integer
    ''' <summary>
    ''' Left edges for cell text, each 5 units right of its divider so the text does not sit on the
    ''' line.
    ''' </summary>
    Private DnX2 As Integer
    Private DnX3 As Integer
    Private DnX4 As Integer
    Private DnX5 As Integer
    Private DnX6 As Integer

#End Region 'Class Variables & Properties

#Region " Constructor "

    ''' <summary>
    ''' Only stores the parameters; nothing is drawn until RunReport.
    ''' </summary>
    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub

#End Region    'Constructor

#Region " Functions "

    ''' <summary>
    ''' Print_Init creates a new RepSys each time an image is built. With both IsDay and IsWeek set,
    ''' the week image therefore replaces the day image, and only the week image is previewed;
    ''' CurPage keeps counting across both.
    ''' </summary>
    Public Sub RunReport()
        If Params.IsDay Then
            If Not CreateReportImageDay() Then Return
        End If
        If Params.IsWeek Then
            If Not CreateReportImageWeek() Then Return
        End If
        If Not ShowReport() Then Return
    End Sub
    Private Function CreateReportImageDay() As Boolean

        ' Day widths are Task 570, Priority 50, Status 50 and Date Done 80, which put dividers at
        ' 50, 620, 670, 720 and 800; LnX5 and LnX6 both land on 800.
        LnX1 = 50 : LnX2 = LnX1 + 570 : LnX3 = LnX2 + 50 : LnX4 = LnX3 + 50 : LnX5 = LnX4 + 80 : LnX6 = 800

        DnX1 = LnX1 + 5 : DnX2 = LnX2 + 5 : DnX3 = LnX3 + 5 : DnX4 = LnX4 + 5 : DnX5 = LnX5 + 5

        ' The order matters: RepSys must exist before AddPage, and the page header sets CurY
        ' before the table header draws at it.
        Print_Init()
        CurPage += 1
        RepSys.AddPage()
        Print_PageHeader(CurPage)
        Print_TableHeaderDay()

        ' Matches only rows whose DATE equals ReportFrom. There is no ORDER BY, so rows come in
        ' whatever order the data source returns them.
        Dim dvInout As DataView = Main.DM.GetData("SELECT * FROM TODOLIST WHERE DATE=" & Main.DtoC(Params.ReportFrom))
        If Not dvInout Is Nothing Then
            If dvInout.Count > 0 Then
                For i As Integer = 0 To dvInout.Count - 1
                    ' Rows are read by index from the view's underlying table rather than through
                    ' the view itself.
                    Print_TableDetailsDay(dvInout.Table.Rows(i))
                Next i
            End If
        End If
        ' Always returns True, so RunReport always goes on to the preview.
        Return True
    End Function

    Private Function CreateReportImageWeek() As Boolean

        ' Week widths are Date 70, Task 510, Priority 50, Status 50 and Date Done 70, giving
        ' dividers at 50, 120, 630, 680, 730 and 800; LnX7 is the right edge at 800.
        LnX1 = 50 : LnX2 = LnX1 + 70 : LnX3 = LnX2 + 510 : LnX4 = LnX3 + 50 : LnX5 = LnX4 + 50 : LnX6 = LnX5 + 70 : LnX7 = 800

        DnX1 = LnX1 + 5 : DnX2 = LnX2 + 5 : DnX3 = LnX3 + 5 : DnX4 = LnX4 + 5 : DnX5 = LnX5 + 5 : DnX6 = LnX6 + 5


        Print_Init()
        CurPage += 1
        RepSys.AddPage()
        Print_PageHeader(CurPage)
        Print_TableHeaderWeek()

        ' BETWEEN includes both ends of the range, and ORDER BY DATE keeps each day's tasks
        ' together.
        Dim dvInout As DataView = Main.DM.GetData("SELECT * FROM TODOLIST WHERE DATE BETWEEN " & Main.DtoC(Params.ReportFrom) & " AND " & Main.DtoC(Params.ReportTo) & " ORDER BY DATE")
        If Not dvInout Is Nothing Then
            If dvInout.Count > 0 Then
                For i As Integer = 0 To dvInout.Count - 1
                    Print_TableDetailsWeek(dvInout.Table.Rows(i))
                Next i
            End If
        End If

        Return True
    End Function

    Private Sub Print_Init()
        RepSys = New RepSys("To Do List")
        ' Registers a light grey brush under key "1", the same key the header rectangles pass.
        RepSys.SetBrush("1", New SolidBrush(Color.FromArgb(235, 235, 235)))
    End Sub

    Private Sub Print_PageHeader(ByVal nPage As Integer)
        ' Draws the header band from x 50 to 800 and y 25 to 100, then the page number, print
        ' date, title and the date or date range; CurY is then set to 110, just below the band.
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")

        RepSys.AddText(60, 200, 75, Main.PrintDate, "L", "3")

        RepSys.AddText(200, 700, 30, "To Do List", "C", "1")
        ' Only IsDay decides the subtitle, so the date range appears whenever IsDay is False.
        If Params.IsDay Then
            RepSys.AddText(200, 700, 55, Main.GetDateAsString224(Params.ReportFrom), "C", "2")
        Else
            RepSys.AddText(200, 700, 55, Main.GetDateAsString224(Params.ReportFrom) & " - " & Main.GetDateAsString224(Params.ReportTo), "C", "2")
        End If

        CurY = 110
    End Sub

    Private Sub Print_TableHeaderDay()
        Dim nHei As Integer = 30
        ' The header row is 30 high. With CurY at 110 after a page header, detail rows start at
        ' 140.
        RepSys.AddRectangle(LnX1, LnX6, CurY, CurY + nHei, "1")
        RepSys.AddLine(LnX1, LnX1, CurY, CurY + nHei, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + nHei, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + nHei, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + nHei, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + nHei, "1")

        RepSys.AddText(DnX1, DnX1 + 600, CurY + 5, "Task", "L", "4")
        RepSys.AddText(DnX2, DnX2 + 200, CurY + 5, "Priority", "L", "4")
        RepSys.AddText(DnX3, DnX3 + 200, CurY + 5, "Status", "L", "4")
        RepSys.AddText(DnX4, DnX4 + 200, CurY + 5, "Date Done", "L", "4")

        CurY = CurY + nHei
    End Sub

    Private Sub Print_TableHeaderWeek()
        Dim nHei As Integer = 30
        RepSys.AddRectangle(LnX1, LnX7, CurY, CurY + nHei, "1")
        RepSys.AddLine(LnX1, LnX1, CurY, CurY + nHei, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + nHei, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + nHei, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + nHei, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + nHei, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + nHei, "1")

        RepSys.AddText(DnX1, DnX1 + 100, CurY + 5, "Date", "L", "4")
        RepSys.AddText(DnX2, DnX2 + 500, CurY + 5, "Task", "L", "4")
        RepSys.AddText(DnX3, DnX3 + 100, CurY + 5, "Priority", "L", "4")
        RepSys.AddText(DnX4, DnX4 + 100, CurY + 5, "Status", "L", "4")
        RepSys.AddText(DnX5, DnX5 + 100, CurY + 5, "Date Done", "L", "4")

        CurY = CurY + nHei
    End Sub

    Private Sub Print_TableDetailsDay(ByVal rwTodo As DataRow)

        ' Checked before drawing so that a row starting past 950 moves to a new page. False skips
        ' the closing rule because the previous row already drew its bottom line.
        CheckNewPage(False)
        Dim TextRowVer As Integer = 0
        Dim nBottomPadding As Integer
        Dim strOper As String = ""

        strOper = Main.SplitString(CStr(rwTodo("TEXT")).Trim, 60)
        Dim IsLong As Boolean = strOper.Contains(Chr(13) + Chr(10))
        Dim nY1 As Integer
        If IsLong Then
            nY1 = 15 : nBottomPadding = 5
        Else
            nY1 = 20 : nBottomPadding = 0
        End If

        RepSys.AddLine(LnX1, LnX1, CurY, CurY + nY1, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + nY1, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + nY1, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + nY1, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + nY1, "1")

        RepSys.AddText(DnX1, DnX1 + 560, CurY, strOper, "L", "5")
        RepSys.AddText(DnX2, DnX2 + 50, CurY, IIf(rwTodo("HIGH"), "High", "Low").ToString, "L", "5")
        RepSys.AddText(DnX3 - 2, DnX3 + 60, CurY, IIf(rwTodo("DONE"), "Done", "Not Done").ToString, "L", "5")
        ' IIf evaluates both branches, so GetDateAsString224 is called on DATEDONE even when DONE
        ' is False; in that case the cell just shows an empty string.
        RepSys.AddText(DnX4, DnX4 + 80, CurY, IIf(rwTodo("DONE"), Main.GetDateAsString224(rwTodo("DATEDONE")), "").ToString, "L", "5")

        ' One pass per CR-LF: CurY moves down a line, the page is checked, dividers are drawn for
        ' the new line, and the text after that break is written. For example, a three-line task
        ' makes two passes, so the row ends 15 + 15 + 15 + 5 = 50 below where it started.
        Do While strOper.IndexOf(Chr(13) + Chr(10), TextRowVer) <> -1
            CurY = CurY + nY1
            ' True draws a rule at the current CurY before breaking the page, which closes the
            ' part of the row already printed.
            CheckNewPage(True)
            TextRowVer = strOper.IndexOf(Chr(13) + Chr(10), TextRowVer) + 2
            RepSys.AddLine(LnX1, LnX1, CurY, CurY + nY1, "1")
            RepSys.AddLine(LnX2, LnX2, CurY, CurY + nY1, "1")
            RepSys.AddLine(LnX3, LnX3, CurY, CurY + nY1, "1")
            RepSys.AddLine(LnX4, LnX4, CurY, CurY + nY1, "1")
            RepSys.AddLine(LnX5, LnX5, CurY, CurY + nY1, "1")
            RepSys.AddText(DnX1, DnX1 + 600, CurY, strOper.Substring(TextRowVer), "L", "5")
        Loop

        ' These short segments extend the column lines over the padding. The horizontal rule then
        ' closes the row at CurY + nY1 + nBottomPadding.
        RepSys.AddLine(LnX1, LnX1, CurY + nY1, CurY + nY1 + nBottomPadding, "1")
        RepSys.AddLine(LnX2, LnX2, CurY + nY1, CurY + nY1 + nBottomPadding, "1")
        RepSys.AddLine(LnX3, LnX3, CurY + nY1, CurY + nY1 + nBottomPadding, "1")
        RepSys.AddLine(LnX4, LnX4, CurY + nY1, CurY + nY1 + nBottomPadding, "1")
        RepSys.AddLine(LnX5, LnX5, CurY + nY1, CurY + nY1 + nBottomPadding, "1")

        RepSys.AddLine(LnX1, LnX6, CurY + nY1 + nBottomPadding, CurY + nY1 + nBottomPadding, "1")

        ' Leaves CurY on the row's bottom rule, which is where the next row starts.
        CurY = CurY + nY1 + nBottomPadding

    End Sub

    Private Sub Print_TableDetailsWeek(ByVal rwTodo As DataRow)

        ' Follows the same steps as the day row, with an extra Date column at DnX1 and one more
        ' divider.
        CheckNewPage(False)
        Dim TextRowVer As Integer = 0
        Dim nBottomPadding As Integer
        Dim strOper As String = ""

        strOper = Main.SplitString(CStr(rwTodo("TEXT")).Trim, 60)
        Dim IsLong As Boolean = strOper.Contains(Chr(13) + Chr(10))
        Dim nY1 As Integer
        If IsLong Then
            nY1 = 15 : nBottomPadding = 5
        Else
            nY1 = 20 : nBottomPadding = 0
        End If

        RepSys.AddLine(LnX1, LnX1, CurY, CurY + nY1, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + nY1, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + nY1, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + nY1, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + nY1, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + nY1, "1")


        RepSys.AddText(DnX2, DnX2 + 500, CurY, strOper, "L", "5")

        RepSys.AddText(DnX1, DnX1 + 70, CurY, Main.GetDateAsString224(rwTodo("DATE")), "L", "5")
        RepSys.AddText(DnX3, DnX3 + 50, CurY, IIf(rwTodo("HIGH"), "High", "Low").ToString, "L", "5")
        RepSys.AddText(DnX4 - 2, DnX4 + 60, CurY, IIf(rwTodo("DONE"), "Done", "Not Done").ToString, "L", "5")
        RepSys.AddText(DnX5, DnX5 + 80, CurY, IIf(rwTodo("DONE"), Main.GetDateAsString224(rwTodo("DATEDONE")), "").ToString, "L", "5")


        Do While strOper.IndexOf(Chr(13) + Chr(10), TextRowVer) <> -1
            CurY = CurY + nY1
            CheckNewPage(True)
            TextRowVer = strOper.IndexOf(Chr(13) + Chr(10), TextRowVer) + 2
            RepSys.AddLine(LnX1, LnX1, CurY, CurY + nY1, "1")
            RepSys.AddLine(LnX2, LnX2, CurY, CurY + nY1, "1")
            RepSys.AddLine(LnX3, LnX3, CurY, CurY + nY1, "1")
            RepSys.AddLine(LnX4, LnX4, CurY, CurY + nY1, "1")
            RepSys.AddLine(LnX5, LnX5, CurY, CurY + nY1, "1")
            RepSys.AddLine(LnX6, LnX6, CurY, CurY + nY1, "1")
            RepSys.AddText(DnX2, DnX2 + 500, CurY, strOper.Substring(TextRowVer), "L", "5")
        Loop

        RepSys.AddLine(LnX1, LnX1, CurY + nY1, CurY + nY1 + nBottomPadding, "1")
        RepSys.AddLine(LnX2, LnX2, CurY + nY1, CurY + nY1 + nBottomPadding, "1")
        RepSys.AddLine(LnX3, LnX3, CurY + nY1, CurY + nY1 + nBottomPadding, "1")
        RepSys.AddLine(LnX4, LnX4, CurY + nY1, CurY + nY1 + nBottomPadding, "1")
        RepSys.AddLine(LnX5, LnX5, CurY + nY1, CurY + nY1 + nBottomPadding, "1")
        RepSys.AddLine(LnX6, LnX6, CurY + nY1, CurY + nY1 + nBottomPadding, "1")

        ' The bottom rule runs to LnX7, the right edge of the week layout.
        RepSys.AddLine(LnX1, LnX7, CurY + nY1 + nBottomPadding, CurY + nY1 + nBottomPadding, "1")

        CurY = CurY + nY1 + nBottomPadding
    End Sub


    Private Sub CheckNewPage(ByVal IsNewLine As Boolean)
        ' 950 is the lowest CurY at which a new row can still start on this page. The new page
        ' gets the full page header plus the table header that matches IsDay, so CurY resumes at
        ' 140.
        If CurY > 950 Then
            If IsNewLine Then
                RepSys.AddLine(50, 800, CurY, CurY, "1")
            End If
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(CurPage)
            If Params.IsDay Then
                Print_TableHeaderDay()
            Else
                Print_TableHeaderWeek()
            End If


        End If
    End Sub

    Private Function ShowReport() As Boolean
        Main.WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function

#Region " IDisposable "

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    End Sub
#End Region    'IDisposable

#End Region

End Class
