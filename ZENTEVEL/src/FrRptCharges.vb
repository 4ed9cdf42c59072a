' Dialog that gathers the settings for the charges report: a date range, whether that range
' applies to the file date or the date of service, whether to include procedures, and a selection
' by provider, patient group or facility. The constructor configures and fills the three combo
' boxes and then loads the saved settings into the controls. SetControls keeps the radio buttons
' and combos in step, and each radio click handler calls it. On OK the range is checked, SaveData
' copies the controls into Params and stores them, and RptCharges runs with that same Params
' object.
Imports ZENTEVEL.Reports

Public Class FrRptCharges
    Inherits ZENTEVEL.bsFormOkCancel

    ''' <summary>
    ''' Filled by LoadData from RP and overwritten by SaveData. The same object is then passed to
    ''' the procedure selection dialog and to RptCharges, so whatever they do to it is seen by the
    ''' report.
    ''' </summary>
    Private Params As RptCharges.RptParams

#Region " Init "

    ''' <summary>
    ''' InitializeComponent has to run before FormNew, because FormNew sets properties on the
    ''' designer-created controls.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        InitializeComponent()

        FormNew()

    End Sub


#End Region

#Region " Form "

    ''' <summary>
    ''' The combo lists are reloaded before LoadData assigns the saved ids to them. SetControls is
    ''' called here but returns at once unless IsLoaded is already set, so Form_Load calls it again.
    ''' The wait cursor set here is restored in Form_Shown.
    ''' </summary>
    Private Sub FormNew()

        Cursor = Cursors.WaitCursor

        CmPatGroup.AllowEmptyValue = False
        CmPatGroup.AllowAddItem = False
        CmPatGroup.AllowAllProviders = True

        CmProvider.AllowEmptyValue = False
        CmProvider.AllowAddItem = False
        CmProvider.AllowAllProviders = True

        CmFacility.AllowEmptyValue = False
        CmFacility.AllowAddItem = False
        CmFacility.AllowAllProviders = True

        'Data
        CmProvider.ReloadData()
        CmPatGroup.ReloadData()
        CmFacility.ReloadData()

        LoadData()

        SetControls()

        WaitDelete()

    End Sub

    ''' <summary>
    ''' IsLoaded is set before SetControls, so this call does the real work, and from here on the
    ''' radio click handlers respond.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Left = Left + GetRandPos()
        Top = Top + GetRandPos()

        IsLoaded = True

        SetControls()

    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Cursor = Cursors.Default

        TxFrom.Focus()

    End Sub

#End Region

