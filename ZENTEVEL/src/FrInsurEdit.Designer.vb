Partial Class FrInsurEdit
    Inherits bsFormEdit

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TxPhone2 As bsMask.bsTxPhone
    Friend WithEvents BtOptions As BtZentevel
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents TxClmOffice As System.Windows.Forms.TextBox
    Friend WithEvents BsLabel1 As BsLabel
    Friend WithEvents CmMedicare As spCmbMedicare
    Friend WithEvents LbMedicare As System.Windows.Forms.Label
    Friend WithEvents Lb2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TxCode As System.Windows.Forms.TextBox
    Friend WithEvents TxAddress As System.Windows.Forms.TextBox
    Friend WithEvents TxCity As System.Windows.Forms.TextBox
    Friend WithEvents CmAssignment As System.Windows.Forms.ComboBox
    Friend WithEvents TxName As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CmBillType As System.Windows.Forms.ComboBox
    Friend WithEvents TxPhone As bsMask.bsTxPhone
    Friend WithEvents SpBox1 As spBox
    Friend WithEvents SpBox2 As spBox
    Friend WithEvents SpBox3 As spBox
    Friend WithEvents CmStates As spCmbStates
    Friend WithEvents CmInsType As spCmbInsType
    Friend WithEvents TxFax As bsMask.bsTxPhone
    Friend WithEvents TxZip As spLookUpZipCodeControl
    Friend WithEvents TxAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents LbFeeRate As System.Windows.Forms.Label
    Friend WithEvents CmFeeRate As spCmbFeeRates
    Friend WithEvents SpBox4 As spBox
    Friend WithEvents LbIdentification As BsLabel
    Friend WithEvents LbIDType As BsLabel
    Friend WithEvents CmPB33 As spCmbInsurance33Ref
    Friend WithEvents BtAnesthesia As bsBtAnesthesia
    Friend WithEvents TxIdentification As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrInsurEdit))
        Me.TxCode = New System.Windows.Forms.TextBox
        Me.Lb2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TxAddress = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TxCity = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.CmAssignment = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.CmBillType = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.TxName = New System.Windows.Forms.TextBox
        Me.TxPhone = New bsMask.bsTxPhone
        Me.SpBox1 = New spBox
        Me.SpBox2 = New spBox
        Me.SpBox3 = New spBox
        Me.CmStates = New spCmbStates
        Me.CmInsType = New spCmbInsType
        Me.TxFax = New bsMask.bsTxPhone
        Me.TxZip = New spLookUpZipCodeControl
        Me.TxAddress2 = New System.Windows.Forms.TextBox
        Me.LbFeeRate = New System.Windows.Forms.Label
        Me.CmFeeRate = New spCmbFeeRates
        Me.SpBox4 = New spBox
        Me.LbIdentification = New BsLabel
        Me.CmPB33 = New spCmbInsurance33Ref
        Me.LbIDType = New BsLabel
        Me.BtAnesthesia = New bsBtAnesthesia
        Me.TxIdentification = New System.Windows.Forms.TextBox
        Me.CmMedicare = New spCmbMedicare
        Me.LbMedicare = New System.Windows.Forms.Label
        Me.TxClmOffice = New System.Windows.Forms.TextBox
        Me.BsLabel1 = New BsLabel
        Me.TxPhone2 = New bsMask.bsTxPhone
        Me.BtOptions = New BtZentevel
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(395, 410)
        Me.BtCancel.TabIndex = 91
        '
        'BtSave
        '
        Me.BtSave.Location = New System.Drawing.Point(300, 410)
        Me.BtSave.TabIndex = 90
        '
        'TxCode
        '
        Me.TxCode.Location = New System.Drawing.Point(100, 15)
        Me.TxCode.MaxLength = 30
        Me.TxCode.Name = "TxCode"
        Me.TxCode.Size = New System.Drawing.Size(60, 20)
        Me.TxCode.TabIndex = 2
        '
        'Lb2
        '
        Me.Lb2.Location = New System.Drawing.Point(15, 15)
        Me.Lb2.Name = "Lb2"
        Me.Lb2.Size = New System.Drawing.Size(100, 20)
        Me.Lb2.TabIndex = 0
        Me.Lb2.Text = "Insurance Code:"
        Me.Lb2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Type:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(275, 190)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 20)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Cell:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(275, 165)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(30, 20)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Fax:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(275, 140)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 20)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Phone:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(15, 190)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Zip:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 240)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "State:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxAddress
        '
        Me.TxAddress.Location = New System.Drawing.Point(70, 140)
        Me.TxAddress.MaxLength = 30
        Me.TxAddress.Name = "TxAddress"
        Me.TxAddress.Size = New System.Drawing.Size(170, 20)
        Me.TxAddress.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 215)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "City:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCity
        '
        Me.TxCity.Location = New System.Drawing.Point(70, 215)
        Me.TxCity.MaxLength = 30
        Me.TxCity.Name = "TxCity"
        Me.TxCity.Size = New System.Drawing.Size(135, 20)
        Me.TxCity.TabIndex = 18
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 140)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Address:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(15, 340)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(105, 20)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Accept Assignment:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmAssignment
        '
        Me.CmAssignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmAssignment.Location = New System.Drawing.Point(120, 340)
        Me.CmAssignment.Name = "CmAssignment"
        Me.CmAssignment.Size = New System.Drawing.Size(50, 21)
        Me.CmAssignment.TabIndex = 32
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(15, 290)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 20)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Type of Billing:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmBillType
        '
        Me.CmBillType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmBillType.Location = New System.Drawing.Point(120, 290)
        Me.CmBillType.Name = "CmBillType"
        Me.CmBillType.Size = New System.Drawing.Size(115, 21)
        Me.CmBillType.TabIndex = 29
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(15, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(55, 20)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Name:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxName
        '
        Me.TxName.Location = New System.Drawing.Point(100, 40)
        Me.TxName.MaxLength = 30
        Me.TxName.Name = "TxName"
        Me.TxName.Size = New System.Drawing.Size(355, 20)
        Me.TxName.TabIndex = 6
        '
        'TxPhone
        '
        Me.TxPhone.ExcludeMaskFromValue = False
        Me.TxPhone.Location = New System.Drawing.Point(325, 140)
        Me.TxPhone.Name = "TxPhone"
        Me.TxPhone.Size = New System.Drawing.Size(85, 20)
        Me.TxPhone.TabIndex = 22
        Me.TxPhone.Text = "(   )    -    "
        Me.TxPhone.Value = ""
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 130)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(480, 140)
        Me.SpBox1.TabIndex = 11
        Me.SpBox1.TabStop = False
        '
        'SpBox2
        '
        Me.SpBox2.Location = New System.Drawing.Point(5, 5)
        Me.SpBox2.Name = "SpBox2"
        Me.SpBox2.Size = New System.Drawing.Size(480, 115)
        Me.SpBox2.TabIndex = 0
        Me.SpBox2.TabStop = False
        '
        'SpBox3
        '
        Me.SpBox3.Location = New System.Drawing.Point(5, 280)
        Me.SpBox3.Name = "SpBox3"
        Me.SpBox3.Size = New System.Drawing.Size(260, 122)
        Me.SpBox3.TabIndex = 27
        Me.SpBox3.TabStop = False
        '
        'CmStates
        '
        Me.CmStates.AllowAddItem = False
        Me.CmStates.AllowAllProviders = False
        Me.CmStates.AllowDrop = True
        Me.CmStates.AllowEditItem = False
        Me.CmStates.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmStates.IntegralHeight = False
        Me.CmStates.IsGreenEmptyAlways = False
        Me.CmStates.IsMandatory = False
        Me.CmStates.Location = New System.Drawing.Point(70, 240)
        Me.CmStates.Name = "CmStates"
        Me.CmStates.Size = New System.Drawing.Size(50, 21)
        Me.CmStates.TabIndex = 20
        '
        'CmInsType
        '
        Me.CmInsType.AllowAddItem = False
        Me.CmInsType.AllowAllProviders = False
        Me.CmInsType.AllowDrop = True
        Me.CmInsType.AllowEditItem = False
        Me.CmInsType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmInsType.IntegralHeight = False
        Me.CmInsType.IsGreenEmptyAlways = False
        Me.CmInsType.IsMandatory = False
        Me.CmInsType.Location = New System.Drawing.Point(100, 65)
        Me.CmInsType.Name = "CmInsType"
        Me.CmInsType.Size = New System.Drawing.Size(165, 21)
        Me.CmInsType.TabIndex = 8
        '
        'TxFax
        '
        Me.TxFax.ExcludeMaskFromValue = False
        Me.TxFax.Location = New System.Drawing.Point(325, 165)
        Me.TxFax.Name = "TxFax"
        Me.TxFax.Size = New System.Drawing.Size(85, 20)
        Me.TxFax.TabIndex = 24
        Me.TxFax.Text = "(   )    -    "
        Me.TxFax.Value = ""
        '
        'TxZip
        '
        Me.TxZip.IsGreenEmptyAlways = False
        Me.TxZip.IsMandatory = False
        Me.TxZip.IsReadOnly = False
        Me.TxZip.Location = New System.Drawing.Point(70, 190)
        Me.TxZip.Name = "TxZip"
        Me.TxZip.Size = New System.Drawing.Size(135, 20)
        Me.TxZip.TabIndex = 16
        Me.TxZip.TextExt = "TxTextExt"
        Me.TxZip.Value = 0
        '
        'TxAddress2
        '
        Me.TxAddress2.Location = New System.Drawing.Point(70, 165)
        Me.TxAddress2.MaxLength = 30
        Me.TxAddress2.Name = "TxAddress2"
        Me.TxAddress2.Size = New System.Drawing.Size(170, 20)
        Me.TxAddress2.TabIndex = 14
        '
        'LbFeeRate
        '
        Me.LbFeeRate.Location = New System.Drawing.Point(295, 15)
        Me.LbFeeRate.Name = "LbFeeRate"
        Me.LbFeeRate.Size = New System.Drawing.Size(85, 20)
        Me.LbFeeRate.TabIndex = 0
        Me.LbFeeRate.Text = "Fee Schedule:"
        Me.LbFeeRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmFeeRate
        '
        Me.CmFeeRate.AllowAddItem = False
        Me.CmFeeRate.AllowAllProviders = False
        Me.CmFeeRate.AllowDrop = True
        Me.CmFeeRate.AllowEditItem = False
        Me.CmFeeRate.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmFeeRate.IntegralHeight = False
        Me.CmFeeRate.IsGreenEmptyAlways = False
        Me.CmFeeRate.IsMandatory = False
        Me.CmFeeRate.Location = New System.Drawing.Point(375, 15)
        Me.CmFeeRate.Name = "CmFeeRate"
        Me.CmFeeRate.Size = New System.Drawing.Size(80, 21)
        Me.CmFeeRate.TabIndex = 4
        '
        'SpBox4
        '
        Me.SpBox4.Location = New System.Drawing.Point(271, 280)
        Me.SpBox4.Name = "SpBox4"
        Me.SpBox4.Size = New System.Drawing.Size(214, 122)
        Me.SpBox4.TabIndex = 36
        Me.SpBox4.TabStop = False
        '
        'LbIdentification
        '
        Me.LbIdentification.Location = New System.Drawing.Point(15, 90)
        Me.LbIdentification.Name = "LbIdentification"
        Me.LbIdentification.Size = New System.Drawing.Size(75, 20)
        Me.LbIdentification.TabIndex = 0
        Me.LbIdentification.Text = "Payor ID:"
        Me.LbIdentification.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmPB33
        '
        Me.CmPB33.AllowAddItem = False
        Me.CmPB33.AllowAllProviders = False
        Me.CmPB33.AllowDrop = True
        Me.CmPB33.AllowEditItem = False
        Me.CmPB33.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmPB33.IntegralHeight = False
        Me.CmPB33.IsGreenEmptyAlways = False
        Me.CmPB33.IsMandatory = False
        Me.CmPB33.Location = New System.Drawing.Point(120, 365)
        Me.CmPB33.MaxDropDownItems = 50
        Me.CmPB33.Name = "CmPB33"
        Me.CmPB33.Size = New System.Drawing.Size(135, 21)
        Me.CmPB33.TabIndex = 34
        '
        'LbIDType
        '
        Me.LbIDType.Location = New System.Drawing.Point(15, 365)
        Me.LbIDType.Name = "LbIDType"
        Me.LbIDType.Size = New System.Drawing.Size(95, 20)
        Me.LbIDType.TabIndex = 0
        Me.LbIDType.Text = "ID Type:"
        Me.LbIDType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtAnesthesia
        '
        Me.BtAnesthesia.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtAnesthesia.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtAnesthesia.Hint = ""
        Me.BtAnesthesia.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtAnesthesia.Location = New System.Drawing.Point(380, 290)
        Me.BtAnesthesia.Name = "BtAnesthesia"
        Me.BtAnesthesia.Size = New System.Drawing.Size(95, 25)
        Me.BtAnesthesia.TabIndex = 80
        Me.BtAnesthesia.Text = "  &Anesthesia"
        Me.BtAnesthesia.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxIdentification
        '
        Me.TxIdentification.Location = New System.Drawing.Point(100, 90)
        Me.TxIdentification.MaxLength = 20
        Me.TxIdentification.Name = "TxIdentification"
        Me.TxIdentification.Size = New System.Drawing.Size(165, 20)
        Me.TxIdentification.TabIndex = 10
        '
        'CmMedicare
        '
        Me.CmMedicare.AllowAddItem = False
        Me.CmMedicare.AllowAllProviders = False
        Me.CmMedicare.AllowDrop = True
        Me.CmMedicare.AllowEditItem = False
        Me.CmMedicare.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmMedicare.FormattingEnabled = True
        Me.CmMedicare.IntegralHeight = False
        Me.CmMedicare.IsGreenEmptyAlways = False
        Me.CmMedicare.IsMandatory = False
        Me.CmMedicare.Location = New System.Drawing.Point(120, 315)
        Me.CmMedicare.Name = "CmMedicare"
        Me.CmMedicare.Size = New System.Drawing.Size(115, 21)
        Me.CmMedicare.TabIndex = 31
        '
        'LbMedicare
        '
        Me.LbMedicare.Location = New System.Drawing.Point(15, 315)
        Me.LbMedicare.Name = "LbMedicare"
        Me.LbMedicare.Size = New System.Drawing.Size(100, 20)
        Me.LbMedicare.TabIndex = 0
        Me.LbMedicare.Text = "Medicare:"
        Me.LbMedicare.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxClmOffice
        '
        Me.TxClmOffice.Location = New System.Drawing.Point(410, 90)
        Me.TxClmOffice.MaxLength = 4
        Me.TxClmOffice.Name = "TxClmOffice"
        Me.TxClmOffice.Size = New System.Drawing.Size(45, 20)
        Me.TxClmOffice.TabIndex = 11
        '
        'BsLabel1
        '
        Me.BsLabel1.Location = New System.Drawing.Point(325, 90)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(80, 20)
        Me.BsLabel1.TabIndex = 0
        Me.BsLabel1.Text = "Claim Office #:"
        Me.BsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxPhone2
        '
        Me.TxPhone2.ExcludeMaskFromValue = False
        Me.TxPhone2.Location = New System.Drawing.Point(325, 190)
        Me.TxPhone2.Name = "TxPhone2"
        Me.TxPhone2.Size = New System.Drawing.Size(85, 20)
        Me.TxPhone2.TabIndex = 25
        Me.TxPhone2.Text = "(   )    -    "
        Me.TxPhone2.Value = ""
        '
        'BtOptions
        '
        Me.BtOptions.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtOptions.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtOptions.Hint = ""
        Me.BtOptions.Image = Global.ZENTEVEL.My.Resources.Resources.CHECK_A
        Me.BtOptions.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtOptions.Location = New System.Drawing.Point(278, 290)
        Me.BtOptions.Name = "BtOptions"
        Me.BtOptions.Size = New System.Drawing.Size(95, 25)
        Me.BtOptions.TabIndex = 99
        Me.BtOptions.Text = "Options"
        Me.BtOptions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrInsurEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 438)
        Me.Controls.Add(Me.BtOptions)
        Me.Controls.Add(Me.TxPhone2)
        Me.Controls.Add(Me.BsLabel1)
        Me.Controls.Add(Me.TxClmOffice)
        Me.Controls.Add(Me.LbMedicare)
        Me.Controls.Add(Me.CmMedicare)
        Me.Controls.Add(Me.TxIdentification)
        Me.Controls.Add(Me.BtAnesthesia)
        Me.Controls.Add(Me.LbIDType)
        Me.Controls.Add(Me.CmPB33)
        Me.Controls.Add(Me.LbIdentification)
        Me.Controls.Add(Me.SpBox4)
        Me.Controls.Add(Me.CmFeeRate)
        Me.Controls.Add(Me.LbFeeRate)
        Me.Controls.Add(Me.TxAddress2)
        Me.Controls.Add(Me.TxZip)
        Me.Controls.Add(Me.TxFax)
        Me.Controls.Add(Me.CmInsType)
        Me.Controls.Add(Me.CmStates)
        Me.Controls.Add(Me.TxPhone)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxAddress)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TxCity)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.SpBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxCode)
        Me.Controls.Add(Me.TxName)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Lb2)
        Me.Controls.Add(Me.SpBox2)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.CmAssignment)
        Me.Controls.Add(Me.CmBillType)
        Me.Controls.Add(Me.SpBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "FrInsurEdit"
        Me.Text = "FrInsurEdit"
        Me.Controls.SetChildIndex(Me.SpBox3, 0)
        Me.Controls.SetChildIndex(Me.CmBillType, 0)
        Me.Controls.SetChildIndex(Me.CmAssignment, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.Controls.SetChildIndex(Me.SpBox2, 0)
        Me.Controls.SetChildIndex(Me.Lb2, 0)
        Me.Controls.SetChildIndex(Me.Label15, 0)
        Me.Controls.SetChildIndex(Me.TxName, 0)
        Me.Controls.SetChildIndex(Me.TxCode, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.SpBox1, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.TxCity, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.TxAddress, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.TxPhone, 0)
        Me.Controls.SetChildIndex(Me.CmStates, 0)
        Me.Controls.SetChildIndex(Me.CmInsType, 0)
        Me.Controls.SetChildIndex(Me.TxFax, 0)
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtSave, 0)
        Me.Controls.SetChildIndex(Me.TxZip, 0)
        Me.Controls.SetChildIndex(Me.TxAddress2, 0)
        Me.Controls.SetChildIndex(Me.LbFeeRate, 0)
        Me.Controls.SetChildIndex(Me.CmFeeRate, 0)
        Me.Controls.SetChildIndex(Me.SpBox4, 0)
        Me.Controls.SetChildIndex(Me.LbIdentification, 0)
        Me.Controls.SetChildIndex(Me.CmPB33, 0)
        Me.Controls.SetChildIndex(Me.LbIDType, 0)
        Me.Controls.SetChildIndex(Me.BtAnesthesia, 0)
        Me.Controls.SetChildIndex(Me.TxIdentification, 0)
        Me.Controls.SetChildIndex(Me.CmMedicare, 0)
        Me.Controls.SetChildIndex(Me.LbMedicare, 0)
        Me.Controls.SetChildIndex(Me.TxClmOffice, 0)
        Me.Controls.SetChildIndex(Me.BsLabel1, 0)
        Me.Controls.SetChildIndex(Me.TxPhone2, 0)
        Me.Controls.SetChildIndex(Me.BtOptions, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
