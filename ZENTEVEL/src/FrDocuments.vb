' Lets the user pick a document template from a folder. The grid lists that folder's files whose
' extension starts with .DOC, and confirming a row closes the form with OK. LoadData rebuilds the
' table and its sorted view from the folder in Main.US.LsPathFileWordTemplates, falling back to
' Main.ExePath. ReLoadData and RefreshData then bind the new view to GrTemplates. A
' FileSystemWatcher on the same folder reloads the list when a file there is created, renamed or
' deleted, so every handler that changes the folder restarts it after updating TxTemplatesPath.
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.IO


Public Class FrDocuments : Inherits ZENTEVEL.bsFormRf
    ''' <summary>
    ''' Sorted view bound to GrTemplates; LoadData replaces it with a new instance each time, so
    ''' callers must rebind the grid afterwards.
    ''' </summary>
    Dim dvTemplates As DataView
    ''' <summary>
    ''' Two text columns, NAME (file name without extension) and PATH (full path). Grid code reads
    ''' them by index 0 and 1.
    ''' </summary>
    Dim tbTemplates As DataTable
    ''' <summary>
    ''' Signature used to marshal a DataSource change onto the grid's thread via
    ''' SetDataSourceCallback.
    ''' </summary>
    Public Delegate Sub SetDataSourceDelegate(ByVal dataTable As DataView)
    ''' <summary>
    ''' False while the view is being swapped, so RePos does not call ResizeColumns on a grid whose
    ''' source is changing.
    ''' </summary>
    Dim IsGridFilled As Boolean
    Dim FileWatcher As New FileSystemWatcher

#Region "Init & Dispose of Form"
    Public Sub New()

        ' Этот вызов является обязательным для конструктор форм Windows.
        InitializeComponent()

        ' Добавьте все инициализирующие действия после вызова InitializeComponent().
        FormNew()
    End Sub

