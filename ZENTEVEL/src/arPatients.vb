''' <summary>
''' Bindable patient list, so a grid bound to it can add rows and sort by column.
''' </summary>
Public Class arPatients
  Inherits System.ComponentModel.BindingList(Of drPatient)

#Region " Private fields, methods, and constructors "

  ''' <summary>
  ''' As New Boolean starts the flag at False, so a new list reports itself unsorted until
  ''' ApplySortCore succeeds.
  ''' </summary>
  Private m_Sorted As New Boolean
  ''' <summary>
  ''' Direction and property of the last successful sort. RemoveSortCore leaves both set, so
  ''' SortDirectionCore and SortPropertyCore still return them after the flag clears.
  ''' </summary>
  Private m_SortDirection As System.ComponentModel.ListSortDirection
  Private m_SortProperty As System.ComponentModel.PropertyDescriptor

#End Region

#Region " Public properties, methods and constructors "

#Region " Notification support (Add new/remove) "

  ''' <summary>
  ''' BindingList.AddNew calls this, for example for a grid's new row. The row gets Id 0 from the
  ''' parameterless constructor.
  ''' </summary>
  Protected Overrides Function AddNewCore() As Object
    ' Only Id is set, to 0, and LastName, FirstName, PAN and the other string properties stay
    ' Nothing until they are filled in.
    Dim NewDataRow As New drPatient
    ' Add raises an ItemAdded ListChanged event, so bound controls show the row at once.
    Me.Add(NewDataRow)
    ' BindingList.AddNew hands this object back to its caller and tracks it as the pending new
    ' row, which CancelNew can remove again.
    Return NewDataRow
  End Function

  ''' <summary>
  ''' This is not an override of a BindingList member. It returns a fixed True to code that reads it
  ''' through this class.
  ''' </summary>
  Public ReadOnly Property SupportsChangeNotification() As Boolean
    Get
      Return True
    End Get
  End Property

#End Region

#Region " Sorting support "

  ''' <summary>
  ''' Sorts the inner List directly, which raises no per-item events. A single Reset is raised
  ''' afterwards so bound controls reload.
  ''' </summary>
  Protected Overrides Sub ApplySortCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection)

    ' The default BindingList constructor wraps a List(Of T), so the cast succeeds. Any other
    ' inner list leaves the order unchanged and the list marked unsorted.
    Dim items As List(Of drPatient) = TryCast(Me.Items, List(Of drPatient))
    ' items is the same list object as Me.Items, so sorting it reorders this BindingList in place.
    If items IsNot Nothing Then
      ' Direction and property are stored only when the cast succeeds, so the other branch keeps
      ' the values from the previous sort.
      m_SortDirection = direction
      m_SortProperty = prop
      ' The comparer gets the bound column's descriptor and the direction, so the order depends on
      ' that column's values for each patient.
      Dim comparer As New DatarowsComparer(Of drPatient)(prop, direction)
      ' List.Sort is not stable, so rows with equal values in the sort column can change their
      ' order relative to each other.
      items.Sort(comparer)
      m_Sorted = True
    Else
      m_Sorted = False
    End If

    ' Reset is raised on both branches.
    Me.OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.Reset, -1))

  End Sub

  ''' <summary>
  ''' Returning True lets a bound grid offer sorting by column header, and those requests arrive in
  ''' ApplySortCore.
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
  ''' Only clears the flag. The items keep their sorted order.
  ''' </summary>
  Protected Overrides Sub RemoveSortCore()
    ' No ListChanged event is raised here, so bound controls are not told that the list is now
    ' unsorted.
    m_Sorted = False
  End Sub

  Protected Overrides ReadOnly Property SortDirectionCore() As System.ComponentModel.ListSortDirection
    Get
      ' Before any sort this is the enum default, Ascending.
      Return m_SortDirection
    End Get
  End Property

  Protected Overrides ReadOnly Property SortPropertyCore() As System.ComponentModel.PropertyDescriptor
    Get
      ' This is Nothing until the first successful ApplySortCore.
      Return m_SortProperty
    End Get
  End Property

#End Region

#End Region

