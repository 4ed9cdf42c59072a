''' <summary>
''' Business objects of the API that no file of the program held: the lists and rows that IExtAPI
''' takes and returns beside blPatients and blProviders (blBindingList.vb). They follow the same
''' pattern: a sortable binding list, and a row that keeps a snapshot for IEditableObject.
''' </summary>

''' <summary>
''' Error codes of the API with their messages. GetErrorCodes returns a full list, so an outside
''' program can show the message for an ErrorCode.
''' </summary>
Public Class blErrorCodes
    Inherits System.ComponentModel.BindingList(Of drErrorCode)

    ''' <summary>
    ''' The numbers are part of the contract, like IExtAPI's enums: a code keeps its number.
    ''' </summary>
    Public Const Ok As Integer = 0
    ''' <summary>
    ''' After Ok the codes run from 1 to 19 with no gaps. The constructor adds one row per constant
    ''' in this same order, so until the list is sorted or changed, Item(n).Code equals n.
    ''' GetMessage does not rely on that and searches by Code.
    ''' </summary>
    Public Const NotLogged As Integer = 1
    Public Const WrongLogin As Integer = 2
    Public Const NoData As Integer = 3
    Public Const NoLicense As Integer = 4
    Public Const PatientNotFound As Integer = 5
    Public Const EmptyFields As Integer = 6
    Public Const PANExists As Integer = 7
    Public Const NoDOS As Integer = 8
    Public Const ClaimNotFound As Integer = 9
    Public Const ProviderNotFound As Integer = 10
    Public Const FacilityNotFound As Integer = 11
    Public Const InsuranceNotFound As Integer = 12
    Public Const NoCode As Integer = 13
    Public Const CodeExists As Integer = 14
    Public Const UnknownModule As Integer = 15
    Public Const DataError As Integer = 16
    Public Const NotUB04 As Integer = 17
    Public Const NotCMS1500 As Integer = 18
    Public Const NoUB04License As Integer = 19

    ''' <summary>
    ''' Sort state reported by the IsSortedCore, SortDirectionCore and SortPropertyCore overrides.
    ''' ApplySortCore sets all three; RemoveSortCore clears only the flag. Before the first sort the
    ''' direction is Ascending (the enum's zero value) and the property is Nothing.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As System.ComponentModel.ListSortDirection
    Private m_SortProperty As System.ComponentModel.PropertyDescriptor

    ''' <summary>
    ''' Always True. It is a plain public property, not an override; the ListChanged events
    ''' themselves come from BindingList and from the Reset that ApplySortCore raises.
    ''' </summary>
    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' One error code and the message the API gives for it.
    ''' </summary>
    Public Class drErrorCode
        Implements System.ComponentModel.IEditableObject

        ''' <summary>
        ''' Starts at 0, so a row made by New() or AddErrorCode() carries the Ok code, with an empty
        ''' message, until it is set.
        ''' </summary>
        Dim _Code As Integer = 0
        Property Code() As Integer
            Get
                Return _Code
            End Get
            Set(ByVal value As Integer)
                _Code = value
            End Set
        End Property

        Dim _Message As String = ""
        Property Message() As String
            Get
                Return _Message
            End Get
            Set(ByVal value As String)
                _Message = value
            End Set
        End Property

        ''' <summary>
        ''' Snapshot for CancelEdit. BeginEdit fills it and EndEdit leaves it in place, so it holds
        ''' stale values until the next BeginEdit overwrites it.
        ''' </summary>
        Private Old_Code As Integer
        Private Old_Message As String

        ''' <summary>
        ''' Makes BeginEdit take one snapshot per edit. A grid may call BeginEdit several times on
        ''' the same row; only the first call after construction, EndEdit or CancelEdit copies the
        ''' values.
        ''' </summary>
        Private IsEditing As Boolean = False

        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not IsEditing Then
                ' Example: Code is 5, BeginEdit is called, Code is set to 7, BeginEdit is called
                ' again (no new snapshot), then CancelEdit: Code is back to 5, not 7.
                IsEditing = True
                Old_Code = _Code
                Old_Message = _Message
            End If
        End Sub

        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            ' A CancelEdit with no open edit changes nothing. Without this guard it would copy the
            ' never-filled snapshot, whose Old_Message is still Nothing, over the row.
            If Not IsEditing Then Return
            _Code = Old_Code
            _Message = Old_Message
            IsEditing = False
        End Sub

        ''' <summary>
        ''' Commits simply by closing the edit. The current values stay, and the next BeginEdit
        ''' snapshots them afresh.
        ''' </summary>
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

        ''' <summary>
        ''' Used by AddNewCore and AddErrorCode(), which need a blank row.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal nCode As Integer, ByVal sMessage As String)
            _Code = nCode
            _Message = sMessage
        End Sub
    End Class

    Public Sub New()
        ' The flags are set before the rows are added, so each Add in this constructor already
        ' raises ListChanged with ItemAdded. No outside handler can be attached yet, so nothing
        ' outside sees those events.
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
        ' Ok carries an empty message, so GetMessage(Ok) returns the same "" as a code the list
        ' does not hold; the two cannot be told apart by the text.
        Add(New drErrorCode(Ok, ""))
        Add(New drErrorCode(NotLogged, "The user is not logged in. Call Login first."))
        Add(New drErrorCode(WrongLogin, "Invalid User ID or Password!"))
        Add(New drErrorCode(NoData, "Cannot open the data of ZENTEVEL Office. Check DATAPATH in ZENTEVEL Office.ini."))
        Add(New drErrorCode(NoLicense, "ZENTEVEL Office has no valid licence, or its demo period has expired."))
        Add(New drErrorCode(PatientNotFound, "Patient not found."))
        ' This message, like those for PANExists, CodeExists and DataError, ends with a colon.
        ' GetMessage returns all of them exactly as stored here.
        Add(New drErrorCode(EmptyFields, "You left following fields empty:"))
        Add(New drErrorCode(PANExists, "This Patient Account # exists:"))
        Add(New drErrorCode(NoDOS, "The date of service is empty."))
        Add(New drErrorCode(ClaimNotFound, "Claim not found."))
        Add(New drErrorCode(ProviderNotFound, "Provider not found."))
        Add(New drErrorCode(FacilityNotFound, "Facility not found."))
        Add(New drErrorCode(InsuranceNotFound, "Insurance not found."))
        Add(New drErrorCode(NoCode, "The code is empty."))
        Add(New drErrorCode(CodeExists, "This code already exists:"))
        Add(New drErrorCode(UnknownModule, "Unknown module."))
        Add(New drErrorCode(DataError, "Data error:"))
        Add(New drErrorCode(NotUB04, "The claim is not a UB-04 claim."))
        Add(New drErrorCode(NotCMS1500, "The claim is a UB-04 claim; use the UB-04 functions."))
        Add(New drErrorCode(NoUB04License, "UB-04 claims are not enabled by the licence of ZENTEVEL Office."))
    End Sub

    Public Sub AddErrorCode()
        ' The blank row has Code 0, the same as the Ok row. GetMessage scans from the front and
        ' returns the first match, so which row answers for 0 depends on their current order.
        Add(New drErrorCode())
    End Sub

    Public Sub AddErrorCode(ByVal oRow As drErrorCode)
        Add(oRow)
    End Sub

    ''' <summary>
    ''' Returns Nothing on an empty list instead of raising an index error. Right after construction
    ''' it is the NoUB04License row; after a sort it is whichever row sorted last.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drErrorCode
        Get
            If Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' The message of a code, or "" for a code the list does not hold.
    ''' </summary>
    Public Function GetMessage(ByVal nCode As Integer) As String
        ' Linear scan in the current list order; the first matching Code wins. Example:
        ' GetMessage(12) returns "Insurance not found."; GetMessage(99) matches no row and falls
        ' through to "". Sorting changes the answer only when two rows share a code.
        For nIdx As Integer = 0 To Me.Count - 1
            If Item(nIdx).Code = nCode Then Return Item(nIdx).Message
        Next
        Return ""
    End Function

#Region " Sorting "
    ''' <summary>
    ''' BindingList.AddNew calls this, as a grid does for its new-row line. The row goes in through
    ''' Add, so ItemAdded is raised and AddNew can still withdraw the row with CancelNew.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim newObj As New drErrorCode()
        Me.Add(newObj)
        Return newObj
    End Function
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        ' Items is the inner list. With the parameterless constructor it is a List(Of
        ' drErrorCode), so the cast succeeds and List.Sort can reorder it in place. With any other
        ' inner list nothing is sorted and the flag is cleared.
        Dim listRef As List(Of drErrorCode) = TryCast(Me.Items, List(Of drErrorCode))
        If listRef IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            ' Sorting the inner list bypasses InsertItem and SetItem, so no per-row events fire.
            ' List.Sort is not stable: rows whose keys compare equal, such as two rows with blank
            ' messages, may swap places.
            listRef.Sort(New DatarowsComparer(Of drErrorCode)(prop, direction))
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        ' A single Reset tells bound controls to reread the whole list. It is raised even when
        ' nothing was sorted.
        OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, -1))
    End Sub
    ''' <summary>
    ''' True lets a bound grid offer column-header sorting, which reaches ApplySortCore through
    ''' IBindingList.ApplySort.
    ''' </summary>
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
    ''' Only the flag is cleared. The rows keep their sorted order, the stored property and
    ''' direction remain, and no ListChanged is raised.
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
#End Region
End Class 'Public Class blErrorCodes

