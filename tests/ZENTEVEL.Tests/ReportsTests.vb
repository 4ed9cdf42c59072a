Imports System.IO
Imports System.Reflection
Imports System.Drawing.Printing

''' <summary>
''' What the report tests need, on the start tests' data folder (StartFixture): a provider, a
''' referring doctor, an insurance, two procedure codes, a diagnosis and two patients entered
''' through the program's patient form; a claim each through the claim form; payments and an
''' adjustment through the pays-and-bills form. All of it dated in March 2023 (FromDate..ToDate),
''' which no other test uses; the empty range is the year 2001.
''' </summary>
Public MustInherit Class ReportsFixture
    Private Shared IsReady As Boolean = False
    Friend Shared IdProvider, IdReferring, IdInsur, IdProc1, IdProc2, IdDiag, IdPayType As Integer
    Friend Shared IdPatient1, IdPatient2, IdClaim1, IdClaim2 As Integer
    Friend Shared ReadOnly FromDate As New Date(2023, 3, 1)
    Friend Shared ReadOnly ToDate As New Date(2023, 3, 31)
    Friend Shared ReadOnly EmptyFrom As New Date(2001, 1, 1)
    Friend Shared ReadOnly EmptyTo As New Date(2001, 12, 31)
    Friend Shared ReadOnly DOS As New Date(2023, 3, 6)
    Friend Const NoData As String = "There is no data to print."
    Private Shared OnModal As Action(Of Form)

    Friend Shared Sub Init()
        If IsReady Then Return
        Using oAnswer As New ModalAnswer(Sub(f) If OnModal IsNot Nothing Then OnModal(f))
            StartFixture.Init()
            If LC Is Nothing Then LC = New License(Path.Combine(StartFixture.DataDir, "NOKEY.key"))
            Assert.True(SC.Login("demo", "demo"))
            If oFrMain Is Nothing Then
                US.SetUser(IdUser)
                US.LoadSettings()
                If SH Is Nothing Then SH = New Schedules
                If RP Is Nothing Then RP = New ReportParams
                oFrMain = New FrMain
                oFrMain.Show()
            End If
            ' The first report run finds the CUPS printer (its message, if any, is clicked away).
            Assert.True(IsInstalledPrinters(False))
            AddData()
        End Using
        IsReady = True
    End Sub

    Private Shared Sub AddData()
        IdProvider = AddRow(DM.Phys, "CODE", "RPTPROV", "LASTNAME", "Reed", "FIRSTNAME", "Rita", "PROVIDER", True, "TITLE", "MD")
        IdReferring = AddRow(DM.Phys, "CODE", "RPTREF", "LASTNAME", "Ross", "FIRSTNAME", "Ray", "PROVREF", True)
        IdInsur = AddRow(DM.Insur, "CODE", "RPTINS", "NAME", "Report Insurance")
        IdProc1 = AddRow(DM.ProcCode, "CODE", "R0001", "NAME", "Report visit", "DOLLARS", 100D)
        IdProc2 = AddRow(DM.ProcCode, "CODE", "R0002", "NAME", "Report lab", "DOLLARS", 40D)
        IdPayType = AddRow(DM.PayType, "NAME", "Report write-off")
        Dim Diag As arDiagCodes.drDiagCode = DM.Diagnos.GetNewDiagCode()
        Diag.Code = "R51.9" : Diag.Name = "Headache" : Diag.SCut = "R519"
        DM.Diagnos.SaveDiagCode(Diag)
        IdDiag = Diag.Id
        DM.Diagnos.IsLoaded = False
        DM.ReloadDiagnosis = True

        IdPatient1 = AddPatient("Ashby", "Alice", New Date(1980, 4, 7))
        IdPatient2 = AddPatient("Brook", "Ben", New Date(1975, 4, 12))

        ' Alice: 100 + 40 charged; the insurance pays 80 and writes 20 off, she pays 10.
        IdClaim1 = AddClaim(IdPatient1, New Integer() {IdProc1, IdProc2}, New Decimal() {100D, 40D})
        AddPaynAdj(IdClaim1, IdPatient1, CN_PAYMENT_1, CN_PRIMARY_1, 80D, New Date(2023, 3, 20), 0)
        AddPaynAdj(IdClaim1, IdPatient1, CN_ADJUSTMENTS_3, CN_PRIMARY_1, 20D, New Date(2023, 3, 21), IdPayType)
        AddPaynAdj(IdClaim1, IdPatient1, CN_PAYMENT_1, CN_PATIENT_3, 10D, New Date(2023, 3, 22), 0)
        ' Ben: 100 charged, the insurance pays 120 (a credit of 20).
        IdClaim2 = AddClaim(IdPatient2, New Integer() {IdProc1}, New Decimal() {100D})
        AddPaynAdj(IdClaim2, IdPatient2, CN_PAYMENT_1, CN_PRIMARY_1, 120D, New Date(2023, 3, 23), 0)
    End Sub

    ''' <summary>
    ''' A new row of a set-up table (its program dataset) with the values given as name, value
    ''' pairs; returns its new ID.
    ''' </summary>
    Friend Shared Function AddRow(ByVal ds As bsDbfDataset, ByVal ParamArray aValues() As Object) As Integer
        Dim rw As DataRow = ds.GetNewRow()
        For i As Integer = 0 To aValues.Length - 1 Step 2
            rw(CStr(aValues(i))) = aValues(i + 1)
        Next
        Return ds.SaveRowById(rw, 0)
    End Function

    ''' <summary>
    ''' The patient form (Patients Data, Add): name, address, phone, birthday, provider and referring
    ''' doctor, kept with Save; the diagnosis as the claim default and the insurance as primary.
    ''' </summary>
    Private Shared Function AddPatient(ByVal sLastName As String, ByVal sFirstName As String, ByVal dDOB As Date) As Integer
        Dim fr As New FrPatientEdit(C_NEW, 0)
        RF.Add(fr)
        fr.Show()
        Application.DoEvents()
        fr.TxLastName.Text = sLastName
        fr.TxFirstName.Text = sFirstName
        fr.TxAddress1.Text = "5 Oak Street"
        fr.TxZipCode.Text = "60601"
        fr.TxCity.Text = "Chicago"
        fr.CmState.Text = "IL"
        fr.CmSex.SelectedIndex = 0
        fr.TxDOB.Value = dDOB
        fr.TxPhone1.Text = "(312)555-0" & CStr(100 + sLastName.Length)
        fr.CmProvider.Value = IdProvider
        fr.CmProvRef.Value = IdReferring
        fr.BtSave.PerformClick()
        Assert.True(fr.IsDisposed, String.Join(" | ", MessageBoxes.Shown))
        Dim dv As DataView = DM.GetData("select ID from PATIENT1 where LASTNAME='" & sLastName & "'")
        Assert.Equal(1, dv.Count)
        Dim nId As Integer = CInt(dv(0)("ID"))
        Dim PatDef As arPatDefaults.drPatDefault = DM.GetPatientDefData(nId)
        PatDef.IdDiagnos1 = IdDiag
        DM.SavePatientDefData(PatDef)
        ' The insurance as primary, as the patient form's insurance window keeps it (that window's
        ' Insurance option does not switch on under mono: a RadioButton with AutoCheck off toggles
        ' itself on a click there, and the form's click handler toggles it back).
        AddRow(DM.InsurDetails, "IDPATIENT", nId, "INSTYPE", "Primary", "ISACTIVE", True, "IDINSUR", IdInsur, "IDNO", "RPT-" & sLastName)
        Return nId
    End Function

    ''' <summary>
    ''' The claim form: one service line a procedure on the date of service, kept with Save.
    ''' </summary>
    Private Shared Function AddClaim(ByVal nIdPatient As Integer, ByVal aProcs() As Integer, ByVal aDollars() As Decimal) As Integer
        Dim fr As New FrClaimEdit(0)
        fr.Show()
        fr.TxPAN.ChangeID(nIdPatient, True)
        Dim dp As New dp6ServLines
        dp.IdDiagnos1 = IdDiag
        For i As Integer = 0 To aProcs.Length - 1
            dp.IsCh11 = True
            fr.AddOneLine(dp, aProcs(i), 0, 0, 0, 0, 1D, aDollars(i), DOS, DOS, i + 1)
        Next
        fr.BtSave.PerformClick()
        fr.Close()
        fr.Dispose()
        Dim dv As DataView = DM.GetData("select ID from CLAIMS where IDPATIENT=" & nIdPatient.ToString)
        Assert.Equal(1, dv.Count)
        Return CInt(dv(0)("ID"))
    End Function

    ''' <summary>
    ''' The claim's pays and bills, Add (FrPayNBill.AddItem): transaction, payer, amount, date and
    ''' type set in the edit form, kept with Save.
    ''' </summary>
    Private Shared Sub AddPaynAdj(ByVal nIdClaim As Integer, ByVal nIdPatient As Integer, ByVal nType As Integer, ByVal nPayer As Integer, ByVal nAmount As Decimal, ByVal dDate As Date, ByVal nIdPayType As Integer)
        US.LsPaynAdjDetails = False
        Dim dr As DataRow = DM.PaynAdj.GetNewRow()
        dr("PNBDATE") = dDate
        dr("AMOUNT") = nAmount
        dr("IDCLAIMS") = nIdClaim
        dr("IDPATIENT") = nIdPatient
        dr("PNBTYPE") = nType
        dr("PNBTYPE2") = nPayer
        dr("IDPAYTYPE") = nIdPayType
        Dim fr As New FrPaynBillEdit(dr, DM.GetClaimBalance(nIdClaim), DOS, C_NEW)
        fr.Show()
        fr.BtSave.PerformClick()
        fr.Dispose()
    End Sub

    ''' <summary>
    ''' What a report run showed: the texts of its preview pages, the number of pages the preview
    ''' printed, and the messages shown from the start of the run.
    ''' </summary>
    Friend Class ReportRun
        Friend Texts As New List(Of String)
        Friend Pages As Integer
        Friend Messages As New List(Of String)

        Friend Function Has(ByVal sText As String) As Boolean
            For Each s As String In Texts
                If s IsNot Nothing AndAlso s.Contains(sText) Then Return True
            Next
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Runs a report as the user does (Run: the selection form's OK or the menu's call), answering
    ''' modal windows with OnModal; then the preview it opened prints its pages to a preview
    ''' controller and, through its Print button and the print dialog's OK, to the printer.
    ''' </summary>
    Friend Shared Function RunReport(ByVal Run As Action, Optional ByVal OnModalForm As Action(Of Form) = Nothing) As ReportRun
        Dim oRun As New ReportRun
        Dim nShown As Integer = MessageBoxes.Shown.Count
        Dim aBefore As New List(Of Form)
        For Each f As Form In Application.OpenForms
            aBefore.Add(f)
        Next
        OnModal = OnModalForm
        Using oAnswer As New ModalAnswer(Sub(f) If OnModal IsNot Nothing Then OnModal(f))
            Run()
            Application.DoEvents()
            OnModal = Nothing
        End Using
        Dim frPreview As FrPreviewRepSys = Nothing
        For Each f As Form In Application.OpenForms
            If TypeOf f Is FrPreviewRepSys AndAlso Not aBefore.Contains(f) Then frPreview = CType(f, FrPreviewRepSys)
        Next
        If frPreview IsNot Nothing Then
            Dim oRepSys As RepSys = CType(GetType(FrPreviewRepSys).GetField("oRepSys", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frPreview), RepSys)
            For Each oPage As RepSysPage In oRepSys.Pages
                For Each oText As RepSysText In oPage.Texts
                    oRun.Texts.Add(oText.Text)
                Next
            Next
            Dim Doc As PrintDocument = frPreview.PreviewControl.Document
            Dim Pages As New PreviewPrintController
            Doc.PrintController = Pages
            Doc.Print()
            oRun.Pages = Pages.GetPreviewPageInfo().Length
            Assert.Equal(oRepSys.Pages.Count, oRun.Pages)
            ' Print: the print dialog (all pages) answered with its OK button.
            Using oAnswer As New ModalAnswer(AddressOf PrintDialogOK)
                frPreview.BtPrint.PerformClick()
            End Using
            frPreview.Close()
        End If
        oRun.Messages.AddRange(MessageBoxes.Shown.GetRange(nShown, MessageBoxes.Shown.Count - nShown))
        Return oRun
    End Function

    Private Shared Sub PrintDialogOK(ByVal f As Form)
        If f.AcceptButton IsNot Nothing Then
            f.AcceptButton.PerformClick()
        Else
            f.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' A run with its preview and no message: pages printed, the texts given among them.
    ''' </summary>
    Friend Shared Sub AssertShows(ByVal oRun As ReportRun, ByVal ParamArray aTexts() As String)
        Assert.True(oRun.Messages.Count = 0, String.Join(" | ", oRun.Messages))
        Assert.True(oRun.Pages > 0)
        For Each s As String In aTexts
            Assert.True(oRun.Has(s), "Missing """ & s & """ in: " & String.Join(" | ", oRun.Texts))
        Next
    End Sub

    ''' <summary>
    ''' A run for no data: no preview, the code's message.
    ''' </summary>
    Friend Shared Sub AssertNoData(ByVal oRun As ReportRun, Optional ByVal sMessage As String = NoData)
        Assert.Equal(0, oRun.Pages)
        Assert.Contains(sMessage, String.Join(" | ", oRun.Messages))
    End Sub
End Class

''' <summary>
''' Issue 11: the Reports menu's reports compute from the saved data and print to the preview
''' and the printer (jobs 18 to 21).
''' </summary>
<Collection("ZENTEVEL program")>
Public Class ReportsTests
    Inherits ReportsFixture

    Public Sub New()
        ReportsFixture.Init()
    End Sub

    ' [1001] Adjustments: the insurance's adjustments of the provider's claims in the range.
    <Fact>
    Public Sub Adjustments()
        Dim oParams As New RptAdjustments.RptParams
        oParams.IdProvider = IdProvider : oParams.IdInsurance = IdInsur
        oParams.ReportFrom = FromDate : oParams.ReportTo = ToDate
        Dim oData As New RptAdjustmentsData
        Assert.True(oData.LoadData(oParams))
        Assert.Equal(1, oData.Tables("DATA").Rows.Count)
        Assert.Equal("Ashby, Alice", oData.Tables("DATA").Rows(0)("PATIENT"))
        Assert.Equal("Report write-off", oData.Tables("DATA").Rows(0)("TYPE"))
        Assert.Equal(20D, CDec(oData.Tables("TOTALS").Rows(0)("AMOUNT")))
        Assert.Equal(140D, CDec(oData.Tables("TOTALS").Rows(0)("CHARGE")))

        Dim oRun As ReportRun = RunReport(Sub() RunAdjustments(FromDate, ToDate))
        AssertShows(oRun, "Ashby, Alice", "20.00", "140.00")
        AssertNoData(RunReport(Sub() RunAdjustments(EmptyFrom, EmptyTo)))
    End Sub

    Private Shared Sub RunAdjustments(ByVal dFrom As Date, ByVal dTo As Date)
        Dim fr As New FrRptAdjustments
        fr.Show()
        fr.TxFrom.Value = dFrom : fr.TxTo.Value = dTo
        fr.CmProvider.Value = IdProvider
        fr.CmInsurance.Value = IdInsur
        fr.BtOK.PerformClick()
    End Sub

End Class
