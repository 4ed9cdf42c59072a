<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrFacilityEdit
    Inherits ZENTEVEL.bsFormEdit

    Friend WithEvents LbCommercial As System.Windows.Forms.Label
    Friend WithEvents TxCommercial As System.Windows.Forms.TextBox
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrFacilityEdit))
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxFax = New ZENTEVEL.bsMask.bsTxPhone()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxPhone = New ZENTEVEL.bsMask.bsTxPhone()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxCity = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxAddress = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxBlueId = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxMedicare = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxMedicaId = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxFacility = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxCode = New System.Windows.Forms.TextBox()
        Me.SpBox1 = New ZENTEVEL.spBox()
        Me.CmServPl = New ZENTEVEL.spCmbServPl()
        Me.SpBox2 = New ZENTEVEL.spBox()
        Me.CmStates = New ZENTEVEL.spCmbStates()
        Me.TxZip = New ZENTEVEL.spLookUpZipCodeControl()
        Me.TxFacNPI = New ZENTEVEL.bsTextbox()
        Me.LbNPI = New BsLabel()
        Me.LbCommercial = New System.Windows.Forms.Label()
        Me.TxCommercial = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(294, 397)
        Me.BtCancel.TabIndex = 92
        '
        'BtSave
        '
        Me.BtSave.Location = New System.Drawing.Point(199, 397)
        Me.BtSave.TabIndex = 91
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(15, 212)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(90, 20)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Place of Service:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(15, 362)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(35, 20)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Fax:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxFax
        '
        Me.TxFax.ExcludeMaskFromValue = False
        Me.TxFax.Location = New System.Drawing.Point(110, 362)
        Me.TxFax.MaxLength = 30
        Me.TxFax.Name = "TxFax"
        Me.TxFax.Size = New System.Drawing.Size(85, 20)
        Me.TxFax.TabIndex = 13
        Me.TxFax.Text = "(   )    -    "
        Me.TxFax.Value = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(15, 337)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 20)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Phone:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxPhone
        '
        Me.TxPhone.ExcludeMaskFromValue = False
        Me.TxPhone.Location = New System.Drawing.Point(110, 337)
        Me.TxPhone.MaxLength = 30
        Me.TxPhone.Name = "TxPhone"
        Me.TxPhone.Size = New System.Drawing.Size(85, 20)
        Me.TxPhone.TabIndex = 12
        Me.TxPhone.Text = "(   )    -    "
        Me.TxPhone.Value = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(15, 262)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 20)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Zip:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(15, 312)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 20)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "State:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(15, 287)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 20)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "City:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCity
        '
        Me.TxCity.Location = New System.Drawing.Point(110, 287)
        Me.TxCity.MaxLength = 30
        Me.TxCity.Name = "TxCity"
        Me.TxCity.Size = New System.Drawing.Size(165, 20)
        Me.TxCity.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(15, 237)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Address:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxAddress
        '
        Me.TxAddress.Location = New System.Drawing.Point(110, 237)
        Me.TxAddress.MaxLength = 55
        Me.TxAddress.Name = "TxAddress"
        Me.TxAddress.Size = New System.Drawing.Size(265, 20)
        Me.TxAddress.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 160)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 20)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Blue Shield ID:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxBlueId
        '
        Me.TxBlueId.Location = New System.Drawing.Point(110, 160)
        Me.TxBlueId.MaxLength = 37
        Me.TxBlueId.Name = "TxBlueId"
        Me.TxBlueId.Size = New System.Drawing.Size(101, 20)
        Me.TxBlueId.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 135)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Medicare ID:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxMedicare
        '
        Me.TxMedicare.Location = New System.Drawing.Point(110, 135)
        Me.TxMedicare.MaxLength = 37
        Me.TxMedicare.Name = "TxMedicare"
        Me.TxMedicare.Size = New System.Drawing.Size(101, 20)
        Me.TxMedicare.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 110)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Medicaid ID:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxMedicaId
        '
        Me.TxMedicaId.Location = New System.Drawing.Point(110, 110)
        Me.TxMedicaId.MaxLength = 37
        Me.TxMedicaId.Name = "TxMedicaId"
        Me.TxMedicaId.Size = New System.Drawing.Size(101, 20)
        Me.TxMedicaId.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Facility:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxFacility
        '
        Me.TxFacility.Location = New System.Drawing.Point(110, 35)
        Me.TxFacility.MaxLength = 30
        Me.TxFacility.Name = "TxFacility"
        Me.TxFacility.Size = New System.Drawing.Size(180, 20)
        Me.TxFacility.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Code:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCode
        '
        Me.TxCode.Location = New System.Drawing.Point(110, 10)
        Me.TxCode.MaxLength = 30
        Me.TxCode.Name = "TxCode"
        Me.TxCode.Size = New System.Drawing.Size(45, 20)
        Me.TxCode.TabIndex = 1
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 5)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(380, 191)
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
        Me.CmServPl.Location = New System.Drawing.Point(110, 212)
        Me.CmServPl.Name = "CmServPl"
        Me.CmServPl.Size = New System.Drawing.Size(50, 21)
        Me.CmServPl.TabIndex = 7
        '
        'SpBox2
        '
        Me.SpBox2.Location = New System.Drawing.Point(5, 202)
        Me.SpBox2.Name = "SpBox2"
        Me.SpBox2.Size = New System.Drawing.Size(380, 190)
        Me.SpBox2.TabIndex = 0
        Me.SpBox2.TabStop = False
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
        Me.CmStates.Location = New System.Drawing.Point(110, 312)
        Me.CmStates.Name = "CmStates"
        Me.CmStates.Size = New System.Drawing.Size(50, 21)
        Me.CmStates.TabIndex = 11
        '
        'TxZip
        '
        Me.TxZip.IsGreenEmptyAlways = False
        Me.TxZip.IsMandatory = False
        Me.TxZip.IsReadOnly = False
        Me.TxZip.Location = New System.Drawing.Point(110, 262)
        Me.TxZip.Name = "TxZip"
        Me.TxZip.Size = New System.Drawing.Size(115, 20)
        Me.TxZip.TabIndex = 9
        Me.TxZip.TextExt = ""
        Me.TxZip.Value = 0
        '
        'TxFacNPI
        '
        Me.TxFacNPI.IsGreenEmptyAlways = False
        Me.TxFacNPI.IsMandatory = False
        Me.TxFacNPI.Location = New System.Drawing.Point(110, 60)
        Me.TxFacNPI.MaxLength = 20
        Me.TxFacNPI.Name = "TxFacNPI"
        Me.TxFacNPI.Size = New System.Drawing.Size(135, 20)
        Me.TxFacNPI.TabIndex = 3
        '
        'LbNPI
        '
        Me.LbNPI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbNPI.Location = New System.Drawing.Point(15, 60)
        Me.LbNPI.Name = "LbNPI"
        Me.LbNPI.Size = New System.Drawing.Size(65, 20)
        Me.LbNPI.TabIndex = 107
        Me.LbNPI.Text = "NPI:"
        Me.LbNPI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbCommercial
        '
        Me.LbCommercial.Location = New System.Drawing.Point(15, 85)
        Me.LbCommercial.Name = "LbCommercial"
        Me.LbCommercial.Size = New System.Drawing.Size(89, 20)
        Me.LbCommercial.TabIndex = 108
        Me.LbCommercial.Text = "Commercial ID:"
        Me.LbCommercial.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCommercial
        '
        Me.TxCommercial.Location = New System.Drawing.Point(110, 85)
        Me.TxCommercial.MaxLength = 37
        Me.TxCommercial.Name = "TxCommercial"
        Me.TxCommercial.Size = New System.Drawing.Size(101, 20)
        Me.TxCommercial.TabIndex = 109
        '
        'FrFacilityEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(389, 425)
        Me.Controls.Add(Me.LbCommercial)
        Me.Controls.Add(Me.TxCommercial)
        Me.Controls.Add(Me.TxFacNPI)
        Me.Controls.Add(Me.LbNPI)
        Me.Controls.Add(Me.TxZip)
        Me.Controls.Add(Me.CmStates)
        Me.Controls.Add(Me.CmServPl)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxBlueId)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TxMedicare)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxMedicaId)
        Me.Controls.Add(Me.TxFacility)
        Me.Controls.Add(Me.TxCode)
        Me.Controls.Add(Me.TxPhone)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TxCity)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TxAddress)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TxFax)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.SpBox1)
        Me.Controls.Add(Me.SpBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "FrFacilityEdit"
        Me.Text = "FrFacilityEdit"
        Me.Controls.SetChildIndex(Me.SpBox2, 0)
        Me.Controls.SetChildIndex(Me.SpBox1, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.TxFax, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.TxAddress, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.Controls.SetChildIndex(Me.TxCity, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.TxPhone, 0)
        Me.Controls.SetChildIndex(Me.TxCode, 0)
        Me.Controls.SetChildIndex(Me.TxFacility, 0)
        Me.Controls.SetChildIndex(Me.TxMedicaId, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.TxMedicare, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.TxBlueId, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.CmServPl, 0)
        Me.Controls.SetChildIndex(Me.CmStates, 0)
        Me.Controls.SetChildIndex(Me.TxZip, 0)
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtSave, 0)
        Me.Controls.SetChildIndex(Me.LbNPI, 0)
        Me.Controls.SetChildIndex(Me.TxFacNPI, 0)
        Me.Controls.SetChildIndex(Me.TxCommercial, 0)
        Me.Controls.SetChildIndex(Me.LbCommercial, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TxFacNPI As ZENTEVEL.bsTextbox
    Friend WithEvents LbNPI As BsLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TxFax As ZENTEVEL.bsMask.bsTxPhone
    Friend WithEvents TxPhone As ZENTEVEL.bsMask.bsTxPhone
    Friend WithEvents TxCity As System.Windows.Forms.TextBox
    Friend WithEvents TxAddress As System.Windows.Forms.TextBox
    Friend WithEvents TxBlueId As System.Windows.Forms.TextBox
    Friend WithEvents TxMedicare As System.Windows.Forms.TextBox
    Friend WithEvents TxMedicaId As System.Windows.Forms.TextBox
    Friend WithEvents TxFacility As System.Windows.Forms.TextBox
    Friend WithEvents TxCode As System.Windows.Forms.TextBox
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents CmServPl As ZENTEVEL.spCmbServPl
    Friend WithEvents SpBox2 As ZENTEVEL.spBox
    Friend WithEvents CmStates As ZENTEVEL.spCmbStates
    Friend WithEvents TxZip As ZENTEVEL.spLookUpZipCodeControl
End Class
