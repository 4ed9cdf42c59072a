Partial Class FrProcCode
    Inherits bsFormRf

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrProcCode))
        Me.BtCopy = New bsBtCopy
        Me.BtInUse = New bsBtInUse
        Me.BtClose = New bsBtClose
        Me.PcUgol = New System.Windows.Forms.PictureBox
        Me.BtAdd = New bsBtAdd
        Me.BtDelete = New bsBtDelete
        Me.BtEdit = New bsBtEdit
        Me.BxGrid = New spBox
        Me.Grid1 = New bsDataGrid
        Me.DataGridTableStyle4 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.BtPush = New bsBtBatch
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
        Me.BtCopy.Location = New System.Drawing.Point(287, 345)
        Me.BtCopy.Name = "BtCopy"
        Me.BtCopy.Size = New System.Drawing.Size(75, 25)
        Me.BtCopy.TabIndex = 4
        Me.BtCopy.Text = "C&opy"
        Me.BtCopy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtInUse
        '
        Me.BtInUse.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtInUse.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtInUse.Hint = ""
        Me.BtInUse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtInUse.Location = New System.Drawing.Point(479, 345)
        Me.BtInUse.Name = "BtInUse"
        Me.BtInUse.Size = New System.Drawing.Size(75, 25)
        Me.BtInUse.TabIndex = 5
        Me.BtInUse.Text = "&In Use"
        Me.BtInUse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtClose
        '
        Me.BtClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Hint = ""
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(674, 345)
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
        Me.PcUgol.TabIndex = 2
        Me.PcUgol.TabStop = False
        '
        'BtAdd
        '
        Me.BtAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtAdd.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtAdd.Hint = ""
        Me.BtAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtAdd.Location = New System.Drawing.Point(97, 345)
        Me.BtAdd.Name = "BtAdd"
        Me.BtAdd.Size = New System.Drawing.Size(75, 25)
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
        Me.BtDelete.Location = New System.Drawing.Point(192, 345)
        Me.BtDelete.Name = "BtDelete"
        Me.BtDelete.Size = New System.Drawing.Size(75, 25)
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
        Me.BtEdit.Location = New System.Drawing.Point(2, 345)
        Me.BtEdit.Name = "BtEdit"
        Me.BtEdit.Size = New System.Drawing.Size(75, 25)
        Me.BtEdit.TabIndex = 1
        Me.BtEdit.Text = "&Edit"
        Me.BtEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(2, -2)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(762, 341)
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
        Me.Grid1.Size = New System.Drawing.Size(500, 195)
        Me.Grid1.TabIndex = 0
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
        'BtPush
        '
        Me.BtPush.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtPush.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtPush.Hint = ""
        Me.BtPush.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtPush.Location = New System.Drawing.Point(383, 345)
        Me.BtPush.Name = "BtPush"
        Me.BtPush.Size = New System.Drawing.Size(75, 25)
        Me.BtPush.TabIndex = 55
        Me.BtPush.Text = "&Push"
        Me.BtPush.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrProcCode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(767, 373)
        Me.Controls.Add(Me.BtPush)
        Me.Controls.Add(Me.BtInUse)
        Me.Controls.Add(Me.BtCopy)
        Me.Controls.Add(Me.BtEdit)
        Me.Controls.Add(Me.BtDelete)
        Me.Controls.Add(Me.BtAdd)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.PcUgol)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.BxGrid)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(390, 115)
        Me.Name = "FrProcCode"
        Me.Text = "Procedure Codes"
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtPush As ZENTEVEL.bsBtBatch
    Friend WithEvents BtCopy As ZENTEVEL.bsBtCopy
    Friend WithEvents BtInUse As ZENTEVEL.bsBtInUse
    Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
    Friend WithEvents BtClose As ZENTEVEL.bsBtClose
    Friend WithEvents BtAdd As ZENTEVEL.bsBtAdd
    Friend WithEvents BtDelete As ZENTEVEL.bsBtDelete
    Friend WithEvents BtEdit As ZENTEVEL.bsBtEdit
    Friend WithEvents BxGrid As ZENTEVEL.spBox
    Friend WithEvents Grid1 As ZENTEVEL.bsDataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle3 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle4 As System.Windows.Forms.DataGridTableStyle
End Class
