''' <summary>
''' A log window whose list can be emptied with one button and closed with another.
''' </summary>
Public Class FrLog

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private Sub BtClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClear.Click
        Me.LsLog.Items.Clear()
    End Sub
End Class
