''' <summary>
''' Edits one pay-and-bill row of a claim in a dialog. The constructors take the row, the claim's
''' total charge and, optionally, a service date; FormNew copies the row's columns into the
''' controls, loads up to six of the claim's TRANSACT rows as detail slots, and applies the edit
''' right. Amount, detail, transaction and details-checkbox events all feed CalcTotals and
''' SetControls, which recompute the amount and total and switch which fields can be edited. On
''' Save, CheckData validates first, then the values are written back into the same DataRow object
''' that was passed in and the dialog closes with OK; only BtSave writes to the row. Refund rows
''' (transaction 4) keep a negative stored amount but show it as positive, and the sign is flipped
''' on load, on save and on type change.
''' </summary>
Public Class FrTransactionsClaimEdit
    Inherits bsFormEdit

    ''' <summary>
    ''' The row being edited. BtSave_Click writes straight into this object, so the caller sees the
    ''' changes through its own reference.
    ''' </summary>
    Public rwPayNBill As DataRow
    ''' <summary>
    ''' The claim's total charge. It is shown in TxAmountDue and is the base that CalcTotals starts
    ''' TxTotal from.
    ''' </summary>
    Public nTotalCharge As Decimal
    ''' <summary>
    ''' The transaction type seen before the latest change. CmTransaction_ValueChanged compares it
    ''' with the new type to decide whether to flip the amount's sign.
    ''' </summary>
    Public nPrevTypeValue As Integer
    Public nIdClaim As Integer
    Public IdPatient As Integer
    ''' <summary>
    ''' Transaction IDs of the claim's first six TRANSACT rows, in ID order. A value of 0 means the
    ''' slot is empty, and SetControls then keeps that detail box read-only.
    ''' </summary>
    Public nIdTran1, nIdTran2, nIdTran3, nIdTran4, nIdTran5, nIdTran6 As Integer
    ''' <summary>
    ''' This default is early enough that the date check in CheckData passes for ordinary dates
    ''' unless the four-argument constructor supplies a real service date.
    ''' </summary>
    Public dServiceDate As Date = New Date(1899, 12, 30)
    Public Mode As Integer
    Private dvCoPay As DataView

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        FormNew()
    End Sub
    Public Sub New(ByVal nMode As Integer, ByVal rw As DataRow, ByVal nTot As Decimal)
        MyBase.New()

        ' These fields are assigned before InitializeComponent and FormNew because FormNew reads
        ' rwPayNBill and nTotalCharge at once.
        Mode = nMode
        rwPayNBill = rw
        nTotalCharge = nTot

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormNew()
    End Sub
    Public Sub New(ByVal nMode As Integer, ByVal rw As DataRow, ByVal nTot As Decimal, ByVal dDate As Date)
        MyBase.New()

        Mode = nMode
        rwPayNBill = rw
        nTotalCharge = nTot
        dServiceDate = dDate

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        Select Case Mode
            Case C_NEW
                Me.Text = "Edit New Pays and Bills"

            Case Else
                Me.Text = "Edit Pays and Bills"

        End Select

        ' IdPatient must be set before CmCoPay is reloaded, so that the co-pay list is built for
        ' this patient.
        IdPatient = CInt(rwPayNBill("IDPATIENT"))
        CmTransaction.ReloadData()
        CmPayer.ReloadData()
        CmType.ReloadData()
        CmCoPay.SetIdPatient(IdPatient)
        CmCoPay.ReloadData()

        ' nPrevTypeValue is set to the stored type before CmTransaction.Value is assigned. If that
        ' assignment raises ValueChanged, previous and new types are then equal, so the amount is
        ' not sign-flipped a second time.
        nPrevTypeValue = CInt(rwPayNBill("PNBTYPE"))
        nIdClaim = CInt(rwPayNBill("IDCLAIMS"))

        CmPayer.Value = CInt(rwPayNBill("PNBTYPE2"))
        TxDate.Value = CDate(rwPayNBill("PNBDATE"))
        CmTransaction.Value = CInt(rwPayNBill("PNBTYPE"))
        If CmTransaction.Value = CN_COPAY_5 Then CmCoPay.Value = CInt(rwPayNBill("IDCOPAY"))
        ' Refund amounts are stored negative and shown positive. For example, a stored AMOUNT of
        ' -50 for type 4 displays as 50, and BtSave_Click negates it back to -50.
        If CmTransaction.Value = 4 Then
            TxAmount.Value = -CDec(rwPayNBill("AMOUNT"))
        Else
            TxAmount.Value = CDec(rwPayNBill("AMOUNT"))
        End If
        CmType.Value = CInt(rwPayNBill("IDPAYTYPE"))
        TxCheck.Text = CStr(rwPayNBill("CHECKNO"))

        TxAmountDue.Value = nTotalCharge
        ChDetails.Checked = False
        ' Child index 0 is the front of the z-order, so each detail box is brought above any
        ' control that overlaps it.
        Me.Controls.SetChildIndex(TxDet1, 0)
        Me.Controls.SetChildIndex(TxDet2, 0)
        Me.Controls.SetChildIndex(TxDet3, 0)
        Me.Controls.SetChildIndex(TxDet4, 0)
        Me.Controls.SetChildIndex(TxDet5, 0)
        Me.Controls.SetChildIndex(TxDet6, 0)
        ' LoadDetails fills nIdTran1..6. SetControls on the next lines depends on those IDs to
        ' decide which detail boxes are editable, so this order must stay.
        LoadDetails()
        ' For new entries, the user's saved preference replaces the ISDETAILS value that LoadDetails
        ' just set. When it is checked, CalcTotals sets TxAmount to the detail sum, which is 0.00 if
        ' the row had no details.
        If Mode = C_NEW Then ChDetails.Checked = US.LsPaynAdjDetails
        SetControls()

        ' Without the edit right, the main inputs and Save are disabled. SetControls later
        ' re-reads the same right for BtSave, so it never enables Save for such a user.
        If Not SC.GetRight("ENPAYNADJ").CanEdit Then
            BtSave.Enabled = False
            CmTransaction.Enabled = False
            CmPayer.Enabled = False
            TxDate.Enabled = False
            CmType.Enabled = False
            TxAmount.Enabled = False
        End If
        CalcTotals()
    End Sub
    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        CmPayer.Focus()
    End Sub
    ''' <summary>
    ''' Derives control states from the current transaction type and details checkbox. The net
    ''' effect is that CmType is editable only for adjustments and is cleared to 0 for every other
    ''' type, while TxCheck stays enabled for all types.
    ''' </summary>
    Private Sub SetControls()
        If CmTransaction.Value = CN_REFUND_4 Then
            TxCheck.Enabled = True
            CmType.Enabled = False
        Else
            TxCheck.Enabled = True
            CmType.Enabled = True
        End If
        If CmTransaction.Value = CN_ADJUSTMENTS_3 Then
            CmType.Enabled = True
        Else
            CmType.Enabled = False
            CmType.Value = 0
        End If
        If CmTransaction.Value = CN_COPAY_5 Then
            CmCoPay.Enabled = True
        Else
            CmCoPay.Enabled = False
        End If

        ' In details mode the amount becomes read-only because CalcTotals overwrites it with the
        ' detail sum. Only slots that hold a loaded transaction accept input.
        If ChDetails.Checked = True Then
            TxAmount.ReadOnly = True
            TxAmount.TabStop = False
            If nIdTran1 > 0 Then
                TxDet1.ReadOnly = False
                TxDet1.TabStop = True
            Else
                TxDet1.ReadOnly = True
            End If
            If nIdTran2 > 0 Then
                TxDet2.ReadOnly = False
                TxDet2.TabStop = True
            Else
                TxDet2.ReadOnly = True
            End If
            If nIdTran3 > 0 Then
                TxDet3.ReadOnly = False
                TxDet3.TabStop = True
            Else
                TxDet3.ReadOnly = True
            End If
            If nIdTran4 > 0 Then
                TxDet4.ReadOnly = False
                TxDet4.TabStop = True
            Else
                TxDet4.ReadOnly = True
            End If
            If nIdTran5 > 0 Then
                TxDet5.ReadOnly = False
                TxDet5.TabStop = True
            Else
                TxDet5.ReadOnly = True
            End If
            If nIdTran6 > 0 Then
                TxDet6.ReadOnly = False
                TxDet6.TabStop = True
            Else
                TxDet6.ReadOnly = True
            End If

        Else
            TxAmount.ReadOnly = False
            TxAmount.TabStop = True
            TxDet1.ReadOnly = True
            TxDet2.ReadOnly = True
            TxDet3.ReadOnly = True
            TxDet4.ReadOnly = True
            TxDet5.ReadOnly = True
            TxDet6.ReadOnly = True
            TxDet1.TabStop = False
            TxDet2.TabStop = False
            TxDet3.TabStop = False
            TxDet4.TabStop = False
            TxDet5.TabStop = False
            TxDet6.TabStop = False

        End If

        ' Save is disabled while a document type is selected.
        If CmTransaction.Value = CN_DOCUMENT_7 Then
            BtSave.Enabled = False
        Else
            BtSave.Enabled = SC.GetRight("ENPAYNADJ").CanEdit
        End If
    End Sub
    ''' <summary>
    ''' Runs the checks in a fixed order. The first failure shows a message, moves focus to the
    ''' offending control and returns False, so later checks are skipped.
    ''' </summary>
    Private Function CheckData() As Boolean
        If TxDate.Value < dServiceDate Then
            MsgBox("Date cannot be before date of service (" & dServiceDate.ToString("MM/dd/yyyy") & ").", MsgBoxStyle.Exclamation, C_MED)
            TxDate.Focus()
            Return False
        End If
        If CmPayer.Value = 0 Then
            MsgBox("Select Payer!", MsgBoxStyle.Exclamation, C_MED)
            CmPayer.Focus()
            Return False
        End If
        If CmTransaction.Value = 0 Then
            MsgBox("Select Transaction!", MsgBoxStyle.Exclamation, C_MED)
            CmTransaction.Focus()
            Return False
        End If
        If Not CheckDateForFuture(TxDate.Value) Then
            TxDate.Focus()
            Return False
        End If
        ' The back-days date limit applies only to new entries. Existing rows may keep an older
        ' date.
        If Mode = C_NEW Then
            If Not CheckDateForBackDays(TxDate.Value) Then
                TxDate.Focus()
                Return False
            End If
        End If
        If CmTransaction.Value = CN_COPAY_5 Then
            If CmCoPay.Value = 0 Then
                MsgBox("Select Co-Pay!", MsgBoxStyle.Exclamation, C_MED)
                CmCoPay.Focus()
                Return False
            End If
        End If

        Return True
    End Function
    Private Sub BtSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSave.Click
        If Not CheckData() Then Exit Sub

        Dim bIsCoPay As Boolean
        Dim nIDCoPay As Integer
        Dim nCoPayAmo As Decimal
        nIDCoPay = 0
        bIsCoPay = False
        nCoPayAmo = 0
        ' The co-pay amount is taken from the combo's third column, skipping its first character;
        ' Val reads the leading number. A text like "x12.50" gives 12.50, and text with no leading
        ' number gives 0. Manual edits to TxAmount therefore do not change COPAYAMO.
        If CmTransaction.Value = CN_COPAY_5 Then
            bIsCoPay = True
            nIDCoPay = CmCoPay.Value
            nCoPayAmo = CDec(Val(Mid(CStr(CmCoPay.ItemsCol3(CmCoPay.SelectedIndex)), 2)))
        End If

        ' For other types, IDCOPAY and COPAYAMO are left at whatever values the row already held.
        If bIsCoPay Then
            rwPayNBill("IDCOPAY") = nIDCoPay
            rwPayNBill("COPAYAMO") = nCoPayAmo
        End If
        rwPayNBill("PNBTYPE") = CmTransaction.Value
        rwPayNBill("PNBTYPE2") = CmPayer.Value
        rwPayNBill("PNBDATE") = TxDate.Value
        If CmTransaction.Value = 4 Then
            rwPayNBill("REFUND") = True
            rwPayNBill("CHECKNO") = TxCheck.Text
            rwPayNBill("AMOUNT") = -TxAmount.Value
        Else
            rwPayNBill("REFUND") = False
            rwPayNBill("CHECKNO") = TxCheck.Text
            rwPayNBill("AMOUNT") = TxAmount.Value
        End If
        rwPayNBill("IDPAYTYPE") = CmType.Value
        ' The slot IDs and detail sums are written even when details are off. In that case the
        ' detail boxes hold whatever values they last had.
        rwPayNBill("IDTR1") = nIdTran1
        rwPayNBill("IDTR2") = nIdTran2
        rwPayNBill("IDTR3") = nIdTran3
        rwPayNBill("IDTR4") = nIdTran4
        rwPayNBill("IDTR5") = nIdTran5
        rwPayNBill("IDTR6") = nIdTran6
        rwPayNBill("SUMDET1") = TxDet1.Value
        rwPayNBill("SUMDET2") = TxDet2.Value
        rwPayNBill("SUMDET3") = TxDet3.Value
        rwPayNBill("SUMDET4") = TxDet4.Value
        rwPayNBill("SUMDET5") = TxDet5.Value
        rwPayNBill("SUMDET6") = TxDet6.Value
        rwPayNBill("ISDETAILS") = ChDetails.Checked

        ' Stores the checkbox as the user's preference, which FormNew applies to the next new
        ' entry.
        US.LsPaynAdjDetails = ChDetails.Checked

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TxAmount_ValueChanged() Handles TxAmount.ValueChanged
        CalcTotals()
    End Sub

    Private Sub CmTransaction_ValueChanged() Handles CmTransaction.ValueChanged

        ' The sign flips only when switching into or out of type 4. For example, 50 shown under
        ' refund becomes -50 under another type, so the stored value keeps its sign.
        If (nPrevTypeValue = 4 And CmTransaction.Value <> 4) Or (nPrevTypeValue <> 4 And CmTransaction.Value = 4) Then
            TxAmount.Value = -TxAmount.Value
        End If
        nPrevTypeValue = CmTransaction.Value

        If CmTransaction.Value = 4 Then
            CmType.Value = 0
        End If
        CalcTotals()
        SetControls()
    End Sub

    ''' <summary>
    ''' This handler does not call CalcTotals itself. Focusing TxDet1 means that leaving it later
    ''' fires the LostFocus handler, which recalculates the amount even if no detail value was
    ''' typed.
    ''' </summary>
    Private Sub ChDetails_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChDetails.CheckedChanged
        SetControls()

        If ChDetails.Checked Then
            TxDet1.Focus()
        Else
            TxAmount.Focus()
        End If
    End Sub

#Region "Charge Detail Events"
    Private Sub TxDet1_ValueChanged() Handles TxDet1.ValueChanged
        CalcTotals()
    End Sub
    Private Sub TxDet2_ValueChanged() Handles TxDet2.ValueChanged
        CalcTotals()
    End Sub
    Private Sub TxDet3_ValueChanged() Handles TxDet3.ValueChanged
        CalcTotals()
    End Sub
    Private Sub TxDet4_ValueChanged() Handles TxDet4.ValueChanged
        CalcTotals()
    End Sub
    Private Sub TxDet5_ValueChanged() Handles TxDet5.ValueChanged
        CalcTotals()
    End Sub
    Private Sub TxDet6_ValueChanged() Handles TxDet6.ValueChanged
        CalcTotals()
    End Sub
    ''' <summary>
    ''' The LostFocus handlers recalculate even when a value did not change, covering the case where
    ''' details were switched on without any edit.
    ''' </summary>
    Private Sub TxDet1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDet1.LostFocus
        CalcTotals()
    End Sub
    Private Sub TxDet2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDet2.LostFocus
        CalcTotals()
    End Sub
    Private Sub TxDet3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDet3.LostFocus
        CalcTotals()
    End Sub
    Private Sub TxDet4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDet4.LostFocus
        CalcTotals()
    End Sub
    Private Sub TxDet5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDet5.LostFocus
        CalcTotals()
    End Sub
    Private Sub TxDet6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxDet6.LostFocus
        CalcTotals()
    End Sub
#End Region
    Private Sub CmCoPay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmCoPay.SelectedIndexChanged
        ' Exits when the selected entry has no third-column value, leaving TxAmount as it is.
        If CmCoPay.ItemsCol3(CmCoPay.SelectedIndex) Is Nothing Then Exit Sub
        Dim CoPayAmo As Decimal
        CoPayAmo = CDec(Val(CStr(CmCoPay.ItemsCol3(CmCoPay.SelectedIndex)).Substring(1)))
        TxAmount.Value = CoPayAmo
    End Sub

    ''' <summary>
    ''' Resets all six slots, sets the checkbox from ISDETAILS and, only when it is set, restores
    ''' the saved detail sums. It then maps the claim's transactions, in ID order, onto the slots.
    ''' </summary>
    Private Sub LoadDetails()
        LbDoS1.Text = ""
        LbDoS2.Text = ""
        LbDoS3.Text = ""
        LbDoS4.Text = ""
        LbDoS5.Text = ""
        LbDoS6.Text = ""
        LbProc1.Text = ""
        LbProc2.Text = ""
        LbProc3.Text = ""
        LbProc4.Text = ""
        LbProc5.Text = ""
        LbProc6.Text = ""
        LbCharge1.Text = ""
        LbCharge2.Text = ""
        LbCharge3.Text = ""
        LbCharge4.Text = ""
        LbCharge5.Text = ""
        LbCharge6.Text = ""
        nIdTran1 = 0
        nIdTran2 = 0
        nIdTran3 = 0
        nIdTran4 = 0
        nIdTran5 = 0
        nIdTran6 = 0

        ' Setting the checkbox here raises CheckedChanged while the slot IDs are still 0, so every
        ' detail box is made read-only at that point. FormNew's later SetControls call corrects
        ' this.
        ChDetails.Checked = CBool(rwPayNBill("ISDETAILS"))
        If ChDetails.Checked Then
            TxDet1.Value = CDec(rwPayNBill("SUMDET1"))
            TxDet2.Value = CDec(rwPayNBill("SUMDET2"))
            TxDet3.Value = CDec(rwPayNBill("SUMDET3"))
            TxDet4.Value = CDec(rwPayNBill("SUMDET4"))
            TxDet5.Value = CDec(rwPayNBill("SUMDET5"))
            TxDet6.Value = CDec(rwPayNBill("SUMDET6"))
        End If

        Dim dv As DataView = DM.GetData("select * from TRANSACT where IDCLAIMS=" & nIdClaim.ToString & " order by TRANSACT.ID")
        Dim sProc As String, n As Integer
        For n = 0 To dv.Count - 1
            sProc = DM.ProcCode.GetCodeById(CInt(dv(n)("IDPROCCODE")))
            Select Case n
                Case 0
                    nIdTran1 = CInt(dv(n)("ID"))
                    LbDoS1.Text = FieldDateToString(dv(n)("SERVFROM"))
                    LbProc1.Text = sProc
                    LbCharge1.Text = CDec(dv(n)("UNITSCHARG")).ToString
                Case 1
                    nIdTran2 = CInt(dv(n)("ID"))
                    LbDoS2.Text = FieldDateToString(dv(n)("SERVFROM"))
                    LbProc2.Text = sProc
                    LbCharge2.Text = CDec(dv(n)("UNITSCHARG")).ToString
                Case 2
                    nIdTran3 = CInt(dv(n)("ID"))
                    LbDoS3.Text = FieldDateToString(dv(n)("SERVFROM"))
                    LbProc3.Text = sProc
                    LbCharge3.Text = CDec(dv(n)("UNITSCHARG")).ToString
                Case 3
                    nIdTran4 = CInt(dv(n)("ID"))
                    LbDoS4.Text = FieldDateToString(dv(n)("SERVFROM"))
                    LbProc4.Text = sProc
                    LbCharge4.Text = CDec(dv(n)("UNITSCHARG")).ToString
                Case 4
                    nIdTran5 = CInt(dv(n)("ID"))
                    LbDoS5.Text = FieldDateToString(dv(n)("SERVFROM"))
                    LbProc5.Text = sProc
                    LbCharge5.Text = CDec(dv(n)("UNITSCHARG")).ToString
                Case 5
                    nIdTran6 = CInt(dv(n)("ID"))
                    LbDoS6.Text = FieldDateToString(dv(n)("SERVFROM"))
                    LbProc6.Text = sProc
                    LbCharge6.Text = CDec(dv(n)("UNITSCHARG")).ToString
                ' A claim with more than six transactions calls ms with "Err187" once for each
                ' extra row, and those rows get no slot.
                Case Else
                    ms("Err187")
            End Select
        Next
    End Sub
    ''' <summary>
    ''' In details mode the amount is the sum of the six detail boxes for any type. The total is the
    ''' claim charge, plus the amount only for refunds; for example, a charge of 200 with a refund
    ''' of 50 gives 250. The billed branch gives the same result as any other non-refund type.
    ''' </summary>
    Private Sub CalcTotals()
        If CmTransaction.Value = CN_BILLED_2 Then
            If ChDetails.Checked Then
                TxAmount.Value = TxDet1.Value + TxDet2.Value + TxDet3.Value + TxDet4.Value + TxDet5.Value + TxDet6.Value
            End If
            TxTotal.Value = nTotalCharge
        Else
            If ChDetails.Checked Then
                TxAmount.Value = TxDet1.Value + TxDet2.Value + TxDet3.Value + TxDet4.Value + TxDet5.Value + TxDet6.Value
            End If
            If CmTransaction.Value = CN_REFUND_4 Then
                TxTotal.Value = nTotalCharge + TxAmount.Value
            Else
                TxTotal.Value = nTotalCharge
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the shared fields once the window handle is gone. Afterwards nTotalCharge and
    ''' nPrevTypeValue read as 0 and dServiceDate reads as the default Date value, while Mode and
    ''' the ID fields are kept.
    ''' </summary>
    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        rwPayNBill = Nothing
        nTotalCharge = Nothing
        nPrevTypeValue = Nothing
        dServiceDate = Nothing
    End Sub
End Class
