''' <summary>
''' A dialog that shows one insurance DataRow for a patient, lets the user edit it, and writes the
''' values back into that same row when OK passes validation. The constructors store the mode, row,
''' type and patient info, then _New builds the designer controls, and FormNew fills the lookups
''' and, in edit mode, copies each column into a control. SetControls is rerun after every radio
''' toggle to enable or clear the insured-person fields and the co-pay inputs. BtOK_Click runs
''' IsValid and then SaveData, and the caller reads the results from the row it passed in. The date
''' 1899-12-30 serves as the empty date throughout.
''' </summary>
Public Class FrPatientInsuranceEdit
    Public WarnOnDataChanged As Boolean
    ''' <summary>
    ''' Full text that SSNlikeTextBox_TextChanged fills into the ID or group box once its first two
    ''' characters are typed.
    ''' </summary>
    Public cSSN As String = "445-552-1234"

    Private IsDataChanged As Boolean = False

    ''' <summary>
    ''' Read by FormNew in edit mode and written by SaveData; only the constructors that take a row
    ''' set it.
    ''' </summary>
    Private rwInsurance As DataRow
    ''' <summary>
    ''' Compared only with Main.C_NEW; any other value makes FormNew load the row as an edit.
    ''' </summary>
    Private FormMode As Integer

    ''' <summary>
    ''' Last trimmed text of TxIDNo and TxGroupNo, kept so the handler can tell when the box grows
    ''' from one character to two.
    ''' </summary>
    Private sTxIDNoText As String = ""
    Private sTxGroupNoText As String = ""

    Private RCount As Integer = -1
    ''' <summary>
    ''' Set only by the five-argument constructor; in new mode "Primary" selects index 0, any other
    ''' non-empty value selects index 1, and either locks the combo.
    ''' </summary>
    Private type As String
    ''' <summary>
    ''' Supplies the address, city, state and zip values copied in when the user switches to a
    ''' different insured person.
    ''' </summary>
    Private PatientInfo As Hashtable

    Public Sub New()
        MyBase.New()
        _New()
    End Sub
    Public Sub New(ByVal nFormMode As Integer, ByVal scSSN As String, ByRef row As DataRow, ByVal PatientInfo As Hashtable)
        MyBase.New()
        FormMode = nFormMode
        rwInsurance = row
        cSSN = scSSN
        Me.PatientInfo = PatientInfo
        _New()
    End Sub

    Public Sub New(ByVal nFormMode As Integer, ByVal scSSN As String, ByRef row As DataRow, ByVal InsType As String, ByVal PatientInfo As Hashtable)
        MyBase.New()
        FormMode = nFormMode
        rwInsurance = row
        cSSN = scSSN
        type = InsType
        Me.PatientInfo = PatientInfo
        _New()
    End Sub

    Public Sub New(ByVal scSSN As String)
        MyBase.New()
        cSSN = scSSN
        _New()
    End Sub

    ''' <summary>
    ''' InitializeComponent must run before FormNew because FormNew uses the controls; the
    ''' constructors assign their fields first so that FormNew sees them.
    ''' </summary>
    Private Sub _New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        SuspendLayout()
        Left = Left + GetRandPos()
        Top = Top + GetRandPos()           'form position

        'fill cmbinsurance
        CmInsurance.ReloadData()
        CmRelation.ReloadData()

        'fill states
        CmState.ReloadData()

        'sex
        CmSex.Items.Clear()
        CmSex.Items.Add("F")
        CmSex.Items.Add("M")
        ' The blank third item means no sex given; SaveData writes an empty string for it or for
        ' no selection.
        CmSex.Items.Add(" ")

        CmType.Items.Clear()
        CmType.Items.Add("Primary")
        CmType.Items.Add("Secondary")
        CmType.Items.Add("Tertiary")
        CmType.Items.Add("Independent")
        ' Moving from -1 to 0 fires CmType_SelectedIndexChanged, which shows the co-pay controls
        ' and checks RbDol.
        CmType.SelectedIndex = 0

        If FormMode = Main.C_NEW Then
            Text = "Add New Patient Insurance"
            ' New records start as same-as-patient, so SetControls disables and blanks the
            ' insured-person fields.
            RbYes.Checked = True
            If type <> Nothing Then
                If type.Equals("Primary") Then
                    CmType.SelectedIndex = 0
                Else
                    CmType.SelectedIndex = 1
                End If
                CmType.Enabled = False
            End If
            TxStDate.Value = New Date(1899, 12, 30)
            TxExpDate.Value = New Date(1899, 12, 30)
        Else
            Text = "Edit Patient Insurance"

            'type
            Dim s As String = CType(rwInsurance("_LABEL"), String).Trim
            If s = "Primary" Then
                CmType.SelectedIndex = 0
            ElseIf s = "Secondary" Then
                CmType.SelectedIndex = 1
            ElseIf s = "Tertiary" Then
                CmType.SelectedIndex = 2
            Else
                CmType.SelectedIndex = 3
            End If
            CmType.Enabled = False
            'active
            If CType(rwInsurance("_ACTIVE"), String).Trim = "YES" Then
                BsRadioYes.Checked = True
                BsRadioNo.Checked = False
            Else
                BsRadioYes.Checked = False
                BsRadioNo.Checked = True
            End If
            'address 
            Main.FillTxText(TxAddress, CType(rwInsurance("ADDRESS"), String))
            Main.FillTxText(TxCity, CType(rwInsurance("CITY"), String))
            TxZipCode.Text = CType(rwInsurance("ZIPCODE"), String).Trim
            TxZipCode.TextExt = CType(rwInsurance("ZIPEXT"), String).Trim

            Main.FillTxText(TxLastName, CType(rwInsurance("LASTNAME"), String))
            Main.FillTxText(TxFirstName, CType(rwInsurance("FIRSTNAME"), String))
            Main.FillTxText(TxGroupNo, CType(rwInsurance("GROUPNO"), String))
            Main.FillTxText(TxIDNo, CType(rwInsurance("IDNO"), String))
            Main.FillTxText(TxEmployer, CType(rwInsurance("EMPLOYER"), String))
            TxCoPayDol.Value = CType(rwInsurance("COPAYDOL"), Decimal)
            TxCoPayPer.Value = CType(rwInsurance("COPAYPER"), Decimal)
            TxStDate.Value = CType(rwInsurance("STDATE"), DateTime)
            TxExpDate.Value = CType(rwInsurance("EXPDATE"), DateTime)
            CmState.Value = CType(rwInsurance("IDSTATE"), Integer)
            CmInsurance.Value = CType(rwInsurance("IDINSUR"), Integer)
            CmRelation.Value = CType(rwInsurance("IDPATINS"), Integer)
            ' Only DOB is guarded; a value that cannot be cast, such as DBNull, falls back to the
            ' empty date.
            Try
                TxDOB.Value = CType(rwInsurance("DOB"), DateTime)
            Catch ex As Exception
                TxDOB.Value = New Date(1899, 12, 30)
            End Try
            ' SEX is not trimmed, so a stored "F " falls to Case Else and shows as blank.
            Select Case CType(rwInsurance("SEX"), String)
                Case "F"
                    CmSex.SelectedIndex = 0
                Case "M"
                    CmSex.SelectedIndex = 1
                Case Else
                    CmSex.SelectedIndex = 2
            End Select
            ' With no insurer selected (ID 0), the row itself is changed to dollar co-pay before
            ' it is read. This happens even if the dialog is later cancelled.
            If CType(rwInsurance("IDINSUR"), Integer) = 0 Then
                rwInsurance("COPAYIND") = True
            End If
            If CType(rwInsurance("COPAYIND"), Boolean) Then
                RbDol.Checked = True
                RbPer.Checked = False
            Else
                RbDol.Checked = False
                RbPer.Checked = True
            End If
            If CType(rwInsurance("ASSAME"), Boolean) Then
                RbYes.Checked = True
                RbNo.Checked = False
            Else
                RbYes.Checked = False
                RbNo.Checked = True
            End If
            ChSignature.Checked = CType(rwInsurance("ISSIGN"), Boolean)
        End If
        ' If ASSAME was true, SetControls now blanks the name and address fields just loaded, so
        ' SaveData writes them back empty.
        SetControls()

        RePos()

        ' Cleared after loading so that the values filled in by code do not count as user changes.
        IsDataChanged = False
        WarnOnDataChanged = True
        ResumeLayout(False)
    End Sub


    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Recomputes which inputs are usable from the current radio states; every radio handler and
    ''' FormNew end with this call.
    ''' </summary>
    Private Sub SetControls()
        ' A new record is always active, and the user cannot change that.
        If FormMode = Main.C_NEW Then
            BsRadioYes.Enabled = False
            BsRadioNo.Enabled = False
            BsRadioYes.Checked = True
        End If
        If RbDol.Checked Then
            TxCoPayDol.Enabled = True
            TxCoPayPer.Enabled = False
        Else
            TxCoPayDol.Enabled = False
            TxCoPayPer.Enabled = True
        End If
        ' Same-as-patient disables the insured-person inputs and resets them to empty values,
        ' including the empty-date DOB.
        If RbYes.Checked Then
            TxLastName.Enabled = False
            TxFirstName.Enabled = False
            TxAddress.Enabled = False
            TxCity.Enabled = False
            CmState.Enabled = False
            TxZipCode.Enabled = False
            ChSignature.Enabled = False
            CmRelation.Enabled = False
            CmSex.Enabled = False
            TxDOB.Enabled = False
            TxLastName.Text = ""
            TxFirstName.Text = ""
            TxAddress.Text = ""
            TxCity.Text = ""
            CmState.SelectedIndex = -1
            TxZipCode.Text = ""
            ChSignature.Checked = False
            CmRelation.SelectedIndex = -1
            CmSex.SelectedIndex = -1
            TxDOB.Value = New Date(1899, 12, 30)
        Else
            TxLastName.Enabled = True
            TxFirstName.Enabled = True
            TxAddress.Enabled = True
            ' Set only on this branch; the limit stays in force after switching back.
            TxAddress.MaxLength = 55
            TxCity.Enabled = True
            CmState.Enabled = True
            TxZipCode.Enabled = True
            ChSignature.Enabled = True
            CmRelation.Enabled = True
            CmSex.Enabled = True
            TxDOB.Enabled = True

        End If
        ' OK is usable only when CanEdit is set for ENPATIENT, whatever the radio states are.
        BtOK.Enabled = SC.GetRight("ENPATIENT").CanEdit
    End Sub

    ''' <summary>
    ''' Flips the Yes/No pair from what RbYes shows when the handler runs; moving to Yes also clears
    ''' the signature.
    ''' </summary>
    Private Sub RbYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbYes.Click
        If RbYes.Checked Then
            RbYes.Checked = False
            RbNo.Checked = True
        Else
            RbYes.Checked = True
            RbNo.Checked = False
            ChSignature.Checked = False
        End If
        SetControls()

    End Sub

    Private Sub RbNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbNo.Click
        ' Moving from Yes to No prefills the address from PatientInfo and checks the signature.
        ' SetControls then enables those fields without clearing them.
        If RbYes.Checked Then
            RbYes.Checked = False
            RbNo.Checked = True
            ChSignature.Checked = True
            TxAddress.Text = PatientInfo("address")
            TxCity.Text = PatientInfo("city")
            CmState.Value = PatientInfo("state")
            TxZipCode.Text = PatientInfo("zip")
        Else
            RbYes.Checked = True
            RbNo.Checked = False
        End If
        SetControls()
    End Sub

    ''' <summary>
    ''' RbDol and RbPer have the same body; either one flips the dollar/percent pair, and
    ''' SetControls enables the matching amount box.
    ''' </summary>
    Private Sub RbDol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbDol.Click
        If RbPer.Checked Then
            RbPer.Checked = False
            RbDol.Checked = True
        Else
            RbPer.Checked = True
            RbDol.Checked = False
        End If
        SetControls()

    End Sub

    Private Sub RbPer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbPer.Click
        If RbPer.Checked Then
            RbPer.Checked = False
            RbDol.Checked = True
        Else
            RbPer.Checked = True
            RbDol.Checked = False
        End If
        SetControls()
    End Sub

    Private Sub TxZipCode_ValueChanged(ByRef data As ZENTEVEL.bsLookUpControl.bsLookUpResultData) Handles TxZipCode.ValueChanged
        Dim row As DataRow

        ' If no zip row is found, city and state are left as they are; otherwise both are
        ' overwritten.
        row = DM.ZipCodes.GetRowById2(data.Value)
        If row Is Nothing Then Exit Sub
        TxCity.Text = CType(row("CITY"), String).Trim
        CmState.Text = CType(row("STATE"), String).Trim
    End Sub

    Private Sub TxGroupNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxGroupNo.TextChanged
        sTxGroupNoText = SSNlikeTextBox_TextChanged(CType(sender, TextBox), sTxGroupNoText)
    End Sub


    Private Sub TxIDNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxIDNo.TextChanged
        sTxIDNoText = SSNlikeTextBox_TextChanged(CType(sender, TextBox), sTxIDNoText)
    End Sub

    ''' <summary>
    ''' For example, if the old text is "a" and the user types "b" and cSSN starts with "ab", the
    ''' box gets all of cSSN with characters 2 onward selected, so further typing replaces the
    ''' suggestion. cSSN must have at least two characters. Setting tx.Text fires TextChanged again;
    ''' that inner call still sees the one-character old value but a longer text, so it does not
    ''' fill again.
    ''' </summary>
    Private Function SSNlikeTextBox_TextChanged(ByRef tx As TextBox, ByRef sOldText As String) As String
        Dim sNewText As String = tx.Text.Trim
        If sOldText.Length = 1 And tx.Text.Trim.Length = 2 Then
            If tx.Text.Trim = cSSN.Substring(0, 2) Then
                tx.Text = cSSN
                tx.SelectionStart = 2
                tx.SelectionLength = tx.Text.Length - tx.SelectionStart
                sNewText = cSSN
            End If
        End If
        Return sNewText
    End Function

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOK.Click
        If IsValid() Then
            SaveData()
            ' Cleared before Close so that OnClosing does not ask about discarding changes.
            IsDataChanged = False
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub SaveData()
        ' Writes every column that FormNew reads, including blanks for the insured-person fields
        ' that SetControls cleared.
        rwInsurance("_LABEL") = CmType.Text
        rwInsurance("ADDRESS") = TxAddress.Text
        rwInsurance("CITY") = TxCity.Text
        rwInsurance("ZIPCODE") = TxZipCode.Text
        rwInsurance("ZIPEXT") = TxZipCode.TextExt
        rwInsurance("LASTNAME") = TxLastName.Text
        rwInsurance("FIRSTNAME") = TxFirstName.Text
        rwInsurance("GROUPNO") = TxGroupNo.Text
        rwInsurance("IDNO") = TxIDNo.Text
        rwInsurance("EMPLOYER") = TxEmployer.Text
        rwInsurance("COPAYDOL") = TxCoPayDol.Value
        rwInsurance("COPAYPER") = TxCoPayPer.Value
        rwInsurance("STDATE") = TxStDate.Value
        rwInsurance("EXPDATE") = TxExpDate.Value
        rwInsurance("IDSTATE") = CmState.Value
        rwInsurance("IDINSUR") = CmInsurance.Value
        rwInsurance("IDPATINS") = CmRelation.Value
        rwInsurance("COPAYIND") = RbDol.Checked
        rwInsurance("ASSAME") = RbYes.Checked
        rwInsurance("ISSIGN") = ChSignature.Checked
        rwInsurance("DOB") = TxDOB.Value
        ' Written as YES/NO to match the trimmed "YES" test in FormNew.
        If BsRadioYes.Checked Then
            rwInsurance("_ACTIVE") = "YES"
        Else
            rwInsurance("_ACTIVE") = "NO"
        End If
        ' Maps by position in the F/M/blank list; no selection (-1) also stores an empty string.
        Select Case CmSex.SelectedIndex
            Case 0
                rwInsurance("SEX") = "F"
            Case 1
                rwInsurance("SEX") = "M"
            Case Else
                rwInsurance("SEX") = ""
        End Select
    End Sub

    Private Sub CmType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmType.SelectedIndexChanged
        ' Only Primary shows the co-pay inputs, and choosing it resets the co-pay to dollars. For
        ' other types the inputs are hidden, but SaveData still writes their values.
        If CmType.SelectedIndex = 0 Then
            RbDol.Visible = True
            RbPer.Visible = True
            TxCoPayDol.Visible = True
            TxCoPayPer.Visible = True
            LbCoPay.Visible = True
            RbDol.Checked = True
        Else
            RbDol.Visible = False
            RbPer.Visible = False
            TxCoPayDol.Visible = False
            TxCoPayPer.Visible = False
            LbCoPay.Visible = False
        End If

    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub


    ''' <summary>
    ''' Anchors the buttons 3 pixels above the bottom edge. For example, with a client width of 400
    ''' and 75-pixel buttons, Cancel.Left is 320 and OK.Left is 240, which leaves a 5-pixel gap
    ''' between them.
    ''' </summary>
    Public Overrides Sub RePos()
        Me.SuspendLayout()
        Dim nBtY As Integer = ClientSize.Height - BtCancel.Height - 3

        BtOK.Left = ClientSize.Width - BtCancel.Width - BtOK.Width - 10
        BtOK.Top = nBtY
        BtCancel.Left = ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = nBtY

        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Collects missing fields into one message, for example "Type, Last Name". Insured-person
    ''' fields are required only when RbNo is checked. For an inactive policy, a missing expiration
    ''' date fails first with its own message box, before the list is shown.
    ''' </summary>
    Private Function IsValid() As Boolean
        Dim sValMes As String = ""
        If CmType.Text.Trim.Length = 0 Then AddErrorField(sValMes, "Type")
        If CmInsurance.Text.Trim.Length = 0 Then AddErrorField(sValMes, "Insurance Name")
        If RbNo.Checked = True Then
            If TxLastName.Text.Trim.Length = 0 Then AddErrorField(sValMes, "Last Name")
            If TxFirstName.Text.Trim.Length = 0 Then AddErrorField(sValMes, "First Name")
            If CmSex.Text.Trim.Length = 0 Then AddErrorField(sValMes, "Sex")
            If TxDOB.Value = New Date(1899, 12, 30) Then AddErrorField(sValMes, "DOB")
        End If
        If BsRadioNo.Checked Then
            If TxExpDate.Value = New Date(1899, 12, 30) Then
                MsgBox("Please enter a valid date in the EXPIRATION field", MsgBoxStyle.OkOnly, C_MED)
                TxExpDate.Focus()
                Return False
            End If

        End If
        If sValMes.Length > 0 Then
            MessageBox.Show("You left following fields empty: " & sValMes & "." & vbCr & _
                                           " Please fill them in before saving patient data.", _
                                           C_MED, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Asks only when both flags are set; answering No cancels the close and keeps the dialog open.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        If WarnOnDataChanged And IsDataChanged Then
            If MessageBox.Show("Data was changed. Are you sure you want to cancel changes?", C_MED, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' The first field is added as passed, and each later one is trimmed and joined with ", ".
    ''' </summary>
    Private Sub AddErrorField(ByRef sMessage As String, ByRef sAdd As String)
        If sMessage.Length = 0 Then
            sMessage = sAdd
        Else
            sMessage = sMessage & ", " & sAdd.Trim
        End If
    End Sub
End Class
