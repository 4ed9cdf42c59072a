Partial Class FrTransactionsClaim

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle3 As System.Windows.Forms.DataGridTableStyle

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LbName As BsLabel
    Friend WithEvents LbPAN As BsLabel
    Friend WithEvents LbDOS As BsLabel
    Friend WithEvents Lb3 As BsLabel
    Friend WithEvents Lb2 As BsLabel
    Friend WithEvents Lb1 As BsLabel
    Friend WithEvents LbBalance As BsLabel
    Friend WithEvents TxBalance As bsTextbox
    Friend WithEvents TxPatPortion As bsTextbox
    Friend WithEvents LbPatPortion As BsLabel
    Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
    Friend WithEvents BtClose As bsBtClose
    Friend WithEvents BtAdd As bsBtAdd
    Friend WithEvents BtDelete As bsBtDelete
    Friend WithEvents BtEdit As bsBtEdit
    Friend WithEvents BxGrid As spBox
    Friend WithEvents Grid1 As bsDataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrTransactionsClaim))
        Me.LbName = New ZENTEVEL.BsLabel()
        Me.LbDOS = New ZENTEVEL.BsLabel()
        Me.LbPAN = New ZENTEVEL.BsLabel()
        Me.Lb3 = New ZENTEVEL.BsLabel()
        Me.Lb2 = New ZENTEVEL.BsLabel()
        Me.Lb1 = New ZENTEVEL.BsLabel()
        Me.LbBalance = New ZENTEVEL.BsLabel()
        Me.TxBalance = New ZENTEVEL.bsTextbox()
        Me.TxPatPortion = New ZENTEVEL.bsTextbox()
        Me.LbPatPortion = New ZENTEVEL.BsLabel()
        Me.BtClose = New ZENTEVEL.bsBtClose()
        Me.PcUgol = New System.Windows.Forms.PictureBox()
        Me.BtAdd = New ZENTEVEL.bsBtAdd()
        Me.BtDelete = New ZENTEVEL.bsBtDelete()
        Me.BtEdit = New ZENTEVEL.bsBtEdit()
        Me.BxGrid = New ZENTEVEL.spBox()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.Grid1 = New ZENTEVEL.bsDataGrid()
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle()
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle()
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LbName
        '
        Me.LbName.Location = New System.Drawing.Point(5, 5)
        Me.LbName.Name = "LbName"
        Me.LbName.Size = New System.Drawing.Size(200, 20)
        Me.LbName.TabIndex = 5
        Me.LbName.Text = "LbName"
        Me.LbName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbDOS
        '
        Me.LbDOS.Location = New System.Drawing.Point(232, 240)
        Me.LbDOS.Name = "LbDOS"
        Me.LbDOS.Size = New System.Drawing.Size(104, 20)
        Me.LbDOS.TabIndex = 10
        Me.LbDOS.Text = "LbDOS"
        Me.LbDOS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbPAN
        '
        Me.LbPAN.Location = New System.Drawing.Point(310, 240)
        Me.LbPAN.Name = "LbPAN"
        Me.LbPAN.Size = New System.Drawing.Size(96, 20)
        Me.LbPAN.TabIndex = 11
        Me.LbPAN.Text = "LbPAN"
        Me.LbPAN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lb3
        '
        Me.Lb3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Lb3.Location = New System.Drawing.Point(408, 240)
        Me.Lb3.Name = "Lb3"
        Me.Lb3.Size = New System.Drawing.Size(35, 20)
        Me.Lb3.TabIndex = 17
        Me.Lb3.Text = "DoS"
        Me.Lb3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lb2
        '
        Me.Lb2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Lb2.Location = New System.Drawing.Point(432, 240)
        Me.Lb2.Name = "Lb2"
        Me.Lb2.Size = New System.Drawing.Size(35, 20)
        Me.Lb2.TabIndex = 16
        Me.Lb2.Text = "Name"
        Me.Lb2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lb1
        '
        Me.Lb1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Lb1.Location = New System.Drawing.Point(176, 240)
        Me.Lb1.Name = "Lb1"
        Me.Lb1.Size = New System.Drawing.Size(30, 20)
        Me.Lb1.TabIndex = 15
        Me.Lb1.Text = "PAN"
        Me.Lb1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbBalance
        '
        Me.LbBalance.Location = New System.Drawing.Point(295, 240)
        Me.LbBalance.Name = "LbBalance"
        Me.LbBalance.Size = New System.Drawing.Size(50, 20)
        Me.LbBalance.TabIndex = 21
        Me.LbBalance.Text = "Balance"
        Me.LbBalance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxBalance
        '
        Me.TxBalance.BackColor = System.Drawing.Color.LimeGreen
        Me.TxBalance.Location = New System.Drawing.Point(390, 250)
        Me.TxBalance.Name = "TxBalance"
        Me.TxBalance.ReadOnly = True
        Me.TxBalance.Size = New System.Drawing.Size(80, 20)
        Me.TxBalance.TabIndex = 20
        Me.TxBalance.TabStop = False
        Me.TxBalance.Text = ""
        Me.TxBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxPatPortion
        '
        Me.TxPatPortion.BackColor = System.Drawing.Color.LimeGreen
        Me.TxPatPortion.Location = New System.Drawing.Point(345, 245)
        Me.TxPatPortion.Name = "TxPatPortion"
        Me.TxPatPortion.ReadOnly = True
        Me.TxPatPortion.Size = New System.Drawing.Size(80, 20)
        Me.TxPatPortion.TabIndex = 19
        Me.TxPatPortion.TabStop = False
        Me.TxPatPortion.Text = ""
        Me.TxPatPortion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LbPatPortion
        '
        Me.LbPatPortion.Location = New System.Drawing.Point(280, 240)
        Me.LbPatPortion.Name = "LbPatPortion"
        Me.LbPatPortion.Size = New System.Drawing.Size(80, 20)
        Me.LbPatPortion.TabIndex = 18
        Me.LbPatPortion.Text = "Patient Portion"
        Me.LbPatPortion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtClose
        '
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(425, 240)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 4
        Me.BtClose.Text = "&Close"
        '
        'PcUgol
        '
        Me.PcUgol.Location = New System.Drawing.Point(845, 525)
        Me.PcUgol.Name = "PcUgol"
        Me.PcUgol.Size = New System.Drawing.Size(16, 16)
        Me.PcUgol.TabIndex = 2
        Me.PcUgol.TabStop = False
        '
        'BtAdd
        '
        Me.BtAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtAdd.Location = New System.Drawing.Point(100, 240)
        Me.BtAdd.Name = "BtAdd"
        Me.BtAdd.Size = New System.Drawing.Size(90, 25)
        Me.BtAdd.TabIndex = 2
        Me.BtAdd.Text = "&Add"
        '
        'BtDelete
        '
        Me.BtDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtDelete.Location = New System.Drawing.Point(195, 240)
        Me.BtDelete.Name = "BtDelete"
        Me.BtDelete.Size = New System.Drawing.Size(90, 25)
        Me.BtDelete.TabIndex = 3
        Me.BtDelete.Text = "&Delete"
        '
        'BtEdit
        '
        Me.BtEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEdit.Location = New System.Drawing.Point(5, 240)
        Me.BtEdit.Name = "BtEdit"
        Me.BtEdit.Size = New System.Drawing.Size(90, 25)
        Me.BtEdit.TabIndex = 1
        Me.BtEdit.Text = "&Edit"
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(5, 80)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(468, 102)
        Me.BxGrid.TabIndex = 0
        Me.BxGrid.TabStop = False
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.Grid1
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.RowHeadersVisible = False
        '
        'Grid1
        '
        Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid1.CaptionVisible = False
        Me.Grid1.DataMember = ""
        Me.Grid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid1.Location = New System.Drawing.Point(15, 85)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.Size = New System.Drawing.Size(440, 85)
        Me.Grid1.TabIndex = 0
        Me.Grid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle3, Me.DataGridTableStyle2, Me.DataGridTableStyle1})
        Me.Grid1.TopRowIndex = -1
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
        'FrTransactionsClaim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(560, 269)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.LbPAN)
        Me.Controls.Add(Me.BtEdit)
        Me.Controls.Add(Me.BtDelete)
        Me.Controls.Add(Me.BtAdd)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.LbName)
        Me.Controls.Add(Me.LbDOS)
        Me.Controls.Add(Me.Lb1)
        Me.Controls.Add(Me.Lb2)
        Me.Controls.Add(Me.Lb3)
        Me.Controls.Add(Me.TxPatPortion)
        Me.Controls.Add(Me.TxBalance)
        Me.Controls.Add(Me.LbBalance)
        Me.Controls.Add(Me.LbPatPortion)
        Me.Controls.Add(Me.PcUgol)
        Me.Controls.Add(Me.BxGrid)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(390, 115)
        Me.Name = "FrTransactionsClaim"
        Me.Text = "Transactions"
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
