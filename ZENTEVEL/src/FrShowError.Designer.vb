<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrShowError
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

    Friend WithEvents PcIcon As System.Windows.Forms.PictureBox
    Friend WithEvents TxMessage As System.Windows.Forms.TextBox
    Friend WithEvents ChNoMessages As System.Windows.Forms.CheckBox
    Friend WithEvents BtCopy As ZENTEVEL.BtZentevel
    Friend WithEvents BtOK As ZENTEVEL.bsBtOK
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PcIcon = New System.Windows.Forms.PictureBox
        Me.TxMessage = New System.Windows.Forms.TextBox
        Me.ChNoMessages = New System.Windows.Forms.CheckBox
        Me.BtCopy = New ZENTEVEL.BtZentevel
        Me.BtOK = New ZENTEVEL.bsBtOK
        CType(Me.PcIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PcIcon
        '
        Me.PcIcon.Location = New System.Drawing.Point(10, 10)
        Me.PcIcon.Name = "PcIcon"
        Me.PcIcon.Size = New System.Drawing.Size(32, 32)
        Me.PcIcon.TabIndex = 0
        Me.PcIcon.TabStop = False
        '
        'TxMessage
        '
        Me.TxMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxMessage.Location = New System.Drawing.Point(50, 10)
        Me.TxMessage.Multiline = True
        Me.TxMessage.Name = "TxMessage"
        Me.TxMessage.ReadOnly = True
        Me.TxMessage.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxMessage.Size = New System.Drawing.Size(420, 150)
        Me.TxMessage.TabIndex = 1
        Me.TxMessage.TabStop = False
        Me.TxMessage.WordWrap = True
        '
        'ChNoMessages
        '
        Me.ChNoMessages.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChNoMessages.Location = New System.Drawing.Point(10, 168)
        Me.ChNoMessages.Name = "ChNoMessages"
        Me.ChNoMessages.Size = New System.Drawing.Size(260, 20)
        Me.ChNoMessages.TabIndex = 2
        Me.ChNoMessages.Text = "Do not show error messages in this session"
        '
        'BtCopy
        '
        Me.BtCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtCopy.Location = New System.Drawing.Point(285, 165)
        Me.BtCopy.Name = "BtCopy"
        Me.BtCopy.Size = New System.Drawing.Size(90, 25)
        Me.BtCopy.TabIndex = 3
        Me.BtCopy.Text = "Co&py"
        '
        'BtOK
        '
        Me.BtOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtOK.Location = New System.Drawing.Point(380, 165)
        Me.BtOK.Name = "BtOK"
        Me.BtOK.Size = New System.Drawing.Size(90, 25)
        Me.BtOK.TabIndex = 4
        '
        'FrShowError
        '
        Me.AcceptButton = Me.BtOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtOK
        Me.ClientSize = New System.Drawing.Size(480, 195)
        Me.Controls.Add(Me.BtOK)
        Me.Controls.Add(Me.BtCopy)
        Me.Controls.Add(Me.ChNoMessages)
        Me.Controls.Add(Me.TxMessage)
        Me.Controls.Add(Me.PcIcon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 180)
        Me.Name = "FrShowError"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "System Error"
        CType(Me.PcIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
