' Keeps a bindable list of drFile rows, each an Id, Name, Path and Note. Rows are added through
' AddFile, or by a bound control through AddNewCore. The binding sort hooks sort in place through
' DatarowsComparer and raise one Reset. The separate Sort method orders rows by Name with an
' exchange sort and does not touch IsSortedCore. The Id helpers scan the list linearly, and each
' row saves its fields on BeginEdit so CancelEdit can restore them.
Imports System.ComponentModel

Public Class arFiles
    Inherits BindingList(Of arFiles.drFile)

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
        Dim rw As New drFile
        Me.Add(rw)
        Return rw
    End Function

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Sorts the inner List(Of drFile) in place with a DatarowsComparer for the given property and
    ''' direction. It records both, then raises one Reset so bound controls reload every row.
    ''' </summary>
    Protected Overrides Sub ApplySortCore( _
            ByVal prop As PropertyDescriptor, _
            ByVal direction As ListSortDirection)

        'Get list to sort
        Dim items As List(Of drFile) = TryCast(Me.Items, List(Of drFile))

        ' Apply and set the sort, if items to sort
        If Not items Is Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop

            Dim comp As New DatarowsComparer(Of drFile)(prop, direction)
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
    ''' Orders rows by Name ascending using VB string comparison, where Nothing compares as an empty
    ''' string. After each swap the scan restarts at the first row, and it stops only after a pass
    ''' with no swap. Example: names b, c, a become b, a, c, then a, b, c, and then a clean pass
    ''' ends the loop. Each swap assigns through Item, raising ItemChanged for bound controls.
    ''' </summary>
    Public Sub Sort()
        ' Zero or one row is already in order.
        If Count() < 2 Then Exit Sub
        Dim tmpItem As drFile
        Dim i As Integer
        Dim Swapped As Boolean = True
        While Swapped
            Swapped = False
            For i = 0 To Count() - 2
                If Item(i).Name > Item(i + 1).Name Then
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
    ''' Appends a row built straight from the arguments. A duplicate Id is not checked.
    ''' </summary>
    Public Sub AddFile(ByVal nId As Integer, ByVal sName As String, ByVal sPath As String, ByVal sNote As String)
        Add(New drFile(nId, sName, sPath, sNote))
    End Sub

    ''' <summary>
    ''' Last row, or Nothing on an empty list.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drFile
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
    Public Function FindById(ByVal nId As Integer, ByVal IsRetNew As Boolean) As drFile
        If nId = 0 Then
            If IsRetNew Then
                Return New drFile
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
            Return New drFile
        Else
            Return Nothing
        End If
    End Function
    '==================================================================
    Public Class drFile
        Implements IEditableObject

        Public Sub New()
            Id = 0
            Name = ""
            Path = ""
            Note = ""
        End Sub
        Public Sub New(ByVal nId As Integer, ByVal sName As String, ByVal sPath As String, ByVal sNote As String)
            Id = nId
            Name = sName
            Path = sPath
            Note = sNote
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
        Private _Name As String
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal Value As String)
                _Name = Value
            End Set
        End Property
        Private _Path As String
        Public Property Path() As String
            Get
                Return _Path
            End Get
            Set(ByVal Value As String)
                _Path = Value
            End Set
        End Property
        Private _Note As String
        Public Property Note() As String
            Get
                Return _Note
            End Get
            Set(ByVal Value As String)
                _Note = Value
            End Set
        End Property
        '-------------------------------------------------
        Private Old_Id As Integer
        Private Old_Name As String
        Private Old_Path As String
        Private Old_Note As String
        Private IsEditing As Boolean = False
        '----------------------------------
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            ' Only the first BeginEdit saves values, so repeated calls keep the state from before
            ' the edit began.
            If Not IsEditing Then
                IsEditing = True

                Old_Id = _Id
                Old_Name = _Name
                Old_Path = _Path
                Old_Note = _Note
            End If
        End Sub
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            ' Does nothing without a live copy. Otherwise it writes the saved values straight into
            ' the backing fields.
            If Not IsEditing Then Return
            _Id = Old_Id
            _Name = Old_Name
            _Path = Old_Path
            _Note = Old_Note
            IsEditing = False
        End Sub
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            ' Committing just ends the edit, and the current values stay.
            IsEditing = False
        End Sub
    End Class
    '==================================================================
End Class
