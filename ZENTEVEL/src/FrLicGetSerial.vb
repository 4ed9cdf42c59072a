''' <summary>
''' Licence activation: the serial number is checked by License (CheckSerialString) and, when
''' valid, written with owner and company to the key file. A wrong serial is refused and the form
''' stays open. Main and System > Activation read DialogResult: OK after a key file was saved.
''' </summary>
Public Class FrLicGetSerial
    ''' <summary>
    ''' Milliseconds License waits after a wrong serial, so serials cannot be tried quickly.
    ''' </summary>
    Private Const WrongSerialDelay As Integer = 1000

    Public Sub New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Text = C_ZENTEVEL & " - License Activation"
        If LC Is Nothing Then LC = New License(ExePath & LicFileName)
        TxProductId.Text = LC.GetProductId()
        TxRegOwner.Text = LC.RegOwner.Trim
        TxRegCompany.Text = LC.RegCompany.Trim
        If LC.IsKeyFile AndAlso Not LC.IsDemoMode Then TxSerial.Text = LC.GetSerialString(LC.Serial)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Main.WaitDelete()
        Me.Cursor = Cursors.Default
        Me.Activate()
        TxSerial.Focus()
    End Sub

    Private Sub BtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOK.Click
        If TxRegOwner.Text.Trim = "" Then
            MsgBox("Please enter the registered owner.", CStl(MsgBoxStyle.Exclamation), C_ZENTEVEL)
            TxRegOwner.Focus()
            Return
        End If
        Me.Cursor = Cursors.WaitCursor
        Dim IsValid As Boolean = LC.CheckSerialString(TxSerial.Text, WrongSerialDelay)
        Me.Cursor = Cursors.Default
        If Not IsValid Then
            MsgBox("Invalid serial number!" & nl2 & "Please check the serial number and try again.", CStl(MsgBoxStyle.Exclamation), C_ZENTEVEL)
            TxSerial.Focus()
            TxSerial.SelectAll()
            Return
        End If

        LC.Serial = LC.GetSerialFromString(TxSerial.Text)
        LC.RegOwner = TxRegOwner.Text.Trim
        LC.RegCompany = TxRegCompany.Text.Trim
        If Not LC.SaveLicFile() Then
            MsgBox("Cannot write the key file " & LC.KeyFileName, CStl(MsgBoxStyle.Critical), C_ZENTEVEL)
            Return
        End If
        LC.IsKeyFile = True
        LC.IsDemoMode = False
        MsgBox("Thank you! " & C_ZENTEVEL & " is activated.", CStl(MsgBoxStyle.Information), C_ZENTEVEL)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
