' Lets the user add or edit one patient note. The constructor receives the note row and patient
' id, and FormNew then sets the title and size and calls LoadData. LoadData fills the
' date-of-service list from the patient's claims and fills the note text: from a template file for
' a new note, or from stored text lines otherwise. Save and Print both copy the selected claim and
' the text boxes back into the note. Save then writes the row and its text lines and refreshes the
' notes view, while Print sends only this note to a report.
Imports ExtAPI

Public Class FrNoteEdit : Inherits bsFormRf

    Private IsGridFilled As Boolean
    Private IdPatient As Integer
    Private Note As arNotes.drNote
    ''' <summary>
    ''' Holds the patient's claims ordered by DOS. Combo item i maps to row i - 1 because item 0 is
    ''' "No Date".
    ''' </summary>
    Private dvClaims As DataView

#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub
    Public Sub New(ByVal oNote As arNotes.drNote, ByVal nIdPatient As Integer)
        MyBase.New()

        ' These are set before FormNew because its title choice and LoadData both read them.
        Note = oNote
        IdPatient = nIdPatient
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

#End Region

    Private Sub FormNew()
        Me.SuspendLayout()
        Me.Cursor = Cursors.Default
        Me.Left += Main.GetRandPos()
        Me.Top += Main.GetRandPos()

        Me.SetSize(600, 540, 583, 375)

        ' An Id of 0 marks a note that has never been saved.
        If Note.Id = 0 Then
            Me.Text = "Add New Note"
        Else
            Me.Text = "Edit Note"
        End If

        LoadData()

        SetControls()

        RePos()

        Main.WaitDelete()
        Me.ResumeLayout(False)

    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default

        TxNote.Focus()
    End Sub
    Private Sub SetControls()

        ' Save is enabled only when the ENPATIENT right allows editing.
        BtSave.Enabled = Main.SC.GetRight("ENPATIENT").CanEdit

    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private Sub BtSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' Any selection passes, including item 0, "No Date".
        If CmDOS.SelectedIndex < 0 Then CmDOS.Focus() : Exit Sub
        If Me.SaveData() Then
            Me.Close()
        End If
    End Sub

    Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click

        ' Item 0 means no claim, so IdClaim becomes 0 and DOS takes the fixed date in the code.
        ' For example, item 2 reads row 1 of dvClaims.
        If CmDOS.SelectedIndex > 0 Then
            Note.DOS = CDate(dvClaims(CmDOS.SelectedIndex - 1)("DOS"))
            Note.IdClaim = CInt(dvClaims(CmDOS.SelectedIndex - 1)("ID"))
        Else
            Note.DOS = New DateTime(1899, 12, 30)
            Note.IdClaim = 0
        End If
        Note.IdPatient = IdPatient

        ' Nothing is saved here, so the printed note reflects any unsaved edits in the boxes.
        Note.Code = TxType.Text.Trim
        Note.Note = TxNote.Text.Trim
        Note.TextLines = TxPreview.Text

        Dim oParams As New RptPatNotes.RptParams()
        oParams.IdPatient = IdPatient
        oParams.PatFullName = Note.PatFullName

        ' The report gets a new collection that holds only this note.
        oParams.Notes = New arNotes()
        oParams.Notes.AddNote(Note)

        Dim oRpt As New RptPatNotes(oParams)
        oRpt.RunReport()
    End Sub

    Private Sub BtAutoComplete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAutoComplete.Click
        Dim oFrAC As New FrAutoCompletes
        ' Only an OK result inserts the chosen entry, and the dialog is disposed either way.
        If Main.RF.RunModal(oFrAC) = DialogResult.OK Then
            Dim drAComplete As arAutoCompletes.drAutoComplete = oFrAC.RetAutoCompl
            TxPreview.InsertAutoComplete(drAComplete)
        End If
        oFrAC.Dispose()
        oFrAC = Nothing
    End Sub

    Private Function LoadData() As Boolean
        CmDOS.Items.Clear()
        CmDOS.Items.Add("No Date")
        CmDOS.DropDownStyle = ComboBoxStyle.DropDownList

        dvClaims = Main.DM.GetData("select ID,DOS from CLAIMS where IDPATIENT=" & IdPatient.ToString() & " order by DOS")

        ' This stays 0 ("No Date") unless a claim ID equals the note's IdClaim. For example, a
        ' match at row 2 selects item 3.
        Dim SelectedIndex As Integer = 0
        For i As Integer = 0 To dvClaims.Count - 1
            Dim drvClaim As DataRowView = dvClaims(i)
            CmDOS.Items.Add(drvClaim("DOS"))
            If Note.IdClaim = CInt(drvClaim("ID")) Then SelectedIndex = i + 1
        Next
        CmDOS.SelectedIndex = SelectedIndex

        TxNote.Text = Note.Note
        ' This limits typing only, because text assigned in code, as on the line above, is not cut
        ' to MaxLength.
        TxNote.MaxLength = 50
        If Note.Id <> 0 Then TxType.Text = Note.Code

        TxPreview.MaxLength = 999999

        Dim LsFileName As String = Main.US.LsPathFileWordTemplates & Note.FileName.Trim

        ' A new note starts from a template in the user's template folder, while a stored note
        ' loads its text lines by Id.
        If Note.IsNew Then
            If Not Main.IsFileExist(LsFileName) Then
                ' When the template is missing, a message is shown and the preview stays empty.
                ' IsLoaded is still set, and the method returns True.
                MsgBox(Main.CS_NOTFOUND & LsFileName, MsgBoxStyle.Exclamation, Main.C_ZENTEVEL)
                IsLoaded = True
                Return True
            End If

            Dim MyFile As New FileTxt(Main.US.LsPathFileWordTemplates, Note.FileName.Trim)
            If MyFile.ReadFile() = True Then
                TxPreview.Text = MyFile.TextLines
                ' The template's own code fills Type only for a note that has never been saved.
                If Note.Id = 0 Then TxType.Text = MyFile.FileNote
            End If
            MyFile.Dispose()
            MyFile = Nothing
        Else
            Note.TextLines = Main.DM.GetTextLines(Note.Id)
            TxPreview.Text = Note.TextLines
        End If

        Return True

    End Function

    Private Function SaveData() As Boolean

        If CmDOS.SelectedIndex > 0 Then
            Note.DOS = dvClaims(CmDOS.SelectedIndex - 1)("DOS")
            Note.IdClaim = dvClaims(CmDOS.SelectedIndex - 1)("ID")
        Else
            Note.DOS = New DateTime(1899, 12, 30)
            Note.IdClaim = 0
        End If

        Note.IdPatient = IdPatient

        Note.Code = TxType.Text.Trim
        Note.Note = TxNote.Text.Trim

        ' The normalised folder path is written back to the user settings before it is copied into
        ' the note.
        Main.US.LsPathFileWordTemplates = Main.CheckFolderPath(Main.US.LsPathFileWordTemplates)

        Note.FilePath = Main.US.LsPathFileWordTemplates
        Note.TextLines = TxPreview.Text
        ' The row is saved before its text lines, which are stored under Note.Id.
        Main.DM.Notes.SaveRow(Note)
        Main.DM.SaveTextLines(Note.Id, Note.TextLines)
        Main.RF.RefreshData(Main.RF.C_Notes)

        ' The method always returns True, so BtSave always closes the form after saving.
        Return True

    End Function

