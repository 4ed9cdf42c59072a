' Offers a fixed list of ten transaction kinds (payment, billed, adjustments and others), each
' keyed by a ZENTEVEL constant and shown by name only. Initialize sorts the view on an ORDER
' column that LoadData fills, so the on-screen sequence comes from ORDER, not from the constants'
' values. No data source is queried and nothing can be added at run time.
Imports System.ComponentModel

Public Class spCmbPayNBillType
    Inherits bsCombo

    Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Initialize()
        Name = "CmPayNBillType"
        Me.Width = 80
        MyBase.DropDownWidth = 150
        MyBase.MaxLength = 2
        FirstColumnWidth = 10
        AllowEmptyValue = False
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        DropDownHeight = 330

        cIdColumn = "ID"
        cCodeColumn = "NAME"
        cNameColumn = ""
        cSort = "[ORDER]"

        AllowAddItem = False
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        Dim m_Table As New DataTable
        Dim row As DataRow

        ' Columns added by name alone are String columns, so ID holds each constant's text form
        ' and ORDER sorts as text.
        m_Table.Columns.Add("ID")
        m_Table.Columns.Add("ORDER")
        m_Table.Columns.Add("NAME")

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_PAYMENT_1
        row.Item("ORDER") = "1"
        row.Item("NAME") = "Payment"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_BILLED_2
        row.Item("ORDER") = "2"
        row.Item("NAME") = "Billed"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_ADJUSTMENTS_3
        row.Item("ORDER") = "3"
        row.Item("NAME") = "Adjustments"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_REFUND_4
        row.Item("ORDER") = "4"
        row.Item("NAME") = "Refund"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_COPAY_5
        row.Item("ORDER") = "5"
        row.Item("NAME") = "Co-Pay"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_DEDUCTIBLE_BILLED_6
        row.Item("ORDER") = "6"
        row.Item("NAME") = "Deductible-Billed"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        ' Display position comes only from ORDER. This entry shows seventh, and Document and
        ' Reassign follow Patient Responsibility. To reorder the list, change ORDER, not the
        ' sequence of rows.
        row.Item("ID") = ZENTEVEL.CN_DEDUCTIBLE_PAYMENT_9
        row.Item("ORDER") = "7"
        row.Item("NAME") = "Deductible-Payment"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_PAT_RESPONSIBILITY_10
        row.Item("ORDER") = "8"
        row.Item("NAME") = "Patient Responsibility"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_DOCUMENT_7
        row.Item("ORDER") = "9"
        row.Item("NAME") = "Document"
        m_Table.Rows.Add(row)

        row = m_Table.NewRow
        row.Item("ID") = ZENTEVEL.CN_REASSIGN_8
        ' After "9" the next key is "A" because digits sort before letters, which keeps Reassign
        ' last. A key of "10" would instead have sorted between "1" and "2".
        row.Item("ORDER") = "A"
        row.Item("NAME") = "Reassign"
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

    <DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(True)> _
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
