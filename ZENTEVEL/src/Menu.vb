''' <summary>
''' Builds the application's main menu strip from code and routes clicks on its entries to the
''' forms, reports and actions they open. FillMenu builds the menus one call at a time, and each
''' call attaches to whatever was added last: Add0 calls start a top-level entry, Add1 calls go
''' under the last top-level entry, and Add2 calls go under that entry's last child. Every entry
''' stores a numeric Id in its Tag. MnItemClicked reads that Id back and hands it to RunMenu, whose
''' Select Case picks the action. The constructor must receive the MenuStrip before FillMenu runs,
''' and Dispose only drops the two stored references.
''' </summary>
Friend Class Menu
    Implements IDisposable

    ' Code that implements the Dispose method.
    Friend Sub Dispose() Implements IDisposable.Dispose
        ' Dispose(True) clears the form and menu references; the menu items themselves stay owned
        ' by the MenuStrip and are not disposed here.
        Dispose(True)
        ' Dispose has already done its work, so the runtime is told to skip finalization for this
        ' instance.
        GC.SuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' This is the form passed to the constructor, kept for the help and test actions in RunMenu
    ''' (ShowFile, RePos, ActiveMdiChild); other actions reach the main form through Main.oFrMain
    ''' instead.
    ''' </summary>
    Private FrMain As FrMain

    '=========================================================================================
    Friend MnMain As MenuStrip

    '================================================================================
    Public Sub New(ByVal oFrMain As FrMain, ByVal oMnMain As MenuStrip, ByVal IsShortMenu As Boolean)
        ' Both fields must be set before FillMenu, because every Add method writes into MnMain.
        FrMain = oFrMain
        MnMain = oMnMain
        FillMenu(IsShortMenu)
    End Sub


    '================================================================================
    Friend Sub FillMenu(ByVal IsShortMenu As Boolean)
        ' The short layout offers only File/Exit and Help; the full layout shows each menu only
        ' when the feature flags in Main.LC and the rights in Main.SC allow it.
        If IsShortMenu Then
            ' Each Add0Menu call opens a new top-level menu, and the Add1 calls that follow attach
            ' beneath it until the next Add0 call.
            Add0Menu(44, "&File", Shortcut.None, Nothing)
            Add1Sep(49)
            Add1Item(8, "&Exit", Shortcut.None, Main.IC.MnExit)

            Add0Menu(45, "&Help", Shortcut.None, Nothing)
            Add1Item(22, "&Help", Shortcut.None, Main.IC.MnHelp)
            Add1Item(1, "&About", Shortcut.None, Main.IC.MnAbout)
            ' The tutorial entry (Id 4) exists only in demo mode; RunMenu sets Main.IsDemoTutorial
            ' for it and repositions the form.
            If Main.LC.IsDemoMode Then
                Add1Sep(49)
                Add1Item(4, "&Demo Tutorial", Shortcut.None, Main.IC.MnHelp)
            End If

        Else

#Region "FILE"
            ' The Schedules entry here carries Id 82, which RunMenu opens inside a Try block; the
            ' Set Up submenu has its own Schedules group with other Ids.
            Add0Menu(44, "&File", Shortcut.None, Nothing)
            If Main.LC.EnbSchedules Then
                Add1Item(82, "&Schedules", Shortcut.None, Main.IC.MnSchedules)
            End If

            Add1Sep(49)
            Add1Item(8, "&Exit", Shortcut.None, Main.IC.MnExit)
#End Region
#Region "TODO's"
            ' Id 107 opens the to-do print form, not a printer setup dialog, even though it reuses
            ' the printer setup icon.
            Add0Menu(52, "&To Do's", Shortcut.None, Nothing)
            Add1Item(102, "&Add New Task", Shortcut.None, Main.IC.MnTodoListAdd)
            Add1Item(101, "&To Do List", Shortcut.None, Main.IC.MnTodoList)
            Add1Sep(49)
            Add1Item(107, "&Print", Shortcut.None, Main.IC.MnPrinterSetup)
