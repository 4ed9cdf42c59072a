''' <summary>
''' Extends the print preview control to record which mouse button was pressed last, keep the scroll
''' bar positions current after each scroll message, and optionally draw a red marker rectangle. The
''' marker uses the MrkGr position and size fields. Callers set IsShowMarker and must trigger a
''' repaint themselves to show or hide it.
''' </summary>
Public Class PreviewCont
    Inherits PrintPreviewControl

    Public VerticalScrollBarValue As Integer
    Public HorizontalScrollBarValue As Integer
    Public IsMouseLastClickedRight As Boolean
    Public IsMouseLastClickedLeft As Boolean

    'markers
    Public IsShowMarker As Boolean = False
    Public MrkGrX As Integer = 5
    Public MrkGrY As Integer = 5
    Public MrkGrWidth As Integer = 500
    Public MrkGrHeight As Integer = 33
    Public MrkRptX As Integer
    Public MrkRptY As Integer
    Public MrkRptWidth As Integer
    Public MrkRptHeight As Integer = 9

    ''' <summary>
    ''' Any button other than left, including middle, counts as right, so exactly one of the two
    ''' flags is True after any press.
    ''' </summary>
    Private Sub PreviewCont_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then
            IsMouseLastClickedLeft = True
            IsMouseLastClickedRight = False
        Else
            IsMouseLastClickedLeft = False
            IsMouseLastClickedRight = True
        End If
    End Sub

    ''' <summary>
    ''' The base handler runs first so the position read afterward is the one just applied; bar
    ''' index 0 is horizontal and 1 vertical, and a failed read leaves the previous value.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        Select Case m.Msg
            Case &H114 ' WM_HSCROLL
                Try
                    HorizontalScrollBarValue = W32.GetScrollPos(Me.Handle, 0)
                Catch ex As Exception
                End Try
            Case &H115 ' WM_VSCROLL
                Try
                    VerticalScrollBarValue = W32.GetScrollPos(Me.Handle, 1)
                Catch ex As Exception
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Drawn after the base paint so the rectangle sits on top of the page image.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        If (IsShowMarker) Then
            e.Graphics.DrawRectangle(Pens.Red, MrkGrX, MrkGrY, MrkGrWidth, MrkGrHeight)
        End If
    End Sub

    ''' <summary>
    ''' Turns a scroll message's wParam into the .NET enum, e.g. wParam &amp;H00320005 has low word
    ''' 5 and gives ThumbTrack.
    ''' </summary>
    Private Function GetScrollEventType(ByVal wParam As IntPtr) As ScrollEventType
        'The low order word of wParam holds the scroll request.
        Dim scrollType As ScrollEventType = ScrollEventType.SmallDecrement

        Select Case CInt(wParam) And &HFFFF

            Case 0 ' SB_LINEUP
                scrollType = ScrollEventType.SmallDecrement
            Case 1 ' SB_LINEDOWN
                scrollType = ScrollEventType.SmallIncrement
            Case 2 ' SB_PAGEUP
                scrollType = ScrollEventType.LargeDecrement
            Case 3 ' SB_PAGEDOWN
                scrollType = ScrollEventType.LargeIncrement
            Case 5 ' SB_THUMBTRACK
                scrollType = ScrollEventType.ThumbTrack
            Case 6 ' SB_TOP
                scrollType = ScrollEventType.First

            Case 7 ' SB_BOTTOM
                scrollType = ScrollEventType.Last

            Case 4 ' SB_THUMBPOSITION
                scrollType = ScrollEventType.ThumbPosition

            Case 8 ' SB_ENDSCROLL
                scrollType = ScrollEventType.EndScroll


            ' Unrecognised request codes are reported as EndScroll rather than raising an error.
            Case Else
                scrollType = ScrollEventType.EndScroll
        End Select

        Return scrollType
    End Function

End Class
