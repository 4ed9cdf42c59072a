<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrTransactionsClaims
    Inherits bsFormRf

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrTransactionsClaims))
        Me.Lb1 = New System.Windows.Forms.Label
        Me.Lb2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LbDOB = New System.Windows.Forms.Label
        Me.BtOpen = New bsBtOpen
        Me.BtClose = New bsBtClose
        Me.PcUgol = New System.Windows.Forms.PictureBox
        Me.BxGrid = New spBox
        Me.LbPAN = New System.Windows.Forms.Label
        Me.LbPatient = New System.Windows.Forms.Label
        Me.Grid1 = New bsDataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lb1
        '
        Me.Lb1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Lb1.Location = New System.Drawing.Point(5, 30)
        Me.Lb1.Name = "Lb1"
        Me.Lb1.Size = New System.Drawing.Size(45, 15)
        Me.Lb1.TabIndex = 0
        Me.Lb1.Text = "Name"
        Me.Lb1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lb2
        '
        Me.Lb2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Lb2.Location = New System.Drawing.Point(5, 10)
        Me.Lb2.Name = "Lb2"
        Me.Lb2.Size = New System.Drawing.Size(45, 15)
        Me.Lb2.TabIndex = 0
        Me.Lb2.Text = "PAN"
        Me.Lb2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "DOB"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbDOB
        '
        Me.LbDOB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbDOB.Location = New System.Drawing.Point(50, 50)
        Me.LbDOB.Name = "LbDOB"
        Me.LbDOB.Size = New System.Drawing.Size(220, 15)
        Me.LbDOB.TabIndex = 0
        Me.LbDOB.Text = "-"
        Me.LbDOB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtOpen
        '
        Me.BtOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtOpen.Location = New System.Drawing.Point(10, 400)
        Me.BtOpen.Name = "BtOpen"
        Me.BtOpen.Size = New System.Drawing.Size(90, 25)
        Me.BtOpen.TabIndex = 2
        Me.BtOpen.Text = "&Open"
        '
        'BtClose
        '
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(564, 398)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 90
        Me.BtClose.Text = "&Close"
        '
        'PcUgol
        '
        Me.PcUgol.Location = New System.Drawing.Point(845, 525)
        Me.PcUgol.Name = "PcUgol"
        Me.PcUgol.Size = New System.Drawing.Size(16, 16)
        Me.PcUgol.TabIndex = 0
        Me.PcUgol.TabStop = False
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(120, 90)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(513, 237)
        Me.BxGrid.TabIndex = 0
        Me.BxGrid.TabStop = False
        '
        'LbPAN
        '
        Me.LbPAN.Location = New System.Drawing.Point(50, 10)
        Me.LbPAN.Name = "LbPAN"
        Me.LbPAN.Size = New System.Drawing.Size(260, 15)
        Me.LbPAN.TabIndex = 0
        Me.LbPAN.Text = "LbPAN"
        Me.LbPAN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbPatient
        '
        Me.LbPatient.Location = New System.Drawing.Point(50, 30)
        Me.LbPatient.Name = "LbPatient"
        Me.LbPatient.Size = New System.Drawing.Size(265, 15)
        Me.LbPatient.TabIndex = 0
        Me.LbPatient.Text = "LbPatient"
        Me.LbPatient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Grid1
        '
        Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid1.CaptionVisible = False
        Me.Grid1.DataMember = ""
        Me.Grid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid1.Location = New System.Drawing.Point(85, 180)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.Size = New System.Drawing.Size(500, 175)
        Me.Grid1.TabIndex = 1
        Me.Grid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        Me.Grid1.TopRowIndex = -1
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.Grid1
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.RowHeadersVisible = False
        '
        'FrTransactionsClaims
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(657, 426)
        Me.Controls.Add(Me.LbPAN)
        Me.Controls.Add(Me.LbDOB)
        Me.Controls.Add(Me.LbPatient)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Lb1)
        Me.Controls.Add(Me.Lb2)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.BtOpen)
        Me.Controls.Add(Me.PcUgol)
        Me.Controls.Add(Me.BxGrid)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(390, 115)
        Me.Name = "FrTransactionsClaims"
        Me.Text = "Patient Claims"
        CType(Me.PcUgol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Lb1 As System.Windows.Forms.Label
    Friend WithEvents Lb2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LbDOB As System.Windows.Forms.Label
    Friend WithEvents BtOpen As bsBtOpen
    Friend WithEvents PcUgol As System.Windows.Forms.PictureBox
    Friend WithEvents BtClose As bsBtClose
    Friend WithEvents BxGrid As spBox
    Friend WithEvents Grid1 As bsDataGrid
    Friend WithEvents LbPatient As System.Windows.Forms.Label
    Friend WithEvents LbPAN As System.Windows.Forms.Label
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle

End Class