#Region " Public properties, methods and constructors "
  Public Sub New()
    ' The parameterless base constructor wraps a new List(Of drPatient), which is what the cast in
    ' ApplySortCore needs.
    MyBase.new()

  End Sub

  '===============================================================================================
  '===============================================================================================
  Public Sub Sort()

    ' With zero or one patient there is nothing to order.
    If Count < 2 Then Exit Sub

    Dim drSwap As arPatients.drPatient
    Dim i As Integer
    ' Starting at True makes the While body run at least once.
    Dim Swapped As Boolean = True

    ' After each swap the pass starts again from the first item. Every assignment through Me(i)
    ' raises an ItemChanged event.
    While Swapped

      Swapped = False

      ' Every patient needs LastName and FirstName set, because Trim on Nothing throws. A pass
      ' ends at its first swap, so the loop stops only after a pass in which every neighbouring
      ' pair was in order.
      For i = 0 To Count - 2
        ' Names are joined without a separator, so Li, Zoe compares as "LiZoe".
        If Me(i).LastName.Trim & Me(i).FirstName.Trim > Me(i + 1).LastName.Trim & Me(i + 1).FirstName.Trim Then
          drSwap = Me(i)
          ' Between this assignment and the next, the same patient sits at both i and i+1, so an
          ' ItemChanged handler that reads the list at that moment sees it twice.
          Me(i) = Me(i + 1)
          Me(i + 1) = drSwap
          ' Only the local reference is cleared. The patient object stays in the list.
          drSwap = Nothing
          Swapped = True
          Exit For
        End If
      Next i

    End While

  End Sub

  '===============================================================================================
  '===============================================================================================
  Public Function FindId(nId As Integer) As Boolean

    ' This is a linear scan that returns at the first match, so it only tells whether the Id is
    ' present, not how often.
    For i As Integer = 0 To Count - 1
      If Me(i).Id = nId Then Return True
    Next i

    ' An empty list gives False.
    Return False

  End Function '==============================================================

  '==============================================================================================
  '==============================================================================================
  Public Sub AddPatient(nId As Integer)

    ' Only Id is set. Names, PAN and contact data keep their defaults until FillPatientsInfo runs.
    Me.Add(New drPatient(nId))

  End Sub

  '==================================================================================================
  '==================================================================================================
  Public Sub AddPatient(nId As Integer, sLastName As String, sFirstName As String, sPAN As String)

    ' The values are stored as given, with no trimming and no check for Nothing.
    Me.Add(New drPatient(nId, sLastName, sFirstName, sPAN))

  End Sub

  '===============================================================================================
  '===============================================================================================
  Public Sub FillPatientsInfo()

    Dim nIdPatient As Integer
    Dim Pat As DataRow
    Dim PatData As DataRow
    Dim rwInsurPri As DataRow
    Dim rwInsurSec As DataRow

    ' Each patient is looked up by its Id, so Id must be set on every row before this runs.
    For i As Integer = 0 To Count - 1
      nIdPatient = Me(i).Id
      ' Two rows are read for each patient. Pat supplies the names and PAN, and PatData supplies
      ' contact data, address, birth date, balance, SSN and sex.
      Pat = DM.Patient.GetRowById1(nIdPatient)
      PatData = DM.Patient.GetRowById2(nIdPatient)

      ' Only the Primary and Secondary policies feed the id and group fields here, while
      ' FillInsursInfo also reads Tertiary and Independent.
      rwInsurPri = DM.GetInsRowByType(nIdPatient, "Primary")
      rwInsurSec = DM.GetInsRowByType(nIdPatient, "Secondary")

      ' CStr and CDate throw on DBNull, so both rows must exist for the Id and each of these
      ' columns must hold a value.
      Me(i).LastName = CStr(Pat("LASTNAME"))
      Me(i).FirstName = CStr(Pat("FIRSTNAME"))
      ' FullName comes from DM.Patient.GetFullName and is not built here from LastName and
      ' FirstName.
      Me(i).FullName = DM.Patient.GetFullName(Pat)
      Me(i).HomePhone = CStr(PatData("HOMEPHONE"))
      Me(i).WorkPhone = CStr(PatData("WORKPHONE"))
      ' CellPhone is filled from the CONPHONE column.
      Me(i).CellPhone = CStr(PatData("CONPHONE"))
      Me(i).PAN = CStr(Pat("PAN"))
      Me(i).DOB = CDate(PatData("DOB"))
      Me(i).Address1 = CStr(PatData("ADDRESS1"))
      Me(i).Address2 = CStr(PatData("ADDRESS2"))
      Me(i).City = CStr(PatData("CITY"))
      Me(i).Zip = CStr(PatData("ZIPCODE"))
      Me(i).ZipExt = CStr(PatData("ZIPEXT"))
      ' State receives the CODE column of the row found by IDSTATE, not the id itself. The IdState
      ' field is left unchanged.
      Me(i).State = rwStr(DM.States.GetRowById2(CInt(PatData("IDSTATE"))), "CODE")
      ' Only Balance is filled. TotBalance and the aging fields are not touched here.
      Me(i).Balance = CDec(PatData("BALANCE"))
      Me(i).SSN = CStr(PatData("SSN"))
      Me(i).Sex = CStr(PatData("SEX"))

      ' With no primary or secondary policy the id and group are set to "", so after this call
      ' they are never Nothing.
      If rwInsurPri Is Nothing Then
        Me(i).InsuranceIdPri = ""
        Me(i).GroupPri = ""
      Else
        ' CStr throws if IDNO or GROUPNO is DBNull on an existing policy row.
        Me(i).InsuranceIdPri = CStr(rwInsurPri("IDNO"))
        Me(i).GroupPri = CStr(rwInsurPri("GROUPNO"))
      End If

      If rwInsurSec Is Nothing Then
        Me(i).InsuranceIdSec = ""
        Me(i).GroupSec = ""
      Else
        Me(i).InsuranceIdSec = CStr(rwInsurSec("IDNO"))
        Me(i).GroupSec = CStr(rwInsurSec("GROUPNO"))
      End If

    Next i

  End Sub

  '===============================================================================================
  '===============================================================================================
  Public Sub FillProvidersInfo()

    Dim nIdPatient As Integer
    Dim Pat As DataRow
    Dim rwProv As DataRow
    '===========================================================================

    For i As Integer = 0 To Count - 1
      nIdPatient = Me(i).Id
      ' The provider id comes from the same second patient row that FillPatientsInfo reads for
      ' contact data.
      Pat = DM.Patient.GetRowById2(nIdPatient)
      ' CInt throws on a DBNull IDPHYSPROV, so every patient needs a provider id.
      rwProv = DM.Phys.GetRowById2(CInt(Pat("IDPHYSPROV")))

      ' A new drProvider is built for each patient, so two patients with the same provider hold
      ' separate objects.
      Me(i).Provider = New arProviders.drProvider(rwInt(rwProv, "ID"), rwStr(rwProv, "LASTNAME"), rwStr(rwProv, "FIRSTNAME"))
      Me(i).Provider.Address1 = rwStr(rwProv, "ADDRESS1")
      Me(i).Provider.Address2 = rwStr(rwProv, "ADDRESS2")
      Me(i).Provider.City = rwStr(rwProv, "CITY")
      Me(i).Provider.Zip = rwStr(rwProv, "ZIP")
      Me(i).Provider.ZipExt = rwStr(rwProv, "ZIPEXT")
      ' As for patients, State is the CODE found through IDSTATE.
      Me(i).Provider.State = rwStr(DM.States.GetRowById2(rwInt(rwProv, "IDSTATE")), "CODE")

    Next i

  End Sub

  '===============================================================================================
  '===============================================================================================
  Public Sub FillInsursInfo()

    Dim nIdPatient As Integer
    Dim rwInsurPri As DataRow
    Dim rwInsurSec As DataRow
    Dim rwInsurTer As DataRow
    Dim rwInsurInd As DataRow
    '===========================================================================

    For i As Integer = 0 To Count - 1
      nIdPatient = Me(i).Id
      ' There are four lookups per patient, one for each policy type, and any of them may return
      ' Nothing.
      rwInsurPri = DM.GetInsRowByType(nIdPatient, "Primary")
      rwInsurSec = DM.GetInsRowByType(nIdPatient, "Secondary")
      rwInsurTer = DM.GetInsRowByType(nIdPatient, "Tertiary")
      rwInsurInd = DM.GetInsRowByType(nIdPatient, "Independent")

      ' A missing policy passes Id 0, so the field holds whatever GetInsur returns for 0.
      If rwInsurPri Is Nothing Then
        Me(i).InsurPri = DM.Insurs.GetInsur(0)
      Else
        ' The policy row only links to the insurer through IDINSUR, and GetInsur supplies the
        ' insurer record itself.
        Me(i).InsurPri = DM.Insurs.GetInsur(CInt(rwInsurPri("IDINSUR")))
      End If

      If rwInsurSec Is Nothing Then
        Me(i).InsurSec = DM.Insurs.GetInsur(0)
      Else
        Me(i).InsurSec = DM.Insurs.GetInsur(CInt(rwInsurSec("IDINSUR")))
      End If

      If rwInsurTer Is Nothing Then
        Me(i).InsurTer = DM.Insurs.GetInsur(0)
      Else
        Me(i).InsurTer = DM.Insurs.GetInsur(CInt(rwInsurTer("IDINSUR")))
      End If

      If rwInsurInd Is Nothing Then
        Me(i).InsurInd = DM.Insurs.GetInsur(0)
      Else
        Me(i).InsurInd = DM.Insurs.GetInsur(CInt(rwInsurInd("IDINSUR")))
      End If

    Next i

  End Sub

  '====================================================================================================
  Public ReadOnly Property ItemLast() As drPatient
    Get
      ' Returns Nothing for an empty list instead of throwing.
      If Count > 0 Then Return Me(Count - 1)
      Return Nothing
    End Get
  End Property

  '==================================================================================================
  Public Class drPatient
    Implements System.ComponentModel.IEditableObject
    ''' <summary>
    ''' BeginEdit snapshots only _Id, _FullName, the three name fields, _PAN and _Amount.
    ''' _DOSPayAdj, _DOSClaim and all public fields below are not restored by CancelEdit.
    ''' </summary>
    Private _Id As Int32
    Private _FullName As String
    Private _LastName As String
    Private _FirstName As String
    Private _MiddleName As String
    Private _PAN As String
    Private _Amount As Decimal
    Private _DOSPayAdj As Date
    Private _DOSClaim As Date

    ''' <summary>
    ''' Nothing in this class sets IdPatGroup.
    ''' </summary>
    Public IdPatGroup As Int32
    Public DOB As Date
    Public SSN As String
    Public Balance As Decimal

    Public HomePhone As String
    Public WorkPhone As String
    Public CellPhone As String
    Public LastVisit As Date
    ''' <summary>
    ''' The address fields start as "", while the phone fields above start as Nothing.
    ''' </summary>
    Public Address1 As String = ""
    Public Address2 As String = ""
    Public City As String = ""
    Public Zip As String = ""
    Public ZipExt As String = ""
    Public Sex As String = ""
    Public State As String = ""
    Public IdState As Integer
    ''' <summary>
    ''' These four fields are separate from InsuranceIdPri and InsuranceIdSec, which are what
    ''' FillPatientsInfo sets.
    ''' </summary>
    Public PriInsurId As String = ""
    Public SecInsurId As String = ""
    Public TerInsurId As String = ""
    Public IndInsurId As String = ""
    '===========================================================================
    Public Provider As arProviders.drProvider
    ''' <summary>
    ''' FillInsursInfo fills these with whatever DM.Insurs.GetInsur returns, including the result
    ''' for Id 0 when a policy is missing.
    ''' </summary>
    Public InsurPri As arInsurs.drInsur
    Public InsurSec As arInsurs.drInsur
    Public InsurTer As arInsurs.drInsur
    Public InsurInd As arInsurs.drInsur
    ''' <summary>
    ''' TotBalance and the Bal fields are not computed in this class, and Balance is the only
    ''' balance FillPatientsInfo fills.
    ''' </summary>
    Public TotBalance As Decimal
    Public Bal1Days As Decimal
    Public Bal30Days As Decimal
    Public Bal60Days As Decimal
    Public Bal90Days As Decimal
    ''' <summary>
    ''' These hold Nothing until FillPatientsInfo runs, which sets them to "" for a missing policy.
    ''' </summary>
    Public InsuranceIdPri As String
    Public InsuranceIdSec As String
    Public GroupPri As String
    Public GroupSec As String
    Public Contact As String
    Public [Date] As Date
    Public IdProvider As Integer
    Public IdPriorAut As Integer
    Public InsurIdNo As String
    Public Ownes As Int32 = Main.CN_PRIMARY_1


    '===============================================================================================
    Public Sub New()
      MyBase.New
      ' Rows made by AddNewCore keep Id 0, so a later FillPatientsInfo would look up Id 0 for
      ' them.
      Id = 0

    End Sub

    '===============================================================================================
    Public Sub New(nId As Integer)
      MyBase.New
      Id = nId

    End Sub

    '===============================================================================================
    Public Sub New(nId As Integer, sLastName As String, sFirstName As String, sPAN As String)
      MyBase.New
      Id = nId
      ' The values go through the properties into the backing fields exactly as given.
      LastName = sLastName
      FirstName = sFirstName
      PAN = sPAN

    End Sub

    '===============================================================================================
    Public Property Id() As Int32
      Get
        Return _Id
      End Get
      Set(ByVal Value As Int32)
        ' drPatient does not implement INotifyPropertyChanged, so BindingList cannot report
        ' changes made through these setters. Bound controls see them only when the list itself
        ' raises an event.
        _Id = Value
      End Set
    End Property

    '===============================================================================================
    Public Property LastName() As String
      Get
        Return _LastName
      End Get
      Set(ByVal Value As String)
        _LastName = Value
      End Set
    End Property


    '===============================================================================================
    Public Property FirstName() As String
      Get
        Return _FirstName
      End Get
      Set(ByVal Value As String)
        _FirstName = Value
      End Set
    End Property

    '===============================================================================================
    Public Property MiddleName() As String
      Get
        Return _MiddleName
      End Get
      Set(ByVal Value As String)
        _MiddleName = Value
      End Set
    End Property

    '===============================================================================================
    Public Property FullName() As String
      Get
        Return _FullName
      End Get
      Set(ByVal Value As String)
        _FullName = Value
      End Set
    End Property

    '===============================================================================================
    Public Property PAN() As String
      Get
        Return _PAN
      End Get
      Set(ByVal Value As String)
        _PAN = Value
      End Set
    End Property

    '===============================================================================================
    Public Property Amount() As Decimal
      Get
        Return _Amount
      End Get
      Set(ByVal Value As Decimal)
        _Amount = Value
      End Set
    End Property

    '===============================================================================================
    Public Property DOSPayAdj() As Date
      Get
        Return _DOSPayAdj
      End Get
      Set(ByVal Value As Date)
        _DOSPayAdj = Value
      End Set
    End Property

    '===============================================================================================
    Public Property DOSClaim() As Date
      Get
        Return _DOSClaim
      End Get
      Set(ByVal Value As Date)
        _DOSClaim = Value
      End Set
    End Property

#Region " IEdit implementation... "
    ''' <summary>
    ''' The Old_ fields hold the BeginEdit snapshot and are read only by CancelEdit.
    ''' </summary>
    Private Old_Id As Int32
    Private Old_FullName As String
    '===============================================================================================
    Private Old_LastName As String
    '===============================================================================================
    Private Old_FirstName As String
    '===============================================================================================
    Private Old_MiddleName As String
    '===============================================================================================
    Private Old_PAN As String
    '===============================================================================================
    Private Old_Amount As Decimal
    '===============================================================================================
    Private IsEditing As Boolean = False

