Imports System.IO
Imports ZENTEVEL.Tests.PaymentsFixture

''' <summary>
''' What the payments tests need, on the start tests' data folder (StartFixture): the program's
''' globals a running program has (demo licence, logged user, main window), a provider, an
''' insurance, a procedure code and a state. Each test takes a patient of its own (NewPatient)
''' with a saved claim (NewClaim), so balances of one test never reach another.
''' </summary>
Friend NotInheritable Class PaymentsFixture
    Private Shared IsReady As Boolean = False
    Friend Shared IdProvider, IdInsur, IdProc, IdState As Integer

    Friend Shared Sub Init()
        StartFixture.Init()
        If LC Is Nothing Then LC = New License(Path.Combine(StartFixture.DataDir, "NOKEY.key"))
        Assert.True(SC.Login("demo", "demo"))
        ' Made again when another test closed it.
        Using oAnswer As New ModalAnswer(Sub(f) f.Close())
            StartFixture.OpenMainWindow()
        End Using
        If IsReady Then Return
        IdProvider = AddRow("PHYS", "CODE", "PAYPROV", "LASTNAME", "Payne", "FIRSTNAME", "Paula", "PROVIDER", True)
        IdInsur = AddRow("INSUR", "CODE", "PAYINS", "NAME", "Payments Insurance", "BILLTYPE", "Paper")
        IdProc = AddRow("PROCCODE", "CODE", "99214", "NAME", "Office visit, longer", "DOLLARS", 100D)
        IdState = AddRow("STATES", "CODE", "OH", "NAME", "Ohio")
        IsReady = True
    End Sub

    ''' <summary>
    ''' A new row of the table with empty fields (as the program makes them) and the values given
    ''' as name, value pairs; returns its new ID.
    ''' </summary>
    Friend Shared Function AddRow(ByVal sTable As String, ByVal ParamArray aValues() As Object) As Integer
        Dim ds As New bsDbfDataset(sTable)
        Dim rw As DataRow = ds.GetRowAddById(0)
        For i As Integer = 0 To aValues.Length - 1 Step 2
            rw(CStr(aValues(i))) = aValues(i + 1)
        Next
        Return ds.SaveRowById(rw, 0)
    End Function

    ''' <summary>
    ''' A patient with an address, the provider and the insurance as primary, its two rows
    ''' written as DM.Patient.SaveRowById writes them.
    ''' </summary>
    Friend Shared Function NewPatient(ByVal sLastName As String) As Integer
        Dim rw1 As DataRow = New bsDbfDataset("PATIENT1").GetRowAddById(0)
        Dim rw2 As DataRow = New bsDbfDataset("PATIENT2").GetRowAddById(0)
        rw1("LASTNAME") = sLastName : rw1("FIRSTNAME") = "Pat" : rw1("PAN") = (7000 + DM.GetData("select ID from PATIENT1").Count).ToString
        rw1("_DOB") = "03/04/1975"
        rw2("ADDRESS1") = "12 Elm Street" : rw2("CITY") = "Columbus" : rw2("ZIPCODE") = "43004"
        rw2("IDSTATE") = IdState : rw2("SEX") = "F" : rw2("DOB") = New Date(1975, 3, 4)
        rw2("IDPHYSPROV") = IdProvider
        Dim IdPatient As Integer = PK.GetNewId
        rw1("ID") = IdPatient : rw2("ID") = IdPatient
        DS.GetInsertCommand("PATIENT1", rw1, IdPatient, DM.GetConnection).ExecuteNonQuery()
        DS.GetInsertCommand("PATIENT2", rw2, IdPatient, DM.GetConnection).ExecuteNonQuery()
        AddRow("INSURDETAILS", "IDPATIENT", IdPatient, "INSTYPE", "Primary", "ISACTIVE", True, "IDINSUR", IdInsur, "IDNO", "PAY123")
        Return IdPatient
    End Function

    ''' <summary>
    ''' A saved claim of one service line of nCharge, dated a week ago, with its balance as the
    ''' claim form leaves it.
    ''' </summary>
    Friend Shared Function NewClaim(ByVal IdPatient As Integer, ByVal nCharge As Decimal) As Integer
        Dim dDos As Date = Today.AddDays(-7)
        Dim IdClaim As Integer = AddRow("CLAIMS", "IDPATIENT", IdPatient, "IDRENDPROV", IdProvider, "IDINSUR", IdInsur, "DOS", dDos, "TOTALCHARG", nCharge, "ANESFROM", "  :  ", "ANESTO", "  :  ")
        AddRow("TRANSACT", "IDCLAIMS", IdClaim, "IDPATIENT", IdPatient, "IDPROCCODE", IdProc, "SERVFROM", dDos, "SERVTO", dDos, "UNITSCHARG", nCharge, "UNITSDAYS", 1D)
        DM.UpdateClaimBalances(IdClaim, IdPatient)
        Return IdClaim
    End Function

    Friend Shared Function ClaimBalanceOf(ByVal IdClaim As Integer) As Decimal
        Return CDec(DM.Claims.GetRowById2(IdClaim)("BALANCE"))
    End Function

    Friend Shared Function PatientBalance(ByVal IdPatient As Integer) As Decimal
        Return CDec(DM.GetDataRow("select BALANCE from PATIENT2 where ID=" & IdPatient.ToString)("BALANCE"))
    End Function

    Friend Shared Function PaynAdjRows(ByVal IdClaim As Integer) As DataView
        Return DM.GetData("select * from PAYNADJ where IDCLAIMS=" & IdClaim.ToString & " order by ID")
    End Function

    ''' <summary>
    ''' A patient's credit (co-pay paid ahead) as the Credit screen's Add leaves it.
    ''' </summary>
    Friend Shared Function NewCredit(ByVal IdPatient As Integer, ByVal nAmount As Decimal) As Integer
        Dim rw As DataRow = DM.CoPay.GetRowAddById(0)
        rw("DATE") = Today
        rw("IDPATIENT") = IdPatient
        rw("AMOUNT") = nAmount
        rw("BALANCE") = nAmount
        rw("IDPMTYPE") = CN_CASH_1
        Return DM.CoPay.SaveRowById(rw, 0)
    End Function

    ''' <summary>
    ''' The new MDI children of the main window since aBefore, of type T.
    ''' </summary>
    Friend Shared Function NewChild(Of T As Form)(ByVal aBefore As List(Of Form)) As T
        For Each f As Form In oFrMain.MdiChildren
            If TypeOf f Is T AndAlso Not aBefore.Contains(f) Then Return CType(f, T)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The pages a report preview (RepSys) renders, counted by printing its document to a
    ''' preview controller.
    ''' </summary>
    ''' <summary>
    ''' As the menu does before a report: a printer is there and is the one the reports use (the
    ''' first time the program says it takes the default printer and opens the reports set-up).
    ''' </summary>
    Friend Shared Sub CheckPrinter()
        Using oAnswer As New ModalAnswer(Sub(f) If TypeOf f Is FrReportsSetup Then f.Close())
            Assert.True(Main.IsInstalledPrinters())
        End Using
    End Sub

    Friend Shared Function PreviewPages(ByVal fr As FrPreviewRepSys) As Integer
        Dim Pages As New Drawing.Printing.PreviewPrintController
        fr.PreviewControl.Document.PrintController = Pages
        fr.PreviewControl.Document.Print()
        Return Pages.GetPreviewPageInfo().Length
    End Function
End Class

''' <summary>
''' Payments, adjustments, refunds, co-pays and checks on claims, statements
''' and labels, through the program's own windows; and the balance rules they rest on.
''' </summary>
<Collection("ZENTEVEL program")>
Public Class PaymentsTests
    Implements IDisposable

    Private Answer As ModalAnswer
    Private OnModal As Action(Of Form)

    Public Sub New()
        Answer = New ModalAnswer(Sub(f) If OnModal IsNot Nothing Then OnModal(f))
        PaymentsFixture.Init()
        ' A dialog a failed test left behind keeps the main window disabled under mono.
        oFrMain.Enabled = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answer.Dispose()
    End Sub

    ''' <summary>
    ''' Payments and Adjustments [73] for the patient: the list shows the patient (an open
    ''' claim), Open shows the patient's payments window (an MDI child, as the menu runs it).
    ''' </summary>
    Private Function OpenPayments(ByVal IdPatient As Integer) As FrPatPaynAdj
        Dim frList As New FrPayAdjustments(IdPatient, "Pat", False)
        frList.Show()
        Assert.Equal(0, frList.Grid1.CurrentRowIndex)
        Assert.Equal(IdPatient, CInt(frList.Grid1.Item(0, 0)))
        Dim aBefore As New List(Of Form)(oFrMain.MdiChildren)
        frList.OpenItem()
        frList.Close()
        Dim fr As FrPatPaynAdj = NewChild(Of FrPatPaynAdj)(aBefore)
        Assert.NotNull(fr)
        Return fr
    End Function

    ''' <summary>
    ''' Add, the payer, transaction and amount (a payment type and adjustment type where asked),
    ''' Save: one entry on the claim the window stands on.
    ''' </summary>
    Private Sub Post(ByVal fr As FrPatPaynAdj, ByVal nPayer As Integer, ByVal nTran As Integer, ByVal nAmount As Decimal, Optional ByVal nPMType As Integer = 0, Optional ByVal nType As Integer = 0)
        Assert.True(fr.BtAdd.CanSelect, "Add: enabled " & fr.BtAdd.Enabled & ", main window enabled " & oFrMain.Enabled & ", window enabled " & fr.Enabled & ", claim row " & fr.Grid1.CurrentRowIndex)
        fr.BtAdd.PerformClick()
        Assert.True(fr.BtSave.Enabled)
        fr.CmPayer.Value = nPayer
        fr.CmTransaction.Value = nTran
        If nPMType > 0 Then fr.CmPMType.Value = nPMType
        If nType > 0 Then fr.CmType.Value = nType
        fr.TxAmount.Value = nAmount
        fr.BtSave.PerformClick()
        Assert.False(fr.BtSave.Enabled)
    End Sub

    ' On a saved claim a primary payment and an adjustment lower the claim's balance by
    ' both; the claim, patient and window show it, and the claim's paid/adjusted flags are set.
    <Fact>
    Public Sub PrimaryPaymentAndAdjustmentLowerTheBalance()
        Dim IdPatient As Integer = NewPatient("Paymentone")
        Dim IdClaim As Integer = NewClaim(IdPatient, 100D)
        Dim IdAdjType As Integer = AddRow("PAYTYPE", "NAME", "Contractual")
        Assert.Equal(100D, ClaimBalanceOf(IdClaim))

        Dim fr As FrPatPaynAdj = OpenPayments(IdPatient)
        Post(fr, CN_PRIMARY_1, CN_PAYMENT_1, 60D, CN_CHECK_2)
        Assert.Equal(40D, ClaimBalanceOf(IdClaim))
        Post(fr, CN_PRIMARY_1, CN_ADJUSTMENTS_3, 15D, 0, IdAdjType)
        Assert.Equal(25D, ClaimBalanceOf(IdClaim))
        Assert.Equal(25D, PatientBalance(IdPatient))
        Assert.Equal("$ 25.00", fr.TxGrid2Balance.Text)
        fr.Close()

        Dim dv As DataView = PaynAdjRows(IdClaim)
        Assert.Equal(2, dv.Count)
        Assert.Equal(CN_PAYMENT_1, CInt(dv(0)("PNBTYPE")))
        Assert.Equal(CN_PRIMARY_1, CInt(dv(0)("PNBTYPE2")))
        Assert.Equal(CN_CHECK_2, CInt(dv(0)("IDPMTYPE")))
        Assert.Equal(60D, CDec(dv(0)("AMOUNT")))
        Assert.Equal(CN_ADJUSTMENTS_3, CInt(dv(1)("PNBTYPE")))
        Assert.Equal(IdAdjType, CInt(dv(1)("IDPAYTYPE")))
        Dim rwClaim As DataRow = DM.Claims.GetRowById2(IdClaim)
        Assert.True(CBool(rwClaim("ISPRIPAID")))
        Assert.True(CBool(rwClaim("ISPRIADJ")))
        Assert.False(CBool(rwClaim("PAID")))
    End Sub

    ' A refund on the claim is kept negative and puts its amount back on the balance.
    <Fact>
    Public Sub RefundRaisesTheBalance()
        Dim IdPatient As Integer = NewPatient("Refundone")
        Dim IdClaim As Integer = NewClaim(IdPatient, 80D)
        Dim fr As FrPatPaynAdj = OpenPayments(IdPatient)
        Post(fr, CN_PATIENT_3, CN_PAYMENT_1, 50D, CN_CASH_1)
        Assert.Equal(30D, ClaimBalanceOf(IdClaim))
        Post(fr, CN_PATIENT_3, CN_REFUND_4, 10D)
        Assert.Equal(40D, ClaimBalanceOf(IdClaim))
        Assert.Equal(40D, PatientBalance(IdPatient))
        fr.Close()
        Dim dv As DataView = PaynAdjRows(IdClaim)
        Assert.Equal(2, dv.Count)
        Assert.Equal(CN_REFUND_4, CInt(dv(1)("PNBTYPE")))
        Assert.True(CBool(dv(1)("REFUND")))
        Assert.Equal(-10D, CDec(dv(1)("AMOUNT")))
    End Sub

    ' A patient's payment on a claim not billed to the patient, kept with Save in the
    ' form's question, is written to the audit trail as every other save is.
    <Fact>
    Public Sub NotBilledPaymentIsAudited()
        Dim IdPatient As Integer = NewPatient("Notbilled")
        Dim IdClaim As Integer = NewClaim(IdPatient, 100D)
        DM.Execute("update CLAIMS set NOTBILLPAT=.T. where ID=" & IdClaim.ToString)
        Dim fr As FrPatPaynAdj = OpenPayments(IdPatient)
        OnModal = Sub(f) If TypeOf f Is FrSaveNotBillPat Then CType(f, FrSaveNotBillPat).BsBtSave1.PerformClick()
        Post(fr, CN_PATIENT_3, CN_PAYMENT_1, 30D, CN_CASH_1)
        OnModal = Nothing
        fr.Close()
        Assert.Equal(70D, ClaimBalanceOf(IdClaim))
        Assert.Equal(1, DM.GetData("select ID from AUDITTRAIL where IDPATIENT=" & IdPatient.ToString).Count)
    End Sub

    ' A payment with no amount is refused with the form's own message and posts nothing.
    <Fact>
    Public Sub PaymentWithNoAmountIsRefused()
        Dim IdPatient As Integer = NewPatient("Emptyamount")
        Dim IdClaim As Integer = NewClaim(IdPatient, 50D)
        Dim fr As New FrPaynAdjBatch(IdPatient)
        fr.Show()
        fr.CmPayer.Value = CN_PRIMARY_1
        fr.CmTransaction.Value = CN_PAYMENT_1
        fr.CmPMType.Value = CN_CASH_1
        fr.TxAmount.Value = 0D
        Dim nShown As Integer = MessageBoxes.Shown.Count
        fr.BtSave.PerformClick()
        Assert.Equal(nShown + 1, MessageBoxes.Shown.Count)
        Assert.Equal("Amount is empty!", MessageBoxes.LastShown())
        Assert.Equal(0, PaynAdjRows(IdClaim).Count)
        Assert.Equal(50D, ClaimBalanceOf(IdClaim))

        ' With an amount the same form posts it.
        fr.TxAmount.Value = 20D
        fr.BtSave.PerformClick()
        Assert.Equal(1, PaynAdjRows(IdClaim).Count)
        Assert.Equal(30D, ClaimBalanceOf(IdClaim))
    End Sub

    ' A co-pay taken from the patient's credit lowers the claim and uses up the credit.
    <Fact>
    Public Sub CoPayFromCreditLowersClaimAndCredit()
        Dim IdPatient As Integer = NewPatient("Copayone")
        Dim IdClaim As Integer = NewClaim(IdPatient, 100D)
        Dim IdCredit As Integer = NewCredit(IdPatient, 30D)

        Dim fr As FrPatPaynAdj = OpenPayments(IdPatient)
        fr.BtAdd.PerformClick()
        fr.CmPayer.Value = CN_PATIENT_3
        fr.CmTransaction.Value = CN_COPAY_5
        ' The credit picked fills in its amount and payment type.
        fr.CmCoPay.Value = IdCredit
        Assert.Equal(30D, fr.TxAmount.Value)
        Assert.Equal(CN_CASH_1, fr.CmPMType.Value)
        Dim nShown As Integer = MessageBoxes.Shown.Count
        fr.BtSave.PerformClick()
        Assert.True(nShown = MessageBoxes.Shown.Count, MessageBoxes.LastShown())
        Assert.False(fr.BtSave.Enabled)
        fr.Close()

        Assert.Equal(70D, ClaimBalanceOf(IdClaim))
        Dim dv As DataView = PaynAdjRows(IdClaim)
        Assert.Equal(1, dv.Count)
        Assert.Equal(CN_COPAY_5, CInt(dv(0)("PNBTYPE")))
        Assert.Equal(IdCredit, CInt(dv(0)("IDCOPAY")))
        Assert.Equal(30D, CDec(dv(0)("COPAYAMO")))
        Assert.Equal(0D, CDec(DM.CoPay.GetRowById2(IdCredit)("BALANCE")))
        Assert.True(CBool(DM.Claims.GetRowById2(IdClaim)("ISPATPAID")))
    End Sub

    ' The patient's credit is refunded from the Credit screen; its balance drops by the
    ' refund.
    <Fact>
    Public Sub CreditRefundLowersTheCredit()
        Dim IdPatient As Integer = NewPatient("Creditrefund")
        Dim IdCredit As Integer = NewCredit(IdPatient, 40D)
        Dim frCredit As New FrCoPay(IdPatient, "7001", "Creditrefund, Pat", "03/04/1975")
        frCredit.Show()
        OnModal = Sub(f)
                      Dim fr As FrRefundEdit = TryCast(f, FrRefundEdit)
                      If fr Is Nothing Then Return
                      ' 15 of the credit is refunded.
                      fr.TxAmount.Value = 15D
                      fr.TxCheck.Text = "R-15"
                      fr.BtSave.PerformClick()
                  End Sub
        frCredit.BtRefund.PerformClick()
        OnModal = Nothing
        frCredit.Close()
        Dim rw As DataRow = DM.CoPay.GetRowById2(IdCredit)
        Assert.Equal(15D, CDec(rw("REFUND")))
        Assert.Equal(25D, CDec(rw("BALANCE")))
        Assert.Equal("R-15", CStr(rw("CHECKNO")).Trim)
    End Sub

    ' A credit that was partly used keeps what is left of it when it is edited and
    ' saved (the edit used to set BALANCE back to the whole AMOUNT).
    <Fact>
    Public Sub EditingAUsedCreditKeepsItsBalance()
        Dim IdPatient As Integer = NewPatient("Creditedit")
        Dim IdCredit As Integer = NewCredit(IdPatient, 40D)
        ' 15 of the credit paid a claim.
        DM.Execute("update COPAY set BALANCE=25 where ID=" & IdCredit.ToString)
        Dim fr As New FrCopayEdit(IdCredit, IdPatient, "7001", "Creditedit, Pat", "03/04/1975")
        fr.Show()
        fr.TxCheck.Text = "C-40"
        fr.BtSave.PerformClick()
        Dim rw As DataRow = DM.CoPay.GetRowById2(IdCredit)
        Assert.Equal(40D, CDec(rw("AMOUNT")))
        Assert.Equal(25D, CDec(rw("BALANCE")))
        Assert.Equal(IdPatient, CInt(rw("IDPATIENT")))
    End Sub

    ' A check entered in Checks pays a claim; the check's balance keeps what is left.
    <Fact>
    Public Sub CheckPaysAClaim()
        Dim IdPatient As Integer = NewPatient("Checkpay")
        Dim IdClaim As Integer = NewClaim(IdPatient, 90D)

        Dim frChecks As New FrChecks
        frChecks.Show()
        Dim aBefore As New List(Of Form)(oFrMain.MdiChildren)
        frChecks.AddItem()
        Dim frEdit As FrCheckEdit = NewChild(Of FrCheckEdit)(aBefore)
        Assert.NotNull(frEdit)
        frEdit.TxDate.Value = Today
        frEdit.TxCheck.Text = "CHK-777"
        frEdit.TxAmount.Value = 200D
        frEdit.BtSave.PerformClick()
        frChecks.Close()
        Dim rwCheck As DataRow = DM.GetDataRow("select * from CHECKS where NAME='CHK-777'")
        Assert.NotNull(rwCheck)
        Assert.Equal(200D, CDec(rwCheck("BALANCE")))

        Dim fr As FrPatPaynAdj = OpenPayments(IdPatient)
        fr.BtAdd.PerformClick()
        fr.CmPayer.Value = CN_PRIMARY_1
        fr.CmTransaction.Value = CN_PAYMENT_1
        Dim nIndex As Integer = -1
        For i As Integer = 0 To fr.CmCheck.Items.Count - 1
            If CStr(fr.CmCheck.Items(i)).StartsWith("CHK-777") Then nIndex = i
        Next
        Assert.True(nIndex >= 0)
        fr.CmCheck.SelectedIndex = nIndex
        fr.TxAmount.Value = 90D
        fr.BtSave.PerformClick()
        fr.Close()

        Assert.Equal(0D, ClaimBalanceOf(IdClaim))
        Assert.Equal(110D, CDec(DM.GetDataRow("select BALANCE from CHECKS where ID=" & CInt(rwCheck("ID")).ToString)("BALANCE")))
        Dim dv As DataView = PaynAdjRows(IdClaim)
        Assert.Equal(CN_CHECK_2, CInt(dv(0)("IDPMTYPE")))
        Assert.Equal(CInt(rwCheck("ID")), DM.Checks.GetIdCheckByIdPaynAdj(CInt(dv(0)("ID"))))
    End Sub

    ' Statements [84]: the patient's claim is added to the list, checked and printed to
    ' the preview; the statement shows on a page.
    <Fact>
    Public Sub StatementPrintsToPreview()
        Dim IdPatient As Integer = NewPatient("Statementone")
        Dim IdClaim As Integer = NewClaim(IdPatient, 120D)
        Dim aBefore As New List(Of Form)(oFrMain.MdiChildren)
        Dim IsAdded, IsListed, IsPrintable, IsPreviewed As Boolean
        OnModal = Sub(f)
                      If TypeOf f Is FrStatements Then
                          ' Later, from the dialog's own loop: Add opens a dialog of its own.
                          Dim fr As FrStatements = CType(f, FrStatements)
                          fr.BeginInvoke(New MethodInvoker(Sub()
                                                               fr.BtAdd.PerformClick()
                                                               Dim dv As DataView = CType(fr.Grid1.DataSource, DataView)
                                                               For Each rw As DataRowView In dv
                                                                   If CInt(rw("CLAIMSID")) = IdClaim Then IsListed = CBool(rw("_SELECT")) Else rw("_SELECT") = False
                                                               Next
                                                               ' Print is there for the claim just added.
                                                               IsPrintable = fr.BtPrint.Enabled
                                                               If IsPrintable Then fr.BtPrint.PerformClick() Else fr.BtClose.PerformClick()
                                                           End Sub))
                      ElseIf TypeOf f Is FrStatementsAdd Then
                          Dim fr As FrStatementsAdd = CType(f, FrStatementsAdd)
                          For Each rw As DataRowView In CType(fr.Grid1.DataSource, DataView)
                              If CInt(rw("CLAIMSID")) = IdClaim Then rw("_SELECT") = True : IsAdded = True
                          Next
                          fr.BtOk.PerformClick()
                      ElseIf TypeOf f Is FrRptStatements Then
                          IsPreviewed = True
                          CType(f, FrRptStatements).BtPreview.PerformClick()
                      End If
                  End Sub
        CheckPrinter()
        Assert.True(oFrMain.Enabled, "main window enabled after printer check")
        Statements.Run(oFrMain)
        OnModal = Nothing
        Assert.True(oFrMain.Enabled, "main window enabled after statements")
        Assert.True(IsAdded)
        Assert.True(IsListed)
        Assert.True(IsPrintable)
        Assert.True(IsPreviewed)
        Assert.True(CBool(DM.Claims.GetRowById2(IdClaim)("STATSHOW")))
        Dim frPreview As FrPreviewRepSys = NewChild(Of FrPreviewRepSys)(aBefore)
        Assert.NotNull(frPreview)
        Assert.Equal(1, PreviewPages(frPreview))
        frPreview.Close()
        ' A preview records no patient billing.
        Assert.Equal(0, PaynAdjRows(IdClaim).Count)
    End Sub

    ' Labels [25]: patient labels for the chosen patient, to the preview.
    <Fact>
    Public Sub PatientLabelsPrintToPreview()
        Dim IdPatient As Integer = NewPatient("Labelone")
        Dim aBefore As New List(Of Form)(oFrMain.MdiChildren)
        Dim IsChosen As Boolean
        OnModal = Sub(f)
                      If TypeOf f Is FrRptLabels Then
                          Dim fr As FrRptLabels = CType(f, FrRptLabels)
                          fr.RbPatients.Checked = True
                          fr.BeginInvoke(New MethodInvoker(Sub() fr.BtOK.PerformClick()))
                      ElseIf TypeOf f Is FrLabels4Patient Then
                          Dim fr As FrLabels4Patient = CType(f, FrLabels4Patient)
                          For Each rw As DataRowView In CType(fr.Grid1.DataSource, DataView)
                              If CInt(rw("ID")) = IdPatient Then rw("_SELECT") = True : IsChosen = True
                          Next
                          fr.BtPrint.PerformClick()
                      End If
                  End Sub
        CheckPrinter()
        Reports.RptLabels.RunReport()
        OnModal = Nothing
        Assert.True(oFrMain.Enabled, "main window enabled after labels")
        Assert.True(IsChosen)
        Dim frPreview As FrPreviewRepSys = NewChild(Of FrPreviewRepSys)(aBefore)
        Assert.NotNull(frPreview)
        Assert.Equal(1, PreviewPages(frPreview))
        frPreview.Close()
    End Sub

    ' Balance rule: deleting a payment puts its amount back on the claim, and the claim and the
    ' patient keep the same balance the window shows.
    <Fact>
    Public Sub DeletedPaymentRestoresTheBalance()
        Dim IdPatient As Integer = NewPatient("Deleteone")
        Dim IdClaim As Integer = NewClaim(IdPatient, 100D)
        Dim fr As FrPatPaynAdj = OpenPayments(IdPatient)
        Post(fr, CN_PRIMARY_1, CN_PAYMENT_1, 70D, CN_CHECK_2)
        Assert.Equal(30D, ClaimBalanceOf(IdClaim))
        Assert.Equal(0, fr.Grid2.CurrentRowIndex)
        MessageBoxes.Queue(DialogResult.Yes)
        fr.BtDelete.PerformClick()
        Assert.StartsWith("Delete Payment for 70", MessageBoxes.LastShown())
        Assert.Equal(0, PaynAdjRows(IdClaim).Count)
        Assert.Equal(100D, ClaimBalanceOf(IdClaim))
        Assert.Equal(100D, PatientBalance(IdPatient))
        fr.Close()
    End Sub

    ' Balance rule: a claim paid in full is marked paid, leaves the open lists and the patient
    ' owes nothing on it.
    <Fact>
    Public Sub PaidInFullClosesTheClaim()
        Dim IdPatient As Integer = NewPatient("Paidfull")
        Dim IdClaim As Integer = NewClaim(IdPatient, 45D)
        Dim IdOther As Integer = NewClaim(IdPatient, 10D)
        Dim fr As FrPatPaynAdj = OpenPayments(IdPatient)
        Assert.Equal(IdClaim, CInt(fr.Grid1.Item(0, 3)))
        Post(fr, CN_PRIMARY_1, CN_PAYMENT_1, 45D, CN_CHECK_2)
        fr.Close()
        Dim rw As DataRow = DM.Claims.GetRowById2(IdClaim)
        Assert.Equal(0D, CDec(rw("BALANCE")))
        Assert.True(CBool(rw("PAID")))
        Assert.False(CBool(rw("STATSHOW")))
        Assert.Equal(10D, PatientBalance(IdPatient))
        Dim dv As DataView = Statements.GetPatient4Statements(Statements.StatementDataType.ToAdd, False)
        dv.RowFilter = "ID=" & IdPatient.ToString
        Assert.Equal(1, dv.Count)
        Assert.Equal(IdOther, CInt(dv(0)("CLAIMSID")))
    End Sub

    ' Balance rule: a batch payment over the patient's open claims is split among them in
    ' proportion to their balances; each claim's balance drops by its share.
    <Fact>
    Public Sub BatchPaymentSplitsOverClaims()
        Dim IdPatient As Integer = NewPatient("Batchone")
        Dim IdClaim1 As Integer = NewClaim(IdPatient, 60D)
        Dim IdClaim2 As Integer = NewClaim(IdPatient, 40D)
        Dim fr As New FrPaynAdjBatch(IdPatient)
        fr.Show()
        Assert.Equal(100D, fr.TxAmount.Value)
        fr.CmPayer.Value = CN_PRIMARY_1
        fr.CmTransaction.Value = CN_PAYMENT_1
        fr.CmPMType.Value = CN_CHECK_2
        fr.TxAmount.Value = 50D
        fr.BtSave.PerformClick()
        Assert.Equal(30D, ClaimBalanceOf(IdClaim1))
        Assert.Equal(20D, ClaimBalanceOf(IdClaim2))
        Assert.Equal(50D, PatientBalance(IdPatient))
    End Sub

    ' Balance rule: with the amount the batch form fills in (the balance of the range) each
    ' claim, small or large, is paid exactly its balance.
    <Fact>
    Public Sub BatchPaymentOfTheWholeBalancePaysEachClaim()
        Dim IdPatient As Integer = NewPatient("Batchwhole")
        Dim IdClaim1 As Integer = NewClaim(IdPatient, 10D)
        Dim IdClaim2 As Integer = NewClaim(IdPatient, 90D)
        Dim fr As New FrPaynAdjBatch(IdPatient)
        fr.Show()
        Assert.Equal(100D, fr.TxAmount.Value)
        fr.CmPayer.Value = CN_PRIMARY_1
        fr.CmTransaction.Value = CN_PAYMENT_1
        fr.CmPMType.Value = CN_CHECK_2
        fr.BtSave.PerformClick()
        Assert.Equal(0D, ClaimBalanceOf(IdClaim1))
        Assert.Equal(0D, ClaimBalanceOf(IdClaim2))
        Assert.Equal(0D, PatientBalance(IdPatient))
    End Sub

    ' Balance rule: an amount that does not divide evenly among the claims is split in whole
    ' cents, one claim taking the cent left over, so the posted rows add up to the amount.
    <Fact>
    Public Sub BatchPaymentSplitsInWholeCents()
        Dim IdPatient As Integer = NewPatient("Batchcents")
        Dim aIdClaim() As Integer = {NewClaim(IdPatient, 50D), NewClaim(IdPatient, 50D), NewClaim(IdPatient, 50D)}
        Dim fr As New FrPaynAdjBatch(IdPatient)
        fr.Show()
        fr.CmPayer.Value = CN_PRIMARY_1
        fr.CmTransaction.Value = CN_PAYMENT_1
        fr.CmPMType.Value = CN_CHECK_2
        fr.TxAmount.Value = 100D
        fr.BtSave.PerformClick()
        Dim aAmount As New List(Of Decimal)
        For Each IdClaim As Integer In aIdClaim
            aAmount.Add(CDec(PaynAdjRows(IdClaim)(0)("AMOUNT")))
        Next
        aAmount.Sort()
        Assert.Equal(New Decimal() {33.33D, 33.33D, 33.34D}, aAmount.ToArray)
        Assert.Equal(50D, PatientBalance(IdPatient))
    End Sub

    ' A co-pay from the patient's credit spread over a batch uses the credit once.
    <Fact>
    Public Sub BatchCoPayUsesTheCreditOnce()
        Dim IdPatient As Integer = NewPatient("Batchcopay")
        Dim IdClaim1 As Integer = NewClaim(IdPatient, 20D)
        Dim IdClaim2 As Integer = NewClaim(IdPatient, 10D)
        Dim IdCredit As Integer = NewCredit(IdPatient, 30D)
        Dim fr As New FrPaynAdjBatch(IdPatient)
        fr.Show()
        fr.CmPayer.Value = CN_PATIENT_3
        fr.CmTransaction.Value = CN_COPAY_5
        fr.CmCoPay.Value = IdCredit
        fr.CmPMType.Value = CN_CASH_1
        fr.TxAmount.Value = 30D
        fr.BtSave.PerformClick()
        Assert.Equal(0D, ClaimBalanceOf(IdClaim1))
        Assert.Equal(0D, ClaimBalanceOf(IdClaim2))
        Assert.Equal(0D, CDec(DM.CoPay.GetRowById2(IdCredit)("BALANCE")))
    End Sub

    ' A patient's payment prints its receipt (Receipt on the payments window) and the
    ' Credit screen prints the credits' receipt, each to the preview.
    <Fact>
    Public Sub ReceiptsPrintToPreview()
        Dim IdPatient As Integer = NewPatient("Receiptone")
        Dim IdClaim As Integer = NewClaim(IdPatient, 100D)
        NewCredit(IdPatient, 25D)
        CheckPrinter()

        Dim fr As FrPatPaynAdj = OpenPayments(IdPatient)
        fr.BtAdd.PerformClick()
        fr.CmPayer.Value = CN_PATIENT_3
        fr.CmTransaction.Value = CN_PAYMENT_1
        fr.CmPMType.Value = CN_CASH_1
        fr.TxAmount.Value = 20D
        Assert.True(fr.BtReceipt.Enabled)
        Dim aBefore As New List(Of Form)(oFrMain.MdiChildren)
        fr.BtReceipt.PerformClick()
        Dim frPreview As FrPreviewRepSys = NewChild(Of FrPreviewRepSys)(aBefore)
        Assert.NotNull(frPreview)
        Assert.Equal(1, PreviewPages(frPreview))
        frPreview.Close()
        fr.BtSave.PerformClick()
        fr.Close()
        Assert.Equal(80D, ClaimBalanceOf(IdClaim))

        Dim frCredit As New FrCoPay(IdPatient, "", "Receiptone, Pat", "03/04/1975")
        frCredit.Show()
        aBefore = New List(Of Form)(oFrMain.MdiChildren)
        frCredit.BtReceipt.PerformClick()
        frPreview = NewChild(Of FrPreviewRepSys)(aBefore)
        Assert.NotNull(frPreview)
        Assert.Equal(1, PreviewPages(frPreview))
        frPreview.Close()
        frCredit.Close()
    End Sub

    ' From the claim form's Payments: an adjustment entered on the saved claim lowers its
    ' balance; deleting it there puts the balance back.
    <Fact>
    Public Sub ClaimPaymentsWindowAddsAndDeletes()
        Dim IdPatient As Integer = NewPatient("Claimpay")
        Dim IdClaim As Integer = NewClaim(IdPatient, 100D)
        Dim frPay As New FrPayNBill(IdClaim, IdPatient)
        RF.Run(frPay)
        Dim aBefore As New List(Of Form)(oFrMain.MdiChildren)
        frPay.AddItem()
        Dim frEdit As FrPaynBillEdit = NewChild(Of FrPaynBillEdit)(aBefore)
        Assert.NotNull(frEdit)
        Assert.Equal(100D, frEdit.TxAmount.Value)
        frEdit.CmPayer.Value = CN_PRIMARY_1
        frEdit.CmTransaction.Value = CN_ADJUSTMENTS_3
        frEdit.TxAmount.Value = 35D
        frEdit.BtSave.PerformClick()
        Assert.Equal(65D, ClaimBalanceOf(IdClaim))
        Assert.Equal(65D, PatientBalance(IdPatient))
        Assert.True(CBool(DM.Claims.GetRowById2(IdClaim)("ISPRIADJ")))

        ' The window lists the entry (refreshed after the save); Delete asks and removes it.
        Assert.Equal(1, CType(frPay.Grid1.DataSource, DataView).Count)
        frPay.Grid1.CurrentRowIndex = 0
        MessageBoxes.Queue(DialogResult.Yes)
        frPay.DeleteItem()
        Assert.Equal("Delete Item?", MessageBoxes.LastShown())
        Assert.Equal(0, PaynAdjRows(IdClaim).Count)
        Assert.Equal(100D, ClaimBalanceOf(IdClaim))
        Assert.Equal(100D, PatientBalance(IdPatient))
        frPay.Close()
    End Sub

End Class
