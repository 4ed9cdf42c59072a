''' <summary>
''' Lets the user add or edit one payment, bill, adjustment or refund row of a claim and then
''' recalculates the claim, copay and patient balances. A constructor stores the row, claim balance,
''' service date and mode, then FormNew reloads the combo boxes and calls LoadData, SetControls and
''' CalcTotals in that order. LoadData copies rwPaynAdj into the controls, and LoadDetails fills up
''' to six per-transaction detail lines with their IDs and balances. CheckData then SaveData write
''' the controls back into rwPaynAdj and save it through DM. BtSave then closes with OK, while
''' BtSaveAdj puts a fresh adjustment row for the same claim, payer and date in place and reloads.
''' IsLoaded is False while loading, so ChDetails_CheckedChanged ignores the checkbox changes that
''' loading itself makes.
''' </summary>
Public Class FrPaynBillEdit

#Region "Variables"

    'Data row in DataModule
    Public rwClaim As DataRow

    ''' <summary>
    ''' The row being edited. LoadData reads every control value from it, SaveData writes them back,
    ''' and BtSaveAdj swaps it for a new row.
    ''' </summary>
    Public rwPaynAdj As DataRow
    ''' <summary>
    ''' Claim balance passed in by the caller. It is shown in TxAmountDue and is the base of TxTotal
    ''' in CalcTotals. SaveData replaces it with the recalculated claim balance.
    ''' </summary>
    Public nTotalCharge As Decimal
    ''' <summary>
    ''' Set from PNBTYPE in LoadData and from CmTransaction whenever that combo changes.
    ''' </summary>
    Public nPrevTypeValue As Integer

    ''' <summary>
    ''' IdPatient is read from the row's IDPATIENT in the constructors. IdClaim is read from
    ''' IDCLAIMS in LoadData.
    ''' </summary>
    Public IdClaim, IdPatient As Integer

    ''' <summary>
    ''' IDs of the claim's first six TRANSACT rows, or 0 where the claim has fewer. A value above 0
    ''' unlocks the matching TxDet box and shows its balance label.
    ''' </summary>
    Public nIdTran1, nIdTran2, nIdTran3, nIdTran4, nIdTran5, nIdTran6 As Integer
    ''' <summary>
    ''' Per-line balances from ClaimBalance.GetBalance. They prefill the TxDet boxes when details
    ''' are switched on and are the base of the LbBalance labels.
    ''' </summary>
    Public Charge1, Charge2, Charge3, Charge4, Charge5, Charge6 As Decimal
    ''' <summary>
    ''' Amount loaded in edit mode, restored into TxAmount when details are switched off. In new
    ''' mode it stays 0, so unchecking details clears the amount.
    ''' </summary>
    Public FirstAmount As Decimal = 0
    ''' <summary>
    ''' Set True by BtSaveAdj and False by BtSave before checking and saving.
    ''' </summary>
    Public IsPressedSaveAdj As Boolean = False

    ''' <summary>
    ''' When True in new mode, the Save &amp; Adj button is hidden and CmType gets the first focus.
    ''' </summary>
    Public IsSecondFormAdjustment As Boolean = False

    ''' <summary>
    ''' Lower bound that CheckData applies to TxDate. This default lets almost any date through when
    ''' no service date is passed.
    ''' </summary>
    Public dServiceDate As Date = #12/30/1899#

    ''' <summary>
    ''' Built in LoadDetails; its GetBalance(index) gives the balance of the detail line at that
    ''' position.
    ''' </summary>
    Public ClaimBalance As ClaimBalance
    ''' <summary>
    ''' Compared with C_NEW to choose the window title, the defaults in LoadData, the back-days date
    ''' check and whether BtSaveAdj is visible.
    ''' </summary>
    Public Mode As Integer

    ''' <summary>
    ''' Results of DM after a save, passed on to DM.SaveClaimBalances.
    ''' </summary>
    Dim Balance, PatPort As Decimal
    ''' <summary>
    ''' Copay ID the row had when loaded. SaveData uses it to recalculate a copay that was unlinked
    ''' or replaced.
    ''' </summary>
    Dim IdCoPayOld As Integer = 0

    ''' <summary>
    ''' Patient defaults; its NotBill flag shows LbNotBill.
    ''' </summary>
    Private PatDef As arPatDefaults.drPatDefault

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

    ''' <summary>
    ''' Stores the inputs before InitializeComponent and FormNew, because FormNew reads all of them
    ''' through LoadData.
    ''' </summary>
    Public Sub New(ByVal rwPayn As DataRow, ByVal nBalance As Decimal, ByVal ServiceDate As Date, ByVal nMode As Integer)
        MyBase.New()
        rwPaynAdj = rwPayn
        nTotalCharge = nBalance
        dServiceDate = ServiceDate
        Me.Mode = nMode
        IdPatient = rwPaynAdj("IDPATIENT")
        InitializeComponent()
        FormNew()
    End Sub

    ''' <summary>
    ''' Same as the constructor above, and also sets IsSecondFormAdjustment before FormNew, because
    ''' SetControls reads it to show or hide BtSaveAdj.
    ''' </summary>
    Public Sub New(ByVal rwPayn As DataRow, ByVal nBalance As Decimal, ByVal ServiceDate As Date, ByVal nMode As Integer, ByVal lIsSecondFormAdjustment As Boolean)
        MyBase.New()
        rwPaynAdj = rwPayn
        nTotalCharge = nBalance
        dServiceDate = ServiceDate
        Me.Mode = nMode
        Me.IsSecondFormAdjustment = lIsSecondFormAdjustment
        IdPatient = rwPaynAdj("IDPATIENT")
        InitializeComponent()
        FormNew()
    End Sub