#Region " Form Bouding "
    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub


    Public Overrides Sub RePos()
        Me.SuspendLayout()

        ' All buttons share one row 3 px above the bottom edge. Print and AutoComplete are placed
        ' from the left, and Close and Save from the right, 5 px apart.
        Dim BtY As Integer = Me.ClientSize.Height - BtClose.Height - 3
        Dim BtStep As Integer = 5
        Me.BtPrint.Left = BtStep
        Me.BtPrint.Top = BtY

        BtStep = BtStep + Me.BtPrint.Width + 5
        Me.BtAutoComplete.Left = BtStep
        Me.BtAutoComplete.Top = BtY

        BtClose.Left = Me.ClientSize.Width - BtClose.Width - 5
        BtClose.Top = BtY
        BtSave.Left = BtClose.Left - BtClose.Width - 5
        BtSave.Top = BtY

        Bx2.Left = 5
        Bx2.Top = 5
        Bx2.Width = Me.ClientSize.Width - 10
        Bx2.Height = Me.ClientSize.Height - BtClose.Height - 11

        TxPreview.Left = 15
        ' The preview grows with the form while keeping 155 px of height and 30 px of width for
        ' the other controls.
        TxPreview.Height = Me.ClientSize.Height - 155
        TxPreview.Width = Me.ClientSize.Width - 30

        Me.ResumeLayout(False)

    End Sub

    Public Overrides Sub ReLoadData()
        ' LoadData clears and refills the combo and reloads the text, so any unsaved edits are
        ' lost.
        LoadData()
    End Sub

#End Region

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        If Note IsNot Nothing Then Note = Nothing

        Main.RF.Close(Me)
    End Sub

End Class
