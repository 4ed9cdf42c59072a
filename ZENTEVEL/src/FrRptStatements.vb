' Lets the user pick a saved layout setting for statements, then builds one multi-page statement
' for each RepStatement in ArrData inside a RepSys object and previews or prints it. Picking a
' setting runs SetCurReport, which fills CurRepSet. Print and Preview call RepSysInit, which
' creates a fresh RepSys, copies CurRepSet's LX/LY into the address offsets and calls
' LoadDataToRepSys. LoadDataToRepSys lays out the header, address, balance box, transaction table,
' aging footer and tear-off stub, moving the shared vertical cursor ly2. _CheckNewPage adds
' continuation pages and updates the page counters kept in the form's fields, and a final pass
' stamps "Page n of m".
Option Strict On

Imports System.Drawing.Printing

Public Class FrRptStatements
    Inherits System.Windows.Forms.Form

#Region "FrRptStatement"

#Region "Data Memebers"

    ''' <summary>
    ''' Besides printing, this font is the measuring font passed to GetArrayStringForPrint when
    ''' procedure text is wrapped to a width of 600.
    ''' </summary>
    Dim Font5 As Font                       'This font is used to print text.
    ''' <summary>
    ''' Taken from RepSys font key "2" and used only to split the footer texts into lines of width
    ''' 645.
    ''' </summary>
    Dim Font6 As Font
    ''' <summary>
    ''' Holds the selected saved setting, or defaults when the Default row is chosen; RepSysInit
    ''' hands it to RepSys and copies its LX/LY into RpAddressX/RpAddressY.
    ''' </summary>
    Dim CurRepSet As spReportSettings
    Dim ArrData As ArrayList
    ''' <summary>
    ''' Both constructors set this to 10, and RepSysInit then replaces it with CurRepSet.LX.
    ''' </summary>
    Dim RpAddressX As Integer
    ''' <summary>
    ''' Both constructors set this to 100, and RepSysInit then replaces it with CurRepSet.LY;
    ''' LoadDataToRepSys starts the patient/balance block at 200 plus this value.
    ''' </summary>
    Dim RpAddressY As Integer
    Dim RepSys As RepSys

    ''' <summary>
    ''' Counts every physical page added across all statements; it goes up once per statement and
    ''' once more for each continuation page made in _CheckNewPage.
    ''' </summary>
    Dim CurPageNumber As Integer
    ''' <summary>
    ''' Restarts at 1 for each statement and goes up in _CheckNewPage, so each page records its
    ''' position within its own statement.
    ''' </summary>
    Dim CurSubPageNumber As Integer
    Dim SubPagesCount As Integer
    ''' <summary>
    ''' Records the y at which the transaction table starts: first below the balance box, then the
    ''' top y of each continuation page.
    ''' </summary>
    Dim CurPageTopLineY As Integer

    ''' <summary>
    ''' Full name of the guarantor or patient who receives the statement; it is copied onto each
    ''' page so the "Page n of m" pass can print it at the bottom.
    ''' </summary>
    Dim LastNamePat As String
    ''' <summary>
    ''' Kept per statement so _CheckNewPage can copy the names onto continuation pages for their
    ''' "Patient Name:" header.
    ''' </summary>
    Dim PatLastName As String
    Dim PatFirstName As String
    ''' <summary>
    ''' When true, the aging footer text block is skipped entirely; the tear line and remittance
    ''' stub are still printed.
    ''' </summary>
    Dim IsShowClaimsClosed As Boolean = False
    ''' <summary>
    ''' Once set, Form_HandleDestroyed reports DialogResult.Yes to the caller, even if the form was
    ''' closed after a preview.
    ''' </summary>
    Dim IsPrinted As Boolean = False
    ''' <summary>
    ''' Worked out again for each statement in LoadDataToRepSys: it stays true only when every
    ''' procedure line has the date of the first line.
    ''' </summary>
    Dim IsMergeClaim As Boolean = True          'When true - data is grouped in blocks: four row of procedurs folowed by payments, adjustments etc.
    Dim LastDate As Date = EMPTYDATE

    '----------------------------------------------------------------------------------------------------------
#End Region

#Region "Constructors"

    ''' <summary>
    ''' Sets the same defaults as the data overload but leaves ArrData and IsShowClaimsClosed
    ''' unassigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        RpAddressX = 10
        RpAddressY = 100
        Font5 = New Font("COURIER NEW", 10, FontStyle.Regular)
        FormNew()
    End Sub

    '----------------------------------------------------------------------------------------------------------
    Public Sub New(ByVal lData As ArrayList, ByVal lIsShowClaimsClosed As Boolean)
        MyBase.New()
        ' The data is stored before FormNew runs, although it is only read later, when Print or
        ' Preview is clicked.
        ArrData = lData
        IsShowClaimsClosed = lIsShowClaimsClosed
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        RpAddressX = 10
        RpAddressY = 100
        Font5 = New Font("COURIER NEW", 10, FontStyle.Regular)
        FormNew()
    End Sub

#End Region

#Region "Form Events"

    '----------------------------------------------------------------------------------------------------------
    Private Sub FormNew()
        ' Prepares the settings list and adjusts the layout depending on whether IsDev is set.
        Me.Text = "Report Statements"

        ' Created before the list is loaded, because SetCurReport, reached through the selection
        ' handler, writes into this object.
        CurRepSet = New spReportSettings
        LoadCmSavedSettings()
        ' Outside IsDev the form is narrowed to about 300 wide, the buttons are moved left and the
        ' print-fields option is switched off and locked.
        If IsDev Then
            ChPrintFields.Checked = False
        Else
            SpBox1.Width = 285
            SpBox2.Left = 400
            BtPrint.Left = 105
            BtClose.Left = 200
            Me.Width = 300
            ChPrintFields.Checked = False
            ChPrintFields.Enabled = False
        End If
        ' Runs last so that button states match the row LoadCmSavedSettings has just selected.
        SetControls()
    End Sub

    '------------------------------------------------------------------------------------------------------
    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Restores the normal cursor and puts focus on Print, so pressing Enter prints right away.
        Cursor = System.Windows.Forms.Cursors.Default
        BtPrint.Focus()
    End Sub

#End Region

