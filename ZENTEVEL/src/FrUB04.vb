''' <summary>
''' Lists either UB-04 HPPS codes or revenue codes in one grid, and the CmType combo picks the list
''' by its value, 3 or 4. The constructor fills the combo, binds the grid through GridInit, and then
''' applies access rights and layout; changing the combo repeats those three steps. Edit, add and
''' delete all branch on the same combo value. They open FrUBCodeEdit or FrUBRevEdit through RF.Run,
''' or delete rows through DM and then ask RF to refresh the matching data set. The bound lists are
''' kept in fields so they can be unbound and cleared when the window handle is destroyed.
''' </summary>
Public Class FrUB04

    Private IsGridFilled As Boolean
    Private UBCodes As arUbCodes
    Private UBRevs As arUbRevs

    Public Sub New()
        InitializeComponent()
        FormNew()
    End Sub

#Region "Form"

    Private Sub FormNew()

        ' Layout is suspended while position, size, data and controls are set up. It is resumed
        ' once at the end without forcing an immediate layout pass.
        Me.SuspendLayout()
        Me.Cursor = Cursors.Default
        PcUgol.Image = IC.Ugol
        Left += GetRandPos()
        Top += GetRandPos()

        SetSize(390, 496, 390, 173)
        Text = "UB-04 Codes"

        'init array components
        If LoadData() Then GridInit()

        SetControls()
        RePos()
        WaitDelete()
        Me.ResumeLayout(False)

    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Cursor = Cursors.Default
        CmType.Focus()
    End Sub

#End Region

    ''' <summary>
    ''' Without the ENSETUP access right, Edit is relabelled View and Add and Delete are disabled.
    ''' The editor forms still open through Edit.
    ''' </summary>
    Private Sub SetControls()

        If SC.GetRight("ENSETUP").CanAccess Then
        Else
            BtEdit.Text = "&View"
        End If
        BtAdd.Enabled = SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = SC.GetRight("ENSETUP").CanAccess
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

#Region "Buttons"

    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        EditItem()
    End Sub

    Private Sub EditItem()
        Dim i As Integer
        Dim frCode As FrUBCodeEdit
        Dim frRev As FrUBRevEdit

        If Grid1.IsSomeSelected Then
            Select Case CmType.Value
                Case 3
                    For i = 0 To Grid1.SelectedRows.Count - 1
                        frCode = New FrUBCodeEdit(CType(Grid1.SelectedRows(i).DataBoundItem, arUbCodes.drUBCode))
                        RF.Run(frCode)
                        ' The exit check runs after the form for index i has opened, so up to
                        ' LsMaxItemsEdit + 2 editors open. With LsMaxItemsEdit = 5, forms open for
                        ' i = 0 to 6, and i = 6 ends the loop.
                        If i > LsMaxItemsEdit Then Exit For
                    Next
                Case 4
                    For i = 0 To Grid1.SelectedRows.Count - 1
                        frRev = New FrUBRevEdit(CType(Grid1.SelectedRows(i).DataBoundItem, arUbRevs.drUBRev))
                        RF.Run(frRev)
                        If i > LsMaxItemsEdit Then Exit For
                    Next
            End Select
        End If
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Dim frCode As FrUBCodeEdit
        Dim frRev As FrUBRevEdit
        Select Case CmType.Value
            Case 3
                ' New rows come from the data manager rather than from the grid, so Add works with
                ' nothing selected.
                frCode = New FrUBCodeEdit(DM.UBCodes.GetNewUBCode)
                RF.Run(frCode)
            Case 4
                frRev = New FrUBRevEdit(DM.UBRevs.GetNewUBRev)
                RF.Run(frRev)
        End Select
    End Sub

    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        Dim i As Integer
        Dim ss As String
        Dim msg As Integer
        If Grid1.IsSomeSelected Then
            ' A single row is confirmed by showing its code. Several rows are confirmed by their
            ' count, asked once before the type branch.
            If Grid1.SelectedRows.Count = 1 Then
                Select Case CmType.Value
                    Case 3
                        ss = CType(Grid1.SelectedRows(0).DataBoundItem, arUbCodes.drUBCode).Code
                        msg = MsgBox(CS_DELETE & "Code: " & ss & " ?", CStl(292), CS_DELETE & "UB-04 Codes")
                        If msg = C_MB_YES Then
                            DM.UBCodes.DeleteRow(CType(Grid1.SelectedRows(0).DataBoundItem, arUbCodes.drUBCode))
                            RF.RefreshData(RF.C_UBCodes)
                        End If
                    Case 4
                        ss = CType(Grid1.SelectedRows(0).DataBoundItem, arUbRevs.drUBRev).Code
                        msg = MsgBox(CS_DELETE & "Code: " & ss & " ?", CStl(292), CS_DELETE & "UB-04 Codes")
                        If msg = C_MB_YES Then
                            DM.UBRevs.DeleteRow(CType(Grid1.SelectedRows(0).DataBoundItem, arUbRevs.drUBRev))
                            RF.RefreshData(RF.C_UBRevs)
                        End If
                End Select
            Else
                msg = MsgBox("Are you sure you want to delete " & Grid1.SelectedRows.Count.ToString & " codes?", CStl(308), CS_DELETE & "UB-04 Codes")
                Select Case CmType.Value
                    Case 3
                        If msg = C_MB_YES Then
                            ' Every selected row is deleted before a single refresh, so the data
                            ' set is refreshed once for the whole batch.
                            For i = 0 To Grid1.SelectedRows.Count - 1
                                DM.UBCodes.DeleteRow(CType(Grid1.SelectedRows(i).DataBoundItem, arUbCodes.drUBCode))
                            Next
                            RF.RefreshData(RF.C_UBCodes)
                        End If
                    Case 4
                        If msg = C_MB_YES Then
                            For i = 0 To Grid1.SelectedRows.Count - 1
                                DM.UBRevs.DeleteRow(CType(Grid1.SelectedRows(i).DataBoundItem, arUbRevs.drUBRev))
                            Next
                            RF.RefreshData(RF.C_UBRevs)
                        End If
                End Select
            End If
        End If
    End Sub

