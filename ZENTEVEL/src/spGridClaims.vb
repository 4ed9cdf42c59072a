''' <summary>
''' A read-only DataGrid that keeps the whole current row highlighted, fits its columns between
''' per-column minimum and maximum widths, and jumps to a row as the user types. Columns are
''' bsTextColumn or bsBoolColumn styles. They are either added directly through the grid's Add
''' methods or collected first in a bsBrowseInfo and handed to InitializeColumns. Either way they
''' land in the single table style the constructor puts at TableStyles(0). ResizeColumns spreads the
''' available width over that style's columns, and typed letters or digits build a prefix that
''' FindInDataView matches against the sort column of a DataView data source.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> _
Public Class spGridClaims
 Inherits System.Windows.Forms.DataGrid

#Region "Column helpers"

  ''' <summary>
  ''' Holds an ordered set of column wrappers before they are attached to a grid. ci stays Nothing
  ''' until the first AddColumn, so ColumnCount and both indexers raise NullReferenceException on an
  ''' instance with no columns.
  ''' </summary>
  Public Class bsBrowseInfo

    Private ci As iBsGridColumn()

    Default Public ReadOnly Property Columns(ByVal index As Integer) As iBsGridColumn
      Get
        Return ci(index)
      End Get
    End Property

    ''' <summary>
    ''' Uppercases both sides, so the match ignores case: "claimno" finds a column mapped as
    ''' "ClaimNo". The first match wins when names repeat, and Nothing is returned when none match.
    ''' </summary>
    Default Public ReadOnly Property Columns(ByVal columnname As String) As iBsGridColumn
      Get
        Dim index As Integer
        Dim columnindex As Integer = -1

        For index = 0 To ci.Length - 1
          If ci(index).DataGridColumn.MappingName.ToUpper.Equals(columnname.ToUpper) Then
            columnindex = index
            Exit For
          End If
        Next
        If columnindex >= 0 Then
          Return ci(columnindex)
        End If
        Return Nothing
      End Get
    End Property

    Public ReadOnly Property ColumnCount() As Integer
      Get
        Return ci.Length
      End Get
    End Property

    ''' <summary>
    ''' VB array bounds are upper indexes, so ca(ci.Length) has one more slot than ci and
    ''' ci(ci.Length - 1) is that new last slot. On the first call, ReDim ci(0) makes a single slot.
    ''' Each add copies the whole array.
    ''' </summary>
    Public Sub AddColumn(ByRef column As iBsGridColumn)
      If ci Is Nothing Then
        ReDim Me.ci(0)
      Else
        Dim ca(ci.Length) As iBsGridColumn

        Array.Copy(ci, ca, ci.Length)
        ci = ca
      End If
      ci(ci.Length - 1) = column
    End Sub

    ''' <summary>
    ''' Width, MinWidth and MaxWidth are all the same value, so ResizeColumns never stretches or
    ''' shrinks this column.
    ''' </summary>
    Public Function AddTextColumn(ByVal cField As String, ByVal cCaption As String, _
                                  ByVal width As Integer) As iBsGridColumn
      Dim tc As New bsTextColumn

      tc.MappingName = cField
      tc.HeaderText = cCaption
      tc.Width = width
      tc.MaxWidth = width
      tc.MinWidth = width
      tc.ReadOnly = True
      AddColumn(tc)
      Return tc
    End Function

    ''' <summary>
    ''' Starts at minwidth, and ResizeColumns may grow it up to maxwidth.
    ''' </summary>
    Public Function AddTextColumn(ByVal cField As String, ByVal cCaption As String, _
                                  ByVal minwidth As Integer, ByVal maxwidth As Integer) As iBsGridColumn
      Dim tc As New bsTextColumn

      tc.MappingName = cField
      tc.HeaderText = cCaption
      tc.Width = minwidth
      tc.MaxWidth = maxwidth
      tc.MinWidth = minwidth
      tc.ReadOnly = True
      AddColumn(tc)
      Return tc
    End Function

    ''' <summary>
    ''' Same width handling as AddTextColumn, with the check box centred in its cell.
    ''' </summary>
    Public Function AddBoolColumn(ByVal cField As String, ByVal cCaption As String, _
                                  ByVal width As Integer) As iBsGridColumn
      Dim bc As New bsBoolColumn

      bc.MappingName = cField
      bc.HeaderText = cCaption
      bc.Width = width
      bc.MaxWidth = width
      bc.MinWidth = width
      bc.ReadOnly = True
      bc.Alignment = HorizontalAlignment.Center
      AddColumn(bc)
      Return bc
    End Function

    Public Function AddBoolColumn(ByVal cField As String, ByVal cCaption As String, _
                                  ByVal minwidth As Integer, ByVal maxwidth As Integer) As iBsGridColumn
      Dim bc As New bsBoolColumn

      bc.MappingName = cField
      bc.HeaderText = cCaption
      bc.Width = minwidth
      bc.MaxWidth = maxwidth
      bc.MinWidth = minwidth
      bc.ReadOnly = True
      bc.Alignment = HorizontalAlignment.Center
      AddColumn(bc)
      Return bc
    End Function

  End Class

  ''' <summary>
  ''' Common view of both column classes so bsBrowseInfo can store them together. DataGridColumn
  ''' hands back the column itself as the style to add to GridColumnStyles.
  ''' </summary>
  Public Interface iBsGridColumn
    ReadOnly Property DataGridColumn() As DataGridColumnStyle
    Property MinWidth() As Integer
    Property MaxWidth() As Integer
    Property Visible() As Boolean
  End Interface

  ''' <summary>
  ''' These properties are declared Overloads, so they shadow the base members: code holding only a
  ''' DataGridColumnStyle reference reaches the base HeaderText instead. While hidden, the column
  ''' reports 0 for MinWidth and MaxWidth, so ResizeColumns sizes it to 0 pixels.
  ''' </summary>
  Protected Class bsTextColumn
    Inherits DataGridTextBoxColumn
    Implements iBsGridColumn

    Private _maxwidth As Integer = 60
    Private _minwidth As Integer = 60
    Private _visible As Boolean = True
    ''' <summary>
    ''' Keeps the caption so that setting Visible back to True can restore it after hiding has
    ''' blanked MyBase.HeaderText.
    ''' </summary>
    Private _headertext As String
    ''' <summary>
    ''' Row this column last highlighted from Edit; -1 means none yet.
    ''' </summary>
    Private SelectedRow As Integer = -1

    Public Overloads Property HeaderText() As String
      Get
        If _visible Then
          Return MyBase.HeaderText
        Else
          Return ""
        End If
      End Get
      Set(ByVal Value As String)
        _headertext = Value
        MyBase.HeaderText = Value
      End Set
    End Property

    Public Overloads Property MaxWidth() As Integer Implements iBsGridColumn.MaxWidth
      Get
        If _visible Then
          Return _maxwidth
        Else
          Return 0
        End If
      End Get
      Set(ByVal Value As Integer)
        _maxwidth = Value
      End Set
    End Property

    Public Overloads Property MinWidth() As Integer Implements iBsGridColumn.MinWidth
      Get
        If _visible Then
          Return _minwidth
        Else
          Return 0
        End If
      End Get
      Set(ByVal Value As Integer)
        _minwidth = Value
      End Set
    End Property

    ''' <summary>
    ''' Hiding blanks the base header and showing restores the stored caption; the width effect
    ''' comes through the MinWidth and MaxWidth getters.
    ''' </summary>
    Public Overloads Property Visible() As Boolean Implements iBsGridColumn.Visible
      Get
        Return _visible
      End Get
      Set(ByVal Value As Boolean)
        _visible = Value
        If _visible Then
          MyBase.HeaderText = _headertext
        Else
          MyBase.HeaderText = ""
        End If
      End Set
    End Property

    Public ReadOnly Property DataGridColumn() As System.Windows.Forms.DataGridColumnStyle Implements iBsGridColumn.DataGridColumn
      Get
        Return Me
      End Get
    End Property


    'Edit is raised, when a cell goes in edit mode
    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, _
                                ByVal rowNum As Integer, _
                                ByVal bounds As System.Drawing.Rectangle, _
                                ByVal lreadOnly As Boolean, _
                                ByVal instantText As String, _
                                ByVal cellIsVisible As Boolean)
      'Clear old row highlitening
      If SelectedRow <> rowNum Then
        ' The base Edit is never called, so no text box editor opens; a cell entering edit only
        ' moves the row highlight. The old row is unselected only when its index is not negative
        ' and not above the list count.
        If SelectedRow > -1 And SelectedRow < source.List.Count + 1 Then
          Me.DataGridTableStyle.DataGrid.UnSelect(SelectedRow)
        End If
        SelectedRow = rowNum
        Me.DataGridTableStyle.DataGrid.Select(SelectedRow)
      End If
    End Sub

  End Class

  ''' <summary>
  ''' Same width and visibility handling as bsTextColumn, but without an Edit override, so the base
  ''' check box editing stays in place.
  ''' </summary>
  Protected Class bsBoolColumn
    Inherits DataGridBoolColumn
    Implements iBsGridColumn

    Private _maxwidth As Integer = 60
    Private _minwidth As Integer = 60
    Private _visible As Boolean = True
    Private _headertext As String

    Public Overloads Property HeaderText() As String
      Get
        If _visible Then
          Return MyBase.HeaderText
        Else
          Return ""
        End If
      End Get
      Set(ByVal Value As String)
        _headertext = Value
        MyBase.HeaderText = Value
      End Set
    End Property

    Public Overloads Property MaxWidth() As Integer Implements iBsGridColumn.MaxWidth
      Get
        If _visible Then
          Return _maxwidth
        Else
          Return 0
        End If
      End Get
      Set(ByVal Value As Integer)
        _maxwidth = Value
      End Set
    End Property

    Public Overloads Property MinWidth() As Integer Implements iBsGridColumn.MinWidth
      Get
        If _visible Then
          Return _minwidth
        Else
          Return 0
        End If
      End Get
      Set(ByVal Value As Integer)
        _minwidth = Value
      End Set
    End Property

    Public Overloads Property Visible() As Boolean Implements iBsGridColumn.Visible
      Get
        Return _visible
      End Get
      Set(ByVal Value As Boolean)
        _visible = Value
        If _visible Then
          MyBase.HeaderText = _headertext
        Else
          MyBase.HeaderText = ""
        End If
      End Set
    End Property

    Public ReadOnly Property DataGridColumn() As System.Windows.Forms.DataGridColumnStyle Implements iBsGridColumn.DataGridColumn
      Get
        Return Me
      End Get
    End Property

  End Class

