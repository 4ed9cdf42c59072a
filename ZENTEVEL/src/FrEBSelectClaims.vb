''' <summary>
''' Electronic billing, step 1: the claims waiting to be billed, one tab per clearinghouse or
''' carrier (ClaimsMedicares). The caller reads DialogResult: OK with IsElectronicClicked writes
''' the claim file of the selected tab, Ignore prints CMS-1500 forms, Retry goes to reprocessing,
''' Cancel ends; a new insurance type returns Abort (Primary), Yes (Secondary), No (Tertiary) or
''' OK with ChooseIndependent (Independent). The selected tab is left in
''' ClaimsMedicares.SelectedIndex.
''' </summary>
Public Class FrEBSelectClaims
    Inherits bsFormRf

    ''' <summary>
    ''' Neither flag is cleared anywhere in this class, so once set it stays True for the life of
    ''' the form instance.
    ''' </summary>
    Public ChooseIndependent As Boolean = False
    Public IsElectronicClicked As Boolean = False
    ''' <summary>
    ''' Nothing when built with the parameterless constructor; LoadTabPages then adds no tabs, and
    ''' each member that reads it first returns when there is no tab.
    ''' </summary>
    Private ClaimsMedicares As arClaimsMedicares
    ''' <summary>
    ''' An index outside the loaded tabs is ignored by LoadTabPages, which then leaves the tab
    ''' control's own selection.
    ''' </summary>
    Private nStartTab As Integer = 0
    ''' <summary>
    ''' Preselects CmInsType; -1 or a value past the four items leaves the combo unselected.
    ''' </summary>
    Private typeIndex As Integer
    ''' <summary>
    ''' RePos sizes the tab control and its grids only after LoadTabPages has created them.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    ' What the claims are selected for, in Electronic's message.
    Protected sSelectFor As String = "electronic billing"

    Public Sub New()
        _New()
    End Sub

    ''' <summary>
    ''' The fields are assigned before _New because FormNew reads typeIndex, and LoadTabPages reads
    ''' ClaimsMedicares and nStartTab; set afterwards, the form would be built with no tabs and no
    ''' type.
    ''' </summary>
    Public Sub New(ByVal caption As String, ByRef oClaimsMedicares As arClaimsMedicares, ByVal nTab As Integer, ByVal typeIndex As Integer)
        ClaimsMedicares = oClaimsMedicares
        nStartTab = nTab
        Me.typeIndex = typeIndex
        _New()
        Me.Text = caption
    End Sub

    Private Sub _New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        SetSize(730, 420, 665, 200)
        Try : PcUgol.Image = Main.IC.Ugol : Catch : End Try

        Me.Left = Me.Left + GetRandPos()
        Me.Top = Me.Top + GetRandPos()

        ' The item order matches Main.PRIMARY to Main.INDEPENDENT.
        CmInsType.Items.Clear()
        CmInsType.Items.Add("Primary")
        CmInsType.Items.Add("Secondary")
        CmInsType.Items.Add("Tertiary")
        CmInsType.Items.Add("Independent")
        ' This selection raises CmInsType_SelectedIndexChanged, which does nothing yet because
        ' IsLoaded turns True only at the end of LoadTabPages.
        If typeIndex >= 0 And typeIndex < CmInsType.Items.Count Then CmInsType.SelectedIndex = typeIndex

        ChDebug.Visible = Main.IsDev

        TbClaims = New TbEBClaims
        TbClaims.TabIndex = 0
        TbClaims.Left = 5
        TbClaims.Top = 35
        TbClaims.Width = 700
        TbClaims.Height = 300
        Me.Controls.Add(TbClaims)
        ' Child index 0 is the top of the z-order, so the tab control is drawn over any designer
        ' control it overlaps.
        Me.Controls.SetChildIndex(TbClaims, 0)
        LoadTabPages()

        Me.ResumeLayout(False)
        RePos()
        Main.WaitDelete()
    End Sub

    Private Sub LoadTabPages()
        ' Tab i is built from ClaimsMedicares(i), so TbClaims.SelectedIndex can be copied straight
        ' into ClaimsMedicares.SelectedIndex.
        TbClaims.TabPages.Clear()
        If ClaimsMedicares IsNot Nothing Then
            For i As Integer = 0 To ClaimsMedicares.Count - 1
                Dim tp As New TpEBClaims
                tp.Text = ClaimsMedicares(i).Code.Trim
                tp.Tag = ClaimsMedicares(i).Id
                Dim gr As New bsDataGrid
                gr.Left = 5
                gr.Top = 5
                ' These first sizes come from the 700 x 300 tab control, giving a 680 x 265 grid;
                ' RePos replaces them once the form is laid out.
                gr.Width = TbClaims.Width - 20
                gr.Height = TbClaims.Height - 35
                gr.TabIndex = 1
                ' The table style binds only when MappingName equals the view's table name.
                gr.TableStyles(0).MappingName = ClaimsMedicares(i).dvClaims.Table.TableName
                gr.InitializeColumns(ClaimsMedicares(i).GridStyle)
                gr.ReadOnly = True
                gr.CaptionVisible = False
                gr.IsUseShiftSelectMode = True
                gr.IsUseSelectMode = True
                gr.DataSource = ClaimsMedicares(i).dvClaims
                If ClaimsMedicares(i).dvClaims.Count > 0 Then gr.SelectRow(0)
                tp.Controls.Add(gr)
                tp.Controls.SetChildIndex(gr, 0)
                tp.Grid1 = gr
                TbClaims.TabPages.Add(tp)
            Next
            If nStartTab >= 0 And nStartTab < TbClaims.TabCount Then TbClaims.SelectedIndex = nStartTab
            ' Set here and not left to Tab_SelectedIndexChanged, which runs only when the
            ' selection actually changes.
            ClaimsMedicares.SelectedIndex = TbClaims.SelectedIndex
        End If
        IsGridFilled = True
        ' Set even when there are no claims, so RePos and the type combo still work on an empty
        ' form.
        IsLoaded = True
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        Main.WaitDelete()
        ' Focus goes to the visible grid so the keyboard acts on the claims at once.
        If TbClaims.TabCount > 0 Then
            Dim tp As TpEBClaims = CType(TbClaims.SelectedTab, TpEBClaims)
            tp.Grid1.Focus()
            tp.Grid1.Select()
        End If
        RePos()
    End Sub

    ''' <summary>
    ''' True when the selected tab has at least one ticked claim; it also records that tab as
    ''' ClaimsMedicares.SelectedIndex.
    ''' </summary>
    Private Function IsSomeClaimSelected() As Boolean
        ' This guard also keeps a Nothing ClaimsMedicares from being read.
        If TbClaims.TabCount = 0 Then Return False
        ClaimsMedicares.SelectedIndex = TbClaims.SelectedIndex
        Return Main.DM.IsSomeSelected(ClaimsMedicares.ItemSelected.dvClaims)
    End Function

    Private Sub BtElectronic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtElectronic.Click
        If IsSomeClaimSelected() Then
            IsElectronicClicked = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            ' sSelectFor lets a derived form reword this, e.g. "Please select Claims for
            ' reprocess." in FrEBReProcess.
            MessageBox.Show("Please select Claims for " & sSelectFor & ".", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        If IsSomeClaimSelected() Then
            Me.DialogResult = DialogResult.Ignore
            Me.Close()
        Else
            MessageBox.Show("Please select Claims to print.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub BtCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
        If TbClaims.TabCount = 0 Then Exit Sub
        ' Only the visible tab's grid is ticked; other tabs keep their selections.
        CType(TbClaims.SelectedTab, TpEBClaims).Grid1.CheckAll()
    End Sub

    Private Sub BtReProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtReProcess.Click
        Me.DialogResult = DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CmInsType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmInsType.SelectedIndexChanged
        ' The first selection is made while the form is built; only a change by the user closes it.
        If Not IsLoaded Then Exit Sub
        ' Setting DialogResult on a modal form closes it, so no Close call is needed; index -1
        ' matches no case and leaves the form open.
        Select Case CmInsType.SelectedIndex
            Case Main.PRIMARY
                Me.DialogResult = DialogResult.Abort
            Case Main.SECONDARY
                Me.DialogResult = DialogResult.Yes
            Case Main.TERTIARY
                Me.DialogResult = DialogResult.No
            Case Main.INDEPENDENT
                ' OK is shared with the Electronic button, so the caller tells the two apart by
                ' this flag.
                ChooseIndependent = True
                Me.DialogResult = DialogResult.OK
        End Select
    End Sub

    Private Sub Tab_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TbClaims.SelectedIndexChanged
        ' Nothing while the pages are being cleared or when no tab exists.
        If TbClaims.SelectedTab Is Nothing Then Exit Sub
        ClaimsMedicares.SelectedIndex = TbClaims.SelectedIndex
        Dim tp As TpEBClaims = CType(TbClaims.SelectedTab, TpEBClaims)
        tp.Grid1.Focus()
        tp.Grid1.Select()
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        ' Resize fires while the base form is still being built, before any tab exists.
        If Not IsLoaded Then Exit Sub
        Me.SuspendLayout()
        Dim x, y As Integer
        ' With, say, a client height of 380 and a 25-pixel BtClose, the button row sits at y =
        ' 352.
        y = Me.ClientSize.Height - BtClose.Height - 3
        x = 5
        BtClose.Left = Me.ClientSize.Width - BtClose.Width - 5
        BtClose.Top = y
        ' BtReProcess is placed even when hidden, so FrEBReProcess can put its own buttons at its
        ' spot.
        For Each bt As Control In New Control() {BtElectronic, BtPrint, BtCheckAll, BtReProcess}
            bt.Left = x
            bt.Top = y
            x = x + bt.Width + 5
        Next
        ChRecordTransaction.Left = 5
        ChRecordTransaction.Top = y - ChRecordTransaction.Height - 5
        ChDebug.Left = ChRecordTransaction.Right + 10
        ChDebug.Top = ChRecordTransaction.Top
        PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
        PcUgol.Left = Me.ClientSize.Width - PcUgol.Width
        If IsGridFilled Then
            TbClaims.Left = 5
            TbClaims.Top = 35
            TbClaims.Width = Me.ClientSize.Width - 10
            ' The tab control starts at 35, so its bottom lands 5 pixels above the check box.
            TbClaims.Height = ChRecordTransaction.Top - 40
            For i As Integer = 0 To TbClaims.TabPages.Count - 1
                Dim gr As bsDataGrid = CType(TbClaims.TabPages(i), TpEBClaims).Grid1
                gr.Left = 5
                gr.Top = 5
                ' The grid is kept 18 pixels narrower and 35 shorter than the tab control, leaving
                ' room for its borders and tab headers.
                gr.Width = TbClaims.Width - 18
                gr.Height = TbClaims.Height - 35
                gr.ResizeColumns()
            Next
        End If
        ' False skips a forced layout pass, since every position was set explicitly above.
        Me.ResumeLayout(False)
    End Sub
End Class
