<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrProvTimeEdit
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
        Me.LbName = New ZENTEVEL.BsLabel
        Me.ChOption1 = New ZENTEVEL.BsCheckBox
        Me.ChOption2 = New ZENTEVEL.BsCheckBox
        Me.LbWork = New ZENTEVEL.BsLabel
        Me.CmWorkFr = New ZENTEVEL.CmTime
        Me.LbWorkTo = New ZENTEVEL.BsLabel
        Me.CmWorkTo = New ZENTEVEL.CmTime
        Me.ChBreak1 = New ZENTEVEL.BsCheckBox
        Me.CmBreak1Fr = New ZENTEVEL.CmTime
        Me.LbBreak1To = New ZENTEVEL.BsLabel
        Me.CmBreak1To = New ZENTEVEL.CmTime
        Me.ChBreak2 = New ZENTEVEL.BsCheckBox
        Me.CmBreak2Fr = New ZENTEVEL.CmTime
        Me.LbBreak2To = New ZENTEVEL.BsLabel
        Me.CmBreak2To = New ZENTEVEL.CmTime
        Me.ChBreak3 = New ZENTEVEL.BsCheckBox
        Me.CmBreak3Fr = New ZENTEVEL.CmTime
        Me.LbBreak3To = New ZENTEVEL.BsLabel
        Me.CmBreak3To = New ZENTEVEL.CmTime
        Me.LbHours = New ZENTEVEL.BsLabel
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(245, 226)
        '
        'BtOK
        '
        Me.BtOK.Location = New System.Drawing.Point(150, 226)
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 5)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(330, 215)
        Me.SpBox1.TabIndex = 0
        Me.SpBox1.TabStop = False
        '
        'LbName
        '
        Me.LbName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LbName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbName.Location = New System.Drawing.Point(15, 12)
        Me.LbName.Name = "LbName"
        Me.LbName.Size = New System.Drawing.Size(310, 20)
        Me.LbName.TabIndex = 1
        '
        'ChOption1
        '
        Me.ChOption1.AutoSize = True
        Me.ChOption1.Location = New System.Drawing.Point(15, 37)
        Me.ChOption1.Name = "ChOption1"
        Me.ChOption1.Size = New System.Drawing.Size(150, 17)
        Me.ChOption1.TabIndex = 2
        Me.ChOption1.Text = "Option1"
        '
        'ChOption2
        '
        Me.ChOption2.AutoSize = True
        Me.ChOption2.Location = New System.Drawing.Point(170, 37)
        Me.ChOption2.Name = "ChOption2"
        Me.ChOption2.Size = New System.Drawing.Size(155, 17)
        Me.ChOption2.TabIndex = 3
        Me.ChOption2.Text = "Option2"
        '
        'LbWork
        '
        Me.LbWork.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbWork.Location = New System.Drawing.Point(15, 65)
        Me.LbWork.Name = "LbWork"
        Me.LbWork.Size = New System.Drawing.Size(85, 20)
        Me.LbWork.TabIndex = 4
        Me.LbWork.Text = "Working time:"
        '
        'CmWorkFr
        '
        Me.CmWorkFr.Location = New System.Drawing.Point(105, 65)
        Me.CmWorkFr.Name = "CmWorkFr"
        Me.CmWorkFr.Size = New System.Drawing.Size(90, 21)
        Me.CmWorkFr.TabIndex = 5
        '
        'LbWorkTo
        '
        Me.LbWorkTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbWorkTo.Location = New System.Drawing.Point(200, 65)
        Me.LbWorkTo.Name = "LbWorkTo"
        Me.LbWorkTo.Size = New System.Drawing.Size(25, 20)
        Me.LbWorkTo.TabIndex = 6
        Me.LbWorkTo.Text = "to:"
        '
        'CmWorkTo
        '
        Me.CmWorkTo.Location = New System.Drawing.Point(228, 65)
        Me.CmWorkTo.Name = "CmWorkTo"
        Me.CmWorkTo.Size = New System.Drawing.Size(90, 21)
        Me.CmWorkTo.TabIndex = 7
        '
        'ChBreak1
        '
        Me.ChBreak1.AutoSize = True
        Me.ChBreak1.Location = New System.Drawing.Point(15, 97)
        Me.ChBreak1.Name = "ChBreak1"
        Me.ChBreak1.Size = New System.Drawing.Size(85, 17)
        Me.ChBreak1.TabIndex = 8
        Me.ChBreak1.Text = "Break 1:"
        '
        'CmBreak1Fr
        '
        Me.CmBreak1Fr.Location = New System.Drawing.Point(105, 95)
        Me.CmBreak1Fr.Name = "CmBreak1Fr"
        Me.CmBreak1Fr.Size = New System.Drawing.Size(90, 21)
        Me.CmBreak1Fr.TabIndex = 9
        '
        'LbBreak1To
        '
        Me.LbBreak1To.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbBreak1To.Location = New System.Drawing.Point(200, 95)
        Me.LbBreak1To.Name = "LbBreak1To"
        Me.LbBreak1To.Size = New System.Drawing.Size(25, 20)
        Me.LbBreak1To.TabIndex = 10
        Me.LbBreak1To.Text = "to:"
        '
        'CmBreak1To
        '
        Me.CmBreak1To.Location = New System.Drawing.Point(228, 95)
        Me.CmBreak1To.Name = "CmBreak1To"
        Me.CmBreak1To.Size = New System.Drawing.Size(90, 21)
        Me.CmBreak1To.TabIndex = 11
        '
        'ChBreak2
        '
        Me.ChBreak2.AutoSize = True
        Me.ChBreak2.Location = New System.Drawing.Point(15, 127)
        Me.ChBreak2.Name = "ChBreak2"
        Me.ChBreak2.Size = New System.Drawing.Size(85, 17)
        Me.ChBreak2.TabIndex = 12
        Me.ChBreak2.Text = "Break 2:"
        '
        'CmBreak2Fr
        '
        Me.CmBreak2Fr.Location = New System.Drawing.Point(105, 125)
        Me.CmBreak2Fr.Name = "CmBreak2Fr"
        Me.CmBreak2Fr.Size = New System.Drawing.Size(90, 21)
        Me.CmBreak2Fr.TabIndex = 13
        '
        'LbBreak2To
        '
        Me.LbBreak2To.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbBreak2To.Location = New System.Drawing.Point(200, 125)
        Me.LbBreak2To.Name = "LbBreak2To"
        Me.LbBreak2To.Size = New System.Drawing.Size(25, 20)
        Me.LbBreak2To.TabIndex = 14
        Me.LbBreak2To.Text = "to:"
        '
        'CmBreak2To
        '
        Me.CmBreak2To.Location = New System.Drawing.Point(228, 125)
        Me.CmBreak2To.Name = "CmBreak2To"
        Me.CmBreak2To.Size = New System.Drawing.Size(90, 21)
        Me.CmBreak2To.TabIndex = 15
        '
        'ChBreak3
        '
        Me.ChBreak3.AutoSize = True
        Me.ChBreak3.Location = New System.Drawing.Point(15, 157)
        Me.ChBreak3.Name = "ChBreak3"
        Me.ChBreak3.Size = New System.Drawing.Size(85, 17)
        Me.ChBreak3.TabIndex = 16
        Me.ChBreak3.Text = "Break 3:"
        '
        'CmBreak3Fr
        '
        Me.CmBreak3Fr.Location = New System.Drawing.Point(105, 155)
        Me.CmBreak3Fr.Name = "CmBreak3Fr"
        Me.CmBreak3Fr.Size = New System.Drawing.Size(90, 21)
        Me.CmBreak3Fr.TabIndex = 17
        '
        'LbBreak3To
        '
        Me.LbBreak3To.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbBreak3To.Location = New System.Drawing.Point(200, 155)
        Me.LbBreak3To.Name = "LbBreak3To"
        Me.LbBreak3To.Size = New System.Drawing.Size(25, 20)
        Me.LbBreak3To.TabIndex = 18
        Me.LbBreak3To.Text = "to:"
        '
        'CmBreak3To
        '
        Me.CmBreak3To.Location = New System.Drawing.Point(228, 155)
        Me.CmBreak3To.Name = "CmBreak3To"
        Me.CmBreak3To.Size = New System.Drawing.Size(90, 21)
        Me.CmBreak3To.TabIndex = 19
        '
        'LbHours
        '
        Me.LbHours.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbHours.Location = New System.Drawing.Point(15, 190)
        Me.LbHours.Name = "LbHours"
        Me.LbHours.Size = New System.Drawing.Size(310, 20)
        Me.LbHours.TabIndex = 20
        '
        'FrProvTimeEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(340, 254)
        Me.Controls.Add(Me.LbHours)
        Me.Controls.Add(Me.CmBreak3To)
        Me.Controls.Add(Me.LbBreak3To)
        Me.Controls.Add(Me.CmBreak3Fr)
        Me.Controls.Add(Me.ChBreak3)
        Me.Controls.Add(Me.CmBreak2To)
        Me.Controls.Add(Me.LbBreak2To)
        Me.Controls.Add(Me.CmBreak2Fr)
        Me.Controls.Add(Me.ChBreak2)
        Me.Controls.Add(Me.CmBreak1To)
        Me.Controls.Add(Me.LbBreak1To)
        Me.Controls.Add(Me.CmBreak1Fr)
        Me.Controls.Add(Me.ChBreak1)
        Me.Controls.Add(Me.CmWorkTo)
        Me.Controls.Add(Me.LbWorkTo)
        Me.Controls.Add(Me.CmWorkFr)
        Me.Controls.Add(Me.LbWork)
        Me.Controls.Add(Me.ChOption2)
        Me.Controls.Add(Me.ChOption1)
        Me.Controls.Add(Me.LbName)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrProvTimeEdit"
        Me.Text = "Provider Time"
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtOK, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents LbName As ZENTEVEL.BsLabel
    Friend WithEvents ChOption1 As ZENTEVEL.BsCheckBox
    Friend WithEvents ChOption2 As ZENTEVEL.BsCheckBox
    Friend WithEvents LbWork As ZENTEVEL.BsLabel
    Friend WithEvents CmWorkFr As ZENTEVEL.CmTime
    Friend WithEvents LbWorkTo As ZENTEVEL.BsLabel
    Friend WithEvents CmWorkTo As ZENTEVEL.CmTime
    Friend WithEvents ChBreak1 As ZENTEVEL.BsCheckBox
    Friend WithEvents CmBreak1Fr As ZENTEVEL.CmTime
    Friend WithEvents LbBreak1To As ZENTEVEL.BsLabel
    Friend WithEvents CmBreak1To As ZENTEVEL.CmTime
    Friend WithEvents ChBreak2 As ZENTEVEL.BsCheckBox
    Friend WithEvents CmBreak2Fr As ZENTEVEL.CmTime
    Friend WithEvents LbBreak2To As ZENTEVEL.BsLabel
    Friend WithEvents CmBreak2To As ZENTEVEL.CmTime
    Friend WithEvents ChBreak3 As ZENTEVEL.BsCheckBox
    Friend WithEvents CmBreak3Fr As ZENTEVEL.CmTime
    Friend WithEvents LbBreak3To As ZENTEVEL.BsLabel
    Friend WithEvents CmBreak3To As ZENTEVEL.CmTime
    Friend WithEvents LbHours As ZENTEVEL.BsLabel
End Class
