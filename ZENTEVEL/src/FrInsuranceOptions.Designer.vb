<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrInsuranceOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrInsuranceOptions))
        Me.BxOptions = New System.Windows.Forms.GroupBox
        Me.ChIsPrintSec = New ZENTEVEL.BsCheckBox
        Me.BsLabel2 = New ZENTEVEL.BsLabel
        Me.CmUBRev1 = New ZENTEVEL.spCmbUBRevs
        Me.ChPrintTaxID = New ZENTEVEL.BsCheckBox
        Me.Ch11Blank = New ZENTEVEL.BsCheckBox
        Me.ChYearFormat = New ZENTEVEL.BsCheckBox
        Me.ChIsNot24J = New ZENTEVEL.BsCheckBox
        Me.ChIsPaym1500 = New ZENTEVEL.BsCheckBox
        Me.ChIsBlank31 = New ZENTEVEL.BsCheckBox
        Me.ChOnly1Pt = New ZENTEVEL.BsCheckBox
        Me.CmModif = New ZENTEVEL.spCmbModifier
        Me.BsLabel5 = New ZENTEVEL.BsLabel
        Me.BtSave = New ZENTEVEL.bsBtSave
        Me.BtCancel = New ZENTEVEL.bsBtCancel
        Me.Ch11BrancesBlank = New ZENTEVEL.BsCheckBox
        Me.ChRefID23 = New ZENTEVEL.BsCheckBox
        Me.ChTaxonomy = New ZENTEVEL.BsCheckBox
        Me.BxOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'BxOptions
        '
        Me.BxOptions.Controls.Add(Me.ChRefID23)
        Me.BxOptions.Controls.Add(Me.ChTaxonomy)
        Me.BxOptions.Controls.Add(Me.Ch11BrancesBlank)
        Me.BxOptions.Controls.Add(Me.ChIsPrintSec)
        Me.BxOptions.Controls.Add(Me.BsLabel2)
        Me.BxOptions.Controls.Add(Me.CmUBRev1)
        Me.BxOptions.Controls.Add(Me.ChPrintTaxID)
        Me.BxOptions.Controls.Add(Me.Ch11Blank)
        Me.BxOptions.Controls.Add(Me.ChYearFormat)
        Me.BxOptions.Controls.Add(Me.ChIsNot24J)
        Me.BxOptions.Controls.Add(Me.ChIsPaym1500)
        Me.BxOptions.Controls.Add(Me.ChIsBlank31)
        Me.BxOptions.Controls.Add(Me.ChOnly1Pt)
        Me.BxOptions.Controls.Add(Me.CmModif)
        Me.BxOptions.Controls.Add(Me.BsLabel5)
        Me.BxOptions.Location = New System.Drawing.Point(8, 12)
        Me.BxOptions.Name = "BxOptions"
        Me.BxOptions.Size = New System.Drawing.Size(224, 346)
        Me.BxOptions.TabIndex = 111
        Me.BxOptions.TabStop = False
        Me.BxOptions.Text = "Options"
        '
        'ChIsPrintSec
        '
        Me.ChIsPrintSec.Location = New System.Drawing.Point(27, 256)
        Me.ChIsPrintSec.Name = "ChIsPrintSec"
        Me.ChIsPrintSec.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChIsPrintSec.Size = New System.Drawing.Size(185, 20)
        Me.ChIsPrintSec.TabIndex = 109
        Me.ChIsPrintSec.Text = "Do Not Print Secondary"
        '
        'BsLabel2
        '
        Me.BsLabel2.Location = New System.Drawing.Point(12, 60)
        Me.BsLabel2.Name = "BsLabel2"
        Me.BsLabel2.Size = New System.Drawing.Size(121, 20)
        Me.BsLabel2.TabIndex = 108
        Me.BsLabel2.Text = "UB04: Total on line 15"
        Me.BsLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmUBRev1
        '
        Me.CmUBRev1.AllowAddItem = False
        Me.CmUBRev1.AllowAllProviders = False
        Me.CmUBRev1.AllowDrop = True
        Me.CmUBRev1.AllowEditItem = False
        Me.CmUBRev1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmUBRev1.IntegralHeight = False
        Me.CmUBRev1.IsGreenEmptyAlways = False
        Me.CmUBRev1.IsMandatory = False
        Me.CmUBRev1.Location = New System.Drawing.Point(136, 59)
        Me.CmUBRev1.Name = "CmUBRev1"
        Me.CmUBRev1.Size = New System.Drawing.Size(76, 21)
        Me.CmUBRev1.TabIndex = 107
        '
        'ChPrintTaxID
        '
        Me.ChPrintTaxID.Location = New System.Drawing.Point(27, 235)
        Me.ChPrintTaxID.Name = "ChPrintTaxID"
        Me.ChPrintTaxID.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChPrintTaxID.Size = New System.Drawing.Size(185, 20)
        Me.ChPrintTaxID.TabIndex = 106
        Me.ChPrintTaxID.Text = "Do Not Print Rendering Tax ID"
        '
        'Ch11Blank
        '
        Me.Ch11Blank.Location = New System.Drawing.Point(27, 191)
        Me.Ch11Blank.Name = "Ch11Blank"
        Me.Ch11Blank.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Ch11Blank.Size = New System.Drawing.Size(185, 20)
        Me.Ch11Blank.TabIndex = 105
        Me.Ch11Blank.Text = "Field 11 blank"
        '
        'ChYearFormat
        '
        Me.ChYearFormat.Location = New System.Drawing.Point(27, 170)
        Me.ChYearFormat.Name = "ChYearFormat"
        Me.ChYearFormat.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChYearFormat.Size = New System.Drawing.Size(185, 20)
        Me.ChYearFormat.TabIndex = 104
        Me.ChYearFormat.Text = "Birthday Format: Year 4 digits"
        '
        'ChIsNot24J
        '
        Me.ChIsNot24J.Location = New System.Drawing.Point(27, 149)
        Me.ChIsNot24J.Name = "ChIsNot24J"
        Me.ChIsNot24J.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChIsNot24J.Size = New System.Drawing.Size(185, 20)
        Me.ChIsNot24J.TabIndex = 103
        Me.ChIsNot24J.Text = "Do Not Print NPI in Box &24J"
        '
        'ChIsPaym1500
        '
        Me.ChIsPaym1500.Location = New System.Drawing.Point(27, 128)
        Me.ChIsPaym1500.Name = "ChIsPaym1500"
        Me.ChIsPaym1500.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChIsPaym1500.Size = New System.Drawing.Size(185, 20)
        Me.ChIsPaym1500.TabIndex = 102
        Me.ChIsPaym1500.Text = "Print Payments on &1500 form"
        '
        'ChIsBlank31
        '
        Me.ChIsBlank31.Location = New System.Drawing.Point(27, 107)
        Me.ChIsBlank31.Name = "ChIsBlank31"
        Me.ChIsBlank31.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChIsBlank31.Size = New System.Drawing.Size(185, 20)
        Me.ChIsBlank31.TabIndex = 101
        Me.ChIsBlank31.Text = "&Box 31 Blank"
        '
        'ChOnly1Pt
        '
        Me.ChOnly1Pt.Location = New System.Drawing.Point(27, 86)
        Me.ChOnly1Pt.Name = "ChOnly1Pt"
        Me.ChOnly1Pt.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChOnly1Pt.Size = New System.Drawing.Size(185, 20)
        Me.ChOnly1Pt.TabIndex = 100
        Me.ChOnly1Pt.Text = "Only Print 1st pointer"
        '
        'CmModif
        '
        Me.CmModif.AllowAddItem = True
        Me.CmModif.AllowAllProviders = False
        Me.CmModif.AllowDrop = True
        Me.CmModif.AllowEditItem = False
        Me.CmModif.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmModif.IntegralHeight = False
        Me.CmModif.IsGreenEmptyAlways = False
        Me.CmModif.IsMandatory = False
        Me.CmModif.Location = New System.Drawing.Point(136, 31)
        Me.CmModif.Name = "CmModif"
        Me.CmModif.Size = New System.Drawing.Size(76, 21)
        Me.CmModif.TabIndex = 99
        Me.CmModif.Text = "SpCmbModifier"
        '
        'BsLabel5
        '
        Me.BsLabel5.Location = New System.Drawing.Point(33, 31)
        Me.BsLabel5.Name = "BsLabel5"
        Me.BsLabel5.Size = New System.Drawing.Size(100, 20)
        Me.BsLabel5.TabIndex = 98
        Me.BsLabel5.Text = "Modifiers Defaults:"
        Me.BsLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtSave
        '
        Me.BtSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSave.Hint = ""
        Me.BtSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSave.Location = New System.Drawing.Point(47, 364)
        Me.BtSave.Name = "BtSave"
        Me.BtSave.Size = New System.Drawing.Size(90, 25)
        Me.BtSave.TabIndex = 114
        Me.BtSave.Text = "&Save"
        Me.BtSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtCancel
        '
        Me.BtCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancel.Hint = ""
        Me.BtCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancel.Location = New System.Drawing.Point(142, 364)
        Me.BtCancel.Name = "BtCancel"
        Me.BtCancel.Size = New System.Drawing.Size(90, 25)
        Me.BtCancel.TabIndex = 115
        Me.BtCancel.Text = "&Cancel"
        Me.BtCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Ch11BrancesBlank
        '
        Me.Ch11BrancesBlank.Location = New System.Drawing.Point(27, 213)
        Me.Ch11BrancesBlank.Name = "Ch11BrancesBlank"
        Me.Ch11BrancesBlank.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Ch11BrancesBlank.Size = New System.Drawing.Size(185, 20)
        Me.Ch11BrancesBlank.TabIndex = 110
        Me.Ch11BrancesBlank.Text = "11a, 11b, 11c and 11d blank"
        '
        'ChRefID23
        '
        Me.ChRefID23.Location = New System.Drawing.Point(27, 300)
        Me.ChRefID23.Name = "ChRefID23"
        Me.ChRefID23.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChRefID23.Size = New System.Drawing.Size(185, 20)
        Me.ChRefID23.TabIndex = 112
        Me.ChRefID23.Text = "Print Referring Id in box 23"
        '
        'ChTaxonomy
        '
        Me.ChTaxonomy.Location = New System.Drawing.Point(27, 279)
        Me.ChTaxonomy.Name = "ChTaxonomy"
        Me.ChTaxonomy.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChTaxonomy.Size = New System.Drawing.Size(185, 20)
        Me.ChTaxonomy.TabIndex = 111
        Me.ChTaxonomy.Text = "Do Not Print Taxonomy Code"
        '
        'FrInsuranceOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(239, 401)
        Me.Controls.Add(Me.BtSave)
        Me.Controls.Add(Me.BtCancel)
        Me.Controls.Add(Me.BxOptions)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrInsuranceOptions"
        Me.Text = "Options"
        Me.BxOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BxOptions As System.Windows.Forms.GroupBox
    Friend WithEvents ChIsPrintSec As ZENTEVEL.BsCheckBox
    Friend WithEvents BsLabel2 As ZENTEVEL.BsLabel
    Friend WithEvents CmUBRev1 As ZENTEVEL.spCmbUBRevs
    Friend WithEvents ChPrintTaxID As ZENTEVEL.BsCheckBox
    Friend WithEvents Ch11Blank As ZENTEVEL.BsCheckBox
    Friend WithEvents ChYearFormat As ZENTEVEL.BsCheckBox
    Friend WithEvents ChIsNot24J As ZENTEVEL.BsCheckBox
    Friend WithEvents ChIsPaym1500 As ZENTEVEL.BsCheckBox
    Friend WithEvents ChIsBlank31 As ZENTEVEL.BsCheckBox
    Friend WithEvents ChOnly1Pt As ZENTEVEL.BsCheckBox
    Friend WithEvents CmModif As ZENTEVEL.spCmbModifier
    Friend WithEvents BsLabel5 As ZENTEVEL.BsLabel
    Friend WithEvents BtSave As ZENTEVEL.bsBtSave
    Friend WithEvents BtCancel As ZENTEVEL.bsBtCancel
    Friend WithEvents Ch11BrancesBlank As ZENTEVEL.BsCheckBox
    Friend WithEvents ChRefID23 As ZENTEVEL.BsCheckBox
    Friend WithEvents ChTaxonomy As BsCheckBox
End Class
