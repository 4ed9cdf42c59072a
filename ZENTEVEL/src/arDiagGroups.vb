' Keeps a bindable, sortable list of drDiagGroup rows, each holding an Id, Code, Name, print
' column and selection flag. The list overrides the BindingList sort hooks so a bound control can
' sort by any property through DatarowsComparer, and each sort ends with one Reset notification.
' Rows come from a DataRow, from a blank default, or from CheckAddGroup, which looks up the code
' and name through Main.DM.DiagGroup for an Id not yet present. FindById, RemoveById and
' RefreshItem find rows by Id with a linear scan, and CheckAddGroup and FindById treat Id 0 as no
' Id. Each row implements IEditableObject by copying its fields on BeginEdit and restoring them on
' CancelEdit.
Imports System.ComponentModel

Public Class arDiagGroups
    Inherits BindingList(Of arDiagGroups.drDiagGroup)

#Region " SORT "
    ''' <summary>
    ''' Sort state reported through the *Core properties below. ApplySortCore sets it, and
    ''' RemoveSortCore only clears the flag without reordering the items.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As ListSortDirection
    Private m_SortProperty As PropertyDescriptor

    ''' <summary>
    ''' BindingList.AddNew calls this when a bound control adds a row. The default row is appended
    ''' and returned so the binding can edit or cancel it. It depends on AllowNew, which the
    ''' constructor turns on.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim rw As New drDiagGroup
        Me.Add(rw)
        Return rw
    End Function

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Sorts the underlying List(Of drDiagGroup) in place with a DatarowsComparer built from the
    ''' requested property and direction. It saves both for SortPropertyCore and SortDirectionCore,
    ''' then raises one Reset so bound controls reread the whole list.
    ''' </summary>
    Protected Overrides Sub ApplySortCore( _
            ByVal prop As PropertyDescriptor, _
            ByVal direction As ListSortDirection)

        'Get list to sort
        Dim items As List(Of drDiagGroup) = TryCast(Me.Items, List(Of drDiagGroup))

        ' Apply and set the sort, if items to sort
        If Not items Is Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop

            Dim comp As New DatarowsComparer(Of drDiagGroup)(prop, direction)
            items.Sort(comp)

            m_Sorted = True
        Else
            m_Sorted = False
        End If

        ' Index -1 with Reset means the whole list changed. It is raised even when no sort was
        ' applied, so views always refresh.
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
    ''' Enables edit, add and remove through bindings and keeps ListChanged events on. RefreshItem
    ''' and ApplySortCore need those events to reach bound controls.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    Public Sub AddDiagGroup()
        Add(New drDiagGroup)
    End Sub
    Public Sub AddDiagGroup(ByVal rw As DataRow)
        Add(New drDiagGroup(rw))
    End Sub
    ''' <summary>
    ''' Appends a group for nId only if no row already has that Id, and ignores 0. Code and name are
    ''' fetched before the add, so a lookup that throws leaves the list unchanged. The row is added
    ''' blank and then filled through ItemLast, so ItemAdded is raised while Id, Code and Name still
    ''' hold defaults. Example: with Ids 3 and 7 present, CheckAddGroup(7) returns at once and
    ''' CheckAddGroup(9) appends a third row with Id 9.
    ''' </summary>
    Public Sub CheckAddGroup(ByVal nId As Integer)
        If nId = 0 Then Exit Sub
        Dim i As Integer
        Dim IsFound As Boolean = False
        For i = 0 To Count() - 1
            If Item(i).Id = nId Then
                IsFound = True
                Exit For
            End If
        Next i
        If IsFound Then Exit Sub
        Dim sCode As String = Main.DM.DiagGroup.GetCodeById(nId).Trim
        Dim sName As String = Main.DM.DiagGroup.GetNameById(nId).Trim
        Add(New drDiagGroup)
        With ItemLast
            .Id = nId
            .Code = sCode
            .Name = sName
        End With
    End Sub
    ''' <summary>
    ''' Last row, or Nothing when the list is empty. CheckAddGroup uses it to reach the row it just
    ''' appended.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drDiagGroup
        Get
            If Count() > 0 Then
                Return Item(Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Row properties raise no change events of their own. So after code changes a row, this calls
    ''' ResetItem on the first row with that Id to make bound controls redraw it. With no match it
    ''' does nothing.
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
    ''' Walks backward so RemoveAt does not shift rows that are still to be checked. Every row with
    ''' the Id is removed, and the result is True whether or not any row matched.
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
    ''' Returns the first row with the Id. For Id 0 or no match, IsRetNew chooses between Nothing
    ''' and a new default row that is not added to the list.
    ''' </summary>
    Public Function FindById(ByVal nId As Integer, ByVal IsRetNew As Boolean) As drDiagGroup
        If nId = 0 Then
            If IsRetNew Then
                Return New drDiagGroup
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
            Return New drDiagGroup
        Else
            Return Nothing
        End If
    End Function

    '==================================================================
    Public Class drDiagGroup
        Implements IEditableObject

        Public Sub New()
            Id = 0
            Code = ""
            Name = ""
            PrintCol = 1
            IsSelected = False
        End Sub
        ''' <summary>
        ''' Reads columns ID, CODE, NAME, PRINTCOL and ISSELECTED by name, and a DBNull in any of
        ''' them makes its conversion throw. PRINTCOL goes through the PrintCol setter's range
        ''' check.
        ''' </summary>
        Public Sub New(ByVal rw As DataRow)
            Id = CInt(rw.Item("ID"))
            Code = CStr(rw.Item("CODE")).Trim
            Name = CStr(rw.Item("NAME")).Trim
            PrintCol = CInt(rw.Item("PRINTCOL"))
            IsSelected = CBool(rw.Item("ISSELECTED"))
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
        Private _Code As String
        Public Property Code() As String
            Get
                Return _Code
            End Get
            Set(ByVal Value As String)
                _Code = Value
            End Set
        End Property
        Private _IsSelected As Boolean = False
        Public Property IsSelected() As Boolean
            Get
                Return _IsSelected
            End Get
            Set(ByVal value As Boolean)
                _IsSelected = value
            End Set
        End Property
        Private _PrintCol As Integer
        Public Property PrintCol() As Integer
            Get
                Return _PrintCol
            End Get
            Set(ByVal value As Integer)
                ' Only 1 to 3 are kept and anything else becomes 1. So 2 stays 2, while 0 or 5
                ' become 1.
                If value > 3 Or value < 1 Then value = 1
                _PrintCol = value
            End Set
        End Property
        '-------------------------------------------------
        Private Old_Id As Integer
        ''' <summary>
        ''' These Old_ fields hold the copy taken by BeginEdit and restored by CancelEdit. IsEditing
        ''' marks whether that copy is live.
        ''' </summary>
        Private Old_IsSelected As Boolean = False
        Private Old_Code As String
        Private Old_Name As String
        Private Old_PrintCol As Integer
        Private IsEditing As Boolean = False
        '----------------------------------
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            ' Only the first BeginEdit of an edit takes the copy, so repeated calls before EndEdit
            ' or CancelEdit keep the original values.
            If Not IsEditing Then
                IsEditing = True

                Old_IsSelected = _IsSelected
                Old_Id = _Id
                Old_Code = _Code
                Old_Name = _Name
                Old_PrintCol = _PrintCol
            End If
        End Sub
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            ' Without a live copy there is nothing to restore. Values go straight to the backing
            ' fields and skip the PrintCol check, which the saved value had already passed.
            If Not IsEditing Then Return
            _Id = Old_Id
            _IsSelected = Old_IsSelected
            _Code = Old_Code
            _Name = Old_Name
            _PrintCol = Old_PrintCol
            IsEditing = False
        End Sub
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            ' Committing only drops the copy, and the current values stay.
            IsEditing = False
        End Sub
    End Class
    '==================================================================
End Class
