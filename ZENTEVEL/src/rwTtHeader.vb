' Builds the labels for one date (day number, short weekday, short month), works out an x offset
' that centres each label in a width of 40, and flags the date if it falls on SH.FirstDayOfWeek.
Option Strict Off

Public Class rwTtHeader
    Public IsFirstDay As Boolean = False
    Public DayDate As Date = EMPTYDATE
    Public sDay As String = ""
    Public sDaySpaceX As Integer = 0
    Public sDayWeek As String = ""
    Public sDayWeekSpaceX As Integer = 0
    Public sMonth As String = ""
    Public sMonthSpaceX As Integer = 0

    Public Sub New()

    End Sub

    Public Sub New(ByVal dDate As Date)
        If SH.FirstDayOfWeek = dDate.DayOfWeek Then IsFirstDay = True
        DayDate = dDate
        sDay = dDate.Day.ToString()
        sDayWeek = GetShortDayOfWeek(dDate)
        sMonth = GetShortMonth(dDate)

        ' Each offset is half the space left in 40 units: a label measuring 15 gives Int(25 / 2) =
        ' 12, and a label wider than 40 gives a negative offset.
        sDaySpaceX = Int((40 - GetStringLengthForPrint(sDay, FN.FnMsSansSerif825Bold)) / 2)
        sDayWeekSpaceX = Int((40 - GetStringLengthForPrint(sDayWeek, FN.FnCombo)) / 2)
        sMonthSpaceX = Int((40 - GetStringLengthForPrint(sMonth, FN.FnCombo)) / 2)
    End Sub

End Class
