<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrClaimPrt
    Inherits ZENTEVEL.bsFormRf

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrClaimPrt))
        Me.BtPrint = New ZENTEVEL.BtPrint
        Me.ChIsHCFA1500 = New ZENTEVEL.BsCheckBox
        Me.ChIsStatements = New ZENTEVEL.BsCheckBox
        Me.SuspendLayout()
        '
        'BtPrint
        '
        Me.BtPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtPrint.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtPrint.Hint = ""
        Me.BtPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtPrint.Location = New System.Drawing.Point(162, 44)
        Me.BtPrint.Name = "BtPrint"
        Me.BtPrint.Size = New System.Drawing.Size(96, 25)
        Me.BtPrint.TabIndex = 114
        Me.BtPrint.Text = "    Continue >>"
        Me.BtPrint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChIsHCFA1500
        '
        Me.ChIsHCFA1500.AutoSize = True
        Me.ChIsHCFA1500.Location = New System.Drawing.Point(20, 23)
        Me.ChIsHCFA1500.Name = "ChIsHCFA1500"
        Me.ChIsHCFA1500.Size = New System.Drawing.Size(119, 17)
        Me.ChIsHCFA1500.TabIndex = 115
        Me.ChIsHCFA1500.Text = " HCFA 1500 Report"
        Me.ChIsHCFA1500.UseVisualStyleBackColor = True
        '
        'ChIsStatements
        '
        Me.ChIsStatements.AutoSize = True
        Me.ChIsStatements.Location = New System.Drawing.Point(20, 52)
        Me.ChIsStatements.Name = "ChIsStatements"
        Me.ChIsStatements.Size = New System.Drawing.Size(114, 17)
        Me.ChIsStatements.TabIndex = 116
        Me.ChIsStatements.Text = "Statements Report"
        Me.ChIsStatements.UseVisualStyleBackColor = True
        '
        'FrClaimPrt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(270, 77)
        Me.Controls.Add(Me.ChIsStatements)
        Me.Controls.Add(Me.ChIsHCFA1500)
        Me.Controls.Add(Me.BtPrint)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrClaimPrt"
        Me.Text = "Select print type"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtPrint As ZENTEVEL.BtPrint
    Friend WithEvents ChIsHCFA1500 As ZENTEVEL.BsCheckBox
    Friend WithEvents ChIsStatements As ZENTEVEL.BsCheckBox
End Class
