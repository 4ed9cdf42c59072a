' Lists ID types: INSUR rows flagged INPHIDTYPE, followed by the entries from DM.InsIdTypes,
' merged into one table sorted by NAME. An ISINSUR column, passed to the base as the fifth column,
' tells the two kinds apart. The add-item entry lets the user flag another insurer through a
' lookup dialog, which then reloads the list.
Imports System.ComponentModel

Public Class spCmbPhysIDType
    Inherits bsCombo

    Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Initialize()
        Name = "spCmbPhysIDType"
        Me.Width = 80
        MyBase.DropDownWidth = 150
        MyBase.MaxLength = 2
        FirstColumnWidth = 115

        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        cIdColumn = "ID"
        cCodeColumn = "NAME"
        cNameColumn = "CODE"
        cColumn5 = "ISINSUR"
        IsColumn5 = True
        cSort = "[NAME]"

        MaxDropDownItems = 50

        AllowAddItem = True
        AllowAllProviders = False
        AllowDefaultItem = False
        AllowEmptyValue = True
    End Sub

    Protected Overrides Function LoadData() As DataView
        Dim inphidtypes As arInsIdTypes
        Dim row As DataRow
        Dim table As DataTable
        Dim dv As DataView
        Dim i As Integer

        ' Insurer rows show the insurer's CODE as NAME and get ten blanks as CODE. This way they
        ' sort by name alongside the other ID types.
        dv = DM.GetData("select ID, space(10) as CODE, CODE as NAME from INSUR where INPHIDTYPE")
        ' The query's own table is extended in place, so rows added below appear in the same view
        ' that is returned.
        table = dv.Table
        table.Columns.Add("ISINSUR")  '0-No, 1-Yes
        For i = 0 To table.Rows.Count - 1
            table.Rows(i).Item("ISINSUR") = 1
        Next

        inphidtypes = DM.InsIdTypes.GetInsIdTypes()

        For i = 0 To inphidtypes.Count - 1
            row = table.NewRow
            row.Item("ID") = inphidtypes(i).Id
            row.Item("NAME") = inphidtypes(i).Name
            row.Item("CODE") = inphidtypes(i).Code
            row.Item("ISINSUR") = 0
            table.Rows.Add(row)
        Next

        Return dv
    End Function

    ''' <summary>
    ''' Rebuilds the whole list on any call, ignoring the change type and row id.
    ''' </summary>
    Public Sub InsurChanged(ByVal type As bsDbfDataset.DataChangeType, ByVal rowid As Integer)
        ReloadData()
    End Sub

    ''' <summary>
    ''' Offers only insurers not yet flagged INPHIDTYPE, sorted by code. On OK the chosen insurer is
    ''' flagged in INSUR and the list is reloaded, so it now appears as an ID type, and its insurer
    ''' ID is returned. Cancel returns -1 and changes nothing.
    ''' </summary>
    Protected Overrides Function OnAddItemSelected() As Integer
        Dim sTitle As String = "Select Insurance to Add"
        Dim dv As DataView
        Dim arInfo As New bsDataGrid.bsBrowseInfo
        Dim form As FrLookUp
        Dim id As Integer
        Dim index As Integer = 0

        arInfo.AddTextColumn("ID", "", 0)
        arInfo.AddTextColumn("CODE", "Code", 60, 120)
        arInfo.AddTextColumn("NAME", "Name", 60, 1000)
        dv = DM.GetData("select ID, CODE, NAME from INSUR where not INPHIDTYPE")
        dv.Sort = "[CODE]"
        form = New FrLookUp(sTitle, dv, arInfo, index)
        If form.ShowDialog() = DialogResult.OK Then
            id = CType(form.SelectedRow("ID"), Integer)
            ' id is an Integer, so the concatenated statement carries only its digits.
            DM.Execute("update INSUR set INPHIDTYPE=.T. where ID=" & id.ToString)
            ReloadData()
        Else
            id = -1
        End If
        form.Dispose()

        Return id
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

End Class
