''' <summary>
''' Edits one UB code record. The parameterless constructor asks DM.UBCodes.GetNewUBCode for a
''' record, and the other constructor takes an existing one; both load its code, shortcut, fee and
''' units into the controls. Save is enabled only when the ENSETUP right grants access. Saving
''' validates the entry, copies the controls back into the record, stores it, refreshes the UB code
''' data and closes the form.
''' </summary>
Public Class FrUBCodeEdit
  Inherits bsFormRf

  Private UbCode As arUbCodes.drUBCode

  Public Sub New()
    Me.New(DM.UBCodes.GetNewUBCode)
  End Sub

  Public Sub New(ByVal Code As arUbCodes.drUBCode)
    UbCode = Code
    InitializeComponent()
    FormNew()
  End Sub

  Private Sub FormNew()

    Me.SuspendLayout()

    ' An Id of 0 marks a record not yet stored, so the title tells a new code from an existing
    ' one.
    If UbCode.Id = 0 Then
      Me.Text = "Edit New Code"
    Else
      Me.Text = "Edit Code"
    End If
    LoadData()
    SetControls()
    Me.ResumeLayout(False)

  End Sub

  Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    Me.Left = Me.Left + Main.GetRandPos
    Me.Top = Me.Top + Main.GetRandPos
  End Sub

  Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
    Me.Cursor = System.Windows.Forms.Cursors.Default
    TxCode.Focus()
  End Sub

  Private Sub SetControls()

    BtSave.Enabled = Main.SC.GetRight("ENSETUP").CanAccess

  End Sub

  Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
    Me.Close()
  End Sub

  Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
    If Not CheckData() Then Exit Sub
    SaveData()
    Me.Close()
  End Sub

  Private Function LoadData() As Boolean
    Main.FillTxText(TxCode, UbCode.Code, 16)
    Main.FillTxText(TxScut, UbCode.SCut, 16)
    TxFee.Value = UbCode.Fee
    TxUnits.Value = UbCode.Units
    Me.IsLoaded = True
    Return True
  End Function

  Private Function CheckData() As Boolean

    If TxCode.Text.Trim = "" Then
      TxCode.Focus()
      Return False
    End If

    ' Counts other rows whose trimmed, upper-cased code matches the entry. The row's own Id is
    ' excluded, so re-saving record 5 with its unchanged code finds 0 rows and passes. Single
    ' quotes are doubled so they stay inside the SQL literal.
    If 0 < Main.DM.GetDataCount("SELECT COUNT(ID) FROM UBCODES WHERE UPPER(TRIM(CODE)) = '" & TxCode.Text.Trim.ToUpper.Replace("'", "''") & "' AND ID <> " & UbCode.Id) Then
      TxCode.Focus()
      MsgBox("Code : " & TxCode.Text.Trim & " is already in use, please enter unique code.")
      Return False
    End If

    Return True

  End Function

  Private Sub SaveData()
    UbCode.Code = TxCode.Text.Trim
    UbCode.SCut = TxScut.Text.Trim
    UbCode.Fee = TxFee.Value
    UbCode.Units = TxUnits.Value
    Main.DM.UBCodes.SaveUbCode(UbCode)
    Main.RF.RefreshData(Main.RF.C_UBCodes)
  End Sub

  Private Sub Form_HandleDestroyed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
    Main.RF.Close(Me)
  End Sub

End Class