#End Region

#Region " EditiBegin/Cancel/End support "

    ''' <summary>
    ''' A repeated BeginEdit while editing is ignored, so the first snapshot is the one CancelEdit
    ''' restores.
    ''' </summary>
    Public Sub BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
      If Not IsEditing Then
        IsEditing = True
        Old_Id = _Id
        Old_LastName = _LastName
        Old_FirstName = _FirstName
        Old_MiddleName = _MiddleName
        Old_FullName = _FullName
        Old_PAN = _PAN
        Old_Amount = _Amount
      End If

    End Sub

    '===============================================================================================
    Public Sub CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
      ' CancelEdit without an earlier BeginEdit changes nothing.
      If Not IsEditing Then Return
      ' Restored values go straight to the backing fields, not through the property setters.
      _Id = Old_Id
      _LastName = Old_LastName
      _FirstName = Old_FirstName
      _MiddleName = Old_MiddleName
      _FullName = Old_FullName
      _PAN = Old_PAN
      _Amount = Old_Amount
      ' Clearing the flag lets the next BeginEdit take a fresh snapshot.
      IsEditing = False

    End Sub

    '===============================================================================================
    Public Sub EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
      ' EndEdit keeps the edited values and only clears the flag. The Old_ fields keep the old
      ' snapshot until the next BeginEdit overwrites them.
      IsEditing = False

    End Sub

#End Region

  End Class

#End Region

End Class
