' Main MDI window of the application: the constructor runs FormNew, which shows a wait form unless
' started from ExtAPI, loads lookup data, builds the menu and tool strip through ToolbarMenuInit
' and decides whether logout checking is on. Form_Load wraps the MDI client handle in an
' MDIClientWindow with this form as its IMDIClientNotify, and the WndProc implementation paints
' the background image and logo there and runs the logout check. RePos lays out the demo tutorial
' panel, the filled child forms and the error trace list, using the GetClient functions, and does
' nothing until Loaded is set. The tool strip's panel and offset are saved into US when the handle
' is destroyed and restored in FormShown on the next start.
#Region " Option Statements "

Option Strict On
Option Explicit On

#End Region

#Region " Imports "

Imports ExtAPI.ZENTEVEL

Imports System.Text
Imports System.Runtime.InteropServices

#End Region

#Region "DLL"
#End Region
Partial Friend Class FrMain
    Inherits System.Windows.Forms.Form
    Implements IMDIClientNotify

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Lives only during FormNew: it is passed to the DM loaders for progress, then disposed and
    ''' set to Nothing, so it is Nothing once construction finishes.
    ''' </summary>
    Friend oFrWaitLoading As FrWaitLoading

    ''' <summary>
    ''' Set by SetScreenOptions; RePos writes the logo coordinates into it and WndProc reads the
    ''' background image and logo from it when painting.
    ''' </summary>
    Private oCurScreenOptions As spScreenOptions

    ''' <summary>
    ''' Stays False until near the end of FormNew, so the RePos calls made earlier (from
    ''' SetScreenOptions and from resize events) do nothing before the panels and menu exist.
    ''' </summary>
    Private Loaded As Boolean

    ''' <summary>
    ''' ToolbarMenuInit joins TbMain to exactly one of these four panels, picked from
    ''' US.LsToolBarPanel, and FormHandleDestroyed finds that panel again by its child count.
    ''' </summary>
    Friend TbPanelTop As System.Windows.Forms.ToolStripPanel
    Friend TbPanelBottom As System.Windows.Forms.ToolStripPanel
    Friend TbPanelLeft As System.Windows.Forms.ToolStripPanel
    Friend TbPanelRight As System.Windows.Forms.ToolStripPanel

    ''' <summary>
    ''' Created only in full-menu mode; its buttons are recognised by Name in TbItemClicked and
    ''' mapped to numeric menu ids.
    ''' </summary>
    Friend TbMain As System.Windows.Forms.ToolStrip

    ''' <summary>
    ''' Wrapper around MnMain, rebuilt on every ToolbarMenuInit; tool strip clicks and ExtAPI runs
    ''' reach menu commands through its numeric ids.
    ''' </summary>
    Private MenuMain As Menu

    ''' <summary>
    ''' Its height is subtracted in GetClientHeight and added in GetClientTop and RePos, so it must
    ''' exist before any of them runs; ToolbarMenuInit creates it in both modes.
    ''' </summary>
    Private MnMain As MenuStrip

#End Region

#Region "Structures"
    ''' <summary>
    ''' Same sequential layout as the Win32 RECT, filled by GetClientRect; width is right minus left
    ''' and height is bottom minus top.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)> _
    Friend Structure RECT
        Friend left As Int32
        Friend top As Int32
        Friend right As Int32
        Friend bottom As Int32
        Public Overrides Function ToString() As String
            Dim Str As String = _
                    String.Format("left = {0}, top = {1}, right = {2}, " & _
                                  "bottom = {3}", _
                                  left, top, right, bottom)
            Return Str
        End Function
    End Structure

    ''' <summary>
    ''' Same layout as the Win32 PAINTSTRUCT, filled by BeginPaint; rgbReserved is marshalled as a
    ''' fixed 32-byte array so the structure keeps its native size.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)> _
    Friend Structure PAINTSTRUCT
        Friend hdc As IntPtr
        Friend fErase As Int32
        Friend rcPaint As RECT
        Friend fRestore As Int32
        Friend fIncUpdate As Int32
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=32)> _
        Friend rgbReserved As Byte()
        Public Overrides Function ToString() As String
            Dim Str As String = Nothing
            Str = String.Format("hdc = {0} , fErase = {1}, rcPaint = {2}, " & _
                                     "fRestore = {3}, fIncUpdate = {4}", _
                                     hdc, fErase, rcPaint.ToString(), _
                                     fRestore, fIncUpdate)
            Return Str
        End Function
    End Structure
#End Region

#Region "Properties"
#End Region

