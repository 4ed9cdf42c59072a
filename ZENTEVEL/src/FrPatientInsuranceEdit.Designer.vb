Partial Class FrPatientInsuranceEdit
    Inherits bsFormRf

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrPatientInsuranceEdit))
        Me.TxGroupNo = New bsTextbox
        Me.TxIDNo = New bsTextbox
        Me.TxEmployer = New bsTextbox
        Me.TxStDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxExpDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxCoPayDol = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxCoPayPer = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxFirstName = New bsTextbox
        Me.TxLastName = New bsTextbox
        Me.TxAddress = New bsTextbox
        Me.TxCity = New bsTextbox
        Me.LbGroupNo = New BsLabel
        Me.LbLastName = New BsLabel
        Me.LbEmployer = New BsLabel
        Me.BsLabel2 = New BsLabel
        Me.LbStart = New BsLabel
        Me.LbExpiration = New BsLabel
        Me.BsZipCode = New BsLabel
        Me.LbIDNo = New BsLabel
        Me.LbAddress = New BsLabel
        Me.LbCity = New BsLabel
        Me.LbCoPay = New BsLabel
        Me.CmState = New spCmbStates
        Me.LbState = New BsLabel
        Me.CmInsurance = New spCmbInsurance
        Me.CmRelation = New spCmbReleation
        Me.LbRelation = New BsLabel
        Me.LbAsSame = New BsLabel
        Me.RbYes = New BsRadioButton
        Me.RbNo = New BsRadioButton
        Me.RbDol = New BsRadioButton
        Me.RbPer = New BsRadioButton
        Me.LbInsurance = New BsLabel
        Me.ChSignature = New BsCheckBox
        Me.SpBox1 = New spBox
        Me.SpBox2 = New spBox
        Me.TxDOB = New ZENTEVEL.bsMask.bsDateTextBox
        Me.LbDOB = New BsLabel
        Me.LbSex = New System.Windows.Forms.Label
        Me.CmSex = New System.Windows.Forms.ComboBox
        Me.TxZipCode = New spLookUpZipCodeControl
        Me.BtCancel = New bsBtCancel
        Me.BtOK = New bsBtOk
        Me.LbType = New System.Windows.Forms.Label
        Me.BsLbActive = New BsLabel
        Me.BsRadioYes = New BsRadioButton
        Me.BsRadioNo = New BsRadioButton
        Me.CmType = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'TxGroupNo
        '
        Me.TxGroupNo.IsGreenEmptyAlways = False
        Me.TxGroupNo.IsMandatory = False
        Me.TxGroupNo.Location = New System.Drawing.Point(75, 72)
        Me.TxGroupNo.Name = "TxGroupNo"
        Me.TxGroupNo.Size = New System.Drawing.Size(210, 20)
        Me.TxGroupNo.TabIndex = 6
        '
        'TxIDNo
        '
        Me.TxIDNo.IsGreenEmptyAlways = False
        Me.TxIDNo.IsMandatory = False
        Me.TxIDNo.Location = New System.Drawing.Point(345, 47)
        Me.TxIDNo.MaxLength = 30
        Me.TxIDNo.Name = "TxIDNo"
        Me.TxIDNo.Size = New System.Drawing.Size(230, 20)
        Me.TxIDNo.TabIndex = 4
        '
        'TxEmployer
        '
        Me.TxEmployer.IsGreenEmptyAlways = False
        Me.TxEmployer.IsMandatory = False
        Me.TxEmployer.Location = New System.Drawing.Point(345, 72)
        Me.TxEmployer.MaxLength = 30
        Me.TxEmployer.Name = "TxEmployer"
        Me.TxEmployer.Size = New System.Drawing.Size(180, 20)
        Me.TxEmployer.TabIndex = 8
        '
        'TxStDate
        '
        Me.TxStDate.ExcludeMaskFromValue = False
        Me.TxStDate.IsGreenEmptyAlways = False
        Me.TxStDate.IsMandatory = False
        Me.TxStDate.Location = New System.Drawing.Point(75, 97)
        Me.TxStDate.Name = "TxStDate"
        Me.TxStDate.Size = New System.Drawing.Size(70, 20)
        Me.TxStDate.TabIndex = 10
        Me.TxStDate.Text = "02/28/2004"
        Me.TxStDate.Value = New Date(2004, 2, 28, 14, 11, 31, 734)
        '
        'TxExpDate
        '
        Me.TxExpDate.ExcludeMaskFromValue = False
        Me.TxExpDate.IsGreenEmptyAlways = False
        Me.TxExpDate.IsMandatory = False
        Me.TxExpDate.Location = New System.Drawing.Point(75, 122)
        Me.TxExpDate.Name = "TxExpDate"
        Me.TxExpDate.Size = New System.Drawing.Size(70, 20)
        Me.TxExpDate.TabIndex = 12
        Me.TxExpDate.Text = "07/15/2008"
        Me.TxExpDate.Value = New Date(2008, 7, 15, 0, 0, 0, 0)
        '
        'TxCoPayDol
        '
        Me.TxCoPayDol.ExcludeMaskFromValue = False
        Me.TxCoPayDol.InputMask = "###0.00"
        Me.TxCoPayDol.Location = New System.Drawing.Point(400, 97)
        Me.TxCoPayDol.Name = "TxCoPayDol"
        Me.TxCoPayDol.Size = New System.Drawing.Size(60, 20)
        Me.TxCoPayDol.TabIndex = 17
        Me.TxCoPayDol.Text = "   0.00"
        Me.TxCoPayDol.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxCoPayDol.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxCoPayPer
        '
        Me.TxCoPayPer.ExcludeMaskFromValue = False
        Me.TxCoPayPer.InputMask = "##0"
        Me.TxCoPayPer.Location = New System.Drawing.Point(400, 122)
        Me.TxCoPayPer.Name = "TxCoPayPer"
        Me.TxCoPayPer.Size = New System.Drawing.Size(60, 20)
        Me.TxCoPayPer.TabIndex = 19
        Me.TxCoPayPer.Text = "  0"
        Me.TxCoPayPer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxCoPayPer.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxFirstName
        '
        Me.TxFirstName.IsGreenEmptyAlways = False
        Me.TxFirstName.IsMandatory = False
        Me.TxFirstName.Location = New System.Drawing.Point(305, 212)
        Me.TxFirstName.Name = "TxFirstName"
        Me.TxFirstName.Size = New System.Drawing.Size(120, 20)
        Me.TxFirstName.TabIndex = 27
        '
        'TxLastName
        '
        Me.TxLastName.IsGreenEmptyAlways = False
        Me.TxLastName.IsMandatory = False
        Me.TxLastName.Location = New System.Drawing.Point(80, 212)
        Me.TxLastName.Name = "TxLastName"
        Me.TxLastName.Size = New System.Drawing.Size(140, 20)
        Me.TxLastName.TabIndex = 25
        '
        'TxAddress
        '
        Me.TxAddress.IsGreenEmptyAlways = False
        Me.TxAddress.IsMandatory = False
        Me.TxAddress.Location = New System.Drawing.Point(80, 262)
        Me.TxAddress.MaxLength = 55
        Me.TxAddress.Name = "TxAddress"
        Me.TxAddress.Size = New System.Drawing.Size(358, 20)
        Me.TxAddress.TabIndex = 33
        '
        'TxCity
        '
        Me.TxCity.IsGreenEmptyAlways = False
        Me.TxCity.IsMandatory = False
        Me.TxCity.Location = New System.Drawing.Point(80, 312)
        Me.TxCity.Name = "TxCity"
        Me.TxCity.Size = New System.Drawing.Size(165, 20)
        Me.TxCity.TabIndex = 37
        '
        'LbGroupNo
        '
        Me.LbGroupNo.Location = New System.Drawing.Point(15, 72)
        Me.LbGroupNo.Name = "LbGroupNo"
        Me.LbGroupNo.Size = New System.Drawing.Size(50, 20)
        Me.LbGroupNo.TabIndex = 0
        Me.LbGroupNo.Text = "Group #"
        Me.LbGroupNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLastName
        '
        Me.LbLastName.Location = New System.Drawing.Point(10, 212)
        Me.LbLastName.Name = "LbLastName"
        Me.LbLastName.Size = New System.Drawing.Size(65, 20)
        Me.LbLastName.TabIndex = 0
        Me.LbLastName.Text = "Last Name"
        Me.LbLastName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbEmployer
        '
        Me.LbEmployer.Location = New System.Drawing.Point(295, 72)
        Me.LbEmployer.Name = "LbEmployer"
        Me.LbEmployer.Size = New System.Drawing.Size(55, 20)
        Me.LbEmployer.TabIndex = 0
        Me.LbEmployer.Text = "Employer"
        Me.LbEmployer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel2
        '
        Me.BsLabel2.Location = New System.Drawing.Point(240, 212)
        Me.BsLabel2.Name = "BsLabel2"
        Me.BsLabel2.Size = New System.Drawing.Size(65, 20)
        Me.BsLabel2.TabIndex = 0
        Me.BsLabel2.Text = "First Name"
        Me.BsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbStart
        '
        Me.LbStart.Location = New System.Drawing.Point(15, 97)
        Me.LbStart.Name = "LbStart"
        Me.LbStart.Size = New System.Drawing.Size(35, 20)
        Me.LbStart.TabIndex = 0
        Me.LbStart.Text = "Start"
        Me.LbStart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbExpiration
        '
        Me.LbExpiration.Location = New System.Drawing.Point(15, 122)
        Me.LbExpiration.Name = "LbExpiration"
        Me.LbExpiration.Size = New System.Drawing.Size(60, 20)
        Me.LbExpiration.TabIndex = 0
        Me.LbExpiration.Text = "Expiration"
        Me.LbExpiration.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsZipCode
        '
        Me.BsZipCode.Location = New System.Drawing.Point(10, 287)
        Me.BsZipCode.Name = "BsZipCode"
        Me.BsZipCode.Size = New System.Drawing.Size(25, 20)
        Me.BsZipCode.TabIndex = 0
        Me.BsZipCode.Text = "Zip"
        Me.BsZipCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbIDNo
        '
        Me.LbIDNo.Location = New System.Drawing.Point(295, 47)
        Me.LbIDNo.Name = "LbIDNo"
        Me.LbIDNo.Size = New System.Drawing.Size(30, 20)
        Me.LbIDNo.TabIndex = 0
        Me.LbIDNo.Text = "ID #"
        Me.LbIDNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbAddress
        '
        Me.LbAddress.Location = New System.Drawing.Point(10, 262)
        Me.LbAddress.Name = "LbAddress"
        Me.LbAddress.Size = New System.Drawing.Size(50, 20)
        Me.LbAddress.TabIndex = 0
        Me.LbAddress.Text = "Address"
        Me.LbAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbCity
        '
        Me.LbCity.Location = New System.Drawing.Point(10, 312)
        Me.LbCity.Name = "LbCity"
        Me.LbCity.Size = New System.Drawing.Size(30, 20)
        Me.LbCity.TabIndex = 0
        Me.LbCity.Text = "City"
        Me.LbCity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbCoPay
        '
        Me.LbCoPay.Location = New System.Drawing.Point(295, 97)
        Me.LbCoPay.Name = "LbCoPay"
        Me.LbCoPay.Size = New System.Drawing.Size(50, 20)
        Me.LbCoPay.TabIndex = 0
        Me.LbCoPay.Text = "Co-Pay"
        Me.LbCoPay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmState
        '
        Me.CmState.AllowAddItem = False
        Me.CmState.AllowAllProviders = False
        Me.CmState.AllowDrop = True
        Me.CmState.AllowEditItem = False
        Me.CmState.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmState.IntegralHeight = False
        Me.CmState.IsGreenEmptyAlways = False
        Me.CmState.IsMandatory = False
        Me.CmState.Location = New System.Drawing.Point(300, 312)
        Me.CmState.Name = "CmState"
        Me.CmState.Size = New System.Drawing.Size(50, 21)
        Me.CmState.TabIndex = 39
        '
        'LbState
        '
        Me.LbState.Location = New System.Drawing.Point(260, 312)
        Me.LbState.Name = "LbState"
        Me.LbState.Size = New System.Drawing.Size(35, 20)
        Me.LbState.TabIndex = 0
        Me.LbState.Text = "State"
        Me.LbState.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmInsurance
        '
        Me.CmInsurance.AllowAddItem = True
        Me.CmInsurance.AllowAllProviders = False
        Me.CmInsurance.AllowDrop = True
        Me.CmInsurance.AllowEditItem = False
        Me.CmInsurance.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmInsurance.IntegralHeight = False
        Me.CmInsurance.IsGreenEmptyAlways = False
        Me.CmInsurance.IsMandatory = False
        Me.CmInsurance.Location = New System.Drawing.Point(75, 47)
        Me.CmInsurance.Name = "CmInsurance"
        Me.CmInsurance.Size = New System.Drawing.Size(210, 21)
        Me.CmInsurance.TabIndex = 2
        '
        'CmRelation
        '
        Me.CmRelation.AllowAddItem = False
        Me.CmRelation.AllowAllProviders = False
        Me.CmRelation.AllowDrop = True
        Me.CmRelation.AllowEditItem = False
        Me.CmRelation.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmRelation.IntegralHeight = False
        Me.CmRelation.IsGreenEmptyAlways = False
        Me.CmRelation.IsMandatory = False
        Me.CmRelation.Location = New System.Drawing.Point(180, 337)
        Me.CmRelation.Name = "CmRelation"
        Me.CmRelation.Size = New System.Drawing.Size(64, 21)
        Me.CmRelation.TabIndex = 41
        '
        'LbRelation
        '
        Me.LbRelation.Location = New System.Drawing.Point(10, 337)
        Me.LbRelation.Name = "LbRelation"
        Me.LbRelation.Size = New System.Drawing.Size(175, 20)
        Me.LbRelation.TabIndex = 0
        Me.LbRelation.Text = "Patient relationship to the insured"
        Me.LbRelation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbAsSame
        '
        Me.LbAsSame.Location = New System.Drawing.Point(15, 167)
        Me.LbAsSame.Name = "LbAsSame"
        Me.LbAsSame.Size = New System.Drawing.Size(135, 20)
        Me.LbAsSame.TabIndex = 0
        Me.LbAsSame.Text = "Insured same as Patient"
        Me.LbAsSame.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RbYes
        '
        Me.RbYes.AutoCheck = False
        Me.RbYes.Location = New System.Drawing.Point(160, 167)
        Me.RbYes.Name = "RbYes"
        Me.RbYes.Size = New System.Drawing.Size(50, 20)
        Me.RbYes.TabIndex = 22
        Me.RbYes.Text = "Yes"
        '
        'RbNo
        '
        Me.RbNo.AutoCheck = False
        Me.RbNo.Location = New System.Drawing.Point(160, 187)
        Me.RbNo.Name = "RbNo"
        Me.RbNo.Size = New System.Drawing.Size(50, 20)
        Me.RbNo.TabIndex = 23
        Me.RbNo.Text = "No"
        '
        'RbDol
        '
        Me.RbDol.AutoCheck = False
        Me.RbDol.Location = New System.Drawing.Point(360, 97)
        Me.RbDol.Name = "RbDol"
        Me.RbDol.Size = New System.Drawing.Size(35, 20)
        Me.RbDol.TabIndex = 16
        Me.RbDol.Text = "$"
        '
        'RbPer
        '
        Me.RbPer.AutoCheck = False
        Me.RbPer.Location = New System.Drawing.Point(360, 122)
        Me.RbPer.Name = "RbPer"
        Me.RbPer.Size = New System.Drawing.Size(35, 20)
        Me.RbPer.TabIndex = 18
        Me.RbPer.Text = "%"
        '
        'LbInsurance
        '
        Me.LbInsurance.Location = New System.Drawing.Point(15, 47)
        Me.LbInsurance.Name = "LbInsurance"
        Me.LbInsurance.Size = New System.Drawing.Size(60, 20)
        Me.LbInsurance.TabIndex = 0
        Me.LbInsurance.Text = "Insurance"
        Me.LbInsurance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChSignature
        '
        Me.ChSignature.AutoSize = True
        Me.ChSignature.Location = New System.Drawing.Point(475, 342)
        Me.ChSignature.Name = "ChSignature"
        Me.ChSignature.Size = New System.Drawing.Size(102, 17)
        Me.ChSignature.TabIndex = 42
        Me.ChSignature.Text = "Signature on file"
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 12)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(580, 140)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'SpBox2
        '
        Me.SpBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.SpBox2.Location = New System.Drawing.Point(5, 157)
        Me.SpBox2.Name = "SpBox2"
        Me.SpBox2.Size = New System.Drawing.Size(580, 215)
        Me.SpBox2.TabIndex = 20
        Me.SpBox2.TabStop = False
        '
        'TxDOB
        '
        Me.TxDOB.ExcludeMaskFromValue = False
        Me.TxDOB.IsGreenEmptyAlways = False
        Me.TxDOB.IsMandatory = False
        Me.TxDOB.Location = New System.Drawing.Point(80, 237)
        Me.TxDOB.Name = "TxDOB"
        Me.TxDOB.Size = New System.Drawing.Size(70, 20)
        Me.TxDOB.TabIndex = 31
        Me.TxDOB.Text = "02/28/2004"
        Me.TxDOB.Value = New Date(2004, 2, 28, 14, 11, 35, 968)
        '
        'LbDOB
        '
        Me.LbDOB.Location = New System.Drawing.Point(10, 237)
        Me.LbDOB.Name = "LbDOB"
        Me.LbDOB.Size = New System.Drawing.Size(55, 20)
        Me.LbDOB.TabIndex = 0
        Me.LbDOB.Text = "D.O.B."
        Me.LbDOB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbSex
        '
        Me.LbSex.Location = New System.Drawing.Point(440, 212)
        Me.LbSex.Name = "LbSex"
        Me.LbSex.Size = New System.Drawing.Size(35, 20)
        Me.LbSex.TabIndex = 0
        Me.LbSex.Text = "Sex"
        Me.LbSex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmSex
        '
        Me.CmSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmSex.Location = New System.Drawing.Point(480, 212)
        Me.CmSex.Name = "CmSex"
        Me.CmSex.Size = New System.Drawing.Size(40, 21)
        Me.CmSex.TabIndex = 29
        '
        'TxZipCode
        '
        Me.TxZipCode.IsGreenEmptyAlways = False
        Me.TxZipCode.IsMandatory = False
        Me.TxZipCode.IsReadOnly = False
        Me.TxZipCode.Location = New System.Drawing.Point(80, 287)
        Me.TxZipCode.Name = "TxZipCode"
        Me.TxZipCode.Size = New System.Drawing.Size(135, 20)
        Me.TxZipCode.TabIndex = 35
        Me.TxZipCode.TextExt = ""
        Me.TxZipCode.Value = CType(0, Long)
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(495, 377)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 90
        Me.BtCancel.Text = "&Cancel"
        Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtOK
        '
        Me.BtOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtOK.Hint = ""
        Me.BtOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtOK.Location = New System.Drawing.Point(400, 377)
        Me.BtOK.Name = "BtOK"
        Me.BtOK.Size = New System.Drawing.Size(90, 25)
        Me.BtOK.TabIndex = 44
        Me.BtOK.Text = "&OK"
        Me.BtOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbType
        '
        Me.LbType.Location = New System.Drawing.Point(12, 20)
        Me.LbType.Name = "LbType"
        Me.LbType.Size = New System.Drawing.Size(57, 23)
        Me.LbType.TabIndex = 92
        Me.LbType.Text = "Type"
        Me.LbType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BsLbActive
        '
        Me.BsLbActive.Location = New System.Drawing.Point(342, 20)
        Me.BsLbActive.Name = "BsLbActive"
        Me.BsLbActive.Size = New System.Drawing.Size(66, 23)
        Me.BsLbActive.TabIndex = 93
        Me.BsLbActive.Text = "Active ?"
        Me.BsLbActive.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsRadioYes
        '
        Me.BsRadioYes.AutoSize = True
        Me.BsRadioYes.Location = New System.Drawing.Point(414, 23)
        Me.BsRadioYes.Name = "BsRadioYes"
        Me.BsRadioYes.Size = New System.Drawing.Size(43, 17)
        Me.BsRadioYes.TabIndex = 94
        Me.BsRadioYes.TabStop = True
        Me.BsRadioYes.Text = "Yes"
        Me.BsRadioYes.UseVisualStyleBackColor = True
        '
        'BsRadioNo
        '
        Me.BsRadioNo.AutoSize = True
        Me.BsRadioNo.Location = New System.Drawing.Point(463, 23)
        Me.BsRadioNo.Name = "BsRadioNo"
        Me.BsRadioNo.Size = New System.Drawing.Size(39, 17)
        Me.BsRadioNo.TabIndex = 95
        Me.BsRadioNo.TabStop = True
        Me.BsRadioNo.Text = "No"
        Me.BsRadioNo.UseVisualStyleBackColor = True
        '
        'CmType
        '
        Me.CmType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmType.Location = New System.Drawing.Point(75, 20)
        Me.CmType.Name = "CmType"
        Me.CmType.Size = New System.Drawing.Size(121, 21)
        Me.CmType.TabIndex = 91
        '
        'FrPatientInsuranceEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(590, 407)
        Me.Controls.Add(Me.BsRadioNo)
        Me.Controls.Add(Me.BsRadioYes)
        Me.Controls.Add(Me.BsLbActive)
        Me.Controls.Add(Me.LbType)
        Me.Controls.Add(Me.CmType)
        Me.Controls.Add(Me.TxZipCode)
        Me.Controls.Add(Me.LbSex)
        Me.Controls.Add(Me.CmSex)
        Me.Controls.Add(Me.LbDOB)
        Me.Controls.Add(Me.TxDOB)
        Me.Controls.Add(Me.BtOK)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.LbCoPay)
        Me.Controls.Add(Me.TxExpDate)
        Me.Controls.Add(Me.TxCoPayDol)
        Me.Controls.Add(Me.RbDol)
        Me.Controls.Add(Me.RbPer)
        Me.Controls.Add(Me.LbInsurance)
        Me.Controls.Add(Me.TxStDate)
        Me.Controls.Add(Me.TxCoPayPer)
        Me.Controls.Add(Me.LbGroupNo)
        Me.Controls.Add(Me.TxIDNo)
        Me.Controls.Add(Me.TxGroupNo)
        Me.Controls.Add(Me.LbStart)
        Me.Controls.Add(Me.LbExpiration)
        Me.Controls.Add(Me.CmInsurance)
        Me.Controls.Add(Me.LbIDNo)
        Me.Controls.Add(Me.TxEmployer)
        Me.Controls.Add(Me.LbEmployer)
        Me.Controls.Add(Me.LbCity)
        Me.Controls.Add(Me.TxAddress)
        Me.Controls.Add(Me.LbState)
        Me.Controls.Add(Me.CmRelation)
        Me.Controls.Add(Me.LbRelation)
        Me.Controls.Add(Me.LbAsSame)
        Me.Controls.Add(Me.RbYes)
        Me.Controls.Add(Me.RbNo)
        Me.Controls.Add(Me.CmState)
        Me.Controls.Add(Me.LbLastName)
        Me.Controls.Add(Me.TxCity)
        Me.Controls.Add(Me.BsLabel2)
        Me.Controls.Add(Me.TxFirstName)
        Me.Controls.Add(Me.BsZipCode)
        Me.Controls.Add(Me.TxLastName)
        Me.Controls.Add(Me.LbAddress)
        Me.Controls.Add(Me.SpBox1)
        Me.Controls.Add(Me.ChSignature)
        Me.Controls.Add(Me.SpBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrPatientInsuranceEdit"
        Me.Text = "Patient Insurance"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxGroupNo As bsTextbox
    Friend WithEvents TxIDNo As bsTextbox
    Friend WithEvents TxEmployer As bsTextbox
    Friend WithEvents TxStDate As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxExpDate As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxCoPayDol As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxCoPayPer As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxFirstName As bsTextbox
    Friend WithEvents TxLastName As bsTextbox
    Friend WithEvents TxAddress As bsTextbox
    Friend WithEvents TxCity As bsTextbox
    Friend WithEvents LbGroupNo As BsLabel
    Friend WithEvents LbLastName As BsLabel
    Friend WithEvents LbEmployer As BsLabel
    Friend WithEvents BsLabel2 As BsLabel
    Friend WithEvents LbStart As BsLabel
    Friend WithEvents LbExpiration As BsLabel
    Friend WithEvents BsZipCode As BsLabel
    Friend WithEvents LbIDNo As BsLabel
    Friend WithEvents LbAddress As BsLabel
    Friend WithEvents LbCity As BsLabel
    Friend WithEvents LbCoPay As BsLabel
    Friend WithEvents CmState As spCmbStates
    Friend WithEvents LbState As BsLabel
    Friend WithEvents CmInsurance As spCmbInsurance
    Friend WithEvents CmRelation As spCmbReleation
    Friend WithEvents LbRelation As BsLabel
    Friend WithEvents LbAsSame As BsLabel
    Friend WithEvents RbYes As BsRadioButton
    Friend WithEvents RbNo As BsRadioButton
    Friend WithEvents RbDol As BsRadioButton
    Friend WithEvents RbPer As BsRadioButton
    Friend WithEvents LbInsurance As BsLabel
    Friend WithEvents ChSignature As BsCheckBox
    Friend WithEvents SpBox1 As spBox
    Friend WithEvents SpBox2 As spBox
    Friend WithEvents LbDOB As BsLabel
    Friend WithEvents TxDOB As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents LbSex As System.Windows.Forms.Label
    Friend WithEvents CmSex As System.Windows.Forms.ComboBox
    Friend WithEvents TxZipCode As spLookUpZipCodeControl
    Friend WithEvents BtCancel As bsBtCancel
    Friend WithEvents BtOK As bsBtOk
    Friend WithEvents LbType As System.Windows.Forms.Label
    Friend WithEvents BsLbActive As BsLabel
    Friend WithEvents BsRadioYes As BsRadioButton
    Friend WithEvents BsRadioNo As BsRadioButton
    Friend WithEvents CmType As System.Windows.Forms.ComboBox
End Class
