''' <summary>
''' Lets the user tick patients in a grid and returns their IDs in the public aPatientIDs array,
''' with the dialog result set to OK. Construction loads the patient rows and adds a checkbox column
''' and a formatted birthday column to them. It then binds the sorted view to the grid only if
''' loading succeeded. Print reads the ticked rows back out of that same table, and Close returns
''' Cancel with the array untouched. RePos runs at construction and on every resize, and
''' IsGridFilled keeps it from resizing grid columns before the grid is bound.
''' </summary>
Public Class FrLabels4Patient

    Public aPatientIDs() As Integer

    ''' <summary>
    ''' Becomes True only at the end of GridInit, so a failed load leaves RePos skipping
    ''' ResizeColumns for the life of the form.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    ''' <summary>
    ''' Shared by LoadData, GridInit and BtPrint_Click: the grid displays this view, and the tick
    ''' state lives in its table's _SELECT column.
    ''' </summary>
    Private dvData As DataView
    Private oColumnStylew As System.Windows.Forms.DataGridBoolColumn

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

    Private Sub FormNew()
        ' The wait cursor set here is reset to the default in FormShown.
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()
        SetSize(610, 530, 560, 138)
        Me.Left += GetRandPos()
        Me.Top += GetRandPos()

        Me.Text = "Select Patients"

        PcUgol.Image = IC.Ugol

        If LoadData() Then
            GridInit()
        End If

        SetControls()

        RePos()

        WaitDelete()
        Me.ResumeLayout(False)
    End Sub
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Column 1 is the PAN column, the one just after the Print checkbox, so focus lands on the
        ' current row's first text cell.
        If Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        Me.Cursor = Cursors.Default
        Grid1.Focus()

    End Sub

    Private Sub SetControls()

    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        Dim COunt As Integer = 0
        Dim iArr As Integer = 0
        Dim dr As DataRow

        ' The first pass only counts ticked rows so the array can be sized exactly before it is
        ' filled.
        For Each dr In dvData.Table.Rows
            If CBool(dr("_SELECT")) Then COunt += 1
        Next

        If COunt = 0 Then
            MessageBox.Show("Please, select patients before print.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        ' With 3 of 10 rows ticked, the array gets indices 0 to 2, and iArr ends at 3.
        ReDim aPatientIDs(COunt - 1)

        ' IDs are stored in the table's row order, not in the LASTNAME order the view shows.
        For Each dr In dvData.Table.Rows
            If CBool(dr("_SELECT")) Then
                aPatientIDs(iArr) = CInt(dr("ID"))
                iArr += 1
            End If
        Next

        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub
    Public Overrides Sub RePos()
        Me.SuspendLayout()


        ' With a client height of 500 and a button height of 25, both buttons sit at top 472 and
        ' BxGrid gets height 464, leaving a gap above the buttons.
        Dim lHbt As Integer = Me.ClientSize.Height - BtClose.Height - 3
        Dim iInterval As Integer = 5

        PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
        PcUgol.Left = Me.ClientSize.Width - PcUgol.Width

        Me.BtPrint.Left = 5
        Me.BtPrint.Top = lHbt
        BtClose.Left = Me.ClientSize.Width - BtClose.Width - 5
        BtClose.Top = lHbt

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = Me.ClientSize.Width - 10
        BxGrid.Height = Me.ClientSize.Height - (BtClose.Height + 11)

        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        ' Column resizing needs bound columns, hence the guard.
        If IsGridFilled Then Grid1.ResizeColumns()

        Me.ResumeLayout(False)
    End Sub

    Private Function LoadData() As Boolean

        ' The left join keeps patients with no provider, whose code comes back null. The filter
        ' text is appended straight after IDPHYSPROV, so it must complete that condition.
        dvData = DM.GetData("select PATIENT2.ID, PATIENT1.PAN, str(val(PATIENT1.PAN),10,0) as PANNUM, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, PHYS.CODE as _PROVIDER from PATIENT2 join PATIENT1 on PATIENT1.ID=PATIENT2.ID left join PHYS on PATIENT2.IDPHYSPROV=PHYS.ID where PATIENT2.IDPHYSPROV" & SC.GetUserFilterIn() & " ")
        If dvData Is Nothing Then Return False

        ' _SELECT backs the Print checkbox column, and _DOB holds the birthday as display text.
        dvData.Table.Columns.Add("_SELECT", GetType(System.Boolean))
        dvData.Table.Columns.Add("_DOB")

        Dim dDob As Date
        Dim dr As DataRow

        For Each dr In dvData.Table.Rows
            dr("_SELECT") = False

            ' Nulls become empty strings so the Provider column shows blank.
            If TypeOf dr("_PROVIDER") Is DBNull Then dr("_PROVIDER") = ""

            dDob = CDate(dr("DOB"))
            ' A birth date equal to this sentinel is shown as an empty birthday rather than as a
            ' date.
            If dDob = #12/30/1899# Then
                dr("_DOB") = ""
            Else
                dr("_DOB") = dDob.ToString("MM/dd/yyyy")
            End If
        Next

        ' Only the view is sorted; the table rows keep their query order.
        dvData.Sort = "[LASTNAME]"

        Return True
    End Function
    Private Sub GridInit()
        Dim oBrowseInfo As New bsDataGrid.bsBrowseInfo

        oBrowseInfo.AddBoolColumn("_SELECT", "Print", 50)
        ' The flag only changes the PAN column's width and alignment: 65 by default, or 60 and
        ' right-aligned.
        If SI.IsPAN2 Then
            oBrowseInfo.AddTextColumn("PAN", "PAN", 65)
        Else
            oBrowseInfo.AddTextColumn("PAN", "PAN", 60, 60, HorizontalAlignment.Right)
        End If
        oBrowseInfo.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
        oBrowseInfo.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
        oBrowseInfo.AddTextColumn("_DOB", "Birthday", 65)
        oBrowseInfo.AddTextColumn("_PROVIDER", "Provider", 150)


        ' The table style's mapping name must equal the table name, or the defined columns are not
        ' applied to the bound data.
        Grid1.TableStyles(0).MappingName = dvData.Table.TableName
        Grid1.InitializeColumns(oBrowseInfo)

        'позволяет выделять несколько записей
        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True

        Grid1.ReadOnly = True

        dvData.AllowNew = False
        dvData.AllowDelete = False

        Grid1.DataSource = dvData

        ' Selects the first row so FormShown has a current row to focus.
        Grid1.SelectRow(0)

        IsGridFilled = True
    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        dvData = Nothing
    End Sub

End Class
