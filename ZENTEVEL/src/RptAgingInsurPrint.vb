' Builds a paged aging report: for each selected provider it prints one table per insurance
' carrier, listing each patient's balance in four age buckets with a totals row, and then a
' patient-pay table of the same shape. CreateReportImage must run before ShowReport, because
' Print_Init creates the RepSys document that ShowReport previews. All print methods share the
' vertical cursor CurY and the page counter CurPage. Before a section and before each row, a
' cursor past 950 adds a page, and Print_PageHeader then resets the cursor to 110.
Option Strict Off
Option Explicit On

Public Class RptAgingInsurPrint
  Dim MyParent As RptAging

  Public RepSys As RepSys
  ''' <summary>
  ''' Page counter: reset to 0 by Print_Init and incremented before every AddPage, so the first page
  ''' printed is numbered 1.
  ''' </summary>
  Public CurPage As Integer
  Public CurY As Integer    'текущая координата

  ''' <summary>
  ''' Vertical grid line x positions, set in Print_OneProviderByInsur: nine lines from 50 to 800
  ''' bound eight columns.
  ''' </summary>
  Public LnX1 As Integer
  Public LnX2 As Integer
  Public LnX3 As Integer
  Public LnX4 As Integer
  Public LnX5 As Integer
  Public LnX6 As Integer
  Public LnX7 As Integer
  Public LnX8 As Integer
  Public LnX9 As Integer
  ''' <summary>
  ''' Text left edges, each 5 units right of its grid line; a cell's text runs from DnX(k) to
  ''' LnX(k+1) - 5, e.g. the first age column runs from 525 to 585.
  ''' </summary>
  Public DnX1 As Integer
  Public DnX2 As Integer
  Public DnX3 As Integer
  Public DnX4 As Integer
  Public DnX5 As Integer
  Public DnX6 As Integer
  Public DnX7 As Integer
  Public DnX8 As Integer

  Dim RptData As RptAgingInsurData


  Sub New(ByVal oParent As RptAging)
    MyParent = oParent

    RptData = New RptAgingInsurData(oParent)
  End Sub

  ''' <summary>
  ''' Shows the wait message, which ShowReport later removes, then writes every provider's pages
  ''' into a fresh RepSys document; it always returns True.
  ''' </summary>
  Function CreateReportImage() As Boolean
    Main.WaitShow()  'Show the message

    Print_Init()

    ' Providers print in the order of SelectedIdsProvs; an empty selection leaves a newly created
    ' document with nothing added to it.
    For i As Integer = 0 To MyParent.Params.SelectedIdsProvs.Count - 1
      Dim IdProvider As Integer = MyParent.Params.SelectedIdsProvs(i).Id
      Print_OneProviderByInsur(IdProvider)
    Next
    Return True
  End Function

  ''' <summary>
  ''' RepSys is Nothing until Print_Init has run, so calling this before CreateReportImage raises a
  ''' NullReferenceException.
  ''' </summary>
  Function ShowReport() As Boolean
    Main.WaitDelete()

    'отображение в PreView
    RepSys.PreviewReport()

    Return True
  End Function

  Private Sub Print_OneProviderByInsur(ByVal IdProvider As Integer)
    Dim rwProvider As DataRow = Main.DM.Phys.GetRowById2(IdProvider)

    ' The layout is constant but is reassigned for each provider; the Ln/Dn pairs must stay in
    ' step for the text to fit its cells.
    LnX1 = 50
    LnX2 = 110
    LnX3 = 300
    LnX4 = 410
    LnX5 = 520
    LnX6 = 590
    LnX7 = 660
    LnX8 = 730
    LnX9 = 800

    DnX1 = LnX1 + 5
    DnX2 = LnX2 + 5
    DnX3 = LnX3 + 5
    DnX4 = LnX4 + 5
    DnX5 = LnX5 + 5
    DnX6 = LnX6 + 5
    DnX7 = LnX7 + 5
    DnX8 = LnX8 + 5

    ' An out-of-range cursor makes the first CurY > 950 check in Print_OneInsur or
    ' Print_PatientPay add a page, so each provider starts on a new page with its own header.
    CurY = 99999

    Dim arInsurs As arInsurs = RptData.GetInsurPats(IdProvider)
    For i As Integer = 0 To arInsurs.Count - 1
      ' Carriers whose patient list is Nothing or empty are skipped entirely, with no caption and
      ' no totals row.
      If arInsurs(i).Patients IsNot Nothing AndAlso arInsurs(i).Patients.Count > 0 Then
        Print_OneInsur(rwProvider, arInsurs(i))
      End If
    Next
    ' The patient-pay section always follows, even with no rows, in which case only its header and
    ' a zero totals row print.
    Print_PatientPay(rwProvider)
  End Sub

  Private Sub Print_OneInsur(ByVal rwProvider As DataRow, ByVal Insur As arInsurs.drInsur)
    ' Only the cursor before the section is checked; the caption and header row (50 units) then
    ' print without any further page check.
    If CurY > 950 Then
      CurPage += 1
      RepSys.AddPage()
      Print_PageHeader(rwProvider, CurPage)
    End If

    Print_TableHeaderInsur(Insur)

    Dim H As Integer
    Dim bal1, bal30, bal60, bal90 As Double

    H = 20
    bal1 = 0 : bal30 = 0 : bal60 = 0 : bal90 = 0

    For i As Integer = 0 To Insur.Patients.Count - 1
      ' Each row is checked before drawing, so a 20-unit row starting at 950 ends at 970.
      ' Continuation pages get the page header but not the table header.
      If CurY > 950 Then
        CurPage += 1
        RepSys.AddPage()
        Print_PageHeader(rwProvider, CurPage)
      End If

      H = 20
      RepSys.AddRectangle(LnX1, LnX9, CurY, CurY + H, "1")
      RepSys.AddLine(LnX2, LnX2, CurY, CurY + H, "1")
      RepSys.AddLine(LnX3, LnX3, CurY, CurY + H, "1")
      RepSys.AddLine(LnX4, LnX4, CurY, CurY + H, "1")
      RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
      RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
      RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
      RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")

      RepSys.AddText(DnX1, LnX2 - 5, CurY + 2, Insur.Patients(i).PAN, "L", "5")
      RepSys.AddText(DnX2, LnX3 - 5, CurY + 2, Insur.Patients(i).FullName, "L", "5")
      RepSys.AddText(DnX3, LnX4 - 5, CurY + 2, Insur.Patients(i).InsuranceIdPri, "L", "5")
      RepSys.AddText(DnX4, LnX5 - 5, CurY + 2, Insur.Patients(i).GroupPri, "L", "5")

      ' A coverage marker is appended to every balance printed on this row; any Ownes value other
      ' than these three constants leaves it empty.
      Dim sCoverageSuffix As String = ""
      Select Case Insur.Patients(i).Ownes
        Case CN_SECONDARY_2 : sCoverageSuffix = " (S)"
        Case CN_TERTIARY_6 : sCoverageSuffix = " (T)"
        Case CN_INDEPENDENT_7 : sCoverageSuffix = " (I)"
      End Select

      ' Zero balances leave the cell blank and add nothing, so the totals still equal the full
      ' sums. Rows use ToString with no format, e.g. 10.5 and 4 print as "10.5" and "4". The
      ' totals use "F", giving "14.50" under a culture with two decimal digits.
      If Insur.Patients(i).Bal1Days <> 0 Then
        RepSys.AddText(DnX5, LnX6 - 5, CurY + 2, Insur.Patients(i).Bal1Days.ToString + sCoverageSuffix, "R", "5")
        bal1 += Insur.Patients(i).Bal1Days
      End If
      If Insur.Patients(i).Bal30Days <> 0 Then
        RepSys.AddText(DnX6, LnX7 - 5, CurY + 2, Insur.Patients(i).Bal30Days.ToString + sCoverageSuffix, "R", "5")
        bal30 += Insur.Patients(i).Bal30Days
      End If
      If Insur.Patients(i).Bal60Days <> 0 Then
        RepSys.AddText(DnX7, LnX8 - 5, CurY + 2, Insur.Patients(i).Bal60Days.ToString + sCoverageSuffix, "R", "5")
        bal60 += Insur.Patients(i).Bal60Days
      End If
      If Insur.Patients(i).Bal90Days <> 0 Then
        RepSys.AddText(DnX8, LnX9 - 5, CurY + 2, Insur.Patients(i).Bal90Days.ToString + sCoverageSuffix, "R", "5")
        bal90 += Insur.Patients(i).Bal90Days
      End If
      CurY += H
    Next

    ' The totals row covers only the columns from LnX4 to LnX9, with its label right-aligned in
    ' the fourth column. It is drawn without a page check, so it can fall below 950.
    RepSys.AddRectangle(LnX4, LnX9, CurY, CurY + H, "1")
    RepSys.AddLineVer(LnX5, CurY, CurY + H, "1")
    RepSys.AddLineVer(LnX6, CurY, CurY + H, "1")
    RepSys.AddLineVer(LnX7, CurY, CurY + H, "1")
    RepSys.AddLineVer(LnX8, CurY, CurY + H, "1")

    RepSys.AddText(DnX4, LnX5 - 5, CurY + 2, "Totals : ", "R", "4")
    RepSys.AddText(DnX5, LnX6 - 5, CurY + 2, bal1.ToString("F"), "R", "5")
    RepSys.AddText(DnX6, LnX7 - 5, CurY + 2, bal30.ToString("F"), "R", "5")
    RepSys.AddText(DnX7, LnX8 - 5, CurY + 2, bal60.ToString("F"), "R", "5")
    RepSys.AddText(DnX8, LnX9 - 5, CurY + 2, bal90.ToString("F"), "R", "5")
    CurY += H
  End Sub

  ''' <summary>
  ''' Patient-pay rows come from GetPatientsPays and show home and work phones in place of insurance
  ''' ID and group, with no coverage marker.
  ''' </summary>
  Private Sub Print_PatientPay(ByVal rwProvider As DataRow)
    If CurY > 950 Then
      CurPage += 1
      RepSys.AddPage()
      Print_PageHeader(rwProvider, CurPage)
    End If

    Print_TableHeaderPatientPay()

    ' The id is read back from the provider row's "ID" column; CInt raises an error if the row or
    ' value is Nothing or DBNull.
    Dim IdProvider As Integer = CInt(rwProvider("ID"))

    Dim H As Integer
    Dim bal1, bal30, bal60, bal90 As Double

    H = 20
    bal1 = 0 : bal30 = 0 : bal60 = 0 : bal90 = 0

    Dim arPats As arUniRecs = RptData.GetPatientsPays(IdProvider)
    For i As Integer = 0 To arPats.Count - 1
      If CurY > 950 Then
        CurPage += 1
        RepSys.AddPage()
        Print_PageHeader(rwProvider, CurPage)
      End If

      H = 20
      RepSys.AddRectangle(LnX1, LnX9, CurY, CurY + H, "1")
      RepSys.AddLine(LnX2, LnX2, CurY, CurY + H, "1")
      RepSys.AddLine(LnX3, LnX3, CurY, CurY + H, "1")
      RepSys.AddLine(LnX4, LnX4, CurY, CurY + H, "1")
      RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
      RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
      RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
      RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")

      RepSys.AddText(DnX1, LnX2 - 5, CurY + 2, arPats(i).PAN, "L", "5")
      RepSys.AddText(DnX2, LnX3 - 5, CurY + 2, arPats(i).FullName, "L", "5")
      RepSys.AddText(DnX3, LnX4 - 5, CurY + 2, arPats(i).HomePhone, "L", "5")
      RepSys.AddText(DnX4, LnX5 - 5, CurY + 2, arPats(i).WorkPhone, "L", "5")
      If arPats(i).Bal1Days <> 0 Then
        RepSys.AddText(DnX5, LnX6 - 5, CurY + 2, arPats(i).Bal1Days.ToString, "R", "5")
        bal1 += arPats(i).Bal1Days
      End If
      If arPats(i).Bal30Days <> 0 Then
        RepSys.AddText(DnX6, LnX7 - 5, CurY + 2, arPats(i).Bal30Days.ToString, "R", "5")
        bal30 += arPats(i).Bal30Days
      End If
      If arPats(i).Bal60Days <> 0 Then
        RepSys.AddText(DnX7, LnX8 - 5, CurY + 2, arPats(i).Bal60Days.ToString, "R", "5")
        bal60 += arPats(i).Bal60Days
      End If
      If arPats(i).Bal90Days <> 0 Then
        RepSys.AddText(DnX8, LnX9 - 5, CurY + 2, arPats(i).Bal90Days.ToString, "R", "5")
        bal90 += arPats(i).Bal90Days
      End If
      CurY += H
    Next

    RepSys.AddRectangle(LnX4, LnX9, CurY, CurY + H, "1")
    RepSys.AddLineVer(LnX5, CurY, CurY + H, "1")
    RepSys.AddLineVer(LnX6, CurY, CurY + H, "1")
    RepSys.AddLineVer(LnX7, CurY, CurY + H, "1")
    RepSys.AddLineVer(LnX8, CurY, CurY + H, "1")

    RepSys.AddText(DnX4, LnX5 - 5, CurY + 2, "Totals : ", "R", "4")
    RepSys.AddText(DnX5, LnX6 - 5, CurY + 2, bal1.ToString("F"), "R", "5")
    RepSys.AddText(DnX6, LnX7 - 5, CurY + 2, bal30.ToString("F"), "R", "5")
    RepSys.AddText(DnX7, LnX8 - 5, CurY + 2, bal60.ToString("F"), "R", "5")
    RepSys.AddText(DnX8, LnX9 - 5, CurY + 2, bal90.ToString("F"), "R", "5")
    CurY += H
  End Sub

