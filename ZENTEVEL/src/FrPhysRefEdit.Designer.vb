Partial Class FrPhysRefEdit
    Inherits bsFormEdit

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

    Friend WithEvents CmLicenseType As spCmbLicenseType
    Friend WithEvents TxProvNPI As bsTextbox
    Friend WithEvents LbNPI As BsLabel
    Friend WithEvents Lb2 As BsLabel
    Friend WithEvents Label1 As BsLabel
    Friend WithEvents Label2 As BsLabel
    Friend WithEvents Label3 As BsLabel
    Friend WithEvents Label4 As BsLabel
    Friend WithEvents Label6 As BsLabel
    Friend WithEvents Label7 As BsLabel
    Friend WithEvents Label8 As BsLabel
    Friend WithEvents Label9 As BsLabel
    Friend WithEvents TxCity As bsTextbox
    Friend WithEvents Label13 As ZENTEVEL.BsLabel
    Friend WithEvents TxAddress1 As ZENTEVEL.bsTextbox
    Friend WithEvents TxAddress2 As ZENTEVEL.bsTextbox
    Friend WithEvents TxMiddleName As ZENTEVEL.bsTextbox
    Friend WithEvents TxFirstName As ZENTEVEL.bsTextbox
    Friend WithEvents TxLicense As ZENTEVEL.bsTextbox
    Friend WithEvents TxCode As ZENTEVEL.bsTextbox
    Friend WithEvents Label10 As ZENTEVEL.BsLabel
    Friend WithEvents CmStates As ZENTEVEL.spCmbStates
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents SpBox2 As ZENTEVEL.spBox
    Friend WithEvents TxPhone As ZENTEVEL.bsMask.bsTxPhoneExt
    Friend WithEvents TxFax As ZENTEVEL.bsMask.bsTxPhone
    Friend WithEvents TxCell As ZENTEVEL.bsMask.bsTxPhone
    Friend WithEvents TxZip As ZENTEVEL.spLookUpZipCodeControl
    Friend WithEvents LbTitle As ZENTEVEL.BsLabel
    Friend WithEvents TxTitle As ZENTEVEL.bsTextbox
    Friend WithEvents TxLastName As ZENTEVEL.bsTextbox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrPhysRefEdit))
        Me.TxLastName = New ZENTEVEL.bsTextbox
        Me.Lb2 = New ZENTEVEL.BsLabel
        Me.TxMiddleName = New ZENTEVEL.bsTextbox
        Me.Label2 = New ZENTEVEL.BsLabel
        Me.TxFirstName = New ZENTEVEL.bsTextbox
        Me.Label1 = New ZENTEVEL.BsLabel
        Me.Label9 = New ZENTEVEL.BsLabel
        Me.Label8 = New ZENTEVEL.BsLabel
        Me.Label7 = New ZENTEVEL.BsLabel
        Me.Label6 = New ZENTEVEL.BsLabel
        Me.TxAddress1 = New ZENTEVEL.bsTextbox
        Me.Label4 = New ZENTEVEL.BsLabel
        Me.TxCity = New ZENTEVEL.bsTextbox
        Me.Label3 = New ZENTEVEL.BsLabel
        Me.TxLicense = New ZENTEVEL.bsTextbox
        Me.TxCode = New ZENTEVEL.bsTextbox
        Me.Label13 = New ZENTEVEL.BsLabel
        Me.CmStates = New ZENTEVEL.spCmbStates
        Me.TxAddress2 = New ZENTEVEL.bsTextbox
        Me.Label10 = New ZENTEVEL.BsLabel
        Me.TxPhone = New ZENTEVEL.bsMask.bsTxPhoneExt
        Me.TxFax = New ZENTEVEL.bsMask.bsTxPhone
        Me.TxCell = New ZENTEVEL.bsMask.bsTxPhone
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.SpBox2 = New ZENTEVEL.spBox
        Me.TxZip = New ZENTEVEL.spLookUpZipCodeControl
        Me.LbTitle = New ZENTEVEL.BsLabel
        Me.TxTitle = New ZENTEVEL.bsTextbox
        Me.TxProvNPI = New ZENTEVEL.bsTextbox
        Me.LbNPI = New ZENTEVEL.BsLabel
        Me.CmLicenseType = New ZENTEVEL.spCmbLicenseType
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(364, 336)
        Me.BtCancel.TabIndex = 92
        '
        'BtSave
        '
        Me.BtSave.Location = New System.Drawing.Point(269, 336)
        Me.BtSave.TabIndex = 91
        '
        'TxLastName
        '
        Me.TxLastName.IsGreenEmptyAlways = False
        Me.TxLastName.IsMandatory = False
        Me.TxLastName.Location = New System.Drawing.Point(95, 40)
        Me.TxLastName.MaxLength = 30
        Me.TxLastName.Name = "TxLastName"
        Me.TxLastName.Size = New System.Drawing.Size(180, 20)
        Me.TxLastName.TabIndex = 2
        '
        'Lb2
        '
        Me.Lb2.Location = New System.Drawing.Point(15, 40)
        Me.Lb2.Name = "Lb2"
        Me.Lb2.Size = New System.Drawing.Size(65, 20)
        Me.Lb2.TabIndex = 0
        Me.Lb2.Text = "Last Name:"
        Me.Lb2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxMiddleName
        '
        Me.TxMiddleName.IsGreenEmptyAlways = False
        Me.TxMiddleName.IsMandatory = False
        Me.TxMiddleName.Location = New System.Drawing.Point(255, 65)
        Me.TxMiddleName.MaxLength = 30
        Me.TxMiddleName.Name = "TxMiddleName"
        Me.TxMiddleName.Size = New System.Drawing.Size(20, 20)
        Me.TxMiddleName.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(230, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "MI:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxFirstName
        '
        Me.TxFirstName.IsGreenEmptyAlways = False
        Me.TxFirstName.IsMandatory = False
        Me.TxFirstName.Location = New System.Drawing.Point(95, 65)
        Me.TxFirstName.MaxLength = 30
        Me.TxFirstName.Name = "TxFirstName"
        Me.TxFirstName.Size = New System.Drawing.Size(130, 20)
        Me.TxFirstName.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "First Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(250, 250)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 20)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Cell:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(250, 225)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(30, 20)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Fax:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(250, 200)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 20)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Phone:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(15, 255)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Zip:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxAddress1
        '
        Me.TxAddress1.IsGreenEmptyAlways = False
        Me.TxAddress1.IsMandatory = False
        Me.TxAddress1.Location = New System.Drawing.Point(95, 200)
        Me.TxAddress1.MaxLength = 30
        Me.TxAddress1.Name = "TxAddress1"
        Me.TxAddress1.Size = New System.Drawing.Size(135, 20)
        Me.TxAddress1.TabIndex = 21
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 280)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "City:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCity
        '
        Me.TxCity.IsGreenEmptyAlways = False
        Me.TxCity.IsMandatory = False
        Me.TxCity.Location = New System.Drawing.Point(95, 275)
        Me.TxCity.MaxLength = 30
        Me.TxCity.Name = "TxCity"
        Me.TxCity.Size = New System.Drawing.Size(135, 20)
        Me.TxCity.TabIndex = 24
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 200)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Address:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxLicense
        '
        Me.TxLicense.IsGreenEmptyAlways = False
        Me.TxLicense.IsMandatory = False
        Me.TxLicense.Location = New System.Drawing.Point(245, 115)
        Me.TxLicense.MaxLength = 37
        Me.TxLicense.Name = "TxLicense"
        Me.TxLicense.Size = New System.Drawing.Size(100, 20)
        Me.TxLicense.TabIndex = 7
        '
        'TxCode
        '
        Me.TxCode.IsGreenEmptyAlways = False
        Me.TxCode.IsMandatory = False
        Me.TxCode.Location = New System.Drawing.Point(95, 15)
        Me.TxCode.MaxLength = 30
        Me.TxCode.Name = "TxCode"
        Me.TxCode.Size = New System.Drawing.Size(60, 20)
        Me.TxCode.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(15, 15)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(65, 20)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "ID Code:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.CmStates.Location = New System.Drawing.Point(95, 300)
        Me.CmStates.Name = "CmStates"
        Me.CmStates.Size = New System.Drawing.Size(50, 21)
        Me.CmStates.TabIndex = 25
        '
        'TxAddress2
        '
        Me.TxAddress2.IsGreenEmptyAlways = False
        Me.TxAddress2.IsMandatory = False
        Me.TxAddress2.Location = New System.Drawing.Point(95, 225)
        Me.TxAddress2.MaxLength = 30
        Me.TxAddress2.Name = "TxAddress2"
        Me.TxAddress2.Size = New System.Drawing.Size(135, 20)
        Me.TxAddress2.TabIndex = 22
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(15, 300)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 20)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "State:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxPhone
        '
        Me.TxPhone.ExcludeMaskFromValue = False
        Me.TxPhone.Location = New System.Drawing.Point(310, 200)
        Me.TxPhone.Name = "TxPhone"
        Me.TxPhone.Size = New System.Drawing.Size(135, 20)
        Me.TxPhone.TabIndex = 26
        Me.TxPhone.Text = "(   )    -     ext      "
        Me.TxPhone.Value = ""
        '
        'TxFax
        '
        Me.TxFax.ExcludeMaskFromValue = False
        Me.TxFax.Location = New System.Drawing.Point(310, 225)
        Me.TxFax.Name = "TxFax"
        Me.TxFax.Size = New System.Drawing.Size(85, 20)
        Me.TxFax.TabIndex = 27
        Me.TxFax.Text = "(   )    -    "
        Me.TxFax.Value = ""
        '
        'TxCell
        '
        Me.TxCell.ExcludeMaskFromValue = False
        Me.TxCell.Location = New System.Drawing.Point(310, 250)
        Me.TxCell.Name = "TxCell"
        Me.TxCell.Size = New System.Drawing.Size(85, 20)
        Me.TxCell.TabIndex = 28
        Me.TxCell.Text = "(   )    -    "
        Me.TxCell.Value = ""
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 190)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(450, 140)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'SpBox2
        '
        Me.SpBox2.Location = New System.Drawing.Point(5, 5)
        Me.SpBox2.Name = "SpBox2"
        Me.SpBox2.Size = New System.Drawing.Size(450, 175)
        Me.SpBox2.TabIndex = 0
        Me.SpBox2.TabStop = False
        '
        'TxZip
        '
        Me.TxZip.IsGreenEmptyAlways = False
        Me.TxZip.IsMandatory = False
        Me.TxZip.IsReadOnly = False
        Me.TxZip.Location = New System.Drawing.Point(95, 250)
        Me.TxZip.Name = "TxZip"
        Me.TxZip.Size = New System.Drawing.Size(135, 20)
        Me.TxZip.TabIndex = 23
        Me.TxZip.TextExt = ""
        Me.TxZip.Value = 0
        '
        'LbTitle
        '
        Me.LbTitle.Location = New System.Drawing.Point(15, 90)
        Me.LbTitle.Name = "LbTitle"
        Me.LbTitle.Size = New System.Drawing.Size(30, 20)
        Me.LbTitle.TabIndex = 0
        Me.LbTitle.Text = "Title:"
        Me.LbTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxTitle
        '
        Me.TxTitle.IsGreenEmptyAlways = False
        Me.TxTitle.IsMandatory = False
        Me.TxTitle.Location = New System.Drawing.Point(95, 90)
        Me.TxTitle.MaxLength = 30
        Me.TxTitle.Name = "TxTitle"
        Me.TxTitle.Size = New System.Drawing.Size(60, 20)
        Me.TxTitle.TabIndex = 5
        '
        'TxProvNPI
        '
        Me.TxProvNPI.IsGreenEmptyAlways = False
        Me.TxProvNPI.IsMandatory = False
        Me.TxProvNPI.Location = New System.Drawing.Point(95, 145)
        Me.TxProvNPI.MaxLength = 20
        Me.TxProvNPI.Name = "TxProvNPI"
        Me.TxProvNPI.Size = New System.Drawing.Size(160, 20)
        Me.TxProvNPI.TabIndex = 9
        '
        'LbNPI
        '
        Me.LbNPI.Location = New System.Drawing.Point(15, 145)
        Me.LbNPI.Name = "LbNPI"
        Me.LbNPI.Size = New System.Drawing.Size(65, 20)
        Me.LbNPI.TabIndex = 0
        Me.LbNPI.Text = "NPI:"
        Me.LbNPI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmLicenseType
        '
        Me.CmLicenseType.AllowAddItem = False
        Me.CmLicenseType.AllowAllProviders = False
        Me.CmLicenseType.AllowDrop = True
        Me.CmLicenseType.AllowEditItem = False
        Me.CmLicenseType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmLicenseType.IntegralHeight = False
        Me.CmLicenseType.IsGreenEmptyAlways = False
        Me.CmLicenseType.IsMandatory = False
        Me.CmLicenseType.Location = New System.Drawing.Point(95, 115)
        Me.CmLicenseType.MaxDropDownItems = 50
        Me.CmLicenseType.Name = "CmLicenseType"
        Me.CmLicenseType.Size = New System.Drawing.Size(135, 21)
        Me.CmLicenseType.TabIndex = 6
        '
        'FrPhysRefEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(459, 364)
        Me.Controls.Add(Me.CmLicenseType)
        Me.Controls.Add(Me.TxProvNPI)
        Me.Controls.Add(Me.LbNPI)
        Me.Controls.Add(Me.LbTitle)
        Me.Controls.Add(Me.TxTitle)
        Me.Controls.Add(Me.TxZip)
        Me.Controls.Add(Me.TxFirstName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxLicense)
        Me.Controls.Add(Me.TxLastName)
        Me.Controls.Add(Me.Lb2)
        Me.Controls.Add(Me.TxMiddleName)
        Me.Controls.Add(Me.TxCode)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SpBox2)
        Me.Controls.Add(Me.TxCell)
        Me.Controls.Add(Me.TxCity)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxPhone)
        Me.Controls.Add(Me.TxAddress1)
        Me.Controls.Add(Me.TxAddress2)
        Me.Controls.Add(Me.TxFax)
        Me.Controls.Add(Me.CmStates)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "FrPhysRefEdit"
        Me.Controls.SetChildIndex(Me.SpBox1, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.CmStates, 0)
        Me.Controls.SetChildIndex(Me.TxFax, 0)
        Me.Controls.SetChildIndex(Me.TxAddress2, 0)
        Me.Controls.SetChildIndex(Me.TxAddress1, 0)
        Me.Controls.SetChildIndex(Me.TxPhone, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.TxCity, 0)
        Me.Controls.SetChildIndex(Me.TxCell, 0)
        Me.Controls.SetChildIndex(Me.SpBox2, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.TxCode, 0)
        Me.Controls.SetChildIndex(Me.TxMiddleName, 0)
        Me.Controls.SetChildIndex(Me.Lb2, 0)
        Me.Controls.SetChildIndex(Me.TxLastName, 0)
        Me.Controls.SetChildIndex(Me.TxLicense, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.TxFirstName, 0)
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtSave, 0)
        Me.Controls.SetChildIndex(Me.TxZip, 0)
        Me.Controls.SetChildIndex(Me.TxTitle, 0)
        Me.Controls.SetChildIndex(Me.LbTitle, 0)
        Me.Controls.SetChildIndex(Me.LbNPI, 0)
        Me.Controls.SetChildIndex(Me.TxProvNPI, 0)
        Me.Controls.SetChildIndex(Me.CmLicenseType, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
