' Lists backup cabinet archives found in a chosen folder and restores one of them over the live
' DBF data files. On construction, LoadData builds an empty DataView and ScanFiles runs CABARC.EXE
' on each MED*.CAB to pull out its INFO.TXT. ReadInfoFile then turns each INFO.TXT into a grid
' row. Changing the folder through the dialog or with Enter saves the path and rescans. A restore
' checks that every table file can be opened, extracts the whole archive to a temp ARC folder,
' deletes the current DBF files and copies the extracted ones in. It then sets RunReindex, so
' FrReindex is shown when the form's handle is destroyed.
Imports System.IO 'StreamReader
Public Class FrRestore
    Inherits bsForm

    ' Grid is full filled?
    Private IsGridFilled As Boolean
    ' Local data
    Private dvData As DataView
    ''' <summary>
    ''' Set to True only at the end of a successful RestoreFile, and read in Form_HandleDestroyed to
    ''' decide whether the reindex dialog runs.
    ''' </summary>
    Private RunReindex As Boolean = False

#Region " -------------- Form events realisation -------------- "

    ''' <summary>
    ''' LoadData must run before GridInit, because GridInit maps the table style to dvData's table
    ''' name and binds dvData. IsGridFilled is set only after GridInit, so RePos calls ResizeColumns
    ''' only once the columns exist.
    ''' </summary>
    Private Sub FormNew()
        WaitShow()
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        Me.Text = "Restore Archive"
        ' Each new window is shifted by a GetRandPos offset from its default position.
        Me.Left = Me.Left + GetRandPos()
        Me.Top = Me.Top + GetRandPos()
        IsGridFilled = False

        TxArchivesPath.Text = SI.ArchivesPath

        ' Initializing grid and fill it with data 
        If LoadData() Then
            GridInit()
            IsGridFilled = True

            RePos()
            Dim cnt As Integer = dvData.Count
            ' The first row is selected only when the scan found at least one archive.
            If cnt > 0 Then
                Grid1.SelectRow(0)
            End If
        End If

        Me.Width = 600
        Me.Height = 410
        Me.MinimumSize = New System.Drawing.Size(460, 200)
        ' Called again after the final 600x410 size is set, so the controls are laid out for that
        ' size rather than the designer size.
        RePos()

        Grid1.SelectRow(0)

        WaitDelete()
        Me.ResumeLayout(False)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        FormNew()

    End Sub

    ' ------------------- Wait for user activities ---------------------

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Moves the current cell to column index 1 of whatever row is current, after the form is
        ' visible.
        Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        Cursor = Cursors.Default
        TxArchivesPath.Focus()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private Sub BtRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtRestore.Click
        ' A CurrentRowIndex of -1 means no row is selected. Otherwise the index is used directly
        ' on dvData, whose FILENAME sort matches the grid's row order.
        If Grid1.CurrentRowIndex > -1 Then
            Dim sFile As String = CStr(dvData(Grid1.CurrentRowIndex)("FILENAME"))
            If MsgBox("Are you sure you want to restore old data?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2, "Restore " & C_MED) = MsgBoxResult.No Then Exit Sub
            If MsgBox("Current " & C_MED & " data will be destroyed! " & _
                      "Are you sure you want to restore old data?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2, "Restore " & C_MED) = MsgBoxResult.No Then
                Exit Sub
            End If

            ' The folder text and the file name are joined with no separator. This relies on the
            ' trailing backslash that the folder handlers add.
            If RestoreFile(TxArchivesPath.Text & sFile) Then
                WaitDelete()
                Me.Close()
                IsNeedReRun = True
            End If
        Else
            MsgBox("Please select archive file!", MsgBoxStyle.Exclamation, "Restore " & C_MED)
        End If

    End Sub
    Private Sub BtSelectFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtSelectFolder.Click
        Dim ofdLoad As New FolderBrowserDialog
        Dim dr As DialogResult

        ofdLoad.SelectedPath = TxArchivesPath.Text.Trim
        ofdLoad.ShowNewFolderButton = True
        ofdLoad.Description = "Select archives folder"
        dr = ofdLoad.ShowDialog
        If dr = DialogResult.OK Then
            TxArchivesPath.Text = ofdLoad.SelectedPath.Trim
            If TxArchivesPath.Text.Trim.Length > 0 Then
                ' Keeps the folder ending in a backslash. For example, "C:\Arc" becomes "C:\Arc\",
                ' so appending a file name such as "MED1.CAB" gives a full path.
                If Not Main.Right(TxArchivesPath.Text, 1) = "\" Then
                    TxArchivesPath.Text = TxArchivesPath.Text & "\"
                End If

                ' Save to client settings file
                SI.ArchivesPath = TxArchivesPath.Text.Trim
                SI.SaveArchivesData()

                ' LoadData replaces dvData with a new DataView object, so RefreshGrid has to
                ' rebind the grid to that new view.
                LoadData()
                RefreshGrid()

            End If
        End If
    End Sub

#End Region

#Region " -------------- Folder textbox events -------------- "
    ''' <summary>
    ''' Losing focus only normalizes the trailing backslash; it neither saves the path nor rescans,
    ''' unlike Enter or the folder dialog.
    ''' </summary>
    Private Sub TxArchivesPath_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxArchivesPath.LostFocus
        If TxArchivesPath.Text.Trim.Length > 0 Then
            If Not Main.Right(TxArchivesPath.Text, 1) = "\" Then
                TxArchivesPath.Text = TxArchivesPath.Text & "\"
            End If
        End If

    End Sub
    Private Sub TxArchivesPath_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxArchivesPath.KeyPress
        ' Chr(13) is the Enter key. Only Enter commits the typed folder, saving it to settings and
        ' rescanning archives.
        If e.KeyChar = Chr(13) Then

            If TxArchivesPath.Text.Trim.Length > 0 Then
                If Not Main.Right(TxArchivesPath.Text, 1) = "\" Then
                    TxArchivesPath.Text = TxArchivesPath.Text & "\"
                End If
            End If

            ' Save to client settings file
            SI.ArchivesPath = TxArchivesPath.Text.Trim
            SI.SaveArchivesData()

            LoadData()
            RefreshGrid()

        End If
    End Sub
#End Region


#Region " -------------- Enumerating and data loading -------------- "

    ' ------------------ Read files from Archives folder ---------------------------
    Private Function LoadData() As Boolean
        '----------- Create the datatable ----------------
        Dim tblData As New DataTable
        tblData.TableName = "ARCLIST"
        ' The rows and grid use "CREATED", "VERSION" and "USER". These resolve to the columns
        ' below because DataTable column lookup falls back to a case-insensitive match.
        tblData.Columns.Add("FILENAME")
        tblData.Columns.Add("Created")
        tblData.Columns.Add("Version")
        tblData.Columns.Add("User")
        tblData.Columns.Add("COMMENT")


        dvData = New DataView(tblData)

        '----------- enumerate archives -------------
        ScanFiles()

        ' Returns True on every path, so the check in FormNew always goes on to GridInit.
        Return True
    End Function

    ''' <summary>
    ''' Checks that a file can be opened for reading by opening and closing a StreamReader. Any
    ''' exception is logged with code Er318 and reported as False.
    ''' </summary>
    Private Function TestFile(ByVal FilePath As String) As Boolean
        'Open file and create reader
        Dim oReader As StreamReader

        Try
            oReader = New StreamReader(FilePath)
            oReader.Close()
            oReader.Dispose()
        Catch ex As Exception
            oReader = Nothing
            mse("Er318" & vbCr & ex.ToString)
            Return False
        End Try
        oReader = Nothing

        Return True
    End Function

    Dim aDbfFiles As ArrayList
    ''' <summary>
    ''' aDbfFiles must first be filled by GetListFiles. Each table name gets ".DBF" appended under
    ''' DbfDataPath, and the check stops at the first file that cannot be opened.
    ''' </summary>
    Private Function CheckListFiles() As Boolean
        Dim n As Integer

        For n = 0 To aDbfFiles.Count - 1
            If Not TestFile(DbfDataPath & CStr(aDbfFiles(n)) & ".DBF") Then
                MsgBox("File " & DbfDataPath & CStr(aDbfFiles(n)) & ".DBF is locked by another user!", MsgBoxStyle.Critical, "Restore " & C_MED & " Data")
                Return False
            End If
        Next
        Return True

    End Function

    Public Sub RefreshGrid()
        ' Clearing DataSource first forces the grid to rebind, even when the same view object is
        ' assigned again.
        Grid1.DataSource = Nothing
        Grid1.DataSource = dvData
        dvData.Sort = "[FILENAME]"
        Grid1.ReadOnly = True
        dvData.AllowNew = False
        dvData.AllowDelete = False

        RePos()
    End Sub

    Public Sub ScanOneFile(ByVal File As String)
        Dim sCabParams As String

        Try
            Dim ps2 As Process
            ' Extracts only INFO.TXT from the archive into TempPath's ARC subfolder. "-o" lets
            ' CABARC overwrite the copy left by the previous archive.
            sCabParams = "-o x " & GetShortFileName(TxArchivesPath.Text.Trim & File) & " INFO.TXT" & " " & GetShortFileName(TempPath & "ARC\")

            ps2 = Process.Start("CABARC.EXE", sCabParams)

            ' Blocks until CABARC exits, so INFO.TXT is fully written before ReadInfoFile opens
            ' it.
            Do
                'Wait for process to shutdown
            Loop Until ps2.HasExited

            ps2.Dispose()
            ReadInfoFile(File, TempPath & "ARC\INFO.TXT")
            ' The extracted INFO.TXT is removed after each archive, so a later archive without one
            ' is not read with this archive's data.
            Call DeleteFile(TempPath & "ARC\INFO.TXT")
        Catch ex As Exception
            mse("Er317" & vbCr & ex.ToString)
        End Try


    End Sub

    Public Sub ReadInfoFile(ByVal CabFile As String, ByVal File As String)
        ' ------------------- Creating stream and reading document -----------------
        Dim oFile As StreamReader = Nothing
        Dim s As String
        Dim prName, prValue, sVersion, sCreated, sUser, sComment As String
        sVersion = ""
        sCreated = ""
        sUser = ""
        sComment = ""

        Dim oRow As DataRowView

        Try

            oRow = dvData.AddNew
            ' The row gets its FILENAME before the info file is opened. The remaining fields are
            ' assigned only after the whole file is read.
            oRow("FILENAME") = CabFile

            oFile = New StreamReader(File)

            ' Reading document by stream

            Do While oFile.Peek >= 0 ' till file end
                s = oFile.ReadLine.Trim ' read string

                ' Lines are split at the first colon. For example, "Version: 2.1" gives VERSION
                ' and "2.1", and "Comment: a:b" gives COMMENT and "a:b". Lines with no colon or a
                ' leading colon are skipped, unknown names are ignored, and a repeated name keeps
                ' its last value.
                If s.Length > 0 AndAlso s.IndexOf(":") > 0 Then
                    prName = s.Substring(0, s.IndexOf(":")).ToUpper.Trim
                    prValue = s.Substring(s.IndexOf(":") + 1).Trim


                    Select Case prName
                        Case "VERSION" : sVersion = prValue
                        Case "CREATED" : sCreated = prValue
                        Case "USER" : sUser = prValue
                        Case "COMMENT" : sComment = prValue
                    End Select
                End If

            Loop
            oFile.Close()

            oRow("VERSION") = sVersion
            oRow("CREATED") = sCreated
            oRow("USER") = sUser
            oRow("COMMENT") = sComment


        Catch ex As Exception
            ' Any exception while reading, not only a missing file, is shown as "not found" and
            ' logged with code Er343.
            MsgBox("File " & File & " not found!", MsgBoxStyle.Critical, "System error")
            mse("Er343" & vbCr & ex.ToString)
            If Not oFile Is Nothing Then
                oFile.Close()
            End If
        End Try


    End Sub


    Public Sub ScanFiles()
        Dim aFiles() As String
        Try
            ' Only names matching MED*.CAB are listed. A missing or invalid folder leaves aFiles
            ' as Nothing, so the table is cleared and the grid shows no rows.
            aFiles = Directory.GetFiles(TxArchivesPath.Text.Trim, "MED*.CAB")
        Catch ex As Exception
            aFiles = Nothing
        End Try
        Dim sFileOnly As String
        Dim n As Integer

        System.IO.Directory.CreateDirectory(TempPath & "ARC\")

        ' Clear version table
        dvData.Table.Clear()
        If Not aFiles Is Nothing Then
            For n = 0 To aFiles.Length - 1
                sFileOnly = System.IO.Path.GetFileName(aFiles(n))
                ScanOneFile(sFileOnly)
            Next
        End If

        ' After the scan, ClearTempFolder deletes both the ARC subfolder and TempPath itself.
        ClearTempFolder()

    End Sub


    ''' <summary>
    ''' The table style's mapping name must equal "ARCLIST", the table name set in LoadData, or the
    ''' column aliases below are not applied.
    ''' </summary>
    Protected Sub GridInit()
        '----------- Define the table style ...
        Grid1.TableStyles(0).MappingName = dvData.Table.TableName
        '----------- and create aliases for displayed columns (if needed) ...
        Grid1.AddTextColumn("FILENAME", "Archive File", 100)
        Grid1.AddTextColumn("CREATED", "Created", 100)
        Grid1.AddTextColumn("VERSION", "Version", 60)
        Grid1.AddTextColumn("USER", "User", 60)
        Grid1.AddTextColumn("COMMENT", "Notes", 60, 1000)

        '----------- and bind to grid.
        Grid1.DataSource = dvData
        dvData.Sort = "[FILENAME]"

        Grid1.ReadOnly = True
        dvData.AllowNew = False
        dvData.AllowDelete = False

    End Sub

    ''' <summary>
    ''' Returns False at the first DeleteFolder failure, and True when TempPath does not exist at
    ''' all.
    ''' </summary>
    Private Function ClearTempFolder() As Boolean
        If Directory.Exists(TempPath) Then
            If Directory.Exists(TempPath & "ARC") Then
                If Not DeleteFolder(TempPath & "ARC") Then
                    Return False
                End If
            End If
            If Not DeleteFolder(TempPath) Then
                Return False
            End If
            Return True

        End If
        Return True

    End Function

#End Region

#Region " -------------- Position adjusting -------------- "

    ''' <summary>VB event handler. Form resize event.</summary>
    Private Sub Form_Resize(ByVal sender As Object, ByVal EventArgs As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    ''' <summary>Readjusting positions</summary>
    Private Sub RePos()
        Me.SuspendLayout()

        Dim nButtonsTop As Integer
        Dim nButtonsMargin As Integer

        ' Buttons sit 3 pixels above the bottom edge. For example, with a 584-pixel-wide client
        ' area and 75-pixel buttons, Close is at 504 and Restore is at 424, leaving a 5-pixel gap
        ' between them.
        nButtonsTop = ClientSize.Height - BtClose.Height - 3
        nButtonsMargin = 5

        TxArchivesPath.Width = ClientSize.Width - 135
        BtSelectFolder.Left = ClientSize.Width - 30
        BtSelectFolder.Top = 14

        BtRestore.Left = ClientSize.Width - BtClose.Width - BtRestore.Width - 10
        BtRestore.Top = nButtonsTop

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = nButtonsTop

        Bx1.Left = 5
        Bx1.Top = 5
        Bx1.Width = ClientSize.Width - 10
        ' The group box fills the client area except for a 5-pixel margin and the button strip
        ' along the bottom.
        Bx1.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10
        ' The grid starts 45 pixels down, below the folder textbox row, and its height is reduced
        ' by the same 45 to fit.
        Grid1.Top = 45
        Grid1.Width = Bx1.Width - 10
        Grid1.Height = Bx1.Height - 45

        If IsGridFilled Then
            Grid1.ResizeColumns()
        End If

        Me.ResumeLayout(False)

    End Sub

#End Region

#Region " -------------- Restore data -------------- "
    Private Function GetListFiles() As Boolean
        ' Fills the table-name list that CheckListFiles walks. This function returns True in every
        ' case.
        aDbfFiles = DS.GetNameTables()
        Return True
    End Function

    Private Function RestoreFile(ByVal File As String) As Boolean
        Dim sCabParams As String
        Dim sCurFileName As String
        Dim aCurFiles() As String
        Dim n As Integer

        ' DM.CloseConnection runs before the table list is fetched and again after it, ahead of
        ' the file-lock checks.
        DM.CloseConnection()

        If Not GetListFiles() Then
            Return False
        End If
        DM.CloseConnection()

        If Not CheckListFiles() Then
            Return False
        End If

        System.IO.Directory.CreateDirectory(TempPath & "ARC\")
        Dim aFiles() As String
        sCurFileName = ""
        Dim sFileOnly As String
        Try

            ' "*.*" extracts every file in the chosen archive into the temp ARC folder.
            sCabParams = " -o x " & GetShortFileName(File) & " *.* " & GetShortFileName(TempPath & "ARC\")

            Dim ps2 As Process = Process.Start("CABARC.EXE", sCabParams)

            Do
                'Wait for process to shutdown
            Loop Until ps2.HasExited

            ps2.Dispose()

            aFiles = Directory.GetFiles(DbfDataPath, "*.DBF")
            aCurFiles = Directory.GetFiles(TempPath & "ARC\", "*.DBF")

            ' Fewer than five extracted DBF files aborts the restore before any current data file
            ' is deleted.
            If aCurFiles.Length < 5 Then
                MsgBox("Cannot found archive files:" & TempPath & "ARC\*.DBF", MsgBoxStyle.Critical, "System error")
                Return False
            End If

            ' All current DBF files are deleted before any extracted file is copied in. The loop
            ' stops at the first file DeleteFile cannot remove.
            For n = 0 To aFiles.Length - 1
                sCurFileName = aFiles(n)
                sFileOnly = System.IO.Path.GetFileName(aFiles(n))
                If DeleteFile(DbfDataPath & sFileOnly) = False Then
                    MsgBox("Delete file error:" & DbfDataPath & sFileOnly & vbCr & _
                           vbCr & "File locked by another user!", MsgBoxStyle.Critical, "System error")
                    Return False
                End If
            Next

            For n = 0 To aCurFiles.Length - 1
                ' Get file handlers
                sCurFileName = aCurFiles(n)
                sFileOnly = System.IO.Path.GetFileName(aCurFiles(n))
                ' Copies each extracted DBF into DbfDataPath under the same name. The first copy
                ' failure clears the temp folder and returns False.
                If Not FileCopy(sCurFileName, DbfDataPath & sFileOnly) Then
                    MsgBox("Error on restore file:" & sCurFileName, MsgBoxStyle.Critical, "System error")
                    ClearTempFolder()
                    Return False
                End If

            Next

        Catch ex As Exception
            MsgBox("Error on restore file:" & sCurFileName, MsgBoxStyle.Critical, "System error")
            mse("Er319" & vbCr & ex.ToString)
            ClearTempFolder()
            Return False
        End Try

        ClearTempFolder()
        ' Only reached after every file has been copied, so the reindex dialog runs only after a
        ' complete restore.
        RunReindex = True
        Return True
    End Function

#End Region

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' The grid is unbound first. Then, if a restore succeeded, FrReindex is shown modally and
        ' IsReindex is set before it opens.
        Grid1.DataSource = Nothing
        If RunReindex Then
            Dim fr As New FrReindex
            IsReindex = True
            fr.ShowDialog()
            fr.Dispose()
        End If
    End Sub
End Class