#Region "Fields"
    ''' <summary>
    ''' Callback signature for EnumChildWindows.
    ''' </summary>
    Public Delegate Function EnumWindowsProc(ByVal hwnd As IntPtr, ByVal lParam As Int32) As Int32

    ''' <summary>
    ''' WndProc uses it to size the destination rectangle to the MDI client area.
    ''' </summary>
    <DllImport("user32", EntryPoint:="GetClientRect")> _
    Friend Shared Function GetClientRect(ByVal hwnd As IntPtr, ByRef lpRect As RECT) As Int32
    End Function

    ''' <summary>
    ''' Returns the device context in lpPaint.hdc; each call in WndProc is paired with EndPaint on
    ''' the same structure.
    ''' </summary>
    <DllImport("user32", EntryPoint:="BeginPaint")> _
    Friend Shared Function BeginPaint( _
                    ByVal hwnd As IntPtr, _
                    ByRef lpPaint As PAINTSTRUCT) As Int32
    End Function

    <DllImport("user32", EntryPoint:="EndPaint")> _
    Friend Shared Function EndPaint( _
                    ByVal hwnd As IntPtr, _
                    ByRef lpPaint As PAINTSTRUCT) As Int32
    End Function

    ''' <summary>
    ''' Form_Load calls it on the MDI client handle, only on the Win32NT platform.
    ''' </summary>
    <DllImport("user32", EntryPoint:="SetClassLong", _
        CharSet:=CharSet.Auto)> _
     Friend Shared Function SetClassLong(ByVal hwnd As IntPtr, _
                                        ByVal nIndex As Int32, _
                                        ByVal dwNewLong As Int32) _
                                        As IntPtr
    End Function

    <DllImport("user32.dll", SetLastError:=True)> _
    Friend Shared Function EnumChildWindows( _
        ByVal hWndParent As IntPtr, _
        ByRef lpEnumFunc As EnumWindowsProc, _
        ByVal lParam As Int32) _
        As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Friend Shared Function GetClassName( _
            ByVal hWnd As IntPtr, _
            ByRef lpClassName As StringBuilder, _
            ByVal nMaxCount As Int32) _
            As IntPtr
    End Function

    <DllImport("user32", EntryPoint:="InvalidateRect")> _
    Friend Shared Function InvalidateRect( _
                    ByVal hwnd As IntPtr, _
                    ByRef lpRect As RECT, _
                    ByVal bErase As Int32) _
                    As IntPtr
    End Function

    ''' <summary>
    ''' Created in Form_Load from this form's handle; the field keeps the MDIClientWindow referenced
    ''' for the form's lifetime.
    ''' </summary>
    Private mdiClient As MDIClientWindow = Nothing

#End Region


#Region " Methods "
    ''' <summary>
    ''' InitializeComponent must run first because FormNew uses designer controls such as Timer1 and
    ''' PnDemoTutorial.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' The order matters: the menu and panels must exist before RePos measures them, data loads
    ''' need the wait form for progress, and Loaded is set only just before the final RePos so the
    ''' layout runs once with everything in place.
    ''' </summary>
    Private Sub FormNew()


        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        If Me.DesignMode Then
            IsDesign = True
            IsNotDesign = False


        Else
            IsDesign = False
            IsNotDesign = True


        End If
        oFrWaitLoading = New FrWaitLoading

        ' ExtAPI runs show no splash, but the wait form object is still created because the
        ' loaders below receive it.
        If IsRunFromExtAPI Then

        Else
            oFrWaitLoading.Show()
            oFrWaitLoading.Refresh()
            Threading.Thread.Sleep(3)
        End If

        ShowMainCaption()

        ' RePos is called from here, but Loaded is still False, so only the options are stored at
        ' this point.
        SetScreenOptions(New spScreenOptions("MAINSCR.JPG", "MPMOFFICE.PNG"))

        ' IsRunFromExtAPI doubles as the short-menu flag, so ExtAPI runs get a menu strip and no
        ' tool strip panels.
        ToolbarMenuInit(IsRunFromExtAPI)

        ' The caption with GC memory is refreshed every 500 ms only in developer runs with
        ' ShowGcMemory; in every other case the timer is off.
        If IsDev Then
            If ShowGcMemory Then
                Timer1.Interval = 500
                Timer1.Enabled = True
            Else
                Timer1.Enabled = False
            End If
        Else
            Timer1.Enabled = False
        End If


        ' The three full loads are skipped in developer runs; the insurance type ids and the
        ' zip-code download thread are started in every run.
        If Not IsDev Then
            DM.LoadalDiagnos(oFrWaitLoading)
            DM.LoadalProcCode(oFrWaitLoading)
            DM.LoadAlZipCodes(oFrWaitLoading)
        End If
        DM.InsTypePB33.LoadIds()
        DM.ZipCodes.StartThreadDownloadData()

        ' Each of the four CmDiag objects is built with its own name and reloaded at once.
        CmDiag1 = New CmDiag("CmDiag1")
        CmDiag1.ReLoad()
        CmDiag2 = New CmDiag("CmDiag2")
        CmDiag2.ReLoad()
        CmDiag3 = New CmDiag("CmDiag3")
        CmDiag3.ReLoad()
        CmDiag4 = New CmDiag("CmDiag4")
        CmDiag4.ReLoad()

        ' Logout checking is on only when LOGIN.DBF exists in the data path and this is not a
        ' developer run; for example, a missing file or IsDev both give False. Or evaluates both
        ' sides, which only costs the file check.
        If Not IsFileExist(DbfDataPath & "LOGIN.DBF") Or IsDev Then
            IsCheckLogOut = False
        Else
            IsCheckLogOut = True
        End If

        ' The wait form is disposed and the field cleared here, so no later code may use
        ' oFrWaitLoading.
        oFrWaitLoading.SetProgress(100)
        oFrWaitLoading.Hide()
        oFrWaitLoading.Visible = False
        oFrWaitLoading.Dispose()
        oFrWaitLoading = Nothing
        Me.MinimumSize = New System.Drawing.Size(545, 180)

        If IsDev Then
            Me.WindowState = FormWindowState.Normal
        End If

        ' Set before RePos so that this call actually positions the controls.
        Loaded = True

        RePos()
        Me.ResumeLayout(False)
    End Sub
    Private Sub FrMain_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.FontChanged

    End Sub


    ''' <summary>
    ''' SetClassLong is only applied on Win32NT, the same platform check WndProc uses before drawing
    ''' the background itself. In developer runs the window gets a fixed size and position.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SuspendLayout()
        mdiClient = New MDIClientWindow(Me, Me.Handle)
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then FrMain.SetClassLong(mdiClient.Handle, -10, 0)
        If IsDev Then
            Me.Width = 1200
            Me.Height = 1100
            Me.Top = 30
            Me.Left = 340
        End If
        Me.ResumeLayout(False)
        DM.CheckAuditTrail4Clear()
    End Sub

    ''' <summary>
    ''' Restores the saved offset along the panel's free axis: side panels (1 right, else left) take
    ''' a Top, top and bottom panels (2 and 3) take a Left. The codes match ToolbarMenuInit and
    ''' FormHandleDestroyed. The cursor reset and TD.Run happen only when a tool strip exists.
    ''' </summary>
    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        If Not TbMain Is Nothing Then
            Select Case US.LsToolBarPanel
                Case 1 'Right
                    TbMain.Top = US.LsToolBarTop
                Case 2 'Top
                    TbMain.Left = US.LsToolBarLeft
                Case 3 'Bottom
                    TbMain.Left = US.LsToolBarLeft
                Case Else 'Left
                    TbMain.Top = US.LsToolBarTop
            End Select

            Me.Cursor = Cursors.Default

            TD.Run()
        End If
        ' Shown (by RePos) before the window was made, the tutorial panel lies under the MDI area
        ' under mono until it is brought to the front.
        PnDemoTutorial.BringToFront()

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Empties the list but leaves it and its buttons visible, and keeps ShowFormErrorMessages on.
    ''' </summary>
    Private Sub BtTraceClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtTraceClear.Click
        ShowFormErrorMessages = True
        ListErrorMessagesClear()
    End Sub

    ''' <summary>
    ''' Turns message showing off, empties the list and hides it with all three buttons; no RePos is
    ''' needed since nothing visible moves.
    ''' </summary>
    Private Sub BtTraceHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtTraceHide.Click
        ShowFormErrorMessages = False
        ListErrorMessagesClear()


        BtTraceClear.Visible = False
        BtTraceHide.Visible = False
        BtTraceSave.Visible = False

        LvTrace.Visible = False
    End Sub

    ''' <summary>
    ''' Writes the list to a text file in the temp folder and opens it in Notepad. An empty list
    ''' returns before any file is created. A write failure shows a message and returns, so Notepad
    ''' is started only after a complete write, and a failure to start it is ignored.
    ''' </summary>
    Private Sub BtTraceSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtTraceSave.Click
        Dim orw As System.IO.StreamWriter
        Dim strPath As String
        Dim Err As System.Exception
        Dim E1 As System.Exception

        Dim i As Integer
        Dim LenFirstItem As Integer
        Dim IsNotError As Boolean = False

        strPath = System.IO.Path.GetTempPath() & C_MED & " Messages.txt"
        If LvTrace.Items.Count < 1 Then
            Return
        End If

        ' Width of the first column in the file is the longest trimmed item text; for example,
        ' items "Err" and "Timeout" give 7, so "Err" is padded to 7 characters before the
        ' three-space gap and the second column.
        LenFirstItem = 0
        For i = 0 To LvTrace.Items.Count - 1
            If LenFirstItem < LvTrace.Items.Item(i).Text.Trim.Length Then
                LenFirstItem = LvTrace.Items.Item(i).Text.Trim.Length
            End If
        Next
        Try
            orw = New System.IO.StreamWriter(strPath)
            ' Header line holds the item count and the time as two-digit hours and minutes, for
            ' example "#12, 09:05", followed by a blank line.
            orw.Write(C_MED & ", Error messages #" & LvTrace.Items.Count.ToString & _
                      ", " & Now.TimeOfDay.Hours.ToString("D2") & _
                      ":" & Now.TimeOfDay.Minutes.ToString("D2") & _
                      nl & nl)

            For i = 0 To LvTrace.Items.Count - 1
                orw.Write(Padr(LvTrace.Items.Item(i).Text, LenFirstItem) & _
                          "   " & _
                          LvTrace.Items.Item(i).SubItems(1).Text & _
                          nl)
            Next
            orw.Flush()
            orw.Close()
            orw = Nothing
            IsNotError = True
        Catch Err
            MsgBox("Cannot save messages")
            Return
        End Try

        If IsNotError Then
            Try
                Process.Start("NOTEPAD.EXE", strPath)
            Catch E1
            End Try
        End If
    End Sub


    Friend Sub ListErrorMessagesClear()
        LvTrace.Items.Clear()
    End Sub

    ''' <summary>
    ''' Passes the flattened first column as the message, while the Enter key handler passes the
    ''' original text kept in the third column (see ListAddErrorMessage).
    ''' </summary>
    Private Sub LvTrace_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LvTrace.DoubleClick
        Dim lit As ListViewItem = LvTrace.SelectedItems.Item(0)
        Dim Form As FrShowError = New FrShowError(lit.SubItems(0).Text, "", lit.SubItems(1).Text, False)
        Form.ShowDialog()
        Form.Dispose()
    End Sub

    Private Sub LvTrace_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LvTrace.KeyPress
        ' Keys.Enter has value 13, so the comparison matches the carriage-return character that
        ' KeyPress delivers for Enter.
        If e.KeyChar = Chr(CInt(Keys.Enter)) Then
            If LvTrace.SelectedItems.Count = 0 Then
                Return
            End If

            Dim lit As ListViewItem = LvTrace.SelectedItems.Item(0)
            Dim Form As FrShowError = New FrShowError(lit.SubItems(2).Text, "", lit.SubItems(1).Text, False)

            Form.ShowDialog()
            Form.Dispose()

        End If
    End Sub
    ''' <summary>
    ''' Patients and Providers first insert a menu item with ids 72 and 76 (72 is also the tool
    ''' strip's Patients command), then open the form through RF.Run after WaitShow; Reindex opens
    ''' its form without a menu item. Any other module code does nothing.
    ''' </summary>
    Friend Sub RunFormExtAPI(ByVal nModule As IExtAPI.ModuleCode)
        Select Case nModule
            Case IExtAPI.ModuleCode.Patients
                Me.MenuMain.Add0ItemAtPos(72 _
                        , "&Patients Data" _
                        , Shortcut.None _
                        , Nothing _
                        , 1)
                WaitShow()
                Dim Form As FrPatient = New FrPatient
                RF.Run(Form)
            Case IExtAPI.ModuleCode.Providers
                Me.MenuMain.Add0ItemAtPos(76 _
                        , "&Providers" _
                        , Shortcut.None _
                        , Nothing _
                        , 1)
                WaitShow()
                Dim Form As FrProviders = New FrProviders
                RF.Run(Form)
            Case IExtAPI.ModuleCode.Reindex
                WaitShow()
                Dim Form As FrReindex = New FrReindex()
                RF.Run(Form)
        End Select

    End Sub

    Friend Sub CloseZENTEVELOffice()
        ' Sets the same closing flag that FormHandleDestroyed and CheckLogOut set, before the form
        ' starts closing.
        IsCloseZENTEVELOfficeBegin = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Client width less both side toolbar panels (none in short-menu mode) and one 3D border on
    ''' each side. For example, 802 - 70 - 0 - 2 - 2 = 728.
    ''' </summary>
    Friend Function GetClientWidth() As Integer
        ' ToolbarMenuInit sets all four panels together, so a Nothing left panel also means a
        ' Nothing right panel (short-menu mode).
        If Me.TbPanelLeft Is Nothing Then
            Return Me.ClientSize.Width - _
                             SystemInformation.Border3DSize.Width - _
                             SystemInformation.Border3DSize.Width
        End If
        GetClientWidth = Me.ClientSize.Width - _
                         Me.TbPanelLeft.Width - _
                         Me.TbPanelRight.Width - _
                         SystemInformation.Border3DSize.Width - _
                         SystemInformation.Border3DSize.Width
    End Function

    ''' <summary>
    ''' Client height less the menu strip, the top and bottom tool strip panels and one 3D border at
    ''' each edge; for example, 600 - 24 - 56 - 0 - 2 - 2 = 516 with the tool strip on the top panel
    ''' and an empty bottom panel. In short-menu mode only the menu and borders are subtracted.
    ''' </summary>
    Friend Function GetClientHeight() As Integer
        If Me.TbPanelTop Is Nothing Then
            Return Me.ClientSize.Height - Me.MnMain.Height - _
                             SystemInformation.Border3DSize.Height - _
                             SystemInformation.Border3DSize.Height
        Else
            Return Me.ClientSize.Height - Me.MnMain.Height - _
                             Me.TbPanelTop.Height - _
                             Me.TbPanelBottom.Height - _
                             SystemInformation.Border3DSize.Height - _
                             SystemInformation.Border3DSize.Height
        End If
    End Function

    ''' <summary>
    ''' Offset of the inner top edge: menu height plus top panel height plus one border, for example
    ''' 24 + 56 + 2 = 82; without panels only the menu and the border count.
    ''' </summary>
    Friend Function GetClientTop() As Integer
        If TbPanelTop Is Nothing Then Return MnMain.Height + SystemInformation.Border3DSize.Height
        GetClientTop = MnMain.Height + TbPanelTop.Height + _
                       SystemInformation.Border3DSize.Height

    End Function

    ''' <summary>
    ''' Offset of the inner left edge: left panel width plus one border, or just the border when
    ''' there are no panels.
    ''' </summary>
    Friend Function GetClientLeft() As Integer
        If TbPanelLeft Is Nothing Then Return SystemInformation.Border3DSize.Width
        GetClientLeft = TbPanelLeft.Width + _
                       SystemInformation.Border3DSize.Width

    End Function

    ''' <summary>
    ''' Does nothing until Loaded; after that it is run on resize, tool strip drags, screen option
    ''' changes and when the trace list is shown.
    ''' </summary>
    Friend Sub RePos()
        If Loaded = True Then
            Me.SuspendLayout()
            If Me.oCurScreenOptions.IsMedEffectLogoImage Then
                ' The logo sits 8 px from the left and 10 px above the bottom of the client
                ' height; for example, a client height of 516 and a 40 px logo give Y = 466.
                ' WndProc draws it at these coordinates.
                Me.oCurScreenOptions.MedEffectLogoX = 8
                Me.oCurScreenOptions.MedEffectLogoY = _
                        Me.GetClientHeight() - _
                        Me.oCurScreenOptions.MedEffectLogoImage.Height - 10
            End If

            If IsDemoTutorial Then
                ' Right-aligns the panel 10 px inside the client area; for example, width 728,
                ' panel 250 and left 72 give 728 - 250 - 10 + 72 = 540.
                PnDemoTutorial.Left = GetClientWidth() - PnDemoTutorial.Width - 10 + GetClientLeft()
                PnDemoTutorial.Top = GetClientTop() + 10
                PnDemoTutorial.BorderStyle = BorderStyle.Fixed3D
                PnDemoTutorial.Visible = True
            Else
                PnDemoTutorial.Visible = False
            End If

            RF.RePosFilledForms()

            ' The trace list is placed only in full-menu mode; TbPanelTop is used below without
            ' its own check because the panels are created together.
            If Not TbPanelLeft Is Nothing Then

                LvTrace.Left = Me.TbPanelLeft.Width + 5
                LvTrace.Top = MnMain.Height + TbPanelTop.Height + 5

                ' The 21 px added to the two column widths leaves room beyond the columns inside
                ' the list.
                LvTrace.Width = LvTrace.Columns(0).Width + 21 + _
                                LvTrace.Columns(1).Width
                LvTrace.Height = 205

                ' The three trace buttons sit in one row 5 px below the list, each 5 px right of
                ' the previous one.
                BtTraceClear.Left = LvTrace.Left
                BtTraceClear.Top = LvTrace.Top + LvTrace.Height + 5

                BtTraceHide.Left = BtTraceClear.Left + BtTraceClear.Width + 5
                BtTraceHide.Top = LvTrace.Top + LvTrace.Height + 5

                BtTraceSave.Left = BtTraceHide.Left + BtTraceHide.Width + 5
                BtTraceSave.Top = LvTrace.Top + LvTrace.Height + 5
            End If

            Me.ResumeLayout(False)
        End If
    End Sub

    ''' <summary>
    ''' Positions the list through RePos only when it changes from hidden to visible.
    ''' </summary>
    Friend Sub ShowListErrorMessages()
        If LvTrace.Visible = False Then
            LvTrace.Visible = True

            BtTraceClear.Visible = True
            BtTraceHide.Visible = True
            BtTraceSave.Visible = True

            RePos()
        End If
    End Sub

    ''' <summary>
    ''' No RePos is needed on hiding, since the remaining layout does not depend on the list.
    ''' </summary>
    Friend Sub HideListErrorMessages()
        If LvTrace.Visible Then
            LvTrace.Visible = False

            BtTraceClear.Visible = False
            BtTraceHide.Visible = False
            BtTraceSave.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The first column holds the message with each carriage return replaced by " , " (for example
    ''' "A" CR "B" becomes "A , B"), the second holds sStr2 and the third keeps the original text.
    ''' Saving, double-click and Enter rely on this column order.
    ''' </summary>
    Friend Sub ListAddErrorMessage(ByVal sMessageOrig As String, ByVal sStr2 As String)

        Dim lit As ListViewItem
        Dim sMessage As String

        sMessage = sMessageOrig.Replace(vbCr, " , ")

        lit = New ListViewItem(sMessage)

        lit.SubItems.Add(sStr2)
        lit.SubItems.Add(sMessageOrig)

        LvTrace.Items.Add(lit)
        LvTrace.Refresh()
    End Sub

    ''' <summary>
    ''' When the options carry a background image the form's BackgroundImage is left as is, since
    ''' WndProc draws the picture on the MDI client; otherwise it is cleared. RePos then recomputes
    ''' the logo position for the new options.
    ''' </summary>
    Friend Sub SetScreenOptions(ByVal loNewOptions As spScreenOptions)
        oCurScreenOptions = loNewOptions
        If oCurScreenOptions.IsBackImage Then

        Else
            Me.BackgroundImage = Nothing
        End If
        RePos()
    End Sub

    ''' <summary>
    ''' Developer runs show the full version and data path, plus the total managed memory when
    ''' ShowGcMemory is on; other runs show only the short version.
    ''' </summary>
    Friend Sub ShowMainCaption()
        If IsDev Then
            If ShowGcMemory Then
                Me.Text = C_MED & " ver.  " & _
                          pcFullVersion & _
                          "  Data:  " & DbfDataPath & _
                          "  Mem: " & GC.GetTotalMemory(False).ToString("###,###0")

            Else
                Me.Text = C_MED & " ver.  " & _
                          pcFullVersion & _
                          "  Data:  " & DbfDataPath

            End If
        Else
            Me.Text = C_MED + " ver.  " + pcFullVersionShort

        End If
    End Sub


    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()

    End Sub

    ''' <summary>
    ''' Keeps the memory figure in the caption current; Timer1 runs only under the conditions set in
    ''' FormNew.
    ''' </summary>
    Private Sub Timer1_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        ShowMainCaption()
    End Sub


    ''' <summary>
    ''' Aligns the timer to the quarter hour: while Is15MinIncToDo is False it ticks every minute
    ''' until the minute is divisible by 15, then switches to 15 minutes for good. For example, a
    ''' tick at 10:07 keeps 1 minute, a tick at 10:15 sets the flag and 900000 ms.
    ''' </summary>
    Private Sub TimerTodoList_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTodoList.Tick
        If Is15MinIncToDo Then
            Me.TimerTodoList.Interval = 15 * 60 * 1000
            Return
        End If

        If DateTime.Now.Minute Mod 15 = 0 Then
            Is15MinIncToDo = True
            TimerTodoList.Interval = 15 * 60 * 1000
        Else
            TimerTodoList.Interval = 1 * 60 * 1000
        End If
    End Sub

