''' <summary>
''' Lets the user choose the claim form type and reports the choice both in Main.LsIsClaimUB04 and
''' in the dialog result. UB04 sets the flag True and returns Yes, CMS1500 sets it False and returns
''' OK, and Cancel returns Cancel and leaves the flag unchanged.
''' </summary>
Public Class FrUBGetClaimType
  Inherits bsFormRf

  Public Sub New()
    InitializeComponent()
    FormNew()
  End Sub

  Private Sub FormNew()

    Me.SuspendLayout()

    Me.Text = "Select Claim Type"
    LoadData()
    SetControls()
    Me.ResumeLayout(False)

  End Sub


  Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Main.WaitDelete()
    ' Focus starts on the button that matches the flag's current value, so the previous choice is
    ' preselected.
    If Main.LsIsClaimUB04 Then
      BtUB04.Focus()
    Else
      BtCMS1500.Focus()
    End If
  End Sub

  Private Sub SetControls()
  End Sub

  Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub BtUB04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtUB04.Click
    Main.LsIsClaimUB04 = True
    Me.DialogResult = Windows.Forms.DialogResult.Yes
    Me.Close()
  End Sub

  Private Sub BtCMS1500_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCMS1500.Click
    Main.LsIsClaimUB04 = False
    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Function LoadData() As Boolean
    Me.IsLoaded = True
    Return True
  End Function

  Private Sub Form_HandleDestroyed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
    Main.RF.Close(Me)
  End Sub

End Class