#End Region

#Region "Grid"

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        ' The wait cursor covers the time the editor forms take to open.
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Enter opens the editor for the selection, and setting Handled stops the grid from also
        ' processing the key.
        If e.KeyChar = ChrW(Keys.Return) Then
            e.Handled = True
            Cursor = Cursors.WaitCursor
            EditItem()
            Cursor = Cursors.Default
        End If
    End Sub

#End Region

    Private Sub CmType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmType.SelectedIndexChanged
        ' IsLoaded is set at the end of GridInit, so unless it already starts true, the selection
        ' made in LoadData does not trigger a second grid build.
        If IsLoaded Then
            GridInit()
            SetControls()
            RePos()
        End If
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        If IsLoaded Then
            Dim r As Integer
            Dim ab As Integer

            Me.SuspendLayout()
            ' Buttons sit 3 pixels above the bottom edge. With ClientSize.Height 460 and
            ' BtClose.Height 25, r is 432, and BxGrid's height of 424 ends at 429, just above the
            ' button row.
            r = ClientSize.Height - BtClose.Height - 3
            ab = 5

            PcUgol.Top = ClientSize.Height - PcUgol.Height
            PcUgol.Left = ClientSize.Width - PcUgol.Width

            ' The combo widths use the outer form Width, unlike the rest of the layout, which uses
            ' ClientSize.
            CmType.Width = Me.Width - 105
            CmType.DropDownWidth = Me.Width - 95

            BtEdit.Left = ab
            BtEdit.Top = r
            ' Each left-hand button starts 5 pixels after the previous one ends, so resizing a
            ' button shifts the ones to its right.
            ab = ab + BtEdit.Width + 5

            BtAdd.Left = ab
            BtAdd.Top = r
            ab = ab + BtAdd.Width + 5

            BtDelete.Left = ab
            BtDelete.Top = r

            BtClose.Left = ClientSize.Width - BtClose.Width - 5
            BtClose.Top = r

            BxGrid.Left = 5
            BxGrid.Top = 5
            BxGrid.Width = ClientSize.Width - 10
            BxGrid.Height = ClientSize.Height - BtClose.Height - 11

            ' The grid sits inside the box. It starts 45 pixels down, and its right edge lands at
            ' BxGrid.Width, 5 pixels short of the box's right side.
            Grid1.Left = 10
            Grid1.Top = 45
            Grid1.Width = BxGrid.Width - 10
            Grid1.Height = BxGrid.Height - 45

            Me.ResumeLayout(False)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds columns and data for whichever type the combo currently shows.
    ''' </summary>
    Public Overrides Sub ReLoadData()
        GridInit()
    End Sub

#Region "Load Data"

    Private Function LoadData() As Boolean
        CmType.Clear()
        CmType.Add(3, "HPPS Codes")
        CmType.Add(4, "Revenue Code")
        CmType.SelectRow(1)
        Return True
    End Function

    Private Sub GridInit()

        ' IsGridFilled stays false while the columns and data source are being replaced.
        IsGridFilled = False
        Select Case CmType.Value
            Case 3
                ' These shared flags record which of the two data sets the form is using, and they
                ' are always set as an opposite pair.
                IsUseDataUBCodes = True
                IsUseDataUBRevs = False
                ' The list is kept in a field so Form_HandleDestroyed can clear it later.
                UBCodes = DM.UBCodes.GetUBCodes

                Grid1.ClearAll()
                Grid1.AddColumnId("ID")
                Grid1.AddColumnText("CODE", "Code")
                Grid1.AddColumnText("UNITS", "Units", 80)
                Grid1.AddColumnText("FEE", "Fee", 80)
                Grid1.DataSource = UBCodes

                Grid1.SetSortColumn(1)
                Grid1.Run(False)
            Case 4
                IsUseDataUBCodes = False
                IsUseDataUBRevs = True
                UBRevs = DM.UBRevs.GetUBRevs

                Grid1.ClearAll()
                Grid1.AddColumnId("ID")
                Grid1.AddColumnText("CODE", "Code", 70)
                Grid1.AddColumnText("NAME", "Description")
                Grid1.DataSource = UBRevs

                Grid1.SetSortColumn(1)
                Grid1.Run(False)
            ' For any other combo value the grid is left unchanged, yet MultiSelect and the flags
            ' below are still set.
            Case Else
                mse("")
        End Select
        ' Multi-select is set after binding so that Edit and Delete can act on several rows.
        Grid1.MultiSelect = True
        IsGridFilled = True
        IsLoaded = True

    End Sub

#End Region

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' The grid is unbound before the lists are cleared, so clearing does not run through a
        ' grid that is still bound to them.
        Grid1.DataBindings.Clear()
        Grid1.DataSource = Nothing
        If Not UBCodes Is Nothing Then
            UBCodes.Clear()
            UBCodes = Nothing
        End If
        If Not UBRevs Is Nothing Then
            UBRevs.Clear()
            UBRevs = Nothing
        End If
        ' Closing is reported to RF only after the lists have been released.
        RF.Close(Me)
    End Sub

End Class
