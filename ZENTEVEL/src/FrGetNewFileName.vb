' Shows a modal dialog that picks a path for saving a new document plus a type string, and records
' whether the user also asked to print. Save and Print both run OkClick and differ only in the
' IsNeedPrint value they set first. OkClick requires non-blank boxes and a file-name part, and
' asks before overwriting a file that FileExist reports. It also creates the target folder when
' IsFolderExist says it is missing, and only then closes with OK. Cancel clears the print flag and
' closes with Cancel.
Imports System.IO
Public Class FrGetNewFileName
    ''' <summary>
    ''' Public so the caller can read it once the dialog closes. Each button sets it before
    ''' validation runs, and Cancel resets it to False.
    ''' </summary>
    Public IsNeedPrint As Boolean
#Region " Select file "
    Private Sub BtSelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSelectFolder.Click
        Dim Dlg As New SaveFileDialog
        Dlg.AddExtension = True
        Dlg.CheckFileExists = False
        ' Path checks are off so a file in a folder that does not exist yet can be chosen; OkClick
        ' creates that folder.
        Dlg.CheckPathExists = False
        Try
            Dlg.FileName = IO.Path.GetFileName(TxFile.Text.Trim)
        Catch
            Dlg.FileName = ""
        End Try
        ' Word files are listed first, so they are the filter the picker starts with.
        Dlg.Filter = "Word files (*.DOC)|*.DOC|" & _
                   "All files (*.*)|*.*"
        Try
            Dlg.InitialDirectory = IO.Path.GetDirectoryName(TxFile.Text.Trim)
        Catch
            Dlg.InitialDirectory = ""
        End Try
        Dlg.Title = "Select file for new document"

        Dim result As DialogResult = Dlg.ShowDialog()
        If result = DialogResult.OK Then
            TxFile.Text = Dlg.FileName
        End If
    End Sub

#End Region
#Region " Save & print "
    Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click
        IsNeedPrint = True
        OkClick()
    End Sub

#End Region
#Region " Save "
    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        IsNeedPrint = False
        OkClick()
    End Sub
#End Region
#Region " Ok Click "
    Private Sub OkClick()
        ' Every early exit below must reset the cursor, because the wait cursor set here would
        ' otherwise remain; any new exit path needs the same reset.
        Cursor = Cursors.WaitCursor
        If TxFile.Text.Trim = "" Then
            TxFile.Focus()
            Cursor = Cursors.Default
            Exit Sub
        End If

        If TxType.Text.Trim = "" Then
            TxType.Focus()
            Cursor = Cursors.Default
            Exit Sub
        End If

        Dim FileName As String
        ' Here a malformed path is caught and treated like an empty file name, so validation ends
        ' silently instead of throwing.
        Try
            FileName = IO.Path.GetFileName(TxFile.Text.Trim.ToUpper)
        Catch
            FileName = ""
        End Try
        If FileName = "" Then
            Cursor = Cursors.Default
            Exit Sub
        End If
        If FileExist(TxFile.Text.Trim) Then
            Dim result As MsgBoxResult
            ' DefaultButton2 makes No the default, so pressing Enter keeps the existing file; any
            ' answer other than Yes returns focus to the path box.
            result = MsgBox("File already exist! Overwrite?", CStl(MsgBoxStyle.YesNo _
                       + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2), "Save new document")
            If result <> MsgBoxResult.Yes Then
                TxFile.Focus()
                Cursor = Cursors.Default
                Exit Sub
            End If
        End If
        '
        Dim Dir_ As String = IO.Path.GetDirectoryName(TxFile.Text.Trim)
        ' If MkDir fails, for example on a bad drive or missing permission, the failure is
        ' reported as folder not found and the dialog stays open.
        If Not IsFolderExist(Dir_) Then
            Try
                MkDir(Dir_)
            Catch ex As Exception
                MsgBox("Folder not found: " & Dir_, MsgBoxStyle.Critical, C_MED)
                TxFile.Focus()
                Cursor = Cursors.Default
                Exit Sub
            End Try
        End If
        '
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' Closing after setting OK makes ShowDialog return OK, with IsNeedPrint still holding the
        ' value set by the button pressed.
        Me.Close()

    End Sub
#End Region
#Region " Cancel "
    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        ' Clearing the flag means a cancelled dialog never reports a print request, even after an
        ' earlier Print attempt failed validation.
        IsNeedPrint = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region
#Region " KeyDown "
    Private Sub TxFile_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxFile.KeyPress
        ' Enter is swallowed and focus moves to the next tab stop, wrapping around, in the same
        ' way as the type box below.
        If e.KeyChar = CChar(ChrW(13)) Then
            e.Handled = True
            Me.SelectNextControl(TxFile, True, True, True, True)
        End If
    End Sub
    Private Sub TxType_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxType.KeyPress
        If e.KeyChar = CChar(ChrW(13)) Then
            e.Handled = True
            Me.SelectNextControl(TxType, True, True, True, True)
        End If
    End Sub
#End Region

End Class
