Partial Public Class FrClaimsEdit6Tran
    Inherits bsFormRf
#Region "Procedures"
    ''' <summary>
    ''' Fills the dialog from Dp. The order matters: slots, then combo values, then IsLoaded, then
    ''' SetControls. ValueChanged handlers fire while the values are assigned, and they behave
    ''' differently before and after IsLoaded is set.
    ''' </summary>
    Private Sub FormNew()

        ' The wait cursor is reset in FormShown, not at the end of this method.
        Me.Cursor = Cursors.WaitCursor

        ' This pairs with ResumeLayout(False) at the end; passing False skips an immediate layout
        ' pass there.
        Me.SuspendLayout()

        ' Each coordinate is shifted by its own call to Main.GetRandPos.
        Me.Left = Me.Left + Main.GetRandPos()
        Me.Top = Me.Top + Main.GetRandPos()

        ' Only C_NEW gets the new-transaction caption. Every other mode, edit included, gets the
        ' plain one.
        Select Case Mode
            Case Main.C_NEW : Me.Text = "Edit New Transaction Data"
            Case Else : Me.Text = "Edit Transaction Data"
        End Select

        ' Inizialize controls

        Me.TxSite1.Text = Dp.Site1 '10/12/2004
        Me.TxSite2.Text = Dp.Site2 '10/12/2004
        Me.TxSite3.Text = Dp.Site3 '10/12/2004
        Me.TxSite4.Text = Dp.Site4 '10/12/2004

        ' Each modifier combo reloads its list before any value is assigned. In new mode no
        ' modifier value is assigned, so the combos keep whatever ReloadData leaves.
        Me.CmModif1A.ReloadData() : Me.CmModif1B.ReloadData()
        Me.CmModif1C.ReloadData() : Me.CmModif1D.ReloadData()
        Me.CmModif2A.ReloadData() : Me.CmModif2B.ReloadData()
        Me.CmModif2C.ReloadData() : Me.CmModif2D.ReloadData()
        Me.CmModif3A.ReloadData() : Me.CmModif3B.ReloadData()
        Me.CmModif3C.ReloadData() : Me.CmModif3D.ReloadData()
        Me.CmModif4A.ReloadData() : Me.CmModif4B.ReloadData()
        Me.CmModif4C.ReloadData() : Me.CmModif4D.ReloadData()
        Me.CmModif5A.ReloadData() : Me.CmModif5B.ReloadData()
        Me.CmModif5C.ReloadData() : Me.CmModif5D.ReloadData()
        Me.CmModif6A.ReloadData() : Me.CmModif6B.ReloadData()
        Me.CmModif6C.ReloadData() : Me.CmModif6D.ReloadData()

        ' The patient is set before ReLoadData so the prior-authorization list is for this
        ' patient. The stored IdPriorAut is applied only after that reload.
        Me.CmPriorAut.IdPatient = Me.Dp.IdPatient
        ' IdPatient and PatientFullName are both set on the combo before ReLoadData runs.
        Me.CmPriorAut.PatientFullName = Me.Dp.PatientFullName
        Me.CmPriorAut.ReLoadData()
        Me.CmPriorAut.Value = Me.Dp.IdPriorAut

        ' This must run before the combos read Dp.IdDiagnos1-6, because it writes line diagnoses
        ' into empty slots of those same properties.
        If Me.Mode = Main.C_EDIT Then Me.AddOldDiagnoses()

        ' Each assignment fires CmDiagnosN_ValueChanged. IsLoaded is still False, so those
        ' handlers only run SetControls and leave Dp unchanged.
        Me.CmDiagnos1.Value = Me.Dp.IdDiagnos1
        Me.CmDiagnos2.Value = Me.Dp.IdDiagnos2
        Me.CmDiagnos3.Value = Me.Dp.IdDiagnos3
        Me.CmDiagnos4.Value = Me.Dp.IdDiagnos4
        Me.CmDiagnos5.Value = Me.Dp.IdDiagnos5
        Me.CmDiagnos6.Value = Me.Dp.IdDiagnos6
        ' A slot that is set on load marks its checkbox column with SetChXX. When fewer than six
        ' lines are allowed, the diagnosis in that slot is locked. Empty slots stay editable.
        If Me.CmDiagnos1.Value <> Main.C_ID_EMPTY Then
            SetChXX(1)
            ' Locking depends only on MaxTrans being below 6. With MaxTrans = 6, every loaded slot
            ' stays editable.
            If Me.MaxTrans < 6 Then Me.CmDiagnos1.Enabled = False
        End If
        If Me.CmDiagnos2.Value <> Main.C_ID_EMPTY Then
            SetChXX(2)
            If Me.MaxTrans < 6 Then Me.CmDiagnos2.Enabled = False
        End If
        If Me.CmDiagnos3.Value <> Main.C_ID_EMPTY Then
            SetChXX(3)
            If Me.MaxTrans < 6 Then Me.CmDiagnos3.Enabled = False
        End If
        If Me.CmDiagnos4.Value <> Main.C_ID_EMPTY Then
            SetChXX(4)
            If Me.MaxTrans < 6 Then Me.CmDiagnos4.Enabled = False
        End If
        If Me.CmDiagnos5.Value <> Main.C_ID_EMPTY Then
            SetChXX(5)
            If Me.MaxTrans < 6 Then Me.CmDiagnos5.Enabled = False
        End If
        If Me.CmDiagnos6.Value <> Main.C_ID_EMPTY Then
            SetChXX(6)
            If Me.MaxTrans < 6 Then Me.CmDiagnos6.Enabled = False
        End If

        ' These assignments fire CmProcCodeN_ValueChanged and CmModifN_ValueChanged. For a new
        ' claim with a positive id, that defaults modifiers A and B, ticks a link through
        ' SelecChLine and recalculates units and dollars. The stored units and dollars assigned
        ' further down then replace the recalculated ones.
        Me.CmProcCode1.Value = Me.Dp.ProcId1
        Me.CmProcCode2.Value = Me.Dp.ProcId2
        Me.CmProcCode3.Value = Me.Dp.ProcId3
        Me.CmProcCode4.Value = Me.Dp.ProcId4
        Me.CmProcCode5.Value = Me.Dp.ProcId5
        Me.CmProcCode6.Value = Me.Dp.ProcId6

        ' The stored modifiers are assigned after the codes. Each assignment triggers the line's
        ' recalculation again, and the stored units and dollars below then replace its results.
        If Me.Mode = Main.C_EDIT Then
            Me.CmModif1A.Value = Me.Dp.Mod1A
            Me.CmModif1B.Value = Me.Dp.Mod1B
            Me.CmModif1C.Value = Me.Dp.Mod1C
            Me.CmModif1D.Value = Me.Dp.Mod1D
            Me.CmModif2A.Value = Me.Dp.Mod2A
            Me.CmModif2B.Value = Me.Dp.Mod2B
            Me.CmModif2C.Value = Me.Dp.Mod2C
            Me.CmModif2D.Value = Me.Dp.Mod2D
            Me.CmModif3A.Value = Me.Dp.Mod3A
            Me.CmModif3B.Value = Me.Dp.Mod3B
            Me.CmModif3C.Value = Me.Dp.Mod3C
            Me.CmModif3D.Value = Me.Dp.Mod3D
            Me.CmModif4A.Value = Me.Dp.Mod4A
            Me.CmModif4B.Value = Me.Dp.Mod4B
            Me.CmModif4C.Value = Me.Dp.Mod4C
            Me.CmModif4D.Value = Me.Dp.Mod4D
            Me.CmModif5A.Value = Me.Dp.Mod5A
            Me.CmModif5B.Value = Me.Dp.Mod5B
            Me.CmModif5C.Value = Me.Dp.Mod5C
            Me.CmModif5D.Value = Me.Dp.Mod5D
            Me.CmModif6A.Value = Me.Dp.Mod6A
            Me.CmModif6B.Value = Me.Dp.Mod6B
            Me.CmModif6C.Value = Me.Dp.Mod6C
            Me.CmModif6D.Value = Me.Dp.Mod6D
        End If

        ' As with the prior authorization, each list is reloaded before its stored value is
        ' assigned.
        Me.CmServPl.ReloadData()
        Me.CmServTp.ReloadData()
        Me.CmServPl.Value = Me.Dp.IdServPl
        Me.CmServTp.Value = Me.Dp.IdServTp

        Main.FillTxText(Me.TxCOB, Me.Dp.COB)
        Main.FillTxText(Me.TxEMG, Me.Dp.EMG)
        Main.FillTxText(Me.TxFamilyPlan, Me.Dp.FamilyPlan)

        ' Each From assignment fires its ValueChanged handler, which copies From into To.
        ' Assigning To right after keeps the stored To. With each pair swapped, every stored
        ' multi-day range would be lost.
        Me.TxDateFrom1.Value = Me.Dp.ServFrom1
        Me.TxDateTo1.Value = Me.Dp.ServTo1
        Me.TxDateFrom2.Value = Me.Dp.ServFrom2
        Me.TxDateTo2.Value = Me.Dp.ServTo2
        Me.TxDateFrom3.Value = Me.Dp.ServFrom3
        Me.TxDateTo3.Value = Me.Dp.ServTo3
        Me.TxDateFrom4.Value = Me.Dp.ServFrom4
        Me.TxDateTo4.Value = Me.Dp.ServTo4
        Me.TxDateFrom5.Value = Me.Dp.ServFrom5
        Me.TxDateTo5.Value = Me.Dp.ServTo5
        Me.TxDateFrom6.Value = Me.Dp.ServFrom6
        Me.TxDateTo6.Value = Me.Dp.ServTo6

        ' Units go in before dollars. The units handler recalculates that line's dollars, and the
        ' stored dollars assigned next overwrite that result, which fires CalcBalance.
        Me.TxUnits1.Value = Me.Dp.Units1
        Me.TxDollars1.Value = Me.Dp.Dollars1
        Me.TxUnits2.Value = Me.Dp.Units2
        Me.TxDollars2.Value = Me.Dp.Dollars2
        Me.TxUnits3.Value = Me.Dp.Units3
        Me.TxDollars3.Value = Me.Dp.Dollars3
        Me.TxUnits4.Value = Me.Dp.Units4
        Me.TxDollars4.Value = Me.Dp.Dollars4
        Me.TxUnits5.Value = Me.Dp.Units5
        Me.TxDollars5.Value = Me.Dp.Dollars5
        Me.TxUnits6.Value = Me.Dp.Units6
        Me.TxDollars6.Value = Me.Dp.Dollars6

        ' This is set only after every control holds its loaded value. Before this point the
        ' diagnosis ValueChanged handlers skip ClearChXX, SetChXX and IsNewDiagnose, so loading is
        ' not mistaken for a user edit.
        Me.IsLoaded = True
        ' The assignments above count as changes, so the flag is reset before the unsaved-changes
        ' warning is turned on.
        Me.IsDataChanged = False
        Me.WarnOnDataChanged = True

        ' IsLoaded is now True, so this call also sets the not-billable label from all six codes.
        SetControls()
        ' This recomputes the total once from the final values, whatever the per-line handlers did
        ' during loading.
        CalcBalance()
        RePos()

        Main.WaitDelete()
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The 36 per-line diagnosis ids are scanned line by line, 11 to 16 first, then 21 to 26, and
    ''' so on. Earlier lines therefore claim free slots first. FormNew calls this only in edit mode,
    ''' before the diagnosis combos are assigned.
    ''' </summary>
    Private Sub AddOldDiagnoses()

        CheckDiagnoseExistance(Me.Dp.Diagnose11)
        CheckDiagnoseExistance(Me.Dp.Diagnose12)
        CheckDiagnoseExistance(Me.Dp.Diagnose13)
        CheckDiagnoseExistance(Me.Dp.Diagnose14)
        CheckDiagnoseExistance(Me.Dp.Diagnose15)
        CheckDiagnoseExistance(Me.Dp.Diagnose16)
        CheckDiagnoseExistance(Me.Dp.Diagnose21)
        CheckDiagnoseExistance(Me.Dp.Diagnose22)
        CheckDiagnoseExistance(Me.Dp.Diagnose23)
        CheckDiagnoseExistance(Me.Dp.Diagnose24)
        CheckDiagnoseExistance(Me.Dp.Diagnose25)
        CheckDiagnoseExistance(Me.Dp.Diagnose26)
        CheckDiagnoseExistance(Me.Dp.Diagnose31)
        CheckDiagnoseExistance(Me.Dp.Diagnose32)
        CheckDiagnoseExistance(Me.Dp.Diagnose33)
        CheckDiagnoseExistance(Me.Dp.Diagnose34)
        CheckDiagnoseExistance(Me.Dp.Diagnose35)
        CheckDiagnoseExistance(Me.Dp.Diagnose36)
        CheckDiagnoseExistance(Me.Dp.Diagnose41)
        CheckDiagnoseExistance(Me.Dp.Diagnose42)
        CheckDiagnoseExistance(Me.Dp.Diagnose43)
        CheckDiagnoseExistance(Me.Dp.Diagnose44)
        CheckDiagnoseExistance(Me.Dp.Diagnose45)
        CheckDiagnoseExistance(Me.Dp.Diagnose46)
        CheckDiagnoseExistance(Me.Dp.Diagnose51)
        CheckDiagnoseExistance(Me.Dp.Diagnose52)
        CheckDiagnoseExistance(Me.Dp.Diagnose53)
        CheckDiagnoseExistance(Me.Dp.Diagnose54)
        CheckDiagnoseExistance(Me.Dp.Diagnose55)
        CheckDiagnoseExistance(Me.Dp.Diagnose56)
        CheckDiagnoseExistance(Me.Dp.Diagnose61)
        CheckDiagnoseExistance(Me.Dp.Diagnose62)
        CheckDiagnoseExistance(Me.Dp.Diagnose63)
        CheckDiagnoseExistance(Me.Dp.Diagnose64)
        CheckDiagnoseExistance(Me.Dp.Diagnose65)
        CheckDiagnoseExistance(Me.Dp.Diagnose66)

    End Sub
    ''' <summary>
    ''' AddOldDiagnoses calls this once per per-line id. DefDiagnosisList is not cleared here, so it
    ''' builds up across all 36 calls.
    ''' </summary>
    Private Sub CheckDiagnoseExistance(ByVal IdDiag As Integer)
        ' Zero ids are skipped, and so are ids already in DefDiagnosisList, so each id is placed
        ' at most once. The six slots themselves are not searched; only the list is checked.
        If IdDiag <> 0 And Not DefDiagnosisList.Contains(IdDiag) Then
            ' The id is recorded before placement. An id that finds no free slot is still listed
            ' and is not tried again.
            DefDiagnosisList.Add(IdDiag)
            CheckFreeDiagnose(IdDiag)
        End If
    End Sub
    ''' <summary>
    ''' This takes the lowest-numbered slot that is still 0. Example: if slots 1 and 2 are set, the
    ''' id goes to slot 3. If all six slots are filled, the id is still added to DefDiagnosisList
    ''' but lands in no slot.
    ''' </summary>
    Private Sub CheckFreeDiagnose(ByVal IdDiag As Integer)
        ' Only Dp is written here. The combos show these ids when FormNew later assigns
        ' CmDiagnosN.Value.
        If Me.Dp.IdDiagnos1 = 0 Then
            Me.Dp.IdDiagnos1 = IdDiag
        ElseIf Me.Dp.IdDiagnos2 = 0 Then
            Me.Dp.IdDiagnos2 = IdDiag
        ElseIf Me.Dp.IdDiagnos3 = 0 Then
            Me.Dp.IdDiagnos3 = IdDiag
        ElseIf Me.Dp.IdDiagnos4 = 0 Then
            Me.Dp.IdDiagnos4 = IdDiag
        ElseIf Me.Dp.IdDiagnos5 = 0 Then
            Me.Dp.IdDiagnos5 = IdDiag
        ElseIf Me.Dp.IdDiagnos6 = 0 Then
            Me.Dp.IdDiagnos6 = IdDiag
        End If
    End Sub
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                Handles MyBase.Shown
        ' Shown fires the first time the form is displayed, which ends the wait cursor set at the
        ' start of FormNew.
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' This is called on every diagnosis change, including during load. Checkbox ChNM links line N
    ''' to diagnosis slot M, and it can be enabled only while slot M holds a diagnosis.
    ''' </summary>
    Private Sub SetControls()
        Dim IsDiagn1, IsDiagn2, IsDiagn3 As Boolean
        Dim IsDiagn4, IsDiagn5, IsDiagn6 As Boolean

        ' A slot counts as filled whenever its combo value differs from Main.C_ID_EMPTY.
        If Me.CmDiagnos1.Value = Main.C_ID_EMPTY Then IsDiagn1 = False Else IsDiagn1 = True
        If Me.CmDiagnos2.Value = Main.C_ID_EMPTY Then IsDiagn2 = False Else IsDiagn2 = True
        If Me.CmDiagnos3.Value = Main.C_ID_EMPTY Then IsDiagn3 = False Else IsDiagn3 = True
        If Me.CmDiagnos4.Value = Main.C_ID_EMPTY Then IsDiagn4 = False Else IsDiagn4 = True
        If Me.CmDiagnos5.Value = Main.C_ID_EMPTY Then IsDiagn5 = False Else IsDiagn5 = True
        If Me.CmDiagnos6.Value = Main.C_ID_EMPTY Then IsDiagn6 = False Else IsDiagn6 = True

        If MaxTrans < 6 Then
            Me.TxDateFrom6.Enabled = False
            Me.TxDateTo6.Enabled = False
            Me.CmProcCode6.Enabled = False
            Me.CmModif6A.Enabled = False
            Me.CmModif6B.Enabled = False
            Me.CmModif6C.Enabled = False
            Me.CmModif6D.Enabled = False
            Me.TxDollars6.Enabled = False
            Me.TxUnits6.Enabled = False

            Me.Ch61.Enabled = False
            Me.Ch62.Enabled = False
            Me.Ch63.Enabled = False
            Me.Ch64.Enabled = False
            Me.Ch65.Enabled = False
            Me.Ch66.Enabled = False
        Else
            Ch61.Enabled = IsDiagn1
            Ch62.Enabled = IsDiagn2
            Ch63.Enabled = IsDiagn3
            Ch64.Enabled = IsDiagn4
            Ch65.Enabled = IsDiagn5
            Ch66.Enabled = IsDiagn6
        End If

        If MaxTrans < 5 Then
            Me.TxDateFrom5.Enabled = False
            Me.TxDateTo5.Enabled = False
            Me.CmProcCode5.Enabled = False
            Me.CmModif5A.Enabled = False
            Me.CmModif5B.Enabled = False
            Me.CmModif5C.Enabled = False
            Me.CmModif5D.Enabled = False
            Me.TxDollars5.Enabled = False
            Me.TxUnits5.Enabled = False

            Me.Ch51.Enabled = False
            Me.Ch52.Enabled = False
            Me.Ch53.Enabled = False
            Me.Ch54.Enabled = False
            Me.Ch55.Enabled = False
            Me.Ch56.Enabled = False
        Else
            Ch51.Enabled = IsDiagn1
            Ch52.Enabled = IsDiagn2
            Ch53.Enabled = IsDiagn3
            Ch54.Enabled = IsDiagn4
            Ch55.Enabled = IsDiagn5
            Ch56.Enabled = IsDiagn6
        End If

        If MaxTrans < 4 Then
            Me.TxDateFrom4.Enabled = False
            Me.TxDateTo4.Enabled = False
            Me.CmProcCode4.Enabled = False
            Me.CmModif4A.Enabled = False
            Me.CmModif4B.Enabled = False
            Me.CmModif4C.Enabled = False
            Me.CmModif4D.Enabled = False
            Me.TxDollars4.Enabled = False
            Me.TxUnits4.Enabled = False

            Me.Ch41.Enabled = False
            Me.Ch42.Enabled = False
            Me.Ch43.Enabled = False
            Me.Ch44.Enabled = False
            Me.Ch45.Enabled = False
            Me.Ch46.Enabled = False
        Else
            Ch41.Enabled = IsDiagn1
            Ch42.Enabled = IsDiagn2
            Ch43.Enabled = IsDiagn3
            Ch44.Enabled = IsDiagn4
            Ch45.Enabled = IsDiagn5
            Ch46.Enabled = IsDiagn6
        End If

        If MaxTrans < 3 Then
            Me.TxDateFrom3.Enabled = False
            Me.TxDateTo3.Enabled = False
            Me.CmProcCode3.Enabled = False
            Me.CmModif3A.Enabled = False
            Me.CmModif3B.Enabled = False
            Me.CmModif3C.Enabled = False
            Me.CmModif3D.Enabled = False
            Me.TxDollars3.Enabled = False
            Me.TxUnits3.Enabled = False

            Me.Ch31.Enabled = False
            Me.Ch32.Enabled = False
            Me.Ch33.Enabled = False
            Me.Ch34.Enabled = False
            Me.Ch35.Enabled = False
            Me.Ch36.Enabled = False
        Else
            Ch31.Enabled = IsDiagn1
            Ch32.Enabled = IsDiagn2
            Ch33.Enabled = IsDiagn3
            Ch34.Enabled = IsDiagn4
            Ch35.Enabled = IsDiagn5
            Ch36.Enabled = IsDiagn6
        End If

        If MaxTrans < 2 Then
            Me.TxDateFrom2.Enabled = False
            Me.TxDateTo2.Enabled = False
            Me.CmProcCode2.Enabled = False
            Me.CmModif2A.Enabled = False
            Me.CmModif2B.Enabled = False
            Me.CmModif2C.Enabled = False
            Me.CmModif2D.Enabled = False
            Me.TxDollars2.Enabled = False
            Me.TxUnits2.Enabled = False

            Me.Ch21.Enabled = False
            Me.Ch22.Enabled = False
            Me.Ch23.Enabled = False
            Me.Ch24.Enabled = False
            Me.Ch25.Enabled = False
            Me.Ch26.Enabled = False
        Else
            Ch21.Enabled = IsDiagn1
            Ch22.Enabled = IsDiagn2
            Ch23.Enabled = IsDiagn3
            Ch24.Enabled = IsDiagn4
            Ch25.Enabled = IsDiagn5
            Ch26.Enabled = IsDiagn6
        End If

        Ch11.Enabled = IsDiagn1
        Ch12.Enabled = IsDiagn2
        Ch13.Enabled = IsDiagn3
        Ch14.Enabled = IsDiagn4
        Ch15.Enabled = IsDiagn5
        Ch16.Enabled = IsDiagn6
        ' This is guarded by IsLoaded. During load, the diagnosis handlers call SetControls before
        ' the procedure codes are assigned. The final call in FormNew runs after IsLoaded, so it
        ' sees all six codes. All six lines feed the warning, including lines locked by MaxTrans.
        If Me.IsLoaded Then
            ' The flag starts as False, and IsNotBill from each procedure combo's rwData is folded
            ' into it through Main.Max, one line at a time.
            Dim IsNoBill As Boolean = False
            IsNoBill = Main.Max(IsNoBill, Me.CmProcCode1.rwData.IsNotBill)
            IsNoBill = Main.Max(IsNoBill, Me.CmProcCode2.rwData.IsNotBill)
            IsNoBill = Main.Max(IsNoBill, Me.CmProcCode3.rwData.IsNotBill)
            IsNoBill = Main.Max(IsNoBill, Me.CmProcCode4.rwData.IsNotBill)
            IsNoBill = Main.Max(IsNoBill, Me.CmProcCode5.rwData.IsNotBill)
            IsNoBill = Main.Max(IsNoBill, Me.CmProcCode6.rwData.IsNotBill)
            If IsNoBill Then Me.LbIsNotBill.Visible = True _
                         Else Me.LbIsNotBill.Visible = False
        End If
        ' Site
        If Main.SI.IsSites Then   '10/12/2004
            ' Site texts are always loaded and always saved back. IsSites only decides whether
            ' they are shown.
            Me.LbSites.Visible = True
            Me.TxSite1.Visible = True
            Me.TxSite2.Visible = True
            Me.TxSite3.Visible = True
            Me.TxSite4.Visible = True
        Else
            Me.LbSites.Visible = False
            Me.TxSite1.Visible = False
            Me.TxSite2.Visible = False
            Me.TxSite3.Visible = False
            Me.TxSite4.Visible = False
        End If
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles BtSave.Click

        ' If CheckData fails, the dialog stays open and Dp is not written by SaveData.
        If CheckData() = False Then Return

        ' This is reached only after CheckData succeeds. SaveData writes every field to Dp before
        ' the dialog result is set.
        SaveData()

        ' OK is set only on this path; BtCloseClick sets Cancel.
        Me.DialogResult = DialogResult.OK
        ' This is reset before Close so the saved form no longer counts as changed when it closes.
        IsDataChanged = False
        Me.Close()

    End Sub
    ''' <summary>
    ''' Every line is copied back to Dp, including lines locked by MaxTrans, so their loaded values
    ''' are preserved. Modifiers are written in every mode, even though they are loaded only in edit
    ''' mode.
    ''' </summary>
    Private Sub SaveData()

        ' Common Data

        Dp.COB = Me.TxCOB.Text
        ' The text boxes are saved as plain text; on load they were filled through
        ' Main.FillTxText.
        Dp.EMG = Me.TxEMG.Text
        Dp.FamilyPlan = Me.TxFamilyPlan.Text

        ' Dates are written back in the same From/To pairs they were loaded from.
        Dp.ServFrom1 = Me.TxDateFrom1.Value
        Dp.ServTo1 = Me.TxDateTo1.Value
        Dp.ServFrom2 = Me.TxDateFrom2.Value
        Dp.ServTo2 = Me.TxDateTo2.Value
        Dp.ServFrom3 = Me.TxDateFrom3.Value
        Dp.ServTo3 = Me.TxDateTo3.Value
        Dp.ServFrom4 = Me.TxDateFrom4.Value
        Dp.ServTo4 = Me.TxDateTo4.Value
        Dp.ServFrom5 = Me.TxDateFrom5.Value
        Dp.ServTo5 = Me.TxDateTo5.Value
        Dp.ServFrom6 = Me.TxDateFrom6.Value
        Dp.ServTo6 = Me.TxDateTo6.Value

        Dp.IdServPl = Me.CmServPl.Value
        Dp.IdServTp = Me.CmServTp.Value

        ' The prior-authorization id is written to Dp even when it is 0. Only the DM call below
        ' depends on it being positive.
        Dp.IdPriorAut = Me.CmPriorAut.Value

        ' A cleared slot reaches Dp.IdDiagnosN here, because CmDiagnosN_ValueChanged assigns Dp
        ' only when the new value is nonzero and differs.
        Dp.IdDiagnos1 = Me.CmDiagnos1.Value
        Dp.IdDiagnos2 = Me.CmDiagnos2.Value
        Dp.IdDiagnos3 = Me.CmDiagnos3.Value
        Dp.IdDiagnos4 = Me.CmDiagnos4.Value
        Dp.IdDiagnos5 = Me.CmDiagnos5.Value
        Dp.IdDiagnos6 = Me.CmDiagnos6.Value

        ' Checked is read whether or not the box is enabled. A checkbox disabled by MaxTrans or by
        ' an empty slot still saves whatever check it holds.
        Dp.IsCh11 = Me.Ch11.Checked
        Dp.IsCh12 = Me.Ch12.Checked
        Dp.IsCh13 = Me.Ch13.Checked
        Dp.IsCh14 = Me.Ch14.Checked
        Dp.IsCh15 = Me.Ch15.Checked
        Dp.IsCh16 = Me.Ch16.Checked
        Dp.IsCh21 = Me.Ch21.Checked
        Dp.IsCh22 = Me.Ch22.Checked
        Dp.IsCh23 = Me.Ch23.Checked
        Dp.IsCh24 = Me.Ch24.Checked
        Dp.IsCh25 = Me.Ch25.Checked
        Dp.IsCh26 = Me.Ch26.Checked
        Dp.IsCh31 = Me.Ch31.Checked
        Dp.IsCh32 = Me.Ch32.Checked
        Dp.IsCh33 = Me.Ch33.Checked
        Dp.IsCh34 = Me.Ch34.Checked
        Dp.IsCh35 = Me.Ch35.Checked
        Dp.IsCh36 = Me.Ch36.Checked
        Dp.IsCh41 = Me.Ch41.Checked
        Dp.IsCh42 = Me.Ch42.Checked
        Dp.IsCh43 = Me.Ch43.Checked
        Dp.IsCh44 = Me.Ch44.Checked
        Dp.IsCh45 = Me.Ch45.Checked
        Dp.IsCh46 = Me.Ch46.Checked
        Dp.IsCh51 = Me.Ch51.Checked
        Dp.IsCh52 = Me.Ch52.Checked
        Dp.IsCh53 = Me.Ch53.Checked
        Dp.IsCh54 = Me.Ch54.Checked
        Dp.IsCh55 = Me.Ch55.Checked
        Dp.IsCh56 = Me.Ch56.Checked
        Dp.IsCh61 = Me.Ch61.Checked
        Dp.IsCh62 = Me.Ch62.Checked
        Dp.IsCh63 = Me.Ch63.Checked
        Dp.IsCh64 = Me.Ch64.Checked
        Dp.IsCh65 = Me.Ch65.Checked
        Dp.IsCh66 = Me.Ch66.Checked

        Dp.Site1 = Me.TxSite1.Text '10/12/2004
        Dp.Site2 = Me.TxSite2.Text '10/12/2004
        Dp.Site3 = Me.TxSite3.Text '10/12/2004
        Dp.Site4 = Me.TxSite4.Text '10/12/2004

        Dp.Mod1A = Me.CmModif1A.Value
        Dp.Mod1B = Me.CmModif1B.Value
        Dp.Mod1C = Me.CmModif1C.Value
        Dp.Mod1D = Me.CmModif1D.Value
        Dp.Mod2A = Me.CmModif2A.Value
        Dp.Mod2B = Me.CmModif2B.Value
        Dp.Mod2C = Me.CmModif2C.Value
        Dp.Mod2D = Me.CmModif2D.Value
        Dp.Mod3A = Me.CmModif3A.Value
        Dp.Mod3B = Me.CmModif3B.Value
        Dp.Mod3C = Me.CmModif3C.Value
        Dp.Mod3D = Me.CmModif3D.Value
        Dp.Mod4A = Me.CmModif4A.Value
        Dp.Mod4B = Me.CmModif4B.Value
        Dp.Mod4C = Me.CmModif4C.Value
        Dp.Mod4D = Me.CmModif4D.Value
        Dp.Mod5A = Me.CmModif5A.Value
        Dp.Mod5B = Me.CmModif5B.Value
        Dp.Mod5C = Me.CmModif5C.Value
        Dp.Mod5D = Me.CmModif5D.Value
        Dp.Mod6A = Me.CmModif6A.Value
        Dp.Mod6B = Me.CmModif6B.Value
        Dp.Mod6C = Me.CmModif6C.Value
        Dp.Mod6D = Me.CmModif6D.Value

        Dp.ProcId1 = Me.CmProcCode1.Value
        Dp.ProcId2 = Me.CmProcCode2.Value
        Dp.ProcId3 = Me.CmProcCode3.Value
        Dp.ProcId4 = Me.CmProcCode4.Value
        Dp.ProcId5 = Me.CmProcCode5.Value
        Dp.ProcId6 = Me.CmProcCode6.Value

        Dp.Dollars1 = Me.TxDollars1.Value
        Dp.Dollars2 = Me.TxDollars2.Value
        Dp.Dollars3 = Me.TxDollars3.Value
        Dp.Dollars4 = Me.TxDollars4.Value
        Dp.Dollars5 = Me.TxDollars5.Value
        Dp.Dollars6 = Me.TxDollars6.Value

        Dp.Units1 = Me.TxUnits1.Value
        Dp.Units2 = Me.TxUnits2.Value
        Dp.Units3 = Me.TxUnits3.Value
        Dp.Units4 = Me.TxUnits4.Value
        Dp.Units5 = Me.TxUnits5.Value
        Dp.Units6 = Me.TxUnits6.Value

        ' The prior authorization is passed to DM only when a positive id is selected.
        If Me.CmPriorAut.Value > 0 Then Main.DM.SaveNewPriorAut(Me.CmPriorAut.Value, Dp.IdPatient)

    End Sub
    ''' <summary>
    ''' Cancel does not undo writes that have already gone to Dp. Those include the diagnosis slots
    ''' filled by AddOldDiagnoses and the ids stored by the diagnosis ValueChanged handlers.
    ''' </summary>
    Private Sub BtCloseClick(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles BtCancel.Click
        ' IsDataChanged is left as it is, unlike in BtSave_Click, so the form still counts as
        ' changed when it closes.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub RbPatResp_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs)
        SetControls()
    End Sub

    ''' <summary>
    ''' A change in units recalculates that line's charge. The charge's own ValueChanged handler
    ''' then updates the balance.
    ''' </summary>
    Private Sub TxUnits1_ValueChanged() Handles TxUnits1.ValueChanged
        CalculateDollarsField1()
    End Sub
    Private Sub TxUnits2_ValueChanged() Handles TxUnits2.ValueChanged
        CalculateDollarsField2()
    End Sub
    Private Sub TxUnits3_ValueChanged() Handles TxUnits3.ValueChanged
        CalculateDollarsField3()
    End Sub
    Private Sub TxUnits4_ValueChanged() Handles TxUnits4.ValueChanged
        CalculateDollarsField4()
    End Sub
    Private Sub TxUnits5_ValueChanged() Handles TxUnits5.ValueChanged
        CalculateDollarsField5()
    End Sub
    Private Sub TxUnits6_ValueChanged() Handles TxUnits6.ValueChanged
        CalculateDollarsField6()
    End Sub

    Private Sub TxDollars1_ValueChanged() Handles TxDollars1.ValueChanged
        ' CalcBalance rereads all six dollar boxes, so this handler and its five siblings produce
        ' the same result.
        CalcBalance()
    End Sub
    Private Sub TxDollars2_ValueChanged() Handles TxDollars2.ValueChanged
        CalcBalance()
    End Sub
    Private Sub TxDollars3_ValueChanged() Handles TxDollars3.ValueChanged
        CalcBalance()
    End Sub
    Private Sub TxDollars4_ValueChanged() Handles TxDollars4.ValueChanged
        CalcBalance()
    End Sub
    Private Sub TxDollars5_ValueChanged() Handles TxDollars5.ValueChanged
        CalcBalance()
    End Sub
    Private Sub TxDollars6_ValueChanged() Handles TxDollars6.ValueChanged
        CalcBalance()
    End Sub

    ''' <summary>
    ''' Enter in any of the six diagnosis combos jumps to the first service date, not to the next
    ''' diagnosis.
    ''' </summary>
    Private Sub CmDiagnos1_KeyPress() Handles CmDiagnos1.KeyPressEnter

        TxDateFrom1.Focus()

    End Sub
    Private Sub CmDiagnos2_KeyPress() Handles CmDiagnos2.KeyPressEnter

        TxDateFrom1.Focus()

    End Sub
    Private Sub CmDiagnos3_KeyPress() Handles CmDiagnos3.KeyPressEnter

        TxDateFrom1.Focus()

    End Sub
    Private Sub CmDiagnos4_KeyPress() Handles CmDiagnos4.KeyPressEnter

        TxDateFrom1.Focus()

    End Sub
    Private Sub CmDiagnos5_KeyPress() Handles CmDiagnos5.KeyPressEnter

        TxDateFrom1.Focus()

    End Sub
    Private Sub CmDiagnos6_KeyPress() Handles CmDiagnos6.KeyPressEnter

        TxDateFrom1.Focus()

    End Sub
    ''' <summary>
    ''' Slot 1 handler. The handlers for slots 2 to 6 below repeat it with their own combo, checkbox
    ''' column and Dp property.
    ''' </summary>
    Private Sub CmDiagnos1_ValueChanged() Handles CmDiagnos1.ValueChanged

        If Me.IsLoaded Then
            ' Clearing a diagnosis clears its checkbox column with ClearChXX. Dp.IdDiagnosN keeps
            ' its old id here, so choosing that id again does not count as new.
            If Me.CmDiagnos1.Value = 0 Then
                ClearChXX(1)
            ElseIf Me.CmDiagnos1.Value <> Me.Dp.IdDiagnos1 Then
                ' Dp is updated right away, so re-selecting the same id later does not raise
                ' IsNewDiagnose again. IsNewDiagnose is never reset in these handlers.
                Me.IsNewDiagnose = True
                SetChXX(1)
                Me.Dp.IdDiagnos1 = Me.CmDiagnos1.Value
            End If
        End If

        ' This runs even during load, so checkbox enablement tracks each slot as it is filled.
        SetControls()

    End Sub
    Private Sub CmDiagnos2_ValueChanged() Handles CmDiagnos2.ValueChanged

        If Me.IsLoaded Then
            If Me.CmDiagnos2.Value = 0 Then
                ClearChXX(2)
            ElseIf Me.CmDiagnos2.Value <> Me.Dp.IdDiagnos2 Then
                Me.IsNewDiagnose = True
                SetChXX(2)
                Me.Dp.IdDiagnos2 = Me.CmDiagnos2.Value
            End If
        End If

        SetControls()

    End Sub
    Private Sub CmDiagnos3_ValueChanged() Handles CmDiagnos3.ValueChanged

        If Me.IsLoaded Then
            If Me.CmDiagnos3.Value = 0 Then
                ClearChXX(3)
            ElseIf Me.CmDiagnos3.Value <> Me.Dp.IdDiagnos3 Then
                Me.IsNewDiagnose = True
                SetChXX(3)
                Me.Dp.IdDiagnos3 = Me.CmDiagnos3.Value
            End If
        End If

        SetControls()

    End Sub
    Private Sub CmDiagnos4_ValueChanged() Handles CmDiagnos4.ValueChanged

        If Me.IsLoaded Then
            If Me.CmDiagnos4.Value = 0 Then
                ClearChXX(4)
            ElseIf Me.CmDiagnos4.Value <> Me.Dp.IdDiagnos4 Then
                Me.IsNewDiagnose = True
                SetChXX(4)
                Me.Dp.IdDiagnos4 = Me.CmDiagnos4.Value
            End If
        End If

        SetControls()

    End Sub
    Private Sub CmDiagnos5_ValueChanged() Handles CmDiagnos5.ValueChanged

        If Me.IsLoaded Then
            If Me.CmDiagnos5.Value = 0 Then
                ClearChXX(5)
            ElseIf Me.CmDiagnos5.Value <> Me.Dp.IdDiagnos5 Then
                Me.IsNewDiagnose = True
                SetChXX(5)
                Me.Dp.IdDiagnos5 = Me.CmDiagnos5.Value
            End If
        End If

        SetControls()

    End Sub
    Private Sub CmDiagnos6_ValueChanged() Handles CmDiagnos6.ValueChanged

        If Me.IsLoaded Then
            If Me.CmDiagnos6.Value = 0 Then
                ClearChXX(6)
            ElseIf Me.CmDiagnos6.Value <> Me.Dp.IdDiagnos6 Then
                Me.IsNewDiagnose = True
                SetChXX(6)
                Me.Dp.IdDiagnos6 = Me.CmDiagnos6.Value
            End If
        End If

        SetControls()

    End Sub
    ''' <summary>
    ''' After a push load, the first Enter handled by any of the procedure boxes 1 to 5 only clears
    ''' IsPushProc and leaves focus alone. The next Enter moves on as usual.
    ''' </summary>
    Private Sub CmProcCode1_KeyPress() Handles CmProcCode1.KeyPressEnter
        If Me.IsPushProc Then
            Me.IsPushProc = False
            Exit Sub
        End If
        Me.TxDateFrom2.Focus()
    End Sub
    Private Sub CmProcCode2_KeyPress() Handles CmProcCode2.KeyPressEnter
        If Me.IsPushProc Then
            Me.IsPushProc = False
            Exit Sub
        End If
        Me.TxDateFrom3.Focus()
    End Sub
    Private Sub CmProcCode3_KeyPress() Handles CmProcCode3.KeyPressEnter
        If Me.IsPushProc Then
            Me.IsPushProc = False
            Exit Sub
        End If
        Me.TxDateFrom4.Focus()
    End Sub
    Private Sub CmProcCode4_KeyPress() Handles CmProcCode4.KeyPressEnter
        If Me.IsPushProc Then
            Me.IsPushProc = False
            Exit Sub
        End If
        Me.TxDateFrom5.Focus()
    End Sub
    Private Sub CmProcCode5_KeyPress() Handles CmProcCode5.KeyPressEnter
        If Me.IsPushProc Then
            Me.IsPushProc = False
            Exit Sub
        End If
        Me.TxDateFrom6.Focus()
    End Sub
    Private Sub TxDateFrom1_GotFocus(ByVal sender As System.Object, _
                     ByVal e As System.EventArgs) Handles TxDateFrom1.GotFocus
        If Me.TxDateFrom1.Value = EMPTYDATE Then _
           Me.TxDateFrom1.Value = Today()
    End Sub
    Private Sub TxDateFrom1_KeyPress(ByVal sender As System.Object, _
                     ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxDateFrom1.KeyPress
        If e.KeyChar = Chr(13) Then TxDateTo1.Focus()
    End Sub

    ''' <summary>
    ''' This checks the first enabled checkbox of line nLine, which links the line to the
    ''' lowest-numbered diagnosis slot that is set. Other checkboxes are left as they are. Nothing
    ''' happens when the whole line is locked by MaxTrans or when nLine is outside 1-6.
    ''' </summary>
    Private Sub SelecChLine(ByVal nLine As Integer)
        Select Case (nLine)
            Case 1
                If Me.Ch11.Enabled = True Then
                    Me.Ch11.Checked = True
                ElseIf Me.Ch12.Enabled = True Then
                    Me.Ch12.Checked = True
                ElseIf Me.Ch13.Enabled = True Then
                    Me.Ch13.Checked = True
                ElseIf Me.Ch14.Enabled = True Then
                    Me.Ch14.Checked = True
                ElseIf Me.Ch15.Enabled = True Then
                    Me.Ch15.Checked = True
                ElseIf Me.Ch16.Enabled = True Then
                    Me.Ch16.Checked = True
                End If
            Case 2
                If Me.Ch21.Enabled = True Then
                    Me.Ch21.Checked = True
                ElseIf Me.Ch22.Enabled = True Then
                    Me.Ch22.Checked = True
                ElseIf Me.Ch23.Enabled = True Then
                    Me.Ch23.Checked = True
                ElseIf Me.Ch24.Enabled = True Then
                    Me.Ch24.Checked = True
                ElseIf Me.Ch25.Enabled = True Then
                    Me.Ch25.Checked = True
                ElseIf Me.Ch26.Enabled = True Then
                    Me.Ch26.Checked = True
                End If
            Case 3
                If Me.Ch31.Enabled = True Then
                    Me.Ch31.Checked = True
                ElseIf Me.Ch32.Enabled = True Then
                    Me.Ch32.Checked = True
                ElseIf Me.Ch33.Enabled = True Then
                    Me.Ch33.Checked = True
                ElseIf Me.Ch34.Enabled = True Then
                    Me.Ch34.Checked = True
                ElseIf Me.Ch35.Enabled = True Then
                    Me.Ch35.Checked = True
                ElseIf Me.Ch36.Enabled = True Then
                    Me.Ch36.Checked = True
                End If
            Case 4
                If Me.Ch41.Enabled = True Then
                    Me.Ch41.Checked = True
                ElseIf Me.Ch42.Enabled = True Then
                    Me.Ch42.Checked = True
                ElseIf Me.Ch43.Enabled = True Then
                    Me.Ch43.Checked = True
                ElseIf Me.Ch44.Enabled = True Then
                    Me.Ch44.Checked = True
                ElseIf Me.Ch45.Enabled = True Then
                    Me.Ch45.Checked = True
                ElseIf Me.Ch46.Enabled = True Then
                    Me.Ch46.Checked = True
                End If
            Case 5
                If Me.Ch51.Enabled = True Then
                    Me.Ch51.Checked = True
                ElseIf Me.Ch52.Enabled = True Then
                    Me.Ch52.Checked = True
                ElseIf Me.Ch53.Enabled = True Then
                    Me.Ch53.Checked = True
                ElseIf Me.Ch54.Enabled = True Then
                    Me.Ch54.Checked = True
                ElseIf Me.Ch55.Enabled = True Then
                    Me.Ch55.Checked = True
                ElseIf Me.Ch56.Enabled = True Then
                    Me.Ch56.Checked = True
                End If
            Case 6
                If Me.Ch61.Enabled = True Then
                    Me.Ch61.Checked = True
                ElseIf Me.Ch62.Enabled = True Then
                    Me.Ch62.Checked = True
                ElseIf Me.Ch63.Enabled = True Then
                    Me.Ch63.Checked = True
                ElseIf Me.Ch64.Enabled = True Then
                    Me.Ch64.Checked = True
                ElseIf Me.Ch65.Enabled = True Then
                    Me.Ch65.Checked = True
                ElseIf Me.Ch66.Enabled = True Then
                    Me.Ch66.Checked = True
                End If
        End Select

    End Sub
#End Region

End Class
