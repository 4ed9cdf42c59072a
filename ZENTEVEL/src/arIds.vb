' Holds a bindable list of id and order pairs, the list itself tagged with an Id and an
' IsRecordExist flag. Items are added blank, with an id, or with an id and an order; sorting
' through a bound view reorders the inner list with DatarowsComparer and raises a Reset. Each drId
' snapshots its two values on BeginEdit and restores them on CancelEdit.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient

Public Class arIds
    Inherits System.ComponentModel.BindingList(Of ZENTEVEL.arIds.drId)

    Public Id As Integer = 0

    Public IsRecordExist As Boolean = False

    ''' <summary>
    ''' Records only the owner Id; unlike the parameterless constructor it leaves AllowEdit,
    ''' AllowNew, AllowRemove and RaiseListChangedEvents at the base class values.
    ''' </summary>
    Public Sub New(ByVal nId As Integer)
        Id = nId
    End Sub

    Dim m_Sorted As Boolean = False
    ''' <summary>
    ''' Supplies a blank drId with Id and Order 0 as the pending new row for a bound view.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item = New drId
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
    ''' Sorting happens only when the inner store is a List(Of drId); the Reset with index -1 is
    ''' raised in both branches so bound controls reload all rows.
    ''' </summary>
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        Dim itemsList = TryCast(Me.Items, List(Of drId))
        If itemsList IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            Dim comparer As New DatarowsComparer(Of drId)(prop, direction)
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
    ''' Only clears the flag; the current order stays.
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

    Public Sub AddId()
        Add(New drId)
    End Sub

    ''' <summary>
    ''' Order defaults to 0 here.
    ''' </summary>
    Public Sub AddId(ByVal nId As Integer)
        Add(New drId(nId, 0))
    End Sub

    Public Sub AddId(ByVal nId As Integer, ByVal nOrder As Integer)
        Add(New drId(nId, nOrder))
    End Sub

    Public ReadOnly Property ItemLast() As drId
        Get
            If Count > 0 Then
                Return Item(Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property


    Public Class drId
        Implements System.ComponentModel.IEditableObject
        Public Sub New()
            Id = 0
            Order = 0
        End Sub

        Public Sub New(ByVal nId As Integer, ByVal nOrder As Integer)
            Id = nId
            Order = nOrder
        End Sub

        Private _Id As Integer
        Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal value As Integer)
                _Id = value
            End Set
        End Property

        Private _Order As Integer
        Property Order() As Integer
            Get
                Return _Order
            End Get
            Set(ByVal value As Integer)
                _Order = value
            End Set
        End Property

        Private Old_Id As Integer
        Private Old_Order As Integer

        Private IsEditing As Boolean = False
        ''' <summary>
        ''' Later BeginEdit calls made before EndEdit or CancelEdit keep the first snapshot.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Old_Id = _Id
                Old_Order = _Order
            End If
        End Sub

        ''' <summary>
        ''' Does nothing unless an edit is open; otherwise restores both values and closes the edit.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _Order = Old_Order
            IsEditing = False
        End Sub

        ''' <summary>
        ''' Commits by closing the edit and leaving the current values in place.
        ''' </summary>
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub
    End Class

End Class
