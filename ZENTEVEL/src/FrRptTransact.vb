''' <summary>
''' Collects the settings for a transactions report. It loads them from the Params object into its
''' controls and writes the user's choices back to that same field when OK is pressed. Both
''' constructors run FormNew, which fills the combos, calls LoadData to copy Params into the
''' controls, then calls SetControls to enable or disable controls to match. Each radio click
''' handler keeps its group exclusive by hand and then calls SetControls again. The shared IsLoaded
''' flag makes SetControls and most handlers do nothing until LoadData finishes. SaveReportParams
''' turns the chosen provider, patient group or facility, or "all" of them, into a list read from
''' the database, and resets the running totals.
''' </summary>
Public Class FrRptTransact
    Inherits bsFormRf

    Private Params As RptTransactions.RptParams

    Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub
    Sub New(ByRef Params As RptTransactions.RptParams)
        MyBase.New()
        ' Params is assigned before FormNew because FormNew calls LoadData, which reads every
        ' field of it.
        Me.Params = Params
        InitializeComponent()
        FormNew()
    End Sub

    ''' <summary>
    ''' The order matters here. The combos are set up and reloaded, and the month lists filled,
    ''' before LoadData assigns their values and indexes. LoadData sets IsLoaded before SetControls
    ''' runs, because SetControls exits while IsLoaded is False. The wait cursor set here stays on
    ''' until Form_Shown resets it.
    ''' </summary>
    Private Sub FormNew()

        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        ' All three combos allow an "all" entry. The click handlers and LoadData put
        ' Main.C_ID_ALLPROVIDERS into each of them, including the patient group and facility
        ' combos.
        CmPatGroup.AllowEmptyValue = False
        CmPatGroup.AllowAddItem = False : CmPatGroup.AllowAllProviders = True
        CmProvider.AllowEmptyValue = False
        CmProvider.AllowAddItem = False : CmProvider.AllowAllProviders = True
        CmFacility.AllowEmptyValue = False
        CmFacility.AllowAddItem = False : CmFacility.AllowAllProviders = True

        CmProvider.ReloadData()
        CmPatGroup.ReloadData()
        CmFacility.ReloadData()

        ' The items are "01" to "12", so an item's index is its month minus one. SaveReportParams
        ' relies on this both ways, through SelectedIndex + 1 and through parsing the text.
        CmMonthFrom.Items.Clear()
        CmMonthFrom.Items.Add("01")
        CmMonthFrom.Items.Add("02")
        CmMonthFrom.Items.Add("03")
        CmMonthFrom.Items.Add("04")
        CmMonthFrom.Items.Add("05")
        CmMonthFrom.Items.Add("06")
        CmMonthFrom.Items.Add("07")
        CmMonthFrom.Items.Add("08")
        CmMonthFrom.Items.Add("09")
        CmMonthFrom.Items.Add("10")
        CmMonthFrom.Items.Add("11")
        CmMonthFrom.Items.Add("12")
        CmMonthFrom.DropDownStyle = ComboBoxStyle.DropDownList
        CmMonthFrom.MaxDropDownItems = 12
        CmMonthFrom.SelectedIndex = 0

        CmMonthTo.Items.Clear()
        CmMonthTo.Items.Add("01")
        CmMonthTo.Items.Add("02")
        CmMonthTo.Items.Add("03")
        CmMonthTo.Items.Add("04")
        CmMonthTo.Items.Add("05")
        CmMonthTo.Items.Add("06")
        CmMonthTo.Items.Add("07")
        CmMonthTo.Items.Add("08")
        CmMonthTo.Items.Add("09")
        CmMonthTo.Items.Add("10")
        CmMonthTo.Items.Add("11")
        CmMonthTo.Items.Add("12")
        CmMonthTo.DropDownStyle = ComboBoxStyle.DropDownList
        CmMonthTo.MaxDropDownItems = 12
        ' This defaults to the current month: in March, Month is 3, so index 2 selects "03".
        ' LoadData then overrides it with Params.MonthTo.
        CmMonthTo.SelectedIndex = Date.Now.Month - 1

        LoadData()
        SetControls()

        Me.RePos()

        Me.ResumeLayout()

        Main.WaitDelete()

    End Sub

    ''' <summary>
    ''' Restores the cursor that FormNew set to wait, once the form is actually visible.
    ''' </summary>
    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        TxFrom.Focus()
    End Sub

    ''' <summary>
    ''' Sets Enabled and TabStop from the radio buttons that are currently checked. It is called
    ''' after every radio click and once at the end of FormNew.
    ''' </summary>
    Private Sub SetControls()
        If IsLoaded = False Then Exit Sub

        ' A combo with fewer than two items leaves nothing to choose between, so its radio is
        ' disabled and unchecked, even if LoadData had checked it from Params.
        If CmPatGroup.ItemsCol1.Count < 2 Then
            RbPatGroup.Enabled = False
            RbPatGroup.Checked = False
        End If
        If CmFacility.ItemsCol1.Count < 2 Then
            RbFacility.Enabled = False
            RbFacility.Checked = False
        End If

        ' Date-range mode uses the From/To date boxes and allows Detail. Month mode, below, uses
        ' the month and year fields, disables Detail and disables YTD.
        If RbDate.Checked = True Then
            RbDetail.Enabled = True
            TxFrom.Enabled = True : TxTo.Enabled = True
            CmMonthFrom.Enabled = False : CmMonthTo.Enabled = False
            TxYearFrom.Enabled = False : TxYearTo.Enabled = False
            ChIncludeYTD.Enabled = True
        End If

        If RbMonth.Checked = True Then
            RbDetail.Enabled = False
            RbSummary.Enabled = True
            TxFrom.Enabled = False : TxTo.Enabled = False
            CmMonthFrom.Enabled = True : CmMonthTo.Enabled = True
            TxYearFrom.Enabled = True : TxYearTo.Enabled = True
            ChIncludeYTD.Enabled = False
        End If

        ' Only the checked button of each pair stays a tab stop, so tabbing lands on the current
        ' choice rather than on both buttons.
        RbSummary.TabStop = Not RbDetail.Checked
        RbDetail.TabStop = Not RbSummary.Checked

        RbDOS.TabStop = Not RbFileDate.Checked
        RbFileDate.TabStop = Not RbDOS.Checked

        If RbProvider.Checked = True Then
            RbProvider.TabStop = True : CmProvider.Enabled = True
            RbPatGroup.TabStop = False : CmPatGroup.Enabled = False
            RbFacility.TabStop = False : CmFacility.Enabled = False
        End If

        If RbPatGroup.Checked = True Then
            RbProvider.TabStop = False : CmProvider.Enabled = False
            RbFacility.TabStop = False : CmFacility.Enabled = False
            RbPatGroup.TabStop = True : CmPatGroup.Enabled = True
        End If

        If RbFacility.Checked = True Then
            RbProvider.TabStop = False : CmProvider.Enabled = False
            RbPatGroup.TabStop = False : CmPatGroup.Enabled = False
            RbFacility.TabStop = True : CmFacility.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' IsValid always returns True, so OK always saves. DialogResult.OK tells the caller to read
    ''' the updated Params.
    ''' </summary>
    Private Sub BtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOK.Click
        If IsValid() = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        SaveReportParams()
        Me.Cursor = Cursors.Default
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes with Cancel. Only SaveReportParams writes to Params, so nothing entered here is kept.
    ''' </summary>
    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub RbDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbDate.Click
        RbDate.Checked = True
        RbMonth.Checked = False
        SetControls()
    End Sub

    ''' <summary>
    ''' Month mode only allows a summary, so Detail is unchecked and Summary checked before
    ''' SetControls disables Detail.
    ''' </summary>
    Private Sub RbMonth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbMonth.Click
        RbDate.Checked = False
        RbMonth.Checked = True
        RbDetail.Checked = False
        RbSummary.Checked = True
        SetControls()
    End Sub

    Private Sub RbDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbDetail.Click
        RbDetail.Checked = True
        RbSummary.Checked = False
        SetControls()
    End Sub

    Private Sub RbSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbSummary.Click
        RbDetail.Checked = False
        RbSummary.Checked = True
        SetControls()
    End Sub

    ''' <summary>
    ''' File date and date of service are mutually exclusive. The IsLoaded check ignores clicks that
    ''' arrive before LoadData completes.
    ''' </summary>
    Private Sub RbFileDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbFileDate.Click
        If IsLoaded = False Then Exit Sub
        RbFileDate.Checked = True
        RbDOS.Checked = False
        SetControls()
    End Sub

    Private Sub RbDOS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbDOS.Click
        If IsLoaded = False Then Exit Sub
        RbFileDate.Checked = False
        RbDOS.Checked = True
        SetControls()
    End Sub

    ''' <summary>
    ''' Choosing provider mode resets the patient group and facility combos to the "all" value, so
    ''' that switching to one of them later starts from "all" rather than an old pick.
    ''' SaveReportParams reads only the combo whose radio is checked.
    ''' </summary>
    Private Sub RbProvider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbProvider.Click
        If IsLoaded = False Then Exit Sub
        RbProvider.Checked = True
        RbPatGroup.Checked = False
        RbFacility.Checked = False
        CmPatGroup.Value = Main.C_ID_ALLPROVIDERS
        CmFacility.Value = Main.C_ID_ALLPROVIDERS
        SetControls()
    End Sub

    Private Sub RbPatGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbPatGroup.Click
        If IsLoaded = False Then Exit Sub
        RbProvider.Checked = False
        RbFacility.Checked = False
        RbPatGroup.Checked = True
        CmProvider.Value = Main.C_ID_ALLPROVIDERS
        CmFacility.Value = Main.C_ID_ALLPROVIDERS
        SetControls()
    End Sub

    Private Sub RbFacility_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbFacility.Click
        If IsLoaded = False Then Exit Sub
        RbProvider.Checked = False
        RbPatGroup.Checked = False
        RbFacility.Checked = True
        CmProvider.Value = Main.C_ID_ALLPROVIDERS
        CmPatGroup.Value = Main.C_ID_ALLPROVIDERS
        SetControls()
    End Sub


    ''' <summary>
    ''' Normalizes the year when the field loses focus. A value of 0 or less becomes the current
    ''' year. A value of 1 to 49 becomes 2001 to 2049, so 24 becomes 2024. A value over 2100 becomes
    ''' the current year. Values from 50 to 2100, such as 75 or 1999, are kept as typed.
    ''' </summary>
    Private Sub TxYearFrom_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxYearFrom.LostFocus
        If TxYearFrom.Value < 1 Then TxYearFrom.Value = Date.Today.Year
        If TxYearFrom.Value < 50 Then TxYearFrom.Value = 2000 + TxYearFrom.Value
        If TxYearFrom.Value > 2100 Then TxYearFrom.Value = Date.Now.Year
    End Sub

    Private Sub TxYearTo_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxYearTo.LostFocus
        If TxYearTo.Value < 1 Then TxYearTo.Value = Date.Today.Year
        If TxYearTo.Value < 50 Then TxYearTo.Value = 2000 + TxYearTo.Value
        If TxYearTo.Value > 2100 Then TxYearTo.Value = Date.Now.Year
    End Sub

    ''' <summary>
    ''' Copies Params into the controls. The Case Else branch handles Facilities and any other
    ''' ReportSelectBy value, so facility mode is what gets shown for anything not listed.
    ''' </summary>
    Private Sub LoadData()

        Select Case Params.ReportSelectBy
            Case Reports.ReportSelectBy.Providers
                RbProvider.Checked = True
                RbPatGroup.Checked = False
                RbFacility.Checked = False
                CmProvider.Value = Params.IdProvider
                CmPatGroup.Value = Main.C_ID_ALLPROVIDERS
                CmFacility.Value = Main.C_ID_ALLPROVIDERS
            Case Reports.ReportSelectBy.PatGroups
                RbProvider.Checked = False
                RbPatGroup.Checked = True
                RbFacility.Checked = False
                CmProvider.Value = Main.C_ID_ALLPROVIDERS
                CmPatGroup.Value = Params.IdPatGroup
                CmFacility.Value = Main.C_ID_ALLPROVIDERS
            Case Else
                RbProvider.Checked = False
                RbPatGroup.Checked = False

                RbFacility.Checked = True
                CmProvider.Value = Main.C_ID_ALLPROVIDERS
                CmPatGroup.Value = Main.C_ID_ALLPROVIDERS
                CmFacility.Value = Params.IdFacility
        End Select
        ' Any ReportType other than Summary is shown as Detail.
        If Params.ReportType = Reports.ReportType.Summary Then
            RbSummary.Checked = True : RbDetail.Checked = False
        Else
            RbSummary.Checked = False : RbDetail.Checked = True
        End If
        TxFrom.Value = Params.ReportFrom
        TxTo.Value = Params.ReportTo
        TxYearFrom.Value = Params.YearFrom
        TxYearTo.Value = Params.YearTo
        ' MonthFrom and MonthTo are expected to be 1 to 12, since each maps directly to an index
        ' in the 12-item combos.
        CmMonthFrom.SelectedIndex = Params.MonthFrom - 1
        TxYearFrom.Value = Params.YearFrom
        CmMonthTo.SelectedIndex = Params.MonthTo - 1
        TxYearTo.Value = Params.YearTo
        RbFileDate.Checked = Params.IsFileDate
        RbDOS.Checked = Not Params.IsFileDate
        ' These lines set Checked directly without calling the click handlers. Enabled states are
        ' only applied when FormNew calls SetControls afterwards.
        RbMonth.Checked = Params.IsMonths
        RbDate.Checked = Not Params.IsMonths
        ChIncludeYTD.Checked = Params.IsIncludeYTD

        ' The guards in SetControls and in the click handlers only take effect from here on.
        IsLoaded = True
    End Sub
    Private Function IsValid() As Boolean

        Return True

    End Function

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    ''' <summary>
    ''' Keeps OK and Cancel at the bottom right on resize. The tops sit 3 pixels above the bottom
    ''' edge, and Cancel sits 5 pixels from the right edge. OK's right edge ends at width − Cancel
    ''' width − 10, which leaves a 5-pixel gap before Cancel.
    ''' </summary>
    Public Overrides Sub RePos()

        Me.SuspendLayout()

        Dim X As Integer
        Dim Y As Integer

        Y = Me.ClientSize.Height - BtCancel.Height - 3
        X = 5

        BtOK.Left = Me.ClientSize.Width - BtCancel.Width - BtOK.Width - 10
        BtOK.Top = Y
        BtCancel.Left = Me.ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = Y

        Me.ResumeLayout(False)

    End Sub


    ''' <summary>
    ''' Writes every control back into Params. The three category blocks are independent If
    ''' statements, but only one of their radios is checked at a time.
    ''' </summary>
    Private Sub SaveReportParams()
        ' These are set in every mode. In month mode they are set again below from the combo text,
        ' which yields the same month. In date mode MonthTo and YearTo are left as they were.
        Params.MonthFrom = CmMonthFrom.SelectedIndex + 1
        Params.YearFrom = Decimal.ToInt32(TxYearFrom.Value)

        Dim DvList As DataView
        Dim DrvList As DataRowView
        Dim DrList As DataRow

        ' With "all" chosen, every matching provider is loaded from PHYS, ordered by last and
        ' first name. With a single provider, just that row is looked up by ID. Either way the
        ' list starts new.
        If RbProvider.Checked = True Then
            Params.ReportSelectBy = Reports.ReportSelectBy.Providers
            Params.IdProvider = CmProvider.Value
            If CmProvider.Value = Main.C_ID_ALLPROVIDERS Then
                Params.IsAllProviders = True
                Params.Providers = New arProviders
                ' The text returned by GetUserFilterIn is placed between "ID" and "order by", so
                ' it supplies the restriction on which IDs are included.
                DvList = Main.DM.GetData("select * from PHYS where PROVIDER and ID" + Main.SC.GetUserFilterIn() + "order by LASTNAME,FIRSTNAME")
                If Not (DvList Is Nothing) AndAlso (DvList.Count > 0) Then
                    For i As Integer = 0 To DvList.Count - 1
                        DrvList = DvList.Item(i)
                        Params.Providers.AddProvider( _
                            CInt(DrvList.Item("ID")), _
                            CStr(DrvList.Item("LASTNAME")), _
                            CStr(DrvList.Item("FIRSTNAME")))
                        ' ItemLast is the provider added on the line above, so each title goes
                        ' onto the matching entry.
                        Params.Providers.ItemLast.Title = CStr(DrvList.Item("TITLE")).Trim
                    Next
                End If
                DrvList = Nothing : DvList.Dispose() : DvList = Nothing
            Else
                Params.IsAllProviders = False
                DrList = Main.DM.Phys.GetRowById2(CmProvider.Value)
                Params.Providers = New arProviders
                Params.Providers.AddProvider( _
                    CInt(DrList.Item("ID")), _
                    CStr(DrList.Item("LASTNAME")), _
                    CStr(DrList.Item("FIRSTNAME")))
                Params.Providers.ItemLast.Title = CStr(DrList.Item("TITLE")).Trim
                DrList = Nothing
            End If

            ' Fresh drFin objects are created so the period and YTD totals for the report start
            ' empty.
            Params.Providers.SumFin = New drFin
            Params.Providers.SumFinYTD = New drFin
        End If

        ' This follows the same pattern as the provider block, using PATGROUP ordered by code and
        ' name.
        If RbPatGroup.Checked = True Then
            Params.ReportSelectBy = Reports.ReportSelectBy.PatGroups
            Params.IdPatGroup = CmPatGroup.Value
            If CmPatGroup.Value = Main.C_ID_ALLPROVIDERS Then
                Params.IsAllPatGroups = True
                Params.PatGroups = New arPatGroups
                DvList = Main.DM.GetData("select * from PATGROUP order by CODE,NAME")
                If Not (DvList Is Nothing) AndAlso (DvList.Count > 0) Then
                    For i As Integer = 0 To DvList.Count - 1
                        DrvList = DvList.Item(i)
                        Params.PatGroups.AddPatGroup( _
                            CInt(DrvList.Item("ID")), _
                            CStr(DrvList.Item("CODE")), _
                            CStr(DrvList.Item("NAME")))
                    Next
                End If
                DrvList = Nothing : DvList.Dispose() : DvList = Nothing
            Else
                Params.IsAllPatGroups = False
                DrList = Main.DM.PatGroup.GetRowById2(CmPatGroup.Value)
                Params.PatGroups = New arPatGroups
                Params.PatGroups.AddPatGroup( _
                    CInt(DrList.Item("ID")), _
                    CStr(DrList.Item("CODE")), _
                    CStr(DrList.Item("NAME")))
                DrList = Nothing
            End If
            Params.PatGroups.SumFin = New drFin
            Params.PatGroups.SumFinYTD = New drFin
        End If


        ' This follows the same pattern again, using FACILITY ordered by code, with the display
        ' name taken from the FACILITY column.
        If RbFacility.Checked = True Then
            Params.ReportSelectBy = Reports.ReportSelectBy.Facilities
            Params.IdFacility = CmFacility.Value
            If CmFacility.Value = Main.C_ID_ALLPROVIDERS Then
                Params.IsAllFacilities = True
                Params.Facilities = New arFacilities
                DvList = Main.DM.GetData("select * from FACILITY order by CODE")
                If Not (DvList Is Nothing) AndAlso (DvList.Count > 0) Then
                    For i As Integer = 0 To DvList.Count - 1
                        DrvList = DvList.Item(i)
                        Params.Facilities.AddFacility( _
                            CInt(DrvList.Item("ID")), _
                            CStr(DrvList.Item("CODE")), _
                            CStr(DrvList.Item("FACILITY")))
                    Next
                End If
                DrvList = Nothing : DvList.Dispose() : DvList = Nothing
            Else
                Params.IsAllFacilities = False
                DrList = Main.DM.Facility.GetRowById2(CmFacility.Value)
                Params.Facilities = New arFacilities
                Params.Facilities.AddFacility( _
                    CInt(DrList.Item("ID")), _
                    CStr(DrList.Item("CODE")), _
                    CStr(DrList.Item("FACILITY")))
                DrList = Nothing
            End If
            Params.Facilities.SumFin = New drFin
            Params.Facilities.SumFinYTD = New drFin
        End If


        Params.ReportFrom = TxFrom.Value
        Params.ReportTo = TxTo.Value
        Params.IsFileDate = RbFileDate.Checked
        ' The file-date choice is also stored in Main.US.LsIsFileDate, outside this report's
        ' Params.
        Main.US.LsIsFileDate = RbFileDate.Checked
        If RbDetail.Checked = True Then
            Params.ReportType = Reports.ReportType.Detail
        Else
            Params.ReportType = Reports.ReportType.Summary
        End If
        Params.IsIncludeYTD = ChIncludeYTD.Checked
        ' In month mode the months are parsed from the combo text, so "03" gives 3. The years are
        ' converted from the numeric fields.
        If RbDate.Checked = True Then
            Params.IsMonths = False
        End If
        If RbMonth.Checked = True Then
            Params.IsMonths = True
            Params.MonthFrom = Integer.Parse(CmMonthFrom.Text)
            Params.MonthTo = Integer.Parse(CmMonthTo.Text)
            Params.YearFrom = Decimal.ToInt32(TxYearFrom.Value)
            Params.YearTo = Decimal.ToInt32(TxYearTo.Value)
        End If
    End Sub

End Class
