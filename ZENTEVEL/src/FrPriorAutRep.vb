''' <summary>
''' Lists prior authorizations whose patient has a physician provider id above zero, lets the user
''' tick rows, and passes the ticked authorization ids to RptPriorAut. The constructor runs FormNew,
''' which loads rows through LoadData, fills each with patient, provider, insurance and status text
''' in UpdateFields, binds them in GridInit and lays out controls in RePos. The grid and BtOk share
''' dvPriorAut, so the _SELECT checkbox column added at load time is what BtOk reads back. Closing
''' returns Cancel, and running the report returns OK.
''' </summary>
Public Class FrPriorAutRep
    Inherits bsFormRf


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        FormNew()
    End Sub

#End Region
    ''' <summary>
    ''' Stays False until GridInit has added the columns, so RePos skips ResizeColumns while the
    ''' grid is still empty.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    Private dvPriorAut As DataView


#Region " Form Load/Resize "
    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        Text = "Prior Authorizations Report"

        SetSize(760, 410, 650, 138)
        Left += GetRandPos()
        Top += GetRandPos()

        PcUgol.Image = Main.IC.Ugol
        ' The grid is set up only when the query returned a view; on Nothing the form still opens,
        ' with an unbound grid.
        If LoadData() Then GridInit()
        RePos()
        Main.WaitDelete()
        Me.ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Moves the current cell to the second added column (Id) of the current row; a negative
        ' index means there is no row, so nothing is moved.
        If Me.Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Me.Grid1.CurrentRowIndex, 1)

        Me.Cursor = Cursors.Default
        Me.Grid1.Focus()
    End Sub

    Private Function LoadData() As Boolean
        dvPriorAut = Main.DM.GetData("SELECT PRIORAUT.* FROM PRIORAUT,PATIENT2 WHERE PRIORAUT.idpatient=PATIENT2.id AND PATIENT2.idphysprov > 0")
        If dvPriorAut Is Nothing Then Return False
        'Add Extra Columns
        dvPriorAut.Table.Columns.Add("_SELECT", GetType(Boolean))
        dvPriorAut.Table.Columns.Add("_PAN")
        dvPriorAut.Table.Columns.Add("_FIRSTNAME")
        dvPriorAut.Table.Columns.Add("_LASTNAME")
        dvPriorAut.Table.Columns.Add("_PROVIDER")
        dvPriorAut.Table.Columns.Add("_PRIINSUR")
        dvPriorAut.Table.Columns.Add("_SECINSUR")
        dvPriorAut.Table.Columns.Add("_STATUS")

        UpdateFields(dvPriorAut)

        ' Sorting by patient keeps each patient's authorizations together, and the filter hides
        ' rows with patient id 0; because the grid and BtOk both index this view, hidden rows can
        ' never be printed.
        dvPriorAut.Sort = "[IDPATIENT]"
        dvPriorAut.RowFilter = "[IDPATIENT]<> 0"
        Return True
    End Function

    ''' <summary>
    ''' Runs one lookup per authorization row that joins the patient, insurance detail and insurer
    ''' tables. A patient with two insurance rows therefore yields two lookup rows, which are folded
    ''' into the single authorization row.
    ''' </summary>
    Private Sub UpdateFields(ByRef dvPriorAut As DataView)
        If dvPriorAut Is Nothing Then Exit Sub

        'initializes other variables that will be used.
        Dim dv As DataView
        Dim idpatient As Integer
        Dim provider As String
        Dim sSQLQuery As String
        Dim dr As DataRow

        Dim i As Integer

        'cycle adding extra-fields (from rows filling) for each row
        For Each dr In dvPriorAut.Table.Rows
            idpatient = CInt(dr("IDPATIENT"))
            sSQLQuery = "SELECT Patient1.PAN , Patient1.FIRSTNAME , Patient1.LASTNAME, Patient1._provider , insurdetails.instype, insur.Code , Patient2.idphysprov" _
            & "  FROM  Patient1 LEFT JOIN patient2 ON Patient1.id = Patient2.id LEFT JOIN insurdetails ON patient1.id = insurdetails.idpatient" _
            & "  LEFT JOIN insur ON insurdetails.idinsur= insur.id WHERE patient1.id =" + idpatient.ToString

            dv = Main.DM.GetData(sSQLQuery)
            dr("_SELECT") = False
            If Not dv Is Nothing Then

            ' Each lookup row overwrites the name and provider fields; for insurance, a later
            ' Primary or Secondary code replaces an earlier one of the same type.
            For i = 0 To dv.Count - 1
                dr("_SELECT") = False
                dr("_PAN") = dv(i)("PAN")
                dr("_FIRSTNAME") = dv(i)("FIRSTNAME")
                dr("_LASTNAME") = dv(i)("LASTNAME")
                provider = Main.DM.Phys.GetCodeById(CInt(dv(i)("idphysprov")))
                dr("_PROVIDER") = provider
                ' Lookup rows without an insurer code leave the insurance fields untouched, and an
                ' instype other than Primary or Secondary is ignored.
                If Not TypeOf (dv(i)("Code")) Is DBNull Then
                    If CStr(dv(i)("instype")).Trim.Equals("Primary") Then dr("_PRIINSUR") = CStr(dv(i)("Code"))
                    If CStr(dv(i)("instype")).Trim.Equals("Secondary") Then dr("_SECINSUR") = CStr(dv(i)("Code"))
                End If
                ' Turns DBNull into a blank once any lookup row has been seen; with no lookup rows
                ' these fields stay DBNull.
                If dr.IsNull("_PRIINSUR") Then dr("_PRIINSUR") = ""
                If dr.IsNull("_SECINSUR") Then dr("_SECINSUR") = ""
            Next
            End If

            ' The status depends only on the authorization's own ISDISABLED flag, not on the
            ' lookup.
            If CBool(dr("ISDISABLED")) Then dr("_STATUS") = "DISABLED" Else dr("_STATUS") = ""
        Next
        dr = Nothing

    End Sub


    Public Overrides Sub RePos()
        Me.SuspendLayout()
        Dim margin As Integer
        ' Shared top for the three buttons: 3 pixels above the bottom edge, measured with
        ' BtClose's height.
        Dim number As Integer = Me.ClientSize.Height - Me.BtClose.Height - 3
        margin = 5

        PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
        PcUgol.Left = Me.ClientSize.Width - PcUgol.Width

        BtCheckAll.Left = 5
        BtCheckAll.Top = number

        ' Example: a client width of 700 with both buttons 75 wide gives BtClose.Left 620 and
        ' BtOk.Left 540, so BtOk ends at 615 and leaves a 5-pixel gap.
        BtOk.Left = Me.ClientSize.Width - BtClose.Width - BtOk.Width - 10
        BtOk.Top = number

        BtClose.Left = Me.ClientSize.Width - BtClose.Width - 5
        BtClose.Top = number

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = Me.ClientSize.Width - 10
        BxGrid.Height = Me.ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10
        If IsGridFilled Then Grid1.ResizeColumns()

        Me.ResumeLayout(False)
    End Sub

