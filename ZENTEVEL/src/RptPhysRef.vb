' Builds and previews a paginated "Referring Physicians" report. Callers fill Params.Providers and
' may call SaveData once per provider, in list order, to copy details from the physician table
' into each entry. They then call RunReport. CreateReportImage makes a fresh RepSys through
' Print_Init, then draws a header per page with Print_PageHeader and one block per provider with
' Print_OneProvider, three providers to a page. CurY, CurPage, LnX1 and LnX2 form a shared drawing
' cursor that these methods advance in turn, and CurInt is the position SaveData works from.
Imports ZENTEVEL.Library
Imports ZENTEVEL.Main

Public Class RptPhysRef : Implements IDisposable

    ''' <summary>
    ''' Input list of providers; SaveData fills its entries in place and both layout routines read
    ''' them in order.
    ''' </summary>
    Public Params As New RptParams

    Private RepSys As RepSys

    ''' <summary>
    ''' Page number and vertical position of the next text line; the layout methods read and advance
    ''' these, so they only hold meaning during one layout pass.
    ''' </summary>
    Private CurPage As Integer = 0
    Private CurY As Integer
    ''' <summary>
    ''' X positions of the label column and the value column; CreateReportImage sets them to 50 and
    ''' 160.
    ''' </summary>
    Private LnX1, LnX2 As Integer

    ''' <summary>
    ''' Index of the provider SaveData fills next; it starts at 0, goes up by one per call that
    ''' finds a row, and is never reset here.
    ''' </summary>
    Public CurInt As Integer = 0

    Public Class RptParams : Implements IDisposable

        Public RepType As String = "PhysRef"
        Public Providers As New arProviders


        Public Sub Dispose() Implements System.IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub

    End Class

    Private disposedValue As Boolean = False

    ''' <summary>
    ''' Only marks the instance as disposed; nothing is released.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#Region "Functions for building Print Lists"

    ''' <summary>
    ''' Each step ends the chain if it returns False; the wait indicator raised in CreateReportImage
    ''' is removed before the preview and again after it.
    ''' </summary>
    Public Sub RunReport()
        If CreateReportImage() = False Then Exit Sub
        If ShowReport() = False Then Exit Sub
        WaitDelete()
    End Sub
    ''' <summary>
    ''' Looks up the provider at CurInt by Id; when no row comes back it returns False without
    ''' advancing CurInt, so the next call retries the same entry.
    ''' </summary>
    Public Function SaveData() As Boolean
        Dim DR As DataRow
        DR = DM.Phys.GetRowById(Params.Providers(CurInt).Id)
        If DR Is Nothing Then Return False
        ' The row count is converted to Boolean, so any nonzero count copies the fields.
        If DR.Table.Rows.Count Then
            Params.Providers(CurInt).MiddleName = CStr(DR("MIDDLENAME"))
            Params.Providers(CurInt).Title = CStr(DR("TITLE"))
            ' These checks run in order and each later match overwrites the earlier one. With
            ' LICENSE and REFLICENSE both set and IDLICTYPE 0, the result is the commercial name;
            ' any nonzero IDLICTYPE wins with "name , code".
            If CStr(DR("LICENSE")).Trim <> "" Then Params.Providers(CurInt).InsuranceType = DM.InsTypePB33.GetNameById(DM.InsTypePB33.IdMedicare)
            If CStr(DR("PROVUPIN")).Trim <> "" Then Params.Providers(CurInt).InsuranceType = DM.InsTypePB33.GetNameById(DM.InsTypePB33.IdProviderUPIN)
            If CStr(DR("REFLICENSE")).Trim <> "" Then Params.Providers(CurInt).InsuranceType = DM.InsTypePB33.GetNameById(DM.InsTypePB33.IdCommercial)
            If CInt(DR("IDLICTYPE")) <> 0 Then Params.Providers(CurInt).InsuranceType = DM.InsTypePB33.GetNameById(CInt(DR("IDLICTYPE"))) + " , " + DM.InsTypePB33.GetCodeById(CInt(DR("IDLICTYPE")))
            Params.Providers(CurInt).License = CStr(DR("LICENSE"))
            Params.Providers(CurInt).NPI = CStr(DR("PROVNPI"))
            Params.Providers(CurInt).Address1 = CStr(DR("ADDRESS1"))
            Params.Providers(CurInt).Address2 = CStr(DR("ADDRESS2"))
            Params.Providers(CurInt).City = CStr(DR("CITY"))
            Params.Providers(CurInt).State = DM.States.GetCodeNameById(CInt(DR("IDSTATE")))
            Params.Providers(CurInt).Zip = CStr(DR("ZIP"))
            Params.Providers(CurInt).ZipExt = CStr(DR("ZIPEXT"))
            Params.Providers(CurInt).Phone = CStr(DR("PHONE"))
            Params.Providers(CurInt).Fax = CStr(DR("FAX"))
            Params.Providers(CurInt).Cell = CStr(DR("CELL"))
        End If
        ' Advances even when the row's table is empty, so that entry stays unfilled and the next
        ' call moves on.
        CurInt += 1
        Return True
    End Function

    ''' <summary>
    ''' Lays out three providers per page. Each block is 280 units tall, so three blocks starting at
    ''' 130 end at 970.
    ''' </summary>
    Private Function CreateReportImage() As Boolean
        Dim MyPage As Integer
        Dim TempCounter As Integer = 0
        WaitShow()

        CurY = 130
        LnX1 = 50
        LnX2 = LnX1 + 110

        ' Print_Init resets CurPage to 0, so it must run before the increment that numbers the
        ' first page 1.
        Print_Init()
        MyPage = 0
        TempCounter = 3
        CurPage += 1
        RepSys.AddPage()

        Print_PageHeader(CurPage)

        Dim i As Integer
        For i = 0 To Params.Providers.Count - 1
            Print_OneProvider(Params.Providers(i))
            TempCounter -= 1
            ' A new page starts only when more providers follow, so a count that is a multiple of
            ' three ends on a full page. An empty list gives one page with only the header.
            If TempCounter = 0 And i <> Params.Providers.Count - 1 Then
                RepSys.AddPage()
                CurPage += 1
                CurY = 130
                Print_PageHeader(CurPage)
                TempCounter = 3
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' Draws one block starting at CurY and leaves CurY 20 below its separator line. Labels go at
    ''' LnX1 with style "2", values at LnX2 with style "3", and right-hand fields start at LnX1 +
    ''' 350.
    ''' </summary>
    Private Sub Print_OneProvider(ByVal phys As arProviders.drProvider)
        RepSys.AddText(LnX1, 700, CurY, "IDCode:", "L", "2")
        RepSys.AddText(LnX2, 700, CurY, phys.Code, "L", "3")
        CurY += 20

        RepSys.AddText(LnX1, 700, CurY, "Last Name:", "L", "2")
        RepSys.AddText(LnX2, 700, CurY, phys.LastName, "L", "3")
        CurY += 20

        RepSys.AddText(LnX1, 700, CurY, "First Name:", "L", "2")
        RepSys.AddText(LnX2, 700, CurY, phys.FirstName, "L", "3")
        RepSys.AddText(LnX1 + 350, 700, CurY, "MI:", "L", "2")
        RepSys.AddText(LnX1 + 380, 700, CurY, phys.MiddleName, "L", "3")
        CurY += 30

        RepSys.AddText(LnX1, 700, CurY, "Title:", "L", "2")
        RepSys.AddText(LnX2, 700, CurY, phys.Title, "L", "3")
        CurY += 20

        RepSys.AddText(LnX1, 700, CurY, "Insurance Type:", "L", "2")
        RepSys.AddText(LnX2, 700, CurY, phys.InsuranceType, "L", "3")
        RepSys.AddText(LnX1 + 350, 700, CurY, "Insurance ID:", "L", "2")
        RepSys.AddText(LnX1 + 450, 700, CurY, phys.License, "L", "3")
        CurY += 20

        RepSys.AddText(LnX1, 700, CurY, "NPI:", "L", "2")
        RepSys.AddText(LnX2, 700, CurY, phys.NPI, "L", "3")
        CurY += 30

        RepSys.AddText(LnX1, 700, CurY, "Address:", "L", "2")
        RepSys.AddText(LnX2, 700, CurY, phys.Address1, "L", "3")
        CurY += 20

        RepSys.AddText(LnX2, 700, CurY, phys.Address2, "L", "3")
        CurY += 20

        RepSys.AddText(LnX1, 700, CurY, "ZIP:", "L", "2")
        RepSys.AddText(LnX2, 700, CurY, phys.Zip + "  " + phys.ZipExt, "L", "3")
        RepSys.AddText(LnX1 + 350, 700, CurY, "Phone:", "L", "2")
        RepSys.AddText(LnX1 + 400, 700, CurY, phys.Phone, "L", "3")
        CurY += 20

        RepSys.AddText(LnX1, 700, CurY, "City:", "L", "2")
        RepSys.AddText(LnX2, 700, CurY, phys.City, "L", "3")
        RepSys.AddText(LnX1 + 350, 700, CurY, "Fax:", "L", "2")
        RepSys.AddText(LnX1 + 400, 700, CurY, phys.Fax, "L", "3")
        CurY += 20

        RepSys.AddText(LnX1, 700, CurY, "State:", "L", "2")
        RepSys.AddText(LnX2, 700, CurY, phys.State, "L", "3")
        RepSys.AddText(LnX1 + 350, 700, CurY, "Cell:", "L", "2")
        RepSys.AddText(LnX1 + 400, 700, CurY, phys.Cell, "L", "3")

        ' Gap before the separator, which spans x 50 to 800, the same width as the header box.
        CurY += 40

        RepSys.AddLineHor(LnX1, 800, CurY, "1")
        CurY += 20

    End Sub

    ''' <summary>
    ''' Same block layout as Print_OneProvider written inline, but with the value column at 150,
    ''' insurance type shifted 10 to the right, and a separator ending at 700.
    ''' </summary>
    Private Function CreateReportImage2() As Boolean
        Dim MyPage As Integer
        Dim TempCounter As Integer = 0

        CurY = 130
        LnX1 = 50
        LnX2 = LnX1 + 100

        Print_Init()
        MyPage = 0
        TempCounter = 3
        CurPage += 1
        RepSys.AddPage()

        Print_PageHeader(CurPage)

        Dim i As Integer
        For i = 0 To Params.Providers.Count - 1

            RepSys.AddText(LnX1, 700, CurY, "IDCode:", "L", "2")
            RepSys.AddText(LnX2, 700, CurY, Params.Providers(i).Code, "L", "3")
            CurY += 20

            RepSys.AddText(LnX1, 700, CurY, "Last Name:", "L", "2")
            RepSys.AddText(LnX2, 700, CurY, Params.Providers(i).LastName, "L", "3")
            CurY += 20

            RepSys.AddText(LnX1, 700, CurY, "First Name:", "L", "2")
            RepSys.AddText(LnX2, 700, CurY, Params.Providers(i).FirstName, "L", "3")
            RepSys.AddText(LnX1 + 350, 700, CurY, "MI:", "L", "2")
            RepSys.AddText(LnX1 + 380, 700, CurY, Params.Providers(i).MiddleName, "L", "3")
            CurY += 30

            RepSys.AddText(LnX1, 700, CurY, "Title:", "L", "2")
            RepSys.AddText(LnX2, 700, CurY, Params.Providers(i).Title, "L", "3")
            CurY += 20

            RepSys.AddText(LnX1, 700, CurY, "Insurance Type:", "L", "2")
            RepSys.AddText(LnX2 + 10, 700, CurY, Params.Providers(i).InsuranceType, "L", "3")
            RepSys.AddText(LnX1 + 350, 700, CurY, "Insurance ID:", "L", "2")
            RepSys.AddText(LnX1 + 450, 700, CurY, Params.Providers(i).License, "L", "3")
            CurY += 20

            RepSys.AddText(LnX1, 700, CurY, "NPI:", "L", "2")
            RepSys.AddText(LnX2, 700, CurY, Params.Providers(i).NPI, "L", "3")
            CurY += 30

            RepSys.AddText(LnX1, 700, CurY, "Address:", "L", "2")
            RepSys.AddText(LnX2, 700, CurY, Params.Providers(i).Address1, "L", "3")
            CurY += 20

            RepSys.AddText(LnX2, 700, CurY, Params.Providers(i).Address2, "L", "3")
            CurY += 20

            RepSys.AddText(LnX1, 700, CurY, "ZIP:", "L", "2")
            RepSys.AddText(LnX2, 700, CurY, Params.Providers(i).Zip + "  " + Params.Providers(i).ZipExt, "L", "3")
            RepSys.AddText(LnX1 + 350, 700, CurY, "Phone:", "L", "2")
            RepSys.AddText(LnX1 + 400, 700, CurY, Params.Providers(i).Phone, "L", "3")
            CurY += 20

            RepSys.AddText(LnX1, 700, CurY, "City:", "L", "2")
            RepSys.AddText(LnX2, 700, CurY, Params.Providers(i).City, "L", "3")
            RepSys.AddText(LnX1 + 350, 700, CurY, "Fax:", "L", "2")
            RepSys.AddText(LnX1 + 400, 700, CurY, Params.Providers(i).Fax, "L", "3")
            CurY += 20

            RepSys.AddText(LnX1, 700, CurY, "State:", "L", "2")
            RepSys.AddText(LnX2, 700, CurY, Params.Providers(i).State, "L", "3")
            RepSys.AddText(LnX1 + 350, 700, CurY, "Cell:", "L", "2")
            RepSys.AddText(LnX1 + 400, 700, CurY, Params.Providers(i).Cell, "L", "3")

            CurY += 40

            RepSys.AddLineHor(LnX1, 700, CurY, "1")
            CurY += 20

            TempCounter -= 1
            ' Breaks after every third provider whether or not more follow; continuation pages get
            ' no header and start at 100 instead of 130.
            If TempCounter = 0 Then
                RepSys.AddPage()
                CurPage += 1
                CurY = 100
                TempCounter = 3
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' Removes the wait indicator first so it is gone before the preview opens.
    ''' </summary>
    Private Function ShowReport() As Boolean
        Main.WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function
    ''' <summary>
    ''' Each call replaces RepSys with a new report, so pages from an earlier run are not carried
    ''' over.
    ''' </summary>
    Private Sub Print_Init()
        RepSys = New RepSys("Referring Physician")
        CurPage = 0
    End Sub
    ''' <summary>
    ''' Fills the band above 130, where provider blocks start: a box, the page number right-aligned,
    ''' the print date, and the centred title.
    ''' </summary>
    Private Sub Print_PageHeader(ByVal nPage As Integer)
        RepSys.AddRectangle(50, 800, 25, 100, "1")

        RepSys.AddText(650, 790, 30, "Page: " + nPage.ToString, "R", "2")
        RepSys.AddText(60, 500, 75, PrintDate(), "L", "3")

        RepSys.AddText(200, 700, 30, "Referring Physicians", "C", "1")

    End Sub
#End Region

End Class
