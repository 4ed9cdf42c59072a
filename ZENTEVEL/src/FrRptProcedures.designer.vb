Partial Class FrRptProcedures
    Inherits ZENTEVEL.bsFormOkCancel

    Friend WithEvents TxFrom As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxTo As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents LbFrom As BsLabel
    Friend WithEvents LbTo As BsLabel
    Friend WithEvents SpBox1 As spBox
    Friend WithEvents RbInsurance As BsRadioButton
    Friend WithEvents RbProcedures As BsRadioButton
    Friend WithEvents BtCheckAll As BtReProcess
    Friend WithEvents Grid1 As bsDataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle3 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle4 As System.Windows.Forms.DataGridTableStyle
#Region " Windows Form Designer generated code "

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
    <System.Diagnostics.DebuggerStepThrough()> _
     Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrRptProcedures))
        Me.TxFrom = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxTo = New ZENTEVEL.bsMask.bsDateTextBox
        Me.LbFrom = New BsLabel
        Me.LbTo = New BsLabel
        Me.SpBox1 = New spBox
        Me.RbInsurance = New BsRadioButton
        Me.RbProcedures = New BsRadioButton
        Me.BtCheckAll = New ZENTEVEL.BtReProcess
        Me.Grid1 = New ZENTEVEL.bsDataGrid
        Me.DataGridTableStyle4 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(577, 379)
        Me.BtCancel.TabIndex = 11
        '
        'BtOK
        '
        Me.BtOK.Location = New System.Drawing.Point(482, 379)
        Me.BtOK.TabIndex = 10
        '
        'TxFrom
        '
        Me.TxFrom.ExcludeMaskFromValue = False
        Me.TxFrom.IsGreenEmptyAlways = False
        Me.TxFrom.IsMandatory = False
        Me.TxFrom.Location = New System.Drawing.Point(54, 20)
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
        Me.TxTo.Location = New System.Drawing.Point(156, 20)
        Me.TxTo.Name = "TxTo"
        Me.TxTo.Size = New System.Drawing.Size(70, 20)
        Me.TxTo.TabIndex = 2
        Me.TxTo.Text = "07/08/2004"
        Me.TxTo.Value = New Date(2004, 7, 8, 19, 59, 20, 421)
        '
        'LbFrom
        '
        Me.LbFrom.Location = New System.Drawing.Point(18, 20)
        Me.LbFrom.Name = "LbFrom"
        Me.LbFrom.Size = New System.Drawing.Size(35, 20)
        Me.LbFrom.TabIndex = 0
        Me.LbFrom.Text = "From"
        Me.LbFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbTo
        '
        Me.LbTo.Location = New System.Drawing.Point(131, 20)
        Me.LbTo.Name = "LbTo"
        Me.LbTo.Size = New System.Drawing.Size(24, 20)
        Me.LbTo.TabIndex = 3
        Me.LbTo.Text = "To"
        Me.LbTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 5)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(662, 368)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'RbInsurance
        '
        Me.RbInsurance.Location = New System.Drawing.Point(493, 20)
        Me.RbInsurance.Name = "RbInsurance"
        Me.RbInsurance.Size = New System.Drawing.Size(75, 20)
        Me.RbInsurance.TabIndex = 3
        Me.RbInsurance.Text = "&Insurance"
        '
        'RbProcedures
        '
        Me.RbProcedures.Location = New System.Drawing.Point(577, 20)
        Me.RbProcedures.Name = "RbProcedures"
        Me.RbProcedures.Size = New System.Drawing.Size(80, 20)
        Me.RbProcedures.TabIndex = 5
        Me.RbProcedures.Text = "&Procedure"
        '
        'BtCheckAll
        '
        Me.BtCheckAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCheckAll.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtCheckAll.Hint = ""
        Me.BtCheckAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCheckAll.Location = New System.Drawing.Point(12, 379)
        Me.BtCheckAll.Name = "BtCheckAll"
        Me.BtCheckAll.Size = New System.Drawing.Size(96, 25)
        Me.BtCheckAll.TabIndex = 107
        Me.BtCheckAll.Text = "Check &All"
        Me.BtCheckAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Grid1
        '
        Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid1.CaptionVisible = False
        Me.Grid1.DataMember = ""
        Me.Grid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid1.Location = New System.Drawing.Point(12, 46)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.Size = New System.Drawing.Size(648, 318)
        Me.Grid1.TabIndex = 108
        Me.Grid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle4, Me.DataGridTableStyle3, Me.DataGridTableStyle2, Me.DataGridTableStyle1})
        Me.Grid1.TopRowIndex = -1
        '
        'DataGridTableStyle4
        '
        Me.DataGridTableStyle4.DataGrid = Me.Grid1
        Me.DataGridTableStyle4.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle4.RowHeadersVisible = False
        '
        'DataGridTableStyle3
        '
        Me.DataGridTableStyle3.DataGrid = Me.Grid1
        Me.DataGridTableStyle3.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle3.RowHeadersVisible = False
        '
        'DataGridTableStyle2
        '
        Me.DataGridTableStyle2.DataGrid = Me.Grid1
        Me.DataGridTableStyle2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle2.RowHeadersVisible = False
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.Grid1
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.RowHeadersVisible = False
        '
        'FrRptProcedures
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(672, 407)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.BtCheckAll)
        Me.Controls.Add(Me.RbProcedures)
        Me.Controls.Add(Me.RbInsurance)
        Me.Controls.Add(Me.LbTo)
        Me.Controls.Add(Me.LbFrom)
        Me.Controls.Add(Me.TxTo)
        Me.Controls.Add(Me.TxFrom)
        Me.Controls.Add(Me.SpBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "FrRptProcedures"
        Me.Text = "Procedures Report Setup"
        Me.Controls.SetChildIndex(Me.SpBox1, 0)
        Me.Controls.SetChildIndex(Me.TxFrom, 0)
        Me.Controls.SetChildIndex(Me.TxTo, 0)
        Me.Controls.SetChildIndex(Me.LbFrom, 0)
        Me.Controls.SetChildIndex(Me.LbTo, 0)
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtOK, 0)
        Me.Controls.SetChildIndex(Me.RbInsurance, 0)
        Me.Controls.SetChildIndex(Me.RbProcedures, 0)
        Me.Controls.SetChildIndex(Me.BtCheckAll, 0)
        Me.Controls.SetChildIndex(Me.Grid1, 0)
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
