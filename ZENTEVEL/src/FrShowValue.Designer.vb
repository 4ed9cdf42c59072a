<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrShowValue
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents TxValue As System.Windows.Forms.TextBox
    Friend WithEvents LbLength As System.Windows.Forms.Label
    Friend WithEvents BtOK As ZENTEVEL.bsBtOK
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TxValue = New System.Windows.Forms.TextBox
        Me.LbLength = New System.Windows.Forms.Label
        Me.BtOK = New ZENTEVEL.bsBtOK
        Me.SuspendLayout()
        '
        'TxValue
        '
        Me.TxValue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxValue.Location = New System.Drawing.Point(5, 5)
        Me.TxValue.Multiline = True
        Me.TxValue.Name = "TxValue"
        Me.TxValue.ReadOnly = True
        Me.TxValue.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxValue.Size = New System.Drawing.Size(470, 200)
        Me.TxValue.TabIndex = 0
        '
        'LbLength
        '
        Me.LbLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LbLength.Location = New System.Drawing.Point(5, 212)
        Me.LbLength.Name = "LbLength"
        Me.LbLength.Size = New System.Drawing.Size(200, 20)
        Me.LbLength.TabIndex = 1
        Me.LbLength.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtOK
        '
        Me.BtOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtOK.Location = New System.Drawing.Point(385, 210)
        Me.BtOK.Name = "BtOK"
        Me.BtOK.Size = New System.Drawing.Size(90, 25)
        Me.BtOK.TabIndex = 2
        '
        'FrShowValue
        '
        Me.AcceptButton = Me.BtOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtOK
        Me.ClientSize = New System.Drawing.Size(480, 240)
        Me.Controls.Add(Me.BtOK)
        Me.Controls.Add(Me.LbLength)
        Me.Controls.Add(Me.TxValue)
        Me.MinimumSize = New System.Drawing.Size(300, 150)
        Me.Name = "FrShowValue"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ms: String"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
