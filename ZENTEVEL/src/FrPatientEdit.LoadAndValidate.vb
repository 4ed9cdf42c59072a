Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports ZENTEVEL.Contract
Partial Public Class FrPatientEdit
    Inherits ZENTEVEL.bsFormRf


#Region "! Controls Event !"

    ''' <summary>
    ''' Rejects a recall date of today or earlier and keeps it in RecallDate so that ValidateData
    ''' can block the next save. Values not above EMPTYDATE are skipped, so an empty control passes.
    ''' </summary>
    Private Sub TxRecall_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxRecall.Validated
        ' The flag is cleared on every validation, so only the latest rejected entry is kept.
        RecallDate = New Date
        ' Today has no time part, so a value equal to today's date counts as too early. For
        ' example, if today is the 10th, then the 10th is rejected and the 11th passes.
        If TxRecall.Value <= Today And TxRecall.Value > EMPTYDATE Then
            ' The tooltip is placed at client point (220, 400) of the form and hides after 5000
            ' ms. The Space padding roughly centres the first and last lines over the middle line.
            Me.ToolTip.Show(Space(29) & "Warning!! " & vbCrLf & vbCrLf & _
                                        "Recall date must be greater than today's date. " & vbCrLf & vbCrLf & _
                                        Space(24) & "Please try again", Me, 220, 400, 5000)
            ToolTip.BackColor = Color.Yellow
            ' The bad value is saved before the control is cleared, because only this field keeps
            ' a record that the entry was rejected.
            RecallDate = TxRecall.Value
            ' The control is reset to New Date, so re-validating it, or saving again later, no
            ' longer finds the bad date.
            Me.TxRecall.Value = New Date
            Me.TxRecall.Focus()

        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' This follows the same reject, remember and clear pattern as TxRecall_Validated, but the rule
    ''' is reversed: the date may not be in the future.
    ''' </summary>
    Private Sub TxLocDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxLocDate.Validated
        LocDate = New Date
        ' There is no lower bound here. An empty control holds New Date, which is never after
        ' Today, so it passes.
        If TxLocDate.Value > Today Then
            ToolTip.Show(Space(28) & "Warning!! " & vbCrLf & vbCrLf & _
                                        "Date selected must be less than today's date. " & vbCrLf & vbCrLf & _
                                        Space(23) & "Please try again", Me, 220, 350, 5000)
            ToolTip.BackColor = Color.Yellow
            ' The non-empty LocDate is read once by ValidateData, which then fails that save and
            ' resets the field.
            LocDate = TxLocDate.Value
            TxLocDate.Value = New Date
            TxLocDate.Focus()
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' This uses the same future-date rejection as TxLocDate_Validated, stored in CurIllness for
    ''' ValidateData, with the tooltip placed at (300, 380).
    ''' </summary>
    Private Sub TxCurIllness_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxCurIllness.Validated
        CurIllness = New Date
        If TxCurIllness.Value > Today Then
            ToolTip.Show(Space(28) & "Warning!! " & vbCrLf & vbCrLf & _
                                        "Current illness must be less than today's date. " & vbCrLf & vbCrLf & _
                                        Space(23) & "Please try again", Me, 300, 380, 5000)
            ToolTip.BackColor = Color.Yellow
            CurIllness = TxCurIllness.Value
            TxCurIllness.Value = New Date
            TxCurIllness.Focus()
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' This uses the same future-date rejection as TxLocDate_Validated, stored in LastSeen for
    ''' ValidateData, with the tooltip placed at (70, 380).
    ''' </summary>
    Private Sub TxLastseen_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxLastseen.Validated
        LastSeen = New Date
        If TxLastseen.Value > Today Then
            ToolTip.Show(Space(24) & "Warning!! " & vbCrLf & vbCrLf & _
                                        "Last seen must be less than today's date. " & vbCrLf & vbCrLf & _
                                        Space(19) & "Please try again", Me, 70, 380, 5000)
            ToolTip.BackColor = Color.Yellow
            LastSeen = TxLastseen.Value
            TxLastseen.Value = New Date
            TxLastseen.Focus()
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Every mouse move over the documents grid moves the current cell to column 1 of the row that
    ''' is already current.
    ''' </summary>
    Private Sub GrDocs_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GrDocs.MouseMove
        If GrDocs.CurrentRowIndex >= 0 Then
            ' CurrentRowIndex is -1 when the grid has no current row, so that case is skipped by
            ' the test above.
            GrDocs.CurrentCell = New DataGridCell(GrDocs.CurrentRowIndex, 1)
        End If
    End Sub

    ''' <summary>
    ''' The print button is enabled only while the note has at least one character. Whitespace alone
    ''' still counts as text.
    ''' </summary>
    Private Sub TxNote_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxNote.TextChanged
        If Me.TxNote.Text.Length = 0 Then Me.BtPrintNote.Enabled = False Else Me.BtPrintNote.Enabled = True
    End Sub

    ''' <summary>
    ''' The report is built from what the text boxes show now, so unsaved edits to the name, PAN or
    ''' note are printed as they stand.
    ''' </summary>
    Private Sub BtPrintNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrintNote.Click
        'Create the frame to print the patient edit's note
        Dim rpt As New RptPatEditNote(New RptPatEditNote.RptParams With {.PAN = Me.TxPan.Text, _
                                                                         .MI = Me.TxMiddleName.Text, _
                                                                         .FirstName = Me.TxFirstName.Text, _
                                                                         .LastName = Me.TxLastName.Text, _
                                                                         .Notes = Me.TxNote.Text})

        'Display the report 
        rpt.RunReport()
    End Sub


