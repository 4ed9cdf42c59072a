' Lays out address labels from the DATA table of an RptLabelsData set onto report pages, then
' opens them in preview. Show raises the wait indicator and builds a fresh RepSys with a font,
' brush and pen registered under key "1". It then passes each data row, in table order, to
' PrintOneLabel. PrintOneLabel moves a shared row and column cursor across a grid two labels wide
' and seven deep, adding a page when the grid fills. It then hands the label's corner to the text
' and border routines, and the params flags decide whether borders and a center line are drawn.
Imports ZENTEVEL.Reports
Imports ZENTEVEL.PropForm

Public Class RptLabels

    Private data As RptLabelsData
    Private params As RptLabelsParams
    Private CurRepSet As spReportSettings

    Private RepSys As RepSys

    Private CurPageNumber As Integer                       'Текущая страница отчета
    Private CurSubPageNumber As Integer                    'Текущий подномер страницы при пагинации
    Private SubPagesCount As Integer                       'Количество страниц при пагинации данной страницы
    'ДЛЯ АЛГОРИТМА ПАГИНАЦИИ 
    Private CurPageTopLineY As Integer                            'Y для верхней границы текущей страницы
    Private LastNamePat As String                                 'Старая фамилия пациента

    Private lbLX As Integer         'Ширина метки
    Private lbLY As Integer         'Высота метки
    Private spX As Integer          'Промежуток по X
    Private spY As Integer          'Промежуток по Y

    Private CurRow As Integer       'Текущая строка
    Private CurCol As Integer       'Текущий колоноки


    Public Class RptParams
        Implements IDisposable

        Public RepType As String = "LABELS"

