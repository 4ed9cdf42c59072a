<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrPatient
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

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrPatient))
        Me.BtCopy = New bsBtCopy
        Me.BtFind = New bsBtFind
        Me.BtClose = New bsBtClose
        Me.PcUgol = New System.Windows.Forms.PictureBox
        Me.BtAdd = New bsBtAdd
        Me.BtDelete = New bsBtDelete
        Me.BtEdit = New bsBtEdit
        Me.BxGrid = New spBox
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.Grid1 = New bsDataGrid
        Me.DataGridTableStyle16 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle15 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle14 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle13 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle12 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle11 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle10 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle9 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle8 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle7 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle6 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle5 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle4 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle
        Me.ChIncludeRetire = New ZENTEVEL.BsCheckBox
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtCopy
        '
        Me.BtCopy.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCopy.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtCopy.Hint = ""
        Me.BtCopy.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCopy.Location = New System.Drawing.Point(290, 385)
        Me.BtCopy.Name = "BtCopy"
        Me.BtCopy.Size = New System.Drawing.Size(90, 25)
        Me.BtCopy.TabIndex = 4
        Me.BtCopy.Text = "Copy"
        Me.BtCopy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtFind
        '
        Me.BtFind.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtFind.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtFind.Hint = ""
        Me.BtFind.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtFind.Location = New System.Drawing.Point(385, 385)
        Me.BtFind.Name = "BtFind"
        Me.BtFind.Size = New System.Drawing.Size(90, 25)
        Me.BtFind.TabIndex = 5
        Me.BtFind.Text = "&Find"
        Me.BtFind.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtClose
        '
        Me.BtClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Hint = ""
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(594, 385)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 6
        Me.BtClose.Text = "&Close"
        Me.BtClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PcUgol
        '
        Me.PcUgol.Location = New System.Drawing.Point(845, 525)
        Me.PcUgol.Name = "PcUgol"
        Me.PcUgol.Size = New System.Drawing.Size(16, 16)
        Me.PcUgol.TabIndex = 0
        Me.PcUgol.TabStop = False
        '
        'BtAdd
        '
        Me.BtAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtAdd.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtAdd.Hint = ""
        Me.BtAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtAdd.Location = New System.Drawing.Point(97, 385)
        Me.BtAdd.Name = "BtAdd"
        Me.BtAdd.Size = New System.Drawing.Size(90, 25)
        Me.BtAdd.TabIndex = 2
        Me.BtAdd.Text = "&Add"
        Me.BtAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtDelete
        '
        Me.BtDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtDelete.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtDelete.Hint = ""
        Me.BtDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtDelete.Location = New System.Drawing.Point(192, 385)
        Me.BtDelete.Name = "BtDelete"
        Me.BtDelete.Size = New System.Drawing.Size(90, 25)
        Me.BtDelete.TabIndex = 3
        Me.BtDelete.Text = "&Delete"
        Me.BtDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtEdit
        '
        Me.BtEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtEdit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtEdit.Hint = ""
        Me.BtEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEdit.Location = New System.Drawing.Point(2, 385)
        Me.BtEdit.Name = "BtEdit"
        Me.BtEdit.Size = New System.Drawing.Size(90, 25)
        Me.BtEdit.TabIndex = 1
        Me.BtEdit.Text = "&Edit"
        Me.BtEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(21, 15)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(443, 185)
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
        Me.Grid1.Location = New System.Drawing.Point(5, 15)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.Size = New System.Drawing.Size(345, 195)
        Me.Grid1.TabIndex = 1
        Me.Grid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle16, Me.DataGridTableStyle15, Me.DataGridTableStyle14, Me.DataGridTableStyle13, Me.DataGridTableStyle12, Me.DataGridTableStyle11, Me.DataGridTableStyle10, Me.DataGridTableStyle9, Me.DataGridTableStyle8, Me.DataGridTableStyle7, Me.DataGridTableStyle6, Me.DataGridTableStyle5, Me.DataGridTableStyle4, Me.DataGridTableStyle3, Me.DataGridTableStyle2, Me.DataGridTableStyle1})
        Me.Grid1.TopRowIndex = -1
        '
        'DataGridTableStyle16
        '
        Me.DataGridTableStyle16.DataGrid = Me.Grid1
        Me.DataGridTableStyle16.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle16.RowHeadersVisible = False
        '
        'DataGridTableStyle15
        '
        Me.DataGridTableStyle15.DataGrid = Me.Grid1
        Me.DataGridTableStyle15.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle15.RowHeadersVisible = False
        '
        'DataGridTableStyle14
        '
        Me.DataGridTableStyle14.DataGrid = Me.Grid1
        Me.DataGridTableStyle14.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle14.RowHeadersVisible = False
        '
        'DataGridTableStyle13
        '
        Me.DataGridTableStyle13.DataGrid = Me.Grid1
        Me.DataGridTableStyle13.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle13.RowHeadersVisible = False
        '
        'DataGridTableStyle12
        '
        Me.DataGridTableStyle12.DataGrid = Me.Grid1
        Me.DataGridTableStyle12.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle12.RowHeadersVisible = False
        '
        'DataGridTableStyle11
        '
        Me.DataGridTableStyle11.DataGrid = Me.Grid1
        Me.DataGridTableStyle11.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle11.RowHeadersVisible = False
        '
        'DataGridTableStyle10
        '
        Me.DataGridTableStyle10.DataGrid = Me.Grid1
        Me.DataGridTableStyle10.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle10.RowHeadersVisible = False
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
        'ChIncludeRetire
        '
        Me.ChIncludeRetire.Location = New System.Drawing.Point(305, 245)
        Me.ChIncludeRetire.Name = "ChIncludeRetire"
        Me.ChIncludeRetire.Size = New System.Drawing.Size(159, 20)
        Me.ChIncludeRetire.TabIndex = 95
        Me.ChIncludeRetire.Text = "Include Inactive Patients"
        '
        'FrPatient
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(517, 268)
        Me.Controls.Add(Me.ChIncludeRetire)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.BtEdit)
        Me.Controls.Add(Me.BtDelete)
        Me.Controls.Add(Me.BtAdd)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.BtFind)
        Me.Controls.Add(Me.BtCopy)
        Me.Controls.Add(Me.PcUgol)
        Me.Controls.Add(Me.BxGrid)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(485, 115)
        Me.Name = "FrPatient"
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BtCopy As bsBtCopy
    Friend WithEvents BtFind As bsBtFind
    Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
    Friend WithEvents BtClose As bsBtClose
    Friend WithEvents BtAdd As bsBtAdd
    Friend WithEvents BtDelete As bsBtDelete
    Friend WithEvents BtEdit As bsBtEdit
    Friend WithEvents BxGrid As spBox
    Friend WithEvents Grid1 As bsDataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle3 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents ChIncludeRetire As ZENTEVEL.BsCheckBox
    Friend WithEvents DataGridTableStyle4 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle5 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle6 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle7 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle8 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle9 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle10 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle11 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle12 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle13 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle14 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle15 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle16 As System.Windows.Forms.DataGridTableStyle
#End Region

End Class
