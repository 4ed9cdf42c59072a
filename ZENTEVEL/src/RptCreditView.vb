''' <summary>
''' Builds a print-preview report of one patient's copayment credits. For each COPAY row of the
''' patient, in date order, it draws a block with provider, patient, PAN, date, payment type, amount
''' and balance, then the payment and adjustment lines tied to that copayment and any refund. The
''' constructor loads every needed row up front; RunReport then checks printers, lays the pages out
''' through RepSys and shows the preview. CurY, the running vertical position, and CurPage are
''' shared by all drawing steps, which must run after Print_Init has created RepSys.
''' </summary>
Public Class RptCreditView 
  Implements IDisposable

  Private IdPatient As Integer
  Private RepSys   As RepSys
  Private CurPage As Integer = 0
  Private CurY    As Integer

'------------------------------------------------------------------------------
'------------------------ Local data ----------------------------------------
'------------------------------------------------------------------------------
'--------- Left and right x margins of columns -------------------------------
Private LnX1 As Integer
Private LnX2 As Integer
Private LnX3 As Integer
Private LnX4 As Integer

'---------- Left x margin of the data text in columns------------------------
Private DnX1 As Integer
Private DnX2 As Integer
Private DnX3 As Integer

'-------------------- Data row of the patient---------------------------------
Private rwPatient1    As DataRow
Private rwPatient2    As DataRow
Private rwProvider    As DataRow

