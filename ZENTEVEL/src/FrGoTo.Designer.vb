<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrGoTo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrGoTo))
        Me.BtSave = New bsBtSave()
        Me.BtCancel = New bsBtCancel()
        Me.BsLabel1 = New ZENTEVEL.BsLabel()
        Me.BxGoTo = New System.Windows.Forms.GroupBox()
        Me.RbIndependent = New ZENTEVEL.BsRadioButton()
        Me.RbSecondary = New ZENTEVEL.BsRadioButton()
        Me.RbPriReprocess = New ZENTEVEL.BsRadioButton()
        Me.RbIndReprocess = New ZENTEVEL.BsRadioButton()
        Me.BxGoTo.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtSave
        '
        Me.BtSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSave.Hint = ""
        Me.BtSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSave.Location = New System.Drawing.Point(11, 181)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(90, 25)
        Me.BtSave.TabIndex = 112
        Me.BtSave.Text = "&Ok"
        Me.BtSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(106, 181)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 113
        Me.BtCancel.Text = "&Cancel"
        Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BsLabel1
        '
        Me.BsLabel1.AutoSize = True
        Me.BsLabel1.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BsLabel1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.BsLabel1.Location = New System.Drawing.Point(12, 9)
        Me.BsLabel1.Name = "BsLabel1"
        Me.BsLabel1.Size = New System.Drawing.Size(184, 36)
        Me.BsLabel1.TabIndex = 111
        Me.BsLabel1.Text = "There are no claims waiting." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "where would you like to go?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'BxGoTo
        '
        Me.BxGoTo.BackColor = System.Drawing.Color.PeachPuff
        Me.BxGoTo.Controls.Add(Me.RbIndependent)
        Me.BxGoTo.Controls.Add(Me.RbSecondary)
        Me.BxGoTo.Controls.Add(Me.RbPriReprocess)
        Me.BxGoTo.Controls.Add(Me.RbIndReprocess)
        Me.BxGoTo.Location = New System.Drawing.Point(6, 51)
        Me.BxGoTo.Name = "BxGoTo"
        Me.BxGoTo.Size = New System.Drawing.Size(195, 117)
        Me.BxGoTo.TabIndex = 110
        Me.BxGoTo.TabStop = False
        Me.BxGoTo.Text = "Go To ..."
        '
        'RbIndependent
        '
        Me.RbIndependent.AutoSize = True
        Me.RbIndependent.Location = New System.Drawing.Point(8, 46)
        Me.RbIndependent.Name = "RbIndependent"
        Me.RbIndependent.Size = New System.Drawing.Size(85, 17)
        Me.RbIndependent.TabIndex = 98
        Me.RbIndependent.Text = "Independent"
        Me.RbIndependent.UseVisualStyleBackColor = True
        '
        'RbSecondary
        '
        Me.RbSecondary.AutoSize = True
        Me.RbSecondary.Location = New System.Drawing.Point(8, 92)
        Me.RbSecondary.Name = "RbSecondary"
        Me.RbSecondary.Size = New System.Drawing.Size(76, 17)
        Me.RbSecondary.TabIndex = 100
        Me.RbSecondary.Text = "Secondary"
        Me.RbSecondary.UseVisualStyleBackColor = True
        '
        'RbPriReprocess
        '
        Me.RbPriReprocess.AutoSize = True
        Me.RbPriReprocess.Location = New System.Drawing.Point(8, 23)
        Me.RbPriReprocess.Name = "RbPriReprocess"
        Me.RbPriReprocess.Size = New System.Drawing.Size(121, 17)
        Me.RbPriReprocess.TabIndex = 97
        Me.RbPriReprocess.Text = "Primary / Reprocess"
        Me.RbPriReprocess.UseVisualStyleBackColor = True
        '
        'RbIndReprocess
        '
        Me.RbIndReprocess.AutoSize = True
        Me.RbIndReprocess.Location = New System.Drawing.Point(8, 69)
        Me.RbIndReprocess.Name = "RbIndReprocess"
        Me.RbIndReprocess.Size = New System.Drawing.Size(147, 17)
        Me.RbIndReprocess.TabIndex = 99
        Me.RbIndReprocess.Text = "Independent / Reprocess"
        Me.RbIndReprocess.UseVisualStyleBackColor = True
        '
        'FrGoTo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(207, 213)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.BsLabel1)
        Me.Controls.Add(Me.BxGoTo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrGoTo"
        Me.Text = "Go To ..."
        Me.BxGoTo.ResumeLayout(False)
        Me.BxGoTo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtSave As bsBtSave
    Friend WithEvents BtCancel As bsBtCancel
    Friend WithEvents BsLabel1 As ZENTEVEL.BsLabel
    Friend WithEvents BxGoTo As System.Windows.Forms.GroupBox
    Friend WithEvents RbIndependent As ZENTEVEL.BsRadioButton
    Friend WithEvents RbSecondary As ZENTEVEL.BsRadioButton
    Friend WithEvents RbPriReprocess As ZENTEVEL.BsRadioButton
    Friend WithEvents RbIndReprocess As ZENTEVEL.BsRadioButton
End Class
