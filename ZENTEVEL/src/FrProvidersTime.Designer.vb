<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrProvidersTime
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
        Me.Grid1 = New ZENTEVEL.GridTimeTable
        Me.LbInfo = New ZENTEVEL.BsLabel
        Me.BtSetup = New System.Windows.Forms.Button
        Me.BtDayAdj = New System.Windows.Forms.Button
        Me.BtDayOff = New System.Windows.Forms.Button
        Me.BtWorkDay = New System.Windows.Forms.Button
        Me.BtCopyProvider = New System.Windows.Forms.Button
        Me.BtCopyMonth = New System.Windows.Forms.Button
        Me.BtClose = New ZENTEVEL.bsBtClose
        Me.SuspendLayout()
        '
        'Grid1
        '
        Me.Grid1.Location = New System.Drawing.Point(5, 5)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.Size = New System.Drawing.Size(700, 300)
        Me.Grid1.TabIndex = 0
        '
        'LbInfo
        '
        Me.LbInfo.Location = New System.Drawing.Point(5, 310)
        Me.LbInfo.Name = "LbInfo"
        Me.LbInfo.Size = New System.Drawing.Size(700, 18)
        Me.LbInfo.TabIndex = 1
        Me.LbInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtSetup
        '
        Me.BtSetup.Location = New System.Drawing.Point(5, 335)
        Me.BtSetup.Name = "BtSetup"
        Me.BtSetup.Size = New System.Drawing.Size(90, 25)
        Me.BtSetup.TabIndex = 2
        Me.BtSetup.Text = "&Setup"
        '
        'BtDayAdj
        '
        Me.BtDayAdj.Location = New System.Drawing.Point(100, 335)
        Me.BtDayAdj.Name = "BtDayAdj"
        Me.BtDayAdj.Size = New System.Drawing.Size(90, 25)
        Me.BtDayAdj.TabIndex = 3
        Me.BtDayAdj.Text = "&Adjust day"
        '
        'BtDayOff
        '
        Me.BtDayOff.Location = New System.Drawing.Point(195, 335)
        Me.BtDayOff.Name = "BtDayOff"
        Me.BtDayOff.Size = New System.Drawing.Size(90, 25)
        Me.BtDayOff.TabIndex = 4
        Me.BtDayOff.Text = "Day &off"
        '
        'BtWorkDay
        '
        Me.BtWorkDay.Location = New System.Drawing.Point(290, 335)
        Me.BtWorkDay.Name = "BtWorkDay"
        Me.BtWorkDay.Size = New System.Drawing.Size(90, 25)
        Me.BtWorkDay.TabIndex = 5
        Me.BtWorkDay.Text = "&Working day"
        '
        'BtCopyProvider
        '
        Me.BtCopyProvider.Location = New System.Drawing.Point(385, 335)
        Me.BtCopyProvider.Name = "BtCopyProvider"
        Me.BtCopyProvider.Size = New System.Drawing.Size(100, 25)
        Me.BtCopyProvider.TabIndex = 6
        Me.BtCopyProvider.Text = "Copy &provider"
        '
        'BtCopyMonth
        '
        Me.BtCopyMonth.Location = New System.Drawing.Point(490, 335)
        Me.BtCopyMonth.Name = "BtCopyMonth"
        Me.BtCopyMonth.Size = New System.Drawing.Size(100, 25)
        Me.BtCopyMonth.TabIndex = 7
        Me.BtCopyMonth.Text = "Copy &month"
        '
        'BtClose
        '
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Location = New System.Drawing.Point(615, 335)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 8
        Me.BtClose.Text = "&Close"
        '
        'FrProvidersTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(710, 365)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.LbInfo)
        Me.Controls.Add(Me.BtSetup)
        Me.Controls.Add(Me.BtDayAdj)
        Me.Controls.Add(Me.BtDayOff)
        Me.Controls.Add(Me.BtWorkDay)
        Me.Controls.Add(Me.BtCopyProvider)
        Me.Controls.Add(Me.BtCopyMonth)
        Me.Controls.Add(Me.BtClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrProvidersTime"
        Me.Text = "Provider Time Table"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Grid1 As ZENTEVEL.GridTimeTable
    Friend WithEvents LbInfo As ZENTEVEL.BsLabel
    Friend WithEvents BtSetup As System.Windows.Forms.Button
    Friend WithEvents BtDayAdj As System.Windows.Forms.Button
    Friend WithEvents BtDayOff As System.Windows.Forms.Button
    Friend WithEvents BtWorkDay As System.Windows.Forms.Button
    Friend WithEvents BtCopyProvider As System.Windows.Forms.Button
    Friend WithEvents BtCopyMonth As System.Windows.Forms.Button
    Friend WithEvents BtClose As ZENTEVEL.bsBtClose
End Class
