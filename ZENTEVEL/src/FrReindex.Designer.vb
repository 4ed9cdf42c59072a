<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrReindex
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

    Friend WithEvents LbInfo As System.Windows.Forms.Label
    Friend WithEvents Grid1 As ZENTEVEL.spGridReindex
    Friend WithEvents BxGrid As ZENTEVEL.spBox
    Friend WithEvents LbTable As System.Windows.Forms.Label
    Friend WithEvents PrBar As System.Windows.Forms.ProgressBar
    Friend WithEvents PrBarAll As System.Windows.Forms.ProgressBar
    Friend WithEvents ChShutDown As System.Windows.Forms.CheckBox
    Friend WithEvents BtStart As ZENTEVEL.BtZentevel
    Friend WithEvents BtClose As ZENTEVEL.bsBtClose
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LbInfo = New System.Windows.Forms.Label
        Me.BxGrid = New ZENTEVEL.spBox
        Me.Grid1 = New ZENTEVEL.spGridReindex
        Me.LbTable = New System.Windows.Forms.Label
        Me.PrBar = New System.Windows.Forms.ProgressBar
        Me.PrBarAll = New System.Windows.Forms.ProgressBar
        Me.ChShutDown = New System.Windows.Forms.CheckBox
        Me.BtStart = New ZENTEVEL.BtZentevel
        Me.BtClose = New ZENTEVEL.bsBtClose
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LbInfo
        '
        Me.LbInfo.Location = New System.Drawing.Point(10, 8)
        Me.LbInfo.Name = "LbInfo"
        Me.LbInfo.Size = New System.Drawing.Size(440, 30)
        Me.LbInfo.TabIndex = 0
        Me.LbInfo.Text = "Checks the structure of every data table, creates the missing ones, checks the data and rebuilds the index files."
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(5, 40)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(450, 280)
        Me.BxGrid.TabIndex = 1
        Me.BxGrid.TabStop = False
        '
        'Grid1
        '
        Me.Grid1.CaptionVisible = False
        Me.Grid1.DataMember = ""
        Me.Grid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid1.Location = New System.Drawing.Point(10, 45)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.Size = New System.Drawing.Size(440, 270)
        Me.Grid1.TabIndex = 2
        '
        'LbTable
        '
        Me.LbTable.Location = New System.Drawing.Point(10, 325)
        Me.LbTable.Name = "LbTable"
        Me.LbTable.Size = New System.Drawing.Size(440, 18)
        Me.LbTable.TabIndex = 3
        Me.LbTable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PrBar
        '
        Me.PrBar.Location = New System.Drawing.Point(10, 345)
        Me.PrBar.Name = "PrBar"
        Me.PrBar.Size = New System.Drawing.Size(440, 15)
        Me.PrBar.TabIndex = 4
        '
        'PrBarAll
        '
        Me.PrBarAll.Location = New System.Drawing.Point(10, 365)
        Me.PrBarAll.Name = "PrBarAll"
        Me.PrBarAll.Size = New System.Drawing.Size(440, 15)
        Me.PrBarAll.TabIndex = 5
        '
        'ChShutDown
        '
        Me.ChShutDown.Location = New System.Drawing.Point(10, 387)
        Me.ChShutDown.Name = "ChShutDown"
        Me.ChShutDown.Size = New System.Drawing.Size(240, 20)
        Me.ChShutDown.TabIndex = 6
        Me.ChShutDown.Text = "Shut down the computer when finished"
        '
        'BtStart
        '
        Me.BtStart.Location = New System.Drawing.Point(270, 385)
        Me.BtStart.Name = "BtStart"
        Me.BtStart.Size = New System.Drawing.Size(90, 25)
        Me.BtStart.TabIndex = 7
        Me.BtStart.Text = "&Start"
        '
        'BtClose
        '
        Me.BtClose.Location = New System.Drawing.Point(365, 385)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 8
        '
        'FrReindex
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 415)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.BtStart)
        Me.Controls.Add(Me.ChShutDown)
        Me.Controls.Add(Me.PrBarAll)
        Me.Controls.Add(Me.PrBar)
        Me.Controls.Add(Me.LbTable)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.BxGrid)
        Me.Controls.Add(Me.LbInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrReindex"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reindex Data"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
