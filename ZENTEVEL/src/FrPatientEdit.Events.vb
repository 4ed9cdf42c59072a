' Runs the patient edit form's lifecycle and its buttons. FormNew prepares field rules, lookups
' and grid columns, then calls LoadData, sets IsLoaded and applies SetControls. SetControls
' recomputes which buttons and fields are enabled from the form mode, the insurance and guarantor
' radio buttons, user rights and license flags; the radio handlers call it again. Saving, claim
' creation, cancel-as-delete and the closing handler share the flags IsPatSave, lCopy, FormMode
' and IdPatient, so the order in which they change matters. Document, insurance and closed-claim
' grids read cells by column index, so those indexes depend on the column order built in FormNew.
Option Explicit On
Imports bsLookUpControl


Partial Public Class FrPatientEdit
        Inherits bsFormRf

        ''' <summary>
        ''' Call once, before the form is shown. Field flags and lookup loads come first so that
        ''' LoadData fills controls that are already configured. IsLoaded is set only after
        ''' LoadData, so radio-button events raised while loading do not run SetControls early.
        ''' </summary>
        Private Sub FormNew()
            Cursor = Cursors.WaitCursor
            SuspendLayout()
            ' When SI.IsDisCheckPatient is set, the core identity and address fields are not
            ' mandatory. The green-when-empty highlight below still applies either way.
            If Not SI.IsDisCheckPatient Then
                TxPan.IsMandatory = True
                TxLastName.IsMandatory = True
                TxFirstName.IsMandatory = True
                TxAddress1.IsMandatory = True
                TxCity.IsMandatory = True
                TxDOB.IsMandatory = True
                TxZipCode.IsMandatory = True
                CmState.IsMandatory = True
                CmSex.IsMandatory = True
            End If
            TxPan.IsGreenEmptyAlways = True
            TxLastName.IsGreenEmptyAlways = True
            TxFirstName.IsGreenEmptyAlways = True
            TxAddress1.IsGreenEmptyAlways = True
            TxCity.IsGreenEmptyAlways = True
            TxDOB.IsGreenEmptyAlways = True
            TxZipCode.IsGreenEmptyAlways = True
            CmState.IsGreenEmptyAlways = True
            CmSex.IsGreenEmptyAlways = True

            TxLastName.IsCapitalizeFirstLetter = True
            TxFirstName.IsCapitalizeFirstLetter = True
            TxMiddleName.IsCapitalizeFirstLetter = True
            TxAddress1.IsCapitalizeAllWords = True
            TxAddress2.IsCapitalizeAllWords = True
            TxCity.IsCapitalizeAllWords = True
            TxConRel.IsCapitalizeAllWords = True
            TxGrAddress1.IsCapitalizeAllWords = True
            TxGrAddress2.IsCapitalizeAllWords = True
            TxGrCity.IsCapitalizeAllWords = True
            TxGrFirstName.IsCapitalizeAllWords = True
            TxGrLastName.IsCapitalizeAllWords = True
            TxGrMidName.IsCapitalizeFirstLetter = True

            CmbGrState.ReloadData()
            CmEmpStatus.ReloadData()
            CmMarital.ReloadData()
            CmProvider.ReloadData()
            CmProvRef.ReloadData()
            CmState.ReloadData()
            CmPatGroup.ReloadData()

            ' The prior-authorization combo needs the patient id before it reloads, so its list
            ' can cover this patient.
            CmPriorAut.IdPatient = IdPatient
            CmPriorAut.ReLoadData()
            CmCondition.ReloadData()
            CmStates.ReloadData()
            ' Each diagnosis combo is given this form as its parent.
            CmDiag1.SetMyParent(Me)
            CmDiag2.SetMyParent(Me)
            CmDiag3.SetMyParent(Me)
            CmDiag4.SetMyParent(Me)
            CmDiag5.SetMyParent(Me)
            CmDiag6.SetMyParent(Me)



            TxDOB.YearRollover = 2010
            ' LC license switches hide whole features: payments and transactions together, and
            ' notes unless they are enabled.
            If LC.DisPaynAdj Then
                BtPaynAdj.Visible = False
                BtTransactions.Visible = False
            End If

            If Not LC.EnbNotes Then
                BtNotes.Visible = False
            End If

            ' The change flag is cleared before LoadData fills the controls, and the unsaved-data
            ' warning is switched on for this form.
            IsDataChanged = False
            WarnOnDataChanged = True

            ' Column order is significant. Counting each Add call as one column style, ID is index
            ' 0, Units and Total Charge are 8 and 9, and ISUB04 is 10. BtViewClaims_Click reads
            ' indexes 0 and 10. Zero-width columns hold values without showing them.
            GrClosedClaims.TableStyles(0).MappingName = "CLOSEDCLAIMS"
            GrClosedClaims.AddTextColumn("ID", "", 0)
            GrClosedClaims.AddColumnFirstRowInGroup("_ISFIRSTROW")
            GrClosedClaims.AddColumnLastRowInGroup("_ISLASTROW")
            GrClosedClaims.AddGroupColumn("IDCLAIMS")
            GrClosedClaims.AddTextColumn("_DATETO", "Date To", 65)
            GrClosedClaims.AddTextColumn("_DATEFROM", "Date From", 65)
            GrClosedClaims.AddTextColumn("_DIAG", "Diag", 20, 80)
            GrClosedClaims.AddTextColumn("_PROC", "Proc", 20, 60)
            GrClosedClaims.AddTextColumn("_UNITS", "Units", 20, 80)
            GrClosedClaims.AddTextColumn("_TOTAL", "Total Charge", 40, 120)
            GrClosedClaims.AddTextColumn("ISUB04", "ISUB04", 0)


            ' Right-aligns Units and Total Charge, which are indexes 8 and 9 in the order built
            ' above.
            GrClosedClaims.TableStyles(0).GridColumnStyles(8).Alignment = HorizontalAlignment.Right
            GrClosedClaims.TableStyles(0).GridColumnStyles(9).Alignment = HorizontalAlignment.Right

            GrClosedClaims.TableStyles(0).AllowSorting = False
            GrClosedClaims.TableStyles(0).GridLineStyle = DataGridLineStyle.None
            GrInsurance.TableStyles(0).MappingName = "INSURANCE"
            GrInsurance.AddTextColumn("ID", "Id", 0)
            GrInsurance.AddTextColumn("_LABEL", "Type", 60)
            GrInsurance.AddTextColumn("_INSURANCE", "Insurance", 80)
            GrInsurance.AddTextColumn("_NAME", "Name of Insured", 110)
            GrInsurance.AddTextColumn("_COPAY", "Co-Pay", 80)
            GrInsurance.AddTextColumn("_ACTIVE", "Active", 60)

            ' Document grid indexes are _SELECT 0, ID 1, _DATE 2, NAME 3 and SAVEDPATH 4. The
            ' print and delete handlers read 1, 3 and 4.
            GrDocs.TableStyles(0).MappingName = "PATDOCS"
            GrDocs.AddBoolColumn("_SELECT", "", 20, False)
            GrDocs.AddTextColumn("ID", "", 0)
            GrDocs.AddTextColumn("_DATE", "Created", 65)
            GrDocs.AddTextColumn("NAME", "Name", 80)
            GrDocs.AddTextColumn("SAVEDPATH", "Path", 10, 900)
            GrDocs.IsUseSelectMode = True
            GrDocs.IsUseShiftSelectMode = True


            ' The provider and referring-physician edit shortcuts are shown only when IsDev is
            ' set.
            If IsDev Then
                BtProviderEdit.Visible = True
                BtReferringEdit.Visible = True
            End If

            LoadData()
            ' If LoadData asks for the form to close, setup stops here and IsLoaded stays False,
            ' so the radio handlers keep ignoring clicks.
            If IsNeedClose Then Return
            IsLoaded = True
            RePos()
            SetControls()
            WaitDelete()
            ResumeLayout(False)

        End Sub

    ''' <summary>
    ''' Undoes the patient-number counter for a new, uncopied patient that was never saved. PAN_KEY
    ''' is changed only when its first row (by ID) holds exactly NewPan + 1. For example, if NewPan
    ''' is 1050 and P_KEY is 1051, it is set back to 1050. If P_KEY has already moved on to 1052, it
    ''' is left alone. A failed update only shows a message.
    ''' </summary>
    Private Sub FrPatientEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If FormMode = C_NEW And Not lCopy AndAlso IsPatSave = False Then

            Dim iKey As Integer
            iKey = CInt(DM.GetFirstRow("PAN_KEY order by ID").Item("P_KEY"))
            If iKey = NewPan + 1 Then
                Try
                    DM.Execute("update PAN_KEY set P_KEY=" & NewPan.ToString)

                Catch ex As Exception
                    MsgBox("Error, update PAN_KEY value", CStl(MsgBoxStyle.Exclamation), "Add New Patient")
                End Try
            End If



        End If
    End Sub

    ''' <summary>
    ''' The wait cursor set in FormNew is cleared once the form is visible, and focus starts on the
    ''' last name.
    ''' </summary>
    Private Sub Form_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
            Cursor = Cursors.Default
            TxLastName.Focus()
        End Sub

        ''' <summary>
        ''' Safe to call repeatedly; every rule recomputes from the current state. Some buttons are
        ''' set twice: BtAddClaim is finally decided by the ENCLAIM right and demo mode, and for an
        ''' existing patient BtDelete also needs the delete right.
        ''' </summary>
        Private Sub SetControls()
            ' A new patient has no claims, payments or co-pay history yet, so those views are
            ' disabled.
            If FormMode = C_NEW Then
                BtAddClaim.Enabled = True
                BtClaims.Enabled = False
                BtPaynAdj.Enabled = False
                BtTransactions.Enabled = False
                BtCoPay.Enabled = False
                BtEditClaims.Enabled = False
                BtViewClaims.Enabled = False
            End If

            If RbInsuranceNo.Checked Then
                BtEdit.Enabled = False
                BtDelete.Enabled = False
            Else
                BtEdit.Enabled = True
                BtDelete.Enabled = True
            End If

            ' Choosing "No" for a guarantor also erases any guarantor data already typed. The zip
            ' lookup is cleared by both Value 0 and an empty TextExt.
            If RbGrYes.Checked Then
                TxGrLastName.Enabled = True
                TxGrFirstName.Enabled = True
                TxGrMidName.Enabled = True
                TxGrAddress1.Enabled = True
                TxGrAddress2.Enabled = True
                TxGrZipCode.Enabled = True
                TxGrCity.Enabled = True
                CmbGrState.Enabled = True
            Else
                TxGrLastName.Enabled = False
                TxGrFirstName.Enabled = False
                TxGrMidName.Enabled = False
                TxGrAddress1.Enabled = False
                TxGrAddress2.Enabled = False
                TxGrZipCode.Enabled = False
                TxGrCity.Enabled = False
                CmbGrState.Enabled = False

                TxGrLastName.Text = ""
                TxGrFirstName.Text = ""
                TxGrMidName.Text = ""
                TxGrAddress1.Text = ""
                TxGrAddress2.Text = ""

                TxGrZipCode.Value = 0
                TxGrZipCode.TextExt = ""
                TxGrCity.Text = ""
                CmbGrState.Value = 0
            End If

            If LC.EnbDocumentCreator Then
                BtDocAdd.Enabled = SC.GetRight("ENPATIENT").CanEdit
                BtDocDelete.Enabled = SC.GetRight("ENPATIENT").CanDelete
            Else
                GrDocs.Enabled = False
                GrDocs.ReadOnly = True
                ' Under mono a style change ends an edit of the check column at row 0, which an
                ' empty grid does not have; an empty grid has nothing to grey out.
                If GrDocs.RowCount > 0 Then GrDocs.TableStyles(0).ForeColor = SystemColors.GrayText
                BtOpenDoc.Enabled = False
                BtDocAdd.Enabled = False
                BtDocDelete.Enabled = False
                BsLabel2.Enabled = False
            End If

            ' Without edit rights the insurance edit button still opens the dialog, only labeled
            ' as View.
            If SC.GetRight("ENPATIENT").CanEdit Then
                ' do nothing
            Else
                BtEdit.Text = "&View"
            End If

            If FormMode <> C_NEW Then
                BtDelete.Enabled = Not RbInsuranceNo.Checked AndAlso SC.GetRight("ENPATIENT").CanDelete
            End If

            BtAddClaim.Enabled = SC.GetRight("ENCLAIM").CanEdit
            ' In demo mode, adding claims stops once the claims table holds more than 19 rows,
            ' that is, from the 20th claim.
            If LC.IsDemoMode AndAlso DM.Claims.GetRowsCount > 19 Then
                BtAddClaim.Enabled = False
            End If

            ' Printing a note needs some note text; a note of only spaces still counts as text
            ' here.
            If TxNote.Text.Length = 0 Then
                BtPrintNote.Enabled = False
            Else
                BtPrintNote.Enabled = True
            End If

            BtRptSuperBill.Visible = LC.EnbSuperBill


        End Sub

        ''' <summary>
        ''' Returns True when the patient has no active insurance. The row count comes from
        ''' GrInsurance, but values are read from tbInsurance, so both must hold the same rows. Only
        ''' a trimmed, exact "YES" counts: with rows "NO" and "YES " the loop returns False on the
        ''' second row, while "yes" would not count.
        ''' </summary>
        Private Function IsInsuranceNo() As Boolean
            Dim i, iMax As Integer

            iMax = GrInsurance.RowCount
            If iMax = 0 Then Return True

            For i = 0 To iMax - 1
                If CStr(tbInsurance.Rows(i).Item("_ACTIVE")).Trim.Equals("YES") Then
                    Return False
                End If
            Next
            Return True

        End Function

        ''' <summary>
        ''' Does nothing until the patient has an id. On OK, the shared to-do list is initialized,
        ''' gets the new row, reloads and rechecks high-priority tasks, in that order. The dialog is
        ''' disposed whether or not it was confirmed.
        ''' </summary>
        Private Sub BtToDoList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtToDoList.Click
            Dim FrDialog As FrTodoEdit
            Dim DialogResult1 As System.Windows.Forms.DialogResult
            If IdPatient < 1 Then Return
            Dim rw As New TodoListRow
            FrDialog = New FrTodoEdit(C_NEW, Today.Date, rw, IdPatient)
            DialogResult1 = FrDialog.ShowDialog()
            If DialogResult1 = System.Windows.Forms.DialogResult.OK Then
                ' ok by user 
                ' add record
                TD.InitFrTodoList()
                rw = FrDialog.rwTodoList
                TD.SaveNewRow(rw)
                TD.LoadTodoData()
                TD.CheckHighTasks()
            End If
            FrDialog.Dispose()

        End Sub
        ''' <summary>
        ''' Validation failure leaves the form open with nothing saved. Otherwise the patient list
        ''' is refreshed before the form closes with OK.
        ''' </summary>
        Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
            Cursor = Cursors.WaitCursor
            If Not ValidateData() Then
                Cursor = Cursors.Default
                Return
            End If

            SavePatient()
            RF.RefreshData(RF.C_Patients, 1)
            DialogResult = DialogResult.OK
            Close()

            Cursor = Cursors.Default
        End Sub

        Private Sub BtCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
            GrDocs.CheckAll()
        End Sub

        ''' <summary>
        ''' Saves, then resets the form for another new patient: the save flag is cleared and the
        ''' saved patient's record lock (table code 1) is released. The id, cached rows and all six
        ''' diagnosis combos (-1) are cleared before LoadData runs again.
        ''' </summary>
        Private Sub BtSaveAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSaveAdd.Click
            Cursor = Cursors.WaitCursor
            If Not ValidateData() Then
                Cursor = Cursors.Default
                Return
            End If

            SavePatient()
            IsPatSave = False
            DM.RecordUnLock(IdPatient, 1)

            IdPatient = 0
            rwPatient1 = Nothing
            rwPatient2 = Nothing
            CmDiag1.Value = -1
            CmDiag2.Value = -1
            CmDiag3.Value = -1
            CmDiag4.Value = -1
            CmDiag5.Value = -1
            CmDiag6.Value = -1
            LoadData()
            TabControl1.SelectedTab = TabPage1
            TxLastName.Focus()

            Cursor = Cursors.Default

        End Sub

        ''' <summary>
        ''' Opens the superbill report for this patient only if printers are installed.
        ''' </summary>
        Private Sub BtPrint1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtRptSuperBill.Click
            If IsInstalledPrinters() Then
                WaitShow()
                Dim FrNewReport As New FrSuperBill(IdPatient, False)
                RF.Run(FrNewReport)
            End If
        End Sub

        ''' <summary>
        ''' A copied patient is treated as unsaved, so the copy is stored as its own patient before
        ''' a claim is attached. Pending insurance edits of an existing patient are saved first, so
        ''' the claim editor sees them.
        ''' </summary>
        Private Sub BtAddClaim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAddClaim.Click

            If lCopy Then IdPatient = 0

            If IsInsTableChanged And FormMode <> C_NEW Then
                SaveInsurance()
            End If

            ' Unsaved patient: validate, store a temporary patient, let the user pick the claim
            ' type, and open a new claim (id 0) of that type. Cancelling the type choice stops
            ' here and removes the wait display.
            If IdPatient < 1 Then
                If Not ValidateData() Then
                    Cursor = Cursors.Default
                    Return
                End If
                SaveTempPatient()

                WaitShow()
                SavePatientDefauls()
                If Not SelectClaimType() Then
                    Cursor = Cursors.Default
                    WaitDelete()
                    Return
                End If

                If LsIsClaimUB04 Then
                    Dim FrClaim As New FrClaimUB04Edit(0, IdPatient)
                    RF.Run(FrClaim)
                    FrClaim = Nothing
                Else
                    Dim FrClaim As New FrClaimEdit(0, IdPatient)
                    RF.Run(FrClaim)
                    FrClaim = Nothing
                End If


                WaitDelete()
                IsDataChanged = False
                lNewPan = False
                ' After the claim editor returns, a genuinely new patient stays open on the first
                ' tab. An edited or copied patient refreshes the patient list and closes. Either
                ' way the form is switched to edit mode.
                If FormMode = C_NEW And Not lCopy Then
                    TabControl1.SelectedTab = TabPage1
                    TxLastName.Focus()
                Else
                    RF.RefreshData(RF.C_Patients, 1)
                    Me.Close()
                End If

                FormMode = C_EDIT
                Cursor = Cursors.Default
            Else

                ' The patient already exists, so the same claim-type choice and editor launch run
                ' without saving first.
                WaitShow()
                SavePatientDefauls()
                If Not SelectClaimType() Then
                    Cursor = Cursors.Default
                    WaitDelete()
                    Return
                End If
                If LsIsClaimUB04 Then
                    Dim FrClaim As New FrClaimUB04Edit(0, IdPatient)
                    RF.Run(FrClaim)
                    FrClaim = Nothing
                Else
                    Dim FrClaim As New FrClaimEdit(0, IdPatient)
                    RF.Run(FrClaim)
                    FrClaim = Nothing
                End If


                WaitDelete()
            End If

        End Sub

        ''' <summary>
        ''' The payment, claims and transaction views all need a saved patient id and return
        ''' silently without one.
        ''' </summary>
        Private Sub BtPaynAdj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPaynAdj.Click
            If IdPatient < 1 Then Return
            WaitShow()
            Dim FrNewReport As New FrPatPaynAdj(IdPatient)
            RF.Run(FrNewReport)
            FrNewReport = Nothing
        End Sub

        Private Sub BtClaims_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClaims.Click
            If IdPatient < 1 Then Return
            WaitShow()
            SavePatientDefauls()
            ' The claims list receives the patient's full name built from rwPatient1, so that row
            ' must already be loaded.
            Dim FrNewReport As New FrClaims(IdPatient, DM.Patient.GetFullName(rwPatient1), False)
            RF.Run(FrNewReport)
            FrNewReport = Nothing
        End Sub

        Private Sub BtTransactions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtTransactions.Click
            If IdPatient < 1 Then Return
            WaitShow()
            Dim OFrClaimsTransac As New FrTransactionsClaims(IdPatient, rwPatient1)
            RF.Run(OFrClaimsTransac)
        End Sub

        Private Sub BtEditClaims_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEditClaims.Click
            EditClosedClaim()

        End Sub

        ''' <summary>
        ''' Double-click, Enter and the edit button all lead to the same closed-claim edit.
        ''' </summary>
        Private Sub GrClosedClaims_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrClosedClaims.DoubleClick
            EditClosedClaim()

        End Sub
        Private Sub GrClosedClaims_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles GrClosedClaims.KeyPress
            If e.KeyChar = ControlChars.Cr Then
                EditClosedClaim()
            End If
        End Sub

        ''' <summary>
        ''' After the insurance dialog, the Yes/No radio buttons are reset from whether any active
        ''' insurance remains. Through CheckedChanged this also reruns SetControls.
        ''' </summary>
        Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
            EditInsurance()

            RbInsuranceNo.Checked = IsInsuranceNo()
            RbInsuranceYes.Checked = Not RbInsuranceNo.Checked
        End Sub


        Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
            DeleteInsurance()
            RbInsuranceNo.Checked = IsInsuranceNo()
            RbInsuranceYes.Checked = Not RbInsuranceNo.Checked
        End Sub


        ''' <summary>
        ''' Reads the claim id from column 0 and the UB04 flag from column 10 of the current
        ''' closed-claim row. It opens the matching editor only for a positive id; with no current
        ''' row nothing happens.
        ''' </summary>
        Private Sub BtViewClaims_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtViewClaims.Click
            Dim iID As Integer
            Dim lIsUB04 As Boolean

            If GrClosedClaims.CurrentRowIndex >= 0 Then
                iID = CInt(GrClosedClaims.Item(GrClosedClaims.CurrentRowIndex, 0))
                lIsUB04 = CBool(GrClosedClaims.Item(GrClosedClaims.CurrentRowIndex, 10))

                If iID > 0 Then
                    If lIsUB04 Then
                        Dim FrClaim As New FrClaimUB04Edit(iID, True)
                        RF.Run(FrClaim)
                        FrClaim = Nothing
                    Else
                        Dim FrClaim As New FrClaimEdit(iID, True)
                        RF.Run(FrClaim)
                        FrClaim = Nothing
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Reads PAN and _DOB from rwPatient1 without checking the id. SetControls disables this
        ''' button for new patients, which have no stored row yet.
        ''' </summary>
        Private Sub BtCoPay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCoPay.Click
            Dim FrCoPay As New FrCoPay(IdPatient, CStr(rwPatient1.Item("PAN")), DM.Patient.GetFullName(rwPatient1), CStr(rwPatient1.Item("_DOB")))
            RF.Run(FrCoPay)
            FrCoPay = Nothing
        End Sub


        Private Sub BtProviderEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtProviderEdit.Click
            Dim FrProvider As FrProviderEdit
            Dim Id As Integer
            ' A value of zero or less means no provider is selected, so there is nothing to open.
            If CmProvider.Value <= 0 Then Return
            Id = CmProvider.Value
            FrProvider = New FrProviderEdit(Id)
            RF.Run(FrProvider)

        End Sub

        Private Sub BtReferringEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtReferringEdit.Click
            Dim FrReferring As FrPhysRefEdit
            Dim Id As Integer
            If CmProvRef.Value <= 0 Then Return
            Id = CmProvRef.Value
            FrReferring = New FrPhysRefEdit(Id)
            RF.Run(FrReferring)

        End Sub

        Private Sub GrInsurance_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrInsurance.DoubleClick
            EditInsurance()
        End Sub

        Private Sub GrDocs_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrDocs.DoubleClick
            EditDoc()
        End Sub

        ''' <summary>
        ''' Ignored while loading, so that LoadData setting the radio buttons does not re-run
        ''' SetControls before the form is ready.
        ''' </summary>
        Private Sub RbInsurance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbInsuranceYes.CheckedChanged, RbInsuranceNo.CheckedChanged
            If IsLoaded Then
                SetControls()
            End If
        End Sub


        ''' <summary>
        ''' Unlike the insurance handler, this runs even during loading, so guarantor fields are
        ''' enabled or cleared as soon as the radio button changes.
        ''' </summary>
        Private Sub RdGrNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbGrNo.CheckedChanged, RbGrYes.CheckedChanged
            SetControls()
        End Sub

        ''' <summary>
        ''' A zip code match fills city and state. The mandatory highlight of city, state and zip is
        ''' refreshed, because text set from code may turn a field from empty to filled. An unknown
        ''' zip leaves city and state as they are.
        ''' </summary>
        Private Sub TxZipCode_ValueChanged(ByRef data As bsLookUpControl.bsLookUpResultData) Handles TxZipCode.ValueChanged
            Dim rw As DataRow
            rw = DM.ZipCodes.GetRowById2(data.Value)
            If rw IsNot Nothing Then
                TxCity.Text = CStr(rw.Item("CITY")).Trim
                TxCity.RefreshBackColor()
                CmState.Text = CStr(rw.Item("STATE")).Trim
                CmState.RefreshBackColor()
            End If
            TxZipCode.RefreshBackColor()

        End Sub

        ''' <summary>
        ''' The guarantor fields are not mandatory, so no highlight refresh is needed. An unknown
        ''' zip leaves them unchanged.
        ''' </summary>
        Private Sub TxGrZipCode_ValueChanged(ByRef data As bsLookUpControl.bsLookUpResultData) Handles TxGrZipCode.ValueChanged
            Dim rw As DataRow
            rw = DM.ZipCodes.GetRowById2(data.Value)
            If rw Is Nothing Then Return
            TxGrCity.Text = CStr(rw.Item("CITY")).Trim
            CmbGrState.Text = CStr(rw.Item("STATE")).Trim

        End Sub

        ''' <summary>
        ''' Alt plus a tab caption's mnemonic letter switches to that tab before any control gets
        ''' the key.
        ''' </summary>
        Protected Overrides Function ProcessMnemonic(ByVal charCode As Char) As Boolean
            For Each page As TabPage In TabControl1.TabPages
                If IsMnemonic(charCode, page.Text) Then
                    TabControl1.SelectedTab = page
                    Return True
                End If
            Next
            Return MyBase.ProcessMnemonic(charCode)
        End Function

        ''' <summary>
        ''' Alt+D always returns to the first tab.
        ''' </summary>
        Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            If e.Alt And e.KeyCode = Keys.D Then
                TabControl1.SelectedTab = TabControl1.TabPages(0)
                e.Handled = True
            End If
        End Sub

        ''' <summary>
        ''' Stores the chosen tab index in LsPatientTabPage and moves focus to that tab's first
        ''' field. The summary tab (index 5) is calculated only on its first visit per form; later
        ''' visits show the cached result.
        ''' </summary>
        Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
            LsPatientTabPage = TabControl1.SelectedIndex

            Select Case TabControl1.SelectedIndex
                Case 0
                    TxAddress1.Focus()
                Case 1
                    TxSSN.Focus()
                Case 2
                    TxNote.Focus()
                Case 3
                    GrClosedClaims.Focus()
                Case 4
                    CmDiag1.Focus()

                Case 5
                    If Not IsLoadedTabSummary Then
                        CalcSummary()
                        IsLoadedTabSummary = True
                    End If
            End Select

        End Sub
        ''' <summary>
        ''' Once a patient has been saved during this session, cancelling means deleting it. This is
        ''' refused if any claim or prior authorization references the patient. Both checks run
        ''' because Or does not short-circuit.
        ''' </summary>
        Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
            Dim sPatName As String
            Dim iAccept As Integer
            If IsPatSave Then
                sPatName = ItemsToOneString(TxPan.Text, TxFirstName.Text, TxLastName.Text)

                If DM.IsIdInUse(IdPatient, "CLAIMS", "IDPATIENT") Or DM.IsIdInUse(IdPatient, "PRIORAUT", "IDPATIENT") Then
                    MsgBox("Cancel now mean deleted and Cannot delete " & sPatName & " , data in use.", CStl(MsgBoxStyle.Exclamation), "Delete Patient")
                    Return
                Else
                    ' If the lock cannot be taken, no prompt appears and the form still closes
                    ' with the save flag cleared. Answering No releases the lock and keeps the
                    ' form open. Yes deletes the patient row and its insurance details, then
                    ' refreshes the list.
                    If DM.RecordLock(IdPatient, 1) Then
                        iAccept = MsgBox("That's mean Delete Patient " & sPatName & " ?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), "Delete Patient")
                        If iAccept = C_MB_YES Then
                            WaitShow()
                            DM.Patient.DeleteRowById(IdPatient)
                            DM.Execute("DELETE FROM INSURDETAILS WHERE IDPATIENT=" & IdPatient.ToString)
                            RF.RefreshData(RF.C_Patients, -1)
                            WaitDelete()
                        Else
                            DM.RecordUnLock(IdPatient, 1)
                            Return
                        End If
                    End If
                End If
                IsPatSave = False
            End If
            Close()
        End Sub

        ''' <summary>
        ''' Escape closes the form, and the key is still passed to the base class.
        ''' </summary>
        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            If keyData = Keys.Escape Then
                Close()
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function

        ''' <summary>
        ''' Opens the system's default mail handler for the contact address; a blank contact does
        ''' nothing.
        ''' </summary>
        Private Sub BtEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEmail.Click
            Dim link As String

            If TxContact.Text.Trim.Length = 0 Then Return
            link = "mailto:" + TxContact.Text.Trim
            System.Diagnostics.Process.Start(link)
        End Sub

        ''' <summary>
        ''' Under the SI.IsPAN2 numbering scheme, a new patient's account number is generated when
        ''' leaving the first name, unless one is already entered.
        ''' </summary>
        Private Sub TxFirstName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxFirstName.LostFocus
            If SI.IsPAN2 AndAlso FormMode = C_NEW AndAlso TxPan.Text = "" Then
                CalcNewPAN()
            End If


        End Sub

        ''' <summary>
        ''' Double-click toggles whether the account number can be edited. Unlocking asks for
        ''' confirmation; locking does not.
        ''' </summary>
        Private Sub TxPan_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxPan.DoubleClick
            If TxPan.ReadOnly Then
                If MsgBox("Are you sure you want to edit Patient Account # ?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), C_MED) = MsgBoxResult.Yes Then
                    TxPan.ReadOnly = False
                End If
            Else
                TxPan.ReadOnly = True

            End If

        End Sub

        Private Sub BtOpenDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOpenDoc.Click
            EditDoc()
        End Sub

    ''' <summary>
    ''' A cancelled print dialog prints nothing, but the loop still runs and still reports missing
    ''' files. After OK, each selected file goes to the chosen printer with the chosen copy count.
    ''' Rows are matched by index between dvDocs (selection) and GrDocs column 4 (path).
    ''' </summary>
    Private Sub BtPrintDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrintDoc.Click
        Dim UPrintDialog1 As New PrintDialog
        Dim iDialogResult As DialogResult
        Dim iCopies As Integer
        Dim iRow As Integer
        Dim sFileName, sPrinterName As String
        Dim lUseMultiPrinters As Boolean

        sPrinterName = ""
        iCopies = 1
        lUseMultiPrinters = False
        iDialogResult = UPrintDialog1.ShowDialog
        If iDialogResult = Windows.Forms.DialogResult.Cancel Then
            lUseMultiPrinters = False
        Else
            sPrinterName = UPrintDialog1.PrinterSettings.PrinterName
            iCopies = UPrintDialog1.PrinterSettings.Copies
            lUseMultiPrinters = True
        End If



        If DM.IsSomeSelected(dvDocs) Then
            For iRow = 0 To dvDocs.Count - 1
                If CBool(dvDocs(iRow).Item("_SELECT")) Then
                    sFileName = CStr(GrDocs.Item(iRow, 4)).Trim
                    If Not FileExist(sFileName) Then
                        MsgBox("File not found: " & sFileName, MsgBoxStyle.Exclamation, "Print document")
                        Continue For
                    End If
                    If iDialogResult <> Windows.Forms.DialogResult.Cancel Then
                        If lUseMultiPrinters Then
                            WM.PrintDoc(sFileName, sPrinterName, iCopies)
                        Else
                            WM.PrintDoc(sFileName)
                        End If
                    End If

                End If
            Next
        Else
            MsgBox("Please select a document", MsgBoxStyle.Exclamation, "Print document")
            Return
        End If
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Remembers the chosen folder (with a trailing backslash) and file name in the user settings
    ''' and saves them, so the next file dialog starts there. A new id from PK is then used for the
    ''' inserted document row, and the grid is reloaded.
    ''' </summary>
    Private Sub BtDocAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDocAdd.Click
            Dim iId As Integer
            Dim FrGetDocFile1 As New FrGetDocFile("Add document", US.LsPathFileWordDocs & US.LsSavedFileWordDoc, US.LsSavedWordTypeName)
            If FrGetDocFile1.ShowDialog() <> DialogResult.OK Then
                FrGetDocFile1.Dispose()
                FrGetDocFile1 = Nothing
                WaitDelete()
                Return
            End If

            WaitShow()
            US.LsPathFileWordDocs = System.IO.Path.GetDirectoryName(FrGetDocFile1.TxFile.Text.Trim) & "\"
            US.LsSavedFileWordDoc = System.IO.Path.GetFileName(FrGetDocFile1.TxFile.Text.Trim)
            US.SaveSettings()

            iId = PK.GetNewId()
            DM.PatDocs.Insert(iId, IdPatient, 0, 0, FrGetDocFile1.TxType.Text.Trim, FrGetDocFile1.TxFile.Text.Trim)
            ReLoadDocs()
            FrGetDocFile1.Dispose()
            FrGetDocFile1 = Nothing
            WaitDelete()

        End Sub

        ''' <summary>
        ''' Asks to confirm each selected document separately. For each one confirmed, it first
        ''' removes PAYNADJ entries of the document type whose IDPAYTYPE is that document's id, then
        ''' the document row. The grid is reloaded only after the loop, so row indexes stay aligned
        ''' with dvDocs while iterating. Rows with id zero or less are skipped.
        ''' </summary>
        Private Sub BtDocDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDocDelete.Click
            Dim i, iAccept, iId, iIdPayType As Integer
            Dim sName, sFileName As String
            If DM.IsSomeSelected(dvDocs) Then
                For i = 0 To dvDocs.Count - 1
                    If CBool(dvDocs(i).Item("_SELECT")) Then
                        sName = CStr(GrDocs.Item(i, 3)).Trim
                        sFileName = CStr(GrDocs.Item(i, 4)).Trim
                        iId = CInt(GrDocs.Item(i, 1))
                        If iId > 0 Then
                            iAccept = MsgBox("Delete document " & sName & " ?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), "Delete document")
                            If iAccept = C_MB_YES Then
                                WaitShow()
                                iIdPayType = iId
                                DM.Execute("delete from PAYNADJ where PNBTYPE=" & CN_DOCUMENT_7.ToString & " and IDPATIENT=" & IdPatient.ToString & " and IDPAYTYPE=" & iIdPayType.ToString)
                                DM.PatDocs.DeleteRowById(iId)
                                WaitDelete()
                            End If
                        End If
                    End If
                Next
                ReLoadDocs()

            Else
                MsgBox("Please select a ducument", MsgBoxStyle.Exclamation, "Delete document")
                Return
            End If

        End Sub

        Private Sub BtNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtNotes.Click
            If IdPatient < 1 Then Return
            Cursor = Cursors.WaitCursor

            ' With SI.IsPart set, notes are saved for and opened in the partner application.
            ' Otherwise the built-in notes window opens with the patient's name.
            If SI.IsPart Then
                Dim OPartNotes = New PartNotes(IdPatient)
                If OPartNotes.Save Then
                    If OPartNotes.RunPartnerApp() Then
                        ' nothing
                    End If
                End If
                OPartNotes = Nothing
            Else
                WaitShow()
                Dim FrNotes As New FrNotes(IdPatient, DM.Patient.GetFullName(rwPatient1))
                RF.Run(FrNotes)
                FrNotes = Nothing
            End If

            Cursor = Cursors.Default
        End Sub

        ''' <summary>
        ''' A click is treated as a toggle between No and Yes, and the insurance add, edit and
        ''' delete buttons follow it. The Checked changes also fire CheckedChanged, which reruns
        ''' SetControls once loading is done.
        ''' </summary>
        Private Sub RbInsuranceNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbInsuranceNo.Click
            If IsLoaded Then
                If RbInsuranceNo.Checked Then
                    RbInsuranceNo.Checked = False
                    RbInsuranceYes.Checked = True
                    btAddIns.Enabled = True
                    BtEdit.Enabled = True
                    BtDelete.Enabled = True
                Else
                    RbInsuranceNo.Checked = True
                    RbInsuranceYes.Checked = False
                    btAddIns.Enabled = False
                    BtEdit.Enabled = False
                    BtDelete.Enabled = False
                End If
            End If
        End Sub

    ''' <summary>
    ''' Mirrors RbInsuranceNo_Click: a click flips between Yes and No, and the buttons are enabled
    ''' only when Yes ends up checked.
    ''' </summary>
    Private Sub RbInsuranceYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbInsuranceYes.Click
        If IsLoaded Then
            If RbInsuranceYes.Checked Then
                RbInsuranceYes.Checked = False
                RbInsuranceNo.Checked = True
                btAddIns.Enabled = False
                BtEdit.Enabled = False
                BtDelete.Enabled = False
            Else
                RbInsuranceYes.Checked = True
                RbInsuranceNo.Checked = False
                btAddIns.Enabled = True
                BtEdit.Enabled = True
                BtDelete.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles the guarantor choice. The Checked changes fire RdGrNo_CheckedChanged, which enables
    ''' or clears the guarantor fields.
    ''' </summary>
    Private Sub RbGrYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbGrYes.Click
        If IsLoaded Then
            If RbGrYes.Checked Then
                RbGrYes.Checked = False
                RbGrNo.Checked = True
            Else
                RbGrYes.Checked = True
                RbGrNo.Checked = False
            End If
        End If
    End Sub

    Private Sub RbGrno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbGrNo.Click
        If IsLoaded Then
            If RbGrNo.Checked Then
                RbGrNo.Checked = False
                RbGrYes.Checked = True

            Else
                RbGrNo.Checked = True
                RbGrYes.Checked = False


            End If
        End If

    End Sub

    ''' <summary>
    ''' After adding insurance, the radio buttons are reset from whether any active insurance now
    ''' exists.
    ''' </summary>
    Private Sub btAddIns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddIns.Click
        AddInsurance(False, Nothing)
        RbInsuranceNo.Checked = IsInsuranceNo()
        RbInsuranceYes.Checked = Not RbInsuranceNo.Checked
    End Sub

End Class
