<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrProcPush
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrProcPush))
        Me.BtDeleteGroup = New ZENTEVEL.bsBtDelete()
        Me.BtEditGroup = New ZENTEVEL.bsBtEdit()
        Me.BtClose = New ZENTEVEL.bsBtClose()
        Me.Grid1 = New ZENTEVEL.bsDataGrid()
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle()
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BxGrid = New ZENTEVEL.spBox()
        Me.CmPushGroups = New ZENTEVEL.spCmbProcPush()
        Me.BtEditProcs = New ZENTEVEL.bsBtEdit()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtDeleteGroup
        '
        Me.BtDeleteGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtDeleteGroup.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtDeleteGroup.Hint = ""
        Me.BtDeleteGroup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtDeleteGroup.Location = New System.Drawing.Point(313, 514)
        Me.BtDeleteGroup.Name = "BtDeleteGroup"
        Me.BtDeleteGroup.Size = New System.Drawing.Size(108, 25)
        Me.BtDeleteGroup.TabIndex = 25
        Me.BtDeleteGroup.Text = "Delete &Group"
        Me.BtDeleteGroup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtEditGroup
        '
        Me.BtEditGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtEditGroup.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtEditGroup.Hint = ""
        Me.BtEditGroup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEditGroup.Location = New System.Drawing.Point(202, 514)
        Me.BtEditGroup.Name = "BtEditGroup"
        Me.BtEditGroup.Size = New System.Drawing.Size(105, 25)
        Me.BtEditGroup.TabIndex = 21
        Me.BtEditGroup.Text = "&Edit Group"
        Me.BtEditGroup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtClose
        '
        Me.BtClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Hint = ""
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(461, 514)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 24
        Me.BtClose.Text = "&Close"
        Me.BtClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Grid1
        '
        Me.Grid1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Grid1.CaptionVisible = False
        Me.Grid1.DataMember = ""
        Me.Grid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.Grid1.Location = New System.Drawing.Point(16, 47)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.ReadOnly = True
        Me.Grid1.Size = New System.Drawing.Size(527, 436)
        Me.Grid1.TabIndex = 20
        Me.Grid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle3, Me.DataGridTableStyle2, Me.DataGridTableStyle1})
        Me.Grid1.TopRowIndex = -1
        '
        'DataGridTableStyle3
        '
        Me.DataGridTableStyle3.DataGrid = Me.Grid1
        Me.DataGridTableStyle3.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle3.RowHeadersVisible = False
        '
        'DataGridTableStyle2
        '
        Me.DataGridTableStyle2.DataGrid = Me.Grid1
        Me.DataGridTableStyle2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle2.RowHeadersVisible = False
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.Grid1
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.RowHeadersVisible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(13, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(139, 15)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Select a push code group" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(10, 11)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(541, 482)
        Me.BxGrid.TabIndex = 19
        Me.BxGrid.TabStop = False
        '
        'CmPushGroups
        '
        Me.CmPushGroups.AllowAddItem = True
        Me.CmPushGroups.AllowAllProviders = False
        Me.CmPushGroups.AllowDrop = True
        Me.CmPushGroups.AllowEditItem = False
        Me.CmPushGroups.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmPushGroups.FormattingEnabled = True
        Me.CmPushGroups.IntegralHeight = False
        Me.CmPushGroups.IsGreenEmptyAlways = False
        Me.CmPushGroups.IsMandatory = False
        Me.CmPushGroups.Location = New System.Drawing.Point(158, 20)
        Me.CmPushGroups.Name = "CmPushGroups"
        Me.CmPushGroups.Size = New System.Drawing.Size(385, 21)
        Me.CmPushGroups.TabIndex = 26
        '
        'BtEditProcs
        '
        Me.BtEditProcs.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtEditProcs.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtEditProcs.Hint = ""
        Me.BtEditProcs.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEditProcs.Location = New System.Drawing.Point(12, 514)
        Me.BtEditProcs.Name = "BtEditProcs"
        Me.BtEditProcs.Size = New System.Drawing.Size(184, 25)
        Me.BtEditProcs.TabIndex = 27
        Me.BtEditProcs.Text = "Edit Push &Procedures"
        Me.BtEditProcs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrProcPush
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(562, 546)
        Me.Controls.Add(Me.BtEditProcs)
        Me.Controls.Add(Me.CmPushGroups)
        Me.Controls.Add(Me.BtDeleteGroup)
        Me.Controls.Add(Me.BtEditGroup)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BxGrid)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrProcPush"
        Me.Text = "Push Groups"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtDeleteGroup As bsBtDelete
    Friend WithEvents BtEditGroup As bsBtEdit
    Friend WithEvents BtClose As bsBtClose
    Friend WithEvents Grid1 As bsDataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BxGrid As spBox
    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents CmPushGroups As spCmbProcPush
    Friend WithEvents DataGridTableStyle3 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents BtEditProcs As bsBtEdit
End Class
