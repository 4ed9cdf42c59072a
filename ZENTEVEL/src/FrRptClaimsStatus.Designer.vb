Partial Class FrRptClaimsStatus
    Inherits ZENTEVEL.bsFormRf

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents CmPatGroup As spCmbPatGroup
    Friend WithEvents RbProvider As System.Windows.Forms.RadioButton
    Friend WithEvents RbPatGroups As System.Windows.Forms.RadioButton
    Friend WithEvents TxFrom As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxTo As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents LbFrom As ZENTEVEL.BsLabel
    Friend WithEvents LbTo As ZENTEVEL.BsLabel
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents CmProvider As ZENTEVEL.spCmbProvider
    Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
    Friend WithEvents ChIsOpenClaims As System.Windows.Forms.CheckBox
    Friend WithEvents RbFacilities As System.Windows.Forms.RadioButton
    Friend WithEvents CmFacilities As ZENTEVEL.spCmbFacility2
    Friend WithEvents BtOK As ZENTEVEL.bsBtOk

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrRptClaimsStatus))
        Me.TxFrom = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxTo = New ZENTEVEL.bsMask.bsDateTextBox
        Me.LbFrom = New ZENTEVEL.BsLabel
        Me.LbTo = New ZENTEVEL.BsLabel
        Me.CmProvider = New ZENTEVEL.spCmbProvider
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.BtOK = New ZENTEVEL.bsBtOk
        Me.CmPatGroup = New ZENTEVEL.spCmbPatGroup
        Me.RbProvider = New System.Windows.Forms.RadioButton
        Me.RbPatGroups = New System.Windows.Forms.RadioButton
        Me.ChIsOpenClaims = New System.Windows.Forms.CheckBox
        Me.RbFacilities = New System.Windows.Forms.RadioButton
        Me.CmFacilities = New ZENTEVEL.spCmbFacility2
        Me.SuspendLayout()
        '
        'TxFrom
        '
        Me.TxFrom.ExcludeMaskFromValue = False
        Me.TxFrom.IsGreenEmptyAlways = False
        Me.TxFrom.IsMandatory = False
        Me.TxFrom.Location = New System.Drawing.Point(120, 20)
        Me.TxFrom.Name = "TxFrom"
        Me.TxFrom.Size = New System.Drawing.Size(70, 20)
        Me.TxFrom.TabIndex = 1
        Me.TxFrom.Text = "07/08/2004"
        Me.TxFrom.Value = New Date(2004, 7, 8, 19, 59, 13, 546)
        '
        'TxTo
        '
        Me.TxTo.ExcludeMaskFromValue = False
        Me.TxTo.IsGreenEmptyAlways = False
        Me.TxTo.IsMandatory = False
        Me.TxTo.Location = New System.Drawing.Point(220, 20)
        Me.TxTo.Name = "TxTo"
        Me.TxTo.Size = New System.Drawing.Size(70, 20)
        Me.TxTo.TabIndex = 2
        Me.TxTo.Text = "07/08/2004"
        Me.TxTo.Value = New Date(2004, 7, 8, 19, 59, 20, 421)
        '
        'LbFrom
        '
        Me.LbFrom.Location = New System.Drawing.Point(70, 20)
        Me.LbFrom.Name = "LbFrom"
        Me.LbFrom.Size = New System.Drawing.Size(40, 20)
        Me.LbFrom.TabIndex = 0
        Me.LbFrom.Text = "From:"
        Me.LbFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbTo
        '
        Me.LbTo.Location = New System.Drawing.Point(195, 20)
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
        Me.CmProvider.Location = New System.Drawing.Point(120, 60)
        Me.CmProvider.Name = "CmProvider"
        Me.CmProvider.Size = New System.Drawing.Size(175, 21)
        Me.CmProvider.TabIndex = 5
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 5)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(315, 181)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(230, 192)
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
        Me.BtOK.Location = New System.Drawing.Point(135, 192)
        Me.BtOK.Name = "BtOK"
        Me.BtOK.Size = New System.Drawing.Size(90, 25)
        Me.BtOK.TabIndex = 91
        Me.BtOK.Text = "&OK"
        Me.BtOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.CmPatGroup.Location = New System.Drawing.Point(120, 136)
        Me.CmPatGroup.Name = "CmPatGroup"
        Me.CmPatGroup.Size = New System.Drawing.Size(80, 21)
        Me.CmPatGroup.TabIndex = 6
        '
        'RbProvider
        '
        Me.RbProvider.AutoSize = True
        Me.RbProvider.Location = New System.Drawing.Point(20, 60)
        Me.RbProvider.Name = "RbProvider"
        Me.RbProvider.Size = New System.Drawing.Size(69, 17)
        Me.RbProvider.TabIndex = 3
        Me.RbProvider.TabStop = True
        Me.RbProvider.Text = "Providers"
        Me.RbProvider.UseVisualStyleBackColor = True
        '
        'RbPatGroups
        '
        Me.RbPatGroups.AutoSize = True
        Me.RbPatGroups.Location = New System.Drawing.Point(20, 136)
        Me.RbPatGroups.Name = "RbPatGroups"
        Me.RbPatGroups.Size = New System.Drawing.Size(95, 17)
        Me.RbPatGroups.TabIndex = 4
        Me.RbPatGroups.TabStop = True
        Me.RbPatGroups.Text = "&Patient Groups"
        Me.RbPatGroups.UseVisualStyleBackColor = True
        '
        'ChIsOpenClaims
        '
        Me.ChIsOpenClaims.AutoSize = True
        Me.ChIsOpenClaims.Location = New System.Drawing.Point(120, 165)
        Me.ChIsOpenClaims.Name = "ChIsOpenClaims"
        Me.ChIsOpenClaims.Size = New System.Drawing.Size(104, 17)
        Me.ChIsOpenClaims.TabIndex = 7
        Me.ChIsOpenClaims.Text = "&Open Claim Only"
        Me.ChIsOpenClaims.UseVisualStyleBackColor = True
        '
        'RbFacilities
        '
        Me.RbFacilities.AutoSize = True
        Me.RbFacilities.Location = New System.Drawing.Point(20, 98)
        Me.RbFacilities.Name = "RbFacilities"
        Me.RbFacilities.Size = New System.Drawing.Size(65, 17)
        Me.RbFacilities.TabIndex = 93
        Me.RbFacilities.TabStop = True
        Me.RbFacilities.Text = "Facilities"
        Me.RbFacilities.UseVisualStyleBackColor = True
        '
        'CmFacilities
        '
        Me.CmFacilities.AllowAddItem = False
        Me.CmFacilities.AllowAllProviders = True
        Me.CmFacilities.AllowDrop = True
        Me.CmFacilities.AllowEditItem = False
        Me.CmFacilities.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmFacilities.FormattingEnabled = True
        Me.CmFacilities.IntegralHeight = False
        Me.CmFacilities.IsGreenEmptyAlways = False
        Me.CmFacilities.IsMandatory = False
        Me.CmFacilities.Location = New System.Drawing.Point(120, 98)
        Me.CmFacilities.Name = "CmFacilities"
        Me.CmFacilities.Size = New System.Drawing.Size(175, 21)
        Me.CmFacilities.TabIndex = 95
        '
        'FrRptClaimsStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(325, 220)
        Me.Controls.Add(Me.CmFacilities)
        Me.Controls.Add(Me.RbFacilities)
        Me.Controls.Add(Me.ChIsOpenClaims)
        Me.Controls.Add(Me.RbPatGroups)
        Me.Controls.Add(Me.RbProvider)
        Me.Controls.Add(Me.CmPatGroup)
        Me.Controls.Add(Me.BtOK)
        Me.Controls.Add(Me.BtCancel)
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
        Me.Name = "FrRptClaimsStatus"
        Me.Text = "Claims Status Report Setup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
