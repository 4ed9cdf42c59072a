<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrAddPayType
    Inherits System.Windows.Forms.Form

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
        Me.BtSave = New ZENTEVEL.bsBtSave
        Me.BtClose = New ZENTEVEL.bsBtClose
        Me.LbName = New System.Windows.Forms.Label
        Me.TxName = New ZENTEVEL.bsTextbox
        Me.Bx1 = New ZENTEVEL.spBox
        Me.SuspendLayout()
        '
        'BtSave
        '
        Me.BtSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSave.Location = New System.Drawing.Point(185, 75)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(90, 25)
        Me.BtSave.TabIndex = 91
        Me.BtSave.Text = "&Save"
        '
        'BtClose
        '
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Location = New System.Drawing.Point(280, 75)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 92
        Me.BtClose.Text = "&Cancel"
        '
        'LbName
        '
        Me.LbName.AutoSize = True
        Me.LbName.Location = New System.Drawing.Point(15, 30)
        Me.LbName.Name = "LbName"
        Me.LbName.Size = New System.Drawing.Size(34, 13)
        Me.LbName.TabIndex = 0
        Me.LbName.Text = "Type:"
        '
        'TxName
        '
        Me.TxName.Location = New System.Drawing.Point(70, 25)
        Me.TxName.Name = "TxName"
        Me.TxName.Size = New System.Drawing.Size(285, 20)
        Me.TxName.TabIndex = 1
        '
        'Bx1
        '
        Me.Bx1.Location = New System.Drawing.Point(5, 5)
        Me.Bx1.Name = "Bx1"
        Me.Bx1.Size = New System.Drawing.Size(365, 65)
        Me.Bx1.TabIndex = 0
        Me.Bx1.TabStop = False
        '
        'FrAddPayType
        '
        Me.AcceptButton = Me.BtSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(376, 106)
        Me.Controls.Add(Me.LbName)
        Me.Controls.Add(Me.TxName)
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.Bx1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrAddPayType"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add New Type"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtSave As ZENTEVEL.bsBtSave
    Friend WithEvents BtClose As ZENTEVEL.bsBtClose
    Friend WithEvents LbName As System.Windows.Forms.Label
    Friend WithEvents TxName As ZENTEVEL.bsTextbox
    Friend WithEvents Bx1 As ZENTEVEL.spBox
End Class
