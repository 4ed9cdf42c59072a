<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrUBCodeEdit
    Inherits bsFormRf

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrUBCodeEdit))
    Me.BtCancel = New ZENTEVEL.bsBtCancel
    Me.BtSave = New ZENTEVEL.bsBtSave
    Me.SpBox1 = New ZENTEVEL.spBox
    Me.Label1 = New System.Windows.Forms.Label
    Me.TxUnits = New ZENTEVEL.bsMask.bsDecimalTextBox
    Me.TxCode = New ZENTEVEL.bsTextbox
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label3 = New System.Windows.Forms.Label
    Me.TxFee = New ZENTEVEL.bsMask.bsDecimalTextBox
    Me.TxScut = New ZENTEVEL.bsTextbox
    Me.Label4 = New System.Windows.Forms.Label
    Me.SuspendLayout()
    '
    'BtCancel
    '
    Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
    Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.BtCancel.Hint = ""
    Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtCancel.Location = New System.Drawing.Point(250, 80)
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
    Me.BtSave.Location = New System.Drawing.Point(155, 80)
    Me.BtSave.Name = "BtSave"
    Me.BtSave.Size = New System.Drawing.Size(90, 25)
    Me.BtSave.TabIndex = 91
    Me.BtSave.Text = "&Save"
    Me.BtSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'SpBox1
    '
    Me.SpBox1.Location = New System.Drawing.Point(5, 5)
    Me.SpBox1.Name = "SpBox1"
    Me.SpBox1.Size = New System.Drawing.Size(335, 69)
    Me.SpBox1.TabIndex = 0
    Me.SpBox1.TabStop = False
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(15, 15)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(40, 20)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Code:"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'TxUnits
    '
    Me.TxUnits.ExcludeMaskFromValue = False
    Me.TxUnits.InputMask = "#####0.00"
    Me.TxUnits.Location = New System.Drawing.Point(251, 15)
    Me.TxUnits.Name = "TxUnits"
    Me.TxUnits.Size = New System.Drawing.Size(80, 20)
    Me.TxUnits.TabIndex = 3
    Me.TxUnits.Text = "     0.00"
    Me.TxUnits.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.TxUnits.Value = New Decimal(New Integer() {0, 0, 0, 0})
    '
    'TxCode
    '
    Me.TxCode.IsGreenEmptyAlways = False
    Me.TxCode.IsMandatory = False
    Me.TxCode.Location = New System.Drawing.Point(58, 15)
    Me.TxCode.MaxLength = 16
    Me.TxCode.Name = "TxCode"
    Me.TxCode.Size = New System.Drawing.Size(125, 20)
    Me.TxCode.TabIndex = 1
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(206, 17)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(45, 20)
    Me.Label2.TabIndex = 0
    Me.Label2.Text = "Units:"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label3
    '
    Me.Label3.Location = New System.Drawing.Point(206, 41)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(45, 20)
    Me.Label3.TabIndex = 0
    Me.Label3.Text = "Fee:"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'TxFee
    '
    Me.TxFee.ExcludeMaskFromValue = False
    Me.TxFee.InputMask = "#####0.00"
    Me.TxFee.Location = New System.Drawing.Point(251, 41)
    Me.TxFee.Name = "TxFee"
    Me.TxFee.Size = New System.Drawing.Size(80, 20)
    Me.TxFee.TabIndex = 4
    Me.TxFee.Text = "     0.00"
    Me.TxFee.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.TxFee.Value = New Decimal(New Integer() {0, 0, 0, 0})
    '
    'TxScut
    '
    Me.TxScut.IsGreenEmptyAlways = False
    Me.TxScut.IsMandatory = False
    Me.TxScut.Location = New System.Drawing.Point(58, 41)
    Me.TxScut.MaxLength = 16
    Me.TxScut.Name = "TxScut"
    Me.TxScut.Size = New System.Drawing.Size(125, 20)
    Me.TxScut.TabIndex = 2
    '
    'Label4
    '
    Me.Label4.Location = New System.Drawing.Point(15, 40)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(40, 20)
    Me.Label4.TabIndex = 95
    Me.Label4.Text = "S-cut:"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'FrUBCodeEdit
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.CancelButton = Me.BtCancel
    Me.ClientSize = New System.Drawing.Size(344, 110)
    Me.Controls.Add(Me.TxScut)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.TxFee)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.TxCode)
    Me.Controls.Add(Me.TxUnits)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.SpBox1)
    Me.Controls.Add(Me.BtSave)
    Me.Controls.Add(Me.BtCancel)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FrUBCodeEdit"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
  Friend WithEvents BtSave As ZENTEVEL.bsBtSave
  Friend WithEvents SpBox1 As ZENTEVEL.spBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents TxUnits As ZENTEVEL.bsMask.bsDecimalTextBox
  Friend WithEvents TxCode As ZENTEVEL.bsTextbox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents TxFee As ZENTEVEL.bsMask.bsDecimalTextBox
  Friend WithEvents TxScut As ZENTEVEL.bsTextbox
  Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
