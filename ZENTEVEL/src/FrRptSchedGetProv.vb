''' <summary>
''' Setup of the Schedules report (Reports > Schedules [1019]): a day or the week holding the
''' date, one provider or all (side by side, in landscape up to 8). It loads the saved parameters,
''' saves the choices on OK, then runs RptSchedules and closes.
''' </summary>
Public Class FrRptSchedGetProv

    ''' <summary>
    ''' Filled from Main.RP in LoadData, refilled and saved by SaveData, and exposed through
    ''' ReportParams.
    ''' </summary>
    Private Params As RptSchedules.RptParams

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        CmProvider.IsShowRoom = True
        CmProvider.IsShowActiveProviderOnly = True
        CmProvider.AllowEmptyValue = False
        CmProvider.AllowAddItem = False
        CmProvider.AllowAllProviders = True
        CmProvider.ReloadData()
        ' LoadData runs before Form_Load sets IsLoaded, so any SetControls call raised by its
        ' assignments returns at once. The enabled states are first applied at Load.
        LoadData()
        Main.WaitDelete()
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.IsLoaded = True
        SetControls()
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        TxDate.Focus()
    End Sub

    Private Sub LoadData()
        Params = Main.RP.LoadRptSchedulesParams
        RbDay.Checked = Params.IsDay
        RbWeek.Checked = Not Params.IsDay
        TxDate.Value = Params.DayDate
        ' Any stored date before 1 Jan 1990, such as an unset Date, is replaced by today.
        If TxDate.Value < #1/1/1990# Then TxDate.Value = Date.Today
        CmProvider.Value = Params.IdProvider
        ' Side by side and landscape always start unchecked, even though SaveData stores both.
        ChConsProviders.Checked = False
        ChLandScape.Checked = False
    End Sub

    ''' <summary>
    ''' Opens on the date, view and provider shown in FrSchedules.
    ''' </summary>
    Public Sub SetDate(ByVal dDate As Date, ByVal IsWeek As Boolean, ByVal nIdProv As Integer)
        ' A provider id of 0 or less opens on all providers. SetControls applies the new values
        ' only if the form has already loaded; otherwise Form_Load does it.
        TxDate.Value = dDate
        RbDay.Checked = Not IsWeek
        RbWeek.Checked = IsWeek
        If nIdProv > 0 Then CmProvider.Value = nIdProv Else CmProvider.Value = C_ID_ALLPROVIDERS
        SetControls()
    End Sub

    Private Sub SetControls()
        If Not IsLoaded Then Exit Sub
        ' Providers side by side is a day report of all providers.
        ChConsProviders.Enabled = RbDay.Checked And CmProvider.Value = C_ID_ALLPROVIDERS
        If Not ChConsProviders.Enabled Then ChConsProviders.Checked = False
        ' Landscape depends on side by side. For example, choosing Week disables and unchecks side
        ' by side, which in turn disables and unchecks landscape.
        ChLandScape.Enabled = ChConsProviders.Checked
        If Not ChLandScape.Enabled Then ChLandScape.Checked = False
    End Sub

    Private Sub RbDay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbDay.Click
        RbDay.Checked = True
        RbWeek.Checked = False
        SetControls()
    End Sub

    Private Sub RbWeek_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbWeek.Click
        RbDay.Checked = False
        RbWeek.Checked = True
        SetControls()
    End Sub

    ''' <summary>
    ''' SetControls may uncheck ChConsProviders, which raises CheckedChanged and runs it once more;
    ''' that second pass finds nothing further to change.
    ''' </summary>
    Private Sub Controls_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmProvider.SelectedIndexChanged, ChConsProviders.CheckedChanged
        SetControls()
    End Sub

    ''' <summary>
    ''' Fills Params from the controls: the week runs from the first day of the week in Options.
    ''' </summary>
    Public Function SaveData() As Boolean
        Params.IsDay = RbDay.Checked
        Params.IsWeek = Not Params.IsDay
        Params.DayDate = TxDate.Value.Date
        If Params.IsDay Then
            Params.ReportFrom = Params.DayDate
            Params.ReportTo = Params.DayDate
        Else
            ' A week covers seven days inclusive: if GetWeekStart gives a Monday, ReportTo is the
            ' following Sunday.
            Params.ReportFrom = Main.SH.GetWeekStart(Params.DayDate)
            Params.ReportTo = Params.ReportFrom.AddDays(6)
        End If
        Params.IdProvider = CmProvider.Value
        Params.IdProviders = New ArrayList
        ' The provider list is reloaded before the all-providers ids are copied from it.
        Main.SH.LoadProviders()
        If Params.IdProvider = C_ID_ALLPROVIDERS Then
            Params.IsAllProviders = True
            For i As Integer = 0 To Main.SH.Providers.Count - 1
                Params.IdProviders.Add(Main.SH.Providers(i).Id)
            Next
        Else
            Params.IsAllProviders = False
            ' An id of 0 or less adds nothing and leaves the list empty, which the check below
            ' catches.
            If Params.IdProvider > 0 Then Params.IdProviders.Add(Params.IdProvider)
        End If
        Params.IsConsProviders = ChConsProviders.Checked
        Params.IsLansScape = ChLandScape.Checked
        ' The parameters reach Main.RP only when at least one provider id is present.
        If Params.IdProviders.Count = 0 Then
            MessageBox.Show("There is no providers data to print.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        Main.RP.SaveRptSchedulesParams(Params)
        Return True
    End Function

    Public ReadOnly Property ReportParams() As RptSchedules.RptParams
        Get
            Return Params
        End Get
    End Property

    Protected Overrides Function IsValid() As Boolean
        Me.Cursor = Cursors.WaitCursor
        ' False keeps the dialog open. On True the report has already run, and it is disposed
        ' right after RunReport returns.
        If Not SaveData() Then
            Me.Cursor = Cursors.Default
            Return False
        End If
        Main.WaitShow()
        Dim oRpt As New RptSchedules(Params)
        oRpt.RunReport()
        oRpt.Dispose()
        Me.Cursor = Cursors.Default
        Return True
    End Function

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Main.RF.Close(Me)
    End Sub

End Class
