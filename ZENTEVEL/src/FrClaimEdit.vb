' Declares the state and controls of FrClaimEdit, a form derived from bsFormRf that edits one
' claim. It keeps the claim's related data rows, its integer keys, money totals, billing defaults,
' the patient's recent diagnoses and sites, and change flags. The WithEvents controls include
' provider, insurance, facility, state and condition pickers, date boxes, a service-line grid with
' many table styles, and buttons for save, cancel, add, edit, delete, payments and printing.
Partial Public Class FrClaimEdit
    Inherits bsFormRf

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Public, so code outside the form can read or set it, unlike the private IsDataChanged.
    ''' </summary>
    Public IsDataChanged2 As Boolean
    ''' <summary>
    ''' Public as well, so a caller can set it.
    ''' </summary>
    Public WarnOnDataChanged As Boolean

    Private ServiceLinesCount As Integer

    'main data
    Private dvTransact As DataView
    ''' <summary>
    ''' A single Dim-style statement gives each of these names its own DataRow field, and each
    ''' starts as Nothing until assigned.
    ''' </summary>
    Private rwClaims, rwPatient1, rwPatient2, rwPriIns, rwPhys, rwIns As DataRow
    Private rwInsur, rwFacility, rwServPl As DataRow
    ''' <summary>
    ''' Integer keys start at 0 when the form is built.
    ''' </summary>
    Private IdClaim, IdPatient, IdPhysProv As Integer
    Private PatientFullName As String
    Private CanSelectPatient As Boolean

    Private Mode As Integer
    Private IdClaimNewTransaction As Integer
    Private IsReadOnly As Boolean

    ''' <summary>
    ''' Decimal keeps currency sums exact in base ten, which Double would not.
    ''' </summary>
    Private TotalCharge As Decimal
    Private Paid As Decimal

    ''' <summary>
    ''' Four separate default modifier values, all Integer and all starting at 0.
    ''' </summary>
    Private nDefaultModifier1A, nDefaultModifier1B, nDefaultModifier1C, nDefaultModifier1D As Integer
    Private IsRoundMinutes2Up As Boolean
    ''' <summary>
    ''' Decimal, like the money totals.
    ''' </summary>
    Private nFeeRate As Decimal
    Private nPlaceOfService As Integer
    Private nTypeOfService As Integer
    Private IsCheckDiagnosesNo As Boolean
    Private NoDiagCod As Integer
    ''' <summary>
    ''' Six diagnosis values are split over three declarations, two per line.
    ''' </summary>
    Private nLastPatientDiagnosis1, nLastPatientDiagnosis2 As Integer
    Private nLastPatientDiagnosis3, nLastPatientDiagnosis4 As Integer
    Private nLastPatientDiagnosis5, nLastPatientDiagnosis6 As Integer
    ''' <summary>
    ''' Four site strings follow the diagnosis fields; each is Nothing until set.
    ''' </summary>
    Private LastPatientSite1 As String
    Private LastPatientSite2 As String
    Private LastPatientSite3 As String
    Private LastPatientSite4 As String

    Private IsNotBill As Boolean
    'no bill if claim has been already sent to insurance, or has DepReceipt
    'or claim overall balance is 0
    Private IsDataChanged As Boolean
    ''' <summary>
    ''' The type is the drPatDefault member nested in arPatDefaults.
    ''' </summary>
    Private PatDef As arPatDefaults.drPatDefault

    ''' <summary>
    ''' ArrayList holds untyped Object items, so readers must cast each element.
    ''' </summary>
    Private Medicaid_Lab_Params As ArrayList
    ''' <summary>
    ''' The field shares its name with the ToolTip type; inside the class the bare name ToolTip
    ''' means this field.
    ''' </summary>
    Private ToolTip As ToolTip
    ''' <summary>
    ''' WithEvents lets methods handle this style's events with Handles clauses.
    ''' </summary>
    Friend WithEvents DataGridTableStyle10 As DataGridTableStyle
    Friend WithEvents DataGridTableStyle11 As DataGridTableStyle
    Friend WithEvents DataGridTableStyle12 As DataGridTableStyle
    Friend WithEvents DataGridTableStyle13 As DataGridTableStyle
    ''' <summary>
    ''' Typed with the full ZENTEVEL.bsMask namespace, like the other date boxes.
    ''' </summary>
    Friend WithEvents TxAcuteMan As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents LbAcuteMan As BsLabel
    Friend WithEvents DataGridTableStyle14 As DataGridTableStyle
    Friend WithEvents DataGridTableStyle15 As DataGridTableStyle
    Friend WithEvents DataGridTableStyle16 As DataGridTableStyle
    Friend WithEvents ChNotBill As CheckBox
    Friend WithEvents DataGridTableStyle17 As DataGridTableStyle
    Friend WithEvents DataGridTableStyle18 As DataGridTableStyle
    Friend WithEvents DataGridTableStyle19 As DataGridTableStyle
    ''' <summary>
    ''' CmReferring, CmSupervising and CmOrdProv all use the same spCmbReferring combo type.
    ''' </summary>
    Friend WithEvents CmReferring As spCmbReferring
    Friend WithEvents BsLabel9 As BsLabel
    Friend WithEvents BsLabel10 As BsLabel
    Friend WithEvents CmSupervising As spCmbReferring
    Friend WithEvents BsLabel11 As BsLabel
    ''' <summary>
    ''' BtZentevel is a different button type from the bs-prefixed buttons declared further down.
    ''' </summary>
    Friend WithEvents BtMedicaid As BtZentevel
    Friend WithEvents Tx10d As bsTextbox
    Friend WithEvents BsLabel12 As BsLabel
    Friend WithEvents BsLabel13 As BsLabel
    Friend WithEvents TxBox19 As bsTextbox
    Friend WithEvents BsLabel14 As BsLabel
    Private IdProviderOnLoad As Integer
    ''' <summary>
    ''' From here on, the framework types are written with the full System.Windows.Forms namespace.
    ''' </summary>
    Friend WithEvents DataGridTableStyle20 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents BsLabel1 As BsLabel
    Friend WithEvents ChXRays As System.Windows.Forms.CheckBox
    Friend WithEvents CmCondition As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridTableStyle21 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle22 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle23 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle24 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle25 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle26 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle27 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle28 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle29 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle30 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle31 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle32 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle33 As System.Windows.Forms.DataGridTableStyle
    ''' <summary>
    ''' Field and type share the name BtPrint.
    ''' </summary>
    Friend WithEvents BtPrint As BtPrint
    Friend WithEvents DataGridTableStyle34 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle35 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle36 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle37 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle38 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle39 As System.Windows.Forms.DataGridTableStyle
    ''' <summary>
    ''' The claim's insurance is picked with spCmbClaimInsurances, a different combo type from the
    ''' provider pickers.
    ''' </summary>
    Friend WithEvents CmInsurance As spCmbClaimInsurances
    Friend WithEvents DataGridTableStyle40 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle41 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle42 As System.Windows.Forms.DataGridTableStyle

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

    Friend WithEvents CmOrdProv As spCmbReferring
    Friend WithEvents BsLabel7 As BsLabel
    Friend WithEvents TxLocDate As ZENTEVEL.bsMask.bsDateTextBox
    ''' <summary>
    ''' The total balance due appears in a bsTextbox, shown next to the LbTotalBalanceDue label.
    ''' </summary>
    Friend WithEvents TxTotalBalanceDue As bsTextbox
    Friend WithEvents LbTotalBalanceDue As BsLabel
    Friend WithEvents LbCredit As BsLabel
    Friend WithEvents BtRepProc As bsBtRepProc
    Friend WithEvents TxFileDate As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents BsLabel4 As BsLabel
    Friend WithEvents BtPaynAdj As bsBtPaynAdj
    Friend WithEvents LbService As System.Windows.Forms.Label
    Friend WithEvents LbAnesthesia As System.Windows.Forms.Label
    ''' <summary>
    ''' The field BtSaveAdd uses the type bsBtSaveAdj; the two names differ.
    ''' </summary>
    Friend WithEvents BtSaveAdd As bsBtSaveAdj
    Friend WithEvents BtCancel As bsBtCancel
    Friend WithEvents BtSave As bsBtSave
    ''' <summary>
    ''' Grid1 is a bsDataGrid, the grid the many DataGridTableStyle fields above are meant for.
    ''' </summary>
    Friend WithEvents Grid1 As bsDataGrid
    Friend WithEvents BtEdit As bsBtEdit
    Friend WithEvents BtDelete As bsBtDelete
    Friend WithEvents BtAdd As bsBtAdd
    Friend WithEvents CmState As spCmbStates
    Friend WithEvents BsLabel3 As BsLabel
    Friend WithEvents CmFacility As spCmbFacility
    Friend WithEvents CmClaimsCondition As spCmbClaimsConditions
    ''' <summary>
    ''' The first-date box uses the same bsDateTextBox type as TxLocDate and TxFileDate.
    ''' </summary>
    Friend WithEvents TxFirstDate As ZENTEVEL.bsMask.bsDateTextBox
End Class
