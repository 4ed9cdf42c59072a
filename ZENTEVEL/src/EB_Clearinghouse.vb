' Drives one electronic billing session for claims, from loading and selecting claims through to
' exporting them and marking them processed. Run first loops over unsent claims for the payer
' level held in typeIndex, then optionally over claims for reprocessing and over closed claims. In
' each loop, the dialog's result either switches payer level and reloads, or moves to another
' loop, or ends selection. Run also calls itself to jump between these loops, using lCycle,
' IsReprocess and IsShowClaimsClosed as the entry state. After selection, it collects the checked
' claim IDs and either builds a 1500 form report or exports to a user-chosen file. Only a
' successful outcome marks the claims processed.
Option Explicit On 

Imports ZENTEVEL.Main
Imports System.IO
Imports ZENTEVELWebServicesTest
Imports System.Math
Imports System.Web.Services


Partial Public Class EB_Clearinghouse
    'Print Tax ID
    Private Shared isPrintTaxID As Boolean = True
    ''' <summary>
    ''' Shared, like isPrintTaxID above, so the setting is common to every EB_Clearinghouse instance
    ''' rather than kept per run.
    ''' </summary>
    Private Shared IsPrintRefID As Boolean = False
    'Claims
    Private ClaimsMedicares As arClaimsMedicares

    'Claims Ready for Reprocess
    Private IsReprocess As Boolean

    ''' <summary>
    ''' Seeds the record-transaction checkbox of each selection dialog and is read back from it
    ''' after the dialog closes, so the user's choice carries across passes and into the 1500 form
    ''' report call.
    ''' </summary>
    Private IsRecordTransaction As Boolean = True
    'Claims Closed
    Private ShowDebug As Boolean = False
    ''' <summary>
    ''' When True, Run enters the closed-claims loop after the reprocess loop; it is also passed to
    ''' the FrEBReProcess constructor.
    ''' </summary>
    Private IsShowClaimsClosed As Boolean = False
    ''' <summary>
    ''' Replaced by ReDim once the selected claims are counted, so its starting size of two elements
    ''' is never used for export.
    ''' </summary>
    Private IDs(1) As Integer
    ''' <summary>
    ''' Payer level that drives which loader results are shown and how the insurance columns are
    ''' labelled; it is compared against PRIMARY, SECONDARY, TERTIARY and INDEPENDENT and starts at
    ''' the Integer default.
    ''' </summary>
    Private typeIndex As Integer
    Private sWebUrl As String
    ''' <summary>
    ''' Used only in the no-claims prompt for secondary billing; if it is empty, the prompt is
    ''' skipped and Run ends.
    ''' </summary>
    Private CurPayStatus As String = ""
    Private NextPayStatus As String = ""
    ''' <summary>
    ''' After a file export, this chooses between opening the in-app browser form and launching an
    ''' external browser on sWebUrl; it is also passed to FrShowMsg.
    ''' </summary>
    Private IsZENTEVELClearinghouse As Boolean
    ''' <summary>
    ''' The four bBill flags are set together so at most one is True after each payer switch; before
    ''' the report is built, typeIndex is re-derived from them in the order primary, secondary,
    ''' tertiary, independent.
    ''' </summary>
    Public bBillSecondary As Boolean = False
    Public bBillPrimary As Boolean = False
    Public bBillTertiary As Boolean = False
    Public bBillIndependent As Boolean = False
    ''' <summary>
    ''' Not reset at the start of Run, so the first selection loop runs only if this is True on
    ''' entry; recursive calls set it to False on purpose to skip straight to the reprocess or
    ''' closed-claims loop.
    ''' </summary>
    Public lCycle As Boolean = True

    ''' <summary>
    ''' Starts the secondary pay-status progression at its first stage, so the no-claims prompt
    ''' below advances from PayPrimary on a new instance.
    ''' </summary>
    Public Sub New()
        SS.SecPayStatus = SecondaryPayStatus.PayStatus.PayPrimary
    End Sub

    Public Sub Run()
        Dim IsWriteToFile As Boolean

        Dim bReproc, bResub, bClosed As Boolean
        Dim GI As bsDataGrid.bsBrowseInfo
        Dim GI1 As bsDataGrid.bsBrowseInfo

        Dim cMsg As String, iCount As Integer
        Dim dr As DataRow, i As Integer
        Dim n As Integer
        Dim fileStream As EB_Clearinghouse.ExportDataWriter = Nothing
        Dim tt As TransactionType = TransactionType.Original

        iCount = 0
        i = 0

        IsWriteToFile = False

        Main.WaitShow()

        ' Main selection loop: each pass reloads claims for typeIndex, and dialog results that
        ' switch payer level leave lCycle True so the next pass reloads.
        Do While lCycle
            ' A False result ends Run after removing the wait indicator; ClaimsMedicares is read
            ' right after this call.
            If GetClaimsData1(typeIndex) = False Then
                Main.WaitDelete()
                Exit Sub
            End If

            ' With no claims, the next action depends on the payer level: primary offers the go-to
            ' dialog, secondary offers the next pay status, and any other level offers
            ' reprocessing.
            If ClaimsMedicares.Count = 0 Then
                Select Case typeIndex
                    Case PRIMARY
                        bResub = False
                        bClosed = False
                        bReproc = True
                    Case SECONDARY
                        bResub = False
                        bReproc = False
                        bClosed = True
                    Case Else
                        bResub = True
                        bClosed = False
                        bReproc = False
                End Select

                ' On Yes, SecPayStatus advances one step, PayPrimary to NonPayPrimary to
                ' BillSecondary to Closed, and Continue Do reloads with the new status; at Closed
                ' a Yes just reloads the same status. A No, or an empty CurPayStatus, ends Run.
                If bClosed = True Then
                    If CurPayStatus.Length > 0 Then
                        If MsgBox("There are no " & CurPayStatus & " claims waiting for processing." & vbCrLf & "Would you like to go into " & NextPayStatus & " claims?", CStl(308), C_MED) = MsgBoxResult.Yes Then
                            Select Case SS.SecPayStatus
                                Case SecondaryPayStatus.PayStatus.PayPrimary
                                    SS.SecPayStatus = SecondaryPayStatus.PayStatus.NonPayPrimary
                                    Continue Do
                                Case SecondaryPayStatus.PayStatus.NonPayPrimary
                                    SS.SecPayStatus = SecondaryPayStatus.PayStatus.BillSecondary
                                    Continue Do
                                Case SecondaryPayStatus.PayStatus.BillSecondary
                                    SS.SecPayStatus = SecondaryPayStatus.PayStatus.Closed
                                    Continue Do
                                Case Else
                                    Continue Do
                            End Select
                        End If
                    End If
                    Main.WaitDelete()
                    Exit Sub
                ElseIf bReproc = True Then
                    ' Results of the go-to dialog: OK leaves for reprocessing, Retry switches to
                    ' independent and reloads, Yes switches to independent and leaves for
                    ' reprocessing, No switches to secondary and reloads, and Cancel ends Run.
                    Dim F As New FrGoTo
                    RF.RunModal(F)
                    Select Case F.Result
                        Case DialogResult.OK
                            F.Dispose()
                            Me.IsReprocess = True
                            Main.WaitShow()
                            Exit Do
                        Case DialogResult.Retry
                            F.Dispose()
                            lCycle = True
                            Me.bBillSecondary = False
                            Me.bBillPrimary = False
                            Me.bBillTertiary = False
                            Me.bBillIndependent = True
                            typeIndex = INDEPENDENT
                            Continue Do
                        Case DialogResult.Yes
                            F.Dispose()
                            Me.bBillSecondary = False
                            Me.bBillPrimary = False
                            Me.bBillTertiary = False
                            Me.bBillIndependent = True
                            typeIndex = INDEPENDENT
                            Me.IsReprocess = True
                            Main.WaitShow()
                            Exit Do
                        Case DialogResult.No
                            F.Dispose()
                            lCycle = True
                            Me.bBillSecondary = True
                            Me.bBillPrimary = False
                            Me.bBillTertiary = False
                            Me.bBillIndependent = False
                            typeIndex = SECONDARY
                            Continue Do
                        Case DialogResult.Cancel
                            F.Dispose()
                            Main.WaitDelete()
                            Exit Sub
                    End Select
                End If
            End If
            ' bResub is only True when it was set in this same pass, because that branch always
            ' leaves the loop or the Sub. Yes here goes to reprocessing with lCycle False, and the
            ' reprocess block sets lCycle True again.
            If bResub = True Then
                Main.WaitDelete()
                If MsgBox("There are no claims waiting for processing. Would you like to proceed to reprocessing?", CStl(308), C_MED) = MsgBoxResult.Yes Then
                    Me.IsReprocess = True
                    Main.WaitShow()
                Else
                    Me.IsReprocess = False
                    Exit Sub
                End If
                lCycle = False
                Exit Do
            End If

            ' Every claims item gets its own new bsBrowseInfo so column layouts are not shared.
            ' PAN is right-aligned only when SI.IsPAN2 is False, IDPATIENT has zero width, and the
            ' two insurance headings follow typeIndex; for example, INDEPENDENT shows Independent
            ' and Tertiary.
            For n = 0 To Me.ClaimsMedicares.Count - 1
                GI = New bsDataGrid.bsBrowseInfo()
                GI.AddBoolColumn("_SELECT", "", 20)
                If SI.IsPAN2 Then
                    GI.AddTextColumn("PAN", "PAN", 65)
                Else
                    GI.AddTextColumn("PAN", "PAN", 65)
                    GI(GI.ColumnCount - 1).DataGridColumn.Alignment = HorizontalAlignment.Right
                End If
                GI.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                GI.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                GI.AddDateColumn("SERVFROM", "DoS", 65)

                GI.AddTextColumn("_RENDPROV", "Rendering Provider", 110)

                Select Case typeIndex
                    Case TERTIARY
                        GI.AddTextColumn("_INSURANCE", "Tertiary", 80)
                        GI.AddTextColumn("_SECONDARY", "Secondary", 80)

                    Case INDEPENDENT
                        GI.AddTextColumn("_INSURANCE", "Independent", 80)
                        GI.AddTextColumn("_SECONDARY", "Tertiary", 80)
                    Case Else
                        GI.AddTextColumn("_INSURANCE", "Primary", 80)
                        GI.AddTextColumn("_SECONDARY", "Secondary", 80)

                End Select
                GI.AddTextColumn("IDPATIENT", "IDPAT", 0)
                ClaimsMedicares(n).GridStyle = GI
            Next


            Dim FrEB As New FrEBSelectClaims("Electronic Billing: Claims Data", ClaimsMedicares, 0, typeIndex)

            FrEB.ChRecordTransaction.Checked = IsRecordTransaction
            ' In dev mode, record-transaction starts unchecked; because the checkbox is read back
            ' into IsRecordTransaction after the dialog, it stays off unless the user checks it.
            If IsDev Then
                FrEB.ChRecordTransaction.Checked = False
            End If
            FrEB.ShowDialog()
            ' Ignore picks the 1500 form report path, and Retry leaves for reprocessing. Abort,
            ' Yes and No switch payer level and reload. OK switches to independent only when
            ' ChooseIndependent is set; otherwise lCycle stays as it was and the same level
            ' reloads.
            Select Case FrEB.DialogResult
                Case DialogResult.Cancel
                    lCycle = False
                    FrEB.Dispose()
                    Exit Sub
                Case DialogResult.Ignore 'Electronic Billing
                    IsWriteToFile = True
                    lCycle = False
                Case DialogResult.Retry 'Go to Re-Billing
                    Me.IsReprocess = True
                    lCycle = False
                Case DialogResult.Abort 'Go to PRIMARY
                    lCycle = True
                    Me.bBillSecondary = False
                    Me.bBillPrimary = True
                    Me.bBillTertiary = False
                    Me.bBillIndependent = False
                    typeIndex = PRIMARY
                Case DialogResult.Yes  'go to SECONDARY
                    lCycle = True
                    Me.bBillSecondary = True
                    Me.bBillPrimary = False
                    Me.bBillTertiary = False
                    Me.bBillIndependent = False
                    typeIndex = SECONDARY
                Case DialogResult.No 'go to TERTIARY
                    lCycle = True
                    Me.bBillSecondary = False
                    Me.bBillPrimary = False
                    Me.bBillTertiary = True
                    Me.bBillIndependent = False
                    typeIndex = TERTIARY
                Case DialogResult.OK
                    If FrEB.ChooseIndependent Then
                        lCycle = True
                        Me.bBillSecondary = False
                        Me.bBillPrimary = False
                        Me.bBillTertiary = False
                        Me.bBillIndependent = True
                        typeIndex = INDEPENDENT
                    End If
            End Select

            ' Overrides any lCycle = True set above, so the electronic button always ends
            ' selection after this pass.
            If FrEB.IsElectronicClicked Then
                lCycle = False
            End If
            Main.WaitShow()

            ' Settings are copied from the dialog before DeleteNotSelectedClaims runs and before
            ' it is disposed; this happens on every pass that gets here, including passes that
            ' only switch payer level.
            IsRecordTransaction = FrEB.ChRecordTransaction.Checked
            ShowDebug = FrEB.ChDebug.Checked
            DeleteNotSelectedClaims()
            FrEB.Dispose() : FrEB = Nothing
        Loop

        Dim FrReEB As FrEBReProcess
        '  Resubmited
        If IsReprocess Then
            lCycle = True
            Do While lCycle
                Main.WaitShow()
                ClaimsMedicares = Nothing

                If GetClaimsData2(typeIndex) = False Then
                    Main.WaitDelete()
                    Exit Sub
                End If

                If ClaimsMedicares.Count = 0 Then
                    Main.WaitDelete()
                    MsgBox("There are no claims to reprocess electronic billing.", MsgBoxStyle.Exclamation, C_MED)
                    Exit Sub
                End If

                Main.WaitShow()

                For n = 0 To Me.ClaimsMedicares.Count - 1
                    GI1 = New bsDataGrid.bsBrowseInfo()
                    GI1.AddBoolColumn("_SELECT", "", 20)
                    If SI.IsPAN2 Then
                        GI1.AddTextColumn("PAN", "PAN", 65)
                    Else
                        GI1.AddTextColumn("PAN", "PAN", 65)
                        GI1(GI1.ColumnCount - 1).DataGridColumn.Alignment = HorizontalAlignment.Right
                    End If

                    GI1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                    GI1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                    GI1.AddDateColumn("SERVFROM", "DoS", 65)

                    GI1.AddTextColumn("_RENDPROV", "Rendering Provider", 110)

                    Select Case typeIndex
                        Case TERTIARY
                            GI1.AddTextColumn("_INSURANCE", "Tertiary", 80)
                            GI1.AddTextColumn("_SECONDARY", "Secondary", 80)

                        Case INDEPENDENT
                            GI1.AddTextColumn("_INSURANCE", "Independent", 80)
                            GI1.AddTextColumn("_SECONDARY", "Tertiary", 80)
                        Case Else
                            GI1.AddTextColumn("_INSURANCE", "Primary", 80)
                            GI1.AddTextColumn("_SECONDARY", "Secondary", 80)

                    End Select
                    GI1.AddTextColumn("IDPATIENT", "IDPAT", 0)
                    ' Reprocess grids add the processed date after the columns used by the first
                    ' loop.
                    GI1.AddDateColumn("DATEPROC", "Processed", 65)
                    ClaimsMedicares(n).GridStyle = GI1
                Next

                FrReEB = New FrEBReProcess("Electronic Billing: Select Claims for Reprocess", ClaimsMedicares, IsShowClaimsClosed, typeIndex)

                FrReEB.ChRecordTransaction.Checked = IsRecordTransaction

                If IsDev Then
                    FrReEB.ChRecordTransaction.Checked = False
                End If
                FrReEB.ShowDialog()
                ' Set as soon as a reprocess or closed dialog is shown, so Export receives
                ' Resubmitted for any claims reached through these loops, and Original only when
                ' neither loop ran.
                tt = TransactionType.Resubmitted

                ' Abort and No switch payer level and stay in this loop. Retry and Yes restart
                ' through a recursive Run and then exit, so the outer call does no export of its
                ' own.
                Select Case FrReEB.DialogResult
                    Case DialogResult.Cancel
                        lCycle = False
                        FrReEB.Dispose() : FrReEB = Nothing
                        Exit Sub
                    Case DialogResult.Ignore 'Electronic Billing
                        IsWriteToFile = True
                        lCycle = False
                    Case DialogResult.Retry  'Go to Closed Claims
                        IsShowClaimsClosed = True
                        IsReprocess = False
                        lCycle = False
                        ' With lCycle False and IsReprocess False, the recursive Run skips the
                        ' first two loops and enters the closed-claims loop directly.
                        Me.Run()
                        Exit Sub
                    Case DialogResult.Abort 'Go to PRIMARY
                        lCycle = True
                        Me.bBillSecondary = False
                        Me.bBillPrimary = True
                        Me.bBillTertiary = False
                        Me.bBillIndependent = False
                        typeIndex = PRIMARY
                    Case DialogResult.Yes  'go to SECONDARY
                        lCycle = True
                        Me.bBillSecondary = True
                        Me.bBillPrimary = False
                        Me.bBillTertiary = False
                        Me.bBillIndependent = False
                        typeIndex = SECONDARY
                        SS.SecPayStatus = SecondaryPayStatus.PayStatus.PayPrimary
                        IsReprocess = False
                        IsShowClaimsClosed = False
                        ' lCycle True, with both flags cleared and the pay status reset, makes the
                        ' recursive Run start a full secondary pass from the first loop.
                        Me.Run()
                        Exit Sub
                    Case DialogResult.No 'TERTIARY
                        lCycle = True
                        Me.bBillSecondary = False
                        Me.bBillPrimary = False
                        Me.bBillTertiary = True
                        Me.bBillIndependent = False
                        typeIndex = TERTIARY
                    Case DialogResult.OK
                        If FrReEB.ChooseIndependent Then
                            lCycle = True
                            Me.bBillSecondary = False
                            Me.bBillPrimary = False
                            Me.bBillTertiary = False
                            Me.bBillIndependent = True
                            typeIndex = INDEPENDENT
                        End If
                End Select
                If FrReEB.IsElectronicClicked Then
                    lCycle = False
                End If

                IsRecordTransaction = FrReEB.ChRecordTransaction.Checked
                ShowDebug = FrReEB.ChDebug.Checked
                DeleteNotSelectedClaims()
                FrReEB.Dispose() : FrReEB = Nothing
            Loop
        End If

        '  Closed
        If IsShowClaimsClosed Then
            lCycle = True
            Do While lCycle
                Main.WaitShow()
                ClaimsMedicares = Nothing

                If GetClosedClaimsData(typeIndex) = False Then
                    Main.WaitDelete()
                    Exit Sub
                End If

                If ClaimsMedicares.Count = 0 Then
                    Main.WaitDelete()
                    MsgBox("There is no closed claims to reprocess electronic billing.", MsgBoxStyle.Exclamation, C_MED)
                    Exit Sub
                End If

                Main.WaitShow()

                For n = 0 To Me.ClaimsMedicares.Count - 1
                    GI1 = New bsDataGrid.bsBrowseInfo()
                    GI1.AddBoolColumn("_SELECT", "", 20)
                    If SI.IsPAN2 Then
                        GI1.AddTextColumn("PAN", "PAN", 65)
                    Else
                        GI1.AddTextColumn("PAN", "PAN", 65)
                        GI1(GI1.ColumnCount - 1).DataGridColumn.Alignment = HorizontalAlignment.Right
                    End If

                    GI1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                    GI1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                    GI1.AddDateColumn("SERVFROM", "DoS", 65)

                    GI1.AddTextColumn("_RENDPROV", "Rendering Provider", 110)

                    Select Case typeIndex
                        Case TERTIARY
                            GI1.AddTextColumn("_INSURANCE", "Tertiary", 80)
                            GI1.AddTextColumn("_SECONDARY", "Secondary", 80)

                        Case INDEPENDENT
                            GI1.AddTextColumn("_INSURANCE", "Independent", 80)
                            GI1.AddTextColumn("_SECONDARY", "Tertiary", 80)
                        Case Else
                            GI1.AddTextColumn("_INSURANCE", "Primary", 80)
                            GI1.AddTextColumn("_SECONDARY", "Secondary", 80)

                    End Select
                    GI1.AddTextColumn("IDPATIENT", "IDPAT", 0)
                    GI1.AddDateColumn("DATEPROC", "Processed", 65)
                    ClaimsMedicares(n).GridStyle = GI1
                Next

                FrReEB = New FrEBReProcess("Electronic Billing: Select Claims for Reprocess", ClaimsMedicares, IsShowClaimsClosed, typeIndex)

                FrReEB.ChRecordTransaction.Checked = IsRecordTransaction

                'hide claim close button
                FrReEB.BtClaimsClosed.Visible = False
                If IsDev Then
                    FrReEB.ChRecordTransaction.Checked = False
                End If
                FrReEB.ShowDialog()
                tt = TransactionType.Resubmitted

                Select Case FrReEB.DialogResult
                    Case DialogResult.Cancel
                        lCycle = False
                        FrReEB.Dispose() : FrReEB = Nothing
                        Exit Sub
                    Case DialogResult.Ignore 'Electronic Billing
                        IsWriteToFile = True
                        lCycle = False
                    Case DialogResult.Retry  'Go to Re-Billing
                        IsShowClaimsClosed = False
                        IsReprocess = True
                        lCycle = False
                        ' lCycle False skips the first loop in the recursive Run, and IsReprocess
                        ' True sends it into the reprocess loop, which sets lCycle True again.
                        Me.Run()
                        Exit Sub
                    Case DialogResult.Abort 'Go to PRIMARY
                        lCycle = True
                        Me.bBillSecondary = False
                        Me.bBillPrimary = True
                        Me.bBillTertiary = False
                        Me.bBillIndependent = False
                        typeIndex = PRIMARY
                    Case DialogResult.Yes  'go to SECONDARY
                        lCycle = True
                        Me.bBillSecondary = True
                        Me.bBillPrimary = False
                        Me.bBillTertiary = False
                        Me.bBillIndependent = False
                        typeIndex = SECONDARY
                        SS.SecPayStatus = SecondaryPayStatus.PayStatus.PayPrimary
                        IsReprocess = False
                        IsShowClaimsClosed = False
                        Me.Run()
                        Exit Sub
                    Case DialogResult.No 'TERTIARY
                        lCycle = True
                        Me.bBillSecondary = False
                        Me.bBillPrimary = False
                        Me.bBillTertiary = True
                        Me.bBillIndependent = False
                        typeIndex = TERTIARY
                    Case DialogResult.OK
                        If FrReEB.ChooseIndependent Then
                            lCycle = True
                            Me.bBillSecondary = False
                            Me.bBillPrimary = False
                            Me.bBillTertiary = False
                            Me.bBillIndependent = True
                            typeIndex = INDEPENDENT
                        End If
                End Select
                If FrReEB.IsElectronicClicked Then
                    lCycle = False
                End If

                IsRecordTransaction = FrReEB.ChRecordTransaction.Checked
                ShowDebug = FrReEB.ChDebug.Checked
                DeleteNotSelectedClaims()
                FrReEB.Dispose() : FrReEB = Nothing
            Loop
        End If


        Main.WaitShow()
        ' Two passes over the underlying table rows, not the filtered view: the first counts
        ' checked rows and the second fills IDs. For example, 5 rows with the 1st and 3rd checked
        ' give iCount 2 and IDs holding those two ID values in row order; with none checked, ReDim
        ' IDs(-1) yields an empty array.
        For Each dr In ClaimsMedicares.ItemSelected.dvClaims.Table.Rows
            If CBool(dr("_SELECT")) Then
                iCount = iCount + 1
            End If
        Next
        ReDim IDs(iCount - 1)

        For Each dr In ClaimsMedicares.ItemSelected.dvClaims.Table.Rows
            If CBool(dr("_SELECT")) Then

                IDs(i) = CInt(dr("ID"))
                i = i + 1
            End If
        Next
        If IsWriteToFile Then


            ' Re-derives typeIndex from the bBill flags, since typeIndex can be left at a level
            ' the loops switched to; if no flag is set, it keeps its current value.
            If bBillPrimary Then
                typeIndex = PRIMARY
            ElseIf bBillSecondary Then
                typeIndex = SECONDARY
            ElseIf bBillTertiary Then
                typeIndex = TERTIARY
            ElseIf bBillIndependent Then
                typeIndex = INDEPENDENT
            End If

            Dim reportCreator = New Rep1500Form()
            reportCreator.CreateReport1500Form(ClaimsMedicares.ItemSelected.dvClaims, typeIndex, IsRecordTransaction, True)
            ' Keeps the save-file branch skipped, so after the report the claims are marked
            ' processed at the end of Run.
            IsWriteToFile = True
        End If

        ' File export path: the save dialog repeats until a file opens or the user cancels, and
        ' cancelling leaves IsWriteToFile False so nothing is marked processed.
        If IsWriteToFile = False Then

            Dim f As New SaveFileDialog()
            Dim sFileName As String
            f.DefaultExt = "txt"
            f.Title = "Select file for output"
            f.RestoreDirectory = True

            ' The Integer 1 converts to True, so the loop ends only through Exit Do.
            Do While 1
                Main.WaitDelete()
                Dim r As DialogResult = f.ShowDialog()
                If r = DialogResult.OK Then
                    sFileName = f.FileName
                    Try
                        ' On an IOException or UnauthorizedAccessException, fileStream keeps its
                        ' earlier value, which is Nothing until an open succeeds, so the Opened
                        ' check below fails and the dialog is shown again.
                        fileStream = New ExportDataWriter(sFileName)
                        fileStream.ShowDebug = ShowDebug
                    Catch eIO As IOException
                        MsgBox("File " & sFileName & " is locked by another application. Please select another filename.", MsgBoxStyle.Exclamation, C_MED)
                    Catch eSec As UnauthorizedAccessException
                        MsgBox("It is impossible to open " & sFileName & " file due to security or I/O error. Please select another filename.", MsgBoxStyle.Exclamation, C_MED)
                    End Try
                    If Not fileStream Is Nothing AndAlso fileStream.Opened Then

                        Main.WaitShow()
                        ' Export's Boolean result becomes IsWriteToFile and alone decides whether
                        ' MarkClaimsAsProcessed runs; the writer is closed before the file is
                        ' shown or opened in an editor.
                        IsWriteToFile = Export(IDs, fileStream, tt, Me)
                        fileStream.Close()

                        Main.WaitDelete()
                        ' Only for user or dev sessions: FrShowMsg is shown first, then either the
                        ' in-app browser form with the two SI values formatted into C_iPlexus, or,
                        ' when LsEBRunExplorer is set and sWebUrl is not blank, an external
                        ' browser. Any failure to start it is swallowed.
                        If Main.IsUser Or Main.IsDev Then
                            Dim FrShowMsg As New FrShowMsg(sFileName, sWebUrl, IsZENTEVELClearinghouse)
                            RF.RunModal(FrShowMsg)
                            FrShowMsg.Dispose()
                            FrShowMsg = Nothing
                            If IsZENTEVELClearinghouse Then
                                Dim frm As New ZENTEVEL.FrWebBrowser(String.Format(C_iPlexus, SI.MPMediAccountId, SI.MPMediPassword))
                                Main.RF.Run(frm)
                            Else
                                If LsEBRunExplorer Then
                                    If sWebUrl.Trim <> "" Then
                                        Try : System.Diagnostics.Process.Start("IExplore.exe", sWebUrl) : Catch : End Try
                                    End If
                                End If
                            End If
                        End If
                        ' Both branches leave the loop; debug mode also opens the exported file in
                        ' Notepad and ignores any failure to start it.
                        If ShowDebug Then
                            Try : System.Diagnostics.Process.Start("notepad.exe", sFileName) : Catch : End Try
                            Exit Do
                        Else
                            Exit Do
                        End If
                    End If
                Else
                    Exit Do
                End If
            Loop
            f.Dispose()
            f = Nothing
        End If
        Main.WaitShow()

        ' Reached after either path: claims are marked processed only after the report path, or
        ' after Export returned True.
        If IsWriteToFile Then MarkClaimsAsProcessed()
        Main.WaitDelete()
    End Sub



End Class
