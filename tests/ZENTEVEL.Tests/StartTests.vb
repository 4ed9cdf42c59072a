Imports System.IO

''' <summary>
''' Sets the program up as Main does (its globals, a new empty data folder) and runs the first
''' start's reindex once for all the start tests.
''' </summary>
Friend Module StartFixture
    Private IsReady As Boolean = False
    Friend DataDir As String

    Friend Sub Init()
        MessageBoxes.Start()
        If IsReady Then Return
        ExePath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        ' Beside the program, under an upper-case name of this test run: the API (ExtAPITests) reaches the same
        ' folder through the ini file, whose DATAPATH the program upper-cases.
        DataDir = Path.Combine(ExePath, "TESTDATA" & Process.GetCurrentProcess.Id.ToString)
        If Directory.Exists(DataDir) Then Directory.Delete(DataDir, True)
        Directory.CreateDirectory(DataDir)
        LicFileName = "ZENTEVEL Office.key"
        DbfDataPath = DataDir & Path.DirectorySeparatorChar
        IsDev = False
        IsUser = True
        ' As FrMain sets it once it is built: the controls load their data.
        IsDesign = False
        CN = New Constants
        RM = New ResourceManager
        RF = New RunnedForms()
        IC = New Icons
        DS = New DataStructure
        DM = New DataManager
        EP = New EP_Clearinghouse
        FN = New bsFonts
        PN = New bsPens
        PK = New PrimaryKeys
        RL = New RandLib
        SC = New Security
        TL = New TimeLog
        US = New UserSet
        FI = New Find
        TD = New TodoList
        WM = New WordManager
        CV = New ZENTEVELConvert
        SS = New SecondaryPayStatus
        SI = New SysInfo

        ' First start on an empty folder: CheckData's answer OK runs the reindex form.
        IsReindex = True
        Dim fr As New FrReindex
        fr.RunReindex()
        fr.Dispose()
        IsReindex = False
        SI = New SysInfo
        ' No key file beside the tests: demo mode, as at the program's start.
        LC = New License(ExePath & LicFileName)
        IsReady = True
    End Sub

    ''' <summary>
    ''' The main window as Main opens it after the login, made again when a test closed it (the
    ''' windows of the closed one are forgotten with it).
    ''' </summary>
    Friend Sub OpenMainWindow()
        If oFrMain IsNot Nothing AndAlso Not oFrMain.IsDisposed Then Return
        RF = New RunnedForms()
        US.SetUser(IdUser)
        US.LoadSettings()
        If SH Is Nothing Then SH = New Schedules
        If RP Is Nothing Then RP = New ReportParams
        oFrMain = New FrMain
        oFrMain.Show()
    End Sub

    Friend Function NewUser(ByVal sLogin As String, ByVal sPassword As String, ByVal IsSetup As Boolean) As Integer
        Dim rw As DataRow = DM.Users.GetRowById(0)
        rw("LOGINID") = sLogin : rw("LOGINPASS") = sPassword
        rw("LASTNAME") = "Test" : rw("FIRSTNAME") = sLogin : rw("MIDDLENAME") = ""
        rw("ENLOGIN") = True
        rw("ENSETUP") = IsSetup
        DM.Users.UpdateUserInfoField(rw)
        Return DM.Users.SaveRowById(rw, 0)
    End Function
End Module

''' <summary>
''' The tests that share the program's globals. When the last of them is done, the main window
''' is closed: at the test process's end mono finalizes the data stand-in's SQLite connection,
''' and a message the window handled after that would run its sign-out check (FrMain.CheckLogOut)
''' on the closed connection and wait on an error box no one answers.
''' </summary>
<CollectionDefinition("ZENTEVEL program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramEnd)
End Class

Public Class ProgramEnd
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        If oFrMain IsNot Nothing AndAlso Not oFrMain.IsDisposed Then oFrMain.Close() : oFrMain.Dispose()
    End Sub
End Class

<Collection("ZENTEVEL program")>
Public Class StartTests

    ' First start on an empty data folder creates the data files and the first user.
    <Fact>
    Public Sub FirstStartCreatesData()
        StartFixture.Init()
        Assert.True(File.Exists(DbfDataPath & "USERS.DBF"))
        Assert.True(File.Exists(DbfDataPath & "ZIPCODES.DBF"))
        Assert.True(File.Exists(DbfDataPath & "SYSINFO.DBF"))
        Assert.True(CheckData(DbfDataPath))
        Assert.Equal(pcVersion, SI.DataVersion)
    End Sub

    ' No key file gives demo mode through FrPurchase; a wrong serial is refused.
    <Fact>
    Public Sub LicenceDemoAndWrongSerial()
        StartFixture.Init()
        Dim sKey As String = Path.Combine(DataDir, "NOKEY.key")
        LC = New License(sKey)
        Assert.False(LC.IsKeyFile)
        Assert.True(LC.IsDemoMode)
        Assert.False(LC.CheckSerialString("1234-5678-9012-3456-7890-1234-5678", 0))
        Assert.False(LC.CheckSerialString("not a serial", 0))
        Assert.False(File.Exists(sKey))

        Dim frP As New FrPurchase
        frP.Show()
        frP.BtDemo.PerformClick()
        Assert.Equal(DialogResult.OK, frP.DialogResult)
        frP.Dispose()
        frP = New FrPurchase
        frP.Show()
        frP.BtActivate.PerformClick()
        Assert.Equal(DialogResult.Yes, frP.DialogResult)
        frP.Dispose()
    End Sub

    ' Demo/demo logs in, a wrong password is refused, a new user logs in after a restart.
    <Fact>
    Public Sub LoginAndUsers()
        StartFixture.Init()
        Assert.True(SC.Login("demo", "demo"))
        Assert.True(SC.IsLogged)
        Assert.True(SC.GetRight("ENSECURITY").CanAccess)
        Assert.False(New Security().Login("demo", "wrong"))

        NewUser("CLERK", "secret", False)
        Dim oNew As New Security
        Assert.True(oNew.Login("clerk", "secret"))
        Assert.False(oNew.GetRight("ENSETUP").CanAccess)
        Assert.Equal(" >= 0 ", oNew.GetUserFilterIn())

        Dim frL As New FrLogin
        frL.Show()
        frL.TxUserId.Text = "demo"
        frL.TxPassword.Text = "demo"
        frL.BtLogin.PerformClick()
        Assert.Equal(DialogResult.OK, frL.DialogResult)
        frL.Dispose()
    End Sub

    ' The main window opens for a logged user; settings are saved on exit.
    <Fact>
    Public Sub MainWindowOpens()
        StartFixture.Init()
        Assert.True(SC.Login("demo", "demo"))
        OpenMainWindow()
        Assert.True(oFrMain.IsMdiContainer)
        oFrMain.Close()
        oFrMain.Dispose()
        oFrMain = Nothing
        US.SaveSettings()
        Assert.True(DM.GetData("select * from USERSET where IDUSER=" & IdUser.ToString).Count > 0)
    End Sub

    ' Reindex rebuilds the tables and their CDX files and keeps every row.
    <Fact>
    Public Sub ReindexKeepsRows()
        StartFixture.Init()
        Dim nId As Integer = NewUser("KEEPME", "pw", True)
        IsReindex = True
        Dim fr As New FrReindex
        fr.RunReindex()
        fr.Dispose()
        IsReindex = False
        Assert.True(File.Exists(DbfDataPath & "USERS.CDX"))
        Assert.True(New Security().Login("keepme", "pw"))
        Assert.Equal(nId, IdUser)
    End Sub

    ' Information saves the practice's name to SYSINFO.
    <Fact>
    Public Sub InformationSaves()
        StartFixture.Init()
        Assert.True(SC.Login("demo", "demo"))
        Dim fr As New FrSysInfoEdit
        fr.Show()
        fr.TxCompany.Text = "Test Practice"
        fr.BtSave.PerformClick()
        Assert.Equal("Test Practice", SI.Company)
    End Sub

    ' The to-do list's calendar, a day picked and taken by Enter: the list shows the
    ' tasks of that day.
    <Fact>
    Public Sub TodoCalendarEnterShowsTheDaysTasks()
        StartFixture.Init()
        Assert.True(SC.Login("demo", "demo"))
        OpenMainWindow()
        Dim rw As TodoListRow = NewTodoTask(Today.AddDays(2), "Order the flu vaccine")
        Dim oTodo As New TodoList
        Dim fr As TodoListWindow = ShowTodoList(oTodo)
        Try
            Assert.DoesNotContain(rw.Id, TodoTaskIds(fr))
            fr.oSmallCalendar.PerformClick()
            fr.oCalendar.SetDate(Today.AddDays(2))
            GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fr.oCalendar, New Object() {New KeyPressEventArgs(ControlChars.Cr)})
            Assert.Equal(Today.AddDays(2), oTodo.TodoDate)
            Assert.Contains(rw.Id, TodoTaskIds(fr))
        Finally
            fr.Dispose()
        End Try
    End Sub

    ' The to-do list's next-day arrow, then its calendar opened and taken with Ok: the
    ' list stays on the arrow's day.
    <Fact>
    Public Sub TodoCalendarOkKeepsTheArrowsDay()
        StartFixture.Init()
        Assert.True(SC.Login("demo", "demo"))
        OpenMainWindow()
        Dim rw As TodoListRow = NewTodoTask(Today.AddDays(1), "Call the pharmacy")
        Dim oTodo As New TodoList
        Dim fr As TodoListWindow = ShowTodoList(oTodo)
        Try
            fr.BtNextDay.PerformClick()
            Assert.Contains(rw.Id, TodoTaskIds(fr))
            fr.oSmallCalendar.PerformClick()
            fr.BtCalOk.PerformClick()
            Assert.Equal(Today.AddDays(1), oTodo.TodoDate)
            Assert.Contains(rw.Id, TodoTaskIds(fr))
        Finally
            fr.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A daily task of the user from dDate on, as the task form saves it.
    ''' </summary>
    Private Shared Function NewTodoTask(ByVal dDate As Date, ByVal sText As String) As TodoListRow
        Dim rw As New TodoListRow
        rw.IdUser = IdUser
        rw.TaskDate = dDate
        rw.TaskText = sText
        TD.SaveNewRow(rw)
        Return rw
    End Function

    ''' <summary>
    ''' The list's window as TodoList.Show opens it, on its own (not in the main window).
    ''' </summary>
    Private Shared Function ShowTodoList(ByVal oTodo As TodoList) As TodoListWindow
        oTodo.InitFrTodoList()
        oTodo.LoadTodoData()
        oTodo.CheckHighTasks()
        oTodo.FrTodoList.Show()
        Return oTodo.FrTodoList
    End Function

    Private Shared Function TodoTaskIds(ByVal fr As TodoListWindow) As List(Of Integer)
        Return fr.LsTasks.Items.Cast(Of TodoListRow).Select(Function(r) r.Id).ToList
    End Function

    ' A new to-do task is stored for the user.
    <Fact>
    Public Sub TodoTaskSaved()
        StartFixture.Init()
        Assert.True(SC.Login("demo", "demo"))
        Dim rw As New TodoListRow
        rw.IdUser = IdUser
        rw.TaskDate = Today
        rw.TaskText = "Call the lab"
        TD.SaveNewRow(rw)
        Assert.True(DM.GetData("select * from TODOLIST where ID=" & rw.Id.ToString).Count = 1)
    End Sub

End Class
