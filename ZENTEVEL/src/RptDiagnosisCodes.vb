''' <summary>
''' Prints the diagnosis codes returned by DM.Diagnos.GetDiagCodes(True) as a ruled table with
''' columns for code, description, status, informal and inactive flags, then shows it in print
''' preview. RunReport loads the codes into arDiags, lays out the pages through RepSys and previews
''' them. CurY holds the running vertical position and CurPage the page number; the header and row
''' methods share both and must run after Print_Init has created RepSys. Every new page repeats the
''' page header and the table header.
''' </summary>
Public Class RptDiagnosisCodes
    Implements IDisposable

  Private arDiags As arDiagCodes
  Private RepSys  As RepSys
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
  Private LnX5 As Integer
  Private LnX6 As Integer

  '---------- Left x margin of the data text in columns------------------------
  Private DnX1 As Integer
  Private DnX2 As Integer
  Private DnX3 As Integer
  Private DnX4 As Integer
  Private DnX5 As Integer

  Public Sub RunReport()
    ' All three steps return True as shown, so the chain runs to the end unless a step throws.
    If GetCodes() = False Then Exit Sub
    If CreateReportImage() = False Then Exit Sub
    If ShowReport() = False Then Exit Sub
  End Sub

'****************************************************************************************************
'-----------------------------------------------------------------------------------------------------
  Private Function GetCodes() As Boolean
    arDiags = DM.Diagnos.GetDiagCodes(True)
    Return True
  End Function
  
  Private Function CreateReportImage() As Boolean
  Dim nI As Integer
    WaitShow()
    ' Column edges: code 50-110, description 110-400, status 400-480, informal 480-540, inactive
    ' 540-600; each DnX is its column's left edge plus 5 so text clears the border.
    LnX1 = 50
    LnX2 = 110
    LnX3 = 400
    LnX4 = 480
    LnX5 = 540
    LnX6 = 600

    DnX1 = LnX1 + 5
    DnX2 = LnX2 + 5
    DnX3 = LnX3 + 5
    DnX4 = LnX4 + 5
    DnX5 = LnX5 + 5

    Print_Init()
    CurPage += 1
    RepSys.AddPage()
    Print_PageHeader(CurPage)

    ' The table header is drawn once here; Print_TableDetails redraws it after each page break.
    Print_TableHeader()
    For nI = 0 To arDiags.Count - 1
      Print_TableDetails(arDiags.Item(nI))
    Next

    Return True
  End Function

  Private Function ShowReport() As Boolean
    WaitDelete()
    RepSys.PreviewReport()
    Return True
  End Function
'****************************************************************************************************
'-----------------------------------------------------------------------------------------------------
  Private Sub Print_Init()
    RepSys = New RepSys("Diagnosis Codes")
  End Sub

  Private Sub Print_PageHeader(ByVal nPage As Integer)
    RepSys.AddRectangle(50, 800, 25, 100, "1")

    RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")
    RepSys.AddText(60, 200, 75, PrintDate(), "L", "3")

    RepSys.AddText(200, 700, 30, "Diagnosis Codes", "C", "1")
    ' Resets to just below the header band; Print_TableHeader then sets the same value again.
    CurY = 110
  End Sub

  Private Sub Print_TableHeader()
    ' Forced to 110 rather than taken from CurY, so the header sits right under the page header;
    ' this holds because it is called only right after Print_PageHeader.
    CurY = 110
    Dim nLnWid As Integer = 20
    ' Outer box plus a line at each column edge; the line at LnX6 falls on the box's right side.
    RepSys.AddRectangle(LnX1, LnX6, CurY, CurY + nLnWid, "1")
    RepSys.AddLine(LnX2, LnX2, CurY, CurY + nLnWid, "1")
    RepSys.AddLine(LnX3, LnX3, CurY, CurY + nLnWid, "1")
    RepSys.AddLine(LnX4, LnX4, CurY, CurY + nLnWid, "1")
    RepSys.AddLine(LnX5, LnX5, CurY, CurY + nLnWid, "1")
    RepSys.AddLine(LnX6, LnX6, CurY, CurY + nLnWid, "1")

    RepSys.AddText(DnX1, DnX1 + 200, CurY + 1, "Code", "L", "4")
    RepSys.AddText(DnX2, DnX2 + 200, CurY + 1, "Description", "L", "4")
    RepSys.AddText(DnX3, DnX3 + 200, CurY + 1, "Code Status", "L", "4")
    RepSys.AddText(DnX4, DnX4 + 200, CurY + 1, "Informal", "L", "4")
    RepSys.AddText(DnX5, DnX5 + 200, CurY + 1, "Inactive", "L", "4")
    ' Leaves CurY at 130, where the first data row starts.
    CurY += nLnWid 
  End Sub

  Private Sub Print_TableDetails(ByVal drDiag As arDiagCodes.drDiagCode)
    ' The check runs before a row is drawn: from 130 with 15-high rows, rows start at 130, 145,
    ' ... 940, so 55 rows fit on a page and the row that would start at 955 moves to the next
    ' page, under a fresh table header.
    If CurY > 950 Then
      CurPage += 1
      RepSys.AddPage()
      Print_PageHeader(CurPage)
      Print_TableHeader()
    End If

    Dim nLnWid As Integer = 15
    RepSys.AddRectangle(LnX1, LnX6, CurY, CurY + nLnWid, "1")
    RepSys.AddLine(LnX2, LnX2, CurY, CurY + nLnWid, "1")
    RepSys.AddLine(LnX3, LnX3, CurY, CurY + nLnWid, "1")
    RepSys.AddLine(LnX4, LnX4, CurY, CurY + nLnWid, "1")
    RepSys.AddLine(LnX5, LnX5, CurY, CurY + nLnWid, "1")
    RepSys.AddLine(LnX6, LnX6, CurY, CurY + nLnWid, "1")

    ' Text is placed at CurY - 2, slightly above the row's top line.
    RepSys.AddText(DnX1,  500, CurY - 2, drDiag.Code, "L", "7")
    RepSys.AddText(DnX2,  500, CurY - 2, drDiag.Name, "L", "7")
    If drDiag.Cstatus = "I" Then RepSys.AddText(DnX3,  900, CurY - 2, "Incomplete", "L", "7")
    If drDiag.Informal  Then RepSys.AddText(DnX4,  900, CurY - 2, "Yes", "L", "7")
    If drDiag.IsInActive Then RepSys.AddText(DnX5, 900, CurY - 2, "Yes", "L", "7")
    CurY += nLnWid
  End Sub 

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
    If disposing Then
      ' Disposing empties and drops the loaded codes.
      arDiags.Clear()
      arDiags = Nothing
    End If
  End Sub
  '*********************************************************************************************
  '     Implements IDisposable
  '*********************************************************************************************
  Public Class RptParams
    Implements IDisposable

    Public RepType As String = "DIAGNOSIS"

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