''' <summary>
''' Functions of the API, one row a member of IExtAPI. GetFunctions returns the list.
''' </summary>
Public Class blExtAPIFunctions
    Inherits System.ComponentModel.BindingList(Of drExtAPIFunction)

    ''' <summary>
    ''' Sort state, as in blErrorCodes: written by ApplySortCore and read back by the Core overrides
    ''' at the end of the class.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As System.ComponentModel.ListSortDirection
    Private m_SortProperty As System.ComponentModel.PropertyDescriptor

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' One member of the contract: its name and its declaration.
    ''' </summary>
    Public Class drExtAPIFunction
        Implements System.ComponentModel.IEditableObject

        ''' <summary>
        ''' The name as reflection reports it. Reflection also lists property accessors as methods,
        ''' under names beginning with get_ or set_.
        ''' </summary>
        Dim _Name As String = ""
        Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        ''' <summary>
        ''' Text built by the constructor in Visual Basic form, but with CLR type names, such as
        ''' Int32 rather than Integer and String for String.
        ''' </summary>
        Dim _Declaration As String = ""
        Property Declaration() As String
            Get
                Return _Declaration
            End Get
            Set(ByVal value As String)
                _Declaration = value
            End Set
        End Property

        ''' <summary>
        ''' Snapshot for CancelEdit, filled only by the first BeginEdit of an edit.
        ''' </summary>
        Private Old_Name As String
        Private Old_Declaration As String

        Private IsEditing As Boolean = False

        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Old_Name = _Name
                Old_Declaration = _Declaration
            End If
        End Sub

        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            ' With no open edit there is no snapshot to restore, so the row keeps its values.
            If Not IsEditing Then Return
            _Name = Old_Name
            _Declaration = Old_Declaration
            IsEditing = False
        End Sub

        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Used by the constructor, once per reflected member.
        ''' </summary>
        Public Sub New(ByVal sName As String, ByVal sDeclaration As String)
            _Name = sName
            _Declaration = sDeclaration
        End Sub
    End Class

    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
        ' One row a member of the contract, read from IExtAPI itself so the list never differs
        ' from what the program implements.
        For Each oMethod As System.Reflection.MethodInfo In GetType(IExtAPI).GetMethods()
            ' Parameters are joined with ", " in declaration order; a member without parameters
            ' gets "()".
            Dim sPars As New System.Text.StringBuilder
            For Each oPar As System.Reflection.ParameterInfo In oMethod.GetParameters()
                If sPars.Length > 0 Then sPars.Append(", ")
                ' Every parameter is written ByVal, ByRef ones included; the type name of a ByRef
                ' parameter then carries a trailing &, as in Int32&. Generic types appear in CLR
                ' form, such as List`1.
                sPars.Append("ByVal " & oPar.Name & " As " & oPar.ParameterType.Name)
            Next
            ' A Void return marks a Sub; anything else becomes a Function with its return type.
            ' Example: a member X taking an Integer n and returning a String gives "Function
            ' X(ByVal n As Int32) As String".
            If oMethod.ReturnType Is GetType(System.Void) Then
                ' Rows follow the order GetMethods returns, which reflection does not promise to
                ' be declaration order. Only members declared on IExtAPI itself are listed, not
                ' those of any interface it inherits.
                Add(New drExtAPIFunction(oMethod.Name, "Sub " & oMethod.Name & "(" & sPars.ToString & ")"))
            Else
                Add(New drExtAPIFunction(oMethod.Name, "Function " & oMethod.Name & "(" & sPars.ToString & ") As " & oMethod.ReturnType.Name))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends a blank row after the reflected ones. That row has no counterpart in IExtAPI.
    ''' </summary>
    Public Sub AddFunction()
        Add(New drExtAPIFunction())
    End Sub

    Public Sub AddFunction(ByVal oRow As drExtAPIFunction)
        Add(oRow)
    End Sub

    ''' <summary>
    ''' Nothing when the list is empty; otherwise the row at the end of the current order, which
    ''' changes after a sort or an Add.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drExtAPIFunction
        Get
            If Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

#Region " Sorting "
    ''' <summary>
    ''' The blank row appended here has an empty Name and Declaration until a grid fills them.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim newObj As New drExtAPIFunction()
        Me.Add(newObj)
        Return newObj
    End Function
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        ' The cast succeeds for the List(Of drExtAPIFunction) that the parameterless constructor
        ' creates; any other inner list leaves the order alone.
        Dim listRef As List(Of drExtAPIFunction) = TryCast(Me.Items, List(Of drExtAPIFunction))
        If listRef IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            ' Sorting by Name uses String.CompareTo, which is culture-aware. Names differing only
            ' in case, such as "getX" and "GetX", therefore land next to each other rather than in
            ' separate upper- and lower-case blocks.
            listRef.Sort(New DatarowsComparer(Of drExtAPIFunction)(prop, direction))
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        ' Raised after the in-place sort, which itself fires no events, so bound views redraw in
        ' the new order.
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
    ''' Leaves the rows as sorted and raises nothing; only IsSortedCore changes.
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
#End Region
End Class 'Public Class blExtAPIFunctions

