' Builds and previews a report of patients whose birthdays fall within a month/day range.
' RunReport calls GetPatients, CreateReportImage and ShowReport in that order, and stops at the
' first one that returns False. GetPatients queries patients by the RptParams range and collects
' their ids in Params.Pats in print order. CreateReportImage draws pages through RepSys. CurY
' holds the running vertical position, and the LnX/DnX fields hold the column borders and text
' starts shared by the header and detail routines. RptParams carries both the input range and the
' fetched data, and its Dispose clears and releases dvData.
Option Strict On
Option Explicit On 

Imports ZENTEVEL.Main

Public Class RptBirthdays
    Implements IDisposable

#Region "RptParams"
    Public Class RptParams
        Implements IDisposable

        Public RepType As String = "BIRTHDAYS"
        Public Pats As arPatients
        Public dvData As DataView

        Public FromMonth As Integer = 0
        Public FromDay As Integer = 0
        Public ToMonth As Integer = 0
        Public ToDay As Integer = 0

        ''' <summary>
        ''' A new instance covers the whole current month. Day 31 is used even for shorter months,
        ''' which is harmless because the comparison is numeric.
        ''' </summary>
        Public Sub New()
            FromMonth = Date.Today.Month
            ToMonth = Date.Today.Month
            FromDay = 1
            ToDay = 31
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' Only the disposing path releases anything: the table rows are cleared first, then the
        ''' view is disposed.
        ''' </summary>
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If dvData IsNot Nothing Then
                    dvData.Table.Clear()
                    dvData.Dispose()
                    dvData = Nothing
                End If
            End If
        End Sub
    End Class
#End Region

#Region "Class properties and constructor"
    Private Params As RptParams
    Private RepSys As RepSys
    ''' <summary>
    ''' CurPage is incremented before each AddPage, so the first page prints as page 1.
    ''' </summary>
    Private CurPage As Integer = 0
    ''' <summary>
    ''' CurY is reset to 110 by each page header and grows by each row's height.
    ''' </summary>
    Private CurY As Integer
    ''' <summary>
    ''' LnX1..LnX4 are the x positions of the table's vertical borders, and each DnX text start sits
    ''' 5 to the right of its border.
    ''' </summary>
    Private LnX1 As Integer
    Private LnX2 As Integer
    Private LnX3 As Integer
    Private LnX4 As Integer
    Private DnX1 As Integer
    Private DnX2 As Integer
    Private DnX3 As Integer

    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub

#End Region

#Region "Class RunReport"
    ''' <summary>
    ''' Each later step relies on the earlier one: CreateReportImage reads Params.Pats, and
    ''' ShowReport uses the RepSys it created.
    ''' </summary>
    Public Sub RunReport()
        If Not GetPatients() Then Return
        If Not CreateReportImage() Then Return
        If Not ShowReport() Then Return
    End Sub
#End Region

