' Shows a report as a paged print preview in a resizable form, with a toolbar for page and zoom
' and buttons to print or close. The owner must call SetPrintSub before the form is shown, because
' it builds the PrintDocument, attaches the owner's page handler and stores the report settings
' that FormShown and the page-change handler read. A toolbar page change writes the new page into
' those shared settings and redraws the preview. Printing is left to the owner through
' OnPrintToPrinter. Closing after a print returns DialogResult.Yes, and when the handle is
' destroyed the handler is detached and the document disposed.
Imports System.Drawing.Printing

Public Class FrPreview
    Inherits ZENTEVEL.bsFormRf
    Public Event OnPrintToPrinter()
    Dim CurGraphics As System.Drawing.Graphics
    Dim lBrushRules, BrushTest As Brush
    Dim CurRepSet As spReportSettings
    ''' <summary>
    ''' FormNew runs inside the constructor, so it always sees "100%" here; assigning either field
    ''' later has no effect unless SetZoom is called.
    ''' </summary>
    Public DefZoom As String = "100%"
    Public DevZoom As String = "100%"
    ''' <summary>
    ''' Copied to the preview control only in FormNew, so later changes must go through
    ''' SetShowMarker.
    ''' </summary>
    Public IsShowMarker As Boolean = False
    ''' <summary>
    ''' Kept so FormHandleDestroyed can remove exactly the handler that SetPrintSub added.
    ''' </summary>
    Private AddressOfSub As PrintPageEventHandler
    Private arPages1500Count As Integer
    ''' <summary>
    ''' Set by the print button; it turns a later close into DialogResult.Yes.
    ''' </summary>
    Private IsPrinted As Boolean = False

    Public Sub New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        PcUgol.Image = IC.Ugol
        PcUgol.Visible = False

        Me.Left = oFrMain.Left + 1
        Me.Top = oFrMain.Top
        SetSize(oFrMain.Width - 112, oFrMain.Height - 75, 400, 100)
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        ' Development sessions start at DevZoom, all others at DefZoom.
        If IsDev Then
            TbPreview.SetZoom(Me.DevZoom)
        Else
            TbPreview.SetZoom(Me.DefZoom)
        End If

        Me.PreviewControl.IsShowMarker = Me.IsShowMarker
        ' Reads the value back from the toolbar so the preview control and toolbar show the same
        ' zoom.
        SetPreviewZoom(TbPreview.GetZoom)
        ' User painting with double buffering so the form redraws without flicker.
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        RePos()
    End Sub

    Public Sub SetZoom(ByVal sZoom As String)
        DefZoom = sZoom
        DevZoom = sZoom
        TbPreview.SetZoom(sZoom)
        SetPreviewZoom(TbPreview.GetZoom)
    End Sub

    Public Sub SetShowMarker(ByVal lIsShowMarker As Boolean)
        Me.IsShowMarker = lIsShowMarker
        PreviewControl.IsShowMarker = IsShowMarker
    End Sub

    ''' <summary>
    ''' Needs CurRepSet from SetPrintSub, and always starts the preview at page 1.
    ''' </summary>
    Private Sub FormShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        TbPreview.SetCurrentPage(1)
        TbPreview.SetLastPage(CurRepSet.PagesCount)
        Me.Cursor = Cursors.Default
        TbPreview.Focus()
    End Sub

    Public Sub SetPrintSub(ByRef lAddressOfSub As PrintPageEventHandler, ByRef AddressOfBeginPrint As PrintEventHandler,
      ByVal ReportSettings As spReportSettings, ByVal lcWindowText As String,
      ByVal narPages1500Count As Integer)

        Me.Text = lcWindowText
        CurRepSet = ReportSettings
        arPages1500Count = narPages1500Count
        ' The toolbar briefly shows the stored page, but PageCurrent is reset to 1 below and
        ' FormShown moves the toolbar to page 1.
        TbPreview.SetCurrentPage(CurRepSet.PageCurrent)
        TbPreview.SetLastPage(CurRepSet.PagesCount)
        SetControls()
        lBrushRules = Brushes.Blue
        BrushTest = Brushes.Green
        ' A PreviewPrintController renders pages to images for the preview control instead of
        ' sending them to a printer.
        Dim PrevController As New PreviewPrintController
        pd = New PrintDocument
        pd.PrintController = PrevController
        PreviewControl.Document = pd
        AddressOfSub = lAddressOfSub

        AddHandler pd.PrintPage, lAddressOfSub
        pd.PrinterSettings.PrinterName = SI.DefPrinterName
        ' SI.DefPrinterPage is an index into that list and must be in range for that printer. A
        ' paper of no size (CUPS lists its custom size first, at index 0) keeps the printer's default.
        If pd.PrinterSettings.PaperSizes.Item(SI.DefPrinterPage).Width > 0 Then pd.PrinterSettings.DefaultPageSettings.PaperSize = pd.PrinterSettings.PaperSizes.Item(SI.DefPrinterPage)
        ' The preview is always portrait, whatever the printer's default.
        pd.DefaultPageSettings.Landscape = False

        ' The printable range runs from 1 to the given count, so a count of 3 allows pages 1 to 3.
        pd.PrinterSettings.MaximumPage = arPages1500Count
        pd.PrinterSettings.FromPage = 1
        pd.PrinterSettings.ToPage = arPages1500Count
        CurRepSet.PageCurrent = 1
        pd.PrinterSettings.PrintRange = PrintRange.AllPages
        pd.DocumentName = C_ZENTEVEL & ": " & CS_1500FORM

        ' The same paper is also set on the document's own page settings, which the preview uses
        ' for each page.
        If pd.PrinterSettings.PaperSizes.Item(SI.DefPrinterPage).Width > 0 Then pd.DefaultPageSettings.PaperSize = pd.PrinterSettings.PaperSizes.Item(SI.DefPrinterPage)
    End Sub

    Private Sub SetControls()
    End Sub

    Private Sub TbPreviewCurrentPageChanged(ByVal lnNewPage As Integer) Handles TbPreview.OnPreviewCurrentPageChanged
        ' The new page is stored in the shared settings before the redraw, so the preview is
        ' rendered for that page.
        CurRepSet.PageCurrent = lnNewPage
        SetControls()
        PreviewControl.InvalidatePreview()
    End Sub

    Private Sub TbPreviewZoomChanged(ByVal lcNewZoom As String) Handles TbPreview.OnPreviewZoomChanged
        SetPreviewZoom(lcNewZoom)
    End Sub

    Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        ' Only raises the event; the owner does the actual printing.
        IsPrinted = True
        RaiseEvent OnPrintToPrinter()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        ' Without a print, DialogResult is left as it was.
        If IsPrinted Then DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    ''' <summary>
    ''' A development-only marker tool: a left click sets the marker's origin, a right click sets
    ''' its width from that origin, both in pixels and in report units. The report units subtract a
    ''' 10-pixel margin and divide by the fixed factor, so a client X of 393 gives (393 - 10) /
    ''' 3.833707 ≈ 99.9, which CInt rounds to 100.
    ''' </summary>
    Private Sub PreviewControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviewControl.Click
        If Not IsDev Then Exit Sub
        Dim Y, X As Integer
        Dim Pnt As Point
        ' Scroll offsets are added so the report units count from the page, not from the visible
        ' area.
        Pnt = PreviewControl.PointToClient(New Point(MousePosition.X + PreviewControl.HorizontalScrollBarValue, MousePosition.Y + PreviewControl.VerticalScrollBarValue))
        Dim YM As Integer = CInt((Pnt.Y - 10) / 3.833707)
        Dim XM As Integer = CInt((Pnt.X - 10) / 3.833707)
        Pnt = PreviewControl.PointToClient(New Point(MousePosition.X, MousePosition.Y))
        Y = Pnt.Y
        X = Pnt.X
        If PreviewControl.IsMouseLastClickedLeft Then
            PreviewControl.MrkRptY = YM
            PreviewControl.MrkRptX = XM
            PreviewControl.MrkGrX = X
            ' The stored graphic Y is raised by the marker's height.
            PreviewControl.MrkGrY = Y - PreviewControl.MrkGrHeight
        End If
        If PreviewControl.IsMouseLastClickedRight Then
            PreviewControl.MrkRptWidth = XM - PreviewControl.MrkRptX
            PreviewControl.MrkGrWidth = X - PreviewControl.MrkGrX
        End If
        TbPreview.SetInfo("Rec Y:" & PreviewControl.MrkRptY.ToString & ", X:" &
                    PreviewControl.MrkRptX.ToString & ", W:" &
                    PreviewControl.MrkRptWidth.ToString & ", H:" & PreviewControl.MrkRptHeight.ToString & " MsX:" & MousePosition.X.ToString)
        PreviewControl.Invalidate()
    End Sub

    ''' <summary>
    ''' The preview fills the client area except for a 41-pixel strip at the bottom that holds the
    ''' toolbar and the buttons, with Close at the right edge and Print to its left.
    ''' </summary>
    Public Overrides Sub RePos()
        SuspendLayout()
        Dim X3 As Integer
        Dim Y3 As Integer = ClientSize.Height - BtClose.Height - 3
        X3 = 5
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width
        PreviewControl.Left = 1
        PreviewControl.Top = 1
        PreviewControl.Width = ClientSize.Width
        PreviewControl.Height = ClientSize.Height - 41
        TbPreview.Left = 0
        TbPreview.Top = ClientSize.Height - 30
        BtPrint.Left = ClientSize.Width - BtClose.Width - BtPrint.Width - 10
        BtPrint.Top = Y3
        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = Y3
        ResumeLayout(False)
    End Sub

    Private Sub FrPreview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub
    Public Sub SetPreviewZoom(ByVal lcNewZoom As String)
        ' Matching ignores case and surrounding spaces; any value not listed leaves the zoom
        ' unchanged.
        lcNewZoom = lcNewZoom.ToUpper.Trim
        Select Case lcNewZoom
            Case "AUTO"
                PreviewControl.AutoZoom = True
            Case "100%"
                PreviewControl.Zoom = 1
            Case "200%"
                PreviewControl.Zoom = 2
            Case "400%"
                PreviewControl.Zoom = 4
        End Select
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object,
                                  ByVal e As EventArgs) Handles MyBase.HandleDestroyed
        ' The document is released here, so SetPrintSub must run again before it can be previewed
        ' again.
        If IsPrinted Then DialogResult = Windows.Forms.DialogResult.Yes
        RemoveHandler pd.PrintPage, AddressOfSub
        pd.PrintController = Nothing
        pd.Dispose()
        pd = Nothing
    End Sub
End Class
