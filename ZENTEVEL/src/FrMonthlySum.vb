''' <summary>
''' Monthly Summary Report
''' </summary>
Public Class FrMonthlySum

    ''' <summary>
    ''' Report settings shared by every step of the form. They come from the constructor argument or
    ''' from RP in LoadData, are copied into the controls, are written back from the controls by
    ''' SaveReportParams, and are then handed to RptMonthlySum.
    ''' </summary>
    Private Params As RptMonthlySum.RptParams

#Region " CONSTRUCTOR "
    ''' <summary>
    ''' With no argument, Params stays Nothing here, so LoadData falls back to the settings saved by
    ''' RP.
    ''' </summary>
    Public Sub New()

        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub
    Public Sub New(ByVal oParams As RptMonthlySum.RptParams)

        MyBase.New()
        ' Params is assigned before FormNew runs, so LoadData shows these values instead of
        ' loading the saved ones.
        Me.Params = oParams
        InitializeComponent()
        FormNew()
    End Sub
#End Region

#Region " FUNCTIONS "
    ''' <summary>
    ''' New form
    ''' </summary>
    Private Sub FormNew()

        ' Both combos refuse empty values and added items but offer the all entry before
        ' ReloadData fills them, which lets C_ID_ALLPROVIDERS be selected later on.
        Me.CmProvider.AllowEmptyValue = False
        Me.CmProvider.AllowAddItem = False
        Me.CmProvider.AllowAllProviders = True

        Me.CmPatGroup.AllowEmptyValue = False
        Me.CmPatGroup.AllowAddItem = False
        Me.CmPatGroup.AllowAllProviders = True

        Me.CmProvider.ReloadData()
        Me.CmPatGroup.ReloadData()

        ' The month lists must be filled before LoadData, which selects a month by index. The item
        ' at index n is month n + 1, so month 3 maps to index 2 and the text "03". DropDownList
        ' keeps the user from typing a value outside this list.
        Me.CmMonthFrom.Items.Clear()
        Me.CmMonthFrom.Items.Add("01")
        Me.CmMonthFrom.Items.Add("02")
        Me.CmMonthFrom.Items.Add("03")
        Me.CmMonthFrom.Items.Add("04")
        Me.CmMonthFrom.Items.Add("05")
        Me.CmMonthFrom.Items.Add("06")
        Me.CmMonthFrom.Items.Add("07")
        Me.CmMonthFrom.Items.Add("08")
        Me.CmMonthFrom.Items.Add("09")
        Me.CmMonthFrom.Items.Add("10")
        Me.CmMonthFrom.Items.Add("11")
        Me.CmMonthFrom.Items.Add("12")
        Me.CmMonthFrom.DropDownStyle = ComboBoxStyle.DropDownList
        Me.CmMonthFrom.MaxDropDownItems = 12

        Me.CmMonthYTD.Items.Clear()
        Me.CmMonthYTD.Items.Add("01")
        Me.CmMonthYTD.Items.Add("02")
        Me.CmMonthYTD.Items.Add("03")
        Me.CmMonthYTD.Items.Add("04")
        Me.CmMonthYTD.Items.Add("05")
        Me.CmMonthYTD.Items.Add("06")
        Me.CmMonthYTD.Items.Add("07")
        Me.CmMonthYTD.Items.Add("08")
        Me.CmMonthYTD.Items.Add("09")
        Me.CmMonthYTD.Items.Add("10")
        Me.CmMonthYTD.Items.Add("11")
        Me.CmMonthYTD.Items.Add("12")
        Me.CmMonthYTD.DropDownStyle = ComboBoxStyle.DropDownList
        Me.CmMonthYTD.MaxDropDownItems = 12

        ' LoadData sets IsLoaded at its end, so SetControls has to run after it or it would do
        ' nothing.
        LoadData()
        SetControls()

        WaitDelete()
    End Sub
    ''' <summary>
    ''' Form shown
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Resets the cursor when the form appears and puts the first input in focus.
        Me.Cursor = Cursors.Default
        Me.CmMonthFrom.Focus()
    End Sub
    Private Sub SetControls()

        ' Skipped until LoadData has finished, so the radio events raised while values are loaded
        ' do not toggle the combos.
        If Me.IsLoaded = True Then

            ' With fewer than two entries in the group combo, selecting by group is turned off and
            ' the form is forced into provider mode.
            If CmPatGroup.ItemsCol1.Count < 2 Then
                RbPatGroups.Enabled = False
                RbPatGroups.Checked = False
                RbProvider.Checked = True
            End If

            ' Only the combo that matches the checked radio button is enabled.
            If RbProvider.Checked = True Then
                CmProvider.Enabled = True
                CmPatGroup.Enabled = False
            Else
                CmProvider.Enabled = False
                CmPatGroup.Enabled = True
            End If
        End If
    End Sub
    Private Sub BtOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOk.Click

        Dim Rpt As RptMonthlySum

        ' SaveReportParams returns False when the chosen provider or group row cannot be found;
        ' the form then stays open and no report runs.
        If Me.SaveReportParams() = False Then
            Exit Sub
        End If

        Rpt = New RptMonthlySum(Params)
        Rpt.RunReport()

        ' The cursor is reset only after RunReport returns.
        Me.Cursor = Cursors.Default
        Close()
    End Sub
    Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click

        ' Cancel closes without calling SaveReportParams, so the stored settings stay as they
        ' were.
        Me.DialogResult = DialogResult.Cancel
        Close()
    End Sub
    Private Sub RbProvider_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbProvider.CheckedChanged

        ' Ignores the events raised while LoadData checks the radio buttons.
        If Me.IsLoaded = False Then
            Return
        End If

        ' Both radio handlers fire on a switch. Only the one now checked resets the other combo to
        ' the all value, so the disabled combo never keeps a stale choice.
        If RbProvider.Checked = True Then
            CmPatGroup.Value = C_ID_ALLPROVIDERS
        End If

        SetControls()

    End Sub
    Private Sub RbPatGroups_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbPatGroups.CheckedChanged

        If Me.IsLoaded = False Then
            Return
        End If

        If RbPatGroups.Checked = True Then
            CmProvider.Value = C_ID_ALLPROVIDERS
        End If

        SetControls()

    End Sub
    Private Sub TxYearFrom_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxYearFrom.LostFocus
        ' CheckYear is applied when the field is left, so SaveReportParams reads an already
        ' normalized year.
        TxYearFrom.Value = CheckYear(Me.TxYearFrom.Value)
    End Sub
    Private Sub TxYearYTD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxYearYTD.LostFocus

        TxYearYTD.Value = CheckYear(Me.TxYearYTD.Value)
        ' Leaving the last year field sends focus back to the first month combo.
        CmMonthFrom.Focus()
    End Sub
    Private Sub CmMonthFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmMonthFrom.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter acts like Tab: it moves forward to the next tab stop, including nested
            ' controls, and wraps around at the end.
            MyBase.SelectNextControl(CmMonthFrom, True, True, True, True)
        End If
    End Sub
    Private Sub RbProvider_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RbProvider.KeyDown
        If e.KeyCode = Keys.Enter Then
            MyBase.SelectNextControl(RbProvider, True, True, True, True)
        End If
    End Sub
    Private Sub RbPatGroups_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RbPatGroups.KeyDown
        If e.KeyCode = Keys.Enter Then
            MyBase.SelectNextControl(RbPatGroups, True, True, True, True)
        End If
    End Sub
    Private Sub CmMonthYTD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmMonthYTD.KeyDown
        If e.KeyCode = Keys.Enter Then
            MyBase.SelectNextControl(CmMonthYTD, True, True, True, True)
        End If
    End Sub
    ''' <summary>
    ''' Load data from database to form
    ''' </summary>
    Private Sub LoadData()

        If Params Is Nothing Then
            ' Loads stored settings only when none were passed to the constructor.
            Params = RP.LoadRptMonthlySumParams()
        End If

        ' MonthFrom is expected in 1..12 and is turned into a zero-based index, so 12 becomes 11.
        Me.CmMonthFrom.SelectedIndex = Params.MonthFrom - 1
        ' The normalized year is stored back into Params as well as shown on the form.
        Params.YearFrom = CheckYear(Params.YearFrom)
        Me.TxYearFrom.Value = Params.YearFrom

        ' Only the id that matches the selection mode is shown. The other combo is set to the all
        ' value, mirroring the radio handlers.
        If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
            Me.RbProvider.Checked = True
            Me.RbPatGroups.Checked = False
            Me.CmProvider.Value = Params.IdProvider
            Me.CmPatGroup.Value = C_ID_ALLPROVIDERS
        Else
            Me.RbProvider.Checked = False
            Me.RbPatGroups.Checked = True
            Me.CmProvider.Value = C_ID_ALLPROVIDERS
            Me.CmPatGroup.Value = Params.IdPatGroup
        End If

        Me.ChPrimaryPayments.Checked = Params.PrimaryPayments
        Me.ChSecondaryPayments.Checked = Params.SecondaryPayments
        Me.ChPatientPay.Checked = Params.PatientPay
        Me.ChAdjustments.Checked = Params.Adjustments
        Me.ChCoPay.Checked = Params.CoPay
        Me.ChRefund.Checked = Params.Refund
        Me.ChDeductible.Checked = Params.Deductible
        Me.ChVisits.Checked = Params.Visits
        Me.ChNewPatients.Checked = Params.NewPatients

        ' Uses the same month-to-index mapping as the starting month.
        Me.CmMonthYTD.SelectedIndex = Params.MonthYTD - 1

        Params.YearYTD = CheckYear(Params.YearYTD)
        Me.TxYearYTD.Value = Params.YearYTD

        ' From here on, SetControls and the radio handlers react to changes.
        Me.IsLoaded = True
    End Sub
    ''' <summary>
    ''' Save report params
    ''' </summary>
    Private Function SaveReportParams() As Boolean

        Dim Dv As DataView
        Dim Dr As DataRowView
        Dim Row As DataRow
        Dim i As Integer

        ' Converts the index back to a month number, so index 0 gives 1.
        Params.MonthFrom = Me.CmMonthFrom.SelectedIndex + 1
        Params.YearFrom = Me.TxYearFrom.Value

        If Me.RbProvider.Checked = True Then

            ' Provider
            Params.ReportSelectBy = Reports.ReportSelectBy.Providers
            Params.IdProvider = Me.CmProvider.Value

            ' The all value is expanded into an explicit list read from PHYS, so the report
            ' receives the actual providers rather than a marker.
            If Me.CmProvider.Value = C_ID_ALLPROVIDERS Then

                ' All providers
                Params.IsAllProviders = True

                Params.Providers = New arProviders
                ' The text returned by SC.GetUserFilterIn is appended straight after ID, so it
                ' limits which provider ids enter the list. Rows come back ordered by last name,
                ' then first name.
                Dv = DM.GetData("select * from PHYS " & _
                                " where PROVIDER and ID" & SC.GetUserFilterIn & _
                                " order by LASTNAME,FIRSTNAME")

                ' A Nothing or empty view leaves Providers as an empty list rather than failing.
                If Dv IsNot Nothing AndAlso Dv.Count > 0 Then

                    For i = 0 To Dv.Count - 1

                        Dr = Dv.Item(i)
                        Params.Providers.AddProvider(CType(Dr("ID"), Integer), _
                                                     CType(Dr("LASTNAME"), String), _
                                                     CType(Dr("FIRSTNAME"), String))
                        ' ItemLast is the provider just added, so each title is attached to its
                        ' own entry.
                        Params.Providers.ItemLast.Title = CType(Dr("TITLE"), String).Trim
                    Next
                End If

                Dr = Nothing

                If Dv IsNot Nothing Then Dv.Dispose()
                Dv = Nothing
            Else

                ' Selected provider
                Params.IsAllProviders = False

                ' A single selected provider becomes a one-item list.
                Row = DM.Phys.GetRowById2(Me.CmProvider.Value)
                If Row Is Nothing Then
                    ' By this point the month, year, mode and id in Params have already been
                    ' overwritten, but nothing is saved.
                    Return False
                End If

                Params.Providers = New arProviders
                Params.Providers.AddProvider(CType(Row("ID"), Integer), _
                                             CType(Row("LASTNAME"), String), _
                                             CType(Row("FIRSTNAME"), String))
                Params.Providers.ItemLast.Title = CType(Row("TITLE"), String).Trim

                Row = Nothing
            End If
        Else

            ' PatGroup
            Params.ReportSelectBy = Reports.ReportSelectBy.PatGroups
            Params.IdPatGroup = Me.CmPatGroup.Value

            ' Group mode uses the same all value as provider mode to mean every patient group.
            If Me.CmPatGroup.Value = C_ID_ALLPROVIDERS Then

                ' All patient groups
                Params.IsAllPatGroups = True

                Params.PatGroups = New arPatGroups
                ' Every PATGROUP row is included, ordered by code then name, with no user filter.
                Dv = DM.GetData("select * from PATGROUP order by CODE,NAME")

                If Dv IsNot Nothing AndAlso Dv.Count > 0 Then

                    For i = 0 To Dv.Count - 1

                        Dr = Dv.Item(i)
                        Params.PatGroups.AddPatGroup(CType(Dr("ID"), Integer), _
                                                     CType(Dr("CODE"), String), _
                                                     CType(Dr("NAME"), String))
                    Next
                End If

                Dr = Nothing

                If Dv IsNot Nothing Then Dv.Dispose()
                Dv = Nothing
            Else

                ' Selected patient group
                Params.IsAllPatGroups = False

                Row = DM.PatGroup.GetRowById2(Me.CmPatGroup.Value)
                If Row Is Nothing Then
                    ' Same early return as for a missing provider row.
                    Return False
                End If

                Params.PatGroups = New arPatGroups
                Params.PatGroups.AddPatGroup(CType(Row("ID"), Integer), _
                                             CType(Row("CODE"), String), _
                                             CType(Row("NAME"), String))
                Row = Nothing
            End If
        End If

        ' check boxes
        Params.PrimaryPayments = Me.ChPrimaryPayments.Checked
        Params.SecondaryPayments = Me.ChSecondaryPayments.Checked
        Params.PatientPay = Me.ChPatientPay.Checked
        Params.Adjustments = Me.ChAdjustments.Checked
        Params.CoPay = Me.ChCoPay.Checked
        Params.Refund = Me.ChRefund.Checked
        Params.Deductible = Me.ChDeductible.Checked
        Params.Visits = Me.ChVisits.Checked
        Params.NewPatients = Me.ChNewPatients.Checked
        Params.MonthYTD = Me.CmMonthYTD.SelectedIndex + 1
        Params.YearYTD = Me.TxYearYTD.Value

        ' The chosen month and year become one month number. Subtracting one steps back a month,
        ' and the previous year and month are derived from that number, so crossing into the prior
        ' year is left to the Main helpers.
        Params.DataMonthNumber = Main.GetMonthNumber(Params.YearFrom, Params.MonthFrom)
        Params.DataPrevMonthNumber = Params.DataMonthNumber - 1
        Params.YearFromPrev = Main.GetYearFromMonthNumber(Params.DataPrevMonthNumber)
        Params.MonthFromPrev = Main.GetMonthFromMonthNumber(Params.DataPrevMonthNumber)

        ' Save report params
        RP.SaveRptMonthlySumParams(Params)

        ' Settings are saved only on this path, after every field is set, so the next open without
        ' arguments starts from them.
        Return True
    End Function
#End Region

End Class