#Region "Buttons Events"

    '------------------------------------------------------------------------------------------------------
    Sub SetControls()
        ' Preview is shown in both modes; the setting-management buttons and the print-fields box
        ' are hidden unless IsDev is set.
        If IsDev Then
            ChPrintFields.Visible = True
            BtPreview.Visible = True
        Else
            ChPrintFields.Visible = False
            BtSmAdd.Visible = False
            BtSmEdit.Visible = False
            BtSmDelete.Visible = False
            BtPreview.Visible = True
        End If

        ' Row 1 is the built-in Default entry, which cannot be edited or deleted, so Edit and
        ' Delete are enabled only for saved rows from 2 on.
        If (CmSavedSettings.SelectedRow > 1) Then
            BtSmEdit.Enabled = True
            BtSmDelete.Enabled = True
        Else
            BtSmEdit.Enabled = False
            BtSmDelete.Enabled = False
        End If
        BtSmAdd.Enabled = True
    End Sub

    '------------------------------------------------------------------------------------------------------
    Sub LoadCmSavedSettings()
        ' Reads the saved STATEMENTS settings and rebuilds the list, with a Default entry of ID -1
        ' always placed at row 1.
        Dim Data As DataView = DM.GetData("select * from REPSET order by NAME where alltrim(TYPE)=='STATEMENTS'")
        CmSavedSettings.Clear()
        CmSavedSettings.Add(-1, "Default", "")
        Dim i As Integer
        ' The list rows are 1-based and Default takes row 1, so database row i appears at list row
        ' i + 2. For example, an ISLAST flag on the third database row (i = 2) selects row 4. If
        ' no row is flagged, Default stays selected; if several are flagged, the last one wins.
        Dim Index As Integer = 1
        For i = 0 To Data.Table.Rows.Count - 1
            CmSavedSettings.Add( _
                  CType(Data.Table.Rows(i)("ID"), Integer), _
                          CType(Data.Table.Rows(i)("NAME"), String), _
                          "")
            If (CType(Data.Table.Rows(i)("ISLAST"), Boolean) = True) Then
                Index = i + 2
            End If
        Next i
        ' Selecting the row restores the setting that BtClose_Click marked as last used.
        CmSavedSettings.SelectRow(Index)
    End Sub

    '------------------------------------------------------------------------------------------------------
    Private Sub CmSavedSettings_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmSavedSettings.SelectedIndexChanged
        ' Reloads CurRepSet from the newly chosen row and then updates Edit/Delete, in that order,
        ' so both follow the same selection.
        SetCurReport()
        SetControls()
    End Sub

    '------------------------------------------------------------------------------------------------------
    Private Sub BtPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPreview.Click
        ' Shows a wait cursor while the pages are built, because LoadDataToRepSys runs database
        ' queries and lays out every statement.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Builds a new RepSys each time, so pages from an earlier preview or print never carry
        ' over.
        RepSysInit()
        RepSys.PreviewReport(True)

        ' Copies RepSys.IsPrinted so that printing from inside the preview still counts as printed
        ' when the form closes.
        If RepSys.IsPrinted Then
            IsPrinted = True
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Close()
    End Sub 'BtPreview_Click

    '------------------------------------------------------------------------------------------------------
    Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        ' IsPrinted is set before the report is built, so the caller sees DialogResult.Yes even if
        ' printing is cancelled later.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        IsPrinted = True
        RepSysInit()
        ' The last SelectPage call in LoadDataToRepSys leaves CurrentPage on the final page, so
        ' the number passed here is that page's PageNumber.
        RepSys.PrintReport(RepSys.CurrentPage.PageNumber)
        ' When the form was opened with ShowDialog, setting DialogResult also closes it.
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub 'BtPrint_Click

    '------------------------------------------------------------------------------------------------------
    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        ' Clears the last-used mark on every statement setting and then sets it on the chosen
        ' saved row, so the next opening of the form selects it again; with Default chosen, no row
        ' stays marked.
        DM.Execute("update REPSET set ISLAST = .F. where alltrim(TYPE)=='STATEMENTS'")
        If CmSavedSettings.SelectedRow >= 2 Then
            ' The ID is taken from the list value and concatenated into the SQL text.
            DM.Execute("update REPSET set ISLAST = .T. where ID=" + CType(CmSavedSettings.Value, String))
        End If
        Close()
    End Sub

    '-------------------------------------------------------------------
    Private Sub BtSmEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSmEdit.Click
        ' Opens the editor for the current setting's ID; after the dialog, CurID greater than 0
        ' means a record exists and the list is reloaded and positioned on it.
        Dim FrEdit As FrRepSetEditStatements
        Dim Index As Integer = CmSavedSettings.Value
        FrEdit = New FrRepSetEditStatements(Index, "STATEMENTS")
        FrEdit.ShowDialog()
        Index = FrEdit.CurID
        FrEdit.Dispose()
        If Index > 0 Then
            LoadCmSavedSettings()
            CmSavedSettings.SelectRowById(Index)
        End If
        ' Called even when the editor was cancelled, so CurRepSet matches whatever row is now
        ' selected.
        SetCurReport()
    End Sub

    '------------------------------------------------------------------------------------------------------
    Private Sub BtSmAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSmAdd.Click
        ' Passing ID 0 opens the editor for a new record; a positive CurID afterwards is the new
        ' record's ID.
        Dim FrEdit As FrRepSetEditStatements
        Dim Index As Integer = 0
        FrEdit = New FrRepSetEditStatements(Index, "STATEMENTS")
        FrEdit.ShowDialog()
        Index = FrEdit.CurID
        FrEdit.Dispose()
        If Index > 0 Then
            LoadCmSavedSettings()
            CmSavedSettings.SelectRowById(Index)
        End If
        SetCurReport()
    End Sub

    '------------------------------------------------------------------------------------------------------
    Private Sub BtSmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSmDelete.Click
        ' Deletes the selected saved setting after confirmation and then falls back to the Default
        ' row.
        Dim Answer As Integer
        Dim NameR As String = CmSavedSettings.Text.Trim
        Dim NI As Integer = CmSavedSettings.Value

        ' NI is -1 for the Default row, so only saved settings can be deleted.
        If NI > 0 Then
            ' The answer from the message box is compared with C_MB_YES; any other answer leaves
            ' the data unchanged.
            Answer = CInt(MsgBox("Delete Report: " & NameR & " ?", CStl(292), "Delete Settings"))
            If Answer = C_MB_YES Then
                DM.RepSet.DeleteRowById(NI)
                LoadCmSavedSettings()
                CmSavedSettings.SelectRow(1)
            End If
        End If
        ' Refreshes CurRepSet so it no longer refers to a deleted row.
        SetCurReport()
    End Sub

    '------------------------------------------------------------------------------------------------------
    Private Sub SetCurReport()
        ' Rows below 2 (Default, or no selection) reset CurRepSet to its defaults; otherwise the
        ' fields are copied from the REPSET row with the selected ID.
        Dim Row As DataRow
        If CmSavedSettings.SelectedRow < 2 Then
            CurRepSet.SetDefault()
        Else
            Row = DM.RepSet.GetRowAddById(CmSavedSettings.Value)
            CurRepSet.ID = CInt(Row("ID"))
            CurRepSet.Name = CStr(Row("NAME"))
            CurRepSet.Type = CStr(Row("TYPE"))
            CurRepSet.KX = CDbl(Row("KX"))
            CurRepSet.KY = CDbl(Row("KY"))
            ' LX and LY later become RpAddressX and RpAddressY in RepSysInit.
            CurRepSet.LX = CInt(Row("LX"))
            CurRepSet.LY = CInt(Row("LY"))
        End If
    End Sub

#End Region

#Region "Procedures"

#Region "RepSysInit"

    '------------------------------------------------------------------------------------------------------
    Private Sub RepSysInit()
        ' Registers fonts, brushes and a pen under string keys; later drawing calls refer to them
        ' only by these keys, for example font "1" for body text and pen "1" for lines and boxes.
        Me.RepSys = New RepSys("Statements")
        Me.RepSys.SetFont("1", New Font("Arial", 12, FontStyle.Regular))
        Me.RepSys.SetFont("7", New Font("Arial", 12, FontStyle.Bold))
        Me.RepSys.SetBrush("1", New SolidBrush(Color.FromArgb(235, 235, 235)))
        Me.RepSys.SetBrush("2", Brushes.Gainsboro)
        Me.RepSys.SetBrush("3", Brushes.Silver)
        Me.RepSys.SetPen("1", Main.PN.PnBlack)

        ' Hands over the saved setting and copies its LX/LY offsets before the data is loaded,
        ' because the layout in LoadDataToRepSys reads RpAddressY.
        Me.RepSys.SetCurRepSet(CurRepSet)
        RpAddressX = CurRepSet.LX
        RpAddressY = CurRepSet.LY

        LoadDataToRepSys()
    End Sub

#End Region

#Region "LoadDataToRepSys"

    '------------------------------------------------------------------------------------------------------
    Private Sub LoadDataToRepSys()
        ' Builds every page of the report; for each statement it lays out the header, recipient
        ' address, balance box, transaction table, aging footer and remittance stub, all placed by
        ' the vertical cursor ly2.
        Dim nPr As Reports.RepStatement = Nothing
        Dim nI As Integer
        Dim lline As arRptStmLines.drRptStmLine
        Dim i As Integer
        Dim arrString As ArrayList
        Dim ly2 As Integer
        Dim bl As Boolean
        Dim LastDate As Date

        '
        'Note Use
        '

        Dim StrNote() As String ' one dimension
        Dim StrNote1() As String

        ReDim StrNote(ArrData.Count)
        ReDim StrNote1(ArrData.Count)

        ' Reset here because LoadDataToRepSys runs once for each fresh RepSys built by RepSysInit.
        CurPageNumber = 0
        CurSubPageNumber = 0
        SubPagesCount = 0

        ' The four footer texts are split once into three lines each (A, B, C) that fit 645 wide
        ' in Font6, and stored on RepSys for the footer step of every statement.
        Font6 = Me.RepSys.GetFont("2")
        Me.RepSys.Get3StringsFromOne(SI.STMNTFTR, Font6, 645, Me.RepSys.FootDefA, Me.RepSys.FootDefB, Me.RepSys.FootDefC)
        Me.RepSys.Get3StringsFromOne(SI.STMNTFTR30, Font6, 645, Me.RepSys.Foot30DaysA, Me.RepSys.Foot30DaysB, Me.RepSys.Foot30DaysC)
        Me.RepSys.Get3StringsFromOne(SI.STMNTFTR60, Font6, 645, Me.RepSys.Foot60DaysA, Me.RepSys.Foot60DaysB, Me.RepSys.Foot60DaysC)
        Me.RepSys.Get3StringsFromOne(SI.STMNTFTR90, Font6, 645, Me.RepSys.Foot90DaysA, Me.RepSys.Foot90DaysB, Me.RepSys.Foot90DaysC)

        ' Each statement starts on its own new page: the physical page number goes up and the
        ' sub-page numbering restarts at 1.
        For nI = 0 To ArrData.Count - 1
            nPr = CType(ArrData.Item(nI), Reports.RepStatement)
            CurPageNumber = CurPageNumber + 1
            CurSubPageNumber = 1
            SubPagesCount = 1
            Me.RepSys.AddPage()
            Me.RepSys.CurrentPage.PageNumber = CurPageNumber
            Me.RepSys.CurrentPage.SubPageNumber = CurSubPageNumber
            ' Saved in fields so that continuation pages made by _CheckNewPage can show the
            ' patient's name.
            PatFirstName = nPr.cPatientFirstname.Trim
            PatLastName = nPr.cPatientLastname.Trim

