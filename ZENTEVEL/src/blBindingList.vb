' Provides two data-bindable lists, blPatients and blProviders, built on BindingList, each with a
' nested row class whose properties are plain fields. Each row implements IEditableObject:
' BeginEdit copies every field into Old_ fields, CancelEdit copies them back, and EndEdit keeps
' the current values, so a bound grid can undo the edit of one row. The lists add helpers to
' append rows, fetch the last row, and re-announce or remove rows by Id. They sort in place
' through DatarowsComparer and then raise a Reset notification so bound controls redraw. Both
' classes are compiled only when the WIN constant equals 1.
#Region " Imports "
Imports ZENTEVEL.Data
Imports ZENTEVEL.User
Imports ZENTEVEL.Tools
Imports System.Collections.Generic
#End Region

#If WIN = 1 Then

''' <summary>
''' Bindable list of drPatient rows. Rows raise no change events of their own, so code that edits a
''' row directly uses RefreshItem to tell bound controls about it.
''' </summary>
Public Class blPatients
    Inherits System.ComponentModel.BindingList(Of drPatient)

    ''' <summary>
    ''' Set by ApplySortCore on success and cleared by RemoveSortCore; reported through
    ''' IsSortedCore.
    ''' </summary>
    Private m_Sorted As Boolean = False
    ''' <summary>
    ''' Last direction passed to ApplySortCore. It stays Ascending, the enum default, until a sort
    ''' runs, and keeps its value after RemoveSortCore.
    ''' </summary>
    Private m_SortDirection As System.ComponentModel.ListSortDirection
    ''' <summary>
    ''' Last property sorted on; Nothing until the first successful sort.
    ''' </summary>
    Private m_SortProperty As System.ComponentModel.PropertyDescriptor

    ''' <summary>
    ''' Public constant True, separate from the protected SupportsChangeNotificationCore that the
    ''' base class consults.
    ''' </summary>
    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Row type for blPatients. It implements IEditableObject but not INotifyPropertyChanged, so
    ''' setting a property notifies nobody; the list must be told through RefreshItem or ResetItem.
    ''' </summary>
    Public Class drPatient
        Implements System.ComponentModel.IEditableObject

        ''' <summary>
        ''' Id is the key that RefreshItem and RemoveById search on. Nothing here keeps it unique,
        ''' and new rows start at 0, so several unsaved rows can share Id 0.
        ''' </summary>
        Dim _Id As Integer = 0
        Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal value As Integer)
                _Id = value
            End Set
        End Property

        ''' <summary>
        ''' String fields start as empty strings rather than Nothing, so a fresh row shows blanks.
        ''' </summary>
        Dim _LastName As String = ""
        Property LastName() As String
            Get
                Return _LastName
            End Get
            Set(ByVal value As String)
                _LastName = value
            End Set
        End Property
        Dim _FirstName As String = ""
        Property FirstName() As String
            Get
                Return _FirstName
            End Get
            Set(ByVal value As String)
                _FirstName = value
            End Set
        End Property
        Dim _MiddleName As String = ""
        Property MiddleName() As String
            Get
                Return _MiddleName
            End Get
            Set(ByVal value As String)
                _MiddleName = value
            End Set
        End Property

        Dim _PAN As String = ""
        Property PAN() As String
            Get
                Return _PAN
            End Get
            Set(ByVal value As String)
                _PAN = value
            End Set
        End Property

        Dim _SSN As String = ""
        Property SSN() As String
            Get
                Return _SSN
            End Get
            Set(ByVal value As String)
                _SSN = value
            End Set
        End Property

        Dim _Address1 As String = ""
        Property Address1() As String 'Patient Address 1
            Get
                Return _Address1
            End Get
            Set(ByVal value As String)
                _Address1 = value
            End Set
        End Property

        Dim _Address2 As String = ""
        Property Address2() As String 'Patient Address 2
            Get
                Return _Address2
            End Get
            Set(ByVal value As String)
                _Address2 = value
            End Set
        End Property


        Dim _City As String = ""
        Property City() As String       'Patient City
            Get
                Return _City
            End Get
            Set(ByVal value As String)
                _City = value
            End Set
        End Property

        Dim _State As String = ""
        Property State() As String
            Get
                Return _State
            End Get
            Set(ByVal value As String)
                _State = value
            End Set
        End Property

        Dim _Zip As String = ""
        Property Zip() As String
            Get
                Return _Zip
            End Get
            Set(ByVal value As String)
                _Zip = value
            End Set
        End Property

        ''' <summary>
        ''' No initializer, so a new row holds the Date default, midnight on 1 January of year 1,
        ''' until it is set.
        ''' </summary>
        Dim _DOB As Date
        Property DOB() As Date
            Get
                Return _DOB
            End Get
            Set(ByVal value As Date)
                _DOB = value
            End Set
        End Property

        Dim _Sex As String = ""
        Property Sex() As String
            Get
                Return _Sex
            End Get
            Set(ByVal value As String)
                _Sex = value
            End Set
        End Property

        Dim _ProviderCode As String = ""
        Property ProviderCode() As String
            Get
                Return _ProviderCode
            End Get
            Set(ByVal value As String)
                _ProviderCode = value
            End Set
        End Property

        Dim _Marital As String = ""
        Property Marital() As String
            Get
                Return _Marital
            End Get
            Set(ByVal value As String)
                _Marital = value
            End Set
        End Property

        Dim _EmploymentStatus As String = ""
        Property EmploymentStatus() As String
            Get
                Return _EmploymentStatus
            End Get
            Set(ByVal value As String)
                _EmploymentStatus = value
            End Set
        End Property

        Dim _IsSignature As Boolean = False
        Property IsSignature() As Boolean
            Get
                Return _IsSignature
            End Get
            Set(ByVal value As Boolean)
                _IsSignature = value
            End Set
        End Property

        ''' <summary>
        ''' As New gives every drPatient its own primary and secondary insurance values, so two new
        ''' rows never share one.
        ''' </summary>
        Dim _InsurPrimary As New blPatInsurances.drPatInsurance
        Property InsurPrimary() As blPatInsurances.drPatInsurance
            Get
                Return _InsurPrimary
            End Get
            Set(ByVal value As blPatInsurances.drPatInsurance)
                _InsurPrimary = value
            End Set
        End Property

        Dim _InsurSecondary As New blPatInsurances.drPatInsurance
        Property InsurSecondary() As blPatInsurances.drPatInsurance
            Get
                Return _InsurSecondary
            End Get
            Set(ByVal value As blPatInsurances.drPatInsurance)
                _InsurSecondary = value
            End Set
        End Property

        ''' <summary>
        ''' Snapshot taken by BeginEdit and read back only by CancelEdit, nineteen fields matching
        ''' the nineteen properties; between edits they hold values from the last BeginEdit.
        ''' </summary>
        Private Old_Id As Integer
        Private Old_LastName As String
        Private Old_MiddleName As String
        Private Old_FirstName As String
        Private Old_PAN As String
        Private Old_SSN As String
        Private Old_Address1 As String
        Private Old_Address2 As String
        Private Old_City As String
        Private Old_State As String
        Private Old_Zip As String
        Private Old_DOB As Date
        Private Old_Sex As String
        Private Old_ProviderCode As String
        Private Old_Marital As String
        Private Old_EmploymentStatus As String
        Private Old_IsSignature As Boolean = False
        Private Old_InsurPrimary As blPatInsurances.drPatInsurance
        Private Old_InsurSecondary As blPatInsurances.drPatInsurance

        ''' <summary>
        ''' True between BeginEdit and the following EndEdit or CancelEdit; it guards both the
        ''' snapshot and the rollback.
        ''' </summary>
        Private IsEditing As Boolean = False

        ''' <summary>
        ''' Grids may call BeginEdit many times while one row is edited, and the guard keeps the
        ''' first snapshot. Example: LastName is 'Ray', BeginEdit runs, LastName is set to 'Roy',
        ''' and BeginEdit runs again; the snapshot stays 'Ray', so CancelEdit restores 'Ray', not
        ''' 'Roy'.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Old_Address1 = _Address1
                Old_Address2 = _Address2
                Old_City = _City
                Old_DOB = _DOB
                Old_FirstName = _FirstName
                Old_Id = _Id
                Old_LastName = _LastName
                Old_MiddleName = _MiddleName
                Old_PAN = _PAN
                Old_SSN = _SSN
                Old_Sex = _Sex
                Old_State = _State
                Old_Zip = _Zip
                Old_ProviderCode = _ProviderCode
                Old_Marital = _Marital
                Old_EmploymentStatus = _EmploymentStatus
                Old_IsSignature = _IsSignature
                Old_InsurPrimary = _InsurPrimary
                Old_InsurSecondary = _InsurSecondary
            End If
        End Sub

        ''' <summary>
        ''' Meant to follow BeginEdit. Without one, there is no snapshot and nothing is written
        ''' back. The next BeginEdit takes a new snapshot.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Exit Sub
            ' Every field saved by BeginEdit is written back here, so adding a property means
            ' adding an Old_ field, a line in BeginEdit and a line in this method.
            _Address1 = Old_Address1
            _Address2 = Old_Address2
            _City = Old_City
            _DOB = Old_DOB
            _FirstName = Old_FirstName
            _Id = Old_Id
            _LastName = Old_LastName
            _MiddleName = Old_MiddleName
            _PAN = Old_PAN
            _SSN = Old_SSN
            _Sex = Old_Sex
            _State = Old_State
            _Zip = Old_Zip
            _ProviderCode = Old_ProviderCode
            _Marital = Old_Marital
            _EmploymentStatus = Old_EmploymentStatus
            _IsSignature = Old_IsSignature
            _InsurPrimary = Old_InsurPrimary
            _InsurSecondary = Old_InsurSecondary
            IsEditing = False
        End Sub

        ''' <summary>
        ''' Commits by dropping the edit flag. The current values stay, and the Old_ snapshot is
        ''' left as is until the next BeginEdit overwrites it.
        ''' </summary>
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

        ''' <summary>
        ''' Parameterless constructor used by AddPatient and AddNewCore; the field initializers
        ''' supply the starting values.
        ''' </summary>
        Public Sub New()
        End Sub


    End Class

    ''' <summary>
    ''' Turns on editing, adding and removing for bound controls and keeps ListChanged events on, so
    ''' grids may edit rows in place, offer a new-row line and delete rows.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    ''' <summary>
    ''' Appends a blank row; Add raises ItemAdded for bound controls.
    ''' </summary>
    Public Sub AddPatient()
        Add(New drPatient())
    End Sub

    ''' <summary>
    ''' Appends the given row as is, with no check for Nothing or for a row already in the list.
    ''' </summary>
    Public Sub AddPatient(ByVal oPat As drPatient)
        Add(oPat)
    End Sub

    ''' <summary>
    ''' Last row by position, or Nothing when the list is empty. After a sort this is the last row
    ''' in sorted order, not necessarily the one added most recently.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drPatient
        Get
            If Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Raises ItemChanged for the first row whose Id matches, so bound controls re-read a row
    ''' changed in code. Example: with Ids 5, 7, 7 and nId 7, only index 1 is reset; an unknown Id
    ''' does nothing.
    ''' </summary>
    Public Sub RefreshItem(ByVal nId As Integer)
        For nIdx As Integer = 0 To Me.Count - 1
            If Item(nIdx).Id = nId Then
                Me.ResetItem(nIdx)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Removes every row with the given Id, walking from the end so a removal never shifts a row
    ''' not yet visited. Example: with Ids 3, 8, 3 and nId 3, index 2 goes, index 1 stays and index
    ''' 0 goes, leaving 8. Returns True in every case, including when nothing matched.
    ''' </summary>
    Public Function RemoveById(ByVal nId As Integer) As Boolean
        For nIdx As Integer = Me.Count - 1 To 0 Step -1
            If Item(nIdx).Id = nId Then
                Me.RemoveAt(nIdx)
            End If
        Next
        Return True
    End Function