''' <summary>
''' Insurance companies (the INSUR table) for outside programs.
''' </summary>
Public Class blInsurances
    Inherits System.ComponentModel.BindingList(Of drInsurance)

    ''' <summary>
    ''' Sort state for this list, set in ApplySortCore; the direction defaults to Ascending until
    ''' the first sort.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As System.ComponentModel.ListSortDirection
    Private m_SortProperty As System.ComponentModel.PropertyDescriptor

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Insurance company row. State is the state code, as the program shows it.
    ''' </summary>
    Public Class drInsurance
        Implements System.ComponentModel.IEditableObject

        ''' <summary>
        ''' An Integer, so sorting by Id is numeric: 9 comes before 10.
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
        ''' All the string properties start as "", not Nothing, so a blank row sorts first in
        ''' ascending order without going through the comparer's Nothing branch.
        ''' </summary>
        Dim _Code As String = ""
        Property Code() As String
            Get
                Return _Code
            End Get
            Set(ByVal value As String)
                _Code = value
            End Set
        End Property

        Dim _Name As String = ""
        Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        Dim _Address As String = ""
        Property Address() As String
            Get
                Return _Address
            End Get
            Set(ByVal value As String)
                _Address = value
            End Set
        End Property

        ''' <summary>
        ''' Second address line; drFacility has no such field.
        ''' </summary>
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

        ''' <summary>
        ''' Zip and ZipExt are separate strings. Sorted as text, "10001" comes before "9000",
        ''' because characters compare from the left and '1' is below '9'.
        ''' </summary>
        Dim _Zip As String = ""
        Property Zip() As String
            Get
                Return _Zip
            End Get
            Set(ByVal value As String)
                _Zip = value
            End Set
        End Property

        Dim _ZipExt As String = ""
        Property ZipExt() As String
            Get
                Return _ZipExt
            End Get
            Set(ByVal value As String)
                _ZipExt = value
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

        Dim _Fax As String = ""
        Property Fax() As String
            Get
                Return _Fax
            End Get
            Set(ByVal value As String)
                _Fax = value
            End Set
        End Property

        Dim _Contact As String = ""
        Property Contact() As String
            Get
                Return _Contact
            End Get
            Set(ByVal value As String)
                _Contact = value
            End Set
        End Property

        ''' <summary>
        ''' Payer ID of electronic claims (INSUR.IDENTIF).
        ''' </summary>
        Dim _PayerId As String = ""
        Property PayerId() As String
            Get
                Return _PayerId
            End Get
            Set(ByVal value As String)
                _PayerId = value
            End Set
        End Property

        ''' <summary>
        ''' One snapshot field per property, thirteen in all. A property added to drInsurance needs
        ''' its own Old_ field and a line in both BeginEdit and CancelEdit; otherwise CancelEdit
        ''' leaves that property changed.
        ''' </summary>
        Private Old_Id As Integer
        Private Old_Code As String
        Private Old_Name As String
        Private Old_Address As String
        Private Old_Address2 As String
        Private Old_City As String
        Private Old_State As String
        Private Old_Zip As String
        Private Old_ZipExt As String
        Private Old_Phone As String
        Private Old_Fax As String
        Private Old_Contact As String
        Private Old_PayerId As String

        Private IsEditing As Boolean = False

        ''' <summary>
        ''' Only the first call of an edit copies the thirteen values; later calls before EndEdit or
        ''' CancelEdit do nothing.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Old_Id = _Id
                Old_Code = _Code
                Old_Name = _Name
                Old_Address = _Address
                Old_Address2 = _Address2
                Old_City = _City
                Old_State = _State
                Old_Zip = _Zip
                Old_ZipExt = _ZipExt
                Old_Phone = _Phone
                Old_Fax = _Fax
                Old_Contact = _Contact
                Old_PayerId = _PayerId
            End If
        End Sub

        ''' <summary>
        ''' Puts back every field as it was at the first BeginEdit, including Id, and closes the
        ''' edit.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _Code = Old_Code
            _Name = Old_Name
            _Address = Old_Address
            _Address2 = Old_Address2
            _City = Old_City
            _State = Old_State
            _Zip = Old_Zip
            _ZipExt = Old_ZipExt
            _Phone = Old_Phone
            _Fax = Old_Fax
            _Contact = Old_Contact
            _PayerId = Old_PayerId
            IsEditing = False
        End Sub

        ''' <summary>
        ''' Keeps the edited values; the snapshot is left in place but is no longer used.
        ''' </summary>
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

        ''' <summary>
        ''' Every string starts as "" and Id as 0, so a blank row holds no Nothing until a caller
        ''' sets one.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Starts empty, unlike blErrorCodes and blExtAPIFunctions; rows come in through AddInsurance,
    ''' AddNew or Add.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    ''' <summary>
    ''' Appends a blank row, the same kind that AddNewCore creates, but without the AddNew
    ''' bookkeeping that CancelNew needs.
    ''' </summary>
    Public Sub AddInsurance()
        Add(New drInsurance())
    End Sub

    ''' <summary>
    ''' Adds the caller's row object itself, so later changes made through either reference show in
    ''' the list.
    ''' </summary>
    Public Sub AddInsurance(ByVal oRow As drInsurance)
        Add(oRow)
    End Sub

    ''' <summary>
    ''' Returns Nothing rather than throwing when the list holds no insurances.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drInsurance
        Get
            If Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

#Region " Sorting "
    ''' <summary>
    ''' Creates the blank row for AddNew; Add raises ItemAdded for it.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim newObj As New drInsurance()
        Me.Add(newObj)
        Return newObj
    End Function
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        ' With the parameterless constructor, Items is a List(Of drInsurance), so the cast
        ' succeeds.
        Dim listRef As List(Of drInsurance) = TryCast(Me.Items, List(Of drInsurance))
        If listRef IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            ' The property descriptor comes from the caller, usually a grid column. Its GetValue
            ' reads each row, and rows are compared two at a time by DatarowsComparer.
            listRef.Sort(New DatarowsComparer(Of drInsurance)(prop, direction))
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        ' The Reset lets bound controls reread every row after the silent in-place reorder.
        OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, -1))
    End Sub
    ''' <summary>
    ''' Advertises sorting to bound controls, which then call ApplySort with a column's property.
    ''' </summary>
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
    ''' The order is not restored; rows added afterwards are appended at the end as usual.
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
#End Region
End Class 'Public Class blInsurances

''' <summary>
''' Places of service (the SERVPL table).
''' </summary>
Public Class blServicePlaces
    Inherits System.ComponentModel.BindingList(Of drServicePlace)

    ''' <summary>
    ''' Sort state of the service-place list; ApplySortCore is the only writer of the direction and
    ''' the property.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As System.ComponentModel.ListSortDirection
    Private m_SortProperty As System.ComponentModel.PropertyDescriptor

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Place of service row: the two-character code and its name.
    ''' </summary>
    Public Class drServicePlace
        Implements System.ComponentModel.IEditableObject

        ''' <summary>
        ''' An Integer, compared as a number in a sort, unlike the text order of Code.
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
        ''' Strings of one type compare through String.CompareTo. "" sorts ahead of any code, and
        ''' Nothing, if a caller sets it, sorts ahead of "".
        ''' </summary>
        Dim _Code As String = ""
        Property Code() As String
            Get
                Return _Code
            End Get
            Set(ByVal value As String)
                _Code = value
            End Set
        End Property

        Dim _Name As String = ""
        Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        ''' <summary>
        ''' Three snapshot fields, one per property, copied by BeginEdit and restored by CancelEdit.
        ''' </summary>
        Private Old_Id As Integer
        Private Old_Code As String
        Private Old_Name As String

        Private IsEditing As Boolean = False

        ''' <summary>
        ''' A repeated BeginEdit during one edit keeps the first snapshot.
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
        ''' Restores Id, Code and Name only if an edit is open; otherwise returns at once.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _Code = Old_Code
            _Name = Old_Name
            IsEditing = False
        End Sub

        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Starts empty; only the Allow flags and event raising are set.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    ''' <summary>
    ''' The blank row has Id 0 and empty strings.
    ''' </summary>
    Public Sub AddServicePlace()
        Add(New drServicePlace())
    End Sub

    Public Sub AddServicePlace(ByVal oRow As drServicePlace)
        Add(oRow)
    End Sub

    ''' <summary>
    ''' Returns Nothing on an empty list; callers must check before reading fields.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drServicePlace
        Get
            If Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

#Region " Sorting "
    ''' <summary>
    ''' The row that AddNew puts at the end of the list; CancelNew can still take it out.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim newObj As New drServicePlace()
        Me.Add(newObj)
        Return newObj
    End Function
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        ' The cast depends on the inner list being a List(Of drServicePlace), as it is with the
        ' parameterless constructor.
        Dim listRef As List(Of drServicePlace) = TryCast(Me.Items, List(Of drServicePlace))
        If listRef IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            ' A descending sort negates each comparison, so values that are Nothing move from
            ' first to last place.
            listRef.Sort(New DatarowsComparer(Of drServicePlace)(prop, direction))
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        ' Raised whether or not the sort happened, so listeners always refresh.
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
    ''' Clears the flag only; the list stays in its sorted order.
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
#End Region
End Class 'Public Class blServicePlaces

