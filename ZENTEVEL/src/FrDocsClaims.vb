' A dialog that loads one patient's procedure transactions, joined with their procedure codes, and
' shows them in a checkbox grid sorted by formatted date of service. LoadData fills the view and
' adds the display and selection columns. GridInit binds that view only after LoadData succeeds,
' because it maps the grid style to the table name set there. On Next, the checked rows' claim and
' transaction ids go into arClaimsProcs and the dialog returns OK. ReLoadData repeats the load
' while keeping the user's sort and row.
Imports System.Windows.Forms
Imports System.Drawing
Imports system.Data

Public Class FrDocsClaims
    Inherits bsFormRf
    ''' <summary>
    ''' Callers read this after OK. LoadData replaces it with a new empty instance on every load,
    ''' and only a successful Next fills it.
    ''' </summary>
    Public arClaimsProcs As arClaimsProcs

    Private dvData As DataView
    Private IdPatient As Integer
    Private PatientFullName As String
    ''' <summary>
    ''' RePos checks this so ResizeColumns runs only once GridInit has added the columns.
    ''' </summary>
    Private IsGridFilled As Boolean
    
    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        SuspendLayout()
        SetSize(710, 410, 710, 138)
        Left += GetRandPos()
        Top += GetRandPos()
        IsUseDataClaims = True
        PcUgol.Image = IC.Ugol
        ' When LoadData returns False the grid stays unbound. SetControls then disables Next.
        If LoadData() Then
            GridInit()
        End If

        Text = "Select " + PatientFullName + " Claims Data"
        SetControls()
        RePos() 'акцент
        WaitDelete()
        ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Puts the current cell on column index 1 of the current row, so focus does not land on
        ' the checkbox column.
        If Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
        If dvData Is Nothing OrElse dvData.Count = 0 Then
            BtNext.Enabled = False
            ' Nothing can be chosen, so the close button reads Skip. It still returns Cancel.
            BtClose.Text = "&Skip"
        End If
    End Sub

    Private Sub BtCloseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtNextClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtNext.Click
        If DM.IsSomeSelected(dvData) Then
            arClaimsProcs.Clear()
            Dim i As Integer
            ' Walks the view rather than the table, so pairs are added in the grid's current sort
            ' order, one (IDCLAIMS, ID) pair per checked row.
            For i = 0 To dvData.Count - 1
                If CType(dvData(i)("_SELECT"), Boolean) Then arClaimsProcs.Add(CType(dvData(i)("IDCLAIMS"), Integer), CType(dvData(i)("ID"), Integer))
            Next
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Else
            MessageBox.Show("Please select claim procedure.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Public Overrides Sub ReLoadData()
        Dim sSort As String
        Dim nRow As Integer
        ' Captures the sort and current row before unbinding, so the reload can restore them.
        If dvData Is Nothing Then
            sSort = "_ORDER"
            nRow = 0
        Else
            sSort = dvData.Sort
            nRow = Grid1.CurrentRowIndex
        End If
        Grid1.DataSource = Nothing

        ' On failure dvData may be Nothing, or an empty view when the query returned no rows. The
        ' grid is rebound to it either way.
        If LoadData() Then dvData.Sort = sSort

        Grid1.DataSource = dvData
        Grid1.SelectRow(nRow)
        Grid1.Refresh()
    End Sub

    Private Function LoadData() As Boolean
        arClaimsProcs = New arClaimsProcs
        dvData = DM.GetData("select TRANSACT.ID, TRANSACT.IDCLAIMS, TRANSACT.SERVFROM, PROCCODE.CODE, substr(PROCCODE.NAME,1,120) as SHORTNAME from TRANSACT,PROCCODE where TRANSACT.IDPATIENT=" + IdPatient.ToString + " and TRANSACT.IDPROCCODE=PROCCODE.ID")

        If dvData Is Nothing Then Return False

        If dvData.Table.Rows.Count = 0 Then
            MsgBox("No claims found for patient " + PatientFullName + " !", MsgBoxStyle.Information, "Select patient Claims")
            Return False
        End If

        dvData.Table.TableName = "CLAIMSPROCS"
        ' Both columns must exist before UpdateFields writes to them. _DOS holds SERVFROM as text,
        ' and _SELECT holds the checkbox state.
        dvData.Table.Columns.Add("_DOS")
        dvData.Table.Columns.Add("_SELECT", Type.GetType("System.Boolean"))
        UpdateFields()
        dvData.Sort = "[_DOS]"
        Return True
    End Function

    Private Sub GridInit()
        ' Must equal the CLAIMSPROCS name set in LoadData, or the table style does not apply to
        ' the bound view.
        Grid1.TableStyles(0).MappingName = dvData.Table.TableName
        Grid1.AddBoolColumn("_SELECT", "", 20, False)
        Grid1.AddTextColumn("_DOS", "DoS", 80)
        Grid1.AddTextColumn("CODE", "Procedure", 90)
        Grid1.AddTextColumn("SHORTNAME", "Procedure Name", 400, 1000)
        ' Width 0 keeps the id column in the style but out of sight.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True
        Grid1.ReadOnly = True
        dvData.AllowNew = False
        dvData.AllowDelete = False
        Grid1.DataSource = dvData
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

    Private Sub UpdateFields()
        For Each dr As DataRow In dvData.Table.Rows
            dr("_DOS") = Main.FieldDateToString(dr("SERVFROM"))
            dr("_SELECT") = False
        Next
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub
    
    Public Overrides Sub RePos()
        SuspendLayout()
        Dim iBtTop As Integer
        Dim iDistOfBt As Integer
        ' Example: with a client area of 700x380 and 75x23 buttons, both buttons sit at top 354.
        ' BtClose is at left 620 and BtNext at 540, leaving a 5-pixel gap. The group box is 346
        ' high.
        iBtTop = ClientSize.Height - BtClose.Height - 3
        iDistOfBt = 5
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width
        'Buttons
        BtClose.Left = ClientSize.Width - BtClose.Width - iDistOfBt
        BtClose.Top = iBtTop
        BtNext.Left = ClientSize.Width - BtClose.Width - BtNext.Width - iDistOfBt * 2
        BtNext.Top = iBtTop
        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11
        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        If (IsGridFilled) Then Grid1.ResizeColumns()
        ResumeLayout(False)
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' Unbinds the view before RF.Close(Me) runs.
        Grid1.DataSource = Nothing
        RF.Close(Me)
    End Sub

End Class
