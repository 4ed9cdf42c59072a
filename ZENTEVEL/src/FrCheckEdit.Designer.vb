<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrCheckEdit
    Inherits bsFormRf

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrCheckEdit))
        Me.GroupBox1 = New ZENTEVEL.spBox
        Me.TxCheck = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.BtSave = New ZENTEVEL.bsBtSave
        Me.CmType = New ZENTEVEL.spCmbPayNBillType3
        Me.LbType = New ZENTEVEL.BsLabel
        Me.LbDate = New ZENTEVEL.BsLabel
        Me.TxDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.TxAmount = New ZENTEVEL.bsMask.bsDecimalTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(375, 140)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'TxCheck
        '
        Me.TxCheck.Location = New System.Drawing.Point(100, 50)
        Me.TxCheck.MaxLength = 30
        Me.TxCheck.Name = "TxCheck"
        Me.TxCheck.Size = New System.Drawing.Size(260, 20)
        Me.TxCheck.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(20, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Check#"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(290, 150)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 92
        Me.BtCancel.Text = "&Cancel"
        Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtSave
        '
        Me.BtSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSave.Hint = ""
        Me.BtSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSave.Location = New System.Drawing.Point(195, 150)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(90, 25)
        Me.BtSave.TabIndex = 91
        Me.BtSave.Text = "&Save"
        Me.BtSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmType
        '
        Me.CmType.AllowAddItem = True
        Me.CmType.AllowAllProviders = False
        Me.CmType.AllowDrop = True
        Me.CmType.AllowEditItem = False
        Me.CmType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmType.IntegralHeight = False
        Me.CmType.IsMandatory = False
        Me.CmType.Location = New System.Drawing.Point(100, 80)
        Me.CmType.Name = "CmType"
        Me.CmType.Size = New System.Drawing.Size(140, 21)
        Me.CmType.TabIndex = 3
        '
        'LbType
        '
        Me.LbType.Location = New System.Drawing.Point(20, 80)
        Me.LbType.Name = "LbType"
        Me.LbType.Size = New System.Drawing.Size(40, 20)
        Me.LbType.TabIndex = 0
        Me.LbType.Text = "Type:"
        Me.LbType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbDate
        '
        Me.LbDate.Location = New System.Drawing.Point(20, 20)
        Me.LbDate.Name = "LbDate"
        Me.LbDate.Size = New System.Drawing.Size(40, 20)
        Me.LbDate.TabIndex = 0
        Me.LbDate.Text = "Date:"
        Me.LbDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxDate
        '
        Me.TxDate.ExcludeMaskFromValue = False
        Me.TxDate.IsMandatory = False
        Me.TxDate.Location = New System.Drawing.Point(100, 20)
        Me.TxDate.Name = "TxDate"
        Me.TxDate.Size = New System.Drawing.Size(75, 20)
        Me.TxDate.TabIndex = 1
        Me.TxDate.Text = "04/17/2004"
        Me.TxDate.Value = New Date(2004, 4, 17, 0, 6, 26, 625)
        '
        'TxAmount
        '
        Me.TxAmount.ExcludeMaskFromValue = False
        Me.TxAmount.InputMask = "######0.00"
        Me.TxAmount.Location = New System.Drawing.Point(100, 110)
        Me.TxAmount.Name = "TxAmount"
        Me.TxAmount.Size = New System.Drawing.Size(70, 20)
        Me.TxAmount.TabIndex = 4
        Me.TxAmount.Text = "      0.00"
        Me.TxAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxAmount.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(20, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Amount"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrCheckEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(385, 179)
        Me.Controls.Add(Me.TxAmount)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LbDate)
        Me.Controls.Add(Me.TxDate)
        Me.Controls.Add(Me.LbType)
        Me.Controls.Add(Me.CmType)
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.TxCheck)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrCheckEdit"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As ZENTEVEL.spBox
    Friend WithEvents TxCheck As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
    Friend WithEvents BtSave As ZENTEVEL.bsBtSave
    Friend WithEvents CmType As ZENTEVEL.spCmbPayNBillType3
    Friend WithEvents LbType As ZENTEVEL.BsLabel
    Friend WithEvents LbDate As ZENTEVEL.BsLabel
    Friend WithEvents TxDate As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxAmount As ZENTEVEL.bsMask.bsDecimalTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
