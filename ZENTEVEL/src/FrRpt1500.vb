' Builds a printable page for each claim on either the CMS-1500 or the UB-04 form, for preview or
' for a printer. The constructor fixes the claim type and billing level, and FormNew then builds
' the claim data once through GetRep1500 and fills the saved layout list. Preview and printing
' both go through PrintPage. PrintPage can draw the form's background image, then passes the claim
' at CurRepSet.PageCurrent to PrintRptCMS1500 or PrintRptUB04 and moves the page counter on. The
' public Draw helpers map form coordinates through CurRepSet and draw on CurGraphics, which only
' PrintPage sets. PrintInit and the IsPrint flag must be set before drawing, because they choose
' the brushes.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Public Class FrRpt1500
    Inherits bsFormRf

    ' Rep1500Form.ClaimType 1: the claims came from the CMS-1500 grid (2 is UB-04).
    Private Const M_CMS1500 As Integer = 1
    Public AllPages As Integer = 0
    ''' <summary>
    ''' Set to True once the user confirms the print dialog. BtClose_Click and Form_HandleDestroyed
    ''' turn it into DialogResult.Yes for the caller.
    ''' </summary>
    Public IsPrinted As Boolean = False


    ''' <summary>
    ''' PrintInit makes this Blue when ChPrintDataInRed is checked and Black otherwise.
    ''' </summary>
    Private lBrushDataPreview As Brush 'For Data on Preview Reports
    Private lBrushDataPrint As Brush 'For Data on Print Reports
    Private lBrushPrint As Brush '(Black)'For lines and texts on Print Form

    Private lBrushRules As Brush 'For Reports Setup Edit
    Private lBrushDataRectangle As Brush 'Square to fill around Fields

    ''' <summary>
    ''' Graphics of the page being rendered. PrintPage assigns it, and every Draw helper reads it.
    ''' </summary>
    Private CurGraphics As Graphics
    Private dsReportData As DataSet

    ''' <summary>
    ''' Text that DrawTickMark draws in the Wingdings font.
    ''' </summary>
    Private lcYes As String = "ü"

    ''' <summary>
    ''' Active layout. KX and KY are scale factors, LX and LY are offsets, and PageCurrent and
    ''' PagesCount drive the page loop.
    ''' </summary>
    Private CurRepSet As spReportSettings


    ''' <summary>
    ''' Holds one entry per page, in the same order as arPages1500. Only the array matching
    ''' ClaimType is filled.
    ''' </summary>
    Private aClaimsDataCMS1500() As RptCMS1500Data
    Private aClaimsDataUB04() As RptUB04Data
    'Variables for Shifting X,Y for BackGround Original rpt
    Private pr As System.Windows.Forms.PrintPreviewControl
    Private IdClaim As Integer
    ''' <summary>
    ''' Horizontal shift added to the background image's X: -3 when IsNPI2, otherwise -4.
    ''' </summary>
    Private Page1LX As Integer
    Private Page2LY As Integer
    Private Page2LX As Integer

    ''' <summary>
    ''' IsPrint makes DrawField and DrawTickMark use lBrushDataPrint; otherwise they use
    ''' lBrushDataPreview.
    ''' </summary>
    Private IsPreview, IsPrint As Boolean
    Private StrRectangle As System.Drawing.RectangleF

    ''' <summary>
    ''' Set from typeIndex in the constructor: 0 primary, 1 secondary, 2 tertiary, 3 independent.
    ''' Any other value leaves all four False.
    ''' </summary>
    Public IsBillPrimary As Boolean
    Public IsBillSecondary As Boolean
    Public IsBillTertiary As Boolean
    Public IsBillIndependent As Boolean
    ''' <summary>
    ''' Holds one Page1500 entry per printed page. UpdateFieldProcess reads IdClaim from each entry.
    ''' </summary>
    Private arPages1500 As ArrayList
    Public PatDef As arPatDefaults.drPatDefault
    ''' <summary>
    ''' M_CMS1500 selects the 1500 path everywhere in this class; any other value selects UB-04.
    ''' </summary>
    Private ClaimType As Integer

    Private ReportName As String
    Private ReportType As String
    Private IsPrintUB04as1500 As Boolean
    Private typeIndex As Integer

    Sub New()
        _New()
    End Sub

    ''' <summary>
    ''' The fields are stored before _New runs, because FormNew reads ClaimType and arPages1500
    ''' straight away.
    ''' </summary>
    Sub New(ByVal larPages1500 As ArrayList, ByVal typeIndex As Integer, ByVal nClaimType As Integer, ByVal bIsPrintUB04as1500 As Boolean)
        arPages1500 = larPages1500
        Me.typeIndex = typeIndex
        claimType = nClaimtype
        isPrintUB04as1500 = bIsPrintUB04as1500

        ' UB-04 claims printed on the 1500 form take the CMS-1500 path, so the report name,
        ' background image and data extraction all follow the 1500 layout.
        If isPrintUB04as1500 Then claimType = M_CMS1500 ' !!!

        Select Case Me.typeIndex
            Case 0
                IsBillPrimary = True : IsBillSecondary = False : IsBillTertiary = False : IsBillIndependent = False
            Case 1
                IsBillPrimary = False : IsBillSecondary = True : IsBillTertiary = False : IsBillIndependent = False
            Case 2
                IsBillPrimary = False : IsBillSecondary = False : IsBillTertiary = True : IsBillIndependent = False
            Case 3
                IsBillPrimary = False : IsBillSecondary = False : IsBillTertiary = False : IsBillIndependent = True
        End Select
        _New()
    End Sub

    ''' <summary>
    ''' InitializeComponent must come first, because FormNew sets checkboxes, sizes and the
    ''' CmSavedSettings list.
    ''' </summary>
    Private Sub _New()
        InitializeComponent()
        FormNew()
    End Sub


    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor

        ' ReportType is also the TYPE key that filters REPSET rows in LoadCmSavedSettings and
        ' BtClose_Click.
        If ClaimType = M_CMS1500 Then
            ReportName = CS_1500FORM
            ReportType = "1500FORM"
        Else
            ReportName = CS_UB04FORM
            ReportType = "UB04"
        End If
        Text = "Report " & ReportName

        ' Starts from a fresh settings object. SetCurReport later copies the chosen saved row's
        ' scale and offset into it.
        CurRepSet = New spReportSettings

        If Main.SI.IsNPI2 Then
            Page1LX = -3
            Page2LY = 10
            Page2LX = 12
        Else
            Page1LX = -4
            Page2LY = 10
            Page2LX = 12
        End If

        IsPreview = False
        IsPrint = False
        StrRectangle = Nothing
        ' Claim data is built once, when the form is created. Every later preview or print reuses
        ' these arrays.
        Me.GetRep1500()
        LoadCmSavedSettings()

        ' Developer mode shows data in colour with a layout grid. Otherwise the developer controls
        ' are hidden and the form is narrowed to its print controls.
        If Main.IsDev Then
            ChPrintDataInRed.Checked = True
            ChPrintLayout.Checked = True
            ChPrintLayoutOriginal.Checked = False
            ChPrintFields.Checked = False
        Else
            ChPrintDataInRed.Checked = False
            ChPrintLayout.Checked = False
            ChPrintLayoutOriginal.Checked = False
            ChPrintFields.Checked = False

            Me.SpBox1.Width = 285
            Me.SpBox2.Left = 400
            Me.BtPrint.Left = 105
            Me.BtClose.Left = 200
            Me.Width = 300
        End If
        SetControls()
        WaitDelete()
    End Sub

    ''' <summary>
    ''' Restores the wait cursor that FormNew set while the claims were loading.
    ''' </summary>
    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default

        Me.BtPrint.Focus()
    End Sub

    ''' <summary>
    ''' Sets the enabled and visible state of the option checkboxes and the settings buttons from
    ''' developer mode and the current selection.
    ''' </summary>
    Public Sub SetControls()
        If Main.IsDev Then
            ChPrintDataInRed.Enabled = True
            ChPrintLayout.Enabled = True
            ChPrintLayoutOriginal.Enabled = True
            ChPrintFields.Enabled = True
            ChPrintDataInRed.Visible = True
            ChPrintLayout.Visible = True
            ChPrintLayoutOriginal.Visible = True
            ChPrintFields.Visible = True
            ' The original background is only meaningful when a layout is drawn, so unchecking the
            ' layout also clears and disables it.
            If Me.ChPrintLayout.Checked Then
                Me.ChPrintLayoutOriginal.Enabled = True
            Else
                ChPrintLayoutOriginal.Checked = False
                ChPrintLayoutOriginal.Enabled = False
            End If
        Else
            ChPrintDataInRed.Visible = False
            ChPrintLayout.Visible = True
            ChPrintLayoutOriginal.Visible = False
            ChPrintFields.Visible = False
            ChPrintLayout.Left = 15
            ChPrintLayout.Top = 115
            Me.BtSmAdd.Visible = False
            Me.BtSmEdit.Visible = False
            Me.BtSmDelete.Visible = False

            ChPrintDataInRed.Enabled = False
            ChPrintLayout.Enabled = True
            ChPrintLayoutOriginal.Enabled = True
            ChPrintFields.Enabled = False
        End If

        ' Row 1 is always the "Default" entry added by LoadCmSavedSettings, so only saved settings
        ' can be edited or deleted.
        If Me.CmSavedSettings.SelectedRow > 1 Then
            Me.BtSmEdit.Enabled = True
            Me.BtSmDelete.Enabled = True
        Else
            Me.BtSmEdit.Enabled = False
            Me.BtSmDelete.Enabled = False
        End If

        Me.BtSmAdd.Enabled = True
    End Sub

    ''' <summary>
    ''' Outside developer mode, preview always shows coloured data on the original background with
    ''' no field boxes. In developer mode the user's ticks are kept.
    ''' </summary>
    Public Sub SetOptionsPreview()
        If Main.IsDev Then
        Else
            ChPrintDataInRed.Checked = True
            ChPrintLayout.Checked = True
            ChPrintLayoutOriginal.Checked = True
            ChPrintFields.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Outside developer mode, printing uses black data, the original background and no field
    ''' boxes. ChPrintLayout stays as the user set it, so the user still chooses whether the form
    ''' image is printed.
    ''' </summary>
    Public Sub SetOptionsPrint()
        If Main.IsDev Then
        Else
            ChPrintDataInRed.Checked = False
            ChPrintLayoutOriginal.Checked = True
            ChPrintFields.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Sets preview mode, then opens FrPreview with PrintPage as its renderer. The form closes once
    ''' the preview window returns.
    ''' </summary>
    Private Sub BtPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtPreview.Click
        Me.Cursor = Cursors.WaitCursor
        IsPreview = True
        IsPrint = False
        SetOptionsPreview()
        'Init for images and colors for Preview or Print
        PrintInit()
        InitPagesImages()

        Dim fr As New FrPreview
        Try
            With fr
                ' The preview gets the page renderer, the page-counter reset in BeginPrint, the
                ' layout settings and the page count.
                .SetPrintSub(AddressOf Me.PrintPage, AddressOf Me.BeginPrint, CurRepSet, "Preview: " & ReportName, arPages1500.Count)
                If IsDev Then
                    .SetPreviewZoom("100%")
                    .SetShowMarker(True)
                End If
                ' The preview's own print button goes through PreviewPrintClicked, which restores
                ' preview state afterwards.
                AddHandler fr.OnPrintToPrinter, AddressOf PreviewPrintClicked
                RF.Run(fr)
            End With
        Catch ex As Exception
            mse("Er341:" & fr.Name & vbCr & ex.ToString)
        End Try
        Close()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' PrintInit is not called here. PrintToPrinter calls it only after the dialog is confirmed.
    ''' </summary>
    Private Sub BtPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        IsPreview = False
        IsPrint = True
        SetOptionsPrint()
        'Init for images and colors for Preview or Print
        InitPagesImages()
        PrintToPrinter()
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        ' Clears ISLAST on every setting of this type, then flags the selected saved row, so
        ' LoadCmSavedSettings reselects it next time. Leaving "Default" selected leaves no row
        ' flagged, so Default is chosen again.
        Main.DM.Execute("update REPSET set ISLAST = .F. where alltrim(TYPE)=='" & ReportType & "'")
        If CmSavedSettings.SelectedRow >= 2 Then
            Main.DM.Execute("update REPSET set ISLAST = .T. where ID=" & CmSavedSettings.Value)
        End If

        If IsPrinted Then Me.DialogResult = Windows.Forms.DialogResult.Yes
        Close()
    End Sub


    Private Sub CmSavedSettings_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmSavedSettings.SelectedIndexChanged
        SetCurReport()
        SetControls()
    End Sub

    Private Sub ChPrintLayout_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChPrintLayout.CheckedChanged
        SetControls()
    End Sub

    ''' <summary>
    ''' The setup dialog returns the saved row's id in CurID. An id above zero reloads the list and
    ''' selects that row.
    ''' </summary>
    Private Sub BtSmEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSmEdit.Click
        Dim Id As Integer = CmSavedSettings.Value
        Dim fr As New FrReportSetupEdit1500Form(Id, ReportType)

        fr.ShowDialog()
        Id = fr.CurID
        fr.Dispose()

        If Id > 0 Then
            LoadCmSavedSettings()
            CmSavedSettings.SelectRowById(Id)
        End If
        ' Runs in every case, so CurRepSet matches whatever row is now selected.
        SetCurReport()
    End Sub

    Private Sub BtSmAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSmAdd.Click
        Dim Id As Integer = 0
        Dim fr As New FrReportSetupEdit1500Form(Id, ReportType)

        fr.ShowDialog()
        Id = fr.CurID

        fr.Dispose()
        If Id > 0 Then
            LoadCmSavedSettings()
            CmSavedSettings.SelectRowById(Id)
        End If
        SetCurReport()
    End Sub

    Private Sub BtSmDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSmDelete.Click
        Dim CMsg As String = CmSavedSettings.Text.Trim
        Dim ID As Integer = CmSavedSettings.Value

        ' The "Default" entry has id -1, so it can never be deleted. After a confirmed delete the
        ' selection falls back to Default at row 1.
        If ID > 0 Then
            Dim i As Integer = MsgBox("Delete Report: " & CMsg & " ?", CStl(292), "Delete Settings")


            If i = C_MB_YES Then
                DM.RepSet.DeleteRowById(ID)
                LoadCmSavedSettings()
                CmSavedSettings.SelectRow(1)
            End If
        End If
        SetCurReport()
    End Sub

    ''' <summary>
    ''' A value below 1 means the "Default" entry. Otherwise the scale and offset are read from the
    ''' REPSET row. For example, KX=1 and LX=10 put form x=100 at 110 in DrawField.
    ''' </summary>
    Public Sub SetCurReport()
        If CmSavedSettings.Value < 1 Then
            CurRepSet.SetDefault()
        Else
            Dim dr As DataRow = Main.DM.RepSet.GetRowById(CmSavedSettings.Value)
            CurRepSet.ID = dr("ID")
            CurRepSet.Name = dr("NAME")
            CurRepSet.Type = dr("TYPE")
            CurRepSet.KX = CInt(dr("KX"))
            CurRepSet.KY = CInt(dr("KY"))
            CurRepSet.LX = CInt(dr("LX"))
            CurRepSet.LY = CInt(dr("LY"))
        End If
    End Sub

    ''' <summary>
    ''' Opens the print dialog preset to the stored printer and paper size. On OK it prints every
    ''' page through PrintPage and, outside developer mode, marks the claims processed.
    ''' </summary>
    Public Sub PrintToPrinter()
        Dim PrintDialog As New PrintDialog
        Dim printdoc As New System.Drawing.Printing.PrintDocument

        PrintDialog.Document = printdoc

        PrintDialog.PrinterSettings.PrinterName = Main.SI.DefPrinterName
        ' DefPrinterPage is an index into the printer's paper size list. A paper of no size (CUPS
        ' lists its custom size first, at index 0) keeps the printer's default.
        If printdoc.PrinterSettings.PaperSizes(Main.SI.DefPrinterPage).Width > 0 Then PrintDialog.PrinterSettings.DefaultPageSettings.PaperSize = printdoc.PrinterSettings.PaperSizes(Main.SI.DefPrinterPage)


        ' Nothing is printed or marked unless the dialog returns OK.
        If PrintDialog.ShowDialog() = DialogResult.OK Then
            IsPrinted = True
            Me.Cursor = Cursors.WaitCursor
            ' Resets the page counter and brushes before the first page is rendered.
            PrintInit()
            ' Each page is drawn on a picture first, as RepSys prints its reports.
            Dim PrintPageOnPicture As Printing.PrintPageEventHandler = Sub(oSender, ePage) RepSys.PrintOnPicture(oSender, ePage, AddressOf Me.PrintPage)
            ' The handler is added for this call and removed after Print, so repeated prints never
            ' attach it twice.
            AddHandler printdoc.PrintPage, PrintPageOnPicture
            printdoc.DefaultPageSettings.Landscape = False
            printdoc.PrinterSettings.MaximumPage = arPages1500.Count
            printdoc.PrinterSettings.FromPage = 1
            printdoc.PrinterSettings.ToPage = arPages1500.Count
            ' BeginPrint is not attached to this document, so the counter is reset here.
            CurRepSet.PageCurrent = 1
            printdoc.PrinterSettings.PrintRange = Printing.PrintRange.AllPages
            printdoc.DocumentName = C_ZENTEVEL & ": " & ReportName
            printdoc.DefaultPageSettings.PaperSize = PrintDialog.PrinterSettings.DefaultPageSettings.PaperSize

            ' Print returns after all pages are produced. PrintPage advances PageCurrent each time
            ' and stops at the last claim.
            printdoc.Print()
            RemoveHandler printdoc.PrintPage, PrintPageOnPicture
            If IsDev = False Then UpdateFieldProcess()


            Me.Cursor = Cursors.Default
        End If

        PrintDialog.Dispose()
        PrintDialog = Nothing
    End Sub

    ''' <summary>
    ''' "Default" (id -1) is always row 1, followed by this type's REPSET rows. A flagged row at
    ''' loop index i becomes row i+2; for example, the third record (i=2) is row 4. If several rows
    ''' are flagged the last one wins, and if none is flagged Default is selected.
    ''' </summary>
    Private Sub LoadCmSavedSettings()
        Dim dv As DataView = Main.DM.GetData("select * from REPSET order by NAME  where alltrim(TYPE)=='" & ReportType & "'")

        CmSavedSettings.Clear()
        CmSavedSettings.Add(-1, "Default")
        Dim i As Integer
        Dim IsLast As Integer = 1
        For i = 0 To dv.Table.Rows.Count - 1
            CmSavedSettings.Add(dv.Table.Rows(i)("ID"), dv.Table.Rows(i)("NAME"))
            If dv.Table.Rows(i)("ISLAST") Then IsLast = i + 2
        Next
        CmSavedSettings.SelectRow(IsLast)
    End Sub

    ''' <summary>
    ''' Resets the page counter to the first claim and picks the brushes. Preview data is blue or
    ''' black; printed data and form text are always black.
    ''' </summary>
    Private Sub PrintInit()
        CurRepSet.PagesCount = arPages1500.Count
        CurRepSet.PageCurrent = 1

        If ChPrintDataInRed.Checked Then
            lBrushDataPreview = Brushes.Blue
        Else
            lBrushDataPreview = Brushes.Black
        End If
        lBrushDataPrint = Brushes.Black

        lBrushPrint = Brushes.Black
        lBrushRules = Brushes.Blue
        lBrushDataRectangle = Brushes.Aquamarine

    End Sub

    ''' <summary>
    ''' Loads the background images into the shared IC cache only when they are not cached yet. Both
    ''' the original and developer variants are loaded, because PrintPage chooses between them at
    ''' draw time from ChPrintLayoutOriginal.
    ''' </summary>
    Private Sub InitPagesImages()
        If ClaimType = M_CMS1500 Then
            If Main.SI.IsNPI2 Then
                If IC.Bm1500Form_Page1N Is Nothing Then
                    IC.Bm1500Form_Page1N = RM.GetImage("1500FORM_PAGE1N.TIF")
                End If
                If IC.Bm1500Form_Page1NDev Is Nothing Then
                    IC.Bm1500Form_Page1NDev = RM.GetImage("1500FORM_PAGE1NDEV.TIF")
                End If
            Else
                If IC.Bm1500Form_Page1 Is Nothing Then
                    IC.Bm1500Form_Page1 = RM.GetImage("1500FORM_PAGE1.TIF")
                End If
                If IC.Bm1500Form_Page1Dev Is Nothing Then
                    IC.Bm1500Form_Page1Dev = RM.GetImage("1500FORM_PAGE1DEV.TIF")
                End If
            End If
        Else
            If IC.BmUB04_Page1 Is Nothing Then
                IC.BmUB04_Page1 = RM.GetImage("UB04_PAGE1.TIF")
            End If
            If IC.BmUB04_Page1Dev Is Nothing Then
                IC.BmUB04_Page1Dev = RM.GetImage("UB04_PAGE1DEV.TIF")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts the counter back to the first claim whenever a render pass starts, so each preview
    ''' redraw begins at page 1.
    ''' </summary>
    Private Sub BeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        CurRepSet.PageCurrent = 1
    End Sub

    ''' <summary>
    ''' Renders one page: first the optional background image, then the claim at PageCurrent. It
    ''' then sets HasMorePages and advances the counter.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        'Get Graphics from Print/Preview Event
        CurGraphics = e.Graphics
        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias


        If ChPrintLayout.Checked Then
            Dim lBitMap As Image
            Dim SubPageBackLine As Integer

            If ClaimType = M_CMS1500 Then
                If Main.SI.IsNPI2 Then
                    ' Vertical shift of the background image: 11 for the NPI2 1500 form, 3 for the
                    ' other layouts.
                    SubPageBackLine = 11
                    If ChPrintLayoutOriginal.Checked Then
                        lBitMap = IC.Bm1500Form_Page1N
                    Else
                        lBitMap = IC.Bm1500Form_Page1NDev
                    End If
                Else
                    SubPageBackLine = 3
                    If ChPrintLayoutOriginal.Checked Then
                        lBitMap = IC.Bm1500Form_Page1
                    Else
                        lBitMap = IC.Bm1500Form_Page1Dev
                    End If
                End If
            Else
                SubPageBackLine = 3
                If ChPrintLayoutOriginal.Checked Then
                    lBitMap = IC.BmUB04_Page1
                Else
                    lBitMap = IC.BmUB04_Page1Dev
                End If
            End If

            ' The image is drawn unscaled, using only the offsets and not KX or KY. The data is
            ' drawn afterwards so it lies on top.
            e.Graphics.DrawImageUnscaled(lBitMap, CurRepSet.LX + Page1LX, CurRepSet.LY + SubPageBackLine)
        End If


        'Print Data on Form
        If ClaimType = M_CMS1500 Then
            ' PageCurrent is 1-based, so it indexes the claim array minus one.
            Dim lPrintRpt As New PrintRptCMS1500(Me)
            lPrintRpt.PrintClaimsData1500(aClaimsDataCMS1500(CurRepSet.PageCurrent - 1))
            lPrintRpt = Nothing
            ' With three claims, page 1 draws index 0 and the counter becomes 2. Page 3 finds
            ' Length = 3 equal to the counter and ends the job.
            If aClaimsDataCMS1500.Length = CurRepSet.PageCurrent Then
                e.HasMorePages = False
            Else
                CurRepSet.PageCurrent = CurRepSet.PageCurrent + 1
                e.HasMorePages = True
            End If
        Else
            Dim lPrintRpt As New PrintRptUB04(Me)
            lPrintRpt.PrintClaimsDataUB04(aClaimsDataUB04(CurRepSet.PageCurrent - 1))
            lPrintRpt = Nothing
            If aClaimsDataUB04.Length = CurRepSet.PageCurrent Then
                e.HasMorePages = False
            Else
                CurRepSet.PageCurrent = CurRepSet.PageCurrent + 1
                e.HasMorePages = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints from inside the preview, then restores preview mode, preview options and PrintInit.
    ''' This lets the preview keep drawing with preview brushes from the first page.
    ''' </summary>
    Private Sub PreviewPrintClicked()
        IsPreview = False
        IsPrint = True
        SetOptionsPrint()


        'Init for images and colors for Preview or Print
        InitPagesImages()
        PrintToPrinter()
        SetOptionsPreview()
        IsPreview = True
        IsPrint = False
        PrintInit()
    End Sub

    ''' <summary>
    ''' Sets PROCESSED in CLAIMS for the claim behind every page, whichever pages were actually
    ''' printed.
    ''' </summary>
    Private Sub UpdateFieldProcess()
        Dim I As Integer
        Dim lIdClaim As Integer
        For I = 0 To arPages1500.Count - 1
            lIdClaim = CType(arPages1500(I), Page1500).IdClaim

            Main.DM.Execute("update CLAIMS set PROCESSED=.T. where ID=" & lIdClaim.ToString)

        Next
    End Sub

    ''' <summary>
    ''' Uses raw page coordinates, with none of the KX, KY, LX or LY mapping that DrawField applies.
    ''' </summary>
    Public Sub DrawLine(ByVal nX As Single, ByVal nY As Single, ByVal nLX As Single, ByVal nLY As Single)
        CurGraphics.DrawLine(Main.PN.PnBlue, nX, nY, nLX, nLY)
    End Sub

    ''' <summary>
    ''' Takes Y values first. The differences become positive sizes, and swap is called whenever the
    ''' second coordinate is not larger. Coordinates are used raw, without the CurRepSet mapping.
    ''' </summary>
    Public Sub DrawRectangle(ByVal Y1 As Integer, ByVal Y2 As Integer, ByVal X1 As Integer, ByVal X2 As Integer)
        Dim w, H As Integer

        If Y2 > Y1 Then
            H = Y2 - Y1
        Else
            H = Y1 - Y2
            swap(Y1, Y2)
        End If
        If X2 > X1 Then
            w = X2 - X1
        Else
            w = X1 - X2
            swap(X1, X2)
        End If
        CurGraphics.DrawRectangle(Main.PN.PnRed, X1, Y1, w, H)
    End Sub

    ''' <summary>
    ''' Shorthand for a one-line field in Courier 12, 13 units tall.
    ''' </summary>
    Public Sub DrawField(ByVal nX As Integer, ByVal nY As Integer, ByVal nX2 As Integer, ByVal TextAlign As System.Drawing.ContentAlignment, ByVal CText As String)
        'Default Font(Courier 12) && Default Ny2 = Ny + 13
        DrawField(nX, nY, nX2, nY + 13, TextAlign, CText, Main.FN.FnCourier12)
    End Sub

    Public Sub DrawField(ByVal nX As Integer, ByVal nY As Integer, ByVal nX2 As Integer, ByVal nY2 As Integer, ByVal TextAlign As System.Drawing.ContentAlignment, ByVal CText As String)
        'Default Font(Courier 12)
        DrawField(nX, nY, nX2, nY2, TextAlign, CText, Main.FN.FnCourier12)
    End Sub

    Public Sub DrawField(ByVal nX As Integer, ByVal nY As Integer, ByVal nX2 As Integer, ByVal oTextAlign As System.Drawing.ContentAlignment, ByVal sText As String, ByVal oFont As Font)
        'Default Ny2 = Ny + 13
        DrawField(nX, nY, nX2, nY + 13, oTextAlign, sText, oFont)
    End Sub

    ''' <summary>
    ''' Takes Y before X. The 5000-unit width lets the text run on one middle-left-aligned line
    ''' without being cut, in Courier 10 by default.
    ''' </summary>
    Public Sub DrawStr(ByVal Y As Integer, ByVal X As Integer, ByVal sText As String)
        DrawStr(Y, X, sText, Main.FN.FnCourier10)
    End Sub

    Public Sub DrawStr(ByVal Y As Integer, ByVal X As Integer, ByVal sText As String, ByVal oFont As Font)
        DrawField(X, Y, X + 5000, Y + 13, ContentAlignment.MiddleLeft, sText, oFont)
    End Sub

    ''' <summary>
    ''' Maps a field box from form units to the page and draws the text in it. X uses nX*KX+LX. Y
    ''' depends on the alignment, so bottom text sits on nY2, middle text is centred, and top text
    ''' starts at nY. ZY is the gap between the font's line spacing and its ascent, scaled from
    ''' design units to the font's size.
    ''' </summary>
    Public Sub DrawField(ByVal nX As Integer, ByVal nY As Integer, ByVal nX2 As Integer, ByVal nY2 As Integer, ByVal oTextAlign As System.Drawing.ContentAlignment, ByVal sText As String, ByVal oFont As Font)
        Dim Css, ifn, Ls As Integer
        Dim ZY As Single
        Dim PenText As Brush
        Dim rect As RectangleF
        Dim rc As Rectangle
        Dim rc1 As Rectangle

        ifn = oFont.FontFamily.GetCellAscent(oFont.Style)
        Css = oFont.FontFamily.GetCellDescent(oFont.Style)
        Ls = oFont.FontFamily.GetLineSpacing(oFont.Style)


        If IsPrint Then
            PenText = lBrushDataPrint
        Else
            PenText = lBrushDataPreview
        End If

        rect.X = CInt(nX * CurRepSet.KX + CurRepSet.LX)

        If oTextAlign = ContentAlignment.BottomCenter Or _
            oTextAlign = ContentAlignment.BottomLeft Or _
            oTextAlign = ContentAlignment.BottomRight Then

            'Try To Put on coor. Min between EndPoint and Start
            ZY = (Ls - ifn) * oFont.Size / oFont.FontFamily.GetEmHeight(oFont.Style)
            ' Places the text's top so that its bottom lands on nY2, then corrects it by ZY.
            rect.Y = CInt(nY2 * CurRepSet.KY + CurRepSet.LY - oFont.Height + ZY)


            ' If the text would start above the field's top, it is pinned to nY less ZY and may
            ' then overflow downward.
            If rect.Y + ZY < nY * CurRepSet.KY + CurRepSet.LY Then
                rect.Y = CInt(nY * CurRepSet.KY + CurRepSet.LY - ZY)
            End If

            rect.Height = CInt(nY2 * CurRepSet.KY + CurRepSet.LY - rect.Y)

        ElseIf oTextAlign = ContentAlignment.MiddleCenter Or _
                oTextAlign = ContentAlignment.MiddleLeft Or _
                oTextAlign = ContentAlignment.MiddleRight Then

            ' Centres the font height on the field's midpoint. For example, with nY=100, nY2=113,
            ' KY=1, LY=0 and a font height of 18, the result is CInt(106.5-9) = 98.
            rect.Y = CInt(((nY2 + nY) * CurRepSet.KY / 2) + CurRepSet.LY - (oFont.Height / 2))
            rect.Height = oFont.Height
        Else
            'Try To Put on coor. Max between EndPoint and Start
            ZY = (Ls - ifn) * oFont.Size / oFont.FontFamily.GetEmHeight(oFont.Style)
            rect.Y = CInt(nY * CurRepSet.KY + CurRepSet.LY - ZY)
            rect.Height = CInt((nY2 - nY) * CurRepSet.KY + ZY)
        End If


        ' Width is the field span times KX, with no offset added.
        rect.Width = CInt((nX2 - nX) * CurRepSet.KX)

        ' rc is the field box as given, and rc1 is the text rectangle actually used. Both are
        ' outlined when ChPrintFields is checked so the two can be compared.
        rc.X = nX * CurRepSet.KX + CurRepSet.LX
        rc.Y = nY * CurRepSet.KY + CurRepSet.LY
        rc.Height = (nY2 - nY) * CurRepSet.KY
        rc.Width = (nX2 - nX) * CurRepSet.KX

        rc1.X = rect.X
        rc1.Y = rect.Y
        rc1.Height = rect.Height
        rc1.Width = rect.Width

        Dim strFormat As StringFormat
        ' Works on a clone so the shared GenericTypographic instance is not changed. NoWrap keeps
        ' each field on one line.
        strFormat = StringFormat.GenericTypographic.Clone
        If oTextAlign = ContentAlignment.BottomRight Or _
           oTextAlign = ContentAlignment.MiddleRight Or _
           oTextAlign = ContentAlignment.TopRight Then
            strFormat.Alignment = StringAlignment.Far
        ElseIf oTextAlign = ContentAlignment.BottomCenter Or _
               oTextAlign = ContentAlignment.MiddleCenter Or _
               oTextAlign = ContentAlignment.TopCenter Then
            strFormat.Alignment = StringAlignment.Center
        Else
            strFormat.Alignment = StringAlignment.Near
        End If
        strFormat.FormatFlags = StringFormatFlags.NoWrap

        ' The fill comes before the text so the text stays visible, and the outlines come after
        ' it.
        If ChPrintFields.Checked Then CurGraphics.FillRectangle(lBrushDataRectangle, rc)
        CurGraphics.DrawString(sText, oFont, PenText, rect, strFormat)
        If ChPrintFields.Checked Then
            CurGraphics.DrawRectangle(Main.PN.PnAqua, rc)
            CurGraphics.DrawRectangle(Main.PN.PnRed, rc1)
        End If
    End Sub

    ''' <summary>
    ''' The Wingdings font is created once, on first use. The mark is drawn 4 units up and left of
    ''' the point before scaling, in the print or preview data brush.
    ''' </summary>
    Public Sub DrawTickMark(ByVal nX As Single, ByVal nY As Single)
        If Main.FN.FnWingdings14Bold Is Nothing Then
            Try
                Main.FN.FnWingdings14Bold = New Font("Wingdings", 14, FontStyle.Bold)
            Catch ex As Exception

            End Try
        End If
        'Obsolette if Bitmap with for ( X )
        If IsPrint Then
            CurGraphics.DrawString(lcYes, Main.FN.FnWingdings14Bold, lBrushDataPrint, (nX - 4) * CurRepSet.KX + CurRepSet.LX, (nY - 4) * CurRepSet.KY + CurRepSet.LY)
        Else
            CurGraphics.DrawString(lcYes, Main.FN.FnWingdings14Bold, lBrushDataPreview, (nX - 4) * CurRepSet.KX + CurRepSet.LX, (nY - 4) * CurRepSet.KY + CurRepSet.LY)
        End If
    End Sub
    ''' <summary>
    ''' Builds one data record per page, in page order, and assigns the array to the field only once
    ''' it is complete. With an empty page list, Dim with an upper bound of -1 gives a zero-length
    ''' array.
    ''' </summary>
    Public Sub GetRep1500()
        Dim i As Integer

        If ClaimType = M_CMS1500 Then
            Dim aClaimsDataCMS1500(arPages1500.Count - 1) As RptCMS1500Data
            For i = 0 To arPages1500.Count - 1
                Dim obj As New GetDataCMS1500(Me)
                aClaimsDataCMS1500(i) = obj.GetRep1500(arPages1500(i))
                obj = Nothing
            Next
            Me.aClaimsDataCMS1500 = aClaimsDataCMS1500
        Else
            Dim aClaimsDataUB04(arPages1500.Count - 1) As RptUB04Data
            For i = 0 To arPages1500.Count - 1
                Dim obj As New GetDataUB04(Me)
                aClaimsDataUB04(i) = obj.GetRepUB04(arPages1500(i))
                obj = Nothing
            Next
            Me.aClaimsDataUB04 = aClaimsDataUB04
        End If
    End Sub

    ''' <summary>
    ''' For each service, stores the first diagnosis pointer and then the full pointer list that
    ''' ArDiagCodes returns.
    ''' </summary>
    Public Sub Set4DiagCodes(ByVal ret As RptCMS1500Data, ByVal ArDiagCodes As spArrayUnique, ByVal IsOnly1st As Boolean)
        Dim iRet As Integer
        For iRet = 0 To ret.oServices.Length - 1
            ret.oServices(iRet).DiagPointer1st = ArDiagCodes.GetDiagPointers(ret.oServices(iRet), True)
            ret.oServices(iRet).DiagPointers = ArDiagCodes.GetDiagPointers(ret.oServices(iRet), False)
        Next
    End Sub
    ''' <summary>
    ''' Left empty, so this form does no repositioning of its own.
    ''' </summary>
    Public Overrides Sub RePos()
    End Sub

    ''' <summary>
    ''' Reports printing to the caller even when the form is closed without BtClose, for example by
    ''' the Close at the end of BtPreview_Click.
    ''' </summary>
    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        If IsPrinted Then Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub
End Class
