' Collects a keyed card sale, sends it through the payment-service client and keeps the approved
' amount, reference and auth code in public fields. Construction loads the stored credentials from
' Main.SI into text boxes that are never editable here. SetControls then enables the sale and
' refund controls only when the name, key and site id are all non-empty. Editing credentials runs
' a modal dialog and, on OK, reloads so that enablement is recomputed. DlgResult becomes OK only
' after an approved sale.
Imports ZENTEVEL.MerchantWARE

Public Class FrMWKeyed
    Inherits bsFormRf
    Public DlgResult As DialogResult
    Public Amount As Decimal
    Public RefNum As String
    Public AuthCode As String
    Dim IsEditCredentials As Boolean = False

    Public Sub New()
        InitializeComponent()
        FormNew()

    End Sub

    Private Sub FormNew()

        LoadData()
        SetControls()

    End Sub

    Private Sub SetControls()

        ' If any of the three credentials is empty, the form allows nothing but editing them, so
        ' focus moves to that button.
        If Main.SI.CredentialName.Length = 0 Or Main.SI.CredentialKey.Length = 0 Or Main.SI.SiteId.Length = 0 Then
            txtName.Enabled = False
            txtKey.Enabled = False
            txtSiteId.Enabled = False
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
            btnSale.Enabled = False
            btnRefund.Enabled = False
            BtEditCredentials.Focus()
        Else
            txtName.Enabled = False
            txtKey.Enabled = False
            txtSiteId.Enabled = False
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
            btnSale.Enabled = True
            btnRefund.Enabled = True
            txtName.Focus()
        End If

    End Sub

    Private Sub btnSale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSale.Click

        Dim Result As MerchantWARE.RetailTransactionStatusInfo1
        Dim ExpDate As String
        Dim Name As String, Key As String, SiteId As String, PAN As String, OrderNum As String
        Dim Street As String, Zip As String, CVV As String, Amount As String

        Name = txtName.Text
        Key = txtKey.Text
        SiteId = txtSiteId.Text
        PAN = txtPAN.Text
        ExpDate = txtExpDate.Text
        OrderNum = txtOrderNum.Text
        Street = txtStreet.Text
        Zip = txtZip.Text
        CVV = txtCVV.Text
        Amount = txtAmount.Text

        Dim TX As MerchantWARE.TXRetail = New TXRetail

        Result = New RetailTransactionStatusInfo1

        Try

            ' Every argument is passed as raw text. An exception is shown in a message box and
            ' leaves the labels and public fields unchanged.
            Result = TX.IssueKeyedSale(Name, SiteId, Key, _
                                    OrderNum, Amount, PAN, ExpDate, "Test Customer", _
                                    Street, Zip, CVV, "")
        Catch ex As Exception
            MsgBox("Error:" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try

        ' Approval is found by a substring match anywhere in the status. A status containing
        ' "APPROVED" fills the fields. A status such as "DECLINED" only updates the labels.
        If Result.ApprovalStatus.IndexOf("APPROVED") >= 0 Then
            ' Me is needed because the local Amount string shadows the Decimal field.
            Me.Amount = Decimal.Parse(Result.Amount)
            Me.RefNum = Result.ReferenceID
            Me.AuthCode = Result.AuthCode

            DlgResult = Windows.Forms.DialogResult.OK
        End If

        lblMessage.Text = Result.ApprovalStatus
        lblRefNum.Text = Result.ReferenceID
        lblAuthCode.Text = Result.AuthCode

    End Sub

    Private Sub btnRefund_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefund.Click

        MsgBox("This feature is not active in this version of ZENTEVEL Office.")

    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click

        Me.Close()
        Me.Dispose()
    End Sub


    Private Sub BtEditCredentials_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEditCredentials.Click

        Using EditCredentialsForm As FrMWEditCredentials = New FrMWEditCredentials

            ' Using disposes the dialog on exit, and data is reloaded only when it returns OK.
            If EditCredentialsForm.ShowDialog = DialogResult.OK Then
                ReLoadData()
            End If
        End Using
    End Sub


    Private Sub LoadData()

        '
        ' Do we need to load SI
        '
        Main.SI.LoadData()

        txtName.Text = Main.SI.CredentialName
        txtKey.Text = Main.SI.CredentialKey
        txtSiteId.Text = Main.SI.SiteId

        ' This recomputes enablement from the freshly loaded credentials.
        SetControls()

    End Sub


    Public Overrides Sub ReLoadData()
        LoadData()
    End Sub


End Class
