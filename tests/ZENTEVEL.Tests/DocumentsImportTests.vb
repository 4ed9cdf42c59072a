''' <summary>
''' Document Creator through Word (its stand-in, stubs/Word), Import (FrConverter,
''' ZENTEVELConvert, ConvertCSV, ConvertXML), and the System windows Network, Partners and the
''' data-in-use list. Document Creator and Import sit behind licence switches that demo mode leaves
''' off: their own windows and classes are called directly, as the menu would once licensed.
''' </summary>
<Collection("ZENTEVEL program")>
Public Class DocumentsImportTests
    Implements IDisposable

    Private Answer As ModalAnswer
    Private OnModal As Action(Of Form)
    Private ReadOnly Folder As String

    Public Sub New()
        StartFixture.Init()
        Assert.True(SC.Login("demo", "demo"))
        US.SetUser(IdUser)
        Answer = New ModalAnswer(Sub(f) If OnModal IsNot Nothing Then OnModal(f))
        Folder = Path.Combine(StartFixture.DataDir, "DOCS") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answer.Dispose()
    End Sub

    ''' <summary>
    ''' A patient saved to PATIENT1 and PATIENT2 by the program's own insert (ConvertCSV).
    ''' </summary>
    Private Function SavePatient(ByVal sLastName As String, ByVal sFirstName As String, ByVal sPAN As String, ByVal nIdProvider As Integer) As Integer
        Dim oPat As New arPatients.drPatient(PK.GetNewId, sLastName, sFirstName, sPAN)
        oPat.DOB = New Date(1975, 1, 2)
        oPat.IdProvider = nIdProvider
        Assert.True(New ConvertCSV(New ZENTEVELConvert()).SavePatient(oPat))
        Return oPat.Id
    End Function

    ''' <summary>
    ''' A drop-down form field at nPos offering the patient fields, showing sName (as made in Word).
    ''' </summary>
    Private Sub AddPatientField(ByVal oWord As Object, ByVal nPos As Integer, ByVal sName As String)
        Dim aNames As ArrayList = WM.FieldNames.GetAsArrayPatient
        Dim oField As Object = oWord.ActiveDocument.FormFields.Add(oWord.ActiveDocument.Range(nPos, nPos), 83)
        For Each s As String In aNames
            oField.DropDown.ListEntries.Add(s)
        Next
        oField.DropDown.Value = aNames.IndexOf(sName) + 1
    End Sub

    ' A template with two patient fields; a letter for a saved patient holds the patient's
    ' values in its saved document, and the patient's documents record it.
    <Fact>
    Public Sub DocumentCreatorWritesALetterForASavedPatient()
        US.LsPathFileWordTemplates = Folder
        US.LsPathFileWordDocs = Folder
        Dim nIdPatient As Integer = SavePatient("Carver", "Clara", "DOCCARV", 0)

        ' Add in Document Creator makes the program's template, a field of each group.
        OnModal = Sub(f)
                      Dim fg As FrGetTemplateFileName = TryCast(f, FrGetTemplateFileName)
                      If fg Is Nothing Then Return
                      fg.TxPath.Text = Folder
                      fg.TxFile.Text = "ALLGROUPS.DOC"
                      fg.BtOk.PerformClick()
                  End Sub
        Dim frDocs As New FrDocuments
        frDocs.AddItem()
        frDocs.Dispose()
        Assert.True(WM.CreateWordObject())
        Assert.True(WM.LoadTemplate(Folder & "ALLGROUPS.DOC"))
        WM.AnaliseTemplate()
        WM.CloseTemplate()
        WM.DisposeWordObject()
        Assert.True(WM.IsNeedPatient AndAlso WM.IsNeedClaim)

        ' The letter's template, edited in Word: "Dear <First Name> <Last Name>,".
        Dim oWord As Object = CreateObject("Word.Application")
        oWord.Documents.Add()
        oWord.Selection.TypeText("Dear  ," & vbCr & "Your next visit is due." & vbCr)
        AddPatientField(oWord, 6, WM.FieldNames.PatientLastName)
        AddPatientField(oWord, 5, WM.FieldNames.PatientFirstName)
        oWord.ActiveDocument.SaveAs(Folder & "TWOFIELDS.DOC")
        oWord.Quit()

        ' Document Creator: the template, the patient, the new document's file and type.
        Dim sLetter As String = Folder & "CARVER.DOC"
        OnModal = Sub(f)
                      If TypeOf f Is FrDocuments Then
                          Dim fd As FrDocuments = CType(f, FrDocuments)
                          For i As Integer = 0 To CType(fd.GrTemplates.DataSource, DataView).Count - 1
                              If CStr(fd.GrTemplates(i, 0)) = "TWOFIELDS" Then fd.GrTemplates.CurrentRowIndex = i
                          Next
                          fd.BtNext.PerformClick()
                      ElseIf TypeOf f Is FrDocsSelectPat Then
                          Dim fs As FrDocsSelectPat = CType(f, FrDocsSelectPat)
                          For Each rv As DataRowView In CType(fs.Grid1.DataSource, DataView)
                              If CInt(rv("ID")) = nIdPatient Then rv("_SELECT") = True
                          Next
                          fs.BtNext.PerformClick()
                      ElseIf TypeOf f Is FrGetNewFileName Then
                          Dim fn As FrGetNewFileName = CType(f, FrGetNewFileName)
                          fn.TxFile.Text = sLetter
                          fn.TxType.Text = "Recall letter"
                          fn.BtSave.PerformClick()
                      End If
                  End Sub
        WM.RunDocumentCreator()
        OnModal = Nothing

        Assert.True(File.Exists(sLetter), String.Join(" | ", MessageBoxes.Shown))
        Dim sSaved As String = File.ReadAllText(sLetter)
        Assert.Contains("P=Dear Clara  Carver ,", sSaved)
        Assert.DoesNotContain("Field=", sSaved)
        Dim dvDocs As DataView = DM.GetData("select * from PATDOCS where IDPAT=" & nIdPatient.ToString)
        Assert.Equal(1, dvDocs.Count)
        Assert.Equal("Recall letter", CStr(dvDocs(0)("NAME")).Trim)
        Assert.True(File.Exists(CStr(dvDocs(0)("SAVEDPATH")).Trim))
    End Sub

    ' A document printed as the patient's Documents page prints it (WordManager.PrintDoc
    ' on the print dialog's printer, cups-pdf) shows its text in the printed PDF.
    <Fact>
    Public Sub PrintedDocumentShowsItsText()
        Dim sDoc As String = Folder & "PRINTED.DOC"
        ' Digits only: pdftotext gives "ff" as a ligature.
        Dim sLine As String = "Your visit is due " & (Now.Ticks Mod 100000000).ToString
        Dim oWord As Object = CreateObject("Word.Application")
        oWord.Documents.Add()
        oWord.Selection.TypeText("Dear Clara," & vbCr & sLine & vbCr)
        oWord.ActiveDocument.SaveAs(sDoc)
        oWord.Quit()
        Dim dStart As Date = Now.AddSeconds(-1)
        WM.PrintDoc(sDoc, New Printing.PrinterSettings().PrinterName, 1)

        ' The PDFs cups-pdf writes into ~/PDF from now on: one of them holds the document's text.
        Dim sPdfs As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim sShown As String = ""
        For i As Integer = 1 To 60
            If Directory.Exists(sPdfs) Then
                For Each sPdf As String In Directory.GetFiles(sPdfs, "*.pdf")
                    If File.GetLastWriteTime(sPdf) < dStart Then Continue For
                    Using p As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & sPdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                        Dim sText As String = p.StandardOutput.ReadToEnd
                        If sText.Contains(sLine) Then sShown = sText
                    End Using
                Next
            End If
            If sShown <> "" Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.Contains("Dear Clara,", sShown)
        Assert.Contains(sLine, sShown)
    End Sub

    ''' <summary>
    ''' Import with the CSV or XML format chosen, the patients file given, the first provider.
    ''' </summary>
    Private Sub RunImport(ByVal IsCSV As Boolean, ByVal sFile As String)
        Dim fr As New FrConverter
        fr.Show()
        If IsCSV Then fr.RbCSV.PerformClick() Else fr.RbXML.PerformClick()
        fr.ChIsImportPatients.Checked = True
        fr.TxFilePatients.Text = sFile
        fr.BtImport.PerformClick()
        fr.Close()
    End Sub

    ' A CSV file of two patients in the converter's format (its first line names the
    ' columns ConvertCSV reads) is imported and the patients are found in PATIENT1 and PATIENT2.
    <Fact>
    Public Sub ImportReadsTwoPatientsFromACsvFile()
        Dim sFile As String = Folder & "PATIENTS.CSV"
        File.WriteAllLines(sFile, New String() {
            "PATIENT LAST NAME,PATIENT FIRST NAME,PATIENT MI,ADDRESS 1,ADDRESS 2,CITY,STATE,ZIP,DOB,SSN,HOME PHONE,PAN",
            "Dalton,Dana,J,1 Oak Road,,Springfield,IL,62701,04/05/1970,111223333,2175550101,IMP001",
            "Ellison,Eric,,2 Pine Road,Apt 3,Peoria,IL,61602,11/12/1985,444556666,3095550102,IMP002"})
        RunImport(True, sFile)

        For Each sPan As String In New String() {"IMP001", "IMP002"}
            Dim dv As DataView = DM.GetData("select * from PATIENT1 join PATIENT2 on PATIENT1.ID=PATIENT2.ID where PATIENT1.PAN='" & sPan & "'")
            Assert.Equal(1, dv.Count)
        Next
        Dim rw1 As DataRow = DM.Patient.GetRowById1(DM.Patient.GetIdByPAN("IMP002"))
        Dim rw2 As DataRow = DM.Patient.GetRowById2(CInt(rw1("ID")))
        Assert.Equal("Ellison", CStr(rw1("LASTNAME")).Trim)
        Assert.Equal("Eric", CStr(rw1("FIRSTNAME")).Trim)
        Assert.Equal("Peoria", CStr(rw2("CITY")).Trim)
        Assert.Equal(New Date(1985, 11, 12), CDate(rw2("DOB")))
        Assert.Equal("(309) 555-0102", CStr(rw2("HOMEPHONE")).Trim)
        Assert.NotNull(DM.GetInsRowByType(CInt(rw1("ID")), "Primary"))
    End Sub

    ' A file in another format is refused with the converter's message and adds no patient.
    <Fact>
    Public Sub ImportRefusesAFileInAnotherFormat()
        Dim nBefore As Integer = DM.GetData("select ID from PATIENT1").Count
        Dim sFile As String = Folder & "NOTES.CSV"
        File.WriteAllLines(sFile, New String() {"Name;Phone", "Smith;555", "Jones;556"})
        RunImport(True, sFile)
        Assert.Contains("is not a patients file of the import format", MessageBoxes.LastShown())

        File.WriteAllText(Folder & "NOTXML.XML", "PATIENT LAST NAME,PAN" & vbCrLf & "Frost,IMP009")
        RunImport(False, Folder & "NOTXML.XML")
        Assert.Contains("is not an XML file of the import format", MessageBoxes.LastShown())
        Assert.Equal(nBefore, DM.GetData("select ID from PATIENT1").Count)
    End Sub

    ' Partners keeps a file path with an apostrophe as typed.
    <Fact>
    Public Sub PartnersKeepsAPathWithAnApostrophe()
        SI.PartFile = Folder & "EXPPARTNER.TXT"
        Dim frP As New FrPartners
        frP.Show()
        frP.TxPartFile.Text = Folder & "O'NEILL.TXT"
        frP.BtSave.PerformClick()
        Assert.Equal(Folder & "O'NEILL.TXT", New SysInfo().PartFile)
    End Sub

    ' The claims list of a letter (FrDocsClaims) is refreshed after the patient's last
    ' service line is gone.
    <Fact>
    Public Sub LetterClaimsListRefreshesWithNoServiceLeft()
        Dim nIdPatient As Integer = SavePatient("Dunn", "Dora", "DOCDUNN", 0)
        Dim nIdProc As Integer = PaymentsFixture.AddRow("PROCCODE", "CODE", "99212", "NAME", "Office visit")
        Dim nIdTran As Integer = PaymentsFixture.AddRow("TRANSACT", "IDPATIENT", nIdPatient, "IDPROCCODE", nIdProc, "SERVFROM", New Date(2023, 5, 2))
        Dim fr As New FrDocsClaims(nIdPatient, "Dunn, Dora")
        fr.Show()
        Assert.True(fr.BtNext.Enabled)
        DM.Execute("delete from TRANSACT where ID=" & nIdTran.ToString)
        Assert.Null(Record.Exception(Sub() fr.ReLoadData()))
        fr.Close()
    End Sub

    ' Partners keeps its options; Network opens on the data folder; a provider's data in use
    ' lists its patient.
    <Fact>
    Public Sub PartnersNetworkAndDataInUse()
        Dim frP As New FrPartners
        frP.Show()
        frP.TxPartFile.Text = Folder & "EXPPARTNER.TXT"
        frP.BtSave.PerformClick()
        Assert.Equal(Folder & "EXPPARTNER.TXT", New SysInfo().PartFile)

        Dim frN As New FrNetwork
        frN.Show()
        Assert.Equal(DbfDataPath, frN.TxDataPath.Text)
        frN.BtCancel.PerformClick()

        Dim rw As DataRow = DM.Phys.GetNewRow()
        rw("CODE") = "DOCPROV" : rw("LASTNAME") = "Irving" : rw("FIRSTNAME") = "Ida" : rw("PROVIDER") = True
        Dim nIdProv As Integer = DM.Phys.SaveRowById(rw, 0)
        SavePatient("Hale", "Hugo", "DOCHALE", nIdProv)
        Dim frU As New FrShowDataInUse("PHYSPROV", nIdProv, "Irving")
        frU.Show()
        Dim dvUse As DataView = CType(frU.Grid1.DataSource, DataView)
        Assert.Equal(1, dvUse.Count)
        Assert.Equal("Hale", CStr(dvUse(0)("LASTNAME")).Trim)
        frU.Close()
    End Sub

    ' Edit keeps Document Creator's folder as it exists, so the next Document
    ' Creator lists its templates again. A name in lower case is listed too.
    <Fact>
    Public Sub DocumentCreatorListsTemplatesAfterEdit()
        US.LsPathFileWordTemplates = Folder
        File.WriteAllText(Folder & "edited.doc", "")
        Dim frDocs As New FrDocuments
        frDocs.Show()
        frDocs.GrTemplates.CurrentRowIndex = CType(frDocs.GrTemplates.DataSource, DataView).Find("EDITED")
        frDocs.BtEdit.PerformClick()
        frDocs.Dispose()
        Assert.Equal(Folder, US.LsPathFileWordTemplates)
        frDocs = New FrDocuments
        Assert.NotEqual(-1, CType(frDocs.GrTemplates.DataSource, DataView).Find("EDITED"))
        frDocs.Dispose()
    End Sub

    ' A templates folder typed into Document Creator's path box is watched: a template
    ' saved there afterwards shows in the list.
    <Fact>
    Public Sub DocumentCreatorListsATemplateAddedToATypedFolder()
        US.LsPathFileWordTemplates = Folder
        Dim sOther As String = Path.Combine(StartFixture.DataDir, "DOCS2") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(sOther)
        File.Delete(sOther & "LATER.DOC")
        Dim frDocs As New FrDocuments
        frDocs.Show()
        frDocs.TxTemplatesPath.Focus()
        frDocs.TxTemplatesPath.Text = sOther
        frDocs.GrTemplates.Focus()
        Application.DoEvents()
        File.WriteAllText(sOther & "LATER.DOC", "")
        For i As Integer = 1 To 50
            Application.DoEvents()
            If CType(frDocs.GrTemplates.DataSource, DataView).Find("LATER") <> -1 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.NotEqual(-1, CType(frDocs.GrTemplates.DataSource, DataView).Find("LATER"))
        frDocs.Dispose()
    End Sub

    ' A notes template added in Select Template (Notes' Add) is listed there, and
    ' the note made from it opens with the template's name and text. The name "plan"
    ' is saved as "plan.txt", which is listed.
    <Fact>
    Public Sub NoteFromANotesTemplate()
        StartFixture.OpenMainWindow()
        US.LsPathFileWordTemplates = Folder
        Dim nIdPatient As Integer = SavePatient("Nolan", "Nora", "DOCNOLA", 0)
        Dim frSel As New FrSelectTemplate(DM.Notes.GetNewNote(), nIdPatient)
        RF.Run(frSel)
        frSel.BtAdd.PerformClick()
        Dim frT As FrNotesTemplateEdit = oFrMain.MdiChildren.OfType(Of FrNotesTemplateEdit).Last
        frT.TxFileName.Text = "plan"
        frT.TxNote.Text = "Follow-up visit"
        frT.TxPreview.Text = "Come back in two weeks."
        frT.BtSave.PerformClick()
        Dim Row As DataGridViewRow = frSel.Grid1.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) CType(r.DataBoundItem, arFiles.drFile).Name = "plan.txt")
        Assert.NotNull(Row)
        frSel.Grid1.ClearSelection()
        Row.Selected = True
        frSel.BtSave.PerformClick()
        Dim frNote As FrNoteEdit = oFrMain.MdiChildren.OfType(Of FrNoteEdit).Last
        Assert.Equal("Follow-up visit", frNote.TxType.Text)
        Assert.Equal("Come back in two weeks.", frNote.TxPreview.Text.Trim)
        ' The saved note names the template's file in its folder (MONO_IOMAP would hide a "\").
        frNote.BtSave.PerformClick()
        Assert.Equal(Folder & "plan.txt", CStr(DM.GetDataRow("select FILEFNAME from NOTES where IDPATIENT=" & nIdPatient.ToString)("FILEFNAME")).Trim)
    End Sub

End Class
