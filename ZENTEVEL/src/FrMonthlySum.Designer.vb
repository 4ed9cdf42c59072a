Partial Class FrMonthlySum
    Inherits bsFormRf

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents RbPatGroups As System.Windows.Forms.RadioButton
    Friend WithEvents RbProvider As System.Windows.Forms.RadioButton
    Friend WithEvents CmPatGroup As spCmbPatGroup
    Friend WithEvents BtCancel As bsBtCancel
    Friend WithEvents BtOk As bsBtOk
    Friend WithEvents SpBox1 As spBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmProvider As spCmbProvider
    Friend WithEvents TxYearFrom As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents CmMonthFrom As System.Windows.Forms.ComboBox
    Friend WithEvents TxYearYTD As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents ChPrimaryPayments As ZENTEVEL.BsCheckBox
    Friend WithEvents ChSecondaryPayments As ZENTEVEL.BsCheckBox
    Friend WithEvents ChPatientPay As ZENTEVEL.BsCheckBox
    Friend WithEvents ChAdjustments As ZENTEVEL.BsCheckBox
    Friend WithEvents ChCoPay As ZENTEVEL.BsCheckBox
    Friend WithEvents ChRefund As ZENTEVEL.BsCheckBox
    Friend WithEvents ChDeductible As ZENTEVEL.BsCheckBox
    Friend WithEvents ChVisits As ZENTEVEL.BsCheckBox
    Friend WithEvents ChNewPatients As ZENTEVEL.BsCheckBox
    Friend WithEvents CmMonthYTD As System.Windows.Forms.ComboBox


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrMonthlySum))
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.BtOk = New ZENTEVEL.bsBtOk
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.CmProvider = New ZENTEVEL.spCmbProvider
        Me.TxYearYTD = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.TxYearFrom = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.CmMonthYTD = New System.Windows.Forms.ComboBox
        Me.CmMonthFrom = New System.Windows.Forms.ComboBox
        Me.RbPatGroups = New System.Windows.Forms.RadioButton
        Me.RbProvider = New System.Windows.Forms.RadioButton
        Me.CmPatGroup = New ZENTEVEL.spCmbPatGroup
        Me.ChPrimaryPayments = New ZENTEVEL.BsCheckBox
        Me.ChSecondaryPayments = New ZENTEVEL.BsCheckBox
        Me.ChPatientPay = New ZENTEVEL.BsCheckBox
        Me.ChAdjustments = New ZENTEVEL.BsCheckBox
        Me.ChCoPay = New ZENTEVEL.BsCheckBox
        Me.ChRefund = New ZENTEVEL.BsCheckBox
        Me.ChDeductible = New ZENTEVEL.BsCheckBox
        Me.ChVisits = New ZENTEVEL.BsCheckBox
        Me.ChNewPatients = New ZENTEVEL.BsCheckBox
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(175, 385)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 91
        Me.BtCancel.Text = "&Cancel"
        Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtOk
        '
        Me.BtOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtOk.Hint = ""
        Me.BtOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtOk.Location = New System.Drawing.Point(80, 385)
        Me.BtOk.Name = "BtOk"
        Me.BtOk.Size = New System.Drawing.Size(90, 25)
        Me.BtOk.TabIndex = 90
        Me.BtOk.Text = "&OK"
        Me.BtOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 5)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(260, 375)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(65, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Month"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(35, 345)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 20)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Year to Date"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmProvider
        '
        Me.CmProvider.AllowAddItem = False
        Me.CmProvider.AllowAllProviders = True
        Me.CmProvider.AllowDrop = True
        Me.CmProvider.AllowEditItem = False
        Me.CmProvider.AutoValue = False
        Me.CmProvider.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmProvider.IntegralHeight = False
        Me.CmProvider.IsGreenEmptyAlways = False
        Me.CmProvider.IsMandatory = False
        Me.CmProvider.Location = New System.Drawing.Point(115, 50)
        Me.CmProvider.Name = "CmProvider"
        Me.CmProvider.OrderByName = False
        Me.CmProvider.Size = New System.Drawing.Size(121, 21)
        Me.CmProvider.TabIndex = 5
        '
        'TxYearYTD
        '
        Me.TxYearYTD.ExcludeMaskFromValue = False
        Me.TxYearYTD.InputMask = "####0"
        Me.TxYearYTD.Location = New System.Drawing.Point(165, 345)
        Me.TxYearYTD.MaxLength = 4
        Me.TxYearYTD.Name = "TxYearYTD"
        Me.TxYearYTD.Size = New System.Drawing.Size(40, 20)
        Me.TxYearYTD.TabIndex = 18
        Me.TxYearYTD.Text = "    0"
        Me.TxYearYTD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxYearYTD.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TxYearFrom
        '
        Me.TxYearFrom.ExcludeMaskFromValue = False
        Me.TxYearFrom.InputMask = "####0"
        Me.TxYearFrom.Location = New System.Drawing.Point(160, 20)
        Me.TxYearFrom.MaxLength = 4
        Me.TxYearFrom.Name = "TxYearFrom"
        Me.TxYearFrom.Size = New System.Drawing.Size(40, 20)
        Me.TxYearFrom.TabIndex = 2
        Me.TxYearFrom.Text = "    0"
        Me.TxYearFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxYearFrom.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'CmMonthYTD
        '
        Me.CmMonthYTD.Location = New System.Drawing.Point(115, 345)
        Me.CmMonthYTD.Name = "CmMonthYTD"
        Me.CmMonthYTD.Size = New System.Drawing.Size(40, 21)
        Me.CmMonthYTD.TabIndex = 17
        Me.CmMonthYTD.Text = "ComboBox2"
        '
        'CmMonthFrom
        '
        Me.CmMonthFrom.Location = New System.Drawing.Point(115, 20)
        Me.CmMonthFrom.Name = "CmMonthFrom"
        Me.CmMonthFrom.Size = New System.Drawing.Size(40, 21)
        Me.CmMonthFrom.TabIndex = 1
        Me.CmMonthFrom.Text = "ComboBox1"
        '
        'RbPatGroups
        '
        Me.RbPatGroups.AutoSize = True
        Me.RbPatGroups.Location = New System.Drawing.Point(15, 85)
        Me.RbPatGroups.Name = "RbPatGroups"
        Me.RbPatGroups.Size = New System.Drawing.Size(95, 17)
        Me.RbPatGroups.TabIndex = 4
        Me.RbPatGroups.TabStop = True
        Me.RbPatGroups.Text = "&Patient Groups"
        Me.RbPatGroups.UseVisualStyleBackColor = True
        '
        'RbProvider
        '
        Me.RbProvider.AutoSize = True
        Me.RbProvider.Location = New System.Drawing.Point(15, 50)
        Me.RbProvider.Name = "RbProvider"
        Me.RbProvider.Size = New System.Drawing.Size(69, 17)
        Me.RbProvider.TabIndex = 3
        Me.RbProvider.TabStop = True
        Me.RbProvider.Text = "Providers"
        Me.RbProvider.UseVisualStyleBackColor = True
        '
        'CmPatGroup
        '
        Me.CmPatGroup.AllowAddItem = True
        Me.CmPatGroup.AllowAllProviders = False
        Me.CmPatGroup.AllowDrop = True
        Me.CmPatGroup.AllowEditItem = False
        Me.CmPatGroup.AutoValue = False
        Me.CmPatGroup.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmPatGroup.FormattingEnabled = True
        Me.CmPatGroup.IntegralHeight = False
        Me.CmPatGroup.IsGreenEmptyAlways = False
        Me.CmPatGroup.IsMandatory = False
        Me.CmPatGroup.Location = New System.Drawing.Point(115, 85)
        Me.CmPatGroup.Name = "CmPatGroup"
        Me.CmPatGroup.OrderByName = False
        Me.CmPatGroup.Size = New System.Drawing.Size(80, 21)
        Me.CmPatGroup.TabIndex = 6
        '
        'ChPrimaryPayments
        '
        Me.ChPrimaryPayments.AutoSize = True
        Me.ChPrimaryPayments.Location = New System.Drawing.Point(115, 123)
        Me.ChPrimaryPayments.Name = "ChPrimaryPayments"
        Me.ChPrimaryPayments.Size = New System.Drawing.Size(109, 17)
        Me.ChPrimaryPayments.TabIndex = 7
        Me.ChPrimaryPayments.Text = "Primary Payments"
        Me.ChPrimaryPayments.UseVisualStyleBackColor = True
        '
        'ChSecondaryPayments
        '
        Me.ChSecondaryPayments.AutoSize = True
        Me.ChSecondaryPayments.Location = New System.Drawing.Point(115, 146)
        Me.ChSecondaryPayments.Name = "ChSecondaryPayments"
        Me.ChSecondaryPayments.Size = New System.Drawing.Size(126, 17)
        Me.ChSecondaryPayments.TabIndex = 8
        Me.ChSecondaryPayments.Text = "Secondary Payments"
        Me.ChSecondaryPayments.UseVisualStyleBackColor = True
        '
        'ChPatientPay
        '
        Me.ChPatientPay.AutoSize = True
        Me.ChPatientPay.Location = New System.Drawing.Point(115, 169)
        Me.ChPatientPay.Name = "ChPatientPay"
        Me.ChPatientPay.Size = New System.Drawing.Size(80, 17)
        Me.ChPatientPay.TabIndex = 9
        Me.ChPatientPay.Text = "Patient Pay"
        Me.ChPatientPay.UseVisualStyleBackColor = True
        '
        'ChAdjustments
        '
        Me.ChAdjustments.AutoSize = True
        Me.ChAdjustments.Location = New System.Drawing.Point(115, 192)
        Me.ChAdjustments.Name = "ChAdjustments"
        Me.ChAdjustments.Size = New System.Drawing.Size(83, 17)
        Me.ChAdjustments.TabIndex = 10
        Me.ChAdjustments.Text = "Adjustments"
        Me.ChAdjustments.UseVisualStyleBackColor = True
        '
        'ChCoPay
        '
        Me.ChCoPay.AutoSize = True
        Me.ChCoPay.Location = New System.Drawing.Point(115, 215)
        Me.ChCoPay.Name = "ChCoPay"
        Me.ChCoPay.Size = New System.Drawing.Size(60, 17)
        Me.ChCoPay.TabIndex = 11
        Me.ChCoPay.Text = "Co-Pay"
        Me.ChCoPay.UseVisualStyleBackColor = True
        '
        'ChRefund
        '
        Me.ChRefund.AutoSize = True
        Me.ChRefund.Location = New System.Drawing.Point(115, 238)
        Me.ChRefund.Name = "ChRefund"
        Me.ChRefund.Size = New System.Drawing.Size(61, 17)
        Me.ChRefund.TabIndex = 12
        Me.ChRefund.Text = "Refund"
        Me.ChRefund.UseVisualStyleBackColor = True
        '
        'ChDeductible
        '
        Me.ChDeductible.AutoSize = True
        Me.ChDeductible.Location = New System.Drawing.Point(115, 261)
        Me.ChDeductible.Name = "ChDeductible"
        Me.ChDeductible.Size = New System.Drawing.Size(77, 17)
        Me.ChDeductible.TabIndex = 13
        Me.ChDeductible.Text = "Deductible"
        Me.ChDeductible.UseVisualStyleBackColor = True
        '
        'ChVisits
        '
        Me.ChVisits.AutoSize = True
        Me.ChVisits.Location = New System.Drawing.Point(115, 284)
        Me.ChVisits.Name = "ChVisits"
        Me.ChVisits.Size = New System.Drawing.Size(50, 17)
        Me.ChVisits.TabIndex = 14
        Me.ChVisits.Text = "Visits"
        Me.ChVisits.UseVisualStyleBackColor = True
        '
        'ChNewPatients
        '
        Me.ChNewPatients.AutoSize = True
        Me.ChNewPatients.Location = New System.Drawing.Point(115, 307)
        Me.ChNewPatients.Name = "ChNewPatients"
        Me.ChNewPatients.Size = New System.Drawing.Size(89, 17)
        Me.ChNewPatients.TabIndex = 15
        Me.ChNewPatients.Text = "New Patients"
        Me.ChNewPatients.UseVisualStyleBackColor = True
        '
        'FrMonthlySum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(272, 415)
        Me.Controls.Add(Me.ChNewPatients)
        Me.Controls.Add(Me.ChVisits)
        Me.Controls.Add(Me.ChDeductible)
        Me.Controls.Add(Me.ChRefund)
        Me.Controls.Add(Me.ChCoPay)
        Me.Controls.Add(Me.ChAdjustments)
        Me.Controls.Add(Me.ChPatientPay)
        Me.Controls.Add(Me.ChSecondaryPayments)
        Me.Controls.Add(Me.ChPrimaryPayments)
        Me.Controls.Add(Me.CmPatGroup)
        Me.Controls.Add(Me.RbPatGroups)
        Me.Controls.Add(Me.RbProvider)
        Me.Controls.Add(Me.TxYearYTD)
        Me.Controls.Add(Me.TxYearFrom)
        Me.Controls.Add(Me.CmMonthYTD)
        Me.Controls.Add(Me.CmMonthFrom)
        Me.Controls.Add(Me.CmProvider)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtOk)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrMonthlySum"
        Me.Text = "Monthly Summary Report"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