''' <summary>
''' Types of service (the SERVTP table).
''' </summary>
Public Class blServiceTypes
    Inherits System.ComponentModel.BindingList(Of drServiceType)

    ''' <summary>
    ''' Sort state of the service-type list, read back by the Core overrides.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As System.ComponentModel.ListSortDirection
    Private m_SortProperty As System.ComponentModel.PropertyDescriptor

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Type of service row: the two-character code and its name.
    ''' </summary>
    Public Class drServiceType
        Implements System.ComponentModel.IEditableObject

        ''' <summary>
        ''' Integer Id; 0 until set.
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
        ''' Compared as text in a sort; "" sorts before any code.
        ''' </summary>
        Dim _Code As String = ""
        Property Code() As String
            Get
                Return _Code
            End Get
            Set(ByVal value As String)
                _Code = value
            End Set
        End Property

        Dim _Name As String = ""
        Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        ''' <summary>
        ''' One snapshot field for each of the three properties.
        ''' </summary>
        Private Old_Id As Integer
        Private Old_Code As String
        Private Old_Name As String

        Private IsEditing As Boolean = False

        ''' <summary>
        ''' The snapshot is taken once per edit, on the first call.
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
        ''' Does nothing when no edit is open, so a stray call cannot overwrite the row with an
        ''' unfilled snapshot.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _Code = Old_Code
            _Name = Old_Name
            IsEditing = False
        End Sub

        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' An empty list with editing, adding and removal allowed.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    ''' <summary>
    ''' Appends a blank drServiceType.
    ''' </summary>
    Public Sub AddServiceType()
        Add(New drServiceType())
    End Sub

    Public Sub AddServiceType(ByVal oRow As drServiceType)
        Add(oRow)
    End Sub

    ''' <summary>
    ''' Nothing for an empty list; otherwise the last row in the current order.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drServiceType
        Get
            If Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

#Region " Sorting "
    ''' <summary>
    ''' Called by AddNew; the new row is appended through Add.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim newObj As New drServiceType()
        Me.Add(newObj)
        Return newObj
    End Function
    ''' <summary>
    ''' ListSortDirection and the property descriptor are stored only when the cast succeeds;
    ''' otherwise only the flag is cleared.
    ''' </summary>
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        Dim listRef As List(Of drServiceType) = TryCast(Me.Items, List(Of drServiceType))
        If listRef IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            ' Each comparison reads the property from both rows; List.Sort may reorder rows that
            ' compare equal.
            listRef.Sort(New DatarowsComparer(Of drServiceType)(prop, direction))
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        ' Single Reset after the reorder, in place of the per-row events the sort does not raise.
        OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, -1))
    End Sub
    Protected Overrides ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Reports the flag only. It stays True after an Add or an edit, even though new rows land at
    ''' the end, outside the sorted order.
    ''' </summary>
    Protected Overrides ReadOnly Property IsSortedCore() As Boolean
        Get
            Return m_Sorted
        End Get
    End Property
    ''' <summary>
    ''' Leaves rows in place and raises no ListChanged.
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
#End Region
End Class 'Public Class blServiceTypes

''' <summary>
''' Facilities (the FACILITY table).
''' </summary>
Public Class blFacilities
    Inherits System.ComponentModel.BindingList(Of drFacility)

    ''' <summary>
    ''' Sort state of the facility list, set by ApplySortCore.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As System.ComponentModel.ListSortDirection
    Private m_SortProperty As System.ComponentModel.PropertyDescriptor

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Facility row. ServicePlaceCode names the facility's place of service by its code.
    ''' </summary>
    Public Class drFacility
        Implements System.ComponentModel.IEditableObject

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
        ''' All twelve properties of drFacility start from fixed defaults: 0 for Id and "" for every
        ''' string.
        ''' </summary>
        Dim _Code As String = ""
        Property Code() As String
            Get
                Return _Code
            End Get
            Set(ByVal value As String)
                _Code = value
            End Set
        End Property

        Dim _Name As String = ""
        Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        Dim _Address As String = ""
        Property Address() As String
            Get
                Return _Address
            End Get
            Set(ByVal value As String)
                _Address = value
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

        Dim _ZipExt As String = ""
        Property ZipExt() As String
            Get
                Return _ZipExt
            End Get
            Set(ByVal value As String)
                _ZipExt = value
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

        Dim _Fax As String = ""
        Property Fax() As String
            Get
                Return _Fax
            End Get
            Set(ByVal value As String)
                _Fax = value
            End Set
        End Property

        ''' <summary>
        ''' A string, so it sorts as text, character by character.
        ''' </summary>
        Dim _NPI As String = ""
        Property NPI() As String
            Get
                Return _NPI
            End Get
            Set(ByVal value As String)
                _NPI = value
            End Set
        End Property

        ''' <summary>
        ''' A code string, not an Id, so nothing in the row ties it to a drServicePlace. Sorting by
        ''' it is text order.
        ''' </summary>
        Dim _ServicePlaceCode As String = ""
        Property ServicePlaceCode() As String
            Get
                Return _ServicePlaceCode
            End Get
            Set(ByVal value As String)
                _ServicePlaceCode = value
            End Set
        End Property

        ''' <summary>
        ''' Twelve snapshot fields, one per property. There is no Address2 here, unlike drInsurance,
        ''' so the two row types do not share a field list.
        ''' </summary>
        Private Old_Id As Integer
        Private Old_Code As String
        Private Old_Name As String
        Private Old_Address As String
        Private Old_City As String
        Private Old_State As String
        Private Old_Zip As String
        Private Old_ZipExt As String
        Private Old_Phone As String
        Private Old_Fax As String
        Private Old_NPI As String
        Private Old_ServicePlaceCode As String

        Private IsEditing As Boolean = False

        ''' <summary>
        ''' The first BeginEdit copies all twelve values; further calls wait for EndEdit or
        ''' CancelEdit.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Old_Id = _Id
                Old_Code = _Code
                Old_Name = _Name
                Old_Address = _Address
                Old_City = _City
                Old_State = _State
                Old_Zip = _Zip
                Old_ZipExt = _ZipExt
                Old_Phone = _Phone
                Old_Fax = _Fax
                Old_NPI = _NPI
                Old_ServicePlaceCode = _ServicePlaceCode
            End If
        End Sub

        ''' <summary>
        ''' Restores all twelve fields from the snapshot and closes the edit.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _Code = Old_Code
            _Name = Old_Name
            _Address = Old_Address
            _City = Old_City
            _State = Old_State
            _Zip = Old_Zip
            _ZipExt = Old_ZipExt
            _Phone = Old_Phone
            _Fax = Old_Fax
            _NPI = Old_NPI
            _ServicePlaceCode = Old_ServicePlaceCode
            IsEditing = False
        End Sub

        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Starts empty with editing, adding and removal allowed and ListChanged events on.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    ''' <summary>
    ''' Appends a blank facility, with Id 0 and empty strings.
    ''' </summary>
    Public Sub AddFacility()
        Add(New drFacility())
    End Sub

    Public Sub AddFacility(ByVal oRow As drFacility)
        Add(oRow)
    End Sub

    ''' <summary>
    ''' Returns Nothing on an empty list instead of raising an index error.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drFacility
        Get
            If Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

