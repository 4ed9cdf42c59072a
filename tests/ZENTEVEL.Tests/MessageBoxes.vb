Imports System.Reflection

''' <summary>
''' The program asks and reports through modal message boxes (MsgBox, MessageBox and its own
''' FrShowError / FrShowMsg). While tests run, each one that opens is read and answered: with the
''' next answer a test queued, else with OK / the default. Tests read what was shown in Shown.
''' </summary>
Friend Module MessageBoxes
    Friend ReadOnly Shown As New List(Of String)
    Private ReadOnly Answers As New Queue(Of DialogResult)
    Private Watcher As System.Threading.Timer

    Friend Sub Start()
        If Watcher IsNot Nothing Then Return
        Watcher = New System.Threading.Timer(AddressOf Answer, Nothing, 200, 200)
    End Sub

    ''' <summary>
    ''' The answer for the next message box that opens.
    ''' </summary>
    Friend Sub Queue(ByVal Result As DialogResult)
        SyncLock Answers
            Answers.Enqueue(Result)
        End SyncLock
    End Sub

    ''' <summary>
    ''' What was shown after the first nCount messages.
    ''' </summary>
    Friend Function Since(ByVal nCount As Integer) As List(Of String)
        SyncLock Shown
            Return Shown.GetRange(nCount, Shown.Count - nCount)
        End SyncLock
    End Function

    Friend Function LastShown() As String
        SyncLock Shown
            If Shown.Count = 0 Then Return ""
            Return Shown(Shown.Count - 1)
        End SyncLock
    End Function

    Private ReadOnly Answered As New HashSet(Of Form)

    ''' <summary>
    ''' On the box's own thread: records what it shows (FrShowError: its title and message) and
    ''' closes it with the answer.
    ''' </summary>
    Private Sub Close(ByVal f As Form, ByVal nResult As DialogResult)
        Dim oText As System.Reflection.FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        SyncLock Shown
            Shown.Add(If(TypeOf f Is FrShowError, f.Text & ": " & CType(f, FrShowError).TxMessage.Text, If(oText Is Nothing, f.Text, CStr(oText.GetValue(f)))))
        End SyncLock
        f.DialogResult = nResult
    End Sub

    Private Sub Answer(ByVal State As Object)
        Dim aForms As New List(Of Form)
        Try
            For Each f As Form In Application.OpenForms
                aForms.Add(f)
            Next
        Catch
            Return
        End Try
        For Each f As Form In aForms
            Try
                If (f.GetType.Name = "MessageBoxForm" OrElse TypeOf f Is FrShowError OrElse TypeOf f Is FrShowMsg) AndAlso f.Modal AndAlso Not Answered.Contains(f) Then
                    Answered.Add(f)
                    Dim nResult As DialogResult = DialogResult.OK
                    SyncLock Answers
                        If Answers.Count > 0 Then nResult = Answers.Dequeue()
                    End SyncLock
                    Dim fm As Form = f
                    fm.BeginInvoke(New MethodInvoker(Sub() Close(fm, nResult)))
                End If
            Catch
            End Try
        Next
    End Sub
End Module
