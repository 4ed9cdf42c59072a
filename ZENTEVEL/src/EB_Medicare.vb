' Drives electronic billing of claims grouped by Medicare: Run walks the user through
' claim-selection dialogs, then either prints 1500 forms or writes an export file, and finally
' marks the claims processed. Run can pass through up to three stages (new claims, reprocessing,
' closed claims). Each stage loads data into the shared ClaimsMedicares collection, attaches a
' grid layout to every entry, and lets the user switch insurance level, which re-queries with a
' new typeIndex. The fields lCycle, IsReprocess and IsShowClaimsClosed decide which stages run,
' including when Run calls itself. GetClaimsData1 builds the new-claims collection with one query
' per Medicare.
Imports System.IO

Partial Public Class EB_Medicare

#Region " Public Methods "

    ''' <summary>
    ''' Rebuilt by each data fetch; every stage, the ID collection and the 1500 report read
    ''' whichever collection was loaded last.
    ''' </summary>
    Private ClaimsMedicares As arClaimsMedicares
    Private IsReprocess As Boolean
    ''' <summary>
    ''' Copied into each dialog's checkbox before it opens and read back afterwards, so the user's
    ''' choice carries from screen to screen and into the 1500 report.
    ''' </summary>
    Private IsRecordTransaction As Boolean = True
    ''' <summary>
    ''' Taken from the dialog's debug checkbox; when True, the exported file is opened in Notepad
    ''' after it is written.
    ''' </summary>
    Private ShowDebug As Boolean = False
    ''' <summary>
    ''' Sized here for two entries, but Run replaces it with one slot per selected claim before it
    ''' is used.
    ''' </summary>
    Private IDs(1) As Integer
    ''' <summary>
    ''' Starts at 0 until a dialog choice assigns one of Main's insurance-level constants; it is
    ''' passed to every query and dialog.
    ''' </summary>
    Private typeIndex As Integer
    Private IsShowClaimsClosed As Boolean = False
    ''' <summary>
    ''' This is a field rather than a local, so a nested Run call starts with whatever value the
    ''' caller left; that is how Retry skips stage 1.
    ''' </summary>
    Private lCycle As Boolean = True
    ''' <summary>
    ''' Each insurance-level choice sets exactly one of these four flags to True; they are read only
    ''' to reset typeIndex before 1500 forms are printed.
    ''' </summary>
    Private bBillSecondary As Boolean = False
    Private bBillPrimary As Boolean = False
    Private bBillTertiary As Boolean = False
    Private bBillIndependent As Boolean = False

    Public Sub Run()
        ' True routes the selected claims to 1500-form printing; False routes them to file export.
        Dim JustOneUnSelected As Boolean
        Dim grid As bsDataGrid.bsBrowseInfo
        Dim grid2 As bsDataGrid.bsBrowseInfo
        Dim FileName As String
        Dim j, i As Integer
        Dim k As Integer = 0
        Dim row As DataRow
        ' Stays Original for claims chosen on the first screen; every reprocessing or
        ' closed-claims dialog switches it to Resubmitted before Export uses it.
        Dim tt As TransactionType = TransactionType.Original
        Dim isSent As Boolean = False

        Main.WaitShow()
        Dim IsCausedReprocess As Boolean = False

        'Show list of Medicares in tabs with data on claims from Medicare
        While lCycle
            '1. Initial screen: list of claims to bill (with filtration by Medicare)
            'refresh insurdetails from SQL data
            If Not GetClaimsData1(typeIndex) Then
                Main.WaitDelete()
                Exit Sub
            End If
            ' GetClaimsData1 adds only Medicares that had matching rows, so zero here means no
            ' Medicare had any claim to bill.
            If ClaimsMedicares.Count = 0 Then
                Main.WaitDelete()
                ' Yes goes straight to the reprocessing stage with lCycle False; No leaves Run
                ' without marking anything.
                If MsgBox("There are no claims waiting for processing. Would you like to proceed to reprocessing?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2), C_MED) = MsgBoxResult.Yes Then
                    IsReprocess = True
                    Main.WaitShow()
                    IsCausedReprocess = True
                Else
                    IsReprocess = False
                    Exit Sub
                End If
                lCycle = False
            Else
                ' Each Medicare entry gets its own new grid layout object, so entries do not share
                ' column settings.
                For k = 0 To ClaimsMedicares.Count - 1
                    grid = New bsDataGrid.bsBrowseInfo
                    grid.AddBoolColumn("_SELECT", "", 20)
                    If Main.SI.IsPAN2 Then
                        ' Both branches add the same PAN column; only the non-IsPAN2 branch
                        ' right-aligns it, by indexing the column just added (ColumnCount - 1).
                        grid.AddTextColumn("PAN", "PAN", 65)
                    Else
                        grid.AddTextColumn("PAN", "PAN", 65)
                        grid(grid.ColumnCount - 1).DataGridColumn.Alignment = HorizontalAlignment.Right
                    End If
                    grid.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                    grid.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                    grid.AddDateColumn("SERVFROM", "DoS", 65)
                    grid.AddTextColumn("_RENDPROV", "Rendering Provider", 110)
                    grid.AddTextColumn("_INSURANCE", "Primary", 80)
                    grid.AddTextColumn("_SECONDARY", "Secondary", 80)
                    ' A zero width keeps the patient ID among the grid's columns without taking
                    ' visible space.
                    grid.AddTextColumn("IDPATIENT", "IDPAT", 0)
                    ClaimsMedicares.Item(k).GridStyle = grid
                Next
                Dim dlgClaims As New FrEBSelectClaims("Electronic Billing: Claims Data", ClaimsMedicares, 0, Me.typeIndex)
                dlgClaims.ChRecordTransaction.Checked = IsRecordTransaction
                dlgClaims.ShowDialog()
                ' Abort, Yes and No choose primary, secondary and tertiary; OK chooses independent
                ' only when ChooseIndependent is set. Each choice sets lCycle True, so the loop
                ' re-queries with the new typeIndex.
                Select Case dlgClaims.DialogResult
                    Case Windows.Forms.DialogResult.Cancel
                        lCycle = False
                        dlgClaims.Dispose()
                        Exit Sub
                    ' Ignore ends selection and sends Run to 1500-form printing instead of file
                    ' export.
                    Case Windows.Forms.DialogResult.Ignore
                        JustOneUnSelected = True
                        lCycle = False
                    ' Retry leaves this loop with IsReprocess set, so the reprocessing stage runs
                    ' next.
                    Case Windows.Forms.DialogResult.Retry
                        IsReprocess = True
                        lCycle = False
                    Case Windows.Forms.DialogResult.Abort 'Primary
                        lCycle = True
                        Me.bBillSecondary = False
                        Me.bBillPrimary = True
                        Me.bBillTertiary = False
                        Me.bBillIndependent = False
                        Me.typeIndex = Main.PRIMARY
                    Case Windows.Forms.DialogResult.Yes 'Secondary
                        lCycle = True
                        Me.bBillSecondary = True
                        Me.bBillPrimary = False
                        Me.bBillTertiary = False
                        Me.bBillIndependent = False
                        Me.typeIndex = Main.SECONDARY
                    Case Windows.Forms.DialogResult.No 'Tertiary
                        lCycle = True
                        Me.bBillSecondary = False
                        Me.bBillPrimary = False
                        Me.bBillTertiary = True
                        Me.bBillIndependent = False
                        Me.typeIndex = Main.TERTIARY
                    ' With OK and no independent choice, lCycle keeps its value, which is True
                    ' inside this loop. The screen therefore shows again unless the Electronic
                    ' check below ends the loop.
                    Case Windows.Forms.DialogResult.OK
                        If dlgClaims.ChooseIndependent Then
                            lCycle = True
                            Me.bBillSecondary = False
                            Me.bBillPrimary = False
                            Me.bBillTertiary = False
                            Me.bBillIndependent = True
                            Me.typeIndex = Main.INDEPENDENT
                        End If
                End Select
                ' Clicking Electronic overrides any level switch above and ends the selection
                ' stage with the current data.
                If dlgClaims.IsElectronicClicked Then lCycle = False
                Main.WaitShow()
                ' Checkbox states are read while the dialog object is still alive, ahead of the
                ' Dispose call below.
                Me.IsRecordTransaction = dlgClaims.ChRecordTransaction.Checked
                Me.ShowDebug = dlgClaims.ChDebug.Checked
                ' Called after every pass and before the dialog is released, including passes that
                ' loop back and re-query.
                DeleteNotSelectedClaims()
                dlgClaims.Dispose() : dlgClaims = Nothing
            End If
        End While

        If IsReprocess = True Then
            lCycle = True
            While lCycle
                '2. Reprocessing screen: list of claims with Medicare billing that were created
                '   or reprocessed within the selected date range.
                Dim dlgDates As New FrReProcessGetDates
                ' The date dialog is created but not shown here, so these preset bounds are what
                ' the query receives.
                dlgDates.DateFrom = #1/2/0001#
                dlgDates.DateTo = #12/31/9999#
                dlgDates.bSecondary = False
                Main.WaitShow()
                If Not GetClaimsData2(typeIndex, dlgDates.DateFrom, dlgDates.DateTo) Then
                    Main.WaitDelete()
                    Exit Sub
                End If
                dlgDates.Dispose()
                ' An empty result ends Run here, so no export happens and nothing is marked.
                If ClaimsMedicares.Count = 0 Then
                    Main.WaitDelete()
                    MsgBox("There are no claims to reprocess electronic billing.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, C_MED)
                    Exit Sub
                End If

                'Add grid properties
                Main.WaitShow()
                For k = 0 To ClaimsMedicares.Count - 1
                    grid2 = New bsDataGrid.bsBrowseInfo
                    grid2.AddBoolColumn("_SELECT", "", 20)
                    If Main.SI.IsPAN2 Then
                        grid2.AddTextColumn("PAN", "PAN", 65)
                    Else
                        grid2.AddTextColumn("PAN", "PAN", 65)
                        grid2(grid2.ColumnCount - 1).DataGridColumn.Alignment = HorizontalAlignment.Right
                    End If
                    grid2.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                    grid2.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                    grid2.AddDateColumn("SERVFROM", "DoS", 65)
                    grid2.AddTextColumn("_RENDPROV", "Rendering Provider", 110)
                    grid2.AddTextColumn("_INSURANCE", "Primary", 80)
                    grid2.AddTextColumn("_SECONDARY", "Secondary", 80)
                    grid2.AddTextColumn("IDPATIENT", "IDPAT", 0)
                    ' Reprocessing grids add a Processed date column after the same columns used
                    ' on the first screen.
                    grid2.AddDateColumn("DATEPROC", "Processed", 65)
                    ClaimsMedicares.Item(k).GridStyle = grid2
                Next

                ' The same dialog class serves this stage and the closed-claims stage; the
                ' IsShowClaimsClosed argument is what differs between them.
                Dim dlgClaimsData As New FrEBReProcess("Electronic Billing: Select Claims for Reprocess", ClaimsMedicares, IsShowClaimsClosed, typeIndex)
                dlgClaimsData.ChRecordTransaction.Checked = IsRecordTransaction
                dlgClaimsData.ShowDialog()
                ' Set after every dialog in this stage, so even a pass that only switches
                ' insurance level leaves tt as Resubmitted.
                tt = TransactionType.Resubmitted
                Select Case dlgClaimsData.DialogResult
                    Case Windows.Forms.DialogResult.Cancel
                        lCycle = False
                        dlgClaimsData.Dispose() : dlgClaimsData = Nothing
                        Exit Sub
                    Case Windows.Forms.DialogResult.Ignore
                        JustOneUnSelected = True
                        lCycle = False
                    ' Retry trace: lCycle is False, IsReprocess is False and IsShowClaimsClosed is
                    ' True. The nested Run therefore skips stages 1 and 2 and opens the
                    ' closed-claims list. This call then exits, so its own later steps do not run
                    ' a second time.
                    Case Windows.Forms.DialogResult.Retry
                        Me.IsShowClaimsClosed = True
                        Me.IsReprocess = False
                        lCycle = False
                        Run()
                        Exit Sub
                    Case Windows.Forms.DialogResult.Abort
                        'Primary
                        lCycle = True
                        Me.bBillSecondary = False
                        Me.bBillPrimary = True
                        Me.bBillTertiary = False
                        Me.bBillIndependent = False
                        Me.typeIndex = Main.PRIMARY
                    Case Windows.Forms.DialogResult.Yes
                        'Secondary
                        lCycle = True
                        Me.bBillSecondary = True
                        Me.bBillPrimary = False
                        Me.bBillTertiary = False
                        Me.bBillIndependent = False
                        Me.typeIndex = Main.SECONDARY
                    Case Windows.Forms.DialogResult.No
                        'Tertiary
                        lCycle = True
                        Me.bBillSecondary = False
                        Me.bBillPrimary = False
                        Me.bBillTertiary = True
                        Me.bBillIndependent = False
                        Me.typeIndex = Main.TERTIARY
                    Case Windows.Forms.DialogResult.OK
                        If dlgClaimsData.ChooseIndependent Then
                            lCycle = True
                            Me.bBillSecondary = False
                            Me.bBillPrimary = False
                            Me.bBillTertiary = False
                            Me.bBillIndependent = True
                            Me.typeIndex = Main.INDEPENDENT
                        End If
                End Select
                ' As in stage 1, Electronic ends the loop regardless of the level chosen above.
                If dlgClaimsData.IsElectronicClicked Then lCycle = False
                Me.IsRecordTransaction = dlgClaimsData.ChRecordTransaction.Checked
                Me.ShowDebug = dlgClaimsData.ChDebug.Checked
                DeleteNotSelectedClaims()
                dlgClaimsData.Dispose() : dlgClaimsData = Nothing
            End While
        End If                    '2.1.3 Exit reprocessing mode

        '3. Show Claims closed with the option to open for reprocessing
        If IsShowClaimsClosed = True Then
            lCycle = True
            While lCycle
                Dim dlgDates As New FrReProcessGetDates
                dlgDates.DateFrom = #1/2/0001#
                dlgDates.DateTo = #12/31/9999#
                dlgDates.bSecondary = False
                Main.WaitShow()
                ' GetClosedClaimsData receives the same preset date bounds as the reprocessing
                ' stage.
                If Not GetClosedClaimsData(typeIndex, dlgDates.DateFrom, dlgDates.DateTo) Then
                    Main.WaitDelete()
                    Exit Sub
                End If
                dlgDates.Dispose()
                If ClaimsMedicares.Count = 0 Then
                    Main.WaitDelete()
                    MsgBox("There is no closed claims to reprocess electronic billing.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, C_MED)
                    Exit Sub
                End If

                'Add grid properties
                Main.WaitShow()
                For k = 0 To ClaimsMedicares.Count - 1
                    grid2 = New bsDataGrid.bsBrowseInfo
                    grid2.AddBoolColumn("_SELECT", "", 20)
                    If Main.SI.IsPAN2 Then
                        grid2.AddTextColumn("PAN", "PAN", 65)
                    Else
                        grid2.AddTextColumn("PAN", "PAN", 65)
                        grid2(grid2.ColumnCount - 1).DataGridColumn.Alignment = HorizontalAlignment.Right
                    End If
                    grid2.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                    grid2.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                    grid2.AddDateColumn("SERVFROM", "DoS", 65)
                    grid2.AddTextColumn("_RENDPROV", "Rendering Provider", 110)
                    grid2.AddTextColumn("_INSURANCE", "Primary", 80)
                    grid2.AddTextColumn("_SECONDARY", "Secondary", 80)
                    grid2.AddTextColumn("IDPATIENT", "IDPAT", 0)
                    grid2.AddDateColumn("DATEPROC", "Processed", 65)
                    ClaimsMedicares.Item(k).GridStyle = grid2
                Next

                Dim dlgClaimsData As New FrEBReProcess("Electronic Billing: Select Claims for Reprocess", ClaimsMedicares, IsShowClaimsClosed, typeIndex)
                dlgClaimsData.ChRecordTransaction.Checked = IsRecordTransaction
                dlgClaimsData.ShowDialog()
                tt = TransactionType.Resubmitted
                Select Case dlgClaimsData.DialogResult
                    Case Windows.Forms.DialogResult.Cancel
                        lCycle = False
                        dlgClaimsData.Dispose() : dlgClaimsData = Nothing
                        Exit Sub
                    Case Windows.Forms.DialogResult.Ignore
                        JustOneUnSelected = True
                        lCycle = False
                    ' Retry here is the reverse: IsShowClaimsClosed is False and IsReprocess is
                    ' True. The nested Run, with lCycle False, skips stage 1 and reopens the
                    ' reprocessing list.
                    Case Windows.Forms.DialogResult.Retry
                        Me.IsShowClaimsClosed = False
                        Me.IsReprocess = True
                        lCycle = False
                        Run()
                        Exit Sub
                    Case Windows.Forms.DialogResult.Abort
                        'Primary
                        lCycle = True
                        Me.bBillSecondary = False
                        Me.bBillPrimary = True
                        Me.bBillTertiary = False
                        Me.bBillIndependent = False
                        Me.typeIndex = Main.PRIMARY
                    Case Windows.Forms.DialogResult.Yes
                        'Secondary
                        lCycle = True
                        Me.bBillSecondary = True
                        Me.bBillPrimary = False
                        Me.bBillTertiary = False
                        Me.bBillIndependent = False
                        Me.typeIndex = Main.SECONDARY
                    Case Windows.Forms.DialogResult.No
                        'Tertiary
                        lCycle = True
                        Me.bBillSecondary = False
                        Me.bBillPrimary = False
                        Me.bBillTertiary = True
                        Me.bBillIndependent = False
                        Me.typeIndex = Main.TERTIARY
                    Case Windows.Forms.DialogResult.OK
                        If dlgClaimsData.ChooseIndependent Then
                            lCycle = True
                            Me.bBillSecondary = False
                            Me.bBillPrimary = False
                            Me.bBillTertiary = False
                            Me.bBillIndependent = True
                            Me.typeIndex = Main.INDEPENDENT
                        End If
                End Select
                If dlgClaimsData.IsElectronicClicked Then lCycle = False
                Me.IsRecordTransaction = dlgClaimsData.ChRecordTransaction.Checked
                Me.ShowDebug = dlgClaimsData.ChDebug.Checked
                DeleteNotSelectedClaims()
                dlgClaimsData.Dispose() : dlgClaimsData = Nothing
            End While
        End If
        ' Collect the IDs of the selected claims to bill
        Main.WaitShow()
        ' Reads the rows of the underlying table, not the view, so the LASTNAME sort on the view
        ' does not affect the order of IDs. Only the entry marked ItemSelected is used.
        For Each row In ClaimsMedicares.ItemSelected.dvClaims.Table.Rows
            If CBool(row("_SELECT")) Then
                j += 1
            End If
        Next
        ' Works in two passes: the first counts selected rows, this line sizes the array, and the
        ' second fills it. With 5 rows of which 2 are checked, j is 2 and IDs becomes IDs(1), with
        ' slots 0 and 1. If none are checked, ReDim IDs(-1) yields an empty array.
        ReDim IDs(j - 1)
        For Each row In ClaimsMedicares.ItemSelected.dvClaims.Table.Rows
            If CBool(row("_SELECT")) Then
                IDs(i) = CInt(row("ID"))
                i += 1
            End If
        Next

        '1. Generate 1500 form
        If JustOneUnSelected = True Then
            ' The flags, not typeIndex, decide the level here; if no flag was ever set, typeIndex
            ' keeps its current value.
            If bBillPrimary Then
                typeIndex = PRIMARY
            ElseIf bBillSecondary Then
                typeIndex = SECONDARY
            ElseIf bBillTertiary Then
                typeIndex = TERTIARY
            ElseIf bBillIndependent Then
                typeIndex = INDEPENDENT
            End If
            Dim e1500Form As New Rep1500Form
            ' The report receives the whole selected view rather than the IDs array.
            e1500Form.CreateReport1500Form(ClaimsMedicares.ItemSelected.dvClaims, typeIndex, IsRecordTransaction, True)
            ' Printing counts as sent, so the claims will be marked below.
            isSent = True
        End If

        '2. Generate electronic billing file
        If Not JustOneUnSelected Then
            Dim fDialog As New SaveFileDialog
            Dim stream As Stream = Nothing
            Dim dResult As DialogResult
            fDialog.DefaultExt = "txt"
            fDialog.Title = "Select file for output"
            fDialog.RestoreDirectory = True
            ' Loops until the user cancels or a stream opens. A locked or forbidden file shows a
            ' message, and because stream stays Nothing, the save dialog opens again.
            While True
                Main.WaitDelete()
                dResult = fDialog.ShowDialog
                If dResult <> Windows.Forms.DialogResult.OK Then
                    Exit While
                End If
                FileName = fDialog.FileName
                Try
                    stream = fDialog.OpenFile
                Catch ioEx As IOException
                    MsgBox("File " & FileName & " is locked by another application. Please select another filename.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, C_MED)
                Catch unAuthEx As UnauthorizedAccessException
                    MsgBox("It is impossible to open " & FileName & " file due to security or I/O error. Please select another filename.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, C_MED)
                End Try
                If Not stream Is Nothing Then
                    Main.WaitShow()
                    ' Export's return value decides both the success message and whether the
                    ' claims get marked.
                    isSent = Export(IDs, stream, tt)
                    stream.Close()
                    Main.WaitDelete()
                    If Main.IsUser AndAlso isSent Then MsgBox("Claims were successfully exported to" & Chr(13) & FileName, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, C_MED)
                    If ShowDebug = True Then
                        ' Any error starting Notepad is swallowed, since the export has already
                        ' finished; both branches leave the loop.
                        Try : Process.Start("notepad.exe", FileName) : Catch : End Try
                        Exit While
                    Else
                        Exit While
                    End If
                End If
            End While
            fDialog.Dispose()
            fDialog = Nothing
        End If
        '3. Mark claims as processed.
        Main.WaitShow()
        ' isSent decides whether claims are marked. It is True after printing 1500 forms, or
        ' holds whatever Export returned. Cancelling the save dialog leaves it False, so nothing
        ' is marked.
        If isSent Then MarkClaimsAsProcessed()
        Main.WaitDelete()
    End Sub

#End Region

#Region " Private Methods "
    ''' <summary>
    ''' Replaces ClaimsMedicares with one entry per Medicare, in CODE order, that has unbilled
    ''' claims for the given insurance level. Medicares with no rows get no entry. Every path shown
    ''' returns True, so a failure can only surface as an exception.
    ''' </summary>
    Private Function GetClaimsData1(ByVal typeIndex As Integer) As Boolean
        Dim sSQL As String
        Dim dvInsurTable As DataView
        Dim i As Integer
        ClaimsMedicares = New arClaimsMedicares
        Dim MEDICARES As arMedicares
        MEDICARES = Main.DM.GetMedicares(arMedicares.SortFields.CODE)
        For i = 0 To MEDICARES.Count - 1
            Dim id As Integer
            id = MEDICARES(i).Id
            Dim sWHERE As String
            ' The four queries differ only in their joins and filter. Primary filters on the
            ' active Primary insurance, and secondary on the active Secondary insurance. TERTIARY
            ' joins the PINS alias to Tertiary insurance; Else joins PINS to Independent and SINS
            ' to Tertiary. Both of those filter on PINS.
            Select Case typeIndex
                Case PRIMARY
                    ' Shared filters: the rendering provider is within the user filter, the
                    ' patient has insurance, and the claim is not flagged ISNOTBILL, EPROCESSED or
                    ' PROCESSED. The insurer's BILLTYPE, trimmed and upper-cased, must equal
                    ' ELECTRONIC under this Medicare's ID. MIN over the left-joined TRANSACT rows
                    ' gives each claim's earliest service date, grouped by the twelve other
                    ' columns.
                    sWHERE = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                  "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS " & _
                  "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                  "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                  "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " & _
                  "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                  "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                  "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                  "where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & "and not PATIENT2.NOINSUR and not CLAIMS.ISNOTBILL and not CLAIMS.EPROCESSED and not CLAIMS.PROCESSED and " & _
                          "PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & _
                          id.ToString & ")"

                Case SECONDARY
                    sWHERE = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                  "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS " & _
                  "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                  "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                  "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " & _
                  "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                  "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                  "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                  "where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & "and not PATIENT2.NOINSUR and not CLAIMS.ISNOTBILL and not CLAIMS.EPROCESSED and not CLAIMS.PROCESSED and " & _
                          "SINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & _
                          id.ToString & ")"

                Case TERTIARY
                    sWHERE = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                  "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS " & _
                  "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                  "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                  "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Tertiary' and PINS.ISACTIVE " & _
                  "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                  "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                  "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                  "where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & "and not PATIENT2.NOINSUR and not CLAIMS.ISNOTBILL and not CLAIMS.EPROCESSED and not CLAIMS.PROCESSED and " & _
                          "PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & _
                          id.ToString & ")"

                Case Else
                    sWHERE = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                  "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS " & _
                  "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                  "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                  "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Independent' and PINS.ISACTIVE " & _
                  "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Tertiary' and SINS.ISACTIVE " & _
                  "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                  "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                  "where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & "and not PATIENT2.NOINSUR and not CLAIMS.ISNOTBILL and not CLAIMS.EPROCESSED and not CLAIMS.PROCESSED and " & _
                          "PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & _
                          id.ToString & ")"
            End Select


            sSQL = sWHERE
            dvInsurTable = Nothing
            dvInsurTable = Main.DM.GetData(sSQL)
            ' Nothing or empty results are skipped, so a Medicare with no claims never appears as
            ' a tab.
            If Not dvInsurTable Is Nothing AndAlso dvInsurTable.Count > 0 Then
                ' UpdateFieldsClaims receives the raw view before it is locked against new rows
                ' and sorted.
                UpdateFieldsClaims(dvInsurTable)
                ' With AllowNew set to False, the bound grid cannot add a blank new row.
                dvInsurTable.AllowNew = False
                dvInsurTable.Sort = "[LASTNAME]"
                ' The order matters: ItemLast must point at the entry just added before the view
                ' is attached to it.
                ClaimsMedicares.AddClaimsMedicare(MEDICARES(i).Id, MEDICARES(i).Code)
                ClaimsMedicares.ItemLast.dvClaims = dvInsurTable
            End If
        Next
        Return True
    End Function

#End Region

End Class
