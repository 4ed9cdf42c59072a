' A custom-drawn WinForms grid of schedule rows that shows one day, one day per provider, or the
' seven days of a week, chosen by Main.SchedulesView. The owner calls Init, then one of the
' SetData overloads; RePos lays out columns and fields from the control width, and OnPaint draws
' captions and cells from the loaded days. The selected row, the selected column and the first
' visible row live on MyParentTbProv and are shared by painting, the scroll bar, clicks, the wheel
' and keys; VScrBar_ValueChanged copies scroll bar moves back into the top index. In Day and Week
' views, pressing on an appointment, dragging it and releasing it on a free slot moves it by
' updating its SCHEDPAT row, after checking for breaks and for overlaps with the provider's other
' appointments. A double click or Enter hands the grid to the parent form.
Imports System.ComponentModel

<DesignerCategory("code")>
Public Class GridSchedules
    Public MyParent As SchTabPage
    ''' <summary>
    ''' Holds GridSelectedIndex, GridTopIndex and GridSelectedColumn; every handler here reads and
    ''' writes the selection and scroll position there rather than in fields of this control, so
    ''' those values outlive a SetData call.
    ''' </summary>
    Public MyParentTbProv As SchTab
    Public MyParentForm As FrSchedules
    ''' <summary>
    ''' Row count of the current column, set by SetData; ScrollV.Maximum is kept one below it, and
    ''' hit tests, key moves and centring all clamp against it.
    ''' </summary>
    Public DataRowsMaxCount As Integer
    ''' <summary>
    ''' WithEvents lets VScrBar_ValueChanged handle its value changes; Init creates it only when it
    ''' is still Nothing.
    ''' </summary>
    Public WithEvents ScrollV As System.Windows.Forms.VScrollBar
    ''' <summary>
    ''' One tooltip instance serves the hover details, the dragged name and every drop message; each
    ''' Show is followed by setting its BackColor for that case.
    ''' </summary>
    Private ToolTip As New System.Windows.Forms.ToolTip
    Public GridDays As arSchProvDays
    ''' <summary>
    ''' In Week view the mouse handlers repoint this at the hovered or pressed column's day, so
    ''' after mouse activity it may no longer be the column SetData chose.
    ''' </summary>
    Public GridCol As SchProvDay
    ''' <summary>
    ''' Last cell looked up by a mouse handler; OnMouseUp reads the drop target's Id, TimeFr and
    ''' IsBreak from it.
    ''' </summary>
    Public GridCell As SchProvDay.Cell
    Public GridColWidth As Integer = 0
    ''' <summary>
    ''' Number of rows the paint loops draw and the paging keys move by; RePos and SetData both read
    ''' it, so it needs to hold the visible row count before they run.
    ''' </summary>
    Public GridHeightRows As Integer = 0
    ''' <summary>
    ''' Column count for the current view, set by RePos to 1, the provider count, or 7; the column
    ''' painters and the X hit tests use it.
    ''' </summary>
    Public GridColsCount As Integer = 1
    ''' <summary>
    ''' Pixel height of every row; all Y hit tests divide by it, e.g. Y=40 in Day view gives
    ''' Int(40/17) = row 2.
    ''' </summary>
    Public GridRowHeight As Integer = 17
    ''' <summary>
    ''' Set by OnGotFocus and OnLostFocus; PaintCell uses it to decide whether a selected
    ''' appointment's time field is filled with the highlight colour.
    ''' </summary>
    Public GridIsFocus As Boolean = False
    ''' <summary>
    ''' Horizontal layout of one column's fields in pixels; RePos overwrites all of them for the
    ''' current view, so these starting zeros only last until Init runs.
    ''' </summary>
    Public GridFlTimeLeft As Integer = 0
    Public GridFlTimeWidth As Integer = 0
    Public GridFlPatientLeft As Integer = 0
    Public GridFlPatientWidth As Integer = 0
    Public GridFlNotesLeft As Integer = 0
    Public GridFlNotesWidth As Integer = 0
    Public GridColCaptionLeft As Integer = 0
    ''' <summary>
    ''' Caption width that RePos centres in a column to get GridColCaptionLeft.
    ''' </summary>
    Public GridColCaptionWidth As Integer = 80
    ''' <summary>
    ''' Top index requested by SetData; it is applied to ScrollV only when it lies inside the new
    ''' range.
    ''' </summary>
    Private VScrBarValue As Integer
    ''' <summary>
    ''' Gate for painting and scroll sync: while False, OnPaint draws nothing and
    ''' VScrBar_ValueChanged ignores scroll changes; SetData and StartRefresh set it, StopRefresh
    ''' clears it.
    ''' </summary>
    Private IsLoaded As Boolean = False
    ''' <summary>
    ''' Drag state: OnMouseDown stores the pressed appointment's Id and its "Last, First" name,
    ''' OnMouseMove shows the name while a drag is in progress, and OnMouseUp uses CellId to find
    ''' and rewrite the SCHEDPAT row.
    ''' </summary>
    Private CellId As Integer = 0
    Private CellPatName As String = ""
    ''' <summary>
    ''' True from a press on a cell with Id &gt; 0 until the next OnMouseUp or OnDoubleClick; while
    ''' set, hover selection and the details tooltip are off.
    ''' </summary>
    Private MousePressed As Boolean = False
