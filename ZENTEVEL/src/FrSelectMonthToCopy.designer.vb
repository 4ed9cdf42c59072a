<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrSelectMonthToCopy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrSelectMonthToCopy))
        Me.LbMonth = New System.Windows.Forms.Label
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.CmMonth = New System.Windows.Forms.ComboBox
        Me.LbInstruction = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(151, 136)
        '
        'BtOK
        '
        Me.BtOK.Location = New System.Drawing.Point(56, 136)
        '
        'LbMonth
        '
        Me.LbMonth.AutoSize = True
        Me.LbMonth.Location = New System.Drawing.Point(14, 35)
        Me.LbMonth.Name = "LbMonth"
        Me.LbMonth.Size = New System.Drawing.Size(73, 13)
        Me.LbMonth.TabIndex = 9
        Me.LbMonth.Text = "Select Month:"
        '
        'SpBox1
        '
        Me.SpBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpBox1.Location = New System.Drawing.Point(6, 9)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(235, 119)
        Me.SpBox1.TabIndex = 10
        Me.SpBox1.TabStop = False
        '
        'CmMonth
        '
        Me.CmMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmMonth.FormattingEnabled = True
        Me.CmMonth.Location = New System.Drawing.Point(90, 29)
        Me.CmMonth.Name = "CmMonth"
        Me.CmMonth.Size = New System.Drawing.Size(140, 21)
        Me.CmMonth.TabIndex = 11
        '
        'LbInstruction
        '
        Me.LbInstruction.AutoSize = True
        Me.LbInstruction.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbInstruction.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.LbInstruction.Location = New System.Drawing.Point(14, 63)
        Me.LbInstruction.Name = "LbInstruction"
        Me.LbInstruction.Size = New System.Drawing.Size(219, 54)
        Me.LbInstruction.TabIndex = 12
        Me.LbInstruction.Text = "When copying month, ZENTEVEL will start" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "on the first Mo" & _
            "nday of the selected" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "month, and copy the next 4 weeks."
        '
        'FrSelectMonthToCopy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(246, 164)
        Me.Controls.Add(Me.LbMonth)
        Me.Controls.Add(Me.CmMonth)
        Me.Controls.Add(Me.LbInstruction)
        Me.Controls.Add(Me.SpBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "FrSelectMonthToCopy"
        Me.Text = "Select Month"
        Me.Controls.SetChildIndex(Me.SpBox1, 0)
        Me.Controls.SetChildIndex(Me.LbInstruction, 0)
        Me.Controls.SetChildIndex(Me.CmMonth, 0)
        Me.Controls.SetChildIndex(Me.LbMonth, 0)
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtOK, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LbMonth As System.Windows.Forms.Label
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents CmMonth As System.Windows.Forms.ComboBox
    Friend WithEvents LbInstruction As System.Windows.Forms.Label
End Class
