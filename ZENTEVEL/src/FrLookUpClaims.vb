''' <summary>
''' Shows the CMS-1500 and UB-04 claim views as tabs of selectable grids and reports the user's
''' choice to the caller only through DialogResult and the grid styles' IsSelected flags. The
''' constructor stores the views, styles, start row and insurance type before calling FormNew,
''' because FormNew and LoadTabPages read them to build the grids. Print ends with Ignore, Reprocess
''' with Retry and Close with Cancel. Picking another insurance type sets a result code for that
''' type. When the form is opened for secondary claims, a pay-status radio also writes
''' Main.SS.SecPayStatus and ends with Yes.
''' </summary>
Public Class FrLookUpClaims
  Inherits bsFormRf
  Private dvData1 As DataView 'CMS-1500
  Private dvData2 As DataView 'UB-04
  Private GridStyle1, GridStyle2 As bsDataGrid.bsBrowseInfo
  ''' <summary>
  ''' Row to preselect in the CMS-1500 grid; -1 means none was given, and LoadTabPages clamps it to
  ''' 0.
  ''' </summary>
  Private startrowindex As Integer = -1

  Private WithEvents TbClaims As TbEBClaims
  ''' <summary>
  ''' Stays False until LoadTabPages has built the tabs, so RePos skips grid layout for any resize
  ''' that happens earlier.
  ''' </summary>
  Private IsGridFilled As Boolean = False
  Private typeIndex As Integer
  Public Sub New(ByVal caption As String, ByRef dt1 As DataView, ByRef dt2 As DataView, _
                ByRef GrSt1 As bsDataGrid.bsBrowseInfo, _
                ByRef GrSt2 As bsDataGrid.bsBrowseInfo, ByRef rowindex As Integer, ByVal typeIndex As Integer)
    MyBase.New()
    InitializeComponent()
    ' This must be assigned before FormNew, which uses it to preselect the combo and to decide
    ' whether the filter box is shown.
    Me.typeIndex = typeIndex
    dvData1 = dt1
    dvData2 = dt2

    GridStyle1 = GrSt1
    GridStyle2 = GrSt2
    startrowindex = rowindex

    Me.Text = caption

    Dim b1, b2 As Boolean

    ' Print is enabled only when at least one view exists and its underlying table has rows. This
    ' counts Table.Rows, not the view, so a view filtered down to zero rows still enables Print if
    ' its table is not empty.
    b1 = (Not dvData1 Is Nothing)
    If b1 Then
      If (dvData1.Table.Rows.Count = 0) Then
        b1 = False
      End If
    End If
    b2 = (Not dvData2 Is Nothing)
    If b2 Then
      If (dvData2.Table.Rows.Count = 0) Then
        b2 = False
      End If
    End If

    If b1 Or b2 Then
      Me.BtPrint.Enabled = True
    Else
      Me.BtPrint.Enabled = False
    End If

    FormNew()
  End Sub

  Public Sub New()
    MyBase.New()
    InitializeComponent()
    FormNew()
  End Sub

  Private Sub FormNew()
    Me.Cursor = Cursors.WaitCursor
    Me.SuspendLayout()

    SetSize(665, 400, 665, 158)

    Me.PcUgol.Image = IC.Ugol

    Me.Left += GetRandPos()
    Me.Top += GetRandPos()


    CmInsType.Items.Clear()
    CmInsType.Items.Add("Primary")
    CmInsType.Items.Add("Secondary")
    CmInsType.Items.Add("Tertiary")
    CmInsType.Items.Add("Independent")
    ' Setting the index raises CmInsType_SelectedIndexChanged, so DialogResult already holds the
    ' code for the opening type.
    CmInsType.SelectedIndex = typeIndex

    If typeIndex = SECONDARY Then
      BxFilter.Visible = True
      Me.BtReProcess.Visible = False
      ' Presets the radio that matches the stored pay status. The Click handlers below keep only
      ' one of them checked.
      Select Case SS.SecPayStatus
        Case SecondaryPayStatus.PayStatus.PayPrimary
          RbPriPaid.Checked = True
          RbPriNonPay.Checked = False
          RbSecBill.Checked = False
          RbClosed.Checked = False
        Case SecondaryPayStatus.PayStatus.NonPayPrimary
          RbPriPaid.Checked = False
          RbPriNonPay.Checked = True
          RbSecBill.Checked = False
          RbClosed.Checked = False
        Case SecondaryPayStatus.PayStatus.BillSecondary
          RbPriPaid.Checked = False
          RbPriNonPay.Checked = False
          RbSecBill.Checked = True
          RbClosed.Checked = False
        Case SecondaryPayStatus.PayStatus.Closed
          RbPriPaid.Checked = False
          RbPriNonPay.Checked = False
          RbSecBill.Checked = False
          RbClosed.Checked = True

      End Select
    Else
      BxFilter.Visible = False
    End If

    ' Created here, not in the designer. SetChildIndex 0 puts it at the front of the z-order, and
    ' RePos later replaces these coordinates once the grids exist.
    TbClaims = New TbEBClaims
    With TbClaims
      .TabIndex = 0
      .Left = 10
      .Top = 75
      .Width = 360
      .Height = 343
      .BringToFront()
    End With
    Controls.Add(TbClaims)
    Controls.SetChildIndex(TbClaims, 0)

    LoadTabPages()

    RePos()
    WaitDelete()
    Me.ResumeLayout(False)
  End Sub

#Region " Overrides Form methods"

  ''' <summary>
  ''' Undoes the wait cursor set in FormNew and gives keyboard focus to the first tab's grid.
  ''' </summary>
  Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
    Me.Cursor = Cursors.Default
    WaitDelete()
    If Me.TbClaims.TabCount > 0 Then
      Dim cl As TpEBClaims
      cl = CType(Me.TbClaims.TabPages(0), TpEBClaims)
      cl.Grid1.Focus()
      cl.Grid1.Select()
    End If
  End Sub

