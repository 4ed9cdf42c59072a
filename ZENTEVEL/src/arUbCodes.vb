' Holds the UB code list for binding, with fee and units per code. Sorting is available in two
' ways: the BindingList overrides with DatarowsComparer, or Sort, which orders by Code. Items are
' looked up, refreshed and removed by Id, and each drUBCode can roll back an edit through
' IEditableObject.
Imports System.ComponentModel

Public Class arUbCodes
    Inherits System.ComponentModel.BindingList(Of drUBCode)

#Region "Sortable BindingList"

    ' Indicates whether the list is is currently sorted.
    Private m_Sorted As Boolean = False

    ' Stores the ListSortDirection.
    Private m_SortDirection As ListSortDirection

    ' Stores the PropertyDescriptor that is used by sorting.
    Private m_SortProperty As PropertyDescriptor

    ' Overrides the base implementation.
    Protected Overrides Function AddNewCore() As Object
        ' The base AddNew calls this. The new code goes in through Add, so bound views see
        ' ItemAdded, and the instance is returned for filling.
        Dim NewItem As New drUBCode

        Me.Add(NewItem)
        Return NewItem
    End Function


    ''' <summary>
    ''' A plain public property, not an override of SupportsChangeNotificationCore, that always
    ''' returns True.
    ''' </summary>
    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ' Overrides the base implementation.
    Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
        ' If the inner list is not a List(Of drUBCode), no sort happens and the list is marked
        ' unsorted. A Reset is still raised afterwards.
        Dim listRef As List(Of drUBCode) = TryCast(Items, List(Of drUBCode))

        If listRef Is Nothing Then
            m_Sorted = False
        Else
            m_SortDirection = direction
            m_SortProperty = prop

            Dim pc As New DatarowsComparer(Of drUBCode)(prop, direction)
            listRef.Sort(pc)
            m_Sorted = True
        End If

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
        ' Clears only the flag and leaves the items in their sorted order.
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

    Public Sub New()
        Me.AllowEdit = True
        Me.AllowNew = True
        Me.AllowRemove = True
        Me.RaiseListChangedEvents = True
    End Sub
    ''' <summary>
    ''' Orders by Code with VB's String "&gt;" and does not change m_Sorted. Each pass swaps the
    ''' first out-of-order pair and restarts from index 0, so [C, B, A] becomes [B, C, A], then [B,
    ''' A, C], then [A, B, C]. Each swap goes through the indexer and raises two ItemChanged events.
    ''' </summary>
    Public Sub Sort()
        Dim drSwap As drUBCode
        Dim i As Integer

        If Me.Count < 2 Then Return

        Dim bContinue As Boolean
        bContinue = True
        Do While (bContinue)
            bContinue = False
            For i = 0 To Me.Count - 2
                If Me.Item(i).Code > Me.Item(i + 1).Code Then
                    drSwap = Me.Item(i)
                    Me.Item(i) = Item(i + 1)
                    Me.Item(i + 1) = drSwap
                    drSwap = Nothing
                    bContinue = True
                    Exit For
                End If
            Next
        Loop
    End Sub
    ''' <summary>
    ''' The values are stored as given, without trimming, and the code goes in through Add so bound
    ''' views are notified.
    ''' </summary>
    Public Sub AddUBCode(ByVal nId As Integer, ByVal sCode As String, ByVal sCut As String, ByVal nFee As Decimal, ByVal nUnits As Decimal)
        Me.Add(New drUBCode(nId, sCode, sCut, nFee, nUnits))
    End Sub

    ''' <summary>
    ''' Returns the last code, or Nothing when the list is empty.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drUBCode
        Get
            If Me.Count > 0 Then
                Return Me.Item(Me.Count - 1)
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Raises ItemChanged for the first code with a matching Id. When nothing matches, nothing
    ''' happens.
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

        ' Iterates from the end so that RemoveAt does not shift indexes still to be checked, which
        ' removes every code with this Id. The function returns True even when nothing is removed.
        For i = Me.Count - 1 To 0 Step -1
            If Me.Item(i).Id = nId Then Me.RemoveAt(i)
        Next
        Return True
    End Function

    Public Function FindById(ByVal nId As Integer, ByVal IsRetNew As Boolean) As drUBCode
        Dim i As Integer

        ' An Id of 0 is never searched for. This case and the not-found case return either a new
        ' drUBCode that is not in the list, or Nothing, depending on IsRetNew.
        If nId = 0 Then
            If IsRetNew Then
                Return New drUBCode
            Else
                Return Nothing
            End If
        End If

        For i = 0 To Me.Count - 1
            If Me.Item(i).Id = nId Then Return Me.Item(i)
        Next

        If IsRetNew Then
            Return New drUBCode
        Else
            Return Nothing
        End If
    End Function

    Public Class drUBCode
        Implements IEditableObject
        ''' <summary>
        ''' A blank code has empty strings and zero fee and units, rather than Nothing, so string
        ''' comparisons in Sort work on it.
        ''' </summary>
        Public Sub New()
            Me.Id = 0
            Me.Code = ""
            Me.SCut = ""
            Me.Fee = 0
            Me.Units = 0
        End Sub
        Public Sub New(ByVal nId As Integer, ByVal sCode As String, ByVal sCut As String, ByVal nFee As Decimal, ByVal nUnits As Decimal)
            Me.Id = nId
            Me.Code = sCode
            Me.SCut = sCut
            Me.Fee = nFee
            Me.Units = nUnits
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
        Private _SCut As String
        Public Property SCut() As String
            Get
                Return _SCut
            End Get
            Set(ByVal Value As String)
                _SCut = Value
            End Set
        End Property
        Private _Fee As Decimal
        Public Property Fee() As Decimal
            Get
                Return _Fee
            End Get
            Set(ByVal Value As Decimal)
                _Fee = Value
            End Set
        End Property
        Private _Units As Decimal
        Public Property Units() As Decimal
            Get
                Return _Units
            End Get
            Set(ByVal Value As Decimal)
                _Units = Value
            End Set
        End Property

        Private IsEditing As Boolean = False
        Private Old_Id As Integer
        Private Old_Code As String
        Private Old_SCut As String
        Private Old_Fee As Decimal
        Private Old_Units As Decimal
        ''' <summary>
        ''' Only the first BeginEdit of an open edit takes the snapshot, so nested calls cannot
        ''' overwrite the saved values.
        ''' </summary>
        Public Sub BeginEdit() Implements IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Me.Old_Id = _Id
                Me.Old_Code = _Code
                Me.Old_SCut = _SCut
                Me.Old_Fee = _Fee
                Me.Old_Units = _Units
            End If
        End Sub

        ''' <summary>
        ''' Does nothing unless an edit is open. The flag is cleared before the fields are restored,
        ''' and because nothing in between reads it, the order has no effect here.
        ''' </summary>
        Public Sub CancelEdit() Implements IEditableObject.CancelEdit
            If Not IsEditing Then Return
            IsEditing = False
            _Id = Me.Old_Id
            _Code = Me.Old_Code
            _SCut = Me.Old_SCut
            _Fee = Me.Old_Fee
            _Units = Me.Old_Units
        End Sub

        Public Sub EndEdit() Implements IEditableObject.EndEdit
            IsEditing = False
        End Sub
    End Class
End Class