#Region "Checks"

            Dim sAlig As String = "C"
            Dim lYp As Integer = 30                 'Left point of text for address block
            Dim xL2 As Integer = 100 + Me.RpAddressX

            ' Font key "2" is re-registered for each statement as bold, and is used for labels and
            ' headings.
            Me.RepSys.SetFont("2", New Font("Trebuchet MS", 9, FontStyle.Bold))

            ' The logo's left edge is 95 only when the logo is printed alone and placed on the
            ' left; in every other case it is 340. The logo then covers x PictLeft to PictLeft+160
            ' and y 20 to 170.
            Dim PictLeft As Integer

            'If only Logo is printed Patient info on left page side 5/19/2011
            If US.LsStatIsLogoOnly Then
                'left side
                If US.LsStatIsLogoLeft Then
                    PictLeft = 95
                    '340 set logo position to right location 6/27/2011 
                Else
                    PictLeft = 340
                End If
            Else
                PictLeft = 340
            End If

            ' The company, provider and facility blocks and the recipient address are all printed
            ' left-aligned from x 95.
            sAlig = "L"
            lYp = 95
            xL2 = 95

            ' ly2 is the running y for the header block, while yb2 fixes the recipient address at
            ' y 220, 240 and 260 whatever the header height.
            ly2 = 60
            Dim yb2 As Integer = 220

            ' A blank header prints no logo, title or sender details and only moves the cursor
            ' down by 80.
            If US.LsStatIsBlankHeader Then
                ly2 = ly2 + 80
            Else
                ' Without a logo file set, a rule at y 45 takes the logo's place and the header
                ' starts 20 lower, at 80.
                If US.Logo.Trim.Length = 0 Then
                    Me.RepSys.AddLineHor(30, 810, 45, "1")
                    ly2 = ly2 + 20
                Else
                    Dim Pic As Bitmap
                    'Test if Logo exists. If not use line.
                    If IsFileExist(US.Logo) Then
                        ' Loading happens inside Try so that an unreadable image shows a message
                        ' and falls back to the same rule as a missing file, instead of failing
                        ' the whole report.
                        Try
                            Pic = New Bitmap(US.Logo)
                            '1.  Read logo defined in Setup
                            nPr.ImLogo = Pic
                            '2.  Draw logo. 11.29.6
                            Me.RepSys.AddImageScaled(PictLeft, PictLeft + 160, 20, 170, nPr.ImLogo) 'MOVE TO THE TOP
                        Catch

                            MsgBox("Invalid Logo file. An unintelligible format ignored.", MsgBoxStyle.Information, C_ZENTEVEL)
                            '2.2 If logo is defined in setup but its file is corrupt-it shows a black rectangle.To solve the problem use blank logo.
                            nPr.ImLogo = Nothing

                            Me.RepSys.AddLineHor(30, 810, 45, "1")
                        End Try
                    Else
                        nPr.ImLogo = Nothing
                        Me.RepSys.AddLineHor(30, 810, 45, "1")
                    End If
                    ' The local reference is cleared; the bitmap itself stays attached to
                    ' nPr.ImLogo.
                    Pic = Nothing 'Added to give mem back? 
                End If


                ' Font key "1" is temporarily a large bold font for the right-aligned title ending
                ' at x 750, and is set back to 9-point regular right afterwards.
                Me.RepSys.SetFont("1", New Font("Trebuchet MS", 20, FontStyle.Bold))

                If US.LsIsInvoice Then
                    Me.RepSys.addText(200, 750, ly2, "Invoice", "R", "1")
                Else
                    Me.RepSys.addText(200, 750, ly2, "Statement", "R", "1")
                End If

                Me.RepSys.SetFont("1", New Font("Trebuchet MS", 9, FontStyle.Regular))

                'Print Company info on the left of page.
                If US.LsStatIsCompanyInfo Then  '5/19/2011
                    ' Each sender line moves ly2 by 20, so each block that is enabled adds 80. For
                    ' example, with a logo (start 60) and the company and provider blocks on, the
                    ' lines sit at 60 to 120 and 140 to 200, and ly2 ends at 220.
                    Me.RepSys.addText(lYp, 810, ly2 + 0 * 20, SI.Company.Trim, sAlig, "1")
                    ly2 = ly2 + 20

                    Me.RepSys.addText(lYp, 810, ly2 + 0 * 20, SI.Address1.Trim, sAlig, "1")
                    ly2 = ly2 + 20

                    Me.RepSys.addText(lYp, 810, ly2 + 0 * 20, SI.City.Trim & ", " & SI.State & " " & SI.Zip & " " & SI.ZipExt.Trim, sAlig, "1")
                    ly2 = ly2 + 20

                    Me.RepSys.addText(lYp, 810, ly2 + 0 * 20, GetPhoneForReport(SI.Phone.Trim), sAlig, "1")
                    ly2 = ly2 + 20
                End If

                ' Provider details come from the statement itself, so they can differ between
                ' statements in the same run.
                If US.LsStatIsProviderInfo Then ' 5/19/2011

                    Me.RepSys.addText(lYp, 810, ly2 + 0 * 20, nPr.cProviderFirstname.Trim & " " & nPr.cProviderLastname.Trim & " " & nPr.cProviderTitle.Trim, sAlig, "1")
                    ly2 = ly2 + 20

                    Me.RepSys.addText(lYp, 810, ly2 + 0 * 20, nPr.cProviderAddress.Trim, sAlig, "1")
                    ly2 = ly2 + 20

                    Me.RepSys.addText(lYp, 810, ly2 + 0 * 20, nPr.cProviderCity.Trim & ", " & nPr.cProviderState.Trim & " " & nPr.cProviderZip.Trim, sAlig, "1")
                    ly2 = ly2 + 20
                    Me.RepSys.addText(lYp, 810, ly2 + 0 * 20, GetPhoneForReport(nPr.cProviderPhone.Trim), sAlig, "1")
                    ly2 = ly2 + 20
                End If

                ' Facility details come from the statement itself, in the same four-line layout as
                ' the provider block.
                If US.LsStatIsFacilityInfo Then ' 5/19/2011

                    Me.RepSys.addText(lYp, 810, ly2 + 0 * 20, nPr.cFacilityName.Trim, sAlig, "1")
                    ly2 = ly2 + 20

                    Me.RepSys.addText(lYp, 810, ly2 + 0 * 20, nPr.cFacilityAddress.Trim, sAlig, "1")
                    ly2 = ly2 + 20

                    Me.RepSys.addText(lYp, 810, ly2 + 0 * 20, nPr.cFacilityCity.Trim & ", " & nPr.cFacilityState.Trim & " " & nPr.cFacilityZip.Trim, sAlig, "1")
                    ly2 = ly2 + 20
                    Me.RepSys.addText(lYp, 810, ly2 + 0 * 20, GetPhoneForReport(nPr.cFacilityPhone.Trim), sAlig, "1")
                    ly2 = ly2 + 20
                End If

            End If

#End Region

#Region "Third Column"

            ' Font key "1" is set back to regular body text before the address and table sections.
            Me.RepSys.SetFont("1", New Font("Trebuchet MS", 9, FontStyle.Regular))

            If US.LsStatIsLogoOnly Then ' 5/19/2011
                ly2 = ly2 + 80  '5/19/2011
            End If

            ' The address block names who the document goes to: the primary insurer for invoices,
            ' otherwise the guarantor when IsGrn is set, or else the patient.
            If US.LsIsInvoice Then

                Me.RepSys.addText(xL2, 810, yb2 + 0 * 20, nPr.InsPriName.Trim, "L", "1")
                Me.RepSys.addText(xL2, 810, yb2 + 1 * 20, nPr.InsPriAddress.Trim, "L", "1")
                Me.RepSys.addText(xL2, 810, yb2 + 2 * 20, nPr.InsPriCity.Trim & ", " & nPr.InsPriState.Trim & " " & nPr.InsPriZip.Trim, "L", "1")

            Else
                If nPr.IsGrn Then
                    ' The same name is stored as LastNamePat so continuation pages show the person
                    ' who receives the statement, not always the patient.
                    LastNamePat = nPr.GrFirstname.Trim & " " & nPr.GrLastname.Trim
                    Me.RepSys.CurrentPage.LastNamePat = LastNamePat

                    Me.RepSys.addText(xL2, 810, yb2 + 0 * 20, nPr.GrFirstname.Trim & " " & nPr.GrLastname.Trim, "L", "1")
                    Me.RepSys.addText(xL2, 810, yb2 + 1 * 20, nPr.GrAddress1.Trim & " " & nPr.GrAddress2.Trim, "L", "1")
                    Me.RepSys.addText(xL2, 810, yb2 + 2 * 20, nPr.GrCity.Trim & ", " & nPr.GrState.Trim & " " & nPr.GrZipCode.Trim, "L", "1")
                Else
                    LastNamePat = nPr.cPatientFirstname.Trim & " " & nPr.cPatientLastname.Trim
                    Me.RepSys.CurrentPage.LastNamePat = LastNamePat
                    Me.RepSys.addText(xL2, 810, yb2 + 0 * 20, nPr.cPatientFirstname.Trim & " " & nPr.cPatientLastname.Trim, "L", "1")
                    Me.RepSys.addText(xL2, 810, yb2 + 1 * 20, nPr.cPatientAddress1.Trim & " " & nPr.cPatientAddress2.Trim, "L", "1")
                    Me.RepSys.addText(xL2, 810, yb2 + 2 * 20, nPr.cPatientCity.Trim & ", " & nPr.cPatientState.Trim & " " & nPr.cPatientZip.Trim, "L", "1")
                End If

            End If

#End Region

