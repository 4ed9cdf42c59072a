<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrOptions
    Inherits ZENTEVEL.bsFormEdit

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents TpMPMedi As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxPassword As System.Windows.Forms.TextBox
    Friend WithEvents TxAccountId As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrOptions))
        Me.TxRate1 = New ZENTEVEL.bsTextbox
        Me.BxInsurance = New ZENTEVEL.spBox
        Me.TxRate2 = New ZENTEVEL.bsTextbox
        Me.TxRate4 = New ZENTEVEL.bsTextbox
        Me.TxRate3 = New ZENTEVEL.bsTextbox
        Me.LbRate5 = New ZENTEVEL.BsLabel
        Me.LbRate4 = New ZENTEVEL.BsLabel
        Me.LbRate3 = New ZENTEVEL.BsLabel
        Me.LbRate2 = New ZENTEVEL.BsLabel
        Me.LbRate1 = New ZENTEVEL.BsLabel
        Me.TxRate5 = New ZENTEVEL.bsTextbox
        Me.LbInsurance = New ZENTEVEL.BsLabel
        Me.LbRate = New ZENTEVEL.BsLabel
        Me.BxPatients = New ZENTEVEL.spBox
        Me.LbPatients2 = New ZENTEVEL.BsLabel
        Me.TxNextPAN = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TbOptions = New ZENTEVEL.bsTabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TxAreaCode = New ZENTEVEL.bsMask.bsTxPhoneAreaCode
        Me.LbOther2 = New ZENTEVEL.BsLabel
        Me.LbOther = New ZENTEVEL.BsLabel
        Me.BxOther = New ZENTEVEL.spBox
        Me.LbPatients3 = New ZENTEVEL.BsLabel
        Me.ChIsPAN2 = New System.Windows.Forms.CheckBox
        Me.Lb1500B = New ZENTEVEL.BsLabel
        Me.ChHide1500SecClaim = New System.Windows.Forms.CheckBox
        Me.Lb1500 = New ZENTEVEL.BsLabel
        Me.Bx1500 = New ZENTEVEL.spBox
        Me.LbPatients = New ZENTEVEL.BsLabel
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.ChIsDisCheckPatient = New System.Windows.Forms.CheckBox
        Me.ChIsDiffClaims = New System.Windows.Forms.CheckBox
        Me.ChIsNPI2 = New System.Windows.Forms.CheckBox
        Me.ChIsSites = New System.Windows.Forms.CheckBox
        Me.BsLabel8 = New ZENTEVEL.BsLabel
        Me.SpBox5 = New ZENTEVEL.spBox
        Me.TxBackDays = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ChIsFuture = New System.Windows.Forms.CheckBox
        Me.ChIsBackBays = New System.Windows.Forms.CheckBox
        Me.BsLabel3 = New ZENTEVEL.BsLabel
        Me.SpBox3 = New ZENTEVEL.spBox
        Me.TpMPMedi = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxAccountId = New System.Windows.Forms.TextBox
        Me.TxPassword = New System.Windows.Forms.TextBox
        Me.TbOptions.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TpMPMedi.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(309, 331)
        Me.BtCancel.TabIndex = 92
        '
        'BtSave
        '
        Me.BtSave.Location = New System.Drawing.Point(214, 331)
        Me.BtSave.TabIndex = 91
        '
        'TxRate1
        '
        Me.TxRate1.IsGreenEmptyAlways = False
        Me.TxRate1.IsMandatory = False
        Me.TxRate1.Location = New System.Drawing.Point(90, 45)
        Me.TxRate1.MaxLength = 4
        Me.TxRate1.Name = "TxRate1"
        Me.TxRate1.Size = New System.Drawing.Size(55, 20)
        Me.TxRate1.TabIndex = 4
        '
        'BxInsurance
        '
        Me.BxInsurance.Location = New System.Drawing.Point(10, 20)
        Me.BxInsurance.Name = "BxInsurance"
        Me.BxInsurance.Size = New System.Drawing.Size(370, 55)
        Me.BxInsurance.TabIndex = 0
        Me.BxInsurance.TabStop = False
        '
        'TxRate2
        '
        Me.TxRate2.IsGreenEmptyAlways = False
        Me.TxRate2.IsMandatory = False
        Me.TxRate2.Location = New System.Drawing.Point(145, 45)
        Me.TxRate2.MaxLength = 4
        Me.TxRate2.Name = "TxRate2"
        Me.TxRate2.Size = New System.Drawing.Size(55, 20)
        Me.TxRate2.TabIndex = 6
        '
        'TxRate4
        '
        Me.TxRate4.IsGreenEmptyAlways = False
        Me.TxRate4.IsMandatory = False
        Me.TxRate4.Location = New System.Drawing.Point(255, 45)
        Me.TxRate4.MaxLength = 4
        Me.TxRate4.Name = "TxRate4"
        Me.TxRate4.Size = New System.Drawing.Size(55, 20)
        Me.TxRate4.TabIndex = 10
        '
        'TxRate3
        '
        Me.TxRate3.IsGreenEmptyAlways = False
        Me.TxRate3.IsMandatory = False
        Me.TxRate3.Location = New System.Drawing.Point(200, 45)
        Me.TxRate3.MaxLength = 4
        Me.TxRate3.Name = "TxRate3"
        Me.TxRate3.Size = New System.Drawing.Size(55, 20)
        Me.TxRate3.TabIndex = 8
        '
        'LbRate5
        '
        Me.LbRate5.Location = New System.Drawing.Point(315, 25)
        Me.LbRate5.Name = "LbRate5"
        Me.LbRate5.Size = New System.Drawing.Size(45, 15)
        Me.LbRate5.TabIndex = 0
        Me.LbRate5.Text = "5"
        Me.LbRate5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbRate4
        '
        Me.LbRate4.Location = New System.Drawing.Point(260, 25)
        Me.LbRate4.Name = "LbRate4"
        Me.LbRate4.Size = New System.Drawing.Size(45, 15)
        Me.LbRate4.TabIndex = 0
        Me.LbRate4.Text = "4"
        Me.LbRate4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbRate3
        '
        Me.LbRate3.Location = New System.Drawing.Point(205, 25)
        Me.LbRate3.Name = "LbRate3"
        Me.LbRate3.Size = New System.Drawing.Size(45, 15)
        Me.LbRate3.TabIndex = 0
        Me.LbRate3.Text = "3"
        Me.LbRate3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbRate2
        '
        Me.LbRate2.Location = New System.Drawing.Point(150, 25)
        Me.LbRate2.Name = "LbRate2"
        Me.LbRate2.Size = New System.Drawing.Size(45, 15)
        Me.LbRate2.TabIndex = 0
        Me.LbRate2.Text = "2"
        Me.LbRate2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbRate1
        '
        Me.LbRate1.Location = New System.Drawing.Point(95, 25)
        Me.LbRate1.Name = "LbRate1"
        Me.LbRate1.Size = New System.Drawing.Size(45, 15)
        Me.LbRate1.TabIndex = 0
        Me.LbRate1.Text = "1"
        Me.LbRate1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxRate5
        '
        Me.TxRate5.IsGreenEmptyAlways = False
        Me.TxRate5.IsMandatory = False
        Me.TxRate5.Location = New System.Drawing.Point(310, 45)
        Me.TxRate5.MaxLength = 4
        Me.TxRate5.Name = "TxRate5"
        Me.TxRate5.Size = New System.Drawing.Size(55, 20)
        Me.TxRate5.TabIndex = 12
        '
        'LbInsurance
        '
        Me.LbInsurance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbInsurance.ForeColor = System.Drawing.Color.DarkBlue
        Me.LbInsurance.Location = New System.Drawing.Point(20, 10)
        Me.LbInsurance.Name = "LbInsurance"
        Me.LbInsurance.Size = New System.Drawing.Size(65, 20)
        Me.LbInsurance.TabIndex = 0
        Me.LbInsurance.Text = "Insurance"
        Me.LbInsurance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbRate
        '
        Me.LbRate.Location = New System.Drawing.Point(20, 45)
        Me.LbRate.Name = "LbRate"
        Me.LbRate.Size = New System.Drawing.Size(65, 20)
        Me.LbRate.TabIndex = 0
        Me.LbRate.Text = "Rate Fields:"
        Me.LbRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BxPatients
        '
        Me.BxPatients.Location = New System.Drawing.Point(10, 90)
        Me.BxPatients.Name = "BxPatients"
        Me.BxPatients.Size = New System.Drawing.Size(370, 60)
        Me.BxPatients.TabIndex = 0
        Me.BxPatients.TabStop = False
        '
        'LbPatients2
        '
        Me.LbPatients2.Location = New System.Drawing.Point(20, 100)
        Me.LbPatients2.Name = "LbPatients2"
        Me.LbPatients2.Size = New System.Drawing.Size(90, 30)
        Me.LbPatients2.TabIndex = 0
        Me.LbPatients2.Text = "Next Patient Account Number"
        Me.LbPatients2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxNextPAN
        '
        Me.TxNextPAN.ExcludeMaskFromValue = False
        Me.TxNextPAN.InputMask = "########0"
        Me.TxNextPAN.Location = New System.Drawing.Point(115, 105)
        Me.TxNextPAN.Name = "TxNextPAN"
        Me.TxNextPAN.Size = New System.Drawing.Size(70, 20)
        Me.TxNextPAN.TabIndex = 21
        Me.TxNextPAN.Text = "        0"
        Me.TxNextPAN.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxNextPAN.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TbOptions
        '
        Me.TbOptions.Controls.Add(Me.TabPage1)
        Me.TbOptions.Controls.Add(Me.TabPage2)
        Me.TbOptions.Controls.Add(Me.TpMPMedi)
        Me.TbOptions.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TbOptions.HotTrack = True
        Me.TbOptions.Location = New System.Drawing.Point(5, 5)
        Me.TbOptions.Name = "TbOptions"
        Me.TbOptions.SelectedIndex = 0
        Me.TbOptions.Size = New System.Drawing.Size(395, 320)
        Me.TbOptions.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TbOptions.TabIndex = 32
        Me.TbOptions.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TxAreaCode)
        Me.TabPage1.Controls.Add(Me.LbOther2)
        Me.TabPage1.Controls.Add(Me.LbOther)
        Me.TabPage1.Controls.Add(Me.BxOther)
        Me.TabPage1.Controls.Add(Me.LbPatients3)
        Me.TabPage1.Controls.Add(Me.ChIsPAN2)
        Me.TabPage1.Controls.Add(Me.Lb1500B)
        Me.TabPage1.Controls.Add(Me.ChHide1500SecClaim)
        Me.TabPage1.Controls.Add(Me.Lb1500)
        Me.TabPage1.Controls.Add(Me.Bx1500)
        Me.TabPage1.Controls.Add(Me.LbPatients)
        Me.TabPage1.Controls.Add(Me.LbRate4)
        Me.TabPage1.Controls.Add(Me.LbRate3)
        Me.TabPage1.Controls.Add(Me.TxRate5)
        Me.TabPage1.Controls.Add(Me.LbRate1)
        Me.TabPage1.Controls.Add(Me.TxNextPAN)
        Me.TabPage1.Controls.Add(Me.TxRate2)
        Me.TabPage1.Controls.Add(Me.TxRate1)
        Me.TabPage1.Controls.Add(Me.LbRate2)
        Me.TabPage1.Controls.Add(Me.LbPatients2)
        Me.TabPage1.Controls.Add(Me.TxRate4)
        Me.TabPage1.Controls.Add(Me.LbInsurance)
        Me.TabPage1.Controls.Add(Me.LbRate)
        Me.TabPage1.Controls.Add(Me.TxRate3)
        Me.TabPage1.Controls.Add(Me.LbRate5)
        Me.TabPage1.Controls.Add(Me.BxInsurance)
        Me.TabPage1.Controls.Add(Me.BxPatients)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(387, 294)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "&Options"
        '
        'TxAreaCode
        '
        Me.TxAreaCode.ExcludeMaskFromValue = True
        Me.TxAreaCode.Location = New System.Drawing.Point(120, 250)
        Me.TxAreaCode.Name = "TxAreaCode"
        Me.TxAreaCode.Size = New System.Drawing.Size(35, 20)
        Me.TxAreaCode.TabIndex = 41
        Me.TxAreaCode.Text = "(   )"
        Me.TxAreaCode.Value = ""
        '
        'LbOther2
        '
        Me.LbOther2.Location = New System.Drawing.Point(20, 250)
        Me.LbOther2.Name = "LbOther2"
        Me.LbOther2.Size = New System.Drawing.Size(105, 20)
        Me.LbOther2.TabIndex = 0
        Me.LbOther2.Text = "Default Area Code"
        Me.LbOther2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbOther
        '
        Me.LbOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbOther.ForeColor = System.Drawing.Color.DarkBlue
        Me.LbOther.Location = New System.Drawing.Point(20, 225)
        Me.LbOther.Name = "LbOther"
        Me.LbOther.Size = New System.Drawing.Size(45, 20)
        Me.LbOther.TabIndex = 0
        Me.LbOther.Text = "Other"
        Me.LbOther.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BxOther
        '
        Me.BxOther.Location = New System.Drawing.Point(10, 235)
        Me.BxOther.Name = "BxOther"
        Me.BxOther.Size = New System.Drawing.Size(370, 50)
        Me.BxOther.TabIndex = 0
        Me.BxOther.TabStop = False
        '
        'LbPatients3
        '
        Me.LbPatients3.Location = New System.Drawing.Point(240, 125)
        Me.LbPatients3.Name = "LbPatients3"
        Me.LbPatients3.Size = New System.Drawing.Size(135, 15)
        Me.LbPatients3.TabIndex = 0
        Me.LbPatients3.Text = "in patient account number"
        Me.LbPatients3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChIsPAN2
        '
        Me.ChIsPAN2.Location = New System.Drawing.Point(225, 105)
        Me.ChIsPAN2.Name = "ChIsPAN2"
        Me.ChIsPAN2.Size = New System.Drawing.Size(135, 20)
        Me.ChIsPAN2.TabIndex = 22
        Me.ChIsPAN2.Text = "&Use First && Last name"
        Me.ChIsPAN2.UseVisualStyleBackColor = True
        '
        'Lb1500B
        '
        Me.Lb1500B.Location = New System.Drawing.Point(35, 195)
        Me.Lb1500B.Name = "Lb1500B"
        Me.Lb1500B.Size = New System.Drawing.Size(265, 20)
        Me.Lb1500B.TabIndex = 0
        Me.Lb1500B.Text = "***Secondary Claims*** on top of form"
        Me.Lb1500B.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChHide1500SecClaim
        '
        Me.ChHide1500SecClaim.Location = New System.Drawing.Point(20, 180)
        Me.ChHide1500SecClaim.Name = "ChHide1500SecClaim"
        Me.ChHide1500SecClaim.Size = New System.Drawing.Size(346, 17)
        Me.ChHide1500SecClaim.TabIndex = 30
        Me.ChHide1500SecClaim.Text = "When printing secondary claims, do not print "
        Me.ChHide1500SecClaim.UseVisualStyleBackColor = True
        '
        'Lb1500
        '
        Me.Lb1500.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Lb1500.ForeColor = System.Drawing.Color.DarkBlue
        Me.Lb1500.Location = New System.Drawing.Point(20, 155)
        Me.Lb1500.Name = "Lb1500"
        Me.Lb1500.Size = New System.Drawing.Size(70, 20)
        Me.Lb1500.TabIndex = 0
        Me.Lb1500.Text = "1500 Form"
        Me.Lb1500.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bx1500
        '
        Me.Bx1500.Location = New System.Drawing.Point(10, 165)
        Me.Bx1500.Name = "Bx1500"
        Me.Bx1500.Size = New System.Drawing.Size(370, 60)
        Me.Bx1500.TabIndex = 0
        Me.Bx1500.TabStop = False
        '
        'LbPatients
        '
        Me.LbPatients.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbPatients.ForeColor = System.Drawing.Color.DarkBlue
        Me.LbPatients.Location = New System.Drawing.Point(20, 80)
        Me.LbPatients.Name = "LbPatients"
        Me.LbPatients.Size = New System.Drawing.Size(55, 20)
        Me.LbPatients.TabIndex = 0
        Me.LbPatients.Text = "Patients"
        Me.LbPatients.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ChIsDisCheckPatient)
        Me.TabPage2.Controls.Add(Me.ChIsDiffClaims)
        Me.TabPage2.Controls.Add(Me.ChIsNPI2)
        Me.TabPage2.Controls.Add(Me.ChIsSites)
        Me.TabPage2.Controls.Add(Me.BsLabel8)
        Me.TabPage2.Controls.Add(Me.SpBox5)
        Me.TabPage2.Controls.Add(Me.TxBackDays)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.ChIsFuture)
        Me.TabPage2.Controls.Add(Me.ChIsBackBays)
        Me.TabPage2.Controls.Add(Me.BsLabel3)
        Me.TabPage2.Controls.Add(Me.SpBox3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(387, 294)
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Text = "&Data"
        '
        'ChIsDisCheckPatient
        '
        Me.ChIsDisCheckPatient.AutoSize = True
        Me.ChIsDisCheckPatient.Location = New System.Drawing.Point(20, 195)
        Me.ChIsDisCheckPatient.Name = "ChIsDisCheckPatient"
        Me.ChIsDisCheckPatient.Size = New System.Drawing.Size(345, 17)
        Me.ChIsDisCheckPatient.TabIndex = 13
        Me.ChIsDisCheckPatient.Text = "P&atient Database: Allow saving with uncompleted mandatory fields"
        '
        'ChIsDiffClaims
        '
        Me.ChIsDiffClaims.AutoSize = True
        Me.ChIsDiffClaims.Location = New System.Drawing.Point(20, 175)
        Me.ChIsDiffClaims.Name = "ChIsDiffClaims"
        Me.ChIsDiffClaims.Size = New System.Drawing.Size(211, 17)
        Me.ChIsDiffClaims.TabIndex = 12
        Me.ChIsDiffClaims.Text = "D&on't Consolidate Claims when Printing"
        '
        'ChIsNPI2
        '
        Me.ChIsNPI2.AutoSize = True
        Me.ChIsNPI2.Location = New System.Drawing.Point(20, 155)
        Me.ChIsNPI2.Name = "ChIsNPI2"
        Me.ChIsNPI2.Size = New System.Drawing.Size(125, 17)
        Me.ChIsNPI2.TabIndex = 11
        Me.ChIsNPI2.Text = "&The New NPI Format"
        '
        'ChIsSites
        '
        Me.ChIsSites.AutoSize = True
        Me.ChIsSites.Location = New System.Drawing.Point(20, 135)
        Me.ChIsSites.Name = "ChIsSites"
        Me.ChIsSites.Size = New System.Drawing.Size(116, 17)
        Me.ChIsSites.TabIndex = 10
        Me.ChIsSites.Text = "&Add fields for Sites"
        '
        'BsLabel8
        '
        Me.BsLabel8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel8.ForeColor = System.Drawing.Color.DarkBlue
        Me.BsLabel8.Location = New System.Drawing.Point(20, 110)
        Me.BsLabel8.Name = "BsLabel8"
        Me.BsLabel8.Size = New System.Drawing.Size(65, 20)
        Me.BsLabel8.TabIndex = 0
        Me.BsLabel8.Text = "Extended"
        Me.BsLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox5
        '
        Me.SpBox5.Location = New System.Drawing.Point(10, 120)
        Me.SpBox5.Name = "SpBox5"
        Me.SpBox5.Size = New System.Drawing.Size(370, 105)
        Me.SpBox5.TabIndex = 0
        Me.SpBox5.TabStop = False
        '
        'TxBackDays
        '
        Me.TxBackDays.ExcludeMaskFromValue = False
        Me.TxBackDays.InputMask = "#####0"
        Me.TxBackDays.Location = New System.Drawing.Point(240, 58)
        Me.TxBackDays.MaxLength = 5
        Me.TxBackDays.Name = "TxBackDays"
        Me.TxBackDays.Size = New System.Drawing.Size(45, 20)
        Me.TxBackDays.TabIndex = 4
        Me.TxBackDays.Text = "     0"
        Me.TxBackDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxBackDays.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(290, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "days"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChIsFuture
        '
        Me.ChIsFuture.AutoSize = True
        Me.ChIsFuture.Location = New System.Drawing.Point(25, 40)
        Me.ChIsFuture.Name = "ChIsFuture"
        Me.ChIsFuture.Size = New System.Drawing.Size(195, 17)
        Me.ChIsFuture.TabIndex = 2
        Me.ChIsFuture.Text = "Do not allow &future Date of Service"
        '
        'ChIsBackBays
        '
        Me.ChIsBackBays.AutoSize = True
        Me.ChIsBackBays.Location = New System.Drawing.Point(25, 60)
        Me.ChIsBackBays.Name = "ChIsBackBays"
        Me.ChIsBackBays.Size = New System.Drawing.Size(214, 17)
        Me.ChIsBackBays.TabIndex = 3
        Me.ChIsBackBays.Text = "Do &not allow Date of Service older than"
        '
        'BsLabel3
        '
        Me.BsLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BsLabel3.ForeColor = System.Drawing.Color.DarkBlue
        Me.BsLabel3.Location = New System.Drawing.Point(20, 10)
        Me.BsLabel3.Name = "BsLabel3"
        Me.BsLabel3.Size = New System.Drawing.Size(105, 20)
        Me.BsLabel3.TabIndex = 0
        Me.BsLabel3.Text = "Dates validation"
        Me.BsLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox3
        '
        Me.SpBox3.Location = New System.Drawing.Point(10, 20)
        Me.SpBox3.Name = "SpBox3"
        Me.SpBox3.Size = New System.Drawing.Size(370, 90)
        Me.SpBox3.TabIndex = 0
        Me.SpBox3.TabStop = False
        '
        'TpMPMedi
        '
        Me.TpMPMedi.Controls.Add(Me.GroupBox1)
        Me.TpMPMedi.Location = New System.Drawing.Point(4, 22)
        Me.TpMPMedi.Name = "TpMPMedi"
        Me.TpMPMedi.Padding = New System.Windows.Forms.Padding(3)
        Me.TpMPMedi.Size = New System.Drawing.Size(387, 294)
        Me.TpMPMedi.TabIndex = 3
        Me.TpMPMedi.Text = "MPMedi"
        Me.TpMPMedi.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxPassword)
        Me.GroupBox1.Controls.Add(Me.TxAccountId)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(375, 107)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "MPMedi Login"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Account Id:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Password:"
        '
        'TxAccountId
        '
        Me.TxAccountId.Location = New System.Drawing.Point(88, 32)
        Me.TxAccountId.Name = "TxAccountId"
        Me.TxAccountId.Size = New System.Drawing.Size(165, 20)
        Me.TxAccountId.TabIndex = 2
        '
        'TxPassword
        '
        Me.TxPassword.Location = New System.Drawing.Point(88, 62)
        Me.TxPassword.Name = "TxPassword"
        Me.TxPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxPassword.Size = New System.Drawing.Size(165, 20)
        Me.TxPassword.TabIndex = 3
        '
        'FrOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(404, 359)
        Me.Controls.Add(Me.TbOptions)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "FrOptions"
        Me.Text = "Options"
        Me.Controls.SetChildIndex(Me.TbOptions, 0)
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtSave, 0)
        Me.TbOptions.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TpMPMedi.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ChIsDisCheckPatient As System.Windows.Forms.CheckBox
    Friend WithEvents ChIsDiffClaims As System.Windows.Forms.CheckBox
    Friend WithEvents ChIsNPI2 As System.Windows.Forms.CheckBox
    Friend WithEvents TxAreaCode As ZENTEVEL.bsMask.bsTxPhoneAreaCode
    Friend WithEvents LbOther2 As ZENTEVEL.BsLabel
    Friend WithEvents LbOther As ZENTEVEL.BsLabel
    Friend WithEvents BxOther As ZENTEVEL.spBox
    Friend WithEvents ChIsSites As System.Windows.Forms.CheckBox
    Friend WithEvents BsLabel8 As ZENTEVEL.BsLabel
    Friend WithEvents SpBox5 As ZENTEVEL.spBox
    Friend WithEvents ChIsPAN2 As System.Windows.Forms.CheckBox
    Friend WithEvents LbPatients3 As ZENTEVEL.BsLabel
    Friend WithEvents Bx1500 As ZENTEVEL.spBox
    Friend WithEvents Lb1500B As ZENTEVEL.BsLabel
    Friend WithEvents ChHide1500SecClaim As System.Windows.Forms.CheckBox
    Friend WithEvents Lb1500 As ZENTEVEL.BsLabel
    Friend WithEvents TxRate1 As ZENTEVEL.bsTextbox
    Friend WithEvents BxInsurance As ZENTEVEL.spBox
    Friend WithEvents LbRate5 As ZENTEVEL.BsLabel
    Friend WithEvents LbRate4 As ZENTEVEL.BsLabel
    Friend WithEvents LbRate3 As ZENTEVEL.BsLabel
    Friend WithEvents LbRate2 As ZENTEVEL.BsLabel
    Friend WithEvents LbRate1 As ZENTEVEL.BsLabel
    Friend WithEvents TxRate2 As ZENTEVEL.bsTextbox
    Friend WithEvents TxRate4 As ZENTEVEL.bsTextbox
    Friend WithEvents TxRate3 As ZENTEVEL.bsTextbox
    Friend WithEvents TxRate5 As ZENTEVEL.bsTextbox
    Friend WithEvents LbInsurance As ZENTEVEL.BsLabel
    Friend WithEvents LbRate As ZENTEVEL.BsLabel
    Friend WithEvents BxPatients As ZENTEVEL.spBox
    Friend WithEvents LbPatients2 As ZENTEVEL.BsLabel
    Friend WithEvents TxNextPAN As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents TbOptions As ZENTEVEL.bsTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents SpBox3 As ZENTEVEL.spBox
    Friend WithEvents BsLabel3 As ZENTEVEL.BsLabel
    Friend WithEvents TxBackDays As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ChIsFuture As System.Windows.Forms.CheckBox
    Friend WithEvents ChIsBackBays As System.Windows.Forms.CheckBox
    Friend WithEvents LbPatients As ZENTEVEL.BsLabel
End Class