#End Region

#Region " TOOLBAR"
    ''' <summary>
    ''' The click handler is removed before the strip is disposed; the strip and all four panels are
    ''' then disposed and cleared, and the rebuild always uses the full menu, even in ExtAPI runs.
    ''' </summary>
    Friend Sub ToolbarReLoad()
        If Not TbMain Is Nothing Then
            RemoveHandler TbMain.ItemClicked, AddressOf TbItemClicked

            TbMain.Dispose()
            TbMain = Nothing

            TbPanelBottom.Dispose()
            TbPanelBottom = Nothing

            TbPanelLeft.Dispose()
            TbPanelLeft = Nothing

            TbPanelRight.Dispose()
            TbPanelRight = Nothing

            TbPanelTop.Dispose()
            TbPanelTop = Nothing
        End If
        ' The menu strip is rebuilt too, so the old one leaves the form.
        MnMain.Dispose()

        ToolbarMenuInit(False)
    End Sub


    Private Sub ToolbarMenuInit(ByVal IsShortMenu As Boolean)

        ' The short menu, used for ExtAPI runs, builds no tool strip panels. The GetClient
        ' functions and RePos check for Nothing because of this.
        If IsShortMenu Then
            TbPanelTop = Nothing
            TbPanelBottom = Nothing
            TbPanelLeft = Nothing
            TbPanelRight = Nothing

            ' The Menu object is built with the same short-menu flag, so it knows which menu
            ' variant to create on MnMain.
            MnMain = New MenuStrip
            MenuMain = Nothing

            MenuMain = New Menu(Me, MnMain, IsShortMenu)

            MnMain.Dock = DockStyle.Top

            MainMenuStrip = MnMain
            Me.Controls.Add(MnMain)
        Else
            TbPanelTop = New System.Windows.Forms.ToolStripPanel
            TbPanelTop.Dock = System.Windows.Forms.DockStyle.Top

            TbPanelBottom = New System.Windows.Forms.ToolStripPanel
            TbPanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom

            TbPanelLeft = New System.Windows.Forms.ToolStripPanel
            TbPanelLeft.Dock = System.Windows.Forms.DockStyle.Left

            TbPanelRight = New System.Windows.Forms.ToolStripPanel
            TbPanelRight.Dock = System.Windows.Forms.DockStyle.Right

            TbMain = New System.Windows.Forms.ToolStrip

            ' Panel codes: 1 right, 2 top, 3 bottom, anything else left, the same codes FormShown
            ' and FormHandleDestroyed use.
            Select Case US.LsToolBarPanel
                Case 1
                    TbPanelRight.Join(Me.TbMain)
                Case 2
                    TbPanelTop.Join(Me.TbMain)
                Case 3
                    TbPanelBottom.Join(Me.TbMain)
                Case Else
                    TbPanelLeft.Join(Me.TbMain)
            End Select

            MnMain = New MenuStrip
            MenuMain = Nothing

            MenuMain = New Menu(Me, MnMain, IsShortMenu)

            MnMain.Dock = DockStyle.Top

            MainMenuStrip = MnMain

            AddHandler TbMain.ItemClicked, AddressOf Me.TbItemClicked
            AddHandler TbMain.EndDrag, AddressOf Me.TbMainEndDrag

            ' Button names must match the cases in TbItemClicked; the LC settings leave out the
            ' electronic, statement, payment and schedule buttons when those features are off.
            AddTbButton("BtPatients", "Patients", IC.TbPatients)
            AddTbButton("BtClaims", "Charges", IC.TbClaims)


            AddTbSeparator("Sp1")
            AddTbButton("BtRep1500Form", "Paper", IC.Tb1500Form)
            If Not LC.DisElectronic Then
                AddTbButton("BtElectronic", "Electronic", IC.TbElectronic)
            End If
            AddTbButton("BtZENTEVELClearinghouse", "MPMedi", IC.TbZENTEVELClearinghouse)

            If Not LC.DisStatements Then
                AddTbButton("BtStatements", "Statements", IC.TbStatements)
            End If
            If Not LC.DisPaynAdj Then
                AddTbSeparator("Sp2")
                ' In the button text a doubled ampersand shows one literal ampersand; the tooltip
                ' keeps the single one.
                AddTbButton("BtPayNadj", "Pay && Adj", "Pay & Adj", IC.TbPayAdj)
                AddTbButton("BtTransactions", "Transactions", IC.TbTransactions)
            End If
            If LC.EnbSchedules Then
                AddTbSeparator("Sp3")
                AddTbButton("BtSchedules", "Schedules", IC.TbSchedules)
            End If
            If IsDev Then
                AddTbSeparator("Sp3")
                ' The developer button reuses the patients image and runs menu id 5.
                AddTbButton("BtDevTest", "Developer", IC.TbPatients)
            End If

            ' The panels and menu strip are added to the form only after the tool strip is filled.
            Me.Controls.Add(TbPanelRight)
            Me.Controls.Add(TbPanelLeft)
            Me.Controls.Add(TbPanelBottom)
            Me.Controls.Add(TbPanelTop)
            Me.Controls.Add(MnMain)
        End If
    End Sub

    ''' <summary>
    ''' Dragging the tool strip can move it to another panel and change panel sizes, so the layout
    ''' and the background are redone.
    ''' </summary>
    Private Sub TbMainEndDrag(ByVal sender As Object, ByVal e As System.EventArgs)
        RePos()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Every button shows its image above the text at original size, in the shared bold font, with
    ''' a width of 68.
    ''' </summary>
    Private Sub AddTbButton(ByVal sName As String, ByVal sText As String, ByVal oImage As System.Drawing.Image)
        Dim tbbt As ToolStripButton = New ToolStripButton()
        tbbt.Name = sName
        tbbt.Image = oImage
        tbbt.Text = sText
        tbbt.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        tbbt.TextImageRelation = TextImageRelation.ImageAboveText
        tbbt.ImageScaling = ToolStripItemImageScaling.None
        tbbt.Font = FN.FnMsSansSerif825Bold
        tbbt.Width = 68

        TbMain.Items.Add(tbbt)
    End Sub

    ''' <summary>
    ''' Same as the other overload, with a tooltip that can differ from the button text.
    ''' </summary>
    Private Sub AddTbButton(ByVal sName As String, ByVal sText As String, _
                            ByVal sToolTipText As String, _
                            ByVal oImage As System.Drawing.Image)
        Dim tbbt As ToolStripButton = New ToolStripButton()
        tbbt.Name = sName
        tbbt.Image = oImage
        tbbt.Text = sText
        tbbt.ToolTipText = sToolTipText
        tbbt.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        tbbt.TextImageRelation = TextImageRelation.ImageAboveText
        tbbt.ImageScaling = ToolStripItemImageScaling.None
        tbbt.Font = FN.FnMsSansSerif825Bold
        tbbt.Width = 68
        TbMain.Items.Add(tbbt)
    End Sub

    Private Sub AddTbSeparator(ByVal sName As String)
        Dim SPe As ToolStripSeparator = New ToolStripSeparator()
        SPe.Name = sName
        SPe.AutoSize = True
        TbMain.Items.Add(SPe)
    End Sub

    ''' <summary>
    ''' Maps button names to Menu ids; separators are ignored, and any other name is reported
    ''' through ms with the name after an "Er624:" prefix.
    ''' </summary>
    Private Sub TbItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Dim sName As String = e.ClickedItem.Name
        Select Case sName
            Case "BtPatients"
                MenuMain.RunMenu(72)
            Case "BtNewClaims"
                MenuMain.RunMenu(02)
            Case "BtClaims"
                MenuMain.RunMenu(03)
            Case "BtRep1500Form"
                MenuMain.RunMenu(21)
            Case "BtElectronic"
                MenuMain.RunMenu(07)
            Case "BtStatements"
                MenuMain.RunMenu(84)
            Case "BtPayNadj"
                MenuMain.RunMenu(73)
            Case "BtTransactions"
                MenuMain.RunMenu(104)
            Case "BtSchedules"
                MenuMain.RunMenu(82)
            Case "BtDevTest"
                MenuMain.RunMenu(05)
            Case "Sp1"

            Case "Sp2"

            Case "Sp3"

            Case "BtZENTEVELClearinghouse"
                MenuMain.RunMenu(114)
            Case Else
                ms("Er624:" & sName)
        End Select
    End Sub

#End Region

#Region "Demo Tutorial and links"
    ''' <summary>
    ''' Clearing IsDemoTutorial keeps later RePos calls from showing the panel again.
    ''' </summary>
    Private Sub BtHideDemoTutorial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtHideDemoTutorial.Click
        IsDemoTutorial = False
        PnDemoTutorial.Visible = False
        RePos()
    End Sub

    ''' <summary>
    ''' Both setup guide links mark themselves visited and open the same setup file.
    ''' </summary>
    Private Sub LbSetupGuide1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LbSetupGuide1.LinkClicked
        LbSetupGuide1.Links(LbSetupGuide1.Links.IndexOf(e.Link)).Visited = True
        ShowFile(C_MEDQSETUP)
    End Sub

    Private Sub LbManual_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LbManual.LinkClicked
        LbManual.Links(LbManual.Links.IndexOf(e.Link)).Visited = True
        ShowFile(C_MEDMANUAL)
    End Sub

    Private Sub LbSetupGuide2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LbSetupGuide2.LinkClicked
        LbSetupGuide2.Links(LbSetupGuide2.Links.IndexOf(e.Link)).Visited = True
        ShowFile(C_MEDQSETUP)
    End Sub

    ''' <summary>
    ''' A file found under ExePath is opened through its shell association, and failures are
    ''' reported in a message box; a file not found locally is opened from C_MEDSITE in
    ''' IExplore.exe.
    ''' </summary>
    Friend Sub ShowFile(ByVal sFile As String)
        Dim sFileName As String
        sFileName = ExePath & sFile
        If (FileExist(sFileName)) Then
            Try
                Process.Start(sFileName)
            Catch ex As Exception
                If "PDF" = IO.Path.GetExtension(sFile).Trim.ToUpper Then
                    MsgBox("Cannot found Acrobat Reader utility.", MsgBoxStyle.Exclamation, C_MED)
                Else
                    MsgBox("Cannot found viewer for file:" & sFile, MsgBoxStyle.Exclamation, C_MED)
                End If
            End Try
        Else
            sFileName = C_MEDSITE & sFile
            Process.Start("IExplore.exe", sFileName)
        End If
    End Sub

