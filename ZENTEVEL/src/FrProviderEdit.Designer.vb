<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrProviderEdit
    Inherits bsFormRf

    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle3 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle4 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents CmFacility As ZENTEVEL.spCmbFacility
    Friend WithEvents BsLabel4 As ZENTEVEL.BsLabel
    Friend WithEvents DataGridTableStyle5 As System.Windows.Forms.DataGridTableStyle
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TxPercent As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents BsLabel3 As ZENTEVEL.BsLabel
    Friend WithEvents TxSiteId As ZENTEVEL.bsTextbox
    Friend WithEvents BsLabel2 As ZENTEVEL.BsLabel
    Friend WithEvents Grid1 As ZENTEVEL.bsDataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents BtDelete As ZENTEVEL.bsBtDelete
    Friend WithEvents BtAdd As ZENTEVEL.bsBtAdd
    Friend WithEvents TxBillNPI As ZENTEVEL.bsTextbox
    Friend WithEvents LbBillNPI As ZENTEVEL.BsLabel
    Friend WithEvents CmEnity As System.Windows.Forms.ComboBox
    Friend WithEvents BsLabel12 As ZENTEVEL.BsLabel
    Friend WithEvents TxTaxonomy As ZENTEVEL.bsTextbox
    Friend WithEvents LbTaxonomy As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel10 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel11 As ZENTEVEL.BsLabel
    Friend WithEvents TxName33 As ZENTEVEL.bsTextbox
    Friend WithEvents TxProvNPI As ZENTEVEL.bsTextbox
    Friend WithEvents LbNPI As ZENTEVEL.BsLabel
    Friend WithEvents SpBox3 As ZENTEVEL.spBox
    Friend WithEvents BsLabel9 As ZENTEVEL.BsLabel
    Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
    Friend WithEvents BtSave As ZENTEVEL.bsBtSave
    Friend WithEvents Lb2 As ZENTEVEL.BsLabel
    Friend WithEvents Label1 As ZENTEVEL.BsLabel
    Friend WithEvents Label2 As ZENTEVEL.BsLabel
    Friend WithEvents Label3 As ZENTEVEL.BsLabel
    Friend WithEvents Label4 As ZENTEVEL.BsLabel
    Friend WithEvents Label6 As ZENTEVEL.BsLabel
    Friend WithEvents Label7 As ZENTEVEL.BsLabel
    Friend WithEvents Label8 As ZENTEVEL.BsLabel
    Friend WithEvents Label9 As ZENTEVEL.BsLabel
    Friend WithEvents TxCity As ZENTEVEL.bsTextbox
    Friend WithEvents Label13 As ZENTEVEL.BsLabel
    Friend WithEvents Label14 As ZENTEVEL.BsLabel
    Friend WithEvents Label16 As ZENTEVEL.BsLabel
    Friend WithEvents TxAddress1 As ZENTEVEL.bsTextbox
    Friend WithEvents TxAddress2 As ZENTEVEL.bsTextbox
    Friend WithEvents TxMiddleName As ZENTEVEL.bsTextbox
    Friend WithEvents TxFirstName As ZENTEVEL.bsTextbox
    Friend WithEvents TxLicense As ZENTEVEL.bsTextbox
    Friend WithEvents TxTaxID As ZENTEVEL.bsTextbox
    Friend WithEvents TxCode As ZENTEVEL.bsTextbox
    Friend WithEvents Label10 As ZENTEVEL.BsLabel
    Friend WithEvents CmStates As ZENTEVEL.spCmbStates
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents SpBox2 As ZENTEVEL.spBox
    Friend WithEvents TxPhone As ZENTEVEL.bsMask.bsTxPhoneExt
    Friend WithEvents TxFax As ZENTEVEL.bsMask.bsTxPhone
    Friend WithEvents TxCell As ZENTEVEL.bsMask.bsTxPhone
    Friend WithEvents RbSSN As ZENTEVEL.BsRadioButton
    Friend WithEvents RbEIN As ZENTEVEL.BsRadioButton
    Friend WithEvents TxZip As ZENTEVEL.spLookUpZipCodeControl
    Friend WithEvents LbTitle As ZENTEVEL.BsLabel
    Friend WithEvents TxTitle As ZENTEVEL.bsTextbox
    Friend WithEvents TxRate As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents BsLabel1 As ZENTEVEL.BsLabel
    Friend WithEvents TxUPIN As ZENTEVEL.bsTextbox
    Friend WithEvents Label11 As ZENTEVEL.BsLabel
    Friend WithEvents TxLastName As ZENTEVEL.bsTextbox
    Friend WithEvents Label5 As ZENTEVEL.BsLabel
    Friend WithEvents CmServTp As ZENTEVEL.spCmbServTp

    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrProviderEdit))
        Me.BtCancel = New ZENTEVEL.bsBtCancel()
        Me.BtSave = New ZENTEVEL.bsBtSave()
        Me.TxLastName = New ZENTEVEL.bsTextbox()
        Me.Lb2 = New ZENTEVEL.BsLabel()
        Me.TxMiddleName = New ZENTEVEL.bsTextbox()
        Me.Label2 = New ZENTEVEL.BsLabel()
        Me.TxFirstName = New ZENTEVEL.bsTextbox()
        Me.Label1 = New ZENTEVEL.BsLabel()
        Me.Label9 = New ZENTEVEL.BsLabel()
        Me.Label8 = New ZENTEVEL.BsLabel()
        Me.Label7 = New ZENTEVEL.BsLabel()
        Me.Label6 = New ZENTEVEL.BsLabel()
        Me.TxAddress1 = New ZENTEVEL.bsTextbox()
        Me.Label4 = New ZENTEVEL.BsLabel()
        Me.TxCity = New ZENTEVEL.bsTextbox()
        Me.Label3 = New ZENTEVEL.BsLabel()
        Me.TxLicense = New ZENTEVEL.bsTextbox()
        Me.Label16 = New ZENTEVEL.BsLabel()
        Me.TxTaxID = New ZENTEVEL.bsTextbox()
        Me.Label14 = New ZENTEVEL.BsLabel()
        Me.TxCode = New ZENTEVEL.bsTextbox()
        Me.Label13 = New ZENTEVEL.BsLabel()
        Me.CmStates = New ZENTEVEL.spCmbStates()
        Me.TxAddress2 = New ZENTEVEL.bsTextbox()
        Me.Label10 = New ZENTEVEL.BsLabel()
        Me.TxPhone = New ZENTEVEL.bsMask.bsTxPhoneExt()
        Me.TxFax = New ZENTEVEL.bsMask.bsTxPhone()
        Me.TxCell = New ZENTEVEL.bsMask.bsTxPhone()
        Me.SpBox1 = New ZENTEVEL.spBox()
        Me.SpBox2 = New ZENTEVEL.spBox()
        Me.RbSSN = New ZENTEVEL.BsRadioButton()
        Me.RbEIN = New ZENTEVEL.BsRadioButton()
        Me.TxZip = New ZENTEVEL.spLookUpZipCodeControl()
        Me.LbTitle = New ZENTEVEL.BsLabel()
        Me.TxTitle = New ZENTEVEL.bsTextbox()
        Me.TxRate = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.BsLabel1 = New ZENTEVEL.BsLabel()
        Me.TxUPIN = New ZENTEVEL.bsTextbox()
        Me.Label5 = New ZENTEVEL.BsLabel()
        Me.CmServTp = New ZENTEVEL.spCmbServTp()
        Me.Label11 = New ZENTEVEL.BsLabel()
        Me.SpBox3 = New ZENTEVEL.spBox()
        Me.BsLabel9 = New ZENTEVEL.BsLabel()
        Me.TxProvNPI = New ZENTEVEL.bsTextbox()
        Me.LbNPI = New ZENTEVEL.BsLabel()
        Me.BsLabel10 = New ZENTEVEL.BsLabel()
        Me.BsLabel11 = New ZENTEVEL.BsLabel()
        Me.TxName33 = New ZENTEVEL.bsTextbox()
        Me.TxTaxonomy = New ZENTEVEL.bsTextbox()
        Me.LbTaxonomy = New ZENTEVEL.BsLabel()
        Me.CmEnity = New System.Windows.Forms.ComboBox()
        Me.BsLabel12 = New ZENTEVEL.BsLabel()
        Me.TxBillNPI = New ZENTEVEL.bsTextbox()
        Me.LbBillNPI = New ZENTEVEL.BsLabel()
        Me.Grid1 = New ZENTEVEL.bsDataGrid()
        Me.DataGridTableStyle5 = New System.Windows.Forms.DataGridTableStyle()
        Me.DataGridTableStyle4 = New System.Windows.Forms.DataGridTableStyle()
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle()
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.BtDelete = New ZENTEVEL.bsBtDelete()
        Me.BtAdd = New ZENTEVEL.bsBtAdd()
        Me.TxSiteId = New ZENTEVEL.bsTextbox()
        Me.BsLabel2 = New ZENTEVEL.BsLabel()
        Me.TxPercent = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.BsLabel3 = New ZENTEVEL.BsLabel()
        Me.CmFacility = New ZENTEVEL.spCmbFacility()
        Me.BsLabel4 = New ZENTEVEL.BsLabel()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(500, 555)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 92
        Me.BtCancel.Text = "&Cancel"
        Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtSave
        '
        Me.BtSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSave.Hint = ""
        Me.BtSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSave.Location = New System.Drawing.Point(405, 555)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(90, 25)
        Me.BtSave.TabIndex = 91
        Me.BtSave.Text = "&Save"
        Me.BtSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxLastName
        '
        Me.TxLastName.IsGreenEmptyAlways = False
        Me.TxLastName.IsMandatory = False
        Me.TxLastName.Location = New System.Drawing.Point(80, 40)
        Me.TxLastName.MaxLength = 30
        Me.TxLastName.Name = "TxLastName"
        Me.TxLastName.Size = New System.Drawing.Size(180, 20)
        Me.TxLastName.TabIndex = 4
        '
        'Lb2
        '
        Me.Lb2.Location = New System.Drawing.Point(15, 40)
        Me.Lb2.Name = "Lb2"
        Me.Lb2.Size = New System.Drawing.Size(65, 20)
        Me.Lb2.TabIndex = 0
        Me.Lb2.Text = "Last Name:"
        Me.Lb2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxMiddleName
        '
        Me.TxMiddleName.IsGreenEmptyAlways = False
        Me.TxMiddleName.IsMandatory = False
        Me.TxMiddleName.Location = New System.Drawing.Point(515, 40)
        Me.TxMiddleName.MaxLength = 30
        Me.TxMiddleName.Name = "TxMiddleName"
        Me.TxMiddleName.Size = New System.Drawing.Size(20, 20)
        Me.TxMiddleName.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(485, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "MI:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxFirstName
        '
        Me.TxFirstName.IsGreenEmptyAlways = False
        Me.TxFirstName.IsMandatory = False
        Me.TxFirstName.Location = New System.Drawing.Point(340, 40)
        Me.TxFirstName.MaxLength = 30
        Me.TxFirstName.Name = "TxFirstName"
        Me.TxFirstName.Size = New System.Drawing.Size(130, 20)
        Me.TxFirstName.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(270, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "First Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(365, 330)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 20)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Cell:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(230, 330)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(30, 20)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Fax:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(25, 330)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 20)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Phone:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(290, 270)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Zip:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxAddress1
        '
        Me.TxAddress1.IsGreenEmptyAlways = False
        Me.TxAddress1.IsMandatory = False
        Me.TxAddress1.Location = New System.Drawing.Point(80, 270)
        Me.TxAddress1.MaxLength = 30
        Me.TxAddress1.Name = "TxAddress1"
        Me.TxAddress1.Size = New System.Drawing.Size(190, 20)
        Me.TxAddress1.TabIndex = 34
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(290, 295)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "City:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCity
        '
        Me.TxCity.IsGreenEmptyAlways = False
        Me.TxCity.IsMandatory = False
        Me.TxCity.Location = New System.Drawing.Point(325, 295)
        Me.TxCity.MaxLength = 30
        Me.TxCity.Name = "TxCity"
        Me.TxCity.Size = New System.Drawing.Size(135, 20)
        Me.TxCity.TabIndex = 37
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 270)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Address:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxLicense
        '
        Me.TxLicense.IsGreenEmptyAlways = False
        Me.TxLicense.IsMandatory = False
        Me.TxLicense.Location = New System.Drawing.Point(80, 140)
        Me.TxLicense.MaxLength = 30
        Me.TxLicense.Name = "TxLicense"
        Me.TxLicense.Size = New System.Drawing.Size(100, 20)
        Me.TxLicense.TabIndex = 19
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(15, 140)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(65, 20)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "License #:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxTaxID
        '
        Me.TxTaxID.IsGreenEmptyAlways = False
        Me.TxTaxID.IsMandatory = False
        Me.TxTaxID.Location = New System.Drawing.Point(340, 65)
        Me.TxTaxID.MaxLength = 30
        Me.TxTaxID.Name = "TxTaxID"
        Me.TxTaxID.Size = New System.Drawing.Size(100, 20)
        Me.TxTaxID.TabIndex = 8
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(270, 65)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(65, 20)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Tax ID:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCode
        '
        Me.TxCode.IsGreenEmptyAlways = False
        Me.TxCode.IsMandatory = False
        Me.TxCode.Location = New System.Drawing.Point(80, 15)
        Me.TxCode.MaxLength = 30
        Me.TxCode.Name = "TxCode"
        Me.TxCode.Size = New System.Drawing.Size(60, 20)
        Me.TxCode.TabIndex = 2
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(15, 15)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(65, 20)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "ID Code:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.CmStates.Location = New System.Drawing.Point(525, 295)
        Me.CmStates.Name = "CmStates"
        Me.CmStates.Size = New System.Drawing.Size(50, 21)
        Me.CmStates.TabIndex = 38
        '
        'TxAddress2
        '
        Me.TxAddress2.IsGreenEmptyAlways = False
        Me.TxAddress2.IsMandatory = False
        Me.TxAddress2.Location = New System.Drawing.Point(80, 295)
        Me.TxAddress2.MaxLength = 30
        Me.TxAddress2.Name = "TxAddress2"
        Me.TxAddress2.Size = New System.Drawing.Size(190, 20)
        Me.TxAddress2.TabIndex = 35
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(480, 295)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 20)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "State:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxPhone
        '
        Me.TxPhone.ExcludeMaskFromValue = False
        Me.TxPhone.Location = New System.Drawing.Point(80, 330)
        Me.TxPhone.Name = "TxPhone"
        Me.TxPhone.Size = New System.Drawing.Size(135, 20)
        Me.TxPhone.TabIndex = 40
        Me.TxPhone.Text = "(   )    -     ext      "
        Me.TxPhone.Value = ""
        '
        'TxFax
        '
        Me.TxFax.ExcludeMaskFromValue = False
        Me.TxFax.Location = New System.Drawing.Point(265, 330)
        Me.TxFax.Name = "TxFax"
        Me.TxFax.Size = New System.Drawing.Size(85, 20)
        Me.TxFax.TabIndex = 42
        Me.TxFax.Text = "(   )    -    "
        Me.TxFax.Value = ""
        '
        'TxCell
        '
        Me.TxCell.ExcludeMaskFromValue = False
        Me.TxCell.Location = New System.Drawing.Point(400, 330)
        Me.TxCell.Name = "TxCell"
        Me.TxCell.Size = New System.Drawing.Size(85, 20)
        Me.TxCell.TabIndex = 44
        Me.TxCell.Text = "(   )    -    "
        Me.TxCell.Value = ""
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 210)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(585, 150)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'SpBox2
        '
        Me.SpBox2.Location = New System.Drawing.Point(5, 5)
        Me.SpBox2.Name = "SpBox2"
        Me.SpBox2.Size = New System.Drawing.Size(585, 195)
        Me.SpBox2.TabIndex = 0
        Me.SpBox2.TabStop = False
        '
        'RbSSN
        '
        Me.RbSSN.Location = New System.Drawing.Point(470, 68)
        Me.RbSSN.Name = "RbSSN"
        Me.RbSSN.Size = New System.Drawing.Size(40, 15)
        Me.RbSSN.TabIndex = 13
        Me.RbSSN.Text = "SSN"
        '
        'RbEIN
        '
        Me.RbEIN.Location = New System.Drawing.Point(515, 68)
        Me.RbEIN.Name = "RbEIN"
        Me.RbEIN.Size = New System.Drawing.Size(45, 15)
        Me.RbEIN.TabIndex = 14
        Me.RbEIN.Text = "EIN"
        '
        'TxZip
        '
        Me.TxZip.IsGreenEmptyAlways = False
        Me.TxZip.IsMandatory = False
        Me.TxZip.IsReadOnly = False
        Me.TxZip.Location = New System.Drawing.Point(325, 270)
        Me.TxZip.Name = "TxZip"
        Me.TxZip.Size = New System.Drawing.Size(135, 20)
        Me.TxZip.TabIndex = 36
        Me.TxZip.TextExt = ""
        Me.TxZip.Value = 0
        '
        'LbTitle
        '
        Me.LbTitle.Location = New System.Drawing.Point(15, 65)
        Me.LbTitle.Name = "LbTitle"
        Me.LbTitle.Size = New System.Drawing.Size(60, 20)
        Me.LbTitle.TabIndex = 0
        Me.LbTitle.Text = "Title:"
        Me.LbTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxTitle
        '
        Me.TxTitle.IsGreenEmptyAlways = False
        Me.TxTitle.IsMandatory = False
        Me.TxTitle.Location = New System.Drawing.Point(80, 65)
        Me.TxTitle.MaxLength = 30
        Me.TxTitle.Name = "TxTitle"
        Me.TxTitle.Size = New System.Drawing.Size(60, 20)
        Me.TxTitle.TabIndex = 7
        '
        'TxRate
        '
        Me.TxRate.ExcludeMaskFromValue = False
        Me.TxRate.InputMask = "###0.00"
        Me.TxRate.Location = New System.Drawing.Point(340, 115)
        Me.TxRate.Name = "TxRate"
        Me.TxRate.Size = New System.Drawing.Size(60, 20)
        Me.TxRate.TabIndex = 20
        Me.TxRate.Text = "   0.00"
        Me.TxRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxRate.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'BsLabel1
        '
        Me.BsLabel1.Location = New System.Drawing.Point(233, 115)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(101, 20)
        Me.BsLabel1.TabIndex = 0
        Me.BsLabel1.Text = "Anes. Cash Rate:"
        Me.BsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxUPIN
        '
        Me.TxUPIN.IsGreenEmptyAlways = False
        Me.TxUPIN.IsMandatory = False
        Me.TxUPIN.Location = New System.Drawing.Point(80, 165)
        Me.TxUPIN.MaxLength = 30
        Me.TxUPIN.Name = "TxUPIN"
        Me.TxUPIN.Size = New System.Drawing.Size(100, 20)
        Me.TxUPIN.TabIndex = 21
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 165)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "UPIN:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmServTp
        '
        Me.CmServTp.AllowAddItem = False
        Me.CmServTp.AllowAllProviders = False
        Me.CmServTp.AllowDrop = True
        Me.CmServTp.AllowEditItem = False
        Me.CmServTp.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmServTp.IntegralHeight = False
        Me.CmServTp.IsGreenEmptyAlways = False
        Me.CmServTp.IsMandatory = False
        Me.CmServTp.Location = New System.Drawing.Point(340, 140)
        Me.CmServTp.Name = "CmServTp"
        Me.CmServTp.Size = New System.Drawing.Size(50, 21)
        Me.CmServTp.TabIndex = 23
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(245, 140)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 20)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Type of Service:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox3
        '
        Me.SpBox3.Location = New System.Drawing.Point(4, 370)
        Me.SpBox3.Name = "SpBox3"
        Me.SpBox3.Size = New System.Drawing.Size(586, 180)
        Me.SpBox3.TabIndex = 0
        Me.SpBox3.TabStop = False
        '
        'BsLabel9
        '
        Me.BsLabel9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel9.Location = New System.Drawing.Point(15, 360)
        Me.BsLabel9.Name = "BsLabel9"
        Me.BsLabel9.Size = New System.Drawing.Size(85, 20)
        Me.BsLabel9.TabIndex = 0
        Me.BsLabel9.Text = " Insurance ID "
        Me.BsLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxProvNPI
        '
        Me.TxProvNPI.IsGreenEmptyAlways = False
        Me.TxProvNPI.IsMandatory = False
        Me.TxProvNPI.Location = New System.Drawing.Point(80, 115)
        Me.TxProvNPI.MaxLength = 20
        Me.TxProvNPI.Name = "TxProvNPI"
        Me.TxProvNPI.Size = New System.Drawing.Size(135, 20)
        Me.TxProvNPI.TabIndex = 17
        '
        'LbNPI
        '
        Me.LbNPI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbNPI.Location = New System.Drawing.Point(15, 115)
        Me.LbNPI.Name = "LbNPI"
        Me.LbNPI.Size = New System.Drawing.Size(65, 20)
        Me.LbNPI.TabIndex = 0
        Me.LbNPI.Text = "NPI:"
        Me.LbNPI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel10
        '
        Me.BsLabel10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel10.Location = New System.Drawing.Point(15, 200)
        Me.BsLabel10.Name = "BsLabel10"
        Me.BsLabel10.Size = New System.Drawing.Size(195, 20)
        Me.BsLabel10.TabIndex = 0
        Me.BsLabel10.Text = " Billing Provider (Print in box 33) "
        Me.BsLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel11
        '
        Me.BsLabel11.Location = New System.Drawing.Point(15, 220)
        Me.BsLabel11.Name = "BsLabel11"
        Me.BsLabel11.Size = New System.Drawing.Size(55, 20)
        Me.BsLabel11.TabIndex = 0
        Me.BsLabel11.Text = "Name:"
        Me.BsLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxName33
        '
        Me.TxName33.IsGreenEmptyAlways = False
        Me.TxName33.IsMandatory = False
        Me.TxName33.Location = New System.Drawing.Point(80, 220)
        Me.TxName33.MaxLength = 40
        Me.TxName33.Name = "TxName33"
        Me.TxName33.Size = New System.Drawing.Size(260, 20)
        Me.TxName33.TabIndex = 31
        '
        'TxTaxonomy
        '
        Me.TxTaxonomy.IsGreenEmptyAlways = False
        Me.TxTaxonomy.IsMandatory = False
        Me.TxTaxonomy.Location = New System.Drawing.Point(80, 90)
        Me.TxTaxonomy.MaxLength = 30
        Me.TxTaxonomy.Name = "TxTaxonomy"
        Me.TxTaxonomy.Size = New System.Drawing.Size(100, 20)
        Me.TxTaxonomy.TabIndex = 15
        '
        'LbTaxonomy
        '
        Me.LbTaxonomy.Location = New System.Drawing.Point(15, 90)
        Me.LbTaxonomy.Name = "LbTaxonomy"
        Me.LbTaxonomy.Size = New System.Drawing.Size(65, 20)
        Me.LbTaxonomy.TabIndex = 0
        Me.LbTaxonomy.Text = "Taxonomy:"
        Me.LbTaxonomy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmEnity
        '
        Me.CmEnity.FormattingEnabled = True
        Me.CmEnity.Location = New System.Drawing.Point(410, 220)
        Me.CmEnity.Name = "CmEnity"
        Me.CmEnity.Size = New System.Drawing.Size(85, 21)
        Me.CmEnity.TabIndex = 32
        '
        'BsLabel12
        '
        Me.BsLabel12.Location = New System.Drawing.Point(365, 220)
        Me.BsLabel12.Name = "BsLabel12"
        Me.BsLabel12.Size = New System.Drawing.Size(40, 20)
        Me.BsLabel12.TabIndex = 0
        Me.BsLabel12.Text = "Entity:"
        Me.BsLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxBillNPI
        '
        Me.TxBillNPI.IsGreenEmptyAlways = False
        Me.TxBillNPI.IsMandatory = False
        Me.TxBillNPI.Location = New System.Drawing.Point(80, 245)
        Me.TxBillNPI.MaxLength = 20
        Me.TxBillNPI.Name = "TxBillNPI"
        Me.TxBillNPI.Size = New System.Drawing.Size(190, 20)
        Me.TxBillNPI.TabIndex = 33
        '
        'LbBillNPI
        '
        Me.LbBillNPI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbBillNPI.Location = New System.Drawing.Point(15, 245)
        Me.LbBillNPI.Name = "LbBillNPI"
        Me.LbBillNPI.Size = New System.Drawing.Size(60, 20)
        Me.LbBillNPI.TabIndex = 0
        Me.LbBillNPI.Text = "NPI:"
        Me.LbBillNPI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Grid1
        '
        Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid1.CaptionVisible = False
        Me.Grid1.DataMember = ""
        Me.Grid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid1.Location = New System.Drawing.Point(10, 380)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.Size = New System.Drawing.Size(570, 135)
        Me.Grid1.TabIndex = 51
        Me.Grid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle5, Me.DataGridTableStyle4, Me.DataGridTableStyle3, Me.DataGridTableStyle2, Me.DataGridTableStyle1})
        Me.Grid1.TopRowIndex = -1
        '
        'DataGridTableStyle5
        '
        Me.DataGridTableStyle5.DataGrid = Me.Grid1
        Me.DataGridTableStyle5.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle5.RowHeadersVisible = False
        '
        'DataGridTableStyle4
        '
        Me.DataGridTableStyle4.DataGrid = Me.Grid1
        Me.DataGridTableStyle4.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle4.RowHeadersVisible = False
        '
        'DataGridTableStyle3
        '
        Me.DataGridTableStyle3.DataGrid = Me.Grid1
        Me.DataGridTableStyle3.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle3.RowHeadersVisible = False
        '
        'DataGridTableStyle2
        '
        Me.DataGridTableStyle2.DataGrid = Me.Grid1
        Me.DataGridTableStyle2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle2.RowHeadersVisible = False
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.Grid1
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.RowHeadersVisible = False
        '
        'BtDelete
        '
        Me.BtDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtDelete.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BtDelete.Hint = ""
        Me.BtDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtDelete.Location = New System.Drawing.Point(90, 520)
        Me.BtDelete.Name = "BtDelete"
        Me.BtDelete.Size = New System.Drawing.Size(75, 25)
        Me.BtDelete.TabIndex = 53
        Me.BtDelete.Text = "&Delete"
        Me.BtDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtAdd
        '
        Me.BtAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtAdd.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BtAdd.Hint = ""
        Me.BtAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtAdd.Location = New System.Drawing.Point(10, 520)
        Me.BtAdd.Name = "BtAdd"
        Me.BtAdd.Size = New System.Drawing.Size(75, 25)
        Me.BtAdd.TabIndex = 52
        Me.BtAdd.Text = "&Add"
        Me.BtAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxSiteId
        '
        Me.TxSiteId.IsGreenEmptyAlways = False
        Me.TxSiteId.IsMandatory = False
        Me.TxSiteId.Location = New System.Drawing.Point(340, 90)
        Me.TxSiteId.MaxLength = 8
        Me.TxSiteId.Name = "TxSiteId"
        Me.TxSiteId.Size = New System.Drawing.Size(100, 20)
        Me.TxSiteId.TabIndex = 16
        '
        'BsLabel2
        '
        Me.BsLabel2.Location = New System.Drawing.Point(270, 90)
        Me.BsLabel2.Name = "BsLabel2"
        Me.BsLabel2.Size = New System.Drawing.Size(65, 20)
        Me.BsLabel2.TabIndex = 0
        Me.BsLabel2.Text = "Site ID#:"
        Me.BsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxPercent
        '
        Me.TxPercent.ExcludeMaskFromValue = False
        Me.TxPercent.InputMask = "###0.00"
        Me.TxPercent.Location = New System.Drawing.Point(480, 115)
        Me.TxPercent.Name = "TxPercent"
        Me.TxPercent.Size = New System.Drawing.Size(60, 20)
        Me.TxPercent.TabIndex = 21
        Me.TxPercent.Text = "   0.00"
        Me.TxPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxPercent.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'BsLabel3
        '
        Me.BsLabel3.Location = New System.Drawing.Point(415, 115)
        Me.BsLabel3.Name = "BsLabel3"
        Me.BsLabel3.Size = New System.Drawing.Size(65, 20)
        Me.BsLabel3.TabIndex = 0
        Me.BsLabel3.Text = "% Percent:"
        Me.BsLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmFacility
        '
        Me.CmFacility.AllowAddItem = True
        Me.CmFacility.AllowAllProviders = False
        Me.CmFacility.AllowDrop = True
        Me.CmFacility.AllowEditItem = False
        Me.CmFacility.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmFacility.IntegralHeight = False
        Me.CmFacility.IsGreenEmptyAlways = False
        Me.CmFacility.IsMandatory = False
        Me.CmFacility.Location = New System.Drawing.Point(340, 166)
        Me.CmFacility.Name = "CmFacility"
        Me.CmFacility.Size = New System.Drawing.Size(140, 21)
        Me.CmFacility.TabIndex = 24
        '
        'BsLabel4
        '
        Me.BsLabel4.Location = New System.Drawing.Point(289, 166)
        Me.BsLabel4.Name = "BsLabel4"
        Me.BsLabel4.Size = New System.Drawing.Size(45, 20)
        Me.BsLabel4.TabIndex = 93
        Me.BsLabel4.Text = "Facility:"
        Me.BsLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrProviderEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 584)
        Me.Controls.Add(Me.CmFacility)
        Me.Controls.Add(Me.BsLabel4)
        Me.Controls.Add(Me.BsLabel3)
        Me.Controls.Add(Me.TxPercent)
        Me.Controls.Add(Me.TxSiteId)
        Me.Controls.Add(Me.BsLabel2)
        Me.Controls.Add(Me.BtDelete)
        Me.Controls.Add(Me.BtAdd)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.TxBillNPI)
        Me.Controls.Add(Me.LbBillNPI)
        Me.Controls.Add(Me.BsLabel12)
        Me.Controls.Add(Me.CmEnity)
        Me.Controls.Add(Me.LbTaxonomy)
        Me.Controls.Add(Me.TxTaxonomy)
        Me.Controls.Add(Me.BsLabel11)
        Me.Controls.Add(Me.TxName33)
        Me.Controls.Add(Me.BsLabel10)
        Me.Controls.Add(Me.TxProvNPI)
        Me.Controls.Add(Me.LbNPI)
        Me.Controls.Add(Me.BsLabel9)
        Me.Controls.Add(Me.SpBox3)
        Me.Controls.Add(Me.CmServTp)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TxUPIN)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.BsLabel1)
        Me.Controls.Add(Me.TxRate)
        Me.Controls.Add(Me.LbTitle)
        Me.Controls.Add(Me.TxTitle)
        Me.Controls.Add(Me.TxZip)
        Me.Controls.Add(Me.RbEIN)
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.RbSSN)
        Me.Controls.Add(Me.TxFirstName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxLicense)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.TxLastName)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.TxTaxID)
        Me.Controls.Add(Me.Lb2)
        Me.Controls.Add(Me.TxMiddleName)
        Me.Controls.Add(Me.TxCode)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SpBox2)
        Me.Controls.Add(Me.TxCell)
        Me.Controls.Add(Me.TxCity)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxPhone)
        Me.Controls.Add(Me.TxAddress1)
        Me.Controls.Add(Me.TxAddress2)
        Me.Controls.Add(Me.TxFax)
        Me.Controls.Add(Me.CmStates)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrProviderEdit"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
