<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrStatementsSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GbTitle = New System.Windows.Forms.GroupBox
        Me.RbStatement = New ZENTEVEL.BsRadioButton
        Me.RbInvoice = New ZENTEVEL.BsRadioButton
        Me.GbMode = New System.Windows.Forms.GroupBox
        Me.RbDetail = New ZENTEVEL.BsRadioButton
        Me.RbDoSOnly = New ZENTEVEL.BsRadioButton
        Me.RbSummary = New ZENTEVEL.BsRadioButton
        Me.RbBlank = New ZENTEVEL.BsRadioButton
        Me.GbLines = New System.Windows.Forms.GroupBox
        Me.ChPayment = New ZENTEVEL.BsCheckBox
        Me.ChAdjustments = New ZENTEVEL.BsCheckBox
        Me.ChBilled = New ZENTEVEL.BsCheckBox
        Me.ChDiagnosis = New ZENTEVEL.BsCheckBox
        Me.ChProviderLic = New ZENTEVEL.BsCheckBox
        Me.ChTaxID = New ZENTEVEL.BsCheckBox
        Me.ChCertifications = New ZENTEVEL.BsCheckBox
        Me.GbHeader = New System.Windows.Forms.GroupBox
        Me.ChBlankHeader = New ZENTEVEL.BsCheckBox
        Me.ChCompanyInfo = New ZENTEVEL.BsCheckBox
        Me.ChProviderInfo = New ZENTEVEL.BsCheckBox
        Me.ChFacilityInfo = New ZENTEVEL.BsCheckBox
        Me.ChLogoOnly = New ZENTEVEL.BsCheckBox
        Me.ChLogoLeft = New ZENTEVEL.BsCheckBox
        Me.LbLogo = New System.Windows.Forms.Label
        Me.TxLogo = New ZENTEVEL.bsTextbox
        Me.BtSelectLogo = New System.Windows.Forms.Button
        Me.BtOK = New ZENTEVEL.bsBtOk
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.GbTitle.SuspendLayout()
        Me.GbMode.SuspendLayout()
        Me.GbLines.SuspendLayout()
        Me.GbHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'GbTitle
        '
        Me.GbTitle.Controls.Add(Me.RbStatement)
        Me.GbTitle.Controls.Add(Me.RbInvoice)
        Me.GbTitle.Location = New System.Drawing.Point(5, 5)
        Me.GbTitle.Name = "GbTitle"
        Me.GbTitle.Size = New System.Drawing.Size(180, 70)
        Me.GbTitle.TabIndex = 0
        Me.GbTitle.Text = "Title"
        '
        'RbStatement
        '
        Me.RbStatement.Location = New System.Drawing.Point(15, 20)
        Me.RbStatement.Name = "RbStatement"
        Me.RbStatement.Size = New System.Drawing.Size(150, 20)
        Me.RbStatement.TabIndex = 1
        Me.RbStatement.Text = "&Statement"
        '
        'RbInvoice
        '
        Me.RbInvoice.Location = New System.Drawing.Point(15, 42)
        Me.RbInvoice.Name = "RbInvoice"
        Me.RbInvoice.Size = New System.Drawing.Size(150, 20)
        Me.RbInvoice.TabIndex = 2
        Me.RbInvoice.Text = "&Invoice"
        '
        'GbMode
        '
        Me.GbMode.Controls.Add(Me.RbDetail)
        Me.GbMode.Controls.Add(Me.RbDoSOnly)
        Me.GbMode.Controls.Add(Me.RbSummary)
        Me.GbMode.Controls.Add(Me.RbBlank)
        Me.GbMode.Location = New System.Drawing.Point(5, 80)
        Me.GbMode.Name = "GbMode"
        Me.GbMode.Size = New System.Drawing.Size(180, 115)
        Me.GbMode.TabIndex = 3
        Me.GbMode.Text = "Print"
        '
        'RbDetail
        '
        Me.RbDetail.Location = New System.Drawing.Point(15, 20)
        Me.RbDetail.Name = "RbDetail"
        Me.RbDetail.Size = New System.Drawing.Size(150, 20)
        Me.RbDetail.TabIndex = 4
        Me.RbDetail.Text = "&Detail"
        '
        'RbDoSOnly
        '
        Me.RbDoSOnly.Location = New System.Drawing.Point(15, 42)
        Me.RbDoSOnly.Name = "RbDoSOnly"
        Me.RbDoSOnly.Size = New System.Drawing.Size(150, 20)
        Me.RbDoSOnly.TabIndex = 5
        Me.RbDoSOnly.Text = "Dates of Service &only"
        '
        'RbSummary
        '
        Me.RbSummary.Location = New System.Drawing.Point(15, 64)
        Me.RbSummary.Name = "RbSummary"
        Me.RbSummary.Size = New System.Drawing.Size(150, 20)
        Me.RbSummary.TabIndex = 6
        Me.RbSummary.Text = "S&ummary"
        '
        'RbBlank
        '
        Me.RbBlank.Location = New System.Drawing.Point(15, 86)
        Me.RbBlank.Name = "RbBlank"
        Me.RbBlank.Size = New System.Drawing.Size(150, 20)
        Me.RbBlank.TabIndex = 7
        Me.RbBlank.Text = "&Blank"
        '
        'GbLines
        '
        Me.GbLines.Controls.Add(Me.ChPayment)
        Me.GbLines.Controls.Add(Me.ChAdjustments)
        Me.GbLines.Controls.Add(Me.ChBilled)
        Me.GbLines.Controls.Add(Me.ChDiagnosis)
        Me.GbLines.Controls.Add(Me.ChProviderLic)
        Me.GbLines.Controls.Add(Me.ChTaxID)
        Me.GbLines.Controls.Add(Me.ChCertifications)
        Me.GbLines.Location = New System.Drawing.Point(190, 5)
        Me.GbLines.Name = "GbLines"
        Me.GbLines.Size = New System.Drawing.Size(200, 190)
        Me.GbLines.TabIndex = 8
        Me.GbLines.Text = "Show"
        '
        'ChPayment
        '
        Me.ChPayment.Location = New System.Drawing.Point(15, 20)
        Me.ChPayment.Name = "ChPayment"
        Me.ChPayment.Size = New System.Drawing.Size(175, 20)
        Me.ChPayment.TabIndex = 9
        Me.ChPayment.Text = "Payments"
        '
        'ChAdjustments
        '
        Me.ChAdjustments.Location = New System.Drawing.Point(15, 43)
        Me.ChAdjustments.Name = "ChAdjustments"
        Me.ChAdjustments.Size = New System.Drawing.Size(175, 20)
        Me.ChAdjustments.TabIndex = 10
        Me.ChAdjustments.Text = "Adjustments"
        '
        'ChBilled
        '
        Me.ChBilled.Location = New System.Drawing.Point(15, 66)
        Me.ChBilled.Name = "ChBilled"
        Me.ChBilled.Size = New System.Drawing.Size(175, 20)
        Me.ChBilled.TabIndex = 11
        Me.ChBilled.Text = "Billed"
        '
        'ChDiagnosis
        '
        Me.ChDiagnosis.Location = New System.Drawing.Point(15, 89)
        Me.ChDiagnosis.Name = "ChDiagnosis"
        Me.ChDiagnosis.Size = New System.Drawing.Size(175, 20)
        Me.ChDiagnosis.TabIndex = 12
        Me.ChDiagnosis.Text = "Diagnosis"
        '
        'ChProviderLic
        '
        Me.ChProviderLic.Location = New System.Drawing.Point(15, 112)
        Me.ChProviderLic.Name = "ChProviderLic"
        Me.ChProviderLic.Size = New System.Drawing.Size(175, 20)
        Me.ChProviderLic.TabIndex = 13
        Me.ChProviderLic.Text = "Provider License"
        '
        'ChTaxID
        '
        Me.ChTaxID.Location = New System.Drawing.Point(15, 135)
        Me.ChTaxID.Name = "ChTaxID"
        Me.ChTaxID.Size = New System.Drawing.Size(175, 20)
        Me.ChTaxID.TabIndex = 14
        Me.ChTaxID.Text = "Tax ID"
        '
        'ChCertifications
        '
        Me.ChCertifications.Location = New System.Drawing.Point(15, 158)
        Me.ChCertifications.Name = "ChCertifications"
        Me.ChCertifications.Size = New System.Drawing.Size(175, 20)
        Me.ChCertifications.TabIndex = 15
        Me.ChCertifications.Text = "Certifications"
        '
        'GbHeader
        '
        Me.GbHeader.Controls.Add(Me.ChBlankHeader)
        Me.GbHeader.Controls.Add(Me.ChCompanyInfo)
        Me.GbHeader.Controls.Add(Me.ChProviderInfo)
        Me.GbHeader.Controls.Add(Me.ChFacilityInfo)
        Me.GbHeader.Controls.Add(Me.ChLogoOnly)
        Me.GbHeader.Controls.Add(Me.ChLogoLeft)
        Me.GbHeader.Location = New System.Drawing.Point(395, 5)
        Me.GbHeader.Name = "GbHeader"
        Me.GbHeader.Size = New System.Drawing.Size(200, 190)
        Me.GbHeader.TabIndex = 16
        Me.GbHeader.Text = "Header"
        '
        'ChBlankHeader
        '
        Me.ChBlankHeader.Location = New System.Drawing.Point(15, 20)
        Me.ChBlankHeader.Name = "ChBlankHeader"
        Me.ChBlankHeader.Size = New System.Drawing.Size(175, 20)
        Me.ChBlankHeader.TabIndex = 17
        Me.ChBlankHeader.Text = "Blank Header"
        '
        'ChCompanyInfo
        '
        Me.ChCompanyInfo.Location = New System.Drawing.Point(15, 43)
        Me.ChCompanyInfo.Name = "ChCompanyInfo"
        Me.ChCompanyInfo.Size = New System.Drawing.Size(175, 20)
        Me.ChCompanyInfo.TabIndex = 18
        Me.ChCompanyInfo.Text = "Company Info"
        '
        'ChProviderInfo
        '
        Me.ChProviderInfo.Location = New System.Drawing.Point(15, 66)
        Me.ChProviderInfo.Name = "ChProviderInfo"
        Me.ChProviderInfo.Size = New System.Drawing.Size(175, 20)
        Me.ChProviderInfo.TabIndex = 19
        Me.ChProviderInfo.Text = "Provider Info"
        '
        'ChFacilityInfo
        '
        Me.ChFacilityInfo.Location = New System.Drawing.Point(15, 89)
        Me.ChFacilityInfo.Name = "ChFacilityInfo"
        Me.ChFacilityInfo.Size = New System.Drawing.Size(175, 20)
        Me.ChFacilityInfo.TabIndex = 20
        Me.ChFacilityInfo.Text = "Facility Info"
        '
        'ChLogoOnly
        '
        Me.ChLogoOnly.Location = New System.Drawing.Point(15, 112)
        Me.ChLogoOnly.Name = "ChLogoOnly"
        Me.ChLogoOnly.Size = New System.Drawing.Size(175, 20)
        Me.ChLogoOnly.TabIndex = 21
        Me.ChLogoOnly.Text = "Logo Only"
        '
        'ChLogoLeft
        '
        Me.ChLogoLeft.Location = New System.Drawing.Point(15, 135)
        Me.ChLogoLeft.Name = "ChLogoLeft"
        Me.ChLogoLeft.Size = New System.Drawing.Size(175, 20)
        Me.ChLogoLeft.TabIndex = 22
        Me.ChLogoLeft.Text = "Logo on the Left"
        '
        'LbLogo
        '
        Me.LbLogo.Location = New System.Drawing.Point(10, 207)
        Me.LbLogo.Name = "LbLogo"
        Me.LbLogo.Size = New System.Drawing.Size(40, 20)
        Me.LbLogo.TabIndex = 23
        Me.LbLogo.Text = "Logo:"
        '
        'TxLogo
        '
        Me.TxLogo.Location = New System.Drawing.Point(55, 205)
        Me.TxLogo.Name = "TxLogo"
        Me.TxLogo.Size = New System.Drawing.Size(470, 20)
        Me.TxLogo.TabIndex = 24
        '
        'BtSelectLogo
        '
        Me.BtSelectLogo.Location = New System.Drawing.Point(530, 204)
        Me.BtSelectLogo.Name = "BtSelectLogo"
        Me.BtSelectLogo.Size = New System.Drawing.Size(65, 23)
        Me.BtSelectLogo.TabIndex = 25
        Me.BtSelectLogo.Text = "Bro&wse"
        '
        'BtOK
        '
        Me.BtOK.Location = New System.Drawing.Point(410, 240)
        Me.BtOK.Name = "BtOK"
        Me.BtOK.Size = New System.Drawing.Size(90, 25)
        Me.BtOK.TabIndex = 26
        Me.BtOK.Text = "&OK"
        Me.BtOK.DialogResult = System.Windows.Forms.DialogResult.None
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(505, 240)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 27
        Me.BtCancel.Text = "&Cancel"
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FrStatementsSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(600, 270)
        Me.Controls.Add(Me.GbTitle)
        Me.Controls.Add(Me.GbMode)
        Me.Controls.Add(Me.GbLines)
        Me.Controls.Add(Me.GbHeader)
        Me.Controls.Add(Me.LbLogo)
        Me.Controls.Add(Me.TxLogo)
        Me.Controls.Add(Me.BtSelectLogo)
        Me.Controls.Add(Me.BtOK)
        Me.Controls.Add(Me.BtCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrStatementsSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Statements Setup"
        Me.GbTitle.ResumeLayout(False)
        Me.GbMode.ResumeLayout(False)
        Me.GbLines.ResumeLayout(False)
        Me.GbHeader.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GbTitle As System.Windows.Forms.GroupBox
    Friend WithEvents RbStatement As ZENTEVEL.BsRadioButton
    Friend WithEvents RbInvoice As ZENTEVEL.BsRadioButton
    Friend WithEvents GbMode As System.Windows.Forms.GroupBox
    Friend WithEvents RbDetail As ZENTEVEL.BsRadioButton
    Friend WithEvents RbDoSOnly As ZENTEVEL.BsRadioButton
    Friend WithEvents RbSummary As ZENTEVEL.BsRadioButton
    Friend WithEvents RbBlank As ZENTEVEL.BsRadioButton
    Friend WithEvents GbLines As System.Windows.Forms.GroupBox
    Friend WithEvents ChPayment As ZENTEVEL.BsCheckBox
    Friend WithEvents ChAdjustments As ZENTEVEL.BsCheckBox
    Friend WithEvents ChBilled As ZENTEVEL.BsCheckBox
    Friend WithEvents ChDiagnosis As ZENTEVEL.BsCheckBox
    Friend WithEvents ChProviderLic As ZENTEVEL.BsCheckBox
    Friend WithEvents ChTaxID As ZENTEVEL.BsCheckBox
    Friend WithEvents ChCertifications As ZENTEVEL.BsCheckBox
    Friend WithEvents GbHeader As System.Windows.Forms.GroupBox
    Friend WithEvents ChBlankHeader As ZENTEVEL.BsCheckBox
    Friend WithEvents ChCompanyInfo As ZENTEVEL.BsCheckBox
    Friend WithEvents ChProviderInfo As ZENTEVEL.BsCheckBox
    Friend WithEvents ChFacilityInfo As ZENTEVEL.BsCheckBox
    Friend WithEvents ChLogoOnly As ZENTEVEL.BsCheckBox
    Friend WithEvents ChLogoLeft As ZENTEVEL.BsCheckBox
    Friend WithEvents LbLogo As System.Windows.Forms.Label
    Friend WithEvents TxLogo As ZENTEVEL.bsTextbox
    Friend WithEvents BtSelectLogo As System.Windows.Forms.Button
    Friend WithEvents BtOK As ZENTEVEL.bsBtOk
    Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
End Class
