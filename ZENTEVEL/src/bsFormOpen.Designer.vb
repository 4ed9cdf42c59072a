Partial Class bsFormOpen
  Inherits bsFormRf

  Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
  Public WithEvents BtClose As bsBtClose
  Public WithEvents BxGrid As System.Windows.Forms.GroupBox
  Friend WithEvents Grid1 As bsDataGrid
  Friend WithEvents BtOpen As bsBtOpen

  Private components As System.ComponentModel.IContainer

  Protected Overrides Sub Dispose (ByVal disposing As Boolean)
    If disposing AndAlso (components IsNot Nothing) Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.BtClose = New ZENTEVEL.bsBtClose
    Me.PcUgol = New System.Windows.Forms.PictureBox
    Me.BxGrid = New System.Windows.Forms.GroupBox
    Me.Grid1 = New ZENTEVEL.bsDataGrid
    Me.BtOpen = New ZENTEVEL.bsBtOpen
    Me.BxGrid.SuspendLayout()
    CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'BtClose
    '
    Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtClose.Location = New System.Drawing.Point(425, 240)
    Me.BtClose.Name = "BtClose"
    Me.BtClose.Size = New System.Drawing.Size(90, 25)
    Me.BtClose.TabIndex = 4
    Me.BtClose.Text = "&Close"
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
    Me.BxGrid.Controls.Add(Me.Grid1)
    Me.BxGrid.Location = New System.Drawing.Point(2, -2)
    Me.BxGrid.Name = "BxGrid"
    Me.BxGrid.Size = New System.Drawing.Size(513, 237)
    Me.BxGrid.TabIndex = 0
    Me.BxGrid.TabStop = False
    '
    'Grid1
    '
    Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
    Me.Grid1.CaptionVisible = False
    Me.Grid1.DataMember = ""
    Me.Grid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
    Me.Grid1.Location = New System.Drawing.Point(5, 10)
    Me.Grid1.Name = "Grid1"
    Me.Grid1.ReadOnly = True
    Me.Grid1.Size = New System.Drawing.Size(500, 220)
    Me.Grid1.TabIndex = 0
    '
    'BtOpen
    '
    Me.BtOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtOpen.Location = New System.Drawing.Point(8, 240)
    Me.BtOpen.Name = "BtOpen"
    Me.BtOpen.Size = New System.Drawing.Size(90, 25)
    Me.BtOpen.TabIndex = 5
    Me.BtOpen.Text = "&Open"
    '
    'bsFormOpen
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.BtClose
    Me.ClientSize = New System.Drawing.Size(517, 268)
    Me.Controls.Add(Me.BtOpen)
    Me.Controls.Add(Me.BtClose)
    Me.Controls.Add(Me.PcUgol)
    Me.Controls.Add(Me.BxGrid)
    Me.KeyPreview = True
    Me.MinimumSize = New System.Drawing.Size(390, 115)
    Me.Name = "bsFormOpen"
    Me.BxGrid.ResumeLayout(False)
    CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

End Class
