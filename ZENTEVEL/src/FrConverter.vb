''' <summary>
''' Import window: picks the format, input files and provider, then runs ZENTEVELConvert.
''' </summary>
Public Class FrConverter
    Inherits bsFormRf

    Public IdProvider As Integer

    ''' <summary>
    ''' Trimmed copies of the two path text boxes, taken when Import is clicked.
    ''' </summary>
    Private FilePatients, FileInsurance As String

    Public Convert As ZENTEVELConvert

    ''' <summary>
    ''' Becomes true only at the end of FormNew; until then the two radio click handlers do nothing.
    ''' </summary>
    Dim IsLoaded As Boolean
    Dim IsImportInsurance As Boolean = False
    Dim IsImportPatients As Boolean = False


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.FormNew()

    End Sub


    ''' <summary>
    ''' Puts the form in a blank starting state: the provider list is reloaded, both import boxes
    ''' are unticked and both paths cleared. SetControls then disables both path boxes and browse
    ''' buttons, because neither box is ticked.
    ''' </summary>
    Private Sub FormNew()
        Main.WaitDelete()
        Me.CmbProviders.ReloadData()
        Me.ChIsImportInsurs.Checked = False
        Me.ChIsImportPatients.Checked = False
        Me.TxFileInsurs.Text = ""
        Me.TxFilePatients.Text = ""

        Me.SetControls()
        Me.IsLoaded = True
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Opens a file picker that starts on the current patients path. The filter follows the chosen
    ''' format: CSV offers CSV and DAT files, and XML offers XML files. If neither radio is checked,
    ''' the dialog keeps its default title and filter. Cancelling leaves the text box as it was.
    ''' </summary>
    Private Sub BtGetFilePatients_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtGetFilePatients.Click
        Dim lc As New OpenFileDialog

        lc.ShowHelp = False
        lc.FileName = Me.TxFilePatients.Text

        If Me.RbCSV.Checked Then
            lc.Title = "Select CSV file"
            lc.Filter = "CSV Data (*.CSV)|*.CSV|DAT Data (*.DAT)|*.DAT|All files(*.*)|*.*"
        End If

        If Me.RbXML.Checked Then
            lc.Title = "Select XML file"
            lc.Filter = "XML Data (*.XML)|*.XML|All files(*.*)|*.*"
        End If

        If lc.ShowDialog() = DialogResult.OK Then
            Me.TxFilePatients.Text = lc.FileName
        End If
    End Sub


    ''' <summary>
    ''' Works like the patients picker, but reads from and writes to the insurance path box.
    ''' </summary>
    Private Sub BtGetFileInsurance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtGetFileInsurs.Click
        Dim lc As New OpenFileDialog

        lc.ShowHelp = False
        lc.FileName = Me.TxFileInsurs.Text

        If Me.RbCSV.Checked Then
            lc.Title = "Select CSV file"
            lc.Filter = "CSV Data (*.CSV)|*.CSV|DAT Data (*.DAT)|*.DAT|All files(*.*)|*.*"
        End If

        If Me.RbXML.Checked Then
            lc.Title = "Select XML file"
            lc.Filter = "XML Data (*.XML)|*.XML|All files(*.*)|*.*"
        End If

        If lc.ShowDialog() = DialogResult.OK Then
            Me.TxFileInsurs.Text = lc.FileName
        End If
    End Sub


    ''' <summary>
    ''' Takes a snapshot of the inputs and checks for blank paths. It then checks that each ticked
    ''' file exists for the chosen format, and finally builds a converter and runs it. Every exit
    ''' after the wait cursor is set puts the default cursor back first.
    ''' </summary>
    Private Sub BtImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtImport.Click
        Dim vRet As Boolean

        Me.FileInsurance = Me.TxFileInsurs.Text.Trim
        Me.FilePatients = Me.TxFilePatients.Text.Trim
        Me.IdProvider = Me.CmbProviders.Value

        ' CheckData runs before the wait cursor is set, so a blank path needs no cursor reset.
        If Not Me.CheckData() Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' XML
        If Me.RbXML.Checked Then
            If Me.ChIsImportInsurs.Checked Then
                If Not IO.File.Exists(Me.TxFileInsurs.Text) Then
                    Me.Cursor = Cursors.Default
                    MsgBox("File " & Me.TxFileInsurs.Text & " not found, please select input file!", MsgBoxStyle.Critical, Main.C_CON)
                    Me.TxFileInsurs.Focus()
                    Exit Sub
                End If
            End If

            If Me.ChIsImportPatients.Checked Then
                If Not IO.File.Exists(Me.TxFilePatients.Text) Then
                    Me.Cursor = Cursors.Default
                    MsgBox("File " & Me.TxFilePatients.Text & " not found, please select input file!", MsgBoxStyle.Critical, Main.C_CON)
                    Me.TxFilePatients.Focus()
                    Exit Sub
                End If

                ' Only on the XML patients path: if Main.SI says ISPAN2 is off, the SYSINFO row is
                ' updated and Main.SI reloaded, so the in-memory settings match the table before
                ' converting.
                If Not Main.SI.IsPAN2 Then
                    Main.DM.Execute("UPDATE SYSINFO SET ISPAN2=.T.")
                    Main.SI.LoadData()
                End If

                ' WaitShow is called only on the XML patients path; this method has no matching
                ' call to close it.
                Main.WaitShow()
            End If


            ' CSV
        ElseIf Me.RbCSV.Checked Then
            If Me.ChIsImportInsurs.Checked Then
                If Not IO.File.Exists(Me.TxFileInsurs.Text) Then
                    Me.Cursor = Cursors.Default
                    MsgBox("File " & Me.TxFileInsurs.Text & " not found, please select input folder with INSURANCES.CSV file!", MsgBoxStyle.Critical, Main.C_CON)
                    Me.TxFileInsurs.Focus()
                    Exit Sub
                End If
            End If

            If Me.ChIsImportPatients.Checked Then
                If Not IO.File.Exists(Me.TxFilePatients.Text) Then
                    Me.Cursor = Cursors.Default
                    MsgBox("File " & Me.TxFilePatients.Text & " not found, please select input folder with PATIENTS.CSV file!", MsgBoxStyle.Critical, Main.C_CON)
                    Me.TxFilePatients.Focus()
                    Exit Sub
                End If
            End If
        Else
            ' Neither format radio is checked, so a message is shown by key and the import stops.
            Main.ms("Er345")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If


        ' A new converter is built for each import and is given this form. Its two flags copy the
        ' checkbox states.
        Me.Convert = New ZENTEVELConvert(Me)
        Me.Convert.IsConvertInsurances = Me.ChIsImportInsurs.Checked
        Me.Convert.IsConvertPatients = Me.ChIsImportPatients.Checked

        vRet = Me.Convert.Run()

        ' Success and failure both clear Convert and restore the cursor. A failed Run only leaves
        ' earlier and shows no message here.
        If Not vRet Then
            Me.Cursor = Cursors.Default
            Me.Convert = Nothing
            Exit Sub
        End If

        Me.Convert = Nothing

        Me.Cursor = Cursors.Default

    End Sub


    Private Sub ChIsImportInsurs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsImportInsurs.CheckedChanged
        Me.SetControls()
    End Sub


    Private Sub ChIsImportPatients_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChIsImportPatients.CheckedChanged
        Me.SetControls()
    End Sub


    ''' <summary>
    ''' Sets both radios by hand so exactly one stays checked. Clicks are ignored until FormNew has
    ''' finished.
    ''' </summary>
    Private Sub RbXML_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbXML.Click
        If Me.IsLoaded Then
            Me.RbXML.Checked = True
            Me.RbCSV.Checked = False
            Me.SetControls()
        End If
    End Sub


    Private Sub RbCSV_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbCSV.Click
        If Me.IsLoaded Then
            Me.RbCSV.Checked = True
            Me.RbXML.Checked = False
            Me.SetControls()
        End If
    End Sub


    ''' <summary>
    ''' Maximum is set before Value because a WinForms ProgressBar throws when Value is above
    ''' Maximum. For example, with an old Maximum of 100, a call with value 150 and max 200 would
    ''' fail if Value were set first. Value must also not be below the bar's Minimum.
    ''' </summary>
    Public Sub ProgBarRefresh(ByVal value As Integer, ByVal max As Integer)
        Me.ProgressBar.Maximum = max
        Me.ProgressBar.Value = value
    End Sub


    ''' <summary>
    ''' Each path box and its browse button are enabled only while the matching import box is
    ''' ticked. The radio that is not selected is taken out of the tab order.
    ''' </summary>
    Private Sub SetControls()

        If Me.RbXML.Checked Then
            Me.RbCSV.TabStop = False
        End If

        If Me.RbCSV.Checked Then
            Me.RbXML.TabStop = False
        End If

        If Me.ChIsImportInsurs.Checked Then
            Me.TxFileInsurs.Enabled = True
            Me.BtGetFileInsurs.Enabled = True
        Else
            Me.TxFileInsurs.Enabled = False
            Me.BtGetFileInsurs.Enabled = False
        End If

        If Me.ChIsImportPatients.Checked Then
            Me.TxFilePatients.Enabled = True
            Me.BtGetFilePatients.Enabled = True
        Else
            Me.TxFilePatients.Enabled = False
            Me.BtGetFilePatients.Enabled = False
        End If


    End Sub


    ''' <summary>
    ''' Only ticked sets need a path. A blank or whitespace-only path moves focus to its box and
    ''' returns False, with no message. If both boxes are unticked, it returns True and the import
    ''' goes ahead with both converter flags false.
    ''' </summary>
    Private Function CheckData() As Boolean

        If Me.ChIsImportInsurs.Checked Then
            If Me.TxFileInsurs.Text.Trim = "" Then
                Me.TxFileInsurs.Focus()
                Return False
            End If
        End If

        If Me.ChIsImportPatients.Checked Then
            If Me.TxFilePatients.Text.Trim = "" Then
                Me.TxFilePatients.Focus()
                Return False
            End If
        End If


        Return True

    End Function


End Class
