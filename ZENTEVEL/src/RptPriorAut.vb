' Builds and previews a paginated report of prior authorizations, grouped into one bordered table
' per patient. RunReport drives CreateReportImage, which sets up column positions, opens page one
' and then passes each id in Params.PriorAut to Print_OnePriorAut in list order. Layout state is
' kept in fields: CurY is the running vertical pen, CurYOld1 is the top edge for the current
' table's column lines, and OldPatient is the patient of the previous row. A table is closed and a
' new one opened whenever consecutive ids belong to different patients. Pages break past Y 900,
' and content on a new page restarts at Y 130.
Imports ZENTEVEL.Main
Public Class RptPriorAut
    Implements IDisposable

#Region "Variables..."
    Private RepSys As RepSys
    Private CurPage As Integer = 0
    Private CurY As Integer
    Private rwPriorAut As DataRow
    Private rwPatient As DataRow
    ''' <summary>
    ''' A value of -1 means no row has been printed yet, so Print_CheckNewPage skips closing a table
    ''' before the first patient.
    ''' </summary>
    Private OldPatient As Integer = -1
    ''' <summary>
    ''' Y where the body of the current table begins: the bottom of its header box, or 125 after a
    ''' page split. Print_ClosedTable draws column lines and the border from here down to CurY.
    ''' </summary>
    Private CurYOld1 As Integer = 0
    Private CurYOld2 As Integer = 0
    Private IsLastItem As Boolean = False
    ''' <summary>
    ''' Set when a table is split by a page break, so the next close starts its border near the top
    ''' of the new page instead of at the header bottom on the previous page.
    ''' </summary>
    Private IsLastTable As Boolean = False

    Private LnX1 As Integer
    Private LnX2 As Integer
    Private LnX3 As Integer
    Private DnX1 As Integer
    Private DnX2 As Integer
    Private DnX3 As Integer

#End Region

    Public Params As New RptParams

    Public CurInt As Integer = 0

#Region "Public Functions..."
    Public Sub New()

    End Sub

    Private disposedValue As Boolean = False

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

