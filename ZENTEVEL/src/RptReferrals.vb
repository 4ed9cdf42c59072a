' Previews a referrals report with one section per provider, listing each referring physician and
' how many PATIENT2 records dated in the range link that provider to them. RunReport calls
' GetProviders, CreateReportImage and ShowReport in that order, stopping at the first False. The
' drawing routines share CurPage, the vertical cursor CurY and the column x fields, so headers
' must be drawn before rows.
Imports System
Imports System.Drawing.Printing
Imports System.Data
Public Class RptReferrals : Implements IDisposable
	'------------------------
	'--- Class of report parameters
	'------------------------
    Public Class RptParams : Implements IDisposable
        Public RepType As String = "REFERRALS"
        Public ReportFrom As DateTime = DateTime.Today
        Public ReportTo As DateTime = DateTime.Today
        Public IdProvider As Integer = 0
        Public IsAllProvidders As Boolean = False
        Public IdProviders As ArrayList

        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
        Protected Overridable Overloads Sub Dispose(ByVal disposing As [Boolean])
        End Sub
    End Class
	'----------------------
	'--- Class of report
	'----------------------
	Private Params As RptParams
    Private RepSys As RepSys
    Private CurPage As Integer

    ''' <summary>
    ''' CurY is the next free y on the current page; LnX1 to LnX3 are the table's left edge, divider
    ''' and right edge, and DnX1, DnX2 start text 5 px right of the left edge and the divider.
    ''' </summary>
    Private CurY As Integer
    Private LnX1 As Integer
    Private LnX2 As Integer
    Private LnX3 As Integer
    Private DnX1 As Integer
    Private DnX2 As Integer

    Public Sub New(ByVal oParams As RptParams)
        Params = oParams
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Overloads Sub Dispose(ByVal disposing As [Boolean])
    End Sub

    Public Sub RunReport()
        If Not GetProviders() Then Exit Sub
        If Not CreateReportImage() Then Exit Sub
        If Not ShowReport() Then Exit Sub
    End Sub

    Private Function GetProviders() As Boolean
        Params.IdProviders = New ArrayList
        ' The all-providers marker expands to every PHYS row flagged PROVIDER whose ID passes the
        ' user filter, in last-then-first-name order; a null or empty result leaves the list
        ' empty, so no pages are drawn.
        If Params.IdProvider = C_ID_ALLPROVIDERS Then
            'All Providers
            Params.IdProviders = New ArrayList
            Dim dv As DataView = DM.GetData("select * from PHYS where PROVIDER and ID" & _
            SC.GetUserFilterIn() & "order by LASTNAME,FIRSTNAME")
            If Not dv Is Nothing Then
                If dv.Count > 0 Then
                    Dim i As Integer
                    Dim rw As DataRowView
                    For i = 0 To dv.Count - 1
                        rw = dv(i)
                        Params.IdProviders.Add(CInt(rw.Item("ID")))
                    Next i
                End If
            End If
            If Not dv Is Nothing Then dv.Dispose() : dv = Nothing
        Else
            'Another provider
            Params.IdProviders.Add(Params.IdProvider)
        End If

        Return True

    End Function

    Private Function CreateReportImage() As Boolean
        WaitShow()

        LnX1 = 50
        LnX2 = 340
        LnX3 = 400
        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5

        ' RepSys must exist before Print_OneProvider adds pages to it.
        Call Print_Init()

        Dim i, IdProvider As Integer

        For i = 0 To Params.IdProviders.Count - 1
            IdProvider = CInt(Params.IdProviders(i))
            Call Print_OneProvider(IdProvider)
        Next i

        Return True
    End Function

    Private Sub Print_OneProvider(ByVal IdProvider As Integer)
        Dim dv As DataView
        Dim i As Integer
        Dim rw As DataRowView

        ' CurPage is never reset, so page numbers run on across providers in one report.
        CurPage += 1
        Me.RepSys.AddPage()

        'Read Provider Information
        Dim rwProvider As DataRow = DM.Phys.GetRowById2(IdProvider)
        '1. Print Page Header
        Call Print_PageHeader(rwProvider, CurPage)
        '2. Print Table Header
        Call Print_TableHeader()

        'Get Referrals Information
        dv = DM.GetData("select PATIENT2.ID, PATIENT2.IDPHYSREF, PATIENT2.DATE, " & _
        "PHYS.LASTNAME,PHYS.FIRSTNAME from PATIENT2,PHYS where IDPHYSPROV=" & _
        IdProvider.ToString & " and DATE>=" & DtoC(Params.ReportFrom) & " and DATE<=" & _
        DtoC(Params.ReportTo) & " and PATIENT2.IDPHYSREF = PHYS.ID order by PHYS.LASTNAME,PHYS.FIRSTNAME,PHYS.ID")

        Dim sName As String = ""
        Dim nCount As Integer = 0
        Dim WasId As Integer = 0

        ' The query keeps both date bounds inclusive and orders by referrer name then PHYS.ID, so
        ' each referrer's rows are contiguous, which this counting loop needs.
        For i = 0 To dv.Count - 1
            rw = dv.Item(i)

            ' Control break: a change of IDPHYSREF prints the finished group and starts a new one
            ' with count 1, and WasId 0 marks that no group has started. E.g. IDPHYSREF 7, 7, 9
            ' prints 7 with count 2 when 9 arrives, and 9 with count 1 after the loop.
            If WasId <> CInt(rw.Item("IDPHYSREF")) Then
                If WasId <> 0 Then
                    Call Print_TableOneLine(rwProvider, sName, nCount)
                End If
                WasId = CInt(rw.Item("IDPHYSREF"))
                ' The name is taken from the first row of the group.
                sName = DM.Patient.GetFullName(rw)
                nCount = 1
            Else
                nCount += 1
            End If
        Next i

        'print last line of table
        If WasId <> 0 Then
            ' With no matching rows WasId stays 0, so the provider's page has headers but no rows.
            Call Print_TableOneLine(rwProvider, sName, nCount)
        End If

        dv.Dispose() : dv = Nothing


    End Sub

    Private Function ShowReport() As Boolean
        ' Removes the wait indicator shown by CreateReportImage before the preview opens.
        WaitDelete()
        Me.RepSys.PreviewReport()
        Return True

    End Function

    Private Sub Print_Init()

        Me.RepSys = New RepSys("Referrals")

    End Sub

    Private Sub Print_PageHeader(ByVal rwProvider As DataRow, ByVal nPage As Integer)

        Me.RepSys.AddRectangle(50, 800, 25, 100, "1")
        Me.RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")
        Me.RepSys.AddText(60, 200, 75, PrintDate(), "L", "3")
        Me.RepSys.AddText(200, 700, 30, "Referrals", "C", "1")
        Me.RepSys.AddText(200, 700, 55, FieldDateToString(Params.ReportFrom) & " - " & FieldDateToString(Params.ReportTo), "C", "2")
        Me.RepSys.AddText(200, 700, 75, DM.Patient.GetFullName(rwProvider), "C", "2")
        CurY = 110

    End Sub

    Private Sub Print_TableHeader()
        Dim Dy As Integer = 30
        Me.RepSys.AddRectangle(LnX1, LnX3, CurY, CurY + Dy, "1")
        Me.RepSys.AddLine(LnX2, LnX2, CurY, CurY + Dy, "1")
        Me.RepSys.AddLine(LnX3, LnX3, CurY, CurY + Dy, "1")

        Me.RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "Referring Doctor", "L", "4")
        Me.RepSys.AddText(DnX2, LnX3 - 5, CurY + 5, "#", "R", "4")
        ' Rows start 30 below the header, at y 140 on each page.
        CurY += Dy

    End Sub

    Private Sub Print_TableOneLine(ByVal rwProvider As DataRow, ByVal sName As String, ByVal nCount As Integer)
        ' The break is checked before drawing: rows start at 140, 160 and so on, so starts up to
        ' 940 fit and the 42nd row moves to a new page that repeats both headers for the same
        ' provider.
        If CurY > 950 Then
            CurPage += 1
            Me.RepSys.AddPage()
            Call Print_PageHeader(rwProvider, CurPage)
            Call Print_TableHeader()
        End If

        Dim Dy As Integer = 20
        Me.RepSys.AddRectangle(LnX1, LnX3, CurY, CurY + Dy, "1")
        Me.RepSys.AddLine(LnX2, LnX2, CurY, CurY + Dy, "1")
        Me.RepSys.AddLine(LnX3, LnX3, CurY, CurY + Dy, "1")

        Me.RepSys.AddText(DnX1, LnX2 - 5, CurY + 2, sName, "L", "5")
        Me.RepSys.AddText(DnX2, LnX3 - 5, CurY + 2, nCount.ToString, "R", "5")
        CurY += Dy
    End Sub

End Class
