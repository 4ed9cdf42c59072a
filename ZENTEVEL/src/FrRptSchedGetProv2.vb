''' <summary>
''' Setup of the Schedules-Hours/Patients report (Reports > Schedules [1020]): a date range and one
''' provider or all. It loads the saved parameters, saves the choices on OK, then runs
''' RptSchedulesPat and closes.
''' </summary>
Public Class FrRptSchedGetProv2

    Private Params As RptSchedulesPat.RptParams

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
        ' The saved values go straight into the controls. There is no SetControls here, so
        ' Form_Load only sets IsLoaded.
        Params = Main.RP.LoadRptSchedulesPatParams
        TxFrom.Value = Params.DateFr
        TxTo.Value = Params.DateTo
        CmProvider.Value = Params.IdProvider
        Main.WaitDelete()
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.IsLoaded = True
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        TxFrom.Focus()
    End Sub

    ''' <summary>
    ''' Fills Params from the controls, the providers of all providers from SH.Providers.
    ''' </summary>
    Public Function SaveData() As Boolean
        ' Only the date parts are compared, so times of day are ignored and equal dates give a
        ' one-day range.
        If TxTo.Value.Date < TxFrom.Value.Date Then
            Main.Msg("Check dates.")
            TxFrom.Focus()
            Return False
        End If
        Params.DateFr = TxFrom.Value.Date
        Params.DateTo = TxTo.Value.Date
        Params.IdProvider = CmProvider.Value
        Params.IdProviders = New ArrayList
        Main.SH.LoadProviders()
        If Params.IdProvider = C_ID_ALLPROVIDERS Then
            Params.IsAllProviders = True
            For i As Integer = 0 To Main.SH.Providers.Count - 1
                Params.IdProviders.Add(Main.SH.Providers(i).Id)
            Next
        Else
            Params.IsAllProviders = False
            ' An id of 0 or less leaves IdProviders empty, and it is still saved without a
            ' message.
            If Params.IdProvider > 0 Then Params.IdProviders.Add(Params.IdProvider)
        End If
        Main.RP.SaveRptSchedulesPatParams(Params)
        Return True
    End Function

    Public ReadOnly Property ReportParams() As RptSchedulesPat.RptParams
        Get
            Return Params
        End Get
    End Property

    Protected Overrides Function IsValid() As Boolean
        ' The dates are checked inside SaveData, so the wait cursor comes on only after they pass.
        If Not SaveData() Then Return False
        Me.Cursor = Cursors.WaitCursor
        Main.WaitShow()
        Dim oRpt As New RptSchedulesPat(Params)
        oRpt.RunReport()
        oRpt.Dispose()
        Me.Cursor = Cursors.Default
        Return True
    End Function

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Main.RF.Close(Me)
    End Sub

End Class
