Partial Public Class FrClaims
	Inherits Global.ZENTEVEL.bsFormRf

	Private components As System.ComponentModel.IContainer

	Public WithEvents BtEdit As bsBtEdit
	Public WithEvents BtDelete As bsBtDelete
	Public WithEvents BtAdd As bsBtAdd
	Public WithEvents BtClose As bsBtClose
	Friend WithEvents Grid1 As bsDataGrid
	Public WithEvents BxGrid As spBox
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle3 As System.Windows.Forms.DataGridTableStyle

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrClaims))
		Me.BtEdit = New bsBtEdit()
		Me.BtDelete = New bsBtDelete()
		Me.BtAdd = New bsBtAdd()
		Me.BtClose = New bsBtClose()
		Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
		Me.Grid1 = New bsDataGrid()
		Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle()
		Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle()
		Me.BxGrid = New spBox()
		Me.PcUgol = New System.Windows.Forms.PictureBox()
		CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'BtEdit
		'
		Me.BtEdit.BackColor = System.Drawing.Color.FromArgb(0, 236, 233, 216)
		Me.BtEdit.DialogResult = System.Windows.Forms.DialogResult.None
		Me.BtEdit.Hint = ""
		Me.BtEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BtEdit.Location = New System.Drawing.Point(3, 240)
		Me.BtEdit.Name = "BtEdit"
		Me.BtEdit.Size = New System.Drawing.Size(90, 25)
		Me.BtEdit.TabIndex = 5
		Me.BtEdit.Text = "&Edit"
		Me.BtEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'BtDelete
		'
		Me.BtDelete.BackColor = System.Drawing.Color.FromArgb(0, 236, 233, 216)
		Me.BtDelete.DialogResult = System.Windows.Forms.DialogResult.None
		Me.BtDelete.Hint = ""
		Me.BtDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BtDelete.Location = New System.Drawing.Point(193, 240)
		Me.BtDelete.Name = "BtDelete"
		Me.BtDelete.Size = New System.Drawing.Size(90, 25)
		Me.BtDelete.TabIndex = 7
		Me.BtDelete.Text = "&Delete"
		Me.BtDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'BtAdd
		'
		Me.BtAdd.BackColor = System.Drawing.Color.FromArgb(0, 236, 233, 216)
		Me.BtAdd.DialogResult = System.Windows.Forms.DialogResult.None
		Me.BtAdd.Hint = ""
		Me.BtAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BtAdd.Location = New System.Drawing.Point(98, 240)
		Me.BtAdd.Name = "BtAdd"
		Me.BtAdd.Size = New System.Drawing.Size(90, 25)
		Me.BtAdd.TabIndex = 6
		Me.BtAdd.Text = "&Add"
		Me.BtAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'BtClose
		'
		Me.BtClose.BackColor = System.Drawing.Color.FromArgb(0, 236, 233, 216)
		Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BtClose.Hint = ""
		Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BtClose.Location = New System.Drawing.Point(423, 240)
		Me.BtClose.Name = "BtClose"
		Me.BtClose.Size = New System.Drawing.Size(90, 25)
		Me.BtClose.TabIndex = 90
		Me.BtClose.Text = "&Close"
		Me.BtClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
		Me.Grid1.Location = New System.Drawing.Point(10, 10)
		Me.Grid1.Name = "Grid1"
		Me.Grid1.ReadOnly = True
		Me.Grid1.Size = New System.Drawing.Size(500, 220)
		Me.Grid1.TabIndex = 1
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
		'BxGrid
		'
		Me.BxGrid.Location = New System.Drawing.Point(5, 0)
		Me.BxGrid.Name = "BxGrid"
		Me.BxGrid.Size = New System.Drawing.Size(513, 237)
		Me.BxGrid.TabIndex = 0
		Me.BxGrid.TabStop = False
		'
		'PcUgol
		'
		Me.PcUgol.Image = CType(resources.GetObject("PcUgol.Image"), System.Drawing.Image)
		Me.PcUgol.Location = New System.Drawing.Point(505, 250)
		Me.PcUgol.Name = "PcUgol"
		Me.PcUgol.Size = New System.Drawing.Size(16, 16)
		Me.PcUgol.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.PcUgol.TabIndex = 0
		Me.PcUgol.TabStop = False
		'
		'FrClaims
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.BtClose
		Me.ClientSize = New System.Drawing.Size(522, 270)
		Me.Controls.Add(Me.BtClose)
		Me.Controls.Add(Me.PcUgol)
		Me.Controls.Add(Me.Grid1)
		Me.Controls.Add(Me.BxGrid)
		Me.Controls.Add(Me.BtEdit)
		Me.Controls.Add(Me.BtDelete)
		Me.Controls.Add(Me.BtAdd)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "FrClaims"
		CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
End Class