'---------------------------- Table of the states -----------------------------
Private dvState    As DataView
Private dvData     As DataView
'******************** End of local data *************************************

  Public Sub New(nIdPatient As Integer)
    IdPatient = nIdPatient
    rwPatient1 = Main.DM.Patient.GetRowById1(IdPatient)
    rwPatient2 = Main.DM.Patient.GetRowById2(IdPatient)
    rwProvider = Main.DM.Phys.GetRowByIdPatient(IdPatient)
   
    ' Rows come back oldest first, which sets the order of the blocks on the report; an empty
    ' result leaves only the first page header.
    dvData = Main.DM.GetData("select * from COPAY where IDPATIENT=" & IdPatient.ToString & " order by DATE")
    dvState = Main.DM.States.GetDataView
  End Sub

  ''' <summary>
  ''' Each step returns False to stop the chain, so the preview appears only after the printer check
  ''' and the layout both succeed.
  ''' </summary>
  Public Sub RunReport()
    If IsInstalledPrinters() = False Then Exit Sub
    If CreateReportImage() = False Then Exit Sub
    If ShowReport() = False Then Exit Sub
  End Sub

  Private Function CreateReportImage() As Boolean
  Dim nI As Integer
    WaitShow()
    LnX1 = 100
    LnX2 = 200
    LnX3 = 350
    LnX4 = 460

    DnX1 = LnX1 + 5
    DnX2 = LnX2 + 5
    DnX3 = LnX3 + 5

    Print_Init()
    ' CurPage starts at 0, so the first page is numbered 1.
    CurPage += 1
    RepSys.AddPage()
    Print_PageHeader(CurPage)

    For nI = 0 To dvData.Count - 1
      ' 220 is exactly the height Print_TableHeader adds (20+20+20+40+20+20+20+40+20), so a new
      ' page starts when the block would end below 950; with CurY at 110 after a page header, the
      ' first block ends at 330. Detail lines are not part of this check and break pages on their
      ' own.
      If CurY + 220 > 950 Then
        CurPage += 1
        RepSys.AddPage()
        Print_PageHeader(CurPage)
      End If
      Print_TableHeader(nI)
      Print_TableDetails(nI, IdPatient)
    Next

    Return True
  End Function

  Private Function ShowReport() As Boolean
    WaitDelete()
    RepSys.PreviewReport()
    Return True
  End Function
  '*********************************************************************************************

  Private Sub Print_Init()
    RepSys = New RepSys("Credit")
  End Sub

  Private Sub Print_PageHeader(ByVal nPage As Integer)
    ' Header band from y 25 to 100; every page header leaves CurY at 110, just below it.
    RepSys.AddRectangle(50, 800, 25, 100, "1")

    RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")
    RepSys.AddText(60, 200, 75, PrintDate(), "L", "3")

    RepSys.AddText(200, 700, 30, "Credit", "C", "1")
    RepSys.AddText(60, 200,  30, DM.Phys.GetFullName(rwProvider), "L", "3")
    RepSys.AddText(200, 700, 75, DM.Patient.GetFullName(rwPatient1), "C", "2")    


    CurY = 110
  End Sub

  Private Sub Print_TableHeader(ByVal nRow As Integer)
  Dim sPmtType As String
  ' nRow indexes dvData, so the block describes the copayment at that position.
  Dim rwData As DataRowView = dvData(nRow)
    CurY += 20
    Dim nPmtType As Integer
    Dim nLnWid As Integer = 30
    RepSys.AddText(50,  150, CurY, "Provider:", "L", "4")
    RepSys.AddText(110, 700, CurY, DM.Phys.GetFullName(rwProvider), "L", "5")
       
    CurY += 20
    RepSys.AddText(50,  150, CurY, "Patient:", "L", "4")
    RepSys.AddText(110, 700, CurY, DM.Patient.GetFullName(rwPatient1), "L", "5")

    CurY += 20
    RepSys.AddText(50,  150, CurY, "PAN:", "L", "4")
    RepSys.AddText(110, 700, CurY, rwPatient1("PAN"), "L", "5")

    CurY += 40
    RepSys.AddText(50,  150, CurY, "Date:", "L", "4")
    RepSys.AddText(110, 700, CurY, GetDateAsString224(CDate(rwData("DATE"))), "L", "5")

    CurY += 20
    ' Codes other than the three known payment types print an empty Type value.
    nPmtType = rwData("IDPMTYPE")
    Select Case nPmtType
      Case CN_CASH_1
        sPmtType = "Cash"
      Case CN_CHECK_2
        sPmtType = "Check"
      Case CN_CREDITCARD_3
        sPmtType = "Credit Card"
      Case Else
        sPmtType = ""
    End Select
    RepSys.AddText(50,  150, CurY, "Type:", "L", "4")
    RepSys.AddText(110, 700, CurY, sPmtType, "L", "5")

    CurY += 20
    RepSys.AddText(50,  150, CurY, "Amount:", "L", "4")
    RepSys.AddText(110, 700, CurY, CDec(rwData("AMOUNT")).ToString, "L", "5")

    CurY += 20
    RepSys.AddText(50,  150, CurY, "Balance:", "L", "4")
    RepSys.AddText(110, 700, CurY, CDec(rwData("BALANCE")).ToString, "L", "5")

    ' Column headings for the lines Print_TableDetails draws next, with a rule from x 50 to 350
    ' beneath them.
    CurY += 40
    RepSys.AddText(50, 150, CurY, "Date", "L", "4")
    RepSys.AddText(130, 350, CurY, "Date of Service", "L", "4")
    RepSys.AddText(290, 450, CurY, "Amount", "L", "4")
    CurY += 20
    RepSys.AddLineHor(50, 350, CurY, "1")
  End Sub

  Private Sub Print_TableDetails(ByVal nRow As Integer, ByVal nIdPatient As Integer)
  Dim dvPayNAdj As DataView
  Dim nI As Integer
  Dim dClmDos As Date

    ' A page break here or inside the loop resets CurY to 110 through Print_PageHeader; the column
    ' headings are not repeated on the new page.
    If CurY > 950 Then
      CurPage += 1
      RepSys.AddPage()
      Print_PageHeader(CurPage)
    End If

    ' Payments and adjustments belong to the copayment through IDCOPAY and are listed by PNBDATE.
    dvPayNAdj = DM.GetData("select * from PAYNADJ where IDCOPAY=" & CInt(dvData(nRow)("ID")).ToString & " order by PNBDATE")

    For nI = 0 To dvPayNAdj.Count - 1
      If CurY > 950 Then
        CurPage += 1
        RepSys.AddPage()
        Print_PageHeader(CurPage)
      End If
      ' The date of service comes from the claim each line points to through IDCLAIMS.
      dClmDos = DM.Claims.GetRowById(CInt(dvPayNAdj(nI)("IDCLAIMS")))("DOS")

      RepSys.AddText(50,  700, CurY, GetDateAsString224(CDate(dvPayNAdj(nI)("PNBDATE"))), "L", "5")
      RepSys.AddText(130, 700, CurY, GetDateAsString224(dClmDos), "L", "5")
      ' Right-aligned so amounts end at x 334, under the Amount heading.
      RepSys.AddText(50,  334, CurY, CDec(dvPayNAdj(nI)("AMOUNT")).ToString, "R", "5")
      CurY += 20
    Next

    ' A nonzero refund adds one more line, marked -Refund-, with its own date; a zero refund adds
    ' nothing.
    If CDec(dvData(nRow)("REFUND")) <> 0 Then
      RepSys.AddText(50,  700, CurY, GetDateAsString224(CDate(dvData(nRow)("DATEREFUND"))), "L", "5")
      RepSys.AddText(130, 700, CurY, "-Refund-", "L", "5")
      RepSys.AddText(50,  334, CurY, CDec(dvData(nRow)("REFUND")).ToString, "R", "5")
      CurY += 20
    End If

    ' The view is emptied and released here because a new one is fetched for every copayment.
    dvPayNAdj.Table.Clear()
    dvPayNAdj.Dispose()
    dvPayNAdj = Nothing
  End Sub

  '*********************************************************************************************
  '  Disposable Interface
  '*********************************************************************************************
  Public Overloads Sub Dispose() Implements IDisposable.Dispose
  ' Call the class-specific implementation
  ' of dispose.
    Dispose(True)
    ' Dispose(Boolean) releases nothing in this class, so disposing only suppresses finalization.
    GC.SuppressFinalize(Me)
  End Sub
  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
  End Sub
  '*********************************************************************************************
  '     Implements IDisposable
  '*********************************************************************************************
  Public Class RptParams
    Implements IDisposable

    Public RepType As String = "CREDIT"

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    End Sub
    '*********************************************************************************************
    '     Implements IDisposable
    '*********************************************************************************************
  End Class
End Class
