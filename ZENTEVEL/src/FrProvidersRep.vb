''' <summary>
''' Shows a grid of provider rows with a checkbox column and sends the checked rows to a providers
''' report. The constructor loads the physician data view, adds and clears the selection column,
''' keeps only provider rows sorted by last name, and binds the grid only if loading succeeded. OK
''' reads the checked rows into the report parameters, then saves and runs the report before
''' closing. RePos lays out the controls and resizes the grid columns once the grid has been filled.
''' </summary>
Public Class FrProvidersRep
    Inherits bsFormRf
    ''' <summary>
    ''' Set at the end of GridInit; RePos checks it so columns are not resized before the grid has
    ''' columns and a data source.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    Private dvPhys As DataView

#Region " Form Initialize "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Call FormNew()
    End Sub

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        Me.Text = "Providers Report"

        Me.SetSize(620, 410, 610, 138)

        Me.Left += Main.GetRandPos()
        Me.Top += Main.GetRandPos()

        PcUgol.Image = Main.IC.Ugol

        ' -- load data --
        If LoadData() Then
            ' When LoadData returns False, the grid stays unbound and IsGridFilled stays False.
            GridInit()
        End If

        RePos()
        Me.ResumeLayout(False)

        Main.WaitDelete()
    End Sub
#End Region ' Form Initialize

#Region " Event Handler "

    Private Sub FormShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Puts the current cell on column index 1 of the current row, so the checkbox column at
        ' index 0 is not the active cell.
        If Grid1.CurrentRowIndex >= 0 Then
            Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        End If

        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click

        If Main.DM.IsSomeSelected(dvPhys) Then

            Dim ind As Integer
            Dim code As String
            Dim lastName As String
            Dim firstName As String
            Dim phys_id As Integer

            Dim par As New RptProviders.RptParams
            Dim rpt As New RptProviders

            Main.WaitShow()
            ' Walks the view rather than the table, so only rows that pass the PROVIDER filter are
            ' reported, in last-name order.
            For ind = 0 To dvPhys.Count - 1
                If CType(dvPhys(ind)("_SELECT"), Boolean) Then
                    phys_id = CType(dvPhys(ind)("ID"), Integer)
                    code = CType(dvPhys(ind)("CODE"), String)
                    firstName = CType(dvPhys(ind)("FIRSTNAME"), String)
                    lastName = CType(dvPhys(ind)("LASTNAME"), String)
                    ' AddProvider takes the last name before the first name.
                    rpt.Params.Providers.AddProvider(phys_id, code, lastName, firstName)
                End If
            Next

            ' If saving fails, the wait indicator is removed and the form stays open with its
            ' checks intact.
            If Not rpt.SaveData Then
                Main.WaitDelete()
                Return
            End If

            rpt.RunReport()
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("Please select Provider to print.", Main.C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

    End Sub

    Private Sub BtCheckAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
        Grid1.CheckAll()
    End Sub


#End Region ' Event Handler

#Region " Public Functions "

    Private Function LoadData() As Boolean
        dvPhys = Main.DM.Phys.GetDataView(True)
        If dvPhys Is Nothing Then Return False
        ' The column is added to the table behind the view, and Add throws if that table already
        ' has a _SELECT column.
        dvPhys.Table.Columns.Add("_SELECT", GetType(Boolean))

        Dim row As DataRow
        ' Every row starts False, so the Boolean casts in BtOk_Click never meet a null value.
        For Each row In dvPhys.Table.Rows
            row("_SELECT") = False
        Next
        row = Nothing

        ' The filter is applied after the loop, so every table row, not only providers, gets a
        ' _SELECT value.
        dvPhys.RowFilter = "[PROVIDER]=TRUE"
        dvPhys.Sort = "[LASTNAME]"
        Return True
    End Function

#End Region ' Public Functions

#Region " Re Position Form & Grid "

    Public Overrides Sub RePos()
        Me.SuspendLayout()

        Dim Top0 As Integer = ClientSize.Height - BtClose.Height - 3
        Dim Left0 As Integer = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        BtCheckAll.Left = Left0
        BtCheckAll.Top = Top0

        ' With Close at W - CloseW - 5, this leaves a 5 px gap between Ok's right edge and Close.
        BtOk.Left = ClientSize.Width - BtClose.Width - BtOk.Width - 10
        BtOk.Top = Top0

        BtClose.Left = ClientSize.Width - BtClose.Width - Left0
        BtClose.Top = Top0


        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = Me.ClientSize.Width - 10
        ' The box bottom is ClientHeight - BtnHeight - 6, which is 3 px above the button row at
        ' ClientHeight - BtnHeight - 3.
        BxGrid.Height = Me.ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10


        If IsGridFilled Then Grid1.ResizeColumns()

        Me.ResumeLayout(False)

    End Sub

    Private Sub GridInit()
        ' The style applies only while this name matches the name of the table behind the bound
        ' view.
        Grid1.TableStyles(0).MappingName = "PHYS"

        Grid1.AddBoolColumn("_SELECT", "", 20, False)
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Code", 65)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 120, 350)
        Grid1.AddTextColumn("LASTNAME", "Last Name", 120, 1000)

        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True

        Grid1.ReadOnly = True

        dvPhys.Sort = "[LASTNAME]"
        dvPhys.AllowNew = False
        dvPhys.AllowDelete = False

        Grid1.DataSource = dvPhys
        Grid1.SelectRow(0)

        IsGridFilled = True

    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Grid1.DataSource = Nothing
        dvPhys = Nothing

    End Sub
#End Region ' Re-Position Form & Grid

End Class
