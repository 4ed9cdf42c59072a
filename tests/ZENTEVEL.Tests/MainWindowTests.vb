Imports System.IO

''' <summary>
''' Every entry of the main window's menus opens its screen,
''' and a browse grid with no rows takes the focus and closes under mono.
''' </summary>
<Collection("ZENTEVEL program")>
Public Class MainWindowTests
    Implements IDisposable

    Private ReadOnly Faults As New List(Of String)
    Private ReadOnly Modals As New List(Of Form)
    Private Answer As ModalAnswer

    Public Sub New()
        StartFixture.Init()
        Assert.True(SC.Login("demo", "demo"))
        ' As the README's start: outside programs (IExplore.exe) are started from the program's folder.
        Environment.CurrentDirectory = ExePath
        ' Faults in event handlers (Shown, timers) reach the message loop, not the test's call.
        AddHandler Application.ThreadException, AddressOf OnFault
        ' A modal screen is seen, then closed.
        Answer = New ModalAnswer(Sub(f)
                                     If TypeOf f Is FrShowError OrElse TypeOf f Is FrShowMsg Then Return
                                     Modals.Add(f)
                                     f.DialogResult = DialogResult.Cancel
                                 End Sub)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Answer.Dispose()
        RemoveHandler Application.ThreadException, AddressOf OnFault
    End Sub

    Private Sub OnFault(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Faults.Add(e.Exception.ToString)
    End Sub

    Private Shared Sub Pump()
        For i As Integer = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    Private Shared Sub CollectItems(ByVal aItems As ToolStripItemCollection, ByVal aFound As List(Of ToolStripMenuItem))
        For Each oItem As ToolStripItem In aItems
            Dim mi As ToolStripMenuItem = TryCast(oItem, ToolStripMenuItem)
            If mi Is Nothing Then Continue For
            If mi.DropDownItems.Count > 0 Then
                CollectItems(mi.DropDownItems, aFound)
            Else
                aFound.Add(mi)
            End If
        Next
    End Sub

    ' Each menu entry the demo user sees (with the System menu a user given the
    ' super right sees) opens its screen without a fault; Exit [8] closes the main window last.
    <Fact>
    Public Sub EveryMenuEntryOpensItsScreen()
        Dim rw As DataRow = DM.Users.GetRowById(IdUser)
        rw("ENSUPER") = True
        DM.Users.UpdateUserInfoField(rw)
        DM.Users.SaveRowById(rw, IdUser)
        Assert.True(SC.Login("demo", "demo"))
        ' A new main window, whose menus are built for the right just given.
        If oFrMain IsNot Nothing Then oFrMain.Close() : oFrMain.Dispose()
        oFrMain = Nothing
        StartFixture.OpenMainWindow()
        Pump()

        Dim aItems As New List(Of ToolStripMenuItem)
        CollectItems(oFrMain.MainMenuStrip.Items, aItems)
        Dim aIds As New List(Of Integer)
        For Each mi As ToolStripMenuItem In aItems
            aIds.Add(CInt(mi.Tag))
        Next
        ' Demo mode leaves the licensed entries off; Information, Options, Other Types are there.
        Assert.DoesNotContain(85, aIds)
        Assert.DoesNotContain(81, aIds)
        Assert.DoesNotContain(113, aIds)
        Assert.Contains(100, aIds)
        Assert.Contains(101, aIds)

        ' Windows earlier tests left open (the To-Do window) are hidden, so each entry shows its own.
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            If f IsNot oFrMain AndAlso f.Visible AndAlso Not f.IsMdiChild Then f.Hide()
        Next
        Dim aNoScreen As New List(Of Integer)
        For Each mi As ToolStripMenuItem In aItems
            Dim nId As Integer = CInt(mi.Tag)
            ' Exit closes the window (below); Reindex runs in StartTests.
            If nId = 8 OrElse nId = 79 Then Continue For
            ' A screen is a window that shows (the To-Do window is hidden and shown again) or a message.
            Dim aBefore As New List(Of Form)
            For Each f As Form In Application.OpenForms
                If f.Visible Then aBefore.Add(f)
            Next
            Dim nShown As Integer = MessageBoxes.Shown.Count
            Modals.Clear()
            Try
                mi.PerformClick()
                Pump()
            Catch ex As Exception
                Faults.Add(nId.ToString & ": " & ex.ToString)
            End Try
            Dim nNew As Integer = Modals.Count
            ' To Do List shows or hides its window (ShowHide): a window it hid counts too.
            nNew += aBefore.FindAll(Function(f) Not f.Visible).Count
            For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
                If aBefore.Contains(f) OrElse f Is oFrMain OrElse Not f.Visible Then Continue For
                nNew += 1
                Try
                    f.Close()
                    Pump()
                Catch ex As Exception
                    Faults.Add(nId.ToString & " closing " & f.Name & ": " & ex.ToString)
                End Try
            Next
            If nNew = 0 AndAlso MessageBoxes.Shown.Count = nShown Then aNoScreen.Add(nId)
            Assert.True(Faults.Count = 0, nId.ToString & ": " & String.Join(nl, Faults))
        Next
        ' Demo Tutorial shows its panel; Help opens the manual outside the program.
        Assert.True(oFrMain.PnDemoTutorial.Visible, "demo tutorial panel")
        aNoScreen.Remove(4)
        aNoScreen.Remove(22)
        Assert.Empty(aNoScreen)

        CType(aItems.Find(Function(mi) CInt(mi.Tag) = 8), ToolStripMenuItem).PerformClick()
        Pump()
        Assert.True(oFrMain.IsDisposed OrElse Not oFrMain.Visible, "main window closed")
        Assert.True(Faults.Count = 0, String.Join(nl, Faults))
        ' As Main's next start does.
        oFrMain = Nothing
        IsCloseZENTEVELOfficeBegin = False
        TD = New TodoList
    End Sub

    ' A browse with an empty list takes the focus (FrCoPay's Shown) and a key, and closes.
    <Fact>
    Public Sub EmptyBrowseTakesFocus()
        Dim fr As New FrCoPay(-1, "", "", "")
        fr.Show()
        Pump()
        fr.Grid1.Focus()
        Pump()
        ' Escape in the grid, as a user presses it.
        Dim msg As Message = Message.Create(fr.Grid1.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero)
        fr.Grid1.PreProcessMessage(msg)
        Assert.Equal(-1, fr.Grid1.CurrentRowIndex)
        fr.Close()
        fr.Dispose()
        Pump()
        Assert.True(Faults.Count = 0, String.Join(nl, Faults))
    End Sub

    ' Security > Users > Add > Save stores the user with its providers (USERDATA).
    ' Its Users list draws the first row's ticks and shows the saved user.
    <Fact>
    Public Sub UserSavesWithProviders()
        ' The demo mode allows five users (as Main sets it after the login).
        If LC.IsDemoMode Then LC.ProvUnlimited = False : LC.ProvNumbers = 5
        StartFixture.OpenMainWindow()
        Dim fu As New FrUsers
        RF.Run(fu)
        Pump()
        ' The first row (DEMO, who has the Claims right) draws its Claims tick: black pixels (mono drew row 0's boxes empty).
        Dim rc As Rectangle = fu.Grid1.GetCellBounds(0, 5)
        Using bmp As New Bitmap(rc.Width, rc.Height)
            Graphics.FromImage(bmp).CopyFromScreen(fu.Grid1.PointToScreen(rc.Location), Point.Empty, rc.Size)
            Assert.Contains(Color.Black.ToArgb, Enumerable.Range(0, rc.Width * rc.Height).Select(Function(i) bmp.GetPixel(i Mod rc.Width, i \ rc.Width).ToArgb))
        End Using
        fu.BtAdd.PerformClick()
        Dim fe As FrUserEdit = Application.OpenForms.OfType(Of FrUserEdit).Last
        fe.TxLastName.Text = "Saver" : fe.TxFirstName.Text = "Sue" : fe.TxLoginId.Text = "SAVER"
        fe.RbAllProviders.PerformClick()
        fe.BtSave.PerformClick()
        Dim nId As Integer = DM.GetDataFieldInt("select max(ID) from USERS")
        Assert.Equal(1, DM.GetDataCount("select count(*) from USERDATA where IDUSERS=" & nId.ToString))
        ' The open Users list shows the saved user (it went empty).
        Assert.Equal(DM.GetDataCount("select count(*) from USERS"), CType(fu.Grid1.DataSource, DataView).Count)
        fu.Close()
    End Sub

    ' Security > Users, Edit: a login changed to one another user has is refused, and
    ' the user keeps its own.
    <Fact>
    Public Sub UserEditRefusesATakenLogin()
        StartFixture.OpenMainWindow()
        Dim nId As Integer = NewUser("TAKEN", "taken", False)
        Dim fe As New FrUserEdit(nId)
        RF.Run(fe)
        Pump()
        fe.TxLoginId.Text = "DEMO"
        Dim nShown As Integer = MessageBoxes.Shown.Count
        fe.BtSave.PerformClick()
        Assert.Contains(MessageBoxes.Since(nShown), Function(m) m.Contains("already exist"))
        Assert.Equal("TAKEN", CStr(DM.Users.GetRowById(nId)("LOGINID")).Trim)
        fe.Close()
    End Sub

    ' In demo mode the tutorial panel is seen in front of the MDI area.
    <Fact>
    Public Sub DemoTutorialSeen()
        If oFrMain IsNot Nothing Then oFrMain.Close() : oFrMain.Dispose()
        oFrMain = Nothing
        IsDemoTutorial = True
        StartFixture.OpenMainWindow()
        Pump()
        Using bmp As New Bitmap(1, 1)
            Graphics.FromImage(bmp).CopyFromScreen(oFrMain.PnDemoTutorial.PointToScreen(New Point(5, 5)), Point.Empty, New Size(1, 1))
            Assert.Equal(Color.White.ToArgb, bmp.GetPixel(0, 0).ToArgb)
        End Using
    End Sub

    ' The main window as an outside program opens it (the short menu, no tool strip panels) places
    ' the demo tutorial panel inside its client area.
    <Fact>
    Public Sub ShortMenuPlacesDemoTutorial()
        If oFrMain IsNot Nothing Then oFrMain.Close() : oFrMain.Dispose()
        oFrMain = Nothing
        IsRunFromExtAPI = True
        IsDemoTutorial = True
        Try
            StartFixture.OpenMainWindow()
            Pump()
            Assert.True(oFrMain.PnDemoTutorial.Visible, "demo tutorial panel")
            Assert.InRange(oFrMain.PnDemoTutorial.Left, 0, oFrMain.ClientSize.Width - oFrMain.PnDemoTutorial.Width)
        Finally
            IsRunFromExtAPI = False
            oFrMain.Close() : oFrMain.Dispose()
            oFrMain = Nothing
        End Try
    End Sub

    ' Rebuilding the toolbar leaves the main window one menu strip.
    <Fact>
    Public Sub ToolbarReloadKeepsOneMenu()
        StartFixture.OpenMainWindow()
        oFrMain.ToolbarReLoad()
        Assert.Single(oFrMain.Controls.OfType(Of MenuStrip))
    End Sub

    ' Save in the main window's message list writes the messages to a file the user can write.
    <Fact>
    Public Sub MessageListSaves()
        StartFixture.OpenMainWindow()
        Dim sFile As String = Path.Combine(Path.GetTempPath(), C_MED & " Messages.txt")
        If File.Exists(sFile) Then File.Delete(sFile)
        oFrMain.LvTrace.Items.Add("Saved message").SubItems.Add("FrTest")
        Try
            oFrMain.GetType.GetMethod("BtTraceSave_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oFrMain, New Object() {Nothing, EventArgs.Empty})
            Assert.Contains("Saved message", File.ReadAllText(sFile))
        Finally
            oFrMain.ListErrorMessagesClear()
        End Try
    End Sub
End Class
