' Holds the provider list for data binding and rolls provider money figures up into list-level
' totals. The BindingList base class stores the items, and the overrides below add property-based
' sorting through DatarowsComparer. After loading providers, a caller fills SumFin and SumFinYTD
' with either SumAllProviders or SumClaimsFin. Both totals objects must be assigned from outside
' before either summing method runs. Each drProvider keeps a snapshot of its five core fields
' while an edit is open, so a grid can roll back a cancelled row.
Imports System.ComponentModel

Public Class arProviders
    Inherits System.ComponentModel.BindingList(Of drProvider)

    ''' <summary>
    ''' Holds the current-period totals. Nothing in this class creates it, so it must be assigned
    ''' before SumAllProviders or SumClaimsFin is called. Both of those methods overwrite its
    ''' values.
    ''' </summary>
    Public SumFin As drFin
    ''' <summary>
    ''' Holds the year-to-date totals. Only SumAllProviders writes it, and it must also be assigned
    ''' from outside before that call.
    ''' </summary>
    Public SumFinYTD As drFin


#Region "Sortable BindingList"

    ' Indicates whether the list is is currently sorted.
    Private m_Sorted As Boolean = False

    ' Stores the ListSortDirection.
    Private m_SortDirection As ListSortDirection

    ' Stores the PropertyDescriptor that is used by sorting.
    Private m_SortProperty As PropertyDescriptor

    ' Overrides the base implementation.
    Protected Overrides Function AddNewCore() As Object
        ' The base AddNew calls this to create a blank provider. The provider goes in through Add,
        ' so bound views get an ItemAdded notification, and the same instance is returned so the
        ' caller can fill it in.
        Dim NewItem As New drProvider

        Me.Add(NewItem)
        Return NewItem
    End Function


    ''' <summary>
    ''' This is a separate public property without Overrides, so it does not replace the protected
    ''' SupportsChangeNotificationCore. It always answers True.
    ''' </summary>
    Public ReadOnly Property SupportsChangeNotification() As Boolean
        Get
            Return True
        End Get
    End Property

    ' Overrides the base implementation.
    Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
        ' The parameterless BindingList constructor wraps a List(Of drProvider), so this cast
        ' succeeds for lists built here. If it fails, nothing is sorted and the list is marked
        ' unsorted.
        Dim listRef As List(Of drProvider) = TryCast(Items, List(Of drProvider))

        If listRef Is Nothing Then
            m_Sorted = False
        Else
            m_SortDirection = direction
            m_SortProperty = prop

            ' The comparer is given the chosen property and direction and decides the order.
            ' List.Sort does not keep ties in their earlier order.
            Dim pc As New DatarowsComparer(Of drProvider)(prop, direction)
            listRef.Sort(pc)
            m_Sorted = True
        End If

        ' Sorting the inner list directly raises no per-item events. A single Reset tells bound
        ' controls to re-read the whole list, and it is raised even when the sort was skipped.
        Me.OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub

    ' Overrides the base implementation.
    Protected Overrides ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ' Overrides the base implementation.
    Protected Overrides ReadOnly Property IsSortedCore() As Boolean
        Get
            Return m_Sorted
        End Get
    End Property

    ' Overrides the base implementation.
    Protected Overrides Sub RemoveSortCore()
        ' Only clears the flag. The items keep whatever order the last sort gave them.
        m_Sorted = False
    End Sub

    ' Overrides the base implementation.
    Protected Overrides ReadOnly Property SortDirectionCore() As ListSortDirection
        Get
            Return m_SortDirection
        End Get
    End Property

    ' Overrides the base implementation.
    Protected Overrides ReadOnly Property SortPropertyCore() As PropertyDescriptor
        Get
            Return m_SortProperty
        End Get
    End Property

#End Region

    Public Enum SortFields
        CODE
        FULLNAME
    End Enum

    Public Sub New()
        m_Sorted = False
    End Sub
    ''' <summary>
    ''' Orders the list by FullName using VB's String "&gt;" operator, independently of
    ''' ApplySortCore and without touching m_Sorted. Nothing in FullName, left by the parameterless
    ''' constructor, compares as an empty string and so sorts first.
    ''' </summary>
    Public Sub Sort()
        Dim drSwap As drProvider
        Dim i As Integer

        If Me.Count < 2 Then Return

        Dim bContinue As Boolean
        bContinue = True
        ' Each pass stops at the first out-of-order pair, swaps it and starts again from index 0,
        ' until a full pass makes no swap. For example, [Smith, Brown, Adams] becomes [Brown,
        ' Smith, Adams], then [Brown, Adams, Smith], then [Adams, Brown, Smith], and a clean pass
        ' ends the loop.
        Do While (bContinue)
            bContinue = False
            For i = 0 To Me.Count - 2
                If Me.Item(i).FullName > Me.Item(i + 1).FullName Then
                    drSwap = Me.Item(i)
                    ' Assigning through the indexer goes through BindingList.SetItem, so each swap
                    ' raises two ItemChanged events while list-changed events are enabled.
                    Me.Item(i) = Item(i + 1)
                    Me.Item(i + 1) = drSwap
                    drSwap = Nothing
                    bContinue = True
                    Exit For
                End If
            Next
        Loop
    End Sub
    ''' <summary>
    ''' Returns True at the first provider whose IsSelected is set, and False for an empty list.
    ''' </summary>
    Public Function IsSomeSelected() As Boolean
        Dim i As Integer

        For i = 0 To Me.Count - 1
            If Me.Item(i).IsSelected Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Rebuilds SumFin from every provider's Fin and SumFinYTD from every provider's FinYTD, field
    ''' by field. Each item's Fin and FinYTD must be non-null. With an empty list, both totals stay
    ''' as ClearValues left them.
    ''' </summary>
    Public Sub SumAllProviders()
        Dim i As Integer

        ' Clearing first makes repeated calls recompute the totals rather than add onto the
        ' previous result.
        SumFin.ClearValues()
        For i = 0 To Me.Count - 1
            SumFin.Adjustment += Me.Item(i).Fin.Adjustment
            SumFin.Balance += Me.Item(i).Fin.Balance
            SumFin.ClaimsCount += Me.Item(i).Fin.ClaimsCount
            SumFin.Paid += Me.Item(i).Fin.Paid
            SumFin.PaidCredit += Me.Item(i).Fin.PaidCredit
            SumFin.PaidCredit2 += Me.Item(i).Fin.PaidCredit2
            SumFin.PaidDeductible += Me.Item(i).Fin.PaidDeductible
            SumFin.PaidRefund += Me.Item(i).Fin.PaidRefund
            SumFin.Refund += Me.Item(i).Fin.Refund
            SumFin.TotalAR += Me.Item(i).Fin.TotalAR
            SumFin.TotalCharge += Me.Item(i).Fin.TotalCharge
            SumFin.TimeUnits += Me.Item(i).Fin.TimeUnits
            SumFin.ModUnits += Me.Item(i).Fin.ModUnits
            SumFin.TotalUnits += Me.Item(i).Fin.TotalUnits
            SumFin.Units += Me.Item(i).Fin.Units
            SumFin.PaidPMCash += Me.Item(i).Fin.PaidPMCash
            SumFin.PaidPMCheck += Me.Item(i).Fin.PaidPMCheck
            SumFin.PaidPMCreditCard += Me.Item(i).Fin.PaidPMCreditCard
            SumFin.PaidPMAnother += Me.Item(i).Fin.PaidPMAnother
            SumFin.SalesTax += Me.Item(i).Fin.SalesTax
        Next

        ' The year-to-date pass repeats the same twenty fields, clearing first for the same
        ' reason.
        SumFinYTD.ClearValues()
        For i = 0 To Me.Count - 1
            SumFinYTD.Adjustment += Me.Item(i).FinYTD.Adjustment
            SumFinYTD.Balance += Me.Item(i).FinYTD.Balance
            SumFinYTD.ClaimsCount += Me.Item(i).FinYTD.ClaimsCount
            SumFinYTD.Paid += Me.Item(i).FinYTD.Paid
            SumFinYTD.PaidCredit += Me.Item(i).FinYTD.PaidCredit
            SumFinYTD.PaidCredit2 += Me.Item(i).FinYTD.PaidCredit2
            SumFinYTD.PaidDeductible += Me.Item(i).FinYTD.PaidDeductible
            SumFinYTD.PaidRefund += Me.Item(i).FinYTD.PaidRefund
            SumFinYTD.Refund += Me.Item(i).FinYTD.Refund
            SumFinYTD.TotalAR += Me.Item(i).FinYTD.TotalAR
            SumFinYTD.TotalCharge += Me.Item(i).FinYTD.TotalCharge
            SumFinYTD.TimeUnits += Me.Item(i).FinYTD.TimeUnits
            SumFinYTD.ModUnits += Me.Item(i).FinYTD.ModUnits
            SumFinYTD.TotalUnits += Me.Item(i).FinYTD.TotalUnits
            SumFinYTD.Units += Me.Item(i).FinYTD.Units
            SumFinYTD.PaidPMCash += Me.Item(i).FinYTD.PaidPMCash
            SumFinYTD.PaidPMCheck += Me.Item(i).FinYTD.PaidPMCheck
            SumFinYTD.PaidPMCreditCard += Me.Item(i).FinYTD.PaidPMCreditCard
            SumFinYTD.PaidPMAnother += Me.Item(i).FinYTD.PaidPMAnother
            SumFinYTD.SalesTax += Me.Item(i).FinYTD.SalesTax
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds only SumFin, taking each provider's Claims.SumFin as input, and leaves SumFinYTD
    ''' untouched. Each provider's Claims and its SumFin must be set and already hold current
    ''' totals, because they are read as they stand.
    ''' </summary>
    Public Sub SumClaimsFin()
        Dim i As Integer

        SumFin.ClearValues()
        For i = 0 To Me.Count - 1
            SumFin.Adjustment += Me.Item(i).Claims.SumFin.Adjustment
            SumFin.Balance += Me.Item(i).Claims.SumFin.Balance
            SumFin.ClaimsCount += Me.Item(i).Claims.SumFin.ClaimsCount
            SumFin.Paid += Me.Item(i).Claims.SumFin.Paid
            SumFin.PaidCredit += Me.Item(i).Claims.SumFin.PaidCredit
            SumFin.PaidCredit2 += Me.Item(i).Claims.SumFin.PaidCredit2
            SumFin.PaidDeductible += Me.Item(i).Claims.SumFin.PaidDeductible
            SumFin.PaidRefund += Me.Item(i).Claims.SumFin.PaidRefund
            SumFin.Refund += Me.Item(i).Claims.SumFin.Refund
            SumFin.TotalAR += Me.Item(i).Claims.SumFin.TotalAR
            SumFin.TotalCharge += Me.Item(i).Claims.SumFin.TotalCharge
            SumFin.TimeUnits += Me.Item(i).Claims.SumFin.TimeUnits
            SumFin.ModUnits += Me.Item(i).Claims.SumFin.ModUnits
            SumFin.TotalUnits += Me.Item(i).Claims.SumFin.TotalUnits
            SumFin.Units += Me.Item(i).Claims.SumFin.Units
            SumFin.PaidPMCash += Me.Item(i).Claims.SumFin.PaidPMCash
            SumFin.PaidPMCheck += Me.Item(i).Claims.SumFin.PaidPMCheck
            SumFin.PaidPMCreditCard += Me.Item(i).Claims.SumFin.PaidPMCreditCard
            SumFin.PaidPMAnother += Me.Item(i).Claims.SumFin.PaidPMAnother
            SumFin.SalesTax += Me.Item(i).Claims.SumFin.SalesTax
        Next
    End Sub
    ''' <summary>
    ''' These overloads add to the inner Items collection and bypass BindingList.InsertItem. No
    ''' ListChanged or AddingNew event is raised, so a bound view does not see the new row until the
    ''' list is reset.
    ''' </summary>
    Public Sub AddProvider(ByVal nId As Integer, ByVal sLastName As String, ByVal sFirstName As String)
        Me.Items.Add(New drProvider(nId, sLastName, sFirstName))
    End Sub
    Public Sub AddProvider(ByVal nId As Integer, ByVal sCode As String, ByVal sLastName As String, ByVal sFirstName As String)
        Me.Items.Add(New drProvider(nId, sCode, sLastName, sFirstName))
    End Sub
    Public Sub AddProvider()
        Me.Items.Add(New drProvider())
    End Sub
    ''' <summary>
    ''' Returns the most recently appended provider, or Nothing when the list is empty. It is useful
    ''' right after AddProvider to fill in the remaining fields.
    ''' </summary>
    Public ReadOnly Property ItemLast() As drProvider
        Get
            If Me.Items.Count > 0 Then
                Return Me.Items(Me.Items.Count - 1)
            End If
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' One provider row. Its five core fields are properties covered by IEditableObject rollback,
    ''' while the address, identifier and financial data are plain public fields outside that
    ''' rollback.
    ''' </summary>
    Public Class drProvider
        Implements IEditableObject

        Private _Id As Integer
        Private _IsSelected As Boolean = False
        Private _Code As String
        Private _LastName As String
        Private _FirstName As String
        ''' <summary>
        ''' Set only by the named constructors and used as the key of Sort. The parameterless
        ''' constructor leaves it Nothing.
        ''' </summary>
        Public FullName As String
        Public MiddleName As String = ""
        Public Title As String
        ''' <summary>
        ''' None of these four objects is created here. They must be assigned before the summing
        ''' methods of the list read Fin, FinYTD or Claims.
        ''' </summary>
        Public Fin As drFin
        Public FinYTD As drFin
        Public Months As arMonths
        Public Claims As arClaims
        Public Address1 As String = ""
        Public Address2 As String = ""
        Public City As String = ""
        Public Zip As String = ""
        Public ZipExt As String = ""
        Public State As String = ""
        Public Phone As String = ""
        Public InsuranceType As String = ""
        Public License As String = ""
        Public NPI As String = ""
        Public Fax As String = ""
        Public Cell As String = ""
        Public TaxID As String = ""
        Public Taxonomy As String = ""
        Public UPIN As String = ""
        ''' <summary>
        ''' Each provider gets its own empty ArrayLists, so adding to one never affects another
        ''' provider.
        ''' </summary>
        Public InsuranceIDType As ArrayList = New ArrayList
        Public CODE24K As ArrayList = New ArrayList
        Public CODE33 As ArrayList = New ArrayList
        Public CODEEREF As ArrayList = New ArrayList

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Both name arguments must be non-null because Trim is called on them. The trimmed values
        ''' are stored and combined into FullName.
        ''' </summary>
        Public Sub New(ByVal nId As Integer, ByVal sLastName As String, ByVal sFirstName As String)
            sLastName = sLastName.Trim
            sFirstName = sFirstName.Trim
            Me.Id = nId
            Me.LastName = sLastName
            Me.FirstName = sFirstName
            ' Uses "Last, First" when both parts are present, otherwise whichever part is
            ' non-empty, otherwise "". For example, ("  Smith ", "Ann") gives "Smith, Ann", and
            ' ("", " Ann") gives "Ann".
            If sLastName.Length > 0 Then
                If sFirstName.Length > 0 Then
                    Me.FullName = sLastName & ", " & sFirstName
                Else
                    Me.FullName = sLastName
                End If
            Else
                If sFirstName.Length > 0 Then
                    Me.FullName = sFirstName
                Else
                    Me.FullName = ""
                End If
            End If
        End Sub
        ''' <summary>
        ''' Same as the three-argument constructor, but also trims and stores Code. sCode must be
        ''' non-null as well.
        ''' </summary>
        Public Sub New(ByVal nId As Integer, ByVal sCode As String, ByVal sLastName As String, ByVal sFirstName As String)
            sCode = sCode.Trim
            sLastName = sLastName.Trim
            sFirstName = sFirstName.Trim
            Me.Id = nId
            Me.Code = sCode
            Me.LastName = sLastName
            Me.FirstName = sFirstName
            If sLastName.Length > 0 Then
                If sFirstName.Length > 0 Then
                    Me.FullName = sLastName & ", " & sFirstName
                Else
                    Me.FullName = sLastName
                End If
            Else
                If sFirstName.Length > 0 Then
                    Me.FullName = sFirstName
                Else
                    Me.FullName = ""
                End If
            End If
        End Sub
        ''' <summary>
        ''' Builds "First [Middle] Last Title" with single spaces. FirstName, LastName and Title
        ''' must be non-null, and the parameterless constructor sets none of them. For example, Ann,
        ''' B, Smith, MD gives "Ann B Smith MD", and an empty Title leaves a trailing space, as in
        ''' "Ann Smith ".
        ''' </summary>
        Public Function GetFullTitle() As String
            If Me.MiddleName.Trim.Length > 0 Then
                Return Me.FirstName.Trim & " " & Me.MiddleName.Trim & " " & Me.LastName.Trim & " " & Me.Title.Trim
            Else
                Return Me.FirstName.Trim & " " & Me.LastName.Trim & " " & Me.Title.Trim
            End If
        End Function
        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal Value As Integer)
                _Id = Value
            End Set
        End Property
        Public Property IsSelected() As Boolean
            Get
                Return _IsSelected
            End Get
            Set(ByVal Value As Boolean)
                _IsSelected = Value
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
        Public Property FirstName() As String
            Get
                Return _FirstName
            End Get
            Set(ByVal Value As String)
                _FirstName = Value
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

        ''' <summary>
        ''' Snapshot of the five core fields, taken by BeginEdit. FullName and the other public
        ''' fields are not saved and are not restored by CancelEdit.
        ''' </summary>
        Private IsEditing As Boolean = False
        Private Old_Id As Integer
        Private Old_IsSelected As Boolean = False
        Private Old_Code As String
        Private Old_LastName As String
        Private Old_FirstName As String

        ''' <summary>
        ''' A second BeginEdit while an edit is open is ignored, so the first snapshot survives
        ''' nested calls from binding code.
        ''' </summary>
        Public Sub BeginEdit() Implements IEditableObject.BeginEdit
            If Not IsEditing Then
                IsEditing = True
                Me.Old_Id = _Id
                Me.Old_IsSelected = _IsSelected
                Me.Old_Code = _Code
                Me.Old_FirstName = _FirstName
                Me.Old_LastName = _LastName
            End If
        End Sub

        ''' <summary>
        ''' Does nothing unless an edit is open. Otherwise it restores the snapshot and closes the
        ''' edit.
        ''' </summary>
        Public Sub CancelEdit() Implements IEditableObject.CancelEdit
            If Not IsEditing Then Return
            _Id = Me.Old_Id
            _IsSelected = Me.Old_IsSelected
            _Code = Me.Old_Code
            _FirstName = Me.Old_FirstName
            _LastName = Me.Old_LastName
            IsEditing = False
        End Sub

        ''' <summary>
        ''' Keeps the current values and discards the snapshot simply by closing the edit.
        ''' </summary>
        Public Sub EndEdit() Implements IEditableObject.EndEdit
            IsEditing = False
        End Sub

    End Class
End Class
