''' <summary>
''' Shown at start when there is no key file and the demo period runs. Main reads the result: OK
''' goes on in demo mode, Yes opens the activation form (FrLicGetSerial), Cancel ends the program.
''' </summary>
Public Class FrPurchase

    Public Sub New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Text = C_ZENTEVEL & " - Purchase"
        LbTitle.Text = C_ZENTEVEL & " - Demo Mode"
        LbMessage.Text = "You are running " & C_ZENTEVEL & " in demo mode. Purchase a license and enter its serial" & _
                         " number to activate the full version, or continue the demo."
        LbDaysLeft.Text = "Days left in the demo period: " & GetDaysLeft().ToString
        LnSite.Text = C_MEDSITE
    End Sub

    ''' <summary>
    ''' DemoModeDays counted from the first start kept in the registry (LC.MedDemoFirstSetupDate).
    ''' </summary>
    Public Function GetDaysLeft() As Integer
        Dim nDays As Integer = DemoModeDays - Now.Date.Subtract(LC.MedDemoFirstSetupDate.Date).Days
        If nDays < 0 Then nDays = 0
        Return nDays
    End Function

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Main.WaitDelete()
        Me.Activate()
        BtDemo.Focus()
    End Sub

    Private Sub BtDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDemo.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtActivate.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LnSite_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnSite.LinkClicked
        Try
            Process.Start(C_MEDSITE)
        Catch ex As Exception
            MsgBox("Cannot open " & C_MEDSITE, CStl(MsgBoxStyle.Exclamation), C_ZENTEVEL)
        End Try
    End Sub

End Class