#Region "FourColumn"

            ' The patient/balance section is placed from the saved setting's LY offset rather than
            ' from the header height; with LY = 100 it starts at 300.
            ly2 = 200 + Me.RpAddressY

            ' Invoice layout: a patient block at x 380 and a label/value column on the right that
            ' share the same rows. Starting from 300, the patient lines run from 320 to 380; ly2
            ' then goes back 60 to 320, so SSN, Account, Claim and Employer sit at 320 to 380, and
            ' the final +30 leaves ly2 at 410.
            If US.LsIsInvoice Then
                ly2 = ly2 + 20

                Me.RepSys.addText(380, 580, ly2 + 0 * 20, "Patient: ", sAlig, "2")
                ly2 = ly2 + 20

                Me.RepSys.addText(380, 580, ly2 + 0 * 20, nPr.cPatientFirstname.Trim & " " & nPr.cPatientLastname.Trim, sAlig, "1")
                ly2 = ly2 + 20

                Me.RepSys.addText(380, 580, ly2 + 0 * 20, (nPr.cPatientAddress1.Trim & " " & nPr.cPatientAddress2.Trim).Trim, sAlig, "1")
                ly2 = ly2 + 20

                Me.RepSys.addText(380, 580, ly2 + 0 * 20, (nPr.cPatientCity.Trim & ", " & nPr.cPatientState.Trim & " " & nPr.cPatientZip.Trim).Trim, sAlig, "1")
                ly2 = ly2 - 60

                Me.RepSys.addText(570, 640, ly2 + 0 * 20, "SSN:", "R", "2")
                Me.RepSys.addText(650, 750, ly2 + 0 * 20, " " & FieldSSNToString(nPr.SSN), sAlig, "1")
                ly2 = ly2 + 20

                Me.RepSys.addText(570, 640, ly2 + 0 * 20, "Account #:", "R", "2")
                Me.RepSys.addText(650, 750, ly2 + 0 * 20, "  " & nPr.cPatientAccount.Trim, sAlig, "1")
                ly2 = ly2 + 20

                Me.RepSys.addText(570, 640, ly2 + 0 * 20, "Claim #:", "R", "2")
                Me.RepSys.addText(650, 750, ly2 + 0 * 20, " " & nPr.InsPriIdNo, sAlig, "1")
                ly2 = ly2 + 20

                Me.RepSys.addText(570, 640, ly2 + 0 * 20, " Employer:", "R", "2")
                Me.RepSys.addText(650, 750, ly2 + 0 * 20, " " & nPr.InsPriEmployer, sAlig, "1")

                ly2 = ly2 + 30
            Else

                ' Statement layout: only the patient name and PAN, at 320 and 340 when starting
                ' from 300, after which ly2 moves down 50 to 390.
                ly2 = ly2 + 20
                Me.RepSys.addText(470, 750, ly2 + 0 * 20, "Patient: " & nPr.cPatientFirstname.Trim & " " & nPr.cPatientLastname.Trim, sAlig, "1")
                ly2 = ly2 + 20
                Me.RepSys.addText(470, 750, ly2 + 0 * 20, "PAN: " & nPr.cPatientAccount.Trim, sAlig, "1")

                ly2 = ly2 + 50
            End If

            ' Balance box: four 165-wide columns with edges at 90, 255, 420, 585 and 750, headings
            ' at +12, a divider at +30 and values at +32.
            Me.RepSys.AddRectangle(90, 750, ly2 + 10, ly2 + 50, "1")

            Me.RepSys.AddLineVer(255, ly2 + 10, ly2 + 50, "1")
            Me.RepSys.AddLineVer(420, ly2 + 10, ly2 + 50, "1")
            Me.RepSys.AddLineVer(585, ly2 + 10, ly2 + 50, "1")

            Me.RepSys.AddLineHor(90, 750, ly2 + 30, "1")
            Me.RepSys.addText(90, 255, ly2 + 12, "RENDERING PROVIDER", "C", "1")
            Me.RepSys.addText(420, 585, ly2 + 12, "DATE", "C", "1")
            Me.RepSys.addText(585, 750, ly2 + 12, "BALANCE DUE", "C", "1")
            Me.RepSys.AddBox(90, 750, ly2 + 10, ly2 + 30, "1")

            ' The second column stays empty unless certifications are on; if both the license and
            ' tax ID options are set, the license is shown.
            If US.LsStatIsCertications Then
                If US.LsStatIsProviderLic Then
                    Me.RepSys.addText(255, 420, ly2 + 12, "LIC #", "C", "1")
                    Me.RepSys.addText(255, 420, ly2 + 32, nPr.cProviderLicense.Trim, "C", "1")

                ElseIf US.LsStatIsTaxID Then
                    Me.RepSys.addText(255, 420, ly2 + 12, "TAXID #", "C", "1")
                    Me.RepSys.addText(255, 420, ly2 + 32, nPr.TaxId.Trim, "C", "1")
                End If
            End If

            Me.RepSys.addText(90, 255, ly2 + 32, nPr.cProviderFirstname.Trim & " " & nPr.cProviderLastname.Trim & " " & nPr.cProviderTitle.Trim, "C", "1")
            ' The statement date is always the date it is generated, not a date taken from the
            ' data.
            Me.RepSys.addText(420, 585, ly2 + 32, DateTime.Now.Date.ToShortDateString.Trim, "C", "1")

            ' A reassigned statement shows the patient's portion instead of the full balance; the
            ' remittance stub below follows the same rule.
            If nPr.IsPatReassign Then
                'Same as earlier but with add variable of patient's portion. CHANGES DUE TO REASSIGN
                Me.RepSys.addText(585, 750, ly2 + 32, "$" + nPr.PatPortion.ToString.Trim, "C", "1")
            Else
                Me.RepSys.addText(585, 750, ly2 + 32, "$" + nPr.Balance.ToString.Trim, "C", "1")
            End If

            ' Moves past the 40-high box plus a gap; that y becomes the table top on the first
            ' page.
            ly2 = ly2 + 70

            'First page top line y
            CurPageTopLineY = ly2

            ' With diagnoses on, an extra 20 is left, because diagnosis text is drawn above the
            ' first procedure row.
            If US.LsStatIsDiagnosis Then
                ly2 = ly2 + 25           'add extra space between frame line and line with diag, proc, etc. fields
            Else
                ly2 = ly2 + 5            '5/20/2011 prev version 20
            End If

            ' Column headings use the bold font key "2"; the charges heading is right-aligned to
            ' match the right-aligned amounts below it.
            Me.RepSys.addText(95, 175, ly2, "Date", "L", "2")
            'Code/Description Header changed to Procedure
            Me.RepSys.addText(175, 240, ly2, "Procedure", "L", "2")
            Me.RepSys.addText(650, 750, ly2, "Charges", "R", "2")


            '03/14/2012 New function. Consolidate procedures that done in the same day.
            ' all Procedure, payment, adjustments, due and co-pay with same amount - merge

            'New function only for Ins claims. The question: is merge all payments that paid by patients on one day so print only one line. 
            ' split payments and print every payment individually.

            'Ins statments - all payments (except adj) is merged in one group acording Payers, if there is payment from 2 payers, there will print 2 lines
            'If there is several payment from the same payer on different date, so only one line created and show the last date of these payments.
            'According to this decision there is no any reasons to create block each procedure plus the other stuff. 


            'Print Table block

            Dim bi As Boolean
            'Check: Are all claims in this statements are patients or insurance. It means that Line with pRows are the same. Then set MergerClaims=FALSE and exit from this cycle. Create pRows for every line.

            If Not US.LsStatIsBlank Or US.LsStatIsDoSOnly Then
                ' In VB, Not binds before Or, so the table is printed when the blank option is
                ' off, or whenever the date-of-service-only option is on. The detection loop below
                ' takes the first line's date and clears IsMergeClaim as soon as any later
                ' procedure line has a different date. For example, a procedure on day A, a
                ' payment on day B and a procedure on day A still merge; a procedure on day B does
                ' not.
                bl = True
                IsMergeClaim = True
                LastDate = EMPTYDATE

                For i = 0 To nPr.arLines.Count - 1
                    lline = CType(nPr.arLines.Item(i), arRptStmLines.drRptStmLine)

                    'Insurance claims - every new payer comes in new line
                    If i > 0 Then
                        If lline.IsProc Then
                            If Not (lline.DateLine = LastDate) Then     ' if it aF then the statements is for Pats and Ins
                                IsMergeClaim = False
                                Exit For
                            End If
                        End If
                    Else
                        LastDate = lline.DateLine
                    End If

                Next

                ' Reset so the first procedure printed below always shows its date.
                LastDate = EMPTYDATE

                'Claim is paid by patient 
                If IsMergeClaim Then
                    ' Merged mode: lines are sorted into one list per kind, so that all procedures
                    ' print first and the other entries follow as consolidated lines.
                    Dim aPayment, aAdjust, aBilled, aCoPay As ArrayList     ', aComm should be added
                    Dim aProc, aRefund, aDeduct, aNote, aDocum, aReassign As ArrayList
                    Dim aDue As ArrayList
                    Dim aMerge As ArrayList

                    Dim DueLine As arRptStmLines.drRptStmLine

                    aProc = New ArrayList
                    aPayment = New ArrayList
                    aAdjust = New ArrayList
                    aBilled = New ArrayList
                    aCoPay = New ArrayList

                    aRefund = New ArrayList
                    aDeduct = New ArrayList
                    aDocum = New ArrayList

                    aReassign = New ArrayList
                    aNote = New ArrayList

                    aDue = New ArrayList
                    aMerge = New ArrayList

                    For i = 0 To nPr.arLines.Count - 1
                        lline = CType(nPr.arLines.Item(i), arRptStmLines.drRptStmLine)


                        ' Select Case on a True value picks the first Case whose flag is True, so
                        ' a line flagged as several kinds goes only into the first matching list
                        ' in this order; a line with none of these flags reaches Case Else.
                        bi = True

                        Select Case bi

                            Case lline.IsProc

                                aProc.Add(lline)
                            Case lline.IsPayment

                                aPayment.Add(lline)
                            Case lline.IsAdjustment

                                aAdjust.Add(lline)
                            Case lline.IsBilled
                                aBilled.Add(lline)
                            Case lline.IsCoPay

                                aCoPay.Add(lline)
                            Case lline.IsRefund

                                aRefund.Add(lline)
                            Case lline.IsDeductible

                                aDeduct.Add(lline)

                            Case lline.IsDocument

                                aDocum.Add(lline)

                            Case lline.IsReassign
                                aReassign.Add(lline)
                            Case lline.IsDue

                                aDue.Add(lline)

                            Case Else
                                mse("Er890")

                        End Select

                    Next

                    ' In summary mode only the procedure code is printed; otherwise code and
                    ' description are wrapped to fit 600 wide in Font5, giving one entry per
                    ' printed line.
                    For i = 0 To aProc.Count - 1

                        lline = TryCast(aProc(i), arRptStmLines.drRptStmLine)

                        If US.LsStatIsSummary Then

                            arrString = New ArrayList
                            arrString.Add(lline.Code)
                        Else
                            arrString = GetArrayStringForPrint(lline.Code.Trim & " " & lline.Description.Trim, Me.Font5, 600)
                        End If

                        'If in page isn't enough free place for all procs then make a new page and print procs from the same date.

                        If GetPageFreeHeight(ly2) < arrString.Count * 20 Then

                            ' When the remaining height is below 20 per wrapped line, the cursor
                            ' is pushed to the page bottom so _CheckNewPage starts a new page and
                            ' the procedure is not split. For example, with PageHeight 1000 and
                            ' ly2 950, a 3-line procedure needs 60, more than the 50 left, so it
                            ' moves to the next page.
                            ly2 = Me.RepSys.PageHeight
                            ly2 = _CheckNewPage(ly2)
                        End If

                        ' Only the first wrapped line carries the date, code text and amount;
                        ' later lines are indented to x 185 and carry description text only.
                        For j = 0 To arrString.Count - 1
                            'Start procedures block
                            'First line of procedure
                            If j = 0 Then

                                ' The 20 added before the first line leaves the space the
                                ' diagnosis text uses, 40 above the row.
                                ly2 = ly2 + 20
                                'If two proc in the same day then not print two dates above first line of every procedure with equal date.
                                If lline.DateLine <> LastDate Then
                                    '----------------------------------------------------------------------------------------------------------------------
                                    '5/6/2011 
                                    'Print Diagnosis
                                    If US.LsStatIsDiagnosis Then        'print diagnosis text at top of table 

                                        ' Each diagnosis code is placed by an estimated width: 7
                                        ' units per character for the first code, and 8 per
                                        ' character plus 4 for later codes, to allow for the ", "
                                        ' prefix, with a gap of 2 between codes. For example,
                                        ' codes "A12" then "B345" start at 157 and 180; the second
                                        ' ends at 216. Empty codes are skipped.
                                        Me.RepSys.addText(95, 155, ly2 - 40, "Diagnosis: ", "L", "2")
                                        Dim lxp As Integer = 157
                                        Dim lxp2 As Integer

                                        For i1 As Integer = 0 To lline.Diagnosis.Count - 1
                                            If lline.Diagnosis.Item(i1).Code <> "" Then
                                                '11.30.2011 Changes for correctly showing diag separated only by a comma.

                                                If i1 = 0 Then
                                                    lxp2 = lxp + lline.Diagnosis.Item(i1).Code.Length * 7
                                                    Me.RepSys.addText(lxp, lxp2, ly2 - 40, lline.Diagnosis.Item(i1).Code, "L", "1")
                                                Else
                                                    lxp2 = lxp + lline.Diagnosis.Item(i1).Code.Length * 8 + 4
                                                    Me.RepSys.addText(lxp, lxp2, ly2 - 40, ", " + lline.Diagnosis.Item(i1).Code, "L", "1")
                                                End If

                                                lxp = lxp2 + 2
                                            End If
                                        Next

                                    End If
                                    '----------------------------------------------------------------------------------------------------------------------
                                    bl = True

                                    ' The date is printed only when it differs from the previous
                                    ' procedure's, so procedures done on the same day share one
                                    ' date.
                                    Me.RepSys.addText(95, 175, ly2, lline.DateLine.ToShortDateString.Trim, "L", "1")
                                    LastDate = lline.DateLine
                                End If

                                ' The date-of-service-only option prints dates alone, without
                                ' procedure text or charges.
                                If Not US.LsStatIsDoSOnly Then

                                    Me.RepSys.addText(175, 685, ly2, CStr(arrString(j)), "L", "1")
                                End If

                                If Not US.LsStatIsDoSOnly Then
                                    'Amounts for a Proc go with it when it jumps to a different page, instead of remaining on Top of the sheet
                                    Me.RepSys.AddText(600, 750, ly2, RemoveZero(lline.UnitsCharg.ToString.Trim), "R", "1")
                                End If

                                'Page grid is now turned off. In the file use line per client feadback 6/27/2011

                            Else
                                If Not US.LsStatIsDoSOnly Then
                                    Me.RepSys.addText(185, 685, ly2, CStr(arrString(j)), "L", "1")
                                End If
                                'End Procedures block
                            End If

                            'Draw grid
                            If bl Then
                                ' bl is set true at each new date and flipped after each
                                ' procedure, so the row box is drawn on alternate procedures.
                                Me.RepSys.AddBox(90, 755, ly2, ly2, "1")
                            End If

                            ' Each wrapped line moves down 20 in merged mode, the same height the
                            ' room check reserved per line.
                            ly2 = ly2 + 20

                        Next

                        'End Procedures Block
                        'Verify variable  - draw grid
                        bl = Not bl
                    Next

                    'Merge all payments form the same date in one line

                    aPayment = ConsolidateLines(aPayment)
                    ' Each kind is collapsed to one line per date, with the amounts added;
                    ' procedures are not consolidated.
                    aAdjust = ConsolidateLines(aAdjust)
                    aBilled = ConsolidateLines(aBilled)
                    aCoPay = ConsolidateLines(aCoPay)

                    aRefund = ConsolidateLines(aRefund)
                    aDeduct = ConsolidateLines(aDeduct)
                    aDocum = ConsolidateLines(aDocum)
                    aReassign = ConsolidateLines(aReassign)
                    aNote = ConsolidateLines(aNote)

                    ' A fresh line is the fallback when there are no due entries; otherwise the
                    ' first due entry is used and the SumDue of the others is added to it, so a
                    ' single Due line is printed.
                    DueLine = New arRptStmLines.drRptStmLine

                    For i = 0 To aDue.Count - 1
                        If i = 0 Then
                            DueLine = CType(aDue(i), arRptStmLines.drRptStmLine)
                        Else
                            DueLine.SumDue = DueLine.SumDue + CType(aDue(i), arRptStmLines.drRptStmLine).SumDue


                        End If

                    Next

                    ' The fixed order of the AddRange calls only sets the input order; the
                    ' comparer sort below decides the printed order.
                    aMerge.AddRange(aPayment)
                    aMerge.AddRange(aAdjust)
                    aMerge.AddRange(aBilled)
                    aMerge.AddRange(aCoPay)
                    aMerge.AddRange(aRefund)
                    aMerge.AddRange(aDeduct)
                    aMerge.AddRange(aDocum)
                    aMerge.AddRange(aReassign)
                    aMerge.AddRange(aNote)

                    Dim drRptStmLineComp2 As New drRptStmLineComparer 'these comparer are used for all sorting

                    ' Uses the same comparer type that ConsolidateLines sorts with.
                    aMerge.Sort(drRptStmLineComp2)

                    For i = 0 To aMerge.Count - 1
                        lline = CType(aMerge(i), arRptStmLines.drRptStmLine)

                        ' Procedure and due lines print nothing here: procedures were printed
                        ' above, and the single combined due line follows after the loop.
                        Select Case True

                            Case lline.IsProc
                            Case lline.IsPayment

                                ' Payments, adjustments and billed entries appear only when their
                                ' own option is on, while co-pay, refund, deductible, document and
                                ' reassign lines always appear. Each line checks for a new page
                                ' first and moves down 20, or 40 when PrintLine also printed a
                                ' note row under it.
                                If US.LsStatIsPayment Then
                                    ly2 = _CheckNewPage(ly2)
                                    PrintLine(ly2, "Pmnt", lline, "-")
                                    If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                        ly2 = ly2 + 20
                                    End If
                                    ly2 = ly2 + 20
                                End If

                            Case lline.IsAdjustment

                                If US.LsStatIsAdjustments Then
                                    ly2 = _CheckNewPage(ly2)
                                    PrintLine(ly2, "Adj", lline, "-")
                                    If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                        ly2 = ly2 + 20
                                    End If
                                    ly2 = ly2 + 20
                                End If

                            Case lline.IsBilled

                                If US.LsStatIsBilled Then
                                    ly2 = _CheckNewPage(ly2)
                                    PrintLine(ly2, "Billed", lline, "")
                                    If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                        ly2 = ly2 + 20
                                    End If
                                    ly2 = ly2 + 20
                                End If

                            ' Co-pay lines print with a minus sign and do not depend on any
                            ' display option.
                            Case lline.IsCoPay
                                ly2 = _CheckNewPage(ly2)
                                PrintLine(ly2, "Co-Pay", lline, "-")
                                If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                    ly2 = ly2 + 20
                                End If
                                ly2 = ly2 + 20

                            ' Refund lines print without a sign prefix on the amount.
                            Case lline.IsRefund
                                ly2 = _CheckNewPage(ly2)
                                PrintLine(ly2, "Refund", lline, "")
                                If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                    ly2 = ly2 + 20
                                End If
                                ly2 = ly2 + 20
                            ' Deductible lines print with a minus sign, like payments and
                            ' adjustments.
                            Case lline.IsDeductible
                                ly2 = _CheckNewPage(ly2)
                                PrintLine(ly2, "Deduct", lline, "-")
                                If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                    ly2 = ly2 + 20
                                End If
                                ly2 = ly2 + 20
                            Case lline.IsDocument
                                ly2 = _CheckNewPage(ly2)
                                PrintLine(ly2, "Doc", lline, "")
                                If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                    ly2 = ly2 + 20
                                End If
                                ly2 = ly2 + 20
                            Case lline.IsReassign
                                ly2 = _CheckNewPage(ly2)
                                PrintLine(ly2, "Reassign", lline, "")
                                If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                    ly2 = ly2 + 20
                                End If
                                ly2 = ly2 + 20
                            Case lline.IsDue

                            Case Else
                                mse("Er890")

                        End Select

                    Next

                    'Print due lines
                    ly2 = _CheckNewPage(ly2)
                    ' The due line is printed after every other entry, so the amount owed always
                    ' ends the table.
                    PrintLine(ly2, "Due", DueLine, "")

                    'If IsPrnNote = True then print note
                    If DueLine.IsPrnNote And Not DueLine.Note.Trim = "" Then
                        ly2 = ly2 + 20
                    End If
                    ly2 = ly2 + 20

                Else
                    ' Unmerged mode: lines print in their original order, with each kind printed
                    ' where it occurs and each due line printed on its own.
                    For i = 0 To nPr.arLines.Count - 1
                        lline = CType(nPr.arLines.Item(i), arRptStmLines.drRptStmLine)

                        Select Case True

                            Case lline.IsProc
                                If US.LsStatIsSummary Then

                                    arrString = New ArrayList
                                    arrString.Add(lline.Code)
                                Else
                                    arrString = GetArrayStringForPrint(lline.Code.Trim & " " & lline.Description.Trim, Me.Font5, 600)
                                End If

                                ' The room check reserves 40 per wrapped line, because in this
                                ' mode each line advances 40 instead of 20.
                                If GetPageFreeHeight(ly2) < arrString.Count * 40 Then

                                    ly2 = Me.RepSys.PageHeight
                                    ly2 = _CheckNewPage(ly2)
                                End If
                                For j = 0 To arrString.Count - 1

                                    If j = 0 Then

                                        'If New Date value then print on top of proc.
                                        If lline.DateLine <> LastDate Then

                                            'Print Diagnosis
                                            If US.LsStatIsDiagnosis Then        'print diagnosis text at top of table 
                                                ' The diagnosis text goes 20 above the current row
                                                ' for the first line of the statement, and on the
                                                ' current row for later lines; the +20 after it then
                                                ' puts the date below the diagnosis.
                                                Dim ly3 As Integer
                                                If i = 0 Then
                                                    ly3 = 20
                                                Else
                                                    ly3 = 0
                                                End If

                                                Me.RepSys.addText(95, 155, ly2 - ly3, "Diagnosis: ", "L", "2")
                                                Dim lxp As Integer = 157
                                                Dim lxp2 As Integer

                                                For i1 As Integer = 0 To lline.Diagnosis.Count - 1
                                                    If lline.Diagnosis.Item(i1).Code <> "" Then
                                                        '11.30.2011 Changes for correctly showing diag separated only by a comma.

                                                        If i1 = 0 Then
                                                            lxp2 = lxp + lline.Diagnosis.Item(i1).Code.Length * 7
                                                            Me.RepSys.addText(lxp, lxp2, ly2 - ly3, lline.Diagnosis.Item(i1).Code, "L", "1")
                                                        Else
                                                            lxp2 = lxp + lline.Diagnosis.Item(i1).Code.Length * 8 + 4
                                                            Me.RepSys.addText(lxp, lxp2, ly2 - ly3, ", " + lline.Diagnosis.Item(i1).Code, "L", "1")
                                                        End If

                                                        lxp = lxp2 + 2
                                                    End If
                                                Next
                                                'End if of diagnosis condition
                                            End If

                                            ' This extra 20 is added only when a new date starts,
                                            ' separating date groups.
                                            ly2 = ly2 + 20 'Added extra space 
                                            bl = True
                                            Me.RepSys.addText(95, 175, ly2, lline.DateLine.ToShortDateString.Trim, "L", "1")
                                            LastDate = lline.DateLine
                                        End If

                                        If Not US.LsStatIsDoSOnly Then
                                            ' Wrapped procedure text is left-aligned from x 175,
                                            ' and its later lines are indented to 185.
                                            Me.RepSys.AddText(175, 685, ly2, CStr(arrString(j)), "L", "1")
                                        End If

                                        If Not US.LsStatIsDoSOnly Then
                                            'Proc amount am rest ok, problem with moving amounts from first page, to second.
                                            Me.RepSys.AddText(600, 750, ly2, RemoveZero(lline.UnitsCharg.ToString.Trim), "R", "1")
                                        End If

                                    Else
                                        If Not US.LsStatIsDoSOnly Then
                                            Me.RepSys.addText(185, 685, ly2, CStr(arrString(j)), "L", "1")
                                        End If

                                    End If
                                    ' The row box covers the 20-high text row and is drawn on
                                    ' alternating procedures.
                                    If bl Then
                                        Me.RepSys.AddBox(90, 755, ly2, ly2 + 20, "1")
                                    End If

                                    ' Moves down 40, leaving a blank 20 under each procedure line.
                                    ly2 = ly2 + 40

                                Next

                                bl = Not bl


                                'End of Proc section


                            Case lline.IsPayment

                                If US.LsStatIsPayment Then
                                    ly2 = _CheckNewPage(ly2)
                                    ' Same rules as in merged mode: payments, adjustments and
                                    ' billed lines depend on their options, and a note row adds
                                    ' 20.
                                    PrintLine(ly2, "Pmnt", lline, "-")
                                    If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                        ly2 = ly2 + 20
                                    End If
                                    ly2 = ly2 + 20
                                End If

                            Case lline.IsAdjustment

                                If US.LsStatIsAdjustments Then
                                    ly2 = _CheckNewPage(ly2)
                                    PrintLine(ly2, "Adj", lline, "-")
                                    If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                        ly2 = ly2 + 20
                                    End If
                                    ly2 = ly2 + 20
                                End If

                            Case lline.IsBilled

                                If US.LsStatIsBilled Then
                                    ly2 = _CheckNewPage(ly2)
                                    PrintLine(ly2, "Billed", lline, "")
                                    If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                        ly2 = ly2 + 20
                                    End If
                                    ly2 = ly2 + 20
                                End If


                            Case lline.IsCoPay
                                ly2 = _CheckNewPage(ly2)
                                PrintLine(ly2, "Co-Pay", lline, "-")
                                If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                    ly2 = ly2 + 20
                                End If
                                ly2 = ly2 + 20

                            Case lline.IsRefund
                                ly2 = _CheckNewPage(ly2)
                                PrintLine(ly2, "Refund", lline, "")
                                If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                    ly2 = ly2 + 20
                                End If
                                ly2 = ly2 + 20
                            Case lline.IsDeductible
                                ly2 = _CheckNewPage(ly2)
                                PrintLine(ly2, "Deduct", lline, "-")
                                If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                    ly2 = ly2 + 20
                                End If
                                ly2 = ly2 + 20
                            Case lline.IsDocument
                                ly2 = _CheckNewPage(ly2)
                                PrintLine(ly2, "Doc", lline, "")
                                If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                    ly2 = ly2 + 20
                                End If
                                ly2 = ly2 + 20
                            Case lline.IsReassign
                                ly2 = _CheckNewPage(ly2)
                                PrintLine(ly2, "Reassign", lline, "")
                                If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                    ly2 = ly2 + 20
                                End If
                                ly2 = ly2 + 20
                            Case lline.IsDue
                                ly2 = _CheckNewPage(ly2)
                                ' Unlike merged mode, each due entry prints on its own line, in
                                ' its original position.
                                PrintLine(ly2, "Due", lline, "")
                                If lline.IsPrnNote And Not lline.Note.Trim = "" Then
                                    ly2 = ly2 + 20
                                End If
                                ly2 = ly2 + 20

                            Case Else
                                mse("Er890")
                        End Select
                    Next
                End If
            End If


