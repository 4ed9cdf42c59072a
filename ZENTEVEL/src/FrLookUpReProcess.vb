' A claim picker that shows selectable claims in one or two grid tabs and reports the user's
' choice only through DialogResult. The caller passes in the DataViews and browse settings, and
' the form keeps those same objects, so checked rows and the IsSelected flags set on Print can be
' read after the form closes. FormNew builds the tab control and its grids through LoadTabPages,
' and only after that can RePos lay out the form. The insurance-type combo and every button map
' the user's action to a distinct DialogResult, with both claims-view toggle buttons giving Retry.
Imports bsDataGrid

Public Class FrLookUpReProcess
    Inherits ZENTEVEL.bsFormRf

    ''' <summary>
    ''' Chooses which of the two claims-view toggle buttons SetControls shows; only one is ever
    ''' visible at a time.
    ''' </summary>
    Public IsShowClaimsClosed As Boolean
    Private dvData1 As DataView
    Private dvData2 As DataView
    Private GridStyle1 As bsDataGrid.bsBrowseInfo
    Private GridStyle2 As bsDataGrid.bsBrowseInfo
    Private startrowindex As Integer = -1
    ''' <summary>
    ''' Set by LoadTabPages; until it is True, RePos leaves the tab control and grids unsized.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    ''' <summary>
    ''' Starting index for CmInsType, in the range 0 to 3, matching the four items added in FormNew.
    ''' </summary>
    Private typeIndex As Integer

    ''' <summary>
    ''' Builds only the first tab over an empty table with a single checkbox column. dvData2 and
    ''' GridStyle2 stay Nothing and typeIndex stays 0, so the combo starts on Primary.
    ''' </summary>
    Public Sub New()
        dvData1 = New DataView(New DataTable)
        GridStyle1 = New bsDataGrid.bsBrowseInfo
        GridStyle1.AddBoolColumn("_SELECT", "", 20)
        _New()
    End Sub

    ''' <summary>
    ''' The form keeps these exact objects, so row checks and IsSelected changes made here are
    ''' visible to the caller.
    ''' </summary>
    Public Sub New(ByVal caption As String, ByRef dt1 As DataView, ByRef dt2 As DataView, ByRef GrSt1 As bsDataGrid.bsBrowseInfo, ByRef GrSt2 As bsDataGrid.bsBrowseInfo, ByVal lIsShowClaimsClosed As Boolean, ByVal typeIndex As Integer)
        Me.typeIndex = typeIndex
        dvData1 = dt1
        dvData2 = dt2
        GridStyle1 = GrSt1
        GridStyle2 = GrSt2
        Me.Text = caption
        IsShowClaimsClosed = lIsShowClaimsClosed

        _New()
    End Sub

    Private Sub _New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        ' The wait cursor stays until FormShown restores the default cursor.
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        ' Settings
        SetSize(730, 400, 665, 158)

        ' Initialize controls - Pictures

        PcUgol.Image = Main.IC.Ugol

        ' Randomize position
        Me.Left = Me.Left + GetRandPos()
        Me.Top = Me.Top + GetRandPos()

        ' Item order must match CmInsType_SelectedIndexChanged. Setting SelectedIndex here already
        ' raises that handler while the form is being constructed.
        CmInsType.Items.Clear()
        CmInsType.Items.Add("Primary")
        CmInsType.Items.Add("Secondary")
        CmInsType.Items.Add("Tertiary")
        CmInsType.Items.Add("Independent")
        CmInsType.SelectedIndex = typeIndex

        ' Replaces the designer's tab control with a TbEBClaims. Child index 0 puts it in front,
        ' and RePos later overrides these bounds.
        TbClaims = New TbEBClaims
        TbClaims.TabIndex = 0
        TbClaims.Left = 10
        TbClaims.Top = 75
        TbClaims.Width = 360
        TbClaims.Height = 343
        TbClaims.BringToFront()
        Me.Controls.Add(TbClaims)
        Me.Controls.SetChildIndex(TbClaims, 0)
        ' Must run before RePos, because it sets the IsLoaded and IsGridFilled flags that RePos
        ' checks.
        LoadTabPages()

        ' Set initial data
        SetControls()
        ' Tunes
        RePos()

        Me.ResumeLayout(False)
        Main.WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        Main.WaitDelete()
        ' Guards against an empty tab control before casting the first page.
        If TbClaims.TabCount > 0 Then
            Dim tp As TpEBClaims = CType(TbClaims.TabPages(0), TpEBClaims)
            tp.Grid1.Focus()
            tp.Grid1.Select()
        End If
        RePos()
    End Sub

    Private Sub SetControls()
        If IsShowClaimsClosed Then
            BtClaimsClosed.Visible = False
            BtClaimsOpened.Visible = True
        Else
            BtClaimsClosed.Visible = True
            BtClaimsOpened.Visible = False
        End If
    End Sub

    Private Sub CmInsType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmInsType.SelectedIndexChanged
        ' There is no Close call here; on a modally shown form, assigning DialogResult closes it.
        ' For example, choosing Tertiary (index 2) returns No.
        Select Case CmInsType.SelectedIndex
            Case 0
                Me.DialogResult = DialogResult.Abort
            Case 1
                Me.DialogResult = DialogResult.Yes
            Case 2
                Me.DialogResult = DialogResult.No
            Case 3
                Me.DialogResult = DialogResult.OK
        End Select
    End Sub

    Private Sub BtPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        ' Tab 0 is always the dvData1 grid. The IsSelected flags tell the caller which view the
        ' checked claims belong to, and the dialog closes with Ignore only if some row is checked.
        If TbClaims.SelectedIndex = 0 Then
            GridStyle1.IsSelected = True
            If GridStyle2 IsNot Nothing Then GridStyle2.IsSelected = False
            If Main.DM.IsSomeSelected(dvData1) = True Then
                Me.DialogResult = Windows.Forms.DialogResult.Ignore
                Me.Close()
            Else
                MessageBox.Show("Please select Claims for reprocess.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
        ' A tab at index 1 exists only when dvData2 was supplied to the constructor.
        If TbClaims.SelectedIndex = 1 Then
            GridStyle1.IsSelected = False
            GridStyle2.IsSelected = True
            If Main.DM.IsSomeSelected(dvData2) = True Then
                Me.DialogResult = Windows.Forms.DialogResult.Ignore
                Me.Close()
            Else
                MessageBox.Show("Please select Claims for reprocess.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    Private Sub BtCheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
        ' Checks every row in the grid of whichever tab is active.
        Dim tp As TpEBClaims = CType(TbClaims.SelectedTab, TpEBClaims)
        tp.Grid1.CheckAll()
    End Sub

    Private Sub BtSecondary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSecondary.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both toggle buttons return Retry, so the caller can tell them apart only by
    ''' IsShowClaimsClosed.
    ''' </summary>
    Private Sub BtClaimsOpened_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClaimsOpened.Click
        Me.DialogResult = Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub BtClaimsClosed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClaimsClosed.Click
        Me.DialogResult = Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub Tab_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TbClaims.SelectedIndexChanged
        Dim tp As TpEBClaims = CType(TbClaims.SelectedTab, TpEBClaims)
        tp.Grid1.Focus()
        tp.Grid1.Select()
    End Sub

    ''' <summary>
    ''' Each page holds exactly one grid at child index 0, which RePos relies on when it resizes
    ''' Controls(0).
    ''' </summary>
    Private Sub LoadTabPages()
        TbClaims.TabPages.Clear()
        Dim tp As TpEBClaims
        Dim gr As bsDataGrid
        tp = New TpEBClaims
        tp.Text = "CMS-1500"
        tp.Tag = "CMS-1500"

        gr = New bsDataGrid
        gr.Left = 5
        gr.Top = 5
        gr.Width = TbClaims.Width - 20
        gr.Height = TbClaims.Height - 35
        gr.TabIndex = 1
        ' The mapping name is set before InitializeColumns so that the style applies to the bound
        ' table.
        gr.TableStyles(0).MappingName = dvData1.Table.TableName
        gr.InitializeColumns(GridStyle1)
        gr.ReadOnly = True
        gr.CaptionVisible = False
        gr.IsUseShiftSelectMode = True
        gr.IsUseSelectMode = True
        gr.DataSource = dvData1
        ' Highlights the first row so that focus lands on data when the tab is shown.
        gr.SelectRow(0)
        tp.Controls.Add(gr)
        tp.Controls.SetChildIndex(gr, 0)
        tp.Grid1 = gr
        TbClaims.TabPages.Add(tp)
        ' The second tab is added only when a second view was passed in.
        If dvData2 IsNot Nothing Then
            tp = New TpEBClaims
            tp.Text = "UB-04"
            tp.Tag = "UB-04"

            gr = New bsDataGrid
            gr.Left = 5
            gr.Top = 5
            gr.Width = TbClaims.Width - 20
            gr.Height = TbClaims.Height - 35
            gr.TabIndex = 1
            gr.TableStyles(0).MappingName = dvData2.Table.TableName
            gr.InitializeColumns(GridStyle2)
            gr.ReadOnly = True
            gr.CaptionVisible = False
            gr.IsUseShiftSelectMode = True
            gr.IsUseSelectMode = True
            gr.DataSource = dvData2
            gr.SelectRow(0)
            tp.Controls.Add(gr)
            tp.Controls.SetChildIndex(gr, 0)
            tp.Grid1 = gr
            TbClaims.TabPages.Add(tp)
        End If
        IsGridFilled = True
        IsLoaded = True
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    ''' <summary>
    ''' Lays out buttons left to right with 5-pixel gaps. For example, a 75-wide BtPrint at 5 puts
    ''' BtCheckAll at 85. BtClaimsClosed and BtClaimsOpened share the next slot because only one is
    ''' visible.
    ''' </summary>
    Public Overrides Sub RePos()
        If Not IsLoaded Then Exit Sub
        Me.SuspendLayout()
        Dim x, y As Integer
        y = Me.ClientSize.Height - BtClose.Height - 3
        x = 5
        ' Right-aligns the Close button using the outer form width, with 11 pixels of margin.
        BtClose.Left = Me.Width - BtClose.Width - 11
        BtClose.Top = y

        Me.BtPrint.Left = 5
        Me.BtPrint.Top = y
        x = x + Me.BtPrint.Width + 5

        BtCheckAll.Left = x
        BtCheckAll.Top = y
        x = x + BtCheckAll.Width + 5

        BtClaimsClosed.Left = x
        BtClaimsClosed.Top = y

        BtClaimsOpened.Left = x
        BtClaimsOpened.Top = y
        x = x + BtClaimsClosed.Width + 5

        PcUgol.Top = Me.Height - 24 - SystemInformation.CaptionHeight
        PcUgol.Left = Me.Width - 24

        If IsGridFilled Then
            TbClaims.Left = 5
            TbClaims.Top = 35
            TbClaims.Width = Me.ClientSize.Width - 10
            ' Leaves room below the tabs for the button row and the ChRecordTransaction checkbox.
            TbClaims.Height = Me.ClientSize.Height - BtClose.Height - 45 - ChRecordTransaction.Height
            For i As Integer = 0 To TbClaims.TabPages.Count - 1
                TbClaims.TabPages(i).Controls(0).Left = 5
                TbClaims.TabPages(i).Controls(0).Top = 5
                TbClaims.TabPages(i).Controls(0).Width = TbClaims.Width - 10
                TbClaims.TabPages(i).Controls(0).Height = TbClaims.Height - 35
                ' Recomputes column widths after each grid's size has changed.
                DirectCast(TbClaims.TabPages(i).Controls(0), bsDataGrid).ResizeColumns()
            Next
        End If
        ChRecordTransaction.Left = 5
        ' Places the checkbox 55 pixels above the bottom of the form, measured below the caption
        ' bar.
        ChRecordTransaction.Top = Me.Height - SystemInformation.CaptionHeight - 55
        ChRecordTransaction.Left = 5
        ChRecordTransaction.Top = Me.Height - SystemInformation.CaptionHeight - 55

        Me.ResumeLayout(False)
    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
    End Sub

End Class
