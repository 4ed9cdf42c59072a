Partial Class FrPayAdjustments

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
    Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
    Public WithEvents BtClose As bsBtClose
    Public WithEvents BxGrid As spBox
    Friend WithEvents Grid1 As bsDataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents BtCheck As bsBtCheck
    Friend WithEvents DataGridTableStyle3 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents BtEPayment As bsBtEdit
    Friend WithEvents DataGridTableStyle4 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle5 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle6 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle7 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle8 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle9 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents BtOpen As bsBtOpen
    Friend WithEvents BtCreditCard As bsBtCreditCard
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrPayAdjustments))
        Me.BtClose = New bsBtClose
        Me.PcUgol = New System.Windows.Forms.PictureBox
        Me.BxGrid = New spBox
        Me.Grid1 = New bsDataGrid
        Me.DataGridTableStyle9 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle8 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle7 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle6 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle5 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle4 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.BtOpen = New bsBtOpen
        Me.BtCheck = New bsBtCheck
        Me.BtEPayment = New bsBtEdit
        Me.BtCreditCard = New bsBtCreditCard(Me.components)
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtClose
        '
        Me.BtClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Hint = ""
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(443, 240)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 4
        Me.BtClose.Text = "&Close"
        Me.BtClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PcUgol
        '
        Me.PcUgol.Location = New System.Drawing.Point(845, 525)
        Me.PcUgol.Name = "PcUgol"
        Me.PcUgol.Size = New System.Drawing.Size(16, 16)
        Me.PcUgol.TabIndex = 2
        Me.PcUgol.TabStop = False
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(2, -2)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(534, 237)
        Me.BxGrid.TabIndex = 0
        Me.BxGrid.TabStop = False
        '
        'Grid1
        '
        Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid1.CaptionVisible = False
        Me.Grid1.DataMember = ""
        Me.Grid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid1.Location = New System.Drawing.Point(5, 10)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.Size = New System.Drawing.Size(525, 220)
        Me.Grid1.TabIndex = 0
        Me.Grid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle9, Me.DataGridTableStyle8, Me.DataGridTableStyle7, Me.DataGridTableStyle6, Me.DataGridTableStyle5, Me.DataGridTableStyle4, Me.DataGridTableStyle3, Me.DataGridTableStyle2, Me.DataGridTableStyle1})
        Me.Grid1.TopRowIndex = -1
        '
        'DataGridTableStyle9
        '
        Me.DataGridTableStyle9.DataGrid = Me.Grid1
        Me.DataGridTableStyle9.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle9.RowHeadersVisible = False
        '
        'DataGridTableStyle8
        '
        Me.DataGridTableStyle8.DataGrid = Me.Grid1
        Me.DataGridTableStyle8.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle8.RowHeadersVisible = False
        '
        'DataGridTableStyle7
        '
        Me.DataGridTableStyle7.DataGrid = Me.Grid1
        Me.DataGridTableStyle7.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle7.RowHeadersVisible = False
        '
        'DataGridTableStyle6
        '
        Me.DataGridTableStyle6.DataGrid = Me.Grid1
        Me.DataGridTableStyle6.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle6.RowHeadersVisible = False
        '
        'DataGridTableStyle5
        '
        Me.DataGridTableStyle5.DataGrid = Me.Grid1
        Me.DataGridTableStyle5.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle5.RowHeadersVisible = False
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
        'BtOpen
        '
        Me.BtOpen.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtOpen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtOpen.Hint = ""
        Me.BtOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtOpen.Location = New System.Drawing.Point(8, 240)
        Me.BtOpen.Name = "BtOpen"
        Me.BtOpen.Size = New System.Drawing.Size(90, 25)
        Me.BtOpen.TabIndex = 5
        Me.BtOpen.Text = "&Open"
        Me.BtOpen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtCheck
        '
        Me.BtCheck.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCheck.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtCheck.Hint = ""
        Me.BtCheck.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCheck.Location = New System.Drawing.Point(100, 240)
        Me.BtCheck.Name = "BtCheck"
        Me.BtCheck.Size = New System.Drawing.Size(90, 25)
        Me.BtCheck.TabIndex = 6
        Me.BtCheck.Text = "Chec&k"
        Me.BtCheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtEPayment
        '
        Me.BtEPayment.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtEPayment.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtEPayment.Hint = ""
        Me.BtEPayment.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEPayment.Location = New System.Drawing.Point(196, 240)
        Me.BtEPayment.Name = "BtEPayment"
        Me.BtEPayment.Size = New System.Drawing.Size(138, 25)
        Me.BtEPayment.TabIndex = 101
        Me.BtEPayment.Text = "&Electronic Payment"
        Me.BtEPayment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtCreditCard
        '
        Me.BtCreditCard.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCreditCard.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtCreditCard.Hint = ""
        Me.BtCreditCard.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCreditCard.Location = New System.Drawing.Point(340, 240)
        Me.BtCreditCard.Name = "BtCreditCard"
        Me.BtCreditCard.Size = New System.Drawing.Size(90, 25)
        Me.BtCreditCard.TabIndex = 102
        Me.BtCreditCard.Text = "Credit Card"
        Me.BtCreditCard.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrPayAdjustments
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(537, 268)
        Me.Controls.Add(Me.BtCreditCard)
        Me.Controls.Add(Me.BtEPayment)
        Me.Controls.Add(Me.BtCheck)
        Me.Controls.Add(Me.BtOpen)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.PcUgol)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.BxGrid)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(390, 115)
        Me.Name = "FrPayAdjustments"
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
