Imports System.IO

''' <summary>
''' What the claims tests need, on the start tests' data folder (StartFixture): a provider, an
''' insurance, two procedure codes, two diagnoses, a UB-04 revenue and HCPCS code, and a patient
''' with that provider and the insurance as primary, added as the practice adds them in Set-up
''' and the patient form (the program's own datasets).
''' </summary>
Friend Module ClaimsFixture
    Private IsReady As Boolean = False
    Friend IdProvider, IdInsur, IdProc1, IdProc2, IdDiag1, IdDiag2, IdUBRev, IdUBCode, IdPatient As Integer

    Friend Sub Init()
        If IsReady Then Return
        ' Messages the start may show (as a user would, they are clicked away).
        Using oAnswer As New ModalAnswer(Nothing)
            StartFixture.Init()
            ' The program's globals a running program has: licence (demo), user, main window.
            Assert.True(SC.Login("demo", "demo"))
            StartFixture.OpenMainWindow()
            AddData()
        End Using
        IsReady = True
    End Sub

    Private Sub AddData()
        IdProvider = AddRow("PHYS", "CODE", "CLMPROV", "LASTNAME", "Grey", "FIRSTNAME", "Ann", "PROVIDER", True)
        IdInsur = AddRow("INSUR", "CODE", "CLMINS", "NAME", "Claims Insurance", "BILLTYPE", "Paper")
        IdProc1 = AddRow("PROCCODE", "CODE", "99213", "NAME", "Office visit", "DOLLARS", 100D)
        IdProc2 = AddRow("PROCCODE", "CODE", "85025", "NAME", "Blood count", "DOLLARS", 25D)
        IdDiag1 = AddDiagnosis("J06.9", "Upper respiratory infection")
        IdDiag2 = AddDiagnosis("R50.9", "Fever")
        IdUBRev = AddRow("UBREVS", "CODE", "0450", "NAME", "Emergency room", "SCUT", "0450")
        IdUBCode = AddRow("UBCODES", "CODE", "99283", "FEE", 300D, "UNITS", 1D, "SCUT", "99283")
        ' As the Diagnosis set-up leaves it: the diagnoses' lists are read anew.
        DM.Diagnos.IsLoaded = False
        DM.ReloadDiagnosis = True

        Dim rwState As DataRow = DM.GetDataRow("select ID from STATES")
        Dim IdState As Integer
        If rwState Is Nothing Then IdState = AddRow("STATES", "CODE", "IL", "NAME", "Illinois") Else IdState = CInt(rwState("ID"))

        ' The patient's two rows, written as DM.Patient.SaveRowById writes them.
        Dim rw1 As DataRow = New bsDbfDataset("PATIENT1").GetRowAddById(0)
        Dim rw2 As DataRow = New bsDbfDataset("PATIENT2").GetRowAddById(0)
        rw1("LASTNAME") = "Claimtest" : rw1("FIRSTNAME") = "Carl" : rw1("PAN") = "9101"
        rw1("_DOB") = "01/02/1970"
        rw2("ADDRESS1") = "1 Main Street" : rw2("CITY") = "Springfield" : rw2("ZIPCODE") = "62701"
        rw2("IDSTATE") = IdState : rw2("SEX") = "M" : rw2("DOB") = New Date(1970, 1, 2)
        rw2("IDPHYSPROV") = IdProvider
        IdPatient = PK.GetNewId
        rw1("ID") = IdPatient : rw2("ID") = IdPatient
        DS.GetInsertCommand("PATIENT1", rw1, IdPatient, DM.GetConnection).ExecuteNonQuery()
        DS.GetInsertCommand("PATIENT2", rw2, IdPatient, DM.GetConnection).ExecuteNonQuery()
        AddRow("INSURDETAILS", "IDPATIENT", IdPatient, "INSTYPE", "Primary", "ISACTIVE", True, "IDINSUR", IdInsur, "IDNO", "CLM123")

        ResetPatientDefaults()
    End Sub

    Private Function AddDiagnosis(ByVal sCode As String, ByVal sName As String) As Integer
        Dim Diag As arDiagCodes.drDiagCode = DM.Diagnos.GetNewDiagCode()
        Diag.Code = sCode
        Diag.Name = sName
        Diag.SCut = sCode.Replace(".", "")
        DM.Diagnos.SaveDiagCode(Diag)
        Return Diag.Id
    End Function

    ''' <summary>
    ''' A new row of the table with empty fields (as the program makes them) and the values given
    ''' as name, value pairs; returns its new ID.
    ''' </summary>
    Friend Function AddRow(ByVal sTable As String, ByVal ParamArray aValues() As Object) As Integer
        Dim ds As New bsDbfDataset(sTable)
        Dim rw As DataRow = ds.GetRowAddById(0)
        For i As Integer = 0 To aValues.Length - 1 Step 2
            rw(CStr(aValues(i))) = aValues(i + 1)
        Next
        Return ds.SaveRowById(rw, 0)
    End Function

    ''' <summary>
    ''' The patient's claim defaults as the patient form leaves them for a new claim: the two
    ''' diagnoses, no condition, state or date (a claim saved before may have set them).
    ''' </summary>
    Friend Sub ResetPatientDefaults()
        Dim PatDef As arPatDefaults.drPatDefault = DM.GetPatientDefData(IdPatient)
        PatDef.IdDiagnos1 = IdDiag1
        PatDef.IdDiagnos2 = IdDiag2
        PatDef.IdCondRel = 0
        PatDef.IdState = 0
        PatDef.LocDate = New Date(1899, 12, 30)
        DM.SavePatientDefData(PatDef)
    End Sub

    Friend Function ClaimIds() As List(Of Integer)
        Dim Ids As New List(Of Integer)
        For Each rw As DataRowView In DM.GetData("select ID from CLAIMS where IDPATIENT=" & IdPatient.ToString & " order by ID")
            Ids.Add(CInt(rw("ID")))
        Next
        Return Ids
    End Function

    ''' <summary>
    ''' A saved 1500 claim of the patient on dDos: diagnosis 1 and one 100.00 line of procedure 1.
    ''' </summary>
    Friend Function AddClaim1500(ByVal dDos As Date) As Integer
        Dim IdClaim As Integer = AddRow("CLAIMS", "IDPATIENT", IdPatient, "IDRENDPROV", IdProvider, "IDINSUR", IdInsur, "DOS", dDos, "TOTALCHARG", 100D, "IDDIAGNOS1", IdDiag1, "ANESFROM", "  :  ", "ANESTO", "  :  ")
        AddRow("TRANSACT", "IDCLAIMS", IdClaim, "IDPATIENT", IdPatient, "IDPROCCODE", IdProc1, "IDDIAGNOS", IdDiag1, "IDSERVPL", CInt(DM.GetDataRow("select ID from SERVPL")("ID")), "SERVFROM", dDos, "SERVTO", dDos, "UNITSCHARG", 100D, "UNITSDAYS", 1D)
        DM.UpdateClaimBalances(IdClaim, IdPatient)
        Return IdClaim
    End Function
End Module

''' <summary>
''' CMS-1500 and UB-04 claims, their service lines and transactions.
''' </summary>
<Collection("ZENTEVEL program")> _
Public Class ClaimsTests

    ' A CMS-1500 claim for a saved patient with two service lines and two diagnoses;
    ' the form adds the total, the saved claim carries it as its balance, line by line.
    <Fact>
    Public Sub ClaimTotalsAndBalanceFromTwoLines()
        ClaimsFixture.Init()
        ResetPatientDefaults()
        Dim aBefore As List(Of Integer) = ClaimIds()

        Dim fr As New FrClaimEdit(0)
        fr.Show()
        fr.TxPAN.ChangeID(IdPatient, True)
        Dim dp As New dp6ServLines
        dp.IdDiagnos1 = IdDiag1 : dp.IdDiagnos2 = IdDiag2
        dp.IsCh11 = True : dp.IsCh12 = True
        dp.IsCh21 = True
        fr.AddOneLine(dp, IdProc1, 0, 0, 0, 0, 1D, 100D, Today, Today, 1)
        fr.AddOneLine(dp, IdProc2, 0, 0, 0, 0, 2D, 50D, Today, Today, 2)
        Dim nShown As Integer = MessageBoxes.Shown.Count
        fr.BtSave.PerformClick()
        Assert.Empty(MessageBoxes.Since(nShown))
        fr.Close()
        fr.Dispose()

        Dim aAfter As List(Of Integer) = ClaimIds()
        Assert.Equal(aBefore.Count + 1, aAfter.Count)
        Dim IdClaim As Integer = aAfter(aAfter.Count - 1)
        Dim rwClaim As DataRow = DM.Claims.GetRowById2(IdClaim)
        Assert.Equal(150D, CDec(rwClaim("TOTALCHARG")))
        Assert.Equal(150D, CDec(rwClaim("BALANCE")))
        Assert.Equal(IdDiag1, CInt(rwClaim("IDDIAGNOS1")))
        Assert.Equal(IdDiag2, CInt(rwClaim("IDDIAGNOS2")))
        Assert.False(CBool(rwClaim("ISUB04")))

        Dim Lines As New ClaimBalance(IdClaim, True, 0)
        Assert.Equal(2, Lines.ClaimProcs.Count)
        Assert.Equal(100D, Lines.GetBalance(0))
        Assert.Equal(50D, Lines.GetBalance(1))
        Assert.Equal(150D, DM.GetClaimBalance(IdClaim))
        Dim Summary As drFin = DM.GetClaimSummary(IdClaim)
        Assert.Equal(150D, Summary.Charge)
        Assert.Equal(150D, Summary.DuePrimary)

        ' Edit: the saved claim opens with its lines and total.
        Dim frEdit As New FrClaimEdit(IdClaim)
        Assert.Equal("$150.00", frEdit.TxTotalCharge.Text)
        frEdit.Dispose()
    End Sub

    ' A claim with no service line is refused with the form's own message.
    <Fact>
    Public Sub ClaimWithoutServiceLineIsRefused()
        ClaimsFixture.Init()
        ResetPatientDefaults()
        Dim nBefore As Integer = ClaimIds().Count
        Dim fr As New FrClaimEdit(0)
        fr.Show()
        fr.TxPAN.ChangeID(IdPatient, True)
        Dim nShown As Integer = MessageBoxes.Shown.Count
        fr.BtSave.PerformClick()
        Assert.Single(MessageBoxes.Since(nShown))
        Assert.Contains("You left following fields empty: Procedure.", MessageBoxes.LastShown)
        fr.Close()
        fr.Dispose()
        Assert.Equal(nBefore, ClaimIds().Count)
    End Sub

    ' UB-04 stays behind the licence (demo mode has no UB-04); its form, called
    ' directly, saves a claim with a revenue line priced from the HCPCS code.
    <Fact>
    Public Sub UB04ClaimBehindTheLicence()
        ClaimsFixture.Init()
        LC = New License(Path.Combine(StartFixture.DataDir, "NOKEY.key"))
        Assert.False(LC.EnbUB04)
        LsIsClaimUB04 = True
        Assert.True(SelectClaimType())
        Assert.False(LsIsClaimUB04)

        Dim rwBill As DataRow = DM.BillTypes.GetRowAddById(0)
        rwBill("CODE") = "131" : rwBill("NAME") = "Hospital outpatient"
        Dim IdBillType As Integer = DM.BillTypes.SaveRowById(rwBill, 0)

        Dim nBefore As Integer = ClaimIds().Count
        Dim fr As New FrClaimUB04Edit(0, IdPatient)
        fr.Show()
        fr.CmBillType.Value = IdBillType
        fr.CmDiagnos1.Value = IdDiag1
        fr.CmDiagnos2.Value = IdDiag2
        fr.TxTransDate1.Value = Today
        fr.CmUBRev1.Value = IdUBRev
        fr.CmHPPS1.Value = IdUBCode
        Assert.Equal(300D, fr.TxDollars1.Value)
        ' A line with dollars but no revenue code is dropped with its dollars, as the 1500 form drops
        ' a line without its procedure: the stored total is the stored line's.
        fr.TxTransDate2.Value = Today
        fr.TxDollars2.Value = 85D
        Dim nShown As Integer = MessageBoxes.Shown.Count
        fr.BtSave.Focus()
        fr.BtSave.PerformClick()
        Assert.Empty(MessageBoxes.Since(nShown))
        Assert.True(fr.IsDisposed OrElse Not fr.Visible)

        Dim aAfter As List(Of Integer) = ClaimIds()
        Assert.Equal(nBefore + 1, aAfter.Count)
        Dim IdClaim As Integer = aAfter(aAfter.Count - 1)
        Dim rwClaim As DataRow = DM.Claims.GetRowById2(IdClaim)
        Assert.True(CBool(rwClaim("ISUB04")))
        Assert.Equal(IdBillType, CInt(rwClaim("IDBILLTYPE")))
        Assert.Equal(300D, CDec(rwClaim("TOTALCHARG")))
        Dim dvLines As DataView = DM.GetData("select * from TRANSACT where IDCLAIMS=" & IdClaim.ToString)
        Assert.Equal(1, dvLines.Count)
        Assert.Equal(300D, CDec(dvLines(0)("UNITSCHARG")))
        Assert.Equal(IdUBRev, CInt(dvLines(0)("IDUBREV")))
        Assert.Equal(IdUBCode, CInt(dvLines(0)("IDUBCODE")))
    End Sub

    ' Transactions lists the patient's claims with their lines' dates, and a claim's
    ' transactions (here the bill the 1500 form records).
    <Fact>
    Public Sub TransactionsListTheClaim()
        ClaimsFixture.Init()
        Dim IdClaim As Integer = AddRow("CLAIMS", "IDPATIENT", IdPatient, "IDRENDPROV", IdProvider, "IDINSUR", IdInsur, "DOS", New Date(2024, 3, 4), "TOTALCHARG", 80D, "ANESFROM", "  :  ", "ANESTO", "  :  ")
        AddRow("TRANSACT", "IDCLAIMS", IdClaim, "IDPATIENT", IdPatient, "IDPROCCODE", IdProc1, "SERVFROM", New Date(2024, 3, 4), "SERVTO", New Date(2024, 3, 4), "UNITSCHARG", 80D, "UNITSDAYS", 1D)
        DM.UpdateClaimBalances(IdClaim, IdPatient)
        DM.AddBillSent(New Integer() {IdClaim}, New Date(2024, 3, 5), CN_PRIMARY_1)

        Dim frClaims As New FrTransactionsClaims(IdPatient, DM.Patient.GetRowById1(IdPatient))
        Dim dvClaims As DataView = CType(frClaims.Grid1.DataSource, DataView)
        dvClaims.RowFilter = "ID=" & IdClaim.ToString
        Assert.Equal(1, dvClaims.Count)
        Assert.Equal(New Date(2024, 3, 4), CDate(dvClaims(0)("SERVFROM")))
        frClaims.Dispose()

        Dim frClaim As New FrTransactionsClaim(IdPatient, IdClaim, "03/04/2024")
        Dim dvTran As DataView = CType(frClaim.Grid1.DataSource, DataView)
        Assert.Equal(1, dvTran.Count)
        Assert.Equal(CN_BILLED_2, CInt(dvTran(0)("PNBTYPE")))
        Assert.Equal(80D, CDec(dvTran(0)("AMOUNT")))
        frClaim.Dispose()
        Assert.True(CBool(DM.Claims.GetRowById2(IdClaim)("ISPRIBILL")))
    End Sub

    ' Transactions lists a claim whose rendering provider was deleted in Set-up (that
    ' delete asks only whether patients use the provider), the provider's name left blank.
    <Fact>
    Public Sub TransactionsListAClaimOfADeletedProvider()
        ClaimsFixture.Init()
        Dim IdGone As Integer = AddRow("PHYS", "CODE", "GONEPROV", "LASTNAME", "Gone", "FIRSTNAME", "Gus", "PROVIDER", True)
        Dim IdClaim As Integer = AddRow("CLAIMS", "IDPATIENT", IdPatient, "IDRENDPROV", IdGone, "IDINSUR", IdInsur, "DOS", New Date(2024, 3, 11), "TOTALCHARG", 80D, "ANESFROM", "  :  ", "ANESTO", "  :  ")
        DM.Phys.DeleteRowById(IdGone)
        Try
            Dim frClaims As New FrTransactionsClaims(IdPatient, DM.Patient.GetRowById1(IdPatient))
            Dim dvClaims As DataView = CType(frClaims.Grid1.DataSource, DataView)
            dvClaims.RowFilter = "ID=" & IdClaim.ToString
            Assert.Equal(1, dvClaims.Count)
            Assert.Equal(", ", CStr(dvClaims(0)("_RENDPROV")))
            frClaims.Dispose()
        Finally
            ' The other tests' screens list the patient's claims with their providers.
            DM.Execute("delete from CLAIMS where ID=" & IdClaim.ToString)
        End Try
    End Sub

    ' A payment saved without details, edited and saved while the user's
    ' details option is on, keeps its amount.
    <Fact>
    Public Sub TransactionEditKeepsTheAmount()
        ClaimsFixture.Init()
        Dim IdClaim As Integer = AddRow("CLAIMS", "IDPATIENT", IdPatient, "IDRENDPROV", IdProvider, "IDINSUR", IdInsur, "DOS", New Date(2024, 3, 7), "TOTALCHARG", 80D, "ANESFROM", "  :  ", "ANESTO", "  :  ")
        Dim IdPaynAdj As Integer = AddRow("PAYNADJ", "IDCLAIMS", IdClaim, "IDPATIENT", IdPatient, "PNBTYPE", CN_PAYMENT_1, "PNBTYPE2", CN_PRIMARY_1, "PNBDATE", New Date(2024, 3, 8), "AMOUNT", 30D)
        Dim rw As DataRow = DM.PaynAdj.GetRowById2(IdPaynAdj)
        US.LsPaynAdjDetails = True
        Try
            Dim fr As New FrTransactionsClaimEdit(C_EDIT, rw, 80D)
            fr.Show()
            fr.BtSave.PerformClick()
            fr.Dispose()
        Finally
            US.LsPaynAdjDetails = False
        End Try
        Assert.Equal(30D, CDec(rw("AMOUNT")))
    End Sub

    ' The patient's open claims list deletes a claim, with its lines, after the question.
    <Fact>
    Public Sub ClaimsListDeletesAClaim()
        ClaimsFixture.Init()
        Dim IdClaim As Integer = AddRow("CLAIMS", "IDPATIENT", IdPatient, "IDRENDPROV", IdProvider, "IDINSUR", IdInsur, "DOS", New Date(2024, 2, 3), "TOTALCHARG", 40D, "ANESFROM", "  :  ", "ANESTO", "  :  ")
        AddRow("TRANSACT", "IDCLAIMS", IdClaim, "IDPATIENT", IdPatient, "IDPROCCODE", IdProc2, "SERVFROM", New Date(2024, 2, 3), "SERVTO", New Date(2024, 2, 3), "UNITSCHARG", 40D, "UNITSDAYS", 1D)
        ' As the claim form leaves a saved claim: its balance set (the list shows open claims).
        DM.UpdateClaimBalances(IdClaim, IdPatient)

        Dim fr As New FrClaims(IdPatient, "Claimtest, Carl", False)
        ' The row the list stands on (its first): the claim deleted.
        Assert.True(fr.Grid1.CurrentRowIndex >= 0)
        IdClaim = CInt(fr.Grid1.Item(fr.Grid1.CurrentRowIndex, 0))
        Dim nShown As Integer = MessageBoxes.Shown.Count
        MessageBoxes.Queue(DialogResult.OK)
        fr.DeleteItem()
        Assert.Single(MessageBoxes.Since(nShown))
        Assert.Equal("Are you sure you want to delete this claim?", MessageBoxes.LastShown)
        fr.Dispose()
        Assert.DoesNotContain(IdClaim, ClaimIds())
        Assert.Equal(0, DM.GetData("select ID from TRANSACT where IDCLAIMS=" & IdClaim.ToString).Count)
    End Sub

    ' The Claims browse after a delete of its last row (the row the grid had selected):
    ' a click on another row selects it.
    <Fact>
    Public Sub ClaimsBrowseTakesAClickAfterADelete()
        ClaimsFixture.Init()
        For nDay As Integer = 4 To 6
            AddRow("CLAIMS", "IDPATIENT", IdPatient, "IDRENDPROV", IdProvider, "IDINSUR", IdInsur, "DOS", New Date(2024, 2, nDay), "BALANCE", 30D, "ANESFROM", "  :  ", "ANESTO", "  :  ")
        Next
        Dim fr As New FrClaims
        RF.Run(fr)
        Application.DoEvents()
        fr.Grid1.SelectRow(fr.Grid1.RowCount - 1)
        MessageBoxes.Queue(DialogResult.OK)
        fr.BtDelete.PerformClick()
        Application.DoEvents()
        Dim rc As Drawing.Rectangle = fr.Grid1.GetCellBounds(1, 1)
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fr.Grid1, New Object() {New MouseEventArgs(MouseButtons.Left, 1, rc.X + 2, rc.Y + 2, 0)})
        Assert.Equal(1, fr.Grid1.CurrentRowIndex)
        fr.Close()
    End Sub

    ' The claim form's Print, HCFA 1500 Report, Preview: the preview opens in the main
    ' window beside the claim form, which takes input again, and the preview's Print prints.
    <Fact>
    Public Sub ClaimFormPrintPreviewsThe1500()
        ClaimsFixture.Init()
        Dim IdClaim As Integer = AddClaim1500(New Date(2024, 5, 6))
        ' No report printer chosen yet, as in a new practice's data: the report set-up is shown.
        SI.DefPrinterName = ""
        Dim fr As New FrClaimEdit(IdClaim)
        RF.Run(fr)
        Dim aBefore As New List(Of Form)(oFrMain.MdiChildren)
        ' Each dialog is answered by a timer of its own (a timer's tick does not come again while
        ' the dialog it opened runs).
        Using oPrt As New ModalAnswer(Sub(f)
                                          If TypeOf f Is FrReportsSetup Then CType(f, FrReportsSetup).BtClose.PerformClick()
                                          If TypeOf f Is FrClaimPrt Then CType(f, FrClaimPrt).ChIsHCFA1500.Checked = True : CType(f, FrClaimPrt).BtPrint.PerformClick()
                                      End Sub)
            Using oRpt As New ModalAnswer(Sub(f) If TypeOf f Is FrRpt1500 Then CType(f, FrRpt1500).BtPreview.PerformClick())
                fr.BtPrint.PerformClick()
            End Using
        End Using
        Dim frPreview As FrPreview = oFrMain.MdiChildren.OfType(Of FrPreview).Single(Function(f) Not aBefore.Contains(f))
        Assert.True(frPreview.Visible AndAlso fr.Enabled)
        ' One page with the claim's data drawn; a preview records no bill.
        Dim oPrinter As Drawing.Printing.PrintController = frPreview.pd.PrintController
        Dim Pages As New Drawing.Printing.PreviewPrintController
        frPreview.pd.PrintController = Pages
        frPreview.pd.Print()
        frPreview.pd.PrintController = oPrinter
        Assert.Equal(1, Pages.GetPreviewPageInfo().Length)
        Assert.Equal(0, DM.GetData("select ID from PAYNADJ where IDCLAIMS=" & IdClaim.ToString).Count)
        Using oAnswer As New ModalAnswer(Sub(f) f.AcceptButton.PerformClick())
            frPreview.BtPrint.PerformClick()
        End Using
        ' What the 1500 form's print records once the pages are printed.
        Assert.True(CBool(DM.Claims.GetRowById2(IdClaim)("PROCESSED")))
        frPreview.Close()
        fr.Close()
    End Sub

    ' A saved claim's service line, Edit on the claim form: the line's editor opens with
    ' its diagnosis, and the units typed there are saved with the claim.
    <Fact>
    Public Sub ClaimServiceLineIsEdited()
        ClaimsFixture.Init()
        Dim IdClaim As Integer = AddClaim1500(New Date(2024, 6, 7))
        Dim fr As New FrClaimEdit(IdClaim)
        RF.Run(fr)
        Dim IdDiagShown As Integer = 0
        Using oAnswer As New ModalAnswer(Sub(f)
                                             Dim fe As FrClaimsEdit6Tran = TryCast(f, FrClaimsEdit6Tran)
                                             If fe Is Nothing Then Return
                                             IdDiagShown = fe.CmDiagnos1.Value
                                             fe.TxUnits1.Value = 3D
                                             fe.BtSave.PerformClick()
                                         End Sub)
            fr.BtEdit.PerformClick()
        End Using
        Assert.Equal(IdDiag1, IdDiagShown)
        fr.BtSave.PerformClick()
        Assert.True(fr.IsDisposed, String.Join(" | ", MessageBoxes.Shown))
        Dim dvLines As DataView = DM.GetData("select UNITSDAYS, IDDIAGNOS from TRANSACT where IDCLAIMS=" & IdClaim.ToString)
        Assert.Equal(1, dvLines.Count)
        Assert.Equal(3D, CDec(dvLines(0)("UNITSDAYS")))
        Assert.Equal(IdDiag1, CInt(dvLines(0)("IDDIAGNOS")))
    End Sub

    ' A new claim's Add, two lines dated two days back and today, Save in the lines form: the
    ' lines are taken with no message for the empty lines 3 to 6; a date more than 32 days back in
    ' line 2's box, which the user leaves, is still refused.
    <Fact>
    Public Sub NewClaimLinesSaveWithoutDateMessage()
        ClaimsFixture.Init()
        ResetPatientDefaults()
        Dim nBackDays As Integer = SI.BackDays
        SI.BackDays = 32
        Dim fr As New FrClaimEdit(0)
        RF.Run(fr)
        fr.TxPAN.ChangeID(IdPatient, True)
        Dim nShown As Integer = MessageBoxes.Shown.Count
        Dim aLeft As List(Of String) = Nothing
        Using oAnswer As New ModalAnswer(Sub(f)
                                             Dim fe As FrClaimsEdit6Tran = TryCast(f, FrClaimsEdit6Tran)
                                             If fe Is Nothing Then Return
                                             fe.TxDateFrom1.Focus()
                                             fe.TxDateFrom1.Value = Today.AddDays(-2)
                                             fe.CmProcCode1.Focus()
                                             fe.CmProcCode1.Value = IdProc1
                                             fe.TxDateFrom2.Focus()
                                             fe.TxDateFrom2.Value = Today.AddDays(-40)
                                             fe.CmProcCode2.Focus()
                                             aLeft = MessageBoxes.Since(nShown)
                                             fe.TxDateFrom2.Focus()
                                             fe.TxDateFrom2.Value = Today
                                             fe.CmProcCode2.Focus()
                                             fe.CmProcCode2.Value = IdProc2
                                             fe.CmServPl.Value = CInt(DM.GetDataRow("select ID from SERVPL")("ID"))
                                             fe.BtSave.Focus()
                                             nShown = MessageBoxes.Shown.Count
                                             fe.BtSave.PerformClick()
                                         End Sub)
            fr.BtAdd.PerformClick()
        End Using
        SI.BackDays = nBackDays
        Assert.Contains("Past date for more than 32 days is not allowed!", aLeft)
        Assert.Empty(MessageBoxes.Since(nShown))
        fr.BtSave.PerformClick()
        fr.Close()
        Dim aIds As List(Of Integer) = ClaimIds()
        Assert.Equal(2, DM.GetData("select ID from TRANSACT where IDCLAIMS=" & aIds(aIds.Count - 1).ToString).Count)
    End Sub

    ' Add on a claim that has a line: the new lines take that line's type of service, not
    ' the provider's default.
    <Fact>
    Public Sub AddedLinesTakeTheFirstLinesTypeOfService()
        ClaimsFixture.Init()
        Dim IdServTp As Integer = CInt(DM.GetDataRow("select ID from SERVTP")("ID"))
        Dim IdClaim As Integer = AddRow("CLAIMS", "IDPATIENT", IdPatient, "IDRENDPROV", IdProvider, "IDINSUR", IdInsur, "DOS", New Date(2024, 6, 10), "TOTALCHARG", 100D, "IDDIAGNOS1", IdDiag1, "ANESFROM", "  :  ", "ANESTO", "  :  ")
        AddRow("TRANSACT", "IDCLAIMS", IdClaim, "IDPATIENT", IdPatient, "IDPROCCODE", IdProc1, "IDDIAGNOS", IdDiag1, "IDSERVTP", IdServTp, "SERVFROM", New Date(2024, 6, 10), "SERVTO", New Date(2024, 6, 10), "UNITSCHARG", 100D, "UNITSDAYS", 1D)
        Dim fr As New FrClaimEdit(IdClaim)
        RF.Run(fr)
        Dim IdShown As Integer = -1
        Using oAnswer As New ModalAnswer(Sub(f)
                                             Dim fe As FrClaimsEdit6Tran = TryCast(f, FrClaimsEdit6Tran)
                                             If fe Is Nothing Then Return
                                             IdShown = fe.CmServTp.Value
                                             fe.BtCancel.PerformClick()
                                         End Sub)
            fr.BtAdd.PerformClick()
        End Using
        fr.Close()
        Assert.Equal(IdServTp, IdShown)
    End Sub

    ' The claim's Print with both reports checked, for an insurance the patient has no
    ' details of: the HCFA form is skipped, and the statement is still shown.
    <Fact>
    Public Sub ClaimPrintShowsTheStatementWithoutInsuranceDetails()
        ClaimsFixture.Init()
        Dim IdOther As Integer = AddRow("INSUR", "CODE", "CLMOTH", "NAME", "Other Insurance", "BILLTYPE", "Paper")
        Dim IdClaim As Integer = AddClaim1500(New Date(2024, 7, 8))
        Dim fr As New FrClaimPrt(IdPatient, IdClaim, IdOther, True)
        fr.Show()
        Dim IsStatement As Boolean = False
        Using oAnswer As New ModalAnswer(Sub(f)
                                             If Not TypeOf f Is FrRptStatements Then Return
                                             IsStatement = True
                                             f.Close()
                                         End Sub)
            fr.ChIsHCFA1500.Checked = True
            fr.ChIsStatements.Checked = True
            fr.BtPrint.PerformClick()
        End Using
        Assert.True(IsStatement)
        Assert.True(fr.IsDisposed)
    End Sub

End Class
