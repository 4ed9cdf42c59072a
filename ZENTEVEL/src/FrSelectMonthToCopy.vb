''' <summary>
''' Lets the user choose one entry from Main.Months and stores its list position in
''' Main.SH.nMonthToCopy when OK is pressed. The constructor fills the combo box, and the OK handler
''' rejects the first entry, so only positions 1 to 12 are stored with an OK result.
''' </summary>
Public Class FrSelectMonthToCopy
    '---------------------------------------------------------------------------------
    ' Form New 
    '---------------------------------------------------------------------------------
    Public Sub New()
        InitializeComponent()
        FormNew()
    End Sub
    '-------------------------------------------------------------------------------------------------------
    ' FormNew 
    '   Set default
    '---------------------------------------------------------------------------------------------------------
    Private Sub FormNew()
        CmMonth.Items.Clear()
        ' Thirteen entries, Main.Months(0) through Main.Months(12), are added in order, so each
        ' combo index equals the array index it came from.
        CmMonth.Items.Add(Main.Months(0))
        CmMonth.Items.Add(Main.Months(1))
        CmMonth.Items.Add(Main.Months(2))
        CmMonth.Items.Add(Main.Months(3))
        CmMonth.Items.Add(Main.Months(4))
        CmMonth.Items.Add(Main.Months(5))
        CmMonth.Items.Add(Main.Months(6))
        CmMonth.Items.Add(Main.Months(7))
        CmMonth.Items.Add(Main.Months(8))
        CmMonth.Items.Add(Main.Months(9))
        CmMonth.Items.Add(Main.Months(10))
        CmMonth.Items.Add(Main.Months(11))
        CmMonth.Items.Add(Main.Months(12))
        ' Starting on index 0 means the user must change the selection before OK is accepted.
        CmMonth.SelectedIndex = 0
    End Sub
    '-------------------------------------------------------------------------------------------------------
    ' OK button click
    '-------------------------------------------------------------------------------------------------------
    Private Sub BtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOK.Click
        If CmMonth.SelectedIndex = 0 Then
            MessageBox.Show("Please select Month to copy.", Main.C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' DialogResult None keeps the modal dialog open, so the user can pick a month again.
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        ' The stored number is the combo index, so picking the entry from Main.Months(3) stores 3.
        Main.SH.nMonthToCopy = CmMonth.SelectedIndex
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