#End Region
#Region "Events of Form"
    '-----------------------
    '-----------------------
    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        IsUseDataClaims = True

        SetSize(710, 410, 460, 168)

        ' Offsets the start position by Main.GetRandPos() on both axes.
        Me.Left = Me.Left + Main.GetRandPos()
        Me.Top = Me.Top + Main.GetRandPos()

        PcUgol.Image = Main.IC.Ugol

        FileWatcher = New System.IO.FileSystemWatcher
        FileWatcher.EnableRaisingEvents = False
        ' Its events run on the form's thread, so a reload never races the form's own.
        FileWatcher.SynchronizingObject = Me

        AddHandler FileWatcher.Created, AddressOf FileWatcherTickCreated
        AddHandler FileWatcher.Renamed, AddressOf FileWatcherTickRenamed
        AddHandler FileWatcher.Deleted, AddressOf FileWatcherTickDeleted

        ' LoadData returns True on every path, even when listing the folder fails, so GridInit
        ' always runs. It must come first because GridInit reads dvTemplates.Table.TableName.
        If LoadData() Then
            GridInit()

        End If

        Me.Text = "Document Creator"

        SetControls()

        RePos()

        ' Started only after LoadData has filled TxTemplatesPath, since the watcher takes its
        ' folder from that text box.
        StartFileWatcher()

        Main.WaitDelete()
        Me.ResumeLayout(False)

    End Sub
    '-----------------------
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        ' The cursor stays a wait cursor from the start of FormNew until the form is actually
        ' shown.
        Me.GrTemplates.Focus()
    End Sub
    '-----------------------
    Private Sub SetControls()
    End Sub
    '-----------------------
    Private Sub BtCloseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    '-----------------------
    Private Sub BtAddClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Me.Cursor = Cursors.WaitCursor
        AddItem()
        Me.Cursor = Cursors.Default
    End Sub
    '-----------------------
    Private Sub BtEditClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEdit.Click
        If GrTemplates.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EditItem()
        Me.Cursor = Cursors.Default
    End Sub
    '-----------------------
    Private Sub BtDeleteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        If GrTemplates.CurrentRowIndex = -1 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        DeleteItem()
        Me.Cursor = Cursors.Default
    End Sub
    '-----------------------
    Private Sub Grid1DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrTemplates.DoubleClick
        If GrTemplates.CurrentRowIndex = -1 Then Exit Sub
        Me.NextClick()
    End Sub
    '-----------------------
    Private Sub Grid1KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles GrTemplates.KeyPress
        ' Enter (character 13) confirms the current row. NextClick itself ignores the key when no
        ' row is selected.
        If e.KeyChar = Chr(13) Then NextClick()
    End Sub
    '-----------------------
    Public Sub EditItem()
        If GrTemplates.CurrentRowIndex = -1 Then Exit Sub
        ' Column 1 is PATH. Example: "D:\Tpl\Invoice.docx" gives the folder "D:\Tpl\" and the file
        ' "Invoice.docx" below.
        Dim sFullFileName As String = CStr(GrTemplates.Item(GrTemplates.CurrentRowIndex, 1))
        ' The settings are saved and Word is called only when CreateWordObject returns True;
        ' otherwise nothing changes.
        If Main.WM.CreateWordObject Then
            Main.US.LsPathFileWordTemplates = System.IO.Path.GetDirectoryName(sFullFileName).Trim + Path.DirectorySeparatorChar
            Main.US.LsSavedFileWordTemplate = System.IO.Path.GetFileName(sFullFileName).Trim
            Main.US.SaveSettings()
            Me.TxTemplatesPath.Text = Main.US.LsPathFileWordTemplates
            ' Restarted because the stored folder may differ from the one being watched.
            StartFileWatcher()

            Main.WM.RunWordEditFile(sFullFileName)
        End If
    End Sub
    '-----------------------
    Public Sub AddItem()
        Dim FrGetFileName As New FrGetTemplateFileName
        Dim RetDlg As DialogResult
        Dim sFullNewFileName As String
        Dim bAllFields As Boolean = False
        '-----
        If GrTemplates.CurrentRowIndex = -1 Then
            FrGetFileName.TxPath.Text = Main.US.LsPathFileWordTemplates
            FrGetFileName.TxFile.Text = Main.US.LsSavedFileWordTemplate
        Else
            FrGetFileName.TxPath.Text = System.IO.Path.GetDirectoryName(CStr(GrTemplates.Item(GrTemplates.CurrentRowIndex, 1))) + Path.DirectorySeparatorChar
            FrGetFileName.TxFile.Text = System.IO.Path.GetFileName(CStr(GrTemplates.Item(GrTemplates.CurrentRowIndex, 1)))
        End If

        FrGetFileName.Text = "Add new template"
        FrGetFileName.ChAllFields.Checked = bAllFields
        RetDlg = FrGetFileName.ShowDialog()

        If RetDlg = Windows.Forms.DialogResult.OK Then
            ' CheckFolderPath is applied to the folder part before the file name is appended.
            sFullNewFileName = Main.CheckFolderPath(FrGetFileName.TxPath.Text.Trim) + FrGetFileName.TxFile.Text.Trim
            bAllFields = FrGetFileName.ChAllFields.Checked

            ' The dialog is disposed on both branches, right after its values are copied out.
            FrGetFileName.Dispose()
            FrGetFileName = Nothing

            Main.WaitShow()

            If Main.WM.CreateWordObject Then
                Main.US.LsPathFileWordTemplates = Path.GetDirectoryName(sFullNewFileName) + Path.DirectorySeparatorChar
                Main.US.LsSavedFileWordTemplate = Path.GetFileName(sFullNewFileName)
                Main.US.SaveSettings()
                Me.TxTemplatesPath.Text = Main.US.LsPathFileWordTemplates
                StartFileWatcher()

                Main.WM.CreateNewTemplate(sFullNewFileName, bAllFields)
                Main.WM.DisposeWordObject()
                ' Reloaded explicitly, besides any watcher event, so the new file shows up once
                ' creation has returned.
                ReLoadData()
            End If
        Else
            FrGetFileName.Dispose()
            FrGetFileName = Nothing
        End If

        ' Runs on the cancel path as well, where no WaitShow was called.
        Main.WaitDelete()
    End Sub
    '-----------------------
    Public Sub DeleteItem()
        Dim iResAsk As Integer
        ' No row check is made here; the only shown caller, BtDeleteClick, rejects CurrentRowIndex
        ' -1 first.
        Dim sName As String = CStr(GrTemplates.Item(GrTemplates.CurrentRowIndex, 0))
        Dim sFullFileName As String = CStr(GrTemplates.Item(GrTemplates.CurrentRowIndex, 1))

        ' Rows with an empty name are skipped without asking.
        If sName > "" Then
            iResAsk = MsgBox("Delete template " + sName + " ?", Main.CStl(292), "Delete file")
            If iResAsk = Main.C_MB_YES Then
                ' The grid is not reloaded here. When the watcher runs on the file's folder, its
                ' Deleted event calls RefreshData.
                Main.DeleteFile(sFullFileName)
            End If
        End If
    End Sub
    '---------------------------------------------------------------
    Private Sub NextClick()
        If GrTemplates.CurrentRowIndex = -1 Then Exit Sub

        ' The caller of ShowDialog sees OK; BtClose gives Cancel instead.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    '-----------------------
    Private Sub BtNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtNext.Click
        Me.NextClick()
    End Sub
    '-----------------------
    Private Sub BtSelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSelectFolder.Click
        Dim FDlg As New FolderBrowserDialog
        Dim RetDlg As DialogResult
        Dim sRet As String
        FDlg.SelectedPath = Main.US.LsPathFileWordTemplates
        ' Allow the user to create a new folder.
        FDlg.ShowNewFolderButton = True
        ' Provide a custom description.
        FDlg.Description = "Select folder for templates"
        RetDlg = FDlg.ShowDialog()

        If RetDlg = Windows.Forms.DialogResult.OK Then
            ' The checked path is shown, stored and saved. The list is reloaded before the watcher
            ' moves, so both use the new folder.
            sRet = Main.CheckFolderPath(FDlg.SelectedPath.Trim)
            Me.TxTemplatesPath.Text = sRet
            Main.US.LsPathFileWordTemplates = sRet
            Main.US.SaveSettings()
            Me.ReLoadData()
            StartFileWatcher()
        End If
    End Sub
    '---------------------
    Private Sub TxTemplatesPathLostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxTemplatesPath.LostFocus
        If TxTemplatesPath.Text.Trim.ToUpper <> Main.US.LsPathFileWordTemplates.Trim.ToUpper Then
            ' Compared in upper case, so a change in letter case alone does not trigger a reload;
            ' stored as typed, the folder as it exists.
            Main.US.LsPathFileWordTemplates = TxTemplatesPath.Text.Trim
            Main.US.SaveSettings()
            Me.ReLoadData()
            StartFileWatcher()
        End If
    End Sub
    '-----------------------
    Private Sub TxTemplatesPathKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxTemplatesPath.KeyPress
        If e.KeyChar = Chr(13) Then
            ' Marks the Enter key handled and moves focus on, which raises LostFocus and applies
            ' the path.
            e.Handled = True
            Me.SelectNextControl(Me.TxTemplatesPath, True, True, True, True)
        End If
    End Sub
    '-----------------------