#End Region
#Region "EDIT"
            Add0Menu(41, "&Claims", Shortcut.None, Nothing)
                Add1Item(3, "&Claims", Shortcut.None, Main.IC.MnClaims)

                ' With the payments-and-adjustments feature disabled, both the payments entry and
                ' the transactions entry drop out of the Claims menu.
                If Not Main.LC.DisPaynAdj Then
                    Add1Item(73, "&Payments and Adjustments", Shortcut.None, Main.IC.MnPaysAdj)
                    Add1Item(104, "&Transactions", Shortcut.None, Main.IC.MnTransactions)
                End If

            ' Add0Item makes a top-level entry that is clickable on its own (Id 72 opens the
            ' patient form). It needs a new Add0Menu right after it, or the next Add1 call would
            ' nest under Patients Data.
            Add0Item(72, "&Patients Data", Shortcut.None, Nothing)

            Add0Menu(50, "Set Up", Shortcut.None, Nothing)
                ' Most Set Up entries pass the same icon; only the Id tells RunMenu which editor
                ' form to open.
                Add1Item(9, "&Facility", Shortcut.None, Main.IC.MnCode)
                Add1Item(24, "&Insurance", Shortcut.None, Main.IC.MnCode)
                Add1Item(6, "&Diagnosis", Shortcut.None, Main.IC.MnCode)
                ' The clearinghouse and medicare entries both use Id 28, so either one runs case
                ' 28 in RunMenu.
                If Main.LC.EnbElectronicClearinghouse Then
                    Add1Item(28, "&Clearinghouse", Shortcut.None, Main.IC.MnCode)
                End If
                If Main.LC.EnbElectronicMedicare Then
                    Add1Item(28, "&Medicare", Shortcut.None, Main.IC.MnCode)
                End If
                Add1Item(54, "&Modifier", Shortcut.None, Main.IC.MnCode)
                Add1Item(76, "Pro&viders", Shortcut.None, Main.IC.MnCode)
                Add1Item(78, "&Other Providers", Shortcut.None, Main.IC.MnCode)
                Add1Item(75, "&Procedure", Shortcut.None, Main.IC.MnCode)
                Add1Item(86, "Patient Groups", Shortcut.None, Main.IC.MnCode)
                ' Add1Menu adds a child with no click handler, so it only opens its submenu; the
                ' two Add2Item calls after it land inside Super Bill because it is the last child
                ' of Set Up.
                Add1Menu(71, "&Super Bill", Shortcut.None, Main.IC.MnCode)
                Add2Item(87, "&Diagnosis Groups", Shortcut.None, Main.IC.MnCode)
                Add2Item(88, "&Procedures Groups", Shortcut.None, Main.IC.MnCode)
                If Main.LC.EnbAnesMinutes Then
                    ' Once this Add1Item runs, Fee Schedules becomes the last child of Set Up, so
                    ' any Add2Item placed straight after it would nest under Fee Schedules.
                    Add1Item(20, "F&ee Schedules", Shortcut.None, Main.IC.MnCode)
                End If
                If Main.LC.EnbUB04 Then
                    ' UB-04 is added with Add1Item, so it has a click handler (case 85, which does
                    ' nothing) and also acts as the parent of the three Add2Item entries.
                    Add1Item(85, "&UB-04", Shortcut.None, Main.IC.MnCode)
                    Add2Item(89, "U&B-04 Codes", Shortcut.None, Main.IC.MnCode)
                    Add2Item(90, "&Admission Types", Shortcut.None, Main.IC.MnCode)
                    Add2Item(91, "Bi&lling Types", Shortcut.None, Main.IC.MnCode)
                End If

                If Main.LC.EnbSchedules Then
                    ' Both this Schedules group and the Schedules entry in the File menu depend on
                    ' the same EnbSchedules flag.
                    Add1Menu(47, "&Schedules", Shortcut.None, Main.IC.MnSchedules)
                        Add2Item(83, "&Options", Shortcut.None, Main.IC.MnSchedOptions)
                        Add2Item(77, "&Provider Time table", Shortcut.None, Main.IC.MnSchedules)
                        Add2Item(23, "&Holiday", Shortcut.None, Main.IC.MnHoliday)
                End If

            ' The Reports menu appears only for users with the ENREPORT right; without that right
            ' there is no Reports menu at all, in either form.
            If Main.SC.GetRight("ENREPORT").CanAccess Then
                ' When reports are disabled by license but the right exists, a reduced Reports
                ' menu is built instead, holding three direct entries (Ids 1005, 1014, 1024).
                If Not Main.LC.DisReports Then
                    Add0Menu(46, "&Reports", Shortcut.None, Nothing)

                    ' Each report group depends on its own flag on the ENREPORT right, so a user
                    ' may see any mix of the groups below.
                    If Main.SC.GetRight("ENREPORT").EnRptClaim Then
                        Add1Menu(108, "&Claim Management", Shortcut.None, Main.IC.MnClaims)
                        Add2Item(1001, "&Adjustments", Shortcut.None, Main.IC.MnRepAdj)
                        Add2Item(1002, "A&ging", Shortcut.None, Main.IC.MnRepTransact)
                        Add2Item(1006, "&Claims Status", Shortcut.None, Main.IC.MnRepClaimsStatus)
                        Add2Item(1005, "&Charges", Shortcut.None, Main.IC.MnRepPayCharges)
                        Add2Item(1010, "I&nsured", Shortcut.None, Main.IC.MnRepProcedures)
                        Add2Item(1009, "&Insurance", Shortcut.None, Main.IC.MnRepProcedures)
                    End If

                    If Main.SC.GetRight("ENREPORT").EnRptList Then
                        Add1Menu(109, "&List", Shortcut.None, Main.IC.MnCode)
                        Add2Item(1031, "&Audit Trail", Shortcut.None, Main.IC.MnRepUsers)
                        Add2Item(1007, "&Diagnosis Codes", Shortcut.None, Main.IC.MnRepTransact)
                        Add2Item(1015, "Procedure&s", Shortcut.None, Main.IC.MnRepProcedures)
                        Add2Item(1016, "&Procedures Codes List", Shortcut.None, Main.IC.MnRepTransact)
                        Add2Item(1027, "&Providers", Shortcut.None, Main.IC.MnRepProcedures)
                        Add2Item(1018, "Re&ferrals", Shortcut.None, Main.IC.MnRepProcedures)
                        Add2Item(1026, "Re&ferring Physician", Shortcut.None, Main.IC.MnRepProcedures)
                        Add2Item(1022, "Telephone &list", Shortcut.None, Main.IC.MnRepTransact)
                        Add2Item(1025, "&Users List", Shortcut.None, Main.IC.MnRepUsers)
                    End If

                    If Main.SC.GetRight("ENREPORT").EnRptFinancial Then
                        ' This group reuses Id 109 from the List group; Add1Menu adds no click
                        ' handler, so the shared Id affects only the Name and Tag, not click
                        ' routing.
                        Add1Menu(109, "&Financial Management", Shortcut.None, Main.IC.MnPaysAdj)
                        Add2Item(1003, "Aging &Payments", Shortcut.None, Main.IC.MnRepAgingPayments)
                        Add2Item(1028, "&Credit Balance", Shortcut.None, Main.IC.MnRepClaimsStatus)
                        Add2Item(1011, "&Monthly Summary", Shortcut.None, Main.IC.MnRepProcedures)
                        ' The payments report and the transactions report each sit under the same
                        ' DisPaynAdj test that hides the matching entries in the Claims menu.
                        If Not Main.LC.DisPaynAdj Then
                            Add2Item(1014, "&Payments and Adjustments", Shortcut.None, Main.IC.MnRepPayments)
                        End If
                        If Not Main.LC.DisPaynAdj Then
                            Add2Item(1024, "&Transactions", Shortcut.None, Main.IC.MnRepTransact)
                        End If
                        Add2Item(1030, "Sales Tax", Shortcut.None, Main.IC.MnRepProcedures)
                    End If

                    If Main.SC.GetRight("ENREPORT").EnRptPatient Then
                        Add1Menu(111, "&Patients", Shortcut.None, Main.IC.MnPatients)
                        Add2Item(1004, "&Birthdays", Shortcut.None, Main.IC.MnRepTransact)
                        Add2Item(1012, "Patient &Detail", Shortcut.None, Main.IC.MnRepTransact)
                        Add2Item(1013, "Patient &Ledger", Shortcut.None, Main.IC.MnRepTransact)
                        Add2Item(1017, "Reca&ll", Shortcut.None, Main.IC.MnRepProcedures)

                        ' The Super Bill report entry needs the EnbSuperBill license flag as well
                        ' as the patient-report right.
                        If Main.LC.EnbSuperBill Then
                            Add2Item(1021, "Super &Bill", Shortcut.None, Main.IC.MnRepProcedures)
                        End If

                        Add2Item(1029, "&Prior Authorizations", Shortcut.None, Main.IC.MnRepProcedures)
                    End If

                    ' The schedules reports need both the EnbRptSch right and the schedules
                    ' feature, because `AndAlso` skips the feature check once the right fails.
                    If Main.SC.GetRight("ENREPORT").EnRptSch AndAlso Main.LC.EnbSchedules Then
                        Add1Menu(112, "&Schedules", Shortcut.None, Main.IC.MnSchedules)
                        Add2Item(1019, "Schedules", Shortcut.None, Main.IC.MnRepProcedures)
                        Add2Item(1020, "Schedules-Hours/Patients", Shortcut.None, Main.IC.MnRepProcedures)
                    End If

                    ' The Document Creator goes directly under Reports after a separator, not
                    ' under the last report group, because it uses Add1 calls.
                    If Main.LC.EnbDocumentCreator Then
                        Add1Sep(49)
                        Add1Item(81, "&Document Creator", Shortcut.None, Main.IC.MnDocument)
                    End If
                Else
                    Add0Menu(46, "&Reports", Shortcut.None, Nothing)
                    Add1Item(1005, "&Charges", Shortcut.None, Main.IC.MnRepPayCharges)
                    Add1Item(1014, "&Payments and Adjustments", Shortcut.None, Main.IC.MnRepPayments)
                    Add1Item(1024, "&Transactions", Shortcut.None, Main.IC.MnRepTransact)
                End If
            End If

            ' The Billing menu is always built; only Electronic Billing and Statements depend on
            ' license flags.
            Add0Menu(40, "&Billing", Shortcut.None, Nothing)
            Add1Item(21, "&HCFA 1500 form", Shortcut.None, Main.IC.Mn1500Form)
            If Not Main.LC.DisElectronic Then
                Add1Item(7, "&Electronic Billing", Shortcut.None, Main.IC.MnElectronic)
            End If

            If Not Main.LC.DisStatements Then
                Add1Item(84, "&Statements", Shortcut.None, Main.IC.MnStatements)
            End If

            Add1Item(25, "&Labels", Shortcut.None, Main.IC.MnRepLabels)

            ' The Users entry exists only for holders of the ENSECURITY right.
            If Main.SC.GetRight("ENSECURITY").CanAccess Then
                Add0Menu(48, "Security", Shortcut.None, Nothing)
                Add1Item(106, "&Users", Shortcut.None, Main.IC.MnUsers)
            End If

            ' The whole System menu requires the ENSUPER right; its inner entries add further
            ' rights and flags.
            If Main.SC.GetRight("ENSUPER").CanAccess Then
                Add0Menu(51, "S&ystem", Shortcut.None, Nothing)
                    Add1Item(79, "&Reindex data", Shortcut.None, Main.IC.Reindex)

                    Add1Sep(49)
                    ' The Reports Setup entry and its trailing separator are added together, so
                    ' hiding reports does not leave two separators next to each other.
                    If Not Main.LC.DisReports Then
                        Add1Item(80, "Reports &Setup", Shortcut.None, Main.IC.MnPrinterSetup)
                        Add1Sep(49)
                    End If
                    Add1Item(105, "&Other Types", Shortcut.None, Main.IC.MnCode)
                    Add1Item(100, "&Information", Shortcut.None, Main.IC.MnSysInfo)
                    Add1Item(70, "&Options", Shortcut.None, Main.IC.MnOptions)

                    ' Activation, backup, restore, network and partner entries need both the
                    ' ENSUPER and ENSECURITY rights. `And` evaluates both GetRight calls before
                    ' the test.
                    If Main.SC.GetRight("ENSUPER").CanAccess And Main.SC.GetRight("ENSECURITY").CanAccess Then
                    Add1Sep(49)
                    Add1Item(26, "ZENTEVEL Office &Activation", Shortcut.None, Main.IC.MnAbout)
                    ' These key-file and data-mixing entries appear only when Main.IsEssj or
                    ' Main.IsDev is set; all three route to case 27, 53 or 113 handlers that open
                    ' modal dialogs.
                    If Main.IsEssj Or Main.IsDev Then
                        Add1Item(27, "&Manage Key File", Shortcut.None, Main.IC.MnAbout)
                        Add1Sep(49)
                        Add1Item(53, "Mi&x Patient Data", Shortcut.None, Main.IC.MnAbout)
                    End If

                    Add1Sep(49)

                    Add1Item(55, "&Backup Data", Shortcut.None, Main.IC.MnBackup)
                    Add1Item(56, "Restore Arc&hive", Shortcut.None, Main.IC.MnRestore)
                    If Main.LC.EnbNetwork Then
                        Add1Item(57, "&Network", Shortcut.None, Main.IC.MnNetwork)
                    End If
                    ' Partners appears only when Main.IsSupport is set, on top of the other
                    ' conditions of this block.
                    If Main.IsSupport Then
                        Add1Item(58, "&Partners", Shortcut.None, Main.IC.MnPartners)
                    End If
                    End If
                End If

        ' Add1Item attaches to whichever top-level menu was added last. With ENSUPER access,
        ' Import lands in System; without ENSUPER but with ENSECURITY, it lands in Security; with
        ' neither, it lands in Billing.
        If Main.LC.EnbImport Or Main.IsDev Or Main.IsEssj Then
            Add1Item(113, "&Import", Shortcut.None, Main.IC.MnAbout)
        End If
