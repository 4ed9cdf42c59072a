' Builds and previews a paged audit trail report from the AUDITTRAIL table. RunReport calls
' GetData, CreateReportImage and ShowReport in that order, and stops at the first one that returns
' False. GetData fills Params.dvData with rows whose action date falls in the range and can narrow
' them to one user. CreateReportImage sets the column positions, starts the first page, then hands
' each row to Print_TableDetails. The print routines share CurY as the vertical cursor and CurPage
' as the page count, and start a new page whenever CurY runs past the bottom limit.
Option Strict On
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class RptAuditTrail
Implements IDisposable

    Public Class RptParams
        Implements IDisposable

        Public RepType As String = "AUDITTRAIL"
        ''' <summary>
        ''' Both ends default to today with the time removed, so a new instance covers the current
        ''' day.
        ''' </summary>
        Public ReportFrom As Date = Date.Now.Date
        Public ReportTo As Date = Date.Now.Date
        Public IsAllUsers As Boolean = True
        ''' <summary>
        ''' Read only when IsAllUsers is False, for both the row filter and the page title.
        ''' </summary>
        Public IdUser As Integer = Main.C_ID_INVALID

        ''' <summary>
        ''' Filled by GetData and walked row by row in CreateReportImage.
        ''' </summary>
        Public dvData As DataView

        Private disposedValue As Boolean = False        ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' No resources are held, so disposing only sets the flag.
            If Not Me.disposedValue Then
                If disposing Then
                End If
            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    ' private variables
    ' Report Variables
    Private Params As RptParams

    ''' <summary>
    ''' A new instance is created by Print_Init on each call to CreateReportImage.
    ''' </summary>
    Private RepSys As RepSys
    ''' <summary>
    ''' Starts at 0 and is only ever incremented, once for each page added.
    ''' </summary>
    Private CurPage As Integer = 0
    ''' <summary>
    ''' The page header leaves this at 110, the table header adds 30, and each detail row adds 20.
    ''' </summary>
    Private CurY As Integer = 0

    ''' <summary>
    ''' Column border x positions; CreateReportImage sets LnX1 to LnX9.
    ''' </summary>
    Private LnX1 As Integer
    Private LnX2 As Integer
    Private LnX3 As Integer
    Private LnX4 As Integer
    Private LnX5 As Integer
    Private LnX6 As Integer
    Private LnX7 As Integer
    Private LnX8 As Integer
    Private LnX9 As Integer
    Private LnX10 As Integer

    ''' <summary>
    ''' Text start positions, each 5 units right of the matching border, so text does not touch the
    ''' line.
    ''' </summary>
    Private DnX1 As Integer
    Private DnX2 As Integer
    Private DnX3 As Integer
    Private DnX4 As Integer
    Private DnX5 As Integer
    Private DnX6 As Integer
    Private DnX7 As Integer
    Private DnX8 As Integer
    Private DnX9 As Integer

    Private disposedValue As Boolean = False        ' To detect redundant calls

    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub

    Public Function RunReport() As Boolean

        If Not GetData() Then Return False

        If Not CreateReportImage() Then Return False

        If Not ShowReport() Then Return False

        Return True
    End Function

    Private Function GetData() As Boolean
        ' BETWEEN includes both ends, and each date is formatted for the query by Main.DtoC.
        Params.dvData = Main.DM.GetData("SELECT * FROM AUDITTRAIL WHERE DACTION BETWEEN " + Main.DtoC(Params.ReportFrom) + " AND " + Main.DtoC(Params.ReportTo))
        If Params.dvData Is Nothing Then Return False
        If Not Params.IsAllUsers Then
            ' The user filter is applied to the view, not in the SQL. The login is trimmed, and
            ' single quotes are doubled so the filter expression stays valid.
            Params.dvData.RowFilter = "[USER]='" + CStr(Main.DM.Users.GetRowById(Params.IdUser)("LOGINID")).Trim.Replace("'", "''") + "'"
        End If
        ' An empty result shows a message and returns False, so no preview opens. This also means
        ' CreateReportImage always gets at least one row.
        If Params.dvData.Count = 0 Then
            MessageBox.Show("There is no data to print.", Main.C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        Return True
    End Function

    Private Function CreateReportImage() As Boolean

        ' The columns are Time 50-110, PAN 110-170, Patient Name 170-320, Module 320-390, Date
        ' 390-460, Action 460-680, Data 680-740 and User 740-800.
        LnX1 = 50
        LnX2 = 110
        LnX3 = 170
        LnX4 = 320
        LnX5 = 390
        LnX6 = 460
        LnX7 = 680
        LnX8 = 740
        LnX9 = 800

        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        DnX4 = LnX4 + 5
        DnX5 = LnX5 + 5
        DnX6 = LnX6 + 5
        DnX7 = LnX7 + 5
        DnX8 = LnX8 + 5
        DnX9 = LnX9 + 5

        Print_Init()
        CurPage = CurPage + 1
        ' The first page and its headers are added before the loop; later pages are started by
        ' Print_TableDetails.
        RepSys.AddPage()
        Print_PageHeader(CurPage)
        Print_TableHeader()

        Dim rwData As DataRowView
        For Each rwData In Params.dvData
            Print_TableDetails(rwData)
        Next

        Return True
    End Function

    Private Function ShowReport() As Boolean
        ' Main.WaitDelete runs before the preview opens.
        Main.WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function

#Region " Report Specific "

    Private Sub Print_Init()
        RepSys = New RepSys("Audit Trail")
    End Sub

    Private Sub Print_PageHeader(ByVal nPage As Integer)

        ' The header box runs from x 50 to 800 and y 25 to 100, the same width as the table below
        ' it.
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " + nPage.ToString, "R", "2")

        'printing the date
        RepSys.AddText(60, 200, 75, Main.PrintDate(), "L", "3")

        RepSys.AddText(200, 700, 30, "Audit Trail", "C", "1")
        If Params.IsAllUsers Then
            RepSys.AddText(200, 700, 60, "All Users", "C", "2")
        Else
            ' For a single user, the login is looked up again by IdUser for the subtitle and shown
            ' in upper case.
            RepSys.AddText(200, 700, 60, "User: " + CStr(Main.DM.Users.GetRowById(Params.IdUser)("LOGINID")).Trim.ToUpper, "C", "2")
        End If
        ' The table starts at y 110, just below the header box.
        CurY = 110
    End Sub

    Private Sub Print_TableHeader()

        Dim TblY As Integer = 30

        RepSys.AddRectangle(LnX1, LnX9, CurY, CurY + TblY, "1")

        RepSys.AddLine(LnX2, LnX2, CurY, CurY + TblY, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + TblY, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + TblY, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + TblY, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + TblY, "1")
        RepSys.AddLine(LnX7, LnX7, CurY, CurY + TblY, "1")
        RepSys.AddLine(LnX8, LnX8, CurY, CurY + TblY, "1")
        RepSys.AddLine(LnX9, LnX9, CurY, CurY + TblY, "1")

        RepSys.AddText(DnX1, LnX2, CurY + 5, "Time", "C", "4")
        RepSys.AddText(DnX2, LnX3, CurY + 5, "PAN", "C", "4")
        RepSys.AddText(DnX3, LnX4, CurY + 5, "Patient Name", "C", "4")
        RepSys.AddText(DnX4, LnX5, CurY + 5, "Module", "C", "4")
        RepSys.AddText(DnX5, LnX6, CurY + 5, "Date", "C", "4")
        RepSys.AddText(DnX6, LnX7, CurY + 5, "Action", "C", "4")
        RepSys.AddText(DnX7, LnX8, CurY + 5, "Data", "C", "4")
        ' The User heading appears only for all users; for one user that column is left blank
        ' because the subtitle already names the user.
        If Params.IsAllUsers Then
            RepSys.AddText(DnX8, LnX9, CurY + 5, "User", "C", "4")
        End If

        CurY = CurY + TblY
    End Sub

    Private Sub Print_TableDetails(ByVal rwData As DataRowView)

        ' The check runs before each row. Headers leave CurY at 140, and rows advance it by 20, so
        ' rows start at 140, 160, and so on up to 940. After the row at 940, CurY becomes 960,
        ' which is past 950, so the next row starts a new page; that gives 41 rows per page.
        If CurY > 950 Then
            CurPage = CurPage + 1
            RepSys.AddPage()
            Print_PageHeader(CurPage)
            Print_TableHeader()
        End If

        ' Each row looks up the patient twice by IDPATIENT, once for PAN and once for the full
        ' name.
        Dim nPatId As Integer = CInt(rwData("IDPATIENT"))
        Dim sPan As String = Main.DM.Patient.GetFieldStringById(nPatId, "PAN")
        Dim sPatName As String = Main.DM.Patient.GetFullName(nPatId)

        Dim TblY As Integer = 20

        RepSys.AddRectangle(LnX1, LnX9, CurY, CurY + TblY, "1")

        ' No line is drawn at LnX9 here, because the rectangle's right edge already closes the
        ' row.
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + TblY, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + TblY, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + TblY, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + TblY, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + TblY, "1")
        RepSys.AddLine(LnX7, LnX7, CurY, CurY + TblY, "1")
        RepSys.AddLine(LnX8, LnX8, CurY, CurY + TblY, "1")

        RepSys.AddText(DnX1, LnX2, CurY + 1, CStr(rwData("TIME")), "L", "5")
        RepSys.AddText(DnX2, LnX3, CurY + 1, sPan, "L", "5")
        RepSys.AddText(DnX3, LnX4, CurY + 1, sPatName, "L", "5")
        RepSys.AddText(DnX4, LnX5, CurY + 1, CStr(rwData("MODULE")), "L", "5")
        ' A DATE equal to this 1899 base date is printed as an empty cell.
        If CDate(rwData("DATE")) = New Date(1899, 12, 30) Then
            RepSys.AddText(DnX5, LnX6, CurY + 1, "", "L", "5")
        Else
            RepSys.AddText(DnX5, LnX6, CurY + 1, CStr(rwData("DATE")), "L", "5")
        End If
        RepSys.AddText(DnX6, LnX7, CurY + 1, CStr(rwData("ACTION")), "L", "5")
        RepSys.AddText(DnX7, LnX8, CurY + 1, CStr(rwData("DATA")), "L", "5")
        ' For log in and log out actions, the trimmed action text is drawn again in the same
        ' Action cell.
        If (Trim(CStr(rwData("ACTION"))).ToUpper = "LOG IN") Or (Trim(CStr(rwData("ACTION"))).ToUpper = "LOG OUT") Then
            RepSys.AddText(DnX6, LnX7, CurY + 1, Trim(CStr(rwData("ACTION"))), "L", "5")
        End If
        If Params.IsAllUsers Then
            RepSys.AddText(DnX8, LnX9, CurY + 1, CStr(rwData("USER")), "L", "5")
        End If

        CurY = CurY + TblY
    End Sub

#End Region

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' As in RptParams, disposing only sets the flag.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
