' Shows a list of statement rows, supplied by the caller as a DataView, in a read-only grid where
' rows can be checked. The form closes with a DialogResult that carries the user's choice: OK from
' Print or Setup when some rows are checked, Retry from either claims button, or Cancel from
' Close. The second constructor stores the view, grid style, caption and claims flag before _New
' runs. _New calls InitializeComponent and then FormNew, which checks the data, binds the grid,
' sets the buttons and lays out the controls. BtAdd_Click fetches candidate rows, drops those
' whose CLAIMSID is already listed, and copies the rows chosen in FrStatementsAdd into the shown
' table.
Imports System.Windows.Forms

Public Class FrStatements
    Inherits bsFormRf

#Region "Public and Private vars"

    ''' <summary>
    ''' Picks which of the two claims buttons is visible. Both buttons close the form with Retry, so
    ''' this flag is what tells the two cases apart.
    ''' </summary>
    Public IsShowClaimsClosed As Boolean

    ''' <summary>
    ''' Set only at the end of GridInit. RePos reads it so that ResizeColumns is not called on a
    ''' grid whose columns are not set up yet, since Resize can fire during construction.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    Private dvData As DataView 'data to display or process

    Private style As bsDataGrid.bsBrowseInfo 'style of browse control

    Private startrowindex As Integer = -1

#End Region

#Region "Constructors and FrMain initialization "
    Public Sub New()
        _New()
    End Sub

    ''' <summary>
    ''' The fields are assigned before _New because FormNew reads dvData and style through LoadData
    ''' and GridInit. Assigning them afterwards would leave the grid unbound.
    ''' </summary>
    Public Sub New(ByVal caption As String, ByRef dt As DataView, ByRef st As bsDataGrid.bsBrowseInfo, ByRef rowindex As Integer, ByVal lIsShowClaimsClosed As Boolean)
        dvData = dt
        style = st
        startrowindex = rowindex
        Text = caption

        IsShowClaimsClosed = lIsShowClaimsClosed

        _New()
    End Sub

    ''' <summary>
    ''' Shared by both constructors. With the parameterless one dvData stays Nothing, so GridInit is
    ''' skipped and Print starts disabled.
    ''' </summary>
    Private Sub _New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()

    End Sub

#End Region

#Region "Form Event Handlers"

    Private Sub FormNew()

        ' FormShown restores the default cursor once the form is displayed.
        Cursor = Cursors.WaitCursor
        SuspendLayout()


        SetSize(783, 495, 720, 194)
        Left += Main.GetRandPos()
        Top += Main.GetRandPos()

        PcUgol.Image = Main.IC.Ugol

        ' LoadData returns False only when no view was passed in, so the grid is bound only when
        ' there is data to bind.
        If LoadData() Then GridInit()

        SetControls()
        RePos()

        Main.WaitDelete()
        ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Cursor = Cursors.Default
        ' Puts the current cell in column 1 of the current row instead of column 0.
        If Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
        ' This counts the rows of the underlying table, not the rows visible through the view's
        ' filter.
        If dvData Is Nothing OrElse dvData.Table.Rows.Count = 0 Then
            BtPrint.Enabled = False
        Else
            BtPrint.Enabled = True
        End If

        'set Btclaims button
        If IsShowClaimsClosed Then
            BtClaimsClosed.Visible = False
            BtClaimsOpened.Visible = True
        Else
            BtClaimsClosed.Visible = True
            BtClaimsOpened.Visible = False
        End If
    End Sub

    Private Sub BtSetup_Click( _
         ByVal sender As System.Object, _
         ByVal e As System.EventArgs) _
     Handles BtSetup.Click

        Dim frStatementsSetup As New FrStatementsSetup
        ' IsSomeSelected is checked only after Setup returns OK. If no row is checked, this form
        ' stays open.
        If frStatementsSetup.ShowDialog() = DialogResult.OK AndAlso _
            Main.DM.IsSomeSelected(dvData) Then
            DialogResult = DialogResult.OK

            frStatementsSetup.Dispose()

            Close()


        End If

        frStatementsSetup.Dispose()
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Dim dv As DataView
        Dim row As DataRow
        Dim rowAdd As DataRow
        Dim claimsID As Integer
        Dim bDel As Boolean
        Dim isExist As Boolean
        Dim isFound As Boolean
        Dim style As bsDataGrid.bsBrowseInfo
        Dim fr As FrStatementsAdd


        Main.WaitShow()

        ' These are the candidate rows for adding. The temporary _TODELETE column marks candidates
        ' whose CLAIMSID is already in dvData's table, found by a linear scan. For example, if the
        ' table holds CLAIMSID 7 and the candidates are 5 and 7, only 7 is marked.
        dv = Statements.GetPatient4Statements(Statements.StatementDataType.ToAdd, False)

        dv.Table.Columns.Add("_TODELETE")
        For Each row In dv.Table.Rows
            claimsID = row("CLAIMSID")
            isExist = False
            For Each rowAdd In dvData.Table.Rows
                If CInt(rowAdd("CLAIMSID")) = claimsID Then
                    isExist = True
                    Exit For
                End If
            Next
            row("_TODELETE") = isExist
        Next

        ' Removing a row inside For Each would break the enumeration, so each pass removes one
        ' marked row and starts over. With two marked rows this takes three passes, and the last
        ' pass finds nothing.
        Do
            isFound = False
            For Each row In dv.Table.Rows
                bDel = row("_TODELETE")
                If bDel Then
                    dv.Table.Rows.Remove(row)
                    isFound = True
                    Exit For
                End If

            Next
            If Not isFound Then Exit Do
        Loop
        ' This local style hides the field of the same name and is used only for the add dialog.
        style = New bsDataGrid.bsBrowseInfo
        style.AddBoolColumn("_SELECT", "", 20, 20, False)
        If Main.SI.IsPAN2 Then
            style.AddTextColumn("PAN", "PAN", 65)
        Else
            style.AddTextColumn("PAN", "PAN", 60)
        End If

        style.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
        style.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
        style.AddDateColumn("DOB", "Birthday", 65)
        style.AddTextColumn("_RENDPROV", "Rendering Provider", 110)
        style.AddTextColumn("_INSURANCE", "Primary", 80)
        style.AddTextColumn("_SECONDARY", "Secondary", 80)
        style.AddDateColumn("DOS", "DoS", 65)
        style.AddTextColumn("_BALANCE", "Balance", 60)

        ' AllowNew is False so the add grid shows no blank new row. Sorting is by last name.
        dv.AllowNew = False
        dv.Sort = "[LASTNAME]"


        fr = New FrStatementsAdd("Add Statements", dv, style)
        fr.ShowDialog()
        ' Only on OK, each checked row is copied field by field into dvData's table, already
        ' checked and with STATSHOW True. dvData's table must have all of these columns, or the
        ' assignment throws.
        If fr.DialogResult = Windows.Forms.DialogResult.OK Then
            For Each row In dv.Table.Rows
                If row("_SELECT") Then
                    rowAdd = dvData.Table.NewRow
                    rowAdd("ID") = row("ID")
                    rowAdd("CLAIMSID") = row("CLAIMSID")
                    rowAdd("PAN") = row("PAN")
                    rowAdd("LASTNAME") = row("LASTNAME")
                    rowAdd("FIRSTNAME") = row("FIRSTNAME")
                    rowAdd("DOB") = row("DOB")
                    rowAdd("PHYSLN") = row("PHYSLN")
                    rowAdd("PHYSFN") = row("PHYSFN")
                    rowAdd("DOS") = row("DOS")
                    rowAdd("SERVFROM") = row("SERVFROM")
                    rowAdd("DATEPROC") = row("DATEPROC")

                    rowAdd("_SELECT") = True

                    rowAdd("_RENDPROV") = row("_RENDPROV")
                    rowAdd("_INSURANCE") = row("_INSURANCE")
                    rowAdd("_SECONDARY") = row("_SECONDARY")
                    rowAdd("_BALANCE") = row("_BALANCE")
                    rowAdd("STATSHOW") = True

                    ' The same STATSHOW flag is also set for the claim through Main.DM.
                    Main.DM.SetClaimsStatShow(row("CLAIMSID"), True)

                    dvData.Table.Rows.Add(rowAdd)
                End If
            Next
        End If

        fr.Dispose()
        fr = Nothing
        ' Print follows the rows now listed (it starts disabled on an empty list).
        SetControls()

        Grid1.Focus()

    End Sub

    Private Sub BtPrint_Click( _
          ByVal sender As System.Object, _
          ByVal e As System.EventArgs) _
      Handles BtPrint.Click

        ' Print closes with OK only when at least one row is checked. Otherwise it shows a message
        ' and keeps the form open.
        If Main.DM.IsSomeSelected(dvData) Then
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        Else
            MessageBox.Show("Please select statements to print.", Main.C_MED, _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub BtCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
        Grid1.CheckAll()
    End Sub


    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BtClaimsOpened_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClaimsOpened.Click
        ' Both claims buttons return Retry, so IsShowClaimsClosed is what tells the two cases
        ' apart.
        Me.DialogResult = Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub BtClaimsClosed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClaimsClosed.Click
        Me.DialogResult = Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub GridInit()

        ' The table style applies to the bound view only when its MappingName matches the table
        ' name.
        Grid1.TableStyles(0).MappingName = dvData.Table.TableName

        Grid1.InitializeColumns(style)
        ' This needs the style to produce at least eleven columns, or the index is out of range.
        Grid1.TableStyles(0).GridColumnStyles(10).Alignment = HorizontalAlignment.Right

        Grid1.ReadOnly = True
        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True

        ' With these off the grid cannot add or remove rows, so rows enter the list only through
        ' BtAdd.
        dvData.AllowNew = False
        dvData.AllowDelete = False

        Grid1.DataSource = dvData


        Grid1.SelectRow(0)

        IsGridFilled = True

    End Sub

    Private Sub FormResize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    ''' <summary>
    ''' Buttons are laid out left to right along the bottom with 5-pixel gaps. For example, if Print
    ''' is 75 wide, CheckAll starts at 85. The two claims buttons share one spot because only one of
    ''' them is visible at a time.
    ''' </summary>
    Public Overrides Sub RePos()
        SuspendLayout()

        Dim Top As Integer
        Dim Left As Integer

        'button line
        Top = ClientSize.Height - BtClose.Height - 3
        Left = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        BtPrint.Left = 5
        BtPrint.Top = Top
        Left += BtPrint.Width + 5

        BtCheckAll.Left = Left
        BtCheckAll.Top = Top
        Left += BtCheckAll.Width + 5

        BtAdd.Left = Left
        BtAdd.Top = Top
        Left += BtAdd.Width + 5

        BtSetup.Left = Left
        BtSetup.Top = Top
        Left += BtSetup.Width + 5

        BtClaimsClosed.Left = Left
        BtClaimsClosed.Top = Top

        BtClaimsOpened.Left = Left
        BtClaimsOpened.Top = Top

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = Top

        'fgrid
        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' The grid box leaves room below it for the button row, the checkbox and 15 pixels of
        ' margin.
        BxGrid.Height = ClientSize.Height - BtClose.Height - ChRecordTransaction.Height - 15


        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        If IsGridFilled Then Grid1.ResizeColumns()

        ChRecordTransaction.Left = 5
        ChRecordTransaction.Top = ClientSize.Height - BtClose.Height - ChRecordTransaction.Height - 5

        ResumeLayout(False)
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' Unbinding detaches the grid from dvData, which the caller passed in and still
        ' references.
        Grid1.DataSource = Nothing
    End Sub

    Private Function LoadData() As Boolean
        ' The checkbox is checked on every load, even when no data view was supplied.
        ChRecordTransaction.Checked = True

        If dvData Is Nothing Then Return False

        Return True
    End Function

#End Region

End Class