#End Region
  '**********************************************************
  '                     PRIVATE METHODES
  '**********************************************************
  '--------------------------------------------------------------------------
  ' BtPrint_Click
  '--------------------------------------------------------------------------
  Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click
    ' Tab 0 is always CMS-1500 and tab 1 is UB-04, following the order used in LoadTabPages.
    ' IsSelected tells the caller which style and view the print applies to. The form closes only
    ' if DM.IsSomeSelected reports a selection in that tab's view.
    If TbClaims.SelectedIndex = 0 Then
      GridStyle1.IsSelected = True
      If Not (GridStyle2 Is Nothing) Then
        GridStyle2.IsSelected = False
      End If
      If DM.IsSomeSelected(dvData1) Then
        Me.DialogResult = Windows.Forms.DialogResult.Ignore
        Me.Close()
      Else
        MessageBox.Show("Please select Claims to print.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If
    End If

    If TbClaims.SelectedIndex = 1 Then
      GridStyle1.IsSelected = False
      GridStyle2.IsSelected = True
      If DM.IsSomeSelected(dvData2) Then
        Me.DialogResult = Windows.Forms.DialogResult.Ignore
        Me.Close()
      Else
        MessageBox.Show("Please select Claims to print.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If
    End If
  End Sub

  Private Sub BtCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
    ' Acts on whichever tab is showing, through the Grid1 reference that LoadTabPages stores on
    ' each page.
    CType(TbClaims.SelectedTab, TpEBClaims).Grid1.CheckAll()
  End Sub


  Private Sub BtReProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtReProcess.Click
    Me.DialogResult = Windows.Forms.DialogResult.Retry
    Me.Close()
  End Sub

  Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub Tab_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TbClaims.SelectedIndexChanged
    Dim cl As TpEBClaims
    cl = CType(Me.TbClaims.SelectedTab, TpEBClaims)
    cl.Grid1.Focus()
    cl.Grid1.Select()
  End Sub

  ''' <summary>
  ''' Encodes the chosen type in DialogResult: Abort for primary, Yes for secondary, No for tertiary
  ''' and OK for independent. On a modal form a non-None result also closes it.
  ''' </summary>
  Private Sub CmInsType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmInsType.SelectedIndexChanged
    Select Case CmInsType.SelectedIndex
      Case Main.PRIMARY
        Me.DialogResult = Windows.Forms.DialogResult.Abort
      Case Main.SECONDARY
        Me.DialogResult = Windows.Forms.DialogResult.Yes
      Case Main.TERTIARY
        Me.DialogResult = Windows.Forms.DialogResult.No
      Case Main.INDEPENDENT
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Select
  End Sub

  ''' <summary>
  ''' Each pay-status radio follows the same pattern. It clears the other three, stores its status
  ''' in Main.SS.SecPayStatus and closes with Yes. Yes is the same code as selecting Secondary,
  ''' which the filter applies to.
  ''' </summary>
  Private Sub RbPriNonPay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbPriNonPay.Click
    If RbPriNonPay.Checked Then
      RbPriPaid.Checked = False
      RbSecBill.Checked = False
      RbClosed.Checked = False
      Main.SS.SecPayStatus = SecondaryPayStatus.PayStatus.NonPayPrimary
      Me.DialogResult = Windows.Forms.DialogResult.Yes
      Me.Close()
    End If
  End Sub

  Private Sub RbPriPaid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbPriPaid.Click
    If RbPriPaid.Checked Then
      RbPriNonPay.Checked = False
      RbSecBill.Checked = False
      RbClosed.Checked = False
      Main.SS.SecPayStatus = SecondaryPayStatus.PayStatus.PayPrimary
      Me.DialogResult = Windows.Forms.DialogResult.Yes
      Me.Close()
    End If
  End Sub

  Private Sub RbSecBill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbSecBill.Click
    If RbSecBill.Checked Then
      RbPriNonPay.Checked = False
      RbPriPaid.Checked = False
      RbClosed.Checked = False
      Main.SS.SecPayStatus = SecondaryPayStatus.PayStatus.BillSecondary
      Me.DialogResult = Windows.Forms.DialogResult.Yes
      Me.Close()
    End If
  End Sub

  Private Sub RbClosed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbClosed.Click
    If RbClosed.Checked Then
      RbPriNonPay.Checked = False
      RbPriPaid.Checked = False
      RbSecBill.Checked = False
      Main.SS.SecPayStatus = SecondaryPayStatus.PayStatus.Closed
      Me.DialogResult = Windows.Forms.DialogResult.Yes
      Me.Close()
    End If
  End Sub
  '--------------------------------------------------------------------------
  ' LoadTabPages
  '--------------------------------------------------------------------------
  Private Sub LoadTabPages()
    Dim tp As TpEBClaims
    Dim dg As bsDataGrid

    ' Rebuilds the tabs from scratch. The CMS-1500 tab is always added, so dvData1 must be set.
    ' The UB-04 tab is added only when dvData2 exists.
    TbClaims.TabPages.Clear()

    'CMS-1500
    tp = New TpEBClaims
    With tp
      .Text = "CMS-1500"
      .Tag = "CMS-1500"

      dg = New bsDataGrid
      With dg
        .Left = 5
        .Top = 5
        .Width = TbClaims.Width - 20
        .Height = TbClaims.Height - 35

        .TabIndex = 1
        ' The table style must map to the view's table name, or the column layout from GridStyle1
        ' will not bind to the data.
        .TableStyles(0).MappingName = dvData1.Table.TableName
        .InitializeColumns(GridStyle1)
        .ReadOnly = True
        .CaptionVisible = False
        .IsUseShiftSelectMode = True
        .IsUseSelectMode = True
        .DataSource = dvData1
        ' Math.Max turns the default -1 into row 0, while a passed index such as 3 selects row 3.
        ' The UB-04 grid always starts at row 0.
        .SelectRow(Math.Max(startrowindex, 0))
      End With

      .Controls.Add(dg)
      ' Child index 0 makes the grid Controls(0) of its page, and RePos relies on that when it
      ' resizes each page. Grid1 keeps a typed reference for the focus and Check All handlers.
      .Controls.SetChildIndex(dg, 0)
      .Grid1 = dg
    End With
    TbClaims.TabPages.Add(tp)

    If Not (dvData2 Is Nothing) Then
      tp = New TpEBClaims
      With tp
        .Text = "UB-04"
        .Tag = "UB-04"

        dg = New bsDataGrid
        With dg
          .Left = 5
          .Top = 5
          .Width = TbClaims.Width - 20
          .Height = TbClaims.Height - 35

          .TabIndex = 1
          .TableStyles(0).MappingName = dvData2.Table.TableName
          .InitializeColumns(GridStyle2)
          .ReadOnly = True
          .CaptionVisible = False
          .IsUseShiftSelectMode = True
          .IsUseSelectMode = True
          .DataSource = dvData2
          .SelectRow(0)
        End With

        .Controls.Add(dg)
        .Controls.SetChildIndex(dg, 0)
        .Grid1 = dg
      End With
      TbClaims.TabPages.Add(tp)
    End If
    IsGridFilled = True
  End Sub
  Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    RePos()
  End Sub
  Public Overrides Sub RePos()
    ' Buttons are aligned on the outer form height minus the caption height, keeping an 11-pixel
    ' margin from the bottom-right corner. Print, Check All and Reprocess share Close's Top and
    ' sit at fixed lefts.
    BtClose.Left = Me.Width - BtClose.Width - 11
    BtClose.Top = Me.Height - BtClose.Height - SystemInformation.CaptionHeight - 11

    Me.BtPrint.Left = 5
    Me.BtPrint.Top = BtClose.Top

    BtCheckAll.Left = 100
    BtCheckAll.Top = BtClose.Top

    Me.BtReProcess.Left = 200
    Me.BtReProcess.Top = BtClose.Top

    PcUgol.Top = Me.Height - 24 - SystemInformation.CaptionHeight
    PcUgol.Left = Me.Width - 24

    If IsGridFilled Then

      TbClaims.Left = 5
      TbClaims.Top = 32
      TbClaims.Width = ClientSize.Width - 10
      ' The tab control fills the space above the buttons and the checkbox. For example, a client
      ' height of 360 with a 25-pixel button and a 17-pixel checkbox gives 360-25-40-17 = 278, and
      ' each grid then gets 278-35 = 243.
      TbClaims.Height = ClientSize.Height - BtClose.Height - 40 - Me.ChRecordTransaction.Height

      Dim n As Integer
      For n = 0 To TbClaims.TabPages.Count - 1 Step 1
        TbClaims.TabPages(n).Controls(0).Left = 5
        TbClaims.TabPages(n).Controls(0).Top = 5
        TbClaims.TabPages(n).Controls(0).Width = TbClaims.Width - 10
        TbClaims.TabPages(n).Controls(0).Height = TbClaims.Height - 35
        ' After each grid is resized, its columns are refitted to the new width.
        CType(TbClaims.TabPages(n).Controls(0), bsDataGrid).ResizeColumns()
      Next n
    End If

    Me.ChRecordTransaction.Left = 5
    Me.ChRecordTransaction.Top = Me.Height - SystemInformation.CaptionHeight - 55
    Me.BxFilter.Top = 3
    Me.BxFilter.Left = ClientSize.Width - BxFilter.Width - 5
    BxFilter.BringToFront()
    IsLoaded = True
  End Sub

  Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
  End Sub

End Class
