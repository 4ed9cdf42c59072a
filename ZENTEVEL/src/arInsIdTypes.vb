' Holds a bindable list of id, code and name rows, built blank or from DataRows, that a bound view
' can sort, add to and edit. Sorting reorders the inner List(Of drIdType) through DatarowsComparer
' and raises a Reset. RefreshItem and RemoveById find rows by Id with a linear scan. Each drIdType
' keeps a snapshot of its three values from BeginEdit until EndEdit or CancelEdit.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient

Public Class arInsIdTypes
    Inherits System.ComponentModel.BindingList(Of ZENTEVEL.arInsIdTypes.drIdType)

    Dim m_Sorted As Boolean = False
    ''' <summary>
    ''' Returns the appended blank row so the bound view can commit or cancel it as the new row.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item = New drIdType
        Add(item)
        Return item
    End Function
    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property
    Dim m_SortDirection As System.ComponentModel.ListSortDirection
    Dim m_SortProperty As ComponentModel.PropertyDescriptor
    ''' <summary>
    ''' If the inner store is not a List(Of drIdType), nothing is reordered and IsSortedCore reports
    ''' False; the Reset notification is raised either way.
    ''' </summary>
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        Dim itemsList = TryCast(Me.Items, List(Of drIdType))
        If itemsList IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            Dim comparer As New DatarowsComparer(Of drIdType)(prop, direction)
            itemsList.Sort(comparer)
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, -1))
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
    ''' Clears the flag without restoring any earlier order.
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
        MyBase.New()
        Me.AllowEdit = True
        Me.AllowNew = True
        Me.AllowRemove = True
        Me.RaiseListChangedEvents = True
    End Sub

    Public Sub SaveDefaultData()
    End Sub

    Public Sub AddIdType()
        Me.Add(New drIdType)
    End Sub

    Public Sub AddIdType(ByVal rw As DataRow)
        Me.Add(New drIdType(rw))
    End Sub

    Public ReadOnly Property ItemLast() As drIdType
        Get
            If Count > 0 Then
                Return Item(Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' <summary>
    ''' Notifies bound controls about the first row with this Id only; no match means no
    ''' notification.
    ''' </summary>
    Sub RefreshItem(ByVal nId As Integer)
        Dim nI As Integer
        For nI = 0 To Me.Count - 1
            If Me.Item(nI).Id = nId Then
                Me.ResetItem(nI)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Scans backward so RemoveAt leaves unchecked indexes in place; removes every match and
    ''' returns True even when none was found.
    ''' </summary>
    Public Function RemoveById(ByVal nId As Integer) As Boolean
        Dim nI As Integer
        For nI = Me.Count - 1 To 0 Step -1
            If Me.Items.Item(nI).Id = nId Then Me.RemoveAt(nI)
        Next

        Return True
    End Function



    Public Class drIdType
        Implements System.ComponentModel.IEditableObject
        Public Sub New()
            Id = 0
            Code = ""
            Name = ""
        End Sub

        ''' <summary>
        ''' ID, CODE and NAME must be present and non-null; code and name are trimmed, so a CODE of
        ''' X1 with surrounding spaces is stored as X1.
        ''' </summary>
        Public Sub New(ByVal rw As DataRow)
            Id = rw("ID")
            Code = CStr(rw("CODE")).Trim
            Name = CStr(rw("NAME")).Trim
        End Sub

        Public Property Id() As Integer
        Public Property Name() As String
        Public Property Code() As String

        Private Old_Id As Integer
        Private Old_Code As String
        Private Old_Name As String

        Private IsEditing As Boolean = False
        ''' <summary>
        ''' Snapshots only at the start of an edit, reading the auto-properties' backing fields
        ''' directly.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Old_Id = _Id
                Old_Code = _Code
                Old_Name = _Name
            End If
        End Sub

        ''' <summary>
        ''' Restores the snapshot only while an edit is open, then closes it.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _Code = Old_Code
            _Name = Old_Name
            IsEditing = False
        End Sub

        ''' <summary>
        ''' Keeps the edited values and closes the edit.
        ''' </summary>
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

    End Class

End Class
