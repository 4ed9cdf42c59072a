''' <summary>
''' Lists the .TXT files in the templates folder in a grid, previews the selected file's text, and
''' lets the user pick one as the template for a note being added for a patient. LoadData scans the
''' folder into the Files collection, and GridInit binds that collection to Grid1 and preselects the
''' row whose name matches the note's FileName. Save copies the chosen name and the patient id into
''' the note and passes an FrNoteEdit to Main.RF.Run. Edit, add, delete and copy act on the template
''' files themselves, and the list is rebuilt by running LoadData before GridInit, because GridInit
''' binds whatever Files currently holds.
''' </summary>
Public Class FrSelectTemplate
    'constructor
    Public Sub New()
        MyBase.New()
        '** windows form designer support
        InitializeComponent()
        FormNew()
        '** end of support
    End Sub
    Public Sub New(ByVal oNote As arNotes.drNote, ByVal nIdPatient As Integer)
        MyBase.New()
        ' Note and IdPatient must be set before FormNew runs, because GridInit reads Note.FileName
        ' to choose the row to preselect.
        Note = oNote
        IdPatient = nIdPatient
        '** windows form designer support
        InitializeComponent()
        FormNew()
        '** end of support
    End Sub
    'private data
    Private IsGridFilled As Boolean
    Private IdPatient As Integer
    Private Note As arNotes.drNote
    Private Files As arFiles
    Private dvClaims As DataView
    '**************************************************************
    '*      Form New/Show
    '**************************************************************
    'form new
    Private Sub FormNew()
        ' Layout stays suspended while the form is offset, sized, filled and positioned, and
        ' resumes only at the end.
        Me.SuspendLayout()
        Me.Cursor = Cursors.Default
        PcUgol.Image = Main.IC.Ugol
        '-----------------------------------
        '   Form position and location
        '-----------------------------------
        Me.Left += Main.GetRandPos()
        Me.Top += Main.GetRandPos()
        SetSize(710, 540, 583, 375)
        Me.Text = "Add New Note"
        'data
        If LoadData() Then
            GridInit()
        End If
        'controls
        SetControls()
        'resume layout
        RePos()
        Main.WaitDelete()
        Me.ResumeLayout(False)
    End Sub
    '*************************************************************
    '   Form Activation
    '*************************************************************
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Grid1.Focus()
    End Sub
    '*************************************************************
    '   SetControls
    '*************************************************************
    Private Sub SetControls()
        ' Only the three buttons that change template files depend on the "ENSETUP" right; Copy,
        ' Save and Close are not gated here.
        BtEdit.Enabled = Main.SC.GetRight("ENSETUP").CanAccess
        BtAdd.Enabled = Main.SC.GetRight("ENSETUP").CanAccess
        BtDelete.Enabled = Main.SC.GetRight("ENSETUP").CanAccess
    End Sub
    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub
    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' SaveData always returns True, so Save always closes the form.
        If (SaveData()) Then
            Close()
        End If
    End Sub
    Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        EditItem()
    End Sub
    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        ' The new template starts with the fixed name NewTemplate.txt; this list is not refreshed
        ' here.
        Dim drFile As New arFiles.drFile
        drFile.Name = "NewTemplate.txt"
        Dim Fr As New FrNotesTemplateEdit(drFile)
        Main.RF.Run(Fr)
    End Sub
    Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If (Grid1.IsSomeSelected) Then
            Dim i, Res As Integer
            ' A single selected row gets a prompt showing its full path, while several rows get a
            ' prompt showing only the count; either way the list is refreshed once, after
            ' deleting.
            If (Grid1.SelectedRows.Count = 1) Then
                ' The path is the template folder plus the row's Name. It matches the row's Path
                ' because LoadData reads the files from that same folder.
                Dim Temp As String = Main.US.LsPathFileWordTemplates & CType(Grid1.SelectedRows(0).DataBoundItem, arFiles.drFile).Name
                Res = MsgBox(Main.CS_DELETE + " file: " + Temp + " ?", Main.CStl(292), Main.CS_DELETE + "Templates")
                If (Res = Main.C_MB_YES) Then
                    Main.DeleteFile(Temp)
                    Main.RF.RefreshData(Main.RF.C_Files)
                End If
            Else
                Res = MsgBox("Are you sure you want to delete " + Grid1.SelectedRows.Count.ToString + " files?", Main.CStl(308), Main.CS_DELETE + "Templates")
                If (Res = Main.C_MB_YES) Then
                    For i = 0 To Grid1.SelectedRows.Count - 1
                        Dim drFile As arFiles.drFile = Grid1.SelectedRows(i).DataBoundItem
                        Main.DeleteFile(Main.US.LsPathFileWordTemplates & drFile.Name)
                    Next
                    Main.RF.RefreshData(Main.RF.C_Files)
                End If
            End If
        End If
    End Sub
    Private Sub BtCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCopy.Click
        ' Only the first selected row is handled: the loop ends with Exit For, and cancelling the
        ' dialog exits the Sub.
        If (Grid1.IsSomeSelected) Then
            Dim i As Integer
            For i = 0 To Grid1.SelectedRows.Count - 1
                Dim sFileNameOrig As String = CType(Grid1.SelectedRows(i).DataBoundItem, arFiles.drFile).Name
                Dim sFilePathOrig As String = CType(Grid1.SelectedRows(i).DataBoundItem, arFiles.drFile).Path
                Dim Fr As New FrSaveAs(sFilePathOrig, sFileNameOrig)
                Dim sFileName, sFilePath As String
                Dim DrResult As DialogResult
                DrResult = Fr.ShowDialog()
                If (DrResult <> Windows.Forms.DialogResult.OK) Then
                    Exit Sub
                End If
                ' The typed name is trimmed, passed to Main.CheckFileExtention with ".TXT" and
                ' then to Main.CheckFileName before use. The copy always goes into the original
                ' file's folder.
                sFileName = Fr.TxFileName.Text.Trim
                sFileName = Main.CheckFileExtention(sFileName, ".TXT")
                sFileName = Main.CheckFileName(sFileName)
                sFilePath = sFilePathOrig
                If (Main.FileExist(sFilePath & sFileName)) Then
                    DrResult = MsgBox("File already exist! Overwrite?", Main.CStl(324), "Save new template")
                    ' An existing target is replaced only if the user answers Yes and the name
                    ' differs from the original, ignoring case. For example, copying "a.txt" as
                    ' "A.TXT" compares equal, so nothing is deleted or copied.
                    If (DrResult = MsgBoxResult.Yes AndAlso String.Compare(sFileName, sFileNameOrig, True) <> 0) Then
                        Main.FileDelete(sFilePath, sFileName)
                        Main.FileCopy(sFilePathOrig & sFileNameOrig, sFilePath & sFileName)
                    End If
                Else
                    Main.FileCopy(sFilePathOrig & sFileNameOrig, sFilePath & sFileName)
                End If
                Main.RF.RefreshData(Main.RF.C_Files)
                Exit For
            Next
        End If
    End Sub
    ''' <summary>
    ''' Each selected row opens its own FrNotesTemplateEdit, which receives the row's bound drFile.
    ''' </summary>
    Private Sub EditItem()
        If (Grid1.IsSomeSelected) Then
            Dim i As Integer
            For i = 0 To Grid1.SelectedRows.Count - 1
                Dim Fr As New FrNotesTemplateEdit(Grid1.SelectedRows(i).DataBoundItem)
                Main.RF.Run(Fr)
            Next
        End If
    End Sub
    Private Sub Grid1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Chr(13) is Enter. Marking the key handled keeps it from being processed further after it
        ' opens the editor.
        If (e.KeyChar = Chr(13)) Then
            e.Handled = True
            Me.Cursor = Cursors.WaitCursor
            EditItem()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub Grid1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid1.SelectionChanged
        If (Grid1.SelectedRows.Count > 0) Then
            RefreshTxPreview()
        End If
    End Sub
    ''' <summary>
    ''' The text is cleared first, so a file that cannot be read leaves the preview empty instead of
    ''' showing the previous file. The file is read from the template folder by the first selected
    ''' row's name.
    ''' </summary>
    Private Sub RefreshTxPreview()
        Me.Cursor = Cursors.WaitCursor
        TxPreview.Text = ""
        If (Grid1.SelectedRows.Count > 0) Then
            Dim file As New FileTxt(Main.US.LsPathFileWordTemplates, CType(Grid1.SelectedRows(0).DataBoundItem, arFiles.drFile).Name)
            If (file.ReadFile) Then
                TxPreview.Text = file.TextLines
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub
    '* SaveData (dataset)
    Private Function SaveData() As Boolean
        ' The patient id is written to the note even when no row is selected; FrNoteEdit is passed
        ' to Main.RF.Run only when there is a selection.
        Note.IdPatient = IdPatient
        If (Grid1.SelectedRows.Count > 0) Then
            ' Stored trimmed, as the file is named (GridInit compares it upper-cased).
            Note.FileName = CType(Grid1.SelectedRows(0).DataBoundItem, arFiles.drFile).Name.Trim
            Dim Fr As New FrNoteEdit(Note, IdPatient)
            Main.RF.Run(Fr)
        End If
        Return True
    End Function
    'resize form
    Private Sub FormResize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub
    '* RePos 
    Public Overrides Sub RePos()
        Me.SuspendLayout()
        '-------------- presets ---------------------
        Dim Left, H As Integer
        '-------------- RePos List ------------------
        H = Me.ClientSize.Height - BtClose.Height - 3
        Left = 5
        PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
        PcUgol.Left = Me.ClientSize.Width - PcUgol.Width
        BtEdit.Left = Left
        BtEdit.Top = H
        Left += BtEdit.Width + 5
        BtAdd.Left = Left
        BtAdd.Top = H
        Left += BtAdd.Width + 5
        BtDelete.Left = Left
        BtDelete.Top = H
        Left += BtDelete.Width + 5
        BtCopy.Left = Left
        BtCopy.Top = H
        Left += BtCopy.Width + 5
        ' Close is right-aligned 5 pixels from the edge, and Save is placed one Close-width to its
        ' left. With a client width of 700 and a Close width of 75, Close.Left is 620 and
        ' Save.Left is 540.
        BtClose.Left = Me.ClientSize.Width - BtClose.Width - 5
        BtClose.Top = H
        BtSave.Left = BtClose.Left - BtClose.Width - 5
        BtSave.Top = H
        Bx2.Left = 5
        Bx2.Top = 10
        Bx2.Width = Me.ClientSize.Width - 10
        ' Bx2 fills the space above the buttons, with 16 pixels less than the client height minus
        ' the button height.
        Bx2.Height = Me.ClientSize.Height - BtClose.Height - 11 - 5
        Grid1.Left = 10
        Grid1.Width = Bx2.Width - 10
        TxPreview.Left = 10
        ' The preview's height follows the client height, so a client height of 500 gives a
        ' preview 200 high.
        TxPreview.Height = Me.ClientSize.Height - 300
        TxPreview.Width = Bx2.Width - 10
        Me.ResumeLayout(False)
    End Sub
    Public Overrides Sub ReLoadData()
        LoadData()
        GridInit()
    End Sub
    Private Function LoadData() As Boolean
        IsUseDataFiles = True
        '-----------------------------------
        Dim arrFilesInFolder() As String
        Try
            ' When the folder is missing, Main.ExePath is written back into
            ' Main.US.LsPathFileWordTemplates, so later deletes and previews use that folder too.
            If (Main.IsFolderExist(Main.US.LsPathFileWordTemplates)) Then

            Else
                Main.US.LsPathFileWordTemplates = Main.ExePath
            End If
            ' The extension is upper-cased before the check, so "a.Txt" is listed and "a.txt.bak"
            ' is not. Any exception from the scan leaves the array Nothing, which gives an empty
            ' list.
            arrFilesInFolder = Array.FindAll(IO.Directory.GetFiles(Main.US.LsPathFileWordTemplates), Function(f) IO.Path.GetExtension(f).ToUpper = ".TXT")
        Catch ex As Exception
            arrFilesInFolder = Nothing
        End Try
        ' Each call replaces Files with a fresh collection. Ids are 1-based in the order the files
        ' were found, so the third file gets IdFile 3, and its description repeats its file name.
        Files = New arFiles
        If (arrFilesInFolder IsNot Nothing) Then
            Dim j, i As Integer
            For i = 0 To arrFilesInFolder.Length - 1
                Dim FileName As String
                Dim IdFile As Integer
                Dim FilePath As String
                Dim sDescription As String
                j = i + 1
                FileName = IO.Path.GetFileName(arrFilesInFolder(i))
                FilePath = Main.CheckFolderPath(IO.Path.GetDirectoryName(arrFilesInFolder(i)))
                IdFile = j
                sDescription = FileName
                Files.AddFile(IdFile, FileName, FilePath, sDescription)
            Next
        End If
        Return True
    End Function
    Private Sub GridInit()
        ' IsGridFilled stays False while the columns, binding and selection are rebuilt.
        IsGridFilled = False
        IsUseDataNotes = True
        Grid1.ClearAll()
        Grid1.AddColumnId("ID")
        Grid1.AddColumnText("NAME", "Name", 100)
        Grid1.AddColumnText("PATH", "Path")
        Grid1.DataSource = Files
        Grid1.MultiSelect = False
        Dim NameSelect As String
        Dim Found As Integer
        Dim IsFound As Boolean = False
        ' The match ignores case and surrounding spaces, so a note file "  Visit.txt" selects the
        ' row "VISIT.TXT". The loop does not stop at a hit, so every matching row gets selected.
        NameSelect = Note.FileName.Trim.ToUpper
        ' A blank note file name skips both the search and the not-found message.
        If (Note.FileName.Trim <> "") Then
            For Found = 0 To Grid1.RowCount - 1
                If (NameSelect = CType(Grid1.Rows(Found).DataBoundItem, arFiles.drFile).Name.Trim.ToUpper) Then
                    Grid1.SelectRow(Found)
                    IsFound = True
                End If
            Next
            If (Not IsFound) Then
                MsgBox("File template not found: " & NameSelect, MsgBoxStyle.Exclamation, Main.C_ZENTEVEL)
            End If
        End If
        Grid1.SetSortColumn(1)
        Grid1.Run(False)
        IsGridFilled = True
        IsLoaded = True
    End Sub
    Private Sub RefreshData()
        ' Both flags are cleared before the data is rebuilt, and GridInit sets them again once the
        ' grid is filled.
        IsGridFilled = False
        IsLoaded = False
        LoadData()
        GridInit()
    End Sub
    Private Sub SetDataSourceCallback(ByVal arData As arFiles)
        Grid1.DataSource = arData
    End Sub
    Private Sub Form_HandleDestroyed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' The grid is unbound before Files is cleared, so the grid no longer refers to the
        ' collection being emptied.
        Grid1.DataBindings.Clear()
        Grid1.DataSource = Nothing
        If (Note IsNot Nothing) Then
            Note = Nothing
        End If
        If (Files IsNot Nothing) Then
            Files.Clear()
            Files = Nothing
        End If
        Main.RF.Close(Me)
    End Sub

End Class