#Region " Sorting "
    ''' <summary>
    ''' Called by the base AddNew, as when a grid starts its new-row line. It creates a blank
    ''' drPatient, appends it through Add so ItemAdded fires, and returns it for editing.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim newObj As New drPatient()
        Me.Add(newObj)
        Return newObj
    End Function
    ''' <summary>
    ''' Runs when ApplySort is called, as when a bound grid asks to sort by a column. The rows are
    ''' reordered in the underlying list itself rather than in a separate view, so the order holds
    ''' until the next sort.
    ''' </summary>
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)

        ' Items is the wrapped IList. With the parameterless base constructor it is a List(Of
        ' drPatient), which has the Sort method used below; any other backing list leaves the rows
        ' unsorted.
        Dim listRef As List(Of drPatient) = TryCast(Me.Items, List(Of drPatient))

        If listRef IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop

            ' DatarowsComparer receives the property and direction to compare rows by. List.Sort
            ' is not stable, so rows with equal keys may change their relative order.
            Dim comparer As New DatarowsComparer(Of drPatient)(prop, direction)
            listRef.Sort(comparer)
            m_Sorted = True
        Else
            ' Marked unsorted when the backing list could not be sorted; the direction and
            ' property keep their earlier values.
            m_Sorted = False
        End If

        ' Sorting the inner list raises no per-item events, so a Reset with index -1 tells bound
        ' controls to reload everything. It is raised even when no sort took place.
        OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, -1))
    End Sub 'Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)

    ''' <summary>
    ''' Advertises sorting, so bound controls may offer it and call ApplySort.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property 'Protected Overrides ReadOnly Property SupportsSortingCore() As Boolean
    Protected Overrides ReadOnly Property IsSortedCore() As Boolean
        Get
            Return m_Sorted
        End Get
    End Property 'Protected Overrides ReadOnly Property IsSortedCore() As Boolean

    ''' <summary>
    ''' Only clears the flag. Rows keep their sorted order, and the stored direction and property
    ''' stay.
    ''' </summary>
    Protected Overrides Sub RemoveSortCore()
        m_Sorted = False
    End Sub 'Protected Overrides Sub RemoveSortCore()

    Protected Overrides ReadOnly Property SortDirectionCore() As System.ComponentModel.ListSortDirection
        Get
            Return m_SortDirection
        End Get
    End Property 'Protected Overrides ReadOnly Property SortDirectionCore() As System.ComponentModel.ListSortDirection

    Protected Overrides ReadOnly Property SortPropertyCore() As System.ComponentModel.PropertyDescriptor
        Get
            Return m_SortProperty
        End Get
    End Property 'Protected Overrides ReadOnly Property SortPropertyCore() As System.ComponentModel.PropertyDescriptor
