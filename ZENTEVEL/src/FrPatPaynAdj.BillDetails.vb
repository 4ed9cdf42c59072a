' Handles the bill-details part of the payment and adjustment form: it deletes a payment from the
' second grid, loads a payment row into the editing controls, fills up to six per-transaction
' detail rows for the claim, and recalculates totals and per-line balances. LoadDataBill picks or
' builds the row in rwPaynAdj according to FormMode, sets the amount-due baseline nTotalCharge and
' then calls LoadBillDetails. LoadBillDetails resets the six detail slots and refills them from
' the claim's TRANSACT rows and their ClaimBalance balances. CalcTotals reads those same slots
' (nIdTranN, ChargeN) and the TxDetN boxes, so its per-line balances reflect whatever
' LoadBillDetails last loaded.
Partial Public Class FrPatPaynAdj
    Inherits ZENTEVEL.bsFormRf

#Region " Variables "

#End Region

#Region " Controls "
#End Region

#Region " Grid2 related functions "

    ''' <summary>
    ''' Deletes the payment on the selected Grid2 row, but only after a Yes answer. Column 0 holds
    ''' the payment id and column 5 the amount shown in the prompt. A zero or negative id quits
    ''' without asking.
    ''' </summary>
    Public Sub Grid2DeleteItem()
        Dim DlgRes As Integer
        Dim IdPaynAdj As Integer
        Dim IdCoPay As Integer

        IdPaynAdj = Grid2.Item(Grid2.CurrentRowIndex, 0)
        If IdPaynAdj <= 0 Then Exit Sub
        DlgRes = MsgBox("Delete Payment for " & CDec(Grid2.Item(Grid2.CurrentRowIndex, 5)).ToString & " ?", CStl(292), C_MED)
        If DlgRes <> C_MB_YES Then Exit Sub

        ' The co-pay id is read before the payment row is deleted, so the co-pay balance can still
        ' be recalculated for the co-pay this payment belonged to.
        IdCoPay = DM.GetIdCoPayPaynAdj(IdPaynAdj)

        ' Steps run in this order: delete the payment, delete its check link, recalculate the
        ' co-pay balance, then the claim paid flag, the claim's and patient's balances (as
        ' SaveData keeps them) and the other claim flags, so each step sees the payment already
        ' removed.
        DM.PaynAdj.DeleteRowById(IdPaynAdj)

        DM.Checks.DeleteCheckPaynAdj(IdPaynAdj)
        DM.UpdateCoPayBalance(IdCoPay)
        DM.UpdateClaimPaidFlag(IdClaim)
        DM.SaveClaimBalances(IdClaim, DM.GetClaimBalance(IdClaim), DM.GetClaimPatPortion(IdClaim, IdPatient))
        DM.UpdatePatientBalance(IdPatient)
        DM.CalcClaimPaynAdjFlags(IdClaim)

        RF.RefreshData(RF.C_PaynAdj, -1)

        ' Marks the form as having changed stored data, after the payment view has been refreshed
        ' above.
        IsDataChanged = True

    End Sub


    ''' <summary>
    ''' Places the row to show in rwPaynAdj. In view mode it comes from the selected Grid2 row, or
    ''' is a new blank row when nothing is selected. In new mode it is a fresh row, and Balance and
    ''' nTotalCharge both come from Grid2Balance. The function returns True on every path.
    ''' </summary>
    Private Function LoadDataBill() As Boolean
        Dim Id As Integer
        Dim tPnbType As Integer
        Dim tBalance As Decimal

        '*** Load Payment Record
        Select Case FormMode
            ' Id stays 0 when no row is selected. That takes the no-existing-payment branch below
            ' and makes LoadBillDetails stop before reading transactions.
            Case C_VIEW
                If Grid2.CurrentRowIndex < 0 Then
                    Id = 0
                    rwPaynAdj = DM.PaynAdj.GetNewRow
                Else
                    Id = Grid2.Item(Grid2.CurrentRowIndex, 0)
                    rwPaynAdj = DM.PaynAdj.GetRowById2(Id)
                End If

            Case C_EDIT
                ' Edit mode only raises message Er459 here, and Id stays 0.
                ms("Er459")

            Case C_NEW
                Balance = Grid2Balance
                nTotalCharge = Grid2Balance
                rwPaynAdj = DM.PaynAdj.GetNewRow
                ' After a saved adjustment, the new row is prefilled as an adjustment that carries
                ' the saved date and payer (PNBTYPE2), with all six detail sums zeroed. Its amount
                ' is the balance, so a balance of 120.00 gives an adjustment of 120.00.
                If IsPressedSaveAdj Then
                    rwPaynAdj.Item("ID") = 0
                    rwPaynAdj.Item("PNBDATE") = SaveAdjPnbDate
                    rwPaynAdj.Item("IDCLAIMS") = IdClaim
                    rwPaynAdj.Item("IDPATIENT") = IdPatient
                    rwPaynAdj.Item("PNBTYPE") = CN_ADJUSTMENTS_3
                    rwPaynAdj.Item("PNBTYPE2") = SaveAdjPrevPnbType2
                    rwPaynAdj.Item("SUMDET1") = 0
                    rwPaynAdj.Item("SUMDET2") = 0
                    rwPaynAdj.Item("SUMDET3") = 0
                    rwPaynAdj.Item("SUMDET4") = 0
                    rwPaynAdj.Item("SUMDET5") = 0
                    rwPaynAdj.Item("SUMDET6") = 0
                    rwPaynAdj.Item("AMOUNT") = Balance
                Else
                    rwPaynAdj.Item("ID") = 0
                    rwPaynAdj.Item("PNBDATE") = System.DateTime.Now
                    rwPaynAdj.Item("AMOUNT") = Balance
                    rwPaynAdj.Item("IDCLAIMS") = IdClaim
                    rwPaynAdj.Item("IDPATIENT") = IdPatient
                    rwPaynAdj.Item("AMOUNT") = Balance
                End If
        End Select

        '*** Calc available Total amount
        If Id > 0 Then
            ' For an existing payment, tBalance adds the amount back for payments, adjustments and
            ' other types, subtracts it for billed entries, and leaves it unchanged for reassign
            ' and patient responsibility. For example, Balance 50 with a payment of 30 gives 80.
            ' In both branches nTotalCharge ends up equal to Balance.
            tPnbType = rwPaynAdj.Item("PNBTYPE")
            Select Case tPnbType
                Case CN_PAYMENT_1
                    tBalance = Balance + CDec(rwPaynAdj.Item("AMOUNT"))
                Case CN_BILLED_2
                    tBalance = Balance - CDec(rwPaynAdj.Item("AMOUNT"))
                Case CN_ADJUSTMENTS_3
                    tBalance = Balance + CDec(rwPaynAdj.Item("AMOUNT"))
                Case CN_REASSIGN_8
                    tBalance = Balance
                Case CN_PAT_RESPONSIBILITY_10
                    tBalance = Balance
                Case Else
                    tBalance = Balance + CDec(rwPaynAdj.Item("AMOUNT"))
            End Select
            nTotalCharge = Balance
        Else
            tBalance = Balance
            nTotalCharge = tBalance
        End If

        '*** Display Payment Record
        CmCoPay.SetIdPatient(IdPatient)
        ' The co-pay list is reloaded for the current patient before CmCoPay.Value is set further
        ' down for co-pay transactions.
        CmCoPay.ReloadData()
        'Loading data to Transaction cmb
        nPrevTypeValue = rwPaynAdj.Item("PNBTYPE")
        TxDate.Value = rwPaynAdj.Item("PNBDATE")

        LbEPayment.Visible = rwPaynAdj("ISEPAID")

        CmTransaction.Value = rwPaynAdj.Item("PNBTYPE")
        CmPMType.Value = rwPaynAdj.Item("IDPMTYPE")

        ' The payer combo shows -1 when PNBTYPE2 equals CN_DOCS_5, and the stored payer value
        ' otherwise.
        If CInt(rwPaynAdj.Item("PNBTYPE2")) = CN_DOCS_5 Then
            CmPayer.Value = -1
        Else
            CmPayer.Value = rwPaynAdj.Item("PNBTYPE2")
        End If
        CmType.Value = rwPaynAdj.Item("IDPAYTYPE")

        CmCheckReLoad(rwPaynAdj.Item("ID"), rwPaynAdj.Item("CHECKNO"))
        TxNote.Text = CStr(rwPaynAdj.Item("NOTE")).Trim

        ' In view mode the amount due is blanked (value 0 and empty text); in other modes it shows
        ' nTotalCharge.
        If FormMode = C_VIEW Then
            TxAmountDue.Value = 0
            TxAmountDue.Text = ""
        Else
            TxAmountDue.Value = nTotalCharge
        End If

        If NotBillPat = True Then
            LbNotBill.Visible = True
        Else
            LbNotBill.Visible = False
        End If

        '*** Load coded details
        LoadBillDetails()

        '*** Load amount and check details
        Select Case FormMode
            Case C_NEW
                ' This runs after LoadBillDetails, so the user setting here replaces the ISDETAILS
                ' flag that LoadBillDetails applied to the check box.
                ChDetails.Checked = US.LsPaynAdjDetails

                TxDet1.Value = 0
                TxDet2.Value = 0
                TxDet3.Value = 0
                TxDet4.Value = 0
                TxDet5.Value = 0
                TxDet6.Value = 0

                ' Refund amounts are shown negated, so a stored 25 shows as -25. Billed entries
                ' force the details box off. A co-pay sets only the co-pay combo and leaves
                ' TxAmount as it was.
                Select Case CmTransaction.Value
                    Case CN_PAYMENT_1
                        TxAmount.Value = rwPaynAdj.Item("AMOUNT")
                    Case CN_BILLED_2
                        TxAmount.Value = rwPaynAdj.Item("AMOUNT")
                        ChDetails.Checked = False
                    Case CN_ADJUSTMENTS_3
                        TxAmount.Value = rwPaynAdj.Item("AMOUNT")
                    Case CN_REFUND_4
                        TxAmount.Value = -CDec(rwPaynAdj.Item("AMOUNT"))
                    Case CN_COPAY_5
                        CmCoPay.Value = rwPaynAdj.Item("IDCOPAY")
                    Case Else
                        TxAmount.Value = rwPaynAdj.Item("AMOUNT")
                End Select

                ChIsPrnNote.Checked = LsIsPrnNote

            Case Else
                ' For loaded rows, FirstAmount remembers the amount as displayed, so it is negated
                ' for refunds. For a co-pay it is taken straight from the row.
                ChDetails.Checked = rwPaynAdj.Item("ISDETAILS")

                Select Case CmTransaction.Value
                    Case CN_PAYMENT_1
                        TxAmount.Value = rwPaynAdj.Item("AMOUNT")
                        FirstAmount = TxAmount.Value
                    Case CN_BILLED_2
                        TxAmount.Value = rwPaynAdj.Item("AMOUNT")
                        FirstAmount = TxAmount.Value
                        ChDetails.Checked = False
                    Case CN_ADJUSTMENTS_3
                        TxAmount.Value = rwPaynAdj.Item("AMOUNT")
                        FirstAmount = TxAmount.Value
                    Case CN_REFUND_4
                        TxAmount.Value = -CDec(rwPaynAdj.Item("AMOUNT"))
                        FirstAmount = TxAmount.Value
                    Case CN_COPAY_5
                        TxAmount.Value = rwPaynAdj.Item("AMOUNT")
                        CmCoPay.Value = rwPaynAdj.Item("IDCOPAY")
                        FirstAmount = rwPaynAdj("AMOUNT")
                    Case Else
                        TxAmount.Value = rwPaynAdj.Item("AMOUNT")
                        FirstAmount = TxAmount.Value
                End Select

                ChIsPrnNote.Checked = rwPaynAdj("ISPRNNOTE")

        End Select

        ' Holds the co-pay the row was linked to when it was loaded.
        IdCoPayOld = rwPaynAdj("IDCOPAY")

        Return True

    End Function

    ''' <summary>
    ''' Rebuilds the per-transaction table. It loads the claim row and a ClaimBalance, passing 0 in
    ''' new mode and the payment's id otherwise. It then blanks and zeroes the six slots, fills the
    ''' detail boxes from the row, and finally fills one slot per claim transaction.
    ''' </summary>
    Private Sub LoadBillDetails()
        Dim Id As Integer
        Dim dvs As DataView
        Dim i As Integer
        Dim Proc As String
        Dim rwTr As DataRow


        Id = rwPaynAdj.Item("ID")

        '*** Load claim data
        If IdClaim > 0 Then
            rwClaim = DM.Claims.GetRowById(IdClaim)
            If FormMode = C_NEW Then
                ClaimBalance = New ClaimBalance(IdClaim, True, 0)
            Else
                ClaimBalance = New ClaimBalance(IdClaim, True, Id)
            End If
        Else
            rwClaim = Nothing
        End If
        ' Clearing and zeroing first means that, with fewer than six transactions, the unused
        ' slots keep nIdTran 0. CalcTotals relies on that to leave their balance labels blank.
        ClearTableDetails()
        nIdTran1 = 0
        nIdTran2 = 0
        nIdTran3 = 0
        nIdTran4 = 0
        nIdTran5 = 0
        nIdTran6 = 0
        Charge1 = 0
        Charge2 = 0
        Charge3 = 0
        Charge4 = 0
        Charge5 = 0
        Charge6 = 0

        '*** Load amount details
        ChDetails.Checked = rwPaynAdj("ISDETAILS")
        ' Detail amounts come from SUMDET1 to SUMDET6 only when ISDETAILS is set; otherwise they
        ' are zero.
        If ChDetails.Checked Then
            TxDet1.Value = rwPaynAdj.Item("SUMDET1")
            TxDet2.Value = rwPaynAdj.Item("SUMDET2")
            TxDet3.Value = rwPaynAdj.Item("SUMDET3")
            TxDet4.Value = rwPaynAdj.Item("SUMDET4")
            TxDet5.Value = rwPaynAdj.Item("SUMDET5")
            TxDet6.Value = rwPaynAdj.Item("SUMDET6")
        Else
            TxDet1.Value = 0
            TxDet2.Value = 0
            TxDet3.Value = 0
            TxDet4.Value = 0
            TxDet5.Value = 0
            TxDet6.Value = 0
        End If

        ' A view with no selected payment stops here, leaving the transaction table empty.
        If Id = 0 And FormMode = C_VIEW Then Exit Sub

        '*** Load claim detail
        dvs = DM.GetData("select * from TRANSACT where IDCLAIMS=" & IdClaim.ToString & " order by TRANSACT.ID")
        ' Transactions are taken in ID order, and index i maps to slot i+1 and to
        ' ClaimBalance.GetBalance(i). The procedure text is SCUT joined to CODE, both trimmed, or
        ' empty when no code row is found. A seventh or later transaction shows Er874 with its
        ' index.
        For i = 0 To dvs.Count - 1
            rwTr = DM.ProcCode.GetRowAddById(dvs.Item(i).Item("IDPROCCODE"))
            If rwTr Is Nothing Then
                Proc = ""
            Else
                Proc = CStr(rwTr.Item("SCUT")).Trim & CStr(rwTr.Item("CODE")).Trim
            End If
            Select Case i
                Case 0
                    nIdTran1 = dvs.Item(i).Item("ID")
                    LbDoS1.Text = FieldDateToString(dvs.Item(i).Item("SERVFROM"))
                    LbProc1.Text = Proc
                    ' Only the first slot adds the claim's MINUTCHARG to the units charge. For
                    ' example, 100 plus 15 shows 115, while the other slots show the units charge
                    ' alone.
                    LbCharge1.Text = (CDec(dvs.Item(i).Item("UNITSCHARG")) + CDec(rwClaim.Item("MINUTCHARG"))).ToString
                    Charge1 = ClaimBalance.GetBalance(0)
                Case 1
                    nIdTran2 = dvs.Item(i).Item("ID")
                    LbDoS2.Text = FieldDateToString(dvs.Item(i).Item("SERVFROM"))
                    LbProc2.Text = Proc
                    LbCharge2.Text = CDec(dvs.Item(i).Item("UNITSCHARG")).ToString
                    Charge2 = ClaimBalance.GetBalance(1)
                Case 2
                    nIdTran3 = dvs.Item(i).Item("ID")
                    LbDoS3.Text = FieldDateToString(dvs.Item(i).Item("SERVFROM"))
                    LbProc3.Text = Proc
                    LbCharge3.Text = CDec(dvs.Item(i).Item("UNITSCHARG")).ToString
                    Charge3 = ClaimBalance.GetBalance(2)
                Case 3
                    nIdTran4 = dvs.Item(i).Item("ID")
                    LbDoS4.Text = FieldDateToString(dvs.Item(i).Item("SERVFROM"))
                    LbProc4.Text = Proc
                    LbCharge4.Text = CDec(dvs.Item(i).Item("UNITSCHARG")).ToString
                    Charge4 = ClaimBalance.GetBalance(3)
                Case 4
                    nIdTran5 = dvs.Item(i).Item("ID")
                    LbDoS5.Text = FieldDateToString(dvs.Item(i).Item("SERVFROM"))
                    LbProc5.Text = Proc
                    LbCharge5.Text = CDec(dvs.Item(i).Item("UNITSCHARG")).ToString
                    Charge5 = ClaimBalance.GetBalance(4)
                Case 5
                    nIdTran6 = dvs.Item(i).Item("ID")
                    LbDoS6.Text = FieldDateToString(dvs.Item(i).Item("SERVFROM"))
                    LbProc6.Text = Proc
                    LbCharge6.Text = CDec(dvs.Item(i).Item("UNITSCHARG")).ToString
                    Charge6 = ClaimBalance.GetBalance(5)
                Case Else
                    mse("Er874:" & i.ToString)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Blanks every label in the six-row table and resets each detail box's value and text.
    ''' </summary>
    Private Sub ClearTableDetails()

        LbDoS1.Text = ""
        LbDoS2.Text = ""
        LbDoS3.Text = ""
        LbDoS4.Text = ""
        LbDoS5.Text = ""
        LbDoS6.Text = ""
        LbProc1.Text = ""
        LbProc2.Text = ""
        LbProc3.Text = ""
        LbProc4.Text = ""
        LbProc5.Text = ""
        LbProc6.Text = ""
        LbCharge1.Text = ""
        LbCharge2.Text = ""
        LbCharge3.Text = ""
        LbCharge4.Text = ""
        LbCharge5.Text = ""
        LbCharge6.Text = ""
        LbBalance1.Text = ""
        LbBalance2.Text = ""
        LbBalance3.Text = ""
        LbBalance4.Text = ""
        LbBalance5.Text = ""
        LbBalance6.Text = ""

        TxDet1.Value = 0
        TxDet1.Text = ""
        TxDet2.Value = 0
        TxDet2.Text = ""
        TxDet3.Value = 0
        TxDet3.Text = ""
        TxDet4.Value = 0
        TxDet4.Text = ""
        TxDet5.Value = 0
        TxDet5.Text = ""
        TxDet6.Value = 0
        TxDet6.Text = ""

    End Sub

    ''' <summary>
    ''' With details on, the amount is the sum of the six detail boxes. Outside view mode, the total
    ''' for a billed entry shows nTotalCharge unchanged. For a refund the amount is added, so 200
    ''' with -25 gives 175. Other types subtract it, so 200 with 50 gives 150. View mode blanks the
    ''' total.
    ''' </summary>
    Private Sub CalcTotals()

        Select Case CmTransaction.Value
            Case CN_BILLED_2
                If ChDetails.Checked Then
                    TxAmount.Value = TxDet1.Value + TxDet2.Value + TxDet3.Value + TxDet4.Value + TxDet5.Value + TxDet6.Value
                End If
                If FormMode = C_VIEW Then
                    TxTotal.Value = 0
                    TxTotal.Text = ""
                Else
                    TxTotal.Value = nTotalCharge
                End If
            Case CN_REFUND_4
                If ChDetails.Checked Then
                    TxAmount.Value = TxDet1.Value + TxDet2.Value + TxDet3.Value + TxDet4.Value + TxDet5.Value + TxDet6.Value
                End If
                If FormMode = C_VIEW Then
                    TxTotal.Value = 0
                    TxTotal.Text = ""
                Else
                    TxTotal.Value = nTotalCharge + TxAmount.Value
                End If
            Case Else
                If ChDetails.Checked Then
                    TxAmount.Value = TxDet1.Value + TxDet2.Value + TxDet3.Value + TxDet4.Value + TxDet5.Value + TxDet6.Value
                End If

                If FormMode = C_VIEW Then
                    TxTotal.Value = 0
                    TxTotal.Text = ""
                Else
                    TxTotal.Value = nTotalCharge - TxAmount.Value
                End If

        End Select

        'Calculating of BALANCE with taking ChDETAILS state.
        If ChDetails.Checked Then
            ' With details on, each occupied slot's balance is its charge minus its detail amount,
            ' shown with digit grouping and two decimals; 1234.50 - 34.50 shows 1,200.00. With
            ' details off, occupied slots show 0.00, and empty slots stay blank in both cases.
            If nIdTran1 > 0 Then LbBalance1.Text = (Charge1 - TxDet1.Value).ToString("###,##0.00") Else LbBalance1.Text = ""
            If nIdTran2 > 0 Then LbBalance2.Text = (Charge2 - TxDet2.Value).ToString("###,##0.00") Else LbBalance2.Text = ""
            If nIdTran3 > 0 Then LbBalance3.Text = (Charge3 - TxDet3.Value).ToString("###,##0.00") Else LbBalance3.Text = ""
            If nIdTran4 > 0 Then LbBalance4.Text = (Charge4 - TxDet4.Value).ToString("###,##0.00") Else LbBalance4.Text = ""
            If nIdTran5 > 0 Then LbBalance5.Text = (Charge5 - TxDet5.Value).ToString("###,##0.00") Else LbBalance5.Text = ""
            If nIdTran6 > 0 Then LbBalance6.Text = (Charge6 - TxDet6.Value).ToString("###,##0.00") Else LbBalance6.Text = ""
        Else
            If nIdTran1 > 0 Then LbBalance1.Text = "0.00" Else LbBalance1.Text = ""
            If nIdTran2 > 0 Then LbBalance2.Text = "0.00" Else LbBalance2.Text = ""
            If nIdTran3 > 0 Then LbBalance3.Text = "0.00" Else LbBalance3.Text = ""
            If nIdTran4 > 0 Then LbBalance4.Text = "0.00" Else LbBalance4.Text = ""
            If nIdTran5 > 0 Then LbBalance5.Text = "0.00" Else LbBalance5.Text = ""
            If nIdTran6 > 0 Then LbBalance6.Text = "0.00" Else LbBalance6.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' In edit mode nothing is written when both the transaction text and the amount match
    ''' FTransactionValue and FAmountValue. The message ends in Added, Edited or Deleted by mode,
    ''' with view mode meaning deletion. The date is parsed from LbDOS with CDate, so that label
    ''' must hold a date.
    ''' </summary>
    Private Sub SaveAuditTrailData(ByVal FMode As Integer)
        Dim Msg As String
        Msg = ""

        'check on the editing field Transaction and other
        If FMode = C_EDIT Then
            If FTransactionValue = Trim(CmTransaction.Text) And FAmountValue = TxAmount.Value Then Exit Sub
        End If

        If FMode = C_NEW Then
            Msg = Trim(CmTransaction.Text) & " Added"
        ElseIf FMode = C_EDIT Then
            Msg = Trim(CmTransaction.Text) & " Edited"
        ElseIf FMode = C_VIEW Then
            Msg = Trim(CmTransaction.Text) & " Deleted"
        End If
        DM.SaveAuditTrailData("Pay & Adj", IdPatient, CDate(Trim(LbDOS.Text)), CStr(TxAmount.Value), Msg)
    End Sub

    ''' <summary>
    ''' The grid is unbound before its view's table is cleared and disposed, so it holds no
    ''' reference to the released rows. The form then closes itself through RF.
    ''' </summary>
    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        'Removing binding structures from memory
        Grid1.DataSource = Nothing
        dvGrid1Claims.Table.Clear()
        dvGrid1Claims.Dispose()
        dvGrid1Claims = Nothing
        RF.Close(Me)
    End Sub


#End Region


End Class