#End Region

#Region "HELP"
            ' Help and About are always present in the full layout, just as in the short one.
            Add0Menu(45, "&Help", Shortcut.None, Nothing)
            Add1Item(22, "&Help", Shortcut.None, Main.IC.MnHelp)
            Add1Item(1, "&About", Shortcut.None, Main.IC.MnAbout)
            If Main.LC.IsDemoMode Then
                Add1Sep(49)
                Add1Item(4, "&Demo Tutorial", Shortcut.None, Main.IC.MnHelp)
            End If

#End Region

            ' In development mode, two clickable top-level entries are appended: Id 43 opens a
            ' test form and Id 42 closes the application.
            If Main.IsDev Then
                Add0Item(43, "[TEST]", Shortcut.None, Nothing)
                Add0Item(42, "[ E X I T ]", Shortcut.None, Nothing)
            End If
        End If


    End Sub


    '================================================================================
    Friend Sub RunMenu(ByVal Id As Integer)
        ' Accept clicks on the autogenerated menu items.
        Select Case Id
            ' Most cases follow one pattern: Main.WaitShow, then build a form and pass it to
            ' Main.RF.Run. Report cases add a Main.IsInstalledPrinters test, and modal tools use
            ' ShowDialog followed by Dispose.
            Case 82
                ' Only this case catches exceptions, showing the full exception text through
                ' Main.mse instead of letting it reach the click handler.
                Try
                    Main.WaitShow()
                    Dim fMain As New FrSchedules
                    Main.RF.Run(fMain)
                Catch ex As Exception
                    Main.mse(ex.ToString)
                End Try

            ' The to-do entries call methods on Main.TD instead of creating a form: Id 101 toggles
            ' the list and Id 102 opens it for adding.
            Case 101
                Main.TD.ShowHide()

            Case 102
                Main.TD.AddShow()

            Case 107
                Main.WaitShow()

                Dim fMain As New FrPrintToDo
                Main.RF.Run(fMain)
            ' Exit shows the wait indicator before closing, since the close may take time.
            Case 8
                Main.WaitShow()
                Main.oFrMain.CloseZENTEVELOffice()