#Region " Methods "
    ''' <summary>
    ''' Does nothing until the form has loaded. A patient group or facility choice is disabled and
    ''' unchecked when its combo has fewer than two entries.
    ''' </summary>
    Private Sub SetControls()

        If Not IsLoaded Then Return

        If CmPatGroup.ItemsCol1.Count < 2 Then

            RbPatGroup.Enabled = False
            RbPatGroup.Checked = False

        End If

        If CmFacility.ItemsCol1.Count < 2 Then

            RbFacility.Enabled = False
            RbFacility.Checked = False

        End If

        ' Exactly one date radio is checked, so only the checked one keeps a tab stop.
        RbDOS.TabStop = Not RbFileDate.Checked
        RbFileDate.TabStop = Not RbDOS.Checked

        ' The click handlers keep only one selection radio checked, so at most one of these three
        ' blocks applies. It enables its own combo and disables the other two.
        If RbProvider.Checked Then

            RbProvider.TabStop = True
            CmProvider.Enabled = True

            RbPatGroup.TabStop = False
            CmPatGroup.Enabled = False

            RbFacility.TabStop = False
            CmFacility.Enabled = False

        End If

        If RbPatGroup.Checked Then

            RbProvider.TabStop = False
            CmProvider.Enabled = False

            RbFacility.TabStop = False
            CmFacility.Enabled = False

            RbPatGroup.TabStop = True
            CmPatGroup.Enabled = True

        End If

        If RbFacility.Checked Then

            RbProvider.TabStop = False
            CmProvider.Enabled = False

            RbPatGroup.TabStop = False
            CmPatGroup.Enabled = False

            RbFacility.TabStop = True
            CmFacility.Enabled = True

        End If

    End Sub
    ''' <summary>
    ''' Any ReportSelectBy value other than Providers or PatGroups falls into the facility branch.
    ''' The combos that are not in use are set to the all entry.
    ''' </summary>
    Private Sub LoadData()

        Params = RP.LoadRptChargesParams

        Select Case Params.ReportSelectBy
            Case ReportSelectBy.Providers

                RbProvider.Checked = True
                RbPatGroup.Checked = False
                RbFacility.Checked = False

                CmProvider.Value = Params.IdProvider
                CmPatGroup.Value = C_ID_ALLPROVIDERS
                CmFacility.Value = C_ID_ALLPROVIDERS

            Case ReportSelectBy.PatGroups
                RbProvider.Checked = False
                RbPatGroup.Checked = True
                RbFacility.Checked = False

                CmProvider.Value = C_ID_ALLPROVIDERS
                CmPatGroup.Value = Params.IdPatGroup
                CmFacility.Value = C_ID_ALLPROVIDERS

            Case Else
                RbProvider.Checked = False
                RbPatGroup.Checked = False
                RbFacility.Checked = True

                CmProvider.Value = C_ID_ALLPROVIDERS
                CmPatGroup.Value = C_ID_ALLPROVIDERS
                CmFacility.Value = Params.IdFacility

        End Select

        ' The two date radios are set as opposites, so exactly one is checked.
        RbFileDate.Checked = Params.IsFileDate
        RbDOS.Checked = Not Params.IsFileDate

        TxFrom.Value = Params.ReportFrom
        TxTo.Value = Params.ReportTo

        ChProcedures.Checked = Params.IsProcedures

    End Sub
    ''' <summary>
    ''' The check itself is in IsValid. On failure this shows the message and returns False, which
    ''' stops BtOK_Click before anything is saved.
    ''' </summary>
    Private Function CheckData() As Boolean

        If Not IsValid() Then
            MsgBox("TO date must be greater than or equal to FROM date", MsgBoxStyle.OkOnly, C_ZENTEVEL)
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Returns False only when the procedure selection dialog is opened and not confirmed with OK.
    ''' Otherwise it returns True.
    ''' </summary>
    Private Function SaveData() As Boolean

        Params.ReportFrom = TxFrom.Value
        Params.ReportTo = TxTo.Value

        Params.IsProcedures = ChProcedures.Checked
        Params.IsFileDate = RbFileDate.Checked
        ' The date basis is also copied to US.LsIsFileDate, besides Params.
        US.LsIsFileDate = RbFileDate.Checked

        If RbProvider.Checked Then

            Params.ReportSelectBy = ReportSelectBy.Providers
            Params.IdProvider = CmProvider.Value

            ' The all entry, C_ID_ALLPROVIDERS, is expanded into every provider row returned by
            ' the query, in last name and then first name order. If the query returns nothing, the
            ' result is an empty list.
            If CmProvider.Value = C_ID_ALLPROVIDERS Then

                Params.IsAllProviders = True
                Params.Providers = New arProviders

                Dim dv As DataView
                Dim drv As DataRowView

                ' The text from SC.GetUserFilterIn is placed directly after ID and before order
                ' by, with no spaces added, so it has to bring its own spacing.
                dv = DM.GetData("select * from PHYS where PROVIDER and ID" & SC.GetUserFilterIn() & "order by LASTNAME,FIRSTNAME")
                If Not dv Is Nothing AndAlso dv.Count > 0 Then

                    Dim i As Integer

                    Dim Id As Integer
                    Dim LastName As String
                    Dim FirstName As String

                    For i = 0 To dv.Count - 1

                        drv = dv(i)

                        Id = CType(drv("ID"), Integer)
                        LastName = CType(drv("LASTNAME"), String)
                        FirstName = CType(drv("FIRSTNAME"), String)

                        Params.Providers.AddProvider(Id, LastName, FirstName)
                        ' The title is set on the entry that was just added, and trimmed.
                        Params.Providers.ItemLast.Title = CType(drv("TITLE"), String).Trim()


                    Next

                End If

                drv = Nothing
                If dv IsNot Nothing Then dv.Dispose()
                dv = Nothing

            Else

                Params.IsAllProviders = False

                Dim ProviderRow As DataRow

                ' The single provider row is looked up by the combo value. CType on these columns
                ' throws if a column holds DBNull.
                ProviderRow = DM.Phys.GetRowById2(CmProvider.Value)

                Params.Providers = New arProviders
                Params.Providers.AddProvider(CType(ProviderRow("ID"), Integer), CType(ProviderRow("LASTNAME"), String), CType(ProviderRow("FIRSTNAME"), String))
                Params.Providers.ItemLast.Title = CType(ProviderRow("TITLE"), String).Trim()

                ProviderRow = Nothing

            End If

            ' Both sum objects are replaced with new drFin instances on every save that uses this
            ' mode.
            Params.Providers.SumFin = New drFin
            Params.Providers.SumFinYTD = New drFin

        End If

        If RbPatGroup.Checked Then

            Params.ReportSelectBy = ReportSelectBy.PatGroups
            Params.IdPatGroup = CmPatGroup.Value

            ' Patient groups use the same C_ID_ALLPROVIDERS value to mean all groups.
            If CmPatGroup.Value = C_ID_ALLPROVIDERS Then

                Params.IsAllPatGroups = True
                Params.PatGroups = New arPatGroups

                Dim dv As DataView
                Dim drv As DataRowView

                ' All patient groups are listed, ordered by code and then name.
                dv = DM.GetData("select * from PATGROUP order by CODE,NAME")
                If Not dv Is Nothing AndAlso dv.Count > 0 Then

                    Dim i As Integer

                    Dim Id As Integer
                    Dim Code As String
                    Dim GroupName As String

                    For i = 0 To dv.Count - 1

                        drv = dv(i)

                        Id = CType(drv("ID"), Integer)
                        Code = CType(drv("CODE"), String)
                        GroupName = CType(drv("NAME"), String)

                        Params.PatGroups.AddPatGroup(Id, Code, GroupName)

                    Next

                End If

                drv = Nothing
                If dv IsNot Nothing Then dv.Dispose()
                dv = Nothing

            Else

                Params.IsAllPatGroups = False

                Dim PatGroupRow As DataRow

                PatGroupRow = DM.PatGroup.GetRowById2(CmPatGroup.Value)

                Params.PatGroups = New arPatGroups
                Params.PatGroups.AddPatGroup(CType(PatGroupRow("ID"), Integer), CType(PatGroupRow("CODE"), String), CType(PatGroupRow("NAME"), String))

                PatGroupRow = Nothing

            End If

            Params.PatGroups.SumFin = New drFin
            Params.PatGroups.SumFinYTD = New drFin

        End If

        If RbFacility.Checked Then

            Params.ReportSelectBy = ReportSelectBy.Facilities
            Params.IdFacility = CmFacility.Value

            ' Facilities also use C_ID_ALLPROVIDERS to mean all. Each facility row gives its ID,
            ' CODE and FACILITY columns.
            If CmFacility.Value = C_ID_ALLPROVIDERS Then

                Params.IsAllFacilities = True
                Params.Facilities = New arFacilities

                Dim dv As DataView
                Dim drv As DataRowView

                dv = DM.GetData("select * from FACILITY order by CODE")
                If Not dv Is Nothing AndAlso dv.Count > 0 Then

                    Dim i As Integer

                    Dim Id As Integer
                    Dim Code As String
                    Dim Facility As String

                    For i = 0 To dv.Count - 1

                        drv = dv(i)

                        Id = CType(drv("ID"), Integer)
                        Code = CType(drv("CODE"), String)
                        Facility = CType(drv("FACILITY"), String)

                        Params.Facilities.AddFacility(Id, Code, Facility)

                    Next

                End If

                drv = Nothing
                If dv IsNot Nothing Then dv.Dispose()
                dv = Nothing

            Else

                Params.IsAllFacilities = False

                Dim PatGroupRow As DataRow

                ' The variable name comes from the patient group branch, but it holds the facility
                ' row here.
                PatGroupRow = DM.Facility.GetRowById2(CmFacility.Value)

                Params.Facilities = New arFacilities
                Params.Facilities.AddFacility(CType(PatGroupRow("ID"), Integer), CType(PatGroupRow("CODE"), String), CType(PatGroupRow("FACILITY"), String))

                PatGroupRow = Nothing

            End If

            Params.Facilities.SumFin = New drFin
            Params.Facilities.SumFinYTD = New drFin

        End If

        ' The settings are stored before the procedure dialog opens, so they are kept even if that
        ' dialog is cancelled.
        RP.SaveRptChargesParams(Params)

        If Params.IsProcedures Then

            ' The procedure dialog works on the same Params. Only an OK result lets the report
            ' run.
            Dim FrSProc As New FrRpChargesSelectProc(Params)

            If FrSProc.ShowDialog = Windows.Forms.DialogResult.OK Then
                FrSProc.Dispose()
                FrSProc = Nothing
                Return True
            End If

            FrSProc.Dispose()
            FrSProc = Nothing

            Return False

        End If

        Return True

    End Function
