Imports System.ComponentModel
Imports ZENTEVEL.Utils.Data
Imports ZENTEVEL.Utils.WinForm
Imports ZENTEVEL.ExtAPI.Ins
Imports ZENTEVEL.ExtAPI.Clm

Partial Public Class FrClaimUB04Edit
    Inherits bsFormRf

    Private Sub CalculateUnitsOrDays4()
        If CmUBRev4.Value > 0 Then
            Dim rwCode As arUbCodes.drUBCode
            rwCode = DM.UBCodes.GetUBCode(CmHPPS4.Value)
            With rwCode
                TxUnits4.Value = .Units
                TxDollars4.Value = .Fee
            End With
        End If
    End Sub

    Private Sub CalculateUnitsOrDays5()
        If CmUBRev5.Value > 0 Then
            Dim rwCode As arUbCodes.drUBCode
            rwCode = DM.UBCodes.GetUBCode(CmHPPS5.Value)
            With rwCode
                TxUnits5.Value = .Units
                TxDollars5.Value = .Fee
            End With
        End If
    End Sub

    Private Sub CalculateUnitsOrDays6()
        If CmUBRev6.Value > 0 Then
            Dim rwCode As arUbCodes.drUBCode
            rwCode = DM.UBCodes.GetUBCode(CmHPPS6.Value)
            With rwCode
                TxUnits6.Value = .Units
                TxDollars6.Value = .Fee
            End With
        End If
    End Sub

    ' to deal wich anes overlaping minutes
    Private Function IsOverlaping() As Boolean
        ' The check runs only when both anesthesia times are filled in; otherwise it returns False
        ' without querying.
        If TxAnesFrom.Value <> #12/30/1899# And TxAnesTo.Value <> #12/30/1899# Then
            Dim ANtbl As DataView
            ' Loads service lines from claims of the same physician's other patients, along with
            ' each claim's stored anesthesia times; IdPhysProv and IdPatient come from
            ' LoadPatientData.
            ANtbl = DM.GetData("select TRANSACT.ID,TRANSACT.IDCLAIMS,TRANSACT.IDPATIENT,TRANSACT.SERVFROM,TRANSACT.SERVTO,CLAIMS.ANESFROM,CLAIMS.ANESTO" & _
                                    " from TRANSACT,CLAIMS where TRANSACT.IDCLAIMS in (select ID from CLAIMS where IDPATIENT in (select ID from PATIENT2 where" & _
                                    " IDPHYSPROV=" & IdPhysProv.ToString & " and ID<>" & IdPatient.ToString & "))" & _
                                    " and TRANSACT.IDCLAIMS = CLAIMS.ID")

            Dim I, J As Integer
            Dim drCur, drAN As DataRowView
            Dim GServTo As Date
            Dim GServFrom As Date
            Dim anesFrom As String
            Dim anesTo As String
            ' For each service line of this claim, the form's start and end hours and minutes are
            ' added to that line's service dates, so a start of 08:30 on a service date at
            ' midnight becomes 08:30 of that day.
            For I = 0 To dvTransact.Count - 1
                drCur = dvTransact.Item(I)
                GServFrom = drCur("SERVFROM")
                GServFrom = GServFrom.AddHours(TxAnesFrom.Value.Hour)
                GServFrom = GServFrom.AddMinutes(TxAnesFrom.Value.Minute)
                GServTo = drCur("SERVTO")
                GServTo = GServTo.AddHours(TxAnesTo.Value.Hour)
                GServTo = GServTo.AddMinutes(TxAnesTo.Value.Minute)
                For J = 0 To ANtbl.Count - 1
                    drAN = ANtbl.Item(J)
                    If IsDBNull(drAN("ANESFROM")) OrElse IsDBNull(drAN("ANESTO")) Then Continue For
                    anesFrom = CStr(drAN("ANESFROM"))
                    anesTo = CStr(drAN("ANESTO"))
                    If anesFrom.Length < 5 OrElse anesTo.Length < 5 Then Continue For
                    ' Stored times are read by position: hours from characters 0-1 and minutes
                    ' from 3-4, as in "08:30". A value shorter than 5 characters is skipped.
                    Dim anestmpFrom As Date = CDate(drAN("SERVFROM")).AddHours(Val(anesFrom.Substring(0, 2))).AddMinutes(Val(anesFrom.Substring(3, 2)))
                    Dim anestmpTo As Date = CDate(drAN("SERVTO")).AddHours(Val(anesTo.Substring(0, 2))).AddMinutes(Val(anesTo.Substring(3, 2)))
                    ' Two spans overlap when each starts no later than the other ends, and
                    ' touching ends count: 08:00-09:00 against 09:00-10:00 overlaps because 09:00
                    ' >= 09:00.
                    If GServTo >= anestmpFrom And GServFrom <= anestmpTo Then
                        Dim rwPatient As DataRow = DM.Patient.GetRowById1(drAN("IDPATIENT"))
                        MessageBox.Show( _
                        "Warning: Minutes overlap with patient " & DM.Patient.GetFullName(rwPatient) & " " & _
                        anestmpFrom.ToString("HHmm") & "-" & anestmpTo.ToString("HHmm"), _
                        C_MED, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' Only the first overlap found is reported; the loops stop there.
                        ANtbl.Dispose()
                        ANtbl = Nothing
                        Return True
                    End If
                Next
            Next
        End If
        Return False
    End Function

    Private Sub CalculateTotalMinutes()
        ' If either time is empty, minutes and units are both set to zero and nothing else is
        ' computed.
        If TxAnesFrom.Value = #12/30/1899# Or TxAnesTo.Value = #12/30/1899# Then
            TxTotalMinutes.Value = 0
            TxMinutesIntoUnits.Value = 0
            Return
        End If

        Dim TotalMin, AdjmtSpan As TimeSpan
        TotalMin = TxAnesTo.Value.Subtract(TxAnesFrom.Value)

        ' Despite its name, HourMore is one day. An end earlier than the start is taken as
        ' crossing midnight: 23:30 to 00:45 gives -1365 minutes, plus 1440 gives 75.
        Dim HourMore As New TimeSpan(1, 0, 0, 0)
        If TotalMin.Ticks < 0 Then
            TotalMin = TotalMin.Add(HourMore)  '24 hour
        End If
        TxTotalMinutes.Value = TotalMin.TotalMinutes
    End Sub

    Private Sub CalculateMinutesIntoUnits()
        ' Minutes convert to 15-minute units. For 40 minutes, rounding up gives Ceiling(2.666) =
        ' 3; otherwise the value is rounded to two decimals, 2.67.
        If IsRoundMinutes2Up Then
            TxMinutesIntoUnits.Value = Convert.ToSingle(Math.Ceiling(TxTotalMinutes.Value / 15))
        Else
            TxMinutesIntoUnits.Value = Convert.ToSingle(Math.Round(TxTotalMinutes.Value / 15, 2))
        End If
    End Sub

    Private Sub CalculateMinDollars()
        ' nFeeRate is set in LoadPatientData and is 0 when no patient is chosen, so the anesthesia
        ' dollars are then 0.
        TxMinutesDlr.Value = nFeeRate * TxMinutesIntoUnits.Value
    End Sub

    Private Sub UpdateTotalCharge()
        ' The total is the anesthesia dollars plus the amounts of the lines SaveLine stores (date,
        ' revenue and HPPS code set): as on the 1500 form, a line without them is dropped with its
        ' dollars.
        TotalCharge = TxMinutesDlr.Value
        ' The same three-part test is used in GetServiceLinesCount, so the lines counted there are
        ' the lines added here.
        If TxTransDate1.Value <> #12/30/1899# And CmUBRev1.Value > 0 And CmHPPS1.Value > 0 Then TotalCharge += TxDollars1.Value
        If TxTransDate2.Value <> #12/30/1899# And CmUBRev2.Value > 0 And CmHPPS2.Value > 0 Then TotalCharge += TxDollars2.Value
        If TxTransDate3.Value <> #12/30/1899# And CmUBRev3.Value > 0 And CmHPPS3.Value > 0 Then TotalCharge += TxDollars3.Value
        If TxTransDate4.Value <> #12/30/1899# And CmUBRev4.Value > 0 And CmHPPS4.Value > 0 Then TotalCharge += TxDollars4.Value
        If TxTransDate5.Value <> #12/30/1899# And CmUBRev5.Value > 0 And CmHPPS5.Value > 0 Then TotalCharge += TxDollars5.Value
        If TxTransDate6.Value <> #12/30/1899# And CmUBRev6.Value > 0 And CmHPPS6.Value > 0 Then TotalCharge += TxDollars6.Value
        ' For a total of 1234.5, the format gives "$1,234.50"; amounts under one dollar keep the
        ' leading zero, as "$0.75".
        TxTotalCharge.Text = "$" & TotalCharge.ToString("###,##0.00").Trim
    End Sub

    Private Sub LoadPatientData()
        ' The fields set here (patient id, physician id, fee rate, rounding flag) feed
        ' IsOverlaping and the minute and dollar calculations, so this must run before them.
        IdPatient = TxPAN.ID
        rwPatient1 = DM.Patient.GetRowById1(IdPatient)
        rwPatient2 = DM.Patient.GetRowById2(IdPatient)
        ' The physician id is read only when the patient has a second row.
        If rwPatient2 IsNot Nothing Then IdPhysProv = rwPatient2("IDPHYSPROV")

        If rwPatient1 Is Nothing Then
            TxPANValue.Text = ""
        Else
            TxPANValue.Text = CStr(rwPatient1("PAN")).Trim
        End If

        If rwPatient2 Is Nothing Then
            nDefaultModifier1A = 0
            nDefaultModifier1B = 0
            nDefaultModifier1C = 0
            rwIns = Nothing
        Else
            ' The primary insurance row only decides whether a lookup happens; the insurance row
            ' itself is fetched by IdInsur.
            Dim rwPrimary As DataRow = DM.GetInsRowByType(IdPatient, "Primary")
            If rwPrimary Is Nothing Then
                rwIns = Nothing
            Else
                rwIns = DM.Insur.GetRowById2(IdInsur, False)
            End If
            If rwIns Is Nothing Then
                nDefaultModifier1A = 0
                nDefaultModifier1B = 0
                nDefaultModifier1C = 0
            Else
                ' Only the first default modifier comes from insurance; the other two are zero in
                ' every branch.
                nDefaultModifier1A = rwIns("IDMODIF")
                nDefaultModifier1B = 0
                nDefaultModifier1C = 0
            End If
        End If

        ' The rate and rounding flag are read only for a chosen patient; with no patient the rate
        ' is 0 and minutes are rounded to two decimals rather than up.
        If TxPAN.ID > 0 Then
            nFeeRate = DM.Patient.GetRate(TxPAN.ID)
        Else
            nFeeRate = 0
        End If
        If TxPAN.ID > 0 Then
            IsRoundMinutes2Up = DM.GetRoundMinutes2Up(TxPAN.ID, False)
        Else
            IsRoundMinutes2Up = False
        End If
        LbFloatCoPay.Text = "Floating Co-Pay = $" & DM.GetPatientCopay(IdPatient).ToString
        ' The balance box is left blank when the patient has no second row.
        If rwPatient2 Is Nothing Then TxTotalBalanceDue.Text = "" Else TxTotalBalanceDue.Text = CDec(rwPatient2("BALANCE")).ToString
    End Sub

    Private Sub LoadFacilityData()
        Dim rwFacil As DataRow = DM.Facility.GetRowById2(CmFacility.Value, False)
        If rwFacil Is Nothing Then Exit Sub
    End Sub

    Private Sub UpdateTotalBalanceDue(ByVal nIdPatient As Integer)
        ' This local row hides the form's rwPatient2 field, so the field is not changed here.
        Dim rwPatient2 As DataRow = DM.Patient.GetRowById2(nIdPatient)
        LbFloatCoPay.Text = "Floating Co-Pay = $" & DM.GetPatientCopay(nIdPatient).ToString
        TxTotalBalanceDue.Text = CDec(rwPatient2("BALANCE")).ToString
    End Sub

    ''' <summary>
    ''' The checks run in a fixed order. Inactive diagnoses are checked first, and each one stops
    ''' the check with focus on its box. Missing required fields are then collected, the overlap
    ''' warning is shown, and future dates are checked, each one stopping at the first failure. The
    ''' list of missing fields is shown last.
    ''' </summary>
    Private Function CheckData() As Boolean
        Dim val As String = ""

        ' Inactive Diagnosis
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
        If DM.Diagnos.IsInActiveDiagnose(CmAdmitDXDiagnos.Value) Then
            MsgBox("Diagnose " & CmAdmitDXDiagnos.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            CmAdmitDXDiagnos.Focus()
            Return False
        End If
        If DM.Diagnos.IsInActiveDiagnose(CmPatResonDiagnos1.Value) Then
            MsgBox("Diagnose " & CmPatResonDiagnos1.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            CmPatResonDiagnos1.Focus()
            Return False
        End If
        If DM.Diagnos.IsInActiveDiagnose(CmPatResonDiagnos2.Value) Then
            MsgBox("Diagnose " & CmPatResonDiagnos2.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            CmPatResonDiagnos2.Focus()
            Return False
        End If
        If DM.Diagnos.IsInActiveDiagnose(CmPatResonDiagnos3.Value) Then
            MsgBox("Diagnose " & CmPatResonDiagnos3.ValueCode.Trim & " Is InActive", CStl(MsgBoxStyle.Exclamation), "Warning")
            CmPatResonDiagnos3.Focus()
            Return False
        End If

        ' obligatory fields
        If TxPAN.ID = 0 Then AddErrorField(val, "Name")
        ' Missing fields are only collected into val here; none of them stops the check until the
        ' end.
        If CmProvider.Value = 0 Then AddErrorField(val, "Rendering Provider")
        If CmDiagnos1.Value = 0 Then AddErrorField(val, "Diagnosis")
        Dim TransCount As Integer
        ' A line counts as a transaction only with a date, a revenue code and an HPPS code, so
        ' partly filled lines do not satisfy this requirement.
        TransCount = GetServiceLinesCount()
        If TransCount = 0 Then AddErrorField(val, "Transaction")
        ' less or equal to current
        IsOverlaping()

        ' A failed date check moves focus to that field and returns at once, so a future date is
        ' reported before any missing fields.
        If Not CheckDateForFuture(TxFirstDate.Value, True) Then
            TxFirstDate.Focus()
            Return False
        End If

        If Not CheckDateForFuture(TxHospFrom.Value, True) Then
            TxHospFrom.Focus()
            Return False
        End If

        If Not CheckDateForFuture(TxLastSeen.Value, True) Then
            TxLastSeen.Focus()
            Return False
        End If

        If Not CheckDateForFuture(TxUnableFrom.Value, True) Then
            TxUnableFrom.Focus()
            Return False
        End If

        If Not CheckDateForFuture(TxCurIllnes.Value, True) Then
            TxCurIllnes.Focus()
            Return False
        End If

        ' Names are joined by commas, for example "Name, Diagnosis", and Chr(13) puts the request
        ' on a new line.
        If val.Length > 0 Then
            MessageBox.Show("You left following fields empty: " & val & "." & Chr(13) & " Please fill them in before saving patient data.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Return True
    End Function

    Private Sub AddErrorField(ByRef sMessage As String, ByRef sAdd As String)
        ' The first name is stored as given; later names are trimmed and added after ", ".
        If sMessage.Length = 0 Then
            sMessage = sAdd
        Else
            sMessage = sMessage & ", " & sAdd.Trim
        End If
    End Sub

    Protected Overrides Function ProcessMnemonic(ByVal charCode As System.Char) As Boolean
        ' A label cannot take focus, so its access key is handled here and moves focus to RbYes.
        If Control.IsMnemonic(charCode, LbOutsideLab.Text) Then
            RbYes.Focus()
            Return True
        End If
        Return MyBase.ProcessMnemonic(charCode)
    End Function

    Private Function GetMinServFrom(ByVal dvTrans As DataView) As DateTime
        ' #12/31/9999# starts the search for the smallest date. If the view has no rows, it
        ' becomes the empty date #12/30/1899#.
        Dim dt As DateTime = #12/31/9999#
        Dim I As Integer
        For I = 0 To dvTrans.Count - 1
            If CDate(dvTrans.Item(I)("SERVFROM")) < dt Then dt = CDate(dvTrans.Item(I)("SERVFROM"))
        Next
        If dt = #12/31/9999# Then dt = #12/30/1899#
        Return dt
    End Function

    Private Function GetServiceLinesCount() As Integer
        Dim nTrans As Integer = 0
        ' A service line counts only when its date is set and both its revenue and HPPS codes are
        ' above zero.
        If TxTransDate1.Value <> #12/30/1899# And CmUBRev1.Value > 0 And CmHPPS1.Value > 0 Then
            nTrans = nTrans + 1
        End If
        If TxTransDate2.Value <> #12/30/1899# And CmUBRev2.Value > 0 And CmHPPS2.Value > 0 Then
            nTrans = nTrans + 1
        End If
        If TxTransDate3.Value <> #12/30/1899# And CmUBRev3.Value > 0 And CmHPPS3.Value > 0 Then
            nTrans = nTrans + 1
        End If
        If TxTransDate4.Value <> #12/30/1899# And CmUBRev4.Value > 0 And CmHPPS4.Value > 0 Then
            nTrans = nTrans + 1
        End If
        If TxTransDate5.Value <> #12/30/1899# And CmUBRev5.Value > 0 And CmHPPS5.Value > 0 Then
            nTrans = nTrans + 1
        End If
        If TxTransDate6.Value <> #12/30/1899# And CmUBRev6.Value > 0 And CmHPPS6.Value > 0 Then
            nTrans = nTrans + 1
        End If
        Return nTrans
    End Function

    Private Sub HideInvisible()
        ' The five buttons and the co-pay label move up by the same 130 pixels the form loses, so
        ' the gap left by the hidden area closes. Changing Height raises Resize, which then calls
        ' RePos.
        Dim heightDeviation As Integer = 130
        BtSave.Top = BtSave.Top - heightDeviation
        BtSaveAdd.Top = BtSaveAdd.Top - heightDeviation
        BtPaynAdj.Top = BtPaynAdj.Top - heightDeviation
        BtRepClaim.Top = BtRepClaim.Top - heightDeviation
        BtCancel.Top = BtCancel.Top - heightDeviation
        LbFloatCoPay.Top = LbFloatCoPay.Top - heightDeviation
        Me.Height = Me.Height - heightDeviation
    End Sub

    Public Overrides Sub RePos()
        SuspendLayout()
        ' All buttons sit 3 pixels above the bottom of the client area. The left group is placed
        ' left to right with 5-pixel gaps, and Save and Cancel are aligned to the right edge.
        Dim Y As Integer = ClientSize.Height - BtCancel.Height - 3
        Dim X As Integer = 5

        BtSaveAdd.Left = X
        BtSaveAdd.Top = Y
        X = X + BtSaveAdd.Width + 5

        BtPaynAdj.Left = X
        BtPaynAdj.Top = Y
        X = X + BtPaynAdj.Width + 5

        BtRepClaim.Left = X
        BtRepClaim.Top = Y
        X = X + BtRepClaim.Width + 5

        BtSave.Left = ClientSize.Width - BtCancel.Width - BtSave.Width - 10
        BtSave.Top = Y

        BtCancel.Left = ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = Y

        ' SuspendLayout and ResumeLayout(False) group the moves into one layout pass.
        ResumeLayout(False)
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        RePos()
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
        ' The question is asked only when warnings are on and the data changed. Answering No sets
        ' Cancel so the form stays open; Yes lets it close.
        If WarnOnDataChanged And IsDataChanged Then
            If MessageBox.Show("Data was changed. Are you sure you want to cancel changes?", _
                               C_MED, MessageBoxButtons.YesNo, MessageBoxIcon.Question _
                               , MessageBoxDefaultButton.Button1) = DialogResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs once the window handle is destroyed, passing this form to RF.Close.
    ''' </summary>
    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        RF.Close(Me)
    End Sub
End Class