#Region "Инициализация"
    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Must run before SetData or RePos, since both use ScrollV and MyParentTbProv. The two style
    ''' flags route all painting through one buffered OnPaint, which limits flicker when each scroll
    ''' step repaints the whole grid.
    ''' </summary>
    Public Sub Init(ByVal oMyParent As SchTabPage, ByVal oMyParentTbProv As SchTab, ByVal oMyParentForm As FrSchedules)
        MyParent = oMyParent
        MyParentTbProv = oMyParentTbProv
        MyParentForm = oMyParentForm
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.BackColor = SystemColors.Window    'Здесь можно поэкспериментировать и с другими цветовыми схемами
        ' The scroll bar is created only once, so calling Init again reuses it rather than adding
        ' a second one; child index 0 puts it at the top of the z-order, above the drawn cells.
        If ScrollV Is Nothing Then
            ScrollV = New System.Windows.Forms.VScrollBar
            ScrollV.Top = 1
            ScrollV.TabIndex = 0
            ScrollV.TabStop = False
            Controls.Add(ScrollV)
            Controls.SetChildIndex(ScrollV, 0)
        End If
        ScrollV.BringToFront()
        ScrollV.Minimum = 0
        ' Lays the grid out for the current view and size.
        Call RePos()
    End Sub
    ''' <summary>
    ''' Paired with StartRefresh so the owner can stop painting and scroll sync while it reloads
    ''' data.
    ''' </summary>
    Public Sub StopRefresh()
        IsLoaded = False
    End Sub
    Public Sub StartRefresh()
        IsLoaded = True
    End Sub
    ''' <summary>
    ''' Multi-column loader. The day at LongDayIndex becomes GridCol, so the row count and scroll
    ''' range come from that one day, while PaintWeekOneColumn draws each day of arDays against the
    ''' same GridTopIndex.
    ''' </summary>
    Public Sub SetData(ByVal arDays As arSchProvDays)
        GridDays = arDays
        GridCol = arDays.Item(arDays.LongDayIndex).Day
        Dim ColCount As Integer = 0
        ColCount = GridCol.Count
        DataRowsMaxCount = ColCount
        ' With N rows, Maximum is N-1. In Day view RePos sets LargeChange to GridHeightRows, so
        ' the thumb can reach at most N-GridHeightRows; e.g. 50 rows with 20 visible stop at top
        ' index 30.
        ScrollV.Maximum = DataRowsMaxCount - 1
        ' With no selection the view returns to the top; otherwise the stored top index is kept.
        ' It is applied only if it fits the new range, and if it does not, ScrollV keeps its
        ' previous value.
        If MyParentTbProv.GridSelectedIndex < 0 Then MyParentTbProv.GridTopIndex = 0
        VScrBarValue = MyParentTbProv.GridTopIndex
        If VScrBarValue >= ScrollV.Minimum And VScrBarValue <= ScrollV.Maximum Then
            ScrollV.Value = VScrBarValue
        End If
        ' The bar is enabled only when there are more rows than visible rows; while GridHeightRows
        ' is still 0, any non-empty column enables it.
        If GridCol.Count > GridHeightRows Then
            ScrollV.Enabled = True
        Else
            ScrollV.Enabled = False
        End If
        IsLoaded = True
    End Sub
    ''' <summary>
    ''' Single-column loader with the same steps as the overload above, but it leaves GridDays
    ''' untouched, so PaintWeekOneColumn still draws whichever day set was loaded last.
    ''' </summary>
    Public Sub SetData(ByVal lCol As SchProvDay)
        GridCol = lCol
        Dim ColCount As Integer = 0
        ColCount = GridCol.Count
        DataRowsMaxCount = ColCount
        ScrollV.Maximum = DataRowsMaxCount - 1
        If MyParentTbProv.GridSelectedIndex < 0 Then MyParentTbProv.GridTopIndex = 0
        VScrBarValue = MyParentTbProv.GridTopIndex
        If VScrBarValue >= ScrollV.Minimum And VScrBarValue <= ScrollV.Maximum Then
            ScrollV.Value = VScrBarValue
        End If
        If GridCol.Count > GridHeightRows Then
            ScrollV.Enabled = True
        Else
            ScrollV.Enabled = False
        End If
        IsLoaded = True
    End Sub
    ''' <summary>
    ''' Recomputes column and field geometry from Me.Width and Main.SchedulesView. The results
    ''' depend on the size the control has at the time of the call.
    ''' </summary>
    Public Sub RePos()
        Select Case Main.SchedulesView
            Case Main.SchTypes.Day
                ' Day view has one full-width column, and the patient and notes defaults set next
                ' are overwritten below. E.g. a width of 500 and a 17-pixel bar give GridColWidth
                ' 481, a notes width of 481-57-140-2 = 282, and notes starting at 3+57+140+1 =
                ' 201.
                GridFlTimeLeft = 3
                GridFlTimeWidth = 57
                GridFlPatientLeft = 60
                GridFlPatientWidth = 150
                GridFlNotesLeft = 200
                GridFlNotesWidth = 210
                GridColsCount = 1
                ScrollV.Left = Me.Width - ScrollV.Width - 1
                ScrollV.Top = 1
                ' Day view has no caption strip, so the bar spans the whole height.
                ScrollV.Height = Me.Height - 2
                ' A page click on the bar then scrolls by one screen of rows.
                ScrollV.LargeChange = GridHeightRows
                GridColWidth = Me.Width - ScrollV.Width - 2
                GridFlPatientWidth = 140
                GridFlNotesWidth = GridColWidth - GridFlTimeWidth - GridFlPatientWidth - 2
                GridFlNotesLeft = GridFlTimeLeft + GridFlTimeWidth + GridFlPatientWidth + 1
            Case Main.SchTypes.Providers
                GridFlTimeLeft = 1
                GridFlTimeWidth = 49
                GridFlPatientLeft = 50
                GridFlPatientWidth = 150
                GridFlNotesLeft = 200
                GridFlNotesWidth = 210

                ' One column per provider.
                GridColsCount = Main.SH.Providers.Count

                ScrollV.Left = Me.Width - ScrollV.Width - 1
                ' The bar starts below the 24-pixel caption strip that PaintWeekOneColumn draws at
                ' the top of every column.
                ScrollV.Top = 25
                ScrollV.Height = Me.Height - 2 - 24
                ' The / result is a Double that is converted back to Integer with
                ' round-half-to-even. E.g. 700-17-2 = 681 over 3 providers gives 227; half of
                ' that, 113.5, becomes 114, and the notes width is 227-49-114-2 = 62.
                GridColWidth = (Me.Width - ScrollV.Width - 2) / GridColsCount
                GridFlPatientWidth = GridColWidth / 2
                GridFlNotesWidth = GridColWidth - GridFlTimeWidth - GridFlPatientWidth - 2
                GridFlNotesLeft = GridFlTimeLeft + GridFlTimeWidth + GridFlPatientWidth + 1
                ' Centring offset for the 80-pixel caption; with 227-pixel columns, (227-80)/2 =
                ' 73.5 rounds to 74.
                GridColCaptionLeft = (GridColWidth - GridColCaptionWidth) / 2
            Case Main.SchTypes.Week
                GridFlTimeLeft = 1
                GridFlTimeWidth = 49
                GridFlPatientLeft = 50
                GridFlPatientWidth = 150
                GridFlNotesLeft = 200
                GridFlNotesWidth = 210
                ' Seven day columns; e.g. 681/7 = 97.28 gives 97-pixel columns, leaving 2 pixels
                ' to the right of the seventh column.
                GridColsCount = 7
                ScrollV.Left = Me.Width - ScrollV.Width - 1
                ScrollV.Top = 25
                ScrollV.Height = Me.Height - 2 - 24
                GridColWidth = (Me.Width - ScrollV.Width - 2) / GridColsCount
                GridFlPatientWidth = 140
                GridFlNotesWidth = GridColWidth - GridFlTimeWidth - GridFlPatientWidth - 2
                GridFlNotesLeft = GridFlTimeLeft + GridFlTimeWidth + GridFlPatientWidth + 1
                GridColCaptionLeft = (GridColWidth - GridColCaptionWidth) / 2
            Case Else
                mse("Er609")
        End Select
    End Sub
#End Region

