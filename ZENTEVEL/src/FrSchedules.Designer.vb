<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrSchedules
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
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.RbDay = New ZENTEVEL.BsRadioButton
        Me.RbWeek = New ZENTEVEL.BsRadioButton
        Me.RbProviders = New ZENTEVEL.BsRadioButton
        Me.BtPrev = New System.Windows.Forms.Button
        Me.BtToday = New System.Windows.Forms.Button
        Me.BtNext = New System.Windows.Forms.Button
        Me.oSmallCalendar = New ZENTEVEL.TodoListSmallCalendar
        Me.LbInfo = New ZENTEVEL.BsLabel
        Me.TbProv = New System.Windows.Forms.TabControl
        Me.oCalendar = New System.Windows.Forms.MonthCalendar
        Me.BtAdd = New ZENTEVEL.bsBtAdd
        Me.BtDelete = New ZENTEVEL.bsBtDel
        Me.BtPrint = New ZENTEVEL.bsBtPrint
        Me.BtClose = New ZENTEVEL.bsBtClose
        Me.SuspendLayout()
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 3)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(760, 34)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'RbDay
        '
        Me.RbDay.AutoSize = True
        Me.RbDay.Location = New System.Drawing.Point(14, 11)
        Me.RbDay.Name = "RbDay"
        Me.RbDay.Size = New System.Drawing.Size(44, 17)
        Me.RbDay.TabIndex = 1
        Me.RbDay.TabStop = True
        Me.RbDay.Text = "&Day"
        '
        'RbWeek
        '
        Me.RbWeek.AutoSize = True
        Me.RbWeek.Location = New System.Drawing.Point(64, 11)
        Me.RbWeek.Name = "RbWeek"
        Me.RbWeek.Size = New System.Drawing.Size(54, 17)
        Me.RbWeek.TabIndex = 2
        Me.RbWeek.Text = "&Week"
        '
        'RbProviders
        '
        Me.RbProviders.AutoSize = True
        Me.RbProviders.Location = New System.Drawing.Point(124, 11)
        Me.RbProviders.Name = "RbProviders"
        Me.RbProviders.Size = New System.Drawing.Size(69, 17)
        Me.RbProviders.TabIndex = 3
        Me.RbProviders.Text = "P&roviders"
        '
        'BtPrev
        '
        Me.BtPrev.Location = New System.Drawing.Point(205, 8)
        Me.BtPrev.Name = "BtPrev"
        Me.BtPrev.Size = New System.Drawing.Size(30, 23)
        Me.BtPrev.TabIndex = 4
        Me.BtPrev.Text = "<"
        '
        'BtToday
        '
        Me.BtToday.Location = New System.Drawing.Point(237, 8)
        Me.BtToday.Name = "BtToday"
        Me.BtToday.Size = New System.Drawing.Size(50, 23)
        Me.BtToday.TabIndex = 5
        Me.BtToday.Text = "&Today"
        '
        'BtNext
        '
        Me.BtNext.Location = New System.Drawing.Point(289, 8)
        Me.BtNext.Name = "BtNext"
        Me.BtNext.Size = New System.Drawing.Size(30, 23)
        Me.BtNext.TabIndex = 6
        Me.BtNext.Text = ">"
        '
        'oSmallCalendar
        '
        Me.oSmallCalendar.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.oSmallCalendar.ForeColor = System.Drawing.SystemColors.Window
        Me.oSmallCalendar.Location = New System.Drawing.Point(325, 9)
        Me.oSmallCalendar.Name = "oSmallCalendar"
        Me.oSmallCalendar.Size = New System.Drawing.Size(178, 20)
        Me.oSmallCalendar.TabIndex = 7
        '
        'LbInfo
        '
        Me.LbInfo.Location = New System.Drawing.Point(510, 11)
        Me.LbInfo.Name = "LbInfo"
        Me.LbInfo.Size = New System.Drawing.Size(250, 17)
        Me.LbInfo.TabIndex = 8
        Me.LbInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TbProv
        '
        Me.TbProv.Location = New System.Drawing.Point(5, 42)
        Me.TbProv.Name = "TbProv"
        Me.TbProv.SelectedIndex = 0
        Me.TbProv.Size = New System.Drawing.Size(760, 440)
        Me.TbProv.TabIndex = 9
        '
        'oCalendar
        '
        Me.oCalendar.Location = New System.Drawing.Point(325, 30)
        Me.oCalendar.MaxSelectionCount = 1
        Me.oCalendar.Name = "oCalendar"
        Me.oCalendar.TabIndex = 10
        Me.oCalendar.Visible = False
        '
        'BtAdd
        '
        Me.BtAdd.Location = New System.Drawing.Point(290, 490)
        Me.BtAdd.Name = "BtAdd"
        Me.BtAdd.Size = New System.Drawing.Size(90, 25)
        Me.BtAdd.TabIndex = 11
        Me.BtAdd.Text = "&Book"
        '
        'BtDelete
        '
        Me.BtDelete.Location = New System.Drawing.Point(385, 490)
        Me.BtDelete.Name = "BtDelete"
        Me.BtDelete.Size = New System.Drawing.Size(90, 25)
        Me.BtDelete.TabIndex = 12
        '
        'BtPrint
        '
        Me.BtPrint.Location = New System.Drawing.Point(480, 490)
        Me.BtPrint.Name = "BtPrint"
        Me.BtPrint.Size = New System.Drawing.Size(90, 25)
        Me.BtPrint.TabIndex = 13
        '
        'BtClose
        '
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Location = New System.Drawing.Point(675, 490)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 14
        Me.BtClose.Text = "&Close"
        '
        'FrSchedules
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(770, 520)
        Me.Controls.Add(Me.oCalendar)
        Me.Controls.Add(Me.RbDay)
        Me.Controls.Add(Me.RbWeek)
        Me.Controls.Add(Me.RbProviders)
        Me.Controls.Add(Me.BtPrev)
        Me.Controls.Add(Me.BtToday)
        Me.Controls.Add(Me.BtNext)
        Me.Controls.Add(Me.oSmallCalendar)
        Me.Controls.Add(Me.LbInfo)
        Me.Controls.Add(Me.SpBox1)
        Me.Controls.Add(Me.TbProv)
        Me.Controls.Add(Me.BtAdd)
        Me.Controls.Add(Me.BtDelete)
        Me.Controls.Add(Me.BtPrint)
        Me.Controls.Add(Me.BtClose)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(640, 400)
        Me.Name = "FrSchedules"
        Me.Text = "Schedules"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents RbDay As ZENTEVEL.BsRadioButton
    Friend WithEvents RbWeek As ZENTEVEL.BsRadioButton
    Friend WithEvents RbProviders As ZENTEVEL.BsRadioButton
    Friend WithEvents BtPrev As System.Windows.Forms.Button
    Friend WithEvents BtToday As System.Windows.Forms.Button
    Friend WithEvents BtNext As System.Windows.Forms.Button
    Friend WithEvents oSmallCalendar As ZENTEVEL.TodoListSmallCalendar
    Friend WithEvents LbInfo As ZENTEVEL.BsLabel
    Friend WithEvents TbProv As System.Windows.Forms.TabControl
    Friend WithEvents oCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents BtAdd As ZENTEVEL.bsBtAdd
    Friend WithEvents BtDelete As ZENTEVEL.bsBtDel
    Friend WithEvents BtPrint As ZENTEVEL.bsBtPrint
    Friend WithEvents BtClose As ZENTEVEL.bsBtClose
End Class
