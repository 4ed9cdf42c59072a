<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrEPImport
    Inherits bsFormRf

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrEPImport))
        Me.BtOK = New ZENTEVEL.bsBtSave()
        Me.BtCancel = New ZENTEVEL.bsBtCancel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Bx1 = New ZENTEVEL.spBox()
        Me.BtSelectFolder = New ZENTEVEL.BtZentevel()
        Me.TxFileName = New System.Windows.Forms.TextBox()
        Me.SpBox1 = New ZENTEVEL.spBox()
        Me.BsLabel1 = New ZENTEVEL.BsLabel()
        Me.BsLabel2 = New ZENTEVEL.BsLabel()
        Me.BsLabel3 = New ZENTEVEL.BsLabel()
        Me.BsLabel4 = New ZENTEVEL.BsLabel()
        Me.TxInsur = New ZENTEVEL.bsTextbox()
        Me.TxProv = New ZENTEVEL.bsTextbox()
        Me.TxTotalPayment = New ZENTEVEL.bsTextbox()
        Me.TxCheck = New ZENTEVEL.bsTextbox()
        Me.LbDate = New ZENTEVEL.BsLabel()
        Me.TxDate = New ZENTEVEL.bsMask.bsDateTextBox()
        Me.SuspendLayout()
        '
        'BtOK
        '
        Me.BtOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtOK.Hint = ""
        Me.BtOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtOK.Location = New System.Drawing.Point(284, 213)
        Me.BtOK.Name = "BtOK"
        Me.BtOK.Size = New System.Drawing.Size(95, 25)
        Me.BtOK.TabIndex = 95
        Me.BtOK.Text = "&View Report"
        Me.BtOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(385, 213)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 96
        Me.BtCancel.Text = "&Cancel"
        Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 20)
        Me.Label1.TabIndex = 94
        Me.Label1.Text = "Electronic Payment File"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bx1
        '
        Me.Bx1.Location = New System.Drawing.Point(5, 6)
        Me.Bx1.Name = "Bx1"
        Me.Bx1.Size = New System.Drawing.Size(470, 36)
        Me.Bx1.TabIndex = 92
        Me.Bx1.TabStop = False
        '
        'BtSelectFolder
        '
        Me.BtSelectFolder.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSelectFolder.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSelectFolder.Hint = ""
        Me.BtSelectFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSelectFolder.Location = New System.Drawing.Point(443, 14)
        Me.BtSelectFolder.Name = "BtSelectFolder"
        Me.BtSelectFolder.Size = New System.Drawing.Size(20, 20)
        Me.BtSelectFolder.TabIndex = 97
        Me.BtSelectFolder.Text = "..."
        Me.BtSelectFolder.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxFileName
        '
        Me.TxFileName.Location = New System.Drawing.Point(135, 14)
        Me.TxFileName.MaxLength = 200
        Me.TxFileName.Name = "TxFileName"
        Me.TxFileName.Size = New System.Drawing.Size(302, 20)
        Me.TxFileName.TabIndex = 98
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 48)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(470, 158)
        Me.SpBox1.TabIndex = 99
        Me.SpBox1.TabStop = False
        '
        'BsLabel1
        '
        Me.BsLabel1.AutoSize = True
        Me.BsLabel1.Location = New System.Drawing.Point(68, 93)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(40, 13)
        Me.BsLabel1.TabIndex = 100
        Me.BsLabel1.Text = "Payer :"
        Me.BsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BsLabel2
        '
        Me.BsLabel2.AutoSize = True
        Me.BsLabel2.Location = New System.Drawing.Point(56, 121)
        Me.BsLabel2.Name = "BsLabel2"
        Me.BsLabel2.Size = New System.Drawing.Size(52, 13)
        Me.BsLabel2.TabIndex = 101
        Me.BsLabel2.Text = "Provider :"
        Me.BsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BsLabel3
        '
        Me.BsLabel3.AutoSize = True
        Me.BsLabel3.Location = New System.Drawing.Point(27, 173)
        Me.BsLabel3.Name = "BsLabel3"
        Me.BsLabel3.Size = New System.Drawing.Size(81, 13)
        Me.BsLabel3.TabIndex = 102
        Me.BsLabel3.Text = "Total Payment :"
        Me.BsLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BsLabel4
        '
        Me.BsLabel4.AutoSize = True
        Me.BsLabel4.Location = New System.Drawing.Point(31, 147)
        Me.BsLabel4.Name = "BsLabel4"
        Me.BsLabel4.Size = New System.Drawing.Size(82, 13)
        Me.BsLabel4.TabIndex = 103
        Me.BsLabel4.Text = "Check# / EFT :"
        Me.BsLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxInsur
        '
        Me.TxInsur.IsGreenEmptyAlways = False
        Me.TxInsur.IsMandatory = False
        Me.TxInsur.Location = New System.Drawing.Point(116, 90)
        Me.TxInsur.Name = "TxInsur"
        Me.TxInsur.ReadOnly = True
        Me.TxInsur.Size = New System.Drawing.Size(350, 20)
        Me.TxInsur.TabIndex = 105
        Me.TxInsur.TabStop = False
        Me.TxInsur.WordWrap = False
        '
        'TxProv
        '
        Me.TxProv.IsGreenEmptyAlways = False
        Me.TxProv.IsMandatory = False
        Me.TxProv.Location = New System.Drawing.Point(116, 118)
        Me.TxProv.Name = "TxProv"
        Me.TxProv.ReadOnly = True
        Me.TxProv.Size = New System.Drawing.Size(350, 20)
        Me.TxProv.TabIndex = 106
        Me.TxProv.TabStop = False
        Me.TxProv.WordWrap = False
        '
        'TxTotalPayment
        '
        Me.TxTotalPayment.IsGreenEmptyAlways = False
        Me.TxTotalPayment.IsMandatory = False
        Me.TxTotalPayment.Location = New System.Drawing.Point(116, 170)
        Me.TxTotalPayment.Name = "TxTotalPayment"
        Me.TxTotalPayment.ReadOnly = True
        Me.TxTotalPayment.Size = New System.Drawing.Size(108, 20)
        Me.TxTotalPayment.TabIndex = 107
        Me.TxTotalPayment.TabStop = False
        Me.TxTotalPayment.WordWrap = False
        '
        'TxCheck
        '
        Me.TxCheck.IsGreenEmptyAlways = False
        Me.TxCheck.IsMandatory = False
        Me.TxCheck.Location = New System.Drawing.Point(116, 144)
        Me.TxCheck.Name = "TxCheck"
        Me.TxCheck.ReadOnly = True
        Me.TxCheck.Size = New System.Drawing.Size(188, 20)
        Me.TxCheck.TabIndex = 108
        Me.TxCheck.TabStop = False
        Me.TxCheck.WordWrap = False
        '
        'LbDate
        '
        Me.LbDate.Location = New System.Drawing.Point(10, 64)
        Me.LbDate.Name = "LbDate"
        Me.LbDate.Size = New System.Drawing.Size(100, 20)
        Me.LbDate.TabIndex = 109
        Me.LbDate.Text = "Date of payment :"
        Me.LbDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxDate
        '
        Me.TxDate.ExcludeMaskFromValue = False
        Me.TxDate.IsGreenEmptyAlways = False
        Me.TxDate.IsMandatory = False
        Me.TxDate.Location = New System.Drawing.Point(116, 64)
        Me.TxDate.Name = "TxDate"
        Me.TxDate.ReadOnly = True
        Me.TxDate.Size = New System.Drawing.Size(75, 20)
        Me.TxDate.TabIndex = 110
        Me.TxDate.Text = "04/17/2004"
        Me.TxDate.Value = New Date(2004, 4, 17, 0, 6, 26, 625)
        '
        'FrEPImport
        '
        Me.AcceptButton = Me.BtOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(478, 241)
        Me.Controls.Add(Me.LbDate)
        Me.Controls.Add(Me.TxDate)
        Me.Controls.Add(Me.TxCheck)
        Me.Controls.Add(Me.TxTotalPayment)
        Me.Controls.Add(Me.TxProv)
        Me.Controls.Add(Me.TxInsur)
        Me.Controls.Add(Me.BsLabel4)
        Me.Controls.Add(Me.BsLabel3)
        Me.Controls.Add(Me.BsLabel2)
        Me.Controls.Add(Me.BsLabel1)
        Me.Controls.Add(Me.SpBox1)
        Me.Controls.Add(Me.TxFileName)
        Me.Controls.Add(Me.BtSelectFolder)
        Me.Controls.Add(Me.BtOK)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Bx1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrEPImport"
        Me.Text = "Electronic Payment Import"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtOK As ZENTEVEL.bsBtSave
    Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Bx1 As ZENTEVEL.spBox
    Friend WithEvents BtSelectFolder As ZENTEVEL.BtZentevel
    Friend WithEvents TxFileName As System.Windows.Forms.TextBox
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents BsLabel1 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel2 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel3 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel4 As ZENTEVEL.BsLabel
    Friend WithEvents TxInsur As ZENTEVEL.bsTextbox
    Friend WithEvents TxProv As ZENTEVEL.bsTextbox
    Friend WithEvents TxTotalPayment As ZENTEVEL.bsTextbox
    Friend WithEvents TxCheck As ZENTEVEL.bsTextbox
    Friend WithEvents LbDate As ZENTEVEL.BsLabel
    Friend WithEvents TxDate As ZENTEVEL.bsMask.bsDateTextBox
End Class
