''' <summary>
''' Lets the user build a patient recall list and print it either as a phone list or as letters. On
''' load, LoadData restores the saved report parameters into the controls and runs a first search.
''' GridInit then binds the results to Grid1. BtFind_Click re-runs FindPatients whenever the user
''' changes the criteria. BtOkClick copies the ticked rows and the letter text back into Params
''' through SaveData, stores them, and hands Params to RptRecall to run. Params, dvPat and
''' IsGridFilled are the state that these steps share.
''' </summary>
Public Class FrRecall
    Inherits bsFormRf

    ''' <summary>
    ''' Report settings loaded from RP at startup; FindPatients and SaveData overwrite its fields
    ''' from the controls before each use.
    ''' </summary>
    Private Params As RptRecall.RptParams
    ''' <summary>
    ''' True only while Grid1 is bound to a fully prepared dvPat, so RePos does not resize columns
    ''' of a grid being rebuilt.
    ''' </summary>
    Private IsGridFilled As Boolean
    ''' <summary>
    ''' Current search result; every row gets a Boolean _SELECT column that the grid's checkbox
    ''' column edits and SaveData reads.
    ''' </summary>
    Private dvPat As DataView

#Region "Form Constructor and Destructor"

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

#End Region

#Region "Form Open and Close"

    Private Sub FormNew()
        Cursor = Cursors.WaitCursor
        SuspendLayout()

        'set form size
        Text = "Recall Report"
        SetSize(630, 580, 610, 423)

        'location form
        Left += GetRandPos()
        Top += GetRandPos()

        'call update
        If LoadData() Then
            GridInit()
        End If
        SetControls()
        RePos()
        WaitDelete()
        ResumeLayout(False)
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Column 1 is PAN, so focus starts on the first data column rather than on the checkbox
        ' column.
        If Grid1.CurrentRowIndex >= 0 Then Grid1.CurrentCell = New DataGridCell(Grid1.CurrentRowIndex, 1)
        WaitDelete()

        Cursor = Cursors.Default
        Grid1.Focus()
    End Sub

#End Region


