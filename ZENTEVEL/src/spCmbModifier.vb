' Lists modifiers from DM.Modifier by code and name, reloads them when that dataset raises
' DataChanged, and lets the user create a new modifier from the add-item entry. The handler is
' attached in Initialize and detached on Disposed, each only when DM is set. The new modifier's ID
' is handed back to the base class, and the hosting form is asked to refresh its own modifier
' data.
Imports System.ComponentModel

Public Class spCmbModifier
    Inherits bsCombo

    Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Initialize()
        Name = "CmModifier"
        Me.Width = 50
        MyBase.DropDownWidth = 200
        MyBase.MaxLength = 4
        FirstColumnWidth = 50
        AllowEmptyValue = True

        cIdColumn = "ID"
        cCodeColumn = "CODE"
        cNameColumn = "NAME"
        cSort = "[CODE]"

        If Not DM Is Nothing Then
            AddHandler DM.Modifier.DataChanged, AddressOf ModifierChanged
        End If

        AllowAddItem = True
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        Return DM.Modifier.GetDataView()
    End Function

    Public Sub ModifierChanged(ByVal type As bsDbfDataset.DataChangeType, ByVal rowid As Integer)
        ReloadData()
    End Sub


    ''' <summary>
    ''' Opens the modifier editor for a new record (id 0). On OK it returns the editor's new ID and,
    ''' if the parent is one of the three known claim or insurance forms, calls that form's
    ''' RefreshDataModifier; any other parent gets no call. Cancel returns -1. Within this class the
    ''' list itself reloads only through ModifierChanged.
    ''' </summary>
    Protected Overrides Function OnAddItemSelected() As Integer
        Dim f As New FrModifierEdit(0)
        Dim nNewID As Integer
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nNewID = f.GetModifierID()

            If TypeOf (Parent) Is FrClaimsEdit6Tran Then
                CType(Parent, FrClaimsEdit6Tran).RefreshDataModifier()
            ElseIf TypeOf (Parent) Is FrClaimsEditTran Then
                CType(Parent, FrClaimsEditTran).RefreshDataModifier()
            ElseIf TypeOf (Parent) Is FrInsuranceOptions Then
                CType(Parent, FrInsuranceOptions).RefreshDataModifier()
            End If
        Else
            nNewID = -1
        End If
        ' The dialog is disposed on both paths, after its ID has been read.
        f.Dispose()
        f = Nothing
        Return nNewID
    End Function

    <DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    <Browsable(True), DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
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

    Private Sub spCmbModifier_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not DM Is Nothing Then RemoveHandler DM.Modifier.DataChanged, AddressOf ModifierChanged
    End Sub

End Class
