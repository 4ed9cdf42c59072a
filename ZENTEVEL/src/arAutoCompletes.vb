' Holds a bindable list of auto-complete entries. Each entry carries a record id, a trimmed
' shortcut, its full text and a one-line copy of that text for grid display. The list creates
' blank entries for AddNew. When a bound control requests a sort, it sorts in place through
' DatarowsComparer and then raises a Reset so the control reloads. Each entry supports begin,
' cancel and end edit, so a grid can undo changes made to a row.
Imports System.ComponentModel
Imports System.Windows.Forms
Public Class arAutoCompletes
    Inherits BindingList(Of arAutoCompletes.drAutoComplete)
    Private m_Sorted As Boolean = False
    Private m_SortDirection As ListSortDirection
    Private m_SortProperty As PropertyDescriptor
    ''' <summary>
    ''' Called by AddNew, for example when a grid starts its new row. The blank entry is already in
    ''' the list when it is returned.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim AddedAutoComplete As New drAutoComplete
        Me.Add(AddedAutoComplete)
        Return AddedAutoComplete
    End Function

    ''' <summary>
    ''' This is a separate public property, not the base SupportsChangeNotificationCore override.
    ''' </summary>
    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        ' A BindingList built with the parameterless constructor wraps a List(Of T), so the cast
        ' normally succeeds and the sort reorders that inner list directly.
        Dim ItemsList As List(Of drAutoComplete) = TryCast(Me.Items, List(Of drAutoComplete))
        If ItemsList IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            Dim pc As New DatarowsComparer(Of drAutoComplete)(prop, direction)
            ItemsList.Sort(pc)
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        ' Reset is raised in both branches so bound controls redraw every row.
        Me.OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub

    Protected Overrides ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property IsSortedCore() As Boolean
        Get
            Return m_Sorted
        End Get
    End Property

    ''' <summary>
    ''' Only clears the flag; the items stay in their current order.
    ''' </summary>
    Protected Overrides Sub RemoveSortCore()
        m_Sorted = False
    End Sub

    Protected Overrides ReadOnly Property SortDirectionCore() As System.ComponentModel.ListSortDirection
        Get
            Return m_SortDirection
        End Get
    End Property

    Protected Overrides ReadOnly Property SortPropertyCore() As System.ComponentModel.PropertyDescriptor
        Get
            Return m_SortProperty
        End Get
    End Property

    Public Sub New()
        Me.AllowEdit = True
        Me.AllowNew = True
        Me.AllowRemove = True
        Me.RaiseListChangedEvents = True
    End Sub
    Public Sub AddAutoComplete()
        Me.Add(New drAutoComplete)
    End Sub
    Public Sub AddAutoComplete(ByVal rw As DataRow, ByVal sText As String)
        Me.Add(New drAutoComplete(rw, sText))
    End Sub
    ''' <summary>
    ''' Returns Nothing when the list is empty.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drAutoComplete
        Get
            If Me.Count > 0 Then
                Return Me(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Class drAutoComplete
        Implements IEditableObject
        Private _Id As Integer
        Private _Shortcut As String
        Private _Text, _TextGrid As String
        Private IsEditing As Boolean = False
        Private Old_Id As Integer
        Private Old_Shortcut, Old_Text, Old_TextGrid As String
        Public Sub New()
            Me.Id = 0
            Me.Shortcut = ""
            Me.Text = ""
            Me.TextGrid = ""
        End Sub
        ''' <summary>
        ''' ID and SHORTCUT must not be DBNull, since CType from DBNull throws InvalidCastException.
        ''' </summary>
        Public Sub New(ByVal rw As DataRow, ByVal sText As String)
            Me.Id = CType(rw.Item("ID"), Integer)
            Me.Shortcut = CType(rw.Item("SHORTCUT"), String).Trim
            Me.Text = sText
            ' CR and LF each become a space, so a CR LF pair turns "a" CR LF "b" into "a  b" with
            ' two spaces.
            Me.TextGrid = sText.Replace(vbCr, " ")
            Me.TextGrid = Me.TextGrid.Replace(vbLf, " ")
        End Sub
        Public Property Id() As Integer
            Get
                Return Me._Id
            End Get
            Set(ByVal Value As Integer)
                Me._Id = Value
            End Set
        End Property
        Public Property Shortcut() As String
            Get
                Return Me._Shortcut
            End Get
            Set(ByVal Value As String)
                Me._Shortcut = Value
            End Set
        End Property
        Public Property Text() As String
            Get
                Return Me._Text
            End Get
            Set(ByVal Value As String)
                Me._Text = Value
            End Set
        End Property
        Public Property TextGrid() As String
            Get
                Return Me._TextGrid
            End Get
            Set(ByVal Value As String)
                Me._TextGrid = Value
            End Set
        End Property
        ''' <summary>
        ''' Only the first BeginEdit of an edit saves a snapshot, so repeated calls from a grid keep
        ''' the values CancelEdit must restore.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If IsEditing = False Then
                IsEditing = True
                Me.Old_Id = Me._Id
                Me.Old_Shortcut = Me._Shortcut
                Me.Old_Text = Me._Text
                Me.Old_TextGrid = Me._TextGrid
            End If
        End Sub
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            Me._Id = Me.Old_Id
            Me._Shortcut = Me.Old_Shortcut
            Me._Text = Me.Old_Text
            Me._TextGrid = Me.Old_TextGrid
            IsEditing = False
        End Sub
        ''' <summary>
        ''' Keeps the edited values and clears the flag so the next BeginEdit takes a fresh
        ''' snapshot.
        ''' </summary>
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub
    End Class
End Class