#Region " IDisposable Support "
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        End Sub
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    Public Sub New(ByVal lodata As RptLabelsData, ByVal loparams As Reports.RptLabelsParams)
        MyBase.New()
        data = lodata
        params = loparams
    End Sub

    ''' <summary>
    ''' The wait indicator is removed before PreviewReport is called, so the whole report is already
    ''' built when the preview opens.
    ''' </summary>
    Public Sub Show()
        Main.WaitShow()

        RepSysInit()

        Main.WaitDelete()

        RepSys.PreviewReport()

    End Sub

    Public Sub SetCurReport()
        CurRepSet.SetDefault()
    End Sub

    Private Sub RepSysInit()
        ' Font, brush and pen are all registered under the key "1", which every AddText and
        ' AddLine call in this class passes.
        RepSys = New RepSys("Labels")
        RepSys.SetFont("1", FN.FnCourier12Bold)
        RepSys.SetBrush("1", Brushes.LightGray)
        RepSys.SetPen("1", PN.PnGray)
        LoadDataToRepSys()
    End Sub

    Private Sub LoadDataToRepSys()

        CurPageNumber = 0

        ' Starting the row far above 7 makes PrintOneLabel call AddPage on the very first label,
        ' so an empty DATA table leads to no AddPage call at all.
        CurRow = 99999
        CurCol = 1

        lbLX = 420
        lbLY = 133

        spX = 0
        spY = 0

        ' Line height and inner left margin read by PrintOneLabelText; both fields are declared at
        ' the end of the class.
        TextHeight = 20
        LeftSpace = 20

        Dim i As Integer

        For i = 0 To data.Tables("DATA").Rows.Count - 1
            PrintOneLabel(data.Tables("DATA").Rows(i))
        Next

    End Sub

    ''' <summary>
    ''' Column wraps after 2 and row after 7, giving 14 labels per page. Example: the third label
    ''' moves from column 2 to column 1 of row 2 and lands at lX 20, lY 195. The fifteenth pushes
    ''' the row to 8, which opens a new page at row 1, column 1.
    ''' </summary>
    Private Sub PrintOneLabel(ByVal rw As DataRow)

        CurCol = CurCol + 1
        If CurCol > 2 Then
            CurCol = 1
            CurRow = CurRow + 1
        End If


        If CurRow > 7 Then
            CurRow = 1
            CurCol = 1
            CurPageNumber = CurPageNumber + 1
            RepSys.AddPage()
            RepSys.CurrentPage.PageNumber = CurPageNumber
        End If

        ' Columns sit at x 20 and 440, and rows start at y 62 plus 133 per row, so row 7 starts at
        ' 860; spX and spY add gaps between labels.
        Dim lX As Integer = 20 + ((CurCol - 1) * (lbLX + spX))
        Dim lY As Integer = 62 + ((CurRow - 1) * (lbLY + spY))


        PrintOneLabelText(lX, lY, rw)

        If params.PrintBorder = True Then
            PrintOneLabelBorder(lX, lY)
        End If

        If params.PrintCenterLine = True Then
            RepSys.AddLine(lX, (lX + lbLX), (lY + (lbLY / 2)), (lY + (lbLY / 2)), "1")
        End If

    End Sub


    ''' <summary>
    ''' Builds up to four lines in strs (name, two address lines, city line), skipping blank fields,
    ''' then centres the block vertically in the label. Insurance rows (TYPE "I") use NAME; every
    ''' other type builds the name from its parts, and only when LASTNAME is non-blank.
    ''' </summary>
    Private Sub PrintOneLabelText(ByVal lX As Integer, ByVal lY As Integer, ByVal rw As DataRow)
        Dim strs(10) As String
        Dim lineCount As Integer = 0

        If CStr(rw("TYPE")).Trim = "I" Then
            If Not CStr(rw("NAME")).Trim = "" Then
                lineCount = lineCount + 1
                strs(lineCount - 1) = (CStr(rw("NAME")).Trim)
            End If
        Else
            If Not CStr(rw("LASTNAME")).Trim = "" Then
                lineCount = lineCount + 1
                strs(lineCount - 1) = CStr(rw("LASTNAME")).Trim & " " & CStr(rw("FIRSTNAME")).Trim & " " & CStr(rw("MIDDLENAME")).Trim
                ' This assignment replaces the one above it, so the printed name reads first,
                ' middle, last.
                strs(lineCount - 1) = CStr(rw("FIRSTNAME")).Trim & " " & CStr(rw("MIDDLENAME")).Trim & " " & CStr(rw("LASTNAME")).Trim

            End If
        End If

        If Not CStr(rw("ADDRESS1")).Trim = "" Then
            lineCount = lineCount + 1
            strs(lineCount - 1) = CStr(rw("ADDRESS1")).Trim
        End If

        If Not CStr(rw("ADDRESS2")).Trim = "" Then
            lineCount = lineCount + 1
            strs(lineCount - 1) = CStr(rw("ADDRESS2")).Trim
        End If

        If Not CStr(rw("CITY")).Trim = "" Then
            lineCount = lineCount + 1
            ' State and zip appear only inside the city line, so they are dropped when CITY is
            ' blank.
            strs(lineCount - 1) = CStr(rw("CITY")).Trim & ", " & CStr(rw("STATE")).Trim & " " & CStr(rw("ZIPCODE")).Trim
        End If

        ' Example: with lY 62 and three lines the offset is (133 - 60) / 2 = 36.5, and 98.5 is
        ' stored as 98 because Visual Basic rounds half to even when converting to Integer.
        Dim curY As Integer = lY + (lbLY - (lineCount * Me.TextHeight)) / 2
        Dim i As Integer

        For i = 0 To lineCount - 1
            ' Text begins LeftSpace inside the label's left edge; the second argument subtracts
            ' LeftSpace twice from the right edge.
            RepSys.AddText(lX + Me.LeftSpace, lX + lbLX - Me.LeftSpace - Me.LeftSpace, curY, strs(i), "L", "1")
            curY = curY + Me.TextHeight
        Next

    End Sub

    ''' <summary>
    ''' Draws the four edges of the label rectangle: top, bottom, left, right.
    ''' </summary>
    Private Sub PrintOneLabelBorder(ByVal lX As Integer, ByVal lY As Integer)
        RepSys.AddLine(lX, (lX + lbLX), lY, lY, "1")
        RepSys.AddLine(lX, (lX + lbLX), (lY + lbLY), (lY + lbLY), "1")

        RepSys.AddLine(lX, lX, lY, (lY + lbLY), "1")
        RepSys.AddLine((lX + lbLX), (lX + lbLX), lY, (lY + lbLY), "1")
    End Sub


    Private TextHeight As Integer
    Private LeftSpace As Integer

End Class
