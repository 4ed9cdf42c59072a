''' <summary>
''' Lets the user pick a date range, one selection mode (providers, patient groups or facilities)
''' and an open-claims-only flag, then runs the claims status report. The constructor's FormNew sets
''' up and reloads the three combos, fills the controls from stored parameters through LoadData, and
''' places the buttons. On OK, CheckData validates the dates, SaveData writes the choices into the
''' shared Params field and persists them, and a RptClaimsStatus built from Params runs before the
''' form closes. The radio handlers reset the other combos to the all value and leave only the combo
''' for the checked mode enabled.
''' </summary>
Public Class FrRptClaimsStatus
    Inherits ZENTEVEL.bsFormRf

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        FormNew()

    End Sub

    ''' <summary>
    ''' Holds the selections from LoadData, is overwritten by SaveData, and is handed to the report,
    ''' so it carries state through load, save and run.
    ''' </summary>
    Private Params As RptClaimsStatus.RptParams

    Private Sub FormNew()
        ' The wait cursor set here stays until Form_Shown restores the default.
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        CmPatGroup.AllowEmptyValue = False
        CmPatGroup.AllowAddItem = False
        ' The patient group and facility combos also get the all-providers option, because every
        ' mode stores its all choice as Main.C_ID_ALLPROVIDERS.
        CmPatGroup.AllowAllProviders = True

        CmFacilities.AllowEmptyValue = False
        CmFacilities.AllowAddItem = False
        CmFacilities.AllowAllProviders = True

        ' The combos are reloaded before LoadData assigns stored ids to their Value.
        CmProvider.ReloadData()
        CmPatGroup.ReloadData()
        CmFacilities.ReloadData()

        LoadData()

        ' LoadData has set IsLoaded to True by now, so this call passes its guard.
        SetControls()

        RePos()

        Me.ResumeLayout()
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Moves the form by GetRandPos on each axis.
        Me.Left = Me.Left + GetRandPos()
        Me.Top = Me.Top + GetRandPos()
        IsLoaded = True
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Main.WaitDelete()
        Me.Cursor = Cursors.Default
        TxFrom.Focus()
    End Sub

    Private Sub SetControls()
        If IsLoaded Then
            ' With fewer than two items, patient group mode is disabled and unchecked. Unchecking
            ' fires RbPatGroups_CheckedChanged, and with no radio checked the Else branch enables
            ' the facilities combo.
            If CmPatGroup.ItemsCol1.Count < 2 Then
                RbPatGroups.Enabled = False
                RbPatGroups.Checked = False
            End If
            TxFrom.Enabled = True
            TxTo.Enabled = True
            If RbProvider.Checked Then
                CmProvider.Enabled = True
                CmPatGroup.Enabled = False
                CmFacilities.Enabled = False
            ElseIf RbPatGroups.Checked Then
                CmProvider.Enabled = False
                CmPatGroup.Enabled = True
                CmFacilities.Enabled = False
            Else
                CmProvider.Enabled = False
                CmPatGroup.Enabled = False
                CmFacilities.Enabled = True
            End If
        End If
    End Sub

    Private Sub BtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOK.Click
        If Not CheckData() Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        If Not SaveData() Then Exit Sub
        ' The report is built from Params only after SaveData has filled and persisted it.
        Dim R As New RptClaimsStatus(Params)
        R.RunReport()
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub RbProvider_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbProvider.CheckedChanged
        If IsLoaded Then
            If RbProvider.Checked Then
                ' Both the checking and the unchecking radio fire their handlers on one change,
                ' and each handler calls SetControls. Only the newly checked one resets the other
                ' combos.
                CmPatGroup.Value = Main.C_ID_ALLPROVIDERS
                CmFacilities.Value = Main.C_ID_ALLPROVIDERS
            End If
            SetControls()
        End If
    End Sub

    Private Sub RbFacilities_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbFacilities.CheckedChanged
        If IsLoaded Then
            If RbFacilities.Checked Then
                CmPatGroup.Value = Main.C_ID_ALLPROVIDERS
                CmProvider.Value = Main.C_ID_ALLPROVIDERS
            End If
            SetControls()
        End If

    End Sub

    Private Sub RbPatGroups_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbPatGroups.CheckedChanged
        If IsLoaded Then
            If RbPatGroups.Checked Then
                CmProvider.Value = Main.C_ID_ALLPROVIDERS
                CmFacilities.Value = Main.C_ID_ALLPROVIDERS
            End If
            SetControls()
        End If
    End Sub

    Private Sub LoadData()
        Params = Main.RP.LoadRptClaimsStatusParams

        TxFrom.Value = Params.ReportFrom
        TxTo.Value = Params.ReportTo

        ' Any ReportSelectBy other than Providers or PatGroups falls through to facility mode.
        If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
            RbProvider.Checked = True
            RbPatGroups.Checked = False
            RbFacilities.Checked = False
            CmProvider.Value = Params.IdProvider
            CmPatGroup.Value = Main.C_ID_ALLPROVIDERS
            CmFacilities.Value = Main.C_ID_ALLPROVIDERS
        ElseIf Params.ReportSelectBy = Reports.ReportSelectBy.PatGroups Then
            RbProvider.Checked = False
            RbPatGroups.Checked = True
            RbFacilities.Checked = False
            CmProvider.Value = Main.C_ID_ALLPROVIDERS
            CmPatGroup.Value = Params.IdPatGroup
            CmFacilities.Value = Main.C_ID_ALLPROVIDERS
        Else
            RbProvider.Checked = False
            RbPatGroups.Checked = False
            RbFacilities.Checked = True
            CmProvider.Value = Main.C_ID_ALLPROVIDERS
            CmPatGroup.Value = Main.C_ID_ALLPROVIDERS
            CmFacilities.Value = Params.IdFacility
        End If

        ChIsOpenClaims.Checked = Params.IsOpenClaimsOnly

        ' The Checked assignments above raise the radio handlers, which act only once IsLoaded is
        ' True.
        IsLoaded = True

    End Sub

    Private Function CheckData() As Boolean
        ' Equal dates pass. A From date one day after To is rejected, and focus returns to TxFrom.
        If TxFrom.Value > TxTo.Value Then
            MsgBox("TO date must be greater than or equal to FROM date", MsgBoxStyle.OkOnly, Main.C_ZENTEVEL)
            TxFrom.Focus()
            Return False
        End If
        Return True
    End Function

    Private Function SaveData() As Boolean

        Params.ReportFrom = TxFrom.Value
        Params.ReportTo = TxTo.Value

        If RbProvider.Checked Then
            Params.ReportSelectBy = Reports.ReportSelectBy.Providers

            ' The all choice loads every provider sorted by code. A specific id loads just that
            ' provider. IdProvider is kept in both cases so LoadData can restore the combo.
            If CmProvider.Value = Main.C_ID_ALLPROVIDERS Then
                Params.Providers = Main.DM.GetProviders(arProviders.SortFields.CODE)
                Params.IsAllProviders = True
            Else
                Params.Providers = Main.DM.GetProvider(CmProvider.Value)
                Params.IsAllProviders = False
            End If
            Params.IdProvider = CmProvider.Value

        ElseIf RbPatGroups.Checked Then
            Params.ReportSelectBy = Reports.ReportSelectBy.PatGroups

            If CmPatGroup.Value = Main.C_ID_ALLPROVIDERS Then
                Params.PatGroups = Main.DM.GetPatGroups(arPatGroups.SortFields.CODE)
                Params.IsAllPatGroups = True
            Else
                Params.PatGroups = Main.DM.GetPatGroup(CmPatGroup.Value)
                Params.IsAllPatGroups = False
            End If
            Params.IdPatGroup = CmPatGroup.Value
        Else
            Params.ReportSelectBy = Reports.ReportSelectBy.Facilities

            ' Facilities follow the same pattern as providers, except that GetFacilities takes no
            ' sort field.
            If CmFacilities.Value = Main.C_ID_ALLPROVIDERS Then
                Params.Facilities = Main.DM.GetFacilities()
                Params.IsAllFacilities = True
            Else
                Params.Facilities = Main.DM.GetFacility(CmFacilities.Value)
                Params.IsAllFacilities = False
            End If
            Params.IdFacility = CmFacilities.Value

        End If

        ' Only the list and flags for the chosen mode are set. Those for the other modes keep
        ' their loaded values.
        Params.IsOpenClaimsOnly = ChIsOpenClaims.Checked

        ' Persisting here lets the next FormNew start from these choices.
        Main.RP.SaveRptClaimsStatusParams(Params)

        Return True
    End Function

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        Me.SuspendLayout()

        Dim Y As Integer
        Dim X As Integer

        ' Example: a client height of 200 and a button height of 23 give Y = 174, leaving 3 pixels
        ' below the buttons.
        Y = Me.ClientSize.Height - Me.BtCancel.Height - 3
        X = 5

        ' Example: a client width of 300 with 75-wide buttons puts OK at 140 and Cancel at 220.
        ' That leaves 5 pixels between them and 5 at the right edge.
        Me.BtOK.Left = Me.ClientSize.Width - Me.BtCancel.Width - Me.BtOK.Width - 10
        Me.BtOK.Top = Y

        Me.BtCancel.Left = Me.ClientSize.Width - Me.BtCancel.Width - 5
        Me.BtCancel.Top = Y

        ' Passing False skips an immediate layout pass after the buttons move.
        Me.ResumeLayout(False)
    End Sub

End Class
