<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrRptAgingPayments
    Inherits ZENTEVEL.bsFormRf

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TxYearFrom As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents CmMonthFrom As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrRptAgingPayments))
        Me.PcUgol = New System.Windows.Forms.PictureBox
        Me.BxGrid = New ZENTEVEL.spBox
        Me.Grid1 = New ZENTEVEL.bsGrid
        Me.BtClose = New ZENTEVEL.bsBtClose
        Me.BtOk = New ZENTEVEL.bsBtOk
        Me.TxYearFrom = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.CmMonthFrom = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.BxGrid.Location = New System.Drawing.Point(5, 5)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(330, 275)
        Me.BxGrid.TabIndex = 0
        Me.BxGrid.TabStop = False
        '
        'Grid1
        '
        Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid1.DataMember = ""
        Me.Grid1.Location = New System.Drawing.Point(15, 50)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.Size = New System.Drawing.Size(310, 220)
        Me.Grid1.TabIndex = 1
        '
        'BtClose
        '
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(245, 285)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 92
        Me.BtClose.Text = "&Close"
        '
        'BtOk
        '
        Me.BtOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtOk.Location = New System.Drawing.Point(150, 285)
        Me.BtOk.Name = "BtOk"
        Me.BtOk.Size = New System.Drawing.Size(90, 25)
        Me.BtOk.TabIndex = 91
        Me.BtOk.Text = "&Ok"
        '
        'TxYearFrom
        '
        Me.TxYearFrom.ExcludeMaskFromValue = False
        Me.TxYearFrom.InputMask = "####0"
        Me.TxYearFrom.Location = New System.Drawing.Point(115, 20)
        Me.TxYearFrom.MaxLength = 4
        Me.TxYearFrom.Name = "TxYearFrom"
        Me.TxYearFrom.Size = New System.Drawing.Size(40, 20)
        Me.TxYearFrom.TabIndex = 101
        Me.TxYearFrom.Text = "    0"
        Me.TxYearFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxYearFrom.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'CmMonthFrom
        '
        Me.CmMonthFrom.Location = New System.Drawing.Point(65, 20)
        Me.CmMonthFrom.Name = "CmMonthFrom"
        Me.CmMonthFrom.Size = New System.Drawing.Size(40, 21)
        Me.CmMonthFrom.TabIndex = 100
        Me.CmMonthFrom.Text = "ComboBox1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(20, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Month"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrRptAgingPayments
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(342, 314)
        Me.Controls.Add(Me.TxYearFrom)
        Me.Controls.Add(Me.CmMonthFrom)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtOk)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.PcUgol)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.BxGrid)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(330, 115)
        Me.Name = "FrRptAgingPaymentsSelectProv"
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
    Friend WithEvents BxGrid As ZENTEVEL.spBox
    Friend WithEvents Grid1 As ZENTEVEL.bsGrid
    Friend WithEvents BtClose As ZENTEVEL.bsBtClose
    Friend WithEvents BtOk As ZENTEVEL.bsBtOk
End Class
