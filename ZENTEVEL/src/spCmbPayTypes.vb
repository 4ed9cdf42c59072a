' Builds a pay-type pick list from the entries of a ZENTEVEL.arPMTypes collection, shown by name
' and kept in the collection's own order. Each load rebuilds the table, and no dataset or change
' event is involved.
Imports System.ComponentModel

Public Class spCmbPayTypes
    Inherits bsCombo

    Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Initialize()
        Name = "CmPayTypes"
        Me.Width = 80
        MyBase.DropDownWidth = 150
        MyBase.MaxLength = 2
        FirstColumnWidth = 10

        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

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
        Dim arPMt As ZENTEVEL.arPMTypes
        Dim table As DataTable
        Dim i As Integer
        Dim row As DataRow
        Dim dv As DataView

        table = New DataTable
        arPMt = New ZENTEVEL.arPMTypes()

        table.Columns.Add("ID")
        table.Columns.Add("ORDER")
        table.Columns.Add("NAME")

        ' An empty collection runs the loop zero times and yields an empty view.
        For i = 0 To arPMt.Count - 1
            row = table.NewRow
            row.Item("ID") = arPMt.Item(i).Id
            ' The index is padded to five digits so the text sort on ORDER matches collection
            ' order. Item 2 becomes "00002" and item 10 "00010", which sort correctly where "2"
            ' and "10" would not.
            row.Item("ORDER") = i.ToString("00000")
            row.Item("NAME") = arPMt.Item(i).Name
            table.Rows.Add(row)
        Next

        dv = New DataView(table)
        ' The rows already hold their own ID and NAME values, so clearing the source collection
        ' leaves the returned view intact.
        arPMt.Clear()
        arPMt = Nothing
        Return dv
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