#Region " UTILITY MENU "

            Case 6
                Main.WaitShow()
                Dim fMain As New FrDiagCodes
                Main.RF.Run(fMain)

            Case 9
                Main.WaitShow()
                Dim fMain As New FrFacility
                Main.RF.Run(fMain)

            Case 72
                Main.WaitShow()
                Dim fMain As New FrPatient
                Main.RF.Run(fMain)

            Case 3      'FRM
                Main.WaitShow()
                Dim fMain As New FrClaims
                Main.RF.Run(fMain)

            ' The wizard first asks for the claim type. Main.LsIsClaimUB04 is read only after the
            ' selection returns true, and it picks which edit form opens with argument 0.
            Case 2    'WIZARD

                Main.WaitShow()
                Dim IsSel As Boolean

                IsSel = Main.SelectClaimType()
                ' If the user cancels the selection, the method returns without opening any form.
                If Not IsSel Then Exit Sub
                If Main.LsIsClaimUB04 Then
                    Dim fMain As New FrClaimUB04Edit(0)
                    Main.RF.Run(fMain)
                Else
                    Dim fMain As New FrClaimEdit(0)
                    Main.RF.Run(fMain)
                End If

            Case 24
                Main.WaitShow()
                Dim fMain As New FrInsur
                Main.RF.Run(fMain)

            Case 28
                Main.WaitShow()
                Dim fMain As New FrMedicare
                Main.RF.Run(fMain)

            Case 54
                Main.WaitShow()
                Dim fMain As New FrModifier
                Main.RF.Run(fMain)
            Case 86
                Main.WaitShow()
                Dim fMain As New FrPatGroup
                Main.RF.Run(fMain)

            Case 87
                Main.WaitShow()
                Dim fMain As New FrDiagGroup
                Main.RF.Run(fMain)
            Case 88
                Main.WaitShow()
                Dim fMain As New FrProcGroup
                Main.RF.Run(fMain)

            Case 78
                Main.WaitShow()
                Dim fMain As New FrPhysRef
                Main.RF.Run(fMain)
            Case 76
                Main.WaitShow()
                Dim fMain As New FrProviders
                Main.RF.Run(fMain)

            Case 75
                Main.WaitShow()
                Dim fMain As New FrProcCode
                Main.RF.Run(fMain)

            Case 20
                Main.WaitShow()
                Dim fMain As New FrFee
                Main.RF.Run(fMain)
