''' <summary>
''' Asks for patients, lays out the telephone list on report pages, then previews it.
''' </summary>
Public Class RptPhones
    Implements IDisposable

#Region " Members "

    ''' <summary>
    ''' Filled by the selection dialog through a shared reference; rows are printed in the order of
    ''' this list, which follows the dialog's last-name sort.
    ''' </summary>
    Private IdPatients As ArrayList
	'----- 
	Private RepSys As RepSys
	''' <summary>
	''' Print_Init resets this to 0, so each report build numbers its pages from 1.
	''' </summary>
	Private CurPage As Integer = 0
    ''' <summary>
    ''' Vertical drawing position on the current page: the table header leaves it at 140, and each
    ''' detail row adds 20.
    ''' </summary>
    Private CurY As Integer
	'----- Line ---------
    Private LnX1 As Integer
    Private LnX2 As Integer
    Private LnX3 As Integer
    Private LnX4 As Integer
    Private LnX5 As Integer
    Private LnX6 As Integer
	'----- Details ------
    Private DnX1 As Integer
    Private DnX2 As Integer
    Private DnX3 As Integer
    Private DnX4 As Integer
    Private DnX5 As Integer

#End Region '///////

#Region " Run Report "

	''' <summary>
	''' Each step ends the run on False, and a cancelled selection dialog stops it before any
	''' drawing.
	''' </summary>
	Public Sub RunReport()
		If Not GetPatients() Then Exit Sub
		If Not CreateReportImage() Then Exit Sub
		If Not ShowReport() Then Exit Sub
	End Sub

    Private Function GetPatients() As Boolean
        ' A new list on each call keeps selections from an earlier run out of this one.
        IdPatients = New ArrayList

        Dim frmSel As New FrRptPhonesSelectPat
        ' The form fills this same list, so nothing has to be copied back.
        frmSel.IdPatients = IdPatients
        frmSel.ShowDialog()

        ' Only BtOk sets OK, and only when at least one row is checked, so closing the dialog any
        ' other way stops the report.
        If frmSel.DialogResult = DialogResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region '///////

