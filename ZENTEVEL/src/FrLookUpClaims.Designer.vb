Partial Class FrLookUpClaims
  Inherits bsFormRf

  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  Private components As System.ComponentModel.IContainer

  Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
  Friend WithEvents BtClose As bsBtClose
  Friend WithEvents BtPrint As ZENTEVEL.BtPrint
  Friend WithEvents BtReProcess As ZENTEVEL.BtReProcess
  Friend WithEvents ChRecordTransaction As System.Windows.Forms.CheckBox
  Friend WithEvents BtCheckAll As ZENTEVEL.BtReProcess
  Friend WithEvents CmInsType As System.Windows.Forms.ComboBox

  Friend WithEvents BsLabel1 As ZENTEVEL.BsLabel
  Friend WithEvents RbSecBill As ZENTEVEL.BsRadioButton
  Friend WithEvents RbPriNonPay As ZENTEVEL.BsRadioButton
  Friend WithEvents RbPriPaid As ZENTEVEL.BsRadioButton
  Friend WithEvents BxFilter As System.Windows.Forms.GroupBox
  Friend WithEvents RbClosed As ZENTEVEL.BsRadioButton

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer. 
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrLookUpClaims))
    Me.PcUgol = New System.Windows.Forms.PictureBox()
    Me.BtClose = New bsBtClose()
    Me.BtPrint = New ZENTEVEL.BtPrint()
    Me.BtReProcess = New ZENTEVEL.BtReProcess()
    Me.ChRecordTransaction = New System.Windows.Forms.CheckBox()
    Me.BtCheckAll = New ZENTEVEL.BtReProcess()
    Me.CmInsType = New System.Windows.Forms.ComboBox()
    Me.BsLabel1 = New ZENTEVEL.BsLabel()
    Me.RbSecBill = New ZENTEVEL.BsRadioButton()
    Me.RbPriNonPay = New ZENTEVEL.BsRadioButton()
    Me.RbPriPaid = New ZENTEVEL.BsRadioButton()
    Me.RbClosed = New ZENTEVEL.BsRadioButton()
    Me.BxFilter = New System.Windows.Forms.GroupBox()
    CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.BxFilter.SuspendLayout()
    Me.SuspendLayout()
    '
    'PcUgol
    '
    Me.PcUgol.Location = New System.Drawing.Point(845, 525)
    Me.PcUgol.Name = "PcUgol"
    Me.PcUgol.Size = New System.Drawing.Size(16, 16)
    Me.PcUgol.TabIndex = 0
    Me.PcUgol.TabStop = False
    '
    'BtClose
    '
    Me.BtClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
    Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.BtClose.Hint = ""
    Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtClose.Location = New System.Drawing.Point(420, 296)
    Me.BtClose.Name = "BtClose"
    Me.BtClose.Size = New System.Drawing.Size(90, 25)
    Me.BtClose.TabIndex = 90
    Me.BtClose.Text = "&Close"
    Me.BtClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'BtPrint
    '
    Me.BtPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
    Me.BtPrint.DialogResult = System.Windows.Forms.DialogResult.None
    Me.BtPrint.Hint = ""
    Me.BtPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtPrint.Location = New System.Drawing.Point(5, 296)
    Me.BtPrint.Name = "BtPrint"
    Me.BtPrint.Size = New System.Drawing.Size(90, 25)
    Me.BtPrint.TabIndex = 3
    Me.BtPrint.Text = "&Print"
    Me.BtPrint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'BtReProcess
    '
    Me.BtReProcess.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
    Me.BtReProcess.DialogResult = System.Windows.Forms.DialogResult.None
    Me.BtReProcess.Hint = ""
    Me.BtReProcess.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtReProcess.Location = New System.Drawing.Point(200, 296)
    Me.BtReProcess.Name = "BtReProcess"
    Me.BtReProcess.Size = New System.Drawing.Size(96, 25)
    Me.BtReProcess.TabIndex = 5
    Me.BtReProcess.Text = "&Reprocess"
    Me.BtReProcess.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'ChRecordTransaction
    '
    Me.ChRecordTransaction.Location = New System.Drawing.Point(5, 276)
    Me.ChRecordTransaction.Name = "ChRecordTransaction"
    Me.ChRecordTransaction.Size = New System.Drawing.Size(125, 15)
    Me.ChRecordTransaction.TabIndex = 2
    Me.ChRecordTransaction.Text = "Record Transaction"
    '
    'BtCheckAll
    '
    Me.BtCheckAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
    Me.BtCheckAll.DialogResult = System.Windows.Forms.DialogResult.None
    Me.BtCheckAll.Hint = ""
    Me.BtCheckAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtCheckAll.Location = New System.Drawing.Point(100, 296)
    Me.BtCheckAll.Name = "BtCheckAll"
    Me.BtCheckAll.Size = New System.Drawing.Size(95, 25)
    Me.BtCheckAll.TabIndex = 4
    Me.BtCheckAll.Text = "Check &All"
    Me.BtCheckAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'CmInsType
    '
    Me.CmInsType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CmInsType.Location = New System.Drawing.Point(103, 8)
    Me.CmInsType.Name = "CmInsType"
    Me.CmInsType.Size = New System.Drawing.Size(121, 21)
    Me.CmInsType.TabIndex = 91
    '
    'BsLabel1
    '
    Me.BsLabel1.AutoSize = True
    Me.BsLabel1.Location = New System.Drawing.Point(12, 12)
    Me.BsLabel1.Name = "BsLabel1"
    Me.BsLabel1.Size = New System.Drawing.Size(81, 13)
    Me.BsLabel1.TabIndex = 92
    Me.BsLabel1.Text = "Insurance Type"
    '
    'RbSecBill
    '
    Me.RbSecBill.AutoSize = True
    Me.RbSecBill.Location = New System.Drawing.Point(199, 18)
    Me.RbSecBill.Name = "RbSecBill"
    Me.RbSecBill.Size = New System.Drawing.Size(92, 17)
    Me.RbSecBill.TabIndex = 99
    Me.RbSecBill.Text = "Secondary Bill"
    Me.RbSecBill.UseVisualStyleBackColor = True
    '
    'RbPriNonPay
    '
    Me.RbPriNonPay.AutoSize = True
    Me.RbPriNonPay.Location = New System.Drawing.Point(93, 18)
    Me.RbPriNonPay.Name = "RbPriNonPay"
    Me.RbPriNonPay.Size = New System.Drawing.Size(100, 17)
    Me.RbPriNonPay.TabIndex = 98
    Me.RbPriNonPay.Text = "Primary NonPay"
    Me.RbPriNonPay.UseVisualStyleBackColor = True
    '
    'RbPriPaid
    '
    Me.RbPriPaid.AutoSize = True
    Me.RbPriPaid.Location = New System.Drawing.Point(8, 18)
    Me.RbPriPaid.Name = "RbPriPaid"
    Me.RbPriPaid.Size = New System.Drawing.Size(80, 17)
    Me.RbPriPaid.TabIndex = 97
    Me.RbPriPaid.Text = "Primary Pay"
    Me.RbPriPaid.UseVisualStyleBackColor = True
    '
    'RbClosed
    '
    Me.RbClosed.AutoSize = True
    Me.RbClosed.Location = New System.Drawing.Point(297, 18)
    Me.RbClosed.Name = "RbClosed"
    Me.RbClosed.Size = New System.Drawing.Size(57, 17)
    Me.RbClosed.TabIndex = 100
    Me.RbClosed.Text = "Closed"
    Me.RbClosed.UseVisualStyleBackColor = True
    '
    'BxFilter
    '
    Me.BxFilter.Controls.Add(Me.RbPriNonPay)
    Me.BxFilter.Controls.Add(Me.RbClosed)
    Me.BxFilter.Controls.Add(Me.RbPriPaid)
    Me.BxFilter.Controls.Add(Me.RbSecBill)
    Me.BxFilter.Location = New System.Drawing.Point(145, 56)
    Me.BxFilter.Name = "BxFilter"
    Me.BxFilter.Size = New System.Drawing.Size(360, 40)
    Me.BxFilter.TabIndex = 101
    Me.BxFilter.TabStop = False
    Me.BxFilter.Text = "Filter "
    '
    'FrLookUpClaims
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.BtClose
    Me.ClientSize = New System.Drawing.Size(517, 327)
    Me.Controls.Add(Me.BxFilter)
    Me.Controls.Add(Me.BsLabel1)
    Me.Controls.Add(Me.CmInsType)
    Me.Controls.Add(Me.BtCheckAll)
    Me.Controls.Add(Me.ChRecordTransaction)
    Me.Controls.Add(Me.BtReProcess)
    Me.Controls.Add(Me.BtPrint)
    Me.Controls.Add(Me.BtClose)
    Me.Controls.Add(Me.PcUgol)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.MinimumSize = New System.Drawing.Size(390, 115)
    Me.Name = "FrLookUpClaims"
    CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
    Me.BxFilter.ResumeLayout(False)
    Me.BxFilter.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
End Class
