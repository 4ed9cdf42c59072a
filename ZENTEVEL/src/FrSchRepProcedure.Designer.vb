<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrSchRepProcedure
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
        Me.LbPatient = New ZENTEVEL.BsLabel
        Me.LbPatientName = New ZENTEVEL.BsLabel
        Me.LbDOS = New ZENTEVEL.BsLabel
        Me.TxDOS = New ZENTEVEL.bsMask.bsDateTextBox
        Me.LbProcs = New ZENTEVEL.BsLabel
        Me.LsProcs = New System.Windows.Forms.CheckedListBox
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(325, 270)
        '
        'BtOK
        '
        Me.BtOK.Location = New System.Drawing.Point(230, 270)
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(4, 6)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(412, 258)
        Me.SpBox1.TabIndex = 1
        Me.SpBox1.TabStop = False
        '
        'LbPatient
        '
        Me.LbPatient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbPatient.Location = New System.Drawing.Point(15, 15)
        Me.LbPatient.Name = "LbPatient"
        Me.LbPatient.Size = New System.Drawing.Size(80, 20)
        Me.LbPatient.TabIndex = 2
        Me.LbPatient.Text = "Patient:"
        '
        'LbPatientName
        '
        Me.LbPatientName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbPatientName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LbPatientName.Location = New System.Drawing.Point(100, 15)
        Me.LbPatientName.Name = "LbPatientName"
        Me.LbPatientName.Size = New System.Drawing.Size(305, 20)
        Me.LbPatientName.TabIndex = 3
        '
        'LbDOS
        '
        Me.LbDOS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDOS.Location = New System.Drawing.Point(15, 40)
        Me.LbDOS.Name = "LbDOS"
        Me.LbDOS.Size = New System.Drawing.Size(80, 20)
        Me.LbDOS.TabIndex = 4
        Me.LbDOS.Text = "Date of service:"
        '
        'TxDOS
        '
        Me.TxDOS.ExcludeMaskFromValue = False
        Me.TxDOS.IsGreenEmptyAlways = False
        Me.TxDOS.IsMandatory = False
        Me.TxDOS.Location = New System.Drawing.Point(100, 40)
        Me.TxDOS.Name = "TxDOS"
        Me.TxDOS.Size = New System.Drawing.Size(80, 20)
        Me.TxDOS.TabIndex = 5
        '
        'LbProcs
        '
        Me.LbProcs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbProcs.Location = New System.Drawing.Point(15, 66)
        Me.LbProcs.Name = "LbProcs"
        Me.LbProcs.Size = New System.Drawing.Size(390, 20)
        Me.LbProcs.TabIndex = 6
        Me.LbProcs.Text = "Procedures of the last claim to repeat:"
        '
        'LsProcs
        '
        Me.LsProcs.CheckOnClick = True
        Me.LsProcs.IntegralHeight = False
        Me.LsProcs.Location = New System.Drawing.Point(15, 88)
        Me.LsProcs.Name = "LsProcs"
        Me.LsProcs.Size = New System.Drawing.Size(390, 170)
        Me.LsProcs.TabIndex = 7
        '
        'FrSchRepProcedure
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 300)
        Me.Controls.Add(Me.LsProcs)
        Me.Controls.Add(Me.LbProcs)
        Me.Controls.Add(Me.TxDOS)
        Me.Controls.Add(Me.LbDOS)
        Me.Controls.Add(Me.LbPatientName)
        Me.Controls.Add(Me.LbPatient)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrSchRepProcedure"
        Me.Text = "Repeat Procedures"
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtOK, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents LbPatient As ZENTEVEL.BsLabel
    Friend WithEvents LbPatientName As ZENTEVEL.BsLabel
    Friend WithEvents LbDOS As ZENTEVEL.BsLabel
    Friend WithEvents TxDOS As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents LbProcs As ZENTEVEL.BsLabel
    Friend WithEvents LsProcs As System.Windows.Forms.CheckedListBox
End Class
