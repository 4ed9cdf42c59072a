' Holds a bindable list of diagnosis-code rows that a bound view can sort, add to and edit in
' place. Rows come blank, from a DataRow, or through CheckAddDiagnosis, which adds a row for an id
' only when that id is not listed yet. Sorting reorders the inner List(Of drDiagCode) with
' DatarowsComparer and then raises a Reset so bound controls reload every row. Each drDiagCode
' keeps a snapshot of its fields from BeginEdit until EndEdit or CancelEdit, so an edit made in a
' grid can be rolled back.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient

Public Class arDiagCodes
    Inherits System.ComponentModel.BindingList(Of ZENTEVEL.arDiagCodes.drDiagCode)

    Dim m_Sorted As Boolean = False
    ''' <summary>
    ''' Appends a blank drDiagCode and returns it, so the bound view can treat it as the pending new
    ''' row and later commit or cancel it.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item = New drDiagCode
        Add(item)
        Return item
    End Function
    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property
    Dim m_SortDirection As System.ComponentModel.ListSortDirection
    Dim m_SortProperty As ComponentModel.PropertyDescriptor
    ''' <summary>
    ''' Sorts only when the inner store is a List(Of drDiagCode), the type BindingList uses by
    ''' default; otherwise the list reports itself as unsorted. Either way a Reset with index -1
    ''' follows, since any position may have changed.
    ''' </summary>
    Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)
        Dim itemsList = TryCast(Me.Items, List(Of drDiagCode))
        If itemsList IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            Dim comparer As New DatarowsComparer(Of drDiagCode)(prop, direction)
            itemsList.Sort(comparer)
            m_Sorted = True
        Else
            m_Sorted = False
        End If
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
    ''' Clears the flag only; the items keep the order the last sort gave them.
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


    Public Sub New()
        MyBase.New()
        Me.AllowEdit = True
        Me.AllowNew = True
        Me.AllowRemove = True
        Me.RaiseListChangedEvents = True
    End Sub

    Public Sub AddDiagCode()
        Me.Add(New drDiagCode)
    End Sub

    Public Sub AddDiagCode(ByVal rw As DataRow)
        Me.Add(New drDiagCode(rw))
    End Sub

    ''' <summary>
    ''' Adds nothing when nId is 0 or a row with that Id is already present, so calling it twice
    ''' with 5 leaves one row for 5.
    ''' </summary>
    Public Sub CheckAddDiagnosis(ByVal nId As Integer)
        If nId = 0 Then Return

        Dim nI As Integer
        Dim bExist As Boolean = False
        For nI = 0 To Me.Count - 1
            If Me.Item(nI).Id = nId Then bExist = True : Exit For
        Next

        If bExist = True Then Return


        Dim sCode As String = DM.Diagnos.GetCodeById(nId).Trim
        Dim sName As String = DM.Diagnos.GetNameById(nId).Trim
        ' Add appends at the end, so ItemLast is this new row while its fields are filled on the
        ' next lines.
        MyBase.Add(New drDiagCode)
        ItemLast.Id = nId
        ItemLast.Code = sCode
        ItemLast.Name = sName
    End Sub

    Public ReadOnly Property ItemLast() As drDiagCode
        Get
            If Count > 0 Then
                Return Item(Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Raises an ItemChanged notification for the first row with this Id so bound controls reread
    ''' it; with no match nothing happens.
    ''' </summary>
    Sub RefreshItem(ByVal nId As Integer)
        Dim nI As Integer
        For nI = 0 To Me.Count - 1
            If Me.Item(nI).Id = nId Then
                Me.ResetItem(nI)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks from the end so RemoveAt does not shift rows not yet checked; every row with this Id
    ''' is removed, and True comes back whether or not any was.
    ''' </summary>
    Public Function RemoveById(ByVal nId As Integer) As Boolean
        Dim nI As Integer
        For nI = Me.Count - 1 To 0 Step -1
            If Me.Items.Item(nI).Id = nId Then Me.RemoveAt(nI)
        Next

        Return True
    End Function

    ''' <summary>
    ''' When nothing matches, IsRetNew chooses between a fresh blank row that is not added to the
    ''' list and Nothing. An nId of 0 never matches, even though blank rows carry Id 0.
    ''' </summary>
    Public Function FindById(ByVal nId As Integer, ByVal IsRetNew As Boolean) As drDiagCode
        If nId = 0 Then
            If IsRetNew = True Then Return New drDiagCode
            Return Nothing
        End If
        Dim nI As Integer
        For nI = 0 To Me.Count - 1
            If Me.Item(nI).Id = nId Then Return Me.Item(nI)
        Next

        If IsRetNew = True Then Return New drDiagCode
        Return Nothing
    End Function

    Public Class drDiagCode
        Implements System.ComponentModel.IEditableObject
        Public Sub New()
            Id = 0
            Code = ""
            Name = ""
            Informal = False
            Cstatus = ""
            Status = ""
            SCut = ""
            SCutCode = ""
            IsInActive = False
        End Sub

        ''' <summary>
        ''' Every named column must exist and be non-null, as CStr fails on DBNull. SCutCode joins
        ''' the trimmed SCUT and CODE, so SCUT AB with a trailing space and CODE 12 give AB12.
        ''' </summary>
        Public Sub New(ByVal rw As DataRow)
            Id = rw("ID")
            Code = CStr(rw("CODE")).Trim
            Name = CStr(rw("NAME")).Trim
            Informal = rw("INFORMAL")
            Cstatus = CStr(rw("CSTATUS")).Trim
            SCut = CStr(rw("SCUT")).Trim
            SCutCode = CStr(rw("SCUT")).Trim & CStr(rw("CODE")).Trim
            IsInActive = rw("ISINACTIVE")

            ' Status becomes Incomplete only when CSTATUS trims to I; any other value leaves it
            ' empty.
            If Cstatus = "I" Then
                Status = "Incomplete"
            Else
                Status = ""
            End If
        End Sub

        Public Property Id() As Integer
        Public Property Name() As String
        Public Property Code() As String
        Public Property SCut() As String
        Public Property SCutCode() As String
        Public Property Informal() As Boolean
        Public Property Cstatus() As String
        Public Property Status() As String
        Public Property IsInActive() As Boolean

        Private Old_Id As Integer
        Private Old_Code As String
        Private Old_Name As String
        Private Old_Informal As Boolean
        Private Old_CStatus As String
        Private Old_Status As String
        Private Old_SCut As String
        Private Old_SCutCode As String
        Private Old_IsinActive As Boolean

        Private IsEditing As Boolean = False
        ''' <summary>
        ''' The snapshot is taken only on the first call, so a repeated BeginEdit during an open
        ''' edit keeps the original values. The underscore names are the backing fields of the
        ''' auto-properties.
        ''' </summary>
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Old_Id = _Id
                Old_Code = _Code
                Old_Name = _Name
                Old_Informal = _Informal
                Old_CStatus = _CStatus
                Old_Status = _Status
                Old_SCut = _SCut
                Old_SCutCode = _SCutCode
                Old_IsinActive = _IsinActive

            End If
        End Sub

        ''' <summary>
        ''' Restores the snapshot and closes the edit; without a prior BeginEdit it does nothing.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _Code = Old_Code
            _Name = Old_Name
            _Informal = Old_Informal
            _CStatus = Old_CStatus
            _Status = Old_Status
            _SCut = Old_SCut
            _SCutCode = Old_SCutCode
            _IsinActive = Old_IsinActive
            IsEditing = False
        End Sub

        ''' <summary>
        ''' Keeps the current values; the snapshot is simply ignored from then on.
        ''' </summary>
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub

    End Class

End Class
