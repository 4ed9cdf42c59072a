Partial Class FrRptCharges
#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrRptCharges))
        Me.TxFrom = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxTo = New ZENTEVEL.bsMask.bsDateTextBox
        Me.LbFrom = New ZENTEVEL.BsLabel
        Me.LbTo = New ZENTEVEL.BsLabel
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.ChProcedures = New ZENTEVEL.BsCheckBox
        Me.CmProvider = New ZENTEVEL.spCmbProvider
        Me.RbDOS = New ZENTEVEL.BsRadioButton
        Me.RbFileDate = New ZENTEVEL.BsRadioButton
        Me.RbProvider = New ZENTEVEL.BsRadioButton
        Me.RbPatGroup = New ZENTEVEL.BsRadioButton
        Me.CmPatGroup = New ZENTEVEL.spCmbPatGroup
        Me.RbFacility = New ZENTEVEL.BsRadioButton
        Me.CmFacility = New ZENTEVEL.spCmbFacility2
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(222, 209)
        Me.BtCancel.TabIndex = 92
        '
        'BtOK
        '
        Me.BtOK.Location = New System.Drawing.Point(127, 209)
        Me.BtOK.TabIndex = 91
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
        Me.TxFrom.Text = "07/08/2004"
        Me.TxFrom.Value = New Date(2004, 7, 8, 19, 59, 13, 546)
        '
        'TxTo
        '
        Me.TxTo.ExcludeMaskFromValue = False
        Me.TxTo.IsGreenEmptyAlways = False
        Me.TxTo.IsMandatory = False
        Me.TxTo.Location = New System.Drawing.Point(225, 60)
        Me.TxTo.Name = "TxTo"
        Me.TxTo.Size = New System.Drawing.Size(70, 20)
        Me.TxTo.TabIndex = 4
        Me.TxTo.Text = "07/08/2004"
        Me.TxTo.Value = New Date(2004, 7, 8, 19, 59, 20, 421)
        '
        'LbFrom
        '
        Me.LbFrom.Location = New System.Drawing.Point(75, 60)
        Me.LbFrom.Name = "LbFrom"
        Me.LbFrom.Size = New System.Drawing.Size(40, 20)
        Me.LbFrom.TabIndex = 0
        Me.LbFrom.Text = "From:"
        Me.LbFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbTo
        '
        Me.LbTo.Location = New System.Drawing.Point(195, 60)
        Me.LbTo.Name = "LbTo"
        Me.LbTo.Size = New System.Drawing.Size(24, 20)
        Me.LbTo.TabIndex = 0
        Me.LbTo.Text = "To:"
        Me.LbTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 5)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(305, 200)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'ChProcedures
        '
        Me.ChProcedures.Location = New System.Drawing.Point(120, 175)
        Me.ChProcedures.Name = "ChProcedures"
        Me.ChProcedures.Size = New System.Drawing.Size(175, 24)
        Me.ChProcedures.TabIndex = 21
        Me.ChProcedures.Text = "Select Procedure Codes"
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
        Me.CmProvider.Location = New System.Drawing.Point(120, 90)
        Me.CmProvider.Name = "CmProvider"
        Me.CmProvider.Size = New System.Drawing.Size(175, 21)
        Me.CmProvider.TabIndex = 10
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
        'RbProvider
        '
        Me.RbProvider.AutoCheck = False
        Me.RbProvider.AutoSize = True
        Me.RbProvider.Location = New System.Drawing.Point(15, 90)
        Me.RbProvider.Name = "RbProvider"
        Me.RbProvider.Size = New System.Drawing.Size(69, 17)
        Me.RbProvider.TabIndex = 5
        Me.RbProvider.TabStop = True
        Me.RbProvider.Text = "&Providers"
        '
        'RbPatGroup
        '
        Me.RbPatGroup.AutoCheck = False
        Me.RbPatGroup.AutoSize = True
        Me.RbPatGroup.Location = New System.Drawing.Point(15, 120)
        Me.RbPatGroup.Name = "RbPatGroup"
        Me.RbPatGroup.Size = New System.Drawing.Size(95, 17)
        Me.RbPatGroup.TabIndex = 6
        Me.RbPatGroup.TabStop = True
        Me.RbPatGroup.Text = "&Patient Groups"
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
        Me.CmPatGroup.Location = New System.Drawing.Point(120, 120)
        Me.CmPatGroup.Name = "CmPatGroup"
        Me.CmPatGroup.Size = New System.Drawing.Size(80, 21)
        Me.CmPatGroup.TabIndex = 11
        '
        'RbFacility
        '
        Me.RbFacility.AutoCheck = False
        Me.RbFacility.AutoSize = True
        Me.RbFacility.Location = New System.Drawing.Point(15, 150)
        Me.RbFacility.Name = "RbFacility"
        Me.RbFacility.Size = New System.Drawing.Size(65, 17)
        Me.RbFacility.TabIndex = 7
        Me.RbFacility.TabStop = True
        Me.RbFacility.Text = "&Facilities"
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
        Me.CmFacility.Location = New System.Drawing.Point(120, 150)
        Me.CmFacility.Name = "CmFacility"
        Me.CmFacility.Size = New System.Drawing.Size(175, 21)
        Me.CmFacility.TabIndex = 12
        '
        'FrRptCharges
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(317, 237)
        Me.Controls.Add(Me.CmFacility)
        Me.Controls.Add(Me.RbFacility)
        Me.Controls.Add(Me.CmPatGroup)
        Me.Controls.Add(Me.RbPatGroup)
        Me.Controls.Add(Me.RbProvider)
        Me.Controls.Add(Me.RbDOS)
        Me.Controls.Add(Me.RbFileDate)
        Me.Controls.Add(Me.CmProvider)
        Me.Controls.Add(Me.ChProcedures)
        Me.Controls.Add(Me.LbTo)
        Me.Controls.Add(Me.TxTo)
        Me.Controls.Add(Me.TxFrom)
        Me.Controls.Add(Me.LbFrom)
        Me.Controls.Add(Me.SpBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "FrRptCharges"
        Me.Text = "Charges Report Setup"
        Me.Controls.SetChildIndex(Me.SpBox1, 0)
        Me.Controls.SetChildIndex(Me.LbFrom, 0)
        Me.Controls.SetChildIndex(Me.TxFrom, 0)
        Me.Controls.SetChildIndex(Me.TxTo, 0)
        Me.Controls.SetChildIndex(Me.LbTo, 0)
        Me.Controls.SetChildIndex(Me.ChProcedures, 0)
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtOK, 0)
        Me.Controls.SetChildIndex(Me.CmProvider, 0)
        Me.Controls.SetChildIndex(Me.RbFileDate, 0)
        Me.Controls.SetChildIndex(Me.RbDOS, 0)
        Me.Controls.SetChildIndex(Me.RbProvider, 0)
        Me.Controls.SetChildIndex(Me.RbPatGroup, 0)
        Me.Controls.SetChildIndex(Me.CmPatGroup, 0)
        Me.Controls.SetChildIndex(Me.RbFacility, 0)
        Me.Controls.SetChildIndex(Me.CmFacility, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

#Region " Constructor / Dispose "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    Private components As System.ComponentModel.IContainer

    Friend WithEvents RbProvider As ZENTEVEL.BsRadioButton
    Friend WithEvents RbPatGroup As ZENTEVEL.BsRadioButton
    Friend WithEvents CmPatGroup As ZENTEVEL.spCmbPatGroup
    Friend WithEvents CmProvider As ZENTEVEL.spCmbProvider
    Friend WithEvents TxFrom As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxTo As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents LbFrom As ZENTEVEL.BsLabel
    Friend WithEvents LbTo As ZENTEVEL.BsLabel
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents RbDOS As ZENTEVEL.BsRadioButton
    Friend WithEvents RbFileDate As ZENTEVEL.BsRadioButton
    Friend WithEvents RbFacility As ZENTEVEL.BsRadioButton
    Friend WithEvents CmFacility As ZENTEVEL.spCmbFacility2
    Friend WithEvents ChProcedures As ZENTEVEL.BsCheckBox

End Class
