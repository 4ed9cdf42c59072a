''' <summary>
''' A settings window for partner export options held in Main.SI: an export file path, a program
''' path with its arguments, and an on/off flag. FormNew copies the stored values into the controls
''' and then calls SetControls, which enables the program and argument fields only while the
''' checkbox is ticked. Each checkbox click repeats that step once loading is done. BtSave_Click
''' writes the trimmed values back to Main.SI, calls SaveData and closes the window.
''' </summary>
Public Class FrPartners
    Inherits bsFormEdit

    ''' <summary>
    ''' Creates a new instance of the window
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormNew()
    End Sub

#Region " Controls for Open/Save file "

    Private Sub FormNew()
        Main.WaitDelete()

        ' Parts init
        Me.Text = "Partners Options"
        ' A blank or whitespace-only stored path is replaced in Main.SI itself with EXPPARTNER.TXT
        ' under Main.TempPath, before it is shown in the text box.
        If Main.SI.PartFile.Trim() = "" Then Main.SI.PartFile = Main.TempPath & "EXPPARTNER.TXT"
        Main.FillTxText(TxPartFile, Main.SI.PartFile, 150)
        Main.FillTxText(TxPartProg, Main.SI.PartProg, 150)
        Main.FillTxText(TxPartArg, Main.SI.PartArg, 150)
        ChIsPart.Checked = Main.SI.IsPart
        ' This is set only after the controls are filled, so checkbox clicks are ignored until
        ' then.
        IsLoaded = True

        ' Called once here so the program and argument fields start in the state that matches the
        ' stored flag.
        SetControls()
    End Sub

    Private Sub FormShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default
        TxPartFile.Focus()

    End Sub

    ''' <summary>
    ''' Set controls per part enable
    ''' </summary>
    Private Sub SetControls()

        ' Parts controls
        If ChIsPart.Checked Then
            TxPartProg.Enabled = True
            BtGetPartProg.Enabled = True
            TxPartArg.Enabled = True

        Else
            TxPartProg.Enabled = False
            BtGetPartProg.Enabled = False
            TxPartArg.Enabled = False
        End If

    End Sub

    Private Sub BtGetPartFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtGetPartFile.Click
        Dim OpenDialog As New OpenFileDialog
        ' Parts ShowOpenFileDialog
        OpenDialog.ShowHelp = False
        OpenDialog.FileName = TxPartFile.Text.Trim()
        OpenDialog.Title = "Select Export File"
        ' The existence check is turned off so the user can name an export file that has not been
        ' created yet.
        OpenDialog.CheckFileExists = False
        OpenDialog.Filter = "TXT Data (*.TXT)|*.TXT|All files(*.*)|*.*"

        If OpenDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TxPartFile.Text = OpenDialog.FileName.Trim()
        End If
    End Sub

    Private Sub BtGetPartProg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtGetPartProg.Click
        Dim OpenDialog As New OpenFileDialog
        ' Parts ShowOpenFileDialog
        OpenDialog.ShowHelp = False
        OpenDialog.FileName = TxPartProg.Text.Trim()
        OpenDialog.Title = "Select EXE File"
        OpenDialog.Filter = "EXE File (*.EXE)|*.EXE|All files(*.*)|*.*"

        If OpenDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TxPartProg.Text = OpenDialog.FileName.Trim()
        End If
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' Parts save config
        Main.SI.PartFile = TxPartFile.Text.Trim()
        Main.SI.PartProg = TxPartProg.Text.Trim()
        Main.SI.PartArg = TxPartArg.Text.Trim()
        Main.SI.IsPart = ChIsPart.Checked

        ' SaveData runs only after all four fields are copied, so the saved settings match the
        ' whole form.
        Main.SI.SaveData()

        Close()
    End Sub

    Private Sub ChIsPart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsPart.Click
        If IsLoaded = False Then Exit Sub

        SetControls()
    End Sub
#End Region

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed

    End Sub

End Class
