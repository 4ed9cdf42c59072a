' Holds a bindable list of records, each with a name, date, pay type, amount and balance, built
' blank or from a DataRow. Bound controls can sort the list through DatarowsComparer, after which
' a Reset notification is raised. Items can be found and removed by Id, and RefreshItem tells
' bound controls to redraw a single row. Each drCheck saves a snapshot on BeginEdit, so a grid's
' CancelEdit can restore the values from before the edit.
Imports System.ComponentModel
Public Class arChecks
    Inherits BindingList(Of arChecks.drCheck)
    Private m_Sorted As Boolean = False
    Private m_SortDirection As ListSortDirection
    Private m_SortProperty As PropertyDescriptor
    ''' <summary>
    ''' Used by AddNew; the blank record is added to the list before it is returned.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim AddedCheck As New drCheck
        Me.Add(AddedCheck)
        Return AddedCheck
    End Function

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        ' The cast works when the list wraps a List(Of drCheck); otherwise nothing is reordered
        ' and the list is reported unsorted.
        Dim ItemsList As List(Of drCheck) = TryCast(Me.Items, List(Of drCheck))
        If ItemsList IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            Dim pc As New DatarowsComparer(Of drCheck)(prop, direction)
            ItemsList.Sort(pc)
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        ' Reset is sent in both branches so bound controls reload all rows.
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
    ''' Only clears the sorted flag; items keep their sorted order.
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
    Public Sub AddCheck()
        Me.Add(New drCheck)
    End Sub
    Public Sub AddCheck(ByVal rw As DataRow)
        Me.Add(New drCheck(rw))
    End Sub
    ''' <summary>
    ''' Returns Nothing when the list is empty.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drCheck
        Get
            If Me.Count > 0 Then
                Return Me(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Raises ItemChanged for the first item with this Id, so bound controls redraw it after its
    ''' properties were set directly. An Id not in the list does nothing.
    ''' </summary>
    Public Sub RefreshItem(ByVal nId As Integer)
        Dim i As Integer
        For i = 0 To Me.Count - 1
            If Me(i).Id = nId Then
                Me.ResetItem(i)
                Return
            End If
        Next

    End Sub
    ''' <summary>
    ''' Walks backward so each RemoveAt does not shift items still to be checked. Every item with
    ''' the Id is removed, and the result is True whether or not anything matched.
    ''' </summary>
    Public Function RemoveById(ByVal nId As Integer) As Boolean
        Dim i As Integer
        For i = Me.Count - 1 To 0 Step -1
            If Me(i).Id = nId Then
                Me.RemoveAt(i)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' An Id of 0 is never searched for. IsRetNew chooses between a new blank drCheck, which is not
    ''' added to the list, and Nothing. Example: FindById(0, True) gives a blank record with Id 0,
    ''' and FindById(7, False) gives Nothing when no item has Id 7.
    ''' </summary>
    Public Function FindById(ByVal nId As Integer, ByVal IsRetNew As Boolean) As drCheck
        If nId = 0 Then
            If IsRetNew Then
                Return New drCheck
            Else
                Return Nothing
            End If
        Else
            Dim i As Integer = 0
            For i = 0 To Me.Count - 1
                If Me(i).Id = nId Then
                    Return Me(i)
                End If
            Next
            If IsRetNew Then
                Return New drCheck
            Else
                Return Nothing
            End If
        End If
    End Function
    Public Class drCheck
        Implements IEditableObject
        Private _Id As Integer
        Private _Name As String
        Private _Date As Date
        Private _IdPayType As Integer
        Private _PayType As String
        Private _Amount, _Balance As Decimal
        Private IsEditing As Boolean = False
        Private Old_Id, Old_IdPayType As Integer
        Private Old_Name, Old_PayType As String
        Private Old_Date As Date
        Private Old_Amount, Old_Balance As Decimal
        Public Sub New()
            Me.Id = 0
            Me.Name = ""
            ' A new record is dated today.
            Me.Datex = Today
            Me.IdPayType = 0
            Me.PayType = ""
            Me.Balance = 0
            Me.Amount = 0
        End Sub
        ''' <summary>
        ''' Each column is read with CType, so a DBNull in any of them throws InvalidCastException.
        ''' Only NAME is trimmed.
        ''' </summary>
        Public Sub New(ByVal rw As DataRow)
            Me.Id = CType(rw.Item("ID"), Integer)
            Me.Name = CType(rw.Item("NAME"), String).Trim
            Me.Datex = CType(rw.Item("DATE"), Date)
            Me.IdPayType = CType(rw.Item("IDPAYTYPE"), Integer)
            Me.PayType = CType(rw.Item("PAYTYPE"), String)
            Me.Amount = CType(rw.Item("AMOUNT"), Decimal)
            Me.Balance = CType(rw.Item("BALANCE"), Decimal)
        End Sub
        Public Property Id() As Integer
            Get
                Return Me._Id
            End Get
            Set(ByVal Value As Integer)
                Me._Id = Value
            End Set
        End Property
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set(ByVal Value As String)
                Me._Name = Value
            End Set
        End Property
        ''' <summary>
        ''' Datex is the public name for the private _Date field.
        ''' </summary>
        Public Property Datex() As Date
            Get
                Return Me._Date
            End Get
            Set(ByVal Value As Date)
                Me._Date = Value
            End Set
        End Property
        Public Property IdPayType() As Integer
            Get
                Return Me._IdPayType
            End Get
            Set(ByVal Value As Integer)
                Me._IdPayType = Value
            End Set
        End Property
        Public Property PayType() As String
            Get
                Return Me._PayType
            End Get
            Set(ByVal Value As String)
                Me._PayType = Value
            End Set
        End Property
        Public Property Amount() As Decimal
            Get
                Return Me._Amount
            End Get
            Set(ByVal Value As Decimal)
                Me._Amount = Value
            End Set
        End Property
        Public Property Balance() As Decimal
            Get
                Return Me._Balance
            End Get
            Set(ByVal Value As Decimal)
                Me._Balance = Value
            End Set
        End Property
        ''' <summary>
        ''' Only the first BeginEdit saves the values, so nested calls keep the original snapshot.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If IsEditing = False Then
                IsEditing = True
                Me.Old_Id = Me._Id
                Me.Old_Name = Me._Name
                Me.Old_Date = Me._Date
                Me.Old_IdPayType = Me._IdPayType
                Me.Old_PayType = Me._PayType
                Me.Old_Amount = Me._Amount
                Me.Old_Balance = Me._Balance
            End If
        End Sub
        ''' <summary>
        ''' Without a prior BeginEdit there is no snapshot, so nothing is restored.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            Me._Id = Me.Old_Id
            Me._Name = Me.Old_Name
            Me._Date = Me.Old_Date
            Me._IdPayType = Me.Old_IdPayType
            Me._PayType = Me.Old_PayType
            Me._Amount = Me.Old_Amount
            Me._Balance = Me.Old_Balance
            IsEditing = False
        End Sub
        ''' <summary>
        ''' Keeps the edited values; the next BeginEdit takes a new snapshot.
        ''' </summary>
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub
    End Class
End Class
