Partial Class FrBackup
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtClose As bsBtClose
    Friend WithEvents BtBackup As bsBtBackup
    Friend WithEvents TxArchivesPath As System.Windows.Forms.TextBox
    Friend WithEvents TxArchivesComment As System.Windows.Forms.TextBox
    Friend WithEvents BtSelectFolder As BtZentevel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Bx1 As spBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrBackup))
        Me.TxArchivesPath = New System.Windows.Forms.TextBox()
        Me.TxArchivesComment = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Bx1 = New spBox()
        Me.BtClose = New bsBtClose()
        Me.BtSelectFolder = New BtZentevel()
        Me.BtBackup = New bsBtBackup()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TxArchivesPath
        '
        Me.TxArchivesPath.Location = New System.Drawing.Point(100, 20)
        Me.TxArchivesPath.MaxLength = 200
        Me.TxArchivesPath.Name = "TxArchivesPath"
        Me.TxArchivesPath.Size = New System.Drawing.Size(310, 20)
        Me.TxArchivesPath.TabIndex = 1
        Me.TxArchivesPath.Text = ""
        '
        'TxArchivesComment
        '
        Me.TxArchivesComment.AcceptsReturn = True
        Me.TxArchivesComment.Location = New System.Drawing.Point(100, 55)
        Me.TxArchivesComment.MaxLength = 200
        Me.TxArchivesComment.Name = "TxArchivesComment"
        Me.TxArchivesComment.Size = New System.Drawing.Size(310, 20)
        Me.TxArchivesComment.TabIndex = 3
        Me.TxArchivesComment.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Archives folder:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bx1
        '
        Me.Bx1.Location = New System.Drawing.Point(5, 5)
        Me.Bx1.Name = "Bx1"
        Me.Bx1.Size = New System.Drawing.Size(450, 85)
        Me.Bx1.TabIndex = 0
        Me.Bx1.TabStop = False
        '
        'BtClose
        '
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(365, 95)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 91
        Me.BtClose.Text = "&Close"
        '
        'BtSelectFolder
        '
        Me.BtSelectFolder.Location = New System.Drawing.Point(420, 20)
        Me.BtSelectFolder.Name = "BtSelectFolder"
        Me.BtSelectFolder.Size = New System.Drawing.Size(22, 22)
        Me.BtSelectFolder.TabIndex = 2
        Me.BtSelectFolder.Text = "..."
        '
        'BtBackup
        '
        Me.BtBackup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtBackup.Location = New System.Drawing.Point(270, 95)
        Me.BtBackup.Name = "BtBackup"
        Me.BtBackup.Size = New System.Drawing.Size(90, 25)
        Me.BtBackup.TabIndex = 90
        Me.BtBackup.Text = "&Backup"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 20)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Notes:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrBackup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6, 13)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(462, 126)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtBackup)
        Me.Controls.Add(Me.BtSelectFolder)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxArchivesComment)
        Me.Controls.Add(Me.TxArchivesPath)
        Me.Controls.Add(Me.Bx1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrBackup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrBackup"
        Me.ResumeLayout(False)

    End Sub

End Class
