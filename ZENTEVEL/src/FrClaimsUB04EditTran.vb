Option Strict Off
Option Explicit On

Public Class FrClaimsUB04EditTran
	Inherits ZENTEVEL.bsFormEdit
	' data members
	Private rwTransact As DataRowView
	Private Mode As Integer
	Private nFeeRate As Decimal
	Private ProcDollars As Decimal = 0
	Private ProcIsDollars As Boolean = False
    Private IdPriorAutOld As Integer = 0
	Private Dp As dp6ServLines

    ' constructor
    Public Sub New(ByRef rw As DataRowView, ByVal nRate As Decimal, ByVal nMode As Integer, ByRef oDp As dp6ServLines)
        MyBase.New()

        Me.Cursor = Cursors.WaitCursor

        ' sets default data
        nFeeRate = nRate
        ' These fields are set before FormNew runs, because FormNew reads them.
        rwTransact = rw
        Mode = nMode
        Dp = oDp

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

	Private Sub FormNew()
        ' reload data
        CmUBRev.ReloadData()
        CmHPPS.ReloadData()
        CmModif1.ReloadData()
        CmModif2.ReloadData()
        CmModif3.ReloadData()

		Select Case Mode
			Case Main.C_NEW
				Me.Text = "Edit New Transaction Data"
			Case Else
                Me.Text = "Edit Transaction Data"
        End Select

        ' sets data
        TxDateFrom.Value = rwTransact("SERVFROM")
        CmDiagnos1.Value = rwTransact("IDDIAGNOS")
        CmDiagnos2.Value = rwTransact("IDDIAGNOS2")
        CmDiagnos3.Value = rwTransact("IDDIAGNOS3")
        CmDiagnos4.Value = rwTransact("IDDIAGNOS4")
        CmUBRev.Value = rwTransact("IDUBREV")
        CmHPPS.Value = rwTransact("IDUBCODE")
        CmModif1.Value = rwTransact("IDMODIF1")
        CmModif2.Value = rwTransact("IDMODIF2")
        CmModif3.Value = rwTransact("IDMODIF3")
        TxUnitsOrDays.Value = rwTransact("UNITSDAYS")
        TxUnitsDlr.Value = rwTransact("UNITSCHARG")

		' Cleared after the values above are loaded, so loading does not count as an edit.
		IsDataChanged = False		' if set to true prompts on exit
		WarnOnDataChanged = True
		IsLoaded = True		' so saving does run update
		' sets controls' readonly status
		SetControls()
	End Sub

	Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
		' Ends the wait cursor set in the constructor.
		Me.Cursor = Cursors.Default
		Me.TxDateFrom.Focus()
    End Sub

    Private Sub SetControls()
        'WE DON'T WANT TO DISABLE TXUNITSOR DAYS
    End Sub

	Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
		' on close don't do anything - return Canceled as a result
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		' The row is written only on save, so cancelling leaves it as it was.
		Me.Close()
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' validate data
        If Not ValidateData() Then Exit Sub

        ' save changes
        rwTransact("SERVFROM") = TxDateFrom.Value
        rwTransact("IDDIAGNOS") = CmDiagnos1.Value
        rwTransact("IDDIAGNOS2") = CmDiagnos2.Value
        rwTransact("IDDIAGNOS3") = CmDiagnos3.Value
        rwTransact("IDDIAGNOS4") = CmDiagnos4.Value
        rwTransact("IDMODIF1") = CmModif1.Value
        rwTransact("IDMODIF2") = CmModif2.Value
        rwTransact("IDMODIF3") = CmModif3.Value
        rwTransact("IDUBCODE") = CmHPPS.Value
        rwTransact("IDUBREV") = CmUBRev.Value
        rwTransact("UNITSCHARG") = TxUnitsDlr.Value
        rwTransact("UNITSDAYS") = TxUnitsOrDays.Value

        ' then sets return value and closes form
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' Cleared before Close so a saved dialog does not prompt about unsaved changes.
        Me.IsDataChanged = False
        Me.Close()
    End Sub

    Private Sub RbPatResp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetControls()
    End Sub

    ''' <summary>
    ''' Changing units always recomputes the charge.
    ''' </summary>
    Private Sub TxUnitsOrDays_ValueChanged() Handles TxUnitsOrDays.ValueChanged
        CalculateChargeFields()
    End Sub

    Private Sub CmXX_ValueChanged()
        CalculateUnitsOrDays()
        CalculateChargeFields()
        SetControls()
    End Sub

    ' Calculates units or days based on modifiers
    Private Sub CalculateUnitsOrDays()
        Dim nUnits As Integer = 0
        Dim rw As DataRow
        ' Reset so the charge falls back to nFeeRate unless dollars are set again.
        ProcDollars = 0
        ProcIsDollars = False

        ' fetch modifier record and adjust units
        If CmModif1.Value > 0 Then
            rw = DM.Modifier.GetRowById2(CmModif1.Value)
            nUnits = nUnits + CInt(rw("UNITADJ"))
        End If
        ' fetch modifier record and adjust units
        If CmModif2.Value > 0 Then
            rw = DM.Modifier.GetRowById2(CmModif2.Value)
            nUnits = nUnits + CInt(rw("UNITADJ"))
        End If
        ' fetch modifier record and adjust units
        If CmModif3.Value > 0 Then
            rw = DM.Modifier.GetRowById2(CmModif3.Value)
            nUnits = nUnits + CInt(rw("UNITADJ"))
        End If

        ' sets calculated value
        TxUnitsOrDays.Value = nUnits

    End Sub

    ' calculates charged value
    Private Sub CalculateChargeFields()
        ' calculates charged value
        If (ProcIsDollars) Then
            TxUnitsDlr.Value = TxUnitsOrDays.Value * ProcDollars
        Else
            TxUnitsDlr.Value = TxUnitsOrDays.Value * nFeeRate
        End If
    End Sub

    ' validates data
    Private Function ValidateData() As Boolean
        Dim sFields As String = ""

        ' basic dates - skip date to since obsolete

        If TxDateFrom.Value = #12/30/1899# Then
            AddErrorField(sFields, "Date of Service")
        End If
        ' At least one of the first four diagnoses must be set, and 0 means none chosen.
        If CmDiagnos1.Value = 0 AndAlso CmDiagnos2.Value = 0 AndAlso CmDiagnos3.Value = 0 AndAlso CmDiagnos4.Value = 0 Then
            AddErrorField(sFields, "Diagnosis")
        End If

        ' see if all fields are provided
        If sFields.Length > 0 Then
            MessageBox.Show("You left following fields empty: " + sFields + "." + vbCr + _
             " Please fill them in before saving patient data.", Main.C_MED, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Joins names as "Date of Service, Diagnosis". Only names after the first are trimmed.
    ''' </summary>
    Private Sub AddErrorField(ByRef sMessage As String, ByRef sAdd As String)
        If sMessage.Length = 0 Then
            sMessage = sAdd
        Else
            sMessage = sMessage + ", " + sAdd.Trim
        End If
    End Sub

End Class
