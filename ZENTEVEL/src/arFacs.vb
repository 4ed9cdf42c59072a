' Keeps a bindable list of drFac rows, each an Id, Code, Fee and Units. Rows are added through
' AddUBCode, or by a bound control through AddNewCore. The binding sort hooks sort in place
' through DatarowsComparer and raise one Reset. The separate Sort method reorders by Code with an
' exchange sort and leaves IsSortedCore as it was. The Id helpers scan the list linearly, and each
' row saves its fields on BeginEdit so CancelEdit can restore them.
Imports System.ComponentModel

Public Class arFacs
    Inherits BindingList(Of arFacs.drFac)

#Region " SORT "
    ''' <summary>
    ''' Sort state reported through the *Core properties. ApplySortCore sets it, and RemoveSortCore
    ''' clears only the flag.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As ListSortDirection
    Private m_SortProperty As PropertyDescriptor

    ''' <summary>
    ''' Called by BindingList.AddNew. It appends a default row and returns it so the binding can
    ''' edit or cancel it.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim rw As New drFac
        Me.Add(rw)
        Return rw
    End Function

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Sorts the inner List(Of drFac) in place with a DatarowsComparer for the given property and
    ''' direction. It records both, then raises one Reset so bound controls reload every row.
    ''' </summary>
    Protected Overrides Sub ApplySortCore( _
            ByVal prop As PropertyDescriptor, _
            ByVal direction As ListSortDirection)

        'Get list to sort
        Dim items As List(Of drFac) = TryCast(Me.Items, List(Of drFac))

        ' Apply and set the sort, if items to sort
        If Not items Is Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop

            Dim comp As New DatarowsComparer(Of drFac)(prop, direction)
            items.Sort(comp)

            m_Sorted = True
        Else
            m_Sorted = False
        End If

        Me.OnListChanged( _
            New ListChangedEventArgs(ListChangedType.Reset, -1))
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
        m_Sorted = False
    End Sub
    Protected Overrides ReadOnly Property SortDirectionCore() _
            As ListSortDirection
        Get
            Return m_SortDirection
        End Get
    End Property

    Protected Overrides ReadOnly Property SortPropertyCore() As PropertyDescriptor
        Get
            Return m_SortProperty
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Opens the list to add, edit and remove through bindings and keeps ListChanged events flowing
    ''' to bound controls.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    ''' <summary>
    ''' Orders rows by Code ascending using VB string comparison, where Nothing compares as an empty
    ''' string. After each swap the scan restarts from the first row, and the loop ends only after a
    ''' full pass with no swap. Example: codes B, C, A swap at index 1 to give B, A, C, then swap at
    ''' index 0 to give A, B, C, and a clean pass stops the loop. Each swap assigns through Item, so
    ''' bound controls get ItemChanged notices.
    ''' </summary>
    Public Sub Sort()
        ' Zero or one row is already in order.
        If Count() < 2 Then Exit Sub
        Dim tmpItem As drFac
        Dim i As Integer
        Dim Swapped As Boolean = True
        While Swapped
            Swapped = False
            For i = 0 To Count() - 2
                If Item(i).Code > Item(i + 1).Code Then
                    tmpItem = Item(i)
                    Item(i) = Item(i + 1)
                    Item(i + 1) = tmpItem
                    tmpItem = Nothing
                    Swapped = True
                    Exit For
                End If
            Next i
        End While
    End Sub

    ''' <summary>
    ''' Appends a row built directly from the given values. Nothing checks whether that Id is
    ''' already present.
    ''' </summary>
    Public Sub AddUBCode(ByVal nId As Integer, ByVal sCode As String, ByVal nFee As Decimal, ByVal nUnits As Decimal)
        Add(New drFac(nId, sCode, nFee, nUnits))
    End Sub

    ''' <summary>
    ''' Last row, or Nothing on an empty list.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drFac
        Get
            If Count() > 0 Then
                Return Item(Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Rows raise no change events themselves. ResetItem on the first row with that Id makes bound
    ''' controls redraw it, and no match does nothing.
    ''' </summary>
    Public Sub RefreshItem(ByVal nId As Integer)
        Dim i As Integer
        For i = 0 To Count() - 1
            If Item(i).Id = nId Then
                ResetItem(i)
                Exit Sub
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Runs backward so RemoveAt cannot skip rows. It removes every row with the Id and returns
    ''' True even when none matched.
    ''' </summary>
    Public Function RemoveById(ByVal nId As Integer) As Boolean
        Dim i As Integer
        For i = Count - 1 To 0 Step -1
            If Item(i).Id = nId Then
                RemoveAt(i)
            End If
        Next i
        Return True
    End Function
    ''' <summary>
    ''' First row with the Id. For Id 0 or no match, IsRetNew picks between Nothing and a new
    ''' default row that is not added to the list.
    ''' </summary>
    Public Function FindById(ByVal nId As Integer, ByVal IsRetNew As Boolean) As drFac
        If nId = 0 Then
            If IsRetNew Then
                Return New drFac
            Else
                Return Nothing
            End If
            Exit Function
        End If
        Dim i As Integer
        For i = 0 To Count() - 1
            If Item(i).Id = nId Then
                Return Item(i)
            End If
        Next
        If IsRetNew Then
            Return New drFac
        Else
            Return Nothing
        End If
    End Function
    '==================================================================
    Public Class drFac
        Implements IEditableObject

        Public Sub New()
            Id = 0
            Code = ""
            Fee = 0
            Units = 0
        End Sub
        Public Sub New(ByVal nId As Integer, ByVal sCode As String, ByVal nFee As Decimal, ByVal nUnits As Decimal)
            Id = nId
            Code = sCode
            Fee = nFee
            Units = nUnits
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
        '-------------------------------------------------
        Private IsEditing As Boolean = False
        Private Old_Id As Integer
        Private Old_Code As String
        Private Old_Fee As Decimal
        Private Old_Units As Decimal
        '----------------------------------
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            ' Only the first BeginEdit saves values, so repeated calls keep the state from before
            ' the edit began.
            If Not IsEditing Then
                IsEditing = True

                Old_Id = _Id
                Old_Code = _Code
                Old_Fee = _Fee
                Old_Units = _Units
            End If
        End Sub
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            ' Does nothing without a live copy. Otherwise it writes the saved values straight into
            ' the backing fields.
            If Not IsEditing Then Return
            _Id = Old_Id
            _Code = Old_Code
            _Fee = Old_Fee
            _Units = Old_Units
            IsEditing = False
        End Sub
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            ' Committing just ends the edit, and the current values stay.
            IsEditing = False
        End Sub
    End Class
    '==================================================================
End Class
