''' <summary>
''' Schedules-Hours/Patients report (Reports > Schedules [1020]): for each provider, a row a day of
''' the date range with the working time, the hours of work, the hours booked and the patients
''' booked and visited; a total line a week and a total for the provider. Built page by page into
''' RepSys, then previewed.
''' </summary>
Public Class RptSchedulesPat
    Implements IDisposable

    ''' <summary>
    ''' Report options. IdProviders is filled by the caller (FrRptSchedGetProv2) before RunReport.
    ''' </summary>
    Public Class RptParams : Implements IDisposable
        Public RepType As String
        Public DateFr As Date
        Public DateTo As Date
        Public IdProvider As Integer
        Public IdProviders As ArrayList
        Public IsAllProviders As Boolean
        ''' <summary>
        ''' Defaults to a seven-day range, today through six days ahead. IdProviders starts empty,
        ''' so CreateReportImage refuses to print until the caller adds provider ids.
        ''' </summary>
        Public Sub New()
            Me.RepType = "SCHEDULESPAT"
            Me.DateFr = Date.Today
            Me.DateTo = Date.Today.AddDays(6)
            Me.IdProvider = C_ID_ALLPROVIDERS
            Me.IdProviders = New ArrayList
        End Sub
#Region "IDispose"
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            System.GC.SuppressFinalize(Me)
        End Sub
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' Set only by the constructor, so the report reads the caller's own options object.
    ''' </summary>
    Private Params As RptParams
    Private RepSys As RepSys
    Private CurPage As Integer = 0
    ''' <summary>
    ''' Running vertical position. Print_PageHeader resets it to 110, and Print_TableHeader and
    ''' Print_Row move it down by their row heights.
    ''' </summary>
    Private CurY As Integer
    Private LnX1, LnX2, LnX3, LnX4, LnX5, LnX6, LnX7, LnX8 As Integer
    Private DnX1, DnX2, DnX3 As Integer

    ''' <summary>
    ''' Totals of the last report built, per provider and in all (read by the tests).
    ''' </summary>
    Public TotalWorkMinutes, TotalBookedMinutes, TotalPatients, TotalVisited As Integer

    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub

    ''' <summary>
    ''' CreateReportImage already clears the wait indicator and tells the user when it returns
    ''' False, so nothing more is needed on that path.
    ''' </summary>
    Public Sub RunReport()
        If Not CreateReportImage() Then Return
        Main.WaitDelete()
        RepSys.PreviewReport()
    End Sub

    ''' <summary>
    ''' Builds the pages without showing them; False when there is nothing to print.
    ''' </summary>
    Public Function CreateReportImage() As Boolean
        If Params.IdProviders Is Nothing OrElse Params.IdProviders.Count = 0 Then
            Main.WaitDelete()
            MessageBox.Show("There is no providers data to print.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        If Params.DateTo < Params.DateFr Then
            Main.WaitDelete()
            MessageBox.Show("Check dates.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' Column edges come out as 50, 140, 220, 400, 490, 580, 660 and 800. The DnX values sit 5
        ' units inside the first three columns so left-aligned text clears the lines.
        LnX1 = 50 : LnX2 = LnX1 + 90 : LnX3 = LnX2 + 80 : LnX4 = LnX3 + 180 : LnX5 = LnX4 + 90 : LnX6 = LnX5 + 90
        LnX7 = LnX6 + 80 : LnX8 = 800
        DnX1 = LnX1 + 5 : DnX2 = LnX2 + 5 : DnX3 = LnX3 + 5

        RepSys = New RepSys("Schedules-Hours/Patients")
        ' Registers the light grey fill under key "1", which Print_Row passes to AddBox to shade
        ' week and provider total rows.
        RepSys.SetBrush("1", New SolidBrush(Color.FromArgb(235, 235, 235)))
        ' Cleared on every build, so the public totals cover only the providers of the last build.
        TotalWorkMinutes = 0 : TotalBookedMinutes = 0 : TotalPatients = 0 : TotalVisited = 0

        ' Each provider starts on a fresh page, and page numbers keep counting across providers.
        For Each IdProv As Integer In Params.IdProviders
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(CurPage, Main.SH.GetProviderName(IdProv))
            Print_TableHeader()
            Print_OneProvider(IdProv)
        Next
        Return True
    End Function

    ''' <summary>
    ''' The provider's days, gathered a week at a time (arSchProvidersDays), each week ending with
    ''' its totals.
    ''' </summary>
    Private Sub Print_OneProvider(ByVal IdProv As Integer)
        Dim Weeks As New arSchProvidersDays
        Dim d As Date = Params.DateFr.Date
        Do While d <= Params.DateTo.Date
            ' A new week starts on the first date of the range and on every SH.FirstDayOfWeek. For
            ' example, with weeks starting on Sunday, a Wednesday-to-Tuesday range gives a
            ' four-day week (Wed to Sat) and a three-day week (Sun to Tue).
            If Weeks.ItemLast Is Nothing OrElse d.DayOfWeek = Main.SH.FirstDayOfWeek Then Weeks.AddWeek(New arSchProvDays)
            Weeks.ItemLast.Week.AddDay(Main.SH.GetSchProvDay(IdProv, d, -1))
            d = d.AddDays(1)
        Loop

        Dim nProvWork, nProvBooked, nProvPat, nProvVisited As Integer
        For w As Integer = 0 To Weeks.Count - 1
            Dim oWeek As arSchProvDays = Weeks(w).Week
            Dim nWork As Integer = 0, nBooked As Integer = 0, nPat As Integer = 0, nVisited As Integer = 0
            For i As Integer = 0 To oWeek.Count - 1
                Dim oDay As SchProvDay = oWeek(i).Day
                Dim nDayBooked As Integer = 0, nDayVisited As Integer = 0
                For k As Integer = 0 To oDay.Count - 1
                    Dim c As SchProvDay.Cell = oDay.Item(k)
                    ' Only the first cell of an assigned patient slot counts. That way an
                    ' appointment spanning several cells adds its Duration to the booked minutes
                    ' once, and a visit counts once.
                    If c.IsAssigned AndAlso c.IsFirstPatientCell Then
                        nDayBooked += c.Duration
                        If c.IsVisited Then nDayVisited += 1
                    End If
                Next
                ' The Patients column takes the day's AssignedPatients, while Booked and Visited
                ' come from the cell scan above.
                Print_Row(GetDateAsString(oDay.DayDate), oDay.DayDate.DayOfWeek.ToString, oDay.RptWorkTime, _
                          oDay.WorkMinutesPerDay, nDayBooked, oDay.AssignedPatients, nDayVisited, False)
                nWork += oDay.WorkMinutesPerDay
                nBooked += nDayBooked
                nPat += oDay.AssignedPatients
                nVisited += nDayVisited
            Next
            ' The week total closes every week, including a partial first or last week of the
            ' range.
            Print_Row("", "", "Week total", nWork, nBooked, nPat, nVisited, True)
            nProvWork += nWork : nProvBooked += nBooked : nProvPat += nPat : nProvVisited += nVisited
        Next
        ' A 10-unit gap separates the provider total from the last week total.
        CurY += 10
        Print_Row("", "", "Provider total", nProvWork, nProvBooked, nProvPat, nProvVisited, True)
        TotalWorkMinutes += nProvWork
        TotalBookedMinutes += nProvBooked
        TotalPatients += nProvPat
        TotalVisited += nProvVisited
    End Sub

    Private Sub Print_Row(ByVal sDate As String, ByVal sDay As String, ByVal sTime As String, ByVal nWork As Integer, _
                          ByVal nBooked As Integer, ByVal nPat As Integer, ByVal nVisited As Integer, ByVal IsTotal As Boolean)
        ' Rows are 20 units high. Font "5" is for day rows and font "4" for total rows.
        Dim dY As Integer = 20
        Dim sFont As String = "5"
        ' In this single-line If, the font change and the shading box both run only for total
        ' rows.
        If IsTotal Then sFont = "4" : RepSys.AddBox(LnX1 + 1, LnX8 - 1, CurY + 1, CurY + dY - 1, "1")
        RepSys.AddRectangle(LnX1, LnX8, CurY, CurY + dY, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + dY, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + dY, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + dY, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + dY, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + dY, "1")
        RepSys.AddLine(LnX7, LnX7, CurY, CurY + dY, "1")
        RepSys.AddText(DnX1, LnX2, CurY + 1, sDate, "L", sFont)
        RepSys.AddText(DnX2, LnX3, CurY + 1, sDay, "L", sFont)
        RepSys.AddText(DnX3, LnX4, CurY + 1, sTime, "L", sFont)
        ' Dividing an Integer by 60 with / gives a fractional value, so minutes print as hours.
        ' For example, 450 minutes prints as 7.50.
        RepSys.AddText(LnX4, LnX5 - 5, CurY + 1, (nWork / 60).ToString("0.00"), "R", sFont)
        RepSys.AddText(LnX5, LnX6 - 5, CurY + 1, (nBooked / 60).ToString("0.00"), "R", sFont)
        RepSys.AddText(LnX6, LnX7 - 5, CurY + 1, nPat.ToString, "R", sFont)
        RepSys.AddText(LnX7, LnX8 - 5, CurY + 1, nVisited.ToString, "R", sFont)
        CurY += dY
        ' The page break is checked after the row is drawn. For example, a row at 880 is drawn
        ' from 880 to 900, CurY becomes 900, and the next row goes onto a new page. Continuation
        ' pages get an empty provider line and repeat the table header.
        If CurY > 890 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(CurPage, "")
            Print_TableHeader()
        End If
    End Sub

    ''' <summary>
    ''' Draws the column headings in a 30-unit row, using the same column lines as Print_Row so the
    ''' grid lines up.
    ''' </summary>
    Private Sub Print_TableHeader()
        Dim dY As Integer = 30
        RepSys.AddRectangle(LnX1, LnX8, CurY, CurY + dY, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + dY, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + dY, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + dY, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + dY, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + dY, "1")
        RepSys.AddLine(LnX7, LnX7, CurY, CurY + dY, "1")
        RepSys.AddText(DnX1, LnX2, CurY + 5, "Date", "L", "4")
        RepSys.AddText(DnX2, LnX3, CurY + 5, "Day", "L", "4")
        RepSys.AddText(DnX3, LnX4, CurY + 5, "Working time", "L", "4")
        RepSys.AddText(LnX4, LnX5 - 5, CurY + 5, "Hours", "R", "4")
        RepSys.AddText(LnX5, LnX6 - 5, CurY + 5, "Booked", "R", "4")
        RepSys.AddText(LnX6, LnX7 - 5, CurY + 5, "Patients", "R", "4")
        RepSys.AddText(LnX7, LnX8 - 5, CurY + 5, "Visited", "R", "4")
        CurY += dY
    End Sub

    ''' <summary>
    ''' The header box spans 25 to 100, holding the title, the date range, the print date and the
    ''' provider name on one page.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal nPage As Integer, ByVal sProvider As String)
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " + nPage.ToString, "R", "2")
        RepSys.AddText(60, 200, 75, Main.PrintDate(), "L", "3")
        RepSys.AddText(200, 700, 30, "Schedules-Hours/Patients", "C", "1")
        RepSys.AddText(200, 700, 55, GetDateAsString(Params.DateFr) & " - " & GetDateAsString(Params.DateTo), "C", "2")
        RepSys.AddText(200, 700, 75, sProvider, "C", "2")
        ' The table starts 10 units below the header box.
        CurY = 110
    End Sub

#Region "IDispose"
    ''' <summary>
    ''' No resources are held, so disposing does nothing beyond the finalizer suppression.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    End Sub
#End Region

End Class
