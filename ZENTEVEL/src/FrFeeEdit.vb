''' <summary>
''' Edits one fee schedule (name, provider, insurance and five rates) held as a DataRow from DM.Fee.
''' Each constructor runs FormNew, which fetches the row for CurID, fills the controls, subscribes
''' to SysInfo changes and applies SetControls. SetControls decides which rate boxes and buttons are
''' usable, from the insurance choice, LC.EnbAnesMinutes and the ENSETUP right. Saving copies the
''' controls back into the row, stores it by CurID, refreshes its provider name and closes; the
''' SysInfo handler is removed when the window handle is destroyed.
''' </summary>
Public Class FrFeeEdit
    Inherits bsFormEdit

    Private rwFee As DataRow
    ''' <summary>
    ''' The parameterless constructor sets neither field, so both stay 0.
    ''' </summary>
    Private CurID, Mode As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        FormNew()

    End Sub

    Public Sub New(ByVal lcCurId As Integer)
        MyBase.New()

        CurID = lcCurId
        ' An id of 0 means a new schedule; the "Else :" form makes Mode = C_EDIT the Else branch.
        If lcCurId = 0 Then Mode = C_NEW Else : Mode = C_EDIT
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        FormNew()

    End Sub

    Private Sub FormNew()
        CmInsurance.ReloadData()
        CmProvider.ReloadData()

        Select Case Mode
            Case C_NEW : Me.Text = "Edit New Fee Schedules"
            Case Else : Me.Text = "Edit Fee Schedules"
        End Select

        ' SaveRowById later uses this same CurID, so the id must not change while the form is
        ' open.
        rwFee = DM.Fee.GetRowAddById(CurID)

        ' With no row, the form keeps its designer captions and values, saving is disabled, no
        ' SysInfo handler is attached and SetControls never runs.
        If rwFee Is Nothing Then
            BtSave.Enabled = False
            Exit Sub
        End If

        LoadRateLabels()
        FillTxText(TxName, rwFee("NAME"))
        CmProvider.Value = CInt(rwFee("IDPROVIDER"))
        CmInsurance.Value = CInt(rwFee("IDINSUR"))
        FillDecimalValue(TxRate1, rwFee("RATE1"))
        FillDecimalValue(TxRate2, rwFee("RATE2"))
        FillDecimalValue(TxRate3, rwFee("RATE3"))
        FillDecimalValue(TxRate4, rwFee("RATE4"))
        FillDecimalValue(TxRate5, rwFee("RATE5"))

        ' Attached only when a row exists; the RemoveHandler in Form_HandleDestroyed is harmless
        ' otherwise, because removing an unattached handler does nothing.
        AddHandler DM.SysInfo.DataChanged, AddressOf Me.SysInfoChanged

        ' Runs after the insurance value is loaded, since that value decides which rate boxes are
        ' enabled.
        SetControls()

        IsDataChanged = False
        ' Set after SetControls, so this overrides the False that SetControls assigns when
        ' LC.EnbAnesMinutes is off.
        WarnOnDataChanged = True
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default
        CmProvider.Focus()
    End Sub

    Private Sub SetControls()
        ' For example, a positive id other than C_ID_DEFAULT leaves only rate 1 editable, while
        ' C_ID_DEFAULT or a value of 0 or below enables all five.
        If CmInsurance.Value > 0 Then
            If CmInsurance.Value = C_ID_DEFAULT Then
                TxRate1.Enabled = True
                TxRate2.Enabled = True
                TxRate3.Enabled = True
                TxRate4.Enabled = True
                TxRate5.Enabled = True
            Else
                TxRate1.Enabled = True
                TxRate2.Enabled = False
                TxRate3.Enabled = False
                TxRate4.Enabled = False
                TxRate5.Enabled = False
            End If
        Else
            TxRate1.Enabled = True
            TxRate2.Enabled = True
            TxRate3.Enabled = True
            TxRate4.Enabled = True
            TxRate5.Enabled = True
        End If

        ' With the flag off, saving is always disabled and the right only decides whether the
        ' fields stay editable; CmInsurance is never disabled here.
        If LC.EnbAnesMinutes Then
            If Not SC.GetRight("ENSETUP").CanAccess Then
                BtSave.Enabled = False
                TxName.Enabled = False
                TxRate1.Enabled = False
                TxRate2.Enabled = False
                TxRate3.Enabled = False
                TxRate4.Enabled = False
                TxRate5.Enabled = False
                CmProvider.Enabled = False
            End If
        Else
            WarnOnDataChanged = False
            BtSave.Enabled = False
            If Not SC.GetRight("ENSETUP").CanAccess Then
                TxName.Enabled = False
                TxRate1.Enabled = False
                TxRate2.Enabled = False
                TxRate3.Enabled = False
                TxRate4.Enabled = False
                TxRate5.Enabled = False
                CmProvider.Enabled = False
            End If
        End If
    End Sub

    Private Sub BtSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' An insurance must be chosen above C_ID_EMPTY; otherwise nothing is written and focus
        ' moves to the combo.
        If CmInsurance.Value <= C_ID_EMPTY Then
            CmInsurance.Focus()
            Exit Sub
        End If

        rwFee("NAME") = Me.TxName.Text
        rwFee("RATE1") = Me.TxRate1.Value
        rwFee("RATE2") = Me.TxRate2.Value
        rwFee("RATE3") = Me.TxRate3.Value
        rwFee("RATE4") = Me.TxRate4.Value
        rwFee("RATE5") = Me.TxRate5.Value
        rwFee("IDPROVIDER") = Me.CmProvider.Value
        rwFee("IDINSUR") = Me.CmInsurance.Value

        DM.Fee.SaveRowById(rwFee, CurID)
        ' Reads the row's ID after saving, so a newly added row uses the id the save produced.
        DM.Fee.FillFieldByID("_PROVNAME", "CODE", DM.Phys, CInt(rwFee("ID")), CInt(rwFee("IDPROVIDER")))

        IsDataChanged = False

        Close()

    End Sub

    Private Sub LoadRateLabels()
        LbRate1.Text = SI.Rate1.Trim
        LbRate2.Text = SI.Rate2.Trim
        LbRate3.Text = SI.Rate3.Trim
        LbRate4.Text = SI.Rate4.Trim
        LbRate5.Text = SI.Rate5.Trim

        ' Blank captions fall back to their number, e.g. SI.Rate3 of "  " trims to "" and shows
        ' "3".
        If LbRate1.Text.Length = 0 Then LbRate1.Text = "1"
        If LbRate2.Text.Length = 0 Then LbRate2.Text = "2"
        If LbRate3.Text.Length = 0 Then LbRate3.Text = "3"
        If LbRate4.Text.Length = 0 Then LbRate4.Text = "4"
        If LbRate5.Text.Length = 0 Then LbRate5.Text = "5"
    End Sub

    ''' <summary>
    ''' Re-running SetControls can enable or disable rate boxes and the Save button again as the
    ''' insurance changes.
    ''' </summary>
    Private Sub CmInsurance_ValueChanged() Handles CmInsurance.ValueChanged
        SetControls()
        LoadRateLabels()
    End Sub

    ''' <summary>
    ''' The change type and row id are ignored; any SysInfo change reloads all five labels.
    ''' </summary>
    Public Sub SysInfoChanged(ByVal type As bsDbfDataset.DataChangeType, ByVal rowid As Integer)
        LoadRateLabels()
    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        RemoveHandler DM.SysInfo.DataChanged, AddressOf Me.SysInfoChanged
    End Sub

End Class
