''' <summary>
''' Modal lookup dialog that shows a caller-supplied DataView in a grid and reports which row the
''' user picked. A constructor stores the view, column style and start row, then FormNew binds the
''' grid, selects that row and lays out the controls, with RePos repeating the layout on every
''' resize. OK, double-click and Enter set SelectedRowIndex and SelectedRow and close with OK, while
''' Cancel clears both and closes with Cancel. The Add button opens a new-patient editor and, if
''' that succeeds, closes this dialog with Yes instead.
''' </summary>
Public Class FrLookUp
    Inherits bsForm
    ''' <summary>
    ''' Becomes True only after GridInit has bound the grid, so RePos calls ResizeColumns only once
    ''' columns exist.
    ''' </summary>
    Dim IsGridFilled As Boolean = False
    Public IsInsurFilter As Boolean = False
    Public IdInsurFilter As Integer = C_ID_INVALID

    Dim dvData As DataView
    Dim style As bsDataGrid.bsBrowseInfo
    ''' <summary>
    ''' Both selected and scrolled to the top in FormNew, but only when a view was supplied.
    ''' </summary>
    Dim startrowindex As Integer = -1
    Public SelectedRow As DataRow
#Region "overloaded constructors"
    ''' <summary>
    ''' Me.New() must run first so InitializeComponent creates the controls that FormNew then binds
    ''' and positions.
    ''' </summary>
    Public Sub New(ByVal caption As String, ByRef dt As DataView, ByRef st As bsDataGrid.bsBrowseInfo, ByRef rowindex As Integer)
        Me.New()
        dvData = dt
        style = st
        startrowindex = rowindex
        Text = caption
        KeyPreview = True
        FormNew()
    End Sub
    Public Sub New(ByVal caption As String, ByRef dt As DataView, ByRef st As bsDataGrid.bsBrowseInfo, ByRef rowindex As Integer, _
    ByRef nWidth As Integer, ByRef nHeight As Integer, ByVal nMinWidth As Integer, ByVal nMinHeight As Integer)
        Me.New()
        dvData = dt
        style = st
        startrowindex = rowindex
        Text = caption
        KeyPreview = True
        Width = nWidth
        Height = nHeight
        FormNew()
        ' Set after FormNew because FormNew imposes a 290x138 minimum, so the caller's minimum is
        ' the one that stays.
        MinimumSize = New Size(nMinWidth, nMinHeight)
    End Sub
    Public Sub New(ByVal caption As String, ByRef dt As DataView, ByRef st As bsDataGrid.bsBrowseInfo, ByRef rowindex As Integer, _
  ByRef nWidth As Integer, ByRef nHeight As Integer, ByVal nMinWidth As Integer, ByVal nMinHeight As Integer, ByVal lIsInsurFilter As Boolean, ByVal nIdInsurFilter As Integer)
        Me.New()
        dvData = dt
        IsInsurFilter = lIsInsurFilter
        IdInsurFilter = nIdInsurFilter
        style = st
        startrowindex = rowindex
        Text = caption
        KeyPreview = True
        Width = nWidth
        Height = nHeight
        FormNew()
        MinimumSize = New Size(nMinWidth, nMinHeight)
    End Sub
#End Region

    Protected Sub New()

        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' A position in dvData's current sort and filter order, not in the underlying table, and -1
    ''' after Cancel.
    ''' </summary>
    Public SelectedRowIndex As Integer

    Sub FormNew()
        Cursor = Cursors.WaitCursor
        SuspendLayout()
        MinimumSize = New Size(290, 138)

        Left = Left + GetRandPos()
        Top = Top + GetRandPos()

        PcUgol.Image = IC.Ugol

        If LoadData() Then
            GridInit()
            IsGridFilled = True
            RePos()
            Grid1.SelectRow(startrowindex)
            Grid1.TopRowIndex = startrowindex
        End If
        ' An empty view disables OK, but double-click and Enter do not depend on this and check
        ' CurrentRowIndex instead.
        If dvData Is Nothing OrElse dvData.Count < 1 Then BtOk.Enabled = False
        WaitDelete()
        RePos()
        ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    Private Sub RePos()
        SuspendLayout()

        Dim ny, nx As Integer

        ' Bottom row of buttons sits 3 px above the client edge, e.g. height 300 with 23 px
        ' buttons gives ny = 274.
        ny = ClientSize.Height - BtCancel.Height - 3
        nx = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width
        BtAdd.Left = 5
        BtAdd.Top = ny
        ' Places OK just left of Cancel with a 5 px gap, e.g. width 400 and 75 px buttons give OK
        ' at 240 and Cancel at 320.
        BtOk.Left = ClientSize.Width - BtCancel.Width - BtOk.Width - 10
        BtOk.Top = ny

        BtCancel.Left = ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = ny

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' Leaves room for the button row, e.g. 300 - 23 - 11 = 266, so the box ends at 271, 3 px
        ' above the buttons at 274.
        BxGrid.Height = ClientSize.Height - BtCancel.Height - 11
        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        If IsGridFilled Then Grid1.ResizeColumns()

        ResumeLayout(False)
    End Sub


    Protected Function LoadData() As Boolean
        If dvData Is Nothing Then Return False
        Return True
    End Function

    Protected Sub GridInit()
        ' Points the first table style at the bound table's name so the style columns from
        ' InitializeColumns apply to this data.
        Grid1.TableStyles(0).MappingName = dvData.Table.TableName

        Grid1.InitializeColumns(style)
        Grid1.DataSource = dvData
    End Sub

    Private Sub BtCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        SelectedRowIndex = -1
        SelectedRow = Nothing
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        If Grid1.CurrentRowIndex < 0 Then Exit Sub
        SelectedRowIndex = Grid1.CurrentRowIndex
        ' Reading the row through the view keeps the index consistent with what the grid shows
        ' when the view is sorted or filtered.
        SelectedRow = dvData(SelectedRowIndex).Row
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        If Grid1.CurrentRowIndex < 0 Then Exit Sub
        SelectedRowIndex = Grid1.CurrentRowIndex
        SelectedRow = dvData(SelectedRowIndex).Row
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub FrLookUp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' KeyPreview, set in every public constructor, lets the form see Enter before the grid;
        ' Handled stops the key from going any further.
        If e.KeyChar = ChrW(Keys.Enter) Then
            If Grid1.CurrentRowIndex < 0 Then
                e.Handled = True
                Exit Sub
            End If

            SelectedRowIndex = Grid1.CurrentRowIndex
            SelectedRow = dvData(SelectedRowIndex).Row
            DialogResult = System.Windows.Forms.DialogResult.OK
            e.Handled = True
            Close()
        End If
    End Sub

    ''' <summary>
    ''' A successful add returns Yes with SelectedRow left as it was, so callers must handle Yes
    ''' apart from OK, and cancelling the editor keeps the lookup open.
    ''' </summary>
    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Dim dlg As FrPatientEdit

        dlg = New FrPatientEdit(C_NEW, 0)

        If RF.RunModal(dlg) = System.Windows.Forms.DialogResult.OK Then
            DialogResult = System.Windows.Forms.DialogResult.Yes
            Close()
        End If
    End Sub
End Class
