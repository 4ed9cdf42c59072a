' Gives named access to the rows of the INSTYPE table, one read-only property per insurance type,
' each returning a Row with the table's ID and trimmed NAME. Every property getter first calls
' LoadProperties. On the first call, LoadProperties scans all rows of the inherited data view
' once, matches each name against fixed upper-case literals and caches the matching Row in a
' field. Later calls return the cached fields without querying again. A type whose name has no
' matching row stays Nothing.
Imports System
Imports System.Data

Public Class bsDbfDatasetInsType
	Inherits bsDbfDataset


	''' <summary>
	''' Set only after a full scan completes; this class never sets it back to False, so rows added
	''' or renamed later are not picked up by these properties.
	''' </summary>
	Private lLoadedProperties As Boolean

	''' <summary>
	''' Each of these fields stays Nothing unless the table has a row whose trimmed, upper-cased
	''' NAME equals the literal tested for it in LoadProperties.
	''' </summary>
	Private _oBlueCrossShield As Row
	Private _oCHAMPUS As Row
	Private _oCommercial As Row
	Private _oFECA As Row
	Private _oFedEmpProgram As Row
	Private _oGroupHealthPlan As Row
	Private _oHMO As Row
	Private _oManagedCare As Row
	Private _oMedicaid As Row
	Private _oMedicare As Row
	Private _oOther As Row
	Private _oPremera As Row
	Private _oVeteranAdminPlan As Row
	Private _oWorkersComp As Row


	Public ReadOnly Property oBlueCrossShield() As Row
		Get
			LoadProperties()
			Return _oBlueCrossShield
		End Get
	End Property

	Public ReadOnly Property oCHAMPUS() As Row
		Get
			LoadProperties()
			Return _oCHAMPUS
		End Get
	End Property

	Public ReadOnly Property oCommercial() As Row
		Get
			LoadProperties()
			Return _oCommercial
		End Get
	End Property

	Public ReadOnly Property oFECA() As Row
		Get
			LoadProperties()
			Return _oFECA
		End Get
	End Property

	Public ReadOnly Property oFedEmpProgram() As Row
		Get
			LoadProperties()
			Return _oFedEmpProgram
		End Get
	End Property

	Public ReadOnly Property oGroupHealthPlan() As Row
		Get
			LoadProperties()
			Return _oGroupHealthPlan
		End Get
	End Property

	Public ReadOnly Property oHMO() As Row
		Get
			LoadProperties()
			Return _oHMO
		End Get
	End Property

	Public ReadOnly Property oManagedCare() As Row
		Get
			LoadProperties()
			Return _oManagedCare
		End Get
	End Property

	Public ReadOnly Property oMedicaid() As Row
		Get
			LoadProperties()
			Return _oMedicaid
		End Get
	End Property

	Public ReadOnly Property oMedicare() As Row
		Get
			LoadProperties()
			Return _oMedicare
		End Get
	End Property

	Public ReadOnly Property oOther() As Row
		Get
			LoadProperties()
			Return _oOther
		End Get
	End Property

	Public ReadOnly Property oPremera() As Row
		Get
			LoadProperties()
			Return _oPremera
		End Get
	End Property

	Public ReadOnly Property oVeteranAdminPlan() As Row
		Get
			LoadProperties()
			Return _oVeteranAdminPlan
		End Get
	End Property

	Public ReadOnly Property oWorkersComp() As Row
		Get
			LoadProperties()
			Return _oWorkersComp
		End Get
	End Property


	Private Sub LoadProperties()
		If lLoadedProperties <> True Then
			Dim dv As DataView = Me.GetDataView
			Dim oRow As DataRow

			Dim oInsType As Row

			Dim sName As String

			' Clearing first guarantees that a name absent from the table yields Nothing rather
			' than a value left from an earlier, interrupted scan.
			_oBlueCrossShield = Nothing
			_oCHAMPUS = Nothing
			_oCommercial = Nothing
			_oFECA = Nothing
			_oFedEmpProgram = Nothing
			_oGroupHealthPlan = Nothing
			_oHMO = Nothing
			_oManagedCare = Nothing
			_oMedicaid = Nothing
			_oMedicare = Nothing
			_oOther = Nothing
			_oPremera = Nothing
			_oVeteranAdminPlan = Nothing
			_oWorkersComp = Nothing

			' Iterates the underlying table rather than the view, so any sort or filter on the
			' view is ignored; if two rows carry the same name, the later one overwrites the
			' earlier. A null ID or NAME makes CInt or CStr throw.
			For Each oRow In dv.Table.Rows
				oInsType = New Row(CInt(oRow("ID")), CStr(oRow("NAME")))
				' Matching ignores case and surrounding blanks, so " Medicare " becomes "MEDICARE"
				' and fills _oMedicare; names outside the list are skipped.
				sName = CStr(oRow("NAME")).Trim.ToUpper
				If sName = "BLUE CROSS/SHIELD" Then
					_oBlueCrossShield = oInsType

				ElseIf sName = "CHAMPUS" Then
					_oCHAMPUS = oInsType

				ElseIf sName = "COMMERCIAL" Then
					_oCommercial = oInsType

				ElseIf sName = "FECA" Then
					_oFECA = oInsType

				ElseIf sName = "FED. EMP. PROGRAM" Then
					_oFedEmpProgram = oInsType

				ElseIf sName = "GROUP HEALTH PLAN" Then
					_oGroupHealthPlan = oInsType

				ElseIf sName = "HMO" Then
					_oHMO = oInsType

				ElseIf sName = "MANAGED CARE" Then
					_oManagedCare = oInsType

				ElseIf sName = "MEDICAID" Then
					_oMedicaid = oInsType

				ElseIf sName = "MEDICARE" Then
					_oMedicare = oInsType

				ElseIf sName = "OTHER" Then
					_oOther = oInsType

				ElseIf sName = "PREMERA" Then
					_oPremera = oInsType

				ElseIf sName = "VETERAN ADMIN PLAN" Then
					_oVeteranAdminPlan = oInsType

				ElseIf sName = "WORKER'S COMP" Then
					_oWorkersComp = oInsType

				End If
			Next

			' Reached only when the loop finishes, so an exception during the scan leaves the flag
			' False and the next property access rescans.
			lLoadedProperties = True
		End If
	End Sub


	Public Sub New()
		MyBase.New("INSTYPE")
	End Sub

	''' <summary>
	''' Immutable ID and name pair; NAME keeps the table's original casing but has its surrounding
	''' blanks removed.
	''' </summary>
	Public Class Row

		Private _nID As Integer
		Private _sName As String


		Public ReadOnly Property ID() As Integer
			Get
				Return _nID
			End Get
		End Property

		Public ReadOnly Property NAME() As String
			Get
				Return _sName
			End Get
		End Property


		Public Sub New(ByVal nId As Integer, ByVal sName As String)
			_nID = nId
			_sName = sName.Trim
		End Sub
	End Class

End Class