#End Region
End Class 'Public Class blPatients
''' <summary>
''' Bindable list of drProvider rows, shaped like blPatients, with the same add, lookup, removal,
''' edit and sort behaviour.
''' </summary>
Public Class blProviders
    Inherits System.ComponentModel.BindingList(Of drProvider)

    ''' <summary>
    ''' Sort state for this list, kept apart from blPatients: the flag, the last direction and the
    ''' last property.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As System.ComponentModel.ListSortDirection
    Private m_SortProperty As System.ComponentModel.PropertyDescriptor

    ''' <summary>
    ''' Returns True unconditionally, like the matching property on blPatients.
    ''' </summary>
    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Row type for blProviders. Like drPatient, it holds plain fields and supports rollback
    ''' through IEditableObject, but it raises no property change events.
    ''' </summary>
    Public Class drProvider
        Implements System.ComponentModel.IEditableObject

        ''' <summary>
        ''' Key for RefreshItem and RemoveById. It starts at 0 and is not kept unique here.
        ''' </summary>
        Dim _Id As Integer = 0
        Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal value As Integer)
                _Id = value
            End Set
        End Property

        Dim _LastName As String = ""
        Property LastName() As String
            Get
                Return _LastName
            End Get
            Set(ByVal value As String)
                _LastName = value
            End Set
        End Property

        Dim _FirstName As String = ""
        Property FirstName() As String
            Get
                Return _FirstName
            End Get
            Set(ByVal value As String)
                _FirstName = value
            End Set
        End Property
        Dim _MiddleName As String = ""
        Property MiddleName() As String
            Get
                Return _MiddleName
            End Get
            Set(ByVal value As String)
                _MiddleName = value
            End Set
        End Property

        Dim _Address1 As String = ""
        Property Address1() As String
            Get
                Return _Address1
            End Get
            Set(ByVal value As String)
                _Address1 = value
            End Set
        End Property

        Dim _Address2 As String = ""
        Property Address2() As String
            Get
                Return _Address2
            End Get
            Set(ByVal value As String)
                _Address2 = value
            End Set
        End Property


        Dim _City As String = ""
        Property City() As String
            Get
                Return _City
            End Get
            Set(ByVal value As String)
                _City = value
            End Set
        End Property

        Dim _State As String = ""
        Property State() As String
            Get
                Return _State
            End Get
            Set(ByVal value As String)
                _State = value
            End Set
        End Property

        Dim _Zip As String = ""
        Property Zip() As String
            Get
                Return _Zip
            End Get
            Set(ByVal value As String)
                _Zip = value
            End Set
        End Property

        ''' <summary>
        ''' The fields from Cell through Title are included in the edit snapshot as well.
        ''' </summary>
        Dim _Cell As String = ""
        Property Cell() As String
            Get
                Return _Cell
            End Get
            Set(ByVal value As String)
                _Cell = value
            End Set
        End Property

        Dim _Code As String = ""
        Property Code() As String
            Get
                Return _Code
            End Get
            Set(ByVal value As String)
                _Code = value
            End Set
        End Property

        Dim _Fax As String = ""
        Property Fax() As String
            Get
                Return _Fax
            End Get
            Set(ByVal value As String)
                _Fax = value
            End Set
        End Property

        Dim _License As String = ""
        Property License() As String
            Get
                Return _License
            End Get
            Set(ByVal value As String)
                _License = value
            End Set
        End Property

        Dim _Phone As String = ""
        Property Phone() As String
            Get
                Return _Phone
            End Get
            Set(ByVal value As String)
                _Phone = value
            End Set
        End Property

        Dim _Taxid As String = ""
        Property Taxid() As String
            Get
                Return _Taxid
            End Get
            Set(ByVal value As String)
                _Taxid = value
            End Set
        End Property

        Dim _Title As String = ""
        Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal value As String)
                _Title = value
            End Set
        End Property

        ''' <summary>
        ''' Snapshot for rollback, sixteen fields covering each property of drProvider; it must grow
        ''' with any new property.
        ''' </summary>
        Private Old_Id As Integer
        Private Old_LastName As String
        Private Old_MiddleName As String
        Private Old_FirstName As String
        Private Old_Address1 As String
        Private Old_Address2 As String
        Private Old_City As String
        Private Old_State As String
        Private Old_Zip As String

        Private Old_Cell As String
        Private Old_Code As String
        Private Old_Fax As String
        Private Old_License As String
        Private Old_Phone As String
        Private Old_Taxid As String
        Private Old_Title As String

        Private IsEditing As Boolean = False

        ''' <summary>
        ''' Snapshots only on the first call of an edit. Example: Phone is '555', BeginEdit runs,
        ''' Phone is set to '556', and BeginEdit runs again; the snapshot keeps '555'.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Old_Address1 = _Address1
                Old_Address2 = _Address2
                Old_City = _City
                Old_FirstName = _FirstName
                Old_Id = _Id
                Old_LastName = _LastName
                Old_MiddleName = _MiddleName
                Old_State = _State
                Old_Zip = _Zip

                Old_Cell = _Cell
                Old_Code = _Code
                Old_Fax = _Fax
                Old_License = _License
                Old_Phone = _Phone
                Old_Taxid = _Taxid
                Old_Title = _Title
            End If
        End Sub

        ''' <summary>
        ''' Without a prior BeginEdit there is no snapshot and nothing is written back. The next
        ''' BeginEdit takes a new snapshot.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Exit Sub
            ' Writes back all sixteen saved fields, then clears the flag.
            _Address1 = Old_Address1
            _Address2 = Old_Address2
            _City = Old_City
            _FirstName = Old_FirstName
            _Id = Old_Id
            _LastName = Old_LastName
            _MiddleName = Old_MiddleName
            _State = Old_State
            _Zip = Old_Zip

            _Cell = Old_Cell
            _Code = Old_Code
            _Fax = Old_Fax
            _License = Old_License
            _Phone = Old_Phone
            _Taxid = Old_Taxid
            _Title = Old_Title
            IsEditing = False
        End Sub

        ''' <summary>
        ''' Keeps the edited values; the stale snapshot is overwritten at the next BeginEdit.
        ''' </summary>
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

        Public Sub New()
        End Sub


    End Class

    ''' <summary>
    ''' Same permissions as blPatients: edit, add and remove are allowed, and ListChanged events are
    ''' raised.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    Public Sub AddProvider()
        Add(New drProvider())
    End Sub

    ''' <summary>
    ''' Adds the given row without checking for Nothing or for an existing Id.
    ''' </summary>
    Public Sub AddProvider(ByVal oProvider As drProvider)
        Add(oProvider)
    End Sub

    ''' <summary>
    ''' Nothing for an empty list; otherwise the row at index Count - 1.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drProvider
        Get
            If Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Stops at the first matching Id and raises ItemChanged for it. This is needed after changing
    ''' a drProvider in code, since the row itself reports nothing.
    ''' </summary>
    Public Sub RefreshItem(ByVal nId As Integer)
        For nIdx As Integer = 0 To Me.Count - 1
            If Item(nIdx).Id = nId Then
                Me.ResetItem(nIdx)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' The backward walk removes all rows with the Id. Example: with Ids 4, 4 and nId 4, index 1
    ''' and then index 0 go, leaving an empty list. The result is True whether or not a row was
    ''' removed.
    ''' </summary>
    Public Function RemoveById(ByVal nId As Integer) As Boolean
        For nIdx As Integer = Me.Count - 1 To 0 Step -1
            If Item(nIdx).Id = nId Then
                Me.RemoveAt(nIdx)
            End If
        Next
        Return True
    End Function


