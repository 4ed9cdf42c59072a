' Collects report content as pages of positioned text, lines, filled boxes and images, then
' renders them through a PrintDocument either into the preview form or onto a printer. Callers add
' pages with AddPage or AddPageSavePrev and draw into CurrentPage. Fonts, pens and brushes are
' picked by one-character codes that SetFont, SetPen and SetBrush fill in. PreviewReport and
' PrintReport both run PrintInit, hook RenderPage to the document's PrintPage event and set the
' page range that RenderPage walks through CurrentPageNumberForRender. Printed pages are drawn on
' an enlarged bitmap by PrintOnPicture, while preview pages are drawn straight on the supplied
' graphics.
Option Explicit On
Option Strict On
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class RepSys
    Implements IDisposable

    ''' <summary>
    ''' Copied onto the document's page settings in both PreviewReport and PrintReport, so it must
    ''' be set before either is called.
    ''' </summary>
    Public LandScape As Boolean = False

    Public Event PreviewClosed() 'Raised when the preview tool has been closed.

    ''' <summary>
    ''' Holds RepSysPage objects in print order; the page numbers used by SelectPage and RenderPage
    ''' are 1-based positions in this list.
    ''' </summary>
    Public Pages As ArrayList
    ''' <summary>
    ''' Target of every Add... drawing call. Until the first AddPage it is a page made by the
    ''' constructor that is never added to Pages, so anything drawn on it is not rendered.
    ''' </summary>
    Public CurrentPage As RepSysPage

    ''' <summary>
    ''' Chooses in RenderPage between drawing straight on the given graphics and drawing via
    ''' PrintOnPicture; PreviewReport sets it True and PrintReport sets it False.
    ''' </summary>
    Public IsPreview As Boolean
    'Common Settings 
    Public FootDefA As String
    Public FootDefB As String
    Public FootDefC As String

    Public Foot30DaysA As String
    Public Foot30DaysB As String
    Public Foot30DaysC As String

    Public Foot60DaysA As String
    Public Foot60DaysB As String
    Public Foot60DaysC As String

    Public Foot90DaysA As String
    Public Foot90DaysB As String
    Public Foot90DaysC As String

    Public PreviewTitle As String = ""
    ''' <summary>
    ''' Set by SetPageSize from the default printer's paper: the width comes from the paper size,
    ''' and the height is fixed at 1000 for A4 and 980 otherwise.
    ''' </summary>
    Public PageWidth As Integer
    Public PageHeight As Integer
    Public PageType As String

    Public IsPrinted As Boolean
    ''' <summary>
    ''' When True, the six-argument AddText also fills each text's area with brush "3" so the layout
    ''' can be checked.
    ''' </summary>
    Public IsShowFields As Boolean = False  'Show area of text when IsShowField is true 

    ''' <summary>
    ''' PreviousPage and SaveCurrentPage let callers switch CurrentPage back to an earlier page and
    ''' then return to the newest one; see AddPageSavePrev, GoToPrevPage and GoToCurrentPage.
    ''' </summary>
    Public PreviousPage As RepSysPage
    Public SaveCurrentPage As RepSysPage

    ''' <summary>
    ''' Declared WithEvents so FrPreview_HandleDestroyed can raise PreviewClosed when the form's
    ''' handle goes away.
    ''' </summary>
    Private WithEvents FrPreview As FrPreviewRepSys
    'ShiftForPrinter
    Private CurRepSetLX As Integer
    ''' <summary>
    ''' The shift (LX, LY) and scale (KX, KY) are applied by _DrawField to the vertical position and
    ''' width of text. The constructor sets shift 0 and scale 1, and no other code in this class
    ''' changes them.
    ''' </summary>
    Private CurRepSetLY As Integer

    Private CurRepSetKX As Decimal
    Private CurRepSetKY As Decimal
    ''' <summary>
    ''' Created by PreviewReport and handed to the preview form. PrintReport uses its own local
    ''' document instead, so Dispose only releases this one.
    ''' </summary>
    Private Document As Printing.PrintDocument
    Private CurRepSet As spReportSettings
    ''' <summary>
    ''' Page-count state shared with the preview form; PrintInit resets it before each preview or
    ''' print.
    ''' </summary>
    Private oRepSysInfo As RepSysInfo

    ''' <summary>
    ''' 1-based index into Pages of the next page RenderPage draws; STPage and ENDPage bound the
    ''' range it walks.
    ''' </summary>
    Private CurrentPageNumberForRender As Integer
    Private STPage As Integer = 1
    Private ENDPage As Integer = 1

    'Fonts
    Private Font1 As Font
    ''' <summary>
    ''' Fonts are chosen by the codes "1" to "9" and "D". The constructor fills every code except
    ''' "8" and "D", so those two must be set with SetFont before any text uses them.
    ''' </summary>
    Private Font2 As Font
    Private Font3 As Font
    Private Font4 As Font
    Private Font5 As Font
    Private Font6 As Font
    Private Font7 As Font
    Private Font8 As Font
    Private Font9 As Font
    Private FontDev As Font

    ''' <summary>
    ''' Brushes "1" to "3" are set by the constructor and chosen by code in AddBox.
    ''' </summary>
    Private Brush1 As Brush
    Private Brush2 As Brush
    Private Brush3 As Brush
    Private Brush4 As Brush
    Private Brush5 As Brush

    ''' <summary>
    ''' Pens "1" to "6" are chosen by code in AddLine. The constructor sets only 1 to 3, so 4 to 6
    ''' need SetPen first.
    ''' </summary>
    Private Pen1 As Pen
    Private Pen2 As Pen
    Private Pen3 As Pen
    Private Pen4 As Pen
    Private Pen5 As Pen
    Private Pen6 As Pen

    ''' <summary>
    ''' Builds empty state: no pages, an identity text transform, the default fonts, pens and
    ''' brushes from Main, and the page size of the default printer. AddPage must be called before
    ''' drawing.
    ''' </summary>
    Sub New(ByVal sTitle As String)
        PreviewTitle = sTitle
        Pages = New ArrayList
        CurRepSetLX = 0
        CurRepSetLY = 0
        CurRepSetKX = 1
        CurRepSetKY = 1
        oRepSysInfo = New RepSysInfo
        CurrentPage = New RepSysPage
        PreviousPage = New RepSysPage
        SaveCurrentPage = New RepSysPage
        SetFont("1", Main.FN.FnMsTrebuchet16Bold)
        SetFont("2", Main.FN.FnMsTrebuchet10Bold)
        SetFont("3", Main.FN.FnMsTrebuchet10)
        SetFont("4", Main.FN.FnMsTrebuchet8Bold)
        SetFont("5", Main.FN.FnMsTrebuchet8)
        SetFont("6", Main.FN.FnWingdings14Bold)
        SetFont("7", Main.FN.FnMsSansSerif675)
        SetFont("9", Main.FN.FnMsTrebuchet10Bold_UnderLine)

        SetPen("1", Main.PN.PnGray)
        SetPen("2", Main.PN.PnGray3)
        SetPen("3", Main.PN.PnBlack3)

        SetBrush("1", Brushes.Black)
        SetBrush("2", Brushes.LightGray)
        SetBrush("3", Brushes.Gainsboro)
        SetPageSize()
    End Sub

    ''' <summary>
    ''' Starts a new page and makes it current, previous and saved all at once, so GoToPrevPage
    ''' stays on this page and IsCurrASPrevPage returns True.
    ''' </summary>
    Public Sub AddPage()

        CurrentPage = New RepSysPage
        PreviousPage = CurrentPage
        SaveCurrentPage = CurrentPage
        Pages.Add(CurrentPage)

    End Sub
    ''' <summary>
    ''' Starts a new page but keeps the old current page as PreviousPage. Callers can then use
    ''' GoToPrevPage to add content to the old page and GoToCurrentPage to return to the new one.
    ''' </summary>
    Public Sub AddPageSavePrev()

        PreviousPage = CurrentPage
        CurrentPage = New RepSysPage
        SaveCurrentPage = CurrentPage
        Pages.Add(CurrentPage)

    End Sub
    Public Sub GoToPrevPage()
        CurrentPage = PreviousPage
    End Sub
    Public Sub GoToCurrentPage()
        CurrentPage = SaveCurrentPage
    End Sub
    ''' <summary>
    ''' True right after AddPage, where both fields hold the same new page; False after
    ''' AddPageSavePrev, which keeps them apart.
    ''' </summary>
    Public Function IsCurrASPrevPage() As Boolean
        Return PreviousPage.Equals(SaveCurrentPage)
    End Function
    ''' <summary>
    ''' Records a text field from nX1 to nX2 whose height is always 20 units below nY1, whatever
    ''' font code is given. An unknown code falls back to Font1 after reporting "Er674" through
    ''' Main.mse.
    ''' </summary>
    Public Sub AddText(ByVal nX1 As Integer, ByVal nX2 As Integer, ByVal nY1 As Integer, ByVal cText As String, ByVal cAlign As String, ByVal cFontType As String, ByVal lIsShowField As Boolean)
        Dim nHigh As Integer
        Dim loFont As Font

        Select Case cFontType
            Case "1"
                loFont = Font1 : nHigh = 20
            Case "2"
                loFont = Font2 : nHigh = 20
            Case "3"
                loFont = Font3 : nHigh = 20
            Case "4"
                loFont = Font4 : nHigh = 20
            Case "5"
                loFont = Font5 : nHigh = 20
            Case "6"
                loFont = Font6 : nHigh = 20
            Case "7"
                loFont = Font7 : nHigh = 20
            Case "8"
                loFont = Font8 : nHigh = 20
            Case "9"
                loFont = Font9 : nHigh = 20
            Case "D"
                loFont = FontDev : nHigh = 20
            Case Else
                loFont = Font1 : nHigh = 20
                Main.mse("Er674")
        End Select
        CurrentPage.AddText(nX1, nX2, nY1, nY1 + nHigh, cText, cAlign, loFont)
        loFont = Nothing
        'this fields only for design 
        If lIsShowField Then AddBox(nX1, nX2, nY1, nY1 + nHigh, "3")

    End Sub
    ''' <summary>
    ''' Same as the overload above, with lIsShowField taken from IsShowFields.
    ''' </summary>
    Public Sub AddText(ByVal nX1 As Integer, ByVal nX2 As Integer, ByVal nY1 As Integer, ByVal cText As String, ByVal cAlign As String, ByVal cFontType As String)
        If IsShowFields Then
            AddText(nX1, nX2, nY1, cText, cAlign, cFontType, True)
        Else
            AddText(nX1, nX2, nY1, cText, cAlign, cFontType, False)
        End If
    End Sub
    Public Sub AddLineHor(ByVal nX1 As Integer, ByVal nX2 As Integer, ByVal nY As Integer, ByVal cPenType As String)
        AddLine(nX1, nX2, nY, nY, cPenType)
    End Sub
    Public Sub AddLineVer(ByVal nX As Integer, ByVal nY1 As Integer, ByVal nY2 As Integer, ByVal cPenType As String)
        AddLine(nX, nX, nY1, nY2, cPenType)
    End Sub
    ''' <summary>
    ''' Looks up the pen by code the same way AddText looks up fonts; an unknown code draws with
    ''' Pen1 after reporting through Main.mse.
    ''' </summary>
    Public Sub AddLine(ByVal nX1 As Integer, ByVal nX2 As Integer, ByVal nY1 As Integer, ByVal nY2 As Integer, ByVal cPenType As String)
        Dim loPen As Pen
        Select Case cPenType
            Case "1"
                loPen = Pen1
            Case "2"
                loPen = Pen2
            Case "3"
                loPen = Pen3
            Case "4"
                loPen = Pen4
            Case "5"
                loPen = Pen5
            Case "6"
                loPen = Pen6
            Case Else
                loPen = Pen1
                Main.mse("Pen?")
        End Select
        CurrentPage.AddLine(nX1, nX2, nY1, nY2, loPen)
        loPen = Nothing
    End Sub
    ''' <summary>
    ''' Drawn as four separate lines, in the order top, bottom, left, right, all with the same pen
    ''' code.
    ''' </summary>
    Public Sub AddRectangle(ByVal nX1 As Integer, ByVal nX2 As Integer, ByVal nY1 As Integer, ByVal nY2 As Integer, ByVal cPenType As String)
        AddLine(nX1, nX2, nY1, nY1, cPenType)
        AddLine(nX1, nX2, nY2, nY2, cPenType)
        AddLine(nX1, nX1, nY1, nY2, cPenType)
        AddLine(nX2, nX2, nY1, nY2, cPenType)
    End Sub
    Public Sub AddImage(ByVal nX1 As Integer, ByVal nY1 As Integer, ByVal oImage As Image)
        CurrentPage.AddImage(nX1, nY1, oImage)
    End Sub
    ''' <summary>
    ''' Both corners are stored, but rendering of scaled images uses only X1, X2 and Y1; the height
    ''' follows the image's aspect ratio.
    ''' </summary>
    Public Sub AddImageScaled(ByVal nX1 As Integer, ByVal nX2 As Integer, ByVal nY1 As Integer, ByVal nY2 As Integer, ByVal oImage As Image)
        CurrentPage.AddImageScalled(nX1, nX2, nY1, nY2, oImage)
    End Sub
    ''' <summary>
    ''' Boxes are filled, not outlined. They are drawn before text and lines, so they act as
    ''' backgrounds. An unknown code uses Brush1.
    ''' </summary>
    Public Sub AddBox(ByVal nX1 As Integer, ByVal nX2 As Integer, ByVal nY1 As Integer, ByVal nY2 As Integer, ByVal cBrushType As String)
        Dim loBrush As Brush
        Select Case cBrushType
            Case "1"
                loBrush = Brush1
            Case "2"
                loBrush = Brush2
            Case "3"
                loBrush = Brush3
            Case Else
                loBrush = Brush1
                Main.mse("Er127")
        End Select
        CurrentPage.AddBox(nX1, nX2, nY1, nY2, loBrush)
        loBrush = Nothing
    End Sub
    Public Sub PreviewReport()

        PreviewReport(False)

    End Sub
    ''' <summary>
    ''' Shows the preview form for all pages, and does nothing when no page has been added. IsModal
    ''' only changes whether IsPrinted is copied back from the form after Main.RF.Run returns.
    ''' </summary>
    Public Sub PreviewReport(ByVal IsModal As Boolean)

        If Pages.Count = 0 Then Exit Sub

        Document = New Printing.PrintDocument

        Dim loPrintDialog As New PrintDialog
        loPrintDialog.Document = Document

        loPrintDialog.PrinterSettings.PrinterName = Main.SI.DefPrinterName
        ' Main.SI.DefPrinterPage must be a valid index into the document's paper-size list. A paper
        ' of no size (CUPS lists its custom size first, at index 0) keeps the printer's default.
        If Document.PrinterSettings.PaperSizes(Main.SI.DefPrinterPage).Width > 0 Then loPrintDialog.PrinterSettings.DefaultPageSettings.PaperSize = Document.PrinterSettings.PaperSizes(Main.SI.DefPrinterPage)

        ' Must be True before rendering starts so that RenderPage draws directly rather than
        ' through PrintOnPicture.
        IsPreview = True

        ' PrintInit must run before ENDPage is read below, because it sets PagesCount from Pages.
        PrintInit()

        Document.DefaultPageSettings.PaperSize = loPrintDialog.PrinterSettings.DefaultPageSettings.PaperSize
        Document.DefaultPageSettings.Landscape = LandScape


        ' The preview controller makes the document render into preview images instead of sending
        ' pages to a printer.
        Dim PrV As New Printing.PreviewPrintController
        Document.PrintController = PrV
        FrPreview = New FrPreviewRepSys(Document, oRepSysInfo, PreviewTitle, Me, Document)

        ' Rendering starts at page 1; STPage is not used on this path.
        CurrentPageNumberForRender = 1

        AddHandler Document.PrintPage, AddressOf RenderPage

        ENDPage = oRepSysInfo.PagesCount

        If IsModal Then

            Main.RF.Run(Me.FrPreview)
            If Me.FrPreview.IsPrinted Then
                IsPrinted = True
            End If
        Else
            Main.RF.Run(Me.FrPreview)
        End If

        loPrintDialog.Dispose()
        loPrintDialog = Nothing

    End Sub
    ''' <summary>
    ''' Prints after the user confirms the print dialog, and prints nothing if the dialog is
    ''' cancelled. CurPageNO is the only page printed when the user picks Selection.
    ''' </summary>
    Public Sub PrintReport(ByVal CurPageNO As Integer)
        IsPreview = False
        PrintInit()

        Dim loPrintDialog As New PrintDialog
        ' A local document, separate from the Document field used by the preview.
        Dim Document As New Printing.PrintDocument
        loPrintDialog.Document = Document
        loPrintDialog.AllowSomePages = True
        loPrintDialog.AllowSelection = True

        loPrintDialog.PrinterSettings.PrinterName = Main.SI.DefPrinterName
        If Document.PrinterSettings.PaperSizes(Main.SI.DefPrinterPage).Width > 0 Then loPrintDialog.PrinterSettings.DefaultPageSettings.PaperSize = Document.PrinterSettings.PaperSizes(Main.SI.DefPrinterPage)

        If loPrintDialog.ShowDialog = DialogResult.OK Then
            AddHandler Document.PrintPage, AddressOf RenderPage
            Document.DefaultPageSettings.Landscape = LandScape

            Document.PrinterSettings.PrintRange = loPrintDialog.PrinterSettings.PrintRange
            ' Maps the chosen range to pages: All gives 1 to PagesCount, Some gives the pages
            ' entered in the dialog, and Selection gives CurPageNO only.
            Select Case Document.PrinterSettings.PrintRange
                Case PrintRange.AllPages
                    Document.PrinterSettings.FromPage = 1
                    Document.PrinterSettings.ToPage = oRepSysInfo.PagesCount
                Case PrintRange.SomePages
                    Document.PrinterSettings.FromPage = loPrintDialog.PrinterSettings.FromPage
                    Document.PrinterSettings.ToPage = loPrintDialog.PrinterSettings.ToPage
                Case PrintRange.Selection
                    Document.PrinterSettings.FromPage = CurPageNO
                    Document.PrinterSettings.ToPage = CurPageNO
            End Select
            ' STPage and ENDPage bound RenderPage's walk. For pages 3 to 5, MaximumPage becomes 3
            ' and rendering starts at page 3.
            STPage = Document.PrinterSettings.FromPage
            ENDPage = Document.PrinterSettings.ToPage
            Document.PrinterSettings.MaximumPage = ENDPage - STPage + 1
            CurrentPageNumberForRender = STPage

            Document.DocumentName = Main.C_ZENTEVEL & ": " & PreviewTitle.Trim
            Document.DefaultPageSettings.PaperSize = loPrintDialog.PrinterSettings.DefaultPageSettings.PaperSize

            ' A failing print is reported in a message box and not rethrown. The handler is
            ' removed afterwards in either case.
            Try
                Document.Print()
            Catch PrEx As Exception
                MsgBox(PrEx.Message.ToString)
            End Try
            RemoveHandler Document.PrintPage, AddressOf RenderPage
        End If
        loPrintDialog.Dispose()
        loPrintDialog = Nothing

    End Sub
    ''' <summary>
    ''' Reads the default printer's paper name and uses its first two characters, trimmed and
    ''' upper-cased. "A4" gives height 1000 and type A4; every other paper gives height 980 and type
    ''' LETTER.
    ''' </summary>
    Public Sub SetPageSize()
        Dim oPrDoc As New Printing.PrintDocument()
        Dim [cType] As String
        [cType] = oPrDoc.DefaultPageSettings.PaperSize.PaperName.Substring(0, 2).Trim.ToUpper
        Select Case [cType]
            Case "A4"
                PageWidth = oPrDoc.DefaultPageSettings.PaperSize.Width
                PageHeight = 1000
                PageType = "A4"
            Case Else
                PageWidth = oPrDoc.DefaultPageSettings.PaperSize.Width
                PageHeight = 980
                PageType = "LETTER"
        End Select

    End Sub
    ''' <summary>
    ''' Page numbers are 1-based. A number above the page count reports "Er122" through Main.mse and
    ''' selects page 1 instead. The chosen number is also stored in the shared info object.
    ''' </summary>
    Public Sub SelectPage(ByVal lnPageNumber As Integer)
        If lnPageNumber > Pages.Count Then
            Main.mse("Er122")
            CurrentPage = CType(Pages(0), RepSysPage)
            oRepSysInfo.CurrentPageNumber = 1
        Else
            CurrentPage = CType(Pages(lnPageNumber - 1), RepSysPage)
            oRepSysInfo.CurrentPageNumber = lnPageNumber
        End If
    End Sub
    ''' <summary>
    ''' Assigns a font to a code; an unknown code is only reported, and nothing is stored.
    ''' </summary>
    Public Sub SetFont(ByVal cFontType As String, ByVal loFont As Font)
        Select Case cFontType
            Case "1"
                Font1 = loFont
            Case "2"
                Font2 = loFont
            Case "3"
                Font3 = loFont
            Case "4"
                Font4 = loFont
            Case "5"
                Font5 = loFont
            Case "6"
                Font6 = loFont
            Case "7"
                Font7 = loFont
            Case "8"
                Font8 = loFont
            Case "9"
                Font9 = loFont
            Case "D"
                FontDev = loFont
            Case Else
                Main.mse("Er578")
        End Select
    End Sub
    Public Sub SetPen(ByVal cPenType As String, ByVal loPen As Pen)
        Select Case cPenType
            Case "1"
                Pen1 = loPen
            Case "2"
                Pen2 = loPen
            Case "3"
                Pen3 = loPen
            Case "4"
                Pen4 = loPen
            Case "5"
                Pen5 = loPen
            Case "6"
                Pen6 = loPen
            Case Else
                Main.mse("Er586")
        End Select
    End Sub
    ''' <summary>
    ''' An unknown code is reported and returns Font1.
    ''' </summary>
    Public Function GetFont(ByVal cFontType As String) As Font
        Dim loFont As Font
        Select Case cFontType
            Case "1"
                loFont = Font1
            Case "2"
                loFont = Font2
            Case "3"
                loFont = Font3
            Case "4"
                loFont = Font4
            Case "5"
                loFont = Font5
            Case "6"
                loFont = Font6
            Case "7"
                loFont = Font7
            Case "8"
                loFont = Font8
            Case "9"
                loFont = Font9
            Case "D"
                loFont = FontDev
            Case Else
                Main.mse("Er438")
                loFont = Font1
        End Select
        Return loFont
    End Function
    Public Sub SetBrush(ByVal cBrushType As String, ByVal loBrush As Brush)
        Select Case cBrushType
            Case "1"
                Brush1 = loBrush
            Case "2"
                Brush2 = loBrush
            Case "3"
                Brush3 = loBrush
            Case Else
                Main.mse("Er785")
        End Select
    End Sub
    Public Sub SetCurRepSet(ByVal loNewCurRepSet As spReportSettings)
        CurRepSet = loNewCurRepSet
    End Sub
    ''' <summary>
    ''' Fits text into at most three lines, StrA, StrB and StrC. It splits first at CR characters,
    ''' skipping each CR together with the one character after it, then by the pieces
    ''' Main.GetArrayStringForPrint returns for cFont and width nLength. Empty or blank text leaves
    ''' all three lines empty. Example: "Name", CR LF, "Street", CR LF, "City", each fitting in one
    ''' piece, gives StrA "Name", StrB "Street" and StrC "City".
    ''' </summary>
    Public Sub Get3StringsFromOne(ByVal lsStr As String, ByVal cFont As Font, ByVal nLength As Integer, ByRef StrA As String, ByRef StrB As String, ByRef StrC As String)
        Dim arrStr As ArrayList
        Dim lsSlider As String = lsStr.Trim
        StrA = "" : StrB = "" : StrC = ""
        If lsSlider.Length = 0 Then Exit Sub
        If lsSlider.IndexOf(Chr(13)) > 0 Then
            StrA = lsSlider.Substring(0, lsSlider.IndexOf(Chr(13)))
            lsSlider = lsSlider.Substring(lsSlider.IndexOf(Chr(13)) + 2)
            arrStr = Main.GetArrayStringForPrint(StrA, cFont, nLength)
            ' First paragraph: with one piece, StrA keeps the whole paragraph. Two pieces fill
            ' StrA and StrB. Three or more pieces fill all three lines and end the method.
            Select Case arrStr.Count
                Case 1
                Case 2
                    StrA = CStr(arrStr.Item(0))
                    StrB = CStr(arrStr.Item(1))
                Case Else
                    StrA = CStr(arrStr.Item(0))
                    StrB = CStr(arrStr.Item(1))
                    StrC = CStr(arrStr.Item(2))
                    Exit Sub
            End Select
            ' A second break was found. The middle paragraph goes to StrB if that is still free,
            ' otherwise to StrC. If it splits and StrB is free, its first two pieces take StrB and
            ' StrC.
            If lsSlider.IndexOf(Chr(13)) > 0 Then
                Dim [cStr] As String = lsSlider.Substring(0, lsSlider.IndexOf(Chr(13)))
                lsSlider = lsSlider.Substring(lsSlider.IndexOf(Chr(13)) + 2)
                arrStr = Main.GetArrayStringForPrint([cStr], cFont, nLength)
                Select Case arrStr.Count
                    Case 1
                        If StrB.Length = 0 Then
                            StrB = [cStr]
                        Else
                            StrC = [cStr] : Exit Sub
                        End If
                    Case Else
                        If StrB.Length = 0 Then
                            StrB = CStr(arrStr.Item(0)) : StrC = CStr(arrStr.Item(1)) : Exit Sub
                        End If
                        StrC = CStr(arrStr.Item(0)) : Exit Sub
                End Select
                ' Only reached when the middle paragraph went into StrB. The rest of the text,
                ' including any further breaks, becomes StrC, or its first piece if it splits.
                arrStr = Main.GetArrayStringForPrint(lsSlider, cFont, nLength)
                Select Case arrStr.Count
                    Case 1
                        StrC = lsSlider
                    Case Else
                        StrC = CStr(arrStr.Item(0))
                End Select
                Exit Sub
            Else
                ' There is no second break. If StrB is free, the rest fills StrB, and StrC too if
                ' it splits; otherwise its first piece becomes StrC.
                arrStr = Main.GetArrayStringForPrint(lsSlider, cFont, nLength)
                Select Case arrStr.Count
                    Case 1
                        If StrB.Length = 0 Then
                            StrB = CStr(arrStr.Item(0))
                        Else
                            StrC = CStr(arrStr.Item(0)) : Exit Sub
                        End If
                    Case Else
                        If StrB.Length = 0 Then
                            StrB = CStr(arrStr.Item(0)) : StrC = CStr(arrStr.Item(1)) : Exit Sub
                        End If
                        StrC = CStr(arrStr.Item(0)) : Exit Sub
                End Select
            End If
        Else
            ' There is no break at all, so up to the first three pieces fill the three lines and
            ' any further pieces are dropped.
            arrStr = Main.GetArrayStringForPrint(lsSlider, cFont, nLength)
            StrA = CStr(arrStr.Item(0))
            If arrStr.Count > 1 Then StrB = CStr(arrStr.Item(1))
            If arrStr.Count > 2 Then StrC = CStr(arrStr.Item(2))
        End If

    End Sub
    ''' <summary>
    ''' Sets SubPagesCount on runs of pages. Each run starts at a page whose SubPageNumber is 1 and
    ''' takes in the following pages up to the next such page. Every page in a run gets the run's
    ''' length, rewritten as the run grows. Example: SubPageNumber 1, 2, 3, 1 gives SubPagesCount 3,
    ''' 3, 3, 1.
    ''' </summary>
    Public Sub ReCalcSubPages()
        Dim I As Integer
        Dim oPage As RepSysPage
        Dim oPg As RepSysPage
        Dim nPSCount As Integer
        Dim nPSStart As Integer = 0
        Dim nPSNumb As Integer

        For I = 1 To Pages.Count
            oPage = CType(Pages(I - 1), RepSysPage)
            If oPage.SubPageNumber = 1 Then
                nPSNumb = 1 : nPSStart = I : nPSCount = 1 : oPage.SubPagesCount = 1
            Else
                nPSNumb = nPSNumb + 1 : nPSCount = nPSCount + 1
                For J As Integer = nPSStart To I
                    oPg = CType(Pages(J - 1), RepSysPage)
                    oPg.SubPagesCount = nPSCount
                Next
            End If
        Next I
    End Sub
    ''' <summary>
    ''' Resets the shared info before each preview or print: numbering starts at page 1 and the
    ''' count comes from Pages. Pages added later are only counted at the next call.
    ''' </summary>
    Private Sub PrintInit()

        oRepSysInfo.FirstPageNumber = 1 'the printer will always start on the first page
        oRepSysInfo.CurrentPageNumber = 1
        oRepSysInfo.PagesCount = Pages.Count

    End Sub
    ''' <summary>
    ''' PrintPage handler that draws the page at CurrentPageNumberForRender and advances it until
    ''' ENDPage. Example for the range 2 to 3: the first call draws page 2 and asks for more; the
    ''' second draws page 3, resets the counter to 1 and stops.
    ''' </summary>
    Private Sub RenderPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        Try
            Dim oPage As RepSysPage = CType(Pages.Item(CurrentPageNumberForRender - 1), RepSysPage)

            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            e.Graphics.TextRenderingHint = TextRenderingHint.AntiAlias

            If IsPreview Then
                _RenderCurrentPage(e.Graphics, oPage)
            Else
                ' Printed pages go through PrintOnPicture. The HasMorePages value it copies back
                ' is overwritten below, so the range logic here decides whether more pages follow.
                PrintOnPicture(sender, e, Sub(oSender As Object, ePicture As PrintPageEventArgs) _RenderCurrentPage(ePicture.Graphics, oPage))
            End If

            If CurrentPageNumberForRender = ENDPage Then 'the last page has been reached, we cannot increment the currentpagenumber
                ' Resetting to the first page lets the next rendering pass start from page 1
                ' again.
                CurrentPageNumberForRender = oRepSysInfo.FirstPageNumber
                e.HasMorePages = False
                e.Graphics.Flush()
            Else
                CurrentPageNumberForRender += 1
                e.HasMorePages = True 'the printer has more pages to render
            End If
        Catch PrEx As Exception
            ' Errors are shown in a message box and not rethrown.
            MsgBox(PrEx.Message.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' mono's printer pages place text in points, not in the page's hundredths of an inch as they
    ''' do lines, and drop a string whose box is only as tall as its font: a printed page is drawn
    ''' by its handler on a picture (3 pixels to the hundredth) first, and the handler's
    ''' HasMorePages is the printed page's.
    ''' </summary>
    Friend Shared Sub PrintOnPicture(ByVal sender As Object, ByVal e As PrintPageEventArgs, ByVal PrintPage As PrintPageEventHandler)
        ' The bitmap is three times the page bounds; for bounds of 850 by 1100 it is 2550 by 3300
        ' pixels.
        Using oPicture As New Bitmap(e.PageBounds.Width * 3, e.PageBounds.Height * 3)
            ' At 100 dpi, fonts given in points convert at 100 pixels per inch. The scale of 3
            ' below enlarges everything the handler draws, so one hundredth of an inch covers 3
            ' pixels and text keeps its size once the bitmap is shrunk back.
            oPicture.SetResolution(100, 100)
            Using oGraphics As Graphics = Graphics.FromImage(oPicture)
                ' White background, because the whole bitmap is laid over the page.
                oGraphics.Clear(Color.White)
                oGraphics.ScaleTransform(3, 3)
                oGraphics.SmoothingMode = SmoothingMode.AntiAlias
                oGraphics.TextRenderingHint = TextRenderingHint.AntiAlias
                ' Uses the same margins, bounds and settings as the real page, but with the
                ' bitmap's graphics.
                Dim ePicture As New PrintPageEventArgs(oGraphics, e.MarginBounds, e.PageBounds, e.PageSettings)
                PrintPage(sender, ePicture)
                e.HasMorePages = ePicture.HasMorePages
            End Using
            ' Shrinks the bitmap back to the page bounds, drawn from the page origin.
            e.Graphics.DrawImage(oPicture, 0, 0, e.PageBounds.Width, e.PageBounds.Height)
        End Using
    End Sub
    ''' <summary>
    ''' Draws in layers: filled boxes first, then text, then lines, then images, so each later layer
    ''' covers the earlier ones.
    ''' </summary>
    Private Sub _RenderCurrentPage(ByVal loGraphics As Graphics, ByVal loPage As RepSysPage)

        Dim I As Integer
        Dim oBox As RepSysBox
        Dim oImage As RepSysImage
        Dim oLine As RepSysLine
        Dim oText As RepSysText
        Dim SrcRect As Rectangle
        Dim DestRect As Rectangle

        For I = 0 To loPage.Boxes.Count - 1
            oBox = CType(loPage.Boxes.Item(I), RepSysBox)
            _DrawBox(loGraphics, oBox.X1, oBox.X2, oBox.Y1, oBox.Y2, oBox.Brush)
        Next I

        For I = 0 To loPage.Texts.Count - 1
            oText = CType(loPage.Texts.Item(I), RepSysText)
            _DrawField(loGraphics, oText.X1, oText.X2, oText.Y1, oText.Y2, oText.Text, oText.Align, oText.Font)
        Next I

        For I = 0 To loPage.Lines.Count - 1
            oLine = CType(loPage.Lines.Item(I), RepSysLine)
            _DrawLine(loGraphics, oLine.X1, oLine.X2, oLine.Y1, oLine.Y2, oLine.Pen)
        Next I
        If loPage.Images.Count > 0 Then
            loGraphics.SmoothingMode = SmoothingMode.AntiAlias
            loGraphics.TextRenderingHint = TextRenderingHint.AntiAlias
        End If
        For I = 0 To loPage.Images.Count - 1
            oImage = CType(loPage.Images.Item(I), RepSysImage)
            If oImage.IsScalled Then
                SrcRect = New Rectangle(0, 0, oImage.MyImage.Width, oImage.MyImage.Height)
                ' Scaled images take the width X2 − X1 and keep their aspect ratio; Y2 is not
                ' used. A 200 by 100 image with X1 10 and X2 110 is drawn 100 wide and 50 high.
                DestRect = New Rectangle(oImage.X1, oImage.Y1, oImage.X2 - oImage.X1, CInt(oImage.MyImage.Height * ((oImage.X2 - oImage.X1) / oImage.MyImage.Width)))
                loGraphics.DrawImage(oImage.MyImage, DestRect, SrcRect, GraphicsUnit.Pixel)
            Else
                ' Unscaled images are drawn at their own size, starting at X1, Y1.
                loGraphics.DrawImageUnscaled(oImage.MyImage, oImage.X1, oImage.Y1)
            End If
        Next I

        oText = Nothing : oLine = Nothing : oBox = Nothing : oImage = Nothing

    End Sub
    ''' <summary>
    ''' Places one text field in its box. Horizontal alignment is passed to the StringFormat.
    ''' Vertical alignment comes from the choice of layout rectangle, which uses the gap between the
    ''' font's line spacing and ascent, converted to font size units. Example: line spacing 2400,
    ''' ascent 1900 and em height 2000 at size 10 give a gap of 500 × 10 / 2000 = 2.5.
    ''' </summary>
    Private Sub _DrawField(ByVal loGraphics As Graphics, ByVal nX1 As Single, ByVal nX2 As Integer, ByVal nY1 As Single, ByVal nY2 As Integer, ByVal cText As String, ByVal loTextAlign As ContentAlignment, ByVal loFont As Font)

        Dim nTextTop As Integer = loFont.FontFamily.GetCellAscent(loFont.Style)
        Dim nTextDescent As Integer = loFont.FontFamily.GetCellDescent(loFont.Style)
        Dim nLSpasing As Integer = loFont.FontFamily.GetLineSpacing(loFont.Style)
        Dim loBrush As Brush = Brushes.Black
        Dim oStr As StringFormat
        Dim Tabs As Single()
        Dim ActualyHeight As Single

        Dim r As System.Drawing.RectangleF
        r.X = nX1

        ' Bottom alignment: the rectangle starts one font height above the box's bottom, moved
        ' down by the gap, but never higher than the gap above the top edge. It always ends at the
        ' bottom edge.
        If loTextAlign = ContentAlignment.BottomCenter Or loTextAlign = ContentAlignment.BottomLeft Or loTextAlign = ContentAlignment.BottomRight Then
            ActualyHeight = CSng((nLSpasing - nTextTop) * CSng(loFont.Size) / CSng(loFont.FontFamily.GetEmHeight(loFont.Style)))
            r.Y = CSng(nY2 * CurRepSetKY + CurRepSetLY - loFont.Height) + ActualyHeight
            If r.Y + ActualyHeight < nY1 * CSng(CurRepSetKY) + CurRepSetLY Then
                r.Y = nY1 * CSng(CurRepSetKY) + CurRepSetLY - ActualyHeight
            End If
            r.Height = CSng(nY2 * CurRepSetKY + CurRepSetLY) - r.Y
        ElseIf loTextAlign = ContentAlignment.MiddleCenter Or loTextAlign = ContentAlignment.MiddleLeft Or loTextAlign = ContentAlignment.MiddleRight Then
            r.Y = CSng((((nY2 + nY1) * CSng(CurRepSetKY)) / 2) + CurRepSetLY - (loFont.Height) / 2)
            r.Height = loFont.Height
        Else
            ' Top and any other alignment: the rectangle starts the gap above the top edge and is
            ' taller by the same amount, so it ends at the box's bottom.
            ActualyHeight = CSng((nLSpasing - nTextTop) * CSng(loFont.Size) / CSng(loFont.FontFamily.GetEmHeight(loFont.Style)))
            r.Y = nY1 * CSng(CurRepSetKY) + CurRepSetLY - ActualyHeight
            r.Height = (nY2 - nY1) * CSng(CurRepSetKY) + ActualyHeight
        End If
        r.Width = (nX2 - nX1) * CSng(CurRepSetKX)
        Dim l_nX1 As Integer = CInt(nX1 * CSng(CurRepSetKX) + CurRepSetLX)
        Dim l_nY1 As Integer = CInt((nY1 * CSng(CurRepSetKY)) + CurRepSetLY)
        Dim l_nHeight As Integer = CInt((nY2 - nY1) * CSng(CurRepSetKY))
        Dim l_nWidth As Integer = CInt((nX2 - nX1) * CSng(CurRepSetKX))

        Dim r1 As Rectangle
        r1.X = CInt(r.X)
        r1.Y = CInt(r.Y)
        r1.Height = CInt(r.Height)
        r1.Width = CInt(r.Width)

        'Set Aligment
        oStr = CType(StringFormat.GenericTypographic.Clone, StringFormat)
        ' The typographic format is cloned above so these settings do not change the shared
        ' instance. Right alignments map to Far, centre alignments to Center, and everything else
        ' to Near.
        If loTextAlign = ContentAlignment.BottomRight Or loTextAlign = ContentAlignment.MiddleRight Or loTextAlign = ContentAlignment.TopRight Then
            oStr.Alignment = StringAlignment.Far
        ElseIf loTextAlign = ContentAlignment.BottomCenter Or loTextAlign = ContentAlignment.MiddleCenter Or loTextAlign = ContentAlignment.TopCenter Then
            oStr.Alignment = StringAlignment.Center
        Else
            oStr.Alignment = StringAlignment.Near
        End If
        ' NoWrap keeps the field on one line even when the text is wider than the rectangle.
        oStr.FormatFlags = StringFormatFlags.NoWrap
        ' Six tab stops, 50 units apart, at 50 through 300 from the rectangle's left edge.
        Tabs = New Single() {50.0F, 50.0F, 50.0F, 50.0F, 50.0F, 50.0F}

        oStr.SetTabStops(0.0F, Tabs)
        'Print Text
        loGraphics.DrawString(cText, loFont, loBrush, r, oStr)

        loBrush = Nothing
    End Sub
    Private Sub _DrawLine(ByVal loGraphics As Graphics, ByVal nX1 As Single, ByVal nX2 As Single, ByVal nY1 As Single, ByVal nY2 As Single, ByVal nPen As Pen)
        loGraphics.DrawLine(nPen, nX1, nY1, nX2, nY2)
    End Sub
    ''' <summary>
    ''' Filled from the top-left corner, with width and height taken from the differences between
    ''' the corners.
    ''' </summary>
    Private Sub _DrawBox(ByVal loGraphics As Graphics, ByVal nX1 As Single, ByVal nX2 As Single, ByVal nY1 As Single, ByVal nY2 As Single, ByVal nBrush As Brush)
        loGraphics.FillRectangle(nBrush, nX1, nY1, nX2 - nX1, nY2 - nY1)
    End Sub
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Releases the preview form and the preview document, and drops CurRepSet and the info object.
    ''' The fonts, pens and brushes come from callers and are left untouched.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not FrPreview Is Nothing Then
                FrPreview.Dispose()
                FrPreview = Nothing
            End If
            If Not Document Is Nothing Then
                Document.Dispose()
                Document = Nothing
            End If
            If Not FrPreview Is Nothing Then
                FrPreview.Dispose()
                FrPreview = Nothing
            End If
            CurRepSet = Nothing
            oRepSysInfo = Nothing
        End If
    End Sub
    ''' <summary>
    ''' The preview form's handle is destroyed when its window closes, and this is passed on to
    ''' owners as PreviewClosed.
    ''' </summary>
    Private Sub FrPreview_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrPreview.HandleDestroyed
        RaiseEvent PreviewClosed()
    End Sub

End Class
