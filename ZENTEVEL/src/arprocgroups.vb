' Provides a bindable, sortable list of procedure groups for data-bound controls, and each
' drProcGroup can roll back an edit. BindingList calls AddNewCore when a control adds a row, and
' it calls the sort overrides when a column asks for an order. The sort state lives in three
' fields that the Core properties read back. Items come from data rows, from blank defaults, or
' from CheckAddGroup, which fetches a missing group's code and name by id; lookup and removal
' match on Id.
Imports System.ComponentModel

Public Class arProcGroups
    Inherits BindingList(Of drProcGroup)

    ''' <summary>
    ''' Runs when a bound control asks for a new row. The blank item (PrintCol 2, not selected) is
    ''' added first so that the control edits the instance already in the list.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim itm As New drProcGroup
        Me.Add(itm)
        Return itm
    End Function

    Private m_Sorted As Boolean = False
    Private m_SortDirection As ListSortDirection
    Private m_SortProperty As PropertyDescriptor

    ''' <summary>
    ''' Optional: supports notifying controls of individual property value changes
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Signals that this sortable list supports change notification.</remarks>
    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Optional: sorting capability 
    ''' </summary>
    ''' <param name="prop"></param>
    ''' <param name="direction"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub ApplySortCore( _
        ByVal prop As PropertyDescriptor, _
        ByVal direction As ListSortDirection)

        ' Items is the BindingList's backing store, and the cast gives the List(Of drProcGroup)
        ' needed for an in-place Sort. If the cast fails, the list is marked unsorted, but a reset
        ' is still raised.
        Dim items As List(Of drProcGroup) = TryCast(Me.Items, List(Of drProcGroup))
        If items IsNot Nothing Then
            ' apply the sort
            m_SortDirection = direction
            m_SortProperty = prop
            Dim comp As New DatarowsComparer(Of drProcGroup)(prop, direction)
            items.Sort(comp)
            m_Sorted = True
        Else
            m_Sorted = False
        End If

        ' tell the listbindingcontrols list has completely changed
        Me.OnListChanged(New System.ComponentModel.ListChangedEventArgs(ListChangedType.Reset, -1))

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
    Protected Overrides Sub RemoveSortCore()
        ' Only the flag is cleared. Items keep the order the last sort gave them, and no
        ' list-changed event is raised.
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
    
    Public Class drProcGroup
        Implements IEditableObject

        Private _Id As Integer
        Private _Code As String
        Private _Name As String
        Private _IsSelected As Boolean
        Private _PrintCol As Integer

        Private Old_Id As Integer
        Private Old_Code As String
        Private Old_Name As String
        Private Old_IsSelected As Boolean
        Private Old_PrintCol As Integer
        Private IsEditing As Boolean = False

        Public Sub New()
            Id = 0
            Code = ""
            Name = ""
            PrintCol = 2
            IsSelected = False
        End Sub

        ''' <summary>
        ''' Reads the ID, CODE, NAME, PRINTCOL and ISSELECTED columns, trims the code and name, and
        ''' passes PRINTCOL through the range check. A DBNull in any of these columns makes the
        ''' conversion throw.
        ''' </summary>
        Public Sub New(ByVal rw As DataRow)
            Id = CInt(rw.Item("ID"))
            Code = CStr(rw.Item("CODE")).Trim
            Name = CStr(rw.Item("NAME")).Trim
            PrintCol = CInt(rw.Item("PRINTCOL"))
            IsSelected = CBool(rw.Item("ISSELECTED"))
        End Sub

        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal Value As Integer)
                _Id = Value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal Value As String)
                _Name = Value
            End Set
        End Property

        Public Property Code() As String
            Get
                Return _Code
            End Get
            Set(ByVal Value As String)
                _Code = Value
            End Set
        End Property

        Public Property IsSelected() As Boolean
            Get
                Return _IsSelected
            End Get
            Set(ByVal Value As Boolean)
                _IsSelected = Value
            End Set
        End Property
        Public Property PrintCol() As Integer
            Get
                Return _PrintCol
            End Get
            Set(ByVal Value As Integer)
                ' Keeps the column within 1 to 3: 0 or 5 both become 2, while 1, 2 and 3 stay as
                ' given.
                If Value > 3 Or Value < 1 Then Value = 2
                _PrintCol = Value
            End Set
        End Property

        Public Sub BeginEdit() Implements IEditableObject.BeginEdit
            ' save values in case of cancel
            If Not IsEditing Then
                IsEditing = True
                Old_Id = _Id
                Old_Code = _Code
                Old_Name = _Name
                Old_PrintCol = _PrintCol
                Old_IsSelected = _IsSelected
            End If
        End Sub

        Public Sub CancelEdit() Implements IEditableObject.CancelEdit
            ' restore values from backup
            If Not IsEditing Then Return
            IsEditing = False
            _Id = Old_Id
            _Code = Old_Code
            _Name = Old_Name
            _PrintCol = Old_PrintCol
            _IsSelected = Old_IsSelected
        End Sub

        Public Sub EndEdit() Implements IEditableObject.EndEdit
            ' the objects are bound directly, so no action is needed
            IsEditing = False
        End Sub


    End Class

#Region " Main Code "
    Public Sub New()
        Me.AllowEdit = True
        Me.AllowNew = True
        Me.AllowRemove = True
        Me.RaiseListChangedEvents = True
    End Sub
    Public Sub AddProcGroup()
        Me.Add(New drProcGroup)
    End Sub
    Public Sub AddProcGroup(ByVal rw As DataRow)
        Me.Add(New drProcGroup(rw))
    End Sub

    Public Sub CheckAddGroup(ByVal nId As Integer)
        ' Id 0 is never added, and an id already in the list is left alone. Otherwise the code and
        ' name are looked up by id, and a blank item is appended and then filled, keeping PrintCol
        ' 2 and IsSelected False.
        If nId = 0 Then Exit Sub

        Dim bFound As Boolean = False
        Dim sC, sN As String
        For i = 0 To Me.Count - 1
            If Me.Item(i).Id = nId Then
                bFound = True
                Exit For
            End If
        Next

        If bFound Then Exit Sub

        sC = DM.ProcGroup.GetCodeById(nId).Trim
        sN = DM.ProcGroup.GetNameById(nId).Trim
        Me.Add(New drProcGroup)
        Me.ItemLast.Id = nId
        Me.ItemLast.Code = sC
        Me.ItemLast.Name = sN
    End Sub

    Public ReadOnly Property ItemLast() As drProcGroup
        Get
            If Count > 0 Then
                Return Me.Item(Count - 1)
            End If
            Return Nothing
        End Get
    End Property
    Public Sub RefreshItem(ByVal nId As Integer)
        For i = 0 To Me.Count - 1
            If Me.Item(i).Id = nId Then
                ' drProcGroup setters raise no notification, so ResetItem is what tells bound
                ' controls that the first item with this Id changed. If nothing matches, no event
                ' is raised.
                Me.ResetItem(i)
                Exit For
            End If
        Next
    End Sub
    Public Function RemoveById(ByVal nId As Integer) As Boolean
        ' Walks backward so that RemoveAt does not shift items still to be visited. Every item
        ' with the id is removed, and True is returned whether or not any matched.
        For i = Me.Count - 1 To 0 Step -1
            If Me.Item(i).Id = nId Then Me.RemoveAt(i)
        Next
        Return True
    End Function
    Public Function FindById(ByVal nId As Integer, ByVal IsRetNew As Boolean) As drProcGroup
        ' Id 0 skips the search. With IsRetNew the caller gets a fresh drProcGroup that is not
        ' added to the list: FindById(7, True) with no Id 7 present returns a detached blank item.
        If nId = 0 Then
            If IsRetNew Then Return New drProcGroup
            Return Nothing
        End If

        For i = 0 To Me.Count - 1
            If Me.Item(i).Id = nId Then Return Me.Item(i)
        Next
        If IsRetNew Then Return New drProcGroup
        Return Nothing
    End Function

#End Region

End Class