#Region " Create report "

    Private Function CreateReportImage() As Boolean
        WaitShow()

        'Line
        LnX1 = 50
        ' Column borders: PAN runs 50–110, Patient 110–400, Birthday 400–490, Home Phone 490–620
        ' and Work Phone 620–800.
        LnX2 = 110
        LnX3 = 400
        LnX4 = 490
        LnX5 = 620
        LnX6 = 800
        'Details
        DnX1 = LnX1 + 5
        ' Text starts 5 units right of each border; for example, patient names begin at 115.
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        DnX4 = LnX4 + 5
        DnX5 = LnX5 + 5

        ' This must run before AddPage because it creates the RepSys instance the pages are added
        ' to; CurPage then goes from 0 to 1.
        Call Print_Init()
        '---------------------------------------------
        CurPage += 1
        RepSys.AddPage()
        Call Print_PageHeader(CurPage)
        Call Print_TableHeader()
        '---------------------------------------------
        For i As Integer = 0 To IdPatients.Count - 1
            Dim nId As Integer = CType(IdPatients(i), Integer)
            ' Page breaks are handled inside Print_TableDetails, so this loop only passes IDs
            ' along.
            Call Print_TableDetails(nId)
        Next
        '---------------------------------------------

        Return True
    End Function

    Private Function ShowReport() As Boolean
        WaitDelete()
        ' WaitDelete runs first so the wait state set by CreateReportImage is gone before the
        ' preview opens.
        RepSys.PreviewReport()
        Return True
    End Function

    Private Sub Print_Init()
		RepSys = New RepSys("Telephone List")
		CurPage = 0
    End Sub
    Private Sub Print_PageHeader(ByVal nPage As Integer)
        ' The header box spans x 50–800 and y 25–100; the page number, print date and title all
        ' sit inside it.
        RepSys.AddRectangle(50, 800, 25, 100, "1")
		RepSys.AddText(650, 790, 30, "Page: " + nPage.ToString, "R", "2") 
		RepSys.AddText(60, 200, 75, PrintDate(), "L", "3")

		RepSys.AddText(200, 700, 30, "Telephone List", "C", "1")

        ' The table header sets this again, so the value is only a default.
        CurY = 110
    End Sub
    Private Sub Print_TableHeader()
        ' This sits just below the header box that ends at 100. The header takes 110 to 140, and
        ' detail rows start at 140.
        CurY = 110
        Dim dh As Integer = 30

        RepSys.AddRectangle(LnX1, LnX6, CurY, CurY + dh, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + dh, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + dh, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + dh, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + dh, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + dh, "1")

        RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "PAN", "L", "4")
        RepSys.AddText(DnX2, DnX2 + 200, CurY + 5, "Patient", "L", "4")
        RepSys.AddText(DnX3, DnX3 + 200, CurY + 5, "Birthday", "L", "4")
        RepSys.AddText(DnX4, DnX4 + 200, CurY + 5, "Home Phone", "L", "4")
        RepSys.AddText(DnX5, DnX5 + 200, CurY + 5, "Work Phone", "L", "4")

        CurY += dh
    End Sub
    Private Sub Print_TableDetails(ByVal nIdPatient As Integer)
        ' The check comes before drawing, so rows start at 140, 160 and so on up to 940. That
        ' gives 41 rows per page; at 960 a new page starts.
        If CurY > 950 Then
            ' A new page repeats the header and the column titles, and Print_TableHeader resets
            ' CurY to 140 for the next row.
            CurPage += 1
            RepSys.AddPage()
            Call Print_PageHeader(CurPage)
            Call Print_TableHeader()
        End If
        'get row data
        Dim Pat1 As DataRow = DM.Patient.GetRowById1(nIdPatient)
        ' Name and PAN come from the first patient row, and both phones come from the second.
        Dim Pat2 As DataRow = DM.Patient.GetRowById2(nIdPatient)

        Dim dh As Integer = 20

        RepSys.AddRectangle(LnX1, LnX6, CurY, CurY + dh, "1")
        RepSys.AddLine(LnX2, LnX2, CurY, CurY + dh, "1")
        RepSys.AddLine(LnX3, LnX3, CurY, CurY + dh, "1")
        RepSys.AddLine(LnX4, LnX4, CurY, CurY + dh, "1")
        RepSys.AddLine(LnX5, LnX5, CurY, CurY + dh, "1")
        RepSys.AddLine(LnX6, LnX6, CurY, CurY + dh, "1")

        RepSys.AddText(DnX1, 500, CurY + 2, CType(Pat1("PAN"), String), "L", "5")
        RepSys.AddText(DnX2, 500, CurY + 2, DM.Patient.GetFullName(Pat1), "L", "5")
        RepSys.AddText(DnX3, 900, CurY + 2, CType(Pat1("_DOB"), String), "L", "5")
        RepSys.AddText(DnX4, 900, CurY + 2, GetPhoneForReport(CType(Pat2("HOMEPHONE"), String)), "L", "5")
        RepSys.AddText(DnX5, 900, CurY + 2, GetPhoneForReport(CType(Pat2("WORKPHONE"), String)), "L", "5")

        ' Advancing after drawing means the next call's page-break check sees where the next row
        ' would start.
        CurY += dh
    End Sub

#End Region '///////

#Region " IDisposable "

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Because this list is the same object the dialog filled, clearing it empties every
            ' reference to that selection.
            IdPatients.Clear()
            IdPatients = Nothing
        End If
    End Sub

#End Region '///////

#Region "Parametrs report"

    Public Class RptParams
        Implements IDisposable

        ''' <summary>
        ''' The default value identifies this parameter set as the telephone list.
        ''' </summary>
        Public RepType As String = "PHONES"

        Public Sub Dispose() Implements System.IDisposable.Dispose
            Dispose(True)

            GC.SuppressFinalize(Me)
        End Sub

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If disposing Then

            End If
        End Sub
    End Class

#End Region '///////

End Class