#Region "MainMethods"
    Private Function GetPatients() As Boolean
        Params.Pats = New arPatients
        WaitShow()
        ' Dates are compared as month*100+day, so 3/5 becomes 305 and the default range for March
        ' is 301..331. With From after To the range wraps past the year end: 1220..1231 or 101..105.
        Params.dvData = DM.GetData("select PATIENT2.ID, PATIENT2.DOB, PATIENT1.LASTNAME,PATIENT1.FIRSTNAME, PATIENT1.PAN, month(PATIENT2.DOB) as MONTHDOB, day(PATIENT2.DOB) as DAYDOB from PATIENT2,PATIENT1 where (month(DOB)*100+day(DOB) >= " & (Params.FromMonth * 100 + Params.FromDay).ToString & If(Params.FromMonth * 100 + Params.FromDay > Params.ToMonth * 100 + Params.ToDay, " or", " and") & " month(DOB)*100+day(DOB) <= " & (Params.ToMonth * 100 + Params.ToDay).ToString & ") and PATIENT2.ID=PATIENT1.ID order by MONTHDOB, DAYDOB, LASTNAME, FIRSTNAME")

        ' A Nothing result ends the run without a message, while an empty result tells the user
        ' that no data was found.
        If Params.dvData Is Nothing Then Return False
        If Params.dvData.Count = 0 Then
            WaitDelete()
            MsgBox("No data found", , "Birthdays report")
            Return False
        End If

        ' Ids are added in the query's order of month, day, last name and first name, and that
        ' order becomes the printed order.
        For i As Integer = 0 To Params.dvData.Count - 1
            Params.Pats.AddPatient(CType(Params.dvData(i)("ID"), Integer))
        Next

        Return True
    End Function

    Private Function CreateReportImage() As Boolean

        Dim i As Integer
        Dim pat_id As Integer

        WaitShow()
        ' The borders fall at 50, 110, 345 and 420, which gives PAN, Patient and D.O.B. cells with
        ' text starting at 55, 115 and 350.
        LnX1 = 50 : LnX2 = 110 : LnX3 = 345 : LnX4 = 420
        DnX1 = LnX1 + 5 : DnX2 = LnX2 + 5 : DnX3 = LnX3 + 5
        Print_Init()
        ' The first page is opened here, and Print_TableDetails adds any pages after it.
        CurPage += 1 : RepSys.AddPage() : Print_PageHeader(CurPage)
        Print_TableHeader()

        For i = 0 To Params.Pats.Count - 1
            pat_id = Params.Pats.Item(i).Id
            Print_TableDetails(pat_id)
        Next

        Return True
    End Function

    Private Function ShowReport() As Boolean
        WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function

    Private Sub Print_Init()
        RepSys = New RepSys("Birthdays")
    End Sub

    Private Sub Print_PageHeader(ByVal nPage As Integer)
        RepSys.AddRectangle(50, 800, 25, 100, "1")

        RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")

        RepSys.AddText(60, 200, 75, PrintDate, "L", "3")

        RepSys.AddText(200, 700, 30, "Birthdays", "C", "1")
        RepSys.AddText(200, 700, 75, Params.FromMonth.ToString & "/" & Params.FromDay.ToString & " - " & Params.ToMonth.ToString & "/" & Params.ToDay.ToString, "C", "2")

        ' 110 places the table header just below the 25..100 header rectangle.
        CurY = 110
    End Sub

    Private Sub Print_TableHeader()
        Dim RowHeight As Integer = 30

        RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + RowHeight, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + RowHeight, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + RowHeight, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + RowHeight, "1")

        RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "PAN", "L", "4")
        RepSys.AddText(DnX2, DnX2 + 200, CurY + 5, "Patient", "L", "4")
        RepSys.AddText(DnX3, DnX3 + 200, CurY + 5, "D.O.B.", "L", "4")

        CurY += RowHeight
    End Sub

    Private Sub Print_TableDetails(ByVal nIdPatient As Integer)
        ' Page breaks are checked before a row is drawn. The table header leaves CurY at 140 and
        ' each row adds 20, so rows start at 140 through 940 (41 rows). The next start, 960,
        ' exceeds 950 and opens a new page.
        If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(CurPage)
            Print_TableHeader()
        End If

        ' Row contents come from DM.Patient by id, not from dvData, which only supplies the ids
        ' and their order.
        Dim r1 As DataRow = DM.Patient.GetRowById1(nIdPatient)
        Dim r2 As DataRow = DM.Patient.GetRowById2(nIdPatient)

        Dim RowHeight As Integer = 20

        RepSys.AddRectangle(LnX1, LnX4, CurY, CurY + RowHeight, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + RowHeight, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + RowHeight, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + RowHeight, "1")

        RepSys.AddText(DnX1, 500, CurY + 2, CType(r1("PAN"), String), "L", "5")
        RepSys.AddText(DnX2, 500, CurY + 2, DM.Patient.GetFullName(r1), "L", "5")
        ' Only the first five characters of the _DOB text are printed, and Substring(0, 5) needs
        ' that text to be at least five characters long.
        RepSys.AddText(DnX3, 500, CurY + 2, CType(r1("_DOB"), String).Substring(0, 5), "L", "5")

        CurY += RowHeight
    End Sub

#End Region

#Region "IDisposable Members"

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub
#End Region

End Class
