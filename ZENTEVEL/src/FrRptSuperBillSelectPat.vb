''' <summary>
''' Shows a checkbox grid of patients, filtered by the current user's provider filter, and returns
''' the IDs of the ticked rows to the caller. Construction runs FormNew, which loads the view in
''' LoadData, binds the columns in GridInit, then lays out the controls with RePos. Resize runs
''' RePos again. On OK, BtOk_Click clears and refills IdPatients but never creates it, so the caller
''' must assign it before showing the form. Close returns Cancel and leaves the list untouched.
''' </summary>
Public Class FrRptSuperBillSelectPat : Inherits bsForm
    Public IdPatients As ArrayList
#Region " Windows Form Designer generated code "
    Public Sub New()
        InitializeComponent()
        FormNew()
    End Sub
#End Region

#Region " Private Const,Var "
    ''' <summary>
    ''' Gates ResizeColumns in RePos, because Resize can fire before GridInit has bound the grid.
    ''' </summary>
    Private IsGridFilled As Boolean = False

    Private dvPat As DataView
    Private IsLoaded As Boolean
#End Region
#Region " Form Handlers "
    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()
        Me.Text = "Select Patients"
        SetSize(620, 410, 610, 138)
        Me.Left += Main.GetRandPos()
        Me.Top += Main.GetRandPos()
        PcUgol.Image = Main.IC.Ugol

        If LoadData() Then
            GridInit()

        End If
        RePos()
        Main.WaitDelete()
        Me.ResumeLayout(False)
    End Sub
    Private Sub FormShown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Column 1 is the first text column after the checkbox column 0, so focus lands on
        ' readable data.
        If Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)

        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub
    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        ' IDs are collected by walking dvPat, so IdPatients follows the view's row order, not the
        ' order in which rows were ticked.
        If Main.DM.IsSomeSelected(dvPat) Then
            IdPatients.Clear()
            Dim I As Integer
            For I = 0 To dvPat.Count - 1
                If CBool(dvPat(I)("_SELECT")) Then
                    IdPatients.Add(CInt(dvPat(I)("ID")))
                End If
            Next
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("Please select Patient to print.", Main.C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


    End Sub
    Private Sub BtCheckAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
        Grid1.CheckAll()
    End Sub
    Private Function LoadData() As Boolean
        IsLoaded = False
        ' The iif turns phones holding only the empty input mask into 24 spaces, so they show
        ' blank. The filter text is appended directly after IDPHYSPROV, so it must supply its own
        ' operator and the space before "order by".
        dvPat = Main.DM.GetData("select PATIENT1.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.PAN, PATIENT1._DOB, iif(alltrim(PATIENT2.HOMEPHONE)='(   )    -',space(24),PATIENT2.HOMEPHONE) as HOMEPHONE, iif(alltrim(PATIENT2.WORKPHONE)='(   )    -     ext',space(24),PATIENT2.WORKPHONE) as WORKPHONE from PATIENT1, PATIENT2 where PATIENT1.ID=PATIENT2.ID and PATIENT2.IDPHYSPROV" & Main.SC.GetUserFilterIn & "order by LASTNAME,FIRSTNAME,_DOB")

        ' _SELECT exists only locally, not in the database. Setting every row to False below keeps
        ' CBool in BtOk_Click from meeting DBNull.
        dvPat.Table.Columns.Add("_SELECT", GetType(Boolean))

        Dim row As DataRow
        For Each row In dvPat.Table.Rows
            row("_SELECT") = False
        Next

        IsLoaded = True
        ' The result is always True, so FormNew always calls GridInit.
        Return True
    End Function
    Private Sub FormResize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub
    Private Sub RePos()
        Me.SuspendLayout()

        Dim R, Btm As Integer
        ' Buttons sit 3 pixels above the bottom edge: a client height of 380 with 23-pixel buttons
        ' gives Btm = 354.
        Btm = ClientSize.Height - BtClose.Height - 3
        R = 5


        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        BtCheckAll.Left = 5
        BtCheckAll.Top = btm

        ' Places OK just left of Close, with 5 pixels between them.
        BtOk.Left = ClientSize.Width - BtClose.Width - BtOk.Width - 10
        BtOk.Top = btm

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = btm


        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' Leaves room for the button row plus an 11-pixel margin, so the box ends above the
        ' buttons.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10


        If IsGridFilled Then Grid1.ResizeColumns()
        Me.ResumeLayout(False)


    End Sub

    Private Sub GridInit()

        ' A DataGrid table style applies only when its MappingName matches the bound table's name.
        Grid1.TableStyles(0).MappingName = dvPat.Table.TableName
        Grid1.AddBoolColumn("_SELECT", "", 20, False)
        Grid1.AddTextColumn("PAN", "PAN", 65)
        Grid1.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
        Grid1.AddTextColumn("_DOB", "Birthday", 65)
        Grid1.AddTextColumn("HOMEPHONE", "Home Phone", 95)
        Grid1.AddTextColumn("WORKPHONE", "Work Phone", 135)
        ' Not visible fields
        Grid1.AddTextColumn("ID", "Id", 0)

        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True
        Grid1.ReadOnly = True


        dvPat.Sort = "[LASTNAME]"
        ' Blocking new and deleted rows keeps the view to exactly the loaded patients.
        dvPat.AllowNew = False
        dvPat.AllowDelete = False
        Grid1.DataSource = dvPat
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub


    ''' <summary>
    ''' Drops the grid binding and the view when the window is torn down.
    ''' </summary>
    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Grid1.DataSource = Nothing
        dvPat = Nothing

    End Sub


#End Region

End Class
