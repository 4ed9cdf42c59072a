Imports ZENTEVEL.bsMask

''' <summary>
''' The masked boxes every date, phone and amount field is built on: keys go through bsMask.
''' </summary>
Public Class ControlsTests

    Private Function TypeKeys(ByVal oMask As bsMask.bsMask, ByVal sKeys As String) As String
        Dim data As New bsMaskedTextData
        data.Text = oMask.GetEmptyValidString()
        For Each c As Char In sKeys
            oMask.ProcessKey(data, New bsMaskedKeyData(c, Keys.None), True)
        Next
        Return data.Text
    End Function

    <Fact>
    Public Sub DateMaskPlacesDigitsAroundTheDelimiters()
        Assert.Equal("12/25/2026", TypeKeys(New bsMask.bsMask("##/##/####"), "12252026"))
    End Sub

    <Fact>
    Public Sub MaskRefusesALetterInADigitSlot()
        Assert.Equal(TypeKeys(New bsMask.bsMask("##/##/####"), "12"), TypeKeys(New bsMask.bsMask("##/##/####"), "1x2"))
    End Sub

    <Fact>
    Public Sub TypedDelimiterJumpsToTheNextField()
        Dim oMask As New bsMask.bsMask("##/##/####")
        Dim data As New bsMaskedTextData
        data.Text = oMask.GetEmptyValidString()
        oMask.ProcessKey(data, New bsMaskedKeyData("1"c, Keys.None), True)
        oMask.ProcessKey(data, New bsMaskedKeyData("/"c, Keys.None), True)
        Assert.Equal(3, data.SelectionStart)
    End Sub

    ''' <summary>
    ''' The box in a shown window: Act works it, then the focus moves on to the next box as a Tab
    ''' moves it, and the window validates the box.
    ''' </summary>
    Private Sub WorkAndLeave(ByVal tx As Control, ByVal Act As Action)
        Using fr As New Form
            Dim txNext As New TextBox
            txNext.Top = 40
            fr.Controls.Add(tx)
            fr.Controls.Add(txNext)
            fr.Show()
            tx.Focus()
            Act()
            txNext.Focus()
            Application.DoEvents()
        End Using
    End Sub

    ' A date box on a system whose culture writes dates with dots (de-DE): the date is shown with
    ' slashes, and passing through the box keeps it.
    <Fact>
    Public Sub DateIsKeptUnderACultureWithAnotherSeparator()
        Dim oCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim tx As New bsDateTextBox
            tx.Value = #5/3/2006#
            Assert.Equal("05/03/2006", tx.Text)
            WorkAndLeave(tx, Sub()
                             End Sub)
            Assert.Equal(#5/3/2006#, tx.Value)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
    End Sub

    ' The claim's anaesthesia times load an empty time as 12/30/1899 (FrClaimEdit): passing through
    ' the box leaves it empty, it does not become today's midnight.
    <Fact>
    Public Sub EmptyTimeStaysEmptyWhenPassedThrough()
        Dim tx As New bsTimeTextBox
        tx.Value = #12/30/1899#
        WorkAndLeave(tx, Sub()
                         End Sub)
        Assert.Equal(#12/30/1899#, tx.Value)
    End Sub

    ' The payment screens clear their amount boxes (Value 0, then Text ""): an amount typed into
    ' such a box, here a negative one, is taken.
    <Fact>
    Public Sub AmountTypedIntoAClearedBoxIsTaken()
        Dim tx As New bsDecimalTextBox
        tx.Value = 0
        tx.Text = ""
        WorkAndLeave(tx, Sub()
                             Press(tx, Keys.OemMinus, "-")
                             Press(tx, Keys.D5, "5")
                         End Sub)
        Assert.Equal(-5D, tx.Value)
    End Sub

    ''' <summary>
    ''' A key typed into a box as mono's message loop hands it over: its key-down, its character
    ''' (if it has one) and its key-up, through the box's own WndProc.
    ''' </summary>
    Private Sub Press(ByVal tx As Control, ByVal nKey As Keys, Optional ByVal sChar As String = "")
        Dim WndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        WndProc.Invoke(tx, New Object() {Message.Create(tx.Handle, &H100, New IntPtr(nKey), IntPtr.Zero)})
        If sChar <> "" Then WndProc.Invoke(tx, New Object() {Message.Create(tx.Handle, &H102, New IntPtr(AscW(sChar)), IntPtr.Zero)})
        WndProc.Invoke(tx, New Object() {Message.Create(tx.Handle, &H101, New IntPtr(nKey), IntPtr.Zero)})
    End Sub

    ''' <summary>
    ''' A code box's list (vsCombo: a claim's procedure or diagnosis box) opened as the Down key in
    ''' the box opens it; its window.
    ''' </summary>
    Private Function OpenList(ByVal cm As vsCombo) As vsComboExtWindow
        Press(cm.TxCode, Keys.Down)
        Return CType(GetType(vsCombo).GetField("ExtWindow", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(cm), vsComboExtWindow)
    End Function

    ' A claim line's procedure box, its list holding fewer codes than its rows: End selects the
    ' last code.
    <Fact>
    Public Sub ProcedureListEndSelectsTheLastCode()
        ClaimsFixture.Init()
        Using fr As New Form
            Dim cm As New vsCmProcCode
            fr.Controls.Add(cm)
            fr.Show()
            Dim ext As vsComboExtWindow = OpenList(cm)
            GetType(vsComboExtWindow).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ext, New Object() {Keys.End})
            Assert.Equal(CType(cm.ArData(cm.ArData.Count - 1), AlRwUniData).Id, cm.Value)
            ext.Close()
        End Using
    End Sub

    ' A claim's diagnosis box, its list's find (Ctrl+F) given a word two diagnoses have: the first
    ' is selected, Next selects the second.
    <Fact>
    Public Sub DiagnosisListNextSelectsTheNextMatch()
        ClaimsFixture.Init()
        Dim Ids As New List(Of Integer)
        For Each sCode As String In {"Z98.1", "Z98.2"}
            Dim Diag As arDiagCodes.drDiagCode = DM.Diagnos.GetNewDiagCode()
            Diag.Code = sCode
            Diag.Name = "Nextfind " & sCode
            Diag.SCut = sCode.Replace(".", "")
            DM.Diagnos.SaveDiagCode(Diag)
            Ids.Add(Diag.Id)
        Next
        DM.Diagnos.IsLoaded = False
        DM.ReloadDiagnosis = True
        Using fr As New Form
            Dim cm As New vsCmDiagnos
            fr.Controls.Add(cm)
            fr.Show()
            Dim ext As vsComboExtWindow = OpenList(cm)
            Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            GetType(vsComboExtWindow).GetMethod("ProcessCmdKey", Flags).Invoke(ext, New Object() {New Message, Keys.Control Or Keys.F})
            CType(GetType(vsComboExtWindow).GetProperty("TxFind", Flags).GetValue(ext, Nothing), TextBox).Text = "Nextfind"
            Assert.Equal(Ids(0), cm.Value)
            CType(GetType(vsComboExtWindow).GetProperty("BtFindNext", Flags).GetValue(ext, Nothing), Button).PerformClick()
            Assert.Equal(Ids(1), cm.Value)
            ext.Close()
        End Using
    End Sub

    ' Enter in a claim's diagnosis box moves on once: the claim form's Enter handler (which a
    ' loaded push group skips once) runs once.
    <Fact>
    Public Sub EnterInACodeBoxIsTakenOnce()
        ClaimsFixture.Init()
        Using fr As New Form
            Dim cm As New vsCmDiagnos
            fr.Controls.Add(cm)
            fr.Controls.Add(New TextBox)
            fr.Show()
            Dim nEnter As Integer = 0
            AddHandler cm.KeyPressEnter, Sub() nEnter += 1
            cm.TxCode.Focus()
            Press(cm.TxCode, Keys.Enter, vbCr)
            Assert.Equal(1, nEnter)
        End Using
    End Sub

    ' The report preview's toolbar on a three-page report: page 2 typed into its page box lets
    ' First and Prev go back.
    <Fact>
    Public Sub PreviewPageTypedEnablesFirstAndPrev()
        StartFixture.Init()
        Using tb As New tbPreview
            tb.SetLastPage(3)
            Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            CType(GetType(tbPreview).GetProperty("TxCurPage", Flags).GetValue(tb, Nothing), NumericUpDown).Value = 2
            Assert.True(CType(GetType(tbPreview).GetProperty("BtFirst", Flags).GetValue(tb, Nothing), Control).Enabled)
            Assert.True(CType(GetType(tbPreview).GetProperty("BtPrev", Flags).GetValue(tb, Nothing), Control).Enabled)
        End Using
    End Sub

    ' The fee schedule's rate box (Set Up > Fee Schedules > Add, anaesthesia minutes on
    ' as Main sets them in demo mode), its amount selected: BackSpace, then "90.00" stores 90.00.
    <Fact>
    Public Sub RateTypedAfterABackspaceIsStored()
        StartFixture.Init()
        Assert.True(SC.Login("demo", "demo"))
        LC.EnbAnesMinutes = True
        Dim fr As New FrFeeEdit(0)
        Using oAnswer As New ModalAnswer(Sub(f)
                                             fr.CmInsurance.Value = C_ID_DEFAULT
                                             fr.TxName.Text = "Typed rate"
                                             fr.TxRate1.Focus()
                                             fr.TxRate1.SelectAll()
                                             Press(fr.TxRate1, Keys.Back, ChrW(8))
                                             For Each c As Char In "90.00"
                                                 Press(fr.TxRate1, If(c = "."c, Keys.OemPeriod, Keys.D0 + AscW(c) - AscW("0"c)), c)
                                             Next
                                             fr.BtSave.Focus()
                                             fr.BtSave.PerformClick()
                                         End Sub)
            fr.ShowDialog()
        End Using
        Assert.Equal(90D, CDec(DM.GetDataRow("select RATE1 from FEE where NAME='Typed rate'")("RATE1")))
    End Sub

    ' A list's text, date and number columns, one right-aligned, hidden and shown again: each
    ' shows its caption again.
    <Fact>
    Public Sub GridColumnShownAgainKeepsItsCaption()
        Using Grid As New bsDataGrid
            Grid.AddTextColumn("LASTNAME", "Last Name", 80)
            Grid.AddTextColumn("AMOUNT", "Amount", 60, 60, HorizontalAlignment.Right)
            Grid.AddDateColumn("DOS", "DoS", 65)
            Grid.AddIntegerColumn("UNITS", "Units", 40)
            For Each col As DataGridColumnStyle In Grid.TableStyles(0).GridColumnStyles
                Dim sCaption As String = col.HeaderText
                CType(col, bsDataGrid.iBsGridColumn).Visible = False
                CType(col, bsDataGrid.iBsGridColumn).Visible = True
                Assert.Equal(sCaption, col.HeaderText)
            Next
        End Using
    End Sub

    ' A list sorted on a name, one row without a name (null): typing "s" goes to Smith. The
    ' read-only reindex grid searches the same way.
    <Fact>
    Public Sub TypedLetterFindsItsRowPastANullName()
        Dim tb As New DataTable("NAMES")
        tb.Columns.Add("NAME", GetType(String))
        tb.Rows.Add(DBNull.Value)
        tb.Rows.Add("Jones")
        tb.Rows.Add("Smith")
        Dim Grid1 As New bsDataGrid
        Grid1.AddTextColumn("NAME", "Name", 80)
        Dim bi As New spGridReindex.bsBrowseInfo
        bi.AddTextColumn("NAME", "Name", 80)
        Dim Grid2 As New spGridReindex
        Grid2.InitializeColumns(bi)
        For Each Grid As DataGrid In New DataGrid() {Grid1, Grid2}
            Using fr As New Form
                Grid.TableStyles(0).MappingName = "NAMES"
                Dim dv As New DataView(tb)
                dv.Sort = "[NAME]"
                fr.Controls.Add(Grid)
                fr.Show()
                Grid.DataSource = dv
                Grid.GetType.GetMethod("ProcessDialogChar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid, New Object() {"s"c})
                Assert.Equal(2, Grid.CurrentRowIndex)
            End Using
        Next
    End Sub

    ' A date column edited with the grid's picker: moving from row to row without changing a date
    ' writes nothing back.
    <Fact>
    Public Sub DatePickerColumnLeftUnchangedWritesNothing()
        Dim tb As New DataTable("VISITS")
        tb.Columns.Add("DOS", GetType(Date))
        tb.Rows.Add(#5/3/2006#)
        tb.Rows.Add(#6/4/2006#)
        tb.AcceptChanges()
        Dim Grid1 As New bsDataGrid
        Grid1.AddTimePickerColumn("DOS", "DoS", 80, 80, False)
        Dim bi As New spGridReindex.bsBrowseInfo
        bi.AddTimePickerColumn("DOS", "DoS", 80, 80, False)
        Dim Grid2 As New spGridReindex
        Grid2.InitializeColumns(bi)
        For Each Grid As DataGrid In New DataGrid() {Grid1, Grid2}
            Using fr As New Form
                Grid.ReadOnly = False
                Grid.TableStyles(0).MappingName = "VISITS"
                fr.Controls.Add(Grid)
                fr.Show()
                Grid.DataSource = New DataView(tb)
                For Each nRow As Integer In {1, 0, 1}
                    Grid.CurrentCell = New DataGridCell(nRow, 0)
                Next
                Assert.Null(tb.GetChanges())
            End Using
        Next
    End Sub
End Class
