<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrMedicareEdit
    Inherits bsFormEdit

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required for Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrMedicareEdit))
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxReceiver = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxCode = New System.Windows.Forms.TextBox
        Me.BxGrid = New ZENTEVEL.spBox
        Me.TxReceiverId = New System.Windows.Forms.TextBox
        Me.TxSubmitter = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.CmType = New ZENTEVEL.spCmbInfoType
        Me.LbDefMedicare = New System.Windows.Forms.Label
        Me.ChIs004010 = New ZENTEVEL.BsCheckBox
        Me.ChISA01 = New ZENTEVEL.BsCheckBox
        Me.ChIsSendCode = New ZENTEVEL.BsCheckBox
        Me.TxSendCode = New System.Windows.Forms.TextBox
        Me.LbSenderCode = New System.Windows.Forms.Label
        Me.LbVendCode = New System.Windows.Forms.Label
        Me.TxVendCode = New System.Windows.Forms.TextBox
        Me.ChIsVendCode = New ZENTEVEL.BsCheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TxLoop1000 = New System.Windows.Forms.TextBox
        Me.ChIsLoop1000 = New ZENTEVEL.BsCheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TxQualCode = New System.Windows.Forms.TextBox
        Me.ChIsQualCode = New ZENTEVEL.BsCheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TxWebUrl = New System.Windows.Forms.TextBox
        Me.ChIsWebUrl = New ZENTEVEL.BsCheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TxLoop1000A = New System.Windows.Forms.TextBox
        Me.ChIsLoop1000A = New ZENTEVEL.BsCheckBox
        Me.ChIsZENTEVELClearinghouse = New ZENTEVEL.BsCheckBox
        Me.SuspendLayout()
        '
        'BtCancel
        '
        Me.BtCancel.Location = New System.Drawing.Point(321, 411)
        Me.BtCancel.TabIndex = 92
        '
        'BtSave
        '
        Me.BtSave.Location = New System.Drawing.Point(226, 411)
        Me.BtSave.TabIndex = 91
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Name of Receiver:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxReceiver
        '
        Me.TxReceiver.Location = New System.Drawing.Point(135, 66)
        Me.TxReceiver.MaxLength = 30
        Me.TxReceiver.Name = "TxReceiver"
        Me.TxReceiver.Size = New System.Drawing.Size(260, 20)
        Me.TxReceiver.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Code:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCode
        '
        Me.TxCode.Location = New System.Drawing.Point(135, 15)
        Me.TxCode.MaxLength = 30
        Me.TxCode.Name = "TxCode"
        Me.TxCode.Size = New System.Drawing.Size(90, 20)
        Me.TxCode.TabIndex = 1
        '
        'BxGrid
        '
        Me.BxGrid.Location = New System.Drawing.Point(5, 1)
        Me.BxGrid.Name = "BxGrid"
        Me.BxGrid.Size = New System.Drawing.Size(405, 404)
        Me.BxGrid.TabIndex = 0
        Me.BxGrid.TabStop = False
        '
        'TxReceiverId
        '
        Me.TxReceiverId.Location = New System.Drawing.Point(135, 96)
        Me.TxReceiverId.MaxLength = 30
        Me.TxReceiverId.Name = "TxReceiverId"
        Me.TxReceiverId.Size = New System.Drawing.Size(190, 20)
        Me.TxReceiverId.TabIndex = 5
        '
        'TxSubmitter
        '
        Me.TxSubmitter.Location = New System.Drawing.Point(135, 126)
        Me.TxSubmitter.MaxLength = 30
        Me.TxSubmitter.Name = "TxSubmitter"
        Me.TxSubmitter.Size = New System.Drawing.Size(190, 20)
        Me.TxSubmitter.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Receiver ID:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 126)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Submitter ID:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(15, 312)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(70, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Type:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmType
        '
        Me.CmType.AllowAddItem = False
        Me.CmType.AllowAllProviders = False
        Me.CmType.AllowDrop = True
        Me.CmType.AllowEditItem = False
        Me.CmType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmType.IntegralHeight = False
        Me.CmType.IsGreenEmptyAlways = False
        Me.CmType.IsMandatory = False
        Me.CmType.Location = New System.Drawing.Point(135, 312)
        Me.CmType.Name = "CmType"
        Me.CmType.Size = New System.Drawing.Size(115, 21)
        Me.CmType.TabIndex = 17
        '
        'LbDefMedicare
        '
        Me.LbDefMedicare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbDefMedicare.Location = New System.Drawing.Point(15, 367)
        Me.LbDefMedicare.Name = "LbDefMedicare"
        Me.LbDefMedicare.Size = New System.Drawing.Size(70, 20)
        Me.LbDefMedicare.TabIndex = 0
        Me.LbDefMedicare.Text = "Default"
        Me.LbDefMedicare.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbDefMedicare.Visible = False
        '
        'ChIs004010
        '
        Me.ChIs004010.AutoSize = True
        Me.ChIs004010.Location = New System.Drawing.Point(135, 342)
        Me.ChIs004010.Name = "ChIs004010"
        Me.ChIs004010.Size = New System.Drawing.Size(120, 17)
        Me.ChIs004010.TabIndex = 18
        Me.ChIs004010.Text = "&Use 004010X098A1"
        Me.ChIs004010.UseVisualStyleBackColor = True
        '
        'ChISA01
        '
        Me.ChISA01.AutoSize = True
        Me.ChISA01.Location = New System.Drawing.Point(135, 367)
        Me.ChISA01.Name = "ChISA01"
        Me.ChISA01.Size = New System.Drawing.Size(69, 17)
        Me.ChISA01.TabIndex = 19
        Me.ChISA01.Text = "&ISA = 01"
        Me.ChISA01.UseVisualStyleBackColor = True
        '
        'ChIsSendCode
        '
        Me.ChIsSendCode.AutoSize = True
        Me.ChIsSendCode.Location = New System.Drawing.Point(135, 227)
        Me.ChIsSendCode.Name = "ChIsSendCode"
        Me.ChIsSendCode.Size = New System.Drawing.Size(15, 14)
        Me.ChIsSendCode.TabIndex = 11
        Me.ChIsSendCode.UseVisualStyleBackColor = True
        '
        'TxSendCode
        '
        Me.TxSendCode.Location = New System.Drawing.Point(155, 222)
        Me.TxSendCode.MaxLength = 30
        Me.TxSendCode.Name = "TxSendCode"
        Me.TxSendCode.Size = New System.Drawing.Size(225, 20)
        Me.TxSendCode.TabIndex = 12
        '
        'LbSenderCode
        '
        Me.LbSenderCode.Location = New System.Drawing.Point(15, 222)
        Me.LbSenderCode.Name = "LbSenderCode"
        Me.LbSenderCode.Size = New System.Drawing.Size(85, 20)
        Me.LbSenderCode.TabIndex = 0
        Me.LbSenderCode.Text = "Sender Code:"
        Me.LbSenderCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbVendCode
        '
        Me.LbVendCode.Location = New System.Drawing.Point(15, 252)
        Me.LbVendCode.Name = "LbVendCode"
        Me.LbVendCode.Size = New System.Drawing.Size(95, 20)
        Me.LbVendCode.TabIndex = 0
        Me.LbVendCode.Text = "Vendor ID Code:"
        Me.LbVendCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxVendCode
        '
        Me.TxVendCode.Location = New System.Drawing.Point(155, 252)
        Me.TxVendCode.MaxLength = 30
        Me.TxVendCode.Name = "TxVendCode"
        Me.TxVendCode.Size = New System.Drawing.Size(225, 20)
        Me.TxVendCode.TabIndex = 14
        '
        'ChIsVendCode
        '
        Me.ChIsVendCode.AutoSize = True
        Me.ChIsVendCode.Location = New System.Drawing.Point(135, 257)
        Me.ChIsVendCode.Name = "ChIsVendCode"
        Me.ChIsVendCode.Size = New System.Drawing.Size(15, 14)
        Me.ChIsVendCode.TabIndex = 13
        Me.ChIsVendCode.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 282)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Loop 1000B NM109:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxLoop1000
        '
        Me.TxLoop1000.Location = New System.Drawing.Point(155, 282)
        Me.TxLoop1000.MaxLength = 30
        Me.TxLoop1000.Name = "TxLoop1000"
        Me.TxLoop1000.Size = New System.Drawing.Size(225, 20)
        Me.TxLoop1000.TabIndex = 16
        '
        'ChIsLoop1000
        '
        Me.ChIsLoop1000.AutoSize = True
        Me.ChIsLoop1000.Location = New System.Drawing.Point(135, 287)
        Me.ChIsLoop1000.Name = "ChIsLoop1000"
        Me.ChIsLoop1000.Size = New System.Drawing.Size(15, 14)
        Me.ChIsLoop1000.TabIndex = 15
        Me.ChIsLoop1000.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(15, 192)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(85, 20)
        Me.Label7.TabIndex = 94
        Me.Label7.Text = "1J Qualifier:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxQualCode
        '
        Me.TxQualCode.Location = New System.Drawing.Point(155, 192)
        Me.TxQualCode.MaxLength = 30
        Me.TxQualCode.Name = "TxQualCode"
        Me.TxQualCode.Size = New System.Drawing.Size(225, 20)
        Me.TxQualCode.TabIndex = 10
        '
        'ChIsQualCode
        '
        Me.ChIsQualCode.AutoSize = True
        Me.ChIsQualCode.Location = New System.Drawing.Point(135, 197)
        Me.ChIsQualCode.Name = "ChIsQualCode"
        Me.ChIsQualCode.Size = New System.Drawing.Size(15, 14)
        Me.ChIsQualCode.TabIndex = 8
        Me.ChIsQualCode.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(15, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(85, 20)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Website:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxWebUrl
        '
        Me.TxWebUrl.Location = New System.Drawing.Point(155, 40)
        Me.TxWebUrl.MaxLength = 60
        Me.TxWebUrl.Name = "TxWebUrl"
        Me.TxWebUrl.Size = New System.Drawing.Size(240, 20)
        Me.TxWebUrl.TabIndex = 3
        '
        'ChIsWebUrl
        '
        Me.ChIsWebUrl.AutoSize = True
        Me.ChIsWebUrl.Location = New System.Drawing.Point(135, 45)
        Me.ChIsWebUrl.Name = "ChIsWebUrl"
        Me.ChIsWebUrl.Size = New System.Drawing.Size(15, 14)
        Me.ChIsWebUrl.TabIndex = 2
        Me.ChIsWebUrl.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(14, 163)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(114, 20)
        Me.Label9.TabIndex = 97
        Me.Label9.Text = "Loop 1000A NM109:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxLoop1000A
        '
        Me.TxLoop1000A.Location = New System.Drawing.Point(154, 163)
        Me.TxLoop1000A.MaxLength = 30
        Me.TxLoop1000A.Name = "TxLoop1000A"
        Me.TxLoop1000A.Size = New System.Drawing.Size(225, 20)
        Me.TxLoop1000A.TabIndex = 9
        '
        'ChIsLoop1000A
        '
        Me.ChIsLoop1000A.AutoSize = True
        Me.ChIsLoop1000A.Location = New System.Drawing.Point(134, 168)
        Me.ChIsLoop1000A.Name = "ChIsLoop1000A"
        Me.ChIsLoop1000A.Size = New System.Drawing.Size(15, 14)
        Me.ChIsLoop1000A.TabIndex = 7
        Me.ChIsLoop1000A.UseVisualStyleBackColor = True
        '
        'ChIsZENTEVELClearinghouse
        '
        Me.ChIsZENTEVELClearinghouse.AutoSize = True
        Me.ChIsZENTEVELClearinghouse.Location = New System.Drawing.Point(235, 17)
        Me.ChIsZENTEVELClearinghouse.Name = "ChIsZENTEVELClearinghouse"
        Me.ChIsZENTEVELClearinghouse.Size = New System.Drawing.Size(119, 17)
        Me.ChIsZENTEVELClearinghouse.TabIndex = 98
        Me.ChIsZENTEVELClearinghouse.Text = "ZENTEVEL Clearinghouse"
        Me.ChIsZENTEVELClearinghouse.UseVisualStyleBackColor = True
        '
        'FrMedicareEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(416, 439)
        Me.Controls.Add(Me.ChIsZENTEVELClearinghouse)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxLoop1000A)
        Me.Controls.Add(Me.ChIsLoop1000A)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TxWebUrl)
        Me.Controls.Add(Me.ChIsWebUrl)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TxQualCode)
        Me.Controls.Add(Me.ChIsQualCode)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxLoop1000)
        Me.Controls.Add(Me.ChIsLoop1000)
        Me.Controls.Add(Me.LbVendCode)
        Me.Controls.Add(Me.TxVendCode)
        Me.Controls.Add(Me.ChIsVendCode)
        Me.Controls.Add(Me.LbSenderCode)
        Me.Controls.Add(Me.TxSendCode)
        Me.Controls.Add(Me.ChIsSendCode)
        Me.Controls.Add(Me.ChISA01)
        Me.Controls.Add(Me.ChIs004010)
        Me.Controls.Add(Me.LbDefMedicare)
        Me.Controls.Add(Me.CmType)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxSubmitter)
        Me.Controls.Add(Me.TxReceiverId)
        Me.Controls.Add(Me.TxCode)
        Me.Controls.Add(Me.TxReceiver)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BxGrid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "FrMedicareEdit"
        Me.Controls.SetChildIndex(Me.BxGrid, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.TxReceiver, 0)
        Me.Controls.SetChildIndex(Me.TxCode, 0)
        Me.Controls.SetChildIndex(Me.TxReceiverId, 0)
        Me.Controls.SetChildIndex(Me.TxSubmitter, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.CmType, 0)
        Me.Controls.SetChildIndex(Me.LbDefMedicare, 0)
        Me.Controls.SetChildIndex(Me.ChIs004010, 0)
        Me.Controls.SetChildIndex(Me.ChISA01, 0)
        Me.Controls.SetChildIndex(Me.ChIsSendCode, 0)
        Me.Controls.SetChildIndex(Me.TxSendCode, 0)
        Me.Controls.SetChildIndex(Me.LbSenderCode, 0)
        Me.Controls.SetChildIndex(Me.ChIsVendCode, 0)
        Me.Controls.SetChildIndex(Me.TxVendCode, 0)
        Me.Controls.SetChildIndex(Me.LbVendCode, 0)
        Me.Controls.SetChildIndex(Me.ChIsLoop1000, 0)
        Me.Controls.SetChildIndex(Me.TxLoop1000, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.ChIsQualCode, 0)
        Me.Controls.SetChildIndex(Me.TxQualCode, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.ChIsWebUrl, 0)
        Me.Controls.SetChildIndex(Me.TxWebUrl, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.BtCancel, 0)
        Me.Controls.SetChildIndex(Me.BtSave, 0)
        Me.Controls.SetChildIndex(Me.ChIsLoop1000A, 0)
        Me.Controls.SetChildIndex(Me.TxLoop1000A, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.ChIsZENTEVELClearinghouse, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxLoop1000A As System.Windows.Forms.TextBox
    Friend WithEvents ChIsLoop1000A As ZENTEVEL.BsCheckBox
    Friend WithEvents ChIsZENTEVELClearinghouse As ZENTEVEL.BsCheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxWebUrl As System.Windows.Forms.TextBox
    Friend WithEvents ChIsWebUrl As ZENTEVEL.BsCheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxQualCode As System.Windows.Forms.TextBox
    Friend WithEvents ChIsQualCode As ZENTEVEL.BsCheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxLoop1000 As System.Windows.Forms.TextBox
    Friend WithEvents ChIsLoop1000 As ZENTEVEL.BsCheckBox
    Friend WithEvents LbVendCode As System.Windows.Forms.Label
    Friend WithEvents TxVendCode As System.Windows.Forms.TextBox
    Friend WithEvents ChIsVendCode As ZENTEVEL.BsCheckBox
    Friend WithEvents ChIsSendCode As ZENTEVEL.BsCheckBox
    Friend WithEvents TxSendCode As System.Windows.Forms.TextBox
    Friend WithEvents LbSenderCode As System.Windows.Forms.Label
    Friend WithEvents ChISA01 As ZENTEVEL.BsCheckBox
    Friend WithEvents ChIs004010 As ZENTEVEL.BsCheckBox
    Friend WithEvents TxReceiverId As System.Windows.Forms.TextBox
    Friend WithEvents TxSubmitter As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmType As ZENTEVEL.spCmbInfoType
    Friend WithEvents LbDefMedicare As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BxGrid As ZENTEVEL.spBox
    Friend WithEvents TxCode As System.Windows.Forms.TextBox
    Friend WithEvents TxReceiver As System.Windows.Forms.TextBox

End Class