#End Region

#Region "Form and Controls"

    ''' <summary>
    ''' The order matters. The combos are reloaded before LoadData assigns their values, and
    ''' SetControls runs after LoadData because it reads ChDetails and nIdTran1..6. CalcTotals comes
    ''' last, and IsLoaded is set at the very end. The wait cursor set here is reset in FormShown.
    ''' </summary>
    Private Sub FormNew()

        Me.Cursor = Cursors.WaitCursor

        'Set the Controls order
        Me.Controls.SetChildIndex(TxDet1, 0)
        ' Each call moves a box to index 0, the front of the z-order, so the detail boxes draw
        ' above any overlapping control and TxDet6, moved last, ends up frontmost.
        Me.Controls.SetChildIndex(TxDet2, 0)
        Me.Controls.SetChildIndex(TxDet3, 0)
        Me.Controls.SetChildIndex(TxDet4, 0)
        Me.Controls.SetChildIndex(TxDet5, 0)
        Me.Controls.SetChildIndex(TxDet6, 0)

        'Reload Data in all the Combo Boxes 
        CmTransaction.ReloadData()
        CmPayer.ReloadData()
        CmType.ReloadData()
        CmPMType.ReloadData()

        'Load Data into dialog's controls
        LoadData()

        'Set the Controls' properties in the whole form
        SetControls()

        CalcTotals()

        IsLoaded = True

    End Sub

    ''' <summary>
    ''' Restores the cursor left as a wait cursor by FormNew. A second-form new adjustment starts on
    ''' CmType, and every other case starts on the date.
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default

        If Mode = C_NEW And IsSecondFormAdjustment Then
            CmType.Focus()
        Else
            TxDate.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the enabled, read-only and visible states from the current values each time. It is
    ''' called after load and after every change of transaction, payer, copay or details.
    ''' </summary>
    Private Sub SetControls()
        'Make Controls Enable\Disable according to the Transaction and Payer

        '--- CmTransaction
        Select Case CmTransaction.Value
            Case CN_PAYMENT_1
                TxCheck.Enabled = True
                CmCoPay.Enabled = True
                CmType.Enabled = False : CmType.Value = 0
                CmPMType.Enabled = True

            Case CN_BILLED_2
                TxCheck.Enabled = True
                CmCoPay.Enabled = False
                CmType.Enabled = False : CmType.Value = 0
                CmPMType.Enabled = False

            Case CN_ADJUSTMENTS_3
                TxCheck.Enabled = True
                CmCoPay.Enabled = False
                CmType.Enabled = True
                CmPMType.Enabled = False

            Case CN_REFUND_4
                TxCheck.Enabled = True
                CmCoPay.Enabled = False
                CmType.Enabled = False : CmType.Value = 0
                CmPMType.Enabled = False

            Case CN_COPAY_5
                TxCheck.Enabled = True
                CmCoPay.Enabled = True
                CmType.Enabled = False : CmType.Value = 0
                CmPMType.Enabled = True

            Case CN_DEDUCTIBLE_BILLED_6
                TxCheck.Enabled = True
                CmCoPay.Enabled = False
                CmType.Enabled = False : CmType.Value = 0
                CmPMType.Enabled = True

            Case CN_DEDUCTIBLE_PAYMENT_9
                TxCheck.Enabled = True
                CmCoPay.Enabled = True
                CmType.Enabled = False : CmType.Value = 0
                CmPMType.Enabled = True

            Case Else
                TxCheck.Enabled = True
                CmCoPay.Enabled = False
                CmType.Enabled = False : CmType.Value = 0
                CmPMType.Enabled = False
        End Select

        '--- Cmpayer
        Select Case CmPayer.Value
            Case CN_PATIENT_3, CN_LAWYER_4
                BtReceipt.Enabled = True
            Case Else
                BtReceipt.Enabled = False
        End Select

        'Add\Edit Detailes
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

        'Save & Adj Button
        Select Case Mode
            Case C_NEW
                If IsSecondFormAdjustment Then
                    BtSaveAdj.Visible = False
                Else
                    BtSaveAdj.Visible = True
                End If
            Case Else
                BtSaveAdj.Visible = False
        End Select

        'Transaction type is DOCS, patient is dead.
        If CInt(rwPaynAdj("PNBTYPE2")) = CN_DOCS_5 Then
            BtSave.Enabled = False
            BtSaveAdj.Enabled = False
        End If

        'Set User Rights
        If Not SC.GetRight("ENPAYNADJ").CanEdit Then
            BtSave.Enabled = False
            BtSaveAdj.Enabled = False
            CmTransaction.Enabled = False
            CmPayer.Enabled = False
            TxDate.Enabled = False
            CmType.Enabled = False
            TxAmount.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Validates and saves like BtSave, but then keeps the form open on a new adjustment row.
    ''' IsLoaded is False during the reload so the ChDetails handler leaves the loaded detail values
    ''' alone.
    ''' </summary>
    Private Sub BtSaveAdj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSaveAdj.Click


        Me.Cursor = Cursors.WaitCursor

        IsPressedSaveAdj = True

        If Not CheckData() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If Not SaveData() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        IsLoaded = False

        Dim nTran As Integer
        Dim dDate As Date

        ' Read before the row is replaced. SaveData has just written the payer and date from the
        ' controls, so these are the values the user saved.
        nTran = rwPaynAdj("PNBTYPE2")
        dDate = rwPaynAdj("PNBDATE")

        'Set its as new row
        rwPaynAdj = DM.PaynAdj.GetNewRow
        rwPaynAdj("PNBDATE") = dDate
        rwPaynAdj("AMOUNT") = 0
        rwPaynAdj("IDCLAIMS") = IdClaim
        rwPaynAdj("IDPATIENT") = IdPatient
        rwPaynAdj("PNBTYPE") = CN_ADJUSTMENTS_3
        rwPaynAdj("PNBTYPE2") = nTran
        rwPaynAdj("SUMDET1") = 0
        rwPaynAdj("SUMDET2") = 0
        rwPaynAdj("SUMDET3") = 0
        rwPaynAdj("SUMDET4") = 0
        rwPaynAdj("SUMDET5") = 0
        rwPaynAdj("SUMDET6") = 0

        ' Mode is still C_NEW here, since the button only shows in that mode, so LoadData applies
        ' the new-row defaults. TxAmountDue now shows the balance SaveData just recalculated.
        LoadData()

        'This proc run AFTER LoadData!
        SetControls()

        CalcTotals()

        IsLoaded = True

        Me.Cursor = Cursors.Default

        CmType.Focus()

    End Sub

    ''' <summary>
    ''' Closes with OK only if both the check and the save succeed, otherwise the form stays open.
    ''' </summary>
    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click

        IsPressedSaveAdj = False

        If Not CheckData() Then Exit Sub

        If Not SaveData() Then Exit Sub

        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Builds a one-item payment list with Id 0 from the current, possibly unsaved, control values,
    ''' so the receipt reflects what is on screen rather than the stored row.
    ''' </summary>
    Private Sub BtReceipt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtReceipt.Click
        Dim ailPayn As New arPayments
        ailPayn.AddPayment()
        ailPayn.ItemLast.Id = 0

        ailPayn.ItemLast.IdClaim = IdClaim
        ailPayn.ItemLast.IdPatient = IdPatient
        ailPayn.ItemLast.IdPayer = CmPayer.Value
        ailPayn.ItemLast.IdTransaction = CmTransaction.Value

        ailPayn.ItemLast.PaymDate = TxDate.Value
        ailPayn.ItemLast.Amount = TxAmount.Value

        'Create new object, load data, run report.
        Dim rpPayRecipt As New RptReceiptPayment(ailPayn)
        rpPayRecipt.RunReport()
        rpPayRecipt = Nothing
    End Sub

    Private Sub TxAmount_ValueChanged() Handles TxAmount.ValueChanged
        CalcTotals()
    End Sub

    Private Sub CmPayer_ValueChanged() Handles CmPayer.ValueChanged
        SetControls()
    End Sub

    ''' <summary>
    ''' Choosing refund clears CmType. CalcTotals runs before SetControls, so the total is
    ''' recomputed for the new type.
    ''' </summary>
    Private Sub CmTransaction_ValueChanged() Handles CmTransaction.ValueChanged
        nPrevTypeValue = CmTransaction.Value

        If CmTransaction.Value = CN_REFUND_4 Then
            CmType.Value = 0
        End If

        CalcTotals()
        SetControls()
    End Sub

    ''' <summary>
    ''' Loading sets ChDetails.Checked, which fires this handler, and the IsLoaded guard keeps the
    ''' loaded values at that point. Turning details on prefills each line with its balance, so for
    ''' Charge1 40 and Charge2 60 the amount becomes 100. Turning them off zeroes the lines and
    ''' restores FirstAmount.
    ''' </summary>
    Private Sub ChDetails_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChDetails.CheckedChanged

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
    ''' Each detail edit resums TxAmount and the line balances through CalcTotals. The LostFocus
    ''' handlers below do the same on leaving a box.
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

    Private Sub TxDet1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDet1.LostFocus
        CalcTotals()
    End Sub

    Private Sub TxDet2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDet2.LostFocus
        CalcTotals()
    End Sub

    Private Sub TxDet3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDet3.LostFocus
        CalcTotals()
    End Sub

    Private Sub TxDet4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDet4.LostFocus
        CalcTotals()
    End Sub

    Private Sub TxDet5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDet5.LostFocus
        CalcTotals()
    End Sub

    Private Sub TxDet6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDet6.LostFocus
        CalcTotals()
    End Sub

    ''' <summary>
    ''' Column 3 of the selected copay gives the amount. Substring(1) drops its first character and
    ''' Val reads the leading number of the rest, so a text of "$25.50" sets TxAmount to 25.5.
    ''' </summary>
    Private Sub CmCoPay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmCoPay.SelectedIndexChanged
        If CmCoPay.ItemsCol3(CmCoPay.SelectedIndex) IsNot Nothing Then
            Dim nResult As Decimal = Val(CType(CmCoPay.ItemsCol3(CmCoPay.SelectedIndex), String).Substring(1))
            TxAmount.Value = nResult
        End If
        SetControls()
    End Sub