#Region "Индекс"
    ''' <summary>
    ''' Selects a row and scrolls so that it sits near the middle of the visible rows; rows within
    ''' the first screen keep the top at 0. E.g. with 20 visible rows and 50 in total, index 30
    ''' gives top 30-20+1+10 = 21, and index 45 gives 36, which is capped to 50-20 = 30.
    ''' </summary>
    Public Sub SetSelectedIndex(ByVal nNewSelectedIndex As Integer)
        ' An empty grid keeps its old selection and scroll position.
        If DataRowsMaxCount < 1 Then Exit Sub
        MyParentTbProv.GridSelectedIndex = nNewSelectedIndex

        If MyParentTbProv.GridSelectedIndex < GridHeightRows - 1 Then
            MyParentTbProv.GridTopIndex = 0
            ScrollV.Value = MyParentTbProv.GridTopIndex
            Exit Sub
        End If

        MyParentTbProv.GridTopIndex = MyParentTbProv.GridSelectedIndex - GridHeightRows + 1 + Int(GridHeightRows / 2)

        If MyParentTbProv.GridTopIndex > DataRowsMaxCount - GridHeightRows Then MyParentTbProv.GridTopIndex = DataRowsMaxCount - GridHeightRows

        ' Selecting the last row pins the top at DataRowsMaxCount-GridHeightRows, the same value
        ' the cap above gives at the far end.
        If MyParentTbProv.GridSelectedIndex = DataRowsMaxCount - 1 Then MyParentTbProv.GridTopIndex = DataRowsMaxCount - GridHeightRows

        ' Setting ScrollV.Value raises VScrBar_ValueChanged, which writes the value back to
        ' GridTopIndex and repaints while IsLoaded.
        ScrollV.Value = MyParentTbProv.GridTopIndex
    End Sub
#End Region

#Region "Обработка событий X,Y"
    ''' <summary>
    ''' This is where user moves of the scroll bar reach GridTopIndex; code that sets ScrollV.Value
    ''' after changing GridTopIndex also lands here and writes back the same number.
    ''' </summary>
    Private Sub VScrBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScrollV.ValueChanged
        If IsLoaded Then
            MyParentTbProv.GridTopIndex = ScrollV.Value
            Invalidate()
        End If
    End Sub
    Private Function ReFormatNote(ByVal Note As String) As String
        'здесь нужно разбить строку на подстроки и провести обработку
        Dim CurNoteLine As String
        Dim TmpStr As Integer
        Dim EndOfLine As String = vbCrLf
        Dim EndOfLineIndex As Integer
        Dim StrBeginIndex As Integer
        Dim i As Integer
        Dim LineNum As Integer

        If Note.Length < 50 Then
            For i = 50 To Note.Length Step -1
                Note = Note + " "
            Next
            ReFormatNote = Note
        Else
            LineNum = 0
            StrBeginIndex = 0
            Do While Note.Substring(StrBeginIndex, Note.Length - StrBeginIndex).Contains(EndOfLine) = True
                LineNum = LineNum + 1
                TmpStr = StrBeginIndex
                StrBeginIndex = Note.IndexOf(EndOfLine, StrBeginIndex) + 2
                EndOfLineIndex = StrBeginIndex - TmpStr
                CurNoteLine = Note.Substring(TmpStr, EndOfLineIndex)
                DivideString(ReFormatNote, CurNoteLine, LineNum)
                If Note.IndexOf(EndOfLine, StrBeginIndex) = -1 Then Exit Do
            Loop

            LineNum = LineNum + 1
            CurNoteLine = Note.Substring(StrBeginIndex)
            DivideString(ReFormatNote, CurNoteLine, LineNum)

            If LineNum < 6 Then 'Общее число дополняющих каждую строку блоков пробелов и end of line характеризует высоту строки в таблице
                For i = LineNum To 6 'Add 1 line to make empty space between lines in list
                    ReFormatNote = ReFormatNote + EndOfLine + "  "
                Next
            End If
            Exit Function
        End If
    End Function
    Private Sub DivideString(ByRef FormattedNote As String, ByRef CurNoteLine As String, ByRef LineNum As Integer)
        Dim NoteIndex As Integer
        Do While CurNoteLine.Length > 50
            LineNum = LineNum + 1
            For NoteIndex = 49 To 0 Step -1
                If CurNoteLine.Substring(NoteIndex, 1).Equals(" ") Then Exit For
            Next
            If NoteIndex < 0 Then
                FormattedNote = FormattedNote + CurNoteLine.Substring(0, 50)
                CurNoteLine = CurNoteLine.Substring(50)
                NoteIndex = 50
            Else
                FormattedNote = FormattedNote + CurNoteLine.Substring(0, NoteIndex)
                CurNoteLine = CurNoteLine.Substring(NoteIndex + 1)
            End If
            For NoteIndex = NoteIndex To 50
                FormattedNote = FormattedNote + " "
            Next
            FormattedNote = FormattedNote + vbCrLf
        Loop 'CurNoteLine.Length > 50
        FormattedNote = FormattedNote + CurNoteLine
        For NoteIndex = CurNoteLine.Length To 50
            FormattedNote = FormattedNote + " "
        Next
    End Sub
#End Region

#Region "Прорисовка OnPaint"
    ''' <summary>
    ''' Exits before even the base paint while IsLoaded is False, so nothing, not even the border,
    ''' is drawn before the first SetData or between StopRefresh and StartRefresh.
    ''' </summary>
    Protected Overrides Overloads Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Not IsLoaded Then Exit Sub
        MyBase.OnPaint(e)
        PaintBorder(e)
        Dim i As Integer
        Select Case Main.SchedulesView
            Case Main.SchTypes.Day
                PaintOneDay(e)
            Case Main.SchTypes.Providers
                ' Providers and Week share the column painter; GridColsCount comes from RePos, so
                ' RePos must have run for the current view.
                For i = 0 To GridColsCount - 1
                    PaintWeekOneColumn(e, i)
                Next i
                ' Bottom edge under the columns, stopping short of the scroll bar.
                e.Graphics.DrawLine(System.Drawing.SystemPens.ControlDark, 0, Me.Height - 1, Me.Width - ScrollV.Width - 2, Me.Height - 1)
            Case Main.SchTypes.Week
                For i = 0 To GridColsCount - 1
                    PaintWeekOneColumn(e, i)
                Next i
                e.Graphics.DrawLine(System.Drawing.SystemPens.ControlDark, 0, Me.Height - 1, Me.Width - ScrollV.Width - 2, Me.Height - 1)
            Case Else
                mse("Er609")
        End Select
    End Sub
    ''' <summary>
    ''' Day view: one column of rows from the top, time, patient and notes.
    ''' </summary>
    Private Sub PaintOneDay(ByVal e As PaintEventArgs)
        Dim k, iIndex, Y1 As Integer
        ' Row k shows item GridTopIndex+k. Separator lines are drawn for every visible row, even
        ' past the end of GridCol, so an empty tail still looks ruled.
        For k = 0 To GridHeightRows - 1
            iIndex = k + MyParentTbProv.GridTopIndex
            Y1 = k * GridRowHeight
            If iIndex < GridCol.Count Then
                ' Only the row index is compared for selection here; GridSelectedColumn is ignored
                ' in the single-column view.
                PaintCell(e, GridCol.Item(iIndex), 0, Y1, GridColWidth, iIndex = MyParentTbProv.GridSelectedIndex, _
                          GridFlTimeLeft, GridFlTimeWidth, GridFlPatientLeft, GridFlPatientWidth, GridFlNotesLeft, GridFlNotesWidth)
            End If
            e.Graphics.DrawLine(SystemPens.ControlLight, 1, Y1 + GridRowHeight - 1, GridColWidth, Y1 + GridRowHeight - 1)
        Next
        ' A day with no rows shows its RptWorkTime text instead.
        If GridCol.Count = 0 Then
            e.Graphics.DrawString(GridCol.RptWorkTime, FN.FnMsSansSerif825Bold, SystemBrushes.GrayText, 10, 10)
        End If
        ' Vertical rule between the time field and the rest of the row, over the full height.
        e.Graphics.DrawLine(SystemPens.ControlDark, GridFlTimeLeft + GridFlTimeWidth, 0, GridFlTimeLeft + GridFlTimeWidth, Me.Height)
    End Sub

    ''' <summary>
    ''' Week and Providers views: column i, a caption (day or provider) over its rows. The rows
    ''' of every column start at the same time, so row n is the same time in each.
    ''' </summary>
    Private Sub PaintWeekOneColumn(ByVal e As PaintEventArgs, ByVal i As Integer)
        ' Skips columns that have no matching day, e.g. when GridColsCount from RePos is larger
        ' than the loaded day set.
        If GridDays Is Nothing OrElse i >= GridDays.Count Then Exit Sub
        Dim oDay As SchProvDay = GridDays.Item(i).Day
        ' Columns are placed edge to edge by index, the same mapping the mouse handlers invert
        ' with Int(X / GridColWidth).
        Dim X1 As Integer = i * GridColWidth
        Dim k, iIndex, Y1 As Integer
        Dim sCaption As String

        ' Caption strip covering y 1 to 23, with a line at 24; rows start at 25.
        e.Graphics.FillRectangle(SystemBrushes.Control, X1 + 1, 1, GridColWidth - 1, 23)
        If Main.SchedulesView = Main.SchTypes.Providers Then
            sCaption = oDay.HeaderProvName
        Else
            ' Week caption: up to the first three characters of HeaderDayWeek plus HeaderDayMonth;
            ' Math.Min keeps Substring from throwing on shorter names.
            sCaption = oDay.HeaderDayWeek.Substring(0, Math.Min(3, oDay.HeaderDayWeek.Length)) & " " & oDay.HeaderDayMonth
        End If
        ' Today's column gets the HotTrack colour, in Week view only.
        If oDay.DayDate = Date.Today And Main.SchedulesView = Main.SchTypes.Week Then
            e.Graphics.DrawString(sCaption, FN.FnMsSansSerif825Bold, SystemBrushes.HotTrack, X1 + 3, 5)
        Else
            e.Graphics.DrawString(sCaption, FN.FnMsSansSerif825Bold, SystemBrushes.ControlText, X1 + 3, 5)
        End If
        e.Graphics.DrawLine(SystemPens.ControlDark, X1, 24, X1 + GridColWidth, 24)

        For k = 0 To GridHeightRows - 1
            iIndex = k + MyParentTbProv.GridTopIndex
            ' Rows start at y=25, below the caption strip; the mouse handlers subtract the same 25
            ' before dividing by GridRowHeight.
            Y1 = 25 + k * GridRowHeight
            If iIndex < oDay.Count Then
                ' A cell is selected only when both its row and its column match. Notes left and
                ' width are passed as 0, so PaintCell skips notes here and the patient name gets
                ' the rest of the column.
                PaintCell(e, oDay.Item(iIndex), X1, Y1, GridColWidth, _
                          iIndex = MyParentTbProv.GridSelectedIndex And i = MyParentTbProv.GridSelectedColumn, _
                          GridFlTimeLeft, GridFlTimeWidth, GridFlPatientLeft, GridColWidth - GridFlPatientLeft - 2, 0, 0)
            End If
            ' Separator at the bottom pixel row of each visible row, drawn even where the day has
            ' no item.
            e.Graphics.DrawLine(SystemPens.ControlLight, X1 + 1, Y1 + GridRowHeight - 1, X1 + GridColWidth, Y1 + GridRowHeight - 1)
        Next
        ' An empty day shows its RptWorkTime text below the caption.
        If oDay.Count = 0 Then
            e.Graphics.DrawString(oDay.RptWorkTime, FN.FnCombo, SystemBrushes.GrayText, X1 + 5, 30)
        End If
        ' Right border of the column, which is also the left edge of the next one.
        e.Graphics.DrawLine(SystemPens.ControlDark, X1 + GridColWidth, 0, X1 + GridColWidth, Me.Height)
    End Sub

    ''' <summary>
    ''' One row: the time, then on the first row of an appointment the patient (and notes) on the
    ''' appointment's colour; breaks and time outside the working time are greyed. A mark at the
    ''' right edge shows that the appointment has details (the tooltip of OnMouseMove).
    ''' </summary>
    Private Sub PaintCell(ByVal e As PaintEventArgs, ByVal c As SchProvDay.Cell, ByVal X1 As Integer, ByVal Y1 As Integer, _
                          ByVal nWidth As Integer, ByVal IsSelected As Boolean, _
                          ByVal nTimeLeft As Integer, ByVal nTimeWidth As Integer, ByVal nPatLeft As Integer, ByVal nPatWidth As Integer, _
                          ByVal nNotesLeft As Integer, ByVal nNotesWidth As Integer)
        Dim oBrushText As Brush = SystemBrushes.ControlText
        ' rc leaves the column's left pixel and the row's bottom pixel free for the grid lines
        ' that the column painters draw.
        Dim rc As New Rectangle(X1 + 1, Y1, nWidth - 1, GridRowHeight - 1)
        ' Background: an appointment's colour from Main.GetSchedColor by IdColor, otherwise grey
        ' for break and non-working slots; an assigned cell keeps its colour even if it is also
        ' flagged as a break.
        If c.IsAssigned Then
            e.Graphics.FillRectangle(Main.GetSchedColor(c.IdColor), rc)
        ElseIf c.IsBreak Or c.IsNotWorkingTime Then
            e.Graphics.FillRectangle(SystemBrushes.InactiveBorder, rc)
        End If
        If IsSelected Then
            ' The time field is filled with the highlight only when the grid has focus or the cell
            ' is free, so an assigned appointment keeps its colour under the time while focus is
            ' elsewhere; the outline below is drawn either way.
            If GridIsFocus Or Not c.IsAssigned Then
                e.Graphics.FillRectangle(SystemBrushes.Highlight, X1 + 1, Y1, nTimeLeft + nTimeWidth - 1, GridRowHeight - 1)
            End If
            e.Graphics.DrawRectangle(SystemPens.Highlight, X1 + 1, Y1, nWidth - 2, GridRowHeight - 2)
        End If
        Dim oTimeBrush As Brush = oBrushText
        If IsSelected Then oTimeBrush = SystemBrushes.HighlightText
        ' The time text is clipped to the time field's rectangle, starting 2 pixels below the row
        ' top.
        e.Graphics.DrawString(c.LsTime, FN.FnCombo, oTimeBrush, New RectangleF(X1 + nTimeLeft, Y1 + 2, nTimeWidth, GridRowHeight - 2))
        If c.IsAssigned Then
            ' Name and notes go only on the first row of an appointment; its later rows show just
            ' the time on the appointment colour.
            If c.IsFirstPatientCell Then
                Dim sName As String = c.PatLastName.Trim & ", " & c.PatFirstName.Trim
                ' New patients get a "* " prefix before "Last, First".
                If c.IsNewPatient Then sName = "* " & sName
                e.Graphics.DrawString(sName, FN.FnMsSansSerif825Bold, oBrushText, New RectangleF(X1 + nPatLeft, Y1 + 2, nPatWidth, GridRowHeight - 2))
                ' Notes appear only when a notes width is passed, which among the callers here is
                ' the Day view.
                If nNotesWidth > 0 Then
                    Dim sNotes As String = c.Notes.Trim
                    If c.ColorLabel <> "" Then sNotes &= " (" & c.ColorLabel & ")"
                    If c.IsVisited Then sNotes &= " [visited]"
                    e.Graphics.DrawString(sNotes, FN.FnCombo, oBrushText, New RectangleF(X1 + nNotesLeft, Y1 + 2, nNotesWidth, GridRowHeight - 2))
                End If
            End If
            ' The mark is a red triangle spanning the last 7 pixels of the row's top-right corner;
            ' OnMouseMove's diagonal hit test on the same corner decides when the details tooltip
            ' is shown.
            If c.Details.Trim.Length > 0 Then
                Dim pts() As Point = {New Point(X1 + nWidth - 8, Y1), New Point(X1 + nWidth - 1, Y1), New Point(X1 + nWidth - 1, Y1 + 7)}
                e.Graphics.FillPolygon(Brushes.Red, pts)
            End If
        ElseIf c.IsBreak Then
            ' The break label gets at least 40 pixels even when the patient field is narrower.
            e.Graphics.DrawString("Break", FN.FnCombo, SystemBrushes.GrayText, New RectangleF(X1 + nPatLeft, Y1 + 2, Math.Max(nPatWidth, 40), GridRowHeight - 2))
        End If
    End Sub

    ''' <summary>
    ''' Draws the sunken edge one side at a time on the full client rectangle.
    ''' </summary>
    Private Sub PaintBorder(ByVal e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.Width, Me.Height), Border3DStyle.SunkenOuter, Border3DSide.Bottom)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.Width, Me.Height), Border3DStyle.SunkenOuter, Border3DSide.Left)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.Width, Me.Height), Border3DStyle.SunkenOuter, Border3DSide.Right)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.Width, Me.Height), Border3DStyle.SunkenOuter, Border3DSide.Top)
    End Sub
