Partial Class TodoListWindow
    Inherits Form

    Public WithEvents LsTasks As ListBox

    Public WithEvents oCalendar As MonthCalendar

    Public WithEvents oSmallCalendar As TodoListSmallCalendar

    Public WithEvents BtAdd As BtSmAdd
    Public WithEvents BtDelete As BtSmDelete

    Public WithEvents BtCalOk As Button
    Public WithEvents BtNextDay As Button
    Public WithEvents BtPrevDay As Button

    Public WithEvents TimerHigh As Timer

    Public CalBorder As spCalBorder

End Class
