<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrPurchase
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents LbTitle As System.Windows.Forms.Label
    Friend WithEvents LbMessage As System.Windows.Forms.Label
    Friend WithEvents LbDaysLeft As System.Windows.Forms.Label
    Friend WithEvents LnSite As System.Windows.Forms.LinkLabel
    Friend WithEvents BtDemo As ZENTEVEL.BtZentevel
    Friend WithEvents BtActivate As ZENTEVEL.BtZentevel
    Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
    Friend WithEvents Bx1 As ZENTEVEL.spBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LbTitle = New System.Windows.Forms.Label
        Me.LbMessage = New System.Windows.Forms.Label
        Me.LbDaysLeft = New System.Windows.Forms.Label
        Me.LnSite = New System.Windows.Forms.LinkLabel
        Me.Bx1 = New ZENTEVEL.spBox
        Me.BtDemo = New ZENTEVEL.BtZentevel
        Me.BtActivate = New ZENTEVEL.BtZentevel
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.SuspendLayout()
        '
        'LbTitle
        '
        Me.LbTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbTitle.Location = New System.Drawing.Point(20, 15)
        Me.LbTitle.Name = "LbTitle"
        Me.LbTitle.Size = New System.Drawing.Size(390, 25)
        Me.LbTitle.TabIndex = 1
        Me.LbTitle.Text = "Demo Mode"
        '
        'LbMessage
        '
        Me.LbMessage.Location = New System.Drawing.Point(20, 45)
        Me.LbMessage.Name = "LbMessage"
        Me.LbMessage.Size = New System.Drawing.Size(390, 45)
        Me.LbMessage.TabIndex = 2
        '
        'LbDaysLeft
        '
        Me.LbDaysLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbDaysLeft.Location = New System.Drawing.Point(20, 95)
        Me.LbDaysLeft.Name = "LbDaysLeft"
        Me.LbDaysLeft.Size = New System.Drawing.Size(390, 20)
        Me.LbDaysLeft.TabIndex = 3
        '
        'LnSite
        '
        Me.LnSite.Location = New System.Drawing.Point(20, 120)
        Me.LnSite.Name = "LnSite"
        Me.LnSite.Size = New System.Drawing.Size(390, 20)
        Me.LnSite.TabIndex = 4
        Me.LnSite.TabStop = True
        '
        'Bx1
        '
        Me.Bx1.Location = New System.Drawing.Point(5, 5)
        Me.Bx1.Name = "Bx1"
        Me.Bx1.Size = New System.Drawing.Size(420, 145)
        Me.Bx1.TabIndex = 0
        Me.Bx1.TabStop = False
        '
        'BtDemo
        '
        Me.BtDemo.Location = New System.Drawing.Point(45, 155)
        Me.BtDemo.Name = "BtDemo"
        Me.BtDemo.Size = New System.Drawing.Size(120, 25)
        Me.BtDemo.TabIndex = 5
        Me.BtDemo.Text = "Continue &Demo"
        '
        'BtActivate
        '
        Me.BtActivate.Location = New System.Drawing.Point(170, 155)
        Me.BtActivate.Name = "BtActivate"
        Me.BtActivate.Size = New System.Drawing.Size(160, 25)
        Me.BtActivate.TabIndex = 6
        Me.BtActivate.Text = "&Enter Serial Number..."
        '
        'BtCancel
        '
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Location = New System.Drawing.Point(335, 155)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 7
        Me.BtCancel.Text = "E&xit"
        '
        'FrPurchase
        '
        Me.AcceptButton = Me.BtDemo
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(430, 185)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.BtActivate)
        Me.Controls.Add(Me.BtDemo)
        Me.Controls.Add(Me.LnSite)
        Me.Controls.Add(Me.LbDaysLeft)
        Me.Controls.Add(Me.LbMessage)
        Me.Controls.Add(Me.LbTitle)
        Me.Controls.Add(Me.Bx1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrPurchase"
        Me.ShowInTaskbar = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Purchase"
        Me.ResumeLayout(False)

    End Sub

End Class
