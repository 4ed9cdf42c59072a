Partial Public Class FrPatientEdit
    Inherits bsFormRf

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrPatientEdit))
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.BtSave = New ZENTEVEL.bsBtSave
        Me.TabControl1 = New ZENTEVEL.bsTabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.BtReferringEdit = New ZENTEVEL.BtSmPatient
        Me.BtEmail = New ZENTEVEL.BtSmEmail
        Me.TxConPhone = New ZENTEVEL.bsMask.bsTxPhone
        Me.BtProviderEdit = New ZENTEVEL.BtSmPatient
        Me.TxZipCode = New ZENTEVEL.spLookUpZipCodeControl
        Me.LbZip = New ZENTEVEL.BsLabel
        Me.LbState = New ZENTEVEL.BsLabel
        Me.TxAddress1 = New ZENTEVEL.bsTextbox
        Me.LbReferring = New ZENTEVEL.BsLabel
        Me.LbSex = New ZENTEVEL.BsLabel
        Me.LbCity = New ZENTEVEL.BsLabel
        Me.ChSignature = New ZENTEVEL.BsCheckBox
        Me.LbAddress1 = New ZENTEVEL.BsLabel
        Me.TxCity = New ZENTEVEL.bsTextbox
        Me.Label18 = New ZENTEVEL.BsLabel
        Me.LbAddress2 = New ZENTEVEL.BsLabel
        Me.CmProvider = New ZENTEVEL.spCmbProvider2
        Me.CmState = New ZENTEVEL.spCmbStates
        Me.TxAddress2 = New ZENTEVEL.bsTextbox
        Me.CmProvRef = New ZENTEVEL.spCmbReferring
        Me.TxConRel = New ZENTEVEL.bsTextbox
        Me.TxContact = New ZENTEVEL.bsTextbox
        Me.LbMaritalStatus = New ZENTEVEL.BsLabel
        Me.LbPhone = New ZENTEVEL.BsLabel
        Me.LbRelation = New ZENTEVEL.BsLabel
        Me.LbEmergencyContact = New ZENTEVEL.BsLabel
        Me.BxTab11 = New ZENTEVEL.spBox
        Me.TxSSN = New ZENTEVEL.bsMask.bsSSNTextBox
        Me.TxDOB = New ZENTEVEL.bsMask.bsDateTextBox
        Me.CmEmpStatus = New ZENTEVEL.spCmbEmploymentStatus
        Me.LBEmploymentStatus = New ZENTEVEL.BsLabel
        Me.CmMarital = New ZENTEVEL.spCmbMaritalStatus
        Me.CmSex = New ZENTEVEL.bsComboBox
        Me.LbSSN = New ZENTEVEL.BsLabel
        Me.LbDOB = New ZENTEVEL.BsLabel
        Me.BxTab21 = New ZENTEVEL.spBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TxGrMidName = New ZENTEVEL.bsTextbox
        Me.LbGrMn = New ZENTEVEL.BsLabel
        Me.btAddIns = New ZENTEVEL.bsBtAdd
        Me.BsLabel1 = New ZENTEVEL.BsLabel
        Me.RbInsuranceNo = New ZENTEVEL.BsRadioButton
        Me.TxGrCity = New ZENTEVEL.bsTextbox
        Me.RbInsuranceYes = New ZENTEVEL.BsRadioButton
        Me.RbGrNo = New ZENTEVEL.BsRadioButton
        Me.GrInsurance = New ZENTEVEL.bsDataGrid
        Me.DataGridTableStyle115 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle112 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle109 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle106 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle103 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle100 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle97 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle94 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle91 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle88 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle85 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle82 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle79 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle76 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle73 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle70 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle67 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle64 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle61 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle58 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle55 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle52 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle49 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle46 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle43 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle40 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle37 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle34 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle31 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle28 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle25 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle22 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle19 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle16 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle13 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle10 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle7 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle4 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.RbGrYes = New ZENTEVEL.BsRadioButton
        Me.BtDelete = New ZENTEVEL.bsBtDelete
        Me.TxGrFirstName = New ZENTEVEL.bsTextbox
        Me.BtEdit = New ZENTEVEL.bsBtEdit
        Me.BxTab22 = New ZENTEVEL.spBox
        Me.LbGuarantor = New ZENTEVEL.BsLabel
        Me.TxGrAddress2 = New ZENTEVEL.bsTextbox
        Me.TxGrLastName = New ZENTEVEL.bsTextbox
        Me.Label2 = New ZENTEVEL.BsLabel
        Me.Label1 = New ZENTEVEL.BsLabel
        Me.Label6 = New ZENTEVEL.BsLabel
        Me.TxGrAddress1 = New ZENTEVEL.bsTextbox
        Me.Label4 = New ZENTEVEL.BsLabel
        Me.Label7 = New ZENTEVEL.BsLabel
        Me.Label3 = New ZENTEVEL.BsLabel
        Me.TxGrZipCode = New ZENTEVEL.spLookUpZipCodeControl
        Me.CmbGrState = New ZENTEVEL.spCmbStates
        Me.Label5 = New ZENTEVEL.BsLabel
        Me.BxTab12 = New ZENTEVEL.spBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.BtPrintNote = New ZENTEVEL.BtPrint
        Me.BtCheckAll = New ZENTEVEL.BtReProcess
        Me.BtPrintDoc = New ZENTEVEL.BtPrint
        Me.BtDocDelete = New ZENTEVEL.bsBtDelete
        Me.BtDocAdd = New ZENTEVEL.bsBtAdd
        Me.BsLabel2 = New ZENTEVEL.BsLabel
        Me.GrDocs = New ZENTEVEL.bsDataGrid
        Me.DataGridTableStyle116 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle113 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle110 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle107 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle104 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle101 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle98 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle95 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle92 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle89 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle86 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle83 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle80 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle77 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle74 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle71 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle68 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle65 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle62 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle59 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle56 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle53 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle50 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle47 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle44 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle41 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle38 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle35 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle32 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle29 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle26 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle23 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle20 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle17 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle14 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle11 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle8 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle5 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle
        Me.BtOpenDoc = New ZENTEVEL.bsBtEdit
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.TxNote = New ZENTEVEL.bsRichTextBox
        Me.BxTab31 = New ZENTEVEL.spBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.BtEditClaims = New ZENTEVEL.bsBtEdit
        Me.BtViewClaims = New ZENTEVEL.bsBtView
        Me.GrClosedClaims = New ZENTEVEL.bsMultilineDataGrid
        Me.DataGridTableStyle117 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle114 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle111 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle108 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle105 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle102 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle99 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle96 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle93 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle90 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle87 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle84 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle81 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle78 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle75 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle72 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle69 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle66 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle63 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle60 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle57 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle54 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle51 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle48 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle45 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle42 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle39 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle36 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle33 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle30 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle27 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle24 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle21 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle18 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle15 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle12 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle9 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle6 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.CmDiag6 = New ZENTEVEL.vsCmDiagnos
        Me.CmDiag5 = New ZENTEVEL.vsCmDiagnos
        Me.Label14 = New System.Windows.Forms.Label
        Me.TxRecall = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxCliaId = New ZENTEVEL.bsTextbox
        Me.Label13 = New System.Windows.Forms.Label
        Me.LbDate = New System.Windows.Forms.Label
        Me.TxLocDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxBox19 = New ZENTEVEL.bsTextbox
        Me.LbBox19 = New System.Windows.Forms.Label
        Me.CmPriorAut = New ZENTEVEL.spCmbPriorAut
        Me.LbPriorAut = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.TxCurIllness = New ZENTEVEL.bsMask.bsDateTextBox
        Me.CmCondition = New ZENTEVEL.spCmbClaimsConditions
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TxLastseen = New ZENTEVEL.bsMask.bsDateTextBox
        Me.CmStates = New ZENTEVEL.spCmbStates
        Me.CmDiag4 = New ZENTEVEL.vsCmDiagnos
        Me.CmDiag3 = New ZENTEVEL.vsCmDiagnos
        Me.CmDiag2 = New ZENTEVEL.vsCmDiagnos
        Me.CmDiag1 = New ZENTEVEL.vsCmDiagnos
        Me.BxTab51 = New ZENTEVEL.spBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.BtSetup = New ZENTEVEL.bsBtSetup
        Me.BsLabel16 = New ZENTEVEL.BsLabel
        Me.BsLabel15 = New ZENTEVEL.BsLabel
        Me.BsLabel14 = New ZENTEVEL.BsLabel
        Me.BsLabel13 = New ZENTEVEL.BsLabel
        Me.TxVisitsLast = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxVisitsFirst = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxNumberCancellation = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxVisitsNumber = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxFloatingCoPay = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxAmountCoPay = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxAmountPat = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxAmountSec = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxAmountPri = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxBilledTotal = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxBilledPatient = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.BsLabel12 = New ZENTEVEL.BsLabel
        Me.BsLabel11 = New ZENTEVEL.BsLabel
        Me.BsLabel10 = New ZENTEVEL.BsLabel
        Me.BsLabel9 = New ZENTEVEL.BsLabel
        Me.BsLabel8 = New ZENTEVEL.BsLabel
        Me.BsLabel7 = New ZENTEVEL.BsLabel
        Me.BsLabel6 = New ZENTEVEL.BsLabel
        Me.BsLabel5 = New ZENTEVEL.BsLabel
        Me.BsLabel4 = New ZENTEVEL.BsLabel
        Me.BsLabel3 = New ZENTEVEL.BsLabel
        Me.SpBox3 = New ZENTEVEL.spBox
        Me.SpBox4 = New ZENTEVEL.spBox
        Me.SpBox5 = New ZENTEVEL.spBox
        Me.SpBox6 = New ZENTEVEL.spBox
        Me.SpBox2 = New ZENTEVEL.spBox
        Me.BtToDoList = New ZENTEVEL.bsBtToDoList(Me.components)
        Me.Bx1 = New ZENTEVEL.spBox
        Me.TxPhone2 = New ZENTEVEL.bsMask.bsTxPhoneExt
        Me.LbWorkPhone = New ZENTEVEL.BsLabel
        Me.TxPhone1 = New ZENTEVEL.bsMask.bsTxPhone
        Me.LbHomePhone = New ZENTEVEL.BsLabel
        Me.TxDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.LbEntryDate = New ZENTEVEL.BsLabel
        Me.TxPan = New ZENTEVEL.bsTextbox
        Me.LbPAN = New ZENTEVEL.BsLabel
        Me.TxMiddleName = New ZENTEVEL.bsTextbox
        Me.TxLastName = New ZENTEVEL.bsTextbox
        Me.LbLastName = New ZENTEVEL.BsLabel
        Me.TxFirstName = New ZENTEVEL.bsTextbox
        Me.LbFirstName = New ZENTEVEL.BsLabel
        Me.LbMn = New ZENTEVEL.BsLabel
        Me.BtAddClaim = New ZENTEVEL.bsBtTbAddClaim
        Me.BtClaims = New ZENTEVEL.bsBtTbClaims
        Me.BtTransactions = New ZENTEVEL.bsBtTbTransactions
        Me.BtPaynAdj = New ZENTEVEL.bsBtTbPaynAdj
        Me.BtCoPay = New ZENTEVEL.bsBtTbCoPay
        Me.CmPatGroup = New ZENTEVEL.spCmbPatGroup
        Me.LbGroup = New ZENTEVEL.BsLabel
        Me.BtSaveAdd = New ZENTEVEL.bsBtSaveAdj
        Me.BtNotes = New ZENTEVEL.bsBtTbNotes
        Me.BtRptSuperBill = New ZENTEVEL.BtPrint
        Me.ChRetire = New ZENTEVEL.BsCheckBox
        Me.LbPatBal = New ZENTEVEL.BsLabel
        Me.LbInsuBal = New ZENTEVEL.BsLabel
        Me.LbOpenClaimsVal = New ZENTEVEL.BsLabel
        Me.LbPatBalVal = New ZENTEVEL.BsLabel
        Me.LbInsuBalVal = New ZENTEVEL.BsLabel
        Me.LbOpenClaims = New ZENTEVEL.BsLabel
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.GrInsurance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.GrDocs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.GrClosedClaims, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(450, 496)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(80, 25)
        Me.BtCancel.TabIndex = 91
        Me.BtCancel.Text = "&Cancel"
        Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtSave
        '
        Me.BtSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSave.Hint = ""
        Me.BtSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSave.Location = New System.Drawing.Point(364, 496)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(80, 25)
        Me.BtSave.TabIndex = 90
        Me.BtSave.Text = "&Save"
        Me.BtSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.TabControl1.HotTrack = True
        Me.TabControl1.ItemSize = New System.Drawing.Size(85, 18)
        Me.TabControl1.Location = New System.Drawing.Point(5, 160)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(525, 330)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 6
        Me.TabControl1.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.BtReferringEdit)
        Me.TabPage1.Controls.Add(Me.BtEmail)
        Me.TabPage1.Controls.Add(Me.TxConPhone)
        Me.TabPage1.Controls.Add(Me.BtProviderEdit)
        Me.TabPage1.Controls.Add(Me.TxZipCode)
        Me.TabPage1.Controls.Add(Me.LbZip)
        Me.TabPage1.Controls.Add(Me.LbState)
        Me.TabPage1.Controls.Add(Me.TxAddress1)
        Me.TabPage1.Controls.Add(Me.LbReferring)
        Me.TabPage1.Controls.Add(Me.LbSex)
        Me.TabPage1.Controls.Add(Me.LbCity)
        Me.TabPage1.Controls.Add(Me.ChSignature)
        Me.TabPage1.Controls.Add(Me.LbAddress1)
        Me.TabPage1.Controls.Add(Me.TxCity)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.LbAddress2)
        Me.TabPage1.Controls.Add(Me.CmProvider)
        Me.TabPage1.Controls.Add(Me.CmState)
        Me.TabPage1.Controls.Add(Me.TxAddress2)
        Me.TabPage1.Controls.Add(Me.CmProvRef)
        Me.TabPage1.Controls.Add(Me.TxConRel)
        Me.TabPage1.Controls.Add(Me.TxContact)
        Me.TabPage1.Controls.Add(Me.LbMaritalStatus)
        Me.TabPage1.Controls.Add(Me.LbPhone)
        Me.TabPage1.Controls.Add(Me.LbRelation)
        Me.TabPage1.Controls.Add(Me.LbEmergencyContact)
        Me.TabPage1.Controls.Add(Me.BxTab11)
        Me.TabPage1.Controls.Add(Me.TxSSN)
        Me.TabPage1.Controls.Add(Me.TxDOB)
        Me.TabPage1.Controls.Add(Me.CmEmpStatus)
        Me.TabPage1.Controls.Add(Me.LBEmploymentStatus)
        Me.TabPage1.Controls.Add(Me.CmMarital)
        Me.TabPage1.Controls.Add(Me.CmSex)
        Me.TabPage1.Controls.Add(Me.LbSSN)
        Me.TabPage1.Controls.Add(Me.LbDOB)
        Me.TabPage1.Controls.Add(Me.BxTab21)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(517, 304)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Demo&graphic"
        '
        'BtReferringEdit
        '
        Me.BtReferringEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtReferringEdit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtReferringEdit.Hint = ""
        Me.BtReferringEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtReferringEdit.Location = New System.Drawing.Point(490, 273)
        Me.BtReferringEdit.Name = "BtReferringEdit"
        Me.BtReferringEdit.Size = New System.Drawing.Size(20, 20)
        Me.BtReferringEdit.TabIndex = 44
        Me.BtReferringEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtReferringEdit.Visible = False
        '
        'BtEmail
        '
        Me.BtEmail.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtEmail.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtEmail.Hint = ""
        Me.BtEmail.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEmail.Location = New System.Drawing.Point(480, 126)
        Me.BtEmail.Name = "BtEmail"
        Me.BtEmail.Size = New System.Drawing.Size(22, 22)
        Me.BtEmail.TabIndex = 29
        Me.BtEmail.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxConPhone
        '
        Me.TxConPhone.ExcludeMaskFromValue = False
        Me.TxConPhone.Location = New System.Drawing.Point(410, 27)
        Me.TxConPhone.MaxLength = 30
        Me.TxConPhone.Name = "TxConPhone"
        Me.TxConPhone.Size = New System.Drawing.Size(85, 20)
        Me.TxConPhone.TabIndex = 26
        Me.TxConPhone.Text = "(   )    -    "
        Me.TxConPhone.Value = ""
        '
        'BtProviderEdit
        '
        Me.BtProviderEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtProviderEdit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtProviderEdit.Hint = ""
        Me.BtProviderEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtProviderEdit.Location = New System.Drawing.Point(236, 274)
        Me.BtProviderEdit.Name = "BtProviderEdit"
        Me.BtProviderEdit.Size = New System.Drawing.Size(20, 20)
        Me.BtProviderEdit.TabIndex = 42
        Me.BtProviderEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtProviderEdit.Visible = False
        '
        'TxZipCode
        '
        Me.TxZipCode.IsGreenEmptyAlways = False
        Me.TxZipCode.IsMandatory = False
        Me.TxZipCode.IsReadOnly = False
        Me.TxZipCode.Location = New System.Drawing.Point(90, 77)
        Me.TxZipCode.Name = "TxZipCode"
        Me.TxZipCode.Size = New System.Drawing.Size(135, 20)
        Me.TxZipCode.TabIndex = 23
        Me.TxZipCode.TextExt = ""
        Me.TxZipCode.Value = 0
        '
        'LbZip
        '
        Me.LbZip.Location = New System.Drawing.Point(15, 77)
        Me.LbZip.Name = "LbZip"
        Me.LbZip.Size = New System.Drawing.Size(35, 20)
        Me.LbZip.TabIndex = 0
        Me.LbZip.Text = "Zip"
        Me.LbZip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbState
        '
        Me.LbState.Location = New System.Drawing.Point(15, 127)
        Me.LbState.Name = "LbState"
        Me.LbState.Size = New System.Drawing.Size(35, 20)
        Me.LbState.TabIndex = 0
        Me.LbState.Text = "State"
        Me.LbState.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxAddress1
        '
        Me.TxAddress1.IsGreenEmptyAlways = False
        Me.TxAddress1.IsMandatory = False
        Me.TxAddress1.Location = New System.Drawing.Point(90, 27)
        Me.TxAddress1.MaxLength = 30
        Me.TxAddress1.Name = "TxAddress1"
        Me.TxAddress1.Size = New System.Drawing.Size(240, 20)
        Me.TxAddress1.TabIndex = 21
        '
        'LbReferring
        '
        Me.LbReferring.Location = New System.Drawing.Point(262, 272)
        Me.LbReferring.Name = "LbReferring"
        Me.LbReferring.Size = New System.Drawing.Size(54, 20)
        Me.LbReferring.TabIndex = 0
        Me.LbReferring.Text = "Referring"
        Me.LbReferring.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbSex
        '
        Me.LbSex.Location = New System.Drawing.Point(336, 175)
        Me.LbSex.Name = "LbSex"
        Me.LbSex.Size = New System.Drawing.Size(30, 20)
        Me.LbSex.TabIndex = 0
        Me.LbSex.Text = "Sex"
        Me.LbSex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbCity
        '
        Me.LbCity.Location = New System.Drawing.Point(15, 102)
        Me.LbCity.Name = "LbCity"
        Me.LbCity.Size = New System.Drawing.Size(40, 20)
        Me.LbCity.TabIndex = 0
        Me.LbCity.Text = "City"
        Me.LbCity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChSignature
        '
        Me.ChSignature.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChSignature.Location = New System.Drawing.Point(271, 235)
        Me.ChSignature.Name = "ChSignature"
        Me.ChSignature.Size = New System.Drawing.Size(120, 24)
        Me.ChSignature.TabIndex = 36
        Me.ChSignature.Text = "Signature on File?"
        '
        'LbAddress1
        '
        Me.LbAddress1.Location = New System.Drawing.Point(15, 27)
        Me.LbAddress1.Name = "LbAddress1"
        Me.LbAddress1.Size = New System.Drawing.Size(65, 20)
        Me.LbAddress1.TabIndex = 0
        Me.LbAddress1.Text = "Address 1"
        Me.LbAddress1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCity
        '
        Me.TxCity.IsGreenEmptyAlways = False
        Me.TxCity.IsMandatory = False
        Me.TxCity.Location = New System.Drawing.Point(90, 102)
        Me.TxCity.MaxLength = 30
        Me.TxCity.Name = "TxCity"
        Me.TxCity.Size = New System.Drawing.Size(150, 20)
        Me.TxCity.TabIndex = 24
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(6, 273)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(50, 20)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Provider"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbAddress2
        '
        Me.LbAddress2.Location = New System.Drawing.Point(15, 52)
        Me.LbAddress2.Name = "LbAddress2"
        Me.LbAddress2.Size = New System.Drawing.Size(60, 20)
        Me.LbAddress2.TabIndex = 0
        Me.LbAddress2.Text = "Address 2"
        Me.LbAddress2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmProvider
        '
        Me.CmProvider.AllowAddItem = False
        Me.CmProvider.AllowAllProviders = False
        Me.CmProvider.AllowDrop = True
        Me.CmProvider.AllowEditItem = False
        Me.CmProvider.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmProvider.IntegralHeight = False
        Me.CmProvider.IsGreenEmptyAlways = False
        Me.CmProvider.IsMandatory = False
        Me.CmProvider.ItemHeight = 15
        Me.CmProvider.Location = New System.Drawing.Point(60, 273)
        Me.CmProvider.Name = "CmProvider"
        Me.CmProvider.Size = New System.Drawing.Size(170, 21)
        Me.CmProvider.TabIndex = 41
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
        Me.CmState.ItemHeight = 15
        Me.CmState.Location = New System.Drawing.Point(90, 127)
        Me.CmState.Name = "CmState"
        Me.CmState.Size = New System.Drawing.Size(50, 21)
        Me.CmState.TabIndex = 25
        '
        'TxAddress2
        '
        Me.TxAddress2.IsGreenEmptyAlways = False
        Me.TxAddress2.IsMandatory = False
        Me.TxAddress2.Location = New System.Drawing.Point(90, 52)
        Me.TxAddress2.MaxLength = 30
        Me.TxAddress2.Name = "TxAddress2"
        Me.TxAddress2.Size = New System.Drawing.Size(240, 20)
        Me.TxAddress2.TabIndex = 22
        '
        'CmProvRef
        '
        Me.CmProvRef.AllowAddItem = True
        Me.CmProvRef.AllowAllProviders = False
        Me.CmProvRef.AllowDrop = True
        Me.CmProvRef.AllowEditItem = False
        Me.CmProvRef.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmProvRef.IntegralHeight = False
        Me.CmProvRef.IsGreenEmptyAlways = False
        Me.CmProvRef.IsMandatory = False
        Me.CmProvRef.ItemHeight = 15
        Me.CmProvRef.Location = New System.Drawing.Point(316, 273)
        Me.CmProvRef.Name = "CmProvRef"
        Me.CmProvRef.Size = New System.Drawing.Size(170, 21)
        Me.CmProvRef.TabIndex = 43
        '
        'TxConRel
        '
        Me.TxConRel.IsGreenEmptyAlways = False
        Me.TxConRel.IsMandatory = False
        Me.TxConRel.Location = New System.Drawing.Point(290, 102)
        Me.TxConRel.MaxLength = 35
        Me.TxConRel.Name = "TxConRel"
        Me.TxConRel.Size = New System.Drawing.Size(210, 20)
        Me.TxConRel.TabIndex = 27
        '
        'TxContact
        '
        Me.TxContact.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxContact.IsGreenEmptyAlways = False
        Me.TxContact.IsMandatory = False
        Me.TxContact.Location = New System.Drawing.Point(290, 127)
        Me.TxContact.MaxLength = 40
        Me.TxContact.Name = "TxContact"
        Me.TxContact.Size = New System.Drawing.Size(185, 20)
        Me.TxContact.TabIndex = 28
        '
        'LbMaritalStatus
        '
        Me.LbMaritalStatus.Location = New System.Drawing.Point(16, 235)
        Me.LbMaritalStatus.Name = "LbMaritalStatus"
        Me.LbMaritalStatus.Size = New System.Drawing.Size(74, 20)
        Me.LbMaritalStatus.TabIndex = 0
        Me.LbMaritalStatus.Text = "Marital Status"
        Me.LbMaritalStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbPhone
        '
        Me.LbPhone.Location = New System.Drawing.Point(345, 27)
        Me.LbPhone.Name = "LbPhone"
        Me.LbPhone.Size = New System.Drawing.Size(65, 20)
        Me.LbPhone.TabIndex = 0
        Me.LbPhone.Text = "Cell Phone"
        Me.LbPhone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbRelation
        '
        Me.LbRelation.Location = New System.Drawing.Point(245, 102)
        Me.LbRelation.Name = "LbRelation"
        Me.LbRelation.Size = New System.Drawing.Size(45, 20)
        Me.LbRelation.TabIndex = 0
        Me.LbRelation.Text = "Lawyer"
        Me.LbRelation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbEmergencyContact
        '
        Me.LbEmergencyContact.Location = New System.Drawing.Point(255, 127)
        Me.LbEmergencyContact.Name = "LbEmergencyContact"
        Me.LbEmergencyContact.Size = New System.Drawing.Size(35, 20)
        Me.LbEmergencyContact.TabIndex = 0
        Me.LbEmergencyContact.Text = "Email"
        Me.LbEmergencyContact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BxTab11
        '
        Me.BxTab11.Location = New System.Drawing.Point(5, 10)
        Me.BxTab11.Name = "BxTab11"
        Me.BxTab11.Size = New System.Drawing.Size(505, 145)
        Me.BxTab11.TabIndex = 0
        Me.BxTab11.TabStop = False
        '
        'TxSSN
        '
        Me.TxSSN.ExcludeMaskFromValue = True
        Me.TxSSN.Location = New System.Drawing.Point(90, 175)
        Me.TxSSN.MaxLength = 30
        Me.TxSSN.Name = "TxSSN"
        Me.TxSSN.Size = New System.Drawing.Size(95, 20)
        Me.TxSSN.TabIndex = 31
        Me.TxSSN.Text = "000-00-0000"
        Me.TxSSN.Value = ""
        '
        'TxDOB
        '
        Me.TxDOB.ExcludeMaskFromValue = False
        Me.TxDOB.IsGreenEmptyAlways = False
        Me.TxDOB.IsMandatory = False
        Me.TxDOB.Location = New System.Drawing.Point(90, 205)
        Me.TxDOB.MaxLength = 30
        Me.TxDOB.Name = "TxDOB"
        Me.TxDOB.Size = New System.Drawing.Size(70, 20)
        Me.TxDOB.TabIndex = 32
        Me.TxDOB.Text = "01/28/2004"
        Me.TxDOB.Value = New Date(2004, 1, 28, 16, 43, 38, 703)
        '
        'CmEmpStatus
        '
        Me.CmEmpStatus.AllowAddItem = False
        Me.CmEmpStatus.AllowAllProviders = False
        Me.CmEmpStatus.AllowDrop = True
        Me.CmEmpStatus.AllowEditItem = False
        Me.CmEmpStatus.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmEmpStatus.IntegralHeight = False
        Me.CmEmpStatus.IsGreenEmptyAlways = False
        Me.CmEmpStatus.IsMandatory = False
        Me.CmEmpStatus.ItemHeight = 15
        Me.CmEmpStatus.Location = New System.Drawing.Point(376, 205)
        Me.CmEmpStatus.Name = "CmEmpStatus"
        Me.CmEmpStatus.Size = New System.Drawing.Size(125, 21)
        Me.CmEmpStatus.TabIndex = 35
        '
        'LBEmploymentStatus
        '
        Me.LBEmploymentStatus.Location = New System.Drawing.Point(266, 205)
        Me.LBEmploymentStatus.Name = "LBEmploymentStatus"
        Me.LBEmploymentStatus.Size = New System.Drawing.Size(105, 20)
        Me.LBEmploymentStatus.TabIndex = 0
        Me.LBEmploymentStatus.Text = "Employment Status"
        Me.LBEmploymentStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmMarital
        '
        Me.CmMarital.AllowAddItem = False
        Me.CmMarital.AllowAllProviders = False
        Me.CmMarital.AllowDrop = True
        Me.CmMarital.AllowEditItem = False
        Me.CmMarital.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmMarital.IntegralHeight = False
        Me.CmMarital.IsGreenEmptyAlways = False
        Me.CmMarital.IsMandatory = False
        Me.CmMarital.ItemHeight = 15
        Me.CmMarital.Location = New System.Drawing.Point(90, 235)
        Me.CmMarital.Name = "CmMarital"
        Me.CmMarital.Size = New System.Drawing.Size(115, 21)
        Me.CmMarital.TabIndex = 33
        '
        'CmSex
        '
        Me.CmSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmSex.IsGreenEmptyAlways = False
        Me.CmSex.IsMandatory = False
        Me.CmSex.ItemHeight = 13
        Me.CmSex.Location = New System.Drawing.Point(376, 175)
        Me.CmSex.Name = "CmSex"
        Me.CmSex.Size = New System.Drawing.Size(40, 21)
        Me.CmSex.TabIndex = 34
        '
        'LbSSN
        '
        Me.LbSSN.Location = New System.Drawing.Point(16, 175)
        Me.LbSSN.Name = "LbSSN"
        Me.LbSSN.Size = New System.Drawing.Size(40, 20)
        Me.LbSSN.TabIndex = 0
        Me.LbSSN.Text = "SSN"
        Me.LbSSN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbDOB
        '
        Me.LbDOB.Location = New System.Drawing.Point(16, 205)
        Me.LbDOB.Name = "LbDOB"
        Me.LbDOB.Size = New System.Drawing.Size(50, 20)
        Me.LbDOB.TabIndex = 0
        Me.LbDOB.Text = "D.O.B."
        Me.LbDOB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BxTab21
        '
        Me.BxTab21.Location = New System.Drawing.Point(5, 165)
        Me.BxTab21.Name = "BxTab21"
        Me.BxTab21.Size = New System.Drawing.Size(505, 105)
        Me.BxTab21.TabIndex = 0
        Me.BxTab21.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TxGrMidName)
        Me.TabPage2.Controls.Add(Me.LbGrMn)
        Me.TabPage2.Controls.Add(Me.btAddIns)
        Me.TabPage2.Controls.Add(Me.BsLabel1)
        Me.TabPage2.Controls.Add(Me.RbInsuranceNo)
        Me.TabPage2.Controls.Add(Me.TxGrCity)
        Me.TabPage2.Controls.Add(Me.RbInsuranceYes)
        Me.TabPage2.Controls.Add(Me.RbGrNo)
        Me.TabPage2.Controls.Add(Me.GrInsurance)
        Me.TabPage2.Controls.Add(Me.RbGrYes)
        Me.TabPage2.Controls.Add(Me.BtDelete)
        Me.TabPage2.Controls.Add(Me.TxGrFirstName)
        Me.TabPage2.Controls.Add(Me.BtEdit)
        Me.TabPage2.Controls.Add(Me.BxTab22)
        Me.TabPage2.Controls.Add(Me.LbGuarantor)
        Me.TabPage2.Controls.Add(Me.TxGrAddress2)
        Me.TabPage2.Controls.Add(Me.TxGrLastName)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.TxGrAddress1)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.TxGrZipCode)
        Me.TabPage2.Controls.Add(Me.CmbGrState)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.BxTab12)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(517, 304)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "&Insurance"
        '
        'TxGrMidName
        '
        Me.TxGrMidName.IsGreenEmptyAlways = False
        Me.TxGrMidName.IsMandatory = False
        Me.TxGrMidName.Location = New System.Drawing.Point(86, 270)
        Me.TxGrMidName.MaxLength = 30
        Me.TxGrMidName.Name = "TxGrMidName"
        Me.TxGrMidName.Size = New System.Drawing.Size(20, 20)
        Me.TxGrMidName.TabIndex = 64
        '
        'LbGrMn
        '
        Me.LbGrMn.Location = New System.Drawing.Point(52, 269)
        Me.LbGrMn.Name = "LbGrMn"
        Me.LbGrMn.Size = New System.Drawing.Size(25, 20)
        Me.LbGrMn.TabIndex = 63
        Me.LbGrMn.Text = "MI"
        Me.LbGrMn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btAddIns
        '
        Me.btAddIns.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.btAddIns.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btAddIns.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btAddIns.Hint = ""
        Me.btAddIns.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btAddIns.Location = New System.Drawing.Point(410, 48)
        Me.btAddIns.Name = "btAddIns"
        Me.btAddIns.Size = New System.Drawing.Size(90, 25)
        Me.btAddIns.TabIndex = 62
        Me.btAddIns.Text = "Add"
        Me.btAddIns.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BsLabel1
        '
        Me.BsLabel1.Location = New System.Drawing.Point(15, 5)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(55, 15)
        Me.BsLabel1.TabIndex = 0
        Me.BsLabel1.Text = "Insurance"
        Me.BsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RbInsuranceNo
        '
        Me.RbInsuranceNo.AutoCheck = False
        Me.RbInsuranceNo.Location = New System.Drawing.Point(105, 23)
        Me.RbInsuranceNo.Name = "RbInsuranceNo"
        Me.RbInsuranceNo.Size = New System.Drawing.Size(95, 20)
        Me.RbInsuranceNo.TabIndex = 12
        Me.RbInsuranceNo.Text = "Patient Pay"
        '
        'TxGrCity
        '
        Me.TxGrCity.IsGreenEmptyAlways = False
        Me.TxGrCity.IsMandatory = False
        Me.TxGrCity.Location = New System.Drawing.Point(337, 241)
        Me.TxGrCity.MaxLength = 30
        Me.TxGrCity.Name = "TxGrCity"
        Me.TxGrCity.Size = New System.Drawing.Size(165, 20)
        Me.TxGrCity.TabIndex = 28
        '
        'RbInsuranceYes
        '
        Me.RbInsuranceYes.AutoCheck = False
        Me.RbInsuranceYes.Location = New System.Drawing.Point(20, 23)
        Me.RbInsuranceYes.Name = "RbInsuranceYes"
        Me.RbInsuranceYes.Size = New System.Drawing.Size(80, 20)
        Me.RbInsuranceYes.TabIndex = 11
        Me.RbInsuranceYes.Text = "Insurance"
        '
        'RbGrNo
        '
        Me.RbGrNo.AutoCheck = False
        Me.RbGrNo.Location = New System.Drawing.Point(130, 168)
        Me.RbGrNo.Name = "RbGrNo"
        Me.RbGrNo.Size = New System.Drawing.Size(45, 20)
        Me.RbGrNo.TabIndex = 22
        Me.RbGrNo.Text = "No"
        '
        'GrInsurance
        '
        Me.GrInsurance.BackgroundColor = System.Drawing.SystemColors.Window
        Me.GrInsurance.CaptionVisible = False
        Me.GrInsurance.DataMember = ""
        Me.GrInsurance.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.GrInsurance.Location = New System.Drawing.Point(15, 48)
        Me.GrInsurance.Name = "GrInsurance"
        Me.GrInsurance.ReadOnly = True
        Me.GrInsurance.Size = New System.Drawing.Size(390, 90)
        Me.GrInsurance.TabIndex = 13
        Me.GrInsurance.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle115, Me.DataGridTableStyle112, Me.DataGridTableStyle109, Me.DataGridTableStyle106, Me.DataGridTableStyle103, Me.DataGridTableStyle100, Me.DataGridTableStyle97, Me.DataGridTableStyle94, Me.DataGridTableStyle91, Me.DataGridTableStyle88, Me.DataGridTableStyle85, Me.DataGridTableStyle82, Me.DataGridTableStyle79, Me.DataGridTableStyle76, Me.DataGridTableStyle73, Me.DataGridTableStyle70, Me.DataGridTableStyle67, Me.DataGridTableStyle64, Me.DataGridTableStyle61, Me.DataGridTableStyle58, Me.DataGridTableStyle55, Me.DataGridTableStyle52, Me.DataGridTableStyle49, Me.DataGridTableStyle46, Me.DataGridTableStyle43, Me.DataGridTableStyle40, Me.DataGridTableStyle37, Me.DataGridTableStyle34, Me.DataGridTableStyle31, Me.DataGridTableStyle28, Me.DataGridTableStyle25, Me.DataGridTableStyle22, Me.DataGridTableStyle19, Me.DataGridTableStyle16, Me.DataGridTableStyle13, Me.DataGridTableStyle10, Me.DataGridTableStyle7, Me.DataGridTableStyle4, Me.DataGridTableStyle1})
        Me.GrInsurance.TabStop = False
        Me.GrInsurance.TopRowIndex = -1
        '
        'DataGridTableStyle115
        '
        Me.DataGridTableStyle115.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle115.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle115.RowHeadersVisible = False
        '
        'DataGridTableStyle112
        '
        Me.DataGridTableStyle112.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle112.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle112.RowHeadersVisible = False
        '
        'DataGridTableStyle109
        '
        Me.DataGridTableStyle109.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle109.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle109.RowHeadersVisible = False
        '
        'DataGridTableStyle106
        '
        Me.DataGridTableStyle106.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle106.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle106.RowHeadersVisible = False
        '
        'DataGridTableStyle103
        '
        Me.DataGridTableStyle103.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle103.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle103.RowHeadersVisible = False
        '
        'DataGridTableStyle100
        '
        Me.DataGridTableStyle100.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle100.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle100.RowHeadersVisible = False
        '
        'DataGridTableStyle97
        '
        Me.DataGridTableStyle97.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle97.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle97.RowHeadersVisible = False
        '
        'DataGridTableStyle94
        '
        Me.DataGridTableStyle94.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle94.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle94.RowHeadersVisible = False
        '
        'DataGridTableStyle91
        '
        Me.DataGridTableStyle91.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle91.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle91.RowHeadersVisible = False
        '
        'DataGridTableStyle88
        '
        Me.DataGridTableStyle88.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle88.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle88.RowHeadersVisible = False
        '
        'DataGridTableStyle85
        '
        Me.DataGridTableStyle85.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle85.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle85.RowHeadersVisible = False
        '
        'DataGridTableStyle82
        '
        Me.DataGridTableStyle82.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle82.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle82.RowHeadersVisible = False
        '
        'DataGridTableStyle79
        '
        Me.DataGridTableStyle79.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle79.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle79.RowHeadersVisible = False
        '
        'DataGridTableStyle76
        '
        Me.DataGridTableStyle76.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle76.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle76.RowHeadersVisible = False
        '
        'DataGridTableStyle73
        '
        Me.DataGridTableStyle73.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle73.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle73.RowHeadersVisible = False
        '
        'DataGridTableStyle70
        '
        Me.DataGridTableStyle70.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle70.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle70.RowHeadersVisible = False
        '
        'DataGridTableStyle67
        '
        Me.DataGridTableStyle67.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle67.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle67.RowHeadersVisible = False
        '
        'DataGridTableStyle64
        '
        Me.DataGridTableStyle64.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle64.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle64.RowHeadersVisible = False
        '
        'DataGridTableStyle61
        '
        Me.DataGridTableStyle61.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle61.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle61.RowHeadersVisible = False
        '
        'DataGridTableStyle58
        '
        Me.DataGridTableStyle58.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle58.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle58.RowHeadersVisible = False
        '
        'DataGridTableStyle55
        '
        Me.DataGridTableStyle55.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle55.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle55.RowHeadersVisible = False
        '
        'DataGridTableStyle52
        '
        Me.DataGridTableStyle52.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle52.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle52.RowHeadersVisible = False
        '
        'DataGridTableStyle49
        '
        Me.DataGridTableStyle49.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle49.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle49.RowHeadersVisible = False
        '
        'DataGridTableStyle46
        '
        Me.DataGridTableStyle46.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle46.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle46.RowHeadersVisible = False
        '
        'DataGridTableStyle43
        '
        Me.DataGridTableStyle43.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle43.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle43.RowHeadersVisible = False
        '
        'DataGridTableStyle40
        '
        Me.DataGridTableStyle40.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle40.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle40.RowHeadersVisible = False
        '
        'DataGridTableStyle37
        '
        Me.DataGridTableStyle37.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle37.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle37.RowHeadersVisible = False
        '
        'DataGridTableStyle34
        '
        Me.DataGridTableStyle34.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle34.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle34.RowHeadersVisible = False
        '
        'DataGridTableStyle31
        '
        Me.DataGridTableStyle31.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle31.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle31.RowHeadersVisible = False
        '
        'DataGridTableStyle28
        '
        Me.DataGridTableStyle28.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle28.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle28.RowHeadersVisible = False
        '
        'DataGridTableStyle25
        '
        Me.DataGridTableStyle25.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle25.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle25.RowHeadersVisible = False
        '
        'DataGridTableStyle22
        '
        Me.DataGridTableStyle22.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle22.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle22.RowHeadersVisible = False
        '
        'DataGridTableStyle19
        '
        Me.DataGridTableStyle19.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle19.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle19.RowHeadersVisible = False
        '
        'DataGridTableStyle16
        '
        Me.DataGridTableStyle16.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle16.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle16.RowHeadersVisible = False
        '
        'DataGridTableStyle13
        '
        Me.DataGridTableStyle13.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle13.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle13.RowHeadersVisible = False
        '
        'DataGridTableStyle10
        '
        Me.DataGridTableStyle10.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle10.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle10.RowHeadersVisible = False
        '
        'DataGridTableStyle7
        '
        Me.DataGridTableStyle7.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle7.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle7.RowHeadersVisible = False
        '
        'DataGridTableStyle4
        '
        Me.DataGridTableStyle4.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle4.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle4.RowHeadersVisible = False
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.GrInsurance
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.RowHeadersVisible = False
        '
        'RbGrYes
        '
        Me.RbGrYes.AutoCheck = False
        Me.RbGrYes.Location = New System.Drawing.Point(85, 168)
        Me.RbGrYes.Name = "RbGrYes"
        Me.RbGrYes.Size = New System.Drawing.Size(45, 20)
        Me.RbGrYes.TabIndex = 21
        Me.RbGrYes.Text = "Yes"
        '
        'BtDelete
        '
        Me.BtDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtDelete.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtDelete.Hint = ""
        Me.BtDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtDelete.Location = New System.Drawing.Point(410, 113)
        Me.BtDelete.Name = "BtDelete"
        Me.BtDelete.Size = New System.Drawing.Size(90, 25)
        Me.BtDelete.TabIndex = 15
        Me.BtDelete.Text = "Delete"
        Me.BtDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxGrFirstName
        '
        Me.TxGrFirstName.IsGreenEmptyAlways = False
        Me.TxGrFirstName.IsMandatory = False
        Me.TxGrFirstName.Location = New System.Drawing.Point(86, 243)
        Me.TxGrFirstName.MaxLength = 30
        Me.TxGrFirstName.Name = "TxGrFirstName"
        Me.TxGrFirstName.Size = New System.Drawing.Size(165, 20)
        Me.TxGrFirstName.TabIndex = 24
        '
        'BtEdit
        '
        Me.BtEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtEdit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtEdit.Hint = ""
        Me.BtEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEdit.Location = New System.Drawing.Point(411, 82)
        Me.BtEdit.Name = "BtEdit"
        Me.BtEdit.Size = New System.Drawing.Size(90, 25)
        Me.BtEdit.TabIndex = 14
        Me.BtEdit.Text = "Edit"
        Me.BtEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BxTab22
        '
        Me.BxTab22.Location = New System.Drawing.Point(5, 15)
        Me.BxTab22.Name = "BxTab22"
        Me.BxTab22.Size = New System.Drawing.Size(505, 130)
        Me.BxTab22.TabIndex = 0
        Me.BxTab22.TabStop = False
        '
        'LbGuarantor
        '
        Me.LbGuarantor.Location = New System.Drawing.Point(15, 167)
        Me.LbGuarantor.Name = "LbGuarantor"
        Me.LbGuarantor.Size = New System.Drawing.Size(65, 20)
        Me.LbGuarantor.TabIndex = 0
        Me.LbGuarantor.Text = "Guarantor"
        Me.LbGuarantor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxGrAddress2
        '
        Me.TxGrAddress2.IsGreenEmptyAlways = False
        Me.TxGrAddress2.IsMandatory = False
        Me.TxGrAddress2.Location = New System.Drawing.Point(336, 193)
        Me.TxGrAddress2.MaxLength = 30
        Me.TxGrAddress2.Name = "TxGrAddress2"
        Me.TxGrAddress2.Size = New System.Drawing.Size(165, 20)
        Me.TxGrAddress2.TabIndex = 26
        '
        'TxGrLastName
        '
        Me.TxGrLastName.IsGreenEmptyAlways = False
        Me.TxGrLastName.IsMandatory = False
        Me.TxGrLastName.Location = New System.Drawing.Point(86, 218)
        Me.TxGrLastName.MaxLength = 30
        Me.TxGrLastName.Name = "TxGrLastName"
        Me.TxGrLastName.Size = New System.Drawing.Size(165, 20)
        Me.TxGrLastName.TabIndex = 23
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(271, 193)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Address 2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(271, 168)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Address 1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(15, 198)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Last Name / Company"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxGrAddress1
        '
        Me.TxGrAddress1.IsGreenEmptyAlways = False
        Me.TxGrAddress1.IsMandatory = False
        Me.TxGrAddress1.Location = New System.Drawing.Point(336, 168)
        Me.TxGrAddress1.MaxLength = 30
        Me.TxGrAddress1.Name = "TxGrAddress1"
        Me.TxGrAddress1.Size = New System.Drawing.Size(165, 20)
        Me.TxGrAddress1.TabIndex = 25
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(271, 243)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "City"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(15, 243)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 20)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "First Name"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(271, 218)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Zip"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxGrZipCode
        '
        Me.TxGrZipCode.IsGreenEmptyAlways = False
        Me.TxGrZipCode.IsMandatory = False
        Me.TxGrZipCode.IsReadOnly = False
        Me.TxGrZipCode.Location = New System.Drawing.Point(336, 218)
        Me.TxGrZipCode.Name = "TxGrZipCode"
        Me.TxGrZipCode.Size = New System.Drawing.Size(135, 20)
        Me.TxGrZipCode.TabIndex = 27
        Me.TxGrZipCode.TextExt = ""
        Me.TxGrZipCode.Value = 0
        '
        'CmbGrState
        '
        Me.CmbGrState.AllowAddItem = False
        Me.CmbGrState.AllowAllProviders = False
        Me.CmbGrState.AllowDrop = True
        Me.CmbGrState.AllowEditItem = False
        Me.CmbGrState.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmbGrState.IntegralHeight = False
        Me.CmbGrState.IsGreenEmptyAlways = False
        Me.CmbGrState.IsMandatory = False
        Me.CmbGrState.ItemHeight = 15
        Me.CmbGrState.Location = New System.Drawing.Point(336, 268)
        Me.CmbGrState.Name = "CmbGrState"
        Me.CmbGrState.Size = New System.Drawing.Size(50, 21)
        Me.CmbGrState.TabIndex = 29
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(271, 268)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "State"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BxTab12
        '
        Me.BxTab12.Location = New System.Drawing.Point(5, 155)
        Me.BxTab12.Name = "BxTab12"
        Me.BxTab12.Size = New System.Drawing.Size(505, 145)
        Me.BxTab12.TabIndex = 0
        Me.BxTab12.TabStop = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.BtPrintNote)
        Me.TabPage3.Controls.Add(Me.BtCheckAll)
        Me.TabPage3.Controls.Add(Me.BtPrintDoc)
        Me.TabPage3.Controls.Add(Me.BtDocDelete)
        Me.TabPage3.Controls.Add(Me.BtDocAdd)
        Me.TabPage3.Controls.Add(Me.BsLabel2)
        Me.TabPage3.Controls.Add(Me.GrDocs)
        Me.TabPage3.Controls.Add(Me.BtOpenDoc)
        Me.TabPage3.Controls.Add(Me.SpBox1)
        Me.TabPage3.Controls.Add(Me.TxNote)
        Me.TabPage3.Controls.Add(Me.BxTab31)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(517, 304)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "&Files"
        '
        'BtPrintNote
        '
        Me.BtPrintNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtPrintNote.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtPrintNote.Hint = ""
        Me.BtPrintNote.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtPrintNote.Location = New System.Drawing.Point(427, 122)
        Me.BtPrintNote.Name = "BtPrintNote"
        Me.BtPrintNote.Size = New System.Drawing.Size(80, 22)
        Me.BtPrintNote.TabIndex = 109
        Me.BtPrintNote.Text = "Print"
        Me.BtPrintNote.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtCheckAll
        '
        Me.BtCheckAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCheckAll.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtCheckAll.Hint = ""
        Me.BtCheckAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCheckAll.Location = New System.Drawing.Point(405, 264)
        Me.BtCheckAll.Name = "BtCheckAll"
        Me.BtCheckAll.Size = New System.Drawing.Size(96, 25)
        Me.BtCheckAll.TabIndex = 108
        Me.BtCheckAll.Text = "Check All"
        Me.BtCheckAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtPrintDoc
        '
        Me.BtPrintDoc.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtPrintDoc.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtPrintDoc.Hint = ""
        Me.BtPrintDoc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtPrintDoc.Location = New System.Drawing.Point(301, 264)
        Me.BtPrintDoc.Name = "BtPrintDoc"
        Me.BtPrintDoc.Size = New System.Drawing.Size(90, 25)
        Me.BtPrintDoc.TabIndex = 94
        Me.BtPrintDoc.Text = "Print"
        Me.BtPrintDoc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtDocDelete
        '
        Me.BtDocDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtDocDelete.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtDocDelete.Hint = ""
        Me.BtDocDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtDocDelete.Location = New System.Drawing.Point(205, 264)
        Me.BtDocDelete.Name = "BtDocDelete"
        Me.BtDocDelete.Size = New System.Drawing.Size(90, 25)
        Me.BtDocDelete.TabIndex = 42
        Me.BtDocDelete.Text = "Delete"
        Me.BtDocDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtDocAdd
        '
        Me.BtDocAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtDocAdd.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtDocAdd.Hint = ""
        Me.BtDocAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtDocAdd.Location = New System.Drawing.Point(110, 264)
        Me.BtDocAdd.Name = "BtDocAdd"
        Me.BtDocAdd.Size = New System.Drawing.Size(90, 25)
        Me.BtDocAdd.TabIndex = 41
        Me.BtDocAdd.Text = "Attach"
        Me.BtDocAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BsLabel2
        '
        Me.BsLabel2.Location = New System.Drawing.Point(16, 130)
        Me.BsLabel2.Name = "BsLabel2"
        Me.BsLabel2.Size = New System.Drawing.Size(64, 20)
        Me.BsLabel2.TabIndex = 40
        Me.BsLabel2.Text = "Documents"
        Me.BsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GrDocs
        '
        Me.GrDocs.BackgroundColor = System.Drawing.SystemColors.Control
        Me.GrDocs.CaptionVisible = False
        Me.GrDocs.DataMember = ""
        Me.GrDocs.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.GrDocs.Location = New System.Drawing.Point(16, 154)
        Me.GrDocs.Name = "GrDocs"
        Me.GrDocs.ReadOnly = True
        Me.GrDocs.Size = New System.Drawing.Size(485, 105)
        Me.GrDocs.TabIndex = 38
        Me.GrDocs.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle116, Me.DataGridTableStyle113, Me.DataGridTableStyle110, Me.DataGridTableStyle107, Me.DataGridTableStyle104, Me.DataGridTableStyle101, Me.DataGridTableStyle98, Me.DataGridTableStyle95, Me.DataGridTableStyle92, Me.DataGridTableStyle89, Me.DataGridTableStyle86, Me.DataGridTableStyle83, Me.DataGridTableStyle80, Me.DataGridTableStyle77, Me.DataGridTableStyle74, Me.DataGridTableStyle71, Me.DataGridTableStyle68, Me.DataGridTableStyle65, Me.DataGridTableStyle62, Me.DataGridTableStyle59, Me.DataGridTableStyle56, Me.DataGridTableStyle53, Me.DataGridTableStyle50, Me.DataGridTableStyle47, Me.DataGridTableStyle44, Me.DataGridTableStyle41, Me.DataGridTableStyle38, Me.DataGridTableStyle35, Me.DataGridTableStyle32, Me.DataGridTableStyle29, Me.DataGridTableStyle26, Me.DataGridTableStyle23, Me.DataGridTableStyle20, Me.DataGridTableStyle17, Me.DataGridTableStyle14, Me.DataGridTableStyle11, Me.DataGridTableStyle8, Me.DataGridTableStyle5, Me.DataGridTableStyle3})
        Me.GrDocs.TabStop = False
        Me.GrDocs.TopRowIndex = -1
        '
        'DataGridTableStyle116
        '
        Me.DataGridTableStyle116.DataGrid = Me.GrDocs
        Me.DataGridTableStyle116.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle116.RowHeadersVisible = False
        '
        'DataGridTableStyle113
        '
        Me.DataGridTableStyle113.DataGrid = Me.GrDocs
        Me.DataGridTableStyle113.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle113.RowHeadersVisible = False
        '
        'DataGridTableStyle110
        '
        Me.DataGridTableStyle110.DataGrid = Me.GrDocs
        Me.DataGridTableStyle110.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle110.RowHeadersVisible = False
        '
        'DataGridTableStyle107
        '
        Me.DataGridTableStyle107.DataGrid = Me.GrDocs
        Me.DataGridTableStyle107.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle107.RowHeadersVisible = False
        '
        'DataGridTableStyle104
        '
        Me.DataGridTableStyle104.DataGrid = Me.GrDocs
        Me.DataGridTableStyle104.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle104.RowHeadersVisible = False
        '
        'DataGridTableStyle101
        '
        Me.DataGridTableStyle101.DataGrid = Me.GrDocs
        Me.DataGridTableStyle101.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle101.RowHeadersVisible = False
        '
        'DataGridTableStyle98
        '
        Me.DataGridTableStyle98.DataGrid = Me.GrDocs
        Me.DataGridTableStyle98.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle98.RowHeadersVisible = False
        '
        'DataGridTableStyle95
        '
        Me.DataGridTableStyle95.DataGrid = Me.GrDocs
        Me.DataGridTableStyle95.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle95.RowHeadersVisible = False
        '
        'DataGridTableStyle92
        '
        Me.DataGridTableStyle92.DataGrid = Me.GrDocs
        Me.DataGridTableStyle92.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle92.RowHeadersVisible = False
        '
        'DataGridTableStyle89
        '
        Me.DataGridTableStyle89.DataGrid = Me.GrDocs
        Me.DataGridTableStyle89.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle89.RowHeadersVisible = False
        '
        'DataGridTableStyle86
        '
        Me.DataGridTableStyle86.DataGrid = Me.GrDocs
        Me.DataGridTableStyle86.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle86.RowHeadersVisible = False
        '
        'DataGridTableStyle83
        '
        Me.DataGridTableStyle83.DataGrid = Me.GrDocs
        Me.DataGridTableStyle83.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle83.RowHeadersVisible = False
        '
        'DataGridTableStyle80
        '
        Me.DataGridTableStyle80.DataGrid = Me.GrDocs
        Me.DataGridTableStyle80.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle80.RowHeadersVisible = False
        '
        'DataGridTableStyle77
        '
        Me.DataGridTableStyle77.DataGrid = Me.GrDocs
        Me.DataGridTableStyle77.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle77.RowHeadersVisible = False
        '
        'DataGridTableStyle74
        '
        Me.DataGridTableStyle74.DataGrid = Me.GrDocs
        Me.DataGridTableStyle74.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle74.RowHeadersVisible = False
        '
        'DataGridTableStyle71
        '
        Me.DataGridTableStyle71.DataGrid = Me.GrDocs
        Me.DataGridTableStyle71.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle71.RowHeadersVisible = False
        '
        'DataGridTableStyle68
        '
        Me.DataGridTableStyle68.DataGrid = Me.GrDocs
        Me.DataGridTableStyle68.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle68.RowHeadersVisible = False
        '
        'DataGridTableStyle65
        '
        Me.DataGridTableStyle65.DataGrid = Me.GrDocs
        Me.DataGridTableStyle65.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle65.RowHeadersVisible = False
        '
        'DataGridTableStyle62
        '
        Me.DataGridTableStyle62.DataGrid = Me.GrDocs
        Me.DataGridTableStyle62.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle62.RowHeadersVisible = False
        '
        'DataGridTableStyle59
        '
        Me.DataGridTableStyle59.DataGrid = Me.GrDocs
        Me.DataGridTableStyle59.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle59.RowHeadersVisible = False
        '
        'DataGridTableStyle56
        '
        Me.DataGridTableStyle56.DataGrid = Me.GrDocs
        Me.DataGridTableStyle56.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle56.RowHeadersVisible = False
        '
        'DataGridTableStyle53
        '
        Me.DataGridTableStyle53.DataGrid = Me.GrDocs
        Me.DataGridTableStyle53.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle53.RowHeadersVisible = False
        '
        'DataGridTableStyle50
        '
        Me.DataGridTableStyle50.DataGrid = Me.GrDocs
        Me.DataGridTableStyle50.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle50.RowHeadersVisible = False
        '
        'DataGridTableStyle47
        '
        Me.DataGridTableStyle47.DataGrid = Me.GrDocs
        Me.DataGridTableStyle47.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle47.RowHeadersVisible = False
        '
        'DataGridTableStyle44
        '
        Me.DataGridTableStyle44.DataGrid = Me.GrDocs
        Me.DataGridTableStyle44.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle44.RowHeadersVisible = False
        '
        'DataGridTableStyle41
        '
        Me.DataGridTableStyle41.DataGrid = Me.GrDocs
        Me.DataGridTableStyle41.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle41.RowHeadersVisible = False
        '
        'DataGridTableStyle38
        '
        Me.DataGridTableStyle38.DataGrid = Me.GrDocs
        Me.DataGridTableStyle38.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle38.RowHeadersVisible = False
        '
        'DataGridTableStyle35
        '
        Me.DataGridTableStyle35.DataGrid = Me.GrDocs
        Me.DataGridTableStyle35.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle35.RowHeadersVisible = False
        '
        'DataGridTableStyle32
        '
        Me.DataGridTableStyle32.DataGrid = Me.GrDocs
        Me.DataGridTableStyle32.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle32.RowHeadersVisible = False
        '
        'DataGridTableStyle29
        '
        Me.DataGridTableStyle29.DataGrid = Me.GrDocs
        Me.DataGridTableStyle29.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle29.RowHeadersVisible = False
        '
        'DataGridTableStyle26
        '
        Me.DataGridTableStyle26.DataGrid = Me.GrDocs
        Me.DataGridTableStyle26.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle26.RowHeadersVisible = False
        '
        'DataGridTableStyle23
        '
        Me.DataGridTableStyle23.DataGrid = Me.GrDocs
        Me.DataGridTableStyle23.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle23.RowHeadersVisible = False
        '
        'DataGridTableStyle20
        '
        Me.DataGridTableStyle20.DataGrid = Me.GrDocs
        Me.DataGridTableStyle20.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle20.RowHeadersVisible = False
        '
        'DataGridTableStyle17
        '
        Me.DataGridTableStyle17.DataGrid = Me.GrDocs
        Me.DataGridTableStyle17.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle17.RowHeadersVisible = False
        '
        'DataGridTableStyle14
        '
        Me.DataGridTableStyle14.DataGrid = Me.GrDocs
        Me.DataGridTableStyle14.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle14.RowHeadersVisible = False
        '
        'DataGridTableStyle11
        '
        Me.DataGridTableStyle11.DataGrid = Me.GrDocs
        Me.DataGridTableStyle11.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle11.RowHeadersVisible = False
        '
        'DataGridTableStyle8
        '
        Me.DataGridTableStyle8.DataGrid = Me.GrDocs
        Me.DataGridTableStyle8.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle8.RowHeadersVisible = False
        '
        'DataGridTableStyle5
        '
        Me.DataGridTableStyle5.DataGrid = Me.GrDocs
        Me.DataGridTableStyle5.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle5.RowHeadersVisible = False
        '
        'DataGridTableStyle3
        '
        Me.DataGridTableStyle3.DataGrid = Me.GrDocs
        Me.DataGridTableStyle3.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle3.RowHeadersVisible = False
        '
        'BtOpenDoc
        '
        Me.BtOpenDoc.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtOpenDoc.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtOpenDoc.Hint = ""
        Me.BtOpenDoc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtOpenDoc.Location = New System.Drawing.Point(15, 264)
        Me.BtOpenDoc.Name = "BtOpenDoc"
        Me.BtOpenDoc.Size = New System.Drawing.Size(90, 25)
        Me.BtOpenDoc.TabIndex = 39
        Me.BtOpenDoc.Text = "Open"
        Me.BtOpenDoc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 146)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(505, 153)
        Me.SpBox1.TabIndex = 37
        Me.SpBox1.TabStop = False
        '
        'TxNote
        '
        Me.TxNote.AcceptsTab = True
        Me.TxNote.Location = New System.Drawing.Point(15, 16)
        Me.TxNote.Name = "TxNote"
        Me.TxNote.Size = New System.Drawing.Size(485, 95)
        Me.TxNote.TabIndex = 11
        Me.TxNote.Text = ""
        '
        'BxTab31
        '
        Me.BxTab31.Location = New System.Drawing.Point(5, 6)
        Me.BxTab31.Name = "BxTab31"
        Me.BxTab31.Size = New System.Drawing.Size(505, 115)
        Me.BxTab31.TabIndex = 2
        Me.BxTab31.TabStop = False
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.BtEditClaims)
        Me.TabPage4.Controls.Add(Me.BtViewClaims)
        Me.TabPage4.Controls.Add(Me.GrClosedClaims)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(517, 304)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "C&losed Claims"
        '
        'BtEditClaims
        '
        Me.BtEditClaims.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtEditClaims.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtEditClaims.Hint = ""
        Me.BtEditClaims.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEditClaims.Location = New System.Drawing.Point(5, 10)
        Me.BtEditClaims.Name = "BtEditClaims"
        Me.BtEditClaims.Size = New System.Drawing.Size(70, 25)
        Me.BtEditClaims.TabIndex = 12
        Me.BtEditClaims.Text = "&Edit"
        Me.BtEditClaims.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtViewClaims
        '
        Me.BtViewClaims.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtViewClaims.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtViewClaims.Hint = ""
        Me.BtViewClaims.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtViewClaims.Location = New System.Drawing.Point(5, 10)
        Me.BtViewClaims.Name = "BtViewClaims"
        Me.BtViewClaims.Size = New System.Drawing.Size(70, 25)
        Me.BtViewClaims.TabIndex = 13
        Me.BtViewClaims.Text = "&View"
        Me.BtViewClaims.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GrClosedClaims
        '
        Me.GrClosedClaims.BackgroundColor = System.Drawing.SystemColors.Window
        Me.GrClosedClaims.CaptionVisible = False
        Me.GrClosedClaims.DataMember = ""
        Me.GrClosedClaims.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.GrClosedClaims.Location = New System.Drawing.Point(78, 5)
        Me.GrClosedClaims.Name = "GrClosedClaims"
        Me.GrClosedClaims.ReadOnly = True
        Me.GrClosedClaims.Size = New System.Drawing.Size(432, 295)
        Me.GrClosedClaims.TabIndex = 11
        Me.GrClosedClaims.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle117, Me.DataGridTableStyle114, Me.DataGridTableStyle111, Me.DataGridTableStyle108, Me.DataGridTableStyle105, Me.DataGridTableStyle102, Me.DataGridTableStyle99, Me.DataGridTableStyle96, Me.DataGridTableStyle93, Me.DataGridTableStyle90, Me.DataGridTableStyle87, Me.DataGridTableStyle84, Me.DataGridTableStyle81, Me.DataGridTableStyle78, Me.DataGridTableStyle75, Me.DataGridTableStyle72, Me.DataGridTableStyle69, Me.DataGridTableStyle66, Me.DataGridTableStyle63, Me.DataGridTableStyle60, Me.DataGridTableStyle57, Me.DataGridTableStyle54, Me.DataGridTableStyle51, Me.DataGridTableStyle48, Me.DataGridTableStyle45, Me.DataGridTableStyle42, Me.DataGridTableStyle39, Me.DataGridTableStyle36, Me.DataGridTableStyle33, Me.DataGridTableStyle30, Me.DataGridTableStyle27, Me.DataGridTableStyle24, Me.DataGridTableStyle21, Me.DataGridTableStyle18, Me.DataGridTableStyle15, Me.DataGridTableStyle12, Me.DataGridTableStyle9, Me.DataGridTableStyle6, Me.DataGridTableStyle2})
        Me.GrClosedClaims.TabStop = False
        Me.GrClosedClaims.TopRowIndex = -1
        '
        'DataGridTableStyle117
        '
        Me.DataGridTableStyle117.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle117.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle117.RowHeadersVisible = False
        '
        'DataGridTableStyle114
        '
        Me.DataGridTableStyle114.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle114.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle114.RowHeadersVisible = False
        '
        'DataGridTableStyle111
        '
        Me.DataGridTableStyle111.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle111.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle111.RowHeadersVisible = False
        '
        'DataGridTableStyle108
        '
        Me.DataGridTableStyle108.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle108.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle108.RowHeadersVisible = False
        '
        'DataGridTableStyle105
        '
        Me.DataGridTableStyle105.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle105.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle105.RowHeadersVisible = False
        '
        'DataGridTableStyle102
        '
        Me.DataGridTableStyle102.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle102.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle102.RowHeadersVisible = False
        '
        'DataGridTableStyle99
        '
        Me.DataGridTableStyle99.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle99.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle99.RowHeadersVisible = False
        '
        'DataGridTableStyle96
        '
        Me.DataGridTableStyle96.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle96.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle96.RowHeadersVisible = False
        '
        'DataGridTableStyle93
        '
        Me.DataGridTableStyle93.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle93.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle93.RowHeadersVisible = False
        '
        'DataGridTableStyle90
        '
        Me.DataGridTableStyle90.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle90.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle90.RowHeadersVisible = False
        '
        'DataGridTableStyle87
        '
        Me.DataGridTableStyle87.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle87.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle87.RowHeadersVisible = False
        '
        'DataGridTableStyle84
        '
        Me.DataGridTableStyle84.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle84.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle84.RowHeadersVisible = False
        '
        'DataGridTableStyle81
        '
        Me.DataGridTableStyle81.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle81.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle81.RowHeadersVisible = False
        '
        'DataGridTableStyle78
        '
        Me.DataGridTableStyle78.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle78.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle78.RowHeadersVisible = False
        '
        'DataGridTableStyle75
        '
        Me.DataGridTableStyle75.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle75.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle75.RowHeadersVisible = False
        '
        'DataGridTableStyle72
        '
        Me.DataGridTableStyle72.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle72.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle72.RowHeadersVisible = False
        '
        'DataGridTableStyle69
        '
        Me.DataGridTableStyle69.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle69.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle69.RowHeadersVisible = False
        '
        'DataGridTableStyle66
        '
        Me.DataGridTableStyle66.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle66.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle66.RowHeadersVisible = False
        '
        'DataGridTableStyle63
        '
        Me.DataGridTableStyle63.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle63.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle63.RowHeadersVisible = False
        '
        'DataGridTableStyle60
        '
        Me.DataGridTableStyle60.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle60.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle60.RowHeadersVisible = False
        '
        'DataGridTableStyle57
        '
        Me.DataGridTableStyle57.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle57.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle57.RowHeadersVisible = False
        '
        'DataGridTableStyle54
        '
        Me.DataGridTableStyle54.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle54.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle54.RowHeadersVisible = False
        '
        'DataGridTableStyle51
        '
        Me.DataGridTableStyle51.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle51.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle51.RowHeadersVisible = False
        '
        'DataGridTableStyle48
        '
        Me.DataGridTableStyle48.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle48.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle48.RowHeadersVisible = False
        '
        'DataGridTableStyle45
        '
        Me.DataGridTableStyle45.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle45.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle45.RowHeadersVisible = False
        '
        'DataGridTableStyle42
        '
        Me.DataGridTableStyle42.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle42.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle42.RowHeadersVisible = False
        '
        'DataGridTableStyle39
        '
        Me.DataGridTableStyle39.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle39.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle39.RowHeadersVisible = False
        '
        'DataGridTableStyle36
        '
        Me.DataGridTableStyle36.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle36.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle36.RowHeadersVisible = False
        '
        'DataGridTableStyle33
        '
        Me.DataGridTableStyle33.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle33.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle33.RowHeadersVisible = False
        '
        'DataGridTableStyle30
        '
        Me.DataGridTableStyle30.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle30.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle30.RowHeadersVisible = False
        '
        'DataGridTableStyle27
        '
        Me.DataGridTableStyle27.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle27.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle27.RowHeadersVisible = False
        '
        'DataGridTableStyle24
        '
        Me.DataGridTableStyle24.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle24.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle24.RowHeadersVisible = False
        '
        'DataGridTableStyle21
        '
        Me.DataGridTableStyle21.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle21.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle21.RowHeadersVisible = False
        '
        'DataGridTableStyle18
        '
        Me.DataGridTableStyle18.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle18.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle18.RowHeadersVisible = False
        '
        'DataGridTableStyle15
        '
        Me.DataGridTableStyle15.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle15.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle15.RowHeadersVisible = False
        '
        'DataGridTableStyle12
        '
        Me.DataGridTableStyle12.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle12.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle12.RowHeadersVisible = False
        '
        'DataGridTableStyle9
        '
        Me.DataGridTableStyle9.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle9.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle9.RowHeadersVisible = False
        '
        'DataGridTableStyle6
        '
        Me.DataGridTableStyle6.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle6.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle6.RowHeadersVisible = False
        '
        'DataGridTableStyle2
        '
        Me.DataGridTableStyle2.DataGrid = Me.GrClosedClaims
        Me.DataGridTableStyle2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle2.RowHeadersVisible = False
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label21)
        Me.TabPage5.Controls.Add(Me.Label20)
        Me.TabPage5.Controls.Add(Me.Label19)
        Me.TabPage5.Controls.Add(Me.Label17)
        Me.TabPage5.Controls.Add(Me.Label16)
        Me.TabPage5.Controls.Add(Me.Label15)
        Me.TabPage5.Controls.Add(Me.CmDiag6)
        Me.TabPage5.Controls.Add(Me.CmDiag5)
        Me.TabPage5.Controls.Add(Me.Label14)
        Me.TabPage5.Controls.Add(Me.TxRecall)
        Me.TabPage5.Controls.Add(Me.TxCliaId)
        Me.TabPage5.Controls.Add(Me.Label13)
        Me.TabPage5.Controls.Add(Me.LbDate)
        Me.TabPage5.Controls.Add(Me.TxLocDate)
        Me.TabPage5.Controls.Add(Me.TxBox19)
        Me.TabPage5.Controls.Add(Me.LbBox19)
        Me.TabPage5.Controls.Add(Me.CmPriorAut)
        Me.TabPage5.Controls.Add(Me.LbPriorAut)
        Me.TabPage5.Controls.Add(Me.Label12)
        Me.TabPage5.Controls.Add(Me.TxCurIllness)
        Me.TabPage5.Controls.Add(Me.CmCondition)
        Me.TabPage5.Controls.Add(Me.Label11)
        Me.TabPage5.Controls.Add(Me.Label10)
        Me.TabPage5.Controls.Add(Me.Label9)
        Me.TabPage5.Controls.Add(Me.Label8)
        Me.TabPage5.Controls.Add(Me.TxLastseen)
        Me.TabPage5.Controls.Add(Me.CmStates)
        Me.TabPage5.Controls.Add(Me.CmDiag4)
        Me.TabPage5.Controls.Add(Me.CmDiag3)
        Me.TabPage5.Controls.Add(Me.CmDiag2)
        Me.TabPage5.Controls.Add(Me.CmDiag1)
        Me.TabPage5.Controls.Add(Me.BxTab51)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(517, 304)
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "Defaults"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(355, 55)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(13, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "6"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(230, 55)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(13, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "5"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(105, 55)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(13, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "4"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(355, 25)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(13, 13)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "3"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(230, 25)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(13, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "2"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(105, 25)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(13, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "1"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmDiag6
        '
        Me.CmDiag6.AllowDrop = True
        Me.CmDiag6.Location = New System.Drawing.Point(370, 50)
        Me.CmDiag6.Name = "CmDiag6"
        Me.CmDiag6.Size = New System.Drawing.Size(105, 21)
        Me.CmDiag6.TabIndex = 16
        Me.CmDiag6.Value = 0
        '
        'CmDiag5
        '
        Me.CmDiag5.AllowDrop = True
        Me.CmDiag5.Location = New System.Drawing.Point(245, 50)
        Me.CmDiag5.Name = "CmDiag5"
        Me.CmDiag5.Size = New System.Drawing.Size(105, 21)
        Me.CmDiag5.TabIndex = 15
        Me.CmDiag5.Value = 0
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(15, 200)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(85, 23)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Recall"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxRecall
        '
        Me.TxRecall.ExcludeMaskFromValue = False
        Me.TxRecall.IsGreenEmptyAlways = False
        Me.TxRecall.IsMandatory = False
        Me.TxRecall.Location = New System.Drawing.Point(120, 200)
        Me.TxRecall.Name = "TxRecall"
        Me.TxRecall.Size = New System.Drawing.Size(70, 20)
        Me.TxRecall.TabIndex = 23
        Me.TxRecall.Text = "07/26/2005"
        Me.TxRecall.Value = New Date(2005, 7, 26, 0, 49, 28, 578)
        '
        'TxCliaId
        '
        Me.TxCliaId.IsGreenEmptyAlways = False
        Me.TxCliaId.IsMandatory = False
        Me.TxCliaId.Location = New System.Drawing.Point(120, 170)
        Me.TxCliaId.MaxLength = 30
        Me.TxCliaId.Name = "TxCliaId"
        Me.TxCliaId.Size = New System.Drawing.Size(140, 20)
        Me.TxCliaId.TabIndex = 22
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(15, 170)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 23)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "CLIA ID#"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbDate
        '
        Me.LbDate.Location = New System.Drawing.Point(220, 110)
        Me.LbDate.Name = "LbDate"
        Me.LbDate.Size = New System.Drawing.Size(35, 23)
        Me.LbDate.TabIndex = 0
        Me.LbDate.Text = "Date"
        Me.LbDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxLocDate
        '
        Me.TxLocDate.ExcludeMaskFromValue = False
        Me.TxLocDate.IsGreenEmptyAlways = False
        Me.TxLocDate.IsMandatory = False
        Me.TxLocDate.Location = New System.Drawing.Point(260, 110)
        Me.TxLocDate.Name = "TxLocDate"
        Me.TxLocDate.Size = New System.Drawing.Size(70, 20)
        Me.TxLocDate.TabIndex = 19
        Me.TxLocDate.Text = "07/26/2005"
        Me.TxLocDate.Value = New Date(2005, 7, 26, 0, 49, 28, 578)
        '
        'TxBox19
        '
        Me.TxBox19.IsGreenEmptyAlways = False
        Me.TxBox19.IsMandatory = False
        Me.TxBox19.Location = New System.Drawing.Point(120, 260)
        Me.TxBox19.MaxLength = 45
        Me.TxBox19.Name = "TxBox19"
        Me.TxBox19.Size = New System.Drawing.Size(250, 20)
        Me.TxBox19.TabIndex = 25
        '
        'LbBox19
        '
        Me.LbBox19.Location = New System.Drawing.Point(15, 260)
        Me.LbBox19.Name = "LbBox19"
        Me.LbBox19.Size = New System.Drawing.Size(65, 23)
        Me.LbBox19.TabIndex = 0
        Me.LbBox19.Text = "Box 19"
        Me.LbBox19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmPriorAut
        '
        Me.CmPriorAut.AllowAddItem = False
        Me.CmPriorAut.AllowAllProviders = False
        Me.CmPriorAut.AllowDrop = True
        Me.CmPriorAut.AllowEditItem = True
        Me.CmPriorAut.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmPriorAut.FormattingEnabled = True
        Me.CmPriorAut.IntegralHeight = False
        Me.CmPriorAut.Location = New System.Drawing.Point(120, 230)
        Me.CmPriorAut.Name = "CmPriorAut"
        Me.CmPriorAut.Size = New System.Drawing.Size(210, 21)
        Me.CmPriorAut.TabIndex = 24
        '
        'LbPriorAut
        '
        Me.LbPriorAut.Location = New System.Drawing.Point(15, 230)
        Me.LbPriorAut.Name = "LbPriorAut"
        Me.LbPriorAut.Size = New System.Drawing.Size(100, 23)
        Me.LbPriorAut.TabIndex = 0
        Me.LbPriorAut.Text = "Prior Authorization"
        Me.LbPriorAut.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(275, 140)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(85, 23)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Current Illness"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCurIllness
        '
        Me.TxCurIllness.ExcludeMaskFromValue = False
        Me.TxCurIllness.IsGreenEmptyAlways = False
        Me.TxCurIllness.IsMandatory = False
        Me.TxCurIllness.Location = New System.Drawing.Point(380, 140)
        Me.TxCurIllness.Name = "TxCurIllness"
        Me.TxCurIllness.Size = New System.Drawing.Size(70, 20)
        Me.TxCurIllness.TabIndex = 21
        Me.TxCurIllness.Text = "07/26/2005"
        Me.TxCurIllness.Value = New Date(2005, 7, 26, 0, 49, 28, 578)
        '
        'CmCondition
        '
        Me.CmCondition.AllowAddItem = False
        Me.CmCondition.AllowAllProviders = False
        Me.CmCondition.AllowDrop = True
        Me.CmCondition.AllowEditItem = False
        Me.CmCondition.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmCondition.IntegralHeight = False
        Me.CmCondition.IsGreenEmptyAlways = False
        Me.CmCondition.IsMandatory = False
        Me.CmCondition.Location = New System.Drawing.Point(120, 80)
        Me.CmCondition.Name = "CmCondition"
        Me.CmCondition.Size = New System.Drawing.Size(165, 21)
        Me.CmCondition.TabIndex = 17
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(15, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 23)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Diagnosis"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(15, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(105, 23)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Condition related to"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(15, 140)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(85, 23)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Date last Seen"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(15, 110)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 23)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Which State"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxLastseen
        '
        Me.TxLastseen.ExcludeMaskFromValue = False
        Me.TxLastseen.IsGreenEmptyAlways = False
        Me.TxLastseen.IsMandatory = False
        Me.TxLastseen.Location = New System.Drawing.Point(120, 140)
        Me.TxLastseen.Name = "TxLastseen"
        Me.TxLastseen.Size = New System.Drawing.Size(70, 20)
        Me.TxLastseen.TabIndex = 20
        Me.TxLastseen.Text = "07/26/2005"
        Me.TxLastseen.Value = New Date(2005, 7, 26, 0, 49, 28, 578)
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
        Me.CmStates.Location = New System.Drawing.Point(120, 110)
        Me.CmStates.Name = "CmStates"
        Me.CmStates.Size = New System.Drawing.Size(75, 21)
        Me.CmStates.TabIndex = 18
        '
        'CmDiag4
        '
        Me.CmDiag4.AllowDrop = True
        Me.CmDiag4.Location = New System.Drawing.Point(120, 50)
        Me.CmDiag4.Name = "CmDiag4"
        Me.CmDiag4.Size = New System.Drawing.Size(105, 21)
        Me.CmDiag4.TabIndex = 14
        Me.CmDiag4.Value = 0
        '
        'CmDiag3
        '
        Me.CmDiag3.AllowDrop = True
        Me.CmDiag3.Location = New System.Drawing.Point(370, 20)
        Me.CmDiag3.Name = "CmDiag3"
        Me.CmDiag3.Size = New System.Drawing.Size(105, 21)
        Me.CmDiag3.TabIndex = 13
        Me.CmDiag3.Value = 0
        '
        'CmDiag2
        '
        Me.CmDiag2.AllowDrop = True
        Me.CmDiag2.Location = New System.Drawing.Point(245, 20)
        Me.CmDiag2.Name = "CmDiag2"
        Me.CmDiag2.Size = New System.Drawing.Size(105, 21)
        Me.CmDiag2.TabIndex = 12
        Me.CmDiag2.Value = 0
        '
        'CmDiag1
        '
        Me.CmDiag1.AllowDrop = True
        Me.CmDiag1.Location = New System.Drawing.Point(120, 20)
        Me.CmDiag1.Name = "CmDiag1"
        Me.CmDiag1.Size = New System.Drawing.Size(105, 21)
        Me.CmDiag1.TabIndex = 11
        Me.CmDiag1.Value = 0
        '
        'BxTab51
        '
        Me.BxTab51.Location = New System.Drawing.Point(5, 10)
        Me.BxTab51.Name = "BxTab51"
        Me.BxTab51.Size = New System.Drawing.Size(505, 290)
        Me.BxTab51.TabIndex = 0
        Me.BxTab51.TabStop = False
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.BtSetup)
        Me.TabPage6.Controls.Add(Me.BsLabel16)
        Me.TabPage6.Controls.Add(Me.BsLabel15)
        Me.TabPage6.Controls.Add(Me.BsLabel14)
        Me.TabPage6.Controls.Add(Me.BsLabel13)
        Me.TabPage6.Controls.Add(Me.TxVisitsLast)
        Me.TabPage6.Controls.Add(Me.TxVisitsFirst)
        Me.TabPage6.Controls.Add(Me.TxNumberCancellation)
        Me.TabPage6.Controls.Add(Me.TxVisitsNumber)
        Me.TabPage6.Controls.Add(Me.TxFloatingCoPay)
        Me.TabPage6.Controls.Add(Me.TxAmountCoPay)
        Me.TabPage6.Controls.Add(Me.TxAmountPat)
        Me.TabPage6.Controls.Add(Me.TxAmountSec)
        Me.TabPage6.Controls.Add(Me.TxAmountPri)
        Me.TabPage6.Controls.Add(Me.TxBilledTotal)
        Me.TabPage6.Controls.Add(Me.TxBilledPatient)
        Me.TabPage6.Controls.Add(Me.BsLabel12)
        Me.TabPage6.Controls.Add(Me.BsLabel11)
        Me.TabPage6.Controls.Add(Me.BsLabel10)
        Me.TabPage6.Controls.Add(Me.BsLabel9)
        Me.TabPage6.Controls.Add(Me.BsLabel8)
        Me.TabPage6.Controls.Add(Me.BsLabel7)
        Me.TabPage6.Controls.Add(Me.BsLabel6)
        Me.TabPage6.Controls.Add(Me.BsLabel5)
        Me.TabPage6.Controls.Add(Me.BsLabel4)
        Me.TabPage6.Controls.Add(Me.BsLabel3)
        Me.TabPage6.Controls.Add(Me.SpBox3)
        Me.TabPage6.Controls.Add(Me.SpBox4)
        Me.TabPage6.Controls.Add(Me.SpBox5)
        Me.TabPage6.Controls.Add(Me.SpBox6)
        Me.TabPage6.Controls.Add(Me.SpBox2)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(517, 304)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "S&ummary"
        '
        'BtSetup
        '
        Me.BtSetup.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSetup.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSetup.Hint = ""
        Me.BtSetup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSetup.Location = New System.Drawing.Point(400, 253)
        Me.BtSetup.Name = "BtSetup"
        Me.BtSetup.Size = New System.Drawing.Size(90, 25)
        Me.BtSetup.TabIndex = 81
        Me.BtSetup.Text = "Setup"
        Me.BtSetup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtSetup.Visible = False
        '
        'BsLabel16
        '
        Me.BsLabel16.Location = New System.Drawing.Point(200, 255)
        Me.BsLabel16.Name = "BsLabel16"
        Me.BsLabel16.Size = New System.Drawing.Size(139, 20)
        Me.BsLabel16.TabIndex = 0
        Me.BsLabel16.Text = "Number of Cancellations"
        Me.BsLabel16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel15
        '
        Me.BsLabel15.Location = New System.Drawing.Point(25, 255)
        Me.BsLabel15.Name = "BsLabel15"
        Me.BsLabel15.Size = New System.Drawing.Size(85, 20)
        Me.BsLabel15.TabIndex = 0
        Me.BsLabel15.Text = "Floating Credit"
        Me.BsLabel15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel14
        '
        Me.BsLabel14.Location = New System.Drawing.Point(305, 190)
        Me.BsLabel14.Name = "BsLabel14"
        Me.BsLabel14.Size = New System.Drawing.Size(60, 20)
        Me.BsLabel14.TabIndex = 0
        Me.BsLabel14.Text = "Last Visit"
        Me.BsLabel14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel13
        '
        Me.BsLabel13.Location = New System.Drawing.Point(165, 190)
        Me.BsLabel13.Name = "BsLabel13"
        Me.BsLabel13.Size = New System.Drawing.Size(55, 20)
        Me.BsLabel13.TabIndex = 0
        Me.BsLabel13.Text = "First Visit"
        Me.BsLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxVisitsLast
        '
        Me.TxVisitsLast.ExcludeMaskFromValue = False
        Me.TxVisitsLast.IsGreenEmptyAlways = False
        Me.TxVisitsLast.IsMandatory = False
        Me.TxVisitsLast.Location = New System.Drawing.Point(365, 190)
        Me.TxVisitsLast.Name = "TxVisitsLast"
        Me.TxVisitsLast.ReadOnly = True
        Me.TxVisitsLast.Size = New System.Drawing.Size(70, 20)
        Me.TxVisitsLast.TabIndex = 39
        Me.TxVisitsLast.Text = "  /  /    "
        Me.TxVisitsLast.Value = New Date(1899, 12, 30, 0, 0, 0, 0)
        '
        'TxVisitsFirst
        '
        Me.TxVisitsFirst.ExcludeMaskFromValue = False
        Me.TxVisitsFirst.IsGreenEmptyAlways = False
        Me.TxVisitsFirst.IsMandatory = False
        Me.TxVisitsFirst.Location = New System.Drawing.Point(225, 190)
        Me.TxVisitsFirst.Name = "TxVisitsFirst"
        Me.TxVisitsFirst.ReadOnly = True
        Me.TxVisitsFirst.Size = New System.Drawing.Size(70, 20)
        Me.TxVisitsFirst.TabIndex = 38
        Me.TxVisitsFirst.Text = "  /  /    "
        Me.TxVisitsFirst.Value = New Date(1899, 12, 30, 0, 0, 0, 0)
        '
        'TxNumberCancellation
        '
        Me.TxNumberCancellation.ExcludeMaskFromValue = False
        Me.TxNumberCancellation.InputMask = "#0"
        Me.TxNumberCancellation.Location = New System.Drawing.Point(340, 253)
        Me.TxNumberCancellation.Name = "TxNumberCancellation"
        Me.TxNumberCancellation.ReadOnly = True
        Me.TxNumberCancellation.Size = New System.Drawing.Size(40, 20)
        Me.TxNumberCancellation.TabIndex = 41
        Me.TxNumberCancellation.Text = " 0"
        Me.TxNumberCancellation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxNumberCancellation.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxVisitsNumber
        '
        Me.TxVisitsNumber.ExcludeMaskFromValue = False
        Me.TxVisitsNumber.InputMask = "#0"
        Me.TxVisitsNumber.Location = New System.Drawing.Point(110, 190)
        Me.TxVisitsNumber.Name = "TxVisitsNumber"
        Me.TxVisitsNumber.ReadOnly = True
        Me.TxVisitsNumber.Size = New System.Drawing.Size(40, 20)
        Me.TxVisitsNumber.TabIndex = 37
        Me.TxVisitsNumber.Text = " 0"
        Me.TxVisitsNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxVisitsNumber.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxFloatingCoPay
        '
        Me.TxFloatingCoPay.ExcludeMaskFromValue = False
        Me.TxFloatingCoPay.InputMask = "######0.00"
        Me.TxFloatingCoPay.Location = New System.Drawing.Point(115, 255)
        Me.TxFloatingCoPay.Name = "TxFloatingCoPay"
        Me.TxFloatingCoPay.ReadOnly = True
        Me.TxFloatingCoPay.Size = New System.Drawing.Size(70, 20)
        Me.TxFloatingCoPay.TabIndex = 40
        Me.TxFloatingCoPay.Text = "      0.00"
        Me.TxFloatingCoPay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxFloatingCoPay.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxAmountCoPay
        '
        Me.TxAmountCoPay.ExcludeMaskFromValue = False
        Me.TxAmountCoPay.InputMask = "######0.00"
        Me.TxAmountCoPay.Location = New System.Drawing.Point(225, 125)
        Me.TxAmountCoPay.Name = "TxAmountCoPay"
        Me.TxAmountCoPay.ReadOnly = True
        Me.TxAmountCoPay.Size = New System.Drawing.Size(70, 20)
        Me.TxAmountCoPay.TabIndex = 36
        Me.TxAmountCoPay.Text = "      0.00"
        Me.TxAmountCoPay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxAmountCoPay.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxAmountPat
        '
        Me.TxAmountPat.ExcludeMaskFromValue = False
        Me.TxAmountPat.InputMask = "######0.00"
        Me.TxAmountPat.Location = New System.Drawing.Point(225, 95)
        Me.TxAmountPat.Name = "TxAmountPat"
        Me.TxAmountPat.ReadOnly = True
        Me.TxAmountPat.Size = New System.Drawing.Size(70, 20)
        Me.TxAmountPat.TabIndex = 34
        Me.TxAmountPat.Text = "      0.00"
        Me.TxAmountPat.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxAmountPat.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxAmountSec
        '
        Me.TxAmountSec.ExcludeMaskFromValue = False
        Me.TxAmountSec.InputMask = "######0.00"
        Me.TxAmountSec.Location = New System.Drawing.Point(90, 125)
        Me.TxAmountSec.Name = "TxAmountSec"
        Me.TxAmountSec.ReadOnly = True
        Me.TxAmountSec.Size = New System.Drawing.Size(70, 20)
        Me.TxAmountSec.TabIndex = 35
        Me.TxAmountSec.Text = "      0.00"
        Me.TxAmountSec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxAmountSec.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxAmountPri
        '
        Me.TxAmountPri.ExcludeMaskFromValue = False
        Me.TxAmountPri.InputMask = "######0.00"
        Me.TxAmountPri.Location = New System.Drawing.Point(90, 95)
        Me.TxAmountPri.Name = "TxAmountPri"
        Me.TxAmountPri.ReadOnly = True
        Me.TxAmountPri.Size = New System.Drawing.Size(70, 20)
        Me.TxAmountPri.TabIndex = 33
        Me.TxAmountPri.Text = "      0.00"
        Me.TxAmountPri.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxAmountPri.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxBilledTotal
        '
        Me.TxBilledTotal.ExcludeMaskFromValue = False
        Me.TxBilledTotal.InputMask = "######0.00"
        Me.TxBilledTotal.Location = New System.Drawing.Point(225, 40)
        Me.TxBilledTotal.Name = "TxBilledTotal"
        Me.TxBilledTotal.ReadOnly = True
        Me.TxBilledTotal.Size = New System.Drawing.Size(70, 20)
        Me.TxBilledTotal.TabIndex = 32
        Me.TxBilledTotal.Text = "      0.00"
        Me.TxBilledTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxBilledTotal.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxBilledPatient
        '
        Me.TxBilledPatient.ExcludeMaskFromValue = False
        Me.TxBilledPatient.InputMask = "######0.00"
        Me.TxBilledPatient.Location = New System.Drawing.Point(90, 40)
        Me.TxBilledPatient.Name = "TxBilledPatient"
        Me.TxBilledPatient.ReadOnly = True
        Me.TxBilledPatient.Size = New System.Drawing.Size(70, 20)
        Me.TxBilledPatient.TabIndex = 31
        Me.TxBilledPatient.Text = "      0.00"
        Me.TxBilledPatient.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxBilledPatient.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'BsLabel12
        '
        Me.BsLabel12.Location = New System.Drawing.Point(25, 190)
        Me.BsLabel12.Name = "BsLabel12"
        Me.BsLabel12.Size = New System.Drawing.Size(85, 20)
        Me.BsLabel12.TabIndex = 0
        Me.BsLabel12.Text = "Number of Visits"
        Me.BsLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel11
        '
        Me.BsLabel11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel11.Location = New System.Drawing.Point(25, 165)
        Me.BsLabel11.Name = "BsLabel11"
        Me.BsLabel11.Size = New System.Drawing.Size(40, 20)
        Me.BsLabel11.TabIndex = 10
        Me.BsLabel11.Text = "Visits"
        Me.BsLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel10
        '
        Me.BsLabel10.Location = New System.Drawing.Point(175, 125)
        Me.BsLabel10.Name = "BsLabel10"
        Me.BsLabel10.Size = New System.Drawing.Size(50, 20)
        Me.BsLabel10.TabIndex = 0
        Me.BsLabel10.Text = "Co-Pay"
        Me.BsLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel9
        '
        Me.BsLabel9.Location = New System.Drawing.Point(175, 95)
        Me.BsLabel9.Name = "BsLabel9"
        Me.BsLabel9.Size = New System.Drawing.Size(50, 20)
        Me.BsLabel9.TabIndex = 0
        Me.BsLabel9.Text = "Patient"
        Me.BsLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel8
        '
        Me.BsLabel8.Location = New System.Drawing.Point(25, 125)
        Me.BsLabel8.Name = "BsLabel8"
        Me.BsLabel8.Size = New System.Drawing.Size(65, 20)
        Me.BsLabel8.TabIndex = 0
        Me.BsLabel8.Text = "Secondary"
        Me.BsLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel7
        '
        Me.BsLabel7.Location = New System.Drawing.Point(25, 95)
        Me.BsLabel7.Name = "BsLabel7"
        Me.BsLabel7.Size = New System.Drawing.Size(55, 20)
        Me.BsLabel7.TabIndex = 0
        Me.BsLabel7.Text = "Primary"
        Me.BsLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel6
        '
        Me.BsLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel6.Location = New System.Drawing.Point(25, 70)
        Me.BsLabel6.Name = "BsLabel6"
        Me.BsLabel6.Size = New System.Drawing.Size(80, 20)
        Me.BsLabel6.TabIndex = 5
        Me.BsLabel6.Text = "Amount Due"
        Me.BsLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel5
        '
        Me.BsLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel5.Location = New System.Drawing.Point(25, 15)
        Me.BsLabel5.Name = "BsLabel5"
        Me.BsLabel5.Size = New System.Drawing.Size(40, 20)
        Me.BsLabel5.TabIndex = 0
        Me.BsLabel5.Text = "Billed"
        Me.BsLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel4
        '
        Me.BsLabel4.Location = New System.Drawing.Point(175, 40)
        Me.BsLabel4.Name = "BsLabel4"
        Me.BsLabel4.Size = New System.Drawing.Size(40, 20)
        Me.BsLabel4.TabIndex = 0
        Me.BsLabel4.Text = "Total"
        Me.BsLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel3
        '
        Me.BsLabel3.Location = New System.Drawing.Point(25, 40)
        Me.BsLabel3.Name = "BsLabel3"
        Me.BsLabel3.Size = New System.Drawing.Size(55, 20)
        Me.BsLabel3.TabIndex = 0
        Me.BsLabel3.Text = "Patient"
        Me.BsLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox3
        '
        Me.SpBox3.Location = New System.Drawing.Point(15, 25)
        Me.SpBox3.Name = "SpBox3"
        Me.SpBox3.Size = New System.Drawing.Size(485, 45)
        Me.SpBox3.TabIndex = 0
        Me.SpBox3.TabStop = False
        '
        'SpBox4
        '
        Me.SpBox4.Location = New System.Drawing.Point(15, 175)
        Me.SpBox4.Name = "SpBox4"
        Me.SpBox4.Size = New System.Drawing.Size(485, 55)
        Me.SpBox4.TabIndex = 0
        Me.SpBox4.TabStop = False
        '
        'SpBox5
        '
        Me.SpBox5.Location = New System.Drawing.Point(15, 80)
        Me.SpBox5.Name = "SpBox5"
        Me.SpBox5.Size = New System.Drawing.Size(485, 80)
        Me.SpBox5.TabIndex = 0
        Me.SpBox5.TabStop = False
        '
        'SpBox6
        '
        Me.SpBox6.Location = New System.Drawing.Point(15, 240)
        Me.SpBox6.Name = "SpBox6"
        Me.SpBox6.Size = New System.Drawing.Size(485, 50)
        Me.SpBox6.TabIndex = 0
        Me.SpBox6.TabStop = False
        '
        'SpBox2
        '
        Me.SpBox2.Location = New System.Drawing.Point(5, 10)
        Me.SpBox2.Name = "SpBox2"
        Me.SpBox2.Size = New System.Drawing.Size(505, 290)
        Me.SpBox2.TabIndex = 1
        Me.SpBox2.TabStop = False
        '
        'BtToDoList
        '
        Me.BtToDoList.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtToDoList.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtToDoList.Hint = ""
        Me.BtToDoList.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtToDoList.Location = New System.Drawing.Point(192, 496)
        Me.BtToDoList.Name = "BtToDoList"
        Me.BtToDoList.Size = New System.Drawing.Size(80, 25)
        Me.BtToDoList.TabIndex = 45
        Me.BtToDoList.Text = "ToDo's"
        Me.BtToDoList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Bx1
        '
        Me.Bx1.Location = New System.Drawing.Point(5, 60)
        Me.Bx1.Name = "Bx1"
        Me.Bx1.Size = New System.Drawing.Size(525, 95)
        Me.Bx1.TabIndex = 0
        Me.Bx1.TabStop = False
        '
        'TxPhone2
        '
        Me.TxPhone2.ExcludeMaskFromValue = False
        Me.TxPhone2.Location = New System.Drawing.Point(365, 120)
        Me.TxPhone2.Name = "TxPhone2"
        Me.TxPhone2.Size = New System.Drawing.Size(130, 20)
        Me.TxPhone2.TabIndex = 5
        Me.TxPhone2.Text = "(   )    -     ext      "
        Me.TxPhone2.Value = ""
        '
        'LbWorkPhone
        '
        Me.LbWorkPhone.Location = New System.Drawing.Point(295, 120)
        Me.LbWorkPhone.Name = "LbWorkPhone"
        Me.LbWorkPhone.Size = New System.Drawing.Size(75, 20)
        Me.LbWorkPhone.TabIndex = 0
        Me.LbWorkPhone.Text = "Work Phone"
        Me.LbWorkPhone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxPhone1
        '
        Me.TxPhone1.ExcludeMaskFromValue = False
        Me.TxPhone1.Location = New System.Drawing.Point(115, 120)
        Me.TxPhone1.MaxLength = 30
        Me.TxPhone1.Name = "TxPhone1"
        Me.TxPhone1.Size = New System.Drawing.Size(85, 20)
        Me.TxPhone1.TabIndex = 4
        Me.TxPhone1.Text = "(   )    -    "
        Me.TxPhone1.Value = ""
        '
        'LbHomePhone
        '
        Me.LbHomePhone.Location = New System.Drawing.Point(20, 120)
        Me.LbHomePhone.Name = "LbHomePhone"
        Me.LbHomePhone.Size = New System.Drawing.Size(75, 20)
        Me.LbHomePhone.TabIndex = 0
        Me.LbHomePhone.Text = "Home Phone"
        Me.LbHomePhone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxDate
        '
        Me.TxDate.ExcludeMaskFromValue = False
        Me.TxDate.IsGreenEmptyAlways = False
        Me.TxDate.IsMandatory = False
        Me.TxDate.Location = New System.Drawing.Point(450, 70)
        Me.TxDate.Name = "TxDate"
        Me.TxDate.ReadOnly = True
        Me.TxDate.Size = New System.Drawing.Size(70, 20)
        Me.TxDate.TabIndex = 0
        Me.TxDate.TabStop = False
        Me.TxDate.Text = "02/08/2004"
        Me.TxDate.Value = New Date(2004, 2, 8, 22, 19, 8, 750)
        '
        'LbEntryDate
        '
        Me.LbEntryDate.Location = New System.Drawing.Point(385, 70)
        Me.LbEntryDate.Name = "LbEntryDate"
        Me.LbEntryDate.Size = New System.Drawing.Size(65, 20)
        Me.LbEntryDate.TabIndex = 0
        Me.LbEntryDate.Text = "Entry Date"
        Me.LbEntryDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxPan
        '
        Me.TxPan.IsGreenEmptyAlways = False
        Me.TxPan.IsMandatory = False
        Me.TxPan.Location = New System.Drawing.Point(115, 70)
        Me.TxPan.MaxLength = 10
        Me.TxPan.Name = "TxPan"
        Me.TxPan.ReadOnly = True
        Me.TxPan.Size = New System.Drawing.Size(80, 20)
        Me.TxPan.TabIndex = 80
        Me.TxPan.TabStop = False
        '
        'LbPAN
        '
        Me.LbPAN.Location = New System.Drawing.Point(20, 70)
        Me.LbPAN.Name = "LbPAN"
        Me.LbPAN.Size = New System.Drawing.Size(100, 20)
        Me.LbPAN.TabIndex = 0
        Me.LbPAN.Text = "Patient Account #"
        Me.LbPAN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxMiddleName
        '
        Me.TxMiddleName.IsGreenEmptyAlways = False
        Me.TxMiddleName.IsMandatory = False
        Me.TxMiddleName.Location = New System.Drawing.Point(500, 95)
        Me.TxMiddleName.MaxLength = 30
        Me.TxMiddleName.Name = "TxMiddleName"
        Me.TxMiddleName.Size = New System.Drawing.Size(20, 20)
        Me.TxMiddleName.TabIndex = 3
        '
        'TxLastName
        '
        Me.TxLastName.IsGreenEmptyAlways = False
        Me.TxLastName.IsMandatory = False
        Me.TxLastName.Location = New System.Drawing.Point(115, 95)
        Me.TxLastName.MaxLength = 30
        Me.TxLastName.Name = "TxLastName"
        Me.TxLastName.Size = New System.Drawing.Size(165, 20)
        Me.TxLastName.TabIndex = 1
        '
        'LbLastName
        '
        Me.LbLastName.Location = New System.Drawing.Point(20, 95)
        Me.LbLastName.Name = "LbLastName"
        Me.LbLastName.Size = New System.Drawing.Size(65, 20)
        Me.LbLastName.TabIndex = 0
        Me.LbLastName.Text = "Last Name"
        Me.LbLastName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxFirstName
        '
        Me.TxFirstName.IsGreenEmptyAlways = False
        Me.TxFirstName.IsMandatory = False
        Me.TxFirstName.Location = New System.Drawing.Point(365, 95)
        Me.TxFirstName.MaxLength = 30
        Me.TxFirstName.Name = "TxFirstName"
        Me.TxFirstName.Size = New System.Drawing.Size(115, 20)
        Me.TxFirstName.TabIndex = 2
        '
        'LbFirstName
        '
        Me.LbFirstName.Location = New System.Drawing.Point(300, 95)
        Me.LbFirstName.Name = "LbFirstName"
        Me.LbFirstName.Size = New System.Drawing.Size(65, 20)
        Me.LbFirstName.TabIndex = 0
        Me.LbFirstName.Text = "First Name"
        Me.LbFirstName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbMn
        '
        Me.LbMn.Location = New System.Drawing.Point(480, 95)
        Me.LbMn.Name = "LbMn"
        Me.LbMn.Size = New System.Drawing.Size(25, 20)
        Me.LbMn.TabIndex = 0
        Me.LbMn.Text = "MI"
        Me.LbMn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtAddClaim
        '
        Me.BtAddClaim.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtAddClaim.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtAddClaim.Hint = ""
        Me.BtAddClaim.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtAddClaim.Location = New System.Drawing.Point(140, 10)
        Me.BtAddClaim.Name = "BtAddClaim"
        Me.BtAddClaim.Size = New System.Drawing.Size(70, 40)
        Me.BtAddClaim.TabIndex = 70
        Me.BtAddClaim.Text = "&Add Claim"
        Me.BtAddClaim.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtClaims
        '
        Me.BtClaims.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtClaims.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtClaims.Hint = ""
        Me.BtClaims.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtClaims.Location = New System.Drawing.Point(210, 10)
        Me.BtClaims.Name = "BtClaims"
        Me.BtClaims.Size = New System.Drawing.Size(50, 40)
        Me.BtClaims.TabIndex = 71
        Me.BtClaims.Text = "Clai&ms"
        Me.BtClaims.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtTransactions
        '
        Me.BtTransactions.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtTransactions.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtTransactions.Hint = ""
        Me.BtTransactions.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtTransactions.Location = New System.Drawing.Point(340, 10)
        Me.BtTransactions.Name = "BtTransactions"
        Me.BtTransactions.Size = New System.Drawing.Size(80, 40)
        Me.BtTransactions.TabIndex = 73
        Me.BtTransactions.Text = "  &Transactions"
        Me.BtTransactions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtPaynAdj
        '
        Me.BtPaynAdj.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtPaynAdj.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtPaynAdj.Hint = ""
        Me.BtPaynAdj.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtPaynAdj.Location = New System.Drawing.Point(260, 10)
        Me.BtPaynAdj.Name = "BtPaynAdj"
        Me.BtPaynAdj.Size = New System.Drawing.Size(80, 40)
        Me.BtPaynAdj.TabIndex = 72
        Me.BtPaynAdj.Text = "&Pay && Adj"
        Me.BtPaynAdj.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtCoPay
        '
        Me.BtCoPay.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCoPay.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtCoPay.Hint = ""
        Me.BtCoPay.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtCoPay.Location = New System.Drawing.Point(420, 10)
        Me.BtCoPay.Name = "BtCoPay"
        Me.BtCoPay.Size = New System.Drawing.Size(60, 40)
        Me.BtCoPay.TabIndex = 74
        Me.BtCoPay.Text = "C&redit"
        Me.BtCoPay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmPatGroup
        '
        Me.CmPatGroup.AllowAddItem = True
        Me.CmPatGroup.AllowAllProviders = False
        Me.CmPatGroup.AllowDrop = True
        Me.CmPatGroup.AllowEditItem = False
        Me.CmPatGroup.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmPatGroup.FormattingEnabled = True
        Me.CmPatGroup.IntegralHeight = False
        Me.CmPatGroup.IsGreenEmptyAlways = False
        Me.CmPatGroup.IsMandatory = False
        Me.CmPatGroup.Location = New System.Drawing.Point(285, 70)
        Me.CmPatGroup.Name = "CmPatGroup"
        Me.CmPatGroup.Size = New System.Drawing.Size(80, 21)
        Me.CmPatGroup.TabIndex = 6
        '
        'LbGroup
        '
        Me.LbGroup.Location = New System.Drawing.Point(240, 70)
        Me.LbGroup.Name = "LbGroup"
        Me.LbGroup.Size = New System.Drawing.Size(40, 20)
        Me.LbGroup.TabIndex = 0
        Me.LbGroup.Text = "Group"
        Me.LbGroup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtSaveAdd
        '
        Me.BtSaveAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSaveAdd.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSaveAdd.Hint = ""
        Me.BtSaveAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSaveAdd.Location = New System.Drawing.Point(5, 496)
        Me.BtSaveAdd.Name = "BtSaveAdd"
        Me.BtSaveAdd.Size = New System.Drawing.Size(100, 25)
        Me.BtSaveAdd.TabIndex = 92
        Me.BtSaveAdd.Text = "Save && A&dd"
        Me.BtSaveAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtNotes
        '
        Me.BtNotes.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtNotes.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtNotes.Hint = ""
        Me.BtNotes.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtNotes.Location = New System.Drawing.Point(480, 10)
        Me.BtNotes.Name = "BtNotes"
        Me.BtNotes.Size = New System.Drawing.Size(50, 40)
        Me.BtNotes.TabIndex = 75
        Me.BtNotes.Text = "&Notes"
        Me.BtNotes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtRptSuperBill
        '
        Me.BtRptSuperBill.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtRptSuperBill.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtRptSuperBill.Hint = ""
        Me.BtRptSuperBill.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtRptSuperBill.Location = New System.Drawing.Point(278, 496)
        Me.BtRptSuperBill.Name = "BtRptSuperBill"
        Me.BtRptSuperBill.Size = New System.Drawing.Size(80, 25)
        Me.BtRptSuperBill.TabIndex = 93
        Me.BtRptSuperBill.Text = "Super Bill"
        Me.BtRptSuperBill.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChRetire
        '
        Me.ChRetire.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ChRetire.Location = New System.Drawing.Point(111, 501)
        Me.ChRetire.Name = "ChRetire"
        Me.ChRetire.Size = New System.Drawing.Size(75, 16)
        Me.ChRetire.TabIndex = 94
        Me.ChRetire.Text = "Inactive"
        Me.ChRetire.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'LbPatBal
        '
        Me.LbPatBal.Location = New System.Drawing.Point(4, 0)
        Me.LbPatBal.Name = "LbPatBal"
        Me.LbPatBal.Size = New System.Drawing.Size(59, 20)
        Me.LbPatBal.TabIndex = 95
        Me.LbPatBal.Text = "Pat. Bal="
        Me.LbPatBal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbInsuBal
        '
        Me.LbInsuBal.Location = New System.Drawing.Point(4, 19)
        Me.LbInsuBal.Name = "LbInsuBal"
        Me.LbInsuBal.Size = New System.Drawing.Size(59, 20)
        Me.LbInsuBal.TabIndex = 97
        Me.LbInsuBal.Text = "Insur. Bal="
        Me.LbInsuBal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbOpenClaimsVal
        '
        Me.LbOpenClaimsVal.Location = New System.Drawing.Point(97, 39)
        Me.LbOpenClaimsVal.Name = "LbOpenClaimsVal"
        Me.LbOpenClaimsVal.Size = New System.Drawing.Size(35, 20)
        Me.LbOpenClaimsVal.TabIndex = 99
        Me.LbOpenClaimsVal.Text = "00"
        Me.LbOpenClaimsVal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbPatBalVal
        '
        Me.LbPatBalVal.Location = New System.Drawing.Point(67, 0)
        Me.LbPatBalVal.Name = "LbPatBalVal"
        Me.LbPatBalVal.Size = New System.Drawing.Size(65, 20)
        Me.LbPatBalVal.TabIndex = 100
        Me.LbPatBalVal.Text = "$ 000.00"
        Me.LbPatBalVal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbInsuBalVal
        '
        Me.LbInsuBalVal.Location = New System.Drawing.Point(64, 19)
        Me.LbInsuBalVal.Name = "LbInsuBalVal"
        Me.LbInsuBalVal.Size = New System.Drawing.Size(68, 20)
        Me.LbInsuBalVal.TabIndex = 101
        Me.LbInsuBalVal.Text = "$ 0000.00"
        Me.LbInsuBalVal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbOpenClaims
        '
        Me.LbOpenClaims.Location = New System.Drawing.Point(2, 39)
        Me.LbOpenClaims.Name = "LbOpenClaims"
        Me.LbOpenClaims.Size = New System.Drawing.Size(93, 20)
        Me.LbOpenClaims.TabIndex = 102
        Me.LbOpenClaims.Text = "Open Claims="
        Me.LbOpenClaims.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrPatientEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(535, 524)
        Me.Controls.Add(Me.BtToDoList)
        Me.Controls.Add(Me.LbOpenClaims)
        Me.Controls.Add(Me.LbInsuBalVal)
        Me.Controls.Add(Me.LbPatBalVal)
        Me.Controls.Add(Me.LbOpenClaimsVal)
        Me.Controls.Add(Me.LbInsuBal)
        Me.Controls.Add(Me.LbPatBal)
        Me.Controls.Add(Me.ChRetire)
        Me.Controls.Add(Me.BtRptSuperBill)
        Me.Controls.Add(Me.BtNotes)
        Me.Controls.Add(Me.BtSaveAdd)
        Me.Controls.Add(Me.LbGroup)
        Me.Controls.Add(Me.CmPatGroup)
        Me.Controls.Add(Me.TxDate)
        Me.Controls.Add(Me.TxMiddleName)
        Me.Controls.Add(Me.TxPhone2)
        Me.Controls.Add(Me.TxFirstName)
        Me.Controls.Add(Me.TxPhone1)
        Me.Controls.Add(Me.TxLastName)
        Me.Controls.Add(Me.TxPan)
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.BtCoPay)
        Me.Controls.Add(Me.BtPaynAdj)
        Me.Controls.Add(Me.BtTransactions)
        Me.Controls.Add(Me.BtClaims)
        Me.Controls.Add(Me.BtAddClaim)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.LbWorkPhone)
        Me.Controls.Add(Me.LbFirstName)
        Me.Controls.Add(Me.LbMn)
        Me.Controls.Add(Me.LbLastName)
        Me.Controls.Add(Me.LbEntryDate)
        Me.Controls.Add(Me.LbPAN)
        Me.Controls.Add(Me.LbHomePhone)
        Me.Controls.Add(Me.Bx1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrPatientEdit"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.GrInsurance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.GrDocs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.GrClosedClaims, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
