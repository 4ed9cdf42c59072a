''' <summary>
''' Collects a folder and a file name for a template, and closes with OK only when both are
''' non-blank and any existing file at that path has been confirmed for overwrite. The folder can be
''' typed or chosen in a folder browser. Enter in either box moves focus on instead of being typed,
''' and the caller reads DialogResult to decide whether to use the values.
''' </summary>
Public Class FrGetTemplateFileName
    Private Sub BtSelectFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSelectFolder.Click
        Dim DIALOG As New FolderBrowserDialog
        ' The browser opens at whatever folder is already typed; if the user cancels, the text box
        ' keeps its old value.
        DIALOG.SelectedPath = TxPath.Text.Trim
        DIALOG.ShowNewFolderButton = True
        DIALOG.Description = "Select folder for templates"
        Dim nResult As DialogResult = DIALOG.ShowDialog()
        If nResult = DialogResult.OK Then
            TxPath.Text = CheckFolderPath(DIALOG.SelectedPath)
        End If
    End Sub

    Private Sub BtOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOk.Click
        If TxPath.Text.Trim = "" Then TxPath.Focus() : Exit Sub
        If TxFile.Text.Trim = "" Then TxFile.Focus() : Exit Sub
        ' The folder text goes through CheckFolderPath and is then joined straight to the file
        ' name, with no separator added here, so the existence check tests exactly what that call
        ' returns plus the name.
        If FileExist(CheckFolderPath(TxPath.Text.Trim) & TxFile.Text.Trim) Then
            ' Any answer other than Yes sends focus back to the folder box and leaves the form
            ' open.
            If MsgBox("File already exist! Overwrite?", CStl(324), _
                "Add new template") <> MsgBoxResult.Yes Then TxPath.Focus() : Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TxPath_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxPath.KeyPress
        ' Chr(13) is Enter; marking it handled keeps it out of the text box, and focus moves to
        ' the next tab stop, wrapping past the last control.
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            Me.SelectNextControl(TxPath, True, True, True, True)
        End If
    End Sub

    Private Sub TxFile_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxFile.KeyPress
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            Me.SelectNextControl(TxFile, True, True, True, True)
        End If
    End Sub
End Class
