Imports System.Windows.Forms
Public Class FrRepSetEditStatements
  Public CurID As Integer
  Private rwRepSet As DataRow
  Private Mode As Integer
  Private CurReportType As String
  Sub New()
    InitializeComponent()
    FormNew()
  End Sub
  Sub New(ByVal lnCurId As Integer, ByVal lcCurReportType As String)
    CurID = lnCurId
    ' An id of zero means a new record; any other value edits the existing one.
    If lnCurId = 0 Then Mode = C_NEW Else Mode = C_EDIT
    CurReportType = lcCurReportType
    InitializeComponent()
    FormNew()
  End Sub

  Private Sub FormNew()
    Select Case Mode
      Case C_NEW : Me.Text = "Edit New Report Settings"
      Case Else : Me.Text = "Edit Report Settings"
    End Select
    rwRepSet = DM.RepSet.GetRowAddById(CurID)
    If rwRepSet Is Nothing Then Exit Sub
    FillTxText(TxName, rwRepSet("NAME"))
    TxLY.Value = rwRepSet("LY")
    TxLX.Value = rwRepSet("LX")
    ' For a new record, the offsets start at zero whatever the fetched row holds.
    If Mode = C_NEW Then
      TxLY.Value = 0
      TxLX.Value = 0
    End If
    ' Without ENSETUP access, the Save button and all three inputs are disabled, so nothing can be
    ' changed.
    If Not SC.GetRight("ENSETUP").CanAccess Then
      BtSave.Enabled = False : TxName.Enabled = False
      TxLX.Enabled = False : TxLY.Enabled = False
    End If
  End Sub

  Private Sub Form_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
    Me.Cursor = Cursors.Default
    TxName.Focus()
  End Sub

  Private Sub BtClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtCancel.Click
    Close()
  End Sub


  Private Sub BtSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtSave.Click
    ' A name that is empty or only spaces stops the save and returns focus to the name box.
    If Trim(TxName.Text) = "" Then TxName.Focus() : Exit Sub
    rwRepSet("NAME") = TxName.Text
    rwRepSet("TYPE") = CurReportType
    rwRepSet("LX") = TxLX.Value
    rwRepSet("LY") = TxLY.Value
    ' Every save overwrites KX, KY and PRINTPAGE2 with these fixed values.
    rwRepSet("KX") = 1
    rwRepSet("KY") = 1
    rwRepSet("PRINTPAGE2") = False
    rwRepSet("ISLAST") = True
    ' CurID takes the returned id, so a new record's id is used from here on.
    CurID = DM.RepSet.SaveRowById(rwRepSet, CurID)

    ' ISLAST is cleared on every REPSET row, then the row for CurID is fetched and flagged.
    DM.Execute("update REPSET set ISLAST=.F.")
    Dim rw As DataRow = DM.RepSet.GetRowById2(CurID)
    rw("ISLAST") = True
    CurID = DM.RepSet.SaveRowById(rwRepSet, CurID)

    Close()
  End Sub

  Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtCancel.Click
    Close()
  End Sub

End Class
