Partial Class FrPatPaynAdj
    Inherits ZENTEVEL.bsFormRf

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrPatPaynAdj))
        Me.BtBatch = New ZENTEVEL.bsBtBatch
        Me.BtDiag = New ZENTEVEL.bsBtDiag
        Me.Lb3 = New ZENTEVEL.BsLabel
        Me.Lb2 = New ZENTEVEL.BsLabel
        Me.Lb1 = New ZENTEVEL.BsLabel
        Me.LbBalance = New ZENTEVEL.BsLabel
        Me.TxGrid1Balance = New ZENTEVEL.bsTextbox
        Me.TxGrid1PatPortion = New ZENTEVEL.bsTextbox
        Me.LbDOB = New ZENTEVEL.BsLabel
        Me.LbName = New ZENTEVEL.BsLabel
        Me.LbPatPortion = New ZENTEVEL.BsLabel
        Me.BtClose = New ZENTEVEL.bsBtClose
        Me.Bx1 = New ZENTEVEL.spBox
        Me.LbPan = New ZENTEVEL.BsLabel
        Me.LbDOS = New ZENTEVEL.BsLabel
        Me.BsLabel2 = New ZENTEVEL.BsLabel
        Me.TxGrid2PatPortion = New ZENTEVEL.bsTextbox
        Me.BtEdit = New ZENTEVEL.bsBtEdit
        Me.BtDelete = New ZENTEVEL.bsBtDelete
        Me.BtAdd = New ZENTEVEL.bsBtAdd
        Me.BsLabel3 = New ZENTEVEL.BsLabel
        Me.BsLabel7 = New ZENTEVEL.BsLabel
        Me.Bx2 = New ZENTEVEL.spBox
        Me.ChIsPrnNote = New System.Windows.Forms.CheckBox
        Me.TxNote = New ZENTEVEL.bsTextbox
        Me.BsLabel8 = New ZENTEVEL.BsLabel
        Me.BtReceipt = New ZENTEVEL.BtPrint
        Me.LbBalance6 = New System.Windows.Forms.Label
        Me.LbBalance5 = New System.Windows.Forms.Label
        Me.LbBalance4 = New System.Windows.Forms.Label
        Me.LbBalance3 = New System.Windows.Forms.Label
        Me.LbBalance2 = New System.Windows.Forms.Label
        Me.SpLineVert4 = New ZENTEVEL.spLineVert
        Me.LbBalance1 = New System.Windows.Forms.Label
        Me.Button5 = New ZENTEVEL.BtZentevel
        Me.BsLabel9 = New ZENTEVEL.BsLabel
        Me.CmPMType = New ZENTEVEL.spCmbPayTypes
        Me.BtSaveAdj = New ZENTEVEL.bsBtSaveAdj
        Me.LbNotBill = New ZENTEVEL.BsLabel
        Me.BsLabel10 = New ZENTEVEL.BsLabel
        Me.CmCoPay = New ZENTEVEL.spCmbCoPay
        Me.SpLineGor6 = New ZENTEVEL.spLineGor
        Me.SpLineGor5 = New ZENTEVEL.spLineGor
        Me.SpLineGor4 = New ZENTEVEL.spLineGor
        Me.SpLineGor3 = New ZENTEVEL.spLineGor
        Me.SpLineGor2 = New ZENTEVEL.spLineGor
        Me.SpLineGor1 = New ZENTEVEL.spLineGor
        Me.SpLineVert3 = New ZENTEVEL.spLineVert
        Me.SpLineVert2 = New ZENTEVEL.spLineVert
        Me.SpLineVert1 = New ZENTEVEL.spLineVert
        Me.LbCharge6 = New System.Windows.Forms.Label
        Me.LbCharge5 = New System.Windows.Forms.Label
        Me.LbCharge4 = New System.Windows.Forms.Label
        Me.LbProc6 = New System.Windows.Forms.Label
        Me.LbProc5 = New System.Windows.Forms.Label
        Me.LbProc4 = New System.Windows.Forms.Label
        Me.LbCharge3 = New System.Windows.Forms.Label
        Me.LbCharge2 = New System.Windows.Forms.Label
        Me.LbCharge1 = New System.Windows.Forms.Label
        Me.LbProc3 = New System.Windows.Forms.Label
        Me.LbProc2 = New System.Windows.Forms.Label
        Me.LbProc1 = New System.Windows.Forms.Label
        Me.Button4 = New ZENTEVEL.BtZentevel
        Me.Button3 = New ZENTEVEL.BtZentevel
        Me.LbDoS6 = New System.Windows.Forms.Label
        Me.LbDoS5 = New System.Windows.Forms.Label
        Me.LbDoS4 = New System.Windows.Forms.Label
        Me.LbDoS3 = New System.Windows.Forms.Label
        Me.LbDoS2 = New System.Windows.Forms.Label
        Me.LbDoS1 = New System.Windows.Forms.Label
        Me.Button1 = New ZENTEVEL.BtZentevel
        Me.Button2 = New ZENTEVEL.BtZentevel
        Me.TxDet1 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.ChDetails = New System.Windows.Forms.CheckBox
        Me.TxDet6 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDet5 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDet4 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDet3 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.BsLabel11 = New ZENTEVEL.BsLabel
        Me.CmType = New ZENTEVEL.spCmbPayNBillType3
        Me.LbType = New ZENTEVEL.BsLabel
        Me.LbTransaction = New ZENTEVEL.BsLabel
        Me.LbPayee = New ZENTEVEL.BsLabel
        Me.LbDate = New ZENTEVEL.BsLabel
        Me.TxTotal = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxAmountDue = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.CmPayer = New ZENTEVEL.spCmbPayNBillType2
        Me.CmTransaction = New ZENTEVEL.spCmbPayNBillType
        Me.TxAmount = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.SpBox2 = New ZENTEVEL.spBox
        Me.Bx3 = New ZENTEVEL.spBox
        Me.TxGrid2Balance = New ZENTEVEL.bsTextbox
        Me.Grid1 = New ZENTEVEL.bsMultilineDataGrid
        Me.DataGridTableStyle63 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle61 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle59 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle57 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle55 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle53 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle51 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle49 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle47 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle45 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle43 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle41 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle39 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle37 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle35 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle33 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle31 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle29 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle27 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle25 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle23 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle21 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle19 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle17 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle15 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle13 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle11 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle9 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle7 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle5 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.Grid2 = New ZENTEVEL.bsDataGrid
        Me.DataGridTableStyle64 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle62 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle60 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle58 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle56 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle54 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle52 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle50 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle48 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle46 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle44 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle42 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle40 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle38 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle36 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle34 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle32 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle30 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle28 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle26 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle24 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle22 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle20 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle18 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle16 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle14 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle12 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle10 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle8 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle6 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle4 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle
        Me.BtSave = New ZENTEVEL.bsBtSave
        Me.BsLabel1 = New ZENTEVEL.BsLabel
        Me.BsLabel4 = New ZENTEVEL.BsLabel
        Me.BsLabel5 = New ZENTEVEL.BsLabel
        Me.TxDet2 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.CmCheck = New System.Windows.Forms.ComboBox
        Me.LbRendProv = New ZENTEVEL.BsLabel
        Me.BsLabel6 = New ZENTEVEL.BsLabel
        Me.LbEPayment = New ZENTEVEL.BsLabel
        Me.BtCreditCard = New bsBtCreditCard(Me.components)
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtBatch
        '
        Me.BtBatch.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtBatch.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtBatch.Hint = ""
        Me.BtBatch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtBatch.Location = New System.Drawing.Point(290, 470)
        Me.BtBatch.Name = "BtBatch"
        Me.BtBatch.Size = New System.Drawing.Size(90, 25)
        Me.BtBatch.TabIndex = 54
        Me.BtBatch.Text = "&Batch"
        Me.BtBatch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtDiag
        '
        Me.BtDiag.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtDiag.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtDiag.ForeColor = System.Drawing.Color.Red
        Me.BtDiag.Hint = ""
        Me.BtDiag.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtDiag.Location = New System.Drawing.Point(5, 5)
        Me.BtDiag.Name = "BtDiag"
        Me.BtDiag.Size = New System.Drawing.Size(15, 15)
        Me.BtDiag.TabIndex = 0
        Me.BtDiag.TabStop = False
        Me.BtDiag.Text = "~"
        Me.BtDiag.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtDiag.Visible = False
        '
        'Lb3
        '
        Me.Lb3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Lb3.Location = New System.Drawing.Point(10, 60)
        Me.Lb3.Name = "Lb3"
        Me.Lb3.Size = New System.Drawing.Size(40, 20)
        Me.Lb3.TabIndex = 0
        Me.Lb3.Text = "DOB"
        Me.Lb3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lb2
        '
        Me.Lb2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Lb2.Location = New System.Drawing.Point(10, 40)
        Me.Lb2.Name = "Lb2"
        Me.Lb2.Size = New System.Drawing.Size(45, 20)
        Me.Lb2.TabIndex = 0
        Me.Lb2.Text = "Name"
        Me.Lb2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lb1
        '
        Me.Lb1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Lb1.Location = New System.Drawing.Point(10, 20)
        Me.Lb1.Name = "Lb1"
        Me.Lb1.Size = New System.Drawing.Size(40, 20)
        Me.Lb1.TabIndex = 0
        Me.Lb1.Text = "PAN"
        Me.Lb1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbBalance
        '
        Me.LbBalance.Location = New System.Drawing.Point(325, 50)
        Me.LbBalance.Name = "LbBalance"
        Me.LbBalance.Size = New System.Drawing.Size(50, 20)
        Me.LbBalance.TabIndex = 0
        Me.LbBalance.Text = "Balance"
        Me.LbBalance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxGrid1Balance
        '
        Me.TxGrid1Balance.IsGreenEmptyAlways = False
        Me.TxGrid1Balance.IsMandatory = False
        Me.TxGrid1Balance.Location = New System.Drawing.Point(390, 50)
        Me.TxGrid1Balance.Name = "TxGrid1Balance"
        Me.TxGrid1Balance.ReadOnly = True
        Me.TxGrid1Balance.Size = New System.Drawing.Size(80, 20)
        Me.TxGrid1Balance.TabIndex = 0
        Me.TxGrid1Balance.TabStop = False
        Me.TxGrid1Balance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxGrid1PatPortion
        '
        Me.TxGrid1PatPortion.IsGreenEmptyAlways = False
        Me.TxGrid1PatPortion.IsMandatory = False
        Me.TxGrid1PatPortion.Location = New System.Drawing.Point(390, 25)
        Me.TxGrid1PatPortion.Name = "TxGrid1PatPortion"
        Me.TxGrid1PatPortion.ReadOnly = True
        Me.TxGrid1PatPortion.Size = New System.Drawing.Size(80, 20)
        Me.TxGrid1PatPortion.TabIndex = 0
        Me.TxGrid1PatPortion.TabStop = False
        Me.TxGrid1PatPortion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LbDOB
        '
        Me.LbDOB.Location = New System.Drawing.Point(55, 60)
        Me.LbDOB.Name = "LbDOB"
        Me.LbDOB.Size = New System.Drawing.Size(140, 20)
        Me.LbDOB.TabIndex = 0
        Me.LbDOB.Text = "LbDOB"
        Me.LbDOB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbName
        '
        Me.LbName.Location = New System.Drawing.Point(55, 40)
        Me.LbName.Name = "LbName"
        Me.LbName.Size = New System.Drawing.Size(160, 20)
        Me.LbName.TabIndex = 0
        Me.LbName.Text = "LbName"
        Me.LbName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbPatPortion
        '
        Me.LbPatPortion.Location = New System.Drawing.Point(295, 25)
        Me.LbPatPortion.Name = "LbPatPortion"
        Me.LbPatPortion.Size = New System.Drawing.Size(80, 20)
        Me.LbPatPortion.TabIndex = 0
        Me.LbPatPortion.Text = "Patient Portion"
        Me.LbPatPortion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtClose
        '
        Me.BtClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Hint = ""
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(845, 470)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 42
        Me.BtClose.Text = "&Close"
        Me.BtClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Bx1
        '
        Me.Bx1.Location = New System.Drawing.Point(5, 10)
        Me.Bx1.Name = "Bx1"
        Me.Bx1.Size = New System.Drawing.Size(470, 230)
        Me.Bx1.TabIndex = 0
        Me.Bx1.TabStop = False
        '
        'LbPan
        '
        Me.LbPan.Location = New System.Drawing.Point(55, 20)
        Me.LbPan.Name = "LbPan"
        Me.LbPan.Size = New System.Drawing.Size(155, 20)
        Me.LbPan.TabIndex = 0
        Me.LbPan.Text = "LbPAN"
        Me.LbPan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbDOS
        '
        Me.LbDOS.Location = New System.Drawing.Point(52, 261)
        Me.LbDOS.Name = "LbDOS"
        Me.LbDOS.Size = New System.Drawing.Size(170, 20)
        Me.LbDOS.TabIndex = 0
        Me.LbDOS.Text = "LbDos"
        Me.LbDOS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel2
        '
        Me.BsLabel2.Location = New System.Drawing.Point(285, 260)
        Me.BsLabel2.Name = "BsLabel2"
        Me.BsLabel2.Size = New System.Drawing.Size(88, 20)
        Me.BsLabel2.TabIndex = 0
        Me.BsLabel2.Text = "Patient Portion"
        Me.BsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxGrid2PatPortion
        '
        Me.TxGrid2PatPortion.IsGreenEmptyAlways = False
        Me.TxGrid2PatPortion.IsMandatory = False
        Me.TxGrid2PatPortion.Location = New System.Drawing.Point(390, 260)
        Me.TxGrid2PatPortion.Name = "TxGrid2PatPortion"
        Me.TxGrid2PatPortion.ReadOnly = True
        Me.TxGrid2PatPortion.Size = New System.Drawing.Size(80, 20)
        Me.TxGrid2PatPortion.TabIndex = 0
        Me.TxGrid2PatPortion.TabStop = False
        Me.TxGrid2PatPortion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BtEdit
        '
        Me.BtEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtEdit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtEdit.Hint = ""
        Me.BtEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEdit.Location = New System.Drawing.Point(100, 470)
        Me.BtEdit.Name = "BtEdit"
        Me.BtEdit.Size = New System.Drawing.Size(90, 25)
        Me.BtEdit.TabIndex = 52
        Me.BtEdit.Text = "&Edit"
        Me.BtEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtDelete
        '
        Me.BtDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtDelete.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtDelete.Hint = ""
        Me.BtDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtDelete.Location = New System.Drawing.Point(195, 470)
        Me.BtDelete.Name = "BtDelete"
        Me.BtDelete.Size = New System.Drawing.Size(90, 25)
        Me.BtDelete.TabIndex = 53
        Me.BtDelete.Text = "&Delete"
        Me.BtDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtAdd
        '
        Me.BtAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtAdd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtAdd.Hint = ""
        Me.BtAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtAdd.Location = New System.Drawing.Point(5, 470)
        Me.BtAdd.Name = "BtAdd"
        Me.BtAdd.Size = New System.Drawing.Size(90, 25)
        Me.BtAdd.TabIndex = 2
        Me.BtAdd.Text = "&Add"
        Me.BtAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BsLabel3
        '
        Me.BsLabel3.Location = New System.Drawing.Point(325, 285)
        Me.BsLabel3.Name = "BsLabel3"
        Me.BsLabel3.Size = New System.Drawing.Size(48, 20)
        Me.BsLabel3.TabIndex = 0
        Me.BsLabel3.Text = "Balance"
        Me.BsLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BsLabel7
        '
        Me.BsLabel7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel7.Location = New System.Drawing.Point(12, 261)
        Me.BsLabel7.Name = "BsLabel7"
        Me.BsLabel7.Size = New System.Drawing.Size(35, 20)
        Me.BsLabel7.TabIndex = 0
        Me.BsLabel7.Text = "DoS"
        Me.BsLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bx2
        '
        Me.Bx2.Location = New System.Drawing.Point(5, 255)
        Me.Bx2.Name = "Bx2"
        Me.Bx2.Size = New System.Drawing.Size(470, 210)
        Me.Bx2.TabIndex = 0
        Me.Bx2.TabStop = False
        '
        'ChIsPrnNote
        '
        Me.ChIsPrnNote.Location = New System.Drawing.Point(550, 160)
        Me.ChIsPrnNote.Name = "ChIsPrnNote"
        Me.ChIsPrnNote.Size = New System.Drawing.Size(200, 20)
        Me.ChIsPrnNote.TabIndex = 0
        Me.ChIsPrnNote.TabStop = False
        Me.ChIsPrnNote.Text = "&Print note on patient's statement’"
        '
        'TxNote
        '
        Me.TxNote.IsGreenEmptyAlways = False
        Me.TxNote.IsMandatory = False
        Me.TxNote.Location = New System.Drawing.Point(550, 140)
        Me.TxNote.MaxLength = 60
        Me.TxNote.Name = "TxNote"
        Me.TxNote.Size = New System.Drawing.Size(375, 20)
        Me.TxNote.TabIndex = 27
        '
        'BsLabel8
        '
        Me.BsLabel8.Location = New System.Drawing.Point(490, 140)
        Me.BsLabel8.Name = "BsLabel8"
        Me.BsLabel8.Size = New System.Drawing.Size(50, 20)
        Me.BsLabel8.TabIndex = 0
        Me.BsLabel8.Text = "Note:"
        Me.BsLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtReceipt
        '
        Me.BtReceipt.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtReceipt.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtReceipt.Hint = ""
        Me.BtReceipt.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtReceipt.Location = New System.Drawing.Point(580, 470)
        Me.BtReceipt.Name = "BtReceipt"
        Me.BtReceipt.Size = New System.Drawing.Size(90, 25)
        Me.BtReceipt.TabIndex = 94
        Me.BtReceipt.Text = "Receipt"
        Me.BtReceipt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbBalance6
        '
        Me.LbBalance6.Location = New System.Drawing.Point(760, 335)
        Me.LbBalance6.Name = "LbBalance6"
        Me.LbBalance6.Size = New System.Drawing.Size(80, 16)
        Me.LbBalance6.TabIndex = 0
        Me.LbBalance6.Text = "---"
        Me.LbBalance6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbBalance6.UseMnemonic = False
        '
        'LbBalance5
        '
        Me.LbBalance5.Location = New System.Drawing.Point(760, 310)
        Me.LbBalance5.Name = "LbBalance5"
        Me.LbBalance5.Size = New System.Drawing.Size(80, 16)
        Me.LbBalance5.TabIndex = 0
        Me.LbBalance5.Text = "---"
        Me.LbBalance5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbBalance5.UseMnemonic = False
        '
        'LbBalance4
        '
        Me.LbBalance4.Location = New System.Drawing.Point(760, 285)
        Me.LbBalance4.Name = "LbBalance4"
        Me.LbBalance4.Size = New System.Drawing.Size(80, 16)
        Me.LbBalance4.TabIndex = 0
        Me.LbBalance4.Text = "---"
        Me.LbBalance4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbBalance4.UseMnemonic = False
        '
        'LbBalance3
        '
        Me.LbBalance3.Location = New System.Drawing.Point(760, 260)
        Me.LbBalance3.Name = "LbBalance3"
        Me.LbBalance3.Size = New System.Drawing.Size(80, 16)
        Me.LbBalance3.TabIndex = 0
        Me.LbBalance3.Text = "---"
        Me.LbBalance3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbBalance3.UseMnemonic = False
        '
        'LbBalance2
        '
        Me.LbBalance2.Location = New System.Drawing.Point(760, 235)
        Me.LbBalance2.Name = "LbBalance2"
        Me.LbBalance2.Size = New System.Drawing.Size(80, 16)
        Me.LbBalance2.TabIndex = 0
        Me.LbBalance2.Text = "---"
        Me.LbBalance2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbBalance2.UseMnemonic = False
        '
        'SpLineVert4
        '
        Me.SpLineVert4.Location = New System.Drawing.Point(844, 205)
        Me.SpLineVert4.Name = "SpLineVert4"
        Me.SpLineVert4.Size = New System.Drawing.Size(1, 150)
        Me.SpLineVert4.TabIndex = 0
        Me.SpLineVert4.TabStop = False
        '
        'LbBalance1
        '
        Me.LbBalance1.Location = New System.Drawing.Point(760, 211)
        Me.LbBalance1.Name = "LbBalance1"
        Me.LbBalance1.Size = New System.Drawing.Size(80, 16)
        Me.LbBalance1.TabIndex = 0
        Me.LbBalance1.Text = "---"
        Me.LbBalance1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbBalance1.UseMnemonic = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Button5.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Button5.Hint = ""
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button5.Location = New System.Drawing.Point(755, 186)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(90, 20)
        Me.Button5.TabIndex = 0
        Me.Button5.TabStop = False
        Me.Button5.Text = "Balance"
        Me.Button5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BsLabel9
        '
        Me.BsLabel9.Location = New System.Drawing.Point(490, 110)
        Me.BsLabel9.Name = "BsLabel9"
        Me.BsLabel9.Size = New System.Drawing.Size(60, 20)
        Me.BsLabel9.TabIndex = 0
        Me.BsLabel9.Text = "Pay Type:"
        Me.BsLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmPMType
        '
        Me.CmPMType.AllowAddItem = False
        Me.CmPMType.AllowAllProviders = False
        Me.CmPMType.AllowDrop = True
        Me.CmPMType.AllowEditItem = False
        Me.CmPMType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmPMType.IntegralHeight = False
        Me.CmPMType.IsGreenEmptyAlways = False
        Me.CmPMType.IsMandatory = False
        Me.CmPMType.Location = New System.Drawing.Point(550, 110)
        Me.CmPMType.Name = "CmPMType"
        Me.CmPMType.Size = New System.Drawing.Size(140, 21)
        Me.CmPMType.TabIndex = 25
        '
        'BtSaveAdj
        '
        Me.BtSaveAdj.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSaveAdj.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSaveAdj.Hint = ""
        Me.BtSaveAdj.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSaveAdj.Location = New System.Drawing.Point(485, 470)
        Me.BtSaveAdj.Name = "BtSaveAdj"
        Me.BtSaveAdj.Size = New System.Drawing.Size(90, 25)
        Me.BtSaveAdj.TabIndex = 93
        Me.BtSaveAdj.Text = "  Save && &Adj"
        Me.BtSaveAdj.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbNotBill
        '
        Me.LbNotBill.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbNotBill.ForeColor = System.Drawing.Color.Red
        Me.LbNotBill.Location = New System.Drawing.Point(495, 406)
        Me.LbNotBill.Name = "LbNotBill"
        Me.LbNotBill.Size = New System.Drawing.Size(140, 20)
        Me.LbNotBill.TabIndex = 0
        Me.LbNotBill.Text = "**Do not bill Patient**"
        Me.LbNotBill.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbNotBill.Visible = False
        '
        'BsLabel10
        '
        Me.BsLabel10.Location = New System.Drawing.Point(490, 80)
        Me.BsLabel10.Name = "BsLabel10"
        Me.BsLabel10.Size = New System.Drawing.Size(50, 20)
        Me.BsLabel10.TabIndex = 0
        Me.BsLabel10.Text = "Credit:"
        Me.BsLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmCoPay
        '
        Me.CmCoPay.AllowAddItem = False
        Me.CmCoPay.AllowAllProviders = False
        Me.CmCoPay.AllowDrop = True
        Me.CmCoPay.AllowEditItem = False
        Me.CmCoPay.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmCoPay.IntegralHeight = False
        Me.CmCoPay.IsGreenEmptyAlways = False
        Me.CmCoPay.IsMandatory = False
        Me.CmCoPay.Location = New System.Drawing.Point(550, 80)
        Me.CmCoPay.Name = "CmCoPay"
        Me.CmCoPay.Size = New System.Drawing.Size(140, 21)
        Me.CmCoPay.TabIndex = 23
        '
        'SpLineGor6
        '
        Me.SpLineGor6.Location = New System.Drawing.Point(500, 354)
        Me.SpLineGor6.Name = "SpLineGor6"
        Me.SpLineGor6.Size = New System.Drawing.Size(420, 1)
        Me.SpLineGor6.TabIndex = 0
        Me.SpLineGor6.TabStop = False
        '
        'SpLineGor5
        '
        Me.SpLineGor5.Location = New System.Drawing.Point(500, 329)
        Me.SpLineGor5.Name = "SpLineGor5"
        Me.SpLineGor5.Size = New System.Drawing.Size(420, 1)
        Me.SpLineGor5.TabIndex = 0
        Me.SpLineGor5.TabStop = False
        '
        'SpLineGor4
        '
        Me.SpLineGor4.Location = New System.Drawing.Point(500, 304)
        Me.SpLineGor4.Name = "SpLineGor4"
        Me.SpLineGor4.Size = New System.Drawing.Size(420, 1)
        Me.SpLineGor4.TabIndex = 0
        Me.SpLineGor4.TabStop = False
        '
        'SpLineGor3
        '
        Me.SpLineGor3.Location = New System.Drawing.Point(500, 279)
        Me.SpLineGor3.Name = "SpLineGor3"
        Me.SpLineGor3.Size = New System.Drawing.Size(420, 1)
        Me.SpLineGor3.TabIndex = 0
        Me.SpLineGor3.TabStop = False
        '
        'SpLineGor2
        '
        Me.SpLineGor2.Location = New System.Drawing.Point(500, 254)
        Me.SpLineGor2.Name = "SpLineGor2"
        Me.SpLineGor2.Size = New System.Drawing.Size(420, 1)
        Me.SpLineGor2.TabIndex = 0
        Me.SpLineGor2.TabStop = False
        '
        'SpLineGor1
        '
        Me.SpLineGor1.Location = New System.Drawing.Point(500, 229)
        Me.SpLineGor1.Name = "SpLineGor1"
        Me.SpLineGor1.Size = New System.Drawing.Size(420, 1)
        Me.SpLineGor1.TabIndex = 0
        Me.SpLineGor1.TabStop = False
        '
        'SpLineVert3
        '
        Me.SpLineVert3.Location = New System.Drawing.Point(569, 205)
        Me.SpLineVert3.Name = "SpLineVert3"
        Me.SpLineVert3.Size = New System.Drawing.Size(1, 150)
        Me.SpLineVert3.TabIndex = 0
        Me.SpLineVert3.TabStop = False
        '
        'SpLineVert2
        '
        Me.SpLineVert2.Location = New System.Drawing.Point(754, 205)
        Me.SpLineVert2.Name = "SpLineVert2"
        Me.SpLineVert2.Size = New System.Drawing.Size(1, 150)
        Me.SpLineVert2.TabIndex = 0
        Me.SpLineVert2.TabStop = False
        '
        'SpLineVert1
        '
        Me.SpLineVert1.Location = New System.Drawing.Point(664, 205)
        Me.SpLineVert1.Name = "SpLineVert1"
        Me.SpLineVert1.Size = New System.Drawing.Size(1, 150)
        Me.SpLineVert1.TabIndex = 0
        Me.SpLineVert1.TabStop = False
        '
        'LbCharge6
        '
        Me.LbCharge6.Location = New System.Drawing.Point(670, 336)
        Me.LbCharge6.Name = "LbCharge6"
        Me.LbCharge6.Size = New System.Drawing.Size(80, 16)
        Me.LbCharge6.TabIndex = 0
        Me.LbCharge6.Text = "---"
        Me.LbCharge6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbCharge6.UseMnemonic = False
        '
        'LbCharge5
        '
        Me.LbCharge5.Location = New System.Drawing.Point(670, 311)
        Me.LbCharge5.Name = "LbCharge5"
        Me.LbCharge5.Size = New System.Drawing.Size(80, 16)
        Me.LbCharge5.TabIndex = 0
        Me.LbCharge5.Text = "---"
        Me.LbCharge5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbCharge5.UseMnemonic = False
        '
        'LbCharge4
        '
        Me.LbCharge4.Location = New System.Drawing.Point(670, 286)
        Me.LbCharge4.Name = "LbCharge4"
        Me.LbCharge4.Size = New System.Drawing.Size(80, 16)
        Me.LbCharge4.TabIndex = 0
        Me.LbCharge4.Text = "---"
        Me.LbCharge4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbCharge4.UseMnemonic = False
        '
        'LbProc6
        '
        Me.LbProc6.AutoSize = True
        Me.LbProc6.Location = New System.Drawing.Point(575, 336)
        Me.LbProc6.Name = "LbProc6"
        Me.LbProc6.Size = New System.Drawing.Size(16, 13)
        Me.LbProc6.TabIndex = 0
        Me.LbProc6.Text = "---"
        Me.LbProc6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbProc6.UseMnemonic = False
        '
        'LbProc5
        '
        Me.LbProc5.AutoSize = True
        Me.LbProc5.Location = New System.Drawing.Point(575, 311)
        Me.LbProc5.Name = "LbProc5"
        Me.LbProc5.Size = New System.Drawing.Size(16, 13)
        Me.LbProc5.TabIndex = 0
        Me.LbProc5.Text = "---"
        Me.LbProc5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbProc5.UseMnemonic = False
        '
        'LbProc4
        '
        Me.LbProc4.AutoSize = True
        Me.LbProc4.Location = New System.Drawing.Point(575, 286)
        Me.LbProc4.Name = "LbProc4"
        Me.LbProc4.Size = New System.Drawing.Size(16, 13)
        Me.LbProc4.TabIndex = 0
        Me.LbProc4.Text = "---"
        Me.LbProc4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbProc4.UseMnemonic = False
        '
        'LbCharge3
        '
        Me.LbCharge3.Location = New System.Drawing.Point(670, 261)
        Me.LbCharge3.Name = "LbCharge3"
        Me.LbCharge3.Size = New System.Drawing.Size(80, 16)
        Me.LbCharge3.TabIndex = 0
        Me.LbCharge3.Text = "---"
        Me.LbCharge3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbCharge3.UseMnemonic = False
        '
        'LbCharge2
        '
        Me.LbCharge2.Location = New System.Drawing.Point(670, 236)
        Me.LbCharge2.Name = "LbCharge2"
        Me.LbCharge2.Size = New System.Drawing.Size(80, 16)
        Me.LbCharge2.TabIndex = 0
        Me.LbCharge2.Text = "---"
        Me.LbCharge2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbCharge2.UseMnemonic = False
        '
        'LbCharge1
        '
        Me.LbCharge1.Location = New System.Drawing.Point(670, 211)
        Me.LbCharge1.Name = "LbCharge1"
        Me.LbCharge1.Size = New System.Drawing.Size(80, 16)
        Me.LbCharge1.TabIndex = 0
        Me.LbCharge1.Text = "---"
        Me.LbCharge1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbCharge1.UseMnemonic = False
        '
        'LbProc3
        '
        Me.LbProc3.AutoSize = True
        Me.LbProc3.Location = New System.Drawing.Point(575, 261)
        Me.LbProc3.Name = "LbProc3"
        Me.LbProc3.Size = New System.Drawing.Size(16, 13)
        Me.LbProc3.TabIndex = 0
        Me.LbProc3.Text = "---"
        Me.LbProc3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbProc3.UseMnemonic = False
        '
        'LbProc2
        '
        Me.LbProc2.AutoSize = True
        Me.LbProc2.Location = New System.Drawing.Point(575, 236)
        Me.LbProc2.Name = "LbProc2"
        Me.LbProc2.Size = New System.Drawing.Size(16, 13)
        Me.LbProc2.TabIndex = 0
        Me.LbProc2.Text = "---"
        Me.LbProc2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbProc2.UseMnemonic = False
        '
        'LbProc1
        '
        Me.LbProc1.AutoSize = True
        Me.LbProc1.Location = New System.Drawing.Point(575, 211)
        Me.LbProc1.Name = "LbProc1"
        Me.LbProc1.Size = New System.Drawing.Size(16, 13)
        Me.LbProc1.TabIndex = 0
        Me.LbProc1.Text = "---"
        Me.LbProc1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbProc1.UseMnemonic = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Button4.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Button4.Hint = ""
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button4.Location = New System.Drawing.Point(845, 186)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(73, 20)
        Me.Button4.TabIndex = 0
        Me.Button4.TabStop = False
        Me.Button4.Text = "Details"
        Me.Button4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Button3.Hint = ""
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(665, 186)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(90, 20)
        Me.Button3.TabIndex = 0
        Me.Button3.TabStop = False
        Me.Button3.Text = "Charge"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbDoS6
        '
        Me.LbDoS6.AutoSize = True
        Me.LbDoS6.Location = New System.Drawing.Point(500, 336)
        Me.LbDoS6.Name = "LbDoS6"
        Me.LbDoS6.Size = New System.Drawing.Size(16, 13)
        Me.LbDoS6.TabIndex = 0
        Me.LbDoS6.Text = "---"
        Me.LbDoS6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDoS6.UseMnemonic = False
        '
        'LbDoS5
        '
        Me.LbDoS5.AutoSize = True
        Me.LbDoS5.Location = New System.Drawing.Point(500, 311)
        Me.LbDoS5.Name = "LbDoS5"
        Me.LbDoS5.Size = New System.Drawing.Size(16, 13)
        Me.LbDoS5.TabIndex = 0
        Me.LbDoS5.Text = "---"
        Me.LbDoS5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDoS5.UseMnemonic = False
        '
        'LbDoS4
        '
        Me.LbDoS4.AutoSize = True
        Me.LbDoS4.Location = New System.Drawing.Point(500, 286)
        Me.LbDoS4.Name = "LbDoS4"
        Me.LbDoS4.Size = New System.Drawing.Size(16, 13)
        Me.LbDoS4.TabIndex = 0
        Me.LbDoS4.Text = "---"
        Me.LbDoS4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDoS4.UseMnemonic = False
        '
        'LbDoS3
        '
        Me.LbDoS3.AutoSize = True
        Me.LbDoS3.Location = New System.Drawing.Point(500, 261)
        Me.LbDoS3.Name = "LbDoS3"
        Me.LbDoS3.Size = New System.Drawing.Size(16, 13)
        Me.LbDoS3.TabIndex = 0
        Me.LbDoS3.Text = "---"
        Me.LbDoS3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDoS3.UseMnemonic = False
        '
        'LbDoS2
        '
        Me.LbDoS2.AutoSize = True
        Me.LbDoS2.Location = New System.Drawing.Point(500, 236)
        Me.LbDoS2.Name = "LbDoS2"
        Me.LbDoS2.Size = New System.Drawing.Size(16, 13)
        Me.LbDoS2.TabIndex = 0
        Me.LbDoS2.Text = "---"
        Me.LbDoS2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDoS2.UseMnemonic = False
        '
        'LbDoS1
        '
        Me.LbDoS1.AutoSize = True
        Me.LbDoS1.Location = New System.Drawing.Point(500, 211)
        Me.LbDoS1.Name = "LbDoS1"
        Me.LbDoS1.Size = New System.Drawing.Size(16, 13)
        Me.LbDoS1.TabIndex = 0
        Me.LbDoS1.Text = "---"
        Me.LbDoS1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDoS1.UseMnemonic = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Button1.Hint = ""
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(500, 186)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(70, 20)
        Me.Button1.TabIndex = 0
        Me.Button1.TabStop = False
        Me.Button1.Text = "DoS"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Button2.Hint = ""
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(570, 186)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(95, 20)
        Me.Button2.TabIndex = 0
        Me.Button2.TabStop = False
        Me.Button2.Text = "Procedure"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxDet1
        '
        Me.TxDet1.ExcludeMaskFromValue = False
        Me.TxDet1.InputMask = "######0.00"
        Me.TxDet1.Location = New System.Drawing.Point(847, 207)
        Me.TxDet1.Name = "TxDet1"
        Me.TxDet1.Size = New System.Drawing.Size(70, 20)
        Me.TxDet1.TabIndex = 30
        Me.TxDet1.Text = "      0.00"
        Me.TxDet1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDet1.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'ChDetails
        '
        Me.ChDetails.Location = New System.Drawing.Point(505, 366)
        Me.ChDetails.Name = "ChDetails"
        Me.ChDetails.Size = New System.Drawing.Size(80, 15)
        Me.ChDetails.TabIndex = 0
        Me.ChDetails.TabStop = False
        Me.ChDetails.Text = "&Edit Details"
        '
        'TxDet6
        '
        Me.TxDet6.ExcludeMaskFromValue = False
        Me.TxDet6.InputMask = "######0.00"
        Me.TxDet6.Location = New System.Drawing.Point(847, 332)
        Me.TxDet6.Name = "TxDet6"
        Me.TxDet6.Size = New System.Drawing.Size(70, 20)
        Me.TxDet6.TabIndex = 35
        Me.TxDet6.Text = "      0.00"
        Me.TxDet6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDet6.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDet5
        '
        Me.TxDet5.ExcludeMaskFromValue = False
        Me.TxDet5.InputMask = "######0.00"
        Me.TxDet5.Location = New System.Drawing.Point(847, 307)
        Me.TxDet5.Name = "TxDet5"
        Me.TxDet5.Size = New System.Drawing.Size(70, 20)
        Me.TxDet5.TabIndex = 34
        Me.TxDet5.Text = "      0.00"
        Me.TxDet5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDet5.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDet4
        '
        Me.TxDet4.ExcludeMaskFromValue = False
        Me.TxDet4.InputMask = "######0.00"
        Me.TxDet4.Location = New System.Drawing.Point(847, 282)
        Me.TxDet4.Name = "TxDet4"
        Me.TxDet4.Size = New System.Drawing.Size(70, 20)
        Me.TxDet4.TabIndex = 33
        Me.TxDet4.Text = "      0.00"
        Me.TxDet4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDet4.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDet3
        '
        Me.TxDet3.ExcludeMaskFromValue = False
        Me.TxDet3.InputMask = "######0.00"
        Me.TxDet3.Location = New System.Drawing.Point(847, 257)
        Me.TxDet3.Name = "TxDet3"
        Me.TxDet3.Size = New System.Drawing.Size(70, 20)
        Me.TxDet3.TabIndex = 32
        Me.TxDet3.Text = "      0.00"
        Me.TxDet3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDet3.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'BsLabel11
        '
        Me.BsLabel11.Location = New System.Drawing.Point(710, 110)
        Me.BsLabel11.Name = "BsLabel11"
        Me.BsLabel11.Size = New System.Drawing.Size(50, 20)
        Me.BsLabel11.TabIndex = 0
        Me.BsLabel11.Text = "Check#"
        Me.BsLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmType
        '
        Me.CmType.AllowAddItem = True
        Me.CmType.AllowAllProviders = False
        Me.CmType.AllowDrop = True
        Me.CmType.AllowEditItem = False
        Me.CmType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmType.IntegralHeight = False
        Me.CmType.IsGreenEmptyAlways = False
        Me.CmType.IsMandatory = False
        Me.CmType.Location = New System.Drawing.Point(785, 80)
        Me.CmType.Name = "CmType"
        Me.CmType.Size = New System.Drawing.Size(140, 21)
        Me.CmType.TabIndex = 24
        '
        'LbType
        '
        Me.LbType.Location = New System.Drawing.Point(710, 80)
        Me.LbType.Name = "LbType"
        Me.LbType.Size = New System.Drawing.Size(40, 20)
        Me.LbType.TabIndex = 0
        Me.LbType.Text = "Type:"
        Me.LbType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbTransaction
        '
        Me.LbTransaction.Location = New System.Drawing.Point(710, 50)
        Me.LbTransaction.Name = "LbTransaction"
        Me.LbTransaction.Size = New System.Drawing.Size(75, 20)
        Me.LbTransaction.TabIndex = 0
        Me.LbTransaction.Text = "Transaction:"
        Me.LbTransaction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbPayee
        '
        Me.LbPayee.Location = New System.Drawing.Point(490, 50)
        Me.LbPayee.Name = "LbPayee"
        Me.LbPayee.Size = New System.Drawing.Size(40, 20)
        Me.LbPayee.TabIndex = 0
        Me.LbPayee.Text = "Payer:"
        Me.LbPayee.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbDate
        '
        Me.LbDate.Location = New System.Drawing.Point(490, 20)
        Me.LbDate.Name = "LbDate"
        Me.LbDate.Size = New System.Drawing.Size(40, 20)
        Me.LbDate.TabIndex = 0
        Me.LbDate.Text = "Date:"
        Me.LbDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxTotal
        '
        Me.TxTotal.ExcludeMaskFromValue = False
        Me.TxTotal.InputMask = "######0.00"
        Me.TxTotal.Location = New System.Drawing.Point(847, 431)
        Me.TxTotal.Name = "TxTotal"
        Me.TxTotal.ReadOnly = True
        Me.TxTotal.Size = New System.Drawing.Size(70, 20)
        Me.TxTotal.TabIndex = 0
        Me.TxTotal.TabStop = False
        Me.TxTotal.Text = "      0.00"
        Me.TxTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxTotal.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(781, 431)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Total"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxAmountDue
        '
        Me.TxAmountDue.ExcludeMaskFromValue = False
        Me.TxAmountDue.InputMask = "######0.00"
        Me.TxAmountDue.Location = New System.Drawing.Point(847, 406)
        Me.TxAmountDue.Name = "TxAmountDue"
        Me.TxAmountDue.ReadOnly = True
        Me.TxAmountDue.Size = New System.Drawing.Size(70, 20)
        Me.TxAmountDue.TabIndex = 0
        Me.TxAmountDue.TabStop = False
        Me.TxAmountDue.Text = "      0.00"
        Me.TxAmountDue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxAmountDue.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(781, 406)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Amount Due"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxDate
        '
        Me.TxDate.ExcludeMaskFromValue = False
        Me.TxDate.IsGreenEmptyAlways = False
        Me.TxDate.IsMandatory = False
        Me.TxDate.Location = New System.Drawing.Point(550, 20)
        Me.TxDate.Name = "TxDate"
        Me.TxDate.Size = New System.Drawing.Size(75, 20)
        Me.TxDate.TabIndex = 20
        Me.TxDate.Text = "04/17/2004"
        Me.TxDate.Value = New Date(2004, 4, 17, 0, 6, 26, 625)
        '
        'CmPayer
        '
        Me.CmPayer.AllowAddItem = False
        Me.CmPayer.AllowAllProviders = False
        Me.CmPayer.AllowDrop = True
        Me.CmPayer.AllowEditItem = False
        Me.CmPayer.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmPayer.IntegralHeight = False
        Me.CmPayer.IsGreenEmptyAlways = False
        Me.CmPayer.IsMandatory = False
        Me.CmPayer.Location = New System.Drawing.Point(550, 50)
        Me.CmPayer.Name = "CmPayer"
        Me.CmPayer.Size = New System.Drawing.Size(140, 21)
        Me.CmPayer.TabIndex = 21
        '
        'CmTransaction
        '
        Me.CmTransaction.AllowAddItem = False
        Me.CmTransaction.AllowAllProviders = False
        Me.CmTransaction.AllowDrop = True
        Me.CmTransaction.AllowEditItem = False
        Me.CmTransaction.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmTransaction.DropDownHeight = 300
        Me.CmTransaction.IntegralHeight = False
        Me.CmTransaction.IsGreenEmptyAlways = False
        Me.CmTransaction.IsMandatory = False
        Me.CmTransaction.Location = New System.Drawing.Point(785, 50)
        Me.CmTransaction.Name = "CmTransaction"
        Me.CmTransaction.Size = New System.Drawing.Size(140, 21)
        Me.CmTransaction.TabIndex = 22
        '
        'TxAmount
        '
        Me.TxAmount.ExcludeMaskFromValue = False
        Me.TxAmount.InputMask = "######0.00"
        Me.TxAmount.Location = New System.Drawing.Point(847, 366)
        Me.TxAmount.Name = "TxAmount"
        Me.TxAmount.Size = New System.Drawing.Size(70, 20)
        Me.TxAmount.TabIndex = 36
        Me.TxAmount.Text = "      0.00"
        Me.TxAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxAmount.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(781, 366)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Amount"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox2
        '
        Me.SpBox2.Location = New System.Drawing.Point(495, 181)
        Me.SpBox2.Name = "SpBox2"
        Me.SpBox2.Size = New System.Drawing.Size(430, 215)
        Me.SpBox2.TabIndex = 0
        Me.SpBox2.TabStop = False
        '
        'Bx3
        '
        Me.Bx3.Location = New System.Drawing.Point(485, 10)
        Me.Bx3.Name = "Bx3"
        Me.Bx3.Size = New System.Drawing.Size(450, 455)
        Me.Bx3.TabIndex = 0
        Me.Bx3.TabStop = False
        '
        'TxGrid2Balance
        '
        Me.TxGrid2Balance.IsGreenEmptyAlways = False
        Me.TxGrid2Balance.IsMandatory = False
        Me.TxGrid2Balance.Location = New System.Drawing.Point(390, 285)
        Me.TxGrid2Balance.Name = "TxGrid2Balance"
        Me.TxGrid2Balance.ReadOnly = True
        Me.TxGrid2Balance.Size = New System.Drawing.Size(80, 20)
        Me.TxGrid2Balance.TabIndex = 0
        Me.TxGrid2Balance.TabStop = False
        Me.TxGrid2Balance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Grid1
        '
        Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid1.CaptionVisible = False
        Me.Grid1.DataMember = ""
        Me.Grid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid1.Location = New System.Drawing.Point(10, 85)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.Size = New System.Drawing.Size(460, 150)
        Me.Grid1.TabIndex = 1
        Me.Grid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle63, Me.DataGridTableStyle61, Me.DataGridTableStyle59, Me.DataGridTableStyle57, Me.DataGridTableStyle55, Me.DataGridTableStyle53, Me.DataGridTableStyle51, Me.DataGridTableStyle49, Me.DataGridTableStyle47, Me.DataGridTableStyle45, Me.DataGridTableStyle43, Me.DataGridTableStyle41, Me.DataGridTableStyle39, Me.DataGridTableStyle37, Me.DataGridTableStyle35, Me.DataGridTableStyle33, Me.DataGridTableStyle31, Me.DataGridTableStyle29, Me.DataGridTableStyle27, Me.DataGridTableStyle25, Me.DataGridTableStyle23, Me.DataGridTableStyle21, Me.DataGridTableStyle19, Me.DataGridTableStyle17, Me.DataGridTableStyle15, Me.DataGridTableStyle13, Me.DataGridTableStyle11, Me.DataGridTableStyle9, Me.DataGridTableStyle7, Me.DataGridTableStyle5, Me.DataGridTableStyle3, Me.DataGridTableStyle1})
        Me.Grid1.TopRowIndex = -1
        '
        'DataGridTableStyle63
        '
        Me.DataGridTableStyle63.DataGrid = Me.Grid1
        Me.DataGridTableStyle63.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle63.RowHeadersVisible = False
        '
        'DataGridTableStyle61
        '
        Me.DataGridTableStyle61.DataGrid = Me.Grid1
        Me.DataGridTableStyle61.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle61.RowHeadersVisible = False
        '
        'DataGridTableStyle59
        '
        Me.DataGridTableStyle59.DataGrid = Me.Grid1
        Me.DataGridTableStyle59.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle59.RowHeadersVisible = False
        '
        'DataGridTableStyle57
        '
        Me.DataGridTableStyle57.DataGrid = Me.Grid1
        Me.DataGridTableStyle57.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle57.RowHeadersVisible = False
        '
        'DataGridTableStyle55
        '
        Me.DataGridTableStyle55.DataGrid = Me.Grid1
        Me.DataGridTableStyle55.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle55.RowHeadersVisible = False
        '
        'DataGridTableStyle53
        '
        Me.DataGridTableStyle53.DataGrid = Me.Grid1
        Me.DataGridTableStyle53.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle53.RowHeadersVisible = False
        '
        'DataGridTableStyle51
        '
        Me.DataGridTableStyle51.DataGrid = Me.Grid1
        Me.DataGridTableStyle51.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle51.RowHeadersVisible = False
        '
        'DataGridTableStyle49
        '
        Me.DataGridTableStyle49.DataGrid = Me.Grid1
        Me.DataGridTableStyle49.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle49.RowHeadersVisible = False
        '
        'DataGridTableStyle47
        '
        Me.DataGridTableStyle47.DataGrid = Me.Grid1
        Me.DataGridTableStyle47.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle47.RowHeadersVisible = False
        '
        'DataGridTableStyle45
        '
        Me.DataGridTableStyle45.DataGrid = Me.Grid1
        Me.DataGridTableStyle45.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle45.RowHeadersVisible = False
        '
        'DataGridTableStyle43
        '
        Me.DataGridTableStyle43.DataGrid = Me.Grid1
        Me.DataGridTableStyle43.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle43.RowHeadersVisible = False
        '
        'DataGridTableStyle41
        '
        Me.DataGridTableStyle41.DataGrid = Me.Grid1
        Me.DataGridTableStyle41.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle41.RowHeadersVisible = False
        '
        'DataGridTableStyle39
        '
        Me.DataGridTableStyle39.DataGrid = Me.Grid1
        Me.DataGridTableStyle39.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle39.RowHeadersVisible = False
        '
        'DataGridTableStyle37
        '
        Me.DataGridTableStyle37.DataGrid = Me.Grid1
        Me.DataGridTableStyle37.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle37.RowHeadersVisible = False
        '
        'DataGridTableStyle35
        '
        Me.DataGridTableStyle35.DataGrid = Me.Grid1
        Me.DataGridTableStyle35.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle35.RowHeadersVisible = False
        '
        'DataGridTableStyle33
        '
        Me.DataGridTableStyle33.DataGrid = Me.Grid1
        Me.DataGridTableStyle33.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle33.RowHeadersVisible = False
        '
        'DataGridTableStyle31
        '
        Me.DataGridTableStyle31.DataGrid = Me.Grid1
        Me.DataGridTableStyle31.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle31.RowHeadersVisible = False
        '
        'DataGridTableStyle29
        '
        Me.DataGridTableStyle29.DataGrid = Me.Grid1
        Me.DataGridTableStyle29.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle29.RowHeadersVisible = False
        '
        'DataGridTableStyle27
        '
        Me.DataGridTableStyle27.DataGrid = Me.Grid1
        Me.DataGridTableStyle27.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle27.RowHeadersVisible = False
        '
        'DataGridTableStyle25
        '
        Me.DataGridTableStyle25.DataGrid = Me.Grid1
        Me.DataGridTableStyle25.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle25.RowHeadersVisible = False
        '
        'DataGridTableStyle23
        '
        Me.DataGridTableStyle23.DataGrid = Me.Grid1
        Me.DataGridTableStyle23.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle23.RowHeadersVisible = False
        '
        'DataGridTableStyle21
        '
        Me.DataGridTableStyle21.DataGrid = Me.Grid1
        Me.DataGridTableStyle21.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle21.RowHeadersVisible = False
        '
        'DataGridTableStyle19
        '
        Me.DataGridTableStyle19.DataGrid = Me.Grid1
        Me.DataGridTableStyle19.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle19.RowHeadersVisible = False
        '
        'DataGridTableStyle17
        '
        Me.DataGridTableStyle17.DataGrid = Me.Grid1
        Me.DataGridTableStyle17.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle17.RowHeadersVisible = False
        '
        'DataGridTableStyle15
        '
        Me.DataGridTableStyle15.DataGrid = Me.Grid1
        Me.DataGridTableStyle15.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle15.RowHeadersVisible = False
        '
        'DataGridTableStyle13
        '
        Me.DataGridTableStyle13.DataGrid = Me.Grid1
        Me.DataGridTableStyle13.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle13.RowHeadersVisible = False
        '
        'DataGridTableStyle11
        '
        Me.DataGridTableStyle11.DataGrid = Me.Grid1
        Me.DataGridTableStyle11.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle11.RowHeadersVisible = False
        '
        'DataGridTableStyle9
        '
        Me.DataGridTableStyle9.DataGrid = Me.Grid1
        Me.DataGridTableStyle9.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle9.RowHeadersVisible = False
        '
        'DataGridTableStyle7
        '
        Me.DataGridTableStyle7.DataGrid = Me.Grid1
        Me.DataGridTableStyle7.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle7.RowHeadersVisible = False
        '
        'DataGridTableStyle5
        '
        Me.DataGridTableStyle5.DataGrid = Me.Grid1
        Me.DataGridTableStyle5.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle5.RowHeadersVisible = False
        '
        'DataGridTableStyle3
        '
        Me.DataGridTableStyle3.DataGrid = Me.Grid1
        Me.DataGridTableStyle3.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle3.RowHeadersVisible = False
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.Grid1
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.RowHeadersVisible = False
        '
        'Grid2
        '
        Me.Grid2.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid2.CaptionVisible = False
        Me.Grid2.DataMember = ""
        Me.Grid2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid2.Location = New System.Drawing.Point(10, 315)
        Me.Grid2.Name = "Grid2"
        Me.Grid2.ReadOnly = True
        Me.Grid2.Size = New System.Drawing.Size(460, 145)
        Me.Grid2.TabIndex = 51
        Me.Grid2.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle64, Me.DataGridTableStyle62, Me.DataGridTableStyle60, Me.DataGridTableStyle58, Me.DataGridTableStyle56, Me.DataGridTableStyle54, Me.DataGridTableStyle52, Me.DataGridTableStyle50, Me.DataGridTableStyle48, Me.DataGridTableStyle46, Me.DataGridTableStyle44, Me.DataGridTableStyle42, Me.DataGridTableStyle40, Me.DataGridTableStyle38, Me.DataGridTableStyle36, Me.DataGridTableStyle34, Me.DataGridTableStyle32, Me.DataGridTableStyle30, Me.DataGridTableStyle28, Me.DataGridTableStyle26, Me.DataGridTableStyle24, Me.DataGridTableStyle22, Me.DataGridTableStyle20, Me.DataGridTableStyle18, Me.DataGridTableStyle16, Me.DataGridTableStyle14, Me.DataGridTableStyle12, Me.DataGridTableStyle10, Me.DataGridTableStyle8, Me.DataGridTableStyle6, Me.DataGridTableStyle4, Me.DataGridTableStyle2})
        Me.Grid2.TopRowIndex = -1
        '
        'DataGridTableStyle64
        '
        Me.DataGridTableStyle64.DataGrid = Me.Grid2
        Me.DataGridTableStyle64.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle64.RowHeadersVisible = False
        '
        'DataGridTableStyle62
        '
        Me.DataGridTableStyle62.DataGrid = Me.Grid2
        Me.DataGridTableStyle62.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle62.RowHeadersVisible = False
        '
        'DataGridTableStyle60
        '
        Me.DataGridTableStyle60.DataGrid = Me.Grid2
        Me.DataGridTableStyle60.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle60.RowHeadersVisible = False
        '
        'DataGridTableStyle58
        '
        Me.DataGridTableStyle58.DataGrid = Me.Grid2
        Me.DataGridTableStyle58.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle58.RowHeadersVisible = False
        '
        'DataGridTableStyle56
        '
        Me.DataGridTableStyle56.DataGrid = Me.Grid2
        Me.DataGridTableStyle56.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle56.RowHeadersVisible = False
        '
        'DataGridTableStyle54
        '
        Me.DataGridTableStyle54.DataGrid = Me.Grid2
        Me.DataGridTableStyle54.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle54.RowHeadersVisible = False
        '
        'DataGridTableStyle52
        '
        Me.DataGridTableStyle52.DataGrid = Me.Grid2
        Me.DataGridTableStyle52.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle52.RowHeadersVisible = False
        '
        'DataGridTableStyle50
        '
        Me.DataGridTableStyle50.DataGrid = Me.Grid2
        Me.DataGridTableStyle50.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle50.RowHeadersVisible = False
        '
        'DataGridTableStyle48
        '
        Me.DataGridTableStyle48.DataGrid = Me.Grid2
        Me.DataGridTableStyle48.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle48.RowHeadersVisible = False
        '
        'DataGridTableStyle46
        '
        Me.DataGridTableStyle46.DataGrid = Me.Grid2
        Me.DataGridTableStyle46.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle46.RowHeadersVisible = False
        '
        'DataGridTableStyle44
        '
        Me.DataGridTableStyle44.DataGrid = Me.Grid2
        Me.DataGridTableStyle44.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle44.RowHeadersVisible = False
        '
        'DataGridTableStyle42
        '
        Me.DataGridTableStyle42.DataGrid = Me.Grid2
        Me.DataGridTableStyle42.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle42.RowHeadersVisible = False
        '
        'DataGridTableStyle40
        '
        Me.DataGridTableStyle40.DataGrid = Me.Grid2
        Me.DataGridTableStyle40.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle40.RowHeadersVisible = False
        '
        'DataGridTableStyle38
        '
        Me.DataGridTableStyle38.DataGrid = Me.Grid2
        Me.DataGridTableStyle38.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle38.RowHeadersVisible = False
        '
        'DataGridTableStyle36
        '
        Me.DataGridTableStyle36.DataGrid = Me.Grid2
        Me.DataGridTableStyle36.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle36.RowHeadersVisible = False
        '
        'DataGridTableStyle34
        '
        Me.DataGridTableStyle34.DataGrid = Me.Grid2
        Me.DataGridTableStyle34.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle34.RowHeadersVisible = False
        '
        'DataGridTableStyle32
        '
        Me.DataGridTableStyle32.DataGrid = Me.Grid2
        Me.DataGridTableStyle32.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle32.RowHeadersVisible = False
        '
        'DataGridTableStyle30
        '
        Me.DataGridTableStyle30.DataGrid = Me.Grid2
        Me.DataGridTableStyle30.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle30.RowHeadersVisible = False
        '
        'DataGridTableStyle28
        '
        Me.DataGridTableStyle28.DataGrid = Me.Grid2
        Me.DataGridTableStyle28.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle28.RowHeadersVisible = False
        '
        'DataGridTableStyle26
        '
        Me.DataGridTableStyle26.DataGrid = Me.Grid2
        Me.DataGridTableStyle26.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle26.RowHeadersVisible = False
        '
        'DataGridTableStyle24
        '
        Me.DataGridTableStyle24.DataGrid = Me.Grid2
        Me.DataGridTableStyle24.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle24.RowHeadersVisible = False
        '
        'DataGridTableStyle22
        '
        Me.DataGridTableStyle22.DataGrid = Me.Grid2
        Me.DataGridTableStyle22.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle22.RowHeadersVisible = False
        '
        'DataGridTableStyle20
        '
        Me.DataGridTableStyle20.DataGrid = Me.Grid2
        Me.DataGridTableStyle20.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle20.RowHeadersVisible = False
        '
        'DataGridTableStyle18
        '
        Me.DataGridTableStyle18.DataGrid = Me.Grid2
        Me.DataGridTableStyle18.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle18.RowHeadersVisible = False
        '
        'DataGridTableStyle16
        '
        Me.DataGridTableStyle16.DataGrid = Me.Grid2
        Me.DataGridTableStyle16.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle16.RowHeadersVisible = False
        '
        'DataGridTableStyle14
        '
        Me.DataGridTableStyle14.DataGrid = Me.Grid2
        Me.DataGridTableStyle14.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle14.RowHeadersVisible = False
        '
        'DataGridTableStyle12
        '
        Me.DataGridTableStyle12.DataGrid = Me.Grid2
        Me.DataGridTableStyle12.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle12.RowHeadersVisible = False
        '
        'DataGridTableStyle10
        '
        Me.DataGridTableStyle10.DataGrid = Me.Grid2
        Me.DataGridTableStyle10.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle10.RowHeadersVisible = False
        '
        'DataGridTableStyle8
        '
        Me.DataGridTableStyle8.DataGrid = Me.Grid2
        Me.DataGridTableStyle8.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle8.RowHeadersVisible = False
        '
        'DataGridTableStyle6
        '
        Me.DataGridTableStyle6.DataGrid = Me.Grid2
        Me.DataGridTableStyle6.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle6.RowHeadersVisible = False
        '
        'DataGridTableStyle4
        '
        Me.DataGridTableStyle4.DataGrid = Me.Grid2
        Me.DataGridTableStyle4.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle4.RowHeadersVisible = False
        '
        'DataGridTableStyle2
        '
        Me.DataGridTableStyle2.DataGrid = Me.Grid2
        Me.DataGridTableStyle2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle2.RowHeadersVisible = False
        '
        'BtSave
        '
        Me.BtSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSave.Hint = ""
        Me.BtSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSave.Location = New System.Drawing.Point(750, 470)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(90, 25)
        Me.BtSave.TabIndex = 41
        Me.BtSave.Text = "&Save"
        Me.BtSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BsLabel1
        '
        Me.BsLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel1.ForeColor = System.Drawing.Color.DarkBlue
        Me.BsLabel1.Location = New System.Drawing.Point(20, 0)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(60, 20)
        Me.BsLabel1.TabIndex = 0
        Me.BsLabel1.Text = " Charges "
        Me.BsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BsLabel4
        '
        Me.BsLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel4.ForeColor = System.Drawing.Color.DarkBlue
        Me.BsLabel4.Location = New System.Drawing.Point(15, 245)
        Me.BsLabel4.Name = "BsLabel4"
        Me.BsLabel4.Size = New System.Drawing.Size(90, 20)
        Me.BsLabel4.TabIndex = 0
        Me.BsLabel4.Text = " Transactions "
        Me.BsLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BsLabel5
        '
        Me.BsLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel5.ForeColor = System.Drawing.Color.DarkBlue
        Me.BsLabel5.Location = New System.Drawing.Point(495, 0)
        Me.BsLabel5.Name = "BsLabel5"
        Me.BsLabel5.Size = New System.Drawing.Size(55, 20)
        Me.BsLabel5.TabIndex = 0
        Me.BsLabel5.Text = " Details "
        Me.BsLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxDet2
        '
        Me.TxDet2.ExcludeMaskFromValue = False
        Me.TxDet2.InputMask = "######0.00"
        Me.TxDet2.Location = New System.Drawing.Point(847, 232)
        Me.TxDet2.Name = "TxDet2"
        Me.TxDet2.Size = New System.Drawing.Size(70, 20)
        Me.TxDet2.TabIndex = 31
        Me.TxDet2.Text = "      0.00"
        Me.TxDet2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDet2.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'CmCheck
        '
        Me.CmCheck.FormattingEnabled = True
        Me.CmCheck.Location = New System.Drawing.Point(785, 110)
        Me.CmCheck.Name = "CmCheck"
        Me.CmCheck.Size = New System.Drawing.Size(140, 21)
        Me.CmCheck.TabIndex = 26
        '
        'LbRendProv
        '
        Me.LbRendProv.ForeColor = System.Drawing.Color.MediumBlue
        Me.LbRendProv.Location = New System.Drawing.Point(136, 286)
        Me.LbRendProv.Name = "LbRendProv"
        Me.LbRendProv.Size = New System.Drawing.Size(160, 20)
        Me.LbRendProv.TabIndex = 96
        Me.LbRendProv.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel6
        '
        Me.BsLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel6.Location = New System.Drawing.Point(12, 286)
        Me.BsLabel6.Name = "BsLabel6"
        Me.BsLabel6.Size = New System.Drawing.Size(118, 20)
        Me.BsLabel6.TabIndex = 99
        Me.BsLabel6.Text = "Rendering Provider"
        Me.BsLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbEPayment
        '
        Me.LbEPayment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbEPayment.ForeColor = System.Drawing.Color.Blue
        Me.LbEPayment.Location = New System.Drawing.Point(785, 19)
        Me.LbEPayment.Name = "LbEPayment"
        Me.LbEPayment.Size = New System.Drawing.Size(140, 20)
        Me.LbEPayment.TabIndex = 100
        Me.LbEPayment.Text = "**Electronic Payment**"
        Me.LbEPayment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbEPayment.Visible = False
        '
        'BtCreditCard
        '
        Me.BtCreditCard.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCreditCard.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtCreditCard.Hint = ""
        Me.BtCreditCard.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCreditCard.Location = New System.Drawing.Point(495, 435)
        Me.BtCreditCard.Name = "BtCreditCard"
        Me.BtCreditCard.Size = New System.Drawing.Size(90, 25)
        Me.BtCreditCard.TabIndex = 101
        Me.BtCreditCard.Text = "Credit Card"
        Me.BtCreditCard.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrPatPaynAdj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(941, 499)
        Me.Controls.Add(Me.BtCreditCard)
        Me.Controls.Add(Me.LbEPayment)
        Me.Controls.Add(Me.BsLabel6)
        Me.Controls.Add(Me.LbRendProv)
        Me.Controls.Add(Me.CmCheck)
        Me.Controls.Add(Me.BsLabel5)
        Me.Controls.Add(Me.BsLabel4)
        Me.Controls.Add(Me.BsLabel1)
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.Grid2)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.TxGrid2Balance)
        Me.Controls.Add(Me.ChIsPrnNote)
        Me.Controls.Add(Me.TxNote)
        Me.Controls.Add(Me.BsLabel8)
        Me.Controls.Add(Me.BtReceipt)
        Me.Controls.Add(Me.LbBalance6)
        Me.Controls.Add(Me.LbBalance5)
        Me.Controls.Add(Me.LbBalance4)
        Me.Controls.Add(Me.LbBalance3)
        Me.Controls.Add(Me.LbBalance2)
        Me.Controls.Add(Me.SpLineVert4)
        Me.Controls.Add(Me.LbBalance1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.BsLabel9)
        Me.Controls.Add(Me.CmPMType)
        Me.Controls.Add(Me.BtSaveAdj)
        Me.Controls.Add(Me.LbNotBill)
        Me.Controls.Add(Me.BsLabel10)
        Me.Controls.Add(Me.CmCoPay)
        Me.Controls.Add(Me.SpLineGor6)
        Me.Controls.Add(Me.SpLineGor5)
        Me.Controls.Add(Me.SpLineGor4)
        Me.Controls.Add(Me.SpLineGor3)
        Me.Controls.Add(Me.SpLineGor2)
        Me.Controls.Add(Me.SpLineGor1)
        Me.Controls.Add(Me.SpLineVert3)
        Me.Controls.Add(Me.SpLineVert2)
        Me.Controls.Add(Me.SpLineVert1)
        Me.Controls.Add(Me.LbCharge6)
        Me.Controls.Add(Me.LbCharge5)
        Me.Controls.Add(Me.LbCharge4)
        Me.Controls.Add(Me.LbProc6)
        Me.Controls.Add(Me.LbProc5)
        Me.Controls.Add(Me.LbProc4)
        Me.Controls.Add(Me.LbCharge3)
        Me.Controls.Add(Me.LbCharge2)
        Me.Controls.Add(Me.LbCharge1)
        Me.Controls.Add(Me.LbProc3)
        Me.Controls.Add(Me.LbProc2)
        Me.Controls.Add(Me.LbProc1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.LbDoS6)
        Me.Controls.Add(Me.LbDoS5)
        Me.Controls.Add(Me.LbDoS4)
        Me.Controls.Add(Me.LbDoS3)
        Me.Controls.Add(Me.LbDoS2)
        Me.Controls.Add(Me.LbDoS1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TxDet1)
        Me.Controls.Add(Me.ChDetails)
        Me.Controls.Add(Me.TxDet6)
        Me.Controls.Add(Me.TxDet5)
        Me.Controls.Add(Me.TxDet4)
        Me.Controls.Add(Me.TxDet3)
        Me.Controls.Add(Me.TxDet2)
        Me.Controls.Add(Me.BsLabel11)
        Me.Controls.Add(Me.CmType)
        Me.Controls.Add(Me.LbType)
        Me.Controls.Add(Me.LbTransaction)
        Me.Controls.Add(Me.LbPayee)
        Me.Controls.Add(Me.LbDate)
        Me.Controls.Add(Me.TxTotal)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxAmountDue)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxDate)
        Me.Controls.Add(Me.CmPayer)
        Me.Controls.Add(Me.CmTransaction)
        Me.Controls.Add(Me.TxAmount)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.SpBox2)
        Me.Controls.Add(Me.LbDOS)
        Me.Controls.Add(Me.BsLabel2)
        Me.Controls.Add(Me.TxGrid2PatPortion)
        Me.Controls.Add(Me.BtEdit)
        Me.Controls.Add(Me.BtDelete)
        Me.Controls.Add(Me.BtAdd)
        Me.Controls.Add(Me.BsLabel3)
        Me.Controls.Add(Me.BsLabel7)
        Me.Controls.Add(Me.BtBatch)
        Me.Controls.Add(Me.BtDiag)
        Me.Controls.Add(Me.Lb3)
        Me.Controls.Add(Me.Lb2)
        Me.Controls.Add(Me.Lb1)
        Me.Controls.Add(Me.LbBalance)
        Me.Controls.Add(Me.TxGrid1Balance)
        Me.Controls.Add(Me.TxGrid1PatPortion)
        Me.Controls.Add(Me.LbDOB)
        Me.Controls.Add(Me.LbName)
        Me.Controls.Add(Me.LbPatPortion)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.LbPan)
        Me.Controls.Add(Me.Bx3)
        Me.Controls.Add(Me.Bx1)
        Me.Controls.Add(Me.Bx2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrPatPaynAdj"
        Me.Text = "FrPatPaynAdj"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
