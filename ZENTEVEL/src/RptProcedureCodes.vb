' Builds and previews a ruled table listing every procedure code returned by DM.Procs.GetProcs,
' one 15-unit row per code. RunReport calls GetCodes, CreateReportImage and ShowReport in order,
' and each returns True, so all three always run. CreateReportImage fixes eight column borders,
' opens page one and prints each row through Print_TableDetails. Print_TableDetails starts a new
' page with the page and column headers repeated once CurY passes 950. CurY is shared by the
' header and row methods as the running vertical position.
Imports ZENTEVEL.Main
Public Class RptProcedureCodes
    Implements IDisposable

#Region "Public Declarations..."
    ''' <summary>
    ''' RptParams carries only RepType, and its Dispose releases nothing.
    ''' </summary>
    Public Class RptParams
        Implements IDisposable
        Public RepType As String = "PROCCODES"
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

#End Region

#Region "Variables..."
    ''' <summary>
    ''' Filled by GetCodes, then cleared and released by Dispose.
    ''' </summary>
    Private arProcs As arProcs
    Private RepSys As RepSys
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

    Private DnX1 As Integer
    Private DnX2 As Integer
    Private DnX3 As Integer
    Private DnX4 As Integer
    Private DnX5 As Integer
    Private DnX6 As Integer
    Private DnX7 As Integer
#End Region

#Region "Public Functions..."
    Public Sub New()
    End Sub

    Public Sub RunReport()
        If Not Me.GetCodes Then Exit Sub
        If Not Me.CreateReportImage Then Exit Sub
        If Not Me.ShowReport Then Exit Sub
    End Sub

    Private Function GetCodes() As Boolean
        Me.arProcs = DM.Procs.GetProcs()
        Return True
    End Function

    Private Function CreateReportImage() As Boolean
        WaitShow()
        '------ Initialization ----------------
        LnX1 = 50
        ' LnX1 to LnX8 are the vertical borders of seven columns between 50 and 800. The
        ' description column, from 155 to 580, is the widest.
        LnX2 = 100
        LnX3 = 155
        LnX4 = 580
        LnX5 = 645
        LnX6 = 690
        LnX7 = 735
        LnX8 = 800

        ' Text is placed 5 units inside each column's left border. There are only seven offsets
        ' because LnX8 is the right edge.
        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        DnX4 = LnX4 + 5
        DnX5 = LnX5 + 5
        DnX6 = LnX6 + 5
        DnX7 = LnX7 + 5

        Print_Init()
        '====================================
        '   CREATING  PAGE # 
        '------------------------------------
        CurPage = 1
        ' Only page one is opened here; Print_TableDetails adds any later pages.
        RepSys.AddPage()
        '------------------------------------
        Print_PageHeader(CurPage)
        ' Both header methods set CurY to 110, so the column header band covers 110–130 and rows
        ' begin at 130.
        Print_TableHeader()
        Dim Ind As Integer
        ' An empty list yields a page with headers only.
        For Ind = 0 To Me.arProcs.Count - 1
            Print_TableDetails(Me.arProcs.Item(Ind))
        Next
        '-------------------
        Return True
    End Function

    ''' <summary>
    ''' This is the only place this class removes the wait indicator shown in CreateReportImage.
    ''' </summary>
    Private Function ShowReport() As Boolean
        WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function

    Private Sub Print_Init()
        RepSys = New RepSys("Procedure Codes List")
    End Sub
    Private Sub Print_PageHeader(ByVal nPage As Integer)
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")
        RepSys.AddText(60, 200, 75, PrintDate, "L", "3")
        RepSys.AddText(200, 700, 30, "Procedure Codes List", "C", "1")
        ' Resets the pen just below the page frame, whose bottom is at 100.
        CurY = 110
    End Sub

    Private Sub Print_TableHeader()
        CurY = 110
        Dim hgHead As Integer = 20
        RepSys.AddRectangle(LnX1, LnX8, CurY, CurY + hgHead, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + hgHead, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + hgHead, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + hgHead, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + hgHead, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + hgHead, "1")
        RepSys.AddLine(LnX7, LnX7, CurY, CurY + hgHead, "1")
        RepSys.AddText(DnX1, DnX1 + 200, CurY + 1, "Proc.ID", "L", "4")
        RepSys.AddText(DnX2, DnX2 + 200, CurY + 1, "Shortcut", "L", "4")
        RepSys.AddText(DnX3, DnX3 + 200, CurY + 1, "Description", "L", "4")
        RepSys.AddText(DnX4, DnX4 + 200, CurY + 1, "Type", "L", "4")
        RepSys.AddText(DnX5, LnX6 - 5, CurY + 1, "Units", "R", "4")
        RepSys.AddText(DnX6, LnX7 - 5, CurY + 1, "Dollar", "R", "4")
        RepSys.AddText(LnX7, LnX8 - 5, CurY + 1, "Sales Tax", "R", "4")
        CurY += hgHead
    End Sub

    Private Sub Print_TableDetails(ByVal drProc As arProcs.drProc)
        ' Rows start at 130 + 15k. Row k = 54 starts at 940 and is drawn, while the next would
        ' start at 955, which is past 950 and triggers a new page. This gives 55 rows per page,
        ' ending at 955.
        If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(CurPage)
            Print_TableHeader()
        End If

        Dim hgLine As Integer = 15

        RepSys.AddRectangle(LnX1, LnX8, CurY, CurY + hgLine, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + hgLine, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + hgLine, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + hgLine, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + hgLine, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + hgLine, "1")
        RepSys.AddLine(LnX7, LnX7, CurY, CurY + hgLine, "1")

        ' Text sits 2 units above the row's top line.
        RepSys.AddText(DnX1, 500, CurY - 2, drProc.Code, "L", "7")
        RepSys.AddText(DnX2, 500, CurY - 2, drProc.Shortcut, "L", "7")
        RepSys.AddText(DnX3, LnX4 - 5, CurY - 2, drProc.Name, "L", "7")
        RepSys.AddText(DnX4, 900, CurY - 2, drProc.Type, "L", "7")
        ' Units are always printed. Dollar and tax cells are filled only when their flags are set
        ' and are otherwise left blank.
        RepSys.AddText(DnX5, LnX6 - 5, CurY - 2, GetMoneyString(drProc.Units), "R", "7")
        If drProc.IsDollars Then RepSys.AddText(DnX6, LnX7 - 5, CurY - 2, GetMoneyString(drProc.Dollars), "R", "7")
        If drProc.IsSalesTax Then RepSys.AddText(DnX7, LnX8 - 5, CurY - 2, GetMoneyString(drProc.Tax), "R", "7")
        CurY += hgLine
    End Sub

#End Region

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Clears the list and drops the reference. The Nothing check lets a repeat call pass
        ' without error.
        If disposing Then
            '------------
            If Me.arProcs IsNot Nothing Then Me.arProcs.Clear()
            Me.arProcs = Nothing

        End If

    End Sub

#End Region

End Class
