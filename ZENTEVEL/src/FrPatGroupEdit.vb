''' <summary>
''' Edits the code and name of a single group row, which can be of four kinds; GroupType picks the
''' table and CurID picks the row, with zero meaning a new group. The constructor sets these fields,
''' and FormNew then loads the row into the text boxes. Saving copies the text boxes back into the
''' same row, stores it through the matching SaveRowById call and keeps the returned id for
''' GetGroupId.
''' </summary>
Public Class FrPatGroupEdit
    Inherits bsFormEdit
    ''' <summary>
    ''' This is the row loaded by FormNew. BtSaveClick fills it again and hands it to SaveRowById.
    ''' </summary>
    Private rwGroup As DataRow
    Private GroupType As Integer
    ''' <summary>
    ''' Zero marks a new group. After a save it holds the id returned by SaveRowById.
    ''' </summary>
    Private CurID As Integer
    Private Mode As Integer

#Region "Open/Close"
    Public Sub New()
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

    ''' <summary>
    ''' Mode comes from lcCurId, and both fields are set before FormNew, which reads them to choose
    ''' the title and the source table.
    ''' </summary>
    Public Sub New(ByVal lcCurId As Integer, ByVal GroupType As Integer)
        Me.CurID = lcCurId
        Me.GroupType = GroupType
        If CurID = 0 Then
            Me.Mode = C_NEW
        Else
            Me.Mode = C_EDIT
        End If
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

    Private Sub FormNew()
        Select Case Mode
            Case C_NEW
                Me.Text = "Edit New Group"
            Case Else
                Me.Text = "Edit Group"
        End Select

        Select Case GroupType
            Case 4
                rwGroup = DM.PatGroup.GetRowAddById(CurID)
            Case 5
                rwGroup = DM.DiagGroup.GetRowById(CurID)
            Case 6
                rwGroup = DM.ProcGroup.GetRowById(CurID)
            Case GroupKind.ProcPush
                rwGroup = DM.ProcPush.GetRowById(CurID)
                ' The name for this kind is never typed; BtSaveClick builds it from the linked
                ' codes.
                TxName.Enabled = False
        End Select

        ' With no row, the access check and WaitDelete are skipped.
        If rwGroup Is Nothing Then Exit Sub
        FillTxText(TxCode, rwGroup("CODE"))
        FillTxText(TxName, rwGroup("NAME"))

        If Not SC.GetRight("ENSETUP").CanAccess Then
            BtSave.Enabled = False
            TxCode.Enabled = False
            TxName.Enabled = False
        End If
        WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        TxCode.Focus()
    End Sub
#End Region

    Public Function GetGroupId() As Integer
        GetGroupId = CurID
    End Function

    Private Sub BtCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub

    Private Sub BtSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' A blank or whitespace-only code stops the save and returns focus to the code box.
        If Trim$(TxCode.Text) = "" Then TxCode.Focus() : Exit Sub
        rwGroup("ID") = CurID
        rwGroup("CODE") = TxCode.Text
        If GroupType = GroupKind.ProcPush Then
            ' The name becomes the trimmed codes joined by ", ", in query order; for example, "A1
            ' " and "B2" give "A1, B2".
            Dim dv_tmp As DataView = DM.GetData("select CODE from PROCCODE WHERE ID IN(SELECT IDPROCCODE FROM PROCGRPITEMS WHERE IDPROCGRP=" & CurID.ToString & ")")
            ' If no view comes back, NAME keeps its loaded value.
            If Not dv_tmp Is Nothing Then
                If dv_tmp.Count = 0 Then
                    rwGroup("NAME") = ""
                Else
                    For i As Integer = 0 To dv_tmp.Count - 1
                        If i = 0 Then
                            rwGroup("NAME") = CStr(dv_tmp(i)("CODE")).Trim
                        Else
                            rwGroup("NAME") = CStr(rwGroup("NAME")) & ", " & CStr(dv_tmp(i)("CODE")).Trim
                        End If
                    Next
                End If

            End If

        Else
            rwGroup("NAME") = TxName.Text
        End If

        ' Replacing CurID makes GetGroupId report the saved id once the dialog closes with OK.
        Select Case GroupType
            Case 4
                CurID = DM.PatGroup.SaveRowById(rwGroup, CurID)
            Case 5
                CurID = DM.DiagGroup.SaveRowById(rwGroup, CurID)
            Case 6
                CurID = DM.ProcGroup.SaveRowById(rwGroup, CurID)
            Case GroupKind.ProcPush
                CurID = DM.ProcPush.SaveRowById(rwGroup, CurID)
        End Select
        DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub TxCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxCode.KeyPress
        ' Enter (character 13) moves focus to the next control instead of saving.
        If e.KeyChar = ChrW(13) Then
            Me.SelectNextControl(TxCode, True, True, True, True)
        End If

    End Sub
End Class
