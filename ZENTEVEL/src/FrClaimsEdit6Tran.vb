' Declares the fields of a form derived from bsFormRf and contains no methods. The state fields
' are a public WarnOnDataChanged flag, private mode and change-tracking values, a dp6ServLines
' reference, six Decimal amounts with six matching Boolean flags, and a few counters and lists.
' The controls are date-range boxes, a two-digit grid of checkboxes, diagnosis combos and modifier
' combos. Every control is declared WithEvents, so any method of the class can handle its events
' with a Handles clause.
Partial Public Class FrClaimsEdit6Tran
    Inherits bsFormRf
    ''' <summary>
    ''' The only Public field, so code outside the form can set it. Like the other Boolean fields,
    ''' it is False until assigned.
    ''' </summary>
    Public WarnOnDataChanged As Boolean
    Private Mode As Int32
    Private IsDataChanged As Boolean
    Private Dp As dp6ServLines
    ''' <summary>
    ''' ProcDollars1 to ProcDollars6 share their numeric suffix with ProcIsDollars1 to
    ''' ProcIsDollars6 below. Each Decimal starts at 0 until assigned.
    ''' </summary>
    Private ProcDollars1 As Decimal
    Private ProcDollars2 As Decimal
    Private ProcDollars3 As Decimal
    Private ProcDollars4 As Decimal
    Private ProcDollars5 As Decimal
    Private ProcDollars6 As Decimal

    ''' <summary>
    ''' One Boolean per ProcDollars field, numbered the same way. Each is False when the form
    ''' instance is created.
    ''' </summary>
    Private ProcIsDollars1 As Boolean
    Private ProcIsDollars2 As Boolean
    Private ProcIsDollars3 As Boolean
    Private ProcIsDollars4 As Boolean
    Private ProcIsDollars5 As Boolean
    Private ProcIsDollars6 As Boolean

    ''' <summary>
    ''' Int32 field that holds 0 until code assigns it.
    ''' </summary>
    Private NoDiagCod As Int32

    Friend WithEvents BsLabel16 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel17 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel18 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel19 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel20 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel21 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel22 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel23 As ZENTEVEL.BsLabel
    ''' <summary>
    ''' Date boxes come in From/To pairs numbered 2 through 6. Each pair is declared next to a
    ''' BsLabel.
    ''' </summary>
    Friend WithEvents TxDateTo2 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxDateFrom2 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents BsLabel24 As ZENTEVEL.BsLabel
    Friend WithEvents TxDateTo3 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxDateFrom3 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents BsLabel25 As ZENTEVEL.BsLabel
    Friend WithEvents TxDateTo4 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxDateFrom4 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents BsLabel26 As ZENTEVEL.BsLabel
    Friend WithEvents TxDateTo5 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxDateFrom5 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents BsLabel27 As ZENTEVEL.BsLabel
    Friend WithEvents TxDateTo6 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxDateFrom6 As ZENTEVEL.bsMask.bsDateTextBox

    ''' <summary>
    ''' MaxTrans and the two Boolean fields after it start at 0 and False.
    ''' </summary>
    Private MaxTrans As Int32
    Private IsNewDiagnose As Boolean
    ''' <summary>
    ''' The only field created in its declaration, so it is never Nothing unless code reassigns it.
    ''' ArrayList is untyped, so its items come back as Object and must be cast when read.
    ''' </summary>
    Private DefDiagnosisList As New ArrayList
    Private IsPushProc As Boolean

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Checkbox names are Ch followed by two digits, and in each name shown here both digits fall
    ''' between 1 and 6.
    ''' </summary>
    Friend WithEvents Ch66 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch65 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch56 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch55 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch46 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch45 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch36 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch35 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch26 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch25 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch16 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch15 As System.Windows.Forms.CheckBox
    Friend WithEvents BsLabel14 As ZENTEVEL.BsLabel
    ''' <summary>
    ''' CmDiagnos5 and CmDiagnos6 are vsCmDiagnos combos. Each is declared right after its own
    ''' BsLabel.
    ''' </summary>
    Friend WithEvents CmDiagnos5 As ZENTEVEL.vsCmDiagnos
    Friend WithEvents BsLabel15 As ZENTEVEL.BsLabel
    Friend WithEvents CmDiagnos6 As ZENTEVEL.vsCmDiagnos
    ''' <summary>
    ''' Twelve spCmbModifier combos are declared, a C and a D variant for each number 1 through 6.
    ''' The number matches the suffix used by the ProcDollars and date fields.
    ''' </summary>
    Friend WithEvents CmModif6C As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif5C As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif4C As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif3C As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif2C As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif6D As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif5D As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif4D As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif3D As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif2D As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif1D As ZENTEVEL.spCmbModifier
    Friend WithEvents CmModif1C As ZENTEVEL.spCmbModifier
    ''' <summary>
    ''' The rest of the checkbox grid continues with the same two-digit naming as the block above.
    ''' </summary>
    Friend WithEvents Ch11 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch12 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch13 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch14 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch24 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch23 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch22 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch21 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch34 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch33 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch32 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch31 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch44 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch43 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch42 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch41 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch54 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch53 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch52 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch51 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch64 As System.Windows.Forms.CheckBox
    Friend WithEvents Ch63 As System.Windows.Forms.CheckBox
End Class