#End Region
    Public Overrides Sub ReLoadData()
        ' Cleared during the swap so a resize in between skips ResizeColumns. Set again once the
        ' new view is bound.
        IsGridFilled = False
        Me.LoadData()
        Me.GrTemplates.DataSource = Me.dvTemplates
        ' Selects the first row of the new, sorted view.
        Me.GrTemplates.SelectRow(0)
        IsGridFilled = True
    End Sub

#Region "Data of Form - Load"
    Private Function LoadData() As Boolean
        Dim fTemplatesList As String()
        Try
            ' A missing folder is replaced by Main.ExePath. That fallback is written into the
            ' setting here but saved only by a later SaveSettings call.
            If Main.IsFolderExist(Main.US.LsPathFileWordTemplates) Then
            Else
                Main.US.LsPathFileWordTemplates = Main.ExePath
            End If
            Me.TxTemplatesPath.Text = Main.US.LsPathFileWordTemplates
            ' As "*.DOC" does on Windows, longer extensions that start with .DOC are listed too, so
            ' .DOCX files are. Matching ignores case.
            fTemplatesList = Array.FindAll(Directory.GetFiles(Me.TxTemplatesPath.Text), Function(f) Path.GetExtension(f).ToUpper.StartsWith(".DOC"))
        Catch ex As Exception
            ' Any failure in the folder check or the listing leaves the table empty rather than
            ' raising. Example: "Letter.docx" and "Form.docm" are listed, while "Letter.dotx" and
            ' "notes.txt" are not.
            fTemplatesList = Nothing
        End Try


        ' The previous table's rows are cleared before it is replaced; the grid still bound to the
        ' old view then shows no rows until the rebind.
        If Not tbTemplates Is Nothing Then tbTemplates.Clear()
        tbTemplates = New DataTable("TEMPLATES")
        With Me.tbTemplates
            .Columns.Add("NAME")
            .Columns.Add("PATH")
        End With


        If Not fTemplatesList Is Nothing Then
            Dim newRow As DataRow
            Dim sFileName As String
            Dim sFilePath As String
            For i As Integer = 0 To fTemplatesList.Length - 1
                sFileName = Path.GetFileNameWithoutExtension(fTemplatesList(i))
                ' Example: for "Invoice.docx" the grid shows "Invoice", and the full path is kept
                ' for editing and deletion.
                sFilePath = Path.GetFullPath(fTemplatesList(i))
                newRow = tbTemplates.NewRow()
                newRow("NAME") = sFileName
                newRow("PATH") = sFilePath
                tbTemplates.Rows.Add(newRow)
            Next
        End If

        dvTemplates = New DataView(tbTemplates)
        ' No new-row line: mono's grid would edit it on focus when the folder holds no template.
        dvTemplates.AllowNew = False
        ' The table name must match the MappingName that GridInit gives TableStyles(0), or the
        ' style's columns do not apply.
        dvTemplates.Table.TableName = "TEMPLATES"

        ' Sorts by name, so row 0 is the alphabetically first template.
        dvTemplates.Sort = "[NAME]"

        Return True
    End Function

