''' <summary>
''' Lists admission type records in a grid bound to a data view sorted by ID, and lets the user
''' open, add or delete them through a modal edit dialog and a confirmation box. The constructor
''' loads the view, binds the grid columns only if loading succeeded, applies access rights to the
''' buttons, then lays out the controls. RePos repeats that layout on every resize. Add and edit
''' both open FrAdmTypesEdit, with an id of zero meaning a new record. When the window handle is
''' destroyed, the grid is unbound and the form is closed through Main.RF.
''' </summary>
Public Class FrAdmTypes
    Private dvAdmTypes As DataView
    ''' <summary>
    ''' Set only once GridInit has bound the grid. Resize can call RePos before binding, or when
    ''' loading failed, so column resizing waits for this flag.
    ''' </summary>
    Private IsGridFilled As Boolean = False
    ''' <summary>
    ''' These three flags stay True in the shown code, so RePos places all three buttons. A False
    ''' flag hides and disables that button, and the next button moves left into its place.
    ''' </summary>
    Private IsAddButton As Boolean = True
    Private IsDeleteButton As Boolean = True
    Private IsEditButton As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        IsUseDataAdmTypes = True
        SetSize(550, 380, 485, 138)
        PcUgol.Image = IC.Ugol
        Me.Left += ZENTEVEL.Main.GetRandPos()
        Me.Top += ZENTEVEL.Main.GetRandPos()
        ' If no data view is returned, the grid stays unbound and IsGridFilled stays False.
        If LoadData() Then GridInit()
        SetControls()
        RePos()
        Main.WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    ''' <summary>
    ''' Without the ENSETUP right, Edit is relabelled View, Add and Delete are disabled, and the
    ''' in-use button stays hidden either way.
    ''' </summary>
    Private Sub SetControls()
        If SC.GetRight("ENSETUP").CanAccess Then
        Else
            BtEdit.Text = "&View"
        End If
        BtAdd.Enabled = SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = SC.GetRight("ENSETUP").CanAccess
        BtInUse.Visible = False
    End Sub

    Private Sub BtInUse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtInUse.Click
        If Grid1.CurrentRowIndex < 0 Then Exit Sub
        Dim sCode As String = Main.ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1), Grid1.Item(Grid1.CurrentRowIndex, 2))
        Dim sName As String = Grid1.Item(Grid1.CurrentRowIndex, 1).ToString
        ' Column 0 holds the record id and column 1 the code, matching the column order set in
        ' GridInit.
        Dim nId As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0)
        Me.Cursor = Cursors.WaitCursor
        Main.DM.ShowDataInUse("ADMTYPES", nId, sName)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Me.Cursor = Cursors.WaitCursor
        AddItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        DeleteItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Character 13 is Enter, so pressing it on a current row opens the record just like a
        ' double-click.
        If e.KeyChar = Chr(13) AndAlso Grid1.CurrentRowIndex <> -1 Then EditItem()
    End Sub

    Public Sub EditItem()
        Dim nId As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0)
        ' Ids of zero or less are not opened, since zero is what AddItem passes to create a new
        ' record.
        If nId > 0 Then
            Dim FrPGE As New FrAdmTypesEdit(nId)
            FrPGE.ShowDialog()
            FrPGE.Dispose()
        End If
    End Sub

    Public Sub AddItem()
        Dim FrPGE As New ZENTEVEL.FrAdmTypesEdit(0)
        FrPGE.ShowDialog()
        FrPGE.Dispose()
    End Sub

    Public Sub DeleteItem()
        Dim nRez As Integer
        Dim sCode As String = Grid1.Item(Grid1.CurrentRowIndex, 1).ToString.Trim
        Dim nId As Integer = Grid1.Item(Grid1.CurrentRowIndex, 0)
        If nId > 0 Then
            ' No is the default button, so pressing Enter in the prompt cancels the delete.
            nRez = MsgBox("Delete Admission Type " & sCode & " ?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question), "Delete Group")
            If nRez = C_MB_YES Then
                DM.AdmTypes.DeleteRowById(nId)
            End If
        End If
    End Sub

    Private Function LoadData() As Boolean
        dvAdmTypes = DM.AdmTypes.GetDataView()
        If dvAdmTypes Is Nothing Then Return False
        dvAdmTypes.Sort = "[ID]"
        Return True
    End Function

    Private Sub GridInit()
        Grid1.TableStyles(0).MappingName = "ADMTYPES"
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Code", 30)
        Grid1.AddTextColumn("NAME", "Description", 50, 1000)
        Grid1.DataSource = dvAdmTypes
        ' The first row starts out selected, so Edit and Delete have a current row right away.
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        Me.SuspendLayout()
        Dim nTop As Integer
        ' The buttons share one row along the bottom edge. For example, with a client height of
        ' 340 and a 23-pixel button, nTop is 314. With 75-pixel buttons, Edit sits at 5, Add at
        ' 85, Delete at 165 and InUse at 245.
        nTop = ClientSize.Height - BtClose.Height - 3
        Dim nPosW As Integer = 5
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width
        If IsEditButton Then
            BtEdit.Left = nPosW : BtEdit.Top = nTop
            nPosW += BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If
        If IsAddButton Then
            BtAdd.Left = nPosW : BtAdd.Top = nTop
            nPosW += BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If
        If IsDeleteButton Then
            BtDelete.Left = nPosW : BtDelete.Top = nTop
            nPosW += BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If
        BtInUse.Left = nPosW : BtInUse.Top = nTop
        BtClose.Left = ClientSize.Width - BtClose.Width - 5 : BtClose.Top = nTop

        BxGrid.Left = 5 : BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' The grid box fills the space above the button row, leaving 11 pixels for the top margin
        ' and the gap.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10 : Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        If IsGridFilled Then Grid1.ResizeColumns()
        Me.ResumeLayout(False)
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' The grid is unbound before the view reference is dropped, so the grid no longer holds
        ' the view once the form goes away.
        Grid1.DataSource = Nothing
        dvAdmTypes = Nothing
        Main.RF.Close(Me)
    End Sub

End Class