#Region " Sorting "
    ''' <summary>
    ''' The row that AddNew adds; the grid fills it in afterwards.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim newObj As New drFacility()
        Me.Add(newObj)
        Return newObj
    End Function
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        ' The cast succeeds for the default inner List(Of drFacility).
        Dim listRef As List(Of drFacility) = TryCast(Me.Items, List(Of drFacility))
        If listRef IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            ' Example: sorting descending by State negates String.CompareTo, so "TX" comes before
            ' "CA" and an empty State comes last.
            listRef.Sort(New DatarowsComparer(Of drFacility)(prop, direction))
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        ' Listeners get one Reset for the whole reorder.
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
    ''' Only IsSortedCore changes; the rows keep their order.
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
#End Region
End Class 'Public Class blFacilities

''' <summary>
''' Insurances of a patient (the INSURDETAILS table).
''' </summary>
Public Class blPatInsurances
    Inherits System.ComponentModel.BindingList(Of drPatInsurance)

    ''' <summary>
    ''' Sort state of the patient-insurance list, read back by the Core overrides.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As System.ComponentModel.ListSortDirection
    Private m_SortProperty As System.ComponentModel.PropertyDescriptor

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' One insurance of a patient. An empty InsuranceCode (and IdInsur 0) means the patient has
    ''' none in this slot.
    ''' </summary>
    Public Class drPatInsurance
        Implements System.ComponentModel.IEditableObject

        ''' <summary>
        ''' Id of this row; 0 until set.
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
        ''' Compared as a number in a sort, so slot rows with IdInsur 0 come first in ascending
        ''' order.
        ''' </summary>
        Dim _IdInsur As Integer = 0
        Property IdInsur() As Integer
            Get
                Return _IdInsur
            End Get
            Set(ByVal value As Integer)
                _IdInsur = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as "", the value that marks an empty slot, so a blank row already reads as having
        ''' no insurance.
        ''' </summary>
        Dim _InsuranceCode As String = ""
        Property InsuranceCode() As String
            Get
                Return _InsuranceCode
            End Get
            Set(ByVal value As String)
                _InsuranceCode = value
            End Set
        End Property

        ''' <summary>
        ''' Insured's ID number.
        ''' </summary>
        Dim _IdNo As String = ""
        Property IdNo() As String
            Get
                Return _IdNo
            End Get
            Set(ByVal value As String)
                _IdNo = value
            End Set
        End Property

        ''' <summary>
        ''' Group number as text; it sorts character by character.
        ''' </summary>
        Dim _GroupNo As String = ""
        Property GroupNo() As String
            Get
                Return _GroupNo
            End Get
            Set(ByVal value As String)
                _GroupNo = value
            End Set
        End Property

        Dim _Employer As String = ""
        Property Employer() As String
            Get
                Return _Employer
            End Get
            Set(ByVal value As String)
                _Employer = value
            End Set
        End Property

        ''' <summary>
        ''' An unset date is Date.MinValue, like drPatient.DOB.
        ''' </summary>
        Dim _StartDate As Date
        ''' <summary>
        ''' Date is a value type, so the comparer never sees Nothing here. An unset Date.MinValue
        ''' sorts before every real date in ascending order and after them in descending order.
        ''' </summary>
        Property StartDate() As Date
            Get
                Return _StartDate
            End Get
            Set(ByVal value As Date)
                _StartDate = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as Date.MinValue like StartDate, and sorts the same way when unset.
        ''' </summary>
        Dim _ExpDate As Date
        Property ExpDate() As Date
            Get
                Return _ExpDate
            End Get
            Set(ByVal value As Date)
                _ExpDate = value
            End Set
        End Property

        ''' <summary>
        ''' New rows start active. Boolean compares False below True, so an ascending sort on
        ''' IsActive puts inactive insurances first.
        ''' </summary>
        Dim _IsActive As Boolean = True
        Property IsActive() As Boolean
            Get
                Return _IsActive
            End Get
            Set(ByVal value As Boolean)
                _IsActive = value
            End Set
        End Property

        ''' <summary>
        ''' Nine snapshot fields, one per property, including both dates and IsActive.
        ''' </summary>
        Private Old_Id As Integer
        Private Old_IdInsur As Integer
        Private Old_InsuranceCode As String
        Private Old_IdNo As String
        Private Old_GroupNo As String
        Private Old_Employer As String
        Private Old_StartDate As Date
        Private Old_ExpDate As Date
        Private Old_IsActive As Boolean

        Private IsEditing As Boolean = False

        ''' <summary>
        ''' The first call of an edit copies all nine values.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Old_Id = _Id
                Old_IdInsur = _IdInsur
                Old_InsuranceCode = _InsuranceCode
                Old_IdNo = _IdNo
                Old_GroupNo = _GroupNo
                Old_Employer = _Employer
                Old_StartDate = _StartDate
                Old_ExpDate = _ExpDate
                Old_IsActive = _IsActive
            End If
        End Sub

        ''' <summary>
        ''' Restores all nine values, including IsActive, only while an edit is open.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _IdInsur = Old_IdInsur
            _InsuranceCode = Old_InsuranceCode
            _IdNo = Old_IdNo
            _GroupNo = Old_GroupNo
            _Employer = Old_Employer
            _StartDate = Old_StartDate
            _ExpDate = Old_ExpDate
            _IsActive = Old_IsActive
            IsEditing = False
        End Sub

        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Starts empty with all edits allowed.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    ''' <summary>
    ''' The blank row is active and has an empty InsuranceCode.
    ''' </summary>
    Public Sub AddPatInsurance()
        Add(New drPatInsurance())
    End Sub

    Public Sub AddPatInsurance(ByVal oRow As drPatInsurance)
        Add(oRow)
    End Sub

    ''' <summary>
    ''' Nothing when the patient list holds no rows.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drPatInsurance
        Get
            If Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

#Region " Sorting "
    ''' <summary>
    ''' A row added through AddNew starts with IsActive True and unset dates.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim newObj As New drPatInsurance()
        Me.Add(newObj)
        Return newObj
    End Function
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        ' The cast succeeds for the List(Of drPatInsurance) created by the parameterless
        ' constructor.
        Dim listRef As List(Of drPatInsurance) = TryCast(Me.Items, List(Of drPatInsurance))
        If listRef IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            ' Dates and Booleans compare as their own types; strings compare with
            ' String.CompareTo.
            listRef.Sort(New DatarowsComparer(Of drPatInsurance)(prop, direction))
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        ' Bound views redraw once after the silent reorder.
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
    ''' Leaves rows sorted; later Adds append at the end.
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
#End Region
End Class 'Public Class blPatInsurances

