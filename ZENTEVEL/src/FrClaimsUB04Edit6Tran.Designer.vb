Partial Class FrClaimsUB04Edit6Tran
    Inherits bsFormRf


#Region " Windows Form Designer generated code "

    Friend WithEvents CmModif6C As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif5C As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif4C As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif3C As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif2C As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif1C As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif6A As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif5A As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif4A As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif3A As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif2A As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif6B As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif5B As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif4B As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif3B As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif2B As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif1B As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif1A As ZENTEVEL.spCmbModifier
    Friend WithEvents BsLabel7 As ZENTEVEL.BsLabel

	'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents BsLabel1 As ZENTEVEL.BsLabel
    Friend WithEvents CmDiagnos5 As ZENTEVEL.vsCmDiagnos
    Friend WithEvents BsLabel14 As ZENTEVEL.BsLabel
    Friend WithEvents CmDiagnos6 As ZENTEVEL.vsCmDiagnos
    Friend WithEvents TxDollars3 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents BsLabel10 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel11 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel12 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel13 As ZENTEVEL.BsLabel
	Friend WithEvents BtSaveAdd As ZENTEVEL.bsBtSave
	Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
	Friend WithEvents BtSave As ZENTEVEL.bsBtSave
	Friend WithEvents Label2 As ZENTEVEL.BsLabel
	Friend WithEvents Label3 As ZENTEVEL.BsLabel
	Friend WithEvents Label15 As ZENTEVEL.BsLabel
    Friend WithEvents Label9 As ZENTEVEL.BsLabel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
	Friend WithEvents Label7 As ZENTEVEL.BsLabel
    Friend WithEvents Label11 As ZENTEVEL.BsLabel
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents TxDateFrom As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents Label12 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel2 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel3 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel4 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel5 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel6 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel8 As ZENTEVEL.BsLabel
	Friend WithEvents TxBalance As ZENTEVEL.bsMask.bsDecimalTextBox
	Friend WithEvents CmDiagnos1 As ZENTEVEL.vsCmDiagnos
	Friend WithEvents CmDiagnos2 As ZENTEVEL.vsCmDiagnos
	Friend WithEvents CmDiagnos3 As ZENTEVEL.vsCmDiagnos
	Friend WithEvents CmDiagnos4 As ZENTEVEL.vsCmDiagnos
	Friend WithEvents CmUBRev1 As ZENTEVEL.spCmbUBRevs
	Friend WithEvents CmUBRev2 As ZENTEVEL.spCmbUBRevs
	Friend WithEvents CmUBRev3 As ZENTEVEL.spCmbUBRevs
	Friend WithEvents CmUBRev4 As ZENTEVEL.spCmbUBRevs
	Friend WithEvents CmUBRev5 As ZENTEVEL.spCmbUBRevs
	Friend WithEvents CmUBRev6 As ZENTEVEL.spCmbUBRevs
    Friend WithEvents TxUnits1 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxDollars1 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxUnits2 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxUnits3 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxUnits4 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxUnits5 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxUnits6 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxDollars2 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxDollars4 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxDollars5 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TxDollars6 As ZENTEVEL.bsMask.bsDecimalTextBox
	Friend WithEvents CmHPPS1 As ZENTEVEL.spCmbUBCodes
	Friend WithEvents CmHPPS2 As ZENTEVEL.spCmbUBCodes
	Friend WithEvents CmHPPS3 As ZENTEVEL.spCmbUBCodes
	Friend WithEvents CmHPPS4 As ZENTEVEL.spCmbUBCodes
	Friend WithEvents CmHPPS5 As ZENTEVEL.spCmbUBCodes
	Friend WithEvents CmHPPS6 As ZENTEVEL.spCmbUBCodes
