Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' Issue 9 (jobs 15 and 16): the set-up tables through the program's own screens, on the start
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
        If oFrMain Is Nothing Then
            US.SetUser(IdUser)
            US.LoadSettings()
            If SH Is Nothing Then SH = New Schedules
            If RP Is Nothing Then RP = New ReportParams
            oFrMain = New FrMain
            oFrMain.Show()
        End If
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
    ''' window) to Fill, which fills it and clicks its Save. A window its Save leaves open was
    ''' refused (IsRefused): it is closed as Cancel closes it.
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
        IsRefused = Not f.IsDisposed AndAlso f.Visible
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
    ''' screen again; returns what it lists.
    ''' </summary>
    Private Function Reopen(ByVal fr As Form, ByVal Open As Func(Of Form)) As List(Of String)
        fr.Close()
        Application.DoEvents()
        DM.CloseConnection()
        DM = New DataManager
        Dim frNew As Form = Open()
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
#End Region

    <Fact>
    Public Sub Facility()
        Dim Fill As Func(Of String, String, Action(Of Form)) = Function(sCode, sName) Sub(f)
                                                                                         Dim fe As FrFacilityEdit = CType(f, FrFacilityEdit)
                                                                                         fe.TxCode.Text = sCode
                                                                                         fe.TxFacility.Text = sName
                                                                                         fe.BtSave.PerformClick()
                                                                                     End Sub
        Dim fr As Form = OpenScreen(9)
        Add(fr, Fill("FAC1", "North Clinic"))
        Add(fr, Fill("FAC2", "South Clinic"))
        Refused(fr, Fill("", "No Code Clinic"), "")
        Refused(fr, Fill("FAC1", "Again Clinic"), "Code FAC1  already exist, please enter another")
        Edit(fr, "FAC1", Sub(f)
                             CType(f, FrFacilityEdit).TxFacility.Text = "North Annex"
                             CType(f, FrFacilityEdit).BtSave.PerformClick()
                         End Sub)
        Delete(fr, "FAC2")
        Dim aRows As List(Of String) = Reopen(fr, Function() OpenScreen(9))
        Assert.True(Listed(aRows, "FAC1", "North Annex"), String.Join(vbLf, aRows))
        Assert.True(NotListed(aRows, "FAC2"))
        Assert.True(NotListed(aRows, "No Code Clinic"))
        Assert.True(NotListed(aRows, "Again Clinic"))
    End Sub

    <Fact>
    Public Sub Insurance()
        Dim Fill As Func(Of String, String, Action(Of Form)) = Function(sCode, sName) Sub(f)
                                                                                         Dim fe As FrInsurEdit = CType(f, FrInsurEdit)
                                                                                         fe.TxCode.Text = sCode
                                                                                         fe.TxName.Text = sName
                                                                                         fe.BtSave.PerformClick()
                                                                                     End Sub
        Dim fr As Form = OpenScreen(24)
        Add(fr, Fill("INS1", "First Mutual"))
        Add(fr, Fill("INS2", "Second Mutual"))
        Refused(fr, Fill("", "No Code Mutual"), "")
        Refused(fr, Fill("INS1", "Again Mutual"), "Code INS1 already exist, please enter another")
        Edit(fr, "INS1", Sub(f)
                             CType(f, FrInsurEdit).TxName.Text = "First Mutual Plus"
                             CType(f, FrInsurEdit).BtSave.PerformClick()
                         End Sub)
        Delete(fr, "INS2")
        Dim aRows As List(Of String) = Reopen(fr, Function() OpenScreen(24))
        Assert.True(Listed(aRows, "INS1", "First Mutual Plus"), String.Join(vbLf, aRows))
        Assert.True(NotListed(aRows, "INS2"))
        Assert.True(NotListed(aRows, "No Code Mutual"))
        Assert.True(NotListed(aRows, "Again Mutual"))
    End Sub

    <Fact>
    Public Sub Diagnosis()
        Dim Fill As Func(Of String, String, Action(Of Form)) = Function(sCode, sName) Sub(f)
                                                                                         Dim fe As FrDiagCodeEdit = CType(f, FrDiagCodeEdit)
                                                                                         fe.TxCode.Text = sCode
                                                                                         fe.TxName.Text = sName
                                                                                         fe.BtSave.PerformClick()
                                                                                     End Sub
        Dim fr As Form = OpenScreen(6)
        Add(fr, Fill("E11.9", "Diabetes"))
        Add(fr, Fill("I10", "Hypertension"))
        Refused(fr, Fill("", "No Code Disease"), "")
        Refused(fr, Fill("E11.9", "Again Disease"), "Code E11.9  already exist, please enter another")
        Edit(fr, "E11.9", Sub(f)
                              CType(f, FrDiagCodeEdit).TxName.Text = "Type 2 diabetes"
                              CType(f, FrDiagCodeEdit).BtSave.PerformClick()
                          End Sub)
        Delete(fr, "I10")
        Dim aRows As List(Of String) = Reopen(fr, Function() OpenScreen(6))
        Assert.True(Listed(aRows, "E11.9", "Type 2 diabetes"), String.Join(vbLf, aRows))
        Assert.True(NotListed(aRows, "I10"))
        Assert.True(NotListed(aRows, "No Code Disease"))
        Assert.True(NotListed(aRows, "Again Disease"))
    End Sub

    <Fact>
    Public Sub Clearinghouse()
        Dim Fill As Func(Of String, String, Action(Of Form)) = Function(sCode, sName) Sub(f)
                                                                                         Dim fe As FrMedicareEdit = CType(f, FrMedicareEdit)
                                                                                         fe.TxCode.Text = sCode
                                                                                         fe.TxReceiver.Text = sName
                                                                                         fe.BtSave.PerformClick()
                                                                                     End Sub
        Dim fr As Form = OpenScreen(28)
        Add(fr, Fill("CLH1", "First House"))
        Add(fr, Fill("CLH2", "Second House"))
        ' Its form checks only for an empty code.
        Refused(fr, Fill("", "No Code House"), "")
        Edit(fr, "CLH1", Sub(f)
                             CType(f, FrMedicareEdit).TxReceiver.Text = "First House East"
                             CType(f, FrMedicareEdit).BtSave.PerformClick()
                         End Sub)
        Delete(fr, "CLH2")
        Dim aRows As List(Of String) = Reopen(fr, Function() OpenScreen(28))
        Assert.True(Listed(aRows, "CLH1", "First House East"), String.Join(vbLf, aRows))
        Assert.True(NotListed(aRows, "CLH2"))
        Assert.True(NotListed(aRows, "No Code House"))
    End Sub

    <Fact>
    Public Sub Modifier()
        Dim Fill As Func(Of String, String, Action(Of Form)) = Function(sCode, sName) Sub(f)
                                                                                         Dim fe As FrModifierEdit = CType(f, FrModifierEdit)
                                                                                         fe.TxCode.Text = sCode
                                                                                         fe.TxName.Text = sName
                                                                                         fe.BtSave.PerformClick()
                                                                                     End Sub
        Dim fr As Form = OpenScreen(54)
        Add(fr, Fill("M1", "Left side"))
        Add(fr, Fill("M2", "Right side"))
        Refused(fr, Fill("", "No Code Side"), "")
        Refused(fr, Fill("M1", "Again Side"), "Code M1  already exist, please enter another")
        Edit(fr, "M1", Sub(f)
                           CType(f, FrModifierEdit).TxName.Text = "Left side only"
                           CType(f, FrModifierEdit).BtSave.PerformClick()
                       End Sub)
        Delete(fr, "M2")
        Dim aRows As List(Of String) = Reopen(fr, Function() OpenScreen(54))
        Assert.True(Listed(aRows, "M1", "Left side only"), String.Join(vbLf, aRows))
        Assert.True(NotListed(aRows, "M2"))
        Assert.True(NotListed(aRows, "No Code Side"))
        Assert.True(NotListed(aRows, "Again Side"))
    End Sub

End Class
