<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrSchedPatEdit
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
        Me.LbProvider = New ZENTEVEL.BsLabel
        Me.LbProviderName = New ZENTEVEL.BsLabel
        Me.LbDate = New ZENTEVEL.BsLabel
        Me.LbDateValue = New ZENTEVEL.BsLabel
        Me.LbTimeFr = New ZENTEVEL.BsLabel
        Me.CmTimeFr = New ZENTEVEL.CmTime
        Me.LbTimeTo = New ZENTEVEL.BsLabel
        Me.CmTimeTo = New ZENTEVEL.CmTime
        Me.ChNewPatient = New ZENTEVEL.BsCheckBox
        Me.LbPatient = New ZENTEVEL.BsLabel
        Me.TxPAN = New ZENTEVEL.spLookUpPatientControl
        Me.LbLastName = New ZENTEVEL.BsLabel
        Me.TxLastName = New System.Windows.Forms.TextBox
        Me.LbFirstName = New ZENTEVEL.BsLabel
        Me.TxFirstName = New System.Windows.Forms.TextBox
        Me.LbPhone = New ZENTEVEL.BsLabel
        Me.TxPhone = New System.Windows.Forms.TextBox
        Me.LbNotes = New ZENTEVEL.BsLabel
        Me.TxNotes = New System.Windows.Forms.TextBox
        Me.LbColor = New ZENTEVEL.BsLabel
        Me.CmColor = New ZENTEVEL.spCmbColor
        Me.ChVisited = New ZENTEVEL.BsCheckBox
        Me.LbDetails = New ZENTEVEL.BsLabel
        Me.TxDetails = New System.Windows.Forms.TextBox
        Me.ChRecur = New ZENTEVEL.BsCheckBox
        Me.NuOccur = New System.Windows.Forms.NumericUpDown
        Me.LbOccur = New ZENTEVEL.BsLabel
        CType(Me.NuOccur, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(330, 318)
        '
        'BtOK
        '
        Me.BtOK.Location = New System.Drawing.Point(235, 318)
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 5)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(415, 305)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'LbProvider
        '
        Me.LbProvider.Location = New System.Drawing.Point(15, 15)
        Me.LbProvider.Name = "LbProvider"
        Me.LbProvider.Size = New System.Drawing.Size(80, 20)
        Me.LbProvider.TabIndex = 1
        Me.LbProvider.Text = "Provider:"
        Me.LbProvider.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbProviderName
        '
        Me.LbProviderName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LbProviderName.Location = New System.Drawing.Point(100, 15)
        Me.LbProviderName.Name = "LbProviderName"
        Me.LbProviderName.Size = New System.Drawing.Size(310, 20)
        Me.LbProviderName.TabIndex = 2
        Me.LbProviderName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbDate
        '
        Me.LbDate.Location = New System.Drawing.Point(15, 38)
        Me.LbDate.Name = "LbDate"
        Me.LbDate.Size = New System.Drawing.Size(80, 20)
        Me.LbDate.TabIndex = 3
        Me.LbDate.Text = "Date:"
        Me.LbDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbDateValue
        '
        Me.LbDateValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LbDateValue.Location = New System.Drawing.Point(100, 38)
        Me.LbDateValue.Name = "LbDateValue"
        Me.LbDateValue.Size = New System.Drawing.Size(310, 20)
        Me.LbDateValue.TabIndex = 4
        Me.LbDateValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbTimeFr
        '
        Me.LbTimeFr.Location = New System.Drawing.Point(15, 62)
        Me.LbTimeFr.Name = "LbTimeFr"
        Me.LbTimeFr.Size = New System.Drawing.Size(80, 20)
        Me.LbTimeFr.TabIndex = 5
        Me.LbTimeFr.Text = "Time from:"
        Me.LbTimeFr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmTimeFr
        '
        Me.CmTimeFr.Location = New System.Drawing.Point(100, 62)
        Me.CmTimeFr.Name = "CmTimeFr"
        Me.CmTimeFr.Size = New System.Drawing.Size(90, 21)
        Me.CmTimeFr.TabIndex = 6
        '
        'LbTimeTo
        '
        Me.LbTimeTo.Location = New System.Drawing.Point(200, 62)
        Me.LbTimeTo.Name = "LbTimeTo"
        Me.LbTimeTo.Size = New System.Drawing.Size(25, 20)
        Me.LbTimeTo.TabIndex = 7
        Me.LbTimeTo.Text = "to:"
        Me.LbTimeTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmTimeTo
        '
        Me.CmTimeTo.Location = New System.Drawing.Point(228, 62)
        Me.CmTimeTo.Name = "CmTimeTo"
        Me.CmTimeTo.Size = New System.Drawing.Size(90, 21)
        Me.CmTimeTo.TabIndex = 8
        '
        'ChNewPatient
        '
        Me.ChNewPatient.AutoSize = True
        Me.ChNewPatient.Location = New System.Drawing.Point(100, 90)
        Me.ChNewPatient.Name = "ChNewPatient"
        Me.ChNewPatient.Size = New System.Drawing.Size(85, 17)
        Me.ChNewPatient.TabIndex = 9
        Me.ChNewPatient.Text = "&New patient"
        '
        'LbPatient
        '
        Me.LbPatient.Location = New System.Drawing.Point(15, 112)
        Me.LbPatient.Name = "LbPatient"
        Me.LbPatient.Size = New System.Drawing.Size(80, 20)
        Me.LbPatient.TabIndex = 10
        Me.LbPatient.Text = "&Patient:"
        Me.LbPatient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxPAN
        '
        Me.TxPAN.Location = New System.Drawing.Point(100, 112)
        Me.TxPAN.Name = "TxPAN"
        Me.TxPAN.Size = New System.Drawing.Size(310, 20)
        Me.TxPAN.TabIndex = 11
        '
        'LbLastName
        '
        Me.LbLastName.Location = New System.Drawing.Point(15, 137)
        Me.LbLastName.Name = "LbLastName"
        Me.LbLastName.Size = New System.Drawing.Size(80, 20)
        Me.LbLastName.TabIndex = 12
        Me.LbLastName.Text = "Last name:"
        Me.LbLastName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxLastName
        '
        Me.TxLastName.Location = New System.Drawing.Point(100, 137)
        Me.TxLastName.MaxLength = 18
        Me.TxLastName.Name = "TxLastName"
        Me.TxLastName.Size = New System.Drawing.Size(130, 20)
        Me.TxLastName.TabIndex = 13
        '
        'LbFirstName
        '
        Me.LbFirstName.Location = New System.Drawing.Point(235, 137)
        Me.LbFirstName.Name = "LbFirstName"
        Me.LbFirstName.Size = New System.Drawing.Size(40, 20)
        Me.LbFirstName.TabIndex = 14
        Me.LbFirstName.Text = "First:"
        Me.LbFirstName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxFirstName
        '
        Me.TxFirstName.Location = New System.Drawing.Point(280, 137)
        Me.TxFirstName.MaxLength = 15
        Me.TxFirstName.Name = "TxFirstName"
        Me.TxFirstName.Size = New System.Drawing.Size(130, 20)
        Me.TxFirstName.TabIndex = 15
        '
        'LbPhone
        '
        Me.LbPhone.Location = New System.Drawing.Point(15, 162)
        Me.LbPhone.Name = "LbPhone"
        Me.LbPhone.Size = New System.Drawing.Size(80, 20)
        Me.LbPhone.TabIndex = 16
        Me.LbPhone.Text = "Phone:"
        Me.LbPhone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxPhone
        '
        Me.TxPhone.Location = New System.Drawing.Point(100, 162)
        Me.TxPhone.MaxLength = 24
        Me.TxPhone.Name = "TxPhone"
        Me.TxPhone.Size = New System.Drawing.Size(130, 20)
        Me.TxPhone.TabIndex = 17
        '
        'LbNotes
        '
        Me.LbNotes.Location = New System.Drawing.Point(15, 187)
        Me.LbNotes.Name = "LbNotes"
        Me.LbNotes.Size = New System.Drawing.Size(80, 20)
        Me.LbNotes.TabIndex = 18
        Me.LbNotes.Text = "N&otes:"
        Me.LbNotes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxNotes
        '
        Me.TxNotes.Location = New System.Drawing.Point(100, 187)
        Me.TxNotes.MaxLength = 20
        Me.TxNotes.Name = "TxNotes"
        Me.TxNotes.Size = New System.Drawing.Size(130, 20)
        Me.TxNotes.TabIndex = 19
        '
        'LbColor
        '
        Me.LbColor.Location = New System.Drawing.Point(235, 187)
        Me.LbColor.Name = "LbColor"
        Me.LbColor.Size = New System.Drawing.Size(40, 20)
        Me.LbColor.TabIndex = 20
        Me.LbColor.Text = "Color:"
        Me.LbColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmColor
        '
        Me.CmColor.Location = New System.Drawing.Point(280, 187)
        Me.CmColor.Name = "CmColor"
        Me.CmColor.Size = New System.Drawing.Size(130, 21)
        Me.CmColor.TabIndex = 21
        '
        'ChVisited
        '
        Me.ChVisited.AutoSize = True
        Me.ChVisited.Location = New System.Drawing.Point(100, 212)
        Me.ChVisited.Name = "ChVisited"
        Me.ChVisited.Size = New System.Drawing.Size(60, 17)
        Me.ChVisited.TabIndex = 22
        Me.ChVisited.Text = "&Visited"
        '
        'LbDetails
        '
        Me.LbDetails.Location = New System.Drawing.Point(15, 234)
        Me.LbDetails.Name = "LbDetails"
        Me.LbDetails.Size = New System.Drawing.Size(80, 20)
        Me.LbDetails.TabIndex = 23
        Me.LbDetails.Text = "D&etails:"
        Me.LbDetails.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxDetails
        '
        Me.TxDetails.Location = New System.Drawing.Point(100, 234)
        Me.TxDetails.MaxLength = 250
        Me.TxDetails.Multiline = True
        Me.TxDetails.Name = "TxDetails"
        Me.TxDetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxDetails.Size = New System.Drawing.Size(310, 42)
        Me.TxDetails.TabIndex = 24
        '
        'ChRecur
        '
        Me.ChRecur.AutoSize = True
        Me.ChRecur.Location = New System.Drawing.Point(100, 283)
        Me.ChRecur.Name = "ChRecur"
        Me.ChRecur.Size = New System.Drawing.Size(125, 17)
        Me.ChRecur.TabIndex = 25
        Me.ChRecur.Text = "&Repeat every week,"
        '
        'NuOccur
        '
        Me.NuOccur.Location = New System.Drawing.Point(230, 281)
        Me.NuOccur.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NuOccur.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NuOccur.Name = "NuOccur"
        Me.NuOccur.Size = New System.Drawing.Size(45, 20)
        Me.NuOccur.TabIndex = 26
        Me.NuOccur.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'LbOccur
        '
        Me.LbOccur.Location = New System.Drawing.Point(280, 281)
        Me.LbOccur.Name = "LbOccur"
        Me.LbOccur.Size = New System.Drawing.Size(120, 20)
        Me.LbOccur.TabIndex = 27
        Me.LbOccur.Text = "times in all"
        Me.LbOccur.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrSchedPatEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(425, 346)
        Me.Controls.Add(Me.LbOccur)
        Me.Controls.Add(Me.NuOccur)
        Me.Controls.Add(Me.ChRecur)
        Me.Controls.Add(Me.TxDetails)
        Me.Controls.Add(Me.LbDetails)
        Me.Controls.Add(Me.ChVisited)
        Me.Controls.Add(Me.CmColor)
        Me.Controls.Add(Me.LbColor)
        Me.Controls.Add(Me.TxNotes)
        Me.Controls.Add(Me.LbNotes)
        Me.Controls.Add(Me.TxPhone)
        Me.Controls.Add(Me.LbPhone)
        Me.Controls.Add(Me.TxFirstName)
        Me.Controls.Add(Me.LbFirstName)
        Me.Controls.Add(Me.TxLastName)
        Me.Controls.Add(Me.LbLastName)
        Me.Controls.Add(Me.TxPAN)
        Me.Controls.Add(Me.LbPatient)
        Me.Controls.Add(Me.ChNewPatient)
        Me.Controls.Add(Me.CmTimeTo)
        Me.Controls.Add(Me.LbTimeTo)
        Me.Controls.Add(Me.CmTimeFr)
        Me.Controls.Add(Me.LbTimeFr)
        Me.Controls.Add(Me.LbDateValue)
        Me.Controls.Add(Me.LbDate)
        Me.Controls.Add(Me.LbProviderName)
        Me.Controls.Add(Me.LbProvider)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrSchedPatEdit"
        Me.Text = "Appointment"
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtOK, 0)
        CType(Me.NuOccur, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents LbProvider As ZENTEVEL.BsLabel
    Friend WithEvents LbProviderName As ZENTEVEL.BsLabel
    Friend WithEvents LbDate As ZENTEVEL.BsLabel
    Friend WithEvents LbDateValue As ZENTEVEL.BsLabel
    Friend WithEvents LbTimeFr As ZENTEVEL.BsLabel
    Friend WithEvents CmTimeFr As ZENTEVEL.CmTime
    Friend WithEvents LbTimeTo As ZENTEVEL.BsLabel
    Friend WithEvents CmTimeTo As ZENTEVEL.CmTime
    Friend WithEvents ChNewPatient As ZENTEVEL.BsCheckBox
    Friend WithEvents LbPatient As ZENTEVEL.BsLabel
    Friend WithEvents TxPAN As ZENTEVEL.spLookUpPatientControl
    Friend WithEvents LbLastName As ZENTEVEL.BsLabel
    Friend WithEvents TxLastName As System.Windows.Forms.TextBox
    Friend WithEvents LbFirstName As ZENTEVEL.BsLabel
    Friend WithEvents TxFirstName As System.Windows.Forms.TextBox
    Friend WithEvents LbPhone As ZENTEVEL.BsLabel
    Friend WithEvents TxPhone As System.Windows.Forms.TextBox
    Friend WithEvents LbNotes As ZENTEVEL.BsLabel
    Friend WithEvents TxNotes As System.Windows.Forms.TextBox
    Friend WithEvents LbColor As ZENTEVEL.BsLabel
    Friend WithEvents CmColor As ZENTEVEL.spCmbColor
    Friend WithEvents ChVisited As ZENTEVEL.BsCheckBox
    Friend WithEvents LbDetails As ZENTEVEL.BsLabel
    Friend WithEvents TxDetails As System.Windows.Forms.TextBox
    Friend WithEvents ChRecur As ZENTEVEL.BsCheckBox
    Friend WithEvents NuOccur As System.Windows.Forms.NumericUpDown
    Friend WithEvents LbOccur As ZENTEVEL.BsLabel
End Class
