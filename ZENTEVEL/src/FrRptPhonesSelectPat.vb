''' <summary>
''' Shows the current user's patients with their home and work phones in a grid of tick boxes and
''' returns the IDs of the ticked patients to the caller. The constructor loads the rows into a
''' DataView, adds a boolean _SELECT column, binds the view to the grid and lays out the controls.
''' Resize repeats that layout. On OK, the ticked IDs are copied into IdPatients and the dialog
''' closes with DialogResult.OK. When the handle is destroyed, the grid is unbound.
''' </summary>
Public Class FrRptPhonesSelectPat
    ''' <summary>
    ''' The caller must assign this list before OK is clicked, because BtOk_Click clears and fills
    ''' it but never creates it.
    ''' </summary>
    Public IdPatients As ArrayList

    ''' <summary>
    ''' Set only after GridInit has added the columns, so RePos does not resize columns on an empty
    ''' grid.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    Private dvPat As DataView
    Private IsLoaded As Boolean

#Region " Init form "

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        Call FormNew()
    End Sub

    Private Sub FormNew()
        Cursor = Cursors.WaitCursor
        SuspendLayout()

        Text = "Select Patients"

        Call SetSize(620, 410, 610, 138)
        Left += Main.GetRandPos()
        Top += Main.GetRandPos()

        'init buttons
        PcUgol.Image = IC.Ugol

        ' GridInit runs only when LoadData reports success, because it needs dvPat to map and
        ' bind.
        If LoadData() Then
            'init grids
            GridInit()
        End If

        Call RePos()

        ResumeLayout(False)

        Call WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Puts the focus on column 1 of the current row and restores the cursor that FormNew set
        ' to WaitCursor.
        If Grid1.CurrentRowIndex >= 0 Then _
            Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        Cursor = Cursors.Default

        Grid1.Focus()
    End Sub

#End Region '///////

#Region " Control Click "

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
		DialogResult = DialogResult.Cancel
		Close()
	End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        If DM.IsSomeSelected(dvPat) Then
            IdPatients.Clear()

            ' IDs are added in the view's order, which GridInit sorts by LASTNAME.
            For i As Integer = 0 To dvPat.Count - 1
                If CType(dvPat(i)("_SELECT"), Boolean) Then
                    IdPatients.Add(CType(dvPat(i)("ID"), Integer))
                End If
            Next

            DialogResult = DialogResult.OK
            Close()
        Else
            MessageBox.Show("Please select Patient to print.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub BtCheckAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
        Grid1.CheckAll()
    End Sub

#End Region '///////

#Region " Load data "

    Private Function LoadData() As Boolean
        IsLoaded = False

        ' Phone fields holding only the empty input mask come back as 24 spaces. The user filter
        ' is appended directly after IDPHYSPROV, so its text must supply the operator and a
        ' trailing space before "order by".
        Dim sSQL As String = "" & _
            "select PATIENT1.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.PAN, PATIENT1._DOB, " & _
                    "iif(alltrim(PATIENT2.HOMEPHONE)='(   )    -',space(24),PATIENT2.HOMEPHONE) as HOMEPHONE, " & _
                    "iif(alltrim(PATIENT2.WORKPHONE)='(   )    -     ext',space(24),PATIENT2.WORKPHONE) as WORKPHONE " & _
            "from PATIENT1, PATIENT2 " & _
            "where PATIENT1.ID=PATIENT2.ID and PATIENT2.IDPHYSPROV" & SC.GetUserFilterIn() & _
            "order by LASTNAME,FIRSTNAME,_DOB"

        dvPat = DM.GetData(sSQL)
        ' Every row starts as False, so the CType to Boolean in BtOk_Click never meets a DBNull
        ' value.
        dvPat.Table.Columns.Add("_SELECT", GetType(System.Boolean))
        Dim drRow As DataRow
        For Each drRow In dvPat.Table.Rows
            drRow("_SELECT") = False
        Next
        drRow = Nothing

        IsLoaded = True

        Return True
    End Function

#End Region '///////

#Region " Form.Resize "

    Private Sub FormResize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Private Sub RePos()
        SuspendLayout()

        ' Buttons sit 3 px above the bottom edge; for example, a client height of 400 and a button
        ' height of 23 give y = 374.
        Dim y As Integer = ClientSize.Height - BtClose.Height - 3
        Dim dx As Integer = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        BtCheckAll.Left = 5
        BtCheckAll.Top = y

        ' OK ends 5 px left of Close: Close starts at W-Cw-5, and OK ends at W-Cw-10.
        BtOk.Left = ClientSize.Width - BtClose.Width - BtOk.Width - 10
        BtOk.Top = y
        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = y

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' The box ends at H-Bh-6, leaving a 3 px gap above the button row at H-Bh-3.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        If IsGridFilled Then Grid1.ResizeColumns()

        ResumeLayout(False)
    End Sub

#End Region

#Region " Grid1 "

    Private Sub GridInit()
        ' The table style applies only when its mapping name matches the bound table's name.
        Grid1.TableStyles(0).MappingName = dvPat.Table.TableName
        Grid1.AddBoolColumn("_SELECT", "", 20, False)
        Grid1.AddTextColumn("PAN", "PAN", 65)
        Grid1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
        Grid1.AddTextColumn("_DOB", "Birthday", 65)
        Grid1.AddTextColumn("HOMEPHONE", "Home Phone", 95)
        Grid1.AddTextColumn("WORKPHONE", "Work Phone", 135)
        ' Width 0 keeps ID in the bound view but hides it.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True
        Grid1.ReadOnly = True
        dvPat.Sort = "[LASTNAME]"
        dvPat.AllowNew = False
        dvPat.AllowDelete = False
        Grid1.DataSource = dvPat
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

#End Region '///////

#Region " Form.HandleDestroyed "

    Private Sub Form_HandleDestroyed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' Unbind before dropping the view so the grid no longer refers to it.
        Grid1.DataSource = Nothing
        dvPat = Nothing
    End Sub

#End Region '///////

End Class
