' Validates and prices the service rows of a claim form that has six rows, each with a procedure
' code, four modifiers, a date range, units, dollars and six diagnosis-pointer checkboxes.
' CheckData is the gate before saving. It stops at the first inactive diagnosis or failed date
' range, and otherwise gathers every empty required field into one message. For each row,
' CalculateUnitsOrDaysN derives the units and caches the procedure's own price in
' ProcDollarsN/ProcIsDollarsN, which CalculateDollarsFieldN then reads, so the units step must run
' first. The rest keeps the buttons in place on resize, confirms closing with unsaved changes, and
' refreshes one diagnosis column of pointer checkboxes.
Imports System.ComponentModel

Partial Public Class FrClaimsEdit6Tran
    Inherits bsFormRf

    ''' <summary>
    ''' Returns True only when the form may be saved. Inactive diagnoses and date-range failures
    ''' each return False at once and focus or report a single problem. Empty required fields are
    ''' collected through AddErrorField and shown together in one message near the end, so they are
    ''' reported only if no earlier check has already returned. The diagnosis-count warning comes
    ''' last, after every other check has passed.
    ''' </summary>
    Private Function CheckData() As Boolean
        Dim bal As Boolean
        Dim bReturn As Boolean
        Dim ans As Integer
        Dim sStrRet As String = ""
        Dim sAdd As String

        ' Both ends of the first row's service date are required, whether or not the other rows
        ' are used.
        If TxDateFrom1.Value = EMPTYDATE Then
            sAdd = "Date of Service"
            AddErrorField(sStrRet, sAdd)
        End If

        If TxDateTo1.Value = EMPTYDATE Then
            sAdd = "Date of Service"
            AddErrorField(sStrRet, sAdd)
        End If

        If CmServPl.Value = 0 Then
            sAdd = "Place of Service"
            AddErrorField(sStrRet, sAdd)
        End If

        ' The six slots are checked in order, and only the first inactive one is reported and
        ' focused. Because this returns before the empty-field summary, the user fixes it before
        ' seeing any empty-field message.
        If DM.Diagnos.IsInActiveDiagnose(CmDiagnos1.Value) Then
            MsgBox("Diagnose " & CmDiagnos1.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            CmDiagnos1.Focus()
            Return False
        End If
        If DM.Diagnos.IsInActiveDiagnose(CmDiagnos2.Value) Then
            MsgBox("Diagnose " & CmDiagnos2.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            CmDiagnos2.Focus()
            Return False
        End If
        If DM.Diagnos.IsInActiveDiagnose(CmDiagnos3.Value) Then
            MsgBox("Diagnose " & CmDiagnos3.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            CmDiagnos3.Focus()
            Return False
        End If
        If DM.Diagnos.IsInActiveDiagnose(CmDiagnos4.Value) Then
            MsgBox("Diagnose " & CmDiagnos4.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            CmDiagnos4.Focus()
            Return False
        End If
        If DM.Diagnos.IsInActiveDiagnose(CmDiagnos5.Value) Then
            MsgBox("Diagnose " & CmDiagnos5.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            CmDiagnos5.Focus()
            Return False
        End If
        If DM.Diagnos.IsInActiveDiagnose(CmDiagnos6.Value) Then
            MsgBox("Diagnose " & CmDiagnos6.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            CmDiagnos6.Focus()
            Return False
        End If

        ' When slots 1 and 2 are both empty, the later check against the four-code limit is
        ' switched off through Dp.IsCheckDiagNo. The field is flagged as empty only if slots 3 to
        ' 6 are empty too.
        If CmDiagnos1.Value = 0 AndAlso CmDiagnos2.Value = 0 Then
            Dp.IsCheckDiagNo = False
            If CmDiagnos3.Value = 0 AndAlso CmDiagnos4.Value = 0 AndAlso CmDiagnos5.Value = 0 AndAlso CmDiagnos6.Value = 0 Then
                sAdd = "Diagnosis Code"
                AddErrorField(sStrRet, sAdd)
            End If
        End If

        ' The variable bal becomes True if any row with a procedure code has none of its six
        ' pointer checkboxes ticked. Checkbox ChRC belongs to row R and diagnosis slot C, as
        ' SetChXX fills them.
        bal = False
        If CmProcCode1.Value <> C_ID_EMPTY Then
            If Not Ch11.Checked AndAlso Not Ch12.Checked AndAlso Not Ch13.Checked AndAlso _
               Not Ch14.Checked AndAlso Not Ch15.Checked AndAlso Not Ch16.Checked Then
                bal = True
            End If
        End If

        If CmProcCode2.Value <> C_ID_EMPTY Then
            If Not Ch21.Checked AndAlso Not Ch22.Checked AndAlso Not Ch23.Checked AndAlso _
               Not Ch24.Checked AndAlso Not Ch25.Checked AndAlso Not Ch26.Checked Then
                bal = True
            End If
        End If

        If CmProcCode3.Value <> C_ID_EMPTY Then
            If Not Ch31.Checked AndAlso Not Ch32.Checked AndAlso Not Ch33.Checked AndAlso _
               Not Ch34.Checked AndAlso Not Ch35.Checked AndAlso Not Ch36.Checked Then
                bal = True
            End If
        End If

        If CmProcCode4.Value <> C_ID_EMPTY Then
            If Not Ch41.Checked AndAlso Not Ch42.Checked AndAlso Not Ch43.Checked AndAlso _
               Not Ch44.Checked AndAlso Not Ch45.Checked AndAlso Not Ch46.Checked Then
                bal = True
            End If
        End If
        If CmProcCode5.Value <> C_ID_EMPTY Then
            If Not Ch51.Checked AndAlso Not Ch52.Checked AndAlso Not Ch53.Checked AndAlso _
               Not Ch54.Checked AndAlso Not Ch55.Checked AndAlso Not Ch56.Checked Then
                bal = True
            End If
        End If
        If CmProcCode6.Value <> C_ID_EMPTY Then
            If Not Ch61.Checked AndAlso Not Ch62.Checked AndAlso Not Ch63.Checked AndAlso _
               Not Ch64.Checked AndAlso Not Ch65.Checked AndAlso Not Ch66.Checked Then
                bal = True
            End If
        End If
        ' A single "Pointers" entry covers every row that lacks pointers, however many there are.
        If bal = True Then
            sAdd = "Pointers"
            AddErrorField(sStrRet, sAdd)
        End If

        ' This is required only when all six procedure slots are 0. One filled row is enough to
        ' pass this check.
        If CmProcCode1.Value = 0 AndAlso CmProcCode2.Value = 0 AndAlso CmProcCode3.Value = 0 AndAlso CmProcCode4.Value = 0 AndAlso _
           CmProcCode5.Value = 0 AndAlso CmProcCode6.Value = 0 Then
            sAdd = "Procedure Code"
            AddErrorField(sStrRet, sAdd)
        End If

        ' The date range is checked only for rows whose procedure code is set. Row 1 calls the
        ' two-argument form, while rows 2 to 6 also pass their date controls.
        If CmProcCode1.Value > 0 Then ' if Procedure code is full check dates
            bReturn = CheckDateFromTo(TxDateFrom1.Value, TxDateTo1.Value)
            If (bReturn = False) Then
                Return False
            End If
        End If

        ' As soon as CheckDateFromTo returns False, CheckData returns False too, so later rows and
        ' the empty-field summary are skipped.
        If CmProcCode2.Value > 0 Then ' if Procedure code is full check dates
            bReturn = CheckDateFromTo(TxDateFrom2.Value, TxDateTo2.Value, TxDateFrom2, TxDateTo2)
            If (bReturn = False) Then
                Return False
            End If
        End If

        If CmProcCode3.Value > 0 Then ' if Procedure code is full check dates
            bReturn = CheckDateFromTo(TxDateFrom3.Value, TxDateTo3.Value, TxDateFrom3, TxDateTo3)
            If (bReturn = False) Then
                Return False
            End If
        End If

        If CmProcCode4.Value > 0 Then ' if Procedure code is full check dates
            bReturn = CheckDateFromTo(TxDateFrom4.Value, TxDateTo4.Value, TxDateFrom4, TxDateTo4)
            If (bReturn = False) Then
                Return False
            End If
        End If


        If CmProcCode5.Value > 0 Then ' if Procedure code is full check dates
            bReturn = CheckDateFromTo(TxDateFrom5.Value, TxDateTo5.Value, TxDateFrom5, TxDateTo5)
            If (bReturn = False) Then
                Return False
            End If
        End If

        If CmProcCode6.Value > 0 Then ' if Procedure code is full check dates
            bReturn = CheckDateFromTo(TxDateFrom6.Value, TxDateTo6.Value, TxDateFrom6, TxDateTo6)
            If (bReturn = False) Then
                Return False
            End If
        End If

        ' The summary appears only if no earlier check returned. For example, missing place of
        ' service and pointers give "You left following fields empty: Place of Service, Pointers."
        If sStrRet.Length > 0 Then
            MessageBox.Show("You left following fields empty: " + sStrRet + "." & vbCr & " Please fill them in before saving patient data.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' Dp.IsCheckDiagNo may have been cleared above when slots 1 and 2 are both empty. In that
        ' case this prompt is skipped even if slots 3 to 6 are filled.
        If Dp.IsCheckDiagNo Then
            NoDiagCod = CheckDiagnosNo()
            ' CheckDiagnosNo also stores the count in NoDiagCod. With five or six filled slots the
            ' user is asked to confirm, and the default button is No.
            If (NoDiagCod > 4) Then
                ans = MsgBox(" Electronic claims will only accept up to 4 diagnosis codes.  Are you sure you want to continue?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), "Warning ")
                If ans = C_MB_NO Then
                    ' Answering No moves focus to slot 1 if it is set, otherwise to slot 2, and
                    ' blocks the save. Answering Yes falls through and returns True.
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
    ''' Counts the diagnosis slots whose value is not 0, giving a number from 0 to 6. The form field
    ''' NoDiagCod is reset, increased and returned, so the caller's assignment simply stores the
    ''' same number again.
    ''' </summary>
    Private Function CheckDiagnosNo() As Integer
        NoDiagCod = 0

        If CmDiagnos1.Value <> 0 Then
            NoDiagCod = NoDiagCod + 1
        End If

        If CmDiagnos2.Value <> 0 Then
            NoDiagCod = NoDiagCod + 1
        End If

        If CmDiagnos3.Value <> 0 Then
            NoDiagCod = NoDiagCod + 1
        End If

        If CmDiagnos4.Value <> 0 Then
            NoDiagCod = NoDiagCod + 1
        End If

        If CmDiagnos5.Value <> 0 Then
            NoDiagCod = NoDiagCod + 1
        End If

        If CmDiagnos6.Value <> 0 Then
            NoDiagCod = NoDiagCod + 1
        End If
        Return NoDiagCod

    End Function

    ''' <summary>
    ''' Appends a field name to a comma-separated list that builds up in the caller's string, passed
    ''' ByRef. For example, "" followed by "Place of Service" and then "Pointers" gives "Place of
    ''' Service, Pointers".
    ''' </summary>
    Private Sub AddErrorField(ByRef sMessage As String, ByRef sAdd As String)

        ' The first name is stored as it is. Names added later are trimmed and come after ", ", so
        ' the list never starts with a separator.
        If sMessage.Length = 0 Then
            sMessage = sAdd
        Else
            sMessage = sMessage + ", " + sAdd.Trim
        End If
    End Sub

    ''' <summary>
    ''' Pins Save and Cancel to the bottom-right corner of the client area. Form_Resize calls it on
    ''' every resize, and layout is suspended while both buttons move.
    ''' </summary>
    Public Overrides Sub RePos()

        Me.SuspendLayout()

        Dim top, spaceX As Integer

        ' The buttons' top edge sits 3 pixels above the bottom. For example, a client height of
        ' 400 and a button height of 23 give 374.
        top = ClientSize.Height - BtCancel.Height - 3
        spaceX = 5

        ' Save ends 5 pixels left of Cancel. For example, with a width of 600 and both buttons 75
        ' wide, Save.Left is 440 (its right edge is 515) and Cancel.Left is 520.
        BtSave.Left = ClientSize.Width - BtCancel.Width - BtSave.Width - 10
        BtSave.Top = top

        BtCancel.Left = ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = top

        Me.ResumeLayout(False)

    End Sub


    ''' <summary>
    ''' Sets TxUnits1 to the procedure's UNIT plus the UNITADJ of each modifier that is set. It also
    ''' caches the procedure's fixed price for CalculateDollarsField1. For example, a UNIT of 2 with
    ''' modifiers A and C each at UNITADJ 1 gives 4 units.
    ''' </summary>
    Private Sub CalculateUnitsOrDays1()

        Dim rc As DataRow
        Dim rcMod As DataRow
        Dim unit As Decimal
        Dim dbl As Decimal

        unit = 0D
        ' The cached price is reset first, so a cleared or fee-rate procedure never keeps an
        ' earlier row price.
        ProcDollars1 = 0D
        ProcIsDollars1 = False
        If CmProcCode1.Value > 0 Then
            rc = DM.ProcCode.GetRowById2(CmProcCode1.Value)
            ' When no procedure row is found, TxUnits1 keeps its old value, but the price flags
            ' have already been reset to the fee-rate path.
            If rc Is Nothing Then Exit Sub

            ' A procedure flagged ISDOLLARS carries its own price per unit. Otherwise
            ' CalculateDollarsField1 falls back to Dp.nFeeRate.
            If CBool(rc("ISDOLLARS")) Then
                If CBool(rc("ISTAX")) Then
                    ' TAX is a percentage. For example, DOLLARS 50 with TAX 8 gives 50 × 1.08 = 54
                    ' per unit.
                    dbl = CDec(rc("DOLLARS")) * (1 + (CDec(rc("TAX")) / 100D))
                Else
                    dbl = CDec(rc("DOLLARS"))
                End If
                ProcDollars1 = dbl
                ProcIsDollars1 = True
            End If

            ' Units start from the procedure's UNIT value. With no procedure selected they start
            ' at 0, and the modifier adjustments below are still added.
            unit += CDec(rc("UNIT"))
        End If

        ' Each of the four modifiers adds its UNITADJ, converted with CInt, to the total.
        If CmModif1A.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif1A.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif1B.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif1B.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif1C.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif1C.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif1D.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif1D.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        ' TxUnits1 is written here, which sets the units that CalculateDollarsField1 multiplies.
        TxUnits1.Value = unit

    End Sub

    ''' <summary>
    ''' Does the same as CalculateUnitsOrDays1 for row 2, using CmProcCode2, CmModif2A to 2D,
    ''' ProcDollars2/ProcIsDollars2 and TxUnits2.
    ''' </summary>
    Private Sub CalculateUnitsOrDays2()

        Dim rc As DataRow
        Dim rcMod As DataRow
        Dim unit As Decimal
        Dim dbl As Decimal

        unit = 0D
        ProcDollars2 = 0D
        ProcIsDollars2 = False
        If CmProcCode2.Value > 0 Then
            rc = DM.ProcCode.GetRowById2(CmProcCode2.Value)
            If rc Is Nothing Then Exit Sub

            If CBool(rc("ISDOLLARS")) Then
                If CBool(rc("ISTAX")) Then
                    dbl = CDec(rc("DOLLARS")) * (1 + (CDec(rc("TAX")) / 100D))
                Else
                    dbl = CDec(rc("DOLLARS"))
                End If
                ProcDollars2 = dbl
                ProcIsDollars2 = True
            End If

            unit += CDec(rc("UNIT"))
        End If

        If CmModif2A.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif2A.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif2B.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif2B.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif2C.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif2C.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif2D.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif2D.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        TxUnits2.Value = unit

    End Sub


    ''' <summary>
    ''' Does the same as CalculateUnitsOrDays1 for row 3, with that row's procedure, modifiers,
    ''' price cache and TxUnits3.
    ''' </summary>
    Private Sub CalculateUnitsOrDays3()

        Dim rc As DataRow
        Dim rcMod As DataRow
        Dim unit As Decimal
        Dim dbl As Decimal

        unit = 0D
        ProcDollars3 = 0D
        ProcIsDollars3 = False
        If CmProcCode3.Value > 0 Then
            rc = DM.ProcCode.GetRowById2(CmProcCode3.Value)
            If rc Is Nothing Then Exit Sub

            If CBool(rc("ISDOLLARS")) Then
                If CBool(rc("ISTAX")) Then
                    dbl = CDec(rc("DOLLARS")) * (1 + (CDec(rc("TAX")) / 100D))
                Else
                    dbl = CDec(rc("DOLLARS"))
                End If
                ProcDollars3 = dbl
                ProcIsDollars3 = True
            End If

            unit += CDec(rc("UNIT"))
        End If

        If CmModif3A.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif3A.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif3B.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif3B.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif3C.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif3C.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif3D.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif3D.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        TxUnits3.Value = unit

    End Sub


    ''' <summary>
    ''' Does the same as CalculateUnitsOrDays1 for row 4, with that row's procedure, modifiers,
    ''' price cache and TxUnits4.
    ''' </summary>
    Private Sub CalculateUnitsOrDays4()

        Dim rc As DataRow
        Dim rcMod As DataRow
        Dim unit As Decimal
        Dim dbl As Decimal

        unit = 0D
        ProcDollars4 = 0D
        ProcIsDollars4 = False

        If CmProcCode4.Value > 0 Then
            rc = DM.ProcCode.GetRowById2(CmProcCode4.Value)
            If rc Is Nothing Then Exit Sub

            If CBool(rc("ISDOLLARS")) Then
                If CBool(rc("ISTAX")) Then
                    dbl = CDec(rc("DOLLARS")) * (1 + (CDec(rc("TAX")) / 100D))
                Else
                    dbl = CDec(rc("DOLLARS"))
                End If
                ProcDollars4 = dbl
                ProcIsDollars4 = True
            End If

            unit += CDec(rc("UNIT"))
        End If

        If CmModif4A.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif4A.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif4B.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif4B.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif4C.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif4C.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif4D.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif4D.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        TxUnits4.Value = unit

    End Sub


    ''' <summary>
    ''' Does the same as CalculateUnitsOrDays1 for row 5, with that row's procedure, modifiers,
    ''' price cache and TxUnits5.
    ''' </summary>
    Private Sub CalculateUnitsOrDays5()

        Dim rc As DataRow
        Dim rcMod As DataRow
        Dim unit As Decimal
        Dim dbl As Decimal

        unit = 0D
        ProcDollars5 = 0D
        ProcIsDollars5 = False

        If CmProcCode5.Value > 0 Then
            rc = DM.ProcCode.GetRowById2(CmProcCode5.Value)
            If rc Is Nothing Then Exit Sub

            If CBool(rc("ISDOLLARS")) Then
                If CBool(rc("ISTAX")) Then
                    dbl = CDec(rc("DOLLARS")) * (1 + (CDec(rc("TAX")) / 100D))
                Else
                    dbl = CDec(rc("DOLLARS"))
                End If
                ProcDollars5 = dbl
                ProcIsDollars5 = True
            End If

            unit += CDec(rc("UNIT"))
        End If

        If CmModif5A.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif5A.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif5B.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif5B.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif5C.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif5C.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif5D.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif5D.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        TxUnits5.Value = unit

    End Sub


    ''' <summary>
    ''' Does the same as CalculateUnitsOrDays1 for row 6, with that row's procedure, modifiers,
    ''' price cache and TxUnits6.
    ''' </summary>
    Private Sub CalculateUnitsOrDays6()

        Dim rc As DataRow
        Dim rcMod As DataRow
        Dim unit As Decimal
        Dim dbl As Decimal

        unit = 0D
        ProcDollars6 = 0D
        ProcIsDollars6 = False

        If CmProcCode6.Value > 0 Then
            rc = DM.ProcCode.GetRowById2(CmProcCode6.Value)
            If rc Is Nothing Then Exit Sub

            If CBool(rc("ISDOLLARS")) Then
                If CBool(rc("ISTAX")) Then
                    dbl = CDec(rc("DOLLARS")) * (1 + (CDec(rc("TAX")) / 100D))
                Else
                    dbl = CDec(rc("DOLLARS"))
                End If
                ProcDollars6 = dbl
                ProcIsDollars6 = True
            End If

            unit += CDec(rc("UNIT"))
        End If

        If CmModif6A.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif6A.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif6B.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif6B.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif6C.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif6C.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        If CmModif6D.Value > 0 Then
            rcMod = DM.Modifier.GetRowById2(CmModif6D.Value)
            unit += CInt(rcMod("UNITADJ"))
        End If

        TxUnits6.Value = unit

    End Sub


    ''' <summary>
    ''' Sets row 1's amount from its units and then calls CalcBalance. It reads
    ''' ProcIsDollars1/ProcDollars1, so CalculateUnitsOrDays1 must run first or a stale price is
    ''' used.
    ''' </summary>
    Private Sub CalculateDollarsField1()

        ' The procedure's own price takes precedence over the general fee rate. For example, 3
        ' units at 54 give 162, while 3 units at a fee rate of 40 would give 120.
        If ProcIsDollars1 Then TxDollars1.Value = TxUnits1.Value * ProcDollars1 Else TxDollars1.Value = TxUnits1.Value * Dp.nFeeRate
        CalcBalance()

    End Sub


    ''' <summary>
    ''' Does the same as CalculateDollarsField1 for row 2, using TxUnits2 and the price cached by
    ''' CalculateUnitsOrDays2.
    ''' </summary>
    Private Sub CalculateDollarsField2()

        If ProcIsDollars2 Then TxDollars2.Value = TxUnits2.Value * ProcDollars2 Else TxDollars2.Value = TxUnits2.Value * Dp.nFeeRate
        CalcBalance()

    End Sub


    ''' <summary>
    ''' Does the same as CalculateDollarsField1 for row 3, using the price cached by
    ''' CalculateUnitsOrDays3.
    ''' </summary>
    Private Sub CalculateDollarsField3()

        If ProcIsDollars3 Then TxDollars3.Value = TxUnits3.Value * ProcDollars3 Else TxDollars3.Value = TxUnits3.Value * Dp.nFeeRate
        CalcBalance()

    End Sub


    ''' <summary>
    ''' Does the same as CalculateDollarsField1 for row 4, using the price cached by
    ''' CalculateUnitsOrDays4.
    ''' </summary>
    Private Sub CalculateDollarsField4()

        If ProcIsDollars4 Then TxDollars4.Value = TxUnits4.Value * ProcDollars4 Else TxDollars4.Value = TxUnits4.Value * Dp.nFeeRate
        CalcBalance()

    End Sub


    ''' <summary>
    ''' Does the same as CalculateDollarsField1 for row 5, using the price cached by
    ''' CalculateUnitsOrDays5.
    ''' </summary>
    Private Sub CalculateDollarsField5()

        If ProcIsDollars5 Then TxDollars5.Value = TxUnits5.Value * ProcDollars5 Else TxDollars5.Value = TxUnits5.Value * Dp.nFeeRate
        CalcBalance()

    End Sub


    ''' <summary>
    ''' Does the same as CalculateDollarsField1 for row 6, using the price cached by
    ''' CalculateUnitsOrDays6.
    ''' </summary>
    Private Sub CalculateDollarsField6()

        If ProcIsDollars6 Then TxDollars6.Value = TxUnits6.Value * ProcDollars6 Else TxDollars6.Value = TxUnits6.Value * Dp.nFeeRate
        CalcBalance()

    End Sub
    ''' <summary>
    ''' Asks before closing only when WarnOnDataChanged and IsDataChanged are both True. Otherwise
    ''' the close goes ahead without a prompt.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)

        If WarnOnDataChanged And IsDataChanged Then
            ' Answering No sets e.Cancel, so the form stays open with its edits. Yes, the default
            ' button, lets the close continue.
            If MessageBox.Show("Data was changed. Are you sure you want to cancel changes?", C_MED, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keeps the buttons anchored by calling RePos every time the form is resized.
    ''' </summary>
    Private Sub Form_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        RePos()

    End Sub


    ''' <summary>
    ''' nCol is a diagnosis slot from 1 to 6. The checkbox in that column is set for each row from 1
    ''' to MaxTrans from IsDiagSelected with that slot's diagnosis and the row number. Rows above
    ''' MaxTrans are left as they are, and any other nCol changes nothing.
    ''' </summary>
    Private Sub SetChXX(ByVal nCol As Integer)
        Select Case nCol
            Case 1
                ' For example, with nCol 1 and MaxTrans 3, only Ch11, Ch21 and Ch31 are updated,
                ' for rows 1, 2 and 3.
                If MaxTrans > 0 Then Ch11.Checked = IsDiagSelected(Dp.IdDiagnos1, 1)
                If MaxTrans > 1 Then Ch21.Checked = IsDiagSelected(Dp.IdDiagnos1, 2)
                If MaxTrans > 2 Then Ch31.Checked = IsDiagSelected(Dp.IdDiagnos1, 3)
                If MaxTrans > 3 Then Ch41.Checked = IsDiagSelected(Dp.IdDiagnos1, 4)
                If MaxTrans > 4 Then Ch51.Checked = IsDiagSelected(Dp.IdDiagnos1, 5)
                If MaxTrans > 5 Then Ch61.Checked = IsDiagSelected(Dp.IdDiagnos1, 6)
            Case 2
                If MaxTrans > 0 Then Ch12.Checked = IsDiagSelected(Dp.IdDiagnos2, 1)
                If MaxTrans > 1 Then Ch22.Checked = IsDiagSelected(Dp.IdDiagnos2, 2)
                If MaxTrans > 2 Then Ch32.Checked = IsDiagSelected(Dp.IdDiagnos2, 3)
                If MaxTrans > 3 Then Ch42.Checked = IsDiagSelected(Dp.IdDiagnos2, 4)
                If MaxTrans > 4 Then Ch52.Checked = IsDiagSelected(Dp.IdDiagnos2, 5)
                If MaxTrans > 5 Then Ch62.Checked = IsDiagSelected(Dp.IdDiagnos2, 6)
            Case 3
                If MaxTrans > 0 Then Ch13.Checked = IsDiagSelected(Dp.IdDiagnos3, 1)
                If MaxTrans > 1 Then Ch23.Checked = IsDiagSelected(Dp.IdDiagnos3, 2)
                If MaxTrans > 2 Then Ch33.Checked = IsDiagSelected(Dp.IdDiagnos3, 3)
                If MaxTrans > 3 Then Ch43.Checked = IsDiagSelected(Dp.IdDiagnos3, 4)
                If MaxTrans > 4 Then Ch53.Checked = IsDiagSelected(Dp.IdDiagnos3, 5)
                If MaxTrans > 5 Then Ch63.Checked = IsDiagSelected(Dp.IdDiagnos3, 6)
            Case 4
                If MaxTrans > 0 Then Ch14.Checked = IsDiagSelected(Dp.IdDiagnos4, 1)
                If MaxTrans > 1 Then Ch24.Checked = IsDiagSelected(Dp.IdDiagnos4, 2)
                If MaxTrans > 2 Then Ch34.Checked = IsDiagSelected(Dp.IdDiagnos4, 3)
                If MaxTrans > 3 Then Ch44.Checked = IsDiagSelected(Dp.IdDiagnos4, 4)
                If MaxTrans > 4 Then Ch54.Checked = IsDiagSelected(Dp.IdDiagnos4, 5)
                If MaxTrans > 5 Then Ch64.Checked = IsDiagSelected(Dp.IdDiagnos4, 6)
            Case 5
                If MaxTrans > 0 Then Ch15.Checked = IsDiagSelected(Dp.IdDiagnos5, 1)
                If MaxTrans > 1 Then Ch25.Checked = IsDiagSelected(Dp.IdDiagnos5, 2)
                If MaxTrans > 2 Then Ch35.Checked = IsDiagSelected(Dp.IdDiagnos5, 3)
                If MaxTrans > 3 Then Ch45.Checked = IsDiagSelected(Dp.IdDiagnos5, 4)
                If MaxTrans > 4 Then Ch55.Checked = IsDiagSelected(Dp.IdDiagnos5, 5)
                If MaxTrans > 5 Then Ch65.Checked = IsDiagSelected(Dp.IdDiagnos5, 6)
            Case 6
                If MaxTrans > 0 Then Ch16.Checked = IsDiagSelected(Dp.IdDiagnos6, 1)
                If MaxTrans > 1 Then Ch26.Checked = IsDiagSelected(Dp.IdDiagnos6, 2)
                If MaxTrans > 2 Then Ch36.Checked = IsDiagSelected(Dp.IdDiagnos6, 3)
                If MaxTrans > 3 Then Ch46.Checked = IsDiagSelected(Dp.IdDiagnos6, 4)
                If MaxTrans > 4 Then Ch56.Checked = IsDiagSelected(Dp.IdDiagnos6, 5)
                If MaxTrans > 5 Then Ch66.Checked = IsDiagSelected(Dp.IdDiagnos6, 6)
        End Select


    End Sub
End Class
