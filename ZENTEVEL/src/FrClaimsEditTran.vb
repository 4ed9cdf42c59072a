' Edits one claim service line held in a DataRowView and writes the edits back only when Save
' passes validation. FormNew copies the row's columns and the prior authorization from the
' dp6ServLines object into the controls. Edits to the procedure or modifiers recompute units and
' then the charge, using the procedure's own dollar price or else the fee rate. BtSave_Click runs
' ValidateData, writes every field back into the row, and stores a newly chosen prior
' authorization. The form loads and saves through the shared DM object and the dp6ServLines passed
' to the constructor.
Imports ZENTEVEL.bsMask

Public Class FrClaimsEditTran
    Inherits bsFormEdit

    ''' <summary>
    ''' The caller's row: read only in FormNew and written only in BtSave_Click, so a cancelled
    ''' dialog leaves it unchanged.
    ''' </summary>
    Private rwTransact As DataRowView
    Private Mode As Integer
    ''' <summary>
    ''' Charge per unit, used only when the selected procedure has no dollar price of its own.
    ''' </summary>
    Private nFeeRate As Decimal
    ''' <summary>
    ''' ProcDollars and ProcIsDollars are set by CalculateUnitsOrDays and read by
    ''' CalculateChargeFields, so the units step must run before the charge step.
    ''' </summary>
    Private ProcDollars As Decimal = 0
    Private ProcIsDollars As Boolean = False
    Private Dp As dp6ServLines
    ''' <summary>
    ''' Prior authorization id at load time, so Save stores a new one only when the user actually
    ''' changed it.
    ''' </summary>
    Private IdPriorAutOld As Integer = 0
    Private NoDiagCod As Integer

    Public Sub New(ByRef rw As DataRowView, ByVal nRate As Decimal, ByVal nMode As Integer, _
        ByRef oDp As dp6ServLines)
        MyBase.New()
        ' The wait cursor stays on until Form_Shown sets it back to the default.
        Me.Cursor = Cursors.WaitCursor

        nFeeRate = nRate
        rwTransact = rw
        Mode = nMode
        Dp = oDp

        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        CmModif1.ReloadData()
        CmModif2.ReloadData()
        CmModif3.ReloadData()
        CmModif4.ReloadData()
        CmServPl.ReloadData()
        CmServTp.ReloadData()

        ' Mode also picks the first focused control in Form_Shown.
        Select Case Mode
            Case C_NEW
                Me.Text = "Edit New Transaction Data"
            Case Else
                Me.Text = "Edit Transaction Data"
        End Select

        FillTxText(TxCOB, rwTransact("COB"))
        FillTxText(TxEMG, rwTransact("EMG"))
        FillTxText(TxFamilyPlan, rwTransact("FAMILYPLAN"))
        ' TxDateFrom_ValueChanged copies this value into TxDateTo, so SERVTO must be loaded after
        ' SERVFROM or the stored end date would be lost.
        TxDateFrom.Value = rwTransact("SERVFROM")
        TxDateTo.Value = rwTransact("SERVTO")
        CmDiagnos1.Value = rwTransact("IDDIAGNOS")
        CmDiagnos2.Value = rwTransact("IDDIAGNOS2")
        CmDiagnos3.Value = rwTransact("IDDIAGNOS3")
        CmDiagnos4.Value = rwTransact("IDDIAGNOS4")
        CmDiagnos5.Value = rwTransact("IDDIAGNOS5")
        CmDiagnos6.Value = rwTransact("IDDIAGNOS6")
        CmPriorAut.IdPatient = Dp.IdPatient
        CmPriorAut.PatientFullName = Dp.PatientFullName
        CmPriorAut.ReLoadData()
        CmPriorAut.Value = Dp.IdPriorAut
        IdPriorAutOld = Dp.IdPriorAut

        CmModif1.Value = rwTransact("IDMODIF1")
        CmModif2.Value = rwTransact("IDMODIF2")
        CmModif3.Value = rwTransact("IDMODIF3")
        CmModif4.Value = rwTransact("IDMODIF4")
        CmProcCode.Value = rwTransact("IDPROCCODE")
        CmServPl.Value = rwTransact("IDSERVPL")
        CmServTp.Value = rwTransact("IDSERVTP")

        ' Checking a radio button here fires SetControls while IsLoaded is still False, which is
        ' why SetControls guards its procedure lookup.
        If rwTransact("PATRESPIND") Then
            RbPatResp1.Checked = True
            RbPatResp2.Checked = False
        Else
            RbPatResp1.Checked = False
            RbPatResp2.Checked = True
        End If
        TxPatRespDol.Value = rwTransact("PATRESPDOL")
        TxPatRespPer.Value = rwTransact("PATRESPPER")

        ' Sets ProcDollars and ProcIsDollars for the loaded procedure; the stored units below
        ' replace the units it computes.
        CalculateUnitsOrDays()
        TxUnitsOrDays.Value = rwTransact("UNITSDAYS")
        TxUnitsDlr.Value = rwTransact("UNITSCHARG")

        ' Setting IsLoaded only after every control is filled keeps the ValueChanged handlers from
        ' recomputing units and charges over the stored values while loading.
        IsDataChanged = false 
        WarnOnDataChanged = True
        IsLoaded = True

        SetControls()
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default

        Select Case Mode
            Case C_NEW
                TxDateFrom.Focus()
            Case Else
                CmDiagnos1.Focus()
        End Select
    End Sub

    Private Sub SetControls()
        If RbPatResp1.Checked Then
            TxPatRespDol.Enabled = True
            TxPatRespPer.Enabled = False
        Else
            TxPatRespDol.Enabled = False
            TxPatRespPer.Enabled = True
        End If

        ' Skipped during loading because the procedure combo's row may not be set yet.
        If IsLoaded Then
            If CmProcCode.rwData.IsNotBill Then
                LbIsNotBill.Visible = True
            Else
                LbIsNotBill.Visible = False
            End If
        End If
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSave.Click
        If Not ValidateData() Then
            Exit Sub
        End If

        rwTransact("COB") = TxCOB.Text
        rwTransact("EMG") = TxEMG.Text
        rwTransact("FAMILYPLAN") = TxFamilyPlan.Text
        rwTransact("SERVFROM") = TxDateFrom.Value
        rwTransact("SERVTO") = TxDateTo.Value
        rwTransact("IDDIAGNOS") = CmDiagnos1.Value
        rwTransact("IDDIAGNOS2") = CmDiagnos2.Value
        rwTransact("IDDIAGNOS3") = CmDiagnos3.Value
        rwTransact("IDDIAGNOS4") = CmDiagnos4.Value
        rwTransact("IDDIAGNOS5") = CmDiagnos5.Value
        rwTransact("IDDIAGNOS6") = CmDiagnos6.Value

        rwTransact("IDMODIF1") = CmModif1.Value
        rwTransact("IDMODIF2") = CmModif2.Value
        rwTransact("IDMODIF3") = CmModif3.Value
        rwTransact("IDMODIF4") = CmModif4.Value
        rwTransact("IDPROCCODE") = CmProcCode.Value
        rwTransact("IDSERVPL") = CmServPl.Value
        rwTransact("IDSERVTP") = CmServTp.Value
        rwTransact("UNITSCHARG") = TxUnitsDlr.Value
        ' True means a dollar amount and False means a percentage, matching which of the two
        ' fields SetControls enables.
        rwTransact("PATRESPIND") = RbPatResp1.Checked
        rwTransact("PATRESPDOL") = TxPatRespDol.Value
        rwTransact("PATRESPPER") = TxPatRespPer.Value
        rwTransact("UNITSDAYS") = TxUnitsOrDays.Value

        ' Dp always takes the current choice, but the DM save runs only for a positive id that
        ' differs from the one loaded, so clearing the choice or keeping it saves nothing through
        ' DM.
        Dp.IdPriorAut = CmPriorAut.Value
        If CmPriorAut.Value > 0 AndAlso IdPriorAutOld <> CmPriorAut.Value Then
            DM.SaveNewPriorAut(CmPriorAut.Value, Dp.IdPatient)
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' The edits are already in the row at this point, so the changed-data flag is cleared
        ' before closing.
        IsDataChanged = False

        Me.Close()
    End Sub

    Private Sub RbPatResp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbPatResp1.CheckedChanged, RbPatResp2.CheckedChanged
        SetControls()
    End Sub

    ''' <summary>
    ''' A manual unit change reprices the line without recomputing units.
    ''' </summary>
    Private Sub TxUnitsOrDays_ValueChanged() Handles TxUnitsOrDays.ValueChanged
        If IsLoaded Then
            CalculateChargeFields()
        End If
    End Sub

    ''' <summary>
    ''' A change to the procedure or any modifier resets the units to the computed value,
    ''' overwriting any units typed by hand.
    ''' </summary>
    Private Sub CmXX_ValueChanged() Handles CmProcCode.ValueChanged, CmModif1.ValueChanged, CmModif2.ValueChanged, CmModif3.ValueChanged, CmModif4.ValueChanged
        If IsLoaded Then
            CalculateUnitsOrDays()
            CalculateChargeFields()
            SetControls()
        End If
    End Sub

    Private Sub TxDateFrom_ValueChanged() Handles TxDateFrom.ValueChanged
        ' Every change to the start date resets the end date, so a multi-day range needs the end
        ' date edited last.
        TxDateTo.Value = TxDateFrom.Value
    End Sub

    ''' <summary>
    ''' Public so other code can reload the four modifier lists while the form is open.
    ''' </summary>
    Public Sub RefreshDataModifier()
        CmModif1.ReloadData(True)
        CmModif2.ReloadData(True)
        CmModif3.ReloadData(True)
        CmModif4.ReloadData(True)
    End Sub

    Private Sub CalculateUnitsOrDays()
        Dim rw As DataRow
        Dim nDollars, nUnits As Decimal
        nUnits = 0

        ProcDollars = 0
        ProcIsDollars = False

        ' Units are the procedure's UNIT plus each selected modifier's UNITADJ. For example, UNIT
        ' 2 with one modifier of UNITADJ 1 gives 3 units, and with no procedure selected the sum
        ' starts at 0.
        If CmProcCode.Value > 0 Then
            rw = DM.ProcCode.GetRowById2(CmProcCode.Value)
            If rw("ISDOLLARS") Then
                If rw("ISTAX") Then
                    ' With DOLLARS 50 and TAX 8 the price is 50 × 1.08 = 54.
                    nDollars = CDec(rw("DOLLARS")) * (1 + CDec(rw("TAX")) / 100)
                Else
                    nDollars = rw("DOLLARS")
                End If

                ProcDollars = nDollars
                ProcIsDollars = True
            End If

            nUnits += CDec(rw("UNIT"))
        End If

        If CmModif1.Value > 0 Then
            rw = DM.Modifier.GetRowById2(CmModif1.Value)
            nUnits += CInt(rw("UNITADJ"))
        End If
        If CmModif2.Value > 0 Then
            rw = DM.Modifier.GetRowById2(CmModif2.Value)
            nUnits += CInt(rw("UNITADJ"))
        End If
        If CmModif3.Value > 0 Then
            rw = DM.Modifier.GetRowById2(CmModif3.Value)
            nUnits += CInt(rw("UNITADJ"))
        End If
        If CmModif4.Value > 0 Then
            rw = DM.Modifier.GetRowById2(CmModif4.Value)
            nUnits += CInt(rw("UNITADJ"))
        End If

        TxUnitsOrDays.Value = nUnits
    End Sub

    Private Sub CalculateChargeFields()
        ' With 3 units, a dollar-priced procedure at 54 charges 162, while an unpriced one at a
        ' fee rate of 20 charges 60.
        If ProcIsDollars Then
            TxUnitsDlr.Value = TxUnitsOrDays.Value * ProcDollars
        Else
            TxUnitsDlr.Value = TxUnitsOrDays.Value * nFeeRate
        End If
    End Sub

#Region "Validations"
    Private Function ValidateData() As Boolean
        Dim sMessage As String = ""

        ' A date equal to #12/30/1899# is treated as not filled in.
        If TxDateFrom.Value = #12/30/1899# Then
            AddErrorField(sMessage, "Date of Service")
        End If
        If TxDateTo.Value = #12/30/1899# Then
            AddErrorField(sMessage, "Date of Service")
        End If

        If CmServPl.Value = 0 Then
            AddErrorField(sMessage, "Place of Service")
        End If

        ' 3/24/2006
        If CmDiagnos1.Value = 0 AndAlso CmDiagnos2.Value = 0 Then
            Dp.IsCheckDiagNo = False
            If CmDiagnos3.Value = 0 AndAlso CmDiagnos4.Value = 0 AndAlso CmDiagnos5.Value = 0 AndAlso CmDiagnos6.Value = 0 Then
                AddErrorField(sMessage, "Diagnosis")
            End If
        End If

        If CmProcCode.Value = 0 Then
            AddErrorField(sMessage, "Procedure")
        End If

        ' All missing labels are reported in one message, and nothing is saved.
        If sMessage.Length > 0 Then
            MessageBox.Show("You left following fields empty: " + sMessage + "." & vbCr & " Please fill them in before saving patient data.", _
                C_MED, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' 7/28/2006
        If Dp.IsCheckDiagNo Then
            NoDiagCod = CheckDiagnosNo()
            ' More than four codes only warns: Yes saves anyway, while No focuses a diagnosis
            ' field and cancels the save.
            If NoDiagCod > 4 Then
                Dim i As Integer = MsgBox(" Electronic claims will only accept up to 4 diagnosis codes.  Are you sure you want to continue?", _
                     CStl(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2), "Warning ")
                If i = C_MB_NO Then
                    If CmDiagnos1.Value <> 0 Then
                        CmDiagnos1.Focus()
                    Else
                        CmDiagnos2.Focus()
                    End If
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Counts the nonzero diagnosis slots out of six; the count is also kept in NoDiagCod.
    ''' </summary>
    Private Function CheckDiagnosNo() As Integer
        NoDiagCod = 0
        If CmDiagnos1.Value <> 0 Then NoDiagCod += 1
        If CmDiagnos2.Value <> 0 Then NoDiagCod += 1
        If CmDiagnos3.Value <> 0 Then NoDiagCod += 1
        If CmDiagnos4.Value <> 0 Then NoDiagCod += 1
        If CmDiagnos5.Value <> 0 Then NoDiagCod += 1
        If CmDiagnos6.Value <> 0 Then NoDiagCod += 1
        Return NoDiagCod
    End Function

    ''' <summary>
    ''' Builds a comma-separated list. The first label is added as given, and each later one is
    ''' trimmed.
    ''' </summary>
    Private Sub AddErrorField(ByRef sMessage As String, ByRef sAdd As String)
        If sMessage.Length = 0 Then
            sMessage = sAdd
        Else
            sMessage += ", " & sAdd.Trim()
        End If
    End Sub

#End Region

End Class