#End Region

#Region "OnClick,OnMouseDown,OnMouseMove,OnMouseUp,OnMouseWheel,OnDoubleClick,ProcessCmdKey"
    ''' <summary>
    ''' Moves the selection to the clicked row and column and repaints; opening an appointment is
    ''' left to OnDoubleClick and Enter. It reads the current cursor position rather than event
    ''' data.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        Dim RelativeMouseLocation As Point = Me.PointToClient(MousePosition)
        Dim cCol As Integer
        Dim cRow As Integer
        Select Case Main.SchedulesView
            Case Main.SchTypes.Day
                ' Day rows start at y=0, and the X test below limits cCol to 0.
                cCol = Int(RelativeMouseLocation.X / GridColWidth)
                cRow = Int(RelativeMouseLocation.Y / GridRowHeight)
                If RelativeMouseLocation.X < GridColWidth Then
                    If cRow > -1 And cRow + MyParentTbProv.GridTopIndex < DataRowsMaxCount Then
                        MyParentTbProv.GridSelectedIndex = cRow + MyParentTbProv.GridTopIndex
                        MyParentTbProv.GridSelectedColumn = cCol
                        Invalidate()
                    End If
                End If
            Case Main.SchTypes.Providers
                cCol = Int(RelativeMouseLocation.X / GridColWidth)
                ' Int floors, so a click in the caption strip such as Y=10 gives Int(-15/17) = -1,
                ' which cRow > -1 rejects.
                cRow = Int((RelativeMouseLocation.Y - 25) / GridRowHeight)
                ' Clicks to the right of the last column, including over the scroll bar, are
                ' ignored; e.g. with 97-pixel columns, X=250 gives column Int(2.58) = 2.
                If RelativeMouseLocation.X < GridColWidth * GridColsCount Then
                    If cRow > -1 And cRow + MyParentTbProv.GridTopIndex < DataRowsMaxCount Then
                        MyParentTbProv.GridSelectedIndex = cRow + MyParentTbProv.GridTopIndex
                        MyParentTbProv.GridSelectedColumn = cCol
                        Invalidate()
                    End If
                End If
            Case Main.SchTypes.Week
                cCol = Int(RelativeMouseLocation.X / GridColWidth)
                cRow = Int((RelativeMouseLocation.Y - 25) / GridRowHeight)
                If RelativeMouseLocation.X < GridColWidth * GridColsCount Then
                    If cRow > -1 And cRow + MyParentTbProv.GridTopIndex < DataRowsMaxCount Then
                        MyParentTbProv.GridSelectedIndex = cRow + MyParentTbProv.GridTopIndex
                        MyParentTbProv.GridSelectedColumn = cCol
                        Invalidate()
                    End If
                End If
            Case Else
                mse("Er609")
        End Select
    End Sub
    ''' <summary>
    ''' Starts a drag only in Week and Day views: the pressed row becomes the selection, and when
    ''' the cell's Id is above 0 its Id and name are kept and MousePressed is set. In Providers view
    ''' a press does nothing here.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        If Main.SchedulesView = Main.SchTypes.Week Then
            'Обработка OnMouseDown only if Week 
            Dim RelativeMouseLocation As Point = Me.PointToClient(MousePosition)
            Dim cCol As Integer = Int(RelativeMouseLocation.X / GridColWidth)
            Dim cRow As Integer = Int((RelativeMouseLocation.Y - 25) / GridRowHeight)

            If RelativeMouseLocation.X < GridColWidth * GridColsCount Then
                If cRow > -1 And cRow + MyParentTbProv.GridTopIndex < DataRowsMaxCount Then
                    Try
                        MyParentTbProv.GridSelectedIndex = cRow + MyParentTbProv.GridTopIndex
                        MyParentTbProv.GridSelectedColumn = cCol
                        ' GridCol is repointed at the pressed column's day so that the row index
                        ' is read from that day.
                        GridCol = GridDays.Item(cCol).Day
                        GridCell = GridCol.Item(MyParentTbProv.GridSelectedIndex)
                        CellId = GridCell.Id
                        If CellId > 0 Then
                            CellPatName = GridCell.PatLastName + ", " + GridCell.PatFirstName
                            MousePressed = True
                        End If
                    Catch ex As System.Exception
                    End Try

                    Invalidate()
                End If
            End If
        End If

        If Main.SchedulesView = Main.SchTypes.Day Then
            'Обработка OnMouseDown only if Day 
            Dim RelativeMouseLocation As Point = Me.PointToClient(MousePosition)
            Dim cCol As Integer = Int(RelativeMouseLocation.X / GridColWidth)
            Dim cRow As Integer = Int(RelativeMouseLocation.Y / GridRowHeight)

            If RelativeMouseLocation.X < GridColWidth Then
                If cRow > -1 And cRow + MyParentTbProv.GridTopIndex < DataRowsMaxCount Then
                    Try
                        MyParentTbProv.GridSelectedIndex = cRow + MyParentTbProv.GridTopIndex
                        MyParentTbProv.GridSelectedColumn = cCol
                        ' In Day view GridCol is still the column SetData chose.
                        GridCell = GridCol.Item(MyParentTbProv.GridSelectedIndex)
                        CellId = GridCell.Id

                        If CellId > 0 Then
                            CellPatName = GridCell.PatLastName + ", " + GridCell.PatFirstName
                            MousePressed = True
                        End If
                    Catch ex As System.Exception
                    End Try

                    Invalidate()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Without a press, hovering moves the selection to the row under the pointer and, over the
    ''' corner mark of an appointment with details, shows those details for 3000 ms. During a drag
    ''' it only shows the dragged patient's name at the pointer.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not MousePressed Then 'Activate schedule TT only if mouse is not pressed
            Select Case Main.SchedulesView
                Case Main.SchTypes.Day
                    Dim RelativeMouseLocation As Point = Me.PointToClient(MousePosition)
                    Dim cCol As Integer = Int(RelativeMouseLocation.X / GridColWidth)
                    Dim cRow As Integer = Int(RelativeMouseLocation.Y / GridRowHeight)
                    Dim ToolTipStr As String
                    Dim ToolTipStrLength As Integer

                    If RelativeMouseLocation.X < GridColWidth Then 'Mouse SchedulesView by Day
                        If cRow > -1 And cRow + MyParentTbProv.GridTopIndex < DataRowsMaxCount Then
                            MyParentTbProv.GridSelectedIndex = cRow + MyParentTbProv.GridTopIndex
                            MyParentTbProv.GridSelectedColumn = cCol
                            GridCell = GridCol.Item(MyParentTbProv.GridSelectedIndex)
                            ToolTipStrLength = GridCell.Details.Trim.Length
                            If GridCell.IsAssigned And ToolTipStrLength > 0 Then
                                ' The corner test is a diagonal: with dy = Y - row top, the
                                ' pointer must be right of GridColWidth-16+dy. E.g. at dy=0 the
                                ' last 16 pixels count, at dy=10 only the last 6.
                                If RelativeMouseLocation.Y >= cRow * GridRowHeight And _
                                   RelativeMouseLocation.Y <= (cRow + 1) * GridRowHeight AndAlso _
                                   RelativeMouseLocation.X > GridColWidth - 16 + (RelativeMouseLocation.Y - cRow * GridRowHeight) Then
                                    'аналог контрола labelHint, который выводит полный текст а всплывающем окне
                                    Dim labelFlToolTipLocation As Point

                                    ' The details go through Main.SplitString with 50. Text longer
                                    ' than 20 characters is shown 100 pixels left of the pointer
                                    ' and shorter text 10 pixels left, both 20 pixels below.
                                    ToolTipStr = Main.SplitString(GridCell.Details.Trim, 50)
                                    If ToolTipStrLength > 20 Then
                                        labelFlToolTipLocation = New Point(RelativeMouseLocation.X - 100, RelativeMouseLocation.Y + 20)
                                    Else
                                        labelFlToolTipLocation = New Point(RelativeMouseLocation.X - 10, RelativeMouseLocation.Y + 20)
                                    End If
                                    ToolTip.Show(ToolTipStr, Me, labelFlToolTipLocation, 3000)
                                    ToolTip.BackColor = Color.AliceBlue
                                End If
                            End If
                        End If
                    End If
                ' Week hover also repoints GridCol at the hovered column's day and looks only at
                ' cells whose Id is above 0; Providers view gets no hover handling.
                Case Main.SchTypes.Week 'Mouse Move if SchedulesView by Week
                    Dim RelativeMouseLocation As Point = Me.PointToClient(MousePosition)
                    Dim cCol As Integer = Int(RelativeMouseLocation.X / GridColWidth)
                    Dim cRow As Integer = Int((RelativeMouseLocation.Y - 25) / GridRowHeight)
                    Dim ToolTipStr As String
                    Dim ToolTipStrLength As Integer

                    If RelativeMouseLocation.X < GridColWidth * GridColsCount Then
                        If cRow > -1 And cRow + MyParentTbProv.GridTopIndex < DataRowsMaxCount Then

                            Try
                                MyParentTbProv.GridSelectedIndex = cRow + MyParentTbProv.GridTopIndex
                                MyParentTbProv.GridSelectedColumn = cCol
                                GridCol = GridDays.Item(cCol).Day
                                GridCell = GridCol.Item(MyParentTbProv.GridSelectedIndex)
                                CellId = GridCell.Id
                                If CellId > 0 Then
                                    ToolTipStrLength = GridCell.Details.Trim.Length
                                    If GridCell.IsAssigned And ToolTipStrLength > 0 Then
                                        ' Here Y - cRow*GridRowHeight still includes the 25-pixel
                                        ' strip, so the threshold works out to the column's right
                                        ' edge - 15 + dy; e.g. column 2 of width 97 at dy=0 needs
                                        ' X > 276.
                                        If RelativeMouseLocation.Y >= cRow * GridRowHeight + 25 And _
                                           RelativeMouseLocation.Y <= (cRow + 1) * GridRowHeight + 25 AndAlso _
                                           RelativeMouseLocation.X > (MyParentTbProv.GridSelectedColumn + 1) * GridColWidth - 40 + (RelativeMouseLocation.Y - cRow * GridRowHeight) Then

                                            'аналог контрола labelHint, который выводит полный текст а всплывающем окне
                                            Dim labelFlToolTipLocation As Point

                                            ToolTipStr = Main.SplitString(GridCell.Details.Trim, 50)
                                            If ToolTipStrLength > 20 Then
                                                labelFlToolTipLocation = New Point(RelativeMouseLocation.X - 100, RelativeMouseLocation.Y + 20)
                                            Else
                                                labelFlToolTipLocation = New Point(RelativeMouseLocation.X - 10, RelativeMouseLocation.Y + 20)
                                            End If
                                            ToolTip.Show(ToolTipStr, Me, labelFlToolTipLocation, 3000)
                                            ToolTip.BackColor = Color.AliceBlue
                                        End If
                                    End If
                                End If
                            Catch ex As System.Exception
                            End Try
                        End If
                    End If
            End Select
        End If

        If MousePressed Then 'Activate tooltip if mouse is pressed and schedule item was selected
            Dim RelativeMouseLocation As Point = Me.PointToClient(MousePosition)

            ' Shown on each move with no duration, so the name tracks the pointer for as long as
            ' MousePressed stays set.
            ToolTip.Show(CellPatName, Me, RelativeMouseLocation)

            ToolTip.BackColor = Color.Cyan
        End If
    End Sub
    ''' <summary>
    ''' Ends a drag started by OnMouseDown. When the drop lands on a free slot, the SCHEDPAT row of
    ''' CellId is rewritten to start at the target's TimeFr and keep its old length; each outcome is
    ''' reported in a tooltip with its own colour.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim RelativeMouseLocation As Point
        Dim cCol As Integer
        Dim cRow As Integer
        Dim PatientDuration As Integer
        Dim drInitSchedPat As DataRow
        Dim sqlCmd As SQL
        Dim dtSchedPat As DataView
        Dim iPos As Integer
        Dim iFrFrom As Integer
        Dim iOldFr As Integer
        Dim drInitSchedPatNew As DataRow
        Dim sql2 As SQL
        Dim dtSchedPat2 As DataView
        Dim iPos2 As Integer
        Dim iFrFrom2 As Integer
        Dim iOldFr2 As Integer
        Dim DragSelectDrop As Boolean = False
        ' The press state is captured and cleared first, so hover handling resumes even when the
        ' drop is refused and the method returns early.
        If MousePressed Then DragSelectDrop = True
        MousePressed = False

        'Triger for mouse pressed SchedulesView via week
        RelativeMouseLocation = Me.PointToClient(MousePosition)

        If Main.SchedulesView = Main.SchTypes.Week And DragSelectDrop = True Then
            'Drag and drop only if Schedules view is by Week
            cCol = Int(RelativeMouseLocation.X / GridColWidth)
            cRow = Int((RelativeMouseLocation.Y - 25) / GridRowHeight)

            ' X > 0 also rejects drops on the left edge; a drop outside the columns or rows is
            ' refused as outside the time table.
            If RelativeMouseLocation.X < GridColWidth * GridColsCount And RelativeMouseLocation.X > 0 Then
                If cRow > -1 And cRow + MyParentTbProv.GridTopIndex < DataRowsMaxCount Then
                    MyParentTbProv.GridSelectedIndex = cRow + MyParentTbProv.GridTopIndex
                    MyParentTbProv.GridSelectedColumn = cCol
                    'Trying find new schedpat CellID
                    Try
                        ' A row index past the end of the target day throws here, which is
                        ' reported as not working time.
                        GridCol = GridDays.Item(cCol).Day
                        GridCell = GridCol.Item(MyParentTbProv.GridSelectedIndex)
                    Catch ex As Exception
                        ToolTip.Show("You can not move schedule " + vbCrLf + "it is not working time", Me, RelativeMouseLocation, 3000)
                        ToolTip.BackColor = Color.Crimson
                        ToolTip.UseAnimation = True
                        Exit Sub
                    End Try

                    ' Id 0 marks a free slot, the same test OnMouseDown uses to decide whether a
                    ' cell can be dragged; a free break slot still refuses the drop.
                    If GridCell.Id = 0 Then 'DragSelect move to empty patient status SchedulesView
                        If GridCell.IsBreak Then
                            ToolTip.Show("You can not move schedule " + vbCrLf + "it is break time", Me, RelativeMouseLocation, 3000)
                            ToolTip.BackColor = Color.HotPink
                            Exit Sub
                        End If
                        Try
                            ' The duration comes from the stored SCHEDFR and SCHEDTO of the
                            ' dragged row, so the moved appointment keeps its length.
                            drInitSchedPat = Main.DM.GetFirstRow("SCHEDPAT where ID=" + CellId.ToString + " order by ID")
                            'Verification for moving to reserved to another patient space on the day
                            PatientDuration = CInt(drInitSchedPat("SCHEDTO")) - CInt(drInitSchedPat("SCHEDFR"))
                            ' A one-block appointment only needs the target slot, already known to
                            ' be free. A longer one checks every later block it would cover
                            ' against the start times of the provider's other appointments that
                            ' day.
                            If PatientDuration > Main.SH.TimeBlockMinutes Then
                                ' Start times of the same provider's other appointments on the
                                ' target date; the dragged one is excluded by id, so it cannot
                                ' block its own move.
                                dtSchedPat = Main.DM.GetData("select schedfr from schedpat where date=" + DtoC(GridCol.DayDate) + " and idprov=" + GridCol.IdProv.ToString + " and id<>" + CellId.ToString)
                                For iPos = 0 To dtSchedPat.Count - 1
                                    iOldFr = dtSchedPat(iPos)("SCHEDFR")
                                    ' E.g. TimeFr 540, duration 45 and a block of 15: starts 555
                                    ' and 570 are checked. Another appointment starting at 570
                                    ' stops the drop; one starting at 585 does not, since the new
                                    ' SCHEDTO is 585.
                                    For iFrFrom = GridCell.TimeFr + Main.SH.TimeBlockMinutes To GridCell.TimeFr + PatientDuration - Main.SH.TimeBlockMinutes Step Main.SH.TimeBlockMinutes
                                        If iFrFrom = iOldFr Then
                                            ToolTip.Show("You can not move schedule " + vbCrLf + "it reserved to another patient", Me, RelativeMouseLocation, 3000)
                                            ToolTip.BackColor = Color.LightSalmon
                                            Exit Sub
                                        End If
                                    Next iFrFrom
                                Next iPos 'dtSchedPat.Count      
                            End If
                            ' Week drops also rewrite DATE, since the target column can be another
                            ' day; the Day branch below keeps the stored date.
                            sqlCmd = New SQL("update SCHEDPAT set SCHEDFR=?,SCHEDTO=?,DATE=? where ID=?")
                            sqlCmd.AddInteger("@SCHEDFR", GridCell.TimeFr)
                            sqlCmd.AddInteger("@SCHEDTO", GridCell.TimeFr + PatientDuration)
                            sqlCmd.AddDate("@DATE", GridCol.DayDate)
                            sqlCmd.AddInteger("@ID", CellId)
                            sqlCmd.Execute()
                            Main.RF.RefreshData(Main.RF.C_Schedules, 0)

                            ToolTip.Show(CellPatName + vbCrLf + "has been moved successfully", Me, RelativeMouseLocation, 3000)
                            ToolTip.BackColor = Color.GreenYellow
                        Catch ex As Exception
                            ' A failure in the lookup, the check or the update is shown in a
                            ' message box; the selection set above stays.
                            MsgBox(ex.ToString)
                        End Try
                    ElseIf GridCell.Id = CellId Then 'Drop to empty space in same CellID SchedulesView    
                        ToolTip.RemoveAll()
                    Else 'Drop to empty space in another patient SchedulesView
                        ' The target row belongs to another appointment, so the drop is refused.
                        ToolTip.Show("You can not move schedule " + vbCrLf + "it reserved to another patient", Me, RelativeMouseLocation, 3000)
                        ToolTip.BackColor = Color.LightSalmon
                    End If
                ElseIf DragSelectDrop = True Then
                    ToolTip.Show("You can not move schedule " + vbCrLf + "outside the time table", Me, RelativeMouseLocation, 3000)
                    ToolTip.BackColor = Color.Gold
                End If
            ElseIf DragSelectDrop = True Then
                ToolTip.Show("You can not move schedule " + vbCrLf + "outside the time table", Me, RelativeMouseLocation, 3000)
                ToolTip.BackColor = Color.Gold
            End If
        ElseIf Main.SchedulesView = Main.SchTypes.Day And DragSelectDrop = True Then 'DragSelect send scheduled patient to another time during SchedulesView
            cCol = Int(RelativeMouseLocation.X / GridColWidth)
            cRow = Int(RelativeMouseLocation.Y / GridRowHeight)
            If RelativeMouseLocation.X < GridColWidth And RelativeMouseLocation.X > 0 Then
                If cRow > -1 And cRow + MyParentTbProv.GridTopIndex < DataRowsMaxCount Then
                    MyParentTbProv.GridSelectedIndex = cRow + MyParentTbProv.GridTopIndex
                    MyParentTbProv.GridSelectedColumn = cCol
                    'Trying find new schedpat CellID
                    Try
                        GridCell = GridCol.Item(MyParentTbProv.GridSelectedIndex)
                    Catch ex As Exception
                        ToolTip.Show("You can not move schedule " + vbCrLf + "it is not working time", Me, RelativeMouseLocation, 3000)
                        ToolTip.BackColor = Color.Crimson
                        ToolTip.UseAnimation = True
                        Exit Sub
                    End Try

                    If GridCell.Id = 0 Then 'DragSelect move to empty patient status during SchedulesView
                        If GridCell.IsBreak Then
                            ToolTip.Show("You can not move schedule " + vbCrLf + "it is break time", Me, RelativeMouseLocation, 3000)
                            ToolTip.BackColor = Color.HotPink
                            Exit Sub
                        End If
                        Try
                            drInitSchedPatNew = Main.DM.GetFirstRow("SCHEDPAT where ID=" + CellId.ToString + " order by ID")
                            'Verification for moving to reserved to another patient space on the day
                            PatientDuration = CInt(drInitSchedPatNew("SCHEDTO")) - CInt(drInitSchedPatNew("SCHEDFR"))
                            If PatientDuration > Main.SH.TimeBlockMinutes Then
                                ' Same overlap query as in Week view, for the Day view's column
                                ' date and provider.
                                dtSchedPat2 = Main.DM.GetData("select schedfr from schedpat where date=" + DtoC(GridCol.DayDate) + " and idprov=" + GridCol.IdProv.ToString + " and id<>" + CellId.ToString)
                                For iPos2 = 0 To dtSchedPat2.Count - 1
                                    iOldFr2 = dtSchedPat2(iPos2)("SCHEDFR")
                                    For iFrFrom2 = GridCell.TimeFr + Main.SH.TimeBlockMinutes To GridCell.TimeFr + PatientDuration - Main.SH.TimeBlockMinutes Step Main.SH.TimeBlockMinutes
                                        If iFrFrom2 = iOldFr2 Then
                                            ToolTip.Show("You can not move schedule " + vbCrLf + "it reserved to another patient", Me, RelativeMouseLocation, 3000)
                                            ToolTip.BackColor = Color.LightSalmon
                                            Exit Sub
                                        End If
                                    Next iFrFrom2
                                Next iPos2 'dtSchedPat.Count      
                            End If
                            ' Only the times change here; with a single column the date stays the
                            ' same.
                            sql2 = New SQL("update SCHEDPAT set SCHEDFR=?,SCHEDTO=? where ID=?")
                            sql2.AddInteger("@SCHEDFR", GridCell.TimeFr)
                            sql2.AddInteger("@SCHEDTO", GridCell.TimeFr + PatientDuration)
                            sql2.AddInteger("@ID", CellId)
                            sql2.Execute()
                            Main.RF.RefreshData(Main.RF.C_Schedules, 0)

                            ToolTip.Show(CellPatName + vbCrLf + "has been moved successfully", Me, RelativeMouseLocation, 3000)
                            ToolTip.BackColor = Color.GreenYellow
                        Catch ex As Exception
                            MsgBox(ex.ToString)
                        End Try
                    ElseIf GridCell.Id = CellId Then 'Drop to current time SchedulesView    
                        ToolTip.RemoveAll()
                    Else 'Dra to empty space in another patient SchedulesView
                        ToolTip.Show("You can not move schedule " + vbCrLf + "it reserved to another patient", Me, RelativeMouseLocation, 3000)
                        ToolTip.BackColor = Color.LightSalmon
                    End If
                ElseIf DragSelectDrop = True Then
                    ToolTip.Show("You can not move schedule " + vbCrLf + "outside the time table", Me, RelativeMouseLocation, 3000)
                    ToolTip.BackColor = Color.Gold
                End If
            ElseIf DragSelectDrop = True Then
                ToolTip.Show("You can not move schedule " + vbCrLf + "outside the time table", Me, RelativeMouseLocation, 3000)
                ToolTip.BackColor = Color.Gold
            End If
        End If
        Invalidate() 'For Drag and select drop clean current selection 
    End Sub
    ''' <summary>
    ''' Each wheel notch moves the selection four rows, one per pass of the loop: up for a positive
    ''' Delta, down otherwise. The view scrolls by one whenever the selection would leave the
    ''' visible rows, and movement stops at the first or last row; only the sign of Delta is used.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim iZ As Integer
        Dim cRow As Integer
        For iZ = 0 To 3
            ' cRow is recomputed on every pass, so after the view scrolls the selection stays on
            ' the edge row.
            cRow = MyParentTbProv.GridSelectedIndex - MyParentTbProv.GridTopIndex
            If e.Delta > 0 Then
                If MyParentTbProv.GridSelectedIndex > 0 Then
                    MyParentTbProv.GridSelectedIndex = MyParentTbProv.GridSelectedIndex - 1
                    If cRow <= 0 Then
                        MyParentTbProv.GridTopIndex = MyParentTbProv.GridTopIndex - 1
                        ScrollV.Value = MyParentTbProv.GridTopIndex
                    End If
                    Invalidate()
                End If
            Else
                If MyParentTbProv.GridSelectedIndex < DataRowsMaxCount - 1 Then
                    MyParentTbProv.GridSelectedIndex = MyParentTbProv.GridSelectedIndex + 1
                    If cRow >= GridHeightRows - 1 Then
                        MyParentTbProv.GridTopIndex = MyParentTbProv.GridTopIndex + 1
                        ScrollV.Value = MyParentTbProv.GridTopIndex
                    End If
                    Invalidate()
                End If
            End If
        Next iZ
    End Sub
    ''' <summary>
    ''' Hands this grid to MyParentForm.EditProvSchedule when the double click is inside the
    ''' columns; the selection it relies on comes from the press and click handlers. Clearing
    ''' MousePressed means a later OnMouseUp does not see a drag in progress.
    ''' </summary>
    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs) 'SchedulesView Schedule for patient
        Dim FlagFl As Point
        FlagFl = Me.PointToClient(MousePosition)
        MousePressed = False
        Select Case Main.SchedulesView
            Case Main.SchTypes.Day
                If FlagFl.X < GridColWidth Then
                    ' In Day view the selected row must exist in GridCol.
                    If MyParentTbProv.GridSelectedIndex < GridCol.Count Then
                        MyParentForm.EditProvSchedule(Me)
                    End If
                End If
            Case Main.SchTypes.Providers
                If FlagFl.X < GridColWidth * GridColsCount Then
                    MyParentForm.EditProvSchedule(Me)
                End If
            Case Main.SchTypes.Week
                If FlagFl.X < GridColWidth * GridColsCount Then
                    MyParentForm.EditProvSchedule(Me)
                End If
            Case Else
                mse("Er609")
        End Select
    End Sub
    ''' <summary>
    ''' Handles navigation keys and Enter before normal key routing. Returning True consumes the
    ''' key, including at the edges where nothing moves; returning False while the calendar is
    ''' expanded lets the key continue through normal processing.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If MyParentForm.CalendarExpanded Then Return False
        ' Position of the selected row within the visible rows, taken once before any move; 0
        ' means the top row and GridHeightRows-1 the bottom row.
        Dim cRow As Integer = MyParentTbProv.GridSelectedIndex - MyParentTbProv.GridTopIndex

        Select Case keyData
            Case Keys.Left
                Select Case Main.SchedulesView
                    Case Main.SchTypes.Day
                        ' In Day view Left and Right go to MyParentForm.MoveDataLeft and
                        ' MoveDataRight instead of changing the column; the key is still consumed
                        ' and the grid repainted.
                        MyParentForm.MoveDataLeft()
                    Case Main.SchTypes.Providers
                        If MyParentTbProv.GridSelectedColumn > 0 Then
                            MyParentTbProv.GridSelectedColumn = MyParentTbProv.GridSelectedColumn - 1
                        Else
                            Return True
                        End If
                    Case Main.SchTypes.Week
                        If MyParentTbProv.GridSelectedColumn > 0 Then
                            MyParentTbProv.GridSelectedColumn = MyParentTbProv.GridSelectedColumn - 1
                        Else
                            Return True
                        End If
                    Case Else
                        mse("Er609")
                End Select
            Case Keys.Right
                Select Case Main.SchedulesView
                    Case Main.SchTypes.Day
                        MyParentForm.MoveDataRight()
                    Case Main.SchTypes.Providers
                        If MyParentTbProv.GridSelectedColumn < GridColsCount - 1 Then
                            MyParentTbProv.GridSelectedColumn = MyParentTbProv.GridSelectedColumn + 1
                        Else
                            Return True
                        End If
                    Case Main.SchTypes.Week
                        If MyParentTbProv.GridSelectedColumn < GridColsCount - 1 Then
                            MyParentTbProv.GridSelectedColumn = MyParentTbProv.GridSelectedColumn + 1
                        Else
                            Return True
                        End If
                    Case Else
                        mse("Er609")
                End Select
            Case Keys.Up
                If MyParentTbProv.GridSelectedIndex > 0 Then
                    MyParentTbProv.GridSelectedIndex = MyParentTbProv.GridSelectedIndex - 1
                    ' Moving up from the top visible row scrolls the view by one.
                    If cRow <= 0 Then
                        MyParentTbProv.GridTopIndex = MyParentTbProv.GridTopIndex - 1
                        ScrollV.Value = MyParentTbProv.GridTopIndex
                    End If
                Else
                    Return True
                End If
            Case Keys.PageUp
                ' From the top visible row, a page jumps a whole screen up; from anywhere else it
                ' first selects the top visible row. E.g. with 20 rows, top 40 and selection 40,
                ' both become 20; with selection 45, the selection becomes 40 and the top is
                ' unchanged.
                If cRow = 0 Then
                    MyParentTbProv.GridSelectedIndex = MyParentTbProv.GridSelectedIndex - GridHeightRows
                    MyParentTbProv.GridTopIndex = MyParentTbProv.GridTopIndex - GridHeightRows
                Else
                    MyParentTbProv.GridSelectedIndex = MyParentTbProv.GridTopIndex
                End If
                ' Clamping to row 0 also resets the top to 0.
                If MyParentTbProv.GridSelectedIndex < 0 Then MyParentTbProv.GridSelectedIndex = 0
                If MyParentTbProv.GridSelectedIndex = 0 Then MyParentTbProv.GridTopIndex = 0
                ' The guard skips an empty grid, where SetData left Maximum at -1; setting Value
                ' feeds GridTopIndex back through VScrBar_ValueChanged.
                If ScrollV.Maximum > -1 Then ScrollV.Value = MyParentTbProv.GridTopIndex
            Case Keys.PageDown
                ' Mirror of PageUp. E.g. with 20 rows, top 20 and selection 39, both move by 20,
                ' to selection 59 and top 40; with 50 rows the selection clamps to 49 and the top
                ' to 30.
                If cRow = GridHeightRows - 1 Then
                    MyParentTbProv.GridSelectedIndex = MyParentTbProv.GridSelectedIndex + GridHeightRows
                    MyParentTbProv.GridTopIndex = MyParentTbProv.GridTopIndex + GridHeightRows
                Else
                    MyParentTbProv.GridSelectedIndex = MyParentTbProv.GridTopIndex + GridHeightRows - 1
                End If
                If MyParentTbProv.GridSelectedIndex > DataRowsMaxCount - 1 Then MyParentTbProv.GridSelectedIndex = DataRowsMaxCount - 1
                If MyParentTbProv.GridSelectedIndex = DataRowsMaxCount - 1 Then MyParentTbProv.GridTopIndex = DataRowsMaxCount - GridHeightRows
                ' For a grid shorter than a screen, the top computed above is negative, so it is
                ' clamped to 0.
                If MyParentTbProv.GridTopIndex < 0 Then MyParentTbProv.GridTopIndex = 0
                If ScrollV.Maximum > -1 Then ScrollV.Value = MyParentTbProv.GridTopIndex
            Case Keys.Down
                If MyParentTbProv.GridSelectedIndex < DataRowsMaxCount - 1 Then
                    MyParentTbProv.GridSelectedIndex = MyParentTbProv.GridSelectedIndex + 1
                    ' Moving down from the bottom visible row scrolls the view by one.
                    If cRow >= GridHeightRows - 1 Then
                        MyParentTbProv.GridTopIndex = MyParentTbProv.GridTopIndex + 1
                        ScrollV.Value = MyParentTbProv.GridTopIndex
                    End If
                Else
                    Return True
                End If
            Case Keys.Home
                ' Only the scroll value is set here; GridTopIndex becomes 0 through
                ' VScrBar_ValueChanged while IsLoaded.
                MyParentTbProv.GridSelectedIndex = 0
                If ScrollV.Maximum > -1 Then ScrollV.Value = 0
            Case Keys.End
                ' E.g. with 50 rows and 20 visible, the selection becomes 49 and the top 30; a
                ' grid shorter than a screen keeps its top at 0.
                MyParentTbProv.GridSelectedIndex = DataRowsMaxCount - 1
                MyParentTbProv.GridTopIndex = MyParentTbProv.GridSelectedIndex - GridHeightRows + 1
                If MyParentTbProv.GridTopIndex < 0 Then MyParentTbProv.GridTopIndex = 0
                If ScrollV.Maximum > -1 Then ScrollV.Value = MyParentTbProv.GridTopIndex
            Case Keys.Enter
                Select Case Main.SchedulesView
                    Case Main.SchTypes.Day
                        If MyParentTbProv.GridSelectedIndex < GridCol.Count Then
                            MyParentForm.EditProvSchedule(Me)
                        End If
                    Case Main.SchTypes.Providers
                        ' The selected row must exist in the selected column's own day, since its
                        ' count can be smaller than DataRowsMaxCount, which comes from one day
                        ' only.
                        If MyParentTbProv.GridSelectedIndex < _
                        GridDays.Item(MyParentTbProv.GridSelectedColumn).Day.Count Then
                            MyParentForm.EditProvSchedule(Me)
                        End If
                    Case Main.SchTypes.Week
                        If MyParentTbProv.GridSelectedIndex < _
                        GridDays.Item(MyParentTbProv.GridSelectedColumn).Day.Count Then
                            MyParentForm.EditProvSchedule(Me)
                        End If
                    Case Else
                        mse("Er609")
                End Select
            Case Else
                ' Keys not listed go to the base handling, which decides whether they are
                ' consumed.
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
        ' Every key handled above repaints and is consumed.
        Me.Invalidate()
        Return True
    End Function
    ''' <summary>
    ''' Forwards to the parent form's CloseCancel.
    ''' </summary>
    Sub CloseCancel()
        MyParentForm.CloseCancel()
    End Sub
    ''' <summary>
    ''' GridIsFocus changes how PaintCell highlights a selected appointment; these two handlers do
    ''' not request a repaint themselves.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        GridIsFocus = True
    End Sub
    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        GridIsFocus = False
    End Sub
#End Region
End Class