#Region "Control handlers"

    Private Sub SetControls()
        ' Letter mode enables the logo and salutation inputs; phone-list mode disables them.
        If RbTelephoneList.Checked Then
            TxLogo.Enabled = False
            BtSelectLogo.Enabled = False
            TxDearText.Enabled = False
        End If
        If RbPrintLetter.Checked Then
            TxLogo.Enabled = True
            BtSelectLogo.Enabled = True
            TxDearText.Enabled = True
        End If
        ' Last-visit mode filters by a single month and year, while recall mode filters by a date
        ' range; only the active pair is enabled.
        If RbLastVisit.Checked Then
            CmMonthFrom.Enabled = True
            TxYearFrom.Enabled = True
            TxFrom.Enabled = False
            TxTo.Enabled = False
        Else
            CmMonthFrom.Enabled = False
            TxYearFrom.Enabled = False
            TxFrom.Enabled = True
            TxTo.Enabled = True
        End If
    End Sub


    Private Sub BtCancelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtOkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOk.Click
        ' At least one _SELECT box must be ticked before anything is saved or printed.
        If Not DM.IsSomeSelected(dvPat) Then
            MessageBox.Show("Please select Patient to print.", C_ZENTEVEL, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' The logo is checked only for letters and only when a path is given; choosing OK on the
        ' message still prints.
        If RbPrintLetter.Checked AndAlso TxLogo.Text.Trim <> "" AndAlso Not IsFileExist(TxLogo.Text.Trim) Then
            If MessageBox.Show("Logo file not found!", C_ZENTEVEL, MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
                Grid1.Focus()
                Exit Sub
            End If
        End If

        Cursor = Cursors.WaitCursor

        ' SaveData fills Params with the ticked patients and the wrapped letter text, so it must
        ' run before the report is built.
        SaveData()

        Dim Rpt As New RptRecall(Params)
        Rpt.RunReport()

        Cursor = Cursors.Default
    End Sub

    Private Sub BtFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtFind.Click
        IsGridFilled = False

        ' Last-visit mode needs no validation here; recall mode needs both dates, and focus moves
        ' to the first empty one.
        If RbLastVisit.Checked Then

        Else
            If TxFrom.Value = EMPTYDATE Then TxFrom.Focus() : Exit Sub
            If TxTo.Value = EMPTYDATE Then TxTo.Focus() : Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        FindPatients()

        ' FindPatients replaces dvPat, so the table style mapping, sort and bindings have to be
        ' applied again to the new view.
        Grid1.TableStyles(0).MappingName = dvPat.Table.TableName
        dvPat.Sort = "[LASTNAME]"
        dvPat.AllowNew = False
        dvPat.AllowDelete = False
        Grid1.DataSource = dvPat
        Grid1.SelectRow(0)
        Grid1.Refresh()

        IsGridFilled = True

        Cursor = Cursors.Default

    End Sub

    Private Sub BtCheckAllClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCheckAll.Click
        Grid1.CheckAll()
    End Sub

    Private Sub BtViewPatient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtViewPatient.Click
        ViewPatient()
        If IsLoaded AndAlso Grid1.CurrentRowIndex > -1 Then
            Dim ID As Integer = CInt(Grid1(Grid1.CurrentRowIndex, 0))
            If ID > 0 Then
                Dim Fr As New FrPatientEdit(C_EDIT, ID)
                RF.Run(Fr)
            End If
        End If
    End Sub

    Private Sub RbPrintLetter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbPrintLetter.Click
        If IsLoaded Then
            RbPrintLetter.Checked = True
            RbTelephoneList.Checked = False
        End If
        SetControls()
    End Sub

    Private Sub RbTelephoneList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbTelephoneList.Click
        If IsLoaded Then
            ' This handler refreshes the controls only once loading has finished.
            If IsLoaded Then
                RbPrintLetter.Checked = False
                RbTelephoneList.Checked = True
            End If
            SetControls()
        End If

    End Sub


    Private Sub BtSelectLogo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSelectLogo.Click
        Dim OpenFileDialog1 As New OpenFileDialog

        OpenFileDialog1.AddExtension = True
        ' Both checks are off, so a typed path is accepted even if the file or folder does not
        ' exist; BtOkClick warns later.
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.CheckPathExists = False
        OpenFileDialog1.Filter = "Image JPEG (*.JPG)|*.JPG|Image PNG (*.PNG)|*.PNG|Image BMP (*.BMP)|*.BMP|All files (*.*)|*.*"

        ' Path.GetFileName and GetDirectoryName throw on paths with invalid characters, so the
        ' dialog then starts with empty values.
        Try
            OpenFileDialog1.FileName = System.IO.Path.GetFileName(TxLogo.Text.Trim)
        Catch
            OpenFileDialog1.FileName = ""
        End Try
        Try
            OpenFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(TxLogo.Text.Trim)
        Catch
            OpenFileDialog1.InitialDirectory = ""
        End Try

        OpenFileDialog1.Title = "Select file"
        Dim DRes As DialogResult = OpenFileDialog1.ShowDialog

        If DRes = DialogResult.OK Then
            TxLogo.Text = OpenFileDialog1.FileName
        End If

    End Sub

    Private Sub Grid1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
        If Grid1.CurrentRowIndex = -1 Then Exit Sub
        Cursor = Cursors.WaitCursor
        ViewPatient()

        Cursor = Cursors.Default
    End Sub

    Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
        ' Enter, which is character 13, opens the current patient just as a double-click does.
        If e.KeyChar = Chr(13) Then
            ViewPatient()
        End If

    End Sub

    Private Sub RbRecall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbRecall.Click
        ' The two search-mode buttons are kept mutually exclusive by hand, and then SetControls
        ' updates which inputs are enabled.
        RbRecall.Checked = True
        RbLastVisit.Checked = False
        SetControls()
    End Sub

    Private Sub RbLastVisit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbLastVisit.Click
        RbLastVisit.Checked = True
        RbRecall.Checked = False
        SetControls()
    End Sub

#End Region

#Region "Load and Save"

    Private Function LoadData() As Boolean
        ' IsLoaded stays False while the controls are filled, so the radio-button handlers skip
        ' their work during loading.
        IsLoaded = False

        Params = RP.LoadRptRecallParams

        FillCmMonths(CmMonthFrom)
        ' FromMonth is stored as 1 to 12 and the combo index is 0 to 11, so month 1 maps to index
        ' 0.
        CmMonthFrom.SelectedIndex = Params.FromMonth - 1
        TxYearFrom.Value = Params.FromYear

        If Params.IsPhoneList Then
            RbTelephoneList.Checked = True
            RbPrintLetter.Checked = False
        Else
            RbTelephoneList.Checked = False
            RbPrintLetter.Checked = True
        End If

        TxLogo.Text = Params.Logo
        TxDearText.Text = Params.ParText.TextLines

        ' Every time the form opens, it starts in last-visit mode with empty recall dates,
        ' whatever mode was used before.
        RbLastVisit.Checked = True
        RbRecall.Checked = False
        TxFrom.Value = EMPTYDATE
        TxTo.Value = EMPTYDATE
        FindPatients()

        IsLoaded = True
        ' Always returns True.
        Return True
    End Function

    Private Sub FindPatients()
        Dim LV As Date
        Dim AmonthFrom, LVmonth As Integer
        Dim Row As DataRow

        'текущие поля
        Params.FromMonth = CmMonthFrom.SelectedIndex + 1
        Params.FromYear = Decimal.ToInt32(TxYearFrom.Value)
        Params.IsLastVisit = RbLastVisit.Checked
        Params.IsRecall = RbRecall.Checked
        Params.RecallFrom = TxFrom.Value
        Params.RecallTo = TxTo.Value

        ' Months are counted as year*12+month so that one integer comparison matches year and
        ' month together; for example, year 10, month 3 gives 123.
        AmonthFrom = Params.FromYear * 12 + Params.FromMonth

        ' The grid is detached before the old table is cleared and disposed, so it never shows a
        ' table that is being emptied.
        Grid1.DataSource = Nothing
        If dvPat IsNot Nothing Then
            dvPat.Table.Clear()
            dvPat.Dispose()
            dvPat = Nothing
        End If

        If Params.IsLastVisit Then
            ' An inner join on CLAIMS keeps only patients with at least one claim. GROUP BY 1 to 8
            ' groups on the first eight selected columns, so max(DOS) is each patient's latest
            ' visit. Phone fields that hold only the empty input mask are replaced by 24 spaces.
            ' The text from SC.GetUserFilterIn completes the condition on IDPHYSPROV.
            dvPat = DM.GetData("SELECT CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.PAN, PATIENT1._DOB, PATIENT1._PROVIDER," & _
                 "iif(alltrim(PATIENT2.HOMEPHONE)='(   )    -',space(24),PATIENT2.HOMEPHONE) as HOMEPHONE, " & _
                 "iif(alltrim(PATIENT2.WORKPHONE)='(   )    -     ext', space(24),PATIENT2.WORKPHONE) as WORKPHONE, " & _
                 "max(DOS) as MAXDOS FROM CLAIMS " & _
                 "JOIN PATIENT1 ON CLAIMS.IDPATIENT=PATIENT1.ID " & _
                 "JOIN PATIENT2 ON CLAIMS.IDPATIENT=PATIENT2.ID" & _
                 " where PATIENT2.IDPHYSPROV" & SC.GetUserFilterIn & " GROUP BY 1,2,3,4,5,6,7,8")

            Dim Row1 As DataRowView
            ' Rows are deleted from the end backwards, so the indexes of rows not yet visited stay
            ' valid. A row is kept only if its latest visit falls in exactly the chosen month, not
            ' in that month or earlier.
            For i As Integer = dvPat.Count - 1 To 0 Step -1
                Row1 = dvPat(i)
                LV = CDate(Row1("MAXDOS"))
                LVmonth = LV.Year * 12 + LV.Month
                If LVmonth <> AmonthFrom Then Row1.Delete()
            Next
            ' AcceptChanges removes the rows marked as deleted, so the count and later loops see
            ' only the matches.
            dvPat.Table.AcceptChanges()
        Else
            ' Recall mode filters on PATDEF.RECALL within the inclusive date range. The LEFT OUTER
            ' JOIN to CLAIMS keeps patients with no visits, whose MAXDOS is then null.
            dvPat = DM.GetData("SELECT PATIENT1.ID as IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.PAN, PATIENT1._DOB, PATIENT1._PROVIDER," & _
                    "iif(alltrim(PATIENT2.HOMEPHONE)='(   )    -',space(24),PATIENT2.HOMEPHONE) as HOMEPHONE, " & _
                    "iif(alltrim(PATIENT2.WORKPHONE)='(   )    -     ext', space(24),PATIENT2.WORKPHONE) as WORKPHONE, " & _
                    "max(CLAIMS.DOS) as MAXDOS FROM PATIENT1 " & _
                    "JOIN PATIENT2 ON PATIENT1.ID=PATIENT2.ID LEFT OUTER JOIN CLAIMS ON CLAIMS.IDPATIENT=PATIENT1.ID " & _
                    "JOIN PATDEF ON PATIENT1.ID=PATDEF.ID" & _
                    " where PATIENT2.IDPHYSPROV" & SC.GetUserFilterIn & _
                    " and PATDEF.RECALL between " & DtoC(Params.RecallFrom) & " and " & DtoC(Params.RecallTo) & _
                    " GROUP BY 1,2,3,4,5,6,7,8")
        End If

        'пользовательские поля
        dvPat.Table.Columns.Add("_SELECT", GetType(System.Boolean))
        For Each Row In dvPat.Table.Rows
            Row("_SELECT") = False

            ' A null MAXDOS becomes the default Date, so SaveData's CDate always has a date to
            ' convert.
            If TypeOf Row("MAXDOS") Is System.DBNull Then
                Row("MAXDOS") = New Date
            End If

        Next

        TxPatients.Value = dvPat.Count
        Row = Nothing
    End Sub

    Private Sub GridInit()
        IsGridFilled = False
        Grid1.TableStyles(0).MappingName = dvPat.Table.TableName

        ' Column order matters: IDPATIENT ends up at index 9 with width 0, and ViewPatient reads
        ' the patient ID from that index.
        Grid1.AddBoolColumn("_SELECT", "", 20, False)
        Grid1.AddTextColumn("PAN", "PAN", 55)
        Grid1.AddTextColumn("LASTNAME", "Last Name", 50, 1000)
        Grid1.AddTextColumn("FIRSTNAME", "First Name", 50, 1000)
        Grid1.AddTextColumn("_DOB", "Birthday", 65)
        Grid1.AddTextColumn("_PROVIDER", "Provider", 85)

        Grid1.AddTextColumn("HOMEPHONE", "Home Phone", 85)
        Grid1.AddTextColumn("WORKPHONE", "Work Phone", 85)
        Grid1.AddTextColumn("MAXDOS", "Last Visit", 65)
        Grid1.AddTextColumn("IDPATIENT", "", 0)

        Grid1.IsUseShiftSelectMode = True
        Grid1.IsUseSelectMode = True
        Grid1.ReadOnly = True

        dvPat.Sort = "[LASTNAME]"
        dvPat.AllowNew = False
        dvPat.AllowDelete = False

        Grid1.DataSource = dvPat
        Grid1.SelectRow(0)

        IsGridFilled = True
    End Sub


    Private Sub SaveData()
        Dim i, lenLines As Integer
        Dim Line As String


        ' Only ticked rows are sent, and each one carries its MAXDOS as LastVisit; for a patient
        ' with no claims, that is the default Date.
        Params.Patients.Clear()
        For i = 0 To dvPat.Count - 1
            If CBool(dvPat(i).Item("_SELECT")) Then
                Params.Patients.AddPatient(CInt(dvPat(i).Item("IDPATIENT")))
                Params.Patients.ItemLast.LastVisit = CDate(dvPat(i).Item("MAXDOS"))
            End If
        Next

        Params.FromMonth = CmMonthFrom.SelectedIndex + 1
        Params.FromYear = Decimal.ToInt32(TxYearFrom.Value)
        Params.IsPhoneList = RbTelephoneList.Checked
        Params.IsLetter = RbPrintLetter.Checked
        Params.Logo = TxLogo.Text.Trim
        ' The text is first stripped of carriage returns and trailing line breaks, then split into
        ' lines. Each line is wrapped twice, once for each stored text format.
        TxDearText.Text = RemoverChr13(TxDearText.Text.TrimEnd())
        TxDearText.Text = TrimLastEnters(TxDearText.Text)
        lenLines = GetLinesCount(TxDearText.Text)
        Params.ParText.TextLines = ""
        Params.ParText.TextLinesWord = ""

        For i = 0 To lenLines - 1
            Line = GetLine(TxDearText.Text, i)
            AddString(Line)
            AddStringWord(Line)
        Next i

        RP.SaveRptRecallParams(Params)
        ' The box now shows the stored Arial-wrapped text, with the line breaks that AddString
        ' inserted.
        TxDearText.Text = Params.ParText.TextLines

    End Sub

    ''' <summary>
    ''' Builds TextLines by wrapping Str1 for Arial 10 at width 740. GetStringForPrint's result is
    ''' treated as a leading piece of Str1 and given its own line, and the loop continues on the
    ''' remaining characters. An empty input line adds a lone vbLf, which keeps blank lines between
    ''' paragraphs.
    ''' </summary>
    Private Sub AddString(ByVal Str1 As String)
        If Str1.Length = 0 Then
            Params.ParText.TextLines = Params.ParText.TextLines & vbLf
            Exit Sub
        End If

        Dim lenStr1 As Integer = Str1.Length
        Dim Line1 As String = Str1

        Do While Str1.Length > 0
            Line1 = GetStringForPrint(Str1, FN.FnArial10, 740, True)
            If Params.ParText.TextLines.Length = 0 Then
                Params.ParText.TextLines = Line1 & vbLf
            Else
                Params.ParText.TextLines = Params.ParText.TextLines & Line1 & vbLf
            End If

            If Line1.Length = Str1.Length Then
                Str1 = ""
            Else
                Str1 = Str1.Substring(Line1.Length, Str1.Length - Line1.Length)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Same wrapping as AddString, but into TextLinesWord, using Times New Roman 12 at width 640.
    ''' This gives a second line layout of the same text.
    ''' </summary>
    Private Sub AddStringWord(ByVal Str1 As String)
        If Str1.Length = 0 Then
            Params.ParText.TextLinesWord = Params.ParText.TextLinesWord & vbLf
            Exit Sub
        End If

        Dim lenStr1 As Integer = Str1.Length
        Dim Line1 As String = Str1

        Do While Str1.Length > 0
            Line1 = GetStringForPrint(Str1, FN.FnTimesNewRoman12, 640, True)
            If Params.ParText.TextLinesWord.Length = 0 Then
                Params.ParText.TextLinesWord = Line1 & vbLf
            Else
                Params.ParText.TextLinesWord = Params.ParText.TextLinesWord & Line1 & vbLf
            End If

            If Line1.Length = Str1.Length Then
                Str1 = ""
            Else
                Str1 = Str1.Substring(Line1.Length)
            End If
        Loop
    End Sub

#End Region

#Region "Position components"

    Private Sub FormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        SuspendLayout()

        Dim i As Integer
        Dim w As Integer
        Dim hButtOk As Integer

        ' Both buttons sit 3 pixels above the bottom edge. For example, a client height of 400
        ' with a 23-pixel Cancel button gives a Top of 374.
        hButtOk = ClientSize.Height - BtCancel.Height - 3
        w = 5

        'buttom buttons
        BtOk.Left = ClientSize.Width - BtCancel.Width - BtOk.Width - 10
        BtOk.Top = hButtOk
        BtCancel.Left = ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = hButtOk

        BtFind.Left = ClientSize.Width - BtFind.Width - 10

        Bx1.Width = ClientSize.Width - 10
        ' Bx1 takes the height that remains above the print options. With a client height of 540
        ' and Bx2 at 200, Bx1 is 280 and the grid is 180, which leaves room for the controls at
        ' the top of Bx1 and for the button row at its bottom.
        Bx1.Height = ClientSize.Height - 25 - Bx2.Height - 35
        Grid1.Left = 10
        Grid1.Width = ClientSize.Width - 20
        Grid1.Height = Bx1.Height - 75 - 25

        '"Check All" button
        BtCheckAll.Top = Bx1.Top + Bx1.Height - 30

        '"View Patient" button
        BtViewPatient.Top = Bx1.Top + Bx1.Height - 30

        'Patients total
        TxPatients.Top = Bx1.Top + Bx1.Height - 29
        TxPatients.Left = Width - TxPatients.Width - 21

        'Print Options
        i = Bx1.Top + Bx1.Height + 5
        LbPrintOptions.Top = i
        Bx2.Top = i + 5
        Bx2.Width = Me.Width - 17

        RbTelephoneList.Top = i + 15
        RbPrintLetter.Top = i + 35

        'Logo
        TxLogo.Top = i + 55
        TxLogo.Width = Me.Width - 150
        BtSelectLogo.Top = i + 55 - 2
        BtSelectLogo.Left = Me.Width - 45
        LbLogo.Top = i + 60 - 1
        LbBrowse.Top = i + 60 - 1

        'Dear
        LbDear.Top = i + 80
        TxDearText.Top = i + 100
        TxDearText.Width = Me.Width - 30
        If IsGridFilled Then Grid1.ResizeColumns()
        ResumeLayout(False)
    End Sub

    Private Sub ViewPatient()
        If IsLoaded AndAlso Grid1.CurrentRowIndex > -1 Then
            ' Index 9 is the hidden IDPATIENT column added last in GridInit, and an ID of 0 or
            ' less opens nothing.
            Dim ID As Integer = CInt(Grid1(Grid1.CurrentRowIndex, 9))
            If ID > 0 Then
                Dim Fr As New FrPatientEdit(C_EDIT, ID)
                RF.Run(Fr)
            End If
        End If
    End Sub

#End Region

End Class
