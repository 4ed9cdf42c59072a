' Prints a one-page calibration sheet for the 1500 or UB-04 form, either through a modal preview
' window or directly to a chosen printer. Print always opens the preview, and the preview's print
' button leads through PreviewPrintClicked to PrintToPrinter. Both paths draw with PrintPage.
' PrintPage stores the page's Graphics in a shared field that every drawing helper uses, so the
' helpers work only while a page is being drawn.
#Region " Imports "

Imports System
Imports System.Drawing
Imports System.Data.SqlClient

Imports System.Drawing.Printing
Imports System.Windows.Forms

#End Region

Public Class PrintCalibrationPage : Implements IDisposable

  Dim Graphics As Graphics

  Dim RptType As Integer
  Dim RptName As String
  Dim IsPreview As Boolean
  Dim IsPrint As Boolean
  Dim CurRepSet As spReportSettings

  ''' <summary>
  ''' Only Rpt.Form1500 and Rpt.UB04 set RptName; any other value leaves it unset, and PrintPage
  ''' then draws nothing. The report settings stay at one page.
  ''' </summary>
  Public Sub New(ByVal oRpt As Integer)
    RptType = oRpt
    CurRepSet = New spReportSettings
    CurRepSet.SetDefault()
    CurRepSet.PageCurrent = 1
    CurRepSet.PagesCount = 1
    Select Case RptType
      Case Rpt.Form1500 : RptName = CS_1500FORM
      Case Rpt.UB04 : RptName = CS_UB04FORM
    End Select

  End Sub

  Public Sub Print()

    PrintToPreview()

  End Sub


  ''' <summary>
  ''' The preview renders through the PrintPage and BeginPrint callbacks. The print-button handler
  ''' is attached only while the modal window is open, so a click calls PrintToPrinter while the
  ''' preview is still showing.
  ''' </summary>
  Public Sub PrintToPreview()
    IsPreview = True
    IsPrint = False
    Dim FRP As FrPreview = Nothing
    Try
      FRP = New FrPreview
      FRP.SetPrintSub(AddressOf PrintPage, _
                      AddressOf BeginPrint, _
                      CurRepSet, "Preview: " & RptName, 1)

      AddHandler FRP.OnPrintToPrinter, AddressOf PreviewPrintClicked
      Rf.RunModal(FRP)
      RemoveHandler FRP.OnPrintToPrinter, AddressOf PreviewPrintClicked

    Catch ex As Exception
      mse("Er341:" & FRP.Name & vbCr & ex.ToString)
    End Try
    FRP.Dispose()
    FRP = Nothing

  End Sub

  Public Sub PrintToPrinter()
    IsPreview = False
    IsPrint = True

    Dim Pd As New Printing.PrintDocument
    Dim PrintDlg As New PrintDialog
    PrintDlg.Document = Pd
    ' Preselects the saved printer. SI.DefPrinterPage is used as an index into PaperSizes, so it
    ' must be valid for that printer; a paper of no size (CUPS lists its custom size first, at
    ' index 0) keeps the printer's default.
    PrintDlg.PrinterSettings.PrinterName = SI.DefPrinterName
    If PrintDlg.PrinterSettings.PaperSizes(SI.DefPrinterPage).Width > 0 Then PrintDlg.PrinterSettings.DefaultPageSettings.PaperSize = _
               PrintDlg.PrinterSettings.PaperSizes(SI.DefPrinterPage)

    If PrintDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
      PrintInit()

      ' Print runs synchronously, so the handler is attached only for this one job and removed
      ' right after it.
      ' The page is drawn on a picture first, as RepSys prints its reports.
      Dim PrintPageOnPicture As PrintPageEventHandler = Sub(oSender, ePage) RepSys.PrintOnPicture(oSender, ePage, AddressOf PrintPage)
      AddHandler Pd.PrintPage, PrintPageOnPicture
      ' Portrait, with a range of page 1 of 1, because PrintPage produces exactly one page.
      Pd.DefaultPageSettings.Landscape = False
      Pd.PrinterSettings.FromPage = 1
      Pd.PrinterSettings.MaximumPage = 1
      Pd.PrinterSettings.ToPage = 1
      Pd.PrinterSettings.PrintRange = Printing.PrintRange.AllPages
      Pd.Print()
      RemoveHandler Pd.PrintPage, PrintPageOnPicture
    End If
    PrintDlg.Dispose()

  End Sub

  ''' <summary>
  ''' Runs before each rendering pass, so every pass starts again at page 1.
  ''' </summary>
  Private Sub BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
    CurRepSet.PageCurrent = 1
  End Sub

  Private Sub PreviewPrintClicked()
    IsPreview = False
    IsPrint = True
    PrintToPrinter()
  End Sub

  Private Sub PrintInit()

  End Sub

  ''' <summary>
  ''' Every helper here takes Y before X, the reverse of the argument order of Graphics.DrawString
  ''' and DrawLine.
  ''' </summary>
  Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

    Graphics = e.Graphics
    Select Case RptType
      Case Rpt.Form1500
        DrawString(30, 400, "1500 form Calibrating Page", FN.FnCourier16Bold)
        DrawString(150, 260, "--- Vertical displacement ---", FN.FnCourier12Bold)
        DrawString(170, 150, "Use top horizontal line of 1500 form for calculate displacement", FN.FnCourier10Bold)

        DrawString(340, 60, "--- Horizontal displacement ---", FN.FnCourier12Bold)
        DrawString(360, 60, "Use left vertical line of 1500 form for calculate displacement", FN.FnCourier10Bold)

        ' On the 1500 sheet the zero markers land on this rectangle's left edge (6) and top edge
        ' (118), as traced in the marker routines.
        Graphics.DrawRectangle(Pens.Black, 6, 118, 789, 914)

        PrintVerticalMarkers(170, 0, 6)
        PrintHorizontalMarkers(90, 2, 28)

      Case Rpt.UB04
        DrawString(190, 260, "UB-04 form Calibrating Page", FN.FnCourier16Bold)
        DrawString(50, 260, "--- Vertical displacement ---", FN.FnCourier12Bold)
        DrawString(70, 150, "Use top horizontal line of UB-04 form for calculate displacement", FN.FnCourier10Bold)

        DrawString(340, 60, "--- Horizontal displacement ---", FN.FnCourier12Bold)
        DrawString(360, 60, "Use left vertical line of UB-04 form for calculate displacement", FN.FnCourier10Bold)

        Graphics.DrawRectangle(Pens.Black, 0, 12, 789, 1055)

        PrintVerticalMarkers(170, -6, 6)
        PrintHorizontalMarkers(-28, 10, 28)

    End Select

    e.HasMorePages = False

  End Sub

  ''' <summary>
  ''' Draws 31 markers, for cY = 0, 2, ..., 60, each one 25 units lower and 2 units further right,
  ''' labelled cY - smVM. For the 1500 call (170, 0, 6): cY 0 is at y 170, x 0, labelled -6; cY 6 is
  ''' at y 245, x 6, labelled 0; cY 60 is at y 920, x 60, labelled 54. So the marker labelled n
  ''' stands n units right of the zero marker.
  ''' </summary>
  Private Sub PrintVerticalMarkers(ByVal Y As Integer, _
                                   ByVal X As Integer, _
                                   ByVal smVM As Integer)

    Dim cY As Integer = 0
    While cY <= 60
      PrintOneVM(CInt(Y + cY / 2 * 25), X + cY, (cY - smVM).ToString.Trim)
      cY += 2
    End While

  End Sub

  ''' <summary>
  ''' Same scheme turned sideways: markers step 25 units right and 2 units down. For the 1500 call
  ''' (90, 2, 28), cX 28 gives the marker labelled 0 at x 352, y 118, and the marker labelled n lies
  ''' n units below it.
  ''' </summary>
  Private Sub PrintHorizontalMarkers(ByVal Y As Integer, _
                                     ByVal X As Integer, _
                                    ByVal smHM As Integer)

    Dim cX As Integer = 0
    While cX <= 60
      PrintOneHM(Y + cX, CInt(X + cX / 2 * 25), (cX - smHM).ToString.Trim)
      cX += 2
    End While

  End Sub

  ''' <summary>
  ''' Horizontal 25-unit bar with a 10-unit tick down from its middle and the label beneath it; the
  ''' bar's Y is the reading.
  ''' </summary>
  Private Sub PrintOneHM(ByVal Y As Integer, ByVal X As Integer, ByVal sText As String)
    DrawLineH(Y, X, X + 25)
    DrawLineV(Y, Y + 10, X + 12)
    DrawString(Y + 12, X + 5, sText)

  End Sub

  ''' <summary>
  ''' Vertical 25-unit bar with a 10-unit tick right from its middle and the label beside it; the
  ''' bar's X is the reading.
  ''' </summary>
  Private Sub PrintOneVM(ByVal Y As Integer, ByVal X As Integer, ByVal sText As String)
    DrawLineV(Y, Y + 25, X)
    DrawLineH(Y + 12, X, X + 10)
    DrawString(Y + 8, X + 11, sText)
  End Sub

  Private Sub DrawString(ByVal Y As Integer, ByVal x As Integer, ByVal sText As String)
    Graphics.DrawString(sText, fn.FnCourier8Bold, Brushes.Black, x, Y)
  End Sub

  Private Sub DrawString(ByVal Y As Integer, ByVal x As Integer, ByVal CText As String, ByVal cFont As Font)
    Graphics.DrawString(CText, cFont, Brushes.Black, x, Y)
  End Sub

  Private Sub DrawLineH(ByVal Y As Integer, ByVal X1 As Integer, ByVal X2 As Integer)
    Graphics.DrawLine(PN.PnBlack, X1, Y, X2, Y)
  End Sub

  Private Sub DrawLineV(ByVal Y1 As Integer, ByVal Y2 As Integer, ByVal X As Integer)
    Graphics.DrawLine(PN.PnBlack, X, Y1, X, Y2)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
  End Sub

End Class