#End Region

#Region "Footer"

            ' Fixed at false, so the Tr traces in the aging logic below never run.
            Dim DebugMode As Boolean = False

            Dim VisitsA As String = ""
            Dim VisitsB As String = ""
            Dim VisitsC As String = ""

            ' The statement's claim IDs are inserted into an IN list, and the payment/adjustment
            ' rows found are summarized by GetPaynAdjStatus to pick the date from which aging is
            ' counted.
            Dim ds As DataView = DM.GetData( _
                      "select * from PAYNADJ order by PNBDATE where IDCLAIMS in (" _
                               & nPr.sIdClaims _
                               & ")")

            Dim paStat As PaynAdjStatus = DM.GetPaynAdjStatus(ds)

            ' dFrom starts at Today (age 0) and is replaced according to the billing state. If
            ' patient billing is the last event, it becomes the last patient-billing date when
            ' secondary billing exists, or else the later of the last payment and the first
            ' patient billing. Otherwise, secondary billing as the last event keeps Today;
            ' secondary billing at all gives the first billing date; and primary billing alone
            ' resets to Today.
            Dim nSpentDays As Integer = 0
            Dim dFrom As DateTime = Today
            ''this code was run on dPrin old settings with variety of date conditions.Now on dPaid from balance function.7.8.2009 

            If paStat.IsLast_BILLED_PATIENT_23 Then
                If paStat.Is_BILLED_SECONDARY_22 Then
                    If paStat.IsLast_BILLED_PATIENT_23 Then
                        dFrom = paStat.d_BILLED_PATIENT_LAST
                        If DebugMode Then Tr("01A:" & dFrom.ToString)
                    Else
                        dFrom = paStat.d_BILLED_SECONDARY_LAST
                        If DebugMode Then Tr("01B:" & dFrom.ToString)
                    End If
                Else
                    If paStat.d_PAYMENT_LAST > paStat.d_BILLED_PATIENT_FIRST Then
                        dFrom = paStat.d_PAYMENT_LAST
                        If DebugMode Then Tr("02A:" & dFrom.ToString)
                    Else
                        dFrom = paStat.d_BILLED_PATIENT_FIRST
                        If DebugMode Then Tr("02B:" & dFrom.ToString)
                    End If
                End If
            Else
                If paStat.IsLast_BILLED_SECONDARY_22 Then
                    dFrom = Today
                    If DebugMode Then Tr("03A:" & dFrom.ToString)
                Else
                    If paStat.Is_BILLED_SECONDARY_22 Then
                        dFrom = paStat.d_BILLED_FIRST
                        If DebugMode Then Tr("03B:" & dFrom.ToString)
                    End If
                    If paStat.Is_BILLED_PRIMARY_21 Then
                        dFrom = paStat.d_BILLED_FIRST
                        If DebugMode Then Tr("04:" & dFrom.ToString)
                    End If
                    If paStat.Is_BILLED_PRIMARY_21 _
                            And Not paStat.Is_BILLED_SECONDARY_22 Then
                        dFrom = Today
                        If DebugMode Then Tr("05:" & dFrom.ToString)
                    End If
                End If
            End If

            ' Days since dFrom, clamped to 0 so a date after today cannot give a negative age.
            nSpentDays = Today.Subtract(dFrom).Days

            If nSpentDays < 0 Then
                nSpentDays = 0
            End If

            Dim bDef As Boolean = True
            Dim bF30 As Boolean = False
            Dim bF60 As Boolean = False
            Dim bF90 As Boolean = False

            '7.21.2011 foot does not reflect time from claims date, instead it is from last entreis's period.
            If DebugMode Then Tr("06: nSpentDays=" & nSpentDays.ToString)
            ' The checks run from low to high and each one overrides the previous, so the highest
            ' threshold exceeded whose option is on wins. For example, 75 days with the 30- and
            ' 60-day options on selects the 60-day footer; with the 60-day option off it selects
            ' 30. Exactly 30 days still gets the default.
            If nSpentDays > 30 AndAlso SI.IS30DAYS Then
                bDef = False
                bF30 = True
                bF60 = False
                bF90 = False
            End If
            If nSpentDays > 60 AndAlso SI.IS60DAYS Then
                bDef = False
                bF30 = False
                bF60 = True
                bF90 = False
            End If
            If nSpentDays > 90 AndAlso SI.IS90DAYS Then
                bDef = False
                bF30 = False
                bF60 = False
                bF90 = True
            End If

            'If current date stil in first period then ignore given settings and print Def foot.
            If US.LsStatIsBlank Then
                bDef = True
                bF30 = False
                bF60 = False
                bF90 = False
            End If

            ' When no aging footer was chosen, the default is restored.
            If Not bF30 And Not bF60 And Not bF90 Then
                bDef = True
            End If

            ' At most one of the four flags is true at this point, so each footer line comes from
            ' exactly one of the text sets prepared at the start.
            If bDef Then
                VisitsA = Me.RepSys.FootDefA
                VisitsB = Me.RepSys.FootDefB
                VisitsC = Me.RepSys.FootDefC
            End If

            If bF30 Then
                VisitsA = Me.RepSys.Foot30DaysA
                VisitsB = Me.RepSys.Foot30DaysB
                VisitsC = Me.RepSys.Foot30DaysC
            End If


            If bF60 Then
                VisitsA = Me.RepSys.Foot60DaysA
                VisitsB = Me.RepSys.Foot60DaysB
                VisitsC = Me.RepSys.Foot60DaysC
            End If


            If bF90 Then
                VisitsA = Me.RepSys.Foot90DaysA
                VisitsB = Me.RepSys.Foot90DaysB
                VisitsC = Me.RepSys.Foot90DaysC
            End If

            ' Leaves a 60 gap under the table, then starts a new page if that passes the bottom.
            ly2 = ly2 + 60

            ly2 = _CheckNewPage(ly2)
            'this function checks page number and if there are more than 1 page, it puts this text - cont.
            If IsShowClaimsClosed Then
                'Print Msg closed claims

            Else

                ' Each non-empty footer line moves the cursor down 15 and is centered in a box 20
                ' high; line A is checked without trimming, so text made only of spaces still
                ' prints.
                ly2 = ly2 + 5
                If VisitsA.Length > 0 Then
                    ly2 = ly2 + 15
                    Me.RepSys.addText(95, 750, ly2, VisitsA, "C", "2")
                    Me.RepSys.AddBox(95, 750, ly2, ly2 + 20, "1")
                End If

                If VisitsB.Trim.Length > 0 Then
                    ly2 = ly2 + 15
                    Me.RepSys.addText(95, 750, ly2, VisitsB, "C", "2")
                    Me.RepSys.AddBox(95, 750, ly2, ly2 + 20, "1")
                End If

                If VisitsC.Trim.Length > 0 Then
                    ly2 = ly2 + 15
                    Me.RepSys.addText(95, 750, ly2, VisitsC, "C", "2")
                    Me.RepSys.AddBox(95, 750, ly2, ly2 + 20, "1")
                End If

                ' Leaves room below the footer and moves to a new page if needed, so the stub that
                ' follows does not start below the page bottom.
                ly2 = ly2 + 75

                ly2 = _CheckNewPage(ly2)

            End If

