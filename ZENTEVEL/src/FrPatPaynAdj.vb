' Holds the disposal logic and the field declarations for one partial piece of a
' designer-generated form built on bsFormRf. The fields are grid table styles, a label, a card
' button, and private state for two DataView-backed grids with their running decimal totals. They
' also keep the current patient id and name, the selected rows, and the saved choices used between
' edits. Option Strict Off lets code in this file use late binding and implicit narrowing
' conversions without compile errors.
Option Strict Off
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Math
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrPatPaynAdj
    Inherits bsFormRf

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base class release its own resources even if disposing the
        ' component container throws.
        Try
            ' disposing is False when called from a finalizer, so managed components are left
            ' alone then, and components stays Nothing unless the designer added container-hosted
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    ''' <summary>
    ''' WithEvents lets methods in any part of this partial class attach handlers to these styles
    ''' with Handles clauses.
    ''' </summary>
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
    Friend WithEvents LbEPayment As ZENTEVEL.BsLabel
    Friend WithEvents DataGridTableStyle53 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle54 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle55 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle56 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle57 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle58 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle59 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle60 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle61 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle62 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle63 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle64 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents BtCreditCard As ZENTEVEL.bsBtCreditCard

    ''' <summary>
    ''' Starts at 0 until assigned, as every Integer field here does.
    ''' </summary>
    Private IdPatient As Integer
    Private PatientFullName As String  'patient complete name ('LastName FirstName MI Title')

    ''' <summary>
    ''' An Integer rather than an enum, so any valid mode values come from the code that sets and
    ''' reads it.
    ''' </summary>
    Private FormMode As Integer

    Private PatDef As arPatDefaults.drPatDefault

    ''' <summary>
    ''' Paired with IsGrid1Filled, which starts False, so code can tell an unloaded grid from an
    ''' empty one.
    ''' </summary>
    Private dvGrid1Claims As DataView
    Private IsGrid1Filled As Boolean
    ''' <summary>
    ''' Decimal keeps money sums exact, where Double would carry binary rounding error.
    ''' </summary>
    Private Grid1PatPortion As Decimal

    Private dvGrid2PaynAdj As DataView
    ''' <summary>
    ''' These four Grid2 totals start at 0, so any sum built from them before the grid is filled
    ''' yields 0 rather than an error.
    ''' </summary>
    Private Grid2TotalCharge As Decimal
    Private Grid2PatPortion As Decimal
    Private Grid2Paid As Decimal
    Private Grid2Balance As Decimal
    Private IsGrid2Filled As Boolean
    ''' <summary>
    ''' These row references are Nothing until a row is picked, so code reading them must handle
    ''' Nothing.
    ''' </summary>
    Private rwClaim As DataRow
    Private rwPaynAdj As DataRow
    Private rwResult As DataRow
    Private nTotalCharge As Decimal
    Private nPrevTypeValue As Integer
    ''' <summary>
    ''' Six numbered id fields and six numbered charge fields are separate scalars rather than
    ''' arrays, so code must reach each one by its own name.
    ''' </summary>
    Private nIdTran1 As Integer
    Private nIdTran2 As Integer
    Private nIdTran3 As Integer
    Private nIdTran4 As Integer
    Private nIdTran5 As Integer
    Private nIdTran6 As Integer
    Private Charge1 As Decimal
    Private Charge2 As Decimal
    Private Charge3 As Decimal
    Private Charge4 As Decimal
    Private Charge5 As Decimal
    Private Charge6 As Decimal
    Private FAmountValue As Decimal
    Private FTransactionValue As String
    Private ClaimBalance As ClaimBalance
    Private Balance As Decimal
    Private PatPort As Decimal
    'for selections  in CmPayer, CmTran, CmPmtType
    Private SaveAdjPrevPnbType2 As Integer
    ''' <summary>
    ''' Holds Date.MinValue until first assigned.
    ''' </summary>
    Private SaveAdjPnbDate As Date
    Private Checks As arChecks 'Checks of the patient (Unapplied)  = Selected Checks (in Pmt1 or in Pay2)

    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Private NotBillPat As Boolean
End Class
