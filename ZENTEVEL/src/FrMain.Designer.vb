Partial Class FrMain

    Friend WithEvents TimerTodoList As System.Windows.Forms.Timer
    Friend WithEvents PnDemoTutorial As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BtHideDemoTutorial As BtZentevel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LbSetupGuide2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LbManual As System.Windows.Forms.LinkLabel
    Friend WithEvents LbSetupGuide1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Timers.Timer
    Friend WithEvents BtTraceClear As BtZentevel
    Friend WithEvents BtTraceHide As BtZentevel
    Friend WithEvents LvTrace As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents BtTraceSave As BtZentevel

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrMain))
        Me.Timer1 = New System.Timers.Timer
        Me.BtTraceClear = New BtZentevel
        Me.BtTraceHide = New BtZentevel
        Me.LvTrace = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.BtTraceSave = New BtZentevel
        Me.BtHideDemoTutorial = New BtZentevel
        Me.PnDemoTutorial = New System.Windows.Forms.Panel
        Me.LbSetupGuide2 = New System.Windows.Forms.LinkLabel
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.LbManual = New System.Windows.Forms.LinkLabel
        Me.LbSetupGuide1 = New System.Windows.Forms.LinkLabel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TimerTodoList = New System.Windows.Forms.Timer(Me.components)
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnDemoTutorial.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.SynchronizingObject = Me
        '
        'BtTraceClear
        '
        Me.BtTraceClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.BtTraceClear.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtTraceClear.Hint = ""
        Me.BtTraceClear.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtTraceClear.Location = New System.Drawing.Point(10, 60)
        Me.BtTraceClear.Name = "BtTraceClear"
        Me.BtTraceClear.Size = New System.Drawing.Size(95, 20)
        Me.BtTraceClear.TabIndex = 2
        Me.BtTraceClear.Text = "Clear Messages"
        Me.BtTraceClear.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtTraceClear.Visible = False
        '
        'BtTraceHide
        '
        Me.BtTraceHide.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.BtTraceHide.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtTraceHide.Hint = ""
        Me.BtTraceHide.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtTraceHide.Location = New System.Drawing.Point(100, 260)
        Me.BtTraceHide.Name = "BtTraceHide"
        Me.BtTraceHide.Size = New System.Drawing.Size(95, 20)
        Me.BtTraceHide.TabIndex = 2
        Me.BtTraceHide.Text = "Hide"
        Me.BtTraceHide.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtTraceHide.Visible = False
        '
        'LvTrace
        '
        Me.LvTrace.AutoArrange = False
        Me.LvTrace.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.LvTrace.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LvTrace.FullRowSelect = True
        Me.LvTrace.GridLines = True
        Me.LvTrace.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LvTrace.Location = New System.Drawing.Point(10, 30)
        Me.LvTrace.MultiSelect = False
        Me.LvTrace.Name = "LvTrace"
        Me.LvTrace.Size = New System.Drawing.Size(55, 40)
        Me.LvTrace.TabIndex = 4
        Me.LvTrace.UseCompatibleStateImageBehavior = False
        Me.LvTrace.View = System.Windows.Forms.View.Details
        Me.LvTrace.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Error Messages"
        Me.ColumnHeader1.Width = 500
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Additional Information"
        Me.ColumnHeader2.Width = 150
        '
        'BtTraceSave
        '
        Me.BtTraceSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.BtTraceSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtTraceSave.Hint = ""
        Me.BtTraceSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtTraceSave.Location = New System.Drawing.Point(200, 260)
        Me.BtTraceSave.Name = "BtTraceSave"
        Me.BtTraceSave.Size = New System.Drawing.Size(95, 20)
        Me.BtTraceSave.TabIndex = 6
        Me.BtTraceSave.Text = "Save"
        Me.BtTraceSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtTraceSave.Visible = False
        '
        'BtHideDemoTutorial
        '
        Me.BtHideDemoTutorial.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtHideDemoTutorial.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtHideDemoTutorial.Hint = ""
        Me.BtHideDemoTutorial.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtHideDemoTutorial.Location = New System.Drawing.Point(245, 405)
        Me.BtHideDemoTutorial.Name = "BtHideDemoTutorial"
        Me.BtHideDemoTutorial.Size = New System.Drawing.Size(75, 20)
        Me.BtHideDemoTutorial.TabIndex = 54
        Me.BtHideDemoTutorial.Text = "Hide"
        Me.BtHideDemoTutorial.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnDemoTutorial
        '
        Me.PnDemoTutorial.BackColor = System.Drawing.Color.White
        Me.PnDemoTutorial.Controls.Add(Me.LbSetupGuide2)
        Me.PnDemoTutorial.Controls.Add(Me.Label10)
        Me.PnDemoTutorial.Controls.Add(Me.Label9)
        Me.PnDemoTutorial.Controls.Add(Me.Label8)
        Me.PnDemoTutorial.Controls.Add(Me.Label7)
        Me.PnDemoTutorial.Controls.Add(Me.Label3)
        Me.PnDemoTutorial.Controls.Add(Me.LbManual)
        Me.PnDemoTutorial.Controls.Add(Me.LbSetupGuide1)
        Me.PnDemoTutorial.Controls.Add(Me.Label6)
        Me.PnDemoTutorial.Controls.Add(Me.Label5)
        Me.PnDemoTutorial.Controls.Add(Me.Label4)
        Me.PnDemoTutorial.Controls.Add(Me.BtHideDemoTutorial)
        Me.PnDemoTutorial.Controls.Add(Me.Label2)
        Me.PnDemoTutorial.Controls.Add(Me.Label1)
        Me.PnDemoTutorial.Location = New System.Drawing.Point(460, 10)
        Me.PnDemoTutorial.Name = "PnDemoTutorial"
        Me.PnDemoTutorial.Size = New System.Drawing.Size(330, 435)
        Me.PnDemoTutorial.TabIndex = 0
        Me.PnDemoTutorial.Visible = False
        '
        'LbSetupGuide2
        '
        Me.LbSetupGuide2.AutoSize = True
        Me.LbSetupGuide2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbSetupGuide2.Location = New System.Drawing.Point(245, 340)
        Me.LbSetupGuide2.Name = "LbSetupGuide2"
        Me.LbSetupGuide2.Size = New System.Drawing.Size(70, 15)
        Me.LbSetupGuide2.TabIndex = 53
        Me.LbSetupGuide2.TabStop = True
        Me.LbSetupGuide2.Text = "setup guide"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label10.Location = New System.Drawing.Point(30, 370)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(231, 30)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "5. For a quick walkthrough of ZENTEVEL Office" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    call us at 800-555-0199" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label9.Location = New System.Drawing.Point(30, 340)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(218, 15)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "4. For more setup details please refer to "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label8.Location = New System.Drawing.Point(30, 300)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(209, 30)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "3. You can now start entering patients" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     and claims"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label7.Location = New System.Drawing.Point(30, 170)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(283, 120)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label3.Location = New System.Drawing.Point(30, 130)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(241, 30)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "1. Under top menu item ‘System’, select " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    ‘Report Setu" & _
            "p’ to calibrate your 1500 form"
        '
        'LbManual
        '
        Me.LbManual.AutoSize = True
        Me.LbManual.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbManual.Location = New System.Drawing.Point(175, 75)
        Me.LbManual.Name = "LbManual"
        Me.LbManual.Size = New System.Drawing.Size(45, 15)
        Me.LbManual.TabIndex = 52
        Me.LbManual.TabStop = True
        Me.LbManual.Text = "manual"
        '
        'LbSetupGuide1
        '
        Me.LbSetupGuide1.AutoSize = True
        Me.LbSetupGuide1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbSetupGuide1.Location = New System.Drawing.Point(175, 55)
        Me.LbSetupGuide1.Name = "LbSetupGuide1"
        Me.LbSetupGuide1.Size = New System.Drawing.Size(70, 15)
        Me.LbSetupGuide1.TabIndex = 51
        Me.LbSetupGuide1.TabStop = True
        Me.LbSetupGuide1.Text = "setup guide"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label6.Location = New System.Drawing.Point(10, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(170, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Click here to view ZENTEVEL Office"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label5.Location = New System.Drawing.Point(10, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(161, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Click here to view your quick"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Getting Started"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(265, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Welcome!  Thank you for choosing ZENTEVEL Office"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(120, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Demo Tutorial"
        '
        'FrMain
        '
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(802, 458)
        Me.Controls.Add(Me.BtTraceSave)
        Me.Controls.Add(Me.LvTrace)
        Me.Controls.Add(Me.BtTraceClear)
        Me.Controls.Add(Me.BtTraceHide)
        Me.Controls.Add(Me.PnDemoTutorial)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "FrMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnDemoTutorial.ResumeLayout(False)
        Me.PnDemoTutorial.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
