' Owner-drawn grid with one row per provider: a name column followed by DataCols day columns of
' hours, holidays and days off. Init creates the scroll bars and must run before SetData, which
' supplies the row and header lists. The Paint handler then draws the border, the headers and the
' visible rows starting at GridTopIndex. Clicks, the mouse wheel and keys move GridSelectedIndex,
' CurCol and GridTopIndex and keep both scroll bars in step. Stepping past the first or last day
' column makes MyParent shift the dates, and IsLoaded gates painting and the scroll handlers.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Math


<System.ComponentModel.DesignerCategory("code")> _
Public Class GridTimeTable

    'InitForm
    Public arData As ArrayList
    ''' <summary>
    ''' Header records, one per day column. When NoData is False, PaintHeaders reads indexes 0 to
    ''' DataCols-1 and the vertical-line loop in PaintData reads 0 to DataCols, so the list needs
    ''' DataCols+1 entries.
    ''' </summary>
    Public arHeader As ArrayList
    ''' <summary>
    ''' Receives every navigation and edit request: day shifts, day-off and working-day changes, day
    ''' adjustment and provider setup.
    ''' </summary>
    Public MyParent As FrProvidersTime

    'PaintData
    Public GridSelectedIndex As Integer = 0
    ''' <summary>
    ''' Zero-based selected day column. ScrollH.Value is kept at CurCol + 1.
    ''' </summary>
    Public CurCol As Integer = 0
    ''' <summary>
    ''' Number of day columns drawn. Each row's aDays must hold at least this many entries.
    ''' </summary>
    Public DataCols As Integer = 14

    ''' <summary>
    ''' Its range runs from 0 to DataCols+1; only 1..DataCols map to columns, and the two ends act
    ''' as triggers to shift the dates.
    ''' </summary>
    Public WithEvents ScrollH As HScrollBar
    Public WithEvents ScrollV As VScrollBar

    'Scrolls
    Dim Col1Width As Integer = 100
    ''' <summary>
    ''' Pixel height of the header band; data rows start just below it, at HeaderHeight + 2.
    ''' </summary>
    Dim HeaderHeight As Integer = 40
    ''' <summary>
    ''' Each day column is followed by a 2-pixel gap, so columns repeat every 41 pixels.
    ''' </summary>
    Dim DataColWidth As Integer = 39
    ''' <summary>
    ''' Number of visible row slots. It is also ScrollV.LargeChange and the page size for PageUp and
    ''' PageDown.
    ''' </summary>
    Dim GridRowsCount As Integer = 14

    Dim DataRowHeight As Integer = 17
    Dim rw As rwProvTimeTable
    Dim rwOneDay As rwProvTTOneDay
    Dim rwPaint As rwProvTimeTable
    Dim rwOneDayPaint As rwProvTTOneDay
    Dim rwHeader As rwTtHeader
    ''' <summary>
    ''' Index in arData of the row drawn in the first visible slot.
    ''' </summary>
    Dim GridTopIndex As Integer = 0
    Dim VScrBarValue As Integer
    Dim IsFocus As Boolean = False
    ''' <summary>
    ''' While False, painting and both scroll-bar handlers return at once. StopRefresh and
    ''' StartRefresh toggle it, and SetData sets it.
    ''' </summary>
    Dim IsLoaded As Boolean = False
    ''' <summary>
    ''' When True, every header is drawn from a blank new rwTtHeader instead of arHeader.
    ''' </summary>
    Dim NoData As Boolean = False

    Public Sub New()
        ' This call is required by the Windows.Forms Form Designer.
        InitializeComponent()
    End Sub

#Region " Init Form "
    ''' <summary>
    ''' Scroll-bar positions and sizes are computed once from the control's size at the moment of
    ''' this call.
    ''' </summary>
    Public Sub Init(ByVal oMyParent As FrProvidersTime)
        MyParent = oMyParent

        ' Together with DoubleBuffer, painting happens only in WM_PAINT into an off-screen buffer,
        ' which avoids flicker on each Invalidate.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.BackColor = SystemColors.Window

        'Scrolls
        ScrollH = New HScrollBar
        ' ScrollH is created first because the vertical bar's height subtracts ScrollH.Height.
        ScrollV = New VScrollBar

        ScrollV.Top = HeaderHeight + 3
        ScrollV.Height = Me.Height - HeaderHeight - ScrollH.Height - 5
        ScrollV.Left = Me.Width - ScrollV.Width - 1
        ScrollV.TabIndex = 0
        ScrollV.TabStop = False

        ScrollH.Left = Col1Width + 3
        ScrollH.Width = Me.Width - Col1Width - ScrollV.Width - 5
        ScrollH.Top = Me.Height - ScrollH.Height - 1
        ScrollH.TabIndex = 0
        ScrollH.TabStop = False

        Me.Controls.Add(ScrollH)
        Me.Controls.Add(ScrollV)
        ScrollH.BringToFront()
        ScrollV.BringToFront()

        ScrollV.Minimum = 0
        ' A click in the track moves one screen. The thumb cannot pass Maximum - LargeChange + 1,
        ' so with 30 rows (Maximum 29) the top index stops at 16 and rows 16 to 29 fill the last
        ' screen.
        ScrollV.LargeChange = GridRowsCount

        ScrollH.Minimum = 0
        ScrollH.LargeChange = 1
        ' Values 1 to 14 map to columns 0 to 13. Values 0 and 15 are only reachable by stepping
        ' past an edge, and the handler treats them as "shift the dates".
        ScrollH.Maximum = DataCols + 1 'for holes in scroll
        ' IsLoaded is still False here, so the handler ignores this assignment; value 1 means
        ' column 0.
        ScrollH.Value = 1

    End Sub

    Public Sub StopRefresh()
        IsLoaded = False
    End Sub

    Public Sub StartRefresh()
        IsLoaded = True
    End Sub

    ''' <summary>
    ''' Can be called again to rebind new lists; the current scroll position is kept when it still
    ''' fits.
    ''' </summary>
    Public Sub SetData(ByVal oData As ArrayList, ByVal oHeader As ArrayList _
    , ByVal lNoData As Boolean)
        arData = oData
        arHeader = oHeader
        NoData = lNoData
        'Scrolls
        ScrollV.Maximum = arData.Count - 1

        ' A negative selection resets the view to the top. GridTopIndex is otherwise not clamped
        ' here.
        If GridSelectedIndex < 0 Then GridTopIndex = 0 'for 1st time
        VScrBarValue = GridTopIndex
        ' ScrollBar.Value throws outside Minimum..Maximum, so an old top index beyond a shorter
        ' list is not written to the bar.
        If VScrBarValue >= ScrollV.Minimum And VScrBarValue <= ScrollV.Maximum _
        Then ScrollV.Value = VScrBarValue
        IsLoaded = True
    End Sub

    Private Sub VScrBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles ScrollV.ValueChanged
        If IsLoaded = False Then Return
        ' Keyboard and wheel code set GridTopIndex and then ScrollV.Value, so this assignment
        ' simply re-applies the same value.
        GridTopIndex = ScrollV.Value
        Invalidate()
    End Sub

    Private Sub HScrBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles ScrollH.ValueChanged
        If IsLoaded = False Then Return

        ' Value 0 is the left edge trigger. Resetting it to 1 raises ValueChanged again, and that
        ' nested call finds a valid value, sets CurCol and repaints.
        If ScrollH.Value < 1 Then
            ScrollH.Value = 1
            MyParent.MoveDataDayPrev()
        End If

        ' Example: with column 13 selected (value 14), the right arrow gives 15. The handler
        ' resets it to 14, MoveDataDayNext runs, and CurCol stays 13.
        If ScrollH.Value > DataCols Then
            ScrollH.Value = DataCols
            MyParent.MoveDataDayNext()
        End If

        CurCol = ScrollH.Value - 1
        Invalidate()

    End Sub
#End Region

#Region " Paint Data "
    Private Sub GridTimeTable_Paint(ByVal sender As Object _
   , ByVal e As System.Windows.Forms.PaintEventArgs) _
   Handles Me.Paint
        ' Order matters: PaintData's vertical lines start at y=1 and cross the header band, so
        ' they must be drawn after PaintHeaders fills it.
        If IsLoaded = False Then Return
        PaintBorder(e)
        PaintHeaders(e)
        PaintData(e)
    End Sub

    Private Sub PaintBorder(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Draws the sunken outer edge on each of the four sides in turn.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.Width, Me.Height), Border3DStyle.SunkenOuter, Border3DSide.Bottom)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.Width, Me.Height), Border3DStyle.SunkenOuter, Border3DSide.Left)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.Width, Me.Height), Border3DStyle.SunkenOuter, Border3DSide.Right)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.Width, Me.Height), Border3DStyle.SunkenOuter, Border3DSide.Top)
    End Sub

    Private Sub PaintHeaders(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim ix, iy As Integer
        Dim Y2 As Integer
        Dim i As Integer

        ' The name header cell starts at (2,2). Day header cells start at x=104 and repeat every
        ' 41 pixels, so column 13 starts at 637.
        ix = 2
        iy = 2
        e.Graphics.FillRectangle(SystemBrushes.Control, ix, iy, Col1Width - 1, HeaderHeight - 1)
        e.Graphics.DrawString("Providers", FN.FnCombo _
        , SystemBrushes.ControlText, 5, 14)
        ix = ix + Col1Width + 2

        For i = 0 To DataCols - 1
            If NoData = False Then
                rwHeader = arHeader(i)
            Else
                rwHeader = New rwTtHeader
            End If

            e.Graphics.FillRectangle(SystemBrushes.Control, ix, iy, DataColWidth - 1, HeaderHeight - 1)

            ' The three header lines are drawn at y 2, 15 and 28. Each line is indented by its own
            ' offset from the header record.
            e.Graphics.DrawString(rwHeader.sDayWeek, FN.FnCombo _
            , SystemBrushes.ControlText, ix + rwHeader.sDayWeekSpaceX, 2)
            e.Graphics.DrawString(rwHeader.sDay, FN.FnMsSansSerif825Bold,
            SystemBrushes.ControlText, ix + rwHeader.sDaySpaceX - 1, 15)
            e.Graphics.DrawString(rwHeader.sMonth, FN.FnCombo, SystemBrushes.ControlText _
            , ix + rwHeader.sMonthSpaceX, 28)

            ix = ix + DataColWidth + 2
        Next


        'closing corner close and horizontal scroll
        e.Graphics.FillRectangle(SystemBrushes.Control, Me.Width - ScrollV.Width - 1, 1 _
        , ScrollV.Width, HeaderHeight + 1)
        ' Fills the corner above the vertical bar and the strip left of the horizontal bar, which
        ' no row or header covers.
        e.Graphics.FillRectangle(SystemBrushes.Control, 1, Me.Height - ScrollH.Height - 1 _
        , Col1Width + 1, ScrollH.Height)

        'Borders
        ix = Col1Width + 2
        iy = Me.Height - ScrollH.Height - 2
        Y2 = Me.Height - 1
        e.Graphics.DrawLine(SystemPens.ControlDark, ix, iy, ix, Y2)

        ix = Me.Width - ScrollV.Width - 2
        iy = Me.Height - ScrollH.Height - 2
        Y2 = Me.Height - 1
        ' Fills the square between the two scroll bars in the bottom-right corner.
        e.Graphics.FillRectangle(SystemBrushes.Control, ix + 1, iy + 1 _
        , ScrollV.Width, ScrollH.Height)
        e.Graphics.DrawLine(SystemPens.ControlDark, ix, iy, ix, Y2)

    End Sub

    Private Sub PaintData(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim ix As Integer
        Dim X1, X2, Y1, Y2 As Integer
        Dim iIndex As Integer
        Dim i, k As Integer
        Dim sValue, sName As String

        'Horizontal lines
        X1 = 1 : X2 = Me.Width - 1
        Y1 = HeaderHeight + 2
        e.Graphics.DrawLine(SystemPens.ControlDark, X1, Y1, X2, Y1)

        ' Bottom rule, drawn just above the horizontal scroll bar.
        Y1 = Me.Height - ScrollH.Height - 2
        e.Graphics.DrawLine(SystemPens.ControlDark, X1, Y1, X2, Y1)

        X1 = 1 'DataGrid is to right or starting x=1
        X2 = Me.Width - ScrollV.Width - 3

        Y1 = HeaderHeight + 2
        Y2 = Me.Height - ScrollH.Height - 2

        ' Each slot gets its top rule even when no data row exists for it, because Y1 advances on
        ' every pass.
        For k = 0 To GridRowsCount - 1
            e.Graphics.DrawLine(SystemPens.ControlDark, X1, Y1, X2, Y1)

            iIndex = k + GridTopIndex
            If iIndex < arData.Count Then

                rwPaint = arData(iIndex)
                sName = rwPaint.Name

                ' The selected row's name is drawn highlighted. A disabled row's name is shaded.
                ' Otherwise the name is plain.
                If iIndex = GridSelectedIndex Then
                    e.Graphics.FillRectangle(SystemBrushes.ActiveCaption _
                    , X1, Y1 + 1, Col1Width + 1, DataRowHeight - 1)
                    e.Graphics.DrawString(sName, FN.FnCombo _
                    , SystemBrushes.ActiveCaptionText, X1 + 2, Y1 + 3)
                ElseIf rwPaint.IsDisSched = True Then
                    e.Graphics.FillRectangle(SystemBrushes.InactiveBorder _
                    , X1, Y1 + 1, Col1Width + 1, DataRowHeight - 1)
                    e.Graphics.DrawString(sName, FN.FnCombo _
                    , SystemBrushes.ControlText, X1 + 2, Y1 + 3)
                Else
                    e.Graphics.DrawString(sName, FN.FnCombo _
                    , SystemBrushes.ControlText, X1 + 2, Y1 + 3)
                End If

                For i = 0 To DataCols - 1
                    rwOneDayPaint = rwPaint.aDays(i)
                    ' Day cells start at x=103, one pixel left of the header cells, and repeat
                    ' every 41 pixels.
                    ix = Col1Width + 3 + i * (DataColWidth + 2)

                    ' The flags are tested one after another and each paints over the previous
                    ' fill. A day with none of the three flags set draws nothing, not even the
                    ' selection highlight.
                    If rwOneDayPaint.IsDisSched = True Then
                        If iIndex = GridSelectedIndex And i = CurCol Then
                            e.Graphics.FillRectangle(SystemBrushes.ActiveCaption _
                            , ix, Y1 + 1, DataColWidth + 1, DataRowHeight - 1)
                        Else
                            e.Graphics.FillRectangle(SystemBrushes.InactiveBorder _
                            , ix, Y1 + 1, DataColWidth + 1, DataRowHeight - 1)
                        End If
                    End If

                    If rwOneDayPaint.IsWorkDay = True Then
                        ' Hours are shown with two decimals in the current culture's number
                        ' format; for example, 450 minutes is shown as "7.50".
                        sValue = (rwOneDayPaint.WorkingMinutesPerDay / 60).ToString("N2")
                        If iIndex = GridSelectedIndex And i = CurCol Then
                            e.Graphics.FillRectangle(SystemBrushes.ActiveCaption _
                            , ix, Y1 + 1, DataColWidth + 1, DataRowHeight - 1)
                            e.Graphics.DrawString(sValue, FN.FnCombo _
                            , SystemBrushes.ActiveCaptionText, ix + 2, Y1 + 3)
                        Else
                            e.Graphics.FillRectangle(Brushes.Khaki _
                            , ix, Y1 + 1, DataColWidth + 1, DataRowHeight - 1)
                            e.Graphics.DrawString(sValue, FN.FnCombo _
                            , SystemBrushes.ControlText, ix + 2, Y1 + 3)
                        End If
                    End If

                    If rwOneDayPaint.IsDayOff = True Then
                        If rwOneDayPaint.IsHoliday = True Then
                            ' Holidays are drawn in BlueViolet with caption-text colour even when
                            ' not selected. Days off that are not holidays are plain white with no
                            ' text.
                            sValue = "Holiday"
                            If iIndex = GridSelectedIndex And i = CurCol Then
                                e.Graphics.FillRectangle(SystemBrushes.ActiveCaption _
                                , ix, Y1 + 1, DataColWidth + 1, DataRowHeight - 1)
                                e.Graphics.DrawString(sValue, FN.FnCombo _
                                , SystemBrushes.ActiveCaptionText, ix, Y1 + 3)
                            Else
                                e.Graphics.FillRectangle(Brushes.BlueViolet _
                                , ix, Y1 + 1, DataColWidth + 1, DataRowHeight - 1)
                                e.Graphics.DrawString(sValue, FN.FnCombo _
                                , SystemBrushes.ActiveCaptionText, ix, Y1 + 3)
                            End If
                        Else
                            If iIndex = GridSelectedIndex And i = CurCol Then
                                e.Graphics.FillRectangle(SystemBrushes.ActiveCaption _
                                , ix, Y1 + 1, DataColWidth + 1, DataRowHeight - 1)
                            Else
                                e.Graphics.FillRectangle(Brushes.White _
                                , ix, Y1 + 1, DataColWidth + 1, DataRowHeight - 1)
                            End If
                        End If

                    End If
                Next
            End If
            Y1 = Y1 + DataRowHeight
        Next

        'vertical lines
        X1 = Col1Width + 2 : Y1 = 1
        Y2 = Me.Height - ScrollH.Height - 2

        ' Loops DataCols+1 times, drawing both outer edges of the day area. A header with
        ' IsFirstDay gets the thicker PN.PnBlack2 line.
        For k = 0 To DataCols
            If NoData = False Then
                rwHeader = arHeader(k)
            Else
                rwHeader = New rwTtHeader
            End If

            If rwHeader.IsFirstDay = True Then
                e.Graphics.DrawLine(PN.PnBlack2, X1, Y1, X1, Y2)
            Else
                e.Graphics.DrawLine(SystemPens.ControlDark, X1, Y1, X1, Y2)
            End If
            X1 = X1 + DataColWidth + 2
        Next

    End Sub
#End Region

#Region " Overriding to Wire KeyPress Events to Control (OnKeyUp only Work) "
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        Dim pt As Point

        ' The cursor is mapped into cells using the same geometry as the painting code.
        pt = Me.PointToClient(MousePosition)

        ' Int rounds down, so clicks in the name column give a negative column. For example, x=150
        ' gives (150-103)/41 = 1.15, so column 1.
        Dim iCol As Integer = Int((pt.X - Col1Width - 3) / (DataColWidth + 2))
        ' For example, y=60 gives (60-43)/17 = 1, the second visible slot. Clicks in the header
        ' give -1 and are rejected below.
        Dim iIndex As Integer = Int((pt.Y - HeaderHeight - 3) / DataRowHeight)
        If iIndex > -1 And iIndex + GridTopIndex < arData.Count Then

            If iCol < 0 Then 'Col1Width
                GridSelectedIndex = iIndex + GridTopIndex
                Invalidate()
                Return
            End If

            If iCol < DataCols Then 'Col2Width
                CurCol = iCol
                GridSelectedIndex = iIndex + GridTopIndex
                ' Setting the bar raises its ValueChanged handler, which sets CurCol again from
                ' the same value and repaints.
                ScrollH.Value = iCol + 1
                Invalidate()
            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Each wheel event repeats a one-row move four times, using only the sign of Delta. The
        ' move stops at either end of the list.
        For i As Integer = 0 To 3

            ' Recomputed on each pass, so the view scrolls once the selection reaches the top or
            ' bottom slot.
            Dim oldIndex As Integer = GridSelectedIndex - GridTopIndex

            If e.Delta > 0 Then 'going up 
                If GridSelectedIndex > 0 Then
                    GridSelectedIndex = GridSelectedIndex - 1
                    If oldIndex <= 0 Then
                        GridTopIndex = GridTopIndex - 1
                        ScrollV.Value = GridTopIndex
                    End If
                    Invalidate()
                End If
            Else 'going down 
                If GridSelectedIndex < arData.Count - 1 Then
                    GridSelectedIndex = GridSelectedIndex + 1
                    If oldIndex >= GridRowsCount - 1 Then
                        GridTopIndex = GridTopIndex + 1
                        ScrollV.Value = GridTopIndex
                    End If
                    Invalidate()
                End If
            End If
        Next
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        ' X is measured in the parent's client coordinates, not this control's. It is compared
        ' with Col1Width + 11.
        If Me.Parent.PointToClient(MousePosition).X > Col1Width + 11 Then
            MyParent.DayAdj()
        Else
            MyParent.ProvSetup()
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, _
        ByVal keyData As System.Windows.Forms.Keys) As Boolean

        'handle KeyDown From Parent	
        Dim oldIndex As Integer = GridSelectedIndex - GridTopIndex

        Select Case keyData
            Case Keys.Left
                CurCol = CurCol - 1
                If CurCol < 0 Then
                    CurCol = 0
                    MyParent.MoveDataDayPrev()
                End If
            Case Keys.Right
                CurCol = CurCol + 1
                If CurCol > DataCols - 1 Then
                    CurCol = DataCols - 1
                    MyParent.MoveDataDayNext()
                End If
            ' Tab behaves like Right, including the date shift at the last column.
            Case Keys.Tab
                CurCol = CurCol + 1
                If CurCol > DataCols - 1 Then
                    CurCol = DataCols - 1
                    MyParent.MoveDataDayNext()
                End If
            Case Keys.Up
                If GridSelectedIndex > 0 Then
                    GridSelectedIndex = GridSelectedIndex - 1
                    If oldIndex <= 0 Then
                        GridTopIndex = GridTopIndex - 1
                        ScrollV.Value = GridTopIndex
                    End If
                Else
                    ' Returning True consumes the key at the list edges without repainting.
                    Return True
                End If
            Case Keys.Down
                If GridSelectedIndex < arData.Count - 1 Then
                    GridSelectedIndex = GridSelectedIndex + 1
                    If oldIndex >= GridRowsCount - 1 Then
                        GridTopIndex = GridTopIndex + 1
                        ScrollV.Value = GridTopIndex
                    End If
                Else
                    Return True
                End If
            Case Keys.PageUp
                ' Only when the selection is already in the top slot does the view move a whole
                ' screen. Otherwise the selection jumps to the top slot. For example, top 20 and
                ' selection 20 give 6 and 6.
                If oldIndex = 0 Then
                    GridSelectedIndex = GridSelectedIndex - GridRowsCount
                    GridTopIndex = GridTopIndex - GridRowsCount
                Else
                    GridSelectedIndex = GridTopIndex 'don't go to prev Screen
                End If
                If GridSelectedIndex < 0 Then GridSelectedIndex = 0
                If GridSelectedIndex = 0 Then GridTopIndex = 0
                ScrollV.Value = GridTopIndex

            Case Keys.PageDown
                ' For example, with 30 rows, top 0 and selection 13 give selection 27 and top 14.
                ' With 20 rows, the selection clamps to 19 and the top becomes 20 - 14 = 6.
                If oldIndex = GridRowsCount - 1 Then
                    GridSelectedIndex = GridSelectedIndex + GridRowsCount
                    GridTopIndex = GridTopIndex + GridRowsCount
                Else
                    GridSelectedIndex = GridTopIndex + GridRowsCount - 1 'dont go next screen
                End If
                If GridSelectedIndex > arData.Count - 1 Then GridSelectedIndex = arData.Count - 1
                If GridSelectedIndex = arData.Count - 1 Then GridTopIndex = arData.Count - GridRowsCount
                If GridTopIndex < 0 Then GridTopIndex = 0
                ScrollV.Value = GridTopIndex
            Case Keys.Home
                CurCol = 0
                GridSelectedIndex = 0
                ' ScrollV.ValueChanged sets GridTopIndex to 0 here.
                ScrollV.Value = 0

            Case Keys.End
                CurCol = 0
                GridSelectedIndex = arData.Count - 1
                If GridSelectedIndex < GridRowsCount Then
                    GridTopIndex = 0
                Else
                    ' Places the last row on the bottom slot.
                    GridTopIndex = GridSelectedIndex - GridRowsCount + 1
                End If
                ScrollV.Value = GridTopIndex

            Case Keys.Delete
                MyParent.SetDayOff()
            Case Keys.Insert
                MyParent.SetWorkingDay()
            ' Space does the same as Delete.
            Case Keys.Space
                MyParent.SetDayOff()
            Case Keys.Enter
                MyParent.DayAdj()

            Case Else
                ' Keys not listed go to normal processing, unchanged.
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select

        ' Syncs the horizontal bar with CurCol. Its handler then sets CurCol from the bar before
        ' the repaint.
        ScrollH.Value = CurCol + 1
        Me.Invalidate()
        Return True

    End Function

    Private Sub CloseCancel()
        MyParent.CloseOk()
    End Sub
#End Region

#Region " OnEnter and OnLeave (OnGotFocus and OnLostFocus Control Events don't Work) "
    ''' <summary>
    ''' Only IsFocus is updated. MyBase.OnGotFocus is not called, so GotFocus subscribers are not
    ''' notified.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        IsFocus = True
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        IsFocus = False
    End Sub
#End Region

End Class