#End Region

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrClaimsUB04Edit6Tran))
        Me.BtCancel = New ZENTEVEL.bsBtCancel()
        Me.BtSave = New ZENTEVEL.bsBtSave()
        Me.BtSaveAdd = New ZENTEVEL.bsBtSave()
        Me.Label3 = New ZENTEVEL.BsLabel()
        Me.Label2 = New ZENTEVEL.BsLabel()
        Me.Label7 = New ZENTEVEL.BsLabel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TxDateFrom = New ZENTEVEL.bsMask.bsDateTextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New ZENTEVEL.BsLabel()
        Me.Label15 = New ZENTEVEL.BsLabel()
        Me.SpBox1 = New ZENTEVEL.spBox()
        Me.CmHPPS1 = New ZENTEVEL.spCmbUBCodes()
        Me.CmUBRev1 = New ZENTEVEL.spCmbUBRevs()
        Me.CmDiagnos1 = New ZENTEVEL.vsCmDiagnos()
        Me.TxUnits1 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.TxDollars1 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.Label12 = New ZENTEVEL.BsLabel()
        Me.CmDiagnos2 = New ZENTEVEL.vsCmDiagnos()
        Me.CmDiagnos3 = New ZENTEVEL.vsCmDiagnos()
        Me.CmDiagnos4 = New ZENTEVEL.vsCmDiagnos()
        Me.TxUnits2 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.TxUnits3 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.TxUnits4 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.TxUnits5 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.TxUnits6 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.TxDollars2 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.TxDollars4 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.TxDollars5 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.TxDollars6 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.CmHPPS2 = New ZENTEVEL.spCmbUBCodes()
        Me.CmHPPS3 = New ZENTEVEL.spCmbUBCodes()
        Me.CmHPPS4 = New ZENTEVEL.spCmbUBCodes()
        Me.CmHPPS5 = New ZENTEVEL.spCmbUBCodes()
        Me.CmHPPS6 = New ZENTEVEL.spCmbUBCodes()
        Me.CmUBRev2 = New ZENTEVEL.spCmbUBRevs()
        Me.CmUBRev3 = New ZENTEVEL.spCmbUBRevs()
        Me.CmUBRev4 = New ZENTEVEL.spCmbUBRevs()
        Me.CmUBRev5 = New ZENTEVEL.spCmbUBRevs()
        Me.CmUBRev6 = New ZENTEVEL.spCmbUBRevs()
        Me.BsLabel2 = New ZENTEVEL.BsLabel()
        Me.BsLabel3 = New ZENTEVEL.BsLabel()
        Me.BsLabel4 = New ZENTEVEL.BsLabel()
        Me.BsLabel5 = New ZENTEVEL.BsLabel()
        Me.BsLabel6 = New ZENTEVEL.BsLabel()
        Me.TxBalance = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.BsLabel8 = New ZENTEVEL.BsLabel()
        Me.BsLabel10 = New ZENTEVEL.BsLabel()
        Me.BsLabel11 = New ZENTEVEL.BsLabel()
        Me.BsLabel12 = New ZENTEVEL.BsLabel()
        Me.BsLabel13 = New ZENTEVEL.BsLabel()
        Me.BsLabel1 = New ZENTEVEL.BsLabel()
        Me.CmDiagnos5 = New ZENTEVEL.vsCmDiagnos()
        Me.BsLabel14 = New ZENTEVEL.BsLabel()
        Me.CmDiagnos6 = New ZENTEVEL.vsCmDiagnos()
        Me.TxDollars3 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.CmModif6C = New ZENTEVEL.spCmbModifier()
        Me.CmModif5C = New ZENTEVEL.spCmbModifier()
        Me.CmModif4C = New ZENTEVEL.spCmbModifier()
        Me.CmModif3C = New ZENTEVEL.spCmbModifier()
        Me.CmModif2C = New ZENTEVEL.spCmbModifier()
        Me.CmModif1C = New ZENTEVEL.spCmbModifier()
        Me.CmModif6A = New ZENTEVEL.spCmbModifier()
        Me.CmModif5A = New ZENTEVEL.spCmbModifier()
        Me.CmModif4A = New ZENTEVEL.spCmbModifier()
        Me.CmModif3A = New ZENTEVEL.spCmbModifier()
        Me.CmModif2A = New ZENTEVEL.spCmbModifier()
        Me.CmModif6B = New ZENTEVEL.spCmbModifier()
        Me.CmModif5B = New ZENTEVEL.spCmbModifier()
        Me.CmModif4B = New ZENTEVEL.spCmbModifier()
        Me.CmModif3B = New ZENTEVEL.spCmbModifier()
        Me.CmModif2B = New ZENTEVEL.spCmbModifier()
        Me.CmModif1B = New ZENTEVEL.spCmbModifier()
        Me.CmModif1A = New ZENTEVEL.spCmbModifier()
        Me.BsLabel7 = New ZENTEVEL.BsLabel()
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(585, 390)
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
        Me.BtSave.Location = New System.Drawing.Point(490, 390)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(90, 25)
        Me.BtSave.TabIndex = 91
        Me.BtSave.Text = "&Save"
        Me.BtSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtSaveAdd
        '
        Me.BtSaveAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSaveAdd.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSaveAdd.Hint = ""
        Me.BtSaveAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSaveAdd.Location = New System.Drawing.Point(5, 390)
        Me.BtSaveAdd.Name = "BtSaveAdd"
        Me.BtSaveAdd.Size = New System.Drawing.Size(90, 25)
        Me.BtSaveAdd.TabIndex = 93
        Me.BtSaveAdd.Text = "Save && &Add"
        Me.BtSaveAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Diagnosis"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(540, 135)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Units"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(15, 160)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 20)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Revenue 1"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox4
        '
        Me.GroupBox4.Location = New System.Drawing.Point(15, 340)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(650, 5)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        '
        'TxDateFrom
        '
        Me.TxDateFrom.ExcludeMaskFromValue = False
        Me.TxDateFrom.IsGreenEmptyAlways = False
        Me.TxDateFrom.IsMandatory = False
        Me.TxDateFrom.Location = New System.Drawing.Point(95, 20)
        Me.TxDateFrom.Name = "TxDateFrom"
        Me.TxDateFrom.Size = New System.Drawing.Size(70, 20)
        Me.TxDateFrom.TabIndex = 1
        Me.TxDateFrom.Text = "01/23/2004"
        Me.TxDateFrom.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(15, 120)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(640, 5)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(20, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 20)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Date"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(245, 135)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 20)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "HPPS"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 10)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(669, 375)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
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
        Me.CmHPPS1.Location = New System.Drawing.Point(225, 160)
        Me.CmHPPS1.Name = "CmHPPS1"
        Me.CmHPPS1.Size = New System.Drawing.Size(70, 21)
        Me.CmHPPS1.TabIndex = 22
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
        Me.CmUBRev1.Location = New System.Drawing.Point(100, 160)
        Me.CmUBRev1.Name = "CmUBRev1"
        Me.CmUBRev1.Size = New System.Drawing.Size(105, 21)
        Me.CmUBRev1.TabIndex = 21
        '
        'CmDiagnos1
        '
        Me.CmDiagnos1.AllowDrop = True
        Me.CmDiagnos1.Location = New System.Drawing.Point(95, 65)
        Me.CmDiagnos1.Name = "CmDiagnos1"
        Me.CmDiagnos1.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos1.TabIndex = 2
        Me.CmDiagnos1.Value = 0
        '
        'TxUnits1
        '
        Me.TxUnits1.ExcludeMaskFromValue = False
        Me.TxUnits1.InputMask = "######0.00"
        Me.TxUnits1.Location = New System.Drawing.Point(520, 160)
        Me.TxUnits1.Name = "TxUnits1"
        Me.TxUnits1.Size = New System.Drawing.Size(60, 20)
        Me.TxUnits1.TabIndex = 26
        Me.TxUnits1.Text = "      0.00"
        Me.TxUnits1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits1.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars1
        '
        Me.TxDollars1.ExcludeMaskFromValue = False
        Me.TxDollars1.InputMask = "###0.00"
        Me.TxDollars1.Location = New System.Drawing.Point(595, 160)
        Me.TxDollars1.Name = "TxDollars1"
        Me.TxDollars1.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars1.TabIndex = 27
        Me.TxDollars1.Text = "   0.00"
        Me.TxDollars1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars1.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(620, 135)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 20)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Dollars"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmDiagnos2
        '
        Me.CmDiagnos2.AllowDrop = True
        Me.CmDiagnos2.Location = New System.Drawing.Point(225, 65)
        Me.CmDiagnos2.Name = "CmDiagnos2"
        Me.CmDiagnos2.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos2.TabIndex = 3
        Me.CmDiagnos2.Value = 0
        '
        'CmDiagnos3
        '
        Me.CmDiagnos3.AllowDrop = True
        Me.CmDiagnos3.Location = New System.Drawing.Point(355, 65)
        Me.CmDiagnos3.Name = "CmDiagnos3"
        Me.CmDiagnos3.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos3.TabIndex = 4
        Me.CmDiagnos3.Value = 0
        '
        'CmDiagnos4
        '
        Me.CmDiagnos4.AllowDrop = True
        Me.CmDiagnos4.Location = New System.Drawing.Point(95, 90)
        Me.CmDiagnos4.Name = "CmDiagnos4"
        Me.CmDiagnos4.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos4.TabIndex = 5
        Me.CmDiagnos4.Value = 0
        '
        'TxUnits2
        '
        Me.TxUnits2.ExcludeMaskFromValue = False
        Me.TxUnits2.InputMask = "######0.00"
        Me.TxUnits2.Location = New System.Drawing.Point(520, 190)
        Me.TxUnits2.Name = "TxUnits2"
        Me.TxUnits2.Size = New System.Drawing.Size(60, 20)
        Me.TxUnits2.TabIndex = 36
        Me.TxUnits2.Text = "      0.00"
        Me.TxUnits2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits2.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnits3
        '
        Me.TxUnits3.ExcludeMaskFromValue = False
        Me.TxUnits3.InputMask = "######0.00"
        Me.TxUnits3.Location = New System.Drawing.Point(520, 220)
        Me.TxUnits3.Name = "TxUnits3"
        Me.TxUnits3.Size = New System.Drawing.Size(60, 20)
        Me.TxUnits3.TabIndex = 46
        Me.TxUnits3.Text = "      0.00"
        Me.TxUnits3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits3.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnits4
        '
        Me.TxUnits4.ExcludeMaskFromValue = False
        Me.TxUnits4.InputMask = "######0.00"
        Me.TxUnits4.Location = New System.Drawing.Point(520, 250)
        Me.TxUnits4.Name = "TxUnits4"
        Me.TxUnits4.Size = New System.Drawing.Size(60, 20)
        Me.TxUnits4.TabIndex = 56
        Me.TxUnits4.Text = "      0.00"
        Me.TxUnits4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits4.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnits5
        '
        Me.TxUnits5.ExcludeMaskFromValue = False
        Me.TxUnits5.InputMask = "######0.00"
        Me.TxUnits5.Location = New System.Drawing.Point(520, 280)
        Me.TxUnits5.Name = "TxUnits5"
        Me.TxUnits5.Size = New System.Drawing.Size(60, 20)
        Me.TxUnits5.TabIndex = 66
        Me.TxUnits5.Text = "      0.00"
        Me.TxUnits5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits5.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxUnits6
        '
        Me.TxUnits6.ExcludeMaskFromValue = False
        Me.TxUnits6.InputMask = "######0.00"
        Me.TxUnits6.Location = New System.Drawing.Point(520, 310)
        Me.TxUnits6.Name = "TxUnits6"
        Me.TxUnits6.Size = New System.Drawing.Size(60, 20)
        Me.TxUnits6.TabIndex = 76
        Me.TxUnits6.Text = "      0.00"
        Me.TxUnits6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxUnits6.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars2
        '
        Me.TxDollars2.ExcludeMaskFromValue = False
        Me.TxDollars2.InputMask = "###0.00"
        Me.TxDollars2.Location = New System.Drawing.Point(595, 190)
        Me.TxDollars2.Name = "TxDollars2"
        Me.TxDollars2.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars2.TabIndex = 37
        Me.TxDollars2.Text = "   0.00"
        Me.TxDollars2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars2.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars4
        '
        Me.TxDollars4.ExcludeMaskFromValue = False
        Me.TxDollars4.InputMask = "###0.00"
        Me.TxDollars4.Location = New System.Drawing.Point(595, 250)
        Me.TxDollars4.Name = "TxDollars4"
        Me.TxDollars4.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars4.TabIndex = 57
        Me.TxDollars4.Text = "   0.00"
        Me.TxDollars4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars4.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars5
        '
        Me.TxDollars5.ExcludeMaskFromValue = False
        Me.TxDollars5.InputMask = "###0.00"
        Me.TxDollars5.Location = New System.Drawing.Point(595, 280)
        Me.TxDollars5.Name = "TxDollars5"
        Me.TxDollars5.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars5.TabIndex = 67
        Me.TxDollars5.Text = "   0.00"
        Me.TxDollars5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars5.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDollars6
        '
        Me.TxDollars6.ExcludeMaskFromValue = False
        Me.TxDollars6.InputMask = "###0.00"
        Me.TxDollars6.Location = New System.Drawing.Point(595, 310)
        Me.TxDollars6.Name = "TxDollars6"
        Me.TxDollars6.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars6.TabIndex = 77
        Me.TxDollars6.Text = "   0.00"
        Me.TxDollars6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars6.Value = New Decimal(New Integer() {0, 0, 0, 0})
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
        Me.CmHPPS2.Location = New System.Drawing.Point(225, 190)
        Me.CmHPPS2.Name = "CmHPPS2"
        Me.CmHPPS2.Size = New System.Drawing.Size(70, 21)
        Me.CmHPPS2.TabIndex = 32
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
        Me.CmHPPS3.Location = New System.Drawing.Point(225, 220)
        Me.CmHPPS3.Name = "CmHPPS3"
        Me.CmHPPS3.Size = New System.Drawing.Size(70, 21)
        Me.CmHPPS3.TabIndex = 42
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
        Me.CmHPPS4.Location = New System.Drawing.Point(225, 250)
        Me.CmHPPS4.Name = "CmHPPS4"
        Me.CmHPPS4.Size = New System.Drawing.Size(70, 21)
        Me.CmHPPS4.TabIndex = 52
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
        Me.CmHPPS5.Location = New System.Drawing.Point(225, 280)
        Me.CmHPPS5.Name = "CmHPPS5"
        Me.CmHPPS5.Size = New System.Drawing.Size(70, 21)
        Me.CmHPPS5.TabIndex = 62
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
        Me.CmHPPS6.Location = New System.Drawing.Point(225, 310)
        Me.CmHPPS6.Name = "CmHPPS6"
        Me.CmHPPS6.Size = New System.Drawing.Size(70, 21)
        Me.CmHPPS6.TabIndex = 72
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
        Me.CmUBRev2.Location = New System.Drawing.Point(100, 190)
        Me.CmUBRev2.Name = "CmUBRev2"
        Me.CmUBRev2.Size = New System.Drawing.Size(105, 21)
        Me.CmUBRev2.TabIndex = 31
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
        Me.CmUBRev3.Location = New System.Drawing.Point(100, 220)
        Me.CmUBRev3.Name = "CmUBRev3"
        Me.CmUBRev3.Size = New System.Drawing.Size(105, 21)
        Me.CmUBRev3.TabIndex = 41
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
        Me.CmUBRev4.Location = New System.Drawing.Point(100, 250)
        Me.CmUBRev4.Name = "CmUBRev4"
        Me.CmUBRev4.Size = New System.Drawing.Size(105, 21)
        Me.CmUBRev4.TabIndex = 51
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
        Me.CmUBRev5.Location = New System.Drawing.Point(100, 280)
        Me.CmUBRev5.Name = "CmUBRev5"
        Me.CmUBRev5.Size = New System.Drawing.Size(105, 21)
        Me.CmUBRev5.TabIndex = 61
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
        Me.CmUBRev6.Location = New System.Drawing.Point(100, 310)
        Me.CmUBRev6.Name = "CmUBRev6"
        Me.CmUBRev6.Size = New System.Drawing.Size(105, 21)
        Me.CmUBRev6.TabIndex = 71
        '
        'BsLabel2
        '
        Me.BsLabel2.Location = New System.Drawing.Point(15, 190)
        Me.BsLabel2.Name = "BsLabel2"
        Me.BsLabel2.Size = New System.Drawing.Size(70, 20)
        Me.BsLabel2.TabIndex = 0
        Me.BsLabel2.Text = "Revenue 2"
        Me.BsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel3
        '
        Me.BsLabel3.Location = New System.Drawing.Point(15, 220)
        Me.BsLabel3.Name = "BsLabel3"
        Me.BsLabel3.Size = New System.Drawing.Size(70, 20)
        Me.BsLabel3.TabIndex = 0
        Me.BsLabel3.Text = "Revenue 3"
        Me.BsLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel4
        '
        Me.BsLabel4.Location = New System.Drawing.Point(15, 250)
        Me.BsLabel4.Name = "BsLabel4"
        Me.BsLabel4.Size = New System.Drawing.Size(70, 20)
        Me.BsLabel4.TabIndex = 0
        Me.BsLabel4.Text = "Revenue 4"
        Me.BsLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel5
        '
        Me.BsLabel5.Location = New System.Drawing.Point(15, 280)
        Me.BsLabel5.Name = "BsLabel5"
        Me.BsLabel5.Size = New System.Drawing.Size(70, 20)
        Me.BsLabel5.TabIndex = 0
        Me.BsLabel5.Text = "Revenue 5"
        Me.BsLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel6
        '
        Me.BsLabel6.Location = New System.Drawing.Point(15, 310)
        Me.BsLabel6.Name = "BsLabel6"
        Me.BsLabel6.Size = New System.Drawing.Size(70, 20)
        Me.BsLabel6.TabIndex = 0
        Me.BsLabel6.Text = "Revenue 6"
        Me.BsLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxBalance
        '
        Me.TxBalance.BackColor = System.Drawing.Color.LimeGreen
        Me.TxBalance.ExcludeMaskFromValue = False
        Me.TxBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxBalance.InputMask = ""
        Me.TxBalance.Location = New System.Drawing.Point(585, 359)
        Me.TxBalance.Name = "TxBalance"
        Me.TxBalance.ReadOnly = True
        Me.TxBalance.Size = New System.Drawing.Size(80, 20)
        Me.TxBalance.TabIndex = 0
        Me.TxBalance.TabStop = False
        Me.TxBalance.Text = "0"
        Me.TxBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxBalance.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'BsLabel8
        '
        Me.BsLabel8.Location = New System.Drawing.Point(525, 359)
        Me.BsLabel8.Name = "BsLabel8"
        Me.BsLabel8.Size = New System.Drawing.Size(55, 20)
        Me.BsLabel8.TabIndex = 0
        Me.BsLabel8.Text = "Balance"
        Me.BsLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel10
        '
        Me.BsLabel10.Location = New System.Drawing.Point(80, 65)
        Me.BsLabel10.Name = "BsLabel10"
        Me.BsLabel10.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel10.TabIndex = 0
        Me.BsLabel10.Text = "1"
        Me.BsLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel11
        '
        Me.BsLabel11.Location = New System.Drawing.Point(210, 65)
        Me.BsLabel11.Name = "BsLabel11"
        Me.BsLabel11.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel11.TabIndex = 0
        Me.BsLabel11.Text = "2"
        Me.BsLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel12
        '
        Me.BsLabel12.Location = New System.Drawing.Point(340, 65)
        Me.BsLabel12.Name = "BsLabel12"
        Me.BsLabel12.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel12.TabIndex = 0
        Me.BsLabel12.Text = "3"
        Me.BsLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel13
        '
        Me.BsLabel13.Location = New System.Drawing.Point(80, 90)
        Me.BsLabel13.Name = "BsLabel13"
        Me.BsLabel13.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel13.TabIndex = 0
        Me.BsLabel13.Text = "4"
        Me.BsLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel1
        '
        Me.BsLabel1.Location = New System.Drawing.Point(210, 90)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel1.TabIndex = 0
        Me.BsLabel1.Text = "5"
        Me.BsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmDiagnos5
        '
        Me.CmDiagnos5.AllowDrop = True
        Me.CmDiagnos5.Location = New System.Drawing.Point(225, 90)
        Me.CmDiagnos5.Name = "CmDiagnos5"
        Me.CmDiagnos5.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos5.TabIndex = 6
        Me.CmDiagnos5.Value = 0
        '
        'BsLabel14
        '
        Me.BsLabel14.Location = New System.Drawing.Point(340, 90)
        Me.BsLabel14.Name = "BsLabel14"
        Me.BsLabel14.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel14.TabIndex = 0
        Me.BsLabel14.Text = "6"
        Me.BsLabel14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmDiagnos6
        '
        Me.CmDiagnos6.AllowDrop = True
        Me.CmDiagnos6.Location = New System.Drawing.Point(355, 90)
        Me.CmDiagnos6.Name = "CmDiagnos6"
        Me.CmDiagnos6.Size = New System.Drawing.Size(105, 21)
        Me.CmDiagnos6.TabIndex = 7
        Me.CmDiagnos6.Value = 0
        '
        'TxDollars3
        '
        Me.TxDollars3.ExcludeMaskFromValue = False
        Me.TxDollars3.InputMask = "###0.00"
        Me.TxDollars3.Location = New System.Drawing.Point(595, 220)
        Me.TxDollars3.Name = "TxDollars3"
        Me.TxDollars3.Size = New System.Drawing.Size(60, 20)
        Me.TxDollars3.TabIndex = 47
        Me.TxDollars3.Text = "   0.00"
        Me.TxDollars3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDollars3.Value = New Decimal(New Integer() {0, 0, 0, 0})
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
        Me.CmModif6C.Location = New System.Drawing.Point(448, 310)
        Me.CmModif6C.Name = "CmModif6C"
        Me.CmModif6C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif6C.TabIndex = 75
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
        Me.CmModif5C.Location = New System.Drawing.Point(448, 280)
        Me.CmModif5C.Name = "CmModif5C"
        Me.CmModif5C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif5C.TabIndex = 65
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
        Me.CmModif4C.Location = New System.Drawing.Point(448, 250)
        Me.CmModif4C.Name = "CmModif4C"
        Me.CmModif4C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif4C.TabIndex = 55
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
        Me.CmModif3C.Location = New System.Drawing.Point(448, 220)
        Me.CmModif3C.Name = "CmModif3C"
        Me.CmModif3C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif3C.TabIndex = 45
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
        Me.CmModif2C.Location = New System.Drawing.Point(448, 190)
        Me.CmModif2C.Name = "CmModif2C"
        Me.CmModif2C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif2C.TabIndex = 35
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
        Me.CmModif1C.Location = New System.Drawing.Point(448, 160)
        Me.CmModif1C.Name = "CmModif1C"
        Me.CmModif1C.Size = New System.Drawing.Size(55, 21)
        Me.CmModif1C.TabIndex = 25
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
        Me.CmModif6A.Location = New System.Drawing.Point(318, 310)
        Me.CmModif6A.Name = "CmModif6A"
        Me.CmModif6A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif6A.TabIndex = 73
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
        Me.CmModif5A.Location = New System.Drawing.Point(318, 280)
        Me.CmModif5A.Name = "CmModif5A"
        Me.CmModif5A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif5A.TabIndex = 63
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
        Me.CmModif4A.Location = New System.Drawing.Point(318, 250)
        Me.CmModif4A.Name = "CmModif4A"
        Me.CmModif4A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif4A.TabIndex = 53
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
        Me.CmModif3A.Location = New System.Drawing.Point(318, 220)
        Me.CmModif3A.Name = "CmModif3A"
        Me.CmModif3A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif3A.TabIndex = 43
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
        Me.CmModif2A.Location = New System.Drawing.Point(318, 190)
        Me.CmModif2A.Name = "CmModif2A"
        Me.CmModif2A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif2A.TabIndex = 33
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
        Me.CmModif6B.Location = New System.Drawing.Point(383, 310)
        Me.CmModif6B.Name = "CmModif6B"
        Me.CmModif6B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif6B.TabIndex = 74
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
        Me.CmModif5B.Location = New System.Drawing.Point(383, 280)
        Me.CmModif5B.Name = "CmModif5B"
        Me.CmModif5B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif5B.TabIndex = 64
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
        Me.CmModif4B.Location = New System.Drawing.Point(383, 250)
        Me.CmModif4B.Name = "CmModif4B"
        Me.CmModif4B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif4B.TabIndex = 54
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
        Me.CmModif3B.Location = New System.Drawing.Point(383, 220)
        Me.CmModif3B.Name = "CmModif3B"
        Me.CmModif3B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif3B.TabIndex = 44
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
        Me.CmModif2B.Location = New System.Drawing.Point(383, 190)
        Me.CmModif2B.Name = "CmModif2B"
        Me.CmModif2B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif2B.TabIndex = 34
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
        Me.CmModif1B.Location = New System.Drawing.Point(383, 160)
        Me.CmModif1B.Name = "CmModif1B"
        Me.CmModif1B.Size = New System.Drawing.Size(55, 21)
        Me.CmModif1B.TabIndex = 24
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
        Me.CmModif1A.Location = New System.Drawing.Point(318, 160)
        Me.CmModif1A.Name = "CmModif1A"
        Me.CmModif1A.Size = New System.Drawing.Size(55, 21)
        Me.CmModif1A.TabIndex = 23
        '
        'BsLabel7
        '
        Me.BsLabel7.Location = New System.Drawing.Point(389, 135)
        Me.BsLabel7.Name = "BsLabel7"
        Me.BsLabel7.Size = New System.Drawing.Size(60, 20)
        Me.BsLabel7.TabIndex = 94
        Me.BsLabel7.Text = "Modifiers"
        Me.BsLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrClaimsUB04Edit6Tran
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(686, 418)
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
        Me.Controls.Add(Me.BsLabel7)
        Me.Controls.Add(Me.BsLabel14)
        Me.Controls.Add(Me.CmDiagnos6)
        Me.Controls.Add(Me.BsLabel1)
        Me.Controls.Add(Me.CmDiagnos5)
        Me.Controls.Add(Me.BsLabel13)
        Me.Controls.Add(Me.BsLabel12)
        Me.Controls.Add(Me.BsLabel11)
        Me.Controls.Add(Me.BsLabel10)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.BtSaveAdd)
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.BsLabel8)
        Me.Controls.Add(Me.TxBalance)
        Me.Controls.Add(Me.BsLabel6)
        Me.Controls.Add(Me.BsLabel5)
        Me.Controls.Add(Me.BsLabel4)
        Me.Controls.Add(Me.BsLabel3)
        Me.Controls.Add(Me.BsLabel2)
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
        Me.Controls.Add(Me.CmDiagnos4)
        Me.Controls.Add(Me.CmDiagnos3)
        Me.Controls.Add(Me.CmDiagnos2)
        Me.Controls.Add(Me.TxDollars1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TxUnits1)
        Me.Controls.Add(Me.CmDiagnos1)
        Me.Controls.Add(Me.CmUBRev1)
        Me.Controls.Add(Me.CmHPPS1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.TxDateFrom)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrClaimsUB04Edit6Tran"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
