''' <summary>
''' Dialog that edits one procedure code record held as a DataRow, for a new code, an existing code
''' or a copy of another row. Each constructor fixes Mode and IdProcCode before FormNew loads the
''' row into the controls. SetControls then applies the enabling rules for the mode, the
''' ChIsCancelVs and ChIsTax boxes and the ENSETUP right. The check box handlers clear dependent
''' amounts and rerun SetControls. BtSave_Click writes the controls back into the same row, passes
''' it to DM.ProcCode.SaveRowById, sets IsDataChanged2 and closes with DialogResult OK.
''' </summary>
Public Class FrProcCodeEdit
    Inherits bsFormEdit

    ''' <summary>
    ''' Row being edited. BtSave_Click writes the controls into it before saving, so after an OK
    ''' result it holds the saved values.
    ''' </summary>
    Public rwProcCode As DataRow
    Public IdProcCode As Integer
    Private Mode As Integer
    Private rwCopyData As DataRow
    ''' <summary>
    ''' Set only by a successful save; cancelling leaves it False.
    ''' </summary>
    Public IsDataChanged2 As Boolean = False

    Sub New()

        InitializeComponent()
        FormNew()

    End Sub

    ''' <summary>
    ''' An ID of zero selects new-record mode; any other ID opens that record for editing.
    ''' </summary>
    Sub New(ByVal lcCurId As Integer)

        IdProcCode = lcCurId
        If lcCurId = 0 Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If

        InitializeComponent()
        FormNew()

    End Sub

    ''' <summary>
    ''' Copy mode edits the passed row itself rather than one fetched by ID, so the values written
    ''' on save end up in the caller's DataRow object.
    ''' </summary>
    Sub New(ByVal lcCurId As Integer, ByRef rw As DataRow)

        IdProcCode = lcCurId
        Mode = C_NEWCOPY
        rwCopyData = rw

        InitializeComponent()
        FormNew()

    End Sub

    Private Sub FormNew()

        CmModif1.ReloadData()
        CmModif2.ReloadData()

        Select Case Mode
            Case C_NEW
                Me.Text = "Edit New Procedure Code"
            Case C_NEWCOPY
                Me.Text = "Edit New Procedure Code"
            Case Else
                Me.Text = "Edit Procedure Code"
        End Select

        If Mode = C_NEWCOPY Then
            rwProcCode = rwCopyData
        Else
            rwProcCode = DM.ProcCode.GetRowAddById(IdProcCode)
        End If

        ' With no row, the controls stay empty and SetControls is never reached.
        If rwProcCode Is Nothing Then Exit Sub

        FillTxText(TxCode, rwProcCode.Item("CODE"))
        FillTxText(TxSCut, rwProcCode.Item("SCUT"))
        ' Only NAME loses its leading blanks before the join, so a space that ended NAME at the
        ' split point survives and the words stay apart; the joined text is then trimmed at both
        ' ends.
        FillTxText(TxName, (CStr(rwProcCode.Item("NAME")).TrimStart + CStr(rwProcCode.Item("NAME2"))).Trim)
        FillTxText(TxType, rwProcCode.Item("TYPE"))

        LbInformal1.Visible = False
        LbInformal2.Visible = False

        FillDecimalValue(TxUnit, rwProcCode.Item("UNIT"))
        FillDecimalValue(TxDollars, rwProcCode.Item("DOLLARS"))
        FillDecimalValue(TxActCost, rwProcCode.Item("ACTCOST"))

        ' Without ISDOLLARS, the stored amounts are ignored and shown as zero, which matches what
        ' a save writes for an unchecked box.
        If CBool(rwProcCode.Item("ISDOLLARS")) Then
            ChDollars.Checked = True
            TxDollars.Enabled = True
            TxActCost.Enabled = True
        Else
            ChDollars.Checked = False
            TxDollars.Value = 0
            TxDollars.Enabled = False
            TxActCost.Value = 0
            TxActCost.Enabled = False
        End If

        ' Assigning Checked raises the CheckedChanged handlers whenever the value changes, so they
        ' run during load. A row with ISCANCELVS set resets TxUnit, TxDollars and TxActCost filled
        ' above and clears ChIsNotBill, while ISTAX and TAX are applied after it.
        ChIsNotBill.Checked = CBool(rwProcCode.Item("ISNOTBILL"))
        ChIsCancelVs.Checked = CBool(rwProcCode.Item("ISCANCELVS"))
        ChIsPrn1500.Checked = CBool(rwProcCode.Item("ISPRN1500"))

        ChIsTax.Checked = CBool(rwProcCode.Item("ISTAX"))
        FillDecimalValue(TxTax, rwProcCode.Item("TAX"))

        CmModif1.Value = CInt(rwProcCode.Item("IDMODIF"))
        CmModif2.Value = CInt(rwProcCode.Item("IDMODIF2"))

        ' The save splits the name after 250 characters, which leaves up to 250 more for NAME2.
        TxName.MaxLength = 500

        ' Overrides the loaded unit, so a new code starts at one unit.
        If Mode = C_NEW Then
            TxUnit.Value = 1
        End If

        SetControls()

    End Sub


    Private Sub FormShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Me.Cursor = Cursors.Default

        ' Only new mode starts in TxCode; copy and edit modes start in TxSCut.
        Select Case Mode
            Case C_NEW
                TxCode.Focus()
            Case Else
                TxSCut.Focus()
        End Select

    End Sub

    Private Sub SetControls()

        Select Case Mode
            Case C_NEW
                TxCode.Enabled = True
            Case C_NEWCOPY
                TxCode.Enabled = True
            Case Else
                TxCode.Enabled = False
        End Select

        TxSCut.Enabled = True

        ' Unchecking ChIsTax here raises its handler, which zeroes TxTax and calls this method
        ' again. On that second pass the box is already clear, so the recursion stops.
        If ChIsCancelVs.Checked Then
            ChDollars.Enabled = False
            ChIsNotBill.Enabled = False
            ChIsTax.Enabled = False
            ChIsTax.Checked = False
            TxTax.Enabled = False
        Else
            ChDollars.Enabled = True
            ChIsNotBill.Enabled = True
            ChIsTax.Enabled = True
            TxTax.Enabled = True
        End If

        ' Runs after the block above, so TxTax follows ChIsTax, and the re-enable in the Else
        ' branch only holds when tax is checked.
        If ChIsTax.Checked Then
            TxTax.Enabled = True
        Else
            TxTax.Enabled = False
        End If


        ' Checked last so that, without the ENSETUP right, the listed controls and BtSave end up
        ' disabled whatever the earlier rules set.
        If Not SC.GetRight("ENSETUP").CanAccess Then
            BtSave.Enabled = False
            TxCode.Enabled = False
            TxSCut.Enabled = False
            TxName.Enabled = False
            TxType.Enabled = False
            TxUnit.Enabled = False
            TxDollars.Enabled = False
            TxActCost.Enabled = False
            ChDollars.Enabled = False
            ChIsNotBill.Enabled = False
            ChIsCancelVs.Enabled = False
            ChIsPrn1500.Enabled = False
            CmModif1.Enabled = False
            CmModif2.Enabled = False
            BtSave.Enabled = False
        End If

    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click

        ' A blank code stops the save and returns focus; no other field is validated.
        If Trim(TxCode.Text) = "" Then
            TxCode.Focus()
            Exit Sub
        End If

        rwProcCode.Item("CODE") = TxCode.Text
        rwProcCode.Item("SCUT") = TxSCut.Text

        ' Descriptions of 250 characters or more are split across two columns: 320 trimmed
        ' characters put the first 250 in NAME and the last 70 in NAME2. On load the two are
        ' joined directly, with nothing added between them.
        If Trim(TxName.Text).Length < 250 Then
            rwProcCode.Item("NAME") = Trim(TxName.Text)
            rwProcCode.Item("NAME2") = ""
        Else
            rwProcCode.Item("NAME") = Trim(TxName.Text).Substring(0, 250)
            rwProcCode.Item("NAME2") = Trim(TxName.Text).Substring(250)
        End If


        ' An unchecked ChDollars always stores zero amounts, whatever the boxes show.
        If ChDollars.Checked Then
            rwProcCode.Item("ISDOLLARS") = True
            rwProcCode.Item("DOLLARS") = TxDollars.Value
            rwProcCode.Item("ACTCOST") = TxActCost.Value
        Else
            rwProcCode.Item("ISDOLLARS") = False
            rwProcCode.Item("DOLLARS") = 0
            rwProcCode.Item("ACTCOST") = 0
        End If

        rwProcCode.Item("ISNOTBILL") = ChIsNotBill.Checked
        rwProcCode.Item("ISPRN1500") = ChIsPrn1500.Checked

        rwProcCode.Item("TYPE") = TxType.Text.Trim
        rwProcCode.Item("UNIT") = TxUnit.Value

        rwProcCode.Item("ISTAX") = ChIsTax.Checked
        rwProcCode.Item("TAX") = TxTax.Value

        rwProcCode.Item("IDMODIF") = CmModif1.Value
        rwProcCode.Item("IDMODIF2") = CmModif2.Value

        rwProcCode.Item("ISCANCELVS") = ChIsCancelVs.Checked

        ' IdProcCode is refreshed from the row's ID after the save, so callers read the saved
        ' row's ID once the dialog closes.
        DM.ProcCode.SaveRowById(rwProcCode, IdProcCode)
        IdProcCode = CInt(rwProcCode.Item("ID"))

        IsDataChanged2 = True

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ChDollars_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChDollars.CheckedChanged
        If ChDollars.Checked Then
            TxDollars.Enabled = True
            TxActCost.Enabled = True
        Else
            TxDollars.Value = 0
            TxDollars.Enabled = False
            TxActCost.Value = 0
            TxActCost.Enabled = False
        End If

        SetControls()
    End Sub

    Private Sub ChIsTax_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsTax.CheckedChanged

        ' Only unchecking acts here: the tax value is zeroed. Checking keeps TxTax as it is and
        ' lets SetControls enable it.
        If ChIsTax.Checked Then
        Else
            TxTax.Value = 0
        End If

        SetControls()

    End Sub

    Private Sub ChIsCancelVs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsCancelVs.CheckedChanged

        ' Checking resets the unit to one and clears all amounts and the dependent boxes.
        ' Unchecking keeps the current values and only lets SetControls re-enable the controls.
        If ChIsCancelVs.Checked Then
            TxUnit.Value = 1
            TxDollars.Value = 0
            TxActCost.Value = 0
            TxTax.Value = 0
            ChDollars.Checked = False
            ChIsTax.Checked = False
            ChIsNotBill.Checked = False
        End If

        SetControls()

    End Sub

    Private Sub ChIsNotBill_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsNotBill.CheckedChanged
        SetControls()
    End Sub
End Class
