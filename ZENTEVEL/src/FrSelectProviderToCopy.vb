''' <summary>
''' Lets the user pick a source and a target provider from two combo boxes limited to active
''' providers, then writes their values to Main.SH.ProviderCopyFrom and Main.SH.ProviderCopyTo. The
''' constructor configures and loads both lists between Main.WaitShow and Main.WaitDelete. The OK
''' handler checks that each value is at least 1 and that the two differ before storing them.
''' </summary>
Public Class FrSelectProviderToCopy
    '-------------------------------------------------------------------------------------------------------------
    ' New
    '-------------------------------------------------------------------------------------------------------------
    Public Sub New()
        InitializeComponent()
        FormNew()
    End Sub
    '--------------------------------------------------------------------------------------------------
    ' Form New:
    '   Set default
    '-------------------------------------------------------------------------------------------------------------
    Private Sub FormNew()
        Main.WaitShow()
        CmFromProvider.IsShowRoom = True
        CmFromProvider.IsShowActiveProviderOnly = True
        CmFromProvider.AllowAddItem = False
        CmFromProvider.AllowAllProviders = False
        CmFromProvider.AllowEmptyValue = False
        ' Both combos get identical settings, each applied before its ReloadData call.
        CmFromProvider.ReloadData()
        CmToProvider.IsShowRoom = True
        CmToProvider.IsShowActiveProviderOnly = True
        CmToProvider.AllowAddItem = False
        CmToProvider.AllowAllProviders = False
        CmToProvider.AllowEmptyValue = False
        CmToProvider.ReloadData()
        Main.WaitDelete()
    End Sub
    '---------------------------------------------------------------------------------
    ' OK Button on click
    '---------------------------------------------------------------------------------
    Private Sub BtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOK.Click
        ' A value below 1, such as 0, counts as no provider chosen.
        If CmFromProvider.Value < 1 Then
            MessageBox.Show("Please select provider to copy from.", Main.C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Unlike the month dialog, which uses None, each rejected check sets Cancel; when
            ' shown with ShowDialog this closes the form with a Cancel result instead of letting
            ' the user choose again.
            Me.DialogResult = DialogResult.Cancel
            Exit Sub
        End If
        If CmToProvider.Value < 1 Then
            MessageBox.Show("Please select provider to copy into.", Main.C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.DialogResult = DialogResult.Cancel
            Exit Sub
        End If
        ' Copying a provider onto itself is refused, for example 5 to 5.
        If CmToProvider.Value = CmFromProvider.Value Then
            MessageBox.Show("Please select another provider to copy into.", Main.C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.DialogResult = DialogResult.Cancel
            Exit Sub
        End If
        ' Both values are written only after all three checks pass, so Main.SH never receives just
        ' one half of the pair.
        Main.SH.ProviderCopyFrom = CmFromProvider.Value
        Main.SH.ProviderCopyTo = CmToProvider.Value
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
