' Lists Medicare entries from DM.Medicare, showing CODE with RECEIVER beside it and sorted by
' code. The list is rebuilt whenever that dataset reports a change. The DataChanged subscription
' is made in Initialize and removed in the Disposed handler, each only when DM exists, so the two
' must stay paired.
Imports System.ComponentModel

Public Class spCmbMedicare
    Inherits bsCombo

    Sub New()
        MyBase.New()

    End Sub

    Protected Overrides Sub Initialize()
        Name = "CmMedicare"
        Me.Width = 50
        MyBase.DropDownWidth = 260
        MyBase.MaxLength = 5
        FirstColumnWidth = 50
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        cIdColumn = "ID"
        cCodeColumn = "CODE"
        cNameColumn = "RECEIVER"
        cSort = "[CODE]"

        ' DM can be Nothing here. The matching RemoveHandler in the Disposed handler uses the same
        ' test, so add and remove stay symmetric.
        If Not DM Is Nothing Then
            AddHandler DM.Medicare.DataChanged, AddressOf MedicareChanged
        End If

        AllowAddItem = True
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        Return DM.Medicare.GetDataView()
    End Function

    ''' <summary>
    ''' Whatever change type and row id arrive, the whole list is rebuilt through ReloadData.
    ''' </summary>
    Public Sub MedicareChanged(ByVal type As bsDbfDataset.DataChangeType, ByVal rowid As Integer)
        ReloadData()
    End Sub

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

    ''' <summary>
    ''' Without this removal, DM.Medicare would keep a reference to the disposed control and still
    ''' call MedicareChanged on it.
    ''' </summary>
    Private Sub spCmbMedicare_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not DM Is Nothing Then RemoveHandler DM.Medicare.DataChanged, AddressOf MedicareChanged
    End Sub

End Class
