' A dialog for choosing providers plus a month and year, which then runs the aging payments report
' with them. The constructor fills the month list, loads the saved report parameters into Params
' and binds the provider grid, restoring the earlier selection. OK checks that some row is
' selected, writes the chosen providers, month and year back into Params, saves them and passes
' Params to the report. Params carries the state from loading, through the grid, to the report.
Option Strict On
Option Explicit On

Public Class FrRptAgingPayments
    Inherits bsFormRf

    Private Params As RptAgingPayments.RptParams

    ''' <summary>
    ''' Set to True only after the grid has been bound without an early exit.
    ''' </summary>
    Private IsGridFilled As Boolean

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

#End Region

#Region " FORM "

    Private Sub FormNew()
        Text = "Select Providers"
        Cursor = Cursors.WaitCursor
        SetSize(330, 300, 330, 179)
        PcUgol.Image = IC.Ugol
        Left = Left + Main.GetRandPos()
        Top = Top + Main.GetRandPos()

        ' LoadData must come first, because GridInit writes the provider list into the Params that
        ' LoadData creates.
        If LoadData() Then GridInit()
        RePos()
        WaitDelete()
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Shifts the position again, on top of the offset already applied in FormNew.
        Left = Left + Main.GetRandPos()
        Top = Top + Main.GetRandPos()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub BtCloseClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtClose.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtOkClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtOk.Click
        If Not CheckData Then Exit Sub
        Cursor = Cursors.WaitCursor
        If Not SaveData() Then Return

        Dim RPT As New RptAgingPayments(Params)
        RPT.RunReport()

        Cursor = Cursors.Default
        Close()
    End Sub

#End Region

#Region " GRID "

    Private Function LoadData() As Boolean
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
        CmMonthFrom.SelectedIndex = Date.Today.Month - 1
        Params = Main.RP.LoadRptAgingPaymentsParams()

        ' The saved month must be 1 to 12; for example, month 3 gives index 2, which is "03".
        CmMonthFrom.SelectedIndex = Params.Month - 1
        TxYearFrom.Value = Params.Year

        Return True
    End Function

    Protected Sub GridInit()
        IsGridFilled = False

        Grid1.ClearAll()
        Grid1.MultiSelect = True

        Params.Providers = Main.DM.GetProviders(arProviders.SortFields.CODE)
        ' With no provider list, the grid is left cleared with no columns, and IsGridFilled stays
        ' False.
        If Params.Providers Is Nothing Then Exit Sub

        Grid1.AddColumnId("ID")
        Grid1.AddColumnText("CODE", "Code", 60)
        Grid1.AddColumnText("LASTNAME", "Last Name")
        Grid1.AddColumnText("FIRSTNAME", "First Name", 90)
        Grid1.DataSource = Params.Providers
        ' Reapplies the saved selection before the grid is run.
        Grid1.SetSelectedIds(Params.SelectedIdsProvs)
        Grid1.Run(False)

        IsGridFilled = True
    End Sub

#End Region

#Region " RePos "

    Private Sub FormResize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        ' Keeps both buttons at the bottom right with an 11-pixel margin, and puts OK 5 pixels
        ' left of Close.
        BtClose.Left = Width - BtClose.Width - 11
        BtClose.Top = Height - BtClose.Height - SystemInformation.CaptionHeight - 11
        BtOk.Left = BtClose.Left - BtOk.Width - 5
        BtOk.Top = BtClose.Top
        PcUgol.Top = Height - 24 - SystemInformation.CaptionHeight
        PcUgol.Left = Width - 24

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = BxGrid.Left + 5
        ' The grid starts 50 pixels down and is 40 pixels shorter than the box's inner height,
        ' leaving a band above it inside the box.
        Grid1.Top = 50
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10 - 40
    End Sub

#End Region

#Region " GetData "

    Private Function CheckData() As Boolean
        If Grid1.SelectedRows.Count = 0 Then
            Main.Msg("Please select Providers to print.") : Grid1.Focus() : Return False
        End If

        Return True
    End Function

    Private Function SaveData() As Boolean
        ' Starts a fresh id list under the same Id, so earlier selections are replaced, not
        ' merged.
        Params.SelectedIdsProvs = New arIds(Params.SelectedIdsProvs.Id)
        Params.SelectedProvs = New arProviders

        Dim I As Integer
        For I = 0 To Grid1.Rows.Count - 1
            If Grid1.Rows(I).Selected Then
                ' Records each selected provider's Id along with its grid row index.
                Params.SelectedIdsProvs.AddId(CType(Grid1.Rows(I).DataBoundItem, arProviders.drProvider).Id, I)
                Params.SelectedProvs.Add(CType(Grid1.Rows(I).DataBoundItem, arProviders.drProvider))
            End If
        Next

        ' Converts the list index back to a month number, for example index 0 becomes month 1.
        Params.Month = CmMonthFrom.SelectedIndex + 1
        Params.Year = CInt(TxYearFrom.Value)
        Main.RP.SaveRptAgingPaymentsParams(Params)

        Return True
    End Function

#End Region

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.HandleDestroyed
    End Sub

End Class
