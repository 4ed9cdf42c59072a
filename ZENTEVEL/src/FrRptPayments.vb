''' <summary>
''' Setup dialog of the Payments and Adjustments report. It edits the RptPayments parameters the
''' caller passes in and fills their provider, patient group or facility list on OK.
''' </summary>
Public Class FrRptPayments
    Inherits bsFormRf

    ''' <summary>
    ''' Set once in the constructor; LoadData reads its fields into the controls and
    ''' SaveReportParams writes the dialog's choices back into it.
    ''' </summary>
    Private Params As RptPayments.RptParams

    Sub New(ByRef Params As RptPayments.RptParams)
        MyBase.New()
        ' Params is assigned before FormNew because FormNew calls LoadData, which reads it.
        Me.Params = Params
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        ' The wait cursor set here stays on until Form_Shown restores the default.
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        ' Each combo offers its all-entries item and no blank or add item, so LoadData can set
        ' Main.C_ID_ALLPROVIDERS on any of the three.
        CmPatGroup.AllowEmptyValue = False
        CmPatGroup.AllowAddItem = False : CmPatGroup.AllowAllProviders = True
        CmProvider.AllowEmptyValue = False
        CmProvider.AllowAddItem = False : CmProvider.AllowAllProviders = True
        CmFacility.AllowEmptyValue = False
        CmFacility.AllowAddItem = False : CmFacility.AllowAllProviders = True

        ' The lists are filled before LoadData so that its Value assignments find their entries.
        CmProvider.ReloadData()
        CmPatGroup.ReloadData()
        CmFacility.ReloadData()

        ' LoadData must run before SetControls, because SetControls does nothing until LoadData
        ' sets IsLoaded.
        LoadData()
        SetControls()

        ' RePos places the buttons once while layout is suspended, and ResumeLayout(False) does
        ' not force an extra layout pass.
        Me.RePos()
        Me.ResumeLayout(False)

        Main.WaitDelete()
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        TxFrom.Focus()
    End Sub

    Private Sub LoadData()
        ' Providers and PatGroups have their own cases, and any other value, Facilities included,
        ' falls to Case Else. The two combos not chosen are reset to the all-entries marker.
        Select Case Params.ReportSelectBy
            Case Reports.ReportSelectBy.Providers
                RbProvider.Checked = True : RbPatGroup.Checked = False : RbFacility.Checked = False
                CmProvider.Value = Params.IdProvider
                CmPatGroup.Value = Main.C_ID_ALLPROVIDERS
                CmFacility.Value = Main.C_ID_ALLPROVIDERS
            Case Reports.ReportSelectBy.PatGroups
                RbProvider.Checked = False : RbPatGroup.Checked = True : RbFacility.Checked = False
                CmProvider.Value = Main.C_ID_ALLPROVIDERS
                CmPatGroup.Value = Params.IdPatGroup
                CmFacility.Value = Main.C_ID_ALLPROVIDERS
            Case Else
                RbProvider.Checked = False : RbPatGroup.Checked = False : RbFacility.Checked = True
                CmProvider.Value = Main.C_ID_ALLPROVIDERS
                CmPatGroup.Value = Main.C_ID_ALLPROVIDERS
                CmFacility.Value = Params.IdFacility
        End Select
        ' RbDOS always takes the inverse of IsFileDate, so exactly one of the date-basis options
        ' starts checked.
        TxFrom.Value = Params.ReportFrom
        TxTo.Value = Params.ReportTo
        RbFileDate.Checked = Params.IsFileDate
        RbDOS.Checked = Not Params.IsFileDate
        ChIncludeYTD.Checked = Params.IsIncludeYTD

        ' This is set last, so SetControls and each Click handler do nothing until every control
        ' holds its loaded value.
        IsLoaded = True
    End Sub

    ''' <summary>
    ''' The radio buttons have AutoCheck off, so the Click handlers check one option and uncheck
    ''' its partners before calling here.
    ''' </summary>
    Private Sub SetControls()
        If IsLoaded = False Then Exit Sub

        ' With fewer than two entries in the list, this option is disabled and unchecked.
        If CmPatGroup.ItemsCol1.Count < 2 Then
            RbPatGroup.Enabled = False
            RbPatGroup.Checked = False
        End If
        If CmFacility.ItemsCol1.Count < 2 Then
            RbFacility.Enabled = False
            RbFacility.Checked = False
        End If
        ' A saved choice that was just unchecked falls back to providers. For example, PatGroups
        ' saved with a short group list ends with RbProvider checked, and CmProvider still holds
        ' the all-entries marker that LoadData gave it, so the report covers all providers.
        If Not RbPatGroup.Checked AndAlso Not RbFacility.Checked Then RbProvider.Checked = True

        ' Only the combo of the checked option can be edited.
        CmProvider.Enabled = RbProvider.Checked
        CmPatGroup.Enabled = RbPatGroup.Checked
        CmFacility.Enabled = RbFacility.Checked
    End Sub

    Private Sub BtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOK.Click
        ' IsValid checks only the date order, and the wait cursor comes on only after it passes.
        If IsValid() = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        SaveReportParams()
        Me.Cursor = Cursors.Default
        ' Cancel skips SaveReportParams, so this dialog writes into Params only on this OK path.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' This date-basis pair is kept exclusive by hand. No SetControls call is needed because the
    ''' choice enables nothing else.
    ''' </summary>
    Private Sub RbFileDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbFileDate.Click
        If IsLoaded = False Then Exit Sub
        RbFileDate.Checked = True
        RbDOS.Checked = False
    End Sub

    Private Sub RbDOS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbDOS.Click
        If IsLoaded = False Then Exit Sub
        RbFileDate.Checked = False
        RbDOS.Checked = True
    End Sub

    ''' <summary>
    ''' Each option resets the other two combos to the all-entries marker before SetControls
    ''' disables them, so a value picked earlier does not linger unseen.
    ''' </summary>
    Private Sub RbProvider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbProvider.Click
        If IsLoaded = False Then Exit Sub
        RbProvider.Checked = True : RbPatGroup.Checked = False : RbFacility.Checked = False
        CmPatGroup.Value = Main.C_ID_ALLPROVIDERS
        CmFacility.Value = Main.C_ID_ALLPROVIDERS
        SetControls()
    End Sub

    Private Sub RbPatGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbPatGroup.Click
        If IsLoaded = False Then Exit Sub
        RbProvider.Checked = False : RbPatGroup.Checked = True : RbFacility.Checked = False
        CmProvider.Value = Main.C_ID_ALLPROVIDERS
        CmFacility.Value = Main.C_ID_ALLPROVIDERS
        SetControls()
    End Sub

    Private Sub RbFacility_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbFacility.Click
        If IsLoaded = False Then Exit Sub
        RbProvider.Checked = False : RbPatGroup.Checked = False : RbFacility.Checked = True
        CmProvider.Value = Main.C_ID_ALLPROVIDERS
        CmPatGroup.Value = Main.C_ID_ALLPROVIDERS
        SetControls()
    End Sub

    Private Function IsValid() As Boolean
        ' Equal dates are accepted, so a one-day range is valid.
        If TxFrom.Value > TxTo.Value Then
            MsgBox("TO date must be greater than or equal to FROM date", MsgBoxStyle.Exclamation, Main.C_MED)
            TxFrom.Focus()
            Return False
        End If
        Return True
    End Function

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        Me.SuspendLayout()
        ' The buttons sit at the bottom right: Cancel 5 px from the right edge, OK 5 px to its
        ' left, and both 3 px above the bottom. For a 400×300 client with 75×23 buttons, Y = 274,
        ' OK.Left = 240 and Cancel.Left = 320.
        Dim Y As Integer = Me.ClientSize.Height - BtCancel.Height - 3
        BtOK.Left = Me.ClientSize.Width - BtCancel.Width - BtOK.Width - 10
        BtOK.Top = Y
        BtCancel.Left = Me.ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = Y
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Copies the dialog into Params and builds the list of providers, patient groups or
    ''' facilities the report prints: every one for the "All" entry, else the one chosen.
    ''' </summary>
    Private Sub SaveReportParams()
        ' These locals are shared by the three option branches below.
        Dim DvList As DataView
        Dim DrvList As DataRowView
        Dim DrList As DataRow

        If RbProvider.Checked = True Then
            Params.ReportSelectBy = Reports.ReportSelectBy.Providers
            Params.IdProvider = CmProvider.Value
            ' Each branch starts from a new, empty list, so running again on the same Params does
            ' not append to earlier entries.
            Params.Providers = New arProviders
            If CmProvider.Value = Main.C_ID_ALLPROVIDERS Then
                Params.IsAllProviders = True
                ' Providers are narrowed by the clause from SC.GetUserFilterIn, appended after ID,
                ' and ordered by last name and then first name.
                DvList = Main.DM.GetData("select * from PHYS where PROVIDER and ID" + Main.SC.GetUserFilterIn() + "order by LASTNAME,FIRSTNAME")
                ' A Nothing view leaves the list empty while IsAllProviders stays True.
                If Not (DvList Is Nothing) Then
                    For i As Integer = 0 To DvList.Count - 1
                        DrvList = DvList.Item(i)
                        Params.Providers.AddProvider(CInt(DrvList.Item("ID")), CStr(DrvList.Item("LASTNAME")), CStr(DrvList.Item("FIRSTNAME")))
                        ' ItemLast is the entry AddProvider has just appended, so the title
                        ' attaches to that provider.
                        Params.Providers.ItemLast.Title = CStr(DrvList.Item("TITLE")).Trim
                    Next
                    DvList.Dispose()
                End If
            Else
                Params.IsAllProviders = False
                ' A single choice reads just the row of the selected id.
                DrList = Main.DM.Phys.GetRowById2(CmProvider.Value)
                Params.Providers.AddProvider(CInt(DrList.Item("ID")), CStr(DrList.Item("LASTNAME")), CStr(DrList.Item("FIRSTNAME")))
                Params.Providers.ItemLast.Title = CStr(DrList.Item("TITLE")).Trim
            End If
            ' New drFin objects replace any totals a previous run left on the list.
            Params.Providers.SumFin = New drFin
            Params.Providers.SumFinYTD = New drFin
        End If

        If RbPatGroup.Checked = True Then
            Params.ReportSelectBy = Reports.ReportSelectBy.PatGroups
            Params.IdPatGroup = CmPatGroup.Value
            Params.PatGroups = New arPatGroups
            ' The providers' all-entries constant also marks "all" for patient groups and
            ' facilities.
            If CmPatGroup.Value = Main.C_ID_ALLPROVIDERS Then
                Params.IsAllPatGroups = True
                ' Unlike the provider query, patient groups get no user filter and come sorted by
                ' CODE and then NAME.
                DvList = Main.DM.GetData("select * from PATGROUP order by CODE,NAME")
                If Not (DvList Is Nothing) Then
                    For i As Integer = 0 To DvList.Count - 1
                        DrvList = DvList.Item(i)
                        Params.PatGroups.AddPatGroup(CInt(DrvList.Item("ID")), CStr(DrvList.Item("CODE")), CStr(DrvList.Item("NAME")))
                    Next
                    DvList.Dispose()
                End If
            Else
                Params.IsAllPatGroups = False
                DrList = Main.DM.PatGroup.GetRowById2(CmPatGroup.Value)
                Params.PatGroups.AddPatGroup(CInt(DrList.Item("ID")), CStr(DrList.Item("CODE")), CStr(DrList.Item("NAME")))
            End If
            Params.PatGroups.SumFin = New drFin
            Params.PatGroups.SumFinYTD = New drFin
        End If

        If RbFacility.Checked = True Then
            Params.ReportSelectBy = Reports.ReportSelectBy.Facilities
            Params.IdFacility = CmFacility.Value
            Params.Facilities = New arFacilities
            If CmFacility.Value = Main.C_ID_ALLPROVIDERS Then
                Params.IsAllFacilities = True
                ' Facilities are sorted by CODE only, and their FACILITY column is passed as the
                ' third value.
                DvList = Main.DM.GetData("select * from FACILITY order by CODE")
                If Not (DvList Is Nothing) Then
                    For i As Integer = 0 To DvList.Count - 1
                        DrvList = DvList.Item(i)
                        Params.Facilities.AddFacility(CInt(DrvList.Item("ID")), CStr(DrvList.Item("CODE")), CStr(DrvList.Item("FACILITY")))
                    Next
                    DvList.Dispose()
                End If
            Else
                Params.IsAllFacilities = False
                DrList = Main.DM.Facility.GetRowById2(CmFacility.Value)
                Params.Facilities.AddFacility(CInt(DrList.Item("ID")), CStr(DrList.Item("CODE")), CStr(DrList.Item("FACILITY")))
            End If
            Params.Facilities.SumFin = New drFin
            Params.Facilities.SumFinYTD = New drFin
        End If

        ' These fields are written whichever option ran, and IsFileDate is read from RbFileDate
        ' alone.
        Params.ReportFrom = TxFrom.Value
        Params.ReportTo = TxTo.Value
        Params.IsFileDate = RbFileDate.Checked
        Params.IsIncludeYTD = ChIncludeYTD.Checked
    End Sub

End Class