#End Region

#Region "Load, Check, Save Data and other procedures"

    ''' <summary>
    ''' The copay combo is loaded for this patient first so CmCoPay.Value can be set below. Setting
    ''' CmTransaction.Value can fire its ValueChanged handler, which calls CalcTotals and
    ''' SetControls. The function returns True every time.
    ''' </summary>
    Private Function LoadData() As Boolean
        'Load the Copay combobox
        CmCoPay.SetIdPatient(IdPatient)
        CmCoPay.ReloadData()

        PatDef = DM.GetPatientDefData(IdPatient)

        nPrevTypeValue = rwPaynAdj("PNBTYPE")

        'Controls are filled here
        IdClaim = rwPaynAdj("IDCLAIMS")
        TxDate.Value = rwPaynAdj("PNBDATE")
        CmTransaction.Value = rwPaynAdj("PNBTYPE")
        CmPMType.Value = rwPaynAdj("IDPMTYPE")

        ' DOCS rows show no payer (-1). SetControls also disables saving for them.
        If CInt(rwPaynAdj("PNBTYPE2")) = CN_DOCS_5 Then
            CmPayer.Value = -1
        Else
            CmPayer.Value = rwPaynAdj("PNBTYPE2")
        End If

        CmType.Value = rwPaynAdj("IDPAYTYPE")
        TxCheck.Text = CStr(rwPaynAdj("CHECKNO")).Trim
        TxNote.Text = CStr(rwPaynAdj("NOTE")).Trim
        ' TxAmountDue shows the balance passed in, or recalculated by SaveData after BtSaveAdj.
        TxAmountDue.Value = nTotalCharge

        If PatDef.NotBill Then
            LbNotBill.Visible = True
        End If

        'This procedure inialize nIdTran1..6 vars
        LoadDetails()

        Select Case Mode
            Case C_NEW
                Me.Text = "Edit New Pays and Bills"

                ' New entries take the details setting the user saved last time in SaveData, but
                ' billed entries always start without details.
                ChDetails.Checked = US.LsPaynAdjDetails

                Select Case CmTransaction.Value
                    Case CN_PAYMENT_1
                        TxAmount.Value = rwPaynAdj("AMOUNT")

                    Case CN_BILLED_2
                        TxAmount.Value = rwPaynAdj("AMOUNT")
                        ChDetails.Checked = False

                    Case CN_ADJUSTMENTS_3
                        TxAmount.Value = rwPaynAdj("AMOUNT")

                    ' Refunds are stored negative and shown positive: a stored -50 shows as 50,
                    ' and SaveData negates it back.
                    Case CN_REFUND_4
                        TxAmount.Value = -CDec(rwPaynAdj("AMOUNT"))
                    Case CN_COPAY_5
                        ' For copays the amount comes from CmCoPay's SelectedIndexChanged handler,
                        ' which reads column 3.
                        CmCoPay.Value = rwPaynAdj("IDCOPAY")
                    Case Else
                        TxAmount.Value = rwPaynAdj("AMOUNT")
                End Select
                ChIsPrnNote.Checked = LsIsPrnNote
            Case Else
                Me.Text = "Edit Pays and Bills"

                ' This overrides the value LoadDetails set from the same field. FirstAmount keeps
                ' the loaded amount for the details-off case; for copays it is read straight from
                ' the row.
                ChDetails.Checked = rwPaynAdj("ISDETAILS")

                Select Case CmTransaction.Value
                    Case CN_PAYMENT_1
                        TxAmount.Value = rwPaynAdj("AMOUNT")
                        FirstAmount = TxAmount.Value
                    Case CN_BILLED_2
                        TxAmount.Value = rwPaynAdj("AMOUNT")
                        FirstAmount = TxAmount.Value
                        ChDetails.Checked = False
                    Case CN_ADJUSTMENTS_3
                        TxAmount.Value = rwPaynAdj("AMOUNT")
                        FirstAmount = TxAmount.Value
                    Case CN_REFUND_4
                        TxAmount.Value = -CDec(rwPaynAdj("AMOUNT"))
                        FirstAmount = TxAmount.Value
                    Case CN_COPAY_5
                        CmCoPay.Value = rwPaynAdj("IDCOPAY")
                        FirstAmount = rwPaynAdj("AMOUNT")
                    Case Else
                        TxAmount.Value = rwPaynAdj("AMOUNT")
                        FirstAmount = TxAmount.Value
                End Select

                ChIsPrnNote.Checked = rwPaynAdj("ISPRNNOTE")

        End Select
        ' Captured after both branches so SaveData can tell whether the copay link changed.
        IdCoPayOld = CInt(rwPaynAdj("IDCOPAY"))

        Return True 'always can call this procedure

    End Function

    ''' <summary>
    ''' Returns False at the first failing check, after moving focus to the field at fault. The
    ''' back-days check applies only to new entries.
    ''' </summary>
    Private Function CheckData() As Boolean

        If TxDate.Value < dServiceDate Then
            ' Compares full Date values, so a time part on either side also counts.
            MsgBox("Date cannot be before date of service (" & dServiceDate.ToString("MM/dd/yyyy") & ").", MsgBoxStyle.Exclamation, C_MED)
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

        ' Rejections from the Main date helpers only move the focus back to TxDate here.
        If Not Main.CheckDateForFuture(TxDate.Value) Then
            TxDate.Focus()
            Return False
        End If

        If Mode = C_NEW Then
            If Not Main.CheckDateForBackDays(TxDate.Value) Then
                TxDate.Focus()
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Writes the controls into rwPaynAdj, saves the row, then updates the copay, claim and patient
    ''' balances and refreshes the list. It returns True every time, and any exception from DM
    ''' propagates to the button handler.
    ''' </summary>
    Private Function SaveData() As Boolean

        Dim IdCoPay As Integer = 0
        Dim lIsData As Boolean = False
        Dim COPayAmo As Decimal = 0
        Dim IdCoPayNew As Integer

        ' The copay link is kept only for payment and copay transactions; any other type saves
        ' IDCOPAY and COPAYAMO as 0. An ID below 1 means no copay is selected.
        If CmTransaction.Value = CN_PAYMENT_1 Or CmTransaction.Value = CN_COPAY_5 Then
            IdCoPay = CmCoPay.Value()
            If IdCoPay < 1 Then
                lIsData = False
                COPayAmo = 0
            Else
                lIsData = True
                ' Same parse as in CmCoPay_SelectedIndexChanged: the first character is dropped
                ' and Val reads the leading number.
                COPayAmo = Val(CType(CmCoPay.ItemsCol3(CmCoPay.SelectedIndex), String).Substring(1))
            End If
        End If

        If lIsData Then
            rwPaynAdj("IDCOPAY") = IdCoPay
            rwPaynAdj("COPAYAMO") = COPayAmo
        Else
            rwPaynAdj("IDCOPAY") = 0
            rwPaynAdj("COPAYAMO") = 0
        End If

        rwPaynAdj("PNBTYPE") = CmTransaction.Value
        rwPaynAdj("PNBTYPE2") = CmPayer.Value
        rwPaynAdj("PNBDATE") = TxDate.Value
        rwPaynAdj("IDPMTYPE") = CmPMType.Value
        ' TxAmount holds refunds as positive, so the stored AMOUNT is negated: 50 on screen is
        ' saved as -50 with REFUND True.
        If CmTransaction.Value = CN_REFUND_4 Then
            rwPaynAdj("REFUND") = True
            rwPaynAdj("CHECKNO") = TxCheck.Text
            rwPaynAdj("AMOUNT") = -TxAmount.Value
        Else
            rwPaynAdj("REFUND") = False
            rwPaynAdj("CHECKNO") = TxCheck.Text
            rwPaynAdj("AMOUNT") = TxAmount.Value
        End If
        rwPaynAdj("NOTE") = TxNote.Text.Trim
        rwPaynAdj("ISPRNNOTE") = ChIsPrnNote.Checked
        ' Remembered as the default print-note setting for the next new entry.
        LsIsPrnNote = ChIsPrnNote.Checked


        'EXTRA fields
        rwPaynAdj("IDPAYTYPE") = CmType.Value

        'DETAILES
        rwPaynAdj("IDTR1") = nIdTran1
        rwPaynAdj("IDTR2") = nIdTran2
        rwPaynAdj("IDTR3") = nIdTran3
        rwPaynAdj("IDTR4") = nIdTran4
        rwPaynAdj("IDTR5") = nIdTran5
        rwPaynAdj("IDTR6") = nIdTran6

        rwPaynAdj("SUMDET1") = TxDet1.Value
        rwPaynAdj("SUMDET2") = TxDet2.Value
        rwPaynAdj("SUMDET3") = TxDet3.Value
        rwPaynAdj("SUMDET4") = TxDet4.Value
        rwPaynAdj("SUMDET5") = TxDet5.Value
        rwPaynAdj("SUMDET6") = TxDet6.Value
        rwPaynAdj("ISDETAILS") = ChDetails.Checked
        ' Saved as the user's details default for the next new entry.
        US.LsPaynAdjDetails = ChDetails.Checked

        ' The copay, claim and patient updates below run only after the row is stored.
        DM.PaynAdj.SaveRow(rwPaynAdj)

        IdCoPayNew = CInt(rwPaynAdj("IDCOPAY"))

        ' When the link changed, the old copay is recalculated as well: old 7 and new 9 update
        ' both copays, old 7 and new 0 update only copay 7.
        If IdCoPayOld > 0 And IdCoPayOld <> IdCoPayNew Then
            DM.UpdateCoPayBalance(IdCoPayOld)
        End If

        If IdCoPayNew > 0 Then
            DM.UpdateCoPayBalance(IdCoPayNew)
        End If

        DM.UpdateClaimPaidFlag(IdClaim)

        'Save Balace       ----------------------------------------------------
        Balance = DM.GetClaimBalance(IdClaim)
        PatPort = DM.GetClaimPatPortion(IdClaim, IdPatient)
        ' Kept so a BtSaveAdj reload shows the new claim balance in TxAmountDue.
        nTotalCharge = Balance

        DM.SaveClaimBalances(IdClaim, Balance, PatPort)

        'Set ShowInLists flag
        If Balance = 0 Then
            DM.SetClaimsStatShow(IdClaim, False)
        End If

        'Calculate Patient Balance
        DM.UpdatePatientBalance(IdPatient)

        DM.CalcClaimPaynAdjFlags(IdClaim)

        'refresh the list
        RF.RefreshData(RF.C_PaynAdj, 1)

        Return True 'always can call this procedure

    End Function

    ''' <summary>
    ''' Resets the six detail slots, then fills one slot per TRANSACT row of the claim in query
    ''' order. The ClaimBalance is built with 0 for new rows and with the row's ID when editing.
    ''' </summary>
    Private Sub LoadDetails()
        If IdClaim > 0 Then
            rwClaim = DM.Claims.GetRowById(IdClaim)
            If Mode = C_NEW Then
                Me.ClaimBalance = New ClaimBalance(IdClaim, True, 0)
            Else
                Me.ClaimBalance = New ClaimBalance(IdClaim, True, rwPaynAdj("ID"))
            End If
        Else 'new claim is empty
            ' With no claim, no ClaimBalance is built and the slots stay empty.
            rwClaim = Nothing
        End If

        LbDoS1.Text = "" : LbDoS2.Text = "" : LbDoS3.Text = "" : LbDoS4.Text = "" : LbDoS5.Text = "" : LbDoS6.Text = ""
        LbProc1.Text = "" : LbProc2.Text = "" : LbProc3.Text = "" : LbProc4.Text = "" : LbProc5.Text = "" : LbProc6.Text = ""
        LbCharge1.Text = "" : LbCharge2.Text = "" : LbCharge3.Text = "" : LbCharge4.Text = "" : LbCharge5.Text = "" : LbCharge6.Text = ""

        nIdTran1 = 0 : nIdTran2 = 0 : nIdTran3 = 0 : nIdTran4 = 0 : nIdTran5 = 0 : nIdTran6 = 0
        Charge1 = 0 : Charge2 = 0 : Charge3 = 0 : Charge4 = 0 : Charge5 = 0 : Charge6 = 0

        ' LoadData overrides this later according to mode. IsLoaded is False here, so the
        ' ChDetails handler does not react.
        ChDetails.Checked = rwPaynAdj("ISDETAILS")

        If ChDetails.Checked Then
            TxDet1.Value = rwPaynAdj("SUMDET1")
            TxDet2.Value = rwPaynAdj("SUMDET2")
            TxDet3.Value = rwPaynAdj("SUMDET3")
            TxDet4.Value = rwPaynAdj("SUMDET4")
            TxDet5.Value = rwPaynAdj("SUMDET5")
            TxDet6.Value = rwPaynAdj("SUMDET6")
        Else 'all the details equals zero
            TxDet1.Value = 0
            TxDet2.Value = 0
            TxDet3.Value = 0
            TxDet4.Value = 0
            TxDet5.Value = 0
            TxDet6.Value = 0
        End If

        Dim dv As DataView = DM.GetData("select * from TRANSACT order by TRANSACT.ID where IDCLAIMS=" _
                    + IdClaim.ToString)

        Dim procCode As String

        ' Row position picks the slot: index 0 fills slot 1 and so on. GetBalance uses the same
        ' position, so the balances line up with the rows.
        For index As Integer = 0 To dv.Count - 1
            Dim rwProcCode As DataRow = DM.ProcCode.GetRowAddById(dv(index).Item("IDPROCCODE"))
            If rwProcCode Is Nothing Then
                procCode = ""
            Else
                ' The code shown is SCUT followed by CODE, both trimmed; it is blank when the
                ' procedure code row is not found.
                procCode = CStr(rwProcCode("SCUT")).Trim & CStr(rwProcCode("CODE")).Trim
            End If

            Select Case index
                Case 0
                    nIdTran1 = dv(index).Item("ID")
                    LbDoS1.Text = FieldDateToString(dv(index).Item("SERVFROM"))
                    LbProc1.Text = procCode
                    ' Only the first line adds the claim's MINUTCHARG to its units charge: 100 and
                    ' 15 show as 115.
                    LbCharge1.Text = (CDec(dv(index).Item("UNITSCHARG")) + CDec(rwClaim.Item("MINUTCHARG"))).ToString
                    Charge1 = ClaimBalance.GetBalance(0)
                Case 1
                    nIdTran2 = dv(index).Item("ID")
                    LbDoS2.Text = FieldDateToString(dv(index).Item("SERVFROM"))
                    LbProc2.Text = procCode
                    LbCharge2.Text = CDec(dv(index).Item("UNITSCHARG")).ToString
                    Charge2 = ClaimBalance.GetBalance(1)
                Case 2
                    nIdTran3 = dv(index).Item("ID")
                    LbDoS3.Text = FieldDateToString(dv(index).Item("SERVFROM"))
                    LbProc3.Text = procCode
                    LbCharge3.Text = CDec(dv(index).Item("UNITSCHARG")).ToString
                    Charge3 = ClaimBalance.GetBalance(2)
                Case 3
                    nIdTran4 = dv(index).Item("ID")
                    LbDoS4.Text = FieldDateToString(dv(index).Item("SERVFROM"))
                    LbProc4.Text = procCode
                    LbCharge4.Text = CDec(dv(index).Item("UNITSCHARG")).ToString
                    Charge4 = ClaimBalance.GetBalance(3)
                Case 4
                    nIdTran5 = dv(index).Item("ID")
                    LbDoS5.Text = FieldDateToString(dv(index).Item("SERVFROM"))
                    LbProc5.Text = procCode
                    LbCharge5.Text = CDec(dv(index).Item("UNITSCHARG")).ToString
                    Charge5 = ClaimBalance.GetBalance(4)
                Case 5
                    nIdTran6 = dv(index).Item("ID")
                    LbDoS6.Text = FieldDateToString(dv(index).Item("SERVFROM"))
                    LbProc6.Text = procCode
                    LbCharge6.Text = CDec(dv(index).Item("UNITSCHARG")).ToString
                    Charge6 = ClaimBalance.GetBalance(5)
                Case Else
                    ' A seventh or later transaction gets no slot and is reported through mse with
                    ' its index.
                    mse("Er874:" & index.ToString)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' In details mode TxAmount is the sum of the six detail boxes. TxTotal is the balance after
    ''' this entry: billed leaves it unchanged, refunds add to it and every other type subtracts.
    ''' For a balance of 200 and an amount of 50, a payment gives 150 and a refund gives 250.
    ''' </summary>
    Private Sub CalcTotals()

        Select Case CmTransaction.Value
            Case CN_BILLED_2
                If ChDetails.Checked Then
                    TxAmount.Value = TxDet1.Value + TxDet2.Value + TxDet3.Value + TxDet4.Value + TxDet5.Value + TxDet6.Value
                End If

                TxTotal.Value = nTotalCharge
            Case CN_REFUND_4
                If ChDetails.Checked Then
                    TxAmount.Value = TxDet1.Value + TxDet2.Value + TxDet3.Value + TxDet4.Value + TxDet5.Value + TxDet6.Value
                End If

                TxTotal.Value = nTotalCharge + TxAmount.Value
            Case Else
                If ChDetails.Checked Then
                    TxAmount.Value = TxDet1.Value + TxDet2.Value + TxDet3.Value + TxDet4.Value + TxDet5.Value + TxDet6.Value
                End If

                TxTotal.Value = nTotalCharge - TxAmount.Value
        End Select

        ' Each line balance is its charge minus its detail, so Charge1 80 and TxDet1 30 show
        ' 50.00. The format adds group separators: 1234.5 shows as 1,234.50.
        If ChDetails.Checked Then
            If nIdTran1 > 0 Then
                LbBalance1.Text = (Charge1 - TxDet1.Value).ToString("###,##0.00")
            Else
                LbBalance1.Text = "0.00"
            End If

            If nIdTran2 > 0 Then
                LbBalance2.Text = (Charge2 - TxDet2.Value).ToString("###,##0.00")
            Else
                LbBalance2.Text = ""
            End If

            If nIdTran3 > 0 Then
                LbBalance3.Text = (Charge3 - TxDet3.Value).ToString("###,##0.00")
            Else
                LbBalance3.Text = ""
            End If

            If nIdTran4 > 0 Then
                LbBalance4.Text = (Charge4 - TxDet4.Value).ToString("###,##0.00")
            Else
                LbBalance4.Text = ""
            End If

            If nIdTran5 > 0 Then
                LbBalance5.Text = (Charge5 - TxDet5.Value).ToString("###,##0.00")
            Else
                LbBalance5.Text = ""
            End If

            If nIdTran6 > 0 Then
                LbBalance6.Text = (Charge6 - TxDet6.Value).ToString("###,##0.00")
            Else
                LbBalance6.Text = ""
            End If
        Else
            ' Without details, lines that have a transaction show 0.00 and empty slots show
            ' nothing.
            If nIdTran1 > 0 Then
                LbBalance1.Text = "0.00"
            Else
                LbBalance1.Text = ""
            End If

            If nIdTran2 > 0 Then
                LbBalance2.Text = "0.00"
            Else
                LbBalance2.Text = ""
            End If

            If nIdTran3 > 0 Then
                LbBalance3.Text = "0.00"
            Else
                LbBalance3.Text = ""
            End If

            If nIdTran4 > 0 Then
                LbBalance4.Text = "0.00"
            Else
                LbBalance4.Text = ""
            End If

            If nIdTran5 > 0 Then
                LbBalance5.Text = "0.00"
            Else
                LbBalance5.Text = ""
            End If

            If nIdTran6 > 0 Then
                LbBalance6.Text = "0.00"
            Else
                LbBalance6.Text = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Drops the row reference and resets the fields once the window handle is gone. Assigning
    ''' Nothing to a Date sets it to Date.MinValue.
    ''' </summary>
    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        rwPaynAdj = Nothing 'Free memory

        nTotalCharge = 0
        nPrevTypeValue = 0

        dServiceDate = Nothing
    End Sub

#End Region

End Class
