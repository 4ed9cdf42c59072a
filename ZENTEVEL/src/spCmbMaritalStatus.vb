' Presents marital statuses from DM.Marital as a pick list sorted by name, with an empty choice
' permitted and no add-item entry. The shadowed read-only properties keep the sizes and style set
' in Initialize.
Imports System.ComponentModel

Public Class spCmbMaritalStatus
    Inherits bsCombo

    Sub New()
        MyBase.New()

    End Sub

    Protected Overrides Sub Initialize()
        Name = "CmMaritalStatus"
        Me.Width = 50
        MyBase.DropDownWidth = 170
        MyBase.MaxLength = 20
        FirstColumnWidth = 20

        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        cIdColumn = "ID"
        cCodeColumn = "NAME"
        ' No second column is mapped, so entries are keyed by ID and displayed by NAME alone in
        ' the 20-pixel first column.
        cNameColumn = ""
        cSort = "[NAME]"
        AllowAddItem = False
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True
    End Sub

    ''' <summary>
    ''' Unlike the Medicare and modifier combos, this class subscribes to no DataChanged event, so
    ''' edits to DM.Marital appear only when the base reloads the list.
    ''' </summary>
    Protected Overrides Function LoadData() As DataView
        Return DM.Marital.GetDataView()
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
End Class
