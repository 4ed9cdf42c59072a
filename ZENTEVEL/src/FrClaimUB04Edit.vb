' Declares the state of a claim-editing form derived from bsFormRf, along with the WithEvents
' controls on it. The state covers public change-tracking flags, private claim, patient, physician
' and insurance identifiers, and data rows and data views for those records. It also holds charge
' and payment totals and the claim-level default modifier and diagnosis codes. The form's methods
' share this state through these fields, and each field holds its language default (False, 0 or
' Nothing) until it is assigned.
Partial Public Class FrClaimUB04Edit
    Inherits bsFormRf

    ''' <summary>
    ''' These two flags are Public, so code outside the form can read or set them, unlike the
    ''' private Dim fields below; both start False.
    ''' </summary>
    Public IsDataChanged2 As Boolean
    Public WarnOnDataChanged As Boolean

    Dim IsInsurFilter As Boolean
    Dim IdInsurFilter As Integer
    Dim ServiceLinesCount As Integer

    ''' <summary>
    ''' DataView fields start as Nothing, so filtering or reading either view before it is assigned
    ''' raises a NullReferenceException.
    ''' </summary>
    Dim dvTransact As DataView
    Dim dvProcedures As DataView

    Dim HaveProcedures As Boolean

    ''' <summary>
    ''' These row references also start as Nothing, and reading a column through one before it is
    ''' assigned fails in the same way.
    ''' </summary>
    Dim rwClaims As DataRow
    Dim rwPatient1 As DataRow
    Dim rwPatient2 As DataRow
    Dim rwPhys As DataRow
    Dim rwIns As DataRow

    ''' <summary>
    ''' In Visual Basic every name in a comma list takes the type at its end, so all four
    ''' identifiers are Integer and start at 0.
    ''' </summary>
    Dim IdClaim, IdPatient, IdPhysProv, IdInsur As Integer
    Dim PatientFullName As String
    Dim CanSelectPatient As Boolean

    Dim Mode As Integer
    Dim IdClaimNewTransaction As Integer

    Dim IsReadOnly As Boolean

    ''' <summary>
    ''' Decimal holds money amounts exactly in base ten and avoids the rounding drift of Double,
    ''' which keeps sums of charges and payments exact; both start at 0.
    ''' </summary>
    Dim TotalCharge, Paid As Decimal
    Dim IsRoundMinutes2Up As Boolean


    Dim nFeeRate As Decimal

    'claim level modifiers
    Dim nDefaultModifier1A, nDefaultModifier1B, nDefaultModifier1C As Integer

    'last patient diagnose codes
    Dim nLastPatientDiagnosis1, nLastPatientDiagnosis2, nLastPatientDiagnosis3, nLastPatientDiagnosis4, nLastPatientDiagnosis5, nLastPatientDiagnosis6 As Integer

    Dim IsNotBill As Boolean
    Dim IsDataChanged As Boolean
    ''' <summary>
    ''' WithEvents lets methods attach to this control's events through a Handles clause, and
    ''' assigning a new instance to the field moves those handlers to it.
    ''' </summary>
    Friend WithEvents CmBillType As ZENTEVEL.spCmbBillType
    Friend WithEvents CmAdmissionHR As ZENTEVEL.spCmbAdmissionHR
    Friend WithEvents CmAdmissionTypes As ZENTEVEL.spCmbAdmissionTypes
    Friend WithEvents BsLabel8 As ZENTEVEL.BsLabel
    Friend WithEvents CmProvider As ZENTEVEL.spCmbProvider2
    Friend WithEvents BsLabel9 As ZENTEVEL.BsLabel
    Friend WithEvents LbInsurance As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel10 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel14 As ZENTEVEL.BsLabel
    Friend WithEvents CmDiagnos6 As ZENTEVEL.vsCmDiagnos


    Dim PatDef As arPatDefaults.drPatDefault 'Patient defaults


#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' IContainer disposes every component added to it when it is itself disposed, so components
    ''' registered here are released together with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents BsLabel7 As ZENTEVEL.BsLabel
    Friend WithEvents TxLocDate As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxTotalBalanceDue As ZENTEVEL.bsTextbox
    Friend WithEvents LbTotalBalanceDue As ZENTEVEL.BsLabel
    Friend WithEvents LbFloatCoPay As ZENTEVEL.BsLabel
    Friend WithEvents TxTransDate1 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxTransDate2 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxTransDate3 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxTransDate4 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxTransDate5 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents TxTransDate6 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents BsLabel22 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel23 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel24 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel25 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel26 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel27 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel28 As ZENTEVEL.BsLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CmPrincipalProc As ZENTEVEL.vsCmProcCode
    Friend WithEvents BsLabel29 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel30 As ZENTEVEL.BsLabel
    Friend WithEvents TxPrincipalProcDate As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents BsLabel31 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel32 As ZENTEVEL.BsLabel
    Friend WithEvents TxOtherProc1 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents BsLabel33 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel34 As ZENTEVEL.BsLabel
    Friend WithEvents CmOtherProc1 As ZENTEVEL.vsCmProcCode
    Friend WithEvents TxOtherProc4 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents CmOtherProc4 As ZENTEVEL.vsCmProcCode
    Friend WithEvents BsLabel35 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel36 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel37 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel38 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel39 As ZENTEVEL.BsLabel
    Friend WithEvents TxOtherProc2 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents CmOtherProc2 As ZENTEVEL.vsCmProcCode
    Friend WithEvents BsLabel40 As ZENTEVEL.BsLabel
    Friend WithEvents TxOtherProc3 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents CmOtherProc3 As ZENTEVEL.vsCmProcCode
    Friend WithEvents BsLabel41 As ZENTEVEL.BsLabel
    Friend WithEvents TxOtherProc5 As ZENTEVEL.bsMask.bsDateTextBox
    Friend WithEvents CmOtherProc5 As ZENTEVEL.vsCmProcCode
    Friend WithEvents SpBox5 As ZENTEVEL.spBox
    Friend WithEvents SpBox6 As ZENTEVEL.spBox
    Friend WithEvents SpBox7 As ZENTEVEL.spBox
    Friend WithEvents BsLabel42 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel43 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel44 As ZENTEVEL.BsLabel
    Friend WithEvents CmPatResonDiagnos2 As ZENTEVEL.vsCmDiagnos
    Friend WithEvents CmPatResonDiagnos3 As ZENTEVEL.vsCmDiagnos
    Friend WithEvents SpBox8 As ZENTEVEL.spBox
    Friend WithEvents SpBox9 As ZENTEVEL.spBox
    Friend WithEvents BsLabel46 As ZENTEVEL.BsLabel
    Friend WithEvents BsLabel47 As ZENTEVEL.BsLabel
    Friend WithEvents CmInsurance As ZENTEVEL.spCmbClaimInsurances
#End Region

End Class
