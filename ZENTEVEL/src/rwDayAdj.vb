''' <summary>
''' Holds one provider's settings for a single day: a work window, up to three breaks, per-day
''' working and break totals, and new, day-off, adjusted and default flags. Both constructors seed
''' the work window and first break from SH when SH is set; otherwise every time boundary starts at
''' zero.
''' </summary>
Public Class rwDayAdj
    Public Id As Integer
    Public IdProv As Integer
    Public DayDate As DateTime = #12/30/1899#
    Public WorkingMinutesPerDay As Integer = 0
    Public BreakMinutesPerDay As Integer = 0
    Public IsNew As Boolean = False
    Public IsDayOff As Boolean = False
    Public IsDayAdj As Boolean = False
    ''' <summary>
    ''' A new record starts as default, not adjusted and not a day off.
    ''' </summary>
    Public IsDefault As Boolean = True

    Public IsWorkTime As Boolean = False
    Public WorkTimeFr As Integer = 0
    Public WorkTimeTo As Integer = 0

    Public IsBreak1 As Boolean = False
    Public Break1Fr As Integer = 0
    Public Break1To As Integer = 0
    Public IsBreak2 As Boolean = False
    Public Break2Fr As Integer = 0
    Public Break2To As Integer = 0
    Public IsBreak3 As Boolean = False
    Public Break3Fr As Integer = 0
    Public Break3To As Integer = 0

    Public Sub New()
        ' Breaks 2 and 3 are never seeded; only the work window and first break copy SH's
        ' WorkTimeFr, WorkTimeTo, BreakFr and BreakTo.
        If SH Is Nothing Then Return
        WorkTimeFr = SH.WorkTimeFr
        WorkTimeTo = SH.WorkTimeTo
        Break1Fr = SH.BreakFr
        Break1To = SH.BreakTo
    End Sub
    Public Sub New(ByVal nIdProv As Integer)
        ' IdProv is assigned before the SH check, so it is kept even when SH is Nothing.
        IdProv = nIdProv
        If SH Is Nothing Then Return
        WorkTimeFr = SH.WorkTimeFr
        WorkTimeTo = SH.WorkTimeTo
        Break1Fr = SH.BreakFr
        Break1To = SH.BreakTo
    End Sub

End Class
