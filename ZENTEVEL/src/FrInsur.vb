' Lists insurance records in a grid, sorted by code and with a type column added to the view, and
' lets the user add, edit, view usage of or delete them. LoadData must succeed before GridInit
' binds the grid; if it fails, the grid stays unbound and IsGridFilled stays false. Add and edit
' both open FrInsurEdit, with the selected row's id for edit and with 0 for add. Delete first
' checks two tables for references and then asks for confirmation. RePos lays the buttons out left
' to right on each resize, according to the three button flags.
Imports vb = Microsoft.VisualBasic

Public Class FrInsur

    ''' <summary>
    ''' Bound to Grid1 in GridInit. It is sorted by CODE and carries the added _INSTYPE column.
    ''' </summary>
    Private dvInsur As DataView
    ''' <summary>
    ''' Set only at the end of GridInit, so RePos does not resize columns of a grid that has not
    ''' been built yet.
    ''' </summary>
    Private IsGridFilled As Boolean
    ''' <summary>
    ''' RePos places a button only while its flag is true; a false flag hides and disables that
    ''' button. All three start true, so all three buttons are shown.
    ''' </summary>
    Private IsAddButton As Boolean = True
    Private IsDeleteButton As Boolean = True
    Private IsEditButton As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

    ''' <summary>
    ''' Sets the wait cursor, which FormShown resets. SetControls runs even when LoadData fails.
    ''' </summary>
    Private Sub FormNew()
        Cursor = Cursors.WaitCursor
        IsUseDataInsur = True
        Me.Text = "Insurance Data"
        SetSize(550, 380, 485, 138)

        PcUgol.Image = IC.Ugol

        Left += GetRandPos()
        Top += GetRandPos()

        If LoadData() Then GridInit()
        SetControls()
        RePos()
        WaitDelete()
    End Sub

    ''' <summary>
    ''' Restores the cursor set in FormNew once the form is first displayed.
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
        ' Without the right, Edit stays enabled but is relabelled as View, while Add and Delete
        ' are disabled.
        If SC.GetRight("ENSETUP").CanAccess = False Then
            BtEdit.Text = "&View"
        End If

        BtAdd.Enabled = SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = SC.GetRight("ENSETUP").CanAccess
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        ' A CurrentRowIndex of -1 means there is no current row, for example when the grid is
        ' empty.
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Cursor = Cursors.WaitCursor
        AddItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Cursor = Cursors.WaitCursor
        EditItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub BtDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Cursor = Cursors.WaitCursor
        DeleteItem()
        Cursor = Cursors.Default
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Enter opens the editor, just as a double-click does.
        If e.KeyChar = ControlChars.Cr Then
            If Grid1.CurrentRowIndex = -1 Then Exit Sub
            EditItem()
        End If
    End Sub

    Sub EditItem()
        Dim InsurId As Integer
        ' Column 0 is the ID column, which GridInit adds with width 0, so it is readable but not
        ' visible. Only positive ids open the editor.
        InsurId = Grid1.Item(Grid1.CurrentRowIndex, 0)
        If InsurId > 0 Then
            Dim EditForm As New FrInsurEdit(InsurId)
            RF.Run(EditForm)
        End If
    End Sub

    Sub AddItem()
        Dim EditForm As New FrInsurEdit(0)
        RF.Run(EditForm)
    End Sub

    Sub DeleteItem()
        Dim s As String
        Dim InsurId As Integer
        Dim Res As Integer
        ' Joins the code (column 1) and name (column 2) for the message texts.
        s = ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1), _
                                        Grid1.Item(Grid1.CurrentRowIndex, 2))
        InsurId = Grid1.Item(Grid1.CurrentRowIndex, 0)
        If InsurId > 0 Then
            ' Or, unlike OrElse, runs both checks. Deletion is refused if either check is true for
            ' this id in FEE or INSURDETAILS under IDINSUR.
            If DM.IsIdInUse(InsurId, "FEE", "IDINSUR") _
                Or DM.IsIdInUse(InsurId, "INSURDETAILS", "IDINSUR") Then
                vb.MsgBox("Cannot delete " & s & " , data in use.", CStl(vb.MsgBoxStyle.Exclamation + vb.MsgBoxStyle.OkOnly), "Delete Insurance")
            Else
                ' DefaultButton2 makes No the default answer, so pressing Enter does not delete.
                Res = vb.MsgBox("Delete Insurance " & s & " ?", CStl(vb.MsgBoxStyle.YesNo + vb.MsgBoxStyle.Question + vb.MsgBoxStyle.DefaultButton2), "Delete Insurance")
                If Res = C_MB_YES Then
                    DM.Insur.DeleteRowById(InsurId)
                End If
            End If
        End If
    End Sub

    Private Sub BtInUse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtInUse.Click
        If Grid1.CurrentRowIndex < 0 Then Exit Sub
        Dim s As String
        Dim Id As Integer
        s = ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1), _
                                        Grid1.Item(Grid1.CurrentRowIndex, 2))
        Id = Grid1.Item(Grid1.CurrentRowIndex, 0)
        Cursor = Cursors.WaitCursor
        DM.ShowDataInUse("INSUR", Id, s)
        Cursor = Cursors.Default
    End Sub

    Private Function LoadData() As Boolean
        dvInsur = DM.Insur.GetDataView
        If dvInsur Is Nothing Then Return False
        ' If the _INSTYPE column cannot be added, LoadData returns false and GridInit is skipped.
        ' The column is filled before sorting and binding.
        If DM.Insur.AddColumn("_INSTYPE") = False Then Return False
        DM.InsType.FillFieldInTable(dvInsur, "_INSTYPE", "IDINSTYPE", "NAME")

        dvInsur.Sort = "[CODE]"
        Return True
    End Function

    Private Sub GridInit()
        ' The table style applies only if this name matches the bound table's name.
        Grid1.TableStyles(0).MappingName = "Insur"
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Code", 60)
        Grid1.AddTextColumn("NAME", "Name", 200, 1000)
        Grid1.AddTextColumn("_INSTYPE", "Type", 120)
        Grid1.DataSource = dvInsur
        Grid1.SelectRow(0)
        IsGridFilled = True

    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        Dim y As Integer
        Dim x As Integer
        Me.SuspendLayout()
        ' Buttons sit 3 px above the bottom edge and are packed from x = 5 with 5 px gaps.
        ' Example: a client height of 350 with buttons 23 px high gives y = 324; with Edit 75 px
        ' wide, Add starts at x = 85.
        y = ClientSize.Height - BtClose.Height - 3
        x = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        If IsEditButton Then
            BtEdit.Left = x
            BtEdit.Top = y
            x += BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If

        If IsAddButton Then
            BtAdd.Left = x
            BtAdd.Top = y
            x += BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If

        If IsDeleteButton Then
            BtDelete.Left = x
            BtDelete.Top = y
            x += BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = y

        BxGrid.Left = 5
        BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' Leaves the button height plus 11 px. Example: 350 − 23 − 11 = 316, so the box ends at
        ' 321, 3 px above the buttons at 324.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11
        Grid1.Left = 10
        Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        ' BtInUse is aligned only vertically; its horizontal position keeps its designer value.
        BtInUse.Top = BtClose.Top

        If IsGridFilled Then Grid1.ResizeColumns()
        Me.ResumeLayout(False)
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' Detaches the view from the grid before the form is handed to RF.Close.
        Grid1.DataSource = Nothing
        RF.Close(Me)
    End Sub
End Class
