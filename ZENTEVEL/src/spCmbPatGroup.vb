' Lists patient groups from DM.PatGroup by code and name, reloads on that dataset's DataChanged
' event, and adds new groups through an edit dialog. The handler attached in Initialize is
' detached on Disposed, both only when DM exists. The class also passes a last-selected key to the
' base class and sets the label text for an all-groups entry.
Imports System.ComponentModel

Public Class spCmbPatGroup
    Inherits bsCombo

    Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Initialize()
        Name = ""
        Me.Width = 60
        MyBase.DropDownWidth = 320
        MyBase.MaxLength = 5
        FirstColumnWidth = 60
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        cIdColumn = "ID"
        cCodeColumn = "CODE"
        cNameColumn = "NAME"
        cSort = "[CODE]"
        ' Among these combos only this one assigns nLastSelectedID, using the patient-group key
        ' from UserData.TYPE.
        nLastSelectedID = UserData.TYPE.LASTSELECTED_PATGROUP

        If Not DM Is Nothing Then
            AddHandler DM.PatGroup.DataChanged, AddressOf PatGroupChanged
        End If
        AllowAddItem = True
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True

        AllProvidersString = "All Groups"
    End Sub
    
    Protected Overrides Function LoadData() As DataView

        Return DM.PatGroup.GetDataView()
    End Function


    Public Sub PatGroupChanged(ByVal type As bsDbfDataset.DataChangeType, ByVal rowid As Integer)
        ReloadData()
    End Sub

    ''' <summary>
    ''' On OK the new group's ID is read and the list is reloaded at once, so the returned ID is
    ''' already present when the base looks for it. Cancel returns -1. The form is disposed either
    ''' way.
    ''' </summary>
    Protected Overrides Function OnAddItemSelected() As Integer
        Dim form As New FrPatGroupEdit(0, 4)
        Dim nGroupId As Integer
        If form.ShowDialog() = DialogResult.OK Then
            nGroupId = form.GetGroupId()
            ReloadData()
        Else
            nGroupId = -1
        End If
        form.Dispose()
        Return nGroupId
    End Function

    <Browsable(True), DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Shadows ReadOnly Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
    End Property

    <DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property

    Private Sub spCmbPatGroup_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not DM Is Nothing Then RemoveHandler DM.PatGroup.DataChanged, AddressOf PatGroupChanged
    End Sub

End Class
