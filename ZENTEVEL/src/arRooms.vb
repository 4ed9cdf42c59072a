' Holds the room list used for binding, filled from DataRows. Sorting works through the
' BindingList overrides and DatarowsComparer. Lookups, refreshes and removals are keyed on Id, and
' each drRoom keeps a snapshot of its fields during an edit so a cancelled grid edit can roll
' back.
Imports System.ComponentModel

Public Class arRooms
    Inherits System.ComponentModel.BindingList(Of drRoom)

#Region "Sortable BindingList"

    ' Indicates whether the list is is currently sorted.
    Private m_Sorted As Boolean = False

    ' Stores the ListSortDirection.
    Private m_SortDirection As ListSortDirection

    ' Stores the PropertyDescriptor that is used by sorting.
    Private m_SortProperty As PropertyDescriptor

    ' Overrides the base implementation.
    Protected Overrides Function AddNewCore() As Object
        ' The base AddNew calls this. The blank room goes in through Add, so bound views are
        ' notified, and the same instance is returned for the caller to fill.
        Dim NewItem As New drRoom

        Me.Add(NewItem)
        Return NewItem
    End Function


    ''' <summary>
    ''' Not an override of SupportsChangeNotificationCore, just a public property that always
    ''' returns True.
    ''' </summary>
    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ' Overrides the base implementation.
    Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
        ' The inner list is a List(Of drRoom) when the parameterless BindingList constructor was
        ' used. If the cast fails, the list is marked unsorted and left as it is.
        Dim listRef As List(Of drRoom) = TryCast(Items, List(Of drRoom))

        If listRef Is Nothing Then
            m_Sorted = False
        Else
            m_SortDirection = direction
            m_SortProperty = prop

            Dim pc As New DatarowsComparer(Of drRoom)(prop, direction)
            listRef.Sort(pc)
            m_Sorted = True
        End If

        ' The inner-list sort raises no item events, so a Reset is raised to make bound controls
        ' reload, even when no sort happened.
        Me.OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub

    ' Overrides the base implementation.
    Protected Overrides ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ' Overrides the base implementation.
    Protected Overrides ReadOnly Property IsSortedCore() As Boolean
        Get
            Return m_Sorted
        End Get
    End Property

    ' Overrides the base implementation.
    Protected Overrides Sub RemoveSortCore()
        ' Clears only the flag. The current order stays.
        m_Sorted = False
    End Sub

    ' Overrides the base implementation.
    Protected Overrides ReadOnly Property SortDirectionCore() As ListSortDirection
        Get
            Return m_SortDirection
        End Get
    End Property

    ' Overrides the base implementation.
    Protected Overrides ReadOnly Property SortPropertyCore() As PropertyDescriptor
        Get
            Return m_SortProperty
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Enables editing, adding, removing and change events so grids bound to the list can do all
    ''' four.
    ''' </summary>
    Public Sub New()
        Me.AllowEdit = True
        Me.AllowNew = True
        Me.AllowRemove = True
        Me.RaiseListChangedEvents = True
    End Sub


    Public Sub AddRoom()
        Me.Add(New drRoom)
    End Sub


    ''' <summary>
    ''' Rooms added this way go through Add, so bound views receive ItemAdded.
    ''' </summary>
    Public Sub AddRoom(ByVal rw As DataRow)
        Me.Add(New drRoom(rw))
    End Sub

    ''' <summary>
    ''' Returns the last room, or Nothing when the list is empty.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drRoom
        Get
            If Me.Count > 0 Then
                Return Me.Item(Me.Count - 1)
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Raises ItemChanged for the first room with this Id so bound controls redraw it. When no Id
    ''' matches, nothing happens.
    ''' </summary>
    Public Sub RefreshItem(ByVal nId As Integer)
        Dim i As Integer

        For i = 0 To Me.Count - 1
            If Me.Item(i).Id = nId Then
                Me.ResetItem(i)
                Return
            End If
        Next
    End Sub
    Public Function RemoveById(ByVal nId As Integer) As Boolean
        Dim i As Integer

        ' Walking backward keeps the indexes still to be visited valid after a RemoveAt, so every
        ' match is removed. For example, Ids [3,5,3] with nId 3 remove index 2, keep index 1 and
        ' remove index 0, leaving [5]. The function returns True whether or not anything matched.
        For i = Me.Count - 1 To 0 Step -1
            If Me.Item(i).Id = nId Then Me.RemoveAt(i)
        Next
        Return True
    End Function

    Public Function FindById(ByVal nId As Integer, ByVal IsRetNew As Boolean) As drRoom
        Dim i As Integer

        ' Id 0 is never searched for, so a blank room with Id 0 that is in the list cannot be
        ' found here. The new drRoom returned in this case and in the not-found case is not added
        ' to the list.
        If nId = 0 Then
            If IsRetNew Then
                Return New drRoom
            Else
                Return Nothing
            End If
        End If

        For i = 0 To Me.Count - 1
            If Me.Item(i).Id = nId Then Return Me.Item(i)
        Next

        If IsRetNew Then
            Return New drRoom
        Else
            Return Nothing
        End If
    End Function


    Public Class drRoom
        Implements IEditableObject

        Public Sub New()
            Me.Id = 0
            Me.Code = ""
            Me.Name = ""
            Me.IsProvider = False
            Me.IsRoom = True
        End Sub
        ''' <summary>
        ''' Reads columns ID, CODE, NAME, PROVIDER and ROOM. A DBNull in any of them makes the CInt,
        ''' CStr or CBool conversion throw. Code and name are trimmed, the two flags are not.
        ''' </summary>
        Public Sub New(ByVal rw As DataRow)
            Me.Id = CInt(rw.Item("ID"))
            Me.Code = CStr(rw.Item("CODE")).Trim
            Me.Name = CStr(rw.Item("NAME")).Trim
            Me.IsProvider = CBool(rw.Item("PROVIDER"))
            Me.IsRoom = CBool(rw.Item("ROOM"))
        End Sub

        Private _Id As Integer
        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal Value As Integer)
                _Id = Value
            End Set
        End Property
        Private _Code As String
        Public Property Code() As String
            Get
                Return _Code
            End Get
            Set(ByVal Value As String)
                _Code = Value
            End Set
        End Property
        Private _Name As String
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal Value As String)
                _Name = Value
            End Set
        End Property
        Private _IsProvider As Boolean
        Public Property IsProvider() As Boolean
            Get
                Return _IsProvider
            End Get
            Set(ByVal Value As Boolean)
                _IsProvider = Value
            End Set
        End Property
        Private _IsRoom As Boolean
        Public Property IsRoom() As Boolean
            Get
                Return _IsRoom
            End Get
            Set(ByVal Value As Boolean)
                _IsRoom = Value
            End Set
        End Property

        Private Old_Id As Integer
        Private Old_Code As String
        Private Old_Name As String
        Private Old_IsProvider As Boolean
        Private Old_IsRoom As Boolean

        Private IsEditing As Boolean = False
        ''' <summary>
        ''' A repeated BeginEdit keeps the first snapshot. CancelEdit restores it only while an edit
        ''' is open, and EndEdit just closes the edit.
        ''' </summary>
        Public Sub BeginEdit() Implements IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Me.Old_Id = _Id
                Me.Old_Code = _Code
                Me.Old_Name = _Name
                Me.Old_IsProvider = _IsProvider
                Me.Old_IsRoom = _IsRoom
            End If
        End Sub

        Public Sub CancelEdit() Implements IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Me.Old_Id
            _Code = Me.Old_Code
            _Name = Me.Old_Name
            _IsProvider = Me.Old_IsProvider
            _IsRoom = Me.Old_IsRoom
            IsEditing = False
        End Sub

        Public Sub EndEdit() Implements IEditableObject.EndEdit
            IsEditing = False
        End Sub
    End Class
End Class
