Imports ZENTEVEL.Main
Public Class FrProcCancelEdit
    Inherits ZENTEVEL.bsFormEdit


    Public rwProcCode As DataRow    'Data Row to keep Procedure Code information
    Public IdProcCode As Integer    'Id of the Procedure Code record that is editing 
    Public IsDataChanged2 As Boolean = False

    ' Form variables
    Private Mode As Integer
    Private rwCopyData As DataRow   ' Row to keep data from copied form

    Public Sub New()

        ' It is called from File -> New
        ' This function does not fill form with data

        InitializeComponent()

        FormNew()


    End Sub

    Public Sub New(ByVal lcCurId As Integer)

        'It is called when Existing Procedure Code is opened
        'lcCurId - Id of existing Procedure Code record to be shown on form

        IdProcCode = lcCurId
        ' An id of 0 means a new record. The code can then be typed and gets focus on show.
        If lcCurId = 0 Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        FormNew()

    End Sub

    Public Sub New(ByVal lcCurId As Integer, ByRef rw As DataRow)

        'It is called from Edit-> Copy Procedure Code record
        'lcCurId  - Id of existing Procedure Code record to be shown on form
        'rw - row with the copied data

        IdProcCode = lcCurId
        Mode = C_NEWCOPY
        rwCopyData = rw

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        FormNew()

    End Sub

    Private Sub FormNew()

        'Refresh Data in Lookup Combo

        CmModif1.ReloadData()
        CmModif2.ReloadData()

        'Define Form Captions for Copy Mode
        If Mode = C_NEW Then
            Me.Text = "Edit New Procedure Code"
        ElseIf Mode = C_NEWCOPY Then
            Me.Text = "Edit New Procedure Code"
        Else
            Me.Text = "Edit Procedure Code"
        End If

        'Get row in DataSet
        'If it is Copy the row should be passed from Copy Form
        If Mode = C_NEWCOPY Then
            ' Copy mode edits the row passed in rather than loading one by id.
            rwProcCode = rwCopyData
        Else
            rwProcCode = DM.ProcCode.GetRowAddById(IdProcCode)

        End If

        'Exit if no data for editing 
        If rwProcCode Is Nothing Then Return

        'Fill Form Controls with the values from the  DataRow

        FillTxText(TxCode, rwProcCode("CODE"))
        FillTxText(TxSCut, rwProcCode("SCUT"))
        ' NAME and NAME2 are joined as stored for display. Saving trims the text, so any
        ' trailing padding is not stored.
        FillTxText(TxName, CStr(rwProcCode("NAME")) + CStr(rwProcCode("NAME2")))
        FillTxText(TxType, rwProcCode("TYPE"))
        LbInformal1.Visible = False
        LbInformal2.Visible = False


        FillDecimalValue(TxUnit, rwProcCode("UNIT"))


        FillDecimalValue(TxDollars, rwProcCode("DOLLARS"))
        ' With no per-unit price, the stored dollars are shown as 0 and cannot be edited.
        If CBool(rwProcCode("ISDOLLARS")) Then
            ChDollars.Checked = True
            TxDollars.Enabled = True
        Else
            ChDollars.Checked = False
            TxDollars.Value = 0
            TxDollars.Enabled = False
        End If
        ChIsNotBill.Checked = CBool(rwProcCode("ISNOTBILL"))
        ChIsCancelVs.Checked = CBool(rwProcCode("ISCANCELVS"))




        ChIsTax.Checked = CBool(rwProcCode("ISTAX"))
        FillDecimalValue(TxTax, rwProcCode("TAX"))


        CmModif1.Value = CInt(rwProcCode("IDMODIF"))
        CmModif2.Value = CInt(rwProcCode("IDMODIF2"))

        ' 500 matches the two 250-character columns that BtSave_Click fills from this text.
        TxName.MaxLength = 500
        SetControls()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        If Mode = C_NEW Then
            TxCode.Focus()
        Else
            TxSCut.Focus()


        End If
    End Sub

    Private Sub SetControls()

        'Set Controls
        If Mode = C_NEW Then
            TxCode.Enabled = True
        ElseIf Mode = C_NEWCOPY Then
            TxCode.Enabled = True
        Else
            TxCode.Enabled = False
        End If
        TxSCut.Enabled = False
        TxCode.ReadOnly = False
        TxName.ReadOnly = True
        ' Sales tax is only allowed for patient-only billing. Clearing patient-only also clears
        ' the tax flag and rate.
        If ChIsNotBill.Checked Then
            ChIsTax.Enabled = True
            TxTax.Enabled = True
        Else
            ChIsTax.Enabled = False
            ChIsTax.Checked = False
            TxTax.Enabled = False
            TxTax.Value = 0
        End If


        If ChIsCancelVs.Checked Then
            ChDollars.Enabled = False
            ChIsNotBill.Enabled = False
        Else
            ChDollars.Enabled = True
            ChIsNotBill.Enabled = True
        End If

        ' This must stay after the blocks above, which re-enable ChDollars and ChIsNotBill.
        ' Otherwise users without setup rights would get them back on every checkbox change.
        If Not SC.GetRight("ENSETUP").CanAccess Then
            BtSave.Enabled = False
            TxCode.Enabled = False
            TxSCut.Enabled = False
            TxName.Enabled = False
            TxType.Enabled = False
            TxUnit.Enabled = False
            TxDollars.Enabled = False
            ChDollars.Enabled = False
            ChIsNotBill.Enabled = False
            ChIsCancelVs.Enabled = False
            CmModif1.Enabled = False
            CmModif2.Enabled = False
            BtSave.Enabled = False
        End If

        ' The modifier combos, type and units stay locked whatever the mode or rights.
        CmModif1.Enabled = False
        CmModif2.Enabled = False
        TxType.ReadOnly = True
        TxUnit.ReadOnly = True


    End Sub


    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click

        'Save Click
        'Updates current record in the DataSet with new values from the form controls
        'Adds record to the database table
        If Trim(TxCode.Text) = "" Then
            ' An empty code keeps the dialog open and nothing is written to the row.
            TxCode.Focus()
            Return
        End If
        rwProcCode("CODE") = TxCode.Text
        rwProcCode("SCUT") = TxSCut.Text
        ' The description is split over two columns: under 250 trimmed characters it all goes to
        ' NAME and NAME2 is cleared. For 300 characters, NAME gets the first 250 and NAME2 the
        ' last 50.
        If Trim(TxName.Text).Length < 250 Then
            rwProcCode("NAME") = Trim(TxName.Text)
            rwProcCode("NAME2") = ""
        Else
            rwProcCode("NAME") = Trim(TxName.Text).Substring(0, 250)
            rwProcCode("NAME2") = Trim(TxName.Text).Substring(250)
        End If

        If ChDollars.Checked Then
            rwProcCode("ISDOLLARS") = True
            rwProcCode("DOLLARS") = TxDollars.Value
        Else
            rwProcCode("ISDOLLARS") = False
            rwProcCode("DOLLARS") = 0
        End If

        rwProcCode("ISNOTBILL") = ChIsNotBill.Checked

        rwProcCode("TYPE") = TxType.Text.Trim

        rwProcCode("UNIT") = TxUnit.Value
        rwProcCode("ISTAX") = ChIsTax.Checked
        rwProcCode("TAX") = TxTax.Value
        rwProcCode("IDMODIF") = CmModif1.Value
        rwProcCode("IDMODIF2") = CmModif2.Value
        rwProcCode("ISCANCELVS") = ChIsCancelVs.Checked

        ' For a new record IdProcCode was 0, so the ID is read back from the row after the save.
        DM.ProcCode.SaveRowById(rwProcCode, IdProcCode)
        IdProcCode = CInt(rwProcCode("ID"))
        ' This is set only on a completed save. Cancel leaves it False.
        IsDataChanged2 = True
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        'Click Cancel button
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ChDollars_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChDollars.CheckedChanged
        'Allows Dollars changed
        'If checkbox dolars unchecked then set up dollars value = 0
        If ChDollars.Checked Then
            TxDollars.Enabled = True
        Else
            TxDollars.Value = 0
            TxDollars.Enabled = False

        End If
        ' SetControls runs again so the rights and cancelled-visit locks still hold after this
        ' change.
        SetControls()

    End Sub


    Private Sub ChIsCancelVs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsCancelVs.CheckedChanged

        ' A cancelled visit is forced to one unit, no price, no tax and normal billing.
        ' SetControls then locks the price and patient-only checkboxes.
        If ChIsCancelVs.Checked Then
            TxUnit.Value = 1
            TxDollars.Value = 0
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
