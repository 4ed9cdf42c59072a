' Renders the insured-patients report as drawing commands on a RepSys page model, then previews
' it. CreateReportImage fixes the column grid, fills each patient's details, and prints a page
' header, the table header and one row per patient. Print_TableDetails starts a new page once the
' vertical cursor passes 950. CurY is the running vertical position shared by all print routines:
' Print_PageHeader resets it, and the table header and each row advance it. RunReport must be the
' entry point, because it creates, shows and disposes in that order.
Option Strict Off
Option Explicit On 
Imports ExtAPI

Public Class RptInsured : Implements IDisposable
''' <summary>
''' Carries the insurer selection and the patient list from FrInsured into the report.
''' </summary>
Public Class RptParams : Implements IDisposable
    Public RepType As String = "INSURED"
    Public IdInsur As Integer = 0
    Public InsurCode As String
    Public InsurName As String
    Public Patients As arPatients

    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    End Sub
End Class

    Private Params As RptParams
    Public WithEvents RepSys As RepSys
    ''' <summary>
    ''' Incremented before each AddPage, so the first page shows "Page: 1".
    ''' </summary>
    Private CurPage As Integer = 0
    Private CurY As Integer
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
    ''' Each DnX is the left text edge of a column, 5 units right of the matching LnX boundary.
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

    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub

    Public Sub RunReport()

        ' CreateReportImage returns True on every path shown, so the preview always follows.
        If Not CreateReportImage() Then Exit Sub
        ShowReport()
        Dispose()
    End Sub

    Private Sub Print_TableDetails(ByVal Pat As arPatients.drPatient)

        ' The page break is checked before a row is drawn. The headers reset CurY to 110 and
        ' advance it by 30, so rows on a new page start at 140. A row that starts at 950 still
        ' ends at 970.
        If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader()
            Print_TableHeader()
        End If

        Dim DH As Integer = 20

        ' Each row is 20 units high. Text is clipped between a column's DnX and 5 units before the
        ' next boundary.
        RepSys.AddRectangle(LnX2, LnX10, CurY, CurY + DH, "1")
        RepSys.AddLineVer(LnX3, CurY, CurY + DH, "1")
        RepSys.AddLineVer(LnX4, CurY, CurY + DH, "1")
        RepSys.AddLineVer(LnX5, CurY, CurY + DH, "1")
        RepSys.AddLineVer(LnX6, CurY, CurY + DH, "1")
        RepSys.AddLineVer(LnX7, CurY, CurY + DH, "1")
        RepSys.AddLineVer(LnX8, CurY, CurY + DH, "1")
        RepSys.AddLineVer(LnX9, CurY, CurY + DH, "1")

        RepSys.AddText(DnX2, LnX3 - 5, CurY + 1, Pat.PAN, "L", "5")
        If Pat.FullName.Length < 24 Then
            RepSys.AddText(DnX3, LnX4 - 5, CurY + 1, Pat.FullName, "L", "5")
        Else
            RepSys.AddText(DnX3, LnX4 - 5, CurY + 1, Pat.FullName, "L", "5")
        End If
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 1, FieldSSNToString(Pat.SSN), "L", "5")
        RepSys.AddText(DnX5, LnX6 - 5, CurY + 1, Pat.HomePhone, "L", "5")
        RepSys.AddText(DnX6, LnX7 - 5, CurY + 1, Pat.WorkPhone, "L", "5")
        ' Every row shows the same insurer code and name, taken from Params rather than from the
        ' patient.
        RepSys.AddText(DnX7, LnX8 - 5, CurY + 1, Params.InsurCode.Trim + " " + Params.InsurName.Trim, "L", "5")
        RepSys.AddText(DnX8, LnX9 - 5, CurY + 1, Pat.PriInsurId, "L", "5")
        RepSys.AddText(DnX9, LnX10 - 5, CurY + 1, GetMoneyString(Pat.Balance), "R", "5")

        CurY = CurY + DH

    End Sub

    Private Sub Print_PageHeader()

        ' Frames the header area 50 to 800 wide and 25 to 100 high. It then sets CurY to 110, so
        ' Print_TableHeader must follow before any rows are drawn.
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " + CurPage.ToString, "R", "2")
        RepSys.AddText(60, 200, 75, PrintDate(), "L", "3")

        RepSys.AddText(200, 700, 30, "Insured Patients", "C", "1")
        RepSys.AddText(200, 700, 75, "Insurance: " + Params.InsurName.Trim, "C", "2")

        CurY = 110

    End Sub

    Private Sub Print_TableHeader()

        ' The header band is 30 high and uses the same column boundaries as the rows, so the lines
        ' align.
        Dim DH As Integer = 30

        RepSys.AddRectangle(LnX2, LnX10, CurY, CurY + DH, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + DH, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + DH, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + DH, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + DH, "1")
        RepSys.AddLine(LnX7, LnX7, CurY, CurY + DH, "1")
        RepSys.AddLine(LnX8, LnX8, CurY, CurY + DH, "1")
        RepSys.AddLine(LnX9, LnX9, CurY, CurY + DH, "1")

        RepSys.AddText(DnX2, LnX3 - 5, CurY + 5, "PAN", "L", "4")
        RepSys.AddText(DnX3, LnX4 - 5, CurY + 5, "Patient", "L", "4")
        RepSys.AddText(DnX4, LnX5 - 5, CurY + 5, "SSN", "L", "4")
        RepSys.AddText(DnX5, LnX6 - 5, CurY + 5, "Home Phone", "L", "4")
        RepSys.AddText(DnX6, LnX7 - 5, CurY + 5, "Work Phone", "L", "4")
        RepSys.AddText(DnX7, LnX8 - 5, CurY + 5, "Insurance", "L", "4")
        RepSys.AddText(DnX8, LnX9 - 5, CurY + 5, "Insur.ID", "L", "4")
        RepSys.AddText(DnX9, LnX10 - 5, CurY + 5, "Balance", "R", "4")

        CurY = CurY + DH

    End Sub

    Private Sub Print_Init()

        RepSys = New RepSys("Insured")

    End Sub

    Private Function CreateReportImage() As Boolean

        WaitShow()

        ' The boundaries work out to 50, 114, 244, 326, 420, 545, 655, 743 and 800, leaving the
        ' Balance column 57 units wide.
        LnX2 = 50
        LnX3 = LnX2 + 64
        LnX4 = LnX3 + 130
        LnX5 = LnX4 + 82
        LnX6 = LnX5 + 94
        LnX7 = LnX6 + 125
        LnX8 = LnX7 + 110
        LnX9 = LnX8 + 88
        LnX10 = 800

        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        DnX4 = LnX4 + 5
        DnX5 = LnX5 + 5
        DnX6 = LnX6 + 5
        DnX7 = LnX7 + 5
        DnX8 = LnX8 + 5
        DnX9 = LnX9 + 5

        ' RepSys is created here, so this must run before AddPage or any drawing call.
        Print_Init()

        ' Runs before any row is printed. The rows read PAN, FullName, SSN, phones and Balance
        ' from these entries.
        Params.Patients.FillPatientsInfo()

        CurPage += 1
        RepSys.AddPage()

        Print_PageHeader()
        Print_TableHeader()

        Dim I As Integer
        For I = 0 To Params.Patients.Count - 1
            Print_TableDetails(Params.Patients(I))
        Next

        Return True

    End Function

    Private Function ShowReport() As Boolean

        ' Clears the wait display started in CreateReportImage before the preview opens.
        WaitDelete()
        RepSys.PreviewReport()
        Return True

    End Function

    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    End Sub

End Class
