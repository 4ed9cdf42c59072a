''' <summary>
''' Edits the MerchantWARE merchant credentials (name, site id, key) kept in SYSINFO. FrMWKeyed opens
''' it with ShowDialog and reloads its own boxes when it returns OK.
''' </summary>
Public Class FrMWEditCredentials

    Public Sub New()
        InitializeComponent()
        FormNew()

    End Sub

    Private Sub FormNew()

        Main.SI.LoadData()

        txtName.Text = Main.SI.CredentialName
        txtSiteId.Text = Main.SI.SiteId
        txtKey.Text = Main.SI.CredentialKey

    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click

        Main.SI.CredentialName = txtName.Text.Trim()
        Main.SI.SiteId = txtSiteId.Text.Trim()
        Main.SI.CredentialKey = txtKey.Text.Trim()
        Main.SI.SaveCredentials()

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

End Class
