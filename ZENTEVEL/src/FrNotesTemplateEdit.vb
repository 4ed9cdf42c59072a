''' <summary>
''' Edits or creates a text template file, with a note, in the folder held in
''' Main.US.LsPathFileWordTemplates. The constructor stores the file record; FormNew then sets the
''' title, calls LoadData, applies SetControls and lays out with RePos. A File.Id of zero means a
''' new template. LoadData reads the file's lines and note into the boxes. SaveData normalises the
''' name, writes through FileTxt and refreshes the shared file list. RePos does nothing until
''' LoadData has set IsLoaded.
''' </summary>
Public Class FrNotesTemplateEdit

    Inherits bsFormRf

    ''' <summary>
    ''' Record being edited. Its Name locates the file on disk, and an Id of zero marks a new
    ''' template.
    ''' </summary>
    Private File As arFiles.drFile

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FormNew()
    End Sub

    Public Sub New(ByVal oFile As arFiles.drFile)
        MyBase.New()
        ' Assigned before FormNew runs, because FormNew and LoadData read File.Id and File.Name.
        File = oFile
        InitializeComponent()
        FormNew()
    End Sub

#Region "Form Events"

#Region "New"

    Private Sub FormNew()
        Me.SuspendLayout()
        Me.Cursor = Cursors.Default
        PcUgol.Image = Main.IC.Ugol
        Me.Left = Me.Left + Main.GetRandPos
        Me.Top = Me.Top + Main.GetRandPos
        SetSize(600, 396, 280, 210)
        If File.Id <> 0 Then
            Me.Text = "Edit Template file"
        Else
            Me.Text = "Add New Template file"
        End If
        ' LoadData must run before SetControls and RePos. It sets IsLoaded, which RePos requires,
        ' and may reset File.Id to zero, which SetControls then uses to unlock the name box.
        LoadData()
        SetControls()
        RePos()
        Main.WaitDelete()
        Me.ResumeLayout(False)
    End Sub 'FormNew

#End Region

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        ' New templates need a name first; existing ones open on the note.
        If File.Id = 0 Then
            TxFileName.Focus()
        Else
            TxNote.Focus()
        End If
    End Sub 'FormShown

#Region "Set Controls"

    Private Sub SetControls()
        ' An existing file's name is locked, so saving overwrites the same file instead of writing
        ' a second one.
        If File.Id = 0 Then TxFileName.ReadOnly = False Else TxFileName.ReadOnly = True
    End Sub 'SetControls

#End Region

#Region " Click,Dubleclick"

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' The form stays open when SaveData returns False, which happens when the name is blank.
        If SaveData() Then Me.Close()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub
#End Region

    Private Function SaveData() As Boolean
        If TxFileName.Text.Trim = "" Then
            Return False
        End If
        ' The ".TXT" test is case-insensitive and matches anywhere in the name. "notes" becomes
        ' "notes.txt", while "Notes.Txt" is left unchanged.
        If TxFileName.Text.Trim.ToUpper.IndexOf(".TXT") < 0 Then TxFileName.Text = TxFileName.Text.Trim & ".txt"
        TxFileName.Text = Main.CheckFileExtention(TxFileName.Text, ".TXT")
        TxFileName.Text = Main.CheckFileName(TxFileName.Text)
        File.Name = TxFileName.Text.Trim
        ' The folder path is normalised and written back to the settings before it is combined
        ' with the file name.
        Main.US.LsPathFileWordTemplates = Main.CheckFolderPath(Main.US.LsPathFileWordTemplates)
        Dim StF As New FileTxt(Main.US.LsPathFileWordTemplates, TxFileName.Text.Trim)
        StF.TextLines = TxPreview.Text
        StF.FileNote = TxNote.Text.Trim
        StF.IsNote = True
        StF.SaveFile()
        StF.Dispose()
        StF = Nothing
        ' Refreshes the shared file list so it shows the added or changed template.
        Main.RF.RefreshData(Main.RF.C_Files)
        Return True
    End Function 'SaveData

#Region "New,Resize,Reload,Repos"

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub 'FormResize

    Public Overloads Overrides Sub RePos()
        ' Resize can fire before LoadData has run, and this guard skips layout until then.
        If IsLoaded Then
            Dim bottomH As Integer
            Dim leftW As Integer
            Me.SuspendLayout()
            ' The button row sits 3 pixels above the bottom edge.
            bottomH = Me.ClientSize.Height - BtClose.Height - 3
            leftW = 5
            PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
            PcUgol.Left = Me.ClientSize.Width - PcUgol.Width
            TxFileName.Width = Me.ClientSize.Width - 65
            TxNote.Width = Me.ClientSize.Width - 65
            BtClose.Left = Me.ClientSize.Width - BtClose.Width - 5
            BtClose.Top = bottomH
            BtSave.Left = BtClose.Left - BtClose.Width - 5
            BtSave.Top = bottomH
            BxGrid.Left = 5
            BxGrid.Top = 5
            BxGrid.Width = Me.ClientSize.Width - 10
            ' The box fills the space down to the buttons. For example, with a client height of
            ' 400 and a button height of 23, the box is 366 and TxPreview is 266.
            BxGrid.Height = Me.ClientSize.Height - BtClose.Height - 11
            TxPreview.Left = 15
            TxPreview.Width = Me.BxGrid.Width - 20
            TxPreview.Height = Me.BxGrid.Height - 100
            Me.ResumeLayout(False)
        End If
    End Sub 'RePos

    ''' <summary>
    ''' Empty override: this form has nothing to reload.
    ''' </summary>
    Public Overloads Overrides Sub ReLoadData()
    End Sub

#End Region

#End Region

#Region "Load Data"

    Private Function LoadData() As Boolean
        ' The limit is raised so long templates are not cut off in the preview.
        TxPreview.MaxLength = 999999
        Dim StF As FileTxt
        Dim StrFileName As String = Main.US.LsPathFileWordTemplates & File.Name.Trim
        TxFileName.Text = File.Name.Trim
        If File.Id = 0 Then
            IsLoaded = True
            Return True
        End If
        ' If the file is missing, Id is reset to zero so the form acts as an add and saving
        ' recreates the file.
        If Not Main.IsFileExist(StrFileName) Then
            MsgBox(Main.CS_NOTFOUND & StrFileName, MsgBoxStyle.Exclamation, Main.C_ZENTEVEL)
            File.Id = 0
            IsLoaded = True
            Return True
        End If
        StF = New FileTxt(Main.US.LsPathFileWordTemplates, File.Name)
        ' If reading fails, the preview and note stay empty.
        If StF.ReadFile() Then
            TxPreview.Text = StF.TextLines
            TxNote.Text = StF.FileNote
        End If
        StF.Dispose()
        StF = Nothing
        IsLoaded = True
        Return True
    End Function 'LoadData

#End Region

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        ' Removes this form from Main.RF's tracking when its window is destroyed.
        Main.RF.Close(Me)
    End Sub 'Form_HandleDestroyed

End Class 'FrNotesTemplateEdit
