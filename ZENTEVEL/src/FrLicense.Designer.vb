<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrLicense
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

    Friend WithEvents LbKeyFile As System.Windows.Forms.Label
    Friend WithEvents TxKeyFile As System.Windows.Forms.TextBox
    Friend WithEvents LvLicense As System.Windows.Forms.ListView
    Friend WithEvents ClName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ClValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents BtReload As ZENTEVEL.BtZentevel
    Friend WithEvents BtClose As ZENTEVEL.bsBtClose
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LbKeyFile = New System.Windows.Forms.Label
        Me.TxKeyFile = New System.Windows.Forms.TextBox
        Me.LvLicense = New System.Windows.Forms.ListView
        Me.ClName = New System.Windows.Forms.ColumnHeader
        Me.ClValue = New System.Windows.Forms.ColumnHeader
        Me.BtReload = New ZENTEVEL.BtZentevel
        Me.BtClose = New ZENTEVEL.bsBtClose
        Me.SuspendLayout()
        '
        'LbKeyFile
        '
        Me.LbKeyFile.Location = New System.Drawing.Point(5, 8)
        Me.LbKeyFile.Name = "LbKeyFile"
        Me.LbKeyFile.Size = New System.Drawing.Size(60, 20)
        Me.LbKeyFile.TabIndex = 0
        Me.LbKeyFile.Text = "Key file:"
        Me.LbKeyFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxKeyFile
        '
        Me.TxKeyFile.Location = New System.Drawing.Point(65, 8)
        Me.TxKeyFile.Name = "TxKeyFile"
        Me.TxKeyFile.ReadOnly = True
        Me.TxKeyFile.Size = New System.Drawing.Size(360, 20)
        Me.TxKeyFile.TabIndex = 1
        Me.TxKeyFile.TabStop = False
        '
        'LvLicense
        '
        Me.LvLicense.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClName, Me.ClValue})
        Me.LvLicense.FullRowSelect = True
        Me.LvLicense.GridLines = True
        Me.LvLicense.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LvLicense.Location = New System.Drawing.Point(5, 35)
        Me.LvLicense.MultiSelect = False
        Me.LvLicense.Name = "LvLicense"
        Me.LvLicense.Size = New System.Drawing.Size(420, 300)
        Me.LvLicense.TabIndex = 2
        Me.LvLicense.View = System.Windows.Forms.View.Details
        '
        'ClName
        '
        Me.ClName.Text = "License"
        Me.ClName.Width = 180
        '
        'ClValue
        '
        Me.ClValue.Text = "Value"
        Me.ClValue.Width = 215
        '
        'BtReload
        '
        Me.BtReload.Location = New System.Drawing.Point(240, 340)
        Me.BtReload.Name = "BtReload"
        Me.BtReload.Size = New System.Drawing.Size(90, 25)
        Me.BtReload.TabIndex = 3
        Me.BtReload.Text = "&Reload"
        '
        'BtClose
        '
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Location = New System.Drawing.Point(335, 340)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 4
        '
        'FrLicense
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(430, 370)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.BtReload)
        Me.Controls.Add(Me.LvLicense)
        Me.Controls.Add(Me.TxKeyFile)
        Me.Controls.Add(Me.LbKeyFile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrLicense"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Key File"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
