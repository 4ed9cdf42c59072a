' Shows a modal dialog that collects an existing document's path and a type string, with the
' caption, starting path and type passed to the constructor. As soon as the form is shown it opens
' a file picker seeded from the path box, then moves focus to the type box. The Add button runs
' OkClick, which closes the form with DialogResult.OK only when both boxes are non-blank, the path
' has a file-name part and FileExist accepts it. Cancel closes the form with DialogResult.Cancel.
Imports System.IO
Public Class FrGetDocFile

    ''' <summary>
    ''' The text boxes can only be filled after InitializeComponent creates them, and FormShown
    ''' relies on TxFile already holding s2 to seed the picker.
    ''' </summary>
    Sub New(ByVal s1 As String, ByVal s2 As String, ByVal s3 As String)
        InitializeComponent()
        Me.Text = s1
        TxFile.Text = s2
        TxType.Text = s3
        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

    Sub FormNew()
    End Sub

    ''' <summary>
    ''' Shown fires once, after the form is visible, so the picker opens over it; cancelling the
    ''' picker leaves TxFile as it was.
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        SelectFolderClick()
        Cursor = Cursors.Default
        TxType.Focus()
    End Sub

#Region " Select folder "
    Private Sub SelectFolderClick()
        Dim Dlg As New OpenFileDialog
        Dlg.AddExtension = True
        ' With both checks off the picker returns any typed name, even one that does not exist, so
        ' OkClick is where existence is enforced.
        Dlg.CheckFileExists = False
        Dlg.CheckPathExists = False
        Dlg.Filter = "All files (*.*)|*.*|" & _
                   "Word files (*.DOC)|*.DOC"
        ' Path parsing can throw on a malformed path, and the Catch falls back to an empty name so
        ' the picker still opens; the same holds for the folder below.
        Try
            Dlg.FileName = IO.Path.GetFileName(TxFile.Text.Trim)
        Catch
            Dlg.FileName = ""
        End Try
        Try
            Dlg.InitialDirectory = IO.Path.GetDirectoryName(TxFile.Text.Trim)
        Catch
            Dlg.InitialDirectory = ""
        End Try
        Dlg.Title = "Select file"

        Dim result As DialogResult = Dlg.ShowDialog()
        If result = DialogResult.OK Then
            TxFile.Text = Dlg.FileName
        End If
    End Sub
    Private Sub BtSelectFolderClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtSelectFolder.Click
        SelectFolderClick()
        TxType.Focus()
    End Sub
#End Region
#Region " Add "
    Private Sub BtAddClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtAdd.Click
        OkClick()
    End Sub
#End Region
#Region " Ok Click "
    Private Sub OkClick()
        ' The checks run in this order: path, type, file-name part, existence. The first failure
        ' focuses the relevant box and returns, and only a missing file shows a message.
        If TxFile.Text.Trim = "" Then
            TxFile.Focus()
            Exit Sub
        End If
        If TxType.Text.Trim = "" Then
            TxType.Focus()
            Exit Sub
        End If

        ' Upper-casing only affects this test value. An empty result means the path ends in a
        ' separator, so "C:\Docs\" gives "" and the dialog silently stays open.
        Dim FileName As String = Path.GetFileName(TxFile.Text.Trim.ToUpper)
        If FileName = "" Then
            Exit Sub
        End If
        If Not FileExist(TxFile.Text.Trim) Then
            MsgBox("Cannot found file!", CStl(MsgBoxStyle.OkOnly + MsgBoxStyle.Information), "Add new document")
            TxFile.Focus()
            Exit Sub
        End If

        ' Setting DialogResult on a modal form closes it, and this value is what ShowDialog
        ' returns to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
#End Region
#Region " Cancel "
    Private Sub BtCancelClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region
#Region " KeyDown "
    Private Sub TxFileKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxFile.KeyPress
        ' Enter (character 13) is marked handled so the box does not process it, and focus moves
        ' forward to the next tab stop, including nested controls and wrapping around.
        If e.KeyChar = CChar(ChrW(13)) Then
            e.Handled = True
            Me.SelectNextControl(TxFile, True, True, True, True)
        End If
    End Sub
    ''' <summary>
    ''' Same Enter-to-next-field handling as the path box.
    ''' </summary>
    Private Sub TxTypeKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxType.KeyPress
        If e.KeyChar = CChar(ChrW(13)) Then
            e.Handled = True
            Me.SelectNextControl(TxType, True, True, True, True)
        End If
    End Sub
#End Region
End Class
