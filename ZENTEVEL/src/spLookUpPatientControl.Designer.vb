Partial Class spLookUpPatientControl
    Inherits UserControl

    Friend WithEvents BtLookUp As bsBtLookUp
    Friend WithEvents TxText As bsTextbox

    Private Sub InitializeComponent()

        Me.TxText = New bsTextbox
        Me.BtLookUp = New bsBtLookUp

        Me.SuspendLayout()

        Me.TxText.Location = New System.Drawing.Point(16, 16)
        Me.TxText.Name = "TxText"
        Me.TxText.Size = New System.Drawing.Size(72, 20)
        Me.TxText.TabIndex = 1
        Me.TxText.TabStop = True
        Me.TxText.Text = ""

        Me.BtLookUp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtLookUp.Location = New System.Drawing.Point(96, 16)
        Me.BtLookUp.Name = "BtLookUp"
        Me.BtLookUp.Size = New System.Drawing.Size(20, 20)
        Me.BtLookUp.TabIndex = 2

        Me.Controls.Add(Me.TxText)
        Me.Controls.Add(Me.BtLookUp)


        Me.Name = "bsLookUpControl"
        Me.Size = New System.Drawing.Size(376, 192)
        Me.ResumeLayout(False)
    End Sub 'InitializeComponent

End Class
