' Drives Microsoft Word through late-bound COM automation to build templates whose dropdown form
' fields name data fields, and to fill such templates into per-patient documents and letters. On
' the main path, RunDocumentCreator picks a template, opens it in Word and scans its fields with
' AnaliseTemplate to set the IsNeed flags, then quits Word and hands over to WriteData. WriteData
' asks for patients, WriteOnePatient asks for claims and file names, and WriteOneProc reopens the
' template in a fresh Word instance for each output file, replaces every known field with text,
' saves, optionally prints and records the document. The live Word instance is held in the shared
' oWord field: CreateWordObject must succeed before LoadTemplate or any other oWord call, and
' DisposeWordObject ends it. CreateNewTemplate and CreatePatLetter use oWord as the caller has
' already set it, and neither creates nor quits Word.
Option Explicit On 

Imports System.Data
Imports System.Windows.Forms
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Diagnostics


Public Class WordManager

    ''' <summary>
    ''' Declared as Object, so every Word member used below is resolved at run time and a misspelt
    ''' member only fails when that line runs; it is Nothing whenever no Word instance is live.
    ''' </summary>
    Private oWord As Object
    '--------------------------------------------
    ' Create Template
    '--------------------------------------------
    ' constants
    Private CNTypeFormDropDown As Integer = 83
    ' variables
    Public FieldNames As New WMFieldNames
    ''' <summary>
    ''' True when the analysed template has at least one form field of any type; WriteData refuses
    ''' to go on without it.
    ''' </summary>
    Public IsNeedAny As Boolean
    ''' <summary>
    ''' Set by AnaliseTemplate and read by WriteData and WriteOneProc; the flags outlive the call,
    ''' so AnaliseTemplate must run on the current template before WriteData.
    ''' </summary>
    Public IsNeedPatient As Boolean
    ''' <summary>
    ''' When set, each patient goes through the claim picker, and WriteOneProc may add a
    ''' payment/adjustment row.
    ''' </summary>
    Public IsNeedClaim As Boolean
    '-----------------------------------------------
    ' Main user request
    '-----------------------------------------------
    Public Sub RunDocumentCreator()

        ' The form is shown modally and its grid is read after it closes; column 1 of the current
        ' row holds the template's path.
        Dim Fm As FrDocuments = New FrDocuments()
        Main.RF.RunModal(Fm)
        If Fm.DialogResult <> DialogResult.OK Then Exit Sub
        Dim sTemplateFile As String
        ' Read only after an OK result, so a cancelled dialog never reaches Word.
        sTemplateFile = CStr(Fm.GrTemplates(Fm.GrTemplates.CurrentRowIndex, 1))
        ' WaitShow is matched by WaitDelete at the end, whichever branch runs.
        Main.WaitShow()
        If CreateWordObject() Then
            If LoadTemplate(sTemplateFile) Then
                ' Analysis needs the document open; the template is then closed and Word quit
                ' before WriteData, because WriteOneProc starts its own Word instance per output
                ' file and would overwrite oWord.
                AnaliseTemplate()
                CloseTemplate()
                DisposeWordObject()
                WriteData(sTemplateFile)
            Else
                ' A missing template file still leaves a running Word instance, so it is quit
                ' here.
                DisposeWordObject()
            End If
        End If
        Main.WaitDelete()

    End Sub


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Created Template
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Create Word Object
    Public Function CreateWordObject() As Boolean
        ' Cleared first so that a failed start leaves oWord as Nothing.
        oWord = Nothing
        Try
            ' Starting Word by its ProgID launches a new Word process; it throws when Word is not
            ' installed or cannot start, which becomes a False result.
            oWord = CreateObject("Word.Application")
        Catch ex As Exception
            oWord = Nothing
            Main.ShowError("Cannot run Word!")
            Return False
        End Try
        Return True
    End Function
    ' Dispose Word Object
    Public Sub DisposeWordObject()
        Try
            If Not oWord Is Nothing Then
                ' Quit ends the Word process; an error from Word here is caught below and only
                ' reported.
                oWord.Quit()
            End If
            ' Only a COM object has a reference to release (Word's stand-in is a plain object).
            If Marshal.IsComObject(oWord) Then Marshal.ReleaseComObject(oWord)
            oWord = Nothing
        Catch ex As Exception
            Main.ShowError("Cannot quit Word!")
        End Try
        ' Set again outside the Try so the field is Nothing even when Quit threw before the
        ' assignment above.
        oWord = Nothing
        ' Collect, wait for finalizers, then collect again: the first pass finds wrappers of Word
        ' objects left from earlier loops, their finalizers release the COM references, and the
        ' second pass reclaims what those finalizers freed, so the Word process can exit.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        GC.Collect()
    End Sub
    ' Load Template file
    Public Function LoadTemplate(ByVal sPathFile As String) As Boolean
        ' Returns False without touching Word when the path does not exist; callers then dispose
        ' Word themselves. Errors from Open itself are not caught here.
        If Not Main.FileExist(sPathFile) Then Return False
        ' The opened document becomes ActiveDocument, which every later call in this class works
        ' on.
        oWord.Documents.Open(sPathFile)
        Return True
    End Function
    ' Close Template file
    Public Sub CloseTemplate()
        Try
            ' Any error on close, such as no active document, is swallowed.
            oWord.ActiveDocument.Close()
        Catch
        End Try
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Analise Template
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub AnaliseTemplate()
        ' Reset on each analysis so flags from an earlier template never carry over.
        IsNeedAny = False
        IsNeedPatient = False
        IsNeedClaim = False
        oWord.ActiveDocument.Range.Select()
        Dim objAll As Object
        ' Every form field, of any type, sets IsNeedAny; only enabled dropdowns are checked for
        ' data prefixes.
        For Each objAll In oWord.ActiveDocument.Range.FormFields
            IsNeedAny = True
            If objAll.Type = CNTypeFormDropDown And objAll.Enabled Then
                ' DropDown.Value is the 1-based index of the selected entry, and that entry's name
                ' is the data field; e.g. entries {"Claim.DOS", "Patient.City"} with Value 2 give
                ' "PATIENT.CITY".
                Dim FieldName As String = objAll.DropDown.ListEntries(objAll.DropDown.Value).Name.ToString().Trim().ToUpper()

                ' IndexOf matches the prefix anywhere in the name. Provider, primary and secondary
                ' insurance data also come from the chosen patient, so they only require a
                ' patient.
                If FieldName.IndexOf("PATIENT.") > -1 Then IsNeedPatient = True
                If FieldName.IndexOf("PROVIDER.") > -1 Then IsNeedPatient = True
                If FieldName.IndexOf("PRIMARY.") > -1 Or FieldName.IndexOf("SECONDARY.") > -1 Then IsNeedPatient = True

                ' Facility data hangs off a claim, and a claim needs a patient, so facility and
                ' claim names set both flags.
                If FieldName.IndexOf("FACILITY.") > -1 Then IsNeedPatient = True : IsNeedClaim = True
                If FieldName.IndexOf("CLAIM.") > -1 Then IsNeedClaim = True : IsNeedPatient = True
            End If
        Next
    End Sub
    ' EXE: print created template
    Public Sub PrintDoc(ByVal FilePath As String)
        ' Uses its own Word instance: open, print to the default printer, close and quit.
        If CreateWordObject() Then
            If LoadTemplate(FilePath) Then
                oWord.ActiveDocument.PrintOut()
                CloseTemplate()
                DisposeWordObject()
            End If
        End If
    End Sub
    ' EXE: print created template with copies
    Public Sub PrintDoc(ByVal FilePath As String, ByVal PrinterName As String, ByVal Copies As Integer)
        If CreateWordObject() Then
            If LoadTemplate(FilePath) Then
                ' ActivePrinter is set on the application before PrintOut, so this instance prints
                ' to the named printer.
                oWord.ActivePrinter = PrinterName
                ' Named argument, so the other PrintOut parameters keep Word's defaults.
                oWord.ActiveDocument.PrintOut(Copies:=Copies)
                CloseTemplate()
                DisposeWordObject()
            End If
        End If
    End Sub
    ' write all data to new file
    Public Sub WriteData(ByVal sTemplateFile As String)
        ' A template with no form fields at all ends the run here with only a message.
        If Not IsNeedAny Then
            MsgBox("Template not contains any " & C_MED & " fields!", MsgBoxStyle.Information, "Document Creator")
            Exit Sub
        End If

        Dim nCnt As Integer

        ' The list is handed to the dialog, which fills it; the dialog's list is read back only
        ' after OK.
        Dim IdPatientList As New ArrayList
        If IsNeedPatient Then
            Dim Fm As FrDocsSelectPat = New FrDocsSelectPat
            Fm.IdPatients = IdPatientList
            Main.RF.RunModal(Fm)
            If Fm.DialogResult <> DialogResult.OK Then Exit Sub
            IdPatientList = Fm.IdPatients
            For nCnt = 0 To IdPatientList.Count - 1
                ' The loop stops on a False result; WriteOnePatient as shown returns True on all
                ' its paths, including a cancelled claim choice.
                If Not WriteOnePatient(sTemplateFile, CInt(IdPatientList(nCnt))) Then Exit Sub
            Next
        Else
            ' Reached when the fields found are not enabled dropdowns or carry none of the data
            ' prefixes.
            MsgBox("No patients are needed for export file.", MsgBoxStyle.Information, C_MED)
            Exit Sub
        End If
    End Sub
    '=========================================================
    Private Function WriteOnePatient(ByVal sTemplateFile As String, ByVal IdPatient As Integer) As Boolean
        ' One entry per output document, each pairing a claim id with a transaction id.
        Dim arClaims As arClaimsProcs
        Dim ResT As DialogResult

        '===========================
        Dim WordtypeName As String = Main.US.LsSavedWordTypeName
        Dim IsNeedPrint As Boolean = False
        ' Two rows for the same patient: names, date of birth and PAN are read from the first,
        ' address, phones and other details from the second.
        Dim rwPatient1 As DataRow = Main.DM.Patient.GetRowById1(IdPatient)
        Dim rwPatient2 As DataRow = Main.DM.Patient.GetRowById2(IdPatient)
        If IsNeedClaim Then
            Dim Fm As FrDocsClaims
            Fm = New FrDocsClaims(IdPatient, Main.DM.Patient.GetFullName(rwPatient1))
            Main.RF.RunModal(Fm)
            arClaims = Fm.arClaimsProcs
            ResT = Fm.DialogResult
            Fm.Dispose() : Fm = Nothing
            ' A cancelled claim choice skips only this patient; True lets WriteData go on to the
            ' next one.
            If ResT <> DialogResult.OK Then Return True
        Else
            ' no needed to problem
            arClaims = New arClaimsProcs
            ' A single (0, 0) entry yields one document; zero ids make WriteOneProc skip loading a
            ' claim, facility and transaction.
            arClaims.Add(0, 0)
        End If
        '================================
        '================================
        Dim NewFileName As String
        Dim ptSave As FrGetNewFileName
        For nCnt As Integer = 0 To arClaims.Count - 1
            If arClaims.Count > 1 Then
                ' Name is date string, underscore, trimmed last name, upper first initial and
                ' 1-based index; e.g. last name "Smith", first "john", second of three claims
                ' gives "<date>_SmithJ2.DOC".
                NewFileName = GetDateAsStringForFile() & "_" & CStr(rwPatient1("LASTNAME")).Trim _
                    & Left(CStr(rwPatient1("FIRSTNAME")).Trim.ToUpper, 1) & (nCnt + 1).ToString.Trim & ".DOC"
            Else
                ' With one document the index is left out, e.g. "<date>_SmithJ.DOC".
                NewFileName = GetDateAsStringForFile() & "_" & CStr(rwPatient1("LASTNAME")).Trim _
                    & Left(CStr(rwPatient1("FIRSTNAME")).Trim.ToUpper, 1) & ".DOC"
            End If
            ' The stored folder ends with a backslash (it is saved that way after each document),
            ' so plain concatenation forms the full path.
            NewFileName = Main.US.LsPathFileWordDocs & NewFileName
            ' save new file
            ptSave = New FrGetNewFileName
            ' The user may change the path, document type and print choice in the dialog before
            ' saving.
            ptSave.TxFile.Text = NewFileName

            '-- Enhancement -----------------------------------
            If arClaims.Count > 1 Then
                ' e.g. third of four claims gives the caption "Save new document 3 of 4".
                ptSave.Text = "Save new document " & (nCnt + 1).ToString.Trim &
                    " of " & arClaims.Count.ToString.Trim
            Else
                ptSave.Text = "Save new document"
            End If
            '--------------------------------------------------

            ptSave.IsNeedPrint = IsNeedPrint
            ptSave.TxType.Text = WordtypeName
            ' Shown modally; values are read back only on OK, and the form is disposed on both
            ' branches.
            Dim ResFile As DialogResult = ptSave.ShowDialog
            If ResFile = DialogResult.OK Then
                NewFileName = ptSave.TxFile.Text.Trim()
                ' Carried into the next iteration so the next dialog starts with the last print
                ' choice.
                IsNeedPrint = ptSave.IsNeedPrint
                WordtypeName = ptSave.TxType.Text.Trim()
                ptSave.Dispose() : ptSave = Nothing
                Dim IsNeedSavePaynAdj As Boolean = False
                If IsNeedClaim Then
                    ' Asked per document and only when claim data is used; DefaultButton2 makes No
                    ' the default answer.
                    If MsgBox("Record Transaction in Payments and Adjustment?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), "Save new document") = MsgBoxResult.Yes Then
                        IsNeedSavePaynAdj = True
                    End If
                End If
                ' The Boolean result is not read here, so a failed document does not stop the
                ' remaining ones.
                WriteOneProc(arClaims(nCnt), NewFileName, IsNeedPrint, WordtypeName, rwPatient1, rwPatient2, sTemplateFile, IsNeedSavePaynAdj)
            Else
                ' Cancel skips only this document; the loop goes on with the next claim entry.
                ptSave.Dispose() : ptSave = Nothing
            End If
        Next
        Return True
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function WriteOneProc(ByVal drClaimProc As arClaimsProcs.drClaimProc, _
                ByVal NewFileName As String, ByVal IsNeedPrint As Boolean, ByVal WordtypeName As String, _
                ByVal rwPatient1 As DataRow, ByVal rwPatient2 As DataRow, ByVal sTemplateFile As String, _
                ByVal IsNeedSavePaynAdj As Boolean) As Boolean

        ' Every return path below calls WaitDelete to match this call.
        Main.WaitShow()
        Dim nPos As Integer
        Dim IdPat As Integer
        Dim IdClaim As Integer
        Dim IdTransact As Integer
        Dim rwTransact As DataRow = Nothing
        Dim rwInsuredPri As DataRow = Nothing
        Dim rwInsuredSec As DataRow = Nothing
        Dim rwPhysProv As DataRow
        Dim rwPhysRef As DataRow
        Dim rwInsurPri As DataRow = Nothing
        Dim rwInsurSec As DataRow = Nothing
        Dim rwClaim As DataRow = Nothing
        Dim rwFacility As DataRow = Nothing

        ' delete previous file
        DeleteFile(NewFileName)
        ' create word object
        If Not CreateWordObject() Then
            ' Word failed to start; nothing has been written.
            Main.WaitDelete()
            Return False
        End If
        ' The template is reopened from disk for each document, so every output starts from the
        ' unfilled template.
        If Not LoadTemplate(sTemplateFile) Then
            DisposeWordObject()
            Main.WaitDelete()
            Return False
        End If
        ' Ids of the patient, claim and transaction are also stored with the saved document
        ' further down.
        IdPat = CInt(rwPatient1("ID"))
        IdClaim = drClaimProc.IdClaim
        IdTransact = drClaimProc.IdTransact
        ' Provider and referring physician ids come from the second patient row; each lookup
        ' result is tested against Nothing in the field switch before use.
        rwPhysProv = Main.DM.Phys.GetRowById2(CInt(rwPatient2("IDPHYSPROV")))
        rwPhysRef = Main.DM.Phys.GetRowById2(CInt(rwPatient2("IDPHYSREF")))
        ' Insured rows are looked up by the type strings "Primary" and "Secondary"; a carrier row
        ' is only loaded when its insured row exists, so a missing insured leaves the carrier
        ' Nothing too.
        rwInsuredPri = Main.DM.GetInsRowByType(IdPat, "Primary")
        rwInsuredSec = Main.DM.GetInsRowByType(IdPat, "Secondary")
        If Not rwInsuredPri Is Nothing Then rwInsurPri = Main.DM.Insur.GetRowById2(CInt(rwInsuredPri("IDINSUR")))
        If Not rwInsuredSec Is Nothing Then rwInsurSec = Main.DM.Insur.GetRowById2(CInt(rwInsuredSec("IDINSUR")))
        ' get claim
        If IdClaim > 0 Then
            ' Loaded only for a positive id, so the (0, 0) entry leaves rwClaim and rwFacility
            ' Nothing; a facility is loaded only when the claim's IDFACILITY is positive.
            rwClaim = Main.DM.Claims.GetRowById2(IdClaim)
            If CInt(rwClaim("IDFACILITY")) > 0 Then
                rwFacility = Main.DM.Facility.GetRowById2(CInt(rwClaim("IDFACILITY")))
            End If
        End If
        ' get transact
        If IdTransact > 0 Then
            ' The id is an Integer, so only digits enter the query text; rwTransact stays Nothing
            ' when no row comes back.
            Dim dvTransacts As DataView = Main.DM.GetData("select * from TRANSACT where ID=" & IdTransact.ToString)
            If dvTransacts.Table.Rows.Count > 0 Then rwTransact = dvTransacts.Table.Rows(0)
        End If
        ' write data
        For nPos = oWord.ActiveDocument.Range.FormFields.Count To 1 Step -1
            ' Walking from Count down to 1 matters: replacing a field deletes it from FormFields,
            ' which shrinks the collection and shifts the indices of later fields, while fields
            ' still to be visited keep their indices.
            Dim x As Object = oWord.ActiveDocument.Range.FormFields(nPos)
            ' Same filter as AnaliseTemplate: only enabled dropdown fields are replaced; other
            ' form fields stay in the saved document.
            If x.Type = CNTypeFormDropDown And x.Enabled Then
                Dim FieldName As String = x.DropDown.ListEntries(x.DropDown.Value).Name.ToString()

                ' Both sides are upper-cased (each Case calls ToUpper on the FieldNames value), so
                ' matching ignores case but otherwise needs the exact name.
                FieldName = FieldName.Trim().ToUpper
                Dim sValue As String = ""
                Dim IsValue As Boolean = True
                ' The first Case whose name matches wins; sValue starts empty, so a case whose
                ' source row is Nothing still replaces the field, with blank text.
                Select Case FieldName
                    ' claims
                    Case FieldNames.ClaimDateOfService.ToUpper
                        ' Claim cases read rwClaim and rwTransact directly.
                        sValue = GetDateAsString(CDate(rwClaim("DOS")))
                    Case FieldNames.ClaimDiagnosis1.ToUpper
                        ' Diagnosis text is code, a space, then the trimmed name, e.g. code "123"
                        ' and name "Sample" give "123 Sample".
                        sValue = Main.DM.Diagnos.GetCodeById(CInt(rwTransact("IDDIAGNOS"))) & " " & Main.DM.Diagnos.GetNameById(CInt(rwTransact("IDDIAGNOS"))).Trim
                    Case FieldNames.ClaimDiagnosis2.ToUpper
                        sValue = Main.DM.Diagnos.GetCodeById(CInt(rwTransact("IDDIAGNOS2"))) & " " & Main.DM.Diagnos.GetNameById(CInt(rwTransact("IDDIAGNOS2"))).Trim
                    Case FieldNames.ClaimDiagnosis3.ToUpper
                        sValue = Main.DM.Diagnos.GetCodeById(CInt(rwTransact("IDDIAGNOS3"))) & " " & Main.DM.Diagnos.GetNameById(CInt(rwTransact("IDDIAGNOS3"))).Trim
                    Case FieldNames.ClaimDiagnosis4.ToUpper
                        sValue = Main.DM.Diagnos.GetCodeById(CInt(rwTransact("IDDIAGNOS4"))) & " " & Main.DM.Diagnos.GetNameById(CInt(rwTransact("IDDIAGNOS4"))).Trim
                    Case FieldNames.ClaimDiagnosisDescription.ToUpper
                        sValue = Main.DM.Diagnos.GetNameById(CInt(rwTransact("IDDIAGNOS"))).Trim
                    Case FieldNames.ClaimDiagnosisId.ToUpper
                        sValue = Main.DM.Diagnos.GetCodeById(CInt(rwTransact("IDDIAGNOS"))).Trim
                    Case FieldNames.ClaimDollars.ToUpper
                        ' Format "###,##0.00" always shows two decimals and at least one integer
                        ' digit: 1234.5 gives "1,234.50" and 0 gives "0.00", with the current
                        ' culture's separators.
                        sValue = CDec(rwTransact("UNITSCHARG")).ToString("###,##0.00")
                    Case FieldNames.ClaimModifier.ToUpper
                        sValue = Main.DM.Modifier.GetCodeById(CInt(rwTransact("IDMODIF1"))) & " " & Main.DM.Modifier.GetNameById(CInt(rwTransact("IDMODIF1")))
                    Case FieldNames.ClaimProcedureDescription.ToUpper
                        sValue = Main.DM.ProcCode.GetNameById(CInt(rwTransact("IDPROCCODE")))
                    Case FieldNames.ClaimProcedureID.ToUpper
                        sValue = Main.DM.ProcCode.GetCodeById(CInt(rwTransact("IDPROCCODE")))
                    Case FieldNames.ClaimUnits.ToUpper
                        sValue = CDec(rwTransact("UNITSDAYS")).ToString("###,##0.00")
                    Case FieldNames.CompanyAddress1.ToUpper
                        ' Company values come from the program's own setup held in Main.SI, not
                        ' from the database rows above.
                        sValue = Main.SI.Address1
                    Case FieldNames.CompanyAddress2.ToUpper
                        sValue = Main.SI.Address2
                    Case FieldNames.CompanyCity.ToUpper
                        sValue = Main.SI.City
                    Case FieldNames.CompanyContact.ToUpper
                        sValue = Main.SI.Contact
                    Case FieldNames.CompanyName.ToUpper
                        sValue = Main.SI.Company
                    Case FieldNames.CompanyPhone.ToUpper
                        sValue = GetPhoneForReport(Main.SI.Phone)
                    Case FieldNames.CompanyState.ToUpper
                        sValue = Main.SI.State
                    Case FieldNames.CompanyZip.ToUpper
                        ' GetZipAsString combines the zip and its extension into one string.
                        sValue = GetZipAsString(Main.SI.Zip, Main.SI.ZipExt)
                        ' facilities
                    Case FieldNames.FacilityAddress.ToUpper
                        ' Facility fields stay blank when the claim has no facility.
                        If Not rwFacility Is Nothing Then sValue = CStr(rwFacility("ADDRESS"))
                    Case FieldNames.FacilityCity.ToUpper
                        If Not rwFacility Is Nothing Then sValue = CStr(rwFacility("CITY"))
                    Case FieldNames.FacilityFax.ToUpper
                        If Not rwFacility Is Nothing Then sValue = CStr(rwFacility("FAX"))
                    Case FieldNames.FacilityName.ToUpper
                        If Not rwFacility Is Nothing Then sValue = CStr(rwFacility("FACILITY"))
                    Case FieldNames.FacilityPhone.ToUpper
                        If Not rwFacility Is Nothing Then sValue = GetPhoneForReport(CStr(rwFacility("PHONE")))
                    Case FieldNames.FacilityState.ToUpper
                        If Not rwFacility Is Nothing Then sValue = Main.DM.States.GetCodeById(CInt(rwFacility("IDSTATE"))).Trim
                    Case FieldNames.FacilityZip.ToUpper
                        If Not rwFacility Is Nothing Then sValue = GetZipAsString(CStr(rwFacility("ZIP")), CStr(rwFacility("ZIPEXT")))
                        ' patients
                    Case FieldNames.PatientAddress1.ToUpper
                        sValue = CStr(rwPatient2("ADDRESS1"))
                    Case FieldNames.PatientAddress2.ToUpper
                        sValue = CStr(rwPatient2("ADDRESS2"))
                    Case FieldNames.PatientBirthday.ToUpper
                        ' Date of birth is taken as text from the "_DOB" column of the first
                        ' patient row, unlike the claim date, which is formatted.
                        sValue = CStr(rwPatient1("_DOB"))
                    Case FieldNames.PatientCellPhone.ToUpper
                        sValue = GetPhoneForReport(CStr(rwPatient2("CONPHONE")))
                    Case FieldNames.PatientCity.ToUpper
                        sValue = CStr(rwPatient2("CITY"))
                    Case FieldNames.PatientFirstName.ToUpper
                        sValue = CStr(rwPatient1("FIRSTNAME"))
                    Case FieldNames.PatientHomePhone.ToUpper
                        sValue = GetPhoneForReport(CStr(rwPatient2("HOMEPHONE")))
                    Case FieldNames.PatientLastName.ToUpper
                        sValue = CStr(rwPatient1("LASTNAME"))
                    Case FieldNames.PatientLawyer.ToUpper
                        sValue = CStr(rwPatient2("CONREL"))
                    Case FieldNames.PatientMaritalStatus.ToUpper
                        sValue = Main.DM.Marital.GetNameById(CInt(rwPatient2("IDMARITAL")))
                    Case FieldNames.PatientPAN.ToUpper
                        sValue = CStr(rwPatient1("PAN"))
                    Case FieldNames.PatientPriInsurId.ToUpper
                        ' Insurance ids are blank when the patient has no insured row of that
                        ' type.
                        If Not rwInsuredPri Is Nothing Then
                            sValue = CStr(rwInsuredPri("IDNO"))
                        Else
                            sValue = ""
                        End If
                    Case FieldNames.PatientPriInsurGroupId.ToUpper
                        If Not rwInsuredPri Is Nothing Then
                            sValue = CStr(rwInsuredPri("GROUPNO"))
                        Else
                            sValue = ""
                        End If
                    Case FieldNames.PatientSecInsurId.ToUpper
                        If Not rwInsuredSec Is Nothing Then
                            sValue = CStr(rwInsuredSec("IDNO"))
                        Else
                            sValue = ""
                        End If
                    Case FieldNames.PatientSecInsurGroupId.ToUpper
                        If Not rwInsuredSec Is Nothing Then
                            sValue = CStr(rwInsuredSec("GROUPNO"))
                        Else
                            sValue = ""
                        End If
                    Case FieldNames.PatientSex.ToUpper
                        sValue = CStr(rwPatient2("SEX"))
                    Case FieldNames.PatientSSN.ToUpper
                        sValue = CStr(rwPatient2("SSN"))
                    Case FieldNames.PatientState.ToUpper
                        sValue = Main.DM.States.GetCodeById(CInt(rwPatient2("IDSTATE"))).Trim
                    Case FieldNames.PatientWorkPhone.ToUpper
                        sValue = GetPhoneForReport(CStr(rwPatient2("WORKPHONE")))
                    Case FieldNames.PatientZip.ToUpper
                        sValue = GetZipAsString(CStr(rwPatient2("ZIPCODE")), CStr(rwPatient2("ZIPEXT")))
                        ' providers
                    Case FieldNames.ProviderAddress1.ToUpper
                        ' Provider fields stay blank when the patient's provider row was not
                        ' found.
                        If Not rwPhysProv Is Nothing Then sValue = CStr(rwPhysProv("ADDRESS1"))
                    Case FieldNames.ProviderAddress2.ToUpper
                        If Not rwPhysProv Is Nothing Then sValue = CStr(rwPhysProv("ADDRESS2"))
                    Case FieldNames.ProviderCellPhone.ToUpper
                        If Not rwPhysProv Is Nothing Then sValue = GetPhoneForReport(CStr(rwPhysProv("CELL")))
                    Case FieldNames.ProviderCity.ToUpper
                        If Not rwPhysProv Is Nothing Then sValue = CStr(rwPhysProv("CITY"))
                    Case FieldNames.ProviderFax.ToUpper
                        If Not rwPhysProv Is Nothing Then sValue = CStr(rwPhysProv("FAX"))
                    Case FieldNames.ProviderFirstName.ToUpper
                        If Not rwPhysProv Is Nothing Then sValue = CStr(rwPhysProv("FIRSTNAME"))
                    Case FieldNames.ProviderInsuranceID.ToUpper
                        ' Needs both the provider and the primary carrier; the id is chosen by
                        ' GetProvInsurance and stays blank when either row is missing.
                        If Not rwPhysProv Is Nothing Then
                            If Not rwInsurPri Is Nothing Then
                                sValue = GetProvInsurance(rwPhysProv, rwInsurPri)
                            End If
                        End If
                        ' використовується код по замовчанню, що замінює код який відповідає осередку *)
                    Case FieldNames.ProviderLastName.ToUpper
                        If Not rwPhysProv Is Nothing Then sValue = CStr(rwPhysProv("LASTNAME"))
                    Case FieldNames.ProviderLicense.ToUpper
                        If Not rwPhysProv Is Nothing Then sValue = CStr(rwPhysProv("LICENSE"))
                    Case FieldNames.ProviderPhone.ToUpper
                        If Not rwPhysProv Is Nothing Then sValue = GetPhoneForReport(CStr(rwPhysProv("PHONE")))
                    Case FieldNames.ProviderState.ToUpper
                        If Not rwPhysProv Is Nothing Then sValue = Main.DM.States.GetCodeById(CInt(rwPhysProv("IDSTATE"))).Trim
                    Case FieldNames.ProviderTaxID.ToUpper
                        If Not rwPhysProv Is Nothing Then sValue = CStr(rwPhysProv("TAXID"))
                    Case FieldNames.ProviderUPIN.ToUpper
                        If Not rwPhysProv Is Nothing Then sValue = CStr(rwPhysProv("PROVUPIN"))
                    Case FieldNames.ProviderZip.ToUpper
                        If Not rwPhysProv Is Nothing Then sValue = GetZipAsString(CStr(rwPhysProv("ZIP")), CStr(rwPhysProv("ZIPEXT")))
                        ' Primary Insurance Carrier
                    Case FieldNames.PrimaryAddress1.ToUpper
                        ' Primary carrier fields read the carrier row reached through the primary
                        ' insured row.
                        If Not rwInsurPri Is Nothing Then sValue = CStr(rwInsurPri("ADDRESS"))
                    Case FieldNames.PrimaryAddress2.ToUpper
                        If Not rwInsurPri Is Nothing Then sValue = CStr(rwInsurPri("ADDRESS2"))
                    Case FieldNames.PrimaryCellPhone.ToUpper
                        ' The cell phone field is filled from the carrier's CONTACT column,
                        ' formatted as a phone number.
                        If Not rwInsurPri Is Nothing Then sValue = GetPhoneForReport(CStr(rwInsurPri("CONTACT")))
                    Case FieldNames.PrimaryCity.ToUpper
                        If Not rwInsurPri Is Nothing Then sValue = CStr(rwInsurPri("CITY"))
                    Case FieldNames.PrimaryFax.ToUpper
                        If Not rwInsurPri Is Nothing Then sValue = CStr(rwInsurPri("FAX"))
                    Case FieldNames.PrimaryName.ToUpper
                        If Not rwInsurPri Is Nothing Then sValue = CStr(rwInsurPri("NAME"))
                    Case FieldNames.PrimaryPhone.ToUpper
                        If Not rwInsurPri Is Nothing Then sValue = GetPhoneForReport(CStr(rwInsurPri("PHONE")))
                    Case FieldNames.PrimaryState.ToUpper
                        If Not rwInsurPri Is Nothing Then sValue = Main.DM.States.GetCodeById(CInt(rwInsurPri("IDSTATE"))).Trim
                    Case FieldNames.PrimaryZip.ToUpper
                        If Not rwInsurPri Is Nothing Then sValue = GetZipAsString(CStr(rwInsurPri("ZIP")), CStr(rwInsurPri("ZIPEXT")))
                        ' Secondary Insurance
                    Case FieldNames.SecondaryAddress1.ToUpper
                        ' Secondary carrier fields mirror the primary ones, using rwInsurSec.
                        If Not rwInsurSec Is Nothing Then sValue = CStr(rwInsurSec("ADDRESS"))
                    Case FieldNames.SecondaryAddress2.ToUpper
                        If Not rwInsurSec Is Nothing Then sValue = CStr(rwInsurSec("ADDRESS2"))
                    Case FieldNames.SecondaryCellPhone.ToUpper
                        If Not rwInsurSec Is Nothing Then sValue = GetPhoneForReport(CStr(rwInsurSec("CONTACT")))
                    Case FieldNames.SecondaryCity.ToUpper
                        If Not rwInsurSec Is Nothing Then sValue = CStr(rwInsurSec("CITY"))
                    Case FieldNames.SecondaryFax.ToUpper
                        If Not rwInsurSec Is Nothing Then sValue = CStr(rwInsurSec("FAX"))
                    Case FieldNames.SecondaryName.ToUpper
                        If Not rwInsurSec Is Nothing Then sValue = CStr(rwInsurSec("NAME"))
                    Case FieldNames.SecondaryPhone.ToUpper
                        If Not rwInsurSec Is Nothing Then sValue = GetPhoneForReport(CStr(rwInsurSec("PHONE")))
                    Case FieldNames.SecondaryState.ToUpper
                        If Not rwInsurSec Is Nothing Then sValue = Main.DM.States.GetCodeById(CInt(rwInsurSec("IDSTATE"))).Trim
                    Case FieldNames.SecondaryZip.ToUpper
                        If Not rwInsurSec Is Nothing Then sValue = GetZipAsString(CStr(rwInsurSec("ZIP")), CStr(rwInsurSec("ZIPEXT")))
                        ' Systems
                    Case FieldNames.TodaysDate.ToUpper
                        ' The parameterless GetDateAsString gives today's date.
                        sValue = GetDateAsString()
                        ' referring
                    Case FieldNames.ReferringFirstName.ToUpper
                        ' Referring physician fields stay blank when its row was not found.
                        If Not rwPhysRef Is Nothing Then sValue = CStr(rwPhysRef("FIRSTNAME"))
                    Case FieldNames.ReferringLastName.ToUpper
                        If Not rwPhysRef Is Nothing Then sValue = CStr(rwPhysRef("LASTNAME"))
                    Case Else
                        ' Shows one message per unknown field name and leaves that field in the
                        ' document untouched.
                        MsgBox("Unknow field value: " & FieldName, MsgBoxStyle.Information, "Writing data")
                        IsValue = False

                End Select

                If IsValue Then
                    ' Trimmed, then one trailing space added; e.g. "  Boston" becomes "Boston ".
                    sValue = sValue.Trim & " "
                    ' Selecting the field, reading Bold, deleting it, reapplying Bold and typing
                    ' makes the new text keep the field's boldness; no other font attribute is
                    ' carried over here.
                    x.Select()
                    Dim IsBold As Boolean = CBool(oWord.Selection.Font.Bold)
                    oWord.Selection.Delete()
                    oWord.Selection.Font.Bold = IsBold
                    oWord.Selection.TypeText(sValue)
                End If
            End If
        Next

        Try
            ' SaveAs writes to the chosen path, whose old file was deleted at the start; any Word
            ' error in save, print or close gives a message and a False result, and settings and
            ' records are not updated.
            oWord.ActiveDocument.SaveAs(NewFileName)
            If IsNeedPrint Then
                oWord.ActiveDocument.PrintOut()
            End If
            oWord.ActiveDocument.Close()
            ' The per-document Word instance is quit here, so the next document starts a new one.
            DisposeWordObject()
        Catch
            Main.WaitDelete()
            MsgBox("Word application error!", MsgBoxStyle.Critical, C_MED)
            Return False
        End Try

        ' Save in settings options
        Main.US.LsPathFileWordDocs = Path.GetDirectoryName(NewFileName) & "\"
        Main.US.LsSavedFileWordDoc = Path.GetFileName(NewFileName)
        Main.US.LsSavedWordTypeName = WordtypeName
        ' Persists folder, file and type so the next run's dialogs start from them.
        Main.US.SaveSettings()

        ' Save to Patient Documents
        Dim IdPayType As Integer = 0
        ' IdPayType stays 0 when no patient data is used; AnaliseTemplate sets IsNeedPatient
        ' whenever IsNeedClaim is set, so a payment row saved below always gets the new document
        ' id.
        If IsNeedPatient Then
            ' The same new id keys the patient document row and is written to IDPAYTYPE below,
            ' which ties the payment entry to the document.
            IdPayType = Main.PK.GetNewId
            ' The path is rebuilt from the settings just saved, which equals NewFileName split and
            ' joined again.
            Main.DM.PatDocs.Insert(IdPayType, IdPat, IdClaim, IdTransact, WordtypeName, Main.US.LsPathFileWordDocs & Main.US.LsSavedFileWordDoc)
        End If
        If IsNeedClaim Then
            If IsNeedSavePaynAdj = True Then
                Dim rPaynAdj As DataRow
                ' A zero-amount, non-refund entry typed with the constants CN_DOCUMENT_7 and
                ' CN_DOCS_5 records against the claim that a document was produced.
                rPaynAdj = Main.DM.PaynAdj.GetNewRow()
                '   Save (INSERT) Transaction !!
                rPaynAdj.Item("IDCLAIMS") = IdClaim
                rPaynAdj.Item("IDPATIENT") = IdPat
                rPaynAdj.Item("PNBDATE") = Date.Now
                rPaynAdj.Item("AMOUNT") = 0
                rPaynAdj.Item("PNBTYPE") = CN_DOCUMENT_7
                rPaynAdj.Item("PNBTYPE2") = CN_DOCS_5
                rPaynAdj.Item("REFUND") = False
                rPaynAdj.Item("CHECKNO") = ""
                rPaynAdj.Item("AMOUNT") = 0
                rPaynAdj.Item("IDPAYTYPE") = IdPayType
                rPaynAdj.Item("ISDETAILS") = False
                ' Saved only when the user answered Yes for this document.
                Main.DM.PaynAdj.SaveRow(rPaynAdj)
            End If
        End If

        Main.WaitDelete()
        Return True
    End Function
    ' return provider insurance id by insurance
    ' by default return provider UPIN if code is not found
    Private Function GetProvInsurance(ByVal rwPhysProv As DataRow, ByVal rwInsurPri As DataRow) As String
        ' global cycle vars
        Dim sCode As String = ""
        Dim nCnt As Integer
        ' Provider id selects its PHYSIDS rows; the carrier's PB33 value is the id type looked for
        ' first.
        Dim nIdPhys As Integer = CInt(rwPhysProv("ID"))
        Dim sProvUPIN As String = CStr(rwPhysProv("PROVUPIN")).Trim
        Dim nPB33Id As Integer = CInt(rwInsurPri("PB33"))
        ' get provider
        Dim dvPhysProvIds As DataView = Main.DM.GetData("select * from PHYSIDS where IDPHYS=" & nIdPhys.ToString)
        Dim rwPhysIds As DataRowView
        Dim IsFind As Boolean = False
        ' First pass: the first row whose IDTYPE equals the carrier's PB33 gives its trimmed
        ' CODE24K; view order decides when several rows match.
        For nCnt = 0 To dvPhysProvIds.Count - 1
            rwPhysIds = dvPhysProvIds(nCnt)
            If CInt(rwPhysIds("IDTYPE")) = nPB33Id Then
                sCode = CStr(rwPhysIds("CODE24K")).Trim
                IsFind = True
                Exit For
            End If
        Next
        ' e.g. PB33 = 4 with rows of types {2, 4} returns the code of the type-4 row.
        If IsFind Then Return sCode
        ' check commercial
        For nCnt = 0 To dvPhysProvIds.Count - 1
            ' Second pass, only when the first found nothing: a row whose IDTYPE is the commercial
            ' type from Main.DM.InsTypePB33.
            rwPhysIds = dvPhysProvIds(nCnt)
            If CInt(rwPhysIds("IDTYPE")) = Main.DM.InsTypePB33.IdCommercial Then
                sCode = CStr(rwPhysIds("CODE24K")).Trim
                IsFind = True
                Exit For
            End If
        Next
        ' default
        If Not IsFind Then sCode = sProvUPIN
        ' Falls back to the provider's trimmed UPIN when neither pass matched; an empty CODE24K on
        ' a matching row is still returned as found.
        Return sCode
    End Function
    ' Open Template file for modification
    Public Sub RunWordEditFile(ByVal sPathFile As String)
        Try
            ' Process.Start with a document path opens it with the program the shell associates
            ' with that file type.
            Process.Start(sPathFile)
        Catch ex As Exception
            ' No program opens the file here (no Word): said as CreateWordObject says it.
            Main.ShowError("Cannot run Word!")
        End Try
    End Sub

    ' Create Template
    Public Sub CreateNewTemplate(ByVal sPathFile As String, ByVal lSaveAllFields As Boolean)
        Dim sTitle As String
        Dim sText As String

        ' C_MED is inserted into the title and help text; the text length matters for the field
        ' positions below.
        sTitle = C_MED & " Export File Template ver.4.0"
        sText = "The texts highlighted in gray are combo boxes linked to fields in " & C_MED & ".  " & _
                "You may move, copy or delete these combo boxes to another word document when creating " & _
                "your letter/document.  You may also change the field by double clicking highlighted " & _
                "texts and selecting the field you want by moving the field to the top of the dropdown list. " & _
                " For training or questions call us at 800-555-0100."
        ' Any existing file at the target path is removed first; the new document is saved under
        ' it at the end.
        DeleteFile(sPathFile)
        ' Needs oWord already set by CreateWordObject; the new blank document becomes
        ' ActiveDocument.
        oWord.Documents.Add()
        oWord.ActiveDocument.Range.Select()
        If lSaveAllFields Then
            ' Dash lines and runs of blank paragraphs reserve space for the field groups; the
            ' offsets passed below are absolute character positions in this text, so any change to
            ' sTitle, sText or these runs moves where the fields land.
            sText = sText & vbCr & vbCr & New String("-"c, 30) & New String(CChar(vbCr), 2) & New String("-"c, 30) & New String(CChar(vbCr), 24) & New String("-"c, 30) & New String(CChar(vbCr), 40) & New String("-"c, 30) & New String(CChar(vbCr), 28) & New String("-"c, 30) & New String(CChar(vbCr), 36) & New String("-"c, 30) & New String(CChar(vbCr), 16) & New String("-"c, 30) & New String(CChar(vbCr), 14) & New String("-"c, 30) & New String(CChar(vbCr), 4) & New String("-"c, 30) & vbCr
            ' BoldRun toggles bold at the selection; the three calls switch bold around the title,
            ' the body text and the fields inserted after it.
            oWord.Selection.BoldRun()
            oWord.Selection.TypeText(sTitle & vbCr)
            oWord.Selection.BoldRun()
            oWord.Selection.TypeText(sText)
            oWord.Selection.BoldRun()
            ' Each call inserts one dropdown per name in the group, starting at the given
            ' character offset.
            _AddGroupComboBoxes(FieldNames.GetAsArraySystem, 479 - 14)
            _AddGroupComboBoxes(FieldNames.GetAsArrayClaim, 528 - 14)
            _AddGroupComboBoxes(FieldNames.GetAsArrayPatient, 786 - 14)
            _AddGroupComboBoxes(FieldNames.GetAsArrayProvider, 1196 - 14)
            _AddGroupComboBoxes(FieldNames.GetAsArrayInsurance, 1492 - 14)
            _AddGroupComboBoxes(FieldNames.GetAsArrayCompany, 1864 - 14)
            _AddGroupComboBoxes(FieldNames.GetAsArrayFacility, 2046 - 14)
            _AddGroupComboBoxes(FieldNames.GetAsArrayReferring, 2209 - 14)
        Else
            ' Compact layout: one label per group, and one dropdown per group placed at a fixed
            ' offset near its label, with the third argument choosing which entry it starts on.
            sText = sText & vbCr & vbCr & "Today's Date:  " & vbCr & vbCr & "Claim Data:  " & vbCr & vbCr & "Patient Data:  " & vbCr & vbCr & "Provider Data:  " & vbCr & vbCr & "Insurance Data:  " & vbCr & vbCr & "Company Data:  " & vbCr & vbCr & "Facility Data:  " & vbCr & vbCr & "Referring Data:  " & vbCr & vbCr & vbCr
            oWord.Selection.BoldRun()
            oWord.Selection.TypeText(sTitle & vbCr)
            oWord.Selection.BoldRun()
            oWord.Selection.TypeText(sText)
            oWord.Selection.BoldRun()
            ' System COMBOBOXES
            _AddComboBox(FieldNames.GetAsArraySystem, 448, 0)
            ' Claim COMBOBOXES
            _AddComboBox(FieldNames.GetAsArrayClaim, 480, 0)
            ' "PATIENT COMBOBOXES"
            _AddComboBox(FieldNames.GetAsArrayPatient, 514, 7)
            ' Provider COMBOBOXES
            _AddComboBox(FieldNames.GetAsArrayProvider, 549, 7)
            ' Insurance info COMBOBOXES
            _AddComboBox(FieldNames.GetAsArrayInsurance, 585, 5)
            ' Company info (from Setup) COMBOBOXES
            _AddComboBox(FieldNames.GetAsArrayCompany, 619, 4)
            ' Facility COMBOBOXES
            _AddComboBox(FieldNames.GetAsArrayFacility, 654, 3)
            ' REFERRING COMBOBOXES
            _AddComboBox(FieldNames.GetAsArrayReferring, 690, 1)
        End If
        ' The template is saved and closed, but Word is left running for the caller.
        oWord.ActiveDocument.SaveAs(sPathFile)
        oWord.ActiveDocument.Close()
    End Sub

    '=================
    ' new
    Public Sub CreatePatLetter(ByVal Params As RptRecall.RptParams, ByVal Pat As arPatients.drPatient)
        ' get template
        Dim ptSave As FrGetNewFileName
        ' Starts from the last saved document type, which the dialog may change.
        Dim WordtypeName As String = Main.US.LsSavedWordTypeName
        Dim NewFileName As String
        ' para
        NewFileName = GetDateAsStringForFile() & "_" & CStr(Pat.LastName.Trim _
                    & Left(Pat.FirstName.Trim.ToUpper, 1)) & ".DOC"
        ' The folder setting ends with a backslash, so concatenation gives the full path; the name
        ' uses no index.
        NewFileName = Main.US.LsPathFileWordDocs & NewFileName
        ' save new file
        ptSave = New FrGetNewFileName
        ptSave.TxFile.Text = NewFileName
        '-- Enhancement -----------------------------------
        ptSave.Text = "Save new document"
        ptSave.IsNeedPrint = False
        ptSave.TxType.Text = WordtypeName
        ' The print button is hidden because this path never prints the letter.
        ptSave.BtPrint.Visible = False
        Dim ResFile As DialogResult = ptSave.ShowDialog
        ' Cancel leaves the disk, the settings and the records untouched.
        If ResFile <> DialogResult.OK Then
            ptSave.Dispose() : ptSave = Nothing
            Exit Sub
        End If
        NewFileName = ptSave.TxFile.Text.Trim()
        WordtypeName = ptSave.TxType.Text.Trim()
        ptSave.Dispose() : ptSave = Nothing
        ' create word object
        DeleteFile(NewFileName)
        ' Needs oWord already set by CreateWordObject; the letter is built in a new blank
        ' document.
        oWord.Documents.Add()
        oWord.ActiveDocument.Range.Select()
        ' write logo
        If Params.Logo.Trim <> "" Then
            ' The logo is added only when its path is not blank and the file exists.
            If IsFileExist(Params.Logo.Trim) Then
                oWord.ActiveDocument.InlineShapes.AddPicture(Params.Logo)
                If oWord.ActiveDocument.InlineShapes.Count > 0 Then
                    ' Word's collections are 1-based: the picture just added is InlineShapes(1).
                    oWord.ActiveDocument.InlineShapes(1).Select()
                    ' Converted to a floating shape so it can be placed freely: Left = 550 - width
                    ' puts its right edge at 550 points, e.g. width 120 gives Left 430; Top is 58
                    ' points.
                    oWord.ActiveDocument.InlineShapes(1).ConvertToShape()
                    oWord.Selection.ShapeRange.Left = 550 - oWord.Selection.ShapeRange.Width
                    oWord.Selection.ShapeRange.Top = 58
                End If
            End If
        End If
        ' write data
        oWord.ActiveDocument.Range.Select()
        ' Toggles bold, so the two address blocks are set apart from the salutation; vbCr ends
        ' each line and the four vbCr after each block leave three empty paragraphs.
        oWord.Selection.BoldRun()
        oWord.Selection.TypeText(Pat.Provider.FullName & vbCr)
        oWord.Selection.TypeText(Pat.Provider.Address1.Trim & " " & Pat.Provider.Address2.Trim & vbCr)
        oWord.Selection.TypeText(Pat.Provider.City.Trim & ", " & Pat.Provider.State.Trim & " " & GetZipAsString(Pat.Provider.Zip, Pat.Provider.ZipExt) & vbCr & vbCr & vbCr & vbCr)
        oWord.Selection.TypeText(Pat.FullName & vbCr)
        oWord.Selection.TypeText(Pat.Address1.Trim & " " & Pat.Address2.Trim & vbCr)
        oWord.Selection.TypeText(Pat.City.Trim & ", " & Pat.State.Trim & " " & GetZipAsString(Pat.Zip, Pat.ZipExt) & vbCr & vbCr & vbCr & vbCr)
        oWord.Selection.BoldRun()
        ' The second toggle sits just before the salutation.
        oWord.Selection.TypeText("Dear " & Pat.FirstName.Trim & " " & Pat.LastName.Trim & vbCr)
        ' text
        Dim nCnt As Integer
        ' Body text is split into lines by GetLinesCount and GetLine; with zero lines the loop is
        ' skipped and the letter ends after the salutation.
        Dim nLines As Integer = GetLinesCount(Params.ParText.TextLinesWord)
        Dim Line As String
        For nCnt = 0 To nLines - 1
            ' Each line is typed with a trailing vbLf rather than vbCr.
            Line = GetLine(Params.ParText.TextLinesWord, nCnt) & vbLf
            oWord.Selection.TypeText(Line)
        Next
        ' close
        oWord.ActiveDocument.SaveAs(NewFileName)
        ' Word is left running after the letter is closed.
        oWord.ActiveDocument.Close()
        ' Save in settings options
        Main.US.LsPathFileWordDocs = Path.GetDirectoryName(NewFileName) & "\"
        ' Settings are updated the same way as for template documents, so the next dialog defaults
        ' to this folder and type.
        Main.US.LsSavedFileWordDoc = Path.GetFileName(NewFileName)
        Main.US.LsSavedWordTypeName = WordtypeName
        Main.US.SaveSettings()
        ' Save to Patient Documents
        Dim IdPayType As Integer = Main.PK.GetNewId()
        ' Recorded with claim and transaction ids of 0, since a letter has neither.
        Main.DM.PatDocs.Insert(IdPayType, Pat.Id, 0, 0, WordtypeName, NewFileName)
    End Sub


    '=================
    Private Sub _AddGroupComboBoxes(ByVal Ar As ArrayList, ByVal nPos As Integer)
        Dim oComboBox As Object = Nothing
        Dim nCnt As Integer
        ' One dropdown per name, inserted from last to first at nPos + 2 * index; inserting at
        ' higher offsets first leaves the lower target offsets unchanged, e.g. three names at nPos
        ' 465 go to 469, 467, then 465.
        For nCnt = Ar.Count - 1 To 0 Step -1
            oComboBox = oWord.ActiveDocument.FormFields.Add(oWord.ActiveDocument.Range(nPos + (nCnt * 2), nPos + (nCnt * 2)), CNTypeFormDropDown)
            ' Every dropdown gets the whole group as its entries, and dropdown k starts on entry k
            ' + 1, so each shows a different name in list order.
            For i As Integer = 0 To Ar.Count - 1
                oComboBox.DropDown.ListEntries.Add(CStr(Ar(i)))
            Next
            ' When the index lies beyond the entries Word kept, a message with the counts goes to
            ' tr and the dropdown keeps its default selection.
            If nCnt >= oComboBox.DropDown.ListEntries.Count Then
                Dim nn As Integer = Ar.Count
                tr("Er097: " & nCnt.ToString & " / " & oComboBox.DropDown.ListEntries.Count.ToString & " / " & nn.ToString())
            Else
                oComboBox.DropDown.Value = nCnt + 1
            End If
            ' The reference is dropped each pass so no wrapper stays held by this method;
            ' DisposeWordObject's collection reclaims it.
            oComboBox = Nothing
        Next
    End Sub
    Private Sub _AddComboBox(ByVal Ar As ArrayList, ByVal nPos As Integer, ByVal nValue As Integer)
        Dim oComboBox As Object = Nothing
        Dim nCnt As Integer
        ' nCnt is never assigned, so it stays 0 and the single dropdown goes exactly at nPos.
        oComboBox = oWord.ActiveDocument.FormFields.Add(oWord.ActiveDocument.Range(nPos + (nCnt * 2), nPos + (nCnt * 2)), CNTypeFormDropDown)
        For i As Integer = 0 To Ar.Count - 1
            oComboBox.DropDown.ListEntries.Add(CStr(Ar(i)))
        Next
        ' nValue is 0-based and stored as nValue + 1, e.g. 7 selects the eighth entry; an index
        ' beyond the entries is reported to tr instead.
        If nValue >= oComboBox.DropDown.ListEntries.Count Then
            Dim nn As Integer = Ar.Count
            tr("Er098: " & nCnt.ToString & " / " & oComboBox.DropDown.ListEntries.Count.ToString & " / " & nn.ToString())
        Else
            oComboBox.DropDown.Value = nValue + 1
        End If
        ' The wrapper reference is released the same way as in _AddGroupComboBoxes.
        oComboBox = Nothing
    End Sub

End Class
