''' <summary>
''' Lists referring physicians, which are the rows of DM.Phys whose PROVREF is true, sorted by last
''' name, in a grid where the user can view, add, edit, delete, print or see where a record is used.
''' The constructor runs FormNew, which loads the DataView, binds the grid once, applies the ENSETUP
''' access right and lays out the controls. The wait cursor set there stays until the form is first
''' shown. Add and edit both open a modal FrPhysRefEdit, passing the row Id for an edit or 0 for a
''' new record. The handlers read cells by column index, which is fixed by GridInit: 0 Id, 1 Code, 2
''' First Name, 3 Last Name.
''' </summary>
Public Class FrPhysRef
  Inherits bsFormRf
    Private dvPhys As DataView
    Private IsGridFilled As Boolean
    Private IsAddButton As Boolean = True
    Private IsDeleteButton As Boolean = True
    Private IsEditButton As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

#Region " передаем события "

    Private Sub BtInUse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtInUse.Click
        Dim sOut As String
        Dim Id As Integer

        ' CurrentRowIndex is negative when the grid has no current row, so nothing is shown. The
        ' label is built from code, last name, then first name (columns 1, 3, 2).
        If Grid1.CurrentRowIndex < 0 Then Exit Sub
        sOut = ItemsToOneString(Grid1(Grid1.CurrentRowIndex, 1), Grid1(Grid1.CurrentRowIndex, 3), Grid1(Grid1.CurrentRowIndex, 2))
        Id = CInt(Grid1(Grid1.CurrentRowIndex, 0))

        Me.Cursor = Cursors.WaitCursor
        DM.ShowDataInUse("PHYSREF", Id, sOut)
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Me.Cursor = Cursors.WaitCursor
        AddItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        DeleteItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Enter opens the same dialog as a double-click, but without switching to the wait cursor.
        If e.KeyChar = ChrW(Keys.Return) AndAlso Grid1.CurrentRowIndex <> -1 Then EditItem()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

#End Region

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        IsUseDataReffering = True

        SetSize(650, 380, 485, 138)
        PcUgol.Image = IC.Ugol

        Me.Left = Me.Left + GetRandPos()
        Me.Top = Me.Top + GetRandPos()

        ' If the DataView could not be loaded, the grid stays unbound and IsGridFilled stays
        ' False, so RePos skips ResizeColumns.
        If LoadData() Then GridInit()
        SetControls()
        RePos()

        WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
        ' Without the ENSETUP right, Edit is relabelled View and Add and Delete are disabled. The
        ' dialog still opens on Edit.
        If SC.GetRight("ENSETUP").CanAccess Then
        Else : BtEdit.Text = "&View"
        End If

        BtAdd.Enabled = SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = SC.GetRight("ENSETUP").CanAccess
    End Sub

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        Dim PosY As Integer
        Dim PosX As Integer

        SuspendLayout()

        ' The buttons form one row 3 pixels above the bottom edge, placed left to right from x=5
        ' with 5-pixel gaps. For example, two 75-wide buttons put the third one at
        ' 5+75+5+75+5=165.
        PosY = ClientSize.Height - BtClose.Height - 3
        PosX = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        ' A button whose flag is False is hidden and disabled and takes no space, so the buttons
        ' after it shift left.
        If IsEditButton Then
            BtEdit.Left = PosX
            BtEdit.Top = PosY
            PosX = PosX + BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If

        If IsAddButton Then
            BtAdd.Left = PosX
            BtAdd.Top = PosY
            PosX = PosX + BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If

        If IsDeleteButton Then
            BtDelete.Left = PosX
            BtDelete.Top = PosY
            PosX = PosX + BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If

        BtInUse.Left = PosX
        BtInUse.Top = PosY
        PosX = PosX + BtInUse.Width + 5

        BtPrint.Left = PosX
        BtPrint.Top = PosY

        ' Close is right-aligned on its own, whatever the other buttons' positions.
        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = PosY

        With BxGrid
            .Left = 5
            .Top = 5
            .Width = ClientSize.Width - 10
            ' The box spans from y=5 to ClientSize.Height-BtClose.Height-6, which ends 3 pixels
            ' above the button row.
            .Height = ClientSize.Height - BtClose.Height - 11
        End With

        With Grid1
            .Left = 10
            .Top = 10
            .Width = BxGrid.Width - 10
            .Height = BxGrid.Height - 10
        End With


        If IsGridFilled Then Grid1.ResizeColumns()

        ResumeLayout(False)
    End Sub

#Region " работа с гридом "

    Private Function LoadData() As Boolean
        dvPhys = DM.Phys.GetDataView(True)

        If dvPhys Is Nothing Then Return False
        ' Only rows with PROVREF true are shown. The sort by last name decides the grid order.
        dvPhys.RowFilter = "[PROVREF]=TRUE"
        dvPhys.Sort = "[LASTNAME]"

        Return True
    End Function

    Private Sub GridInit()
        ' The style applies only while its MappingName matches the bound table's name.
        Grid1.TableStyles(0).MappingName = "PHYS"
        ' The Id column has width 0, so it is hidden but still readable at index 0.
        Grid1.AddTextColumn("ID", "Id", 0)
        Grid1.AddTextColumn("CODE", "Code", 65)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 120, 350)
        Grid1.AddTextColumn("LASTNAME", "Last Name", 120, 1000)

        Grid1.DataSource = dvPhys
        Grid1.SelectRow(0)
        IsGridFilled = True
    End Sub

    Private Sub EditItem()
        Dim Id As Integer
        Id = CInt(Grid1(Grid1.CurrentRowIndex, 0))
        ' Rows whose Id is 0 or less are not opened.
        If Id > 0 Then
            Dim F As New FrPhysRefEdit(Id)
            F.ShowDialog()
            F.Dispose()
        End If
    End Sub

    Private Sub AddItem()
        Dim F As New FrPhysRefEdit(0)
        F.ShowDialog()
        F.Dispose()
    End Sub

    'Перед удалением проверяем находится ли удаляем. запись в использовании
    'если запись не используется удаляем
    Private Sub DeleteItem()
        Dim Id, rr As Integer
        Dim sOut As String
        sOut = ItemsToOneString(Grid1(Grid1.CurrentRowIndex, 1), Grid1(Grid1.CurrentRowIndex, 3), Grid1(Grid1.CurrentRowIndex, 2))
        Id = CInt(Grid1(Grid1.CurrentRowIndex, 0))

        If Id > 0 Then
            ' Deletion is refused when any PATIENT2 row references this Id in IDPHYSREF or
            ' IDPHYSPROV. With Or, both lookups always run.
            If DM.IsIdInUse(Id, "PATIENT2", "IDPHYSREF") Or DM.IsIdInUse(Id, "PATIENT2", "IDPHYSPROV") Then
                MsgBox("Cannot delete " & sOut & " , data in use.", CStl(vbExclamation + vbOKOnly), "Delete Physician")
            Else
                ' vbDefaultButton2 makes No the default answer, so only an explicit Yes deletes.
                rr = MsgBox("Delete Physician " & sOut & " ?", CStl(vbQuestion + vbYesNo + vbDefaultButton2), "Delete Physician")
                If rr = C_MB_YES Then
                    DM.Phys.DeleteRowById(Id)
                End If
            End If
        End If
    End Sub

#End Region

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' The grid is unbound from the DataView before RF.Close(Me) is called.
        Grid1.DataSource = Nothing
        RF.Close(Me)
    End Sub

    Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Dim rpt As RptPhysRef
        Dim Id As Integer
        Dim sProv As String
        Dim Ln1, Ln2 As String
        Id = CInt(Grid1(Grid1.CurrentRowIndex, 0))
        ' Ln1 takes the code from column 1, Ln2 the first name from column 2, and sProv the last
        ' name from column 3. They are passed to AddProvider in that order.
        Ln1 = CStr(Grid1(Grid1.CurrentRowIndex, 1))
        Ln2 = CStr(Grid1(Grid1.CurrentRowIndex, 2))
        sProv = CStr(Grid1(Grid1.CurrentRowIndex, 3))
        WaitShow()
        rpt = New RptPhysRef
        rpt.Params.Providers.AddProvider(Id, Ln1, Ln2, sProv)
        ' RunReport runs only after SaveData returns True.
        If Not rpt.SaveData() Then Exit Sub
        rpt.RunReport()
        Me.Cursor = Cursors.Default
    End Sub
End Class
