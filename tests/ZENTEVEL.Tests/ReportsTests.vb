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
    Friend Shared IdPatient1, IdPatient2, IdClaim1, IdClaim2, IdProvEmpty, IdInsurEmpty, IdPriorAut As Integer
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
            Assert.True(SC.Login("demo", "demo"))
            StartFixture.OpenMainWindow()
            ' The first report run finds the CUPS printer (its message, if any, is clicked away).
            Assert.True(IsInstalledPrinters(False))
            AddData()
        End Using
        IsReady = True
    End Sub

    Private Shared Sub AddData()
        IdProvider = AddRow(DM.Phys, "CODE", "RPTPROV", "LASTNAME", "Reed", "FIRSTNAME", "Rita", "PROVIDER", True, "TITLE", "MD")
        IdReferring = AddRow(DM.Phys, "CODE", "RPTREF", "LASTNAME", "Ross", "FIRSTNAME", "Ray", "PROVREF", True)
        IdProvEmpty = AddRow(DM.Phys, "CODE", "RPTNONE", "LASTNAME", "Nobody", "FIRSTNAME", "Ned", "PROVIDER", True)
        AddRow(DM.Phys, "ID", IdProvider, "CODE", "RPTPROV", "LASTNAME", "Reed", "FIRSTNAME", "Rita", "PROVIDER", True, "TITLE", "MD", "TAXID", "361234599")
        IdInsur = AddRow(DM.Insur, "CODE", "RPTINS", "NAME", "Report Insurance", "IDENTIF", "RPTPAYER", "BILLTYPE", "Paper")
        IdInsurEmpty = AddRow(DM.Insur, "CODE", "RPTNOINS", "NAME", "Nobody Insurance")
        IdProc1 = AddRow(DM.ProcCode, "CODE", "R0001", "NAME", "Report visit", "ISDOLLARS", True, "DOLLARS", 100D)
        IdProc2 = AddRow(DM.ProcCode, "CODE", "R0002", "NAME", "Report lab", "ISDOLLARS", True, "DOLLARS", 40D, "ISTAX", True, "TAX", 3D)
        IdPayType = AddRow(DM.PayType, "NAME", "Report write-off")
        Dim Diag As arDiagCodes.drDiagCode = DM.Diagnos.GetNewDiagCode()
        Diag.Code = "R51.9" : Diag.Name = "Headache" : Diag.SCut = "R519"
        DM.Diagnos.SaveDiagCode(Diag)
        IdDiag = Diag.Id
        DM.Diagnos.IsLoaded = False
        DM.ReloadDiagnosis = True

        IdPatient1 = AddPatient("Ashby", "Alice", New Date(1980, 4, 7))
        IdPatient2 = AddPatient("Brook", "Ben", New Date(1975, 4, 12))
        IdPriorAut = AddRow(DM.PriorAut, "IDPATIENT", IdPatient1, "CODE", "PA-77", "DESCRP", "Report visits", "MAXVISITS", 5D, "MAXDATE", ToDate)
        TD.SaveNewRow(New TodoListRow With {.IdUser = IdUser, .TaskDate = DOS, .TaskText = "Call Alice Ashby"})

        ' Alice: 100 + 40 charged; the insurance pays 80 and writes 20 off, she pays 10.
        IdClaim1 = AddClaim(IdPatient1, New Integer() {IdProc1, IdProc2}, New Decimal() {100D, 40D})
        AddPaynAdj(IdClaim1, IdPatient1, CN_PAYMENT_1, CN_PRIMARY_1, 80D, New Date(2023, 3, 20), 0)
        AddPaynAdj(IdClaim1, IdPatient1, CN_ADJUSTMENTS_3, CN_PRIMARY_1, 20D, New Date(2023, 3, 21), IdPayType)
        AddPaynAdj(IdClaim1, IdPatient1, CN_PAYMENT_1, CN_PATIENT_3, 10D, New Date(2023, 3, 22), 0)
        ' Ben: 100 charged, the insurance pays 120 (a credit of 20).
        IdClaim2 = AddClaim(IdPatient2, New Integer() {IdProc1}, New Decimal() {100D})
        AddPaynAdj(IdClaim2, IdPatient2, CN_PAYMENT_1, CN_PRIMARY_1, 120D, New Date(2023, 3, 23), 0)
        ' Ben leaves a copay of 15 not yet used (the patient's Copay window, New).
        Dim frCopay As New FrCopayEdit(0, IdPatient2, "", "Brook, Ben", "")
        frCopay.Show()
        frCopay.TxDate.Value = New Date(2023, 3, 6)
        frCopay.TxAmount.Value = 15D
        frCopay.BtSave.PerformClick()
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
        fr.TxPhone1.Value = "(312)555-0" & CStr(100 + sFirstName.Length)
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

        ''' <summary>
        ''' A text of the pages is sText (a number) or holds it (a text with letters).
        ''' </summary>
        Friend Function Has(ByVal sText As String) As Boolean
            For Each s As String In Texts
                If s Is Nothing Then Continue For
                If s.Trim = sText OrElse (sText.Any(Function(c) Char.IsLetter(c)) AndAlso s.Contains(sText)) Then Return True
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

    Private Shared MenuMain As Menu

    ''' <summary>
    ''' The Reports menu's entry nId (Menu.RunMenu), then Fill on the window it opened (a selection
    ''' form of type T shown in the main window), or on the modal windows it opens (T: Form).
    ''' </summary>
    Friend Shared Function RunMenu(Of T As Form)(ByVal nId As Integer, ByVal Fill As Action(Of T)) As ReportRun
        If MenuMain Is Nothing Then MenuMain = New Menu(oFrMain, New MenuStrip, False)
        If GetType(T) Is GetType(Form) Then
            Return RunReport(Sub() MenuMain.RunMenu(nId), If(Fill Is Nothing, Nothing, Sub(f) Fill(CType(f, T))))
        End If
        Return RunReport(Sub()
                             MenuMain.RunMenu(nId)
                             Dim fr As T = Nothing
                             For Each f As Form In Application.OpenForms
                                 If TypeOf f Is T Then fr = CType(f, T)
                             Next
                             Assert.NotNull(fr)
                             Fill(fr)
                             If Not fr.IsDisposed Then fr.Close()
                         End Sub)
    End Function

    ''' <summary>
    ''' A list of providers (bsGrid): the provider's row selected, then OK.
    ''' </summary>
    Friend Shared Sub RunProviders(ByVal Grid As DataGridView, ByVal BtOk As Button, ByVal nIdProvider As Integer)
        SelectBound(Grid, Function(o) CType(o, arProviders.drProvider).Id = nIdProvider)
        BtOk.PerformClick()
    End Sub

    ''' <summary>
    ''' Selects the rows of a list whose bound item fits.
    ''' </summary>
    Friend Shared Sub SelectBound(ByVal Grid As DataGridView, ByVal IsRow As Func(Of Object, Boolean))
        For Each r As DataGridViewRow In Grid.Rows
            r.Selected = IsRow(r.DataBoundItem)
        Next
    End Sub

    ''' <summary>
    ''' A list with tick boxes (the _SELECT column of its Grid1's rows): the rows with the IDs
    ''' ticked, the others not, then OK.
    ''' </summary>
    Friend Shared Sub TickAndOK(ByVal fr As Form, ByVal sIdColumn As String, ByVal ParamArray aIds() As Integer)
        Dim Grid As Control = CType(Member(fr, "Grid1"), Control)
        Dim oSource As Object = Grid.GetType.GetProperty("DataSource").GetValue(Grid, Nothing)
        Dim dv As DataView = If(TypeOf oSource Is DataView, CType(oSource, DataView), CType(oSource, DataTable).DefaultView)
        For Each rw As DataRowView In dv
            rw("_SELECT") = Array.IndexOf(aIds, CInt(rw(sIdColumn))) >= 0
        Next
        CType(Member(fr, "BtOk"), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' A control of the form (its WithEvents field, in the form's class or a base form).
    ''' </summary>
    Private Shared Function Member(ByVal fr As Form, ByVal sName As String) As Object
        Dim t As Type = fr.GetType
        Do While t IsNot Nothing
            Dim fi As System.Reflection.FieldInfo = t.GetField("_" & sName, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.IgnoreCase Or BindingFlags.DeclaredOnly)
            If fi IsNot Nothing Then Return fi.GetValue(fr)
            t = t.BaseType
        Loop
        Return Nothing
    End Function

    Private Shared Sub PrintDialogOK(ByVal f As Form)
        If f.AcceptButton IsNot Nothing Then
            f.AcceptButton.PerformClick()
        Else
            f.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' The print dialog's answer: Print to file, OK; and the file dialog's that follows: sFile (the
    ''' pages as the printer gets them, PostScript), Save.
    ''' </summary>
    Friend Shared Sub PrintDialogToFile(ByVal f As Form, ByVal sFile As String)
        Dim oDialog As Object = GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic).GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
        If TypeOf oDialog Is PrintDialog Then
            CType(GetType(PrintDialog).GetField("chkbox_print", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oDialog), CheckBox).Checked = True
            PrintDialogOK(f)
        Else
            CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oDialog), ComboBox).Text = sFile
            CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oDialog), Button).PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' A window's Print, then its Close, clicked once the modal answer is given (the print dialog
    ''' is answered while Print runs).
    ''' </summary>
    Friend Shared Sub PrintAndClose(ByVal BtPrint As Button, ByVal BtClose As Button)
        BtPrint.BeginInvoke(New MethodInvoker(Sub()
                                                  BtPrint.PerformClick()
                                                  BtClose.PerformClick()
                                              End Sub))
    End Sub

    ''' <summary>
    ''' The pages printed into sFile as ghostscript (cups-pdf's) shows them, a pixel to the
    ''' hundredth of an inch.
    ''' </summary>
    Friend Shared Function PrintedPages(ByVal sFile As String) As List(Of Bitmap)
        Using p As Process = Process.Start(New ProcessStartInfo("gs", "-q -dSAFER -sDEVICE=pnggray -r100 -o """ & sFile & "%d.png"" """ & sFile & """") With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
        Dim aPages As New List(Of Bitmap)
        Do While File.Exists(sFile & (aPages.Count + 1).ToString & ".png")
            aPages.Add(New Bitmap(sFile & (aPages.Count + 1).ToString & ".png"))
        Loop
        Return aPages
    End Function

    ''' <summary>
    ''' Every page printed has something in each of the rectangles (hundredths of an inch).
    ''' </summary>
    Friend Shared Sub AssertInked(ByVal aPages As List(Of Bitmap), ByVal ParamArray aBoxes() As Rectangle)
        Assert.NotEmpty(aPages)
        For Each oPage As Bitmap In aPages
            For Each rc As Rectangle In aBoxes
                Dim IsInked As Boolean = False
                For x As Integer = rc.Left To rc.Right
                    For y As Integer = rc.Top To rc.Bottom
                        IsInked = IsInked OrElse oPage.GetPixel(x, y).GetBrightness < 0.5
                    Next
                Next
                Assert.True(IsInked, "Nothing printed at " & rc.ToString)
            Next
        Next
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
    ''' A run whose preview shows no row of the data: none of the texts given.
    ''' </summary>
    Friend Shared Sub AssertShowsNone(ByVal oRun As ReportRun, ByVal ParamArray aTexts() As String)
        Assert.True(oRun.Messages.Count = 0, String.Join(" | ", oRun.Messages))
        Assert.True(oRun.Pages > 0)
        For Each s As String In aTexts
            Assert.False(oRun.Has(s), "Found """ & s & """ in: " & String.Join(" | ", oRun.Texts))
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
''' The Reports menu's reports compute from the saved data and print to the preview
''' and the printer, each run from its menu entry (Menu.RunMenu) as a user runs it.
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
        Assert.Equal("Report write-off", CStr(oData.Tables("DATA").Rows(0)("TYPE")).Trim)
        Assert.Equal(20D, CDec(oData.Tables("TOTALS").Rows(0)("AMOUNT")))
        Assert.Equal(140D, CDec(oData.Tables("TOTALS").Rows(0)("CHARGE")))

        For Each dFrom As Date In New Date() {FromDate, EmptyFrom}
            Dim oRun As ReportRun = RunMenu(Of FrRptAdjustments)(1001, Sub(fr)
                                                                           fr.TxFrom.Value = dFrom : fr.TxTo.Value = dFrom.AddMonths(1).AddDays(-1)
                                                                           fr.CmProvider.Value = IdProvider
                                                                           fr.CmInsurance.Value = IdInsur
                                                                           fr.BtOK.PerformClick()
                                                                       End Sub)
            If dFrom = FromDate Then AssertShows(oRun, "Ashby, Alice", "Report write-off", "20.00", "140.00", "Totals:") Else AssertNoData(oRun)
        Next
    End Sub

    ' Adjustments: a claim adjusted twice, another claim's adjustment dated between them, adds its
    ' charge to the total once (February 2022, which no other test uses).
    <Fact>
    Public Sub AdjustmentsChargeOncePerClaim()
        Dim aIds As New List(Of Integer)
        Try
            For Each nDay As Integer In New Integer() {1, 2, 3}
                Dim nIdClaim As Integer = If(nDay = 2, IdClaim2, IdClaim1)
                Dim nIdPatient As Integer = If(nDay = 2, IdPatient2, IdPatient1)
                aIds.Add(AddRow(New bsDbfDataset("PAYNADJ"), "IDCLAIMS", nIdClaim, "IDPATIENT", nIdPatient, "PNBTYPE", CN_ADJUSTMENTS_3, "PNBTYPE2", CN_PRIMARY_1, "AMOUNT", CDec(nDay), "PNBDATE", New Date(2022, 2, nDay), "IDPAYTYPE", IdPayType))
            Next
            Dim oParams As New RptAdjustments.RptParams
            oParams.IdProvider = IdProvider : oParams.IdInsurance = IdInsur
            oParams.ReportFrom = New Date(2022, 2, 1) : oParams.ReportTo = New Date(2022, 2, 28)
            Dim oData As New RptAdjustmentsData
            Assert.True(oData.LoadData(oParams))
            Assert.Equal(3, oData.Tables("DATA").Rows.Count)
            Assert.Equal(6D, CDec(oData.Tables("TOTALS").Rows(0)("AMOUNT")))
            Assert.Equal(240D, CDec(oData.Tables("TOTALS").Rows(0)("CHARGE")))
        Finally
            For Each nId As Integer In aIds
                DM.Execute("delete from PAYNADJ where ID=" & nId.ToString)
            Next
        End Try
    End Sub

    ' [1002] Aging: the provider's open balances by age (the claims are over 90 days old).
    <Fact>
    Public Sub Aging()
        AssertShows(RunMenu(Of FrRptAging)(1002, Sub(fr) RunProviders(fr.Grid1, fr.BtOk, IdProvider)), "Ashby, Alice", "Brook, Ben", "30.00", "-20.00", ">90 days")
        AssertShowsNone(RunMenu(Of FrRptAging)(1002, Sub(fr) RunProviders(fr.Grid1, fr.BtOk, IdProvEmpty)), "Ashby", "Brook")
    End Sub

    ''' <summary>
    ''' A patient of its own (PATIENT1 and PATIENT2 under one new ID) with a name, PAN, birthday and
    ''' SSN, inserted as the patient dataset inserts them.
    ''' </summary>
    Private Shared Function InsertPatient(ByVal sLastName As String, ByVal sFirstName As String, ByVal sPAN As String, ByVal dDOB As Date, Optional ByVal sSSN As String = "") As Integer
        Dim rw1 As DataRow = New bsDbfDataset("PATIENT1").GetRowAddById(0)
        Dim rw2 As DataRow = New bsDbfDataset("PATIENT2").GetRowAddById(0)
        rw1("LASTNAME") = sLastName : rw1("FIRSTNAME") = sFirstName : rw1("PAN") = sPAN : rw1("_DOB") = dDOB.ToString("MM/dd/yyyy")
        rw2("DOB") = dDOB : rw2("SSN") = sSSN
        Dim IdPatient As Integer = PK.GetNewId
        rw1("ID") = IdPatient : rw2("ID") = IdPatient
        DS.GetInsertCommand("PATIENT1", rw1, IdPatient, DM.GetConnection).ExecuteNonQuery()
        DS.GetInsertCommand("PATIENT2", rw2, IdPatient, DM.GetConnection).ExecuteNonQuery()
        Return IdPatient
    End Function

    ''' <summary>
    ''' Takes out a patient's two rows (PATIENT1 and PATIENT2).
    ''' </summary>
    Private Shared Sub DeletePatient(ByVal IdPatient As Integer)
        DM.Execute("delete from PATIENT1 where ID=" & IdPatient.ToString)
        DM.Execute("delete from PATIENT2 where ID=" & IdPatient.ToString)
    End Sub

    ' Aging: two patients of the same name, their claims' dates of service interleaved, get a row
    ' each, each with its own claims' balance.
    <Fact>
    Public Sub AgingSameNamePatients()
        Dim aPatients As New List(Of Integer)
        Dim aClaims As New List(Of Integer)
        Try
            For n As Integer = 1 To 2
                aPatients.Add(InsertPatient("Twin", "Tom", "920" & n.ToString, New Date(1970, 1, 2)))
            Next
            ' The first patient's claims on the 3rd and the 5th (3.00 and 5.00 due), the second's on the 4th.
            For Each nDay As Integer In New Integer() {3, 4, 5}
                aClaims.Add(AddRow(New bsDbfDataset("CLAIMS"), "IDPATIENT", aPatients(If(nDay = 4, 1, 0)), "IDRENDPROV", IdProvider, "DOS", New Date(2022, 1, nDay), "TOTALCHARG", CDec(nDay), "BALANCE", CDec(nDay)))
            Next
            Dim oRun As ReportRun = RunMenu(Of FrRptAging)(1002, Sub(fr) RunProviders(fr.Grid1, fr.BtOk, IdProvider))
            AssertShows(oRun, "Twin, Tom", "8.00", "4.00")
            Assert.Equal(2, oRun.Texts.Where(Function(s) s IsNot Nothing AndAlso s.Contains("Twin, Tom")).Count)
        Finally
            For Each nId As Integer In aClaims
                DM.Execute("delete from CLAIMS where ID=" & nId.ToString)
            Next
            For Each nId As Integer In aPatients
                DeletePatient(nId)
            Next
        End Try
    End Sub

    ' [1003] Aging Payments: the month's payments by the age of their claims.
    <Fact>
    Public Sub AgingPayments()
        For Each nYear As Integer In New Integer() {2023, 2001}
            Dim oRun As ReportRun = RunMenu(Of FrRptAgingPayments)(1003, Sub(fr)
                                                                              fr.CmMonthFrom.SelectedIndex = 2
                                                                              fr.TxYearFrom.Value = nYear
                                                                              RunProviders(fr.Grid1, fr.BtOk, IdProvider)
                                                                          End Sub)
            If nYear = 2023 Then AssertShows(oRun, "Ashby, Alice", "80.00", "10.00", "120.00", "240.00", "210.00") Else AssertShowsNone(oRun, "80.00", "120.00")
        Next
    End Sub

    ' [1031] Audit Trail: what the users did in the range (the claims and payments saved today).
    <Fact>
    Public Sub AuditTrail()
        For Each dDay As Date In New Date() {Today, EmptyFrom}
            Dim oRun As ReportRun = RunMenu(Of FrRptAuditTrail)(1031, Sub(fr)
                                                                          fr.TxFrom.Value = dDay : fr.TxTo.Value = dDay
                                                                          fr.BtOk.PerformClick()
                                                                      End Sub)
            If dDay = Today Then AssertShows(oRun, "Log In", "DEMO") Else AssertNoData(oRun)
        Next
    End Sub

    ' [1004] Birthdays: the patients born in the days given (April 1 to 30).
    <Fact>
    Public Sub Birthdays()
        AssertShows(RunMenu(Of FrBirthdays)(1004, Sub(fr) RunDays(fr, "04/01", "04/30")), "Ashby", "Brook", "04/07", "04/12")
        AssertNoData(RunMenu(Of FrBirthdays)(1004, Sub(fr) RunDays(fr, "12/30", "12/31")), "No data found")
    End Sub

    ' Birthdays across year end (12/20 to 01/05): the December and the January birthdays, not the
    ' June one. The patients are their own, so the other reports keep their data.
    <Fact>
    Public Sub BirthdaysAcrossYearEnd()
        Dim aIds As New List(Of Integer)
        Dim aNames() As String = {"Decker", "Janson", "Junior"}
        Try
            For Each dDOB As Date In New Date() {New Date(1970, 12, 25), New Date(1971, 1, 3), New Date(1972, 6, 15)}
                aIds.Add(InsertPatient(aNames(aIds.Count), "Bo", "95" & aIds.Count.ToString, dDOB))
            Next
            Dim oRun As ReportRun = RunMenu(Of FrBirthdays)(1004, Sub(fr) RunDays(fr, "12/20", "01/05"))
            AssertShows(oRun, "Decker", "Janson", "12/25", "01/03")
            Assert.False(oRun.Has("Junior"), String.Join(" | ", oRun.Texts))
        Finally
            For Each nId As Integer In aIds
                DeletePatient(nId)
            Next
        End Try
    End Sub

    Private Shared Sub RunDays(ByVal fr As FrBirthdays, ByVal sFrom As String, ByVal sTo As String)
        fr.TxFrom.Value = sFrom : fr.TxTo.Value = sTo
        fr.BtOk.PerformClick()
    End Sub

    ' [1005] Charges: the provider's charges by date of service, with their procedures.
    <Fact>
    Public Sub Charges()
        For Each dFrom As Date In New Date() {FromDate, EmptyFrom}
            Dim oRun As ReportRun = RunMenu(Of FrRptCharges)(1005, Sub(fr)
                                                                       fr.RbProvider.PerformClick() : fr.RbDOS.PerformClick()
                                                                       fr.CmProvider.Value = IdProvider
                                                                       fr.TxFrom.Value = dFrom : fr.TxTo.Value = dFrom.AddMonths(1).AddDays(-1)
                                                                       fr.ChProcedures.Checked = False
                                                                       fr.BtOK.PerformClick()
                                                                   End Sub)
            If dFrom = FromDate Then AssertShows(oRun, "Ashby, Alice", "Brook, Ben", "R0001, R0002", "140.00", "100.00", "240.00") Else AssertNoData(oRun, "There is no data to print for provider")
        Next
    End Sub

    ' Charges by procedures for all providers: each provider's procedure list shows the dollars of
    ' his own lines (Reed 100, Nobody 30), the summary the sum of them (September 2024, which no
    ' other test uses).
    <Fact>
    Public Sub ChargesProceduresDollarsPerProvider()
        Dim aClaims As New List(Of Integer)
        Try
            For Each nIdProv As Integer In New Integer() {IdProvider, IdProvEmpty}
                Dim nDollars As Decimal = If(nIdProv = IdProvider, 100D, 30D)
                aClaims.Add(AddRow(New bsDbfDataset("CLAIMS"), "IDPATIENT", IdPatient2, "IDRENDPROV", nIdProv, "DOS", New Date(2024, 9, 2), "TOTALCHARG", nDollars))
                AddRow(New bsDbfDataset("TRANSACT"), "IDCLAIMS", aClaims.Last, "IDPATIENT", IdPatient2, "IDPROCCODE", IdProc1, "SERVFROM", New Date(2024, 9, 2), "SERVTO", New Date(2024, 9, 2), "UNITSCHARG", nDollars, "UNITSDAYS", 1D)
            Next
            Dim oRun As ReportRun = RunReport(Sub()
                                                  Dim fr As New FrRptCharges
                                                  RF.Run(fr)
                                                  fr.RbProvider.PerformClick() : fr.RbDOS.PerformClick()
                                                  fr.CmProvider.Value = C_ID_ALLPROVIDERS
                                                  fr.TxFrom.Value = New Date(2024, 9, 1) : fr.TxTo.Value = New Date(2024, 9, 30)
                                                  fr.ChProcedures.Checked = True
                                                  fr.BtOK.PerformClick()
                                              End Sub, Sub(f) TickAndOK(f, "ID", IdProc1))
            AssertShows(oRun, "R0001")
            ' Each procedure row: code, units, dollars; Nobody's page, Reed's, then the summary.
            Dim aDollars As New List(Of String)
            For i As Integer = 0 To oRun.Texts.Count - 3
                If oRun.Texts(i).Trim = "R0001" Then aDollars.Add(oRun.Texts(i + 2))
            Next
            Assert.Equal(New String() {"30.00", "100.00", "130.00"}, aDollars)
        Finally
            For Each nId As Integer In aClaims
                DM.Execute("delete from TRANSACT where IDCLAIMS=" & nId.ToString)
                DM.Execute("delete from CLAIMS where ID=" & nId.ToString)
            Next
        End Try
    End Sub

    ' [1006] Claims Status: the provider's claims in the range with their payments and balances.
    <Fact>
    Public Sub ClaimsStatus()
        For Each dFrom As Date In New Date() {FromDate, EmptyFrom}
            Dim oRun As ReportRun = RunMenu(Of FrRptClaimsStatus)(1006, Sub(fr)
                                                                            fr.RbProvider.Checked = True
                                                                            fr.CmProvider.Value = IdProvider
                                                                            fr.TxFrom.Value = dFrom : fr.TxTo.Value = dFrom.AddMonths(1).AddDays(-1)
                                                                            fr.ChIsOpenClaims.Checked = False
                                                                            fr.BtOK.PerformClick()
                                                                        End Sub)
            If dFrom = FromDate Then AssertShows(oRun, "Ashby", "Brook", "140.00", "30.00") Else AssertShowsNone(oRun, "Ashby", "Brook")
        Next
    End Sub

    ' Claims Status by provider: a reassign on Alice's claim adds to her Paid (80 + 10 + 5), as it
    ' does for patient groups and facilities.
    <Fact>
    Public Sub ClaimsStatusProviderReassignPaid()
        Dim IdReassign As Integer = AddRow(New bsDbfDataset("PAYNADJ"), "IDCLAIMS", IdClaim1, "IDPATIENT", IdPatient1, "PNBTYPE", CN_REASSIGN_8, "PNBTYPE2", CN_PATIENT_3, "AMOUNT", 5D, "PNBDATE", New Date(2023, 3, 24))
        Try
            Dim oRun As ReportRun = RunMenu(Of FrRptClaimsStatus)(1006, Sub(fr)
                                                                            fr.RbProvider.Checked = True
                                                                            fr.CmProvider.Value = IdProvider
                                                                            fr.TxFrom.Value = FromDate : fr.TxTo.Value = ToDate
                                                                            fr.ChIsOpenClaims.Checked = False
                                                                            fr.BtOK.PerformClick()
                                                                        End Sub)
            AssertShows(oRun, "Ashby", "95.00")
        Finally
            DM.Execute("delete from PAYNADJ where ID=" & IdReassign.ToString)
        End Try
    End Sub

    ' Claims Status by facility: Ben's unused copay is listed once, though he has two claims at the
    ' facility (dated outside the range, so only the copay is listed).
    <Fact>
    Public Sub ClaimsStatusFacilityCopayOnce()
        Dim IdFacility As Integer = AddRow(DM.Facility, "CODE", "RPTFC", "FACILITY", "Report Clinic")
        Dim aClaims As New List(Of Integer)
        Try
            For Each nDay As Integer In New Integer() {1, 2}
                aClaims.Add(AddRow(New bsDbfDataset("CLAIMS"), "IDPATIENT", IdPatient2, "IDFACILITY", IdFacility, "DOS", New Date(2024, 7, nDay), "TOTALCHARG", 10D))
            Next
            Dim oRun As ReportRun = RunMenu(Of FrRptClaimsStatus)(1006, Sub(fr)
                                                                            fr.RbFacilities.Checked = True
                                                                            fr.CmFacilities.Value = IdFacility
                                                                            fr.TxFrom.Value = FromDate : fr.TxTo.Value = ToDate
                                                                            fr.ChIsOpenClaims.Checked = False
                                                                            fr.BtOK.PerformClick()
                                                                        End Sub)
            AssertShows(oRun, "Brook, Ben", "15.00")
            Assert.Equal(1, oRun.Texts.Where(Function(s) s IsNot Nothing AndAlso s.Contains("Brook, Ben")).Count)
        Finally
            For Each nId As Integer In aClaims
                DM.Execute("delete from CLAIMS where ID=" & nId.ToString)
            Next
        End Try
    End Sub

    ' [1007] Diagnosis Codes: the list of codes.
    <Fact>
    Public Sub DiagnosisCodes()
        AssertShows(RunMenu(Of Form)(1007, Nothing), "R51.9", "Headache")
    End Sub

    ' [1009] Insurance: the provider's charges by insurance and month.
    <Fact>
    Public Sub Insurance()
        For Each nYear As Integer In New Integer() {2023, 2001}
            Dim oRun As ReportRun = RunMenu(Of FrInsurance)(1009, Sub(fr)
                                                                      fr.CmProvider.Value = IdProvider
                                                                      fr.CmMonthFrom.SelectedIndex = 2 : fr.CmMonthTo.SelectedIndex = 2
                                                                      fr.TxYearFrom.Value = nYear : fr.TxYearTo.Value = nYear
                                                                      fr.BtOk.PerformClick()
                                                                  End Sub)
            If nYear = 2023 Then AssertShows(oRun, "Report Insurance", "240.00") Else AssertShowsNone(oRun, "240.00")
        Next
    End Sub

    ' [1010] Insured: the patients an insurance covers.
    <Fact>
    Public Sub Insured()
        For Each nIdInsur As Integer In New Integer() {IdInsur, IdInsurEmpty}
            Dim oRun As ReportRun = RunMenu(Of FrInsured)(1010, Sub(fr)
                                                                    fr.CmInsurance.Value = nIdInsur
                                                                    fr.BtOk.PerformClick()
                                                                End Sub)
            If nIdInsur = IdInsur Then AssertShows(oRun, "Ashby", "Brook", "RPT-Ashby") Else AssertShowsNone(oRun, "Ashby", "Brook")
        Next
    End Sub

    ' [1011] Monthly Summary: the provider's month: charges, payments, adjustments.
    <Fact>
    Public Sub MonthlySummary()
        For Each nYear As Integer In New Integer() {2023, 2001}
            Dim oRun As ReportRun = RunMenu(Of FrMonthlySum)(1011, Sub(fr)
                                                                       fr.RbProvider.Checked = True
                                                                       fr.CmProvider.Value = IdProvider
                                                                       fr.CmMonthFrom.SelectedIndex = 2 : fr.TxYearFrom.Value = nYear
                                                                       fr.CmMonthYTD.SelectedIndex = 2 : fr.TxYearYTD.Value = nYear
                                                                       fr.ChAdjustments.Checked = True
                                                                       fr.BtOk.PerformClick()
                                                                   End Sub)
            If nYear = 2023 Then AssertShows(oRun, "240.00", "210.00", "20.00") Else AssertShowsNone(oRun, "240.00")
        Next
    End Sub

    ' [1012] Patient Detail: the chosen patient's data, insurance and claims; an SSN that holds
    ' only its last four digits is shown as kept.
    <Fact>
    Public Sub PatientDetail()
        AssertShows(RunMenu(Of Form)(1012, Sub(f) TickAndOK(f, "ID", IdPatient1)), "Ashby", "Report Insurance", "RPT-Ashby")
        Dim nId As Integer = InsertPatient("Quill", "Quinn", "9401", New Date(1960, 5, 5), "6789")
        Try
            AssertShows(RunMenu(Of Form)(1012, Sub(f) TickAndOK(f, "ID", nId)), "Quill", "6789")
        Finally
            DeletePatient(nId)
        End Try
    End Sub

    ' [1013] Patient Ledger: the chosen patients' charges, payments and balance in the range.
    <Fact>
    Public Sub PatientLedger()
        For Each dFrom As Date In New Date() {FromDate, EmptyFrom}
            Dim oRun As ReportRun = RunMenu(Of FrRptPatientLedger)(1013, Sub(fr)
                                                                             fr.TxFrom.Value = dFrom : fr.TxTo.Value = dFrom.AddMonths(1).AddDays(-1)
                                                                             TickAndOK(fr, "ID", IdPatient1)
                                                                         End Sub)
            If dFrom = FromDate Then AssertShows(oRun, "Ashby, Alice", "Total Charges:", "140.00", "80.00", "10.00", "Report write-off", "Amount Due:", "30.00") Else AssertShowsNone(oRun, "140.00", "Report write-off")
        Next
    End Sub

    ' [1014] Payments and Adjustments: the provider's payments and adjustments in the range.
    <Fact>
    Public Sub PaymentsAndAdjustments()
        For Each dFrom As Date In New Date() {FromDate, EmptyFrom}
            Dim oRun As ReportRun = RunMenu(Of Form)(1014, Sub(f)
                                                               Dim fr As FrRptPayments = CType(f, FrRptPayments)
                                                               fr.RbFileDate.PerformClick() : fr.RbProvider.PerformClick()
                                                               fr.CmProvider.Value = IdProvider
                                                               fr.TxFrom.Value = dFrom : fr.TxTo.Value = dFrom.AddMonths(1).AddDays(-1)
                                                               fr.BtOK.PerformClick()
                                                           End Sub)
            If dFrom = FromDate Then AssertShows(oRun, "Ashby", "Brook", "210.00", "20.00") Else AssertNoData(oRun, "There is no data to print for")
        Next
    End Sub

    ' [1015] Procedures: the chosen procedures done in the range, with counts and charges.
    <Fact>
    Public Sub Procedures()
        For Each dFrom As Date In New Date() {FromDate, EmptyFrom}
            Dim oRun As ReportRun = RunMenu(Of FrRptProcedures)(1015, Sub(fr)
                                                                          fr.RbProcedures.Checked = True
                                                                          fr.TxFrom.Value = dFrom : fr.TxTo.Value = dFrom.AddMonths(1).AddDays(-1)
                                                                          TickAndOK(fr, "ID", IdProc1, IdProc2)
                                                                      End Sub)
            If dFrom = FromDate Then AssertShows(oRun, "R0001", "R0002", "200.00", "40.00") Else AssertNoData(oRun)
        Next
    End Sub

    ' [1016] Procedures Codes List: the list of procedure codes and fees.
    <Fact>
    Public Sub ProcedureCodesList()
        AssertShows(RunMenu(Of Form)(1016, Nothing), "R0001", "Report visit", "100.00", "R0002", "40.00", "3.00")
    End Sub

    ' [1017] Recall: the patients whose last visit was in the month, as a telephone list. The
    ' letter's text is wrapped for printing, and a line that fits stays whole.
    <Fact>
    Public Sub Recall()
        Dim sDearShown As String = ""
        For Each nYear As Integer In New Integer() {2023, 2001}
            Dim oRun As ReportRun = RunMenu(Of FrRecall)(1017, Sub(fr)
                                                                   fr.RbLastVisit.PerformClick() : fr.RbTelephoneList.PerformClick()
                                                                   fr.CmMonthFrom.SelectedIndex = 2 : fr.TxYearFrom.Value = nYear
                                                                   fr.BtFind.PerformClick()
                                                                   fr.TxDearText.Text = "Dear patient,"
                                                                   TickAndOK(fr, "IDPATIENT", IdPatient1, IdPatient2)
                                                                   If nYear = 2023 Then sDearShown = fr.TxDearText.Text
                                                                   fr.Close()
                                                               End Sub)
            If nYear = 2023 Then AssertShows(oRun, "Ashby", "Brook") Else AssertNoData(oRun, "Please select Patient to print.")
        Next
        Assert.Equal("Dear patient,", sDearShown.TrimEnd())
    End Sub

    ' [1018] Referrals: the provider's patients that came in the range (today), by referring doctor.
    <Fact>
    Public Sub Referrals()
        For Each dFrom As Date In New Date() {Today, EmptyFrom}
            Dim oRun As ReportRun = RunMenu(Of FrReferrals)(1018, Sub(fr)
                                                                      fr.CmProvider.Value = IdProvider
                                                                      fr.TxFrom.Value = dFrom : fr.TxTo.Value = dFrom
                                                                      fr.BtOk.PerformClick()
                                                                  End Sub)
            If dFrom = Today Then AssertShows(oRun, "Ross, Ray", "2") Else AssertShowsNone(oRun, "Ross, Ray")
        Next
    End Sub

    ' [1021] Super Bill (licence: off in demo mode, so its form is called directly): the chosen
    ' codes printed for the chosen patient.
    <Fact>
    Public Sub SuperBill()
        Assert.False(LC.EnbSuperBill)
        Dim oRun As ReportRun = RunReport(Sub()
                                              Dim fr As New FrSuperBill
                                              RF.Run(fr)
                                              fr.RbSelected.PerformClick()
                                              SelectBound(fr.Grid1, Function(o) CType(o, arDiagCodes.drDiagCode).Id = IdDiag)
                                              SelectBound(fr.Grid2, Function(o) CType(o, arProcs.drProc).Id = IdProc1)
                                              fr.BtOk.PerformClick()
                                          End Sub, Sub(f) TickAndOK(f, "ID", IdPatient1))
        AssertShows(oRun, "Super Bill", "Ashby", "R51.9", "R0001")
    End Sub

    ' Super Bill, Last Visit: each patient gets the codes of his own last claim, so a patient with
    ' no claim (one of its own, printed after Alice) gets none, not Alice's.
    <Fact>
    Public Sub SuperBillLastVisitNoClaim()
        Dim rw1 As DataRow = New bsDbfDataset("PATIENT1").GetRowAddById(0)
        Dim rw2 As DataRow = New bsDbfDataset("PATIENT2").GetRowAddById(0)
        rw1("LASTNAME") = "Zorn" : rw1("FIRSTNAME") = "Zack" : rw1("PAN") = "9208" : rw1("_DOB") = "01/02/1970"
        rw2("IDSTATE") = CInt(DM.GetDataRow("select ID from STATES")("ID")) : rw2("DOB") = New Date(1970, 1, 2) : rw2("IDPHYSPROV") = IdProvider
        Dim IdPatient As Integer = PK.GetNewId
        rw1("ID") = IdPatient : rw2("ID") = IdPatient
        DS.GetInsertCommand("PATIENT1", rw1, IdPatient, DM.GetConnection).ExecuteNonQuery()
        DS.GetInsertCommand("PATIENT2", rw2, IdPatient, DM.GetConnection).ExecuteNonQuery()
        Try
            Dim oRun As ReportRun = RunReport(Sub()
                                                  Dim fr As New FrSuperBill
                                                  RF.Run(fr)
                                                  fr.RbLastVisit.PerformClick()
                                                  fr.ChVisits.Checked = False
                                                  fr.BtOk.PerformClick()
                                              End Sub, Sub(f) TickAndOK(f, "ID", IdPatient1, IdPatient))
            AssertShows(oRun, "Ashby", "Zorn", "R51.9")
            Assert.Single(oRun.Texts, Function(s) s IsNot Nothing AndAlso s.StartsWith("R51.9"))
        Finally
            ' The other reports' patients stay as the fixture made them.
            DeletePatient(IdPatient)
        End Try
    End Sub

    ' [1022] Telephone list: the chosen patients' telephones.
    <Fact>
    Public Sub TelephoneList()
        AssertShows(RunMenu(Of Form)(1022, Sub(f) TickAndOK(f, "ID", IdPatient1, IdPatient2)), "Ashby, Alice", "Brook, Ben", "04/07/1980", "(312)555-0105", "(312)555-0103")
    End Sub

    ' [25] Labels, patients with Print guarantor: each label has the guarantor's city,
    ' state and zip, not the patient's state: Gray has none, her guarantor has one; Gale has one,
    ' her guarantor none. The patients are their own (no provider, insurance or claim), so the
    ' other reports keep their data.
    <Fact>
    Public Sub LabelsGuarantorState()
        Dim rwState As DataRow = DM.GetDataRow("select ID, CODE from STATES")
        Dim sState As String = CStr(rwState("CODE")).Trim
        Dim aIds As New List(Of Integer)
        For Each aPatient As String() In New String()() {New String() {"Gray", "0", "Albany", CStr(rwState("ID"))}, New String() {"Gale", CStr(rwState("ID")), "Troy", "0"}}
            Dim rw1 As DataRow = New bsDbfDataset("PATIENT1").GetRowAddById(0)
            Dim rw2 As DataRow = New bsDbfDataset("PATIENT2").GetRowAddById(0)
            rw1("LASTNAME") = aPatient(0) : rw1("FIRSTNAME") = "Gus" : rw1("PAN") = "93" & aIds.Count.ToString : rw1("_DOB") = "01/03/1970"
            rw2("ADDRESS1") = "3 Elm Street" : rw2("CITY") = "Chicago" : rw2("ZIPCODE") = "60601" : rw2("IDSTATE") = CInt(aPatient(1)) : rw2("DOB") = New Date(1970, 1, 3)
            rw2("ISGRN") = True : rw2("GRLASTNAME") = "Hale" : rw2("GRFIRSTNAM") = "Hank" : rw2("GRADDRESS1") = "9 Pine Road"
            rw2("GRCITY") = aPatient(2) : rw2("GRIDSTATE") = CInt(aPatient(3)) : rw2("GRZIPCODE") = "12207"
            Dim IdPatient As Integer = PK.GetNewId
            rw1("ID") = IdPatient : rw2("ID") = IdPatient
            DS.GetInsertCommand("PATIENT1", rw1, IdPatient, DM.GetConnection).ExecuteNonQuery()
            DS.GetInsertCommand("PATIENT2", rw2, IdPatient, DM.GetConnection).ExecuteNonQuery()
            aIds.Add(IdPatient)
        Next
        Dim oRun As ReportRun = RunMenu(Of Form)(25, Sub(f)
                                                      If TypeOf f Is FrRptLabels Then
                                                          CType(f, FrRptLabels).RbPatients.Checked = True
                                                          CType(f, FrRptLabels).ChPrintGrn.Checked = True
                                                          CType(f, FrRptLabels).BtOK.PerformClick()
                                                      ElseIf TypeOf f Is FrLabels4Patient Then
                                                          For Each rw As DataRowView In CType(CType(f, FrLabels4Patient).Grid1.DataSource, DataView)
                                                              rw("_SELECT") = aIds.Contains(CInt(rw("ID")))
                                                          Next
                                                          CType(f, FrLabels4Patient).BtPrint.PerformClick()
                                                      End If
                                                  End Sub)
        AssertShows(oRun, "Hale", "Albany, " & sState & " 12207", "Troy,  12207")
    End Sub

    ' [1024] Transactions: the provider's charges, payments and adjustments in the range.
    <Fact>
    Public Sub Transactions()
        For Each dFrom As Date In New Date() {FromDate, EmptyFrom}
            Dim oRun As ReportRun = RunMenu(Of Form)(1024, Sub(f)
                                                               Dim fr As FrRptTransact = CType(f, FrRptTransact)
                                                               fr.RbDate.PerformClick() : fr.RbDOS.PerformClick()
                                                               fr.RbDetail.PerformClick() : fr.RbProvider.PerformClick()
                                                               fr.CmProvider.Value = IdProvider
                                                               fr.TxFrom.Value = dFrom : fr.TxTo.Value = dFrom.AddMonths(1).AddDays(-1)
                                                               fr.BtOK.PerformClick()
                                                           End Sub)
            If dFrom = FromDate Then AssertShows(oRun, "Ashby", "Brook", "240.00", "210.00") Else AssertNoData(oRun, "There is no data to print for")
        Next
    End Sub

    ' [1025] Users List: the program's users.
    <Fact>
    Public Sub UsersList()
        AssertShows(RunMenu(Of Form)(1025, Nothing), "Demo, Demo", "DEMO")
    End Sub

    ' [1026] Referring Physician: the chosen referring doctors' data.
    <Fact>
    Public Sub ReferringPhysician()
        AssertShows(RunMenu(Of FrReferringPhysician)(1026, Sub(fr) TickAndOK(fr, "ID", IdReferring)), "RPTREF", "Ross", "Ray")
    End Sub

    ' [1027] Providers: the chosen providers' data.
    <Fact>
    Public Sub Providers()
        AssertShows(RunMenu(Of FrProvidersRep)(1027, Sub(fr) TickAndOK(fr, "ID", IdProvider)), "Reed", "RPTPROV")
    End Sub

    ' [1028] Credit Balance: the provider's patients' copays not yet used.
    <Fact>
    Public Sub CreditBalance()
        AssertShows(RunMenu(Of FrRptCreditBalance)(1028, Sub(fr) TickAndOK(fr, "ID", IdProvider)), "Brook, Ben", "RPTPROV", "03/06/2023", "15", "Totals:")
        AssertShowsNone(RunMenu(Of FrRptCreditBalance)(1028, Sub(fr) TickAndOK(fr, "ID", IdProvEmpty)), "Brook")
    End Sub

    ' The patient's Copay window, Receipt: the copays not yet used listed by their date
    ' (12/20/2022 before 03/02/2023), not by the date's text.
    <Fact>
    Public Sub ReceiptListsCopaysByDate()
        Try
            For Each dDate As Date In New Date() {New Date(2023, 3, 2), New Date(2022, 12, 20)}
                Dim frCopay As New FrCopayEdit(0, IdPatient1, "", "Ashby, Alice", "")
                frCopay.Show()
                frCopay.TxDate.Value = dDate
                frCopay.TxAmount.Value = 5D
                frCopay.BtSave.PerformClick()
            Next
            Dim oRun As ReportRun = RunReport(Sub()
                                                  Dim fr As New FrCoPay(IdPatient1, "", "Ashby, Alice", "")
                                                  fr.Show()
                                                  fr.BtReceipt.PerformClick()
                                                  fr.Close()
                                              End Sub)
            AssertShows(oRun, "12/20/2022", "03/02/2023")
            Assert.True(oRun.Texts.IndexOf("12/20/2022") < oRun.Texts.IndexOf("03/02/2023"), String.Join(" | ", oRun.Texts))
        Finally
            ' The other reports' figures stay as the fixture made them (Alice has no copay).
            DM.Execute("delete from COPAY where IDPATIENT=" & IdPatient1.ToString)
        End Try
    End Sub

    ' A report's RepSys, as the reports make it, gives for font type 9 the font its texts of type
    ' 9 are drawn in (the underlined bold one the Super Bill uses), not font 1.
    <Fact>
    Public Sub RepSysFontNine()
        Dim oRepSys As New RepSys("Super Bill")
        oRepSys.AddPage()
        oRepSys.AddText(60, 200, 75, "Visit", "L", "9")
        Assert.Same(CType(CType(oRepSys.Pages(0), RepSysPage).Texts(0), RepSysText).Font, oRepSys.GetFont("9"))
    End Sub

    ' [1029] Prior Authorizations: the chosen authorizations with their patient and visits.
    <Fact>
    Public Sub PriorAuthorizations()
        AssertShows(RunMenu(Of FrPriorAutRep)(1029, Sub(fr) TickAndOK(fr, "ID", IdPriorAut)), "PA-77", "Ashby")
    End Sub

    ' [1030] Sales Tax: the provider's taxed charges in the range.
    <Fact>
    Public Sub SalesTax()
        For Each dFrom As Date In New Date() {FromDate, EmptyFrom}
            Dim oRun As ReportRun = RunMenu(Of FrRptSalesTax)(1030, Sub(fr)
                                                                        fr.RbDOS.PerformClick()
                                                                        fr.CmProvider.Value = IdProvider
                                                                        fr.TxFrom.Value = dFrom : fr.TxTo.Value = dFrom.AddMonths(1).AddDays(-1)
                                                                        fr.BtOK.PerformClick()
                                                                    End Sub)
            If dFrom = FromDate Then AssertShows(oRun, "Ashby, Alice", "40.00") Else AssertShowsNone(oRun, "Ashby, Alice")
        Next
    End Sub

    ' [107] To Do list: the day's tasks.
    <Fact>
    Public Sub ToDoList()
        For Each dDay As Date In New Date() {DOS, EmptyFrom}
            Dim oRun As ReportRun = RunMenu(Of FrPrintToDo)(107, Sub(fr)
                                                                     fr.RbDay.Checked = True
                                                                     fr.TxDate.Value = dDay
                                                                     fr.BtOk.PerformClick()
                                                                 End Sub)
            If dDay = DOS Then AssertShows(oRun, "Call Alice Ashby") Else AssertShowsNone(oRun, "Call Alice Ashby")
        Next
    End Sub

    ' Statement: Alice's Due line (the day's sum, in the SUMDUE column the statement selects
    ' as 0) and her payments print with their two decimals, as the amounts' fields keep them.
    <Fact>
    Public Sub StatementPrintsCents()
        Dim ar As New ArrayList From {New Reports().GetRepStatementOnePatient(IdClaim1.ToString)}
        AssertShows(RunReport(Sub() Call New FrRptStatements(ar, False).ShowDialog(), Sub(f) CType(f, FrRptStatements).BtPreview.PerformClick()), "30.00", "-80.00")
    End Sub

    ' Statement: Alice's lines listed by their date: the insurance's payment (03/20), its
    ' adjustment (03/21), then her own payment (03/22).
    <Fact>
    Public Sub StatementListsLinesByDate()
        Dim ar As New ArrayList From {New Reports().GetRepStatementOnePatient(IdClaim1.ToString)}
        Dim oRun As ReportRun = RunReport(Sub() Call New FrRptStatements(ar, False).ShowDialog(), Sub(f) CType(f, FrRptStatements).BtPreview.PerformClick())
        AssertShows(oRun, "03/20/2023", "03/21/2023", "03/22/2023")
        Dim aDates As List(Of String) = oRun.Texts.Where(Function(s) s = "03/20/2023" OrElse s = "03/21/2023" OrElse s = "03/22/2023").ToList
        Assert.Equal(New String() {"03/20/2023", "03/21/2023", "03/22/2023"}, aDates)
    End Sub

    ' Electronic payments: an 835 file paying Alice's claim, viewed before it is saved.
    <Fact>
    Public Sub ElectronicPayments()
        Dim sFile As String = Path.Combine(StartFixture.DataDir, "RPT835.TXT")
        File.WriteAllText(sFile, _
            "ISA*00*          *00*          *ZZ*RCV01          *ZZ*SUB01          *230325*1200*U*00401*000000001*0*P*:~" & _
            "GS*HP*RCV01*SUB01*20230325*1200*1*X*004010X091A1~ST*835*0001~" & _
            "BPR*I*25*C*CHK************20230325~TRN*1*77701*1999999999~REF*2U*RPTPAYER~" & _
            "N1*PR*Report Insurance~N1*PE*Reed Rita*FI*361234599~LX*1~" & _
            "CLP*" & CStr(DM.Patient.GetRowById1(IdPatient1)("PAN")).Trim & "*1*140*25*5*MC*RPTCLAIM~NM1*QC*1*ASHBY*ALICE****MI*RPT-Ashby~" & _
            "SVC*HC:R0002*40*25**1~DTM*472*20230306~CAS*CO*45*15~" & _
            "SE*14*0001~GE*1*1~IEA*1*000000001~")
        ' As the import window's View Report reads the file (FrEPImport.BtOK_Click).
        Dim oParams As New RptEPayments.RptParams
        oParams.FileInfo = EP.GetGeneralData(sFile)
        oParams.Claims = EP.GetClaimsData(sFile, Nothing)
        Assert.Equal(1, oParams.Claims.Count)
        Assert.Equal(IdClaim1, oParams.Claims(0).IdClaim)
        Assert.Equal(25D, oParams.Claims(0).AmtPaid)
        Dim oRun As ReportRun = RunReport(Sub() Call New RptEPayments(oParams).RunReport())
        AssertShows(oRun, "Electronic Payment", "Report Insurance", "Ashby, Alice", "R0002", "40.00", "25.00", "15.00", "140.00")
    End Sub

    ' Electronic payments: an 835 file paying seven claims in full runs onto a second
    ' page; every table header, on either page, has its claim's service line right under it.
    <Fact>
    Public Sub ElectronicPaymentsPageBreak()
        Dim sFile As String = Path.Combine(StartFixture.DataDir, "RPT835P.TXT")
        Dim sClaims As String = ""
        For n As Integer = 1 To 7
            sClaims &= "CLP*" & CStr(DM.Patient.GetRowById1(IdPatient1)("PAN")).Trim & "*1*40*40**MC*RPTCLAIM" & n.ToString & "~NM1*QC*1*ASHBY*ALICE****MI*RPT-Ashby~" & _
                "SVC*HC:R0002*40*40**1~DTM*472*20230306~"
        Next
        File.WriteAllText(sFile, _
            "ISA*00*          *00*          *ZZ*RCV01          *ZZ*SUB01          *230325*1200*U*00401*000000002*0*P*:~" & _
            "GS*HP*RCV01*SUB01*20230325*1200*2*X*004010X091A1~ST*835*0002~" & _
            "BPR*I*280*C*CHK************20230325~TRN*1*77702*1999999999~REF*2U*RPTPAYER~" & _
            "N1*PR*Report Insurance~N1*PE*Reed Rita*FI*361234599~LX*1~" & sClaims & _
            "SE*42*0002~GE*1*2~IEA*1*000000002~")
        Dim oParams As New RptEPayments.RptParams
        oParams.FileInfo = EP.GetGeneralData(sFile)
        oParams.Claims = EP.GetClaimsData(sFile, Nothing)
        Assert.Equal(7, oParams.Claims.Count)
        Dim oReport As New RptEPayments(oParams)
        AssertShows(RunReport(Sub() oReport.RunReport()), "Ashby, Alice", "R0002")
        Dim oRepSys As RepSys = CType(GetType(RptEPayments).GetField("RepSys", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oReport), RepSys)
        Assert.Equal(2, oRepSys.Pages.Count)
        ' The header's Proc label is drawn 5 below its top, the line's code 1 below the 30-high header.
        For Each oPage As RepSysPage In oRepSys.Pages
            Dim aHeaders As New List(Of Integer)
            Dim aLines As New List(Of Integer)
            For Each oText As RepSysText In oPage.Texts
                If oText.Text = "Proc" Then aHeaders.Add(oText.Y1 + 26)
                If oText.Text = "R0002" Then aLines.Add(oText.Y1)
            Next
            Assert.Equal(aHeaders, aLines)
        Next
    End Sub

    ' [21] HCFA 1500: the ticked claims' forms printed (Print, the print dialog's OK),
    ' each page with its claim's data from the form's top (the insurance) to its foot (box 31).
    <Fact>
    Public Sub Form1500Prints()
        Dim sFile As String = Path.Combine(StartFixture.DataDir, "FORM1500.PS")
        ' The patients' insurance, as its window keeps it (see AddPatient).
        DM.Execute("update PATIENT2 set NOINSUR=.F. where ID in (" & IdPatient1.ToString & "," & IdPatient2.ToString & ")")
        Dim oRun As ReportRun = RunMenu(Of Form)(21, Sub(f)
                                                      If TypeOf f Is FrLookUpClaims Then
                                                          CType(f, FrLookUpClaims).BtCheckAll.PerformClick()
                                                          CType(f, FrLookUpClaims).ChRecordTransaction.Checked = False
                                                          CType(f, FrLookUpClaims).BtPrint.PerformClick()
                                                      ElseIf TypeOf f Is FrRpt1500 Then
                                                          PrintAndClose(CType(f, FrRpt1500).BtPrint, CType(f, FrRpt1500).BtClose)
                                                      Else
                                                          PrintDialogToFile(f, sFile)
                                                      End If
                                                  End Sub)
        Assert.Empty(oRun.Messages)
        Dim aPages As List(Of Bitmap) = PrintedPages(sFile)
        Assert.Equal(2, aPages.Count)
        ' The insurance, the patient (box 2), the first service line (box 24), the provider (box 31).
        AssertInked(aPages, New Rectangle(400, 25, 397, 25), New Rectangle(10, 160, 290, 20), New Rectangle(10, 728, 290, 17), New Rectangle(0, 955, 400, 50))
    End Sub

    ' Prints a UB-04 claim's form from its preview, the claim selected as the menu's list does;
    ' OnPrintDialog answers the print dialog.
    Private Shared Function PrintUB04(ByVal IdClaim As Integer, ByVal OnPrintDialog As Action(Of Form)) As ReportRun
        Dim dv As DataView = DM.GetData("select ID, IDPATIENT from CLAIMS where ID=" & IdClaim.ToString)
        dv.Table.Columns.Add("_SELECT", GetType(Boolean))
        dv(0)("_SELECT") = True
        Return RunReport(Sub() Call New Rep1500Form With {.ClaimType = 2}.CreateReport1500Form(dv, PRIMARY, False),
                         Sub(f) If TypeOf f Is FrRpt1500 Then PrintAndClose(CType(f, FrRpt1500).BtPrint, CType(f, FrRpt1500).BtClose) Else OnPrintDialog(f))
    End Function

    ' UB-04 (licence: off in demo mode, so the UB-04 view the menu's lookup hands the 1500
    ' form's class once licensed is given to it directly): a UB-04 claim's form printed with its data.
    <Fact>
    Public Sub FormUB04Prints()
        Assert.False(LC.EnbUB04)
        Dim IdClaim As Integer = AddRow(New bsDbfDataset("CLAIMS"), "IDPATIENT", IdPatient2, "ISUB04", True, "IDRENDPROV", IdProvider, "IDINSUR", IdInsur, "DOS", New Date(2024, 5, 6), "TOTALCHARG", 300D, "ANESFROM", "  :  ", "ANESTO", "  :  ")
        AddRow(New bsDbfDataset("TRANSACT"), "IDCLAIMS", IdClaim, "IDPATIENT", IdPatient2, "IDPROCCODE", IdProc1, "ISUB04", True, "SERVFROM", New Date(2024, 5, 6), "SERVTO", New Date(2024, 5, 6), "UNITSCHARG", 300D, "UNITSDAYS", 1D)
        Dim sFile As String = Path.Combine(StartFixture.DataDir, "UB04.PS")
        Dim oRun As ReportRun = PrintUB04(IdClaim, Sub(f) PrintDialogToFile(f, sFile))
        Assert.Empty(oRun.Messages)
        ' The provider (box 1), the patient (box 8), the service line's date and charge, the payer (box 50).
        AssertInked(PrintedPages(sFile), New Rectangle(12, 2, 200, 20), New Rectangle(19, 88, 150, 18), New Rectangle(452, 288, 300, 18), New Rectangle(8, 688, 200, 18))
    End Sub

    ' Print with the print dialog cancelled prints nothing, so the claim stays unprocessed.
    <Fact>
    Public Sub FormCancelledPrintLeavesClaim()
        Dim IdClaim As Integer = AddRow(New bsDbfDataset("CLAIMS"), "IDPATIENT", IdPatient2, "ISUB04", True, "IDRENDPROV", IdProvider, "IDINSUR", IdInsur, "DOS", New Date(2024, 6, 3), "TOTALCHARG", 300D, "ANESFROM", "  :  ", "ANESTO", "  :  ")
        AddRow(New bsDbfDataset("TRANSACT"), "IDCLAIMS", IdClaim, "IDPATIENT", IdPatient2, "IDPROCCODE", IdProc1, "ISUB04", True, "SERVFROM", New Date(2024, 6, 3), "SERVTO", New Date(2024, 6, 3), "UNITSCHARG", 300D, "UNITSDAYS", 1D)
        Try
            PrintUB04(IdClaim, Sub(f) f.DialogResult = DialogResult.Cancel)
            Assert.False(CBool(DM.Claims.GetRowById2(IdClaim)("PROCESSED")))
        Finally
            ' The other reports' figures stay as the fixture made them.
            DM.Execute("delete from TRANSACT where IDCLAIMS=" & IdClaim.ToString)
            DM.Execute("delete from CLAIMS where ID=" & IdClaim.ToString)
        End Try
    End Sub

    ' UB-04: a UB-04 claim of seven service lines prints both its pages (the second
    ' holds line 7). Its patient is one of its own, so the other reports' patients keep their data.
    <Fact>
    Public Sub FormUB04PrintsTwoPages()
        Dim rw1 As DataRow = New bsDbfDataset("PATIENT1").GetRowAddById(0)
        Dim rw2 As DataRow = New bsDbfDataset("PATIENT2").GetRowAddById(0)
        rw1("LASTNAME") = "Seven" : rw1("FIRSTNAME") = "Sam" : rw1("PAN") = "9207" : rw1("_DOB") = "01/02/1970"
        rw2("ADDRESS1") = "7 Elm Street" : rw2("CITY") = "Chicago" : rw2("ZIPCODE") = "60601" : rw2("SEX") = "M"
        rw2("IDSTATE") = CInt(DM.GetDataRow("select ID from STATES")("ID")) : rw2("DOB") = New Date(1970, 1, 2) : rw2("IDPHYSPROV") = IdProvider
        Dim IdPatient As Integer = PK.GetNewId
        rw1("ID") = IdPatient : rw2("ID") = IdPatient
        DS.GetInsertCommand("PATIENT1", rw1, IdPatient, DM.GetConnection).ExecuteNonQuery()
        DS.GetInsertCommand("PATIENT2", rw2, IdPatient, DM.GetConnection).ExecuteNonQuery()
        AddRow(DM.InsurDetails, "IDPATIENT", IdPatient, "INSTYPE", "Primary", "ISACTIVE", True, "IDINSUR", IdInsur, "IDNO", "RPT-Seven")
        Dim IdClaim As Integer = AddRow(New bsDbfDataset("CLAIMS"), "IDPATIENT", IdPatient, "ISUB04", True, "IDRENDPROV", IdProvider, "IDINSUR", IdInsur, "DOS", New Date(2024, 5, 7), "TOTALCHARG", 70D, "ANESFROM", "  :  ", "ANESTO", "  :  ")
        For n As Integer = 1 To 7
            AddRow(New bsDbfDataset("TRANSACT"), "IDCLAIMS", IdClaim, "IDPATIENT", IdPatient, "IDPROCCODE", IdProc1, "ISUB04", True, "SERVFROM", New Date(2024, 5, 7), "SERVTO", New Date(2024, 5, 7), "UNITSCHARG", 10D, "UNITSDAYS", 1D)
        Next
        Dim sFile As String = Path.Combine(StartFixture.DataDir, "UB04TWO.PS")
        Dim oRun As ReportRun = PrintUB04(IdClaim, Sub(f) PrintDialogToFile(f, sFile))
        Assert.Empty(oRun.Messages)
        Assert.Equal(2, PrintedPages(sFile).Count)
    End Sub

    ' [80] Reports Setup, Print Calibration Page: the 1500 form's page, printed from its
    ' preview, has its texts on its rulers.
    <Fact>
    Public Sub CalibrationPagePrints()
        Dim sFile As String = Path.Combine(StartFixture.DataDir, "CALIBRATION.PS")
        Using oAnswer As New ModalAnswer(Sub(f) If TypeOf f Is FrPreview Then PrintAndClose(CType(f, FrPreview).BtPrint, CType(f, FrPreview).BtClose) Else PrintDialogToFile(f, sFile))
            Assert.Empty(RunMenu(Of FrReportsSetup)(80, Sub(fr) fr.BtPrintCalPage.PerformClick()).Messages)
        End Using
        ' The title at (400, 30); the label of the last vertical ruler, 54, at (71, 928).
        AssertInked(PrintedPages(sFile), New Rectangle(400, 30, 150, 20), New Rectangle(71, 928, 20, 12))
    End Sub

End Class