#End Region

#Region " Grid Initialization "
    Private Sub GridInit()
        ' The table style must map to the bound table's name, or its styled columns are not
        ' applied to dvPriorAut.
        Grid1.TableStyles(0).MappingName = dvPriorAut.Table.TableName 'IMPORTANTE OK

        Grid1.AddBoolColumn("_SELECT", "", 20, False)
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("_PAN", "PAN", 65)
        Grid1.AddTextColumn("_LASTNAME", "Last Name", 65, 1000)
        Grid1.AddTextColumn("_FIRSTNAME", "First Name", 60, 1000)
        Grid1.AddTextColumn("_PROVIDER", "Provider", 80)
        Grid1.AddTextColumn("_PRIINSUR", "Primary", 50)
        Grid1.AddTextColumn("_SECINSUR", "Secondary", 60)
        Grid1.AddTextColumn("CODE", "Code", 120, 250)
        Grid1.AddTextColumn("_STATUS", "Status", 70)

        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True
        Grid1.ReadOnly = True

        dvPriorAut.AllowNew = False
        dvPriorAut.AllowDelete = False
        Grid1.DataSource = dvPriorAut

        Grid1.SelectRow(0)
        Me.IsGridFilled = True
    End Sub

    ''' <summary>
    ''' Unbinding here releases the grid's link to the view before the field is cleared.
    ''' </summary>
    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        Grid1.DataSource = Nothing
        dvPriorAut = Nothing

    End Sub
#End Region

#Region " Command Buttons "

    Private Sub BtCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
        Me.Grid1.CheckAll()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Sends only ticked rows of the filtered, sorted view. Their ID values are added to the report
    ''' parameters in view order, then the report runs and the form closes with OK.
    ''' </summary>
    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        If Main.DM.IsSomeSelected(dvPriorAut) Then
            Dim i As Integer
            Dim priorautoriz As Integer

            Dim rep As New RptPriorAut
            Main.WaitShow()
            For i = 0 To dvPriorAut.Count - 1
                If CBool(dvPriorAut(i)("_SELECT")) Then
                    priorautoriz = CInt(dvPriorAut(i)("ID"))
                    rep.Params.PriorAut.Add(priorautoriz)
                End If
            Next
            rep.RunReport()
            DialogResult = DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("Please select Provider to print.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

#End Region
End Class
