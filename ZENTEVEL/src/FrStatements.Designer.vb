<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrStatements
    Inherits bsFormRf

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ChRecordTransaction As System.Windows.Forms.CheckBox
    Friend WithEvents BtClaimsClosed As ZENTEVEL.bsBtClaimsClosed
    Friend WithEvents BtClaimsOpened As ZENTEVEL.bsBtClaimsOpened
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
    Friend WithEvents BxGrid As ZENTEVEL.spBox
    Friend WithEvents Grid1 As ZENTEVEL.bsDataGrid
    Friend WithEvents BtClose As ZENTEVEL.bsBtClose
    Friend WithEvents BtPrint As ZENTEVEL.BtPrint
    Friend WithEvents BtCheckAll As ZENTEVEL.BtReProcess
    Friend WithEvents BtSetup As ZENTEVEL.bsBtSetup
    Friend WithEvents BtAdd As ZENTEVEL.bsBtAdd
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrStatements))
        Me.PcUgol = New System.Windows.Forms.PictureBox()
        Me.BxGrid = New ZENTEVEL.spBox()
        Me.Grid1 = New ZENTEVEL.bsDataGrid()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.BtClose = New ZENTEVEL.bsBtClose()
        Me.BtPrint = New ZENTEVEL.BtPrint()
        Me.BtCheckAll = New ZENTEVEL.BtReProcess()
        Me.BtSetup = New ZENTEVEL.bsBtSetup()
        Me.BtAdd = New ZENTEVEL.bsBtAdd()
        Me.BtClaimsClosed = New ZENTEVEL.bsBtClaimsClosed()
        Me.BtClaimsOpened = New ZENTEVEL.bsBtClaimsOpened()
        Me.ChRecordTransaction = New System.Windows.Forms.CheckBox()
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PcUgol
        '
        Me.PcUgol.Location = New System.Drawing.Point(845, 525)
        Me.PcUgol.Name = "PcUgol"
        Me.PcUgol.Size = New System.Drawing.Size(16, 16)
        Me.PcUgol.TabIndex = 0
        Me.PcUgol.TabStop = False
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(5, 5)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(680, 285)
        Me.BxGrid.TabIndex = 0
        Me.BxGrid.TabStop = False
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
        Me.Grid1.Size = New System.Drawing.Size(665, 275)
        Me.Grid1.TabIndex = 1
        Me.Grid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        Me.Grid1.TopRowIndex = -1
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.Grid1
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.RowHeadersVisible = False
        '
        'BtClose
        '
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(595, 315)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 90
        Me.BtClose.Text = "&Close"
        '
        'BtPrint
        '
        Me.BtPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtPrint.Location = New System.Drawing.Point(5, 315)
        Me.BtPrint.Name = "BtPrint"
        Me.BtPrint.Size = New System.Drawing.Size(90, 25)
        Me.BtPrint.TabIndex = 2
        Me.BtPrint.Text = "&Print"
        '
        'BtCheckAll
        '
        Me.BtCheckAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCheckAll.Location = New System.Drawing.Point(101, 315)
        Me.BtCheckAll.Name = "BtCheckAll"
        Me.BtCheckAll.Size = New System.Drawing.Size(96, 25)
        Me.BtCheckAll.TabIndex = 3
        Me.BtCheckAll.Text = "Check &All"
        '
        'BtSetup
        '
        Me.BtSetup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSetup.Location = New System.Drawing.Point(297, 315)
        Me.BtSetup.Name = "BtSetup"
        Me.BtSetup.Size = New System.Drawing.Size(96, 25)
        Me.BtSetup.TabIndex = 5
        Me.BtSetup.Text = "&Setup"
        '
        'BtAdd
        '
        Me.BtAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtAdd.Location = New System.Drawing.Point(202, 315)
        Me.BtAdd.Name = "BtAdd"
        Me.BtAdd.Size = New System.Drawing.Size(90, 25)
        Me.BtAdd.TabIndex = 4
        Me.BtAdd.Text = "Add"
        '
        'BtClaimsClosed
        '
        Me.BtClaimsClosed.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClaimsClosed.Location = New System.Drawing.Point(400, 315)
        Me.BtClaimsClosed.Name = "BtClaimsClosed"
        Me.BtClaimsClosed.Size = New System.Drawing.Size(90, 25)
        Me.BtClaimsClosed.TabIndex = 6
        Me.BtClaimsClosed.Text = "&Closed"
        Me.BtClaimsClosed.UseVisualStyleBackColor = True
        '
        'BtClaimsOpened
        '
        Me.BtClaimsOpened.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClaimsOpened.Location = New System.Drawing.Point(400, 315)
        Me.BtClaimsOpened.Name = "BtClaimsOpened"
        Me.BtClaimsOpened.Size = New System.Drawing.Size(90, 25)
        Me.BtClaimsOpened.TabIndex = 7
        Me.BtClaimsOpened.Text = "&Opened"
        Me.BtClaimsOpened.UseVisualStyleBackColor = True
        '
        'ChRecordTransaction
        '
        Me.ChRecordTransaction.AutoSize = True
        Me.ChRecordTransaction.Location = New System.Drawing.Point(10, 295)
        Me.ChRecordTransaction.Name = "ChRecordTransaction"
        Me.ChRecordTransaction.Size = New System.Drawing.Size(120, 17)
        Me.ChRecordTransaction.TabIndex = 2
        Me.ChRecordTransaction.Text = "&Record Transaction"
        Me.ChRecordTransaction.UseVisualStyleBackColor = True
        '
        'FrStatements
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(691, 345)
        Me.Controls.Add(Me.ChRecordTransaction)
        Me.Controls.Add(Me.BtClaimsOpened)
        Me.Controls.Add(Me.BtClaimsClosed)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.BtAdd)
        Me.Controls.Add(Me.BtSetup)
        Me.Controls.Add(Me.BtCheckAll)
        Me.Controls.Add(Me.BtPrint)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.PcUgol)
        Me.Controls.Add(Me.BxGrid)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(390, 115)
        Me.Name = "FrStatements"
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
