<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrSysInfoEdit
    Inherits bsFormRf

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

    Friend WithEvents LbCompany As System.Windows.Forms.Label
    Friend WithEvents TxCompany As System.Windows.Forms.TextBox
    Friend WithEvents LbContact As System.Windows.Forms.Label
    Friend WithEvents TxContact As System.Windows.Forms.TextBox
    Friend WithEvents LbAddress1 As System.Windows.Forms.Label
    Friend WithEvents TxAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents LbAddress2 As System.Windows.Forms.Label
    Friend WithEvents TxAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents LbZip As System.Windows.Forms.Label
    Friend WithEvents TxZip As ZENTEVEL.spLookUpZipCodeControl
    Friend WithEvents LbCity As System.Windows.Forms.Label
    Friend WithEvents TxCity As System.Windows.Forms.TextBox
    Friend WithEvents LbState As System.Windows.Forms.Label
    Friend WithEvents CmStates As ZENTEVEL.spCmbStates
    Friend WithEvents LbPhone As System.Windows.Forms.Label
    Friend WithEvents TxPhone As ZENTEVEL.bsMask.bsTxPhone
    Friend WithEvents Bx1 As ZENTEVEL.spBox
    Friend WithEvents BtSave As ZENTEVEL.bsBtSave
    Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LbCompany = New System.Windows.Forms.Label
        Me.TxCompany = New System.Windows.Forms.TextBox
        Me.LbContact = New System.Windows.Forms.Label
        Me.TxContact = New System.Windows.Forms.TextBox
        Me.LbAddress1 = New System.Windows.Forms.Label
        Me.TxAddress1 = New System.Windows.Forms.TextBox
        Me.LbAddress2 = New System.Windows.Forms.Label
        Me.TxAddress2 = New System.Windows.Forms.TextBox
        Me.LbZip = New System.Windows.Forms.Label
        Me.TxZip = New ZENTEVEL.spLookUpZipCodeControl
        Me.LbCity = New System.Windows.Forms.Label
        Me.TxCity = New System.Windows.Forms.TextBox
        Me.LbState = New System.Windows.Forms.Label
        Me.CmStates = New ZENTEVEL.spCmbStates
        Me.LbPhone = New System.Windows.Forms.Label
        Me.TxPhone = New ZENTEVEL.bsMask.bsTxPhone
        Me.Bx1 = New ZENTEVEL.spBox
        Me.BtSave = New ZENTEVEL.bsBtSave
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.SuspendLayout()
        '
        'LbCompany
        '
        Me.LbCompany.Location = New System.Drawing.Point(15, 15)
        Me.LbCompany.Name = "LbCompany"
        Me.LbCompany.Size = New System.Drawing.Size(95, 20)
        Me.LbCompany.TabIndex = 1
        Me.LbCompany.Text = "Practice Name:"
        Me.LbCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCompany
        '
        Me.TxCompany.Location = New System.Drawing.Point(110, 15)
        Me.TxCompany.MaxLength = 35
        Me.TxCompany.Name = "TxCompany"
        Me.TxCompany.Size = New System.Drawing.Size(330, 20)
        Me.TxCompany.TabIndex = 2
        '
        'LbContact
        '
        Me.LbContact.Location = New System.Drawing.Point(15, 40)
        Me.LbContact.Name = "LbContact"
        Me.LbContact.Size = New System.Drawing.Size(95, 20)
        Me.LbContact.TabIndex = 3
        Me.LbContact.Text = "Contact:"
        Me.LbContact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxContact
        '
        Me.TxContact.Location = New System.Drawing.Point(110, 40)
        Me.TxContact.MaxLength = 35
        Me.TxContact.Name = "TxContact"
        Me.TxContact.Size = New System.Drawing.Size(330, 20)
        Me.TxContact.TabIndex = 4
        '
        'LbAddress1
        '
        Me.LbAddress1.Location = New System.Drawing.Point(15, 65)
        Me.LbAddress1.Name = "LbAddress1"
        Me.LbAddress1.Size = New System.Drawing.Size(95, 20)
        Me.LbAddress1.TabIndex = 5
        Me.LbAddress1.Text = "Address:"
        Me.LbAddress1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxAddress1
        '
        Me.TxAddress1.Location = New System.Drawing.Point(110, 65)
        Me.TxAddress1.MaxLength = 55
        Me.TxAddress1.Name = "TxAddress1"
        Me.TxAddress1.Size = New System.Drawing.Size(330, 20)
        Me.TxAddress1.TabIndex = 6
        '
        'LbAddress2
        '
        Me.LbAddress2.Location = New System.Drawing.Point(15, 90)
        Me.LbAddress2.Name = "LbAddress2"
        Me.LbAddress2.Size = New System.Drawing.Size(95, 20)
        Me.LbAddress2.TabIndex = 7
        Me.LbAddress2.Text = ""
        Me.LbAddress2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxAddress2
        '
        Me.TxAddress2.Location = New System.Drawing.Point(110, 90)
        Me.TxAddress2.MaxLength = 55
        Me.TxAddress2.Name = "TxAddress2"
        Me.TxAddress2.Size = New System.Drawing.Size(330, 20)
        Me.TxAddress2.TabIndex = 8
        '
        'LbZip
        '
        Me.LbZip.Location = New System.Drawing.Point(15, 115)
        Me.LbZip.Name = "LbZip"
        Me.LbZip.Size = New System.Drawing.Size(95, 20)
        Me.LbZip.TabIndex = 9
        Me.LbZip.Text = "Zip:"
        Me.LbZip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxZip
        '
        Me.TxZip.IsGreenEmptyAlways = False
        Me.TxZip.IsMandatory = False
        Me.TxZip.IsReadOnly = False
        Me.TxZip.Location = New System.Drawing.Point(110, 115)
        Me.TxZip.Name = "TxZip"
        Me.TxZip.Size = New System.Drawing.Size(115, 20)
        Me.TxZip.TabIndex = 10
        Me.TxZip.TextExt = ""
        Me.TxZip.Value = 0
        '
        'LbCity
        '
        Me.LbCity.Location = New System.Drawing.Point(15, 140)
        Me.LbCity.Name = "LbCity"
        Me.LbCity.Size = New System.Drawing.Size(95, 20)
        Me.LbCity.TabIndex = 11
        Me.LbCity.Text = "City:"
        Me.LbCity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxCity
        '
        Me.TxCity.Location = New System.Drawing.Point(110, 140)
        Me.TxCity.MaxLength = 18
        Me.TxCity.Name = "TxCity"
        Me.TxCity.Size = New System.Drawing.Size(200, 20)
        Me.TxCity.TabIndex = 12
        '
        'LbState
        '
        Me.LbState.Location = New System.Drawing.Point(15, 165)
        Me.LbState.Name = "LbState"
        Me.LbState.Size = New System.Drawing.Size(95, 20)
        Me.LbState.TabIndex = 13
        Me.LbState.Text = "State:"
        Me.LbState.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmStates
        '
        Me.CmStates.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmStates.IntegralHeight = False
        Me.CmStates.IsGreenEmptyAlways = False
        Me.CmStates.IsMandatory = False
        Me.CmStates.Location = New System.Drawing.Point(110, 165)
        Me.CmStates.Name = "CmStates"
        Me.CmStates.Size = New System.Drawing.Size(50, 21)
        Me.CmStates.TabIndex = 14
        '
        'LbPhone
        '
        Me.LbPhone.Location = New System.Drawing.Point(15, 190)
        Me.LbPhone.Name = "LbPhone"
        Me.LbPhone.Size = New System.Drawing.Size(95, 20)
        Me.LbPhone.TabIndex = 15
        Me.LbPhone.Text = "Phone:"
        Me.LbPhone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxPhone
        '
        Me.TxPhone.ExcludeMaskFromValue = False
        Me.TxPhone.Location = New System.Drawing.Point(110, 190)
        Me.TxPhone.MaxLength = 30
        Me.TxPhone.Name = "TxPhone"
        Me.TxPhone.Size = New System.Drawing.Size(85, 20)
        Me.TxPhone.TabIndex = 16
        Me.TxPhone.Text = "(   )    -    "
        Me.TxPhone.Value = ""
        '
        'Bx1
        '
        Me.Bx1.Location = New System.Drawing.Point(5, 5)
        Me.Bx1.Name = "Bx1"
        Me.Bx1.Size = New System.Drawing.Size(450, 215)
        Me.Bx1.TabIndex = 0
        Me.Bx1.TabStop = False
        '
        'BtSave
        '
        Me.BtSave.Location = New System.Drawing.Point(270, 225)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(90, 25)
        Me.BtSave.TabIndex = 17
        '
        'BtCancel
        '
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Location = New System.Drawing.Point(365, 225)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 18
        '
        'FrSysInfoEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancel
        Me.ClientSize = New System.Drawing.Size(460, 255)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.TxPhone)
        Me.Controls.Add(Me.LbPhone)
        Me.Controls.Add(Me.CmStates)
        Me.Controls.Add(Me.LbState)
        Me.Controls.Add(Me.TxCity)
        Me.Controls.Add(Me.LbCity)
        Me.Controls.Add(Me.TxZip)
        Me.Controls.Add(Me.LbZip)
        Me.Controls.Add(Me.TxAddress2)
        Me.Controls.Add(Me.LbAddress2)
        Me.Controls.Add(Me.TxAddress1)
        Me.Controls.Add(Me.LbAddress1)
        Me.Controls.Add(Me.TxContact)
        Me.Controls.Add(Me.LbContact)
        Me.Controls.Add(Me.TxCompany)
        Me.Controls.Add(Me.LbCompany)
        Me.Controls.Add(Me.Bx1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrSysInfoEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Information"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
