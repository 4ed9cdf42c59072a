<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrMedicaidLab
    Inherits bsFormRf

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrMedicaidLab))
        Me.BtSave = New ZENTEVEL.bsBtSave()
        Me.BtCancel = New ZENTEVEL.bsBtCancel()
        Me.TxOriginalRef = New ZENTEVEL.bsTextbox()
        Me.TxMedCode = New ZENTEVEL.bsTextbox()
        Me.Label22 = New ZENTEVEL.BsLabel()
        Me.Label21 = New ZENTEVEL.BsLabel()
        Me.SpBox4 = New ZENTEVEL.spBox()
        Me.BsLabel1 = New ZENTEVEL.BsLabel()
        Me.TxCharges1 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.Label26 = New ZENTEVEL.BsLabel()
        Me.BsLabel2 = New ZENTEVEL.BsLabel()
        Me.TxCharges2 = New ZENTEVEL.bsMask.bsDecimalTextBox()
        Me.RbNo = New ZENTEVEL.BsRadioButton()
        Me.RbYes = New ZENTEVEL.BsRadioButton()
        Me.LbOutsideLab = New ZENTEVEL.BsLabel()
        Me.SuspendLayout()
        '
        'BtSave
        '
        Me.BtSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSave.Hint = ""
        Me.BtSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSave.Location = New System.Drawing.Point(59, 158)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(90, 25)
        Me.BtSave.TabIndex = 7
        Me.BtSave.Text = "&Save"
        Me.BtSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(155, 158)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 8
        Me.BtCancel.Text = "&Cancel"
        Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxOriginalRef
        '
        Me.TxOriginalRef.IsGreenEmptyAlways = False
        Me.TxOriginalRef.IsMandatory = False
        Me.TxOriginalRef.Location = New System.Drawing.Point(128, 47)
        Me.TxOriginalRef.Name = "TxOriginalRef"
        Me.TxOriginalRef.Size = New System.Drawing.Size(103, 20)
        Me.TxOriginalRef.TabIndex = 2
        '
        'TxMedCode
        '
        Me.TxMedCode.IsGreenEmptyAlways = False
        Me.TxMedCode.IsMandatory = False
        Me.TxMedCode.Location = New System.Drawing.Point(12, 47)
        Me.TxMedCode.Name = "TxMedCode"
        Me.TxMedCode.Size = New System.Drawing.Size(110, 20)
        Me.TxMedCode.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(128, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(75, 30)
        Me.Label22.TabIndex = 95
        Me.Label22.Text = "Original Reference #"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(12, 17)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(110, 30)
        Me.Label21.TabIndex = 96
        Me.Label21.Text = "Medicaid Resubmission Code"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox4
        '
        Me.SpBox4.Location = New System.Drawing.Point(4, 9)
        Me.SpBox4.Name = "SpBox4"
        Me.SpBox4.Size = New System.Drawing.Size(242, 137)
        Me.SpBox4.TabIndex = 99
        Me.SpBox4.TabStop = False
        '
        'BsLabel1
        '
        Me.BsLabel1.Location = New System.Drawing.Point(161, 88)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel1.TabIndex = 101
        Me.BsLabel1.Text = "$"
        Me.BsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCharges1
        '
        Me.TxCharges1.ExcludeMaskFromValue = False
        Me.TxCharges1.InputMask = "###0.00"
        Me.TxCharges1.Location = New System.Drawing.Point(176, 88)
        Me.TxCharges1.Name = "TxCharges1"
        Me.TxCharges1.Size = New System.Drawing.Size(55, 20)
        Me.TxCharges1.TabIndex = 5
        Me.TxCharges1.Text = "   0.00"
        Me.TxCharges1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxCharges1.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(111, 88)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(50, 20)
        Me.Label26.TabIndex = 100
        Me.Label26.Text = "Charges"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BsLabel2
        '
        Me.BsLabel2.Location = New System.Drawing.Point(161, 114)
        Me.BsLabel2.Name = "BsLabel2"
        Me.BsLabel2.Size = New System.Drawing.Size(15, 20)
        Me.BsLabel2.TabIndex = 103
        Me.BsLabel2.Text = "$"
        Me.BsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCharges2
        '
        Me.TxCharges2.ExcludeMaskFromValue = False
        Me.TxCharges2.InputMask = "###0.00"
        Me.TxCharges2.Location = New System.Drawing.Point(176, 114)
        Me.TxCharges2.Name = "TxCharges2"
        Me.TxCharges2.Size = New System.Drawing.Size(55, 20)
        Me.TxCharges2.TabIndex = 6
        Me.TxCharges2.Text = "   0.00"
        Me.TxCharges2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxCharges2.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'RbNo
        '
        Me.RbNo.Location = New System.Drawing.Point(57, 111)
        Me.RbNo.Name = "RbNo"
        Me.RbNo.Size = New System.Drawing.Size(40, 20)
        Me.RbNo.TabIndex = 4
        Me.RbNo.Text = "No"
        '
        'RbYes
        '
        Me.RbYes.Location = New System.Drawing.Point(12, 111)
        Me.RbYes.Name = "RbYes"
        Me.RbYes.Size = New System.Drawing.Size(45, 20)
        Me.RbYes.TabIndex = 3
        Me.RbYes.Text = "Yes"
        '
        'LbOutsideLab
        '
        Me.LbOutsideLab.Location = New System.Drawing.Point(12, 88)
        Me.LbOutsideLab.Name = "LbOutsideLab"
        Me.LbOutsideLab.Size = New System.Drawing.Size(75, 20)
        Me.LbOutsideLab.TabIndex = 105
        Me.LbOutsideLab.Text = "Outside Lab?"
        Me.LbOutsideLab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrMedicaidLab
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(250, 190)
        Me.Controls.Add(Me.RbNo)
        Me.Controls.Add(Me.RbYes)
        Me.Controls.Add(Me.LbOutsideLab)
        Me.Controls.Add(Me.BsLabel2)
        Me.Controls.Add(Me.TxCharges2)
        Me.Controls.Add(Me.BsLabel1)
        Me.Controls.Add(Me.TxCharges1)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.TxOriginalRef)
        Me.Controls.Add(Me.TxMedCode)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.SpBox4)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrMedicaidLab"
        Me.Text = "Medicaid \ Lab Setup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtSave As ZENTEVEL.bsBtSave
    Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
    Friend WithEvents TxOriginalRef As ZENTEVEL.bsTextbox
    Friend WithEvents TxMedCode As ZENTEVEL.bsTextbox
    Friend WithEvents Label22 As ZENTEVEL.BsLabel
    Friend WithEvents Label21 As ZENTEVEL.BsLabel
    Friend WithEvents SpBox4 As ZENTEVEL.spBox
    Friend WithEvents BsLabel1 As ZENTEVEL.BsLabel
    Friend WithEvents TxCharges1 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents Label26 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel2 As ZENTEVEL.BsLabel
    Friend WithEvents TxCharges2 As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents RbNo As ZENTEVEL.BsRadioButton
    Friend WithEvents RbYes As ZENTEVEL.BsRadioButton
    Friend WithEvents LbOutsideLab As ZENTEVEL.BsLabel
End Class
