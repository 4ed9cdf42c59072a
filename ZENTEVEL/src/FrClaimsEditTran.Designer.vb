Imports ZENTEVEL.bsMask

Partial Class FrClaimsEditTran
    Inherits bsFormEdit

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrClaimsEditTran))
        Me.Label5 = New ZENTEVEL.BsLabel
        Me.Label4 = New ZENTEVEL.BsLabel
        Me.Label3 = New ZENTEVEL.BsLabel
        Me.Label2 = New ZENTEVEL.BsLabel
        Me.Label1 = New ZENTEVEL.BsLabel
        Me.Label10 = New ZENTEVEL.BsLabel
        Me.Label8 = New ZENTEVEL.BsLabel
        Me.Label7 = New ZENTEVEL.BsLabel
        Me.Label6 = New ZENTEVEL.BsLabel
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.TxDateFrom = New ZENTEVEL.bsMask.bsDateTextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label9 = New ZENTEVEL.BsLabel
        Me.TxDateTo = New ZENTEVEL.bsMask.bsDateTextBox
        Me.Label20 = New ZENTEVEL.BsLabel
        Me.Label15 = New ZENTEVEL.BsLabel
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.CmServPl = New ZENTEVEL.spCmbServPl
        Me.CmServTp = New ZENTEVEL.spCmbServTp
        Me.CmModif1 = New ZENTEVEL.spCmbModifier
        Me.CmModif3 = New ZENTEVEL.spCmbModifier
        Me.CmModif2 = New ZENTEVEL.spCmbModifier
        Me.CmModif4 = New ZENTEVEL.spCmbModifier
        Me.TxEMG = New ZENTEVEL.bsTextbox
        Me.TxCOB = New ZENTEVEL.bsTextbox
        Me.CmProcCode = New ZENTEVEL.vsCmProcCode
        Me.CmDiagnos1 = New ZENTEVEL.vsCmDiagnos
        Me.BsFamilyPlan = New ZENTEVEL.BsLabel
        Me.TxFamilyPlan = New ZENTEVEL.bsTextbox
        Me.BsLabel1 = New ZENTEVEL.BsLabel
        Me.TxUnitsOrDays = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxUnitsDlr = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.Label12 = New ZENTEVEL.BsLabel
        Me.Label13 = New ZENTEVEL.BsLabel
        Me.BsLabel7 = New ZENTEVEL.BsLabel
        Me.RbPatResp1 = New ZENTEVEL.BsRadioButton
        Me.RbPatResp2 = New ZENTEVEL.BsRadioButton
        Me.TxPatRespDol = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxPatRespPer = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.CmDiagnos2 = New ZENTEVEL.vsCmDiagnos
        Me.CmDiagnos3 = New ZENTEVEL.vsCmDiagnos
        Me.CmDiagnos4 = New ZENTEVEL.vsCmDiagnos
        Me.LbIsNotBill = New System.Windows.Forms.Label
        Me.CmPriorAut = New ZENTEVEL.spCmbPriorAut
        Me.BsLabel2 = New ZENTEVEL.BsLabel
        Me.CmDiagnos5 = New ZENTEVEL.vsCmDiagnos
        Me.CmDiagnos6 = New ZENTEVEL.vsCmDiagnos
        Me.BsLabel3 = New ZENTEVEL.BsLabel
        Me.BsLabel4 = New ZENTEVEL.BsLabel
        Me.BsLabel5 = New ZENTEVEL.BsLabel
        Me.BsLabel6 = New ZENTEVEL.BsLabel
        Me.BsLabel8 = New ZENTEVEL.BsLabel
        Me.BsLabel9 = New ZENTEVEL.BsLabel
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(714, 250)
        Me.BtCancel.TabIndex = 24
        '
        'BtSave
        '
        Me.BtSave.Location = New System.Drawing.Point(619, 250)
        Me.BtSave.TabIndex = 23
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 190)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "COB"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 215)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "EMG"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Diagnosis"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(175, 190)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Units or Days"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(235, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Place of Service"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(170, 130)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 20)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Modifier 2"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(300, 130)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 20)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Modifier 3"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(15, 105)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 20)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Procedure"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(395, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Type of Service"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox4
        '
        Me.GroupBox4.Location = New System.Drawing.Point(15, 155)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(780, 5)
        Me.GroupBox4.TabIndex = 23
        Me.GroupBox4.TabStop = False
        '
        'TxDateFrom
        '
        Me.TxDateFrom.ExcludeMaskFromValue = False
        Me.TxDateFrom.IsGreenEmptyAlways = False
        Me.TxDateFrom.IsMandatory = False
        Me.TxDateFrom.Location = New System.Drawing.Point(150, 15)
        Me.TxDateFrom.Name = "TxDateFrom"
        Me.TxDateFrom.Size = New System.Drawing.Size(70, 20)
        Me.TxDateFrom.TabIndex = 1
        Me.TxDateFrom.Text = "01/23/2004"
        Me.TxDateFrom.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(15, 65)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(780, 5)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(15, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 20)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Dates of Service"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxDateTo
        '
        Me.TxDateTo.ExcludeMaskFromValue = False
        Me.TxDateTo.IsGreenEmptyAlways = False
        Me.TxDateTo.IsMandatory = False
        Me.TxDateTo.Location = New System.Drawing.Point(150, 40)
        Me.TxDateTo.Name = "TxDateTo"
        Me.TxDateTo.Size = New System.Drawing.Size(70, 20)
        Me.TxDateTo.TabIndex = 2
        Me.TxDateTo.Text = "01/23/2004"
        Me.TxDateTo.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(115, 40)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(30, 20)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "To"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(15, 130)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(55, 20)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Modifier 1"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 10)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(800, 235)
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
        Me.CmServPl.Location = New System.Drawing.Point(330, 15)
        Me.CmServPl.Name = "CmServPl"
        Me.CmServPl.Size = New System.Drawing.Size(50, 21)
        Me.CmServPl.TabIndex = 3
        Me.CmServPl.Text = "CmServPl"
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
        Me.CmServTp.Location = New System.Drawing.Point(485, 15)
        Me.CmServTp.MaxDropDownItems = 10
        Me.CmServTp.Name = "CmServTp"
        Me.CmServTp.Size = New System.Drawing.Size(50, 21)
        Me.CmServTp.TabIndex = 4
        Me.CmServTp.Text = "SpCmbServTp1"
        '
        'CmModif1
        '
        Me.CmModif1.AllowAddItem = True
        Me.CmModif1.AllowAllProviders = False
        Me.CmModif1.AllowDrop = True
        Me.CmModif1.AllowEditItem = False
        Me.CmModif1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif1.IntegralHeight = False
        Me.CmModif1.IsGreenEmptyAlways = False
        Me.CmModif1.IsMandatory = False
        Me.CmModif1.Location = New System.Drawing.Point(90, 130)
        Me.CmModif1.Name = "CmModif1"
        Me.CmModif1.Size = New System.Drawing.Size(70, 21)
        Me.CmModif1.TabIndex = 12
        Me.CmModif1.Text = "SpCmbModifier1"
        '
        'CmModif3
        '
        Me.CmModif3.AllowAddItem = True
        Me.CmModif3.AllowAllProviders = False
        Me.CmModif3.AllowDrop = True
        Me.CmModif3.AllowEditItem = False
        Me.CmModif3.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif3.IntegralHeight = False
        Me.CmModif3.IsGreenEmptyAlways = False
        Me.CmModif3.IsMandatory = False
        Me.CmModif3.Location = New System.Drawing.Point(355, 130)
        Me.CmModif3.Name = "CmModif3"
        Me.CmModif3.Size = New System.Drawing.Size(70, 21)
        Me.CmModif3.TabIndex = 14
        Me.CmModif3.Text = "SpCmbModifier2"
        '
        'CmModif2
        '
        Me.CmModif2.AllowAddItem = True
        Me.CmModif2.AllowAllProviders = False
        Me.CmModif2.AllowDrop = True
        Me.CmModif2.AllowEditItem = False
        Me.CmModif2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif2.IntegralHeight = False
        Me.CmModif2.IsGreenEmptyAlways = False
        Me.CmModif2.IsMandatory = False
        Me.CmModif2.Location = New System.Drawing.Point(225, 130)
        Me.CmModif2.Name = "CmModif2"
        Me.CmModif2.Size = New System.Drawing.Size(70, 21)
        Me.CmModif2.TabIndex = 13
        Me.CmModif2.Text = "SpCmbModifier3"
        '
        'CmModif4
        '
        Me.CmModif4.AllowAddItem = True
        Me.CmModif4.AllowAllProviders = False
        Me.CmModif4.AllowDrop = True
        Me.CmModif4.AllowEditItem = False
        Me.CmModif4.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif4.IntegralHeight = False
        Me.CmModif4.IsGreenEmptyAlways = False
        Me.CmModif4.IsMandatory = False
        Me.CmModif4.Location = New System.Drawing.Point(485, 130)
        Me.CmModif4.Name = "CmModif4"
        Me.CmModif4.Size = New System.Drawing.Size(70, 21)
        Me.CmModif4.TabIndex = 15
        Me.CmModif4.Text = "SpCmbModifier4"
        '
        'TxEMG
        '
        Me.TxEMG.IsGreenEmptyAlways = False
        Me.TxEMG.IsMandatory = False
        Me.TxEMG.Location = New System.Drawing.Point(90, 215)
        Me.TxEMG.Name = "TxEMG"
        Me.TxEMG.Size = New System.Drawing.Size(40, 20)
        Me.TxEMG.TabIndex = 18
        '
        'TxCOB
        '
        Me.TxCOB.IsGreenEmptyAlways = False
        Me.TxCOB.IsMandatory = False
        Me.TxCOB.Location = New System.Drawing.Point(90, 190)
        Me.TxCOB.Name = "TxCOB"
        Me.TxCOB.Size = New System.Drawing.Size(40, 20)
        Me.TxCOB.TabIndex = 17
        '
        'CmProcCode
        '
        Me.CmProcCode.AllowDrop = True
        Me.CmProcCode.Location = New System.Drawing.Point(90, 105)
        Me.CmProcCode.Name = "CmProcCode"
        Me.CmProcCode.Size = New System.Drawing.Size(115, 21)
        Me.CmProcCode.TabIndex = 11
        Me.CmProcCode.Value = 0
        '
        'CmDiagnos1
        '
        Me.CmDiagnos1.AllowDrop = True
        Me.CmDiagnos1.Location = New System.Drawing.Point(90, 80)
        Me.CmDiagnos1.Name = "CmDiagnos1"
        Me.CmDiagnos1.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos1.TabIndex = 5
        Me.CmDiagnos1.Value = 0
        '
        'BsFamilyPlan
        '
        Me.BsFamilyPlan.Location = New System.Drawing.Point(15, 165)
        Me.BsFamilyPlan.Name = "BsFamilyPlan"
        Me.BsFamilyPlan.Size = New System.Drawing.Size(85, 20)
        Me.BsFamilyPlan.TabIndex = 0
        Me.BsFamilyPlan.Text = "Family Plan"
        Me.BsFamilyPlan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxFamilyPlan
        '
        Me.TxFamilyPlan.IsGreenEmptyAlways = False
        Me.TxFamilyPlan.IsMandatory = False
        Me.TxFamilyPlan.Location = New System.Drawing.Point(90, 165)
        Me.TxFamilyPlan.Name = "TxFamilyPlan"
        Me.TxFamilyPlan.Size = New System.Drawing.Size(40, 20)
        Me.TxFamilyPlan.TabIndex = 16
        '
        'BsLabel1
        '
        Me.BsLabel1.Location = New System.Drawing.Point(115, 15)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(35, 20)
        Me.BsLabel1.TabIndex = 0
        Me.BsLabel1.Text = "From"
        Me.BsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxUnitsOrDays
        '
        Me.TxUnitsOrDays.ExcludeMaskFromValue = False
        Me.TxUnitsOrDays.InputMask = "######0.00"
        Me.TxUnitsOrDays.Location = New System.Drawing.Point(245, 190)
        Me.TxUnitsOrDays.Name = "TxUnitsOrDays"
        Me.TxUnitsOrDays.Size = New System.Drawing.Size(60, 20)
        Me.TxUnitsOrDays.TabIndex = 40
        Me.TxUnitsOrDays.Text = "      0.00"
        Me.TxUnitsOrDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnitsOrDays.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnitsDlr
        '
        Me.TxUnitsDlr.ExcludeMaskFromValue = False
        Me.TxUnitsDlr.InputMask = "###0.00"
        Me.TxUnitsDlr.Location = New System.Drawing.Point(245, 215)
        Me.TxUnitsDlr.Name = "TxUnitsDlr"
        Me.TxUnitsDlr.Size = New System.Drawing.Size(60, 20)
        Me.TxUnitsDlr.TabIndex = 41
        Me.TxUnitsDlr.Text = "   0.00"
        Me.TxUnitsDlr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnitsDlr.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(175, 215)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(75, 20)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Units $"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(430, 130)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(55, 20)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Modifier 4"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel7
        '
        Me.BsLabel7.Location = New System.Drawing.Point(475, 165)
        Me.BsLabel7.Name = "BsLabel7"
        Me.BsLabel7.Size = New System.Drawing.Size(120, 20)
        Me.BsLabel7.TabIndex = 0
        Me.BsLabel7.Text = "Patient Responsibility"
        Me.BsLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RbPatResp1
        '
        Me.RbPatResp1.Location = New System.Drawing.Point(480, 190)
        Me.RbPatResp1.Name = "RbPatResp1"
        Me.RbPatResp1.Size = New System.Drawing.Size(35, 20)
        Me.RbPatResp1.TabIndex = 42
        Me.RbPatResp1.Text = "$"
        '
        'RbPatResp2
        '
        Me.RbPatResp2.Location = New System.Drawing.Point(480, 215)
        Me.RbPatResp2.Name = "RbPatResp2"
        Me.RbPatResp2.Size = New System.Drawing.Size(35, 20)
        Me.RbPatResp2.TabIndex = 44
        Me.RbPatResp2.Text = "%"
        '
        'TxPatRespDol
        '
        Me.TxPatRespDol.ExcludeMaskFromValue = False
        Me.TxPatRespDol.InputMask = "###0.00"
        Me.TxPatRespDol.Location = New System.Drawing.Point(510, 190)
        Me.TxPatRespDol.Name = "TxPatRespDol"
        Me.TxPatRespDol.Size = New System.Drawing.Size(80, 20)
        Me.TxPatRespDol.TabIndex = 43
        Me.TxPatRespDol.Text = "   0.00"
        Me.TxPatRespDol.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxPatRespDol.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxPatRespPer
        '
        Me.TxPatRespPer.ExcludeMaskFromValue = False
        Me.TxPatRespPer.InputMask = "##0"
        Me.TxPatRespPer.Location = New System.Drawing.Point(510, 215)
        Me.TxPatRespPer.Name = "TxPatRespPer"
        Me.TxPatRespPer.Size = New System.Drawing.Size(45, 20)
        Me.TxPatRespPer.TabIndex = 45
        Me.TxPatRespPer.Text = "  0"
        Me.TxPatRespPer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxPatRespPer.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'CmDiagnos2
        '
        Me.CmDiagnos2.AllowDrop = True
        Me.CmDiagnos2.Location = New System.Drawing.Point(210, 80)
        Me.CmDiagnos2.Name = "CmDiagnos2"
        Me.CmDiagnos2.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos2.TabIndex = 6
        Me.CmDiagnos2.Value = 0
        '
        'CmDiagnos3
        '
        Me.CmDiagnos3.AllowDrop = True
        Me.CmDiagnos3.Location = New System.Drawing.Point(330, 80)
        Me.CmDiagnos3.Name = "CmDiagnos3"
        Me.CmDiagnos3.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos3.TabIndex = 7
        Me.CmDiagnos3.Value = 0
        '
        'CmDiagnos4
        '
        Me.CmDiagnos4.AllowDrop = True
        Me.CmDiagnos4.Location = New System.Drawing.Point(450, 80)
        Me.CmDiagnos4.Name = "CmDiagnos4"
        Me.CmDiagnos4.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos4.TabIndex = 8
        Me.CmDiagnos4.Value = 0
        '
        'LbIsNotBill
        '
        Me.LbIsNotBill.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbIsNotBill.Location = New System.Drawing.Point(10, 250)
        Me.LbIsNotBill.Name = "LbIsNotBill"
        Me.LbIsNotBill.Size = New System.Drawing.Size(275, 23)
        Me.LbIsNotBill.TabIndex = 35
        Me.LbIsNotBill.Text = "Insurance will not be billed, (Patient only)"
        Me.LbIsNotBill.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.CmPriorAut.Location = New System.Drawing.Point(245, 165)
        Me.CmPriorAut.Name = "CmPriorAut"
        Me.CmPriorAut.Size = New System.Drawing.Size(220, 21)
        Me.CmPriorAut.TabIndex = 19
        '
        'BsLabel2
        '
        Me.BsLabel2.Location = New System.Drawing.Point(140, 165)
        Me.BsLabel2.Name = "BsLabel2"
        Me.BsLabel2.Size = New System.Drawing.Size(115, 20)
        Me.BsLabel2.TabIndex = 0
        Me.BsLabel2.Text = "Prior Authorization #"
        Me.BsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmDiagnos5
        '
        Me.CmDiagnos5.AllowDrop = True
        Me.CmDiagnos5.Location = New System.Drawing.Point(570, 80)
        Me.CmDiagnos5.Name = "CmDiagnos5"
        Me.CmDiagnos5.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos5.TabIndex = 9
        Me.CmDiagnos5.Value = 0
        '
        'CmDiagnos6
        '
        Me.CmDiagnos6.AllowDrop = True
        Me.CmDiagnos6.Location = New System.Drawing.Point(690, 80)
        Me.CmDiagnos6.Name = "CmDiagnos6"
        Me.CmDiagnos6.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos6.TabIndex = 10
        Me.CmDiagnos6.Value = 0
        '
        'BsLabel3
        '
        Me.BsLabel3.AutoSize = True
        Me.BsLabel3.Location = New System.Drawing.Point(75, 85)
        Me.BsLabel3.Name = "BsLabel3"
        Me.BsLabel3.Size = New System.Drawing.Size(13, 13)
        Me.BsLabel3.TabIndex = 0
        Me.BsLabel3.Text = "1"
        Me.BsLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel4
        '
        Me.BsLabel4.AutoSize = True
        Me.BsLabel4.Location = New System.Drawing.Point(315, 85)
        Me.BsLabel4.Name = "BsLabel4"
        Me.BsLabel4.Size = New System.Drawing.Size(13, 13)
        Me.BsLabel4.TabIndex = 0
        Me.BsLabel4.Text = "3"
        Me.BsLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel5
        '
        Me.BsLabel5.AutoSize = True
        Me.BsLabel5.Location = New System.Drawing.Point(435, 85)
        Me.BsLabel5.Name = "BsLabel5"
        Me.BsLabel5.Size = New System.Drawing.Size(13, 13)
        Me.BsLabel5.TabIndex = 0
        Me.BsLabel5.Text = "4"
        Me.BsLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel6
        '
        Me.BsLabel6.AutoSize = True
        Me.BsLabel6.Location = New System.Drawing.Point(555, 85)
        Me.BsLabel6.Name = "BsLabel6"
        Me.BsLabel6.Size = New System.Drawing.Size(13, 13)
        Me.BsLabel6.TabIndex = 0
        Me.BsLabel6.Text = "5"
        Me.BsLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel8
        '
        Me.BsLabel8.AutoSize = True
        Me.BsLabel8.Location = New System.Drawing.Point(675, 85)
        Me.BsLabel8.Name = "BsLabel8"
        Me.BsLabel8.Size = New System.Drawing.Size(13, 13)
        Me.BsLabel8.TabIndex = 0
        Me.BsLabel8.Text = "6"
        Me.BsLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel9
        '
        Me.BsLabel9.AutoSize = True
        Me.BsLabel9.Location = New System.Drawing.Point(195, 85)
        Me.BsLabel9.Name = "BsLabel9"
        Me.BsLabel9.Size = New System.Drawing.Size(13, 13)
        Me.BsLabel9.TabIndex = 0
        Me.BsLabel9.Text = "2"
        Me.BsLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrClaimsEditTran
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(809, 278)
        Me.Controls.Add(Me.BsLabel9)
        Me.Controls.Add(Me.BsLabel8)
        Me.Controls.Add(Me.BsLabel6)
        Me.Controls.Add(Me.BsLabel5)
        Me.Controls.Add(Me.BsLabel4)
        Me.Controls.Add(Me.BsLabel3)
        Me.Controls.Add(Me.CmDiagnos6)
        Me.Controls.Add(Me.CmDiagnos5)
        Me.Controls.Add(Me.CmPriorAut)
        Me.Controls.Add(Me.BsLabel2)
        Me.Controls.Add(Me.LbIsNotBill)
        Me.Controls.Add(Me.CmDiagnos4)
        Me.Controls.Add(Me.CmDiagnos3)
        Me.Controls.Add(Me.CmDiagnos2)
        Me.Controls.Add(Me.TxPatRespPer)
        Me.Controls.Add(Me.TxPatRespDol)
        Me.Controls.Add(Me.RbPatResp2)
        Me.Controls.Add(Me.RbPatResp1)
        Me.Controls.Add(Me.TxUnitsDlr)
        Me.Controls.Add(Me.BsLabel7)
        Me.Controls.Add(Me.CmModif4)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TxUnitsOrDays)
        Me.Controls.Add(Me.BsLabel1)
        Me.Controls.Add(Me.TxFamilyPlan)
        Me.Controls.Add(Me.BsFamilyPlan)
        Me.Controls.Add(Me.CmDiagnos1)
        Me.Controls.Add(Me.CmProcCode)
        Me.Controls.Add(Me.TxCOB)
        Me.Controls.Add(Me.TxEMG)
        Me.Controls.Add(Me.CmModif2)
        Me.Controls.Add(Me.CmModif3)
        Me.Controls.Add(Me.CmModif1)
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
        Me.Controls.Add(Me.TxDateTo)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TxDateFrom)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "FrClaimsEditTran"
        Me.Text = "FrClaimsEdit"
        Me.Controls.SetChildIndex(Me.SpBox1, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.GroupBox4, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.TxDateFrom, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.TxDateTo, 0)
        Me.Controls.SetChildIndex(Me.Label15, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.Label20, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.CmServPl, 0)
        Me.Controls.SetChildIndex(Me.CmServTp, 0)
        Me.Controls.SetChildIndex(Me.CmModif1, 0)
        Me.Controls.SetChildIndex(Me.CmModif3, 0)
        Me.Controls.SetChildIndex(Me.CmModif2, 0)
        Me.Controls.SetChildIndex(Me.TxEMG, 0)
        Me.Controls.SetChildIndex(Me.TxCOB, 0)
        Me.Controls.SetChildIndex(Me.CmProcCode, 0)
        Me.Controls.SetChildIndex(Me.CmDiagnos1, 0)
        Me.Controls.SetChildIndex(Me.BsFamilyPlan, 0)
        Me.Controls.SetChildIndex(Me.TxFamilyPlan, 0)
        Me.Controls.SetChildIndex(Me.BsLabel1, 0)
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtSave, 0)
        Me.Controls.SetChildIndex(Me.TxUnitsOrDays, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.CmModif4, 0)
        Me.Controls.SetChildIndex(Me.BsLabel7, 0)
        Me.Controls.SetChildIndex(Me.TxUnitsDlr, 0)
        Me.Controls.SetChildIndex(Me.RbPatResp1, 0)
        Me.Controls.SetChildIndex(Me.RbPatResp2, 0)
        Me.Controls.SetChildIndex(Me.TxPatRespDol, 0)
        Me.Controls.SetChildIndex(Me.TxPatRespPer, 0)
        Me.Controls.SetChildIndex(Me.CmDiagnos2, 0)
        Me.Controls.SetChildIndex(Me.CmDiagnos3, 0)
        Me.Controls.SetChildIndex(Me.CmDiagnos4, 0)
        Me.Controls.SetChildIndex(Me.LbIsNotBill, 0)
        Me.Controls.SetChildIndex(Me.BsLabel2, 0)
        Me.Controls.SetChildIndex(Me.CmPriorAut, 0)
        Me.Controls.SetChildIndex(Me.CmDiagnos5, 0)
        Me.Controls.SetChildIndex(Me.CmDiagnos6, 0)
        Me.Controls.SetChildIndex(Me.BsLabel3, 0)
        Me.Controls.SetChildIndex(Me.BsLabel4, 0)
        Me.Controls.SetChildIndex(Me.BsLabel5, 0)
        Me.Controls.SetChildIndex(Me.BsLabel6, 0)
        Me.Controls.SetChildIndex(Me.BsLabel8, 0)
        Me.Controls.SetChildIndex(Me.BsLabel9, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As BsLabel
    Friend WithEvents Label4 As BsLabel
    Friend WithEvents Label3 As BsLabel
    Friend WithEvents Label2 As BsLabel
    Friend WithEvents Label1 As BsLabel
    Friend WithEvents Label10 As BsLabel
    Friend WithEvents Label11 As BsLabel
    Friend WithEvents Label8 As BsLabel
    Friend WithEvents Label7 As BsLabel
    Friend WithEvents Label6 As BsLabel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TxDateFrom As bsDateTextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As BsLabel
    Friend WithEvents TxDateTo As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents Label20 As BsLabel
    Friend WithEvents Label15 As BsLabel
    Friend WithEvents SpBox1 As spBox
    Friend WithEvents CmServPl As spCmbServPl
    Friend WithEvents CmServTp As spCmbServTp
    Friend WithEvents CmModif1 As spCmbModifier
    Friend WithEvents CmModif3 As spCmbModifier
    Friend WithEvents CmModif2 As spCmbModifier
    Friend WithEvents CmModif4 As spCmbModifier
    Friend WithEvents TxEMG As bsTextbox
    Friend WithEvents TxCOB As bsTextbox
    Friend WithEvents BsFamilyPlan As BsLabel
    Friend WithEvents TxFamilyPlan As bsTextbox
    Friend WithEvents CmProcCode As vsCmProcCode
    Friend WithEvents BsLabel1 As BsLabel
    Friend WithEvents TxUnitsOrDays As bsDecimalTextBox
    Friend WithEvents TxUnitsDlr As bsDecimalTextBox
    Friend WithEvents Label12 As BsLabel
    Friend WithEvents Label13 As BsLabel
    Friend WithEvents BsLabel7 As BsLabel
    Friend WithEvents RbPatResp1 As BsRadioButton
    Friend WithEvents RbPatResp2 As BsRadioButton
    Friend WithEvents TxPatRespDol As bsDecimalTextBox
    Friend WithEvents TxPatRespPer As bsDecimalTextBox
    Friend WithEvents CmDiagnos1 As vsCmDiagnos
    Friend WithEvents CmDiagnos2 As vsCmDiagnos
    Friend WithEvents CmDiagnos3 As vsCmDiagnos
    Friend WithEvents CmDiagnos4 As vsCmDiagnos
    Friend WithEvents LbIsNotBill As System.Windows.Forms.Label
    Friend WithEvents CmPriorAut As spCmbPriorAut
    Friend WithEvents BsLabel2 As BsLabel
    Friend WithEvents CmDiagnos5 As vsCmDiagnos
    Friend WithEvents CmDiagnos6 As vsCmDiagnos
    Friend WithEvents BsLabel3 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel4 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel5 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel6 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel8 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel9 As ZENTEVEL.BsLabel


End Class
