''' <summary>
''' Builds a single-patient receipt listing the patient's COPAY entries with a nonzero balance and
''' shows it in a RepSys preview. The constructor loads two patient rows and the states view, and
''' RunReport then checks for printers, draws and previews. CreateReportImage sets the columns,
''' fonts and first page. Print_TableDetails queries COPAY and hands each entry to PrintOneRow,
''' breaking to a new page with both headings when CurY passes 950. CurPage and CurY are the shared
''' running page and vertical position.
''' </summary>
Public Class RptReceipt
    Implements IDisposable

    Public Class RptParams
        Implements IDisposable

        Public RepType As String = "RECEIPT"

        Public Sub Dispose() Implements System.IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        End Sub
    End Class

    Dim IdPatient As Integer
    Dim RepSys As RepSys
    Dim CurPage As Integer = 0
    Dim CurY As Integer

    Dim LnX1 As Integer
    Dim LnX2 As Integer
    Dim LnX3 As Integer
    Dim LnX4 As Integer
    Dim DnX1 As Integer 'for details col
    Dim DnX2 As Integer
    Dim DnX3 As Integer
    Dim DnX4 As Integer
    ''' <summary>
    ''' rwPatient1 supplies name and PAN; rwPatient2 supplies address, state id and the provider id;
    ''' dvState turns state ids into names.
    ''' </summary>
    Dim rwPatient1 As DataRow
    Dim rwPatient2 As DataRow
    Dim rwProvider As DataRow
    Dim dvState As DataView

    Public Sub New(ByVal nIdPatient As Integer)
        IdPatient = nIdPatient
        rwPatient1 = DM.Patient.GetRowById1(IdPatient)
        rwPatient2 = DM.Patient.GetRowById2(IdPatient)
        dvState = DM.States.GetDataView()
    End Sub

    Public Sub RunReport()
        ' Stops before drawing when no printer is installed; the other two steps return True as
        ' written.
        If Not IsInstalledPrinters() Then Exit Sub
        If Not CreateReportImage() Then Exit Sub
        If Not ShowReport() Then Exit Sub
    End Sub

    Private Function CreateReportImage() As Boolean
        WaitShow()
        ' Date text starts at 105 and payment type at 205. The amount is right-aligned to end at
        ' 455 (LnX4 − 5). The check number starts at 595 in rows, with its header at 590.
        LnX1 = 100
        LnX2 = 200
        LnX3 = 350
        LnX4 = 460

        DnX1 = LnX1 + 5
        DnX2 = LnX2 + 5
        DnX3 = LnX3 + 5
        DnX4 = LnX4 + 130

        Print_Init()
        CurPage += 1
        RepSys.AddPage()
        Print_PageHeader(CurPage)
        Print_TableHeader()
        Print_TableDetails(IdPatient)
        Return True
    End Function

    Private Function ShowReport() As Boolean
        WaitDelete()
        RepSys.PreviewReport()
        Return True
    End Function

    Private Sub Print_Init()
        RepSys = New RepSys("Receipt")
        ' Text calls below refer to fonts by key: "1" for headings, "3" for the title, "4" for
        ' bold labels and payment types, and "5" for values.
        RepSys.SetFont("1", New Font("COURIER NEW", 12, FontStyle.Regular))
        RepSys.SetFont("3", New Font("COURIER NEW", 14, FontStyle.Bold))
        RepSys.SetFont("4", New Font("COURIER NEW", 10, FontStyle.Bold))
        RepSys.SetFont("5", New Font("COURIER NEW", 10, FontStyle.Regular))
    End Sub

    Private Sub Print_PageHeader(ByVal nPage As Integer)
        CurY = 50
        ' The provider is looked up on every page from the patient's IDPHYSPROV, so each page
        ' repeats the same heading.
        rwProvider = DM.Phys.GetRowById2(rwPatient2("IDPHYSPROV"))
        Dim nY As Integer = CurY

        RepSys.AddText(30, 810, nY, CStr(rwProvider("FIRSTNAME")).Trim & " " & CStr(rwProvider("LASTNAME")).Trim & " " & CStr(rwProvider("TITLE")).Trim, "C", "1")
        nY += 20
        RepSys.AddText(30, 810, nY, CStr(rwProvider("ADDRESS1")).Trim, "C", "1")
        nY += 20
        RepSys.AddText(30, 810, nY, CStr(rwProvider("CITY")).Trim & ", " & _GetStateByID(rwProvider("IDSTATE"), dvState).ToUpper & " " & GetZipText(rwProvider, "ZIP", "ZIPEXT"), "C", "1")
        nY += 20
        RepSys.AddText(30, 810, nY, GetPhoneForReport(RemovePhoneExt(CStr(rwProvider("PHONE")).Trim)), "C", "1")

        ' The provider lines sit at 50, 70, 90 and 110. The patient address block and the
        ' right-hand date, patient and account lines share 160, 180 and 200. nY ends at 220, so
        ' CurY becomes 240.
        nY += 20
        nY += 30
        RepSys.AddText(100, 500, nY, CStr(rwPatient1("FIRSTNAME")).Trim & " " & CStr(rwPatient1("LASTNAME")).Trim, "L", "1")
        RepSys.AddText(100, 500, nY + 20, CStr(rwPatient2("ADDRESS1")).Trim & " " & CStr(rwPatient2("ADDRESS2")).Trim, "L", "1")
        RepSys.AddText(100, 500, nY + 40, CStr(rwPatient2("CITY")).Trim & ", " & _GetStateByID(rwPatient2("IDSTATE"), dvState).ToUpper _
        & " " & GetZipText(rwPatient2, "ZIPCODE", "ZIPEXT"), "L", "1")
        RepSys.AddText(200, 750, nY, Date.Now.Date.ToShortDateString.Trim, "R", "1")
        nY += 20
        RepSys.AddText(200, 750, nY, "Patient: " & CStr(rwPatient1("FIRSTNAME")).Trim & " " & CStr(rwPatient1("LASTNAME")).Trim, "R", "1")
        nY += 20
        RepSys.AddText(200, 750, nY, "Account # " & CStr(rwPatient1("PAN")).Trim, "R", "1")
        nY += 20

        CurY = nY + 20

    End Sub

    Private Sub Print_TableHeader()
        Dim HbLine As Integer = 30
        ' The title sits at 245 and the column titles at 285, and rows then start at 310.
        RepSys.AddText(100, 750, CurY + 5, "Receipt", "C", "3")
        CurY += 40
        RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "Date", "L", "4")
        RepSys.AddText(LnX3, LnX4 - 5, CurY + 5, "Amount", "R", "4")
        RepSys.AddText(DnX4, 800, CurY + 5, "CHECK #", "L", "4")
        CurY += HbLine
    End Sub

    Private Sub Print_TableDetails(ByVal nIdPatient As Integer)
        ' Not taken on the first call, where CurY is 310.
        If CurY > 950 Then
            CurPage += 1
            RepSys.AddPage()
            Print_PageHeader(CurPage)
            Print_TableHeader()
        End If
        ' DATE comes back as display text, while SORTDATE keeps the raw column so ordering follows
        ' the stored date. Only entries with BALANCE not equal to 0 are listed.
        Dim dv1 As DataView = DM.GetData("select ID, IDPATIENT, dtoc(DATE) as DATE, AMOUNT, BALANCE, IDPMTYPE, CHECKNO, COPAY.DATE as SORTDATE from COPAY where IDPATIENT=" & nIdPatient.ToString & " and BALANCE<>0 order by SORTDATE")
        For i As Integer = 0 To dv1.Count - 1
            ' Rows start at 310, 330 … 950, which is 33 rows on a page; the next would start at
            ' 970 and moves to a new page.
            If CurY > 950 Then
                CurPage += 1
                RepSys.AddPage()
                Print_PageHeader(CurPage)
                Print_TableHeader()
            End If
            PrintOneRow(dv1(i))
        Next

    End Sub

    Private Sub PrintOneRow(ByVal rw As DataRowView)
        Dim HbLine As Integer = 20

        RepSys.AddText(DnX1, 500, CurY + 2, CStr(rw("DATE")), "L", "5")

        ' Known payment type ids get a specific label, and any other id prints plain "Pmnt".
        Dim IdPmType As Integer = rw("IDPMTYPE")
        Dim sPmType As String
        Select Case IdPmType

            Case CN_CASH_1
                sPmType = "Pmnt-Cash"
            Case CN_CHECK_2
                sPmType = "Pmnt-Check"
            Case CN_CREDITCARD_3
                sPmType = "Pmnt-Credit Card"
            Case Else
                sPmType = "Pmnt"
        End Select
        RepSys.AddText(DnX2, 500, CurY + 2, sPmType, "L", "4")
        ' Right-aligned so amounts end under the right edge of the "Amount" title.
        RepSys.AddText(DnX3, LnX4 - 5, CurY + 2, CDec(rw("AMOUNT")).ToString, "R", "5")

        ' The check number is printed only for check payments; CHECKNO is converted with CDec
        ' before display.
        If IdPmType = CN_CHECK_2 Then
            RepSys.AddText(DnX4 + 5, 800, CurY + 2, CDec(rw("CHECKNO")).ToString, "L", "5")
        End If
        CurY += HbLine
    End Sub


    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub
End Class
