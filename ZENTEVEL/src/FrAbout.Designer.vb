Partial Public Class FrAbout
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

    Friend WithEvents LbSerial As System.Windows.Forms.Label
    Friend WithEvents TxSerial As System.Windows.Forms.Label
    Friend WithEvents BtClose As ZENTEVEL.BtZentevel
    Friend WithEvents LbVersion As System.Windows.Forms.Label
    Friend WithEvents LbRelease As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PcEss As System.Windows.Forms.PictureBox
    Friend WithEvents PcMedEffect As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LnMedEffect As System.Windows.Forms.LinkLabel
    Friend WithEvents Lb3 As System.Windows.Forms.Label
    Friend WithEvents Lb2 As System.Windows.Forms.Label
    Friend WithEvents Lb1 As System.Windows.Forms.Label
    Friend WithEvents LbRegOwner As System.Windows.Forms.Label
    Friend WithEvents LbRegCompany As System.Windows.Forms.Label
    Friend WithEvents LbProductId As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrAbout))
        Me.BtClose = New ZENTEVEL.BtZentevel()
        Me.LbVersion = New System.Windows.Forms.Label()
        Me.LbRelease = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LbSerial = New System.Windows.Forms.Label()
        Me.LnMedEffect = New System.Windows.Forms.LinkLabel()
        Me.Lb3 = New System.Windows.Forms.Label()
        Me.Lb2 = New System.Windows.Forms.Label()
        Me.Lb1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TxSerial = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LbProductId = New System.Windows.Forms.Label()
        Me.LbRegCompany = New System.Windows.Forms.Label()
        Me.LbRegOwner = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PcEss = New System.Windows.Forms.PictureBox()
        Me.PcMedEffect = New System.Windows.Forms.PictureBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PcEss, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PcMedEffect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtClose
        '
        Me.BtClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtClose.Hint = ""
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(185, 355)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(145, 25)
        Me.BtClose.TabIndex = 90
        Me.BtClose.Text = "&OK"
        Me.BtClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbVersion
        '
        Me.LbVersion.BackColor = System.Drawing.Color.Transparent
        Me.LbVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbVersion.ForeColor = System.Drawing.Color.Black
        Me.LbVersion.Location = New System.Drawing.Point(370, 45)
        Me.LbVersion.Name = "LbVersion"
        Me.LbVersion.Size = New System.Drawing.Size(115, 20)
        Me.LbVersion.TabIndex = 2
        Me.LbVersion.Text = "Ver. XXXXX"
        Me.LbVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbRelease
        '
        Me.LbRelease.BackColor = System.Drawing.Color.Transparent
        Me.LbRelease.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbRelease.ForeColor = System.Drawing.Color.Black
        Me.LbRelease.Location = New System.Drawing.Point(340, 145)
        Me.LbRelease.Name = "LbRelease"
        Me.LbRelease.Size = New System.Drawing.Size(140, 25)
        Me.LbRelease.TabIndex = 3
        Me.LbRelease.Text = "Release: XXXXXXX"
        Me.LbRelease.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.LbSerial)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(20, 165)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(460, 95)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'LbSerial
        '
        Me.LbSerial.BackColor = System.Drawing.Color.Transparent
        Me.LbSerial.ForeColor = System.Drawing.Color.Black
        Me.LbSerial.Location = New System.Drawing.Point(5, 70)
        Me.LbSerial.Name = "LbSerial"
        Me.LbSerial.Size = New System.Drawing.Size(80, 20)
        Me.LbSerial.TabIndex = 13
        Me.LbSerial.Text = "Serial number:"
        Me.LbSerial.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbSerial.Visible = False
        '
        'LnMedEffect
        '
        Me.LnMedEffect.Location = New System.Drawing.Point(195, 320)
        Me.LnMedEffect.Name = "LnMedEffect"
        Me.LnMedEffect.Size = New System.Drawing.Size(115, 15)
        Me.LnMedEffect.TabIndex = 18
        Me.LnMedEffect.TabStop = True
        Me.LnMedEffect.Text = "www.vendor.example"
        Me.LnMedEffect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lb3
        '
        Me.Lb3.BackColor = System.Drawing.Color.Transparent
        Me.Lb3.ForeColor = System.Drawing.Color.Black
        Me.Lb3.Location = New System.Drawing.Point(25, 215)
        Me.Lb3.Name = "Lb3"
        Me.Lb3.Size = New System.Drawing.Size(70, 20)
        Me.Lb3.TabIndex = 11
        Me.Lb3.Text = "Product Id:"
        Me.Lb3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lb2
        '
        Me.Lb2.BackColor = System.Drawing.Color.Transparent
        Me.Lb2.ForeColor = System.Drawing.Color.Black
        Me.Lb2.Location = New System.Drawing.Point(25, 195)
        Me.Lb2.Name = "Lb2"
        Me.Lb2.Size = New System.Drawing.Size(70, 20)
        Me.Lb2.TabIndex = 10
        Me.Lb2.Text = "Company:"
        Me.Lb2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lb1
        '
        Me.Lb1.BackColor = System.Drawing.Color.Transparent
        Me.Lb1.ForeColor = System.Drawing.Color.Black
        Me.Lb1.Location = New System.Drawing.Point(25, 175)
        Me.Lb1.Name = "Lb1"
        Me.Lb1.Size = New System.Drawing.Size(60, 20)
        Me.Lb1.TabIndex = 9
        Me.Lb1.Text = "Owner:"
        Me.Lb1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(20, 145)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(145, 25)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "This product is licensed to:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(20, 265)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(325, 25)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Copyright © 2003-2008 ZENTEVEL Soft, Northwind Code Works"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LnMedEffect)
        Me.GroupBox2.Controls.Add(Me.TxSerial)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.LbProductId)
        Me.GroupBox2.Controls.Add(Me.LbRegCompany)
        Me.GroupBox2.Controls.Add(Me.LbRegOwner)
        Me.GroupBox2.Controls.Add(Me.LbVersion)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.LbRelease)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.PcEss)
        Me.GroupBox2.Controls.Add(Me.PcMedEffect)
        Me.GroupBox2.Controls.Add(Me.Lb3)
        Me.GroupBox2.Controls.Add(Me.Lb2)
        Me.GroupBox2.Controls.Add(Me.Lb1)
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox2.Location = New System.Drawing.Point(5, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(500, 350)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        '
        'TxSerial
        '
        Me.TxSerial.BackColor = System.Drawing.Color.Transparent
        Me.TxSerial.ForeColor = System.Drawing.Color.Black
        Me.TxSerial.Location = New System.Drawing.Point(100, 235)
        Me.TxSerial.Name = "TxSerial"
        Me.TxSerial.Size = New System.Drawing.Size(375, 20)
        Me.TxSerial.TabIndex = 14
        Me.TxSerial.Text = "?"
        Me.TxSerial.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TxSerial.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(20, 315)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(265, 25)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Support call (555) 010-0100"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbProductId
        '
        Me.LbProductId.BackColor = System.Drawing.Color.Transparent
        Me.LbProductId.ForeColor = System.Drawing.Color.Black
        Me.LbProductId.Location = New System.Drawing.Point(100, 215)
        Me.LbProductId.Name = "LbProductId"
        Me.LbProductId.Size = New System.Drawing.Size(255, 20)
        Me.LbProductId.TabIndex = 12
        Me.LbProductId.Text = "?"
        Me.LbProductId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbRegCompany
        '
        Me.LbRegCompany.BackColor = System.Drawing.Color.Transparent
        Me.LbRegCompany.ForeColor = System.Drawing.Color.Black
        Me.LbRegCompany.Location = New System.Drawing.Point(100, 195)
        Me.LbRegCompany.Name = "LbRegCompany"
        Me.LbRegCompany.Size = New System.Drawing.Size(360, 20)
        Me.LbRegCompany.TabIndex = 22
        Me.LbRegCompany.Text = "?"
        Me.LbRegCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbRegOwner
        '
        Me.LbRegOwner.BackColor = System.Drawing.Color.Transparent
        Me.LbRegOwner.ForeColor = System.Drawing.Color.Black
        Me.LbRegOwner.Location = New System.Drawing.Point(100, 175)
        Me.LbRegOwner.Name = "LbRegOwner"
        Me.LbRegOwner.Size = New System.Drawing.Size(355, 20)
        Me.LbRegOwner.TabIndex = 21
        Me.LbRegOwner.Text = "?"
        Me.LbRegOwner.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Georgia", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(150, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(335, 20)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Medical Practice Management Software"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(20, 290)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 25)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "All rights reserved."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PcEss
        '
        Me.PcEss.BackColor = System.Drawing.Color.Transparent
        Me.PcEss.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PcEss.Image = CType(resources.GetObject("PcEss.Image"), System.Drawing.Image)
        Me.PcEss.Location = New System.Drawing.Point(350, 270)
        Me.PcEss.Name = "PcEss"
        Me.PcEss.Size = New System.Drawing.Size(133, 71)
        Me.PcEss.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PcEss.TabIndex = 19
        Me.PcEss.TabStop = False
        '
        'PcMedEffect
        '
        Me.PcMedEffect.BackColor = System.Drawing.Color.Transparent
        Me.PcMedEffect.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PcMedEffect.Image = CType(resources.GetObject("PcMedEffect.Image"), System.Drawing.Image)
        Me.PcMedEffect.Location = New System.Drawing.Point(20, 10)
        Me.PcMedEffect.Name = "PcMedEffect"
        Me.PcMedEffect.Size = New System.Drawing.Size(311, 136)
        Me.PcMedEffect.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PcMedEffect.TabIndex = 16
        Me.PcMedEffect.TabStop = False
        '
        'FrAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(510, 385)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.GroupBox2)
        Me.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrAbout"
        Me.Text = "FrAbout"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PcEss, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PcMedEffect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