#Region " Service "

  ''' <summary>
  ''' Draws the fixed heading box from y 25 to 100 with the page number, print date, title and
  ''' provider name, then puts the cursor 10 units below the box.
  ''' </summary>
  Private Sub Print_PageHeader(ByVal rwProvider As DataRow, ByVal nPage As Integer)
    RepSys.AddRectangle(50, 800, 25, 100, "1")  'Heading

    RepSys.AddText(650, 790, 30, "Page: " + nPage.ToString, "R", "2")
    RepSys.AddText(60, 200, 75, PrintDate(), "L", "3")

    RepSys.AddText(200, 700, 30, "Aging", "C", "1") 'Title
    RepSys.AddText(200, 700, 75, Main.DM.Patient.GetFullName(rwProvider), "C", "2")
    CurY = 110
  End Sub

  Private Sub Print_TableHeaderInsur(ByVal Insur As arInsurs.drInsur)
    Dim H As Integer = 25
    ' The phone is appended only when GetPhoneForReport returns non-blank text; Code and Name are
    ' trimmed, so either being Nothing raises an error.
    If GetPhoneForReport(Insur.Phone).Trim <> "" Then
      RepSys.AddText(DnX1, 700, CurY + 5, Insur.Code.Trim + ", " + Insur.Name.Trim + " - " + GetPhoneForReport(Insur.Phone), "L", "4")
    Else
      RepSys.AddText(DnX1, 700, CurY + 5, Insur.Code.Trim + ", " + Insur.Name.Trim, "L", "4")
    End If
    ' The caption takes 25 units and the header row another 25, moving the cursor down by 50 in
    ' total.
    CurY = CurY + 25

    RepSys.AddRectangle(LnX1, LnX9, CurY, CurY + H, "1")
    RepSys.AddLine(LnX2, LnX2, CurY, CurY + H, "1")
    RepSys.AddLine(LnX3, LnX3, CurY, CurY + H, "1")
    RepSys.AddLine(LnX4, LnX4, CurY, CurY + H, "1")
    RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
    RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
    RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
    RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")

    ' The PAN and Patient labels are given a 200-unit width that runs past their cells, while the
    ' other labels are bounded by their cell edges.
    RepSys.AddText(DnX1, DnX1 + 200, CurY + 2, "PAN", "L", "4")
    RepSys.AddText(DnX2, DnX2 + 200, CurY + 2, "Patient", "L", "4")
    RepSys.AddText(DnX3, LnX4 - 5, CurY + 2, "Insurance ID", "L", "4")
    RepSys.AddText(DnX4, LnX5 - 5, CurY + 2, "Group #", "L", "4")
    RepSys.AddText(DnX5, LnX6 - 5, CurY + 2, "1-29 days", "R", "4")
    RepSys.AddText(DnX6, LnX7 - 5, CurY + 2, "30-59 days", "R", "4")
    RepSys.AddText(DnX7, LnX8 - 5, CurY + 2, "60-89 days", "R", "4")
    RepSys.AddText(DnX8, LnX9 - 5, CurY + 2, ">90 days", "R", "4")

    CurY = CurY + H
  End Sub

  ''' <summary>
  ''' Same header layout as the carrier table, with the fixed caption "Patient Pay" and phone column
  ''' titles.
  ''' </summary>
  Private Sub Print_TableHeaderPatientPay()
    Dim H As Integer = 25

    RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "Patient Pay", "L", "4")
    CurY += 25

    RepSys.AddRectangle(LnX1, LnX9, CurY, CurY + H, "1")
    RepSys.AddLine(LnX2, LnX2, CurY, CurY + H, "1")
    RepSys.AddLine(LnX3, LnX3, CurY, CurY + H, "1")
    RepSys.AddLine(LnX4, LnX4, CurY, CurY + H, "1")
    RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
    RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
    RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
    RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")

    RepSys.AddText(DnX1, DnX1 + 200, CurY + 2, "PAN", "L", "4")
    RepSys.AddText(DnX2, DnX2 + 200, CurY + 2, "Patient", "L", "4")
    RepSys.AddText(DnX3, LnX4 - 5, CurY + 2, "Home Phone", "L", "4")
    RepSys.AddText(DnX4, LnX5 - 5, CurY + 2, "Work Phone", "L", "4")
    RepSys.AddText(DnX5, LnX6 - 5, CurY + 2, "1-29 days", "R", "4")
    RepSys.AddText(DnX6, LnX7 - 5, CurY + 2, "30-59 days", "R", "4")
    RepSys.AddText(DnX7, LnX8 - 5, CurY + 2, "60-89 days", "R", "4")
    RepSys.AddText(DnX8, LnX9 - 5, CurY + 2, ">90 days", "R", "4")

    CurY += H
  End Sub

#End Region

  ''' <summary>
  ''' A new RepSys is created on each call, so every CreateReportImage starts a fresh document and
  ''' page numbering restarts.
  ''' </summary>
  Private Sub Print_Init()
    RepSys = New RepSys("Aging")
    CurPage = 0
  End Sub

End Class
