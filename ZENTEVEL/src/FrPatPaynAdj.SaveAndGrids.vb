' Keeps a claim's payments and adjustments for one patient: Grid1 lists the services of the
' patient's open claims, grouped by claim, and Grid2 lists the entries of the claim selected in
' Grid1. Grid1Init fills Grid1 and the header balances, and Grid2Init reads the claim id and date
' of service from Grid1's current row, fills Grid2 and then calls LoadDataBill. SaveData copies
' the editing controls into the shared row rwPaynAdj and saves it. It then recomputes co-pay,
' claim and patient balances and refreshes the PaynAdj and Checks data. IsGrid1Columns and
' IsGrid2Columns make sure each grid's column styles are added only once.
Partial Public Class FrPatPaynAdj
    Inherits bsFormRf

    ''' <summary>
    ''' Copies the controls into rwPaynAdj, saves it, then updates every balance that depends on it;
    ''' nNewFormMode becomes the form mode only after all of that, and the result is always True.
    ''' </summary>
    Private Function SaveData(ByVal nNewFormMode As Integer) As Boolean

        Dim IdCoPay As Integer = 0
        Dim nIdCoPayDB As Integer
        Dim IsCoPay As Boolean = False
        Dim CoPay As Decimal = 0
        Dim nIdRes As Integer

        ' Only payment and co-pay entries can carry a co-pay, so for any other transaction IsCoPay
        ' stays False and IDCOPAY and COPAYAMO are stored as 0.
        If CmTransaction.Value = CN_PAYMENT_1 Or CmTransaction.Value = CN_COPAY_5 Then
            IdCoPay = CmCoPay.Value
            If IdCoPay < 1 Then
                IsCoPay = False
                CoPay = 0
            Else
                IsCoPay = True
                ' Column 3 of the selected co-pay item is text: its first character is dropped and
                ' Val parses the rest, stopping at the first non-numeric character, so a tail of
                ' "25.50" gives 25.5.
                CoPay = Val(CType(CmCoPay.ItemsCol3(CmCoPay.SelectedIndex), String).Substring(1))
            End If
        End If

        If IsCoPay Then
            rwPaynAdj("IDCOPAY") = IdCoPay
            rwPaynAdj("COPAYAMO") = CoPay
        Else
            rwPaynAdj("IDCOPAY") = 0
            rwPaynAdj("COPAYAMO") = 0
        End If

        rwPaynAdj("PNBTYPE") = CmTransaction.Value
        rwPaynAdj("PNBTYPE2") = CmPayer.Value
        rwPaynAdj("PNBDATE") = TxDate.Value
        rwPaynAdj("IDPMTYPE") = CmPMType.Value

        ' A refund is stored as a negative amount, so it lowers the paid sums in Grid1Init and
        ' Grid2Init; Grid2FillPayNBillColumns negates it again so the grid shows it as positive.
        ' Entering 40 stores -40.
        If CmTransaction.Value = CN_REFUND_4 Then
            rwPaynAdj("REFUND") = True
            rwPaynAdj("CHECKNO") = CmCheck.Text
            rwPaynAdj("AMOUNT") = -TxAmount.Value
        Else
            rwPaynAdj("REFUND") = False
            rwPaynAdj("CHECKNO") = CmCheck.Text
            rwPaynAdj("AMOUNT") = TxAmount.Value
        End If
        rwPaynAdj("NOTE") = TxNote.Text.Trim

        rwPaynAdj("ISPRNNOTE") = ChIsPrnNote.Checked
        LsIsPrnNote = ChIsPrnNote.Checked
        rwPaynAdj("IDPAYTYPE") = CmType.Value
        'Table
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
        ' The details checkbox, like the print-note checkbox above, is also kept outside the row,
        ' so the next entry can start with the same choice.
        US.LsPaynAdjDetails = ChDetails.Checked

        ' The id that SaveRow returns links the co-pay result row to this transaction through
        ' IDTRANS.
        nIdRes = DM.PaynAdj.SaveRow(rwPaynAdj)

        If Not rwResult Is Nothing Then
            rwResult("IDTRANS") = nIdRes
            DM.CoPayResult.SaveRowById(rwResult, 0)
        End If

        ' Only a check picked from the list gets the amount recorded against it; a check number
        ' typed as free text is stored only in CHECKNO. Checks and CmCheck items share the same
        ' index, as CmCheckReLoad builds them.
        If CmCheck.SelectedIndex > -1 Then
            DM.Checks.SavePatientAmount(Checks(CmCheck.SelectedIndex), IdPatient, rwPaynAdj("ID"), TxAmount.Value)
        End If

        ' If the co-pay changed, the old one is recomputed as well as the new one, and the old one
        ' is skipped when it is unchanged so it is not done twice. Old 5 and new 0 updates 5; old
        ' 5 and new 7 updates both.
        nIdCoPayDB = rwPaynAdj("IDCOPAY")
        If (IdCoPayOld > 0) And (IdCoPayOld <> nIdCoPayDB) Then DM.UpdateCoPayBalance(IdCoPayOld)
        If nIdCoPayDB > 0 Then DM.UpdateCoPayBalance(nIdCoPayDB)
        ' The order matters: the paid flag is set first, then the claim balance and patient
        ' portion are read and stored, and a claim whose balance is zero gets its statement-show
        ' flag turned off. After that the patient balance and the claim flags are recomputed.
        DM.UpdateClaimPaidFlag(IdClaim)
        Balance = DM.GetClaimBalance(IdClaim)
        PatPort = DM.GetClaimPatPortion(IdClaim, IdPatient)
        nTotalCharge = Balance
        DM.SaveClaimBalances(IdClaim, Balance, PatPort)
        If Balance = 0 Then DM.SetClaimsStatShow(IdClaim, False)
        DM.UpdatePatientBalance(IdPatient)
        DM.CalcClaimPaynAdjFlags(IdClaim)

        FormMode = nNewFormMode

        ' The amount-due and total fields are cleared after saving, because their values belonged
        ' to the entry that was just saved.
        TxAmountDue.Value = 0
        TxAmountDue.Text = ""

        TxTotal.Value = 0
        TxTotal.Text = ""
        RF.RefreshData(RF.C_PaynAdj, 1)
        RF.RefreshData(RF.C_Checks, 1)

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds Grid1 from the services of the patient's claims that have a nonzero balance and are
    ''' not paid. It sorts by claim id and then service id, so each claim's rows are next to each
    ''' other, which Grid1UpdateFields needs. It returns False if the query gives Nothing.
    ''' </summary>
    Private Function Grid1Init() As Boolean
        Dim Balance As Decimal
        Dim BalanceNew As Decimal

        ' IsGrid1Filled stays False while the grid is being rebuilt, and the current row id is
        ' saved here and restored at the end so the selection survives the reload.
        IsGrid1Filled = False
        Grid1.SaveCurRowId()

        Grid1.DataSource = Nothing

        PatDef = DM.GetPatientDefData(IdPatient)

        dvGrid1Claims = DM.GetData("select TRANSACT.ID, TRANSACT.IDCLAIMS, TRANSACT.SERVFROM, " & _
                 "TRANSACT.IDDIAGNOS, DIAGNOS.CODE as _DIAGCODE, " & _
                 "TRANSACT.IDPROCCODE, PROCCODE.CODE as _PROCCODE, " & _
                 "TRANSACT.UNITSDAYS as UNIT " & _
                 "from TRANSACT left join DIAGNOS on TRANSACT.IDDIAGNOS=DIAGNOS.ID left join PROCCODE on TRANSACT.IDPROCCODE=PROCCODE.ID where TRANSACT.IDCLAIMS in " & _
                 "(select ID from CLAIMS where CLAIMS.BALANCE<>0 and !CLAIMS.PAID and CLAIMS.IDPATIENT=" & IdPatient.ToString.Trim & ") " & _
                 "order by 2,1")


        If dvGrid1Claims Is Nothing Then Return False
        ' These display columns are added empty and are filled by Grid1UpdateFields; _BALANCE is
        ' filled afterwards, and only on each claim's first row.
        dvGrid1Claims.Table.Columns.Add("_DOS")
        dvGrid1Claims.Table.Columns.Add("_DIAG")
        dvGrid1Claims.Table.Columns.Add("_PROC")
        dvGrid1Claims.Table.Columns.Add("_UNITS")
        dvGrid1Claims.Table.Columns.Add("_ISFIRSTSERV")
        dvGrid1Claims.Table.Columns.Add("_ISLASTSERV")
        dvGrid1Claims.Table.Columns.Add("_BALANCE")
        dvGrid1Claims.Table.Columns.Add("MDOS")
        Grid1UpdateFields()

        Grid1PatPortion = 0
        Dim dvClaimData As DataView
        Dim cnClaim As Decimal
        Dim nIdClaim As Integer
        Dim dAdjPntIdCLAIMS As DataView
        Dim cnAdjPnt As Decimal
        Dim row As DataRow
        ' Sums the total charges of the same set of open claims; the header balance is this sum
        ' minus the entry amounts below.
        dvClaimData = DM.GetData("select ID as IDCLAIMS, TOTALCHARG from CLAIMS where " & _
        "IDPATIENT=" & IdPatient.ToString & " and CLAIMS.BALANCE<>0 and !PAID ")
        For Each row In dvClaimData.Table.Rows
            Balance = Balance + row.Item("TOTALCHARG")
        Next
        ' Sums entry amounts per claim for types 1, 3, 4, 5, 6 and 7. With charges of 500 and
        ' summed amounts of 320, the header shows "$ 180.00".
        dAdjPntIdCLAIMS = DM.GetData("select IDCLAIMS, sum(AMOUNT) as AMOUNT from PAYNADJ where " & _
        "IDCLAIMS in (select ID from CLAIMS where IDPATIENT=" & IdPatient.ToString & " and CLAIMS.BALANCE<>0 and !PAID) " & _
        "and PNBTYPE in (1,3,4,5,6,7) " & _
        "group by 1")
        BalanceNew = 0
        For Each row In dAdjPntIdCLAIMS.Table.Rows
            BalanceNew = BalanceNew + row.Item("AMOUNT")
        Next

        Grid1PatPortion = DM.GetPatPortionPatient(IdPatient)
        TxGrid1Balance.Text = "$ " & (Balance - BalanceNew).ToString("###,##0.00")
        TxGrid1PatPortion.Text = "$ " & Grid1PatPortion.ToString("###,##0.00")

        ' Each claim's balance goes only on its first service row: TOTALCHARG minus that claim's
        ' summed amount. A charge of 200 with 150 summed shows "50.00", and a claim with no
        ' entries shows its full charge.
        For Each row In dvGrid1Claims.Table.Rows
            If row.Item("_ISFIRSTSERV") Then
                nIdClaim = row.Item("IDCLAIMS")
                cnClaim = 0
                For Each rrow As DataRow In dvClaimData.Table.Rows
                    If rrow.Item("IDCLAIMS") = nIdClaim Then
                        cnClaim = rrow.Item("TOTALCHARG")
                        Exit For
                    End If
                Next
                For Each rrow As DataRow In dAdjPntIdCLAIMS.Table.Rows
                    If rrow.Item("IDCLAIMS") = nIdClaim Then
                        cnClaim = cnClaim - rrow.Item("AMOUNT")
                        Exit For
                    End If
                Next
                row.Item("_BALANCE") = cnClaim.ToString("###,##0.00")
            End If
        Next

        row = DM.Patient.GetRowById1(IdPatient)
        LbPan.Text = row.Item("PAN")
        LbName.Text = DM.Patient.GetFullName(row)
        LbDOB.Text = row.Item("_DOB")

        Grid1.TableStyles(0).MappingName = dvGrid1Claims.Table.TableName
        ' Grid2Init reads column 3 as the claim id and column 9 as the date of service, and column
        ' 8 is right-aligned as the balance, so these columns must be added in this order.
        If Not IsGrid1Columns Then
            Grid1.AddTextColumn("ID", "", 0)
            Grid1.AddColumnLastRowInGroup("_ISLASTSERV")
            Grid1.AddColumnFirstRowInGroup("_ISFIRSTSERV")
            Grid1.AddGroupColumn("IDCLAIMS")
            Grid1.AddTextColumn("_DOS", "DoS", 65, 65, True)
            Grid1.AddTextColumn("_DIAG", "Diag", 60, 250, True)
            Grid1.AddTextColumn("_PROC", "Proc", 60, 250, True)
            Grid1.AddTextColumn("_UNITS", "Units", 60, 250, True)
            Grid1.AddTextColumn("_BALANCE", "Balance   ", 65, 250, True)
            Grid1.AddTextColumn("MDOS", "", 0)
            Grid1.TableStyles(0).GridColumnStyles(8).Alignment = HorizontalAlignment.Right
        End If
        Grid1.DataSource = dvGrid1Claims
        Grid1.TableStyles(0).AllowSorting = False
        Grid1.TableStyles(0).GridLineStyle = DataGridLineStyle.None
        Grid1.HideHorizScrollBar()
        IsGrid1Columns = True
        Grid1.RestoreCurRowId()
        Grid1.ResizeColumns()

        IsGrid1Filled = True

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the check combo from the checks that have a balance, each shown as "name -
    ''' $balance", and selects the check linked to IdPaynAdj. If no listed check is linked, the
    ''' combo shows sCheckNo as free text. New entries pass 0 and an empty string.
    ''' </summary>
    Private Sub CmCheckReLoad(ByVal IdPaynAdj As Integer, ByVal sCheckNo As String)

        CmCheck.Text = ""
        Checks = DM.Checks.GetChecksWithBalance
        Dim i As Integer
        Dim id As Integer = DM.Checks.GetIdCheckByIdPaynAdj(IdPaynAdj)
        CmCheck.Items.Clear()
        Dim nSel As Integer = -1
        For i = 0 To Checks.Count - 1
            CmCheck.Items.Add(Checks(i).Name.Trim & " - $" & Checks(i).Balance.ToString)
            If Checks(i).Id = id Then nSel = CmCheck.Items.Count - 1
        Next
        CmCheck.SelectedIndex = nSel
        If nSel = -1 Then CmCheck.Text = sCheckNo
    End Sub

    ''' <summary>
    ''' Loads Grid2 with the entries of the claim selected in Grid1 and computes that claim's
    ''' balance. With no Grid1 row it clears every editing control and returns False.
    ''' </summary>
    Private Function Grid2Init() As Boolean

        Grid2.SaveCurRowId()
        Grid2.DataSource = Nothing
        If Grid1.CurrentRowIndex < 0 Then
            TxGrid2Balance.Text = "$ 0.00"
            TxGrid2PatPortion.Text = "$ 0.00"
            TxDate.Text = ""
            CmType.Value = -1
            CmTransaction.Value = -1
            CmCoPay.Value = -1
            CmPayer.Value = -1
            CmPMType.Value = -1

            ' With no current row there is no linked check, so the combo is loaded empty;
            ' otherwise the row's own check is reselected.
            If rwPaynAdj Is Nothing Then CmCheckReLoad(0, "") Else CmCheckReLoad(rwPaynAdj("ID"), rwPaynAdj("CHECKNO"))

            TxNote.Text = ""
            ClearTableDetails()

            TxAmount.Value = 0
            TxAmount.Text = ""

            TxAmountDue.Value = 0
            TxAmountDue.Text = ""

            TxTotal.Value = 0
            TxTotal.Text = ""

            Return False
        End If

        Cursor = Cursors.WaitCursor

        ' The columns read here are the claim id and the date of service, in the order Grid1Init
        ' added them.
        IdClaim = Grid1.Item(Grid1.CurrentRowIndex, 3)
        ServiceDate = Grid1.Item(Grid1.CurrentRowIndex, 9)
        If IdClaim < 1 Then Return False

        dvGrid2PaynAdj = DM.GetData("select * from PAYNADJ where IDCLAIMS=" & IdClaim.ToString)
        If dvGrid2PaynAdj Is Nothing Then Return False
        dvGrid2PaynAdj.Table.Columns.Add("_PNBTYPE")
        dvGrid2PaynAdj.Table.Columns.Add("_PNBDATE")
        dvGrid2PaynAdj.Table.Columns.Add("_PNBTYPE2")
        dvGrid2PaynAdj.Table.Columns.Add("_PNBTYPE3")
        dvGrid2PaynAdj.Table.Columns.Add("_AMOUNT")
        dvGrid2PaynAdj.Table.Columns.Add("_ORDER")
        Grid2FillPayNBillColumns()

        Dim mDataView As DataView
        mDataView = DM.GetData("select TOTALCHARG, DOS ,IDRENDPROV, NOTBILLPAT from CLAIMS where ID=" & IdClaim.ToString)
        Dim nIdRendProv As Integer
        Dim mRendProvDataRow As DataRow
        ' Exactly one claim row is expected. If there is any other count, the charge is 0 and the
        ' date label shows the 1899-12-30 value, which this code uses as its empty date;
        ' NotBillPat then keeps its previous value.
        If mDataView.Count = 1 Then
            Grid2TotalCharge = mDataView(0).Item("TOTALCHARG")
            LbDOS.Text = FieldDateToString(CDate(mDataView(0).Item("DOS")))
            nIdRendProv = mDataView(0).Item("IDRENDPROV")
            mRendProvDataRow = DM.Phys.GetRowById2(nIdRendProv)
            If mRendProvDataRow Is Nothing Then
                LbRendProv.Text = ""
            Else
                LbRendProv.Text = DM.Phys.GetFullName(mRendProvDataRow)
            End If
            NotBillPat = mDataView(0).Item("NOTBILLPAT")
        Else
            Grid2TotalCharge = 0
            LbDOS.Text = FieldDateToString(New Date(1899, 12, 30))
            LbRendProv.Text = ""
        End If

        ' Paid is the sum of payments, adjustments, refunds (already negative), co-pays, billed
        ' deductibles and deductible payments; billed, document, reassign and
        ' patient-responsibility entries are not counted. A charge of 300 with a payment of 200,
        ' an adjustment of 50 and a refund of -20 gives a paid sum of 230 and a balance of 70.
        Grid2Paid = 0
        Dim row As DataRow
        For Each row In dvGrid2PaynAdj.Table.Rows
            Select Case row.Item("PNBTYPE")
                Case CN_PAYMENT_1
                    Grid2Paid = Grid2Paid + row.Item("AMOUNT")
                Case CN_BILLED_2
                Case CN_ADJUSTMENTS_3
                    Grid2Paid = Grid2Paid + row.Item("AMOUNT")
                Case CN_REFUND_4
                    Grid2Paid = Grid2Paid + row.Item("AMOUNT")
                Case CN_COPAY_5
                    Grid2Paid = Grid2Paid + row.Item("AMOUNT")
                Case CN_DEDUCTIBLE_BILLED_6
                    Grid2Paid = Grid2Paid + row.Item("AMOUNT")
                Case CN_DOCUMENT_7
                Case CN_REASSIGN_8
                Case CN_DEDUCTIBLE_PAYMENT_9
                    Grid2Paid = Grid2Paid + row.Item("AMOUNT")
                Case CN_PAT_RESPONSIBILITY_10
                Case Else
                    mse("Er349:" & CType(row.Item("PNBTYPE"), Integer).ToString)
            End Select
        Next
        Grid2Balance = Grid2TotalCharge - Grid2Paid
        Grid2PatPortion = DM.GetClaimPatPortion(IdClaim, IdPatient)

        TxGrid2Balance.Text = "$ " & Grid2Balance.ToString("###,##0.00")
        TxGrid2PatPortion.Text = "$ " & Grid2PatPortion.ToString("###,##0.00")

        Grid2.TableStyles(0).MappingName = dvGrid2PaynAdj.Table.TableName
        ' Column 5 is the amount, counted in the order the columns are added below.
        If Not IsGrid2Columns Then
            Grid2.AddTextColumn("ID", "", 0)
            Grid2.AddTextColumn("_PNBDATE", "Date", 65)
            Grid2.AddTextColumn("_PNBTYPE2", "Payer", 60, 1000)
            Grid2.AddTextColumn("_PNBTYPE", "Transaction", 60, 1000)
            Grid2.AddTextColumn("_PNBTYPE3", "Type", 80)
            Grid2.AddTextColumn("_AMOUNT", "Amount", 60)
            Grid2.AddTextColumn("CHECKNO", "Check", 80)
            Grid2.TableStyles(0).GridColumnStyles(5).Alignment = HorizontalAlignment.Right
            Grid2.TableStyles(0).AllowSorting = False
        End If
        Grid2.DataSource = dvGrid2PaynAdj
        ' Sorting by the computed _ORDER key puts newer dates first, and within one date the
        ' higher ids first.
        dvGrid2PaynAdj.Sort = "_ORDER"
        IsGrid2Columns = True
        IsGrid2Filled = True
        Grid2.RestoreCurRowId()
        Grid2.ResizeColumns()
        LoadDataBill()
        Cursor = Cursors.Default
        Return True
    End Function

    ''' <summary>
    ''' Fills the display columns of Grid1 and marks the first and last service row of each claim.
    ''' This depends on the rows being sorted by claim. For claims 7, 7, 9 the first-row flags are
    ''' True, False, True and the last-row flags are False, True, True.
    ''' </summary>
    Private Sub Grid1UpdateFields()

        Dim mRow As DataRow = Nothing
        Dim mLastRow As DataRow = Nothing
        Dim nIdClaims As Integer = -1

        For Each mRow In dvGrid1Claims.Table.Rows
            mRow.Item("_ISLASTSERV") = False
            ' 1899-12-30 stands for "no date" and is shown as an empty date mask.
            If CType(mRow.Item("SERVFROM"), Date) = New Date(1899, 12, 30) Then
                mRow.Item("_DOS") = "  /  /    "
                mRow.Item("MDOS") = New Date(1899, 12, 30)
            Else
                mRow.Item("_DOS") = CType(mRow.Item("SERVFROM"), Date).ToString("MM/dd/yyyy")
                mRow.Item("MDOS") = CType(mRow.Item("SERVFROM"), Date)
            End If

            If mRow.Item("_PROCCODE") Is DBNull.Value Then mRow.Item("_PROC") = "" Else mRow.Item("_PROC") = mRow.Item("_PROCCODE")
            If mRow.Item("_DIAGCODE") Is DBNull.Value Then mRow.Item("_DIAG") = "" Else mRow.Item("_DIAG") = mRow.Item("_DIAGCODE")

            mRow.Item("_UNITS") = CType(mRow.Item("UNIT"), Integer).ToString("##,##0")

            ' nIdClaims starts at -1, so the first row always begins a group; whenever the claim
            ' changes, the row before it is marked as the last one of its claim.
            If nIdClaims = mRow.Item("IDCLAIMS") Then
                mRow.Item("_ISFIRSTSERV") = False
            Else
                mRow.Item("_ISFIRSTSERV") = True
                nIdClaims = mRow.Item("IDCLAIMS")
                If Not mLastRow Is Nothing Then mLastRow.Item("_ISLASTSERV") = True
            End If

            mRow.Item("_BALANCE") = ""
            mLastRow = mRow

        Next

        ' The loop never closes the final claim's group, so its last row is marked here.
        If Not mLastRow Is Nothing Then mLastRow.Item("_ISLASTSERV") = True

    End Sub

    ''' <summary>
    ''' Sets the display text for each Grid2 row: the formatted amount, the type, transaction and
    ''' payer names, and a sort key.
    ''' </summary>
    Private Sub Grid2FillPayNBillColumns()
        Dim dvPayType As DataView
        dvPayType = DM.GetData("select * from PAYTYPE")
        Dim mRow As DataRow
        Dim sOrder As String
        For Each mRow In dvGrid2PaynAdj.Table.Rows
            mRow.Item("_AMOUNT") = CType(mRow.Item("AMOUNT"), Decimal).ToString("###,##0.00")
            mRow.Item("_PNBTYPE3") = GetName(dvPayType, CInt(mRow.Item("IDPAYTYPE")))
            Select Case mRow.Item("PNBTYPE")
                Case CN_PAYMENT_1
                    mRow.Item("_PNBTYPE") = "Payment"
                Case CN_BILLED_2
                    mRow.Item("_PNBTYPE") = "Billed"
                Case CN_ADJUSTMENTS_3
                    mRow.Item("_PNBTYPE") = "Adjustments"
                Case CN_REFUND_4
                    mRow.Item("_PNBTYPE") = "Refund"
                    mRow.Item("_PNBTYPE3") = ""
                    mRow.Item("_AMOUNT") = (-CType(mRow.Item("AMOUNT"), Decimal)).ToString("###,##0.00")
                Case CN_COPAY_5
                    mRow.Item("_PNBTYPE") = "Co-Pay"
                Case CN_DEDUCTIBLE_BILLED_6
                    mRow.Item("_PNBTYPE") = "Deduc-Bill"
                Case CN_DOCUMENT_7
                    mRow.Item("_PNBTYPE") = "Document"
                Case CN_REASSIGN_8
                    mRow.Item("_PNBTYPE") = "Reassign"
                Case CN_DEDUCTIBLE_PAYMENT_9
                    mRow.Item("_PNBTYPE") = "Deduc-Pay"
                Case CN_PAT_RESPONSIBILITY_10
                    mRow.Item("_PNBTYPE") = "Pat Respons"
                Case Else
                    mse("Er290")
                    mRow.Item("_PNBTYPE") = "?"
            End Select
            ' The key is the date parts subtracted from 9999 and 99, followed by 99999999 minus
            ' the id, so a plain ascending sort gives the newest entries first. Month 12 gives 87
            ' and month 1 gives 98, so those parts always have two digits. Id 123 gives
            ' "99999876".
            sOrder = (99999999 - CType(mRow.Item("ID"), Integer)).ToString("00000000")
            If CType(mRow.Item("PNBDATE"), Date) = New Date(1899, 12, 30) Then
                mRow.Item("_PNBDATE") = "  /  /    "
                ' An empty date gets the prefix "99999999", which sorts after every real date, so
                ' such entries come last.
                sOrder = "99999999" & sOrder
            Else
                mRow.Item("_PNBDATE") = CType(mRow.Item("PNBDATE"), Date).ToString("MM/dd/yyyy")
                sOrder = (9999 - CType(mRow.Item("PNBDATE"), Date).Year).ToString("####") & (99 - CType(mRow.Item("PNBDATE"), Date).Month).ToString("##") & _
                    (99 - CType(mRow.Item("PNBDATE"), Date).Day).ToString("##") & sOrder
            End If
            Select Case mRow.Item("PNBTYPE2")
                Case CN_PRIMARY_1
                    mRow.Item("_PNBTYPE2") = "Primary"
                Case CN_SECONDARY_2
                    mRow.Item("_PNBTYPE2") = "Secondary"
                Case CN_TERTIARY_6
                    mRow.Item("_PNBTYPE2") = "Tertiary"
                Case CN_INDEPENDENT_7
                    mRow.Item("_PNBTYPE2") = "Independent"
                Case CN_PATIENT_3
                    mRow.Item("_PNBTYPE2") = "Patient"
                Case CN_LAWYER_4
                    mRow.Item("_PNBTYPE2") = "Lawyer"
                ' For a document entry IDPAYTYPE holds a document id, so the type column shows the
                ' document name and the payer column is left blank.
                Case CN_DOCS_5
                    mRow.Item("_PNBTYPE2") = ""
                    mRow.Item("_PNBTYPE3") = DM.PatDocs.GetDocName(mRow.Item("IDPAYTYPE"))
                Case Else
                    mse("Er452:" & CType(mRow.Item("PNBTYPE2"), Integer).ToString)
                    mRow.Item("_PNBTYPE2") = "?"
            End Select
            mRow.Item("_ORDER") = sOrder
        Next

    End Sub

    ''' <summary>
    ''' Finds the row in dv whose ID equals id by a linear scan and returns its NAME; if none
    ''' matches, it returns an empty string.
    ''' </summary>
    Private Function GetName(ByRef dv As DataView, ByRef id As Integer) As String
        Dim mRow As DataRow
        GetName = ""
        For Each mRow In dv.Table.Rows
            If CType(mRow.Item("ID"), Integer) = id Then
                GetName = mRow.Item("NAME")
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Starts a new entry for the selected claim; it does nothing when Grid1 has no current row.
    ''' The cursor moves to the type combo or the date field, depending on IsPressedSaveAdj.
    ''' </summary>
    Private Sub Grid2AddItem()
        If Grid1.CurrentRowIndex < 0 Then Exit Sub
        FormMode = C_NEW
        LoadDataBill()
        CalcTotals()
        SetControls()
        If IsPressedSaveAdj Then CmType.Focus() Else TxDate.Focus()
    End Sub
    ''' <summary>
    ''' Puts the selected Grid2 entry into edit mode. The check combo is reloaded after SetControls
    ''' so this entry's check is selected, and FirstAmount and the trimmed transaction text are
    ''' captured as they are when editing starts.
    ''' </summary>
    Private Sub Grid2EditItem()
        If Grid2.CurrentRowIndex < 0 Then Exit Sub
        FormMode = C_EDIT
        CalcTotals()
        SetControls()
        CmCheckReLoad(rwPaynAdj("ID"), rwPaynAdj("CHECKNO"))
        FAmountValue = FirstAmount
        FTransactionValue = Trim(CmTransaction.Text)
        TxDate.Focus()
    End Sub

    ''' <summary>
    ''' Shows the current entry in the form without changing the form mode.
    ''' </summary>
    Private Sub Grid2ShowItem()
        LoadDataBill()
        CalcTotals()
        SetControls()
    End Sub

End Class
