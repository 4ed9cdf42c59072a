' Records a payment, adjustment, refund or other transaction for a patient and spreads it over the
' patient's unpaid claims whose date of service falls in a chosen range. LoadData fills the From
' and To lists with the claims' dates. CalcTotalCharge sums charge and balance for the range and
' proposes the balance as the amount. CheckData validates the entry, and SaveData writes one row
' per claim, then recalculates claim, copay and patient balances. The save-and-adjust button
' saves, reloads and keeps the range and payer for a follow-up adjustment; the plain save closes
' with OK.
Imports System.Data

Public Class FrPaynAdjBatch
	''' <summary>
	''' Patient whose claims are loaded; it stays 0 when the parameterless constructor is used.
	''' </summary>
	Dim IdPatient As Integer
	Dim TotalCharge As Decimal
	''' <summary>
	''' Sum of BALANCE over claims in the selected range, set by CalcTotalCharge. CheckData uses it
	''' as the upper limit, and SaveData uses it as the divisor for each claim's share.
	''' </summary>
	Dim TotalBalance As Decimal

	''' <summary>
	''' Set by the save-and-adjust button. Once it is true, SetControls hides that button, and
	''' nothing shows it again while the form is open.
	''' </summary>
	Dim IsPressedSaveAdj As Boolean = False
	''' <summary>
	''' Unpaid claims of the patient in DOS order. The From and To lists hold their dates in the
	''' same order, and the totals and the save read claims from it by index.
	''' </summary>
	Dim dvClaims As DataView
	Dim PatDef As arPatDefaults.drPatDefault

	Public Sub New()
		MyBase.New()

		InitializeComponent()
		FormNew()
	End Sub
	Public Sub New(ByVal nIdPatient As Integer)
		MyBase.New()

		IdPatient = nIdPatient

		InitializeComponent()
		FormNew()
	End Sub

#Region " FormNiew - LoadData - SaveData "

	''' <summary>
	''' IsLoaded is set only at the end, so list selections made while loading do not trigger
	''' recalculation. CalcTotalCharge then replaces the whole-list totals from LoadData with those
	''' of the default range.
	''' </summary>
	Private Sub FormNew()

		Cursor = Cursors.WaitCursor
		CmTransaction.ReloadData()
		CmPayer.ReloadData()
		CmType.ReloadData()
		CmPMType.ReloadData()

		LoadData()
		SetControls()
		RePos()
		CalcTotalCharge()
		IsLoaded = True

	End Sub

	Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

		WaitDelete()
		' Restores the normal cursor after the wait cursor set in FormNew.
		Cursor = Cursors.Default
		CmFrom.Focus()

	End Sub

	''' <summary>
	''' Enables inputs for the chosen transaction. The copay list is on for payment, copay and
	''' deductible payment. The type list is on only for adjustments; otherwise it is reset to 0, so
	''' SaveData stores IDPAYTYPE 0. The payment method list is on for payment, copay and both
	''' deductible types but keeps its value when disabled.
	''' </summary>
	Private Sub SetControls()
		Select Case CmTransaction.Value
			Case CN_PAYMENT_1
				TxCheck.Enabled = True
				CmCoPay.Enabled = True
				CmType.Enabled = False
				CmType.Value = 0
				CmPMType.Enabled = True
			Case CN_BILLED_2
				TxCheck.Enabled = True
				CmCoPay.Enabled = False
				CmType.Enabled = False
				CmType.Value = 0
				CmPMType.Enabled = False
			Case CN_ADJUSTMENTS_3
				TxCheck.Enabled = True
				CmCoPay.Enabled = False
				CmType.Enabled = True
				CmPMType.Enabled = False
			Case CN_REFUND_4
				TxCheck.Enabled = True
				CmCoPay.Enabled = False
				CmType.Enabled = False
				CmType.Value = 0
				CmPMType.Enabled = False
			Case CN_COPAY_5
				TxCheck.Enabled = True
				CmCoPay.Enabled = True
				CmType.Enabled = False
				CmType.Value = 0
				CmPMType.Enabled = True
			Case CN_DEDUCTIBLE_BILLED_6
				TxCheck.Enabled = True
				CmCoPay.Enabled = False
				CmType.Enabled = False
				CmType.Value = 0
				CmPMType.Enabled = True
			Case CN_DEDUCTIBLE_PAYMENT_9
				TxCheck.Enabled = True
				CmCoPay.Enabled = True
				CmType.Enabled = False
				CmType.Value = 0
				CmPMType.Enabled = True

			Case Else
				TxCheck.Enabled = True
				CmCoPay.Enabled = False
				CmType.Enabled = False
				CmType.Value = 0
				CmPMType.Enabled = False
		End Select

		TxAmount.ReadOnly = False
		TxAmount.TabStop = True

		If IsPressedSaveAdj Then
			BtSaveAdj.Visible = False
		End If

		' This runs on every change but only ever disables the save buttons, so without edit right
		' for ENPAYNADJ they stay disabled.
		If Not SC.GetRight("ENPAYNADJ").CanEdit Then
			BtSave.Enabled = False
			BtSaveAdj.Enabled = False
		End If

		BtSaveAdj.Top = BtCancel.Top
	End Sub

	Private Sub CmFrom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmFrom.SelectedIndexChanged
		If IsLoaded Then
			CalcTotalCharge()
			SetControls()
		End If
	End Sub

	''' <summary>
	''' Both lists are filled in DOS order, so a larger index means a later date, and the swap keeps
	''' From no later than To. Each assignment raises SelectedIndexChanged, which recalculates again
	''' when IsLoaded is true.
	''' </summary>
	Private Sub CheckDates()
		Dim Q As Integer

		If CmFrom.SelectedIndex > CmTo.SelectedIndex Then
			Q = CmFrom.SelectedIndex
			CmFrom.SelectedIndex = CmTo.SelectedIndex
			CmTo.SelectedIndex = Q
		End If
	End Sub

	Private Sub CmTo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmTo.SelectedIndexChanged
		If IsLoaded Then
			CalcTotalCharge()
			SetControls()
		End If
	End Sub

	Private Sub BtSaveAdj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSaveAdj.Click
		Dim DateFr As DateTime
		Dim DateTo As DateTime
		Dim Q As Integer

		Dim oldIdPayer As Integer
		Dim oldIdTr As Integer

		Cursor = Cursors.WaitCursor

		If Not CheckData() Then
			Cursor = Cursors.Default
			Exit Sub
		End If

		IsPressedSaveAdj = True

		' Range, payer and transaction are remembered because LoadData below rebuilds the lists.
		DateFr = CmFrom.SelectedItem
		DateTo = CmTo.SelectedItem

		oldIdPayer = CmPayer.Value
		oldIdTr = CmTransaction.Value

		If Not SaveData() Then
			Cursor = Cursors.Default
			Exit Sub
		End If

		' Cleared so the list changes made while reloading and restoring do not recalculate
		' midway.
		IsLoaded = False
		LoadData()

		' Reselects the first entry with the remembered date. If the claims of that date are now
		' paid and dropped out of the reload, the selection made by LoadData stays.
		For Q = 0 To CmFrom.Items.Count - 1
			If CDate(CmFrom.Items(Q)) = DateFr Then
				CmFrom.SelectedIndex = Q
				Exit For
			End If
		Next

		For Q = 0 To CmTo.Items.Count - 1
			If CDate(CmTo.Items(Q)) = DateTo Then
				CmTo.SelectedIndex = Q
				Exit For
			End If
		Next

		CmPayer.Value = oldIdPayer
		' Switches to adjustments with the payer kept, ready for the follow-up entry that starts
		' at CmType.
		CmTransaction.Value = CN_ADJUSTMENTS_3
		CmPMType.Value = 0

		SetControls()
		CalcTotalCharge()
		IsLoaded = True

		Cursor = Cursors.Default
		CmType.Focus()
	End Sub

	Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click

		IsPressedSaveAdj = False

		If Not CheckData() Then
			Exit Sub
		End If

		If Not SaveData() Then
			Exit Sub
		End If

		DialogResult = DialogResult.OK
		Me.Close()
	End Sub

	Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click

		DialogResult = DialogResult.Cancel
		Me.Close()
	End Sub

	Private Sub CmPayer_ValueChanged() Handles CmPayer.ValueChanged
		SetControls()
	End Sub

	Private Sub CmTransaction_ValueChanged() Handles CmTransaction.ValueChanged
		If CmTransaction.Value = CN_REFUND_4 Then
			CmType.Value = 0
		End If
		SetControls()
	End Sub

	Private Sub ChDetails_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If IsLoaded Then
		End If
	End Sub

	Private Sub CmCoPay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmCoPay.SelectedIndexChanged
		Dim _amo As Decimal

		' The text of the selected item's third column, minus its first character, is read with
		' Val and proposed as the amount. SaveData reads the same text as the copay amount.
		If CmCoPay.ItemsCol3(CmCoPay.SelectedIndex) IsNot Nothing Then

			_amo = Val(CStr(CmCoPay.ItemsCol3(CmCoPay.SelectedIndex)).Substring(1))
			TxAmount.Value = _amo

		End If

		SetControls()
	End Sub

	Private Function LoadData() As Boolean
		Dim Q As Integer

		' Only unpaid claims are loaded, ordered by DOS so list indices rise with date. Claims
		' sharing a DOS give repeated dates in both lists.
		dvClaims = DM.GetData("select * from CLAIMS where !CLAIMS.PAID and CLAIMS.IDPATIENT=" & IdPatient.ToString.Trim & " order by DOS")

		CmFrom.Items.Clear()
		CmTo.Items.Clear()
		TotalCharge = 0

		For Q = 0 To dvClaims.Count - 1
			CmFrom.Items.Add(CDate(dvClaims(Q)("DOS")))
			CmTo.Items.Add(CDate(dvClaims(Q)("DOS")))
			TotalCharge += CDec(dvClaims(Q)("TOTALCHARG"))
		Next

		' By default the range spans all loaded claims. With none, both lists stay empty with no
		' selection.
		If dvClaims.Count > 0 Then
			CmFrom.SelectedIndex = 0
			CmTo.SelectedIndex = dvClaims.Count - 1
		End If

		TxTotalCharge.Value = TotalCharge
		TxAmountDue.Value = TotalCharge
		TxAmount.Value = TotalCharge

		CmCoPay.SetIdPatient(IdPatient)
		CmCoPay.ReloadData()

		PatDef = DM.GetPatientDefData(IdPatient)

		TxCheck.Text = ""

		Return True
	End Function

	''' <summary>
	''' Checks run in order and stop at the first failure, focusing that control.
	''' </summary>
	Private Function CheckData() As Boolean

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

		' Together with the next check, this keeps 0 < amount <= TotalBalance, so TotalBalance is
		' positive whenever SaveData divides by it.
		If TxAmount.Value <= 0 Then
			MsgBox("Amount is empty!", MsgBoxStyle.Exclamation, C_MED)
			TxAmount.Focus()
			Return False
		End If

		' The limit is the sum of balances in the selected range, not any one claim's balance.
		' With balances 10 and 90, an amount of 100 passes and each claim gets its balance, as
		' SaveData shares the amount in proportion to the balances.
		If TxAmount.Value > TotalBalance Then
			MsgBox("Amount is too big!", MsgBoxStyle.OkOnly, C_ZENTEVEL)
			TxAmount.Focus()
			Return False
		End If

		Return True

	End Function

	Private Function SaveData() As Boolean
		Dim FrDate As DateTime
		Dim ToDate As DateTime
		Dim Q As Integer
		Dim CntE As Integer
		Dim CntW As Integer
		Dim CopayAmo As Decimal
		Dim CopaySet As Boolean
		Dim IdCoPay As Integer

		Dim Amount As Decimal
		Dim CrSum As Decimal
		Dim CrAmo As Decimal

		IdCoPay = 0

		CopaySet = False
		CopayAmo = 0

		' Only payment and copay transactions link a copay; for any other type IdCoPay stays 0 and
		' each row gets copay 0.
		If CmTransaction.Value = CN_PAYMENT_1 Or CmTransaction.Value = CN_COPAY_5 Then
			IdCoPay = CmCoPay.Value
			If IdCoPay < 1 Then
				CopaySet = False
				CopayAmo = 0
			Else
				CopaySet = True
				CopayAmo = Val(CStr(CmCoPay.ItemsCol3(CmCoPay.SelectedIndex)).Substring(1))
			End If
		End If

		Amount = TxAmount.Value
		CrSum = 0
		CrAmo = 0
		FrDate = CmFrom.SelectedItem
		ToDate = CmTo.SelectedItem
		CntE = 0

		' Only claims whose date of service falls inside the chosen range count. With no claims,
		' CntE stays 0 and the second loop writes nothing.
		For Q = 0 To dvClaims.Count - 1
			If CDate(dvClaims(Q)("DOS")) >= FrDate And CDate(dvClaims(Q)("DOS")) <= ToDate Then
				CntE += 1
			End If
		Next

		' Each claim gets the amount in proportion to its balance over TotalBalance (the balance of
		' the same range) in whole cents, and the last row takes the remaining cents, so the rows
		' add up to the amount. For example, 100.00 over balances 10 and 90 gives 10.00 and 90.00,
		' and over three equal balances 33.33, 33.33 and 33.34.
		Dim rowP As DataRowView
		Dim row As DataRow

		Dim IdClaim As Integer
		Dim ClBalance, ClPatPortion As Decimal

		Dim IdCop As Integer

		For Q = 0 To dvClaims.Count - 1
			If CDate(dvClaims(Q)("DOS")) >= FrDate And CDate(dvClaims(Q)("DOS")) <= ToDate Then

				rowP = dvClaims(Q)
				row = DM.PaynAdj.GetNewRow
				IdClaim = rowP("ID")
				ClPatPortion = CDec(rowP("BALANCE"))

				' --- Fields to update ---
				row("IDCLAIMS") = IdClaim
				row("IDPATIENT") = IdPatient

				' Every row names the copay, but only the first carries its amount, so the batch uses the
				' credit once.
				If CopaySet Then
					row("IDCOPAY") = IdCoPay
					row("COPAYAMO") = CopayAmo
					CopayAmo = 0
				Else
					row("IDCOPAY") = 0
					row("COPAYAMO") = 0
				End If

				row("PNBTYPE") = CmTransaction.Value
				row("PNBTYPE2") = CmPayer.Value
				row("PNBDATE") = Date.Today
				row("IDPMTYPE") = CmPMType.Value
				row("CHECKNO") = TxCheck.Text

				If CmTransaction.Value = CN_REFUND_4 Then
					row("REFUND") = True
				Else
					row("REFUND") = False
				End If

				' CntW is a local, so it starts at 0 on each call. When it reaches CntE, the
				' current claim is the last one in range and takes the remainder.
				CntW += 1
				If CntW = CntE Then
					CrAmo = Amount - CrSum
				Else
					CrAmo = Math.Floor(Amount * 100 * CDec(rowP("BALANCE")) / TotalBalance) / 100
				End If
				CrSum += CrAmo
				' A refund is stored as the negative of its share, with REFUND set above.
				If CmTransaction.Value = CN_REFUND_4 Then
					row("AMOUNT") = -CrAmo
				Else
					row("AMOUNT") = CrAmo
				End If

				row("IDPAYTYPE") = CmType.Value

				row("IDTR1") = 0
				row("IDTR2") = 0
				row("IDTR3") = 0
				row("IDTR4") = 0
				row("IDTR5") = 0
				row("IDTR6") = 0

				row("SUMDET1") = 0
				row("SUMDET2") = 0
				row("SUMDET3") = 0
				row("SUMDET4") = 0
				row("SUMDET5") = 0
				row("SUMDET6") = 0

				row("ISDETAILS") = False

				' --- Save ---
				DM.PaynAdj.SaveRow(row)
				IdCop = row("IDCOPAY")

				' Runs for each claim once its row is saved. The linked copay and the claim's paid
				' flag, balance and patient portion are refreshed, and a claim whose balance
				' reaches 0 is passed to SetClaimsStatShow with False.
				If IdCop > 0 Then
					DM.UpdateCoPayBalance(IdCop)
				End If

				DM.UpdateClaimPaidFlag(IdClaim)

				ClBalance = DM.GetClaimBalance(IdClaim)
				ClPatPortion = DM.GetClaimPatPortion(IdClaim, IdPatient)

				DM.SaveClaimBalances(IdClaim, ClBalance, ClPatPortion)

				If ClBalance = 0 Then
					DM.SetClaimsStatShow(IdClaim, False)
				End If

				DM.CalcClaimPaynAdjFlags(IdClaim)

			End If

		Next

		' The patient balance is updated once, after every claim in range has been written.
		DM.UpdatePatientBalance(IdPatient)

		Main.RF.RefreshData(Main.RF.C_Claims, 1)
		Main.RF.RefreshData(Main.RF.C_PaynAdj, 1)

		Return True
	End Function

	''' <summary>
	''' Sums balance and charge over claims whose DOS lies in the selected range and proposes the
	''' whole balance as the amount. For example, balances 10, 30 and 60 with the range on the last
	''' two give 90 as amount due and amount.
	''' </summary>
	Private Sub CalcTotalCharge()
		Dim Q As Integer
		Dim FrDate As DateTime
		Dim ToDate As DateTime

		CheckDates()

		TotalBalance = 0
		TotalCharge = 0

		If CmFrom.Items.Count > 0 Then
			FrDate = CmFrom.SelectedItem
			ToDate = CmTo.SelectedItem

			For Q = 0 To dvClaims.Count - 1
				If CDate(dvClaims(Q)("DOS")) >= FrDate And CDate(dvClaims(Q)("DOS")) <= ToDate Then
					TotalBalance += CDec(dvClaims(Q)("BALANCE"))
					TotalCharge += CDec(dvClaims(Q)("TOTALCHARG"))
				End If
			Next
		End If

		TxTotalCharge.Value = TotalCharge
		TxAmountDue.Value = TotalBalance
		TxAmount.Value = TotalBalance

	End Sub

	''' <summary>
	''' Empties and releases the claims view when the form's window handle is destroyed.
	''' </summary>
	Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
		dvClaims.Table.Clear()
		dvClaims.Dispose()
		dvClaims = Nothing
	End Sub

#End Region


End Class
