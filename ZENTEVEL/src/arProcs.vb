' Keeps a bindable list of service rows for grids, built from data rows or from service Ids looked
' up through DM.Procs. The list overrides the BindingList sort hooks so a bound control can sort
' by any property with DatarowsComparer, and it offers lookup, refresh and removal by Id.
' CheckAddProc adds a service only when its Id is not already listed, so calling it for each Id
' met keeps one row per service. drProc rows implement IEditableObject so a grid can roll an edit
' back to the values it had when the edit began.
Imports System.ComponentModel

Public Class arProcs
    Inherits System.ComponentModel.BindingList(Of drProc)

    ''' <summary>
    ''' Sort state returned by the Core properties below; only ApplySortCore sets it, and
    ''' RemoveSortCore clears the flag.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As ListSortDirection
    Private m_SortProperty As PropertyDescriptor
    ''' <summary>
    ''' Used by BindingList.AddNew, for example when a grid opens its new row; the row is in the
    ''' list before it is returned.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item As New drProc()
        Me.Add(item)
        Return item
    End Function
    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Reorders the wrapped List(Of drProc) in place by the requested property and direction. The
    ''' cast is needed because Sort exists on List and not on the IList that Items exposes. A failed
    ''' cast leaves the order unchanged and marks the list unsorted, and the Reset event is raised
    ''' in both cases.
    ''' </summary>
    Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
        Dim items As List(Of drProc) = TryCast(Me.Items, List(Of drProc))

        If items IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            Dim comparer As New DatarowsComparer(Of drProc)(prop, direction)
            items.Sort(comparer)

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
    ''' Does not restore any earlier order; the rows stay as sorted and only IsSortedCore changes.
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

    ''' <summary>
    ''' Enables editing, adding, removing and ListChanged events for bound controls.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

#Region "Public methods"
    ''' <summary>
    ''' Adds a row for service nId, filled with its trimmed Code and Name from DM.Procs, unless a
    ''' row with that Id is already present; Id 0 is ignored.
    ''' </summary>
    Public Sub CheckAddProc(ByVal nId As Integer)
        If nId = 0 Then Return
        Dim i As Integer
        Dim bExist As Boolean = False
        For i = 0 To Me.Count - 1 'проверяем нет ли такой услуги уже в ведомости
            If Me.Item(i).Id = nId Then
                bExist = True
                Exit For
            End If
        Next
        If bExist Then Return
        'Здесь, если услуги такой в ведомости не нашли - добавим эту услугу в ведомость
        Dim sCode As String = DM.Procs.GetCodeById(nId).Trim
        Dim sName As String = DM.Procs.GetNameById(nId).Trim
        ' Add appends at the end, so ItemLast is this new row. Its fields are set after Add, so
        ' the ItemAdded event fires while Id, Code and Name are still 0 and empty.
        Me.Add(New drProc)
        Me.ItemLast.Id = nId
        Me.ItemLast.Code = sCode
        Me.ItemLast.Name = sName
    End Sub

    Public Sub AddProc()
        Me.Add(New drProc())
    End Sub

    ''' <summary>
    ''' Both overloads read the same columns, one from a DataRow and one from a DataRowView such as
    ''' a row of a DataView.
    ''' </summary>
    Public Sub AddProc(ByVal rw As DataRow)
        Me.Add(New drProc(rw))
    End Sub
    Public Sub AddProc(ByVal rw As DataRowView)
        Me.Add(New drProc(rw))
    End Sub

    ''' <summary>
    ''' The last row by position, or Nothing when the list is empty.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drProc
        Get
            If Me.Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Raises ItemChanged for the first row with this Id so bound controls redraw it, since drProc
    ''' raises no change events itself; with no match it does nothing.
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

    ''' <summary>
    ''' Removes every row with this Id, going from the end so removals do not skip rows. Returns
    ''' True in every case.
    ''' </summary>
    Public Function RemoveById(ByVal nId As Integer) As Boolean
        Dim i As Integer
        For i = Me.Count - 1 To 0 Step -1
            If Me.Item(i).Id = nId Then
                Me.RemoveAt(i)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns the first row with this Id. When none is found, or nId is 0, IsRetNew picks Nothing
    ''' or a new empty drProc that is not added to the list.
    ''' </summary>
    Public Function FindById(ByVal nId As Integer, ByVal IsRetNew As Boolean) As drProc
        If nId = 0 Then
            If IsRetNew Then
                Return New drProc
            Else
                Return Nothing
            End If
        End If
        Dim i As Integer
        For i = 0 To Me.Count - 1
            If Me.Item(i).Id = nId Then
                Return Me.Item(i)
            End If
        Next
        If IsRetNew Then
            Return New drProc
        Else
            Return Nothing
        End If
    End Function