#End Region
#Region "Grids of Form - Define columns and show data"
    Private Sub GridInit()
        ' Maps the first table style to "TEMPLATES", the name LoadData gives every table it
        ' builds, so the style fits each later rebind too.
        Me.GrTemplates.TableStyles(0).MappingName = Me.dvTemplates.Table.TableName
        Me.GrTemplates.AddTextColumn("NAME", "Name", 240)
        Me.GrTemplates.AddTextColumn("PATH", "Path", 60, 1000)

        Me.GrTemplates.DataSource = Me.dvTemplates
        Me.GrTemplates.SelectRow(0)
        IsGridFilled = True
    End Sub
#End Region
    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' Disabled before the handlers are removed and the watcher disposed, so no event reaches
        ' the form once its handle is gone.
        Me.StopFileWatcher()


        RemoveHandler FileWatcher.Created, AddressOf FileWatcherTickCreated
        RemoveHandler FileWatcher.Renamed, AddressOf FileWatcherTickRenamed
        RemoveHandler FileWatcher.Deleted, AddressOf FileWatcherTickDeleted

        FileWatcher.Dispose()
        FileWatcher = Nothing
    End Sub
    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub
    '-----------------------
    Public Overrides Sub RePos()
        Dim vTop As Integer, vLeft As Integer
        Me.SuspendLayout()

        ' Bottom row of buttons. Example: a client area 380 high and BtClose 23 high gives vTop =
        ' 380 - 23 - 3 = 354.
        vTop = Me.ClientSize.Height - Me.BtClose.Height - 3
        vLeft = 5

        Me.PcUgol.Top = Me.ClientSize.Height - Me.PcUgol.Height
        Me.PcUgol.Left = Me.ClientSize.Width - Me.PcUgol.Width

        Me.BtEdit.Left = 5
        Me.BtEdit.Top = vTop

        ' Edit, Add and Delete are laid out from the left with 5-pixel gaps. With 75-pixel
        ' buttons, Add sits at 85 and Delete at 165.
        vLeft = vLeft + Me.BtEdit.Width + 5
        Me.BtAdd.Left = vLeft
        Me.BtAdd.Top = vTop

        vLeft = vLeft + Me.BtAdd.Width + 5
        Me.BtDelete.Left = vLeft
        Me.BtDelete.Top = vTop

        ' BtNext ends 5 pixels left of BtClose. With a client width of 700 and 75-pixel buttons,
        ' BtNext is at 540 and BtClose at 620.
        Me.BtNext.Left = Me.ClientSize.Width - Me.BtClose.Width - Me.BtNext.Width - 10
        Me.BtNext.Top = vTop

        Me.BtClose.Left = Me.ClientSize.Width - Me.BtClose.Width - 5
        Me.BtClose.Top = vTop
        '----

        Me.Bx1.Left = 5
        Me.Bx1.Top = 5
        Me.Bx1.Width = Me.ClientSize.Width - 10
        ' Example: with a client height of 380 and BtClose 23 high, the box is 346 high and the
        ' grid below gets 346 - 40 = 306.
        Me.Bx1.Height = Me.ClientSize.Height - Me.BtClose.Height - 11
        '----

        Me.GrTemplates.Left = 10
        Me.GrTemplates.Width = Me.Bx1.Width - 10
        Me.GrTemplates.Height = Me.Bx1.Height - 10 - 30

        ' These two use the outer width, Me.Width, rather than ClientSize.
        Me.TxTemplatesPath.Width = Me.Width - 150
        Me.BtSelectFolder.Left = Me.Width - 40

        If IsGridFilled Then Me.GrTemplates.ResizeColumns()

        Me.ResumeLayout(False)
    End Sub

