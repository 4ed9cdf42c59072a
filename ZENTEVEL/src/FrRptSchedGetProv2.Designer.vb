<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrRptSchedGetProv2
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
        Me.LbFrom = New ZENTEVEL.BsLabel
        Me.TxFrom = New ZENTEVEL.bsMask.bsDateTextBox
        Me.LbTo = New ZENTEVEL.BsLabel
        Me.TxTo = New ZENTEVEL.bsMask.bsDateTextBox
        Me.LbProvider = New ZENTEVEL.BsLabel
        Me.CmProvider = New ZENTEVEL.spCmbProvider
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(205, 100)
        '
        'BtOK
        '
        Me.BtOK.Location = New System.Drawing.Point(110, 100)
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(4, 6)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(292, 90)
        Me.SpBox1.TabIndex = 1
        Me.SpBox1.TabStop = False
        '
        'LbFrom
        '
        Me.LbFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbFrom.Location = New System.Drawing.Point(15, 18)
        Me.LbFrom.Name = "LbFrom"
        Me.LbFrom.Size = New System.Drawing.Size(60, 20)
        Me.LbFrom.TabIndex = 2
        Me.LbFrom.Text = "From:"
        '
        'TxFrom
        '
        Me.TxFrom.ExcludeMaskFromValue = False
        Me.TxFrom.IsGreenEmptyAlways = False
        Me.TxFrom.IsMandatory = False
        Me.TxFrom.Location = New System.Drawing.Point(80, 18)
        Me.TxFrom.Name = "TxFrom"
        Me.TxFrom.Size = New System.Drawing.Size(80, 20)
        Me.TxFrom.TabIndex = 3
        '
        'LbTo
        '
        Me.LbTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbTo.Location = New System.Drawing.Point(165, 18)
        Me.LbTo.Name = "LbTo"
        Me.LbTo.Size = New System.Drawing.Size(30, 20)
        Me.LbTo.TabIndex = 4
        Me.LbTo.Text = "To:"
        '
        'TxTo
        '
        Me.TxTo.ExcludeMaskFromValue = False
        Me.TxTo.IsGreenEmptyAlways = False
        Me.TxTo.IsMandatory = False
        Me.TxTo.Location = New System.Drawing.Point(200, 18)
        Me.TxTo.Name = "TxTo"
        Me.TxTo.Size = New System.Drawing.Size(80, 20)
        Me.TxTo.TabIndex = 5
        '
        'LbProvider
        '
        Me.LbProvider.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbProvider.Location = New System.Drawing.Point(15, 50)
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
        Me.CmProvider.Location = New System.Drawing.Point(80, 50)
        Me.CmProvider.Name = "CmProvider"
        Me.CmProvider.Size = New System.Drawing.Size(205, 21)
        Me.CmProvider.TabIndex = 7
        '
        'FrRptSchedGetProv2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 130)
        Me.Controls.Add(Me.CmProvider)
        Me.Controls.Add(Me.LbProvider)
        Me.Controls.Add(Me.TxTo)
        Me.Controls.Add(Me.LbTo)
        Me.Controls.Add(Me.TxFrom)
        Me.Controls.Add(Me.LbFrom)
        Me.Controls.Add(Me.SpBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrRptSchedGetProv2"
        Me.Text = "Schedules-Hours/Patients Report Setup"
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtOK, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents LbFrom As ZENTEVEL.BsLabel
    Friend WithEvents TxFrom As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents LbTo As ZENTEVEL.BsLabel
    Friend WithEvents TxTo As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents LbProvider As ZENTEVEL.BsLabel
    Friend WithEvents CmProvider As ZENTEVEL.spCmbProvider
End Class
