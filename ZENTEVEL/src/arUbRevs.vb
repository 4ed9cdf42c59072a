' Holds drUBRev records (Id, Code, SCut, Name) in a BindingList so that grids can show and edit
' them. The overrides let a bound control sort by any column through DatarowsComparer and add
' blank rows. The three sort-state fields are set only by ApplySortCore and RemoveSortCore, and
' the Core properties read them back. Helper methods look up, refresh and remove records by Id,
' and Sort orders the records by Code without touching that sort state. Each record snapshots its
' fields on BeginEdit, so a cancelled grid edit restores them.
Imports System.ComponentModel

Public Class arUbRevs
    Inherits BindingList(Of drUbRev)

    Private m_Sorted As Boolean = False
    Private m_SortDirection As ListSortDirection
    Private m_SortProperty As PropertyDescriptor

    ''' <summary>
    ''' Runs when a bound control starts a new row. The blank record, with Id 0, is already in the
    ''' list when it is returned.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim dr As New drUBRev()
        Me.Add(dr)
        Return dr
    End Function

    ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)

        ' The cast works when Items is a List(Of drUBRev), as it is after the parameterless
        ' constructor. Otherwise nothing is sorted and the list reports itself as unsorted.
        Dim items As List(Of drUBRev) = TryCast(Me.Items, List(Of drUBRev))
        If items IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            Dim pc As New DatarowsComparer(Of drUBRev)(prop, direction)
            ' Sorting the inner list raises no per-item events, so the Reset below is what makes
            ' bound controls reread the whole list.
            items.Sort(pc)
            m_Sorted = True
        Else
            m_Sorted = False
        End If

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
    ''' Only the flag is cleared; the items stay in their last sorted order.
    ''' </summary>
    Protected Overrides Sub RemoveSortCore()
        m_Sorted = False
    End Sub

    Protected Overrides ReadOnly Property SortDirectionCore() As ListSortDirection
        Get
            Return m_SortDirection
        End Get
    End Property
    Protected Overrides ReadOnly Property SortPropertyCore() As PropertyDescriptor
        Get
            Return m_SortProperty
        End Get
    End Property


    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    ''' <summary>
    ''' Bubble sort by Code that restarts from index 0 after every swap. For codes B, A, C the pair
    ''' at index 0 is swapped to give A, B, C, and the next pass finds no pair out of order and
    ''' stops. Swaps go through the indexer, so each one raises a change event, and the grid's sort
    ''' state is left unchanged.
    ''' </summary>
    Public Sub Sort()
        If Me.Count < 2 Then
            Return
        End If

        Dim dr As drUBRev
        Dim i As Integer
        Dim flag As Boolean = True
        Do While flag
            flag = False
            For i = 0 To Me.Count - 2
                If Me(i).Code > Me(i + 1).Code Then
                    dr = Me(i)
                    Me(i) = Me(i + 1)
                    Me(i + 1) = dr
                    dr = Nothing
                    flag = True
                    Exit For
                End If
            Next
        Loop

    End Sub
    ''' <summary>
    ''' Arguments are passed in the constructor's order: code, then short cut, then name.
    ''' </summary>
    Public Sub AddUBRev(ByVal nId As Integer, ByVal sCode As String, ByVal sCut As String, ByVal sName As String)
        Me.Add(New drUBRev(nId, sCode, sCut, sName))
    End Sub
    ''' <summary>
    ''' Returns Nothing for an empty list.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drUBRev
        Get
            If Me.Count > 0 Then
                Return Me(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Raises a change event for the first record with this Id, so bound controls redraw it after
    ''' it was changed in code.
    ''' </summary>
    Public Sub RefreshItem(ByVal nId As Integer)
        For i As Integer = 0 To Me.Count - 1
            If Me(i).Id = nId Then
                Me.ResetItem(i)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Walks backward so that RemoveAt does not shift records still to be checked. Every record
    ''' with the Id is removed, and True is returned even when none matched.
    ''' </summary>
    Public Overloads Function RemoveById(ByVal nId As Integer) As Boolean
        Dim i As Integer
        For i = Me.Count - 1 To 0 Step -1
            If Me(i).Id = nId Then
                Me.RemoveAt(i)
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Id 0 is never looked up in the list. IsRetNew chooses between a new blank record, which is
    ''' not added to the list, and Nothing.
    ''' </summary>
    Public Function FindById(ByVal nId As Integer, ByVal IsRetNew As Boolean) As drUBRev
        If nId = 0 Then
            If IsRetNew Then
                Return New drUBRev
            Else
                Return Nothing
            End If
        End If

        For i As Integer = 0 To Me.Count - 1
            If Me(i).Id = nId Then
                Return Me(i)
            End If
        Next
        If IsRetNew Then
            Return New drUBRev
        Else
            Return Nothing
        End If
    End Function

    Public Class drUBRev
        Implements IEditableObject

        Private _Id As Integer
        Private _Code As String
        Private _Name As String
        Private _SCut As String


#Region "Class IEditableObject"
        ' Field to track whether edit is activated.
        Private IsEditing As Boolean = False

        ' Declare variables that will hold values in case the user cancels.
        Private Old_Id As Integer
        Private Old_Code As String
        Private Old_Name As String
        Private Old_SCut As String

        ' Following the IEditableObject pattern you begin editing with this method 
        ' and provided the user has not already begun editing an item, you save
        ' the current field values. 
        ' Always check the IsEditing field first. If a user cancels their
        ' edits, you can restore to their original values. 
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            ' A repeated BeginEdit during one edit keeps the first snapshot, so CancelEdit returns
            ' to the values from before the edit began.
            If Not IsEditing Then
                IsEditing = True
                Old_Id = _Id
                Old_Code = _Code
                Old_Name = _Name
                Old_SCut = _SCut
            End If
        End Sub

        ' Restore the original values. 
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _Code = Old_Code
            _Name = Old_Name
            _SCut = Old_SCut
            IsEditing = False
        End Sub

        ' End the edit process and keep the current values. 
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub
#End Region

        Public Sub New()
            Id = 0
            Code = ""
            Name = ""
            SCut = ""
        End Sub
        ''' <summary>
        ''' sCut is the third argument but is stored straight into the field.
        ''' </summary>
        Public Sub New(ByVal nId As Integer, ByVal sCode As String, ByVal sCut As String, ByVal sName As String)
            Id = nId
            Code = sCode
            Name = sName
            _SCut = sCut
        End Sub

        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal Value As Integer)
                _Id = Value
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


        Public Property SCut() As String
            Get
                Return _SCut
            End Get
            Set(ByVal Value As String)
                _SCut = Value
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

    End Class

End Class
