' Lets the user pick one or more providers for the aging report and then runs it. Construction
' loads the saved report parameters, sets the sort-by-insurance check box from them, fills a
' multi-select grid with providers ordered by code and reselects the providers saved last time. OK
' requires at least one selected row. It then rebuilds the selected ids and providers from the
' grid, stores them and the check box in the parameters, saves the parameters and passes them to
' RptAging to run. RePos lays out the controls at construction and on every resize.
Imports ZENTEVEL.Main

Public Class FrRptAging
    Inherits bsFormRf
    ''' <summary>
    ''' GridInit fills this object's provider list, and SaveData overwrites its selections before
    ''' the object is saved and handed to the report.
    ''' </summary>
    Private Params As RptAging.RptParams
    Private IsGridFilled As Boolean

#Region " Form Constructor "


    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

#End Region

#Region " Form Functions "

    Private Sub FormNew()

        ' Form_Shown sets the cursor back to the default.
        Cursor = Cursors.WaitCursor
        SuspendLayout()


        Text = "Select Providers"

        SetSize(330, 300, 330, 139)
        PcUgol.Image = IC.Ugol


        ' LoadData returns True in every case in the shown code, so GridInit always runs here.
        If LoadData() Then GridInit()


        RePos()

        ResumeLayout(False)
        WaitDelete()

    End Sub


    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Left += Main.GetRandPos()
        Top += Main.GetRandPos()
    End Sub

#End Region

#Region " Form Events "

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Cursor = Cursors.Default
        Grid1.Focus()

    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click

        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()

    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click

        If CheckData() = False Then Return
        Cursor = Cursors.WaitCursor
        If SaveData() = False Then Return

        Dim rep As New RptAging(Me.Params)
        rep.RunReport()
        Cursor = Cursors.Default
        Close()

    End Sub

#End Region

#Region " Grid "


    Private Function LoadData() As Boolean

        Params = RP.LoadRptAgingParams()

        ChIsSortByInsur.Checked = Params.IsSortByInsurance

        Return True

    End Function

    Protected Sub GridInit()

        ' Stays False if no providers come back; the grid is then left cleared and without
        ' columns.
        IsGridFilled = False
        Grid1.ClearAll()

        Grid1.MultiSelect = True

        Params.Providers = DM.GetProviders(arProviders.SortFields.CODE)
        If Params.Providers Is Nothing Then Return


        Grid1.AddColumnId("ID")
        Grid1.AddColumnText("CODE", "Code", 60)
        Grid1.AddColumnText("LASTNAME", "Last Name")
        Grid1.AddColumnText("FIRSTNAME", "First Name", 90)


        Grid1.DataSource = Params.Providers
        Grid1.SetSelectedIds(Params.SelectedIdsProvs)

        Grid1.Run(False)
        IsGridFilled = True

    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        RePos()

    End Sub

    Public Overrides Sub RePos()

        SuspendLayout()

        Const indSide As Integer = 5

        Dim yButtons As Integer = Me.ClientSize.Height - BtClose.Height - 3

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        ' OK sits left of Close with a 5-pixel gap: the 10 subtracted here, less the 5-pixel side
        ' margin that Close keeps from the right edge.
        BtOk.Left = ClientSize.Width - BtClose.Width - BtOk.Width - 10
        BtOk.Top = yButtons
        BtClose.Left = ClientSize.Width - BtClose.Width - indSide
        BtClose.Top = yButtons

        ChIsSortByInsur.Top = yButtons + 5

        BxGrid.Left = indSide
        BxGrid.Top = indSide
        BxGrid.Width = ClientSize.Width - indSide * 2
        ' The group box spans the width less 5 pixels on each side and stops a button height plus
        ' 11 pixels above the bottom, e.g. client height 300 with a 23-pixel button gives 300 - 23
        ' - 10 - 1 = 266.
        BxGrid.Height = ClientSize.Height - BtClose.Height - indSide * 2 - 1

        Grid1.Left = BxGrid.Left + indSide
        Grid1.Top = BxGrid.Top + indSide
        Grid1.Width = BxGrid.Width - indSide * 2
        Grid1.Height = BxGrid.Height - indSide * 2

        ResumeLayout(False)

    End Sub

#End Region

#Region " Check Data "

    Private Function CheckData() As Boolean


        If Grid1.SelectedRows.Count = 0 Then
            Msg("Please select Providers to print.")
            Grid1.Focus()
            Return False
        End If

        Return True
    End Function

#End Region

#Region " Save Data "


    Private Function SaveData() As Boolean

        ' Builds a new list that keeps only the old Id, so ids from earlier runs are dropped and
        ' only rows selected now are added below, each with its grid row index.
        Params.SelectedIdsProvs = New arIds(Params.SelectedIdsProvs.Id)
        Params.SelectedProvs = New arProviders

        Dim r As Integer

        For r = 0 To Grid1.Rows.Count - 1
            If Grid1.Rows(r).Selected Then
                Params.SelectedIdsProvs.AddId(CType(Grid1.Rows(r).DataBoundItem, arProviders.drProvider).Id, r)
                Params.SelectedProvs.Add(CType(Grid1.Rows(r).DataBoundItem, arProviders.drProvider))
            End If
        Next
        Params.IsSortByInsurance = ChIsSortByInsur.Checked

        RP.SaveRptAgingParams(Params)

        Return True

    End Function

#End Region

    Private Sub Form_HandleDestroyed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed

        ' Detaches the provider list from the grid when the window handle goes away.
        Grid1.DataSource = Nothing

    End Sub

End Class