#End Region

#Region "Image form Background"

    ''' <summary>
    ''' The logout check runs first on each message, even when minimized. Minimized windows,
    ''' developer runs and non-NT platforms then return with doDefault untouched, so normal handling
    ''' paints the area.
    ''' </summary>
    Public Sub WndProc(ByRef m As System.Windows.Forms.Message, ByRef doDefault As Boolean) Implements IMDIClientNotify.WndProc
        Const WM_PAINT As Integer = &HF
        Const WM_ERASEBKGND As Integer = &H14


        Dim ps As PAINTSTRUCT

        If IsCheckLogOut Then
            CheckLogOut()
        End If

        If WindowState = FormWindowState.Minimized Then
            Return
        End If
        If IsDev Then
            Return
        End If
        ' The picture is drawn through user32, which only Windows has; elsewhere the default
        ' handler paints the area.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return

        Select Case m.Msg
            Case WM_PAINT
                ' BeginPaint supplies the device context; the whole background image is stretched
                ' onto the client rectangle, for example 1024x768 scaled down to 728x516, and the
                ' logo is drawn unscaled at the RePos coordinates.
                ps = New PAINTSTRUCT()
                BeginPaint(m.HWnd, ps)
                Dim g As Graphics = Graphics.FromHdc(ps.hdc)

                Dim rect As Rectangle
                Dim clpRect As RECT
                GetClientRect(m.HWnd, clpRect)
                rect = New Rectangle(0, 0, Me.oCurScreenOptions.BackImage.Width, Me.oCurScreenOptions.BackImage.Height) ' original image
                Dim rect2 As Rectangle = New Rectangle(0, 0, clpRect.right - clpRect.left, clpRect.bottom - clpRect.top) ' paint to

                g.DrawImage(Me.oCurScreenOptions.BackImage, rect2, rect, System.Drawing.GraphicsUnit.Pixel)
                g.DrawImage(Me.oCurScreenOptions.MedEffectLogoImage, Me.oCurScreenOptions.MedEffectLogoX, _
                                                           Me.oCurScreenOptions.MedEffectLogoY, _
                                                           Me.oCurScreenOptions.MedEffectLogoImage.Width, _
                                                           Me.oCurScreenOptions.MedEffectLogoImage.Height)
                g.Dispose()
                g = Nothing
                ' Result 1 and doDefault False tell the caller that the message is handled and the
                ' default painting must be skipped; EndPaint then closes the BeginPaint call.
                m.Result = CType(1, System.IntPtr)
                doDefault = False
                EndPaint(m.HWnd, ps)

            ' Draws the same picture through a Graphics taken from the window handle, since no
            ' BeginPaint context exists for this message, and also reports the message as handled.
            Case WM_ERASEBKGND
                Dim g As Graphics = Graphics.FromHwnd(m.HWnd)

                Dim rect As Rectangle
                Dim clpRect As RECT
                GetClientRect(m.HWnd, clpRect)
                rect = New Rectangle(0, 0, Me.oCurScreenOptions.BackImage.Width, Me.oCurScreenOptions.BackImage.Height) ' original image
                Dim rect2 As Rectangle = New Rectangle(0, 0, clpRect.right - clpRect.left, clpRect.bottom - clpRect.top) ' paint to

                g.DrawImage(Me.oCurScreenOptions.BackImage, rect2, rect, System.Drawing.GraphicsUnit.Pixel)
                g.DrawImage(Me.oCurScreenOptions.MedEffectLogoImage, Me.oCurScreenOptions.MedEffectLogoX, _
                                                           Me.oCurScreenOptions.MedEffectLogoY, _
                                                           Me.oCurScreenOptions.MedEffectLogoImage.Width, _
                                                           Me.oCurScreenOptions.MedEffectLogoImage.Height)
                g.Dispose()
                g = Nothing
                m.Result = CType(1, System.IntPtr)
                doDefault = False
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Records which panel holds TbMain and its offset along that panel; both offsets are reset
    ''' first, so the axis not used by that panel is saved as 0. Short-menu mode and an empty set of
    ''' panels save code 0 (left).
    ''' </summary>
    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        IsCloseZENTEVELOfficeBegin = True
        US.LsToolBarLeft = 0
        US.LsToolBarTop = 0
        If Not TbPanelLeft Is Nothing Then
            If TbPanelLeft.Controls.Count > 0 Then
                US.LsToolBarPanel = 0
                US.LsToolBarTop = TbMain.Top
            ElseIf TbPanelRight.Controls.Count > 0 Then
                US.LsToolBarPanel = 1
                US.LsToolBarTop = TbMain.Top
            ElseIf TbPanelTop.Controls.Count > 0 Then
                US.LsToolBarPanel = 2
                US.LsToolBarLeft = TbMain.Left
            ElseIf TbPanelBottom.Controls.Count > 0 Then
                US.LsToolBarPanel = 3
                US.LsToolBarLeft = TbMain.Left
            Else
                US.LsToolBarPanel = 0
            End If
        Else
            US.LsToolBarPanel = 0
        End If
    End Sub

    ''' <summary>
    ''' When logout checking is on, the user's LOGIN row is removed from the cached table and from
    ''' the database, and a "Log Out" audit entry is written only when AUDITTRAIL.DBF exists.
    ''' </summary>
    Private Sub FrMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If IsCheckLogOut Then
            DM.Login.DeleteRowById(US.IdUser)
            DM.Execute("delete from LOGIN where ID=" & US.IdUser.ToString)
            If IsFileExist(DbfDataPath & "AUDITTRAIL.DBF") Then
                DM.SaveAuditTrailData("", C_ID_EMPTY, #12/30/1899#, "", "Log Out")
            End If
        End If

    End Sub

    ''' <summary>
    ''' The default is overwritten in FormNew; CheckLogOut clears it once a logout has been forced.
    ''' </summary>
    Private IsCheckLogOut As Boolean = True
    ''' <summary>
    ''' Reads this user's LOGIN row; a missing row does nothing. If the trimmed USERMAC differs from
    ''' this session's US.MACaddress, it shows the "Log Out ..!" window and exits the application.
    ''' Clearing IsCheckLogOut first stops further checks from WndProc and makes FormClosed skip
    ''' deleting the LOGIN row, which now holds a different MAC.
    ''' </summary>
    Private Sub CheckLogOut()
        Dim dv As DataView = DM.GetData("Select * From LOGIN where ID = " & US.IdUser.ToString)
        If Not dv Is Nothing AndAlso dv.Count > 0 Then
            If Not Trim(dv.Table.Rows(0).Item("USERMAC").ToString) _
                   .Equals(US.MACaddress) Then
                Dim oFr As FrWaitNativeWindow = New FrWaitNativeWindow(oFrMain, "Log Out ..!")

                IsCheckLogOut = False
                IsCloseZENTEVELOfficeBegin = True

                Application.ExitThread()
                Application.Exit()
                Return
            End If
        End If

    End Sub
End Class
