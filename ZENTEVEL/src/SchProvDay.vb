' Holds the schedule for one provider on one day: a list of time-slot cells, header text with its
' centring offsets, working-hour and break bounds, and day-status flags. Callers append cells with
' Add, passing each slot's starting minute, and read them back by index through Item. Each Cell
' works out its own end time from SH.TimeBlockMinutes and its display time from
' GetLongTimeFromMinutes when it is built. The three header strings must be set before
' CalcHeaderSpaceX runs, because the offsets are measured from them.
Imports System.Drawing.Printing

Imports System.Data.SqlClient

Public Class SchProvDay
    Inherits CollectionBase

    Public Id As Integer = 0

    ''' <summary>
    ''' Default day value, kept until a caller assigns the real date.
    ''' </summary>
    Public DayDate As Date = #12/30/1899#
    Public IdProv As Integer = 0
    Public ProvIndex As Integer = 0

    'Header
    Public HeaderDayMonth As String = ""
    ''' <summary>
    ''' Horizontal offset that centres HeaderDayMonth; CalcHeaderSpaceX fills it in, and the same
    ''' pattern holds for the other two SpaceX fields.
    ''' </summary>
    Public HeaderDayMonthSpaceX As Integer = 0
    Public HeaderDayWeek As String = ""
    Public HeaderDayWeekSpaceX As Integer = 0
    Public HeaderProvName As String = ""
    Public HeaderProvNameSpaceX As Integer = 0

    ''' <summary>
    ''' Neither field has an initializer, so both start at 0 until a caller sets them.
    ''' </summary>
    Public WorkTimeFr, WorkTimeTo As Integer

    Public IsFirstProv As Boolean = False
    Public IsLastProv As Boolean = False

    Public IsEmptyDay As Boolean = False

    ''' <summary>
    ''' A single Cell reference, not the slot list; the cells themselves live in the inherited List.
    ''' It stays Nothing until assigned.
    ''' </summary>
    Public DataCells As Cell
    Public RptWorkTime As String = ""

    Public AssignedPatients As Integer = 0
    Public IsDisSched As Boolean = False
    ''' <summary>
    ''' Unlike the other day-status flags, this one starts True.
    ''' </summary>
    Public IsDefault As Boolean = True
    Public IsSetup As Boolean = False
    Public IsDayOff As Boolean = False
    Public IsWorkDay As Boolean = False
    Public IsAdjusted As Boolean = False
    Public IsHoliday As Boolean = False

    Public WorkMinutesPerDay As Integer = 0

    Public IsBreak1 As Boolean = False
    Public Break1Fr As Integer = 0
    Public Break1To As Integer = 0

    Public IsBreak2 As Boolean = False
    Public Break2Fr As Integer = 0
    Public Break2To As Integer = 0

    Public IsBreak3 As Boolean = False
    Public Break3Fr As Integer = 0
    Public Break3To As Integer = 0

    ''' <summary>
    ''' Centres each header string in a 220-unit width. For each string it subtracts the measured
    ''' print width in the bold font and halves the rest. Example: a width of 100 gives (220-100)/2
    ''' = 60, and a width of 101 gives Int(59.5) = 59. A string wider than 220 gives a negative
    ''' offset: a width of 231 gives Int(-5.5) = -6, because Int rounds toward negative infinity.
    ''' Run this again whenever a header string changes.
    ''' </summary>
    Public Sub CalcHeaderSpaceX()

        HeaderProvNameSpaceX = Int((220 - GetStringLengthForPrint(HeaderProvName, FN.FnMsSansSerif825Bold)) / 2)
        HeaderDayWeekSpaceX = Int((220 - GetStringLengthForPrint(HeaderDayWeek, FN.FnMsSansSerif825Bold)) / 2)
        HeaderDayMonthSpaceX = Int((220 - GetStringLengthForPrint(HeaderDayMonth, FN.FnMsSansSerif825Bold)) / 2)

    End Sub

    ''' <summary>
    ''' One schedule time slot. It carries the slot bounds plus the fields for a patient booking
    ''' (patient, provider, duration, lock, colour, notes, and break or non-working markers).
    ''' </summary>
    Public Class Cell
        ''' <summary>
        ''' Both range pairs start equal. For example, with TimeMinutes = 540 and a block length of
        ''' 15, TimeFr and TimeBlockFr are 540, and TimeTo and TimeBlockTo are 555. Nothing in this
        ''' class keeps the two pairs in step after that.
        ''' </summary>
        Public Sub New(ByVal TimeMinutes As Integer)
            ' This is the only constructor, so this assignment always replaces the field's initial
            ' text.
            LsTime = GetLongTimeFromMinutes(TimeMinutes)
            TimeFr = TimeMinutes
            TimeBlockFr = TimeMinutes
            TimeTo = TimeMinutes + SH.TimeBlockMinutes
            TimeBlockTo = TimeTo
            IsVisited = False
        End Sub

        Private _Id As Integer = 0
        Public Property Id() As Integer
            Get
                Return _Id
            End Get
            Set(ByVal Value As Integer)
                _Id = Value
            End Set
        End Property

        ''' <summary>
        ''' Stays -1 until a caller links the cell to the start of a patient's run of cells.
        ''' </summary>
        Private _FirstCellIndex As Integer = -1 ' index of the first cell of patient
        Public Property FirstCellIndex() As Integer
            Get
                Return _FirstCellIndex
            End Get
            Set(ByVal Value As Integer)
                _FirstCellIndex = Value
            End Set
        End Property

        Private _IdPatient As Integer = 0
        Public Property IdPatient() As Integer
            Get
                Return _IdPatient
            End Get
            Set(ByVal Value As Integer)
                _IdPatient = Value
            End Set
        End Property

        Private _IdProv As Integer = 0
        Public Property IdProv() As Integer
            Get
                Return _IdProv
            End Get
            Set(ByVal Value As Integer)
                _IdProv = Value
            End Set
        End Property

        Private _LsTime As String = "00:00 AM"
        Public Property LsTime() As String
            Get
                Return _LsTime
            End Get
            Set(ByVal Value As String)
                _LsTime = Value
            End Set
        End Property

        Private _TimeFr As Integer = 0
        Public Property TimeFr() As Integer
            Get
                Return _TimeFr
            End Get
            Set(ByVal Value As Integer)
                _TimeFr = Value
            End Set
        End Property

        Private _TimeTo As Integer = 0
        Public Property TimeTo() As Integer
            Get
                Return _TimeTo
            End Get
            Set(ByVal Value As Integer)
                _TimeTo = Value
            End Set
        End Property

        Private _TimeBlockFr As Integer = 0
        Public Property TimeBlockFr() As Integer
            Get
                Return _TimeBlockFr
            End Get
            Set(ByVal Value As Integer)
                _TimeBlockFr = Value
            End Set
        End Property

        Private _TimeBlockTo As Integer = 0
        Public Property TimeBlockTo() As Integer
            Get
                Return _TimeBlockTo
            End Get
            Set(ByVal Value As Integer)
                _TimeBlockTo = Value
            End Set
        End Property

        Private _PatLastName As String = ""
        Public Property PatLastName() As String
            Get
                Return _PatLastName
            End Get
            Set(ByVal Value As String)
                _PatLastName = Value
            End Set
        End Property

        Private _PatFirstName As String = ""
        Public Property PatFirstName() As String
            Get
                Return _PatFirstName
            End Get
            Set(ByVal Value As String)
                _PatFirstName = Value
            End Set
        End Property

        Private _ProvName As String = ""
        Public Property ProvName() As String
            Get
                Return _ProvName
            End Get
            Set(ByVal Value As String)
                _ProvName = Value
            End Set
        End Property

        Private _PatPhone As String = ""
        Public Property PatPhone() As String
            Get
                Return _PatPhone
            End Get
            Set(ByVal Value As String)
                _PatPhone = Value
            End Set
        End Property

        Private _Duration As Integer = 0
        Public Property Duration() As Integer
            Get
                Return _Duration
            End Get
            Set(ByVal Value As Integer)
                _Duration = Value
            End Set
        End Property

        Private _DayDate As Date
        Public Property DayDate() As Date
            Get
                Return _DayDate
            End Get
            Set(ByVal Value As Date)
                _DayDate = Value
            End Set
        End Property

        Private _IsAssigned As Boolean = False
        Public Property IsAssigned() As Boolean
            Get
                Return _IsAssigned
            End Get
            Set(ByVal Value As Boolean)
                _IsAssigned = Value
            End Set
        End Property

        Private _IdRec As Integer = 0
        Public Property IdRec() As Integer
            Get
                Return _IdRec
            End Get
            Set(ByVal Value As Integer)
                _IdRec = Value
            End Set
        End Property

        Private _NLock As Integer = 0
        Public Property NLock() As Integer
            Get
                Return _NLock
            End Get
            Set(ByVal Value As Integer)
                _NLock = Value
            End Set
        End Property

        Private _IdColor As Integer = 0
        Public Property IdColor() As Integer
            Get
                Return _IdColor
            End Get
            Set(ByVal Value As Integer)
                _IdColor = Value
            End Set
        End Property

        Private _IsBreak As Boolean = False
        Public Property IsBreak() As Boolean
            Get
                Return _IsBreak
            End Get
            Set(ByVal Value As Boolean)
                _IsBreak = Value
            End Set
        End Property

        ''' <summary>
        ''' Every new cell counts as a patient's first cell until a caller clears this flag.
        ''' </summary>
        Private _IsFirstPatientCell As Boolean = True
        Public Property IsFirstPatientCell() As Boolean
            Get
                Return _IsFirstPatientCell
            End Get
            Set(ByVal Value As Boolean)
                _IsFirstPatientCell = Value
            End Set
        End Property

        Private _IsNewPatient As Boolean = False
        Public Property IsNewPatient() As Boolean
            Get
                Return _IsNewPatient
            End Get
            Set(ByVal Value As Boolean)
                _IsNewPatient = Value
            End Set
        End Property


        Private _IsNotWorkingTime As Boolean = False
        Public Property IsNotWorkingTime() As Boolean
            Get
                Return _IsNotWorkingTime
            End Get
            Set(ByVal Value As Boolean)
                _IsNotWorkingTime = Value
            End Set
        End Property

        Private _PatCoPay As Decimal = 0
        Public Property PatCoPay() As Decimal
            Get
                Return _PatCoPay
            End Get
            Set(ByVal Value As Decimal)
                _PatCoPay = Value
            End Set
        End Property

        Private _Notes As String = ""
        Public Property Notes() As String
            Get
                Return _Notes
            End Get
            Set(ByVal Value As String)
                _Notes = Value
            End Set
        End Property

        Private _IsVisited As Boolean = False
        Public Property IsVisited() As Boolean
            Get
                Return _IsVisited
            End Get
            Set(ByVal Value As Boolean)
                _IsVisited = Value
            End Set
        End Property

        Private _Details As String = ""
        Public Property Details() As String
            Get
                Return _Details
            End Get
            Set(ByVal Value As String)
                _Details = Value
            End Set
        End Property

        Private _ColorLabel As String = ""
        Public Property ColorLabel() As String
            Get
                Return _ColorLabel
            End Get
            Set(ByVal Value As String)
                _ColorLabel = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Appends a new cell whose range starts at TimeMinutes. Nothing sorts or checks for
    ''' duplicates, so list order is simply call order. Callers must add slots in ascending time if
    ''' the indexes are to follow the clock.
    ''' </summary>
    Public Sub Add(ByVal TimeMinutes As Integer)

        List.Add(New Cell(TimeMinutes))

    End Sub

    ''' <summary>
    ''' The getter casts the stored object to Cell, so any other type placed in List makes reads
    ''' fail. An index outside 0 to Count-1 throws from the underlying list.
    ''' </summary>
    Default Public Property Item(ByVal Index As Integer) As Cell
        Get
            Return CType(List(Index), Cell)
        End Get
        Set(ByVal Value As Cell)
            List(Index) = Value
        End Set
    End Property

End Class