#End Region

#Region " Event Handlers "

    Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click

        Close()

    End Sub
    ''' <summary>
    ''' The order is: validate, save (which may show the procedure dialog), run the report, close.
    ''' If either check fails, the form stays open, and the cursor is reset when saving fails.
    ''' </summary>
    Private Sub BtOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOK.Click

        If CheckData() = False Then Return

        Cursor = Cursors.WaitCursor
        If SaveData() = False Then
            Cursor = Cursors.Default
            Return
        End If


        Dim Rpt As New RptCharges(Params)
        Rpt.RunReport()

        Cursor = Cursors.Default

        Close()

    End Sub

    ''' <summary>
    ''' Clicks that arrive before Form_Load are ignored. Each handler sets its own radio pair by
    ''' hand and then refreshes the controls.
    ''' </summary>
    Private Sub RbFileDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbFileDate.Click

        If Not IsLoaded Then Return

        RbFileDate.Checked = True
        RbDOS.Checked = False

        SetControls()

    End Sub
    Private Sub RbDOS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbDOS.Click

        If Not IsLoaded Then Return

        RbFileDate.Checked = False
        RbDOS.Checked = True

        SetControls()

    End Sub

    ''' <summary>
    ''' Choosing a selection mode resets the other two combos to the all entry, so only the active
    ''' combo carries a specific id into SaveData.
    ''' </summary>
    Private Sub RbProvider_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbProvider.Click

        If Not IsLoaded Then Return

        RbProvider.Checked = True
        RbPatGroup.Checked = False
        RbFacility.Checked = False

        CmPatGroup.Value = C_ID_ALLPROVIDERS
        CmFacility.Value = C_ID_ALLPROVIDERS

        SetControls()

    End Sub
    Private Sub RbPatGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbPatGroup.Click

        If Not IsLoaded Then Return

        RbProvider.Checked = False
        RbFacility.Checked = False
        RbPatGroup.Checked = True

        CmProvider.Value = C_ID_ALLPROVIDERS
        CmFacility.Value = C_ID_ALLPROVIDERS

        SetControls()

    End Sub
    Private Sub RbFacility_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbFacility.Click

        If Not IsLoaded Then Return

        RbProvider.Checked = False
        RbPatGroup.Checked = False
        RbFacility.Checked = True

        CmProvider.Value = C_ID_ALLPROVIDERS
        CmPatGroup.Value = C_ID_ALLPROVIDERS

        SetControls()

    End Sub

#End Region


    ''' <summary>
    ''' Equal dates pass. For example, From 3 and To 3 is valid, while From 4 and To 3 returns
    ''' False.
    ''' </summary>
    Protected Overrides Function IsValid() As Boolean

        If TxFrom.Value > TxTo.Value Then Return False
        Return True

    End Function
End Class
