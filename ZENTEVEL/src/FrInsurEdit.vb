''' <summary>
''' A dialog that edits one insurance record held as a DataRow from DM.Insur. A constructor sets the
''' record id and the mode, then FormNew reloads the lookup combos, LoadData copies the row's
''' columns into the controls, and SetControls enables or hides controls by bill type,
''' LC.EnbAnesMinutes and the ENSETUP right. The Options and Anesthesia buttons open sub-dialogs
''' that write further columns straight into the same row. BtSave validates the input, and SaveData
''' copies the controls back, rejects a duplicate code and saves the row, storing the returned id in
''' CurID.
''' </summary>
Public Class FrInsurEdit

    ''' <summary>
    ''' The row shared by LoadData, SaveData and both sub-dialog handlers; sub-dialog edits sit in
    ''' it until SaveData passes it to SaveRowById.
    ''' </summary>
    Dim rwInsur As DataRow
    ''' <summary>
    ''' Zero stands for a record not yet saved; SaveData replaces it with the id returned by
    ''' SaveRowById.
    ''' </summary>
    Dim CurID As Integer
    ''' <summary>
    ''' Either C_NEW or C_EDIT; it chooses the title, the initial focus and whether LoadData applies
    ''' new-record defaults.
    ''' </summary>
    Dim CurMode As Integer

    ''' <summary>
    ''' This constructor leaves CurID and CurMode at their default values before FormNew runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

    ''' <summary>
    ''' An id of 0 opens the form for a new record; any other id edits that record.
    ''' </summary>
    Public Sub New(ByVal lcCurId As Integer)
        MyBase.New()
        CurID = lcCurId
        If lcCurId = 0 Then
            CurMode = C_NEW
        Else
            CurMode = C_EDIT
        End If

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        FormNew()

    End Sub

    ''' <summary>
    ''' The lookup combos are reloaded before LoadData so that the ids assigned to their Value
    ''' properties can match items. SetControls runs last because it reads the bill type text that
    ''' LoadData sets.
    ''' </summary>
    Private Sub FormNew()

        WaitDelete()

        ' The wait cursor stays on until Form_Load resets it, or until LoadData resets it when no
        ' row is found.
        Me.Cursor = Cursors.WaitCursor
        HideAnesthesia()
        CmFeeRate.ReloadData()
        CmInsType.ReloadData()
        CmPB33.ReloadData()
        CmStates.ReloadData()
        CmMedicare.ReloadData()

        Select Case CurMode
            Case C_NEW
                Me.Text = "Edit New Insurance Data"

            Case Else
                Me.Text = "Edit Insurance Data"

        End Select

        LoadData()
        SetControls()
    End Sub

    ''' <summary>
    ''' Once the form is shown, the cursor is restored and focus goes to the code for a new record,
    ''' otherwise to the fee rate.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.Default

        Select Case CurMode
            Case C_NEW
                TxCode.Focus()
            Case Else
                CmFeeRate.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Also called from the bill type handler, so the Medicare combo follows each change of bill
    ''' type.
    ''' </summary>
    Private Sub SetControls()

        ' The text is trimmed and upper-cased because the combo items are padded, for example
        ' "Paper     ".
        If (CmBillType.Text.Trim.ToUpper = "ELECTRONIC") Then
            CmMedicare.Enabled = True
        Else
            CmMedicare.Enabled = False
        End If

        ' The fee rate is hidden when anesthesia minutes are disabled; HideAnesthesia hides the
        ' anesthesia button on the same flag.
        If LC.EnbAnesMinutes Then
        Else
            CmFeeRate.Visible = False
            LbFeeRate.Visible = False
        End If

        ' Without the ENSETUP right, saving and the listed fields are disabled, so the form can
        ' only be viewed.
        If Not SC.GetRight("ENSETUP").CanAccess Then
            BtSave.Enabled = False
            TxCode.Enabled = False
            TxName.Enabled = False
            TxAddress.Enabled = False
            TxCity.Enabled = False
            TxZip.Enabled = False
            TxPhone.Enabled = False
            TxFax.Enabled = False
            TxPhone2.Enabled = False
            CmStates.Enabled = False
            TxAddress2.Enabled = False
            CmFeeRate.Enabled = False
            TxIdentification.Enabled = False
            CmPB33.Enabled = False
            BtOptions.Enabled = False
            BtAnesthesia.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Validation stops at the first failure and moves focus to the field at fault. An electronic
    ''' bill type needs a Medicare value greater than C_ID_EMPTY.
    ''' </summary>
    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click

        If Trim(TxCode.Text) = "" Then
            TxCode.Focus()
            Exit Sub
        End If

        If CmBillType.Text.Trim.ToUpper = "ELECTRONIC" Then
            If CmMedicare.Value <= C_ID_EMPTY Then
                CmMedicare.Focus()
                Exit Sub
            End If

        End If


        ' On a failed save the form stays open; SaveData has already shown its message.
        If Not SaveData() Then Exit Sub

        ' Only after a successful save are insurance listings refreshed and OK returned to the
        ' caller.
        RF.RefreshData(RF.C_Insur, 1)

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The three anesthesia flags are edited in the row itself; cancelling the dialog leaves the
    ''' row unchanged.
    ''' </summary>
    Private Sub BtAnesthesia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAnesthesia.Click
        Dim FrAnest As New FrAnesthesiaSelect

        FrAnest.ChAnestCalc.Checked = rwInsur("CALCANESM")
        FrAnest.ChAnest1500.Checked = rwInsur("ANES1500")
        FrAnest.ChUnitsCalc.Checked = rwInsur("CALCUNITS")


        FrAnest.ShowDialog()
        If FrAnest.DialogResult = System.Windows.Forms.DialogResult.OK Then
            rwInsur("CALCANESM") = FrAnest.ChAnestCalc.Checked
            rwInsur("ANES1500") = FrAnest.ChAnest1500.Checked
            rwInsur("CALCUNITS") = FrAnest.ChUnitsCalc.Checked
        End If


    End Sub

    ''' <summary>
    ''' Same pattern for thirteen claim-form options: each column is loaded into the dialog and
    ''' written back only when it returns OK.
    ''' </summary>
    Private Sub BtOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOptions.Click

        Dim FrOpt As New FrInsuranceOptions

        FrOpt.CmModif.Value = rwInsur("IDMODIF")
        FrOpt.CmUBRev1.Value = rwInsur("IDUBREV")
        FrOpt.ChOnly1Pt.Checked = rwInsur("ISONLY1PT")
        FrOpt.ChIsBlank31.Checked = rwInsur("ISBLANK31")
        FrOpt.ChIsPaym1500.Checked = rwInsur("ISPAYM1500")
        FrOpt.ChIsNot24J.Checked = rwInsur("ISNOT24J")
        FrOpt.ChYearFormat.Checked = rwInsur("YRFMT4DGT")
        FrOpt.Ch11Blank.Checked = rwInsur("IS11BLANK")
        FrOpt.Ch11BrancesBlank.Checked = rwInsur("ABCD11BLNK")
        FrOpt.ChPrintTaxID.Checked = rwInsur("PRNTTAXID")
        FrOpt.ChIsPrintSec.Checked = rwInsur("ISPRNTSEC")
        FrOpt.ChTaxonomy.Checked = rwInsur("ISNOTTAXN")
        FrOpt.ChRefID23.Checked = rwInsur("REFIDBOX23")

        FrOpt.ShowDialog()
        If FrOpt.DialogResult = System.Windows.Forms.DialogResult.OK Then
            rwInsur("IDMODIF") = FrOpt.CmModif.Value
            rwInsur("IDUBREV") = FrOpt.CmUBRev1.Value
            rwInsur("ISONLY1PT") = FrOpt.ChOnly1Pt.Checked
            rwInsur("ISBLANK31") = FrOpt.ChIsBlank31.Checked
            rwInsur("ISPAYM1500") = FrOpt.ChIsPaym1500.Checked
            rwInsur("ISNOT24J") = FrOpt.ChIsNot24J.Checked
            rwInsur("YRFMT4DGT") = FrOpt.ChYearFormat.Checked
            rwInsur("IS11BLANK") = FrOpt.Ch11Blank.Checked
            rwInsur("ABCD11BLNK") = FrOpt.Ch11BrancesBlank.Checked
            rwInsur("PRNTTAXID") = FrOpt.ChPrintTaxID.Checked
            rwInsur("ISPRNTSEC") = FrOpt.ChIsPrintSec.Checked
            rwInsur("ISNOTTAXN") = FrOpt.ChTaxonomy.Checked
            rwInsur("REFIDBOX23") = FrOpt.ChRefID23.Checked
        End If

    End Sub

    ''' <summary>
    ''' A matching zip code fills in city and state; an unknown zip leaves both unchanged.
    ''' </summary>
    Private Sub TxZip_ValueChanged(ByRef data As bsLookUpControl.bsLookUpResultData) Handles TxZip.ValueChanged
        Dim rw As DataRow

        rw = DM.ZipCodes.GetRowById2(data.Value)
        If rw Is Nothing Then Exit Sub

        TxCity.Text = CStr(rw("CITY")).Trim
        CmStates.Text = CStr(rw("STATE")).Trim

    End Sub

    ''' <summary>
    ''' Paper clears the Medicare selection. Electronic restores the IDMEDICARE value stored in the
    ''' row, not the last choice made in the control, and then moves focus to the Medicare combo.
    ''' </summary>
    Private Sub CmBillType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmBillType.SelectedIndexChanged
        If CmBillType.Text.Trim.ToUpper = "PAPER" Then
            CmMedicare.Value = C_ID_EMPTY
            SetControls()
        Else
            CmMedicare.Value = rwInsur("IDMEDICARE")
            SetControls()
            CmMedicare.Focus()
            CmMedicare.Select()
        End If

    End Sub

    ''' <summary>
    ''' After a successful save this is the stored record's id; for a new record that has not been
    ''' saved it is 0.
    ''' </summary>
    Public Function GetInsuranceID() As Integer
        Return CurID
    End Function

    ''' <summary>
    ''' When no row comes back, the controls keep their designer values.
    ''' </summary>
    Private Sub LoadData()

        rwInsur = DM.Insur.GetRowAddById(CurID)
        If rwInsur Is Nothing Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' For a new record PB33 is preset to 2, but the Commercial search below overrides it when
        ' such an item exists.
        If CurMode = C_NEW Then rwInsur("PB33") = 2

        FillTxText(TxCode, rwInsur("CODE"))
        CmFeeRate.Value = rwInsur("FEERATE")
        FillTxText(TxName, rwInsur("NAME"))
        CmInsType.Value = rwInsur("IDINSTYPE")
        FillTxText(TxAddress, rwInsur("ADDRESS"))
        FillTxText(TxAddress2, rwInsur("ADDRESS2"))
        FillTxText(TxCity, rwInsur("CITY"))
        CmStates.Value = rwInsur("IDSTATE")
        TxZip.Text = rwInsur("ZIP")
        TxZip.TextExt = rwInsur("ZIPEXT")
        TxPhone.Value = rwInsur("PHONE")
        TxFax.Value = rwInsur("FAX")
        TxPhone2.Value = rwInsur("CONTACT")

        CmBillType.Items.Clear()

        CmBillType.Items.Add("Paper     ")
        CmBillType.Items.Add("Electronic")

        ' The stored BILLTYPE text selects the matching item, so it must match the padded item
        ' text.
        CmBillType.Text = rwInsur("BILLTYPE")

        If CmBillType.Text.Trim.ToUpper = "PAPER" Then
            CmMedicare.Value = -1
        Else
            CmMedicare.Value = rwInsur("IDMEDICARE")
        End If

        CmAssignment.Items.Clear()
        CmAssignment.Items.Add("Y")
        CmAssignment.Items.Add("N")
        CmAssignment.Text = rwInsur("ASSIGNMENT")

        TxIdentification.Text = CStr(rwInsur("IDENTIF")).Trim
        CmPB33.Value = rwInsur("PB33")
        FillTxText(TxClmOffice, rwInsur("CLMOFFICE"))

        Dim i As Integer

        ' New-record defaults: the Commercial insurance type and PB33 are found by the text in the
        ' second column, and the first bill type (Paper) and the first assignment (Y) are
        ' selected. Changing the bill type index can raise CmBillType_SelectedIndexChanged.
        Select Case CurMode
            Case C_NEW

                For i = 0 To CmInsType.Items.Count - 1
                    If CStr(CmInsType.ItemsCol2(i)).Trim.ToUpper = "COMMERCIAL" Then
                        CmInsType.Value = CmInsType.ItemsCol1(i)
                        Exit For
                    End If
                Next i

                CmBillType.SelectedIndex = 0
                CmAssignment.SelectedIndex = 0


                For i = 0 To CmPB33.Items.Count - 1
                    If CStr(CmPB33.ItemsCol2(i)).Trim.ToUpper = "COMMERCIAL" Then
                        CmPB33.Value = CmPB33.ItemsCol1(i)
                        Exit For
                    End If
                Next i


        End Select
        LbMedicare.Text = C_MEDICARE.Trim & ":"
    End Sub

    ''' <summary>
    ''' Every control value is copied into the row before the uniqueness check, so on a duplicate
    ''' the row already holds the edits but nothing is stored and False is returned.
    ''' </summary>
    Private Function SaveData() As Boolean

        rwInsur("CODE") = TxCode.Text.Trim
        rwInsur("FEERATE") = CmFeeRate.Value
        rwInsur("NAME") = TxName.Text.Trim
        rwInsur("IDINSTYPE") = CmInsType.Value
        rwInsur("ADDRESS") = TxAddress.Text.Trim
        rwInsur("ADDRESS2") = TxAddress2.Text.Trim
        rwInsur("CITY") = TxCity.Text.Trim
        rwInsur("IDSTATE") = CmStates.Value
        rwInsur("ZIP") = TxZip.Text.Trim
        rwInsur("ZIPEXT") = TxZip.TextExt
        rwInsur("PHONE") = TxPhone.Value
        rwInsur("FAX") = TxFax.Text.Trim
        rwInsur("CONTACT") = TxPhone2.Text
        rwInsur("BILLTYPE") = CmBillType.Text.Trim
        rwInsur("ASSIGNMENT") = CmAssignment.Text.Trim
        rwInsur("IDENTIF") = TxIdentification.Text.Trim
        rwInsur("PB33") = CmPB33.Value
        rwInsur("IDMEDICARE") = CmMedicare.Value
        rwInsur("CLMOFFICE") = TxClmOffice.Text.Trim

        ' The code must be unique among all other records; the current record is excluded by its id.
        If DM.Insur.ValueIsNotUnique("CODE", Trim(TxCode.Text), CurID) Then
            MsgBox("Code " & Trim(TxCode.Text) & " already exist, please enter another", CStl(MsgBoxStyle.Exclamation), "Save New Insur")
            TxCode.Focus()
            Return False
        End If

        ' For a new record this turns CurID from 0 into the new id, so a later save updates that
        ' record instead of adding another.
        CurID = DM.Insur.SaveRowById(rwInsur, CurID)
        ' Refreshes the row's _INSTYPE column from DM.InsType, keyed by the row's ID and its saved
        ' IDINSTYPE.
        DM.Insur.FillFieldByID("_INSTYPE", "NAME", DM.InsType, rwInsur("ID"), rwInsur("IDINSTYPE"))
        Return True
    End Function

    Private Sub HideAnesthesia()
        If LC.EnbAnesMinutes Then
        Else
            BtAnesthesia.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Disposal reports the form to RF.Close.
    ''' </summary>
    Private Sub Form_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        RF.Close(Me)
    End Sub
End Class
