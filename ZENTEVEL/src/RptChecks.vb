''' <summary>
''' Builds a printable report with a section for each check in the supplied parameters, and each
''' section lists the patients linked to that check. RunReport drives the flow: CreateReportImage
''' sets the table column positions, creates RepSys and prints each check, then ShowReport previews
''' the result and the object is disposed. CurPage and CurY are shared drawing state.
''' Print_PageHeader resets CurY to 110 below the header, and Print_OneCheck moves it down the page
''' and starts new pages when it runs past 950.
''' </summary>
Public Class RptChecks
    Implements IDisposable
    Public Class RptParams
        Implements IDisposable

        Public RepType As String = "CHECKS"
        Public Checks As New arChecks

#Region " IDisposable Support "
        Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        End Sub
#End Region

    End Class

    Public WithEvents RepSys As RepSys

    Private Params As RptParams
    ''' <summary>
    ''' Counts pages across all checks rather than per check, so the header's "Page:" number keeps
    ''' rising through the whole report.
    ''' </summary>
    Private CurPage As Integer = 0
    Private CurY As Integer
    ''' <summary>
    ''' Left edges of the patient table columns, set in CreateReportImage to 50, 130, 350, 470 and
    ''' 540, where LnX4 is the table's right edge.
    ''' </summary>
    Private LnX1, LnX2, LnX3, LnX34, LnX4 As Integer
    Private DnX1, DnX2, DnX3 As Integer

    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub

    Public Sub RunReport()
        If Not CreateReportImage() Then Exit Sub
        ShowReport()
        Dispose()
    End Sub

    ''' <summary>
    ''' Starts each check on a new page. The five label/value rows end at CurY 210, the gap takes it
    ''' to 220, and the table heading plus rule put the first patient row at 255.
    ''' </summary>
    Private Sub Print_OneCheck(ByVal Check As arChecks.drCheck)
        Dim i As Integer
        CurPage += 1
        RepSys.AddPage()

        Print_PageHeader()

        RepSys.AddText(50, 700, CurY, "Date:", "L", "2")
        RepSys.AddText(125, 700, CurY, GetDateAsString224(Check.Datex), "L", "3")
        CurY += 20

        RepSys.AddText(50, 700, CurY, "Check#", "L", "2")
        RepSys.AddText(125, 700, CurY, Check.Name, "L", "3")
        CurY += 20

        RepSys.AddText(50, 700, CurY, "Type:", "L", "2")
        RepSys.AddText(125, 700, CurY, Check.PayType, "L", "3")
        CurY += 20

        RepSys.AddText(50, 700, CurY, "Amount:", "L", "2")
        RepSys.AddText(125, 700, CurY, Check.Amount.ToString, "L", "3")
        CurY += 20

        RepSys.AddText(50, 700, CurY, "Balance:", "L", "2")
        RepSys.AddText(125, 700, CurY, Check.Balance.ToString, "L", "3")
        CurY += 20

        CurY += 10
        Dim arP As arPatients = DM.Checks.GetCheckPatients(Check)
        'Print header for patient table
        Dim HeaderHeight As Integer = 20
        RepSys.AddText(LnX1, LnX2 - 5, CurY + 5, "PAN", "L", "2")
        RepSys.AddText(LnX2, LnX3 - 5, CurY + 5, "Patient", "L", "2")
        RepSys.AddText(LnX3, LnX34 - 5, CurY + 5, "DOS", "L", "2")
        RepSys.AddText(LnX34, LnX4, CurY + 5, "Amount", "L", "2")
        CurY += HeaderHeight + 5

        RepSys.AddLine(LnX1, LnX4, CurY, CurY, "1")
        CurY += 10
        For i = 0 To arP.Count - 1
            'pan
            RepSys.AddText(LnX1, 700, CurY, arP(i).PAN, "L", "3")
            RepSys.AddText(LnX2, 700, CurY, arP(i).FullName, "L", "3")
            RepSys.AddText(LnX3, 700, CurY, arP(i).DOSClaim.ToShortDateString, "L", "3")
            ' Amount is right-aligned so its digits line up against the table's right edge at 540.
            RepSys.AddText(LnX34, LnX4, CurY, arP(i).Amount.ToString, "R", "3")

            CurY += 20
            ' Rows start at 255 and step by 20, so the 35th row pushes CurY to 955 and forces a
            ' new page. The new page repeats the header and column titles before the next row.
            If CurY > 950 Then
                CurPage += 1
                RepSys.AddPage()
                Print_PageHeader()
                RepSys.AddText(LnX1, LnX2 - 5, CurY + 5, "PAN", "L", "2")
                RepSys.AddText(LnX2, LnX3 - 5, CurY + 5, "Patient", "L", "2")
                RepSys.AddText(LnX3, LnX34 - 5, CurY + 5, "DOS", "L", "2")
                RepSys.AddText(LnX34, LnX4, CurY + 5, "Amount", "L", "2")
                CurY += HeaderHeight + 5

                RepSys.AddLine(LnX1, LnX4, CurY, CurY, "1")
                CurY += 10
            End If

        Next
        CurY += 20
    End Sub

    Private Sub Print_PageHeader()
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " + CurPage.ToString(), "R", "2")
        RepSys.AddText(60, 500, 75, PrintDate(), "L", "3")
        RepSys.AddText(200, 700, 30, "Checks", "C", "1")

        RepSys.AddText(60, 500, 30, SI.Company, "L", "3")
        RepSys.AddText(60, 500, 45, SI.City.Trim + ", " + SI.State.Trim + " " + GetZipAsString(SI.Zip, SI.ZipExt), "L", "3")
        If SI.Address2.Trim <> "" Then
            RepSys.AddText(60, 500, 60, SI.Address1.Trim + ", " + SI.Address2.Trim + ", " + SI.Contact, "L", "3")
        Else
            RepSys.AddText(60, 500, 60, SI.Address1.Trim + ", " + SI.Contact, "L", "3")
        End If

        ' Both Print_OneCheck and its page-break branch rely on this reset to place body text
        ' below the boxed header.
        CurY = 110            'Y pos on the paper
    End Sub

    Private Sub Print_Init()
        'init report system
        RepSys = New RepSys("Checks")
    End Sub

    Private Function CreateReportImage() As Boolean
        WaitShow()

        ' Column positions must be set before any printing, because every table line and heading
        ' reads them.
        LnX1 = 50
        LnX2 = LnX1 + 80
        LnX3 = LnX2 + 220
        LnX34 = LnX3 + 120
        LnX4 = LnX34 + 70
        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        Print_Init()
        ' With no checks, no pages are added before the preview.
        For i As Integer = 0 To Params.Checks.Count - 1
            Print_OneCheck(Params.Checks(i))
        Next
        Return True
    End Function

    Private Function ShowReport() As Boolean
        WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function
#Region " IDisposable Support "
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    End Sub
#End Region

End Class