#Region "File Watcher"
    Private Function SetFileWatcherPath(ByVal sNewPath As String) As Boolean
        ' Kept so a rejected path leaves the watcher on its previous folder.
        Dim sOldPath As String = Me.FileWatcher.Path

        Try
            ' The setter throws for a folder that does not exist. Example: a mistyped path in
            ' TxTemplatesPath leaves the watcher's path and enabled state as they were.
            Me.FileWatcher.Path = sNewPath

        Catch ex As Exception
            Me.FileWatcher.Path = sOldPath
            Return False
        End Try

        Return True
    End Function
    '-----------------------
    Private Sub StartFileWatcher()
        ' Every file name is watched, not only .DOC files, so any file created, renamed or deleted
        ' in the folder reloads the list.
        Me.FileWatcher.Filter = "*.*"
        Me.FileWatcher.IncludeSubdirectories = False
        ' Only file-name changes raise events, and subfolders are ignored; saving over an existing
        ' file raises no reload.
        Me.FileWatcher.NotifyFilter = System.IO.NotifyFilters.FileName
        ' Events are enabled only when the new path was accepted.
        If Me.SetFileWatcherPath(Me.TxTemplatesPath.Text.Trim) Then Me.FileWatcher.EnableRaisingEvents = True
    End Sub
    '-----------------------
    Private Sub StopFileWatcher()
        Me.FileWatcher.EnableRaisingEvents = False
    End Sub
    '-----------------------
    Private Sub FileWatcherTickCreated(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs)
        Me.RefreshData()
    End Sub
    '-----------------------
    Private Sub FileWatcherTickRenamed(ByVal sender As System.Object, ByVal e As System.IO.RenamedEventArgs)
        Me.RefreshData()
    End Sub
    '-----------------------
    Private Sub FileWatcherTickDeleted(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs)
        Me.RefreshData()
    End Sub
    '-----------------------
    Public Sub RefreshData()
        ' Called from the watcher's events, which run on the form's thread (SynchronizingObject).
        IsGridFilled = False
        Me.LoadData()

        ' When no marshalling is needed, only the source is set and no row is selected, unlike
        ' ReLoadData.
        Me.SetDataGridSource(Me.dvTemplates)
        IsGridFilled = True
    End Sub
    '-----------------------
    Private Sub SetDataGridSource(ByVal dv As DataView)
        ' Invoke blocks until the UI thread has set the source.
        If Me.GrTemplates.InvokeRequired Then
            Dim d As New SetDataSourceDelegate(AddressOf SetDataSourceCallback)

            ' The view is passed in an object array matching the SetDataSourceDelegate signature.
            Me.GrTemplates.Invoke(d, New Object() {dv})
        Else
            Me.GrTemplates.DataSource = dv
        End If
    End Sub
    '-----------------------
    Private Sub SetDataSourceCallback(ByVal dv As DataView)
        Me.GrTemplates.DataSource = dv
        ' The invoked path also selects the first row, as ReLoadData does.
        Me.GrTemplates.SelectRow(0)
    End Sub
#End Region
End Class
