Partial Class FrRptTransact
    Inherits bsFormRf

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrRptTransact))
        Me.TxFrom = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxTo = New ZENTEVEL.bsMask.bsDateTextBox
        Me.LbFrom = New BsLabel
        Me.LbTo = New BsLabel
        Me.CmProvider = New spCmbProvider
        Me.SpBox1 = New spBox
        Me.RbDetail = New BsRadioButton
        Me.RbSummary = New BsRadioButton
        Me.ChIncludeYTD = New BsCheckBox
        Me.CmMonthFrom = New System.Windows.Forms.ComboBox
        Me.CmMonthTo = New System.Windows.Forms.ComboBox
        Me.RbDate = New System.Windows.Forms.RadioButton
        Me.RbMonth = New System.Windows.Forms.RadioButton
        Me.TxYearFrom = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.BsLabel1 = New BsLabel
        Me.TxYearTo = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.BtCancel = New bsBtCancel
        Me.BtOK = New bsBtOk
        Me.RbDOS = New BsRadioButton
        Me.RbFileDate = New BsRadioButton
        Me.CmPatGroup = New spCmbPatGroup
        Me.RbPatGroup = New BsRadioButton
        Me.RbProvider = New BsRadioButton
        Me.CmFacility = New spCmbFacility2
        Me.RbFacility = New BsRadioButton
        Me.SuspendLayout()
        '
        'TxFrom
        '
        Me.TxFrom.ExcludeMaskFromValue = False
        Me.TxFrom.IsGreenEmptyAlways = False
        Me.TxFrom.IsMandatory = False
        Me.TxFrom.Location = New System.Drawing.Point(145, 60)
        Me.TxFrom.Name = "TxFrom"
        Me.TxFrom.Size = New System.Drawing.Size(70, 20)
        Me.TxFrom.TabIndex = 4
        Me.TxFrom.Text = "07.08.2004"
        Me.TxFrom.Value = New Date(2004, 7, 8, 19, 59, 13, 546)
        '
        'TxTo
        '
        Me.TxTo.ExcludeMaskFromValue = False
        Me.TxTo.IsGreenEmptyAlways = False
        Me.TxTo.IsMandatory = False
        Me.TxTo.Location = New System.Drawing.Point(255, 60)
        Me.TxTo.Name = "TxTo"
        Me.TxTo.Size = New System.Drawing.Size(70, 20)
        Me.TxTo.TabIndex = 5
        Me.TxTo.Text = "07.08.2004"
        Me.TxTo.Value = New Date(2004, 7, 8, 19, 59, 20, 421)
        '
        'LbFrom
        '
        Me.LbFrom.Location = New System.Drawing.Point(60, 60)
        Me.LbFrom.Name = "LbFrom"
        Me.LbFrom.Size = New System.Drawing.Size(55, 20)
        Me.LbFrom.TabIndex = 0
        Me.LbFrom.Text = "From:"
        Me.LbFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbTo
        '
        Me.LbTo.Location = New System.Drawing.Point(230, 60)
        Me.LbTo.Name = "LbTo"
        Me.LbTo.Size = New System.Drawing.Size(24, 20)
        Me.LbTo.TabIndex = 0
        Me.LbTo.Text = "To:"
        Me.LbTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmProvider
        '
        Me.CmProvider.AllowAddItem = False
        Me.CmProvider.AllowAllProviders = True
        Me.CmProvider.AllowDrop = True
        Me.CmProvider.AllowEditItem = False
        Me.CmProvider.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmProvider.IntegralHeight = False
        Me.CmProvider.IsGreenEmptyAlways = False
        Me.CmProvider.IsMandatory = False
        Me.CmProvider.Location = New System.Drawing.Point(120, 120)
        Me.CmProvider.Name = "CmProvider"
        Me.CmProvider.Size = New System.Drawing.Size(175, 21)
        Me.CmProvider.TabIndex = 21
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 5)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(365, 280)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'RbDetail
        '
        Me.RbDetail.AutoCheck = False
        Me.RbDetail.Location = New System.Drawing.Point(120, 205)
        Me.RbDetail.Name = "RbDetail"
        Me.RbDetail.Size = New System.Drawing.Size(104, 25)
        Me.RbDetail.TabIndex = 31
        Me.RbDetail.TabStop = True
        Me.RbDetail.Text = "Detail"
        '
        'RbSummary
        '
        Me.RbSummary.AutoCheck = False
        Me.RbSummary.Location = New System.Drawing.Point(120, 230)
        Me.RbSummary.Name = "RbSummary"
        Me.RbSummary.Size = New System.Drawing.Size(104, 20)
        Me.RbSummary.TabIndex = 32
        Me.RbSummary.TabStop = True
        Me.RbSummary.Text = "Summary"
        '
        'ChIncludeYTD
        '
        Me.ChIncludeYTD.Location = New System.Drawing.Point(120, 250)
        Me.ChIncludeYTD.Name = "ChIncludeYTD"
        Me.ChIncludeYTD.Size = New System.Drawing.Size(135, 24)
        Me.ChIncludeYTD.TabIndex = 33
        Me.ChIncludeYTD.Text = "Include Year to Date"
        '
        'CmMonthFrom
        '
        Me.CmMonthFrom.Location = New System.Drawing.Point(145, 90)
        Me.CmMonthFrom.Name = "CmMonthFrom"
        Me.CmMonthFrom.Size = New System.Drawing.Size(40, 21)
        Me.CmMonthFrom.TabIndex = 7
        Me.CmMonthFrom.Text = "ComboBox1"
        '
        'CmMonthTo
        '
        Me.CmMonthTo.Location = New System.Drawing.Point(255, 90)
        Me.CmMonthTo.Name = "CmMonthTo"
        Me.CmMonthTo.Size = New System.Drawing.Size(40, 21)
        Me.CmMonthTo.TabIndex = 9
        Me.CmMonthTo.Text = "ComboBox2"
        '
        'RbDate
        '
        Me.RbDate.AutoCheck = False
        Me.RbDate.Location = New System.Drawing.Point(120, 60)
        Me.RbDate.Name = "RbDate"
        Me.RbDate.Size = New System.Drawing.Size(15, 24)
        Me.RbDate.TabIndex = 3
        '
        'RbMonth
        '
        Me.RbMonth.AutoCheck = False
        Me.RbMonth.Location = New System.Drawing.Point(120, 90)
        Me.RbMonth.Name = "RbMonth"
        Me.RbMonth.Size = New System.Drawing.Size(15, 24)
        Me.RbMonth.TabIndex = 6
        '
        'TxYearFrom
        '
        Me.TxYearFrom.ExcludeMaskFromValue = False
        Me.TxYearFrom.InputMask = "####0"
        Me.TxYearFrom.Location = New System.Drawing.Point(190, 90)
        Me.TxYearFrom.MaxLength = 4
        Me.TxYearFrom.Name = "TxYearFrom"
        Me.TxYearFrom.Size = New System.Drawing.Size(40, 20)
        Me.TxYearFrom.TabIndex = 8
        Me.TxYearFrom.Text = "    0"
        Me.TxYearFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxYearFrom.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'BsLabel1
        '
        Me.BsLabel1.Location = New System.Drawing.Point(230, 90)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(24, 20)
        Me.BsLabel1.TabIndex = 0
        Me.BsLabel1.Text = "To:"
        Me.BsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxYearTo
        '
        Me.TxYearTo.ExcludeMaskFromValue = False
        Me.TxYearTo.InputMask = "####0"
        Me.TxYearTo.Location = New System.Drawing.Point(305, 90)
        Me.TxYearTo.MaxLength = 4
        Me.TxYearTo.Name = "TxYearTo"
        Me.TxYearTo.Size = New System.Drawing.Size(40, 20)
        Me.TxYearTo.TabIndex = 10
        Me.TxYearTo.Text = "    0"
        Me.TxYearTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxYearTo.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(280, 290)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 92
        Me.BtCancel.Text = "&Cancel"
        Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtOK
        '
        Me.BtOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtOK.Hint = ""
        Me.BtOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtOK.Location = New System.Drawing.Point(185, 290)
        Me.BtOK.Name = "BtOK"
        Me.BtOK.Size = New System.Drawing.Size(90, 25)
        Me.BtOK.TabIndex = 91
        Me.BtOK.Text = "&OK"
        Me.BtOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RbDOS
        '
        Me.RbDOS.AutoCheck = False
        Me.RbDOS.AutoSize = True
        Me.RbDOS.Location = New System.Drawing.Point(120, 35)
        Me.RbDOS.Name = "RbDOS"
        Me.RbDOS.Size = New System.Drawing.Size(99, 17)
        Me.RbDOS.TabIndex = 2
        Me.RbDOS.TabStop = True
        Me.RbDOS.Text = "&Date of Service"
        '
        'RbFileDate
        '
        Me.RbFileDate.AutoCheck = False
        Me.RbFileDate.AutoSize = True
        Me.RbFileDate.Location = New System.Drawing.Point(120, 15)
        Me.RbFileDate.Name = "RbFileDate"
        Me.RbFileDate.Size = New System.Drawing.Size(67, 17)
        Me.RbFileDate.TabIndex = 1
        Me.RbFileDate.TabStop = True
        Me.RbFileDate.Text = "&File Date"
        '
        'CmPatGroup
        '
        Me.CmPatGroup.AllowAddItem = True
        Me.CmPatGroup.AllowAllProviders = False
        Me.CmPatGroup.AllowDrop = True
        Me.CmPatGroup.AllowEditItem = False
        Me.CmPatGroup.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmPatGroup.FormattingEnabled = True
        Me.CmPatGroup.IntegralHeight = False
        Me.CmPatGroup.IsGreenEmptyAlways = False
        Me.CmPatGroup.IsMandatory = False
        Me.CmPatGroup.Location = New System.Drawing.Point(120, 150)
        Me.CmPatGroup.Name = "CmPatGroup"
        Me.CmPatGroup.Size = New System.Drawing.Size(80, 21)
        Me.CmPatGroup.TabIndex = 22
        '
        'RbPatGroup
        '
        Me.RbPatGroup.AutoCheck = False
        Me.RbPatGroup.AutoSize = True
        Me.RbPatGroup.Location = New System.Drawing.Point(15, 150)
        Me.RbPatGroup.Name = "RbPatGroup"
        Me.RbPatGroup.Size = New System.Drawing.Size(95, 17)
        Me.RbPatGroup.TabIndex = 12
        Me.RbPatGroup.TabStop = True
        Me.RbPatGroup.Text = "&Patient Groups"
        '
        'RbProvider
        '
        Me.RbProvider.AutoCheck = False
        Me.RbProvider.AutoSize = True
        Me.RbProvider.Location = New System.Drawing.Point(15, 120)
        Me.RbProvider.Name = "RbProvider"
        Me.RbProvider.Size = New System.Drawing.Size(69, 17)
        Me.RbProvider.TabIndex = 11
        Me.RbProvider.TabStop = True
        Me.RbProvider.Text = "&Providers"
        '
        'CmFacility
        '
        Me.CmFacility.AllowAddItem = True
        Me.CmFacility.AllowAllProviders = False
        Me.CmFacility.AllowDrop = True
        Me.CmFacility.AllowEditItem = False
        Me.CmFacility.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmFacility.FormattingEnabled = True
        Me.CmFacility.IntegralHeight = False
        Me.CmFacility.IsGreenEmptyAlways = False
        Me.CmFacility.IsMandatory = False
        Me.CmFacility.Location = New System.Drawing.Point(120, 180)
        Me.CmFacility.Name = "CmFacility"
        Me.CmFacility.Size = New System.Drawing.Size(175, 21)
        Me.CmFacility.TabIndex = 23
        '
        'RbFacility
        '
        Me.RbFacility.AutoCheck = False
        Me.RbFacility.AutoSize = True
        Me.RbFacility.Location = New System.Drawing.Point(15, 180)
        Me.RbFacility.Name = "RbFacility"
        Me.RbFacility.Size = New System.Drawing.Size(65, 17)
        Me.RbFacility.TabIndex = 13
        Me.RbFacility.TabStop = True
        Me.RbFacility.Text = "&Facilities"
        '
        'FrRptTransact
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(377, 319)
        Me.Controls.Add(Me.CmFacility)
        Me.Controls.Add(Me.RbFacility)
        Me.Controls.Add(Me.CmPatGroup)
        Me.Controls.Add(Me.RbPatGroup)
        Me.Controls.Add(Me.RbProvider)
        Me.Controls.Add(Me.RbDOS)
        Me.Controls.Add(Me.RbFileDate)
        Me.Controls.Add(Me.TxYearTo)
        Me.Controls.Add(Me.BsLabel1)
        Me.Controls.Add(Me.BtOK)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.TxYearFrom)
        Me.Controls.Add(Me.RbMonth)
        Me.Controls.Add(Me.RbDate)
        Me.Controls.Add(Me.CmMonthTo)
        Me.Controls.Add(Me.CmMonthFrom)
        Me.Controls.Add(Me.ChIncludeYTD)
        Me.Controls.Add(Me.RbSummary)
        Me.Controls.Add(Me.RbDetail)
        Me.Controls.Add(Me.CmProvider)
        Me.Controls.Add(Me.LbTo)
        Me.Controls.Add(Me.LbFrom)
        Me.Controls.Add(Me.TxTo)
        Me.Controls.Add(Me.TxFrom)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrRptTransact"
        Me.Text = "Transactions Report Setup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

    Friend WithEvents CmPatGroup As spCmbPatGroup
    Friend WithEvents RbPatGroup As BsRadioButton
    Friend WithEvents RbProvider As BsRadioButton
    Friend WithEvents RbDOS As BsRadioButton
    Friend WithEvents RbFileDate As BsRadioButton
    Friend WithEvents TxFrom As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxTo As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents LbFrom As BsLabel
    Friend WithEvents LbTo As BsLabel
    Friend WithEvents SpBox1 As spBox
    Friend WithEvents CmProvider As spCmbProvider
    Friend WithEvents RbDetail As BsRadioButton
    Friend WithEvents RbSummary As BsRadioButton
    Friend WithEvents ChIncludeYTD As BsCheckBox
    Friend WithEvents CmMonthFrom As System.Windows.Forms.ComboBox
    Friend WithEvents CmMonthTo As System.Windows.Forms.ComboBox
    Friend WithEvents RbDate As System.Windows.Forms.RadioButton
    Friend WithEvents RbMonth As System.Windows.Forms.RadioButton
    Friend WithEvents TxYearFrom As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents BsLabel1 As BsLabel
    Friend WithEvents TxYearTo As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents BtCancel As bsBtCancel
    Friend WithEvents CmFacility As spCmbFacility2
    Friend WithEvents RbFacility As BsRadioButton
    Friend WithEvents BtOK As bsBtOk
End Class
