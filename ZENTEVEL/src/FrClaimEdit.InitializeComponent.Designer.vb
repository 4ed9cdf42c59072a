Partial Public Class FrClaimEdit
    Inherits bsFormRf

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrClaimEdit))
        Me.BtCancel = New bsBtCancel
        Me.BtSave = New bsBtSave
        Me.BxGrid1 = New spBox
        Me.LbIsNotBill = New System.Windows.Forms.Label
        Me.TxTotalCharge = New bsTextbox
        Me.LbTotalCharge = New BsLabel
        Me.Grid1 = New bsDataGrid
        Me.DataGridTableStyle42 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle41 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle40 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle39 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle38 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle37 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle36 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle35 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle34 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle33 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle32 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle31 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle30 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle29 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle28 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle27 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle26 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle25 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle24 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle23 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle22 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle21 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle20 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle19 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle18 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle17 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle16 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle15 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle14 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle13 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle12 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle11 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle10 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle9 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle8 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle7 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle6 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle5 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle4 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle
        Me.BtEdit = New bsBtEdit
        Me.BtDelete = New bsBtDelete
        Me.BtAdd = New bsBtAdd
        Me.CmState = New spCmbStates
        Me.BsLabel3 = New BsLabel
        Me.CmFacility = New spCmbFacility
        Me.CmClaimsCondition = New spCmbClaimsConditions
        Me.TxFirstDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxCurIllnes = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxHospTo = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxHospFrom = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxUnableFrom = New ZENTEVEL.bsMask.bsDateTextBox
        Me.Label9 = New BsLabel
        Me.TxPAN = New spLookUpPatientControl
        Me.TxUnableTo = New ZENTEVEL.bsMask.bsDateTextBox
        Me.Label20 = New BsLabel
        Me.Label19 = New BsLabel
        Me.Label17 = New BsLabel
        Me.Label16 = New BsLabel
        Me.Label15 = New BsLabel
        Me.Label4 = New BsLabel
        Me.Label3 = New BsLabel
        Me.LbName = New BsLabel
        Me.SpBox1 = New spBox
        Me.SpBox2 = New spBox
        Me.SpBox3 = New spBox
        Me.SpBox4 = New spBox
        Me.LbLastSeen = New BsLabel
        Me.TxLastSeen = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxPANValue = New bsTextbox
        Me.Bx1 = New spBox
        Me.TxMinutesDlr = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxMinutesIntoUnits = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.BsLabel6 = New BsLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxAnesFrom = New ZENTEVEL.bsMask.bsTimeTextBox
        Me.TxAnesTo = New ZENTEVEL.bsMask.bsTimeTextBox
        Me.BsLabel5 = New BsLabel
        Me.TxTotalMinutes = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.BtSmPatient = New BtSmPatient
        Me.BtSaveAdd = New bsBtSaveAdj
        Me.LbService = New System.Windows.Forms.Label
        Me.LbAnesthesia = New System.Windows.Forms.Label
        Me.TxFileDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.BsLabel4 = New BsLabel
        Me.BtPaynAdj = New bsBtPaynAdj
        Me.LbCredit = New BsLabel
        Me.BtRepProc = New bsBtRepProc
        Me.TxTotalBalanceDue = New bsTextbox
        Me.LbTotalBalanceDue = New BsLabel
        Me.BsLabel7 = New BsLabel
        Me.TxLocDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.CmOrdProv = New spCmbReferring
        Me.LbInsurance = New BsLabel
        Me.BsLabel8 = New BsLabel
        Me.CmProvider = New spCmbProvider2
        Me.TxAcuteMan = New ZENTEVEL.bsMask.bsDateTextBox
        Me.LbAcuteMan = New BsLabel
        Me.ChNotBill = New System.Windows.Forms.CheckBox
        Me.CmReferring = New spCmbReferring
        Me.BsLabel9 = New BsLabel
        Me.BsLabel10 = New BsLabel
        Me.CmSupervising = New spCmbReferring
        Me.BsLabel11 = New BsLabel
        Me.BtMedicaid = New BtZentevel
        Me.Tx10d = New bsTextbox
        Me.BsLabel12 = New BsLabel
        Me.BsLabel13 = New BsLabel
        Me.TxBox19 = New bsTextbox
        Me.BsLabel14 = New BsLabel
        Me.BsLabel1 = New BsLabel
        Me.ChXRays = New System.Windows.Forms.CheckBox
        Me.CmCondition = New System.Windows.Forms.ComboBox
        Me.BtPrint = New BtPrint
        Me.CmInsurance = New spCmbClaimInsurances
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(599, 474)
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
        Me.BtSave.Location = New System.Drawing.Point(504, 474)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(90, 25)
        Me.BtSave.TabIndex = 91
        Me.BtSave.Text = "&Save"
        Me.BtSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BxGrid1
        '
        Me.BxGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BxGrid1.Location = New System.Drawing.Point(5, 299)
        Me.BxGrid1.Name = "BxGrid1"
        Me.BxGrid1.Size = New System.Drawing.Size(685, 170)
        Me.BxGrid1.TabIndex = 0
        Me.BxGrid1.TabStop = False
        '
        'LbIsNotBill
        '
        Me.LbIsNotBill.Location = New System.Drawing.Point(10, 395)
        Me.LbIsNotBill.Name = "LbIsNotBill"
        Me.LbIsNotBill.Size = New System.Drawing.Size(75, 49)
        Me.LbIsNotBill.TabIndex = 0
        Me.LbIsNotBill.Text = "Insurance will not be billed, (Patient only)"
        Me.LbIsNotBill.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbIsNotBill.Visible = False
        '
        'TxTotalCharge
        '
        Me.TxTotalCharge.IsGreenEmptyAlways = False
        Me.TxTotalCharge.IsMandatory = False
        Me.TxTotalCharge.Location = New System.Drawing.Point(615, 444)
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
        Me.LbTotalCharge.Location = New System.Drawing.Point(545, 444)
        Me.LbTotalCharge.Name = "LbTotalCharge"
        Me.LbTotalCharge.Size = New System.Drawing.Size(75, 20)
        Me.LbTotalCharge.TabIndex = 0
        Me.LbTotalCharge.Text = "Total Charge"
        Me.LbTotalCharge.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Grid1
        '
        Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid1.CaptionVisible = False
        Me.Grid1.DataMember = ""
        Me.Grid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Grid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid1.Location = New System.Drawing.Point(90, 309)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.Size = New System.Drawing.Size(590, 125)
        Me.Grid1.TabIndex = 64
        Me.Grid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle42, Me.DataGridTableStyle41, Me.DataGridTableStyle40, Me.DataGridTableStyle39, Me.DataGridTableStyle38, Me.DataGridTableStyle37, Me.DataGridTableStyle36, Me.DataGridTableStyle35, Me.DataGridTableStyle34, Me.DataGridTableStyle33, Me.DataGridTableStyle32, Me.DataGridTableStyle31, Me.DataGridTableStyle30, Me.DataGridTableStyle29, Me.DataGridTableStyle28, Me.DataGridTableStyle27, Me.DataGridTableStyle26, Me.DataGridTableStyle25, Me.DataGridTableStyle24, Me.DataGridTableStyle23, Me.DataGridTableStyle22, Me.DataGridTableStyle21, Me.DataGridTableStyle20, Me.DataGridTableStyle19, Me.DataGridTableStyle18, Me.DataGridTableStyle17, Me.DataGridTableStyle16, Me.DataGridTableStyle15, Me.DataGridTableStyle14, Me.DataGridTableStyle13, Me.DataGridTableStyle12, Me.DataGridTableStyle11, Me.DataGridTableStyle10, Me.DataGridTableStyle1})
        Me.Grid1.TopRowIndex = -1
        '
        'DataGridTableStyle42
        '
        Me.DataGridTableStyle42.DataGrid = Me.Grid1
        Me.DataGridTableStyle42.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle42.RowHeadersVisible = False
        '
        'DataGridTableStyle41
        '
        Me.DataGridTableStyle41.DataGrid = Me.Grid1
        Me.DataGridTableStyle41.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle41.RowHeadersVisible = False
        '
        'DataGridTableStyle40
        '
        Me.DataGridTableStyle40.DataGrid = Me.Grid1
        Me.DataGridTableStyle40.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle40.RowHeadersVisible = False
        '
        'DataGridTableStyle39
        '
        Me.DataGridTableStyle39.DataGrid = Me.Grid1
        Me.DataGridTableStyle39.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle39.RowHeadersVisible = False
        '
        'DataGridTableStyle38
        '
        Me.DataGridTableStyle38.DataGrid = Me.Grid1
        Me.DataGridTableStyle38.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle38.RowHeadersVisible = False
        '
        'DataGridTableStyle37
        '
        Me.DataGridTableStyle37.DataGrid = Me.Grid1
        Me.DataGridTableStyle37.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle37.RowHeadersVisible = False
        '
        'DataGridTableStyle36
        '
        Me.DataGridTableStyle36.DataGrid = Me.Grid1
        Me.DataGridTableStyle36.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle36.RowHeadersVisible = False
        '
        'DataGridTableStyle35
        '
        Me.DataGridTableStyle35.DataGrid = Me.Grid1
        Me.DataGridTableStyle35.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle35.RowHeadersVisible = False
        '
        'DataGridTableStyle34
        '
        Me.DataGridTableStyle34.DataGrid = Me.Grid1
        Me.DataGridTableStyle34.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle34.RowHeadersVisible = False
        '
        'DataGridTableStyle33
        '
        Me.DataGridTableStyle33.DataGrid = Me.Grid1
        Me.DataGridTableStyle33.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle33.RowHeadersVisible = False
        '
        'DataGridTableStyle32
        '
        Me.DataGridTableStyle32.DataGrid = Me.Grid1
        Me.DataGridTableStyle32.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle32.RowHeadersVisible = False
        '
        'DataGridTableStyle31
        '
        Me.DataGridTableStyle31.DataGrid = Me.Grid1
        Me.DataGridTableStyle31.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle31.RowHeadersVisible = False
        '
        'DataGridTableStyle30
        '
        Me.DataGridTableStyle30.DataGrid = Me.Grid1
        Me.DataGridTableStyle30.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle30.RowHeadersVisible = False
        '
        'DataGridTableStyle29
        '
        Me.DataGridTableStyle29.DataGrid = Me.Grid1
        Me.DataGridTableStyle29.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle29.RowHeadersVisible = False
        '
        'DataGridTableStyle28
        '
        Me.DataGridTableStyle28.DataGrid = Me.Grid1
        Me.DataGridTableStyle28.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle28.RowHeadersVisible = False
        '
        'DataGridTableStyle27
        '
        Me.DataGridTableStyle27.DataGrid = Me.Grid1
        Me.DataGridTableStyle27.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle27.RowHeadersVisible = False
        '
        'DataGridTableStyle26
        '
        Me.DataGridTableStyle26.DataGrid = Me.Grid1
        Me.DataGridTableStyle26.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle26.RowHeadersVisible = False
        '
        'DataGridTableStyle25
        '
        Me.DataGridTableStyle25.DataGrid = Me.Grid1
        Me.DataGridTableStyle25.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle25.RowHeadersVisible = False
        '
        'DataGridTableStyle24
        '
        Me.DataGridTableStyle24.DataGrid = Me.Grid1
        Me.DataGridTableStyle24.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle24.RowHeadersVisible = False
        '
        'DataGridTableStyle23
        '
        Me.DataGridTableStyle23.DataGrid = Me.Grid1
        Me.DataGridTableStyle23.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle23.RowHeadersVisible = False
        '
        'DataGridTableStyle22
        '
        Me.DataGridTableStyle22.DataGrid = Me.Grid1
        Me.DataGridTableStyle22.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle22.RowHeadersVisible = False
        '
        'DataGridTableStyle21
        '
        Me.DataGridTableStyle21.DataGrid = Me.Grid1
        Me.DataGridTableStyle21.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle21.RowHeadersVisible = False
        '
        'DataGridTableStyle20
        '
        Me.DataGridTableStyle20.DataGrid = Me.Grid1
        Me.DataGridTableStyle20.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle20.RowHeadersVisible = False
        '
        'DataGridTableStyle19
        '
        Me.DataGridTableStyle19.DataGrid = Me.Grid1
        Me.DataGridTableStyle19.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle19.RowHeadersVisible = False
        '
        'DataGridTableStyle18
        '
        Me.DataGridTableStyle18.DataGrid = Me.Grid1
        Me.DataGridTableStyle18.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle18.RowHeadersVisible = False
        '
        'DataGridTableStyle17
        '
        Me.DataGridTableStyle17.DataGrid = Me.Grid1
        Me.DataGridTableStyle17.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle17.RowHeadersVisible = False
        '
        'DataGridTableStyle16
        '
        Me.DataGridTableStyle16.DataGrid = Me.Grid1
        Me.DataGridTableStyle16.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle16.RowHeadersVisible = False
        '
        'DataGridTableStyle15
        '
        Me.DataGridTableStyle15.DataGrid = Me.Grid1
        Me.DataGridTableStyle15.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle15.RowHeadersVisible = False
        '
        'DataGridTableStyle14
        '
        Me.DataGridTableStyle14.DataGrid = Me.Grid1
        Me.DataGridTableStyle14.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle14.RowHeadersVisible = False
        '
        'DataGridTableStyle13
        '
        Me.DataGridTableStyle13.DataGrid = Me.Grid1
        Me.DataGridTableStyle13.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle13.RowHeadersVisible = False
        '
        'DataGridTableStyle12
        '
        Me.DataGridTableStyle12.DataGrid = Me.Grid1
        Me.DataGridTableStyle12.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle12.RowHeadersVisible = False
        '
        'DataGridTableStyle11
        '
        Me.DataGridTableStyle11.DataGrid = Me.Grid1
        Me.DataGridTableStyle11.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle11.RowHeadersVisible = False
        '
        'DataGridTableStyle10
        '
        Me.DataGridTableStyle10.DataGrid = Me.Grid1
        Me.DataGridTableStyle10.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle10.RowHeadersVisible = False
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.Grid1
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.RowHeadersVisible = False
        '
        'DataGridTableStyle9
        '
        Me.DataGridTableStyle9.DataGrid = Me.Grid1
        Me.DataGridTableStyle9.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle9.RowHeadersVisible = False
        '
        'DataGridTableStyle8
        '
        Me.DataGridTableStyle8.DataGrid = Me.Grid1
        Me.DataGridTableStyle8.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle8.RowHeadersVisible = False
        '
        'DataGridTableStyle7
        '
        Me.DataGridTableStyle7.DataGrid = Me.Grid1
        Me.DataGridTableStyle7.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle7.RowHeadersVisible = False
        '
        'DataGridTableStyle6
        '
        Me.DataGridTableStyle6.DataGrid = Me.Grid1
        Me.DataGridTableStyle6.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle6.RowHeadersVisible = False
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
        'BtEdit
        '
        Me.BtEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtEdit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BtEdit.Hint = ""
        Me.BtEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEdit.Location = New System.Drawing.Point(10, 339)
        Me.BtEdit.Name = "BtEdit"
        Me.BtEdit.Size = New System.Drawing.Size(75, 25)
        Me.BtEdit.TabIndex = 62
        Me.BtEdit.Text = "&Edit"
        Me.BtEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtDelete
        '
        Me.BtDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtDelete.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BtDelete.Hint = ""
        Me.BtDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtDelete.Location = New System.Drawing.Point(10, 369)
        Me.BtDelete.Name = "BtDelete"
        Me.BtDelete.Size = New System.Drawing.Size(75, 25)
        Me.BtDelete.TabIndex = 63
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
        Me.BtAdd.Location = New System.Drawing.Point(10, 309)
        Me.BtAdd.Name = "BtAdd"
        Me.BtAdd.Size = New System.Drawing.Size(75, 25)
        Me.BtAdd.TabIndex = 61
        Me.BtAdd.Text = "&Add"
        Me.BtAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.CmState.Location = New System.Drawing.Point(554, 137)
        Me.CmState.Name = "CmState"
        Me.CmState.Size = New System.Drawing.Size(50, 21)
        Me.CmState.TabIndex = 25
        Me.CmState.Text = "SpCmbStates1"
        '
        'BsLabel3
        '
        Me.BsLabel3.Location = New System.Drawing.Point(19, 108)
        Me.BsLabel3.Name = "BsLabel3"
        Me.BsLabel3.Size = New System.Drawing.Size(45, 20)
        Me.BsLabel3.TabIndex = 0
        Me.BsLabel3.Text = "Facility"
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
        Me.CmFacility.Location = New System.Drawing.Point(90, 110)
        Me.CmFacility.Name = "CmFacility"
        Me.CmFacility.Size = New System.Drawing.Size(156, 21)
        Me.CmFacility.TabIndex = 9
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
        Me.CmClaimsCondition.Location = New System.Drawing.Point(453, 137)
        Me.CmClaimsCondition.Name = "CmClaimsCondition"
        Me.CmClaimsCondition.Size = New System.Drawing.Size(95, 21)
        Me.CmClaimsCondition.TabIndex = 24
        '
        'TxFirstDate
        '
        Me.TxFirstDate.ExcludeMaskFromValue = False
        Me.TxFirstDate.IsGreenEmptyAlways = False
        Me.TxFirstDate.IsMandatory = False
        Me.TxFirstDate.Location = New System.Drawing.Point(364, 83)
        Me.TxFirstDate.Name = "TxFirstDate"
        Me.TxFirstDate.Size = New System.Drawing.Size(70, 20)
        Me.TxFirstDate.TabIndex = 14
        Me.TxFirstDate.Text = "01/23/2004"
        Me.TxFirstDate.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxCurIllnes
        '
        Me.TxCurIllnes.ExcludeMaskFromValue = False
        Me.TxCurIllnes.IsGreenEmptyAlways = False
        Me.TxCurIllnes.IsMandatory = False
        Me.TxCurIllnes.Location = New System.Drawing.Point(364, 55)
        Me.TxCurIllnes.Name = "TxCurIllnes"
        Me.TxCurIllnes.Size = New System.Drawing.Size(70, 20)
        Me.TxCurIllnes.TabIndex = 13
        Me.TxCurIllnes.Text = "01/23/2004"
        Me.TxCurIllnes.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxHospTo
        '
        Me.TxHospTo.ExcludeMaskFromValue = False
        Me.TxHospTo.IsGreenEmptyAlways = False
        Me.TxHospTo.IsMandatory = False
        Me.TxHospTo.Location = New System.Drawing.Point(610, 54)
        Me.TxHospTo.Name = "TxHospTo"
        Me.TxHospTo.Size = New System.Drawing.Size(70, 20)
        Me.TxHospTo.TabIndex = 21
        Me.TxHospTo.Text = "01/23/2004"
        Me.TxHospTo.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxHospFrom
        '
        Me.TxHospFrom.ExcludeMaskFromValue = False
        Me.TxHospFrom.IsGreenEmptyAlways = False
        Me.TxHospFrom.IsMandatory = False
        Me.TxHospFrom.Location = New System.Drawing.Point(518, 55)
        Me.TxHospFrom.Name = "TxHospFrom"
        Me.TxHospFrom.Size = New System.Drawing.Size(70, 20)
        Me.TxHospFrom.TabIndex = 20
        Me.TxHospFrom.Text = "01/23/2004"
        Me.TxHospFrom.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'TxUnableFrom
        '
        Me.TxUnableFrom.ExcludeMaskFromValue = False
        Me.TxUnableFrom.IsGreenEmptyAlways = False
        Me.TxUnableFrom.IsMandatory = False
        Me.TxUnableFrom.Location = New System.Drawing.Point(518, 82)
        Me.TxUnableFrom.Name = "TxUnableFrom"
        Me.TxUnableFrom.Size = New System.Drawing.Size(70, 20)
        Me.TxUnableFrom.TabIndex = 22
        Me.TxUnableFrom.Text = "01/23/2004"
        Me.TxUnableFrom.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(264, 54)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 20)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Current Illness"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxPAN
        '
        Me.TxPAN.FullName = ""
        Me.TxPAN.ID = 0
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
        Me.TxUnableTo.Location = New System.Drawing.Point(610, 82)
        Me.TxUnableTo.Name = "TxUnableTo"
        Me.TxUnableTo.Size = New System.Drawing.Size(70, 20)
        Me.TxUnableTo.TabIndex = 23
        Me.TxUnableTo.Text = "01/23/2004"
        Me.TxUnableTo.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(588, 83)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(25, 20)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "To"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(588, 55)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(25, 20)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "To"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(262, 83)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 20)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = " Same or Similar"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(453, 54)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(70, 20)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Hospitalized"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(454, 83)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(55, 20)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Unable"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(550, 115)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = " State"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(454, 119)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Condition"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.SpBox1.Location = New System.Drawing.Point(5, 7)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(685, 234)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'SpBox2
        '
        Me.SpBox2.Location = New System.Drawing.Point(10, 44)
        Me.SpBox2.Name = "SpBox2"
        Me.SpBox2.Size = New System.Drawing.Size(245, 186)
        Me.SpBox2.TabIndex = 0
        Me.SpBox2.TabStop = False
        '
        'SpBox3
        '
        Me.SpBox3.Location = New System.Drawing.Point(451, 44)
        Me.SpBox3.Name = "SpBox3"
        Me.SpBox3.Size = New System.Drawing.Size(234, 186)
        Me.SpBox3.TabIndex = 0
        Me.SpBox3.TabStop = False
        '
        'SpBox4
        '
        Me.SpBox4.Location = New System.Drawing.Point(260, 44)
        Me.SpBox4.Name = "SpBox4"
        Me.SpBox4.Size = New System.Drawing.Size(186, 197)
        Me.SpBox4.TabIndex = 0
        Me.SpBox4.TabStop = False
        '
        'LbLastSeen
        '
        Me.LbLastSeen.Location = New System.Drawing.Point(264, 109)
        Me.LbLastSeen.Name = "LbLastSeen"
        Me.LbLastSeen.Size = New System.Drawing.Size(80, 20)
        Me.LbLastSeen.TabIndex = 0
        Me.LbLastSeen.Text = "Date last Seen"
        Me.LbLastSeen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxLastSeen
        '
        Me.TxLastSeen.ExcludeMaskFromValue = False
        Me.TxLastSeen.IsGreenEmptyAlways = False
        Me.TxLastSeen.IsMandatory = False
        Me.TxLastSeen.Location = New System.Drawing.Point(364, 110)
        Me.TxLastSeen.Name = "TxLastSeen"
        Me.TxLastSeen.Size = New System.Drawing.Size(70, 20)
        Me.TxLastSeen.TabIndex = 15
        Me.TxLastSeen.Text = "01/23/2004"
        Me.TxLastSeen.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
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
        Me.Bx1.Location = New System.Drawing.Point(5, 250)
        Me.Bx1.Name = "Bx1"
        Me.Bx1.Size = New System.Drawing.Size(685, 40)
        Me.Bx1.TabIndex = 0
        Me.Bx1.TabStop = False
        '
        'TxMinutesDlr
        '
        Me.TxMinutesDlr.ExcludeMaskFromValue = False
        Me.TxMinutesDlr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxMinutesDlr.InputMask = "###0.00"
        Me.TxMinutesDlr.Location = New System.Drawing.Point(622, 260)
        Me.TxMinutesDlr.Name = "TxMinutesDlr"
        Me.TxMinutesDlr.Size = New System.Drawing.Size(60, 20)
        Me.TxMinutesDlr.TabIndex = 54
        Me.TxMinutesDlr.Text = "   0.00"
        Me.TxMinutesDlr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxMinutesDlr.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxMinutesIntoUnits
        '
        Me.TxMinutesIntoUnits.ExcludeMaskFromValue = False
        Me.TxMinutesIntoUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxMinutesIntoUnits.InputMask = "######0.00"
        Me.TxMinutesIntoUnits.Location = New System.Drawing.Point(471, 260)
        Me.TxMinutesIntoUnits.Name = "TxMinutesIntoUnits"
        Me.TxMinutesIntoUnits.Size = New System.Drawing.Size(60, 20)
        Me.TxMinutesIntoUnits.TabIndex = 53
        Me.TxMinutesIntoUnits.Text = "      0.00"
        Me.TxMinutesIntoUnits.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxMinutesIntoUnits.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'BsLabel6
        '
        Me.BsLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel6.Location = New System.Drawing.Point(375, 260)
        Me.BsLabel6.Name = "BsLabel6"
        Me.BsLabel6.Size = New System.Drawing.Size(100, 20)
        Me.BsLabel6.TabIndex = 0
        Me.BsLabel6.Text = "Minutes into &Units"
        Me.BsLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(563, 260)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&Minutes $"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxAnesFrom
        '
        Me.TxAnesFrom.ExcludeMaskFromValue = False
        Me.TxAnesFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxAnesFrom.Location = New System.Drawing.Point(30, 260)
        Me.TxAnesFrom.MaxLength = 4
        Me.TxAnesFrom.Name = "TxAnesFrom"
        Me.TxAnesFrom.Size = New System.Drawing.Size(55, 20)
        Me.TxAnesFrom.TabIndex = 50
        Me.TxAnesFrom.Text = "0158"
        Me.TxAnesFrom.Value = New Date(2004, 3, 31, 1, 58, 32, 906)
        '
        'TxAnesTo
        '
        Me.TxAnesTo.ExcludeMaskFromValue = False
        Me.TxAnesTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxAnesTo.Location = New System.Drawing.Point(114, 260)
        Me.TxAnesTo.MaxLength = 4
        Me.TxAnesTo.Name = "TxAnesTo"
        Me.TxAnesTo.Size = New System.Drawing.Size(55, 20)
        Me.TxAnesTo.TabIndex = 51
        Me.TxAnesTo.Text = "0158"
        Me.TxAnesTo.Value = New Date(2004, 3, 31, 1, 58, 32, 906)
        '
        'BsLabel5
        '
        Me.BsLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel5.Location = New System.Drawing.Point(201, 261)
        Me.BsLabel5.Name = "BsLabel5"
        Me.BsLabel5.Size = New System.Drawing.Size(75, 19)
        Me.BsLabel5.TabIndex = 0
        Me.BsLabel5.Text = "Total Minutes"
        Me.BsLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxTotalMinutes
        '
        Me.TxTotalMinutes.ExcludeMaskFromValue = False
        Me.TxTotalMinutes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxTotalMinutes.InputMask = "###0"
        Me.TxTotalMinutes.Location = New System.Drawing.Point(280, 260)
        Me.TxTotalMinutes.Name = "TxTotalMinutes"
        Me.TxTotalMinutes.Size = New System.Drawing.Size(55, 20)
        Me.TxTotalMinutes.TabIndex = 52
        Me.TxTotalMinutes.Text = "   0"
        Me.TxTotalMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxTotalMinutes.Value = New Decimal(New Integer() {0, 0, 0, 0})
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
        Me.BtSaveAdd.Location = New System.Drawing.Point(5, 474)
        Me.BtSaveAdd.Name = "BtSaveAdd"
        Me.BtSaveAdd.Size = New System.Drawing.Size(100, 25)
        Me.BtSaveAdd.TabIndex = 80
        Me.BtSaveAdd.Text = "Save && Add"
        Me.BtSaveAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbService
        '
        Me.LbService.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbService.Location = New System.Drawing.Point(15, 292)
        Me.LbService.Name = "LbService"
        Me.LbService.Size = New System.Drawing.Size(75, 15)
        Me.LbService.TabIndex = 0
        Me.LbService.Text = "Procedures"
        Me.LbService.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbAnesthesia
        '
        Me.LbAnesthesia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbAnesthesia.Location = New System.Drawing.Point(15, 243)
        Me.LbAnesthesia.Name = "LbAnesthesia"
        Me.LbAnesthesia.Size = New System.Drawing.Size(75, 15)
        Me.LbAnesthesia.TabIndex = 0
        Me.LbAnesthesia.Text = "Anes&thesia"
        Me.LbAnesthesia.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxFileDate
        '
        Me.TxFileDate.ExcludeMaskFromValue = False
        Me.TxFileDate.IsGreenEmptyAlways = False
        Me.TxFileDate.IsMandatory = False
        Me.TxFileDate.Location = New System.Drawing.Point(610, 15)
        Me.TxFileDate.Name = "TxFileDate"
        Me.TxFileDate.Size = New System.Drawing.Size(70, 20)
        Me.TxFileDate.TabIndex = 6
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
        Me.BtPaynAdj.Hint = ""
        Me.BtPaynAdj.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtPaynAdj.Location = New System.Drawing.Point(110, 474)
        Me.BtPaynAdj.Name = "BtPaynAdj"
        Me.BtPaynAdj.Size = New System.Drawing.Size(90, 25)
        Me.BtPaynAdj.TabIndex = 81
        Me.BtPaynAdj.Text = " &Pay && Adj"
        Me.BtPaynAdj.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbCredit
        '
        Me.LbCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbCredit.Location = New System.Drawing.Point(216, 442)
        Me.LbCredit.Name = "LbCredit"
        Me.LbCredit.Size = New System.Drawing.Size(142, 25)
        Me.LbCredit.TabIndex = 0
        Me.LbCredit.Text = "Credit"
        Me.LbCredit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtRepProc
        '
        Me.BtRepProc.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtRepProc.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtRepProc.Hint = ""
        Me.BtRepProc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtRepProc.Location = New System.Drawing.Point(205, 474)
        Me.BtRepProc.Name = "BtRepProc"
        Me.BtRepProc.Size = New System.Drawing.Size(145, 25)
        Me.BtRepProc.TabIndex = 82
        Me.BtRepProc.Text = "&Repeat Procedures"
        Me.BtRepProc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxTotalBalanceDue
        '
        Me.TxTotalBalanceDue.IsGreenEmptyAlways = False
        Me.TxTotalBalanceDue.IsMandatory = False
        Me.TxTotalBalanceDue.Location = New System.Drawing.Point(465, 444)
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
        Me.LbTotalBalanceDue.Location = New System.Drawing.Point(355, 444)
        Me.LbTotalBalanceDue.Name = "LbTotalBalanceDue"
        Me.LbTotalBalanceDue.Size = New System.Drawing.Size(105, 20)
        Me.LbTotalBalanceDue.TabIndex = 0
        Me.LbTotalBalanceDue.Text = "Total Balance Due"
        Me.LbTotalBalanceDue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BsLabel7
        '
        Me.BsLabel7.Location = New System.Drawing.Point(607, 116)
        Me.BsLabel7.Name = "BsLabel7"
        Me.BsLabel7.Size = New System.Drawing.Size(40, 20)
        Me.BsLabel7.TabIndex = 0
        Me.BsLabel7.Text = "Date"
        Me.BsLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxLocDate
        '
        Me.TxLocDate.ExcludeMaskFromValue = False
        Me.TxLocDate.IsGreenEmptyAlways = False
        Me.TxLocDate.IsMandatory = False
        Me.TxLocDate.Location = New System.Drawing.Point(610, 138)
        Me.TxLocDate.Name = "TxLocDate"
        Me.TxLocDate.Size = New System.Drawing.Size(70, 20)
        Me.TxLocDate.TabIndex = 26
        Me.TxLocDate.Text = "01/23/2004"
        Me.TxLocDate.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'CmOrdProv
        '
        Me.CmOrdProv.AllowAddItem = True
        Me.CmOrdProv.AllowAllProviders = False
        Me.CmOrdProv.AllowDrop = True
        Me.CmOrdProv.AllowEditItem = False
        Me.CmOrdProv.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmOrdProv.IntegralHeight = False
        Me.CmOrdProv.IsGreenEmptyAlways = False
        Me.CmOrdProv.IsMandatory = False
        Me.CmOrdProv.ItemHeight = 15
        Me.CmOrdProv.Location = New System.Drawing.Point(90, 191)
        Me.CmOrdProv.Name = "CmOrdProv"
        Me.CmOrdProv.Size = New System.Drawing.Size(156, 21)
        Me.CmOrdProv.TabIndex = 12
        '
        'LbInsurance
        '
        Me.LbInsurance.Location = New System.Drawing.Point(19, 82)
        Me.LbInsurance.Name = "LbInsurance"
        Me.LbInsurance.Size = New System.Drawing.Size(60, 20)
        Me.LbInsurance.TabIndex = 93
        Me.LbInsurance.Text = "Insurance"
        Me.LbInsurance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel8
        '
        Me.BsLabel8.Location = New System.Drawing.Point(19, 55)
        Me.BsLabel8.Name = "BsLabel8"
        Me.BsLabel8.Size = New System.Drawing.Size(73, 20)
        Me.BsLabel8.TabIndex = 95
        Me.BsLabel8.Text = "Rendering"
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
        Me.CmProvider.Location = New System.Drawing.Point(90, 55)
        Me.CmProvider.Name = "CmProvider"
        Me.CmProvider.Size = New System.Drawing.Size(156, 21)
        Me.CmProvider.TabIndex = 7
        '
        'TxAcuteMan
        '
        Me.TxAcuteMan.ExcludeMaskFromValue = False
        Me.TxAcuteMan.IsGreenEmptyAlways = False
        Me.TxAcuteMan.IsMandatory = False
        Me.TxAcuteMan.Location = New System.Drawing.Point(364, 164)
        Me.TxAcuteMan.Name = "TxAcuteMan"
        Me.TxAcuteMan.Size = New System.Drawing.Size(70, 20)
        Me.TxAcuteMan.TabIndex = 17
        Me.TxAcuteMan.Text = "01/23/2004"
        Me.TxAcuteMan.Value = New Date(2004, 1, 23, 21, 3, 12, 859)
        '
        'LbAcuteMan
        '
        Me.LbAcuteMan.Location = New System.Drawing.Point(265, 163)
        Me.LbAcuteMan.Name = "LbAcuteMan"
        Me.LbAcuteMan.Size = New System.Drawing.Size(76, 20)
        Me.LbAcuteMan.TabIndex = 99
        Me.LbAcuteMan.Text = "Acute Man"
        Me.LbAcuteMan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChNotBill
        '
        Me.ChNotBill.AutoSize = True
        Me.ChNotBill.Location = New System.Drawing.Point(90, 446)
        Me.ChNotBill.Name = "ChNotBill"
        Me.ChNotBill.Size = New System.Drawing.Size(109, 17)
        Me.ChNotBill.TabIndex = 64
        Me.ChNotBill.Text = "Do not bill Patient"
        '
        'CmReferring
        '
        Me.CmReferring.AllowAddItem = True
        Me.CmReferring.AllowAllProviders = False
        Me.CmReferring.AllowDrop = True
        Me.CmReferring.AllowEditItem = False
        Me.CmReferring.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmReferring.IntegralHeight = False
        Me.CmReferring.IsGreenEmptyAlways = False
        Me.CmReferring.IsMandatory = False
        Me.CmReferring.ItemHeight = 15
        Me.CmReferring.Location = New System.Drawing.Point(90, 137)
        Me.CmReferring.Name = "CmReferring"
        Me.CmReferring.Size = New System.Drawing.Size(156, 21)
        Me.CmReferring.TabIndex = 10
        '
        'BsLabel9
        '
        Me.BsLabel9.Location = New System.Drawing.Point(19, 135)
        Me.BsLabel9.Name = "BsLabel9"
        Me.BsLabel9.Size = New System.Drawing.Size(54, 20)
        Me.BsLabel9.TabIndex = 102
        Me.BsLabel9.Text = "Referring"
        Me.BsLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel10
        '
        Me.BsLabel10.Location = New System.Drawing.Point(19, 162)
        Me.BsLabel10.Name = "BsLabel10"
        Me.BsLabel10.Size = New System.Drawing.Size(71, 20)
        Me.BsLabel10.TabIndex = 104
        Me.BsLabel10.Text = "Supervising"
        Me.BsLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmSupervising
        '
        Me.CmSupervising.AllowAddItem = True
        Me.CmSupervising.AllowAllProviders = False
        Me.CmSupervising.AllowDrop = True
        Me.CmSupervising.AllowEditItem = False
        Me.CmSupervising.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmSupervising.IntegralHeight = False
        Me.CmSupervising.IsGreenEmptyAlways = False
        Me.CmSupervising.IsMandatory = False
        Me.CmSupervising.ItemHeight = 15
        Me.CmSupervising.Location = New System.Drawing.Point(90, 164)
        Me.CmSupervising.Name = "CmSupervising"
        Me.CmSupervising.Size = New System.Drawing.Size(156, 21)
        Me.CmSupervising.TabIndex = 11
        '
        'BsLabel11
        '
        Me.BsLabel11.Location = New System.Drawing.Point(19, 192)
        Me.BsLabel11.Name = "BsLabel11"
        Me.BsLabel11.Size = New System.Drawing.Size(71, 20)
        Me.BsLabel11.TabIndex = 105
        Me.BsLabel11.Text = "Ordering"
        Me.BsLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtMedicaid
        '
        Me.BtMedicaid.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtMedicaid.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtMedicaid.Hint = ""
        Me.BtMedicaid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtMedicaid.Location = New System.Drawing.Point(268, 135)
        Me.BtMedicaid.Name = "BtMedicaid"
        Me.BtMedicaid.Size = New System.Drawing.Size(166, 25)
        Me.BtMedicaid.TabIndex = 16
        Me.BtMedicaid.Text = "Medicaid/Lab"
        Me.BtMedicaid.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Tx10d
        '
        Me.Tx10d.IsGreenEmptyAlways = False
        Me.Tx10d.IsMandatory = False
        Me.Tx10d.Location = New System.Drawing.Point(535, 167)
        Me.Tx10d.MaxLength = 21
        Me.Tx10d.Name = "Tx10d"
        Me.Tx10d.Size = New System.Drawing.Size(145, 20)
        Me.Tx10d.TabIndex = 27
        '
        'BsLabel12
        '
        Me.BsLabel12.Location = New System.Drawing.Point(453, 167)
        Me.BsLabel12.Name = "BsLabel12"
        Me.BsLabel12.Size = New System.Drawing.Size(76, 20)
        Me.BsLabel12.TabIndex = 108
        Me.BsLabel12.Text = "10d Local Use"
        Me.BsLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel13
        '
        Me.BsLabel13.Location = New System.Drawing.Point(453, 193)
        Me.BsLabel13.Name = "BsLabel13"
        Me.BsLabel13.Size = New System.Drawing.Size(76, 20)
        Me.BsLabel13.TabIndex = 110
        Me.BsLabel13.Text = "Box 19"
        Me.BsLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxBox19
        '
        Me.TxBox19.IsGreenEmptyAlways = False
        Me.TxBox19.IsMandatory = False
        Me.TxBox19.Location = New System.Drawing.Point(535, 193)
        Me.TxBox19.MaxLength = 3000
        Me.TxBox19.Name = "TxBox19"
        Me.TxBox19.Size = New System.Drawing.Size(145, 20)
        Me.TxBox19.TabIndex = 28
        '
        'BsLabel14
        '
        Me.BsLabel14.Location = New System.Drawing.Point(87, 260)
        Me.BsLabel14.Name = "BsLabel14"
        Me.BsLabel14.Size = New System.Drawing.Size(25, 20)
        Me.BsLabel14.TabIndex = 111
        Me.BsLabel14.Text = "To"
        Me.BsLabel14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel1
        '
        Me.BsLabel1.Location = New System.Drawing.Point(265, 190)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(55, 20)
        Me.BsLabel1.TabIndex = 112
        Me.BsLabel1.Text = "Condition"
        Me.BsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChXRays
        '
        Me.ChXRays.AutoSize = True
        Me.ChXRays.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChXRays.Location = New System.Drawing.Point(266, 219)
        Me.ChXRays.Name = "ChXRays"
        Me.ChXRays.Size = New System.Drawing.Size(66, 17)
        Me.ChXRays.TabIndex = 19
        Me.ChXRays.Text = "X-Rays?"
        '
        'CmCondition
        '
        Me.CmCondition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmCondition.DropDownWidth = 250
        Me.CmCondition.FormattingEnabled = True
        Me.CmCondition.Location = New System.Drawing.Point(318, 191)
        Me.CmCondition.Name = "CmCondition"
        Me.CmCondition.Size = New System.Drawing.Size(116, 21)
        Me.CmCondition.TabIndex = 18
        '
        'BtPrint
        '
        Me.BtPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtPrint.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtPrint.Hint = ""
        Me.BtPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtPrint.Location = New System.Drawing.Point(356, 474)
        Me.BtPrint.Name = "BtPrint"
        Me.BtPrint.Size = New System.Drawing.Size(90, 25)
        Me.BtPrint.TabIndex = 83
        Me.BtPrint.Text = "&Print"
        Me.BtPrint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmInsurance
        '
        Me.CmInsurance.AllowDrop = True
        Me.CmInsurance.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmInsurance.DropDownWidth = 350
        Me.CmInsurance.FormattingEnabled = True
        Me.CmInsurance.IntegralHeight = False
        Me.CmInsurance.Location = New System.Drawing.Point(90, 83)
        Me.CmInsurance.Name = "CmInsurance"
        Me.CmInsurance.Size = New System.Drawing.Size(156, 21)
        Me.CmInsurance.TabIndex = 113
        '
        'FrClaimEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(694, 510)
        Me.Controls.Add(Me.CmInsurance)
        Me.Controls.Add(Me.BtPrint)
        Me.Controls.Add(Me.CmCondition)
        Me.Controls.Add(Me.ChXRays)
        Me.Controls.Add(Me.BsLabel1)
        Me.Controls.Add(Me.BsLabel14)
        Me.Controls.Add(Me.BsLabel13)
        Me.Controls.Add(Me.TxBox19)
        Me.Controls.Add(Me.BsLabel12)
        Me.Controls.Add(Me.Tx10d)
        Me.Controls.Add(Me.BtMedicaid)
        Me.Controls.Add(Me.BsLabel11)
        Me.Controls.Add(Me.BsLabel10)
        Me.Controls.Add(Me.CmSupervising)
        Me.Controls.Add(Me.BsLabel9)
        Me.Controls.Add(Me.CmReferring)
        Me.Controls.Add(Me.ChNotBill)
        Me.Controls.Add(Me.LbAcuteMan)
        Me.Controls.Add(Me.TxAcuteMan)
        Me.Controls.Add(Me.CmProvider)
        Me.Controls.Add(Me.BsLabel8)
        Me.Controls.Add(Me.LbInsurance)
        Me.Controls.Add(Me.CmOrdProv)
        Me.Controls.Add(Me.TxLocDate)
        Me.Controls.Add(Me.BsLabel7)
        Me.Controls.Add(Me.TxTotalBalanceDue)
        Me.Controls.Add(Me.LbTotalBalanceDue)
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.BtRepProc)
        Me.Controls.Add(Me.LbCredit)
        Me.Controls.Add(Me.BtPaynAdj)
        Me.Controls.Add(Me.TxFileDate)
        Me.Controls.Add(Me.BsLabel4)
        Me.Controls.Add(Me.LbAnesthesia)
        Me.Controls.Add(Me.TxMinutesDlr)
        Me.Controls.Add(Me.TxMinutesIntoUnits)
        Me.Controls.Add(Me.BsLabel6)
        Me.Controls.Add(Me.LbService)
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
        Me.Controls.Add(Me.BtEdit)
        Me.Controls.Add(Me.TxPANValue)
        Me.Controls.Add(Me.BtDelete)
        Me.Controls.Add(Me.CmFacility)
        Me.Controls.Add(Me.BtAdd)
        Me.Controls.Add(Me.TxLastSeen)
        Me.Controls.Add(Me.LbLastSeen)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.CmState)
        Me.Controls.Add(Me.BsLabel3)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.CmClaimsCondition)
        Me.Controls.Add(Me.TxFirstDate)
        Me.Controls.Add(Me.TxCurIllnes)
        Me.Controls.Add(Me.TxHospTo)
        Me.Controls.Add(Me.TxHospFrom)
        Me.Controls.Add(Me.TxUnableFrom)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxPAN)
        Me.Controls.Add(Me.TxUnableTo)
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
        Me.Controls.Add(Me.SpBox1)
        Me.Controls.Add(Me.Bx1)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.BxGrid1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrClaimEdit"
        Me.Text = "FrClaimEdit"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