''' <summary>
''' Service lines of a claim (the TRANSACT table).
''' </summary>
Public Class blProcedureLines
    Inherits System.ComponentModel.BindingList(Of drProcedureLine)

    ''' <summary>
    ''' Sort state of the service-line list, read back by the Core overrides.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As System.ComponentModel.ListSortDirection
    Private m_SortProperty As System.ComponentModel.PropertyDescriptor

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Service line. The Id fields point at the program's code tables; the code fields name the
    ''' same rows by code and are looked up when the Id is 0.
    ''' </summary>
    Public Class drProcedureLine
        Implements System.ComponentModel.IEditableObject

        Dim _Id As Integer = 0
        Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal value As Integer)
                _Id = value
            End Set
        End Property

        Dim _IdProcCode As Integer = 0
        Property IdProcCode() As Integer
            Get
                Return _IdProcCode
            End Get
            Set(ByVal value As Integer)
                _IdProcCode = value
            End Set
        End Property

        Dim _ProcCode As String = ""
        Property ProcCode() As String
            Get
                Return _ProcCode
            End Get
            Set(ByVal value As String)
                _ProcCode = value
            End Set
        End Property

        Dim _IdDiagnos1 As Integer = 0
        Property IdDiagnos1() As Integer
            Get
                Return _IdDiagnos1
            End Get
            Set(ByVal value As Integer)
                _IdDiagnos1 = value
            End Set
        End Property

        Dim _DiagnosisCode As String = ""
        Property DiagnosisCode() As String
            Get
                Return _DiagnosisCode
            End Get
            Set(ByVal value As String)
                _DiagnosisCode = value
            End Set
        End Property

        Dim _IdModif1 As Integer = 0
        Property IdModif1() As Integer
            Get
                Return _IdModif1
            End Get
            Set(ByVal value As Integer)
                _IdModif1 = value
            End Set
        End Property

        Dim _ModifierCode As String = ""
        Property ModifierCode() As String
            Get
                Return _ModifierCode
            End Get
            Set(ByVal value As String)
                _ModifierCode = value
            End Set
        End Property

        Dim _IdServPl As Integer = 0
        Property IdServPl() As Integer
            Get
                Return _IdServPl
            End Get
            Set(ByVal value As Integer)
                _IdServPl = value
            End Set
        End Property

        ''' <summary>
        ''' IdServPl and IdServTp have no matching code field, so these two can only be given by Id.
        ''' </summary>
        Dim _IdServTp As Integer = 0
        Property IdServTp() As Integer
            Get
                Return _IdServTp
            End Get
            Set(ByVal value As Integer)
                _IdServTp = value
            End Set
        End Property

        ''' <summary>
        ''' Unset dates take the claim's DOS.
        ''' </summary>
        Dim _ServFrom As Date
        Property ServFrom() As Date
            Get
                Return _ServFrom
            End Get
            Set(ByVal value As Date)
                _ServFrom = value
            End Set
        End Property

        ''' <summary>
        ''' Date.MinValue until set, like ServFrom; it sorts before any real date in ascending
        ''' order.
        ''' </summary>
        Dim _ServTo As Date
        Property ServTo() As Date
            Get
                Return _ServTo
            End Get
            Set(ByVal value As Date)
                _ServTo = value
            End Set
        End Property

        ''' <summary>
        ''' Charge of the line; the claim's TotalCharge is the sum of its lines.
        ''' </summary>
        Dim _UnitsCharge As Decimal = 0
        ''' <summary>
        ''' A Decimal, so sums and comparisons are exact in base ten: 9.5 sorts before 10, and 0.1 +
        ''' 0.2 is exactly 0.3.
        ''' </summary>
        Property UnitsCharge() As Decimal
            Get
                Return _UnitsCharge
            End Get
            Set(ByVal value As Decimal)
                _UnitsCharge = value
            End Set
        End Property

        ''' <summary>
        ''' Units or days.
        ''' </summary>
        Dim _UnitsDays As Decimal = 1
        ''' <summary>
        ''' Starts at 1 rather than 0, so a blank line already counts one unit. CancelEdit restores
        ''' whatever value it had when the edit began.
        ''' </summary>
        Property UnitsDays() As Decimal
            Get
                Return _UnitsDays
            End Get
            Set(ByVal value As Decimal)
                _UnitsDays = value
            End Set
        End Property

        ''' <summary>
        ''' UB-04 revenue code (UBREVS).
        ''' </summary>
        Dim _IdUBRev As Integer = 0
        Property IdUBRev() As Integer
            Get
                Return _IdUBRev
            End Get
            Set(ByVal value As Integer)
                _IdUBRev = value
            End Set
        End Property

        ''' <summary>
        ''' UB-04 HCPCS / HIPPS code (UBCODES).
        ''' </summary>
        Dim _IdUBCode As Integer = 0
        Property IdUBCode() As Integer
            Get
                Return _IdUBCode
            End Get
            Set(ByVal value As Integer)
                _IdUBCode = value
            End Set
        End Property

        ''' <summary>
        ''' Fifteen snapshot fields, one per property. Any property added to the line needs its own
        ''' Old_ field and lines in both BeginEdit and CancelEdit.
        ''' </summary>
        Private Old_Id As Integer
        Private Old_IdProcCode As Integer
        Private Old_ProcCode As String
        Private Old_IdDiagnos1 As Integer
        Private Old_DiagnosisCode As String
        Private Old_IdModif1 As Integer
        Private Old_ModifierCode As String
        Private Old_IdServPl As Integer
        Private Old_IdServTp As Integer
        Private Old_ServFrom As Date
        Private Old_ServTo As Date
        Private Old_UnitsCharge As Decimal
        Private Old_UnitsDays As Decimal
        Private Old_IdUBRev As Integer
        Private Old_IdUBCode As Integer

        Private IsEditing As Boolean = False

        ''' <summary>
        ''' Only the first call of an edit copies all fifteen values.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Old_Id = _Id
                Old_IdProcCode = _IdProcCode
                Old_ProcCode = _ProcCode
                Old_IdDiagnos1 = _IdDiagnos1
                Old_DiagnosisCode = _DiagnosisCode
                Old_IdModif1 = _IdModif1
                Old_ModifierCode = _ModifierCode
                Old_IdServPl = _IdServPl
                Old_IdServTp = _IdServTp
                Old_ServFrom = _ServFrom
                Old_ServTo = _ServTo
                Old_UnitsCharge = _UnitsCharge
                Old_UnitsDays = _UnitsDays
                Old_IdUBRev = _IdUBRev
                Old_IdUBCode = _IdUBCode
            End If
        End Sub

        ''' <summary>
        ''' Restores all fifteen fields, UnitsDays and UnitsCharge included, and closes the edit.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _IdProcCode = Old_IdProcCode
            _ProcCode = Old_ProcCode
            _IdDiagnos1 = Old_IdDiagnos1
            _DiagnosisCode = Old_DiagnosisCode
            _IdModif1 = Old_IdModif1
            _ModifierCode = Old_ModifierCode
            _IdServPl = Old_IdServPl
            _IdServTp = Old_IdServTp
            _ServFrom = Old_ServFrom
            _ServTo = Old_ServTo
            _UnitsCharge = Old_UnitsCharge
            _UnitsDays = Old_UnitsDays
            _IdUBRev = Old_IdUBRev
            _IdUBCode = Old_IdUBCode
            IsEditing = False
        End Sub

        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Starts empty; drClaim and drUB04Claim each create one of these lists for their lines.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    ''' <summary>
    ''' The blank line has UnitsDays 1, UnitsCharge 0 and unset dates.
    ''' </summary>
    Public Sub AddProcedureLine()
        Add(New drProcedureLine())
    End Sub

    Public Sub AddProcedureLine(ByVal oRow As drProcedureLine)
        Add(oRow)
    End Sub

    ''' <summary>
    ''' Nothing for a claim with no lines.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drProcedureLine
        Get
            If Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

