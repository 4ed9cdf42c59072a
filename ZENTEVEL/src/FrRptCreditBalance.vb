''' <summary>
''' Lists physician rows flagged as providers in a checkable grid and, on OK, passes the checked
''' ones to the credit balance report. The constructor runs FormNew, which loads the view into
''' dvPhys and binds it to Grid1 only if loading succeeded. The Shown handler then places the
''' current cell and restores the cursor. dvPhys is shared by loading, binding and the OK handler,
''' which reads the check flags straight from the view rather than from the grid.
''' </summary>
Public Class FrRptCreditBalance
    Inherits bsFormRf

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

    Private dvPhys As DataView

#Region " Window State "
    Private Sub FormNew()
        ' The wait cursor is only reset in FormShown, so it stays on through loading, binding and
        ' layout.
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()
        Me.Text = "Credit Balance"
        Me.Left = Me.Left + GetRandPos()
        Me.Top = Me.Top + GetRandPos()

        If LoadData() = True Then
            GridInit()
        End If
        RePos()


        WaitDelete()
        Me.ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Grid1.CurrentRowIndex >= 0 Then
            Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        End If
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub
#End Region

#Region " Load Data "
    Private Function LoadData() As Boolean
        dvPhys = DM.Phys.GetDataView(True)
        If dvPhys Is Nothing Then
            Return False
        End If
        ' Each row is set to False so the later CBool read never meets DBNull, which would throw
        ' an InvalidCastException.
        dvPhys.Table.Columns.Add("_SELECT", GetType(Boolean))
        Dim rw As DataRow
        For Each rw In dvPhys.Table.Rows
            rw("_SELECT") = False
        Next
        rw = Nothing
        ' The filter leaves only provider rows in the view, and the OK handler walks the view, so
        ' only these can ever reach the report.
        dvPhys.RowFilter = "[PROVIDER]=TRUE"
        dvPhys.Sort = "[CODE]"
        Return True
    End Function

    Private Sub GridInit()
        ' A DataGrid table style applies only when its mapping name matches the bound table's
        ' name.
        Grid1.TableStyles(0).MappingName = "PHYS"

        Grid1.AddBoolColumn("_SELECT", "", 20, False)
        ' A width of 0 keeps the ID column out of sight.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Code", 65)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 150, 350)
        Grid1.AddTextColumn("LASTNAME", "Last Name", 150, 1000)

        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True
        Grid1.ReadOnly = True

        dvPhys.Sort = "[CODE]"
        dvPhys.AllowNew = False
        dvPhys.AllowDelete = False
        Grid1.DataSource = dvPhys
        Grid1.SelectRow(0)
    End Sub
#End Region

#Region " Buttons "
    Private Sub BtCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
        Grid1.CheckAll()
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    Private Sub BtOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOk.Click
        If DM.IsSomeSelected(dvPhys) Then
            Dim ix As Integer
            Dim Name As String
            Dim Code As String
            Dim Id As Integer
            Dim FName As String

            Dim Params As New RptCreditBlance.RptParams
            Dim rptCrBal As New RptCreditBlance
            WaitShow()
            For ix = 0 To dvPhys.Count - 1
                ' FName holds LASTNAME and Name holds FIRSTNAME, which matches AddProvider's order
                ' of id, code, last name, first name.
                If CBool(dvPhys(ix)("_SELECT")) = True Then
                    Id = CInt(dvPhys(ix)("ID"))
                    Code = CStr(dvPhys(ix)("CODE"))
                    Name = CStr(dvPhys(ix)("FIRSTNAME"))
                    FName = CStr(dvPhys(ix)("LASTNAME"))
                    rptCrBal.Params.Providers.AddProvider(Id, Code, FName, Name)
                End If
            Next
            rptCrBal.RunReport()
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("Please select Provider to print.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


    End Sub
#End Region
End Class
