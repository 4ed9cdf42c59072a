Partial Class FrRptLabels
    Inherits bsFormOkCancel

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents LbFrom As ZENTEVEL.BsLabel
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents RbInsurance As ZENTEVEL.BsRadioButton
    Friend WithEvents RbPatients As ZENTEVEL.BsRadioButton
    Friend WithEvents ChPrintBorder As System.Windows.Forms.CheckBox
    Friend WithEvents ChPrintGrn As System.Windows.Forms.CheckBox
    Friend WithEvents ChPrintCenterLine As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrRptLabels))
        Me.LbFrom = New ZENTEVEL.BsLabel
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.RbInsurance = New ZENTEVEL.BsRadioButton
        Me.RbPatients = New ZENTEVEL.BsRadioButton
        Me.ChPrintBorder = New System.Windows.Forms.CheckBox
        Me.ChPrintCenterLine = New System.Windows.Forms.CheckBox
        Me.ChPrintGrn = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(184, 131)
        Me.BtCancel.TabIndex = 11
        '
        'BtOK
        '
        Me.BtOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtOK.Location = New System.Drawing.Point(89, 131)
        Me.BtOK.TabIndex = 10
        '
        'LbFrom
        '
        Me.LbFrom.Location = New System.Drawing.Point(15, 15)
        Me.LbFrom.Name = "LbFrom"
        Me.LbFrom.Size = New System.Drawing.Size(186, 20)
        Me.LbFrom.TabIndex = 1
        Me.LbFrom.Text = "Use Avery 5162 labels"
        Me.LbFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 5)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(270, 123)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'RbInsurance
        '
        Me.RbInsurance.Location = New System.Drawing.Point(35, 50)
        Me.RbInsurance.Name = "RbInsurance"
        Me.RbInsurance.Size = New System.Drawing.Size(104, 24)
        Me.RbInsurance.TabIndex = 1
        Me.RbInsurance.Text = "Insurance"
        '
        'RbPatients
        '
        Me.RbPatients.Location = New System.Drawing.Point(35, 75)
        Me.RbPatients.Name = "RbPatients"
        Me.RbPatients.Size = New System.Drawing.Size(104, 24)
        Me.RbPatients.TabIndex = 2
        Me.RbPatients.Text = "Patients"
        '
        'ChPrintBorder
        '
        Me.ChPrintBorder.ForeColor = System.Drawing.Color.Red
        Me.ChPrintBorder.Location = New System.Drawing.Point(150, 50)
        Me.ChPrintBorder.Name = "ChPrintBorder"
        Me.ChPrintBorder.Size = New System.Drawing.Size(104, 24)
        Me.ChPrintBorder.TabIndex = 3
        Me.ChPrintBorder.Text = "Print Border"
        Me.ChPrintBorder.Visible = False
        '
        'ChPrintCenterLine
        '
        Me.ChPrintCenterLine.ForeColor = System.Drawing.Color.Red
        Me.ChPrintCenterLine.Location = New System.Drawing.Point(150, 75)
        Me.ChPrintCenterLine.Name = "ChPrintCenterLine"
        Me.ChPrintCenterLine.Size = New System.Drawing.Size(110, 24)
        Me.ChPrintCenterLine.TabIndex = 4
        Me.ChPrintCenterLine.Text = "Print CenterLine"
        Me.ChPrintCenterLine.Visible = False
        '
        'ChPrintGrn
        '
        Me.ChPrintGrn.Enabled = False
        Me.ChPrintGrn.Location = New System.Drawing.Point(41, 105)
        Me.ChPrintGrn.Name = "ChPrintGrn"
        Me.ChPrintGrn.Size = New System.Drawing.Size(219, 20)
        Me.ChPrintGrn.TabIndex = 12
        Me.ChPrintGrn.Text = "Print Guarantor instead of Patient"
        '
        'FrRptLabels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(279, 159)
        Me.Controls.Add(Me.ChPrintGrn)
        Me.Controls.Add(Me.ChPrintCenterLine)
        Me.Controls.Add(Me.ChPrintBorder)
        Me.Controls.Add(Me.RbPatients)
        Me.Controls.Add(Me.RbInsurance)
        Me.Controls.Add(Me.LbFrom)
        Me.Controls.Add(Me.SpBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "FrRptLabels"
        Me.Text = "Labels Report Setup"
        Me.Controls.SetChildIndex(Me.SpBox1, 0)
        Me.Controls.SetChildIndex(Me.LbFrom, 0)
        Me.Controls.SetChildIndex(Me.RbInsurance, 0)
        Me.Controls.SetChildIndex(Me.RbPatients, 0)
        Me.Controls.SetChildIndex(Me.ChPrintBorder, 0)
        Me.Controls.SetChildIndex(Me.ChPrintCenterLine, 0)
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtOK, 0)
        Me.Controls.SetChildIndex(Me.ChPrintGrn, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