#Region " Sorting "
    ''' <summary>
    ''' The new line gets the same defaults as AddProcedureLine().
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim newObj As New drProcedureLine()
        Me.Add(newObj)
        Return newObj
    End Function
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        ' The cast succeeds for the default inner List(Of drProcedureLine).
        Dim listRef As List(Of drProcedureLine) = TryCast(Me.Items, List(Of drProcedureLine))
        If listRef IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            ' Example: sorting by UnitsCharge compares Decimals as numbers, so charges 10, 9.5 and
            ' 0 come out as 0, 9.5, 10 in ascending order.
            listRef.Sort(New DatarowsComparer(Of drProcedureLine)(prop, direction))
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        ' One Reset for the whole reorder of the lines.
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
    ''' Clears the flag only; the lines keep their sorted order.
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
#End Region
End Class 'Public Class blProcedureLines

''' <summary>
''' CMS-1500 claims (the CLAIMS table) with their service lines.
''' </summary>
Public Class blClaims
    Inherits System.ComponentModel.BindingList(Of drClaim)

    ''' <summary>
    ''' Sort state of the claim list, set by ApplySortCore.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As System.ComponentModel.ListSortDirection
    Private m_SortProperty As System.ComponentModel.PropertyDescriptor

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' CMS-1500 claim. The patient is named by IdPatient or, with AddClaimWithPAN, by PAN.
    ''' </summary>
    Public Class drClaim
        Implements System.ComponentModel.IEditableObject

        Dim _Id As Integer = 0
        Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal value As Integer)
                _Id = value
            End Set
        End Property

        Dim _IdPatient As Integer = 0
        Property IdPatient() As Integer
            Get
                Return _IdPatient
            End Get
            Set(ByVal value As Integer)
                _IdPatient = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as "", so it counts for nothing until a caller sets it.
        ''' </summary>
        Dim _PAN As String = ""
        Property PAN() As String
            Get
                Return _PAN
            End Get
            Set(ByVal value As String)
                _PAN = value
            End Set
        End Property

        ''' <summary>
        ''' An Integer Id, compared as a number in a sort.
        ''' </summary>
        Dim _IdFacility As Integer = 0
        Property IdFacility() As Integer
            Get
                Return _IdFacility
            End Get
            Set(ByVal value As Integer)
                _IdFacility = value
            End Set
        End Property

        ''' <summary>
        ''' Rendering provider (PHYS).
        ''' </summary>
        Dim _IdProvider As Integer = 0
        Property IdProvider() As Integer
            Get
                Return _IdProvider
            End Get
            Set(ByVal value As Integer)
                _IdProvider = value
            End Set
        End Property

        ''' <summary>
        ''' Insurance billed; 0 takes the patient's primary insurance.
        ''' </summary>
        Dim _IdInsur As Integer = 0
        Property IdInsur() As Integer
            Get
                Return _IdInsur
            End Get
            Set(ByVal value As Integer)
                _IdInsur = value
            End Set
        End Property

        ''' <summary>
        ''' Only drClaim has this field; drUB04Claim does not.
        ''' </summary>
        Dim _IdPriorAut As Integer = 0
        Property IdPriorAut() As Integer
            Get
                Return _IdPriorAut
            End Get
            Set(ByVal value As Integer)
                _IdPriorAut = value
            End Set
        End Property

        ''' <summary>
        ''' Date of service.
        ''' </summary>
        Dim _DOS As Date
        ''' <summary>
        ''' Date.MinValue until set, which sorts first in ascending order.
        ''' </summary>
        Property DOS() As Date
            Get
                Return _DOS
            End Get
            Set(ByVal value As Date)
                _DOS = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as set; this class does not derive it from ProcedureLines.
        ''' </summary>
        Dim _TotalCharge As Decimal = 0
        Property TotalCharge() As Decimal
            Get
                Return _TotalCharge
            End Get
            Set(ByVal value As Decimal)
                _TotalCharge = value
            End Set
        End Property

        ''' <summary>
        ''' Lines of the claim, written to TRANSACT with it.
        ''' </summary>
        Dim _ProcedureLines As New blProcedureLines
        ''' <summary>
        ''' The field initializer gives every drClaim its own empty blProcedureLines. The setter
        ''' also accepts Nothing, after which ProcedureLines returns Nothing.
        ''' </summary>
        Property ProcedureLines() As blProcedureLines
            Get
                Return _ProcedureLines
            End Get
            Set(ByVal value As blProcedureLines)
                _ProcedureLines = value
            End Set
        End Property

        Private Old_Id As Integer
        Private Old_IdPatient As Integer
        Private Old_PAN As String
        Private Old_IdFacility As Integer
        Private Old_IdProvider As Integer
        Private Old_IdInsur As Integer
        Private Old_IdPriorAut As Integer
        Private Old_DOS As Date
        Private Old_TotalCharge As Decimal
        ''' <summary>
        ''' Holds a reference to the same list object, not a copy. CancelEdit therefore undoes a
        ''' list swapped in through the setter, but rows added to, removed from or edited in that
        ''' list during the edit remain.
        ''' </summary>
        Private Old_ProcedureLines As blProcedureLines

        Private IsEditing As Boolean = False

        ''' <summary>
        ''' The first call of an edit copies the nine values and the line-list reference.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Old_Id = _Id
                Old_IdPatient = _IdPatient
                Old_PAN = _PAN
                Old_IdFacility = _IdFacility
                Old_IdProvider = _IdProvider
                Old_IdInsur = _IdInsur
                Old_IdPriorAut = _IdPriorAut
                Old_DOS = _DOS
                Old_TotalCharge = _TotalCharge
                Old_ProcedureLines = _ProcedureLines
            End If
        End Sub

        ''' <summary>
        ''' Restores the scalar fields and the list reference; the lines inside that list are not
        ''' touched.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _IdPatient = Old_IdPatient
            _PAN = Old_PAN
            _IdFacility = Old_IdFacility
            _IdProvider = Old_IdProvider
            _IdInsur = Old_IdInsur
            _IdPriorAut = Old_IdPriorAut
            _DOS = Old_DOS
            _TotalCharge = Old_TotalCharge
            _ProcedureLines = Old_ProcedureLines
            IsEditing = False
        End Sub

        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Starts empty with all edits allowed.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    ''' <summary>
    ''' The blank claim comes with its own empty line list.
    ''' </summary>
    Public Sub AddClaim()
        Add(New drClaim())
    End Sub

    Public Sub AddClaim(ByVal oRow As drClaim)
        Add(oRow)
    End Sub

    ''' <summary>
    ''' Returns Nothing when no claims are held.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drClaim
        Get
            If Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

#Region " Sorting "
    ''' <summary>
    ''' Each claim made by AddNew gets a new, empty ProcedureLines list.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim newObj As New drClaim()
        Me.Add(newObj)
        Return newObj
    End Function
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        ' The cast succeeds for the default inner List(Of drClaim).
        Dim listRef As List(Of drClaim) = TryCast(Me.Items, List(Of drClaim))
        If listRef IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            ' Sorting by ProcedureLines: blProcedureLines is not IComparable, so the comparer
            ' falls back to ToString, which gives the same type name for every row. All rows
            ' compare equal, and their order is left to List.Sort.
            listRef.Sort(New DatarowsComparer(Of drClaim)(prop, direction))
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        ' A single Reset after the reorder.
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
    ''' Only the flag changes; the claims keep their order.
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
#End Region
End Class 'Public Class blClaims

