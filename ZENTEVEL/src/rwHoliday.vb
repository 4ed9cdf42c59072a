''' <summary>
''' Holiday record: a date, a day number and a name, plus flags marking it changed, deleted, new or
''' existing, and whether it was added to the calendar.
''' </summary>
Public Class rwHoliday
    Public Id As Integer = 0
    Public HolDate As DateTime = #12/30/1899#
    Public HolDay As Integer = 0
    Public Name As String = ""
    Public NameOrig As String = ""

    Public IsChanged As Boolean = False
    Public IsDeleted As Boolean = False
    Public IsNew As Boolean = False
    Public IsExist As Boolean = False

    'use only to correct holidays in calendar
    Public IsAddedToCalendar As Boolean = False

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The name is stored in both Name and NameOrig. The change flags are cleared, while IsExist
    ''' and IsAddedToCalendar keep their False defaults.
    ''' </summary>
    Public Sub New(ByVal nId As Integer, ByVal dHolDate As DateTime _
    , ByVal nHolDay As Integer, ByVal sName As String)
        Id = nId
        HolDate = dHolDate
        HolDay = nHolDay
        Name = sName
        NameOrig = sName
        IsChanged = False
        IsDeleted = False
        IsNew = False
    End Sub

End Class
