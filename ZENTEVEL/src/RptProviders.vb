' Builds a printable report with one page of details per provider. The caller fills
' Params.Providers, then calls SaveData once for each entry, in order, to copy that provider's
' database row and its PHYSIDS rows into the entry. RunReport then lays out every page through
' RepSys, shows the preview and clears the wait indicator. During layout, the shared CurY cursor
' moves down the page, and the column positions set in CreateReportImage are reused by
' Print_OneProvider.
Option Strict Off
Option Explicit On

Public Class RptProviders
    Implements IDisposable

    ''' <summary>
    ''' Created in Print_Init, so every AddPage or Add* call must come after that.
    ''' </summary>
    Private RepSys As RepSys
    Private CurPage As Integer = 0
    ''' <summary>
    ''' Vertical cursor for the current page; it is reset to 130 on each page and each printed row
    ''' moves it down.
    ''' </summary>
    Private CurY As Integer
    Private rwPhys As DataRow
    Private dvPhysIDs As DataView
    ''' <summary>
    ''' LnX columns hold labels and DnX columns hold values; CreateReportImage sets them to 50, 200,
    ''' 400, 550, 650 and 750.
    ''' </summary>
    Private LnX1, LnX2, LnX3, DnX1, DnX2, DnX3 As Integer


    ''' <summary>
    ''' Input for the report: a type tag and the provider list that the caller and SaveData fill.
    ''' </summary>
    Public Class RptParams
        Implements IDisposable
        Public RepType As String = "ProvRep"
        Public Providers As New arProviders

        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        End Sub
    End Class

    Public Params As New RptParams

    ''' <summary>
    ''' Index of the next Params.Providers entry for SaveData; it rises by one after each successful
    ''' load.
    ''' </summary>
    Public CurInt As Integer = 0

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Layout must finish before the preview; a False from either step ends the run early.
    ''' </summary>
    Public Sub RunReport()

        If Not CreateReportImage() Then Exit Sub
        If Not ShowReport() Then Exit Sub

        WaitDelete()
    End Sub

	''' <summary>
	''' Loads the entry at CurInt by its Id. If no provider row is found, it returns False without
	''' advancing CurInt, so the next call retries the same entry.
	''' </summary>
	Public Function SaveData() As Boolean
		Dim PhysId As Integer = Params.Providers(CurInt).Id
		rwPhys = DM.Phys.GetRowById(PhysId)
        dvPhysIDs = DM.GetData("select * from PHYSIDS where IDPHYS=" + PhysId.ToString)
        If rwPhys Is Nothing Then Return False
        If rwPhys.Table.Rows.Count <> 0 Then

            ' ToString turns DBNull into an empty string, but the CStr columns below throw on
            ' DBNull, so those columns must hold values.
            Params.Providers(CurInt).MiddleName = rwPhys("MIDDLENAME").ToString
            Params.Providers(CurInt).Title = CStr(rwPhys("TITLE"))
            Params.Providers(CurInt).License = CStr(rwPhys("LICENSE"))
            Params.Providers(CurInt).TaxID = CStr(rwPhys("TAXID"))
            Params.Providers(CurInt).Taxonomy = CStr(rwPhys("TAXONOMY"))
            Params.Providers(CurInt).UPIN = CStr(rwPhys("PROVUPIN"))
            Params.Providers(CurInt).NPI = CStr(rwPhys("PROVNPI"))
            Params.Providers(CurInt).Address1 = CStr(rwPhys("ADDRESS1"))
            Params.Providers(CurInt).Address2 = rwPhys("ADDRESS2").ToString
            Params.Providers(CurInt).City = CStr(rwPhys("CITY"))
            ' The stored IDSTATE number is replaced by the state code name from the lookup table.
            Params.Providers(CurInt).State = DM.States.GetCodeNameById(CInt(rwPhys("IDSTATE")))
            Params.Providers(CurInt).Zip = CStr(rwPhys("ZIP"))
            Params.Providers(CurInt).ZipExt = CStr(rwPhys("ZIPEXT"))
            Params.Providers(CurInt).Phone = CStr(rwPhys("PHONE"))
            Params.Providers(CurInt).Fax = rwPhys("FAX").ToString
            Params.Providers(CurInt).Cell = rwPhys("CELL").ToString
            ' Each PHYSIDS row adds one item to each of four parallel lists at the same index;
            ' Print_OneProvider depends on that alignment.
            If dvPhysIDs.Table.Rows.Count <> 0 Then
                Dim ii As Integer
                For ii = 0 To dvPhysIDs.Table.Rows.Count - 1

                    ' Uses the insurance type name when the lookup gives one; an empty name falls
                    ' back to the insurer's code.
                    If DM.InsTypePB33.GetNameById(CInt(dvPhysIDs(ii)("IDTYPE"))) = "" Then
                        Params.Providers(CurInt).InsuranceIDType.Add(DM.Insur.GetCodeById(CInt(dvPhysIDs(ii)("IDINSUR"))))
                    Else
                        Params.Providers(CurInt).InsuranceIDType.Add(DM.InsTypePB33.GetNameById(CInt(dvPhysIDs(ii)("IDTYPE"))))
                    End If
                    Params.Providers(CurInt).CODE24K.Add(dvPhysIDs(ii)("CODE24K").ToString)
                    Params.Providers(CurInt).CODE33.Add(dvPhysIDs(ii)("CODE33").ToString)
                    Params.Providers(CurInt).CODEEREF.Add(dvPhysIDs(ii)("CODEEREF").ToString)
                Next
            End If
        End If
		CurInt += 1
		Return True
	End Function

	Private Function CreateReportImage() As Boolean
		WaitShow()

		Dim ii As Integer
		' Worked layout: LnX1 is 50, DnX1 is 50+150=200, LnX2 is 200+200=400, DnX2 is 400+150=550,
		' LnX3 is 550+100=650 and DnX3 is 650+100=750.
		CurY = 130
		LnX1 = 50
		DnX1 = LnX1 + 150
		LnX2 = DnX1 + 200
		DnX2 = LnX2 + 150
		LnX3 = DnX2 + 100
		DnX3 = LnX3 + 100

		Print_Init()
		' Gives one page per provider; an empty list adds no pages, but the preview still runs.
		For ii = 0 To Params.Providers.Count - 1
			CurPage += 1
			RepSys.AddPage()

			' Each page starts below the header box, which ends at 100.
			CurY = 130
			Print_PageHeader(CurPage)
			Print_OneProvider(Params.Providers(ii))
		Next
		Return True
	End Function

    ''' <summary>
    ''' Prints label and value pairs in rows 20 to 30 apart, then a grid of insurance IDs. Starting
    ''' from 130, the State row lands at 355 and the grid header at 415.
    ''' </summary>
    Private Sub Print_OneProvider(ByVal phys As arProviders.drProvider)
        Dim BoxStart As Integer
        RepSys.AddText(LnX1, DnX1, CurY, "IDCode:", "L", "2")
        RepSys.AddText(DnX1, 700, CurY, phys.Code, "L", "3")

        CurY += 20
        RepSys.AddText(LnX1, DnX1, CurY, "Last Name:", "L", "2")
        RepSys.AddText(DnX1, LnX2, CurY, phys.LastName, "L", "3")
        RepSys.AddText(LnX2, DnX2, CurY, "First Name:", "L", "2")
        RepSys.AddText(DnX2, LnX3, CurY, phys.FirstName, "L", "3")
        RepSys.AddText(LnX3 + 50, LnX3 + 70, CurY, "MI:", "L", "2")
        RepSys.AddText(LnX3 + 75, 800, CurY, phys.MiddleName, "L", "3")

        CurY += 30
        RepSys.AddText(LnX1, DnX1, CurY, "Title:", "L", "2")
        RepSys.AddText(DnX1, LnX2, CurY, phys.Title, "L", "3")
        RepSys.AddText(LnX2, DnX2, CurY, "Tax ID Number:", "L", "2")
        RepSys.AddText(DnX2, 800, CurY, phys.TaxID, "L", "3")

        CurY += 25
        RepSys.AddText(LnX1, DnX1, CurY, "Taxonomy Number:", "L", "2")
        RepSys.AddText(DnX1, LnX2, CurY, phys.Taxonomy, "L", "3")
        RepSys.AddText(LnX2, DnX2, CurY, "NPI:", "L", "2")
        RepSys.AddText(DnX2, 800, CurY, phys.NPI, "L", "3")
        CurY += 25
        RepSys.AddText(LnX1, DnX1, CurY, "License Number :", "L", "2")
        RepSys.AddText(DnX1, LnX2, CurY, phys.License, "L", "3")
        RepSys.AddText(LnX2, DnX2, CurY, "UPIN Number:", "L", "2")
        RepSys.AddText(DnX2, 800, CurY, phys.UPIN, "L", "3")

        CurY += 25
        RepSys.AddText(LnX1, DnX1, CurY, "Address:", "L", "2")
        RepSys.AddText(DnX1, LnX2, CurY, phys.Address1, "L", "3")
        CurY += 20
        RepSys.AddText(DnX1, LnX2, CurY, phys.Address2, "L", "3")

        CurY += 30
        RepSys.AddText(LnX1, DnX1, CurY, "ZIP:", "L", "2")
        RepSys.AddText(DnX1, LnX2, CurY, phys.Zip & "  " & phys.ZipExt, "L", "3")
        RepSys.AddText(LnX2, DnX2, CurY, "Phone:", "L", "2")
        RepSys.AddText(DnX2, 800, CurY, phys.Phone, "L", "3")

        CurY += 25
        RepSys.AddText(LnX1, DnX1, CurY, "City:", "L", "2")
        RepSys.AddText(DnX1, LnX2, CurY, phys.City, "L", "3")
        RepSys.AddText(LnX2, DnX2, CurY, "Fax:", "L", "2")
        RepSys.AddText(DnX2, 800, CurY, phys.Fax, "L", "3")

        CurY += 25
        RepSys.AddText(LnX1, DnX1, CurY, "State:", "L", "2")
        RepSys.AddText(DnX1, LnX2, CurY, phys.State, "L", "3")
        RepSys.AddText(LnX2, DnX2, CurY, "Cell:", "L", "2")
        RepSys.AddText(DnX2, 800, CurY, phys.Cell, "L", "3")
        CurY += 60
        ' BoxStart is the bottom edge of the 40-high grid header, 455 when the header starts at
        ' 415.
        BoxStart = CurY + 40
        RepSys.AddRectangle(LnX1, 800, CurY, CurY + 40, "1")
        RepSys.AddBox(LnX1, 800, CurY, CurY + 40, "2")
        RepSys.AddLineVer(250, CurY, CurY + 40, "1")
        RepSys.AddLineVer(450, CurY, CurY + 40, "1")
        RepSys.AddLineVer(650, CurY, CurY + 40, "1")
        RepSys.AddText(50, 250, CurY + 10, "Insurance ID Type", "C", "2")
        RepSys.AddText(260, 450, CurY + 10, "24J/Electronic", "C", "2")
        RepSys.AddText(460, 650, CurY + 10, "33", "C", "2")
        RepSys.AddText(660, 800, CurY + 10, "Group", "C", "2")
        ' First data row is at 475, which is 20 below the header box.
        CurY += 60
        Dim nIns As Integer
        ' Loops over InsuranceIDType; the three code lists are read at the same index, so each
        ' must be at least as long.
        For nIns = 0 To phys.InsuranceIDType.Count - 1
            RepSys.AddText(50, 250, CurY, phys.InsuranceIDType(nIns).ToString, "C", "3")
            RepSys.AddText(260, 450, CurY, phys.CODE24K(nIns).ToString, "C", "3")
            RepSys.AddText(460, 650, CurY, phys.CODE33(nIns).ToString, "C", "3")
            RepSys.AddText(660, 800, CurY, phys.CODEEREF(nIns).ToString, "C", "3")
            ' Each row takes 40 in all, with a rule 30 below its text; for one row the text is at
            ' 475, the rule at 505 and CurY ends at 515.
            CurY += 30
            RepSys.AddLineHor(LnX1, 800, CurY, "1")
            CurY += 10
        Next
        ' The grid's sides close at the last rule, CurY-10. With no rows this is 465, leaving a
        ' 10-high strip below the header.
        RepSys.AddLineVer(250, BoxStart, CurY - 10, "1")
        RepSys.AddLineVer(450, BoxStart, CurY - 10, "1")
        RepSys.AddLineVer(650, BoxStart, CurY - 10, "1")
        RepSys.AddRectangle(LnX1, 800, BoxStart, CurY - 10, "1")
    End Sub

    ''' <summary>
    ''' Clears the wait indicator before the preview opens.
    ''' </summary>
    Private Function ShowReport() As Boolean
        WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function

    Private Sub Print_Init()
        ' A fresh RepSys drops any earlier layout, and the reset counter makes numbering start at
        ' page 1.
        RepSys = New RepSys("Providers Report")
        CurPage = 0
    End Sub

    ''' <summary>
    ''' Draws a frame from 25 to 100, the page number aligned right, the print date and the centred
    ''' title.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal nPage As Integer)
        RepSys.AddRectangle(50, 800, 25, 100, "1")
        RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")
        RepSys.AddText(60, 500, 75, PrintDate(), "L", "3")
        RepSys.AddText(200, 700, 30, "Providers Report", "C", "1")
    End Sub

End Class
