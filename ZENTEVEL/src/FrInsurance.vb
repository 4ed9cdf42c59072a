' Dialog that gathers the options for the insurance report: a provider (or all providers) and a
' from/to month and year range. At construction, LoadData fills the controls from previously
' stored parameters in the shared Params object. On OK, SaveData copies the control values back
' into that same object and stores it. RptInsurance then runs with it, so the report always uses
' exactly what was just saved. LoadData must run before SaveData, since SaveData only overwrites
' fields of the object LoadData created.
Imports System.Windows.Forms

Public Class FrInsurance

    '///////////////////////////////////////////////////////////////////
    Private Params As RptInsurance.RptParams
    '///////////////////////////////////////////////////////////////////


    Public Sub New()
        InitializeComponent()
        FormNew()
    End Sub


    '///////////////////////////////////////////////////////////////////
    Private Sub FormNew()
        ' The wait cursor stays on through LoadData. Form_Shown resets it once the form first
        ' appears.
        Me.Cursor = Cursors.WaitCursor
        LoadData()
        CmMonthFrom.Focus()
    End Sub


    '///////////////////////////////////////////////////////////////////
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = Me.Left + Main.GetRandPos()
        Me.Top = Me.Top + Main.GetRandPos()
        CmMonthFrom.Focus()
    End Sub


    '///////////////////////////////////////////////////////////////////
    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' This pairs with the WaitCursor set in FormNew.
        Main.WaitDelete()
        Me.Cursor = Cursors.Default
    End Sub


    '///////////////////////////////////////////////////////////////////
    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    '///////////////////////////////////////////////////////////////////
    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click

        ' Order is check, save, then report. If SaveData fails, the cursor is restored and the
        ' form stays open, with nothing stored and no report run.
        If CheckData() = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        If SaveData() = False Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Dim Rpt As RptInsurance = New RptInsurance(Params)
        Rpt.RunReport()

        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub

    '///////////////////////////////////////////////////////////////////
    Private Sub LoadData()

        ' Replaces Params with the stored values, so the controls reopen with the last saved
        ' choices.
        Params = Main.RP.LoadRptInsuranceParams()

        CmProvider.AllowEmptyValue = False
        CmProvider.AllowAddItem = False
        ' SaveData detects this all-providers entry by comparing the value with
        ' Main.C_ID_ALLPROVIDERS.
        CmProvider.AllowAllProviders = True
        CmProvider.ReloadData()
        CmProvider.Value = Params.IdProvider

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
        ' DropDownList blocks typed text, so SelectedIndex is the only source of the month.
        CmMonthFrom.DropDownStyle = ComboBoxStyle.DropDownList
        CmMonthFrom.MaxDropDownItems = 12
        ' Months are stored 1-based and items are 0-based. For example, FromMonth 3 selects index
        ' 2, which is "03".
        CmMonthFrom.SelectedIndex = Params.FromMonth - 1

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
        CmMonthTo.SelectedIndex = Params.ToMonth - 1

        TxYearFrom.Value = Params.FromYear
        TxYearTo.Value = Params.ToYear
    End Sub


    '///////////////////////////////////////////////////////////////////
    Public Overrides Sub RePos()
    End Sub


    '///////////////////////////////////////////////////////////////////
    Private Function CheckData() As Boolean
        Return True
    End Function


    '///////////////////////////////////////////////////////////////////
    Private Function SaveData() As Boolean


        ' With no provider selected, the method returns False before changing Params, so nothing
        ' is stored.
        If CmProvider.SelectedIndex > -1 Then
            If CmProvider.Value = Main.C_ID_ALLPROVIDERS Then
                ' For all providers, every provider is loaded sorted by code. Otherwise only the
                ' selected provider is loaded.
                Params.Providers = Main.DM.GetProviders(arProviders.SortFields.CODE)
                Params.IsAllProviders = True
            Else
                Params.Providers = Main.DM.GetProvider(CmProvider.Value)
                Params.IsAllProviders = False
            End If
        Else
            Return False
        End If

        Params.IdProvider = CmProvider.Value
        ' Converts the index back to a month: index 11 gives 12.
        Params.FromMonth = CmMonthFrom.SelectedIndex + 1
        Params.FromYear = CInt(TxYearFrom.Value)
        Params.ToMonth = CmMonthTo.SelectedIndex + 1
        Params.ToYear = CInt(TxYearTo.Value)

        ' Storing here, before the report runs, lets the next LoadData restore these values.
        Main.RP.SaveRptInsuranceParams(Params)

        Return True
    End Function

End Class
