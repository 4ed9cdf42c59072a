Partial Class FrFacility
    Inherits bsFormRf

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
    Friend WithEvents DataGridTableStyle4 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle5 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents BtInUse As bsBtInUse
    Friend WithEvents BtEdit As bsBtEdit
    Friend WithEvents BtDelete As bsBtDelete
    Friend WithEvents BtAdd As bsBtAdd
    Friend WithEvents BtClose As bsBtClose
    Friend WithEvents BxGrid As ZENTEVEL.spBox
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents Grid1 As ZENTEVEL.bsDataGrid
    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
    Friend WithEvents DataGridTableStyle3 As System.Windows.Forms.DataGridTableStyle
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrFacility))
        Me.BtInUse = New ZENTEVEL.bsBtInUse
        Me.BtEdit = New ZENTEVEL.bsBtEdit
        Me.BtDelete = New ZENTEVEL.bsBtDelete
        Me.BtAdd = New ZENTEVEL.bsBtAdd
        Me.BtClose = New ZENTEVEL.bsBtClose
        Me.BxGrid = New ZENTEVEL.spBox
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle
        Me.Grid1 = New ZENTEVEL.bsDataGrid
        Me.DataGridTableStyle5 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle4 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.PcUgol = New System.Windows.Forms.PictureBox
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtInUse
        '
        Me.BtInUse.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtInUse.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtInUse.Hint = ""
        Me.BtInUse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtInUse.Location = New System.Drawing.Point(288, 240)
        Me.BtInUse.Name = "BtInUse"
        Me.BtInUse.Size = New System.Drawing.Size(90, 25)
        Me.BtInUse.TabIndex = 4
        Me.BtInUse.Text = "&In Use"
        Me.BtInUse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtEdit
        '
        Me.BtEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtEdit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtEdit.Hint = ""
        Me.BtEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEdit.Location = New System.Drawing.Point(13, 243)
        Me.BtEdit.Name = "BtEdit"
        Me.BtEdit.Size = New System.Drawing.Size(90, 25)
        Me.BtEdit.TabIndex = 6
        Me.BtEdit.Text = "&Edit"
        Me.BtEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtDelete
        '
        Me.BtDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtDelete.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtDelete.Hint = ""
        Me.BtDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtDelete.Location = New System.Drawing.Point(203, 243)
        Me.BtDelete.Name = "BtDelete"
        Me.BtDelete.Size = New System.Drawing.Size(90, 25)
        Me.BtDelete.TabIndex = 8
        Me.BtDelete.Text = "&Delete"
        Me.BtDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtAdd
        '
        Me.BtAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtAdd.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtAdd.Hint = ""
        Me.BtAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtAdd.Location = New System.Drawing.Point(108, 243)
        Me.BtAdd.Name = "BtAdd"
        Me.BtAdd.Size = New System.Drawing.Size(90, 25)
        Me.BtAdd.TabIndex = 7
        Me.BtAdd.Text = "&Add"
        Me.BtAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtClose
        '
        Me.BtClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Hint = ""
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(433, 243)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 9
        Me.BtClose.Text = "&Close"
        Me.BtClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(10, 1)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(513, 237)
        Me.BxGrid.TabIndex = 5
        Me.BxGrid.TabStop = False
        '
        'DataGridTableStyle3
        '
        Me.DataGridTableStyle3.DataGrid = Me.Grid1
        Me.DataGridTableStyle3.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle3.RowHeadersVisible = False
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
        Me.Grid1.Size = New System.Drawing.Size(500, 220)
        Me.Grid1.TabIndex = 0
        Me.Grid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle5, Me.DataGridTableStyle4, Me.DataGridTableStyle1})
        Me.Grid1.TopRowIndex = -1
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
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.Grid1
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.RowHeadersVisible = False
        '
        'PcUgol
        '
        Me.PcUgol.Location = New System.Drawing.Point(395, 245)
        Me.PcUgol.Name = "PcUgol"
        Me.PcUgol.Size = New System.Drawing.Size(100, 50)
        Me.PcUgol.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PcUgol.TabIndex = 10
        Me.PcUgol.TabStop = False
        '
        'FrFacility
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(532, 268)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.PcUgol)
        Me.Controls.Add(Me.BtEdit)
        Me.Controls.Add(Me.BtDelete)
        Me.Controls.Add(Me.BtAdd)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.BxGrid)
        Me.Controls.Add(Me.BtInUse)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrFacility"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
