' Edits a single admission type's name and code. FormNew sets the title by Mode, fetches the row
' for CurID, fills the text boxes and disables editing without the ENSETUP right. Saving rejects
' blank fields and duplicate codes, stores the row, closes with OK and keeps the stored ID for
' GetAdmTypeId.
Partial Public Class FrAdmTypesEdit
    Inherits ZENTEVEL.bsFormEdit
    Dim rwAdmType As DataRow
    Dim CurID As Integer
    Dim Mode As Integer
    Private Sub FormNew()

        Select Case Mode
            Case C_NEW
                Me.Text = "Edit New Admission Type"
            Case Else
                Me.Text = "Edit Admission Type"
        End Select

        rwAdmType = DM.AdmTypes.GetRowAddById(CurID)
        ' With no row, the text boxes stay unfilled and WaitDelete is not reached.
        If rwAdmType Is Nothing Then Exit Sub

        FillTxText(TxName, rwAdmType("NAME"))
        FillTxText(TxCode, rwAdmType("CODE"))
        If Not SC.GetRight("ENSETUP").CanAccess Then
            BtSave.Enabled = False
            TxName.Enabled = False
            TxCode.Enabled = False
        End If
        WaitDelete()

    End Sub


    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Cursor = Cursors.Default
        TxCode.Focus()
    End Sub
    Private Sub BtCancelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        ' After a cancel, GetAdmTypeId returns -1 and the form closes without an OK result.
        CurID = -1
        Me.Close()
    End Sub

    Private Sub BtSaveClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' Name is checked before code; whitespace-only text counts as blank.
        If Trim(TxName.Text) = "" Then TxName.Focus() : Exit Sub
        If Trim(TxCode.Text) = "" Then TxCode.Focus() : Exit Sub

        ' Values reach the row before the uniqueness check, so a rejected code still leaves the
        ' typed text in rwAdmType.
        rwAdmType("ID") = CurID
        rwAdmType("Code") = TxCode.Text
        rwAdmType("NAME") = TxName.Text
        Select Case Mode
            Case C_NEW, C_EDIT
                ' New and edited records are checked; an edited record excludes its own ID.
                If DM.AdmTypes.ValueIsNotUnique("CODE", Trim(TxCode.Text), CurID) Then
                    MsgBox("Code " & Trim(TxCode.Text) & "  already exist, please enter another", CStl(MsgBoxStyle.Exclamation), "Save New Code")
                    TxCode.Focus()
                    Exit Sub
                End If

        End Select
        ' The ID returned here is the one GetAdmTypeId reports.
        CurID = DM.AdmTypes.SaveRowById(rwAdmType, CurID)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Public Function GetAdmTypeId() As Integer
        GetAdmTypeId = CurID
    End Function
End Class
