''' <summary>
''' Developer window of ms(...): shows a data set, table, view, row, grid row or list in a grid.
''' Two data sets are shown one above the other.
''' </summary>
Public Class FrBrowse

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub SetParam(ByVal ds As DataSet)
        SetParam(ds, "")
    End Sub

    ''' <summary>
    ''' Sets the caption and shows only the first table in Grid1. An explicit title wins. Otherwise
    ''' the caption is built from the data set and table names. A null data set, or one with no
    ''' tables, leaves the grid unbound and the label reading "No data".
    ''' </summary>
    Public Sub SetParam(ByVal ds As DataSet, ByVal sTitle As String)
        If sTitle <> "" Then Me.Text = sTitle
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then
            _Show(Grid1, Nothing)
        Else
            If sTitle = "" Then Me.Text = "DataSet: " & ds.DataSetName & " / " & ds.Tables(0).TableName
            _Show(Grid1, ds.Tables(0))
        End If
    End Sub

    ''' <summary>
    ''' The first data set goes to Grid1 under a fixed title. Grid2 is bound directly rather than
    ''' through _Show, so the count label describes Grid1 only. If ds2 is null or empty, Grid2 is
    ''' made visible but keeps whatever source it already had.
    ''' </summary>
    Public Sub SetParam(ByVal ds1 As DataSet, ByVal ds2 As DataSet)
        SetParam(ds1, "DataSet + DataSet")
        ' Grid1 now ends 5px above Grid2's current top. For example, Grid1.Top 5 and Grid2.Top 200
        ' give a height of 190.
        Grid1.Height = Grid2.Top - Grid1.Top - 5
        Grid2.Visible = True
        If Not ds2 Is Nothing AndAlso ds2.Tables.Count > 0 Then Grid2.DataSource = ds2.Tables(0)
    End Sub

    Public Sub SetParam(ByVal ds As bsDbfDataset)
        Me.Text = "bsDbfDataset"
        If ds Is Nothing OrElse ds.FullDataset Is Nothing Then
            _Show(Grid1, Nothing)
        Else
            ' The non-empty title passed here replaces the "bsDbfDataset" caption set above.
            SetParam(ds.FullDataset, "bsDbfDataset: " & ds.FullDataset.Tables(0).TableName)
        End If
    End Sub

    Public Sub SetParam(ByVal dt As DataTable)
        Me.Text = "DataTable: " & If(dt Is Nothing, "", dt.TableName)
        _Show(Grid1, dt)
    End Sub

    Public Sub SetParam(ByVal dv As DataView)
        Me.Text = "DataView"
        If dv Is Nothing Then
            _Show(Grid1, Nothing)
        Else
            ' ToTable copies only the rows the view exposes, in view order, so its filter and sort
            ' carry into the grid.
            _Show(Grid1, dv.ToTable())
        End If
    End Sub

    Public Sub SetParam(ByVal dr As DataRow)
        SetParam(dr, "DataRow")
    End Sub

    ''' <summary>
    ''' A row is shown as one line a column: name, type and value.
    ''' </summary>
    Public Sub SetParam(ByVal dr As DataRow, ByVal sTitle As String)
        Me.Text = sTitle
        Dim dt As DataTable = _NewNameValueTable()
        If Not dr Is Nothing Then
            For Each dc As DataColumn In dr.Table.Columns
                ' A DBNull value prints as an empty string through ToString.
                dt.Rows.Add(dc.ColumnName, dc.DataType.Name, dr(dc).ToString)
            Next
        End If
        _Show(Grid1, dt)
    End Sub

    Public Sub SetParam(ByVal rw As DataGridViewRow)
        Me.Text = "DataGridViewRow"
        Dim dt As DataTable = _NewNameValueTable()
        If Not rw Is Nothing Then
            For Each oCell As DataGridViewCell In rw.Cells
                ' Concatenating with "" turns a Nothing value into an empty string before CStr.
                dt.Rows.Add(oCell.OwningColumn.Name, oCell.ValueType.Name, CStr(oCell.Value & ""))
            Next
        End If
        _Show(Grid1, dt)
    End Sub

    Public Sub SetParam(ByVal ar As ArrayList)
        Me.Text = "ArrayList"
        Dim dt As New DataTable("ARRAYLIST")
        dt.Columns.Add("INDEX", GetType(Integer))
        dt.Columns.Add("TYPE", GetType(String))
        dt.Columns.Add("VALUE", GetType(String))
        If Not ar Is Nothing Then
            For i As Integer = 0 To ar.Count - 1
                ' A null item cannot give its type, so it is listed as "Nothing" with an empty
                ' value.
                If ar(i) Is Nothing Then
                    dt.Rows.Add(i, "Nothing", "")
                Else
                    dt.Rows.Add(i, ar(i).GetType.Name, ar(i).ToString)
                End If
            Next
        End If
        _Show(Grid1, dt)
    End Sub

    Private Function _NewNameValueTable() As DataTable
        Dim dt As New DataTable("DATAROW")
        dt.Columns.Add("COLUMN", GetType(String))
        dt.Columns.Add("TYPE", GetType(String))
        dt.Columns.Add("VALUE", GetType(String))
        Return dt
    End Function

    ''' <summary>
    ''' There is one count label for both grids, and every caller passes Grid1, so it always
    ''' describes the top grid.
    ''' </summary>
    Private Sub _Show(ByVal Grid As DataGridView, ByVal dt As DataTable)
        Grid.DataSource = dt
        If dt Is Nothing Then
            LbCount.Text = "No data"
        Else
            LbCount.Text = "Rows: " & dt.Rows.Count.ToString & ", columns: " & dt.Columns.Count.ToString
        End If
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The space left above the button row is split between the grids. With a 400-high client
        ' and a 25-high button, nHeight is 360. Grid1 then gets 177, Grid2 starts 182 below
        ' Grid1's top, and Grid2 gets 178.
        Dim nHeight As Integer = Me.ClientSize.Height - BtClose.Height - 15
        BtClose.Left = Me.ClientSize.Width - BtClose.Width - 5
        BtClose.Top = Me.ClientSize.Height - BtClose.Height - 5
        LbCount.Top = BtClose.Top
        Grid1.Width = Me.ClientSize.Width - 10
        Grid2.Width = Grid1.Width
        If Grid2.Visible Then
            Grid1.Height = nHeight \ 2 - 3
            Grid2.Top = Grid1.Top + Grid1.Height + 5
            Grid2.Height = nHeight - Grid1.Height - 5
        Else
            ' Grid1 keeps its current top and takes the whole of nHeight.
            Grid1.Height = nHeight
        End If
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

End Class
