' Holds drUniRec records in a BindingList for data-bound display and editing. Each record has
' identifying text (code, names, PAN, insurance ID, group, phones) plus a total balance and four
' aged balances. Bound controls sort through ApplySortCore and DatarowsComparer, whose state the
' Core properties report back, and add rows through AddNewCore. Records can be added only blank,
' and the only Id-based helper is RefreshItem. Each record snapshots its data fields on BeginEdit,
' so a cancelled edit restores them.
Imports System.ComponentModel

Public Class arUniRecs
    Inherits BindingList(Of drUniRec)

    ''' <summary>
    ''' Sort state, written only in ApplySortCore and RemoveSortCore and read by IsSortedCore,
    ''' SortDirectionCore and SortPropertyCore.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As ListSortDirection
    Private m_SortProperty As PropertyDescriptor

    ''' <summary>
    ''' A bound control's new row becomes this record, already in the list with Id 0 and empty text
    ''' fields.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim dr As New drUniRec()
        Me.Add(dr)
        Return dr
    End Function

    ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)

        ' The parameterless constructor leaves Items as a List(Of drUniRec), so the cast succeeds.
        ' If it failed, the list would be marked unsorted with its order unchanged.
        Dim items As List(Of drUniRec) = TryCast(Me.Items, List(Of drUniRec))
        If items IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            Dim pc As New DatarowsComparer(Of drUniRec)(prop, direction)
            items.Sort(pc)
            m_Sorted = True
        Else
            m_Sorted = False
        End If

        ' The Reset event tells bound controls to reread every row, since sorting the inner list
        ' raised no per-item events.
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
    ''' Clears the flag without restoring the earlier order.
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
    ''' These settings let a grid add, edit and delete rows and receive list change events.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    ''' <summary>
    ''' Adds a blank record with Id 0, which ItemLast returns right after the call.
    ''' </summary>
    Public Sub AddUniRec()
        Me.Add(New drUniRec())
    End Sub
    ''' <summary>
    ''' Returns Nothing on an empty list; otherwise the last record in the current order, which
    ''' after a sort need not be the one added last.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drUniRec
        Get
            If Me.Count > 0 Then
                Return Me(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Only the first record with this Id gets a change event. Nothing happens when no record
    ''' matches.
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
    ''' A record with an Id, text fields and decimal balances. Ownes and IsNotPaidClaims are plain
    ''' public fields outside the edit snapshot, so CancelEdit does not restore them.
    ''' </summary>
    Public Class drUniRec
        Implements IEditableObject

        Private _Id As Integer
        Private _Code As String
        Private _Name As String
        Private _FullName As String
        Private _PAN As String
        Private _InsuranceID As String
        Private _Group As String
        Private _HomePhone As String
        Private _WorkPhone As String
        ''' <summary>
        ''' The balances have no initializer and are not set in the constructor, so a new record
        ''' starts with all five at zero.
        ''' </summary>
        Private _TotBalance As Decimal
        Private _Bal1Days As Decimal
        Private _Bal30Days As Decimal
        Private _Bal60Days As Decimal
        Private _Bal90Days As Decimal

        ' Tag field. Default is CN_PRIMARY_1.
        Public Ownes As Integer = Main.CN_PRIMARY_1
        ''' <summary>
        ''' Stays False until it is set from outside this class.
        ''' </summary>
        Public IsNotPaidClaims As Boolean = False

#Region "Class IEditableObject"
        ' Field to track whether edit is activated.
        Private IsEditing As Boolean = False

        ' Declare variables that will hold values in case the user cancels.
        Private Old_Id As Integer
        Private Old_Code As String
        Private Old_Name As String
        Private Old_FullName As String
        Private Old_PAN As String
        Private Old_InsuranceID As String
        Private Old_Group As String
        Private Old_HomePhone As String
        Private Old_WorkPhone As String
        Private Old_TotBalance As Decimal
        Private Old_Bal1Days As Decimal
        Private Old_Bal30Days As Decimal
        Private Old_Bal60Days As Decimal
        Private Old_Bal90Days As Decimal

        ' Following the IEditableObject pattern you begin editing with this method 
        ' and provided the user has not already begun editing an item, you save
        ' the current field values. 
        ' Always check the IsEditing field first. If a user cancels their
        ' edits, you can restore to their original values. 
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            ' The snapshot is taken only on the first BeginEdit of an edit, so repeated calls from
            ' a grid do not overwrite the values a cancel returns to.
            If Not IsEditing Then
                IsEditing = True
                Old_Id = _Id
                Old_Code = _Code
                Old_Name = _Name
                Old_FullName = _FullName
                Old_PAN = _PAN
                Old_InsuranceID = _InsuranceID
                Old_Group = _Group
                Old_HomePhone = _HomePhone
                Old_WorkPhone = _WorkPhone
                Old_TotBalance = _TotBalance
                Old_Bal1Days = _Bal1Days
                Old_Bal30Days = _Bal30Days
                Old_Bal60Days = _Bal60Days
                Old_Bal90Days = _Bal90Days
            End If
        End Sub

        ' Restore the original values. 
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            ' With no open edit this returns at once. Otherwise all fourteen data fields are
            ' restored and the edit is closed.
            If Not IsEditing Then Return
            _Id = Old_Id
            _Code = Old_Code
            _Name = Old_Name
            _FullName = Old_FullName
            _PAN = Old_PAN
            _InsuranceID = Old_InsuranceID
            _Group = Old_Group
            _HomePhone = Old_HomePhone
            _WorkPhone = Old_WorkPhone
            _TotBalance = Old_TotBalance
            _Bal1Days = Old_Bal1Days
            _Bal30Days = Old_Bal30Days
            _Bal60Days = Old_Bal60Days
            _Bal90Days = Old_Bal90Days
            IsEditing = False
        End Sub

        ' End the edit process and keep the current values. 
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            ' Keeps the current values; the snapshot stays unused until the next BeginEdit.
            IsEditing = False
        End Sub
#End Region

        ''' <summary>
        ''' The text fields start as empty strings rather than Nothing, so a new record's text can
        ''' be trimmed or compared directly.
        ''' </summary>
        Public Sub New()
            Id = 0
            Code = ""
            Name = ""
            FullName = ""
            PAN = ""
            InsuranceID = ""
            ' The brackets make the compiler read Group as a plain name.
            [Group] = ""
            HomePhone = ""
            WorkPhone = ""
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
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal Value As String)
                _Name = Value
            End Set
        End Property
        Public Property FullName() As String
            Get
                Return _FullName
            End Get
            Set(ByVal Value As String)
                _FullName = Value
            End Set
        End Property
        Public Property PAN() As String
            Get
                Return _PAN
            End Get
            Set(ByVal Value As String)
                _PAN = Value
            End Set
        End Property
        Public Property InsuranceID() As String
            Get
                Return _InsuranceID
            End Get
            Set(ByVal Value As String)
                _InsuranceID = Value
            End Set
        End Property
        Public Property [Group]() As String
            Get
                Return _Group
            End Get
            Set(ByVal Value As String)
                _Group = Value
            End Set
        End Property
        Public Property HomePhone() As String
            Get
                Return _HomePhone
            End Get
            Set(ByVal Value As String)
                _HomePhone = Value
            End Set
        End Property
        Public Property WorkPhone() As String
            Get
                Return _WorkPhone
            End Get
            Set(ByVal Value As String)
                _WorkPhone = Value
            End Set
        End Property
        ''' <summary>
        ''' TotBalance is stored as given; nothing here keeps it equal to the sum of the aged
        ''' balances.
        ''' </summary>
        Public Property TotBalance() As Decimal
            Get
                Return _TotBalance
            End Get
            Set(ByVal Value As Decimal)
                _TotBalance = Value
            End Set
        End Property
        Public Property Bal1Days() As Decimal
            Get
                Return _Bal1Days
            End Get
            Set(ByVal Value As Decimal)
                _Bal1Days = Value
            End Set
        End Property
        Public Property Bal30Days() As Decimal
            Get
                Return _Bal30Days
            End Get
            Set(ByVal Value As Decimal)
                _Bal30Days = Value
            End Set
        End Property
        Public Property Bal60Days() As Decimal
            Get
                Return _Bal60Days
            End Get
            Set(ByVal Value As Decimal)
                _Bal60Days = Value
            End Set
        End Property
        Public Property Bal90Days() As Decimal
            Get
                Return _Bal90Days
            End Get
            Set(ByVal Value As Decimal)
                _Bal90Days = Value
            End Set
        End Property

    End Class

End Class
