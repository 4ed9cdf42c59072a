' Holds drUser records in a BindingList so a grid can list and edit users. Each user has a login
' name and password, name parts, six permission flags and a DataString text. Bound controls sort
' through DatarowsComparer and add blank rows through AddNewCore, and three fields keep the sort
' state that the Core properties report. The helpers add users, find or remove them by Id, and
' refresh one after it is changed outside the grid. Each drUser snapshots all its fields on
' BeginEdit, so a cancelled edit restores them.
Imports System.ComponentModel

Public Class arUsers
    Inherits BindingList(Of drUser)

    ''' <summary>
    ''' Set only by ApplySortCore and RemoveSortCore.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As ListSortDirection
    Private m_SortProperty As PropertyDescriptor

    ''' <summary>
    ''' A new grid row becomes a drUser already in the list, with Id 0, empty strings and every
    ''' permission False.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim dr As New drUser()
        Me.Add(dr)
        Return dr
    End Function

    ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)

        ' With the parameterless constructor Items is a List(Of drUser), so the cast succeeds. A
        ' failed cast would leave the order as it is and mark the list unsorted.
        Dim items As List(Of drUser) = TryCast(Me.Items, List(Of drUser))
        If items IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            Dim pc As New DatarowsComparer(Of drUser)(prop, direction)
            ' Sorting the inner list raises no per-item events; the Reset below makes bound
            ' controls reread everything.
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
    ''' Only the flag is cleared; the current order stays.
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

    Public Sub AddUser()
        Me.Add(New drUser())
    End Sub
    ''' <summary>
    ''' The given instance is added as it is, with no check for an existing record with the same Id.
    ''' </summary>
    Public Sub AddUser(ByVal User As drUser)
        Me.Add(User)
    End Sub
    ''' <summary>
    ''' Returns Nothing on an empty list. After a sort it returns the last row in sorted order
    ''' rather than the last one added.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drUser
        Get
            If Me.Count > 0 Then
                Return Me(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' The change event goes only to the first record with this Id; no match does nothing.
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
    ''' Goes from the end so that removals do not shift records not yet checked. All records with
    ''' the Id are removed, and True is returned whether or not any were.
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
    ''' A zero Id is not searched for. With IsRetNew, a miss returns a new drUser that is not in the
    ''' list, so changes to it stay out of the list until it is added.
    ''' </summary>
    Public Function FindById(ByVal nId As Integer, ByVal IsRetNew As Boolean) As drUser
        If nId = 0 Then
            If IsRetNew Then
                Return New drUser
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
            Return New drUser
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' A user record in which every text field starts as an empty string and every flag as False,
    ''' so a new instance is usable without a constructor.
    ''' </summary>
    Public Class drUser
        Implements IEditableObject

        Private _Id As Integer
        Private _LoginId As String = ""
        Private _LoginPass As String = ""
        Private _LastName As String = ""
        Private _FirstName As String = ""
        Private _MiddleName As String = ""
        Private _IsEnLogin As Boolean = False
        Private _IsEnReport As Boolean = False
        Private _IsEnChanges As Boolean = False
        Private _IsEnDelete As Boolean = False
        Private _IsEnSuper As Boolean = False
        Private _IsEnSecurity As Boolean = False
        Private _DataString As String = ""

#Region "Class IEditableObject"
        ' Field to track whether edit is activated.
        Private IsEditing As Boolean = False

        ' Declare variables that will hold values in case the user cancels.
        Private Old_Id As Integer
        Private Old_LoginId As String
        Private Old_LoginPass As String
        Private Old_LastName As String
        Private Old_FirstName As String
        Private Old_MiddleName As String
        Private Old_IsEnLogin As Boolean
        Private Old_IsEnReport As Boolean
        Private Old_IsEnChanges As Boolean
        Private Old_IsEnDelete As Boolean
        Private Old_IsEnSuper As Boolean
        Private Old_IsEnSecurity As Boolean
        Private Old_DataString As String = ""

        ' Following the IEditableObject pattern you begin editing with this method 
        ' and provided the user has not already begun editing an item, you save
        ' the current field values. 
        ' Always check the IsEditing field first. If a user cancels their
        ' edits, you can restore to their original values. 
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            ' Only the first BeginEdit of an edit takes the snapshot of all thirteen fields, so
            ' repeated calls keep the values a cancel returns to.
            If Not IsEditing Then
                IsEditing = True
                Old_Id = _Id
                Old_FirstName = _FirstName
                Old_IsEnChanges = _IsEnChanges
                Old_IsEnDelete = _IsEnDelete
                Old_IsEnLogin = _IsEnLogin
                Old_IsEnReport = _IsEnReport
                Old_IsEnSecurity = _IsEnSecurity
                Old_IsEnSuper = _IsEnSuper
                Old_LastName = _LastName
                Old_LoginId = _LoginId
                Old_LoginPass = _LoginPass
                Old_MiddleName = _MiddleName
                Old_DataString = _DataString
            End If
        End Sub

        ' Restore the original values. 
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            ' Clearing the flag before restoring changes nothing, since the restore reads only the
            ' snapshot fields.
            IsEditing = False
            _Id = Old_Id
            _FirstName = Old_FirstName
            _IsEnChanges = Old_IsEnChanges
            _IsEnDelete = Old_IsEnDelete
            _IsEnLogin = Old_IsEnLogin
            _IsEnReport = Old_IsEnReport
            _IsEnSecurity = Old_IsEnSecurity
            _IsEnSuper = Old_IsEnSuper
            _LastName = Old_LastName
            _LoginId = Old_LoginId
            _LoginPass = Old_LoginPass
            _MiddleName = Old_MiddleName
            _DataString = Old_DataString
        End Sub

        ' End the edit process and keep the current values. 
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            ' Keeps the current values. The snapshot is not cleared; the next BeginEdit overwrites
            ' it.
            IsEditing = False
        End Sub
#End Region

        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal Value As Integer)
                _Id = Value
            End Set
        End Property

        Public Property LoginId() As String
            Get
                Return _LoginId
            End Get
            Set(ByVal Value As String)
                _LoginId = Value
            End Set
        End Property
        Public Property LoginPass() As String
            Get
                Return _LoginPass
            End Get
            Set(ByVal Value As String)
                _LoginPass = Value
            End Set
        End Property
        Public Property LastName() As String
            Get
                Return _LastName
            End Get
            Set(ByVal Value As String)
                _LastName = Value
            End Set
        End Property
        Public Property FirstName() As String
            Get
                Return _FirstName
            End Get
            Set(ByVal Value As String)
                _FirstName = Value
            End Set
        End Property
        Public Property MiddleName() As String
            Get
                Return _MiddleName
            End Get
            Set(ByVal Value As String)
                _MiddleName = Value
            End Set
        End Property
        ''' <summary>
        ''' Joins the trimmed name parts with single spaces and drops a blank middle name. For
        ''' example, "Ann", " B ", "Lee" give "Ann B Lee", while "Ann", "  ", "Lee" give "Ann Lee".
        ''' Because it is a function and not a property, data binding does not show it as a column.
        ''' </summary>
        Public Function FullName() As String
            If MiddleName.Trim.Length > 0 Then
                Return FirstName.Trim & " " & MiddleName.Trim & " " & LastName.Trim
            Else
                Return FirstName.Trim & " " & LastName.Trim
            End If
        End Function
        Public Property IsEnChanges() As Boolean
            Get
                Return _IsEnChanges
            End Get
            Set(ByVal Value As Boolean)
                _IsEnChanges = Value
            End Set
        End Property
        Public Property IsEnDelete() As Boolean
            Get
                Return _IsEnDelete
            End Get
            Set(ByVal Value As Boolean)
                _IsEnDelete = Value
            End Set
        End Property
        Public Property IsEnLogin() As Boolean
            Get
                Return _IsEnLogin
            End Get
            Set(ByVal Value As Boolean)
                _IsEnLogin = Value
            End Set
        End Property
        Public Property IsEnReport() As Boolean
            Get
                Return _IsEnReport
            End Get
            Set(ByVal Value As Boolean)
                _IsEnReport = Value
            End Set
        End Property
        Public Property IsEnSecurity() As Boolean
            Get
                Return _IsEnSecurity
            End Get
            Set(ByVal Value As Boolean)
                _IsEnSecurity = Value
            End Set
        End Property
        Public Property IsEnSuper() As Boolean
            Get
                Return _IsEnSuper
            End Get
            Set(ByVal Value As Boolean)
                _IsEnSuper = Value
            End Set
        End Property

        Public Property DataString() As String
            Get
                Return _DataString
            End Get
            Set(ByVal Value As String)
                _DataString = Value
            End Set
        End Property

    End Class

End Class
