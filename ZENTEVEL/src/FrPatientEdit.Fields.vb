' Declares the fields of one part of a partial form class that inherits bsFormRf: DataTable,
' DataRow and DataView references, Boolean flags, DateTime and Decimal values, and WithEvents
' control fields. Because the class is partial, every field here belongs to the one class and is
' visible to all its parts. These fields hold the state that the class's methods read and write
' across calls instead of passing it as arguments. No statements run here, and every field without
' an initializer starts at its type's default value.
Imports ZENTEVEL.ManInsurance
Imports System.Security.Cryptography
Imports ZENTEVEL.Utils

Partial Public Class FrPatientEdit
    Inherits ZENTEVEL.bsFormRf

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Public, so code outside the class can read or set this flag directly; like every Boolean
    ''' field here, it starts False.
    ''' </summary>
    Public IsDataChanged2 As Boolean
    ''' <summary>
    ''' A reference field with no initializer, so it is Nothing until assigned, and using it before
    ''' then throws NullReferenceException.
    ''' </summary>
    Public dvDocs As System.Data.DataView
    ''' <summary>
    ''' Public Integer that starts at 0, the Integer default, until some code assigns it.
    ''' </summary>
    Public IdPatient As Integer
    ''' <summary>
    ''' These table and row fields are Private and start as Nothing. A DataRow field holds a
    ''' reference to a row object, so edits made through it change that row in its table rather than
    ''' a separate copy.
    ''' </summary>
    Private tbInsurance As System.Data.DataTable
    Private rwPrimaryInsurance As System.Data.DataRow
    Private rwSecondaryInsurance As System.Data.DataRow
    Private tbClosedClaims As System.Data.DataTable
    ''' <summary>
    ''' Public, so callers can pass rows in or read them back; both start as Nothing.
    ''' </summary>
    Public rwPatient1 As System.Data.DataRow
    Public rwPatient2 As System.Data.DataRow
    Private NewPan As Integer
    Private lNewPan As Boolean
    Private lCopy As Boolean
    Private IsDataChanged As Boolean
    Private PatDef As arPatDefaults.drPatDefault
    Private IsLoadedTabSummary As Boolean
    ''' <summary>
    ''' The only field here with an initializer. It runs during construction, right after the base
    ''' constructor call, so this ToolTip exists before any method of the instance uses it.
    ''' </summary>
    Private ToolTip As New System.Windows.Forms.ToolTip
    ''' <summary>
    ''' DateTime is a value type, so these four fields can never be Nothing; until assigned they
    ''' hold DateTime.MinValue.
    ''' </summary>
    Private RecallDate As DateTime
    Private LocDate As DateTime
    Private LastSeen As DateTime
    Private CurIllness As DateTime
    Private IsInsTableChanged As Boolean
    ''' <summary>
    ''' An enum field that defaults to 0, which is DialogResult.None, until assigned.
    ''' </summary>
    Private dr As System.Windows.Forms.DialogResult
    Private IsPatSave As Boolean
    ''' <summary>
    ''' Decimal keeps base-10 values exactly, so for example 0.1D + 0.2D equals exactly 0.3D, unlike
    ''' the Double result.
    ''' </summary>
    Private CoPay As Decimal
    ''' <summary>
    ''' WithEvents lets methods bind to this object's events through Handles clauses. Assigning a
    ''' new object to such a field moves those handlers from the old object to the new one.
    ''' </summary>
    Friend WithEvents DataGridTableStyle4 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle5 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle6 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle7 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle8 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle9 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents btAddIns As bsBtAdd
    Friend WithEvents DataGridTableStyle10 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle11 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle12 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle13 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle14 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle15 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents TxGrMidName As bsTextbox
    Friend WithEvents LbGrMn As BsLabel
    Friend WithEvents DataGridTableStyle16 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle17 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle18 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle19 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle20 As System.Windows.Forms.DataGridTableStyle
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
    Friend WithEvents DataGridTableStyle34 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle35 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle36 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle37 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle38 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle39 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle40 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle41 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle42 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle43 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle44 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle45 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle46 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle47 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle48 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle49 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle50 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle51 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle52 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents BtPrintDoc As BtPrint
    Friend WithEvents DataGridTableStyle53 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle54 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle55 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle56 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle57 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle58 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents BtCheckAll As BtReProcess
    Friend WithEvents DataGridTableStyle59 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle60 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle61 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle62 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle63 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle64 As System.Windows.Forms.DataGridTableStyle
    ''' <summary>
    ''' A second field of the same BtPrint type as BtPrintDoc. Each field holds its own instance, so
    ''' a Handles clause naming one does not fire for events of the other.
    ''' </summary>
    Friend WithEvents BtPrintNote As BtPrint
    Friend WithEvents DataGridTableStyle65 As System.Windows.Forms.DataGridTableStyle
    ''' <summary>
    ''' Private, so only code inside the class can set or read it; it starts as Nothing.
    ''' </summary>
    Private sErrorMessage As String

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Private Integer that starts at 0 until assigned.
    ''' </summary>
    Private FormMode As Integer
    ''' <summary>
    ''' Public, so callers can switch this flag on from outside before the form is used; it starts
    ''' False.
    ''' </summary>
    Public WarnOnDataChanged As Boolean

#End Region
End Class
