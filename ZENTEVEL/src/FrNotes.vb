''' <summary>
''' Shows one patient's notes in a multi-select grid and lets the user edit, add, delete, copy and
''' print them. The constructor stores the patient id and name, then FormNew fills the grid through
''' GridInit and lays out the controls through RePos. Editing and adding open other forms through
''' RF.Run, while delete and copy save through DM.Notes and then call RF.RefreshData with
''' RF.C_Notes. GridInit sets IsLoaded, and RePos does nothing until that flag is set. The Notes
''' collection fetched in GridInit is the grid's data source and is released when the window handle
''' is destroyed.
''' </summary>
Public Class FrNotes
    Inherits bsFormRf

    ''' <summary>
    ''' False while GridInit is rebuilding the grid and True once it finishes.
    ''' </summary>
    Private IsGridFilled As Boolean
    ''' <summary>
    ''' The collection bound to Grid1. GridInit replaces it on each call, and it is cleared when the
    ''' handle is destroyed.
    ''' </summary>
    Private Notes As arNotes

    ''' <summary>
    ''' Stays 0 with the parameterless constructor, and PatFullName stays Nothing, so the title
    ''' reads just "Notes Data for ".
    ''' </summary>
    Private IdPatient As Integer
    Private PatFullName As String

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormNew()
    End Sub

    Public Sub New(ByVal nIdPatient As Integer, ByVal sFullName As String)
        MyBase.New()
        ' Both fields are set before FormNew runs, because FormNew uses them for the title and for
        ' the GridInit query.
        IdPatient = nIdPatient
        PatFullName = sFullName
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()

        Me.SuspendLayout()

        Me.Cursor = Cursors.Default
        PcUgol.Image = IC.Ugol

        Me.Left += GetRandPos()
        Me.Top += GetRandPos()

        SetSize(600, 396, 583, 140)
        Me.Text = "Notes Data for " + PatFullName

        ' LoadData always returns True, so GridInit always runs here and sets IsLoaded before
        ' RePos at the next steps needs it.
        If LoadData() Then
            GridInit()
        End If

        SetControls()
        Me.RePos()
        WaitDelete()
        Me.ResumeLayout()

    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

    Private Sub SetControls()
        ' All four editing buttons depend on the single "ENPATIENT" CanEdit right. Print and Close
        ' are left enabled.
        BtEdit.Enabled = SC.GetRight("ENPATIENT").CanEdit
        BtAdd.Enabled = SC.GetRight("ENPATIENT").CanEdit
        BtDelete.Enabled = SC.GetRight("ENPATIENT").CanEdit
        BtCopy.Enabled = SC.GetRight("ENPATIENT").CanEdit
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        EditItem()
    End Sub

    Private Sub EditItem()
        If Grid1.IsSomeSelected Then
            Dim i As Integer

            ' Opens one FrNoteEdit per selected row.
            For i = 0 To Grid1.SelectedRows.Count - 1
                Dim Fr As New FrNoteEdit(CType(Grid1.SelectedRows(i).DataBoundItem, arNotes.drNote), IdPatient)
                RF.Run(Fr, False)
            Next
        End If

    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        ' A new note from GetNewNote goes through template selection before it is edited.
        Dim Fr As New FrSelectTemplate(DM.Notes.GetNewNote(), IdPatient)
        RF.Run(Fr)
    End Sub

    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If Grid1.IsSomeSelected Then
            Dim nEl As Integer
            Dim nAns As Integer

            ' With one row selected, the prompt names the note by its code. With more, it gives
            ' the count, e.g. 3 rows asks "Are you sure you want to delete 3 notes?".
            If Grid1.SelectedRows.Count = 1 Then
                Dim sCode As String = CType(Grid1.SelectedRows(0).DataBoundItem, arNotes.drNote).Code

                nAns = MsgBox(CS_DELETE + "Note: " + sCode + " ?", CStl(292), CS_DELETE + "Notes")
                If nAns = C_MB_YES Then
                    DM.Notes.DeleteRow(CType(Grid1.SelectedRows(0).DataBoundItem, arNotes.drNote))
                    RF.RefreshData(RF.C_Notes)
                End If
            Else
                nAns = MsgBox("Are you sure you want to delete " + Grid1.SelectedRows.Count.ToString() + " notes?", CStl(308), CS_DELETE + "Notes")

                If nAns = C_MB_YES Then
                    ' All selected rows are deleted first, and the data is refreshed only once,
                    ' after the loop.
                    For nEl = 0 To Grid1.SelectedRows.Count - 1
                        DM.Notes.DeleteRow(CType(Grid1.SelectedRows(nEl).DataBoundItem, arNotes.drNote))
                    Next
                    RF.RefreshData(RF.C_Notes)
                End If
            End If
        End If

    End Sub

    Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        Dim i As Integer
        Dim nOut As New RptPatNotes.RptParams()
        nOut.IdPatient = IdPatient
        nOut.PatFullName = PatFullName
        nOut.Notes = New arNotes()

        Dim dr As arNotes.drNote

        ' Builds a separate arNotes holding only the selected rows, each loaded with its text
        ' lines by Id. With nothing selected, Count stays 0 and no report runs.
        For i = 0 To Grid1.SelectedRows.Count - 1
            dr = CType(Grid1.SelectedRows(i).DataBoundItem, arNotes.drNote)
            nOut.Notes.AddNote(dr)
            nOut.Notes.ItemLast.TextLines = DM.GetTextLines(nOut.Notes.ItemLast.Id)

        Next

        If nOut.Notes.Count > 0 Then
            Dim rpt As New RptPatNotes(nOut)
            rpt.RunReport()

        End If

    End Sub

    Private Sub BtCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCopy.Click
        If Grid1.IsSomeSelected Then
            Dim i As Integer
            Dim drSource As arNotes.drNote
            Dim drCopy As arNotes.drNote
            Dim FrSub As FrNoteEdit

            For i = 0 To Grid1.SelectedRows.Count - 1
                drSource = CType(Grid1.SelectedRows(i).DataBoundItem, arNotes.drNote)
                drCopy = DM.Notes.GetNewNote()

                ' The text lines are loaded into the source before CopyTo, so the copy carries
                ' them. Id is reset to 0 before SaveRow.
                drSource.TextLines = DM.GetTextLines(drSource.Id)
                drSource.CopyTo(drCopy)
                drCopy.Id = 0

                DM.Notes.SaveRow(drCopy)
                ' The text lines are saved after the row, keyed by drCopy.Id as it stands after
                ' SaveRow.
                DM.SaveTextLines(drCopy.Id, drCopy.TextLines)
                RF.RefreshData(RF.C_Notes)

                FrSub = New FrNoteEdit(drCopy, IdPatient)
                RF.Run(FrSub, False)
                ' Leaves after the first pass, so only the first selected row is copied and opened
                ' for editing.
                Exit For
            Next

        End If
    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Enter acts like a double-click. Setting Handled stops further handling of that key
        ' press.
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            Me.Cursor = Cursors.WaitCursor
            EditItem()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Rebuilds the grid, rights and layout, but only after the first load.
        If IsLoaded Then
            GridInit()
            SetControls()
            Me.RePos()
        End If
    End Sub


    Private Sub FormResize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.RePos()
    End Sub

    Public Overrides Sub RePos()
        ' Resize can fire before GridInit has run, so layout waits until IsLoaded is set.
        If Not IsLoaded Then Exit Sub

        Me.SuspendLayout()

        Dim nTop As Integer
        Dim nLeft As Integer

        ' Buttons sit 3 px above the bottom edge, e.g. a client height of 360 and a button height
        ' of 25 give nTop = 332. They run left to right from 5 with 5 px gaps, so 75 px buttons
        ' land at 5, 85, 165 and 245.
        nTop = ClientSize.Height - BtClose.Height - 3
        nLeft = 5

        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        BtEdit.Left = nLeft
        BtEdit.Top = nTop
        nLeft += BtEdit.Width + 5

        BtAdd.Left = nLeft
        BtAdd.Top = nTop
        nLeft += BtAdd.Width + 5

        BtDelete.Left = nLeft
        BtDelete.Top = nTop
        nLeft += BtDelete.Width + 5

        BtCopy.Left = nLeft
        BtCopy.Top = nTop
        nLeft += BtCopy.Width + 5

        ' Close is pinned to the right edge, and Print sits 5 px to its left.
        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = nTop

        BtPrint.Left = BtClose.Left - BtPrint.Width - 5
        BtPrint.Top = nTop

        BxGrid.Left = 5
        BxGrid.Top = 5

        BxGrid.Width = ClientSize.Width - 10
        ' With a client height of 360 and a button height of 25, the box is 324 high. Its bottom
        ' is then at 329, 3 px above the buttons.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        Grid1.Top = 10
        ' The grid is 10 px narrower and shorter than its box.
        Grid1.Width = BxGrid.Width - 10
        Grid1.Height = BxGrid.Height - 10

        Me.ResumeLayout(False)
    End Sub

    Public Overrides Sub ReLoadData()
        GridInit()
    End Sub

    Private Function LoadData() As Boolean
        IsUseDataNotes = True
        Return True
    End Function

    Private Sub GridInit()

        IsGridFilled = False

        Notes = DM.Notes.GetNotes(IdPatient)
        ' The grid is cleared and its columns re-added on every call, since ReLoadData runs this
        ' again.
        Grid1.ClearAll()

        Grid1.MultiSelect = True

        Grid1.AddColumnId("ID")
        Grid1.AddColumnText("STRDOS", "Dos", 70)
        Grid1.AddColumnText("CODE", "Name", 100)
        Grid1.AddColumnText("NOTE", "Note")

        Grid1.DataSource = Notes
        Grid1.SetSortColumn(1)

        Grid1.Run(False)

        IsGridFilled = True
        IsLoaded = True

    End Sub

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed

        ' The grid is unbound before Notes is cleared, so it no longer points at the emptied
        ' collection. The form is then closed through RF.
        Grid1.DataBindings.Clear()
        Grid1.DataSource = Nothing

        If Not Notes Is Nothing Then
            Notes.Clear()
            Notes = Nothing
        End If

        RF.Close(Me)

    End Sub

End Class
