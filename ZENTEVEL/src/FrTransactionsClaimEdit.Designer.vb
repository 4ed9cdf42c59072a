Partial Class FrTransactionsClaimEdit
    Inherits ZENTEVEL.bsFormEdit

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

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SpBox1 As spBox
    Friend WithEvents TxAmount As bsMask.bsDecimalTextBox
    Friend WithEvents TxAmountDue As bsMask.bsDecimalTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxTotal As bsMask.bsDecimalTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmTransaction As spCmbPayNBillType
    Friend WithEvents CmPayer As spCmbPayNBillType2
    Friend WithEvents TxDate As bsMask.bsDateTextBox
    Friend WithEvents LbDate As BsLabel
    Friend WithEvents LbPayee As BsLabel
    Friend WithEvents LbTransaction As BsLabel
    Friend WithEvents LbType As BsLabel
    Friend WithEvents CmType As spCmbPayNBillType3
    Friend WithEvents BsLabel2 As BsLabel
    Friend WithEvents TxCheck As bsTextbox
    Friend WithEvents ChDetails As System.Windows.Forms.CheckBox
    Friend WithEvents TxDet1 As bsMask.bsDecimalTextBox
    Friend WithEvents TxDet2 As bsMask.bsDecimalTextBox
    Friend WithEvents TxDet3 As bsMask.bsDecimalTextBox
    Friend WithEvents TxDet4 As bsMask.bsDecimalTextBox
    Friend WithEvents TxDet5 As bsMask.bsDecimalTextBox
    Friend WithEvents TxDet6 As bsMask.bsDecimalTextBox
    Friend WithEvents Button1 As BtZentevel
    Friend WithEvents Button2 As BtZentevel
    Friend WithEvents SpBox2 As spBox
    Friend WithEvents Button3 As BtZentevel
    Friend WithEvents Button4 As BtZentevel
    Friend WithEvents SpLineGor1 As spLineGor
    Friend WithEvents SpLineVert1 As spLineVert
    Friend WithEvents SpLineVert2 As spLineVert
    Friend WithEvents SpLineVert3 As spLineVert
    Friend WithEvents SpLineGor2 As spLineGor
    Friend WithEvents SpLineGor3 As spLineGor
    Friend WithEvents SpLineGor4 As spLineGor
    Friend WithEvents SpLineGor5 As spLineGor
    Friend WithEvents SpLineGor6 As spLineGor
    Friend WithEvents LbDoS1 As System.Windows.Forms.Label
    Friend WithEvents LbDoS2 As System.Windows.Forms.Label
    Friend WithEvents LbDoS3 As System.Windows.Forms.Label
    Friend WithEvents LbDoS4 As System.Windows.Forms.Label
    Friend WithEvents LbDoS5 As System.Windows.Forms.Label
    Friend WithEvents LbDoS6 As System.Windows.Forms.Label
    Friend WithEvents LbProc3 As System.Windows.Forms.Label
    Friend WithEvents LbProc2 As System.Windows.Forms.Label
    Friend WithEvents LbProc1 As System.Windows.Forms.Label
    Friend WithEvents LbCharge3 As System.Windows.Forms.Label
    Friend WithEvents LbCharge2 As System.Windows.Forms.Label
    Friend WithEvents LbCharge1 As System.Windows.Forms.Label
    Friend WithEvents LbProc6 As System.Windows.Forms.Label
    Friend WithEvents LbProc5 As System.Windows.Forms.Label
    Friend WithEvents LbProc4 As System.Windows.Forms.Label
    Friend WithEvents LbCharge6 As System.Windows.Forms.Label
    Friend WithEvents LbCharge5 As System.Windows.Forms.Label
    Friend WithEvents LbCharge4 As System.Windows.Forms.Label
    Friend WithEvents CmCoPay As spCmbCoPay
    Friend WithEvents BsLabel1 As BsLabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrTransactionsClaimEdit))
        Me.Label4 = New System.Windows.Forms.Label
        Me.TxAmount = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.CmTransaction = New ZENTEVEL.spCmbPayNBillType
        Me.CmPayer = New ZENTEVEL.spCmbPayNBillType2
        Me.TxDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxAmountDue = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxTotal = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.LbDate = New ZENTEVEL.BsLabel
        Me.LbPayee = New ZENTEVEL.BsLabel
        Me.LbTransaction = New ZENTEVEL.BsLabel
        Me.LbType = New ZENTEVEL.BsLabel
        Me.CmType = New ZENTEVEL.spCmbPayNBillType3
        Me.BsLabel2 = New ZENTEVEL.BsLabel
        Me.TxCheck = New ZENTEVEL.bsTextbox
        Me.TxDet1 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDet2 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDet3 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDet4 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDet5 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxDet6 = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.ChDetails = New System.Windows.Forms.CheckBox
        Me.LbDoS1 = New System.Windows.Forms.Label
        Me.LbDoS2 = New System.Windows.Forms.Label
        Me.LbDoS3 = New System.Windows.Forms.Label
        Me.LbDoS4 = New System.Windows.Forms.Label
        Me.LbDoS5 = New System.Windows.Forms.Label
        Me.LbDoS6 = New System.Windows.Forms.Label
        Me.Button1 = New ZENTEVEL.BtZentevel
        Me.Button2 = New ZENTEVEL.BtZentevel
        Me.SpBox2 = New ZENTEVEL.spBox
        Me.Button3 = New ZENTEVEL.BtZentevel
        Me.Button4 = New ZENTEVEL.BtZentevel
        Me.LbProc3 = New System.Windows.Forms.Label
        Me.LbProc2 = New System.Windows.Forms.Label
        Me.LbProc1 = New System.Windows.Forms.Label
        Me.LbCharge3 = New System.Windows.Forms.Label
        Me.LbCharge2 = New System.Windows.Forms.Label
        Me.LbCharge1 = New System.Windows.Forms.Label
        Me.LbProc6 = New System.Windows.Forms.Label
        Me.LbProc5 = New System.Windows.Forms.Label
        Me.LbProc4 = New System.Windows.Forms.Label
        Me.LbCharge6 = New System.Windows.Forms.Label
        Me.LbCharge5 = New System.Windows.Forms.Label
        Me.LbCharge4 = New System.Windows.Forms.Label
        Me.SpLineGor1 = New ZENTEVEL.spLineGor
        Me.SpLineVert1 = New ZENTEVEL.spLineVert
        Me.SpLineVert2 = New ZENTEVEL.spLineVert
        Me.SpLineVert3 = New ZENTEVEL.spLineVert
        Me.SpLineGor2 = New ZENTEVEL.spLineGor
        Me.SpLineGor3 = New ZENTEVEL.spLineGor
        Me.SpLineGor4 = New ZENTEVEL.spLineGor
        Me.SpLineGor5 = New ZENTEVEL.spLineGor
        Me.SpLineGor6 = New ZENTEVEL.spLineGor
        Me.CmCoPay = New ZENTEVEL.spCmbCoPay
        Me.BsLabel1 = New ZENTEVEL.BsLabel
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(254, 453)
        Me.BtCancel.TabIndex = 21
        '
        'BtSave
        '
        Me.BtSave.Location = New System.Drawing.Point(159, 453)
        Me.BtSave.TabIndex = 20
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(190, 355)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Amount"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxAmount
        '
        Me.TxAmount.ExcludeMaskFromValue = False
        Me.TxAmount.InputMask = "######0.00"
        Me.TxAmount.Location = New System.Drawing.Point(256, 355)
        Me.TxAmount.Name = "TxAmount"
        Me.TxAmount.Size = New System.Drawing.Size(70, 20)
        Me.TxAmount.TabIndex = 13
        Me.TxAmount.Text = "      0.00"
        Me.TxAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxAmount.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 10)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(340, 440)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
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
        Me.CmTransaction.Location = New System.Drawing.Point(105, 65)
        Me.CmTransaction.Name = "CmTransaction"
        Me.CmTransaction.Size = New System.Drawing.Size(140, 21)
        Me.CmTransaction.TabIndex = 3
        '
        'CmPayer
        '
        Me.CmPayer.AllowAddItem = False
        Me.CmPayer.AllowAllProviders = False
        Me.CmPayer.AllowDrop = True
        Me.CmPayer.AllowEditItem = False
        Me.CmPayer.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmPayer.IntegralHeight = False
        Me.CmPayer.Location = New System.Drawing.Point(105, 40)
        Me.CmPayer.Name = "CmPayer"
        Me.CmPayer.Size = New System.Drawing.Size(140, 21)
        Me.CmPayer.TabIndex = 2
        '
        'TxDate
        '
        Me.TxDate.ExcludeMaskFromValue = False
        Me.TxDate.Location = New System.Drawing.Point(105, 15)
        Me.TxDate.Name = "TxDate"
        Me.TxDate.Size = New System.Drawing.Size(75, 20)
        Me.TxDate.TabIndex = 1
        Me.TxDate.Text = "04/17/2004"
        Me.TxDate.Value = New Date(2004, 4, 17, 0, 6, 26, 625)
        '
        'TxAmountDue
        '
        Me.TxAmountDue.ExcludeMaskFromValue = False
        Me.TxAmountDue.InputMask = "######0.00"
        Me.TxAmountDue.Location = New System.Drawing.Point(256, 395)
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
        Me.Label1.Location = New System.Drawing.Point(190, 395)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Amount Due"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxTotal
        '
        Me.TxTotal.ExcludeMaskFromValue = False
        Me.TxTotal.InputMask = "######0.00"
        Me.TxTotal.Location = New System.Drawing.Point(256, 420)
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
        Me.Label2.Location = New System.Drawing.Point(190, 420)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Total"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbDate
        '
        Me.LbDate.Location = New System.Drawing.Point(15, 15)
        Me.LbDate.Name = "LbDate"
        Me.LbDate.Size = New System.Drawing.Size(40, 20)
        Me.LbDate.TabIndex = 0
        Me.LbDate.Text = "Date:"
        Me.LbDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbPayee
        '
        Me.LbPayee.Location = New System.Drawing.Point(15, 40)
        Me.LbPayee.Name = "LbPayee"
        Me.LbPayee.Size = New System.Drawing.Size(40, 20)
        Me.LbPayee.TabIndex = 0
        Me.LbPayee.Text = "Payer:"
        Me.LbPayee.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbTransaction
        '
        Me.LbTransaction.Location = New System.Drawing.Point(15, 65)
        Me.LbTransaction.Name = "LbTransaction"
        Me.LbTransaction.Size = New System.Drawing.Size(75, 20)
        Me.LbTransaction.TabIndex = 0
        Me.LbTransaction.Text = "Transaction:"
        Me.LbTransaction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbType
        '
        Me.LbType.Location = New System.Drawing.Point(15, 115)
        Me.LbType.Name = "LbType"
        Me.LbType.Size = New System.Drawing.Size(40, 20)
        Me.LbType.TabIndex = 0
        Me.LbType.Text = "Type:"
        Me.LbType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmType
        '
        Me.CmType.AllowAddItem = True
        Me.CmType.AllowAllProviders = False
        Me.CmType.AllowDrop = True
        Me.CmType.AllowEditItem = False
        Me.CmType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmType.IntegralHeight = False
        Me.CmType.Location = New System.Drawing.Point(105, 115)
        Me.CmType.Name = "CmType"
        Me.CmType.Size = New System.Drawing.Size(140, 21)
        Me.CmType.TabIndex = 5
        '
        'BsLabel2
        '
        Me.BsLabel2.Location = New System.Drawing.Point(15, 145)
        Me.BsLabel2.Name = "BsLabel2"
        Me.BsLabel2.Size = New System.Drawing.Size(50, 20)
        Me.BsLabel2.TabIndex = 0
        Me.BsLabel2.Text = "Check#"
        Me.BsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCheck
        '
        Me.TxCheck.Location = New System.Drawing.Point(105, 145)
        Me.TxCheck.MaxLength = 20
        Me.TxCheck.Name = "TxCheck"
        Me.TxCheck.Size = New System.Drawing.Size(140, 20)
        Me.TxCheck.TabIndex = 6
        Me.TxCheck.Text = ""
        '
        'TxDet1
        '
        Me.TxDet1.ExcludeMaskFromValue = False
        Me.TxDet1.InputMask = "######0.00"
        Me.TxDet1.Location = New System.Drawing.Point(256, 196)
        Me.TxDet1.Name = "TxDet1"
        Me.TxDet1.Size = New System.Drawing.Size(70, 20)
        Me.TxDet1.TabIndex = 7
        Me.TxDet1.Text = "      0.00"
        Me.TxDet1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDet1.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDet2
        '
        Me.TxDet2.ExcludeMaskFromValue = False
        Me.TxDet2.InputMask = "######0.00"
        Me.TxDet2.Location = New System.Drawing.Point(256, 221)
        Me.TxDet2.Name = "TxDet2"
        Me.TxDet2.Size = New System.Drawing.Size(70, 20)
        Me.TxDet2.TabIndex = 8
        Me.TxDet2.Text = "      0.00"
        Me.TxDet2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDet2.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDet3
        '
        Me.TxDet3.ExcludeMaskFromValue = False
        Me.TxDet3.InputMask = "######0.00"
        Me.TxDet3.Location = New System.Drawing.Point(256, 246)
        Me.TxDet3.Name = "TxDet3"
        Me.TxDet3.Size = New System.Drawing.Size(70, 20)
        Me.TxDet3.TabIndex = 9
        Me.TxDet3.Text = "      0.00"
        Me.TxDet3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDet3.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDet4
        '
        Me.TxDet4.ExcludeMaskFromValue = False
        Me.TxDet4.InputMask = "######0.00"
        Me.TxDet4.Location = New System.Drawing.Point(256, 271)
        Me.TxDet4.Name = "TxDet4"
        Me.TxDet4.Size = New System.Drawing.Size(70, 20)
        Me.TxDet4.TabIndex = 10
        Me.TxDet4.Text = "      0.00"
        Me.TxDet4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDet4.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDet5
        '
        Me.TxDet5.ExcludeMaskFromValue = False
        Me.TxDet5.InputMask = "######0.00"
        Me.TxDet5.Location = New System.Drawing.Point(256, 296)
        Me.TxDet5.Name = "TxDet5"
        Me.TxDet5.Size = New System.Drawing.Size(70, 20)
        Me.TxDet5.TabIndex = 11
        Me.TxDet5.Text = "      0.00"
        Me.TxDet5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDet5.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxDet6
        '
        Me.TxDet6.ExcludeMaskFromValue = False
        Me.TxDet6.InputMask = "######0.00"
        Me.TxDet6.Location = New System.Drawing.Point(256, 321)
        Me.TxDet6.Name = "TxDet6"
        Me.TxDet6.Size = New System.Drawing.Size(70, 20)
        Me.TxDet6.TabIndex = 12
        Me.TxDet6.Text = "      0.00"
        Me.TxDet6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxDet6.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'ChDetails
        '
        Me.ChDetails.Location = New System.Drawing.Point(25, 355)
        Me.ChDetails.Name = "ChDetails"
        Me.ChDetails.Size = New System.Drawing.Size(80, 15)
        Me.ChDetails.TabIndex = 22
        Me.ChDetails.Text = "&Edit Details"
        '
        'LbDoS1
        '
        Me.LbDoS1.AutoSize = True
        Me.LbDoS1.Location = New System.Drawing.Point(20, 200)
        Me.LbDoS1.Name = "LbDoS1"
        Me.LbDoS1.Size = New System.Drawing.Size(16, 13)
        Me.LbDoS1.TabIndex = 0
        Me.LbDoS1.Text = "---"
        Me.LbDoS1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDoS1.UseMnemonic = False
        '
        'LbDoS2
        '
        Me.LbDoS2.AutoSize = True
        Me.LbDoS2.Location = New System.Drawing.Point(20, 225)
        Me.LbDoS2.Name = "LbDoS2"
        Me.LbDoS2.Size = New System.Drawing.Size(16, 13)
        Me.LbDoS2.TabIndex = 0
        Me.LbDoS2.Text = "---"
        Me.LbDoS2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDoS2.UseMnemonic = False
        '
        'LbDoS3
        '
        Me.LbDoS3.AutoSize = True
        Me.LbDoS3.Location = New System.Drawing.Point(20, 250)
        Me.LbDoS3.Name = "LbDoS3"
        Me.LbDoS3.Size = New System.Drawing.Size(16, 13)
        Me.LbDoS3.TabIndex = 0
        Me.LbDoS3.Text = "---"
        Me.LbDoS3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDoS3.UseMnemonic = False
        '
        'LbDoS4
        '
        Me.LbDoS4.AutoSize = True
        Me.LbDoS4.Location = New System.Drawing.Point(20, 275)
        Me.LbDoS4.Name = "LbDoS4"
        Me.LbDoS4.Size = New System.Drawing.Size(16, 13)
        Me.LbDoS4.TabIndex = 0
        Me.LbDoS4.Text = "---"
        Me.LbDoS4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDoS4.UseMnemonic = False
        '
        'LbDoS5
        '
        Me.LbDoS5.AutoSize = True
        Me.LbDoS5.Location = New System.Drawing.Point(20, 300)
        Me.LbDoS5.Name = "LbDoS5"
        Me.LbDoS5.Size = New System.Drawing.Size(16, 13)
        Me.LbDoS5.TabIndex = 0
        Me.LbDoS5.Text = "---"
        Me.LbDoS5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDoS5.UseMnemonic = False
        '
        'LbDoS6
        '
        Me.LbDoS6.AutoSize = True
        Me.LbDoS6.Location = New System.Drawing.Point(20, 325)
        Me.LbDoS6.Name = "LbDoS6"
        Me.LbDoS6.Size = New System.Drawing.Size(16, 13)
        Me.LbDoS6.TabIndex = 0
        Me.LbDoS6.Text = "---"
        Me.LbDoS6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDoS6.UseMnemonic = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(20, 175)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(70, 20)
        Me.Button1.TabIndex = 0
        Me.Button1.TabStop = False
        Me.Button1.Text = "DoS"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(90, 175)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(95, 20)
        Me.Button2.TabIndex = 0
        Me.Button2.TabStop = False
        Me.Button2.Text = "Procedure"
        '
        'SpBox2
        '
        Me.SpBox2.Location = New System.Drawing.Point(15, 170)
        Me.SpBox2.Name = "SpBox2"
        Me.SpBox2.Size = New System.Drawing.Size(320, 215)
        Me.SpBox2.TabIndex = 38
        Me.SpBox2.TabStop = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(185, 175)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(70, 20)
        Me.Button3.TabIndex = 0
        Me.Button3.TabStop = False
        Me.Button3.Text = "Charge"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(255, 175)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(71, 20)
        Me.Button4.TabIndex = 0
        Me.Button4.TabStop = False
        Me.Button4.Text = "Details"
        '
        'LbProc3
        '
        Me.LbProc3.AutoSize = True
        Me.LbProc3.Location = New System.Drawing.Point(95, 250)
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
        Me.LbProc2.Location = New System.Drawing.Point(95, 225)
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
        Me.LbProc1.Location = New System.Drawing.Point(95, 200)
        Me.LbProc1.Name = "LbProc1"
        Me.LbProc1.Size = New System.Drawing.Size(16, 13)
        Me.LbProc1.TabIndex = 0
        Me.LbProc1.Text = "---"
        Me.LbProc1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbProc1.UseMnemonic = False
        '
        'LbCharge3
        '
        Me.LbCharge3.Location = New System.Drawing.Point(190, 250)
        Me.LbCharge3.Name = "LbCharge3"
        Me.LbCharge3.Size = New System.Drawing.Size(60, 16)
        Me.LbCharge3.TabIndex = 0
        Me.LbCharge3.Text = "---"
        Me.LbCharge3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbCharge3.UseMnemonic = False
        '
        'LbCharge2
        '
        Me.LbCharge2.Location = New System.Drawing.Point(190, 225)
        Me.LbCharge2.Name = "LbCharge2"
        Me.LbCharge2.Size = New System.Drawing.Size(60, 16)
        Me.LbCharge2.TabIndex = 0
        Me.LbCharge2.Text = "---"
        Me.LbCharge2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbCharge2.UseMnemonic = False
        '
        'LbCharge1
        '
        Me.LbCharge1.Location = New System.Drawing.Point(190, 200)
        Me.LbCharge1.Name = "LbCharge1"
        Me.LbCharge1.Size = New System.Drawing.Size(60, 16)
        Me.LbCharge1.TabIndex = 0
        Me.LbCharge1.Text = "---"
        Me.LbCharge1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbCharge1.UseMnemonic = False
        '
        'LbProc6
        '
        Me.LbProc6.AutoSize = True
        Me.LbProc6.Location = New System.Drawing.Point(95, 325)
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
        Me.LbProc5.Location = New System.Drawing.Point(95, 300)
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
        Me.LbProc4.Location = New System.Drawing.Point(95, 275)
        Me.LbProc4.Name = "LbProc4"
        Me.LbProc4.Size = New System.Drawing.Size(16, 13)
        Me.LbProc4.TabIndex = 0
        Me.LbProc4.Text = "---"
        Me.LbProc4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbProc4.UseMnemonic = False
        '
        'LbCharge6
        '
        Me.LbCharge6.Location = New System.Drawing.Point(190, 325)
        Me.LbCharge6.Name = "LbCharge6"
        Me.LbCharge6.Size = New System.Drawing.Size(60, 16)
        Me.LbCharge6.TabIndex = 0
        Me.LbCharge6.Text = "---"
        Me.LbCharge6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbCharge6.UseMnemonic = False
        '
        'LbCharge5
        '
        Me.LbCharge5.Location = New System.Drawing.Point(190, 300)
        Me.LbCharge5.Name = "LbCharge5"
        Me.LbCharge5.Size = New System.Drawing.Size(60, 16)
        Me.LbCharge5.TabIndex = 0
        Me.LbCharge5.Text = "---"
        Me.LbCharge5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbCharge5.UseMnemonic = False
        '
        'LbCharge4
        '
        Me.LbCharge4.Location = New System.Drawing.Point(190, 275)
        Me.LbCharge4.Name = "LbCharge4"
        Me.LbCharge4.Size = New System.Drawing.Size(60, 16)
        Me.LbCharge4.TabIndex = 0
        Me.LbCharge4.Text = "---"
        Me.LbCharge4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbCharge4.UseMnemonic = False
        '
        'SpLineGor1
        '
        Me.SpLineGor1.Location = New System.Drawing.Point(20, 218)
        Me.SpLineGor1.Name = "SpLineGor1"
        Me.SpLineGor1.Size = New System.Drawing.Size(310, 1)
        Me.SpLineGor1.TabIndex = 53
        '
        'SpLineVert1
        '
        Me.SpLineVert1.Location = New System.Drawing.Point(184, 188)
        Me.SpLineVert1.Name = "SpLineVert1"
        Me.SpLineVert1.Size = New System.Drawing.Size(1, 155)
        Me.SpLineVert1.TabIndex = 54
        '
        'SpLineVert2
        '
        Me.SpLineVert2.Location = New System.Drawing.Point(254, 188)
        Me.SpLineVert2.Name = "SpLineVert2"
        Me.SpLineVert2.Size = New System.Drawing.Size(1, 155)
        Me.SpLineVert2.TabIndex = 55
        '
        'SpLineVert3
        '
        Me.SpLineVert3.Location = New System.Drawing.Point(89, 188)
        Me.SpLineVert3.Name = "SpLineVert3"
        Me.SpLineVert3.Size = New System.Drawing.Size(1, 155)
        Me.SpLineVert3.TabIndex = 56
        '
        'SpLineGor2
        '
        Me.SpLineGor2.Location = New System.Drawing.Point(20, 243)
        Me.SpLineGor2.Name = "SpLineGor2"
        Me.SpLineGor2.Size = New System.Drawing.Size(310, 1)
        Me.SpLineGor2.TabIndex = 57
        '
        'SpLineGor3
        '
        Me.SpLineGor3.Location = New System.Drawing.Point(20, 268)
        Me.SpLineGor3.Name = "SpLineGor3"
        Me.SpLineGor3.Size = New System.Drawing.Size(310, 1)
        Me.SpLineGor3.TabIndex = 58
        '
        'SpLineGor4
        '
        Me.SpLineGor4.Location = New System.Drawing.Point(20, 293)
        Me.SpLineGor4.Name = "SpLineGor4"
        Me.SpLineGor4.Size = New System.Drawing.Size(310, 1)
        Me.SpLineGor4.TabIndex = 59
        '
        'SpLineGor5
        '
        Me.SpLineGor5.Location = New System.Drawing.Point(20, 318)
        Me.SpLineGor5.Name = "SpLineGor5"
        Me.SpLineGor5.Size = New System.Drawing.Size(310, 1)
        Me.SpLineGor5.TabIndex = 60
        '
        'SpLineGor6
        '
        Me.SpLineGor6.Location = New System.Drawing.Point(20, 343)
        Me.SpLineGor6.Name = "SpLineGor6"
        Me.SpLineGor6.Size = New System.Drawing.Size(310, 1)
        Me.SpLineGor6.TabIndex = 61
        '
        'CmCoPay
        '
        Me.CmCoPay.AllowAddItem = False
        Me.CmCoPay.AllowAllProviders = False
        Me.CmCoPay.AllowDrop = True
        Me.CmCoPay.AllowEditItem = False
        Me.CmCoPay.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmCoPay.IntegralHeight = False
        Me.CmCoPay.Location = New System.Drawing.Point(105, 90)
        Me.CmCoPay.Name = "CmCoPay"
        Me.CmCoPay.Size = New System.Drawing.Size(140, 21)
        Me.CmCoPay.TabIndex = 4
        '
        'BsLabel1
        '
        Me.BsLabel1.Location = New System.Drawing.Point(15, 90)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(60, 20)
        Me.BsLabel1.TabIndex = 63
        Me.BsLabel1.Text = "Co-Pay:"
        Me.BsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrTransactionsClaimEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(349, 483)
        Me.Controls.Add(Me.BsLabel1)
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
        Me.Controls.Add(Me.TxCheck)
        Me.Controls.Add(Me.BsLabel2)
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
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "FrTransactionsClaimEdit"
        Me.Text = "FrTransactionsClaimEdit"
        Me.Controls.SetChildIndex(Me.SpBox1, 0)
        Me.Controls.SetChildIndex(Me.SpBox2, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.TxAmount, 0)
        Me.Controls.SetChildIndex(Me.CmTransaction, 0)
        Me.Controls.SetChildIndex(Me.CmPayer, 0)
        Me.Controls.SetChildIndex(Me.TxDate, 0)
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtSave, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.TxAmountDue, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.TxTotal, 0)
        Me.Controls.SetChildIndex(Me.LbDate, 0)
        Me.Controls.SetChildIndex(Me.LbPayee, 0)
        Me.Controls.SetChildIndex(Me.LbTransaction, 0)
        Me.Controls.SetChildIndex(Me.LbType, 0)
        Me.Controls.SetChildIndex(Me.CmType, 0)
        Me.Controls.SetChildIndex(Me.BsLabel2, 0)
        Me.Controls.SetChildIndex(Me.TxCheck, 0)
        Me.Controls.SetChildIndex(Me.TxDet2, 0)
        Me.Controls.SetChildIndex(Me.TxDet3, 0)
        Me.Controls.SetChildIndex(Me.TxDet4, 0)
        Me.Controls.SetChildIndex(Me.TxDet5, 0)
        Me.Controls.SetChildIndex(Me.TxDet6, 0)
        Me.Controls.SetChildIndex(Me.ChDetails, 0)
        Me.Controls.SetChildIndex(Me.TxDet1, 0)
        Me.Controls.SetChildIndex(Me.Button2, 0)
        Me.Controls.SetChildIndex(Me.Button1, 0)
        Me.Controls.SetChildIndex(Me.LbDoS1, 0)
        Me.Controls.SetChildIndex(Me.LbDoS2, 0)
        Me.Controls.SetChildIndex(Me.LbDoS3, 0)
        Me.Controls.SetChildIndex(Me.LbDoS4, 0)
        Me.Controls.SetChildIndex(Me.LbDoS5, 0)
        Me.Controls.SetChildIndex(Me.LbDoS6, 0)
        Me.Controls.SetChildIndex(Me.Button3, 0)
        Me.Controls.SetChildIndex(Me.Button4, 0)
        Me.Controls.SetChildIndex(Me.LbProc1, 0)
        Me.Controls.SetChildIndex(Me.LbProc2, 0)
        Me.Controls.SetChildIndex(Me.LbProc3, 0)
        Me.Controls.SetChildIndex(Me.LbCharge1, 0)
        Me.Controls.SetChildIndex(Me.LbCharge2, 0)
        Me.Controls.SetChildIndex(Me.LbCharge3, 0)
        Me.Controls.SetChildIndex(Me.LbProc4, 0)
        Me.Controls.SetChildIndex(Me.LbProc5, 0)
        Me.Controls.SetChildIndex(Me.LbProc6, 0)
        Me.Controls.SetChildIndex(Me.LbCharge4, 0)
        Me.Controls.SetChildIndex(Me.LbCharge5, 0)
        Me.Controls.SetChildIndex(Me.LbCharge6, 0)
        Me.Controls.SetChildIndex(Me.SpLineVert1, 0)
        Me.Controls.SetChildIndex(Me.SpLineVert2, 0)
        Me.Controls.SetChildIndex(Me.SpLineVert3, 0)
        Me.Controls.SetChildIndex(Me.SpLineGor1, 0)
        Me.Controls.SetChildIndex(Me.SpLineGor2, 0)
        Me.Controls.SetChildIndex(Me.SpLineGor3, 0)
        Me.Controls.SetChildIndex(Me.SpLineGor4, 0)
        Me.Controls.SetChildIndex(Me.SpLineGor5, 0)
        Me.Controls.SetChildIndex(Me.SpLineGor6, 0)
        Me.Controls.SetChildIndex(Me.CmCoPay, 0)
        Me.Controls.SetChildIndex(Me.BsLabel1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
