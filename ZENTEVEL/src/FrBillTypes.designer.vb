<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrBillTypes
    Inherits ZENTEVEL.bsFormRf

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrBillTypes))
        Me.Grid1 = New ZENTEVEL.bsDataGrid
        Me.DataGridTableStyle4 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.BtInUse = New ZENTEVEL.bsBtInUse
        Me.BtEdit = New ZENTEVEL.bsBtEdit
        Me.BtDelete = New ZENTEVEL.bsBtDelete
        Me.BtAdd = New ZENTEVEL.bsBtAdd
        Me.BtClose = New ZENTEVEL.bsBtClose
        Me.BxGrid = New ZENTEVEL.spBox
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grid1
        '
        Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid1.CaptionVisible = False
        Me.Grid1.DataMember = ""
        Me.Grid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid1.Location = New System.Drawing.Point(12, 12)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.Size = New System.Drawing.Size(500, 225)
        Me.Grid1.TabIndex = 6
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
        'BtInUse
        '
        Me.BtInUse.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtInUse.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtInUse.Hint = ""
        Me.BtInUse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtInUse.Location = New System.Drawing.Point(290, 247)
        Me.BtInUse.Name = "BtInUse"
        Me.BtInUse.Size = New System.Drawing.Size(90, 25)
        Me.BtInUse.TabIndex = 10
        Me.BtInUse.Text = "&In Use"
        Me.BtInUse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtEdit
        '
        Me.BtEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtEdit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtEdit.Hint = ""
        Me.BtEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEdit.Location = New System.Drawing.Point(7, 247)
        Me.BtEdit.Name = "BtEdit"
        Me.BtEdit.Size = New System.Drawing.Size(90, 25)
        Me.BtEdit.TabIndex = 7
        Me.BtEdit.Text = "&Edit"
        Me.BtEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtDelete
        '
        Me.BtDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtDelete.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtDelete.Hint = ""
        Me.BtDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtDelete.Location = New System.Drawing.Point(197, 247)
        Me.BtDelete.Name = "BtDelete"
        Me.BtDelete.Size = New System.Drawing.Size(90, 25)
        Me.BtDelete.TabIndex = 9
        Me.BtDelete.Text = "&Delete"
        Me.BtDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtAdd
        '
        Me.BtAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtAdd.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtAdd.Hint = ""
        Me.BtAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtAdd.Location = New System.Drawing.Point(102, 247)
        Me.BtAdd.Name = "BtAdd"
        Me.BtAdd.Size = New System.Drawing.Size(90, 25)
        Me.BtAdd.TabIndex = 8
        Me.BtAdd.Text = "&Add"
        Me.BtAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtClose
        '
        Me.BtClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Hint = ""
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(432, 247)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 11
        Me.BtClose.Text = "&Close"
        Me.BtClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(7, 7)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(513, 237)
        Me.BxGrid.TabIndex = 5
        Me.BxGrid.TabStop = False
        '
        'FrBillTypes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(526, 278)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.BtInUse)
        Me.Controls.Add(Me.BtEdit)
        Me.Controls.Add(Me.BtDelete)
        Me.Controls.Add(Me.BtAdd)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.BxGrid)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrBillTypes"
        Me.Text = "Billing Types"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Grid1 As ZENTEVEL.bsDataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents BtInUse As ZENTEVEL.bsBtInUse
    Friend WithEvents BtEdit As ZENTEVEL.bsBtEdit
    Friend WithEvents BtDelete As ZENTEVEL.bsBtDelete
    Friend WithEvents BtAdd As ZENTEVEL.bsBtAdd
    Friend WithEvents BtClose As ZENTEVEL.bsBtClose
    Friend WithEvents BxGrid As ZENTEVEL.spBox
    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle3 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle4 As System.Windows.Forms.DataGridTableStyle
End Class