#Region "Private Functions..."
    ''' <summary>
    ''' CreateReportImage and ShowReport return True on every path, so the whole sequence always
    ''' runs, and the wait indicator is removed in ShowReport and again here.
    ''' </summary>
    Public Sub RunReport()
        If Not Me.CreateReportImage() Then Exit Sub
        If Not Me.ShowReport Then Exit Sub
        WaitDelete()
    End Sub

    Private Function CreateReportImage() As Boolean
        WaitShow()

        ' Each X is derived from the previous one: LnX1 50, DnX1 200, LnX2 400, DnX2 550, LnX3
        ' 650, DnX3 750. These alternate as label and value columns in the patient block.
        CurY = 130
        LnX1 = 50
        DnX1 = LnX1 + 150
        LnX2 = DnX1 + 200
        DnX2 = LnX2 + 150
        LnX3 = DnX2 + 100
        DnX3 = LnX3 + 100

        Print_Init()
        '----------------
        Dim i As Integer = 0
        CurPage += 1
        RepSys.AddPage()
        CurY = 130

        Print_PageHeader(CurPage)

        ' The last index raises IsLastItem so that the final table gets closed. With an empty
        ' list, only page one and its header are produced.
        For i = 0 To Params.PriorAut.Count - 1
            If i = Params.PriorAut.Count - 1 Then IsLastItem = True
            Print_OnePriorAut(CInt(Params.PriorAut.Item(i)), IsLastItem)
        Next

        Return True
    End Function

    Private Sub Print_OnePriorAut(ByVal nIdPriorAut As Integer, ByRef LastItem As Boolean)
        Dim IdPriorAut1 As Integer = nIdPriorAut
        Dim IdPatient As Integer
        rwPriorAut = DM.PriorAut.GetRowById(IdPriorAut1)

        IdPatient = CType(rwPriorAut("IDPATIENT"), Integer)
        ' For a new patient starting at CurY 130, the patient lines are drawn at 130 and 150, the
        ' header box spans 175–215, the row text sits at 225 and 245, and CurY ends at 270.
        If OldPatient <> IdPatient Then
            Print_CheckNewPage(1)
            Print_PatientInfo(IdPatient)
            CurY += 25
            ' This is the header's bottom edge. Print_TableHeader advances 25 and the line after
            ' it adds 15, which together match the 40 added here.
            CurYOld1 = CurY + 40
            Print_TableHeader()
            CurY += 15
        Else
            ' For the same patient, only a separator line is drawn between rows.
            RepSys.AddLineHor(LnX1, 800, CurY, "1")
        End If
        ' The page check runs before the row is drawn, so a row that starts just under 900 still
        ' extends 55 units further down.
        Print_CheckNewPage(2)
        CurY += 10

        RepSys.AddText(LnX1 + 5, 220, CurY, CType(rwPriorAut("CODE"), String), "C", "3")
        ' The description is split into two 30-character lines, and any characters beyond the 60th
        ' are not printed.
        RepSys.AddText(230, 510, CurY, Mid(CType(rwPriorAut("DESCRP"), String), 1, 30), "C", "3")
        RepSys.AddText(230, 510, CurY + 20, Mid(CType(rwPriorAut("DESCRP"), String), 31, 30), "C", "3")
        RepSys.AddText(510, 600, CurY, CType(rwPriorAut("VISITED"), String), "C", "3")
        ' When MAXDATE equals the sentinel date compared here, the Expires cell is left blank.
        If CType(rwPriorAut("MAXDATE"), Date) <> New Date(1899, 12, 30) Then RepSys.AddText(610, 700, CurY, CType(rwPriorAut("MAXDATE"), Date).ToShortDateString, "C", "3")
        If CType(rwPriorAut("ISDISABLED"), Boolean) Then RepSys.AddText(710, 800, CurY, "DISABLED", "C", "3")

        CurY += 45
        If LastItem Then
            Print_ClosedTable()
        End If
        ' OldPatient is updated after printing so the next call compares against this row. Ids for
        ' one patient that are not adjacent in the list produce separate tables, each with its own
        ' patient block.
        OldPatient = CType(rwPriorAut("IDPATIENT"), Integer)
    End Sub

    Private Sub Print_TableHeader()
        RepSys.AddRectangle(LnX1, 800, CurY, CurYOld1, "1")
        RepSys.AddBox(LnX1, 800, CurY, CurYOld1, "2")
        RepSys.AddLineVer(220, CurY, CurYOld1, "1")
        RepSys.AddLineVer(510, CurY, CurYOld1, "1")
        RepSys.AddLineVer(600, CurY, CurYOld1, "1")
        RepSys.AddLineVer(700, CurY, CurYOld1, "1")
        RepSys.AddText(LnX1, 220, CurY + 10, "AuthorCode", "C", "2")
        RepSys.AddText(230, 510, CurY + 10, "Description", "C", "2")
        RepSys.AddText(510, 600, CurY + 10, "Visits#", "C", "2")
        RepSys.AddText(610, 700, CurY + 10, "Expires", "C", "2")
        RepSys.AddText(710, 800, CurY + 10, "Status", "C", "2")
        CurY += 25
    End Sub


    Private Sub Print_ClosedTable()
        ' A continuation table starts at 125, five units above the restart Y of 130. The flag is
        ' cleared so this applies to one close only.
        If IsLastTable Then
            CurYOld1 = 125
            IsLastTable = False
        End If
        RepSys.AddLineVer(220, CurYOld1, CurY, "1")
        RepSys.AddLineVer(510, CurYOld1, CurY, "1")
        RepSys.AddLineVer(600, CurYOld1, CurY, "1")
        RepSys.AddLineVer(700, CurYOld1, CurY, "1")

        RepSys.AddRectangle(LnX1, 800, CurYOld1, CurY, "1")
    End Sub

    Private Sub Print_PatientInfo(ByVal nIdPatient As Integer)
        rwPatient = DM.Patient.GetRowById1(nIdPatient)
        RepSys.AddText(LnX1, DnX1, CurY, "PAN:", "L", "2")
        RepSys.AddText(DnX1, 700, CurY, CType(rwPatient("PAN"), String), "L", "3")
        CurY += 20
        RepSys.AddText(LnX1, DnX1, CurY, "Last Name:", "L", "2")
        RepSys.AddText(DnX1, LnX2, CurY, CType(rwPatient("LASTNAME"), String), "L", "3")
        RepSys.AddText(LnX2, DnX2, CurY, "First Name:", "L", "2")
        RepSys.AddText(DnX2, LnX3, CurY, CType(rwPatient("FIRSTNAME"), String), "L", "3")
        RepSys.AddText(LnX3 + 50, LnX3 + 70, CurY, "MI:", "L", "2")
        RepSys.AddText(LnX3 + 75, 800, CurY, CType(rwPatient("MIDDLENAME"), String), "L", "3")
    End Sub

    Private Function ShowReport() As Boolean
        WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function

    Private Sub Print_Init()
        RepSys = New RepSys("Prior Authorizations Report")

        CurPage = 0
    End Sub

    Private Sub Print_CheckNewPage(ByVal i As Integer)
        Select Case i
            Case 1
                ' Case 1 runs before a new patient block: it closes the previous table and leaves
                ' a 30-unit gap.
                If OldPatient <> -1 Then Print_ClosedTable() : CurY += 30
                ' 85 covers the patient info, gap and column header drawn before the first row
                ' (20 + 25 + 25 + 15), so the first row starts on the same page as its header.
                If CurY + 85 > 900 Then
                    CurPage += 1
                    RepSys.AddPage()
                    Print_PageHeader(CurPage)
                    CurY = 130
                End If
            Case 2
                ' Case 2 runs between rows: it closes the part of the table on this page and
                ' starts a new page without repeating the column header.
                If CurY > 900 Then
                    Print_ClosedTable()
                    CurPage += 1
                    RepSys.AddPage()
                    Print_PageHeader(CurPage)
                    CurY = 130
                    IsLastTable = True
                End If
        End Select
    End Sub

    Private Sub Print_PageHeader(ByVal nPage As Integer)
        ' The page frame spans Y 25–100, leaving room above the content start of 130.
        RepSys.AddRectangle(LnX1, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")
        RepSys.AddText(60, 500, 75, PrintDate, "L", "3")
        RepSys.AddText(200, 700, 30, "Prior Authorizations Report", "C", "1")
    End Sub

#End Region

    Public Class RptParams
        Implements IDisposable

#Region "Variables..."
        Public RepType As String = "PriorAutRep"
        Public Providers As New arProviders
        Public Patients As New arPatients
        ''' <summary>
        ''' Holds ids that are converted with CInt and printed in list order. Rows are grouped under
        ''' one patient only where they are adjacent.
        ''' </summary>
        Public PriorAut As New ArrayList
#End Region

#Region "Public Functions..."
        Public Sub Dispose() Implements IDisposable.Dispose
            Me.Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

#Region "Private Functions..."
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub
#End Region

    End Class

End Class