#Region " Sorting "
    ''' <summary>
    ''' Supplies the blank drProvider for AddNew and appends it through Add before returning it.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim newObj As New drProvider()
        Me.Add(newObj)
        Return newObj
    End Function
    ''' <summary>
    ''' Sorts the provider rows in place by the given property and direction, in the same way as
    ''' blPatients.
    ''' </summary>
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)

        ' The cast succeeds when the wrapped list is a List(Of drProvider), as it is with the
        ' parameterless base constructor.
        Dim listRef As List(Of drProvider) = TryCast(Me.Items, List(Of drProvider))

        If listRef IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop

            Dim comparer As New DatarowsComparer(Of drProvider)(prop, direction)
            listRef.Sort(comparer)
            m_Sorted = True
        Else
            m_Sorted = False
        End If

        ' Reset notification so bound controls redraw after the reordering, sent whether or not
        ' the sort ran.
        OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, -1))
    End Sub 'Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)

    Protected Overrides ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property 'Protected Overrides ReadOnly Property SupportsSortingCore() As Boolean
    Protected Overrides ReadOnly Property IsSortedCore() As Boolean
        Get
            Return m_Sorted
        End Get
    End Property 'Protected Overrides ReadOnly Property IsSortedCore() As Boolean

    ''' <summary>
    ''' Leaves rows in their sorted order; only IsSortedCore turns False.
    ''' </summary>
    Protected Overrides Sub RemoveSortCore()
        m_Sorted = False
    End Sub 'Protected Overrides Sub RemoveSortCore()

    ''' <summary>
    ''' Ascending until the first sort, since m_SortDirection starts at the enum default.
    ''' </summary>
    Protected Overrides ReadOnly Property SortDirectionCore() As System.ComponentModel.ListSortDirection
        Get
            Return m_SortDirection
        End Get
    End Property 'Protected Overrides ReadOnly Property SortDirectionCore() As System.ComponentModel.ListSortDirection

    Protected Overrides ReadOnly Property SortPropertyCore() As System.ComponentModel.PropertyDescriptor
        Get
            Return m_SortProperty
        End Get
    End Property 'Protected Overrides ReadOnly Property SortPropertyCore() As System.ComponentModel.PropertyDescriptor
#End Region
End Class 'Public Class blProviders

#End If