#End Region

#Region "Tear Line"

            'Print saved string

            ly2 = ly2 + 15
            ' The detach label is centered between two dotted segments, 60 to 300 and 520 to 780,
            ' and raised 10 above the line.
            If SI.DetMess Then
                Me.AddDotedLine(60, 300, ly2)
                Me.RepSys.addText(320, 520, ly2 - 10, "Detach and Send With Payment", "C", "1")
                Me.AddDotedLine(520, 780, ly2)
            End If

            ' The remittance stub uses the same four-column geometry as the balance box near the
            ' top of the page.
            ly2 = ly2 + 15

#End Region

#Region "Change3ColumnsTo4Columns"

            'size of 1st column is 255-90=165                         'alligment is C
            'size of 2nd column is 420-255=165                         'alligment is C
            'size of 3rd column is 585-420=165                         'alligment is C
            'size of 4th column is 750-585=165                         'alligment is C

            'Draw marginal rectangle one time, 3 times small rectangular without right side.
            'The only difference is that right side of cell will be remove

            Me.RepSys.AddRectangle(90, 750, ly2 + 10, ly2 + 50, "1")

            Me.RepSys.AddLineVer(255, ly2 + 10, ly2 + 50, "1")
            Me.RepSys.AddLineVer(420, ly2 + 10, ly2 + 50, "1")
            Me.RepSys.AddLineVer(585, ly2 + 10, ly2 + 50, "1")

            Me.RepSys.AddLineHor(90, 750, ly2 + 30, "1")
            Me.RepSys.addText(90, 255, ly2 + 12, "RENDERING PROVIDER", "C", "1")
            Me.RepSys.addText(255, 420, ly2 + 12, "PATIENT", "C", "1")
            Me.RepSys.addText(420, 585, ly2 + 12, "PAN", "C", "1")
            Me.RepSys.addText(585, 750, ly2 + 12, "BALANCE DUE", "C", "1")
            Me.RepSys.AddBox(90, 750, ly2 + 10, ly2 + 30, "1")
            '4 lines

            Me.RepSys.addText(90, 255, ly2 + 32, nPr.cProviderFirstname.Trim & " " & nPr.cProviderLastname.Trim & " " & nPr.cProviderTitle.Trim, "C", "1")
            ' The stub repeats the patient name and PAN so the detached part can still be matched
            ' to the account.
            Me.RepSys.addText(255, 420, ly2 + 32, nPr.cPatientFirstname.Trim + " " + nPr.cPatientLastname.Trim, "C", "1")
            Me.RepSys.addText(420, 585, ly2 + 32, nPr.cPatientAccount.Trim, "C", "1")


            ' Same rule as the top box: a reassigned statement shows the patient's portion.
            If nPr.IsPatReassign Then
                'Same as earlier but with add variable of patient's portion. CHANGES DUE TO REASSIGN
                Me.RepSys.addText(585, 750, ly2 + 32, "$" + nPr.PatPortion.ToString.Trim, "C", "1")
            Else
                Me.RepSys.addText(585, 750, ly2 + 32, "$" + nPr.Balance.ToString.Trim, "C", "1")
            End If


            ' The cursor is moved once more, although the next statement starts on a new page.
            ly2 = ly2 + 15

