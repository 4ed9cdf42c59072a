Partial Public Class FrClaimUB04Edit
    Inherits bsFormRf

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrClaimUB04Edit))
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.BtSave = New ZENTEVEL.bsBtSave
        Me.LbIsNotBill = New System.Windows.Forms.Label
        Me.TxTotalCharge = New ZENTEVEL.bsTextbox
        Me.LbTotalCharge = New ZENTEVEL.BsLabel
        Me.CmState = New ZENTEVEL.spCmbStates
        Me.BsLabel3 = New ZENTEVEL.BsLabel
        Me.CmFacility = New ZENTEVEL.spCmbFacility
        Me.RbNo = New ZENTEVEL.BsRadioButton
        Me.RbYes = New ZENTEVEL.BsRadioButton
        Me.TxOriginalRef = New ZENTEVEL.bsTextbox
        Me.TxMedCode = New ZENTEVEL.bsTextbox
        Me.CmClaimsCondition = New ZENTEVEL.spCmbClaimsConditions
        Me.BsLabel2 = New ZENTEVEL.BsLabel
        Me.BsLabel1 = New ZENTEVEL.BsLabel
        Me.TxFirstDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxCurIllnes = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxHospTo = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxHospFrom = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxUnableFrom = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxCharges2 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.Label9 = New ZENTEVEL.BsLabel
        Me.TxPAN = New ZENTEVEL.spLookUpPatientControl
        Me.TxUnableTo = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxCharges1 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.LbOutsideLab = New ZENTEVEL.BsLabel
        Me.Label26 = New ZENTEVEL.BsLabel
        Me.Label22 = New ZENTEVEL.BsLabel
        Me.Label21 = New ZENTEVEL.BsLabel
        Me.Label20 = New ZENTEVEL.BsLabel
        Me.Label19 = New ZENTEVEL.BsLabel
        Me.Label17 = New ZENTEVEL.BsLabel
        Me.Label16 = New ZENTEVEL.BsLabel
        Me.Label15 = New ZENTEVEL.BsLabel
        Me.Label4 = New ZENTEVEL.BsLabel
        Me.Label3 = New ZENTEVEL.BsLabel
        Me.LbName = New ZENTEVEL.BsLabel
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.SpBox2 = New ZENTEVEL.spBox
        Me.SpBox3 = New ZENTEVEL.spBox
        Me.SpBox4 = New ZENTEVEL.spBox
        Me.LbLastSeen = New ZENTEVEL.BsLabel
        Me.TxLastSeen = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxPANValue = New ZENTEVEL.bsTextbox
        Me.Bx1 = New ZENTEVEL.spBox
        Me.TxMinutesDlr = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxMinutesIntoUnits = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.BsLabel6 = New ZENTEVEL.BsLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxAnesFrom = New ZENTEVEL.bsMask.bsTimeTextBox
        Me.TxAnesTo = New ZENTEVEL.bsMask.bsTimeTextBox
        Me.BsLabel5 = New ZENTEVEL.BsLabel
        Me.TxTotalMinutes = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.BtSmPatient = New ZENTEVEL.BtSmPatient
        Me.BtSaveAdd = New ZENTEVEL.bsBtSaveAdj
        Me.LbAnesthesia = New System.Windows.Forms.Label
        Me.TxFileDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.BsLabel4 = New ZENTEVEL.BsLabel
        Me.BtPaynAdj = New ZENTEVEL.bsBtPaynAdj
        Me.LbFloatCoPay = New ZENTEVEL.BsLabel
        Me.BtRepClaim = New ZENTEVEL.bsBtRepProc
        Me.TxTotalBalanceDue = New ZENTEVEL.bsTextbox
        Me.LbTotalBalanceDue = New ZENTEVEL.BsLabel
        Me.BsLabel7 = New ZENTEVEL.BsLabel
        Me.TxLocDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.CmBillType = New ZENTEVEL.spCmbBillType
        Me.CmAdmissionHR = New ZENTEVEL.spCmbAdmissionHR
        Me.CmAdmissionTypes = New ZENTEVEL.spCmbAdmissionTypes
        Me.BsLabel8 = New ZENTEVEL.BsLabel
        Me.CmProvider = New ZENTEVEL.spCmbProvider2
        Me.BsLabel9 = New ZENTEVEL.BsLabel
        Me.LbInsurance = New ZENTEVEL.BsLabel
        Me.BsLabel10 = New ZENTEVEL.BsLabel
        Me.BsLabel14 = New ZENTEVEL.BsLabel
        Me.CmDiagnos6 = New ZENTEVEL.vsCmDiagnos
        Me.BsLabel11 = New ZENTEVEL.BsLabel
        Me.CmDiagnos5 = New ZENTEVEL.vsCmDiagnos
        Me.BsLabel13 = New ZENTEVEL.BsLabel
        Me.BsLabel12 = New ZENTEVEL.BsLabel
        Me.BsLabel15 = New ZENTEVEL.BsLabel
        Me.BsLabel16 = New ZENTEVEL.BsLabel
        Me.CmDiagnos4 = New ZENTEVEL.vsCmDiagnos
        Me.CmDiagnos3 = New ZENTEVEL.vsCmDiagnos
        Me.CmDiagnos2 = New ZENTEVEL.vsCmDiagnos
        Me.CmDiagnos1 = New ZENTEVEL.vsCmDiagnos
        Me.BsLabel17 = New ZENTEVEL.BsLabel
        Me.CmPatResonDiagnos1 = New ZENTEVEL.vsCmDiagnos
        Me.CmAdmitDXDiagnos = New ZENTEVEL.vsCmDiagnos
        Me.BsLabel18 = New ZENTEVEL.BsLabel
        Me.BsLabel19 = New ZENTEVEL.BsLabel
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CmModif6C = New ZENTEVEL.spCmbModifier
        Me.CmModif5C = New ZENTEVEL.spCmbModifier
        Me.CmModif4C = New ZENTEVEL.spCmbModifier
        Me.CmModif3C = New ZENTEVEL.spCmbModifier
        Me.CmModif2C = New ZENTEVEL.spCmbModifier
        Me.CmModif1C = New ZENTEVEL.spCmbModifier
        Me.CmModif6A = New ZENTEVEL.spCmbModifier
        Me.CmModif5A = New ZENTEVEL.spCmbModifier
        Me.CmModif4A = New ZENTEVEL.spCmbModifier
        Me.CmModif3A = New ZENTEVEL.spCmbModifier
        Me.CmModif2A = New ZENTEVEL.spCmbModifier
        Me.CmModif6B = New ZENTEVEL.spCmbModifier
        Me.CmModif5B = New ZENTEVEL.spCmbModifier
        Me.CmModif4B = New ZENTEVEL.spCmbModifier
        Me.CmModif3B = New ZENTEVEL.spCmbModifier
        Me.CmModif2B = New ZENTEVEL.spCmbModifier
        Me.CmModif1B = New ZENTEVEL.spCmbModifier
        Me.CmModif1A = New ZENTEVEL.spCmbModifier
        Me.BsLabel20 = New ZENTEVEL.BsLabel
        Me.CmUBRev6 = New ZENTEVEL.spCmbUBRevs
        Me.CmUBRev5 = New ZENTEVEL.spCmbUBRevs
        Me.CmUBRev4 = New ZENTEVEL.spCmbUBRevs
        Me.CmUBRev3 = New ZENTEVEL.spCmbUBRevs
        Me.CmUBRev2 = New ZENTEVEL.spCmbUBRevs
        Me.CmHPPS6 = New ZENTEVEL.spCmbUBCodes
        Me.CmHPPS5 = New ZENTEVEL.spCmbUBCodes
        Me.CmHPPS4 = New ZENTEVEL.spCmbUBCodes
        Me.CmHPPS3 = New ZENTEVEL.spCmbUBCodes
        Me.CmHPPS2 = New ZENTEVEL.spCmbUBCodes
        Me.TxDollars6 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDollars5 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDollars4 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDollars3 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDollars2 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxUnits6 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxUnits5 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxUnits4 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxUnits3 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxUnits2 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDollars1 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.Label12 = New ZENTEVEL.BsLabel
        Me.TxUnits1 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.CmUBRev1 = New ZENTEVEL.spCmbUBRevs
        Me.CmHPPS1 = New ZENTEVEL.spCmbUBCodes
        Me.Label2 = New ZENTEVEL.BsLabel
        Me.BsLabel21 = New ZENTEVEL.BsLabel
        Me.Label7 = New ZENTEVEL.BsLabel
        Me.TxTransDate1 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxTransDate2 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxTransDate3 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxTransDate4 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxTransDate5 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxTransDate6 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.BsLabel22 = New ZENTEVEL.BsLabel
        Me.BsLabel23 = New ZENTEVEL.BsLabel
        Me.BsLabel24 = New ZENTEVEL.BsLabel
        Me.BsLabel25 = New ZENTEVEL.BsLabel
        Me.BsLabel26 = New ZENTEVEL.BsLabel
        Me.BsLabel27 = New ZENTEVEL.BsLabel
        Me.BsLabel28 = New ZENTEVEL.BsLabel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CmPrincipalProc = New ZENTEVEL.vsCmProcCode
        Me.BsLabel29 = New ZENTEVEL.BsLabel
        Me.BsLabel30 = New ZENTEVEL.BsLabel
        Me.TxPrincipalProcDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.BsLabel31 = New ZENTEVEL.BsLabel
        Me.BsLabel32 = New ZENTEVEL.BsLabel
        Me.TxOtherProc1 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.BsLabel33 = New ZENTEVEL.BsLabel
        Me.BsLabel34 = New ZENTEVEL.BsLabel
        Me.CmOtherProc1 = New ZENTEVEL.vsCmProcCode
        Me.TxOtherProc4 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.CmOtherProc4 = New ZENTEVEL.vsCmProcCode
        Me.BsLabel35 = New ZENTEVEL.BsLabel
        Me.BsLabel36 = New ZENTEVEL.BsLabel
        Me.BsLabel37 = New ZENTEVEL.BsLabel
        Me.BsLabel38 = New ZENTEVEL.BsLabel
        Me.BsLabel39 = New ZENTEVEL.BsLabel
        Me.TxOtherProc2 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.CmOtherProc2 = New ZENTEVEL.vsCmProcCode
        Me.BsLabel40 = New ZENTEVEL.BsLabel
        Me.TxOtherProc3 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.CmOtherProc3 = New ZENTEVEL.vsCmProcCode
        Me.BsLabel41 = New ZENTEVEL.BsLabel
        Me.TxOtherProc5 = New ZENTEVEL.bsMask.bsDateTextBox
        Me.CmOtherProc5 = New ZENTEVEL.vsCmProcCode
        Me.SpBox5 = New ZENTEVEL.spBox
        Me.SpBox6 = New ZENTEVEL.spBox
        Me.SpBox7 = New ZENTEVEL.spBox
        Me.BsLabel42 = New ZENTEVEL.BsLabel
        Me.BsLabel43 = New ZENTEVEL.BsLabel
        Me.BsLabel44 = New ZENTEVEL.BsLabel
        Me.CmPatResonDiagnos2 = New ZENTEVEL.vsCmDiagnos
        Me.CmPatResonDiagnos3 = New ZENTEVEL.vsCmDiagnos
        Me.SpBox8 = New ZENTEVEL.spBox
        Me.SpBox9 = New ZENTEVEL.spBox
        Me.BsLabel46 = New ZENTEVEL.BsLabel
        Me.BsLabel47 = New ZENTEVEL.BsLabel
        Me.CmInsurance = New ZENTEVEL.spCmbClaimInsurances
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(599, 819)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 112
        Me.BtCancel.Text = "&Cancel"
        Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtSave
        '
        Me.BtSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSave.Hint = ""
        Me.BtSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSave.Location = New System.Drawing.Point(504, 819)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(90, 25)
        Me.BtSave.TabIndex = 111
        Me.BtSave.Text = "&Save"
        Me.BtSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbIsNotBill
        '
        Me.LbIsNotBill.Location = New System.Drawing.Point(10, 642)
        Me.LbIsNotBill.Name = "LbIsNotBill"
        Me.LbIsNotBill.Size = New System.Drawing.Size(235, 23)
        Me.LbIsNotBill.TabIndex = 0
        Me.LbIsNotBill.Text = "Insurance will not be billed, (Patient only)"
        Me.LbIsNotBill.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbIsNotBill.Visible = False
        '
        'TxTotalCharge
        '
        Me.TxTotalCharge.IsGreenEmptyAlways = False
        Me.TxTotalCharge.IsMandatory = False
        Me.TxTotalCharge.Location = New System.Drawing.Point(609, 647)
        Me.TxTotalCharge.Name = "TxTotalCharge"
        Me.TxTotalCharge.ReadOnly = True
        Me.TxTotalCharge.Size = New System.Drawing.Size(70, 20)
        Me.TxTotalCharge.TabIndex = 0
        Me.TxTotalCharge.TabStop = False
        Me.TxTotalCharge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LbTotalCharge
        '
        Me.LbTotalCharge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbTotalCharge.Location = New System.Drawing.Point(539, 647)
        Me.LbTotalCharge.Name = "LbTotalCharge"
        Me.LbTotalCharge.Size = New System.Drawing.Size(75, 20)
        Me.LbTotalCharge.TabIndex = 0
        Me.LbTotalCharge.Text = "Total Charge"
        Me.LbTotalCharge.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.CmState.Location = New System.Drawing.Point(439, 717)
        Me.CmState.Name = "CmState"
        Me.CmState.Size = New System.Drawing.Size(50, 21)
        Me.CmState.TabIndex = 22
        Me.CmState.Text = "SpCmbStates1"
        Me.CmState.Visible = False
        '
        'BsLabel3
        '
        Me.BsLabel3.Location = New System.Drawing.Point(360, 15)
        Me.BsLabel3.Name = "BsLabel3"
        Me.BsLabel3.Size = New System.Drawing.Size(45, 20)
        Me.BsLabel3.TabIndex = 0
        Me.BsLabel3.Text = "Facility"
        Me.BsLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BsLabel3.Visible = False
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
        Me.CmFacility.Location = New System.Drawing.Point(405, 15)
        Me.CmFacility.Name = "CmFacility"
        Me.CmFacility.Size = New System.Drawing.Size(140, 21)
        Me.CmFacility.TabIndex = 6
        Me.CmFacility.Visible = False
        '
        'RbNo
        '
        Me.RbNo.Location = New System.Drawing.Point(439, 768)
        Me.RbNo.Name = "RbNo"
        Me.RbNo.Size = New System.Drawing.Size(40, 20)
        Me.RbNo.TabIndex = 40
        Me.RbNo.Text = "No"
        Me.RbNo.Visible = False
        '
        'RbYes
        '
        Me.RbYes.Location = New System.Drawing.Point(394, 768)
        Me.RbYes.Name = "RbYes"
        Me.RbYes.Size = New System.Drawing.Size(45, 20)
        Me.RbYes.TabIndex = 39
        Me.RbYes.Text = "Yes"
        Me.RbYes.Visible = False
        '
        'TxOriginalRef
        '
        Me.TxOriginalRef.IsGreenEmptyAlways = False
        Me.TxOriginalRef.IsMandatory = False
        Me.TxOriginalRef.Location = New System.Drawing.Point(304, 770)
        Me.TxOriginalRef.Name = "TxOriginalRef"
        Me.TxOriginalRef.Size = New System.Drawing.Size(75, 20)
        Me.TxOriginalRef.TabIndex = 35
        Me.TxOriginalRef.Visible = False
        '
        'TxMedCode
        '
        Me.TxMedCode.IsGreenEmptyAlways = False
        Me.TxMedCode.IsMandatory = False
        Me.TxMedCode.Location = New System.Drawing.Point(484, 789)
        Me.TxMedCode.Name = "TxMedCode"
        Me.TxMedCode.Size = New System.Drawing.Size(95, 20)
        Me.TxMedCode.TabIndex = 33
        Me.TxMedCode.Visible = False
        '
        'CmClaimsCondition
        '
        Me.CmClaimsCondition.AllowAddItem = False
        Me.CmClaimsCondition.AllowAllProviders = False
        Me.CmClaimsCondition.AllowDrop = True
        Me.CmClaimsCondition.AllowEditItem = False
        Me.CmClaimsCondition.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmClaimsCondition.IntegralHeight = False
        Me.CmClaimsCondition.IsGreenEmptyAlways = False
        Me.CmClaimsCondition.IsMandatory = False
        Me.CmClaimsCondition.Location = New System.Drawing.Point(495, 717)
        Me.CmClaimsCondition.Name = "CmClaimsCondition"
        Me.CmClaimsCondition.Size = New System.Drawing.Size(189, 21)
        Me.CmClaimsCondition.TabIndex = 20
        Me.CmClaimsCondition.Visible = False
        '
        'BsLabel2
        '
        Me.BsLabel2.Location = New System.Drawing.Point(229, 790)
        Me.BsLabel2.Name = "BsLabel2"
        Me.BsLabel2.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel2.TabIndex = 0
        Me.BsLabel2.Text = "$"
        Me.BsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BsLabel2.Visible = False
        '
        'BsLabel1
        '
        Me.BsLabel1.Location = New System.Drawing.Point(229, 765)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel1.TabIndex = 0
        Me.BsLabel1.Text = "$"
        Me.BsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BsLabel1.Visible = False
        '
        'TxFirstDate
        '
        Me.TxFirstDate.ExcludeMaskFromValue = False
        Me.TxFirstDate.IsGreenEmptyAlways = False
        Me.TxFirstDate.IsMandatory = False
        Me.TxFirstDate.Location = New System.Drawing.Point(106, 783)
        Me.TxFirstDate.Name = "TxFirstDate"
        Me.TxFirstDate.Size = New System.Drawing.Size(70, 20)
        Me.TxFirstDate.TabIndex = 29
        Me.TxFirstDate.Text = "01/23/2004"
        Me.TxFirstDate.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        Me.TxFirstDate.Visible = False
        '
        'TxCurIllnes
        '
        Me.TxCurIllnes.ExcludeMaskFromValue = False
        Me.TxCurIllnes.IsGreenEmptyAlways = False
        Me.TxCurIllnes.IsMandatory = False
        Me.TxCurIllnes.Location = New System.Drawing.Point(104, 748)
        Me.TxCurIllnes.Name = "TxCurIllnes"
        Me.TxCurIllnes.Size = New System.Drawing.Size(70, 20)
        Me.TxCurIllnes.TabIndex = 27
        Me.TxCurIllnes.Text = "01/23/2004"
        Me.TxCurIllnes.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        Me.TxCurIllnes.Visible = False
        '
        'TxHospTo
        '
        Me.TxHospTo.ExcludeMaskFromValue = False
        Me.TxHospTo.IsGreenEmptyAlways = False
        Me.TxHospTo.IsMandatory = False
        Me.TxHospTo.Location = New System.Drawing.Point(382, 71)
        Me.TxHospTo.Name = "TxHospTo"
        Me.TxHospTo.Size = New System.Drawing.Size(70, 20)
        Me.TxHospTo.TabIndex = 12
        Me.TxHospTo.Text = "01/23/2004"
        Me.TxHospTo.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxHospFrom
        '
        Me.TxHospFrom.ExcludeMaskFromValue = False
        Me.TxHospFrom.IsGreenEmptyAlways = False
        Me.TxHospFrom.IsMandatory = False
        Me.TxHospFrom.Location = New System.Drawing.Point(292, 72)
        Me.TxHospFrom.Name = "TxHospFrom"
        Me.TxHospFrom.Size = New System.Drawing.Size(70, 20)
        Me.TxHospFrom.TabIndex = 11
        Me.TxHospFrom.Text = "01/23/2004"
        Me.TxHospFrom.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxUnableFrom
        '
        Me.TxUnableFrom.ExcludeMaskFromValue = False
        Me.TxUnableFrom.IsGreenEmptyAlways = False
        Me.TxUnableFrom.IsMandatory = False
        Me.TxUnableFrom.Location = New System.Drawing.Point(179, 697)
        Me.TxUnableFrom.Name = "TxUnableFrom"
        Me.TxUnableFrom.Size = New System.Drawing.Size(70, 20)
        Me.TxUnableFrom.TabIndex = 15
        Me.TxUnableFrom.Text = "01/23/2004"
        Me.TxUnableFrom.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        Me.TxUnableFrom.Visible = False
        '
        'TxCharges2
        '
        Me.TxCharges2.ExcludeMaskFromValue = False
        Me.TxCharges2.InputMask = "###0.00"
        Me.TxCharges2.Location = New System.Drawing.Point(244, 790)
        Me.TxCharges2.Name = "TxCharges2"
        Me.TxCharges2.Size = New System.Drawing.Size(55, 20)
        Me.TxCharges2.TabIndex = 45
        Me.TxCharges2.Text = "   0.00"
        Me.TxCharges2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxCharges2.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxCharges2.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 743)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 35)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Date of Current Illness"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Visible = False
        '
        'TxPAN
        '
        Me.TxPAN.FullName = ""
        Me.TxPAN.ID = CType(0, Long)
        Me.TxPAN.IsReadOnly = False
        Me.TxPAN.Location = New System.Drawing.Point(120, 15)
        Me.TxPAN.Name = "TxPAN"
        Me.TxPAN.Size = New System.Drawing.Size(200, 20)
        Me.TxPAN.TabIndex = 3
        '
        'TxUnableTo
        '
        Me.TxUnableTo.ExcludeMaskFromValue = False
        Me.TxUnableTo.IsGreenEmptyAlways = False
        Me.TxUnableTo.IsMandatory = False
        Me.TxUnableTo.Location = New System.Drawing.Point(239, 717)
        Me.TxUnableTo.Name = "TxUnableTo"
        Me.TxUnableTo.Size = New System.Drawing.Size(70, 20)
        Me.TxUnableTo.TabIndex = 17
        Me.TxUnableTo.Text = "01/23/2004"
        Me.TxUnableTo.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        Me.TxUnableTo.Visible = False
        '
        'TxCharges1
        '
        Me.TxCharges1.ExcludeMaskFromValue = False
        Me.TxCharges1.InputMask = "###0.00"
        Me.TxCharges1.Location = New System.Drawing.Point(244, 765)
        Me.TxCharges1.Name = "TxCharges1"
        Me.TxCharges1.Size = New System.Drawing.Size(55, 20)
        Me.TxCharges1.TabIndex = 43
        Me.TxCharges1.Text = "   0.00"
        Me.TxCharges1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxCharges1.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxCharges1.Visible = False
        '
        'LbOutsideLab
        '
        Me.LbOutsideLab.Location = New System.Drawing.Point(394, 743)
        Me.LbOutsideLab.Name = "LbOutsideLab"
        Me.LbOutsideLab.Size = New System.Drawing.Size(75, 20)
        Me.LbOutsideLab.TabIndex = 0
        Me.LbOutsideLab.Text = "Outside Lab?"
        Me.LbOutsideLab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbOutsideLab.Visible = False
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(174, 765)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(50, 20)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "Charges"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label26.Visible = False
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(306, 745)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(75, 30)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Original Reference #"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label22.Visible = False
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(484, 759)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(110, 30)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Medicaid Resubmission Code"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label21.Visible = False
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(406, 769)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(25, 20)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "To"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label20.Visible = False
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(362, 73)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(25, 20)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "To"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(5, 774)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 35)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "First Date if Illness is Same or Similar"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label17.Visible = False
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(255, 36)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(79, 19)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Admission"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(258, 101)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(34, 20)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "HR"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(248, 694)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Which State"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(384, 697)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Condition Related to"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Visible = False
        '
        'LbName
        '
        Me.LbName.Location = New System.Drawing.Point(15, 15)
        Me.LbName.Name = "LbName"
        Me.LbName.Size = New System.Drawing.Size(40, 20)
        Me.LbName.TabIndex = 0
        Me.LbName.Text = "Name"
        Me.LbName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 6)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(685, 678)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'SpBox2
        '
        Me.SpBox2.Location = New System.Drawing.Point(15, 44)
        Me.SpBox2.Name = "SpBox2"
        Me.SpBox2.Size = New System.Drawing.Size(230, 119)
        Me.SpBox2.TabIndex = 0
        Me.SpBox2.TabStop = False
        '
        'SpBox3
        '
        Me.SpBox3.Location = New System.Drawing.Point(465, 44)
        Me.SpBox3.Name = "SpBox3"
        Me.SpBox3.Size = New System.Drawing.Size(215, 119)
        Me.SpBox3.TabIndex = 0
        Me.SpBox3.TabStop = False
        '
        'SpBox4
        '
        Me.SpBox4.Location = New System.Drawing.Point(251, 44)
        Me.SpBox4.Name = "SpBox4"
        Me.SpBox4.Size = New System.Drawing.Size(209, 119)
        Me.SpBox4.TabIndex = 0
        Me.SpBox4.TabStop = False
        '
        'LbLastSeen
        '
        Me.LbLastSeen.Location = New System.Drawing.Point(309, 790)
        Me.LbLastSeen.Name = "LbLastSeen"
        Me.LbLastSeen.Size = New System.Drawing.Size(85, 20)
        Me.LbLastSeen.TabIndex = 0
        Me.LbLastSeen.Text = "Date last Seen"
        Me.LbLastSeen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbLastSeen.Visible = False
        '
        'TxLastSeen
        '
        Me.TxLastSeen.ExcludeMaskFromValue = False
        Me.TxLastSeen.IsGreenEmptyAlways = False
        Me.TxLastSeen.IsMandatory = False
        Me.TxLastSeen.Location = New System.Drawing.Point(409, 790)
        Me.TxLastSeen.Name = "TxLastSeen"
        Me.TxLastSeen.Size = New System.Drawing.Size(70, 20)
        Me.TxLastSeen.TabIndex = 31
        Me.TxLastSeen.Text = "01/23/2004"
        Me.TxLastSeen.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        Me.TxLastSeen.Visible = False
        '
        'TxPANValue
        '
        Me.TxPANValue.IsGreenEmptyAlways = False
        Me.TxPANValue.IsMandatory = False
        Me.TxPANValue.Location = New System.Drawing.Point(50, 15)
        Me.TxPANValue.Name = "TxPANValue"
        Me.TxPANValue.ReadOnly = True
        Me.TxPANValue.Size = New System.Drawing.Size(65, 20)
        Me.TxPANValue.TabIndex = 2
        Me.TxPANValue.TabStop = False
        Me.TxPANValue.WordWrap = False
        '
        'Bx1
        '
        Me.Bx1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Bx1.Location = New System.Drawing.Point(4, 681)
        Me.Bx1.Name = "Bx1"
        Me.Bx1.Size = New System.Drawing.Size(685, 132)
        Me.Bx1.TabIndex = 0
        Me.Bx1.TabStop = False
        Me.Bx1.Visible = False
        '
        'TxMinutesDlr
        '
        Me.TxMinutesDlr.ExcludeMaskFromValue = False
        Me.TxMinutesDlr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxMinutesDlr.InputMask = "###0.00"
        Me.TxMinutesDlr.Location = New System.Drawing.Point(319, 722)
        Me.TxMinutesDlr.Name = "TxMinutesDlr"
        Me.TxMinutesDlr.Size = New System.Drawing.Size(60, 20)
        Me.TxMinutesDlr.TabIndex = 54
        Me.TxMinutesDlr.Text = "   0.00"
        Me.TxMinutesDlr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxMinutesDlr.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxMinutesDlr.Visible = False
        '
        'TxMinutesIntoUnits
        '
        Me.TxMinutesIntoUnits.ExcludeMaskFromValue = False
        Me.TxMinutesIntoUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxMinutesIntoUnits.InputMask = "######0.00"
        Me.TxMinutesIntoUnits.Location = New System.Drawing.Point(319, 697)
        Me.TxMinutesIntoUnits.Name = "TxMinutesIntoUnits"
        Me.TxMinutesIntoUnits.Size = New System.Drawing.Size(60, 20)
        Me.TxMinutesIntoUnits.TabIndex = 53
        Me.TxMinutesIntoUnits.Text = "      0.00"
        Me.TxMinutesIntoUnits.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxMinutesIntoUnits.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxMinutesIntoUnits.Visible = False
        '
        'BsLabel6
        '
        Me.BsLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel6.Location = New System.Drawing.Point(468, 71)
        Me.BsLabel6.Name = "BsLabel6"
        Me.BsLabel6.Size = New System.Drawing.Size(100, 20)
        Me.BsLabel6.TabIndex = 0
        Me.BsLabel6.Text = "Type of Bill"
        Me.BsLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(174, 725)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&Minutes $"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Visible = False
        '
        'TxAnesFrom
        '
        Me.TxAnesFrom.ExcludeMaskFromValue = False
        Me.TxAnesFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxAnesFrom.Location = New System.Drawing.Point(24, 697)
        Me.TxAnesFrom.MaxLength = 4
        Me.TxAnesFrom.Name = "TxAnesFrom"
        Me.TxAnesFrom.Size = New System.Drawing.Size(55, 20)
        Me.TxAnesFrom.TabIndex = 50
        Me.TxAnesFrom.Text = "0158"
        Me.TxAnesFrom.Value = New Date(2004, 3, 31, 1, 58, 32, 906)
        Me.TxAnesFrom.Visible = False
        '
        'TxAnesTo
        '
        Me.TxAnesTo.ExcludeMaskFromValue = False
        Me.TxAnesTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxAnesTo.Location = New System.Drawing.Point(104, 697)
        Me.TxAnesTo.MaxLength = 4
        Me.TxAnesTo.Name = "TxAnesTo"
        Me.TxAnesTo.Size = New System.Drawing.Size(55, 20)
        Me.TxAnesTo.TabIndex = 51
        Me.TxAnesTo.Text = "0158"
        Me.TxAnesTo.Value = New Date(2004, 3, 31, 1, 58, 32, 906)
        Me.TxAnesTo.Visible = False
        '
        'BsLabel5
        '
        Me.BsLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel5.Location = New System.Drawing.Point(10, 720)
        Me.BsLabel5.Name = "BsLabel5"
        Me.BsLabel5.Size = New System.Drawing.Size(75, 23)
        Me.BsLabel5.TabIndex = 0
        Me.BsLabel5.Text = "Total Minutes"
        Me.BsLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BsLabel5.Visible = False
        '
        'TxTotalMinutes
        '
        Me.TxTotalMinutes.ExcludeMaskFromValue = False
        Me.TxTotalMinutes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxTotalMinutes.InputMask = "###0"
        Me.TxTotalMinutes.Location = New System.Drawing.Point(104, 722)
        Me.TxTotalMinutes.Name = "TxTotalMinutes"
        Me.TxTotalMinutes.ReadOnly = True
        Me.TxTotalMinutes.Size = New System.Drawing.Size(55, 20)
        Me.TxTotalMinutes.TabIndex = 52
        Me.TxTotalMinutes.Text = "   0"
        Me.TxTotalMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxTotalMinutes.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TxTotalMinutes.Visible = False
        '
        'BtSmPatient
        '
        Me.BtSmPatient.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSmPatient.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSmPatient.Hint = ""
        Me.BtSmPatient.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtSmPatient.Location = New System.Drawing.Point(325, 15)
        Me.BtSmPatient.Name = "BtSmPatient"
        Me.BtSmPatient.Size = New System.Drawing.Size(20, 20)
        Me.BtSmPatient.TabIndex = 4
        Me.BtSmPatient.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtSaveAdd
        '
        Me.BtSaveAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSaveAdd.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSaveAdd.Hint = ""
        Me.BtSaveAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSaveAdd.Location = New System.Drawing.Point(5, 819)
        Me.BtSaveAdd.Name = "BtSaveAdd"
        Me.BtSaveAdd.Size = New System.Drawing.Size(100, 25)
        Me.BtSaveAdd.TabIndex = 113
        Me.BtSaveAdd.Text = "Save && Add"
        Me.BtSaveAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbAnesthesia
        '
        Me.LbAnesthesia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbAnesthesia.Location = New System.Drawing.Point(10, 674)
        Me.LbAnesthesia.Name = "LbAnesthesia"
        Me.LbAnesthesia.Size = New System.Drawing.Size(134, 20)
        Me.LbAnesthesia.TabIndex = 0
        Me.LbAnesthesia.Text = "Invisible Region"
        Me.LbAnesthesia.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbAnesthesia.Visible = False
        '
        'TxFileDate
        '
        Me.TxFileDate.ExcludeMaskFromValue = False
        Me.TxFileDate.IsGreenEmptyAlways = False
        Me.TxFileDate.IsMandatory = False
        Me.TxFileDate.Location = New System.Drawing.Point(610, 15)
        Me.TxFileDate.Name = "TxFileDate"
        Me.TxFileDate.Size = New System.Drawing.Size(70, 20)
        Me.TxFileDate.TabIndex = 7
        Me.TxFileDate.Text = "01/23/2004"
        Me.TxFileDate.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'BsLabel4
        '
        Me.BsLabel4.Location = New System.Drawing.Point(550, 15)
        Me.BsLabel4.Name = "BsLabel4"
        Me.BsLabel4.Size = New System.Drawing.Size(55, 20)
        Me.BsLabel4.TabIndex = 0
        Me.BsLabel4.Text = "File Date"
        Me.BsLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtPaynAdj
        '
        Me.BtPaynAdj.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtPaynAdj.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtPaynAdj.Enabled = False
        Me.BtPaynAdj.Hint = ""
        Me.BtPaynAdj.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtPaynAdj.Location = New System.Drawing.Point(110, 819)
        Me.BtPaynAdj.Name = "BtPaynAdj"
        Me.BtPaynAdj.Size = New System.Drawing.Size(90, 25)
        Me.BtPaynAdj.TabIndex = 114
        Me.BtPaynAdj.Text = " &Pay && Adj"
        Me.BtPaynAdj.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbFloatCoPay
        '
        Me.LbFloatCoPay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbFloatCoPay.Location = New System.Drawing.Point(350, 819)
        Me.LbFloatCoPay.Name = "LbFloatCoPay"
        Me.LbFloatCoPay.Size = New System.Drawing.Size(180, 25)
        Me.LbFloatCoPay.TabIndex = 0
        Me.LbFloatCoPay.Text = "Floating Co-Pay"
        Me.LbFloatCoPay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtRepClaim
        '
        Me.BtRepClaim.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtRepClaim.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtRepClaim.Enabled = False
        Me.BtRepClaim.Hint = ""
        Me.BtRepClaim.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtRepClaim.Location = New System.Drawing.Point(205, 819)
        Me.BtRepClaim.Name = "BtRepClaim"
        Me.BtRepClaim.Size = New System.Drawing.Size(119, 25)
        Me.BtRepClaim.TabIndex = 115
        Me.BtRepClaim.Text = "&Repeat Claim"
        Me.BtRepClaim.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxTotalBalanceDue
        '
        Me.TxTotalBalanceDue.IsGreenEmptyAlways = False
        Me.TxTotalBalanceDue.IsMandatory = False
        Me.TxTotalBalanceDue.Location = New System.Drawing.Point(459, 647)
        Me.TxTotalBalanceDue.Name = "TxTotalBalanceDue"
        Me.TxTotalBalanceDue.ReadOnly = True
        Me.TxTotalBalanceDue.Size = New System.Drawing.Size(70, 20)
        Me.TxTotalBalanceDue.TabIndex = 0
        Me.TxTotalBalanceDue.TabStop = False
        Me.TxTotalBalanceDue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LbTotalBalanceDue
        '
        Me.LbTotalBalanceDue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbTotalBalanceDue.Location = New System.Drawing.Point(349, 647)
        Me.LbTotalBalanceDue.Name = "LbTotalBalanceDue"
        Me.LbTotalBalanceDue.Size = New System.Drawing.Size(105, 20)
        Me.LbTotalBalanceDue.TabIndex = 0
        Me.LbTotalBalanceDue.Text = "Total Balance Due"
        Me.LbTotalBalanceDue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BsLabel7
        '
        Me.BsLabel7.Location = New System.Drawing.Point(606, 769)
        Me.BsLabel7.Name = "BsLabel7"
        Me.BsLabel7.Size = New System.Drawing.Size(40, 20)
        Me.BsLabel7.TabIndex = 0
        Me.BsLabel7.Text = "Date"
        Me.BsLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BsLabel7.Visible = False
        '
        'TxLocDate
        '
        Me.TxLocDate.ExcludeMaskFromValue = False
        Me.TxLocDate.IsGreenEmptyAlways = False
        Me.TxLocDate.IsMandatory = False
        Me.TxLocDate.Location = New System.Drawing.Point(524, 692)
        Me.TxLocDate.Name = "TxLocDate"
        Me.TxLocDate.Size = New System.Drawing.Size(70, 20)
        Me.TxLocDate.TabIndex = 23
        Me.TxLocDate.Text = "01/23/2004"
        Me.TxLocDate.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        Me.TxLocDate.Visible = False
        '
        'CmBillType
        '
        Me.CmBillType.AllowAddItem = True
        Me.CmBillType.AllowAllProviders = False
        Me.CmBillType.AllowDrop = True
        Me.CmBillType.AllowEditItem = False
        Me.CmBillType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmBillType.IntegralHeight = False
        Me.CmBillType.IsGreenEmptyAlways = False
        Me.CmBillType.IsMandatory = False
        Me.CmBillType.Location = New System.Drawing.Point(525, 71)
        Me.CmBillType.Name = "CmBillType"
        Me.CmBillType.Size = New System.Drawing.Size(148, 21)
        Me.CmBillType.TabIndex = 15
        '
        'CmAdmissionHR
        '
        Me.CmAdmissionHR.AllowAddItem = False
        Me.CmAdmissionHR.AllowAllProviders = False
        Me.CmAdmissionHR.AllowDrop = True
        Me.CmAdmissionHR.AllowEditItem = False
        Me.CmAdmissionHR.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmAdmissionHR.IntegralHeight = False
        Me.CmAdmissionHR.IsGreenEmptyAlways = False
        Me.CmAdmissionHR.IsMandatory = False
        Me.CmAdmissionHR.Location = New System.Drawing.Point(292, 100)
        Me.CmAdmissionHR.Name = "CmAdmissionHR"
        Me.CmAdmissionHR.Size = New System.Drawing.Size(160, 21)
        Me.CmAdmissionHR.TabIndex = 13
        '
        'CmAdmissionTypes
        '
        Me.CmAdmissionTypes.AllowAddItem = True
        Me.CmAdmissionTypes.AllowAllProviders = False
        Me.CmAdmissionTypes.AllowDrop = True
        Me.CmAdmissionTypes.AllowEditItem = False
        Me.CmAdmissionTypes.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmAdmissionTypes.IntegralHeight = False
        Me.CmAdmissionTypes.IsGreenEmptyAlways = False
        Me.CmAdmissionTypes.IsMandatory = False
        Me.CmAdmissionTypes.Location = New System.Drawing.Point(292, 131)
        Me.CmAdmissionTypes.Name = "CmAdmissionTypes"
        Me.CmAdmissionTypes.Size = New System.Drawing.Size(160, 21)
        Me.CmAdmissionTypes.TabIndex = 14
        '
        'BsLabel8
        '
        Me.BsLabel8.Location = New System.Drawing.Point(256, 132)
        Me.BsLabel8.Name = "BsLabel8"
        Me.BsLabel8.Size = New System.Drawing.Size(56, 20)
        Me.BsLabel8.TabIndex = 0
        Me.BsLabel8.Text = "Type"
        Me.BsLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmProvider
        '
        Me.CmProvider.AllowAddItem = False
        Me.CmProvider.AllowAllProviders = False
        Me.CmProvider.AllowDrop = True
        Me.CmProvider.AllowEditItem = False
        Me.CmProvider.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmProvider.FormattingEnabled = True
        Me.CmProvider.IntegralHeight = False
        Me.CmProvider.IsGreenEmptyAlways = False
        Me.CmProvider.IsMandatory = False
        Me.CmProvider.Location = New System.Drawing.Point(80, 70)
        Me.CmProvider.Name = "CmProvider"
        Me.CmProvider.Size = New System.Drawing.Size(156, 21)
        Me.CmProvider.TabIndex = 8
        '
        'BsLabel9
        '
        Me.BsLabel9.Location = New System.Drawing.Point(22, 70)
        Me.BsLabel9.Name = "BsLabel9"
        Me.BsLabel9.Size = New System.Drawing.Size(73, 20)
        Me.BsLabel9.TabIndex = 99
        Me.BsLabel9.Text = "Rendering"
        Me.BsLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbInsurance
        '
        Me.LbInsurance.Location = New System.Drawing.Point(22, 100)
        Me.LbInsurance.Name = "LbInsurance"
        Me.LbInsurance.Size = New System.Drawing.Size(60, 20)
        Me.LbInsurance.TabIndex = 98
        Me.LbInsurance.Text = "Insurance"
        Me.LbInsurance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel10
        '
        Me.BsLabel10.Location = New System.Drawing.Point(259, 73)
        Me.BsLabel10.Name = "BsLabel10"
        Me.BsLabel10.Size = New System.Drawing.Size(33, 20)
        Me.BsLabel10.TabIndex = 100
        Me.BsLabel10.Text = "From"
        Me.BsLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel14
        '
        Me.BsLabel14.Location = New System.Drawing.Point(149, 242)
        Me.BsLabel14.Name = "BsLabel14"
        Me.BsLabel14.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel14.TabIndex = 107
        Me.BsLabel14.Text = "6"
        Me.BsLabel14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmDiagnos6
        '
        Me.CmDiagnos6.AllowDrop = True
        Me.CmDiagnos6.Location = New System.Drawing.Point(164, 242)
        Me.CmDiagnos6.Name = "CmDiagnos6"
        Me.CmDiagnos6.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos6.TabIndex = 26
        Me.CmDiagnos6.Value = 0
        '
        'BsLabel11
        '
        Me.BsLabel11.Location = New System.Drawing.Point(19, 242)
        Me.BsLabel11.Name = "BsLabel11"
        Me.BsLabel11.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel11.TabIndex = 106
        Me.BsLabel11.Text = "5"
        Me.BsLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmDiagnos5
        '
        Me.CmDiagnos5.AllowDrop = True
        Me.CmDiagnos5.Location = New System.Drawing.Point(34, 242)
        Me.CmDiagnos5.Name = "CmDiagnos5"
        Me.CmDiagnos5.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos5.TabIndex = 25
        Me.CmDiagnos5.Value = 0
        '
        'BsLabel13
        '
        Me.BsLabel13.Location = New System.Drawing.Point(149, 216)
        Me.BsLabel13.Name = "BsLabel13"
        Me.BsLabel13.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel13.TabIndex = 105
        Me.BsLabel13.Text = "4"
        Me.BsLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel12
        '
        Me.BsLabel12.Location = New System.Drawing.Point(18, 216)
        Me.BsLabel12.Name = "BsLabel12"
        Me.BsLabel12.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel12.TabIndex = 102
        Me.BsLabel12.Text = "3"
        Me.BsLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel15
        '
        Me.BsLabel15.Location = New System.Drawing.Point(149, 190)
        Me.BsLabel15.Name = "BsLabel15"
        Me.BsLabel15.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel15.TabIndex = 101
        Me.BsLabel15.Text = "2"
        Me.BsLabel15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel16
        '
        Me.BsLabel16.Location = New System.Drawing.Point(19, 190)
        Me.BsLabel16.Name = "BsLabel16"
        Me.BsLabel16.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel16.TabIndex = 104
        Me.BsLabel16.Text = "1"
        Me.BsLabel16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmDiagnos4
        '
        Me.CmDiagnos4.AllowDrop = True
        Me.CmDiagnos4.Location = New System.Drawing.Point(164, 216)
        Me.CmDiagnos4.Name = "CmDiagnos4"
        Me.CmDiagnos4.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos4.TabIndex = 24
        Me.CmDiagnos4.Value = 0
        '
        'CmDiagnos3
        '
        Me.CmDiagnos3.AllowDrop = True
        Me.CmDiagnos3.Location = New System.Drawing.Point(34, 216)
        Me.CmDiagnos3.Name = "CmDiagnos3"
        Me.CmDiagnos3.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos3.TabIndex = 23
        Me.CmDiagnos3.Value = 0
        '
        'CmDiagnos2
        '
        Me.CmDiagnos2.AllowDrop = True
        Me.CmDiagnos2.Location = New System.Drawing.Point(164, 190)
        Me.CmDiagnos2.Name = "CmDiagnos2"
        Me.CmDiagnos2.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos2.TabIndex = 22
        Me.CmDiagnos2.Value = 0
        '
        'CmDiagnos1
        '
        Me.CmDiagnos1.AllowDrop = True
        Me.CmDiagnos1.Location = New System.Drawing.Point(34, 190)
        Me.CmDiagnos1.Name = "CmDiagnos1"
        Me.CmDiagnos1.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos1.TabIndex = 21
        Me.CmDiagnos1.Value = 0
        '
        'BsLabel17
        '
        Me.BsLabel17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BsLabel17.Location = New System.Drawing.Point(31, 164)
        Me.BsLabel17.Name = "BsLabel17"
        Me.BsLabel17.Size = New System.Drawing.Size(64, 20)
        Me.BsLabel17.TabIndex = 103
        Me.BsLabel17.Text = "Diagnosis"
        Me.BsLabel17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmPatResonDiagnos1
        '
        Me.CmPatResonDiagnos1.AllowDrop = True
        Me.CmPatResonDiagnos1.Location = New System.Drawing.Point(494, 190)
        Me.CmPatResonDiagnos1.Name = "CmPatResonDiagnos1"
        Me.CmPatResonDiagnos1.Size = New System.Drawing.Size(169, 21)
        Me.CmPatResonDiagnos1.TabIndex = 28
        Me.CmPatResonDiagnos1.Value = 0
        '
        'CmAdmitDXDiagnos
        '
        Me.CmAdmitDXDiagnos.AllowDrop = True
        Me.CmAdmitDXDiagnos.Location = New System.Drawing.Point(346, 190)
        Me.CmAdmitDXDiagnos.Name = "CmAdmitDXDiagnos"
        Me.CmAdmitDXDiagnos.Size = New System.Drawing.Size(105, 21)
        Me.CmAdmitDXDiagnos.TabIndex = 27
        Me.CmAdmitDXDiagnos.Value = 0
        '
        'BsLabel18
        '
        Me.BsLabel18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BsLabel18.Location = New System.Drawing.Point(476, 164)
        Me.BsLabel18.Name = "BsLabel18"
        Me.BsLabel18.Size = New System.Drawing.Size(103, 20)
        Me.BsLabel18.TabIndex = 116
        Me.BsLabel18.Text = "Patient Reasons"
        Me.BsLabel18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel19
        '
        Me.BsLabel19.Location = New System.Drawing.Point(291, 191)
        Me.BsLabel19.Name = "BsLabel19"
        Me.BsLabel19.Size = New System.Drawing.Size(54, 20)
        Me.BsLabel19.TabIndex = 117
        Me.BsLabel19.Text = "Admit DX"
        Me.BsLabel19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(15, 282)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(665, 5)
        Me.GroupBox3.TabIndex = 118
        Me.GroupBox3.TabStop = False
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
        Me.CmModif6C.Location = New System.Drawing.Point(468, 471)
        Me.CmModif6C.Name = "CmModif6C"
        Me.CmModif6C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif6C.TabIndex = 86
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
        Me.CmModif5C.Location = New System.Drawing.Point(468, 441)
        Me.CmModif5C.Name = "CmModif5C"
        Me.CmModif5C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif5C.TabIndex = 76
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
        Me.CmModif4C.Location = New System.Drawing.Point(468, 411)
        Me.CmModif4C.Name = "CmModif4C"
        Me.CmModif4C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif4C.TabIndex = 66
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
        Me.CmModif3C.Location = New System.Drawing.Point(468, 381)
        Me.CmModif3C.Name = "CmModif3C"
        Me.CmModif3C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif3C.TabIndex = 56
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
        Me.CmModif2C.Location = New System.Drawing.Point(468, 351)
        Me.CmModif2C.Name = "CmModif2C"
        Me.CmModif2C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif2C.TabIndex = 46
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
        Me.CmModif1C.Location = New System.Drawing.Point(468, 321)
        Me.CmModif1C.Name = "CmModif1C"
        Me.CmModif1C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif1C.TabIndex = 36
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
        Me.CmModif6A.Location = New System.Drawing.Point(338, 471)
        Me.CmModif6A.Name = "CmModif6A"
        Me.CmModif6A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif6A.TabIndex = 84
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
        Me.CmModif5A.Location = New System.Drawing.Point(338, 441)
        Me.CmModif5A.Name = "CmModif5A"
        Me.CmModif5A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif5A.TabIndex = 74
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
        Me.CmModif4A.Location = New System.Drawing.Point(338, 411)
        Me.CmModif4A.Name = "CmModif4A"
        Me.CmModif4A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif4A.TabIndex = 64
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
        Me.CmModif3A.Location = New System.Drawing.Point(338, 381)
        Me.CmModif3A.Name = "CmModif3A"
        Me.CmModif3A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif3A.TabIndex = 54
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
        Me.CmModif2A.Location = New System.Drawing.Point(338, 351)
        Me.CmModif2A.Name = "CmModif2A"
        Me.CmModif2A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif2A.TabIndex = 44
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
        Me.CmModif6B.Location = New System.Drawing.Point(403, 471)
        Me.CmModif6B.Name = "CmModif6B"
        Me.CmModif6B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif6B.TabIndex = 85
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
        Me.CmModif5B.Location = New System.Drawing.Point(403, 441)
        Me.CmModif5B.Name = "CmModif5B"
        Me.CmModif5B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif5B.TabIndex = 75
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
        Me.CmModif4B.Location = New System.Drawing.Point(403, 411)
        Me.CmModif4B.Name = "CmModif4B"
        Me.CmModif4B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif4B.TabIndex = 65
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
        Me.CmModif3B.Location = New System.Drawing.Point(403, 381)
        Me.CmModif3B.Name = "CmModif3B"
        Me.CmModif3B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif3B.TabIndex = 55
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
        Me.CmModif2B.Location = New System.Drawing.Point(403, 351)
        Me.CmModif2B.Name = "CmModif2B"
        Me.CmModif2B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif2B.TabIndex = 45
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
        Me.CmModif1B.Location = New System.Drawing.Point(403, 321)
        Me.CmModif1B.Name = "CmModif1B"
        Me.CmModif1B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif1B.TabIndex = 35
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
        Me.CmModif1A.Location = New System.Drawing.Point(338, 321)
        Me.CmModif1A.Name = "CmModif1A"
        Me.CmModif1A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif1A.TabIndex = 34
        '
        'BsLabel20
        '
        Me.BsLabel20.Location = New System.Drawing.Point(409, 296)
        Me.BsLabel20.Name = "BsLabel20"
        Me.BsLabel20.Size = New System.Drawing.Size(60, 20)
        Me.BsLabel20.TabIndex = 165
        Me.BsLabel20.Text = "Modifiers"
        Me.BsLabel20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmUBRev6
        '
        Me.CmUBRev6.AllowAddItem = False
        Me.CmUBRev6.AllowAllProviders = False
        Me.CmUBRev6.AllowDrop = True
        Me.CmUBRev6.AllowEditItem = False
        Me.CmUBRev6.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmUBRev6.IntegralHeight = False
        Me.CmUBRev6.IsGreenEmptyAlways = False
        Me.CmUBRev6.IsMandatory = False
        Me.CmUBRev6.Location = New System.Drawing.Point(120, 471)
        Me.CmUBRev6.Name = "CmUBRev6"
        Me.CmUBRev6.Size = New System.Drawing.Size(105, 21)
        Me.CmUBRev6.TabIndex = 82
        '
        'CmUBRev5
        '
        Me.CmUBRev5.AllowAddItem = False
        Me.CmUBRev5.AllowAllProviders = False
        Me.CmUBRev5.AllowDrop = True
        Me.CmUBRev5.AllowEditItem = False
        Me.CmUBRev5.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmUBRev5.IntegralHeight = False
        Me.CmUBRev5.IsGreenEmptyAlways = False
        Me.CmUBRev5.IsMandatory = False
        Me.CmUBRev5.Location = New System.Drawing.Point(120, 441)
        Me.CmUBRev5.Name = "CmUBRev5"
        Me.CmUBRev5.Size = New System.Drawing.Size(105, 21)
        Me.CmUBRev5.TabIndex = 72
        '
        'CmUBRev4
        '
        Me.CmUBRev4.AllowAddItem = False
        Me.CmUBRev4.AllowAllProviders = False
        Me.CmUBRev4.AllowDrop = True
        Me.CmUBRev4.AllowEditItem = False
        Me.CmUBRev4.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmUBRev4.IntegralHeight = False
        Me.CmUBRev4.IsGreenEmptyAlways = False
        Me.CmUBRev4.IsMandatory = False
        Me.CmUBRev4.Location = New System.Drawing.Point(120, 411)
        Me.CmUBRev4.Name = "CmUBRev4"
        Me.CmUBRev4.Size = New System.Drawing.Size(105, 21)
        Me.CmUBRev4.TabIndex = 62
        '
        'CmUBRev3
        '
        Me.CmUBRev3.AllowAddItem = False
        Me.CmUBRev3.AllowAllProviders = False
        Me.CmUBRev3.AllowDrop = True
        Me.CmUBRev3.AllowEditItem = False
        Me.CmUBRev3.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmUBRev3.IntegralHeight = False
        Me.CmUBRev3.IsGreenEmptyAlways = False
        Me.CmUBRev3.IsMandatory = False
        Me.CmUBRev3.Location = New System.Drawing.Point(120, 381)
        Me.CmUBRev3.Name = "CmUBRev3"
        Me.CmUBRev3.Size = New System.Drawing.Size(105, 21)
        Me.CmUBRev3.TabIndex = 52
        '
        'CmUBRev2
        '
        Me.CmUBRev2.AllowAddItem = False
        Me.CmUBRev2.AllowAllProviders = False
        Me.CmUBRev2.AllowDrop = True
        Me.CmUBRev2.AllowEditItem = False
        Me.CmUBRev2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmUBRev2.IntegralHeight = False
        Me.CmUBRev2.IsGreenEmptyAlways = False
        Me.CmUBRev2.IsMandatory = False
        Me.CmUBRev2.Location = New System.Drawing.Point(120, 351)
        Me.CmUBRev2.Name = "CmUBRev2"
        Me.CmUBRev2.Size = New System.Drawing.Size(105, 21)
        Me.CmUBRev2.TabIndex = 42
        '
        'CmHPPS6
        '
        Me.CmHPPS6.AllowAddItem = False
        Me.CmHPPS6.AllowAllProviders = False
        Me.CmHPPS6.AllowDrop = True
        Me.CmHPPS6.AllowEditItem = False
        Me.CmHPPS6.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmHPPS6.IntegralHeight = False
        Me.CmHPPS6.IsGreenEmptyAlways = False
        Me.CmHPPS6.IsMandatory = False
        Me.CmHPPS6.Location = New System.Drawing.Point(245, 471)
        Me.CmHPPS6.Name = "CmHPPS6"
        Me.CmHPPS6.Size = New System.Drawing.Size(70, 21)
        Me.CmHPPS6.TabIndex = 83
        '
        'CmHPPS5
        '
        Me.CmHPPS5.AllowAddItem = False
        Me.CmHPPS5.AllowAllProviders = False
        Me.CmHPPS5.AllowDrop = True
        Me.CmHPPS5.AllowEditItem = False
        Me.CmHPPS5.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmHPPS5.IntegralHeight = False
        Me.CmHPPS5.IsGreenEmptyAlways = False
        Me.CmHPPS5.IsMandatory = False
        Me.CmHPPS5.Location = New System.Drawing.Point(245, 441)
        Me.CmHPPS5.Name = "CmHPPS5"
        Me.CmHPPS5.Size = New System.Drawing.Size(70, 21)
        Me.CmHPPS5.TabIndex = 73
        '
        'CmHPPS4
        '
        Me.CmHPPS4.AllowAddItem = False
        Me.CmHPPS4.AllowAllProviders = False
        Me.CmHPPS4.AllowDrop = True
        Me.CmHPPS4.AllowEditItem = False
        Me.CmHPPS4.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmHPPS4.IntegralHeight = False
        Me.CmHPPS4.IsGreenEmptyAlways = False
        Me.CmHPPS4.IsMandatory = False
        Me.CmHPPS4.Location = New System.Drawing.Point(245, 411)
        Me.CmHPPS4.Name = "CmHPPS4"
        Me.CmHPPS4.Size = New System.Drawing.Size(70, 21)
        Me.CmHPPS4.TabIndex = 63
        '
        'CmHPPS3
        '
        Me.CmHPPS3.AllowAddItem = False
        Me.CmHPPS3.AllowAllProviders = False
        Me.CmHPPS3.AllowDrop = True
        Me.CmHPPS3.AllowEditItem = False
        Me.CmHPPS3.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmHPPS3.IntegralHeight = False
        Me.CmHPPS3.IsGreenEmptyAlways = False
        Me.CmHPPS3.IsMandatory = False
        Me.CmHPPS3.Location = New System.Drawing.Point(245, 381)
        Me.CmHPPS3.Name = "CmHPPS3"
        Me.CmHPPS3.Size = New System.Drawing.Size(70, 21)
        Me.CmHPPS3.TabIndex = 53
        '
        'CmHPPS2
        '
        Me.CmHPPS2.AllowAddItem = False
        Me.CmHPPS2.AllowAllProviders = False
        Me.CmHPPS2.AllowDrop = True
        Me.CmHPPS2.AllowEditItem = False
        Me.CmHPPS2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmHPPS2.IntegralHeight = False
        Me.CmHPPS2.IsGreenEmptyAlways = False
        Me.CmHPPS2.IsMandatory = False
        Me.CmHPPS2.Location = New System.Drawing.Point(245, 351)
        Me.CmHPPS2.Name = "CmHPPS2"
        Me.CmHPPS2.Size = New System.Drawing.Size(70, 21)
        Me.CmHPPS2.TabIndex = 43
        '
        'TxDollars6
        '
        Me.TxDollars6.ExcludeMaskFromValue = False
        Me.TxDollars6.InputMask = "###0.00"
        Me.TxDollars6.Location = New System.Drawing.Point(615, 471)
        Me.TxDollars6.Name = "TxDollars6"
        Me.TxDollars6.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars6.TabIndex = 88
        Me.TxDollars6.Text = "   0.00"
        Me.TxDollars6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars6.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars5
        '
        Me.TxDollars5.ExcludeMaskFromValue = False
        Me.TxDollars5.InputMask = "###0.00"
        Me.TxDollars5.Location = New System.Drawing.Point(615, 441)
        Me.TxDollars5.Name = "TxDollars5"
        Me.TxDollars5.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars5.TabIndex = 78
        Me.TxDollars5.Text = "   0.00"
        Me.TxDollars5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars5.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars4
        '
        Me.TxDollars4.ExcludeMaskFromValue = False
        Me.TxDollars4.InputMask = "###0.00"
        Me.TxDollars4.Location = New System.Drawing.Point(615, 411)
        Me.TxDollars4.Name = "TxDollars4"
        Me.TxDollars4.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars4.TabIndex = 68
        Me.TxDollars4.Text = "   0.00"
        Me.TxDollars4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars4.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars3
        '
        Me.TxDollars3.ExcludeMaskFromValue = False
        Me.TxDollars3.InputMask = "###0.00"
        Me.TxDollars3.Location = New System.Drawing.Point(615, 381)
        Me.TxDollars3.Name = "TxDollars3"
        Me.TxDollars3.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars3.TabIndex = 58
        Me.TxDollars3.Text = "   0.00"
        Me.TxDollars3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars3.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars2
        '
        Me.TxDollars2.ExcludeMaskFromValue = False
        Me.TxDollars2.InputMask = "###0.00"
        Me.TxDollars2.Location = New System.Drawing.Point(615, 351)
        Me.TxDollars2.Name = "TxDollars2"
        Me.TxDollars2.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars2.TabIndex = 48
        Me.TxDollars2.Text = "   0.00"
        Me.TxDollars2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars2.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnits6
        '
        Me.TxUnits6.ExcludeMaskFromValue = False
        Me.TxUnits6.InputMask = "######0.00"
        Me.TxUnits6.Location = New System.Drawing.Point(540, 471)
        Me.TxUnits6.Name = "TxUnits6"
        Me.TxUnits6.Size = New System.Drawing.Size(60, 20)
        Me.TxUnits6.TabIndex = 87
        Me.TxUnits6.Text = "      0.00"
        Me.TxUnits6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits6.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnits5
        '
        Me.TxUnits5.ExcludeMaskFromValue = False
        Me.TxUnits5.InputMask = "######0.00"
        Me.TxUnits5.Location = New System.Drawing.Point(540, 441)
        Me.TxUnits5.Name = "TxUnits5"
        Me.TxUnits5.Size = New System.Drawing.Size(60, 20)
        Me.TxUnits5.TabIndex = 77
        Me.TxUnits5.Text = "      0.00"
        Me.TxUnits5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits5.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnits4
        '
        Me.TxUnits4.ExcludeMaskFromValue = False
        Me.TxUnits4.InputMask = "######0.00"
        Me.TxUnits4.Location = New System.Drawing.Point(540, 411)
        Me.TxUnits4.Name = "TxUnits4"
        Me.TxUnits4.Size = New System.Drawing.Size(60, 20)
        Me.TxUnits4.TabIndex = 67
        Me.TxUnits4.Text = "      0.00"
        Me.TxUnits4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits4.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnits3
        '
        Me.TxUnits3.ExcludeMaskFromValue = False
        Me.TxUnits3.InputMask = "######0.00"
        Me.TxUnits3.Location = New System.Drawing.Point(540, 381)
        Me.TxUnits3.Name = "TxUnits3"
        Me.TxUnits3.Size = New System.Drawing.Size(60, 20)
        Me.TxUnits3.TabIndex = 57
        Me.TxUnits3.Text = "      0.00"
        Me.TxUnits3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits3.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnits2
        '
        Me.TxUnits2.ExcludeMaskFromValue = False
        Me.TxUnits2.InputMask = "######0.00"
        Me.TxUnits2.Location = New System.Drawing.Point(540, 351)
        Me.TxUnits2.Name = "TxUnits2"
        Me.TxUnits2.Size = New System.Drawing.Size(60, 20)
        Me.TxUnits2.TabIndex = 47
        Me.TxUnits2.Text = "      0.00"
        Me.TxUnits2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits2.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars1
        '
        Me.TxDollars1.ExcludeMaskFromValue = False
        Me.TxDollars1.InputMask = "###0.00"
        Me.TxDollars1.Location = New System.Drawing.Point(615, 321)
        Me.TxDollars1.Name = "TxDollars1"
        Me.TxDollars1.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars1.TabIndex = 38
        Me.TxDollars1.Text = "   0.00"
        Me.TxDollars1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars1.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(639, 296)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 20)
        Me.Label12.TabIndex = 120
        Me.Label12.Text = "Dollars"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxUnits1
        '
        Me.TxUnits1.ExcludeMaskFromValue = False
        Me.TxUnits1.InputMask = "######0.00"
        Me.TxUnits1.Location = New System.Drawing.Point(540, 321)
        Me.TxUnits1.Name = "TxUnits1"
        Me.TxUnits1.Size = New System.Drawing.Size(60, 20)
        Me.TxUnits1.TabIndex = 37
        Me.TxUnits1.Text = "      0.00"
        Me.TxUnits1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits1.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'CmUBRev1
        '
        Me.CmUBRev1.AllowAddItem = False
        Me.CmUBRev1.AllowAllProviders = False
        Me.CmUBRev1.AllowDrop = True
        Me.CmUBRev1.AllowEditItem = False
        Me.CmUBRev1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmUBRev1.IntegralHeight = False
        Me.CmUBRev1.IsGreenEmptyAlways = False
        Me.CmUBRev1.IsMandatory = False
        Me.CmUBRev1.Location = New System.Drawing.Point(120, 321)
        Me.CmUBRev1.Name = "CmUBRev1"
        Me.CmUBRev1.Size = New System.Drawing.Size(105, 21)
        Me.CmUBRev1.TabIndex = 32
        '
        'CmHPPS1
        '
        Me.CmHPPS1.AllowAddItem = False
        Me.CmHPPS1.AllowAllProviders = False
        Me.CmHPPS1.AllowDrop = True
        Me.CmHPPS1.AllowEditItem = False
        Me.CmHPPS1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmHPPS1.IntegralHeight = False
        Me.CmHPPS1.IsGreenEmptyAlways = False
        Me.CmHPPS1.IsMandatory = False
        Me.CmHPPS1.Location = New System.Drawing.Point(245, 321)
        Me.CmHPPS1.Name = "CmHPPS1"
        Me.CmHPPS1.Size = New System.Drawing.Size(70, 21)
        Me.CmHPPS1.TabIndex = 33
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(560, 296)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 20)
        Me.Label2.TabIndex = 119
        Me.Label2.Text = "Units"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel21
        '
        Me.BsLabel21.Location = New System.Drawing.Point(265, 296)
        Me.BsLabel21.Name = "BsLabel21"
        Me.BsLabel21.Size = New System.Drawing.Size(40, 20)
        Me.BsLabel21.TabIndex = 122
        Me.BsLabel21.Text = "HPPS"
        Me.BsLabel21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(140, 296)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 20)
        Me.Label7.TabIndex = 121
        Me.Label7.Text = "Revenue"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxTransDate1
        '
        Me.TxTransDate1.ExcludeMaskFromValue = False
        Me.TxTransDate1.IsGreenEmptyAlways = False
        Me.TxTransDate1.IsMandatory = False
        Me.TxTransDate1.Location = New System.Drawing.Point(34, 321)
        Me.TxTransDate1.Name = "TxTransDate1"
        Me.TxTransDate1.Size = New System.Drawing.Size(70, 20)
        Me.TxTransDate1.TabIndex = 31
        Me.TxTransDate1.Text = "01/23/2004"
        Me.TxTransDate1.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxTransDate2
        '
        Me.TxTransDate2.ExcludeMaskFromValue = False
        Me.TxTransDate2.IsGreenEmptyAlways = False
        Me.TxTransDate2.IsMandatory = False
        Me.TxTransDate2.Location = New System.Drawing.Point(34, 351)
        Me.TxTransDate2.Name = "TxTransDate2"
        Me.TxTransDate2.Size = New System.Drawing.Size(70, 20)
        Me.TxTransDate2.TabIndex = 41
        Me.TxTransDate2.Text = "01/23/2004"
        Me.TxTransDate2.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxTransDate3
        '
        Me.TxTransDate3.ExcludeMaskFromValue = False
        Me.TxTransDate3.IsGreenEmptyAlways = False
        Me.TxTransDate3.IsMandatory = False
        Me.TxTransDate3.Location = New System.Drawing.Point(34, 381)
        Me.TxTransDate3.Name = "TxTransDate3"
        Me.TxTransDate3.Size = New System.Drawing.Size(70, 20)
        Me.TxTransDate3.TabIndex = 51
        Me.TxTransDate3.Text = "01/23/2004"
        Me.TxTransDate3.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxTransDate4
        '
        Me.TxTransDate4.ExcludeMaskFromValue = False
        Me.TxTransDate4.IsGreenEmptyAlways = False
        Me.TxTransDate4.IsMandatory = False
        Me.TxTransDate4.Location = New System.Drawing.Point(34, 411)
        Me.TxTransDate4.Name = "TxTransDate4"
        Me.TxTransDate4.Size = New System.Drawing.Size(70, 20)
        Me.TxTransDate4.TabIndex = 61
        Me.TxTransDate4.Text = "01/23/2004"
        Me.TxTransDate4.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxTransDate5
        '
        Me.TxTransDate5.ExcludeMaskFromValue = False
        Me.TxTransDate5.IsGreenEmptyAlways = False
        Me.TxTransDate5.IsMandatory = False
        Me.TxTransDate5.Location = New System.Drawing.Point(34, 441)
        Me.TxTransDate5.Name = "TxTransDate5"
        Me.TxTransDate5.Size = New System.Drawing.Size(70, 20)
        Me.TxTransDate5.TabIndex = 71
        Me.TxTransDate5.Text = "01/23/2004"
        Me.TxTransDate5.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxTransDate6
        '
        Me.TxTransDate6.ExcludeMaskFromValue = False
        Me.TxTransDate6.IsGreenEmptyAlways = False
        Me.TxTransDate6.IsMandatory = False
        Me.TxTransDate6.Location = New System.Drawing.Point(34, 472)
        Me.TxTransDate6.Name = "TxTransDate6"
        Me.TxTransDate6.Size = New System.Drawing.Size(70, 20)
        Me.TxTransDate6.TabIndex = 81
        Me.TxTransDate6.Text = "01/23/2004"
        Me.TxTransDate6.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'BsLabel22
        '
        Me.BsLabel22.Location = New System.Drawing.Point(18, 470)
        Me.BsLabel22.Name = "BsLabel22"
        Me.BsLabel22.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel22.TabIndex = 177
        Me.BsLabel22.Text = "6"
        Me.BsLabel22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel23
        '
        Me.BsLabel23.Location = New System.Drawing.Point(18, 440)
        Me.BsLabel23.Name = "BsLabel23"
        Me.BsLabel23.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel23.TabIndex = 176
        Me.BsLabel23.Text = "5"
        Me.BsLabel23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel24
        '
        Me.BsLabel24.Location = New System.Drawing.Point(18, 410)
        Me.BsLabel24.Name = "BsLabel24"
        Me.BsLabel24.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel24.TabIndex = 175
        Me.BsLabel24.Text = "4"
        Me.BsLabel24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel25
        '
        Me.BsLabel25.Location = New System.Drawing.Point(18, 380)
        Me.BsLabel25.Name = "BsLabel25"
        Me.BsLabel25.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel25.TabIndex = 173
        Me.BsLabel25.Text = "3"
        Me.BsLabel25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel26
        '
        Me.BsLabel26.Location = New System.Drawing.Point(18, 350)
        Me.BsLabel26.Name = "BsLabel26"
        Me.BsLabel26.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel26.TabIndex = 172
        Me.BsLabel26.Text = "2"
        Me.BsLabel26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel27
        '
        Me.BsLabel27.Location = New System.Drawing.Point(18, 320)
        Me.BsLabel27.Name = "BsLabel27"
        Me.BsLabel27.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel27.TabIndex = 174
        Me.BsLabel27.Text = "1"
        Me.BsLabel27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel28
        '
        Me.BsLabel28.Location = New System.Drawing.Point(48, 296)
        Me.BsLabel28.Name = "BsLabel28"
        Me.BsLabel28.Size = New System.Drawing.Size(47, 20)
        Me.BsLabel28.TabIndex = 178
        Me.BsLabel28.Text = "Date"
        Me.BsLabel28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(15, 498)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(665, 5)
        Me.GroupBox1.TabIndex = 119
        Me.GroupBox1.TabStop = False
        '
        'CmPrincipalProc
        '
        Me.CmPrincipalProc.AllowDrop = True
        Me.CmPrincipalProc.Location = New System.Drawing.Point(103, 550)
        Me.CmPrincipalProc.Name = "CmPrincipalProc"
        Me.CmPrincipalProc.Size = New System.Drawing.Size(115, 21)
        Me.CmPrincipalProc.TabIndex = 92
        Me.CmPrincipalProc.Value = 0
        '
        'BsLabel29
        '
        Me.BsLabel29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BsLabel29.Location = New System.Drawing.Point(27, 507)
        Me.BsLabel29.Name = "BsLabel29"
        Me.BsLabel29.Size = New System.Drawing.Size(119, 20)
        Me.BsLabel29.TabIndex = 180
        Me.BsLabel29.Text = "Principal Procedure"
        Me.BsLabel29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel30
        '
        Me.BsLabel30.Location = New System.Drawing.Point(28, 527)
        Me.BsLabel30.Name = "BsLabel30"
        Me.BsLabel30.Size = New System.Drawing.Size(47, 20)
        Me.BsLabel30.TabIndex = 183
        Me.BsLabel30.Text = "Date"
        Me.BsLabel30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxPrincipalProcDate
        '
        Me.TxPrincipalProcDate.ExcludeMaskFromValue = False
        Me.TxPrincipalProcDate.IsGreenEmptyAlways = False
        Me.TxPrincipalProcDate.IsMandatory = False
        Me.TxPrincipalProcDate.Location = New System.Drawing.Point(27, 551)
        Me.TxPrincipalProcDate.Name = "TxPrincipalProcDate"
        Me.TxPrincipalProcDate.Size = New System.Drawing.Size(70, 20)
        Me.TxPrincipalProcDate.TabIndex = 91
        Me.TxPrincipalProcDate.Text = "01/23/2004"
        Me.TxPrincipalProcDate.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'BsLabel31
        '
        Me.BsLabel31.Location = New System.Drawing.Point(102, 527)
        Me.BsLabel31.Name = "BsLabel31"
        Me.BsLabel31.Size = New System.Drawing.Size(70, 20)
        Me.BsLabel31.TabIndex = 181
        Me.BsLabel31.Text = "Procedure"
        Me.BsLabel31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel32
        '
        Me.BsLabel32.Location = New System.Drawing.Point(266, 527)
        Me.BsLabel32.Name = "BsLabel32"
        Me.BsLabel32.Size = New System.Drawing.Size(47, 20)
        Me.BsLabel32.TabIndex = 188
        Me.BsLabel32.Text = "Date"
        Me.BsLabel32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxOtherProc1
        '
        Me.TxOtherProc1.ExcludeMaskFromValue = False
        Me.TxOtherProc1.IsGreenEmptyAlways = False
        Me.TxOtherProc1.IsMandatory = False
        Me.TxOtherProc1.Location = New System.Drawing.Point(269, 551)
        Me.TxOtherProc1.Name = "TxOtherProc1"
        Me.TxOtherProc1.Size = New System.Drawing.Size(70, 20)
        Me.TxOtherProc1.TabIndex = 93
        Me.TxOtherProc1.Text = "01/23/2004"
        Me.TxOtherProc1.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'BsLabel33
        '
        Me.BsLabel33.Location = New System.Drawing.Point(342, 527)
        Me.BsLabel33.Name = "BsLabel33"
        Me.BsLabel33.Size = New System.Drawing.Size(70, 20)
        Me.BsLabel33.TabIndex = 186
        Me.BsLabel33.Text = "Procedure"
        Me.BsLabel33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel34
        '
        Me.BsLabel34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BsLabel34.Location = New System.Drawing.Point(274, 507)
        Me.BsLabel34.Name = "BsLabel34"
        Me.BsLabel34.Size = New System.Drawing.Size(107, 20)
        Me.BsLabel34.TabIndex = 185
        Me.BsLabel34.Text = "Other Procedures"
        Me.BsLabel34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmOtherProc1
        '
        Me.CmOtherProc1.AllowDrop = True
        Me.CmOtherProc1.Location = New System.Drawing.Point(345, 550)
        Me.CmOtherProc1.Name = "CmOtherProc1"
        Me.CmOtherProc1.Size = New System.Drawing.Size(115, 21)
        Me.CmOtherProc1.TabIndex = 94
        Me.CmOtherProc1.Value = 0
        '
        'TxOtherProc4
        '
        Me.TxOtherProc4.ExcludeMaskFromValue = False
        Me.TxOtherProc4.IsGreenEmptyAlways = False
        Me.TxOtherProc4.IsMandatory = False
        Me.TxOtherProc4.Location = New System.Drawing.Point(480, 579)
        Me.TxOtherProc4.Name = "TxOtherProc4"
        Me.TxOtherProc4.Size = New System.Drawing.Size(70, 20)
        Me.TxOtherProc4.TabIndex = 99
        Me.TxOtherProc4.Text = "01/23/2004"
        Me.TxOtherProc4.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'CmOtherProc4
        '
        Me.CmOtherProc4.AllowDrop = True
        Me.CmOtherProc4.Location = New System.Drawing.Point(556, 578)
        Me.CmOtherProc4.Name = "CmOtherProc4"
        Me.CmOtherProc4.Size = New System.Drawing.Size(115, 21)
        Me.CmOtherProc4.TabIndex = 100
        Me.CmOtherProc4.Value = 0
        '
        'BsLabel35
        '
        Me.BsLabel35.Location = New System.Drawing.Point(465, 579)
        Me.BsLabel35.Name = "BsLabel35"
        Me.BsLabel35.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel35.TabIndex = 191
        Me.BsLabel35.Text = "d"
        Me.BsLabel35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel36
        '
        Me.BsLabel36.Location = New System.Drawing.Point(254, 551)
        Me.BsLabel36.Name = "BsLabel36"
        Me.BsLabel36.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel36.TabIndex = 192
        Me.BsLabel36.Text = "a"
        Me.BsLabel36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel37
        '
        Me.BsLabel37.Location = New System.Drawing.Point(480, 527)
        Me.BsLabel37.Name = "BsLabel37"
        Me.BsLabel37.Size = New System.Drawing.Size(47, 20)
        Me.BsLabel37.TabIndex = 194
        Me.BsLabel37.Text = "Date"
        Me.BsLabel37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel38
        '
        Me.BsLabel38.Location = New System.Drawing.Point(556, 527)
        Me.BsLabel38.Name = "BsLabel38"
        Me.BsLabel38.Size = New System.Drawing.Size(70, 20)
        Me.BsLabel38.TabIndex = 193
        Me.BsLabel38.Text = "Procedure"
        Me.BsLabel38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel39
        '
        Me.BsLabel39.Location = New System.Drawing.Point(465, 551)
        Me.BsLabel39.Name = "BsLabel39"
        Me.BsLabel39.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel39.TabIndex = 197
        Me.BsLabel39.Text = "b"
        Me.BsLabel39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxOtherProc2
        '
        Me.TxOtherProc2.ExcludeMaskFromValue = False
        Me.TxOtherProc2.IsGreenEmptyAlways = False
        Me.TxOtherProc2.IsMandatory = False
        Me.TxOtherProc2.Location = New System.Drawing.Point(480, 551)
        Me.TxOtherProc2.Name = "TxOtherProc2"
        Me.TxOtherProc2.Size = New System.Drawing.Size(70, 20)
        Me.TxOtherProc2.TabIndex = 95
        Me.TxOtherProc2.Text = "01/23/2004"
        Me.TxOtherProc2.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'CmOtherProc2
        '
        Me.CmOtherProc2.AllowDrop = True
        Me.CmOtherProc2.Location = New System.Drawing.Point(556, 550)
        Me.CmOtherProc2.Name = "CmOtherProc2"
        Me.CmOtherProc2.Size = New System.Drawing.Size(115, 21)
        Me.CmOtherProc2.TabIndex = 96
        Me.CmOtherProc2.Value = 0
        '
        'BsLabel40
        '
        Me.BsLabel40.Location = New System.Drawing.Point(254, 579)
        Me.BsLabel40.Name = "BsLabel40"
        Me.BsLabel40.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel40.TabIndex = 200
        Me.BsLabel40.Text = "c"
        Me.BsLabel40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxOtherProc3
        '
        Me.TxOtherProc3.ExcludeMaskFromValue = False
        Me.TxOtherProc3.IsGreenEmptyAlways = False
        Me.TxOtherProc3.IsMandatory = False
        Me.TxOtherProc3.Location = New System.Drawing.Point(269, 579)
        Me.TxOtherProc3.Name = "TxOtherProc3"
        Me.TxOtherProc3.Size = New System.Drawing.Size(70, 20)
        Me.TxOtherProc3.TabIndex = 97
        Me.TxOtherProc3.Text = "01/23/2004"
        Me.TxOtherProc3.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'CmOtherProc3
        '
        Me.CmOtherProc3.AllowDrop = True
        Me.CmOtherProc3.Location = New System.Drawing.Point(345, 578)
        Me.CmOtherProc3.Name = "CmOtherProc3"
        Me.CmOtherProc3.Size = New System.Drawing.Size(115, 21)
        Me.CmOtherProc3.TabIndex = 98
        Me.CmOtherProc3.Value = 0
        '
        'BsLabel41
        '
        Me.BsLabel41.Location = New System.Drawing.Point(254, 606)
        Me.BsLabel41.Name = "BsLabel41"
        Me.BsLabel41.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel41.TabIndex = 203
        Me.BsLabel41.Text = "e"
        Me.BsLabel41.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxOtherProc5
        '
        Me.TxOtherProc5.ExcludeMaskFromValue = False
        Me.TxOtherProc5.IsGreenEmptyAlways = False
        Me.TxOtherProc5.IsMandatory = False
        Me.TxOtherProc5.Location = New System.Drawing.Point(269, 606)
        Me.TxOtherProc5.Name = "TxOtherProc5"
        Me.TxOtherProc5.Size = New System.Drawing.Size(70, 20)
        Me.TxOtherProc5.TabIndex = 101
        Me.TxOtherProc5.Text = "01/23/2004"
        Me.TxOtherProc5.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'CmOtherProc5
        '
        Me.CmOtherProc5.AllowDrop = True
        Me.CmOtherProc5.Location = New System.Drawing.Point(345, 605)
        Me.CmOtherProc5.Name = "CmOtherProc5"
        Me.CmOtherProc5.Size = New System.Drawing.Size(115, 21)
        Me.CmOtherProc5.TabIndex = 102
        Me.CmOtherProc5.Value = 0
        '
        'SpBox5
        '
        Me.SpBox5.Location = New System.Drawing.Point(15, 173)
        Me.SpBox5.Name = "SpBox5"
        Me.SpBox5.Size = New System.Drawing.Size(265, 103)
        Me.SpBox5.TabIndex = 204
        Me.SpBox5.TabStop = False
        '
        'SpBox6
        '
        Me.SpBox6.Location = New System.Drawing.Point(286, 173)
        Me.SpBox6.Name = "SpBox6"
        Me.SpBox6.Size = New System.Drawing.Size(174, 103)
        Me.SpBox6.TabIndex = 206
        Me.SpBox6.TabStop = False
        '
        'SpBox7
        '
        Me.SpBox7.Location = New System.Drawing.Point(465, 173)
        Me.SpBox7.Name = "SpBox7"
        Me.SpBox7.Size = New System.Drawing.Size(215, 103)
        Me.SpBox7.TabIndex = 207
        Me.SpBox7.TabStop = False
        '
        'BsLabel42
        '
        Me.BsLabel42.Location = New System.Drawing.Point(476, 245)
        Me.BsLabel42.Name = "BsLabel42"
        Me.BsLabel42.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel42.TabIndex = 210
        Me.BsLabel42.Text = "c"
        Me.BsLabel42.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel43
        '
        Me.BsLabel43.Location = New System.Drawing.Point(476, 218)
        Me.BsLabel43.Name = "BsLabel43"
        Me.BsLabel43.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel43.TabIndex = 209
        Me.BsLabel43.Text = "b"
        Me.BsLabel43.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel44
        '
        Me.BsLabel44.Location = New System.Drawing.Point(476, 191)
        Me.BsLabel44.Name = "BsLabel44"
        Me.BsLabel44.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel44.TabIndex = 208
        Me.BsLabel44.Text = "a"
        Me.BsLabel44.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmPatResonDiagnos2
        '
        Me.CmPatResonDiagnos2.AllowDrop = True
        Me.CmPatResonDiagnos2.Location = New System.Drawing.Point(494, 216)
        Me.CmPatResonDiagnos2.Name = "CmPatResonDiagnos2"
        Me.CmPatResonDiagnos2.Size = New System.Drawing.Size(169, 21)
        Me.CmPatResonDiagnos2.TabIndex = 29
        Me.CmPatResonDiagnos2.Value = 0
        '
        'CmPatResonDiagnos3
        '
        Me.CmPatResonDiagnos3.AllowDrop = True
        Me.CmPatResonDiagnos3.Location = New System.Drawing.Point(494, 242)
        Me.CmPatResonDiagnos3.Name = "CmPatResonDiagnos3"
        Me.CmPatResonDiagnos3.Size = New System.Drawing.Size(169, 21)
        Me.CmPatResonDiagnos3.TabIndex = 30
        Me.CmPatResonDiagnos3.Value = 0
        '
        'SpBox8
        '
        Me.SpBox8.Location = New System.Drawing.Point(15, 517)
        Me.SpBox8.Name = "SpBox8"
        Me.SpBox8.Size = New System.Drawing.Size(221, 122)
        Me.SpBox8.TabIndex = 213
        Me.SpBox8.TabStop = False
        '
        'SpBox9
        '
        Me.SpBox9.Location = New System.Drawing.Point(234, 517)
        Me.SpBox9.Name = "SpBox9"
        Me.SpBox9.Size = New System.Drawing.Size(446, 122)
        Me.SpBox9.TabIndex = 214
        Me.SpBox9.TabStop = False
        '
        'BsLabel46
        '
        Me.BsLabel46.Location = New System.Drawing.Point(229, 519)
        Me.BsLabel46.Name = "BsLabel46"
        Me.BsLabel46.Size = New System.Drawing.Size(15, 10)
        Me.BsLabel46.TabIndex = 216
        Me.BsLabel46.Text = " "
        Me.BsLabel46.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel47
        '
        Me.BsLabel47.Location = New System.Drawing.Point(227, 627)
        Me.BsLabel47.Name = "BsLabel47"
        Me.BsLabel47.Size = New System.Drawing.Size(15, 10)
        Me.BsLabel47.TabIndex = 217
        Me.BsLabel47.Text = " "
        Me.BsLabel47.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmInsurance
        '
        Me.CmInsurance.AllowDrop = True
        Me.CmInsurance.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmInsurance.DropDownWidth = 350
        Me.CmInsurance.FormattingEnabled = True
        Me.CmInsurance.IntegralHeight = False
        Me.CmInsurance.Location = New System.Drawing.Point(80, 101)
        Me.CmInsurance.Name = "CmInsurance"
        Me.CmInsurance.Size = New System.Drawing.Size(156, 21)
        Me.CmInsurance.TabIndex = 218
        '
        'FrClaimUB04Edit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(694, 849)
        Me.Controls.Add(Me.CmInsurance)
        Me.Controls.Add(Me.BsLabel47)
        Me.Controls.Add(Me.BsLabel46)
        Me.Controls.Add(Me.CmPatResonDiagnos3)
        Me.Controls.Add(Me.CmPatResonDiagnos2)
        Me.Controls.Add(Me.BsLabel42)
        Me.Controls.Add(Me.BsLabel43)
        Me.Controls.Add(Me.BsLabel44)
        Me.Controls.Add(Me.BsLabel41)
        Me.Controls.Add(Me.TxOtherProc5)
        Me.Controls.Add(Me.CmOtherProc5)
        Me.Controls.Add(Me.BsLabel40)
        Me.Controls.Add(Me.TxOtherProc3)
        Me.Controls.Add(Me.CmOtherProc3)
        Me.Controls.Add(Me.BsLabel39)
        Me.Controls.Add(Me.TxOtherProc2)
        Me.Controls.Add(Me.CmOtherProc2)
        Me.Controls.Add(Me.BsLabel37)
        Me.Controls.Add(Me.BsLabel38)
        Me.Controls.Add(Me.BsLabel36)
        Me.Controls.Add(Me.BsLabel35)
        Me.Controls.Add(Me.TxOtherProc4)
        Me.Controls.Add(Me.CmOtherProc4)
        Me.Controls.Add(Me.BsLabel32)
        Me.Controls.Add(Me.TxOtherProc1)
        Me.Controls.Add(Me.BsLabel33)
        Me.Controls.Add(Me.BsLabel34)
        Me.Controls.Add(Me.CmOtherProc1)
        Me.Controls.Add(Me.BsLabel30)
        Me.Controls.Add(Me.TxPrincipalProcDate)
        Me.Controls.Add(Me.BsLabel31)
        Me.Controls.Add(Me.BsLabel29)
        Me.Controls.Add(Me.CmPrincipalProc)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BsLabel28)
        Me.Controls.Add(Me.BsLabel22)
        Me.Controls.Add(Me.BsLabel23)
        Me.Controls.Add(Me.BsLabel24)
        Me.Controls.Add(Me.BsLabel25)
        Me.Controls.Add(Me.BsLabel26)
        Me.Controls.Add(Me.BsLabel27)
        Me.Controls.Add(Me.TxTransDate6)
        Me.Controls.Add(Me.TxTransDate5)
        Me.Controls.Add(Me.TxTransDate4)
        Me.Controls.Add(Me.TxTransDate3)
        Me.Controls.Add(Me.TxTransDate2)
        Me.Controls.Add(Me.TxTransDate1)
        Me.Controls.Add(Me.CmModif6C)
        Me.Controls.Add(Me.CmModif5C)
        Me.Controls.Add(Me.CmModif4C)
        Me.Controls.Add(Me.CmModif3C)
        Me.Controls.Add(Me.CmModif2C)
        Me.Controls.Add(Me.CmModif1C)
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
        Me.Controls.Add(Me.CmModif1B)
        Me.Controls.Add(Me.CmModif1A)
        Me.Controls.Add(Me.BsLabel20)
        Me.Controls.Add(Me.CmUBRev6)
        Me.Controls.Add(Me.CmUBRev5)
        Me.Controls.Add(Me.CmUBRev4)
        Me.Controls.Add(Me.CmUBRev3)
        Me.Controls.Add(Me.CmUBRev2)
        Me.Controls.Add(Me.CmHPPS6)
        Me.Controls.Add(Me.CmHPPS5)
        Me.Controls.Add(Me.CmHPPS4)
        Me.Controls.Add(Me.CmHPPS3)
        Me.Controls.Add(Me.CmHPPS2)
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
        Me.Controls.Add(Me.TxDollars1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TxUnits1)
        Me.Controls.Add(Me.CmUBRev1)
        Me.Controls.Add(Me.CmHPPS1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BsLabel21)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.BsLabel19)
        Me.Controls.Add(Me.BsLabel18)
        Me.Controls.Add(Me.CmPatResonDiagnos1)
        Me.Controls.Add(Me.CmAdmitDXDiagnos)
        Me.Controls.Add(Me.BsLabel14)
        Me.Controls.Add(Me.CmDiagnos6)
        Me.Controls.Add(Me.BsLabel11)
        Me.Controls.Add(Me.CmDiagnos5)
        Me.Controls.Add(Me.BsLabel13)
        Me.Controls.Add(Me.BsLabel12)
        Me.Controls.Add(Me.BsLabel15)
        Me.Controls.Add(Me.BsLabel16)
        Me.Controls.Add(Me.CmDiagnos4)
        Me.Controls.Add(Me.CmDiagnos3)
        Me.Controls.Add(Me.CmDiagnos2)
        Me.Controls.Add(Me.CmDiagnos1)
        Me.Controls.Add(Me.BsLabel17)
        Me.Controls.Add(Me.BsLabel10)
        Me.Controls.Add(Me.CmProvider)
        Me.Controls.Add(Me.BsLabel9)
        Me.Controls.Add(Me.LbInsurance)
        Me.Controls.Add(Me.CmAdmissionTypes)
        Me.Controls.Add(Me.BsLabel8)
        Me.Controls.Add(Me.CmAdmissionHR)
        Me.Controls.Add(Me.CmBillType)
        Me.Controls.Add(Me.TxLocDate)
        Me.Controls.Add(Me.BsLabel7)
        Me.Controls.Add(Me.TxTotalBalanceDue)
        Me.Controls.Add(Me.LbTotalBalanceDue)
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.BtRepClaim)
        Me.Controls.Add(Me.LbFloatCoPay)
        Me.Controls.Add(Me.BtPaynAdj)
        Me.Controls.Add(Me.TxFileDate)
        Me.Controls.Add(Me.BsLabel4)
        Me.Controls.Add(Me.LbAnesthesia)
        Me.Controls.Add(Me.TxMinutesDlr)
        Me.Controls.Add(Me.TxMinutesIntoUnits)
        Me.Controls.Add(Me.BsLabel6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LbIsNotBill)
        Me.Controls.Add(Me.TxAnesFrom)
        Me.Controls.Add(Me.BtSaveAdd)
        Me.Controls.Add(Me.TxAnesTo)
        Me.Controls.Add(Me.BsLabel5)
        Me.Controls.Add(Me.TxTotalCharge)
        Me.Controls.Add(Me.TxTotalMinutes)
        Me.Controls.Add(Me.BtSmPatient)
        Me.Controls.Add(Me.LbTotalCharge)
        Me.Controls.Add(Me.TxPANValue)
        Me.Controls.Add(Me.CmFacility)
        Me.Controls.Add(Me.TxLastSeen)
        Me.Controls.Add(Me.LbLastSeen)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.CmState)
        Me.Controls.Add(Me.BsLabel3)
        Me.Controls.Add(Me.RbNo)
        Me.Controls.Add(Me.RbYes)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.TxOriginalRef)
        Me.Controls.Add(Me.TxMedCode)
        Me.Controls.Add(Me.CmClaimsCondition)
        Me.Controls.Add(Me.BsLabel2)
        Me.Controls.Add(Me.BsLabel1)
        Me.Controls.Add(Me.TxFirstDate)
        Me.Controls.Add(Me.TxCurIllnes)
        Me.Controls.Add(Me.TxHospTo)
        Me.Controls.Add(Me.TxHospFrom)
        Me.Controls.Add(Me.TxUnableFrom)
        Me.Controls.Add(Me.TxCharges2)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxPAN)
        Me.Controls.Add(Me.TxUnableTo)
        Me.Controls.Add(Me.TxCharges1)
        Me.Controls.Add(Me.LbOutsideLab)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LbName)
        Me.Controls.Add(Me.SpBox2)
        Me.Controls.Add(Me.SpBox3)
        Me.Controls.Add(Me.SpBox4)
        Me.Controls.Add(Me.Bx1)
        Me.Controls.Add(Me.SpBox5)
        Me.Controls.Add(Me.SpBox6)
        Me.Controls.Add(Me.SpBox7)
        Me.Controls.Add(Me.SpBox8)
        Me.Controls.Add(Me.SpBox9)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrClaimUB04Edit"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