#End Region

  ''' <summary>
  ''' Every column method and ResizeColumns read TableStyles(0), so this one style, with row headers
  ''' hidden, has to exist before any column is added.
  ''' </summary>
  Sub New()
    MyBase.New()

    Me.ReadOnly = True
    Dim dgtsTemp As DataGridTableStyle
    dgtsTemp = New DataGridTableStyle
    dgtsTemp.RowHeadersVisible = False
    MyBase.TableStyles.Add(dgtsTemp)

  End Sub

  Private Sub Grid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.CurrentCellChanged
    ' Moving to another cell starts a fresh type-to-find search.
    searchtext = ""
    Me.Select(Me.CurrentCell.RowNumber)
  End Sub

  ''' <summary>
  ''' Click, MouseUp and MouseDown each reselect the current row, so the full-row highlight comes
  ''' back after any mouse interaction.
  ''' </summary>
  Private Sub Grid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
    Me.Select(Me.CurrentCell.RowNumber)
  End Sub

  Private Sub Grid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
    Me.Select(Me.CurrentCell.RowNumber)
  End Sub

  Private Sub Grid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
    Me.Select(Me.CurrentCell.RowNumber)
  End Sub

#Region "Column helpers"

  ''' <summary>
  ''' Appends bi's columns in index order after any columns already present; it does not clear the
  ''' style first.
  ''' </summary>
  Public Sub InitializeColumns(ByRef bi As bsBrowseInfo)
    Dim index As Integer

    With TableStyles(0)
      For index = 0 To bi.ColumnCount - 1
        .GridColumnStyles.Add(bi.Columns(index).DataGridColumn)
      Next
    End With
  End Sub

  ''' <summary>
  ''' Accepts any column style. ResizeColumns treats a style that is neither bsTextColumn nor
  ''' bsBoolColumn as fixed at its current Width.
  ''' </summary>
  Public Sub AddColumn(ByRef oColumnStyle As DataGridColumnStyle)
    With TableStyles(0)
      .GridColumnStyles.Add(oColumnStyle)
    End With
  End Sub

  ''' <summary>
  ''' Mirrors bsBrowseInfo.AddTextColumn but adds the style straight into TableStyles(0) and returns
  ''' nothing.
  ''' </summary>
  Public Sub AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal width As Integer)
    Dim cColumnstyle As New bsTextColumn

    cColumnstyle.MappingName = cField
    cColumnstyle.HeaderText = cCaption
    cColumnstyle.Width = width
    cColumnstyle.MaxWidth = width
    cColumnstyle.MinWidth = width
    cColumnstyle.ReadOnly = True
    With TableStyles(0)
      .GridColumnStyles.Add(cColumnstyle)
    End With
  End Sub

  Public Sub AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer)
    Dim cColumnstyle As New bsTextColumn

    cColumnstyle.MappingName = cField
    cColumnstyle.HeaderText = cCaption
    cColumnstyle.Width = minwidth
    cColumnstyle.MaxWidth = maxwidth
    cColumnstyle.MinWidth = minwidth
    cColumnstyle.ReadOnly = True
    With TableStyles(0)
      .GridColumnStyles.Add(cColumnstyle)
    End With
  End Sub

  Public Sub AddBoolColumn(ByVal cField As String, ByVal cCaption As String, ByVal width As Integer)
    Dim cColumnstyle As New bsBoolColumn

    cColumnstyle.MappingName = cField
    cColumnstyle.HeaderText = cCaption
    cColumnstyle.Width = width
    cColumnstyle.MaxWidth = width
    cColumnstyle.MinWidth = width
    cColumnstyle.ReadOnly = True
    cColumnstyle.Alignment = HorizontalAlignment.Center
    With TableStyles(0)
      .GridColumnStyles.Add(cColumnstyle)
    End With
  End Sub

  Public Sub AddBoolColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer)
    Dim cColumnstyle As New bsBoolColumn

    cColumnstyle.MappingName = cField
    cColumnstyle.HeaderText = cCaption
    cColumnstyle.Width = minwidth
    cColumnstyle.MaxWidth = maxwidth
    cColumnstyle.MinWidth = minwidth
    cColumnstyle.ReadOnly = True
    cColumnstyle.Alignment = HorizontalAlignment.Center
    With TableStyles(0)
      .GridColumnStyles.Add(cColumnstyle)
    End With
  End Sub

  ''' <summary>
  ''' Sums every column's minimum and maximum and picks one of three cases. If the space is at most
  ''' the minimum sum, all bs columns go to MinWidth. If it is at least the maximum sum, they go to
  ''' MaxWidth. Otherwise each column is stretched proportionally between its two limits.
  ''' </summary>
  Public Sub ResizeColumns()
    Dim column As DataGridColumnStyle
    Dim mindwithsum As Integer
    Dim maxwidthsum As Integer
    Dim availablewidth As Integer
    Dim gtStyle As DataGridTableStyle

    ' The available width is the grid Width, less the vertical scroll bar width when that bar is
    ' visible, less the child control count, plus 2.
    If Me.VertScrollBar Is Nothing Then
      availablewidth = Me.Width - Me.Controls.Count + 2
    Else
      If Me.VertScrollBar.Visible Then
        availablewidth = Me.Width - SystemInformation.VerticalScrollBarWidth - Me.Controls.Count + 2
      Else
        availablewidth = Me.Width - Me.Controls.Count + 2
      End If
    End If
    ' Layout stays suspended until ResumeLayout(True), so the many width assignments are laid out
    ' once at the end.
    Me.SuspendLayout()
    mindwithsum = 0
    maxwidthsum = 0
    gtStyle = TableStyles(0)
    For Each column In gtStyle.GridColumnStyles
      If TypeOf column Is bsTextColumn Then
        mindwithsum = mindwithsum + CType(column, bsTextColumn).MinWidth
        maxwidthsum = maxwidthsum + CType(column, bsTextColumn).MaxWidth
      Else
        If TypeOf column Is bsBoolColumn Then
          mindwithsum = mindwithsum + CType(column, bsBoolColumn).MinWidth
          maxwidthsum = maxwidthsum + CType(column, bsBoolColumn).MaxWidth
        Else
          mindwithsum = mindwithsum + column.Width
          maxwidthsum = maxwidthsum + column.Width
        End If
      End If
    Next
    ' In this case and the next, columns of other types keep their current Width.
    If availablewidth <= mindwithsum Then
      For Each column In gtStyle.GridColumnStyles
        If TypeOf column Is bsTextColumn Then
          column.Width = CType(column, bsTextColumn).MinWidth
        Else
          If TypeOf column Is bsBoolColumn Then
            column.Width = CType(column, bsBoolColumn).MinWidth
          End If
        End If
      Next
    Else
      If availablewidth >= maxwidthsum Then
        For Each column In gtStyle.GridColumnStyles
          If TypeOf column Is bsTextColumn Then
            column.Width = CType(column, bsTextColumn).MaxWidth
          Else
            If TypeOf column Is bsBoolColumn Then
              column.Width = CType(column, bsBoolColumn).MaxWidth
            End If
          End If
        Next

      Else
        Dim actualwidthsum As Integer = 0
        ' This branch runs only when mindwithsum < availablewidth < maxwidthsum, so the divisor is
        ' positive and ratio lies between 0 and 1. For example, with 300 available, a minimum sum
        ' of 200 and a maximum sum of 400, ratio is 0.5, and a column with limits 60 and 160 gets
        ' 60 + Floor(100 * 0.5) = 110.
        Dim ratio As Single = CSng(availablewidth - mindwithsum) / CSng(maxwidthsum - mindwithsum)
        Dim mind As Integer
        Dim maxw As Integer
        For Each column In gtStyle.GridColumnStyles
          If TypeOf column Is bsTextColumn Then
            With CType(column, bsTextColumn)
              mind = .MinWidth
              maxw = .MaxWidth
            End With
          Else
            If TypeOf column Is bsBoolColumn Then
              With CType(column, bsBoolColumn)
                mind = .MinWidth
                maxw = .MaxWidth
              End With
            Else
              mind = column.Width
              maxw = column.Width
            End If
          End If
          column.Width = mind + CInt(Math.Floor((maxw - mind) * ratio))
          actualwidthsum = actualwidthsum + column.Width
        Next
        ' Flooring can lose up to one pixel per column. Each pass over the columns gives one pixel
        ' to every column still below its maximum until residual reaches 0; if flooring lost 2
        ' pixels, the first two such columns gain one each. Because the total is still below
        ' maxwidthsum, some column always has room, and Exit While leaves both loops.
        Dim residual As Integer = availablewidth - actualwidthsum
        While True
          For Each column In gtStyle.GridColumnStyles
            If residual <= 0 Then
              Exit While
            Else
              If TypeOf column Is bsTextColumn Then
                maxw = CType(column, bsTextColumn).MaxWidth
              Else
                If TypeOf column Is bsBoolColumn Then
                  maxw = CType(column, bsBoolColumn).MaxWidth
                Else
                  maxw = column.Width
                End If
              End If
              If column.Width < maxw Then
                column.Width = column.Width + 1
                residual = residual - 1
              End If
            End If
          Next
        End While
      End If
    End If
    Me.ResumeLayout(True)

  End Sub

#End Region

#Region "Search on the grid"

  ''' <summary>
  ''' searchtext is the prefix typed so far. searchtime is the moment of the last key and drives the
  ''' 3 second reset.
  ''' </summary>
  Private searchtext As String = ""
  Private searchtime As DateTime = DateTime.Now

  ''' <summary>
  ''' Returns the view index of the first row whose primary sort column starts with text, ignoring
  ''' case. It returns -1 when DataSource is not a DataView, the view is empty or unsorted, the sort
  ''' column is not found, or that column is not a String. The scan is linear even though the view
  ''' is sorted.
  ''' </summary>
  Private Function FindInDataView(ByRef text As String) As Integer
    Dim index As Integer
    Dim column As Data.DataColumn
    Dim row As Data.DataRow
    Dim columnindex As Integer = -1
    Dim columntype As Type
    Dim value As String
    Dim view As Data.DataView
    Dim ri As Integer

    If TypeOf Me.DataSource Is Data.DataView Then
      view = CType(Me.DataSource, Data.DataView)
    Else
      Return -1
    End If

    If view.Count <= 0 Then Return -1
    If view.Sort = "" Then Return -1
    columnindex = -1
    For index = 0 To view.Table.Columns.Count - 1
      column = view.Table.Columns(index)
      ' Sort must begin with the bracketed column name. "[Name] DESC" matches column Name, but
      ' "Name DESC" without brackets does not, so the result is -1.
      If view.Sort.ToUpper.StartsWith("[" + column.ColumnName.ToUpper + "]") Then
        columnindex = index
        Exit For
      End If
    Next
    If columnindex = -1 Then Return -1

    columntype = view.Table.Columns(columnindex).DataType
    If columntype.FullName = "System.String" Then
      ' ok
    Else
      Return -1
    End If

    ri = -1
    ' An empty prefix, which Backspace can produce, selects the first row.
    If text.Length = 0 Then
      ri = 0
    Else
      For index = 0 To view.Count - 1
        row = view(index).Row
        ' A DBNull cell converts to an empty string, so it matches only an empty prefix.
        value = row.Item(columnindex).ToString.ToUpper
        If value.StartsWith(text.ToUpper) Then
          ri = index
          Exit For
        End If
      Next
    End If
    Return ri
  End Function

  ''' <summary>
  ''' Letters, digits and Backspace are reported as handled, even when no row matches. Any other
  ''' character returns False without reaching the base handler.
  ''' </summary>
  Protected Overrides Function ProcessDialogChar(ByVal charCode As Char) As Boolean
    Dim view As Data.DataView

    If TypeOf Me.DataSource Is Data.DataView Then
      view = CType(Me.DataSource, Data.DataView)
    Else
      Return False
    End If

    Dim thisTime As DateTime = DateTime.Now
    ' Keys typed within 3000 ms of each other extend the prefix: "S" then "M" searches "SM". After
    ' a longer pause, the old prefix is dropped and the new key starts over.
    If thisTime.Subtract(Me.searchtime).TotalMilliseconds > 3000 Then
      searchtext = ""
    End If
    Me.searchtime = thisTime
    Dim newText As String = ""
    Dim search As Boolean = False
    ProcessDialogChar = False
    If Char.IsLetterOrDigit(charCode) Then
      newText = Me.searchtext & charCode
      search = True
    ElseIf Asc(charCode) = System.Windows.Forms.Keys.Back Then
      If Me.searchtext.Length > 0 Then
        newText = Me.searchtext.Substring(0, Me.searchtext.Length - 1)
      Else
        newText = ""
      End If
      search = True
    Else
      search = False
    End If
    If search Then
      Dim index As Integer = Me.FindInDataView(newText)
      ' searchtext changes only on a match, so a character that matches nothing is dropped and the
      ' last matching prefix is kept.
      If index >= 0 Then
        ' Setting CurrentRowIndex can raise CurrentCellChanged, whose handler clears searchtext,
        ' which is why the new prefix is stored only after the move.
        Me.UnSelect(MyBase.CurrentRowIndex())
        MyBase.CurrentRowIndex = index
        Me.Select(index)
        Me.searchtext = newText
      End If
      ProcessDialogChar = True
    End If
  End Function

#End Region

End Class
