<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrSuperBill
    Inherits ZENTEVEL.bsFormRf

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrSuperBill))
    Me.BtOk = New ZENTEVEL.bsBtOk
    Me.BtCancel = New ZENTEVEL.bsBtClose
    Me.Bx1 = New ZENTEVEL.spBox
    Me.Label6 = New System.Windows.Forms.Label
    Me.RbProviderInfo = New ZENTEVEL.BsRadioButton
    Me.RbCompanyInfo = New ZENTEVEL.BsRadioButton
    Me.Label1 = New System.Windows.Forms.Label
    Me.Bx2 = New ZENTEVEL.spBox
    Me.ChIsNewPatient = New System.Windows.Forms.CheckBox
    Me.Label3 = New System.Windows.Forms.Label
    Me.Bx3 = New ZENTEVEL.spBox
    Me.RbLastVisit = New ZENTEVEL.BsRadioButton
    Me.RbSelected = New ZENTEVEL.BsRadioButton
    Me.LbOnly15Select = New System.Windows.Forms.Label
    Me.ChIsPatientBalanceDue = New System.Windows.Forms.CheckBox
    Me.LbOptions = New System.Windows.Forms.Label
    Me.Bx4 = New ZENTEVEL.spBox
    Me.RbIsPrintLastVisit = New ZENTEVEL.BsRadioButton
    Me.RbIsPrintAllPriorVisits = New ZENTEVEL.BsRadioButton
    Me.Grid1 = New ZENTEVEL.bsGrid
    Me.Grid2 = New ZENTEVEL.bsGrid
    Me.Label2 = New System.Windows.Forms.Label
    Me.TxSelected = New ZENTEVEL.bsMask.bsDecimalTextBox
    Me.ChIsAppDate = New System.Windows.Forms.CheckBox
    Me.RbGroups = New ZENTEVEL.BsRadioButton
    Me.ChVisits = New ZENTEVEL.BsCheckBox
    CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.Grid2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'BtOk
    '
    Me.BtOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
    Me.BtOk.DialogResult = System.Windows.Forms.DialogResult.None
    Me.BtOk.Hint = ""
    Me.BtOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtOk.Location = New System.Drawing.Point(390, 495)
    Me.BtOk.Name = "BtOk"
    Me.BtOk.Size = New System.Drawing.Size(90, 25)
    Me.BtOk.TabIndex = 91
    Me.BtOk.Text = "&OK"
    Me.BtOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'BtCancel
    '
    Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
    Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.BtCancel.Hint = ""
    Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtCancel.Location = New System.Drawing.Point(480, 495)
    Me.BtCancel.Name = "BtCancel"
    Me.BtCancel.Size = New System.Drawing.Size(90, 25)
    Me.BtCancel.TabIndex = 92
    Me.BtCancel.Text = "&Close"
    Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Bx1
    '
    Me.Bx1.Location = New System.Drawing.Point(5, 10)
    Me.Bx1.Name = "Bx1"
    Me.Bx1.Size = New System.Drawing.Size(565, 45)
    Me.Bx1.TabIndex = 0
    Me.Bx1.TabStop = False
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
    Me.Label6.ForeColor = System.Drawing.Color.DarkBlue
    Me.Label6.Location = New System.Drawing.Point(15, 5)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(62, 13)
    Me.Label6.TabIndex = 0
    Me.Label6.Text = " Heading "
    '
    'RbProviderInfo
    '
    Me.RbProviderInfo.AutoCheck = False
    Me.RbProviderInfo.AutoSize = True
    Me.RbProviderInfo.Location = New System.Drawing.Point(15, 25)
    Me.RbProviderInfo.Name = "RbProviderInfo"
    Me.RbProviderInfo.Size = New System.Drawing.Size(88, 17)
    Me.RbProviderInfo.TabIndex = 1
    Me.RbProviderInfo.TabStop = True
    Me.RbProviderInfo.Text = "Provider Info"
    Me.RbProviderInfo.UseVisualStyleBackColor = True
    '
    'RbCompanyInfo
    '
    Me.RbCompanyInfo.AutoCheck = False
    Me.RbCompanyInfo.AutoSize = True
    Me.RbCompanyInfo.Location = New System.Drawing.Point(115, 25)
    Me.RbCompanyInfo.Name = "RbCompanyInfo"
    Me.RbCompanyInfo.Size = New System.Drawing.Size(93, 17)
    Me.RbCompanyInfo.TabIndex = 2
    Me.RbCompanyInfo.TabStop = True
    Me.RbCompanyInfo.Text = "Company Info"
    Me.RbCompanyInfo.UseVisualStyleBackColor = True
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
    Me.Label1.ForeColor = System.Drawing.Color.DarkBlue
    Me.Label1.Location = New System.Drawing.Point(15, 60)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(61, 13)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = " Patients "
    '
    'Bx2
    '
    Me.Bx2.Location = New System.Drawing.Point(5, 65)
    Me.Bx2.Name = "Bx2"
    Me.Bx2.Size = New System.Drawing.Size(565, 45)
    Me.Bx2.TabIndex = 0
    Me.Bx2.TabStop = False
    '
    'ChIsNewPatient
    '
    Me.ChIsNewPatient.AutoSize = True
    Me.ChIsNewPatient.Location = New System.Drawing.Point(15, 85)
    Me.ChIsNewPatient.Name = "ChIsNewPatient"
    Me.ChIsNewPatient.Size = New System.Drawing.Size(84, 17)
    Me.ChIsNewPatient.TabIndex = 11
    Me.ChIsNewPatient.Text = "New Patient"
    Me.ChIsNewPatient.UseVisualStyleBackColor = True
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
    Me.Label3.ForeColor = System.Drawing.Color.DarkBlue
    Me.Label3.Location = New System.Drawing.Point(15, 115)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(163, 13)
    Me.Label3.TabIndex = 0
    Me.Label3.Text = " Diagnosis and Procedures "
    '
    'Bx3
    '
    Me.Bx3.Location = New System.Drawing.Point(5, 120)
    Me.Bx3.Name = "Bx3"
    Me.Bx3.Size = New System.Drawing.Size(565, 275)
    Me.Bx3.TabIndex = 0
    Me.Bx3.TabStop = False
    '
    'RbLastVisit
    '
    Me.RbLastVisit.AutoCheck = False
    Me.RbLastVisit.AutoSize = True
    Me.RbLastVisit.Location = New System.Drawing.Point(15, 135)
    Me.RbLastVisit.Name = "RbLastVisit"
    Me.RbLastVisit.Size = New System.Drawing.Size(67, 17)
    Me.RbLastVisit.TabIndex = 21
    Me.RbLastVisit.TabStop = True
    Me.RbLastVisit.Text = "Last Visit"
    Me.RbLastVisit.UseVisualStyleBackColor = True
    '
    'RbSelected
    '
    Me.RbSelected.AutoCheck = False
    Me.RbSelected.AutoSize = True
    Me.RbSelected.Location = New System.Drawing.Point(91, 135)
    Me.RbSelected.Name = "RbSelected"
    Me.RbSelected.Size = New System.Drawing.Size(66, 17)
    Me.RbSelected.TabIndex = 22
    Me.RbSelected.TabStop = True
    Me.RbSelected.Text = "Selected"
    Me.RbSelected.UseVisualStyleBackColor = True
    '
    'LbOnly15Select
    '
    Me.LbOnly15Select.AutoSize = True
    Me.LbOnly15Select.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
    Me.LbOnly15Select.Location = New System.Drawing.Point(405, 135)
    Me.LbOnly15Select.Name = "LbOnly15Select"
    Me.LbOnly15Select.Size = New System.Drawing.Size(152, 13)
    Me.LbOnly15Select.TabIndex = 0
    Me.LbOnly15Select.Text = "Can only Select 15 codes"
    '
    'ChIsPatientBalanceDue
    '
    Me.ChIsPatientBalanceDue.AutoSize = True
    Me.ChIsPatientBalanceDue.Location = New System.Drawing.Point(15, 465)
    Me.ChIsPatientBalanceDue.Name = "ChIsPatientBalanceDue"
    Me.ChIsPatientBalanceDue.Size = New System.Drawing.Size(147, 17)
    Me.ChIsPatientBalanceDue.TabIndex = 33
    Me.ChIsPatientBalanceDue.Text = "Print Patient Balance Due"
    Me.ChIsPatientBalanceDue.UseVisualStyleBackColor = True
    '
    'LbOptions
    '
    Me.LbOptions.AutoSize = True
    Me.LbOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
    Me.LbOptions.ForeColor = System.Drawing.Color.DarkBlue
    Me.LbOptions.Location = New System.Drawing.Point(15, 400)
    Me.LbOptions.Name = "LbOptions"
    Me.LbOptions.Size = New System.Drawing.Size(58, 13)
    Me.LbOptions.TabIndex = 0
    Me.LbOptions.Text = " Options "
    '
    'Bx4
    '
    Me.Bx4.Location = New System.Drawing.Point(5, 405)
    Me.Bx4.Name = "Bx4"
    Me.Bx4.Size = New System.Drawing.Size(565, 85)
    Me.Bx4.TabIndex = 0
    Me.Bx4.TabStop = False
    '
    'RbIsPrintLastVisit
    '
    Me.RbIsPrintLastVisit.AutoCheck = False
    Me.RbIsPrintLastVisit.AutoSize = True
    Me.RbIsPrintLastVisit.Location = New System.Drawing.Point(28, 439)
    Me.RbIsPrintLastVisit.Name = "RbIsPrintLastVisit"
    Me.RbIsPrintLastVisit.Size = New System.Drawing.Size(92, 17)
    Me.RbIsPrintLastVisit.TabIndex = 31
    Me.RbIsPrintLastVisit.TabStop = True
    Me.RbIsPrintLastVisit.Text = "Print Last Visit"
    Me.RbIsPrintLastVisit.UseVisualStyleBackColor = True
    '
    'RbIsPrintAllPriorVisits
    '
    Me.RbIsPrintAllPriorVisits.AutoCheck = False
    Me.RbIsPrintAllPriorVisits.AutoSize = True
    Me.RbIsPrintAllPriorVisits.Location = New System.Drawing.Point(133, 439)
    Me.RbIsPrintAllPriorVisits.Name = "RbIsPrintAllPriorVisits"
    Me.RbIsPrintAllPriorVisits.Size = New System.Drawing.Size(113, 17)
    Me.RbIsPrintAllPriorVisits.TabIndex = 32
    Me.RbIsPrintAllPriorVisits.TabStop = True
    Me.RbIsPrintAllPriorVisits.Text = "Print All Prior Visits"
    Me.RbIsPrintAllPriorVisits.UseVisualStyleBackColor = True
    '
    'Grid1
    '
    Me.Grid1.AllowUserToAddRows = False
    Me.Grid1.AllowUserToDeleteRows = False
    Me.Grid1.AllowUserToOrderColumns = True
    Me.Grid1.AllowUserToResizeRows = False
    Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
    Me.Grid1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Grid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.Grid1.IsReadOnly = False
    Me.Grid1.Location = New System.Drawing.Point(10, 155)
    Me.Grid1.MultiSelect = False
    Me.Grid1.Name = "Grid1"
    Me.Grid1.ReadOnly = True
    Me.Grid1.RowHeadersVisible = False
    Me.Grid1.RowTemplate.Height = 18
    Me.Grid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.Grid1.ShowCellToolTips = False
    Me.Grid1.Size = New System.Drawing.Size(320, 210)
    Me.Grid1.TabIndex = 24
    '
    'Grid2
    '
    Me.Grid2.AllowUserToAddRows = False
    Me.Grid2.AllowUserToDeleteRows = False
    Me.Grid2.AllowUserToOrderColumns = True
    Me.Grid2.AllowUserToResizeRows = False
    Me.Grid2.BackgroundColor = System.Drawing.SystemColors.Window
    Me.Grid2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Grid2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.Grid2.IsReadOnly = False
    Me.Grid2.Location = New System.Drawing.Point(340, 155)
    Me.Grid2.MultiSelect = False
    Me.Grid2.Name = "Grid2"
    Me.Grid2.ReadOnly = True
    Me.Grid2.RowHeadersVisible = False
    Me.Grid2.RowTemplate.Height = 18
    Me.Grid2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.Grid2.ShowCellToolTips = False
    Me.Grid2.Size = New System.Drawing.Size(220, 210)
    Me.Grid2.TabIndex = 93
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
    Me.Label2.Location = New System.Drawing.Point(10, 375)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(328, 13)
    Me.Label2.TabIndex = 94
    Me.Label2.Text = "To select Multiple codes, hold the Ctrl key as you click on the codes"
    '
    'TxSelected
    '
    Me.TxSelected.ExcludeMaskFromValue = False
    Me.TxSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
    Me.TxSelected.InputMask = "####0"
    Me.TxSelected.Location = New System.Drawing.Point(500, 370)
    Me.TxSelected.MaxLength = 4
    Me.TxSelected.Name = "TxSelected"
    Me.TxSelected.ReadOnly = True
    Me.TxSelected.Size = New System.Drawing.Size(60, 20)
    Me.TxSelected.TabIndex = 0
    Me.TxSelected.TabStop = False
    Me.TxSelected.Text = "    0"
    Me.TxSelected.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.TxSelected.Value = New Decimal(New Integer() {0, 0, 0, 0})
    '
    'ChIsAppDate
    '
    Me.ChIsAppDate.AutoSize = True
    Me.ChIsAppDate.Location = New System.Drawing.Point(236, 465)
    Me.ChIsAppDate.Name = "ChIsAppDate"
    Me.ChIsAppDate.Size = New System.Drawing.Size(138, 17)
    Me.ChIsAppDate.TabIndex = 95
    Me.ChIsAppDate.Text = "Print Appointment Date"
    Me.ChIsAppDate.UseVisualStyleBackColor = True
    Me.ChIsAppDate.Visible = False
    '
    'RbGroups
    '
    Me.RbGroups.AutoCheck = False
    Me.RbGroups.AutoSize = True
    Me.RbGroups.Location = New System.Drawing.Point(166, 135)
    Me.RbGroups.Name = "RbGroups"
    Me.RbGroups.Size = New System.Drawing.Size(59, 17)
    Me.RbGroups.TabIndex = 96
    Me.RbGroups.TabStop = True
    Me.RbGroups.Text = "Groups"
    Me.RbGroups.UseVisualStyleBackColor = True
    '
    'ChVisits
    '
    Me.ChVisits.AutoSize = True
    Me.ChVisits.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
    Me.ChVisits.Location = New System.Drawing.Point(15, 416)
    Me.ChVisits.Name = "ChVisits"
    Me.ChVisits.Size = New System.Drawing.Size(56, 17)
    Me.ChVisits.TabIndex = 97
    Me.ChVisits.Text = "Visits"
    Me.ChVisits.UseVisualStyleBackColor = True
    '
    'FrSuperBill
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.BtCancel
    Me.ClientSize = New System.Drawing.Size(575, 524)
    Me.Controls.Add(Me.ChVisits)
    Me.Controls.Add(Me.RbGroups)
    Me.Controls.Add(Me.ChIsAppDate)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Grid2)
    Me.Controls.Add(Me.Grid1)
    Me.Controls.Add(Me.RbIsPrintAllPriorVisits)
    Me.Controls.Add(Me.RbIsPrintLastVisit)
    Me.Controls.Add(Me.ChIsPatientBalanceDue)
    Me.Controls.Add(Me.LbOptions)
    Me.Controls.Add(Me.Bx4)
    Me.Controls.Add(Me.LbOnly15Select)
    Me.Controls.Add(Me.RbSelected)
    Me.Controls.Add(Me.RbLastVisit)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.ChIsNewPatient)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.Bx2)
    Me.Controls.Add(Me.RbCompanyInfo)
    Me.Controls.Add(Me.RbProviderInfo)
    Me.Controls.Add(Me.TxSelected)
    Me.Controls.Add(Me.Label6)
    Me.Controls.Add(Me.BtCancel)
    Me.Controls.Add(Me.BtOk)
    Me.Controls.Add(Me.Bx1)
    Me.Controls.Add(Me.Bx3)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "FrSuperBill"
    CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.Grid2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents BtOk As ZENTEVEL.bsBtOk
  Friend WithEvents BtCancel As ZENTEVEL.bsBtClose
  Friend WithEvents Bx1 As ZENTEVEL.spBox
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents RbProviderInfo As ZENTEVEL.BsRadioButton
  Friend WithEvents RbCompanyInfo As ZENTEVEL.BsRadioButton
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Bx2 As ZENTEVEL.spBox
  Friend WithEvents ChIsNewPatient As System.Windows.Forms.CheckBox
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Bx3 As ZENTEVEL.spBox
  Friend WithEvents RbLastVisit As ZENTEVEL.BsRadioButton
  Friend WithEvents RbSelected As ZENTEVEL.BsRadioButton
  Friend WithEvents LbOnly15Select As System.Windows.Forms.Label
  Friend WithEvents ChIsPatientBalanceDue As System.Windows.Forms.CheckBox
  Friend WithEvents LbOptions As System.Windows.Forms.Label
  Friend WithEvents Bx4 As ZENTEVEL.spBox
  Friend WithEvents RbIsPrintLastVisit As ZENTEVEL.BsRadioButton
  Friend WithEvents RbIsPrintAllPriorVisits As ZENTEVEL.BsRadioButton
  Friend WithEvents Grid1 As ZENTEVEL.bsGrid
  Friend WithEvents Grid2 As ZENTEVEL.bsGrid
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents TxSelected As ZENTEVEL.bsMask.bsDecimalTextBox
  Friend WithEvents ChIsAppDate As System.Windows.Forms.CheckBox
  Friend WithEvents RbGroups As ZENTEVEL.BsRadioButton
  Friend WithEvents ChVisits As ZENTEVEL.BsCheckBox
End Class
