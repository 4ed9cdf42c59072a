''' <summary>
''' Lets the user choose the folder that holds the DBF data and saves it to the ini file. The form
''' opens showing Main.DbfDataPath, with its height fixed at 155 so only the width can change; every
''' resize re-lays the controls through RePos. Saving trims the path, rejects an empty one, adds a
''' trailing backslash, writes it under DATAPATH, updates Main.DbfDataPath, sets Main.IsNeedReRun
''' and closes. Cancel closes without writing anything.
''' </summary>
Public Class FrNetwork
    Public CabFile As String
    Dim aDbfFiles As ArrayList

    Public Sub New()
        InitializeComponent()
        FormNew()
    End Sub

    Private Sub FormNew()
        ' The wait cursor stays until FormShown resets it.
        Me.Cursor = Cursors.WaitCursor
        TxDataPath.Text = Main.DbfDataPath

        Me.Width = 450
        Me.Height = 155

        ' Equal minimum and maximum heights allow only horizontal resizing.
        Me.MinimumSize = New Size(300, 155)
        Me.MaximumSize = New Size(3000, 155)

        RePos()
        Main.WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        TxDataPath.Focus()
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        TxDataPath.Text = TxDataPath.Text.Trim
        If TxDataPath.Text.Length < 1 Then
            MsgBox("Please select data folder", , Main.C_MED)
            Exit Sub
        Else
            Main.WaitShow()
        End If

        ' The empty check above guarantees at least one character here, so Substring cannot fail;
        ' "C:\Data" becomes "C:\Data\".
        If TxDataPath.Text.Substring(TxDataPath.Text.Length - 1) <> "\" Then
            TxDataPath.Text &= "\"
        End If
        Me.Cursor = Cursors.WaitCursor

        'write ini file
        Dim oIni As New FileIni
        oIni.LoadINI(Main.IniFilePath & Main.IniFile)
        Main.DbfDataPath = TxDataPath.Text
        oIni.SetValue("DATAPATH", Main.DbfDataPath)
        oIni.SaveINI(Main.IniFilePath & Main.IniFile)
        Main.IsNeedReRun = True

        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.Close()
    End Sub

    Private Sub BtSelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSelectFolder.Click
        Dim oFolderDlg As New FolderBrowserDialog
        Dim rst As DialogResult
        oFolderDlg.SelectedPath = TxDataPath.Text.Trim
        oFolderDlg.ShowNewFolderButton = True
        oFolderDlg.Description = "Select folder for data"
        rst = oFolderDlg.ShowDialog
        If rst = DialogResult.OK Then
            TxDataPath.Text = oFolderDlg.SelectedPath
            ' On Cancel the text box keeps its previous value.
            If TxDataPath.Text.Substring(TxDataPath.Text.Length - 1) <> "\" Then
                TxDataPath.Text &= "\"
            End If
        End If
    End Sub

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub
    Sub RePos()
        ' Offsets from the form size keep the buttons at the bottom right; at width 450,
        ' BtCancel.Left is 345 and BtSave.Left is 250.
        BtCancel.Left = Me.Width - 105
        BtCancel.Top = Me.Height - 65

        BtSave.Left = Me.Width - 200
        BtSave.Top = Me.Height - 65

        TxDataPath.Width = Me.Width - 150
        BtSelectFolder.Left = Me.Width - 44
        BtSelectFolder.Top = 18

        Bx1.Width = Me.Width - 20
        Bx1.Height = Me.Height - 75
    End Sub


End Class
