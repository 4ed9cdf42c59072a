' Prints an electronic payment file as a preview report: for each claim in Params.Claims a table
' header and the claim's rows are drawn, one row per service line with procedure, billed, payment
' date and paid amount, adjustment reasons wrapped beside it, then totals, claim status and
' forwarding payer rows. Params carries the claims, the FileInfo hashtable with the payer row and
' payment date, and the adjustment reason table read from the ADJREASON.XML resource. CurY and
' CurPage are shared by all drawing methods; CheckNewPage starts a new page once CurY passes 900,
' and NextDetailLine advances one line through it, so breaks can fall inside a claim.
Option Strict On

Public Class RptEPayments
  Implements IDisposable

  ''' <summary>
  ''' The parameterless constructor keeps this default instance and leaves PayerName unset.
  ''' </summary>
  Public Params As New RptParams

  Private RepSys    As RepSys
  Private CurPage   As Integer = 0
  Private CurY      As Integer
  Private PayerName As String
  '--------- Left and right x margins of columns -------------------------------
  Private LnX1      As Integer
  Private LnX2      As Integer
  Private LnX3      As Integer
  Private LnX4      As Integer
  Private LnX5      As Integer
  Private LnX6      As Integer
  Private LnX7      As Integer
  Private LnX8      As Integer
  Private LnX9      As Integer
  Private Lnx10     As Integer
  '---------- Left x margin of the data text in columns------------------------
  Private DnX1      As Integer
  Private DnX2      As Integer
  Private DnX3      As Integer
  Private DnX4      As Integer
  Private DnX5      As Integer
  Private DnX6      As Integer
  Private DnX7      As Integer
  Private DnX8      As Integer
  Private Dnx9      As Integer
  '******************** End of local data *****************************************


  Public Sub New()
  End Sub
  Public Sub New(ByVal oParams As RptParams)
    MyBase.New()
    Params = oParams
    ' The payer name is read once from the insurer row in FileInfo and repeated in every page
    ' header.
    PayerName = CStr(CType(Params.FileInfo.Item(EP.ROW_INSUR), DataRow)("NAME"))
  End Sub

  Public Sub RunReport()
    If CreateReportImage() = False Then Exit Sub
    ' Both steps return True as shown, so the preview always follows the layout.
    If ShowReport() = False Then Exit Sub
  End Sub

  '*********************************************************************************************
  Private Sub Print_Init()
    RepSys = New RepSys("Electronic Payment")
  End Sub

  ''' <summary>
  ''' sStr1 is printed as a subtitle under the title; every caller passes the payer name.
  ''' </summary>
  Private Sub Print_PageHeader(ByVal nPage As Integer, ByVal sStr1 As String)
    RepSys.AddRectangle(50, 800, 25, 100, "1")

    RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")
    RepSys.AddText(60, 200, 75, PrintDate(), "L", "3")

    RepSys.AddText(200, 700, 30, "Electronic Payment", "C", "1")
    RepSys.AddText(200, 700, 55, sStr1, "C", "2")

    ' Each page break resets CurY to 110, just under the header band from y 25 to 100.
    CurY = 110
  End Sub

  Private Sub Print_TableHeader()
    ' A 30-high header row spanning all ten column edges; two-word labels are split over lines at
    ' CurY and CurY + 11.
    Dim nLnWid As Integer = 30
    RepSys.AddRectangle(LnX1, Lnx10, CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX2, CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX3, CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX4, CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX5, CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX6, CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX7, CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX8, CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX9, CurY, CurY + nLnWid, "1")

    RepSys.AddText(DnX1, LnX2, CurY + 5,  "PAN", "L", "4")
    RepSys.AddText(DnX2, LnX3, CurY + 5,  "Patient", "L", "4")

    RepSys.AddText(DnX3, LnX4, CurY,      "Date of", "L", "4")
    RepSys.AddText(DnX3, LnX4, CurY + 11, "Service", "L", "4")

    RepSys.AddText(DnX4, LnX5, CurY + 5,  "Proc", "L", "4")
    RepSys.AddText(DnX5, LnX6, CurY + 5,  "Billed", "L", "4")
    RepSys.AddText(DnX6, LnX7, CurY, "Date", "L", "4")
    RepSys.AddText(DnX6, LnX7, CurY + 11,  "Paid", "L", "4")
    RepSys.AddText(DnX7, LnX8, CurY + 5,  "Paid", "L", "4")
    RepSys.AddText(DnX8, LnX9 - 5, CurY + 5, "Reason", "L", "4")
    RepSys.AddText(Dnx9, Lnx10 - 5, CurY + 5, "Amount", "R", "4")
    CurY += nLnWid
  End Sub

  ''' <summary>
  ''' Draws one claim starting at CurY, which must sit right below a table header. The PAN, patient
  ''' and service date cells appear only on the claim's first line unless CheckNewPage repeats them
  ''' after a break. Leaves CurY 20 below the Claim Forward row.
  ''' </summary>
  Private Sub Print_TableDetails(ByVal eClaim As epClaim.drClaim)
  Dim nI As Integer
  Dim nRow As Integer
  Dim sStr As String
  Dim sStr1 As String

    Dim nLnWid As Integer = 20
    ' The first line's box covers LnX1 to LnX8; reason and amount get their own boxes, sized to
    ' the wrapped text.
    RepSys.AddRectangle(LnX1, LnX8, CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX2,  CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX3, CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX4,   CurY, CurY + nLnWid, "1")

    RepSys.AddText(DnX1, LnX2,  CurY + 1, eClaim.PatPAN, "L", "5")
    RepSys.AddText(DnX2, LnX3, CurY + 1, Main.DM.Patient.GetFullName(eClaim.IdPat), "L", "5")
    RepSys.AddText(DnX3, LnX4,   CurY + 1, GetDateAsString(eClaim.DOS), "L", "5")
    For nRow = 0 To eClaim.SVC.Count - 1
      ' No break can happen on the first service line, since CreateReportImage starts the table
      ' only when its header ends at or above 900; later lines may move to a new page with the
      ' header and claim cells redrawn.
      CheckNewPage(True, eClaim)
      ' Lines after the first move down one row and box only from LnX4, leaving the first line's
      ' claim cells to stand for the whole claim.
      If nRow <> 0 Then
        CurY += nLnWid
        RepSys.AddRectangle(LnX4, LnX8, CurY, CurY + nLnWid, "1")
      End If
      RepSys.AddLineVer(LnX5,  CurY, CurY + nLnWid, "1")
      RepSys.AddLineVer(LnX6, CurY, CurY + nLnWid, "1")
      RepSys.AddLineVer(LnX7, CurY, CurY + nLnWid, "1")
      RepSys.AddText(DnX4, LnX5, CurY + 1, eClaim.SVC(nRow).ProcCode, "L", "5")
      RepSys.AddText(DnX5, LnX6, CurY + 1, eClaim.SVC(nRow).TotChrg.ToString("#0.00"), "R", "5")
      ' Date paid is the payment date of the whole file, so it is the same on every service line.
      RepSys.AddText(DnX6, LnX7, CurY + 1, GetDateAsString(CType(Params.FileInfo.Item(EP.DATE_OF_PAYMENT), Date)), "L", "5")
      RepSys.AddText(DnX7, LnX8 - 2, CurY + 1, eClaim.SVC(nRow).AmtPaid.ToString("#0.00"), "R", "5")

      ' nLnY marks the top of the reason box; it stays put across all adjustments of this service
      ' line and moves only when a page break restarts the box.
      Dim nLnY As Integer = CurY
      For nI = 0 To eClaim.SVC(nRow).AdjLine.Count - 1
        ' Adjustments after the first start on a new line; if that line begins a new page, the box
        ' restarts at its top.
        If nI <> 0 AndAlso NextDetailLine(eClaim, nLnWid) Then nLnY = CurY
        RepSys.AddText(Dnx9, Lnx10 - 2, CurY + 1, eClaim.SVC(nRow).AdjLine(nI).AMT.ToString("#0.00"), "R", "5")
        sStr = Params.GetReasonByCode(eClaim.SVC(nRow).AdjLine(nI).Reason)
        ' Reasons are cut into 35-character pieces, one per line: an 80-character reason prints
        ' 35, 35 and 10 characters on three lines. After each piece the box is redrawn down to the
        ' current line, so the last drawing encloses them all.
        While sStr.Length > 35
          sStr1 = sStr.Substring(0, 35)
          sStr = sStr.Substring(35)
          RepSys.AddText(DnX8, LnX9, CurY + 1, sStr1, "L", "5")
          RepSys.AddRectangle(LnX8, Lnx10, nLnY, CurY + nLnWid, "1")
          RepSys.AddLineVer(LnX9, nLnY, CurY + nLnWid, "1")
          If NextDetailLine(eClaim, nLnWid) Then nLnY = CurY
        End While
        ' The remaining piece, at most 35 characters, or an empty string when the code has no
        ' match in the reason table.
        RepSys.AddText(DnX8, LnX9, CurY + 1, sStr, "L", "5")
        RepSys.AddRectangle(LnX8, Lnx10, nLnY, CurY + nLnWid, "1")
        RepSys.AddLineVer(LnX9, nLnY, CurY + nLnWid, "1")
      Next
    Next
    ' Moves below the last service or reason line; a service line with no adjustments gets no
    ' reason box.
    CurY += nLnWid
    ' Summary rows break pages without reprinting the table header or claim cells.
    CheckNewPage(False, eClaim)
    ' The label sits right-aligned left of the box; the box's last two cells, reason and amount,
    ' stay empty.
    RepSys.AddText(DnX4, LnX5 - 5, CurY, "Totals", "R", "4")
    RepSys.AddRectangle(LnX5, Lnx10, CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX6, CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX7, CurY, CurY + nLnWid, "1")
    RepSys.AddLineVer(LnX8, CurY, CurY + nLnWid, "1")
    RepSys.AddText(DnX5, LnX6 - 2, CurY + 1, eClaim.TotChrg.ToString("#0.00"), "R", "5")
    RepSys.AddText(DnX7, LnX8 - 2, CurY + 1, eClaim.AmtPaid.ToString("#0.00"), "R", "5")

    CurY += nLnWid
    CheckNewPage(False, eClaim)
    ' Status and forwarding payer each fill one box from LnX7 to the right edge, text centered.
    RepSys.AddText(DnX4, LnX7 - 5, CurY, "Claim Status", "R", "4")
    RepSys.AddRectangle(LnX7, Lnx10, CurY, CurY + nLnWid, "1")
    RepSys.AddText(DnX7, Lnx10, CurY + 1, eClaim.ClaimStatus, "C", "5")

    CurY += nLnWid
    CheckNewPage(False, eClaim)
    RepSys.AddText(DnX4, LnX7 - 5, CurY, "Claim Forward", "R", "4")
    RepSys.AddRectangle(LnX7, Lnx10, CurY, CurY + nLnWid, "1")
    RepSys.AddText(DnX7, Lnx10, CurY + 1, eClaim.NextPayerName, "C", "5")
    CurY += nLnWid
  End Sub

  ''' <summary>
  ''' Starts a new page only once CurY passes 900. With IsTableHeader set it also redraws the table
  ''' header and the claim's PAN, patient and service date cells, then moves CurY back 20: the
  ''' header ends at 140, the cells fill 140 to 160, CurY becomes 120, and the 20-unit step each
  ''' caller takes next lands the line at 140, beside the redrawn cells.
  ''' </summary>
  Private Sub CheckNewPage(ByVal IsTableHeader As Boolean, ByVal eClaim As epClaim.drClaim)
    If CurY <= 900 Then Exit Sub
    CurPage += 1
    RepSys.AddPage()
    Print_PageHeader(CurPage, PayerName)
    If IsTableHeader = False Then Exit Sub
    Print_TableHeader()
    RepSys.AddRectangle(LnX1, LnX8, CurY, CurY + 20, "1")
    RepSys.AddLineVer(LnX2, CurY, CurY + 20, "1")
    RepSys.AddLineVer(LnX3, CurY, CurY + 20, "1")
    RepSys.AddLineVer(LnX4, CurY, CurY + 20, "1")

    RepSys.AddText(DnX1, LnX2,  CurY + 1, eClaim.PatPAN, "L", "5")
    RepSys.AddText(DnX2, LnX3, CurY + 1, Main.DM.Patient.GetFullName(eClaim.IdPat), "L", "5")
    RepSys.AddText(DnX3, LnX4,   CurY + 1, GetDateAsString(eClaim.DOS), "L", "5")
    CurY -= 20
  End Sub

  ''' <summary>
  ''' Returns True when this step started a new page, so callers restart their boxes at the new
  ''' CurY.
  ''' </summary>
  Private Function NextDetailLine(ByVal eClaim As epClaim.drClaim, ByVal nLnWid As Integer) As Boolean
    Dim nPage As Integer = CurPage
    CheckNewPage(True, eClaim)
    CurY += nLnWid
    Return CurPage <> nPage
  End Function

  '*********************************************************************************************
  Private Function CreateReportImage() As Boolean
    Dim nI As Integer
    Dim eClaims As New epClaim

    '---------------------- Initialization ------------------------------------------------------
  	LnX1 = 50
  	' Column edges: PAN 50-120, patient 120-255, date of service 255-310, procedure 310-370,
  	' billed 370-430, date paid 430-485, paid 485-540, reason 540-740, amount 740-800.
  	LnX2 = LnX1 + 70
  	LnX3 = LnX2 + 135
  	LnX4 = LnX3 +  55
  	LnX5 = LnX4 +  60
    LnX6 = LnX5 +  60
    LnX7 = LnX6 +  55
    LnX8 = LnX7 +  55
    LnX9 = LnX8 +  200
    Lnx10 = 800

    DnX1 = LnX1 + 5
    DnX2 = LnX2 + 5
    DnX3 = LnX3 + 5
    DnX4 = LnX4 + 5
    DnX5 = LnX5 + 5
    DnX6 = LnX6 + 5
    DnX7 = LnX7 + 5
    DnX8 = LnX8 + 5
    Dnx9 = LnX9 + 5
    '-------------------------------- Set the page header -------------------------------------
    Print_Init()
    CurPage += 1
    RepSys.AddPage()
    Print_PageHeader(CurPage, PayerName)

    '-------------------------------- Draw the table ------------------------------------------
    For nI = 0 To Params.Claims.Count - 1
      ' Tentatively reserves the 30-unit table header: if CurY + 30 passes 900 a new page starts
      ' at 110, otherwise the 30 is taken back. From 880 the header moves to a new page; from 860
      ' it stays at 860.
      Dim nPage As Integer = CurPage
      CurY += 30
      CheckNewPage(False, Params.Claims.Item(nI))
      If CurPage = nPage Then CurY -= 30
      Print_TableHeader()
      Print_TableDetails(Params.Claims(nI))
      ' Gap of 20 between claims, on top of the 20 Print_TableDetails leaves after its last row.
      CurY += 20
    Next
    Return True
  End Function

  Private Function ShowReport() As Boolean
    WaitDelete()
    RepSys.PreviewReport()
    Return True
  End Function


  '*********************************************************************************************
  '  Disposable Interface
  '*********************************************************************************************
  Public Overloads Sub Dispose() Implements IDisposable.Dispose
  ' Call the class-specific implementation
  ' of dispose.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
  End Sub
  '*********************************************************************************************
  Public Class RptParams
    Implements IDisposable
    Public RepType As String = "PAYMENTS"
    Public Claims As epClaim
    Public FileInfo As Hashtable
    Public ClmAdjReasonsXML As New DataSet
    '*********************************************************************************************
    Public Sub New()
    ' The reason table is loaded whenever parameters are created, and the stream is closed once it
    ' has been read.
    Dim oStream As IO.Stream = RM.GetFileAsStream("ADJREASON.XML")

      ClmAdjReasonsXML.ReadXml(oStream)
      oStream.Close()
    End Sub
    '*********************************************************************************************
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    End Sub

    ''' <summary>
    ''' Scans the first table of the reason set in order and returns the name of the first row whose
    ''' trimmed Code equals SCode; SCode itself is not trimmed, and no match returns an empty
    ''' string.
    ''' </summary>
    Public Function GetReasonByCode(ByVal SCode As String) As String
    Dim nI As Integer
    Dim sResult As String = ""

      For nI = 0 To ClmAdjReasonsXML.Tables(0).Rows.Count - 1
        If CStr(ClmAdjReasonsXML.Tables(0).Rows(nI)("Code")).Trim = SCode Then
          sResult = CStr(ClmAdjReasonsXML.Tables(0).Rows(nI)("name"))
          Exit For
        End If
      Next
      Return sResult
    End Function
    '*********************************************************************************************
    '     Implements IDisposable
    '*********************************************************************************************
  End Class
End Class
