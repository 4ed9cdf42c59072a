' Backs up the data tables into a numbered CAB file in a folder the user picks, with a comment.
' BtBackup_Click checks the folder, stores folder and comment on SI, then calls RunBackup.
' RunBackup fills aDbfFiles and closes the DM connection. It then runs a short-circuit chain: test
' each table file, copy files into TempPath ARC, write INFO.TXT, pack with CABARC.EXE, and copy
' the result to the archives folder. The temp folder is removed whether the chain succeeds or not.
Option Explicit On 
Option Strict On

Imports System.IO

Public Class FrBackup

    ''' <summary>
    ''' Table names without extension, from DS.GetNameTables. GetListFiles must fill it before
    ''' CheckListFiles and CopyDataFiles build DbfDataPath &amp; name &amp; ".DBF" from each entry.
    ''' </summary>
    Private aDbfFiles As ArrayList
    ''' <summary>
    ''' Full path of the archive copied by CopyCABtoArchive, used in the success message; it is not
    ''' set if the chain stops earlier.
    ''' </summary>
    Public CabFile As String

#Region " Form functions "

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        FormNew()
    End Sub

    Private Sub FormNew()

        ' The wait cursor stays until Form_Shown resets it.
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        Me.Width = 450
        Me.Height = 155
        ' Equal minimum and maximum heights fix the form at 155 pixels; only the width can change,
        ' between 300 and 3000.
        Me.MinimumSize = New Size(300, 155)
        Me.MaximumSize = New Size(3000, 155)
        Me.Text = "Backup " & C_MED & " Data"
        Me.TxArchivesPath.Text = SI.ArchivesPath
        Me.TxArchivesComment.Text = SI.ArchivesComment
        Me.TxArchivesPath.Focus()

        RePos()

        WaitDelete()
        Me.ResumeLayout(False)

    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        Me.TxArchivesPath.Focus()
    End Sub

#End Region

    Private Sub BtBackup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtBackup.Click

        ' The trim and empty check must come before the Substring below, which would throw on an
        ' empty string.
        TxArchivesPath.Text = TxArchivesPath.Text.Trim
        If TxArchivesPath.Text.Length < 1 Then
            MsgBox("Please select archives folder", MsgBoxStyle.OkOnly, "Backup data")
            Exit Sub
        End If

        WaitShow()

        ' A trailing backslash lets later code join SI.ArchivesPath & CabName directly, e.g.
        ' "D:\Arc" becomes "D:\Arc\MED00001.CAB".
        If Not TxArchivesPath.Text.Substring(TxArchivesPath.Text.Length - 1) = "\" Then
            TxArchivesPath.Text &= "\"
        End If

        ' Stored before RunBackup because WriteInfoFile reads SI.ArchivesComment, and
        ' CopyCABtoArchive and GetNewFileName read SI.ArchivesPath.
        SI.ArchivesComment = Me.TxArchivesComment.Text.Trim
        SI.ArchivesPath = Me.TxArchivesPath.Text.Trim
        SI.SaveArchivesData()

        Me.Cursor = Cursors.WaitCursor
        RunBackup()

        Me.Cursor = Cursors.Default

        Me.Close()

    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private Sub BtSelectFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtSelectFolder.Click

        Dim fFolder As New System.Windows.Forms.FolderBrowserDialog
        fFolder.SelectedPath = TxArchivesPath.Text.Trim
        fFolder.ShowNewFolderButton = True
        fFolder.Description = "Select folder for archives"

        Dim res As DialogResult
        res = fFolder.ShowDialog
        ' On cancel the text box keeps its previous value.
        If res = Windows.Forms.DialogResult.OK Then
            TxArchivesPath.Text = fFolder.SelectedPath
            If Not TxArchivesPath.Text.Substring(TxArchivesPath.Text.Length - 1) = "\" Then
                TxArchivesPath.Text &= "\"
            End If
        End If

    End Sub

