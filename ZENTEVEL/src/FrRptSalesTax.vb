''' <summary>
''' Collects the sales-tax report options (provider, date range, and whether the range applies to
''' file date or date of service) and starts the report. The constructor configures and reloads the
''' provider combo, then loads the saved parameters into the controls. The shared Params object
''' carries the state through the form. On OK, SaveData copies the controls back into Params, fills
''' its provider list and saves it through Main.RP. Params then goes to a new RptSalesTax, whose
''' RunReport builds and previews the report before this form closes.
''' </summary>
Public Class FrRptSalesTax
    Inherits bsFormOkCancel

    Private Params As RptSalesTax.RptParams

#Region " FORM INITIALIZATION "
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' FormNew runs after InitializeComponent because it sets properties on the
        ' designer-created controls.
        FormNew()
    End Sub
    Private Sub FormNew()

        ' Activate wait cursor for this form.
        Me.Cursor = Cursors.WaitCursor

        ' Prepare CmProvider - all providers, existing providers only,
        ' empty value NOT allowed, no quick-add item, no edit item allowed.
        CmProvider.AllowEmptyValue = False
        CmProvider.AllowAddItem = False
        CmProvider.AllowAllProviders = True
        ' The combo options are set before ReloadData so that the reload uses them, offering the
        ' all-providers entry and no empty value.
        CmProvider.ReloadData()

        LoadData()
        SetControls()
        Call Main.WaitDelete()
    End Sub
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = Me.Left + Main.GetRandPos()
        Me.Top = Me.Top + Main.GetRandPos()
        ' IsLoaded becomes True only here, so SetControls and the radio click handlers do nothing
        ' while LoadData is still filling the controls.
        Me.IsLoaded = True
    End Sub
    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' Cancel wait cursor for this form.
        Me.Cursor = Cursors.Default
        ' Set initial focus on the first date selection box.
        TxFrom.Focus()
    End Sub
#End Region

#Region " LOAD DATA "
    Private Sub LoadData()

        ' Load input/output parameters.
        Params = Main.RP.LoadRptSalesTaxParams

        CmProvider.Value = Params.IdProvider
        RbFileDate.Checked = Params.IsFileDate
        ' Both radio buttons come from one flag and are always set as opposites.
        RbDOS.Checked = Not Params.IsFileDate
        TxFrom.Value = Params.ReportFrom
        TxTo.Value = Params.ReportTo
    End Sub
#End Region

#Region " SET CONTROLS "
    Private Sub SetControls()
        ' The first call comes from FormNew, before Load has set IsLoaded, so that call returns
        ' without changing anything.
        If Not IsLoaded Then Exit Sub

        ' Only the checked option keeps a tab stop, so tabbing lands on the selected radio button.
        RbDOS.TabStop = Not RbFileDate.Checked
        RbFileDate.TabStop = Not RbDOS.Checked
    End Sub
#End Region

#Region " SAVE DATA "
    Private Function SaveData() As Boolean
        ' Save custom parameters
        Params.ReportFrom = TxFrom.Value
        Params.ReportTo = TxTo.Value
        Params.IsFileDate = RbFileDate.Checked

        ' The choice is also kept as the user setting that RptParams uses as its default for
        ' IsFileDate, so the next report starts with this choice.
        Main.US.LsIsFileDate = RbFileDate.Checked

        ' Update provider info.
        Params.IdProvider = CmProvider.Value

        ' For all providers, the list is rebuilt from PHYS, limited by the user filter and ordered
        ' by last name and then first name. The report prints providers in this order.
        If CmProvider.Value = Main.C_ID_ALLPROVIDERS Then

            Params.IsAllProviders = True
            Params.Providers = New arProviders

            Dim dv As DataView = Main.DM.GetData("select * from PHYS where PROVIDER" & _
                    " and ID" & Main.SC.GetUserFilterIn & _
                    "order by LASTNAME,FIRSTNAME")
            If Not dv Is Nothing AndAlso dv.Count > 0 Then
                For i As Integer = 0 To dv.Count - 1
                    Params.Providers.AddProvider(CInt(dv.Item(i)("ID")), CStr(dv.Item(i)("CODE")), _
                        CStr(dv.Item(i)("LASTNAME")), CStr(dv.Item(i)("FIRSTNAME")))
                    Params.Providers.ItemLast.Title = CStr(dv.Item(i)("TITLE")).Trim
                Next
            End If
            dv.Dispose()
            dv = Nothing
        Else
            ' Single provider selected
            Params.IsAllProviders = False

            ' Set provider params
            Dim rw As DataRow = Main.DM.Phys.GetRowById2(CmProvider.Value)

            ' A single provider gives a list with exactly one entry, which the report reads
            ' through ItemLast.
            Params.Providers = New arProviders
            Params.Providers.AddProvider(CInt(rw("ID")), CStr(rw("CODE")), _
                CStr(rw("LASTNAME")), CStr(rw("FIRSTNAME")))
            Params.Providers.ItemLast.Title = CStr(rw("TITLE")).Trim
            rw = Nothing
        End If

        Call Main.RP.SaveRptSalesTaxParams(Params)
        ' Always returns True.
        Return True
    End Function
#End Region

#Region " CONTROLS EVENT HANDLERS "

    Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub
    Private Sub RbFileDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbFileDate.Click
        If Not IsLoaded Then Exit Sub
        RbFileDate.Checked = True
        RbDOS.Checked = False
        SetControls()
    End Sub
    Private Sub RbDOS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbDOS.Click
        If Not IsLoaded Then Exit Sub
        RbFileDate.Checked = False
        RbDOS.Checked = True
        SetControls()
    End Sub
    Private Sub BtOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOK.Click

        Me.Cursor = Cursors.WaitCursor

        ' SaveData stores Params before the report object is created, so the report runs with the
        ' values just saved.
        If Not SaveData() Then Exit Sub

        Dim wrptSalesTax As New RptSalesTax(Params)
        Call wrptSalesTax.RunReport()

        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub
#End Region

End Class
