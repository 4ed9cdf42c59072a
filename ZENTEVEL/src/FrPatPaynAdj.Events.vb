' Drives a patient payment and adjustment entry form: it switches the form's inputs between a
' read-only view mode and two entry modes, validates and saves entries, and keeps totals current.
' SetControls is the central routine. It reads FormMode, the user's rights, the selected
' transaction and payer, the details checkbox and the nIdTran1..nIdTran6 fields, and nearly every
' handler calls it after changing data. Selecting a Grid1 row rebuilds Grid2 through Grid2Init,
' and Enter or a double-click on Grid2 opens its entry for editing. Saving runs CheckData, then
' SaveData with either C_VIEW (finish) or C_NEW (save and start another entry, with
' IsPressedSaveAdj set), then the audit trail, then a reload of totals and control state. Amount
' and detail edits all feed CalcTotals.
Option Strict Off
Option Explicit On

Partial Public Class FrPatPaynAdj
	Inherits bsFormRf

	''' <summary>
	''' Recomputes the enabled, read-only and tab-stop state of every input from the current form
	''' state. It is safe to call repeatedly, and handlers call it after each change. It also writes
	''' CmType.Value, CmPMType.Value and CmCoPay.Value in several branches, so calling it can change
	''' data as well as appearance.
	''' </summary>
	Private Sub SetControls()

        ' The diagnostic button is shown only when Main.IsDev is true, whatever the mode.
        If Main.IsDev Then
            BtDiag.Visible = True
        Else
            BtDiag.Visible = False
        End If

		' In C_VIEW all entry fields are locked and only the grids and record-level buttons
		' respond. C_EDIT and C_NEW unlock entry and disable both grids, so the selected record
		' cannot change while it is being edited.
		Select Case FormMode
			Case Main.C_VIEW
                TxDate.ReadOnly = True
                TxDate.TabStop = False
                ' Rights are looked up under the "ENPAYNADJ" key on every call. CanEdit governs
                ' Edit, Add and Batch, and CanDelete governs Delete.
                BtEdit.Enabled = SC.GetRight("ENPAYNADJ").CanEdit
                BtAdd.Enabled = SC.GetRight("ENPAYNADJ").CanEdit
                BtDelete.Enabled = SC.GetRight("ENPAYNADJ").CanDelete
                BtSaveAdj.Enabled = False
                BtReceipt.Enabled = False
                BtBatch.Enabled = SC.GetRight("ENPAYNADJ").CanEdit
                BtSave.Enabled = False
                ' The same button closes the form in view mode and cancels the entry in the other
                ' modes. BtClose_Click picks the behaviour from FormMode, not from this caption.
                BtClose.Text = "&Close"
                CmCoPay.Enabled = False
                CmPayer.Enabled = False
                CmPMType.Enabled = False
                CmTransaction.Enabled = False
                CmType.Enabled = False
                CmCoPay.TabStop = False
                CmPayer.TabStop = False
                CmPMType.TabStop = False
                CmTransaction.TabStop = False
                CmType.TabStop = False
                CmCheck.Enabled = False
                TxNote.ReadOnly = True
                CmCheck.TabStop = False
                TxNote.TabStop = False
                TxDet1.ReadOnly = True
                TxDet2.ReadOnly = True
                TxDet3.ReadOnly = True
                TxDet4.ReadOnly = True
                TxDet5.ReadOnly = True
                TxDet6.ReadOnly = True
                TxDet1.TabStop = False
                TxDet2.TabStop = False
                TxDet3.TabStop = False
                TxDet4.TabStop = False
                TxDet5.TabStop = False
                TxDet6.TabStop = False
                ChDetails.Enabled = False
                ChDetails.TabStop = False
                ' The grids are enabled only in view mode, which is the only mode where browsing
                ' records is allowed.
                Grid1.Enabled = True
                Grid2.Enabled = True
                TxAmount.ReadOnly = True
                TxAmount.TabStop = False
                ChIsPrnNote.Enabled = False
                Button1.Enabled = False
                Button2.Enabled = False
                Button3.Enabled = False
                Button4.Enabled = False
                Button5.Enabled = False
			Case Main.C_EDIT
                TxDate.ReadOnly = False
                TxDate.TabStop = True
                BtEdit.Enabled = False
                BtAdd.Enabled = False
                BtDelete.Enabled = False
                ' Both of these rights-based values are replaced further down this branch.
                ' BtReceipt is set again by the payer check, and BtSaveAdj is set to False near
                ' the end of the branch.
                BtSaveAdj.Enabled = SC.GetRight("ENPAYNADJ").CanEdit
                BtReceipt.Enabled = SC.GetRight("ENPAYNADJ").CanEdit
                BtBatch.Enabled = False
                BtSave.Enabled = True
                BtClose.Text = "&Cancel"
                CmCoPay.Enabled = True
                CmPayer.Enabled = True
                CmPMType.Enabled = True
                CmTransaction.Enabled = True
                CmType.Enabled = True
                CmCoPay.TabStop = True
                CmPayer.TabStop = True
                CmPMType.TabStop = True
                CmTransaction.TabStop = True
                CmType.TabStop = True
                CmCheck.Enabled = True
                TxNote.ReadOnly = False
                CmCheck.TabStop = True
                TxNote.TabStop = True

                TxDet1.ReadOnly = False
                TxDet2.ReadOnly = False
                TxDet3.ReadOnly = False
                TxDet4.ReadOnly = False
                TxDet5.ReadOnly = False
                TxDet6.ReadOnly = False
                TxDet1.TabStop = True
                TxDet2.TabStop = True
                TxDet3.TabStop = True
                TxDet4.TabStop = True
                TxDet5.TabStop = True
                TxDet6.TabStop = True

                ChDetails.Enabled = True
                ChDetails.TabStop = False
                Grid1.Enabled = False
                Grid2.Enabled = False

                ' Per-transaction rules. Payment, copay and both deductible types set
                ' AllowEmptyValue to False and enable CmPMType. Billed, adjustments, refund and
                ' any other value allow an empty payment type and reset it to 0. In every branch
                ' ReloadData runs after AllowEmptyValue is set and before CmPMType.Value is
                ' assigned. CmCoPay is enabled only for payment, copay and deductible payment.
                Select Case CmTransaction.Value
                    Case CN_PAYMENT_1
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = True
                        CmType.Enabled = False
                        CmType.Value = 0

                        CmPMType.AllowEmptyValue = False
                        CmPMType.ReloadData()

                        CmPMType.Enabled = True

                    Case CN_BILLED_2 'Billed
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = False
                        CmType.Enabled = False
                        CmPMType.Enabled = False
                        CmType.Value = 0

                        CmPMType.AllowEmptyValue = True
                        CmPMType.ReloadData()
                        CmPMType.Value = 0
                        CmCoPay.Value = 0

                    ' Adjustments is the only transaction that enables CmType, and the only branch
                    ' that leaves its current value in place. Every other branch resets CmType to
                    ' 0.
                    Case CN_ADJUSTMENTS_3 'Adjustments
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = False
                        CmType.Enabled = True
                        CmPMType.Enabled = False

                        CmPMType.AllowEmptyValue = True
                        CmPMType.ReloadData()
                        CmPMType.Value = 0
                        CmCoPay.Value = 0

                    Case CN_REFUND_4 'Refund
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = False
                        CmType.Enabled = False
                        CmPMType.Enabled = False
                        CmType.Value = 0

                        CmPMType.AllowEmptyValue = True
                        CmPMType.ReloadData()
                        CmPMType.Value = 0
                        CmCoPay.Value = 0

                    Case CN_COPAY_5 'CoPay
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = True
                        CmType.Enabled = False
                        CmType.Value = 0

                        CmPMType.AllowEmptyValue = False
                        CmPMType.ReloadData()

                        CmPMType.Enabled = True

                    ' Deductible billed requires a payment type but clears and disables the copay
                    ' selector, unlike deductible payment.
                    Case CN_DEDUCTIBLE_BILLED_6
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = False
                        CmType.Enabled = False

                        CmPMType.AllowEmptyValue = False
                        CmPMType.ReloadData()
                        CmPMType.Enabled = True

                        CmType.Value = 0
                        CmCoPay.Value = 0

                    Case CN_DEDUCTIBLE_PAYMENT_9
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = True
                        CmType.Enabled = False
                        CmType.Value = 0

                        CmPMType.AllowEmptyValue = False
                        CmPMType.ReloadData()
                        CmPMType.Enabled = True

                    ' This branch also catches an unselected transaction (value 0). Everything
                    ' transaction-specific is disabled and cleared.
                    Case Else
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = False
                        CmType.Enabled = False
                        CmType.Value = 0
                        CmPMType.AllowEmptyValue = True
                        CmPMType.ReloadData()
                        CmPMType.Enabled = False
                        CmPMType.Value = 0
                        CmCoPay.Value = 0
                End Select

                ' Receipt availability depends only on the payer. A patient or lawyer payer
                ' enables it, and any other payer disables it, overriding the CanEdit result set
                ' earlier.
                Select Case CmPayer.Value
                    Case CN_PATIENT_3
                        BtReceipt.Enabled = True
                    Case CN_LAWYER_4
                        BtReceipt.Enabled = True
                    Case Else
                        BtReceipt.Enabled = False
                End Select

                ' In details mode the amount is locked because the total comes from the six detail
                ' boxes through CalcTotals. Each detail box is editable only when its matching
                ' nIdTran field is positive. For example, nIdTran1 = 15 with nIdTran2 = 0 leaves
                ' TxDet1 editable and TxDet2 locked.
                If ChDetails.Checked Then

                    TxAmount.ReadOnly = True
                    TxAmount.TabStop = False

                    If nIdTran1 > 0 Then
                        TxDet1.ReadOnly = False
                        TxDet1.TabStop = True
                    Else
                        TxDet1.ReadOnly = True
                        TxDet1.TabStop = False
                    End If

                    If nIdTran2 > 0 Then
                        TxDet2.ReadOnly = False
                        TxDet2.TabStop = True
                    Else
                        TxDet2.ReadOnly = True
                        TxDet2.TabStop = False
                    End If
                    If nIdTran3 > 0 Then
                        TxDet3.ReadOnly = False
                        TxDet3.TabStop = True
                    Else
                        TxDet3.ReadOnly = True
                        TxDet3.TabStop = False
                    End If

                    If nIdTran4 > 0 Then
                        TxDet4.ReadOnly = False
                        TxDet4.TabStop = True
                    Else
                        TxDet4.ReadOnly = True
                        TxDet4.TabStop = False
                    End If

                    If nIdTran5 > 0 Then
                        TxDet5.ReadOnly = False
                        TxDet5.TabStop = True
                    Else
                        TxDet5.ReadOnly = True
                        TxDet5.TabStop = False
                    End If

                    If nIdTran6 > 0 Then
                        TxDet6.ReadOnly = False
                        TxDet6.TabStop = True
                    Else
                        TxDet6.ReadOnly = True
                        TxDet6.TabStop = False
                    End If

                Else

                    ' Without details the amount is typed directly, and all six detail boxes are
                    ' locked regardless of the nIdTran values.
                    TxAmount.ReadOnly = False
                    TxAmount.TabStop = True

                    TxDet1.ReadOnly = True
                    TxDet2.ReadOnly = True
                    TxDet3.ReadOnly = True
                    TxDet4.ReadOnly = True
                    TxDet5.ReadOnly = True
                    TxDet6.ReadOnly = True
                    TxDet1.TabStop = False
                    TxDet2.TabStop = False
                    TxDet3.TabStop = False
                    TxDet4.TabStop = False
                    TxDet5.TabStop = False
                    TxDet6.TabStop = False

                End If

                ' Records whose PNBTYPE2 equals CN_DOCS_5 cannot be saved from this form. CInt
                ' requires rwPaynAdj to be loaded with a non-null PNBTYPE2, because CInt of DBNull
                ' throws.
                If CInt(rwPaynAdj.Item("PNBTYPE2")) = CN_DOCS_5 Then
                    BtSave.Enabled = False
                End If

				' In edit mode the save-and-continue button always ends up disabled. The
				' print-note checkbox and Button1..Button5 are enabled in both entry modes.
				BtSaveAdj.Enabled = False
                ChIsPrnNote.Enabled = True
                Button1.Enabled = True
                Button2.Enabled = True
                Button3.Enabled = True
                Button4.Enabled = True
                Button5.Enabled = True

			' New-entry mode mirrors edit mode. The differences are that the save-and-continue
			' button follows IsPressedSaveAdj and that both save buttons are blocked for the
			' CN_DOCS_5 type.
			Case Main.C_NEW

                TxDate.ReadOnly = False
                TxDate.TabStop = True
                BtEdit.Enabled = False
                BtAdd.Enabled = False
                BtDelete.Enabled = False
                BtSaveAdj.Enabled = SC.GetRight("ENPAYNADJ").CanEdit
                BtReceipt.Enabled = SC.GetRight("ENPAYNADJ").CanEdit
                BtBatch.Enabled = False
                BtSave.Enabled = True
                BtClose.Text = "&Cancel"
                CmCoPay.Enabled = True
                CmPayer.Enabled = True
                CmPMType.Enabled = True
                CmTransaction.Enabled = True
                CmType.Enabled = True
                CmCoPay.TabStop = True
                CmPayer.TabStop = True
                CmPMType.TabStop = True
                CmTransaction.TabStop = True
                CmType.TabStop = True
                CmCheck.Enabled = True
                TxNote.ReadOnly = False
                CmCheck.TabStop = True
                TxNote.TabStop = True
                TxDet1.ReadOnly = False
                TxDet2.ReadOnly = False
                TxDet3.ReadOnly = False
                TxDet4.ReadOnly = False
                TxDet5.ReadOnly = False
                TxDet6.ReadOnly = False
                TxDet1.TabStop = True
                TxDet2.TabStop = True
                TxDet3.TabStop = True
                TxDet4.TabStop = True
                TxDet5.TabStop = True
                TxDet6.TabStop = True
                ChDetails.Enabled = True
                ChDetails.TabStop = False

                Grid1.Enabled = False
                Grid2.Enabled = False

                ' Same transaction table as in edit mode, so a change to one branch usually needs
                ' the matching change in the other mode's table.
                Select Case CmTransaction.Value
                    Case CN_PAYMENT_1
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = True
                        CmType.Enabled = False
                        CmType.Value = 0
                        CmPMType.AllowEmptyValue = False
                        CmPMType.ReloadData()
                        CmPMType.Enabled = True

                    Case CN_BILLED_2 'Billed
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = False
                        CmType.Enabled = False
                        CmType.Value = 0

                        CmPMType.AllowEmptyValue = True
                        CmPMType.ReloadData()

                        CmPMType.Enabled = False
                        CmPMType.Value = 0
                        CmCoPay.Value = 0

                    Case CN_ADJUSTMENTS_3 'Adjustments
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = False
                        CmType.Enabled = True

                        CmPMType.AllowEmptyValue = True
                        CmPMType.ReloadData()

                        CmPMType.Enabled = False
                        CmPMType.Value = 0
                        CmCoPay.Value = 0

                    Case CN_REFUND_4 'Refund
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = False
                        CmType.Enabled = False
                        CmType.Value = 0

                        CmPMType.AllowEmptyValue = True
                        CmPMType.ReloadData()

                        CmPMType.Enabled = False
                        CmPMType.Value = 0
                        CmCoPay.Value = 0

                    Case CN_COPAY_5 'CoPay
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = True
                        CmType.Enabled = False
                        CmType.Value = 0
                        CmPMType.AllowEmptyValue = False
                        CmPMType.ReloadData()

                        CmPMType.Enabled = True

                    Case CN_DEDUCTIBLE_BILLED_6
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = False
                        CmType.Enabled = False
                        CmType.Value = 0
                        CmPMType.AllowEmptyValue = False
                        CmPMType.ReloadData()

                        CmPMType.Enabled = True
                        CmCoPay.Value = 0

                    Case CN_DEDUCTIBLE_PAYMENT_9
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = True
                        CmType.Enabled = False
                        CmType.Value = 0
                        CmPMType.AllowEmptyValue = False
                        CmPMType.ReloadData()

                        CmPMType.Enabled = True

                    Case Else
                        CmCheck.Enabled = True
                        CmCoPay.Enabled = False
                        CmType.Enabled = False
                        CmType.Value = 0
                        CmPMType.AllowEmptyValue = True
                        CmPMType.ReloadData()

                        CmPMType.Enabled = False
                        CmPMType.Value = 0
                        CmCoPay.Value = 0
                End Select

                Select Case CmPayer.Value
                    Case CN_PATIENT_3
                        BtReceipt.Enabled = True
                    Case CN_LAWYER_4
                        BtReceipt.Enabled = True
                    Case Else
                        BtReceipt.Enabled = False
                End Select

                If ChDetails.Checked Then

                    TxAmount.ReadOnly = True
                    TxAmount.TabStop = False

                    If nIdTran1 > 0 Then
                        TxDet1.ReadOnly = False
                        TxDet1.TabStop = True
                    Else
                        TxDet1.ReadOnly = True
                        TxDet1.TabStop = False
                    End If

                    If nIdTran2 > 0 Then
                        TxDet2.ReadOnly = False
                        TxDet2.TabStop = True
                    Else
                        TxDet2.ReadOnly = True
                        TxDet2.TabStop = False
                    End If

                    If nIdTran3 > 0 Then
                        TxDet3.ReadOnly = False
                        TxDet3.TabStop = True
                    Else
                        TxDet3.ReadOnly = True
                        TxDet3.TabStop = False
                    End If

                    If nIdTran4 > 0 Then
                        TxDet4.ReadOnly = False
                        TxDet4.TabStop = True
                    Else
                        TxDet4.ReadOnly = True
                        TxDet4.TabStop = False
                    End If

                    If nIdTran5 > 0 Then
                        TxDet5.ReadOnly = False
                        TxDet5.TabStop = True
                    Else
                        TxDet5.ReadOnly = True
                        TxDet5.TabStop = False
                    End If

                    If nIdTran6 > 0 Then
                        TxDet6.ReadOnly = False
                        TxDet6.TabStop = True
                    Else
                        TxDet6.ReadOnly = True
                        TxDet6.TabStop = False
                    End If

                Else

                    TxAmount.ReadOnly = False
                    TxAmount.TabStop = True

                    TxDet1.ReadOnly = True
                    TxDet2.ReadOnly = True
                    TxDet3.ReadOnly = True
                    TxDet4.ReadOnly = True
                    TxDet5.ReadOnly = True
                    TxDet6.ReadOnly = True
                    TxDet1.TabStop = False
                    TxDet2.TabStop = False
                    TxDet3.TabStop = False
                    TxDet4.TabStop = False
                    TxDet5.TabStop = False
                    TxDet6.TabStop = False
                End If

                ' After save-and-continue has been used in this entry session the button stays
                ' disabled; otherwise it is enabled. This assignment replaces the CanEdit-based
                ' value set at the top of the branch.
                If IsPressedSaveAdj Then
                    BtSaveAdj.Enabled = False
                Else
                    BtSaveAdj.Enabled = True
                End If

                ' This check runs last in the branch, so the CN_DOCS_5 block wins over the
                ' IsPressedSaveAdj setting just above.
                If CInt(rwPaynAdj.Item("PNBTYPE2")) = CN_DOCS_5 Then
                    BtSave.Enabled = False
                    BtSaveAdj.Enabled = False
                End If
                ChIsPrnNote.Enabled = True
                Button1.Enabled = True
                Button2.Enabled = True
                Button3.Enabled = True
                Button4.Enabled = True
                Button5.Enabled = True

		End Select

		' Applied after every mode. With no current row in Grid1, the record-level buttons are
		' disabled even in view mode for a user who has the rights.
		If Grid1.CurrentRowIndex < 0 Then
			BtAdd.Enabled = False
			BtBatch.Enabled = False
            BtDelete.Enabled = False
            BtEdit.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Edit and Add delegate to the Grid2 item routines, which own the switch into an entry mode.
    ''' </summary>
    Private Sub BtEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtEdit.Click
        Grid2EditItem()
    End Sub

    Private Sub BtAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtAdd.Click
        Grid2AddItem()
    End Sub

    ''' <summary>
    ''' Does nothing when Grid2 has no current row. The audit trail is written with the current
    ''' FormMode after the delete, and focus returns to Grid2.
    ''' </summary>
    Private Sub BtDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtDelete.Click

        If Grid2.CurrentRowIndex = -1 Then Return

        Cursor = Cursors.WaitCursor
        Grid2DeleteItem()
        Cursor = Cursors.Default

        Grid2.Focus()
        SaveAuditTrailData(FormMode)

    End Sub

    ''' <summary>
    ''' Save-and-continue: validates, saves with C_NEW so the form stays in entry mode, and prepares
    ''' for the next entry. FormMode is captured first so the audit trail records the mode from
    ''' before the save, not whatever FormMode holds after SaveData.
    ''' </summary>
    Private Sub BtSaveAdj_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtSaveAdj.Click
        Dim OldFormMode As Integer

        OldFormMode = FormMode

        Cursor = Cursors.WaitCursor

        If Not CheckData() Then
            Cursor = Cursors.Default
            Exit Sub
        End If

        ' The flag is set only after validation passes, so a failed check leaves it unchanged. It
        ' is set before SaveData, so the later SetControls call disables this button.
        IsPressedSaveAdj = True

        ' The current payer and date are kept in SaveAdjPrevPnbType2 and SaveAdjPnbDate before
        ' saving.
        SaveAdjPrevPnbType2 = CmPayer.Value
        SaveAdjPnbDate = TxDate.Value

        If Not SaveData(Main.C_NEW) Then
            Cursor = Cursors.Default
            Exit Sub
        End If

        SaveAuditTrailData(OldFormMode)

        ' IsLoaded must be true before LoadDataBill and SetControls run, because
        ' ChDetails_CheckedChanged ignores changes while IsLoaded is false.
        IsLoaded = True

        LoadDataBill()
        CalcTotals()
        SetControls()
        Cursor = Cursors.Default


        ' Focus moves to CmType, ready for the next entry.
        CmType.Focus()

    End Sub

    ''' <summary>
    ''' Clears the save-and-continue flag first, so a finished save re-enables that button next
    ''' time. For NotBillPat records with any transaction other than adjustments, FrSaveNotBillPat
    ''' decides the path: Yes finishes the save in view mode, and any other result takes the same
    ''' save-and-continue path as BtSaveAdj_Click.
    ''' </summary>
    Private Sub BtSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtSave.Click

        Dim OldFormMode As Integer
        Dim WndSaveNotBillPat As FrSaveNotBillPat

        OldFormMode = FormMode

        Cursor = Cursors.WaitCursor

        IsPressedSaveAdj = False

        If Not CheckData() Then
            Cursor = Cursors.Default
            Exit Sub
        End If

        If NotBillPat And CmTransaction.Value <> CN_ADJUSTMENTS_3 Then
            WndSaveNotBillPat = New FrSaveNotBillPat
            RF.RunModal(WndSaveNotBillPat)

            ' A dialog result of Yes saves and returns to view mode, then restores focus to Grid1.
            If WndSaveNotBillPat.result = System.Windows.Forms.DialogResult.Yes Then
                If Not SaveData(Main.C_VIEW) Then
                    Cursor = Cursors.Default
                    Exit Sub
                End If
                SaveAuditTrailData(OldFormMode)
                SetControls()
                Grid1.Focus()
                Cursor = Cursors.Default
            Else
                ' Any result other than Yes, including closing the dialog, lands here and repeats
                ' BtSaveAdj_Click's sequence step for step. Keep the two in step when either one
                ' changes.
                IsPressedSaveAdj = True

                SaveAdjPrevPnbType2 = CmPayer.Value
                SaveAdjPnbDate = TxDate.Value

                If Not SaveData(Main.C_NEW) Then
                    Cursor = Cursors.Default
                    Exit Sub
                End If

                SaveAuditTrailData(OldFormMode)

                IsLoaded = True

                LoadDataBill()
                CalcTotals()
                SetControls()
                Cursor = Cursors.Default

                CmType.Focus()

            End If
        Else
            ' The ordinary path: save into view mode, write the audit trail for the prior mode,
            ' relock the controls and return to Grid1.
            If Not SaveData(Main.C_VIEW) Then
                Cursor = Cursors.Default
                Exit Sub
            End If
            SaveAuditTrailData(OldFormMode)
            SetControls()
            Grid1.Focus()
            Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Builds a one-item arPayments from the values currently on screen, with Id 0, and prints a
    ''' receipt from it. Nothing is saved. The check number comes from CmCheck.Text, so a typed
    ''' number that is not in the list still appears on the receipt.
    ''' </summary>
    Private Sub BtReceipt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtReceipt.Click
        Dim ARecPayments As arPayments
        Dim RepReceiptPayment As RptReceiptPayment

        ARecPayments = New arPayments
        ARecPayments.AddPayment()

        ARecPayments.ItemLast.Id = 0
        ARecPayments.ItemLast.IdClaim = IdClaim
        ARecPayments.ItemLast.IdPatient = IdPatient
        ARecPayments.ItemLast.IdPayer = CmPayer.Value
        ARecPayments.ItemLast.IdTransaction = CmTransaction.Value

        ARecPayments.ItemLast.IdPmType = CmPMType.Value
        ARecPayments.ItemLast.PmTypeName = GetPMTypeName(CmPMType.Value)
        ARecPayments.ItemLast.PmTypeCheckNo = CmCheck.Text

        ARecPayments.ItemLast.PaymDate = TxDate.Value
        ARecPayments.ItemLast.Amount = TxAmount.Value

        RepReceiptPayment = New RptReceiptPayment(ARecPayments)
        RepReceiptPayment.RunReport()

        RepReceiptPayment = Nothing
    End Sub

    ''' <summary>
    ''' Opens patient information for the form's IdPatient through the button's own method.
    ''' </summary>
    Private Sub BtDiagClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtDiag.Click
        BtDiag.ShowPatientInfo(IdPatient)
    End Sub

    ''' <summary>
    ''' In view mode this closes the form. In edit or new mode it cancels back to view mode and
    ''' reloads the check list for the record's ID and CHECKNO, then relocks the controls through
    ''' SetControls.
    ''' </summary>
    Private Sub BtClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtClose.Click

        IsPressedSaveAdj = False

        Select Case FormMode
            Case Main.C_VIEW
                Close()
                Exit Sub
            Case Main.C_EDIT
                FormMode = Main.C_VIEW
                CmCheckReLoad(CInt(rwPaynAdj.Item("ID")), CStr(rwPaynAdj.Item("CHECKNO")))
            Case Main.C_NEW
                FormMode = Main.C_VIEW
                CmCheckReLoad(CInt(rwPaynAdj.Item("ID")), CStr(rwPaynAdj.Item("CHECKNO")))
        End Select
        SetControls()
        Grid1.Focus()

    End Sub

    ''' <summary>
    ''' Requires a current Grid1 row. It opens the batch window for the whole patient, not only the
    ''' selected row.
    ''' </summary>
    Private Sub BtBatch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtBatch.Click
        Dim wndPaynAdjBatch As FrPaynAdjBatch

        If Grid1.CurrentRowIndex < 0 Then Exit Sub

        WaitShow()
        wndPaynAdjBatch = New FrPaynAdjBatch(IdPatient)
        RF.Run(wndPaynAdjBatch)
        wndPaynAdjBatch = Nothing
        Grid1.Focus()

    End Sub

    ''' <summary>
    ''' A Grid1 cell change, a double-click and Enter all rebuild Grid2 for the selected Grid1 row.
    ''' </summary>
    Private Sub Grid1_CurrentCellChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Grid1.CurrentCellChanged

        Grid2Init()

    End Sub

    Private Sub Grid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Grid1.DoubleClick
        Grid2Init()
    End Sub


    Private Sub Grid1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        Select Case eventArgs.KeyChar
            Case Chr(13)
                Grid2Init()
        End Select
    End Sub

    ''' <summary>
    ''' Enter is intercepted here, before the base class treats it as a dialog key. Keys.Return and
    ''' Keys.Enter are the same value, so either test matches. Returning True marks the key as
    ''' handled. On Grid2, Enter opens an edit only when Grid1 has a current row; other keys and
    ''' controls go to MyBase.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        If Me.ActiveControl Is Grid1 AndAlso (keyData = System.Windows.Forms.Keys.Return Or keyData = System.Windows.Forms.Keys.Enter) Then
            Grid2Init()
            Return True
        End If

        If Me.ActiveControl Is Grid2 AndAlso (keyData = System.Windows.Forms.Keys.Return Or keyData = System.Windows.Forms.Keys.Enter) AndAlso Grid1.CurrentRowIndex > -1 Then
            Grid2EditItem()
            Return True
        End If

        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Moving within Grid2 shows that item's values in the entry fields.
    ''' </summary>
    Private Sub Grid2_CurrentCellChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Grid2.CurrentCellChanged
        Grid2ShowItem()
    End Sub


    ''' <summary>
    ''' A double-click edits only when Grid1 has a current row. The KeyPress path below has no such
    ''' check.
    ''' </summary>
    Private Sub Grid2_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Grid2.DoubleClick
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Grid2EditItem()
    End Sub

    Private Sub Grid2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Grid2.KeyPress
        Select Case eventArgs.KeyChar
            Case Chr(13)
                Grid2EditItem()
        End Select
    End Sub

    ''' <summary>
    ''' Any change to the amount recomputes the totals immediately.
    ''' </summary>
    Private Sub TxAmount_ValueChanged() Handles TxAmount.ValueChanged

        CalcTotals()

    End Sub


    ''' <summary>
    ''' When a check entry is selected and the payer value is 1, the transaction and payment type
    ''' are forced. Setting CmTransaction.Value can raise CmTransaction_ValueChanged, which calls
    ''' SetControls itself before this handler's own SetControls call. Because And does not
    ''' short-circuit, both conditions are always evaluated.
    ''' </summary>
    Private Sub CmPayer_ValueChanged() Handles CmPayer.ValueChanged

        If CmCheck.SelectedIndex > -1 And CmPayer.Value = 1 Then 'paid by patient
            CmTransaction.Value = 1 'payment -- HARDCODE
            CmPMType.Value = 2 'card
        End If

        SetControls()

    End Sub

    ''' <summary>
    ''' Records the new transaction in nPrevTypeValue and clears CmType for refunds. CalcTotals then
    ''' runs before SetControls applies the per-transaction control rules.
    ''' </summary>
    Private Sub CmTransaction_ValueChanged() Handles CmTransaction.ValueChanged

        nPrevTypeValue = CmTransaction.Value
        If CmTransaction.Value = CN_REFUND_4 Then CmType.Value = 0

        CalcTotals()

        SetControls()
    End Sub

    ''' <summary>
    ''' Ignored until IsLoaded is true, so setting the checkbox during loading does not overwrite
    ''' values. Checking it spreads Charge1..Charge6 into the detail boxes and zeroes the amount.
    ''' Unchecking it zeroes the details and restores FirstAmount. In both cases SetControls runs
    ''' before CalcTotals, so the locks match the new mode when totals are computed.
    ''' </summary>
    Private Sub ChDetails_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChDetails.CheckedChanged

        If IsLoaded Then
            If ChDetails.Checked Then
                TxDet1.Value = Charge1
                TxDet2.Value = Charge2
                TxDet3.Value = Charge3
                TxDet4.Value = Charge4
                TxDet5.Value = Charge5
                TxDet6.Value = Charge6
                TxAmount.Value = 0
                SetControls()
                CalcTotals()
                TxDet1.Focus()
            Else
                TxDet1.Value = 0
                TxDet2.Value = 0
                TxDet3.Value = 0
                TxDet4.Value = 0
                TxDet5.Value = 0
                TxDet6.Value = 0
                TxAmount.Value = FirstAmount
                SetControls()
                CalcTotals()
                TxAmount.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each detail box recomputes totals both on ValueChanged and on LostFocus, so leaving a box
    ''' also refreshes the totals.
    ''' </summary>
    Private Sub TxDet1_ValueChanged() Handles TxDet1.ValueChanged

        CalcTotals()

    End Sub

    Private Sub TxDet2_ValueChanged() Handles TxDet2.ValueChanged

        CalcTotals()

    End Sub

    Private Sub TxDet3_ValueChanged() Handles TxDet3.ValueChanged

        CalcTotals()

    End Sub

    Private Sub TxDet4_ValueChanged() Handles TxDet4.ValueChanged

        CalcTotals()

    End Sub

    Private Sub TxDet5_ValueChanged() Handles TxDet5.ValueChanged

        CalcTotals()

    End Sub

    Private Sub TxDet6_ValueChanged() Handles TxDet6.ValueChanged

        CalcTotals()

    End Sub

    ''' <summary>
    ''' The LostFocus handlers for TxDet1..TxDet6 all run the same CalcTotals call as the
    ''' ValueChanged handlers above.
    ''' </summary>
    Private Sub TxDet1_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxDet1.LostFocus

        CalcTotals()

    End Sub

    Private Sub TxDet2_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxDet2.LostFocus

        CalcTotals()

    End Sub

    Private Sub TxDet3_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxDet3.LostFocus

        CalcTotals()

    End Sub

    Private Sub TxDet4_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxDet4.LostFocus

        CalcTotals()

    End Sub

    Private Sub TxDet5_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxDet5.LostFocus

        CalcTotals()

    End Sub

    Private Sub TxDet6_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxDet6.LostFocus

        CalcTotals()

    End Sub

    ''' <summary>
    ''' Picking a copay row copies its amount, payment type and check text into the form. Column 3's
    ''' text drops its first character, and Val parses the rest, stopping at the first non-numeric
    ''' character and giving 0 if nothing parses. That text must be at least one character long,
    ''' because Substring(1) throws on an empty string. The check list is reloaded before its Text
    ''' is assigned.
    ''' </summary>
    Private Sub CmCoPay_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmCoPay.SelectedIndexChanged

        Dim nValue As Integer
        Dim mValue As Decimal
        Dim sValue As String

        If CmCoPay.SelectedIndex > -1 Then

            If CmCoPay.ItemsCol3.Item(CmCoPay.SelectedIndex) IsNot Nothing Then

                mValue = CType(Val(CStr(CmCoPay.ItemsCol3.Item(CmCoPay.SelectedIndex)).Substring(1)), Decimal)

                nValue = CmCoPay.ItemsCol5.Item(CmCoPay.SelectedIndex)

                sValue = CStr(CmCoPay.ItemsCol4.Item(CmCoPay.SelectedIndex)).Trim

                TxAmount.Value = mValue
                CmPMType.Value = nValue
                CmCheckReLoad(CInt(rwPaynAdj.Item("ID")), CStr(rwPaynAdj.Item("CHECKNO")))
                CmCheck.Text = sValue
                ' With SelectedIndex at -1, CmCheck_SelectedIndexChanged's payer rule does not
                ' fire for this assignment.
                CmCheck.SelectedIndex = -1
            End If

            ' SetControls runs for any selected row, even when column 3 is empty and no values
            ' were copied.
            SetControls()
        End If

    End Sub

    ''' <summary>
    ''' Enter in the check box moves focus forward to the next tab stop, wrapping around at the end.
    ''' </summary>
    Private Sub CmCheck_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles CmCheck.KeyPress

        Select Case eventArgs.KeyChar
            Case Chr(13)
                Me.SelectNextControl(Me.CmCheck, True, True, True, True)
        End Select

    End Sub

    ''' <summary>
    ''' Applies the same payer rule as CmPayer_ValueChanged but does not call SetControls directly.
    ''' The control state is refreshed only through CmTransaction's own change handler.
    ''' </summary>
    Private Sub CmCheck_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmCheck.SelectedIndexChanged

        If CmCheck.SelectedIndex > -1 And CmPayer.Value = 1 Then    'paid by patient
            CmTransaction.Value = 1                                 'payment -- HARDCODE
            CmPMType.Value = 2                                      'card
        End If

    End Sub

    ''' <summary>
    ''' Reloads the Main.SI settings, then checks them. If any of the three values is empty,
    ''' MWQuestion must return OK before the credit entry starts. Or evaluates all three, and each
    ''' value must not be Nothing after LoadData, because .Length is read on each.
    ''' </summary>
    Private Sub BtCreditCard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtCreditCard.Click

        Main.SI.LoadData()

        If Main.SI.CredentialName.Length = 0 Or Main.SI.CredentialKey.Length = 0 Or Main.SI.SiteId.Length = 0 Then
            Dim win As New MWQuestion()
            Main.RF.RunModal(win)
            If win.DialogResult = System.Windows.Forms.DialogResult.OK Then AddCreditCopay()
        Else
            AddCreditCopay()
        End If

    End Sub

    ''' <summary>
    ''' AndAlso means Grid2Init runs only when Grid1Init succeeds. IsLoaded and the billing data are
    ''' set only when both succeed.
    ''' </summary>
    Public Overrides Sub ReLoadData()

        If Grid1Init() AndAlso Grid2Init() Then
            IsLoaded = True
            LoadDataBill()
        End If


    End Sub

    ''' <summary>
    ''' After the keyed dialog returns OK, this starts a new Grid2 entry and presets it as a patient
    ''' copay paid by credit card, using the dialog's amount. The presets are assigned after
    ''' Grid2AddItem returns, and the payer and transaction assignments can trigger their change
    ''' handlers and so SetControls.
    ''' </summary>
    Private Sub AddCreditCopay()
        Dim win As FrMWKeyed

        win = New FrMWKeyed()
        Main.RF.RunModal(win)

        If win.DlgResult = System.Windows.Forms.DialogResult.OK Then
            Grid2AddItem()

            CmPayer.Value = CN_PATIENT_3
            CmTransaction.Value = CN_COPAY_5
            CmPMType.Value = CN_CREDITCARD_3

            TxAmount.Value = win.Amount
            CalcTotals()

            ' A CoPayResult row is fetched for id 0 and filled with the dialog's reference and
            ' authorization codes. ISPAYNADJ is set to True and ISCREDIT to False for this row.
            rwResult = Main.DM.CoPayResult.GetRowAddById(0)
            rwResult.Item("REFNUM") = win.RefNum
            rwResult.Item("AUTHCODE") = win.AuthCode
            rwResult.Item("IDPATIENT") = IdPatient
            rwResult.Item("ISPAYNADJ") = True
            rwResult.Item("ISCREDIT") = False
        End If

    End Sub

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure, which shows a message, focuses the
    ''' offending field and returns False. A date equal to ServiceDate passes, and one day earlier
    ''' fails. A payer or transaction value of 0 counts as unselected. The back-days check applies
    ''' only to new entries, while the future-date check applies in every mode.
    ''' </summary>
    Private Function CheckData() As Boolean

        If TxDate.Value < ServiceDate Then
            MsgBox("Date cannot be before date of service (" + ServiceDate.ToString("MM/dd/yyyy") + ").", MsgBoxStyle.Exclamation, C_MED)
            TxDate.Focus()
            Return False
        End If

        If CmPayer.Value = 0 Then
            MsgBox("Select Payer!", MsgBoxStyle.Exclamation, C_MED)
            CmPayer.Focus()
            Return False
        End If

        If CmTransaction.Value = 0 Then
            MsgBox("Select Transaction!", MsgBoxStyle.Exclamation, C_MED)
            CmTransaction.Focus()
            Return False
        End If

        If Not CheckDateForFuture(TxDate.Value) Then
            TxDate.Focus()
            Return False
        End If

        If FormMode = Main.C_NEW Then
            If Not CheckDateForBackDays(TxDate.Value) Then
                TxDate.Focus()
                Return False
            End If
        End If

        Return True

    End Function
End Class
