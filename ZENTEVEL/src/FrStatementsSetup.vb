Option Explicit On
Imports System.Windows.Forms

''' <summary>
''' Statement options, opened from the Setup button of FrStatements: the title (statement or
''' invoice), the print mode, which lines and header blocks FrRptStatements prints, and the logo
''' file. OK saves them in the user's settings (US) and the logo path in SYSINFO.LOGOPATH.
''' </summary>
Public Class FrStatementsSetup

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

    Private Sub FormNew()
        ' Both radio buttons come from the one LsIsInvoice flag.
        RbInvoice.Checked = US.LsIsInvoice
        RbStatement.Checked = Not US.LsIsInvoice

        ' One print mode is set after LoadSettings; detail is the fallback.
        RbBlank.Checked = US.LsStatIsBlank
        RbDoSOnly.Checked = US.LsStatIsDoSOnly
        RbSummary.Checked = US.LsStatIsSummary
        ' If two of the three stored flags are true, the radio button checked last here stays
        ' checked.
        RbDetail.Checked = Not (US.LsStatIsBlank Or US.LsStatIsDoSOnly Or US.LsStatIsSummary)

        ChPayment.Checked = US.LsStatIsPayment
        ChAdjustments.Checked = US.LsStatIsAdjustments
        ChBilled.Checked = US.LsStatIsBilled
        ChDiagnosis.Checked = US.LsStatIsDiagnosis
        ChProviderLic.Checked = US.LsStatIsProviderLic
        ChTaxID.Checked = US.LsStatIsTaxID
        ChCertifications.Checked = US.LsStatIsCertications

        ChCompanyInfo.Checked = US.LsStatIsCompanyInfo
        ChProviderInfo.Checked = US.LsStatIsProviderInfo
        ChFacilityInfo.Checked = US.LsStatIsFacilityInfo
        ChBlankHeader.Checked = US.LsStatIsBlankHeader
        ChLogoOnly.Checked = US.LsStatIsLogoOnly
        ChLogoLeft.Checked = US.LsStatIsLogoLeft

        ' US.Logo is read into TxLogo only after Statements.LoadLogo has run.
        Statements.LoadLogo()
        TxLogo.Text = US.Logo
        ' Paths are limited to 200 characters.
        TxLogo.MaxLength = 200
        SetControls()
    End Sub

    Private Sub SetControls()
        ' A blank header leaves room for preprinted paper, so no header block is printed.
        ChCompanyInfo.Enabled = Not ChBlankHeader.Checked
        ChProviderInfo.Enabled = Not ChBlankHeader.Checked
        ChFacilityInfo.Enabled = Not ChBlankHeader.Checked
        ChLogoOnly.Enabled = Not ChBlankHeader.Checked
        ' Logo Left can be set only when the header is not blank and Logo Only is checked.
        ChLogoLeft.Enabled = Not ChBlankHeader.Checked AndAlso ChLogoOnly.Checked
        TxLogo.Enabled = Not ChBlankHeader.Checked
        BtSelectLogo.Enabled = Not ChBlankHeader.Checked
    End Sub

    ''' <summary>
    ''' This one handler serves both boxes, so toggling either reapplies every dependency in
    ''' SetControls.
    ''' </summary>
    Private Sub ChBlankHeader_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChBlankHeader.CheckedChanged, ChLogoOnly.CheckedChanged
        SetControls()
    End Sub

    Private Sub BtSelectLogo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSelectLogo.Click
        Dim OpenFileDialog1 As New OpenFileDialog
        OpenFileDialog1.AddExtension = True
        ' CheckFileExists keeps the dialog from returning a name that does not exist. Cancel
        ' leaves TxLogo unchanged.
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Filter = "Image JPEG (*.JPG)|*.JPG|Image PNG (*.PNG)|*.PNG|Image BMP (*.BMP)|*.BMP|All files (*.*)|*.*"
        OpenFileDialog1.Title = "Select logo file"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            TxLogo.Text = OpenFileDialog1.FileName
        End If
        OpenFileDialog1.Dispose()
    End Sub

    Private Sub BtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOK.Click
        ' An empty path skips the check. For a path that is not found, OK saves it anyway and
        ' Cancel returns to the box without saving anything.
        If TxLogo.Text.Trim <> "" AndAlso Not IsFileExist(TxLogo.Text.Trim) Then
            If MessageBox.Show("Logo file not found!", C_ZENTEVEL, MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
                TxLogo.Focus()
                Exit Sub
            End If
        End If

        US.LsIsInvoice = RbInvoice.Checked
        US.LsStatIsBlank = RbBlank.Checked
        US.LsStatIsDoSOnly = RbDoSOnly.Checked
        US.LsStatIsSummary = RbSummary.Checked
        ' Detail is saved as its own flag, though FormNew reads it only as none of the other three
        ' modes.
        US.LsStatIsDetail = RbDetail.Checked

        US.LsStatIsPayment = ChPayment.Checked
        US.LsStatIsAdjustments = ChAdjustments.Checked
        US.LsStatIsBilled = ChBilled.Checked
        US.LsStatIsDiagnosis = ChDiagnosis.Checked
        US.LsStatIsProviderLic = ChProviderLic.Checked
        US.LsStatIsTaxID = ChTaxID.Checked
        US.LsStatIsCertications = ChCertifications.Checked

        ' Boxes disabled by a blank header still save their checked value.
        US.LsStatIsCompanyInfo = ChCompanyInfo.Checked
        US.LsStatIsProviderInfo = ChProviderInfo.Checked
        US.LsStatIsFacilityInfo = ChFacilityInfo.Checked
        US.LsStatIsBlankHeader = ChBlankHeader.Checked
        US.LsStatIsLogoOnly = ChLogoOnly.Checked
        US.LsStatIsLogoLeft = ChLogoLeft.Checked
        ' SaveSettings runs before US.Logo is set; the path is stored by the SYSINFO update below.
        US.SaveSettings()

        US.Logo = TxLogo.Text.Trim
        ' The update has no WHERE, so every SYSINFO row gets the path. OleDb binds "?" by
        ' position; the parameter name only labels it.
        Dim oCmd As New OleDb.OleDbCommand("update SYSINFO set LOGOPATH=?", DM.GetConnection())
        oCmd.Parameters.AddWithValue("@LOGOPATH", US.Logo)
        oCmd.ExecuteNonQuery()

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
