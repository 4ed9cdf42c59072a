Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' The set-up tables through the program's own screens, on the start
''' fixture's data folder. Each screen is opened as its menu item opens it (RunMenu; the UB-04
''' screens, behind the licence, by their forms directly), two records are added, one edited, the
''' other deleted, and the screen is opened again after a restart of the data connection; a record
''' with an empty or a repeated code is refused as the edit form's own check says.
''' </summary>
<Collection("ZENTEVEL program")>
Public Class SetupTablesTests
    Implements IDisposable

    Private Answer As ModalAnswer
    Private OnModal As Action(Of Form)
    ' Whether the last edit window was left open by its Save (the record refused).
    Private IsRefused As Boolean

    Public Sub New()
        StartFixture.Init()
        If LC Is Nothing Then LC = New License(Path.Combine(StartFixture.DataDir, "NOKEY.key"))
        Assert.True(SC.Login("demo", "demo"))
        StartFixture.OpenMainWindow()
        Answer = New ModalAnswer(Sub(f) If OnModal IsNot Nothing Then OnModal(f))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answer.Dispose()
    End Sub

#Region "The screens, as a user works them"
    ''' <summary>
    ''' The main window's menu item (Menu.RunMenu) opens the screen; returns its window.
    ''' </summary>
    Private Function OpenScreen(ByVal nMenuId As Integer) As Form
        Dim mn As Global.ZENTEVEL.Menu = CType(GetType(FrMain).GetField("MenuMain", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oFrMain), Global.ZENTEVEL.Menu)
        Dim fr As Form = NewWindow(Sub() mn.RunMenu(nMenuId))
        Assert.NotNull(fr)
        Return fr
    End Function

    Private Function OpenForm(ByVal fr As bsFormRf) As Form
        Dim frNew As Form = NewWindow(Sub() RF.Run(fr))
        Assert.NotNull(frNew)
        Return frNew
    End Function

    ''' <summary>
    ''' The MDI window the action opens.
    ''' </summary>
    Private Function NewWindow(ByVal Act As Action) As Form
        Dim Before As New List(Of Form)(oFrMain.MdiChildren)
        Act()
        Application.DoEvents()
        For Each f As Form In oFrMain.MdiChildren
            If Not Before.Contains(f) AndAlso Not f.IsDisposed Then Return f
        Next
        Return Nothing
    End Function

    Private Function Ctl(Of T As Control)(ByVal fr As Form, ByVal sName As String) As T
        Dim p As PropertyInfo = fr.GetType.GetProperty(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        Assert.NotNull(p)
        Return CType(p.GetValue(fr, Nothing), T)
    End Function

    ''' <summary>
    ''' Clicks a button of the screen and hands the edit window it opens (a dialog or an MDI
    ''' window) to Fill, which fills it and clicks its Save. A window its Save leaves open (with no
    ''' dialog result) was refused (IsRefused): it is closed as Cancel closes it.
    ''' </summary>
    Private Sub Press(ByVal fr As Form, ByVal sButton As String, ByVal Fill As Action(Of Form))
        Dim IsDone As Boolean = False
        OnModal = Sub(f)
                      If IsDone Then Return
                      IsDone = True
                      FillAndLeave(f, Fill)
                  End Sub
        Dim frEdit As Form = NewWindow(Sub() Ctl(Of Button)(fr, sButton).PerformClick())
        OnModal = Nothing
        If Not IsDone AndAlso frEdit IsNot Nothing Then
            IsDone = True
            FillAndLeave(frEdit, Fill)
        End If
        Assert.True(IsDone, sButton & " opened no window. " & String.Join(" | ", MessageBoxes.Shown))
    End Sub

    Private Sub FillAndLeave(ByVal f As Form, ByVal Fill As Action(Of Form))
        Fill(f)
        Application.DoEvents()
        IsRefused = Not f.IsDisposed AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None
        If IsRefused Then
            Dim fe As bsFormEdit = TryCast(f, bsFormEdit)
            If fe IsNot Nothing Then fe.WarnOnDataChanged = False
            f.Close()
        End If
    End Sub

    Private Sub Add(ByVal fr As Form, ByVal Fill As Action(Of Form), Optional ByVal sButton As String = "BtAdd")
        Press(fr, sButton, Fill)
        Assert.False(IsRefused, "refused: " & String.Join(" | ", MessageBoxes.Shown))
    End Sub

    ''' <summary>
    ''' A record the edit form refuses, with the message it shows ("" when it shows none).
    ''' </summary>
    Private Sub Refused(ByVal fr As Form, ByVal Fill As Action(Of Form), ByVal sMessage As String, Optional ByVal sButton As String = "BtAdd")
        Dim nShown As Integer = MessageBoxes.Shown.Count
        Press(fr, sButton, Fill)
        Assert.True(IsRefused, "saved")
        Assert.Equal(If(sMessage = "", nShown, nShown + 1), MessageBoxes.Shown.Count)
        If sMessage <> "" Then Assert.Equal(sMessage, MessageBoxes.LastShown())
    End Sub

    Private Sub Edit(ByVal fr As Form, ByVal sCode As String, ByVal Fill As Action(Of Form), Optional ByVal sButton As String = "BtEdit")
        SelectRow(fr, sCode)
        Add(fr, Fill, sButton)
    End Sub

    ''' <summary>
    ''' Selects the row and clicks Delete, answering Yes to its question.
    ''' </summary>
    Private Sub Delete(ByVal fr As Form, ByVal sCode As String, Optional ByVal sButton As String = "BtDelete")
        SelectRow(fr, sCode)
        MessageBoxes.Queue(DialogResult.Yes)
        Ctl(Of Button)(fr, sButton).PerformClick()
        Assert.Contains("?", MessageBoxes.LastShown())
        Application.DoEvents()
    End Sub

    Private Function Grid(ByVal fr As Form) As Control
        Return Ctl(Of Control)(fr, "Grid1")
    End Function

    ''' <summary>
    ''' The rows the screen's grid lists, each as "|value|value|...|" (values trimmed).
    ''' </summary>
    Private Function Rows(ByVal fr As Form) As List(Of String)
        Dim g As Control = Grid(fr)
        Dim oSource As Object, sMember As String
        If TypeOf g Is DataGrid Then
            oSource = CType(g, DataGrid).DataSource : sMember = CType(g, DataGrid).DataMember
        Else
            oSource = CType(g, DataGridView).DataSource : sMember = CType(g, DataGridView).DataMember
        End If
        Dim aRows As New List(Of String)
        If oSource Is Nothing Then Return aRows
        Dim cm As CurrencyManager = CType(g.BindingContext(oSource, sMember), CurrencyManager)
        Dim aProps As PropertyDescriptorCollection = cm.GetItemProperties()
        For Each o As Object In cm.List
            Dim sb As New System.Text.StringBuilder("|")
            For Each p As PropertyDescriptor In aProps
                Dim v As Object = p.GetValue(o)
                If v IsNot Nothing AndAlso Not TypeOf v Is DBNull Then sb.Append(v.ToString.Trim)
                sb.Append("|")
            Next
            aRows.Add(sb.ToString)
        Next
        Return aRows
    End Function

    Private Function RowOf(ByVal fr As Form, ByVal sCode As String) As Integer
        Dim aRows As List(Of String) = Rows(fr)
        For i As Integer = 0 To aRows.Count - 1
            If aRows(i).Contains("|" & sCode & "|") Then Return i
        Next
        Return -1
    End Function

    Private Sub SelectRow(ByVal fr As Form, ByVal sCode As String)
        Dim i As Integer = RowOf(fr, sCode)
        Assert.True(i >= 0, sCode & " is not listed")
        Dim g As Control = Grid(fr)
        If TypeOf g Is bsDataGrid Then
            CType(g, bsDataGrid).SelectRow(i)
            If CType(g, bsDataGrid).IsUseSelectMode Then
                ' A grid of check boxes (_SELECT): the row's box alone is ticked.
                Dim dv As DataView = CType(CType(g, bsDataGrid).DataSource, DataView)
                For r As Integer = 0 To dv.Count - 1
                    dv(r).Row("_SELECT") = (r = i)
                Next
            End If
            Assert.Equal(i, CType(g, bsDataGrid).CurrentRowIndex)
        Else
            Dim gv As DataGridView = CType(g, DataGridView)
            gv.ClearSelection()
            For Each c As DataGridViewColumn In gv.Columns
                If c.Visible Then gv.CurrentCell = gv.Rows(i).Cells(c.Index) : Exit For
            Next
            gv.Rows(i).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Closes the screen, starts the data connection anew (as a restart does) and opens the
    ''' screen again.
    ''' </summary>
    Private Function Restart(ByVal fr As Form, ByVal Open As Func(Of Form)) As Form
        fr.Close()
        Application.DoEvents()
        DM.CloseConnection()
        DM = New DataManager
        Return Open()
    End Function

    ''' <summary>
    ''' Restarts the screen; returns what it lists.
    ''' </summary>
    Private Function Reopen(ByVal fr As Form, ByVal Open As Func(Of Form)) As List(Of String)
        Dim frNew As Form = Restart(fr, Open)
        Dim aRows As List(Of String) = Rows(frNew)
        frNew.Close()
        Return aRows
    End Function

    Private Function Listed(ByVal aRows As List(Of String), ByVal ParamArray aValues() As String) As Boolean
        For Each s As String In aRows
            Dim IsAll As Boolean = True
            For Each v As String In aValues
                If Not s.Contains("|" & v & "|") Then IsAll = False
            Next
            If IsAll Then Return True
        Next
        Return False
    End Function

    Private Function NotListed(ByVal aRows As List(Of String), ByVal sValue As String) As Boolean
        Return Not Listed(aRows, sValue)
    End Function

    ''' <summary>
    ''' The user's round on a screen: adds sCode1 and sCode2, is refused a record with an empty
    ''' code (sEmpty: the message shown, "" for none; Nothing where the form takes an empty code)
    ''' and one with sCode1 again (sDuplicate, Nothing where the form has no such check), renames
    ''' sCode1, deletes sCode2 and opens the screen again. Fill(code, name) fills the edit window
    ''' and clicks its Save.
    ''' </summary>
    Private Sub WorkScreen(ByVal Open As Func(Of Form), ByVal Fill As Func(Of String, String, Action(Of Form)), ByVal sCode1 As String, ByVal sCode2 As String, ByVal sDuplicate As String, Optional ByVal sEmpty As String = "")
        Dim fr As Form = Open()
        Add(fr, Fill(sCode1, "One " & sCode1))
        Add(fr, Fill(sCode2, "Two " & sCode2))
        If sEmpty IsNot Nothing Then Refused(fr, Fill("", "No code"), sEmpty)
        If sDuplicate IsNot Nothing Then Refused(fr, Fill(sCode1, "Again"), sDuplicate)
        Edit(fr, sCode1, Fill(sCode1, "Renamed " & sCode1))
        Delete(fr, sCode2)
        Dim aRows As List(Of String) = Reopen(fr, Open)
        Assert.True(Listed(aRows, sCode1, "Renamed " & sCode1), String.Join(vbLf, aRows))
        Assert.True(NotListed(aRows, sCode2), String.Join(vbLf, aRows))
        Assert.True(NotListed(aRows, "No code"), String.Join(vbLf, aRows))
        Assert.True(NotListed(aRows, "Again"), String.Join(vbLf, aRows))
    End Sub

    ''' <summary>
    ''' Fill for the edit windows whose code and name boxes are TxCode and sNameBox.
    ''' </summary>
    Private Function FillCodeName(ByVal sNameBox As String) As Func(Of String, String, Action(Of Form))
        Return Function(sCode, sName) Sub(f)
                                          Ctl(Of Control)(f, "TxCode").Text = sCode
                                          Ctl(Of Control)(f, sNameBox).Text = sName
                                          Ctl(Of Button)(f, "BtSave").PerformClick()
                                      End Sub
    End Function
#End Region

    <Fact>
    Public Sub Facility()
        WorkScreen(Function() OpenScreen(9), FillCodeName("TxFacility"), "FAC1", "FAC2", "Code FAC1  already exist, please enter another")
    End Sub

    <Fact>
    Public Sub Insurance()
        WorkScreen(Function() OpenScreen(24), FillCodeName("TxName"), "INS1", "INS2", "Code INS1 already exist, please enter another")
    End Sub

    <Fact>
    Public Sub Diagnosis()
        WorkScreen(Function() OpenScreen(6), FillCodeName("TxName"), "E11.9", "I10", "Code E11.9  already exist, please enter another")
    End Sub

    <Fact>
    Public Sub Clearinghouse()
        ' Its form checks only for an empty code.
        WorkScreen(Function() OpenScreen(28), FillCodeName("TxReceiver"), "CLH1", "CLH2", Nothing)
    End Sub

    <Fact>
    Public Sub Modifier()
        WorkScreen(Function() OpenScreen(54), FillCodeName("TxName"), "M1", "M2", "Code M1  already exist, please enter another")
    End Sub

    <Fact>
    Public Sub PatientGroups()
        ' Its form checks only for an empty code.
        WorkScreen(Function() OpenScreen(86), FillCodeName("TxName"), "PG1", "PG2", Nothing)
    End Sub

    ' UB-04 codes, admission and billing types are behind the licence (EnbUB04): their forms are
    ' opened directly.
    <Fact>
    Public Sub UB04Codes()
        WorkScreen(Function() OpenForm(New FrUB04), FillCodeName("TxScut"), "UB1", "UB2", "Code : UB1 is already in use, please enter unique code.")
    End Sub

    <Fact>
    Public Sub AdmissionTypes()
        WorkScreen(Function() OpenForm(New FrAdmTypes), FillCodeName("TxName"), "A1", "A2", "Code A1  already exist, please enter another")
        ' An edited type is refused a code another type has.
        Dim fr As Form = OpenForm(New FrAdmTypes)
        Add(fr, FillCodeName("TxName")("A3", "Three A3"))
        SelectRow(fr, "A3")
        Refused(fr, FillCodeName("TxName")("A1", "Three A3"), "Code A1  already exist, please enter another", "BtEdit")
        fr.Close()
    End Sub

    <Fact>
    Public Sub BillingTypes()
        WorkScreen(Function() OpenForm(New FrBillTypes), FillCodeName("TxName"), "B1", "B2", "Code : B1 is already in use, please enter unique code.")
    End Sub

    <Fact>
    Public Sub OtherProviders()
        ' Its form takes an empty code and needs a licence type.
        Dim Fill As Func(Of String, String, Action(Of Form)) = Function(sCode, sName) Sub(f)
                                                                                         CType(f, FrPhysRefEdit).CmLicenseType.SelectedIndex = 0
                                                                                         FillCodeName("TxLastName")(sCode, sName)(f)
                                                                                     End Sub
        WorkScreen(Function() OpenScreen(78), Fill, "REF1", "REF2", "Code REF1  already exist, please enter another", Nothing)
    End Sub

    <Fact>
    Public Sub Procedure()
        ' Its form has no check for a repeated code.
        WorkScreen(Function() OpenScreen(75), FillCodeName("TxName"), "99213", "99214", Nothing)
    End Sub

    ' A description of more than 250 characters, cut inside a word where it is stored in
    ' two parts, reads back as it was typed.
    <Fact>
    Public Sub ProcedureLongDescription()
        Dim sName As String = New String("a"c, 245) & " Longword ends the text"
        Dim sRead As String = ""
        Dim fr As Form = OpenScreen(75)
        Add(fr, FillCodeName("TxName")("99217", sName))
        Edit(fr, "99217", Sub(f)
                              sRead = Ctl(Of Control)(f, "TxName").Text
                              Ctl(Of Button)(f, "BtSave").PerformClick()
                          End Sub)
        fr.Close()
        Assert.Equal(sName, sRead)
    End Sub

    <Fact>
    Public Sub Providers()
        ' Its form takes an empty code and needs a first name, an address, a zip, a city and a
        ' state; the demo mode allows five providers (as Main sets it after the login).
        If LC.IsDemoMode Then LC.ProvUnlimited = False : LC.ProvNumbers = 5
        Dim Fill As Func(Of String, String, Action(Of Form)) = Function(sCode, sName) Sub(f)
                                                                                         Dim fe As FrProviderEdit = CType(f, FrProviderEdit)
                                                                                         fe.TxFirstName.Text = "Ann"
                                                                                         fe.TxAddress1.Text = "1 Main St"
                                                                                         fe.TxZip.Text = "10001"
                                                                                         fe.TxCity.Text = "New York"
                                                                                         fe.CmStates.Text = "NY"
                                                                                         FillCodeName("TxLastName")(sCode, sName)(f)
                                                                                     End Sub
        WorkScreen(Function() OpenScreen(76), Fill, "PRV1", "PRV2", "Code PRV1  already exist, please enter another", Nothing)
    End Sub

    <Fact>
    Public Sub FeeSchedules()
        ' A fee schedule has no code: the grid lists it by its provider and description. Its form
        ' refuses, with no message, a schedule with no insurance, and has no check for an empty or
        ' a repeated description. Add and Save need the licence's anaesthesia minutes, which the
        ' demo mode turns on (as Main does after the login; here for this test alone).
        Dim IsAnes As Boolean = LC.EnbAnesMinutes
        If LC.IsDemoMode Then LC.EnbAnesMinutes = True
        Try
            Dim rw As DataRow = DM.Phys.GetNewRow()
            rw("CODE") = "FEEPROV"
            rw("LASTNAME") = "Fee"
            rw("FIRSTNAME") = "Fred"
            rw("PROVIDER") = True
            Dim IdProv As Integer = DM.Phys.SaveRowById(rw, 0)
            Dim Fill As Func(Of String, Integer, Action(Of Form)) = Function(sName, nInsur) Sub(f)
                                                                                              Dim fe As FrFeeEdit = CType(f, FrFeeEdit)
                                                                                              fe.CmProvider.Value = IdProv
                                                                                              fe.CmInsurance.Value = nInsur
                                                                                              fe.TxName.Text = sName
                                                                                              ' Rate 1: the description's length (15 for "Fee One Renamed").
                                                                                              fe.TxRate1.Value = sName.Length
                                                                                              fe.BtSave.PerformClick()
                                                                                          End Sub
            Dim fr As Form = OpenScreen(20)
            Add(fr, Fill("Fee One", C_ID_DEFAULT))
            Add(fr, Fill("Fee Two", C_ID_DEFAULT))
            Refused(fr, Fill("No insurance", C_ID_EMPTY), "")
            Edit(fr, "Fee One", Fill("Fee One Renamed", C_ID_DEFAULT))
            Delete(fr, "Fee Two")
            Dim aRows As List(Of String) = Reopen(fr, Function() OpenScreen(20))
            Assert.True(Listed(aRows, "FEEPROV", "Fee One Renamed", "15.00"), String.Join(vbLf, aRows))
            Assert.True(NotListed(aRows, "Fee One") AndAlso NotListed(aRows, "Fee Two") AndAlso NotListed(aRows, "No insurance"), String.Join(vbLf, aRows))
        Finally
            LC.EnbAnesMinutes = IsAnes
        End Try
    End Sub

    ' Diagnosis and procedure groups: a group is added from the group list's Add entry and named
    ' in FrPatGroupEdit, whose one check is an empty code (the window stays open, with no message;
    ' a repeated code is taken). The group's items are ticked in the select window its Add and
    ' Delete open; a group with items is not deleted.
    <Fact>
    Public Sub DiagnosisGroups()
        Dim frD As Form = OpenScreen(6)
        Add(frD, FillCodeName("TxName")("J45", "Asthma"))
        Add(frD, FillCodeName("TxName")("K21", "Reflux"))
        frD.Close()
        WorkGroups(Function() OpenScreen(87), "CmbDiagGroup", "DG1", "DG2", "J45", "K21", "Cannot delete DG1 Diagnose group, data in use.")
    End Sub

    <Fact>
    Public Sub ProceduresGroups()
        Dim frP As Form = OpenScreen(75)
        Add(frP, FillCodeName("TxName")("90658", "Flu shot"))
        Add(frP, FillCodeName("TxName")("93000", "ECG"))
        frP.Close()
        WorkGroups(Function() OpenScreen(88), "CmbProcGroup", "PRG1", "PRG2", "90658", "93000", "Cannot delete PRG1 Procedure group, data in use.")
    End Sub

    ''' <summary>
    ''' The round on a group screen: adds groups sCode1 and sCode2 (one with an empty code is
    ''' refused), renames sCode1 and gives it the items sItem1 and sItem2, takes sItem2 out again,
    ''' is refused the deletion of sCode1 (sInUse), deletes sCode2 and opens the screen again.
    ''' </summary>
    Private Sub WorkGroups(ByVal Open As Func(Of Form), ByVal sCombo As String, ByVal sCode1 As String, ByVal sCode2 As String, ByVal sItem1 As String, ByVal sItem2 As String, ByVal sInUse As String)
        Dim Tick As Func(Of String, Action(Of Form)) = Function(sItem) Sub(f)
                                                                           SelectRow(f, sItem)
                                                                           Ctl(Of Button)(f, "BtOk").PerformClick()
                                                                       End Sub
        Dim fr As Form = Open()
        Dim cb As ComboBox = Ctl(Of ComboBox)(fr, sCombo)
        Pick(cb, "Add", FillCodeName("TxName")(sCode1, "One " & sCode1))
        Assert.False(IsRefused)
        Pick(cb, "Add", FillCodeName("TxName")(sCode2, "Two " & sCode2))
        Assert.False(IsRefused)
        Dim nShown As Integer = MessageBoxes.Shown.Count
        Pick(cb, "Add", FillCodeName("TxName")("", "No code"))
        Assert.True(IsRefused)
        Assert.Equal(nShown, MessageBoxes.Shown.Count)
        Pick(cb, sCode1)
        Add(fr, FillCodeName("TxName")(sCode1, "Renamed " & sCode1), "BtEditGroup")
        Add(fr, Tick(sItem1))
        Add(fr, Tick(sItem2))
        Add(fr, Tick(sItem2), "BtDelete")
        Ctl(Of Button)(fr, "BtDeleteGroup").PerformClick()
        Assert.Equal(sInUse, MessageBoxes.LastShown())
        Pick(cb, sCode2)
        MessageBoxes.Queue(DialogResult.Yes)
        Ctl(Of Button)(fr, "BtDeleteGroup").PerformClick()
        Assert.Contains("?", MessageBoxes.LastShown())

        fr = Restart(fr, Open)
        cb = Ctl(Of ComboBox)(fr, sCombo)
        Assert.Equal(-1, cb.FindStringExact(sCode2))
        Pick(cb, sCode1)
        Dim sName As String = ""
        Press(fr, "BtEditGroup", Sub(f) sName = Ctl(Of Control)(f, "TxName").Text.Trim)
        Assert.Equal("Renamed " & sCode1, sName)
        Dim aRows As List(Of String) = Rows(fr)
        fr.Close()
        Assert.True(Listed(aRows, sItem1) AndAlso NotListed(aRows, sItem2), String.Join(vbLf, aRows))
    End Sub

    ''' <summary>
    ''' Picks the entry sItem of the screen's group list as the user picks it; Fill fills the
    ''' window it opens (the Add entry's) and clicks its Save.
    ''' </summary>
    Private Sub Pick(ByVal cb As ComboBox, ByVal sItem As String, Optional ByVal Fill As Action(Of Form) = Nothing)
        Dim IsDone As Boolean = False
        OnModal = Sub(f)
                      If IsDone Then Return
                      IsDone = True
                      FillAndLeave(f, Fill)
                  End Sub
        Dim i As Integer = cb.FindStringExact(sItem)
        Assert.True(i >= 0, sItem & " is not listed")
        cb.SelectedIndex = i
        OnModal = Nothing
        Application.DoEvents()
        Assert.Equal(Fill IsNot Nothing, IsDone)
    End Sub

    <Fact>
    Public Sub OtherTypes()
        ' The lists its form lets change, picked in the screen's list box. The form refuses an
        ' empty code with no message and has no check for a repeated code.
        For Each sList As String In {"US States", "Insurance ID Types", "Place of Service", "Provider non-NPI ID"}
            Dim sType As String = sList
            WorkScreen(Function()
                           Dim fr As FrTypes = CType(OpenScreen(105), FrTypes)
                           fr.CmType.SelectedIndex = fr.CmType.FindStringExact(sType)
                           Return fr
                       End Function, FillCodeName("TxName"), "Q1", "Q2", Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Opens the modal screen as the program does (RF.RunModal) and works it while it is shown.
    ''' </summary>
    Private Sub RunModal(ByVal fr As bsFormRf, ByVal Work As Action(Of Form))
        Dim IsWorked As Boolean = False
        Using New ModalAnswer(Sub(f)
                                  If f IsNot fr Then Return
                                  Try
                                      Work(f)
                                  Finally
                                      IsWorked = True
                                      f.Close()
                                  End Try
                              End Sub)
            RF.RunModal(fr)
        End Using
        Assert.True(IsWorked)
    End Sub

    <Fact>
    Public Sub AutoCompletes()
        ' The note edit window's auto-completes (BtAutoComplete). The form refuses an empty
        ' shortcut with no message and has no check for a repeated one; it saves it upper-cased.
        Dim Fill As Func(Of String, String, Action(Of Form)) = Function(sCode, sName) Sub(f)
                                                                                         Ctl(Of Control)(f, "TxShortcut").Text = sCode
                                                                                         Ctl(Of Control)(f, "TxPreview").Text = sName
                                                                                         Ctl(Of Button)(f, "BtSave").PerformClick()
                                                                                     End Sub
        Dim oError As Exception = Nothing
        RunModal(New FrAutoCompletes, Sub(fr)
                                          Try
                                              Add(fr, Fill("AC1", "One AC1"))
                                              Add(fr, Fill("AC2", "Two AC2"))
                                              Refused(fr, Fill("", "No code"), "")
                                              Edit(fr, "AC1", Fill("AC1", "Renamed AC1"))
                                              Delete(fr, "AC2")
                                          Catch ex As Exception
                                              oError = ex
                                          End Try
                                      End Sub)
        If oError IsNot Nothing Then Throw oError
        DM.CloseConnection()
        DM = New DataManager
        Dim aRows As List(Of String) = Nothing
        RunModal(New FrAutoCompletes, Sub(fr) aRows = Rows(fr))
        Assert.True(Listed(aRows, "AC1", "Renamed AC1"), String.Join(vbLf, aRows))
        Assert.True(NotListed(aRows, "AC2"), String.Join(vbLf, aRows))
        Assert.True(NotListed(aRows, "No code"), String.Join(vbLf, aRows))
    End Sub

    <Fact>
    Public Sub ProcedurePush()
        ' The procedure screen's Push opens the push groups: a group is added from the list's Add
        ' entry, its procedures are chosen in FrSelectPushProcs and it is named after their codes;
        ' a group with procedures is not deleted.
        Dim frP As Form = OpenScreen(75)
        Add(frP, FillCodeName("TxName")("90658", "Flu shot"))
        Add(frP, FillCodeName("TxName")("93000", "ECG"))
        Dim dv As DataView = CType(CType(Grid(frP), bsDataGrid).DataSource, DataView)
        Dim Id1 As Integer = CInt(dv(RowOf(frP, "90658"))("ID")), Id2 As Integer = CInt(dv(RowOf(frP, "93000"))("ID"))
        Dim OpenPush As Func(Of Form) = Function() NewWindow(Sub() Ctl(Of Button)(frP, "BtPush").PerformClick())
        Dim Procs As Func(Of Integer, Action(Of Form)) = Function(IdSecond) Sub(f)
                                                                                CType(f, FrSelectPushProcs).CmProcCode1.Value = Id1
                                                                                CType(f, FrSelectPushProcs).CmProcCode2.Value = IdSecond
                                                                                Ctl(Of Button)(f, "BtClose").PerformClick()
                                                                            End Sub
        Dim fr As Form = OpenPush()
        Dim cb As ComboBox = Ctl(Of ComboBox)(fr, "CmPushGroups")
        Pick(cb, "Add", FillCodeName("TxName")("PS1", "One PS1"))
        Pick(cb, "Add", FillCodeName("TxName")("PS2", "Two PS2"))
        Pick(cb, "PS1")
        Add(fr, Procs(Id2), "BtEditProcs")
        Assert.True(Listed(Rows(fr), "90658") AndAlso Listed(Rows(fr), "93000"), String.Join(vbLf, Rows(fr)))
        Ctl(Of Button)(fr, "BtDeleteGroup").PerformClick()
        Assert.Equal("Cannot delete PS1 push group, data in use.", MessageBoxes.LastShown())
        Add(fr, Procs(0), "BtEditProcs")
        Pick(cb, "PS2")
        MessageBoxes.Queue(DialogResult.Yes)
        Ctl(Of Button)(fr, "BtDeleteGroup").PerformClick()
        Assert.Contains("?", MessageBoxes.LastShown())

        fr = Restart(fr, OpenPush)
        cb = Ctl(Of ComboBox)(fr, "CmPushGroups")
        Assert.Equal(-1, cb.FindStringExact("PS2"))
        Pick(cb, "PS1")
        Dim sName As String = ""
        Press(fr, "BtEditGroup", Sub(f) sName = Ctl(Of Control)(f, "TxName").Text.Trim)
        Assert.Equal("90658", sName)
        Dim aRows As List(Of String) = Rows(fr)
        Assert.True(Listed(aRows, "90658") AndAlso NotListed(aRows, "93000"), String.Join(vbLf, aRows))
    End Sub

End Class
