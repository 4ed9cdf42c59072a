Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Borderless child window drawn straight onto the parent form's handle, showing a message and an
''' icon while work runs.
''' </summary>
Friend Class FrWaitNativeWindow
	Inherits NativeWindow


#Region " NATIVE WINDOW - PROGRESS BAR "
	Private WindowHandle As Integer                 'HWND Variable
	Private nParentHand As IntPtr                   'Kradca putokaz do roditelia
    Private Text1 As String = "Please wait ..."    'Text1 to displey
	''' <summary>
	''' These fields size both the window and its painted background, so the text at 55,23 and the
	''' icon at 10,13 must fit inside them.
	''' </summary>
	Private Width As Integer = 210                  'Wight in pixels
	Private Height As Integer = 64                  'Height in pixels
	Private MyParent As FrMain                      'Formata kojato e roditel 

    'Constructor ---------------------------------------------------------------------[New With Text]-
    '-------------------------------------------------------------------------------------------------
    Friend Sub New(ByVal oParent As FrMain, ByVal sStr1 As String)
        ' The text is set before the handle is created because creation can already send paint
        ' messages that read it.
        Text1 = sStr1
        _New(oParent)
    End Sub

    'Constructor ---------------------------------------------------------------------[New Overload]-
    '-------------------------------------------------------------------------------------------------
    Friend Sub New(ByVal oParent As FrMain)
        _New(oParent)
    End Sub

    'Common Constructor --------------------------------------------------------------------[New Code]-
    '-------------------------------------------------------------------------------------------------
    Private Sub _New(ByVal oParent As FrMain)
        MyParent = oParent
        'Register the the window with the specified CreateParams
        Dim Cp As New CreateParams
        Cp.Caption = ""                                 'Title
        Cp.ClassName = "MDICLIENT"                      'Child Class Name 
        Cp.Width = Width                                'Wight
        Cp.Height = Height                              'Height
        ' Centred on the parent, vertically within the area below its top 50 pixels: an 800x600
        ' parent at 0,0 gives X 295 and Y 293.
        Cp.X = MyParent.Left + CInt(Int((MyParent.Width - Width) / 2))            'Starting Position
        Cp.Y = MyParent.Top + 50 + CInt(Int((MyParent.Height - Height - 50) / 2)) 'Starting Position
        Cp.Parent = oParent.Handle                      'Nazanachavane na roditelia
        nParentHand = oParent.Handle                    'Nazanachavane na roditelia
        Cp.Style = -1870659584
        Cp.ExStyle = 640
        ' Mono's X11 driver maps and destroys a window through Control.FromHandle, which takes only
        ' a control's window (InvalidCastException): there the box is not made.
        If Type.GetType("Mono.Runtime") Is Nothing Then CreateHandle(Cp) 'Create the window and get the handle 
        oParent.Activate() 	                            'Activate the parent form. 
	End Sub
	'When the handle for this window is created, set the WindowHandle value equal to the Window's handle.
	<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
	Protected Overrides Sub OnHandleChange()
		WindowHandle = Me.Handle.ToInt32
	End Sub

    'When the window is created or refreshed, this procedure will paint the window. 
    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' Default handling runs first, then the box is painted over it; the Graphics is
            ' disposed each time.
            Case 20
                MyBase.WndProc(m)
                Dim G As Graphics = Graphics.FromHwnd(Handle)
                G.FillRectangle(Brushes.PaleGoldenrod, 0, 0, Width, Height)
                G.DrawString(Text1, FN.FnMsSansSerif825, Brushes.Black, 55, 23)
                G.DrawImage(IC.Wait, 10, 13)
                G.Dispose()
            Case Else
                Try
                    MyBase.WndProc(m)
                Catch

                End Try
        End Select
	End Sub
#End Region

End Class
