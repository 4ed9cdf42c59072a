' Supplies a fixed list of seven license or identifier types whose IDs, names and codes come from
' the DM.InsTypePB33 constants, not from the database. Initialize sets the inherited bsCombo
' layout and tells it which DataView columns hold the id, the displayed code, the name and the
' sort key. The base class then gets that view from LoadData. The shadowed read-only properties
' expose the fixed settings without letting callers change them through this type.
Imports System.ComponentModel

Public Class spCmbLicenseType
    Inherits bsCombo

    Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Initialize()
        Name = "CmLicenseType"
        Me.Width = 90
        MyBase.DropDownWidth = 150
        MyBase.MaxLength = 2
        FirstColumnWidth = 80
        MyBase.AllowEmptyValue = False
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        ' The code slot is mapped to NAME and the name slot to CODE, so the first, 80-pixel column
        ' shows each entry's name and the second shows its code.
        cIdColumn = "ID"
        cCodeColumn = "NAME"
        cNameColumn = "CODE"
        ' ORDER is zero-padded text, so a string sort keeps the sequence written in LoadData: "01"
        ' through "07". An unpadded "10" would sort before "2".
        cSort = "[ORDER]"

        MaxDropDownItems = 50
    End Sub

    Protected Overrides Function LoadData() As DataView
        ' Columns added by name alone default to String, so ID and ORDER are stored as text. Each
        ' call builds a new table that lives only in the returned view.
        Dim m_Table As New DataTable
        Dim row As DataRow

        m_Table.Columns.Add("ID")
        m_Table.Columns.Add("ORDER")
        m_Table.Columns.Add("NAME")
        m_Table.Columns.Add("CODE")

        row = m_Table.NewRow
        row.Item("ID") = DM.InsTypePB33.IdBlueCross
        row.Item("ORDER") = "01"
        row.Item("NAME") = DM.InsTypePB33.NameBlueCross
        row.Item("CODE") = DM.InsTypePB33.CodeBlueCross
        m_Table.Rows.Add(row)
        row = m_Table.NewRow

        row.Item("ID") = DM.InsTypePB33.IdBlueShield
        row.Item("ORDER") = "02"
        row.Item("NAME") = DM.InsTypePB33.NameBlueShield
        row.Item("CODE") = DM.InsTypePB33.CodeBlueShield
        m_Table.Rows.Add(row)
        row = m_Table.NewRow

        row.Item("ID") = DM.InsTypePB33.IdMedicare
        row.Item("ORDER") = "03"
        row.Item("NAME") = DM.InsTypePB33.NameMedicare
        row.Item("CODE") = DM.InsTypePB33.CodeMedicare
        m_Table.Rows.Add(row)
        row = m_Table.NewRow

        row.Item("ID") = DM.InsTypePB33.IdMedicaid
        row.Item("ORDER") = "04"
        row.Item("NAME") = DM.InsTypePB33.NameMedicaid
        row.Item("CODE") = DM.InsTypePB33.CodeMedicaid
        m_Table.Rows.Add(row)
        row = m_Table.NewRow

        row.Item("ID") = DM.InsTypePB33.IdProviderUPIN
        row.Item("ORDER") = "05"
        row.Item("NAME") = DM.InsTypePB33.NameProviderUPIN
        row.Item("CODE") = DM.InsTypePB33.CodeProviderUPIN
        m_Table.Rows.Add(row)
        row = m_Table.NewRow

        row.Item("ID") = DM.InsTypePB33.IdCommercial
        row.Item("ORDER") = "06"
        row.Item("NAME") = DM.InsTypePB33.NameCommercial
        row.Item("CODE") = DM.InsTypePB33.CodeCommercial
        m_Table.Rows.Add(row)
        row = m_Table.NewRow

        row.Item("ID") = DM.InsTypePB33.IdStateLicense
        row.Item("ORDER") = "07"
        row.Item("NAME") = DM.InsTypePB33.NameStateLicense
        row.Item("CODE") = DM.InsTypePB33.CodeStateLicense
        m_Table.Rows.Add(row)
        row = Nothing


        Return New DataView(m_Table)
    End Function

    ''' <summary>
    ''' Shadows hides the base setter when the control is used through this type, so the
    ''' DropDownList style set in Initialize cannot be changed there. Hidden keeps the designer from
    ''' writing the value into form code, and Browsable(True) still shows it in the property grid. A
    ''' bsCombo reference still reaches the base property.
    ''' </summary>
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

    <Browsable(True), DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property AllowEmptyValue() As Boolean
        Get
            Return MyBase.AllowEmptyValue
        End Get
    End Property

    <DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(True)> _
    Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property
End Class