#End Region

        Next
        'Print "Pager n of m if document has more than on page"
        Me.RepSys.ReCalcSubPages()

        ' After ReCalcSubPages, pages are numbered 1 to Pages.Count; only statements that span
        ' more than one page get the name and "Page n of m" line, at PageHeight+20, below the area
        ' the content uses.
        For nI = 1 To Me.RepSys.Pages.Count
            Me.RepSys.SelectPage(nI)
            If Me.RepSys.CurrentPage.SubPagesCount > 1 Then
                Me.RepSys.addText(95, 600, Me.RepSys.PageHeight + 20, Me.RepSys.CurrentPage.LastNamePat, "L", "2")
                Me.RepSys.addText(200, 750, Me.RepSys.PageHeight + 20, "Page " & Me.RepSys.CurrentPage.SubPageNumber.ToString.Trim & " of " & Me.RepSys.CurrentPage.SubPagesCount.ToString.Trim, "R", "2")

                ' Continuation pages get a patient name header and a dotted rule placed 40 above
                ' the y where _CheckNewPage starts the content: 240 against 280 with a blank
                ' header, and 80 against 120 otherwise.
                If Me.RepSys.CurrentPage.SubPageNumber > 1 Then
                    If US.LsStatIsBlankHeader Then '5/19/2011
                        '600 changed from 100 12.1.2009  
                        Me.RepSys.addText(95, 600, 200, "Patient Name: " + Me.RepSys.CurrentPage.PatFirstName + " " + Me.RepSys.CurrentPage.PatLastName, "L", "2")
                        AddDotedLine(240)
                    Else

                        Me.RepSys.addText(95, 600, 40, "Patient Name: " + Me.RepSys.CurrentPage.PatFirstName + " " + Me.RepSys.CurrentPage.PatLastName, "L", "2")
                        AddDotedLine(80)
                    End If
                End If

            End If
        Next nI

    End Sub

    '-------------------------------------------------------------------
    Private Sub PrintLine(ByVal lY As Integer, ByVal sType As String, ByVal l As arRptStmLines.drRptStmLine, ByVal sSign As String)
        ' Draws one table entry from right to left, measured from x 670: the payer right-aligned
        ' to 670, the date left-aligned before the payer, and the type label right-aligned before
        ' the date. With a payer 100 wide, the label ends at 470, the date starts at 480 and the
        ' payer box starts at 520. Without a payer, the label ends at 575 and the date starts at
        ' 585.
        Dim ll As Integer = 0

        If Not (l.Payer.Length = 0) Then
            ll = GetStringLengthForPrint(l.Payer, Me.RepSys.GetFont("1"))
        End If

        If Not (l.Payer.Length = 0) Then
            ' An entry without a date prints only its label and payer.
            If l.DateLine = EMPTYDATE Then
                Me.RepSys.addText(100, 670 - ll - 20 - 70 - 10, lY, sType, "R", "2")    '535 - 420=115, then - 2 pattern spaces.
                Me.RepSys.addText(670 - ll - 50, 670, lY, l.Payer, "R", "1")
            Else
                Me.RepSys.addText(100, 670 - ll - 20 - 70 - 10, lY, sType, "R", "2")
                Me.RepSys.addText(670 - ll - 50, 670, lY, l.Payer, "R", "1")
                Me.RepSys.addText(670 - ll - 20 - 70, 670, lY, GetDateAsString224(l.DateLine), "L", "1")
            End If
        Else
            If l.DateLine = EMPTYDATE Then
                Me.RepSys.addText(100, 670, lY, sType, "R", "2")    '535 - 420=115, then - 2 pattern spaces.
            Else
                Me.RepSys.addText(100, 670 - ll - 20 - 70 - 5, lY, sType, "R", "2")
                Me.RepSys.addText(670 - ll - 20 - 65, 670, lY, GetDateAsString224(l.DateLine), "L", "1")
            End If
        End If


        ' The amount is right-aligned at x 750 with the given sign text in front, unless the line
        ' hides its amount.
        If Not l.IsHideAmount Then
            Me.RepSys.AddText(600, 750, lY, sSign + l.Amount.ToString, "R", "1")
        End If

        ' The note goes on the row below, with "Note:" right-aligned just left of the note text.
        ' Only the local lY moves, so callers must add the extra 20 themselves, and they use the
        ' same note test to do so.
        If l.IsPrnNote Then
            If Not l.Note.Trim = "" Then

                lY = lY + 20
                ll = GetStringLengthForPrint(l.Note.Trim, Me.RepSys.GetFont("1"))          'normal note font
                Me.RepSys.addText(50, 750 - ll - 10, lY, "Note:", "R", "2")
                Me.RepSys.addText(50, 750, lY, l.Note.Trim, "R", "1")
            End If
        End If

    End Sub

    '03/14/2012 function for selecting procidural line with same date for merged in one

    Private Function ConsolidateLines(ByVal l As ArrayList) As ArrayList

        ' Sorts the input list in place, then keeps one line per distinct DateLine and adds each
        ' later same-date line's Amount into the line kept. For example, amounts 10 and 5 on one
        ' date and 7 on another give two lines: 15 and 7. An empty list gives an empty result.
        Dim finalArr As New ArrayList
        Dim comp As New drRptStmLineComparer
        Dim found As Boolean = False
        Dim index As Integer = 0
        l.Sort(comp)
        Dim drOut As arRptStmLines.drRptStmLine
        For j = 0 To l.Count - 1

            drOut = CType(l(j), arRptStmLines.drRptStmLine)

            If j = 0 Then

                finalArr.Add(drOut)
            Else
                Dim line As arRptStmLines.drRptStmLine
                found = False
                ' The whole result list is scanned; since each date is added only once, at most
                ' one entry can match.
                For i = 0 To finalArr.Count - 1
                    line = CType(finalArr(i), arRptStmLines.drRptStmLine)
                    If line.DateLine.Equals(drOut.DateLine) Then
                        found = True
                        index = i
                    End If
                Next
                If found Then
                    Dim finalDrOut As arRptStmLines.drRptStmLine = CType(finalArr(index), arRptStmLines.drRptStmLine)
                    finalDrOut.Amount = finalDrOut.Amount + drOut.Amount
                Else
                    finalArr.Add(drOut)
                End If

            End If

        Next
        Return finalArr

    End Function

    '------------------------------------------------------------------------------------------------------
    Private Sub _PrintEndOfPage(ByVal lY As Integer)
    End Sub


    '------------------------------------------------------------------------------------------------------
    Private Function GetPageFreeHeight(ByVal lY As Integer) As Integer
        ' Returns the space left under lY, which is zero or negative once lY reaches the page
        ' height.
        Return (Me.RepSys.PageHeight - lY)
    End Function


    '------------------------------------------------------------------------------------------------------'
    Private Function _CheckNewPage(ByVal lY As Integer) As Integer
        ' Below the page height lY is returned unchanged. At or past it, the finished page gets
        ' its sub-page number and name, a new page is added and treated as current, the counters
        ' go up, the names are copied, and the cursor restarts at 280 with a blank header or 120
        ' otherwise.
        If lY >= Me.RepSys.PageHeight Then
            _PrintEndOfPage(lY)
            Me.RepSys.CurrentPage.SubPageNumber = CurSubPageNumber
            Me.RepSys.CurrentPage.LastNamePat = LastNamePat
            Me.RepSys.AddPage()
            CurPageNumber = CurPageNumber + 1
            CurSubPageNumber = CurSubPageNumber + 1
            Me.RepSys.CurrentPage.SubPageNumber = CurSubPageNumber
            Me.RepSys.CurrentPage.LastNamePat = LastNamePat
            Me.RepSys.CurrentPage.PatLastName = PatLastName
            Me.RepSys.CurrentPage.PatFirstName = PatFirstName
            '120 replaced 100 6/28/2011
            If US.LsStatIsBlankHeader Then
                lY = 280

            Else
                lY = 120
            End If
            CurPageTopLineY = lY
        End If

        Return lY
    End Function
    ' 5/4/2010 new function for report line-cint line across report sheets for better 
    'reading results after print report.

    '------------------------------------------------------------------------------------------------------
    Private Sub AddDotedLine(ByVal nLy As Integer)
        ' Draws a dash-dot rule across the page from x 60 to about 790: each 20-unit step has a
        ' 10-long dash and a 2-long dot 4 after it.
        Dim lx As Integer = 60
        Do While lx <= 780
            Me.RepSys.AddLine(lx, lx + 10, nLy, nLy, "1")
            RepSys.AddLine(lx + 14, lx + 16, nLy, nLy, "1")
            lx = lx + 20
        Loop
    End Sub


    '------------------------------------------------------------------------------------------------------
    ' Replace by function with 3 parametrs which allows set up start and end position
    Private Sub AddDotedLine(ByVal FromXPoint As Integer, ByVal ToXPoint As Integer, ByVal nLy As Integer)
        ' Same dash-dot pattern between given x limits; the last step can run up to 16 past
        ' ToXPoint.
        Dim lx As Integer = FromXPoint
        Do While lx <= ToXPoint
            Me.RepSys.AddLine(lx, lx + 10, nLy, nLy, "1")
            RepSys.AddLine(lx + 14, lx + 16, nLy, nLy, "1")
            lx = lx + 20
        Loop
    End Sub

#End Region

#End Region

#Region "Preview Events"

    '-------------------------------------------------------------------
    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' Tells the caller that printing happened, including printing from the preview, whatever
        ' way the form was closed.
        If IsPrinted = True Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        End If
    End Sub

#End Region

#End Region

End Class