#End Region

#Region " REPORTS MENU "

            ' Printed outputs are skipped silently when Main.IsInstalledPrinters returns false;
            ' the wait indicator is shown only once printing will go ahead.
            Case 25

                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Reports.RptLabels.RunReport()
                End If

            ' Id 85 has its own empty case, so clicking the UB-04 parent entry does nothing
            ' instead of reaching the Case Else message.
            Case 85

            Case 89
                Main.WaitShow()
                Dim fMain As New FrUB04()
                Main.RF.Run(fMain)

            Case 90
                Main.WaitShow()
                Dim fMain As New FrAdmTypes()
                Main.RF.Run(fMain)

            Case 91
                Main.WaitShow()
                Dim fMain As New FrBillTypes()
                Main.RF.Run(fMain)


            Case 83
                Main.WaitShow()
                Dim fMain As New FrSchedulesOptions
                Main.RF.Run(fMain)

            Case 77
                Main.WaitShow()
                Dim fMain As New FrProvidersTime
                Main.RF.Run(fMain)
            Case 23
                Main.WaitShow()
                Dim fMain As New FrHolidays
                Main.RF.Run(fMain)

            ' Report entries with a filter form open through Main.RF.Run; entries such as 1007 or
            ' 1012 instead build a report object, run it directly and dispose it at once.
            Case 1001
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrRptAdjustments
                    Main.RF.Run(tMain)
                End If

            Case 1002
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrRptAging
                    Main.RF.Run(tMain)
                End If

            Case 1003
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrRptAgingPayments
                    Main.RF.Run(tMain)
                End If

            Case 1031
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrRptAuditTrail
                    Main.RF.Run(tMain)
                End If

            Case 1004
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrBirthdays
                    Main.RF.Run(tMain)
                End If

            Case 1005
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrRptCharges
                    Main.RF.Run(tMain)
                End If

            Case 1006
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrRptClaimsStatus
                    Main.RF.Run(tMain)
                End If

            Case 1028
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrRptCreditBalance
                    Main.RF.Run(tMain)
                End If

            ' The report object is disposed right after RunReport returns, and the local is
            ' cleared so it cannot be reused.
            Case 1007
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New RptDiagnosisCodes
                    tMain.RunReport()
                    tMain.Dispose()
                    tMain = Nothing
                End If

            Case 1009
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrInsurance
                    Main.RF.Run(tMain)
                End If

            Case 1010
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrInsured
                    Main.RF.Run(tMain)
                End If

            Case 1011
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrMonthlySum
                    Main.RF.Run(tMain)
                End If

            Case 1012
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New RptPatDetail
                    tMain.RunReport()
                    tMain.Dispose()
                    tMain = Nothing
                End If

            Case 1013
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrRptPatientLedger
                    Main.RF.Run(tMain)
                End If

            Case 1014
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New RptPayments
                    tMain.RunReport()
                    tMain.Dispose()
                    tMain = Nothing
                End If

            Case 1015
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrRptProcedures
                    Main.RF.Run(tMain)
                End If

            Case 1016
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New RptProcedureCodes
                    tMain.RunReport()
                    tMain.Dispose()
                    tMain = Nothing
                End If

            Case 1017
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrRecall
                    Main.RF.Run(tMain)
                End If

            Case 1018
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrReferrals
                    Main.RF.Run(tMain)
                End If

            Case 1030

                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrRptSalesTax
                    Main.RF.Run(tMain)
                End If

            Case 1019
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrRptSchedGetProv
                    Main.RF.Run(tMain)
                End If

            Case 1020
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrRptSchedGetProv2
                    Main.RF.Run(tMain)
                End If

            Case 1021
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrSuperBill
                    Main.RF.Run(tMain)
                End If
            Case 1022
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New RptPhones
                    tMain.RunReport()
                    tMain.Dispose()
                    tMain = Nothing
                End If

            Case 1024
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New RptTransactions
                    tMain.RunReport()
                    tMain.Dispose()
                    tMain = Nothing
                End If

            Case 1025
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New RptUsers
                    tMain.RunReport()
                    tMain.Dispose()
                    tMain = Nothing
                End If

            Case 1026
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrReferringPhysician
                    Main.RF.Run(tMain)
                End If

            Case 1027
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrProvidersRep
                    Main.RF.Run(tMain)
                End If

            Case 1029
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim tMain As New FrPriorAutRep
                    Main.RF.Run(tMain)
                End If


            ' The form report receives the main form, which it uses as its owner through Run.
            Case 21
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Dim oRep As New Rep1500Form
                    oRep.Run(Main.oFrMain)
                End If

            ' The two electronic paths are independent Ifs, not ElseIf. With both licenses
            ' enabled, the clearinghouse run is followed by the medicare run, and in demo mode the
            ' message appears twice.
            Case 7
                If Main.LC.EnbElectronicClearinghouse Then
                    If Main.LC.IsDemoMode Then
                        MsgBox("Not Active in Demo Mode", CStl(MsgBoxStyle.Information), C_ZENTEVEL)
                    Else
                        Main.WaitShow()
                        Dim oEb As New EB_Clearinghouse
                        oEb.Run()
                        oEb = Nothing
                    End If
                End If

                If Main.LC.EnbElectronicMedicare Then
                    If Main.LC.IsDemoMode Then
                        MsgBox("Not Active in Demo Mode", CStl(MsgBoxStyle.Information), C_ZENTEVEL)
                    Else
                        Main.WaitShow()
                        Dim oEb As New EB_Medicare
                        oEb.Run()
                        oEb = Nothing
                    End If
                End If

            Case 81
                Main.WaitShow()
                Main.WM.RunDocumentCreator()

            Case 106
                Main.WaitShow()
                Dim tMain As New FrUsers
                Main.RF.Run(tMain)

            ' Reindexing runs modally with no wait indicator. Afterwards, the flags in Main decide
            ' whether the form closes, the application shuts down, or work simply continues.
            Case 79
                Dim tMain As New FrReindex
                tMain.ShowDialog()
                tMain.Dispose()
                If Main.IsNeedReRun Or Main.IsCloseZENTEVELOfficeBegin Then
                    Main.oFrMain.Close()
                ElseIf Main.IsShutDownStart Then
                    Main.oFrMain.CloseZENTEVELOffice()
                    If Main.ShutDownWindows Then
                    End If
                Else
                    ' In the normal case, Main.SI and Main.SH are replaced with newly constructed
                    ' instances after the reindex.
                    Main.SI = New SysInfo
                    Main.SH = New Schedules
                End If

            ' Unlike the other printer checks, this one passes False to IsInstalledPrinters.
            Case 80
                If Main.IsInstalledPrinters(False) Then
                    Main.WaitShow()
                    Dim tMain As New FrReportsSetup
                    Main.RF.Run(tMain)
                End If

            Case 105
                Main.WaitShow()
                Dim tMain As New FrTypes
                Main.RF.Run(tMain)


            Case 26
                Main.WaitShow()
                Dim fMain As New FrLicGetSerial
                fMain.ShowDialog()
                ' Only an OK result marks the application for restart and closes it; Exit Sub
                ' stops anything else from running after the close has begun.
                If fMain.DialogResult = Windows.Forms.DialogResult.OK Then
                    fMain.Dispose()
                    Main.IsNeedReRun = True
                    Main.oFrMain.CloseZENTEVELOffice()
                    Exit Sub
                Else
                    fMain.Dispose()
                End If

            Case 27
                Main.WaitShow()
                Dim fMain As New FrLicense
                fMain.ShowDialog()
                fMain.Dispose()

            Case 53
                Main.WaitShow()
                Dim fMain As New FrMixData
                fMain.ShowDialog()
                fMain.Dispose()

            Case 113
                Main.WaitShow()
                Dim fMain As New FrConverter
                fMain.ShowDialog()
                fMain.Dispose()

            Case 55
                Main.WaitShow()
                Dim fMain As New FrBackup
                fMain.ShowDialog()
                fMain.Dispose()

            Case 56
                Main.WaitShow()
                Dim fMain As New FrRestore
                fMain.ShowDialog()
                fMain.Dispose()
                ' A restore that sets Main.IsNeedReRun forces the application to close; otherwise
                ' the dialog simply returns.
                If Main.IsNeedReRun Then
                    Main.WaitShow()
                    Main.oFrMain.CloseZENTEVELOffice()
                End If

            Case 57
                Main.WaitShow()
                Dim fMain As New FrNetwork
                fMain.ShowDialog()
                fMain.Dispose()
                If Main.IsNeedReRun Then
                    Main.WaitShow()
                    Main.oFrMain.CloseZENTEVELOffice()
                End If

            Case 58
                Main.WaitShow()
                Dim fMain As New FrPartners
                fMain.ShowDialog()
                fMain.Dispose()

