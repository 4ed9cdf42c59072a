<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrUBGetClaimType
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrUBGetClaimType))
    Me.BtCancel = New ZENTEVEL.bsBtCancel
    Me.BtUB04 = New ZENTEVEL.bsBtClaim
    Me.SpBox1 = New ZENTEVEL.spBox
    Me.BtCMS1500 = New ZENTEVEL.bsBtClaim
    Me.SuspendLayout()
    '
    'BtCancel
    '
    Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
    Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.BtCancel.Hint = ""
    Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtCancel.Location = New System.Drawing.Point(205, 15)
    Me.BtCancel.Name = "BtCancel"
    Me.BtCancel.Size = New System.Drawing.Size(90, 25)
    Me.BtCancel.TabIndex = 93
    Me.BtCancel.Text = "&Cancel"
    Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'BtUB04
    '
    Me.BtUB04.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
    Me.BtUB04.DialogResult = System.Windows.Forms.DialogResult.None
    Me.BtUB04.Hint = ""
    Me.BtUB04.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtUB04.Location = New System.Drawing.Point(110, 15)
    Me.BtUB04.Name = "BtUB04"
    Me.BtUB04.Size = New System.Drawing.Size(90, 25)
    Me.BtUB04.TabIndex = 92
    Me.BtUB04.Text = "&UB-04"
    Me.BtUB04.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'SpBox1
    '
    Me.SpBox1.Location = New System.Drawing.Point(5, 5)
    Me.SpBox1.Name = "SpBox1"
    Me.SpBox1.Size = New System.Drawing.Size(300, 45)
    Me.SpBox1.TabIndex = 0
    Me.SpBox1.TabStop = False
    '
    'BtCMS1500
    '
    Me.BtCMS1500.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
    Me.BtCMS1500.DialogResult = System.Windows.Forms.DialogResult.None
    Me.BtCMS1500.Hint = ""
    Me.BtCMS1500.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtCMS1500.Location = New System.Drawing.Point(15, 15)
    Me.BtCMS1500.Name = "BtCMS1500"
    Me.BtCMS1500.Size = New System.Drawing.Size(90, 25)
    Me.BtCMS1500.TabIndex = 91
    Me.BtCMS1500.Text = "C&MS-1500"
    Me.BtCMS1500.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'FrUBGetClaimType
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.CancelButton = Me.BtCancel
    Me.ClientSize = New System.Drawing.Size(310, 56)
    Me.Controls.Add(Me.BtCMS1500)
    Me.Controls.Add(Me.BtUB04)
    Me.Controls.Add(Me.BtCancel)
    Me.Controls.Add(Me.SpBox1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FrUBGetClaimType"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
  Friend WithEvents BtUB04 As ZENTEVEL.bsBtClaim
  Friend WithEvents SpBox1 As ZENTEVEL.spBox
  Friend WithEvents BtCMS1500 As ZENTEVEL.bsBtClaim
End Class