#End Region

#Region "! Utility Functions !"

    ''' <summary>
    ''' Fills every tab of the form from rwPatient1, rwPatient2 and related tables. FormMode, lCopy
    ''' and IdPatient must be set before this runs, because they choose which queries run and which
    ''' defaults apply.
    ''' </summary>
    Private Sub LoadData()
        Dim sSQL As String
        Dim dv, dv3 As DataView
        Dim dv2 As DataView = Nothing
        Dim i, Count As Integer
        Dim row As DataRow, rowx As DataRow
        Dim i1 As Integer


        ' A new patient loads existing insurance only when it is a copy (lCopy). In that case
        ' IdPatient still points at the source patient, whose INSURDETAILS rows are read.
        Select Case FormMode
            Case C_NEW
                Text = "Edit New Patient Data"
                LsPatientTabPage = 0
                ' dv2 stays Nothing for a plain new patient. The insurance loop further down tests
                ' for that.
                If lCopy Then
                    sSQL = " select * from INSURDETAILS where idpatient = " & IdPatient.ToString & " and IDINSUR > 0"
                    dv2 = DM.GetData(sSQL)
                    Count = dv2.Count
                End If
            ' In edit mode the saved tab index is kept only in development mode, and is otherwise
            ' reset to the first tab.
            Case Else
                Text = "Edit Patient Data"
                sSQL = " select * from INSURDETAILS where idpatient = " & IdPatient.ToString & " and IDINSUR > 0 "
                dv2 = DM.GetData(sSQL)
                Count = dv2.Count
                If Not IsDev Then LsPatientTabPage = 0

        End Select


        ' A missing first patient row stops the load before any control is filled, and IsNeedClose
        ' is set.
        If rwPatient1 Is Nothing Then
            rwPatient1 = DM.Patient.GetRowById1(IdPatient)
            If rwPatient1 Is Nothing Then
                MsgBox("Data is deleted", MsgBoxStyle.Exclamation, C_ZENTEVEL)
                ' Return leaves the form closing without running any of the steps below.
                IsNeedClose = True
                Return
            End If
        End If
        ' rwPatient2 is fetched by the same IdPatient, and most of the fields below read from it.
        If rwPatient2 Is Nothing Then
            rwPatient2 = DM.Patient.GetRowById2(IdPatient)
        End If

        Me.ShowPatientBalances()

        ' Columns added by name only are String columns. Every closed-claim value is therefore
        ' stored and shown as text.
        tbClosedClaims = Nothing
        tbClosedClaims = New DataTable("CLOSEDCLAIMS")
        tbClosedClaims.Columns.Add("ID")
        tbClosedClaims.Columns.Add("IDCLAIMS")
        tbClosedClaims.Columns.Add("_ISFIRSTROW")
        tbClosedClaims.Columns.Add("_ISLASTROW")
        tbClosedClaims.Columns.Add("_DATETO")
        tbClosedClaims.Columns.Add("_DATEFROM")
        tbClosedClaims.Columns.Add("_DIAG")
        tbClosedClaims.Columns.Add("_PROC")
        tbClosedClaims.Columns.Add("_UNITS")
        tbClosedClaims.Columns.Add("_TOTAL")
        tbClosedClaims.Columns.Add("ISUB04")
        LoadClosedClaims(tbClosedClaims)
        dv = New DataView(tbClosedClaims)
        GrClosedClaims.DataSource = dv
        GrClosedClaims.ResizeColumns()

        ' Columns that start with an underscore are display values computed here. The other
        ' columns mirror INSURDETAILS so that the row can be edited and saved.
        tbInsurance = New DataTable("INSURANCE")
        tbInsurance.Columns.Add("ID")
        tbInsurance.Columns.Add("_LABEL")
        tbInsurance.Columns.Add("_INSURANCE")
        tbInsurance.Columns.Add("_NAME")
        tbInsurance.Columns.Add("_COPAY")
        tbInsurance.Columns.Add("_ACTIVE")

        ' MEDIGAP and SECASPRI are not copied in the loop below, so they stay DBNull in loaded
        ' rows.
        tbInsurance.Columns.Add("IDINSUR")
        tbInsurance.Columns.Add("IDNO")
        tbInsurance.Columns.Add("MEDIGAP")
        tbInsurance.Columns.Add("GROUPNO")
        tbInsurance.Columns.Add("EMPLOYER")
        tbInsurance.Columns.Add("STDATE")
        tbInsurance.Columns.Add("EXPDATE")
        tbInsurance.Columns.Add("COPAYIND")
        tbInsurance.Columns.Add("COPAYDOL")
        tbInsurance.Columns.Add("COPAYPER")
        tbInsurance.Columns.Add("ASSAME")
        tbInsurance.Columns.Add("LASTNAME")
        tbInsurance.Columns.Add("FIRSTNAME")
        tbInsurance.Columns.Add("ADDRESS")
        tbInsurance.Columns.Add("CITY")
        tbInsurance.Columns.Add("IDSTATE")
        tbInsurance.Columns.Add("ZIPCODE")
        tbInsurance.Columns.Add("ZIPEXT")
        tbInsurance.Columns.Add("IDPATINS")
        tbInsurance.Columns.Add("ISSIGN")
        tbInsurance.Columns.Add("SEX")
        tbInsurance.Columns.Add("DOB")
        tbInsurance.Columns.Add("SECASPRI")
        tbInsurance.Columns.Add("INSCODE")

        ' For a new patient this checkbox state is overwritten again further down.
        RbInsuranceNo.Checked = CType(rwPatient2("NOINSUR"), Boolean)

        If FormMode = C_EDIT Or lCopy Then
            If Not dv2 Is Nothing Then
                ' Rows are read from the view's underlying table in stored order. Count comes from
                ' the unfiltered view, so the two sizes match.
                For i = 0 To Count - 1
                    row = tbInsurance.NewRow
                    rowx = dv2.Table.Rows(i)
                    ' A copy gets fresh keys, so its insurance rows do not share IDs with the
                    ' source patient's rows.
                    If lCopy Then
                        row("ID") = PK.GetNewId
                    Else
                        row("ID") = rowx("ID")
                    End If
                    row("_LABEL") = rowx("INSTYPE")
                    ' Active flags become YES or NO, and the grid sort below relies on that text.
                    If CType(rowx("ISACTIVE"), Boolean) = True Then
                        row("_ACTIVE") = "YES"
                    Else
                        row("_ACTIVE") = "NO"
                    End If

                    row("IDINSUR") = rowx("IDINSUR")
                    row("IDNO") = rowx("IDNO")
                    row("GROUPNO") = rowx("GROUPNO")
                    row("EMPLOYER") = rowx("EMPLOYER")
                    row("STDATE") = rowx("STDATE")
                    row("EXPDATE") = rowx("EXPDATE")
                    row("COPAYIND") = rowx("COPAYIND")
                    row("COPAYDOL") = rowx("COPAYDOL")
                    row("COPAYPER") = rowx("COPAYPER")
                    row("ASSAME") = rowx("ASSAME")
                    row("LASTNAME") = rowx("LASTNAME")
                    row("FIRSTNAME") = rowx("FIRSTNAM")
                    row("ADDRESS") = rowx("ADDRESS")
                    row("CITY") = rowx("CITY")
                    row("IDSTATE") = rowx("IDSTATE")
                    row("ZIPCODE") = rowx("ZIPCODE")
                    row("ZIPEXT") = rowx("ZIPEXT")
                    row("IDPATINS") = rowx("IDPATINS")
                    row("ISSIGN") = rowx("ISSIGN")
                    row("DOB") = rowx("DOB")
                    row("SEX") = rowx("SEX")
                    ' Labels are matched after trimming. Any label other than Primary, Secondary
                    ' or Tertiary gets INDEPENDENT.
                    Select Case CType(row("_LABEL"), String).Trim
                        Case "Primary"
                            row("INSCODE") = PRIMARY
                        Case "Secondary"
                            row("INSCODE") = SECONDARY
                        Case "Tertiary"
                            row("INSCODE") = TERTIARY
                        Case Else
                            row("INSCODE") = INDEPENDENT
                    End Select

                    ' Only Primary rows update the CoPay field, so with several primary rows the
                    ' last one read wins.
                    If row("_LABEL").ToString.Trim.Equals("Primary") Then
                        Me.UpdateVisibleInsuranceColumns(row, True)
                    Else
                        Me.UpdateVisibleInsuranceColumns(row, False)
                    End If

                    tbInsurance.Rows.Add(row)
                Next
            End If
        End If

        dv3 = New DataView(tbInsurance)
        dv3 = New DataView(tbInsurance)
        ' As text, YES sorts after NO, so DESC puts active rows first. INSCODE is also a String
        ' column, so it sorts as text.
        dv3.Sort = "_ACTIVE DESC,INSCODE"
        GrInsurance.DataSource = dv3
        GrInsurance.ResizeColumns()
        GrInsurance.SelectRow(0)

        ReLoadDocs()  ' patient Documents treatment 

        LoadPatientDefaults()

        ' The item order F, M, blank must match the SelectedIndex values 0, 1 and 2 that are set
        ' from SEX further down.
        CmSex.Items.Clear()
        CmSex.Items.Add("F")
        CmSex.Items.Add("M")
        CmSex.Items.Add(" ")

        ' Name columns are cast straight to String, so these three columns are expected to hold a
        ' value.
        FillTxText(TxLastName, CType(rwPatient1("LASTNAME"), String))
        FillTxText(TxMiddleName, CType(rwPatient1("MIDDLENAME"), String))
        FillTxText(TxFirstName, CType(rwPatient1("FIRSTNAME"), String))

        ' lNewPan and NewPan record whether a PAN key was generated here, and which one.
        lNewPan = False
        If FormMode = C_NEW Then
            ' With IsPAN2 the PAN is left blank for the user to type, and ValidateData later
            ' rejects it if it is blank or "0".
            If SI.IsPAN2 Then
                TxPan.Text = ""
            Else
                ' A result of zero or less counts as a failure. For example, 0 shows the error and
                ' closes the form.
                i1 = PK.getSpecialPKeys("PAN_KEY")
                NewPan = i1
                lNewPan = True
                If i1 > 0 Then
                    FillTxText(TxPan, i1.ToString)
                Else
                    MsgBox("Error, generate new PAN", CStl(MsgBoxStyle.Exclamation), "Add New Patient")
                    Me.Close()
                End If
            End If
        Else
            FillTxText(TxPan, CType(rwPatient1("PAN"), String))
        End If
        ' For a new patient, rwPatient2 still supplies these values, except where a C_NEW branch
        ' overrides them.
        TxPhone1.Value = CType(rwPatient2("HOMEPHONE"), String)
        TxPhone2.Value = CType(rwPatient2("WORKPHONE"), String)
        If FormMode = C_NEW Then
            TxDate.Value = Now
        Else
            TxDate.Value = CType(rwPatient2("DATE"), Date)
        End If
        FillTxText(TxAddress1, CType(rwPatient2("ADDRESS1"), String))
        FillTxText(TxAddress2, CType(rwPatient2("ADDRESS2"), String))
        FillTxText(TxCity, CType(rwPatient2("CITY"), String))
        CmState.Value = CType(rwPatient2("IDSTATE"), Integer)

        TxZipCode.Text = CType(rwPatient2("ZIPCODE"), String).Trim
        TxZipCode.TextExt = CType(rwPatient2("ZIPEXT"), String).Trim
        TxZipCode.RefreshBackColor()

        FillTxText(TxContact, CType(rwPatient2("CONTACT"), String))
        FillTxText(TxConRel, CType(rwPatient2("CONREL"), String))
        TxConPhone.Value = CType(rwPatient2("CONPHONE"), String)
        TxSSN.Value = CType(rwPatient2("SSN"), String)
        TxDOB.Value = CType(rwPatient2("DOB"), Date)

        ' A new patient always starts with no insurance, and the add, edit and delete insurance
        ' buttons disabled.
        If FormMode = C_NEW Then
            RbInsuranceYes.Checked = False
            RbInsuranceNo.Checked = True
            btAddIns.Enabled = False
            BtEdit.Enabled = False
            BtDelete.Enabled = False

        Else
            If CType(rwPatient2("NOINSUR"), Boolean) Then
                RbInsuranceYes.Checked = False
                RbInsuranceNo.Checked = True

            Else
                RbInsuranceYes.Checked = True
                RbInsuranceNo.Checked = False
            End If
        End If

        ' A new patient defaults to a signature on file and not retired.
        Select Case FormMode
            Case C_NEW
                ChSignature.Checked = True
                ChRetire.Checked = False
            Case Else
                ChSignature.Checked = CType(rwPatient2("ISSIGN"), Boolean)
                ChRetire.Checked = CType(rwPatient2("ISRETIRE"), Boolean)
        End Select

        ' Any SEX value other than F or M, including a blank, selects the blank item.
        Select Case CType(rwPatient2("SEX"), String)
            Case "F"
                CmSex.SelectedIndex = 0
            Case "M"
                CmSex.SelectedIndex = 1
            Case Else
                CmSex.SelectedIndex = 2
        End Select
        CmMarital.Value = CType(rwPatient2("IDMARITAL"), Integer)
        CmEmpStatus.Value = CType(rwPatient2("IDEMPLSTAT"), Integer)
        ' A new patient starts with the provider last selected by this user.
        If FormMode = C_NEW Then
            CmProvider.Value = UserData.GetData(UserData.TYPE.LASTSELECTED_PROVIDER).ID
        Else
            CmProvider.Value = CType(rwPatient2("IDPHYSPROV"), Integer)
        End If
        CmProvRef.Value = CType(rwPatient2("IDPHYSREF"), Integer)
        CmPatGroup.Value = CType(rwPatient2("IDPATGROUP"), Integer)

        Select Case FormMode
            Case C_NEW
                RbGrYes.Checked = False
                RbGrNo.Checked = True
            Case Else

                RbGrYes.Checked = CType(rwPatient2("ISGRN"), Boolean)
                RbGrNo.Checked = Not CType(rwPatient2("ISGRN"), Boolean)
        End Select
        FillTxText(TxGrLastName, CType(rwPatient2("GRLASTNAME"), String))
        FillTxText(TxGrFirstName, CType(rwPatient2("GRFIRSTNAM"), String))
        ' CType of a DBNull to String throws InvalidCastException, so the guarantor middle name
        ' gets this test. The other guarantor columns are cast without one.
        If TypeOf (rwPatient2("GRMIDNAME")) Is DBNull Then
            TxGrMidName.Text = ""
        Else
            FillTxText(TxGrMidName, CType(rwPatient2("GRMIDNAME"), String))
        End If
        FillTxText(TxGrAddress1, CType(rwPatient2("GRADDRESS1"), String))
        FillTxText(TxGrAddress2, CType(rwPatient2("GRADDRESS2"), String))

        TxGrZipCode.Text = CType(rwPatient2("GRZIPCODE"), String).Trim
        TxGrZipCode.TextExt = CType(rwPatient2("GRZIPEXT"), String).Trim

        FillTxText(TxGrCity, CType(rwPatient2("GRCITY"), String))
        CmbGrState.Value = CType(rwPatient2("GRIDSTATE"), Integer)

        ' The large limit lets long stored notes load without being cut at the default length.
        TxNote.MaxLength = 99999999
        TxNote.Text = DM.PatExt.GetPatientNotes(IdPatient)

        ' Users without edit rights can view the form, but both save buttons are disabled.
        If Not SC.GetRight("ENPATIENT").CanEdit Then
            BtSave.Enabled = False
            BtSaveAdd.Enabled = False
        End If
        dv = Nothing

        ' The index is checked against TabCount first, so a stored tab index that is out of range
        ' is ignored.
        If LsPatientTabPage < TabControl1.TabCount Then
            If IsDev Then TabControl1.SelectedIndex = LsPatientTabPage
            ' Tab index 5 runs CalcSummary straight away, because that tab is shown on open.
            If TabControl1.SelectedIndex = 5 Then
                CalcSummary()
            End If
        End If

        ' In development mode the files tab title shows the note length, for example "&Files
        ' #120".
        If IsDev Then
            TabPage3.Text = "&Files #" & TxNote.Text.Length.ToString
        End If
    End Sub

    ''' <summary>
    ''' Replaces dvDocs with a fresh query result each time, so edits or selections made in the
    ''' previous view are discarded.
    ''' </summary>
    Private Sub ReLoadDocs()
        Dim row As DataRow
        ' Documents are ordered by date and then by name. This order is what SelectRow(0) picks
        ' from.
        dvDocs = DM.GetData("select ID,DATE,NAME,SAVEDPATH from PATDOCS where IDPAT=" & IdPatient.ToString & " order by DATE,NAME")
        ' These two columns exist only in memory: a display date string and a checkbox flag for
        ' each row, which starts False.
        dvDocs.Table.Columns.Add("_DATE")
        dvDocs.Table.Columns.Add("_SELECT", GetType(Boolean))
        For Each row In dvDocs.Table.Rows
            row("_SELECT") = False
            row("_DATE") = FieldDateToString(row("DATE"))
        Next
        ' A DataGrid table style applies only when its MappingName matches the list name, so the
        ' table is named before binding.
        dvDocs.Table.TableName = "PATDOCS"
        Me.GrDocs.DataSource = dvDocs
        GrDocs.ResizeColumns()
        GrDocs.SelectRow(0)
    End Sub

    ''' <summary>
    ''' Fills the display columns _INSURANCE, _NAME and _COPAY from the row's data columns. When
    ''' IsSaveCoPay is True it also sets the form's CoPay.
    ''' </summary>
    Private Sub UpdateVisibleInsuranceColumns(ByRef row As DataRow, ByVal IsSaveCoPay As Boolean)
        Dim rwX As DataRow
        Dim IdInsur As Integer = CType(row("IDINSUR"), Integer)
        If IdInsur > 0 Then
            rwX = DM.Insur.GetRowById2(IdInsur)
            If rwX Is Nothing Then
                row("_INSURANCE") = ""
            Else
                row("_INSURANCE") = CType(rwX("CODE"), String)
            End If
            ' When the insured is marked the same as the patient, the name column shows a fixed
            ' label in place of a name.
            If CType(row("ASSAME"), Boolean) Then
                row("_NAME") = "<Same as Patient>"
            Else
                row("_NAME") = DM.Patient.GetFullName(row)
            End If

            ' Two lookups are made: GetCoPay gives the value shown in the grid, and GetCoPay2
            ' gives the decimal kept in CoPay.
            row("_COPAY") = DM.GetCoPay(CType(row("COPAYIND"), Boolean), _
                                        CType(row("COPAYDOL"), Decimal), _
                                        CType(row("COPAYPER"), Integer))
            If IsSaveCoPay Then CoPay = DM.GetCoPay2(CType(row("COPAYIND"), Boolean), _
                                        CType(row("COPAYDOL"), Decimal), _
                                        CType(row("COPAYPER"), Integer))
        Else
            row("_INSURANCE") = ""
            row("_NAME") = ""
            row("_COPAY") = ""
            ' Assigning Nothing to a Decimal gives 0, so a row with no insurer resets CoPay to
            ' zero.
            If IsSaveCoPay Then CoPay = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order, and the first failing group returns False: inactive diagnoses,
    ''' then rejected dates, then empty fields, then a duplicate PAN.
    ''' </summary>
    Private Function ValidateData() As Boolean
        sErrorMessage = ""


        ' Each inactive default diagnosis stops the check at once. It switches to TabPage5 and
        ' focuses that combo, so only the first bad diagnosis is reported.
        If DM.Diagnos.IsInActiveDiagnose(CmDiag1.Value) Then
            MsgBox("default diagnose " & CmDiag1.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            Me.TabControl1.SelectedTab = Me.TabPage5
            CmDiag1.Focus()
            Return False
        End If

        If DM.Diagnos.IsInActiveDiagnose(CmDiag2.Value) Then
            MsgBox("default diagnose " & CmDiag2.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            Me.TabControl1.SelectedTab = Me.TabPage5
            CmDiag2.Focus()
            Return False
        End If

        If DM.Diagnos.IsInActiveDiagnose(CmDiag3.Value) Then
            MsgBox("default diagnose " & CmDiag3.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            Me.TabControl1.SelectedTab = Me.TabPage5
            CmDiag3.Focus()
            Return False
        End If

        If DM.Diagnos.IsInActiveDiagnose(CmDiag4.Value) Then
            MsgBox("default diagnose " & CmDiag4.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            Me.TabControl1.SelectedTab = Me.TabPage5
            CmDiag4.Focus()
            Return False
        End If

        If DM.Diagnos.IsInActiveDiagnose(CmDiag5.Value) Then
            MsgBox("default diagnose " & CmDiag5.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            Me.TabControl1.SelectedTab = Me.TabPage5
            CmDiag5.Focus()
            Return False
        End If

        If DM.Diagnos.IsInActiveDiagnose(CmDiag6.Value) Then
            MsgBox("default diagnose " & CmDiag6.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            Me.TabControl1.SelectedTab = Me.TabPage5
            CmDiag6.Focus()
            Return False
        End If


        ' IsDisCheckPatient turns off only these demographic checks. The provider and PAN checks
        ' below still run.
        If Not SI.IsDisCheckPatient Then
            If TxLastName.Text.Trim.Length = 0 Then AddErrorField("Last Name")
            If TxFirstName.Text.Trim.Length = 0 Then AddErrorField("First Name")
            If TxAddress1.Text.Trim.Length = 0 Then AddErrorField("Address1")
            If TxZipCode.Text.Trim.Length = 0 Then AddErrorField("Zip Code")
            If TxCity.Text.Trim.Length = 0 Then AddErrorField("City")
            If CmState.Value = 0 Then AddErrorField("State")

            If CmSex.Text.Trim.Length = 0 Then AddErrorField("Sex")
            ' An unset date picker holds New Date, so this catches a DOB that was never entered.
            If TxDOB.Value = New Date Then AddErrorField("DOB")
        End If


        ' A date rejected during field validation fails this save with no message box, since the
        ' tooltip already warned. The flag is cleared, so the next save goes past this check.
        If RecallDate <> New Date Then
            RecallDate = New Date
            Return False
        End If

        If LocDate <> New Date Then
            LocDate = New Date
            Return False
        End If

        If Me.LastSeen <> New Date Then
            LastSeen = New Date
            Return False
        End If

        If CurIllness <> New Date Then
            CurIllness = New Date
            Return False
        End If


        ' Provider and PAN are required even when the demographic checks are turned off.
        If CmProvider.Value = 0 Then AddErrorField("Provider")

        ' A PAN of "0" counts as empty, the same as a blank one.
        If TxPan.Text.Trim = "" Or TxPan.Text.Trim = "0" Then AddErrorField("PAN")

        If sErrorMessage.Length > 0 Then
            MsgBox("You left following fields empty: " & sErrorMessage & "." & vbCr & " Please fill them in before saving patient data.", CStl(48), C_MED)
            Return False
        End If

        Dim dv As DataView
        ' A patient without an ID is checked against every PAN. An existing patient skips its own
        ' row.
        If IdPatient = 0 Then
            ' Each apostrophe is replaced by '+CHR(39)+', which closes the literal, appends the
            ' character and reopens it. For example, O'1 becomes 'O'+CHR(39)+'1'.
            dv = DM.GetData("select ID,PAN from PATIENT1 where alltrim(PAN)='" & TxPan.Text.Trim.Replace("'", "'+CHR(39)+'") & "'")
        Else
            dv = DM.GetData("select ID,PAN from PATIENT1 where ID<>" & IdPatient.ToString & " and alltrim(PAN)='" & TxPan.Text.Trim.Replace("'", "'+CHR(39)+'") & "'")
        End If
        ' Any other row with the same trimmed PAN blocks the save.
        If dv.Count > 0 Then
            MsgBox("Patient Account # " & TxPan.Text.Trim & " exist." & vbCr & " Please fill new Patient Account number.", CStl(48), C_MED)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds the comma-separated list of empty fields. ValidateData must set sErrorMessage to an
    ''' empty string first, because the field starts as Nothing and .Length on Nothing throws.
    ''' </summary>
    Private Sub AddErrorField(ByVal sAdd As String)
        If sErrorMessage.Length = 0 Then
            sErrorMessage = sAdd
        Else
            ' Later entries are appended after a comma and a space. For example, Last Name and
            ' then City give "Last Name, City".
            sErrorMessage = sErrorMessage & ", " & sAdd.Trim
        End If
        Exit Sub
    End Sub

#End Region
End Class