#Region " Run backup "

    Private Sub RunBackup()

        If GetListFiles() Then
            ' Closed before the file checks and copies so this program's own connection is
            ' released while the table files are opened.
            DM.CloseConnection()                 ' close database connection
            ' AndAlso runs each step only if the previous one returned True, so the order matters:
            ' copying creates ARC, which INFO.TXT needs, and CABARC needs both. Each failing step
            ' shows its own message.
            If CheckListFiles() _
                AndAlso Me.CheckFreeSpace _
                AndAlso Me.CopyDataFiles _
                AndAlso Me.WriteInfoFile _
                AndAlso Me.RunCabArc _
                AndAlso Me.CopyCABtoArchive Then

                WaitDelete()
                MsgBox(C_MED & " data saved to " & Me.CabFile, MsgBoxStyle.Information, "Backup " & C_MED)

            End If
        End If
        ' Runs after both success and failure, so a partly filled ARC folder is not left behind.
        ClearTempFolder()

        WaitDelete()
    End Sub

    Private Function GetListFiles() As Boolean
        ' Always returns True, so RunBackup goes on to the checks whenever DS.GetNameTables
        ' returns without throwing.
        aDbfFiles = DS.GetNameTables
        Return True
    End Function

    ''' <summary>
    ''' Opens and immediately closes the file. Any exception, such as a missing file or a sharing
    ''' violation, is logged as Er310 and gives False.
    ''' </summary>
    Private Function TestFile(ByVal FilePath As String) As Boolean
        Dim SR As StreamReader
        Try
            SR = New StreamReader(FilePath)
            SR.Close()
        Catch ex As Exception
            SR = Nothing
            mse("Er310" & vbCr & ex.ToString)
            Return False
        End Try
        SR = Nothing
        Return True
    End Function

    Private Function WriteInfoFile() As Boolean
        Dim SW As StreamWriter
        Try
            SW = New StreamWriter(TempPath & "ARC\INFO.TXT")
            SW.Write(C_MED & " Archive" & nl)
            SW.Write("Version: " & pcFullVersion & nl)
            SW.Write("Date: " & pcVersionDate & nl)
            ' Hours and minutes are padded to two digits, so 9:05 is written as "09:05".
            SW.Write("Created: " & Today.ToShortDateString & " " & Date.Now.TimeOfDay.Hours.ToString("D2") & ":" & Date.Now.TimeOfDay.Minutes.ToString("D2") & nl)
            SW.Write("User: " & cUser & nl)
            SW.Write("ExePath: " & ExePath & nl)
            SW.Write("DataPath: " & DbfDataPath & nl)
            SW.Write("Comment: " & SI.ArchivesComment & nl)
            SW.Close()
        Catch ex As Exception
            SW = Nothing
            MsgBox("Cannot create file: INFO.TXT" & vbCr & ex.ToString, MsgBoxStyle.Critical, C_MED)
            Return False
        End Try
        SW = Nothing
        Return True
    End Function

    Private Function CheckListFiles() As Boolean

        For index As Integer = 0 To aDbfFiles.Count - 1
            ' The first file that cannot be opened stops the loop. Every such failure is reported
            ' with the "locked by another user" text.
            If Not TestFile(DbfDataPath & CStr(aDbfFiles.Item(index)) & ".DBF") Then
                MsgBox("File " & DbfDataPath & CStr(aDbfFiles.Item(index)) & ".DBF" & " is locked by another user!", MsgBoxStyle.Critical, _
                    "Backup " & C_MED)
                Return False
            End If
        Next
        Return True

    End Function

    Private Function CheckFreeSpace() As Boolean
        Return True
    End Function

    Private Function CopyDataFiles() As Boolean

        ' create directory ARC in temp folder
        Directory.CreateDirectory(TempPath & "ARC")

        ' if files don't busy by others user - copy
        For index As Integer = 0 To aDbfFiles.Count - 1
            If Not FileCopy(DbfDataPath & CStr(aDbfFiles.Item(index)) & ".DBF", TempPath & "ARC\" & CStr(aDbfFiles.Item(index)) & ".DBF") Then Return False
        Next

        ' A missing license file only shows a notice and the backup continues. A failed copy of
        ' the ini file stops it.
        If IsFileExist(ExePath & LicFileName) Then
            If Not FileCopy(ExePath & LicFileName, TempPath & "ARC\" & LicFileName) Then Return False
        Else
            MsgBox("License file not found: " & LicFileName, MsgBoxStyle.Information, C_MED)
        End If

        ' copy parameter file
        If Not FileCopy(ExePath & "ZENTEVEL Office.ini", TempPath & "ARC\ZENTEVEL Office.ini") Then Return False

        Return True

    End Function

    Private Function RunCabArc() As Boolean
        Dim PS As Process
        Dim CabPath As String = ""
        Dim CabParam As String

        Try

            ' Looks for the tool in three places: the bare name first, then ExePath, then
            ' DbfDataPath. For the bare name CabPath stays empty, so Process.Start gets just
            ' "CABARC.EXE".
            If IsFileExist("CABARC.EXE") Then
                CabPath = ""
            ElseIf IsFileExist(ExePath & "CABARC.EXE") Then
                CabPath = ExePath
            ElseIf IsFileExist(DbfDataPath & "CABARC.EXE") Then
                CabPath = DbfDataPath
            Else
                MsgBox("Cannot found utility " & ExePath & "CABARC.EXE", MsgBoxStyle.Critical, "Backup error")
                Return False
            End If

            ' Builds N, the quoted cabinet path, then the quoted ARC\*.* mask; the quotes keep
            ' paths with spaces as single arguments.
            CabParam = "N " & """" & TempPath & "ARC\CABTEMP.CAB" & """" & " " & """" & TempPath & "ARC\*.*" & """"

            PS = System.Diagnostics.Process.Start(CabPath & "CABARC.EXE", CabParam)
            ' Waits until CABARC exits, so CABTEMP.CAB is complete before CopyCABtoArchive copies
            ' it.
            Do
            Loop While Not PS.HasExited
            PS.Dispose()

        Catch ex As Exception
            MsgBox("Cannot run " & CabPath & "CABARC.EXE" & vbCr & ex.ToString, MsgBoxStyle.Critical, "Backup error")
            Return False
        End Try

        Return True

    End Function

    Private Function CopyCABtoArchive() As Boolean
        Dim CabName As String = ""

        ' The folder is created only when it does not already exist. A failed creation stops the
        ' backup.
        If Not System.IO.Directory.Exists(SI.ArchivesPath) AndAlso Not CreateDirectory(SI.ArchivesPath) Then
            MsgBox("Cannot create folder:" & SI.ArchivesPath, MsgBoxStyle.Critical, "Backup " & C_MED)
            Return False
        End If

        CabName = GetNewFileName()
        CabFile = SI.ArchivesPath & CabName

        If Not FileCopy(TempPath & "ARC\CABTEMP.CAB", SI.ArchivesPath & CabName) Then Return False

        Return True
    End Function

    Private Function GetNumberFromName(ByVal File As String) As Integer
        Dim Nmb As Integer = 0
        ' Strips the "MED" prefix and the 4-character ".CAB" extension: "MED00042.CAB" gives
        ' "00042", which gives 42. A non-numeric middle part gives 0.
        File = File.Substring(3)
        File = File.Substring(0, File.Length - 4)
        Try
            Nmb = Integer.Parse(File)
        Catch ex As Exception
            Nmb = 0
        End Try
        Return Nmb
    End Function

    Private Function GetNewFileName() As String
        Dim tmp() As String
        Dim NM As String
        Dim L As Integer
        Dim NewName As String = "MED00000.CAB"
        Dim NmbMax As Integer = 0

        Try
            ' Uses one more than the highest existing number. With MED00003.CAB and MED00010.CAB
            ' it returns MED00011.CAB; an empty folder gives MED00001.CAB. If listing fails, the
            ' MED00000.CAB default is returned.
            tmp = Directory.GetFiles(SI.ArchivesPath, "MED*.CAB")
            For L = 0 To tmp.Length - 1
                NM = Path.GetFileName(tmp(L))
                Dim Nmb As Integer = GetNumberFromName(NM)
                If Nmb > NmbMax Then
                    NmbMax = Nmb
                End If
            Next
            NmbMax += 1
            NewName = "MED" & NmbMax.ToString("D5") & ".CAB"
        Catch ex As Exception
            mse("Er315, path:" & vbCr & ex.ToString)
            Return NewName
        End Try
        Return NewName
    End Function

    Private Function ClearTempFolder() As Boolean
        ' ARC is deleted before TempPath itself. The first failed delete returns False, which
        ' RunBackup does not check.
        If Directory.Exists(TempPath) Then
            If Directory.Exists(TempPath & "ARC") Then
                If Not DeleteFolder(TempPath & "ARC") Then Return False
            End If
            If Not DeleteFolder(TempPath) Then Return False
        End If
        Return True
    End Function

#End Region

    Private Sub FrBackup_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Public Sub RePos()
        Me.SuspendLayout()

        ' H puts the Backup and Close buttons 3 pixels above the bottom edge.
        Dim H As Integer = Me.ClientSize.Height - BtClose.Height - 3
        Dim W As Integer

        W = 5

        ' Both text boxes leave 140 pixels for labels and the folder button. With a client width
        ' of 442 they are 302 wide, and the folder button sits at 408.
        TxArchivesPath.Width = Me.ClientSize.Width - 140
        TxArchivesComment.Width = Me.ClientSize.Width - 140

        BtSelectFolder.Left = Me.ClientSize.Width - 34
        BtSelectFolder.Top = 18

        ' Backup sits left of Close with a 5-pixel gap, and Close sits 5 pixels from the right
        ' edge.
        BtBackup.Left = Me.ClientSize.Width - BtClose.Width - BtBackup.Width - 10
        BtBackup.Top = H
        BtClose.Left = Me.ClientSize.Width - BtClose.Width - 5
        BtClose.Top = H

        Bx1.Width = Me.ClientSize.Width - 10
        Bx1.Height = Me.ClientSize.Height - 40
        Me.ResumeLayout(False)
    End Sub

End Class