''' <summary>
''' UB-04 claims (CLAIMS rows with ISUB04 set) with their service lines.
''' </summary>
Public Class blUB04Claims
    Inherits System.ComponentModel.BindingList(Of drUB04Claim)

    ''' <summary>
    ''' Sort state of the UB-04 claim list, read back by the Core overrides.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As System.ComponentModel.ListSortDirection
    Private m_SortProperty As System.ComponentModel.PropertyDescriptor

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' UB-04 claim: a claim row with the UB-04 admission fields.
    ''' </summary>
    Public Class drUB04Claim
        Implements System.ComponentModel.IEditableObject

        ''' <summary>
        ''' Id of the claim row; 0 until set.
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

        Dim _IdPatient As Integer = 0
        Property IdPatient() As Integer
            Get
                Return _IdPatient
            End Get
            Set(ByVal value As Integer)
                _IdPatient = value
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

        ''' <summary>
        ''' An Integer, compared as a number in a sort.
        ''' </summary>
        Dim _IdFacility As Integer = 0
        Property IdFacility() As Integer
            Get
                Return _IdFacility
            End Get
            Set(ByVal value As Integer)
                _IdFacility = value
            End Set
        End Property

        ''' <summary>
        ''' Attending provider (PHYS).
        ''' </summary>
        Dim _IdProvider As Integer = 0
        Property IdProvider() As Integer
            Get
                Return _IdProvider
            End Get
            Set(ByVal value As Integer)
                _IdProvider = value
            End Set
        End Property

        ''' <summary>
        ''' Insurance billed; 0 takes the patient's primary insurance.
        ''' </summary>
        Dim _IdInsur As Integer = 0
        Property IdInsur() As Integer
            Get
                Return _IdInsur
            End Get
            Set(ByVal value As Integer)
                _IdInsur = value
            End Set
        End Property

        ''' <summary>
        ''' Admission date.
        ''' </summary>
        Dim _DOS As Date
        Property DOS() As Date
            Get
                Return _DOS
            End Get
            Set(ByVal value As Date)
                _DOS = value
            End Set
        End Property

        Dim _TotalCharge As Decimal = 0
        Property TotalCharge() As Decimal
            Get
                Return _TotalCharge
            End Get
            Set(ByVal value As Decimal)
                _TotalCharge = value
            End Set
        End Property

        ''' <summary>
        ''' Admission hour (ADMHR).
        ''' </summary>
        Dim _IdAdmHr As Integer = 0
        ''' <summary>
        ''' This field, IdAdmType and IdBillType all start at 0 and are plain Integers, so they sort
        ''' as numbers.
        ''' </summary>
        Property IdAdmHr() As Integer
            Get
                Return _IdAdmHr
            End Get
            Set(ByVal value As Integer)
                _IdAdmHr = value
            End Set
        End Property

        ''' <summary>
        ''' Admission type (ADMTYPES).
        ''' </summary>
        Dim _IdAdmType As Integer = 0
        Property IdAdmType() As Integer
            Get
                Return _IdAdmType
            End Get
            Set(ByVal value As Integer)
                _IdAdmType = value
            End Set
        End Property

        ''' <summary>
        ''' Type of bill (BILLTYPES).
        ''' </summary>
        Dim _IdBillType As Integer = 0
        ''' <summary>
        ''' Exists only on drUB04Claim, together with IdAdmHr and IdAdmType.
        ''' </summary>
        Property IdBillType() As Integer
            Get
                Return _IdBillType
            End Get
            Set(ByVal value As Integer)
                _IdBillType = value
            End Set
        End Property

        ''' <summary>
        ''' Lines of the claim, written to TRANSACT with it.
        ''' </summary>
        Dim _ProcedureLines As New blProcedureLines
        ''' <summary>
        ''' As in drClaim, every row gets its own list from the field initializer, and the setter
        ''' can replace it or set it to Nothing.
        ''' </summary>
        Property ProcedureLines() As blProcedureLines
            Get
                Return _ProcedureLines
            End Get
            Set(ByVal value As blProcedureLines)
                _ProcedureLines = value
            End Set
        End Property

        ''' <summary>
        ''' Twelve snapshot fields; the last one is only a reference to the line list, so CancelEdit
        ''' restores which list the claim holds, not that list's contents.
        ''' </summary>
        Private Old_Id As Integer
        Private Old_IdPatient As Integer
        Private Old_PAN As String
        Private Old_IdFacility As Integer
        Private Old_IdProvider As Integer
        Private Old_IdInsur As Integer
        Private Old_DOS As Date
        Private Old_TotalCharge As Decimal
        Private Old_IdAdmHr As Integer
        Private Old_IdAdmType As Integer
        Private Old_IdBillType As Integer
        Private Old_ProcedureLines As blProcedureLines

        Private IsEditing As Boolean = False

        ''' <summary>
        ''' Only the first call of an edit takes the snapshot.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Old_Id = _Id
                Old_IdPatient = _IdPatient
                Old_PAN = _PAN
                Old_IdFacility = _IdFacility
                Old_IdProvider = _IdProvider
                Old_IdInsur = _IdInsur
                Old_DOS = _DOS
                Old_TotalCharge = _TotalCharge
                Old_IdAdmHr = _IdAdmHr
                Old_IdAdmType = _IdAdmType
                Old_IdBillType = _IdBillType
                Old_ProcedureLines = _ProcedureLines
            End If
        End Sub

        ''' <summary>
        ''' Restores the eleven values and the list reference while an edit is open.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _IdPatient = Old_IdPatient
            _PAN = Old_PAN
            _IdFacility = Old_IdFacility
            _IdProvider = Old_IdProvider
            _IdInsur = Old_IdInsur
            _DOS = Old_DOS
            _TotalCharge = Old_TotalCharge
            _IdAdmHr = Old_IdAdmHr
            _IdAdmType = Old_IdAdmType
            _IdBillType = Old_IdBillType
            _ProcedureLines = Old_ProcedureLines
            IsEditing = False
        End Sub

        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Starts empty with all edits allowed.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    ''' <summary>
    ''' The blank claim has its own empty line list and 0 in every Id.
    ''' </summary>
    Public Sub AddUB04Claim()
        Add(New drUB04Claim())
    End Sub

    Public Sub AddUB04Claim(ByVal oRow As drUB04Claim)
        Add(oRow)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the list is empty.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drUB04Claim
        Get
            If Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

#Region " Sorting "
    ''' <summary>
    ''' New claims made through AddNew get a fresh line list each.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim newObj As New drUB04Claim()
        Me.Add(newObj)
        Return newObj
    End Function
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        ' The cast succeeds for the List(Of drUB04Claim) created by the parameterless constructor.
        Dim listRef As List(Of drUB04Claim) = TryCast(Me.Items, List(Of drUB04Claim))
        If listRef IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            ' Rows are compared one property at a time through the descriptor; a descending sort
            ' reverses every comparison.
            listRef.Sort(New DatarowsComparer(Of drUB04Claim)(prop, direction))
            m_Sorted = True
        Else
            m_Sorted = False
        End If
        ' Bound controls refresh once after the reorder.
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
    ''' Rows keep their sorted order; only IsSortedCore turns False.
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
#End Region
End Class 'Public Class blUB04Claims

