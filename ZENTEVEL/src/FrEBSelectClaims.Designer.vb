<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrEBSelectClaims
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PcUgol = New System.Windows.Forms.PictureBox
        Me.BtClose = New bsBtClose
        Me.BtElectronic = New BtEB
        Me.BtPrint = New BtPrint
        Me.BtCheckAll = New BtReProcess
        Me.BtReProcess = New BtReProcess
        Me.ChRecordTransaction = New System.Windows.Forms.CheckBox
        Me.ChDebug = New System.Windows.Forms.CheckBox
        Me.CmInsType = New System.Windows.Forms.ComboBox
        Me.BsLabel1 = New BsLabel
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PcUgol
        '
        Me.PcUgol.Location = New System.Drawing.Point(698, 368)
        Me.PcUgol.Name = "PcUgol"
        Me.PcUgol.Size = New System.Drawing.Size(16, 16)
        Me.PcUgol.TabIndex = 0
        Me.PcUgol.TabStop = False
        '
        'BtClose
        '
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Location = New System.Drawing.Point(619, 356)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 90
        Me.BtClose.Text = "&Close"
        '
        'BtElectronic
        '
        Me.BtElectronic.Location = New System.Drawing.Point(5, 356)
        Me.BtElectronic.Name = "BtElectronic"
        Me.BtElectronic.Size = New System.Drawing.Size(90, 25)
        Me.BtElectronic.TabIndex = 3
        Me.BtElectronic.Text = "&Electronic"
        '
        'BtPrint
        '
        Me.BtPrint.Location = New System.Drawing.Point(100, 356)
        Me.BtPrint.Name = "BtPrint"
        Me.BtPrint.Size = New System.Drawing.Size(90, 25)
        Me.BtPrint.TabIndex = 4
        Me.BtPrint.Text = "&Print"
        '
        'BtCheckAll
        '
        Me.BtCheckAll.Location = New System.Drawing.Point(195, 356)
        Me.BtCheckAll.Name = "BtCheckAll"
        Me.BtCheckAll.Size = New System.Drawing.Size(96, 25)
        Me.BtCheckAll.TabIndex = 5
        Me.BtCheckAll.Text = "Check &All"
        '
        'BtReProcess
        '
        Me.BtReProcess.Location = New System.Drawing.Point(296, 356)
        Me.BtReProcess.Name = "BtReProcess"
        Me.BtReProcess.Size = New System.Drawing.Size(95, 25)
        Me.BtReProcess.TabIndex = 6
        Me.BtReProcess.Text = "&Reprocess"
        '
        'ChRecordTransaction
        '
        Me.ChRecordTransaction.Location = New System.Drawing.Point(5, 333)
        Me.ChRecordTransaction.Name = "ChRecordTransaction"
        Me.ChRecordTransaction.Size = New System.Drawing.Size(125, 17)
        Me.ChRecordTransaction.TabIndex = 2
        Me.ChRecordTransaction.Text = "Record Transaction"
        '
        'ChDebug
        '
        Me.ChDebug.Location = New System.Drawing.Point(140, 333)
        Me.ChDebug.Name = "ChDebug"
        Me.ChDebug.Size = New System.Drawing.Size(90, 17)
        Me.ChDebug.TabIndex = 7
        Me.ChDebug.Text = "Debug"
        '
        'CmInsType
        '
        Me.CmInsType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmInsType.Location = New System.Drawing.Point(103, 8)
        Me.CmInsType.Name = "CmInsType"
        Me.CmInsType.Size = New System.Drawing.Size(121, 21)
        Me.CmInsType.TabIndex = 91
        '
        'BsLabel1
        '
        Me.BsLabel1.AutoSize = True
        Me.BsLabel1.Location = New System.Drawing.Point(12, 13)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(81, 13)
        Me.BsLabel1.TabIndex = 92
        Me.BsLabel1.Text = "Insurance Type"
        '
        'FrEBSelectClaims
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(714, 384)
        Me.Controls.Add(Me.BsLabel1)
        Me.Controls.Add(Me.CmInsType)
        Me.Controls.Add(Me.ChDebug)
        Me.Controls.Add(Me.ChRecordTransaction)
        Me.Controls.Add(Me.BtReProcess)
        Me.Controls.Add(Me.BtCheckAll)
        Me.Controls.Add(Me.BtPrint)
        Me.Controls.Add(Me.BtElectronic)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.PcUgol)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(520, 200)
        Me.Name = "FrEBSelectClaims"
        Me.Text = "Electronic Billing: Claims Data"
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
    Private WithEvents TbClaims As TbEBClaims
    Friend WithEvents BtClose As bsBtClose
    Friend WithEvents BtElectronic As BtEB
    Friend WithEvents BtPrint As BtPrint
    Friend WithEvents BtCheckAll As BtReProcess
    Friend WithEvents BtReProcess As BtReProcess
    Friend WithEvents ChRecordTransaction As System.Windows.Forms.CheckBox
    Friend WithEvents ChDebug As System.Windows.Forms.CheckBox
    Friend WithEvents CmInsType As System.Windows.Forms.ComboBox
    Friend WithEvents BsLabel1 As BsLabel
End Class
