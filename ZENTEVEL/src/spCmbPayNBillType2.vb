' Provides a fixed list of six entries (Primary, Secondary, Tertiary, Independent, Patient and
' Lawyer), keyed by ZENTEVEL constants and shown by name. LoadData builds a new in-memory table on
' each call. Initialize sorts it on ORDER, so the list keeps the sequence written here regardless
' of the constants' values. No dataset or change event is involved.
Imports System.ComponentModel

Public Class spCmbPayNBillType2
    Inherits bsCombo

    Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Initialize()
        Name = "CmPayNBillType2"
        Me.Width = 80
        MyBase.DropDownWidth = 150
        MyBase.MaxLength = 2
        FirstColumnWidth = 10

        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        cIdColumn = "ID"
        cCodeColumn = "NAME"
        cNameColumn = ""
        ' ORDER is text. The single digits "1" to "6" sort correctly, but a later key "10" would
        ' land between "1" and "2". spCmbPayNBillType continues with "A" after "9" for this
        ' reason.
        cSort = "[ORDER]"

        AllowAddItem = False
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        Dim m_Table As New DataTable
        Dim row As DataRow

        m_Table.Columns.Add("ID")
        m_Table.Columns.Add("ORDER")
        m_Table.Columns.Add("NAME")

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_PRIMARY_1
        row.Item("ORDER") = "1"
        row.Item("NAME") = "Primary"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_SECONDARY_2
        row.Item("ORDER") = "2"
        row.Item("NAME") = "Secondary"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        ' Position comes from ORDER, so Tertiary and Independent appear before Patient and Lawyer
        ' whatever the constant values are.
        row.Item("ID") = ZENTEVEL.CN_TERTIARY_6
        row.Item("ORDER") = "3"
        row.Item("NAME") = "Tertiary"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_INDEPENDENT_7
        row.Item("ORDER") = "4"
        row.Item("NAME") = "Independent"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_PATIENT_3
        row.Item("ORDER") = "5"
        row.Item("NAME") = "Patient"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_LAWYER_4
        row.Item("ORDER") = "6"
        row.Item("NAME") = "Lawyer"
        m_Table.Rows.Add(row)

        row = Nothing
        Return New DataView(m_Table)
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

    <Browsable(True), DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownWidth() As Integer
        Get
            Return MyBase.DropDownWidth
        End Get
    End Property
End Class
