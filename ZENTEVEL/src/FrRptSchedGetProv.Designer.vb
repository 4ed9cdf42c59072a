<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrRptSchedGetProv
    Inherits bsFormOkCancel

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
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.RbDay = New ZENTEVEL.BsRadioButton
        Me.RbWeek = New ZENTEVEL.BsRadioButton
        Me.LbDate = New ZENTEVEL.BsLabel
        Me.TxDate = New ZENTEVEL.bsMask.bsDateTextBox
        Me.LbProvider = New ZENTEVEL.BsLabel
        Me.CmProvider = New ZENTEVEL.spCmbProvider
        Me.ChConsProviders = New ZENTEVEL.BsCheckBox
        Me.ChLandScape = New ZENTEVEL.BsCheckBox
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(205, 160)
        '
        'BtOK
        '
        Me.BtOK.Location = New System.Drawing.Point(110, 160)
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(4, 6)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(292, 150)
        Me.SpBox1.TabIndex = 1
        Me.SpBox1.TabStop = False
        '
        'RbDay
        '
        Me.RbDay.AutoCheck = False
        Me.RbDay.AutoSize = True
        Me.RbDay.Location = New System.Drawing.Point(80, 14)
        Me.RbDay.Name = "RbDay"
        Me.RbDay.Size = New System.Drawing.Size(60, 17)
        Me.RbDay.TabIndex = 2
        Me.RbDay.Text = "&Day"
        '
        'RbWeek
        '
        Me.RbWeek.AutoCheck = False
        Me.RbWeek.AutoSize = True
        Me.RbWeek.Location = New System.Drawing.Point(150, 14)
        Me.RbWeek.Name = "RbWeek"
        Me.RbWeek.Size = New System.Drawing.Size(60, 17)
        Me.RbWeek.TabIndex = 3
        Me.RbWeek.Text = "&Week"
        '
        'LbDate
        '
        Me.LbDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDate.Location = New System.Drawing.Point(15, 38)
        Me.LbDate.Name = "LbDate"
        Me.LbDate.Size = New System.Drawing.Size(60, 20)
        Me.LbDate.TabIndex = 4
        Me.LbDate.Text = "Date:"
        '
        'TxDate
        '
        Me.TxDate.ExcludeMaskFromValue = False
        Me.TxDate.IsGreenEmptyAlways = False
        Me.TxDate.IsMandatory = False
        Me.TxDate.Location = New System.Drawing.Point(80, 38)
        Me.TxDate.Name = "TxDate"
        Me.TxDate.Size = New System.Drawing.Size(80, 20)
        Me.TxDate.TabIndex = 5
        '
        'LbProvider
        '
        Me.LbProvider.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbProvider.Location = New System.Drawing.Point(15, 64)
        Me.LbProvider.Name = "LbProvider"
        Me.LbProvider.Size = New System.Drawing.Size(60, 20)
        Me.LbProvider.TabIndex = 6
        Me.LbProvider.Text = "Provider:"
        '
        'CmProvider
        '
        Me.CmProvider.AllowAddItem = False
        Me.CmProvider.AllowAllProviders = True
        Me.CmProvider.AllowEditItem = False
        Me.CmProvider.IsGreenEmptyAlways = False
        Me.CmProvider.IsMandatory = False
        Me.CmProvider.Location = New System.Drawing.Point(80, 64)
        Me.CmProvider.Name = "CmProvider"
        Me.CmProvider.Size = New System.Drawing.Size(205, 21)
        Me.CmProvider.TabIndex = 7
        '
        'ChConsProviders
        '
        Me.ChConsProviders.AutoSize = True
        Me.ChConsProviders.Location = New System.Drawing.Point(80, 92)
        Me.ChConsProviders.Name = "ChConsProviders"
        Me.ChConsProviders.Size = New System.Drawing.Size(200, 17)
        Me.ChConsProviders.TabIndex = 8
        Me.ChConsProviders.Text = "&Providers side by side"
        '
        'ChLandScape
        '
        Me.ChLandScape.AutoSize = True
        Me.ChLandScape.Location = New System.Drawing.Point(80, 114)
        Me.ChLandScape.Name = "ChLandScape"
        Me.ChLandScape.Size = New System.Drawing.Size(200, 17)
        Me.ChLandScape.TabIndex = 9
        Me.ChLandScape.Text = "&Landscape (up to 8 providers)"
        '
        'FrRptSchedGetProv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 190)
        Me.Controls.Add(Me.ChLandScape)
        Me.Controls.Add(Me.ChConsProviders)
        Me.Controls.Add(Me.CmProvider)
        Me.Controls.Add(Me.LbProvider)
        Me.Controls.Add(Me.TxDate)
        Me.Controls.Add(Me.LbDate)
        Me.Controls.Add(Me.RbWeek)
        Me.Controls.Add(Me.RbDay)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrRptSchedGetProv"
        Me.Text = "Schedules Report Setup"
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtOK, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents RbDay As ZENTEVEL.BsRadioButton
    Friend WithEvents RbWeek As ZENTEVEL.BsRadioButton
    Friend WithEvents LbDate As ZENTEVEL.BsLabel
    Friend WithEvents TxDate As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents LbProvider As ZENTEVEL.BsLabel
    Friend WithEvents CmProvider As ZENTEVEL.spCmbProvider
    Friend WithEvents ChConsProviders As ZENTEVEL.BsCheckBox
    Friend WithEvents ChLandScape As ZENTEVEL.BsCheckBox
End Class
