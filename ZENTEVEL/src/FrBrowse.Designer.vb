<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrBrowse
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

    Friend WithEvents Grid1 As System.Windows.Forms.DataGridView
    Friend WithEvents Grid2 As System.Windows.Forms.DataGridView
    Friend WithEvents LbCount As System.Windows.Forms.Label
    Friend WithEvents BtClose As ZENTEVEL.bsBtClose
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Grid1 = New System.Windows.Forms.DataGridView
        Me.Grid2 = New System.Windows.Forms.DataGridView
        Me.LbCount = New System.Windows.Forms.Label
        Me.BtClose = New ZENTEVEL.bsBtClose
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grid1
        '
        Me.Grid1.AllowUserToAddRows = False
        Me.Grid1.AllowUserToDeleteRows = False
        Me.Grid1.Location = New System.Drawing.Point(5, 5)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.Size = New System.Drawing.Size(690, 400)
        Me.Grid1.TabIndex = 0
        '
        'Grid2
        '
        Me.Grid2.AllowUserToAddRows = False
        Me.Grid2.AllowUserToDeleteRows = False
        Me.Grid2.Location = New System.Drawing.Point(5, 210)
        Me.Grid2.Name = "Grid2"
        Me.Grid2.ReadOnly = True
        Me.Grid2.Size = New System.Drawing.Size(690, 195)
        Me.Grid2.TabIndex = 1
        Me.Grid2.Visible = False
        '
        'LbCount
        '
        Me.LbCount.Location = New System.Drawing.Point(5, 412)
        Me.LbCount.Name = "LbCount"
        Me.LbCount.Size = New System.Drawing.Size(400, 20)
        Me.LbCount.TabIndex = 2
        Me.LbCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtClose
        '
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Location = New System.Drawing.Point(605, 410)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 3
        '
        'FrBrowse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(700, 440)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.LbCount)
        Me.Controls.Add(Me.Grid2)
        Me.Controls.Add(Me.Grid1)
        Me.MinimumSize = New System.Drawing.Size(300, 200)
        Me.Name = "FrBrowse"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Browse"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
