Imports System.ComponentModel

''' <summary>
''' In-memory list of patient and claim notes. It has the same grid sorting and Id lookup as the
''' other bindable lists.
''' </summary>
Public Class arNotes
    Inherits BindingList(Of arNotes.drNote)

#Region " SORT "
    Private m_Sorted As Boolean = False
    Private m_SortDirection As ListSortDirection
    Private m_SortProperty As PropertyDescriptor

    ''' <summary>
    ''' The new row must already be in the list when returned so a cancelled grid row can be
    ''' dropped.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim rw As New drNote
        Me.Add(rw)
        Return rw
    End Function

    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Sorts the backing List(Of drNote) in place. If the backing store is not a List, nothing is
    ''' sorted and IsSortedCore reports False.
    ''' </summary>
    Protected Overrides Sub ApplySortCore( _
            ByVal prop As PropertyDescriptor, _
            ByVal direction As ListSortDirection)

        'Get list to sort
        Dim items As List(Of drNote) = TryCast(Me.Items, List(Of drNote))

        ' Apply and set the sort, if items to sort
        If Not items Is Nothing Then
            m_SortDirection = direction
            m_SortProperty = prop

            Dim comp As New DatarowsComparer(Of drNote)(prop, direction)
            items.Sort(comp)

            m_Sorted = True
        Else
            m_Sorted = False
        End If

        ' Reset with index -1 makes bound controls reload all rows after the reorder.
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

    Public Sub New()
        AllowEdit = True
        AllowNew = True
        AllowRemove = True
        RaiseListChangedEvents = True
    End Sub

    ''' <summary>
    ''' Sorts by Code ascending. After every swap the scan restarts from the first item, and items
    ''' with equal codes keep their order. Each assignment raises an ItemChanged event, and
    ''' IsSortedCore is not changed.
    ''' </summary>
    Public Sub Sort()
        If Count() < 2 Then Exit Sub
        Dim tmpItem As drNote
        Dim i As Integer
        Dim Swapped As Boolean = True
        While Swapped
            Swapped = False
            For i = 0 To Count() - 2
                If Item(i).Code > Item(i + 1).Code Then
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
    Public Sub AddNote()
        Add(New drNote)
    End Sub
    ''' <summary>
    ''' Adds the given instance itself, so the caller and the list share the same object.
    ''' </summary>
    Public Sub AddNote( _
            ByVal oNote As drNote)
        Add(oNote)
    End Sub
    Public ReadOnly Property ItemLast() As drNote
        Get
            If Count() > 0 Then
                Return Item(Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Setters raise no change events, so this tells bound controls to redraw the first row with
    ''' the id.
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
    ''' Walks backwards so removals do not shift unchecked rows. All rows with the id are removed,
    ''' and the result is always True.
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
    ''' Id 0 never matches. On no match, IsRetNew gives a fresh unlisted drNote, otherwise Nothing.
    ''' </summary>
    Public Function FindById(ByVal nId As Integer, ByVal IsRetNew As Boolean) As drNote
        If nId = 0 Then
            If IsRetNew Then
                Return New drNote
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
            Return New drNote
        Else
            Return Nothing
        End If
    End Function
    '==================================================================
    Public Class drNote
        Implements IEditableObject

        ''' <summary>
        ''' A new note starts with IsNew True and DOS at the no-date marker, so StrDOS starts as
        ''' Main.CS_NODATE.
        ''' </summary>
        Public Sub New()
            IsNew = True
            Id = 0
            IdPatient = 0
            IdClaim = 0
            DOS = #12/30/1899#
            Code = ""
            Note = ""
            FileName = ""
            FilePath = ""
            PatFullName = ""
            TextLines = ""
        End Sub
        ''' <summary>
        ''' Copies every field except Id and IsNew, so the target keeps its own identity and new
        ''' state. The target's StrDOS follows through its DOS setter.
        ''' </summary>
        Public Sub CopyTo(ByVal NewNote As drNote)
            NewNote.Code = Code
            NewNote.DOS = DOS
            NewNote.FileName = FileName
            NewNote.FilePath = FilePath
            NewNote.IdClaim = IdClaim
            NewNote.IdPatient = IdPatient
            NewNote.Note = Note
            NewNote.PatFullName = PatFullName
            NewNote.TextLines = TextLines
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
        Private _IdClaim As Integer
        Public Property IdClaim() As Integer
            Get
                Return _IdClaim
            End Get
            Set(ByVal Value As Integer)
                _IdClaim = Value
            End Set
        End Property
        Private _IdPatient As Integer
        Public Property IdPatient() As Integer
            Get
                Return _IdPatient
            End Get
            Set(ByVal Value As Integer)
                _IdPatient = Value
            End Set
        End Property
        Private _DOS As DateTime
        Public Property DOS() As DateTime
            Get
                Return _DOS
            End Get
            Set(ByVal Value As DateTime)
                _DOS = Value
                ' #12/30/1899# marks no date of service. It is compared exactly, including the
                ' time part.
                If Value = #12/30/1899# Then
                    _StrDOS = Main.CS_NODATE
                Else
                    _StrDOS = Main.GetDateAsString224(Value)
                End If
            End Set
        End Property
        Private _StrDOS As String
        ''' <summary>
        ''' Setting StrDOS directly does not change DOS, and the next DOS assignment overwrites it.
        ''' </summary>
        Public Property StrDOS() As String
            Get
                Return _StrDOS
            End Get
            Set(ByVal Value As String)
                _StrDOS = Value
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
        Private _Note As String
        Public Property Note() As String
            Get
                Return _Note
            End Get
            Set(ByVal Value As String)
                _Note = Value
            End Set
        End Property
        Private _FileName As String
        Public Property FileName() As String
            Get
                Return _FileName
            End Get
            Set(ByVal Value As String)
                _FileName = Value
            End Set
        End Property
        Private _FilePath As String
        Public Property FilePath() As String
            Get
                Return _FilePath
            End Get
            Set(ByVal Value As String)
                _FilePath = Value
            End Set
        End Property
        Private _PatFullName As String
        Public Property PatFullName() As String
            Get
                Return _PatFullName
            End Get
            Set(ByVal Value As String)
                _PatFullName = Value
            End Set
        End Property
        Private _IsNew As Boolean
        Public Property IsNew() As Boolean
            Get
                Return _IsNew
            End Get
            Set(ByVal Value As Boolean)
                _IsNew = Value
            End Set
        End Property
        Private _TextLines As String
        Public Property TextLines() As String
            Get
                Return _TextLines
            End Get
            Set(ByVal Value As String)
                _TextLines = Value
            End Set
        End Property

        '-------------------------------------------------
        Private Old_Id As Integer
        Private Old_IdPatient As Integer
        Private Old_IdClaim As Integer
        Private Old_DOS As DateTime
        Private Old_StrDOS As String
        Private Old_Code As String
        Private Old_Note As String
        Private Old_FileName As String
        Private Old_FilePath As String
        Private Old_PatFullName As String
        Private Old_IsNew As Boolean
        Private Old_TextLines As String
        Private IsEditing As Boolean = False

        '----------------------------------
        Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
            ' Only the first BeginEdit takes the snapshot, StrDOS included, so repeated calls keep
            ' the original values.
            If Not IsEditing Then
                IsEditing = True

                Old_Id = _Id
                Old_IdPatient = _IdPatient
                Old_IdClaim = _IdClaim
                Old_DOS = _DOS
                Old_StrDOS = _StrDOS
                Old_Code = _Code
                Old_Note = _Note
                Old_FileName = _FileName
                Old_FilePath = _FilePath
                Old_PatFullName = _PatFullName
                Old_IsNew = _IsNew
                Old_TextLines = _TextLines
            End If
        End Sub
        ''' <summary>
        ''' Restores _DOS and _StrDOS together from the snapshot without going through the DOS
        ''' setter. The pair returns exactly as saved, even if StrDOS had been set by hand.
        ''' </summary>
        Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Old_Id
            _IdPatient = Old_IdPatient
            _IdClaim = Old_IdClaim
            _DOS = Old_DOS
            _StrDOS = Old_StrDOS
            _Code = Old_Code
            _Note = Old_Note
            _FileName = Old_FileName
            _FilePath = Old_FilePath
            _PatFullName = Old_PatFullName
            _IsNew = Old_IsNew
            _TextLines = Old_TextLines
            IsEditing = False
        End Sub
        Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
            IsEditing = False
        End Sub
    End Class
    '==================================================================
End Class
