Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrReportsSetup
    Inherits ZENTEVEL.bsFormRf

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrReportsSetup))
        Me.BtClose = New ZENTEVEL.bsBtClose
        Me.SpBox1 = New ZENTEVEL.spBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.Label2 = New System.Windows.Forms.Label
        Me.SpBox2 = New ZENTEVEL.spBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.CmPrinter = New ZENTEVEL.ComboBox1Column
        Me.CmPaper = New ZENTEVEL.ComboBox1Column
        Me.BtSmAdd = New ZENTEVEL.BtSmAdd
        Me.BtSmDelete = New ZENTEVEL.BtSmDelete
        Me.BtSmEdit = New ZENTEVEL.BtSmEdit
        Me.BtPrintCalPage = New ZENTEVEL.BtPrint
        Me.CmSavedSettings = New ZENTEVEL.ComboBox1Column
        Me.CmReport = New ZENTEVEL.ComboBox1Column
        Me.LbYTD = New System.Windows.Forms.Label
        Me.TxYTD = New ZENTEVEL.bsMask.bsDateTextBox
        Me.ChDefPrinter = New ZENTEVEL.BsCheckBox
        Me.SuspendLayout()
        '
        'BtClose
        '
        Me.BtClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtClose.Hint = ""
        Me.BtClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtClose.Location = New System.Drawing.Point(350, 260)
        Me.BtClose.Name = "BtClose"
        Me.BtClose.Size = New System.Drawing.Size(90, 25)
        Me.BtClose.TabIndex = 18
        Me.BtClose.Text = "&Close"
        Me.BtClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SpBox1
        '
        Me.SpBox1.Location = New System.Drawing.Point(5, 10)
        Me.SpBox1.Name = "SpBox1"
        Me.SpBox1.Size = New System.Drawing.Size(435, 80)
        Me.SpBox1.TabIndex = 1
        Me.SpBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = " Printer "
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Default Printer:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpBox2
        '
        Me.SpBox2.Location = New System.Drawing.Point(5, 100)
        Me.SpBox2.Name = "SpBox2"
        Me.SpBox2.Size = New System.Drawing.Size(435, 155)
        Me.SpBox2.TabIndex = 7
        Me.SpBox2.TabStop = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Default Paper:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.Location = New System.Drawing.Point(15, 95)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = " Reports"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 150)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 20)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Report:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(15, 180)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(105, 20)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Saved Settings:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmPrinter
        '
        Me.CmPrinter.AllowDrop = True
        Me.CmPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmPrinter.DropDownWidth = 150
        Me.CmPrinter.IntegralHeight = False
        Me.CmPrinter.Location = New System.Drawing.Point(100, 25)
        Me.CmPrinter.Name = "CmPrinter"
        Me.CmPrinter.Size = New System.Drawing.Size(155, 21)
        Me.CmPrinter.TabIndex = 3
        '
        'CmPaper
        '
        Me.CmPaper.AllowDrop = True
        Me.CmPaper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmPaper.DropDownWidth = 150
        Me.CmPaper.IntegralHeight = False
        Me.CmPaper.Location = New System.Drawing.Point(100, 55)
        Me.CmPaper.Name = "CmPaper"
        Me.CmPaper.Size = New System.Drawing.Size(155, 21)
        Me.CmPaper.TabIndex = 5
        '
        'BtSmAdd
        '
        Me.BtSmAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSmAdd.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSmAdd.Enabled = False
        Me.BtSmAdd.Hint = ""
        Me.BtSmAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSmAdd.Location = New System.Drawing.Point(170, 210)
        Me.BtSmAdd.Name = "BtSmAdd"
        Me.BtSmAdd.Size = New System.Drawing.Size(65, 22)
        Me.BtSmAdd.TabIndex = 15
        Me.BtSmAdd.Text = "&Add"
        Me.BtSmAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtSmDelete
        '
        Me.BtSmDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSmDelete.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSmDelete.Enabled = False
        Me.BtSmDelete.Hint = ""
        Me.BtSmDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSmDelete.Location = New System.Drawing.Point(240, 210)
        Me.BtSmDelete.Name = "BtSmDelete"
        Me.BtSmDelete.Size = New System.Drawing.Size(65, 22)
        Me.BtSmDelete.TabIndex = 16
        Me.BtSmDelete.Text = "&Delete"
        Me.BtSmDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtSmEdit
        '
        Me.BtSmEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtSmEdit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtSmEdit.Enabled = False
        Me.BtSmEdit.Hint = ""
        Me.BtSmEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSmEdit.Location = New System.Drawing.Point(100, 210)
        Me.BtSmEdit.Name = "BtSmEdit"
        Me.BtSmEdit.Size = New System.Drawing.Size(65, 22)
        Me.BtSmEdit.TabIndex = 14
        Me.BtSmEdit.Text = "&Edit"
        Me.BtSmEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtPrintCalPage
        '
        Me.BtPrintCalPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.BtPrintCalPage.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BtPrintCalPage.Hint = ""
        Me.BtPrintCalPage.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtPrintCalPage.Location = New System.Drawing.Point(310, 210)
        Me.BtPrintCalPage.Name = "BtPrintCalPage"
        Me.BtPrintCalPage.Size = New System.Drawing.Size(120, 40)
        Me.BtPrintCalPage.TabIndex = 17
        Me.BtPrintCalPage.Text = "Print Calibrating Page"
        Me.BtPrintCalPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmSavedSettings
        '
        Me.CmSavedSettings.AllowDrop = True
        Me.CmSavedSettings.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmSavedSettings.DropDownWidth = 150
        Me.CmSavedSettings.IntegralHeight = False
        Me.CmSavedSettings.Location = New System.Drawing.Point(100, 180)
        Me.CmSavedSettings.Name = "CmSavedSettings"
        Me.CmSavedSettings.Size = New System.Drawing.Size(265, 21)
        Me.CmSavedSettings.TabIndex = 13
        '
        'CmReport
        '
        Me.CmReport.AllowDrop = True
        Me.CmReport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmReport.DropDownWidth = 150
        Me.CmReport.IntegralHeight = False
        Me.CmReport.Location = New System.Drawing.Point(100, 150)
        Me.CmReport.Name = "CmReport"
        Me.CmReport.Size = New System.Drawing.Size(265, 21)
        Me.CmReport.TabIndex = 11
        '
        'LbYTD
        '
        Me.LbYTD.Location = New System.Drawing.Point(15, 120)
        Me.LbYTD.Name = "LbYTD"
        Me.LbYTD.Size = New System.Drawing.Size(80, 20)
        Me.LbYTD.TabIndex = 8
        Me.LbYTD.Text = "Year to Date:"
        Me.LbYTD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxYTD
        '
        Me.TxYTD.ExcludeMaskFromValue = False
        Me.TxYTD.IsGreenEmptyAlways = False
        Me.TxYTD.IsMandatory = False
        Me.TxYTD.Location = New System.Drawing.Point(100, 120)
        Me.TxYTD.Name = "TxYTD"
        Me.TxYTD.Size = New System.Drawing.Size(70, 20)
        Me.TxYTD.TabIndex = 9
        Me.TxYTD.Text = "09/07/2004"
        Me.TxYTD.Value = New Date(2004, 9, 7, 15, 31, 58, 578)
        '
        'ChDefPrinter
        '
        Me.ChDefPrinter.AutoSize = True
        Me.ChDefPrinter.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChDefPrinter.Location = New System.Drawing.Point(280, 28)
        Me.ChDefPrinter.Name = "ChDefPrinter"
        Me.ChDefPrinter.Size = New System.Drawing.Size(152, 17)
        Me.ChDefPrinter.TabIndex = 19
        Me.ChDefPrinter.Text = "ZENTEVEL Office Default Printer"
        Me.ChDefPrinter.UseVisualStyleBackColor = True
        '
        'FrReportsSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtClose
        Me.ClientSize = New System.Drawing.Size(444, 290)
        Me.Controls.Add(Me.CmPaper)
        Me.Controls.Add(Me.ChDefPrinter)
        Me.Controls.Add(Me.TxYTD)
        Me.Controls.Add(Me.LbYTD)
        Me.Controls.Add(Me.CmReport)
        Me.Controls.Add(Me.CmSavedSettings)
        Me.Controls.Add(Me.BtPrintCalPage)
        Me.Controls.Add(Me.BtSmEdit)
        Me.Controls.Add(Me.BtSmDelete)
        Me.Controls.Add(Me.BtSmAdd)
        Me.Controls.Add(Me.CmPrinter)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtClose)
        Me.Controls.Add(Me.SpBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.SpBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrReportsSetup"
        Me.Text = "FrReportsSetup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SpBox1 As ZENTEVEL.spBox
    Friend WithEvents BtClose As ZENTEVEL.bsBtClose
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SpBox2 As ZENTEVEL.spBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmPrinter As ZENTEVEL.ComboBox1Column
    Friend WithEvents CmPaper As ZENTEVEL.ComboBox1Column
    Friend WithEvents BtSmAdd As ZENTEVEL.BtSmAdd
    Friend WithEvents BtSmDelete As ZENTEVEL.BtSmDelete
    Friend WithEvents BtSmEdit As ZENTEVEL.BtSmEdit
    Friend WithEvents BtPrintCalPage As ZENTEVEL.BtPrint
    Friend WithEvents CmSavedSettings As ZENTEVEL.ComboBox1Column
    Friend WithEvents CmReport As ZENTEVEL.ComboBox1Column
    Friend WithEvents LbYTD As System.Windows.Forms.Label
    Friend WithEvents ChDefPrinter As ZENTEVEL.BsCheckBox
    Friend WithEvents TxYTD As ZENTEVEL.bsMask.bsDateTextBox
End Class