#End Region
#Region "    HELP MENU"
            ' The manual and the tutorial act through the form passed to the constructor, not
            ' through Main.oFrMain.
            Case 22
                Me.FrMain.ShowFile(C_MEDMANUAL)

            Case 1
                Dim fMain As New FrAbout
                Main.RF.Run(fMain)

            Case 4
                Main.IsDemoTutorial = True
                Me.FrMain.RePos()
#End Region

#Region "   TEST Menu"

            ' Id 103 shows the name, position and size of the active MDI child; when no child is
            ' active, nothing is displayed.
            Case 103
                Dim fMain As Form
                fMain = Me.FrMain.ActiveMdiChild
                If Not fMain Is Nothing Then _
                    Main.ms("Form: " & fMain.Name + ControlChars.Cr + _
                        "Left: " & fMain.Left.ToString() & ControlChars.Cr + _
                        "Top: " & fMain.Top.ToString() & ControlChars.Cr + _
                        ControlChars.Cr + _
                        "Width: " & fMain.Width.ToString() & ControlChars.Cr + _
                        "Height: " & fMain.Height.ToString())

#End Region

            Case 70
                Main.WaitShow()
                Dim fMain As New FrOptions
                Main.RF.Run(fMain)

            Case 100
                Main.WaitShow()
                Dim fMain As New FrSysInfoEdit
                Main.RF.Run(fMain)

            Case 84
                If Main.IsInstalledPrinters Then
                    Main.WaitShow()
                    Statements.Run(Main.oFrMain)
                End If

            Case 73
                Main.WaitShow()
                Dim fMain As New FrPayAdjustments
                Main.RF.Run(fMain)

            Case 104
                Main.WaitShow()
                Dim fMain As New FrTransactionsSelPat
                Main.RF.Run(fMain)

            ' Ids 5 and 43 open a test form modelessly, and this code keeps no reference to
            ' dispose it.
            Case 5
                Dim fMain As New FrTest
                fMain.Show()
            Case 43
                Dim fMain As New FrTest
                fMain.Show()

            Case 42
                    Main.WaitShow()
                    Main.oFrMain.CloseZENTEVELOffice()

            Case 114
                ' The browser form receives the C_iPlexus format string filled with two values
                ' from SI.
                Dim fMain As New FrWebBrowser(String.Format(C_iPlexus, SI.MPMediAccountId, SI.MPMediPassword))
                Main.RF.Run(fMain)

            ' Any Id without a case produces the "Er191:" message followed by the number, for
            ' example "Er191:999".
            Case Else
                Main.ms("Er191:" + Id.ToString())
        End Select
    End Sub

    '================================================================================
    Friend Sub Add0Menu(ByVal Id As Integer, ByVal Text As String, ByVal ShortCut As Shortcut, ByVal oIcon As Image)
        ' Directly attach to the main menu.
        Dim mnuNewFile As New ToolStripMenuItem(Text)
        ' The Name is "MN" plus the Id, so Id 44 gives "MN44". Ids repeat (every separator uses
        ' 49), so a name can match more than one entry.
        mnuNewFile.Name = "MN" + Id.ToString()
        mnuNewFile.Tag = Id

        If oIcon IsNot Nothing Then mnuNewFile.Image = oIcon


        ' DropDown is cast to ToolStripDropDownMenu so its image margin and tooltip settings can
        ' be set; only top-level menus made here get these settings.
        CType(mnuNewFile.DropDown, ToolStripDropDownMenu).ShowImageMargin = True
        CType(mnuNewFile.DropDown, ToolStripDropDownMenu).ShowItemToolTips = False

        ' No Click handler is attached, so a top-level menu only opens its dropdown and RunMenu
        ' never sees its Id.
        MnMain.Items.Add(mnuNewFile)

    End Sub

    '================================================================================
    Friend Sub Add0Item(ByVal Id As Integer, ByVal Text As String, ByVal ShortCut As Shortcut, ByVal oIcon As Image)
        ' Directly attach to the main menu.
        Dim mnuNewFile As New ToolStripMenuItem(Text)
        ' Add0Item differs from Add0Menu by wiring Click to MnItemClicked, which makes the
        ' top-level entry itself an action.
        mnuNewFile.Name = "MN" + Id.ToString()
        mnuNewFile.Tag = Id

        If oIcon IsNot Nothing Then mnuNewFile.Image = oIcon
        MnMain.Items.Add(mnuNewFile)
        AddHandler mnuNewFile.Click, AddressOf MnItemClicked

    End Sub
    Friend Sub Add0ItemAtPos(ByVal Id As Integer, ByVal Text As String, ByVal ShortCut As Shortcut, ByVal oIcon As Image, ByVal nPos As Integer)
        ' Directly attach to the main menu.
        Dim mnuNewFile As New ToolStripMenuItem(Text)
        mnuNewFile.Name = "MN" + Id.ToString()
        mnuNewFile.Tag = Id

        If oIcon IsNot Nothing Then mnuNewFile.Image = oIcon
        ' Insert places the entry at index nPos among the top-level items. nPos must lie between 0
        ' and the current item count, or Insert throws.
        MnMain.Items.Insert(nPos, mnuNewFile)
        AddHandler mnuNewFile.Click, AddressOf MnItemClicked

    End Sub

    '================================================================================
    Friend Sub Add1Item(ByVal Id As Integer, ByVal Text As String, ByVal ShortCut As Shortcut, ByVal oIcon As Image)
        Dim mnuNewFile As New ToolStripMenuItem(Text)
        mnuNewFile.Name = "MN" + Id.ToString()
        mnuNewFile.Tag = Id
        If oIcon IsNot Nothing Then mnuNewFile.Image = oIcon
        ' The parent is the last top-level item. MnMain must already hold at least one item, and
        ' the last one must be a ToolStripMenuItem, or the index or the cast fails.
        CType(MnMain.Items(MnMain.Items.Count - 1), ToolStripMenuItem).DropDownItems.Add(mnuNewFile)
        AddHandler mnuNewFile.Click, AddressOf MnItemClicked
    End Sub

    Friend Sub Add1Menu(ByVal Id As Integer, ByVal Text As String, ByVal ShortCut As Shortcut, ByVal oIcon As Image)
        Dim mnuNewFile As New ToolStripMenuItem(Text)
        mnuNewFile.Name = "MN" + Id.ToString()
        mnuNewFile.Tag = Id
        If oIcon IsNot Nothing Then mnuNewFile.Image = oIcon
        ' Add1Menu has no click handler. It only creates a parent for the Add2Item calls that must
        ' follow it directly.
        CType(MnMain.Items(MnMain.Items.Count - 1), ToolStripMenuItem).DropDownItems.Add(mnuNewFile)
    End Sub


    Friend Sub Add2Item(ByVal Id As Integer, ByVal Text As String, ByVal ShortCut As Shortcut, ByVal oIcon As Image)
        Dim mnuParent, mnuSubParent As ToolStripMenuItem
        Dim mnuNewFile As New ToolStripMenuItem(Text)
        mnuNewFile.Name = "MN" + Id.ToString()
        mnuNewFile.Tag = Id
        If oIcon IsNot Nothing Then mnuNewFile.Image = oIcon

        ' The parent is resolved fresh on every call, so Add2Item always follows the most recent
        ' Add0 and Add1 calls.
        mnuParent = CType(MnMain.Items(MnMain.Items.Count - 1), ToolStripMenuItem)


        ' The last child must be a ToolStripMenuItem. If a separator was added last, the cast
        ' fails, so Add2Item must never follow Add1Sep.
        mnuSubParent = CType(mnuParent.DropDownItems(mnuParent.DropDownItems.Count - 1), ToolStripMenuItem)
        mnuSubParent.DropDownItems.Add(mnuNewFile)
        AddHandler mnuNewFile.Click, AddressOf MnItemClicked

        ' Clearing the locals has no effect on the menu tree, which still holds the new item
        ' through its parent.
        mnuParent = Nothing
        mnuSubParent = Nothing

    End Sub

    Friend Sub Add1Sep(ByVal Id As Integer)
        Dim oStrip As New ToolStripSeparator

        oStrip.Name = "MN" + Id.ToString()
        oStrip.Tag = Id

        ' Separators get a Tag but no click handler, and they go under the last top-level menu
        ' just like Add1Item entries.
        CType(MnMain.Items(MnMain.Items.Count - 1), ToolStripMenuItem).DropDownItems.Add(oStrip)
    End Sub

    Private Sub MnItemClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Tag set by the Add methods is turned back into an Integer. For example, the Charges
        ' entry carries 1005, so RunMenu opens the charges report form.
        RunMenu(CInt(CType(sender, ToolStripMenuItem).Tag))
    End Sub

#Region "  IDisposable Support  "

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only the managed references are released; nothing else is held, so the disposing False
        ' path does no work.
        If disposing Then
            FrMain = Nothing
            MnMain = Nothing
        End If
    End Sub

#End Region
End Class
