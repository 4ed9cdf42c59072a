' Lists pay types read from the PAYTYPE table by name, reloads when DM.PayType raises DataChanged,
' and lets the user add a pay type through a dialog. Initialize returns at once when DM is
' Nothing, leaving every setting at the base defaults and attaching no handler. The Disposed
' handler repeats that test before detaching.
Imports System.ComponentModel

Public Class spCmbPayNBillType3
    Inherits bsCombo
    Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Initialize()
        ' Everything below depends on this check, not just the AddHandler, so leaving early also
        ' skips the sizes, the column mapping and the flags.
        If DM Is Nothing Then Return
        Me.Width = 80
        MyBase.DropDownWidth = 150
        MyBase.MaxLength = 2
        FirstColumnWidth = 10

        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        cIdColumn = "ID"
        cCodeColumn = "NAME"
        cNameColumn = ""
        cSort = "[NAME]"
        AllowEmptyValue = False

        AddHandler DM.PayType.DataChanged, AddressOf PayTypeChanged

        AllowAddItem = True
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        Return DM.GetData("select ID, NAME from PAYTYPE order by NAME")
    End Function

    Public Sub PayTypeChanged(ByVal type As bsDbfDataset.DataChangeType, ByVal rowid As Integer)
        ReloadData()
    End Sub

    ''' <summary>
    ''' On OK the new ID comes from the dialog's nNewID, and the list is reloaded before that ID is
    ''' returned so the new entry is there to select. Cancel returns -1. The dialog is disposed
    ''' either way.
    ''' </summary>
    Protected Overrides Function OnAddItemSelected() As Integer
        Dim frm As New FrAddPayType
        Dim nid As Integer
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            nid = frm.nNewID
            ReloadData()
        Else
            nid = -1
        End If
        frm.Dispose()
        Return nid
    End Function

    <Browsable(True), DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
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

    Private Sub spCmbPayNBillType3_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not DM Is Nothing Then RemoveHandler DM.PayType.DataChanged, AddressOf PayTypeChanged
    End Sub

End Class