#End Region

#Region "drProc"
    ''' <summary>
    ''' One service row. The Old_ fields hold a snapshot that lets a grid cancel an edit. SumUnits,
    ''' IsUsed, IsUsedSum, SumDollars and EntityDollars are outside the snapshot.
    ''' </summary>
    Public Class drProc
        Implements IEditableObject

        ''' <summary>
        ''' These fields have no initializers: the parameterless constructor sets the strings to
        ''' empty, and the data-row constructors take them from columns.
        ''' </summary>
        Private _Id As Integer
        Private _Code As String
        Private _Name As String
        Private _Shortcut As String
        Private _Type As String
        Private _Units As Decimal
        Private _IsDollars As Boolean
        Private _Dollars As Decimal
        Private _IsSalesTax As Boolean
        Private _Tax As Decimal
        Private _IsCancelVisit As Boolean

        ''' <summary>
        ''' Snapshot for IEditableObject, written by BeginEdit and restored by CancelEdit.
        ''' </summary>
        Private Old_Id As Integer
        Private Old_Code As String
        Private Old_Name As String
        Private Old_Shortcut As String
        Private Old_Type As String
        Private Old_Units As Decimal
        Private Old_IsDollars As Boolean
        Private Old_Dollars As Decimal
        Private Old_IsSalesTax As Boolean
        Private Old_Tax As Decimal
        Private Old_IsCancelVisit As Boolean

        ''' <summary>
        ''' Set by the first BeginEdit so a repeated call keeps the first snapshot; EndEdit and
        ''' CancelEdit clear it.
        ''' </summary>
        Private IsEditing As Boolean = False

        Public SumUnits As Decimal
        Public IsUsed As Boolean
        Public IsUsedSum As Boolean

        Public SumDollars As Decimal
        Public EntityDollars As Decimal

        ''' <summary>
        ''' Id 0 and empty strings; the decimals and booleans keep their zero and False defaults.
        ''' </summary>
        Public Sub New()
            Id = 0
            Code = ""
            Name = ""
            Shortcut = ""
            Type = ""
        End Sub

        ''' <summary>
        ''' Copies one service record column by column, converting each value implicitly to the
        ''' property's type. Shortcut and Type are trimmed, while Code is taken as stored.
        ''' </summary>
        Public Sub New(ByVal rw As DataRow)
            Id = rw("ID")
            Code = rw("CODE")
            ' The two name parts are joined directly, as FrProcCodeEdit split them, and trimmed.
            Name = (CType(rw("NAME"), String).TrimStart + CType(rw("NAME2"), String)).Trim
            Shortcut = CType(rw("SCUT"), String).Trim
            Type = CType(rw("TYPE"), String).Trim
            Units = rw("UNIT")
            IsDollars = rw("ISDOLLARS")
            Dollars = rw("DOLLARS")
            IsSalesTax = rw("ISTAX")
            Tax = rw("TAX")
            IsCancelVisit = rw("ISCANCELVS")
        End Sub
        ''' <summary>
        ''' Same column mapping as the DataRow constructor, read through a DataRowView.
        ''' </summary>
        Public Sub New(ByVal rw As DataRowView)
            Id = rw("ID")
            Code = rw("CODE")
            ' Example: NAME "  Deep tissue " and NAME2 "massage  " give "Deep tissue " + "massage
            ' ", trimmed to "Deep tissue massage"; a space kept at the end of NAME is what
            ' separates the two parts.
            Name = (CType(rw("NAME"), String).TrimStart + CType(rw("NAME2"), String)).Trim
            Shortcut = CType(rw("SCUT"), String).Trim
            Type = CType(rw("TYPE"), String).Trim
            Units = rw("UNIT")
            IsDollars = rw("ISDOLLARS")
            Dollars = rw("DOLLARS")
            IsSalesTax = rw("ISTAX")
            Tax = rw("TAX")
            IsCancelVisit = rw("ISCANCELVS")
        End Sub

        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal Value As Integer)
                _Id = Value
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
        Public Property Code() As String
            Get
                Return _Code
            End Get
            Set(ByVal Value As String)
                _Code = Value
            End Set
        End Property
        Public Property Shortcut() As String
            Get
                Return _Shortcut
            End Get
            Set(ByVal Value As String)
                _Shortcut = Value
            End Set
        End Property
        Public Property Type() As String
            Get
                Return _Type
            End Get
            Set(ByVal Value As String)
                _Type = Value
            End Set
        End Property
        Public Property Units() As Decimal
            Get
                Return _Units
            End Get
            Set(ByVal Value As Decimal)
                _Units = Value
            End Set
        End Property
        Public Property IsDollars() As Boolean
            Get
                Return _IsDollars
            End Get
            Set(ByVal Value As Boolean)
                _IsDollars = Value
            End Set
        End Property
        Public Property Dollars() As Decimal
            Get
                Return _Dollars
            End Get
            Set(ByVal Value As Decimal)
                _Dollars = Value
            End Set
        End Property
        Public Property IsSalesTax() As Boolean
            Get
                Return _IsSalesTax
            End Get
            Set(ByVal Value As Boolean)
                _IsSalesTax = Value
            End Set
        End Property
        Public Property Tax() As Decimal
            Get
                Return _Tax
            End Get
            Set(ByVal Value As Decimal)
                _Tax = Value
            End Set
        End Property
        Public Property IsCancelVisit() As Boolean
            Get
                Return _IsCancelVisit
            End Get
            Set(ByVal Value As Boolean)
                _IsCancelVisit = Value
            End Set
        End Property

#Region "IEditable interface methods"
        ''' <summary>
        ''' Snapshots the current values only when no edit is open, so a second BeginEdit from a
        ''' grid keeps the values from before the edit.
        ''' </summary>
        Public Sub BeginEdit() Implements IEditableObject.BeginEdit
            If (Not IsEditing) Then
                IsEditing = True
                Old_Id = _Id
                Old_Code = _Code
                Old_Name = _Name
                Old_Shortcut = _Shortcut
                Old_Type = _Type
                Old_Units = _Units
                Old_IsDollars = _IsDollars
                Old_Dollars = _Dollars
                Old_IsSalesTax = _IsSalesTax
                Old_Tax = _Tax
                Old_IsCancelVisit = _IsCancelVisit
            End If
        End Sub

        ''' <summary>
        ''' Restores every snapshotted field and closes the edit; without an open edit it returns at
        ''' once.
        ''' </summary>
        Public Sub CancelEdit() Implements IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _Code = Old_Code
            _Name = Old_Name
            _Shortcut = Old_Shortcut
            _Type = Old_Type
            _Units = Old_Units
            _IsDollars = Old_IsDollars
            _Dollars = Old_Dollars
            _IsSalesTax = Old_IsSalesTax
            _Tax = Old_Tax
            _IsCancelVisit = Old_IsCancelVisit
            IsEditing = False
        End Sub
        ''' <summary>
        ''' Accepts the current values by closing the edit; the Old_ fields are left until the next
        ''' BeginEdit overwrites them.
        ''' </summary>
        Public Sub EndEdit() Implements IEditableObject.EndEdit
            IsEditing = False
        End Sub
#End Region 'IEditable interface

    End Class
#End Region 'drProc

End Class
