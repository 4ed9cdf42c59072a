Partial Public Class FrPatientEdit
    Inherits bsFormRf

#Region "-- Save --"

    ''' <summary>
    ''' Writes what the form shows back where LoadData read it: PATIENT1 and PATIENT2 (one ID for
    ''' both), the insurance grid (INSURDETAILS), the claim defaults (PATDEF) and the note (PATEXT).
    ''' A new patient or a copy gets a new ID here; its account number is then kept (IsPatSave), so
    ''' FormClosed does not hand it back to PAN_KEY.
    ''' </summary>
    Private Sub SavePatient()
        Dim IsNew As Boolean
        Dim rwIns As DataRow

        If rwPatient1 Is Nothing Then rwPatient1 = DM.Patient.GetRowById1(0)
        If rwPatient2 Is Nothing Then rwPatient2 = DM.Patient.GetRowById2(0)
        ' A copy keeps the id of the patient it was copied from until it is saved as a new one.
        IsNew = IdPatient < 1 OrElse (FormMode = C_NEW AndAlso lCopy)

        rwPatient1("LASTNAME") = TxLastName.Text.Trim
        rwPatient1("FIRSTNAME") = TxFirstName.Text.Trim
        rwPatient1("MIDDLENAME") = TxMiddleName.Text.Trim
        rwPatient1("PAN") = TxPan.Text.Trim
        rwPatient1("_DOB") = FieldDateToString(TxDOB.Value)
        rwPatient1("_CODEPROV") = DM.Phys.GetCodeById(CmProvider.Value)
        rwPatient1("_PROVIDER") = DM.Phys.GetFullNameById(CmProvider.Value)
        ' The list's Co-Pay column shows the active primary insurance's co-pay.
        rwPatient1("_COPAYPRI") = ""
        For Each rwIns In tbInsurance.Rows
            If CStr(rwIns("_LABEL")).Trim = "Primary" AndAlso CStr(rwIns("_ACTIVE")).Trim = "YES" Then
                rwPatient1("_COPAYPRI") = rwIns("_COPAY")
            End If
        Next

        rwPatient2("HOMEPHONE") = TxPhone1.Value
        rwPatient2("WORKPHONE") = TxPhone2.Value
        rwPatient2("DATE") = TxDate.Value
        rwPatient2("ADDRESS1") = TxAddress1.Text.Trim
        rwPatient2("ADDRESS2") = TxAddress2.Text.Trim
        rwPatient2("CITY") = TxCity.Text.Trim
        rwPatient2("IDSTATE") = CmState.Value
        rwPatient2("ZIPCODE") = TxZipCode.Text.Trim
        rwPatient2("ZIPEXT") = TxZipCode.TextExt.Trim
        rwPatient2("CONTACT") = TxContact.Text.Trim
        rwPatient2("CONREL") = TxConRel.Text.Trim
        rwPatient2("CONPHONE") = TxConPhone.Value
        rwPatient2("SSN") = TxSSN.Value
        rwPatient2("DOB") = TxDOB.Value
        rwPatient2("NOINSUR") = RbInsuranceNo.Checked
        rwPatient2("ISSIGN") = ChSignature.Checked
        rwPatient2("ISRETIRE") = ChRetire.Checked
        ' The same item order as LoadData fills CmSex: F, M, blank.
        Select Case CmSex.SelectedIndex
            Case 0
                rwPatient2("SEX") = "F"
            Case 1
                rwPatient2("SEX") = "M"
            Case Else
                rwPatient2("SEX") = ""
        End Select
        rwPatient2("IDMARITAL") = CmMarital.Value
        rwPatient2("IDEMPLSTAT") = CmEmpStatus.Value
        rwPatient2("IDPHYSPROV") = CmProvider.Value
        rwPatient2("IDPHYSREF") = CmProvRef.Value
        rwPatient2("IDPATGROUP") = CmPatGroup.Value
        rwPatient2("ISGRN") = RbGrYes.Checked
        rwPatient2("GRLASTNAME") = TxGrLastName.Text.Trim
        rwPatient2("GRFIRSTNAM") = TxGrFirstName.Text.Trim
        rwPatient2("GRMIDNAME") = TxGrMidName.Text.Trim
        rwPatient2("GRADDRESS1") = TxGrAddress1.Text.Trim
        rwPatient2("GRADDRESS2") = TxGrAddress2.Text.Trim
        rwPatient2("GRZIPCODE") = TxGrZipCode.Text.Trim
        rwPatient2("GRZIPEXT") = TxGrZipCode.TextExt.Trim
        rwPatient2("GRCITY") = TxGrCity.Text.Trim
        rwPatient2("GRIDSTATE") = CmbGrState.Value

        If IsNew Then
            IdPatient = DM.Patient.SaveRowById(rwPatient1, rwPatient2, 0)
            IdAddedPatient = IdPatient
            lNewPan = False
        Else
            DM.Patient.SaveRowById(rwPatient1, rwPatient2, IdPatient)
        End If
        IsPatSave = True

        ' The note sets PATIENT2.ISNOTE, so it is written after the patient rows.
        DM.PatExt.SavePatientNotes(IdPatient, TxNote.Text)
        SaveInsurance()
        SavePatientDefauls()
        IsDataChanged = False
    End Sub

    ''' <summary>
    ''' Saves a new patient while the form stays open (a claim is added for it), and takes the
    ''' record lock as an edit does; the form then goes on with the saved rows.
    ''' </summary>
    Private Sub SaveTempPatient()
        SavePatient()
        DM.RecordLock(IdPatient, 1)
        rwPatient1 = DM.Patient.GetRowById1(IdPatient)
        rwPatient2 = DM.Patient.GetRowById2(IdPatient)
    End Sub

    ''' <summary>
    ''' Writes the insurance grid to the patient's INSURDETAILS rows: a row already kept is
    ''' updated, a row added here (or copied) is inserted and takes its saved ID, and a kept row no
    ''' longer in the grid is deleted.
    ''' </summary>
    Private Sub SaveInsurance()
        Dim row, rwIns As DataRow
        Dim dtOld As DataTable
        Dim IdIns As Integer
        Dim IsKept As Boolean

        If IdPatient < 1 Then Return
        dtOld = DM.PnaTable("select ID from INSURDETAILS where IDPATIENT=?", IdPatient)

        For Each row In tbInsurance.Rows
            IdIns = CInt(row("ID"))
            IsKept = dtOld.Select("ID=" & IdIns.ToString).Length > 0
            If IsKept Then
                rwIns = DM.InsurDetails.GetRowById2(IdIns)
            Else
                rwIns = DM.InsurDetails.GetNewRow()
            End If
            rwIns("IDPATIENT") = IdPatient
            rwIns("INSTYPE") = CStr(row("_LABEL")).Trim
            rwIns("ISACTIVE") = CStr(row("_ACTIVE")).Trim = "YES"
            SetInsField(rwIns, "IDINSUR", row("IDINSUR"))
            SetInsField(rwIns, "IDNO", row("IDNO"))
            SetInsField(rwIns, "GROUPNO", row("GROUPNO"))
            SetInsField(rwIns, "EMPLOYER", row("EMPLOYER"))
            SetInsField(rwIns, "STDATE", row("STDATE"))
            SetInsField(rwIns, "EXPDATE", row("EXPDATE"))
            SetInsField(rwIns, "COPAYIND", row("COPAYIND"))
            SetInsField(rwIns, "COPAYDOL", row("COPAYDOL"))
            SetInsField(rwIns, "COPAYPER", row("COPAYPER"))
            SetInsField(rwIns, "ASSAME", row("ASSAME"))
            SetInsField(rwIns, "LASTNAME", row("LASTNAME"))
            SetInsField(rwIns, "FIRSTNAM", row("FIRSTNAME"))
            SetInsField(rwIns, "ADDRESS", row("ADDRESS"))
            SetInsField(rwIns, "CITY", row("CITY"))
            SetInsField(rwIns, "IDSTATE", row("IDSTATE"))
            SetInsField(rwIns, "ZIPCODE", row("ZIPCODE"))
            SetInsField(rwIns, "ZIPEXT", row("ZIPEXT"))
            SetInsField(rwIns, "IDPATINS", row("IDPATINS"))
            SetInsField(rwIns, "ISSIGN", row("ISSIGN"))
            SetInsField(rwIns, "DOB", row("DOB"))
            SetInsField(rwIns, "SEX", row("SEX"))
            If IsKept Then
                DM.InsurDetails.SaveRowById(rwIns, IdIns)
            Else
                row("ID") = DM.InsurDetails.SaveRowById(rwIns, 0)
            End If
        Next

        For Each row In dtOld.Rows
            IdIns = CInt(row("ID"))
            If tbInsurance.Select("ID='" & IdIns.ToString & "'").Length = 0 Then
                DM.InsurDetails.DeleteRowById(IdIns)
            End If
        Next
        IsInsTableChanged = False
    End Sub

    ''' <summary>
    ''' The grid keeps every value as text; an empty one leaves the field as it is.
    ''' </summary>
    Private Sub SetInsField(ByVal rwIns As DataRow, ByVal sField As String, ByVal oValue As Object)
        If IsDBNull(oValue) OrElse oValue Is Nothing Then Return
        If CStr(oValue).Length = 0 AndAlso rwIns.Table.Columns(sField).DataType IsNot GetType(String) Then Return
        rwIns(sField) = oValue
    End Sub

    ''' <summary>
    ''' The claim defaults of the Defaults tab (PATDEF), read by LoadPatientDefaults.
    ''' </summary>
    Private Sub SavePatientDefauls()
        If IdPatient < 1 Then Return
        PatDef.Id = IdPatient
        PatDef.IdCondRel = CmCondition.Value
        PatDef.IdDiagnos1 = CmDiag1.Value
        PatDef.IdDiagnos2 = CmDiag2.Value
        PatDef.IdDiagnos3 = CmDiag3.Value
        PatDef.IdDiagnos4 = CmDiag4.Value
        PatDef.IdDiagnos5 = CmDiag5.Value
        PatDef.IdDiagnos6 = CmDiag6.Value
        PatDef.IdState = CmStates.Value
        PatDef.LastSeen = TxLastseen.Value
        PatDef.CurIllness = TxCurIllness.Value
        PatDef.IdPriorAut = CmPriorAut.Value
        PatDef.Box19 = TxBox19.Text.Trim
        PatDef.CliaId = TxCliaId.Text.Trim
        PatDef.LocDate = TxLocDate.Value
        PatDef.Recall = TxRecall.Value
        DM.SavePatientDefData(PatDef)
    End Sub

#End Region

    ''' <summary>
    ''' Releases the record lock taken when the form opened (FrPatient.EditItem) or when a new
    ''' patient was kept (SaveTempPatient). An unsaved copy still holds the id of the patient it
    ''' came from, which this form never locked.
    ''' </summary>
    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        If Not (FormMode = C_NEW AndAlso lCopy) Then DM.RecordUnLock(IdPatient, 1)
        RF.Close(Me)
    End Sub

End Class
