''' <summary>
''' One day cell of a grid row; GridTimeTable tests its flags independently when choosing the fill
''' and text.
''' </summary>
Public Class rwProvTTOneDay
    Public DayDate As DateTime = #12/30/1899#

    Public WorkingMinutesPerDay As Integer = 0
    Public IsDayOff As Boolean = False
    Public IsWorkDay As Boolean = False
    Public IsAdjusted As Boolean = False
    Public IsHoliday As Boolean = False
    Public IsDisSched As Boolean = False

End Class
