' Edits the list of up to six procedure codes belonging to one group, identified by the id passed
' to the constructor. The constructor stores that id and then loads the group's items into six
' selectors in row order, with zero marking an empty slot. Clicking the close button rewrites the
' group: its existing item rows are deleted, one row is inserted for each non-zero selector, and
' the form then reports OK.
Imports ZENTEVEL.Main
Public Class FrSelectPushProcs
    Inherits ZENTEVEL.bsFormRf

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' IdPush is assigned before FormNew runs because LoadData builds its query from it.
    ''' </summary>
    Public Sub New(ByVal PushId As Integer)

        Me.IdPush = PushId
        DM.IsContainPushGroup = False

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.FormNew()
    End Sub

#Region " Variables "
    ''' <summary>
    ''' Group id used in every query; it stays 0 with the parameterless constructor, which also
    ''' skips loading.
    ''' </summary>
    Private IdPush As Integer = 0

    Private dvProcedures As DataView
#End Region

#Region " Mehods "
    ''' <summary>
    ''' All six selectors are reset to 0 before loading so slots without a matching row stay empty;
    ''' a group with two items leaves selectors 3 to 6 at 0.
    ''' </summary>
    Private Sub FormNew()
        WaitShow()

        Me.SetSize(216, 300, 216, 300)
        Me.CmProcCode1.Value = 0
        Me.CmProcCode2.Value = 0
        Me.CmProcCode3.Value = 0
        Me.CmProcCode4.Value = 0
        Me.CmProcCode5.Value = 0
        Me.CmProcCode6.Value = 0

        Me.LoadData()

        WaitDelete()
    End Sub

    Private Sub LoadData()

        ' Ordering by the item ID fixes which row lands in which selector, so the same group
        ' always fills the slots in the same order.
        dvProcedures = DM.GetData("select PROCGRPITEMS.ID, PROCGRPITEMS.IDPROCCODE from PROCCODE JOIN PROCGRPITEMS ON PROCCODE.ID = PROCGRPITEMS.IDPROCCODE WHERE IDPROCGRP=" + Me.IdPush.ToString + " ORDER BY PROCGRPITEMS.ID")

        ' Each nested check needs one more row than the previous one; rows beyond the sixth are
        ' not shown, so with eight rows only the first six reach the selectors.
        If Not dvProcedures Is Nothing AndAlso dvProcedures.Count > 0 Then
            Me.CmProcCode1.Value = CInt(dvProcedures.Item(0).Item("IDPROCCODE"))
            If dvProcedures.Count > 1 Then
                Me.CmProcCode2.Value = CInt(dvProcedures.Item(1).Item("IDPROCCODE"))
                If dvProcedures.Count > 2 Then
                    Me.CmProcCode3.Value = CInt(dvProcedures.Item(2).Item("IDPROCCODE"))
                    If dvProcedures.Count > 3 Then
                        Me.CmProcCode4.Value = CInt(dvProcedures.Item(3).Item("IDPROCCODE"))
                        If dvProcedures.Count > 4 Then
                            Me.CmProcCode5.Value = CInt(dvProcedures.Item(4).Item("IDPROCCODE"))
                            If dvProcedures.Count > 5 Then
                                Me.CmProcCode6.Value = CInt(dvProcedures.Item(5).Item("IDPROCCODE"))
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub SaveData()
        ' Deleting first makes the save a full replacement, so the group ends with exactly the
        ' non-zero selectors, e.g. codes in slots 1 and 4 give two rows.
        DM.Execute("DELETE FROM PROCGRPITEMS WHERE IDPROCGRP=" + Me.IdPush.ToString)
        If Not Me.CmProcCode1.Value = 0 Then
            DM.Execute("INSERT INTO PROCGRPITEMS (ID,IDPROCCODE,IDPROCGRP) VALUES(" + PK.GetNewId.ToString + "," + CStr(Me.CmProcCode1.Value) + "," + Me.IdPush.ToString + ")")
        End If

        If Not Me.CmProcCode2.Value = 0 Then
            DM.Execute("INSERT INTO PROCGRPITEMS (ID,IDPROCCODE,IDPROCGRP) VALUES(" + PK.GetNewId.ToString + "," + CStr(Me.CmProcCode2.Value) + "," + Me.IdPush.ToString + ")")
        End If

        If Not Me.CmProcCode3.Value = 0 Then
            DM.Execute("INSERT INTO PROCGRPITEMS (ID,IDPROCCODE,IDPROCGRP) VALUES(" + PK.GetNewId.ToString + "," + CStr(Me.CmProcCode3.Value) + "," + Me.IdPush.ToString + ")")
        End If

        If Not Me.CmProcCode4.Value = 0 Then
            DM.Execute("INSERT INTO PROCGRPITEMS (ID,IDPROCCODE,IDPROCGRP) VALUES(" + PK.GetNewId.ToString + "," + CStr(Me.CmProcCode4.Value) + "," + Me.IdPush.ToString + ")")
        End If

        If Not Me.CmProcCode5.Value = 0 Then
            DM.Execute("INSERT INTO PROCGRPITEMS (ID,IDPROCCODE,IDPROCGRP) VALUES(" + PK.GetNewId.ToString + "," + CStr(Me.CmProcCode5.Value) + "," + Me.IdPush.ToString + ")")
        End If

        If Not Me.CmProcCode6.Value = 0 Then
            DM.Execute("INSERT INTO PROCGRPITEMS (ID,IDPROCCODE,IDPROCGRP) VALUES(" + PK.GetNewId.ToString + "," + CStr(Me.CmProcCode6.Value) + "," + Me.IdPush.ToString + ")")
        End If

        ' Setting DialogResult closes a modally shown form and tells the caller the save happened.
        Me.DialogResult = DialogResult.OK

    End Sub

#End Region

    ''' <summary>
    ''' The close button is the only path that saves, and the whole save runs while the wait
    ''' indicator is shown.
    ''' </summary>
    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        WaitShow()

        Me.SaveData()

        WaitDelete()
    End Sub

End Class
