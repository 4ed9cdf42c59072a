' Keeps a bindable list of insurer rows for grids and other data-bound controls, with sorting,
' lookup by Id and refresh from the data layer. The list overrides the BindingList sort hooks so a
' bound control can sort by any property, while Sort gives a fixed ascending order by Code.
' FillInsursInfo pulls Code, Name and Phone for each row from DM.Insur by Id, so rows can be added
' holding only an Id, as FindOrAdd does, and filled later. drInsur implements IEditableObject so a
' grid can cancel an edit and get back the values from when the edit began.
Imports System.ComponentModel

Public Class arInsurs
    Inherits System.ComponentModel.BindingList(Of drInsur)
    Public Enum SortFields
        CODE
        NAME
    End Enum

    ''' <summary>
    ''' Sort state returned by IsSortedCore, SortDirectionCore and SortPropertyCore; ApplySortCore
    ''' sets it and RemoveSortCore clears the flag.
    ''' </summary>
    Private m_Sorted As Boolean = False
    Private m_SortDirection As ListSortDirection
    Private m_SortProperty As PropertyDescriptor
    ''' <summary>
    ''' Called by BindingList.AddNew, for example when a grid starts its new row; the row is already
    ''' in the list when it is returned.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item As New drInsur()
        Me.Add(item)
        Return item
    End Function
    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Sorts the inner list in place with DatarowsComparer for the property and direction a bound
    ''' control asked for. Items is the list that BindingList wraps, and it is cast to List(Of
    ''' drInsur) because only List has Sort. If the cast fails, nothing is reordered and the list
    ''' reports itself unsorted.
    ''' </summary>
    Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
        Dim items As List(Of drInsur) = TryCast(Me.Items, List(Of drInsur))

        If items IsNot Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop
            Dim comparer As New DatarowsComparer(Of drInsur)(prop, direction)
            items.Sort(comparer)

            m_Sorted = True
        Else
            m_Sorted = False
        End If

        ' Raised on both branches; Reset with index -1 tells bound controls to reread the whole
        ' list rather than one row.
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
    ''' Only clears the flag: the rows keep their sorted order, and IsSortedCore reports False
    ''' afterwards.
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
    ''' Lets bound controls edit, add and remove rows and receive a ListChanged event for each
    ''' change.
    ''' </summary>
    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

#Region "Public methods"
    ''' <summary>
    ''' Orders rows by Code ascending with the string &gt; comparison. Each swap ends the pass, and
    ''' the While loop starts again from index 0, so it stops only after a full pass finds no
    ''' neighbouring pair out of order. Example: codes B, C, A: pass 1 swaps C and A to give B, A,
    ''' C; pass 2 swaps B and A to give A, B, C; pass 3 finds nothing and ends.
    ''' </summary>
    Public Sub Sort()
        Dim i As Integer
        Dim drTmp As drInsur
        Dim bChanged As Boolean = True
        If Me.Count < 2 Then Return
        While bChanged
            bChanged = False
            For i = 0 To Me.Count - 2
                If Me.Item(i).Code > Me.Item(i + 1).Code Then
                    drTmp = Me.Item(i)
                    ' Assigning through Item replaces the element in the BindingList, which raises
                    ' an ItemChanged event for that position.
                    Me.Item(i) = Me.Item(i + 1)
                    Me.Item(i + 1) = drTmp
                    drTmp = Nothing
                    bChanged = True
                    Exit For
                End If
            Next
        End While
    End Sub

    ''' <summary>
    ''' Appends a row with Id 0 and empty strings.
    ''' </summary>
    Public Sub AddInsur()
        Me.Add(New drInsur())
    End Sub
    Public Sub AddInsur(ByVal nId As Integer, ByVal sCode As String, ByVal sName As String)
        Me.Add(New drInsur(nId, sCode, sName))
    End Sub

    ''' <summary>
    ''' Refreshes Code, Name and Phone of every row from DM.Insur, looked up by the row's Id. Other
    ''' fields, including the Paid_ amounts and the address fields, are left unchanged. Column
    ''' values are converted to String implicitly on assignment.
    ''' </summary>
    Public Sub FillInsursInfo()
        Dim i, nId As Integer
        Dim rw As DataRow
        For i = 0 To Me.Count - 1
            nId = Me.Item(i).Id
            rw = DM.Insur.GetRowById(nId)
            If rw IsNot Nothing Then
                Me.Item(i).Code = rw("CODE")
                Me.Item(i).Name = rw("NAME")
                Me.Item(i).Phone = rw("PHONE")
            Else 'там пустой код, это значит - клиент еще не сохраняли, данные о работе с ним не заполняем
                Me.Item(i).Code = ""
                Me.Item(i).Name = ""
                Me.Item(i).Phone = ""
            End If
        Next
    End Sub

    ''' <summary>
    ''' The last row by position, or Nothing for an empty list; just after Add it is the row that
    ''' was appended.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drInsur
        Get
            If Me.Count > 0 Then
                Return Me.Item(Me.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Raises ItemChanged for the first row with this Id so bound controls redraw it. drInsur
    ''' raises no change events of its own, so this is the way to show fields changed in code. With
    ''' no match it does nothing.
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
    ''' Removes every row with this Id, walking from the end so that a removal does not shift rows
    ''' still to be checked. Returns True whether or not anything was removed.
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
    ''' Returns the first row with this Id, or appends and returns a new row that holds only the Id;
    ''' Id 0 returns Nothing and adds nothing. Example: with rows of Id 5 and 7, FindOrAdd(9)
    ''' appends a row with Id 9 and empty Code, Name and Phone, which FillInsursInfo can fill later.
    ''' </summary>
    Public Function FindOrAdd(ByVal nId As Integer) As drInsur
        If nId = 0 Then Return Nothing
        Dim i As Integer
        For i = 0 To Me.Count - 1
            If Me.Item(i).Id = nId Then
                Return Me.Item(i)
            End If
        Next
        'Here if not found. Adding and returning new record
        Dim rec As New drInsur
        rec.Id = nId
        Me.Add(rec)
        Return rec
    End Function

    ''' <summary>
    ''' Returns the first row with this Id. When there is none, or nId is 0, IsRetNew chooses
    ''' between Nothing and a new empty drInsur; that new row is not added to the list.
    ''' </summary>
    Public Function FindById(ByVal nId As Integer, ByVal IsRetNew As Boolean) As drInsur
        If nId = 0 Then
            If IsRetNew Then
                Return New drInsur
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
            Return New drInsur
        Else
            Return Nothing
        End If
    End Function
#End Region

#Region "drInsur"
    ''' <summary>
    ''' One insurer row. Address, Address2, City, IdState, Zip, ZipExt and Patients are public
    ''' fields, not properties, so property-based data binding does not list them, and BeginEdit
    ''' does not snapshot them.
    ''' </summary>
    Public Class drInsur
        Implements IEditableObject

        Private _Id As Integer
        Private _Code As String = ""
        Private _Name As String = ""
        Private _IdMedicare As Integer
        Private _IdInsType As Integer
        Private _InsType As String = ""
        Private _BillType As String = ""
        Private _Phone As String = ""
        Private _Paid_01_29 As Decimal = 0
        Private _Paid_30_59 As Decimal = 0
        Private _Paid_60_90 As Decimal = 0
        Private _Paid_90_XX As Decimal = 0
        ''' <summary>
        ''' Snapshot written by BeginEdit and read back by CancelEdit; it is meaningful only while
        ''' IsEditing is True.
        ''' </summary>
        Private Old_Id As Integer
        Private Old_Code As String = ""
        Private Old_Name As String = ""
        Private Old_IdMedicare As Integer
        Private Old_IdInsType As Integer
        Private Old_InsType As String = ""
        Private Old_BillType As String = ""
        Private Old_Phone As String = ""
        Private Old_Paid_01_29 As Decimal = 0
        Private Old_Paid_30_59 As Decimal = 0
        Private Old_Paid_60_90 As Decimal = 0
        Private Old_Paid_90_XX As Decimal = 0
        Public Address As String
        Public Address2 As String
        Public City As String
        Public IdState As Integer
        Public Zip As String
        Public ZipExt As String
        Public Patients As arPatients

        ''' <summary>
        ''' True between BeginEdit and EndEdit or CancelEdit; it keeps a repeated BeginEdit from
        ''' overwriting the snapshot.
        ''' </summary>
        Private IsEditing As Boolean = False

        Public Sub New()
        End Sub
        Public Sub New(ByVal nId As Integer)
            Id = nId
        End Sub
        Public Sub New(ByVal nId As Integer, ByVal sCode As String, ByVal sName As String)
            Id = nId
            Code = sCode
            Name = sName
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

        Public Property IdMedicare() As Integer
            Get
                Return _IdMedicare
            End Get
            Set(ByVal Value As Integer)
                _IdMedicare = Value
            End Set
        End Property

        Public Property IdInsType() As Integer
            Get
                Return _IdInsType
            End Get
            Set(ByVal Value As Integer)
                _IdInsType = Value
            End Set
        End Property

        Public Property InsType() As String
            Get
                Return _InsType
            End Get
            Set(ByVal Value As String)
                _InsType = Value
            End Set
        End Property

        Public Property BillType() As String
            Get
                Return _BillType
            End Get
            Set(ByVal Value As String)
                _BillType = Value
            End Set
        End Property

        Public Property Paid_01_29() As Decimal
            Get
                Return _Paid_01_29
            End Get
            Set(ByVal Value As Decimal)
                _Paid_01_29 = Value
            End Set
        End Property

        Public Property Paid_30_59() As Decimal
            Get
                Return _Paid_30_59
            End Get
            Set(ByVal Value As Decimal)
                _Paid_30_59 = Value
            End Set
        End Property

        Public Property Paid_60_90() As Decimal
            Get
                Return _Paid_60_90
            End Get
            Set(ByVal Value As Decimal)
                _Paid_60_90 = Value
            End Set
        End Property

        Public Property Paid_90_XX() As Decimal
            Get
                Return _Paid_90_XX
            End Get
            Set(ByVal Value As Decimal)
                _Paid_90_XX = Value
            End Set
        End Property

        Public Property Phone() As String
            Get
                Return _Phone
            End Get
            Set(ByVal Value As String)
                _Phone = Value
            End Set
        End Property

#Region "IEditable interface methods"
        ''' <summary>
        ''' Copies the current values into the Old_ fields only on the first call of an edit. Grids
        ''' may call BeginEdit again on the same row, and copying again would replace the values
        ''' from before the edit.
        ''' </summary>
        Public Sub BeginEdit() Implements IEditableObject.BeginEdit
            If (Not IsEditing) Then
                IsEditing = True
                Old_Id = _Id
                Old_Code = _Code
                Old_Name = _Name
                Old_IdMedicare = _IdMedicare
                Old_IdInsType = _IdInsType
                Old_InsType = _InsType
                Old_Paid_01_29 = _Paid_01_29
                Old_Paid_30_59 = _Paid_30_59
                Old_Paid_60_90 = _Paid_60_90
                Old_Paid_90_XX = _Paid_90_XX
                Old_BillType = _BillType
                Old_Phone = _Phone
            End If
        End Sub

        ''' <summary>
        ''' Puts the snapshot back and ends the edit; without an earlier BeginEdit it changes
        ''' nothing.
        ''' </summary>
        Public Sub CancelEdit() Implements IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _Code = Old_Code
            _Name = Old_Name
            _IdMedicare = Old_IdMedicare
            _IdInsType = Old_IdInsType
            _InsType = Old_InsType
            _Paid_01_29 = Old_Paid_01_29
            _Paid_30_59 = Old_Paid_30_59
            _Paid_60_90 = Old_Paid_60_90
            _Paid_90_XX = Old_Paid_90_XX
            _BillType = Old_BillType
            _Phone = Old_Phone
            IsEditing = False
        End Sub

        ''' <summary>
        ''' Keeps the current values by dropping the editing flag; the snapshot stays until the next
        ''' BeginEdit overwrites it.
        ''' </summary>
        Public Sub EndEdit() Implements IEditableObject.EndEdit
            IsEditing = False
        End Sub
#End Region 'IEditable interface

    End Class
#End Region 'drInsur

End Class
