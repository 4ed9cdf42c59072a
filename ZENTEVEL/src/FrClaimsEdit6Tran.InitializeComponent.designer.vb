Partial Class FrClaimsEdit6Tran
    Inherits bsFormRf


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrClaimsEdit6Tran))
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.BtSave = New ZENTEVEL.bsBtSave
        Me.Label5 = New ZENTEVEL.BsLabel
        Me.Label4 = New ZENTEVEL.BsLabel
        Me.Label3 = New ZENTEVEL.BsLabel
        Me.Label2 = New ZENTEVEL.BsLabel
        Me.Label1 = New ZENTEVEL.BsLabel
        Me.Label7 = New ZENTEVEL.BsLabel
        Me.Label6 = New ZENTEVEL.BsLabel
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.TxDateFrom1 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label9 = New ZENTEVEL.BsLabel
        Me.TxDateTo1 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.Label20 = New ZENTEVEL.BsLabel
        Me.Label15 = New ZENTEVEL.BsLabel
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.CmServPl = New ZENTEVEL.spCmbServPl
        Me.CmServTp = New ZENTEVEL.spCmbServTp
        Me.CmModif1A = New ZENTEVEL.spCmbModifier
        Me.CmModif1B = New ZENTEVEL.spCmbModifier
        Me.TxEMG = New ZENTEVEL.bsTextbox
        Me.TxCOB = New ZENTEVEL.bsTextbox
        Me.CmProcCode1 = New ZENTEVEL.vsCmProcCode
        Me.CmDiagnos1 = New ZENTEVEL.vsCmDiagnos
        Me.BsFamilyPlan = New ZENTEVEL.BsLabel
        Me.TxFamilyPlan = New ZENTEVEL.bsTextbox
        Me.TxUnits1 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDollars1 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.Label12 = New ZENTEVEL.BsLabel
        Me.BsLabel7 = New ZENTEVEL.BsLabel
        Me.CmDiagnos2 = New ZENTEVEL.vsCmDiagnos
        Me.CmDiagnos3 = New ZENTEVEL.vsCmDiagnos
        Me.CmDiagnos4 = New ZENTEVEL.vsCmDiagnos
        Me.TxUnits2 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxUnits3 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxUnits4 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxUnits5 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxUnits6 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDollars2 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDollars3 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDollars4 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDollars5 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDollars6 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.CmModif2B = New ZENTEVEL.spCmbModifier
        Me.CmModif3B = New ZENTEVEL.spCmbModifier
        Me.CmModif4B = New ZENTEVEL.spCmbModifier
        Me.CmModif5B = New ZENTEVEL.spCmbModifier
        Me.CmModif6B = New ZENTEVEL.spCmbModifier
        Me.CmModif2A = New ZENTEVEL.spCmbModifier
        Me.CmModif3A = New ZENTEVEL.spCmbModifier
        Me.CmModif4A = New ZENTEVEL.spCmbModifier
        Me.CmModif5A = New ZENTEVEL.spCmbModifier
        Me.CmModif6A = New ZENTEVEL.spCmbModifier
        Me.CmProcCode2 = New ZENTEVEL.vsCmProcCode
        Me.CmProcCode3 = New ZENTEVEL.vsCmProcCode
        Me.CmProcCode4 = New ZENTEVEL.vsCmProcCode
        Me.CmProcCode5 = New ZENTEVEL.vsCmProcCode
        Me.CmProcCode6 = New ZENTEVEL.vsCmProcCode
        Me.BsLabel2 = New ZENTEVEL.BsLabel
        Me.BsLabel3 = New ZENTEVEL.BsLabel
        Me.BsLabel4 = New ZENTEVEL.BsLabel
        Me.BsLabel5 = New ZENTEVEL.BsLabel
        Me.BsLabel6 = New ZENTEVEL.BsLabel
        Me.TxBalance = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.BsLabel8 = New ZENTEVEL.BsLabel
        Me.LbIsNotBill = New System.Windows.Forms.Label
        Me.TxSite1 = New ZENTEVEL.bsTextbox
        Me.TxSite2 = New ZENTEVEL.bsTextbox
        Me.TxSite3 = New ZENTEVEL.bsTextbox
        Me.TxSite4 = New ZENTEVEL.bsTextbox
        Me.LbSites = New ZENTEVEL.BsLabel
        Me.CmPriorAut = New ZENTEVEL.spCmbPriorAut
        Me.Ch11 = New System.Windows.Forms.CheckBox
        Me.Ch12 = New System.Windows.Forms.CheckBox
        Me.Ch13 = New System.Windows.Forms.CheckBox
        Me.Ch14 = New System.Windows.Forms.CheckBox
        Me.Ch24 = New System.Windows.Forms.CheckBox
        Me.Ch23 = New System.Windows.Forms.CheckBox
        Me.Ch22 = New System.Windows.Forms.CheckBox
        Me.Ch21 = New System.Windows.Forms.CheckBox
        Me.Ch34 = New System.Windows.Forms.CheckBox
        Me.Ch33 = New System.Windows.Forms.CheckBox
        Me.Ch32 = New System.Windows.Forms.CheckBox
        Me.Ch31 = New System.Windows.Forms.CheckBox
        Me.Ch44 = New System.Windows.Forms.CheckBox
        Me.Ch43 = New System.Windows.Forms.CheckBox
        Me.Ch42 = New System.Windows.Forms.CheckBox
        Me.Ch41 = New System.Windows.Forms.CheckBox
        Me.Ch54 = New System.Windows.Forms.CheckBox
        Me.Ch53 = New System.Windows.Forms.CheckBox
        Me.Ch52 = New System.Windows.Forms.CheckBox
        Me.Ch51 = New System.Windows.Forms.CheckBox
        Me.Ch64 = New System.Windows.Forms.CheckBox
        Me.Ch63 = New System.Windows.Forms.CheckBox
        Me.Ch62 = New System.Windows.Forms.CheckBox
        Me.Ch61 = New System.Windows.Forms.CheckBox
        Me.BsLabel9 = New ZENTEVEL.BsLabel
        Me.BsLabel10 = New ZENTEVEL.BsLabel
        Me.BsLabel11 = New ZENTEVEL.BsLabel
        Me.BsLabel12 = New ZENTEVEL.BsLabel
        Me.BsLabel13 = New ZENTEVEL.BsLabel
        Me.CmModif6C = New ZENTEVEL.spCmbModifier
        Me.CmModif5C = New ZENTEVEL.spCmbModifier
        Me.CmModif4C = New ZENTEVEL.spCmbModifier
        Me.CmModif3C = New ZENTEVEL.spCmbModifier
        Me.CmModif2C = New ZENTEVEL.spCmbModifier
        Me.CmModif6D = New ZENTEVEL.spCmbModifier
        Me.CmModif5D = New ZENTEVEL.spCmbModifier
        Me.CmModif4D = New ZENTEVEL.spCmbModifier
        Me.CmModif3D = New ZENTEVEL.spCmbModifier
        Me.CmModif2D = New ZENTEVEL.spCmbModifier
        Me.CmModif1D = New ZENTEVEL.spCmbModifier
        Me.CmModif1C = New ZENTEVEL.spCmbModifier
        Me.BsLabel14 = New ZENTEVEL.BsLabel
        Me.CmDiagnos5 = New ZENTEVEL.vsCmDiagnos
        Me.BsLabel15 = New ZENTEVEL.BsLabel
        Me.CmDiagnos6 = New ZENTEVEL.vsCmDiagnos
        Me.Ch66 = New System.Windows.Forms.CheckBox
        Me.Ch65 = New System.Windows.Forms.CheckBox
        Me.Ch56 = New System.Windows.Forms.CheckBox
        Me.Ch55 = New System.Windows.Forms.CheckBox
        Me.Ch46 = New System.Windows.Forms.CheckBox
        Me.Ch45 = New System.Windows.Forms.CheckBox
        Me.Ch36 = New System.Windows.Forms.CheckBox
        Me.Ch35 = New System.Windows.Forms.CheckBox
        Me.Ch26 = New System.Windows.Forms.CheckBox
        Me.Ch25 = New System.Windows.Forms.CheckBox
        Me.Ch16 = New System.Windows.Forms.CheckBox
        Me.Ch15 = New System.Windows.Forms.CheckBox
        Me.BsLabel16 = New ZENTEVEL.BsLabel
        Me.BsLabel17 = New ZENTEVEL.BsLabel
        Me.BsLabel18 = New ZENTEVEL.BsLabel
        Me.BsLabel19 = New ZENTEVEL.BsLabel
        Me.BsLabel20 = New ZENTEVEL.BsLabel
        Me.BsLabel21 = New ZENTEVEL.BsLabel
        Me.BsLabel22 = New ZENTEVEL.BsLabel
        Me.BsLabel23 = New ZENTEVEL.BsLabel
        Me.TxDateTo2 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxDateFrom2 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.BsLabel24 = New ZENTEVEL.BsLabel
        Me.TxDateTo3 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxDateFrom3 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.BsLabel25 = New ZENTEVEL.BsLabel
        Me.TxDateTo4 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxDateFrom4 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.BsLabel26 = New ZENTEVEL.BsLabel
        Me.TxDateTo5 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxDateFrom5 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.BsLabel27 = New ZENTEVEL.BsLabel
        Me.TxDateTo6 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxDateFrom6 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(793, 358)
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
        Me.BtSave.Location = New System.Drawing.Point(698, 358)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(90, 25)
        Me.BtSave.TabIndex = 91
        Me.BtSave.Text = "&Save"
        Me.BtSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(555, 320)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "COB"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(659, 293)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "EMG"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Diagnosis"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(762, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Units"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 295)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Place of Service"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(199, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 20)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "1"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(14, 320)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Type of Service"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox4
        '
        Me.GroupBox4.Location = New System.Drawing.Point(18, 282)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(860, 5)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        '
        'TxDateFrom1
        '
        Me.TxDateFrom1.ExcludeMaskFromValue = False
        Me.TxDateFrom1.IsGreenEmptyAlways = False
        Me.TxDateFrom1.IsMandatory = False
        Me.TxDateFrom1.Location = New System.Drawing.Point(17, 105)
        Me.TxDateFrom1.Name = "TxDateFrom1"
        Me.TxDateFrom1.Size = New System.Drawing.Size(70, 20)
        Me.TxDateFrom1.TabIndex = 18
        Me.TxDateFrom1.Text = "01/23/2004"
        Me.TxDateFrom1.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(15, 64)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(860, 5)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(52, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 20)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Dates of Service"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxDateTo1
        '
        Me.TxDateTo1.ExcludeMaskFromValue = False
        Me.TxDateTo1.IsGreenEmptyAlways = False
        Me.TxDateTo1.IsMandatory = False
        Me.TxDateTo1.Location = New System.Drawing.Point(112, 105)
        Me.TxDateTo1.Name = "TxDateTo1"
        Me.TxDateTo1.Size = New System.Drawing.Size(70, 20)
        Me.TxDateTo1.TabIndex = 19
        Me.TxDateTo1.Text = "01/23/2004"
        Me.TxDateTo1.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(89, 107)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(23, 20)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "To"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(594, 72)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(60, 20)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Modifiers"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 10)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(878, 342)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'CmServPl
        '
        Me.CmServPl.AllowAddItem = False
        Me.CmServPl.AllowAllProviders = False
        Me.CmServPl.AllowDrop = True
        Me.CmServPl.AllowEditItem = False
        Me.CmServPl.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmServPl.IntegralHeight = False
        Me.CmServPl.IsGreenEmptyAlways = False
        Me.CmServPl.IsMandatory = False
        Me.CmServPl.Location = New System.Drawing.Point(102, 295)
        Me.CmServPl.Name = "CmServPl"
        Me.CmServPl.Size = New System.Drawing.Size(50, 21)
        Me.CmServPl.TabIndex = 77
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
        Me.CmServTp.Location = New System.Drawing.Point(102, 320)
        Me.CmServTp.MaxDropDownItems = 10
        Me.CmServTp.Name = "CmServTp"
        Me.CmServTp.Size = New System.Drawing.Size(50, 21)
        Me.CmServTp.TabIndex = 78
        '
        'CmModif1A
        '
        Me.CmModif1A.AllowAddItem = True
        Me.CmModif1A.AllowAllProviders = False
        Me.CmModif1A.AllowDrop = True
        Me.CmModif1A.AllowEditItem = False
        Me.CmModif1A.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif1A.IntegralHeight = False
        Me.CmModif1A.IsGreenEmptyAlways = False
        Me.CmModif1A.IsMandatory = False
        Me.CmModif1A.Location = New System.Drawing.Point(491, 105)
        Me.CmModif1A.Name = "CmModif1A"
        Me.CmModif1A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif1A.TabIndex = 21
        '
        'CmModif1B
        '
        Me.CmModif1B.AllowAddItem = True
        Me.CmModif1B.AllowAllProviders = False
        Me.CmModif1B.AllowDrop = True
        Me.CmModif1B.AllowEditItem = False
        Me.CmModif1B.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif1B.IntegralHeight = False
        Me.CmModif1B.IsGreenEmptyAlways = False
        Me.CmModif1B.IsMandatory = False
        Me.CmModif1B.Location = New System.Drawing.Point(556, 105)
        Me.CmModif1B.Name = "CmModif1B"
        Me.CmModif1B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif1B.TabIndex = 22
        '
        'TxEMG
        '
        Me.TxEMG.IsGreenEmptyAlways = False
        Me.TxEMG.IsMandatory = False
        Me.TxEMG.Location = New System.Drawing.Point(701, 293)
        Me.TxEMG.Name = "TxEMG"
        Me.TxEMG.Size = New System.Drawing.Size(40, 20)
        Me.TxEMG.TabIndex = 82
        '
        'TxCOB
        '
        Me.TxCOB.IsGreenEmptyAlways = False
        Me.TxCOB.IsMandatory = False
        Me.TxCOB.Location = New System.Drawing.Point(597, 320)
        Me.TxCOB.Name = "TxCOB"
        Me.TxCOB.Size = New System.Drawing.Size(40, 20)
        Me.TxCOB.TabIndex = 81
        '
        'CmProcCode1
        '
        Me.CmProcCode1.AllowDrop = True
        Me.CmProcCode1.Location = New System.Drawing.Point(218, 105)
        Me.CmProcCode1.Name = "CmProcCode1"
        Me.CmProcCode1.Size = New System.Drawing.Size(115, 21)
        Me.CmProcCode1.TabIndex = 20
        Me.CmProcCode1.Value = 0
        '
        'CmDiagnos1
        '
        Me.CmDiagnos1.AllowDrop = True
        Me.CmDiagnos1.Location = New System.Drawing.Point(85, 21)
        Me.CmDiagnos1.Name = "CmDiagnos1"
        Me.CmDiagnos1.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos1.TabIndex = 5
        Me.CmDiagnos1.Value = 0
        '
        'BsFamilyPlan
        '
        Me.BsFamilyPlan.Location = New System.Drawing.Point(522, 295)
        Me.BsFamilyPlan.Name = "BsFamilyPlan"
        Me.BsFamilyPlan.Size = New System.Drawing.Size(75, 20)
        Me.BsFamilyPlan.TabIndex = 0
        Me.BsFamilyPlan.Text = "Family Plan"
        Me.BsFamilyPlan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxFamilyPlan
        '
        Me.TxFamilyPlan.IsGreenEmptyAlways = False
        Me.TxFamilyPlan.IsMandatory = False
        Me.TxFamilyPlan.Location = New System.Drawing.Point(597, 295)
        Me.TxFamilyPlan.Name = "TxFamilyPlan"
        Me.TxFamilyPlan.Size = New System.Drawing.Size(40, 20)
        Me.TxFamilyPlan.TabIndex = 80
        '
        'TxUnits1
        '
        Me.TxUnits1.ExcludeMaskFromValue = False
        Me.TxUnits1.InputMask = "######0.00"
        Me.TxUnits1.Location = New System.Drawing.Point(758, 105)
        Me.TxUnits1.Name = "TxUnits1"
        Me.TxUnits1.Size = New System.Drawing.Size(45, 20)
        Me.TxUnits1.TabIndex = 25
        Me.TxUnits1.Text = "      0.00"
        Me.TxUnits1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits1.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars1
        '
        Me.TxDollars1.ExcludeMaskFromValue = False
        Me.TxDollars1.InputMask = "#####0.00"
        Me.TxDollars1.Location = New System.Drawing.Point(812, 105)
        Me.TxDollars1.Name = "TxDollars1"
        Me.TxDollars1.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars1.TabIndex = 26
        Me.TxDollars1.Text = "     0.00"
        Me.TxDollars1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars1.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(835, 72)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 20)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Dollars"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel7
        '
        Me.BsLabel7.Location = New System.Drawing.Point(168, 321)
        Me.BsLabel7.Name = "BsLabel7"
        Me.BsLabel7.Size = New System.Drawing.Size(115, 20)
        Me.BsLabel7.TabIndex = 0
        Me.BsLabel7.Text = "Prior Authorization #"
        Me.BsLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmDiagnos2
        '
        Me.CmDiagnos2.AllowDrop = True
        Me.CmDiagnos2.Location = New System.Drawing.Point(205, 21)
        Me.CmDiagnos2.Name = "CmDiagnos2"
        Me.CmDiagnos2.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos2.TabIndex = 6
        Me.CmDiagnos2.Value = 0
        '
        'CmDiagnos3
        '
        Me.CmDiagnos3.AllowDrop = True
        Me.CmDiagnos3.Location = New System.Drawing.Point(325, 21)
        Me.CmDiagnos3.Name = "CmDiagnos3"
        Me.CmDiagnos3.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos3.TabIndex = 7
        Me.CmDiagnos3.Value = 0
        '
        'CmDiagnos4
        '
        Me.CmDiagnos4.AllowDrop = True
        Me.CmDiagnos4.Location = New System.Drawing.Point(445, 21)
        Me.CmDiagnos4.Name = "CmDiagnos4"
        Me.CmDiagnos4.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos4.TabIndex = 8
        Me.CmDiagnos4.Value = 0
        '
        'TxUnits2
        '
        Me.TxUnits2.ExcludeMaskFromValue = False
        Me.TxUnits2.InputMask = "######0.00"
        Me.TxUnits2.Location = New System.Drawing.Point(758, 135)
        Me.TxUnits2.Name = "TxUnits2"
        Me.TxUnits2.Size = New System.Drawing.Size(45, 20)
        Me.TxUnits2.TabIndex = 35
        Me.TxUnits2.Text = "      0.00"
        Me.TxUnits2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits2.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnits3
        '
        Me.TxUnits3.ExcludeMaskFromValue = False
        Me.TxUnits3.InputMask = "######0.00"
        Me.TxUnits3.Location = New System.Drawing.Point(758, 165)
        Me.TxUnits3.Name = "TxUnits3"
        Me.TxUnits3.Size = New System.Drawing.Size(45, 20)
        Me.TxUnits3.TabIndex = 45
        Me.TxUnits3.Text = "      0.00"
        Me.TxUnits3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits3.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnits4
        '
        Me.TxUnits4.ExcludeMaskFromValue = False
        Me.TxUnits4.InputMask = "######0.00"
        Me.TxUnits4.Location = New System.Drawing.Point(758, 195)
        Me.TxUnits4.Name = "TxUnits4"
        Me.TxUnits4.Size = New System.Drawing.Size(45, 20)
        Me.TxUnits4.TabIndex = 55
        Me.TxUnits4.Text = "      0.00"
        Me.TxUnits4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits4.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnits5
        '
        Me.TxUnits5.ExcludeMaskFromValue = False
        Me.TxUnits5.InputMask = "######0.00"
        Me.TxUnits5.Location = New System.Drawing.Point(758, 225)
        Me.TxUnits5.Name = "TxUnits5"
        Me.TxUnits5.Size = New System.Drawing.Size(45, 20)
        Me.TxUnits5.TabIndex = 65
        Me.TxUnits5.Text = "      0.00"
        Me.TxUnits5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits5.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnits6
        '
        Me.TxUnits6.ExcludeMaskFromValue = False
        Me.TxUnits6.InputMask = "######0.00"
        Me.TxUnits6.Location = New System.Drawing.Point(758, 255)
        Me.TxUnits6.Name = "TxUnits6"
        Me.TxUnits6.Size = New System.Drawing.Size(45, 20)
        Me.TxUnits6.TabIndex = 75
        Me.TxUnits6.Text = "      0.00"
        Me.TxUnits6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits6.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars2
        '
        Me.TxDollars2.ExcludeMaskFromValue = False
        Me.TxDollars2.InputMask = "#####0.00"
        Me.TxDollars2.Location = New System.Drawing.Point(812, 135)
        Me.TxDollars2.Name = "TxDollars2"
        Me.TxDollars2.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars2.TabIndex = 36
        Me.TxDollars2.Text = "     0.00"
        Me.TxDollars2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars2.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars3
        '
        Me.TxDollars3.ExcludeMaskFromValue = False
        Me.TxDollars3.InputMask = "#####0.00"
        Me.TxDollars3.Location = New System.Drawing.Point(812, 165)
        Me.TxDollars3.Name = "TxDollars3"
        Me.TxDollars3.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars3.TabIndex = 46
        Me.TxDollars3.Text = "     0.00"
        Me.TxDollars3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars3.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars4
        '
        Me.TxDollars4.ExcludeMaskFromValue = False
        Me.TxDollars4.InputMask = "#####0.00"
        Me.TxDollars4.Location = New System.Drawing.Point(812, 195)
        Me.TxDollars4.Name = "TxDollars4"
        Me.TxDollars4.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars4.TabIndex = 56
        Me.TxDollars4.Text = "     0.00"
        Me.TxDollars4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars4.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars5
        '
        Me.TxDollars5.ExcludeMaskFromValue = False
        Me.TxDollars5.InputMask = "#####0.00"
        Me.TxDollars5.Location = New System.Drawing.Point(812, 225)
        Me.TxDollars5.Name = "TxDollars5"
        Me.TxDollars5.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars5.TabIndex = 66
        Me.TxDollars5.Text = "     0.00"
        Me.TxDollars5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars5.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars6
        '
        Me.TxDollars6.ExcludeMaskFromValue = False
        Me.TxDollars6.InputMask = "#####0.00"
        Me.TxDollars6.Location = New System.Drawing.Point(812, 255)
        Me.TxDollars6.Name = "TxDollars6"
        Me.TxDollars6.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars6.TabIndex = 76
        Me.TxDollars6.Text = "     0.00"
        Me.TxDollars6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars6.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'CmModif2B
        '
        Me.CmModif2B.AllowAddItem = True
        Me.CmModif2B.AllowAllProviders = False
        Me.CmModif2B.AllowDrop = True
        Me.CmModif2B.AllowEditItem = False
        Me.CmModif2B.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif2B.IntegralHeight = False
        Me.CmModif2B.IsGreenEmptyAlways = False
        Me.CmModif2B.IsMandatory = False
        Me.CmModif2B.Location = New System.Drawing.Point(556, 135)
        Me.CmModif2B.Name = "CmModif2B"
        Me.CmModif2B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif2B.TabIndex = 32
        '
        'CmModif3B
        '
        Me.CmModif3B.AllowAddItem = True
        Me.CmModif3B.AllowAllProviders = False
        Me.CmModif3B.AllowDrop = True
        Me.CmModif3B.AllowEditItem = False
        Me.CmModif3B.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif3B.IntegralHeight = False
        Me.CmModif3B.IsGreenEmptyAlways = False
        Me.CmModif3B.IsMandatory = False
        Me.CmModif3B.Location = New System.Drawing.Point(556, 165)
        Me.CmModif3B.Name = "CmModif3B"
        Me.CmModif3B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif3B.TabIndex = 42
        '
        'CmModif4B
        '
        Me.CmModif4B.AllowAddItem = True
        Me.CmModif4B.AllowAllProviders = False
        Me.CmModif4B.AllowDrop = True
        Me.CmModif4B.AllowEditItem = False
        Me.CmModif4B.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif4B.IntegralHeight = False
        Me.CmModif4B.IsGreenEmptyAlways = False
        Me.CmModif4B.IsMandatory = False
        Me.CmModif4B.Location = New System.Drawing.Point(556, 195)
        Me.CmModif4B.Name = "CmModif4B"
        Me.CmModif4B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif4B.TabIndex = 52
        '
        'CmModif5B
        '
        Me.CmModif5B.AllowAddItem = True
        Me.CmModif5B.AllowAllProviders = False
        Me.CmModif5B.AllowDrop = True
        Me.CmModif5B.AllowEditItem = False
        Me.CmModif5B.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif5B.IntegralHeight = False
        Me.CmModif5B.IsGreenEmptyAlways = False
        Me.CmModif5B.IsMandatory = False
        Me.CmModif5B.Location = New System.Drawing.Point(556, 225)
        Me.CmModif5B.Name = "CmModif5B"
        Me.CmModif5B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif5B.TabIndex = 62
        '
        'CmModif6B
        '
        Me.CmModif6B.AllowAddItem = True
        Me.CmModif6B.AllowAllProviders = False
        Me.CmModif6B.AllowDrop = True
        Me.CmModif6B.AllowEditItem = False
        Me.CmModif6B.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif6B.IntegralHeight = False
        Me.CmModif6B.IsGreenEmptyAlways = False
        Me.CmModif6B.IsMandatory = False
        Me.CmModif6B.Location = New System.Drawing.Point(556, 255)
        Me.CmModif6B.Name = "CmModif6B"
        Me.CmModif6B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif6B.TabIndex = 72
        '
        'CmModif2A
        '
        Me.CmModif2A.AllowAddItem = True
        Me.CmModif2A.AllowAllProviders = False
        Me.CmModif2A.AllowDrop = True
        Me.CmModif2A.AllowEditItem = False
        Me.CmModif2A.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif2A.IntegralHeight = False
        Me.CmModif2A.IsGreenEmptyAlways = False
        Me.CmModif2A.IsMandatory = False
        Me.CmModif2A.Location = New System.Drawing.Point(491, 135)
        Me.CmModif2A.Name = "CmModif2A"
        Me.CmModif2A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif2A.TabIndex = 31
        '
        'CmModif3A
        '
        Me.CmModif3A.AllowAddItem = True
        Me.CmModif3A.AllowAllProviders = False
        Me.CmModif3A.AllowDrop = True
        Me.CmModif3A.AllowEditItem = False
        Me.CmModif3A.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif3A.IntegralHeight = False
        Me.CmModif3A.IsGreenEmptyAlways = False
        Me.CmModif3A.IsMandatory = False
        Me.CmModif3A.Location = New System.Drawing.Point(491, 165)
        Me.CmModif3A.Name = "CmModif3A"
        Me.CmModif3A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif3A.TabIndex = 41
        '
        'CmModif4A
        '
        Me.CmModif4A.AllowAddItem = True
        Me.CmModif4A.AllowAllProviders = False
        Me.CmModif4A.AllowDrop = True
        Me.CmModif4A.AllowEditItem = False
        Me.CmModif4A.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif4A.IntegralHeight = False
        Me.CmModif4A.IsGreenEmptyAlways = False
        Me.CmModif4A.IsMandatory = False
        Me.CmModif4A.Location = New System.Drawing.Point(491, 195)
        Me.CmModif4A.Name = "CmModif4A"
        Me.CmModif4A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif4A.TabIndex = 51
        '
        'CmModif5A
        '
        Me.CmModif5A.AllowAddItem = True
        Me.CmModif5A.AllowAllProviders = False
        Me.CmModif5A.AllowDrop = True
        Me.CmModif5A.AllowEditItem = False
        Me.CmModif5A.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif5A.IntegralHeight = False
        Me.CmModif5A.IsGreenEmptyAlways = False
        Me.CmModif5A.IsMandatory = False
        Me.CmModif5A.Location = New System.Drawing.Point(491, 225)
        Me.CmModif5A.Name = "CmModif5A"
        Me.CmModif5A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif5A.TabIndex = 61
        '
        'CmModif6A
        '
        Me.CmModif6A.AllowAddItem = True
        Me.CmModif6A.AllowAllProviders = False
        Me.CmModif6A.AllowDrop = True
        Me.CmModif6A.AllowEditItem = False
        Me.CmModif6A.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif6A.IntegralHeight = False
        Me.CmModif6A.IsGreenEmptyAlways = False
        Me.CmModif6A.IsMandatory = False
        Me.CmModif6A.Location = New System.Drawing.Point(491, 255)
        Me.CmModif6A.Name = "CmModif6A"
        Me.CmModif6A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif6A.TabIndex = 71
        '
        'CmProcCode2
        '
        Me.CmProcCode2.AllowDrop = True
        Me.CmProcCode2.Location = New System.Drawing.Point(218, 135)
        Me.CmProcCode2.Name = "CmProcCode2"
        Me.CmProcCode2.Size = New System.Drawing.Size(115, 21)
        Me.CmProcCode2.TabIndex = 30
        Me.CmProcCode2.Value = 0
        '
        'CmProcCode3
        '
        Me.CmProcCode3.AllowDrop = True
        Me.CmProcCode3.Location = New System.Drawing.Point(218, 165)
        Me.CmProcCode3.Name = "CmProcCode3"
        Me.CmProcCode3.Size = New System.Drawing.Size(115, 21)
        Me.CmProcCode3.TabIndex = 40
        Me.CmProcCode3.Value = 0
        '
        'CmProcCode4
        '
        Me.CmProcCode4.AllowDrop = True
        Me.CmProcCode4.Location = New System.Drawing.Point(218, 195)
        Me.CmProcCode4.Name = "CmProcCode4"
        Me.CmProcCode4.Size = New System.Drawing.Size(115, 21)
        Me.CmProcCode4.TabIndex = 50
        Me.CmProcCode4.Value = 0
        '
        'CmProcCode5
        '
        Me.CmProcCode5.AllowDrop = True
        Me.CmProcCode5.Location = New System.Drawing.Point(218, 225)
        Me.CmProcCode5.Name = "CmProcCode5"
        Me.CmProcCode5.Size = New System.Drawing.Size(115, 21)
        Me.CmProcCode5.TabIndex = 60
        Me.CmProcCode5.Value = 0
        '
        'CmProcCode6
        '
        Me.CmProcCode6.AllowDrop = True
        Me.CmProcCode6.Location = New System.Drawing.Point(218, 255)
        Me.CmProcCode6.Name = "CmProcCode6"
        Me.CmProcCode6.Size = New System.Drawing.Size(115, 21)
        Me.CmProcCode6.TabIndex = 70
        Me.CmProcCode6.Value = 0
        '
        'BsLabel2
        '
        Me.BsLabel2.Location = New System.Drawing.Point(199, 135)
        Me.BsLabel2.Name = "BsLabel2"
        Me.BsLabel2.Size = New System.Drawing.Size(17, 20)
        Me.BsLabel2.TabIndex = 0
        Me.BsLabel2.Text = "2"
        Me.BsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel3
        '
        Me.BsLabel3.Location = New System.Drawing.Point(199, 165)
        Me.BsLabel3.Name = "BsLabel3"
        Me.BsLabel3.Size = New System.Drawing.Size(17, 20)
        Me.BsLabel3.TabIndex = 0
        Me.BsLabel3.Text = "3"
        Me.BsLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel4
        '
        Me.BsLabel4.Location = New System.Drawing.Point(199, 195)
        Me.BsLabel4.Name = "BsLabel4"
        Me.BsLabel4.Size = New System.Drawing.Size(17, 20)
        Me.BsLabel4.TabIndex = 0
        Me.BsLabel4.Text = "4"
        Me.BsLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel5
        '
        Me.BsLabel5.Location = New System.Drawing.Point(199, 225)
        Me.BsLabel5.Name = "BsLabel5"
        Me.BsLabel5.Size = New System.Drawing.Size(17, 20)
        Me.BsLabel5.TabIndex = 0
        Me.BsLabel5.Text = "5"
        Me.BsLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel6
        '
        Me.BsLabel6.Location = New System.Drawing.Point(199, 255)
        Me.BsLabel6.Name = "BsLabel6"
        Me.BsLabel6.Size = New System.Drawing.Size(17, 20)
        Me.BsLabel6.TabIndex = 0
        Me.BsLabel6.Text = "6"
        Me.BsLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxBalance
        '
        Me.TxBalance.BackColor = System.Drawing.Color.LimeGreen
        Me.TxBalance.ExcludeMaskFromValue = False
        Me.TxBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxBalance.InputMask = ""
        Me.TxBalance.Location = New System.Drawing.Point(538, 361)
        Me.TxBalance.Name = "TxBalance"
        Me.TxBalance.ReadOnly = True
        Me.TxBalance.Size = New System.Drawing.Size(84, 20)
        Me.TxBalance.TabIndex = 0
        Me.TxBalance.TabStop = False
        Me.TxBalance.Text = "0"
        Me.TxBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxBalance.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'BsLabel8
        '
        Me.BsLabel8.Location = New System.Drawing.Point(478, 361)
        Me.BsLabel8.Name = "BsLabel8"
        Me.BsLabel8.Size = New System.Drawing.Size(55, 20)
        Me.BsLabel8.TabIndex = 0
        Me.BsLabel8.Text = "Balance"
        Me.BsLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbIsNotBill
        '
        Me.LbIsNotBill.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbIsNotBill.Location = New System.Drawing.Point(171, 295)
        Me.LbIsNotBill.Name = "LbIsNotBill"
        Me.LbIsNotBill.Size = New System.Drawing.Size(300, 23)
        Me.LbIsNotBill.TabIndex = 0
        Me.LbIsNotBill.Text = "Insurance will not be billed, (Patient only)"
        Me.LbIsNotBill.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbIsNotBill.Visible = False
        '
        'TxSite1
        '
        Me.TxSite1.IsGreenEmptyAlways = False
        Me.TxSite1.IsMandatory = False
        Me.TxSite1.Location = New System.Drawing.Point(85, 46)
        Me.TxSite1.MaxLength = 25
        Me.TxSite1.Name = "TxSite1"
        Me.TxSite1.Size = New System.Drawing.Size(105, 20)
        Me.TxSite1.TabIndex = 95
        Me.TxSite1.Visible = False
        '
        'TxSite2
        '
        Me.TxSite2.IsGreenEmptyAlways = False
        Me.TxSite2.IsMandatory = False
        Me.TxSite2.Location = New System.Drawing.Point(205, 46)
        Me.TxSite2.MaxLength = 25
        Me.TxSite2.Name = "TxSite2"
        Me.TxSite2.Size = New System.Drawing.Size(105, 20)
        Me.TxSite2.TabIndex = 96
        Me.TxSite2.Visible = False
        '
        'TxSite3
        '
        Me.TxSite3.IsGreenEmptyAlways = False
        Me.TxSite3.IsMandatory = False
        Me.TxSite3.Location = New System.Drawing.Point(325, 46)
        Me.TxSite3.MaxLength = 25
        Me.TxSite3.Name = "TxSite3"
        Me.TxSite3.Size = New System.Drawing.Size(105, 20)
        Me.TxSite3.TabIndex = 97
        Me.TxSite3.Visible = False
        '
        'TxSite4
        '
        Me.TxSite4.IsGreenEmptyAlways = False
        Me.TxSite4.IsMandatory = False
        Me.TxSite4.Location = New System.Drawing.Point(445, 46)
        Me.TxSite4.MaxLength = 25
        Me.TxSite4.Name = "TxSite4"
        Me.TxSite4.Size = New System.Drawing.Size(105, 20)
        Me.TxSite4.TabIndex = 98
        Me.TxSite4.Visible = False
        '
        'LbSites
        '
        Me.LbSites.Location = New System.Drawing.Point(15, 46)
        Me.LbSites.Name = "LbSites"
        Me.LbSites.Size = New System.Drawing.Size(65, 20)
        Me.LbSites.TabIndex = 0
        Me.LbSites.Text = "Sites"
        Me.LbSites.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbSites.Visible = False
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
        Me.CmPriorAut.Location = New System.Drawing.Point(278, 321)
        Me.CmPriorAut.Name = "CmPriorAut"
        Me.CmPriorAut.Size = New System.Drawing.Size(220, 21)
        Me.CmPriorAut.TabIndex = 79
        '
        'Ch11
        '
        Me.Ch11.AutoSize = True
        Me.Ch11.Location = New System.Drawing.Point(355, 111)
        Me.Ch11.Name = "Ch11"
        Me.Ch11.Size = New System.Drawing.Size(15, 14)
        Me.Ch11.TabIndex = 101
        Me.Ch11.UseVisualStyleBackColor = True
        '
        'Ch12
        '
        Me.Ch12.AutoSize = True
        Me.Ch12.Location = New System.Drawing.Point(377, 111)
        Me.Ch12.Name = "Ch12"
        Me.Ch12.Size = New System.Drawing.Size(15, 14)
        Me.Ch12.TabIndex = 102
        Me.Ch12.UseVisualStyleBackColor = True
        '
        'Ch13
        '
        Me.Ch13.AutoSize = True
        Me.Ch13.Location = New System.Drawing.Point(398, 111)
        Me.Ch13.Name = "Ch13"
        Me.Ch13.Size = New System.Drawing.Size(15, 14)
        Me.Ch13.TabIndex = 103
        Me.Ch13.UseVisualStyleBackColor = True
        '
        'Ch14
        '
        Me.Ch14.AutoSize = True
        Me.Ch14.Location = New System.Drawing.Point(419, 111)
        Me.Ch14.Name = "Ch14"
        Me.Ch14.Size = New System.Drawing.Size(15, 14)
        Me.Ch14.TabIndex = 104
        Me.Ch14.UseVisualStyleBackColor = True
        '
        'Ch24
        '
        Me.Ch24.AutoSize = True
        Me.Ch24.Location = New System.Drawing.Point(419, 141)
        Me.Ch24.Name = "Ch24"
        Me.Ch24.Size = New System.Drawing.Size(15, 14)
        Me.Ch24.TabIndex = 114
        Me.Ch24.UseVisualStyleBackColor = True
        '
        'Ch23
        '
        Me.Ch23.AutoSize = True
        Me.Ch23.Location = New System.Drawing.Point(398, 141)
        Me.Ch23.Name = "Ch23"
        Me.Ch23.Size = New System.Drawing.Size(15, 14)
        Me.Ch23.TabIndex = 113
        Me.Ch23.UseVisualStyleBackColor = True
        '
        'Ch22
        '
        Me.Ch22.AutoSize = True
        Me.Ch22.Location = New System.Drawing.Point(377, 141)
        Me.Ch22.Name = "Ch22"
        Me.Ch22.Size = New System.Drawing.Size(15, 14)
        Me.Ch22.TabIndex = 112
        Me.Ch22.UseVisualStyleBackColor = True
        '
        'Ch21
        '
        Me.Ch21.AutoSize = True
        Me.Ch21.Location = New System.Drawing.Point(355, 141)
        Me.Ch21.Name = "Ch21"
        Me.Ch21.Size = New System.Drawing.Size(15, 14)
        Me.Ch21.TabIndex = 111
        Me.Ch21.UseVisualStyleBackColor = True
        '
        'Ch34
        '
        Me.Ch34.AutoSize = True
        Me.Ch34.Location = New System.Drawing.Point(419, 171)
        Me.Ch34.Name = "Ch34"
        Me.Ch34.Size = New System.Drawing.Size(15, 14)
        Me.Ch34.TabIndex = 124
        Me.Ch34.UseVisualStyleBackColor = True
        '
        'Ch33
        '
        Me.Ch33.AutoSize = True
        Me.Ch33.Location = New System.Drawing.Point(398, 171)
        Me.Ch33.Name = "Ch33"
        Me.Ch33.Size = New System.Drawing.Size(15, 14)
        Me.Ch33.TabIndex = 123
        Me.Ch33.UseVisualStyleBackColor = True
        '
        'Ch32
        '
        Me.Ch32.AutoSize = True
        Me.Ch32.Location = New System.Drawing.Point(377, 171)
        Me.Ch32.Name = "Ch32"
        Me.Ch32.Size = New System.Drawing.Size(15, 14)
        Me.Ch32.TabIndex = 122
        Me.Ch32.UseVisualStyleBackColor = True
        '
        'Ch31
        '
        Me.Ch31.AutoSize = True
        Me.Ch31.Location = New System.Drawing.Point(355, 171)
        Me.Ch31.Name = "Ch31"
        Me.Ch31.Size = New System.Drawing.Size(15, 14)
        Me.Ch31.TabIndex = 121
        Me.Ch31.UseVisualStyleBackColor = True
        '
        'Ch44
        '
        Me.Ch44.AutoSize = True
        Me.Ch44.Location = New System.Drawing.Point(419, 201)
        Me.Ch44.Name = "Ch44"
        Me.Ch44.Size = New System.Drawing.Size(15, 14)
        Me.Ch44.TabIndex = 134
        Me.Ch44.UseVisualStyleBackColor = True
        '
        'Ch43
        '
        Me.Ch43.AutoSize = True
        Me.Ch43.Location = New System.Drawing.Point(398, 201)
        Me.Ch43.Name = "Ch43"
        Me.Ch43.Size = New System.Drawing.Size(15, 14)
        Me.Ch43.TabIndex = 133
        Me.Ch43.UseVisualStyleBackColor = True
        '
        'Ch42
        '
        Me.Ch42.AutoSize = True
        Me.Ch42.Location = New System.Drawing.Point(377, 201)
        Me.Ch42.Name = "Ch42"
        Me.Ch42.Size = New System.Drawing.Size(15, 14)
        Me.Ch42.TabIndex = 132
        Me.Ch42.UseVisualStyleBackColor = True
        '
        'Ch41
        '
        Me.Ch41.AutoSize = True
        Me.Ch41.Location = New System.Drawing.Point(355, 201)
        Me.Ch41.Name = "Ch41"
        Me.Ch41.Size = New System.Drawing.Size(15, 14)
        Me.Ch41.TabIndex = 131
        Me.Ch41.UseVisualStyleBackColor = True
        '
        'Ch54
        '
        Me.Ch54.AutoSize = True
        Me.Ch54.Location = New System.Drawing.Point(419, 231)
        Me.Ch54.Name = "Ch54"
        Me.Ch54.Size = New System.Drawing.Size(15, 14)
        Me.Ch54.TabIndex = 144
        Me.Ch54.UseVisualStyleBackColor = True
        '
        'Ch53
        '
        Me.Ch53.AutoSize = True
        Me.Ch53.Location = New System.Drawing.Point(398, 231)
        Me.Ch53.Name = "Ch53"
        Me.Ch53.Size = New System.Drawing.Size(15, 14)
        Me.Ch53.TabIndex = 143
        Me.Ch53.UseVisualStyleBackColor = True
        '
        'Ch52
        '
        Me.Ch52.AutoSize = True
        Me.Ch52.Location = New System.Drawing.Point(377, 231)
        Me.Ch52.Name = "Ch52"
        Me.Ch52.Size = New System.Drawing.Size(15, 14)
        Me.Ch52.TabIndex = 142
        Me.Ch52.UseVisualStyleBackColor = True
        '
        'Ch51
        '
        Me.Ch51.AutoSize = True
        Me.Ch51.Location = New System.Drawing.Point(355, 231)
        Me.Ch51.Name = "Ch51"
        Me.Ch51.Size = New System.Drawing.Size(15, 14)
        Me.Ch51.TabIndex = 141
        Me.Ch51.UseVisualStyleBackColor = True
        '
        'Ch64
        '
        Me.Ch64.AutoSize = True
        Me.Ch64.Location = New System.Drawing.Point(419, 261)
        Me.Ch64.Name = "Ch64"
        Me.Ch64.Size = New System.Drawing.Size(15, 14)
        Me.Ch64.TabIndex = 154
        Me.Ch64.UseVisualStyleBackColor = True
        '
        'Ch63
        '
        Me.Ch63.AutoSize = True
        Me.Ch63.Location = New System.Drawing.Point(398, 261)
        Me.Ch63.Name = "Ch63"
        Me.Ch63.Size = New System.Drawing.Size(15, 14)
        Me.Ch63.TabIndex = 153
        Me.Ch63.UseVisualStyleBackColor = True
        '
        'Ch62
        '
        Me.Ch62.AutoSize = True
        Me.Ch62.Location = New System.Drawing.Point(377, 261)
        Me.Ch62.Name = "Ch62"
        Me.Ch62.Size = New System.Drawing.Size(15, 14)
        Me.Ch62.TabIndex = 152
        Me.Ch62.UseVisualStyleBackColor = True
        '
        'Ch61
        '
        Me.Ch61.AutoSize = True
        Me.Ch61.Location = New System.Drawing.Point(355, 261)
        Me.Ch61.Name = "Ch61"
        Me.Ch61.Size = New System.Drawing.Size(15, 14)
        Me.Ch61.TabIndex = 151
        Me.Ch61.UseVisualStyleBackColor = True
        '
        'BsLabel9
        '
        Me.BsLabel9.Location = New System.Drawing.Point(395, 72)
        Me.BsLabel9.Name = "BsLabel9"
        Me.BsLabel9.Size = New System.Drawing.Size(60, 20)
        Me.BsLabel9.TabIndex = 0
        Me.BsLabel9.Text = "Pointers"
        Me.BsLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel10
        '
        Me.BsLabel10.Location = New System.Drawing.Point(70, 21)
        Me.BsLabel10.Name = "BsLabel10"
        Me.BsLabel10.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel10.TabIndex = 0
        Me.BsLabel10.Text = "1"
        Me.BsLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel11
        '
        Me.BsLabel11.Location = New System.Drawing.Point(190, 21)
        Me.BsLabel11.Name = "BsLabel11"
        Me.BsLabel11.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel11.TabIndex = 0
        Me.BsLabel11.Text = "2"
        Me.BsLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel12
        '
        Me.BsLabel12.Location = New System.Drawing.Point(310, 21)
        Me.BsLabel12.Name = "BsLabel12"
        Me.BsLabel12.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel12.TabIndex = 0
        Me.BsLabel12.Text = "3"
        Me.BsLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel13
        '
        Me.BsLabel13.Location = New System.Drawing.Point(430, 21)
        Me.BsLabel13.Name = "BsLabel13"
        Me.BsLabel13.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel13.TabIndex = 0
        Me.BsLabel13.Text = "4"
        Me.BsLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmModif6C
        '
        Me.CmModif6C.AllowAddItem = True
        Me.CmModif6C.AllowAllProviders = False
        Me.CmModif6C.AllowDrop = True
        Me.CmModif6C.AllowEditItem = False
        Me.CmModif6C.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif6C.IntegralHeight = False
        Me.CmModif6C.IsGreenEmptyAlways = False
        Me.CmModif6C.IsMandatory = False
        Me.CmModif6C.Location = New System.Drawing.Point(621, 255)
        Me.CmModif6C.Name = "CmModif6C"
        Me.CmModif6C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif6C.TabIndex = 73
        '
        'CmModif5C
        '
        Me.CmModif5C.AllowAddItem = True
        Me.CmModif5C.AllowAllProviders = False
        Me.CmModif5C.AllowDrop = True
        Me.CmModif5C.AllowEditItem = False
        Me.CmModif5C.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif5C.IntegralHeight = False
        Me.CmModif5C.IsGreenEmptyAlways = False
        Me.CmModif5C.IsMandatory = False
        Me.CmModif5C.Location = New System.Drawing.Point(621, 225)
        Me.CmModif5C.Name = "CmModif5C"
        Me.CmModif5C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif5C.TabIndex = 63
        '
        'CmModif4C
        '
        Me.CmModif4C.AllowAddItem = True
        Me.CmModif4C.AllowAllProviders = False
        Me.CmModif4C.AllowDrop = True
        Me.CmModif4C.AllowEditItem = False
        Me.CmModif4C.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif4C.IntegralHeight = False
        Me.CmModif4C.IsGreenEmptyAlways = False
        Me.CmModif4C.IsMandatory = False
        Me.CmModif4C.Location = New System.Drawing.Point(621, 195)
        Me.CmModif4C.Name = "CmModif4C"
        Me.CmModif4C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif4C.TabIndex = 53
        '
        'CmModif3C
        '
        Me.CmModif3C.AllowAddItem = True
        Me.CmModif3C.AllowAllProviders = False
        Me.CmModif3C.AllowDrop = True
        Me.CmModif3C.AllowEditItem = False
        Me.CmModif3C.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif3C.IntegralHeight = False
        Me.CmModif3C.IsGreenEmptyAlways = False
        Me.CmModif3C.IsMandatory = False
        Me.CmModif3C.Location = New System.Drawing.Point(621, 165)
        Me.CmModif3C.Name = "CmModif3C"
        Me.CmModif3C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif3C.TabIndex = 43
        '
        'CmModif2C
        '
        Me.CmModif2C.AllowAddItem = True
        Me.CmModif2C.AllowAllProviders = False
        Me.CmModif2C.AllowDrop = True
        Me.CmModif2C.AllowEditItem = False
        Me.CmModif2C.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif2C.IntegralHeight = False
        Me.CmModif2C.IsGreenEmptyAlways = False
        Me.CmModif2C.IsMandatory = False
        Me.CmModif2C.Location = New System.Drawing.Point(621, 135)
        Me.CmModif2C.Name = "CmModif2C"
        Me.CmModif2C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif2C.TabIndex = 33
        '
        'CmModif6D
        '
        Me.CmModif6D.AllowAddItem = True
        Me.CmModif6D.AllowAllProviders = False
        Me.CmModif6D.AllowDrop = True
        Me.CmModif6D.AllowEditItem = False
        Me.CmModif6D.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif6D.IntegralHeight = False
        Me.CmModif6D.IsGreenEmptyAlways = False
        Me.CmModif6D.IsMandatory = False
        Me.CmModif6D.Location = New System.Drawing.Point(686, 255)
        Me.CmModif6D.Name = "CmModif6D"
        Me.CmModif6D.Size = New System.Drawing.Size(55, 21)
        Me.CmModif6D.TabIndex = 74
        '
        'CmModif5D
        '
        Me.CmModif5D.AllowAddItem = True
        Me.CmModif5D.AllowAllProviders = False
        Me.CmModif5D.AllowDrop = True
        Me.CmModif5D.AllowEditItem = False
        Me.CmModif5D.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif5D.IntegralHeight = False
        Me.CmModif5D.IsGreenEmptyAlways = False
        Me.CmModif5D.IsMandatory = False
        Me.CmModif5D.Location = New System.Drawing.Point(686, 225)
        Me.CmModif5D.Name = "CmModif5D"
        Me.CmModif5D.Size = New System.Drawing.Size(55, 21)
        Me.CmModif5D.TabIndex = 64
        '
        'CmModif4D
        '
        Me.CmModif4D.AllowAddItem = True
        Me.CmModif4D.AllowAllProviders = False
        Me.CmModif4D.AllowDrop = True
        Me.CmModif4D.AllowEditItem = False
        Me.CmModif4D.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif4D.IntegralHeight = False
        Me.CmModif4D.IsGreenEmptyAlways = False
        Me.CmModif4D.IsMandatory = False
        Me.CmModif4D.Location = New System.Drawing.Point(686, 195)
        Me.CmModif4D.Name = "CmModif4D"
        Me.CmModif4D.Size = New System.Drawing.Size(55, 21)
        Me.CmModif4D.TabIndex = 54
        '
        'CmModif3D
        '
        Me.CmModif3D.AllowAddItem = True
        Me.CmModif3D.AllowAllProviders = False
        Me.CmModif3D.AllowDrop = True
        Me.CmModif3D.AllowEditItem = False
        Me.CmModif3D.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif3D.IntegralHeight = False
        Me.CmModif3D.IsGreenEmptyAlways = False
        Me.CmModif3D.IsMandatory = False
        Me.CmModif3D.Location = New System.Drawing.Point(686, 165)
        Me.CmModif3D.Name = "CmModif3D"
        Me.CmModif3D.Size = New System.Drawing.Size(55, 21)
        Me.CmModif3D.TabIndex = 44
        '
        'CmModif2D
        '
        Me.CmModif2D.AllowAddItem = True
        Me.CmModif2D.AllowAllProviders = False
        Me.CmModif2D.AllowDrop = True
        Me.CmModif2D.AllowEditItem = False
        Me.CmModif2D.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif2D.IntegralHeight = False
        Me.CmModif2D.IsGreenEmptyAlways = False
        Me.CmModif2D.IsMandatory = False
        Me.CmModif2D.Location = New System.Drawing.Point(686, 135)
        Me.CmModif2D.Name = "CmModif2D"
        Me.CmModif2D.Size = New System.Drawing.Size(55, 21)
        Me.CmModif2D.TabIndex = 34
        '
        'CmModif1D
        '
        Me.CmModif1D.AllowAddItem = True
        Me.CmModif1D.AllowAllProviders = False
        Me.CmModif1D.AllowDrop = True
        Me.CmModif1D.AllowEditItem = False
        Me.CmModif1D.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif1D.IntegralHeight = False
        Me.CmModif1D.IsGreenEmptyAlways = False
        Me.CmModif1D.IsMandatory = False
        Me.CmModif1D.Location = New System.Drawing.Point(686, 105)
        Me.CmModif1D.Name = "CmModif1D"
        Me.CmModif1D.Size = New System.Drawing.Size(55, 21)
        Me.CmModif1D.TabIndex = 24
        '
        'CmModif1C
        '
        Me.CmModif1C.AllowAddItem = True
        Me.CmModif1C.AllowAllProviders = False
        Me.CmModif1C.AllowDrop = True
        Me.CmModif1C.AllowEditItem = False
        Me.CmModif1C.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif1C.IntegralHeight = False
        Me.CmModif1C.IsGreenEmptyAlways = False
        Me.CmModif1C.IsMandatory = False
        Me.CmModif1C.Location = New System.Drawing.Point(621, 105)
        Me.CmModif1C.Name = "CmModif1C"
        Me.CmModif1C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif1C.TabIndex = 23
        '
        'BsLabel14
        '
        Me.BsLabel14.Location = New System.Drawing.Point(550, 21)
        Me.BsLabel14.Name = "BsLabel14"
        Me.BsLabel14.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel14.TabIndex = 0
        Me.BsLabel14.Text = "5"
        Me.BsLabel14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmDiagnos5
        '
        Me.CmDiagnos5.AllowDrop = True
        Me.CmDiagnos5.Location = New System.Drawing.Point(565, 21)
        Me.CmDiagnos5.Name = "CmDiagnos5"
        Me.CmDiagnos5.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos5.TabIndex = 9
        Me.CmDiagnos5.Value = 0
        '
        'BsLabel15
        '
        Me.BsLabel15.Location = New System.Drawing.Point(670, 21)
        Me.BsLabel15.Name = "BsLabel15"
        Me.BsLabel15.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel15.TabIndex = 0
        Me.BsLabel15.Text = "6"
        Me.BsLabel15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmDiagnos6
        '
        Me.CmDiagnos6.AllowDrop = True
        Me.CmDiagnos6.Location = New System.Drawing.Point(685, 21)
        Me.CmDiagnos6.Name = "CmDiagnos6"
        Me.CmDiagnos6.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos6.TabIndex = 10
        Me.CmDiagnos6.Value = 0
        '
        'Ch66
        '
        Me.Ch66.AutoSize = True
        Me.Ch66.Location = New System.Drawing.Point(461, 261)
        Me.Ch66.Name = "Ch66"
        Me.Ch66.Size = New System.Drawing.Size(15, 14)
        Me.Ch66.TabIndex = 156
        Me.Ch66.UseVisualStyleBackColor = True
        '
        'Ch65
        '
        Me.Ch65.AutoSize = True
        Me.Ch65.Location = New System.Drawing.Point(440, 261)
        Me.Ch65.Name = "Ch65"
        Me.Ch65.Size = New System.Drawing.Size(15, 14)
        Me.Ch65.TabIndex = 155
        Me.Ch65.UseVisualStyleBackColor = True
        '
        'Ch56
        '
        Me.Ch56.AutoSize = True
        Me.Ch56.Location = New System.Drawing.Point(461, 231)
        Me.Ch56.Name = "Ch56"
        Me.Ch56.Size = New System.Drawing.Size(15, 14)
        Me.Ch56.TabIndex = 146
        Me.Ch56.UseVisualStyleBackColor = True
        '
        'Ch55
        '
        Me.Ch55.AutoSize = True
        Me.Ch55.Location = New System.Drawing.Point(440, 231)
        Me.Ch55.Name = "Ch55"
        Me.Ch55.Size = New System.Drawing.Size(15, 14)
        Me.Ch55.TabIndex = 145
        Me.Ch55.UseVisualStyleBackColor = True
        '
        'Ch46
        '
        Me.Ch46.AutoSize = True
        Me.Ch46.Location = New System.Drawing.Point(461, 201)
        Me.Ch46.Name = "Ch46"
        Me.Ch46.Size = New System.Drawing.Size(15, 14)
        Me.Ch46.TabIndex = 136
        Me.Ch46.UseVisualStyleBackColor = True
        '
        'Ch45
        '
        Me.Ch45.AutoSize = True
        Me.Ch45.Location = New System.Drawing.Point(440, 201)
        Me.Ch45.Name = "Ch45"
        Me.Ch45.Size = New System.Drawing.Size(15, 14)
        Me.Ch45.TabIndex = 135
        Me.Ch45.UseVisualStyleBackColor = True
        '
        'Ch36
        '
        Me.Ch36.AutoSize = True
        Me.Ch36.Location = New System.Drawing.Point(461, 171)
        Me.Ch36.Name = "Ch36"
        Me.Ch36.Size = New System.Drawing.Size(15, 14)
        Me.Ch36.TabIndex = 126
        Me.Ch36.UseVisualStyleBackColor = True
        '
        'Ch35
        '
        Me.Ch35.AutoSize = True
        Me.Ch35.Location = New System.Drawing.Point(440, 171)
        Me.Ch35.Name = "Ch35"
        Me.Ch35.Size = New System.Drawing.Size(15, 14)
        Me.Ch35.TabIndex = 125
        Me.Ch35.UseVisualStyleBackColor = True
        '
        'Ch26
        '
        Me.Ch26.AutoSize = True
        Me.Ch26.Location = New System.Drawing.Point(461, 141)
        Me.Ch26.Name = "Ch26"
        Me.Ch26.Size = New System.Drawing.Size(15, 14)
        Me.Ch26.TabIndex = 116
        Me.Ch26.UseVisualStyleBackColor = True
        '
        'Ch25
        '
        Me.Ch25.AutoSize = True
        Me.Ch25.Location = New System.Drawing.Point(440, 141)
        Me.Ch25.Name = "Ch25"
        Me.Ch25.Size = New System.Drawing.Size(15, 14)
        Me.Ch25.TabIndex = 115
        Me.Ch25.UseVisualStyleBackColor = True
        '
        'Ch16
        '
        Me.Ch16.AutoSize = True
        Me.Ch16.Location = New System.Drawing.Point(461, 111)
        Me.Ch16.Name = "Ch16"
        Me.Ch16.Size = New System.Drawing.Size(15, 14)
        Me.Ch16.TabIndex = 106
        Me.Ch16.UseVisualStyleBackColor = True
        '
        'Ch15
        '
        Me.Ch15.AutoSize = True
        Me.Ch15.Location = New System.Drawing.Point(440, 111)
        Me.Ch15.Name = "Ch15"
        Me.Ch15.Size = New System.Drawing.Size(15, 14)
        Me.Ch15.TabIndex = 105
        Me.Ch15.UseVisualStyleBackColor = True
        '
        'BsLabel16
        '
        Me.BsLabel16.Location = New System.Drawing.Point(461, 97)
        Me.BsLabel16.Name = "BsLabel16"
        Me.BsLabel16.Size = New System.Drawing.Size(15, 12)
        Me.BsLabel16.TabIndex = 160
        Me.BsLabel16.Text = "6"
        Me.BsLabel16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel17
        '
        Me.BsLabel17.Location = New System.Drawing.Point(440, 97)
        Me.BsLabel17.Name = "BsLabel17"
        Me.BsLabel17.Size = New System.Drawing.Size(15, 12)
        Me.BsLabel17.TabIndex = 161
        Me.BsLabel17.Text = "5"
        Me.BsLabel17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel18
        '
        Me.BsLabel18.Location = New System.Drawing.Point(419, 97)
        Me.BsLabel18.Name = "BsLabel18"
        Me.BsLabel18.Size = New System.Drawing.Size(15, 12)
        Me.BsLabel18.TabIndex = 162
        Me.BsLabel18.Text = "4"
        Me.BsLabel18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel19
        '
        Me.BsLabel19.Location = New System.Drawing.Point(398, 97)
        Me.BsLabel19.Name = "BsLabel19"
        Me.BsLabel19.Size = New System.Drawing.Size(15, 12)
        Me.BsLabel19.TabIndex = 157
        Me.BsLabel19.Text = "3"
        Me.BsLabel19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel20
        '
        Me.BsLabel20.Location = New System.Drawing.Point(377, 97)
        Me.BsLabel20.Name = "BsLabel20"
        Me.BsLabel20.Size = New System.Drawing.Size(15, 12)
        Me.BsLabel20.TabIndex = 158
        Me.BsLabel20.Text = "2"
        Me.BsLabel20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel21
        '
        Me.BsLabel21.Location = New System.Drawing.Point(355, 97)
        Me.BsLabel21.Name = "BsLabel21"
        Me.BsLabel21.Size = New System.Drawing.Size(15, 12)
        Me.BsLabel21.TabIndex = 159
        Me.BsLabel21.Text = "1"
        Me.BsLabel21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel22
        '
        Me.BsLabel22.Location = New System.Drawing.Point(236, 72)
        Me.BsLabel22.Name = "BsLabel22"
        Me.BsLabel22.Size = New System.Drawing.Size(70, 20)
        Me.BsLabel22.TabIndex = 163
        Me.BsLabel22.Text = "Procedures"
        Me.BsLabel22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel23
        '
        Me.BsLabel23.Location = New System.Drawing.Point(89, 138)
        Me.BsLabel23.Name = "BsLabel23"
        Me.BsLabel23.Size = New System.Drawing.Size(23, 20)
        Me.BsLabel23.TabIndex = 164
        Me.BsLabel23.Text = "To"
        Me.BsLabel23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxDateTo2
        '
        Me.TxDateTo2.ExcludeMaskFromValue = False
        Me.TxDateTo2.IsGreenEmptyAlways = False
        Me.TxDateTo2.IsMandatory = False
        Me.TxDateTo2.Location = New System.Drawing.Point(112, 136)
        Me.TxDateTo2.Name = "TxDateTo2"
        Me.TxDateTo2.Size = New System.Drawing.Size(70, 20)
        Me.TxDateTo2.TabIndex = 29
        Me.TxDateTo2.Text = "01/23/2004"
        Me.TxDateTo2.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxDateFrom2
        '
        Me.TxDateFrom2.ExcludeMaskFromValue = False
        Me.TxDateFrom2.IsGreenEmptyAlways = False
        Me.TxDateFrom2.IsMandatory = False
        Me.TxDateFrom2.Location = New System.Drawing.Point(17, 136)
        Me.TxDateFrom2.Name = "TxDateFrom2"
        Me.TxDateFrom2.Size = New System.Drawing.Size(70, 20)
        Me.TxDateFrom2.TabIndex = 28
        Me.TxDateFrom2.Text = "01/23/2004"
        Me.TxDateFrom2.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'BsLabel24
        '
        Me.BsLabel24.Location = New System.Drawing.Point(89, 170)
        Me.BsLabel24.Name = "BsLabel24"
        Me.BsLabel24.Size = New System.Drawing.Size(23, 20)
        Me.BsLabel24.TabIndex = 167
        Me.BsLabel24.Text = "To"
        Me.BsLabel24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxDateTo3
        '
        Me.TxDateTo3.ExcludeMaskFromValue = False
        Me.TxDateTo3.IsGreenEmptyAlways = False
        Me.TxDateTo3.IsMandatory = False
        Me.TxDateTo3.Location = New System.Drawing.Point(112, 168)
        Me.TxDateTo3.Name = "TxDateTo3"
        Me.TxDateTo3.Size = New System.Drawing.Size(70, 20)
        Me.TxDateTo3.TabIndex = 39
        Me.TxDateTo3.Text = "01/23/2004"
        Me.TxDateTo3.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxDateFrom3
        '
        Me.TxDateFrom3.ExcludeMaskFromValue = False
        Me.TxDateFrom3.IsGreenEmptyAlways = False
        Me.TxDateFrom3.IsMandatory = False
        Me.TxDateFrom3.Location = New System.Drawing.Point(17, 168)
        Me.TxDateFrom3.Name = "TxDateFrom3"
        Me.TxDateFrom3.Size = New System.Drawing.Size(70, 20)
        Me.TxDateFrom3.TabIndex = 38
        Me.TxDateFrom3.Text = "01/23/2004"
        Me.TxDateFrom3.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'BsLabel25
        '
        Me.BsLabel25.Location = New System.Drawing.Point(89, 200)
        Me.BsLabel25.Name = "BsLabel25"
        Me.BsLabel25.Size = New System.Drawing.Size(23, 20)
        Me.BsLabel25.TabIndex = 170
        Me.BsLabel25.Text = "To"
        Me.BsLabel25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxDateTo4
        '
        Me.TxDateTo4.ExcludeMaskFromValue = False
        Me.TxDateTo4.IsGreenEmptyAlways = False
        Me.TxDateTo4.IsMandatory = False
        Me.TxDateTo4.Location = New System.Drawing.Point(112, 198)
        Me.TxDateTo4.Name = "TxDateTo4"
        Me.TxDateTo4.Size = New System.Drawing.Size(70, 20)
        Me.TxDateTo4.TabIndex = 49
        Me.TxDateTo4.Text = "01/23/2004"
        Me.TxDateTo4.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxDateFrom4
        '
        Me.TxDateFrom4.ExcludeMaskFromValue = False
        Me.TxDateFrom4.IsGreenEmptyAlways = False
        Me.TxDateFrom4.IsMandatory = False
        Me.TxDateFrom4.Location = New System.Drawing.Point(17, 198)
        Me.TxDateFrom4.Name = "TxDateFrom4"
        Me.TxDateFrom4.Size = New System.Drawing.Size(70, 20)
        Me.TxDateFrom4.TabIndex = 48
        Me.TxDateFrom4.Text = "01/23/2004"
        Me.TxDateFrom4.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'BsLabel26
        '
        Me.BsLabel26.Location = New System.Drawing.Point(89, 227)
        Me.BsLabel26.Name = "BsLabel26"
        Me.BsLabel26.Size = New System.Drawing.Size(23, 20)
        Me.BsLabel26.TabIndex = 173
        Me.BsLabel26.Text = "To"
        Me.BsLabel26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxDateTo5
        '
        Me.TxDateTo5.ExcludeMaskFromValue = False
        Me.TxDateTo5.IsGreenEmptyAlways = False
        Me.TxDateTo5.IsMandatory = False
        Me.TxDateTo5.Location = New System.Drawing.Point(112, 225)
        Me.TxDateTo5.Name = "TxDateTo5"
        Me.TxDateTo5.Size = New System.Drawing.Size(70, 20)
        Me.TxDateTo5.TabIndex = 59
        Me.TxDateTo5.Text = "01/23/2004"
        Me.TxDateTo5.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxDateFrom5
        '
        Me.TxDateFrom5.ExcludeMaskFromValue = False
        Me.TxDateFrom5.IsGreenEmptyAlways = False
        Me.TxDateFrom5.IsMandatory = False
        Me.TxDateFrom5.Location = New System.Drawing.Point(17, 225)
        Me.TxDateFrom5.Name = "TxDateFrom5"
        Me.TxDateFrom5.Size = New System.Drawing.Size(70, 20)
        Me.TxDateFrom5.TabIndex = 58
        Me.TxDateFrom5.Text = "01/23/2004"
        Me.TxDateFrom5.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'BsLabel27
        '
        Me.BsLabel27.Location = New System.Drawing.Point(89, 257)
        Me.BsLabel27.Name = "BsLabel27"
        Me.BsLabel27.Size = New System.Drawing.Size(23, 20)
        Me.BsLabel27.TabIndex = 176
        Me.BsLabel27.Text = "To"
        Me.BsLabel27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxDateTo6
        '
        Me.TxDateTo6.ExcludeMaskFromValue = False
        Me.TxDateTo6.IsGreenEmptyAlways = False
        Me.TxDateTo6.IsMandatory = False
        Me.TxDateTo6.Location = New System.Drawing.Point(112, 255)
        Me.TxDateTo6.Name = "TxDateTo6"
        Me.TxDateTo6.Size = New System.Drawing.Size(70, 20)
        Me.TxDateTo6.TabIndex = 69
        Me.TxDateTo6.Text = "01/23/2004"
        Me.TxDateTo6.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxDateFrom6
        '
        Me.TxDateFrom6.ExcludeMaskFromValue = False
        Me.TxDateFrom6.IsGreenEmptyAlways = False
        Me.TxDateFrom6.IsMandatory = False
        Me.TxDateFrom6.Location = New System.Drawing.Point(17, 255)
        Me.TxDateFrom6.Name = "TxDateFrom6"
        Me.TxDateFrom6.Size = New System.Drawing.Size(70, 20)
        Me.TxDateFrom6.TabIndex = 68
        Me.TxDateFrom6.Text = "01/23/2004"
        Me.TxDateFrom6.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'FrClaimsEdit6Tran
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(888, 389)
        Me.Controls.Add(Me.BsLabel27)
        Me.Controls.Add(Me.TxDateTo6)
        Me.Controls.Add(Me.TxDateFrom6)
        Me.Controls.Add(Me.BsLabel26)
        Me.Controls.Add(Me.TxDateTo5)
        Me.Controls.Add(Me.TxDateFrom5)
        Me.Controls.Add(Me.BsLabel25)
        Me.Controls.Add(Me.TxDateTo4)
        Me.Controls.Add(Me.TxDateFrom4)
        Me.Controls.Add(Me.BsLabel24)
        Me.Controls.Add(Me.TxDateTo3)
        Me.Controls.Add(Me.TxDateFrom3)
        Me.Controls.Add(Me.BsLabel23)
        Me.Controls.Add(Me.TxDateTo2)
        Me.Controls.Add(Me.TxDateFrom2)
        Me.Controls.Add(Me.BsLabel22)
        Me.Controls.Add(Me.BsLabel16)
        Me.Controls.Add(Me.BsLabel17)
        Me.Controls.Add(Me.BsLabel18)
        Me.Controls.Add(Me.BsLabel19)
        Me.Controls.Add(Me.BsLabel20)
        Me.Controls.Add(Me.BsLabel21)
        Me.Controls.Add(Me.Ch66)
        Me.Controls.Add(Me.Ch65)
        Me.Controls.Add(Me.Ch56)
        Me.Controls.Add(Me.Ch55)
        Me.Controls.Add(Me.Ch46)
        Me.Controls.Add(Me.Ch45)
        Me.Controls.Add(Me.Ch36)
        Me.Controls.Add(Me.Ch35)
        Me.Controls.Add(Me.Ch26)
        Me.Controls.Add(Me.Ch25)
        Me.Controls.Add(Me.Ch16)
        Me.Controls.Add(Me.Ch15)
        Me.Controls.Add(Me.BsLabel15)
        Me.Controls.Add(Me.CmDiagnos6)
        Me.Controls.Add(Me.BsLabel14)
        Me.Controls.Add(Me.CmDiagnos5)
        Me.Controls.Add(Me.CmModif6C)
        Me.Controls.Add(Me.CmModif5C)
        Me.Controls.Add(Me.CmModif4C)
        Me.Controls.Add(Me.CmModif3C)
        Me.Controls.Add(Me.CmModif2C)
        Me.Controls.Add(Me.CmModif6D)
        Me.Controls.Add(Me.CmModif5D)
        Me.Controls.Add(Me.CmModif4D)
        Me.Controls.Add(Me.CmModif3D)
        Me.Controls.Add(Me.CmModif2D)
        Me.Controls.Add(Me.CmModif1D)
        Me.Controls.Add(Me.CmModif1C)
        Me.Controls.Add(Me.BsLabel13)
        Me.Controls.Add(Me.BsLabel12)
        Me.Controls.Add(Me.BsLabel11)
        Me.Controls.Add(Me.BsLabel10)
        Me.Controls.Add(Me.BsLabel9)
        Me.Controls.Add(Me.Ch64)
        Me.Controls.Add(Me.Ch63)
        Me.Controls.Add(Me.Ch62)
        Me.Controls.Add(Me.Ch61)
        Me.Controls.Add(Me.Ch54)
        Me.Controls.Add(Me.Ch53)
        Me.Controls.Add(Me.Ch52)
        Me.Controls.Add(Me.Ch51)
        Me.Controls.Add(Me.Ch44)
        Me.Controls.Add(Me.Ch43)
        Me.Controls.Add(Me.Ch42)
        Me.Controls.Add(Me.Ch41)
        Me.Controls.Add(Me.Ch34)
        Me.Controls.Add(Me.Ch33)
        Me.Controls.Add(Me.Ch32)
        Me.Controls.Add(Me.Ch31)
        Me.Controls.Add(Me.Ch24)
        Me.Controls.Add(Me.Ch23)
        Me.Controls.Add(Me.Ch22)
        Me.Controls.Add(Me.Ch21)
        Me.Controls.Add(Me.Ch14)
        Me.Controls.Add(Me.Ch13)
        Me.Controls.Add(Me.Ch12)
        Me.Controls.Add(Me.Ch11)
        Me.Controls.Add(Me.LbIsNotBill)
        Me.Controls.Add(Me.CmPriorAut)
        Me.Controls.Add(Me.LbSites)
        Me.Controls.Add(Me.TxSite4)
        Me.Controls.Add(Me.TxSite3)
        Me.Controls.Add(Me.TxSite2)
        Me.Controls.Add(Me.TxSite1)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.BsLabel8)
        Me.Controls.Add(Me.TxBalance)
        Me.Controls.Add(Me.BsLabel6)
        Me.Controls.Add(Me.BsLabel5)
        Me.Controls.Add(Me.BsLabel4)
        Me.Controls.Add(Me.BsLabel3)
        Me.Controls.Add(Me.BsLabel2)
        Me.Controls.Add(Me.CmProcCode6)
        Me.Controls.Add(Me.CmProcCode5)
        Me.Controls.Add(Me.CmProcCode4)
        Me.Controls.Add(Me.CmProcCode3)
        Me.Controls.Add(Me.CmProcCode2)
        Me.Controls.Add(Me.CmModif6A)
        Me.Controls.Add(Me.CmModif5A)
        Me.Controls.Add(Me.CmModif4A)
        Me.Controls.Add(Me.CmModif3A)
        Me.Controls.Add(Me.CmModif2A)
        Me.Controls.Add(Me.CmModif6B)
        Me.Controls.Add(Me.CmModif5B)
        Me.Controls.Add(Me.CmModif4B)
        Me.Controls.Add(Me.CmModif3B)
        Me.Controls.Add(Me.CmModif2B)
        Me.Controls.Add(Me.TxDollars6)
        Me.Controls.Add(Me.TxDollars5)
        Me.Controls.Add(Me.TxDollars4)
        Me.Controls.Add(Me.TxDollars3)
        Me.Controls.Add(Me.TxDollars2)
        Me.Controls.Add(Me.TxUnits6)
        Me.Controls.Add(Me.TxUnits5)
        Me.Controls.Add(Me.TxUnits4)
        Me.Controls.Add(Me.TxUnits3)
        Me.Controls.Add(Me.TxUnits2)
        Me.Controls.Add(Me.CmDiagnos4)
        Me.Controls.Add(Me.CmDiagnos3)
        Me.Controls.Add(Me.CmDiagnos2)
        Me.Controls.Add(Me.TxDollars1)
        Me.Controls.Add(Me.BsLabel7)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TxUnits1)
        Me.Controls.Add(Me.TxFamilyPlan)
        Me.Controls.Add(Me.BsFamilyPlan)
        Me.Controls.Add(Me.CmDiagnos1)
        Me.Controls.Add(Me.CmProcCode1)
        Me.Controls.Add(Me.TxCOB)
        Me.Controls.Add(Me.TxEMG)
        Me.Controls.Add(Me.CmModif1B)
        Me.Controls.Add(Me.CmModif1A)
        Me.Controls.Add(Me.CmServTp)
        Me.Controls.Add(Me.CmServPl)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.TxDateTo1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TxDateFrom1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrClaimsEdit6Tran"
        Me.Text = "FrClaimsEdit6Tran"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
