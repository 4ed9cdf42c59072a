Partial Class FrRptPayments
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
        Me.RbFileDate = New BsRadioButton
        Me.RbDOS = New BsRadioButton
        Me.LbFrom = New BsLabel
        Me.TxFrom = New ZENTEVEL.bsMask.bsDateTextBox
        Me.LbTo = New BsLabel
        Me.TxTo = New ZENTEVEL.bsMask.bsDateTextBox
        Me.RbProvider = New BsRadioButton
        Me.CmProvider = New spCmbProvider
        Me.RbPatGroup = New BsRadioButton
        Me.CmPatGroup = New spCmbPatGroup
        Me.RbFacility = New BsRadioButton
        Me.CmFacility = New spCmbFacility2
        Me.ChIncludeYTD = New BsCheckBox
        Me.SpBox1 = New spBox
        Me.BtOK = New bsBtOk
        Me.BtCancel = New bsBtCancel
        Me.SuspendLayout()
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
        'LbFrom
        '
        Me.LbFrom.Location = New System.Drawing.Point(60, 60)
        Me.LbFrom.Name = "LbFrom"
        Me.LbFrom.Size = New System.Drawing.Size(55, 20)
        Me.LbFrom.TabIndex = 0
        Me.LbFrom.Text = "From:"
        Me.LbFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxFrom
        '
        Me.TxFrom.ExcludeMaskFromValue = False
        Me.TxFrom.IsGreenEmptyAlways = False
        Me.TxFrom.IsMandatory = False
        Me.TxFrom.Location = New System.Drawing.Point(120, 60)
        Me.TxFrom.Name = "TxFrom"
        Me.TxFrom.Size = New System.Drawing.Size(70, 20)
        Me.TxFrom.TabIndex = 3
        '
        'LbTo
        '
        Me.LbTo.Location = New System.Drawing.Point(205, 60)
        Me.LbTo.Name = "LbTo"
        Me.LbTo.Size = New System.Drawing.Size(24, 20)
        Me.LbTo.TabIndex = 0
        Me.LbTo.Text = "To:"
        Me.LbTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxTo
        '
        Me.TxTo.ExcludeMaskFromValue = False
        Me.TxTo.IsGreenEmptyAlways = False
        Me.TxTo.IsMandatory = False
        Me.TxTo.Location = New System.Drawing.Point(230, 60)
        Me.TxTo.Name = "TxTo"
        Me.TxTo.Size = New System.Drawing.Size(70, 20)
        Me.TxTo.TabIndex = 4
        '
        'RbProvider
        '
        Me.RbProvider.AutoCheck = False
        Me.RbProvider.AutoSize = True
        Me.RbProvider.Location = New System.Drawing.Point(15, 95)
        Me.RbProvider.Name = "RbProvider"
        Me.RbProvider.Size = New System.Drawing.Size(69, 17)
        Me.RbProvider.TabIndex = 11
        Me.RbProvider.TabStop = True
        Me.RbProvider.Text = "&Providers"
        '
        'CmProvider
        '
        Me.CmProvider.AllowAddItem = False
        Me.CmProvider.AllowAllProviders = True
        Me.CmProvider.AllowEditItem = False
        Me.CmProvider.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmProvider.IntegralHeight = False
        Me.CmProvider.IsGreenEmptyAlways = False
        Me.CmProvider.IsMandatory = False
        Me.CmProvider.Location = New System.Drawing.Point(120, 95)
        Me.CmProvider.Name = "CmProvider"
        Me.CmProvider.Size = New System.Drawing.Size(175, 21)
        Me.CmProvider.TabIndex = 21
        '
        'RbPatGroup
        '
        Me.RbPatGroup.AutoCheck = False
        Me.RbPatGroup.AutoSize = True
        Me.RbPatGroup.Location = New System.Drawing.Point(15, 125)
        Me.RbPatGroup.Name = "RbPatGroup"
        Me.RbPatGroup.Size = New System.Drawing.Size(95, 17)
        Me.RbPatGroup.TabIndex = 12
        Me.RbPatGroup.TabStop = True
        Me.RbPatGroup.Text = "Patient &Groups"
        '
        'CmPatGroup
        '
        Me.CmPatGroup.AllowAddItem = False
        Me.CmPatGroup.AllowAllProviders = True
        Me.CmPatGroup.AllowEditItem = False
        Me.CmPatGroup.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmPatGroup.IntegralHeight = False
        Me.CmPatGroup.IsGreenEmptyAlways = False
        Me.CmPatGroup.IsMandatory = False
        Me.CmPatGroup.Location = New System.Drawing.Point(120, 125)
        Me.CmPatGroup.Name = "CmPatGroup"
        Me.CmPatGroup.Size = New System.Drawing.Size(80, 21)
        Me.CmPatGroup.TabIndex = 22
        '
        'RbFacility
        '
        Me.RbFacility.AutoCheck = False
        Me.RbFacility.AutoSize = True
        Me.RbFacility.Location = New System.Drawing.Point(15, 155)
        Me.RbFacility.Name = "RbFacility"
        Me.RbFacility.Size = New System.Drawing.Size(65, 17)
        Me.RbFacility.TabIndex = 13
        Me.RbFacility.TabStop = True
        Me.RbFacility.Text = "F&acilities"
        '
        'CmFacility
        '
        Me.CmFacility.AllowAddItem = False
        Me.CmFacility.AllowAllProviders = True
        Me.CmFacility.AllowEditItem = False
        Me.CmFacility.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmFacility.IntegralHeight = False
        Me.CmFacility.IsGreenEmptyAlways = False
        Me.CmFacility.IsMandatory = False
        Me.CmFacility.Location = New System.Drawing.Point(120, 155)
        Me.CmFacility.Name = "CmFacility"
        Me.CmFacility.Size = New System.Drawing.Size(175, 21)
        Me.CmFacility.TabIndex = 23
        '
        'ChIncludeYTD
        '
        Me.ChIncludeYTD.Location = New System.Drawing.Point(120, 185)
        Me.ChIncludeYTD.Name = "ChIncludeYTD"
        Me.ChIncludeYTD.Size = New System.Drawing.Size(135, 24)
        Me.ChIncludeYTD.TabIndex = 33
        Me.ChIncludeYTD.Text = "Include Year to Date"
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 5)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(365, 215)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'BtOK
        '
        Me.BtOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtOK.Location = New System.Drawing.Point(185, 225)
        Me.BtOK.Name = "BtOK"
        Me.BtOK.Size = New System.Drawing.Size(90, 25)
        Me.BtOK.TabIndex = 91
        Me.BtOK.Text = "&OK"
        '
        'BtCancel
        '
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Location = New System.Drawing.Point(280, 225)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 92
        Me.BtCancel.Text = "&Cancel"
        '
        'FrRptPayments
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(377, 254)
        Me.Controls.Add(Me.RbFileDate)
        Me.Controls.Add(Me.RbDOS)
        Me.Controls.Add(Me.LbFrom)
        Me.Controls.Add(Me.TxFrom)
        Me.Controls.Add(Me.LbTo)
        Me.Controls.Add(Me.TxTo)
        Me.Controls.Add(Me.RbProvider)
        Me.Controls.Add(Me.CmProvider)
        Me.Controls.Add(Me.RbPatGroup)
        Me.Controls.Add(Me.CmPatGroup)
        Me.Controls.Add(Me.RbFacility)
        Me.Controls.Add(Me.CmFacility)
        Me.Controls.Add(Me.ChIncludeYTD)
        Me.Controls.Add(Me.BtOK)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrRptPayments"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Payments and Adjustments Report Setup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

    Friend WithEvents RbFileDate As BsRadioButton
    Friend WithEvents RbDOS As BsRadioButton
    Friend WithEvents LbFrom As BsLabel
    Friend WithEvents TxFrom As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents LbTo As BsLabel
    Friend WithEvents TxTo As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents RbProvider As BsRadioButton
    Friend WithEvents CmProvider As spCmbProvider
    Friend WithEvents RbPatGroup As BsRadioButton
    Friend WithEvents CmPatGroup As spCmbPatGroup
    Friend WithEvents RbFacility As BsRadioButton
    Friend WithEvents CmFacility As spCmbFacility2
    Friend WithEvents ChIncludeYTD As BsCheckBox
    Friend WithEvents SpBox1 As spBox
    Friend WithEvents BtOK As bsBtOk
    Friend WithEvents BtCancel As bsBtCancel
End Class
