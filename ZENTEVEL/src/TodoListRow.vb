' Holds one to-do task record, either created empty with default values or filled column by column
' from a DataRowView. The record includes the task's owner, text, done and priority flags, and
' linked patient. It also carries recurrence settings: daily, weekly or monthly mode, a recur
' interval, seven weekday flags and an end-after occurrence count. Dispose resets the identity,
' date and text fields.
Imports ZENTEVEL.Main
Imports System.Xml.Serialization


Public Class TodoListRow
    Implements IDisposable

    Public Id As Integer
    Public IdUser As Integer
    ''' <summary>
    ''' Unset dates share the fixed default 12/30/1899, as do TaskDateDone and LastDate4Task, until
    ''' the row constructor overwrites them.
    ''' </summary>
    Public TaskDate As Date = #12/30/1899#
    Public TaskDateDone As Date = #12/30/1899#
    Public TaskText As String = ""
    Public TaskDone As Boolean
    Public TaskHigh As Boolean
    ''' <summary>
    ''' C_ID_EMPTY comes from ZENTEVEL.Main and marks a task with no linked patient.
    ''' </summary>
    Public IdPatient As Integer = C_ID_EMPTY
    ''' <summary>
    ''' A new task defaults to a daily recurrence with interval 1, all seven weekdays enabled and
    ''' Occur 1.
    ''' </summary>
    Public IsDaily As Boolean = True
    Public IsWeekly As Boolean
    Public IsMonthly As Boolean
    Public Recur As Integer = 1
    Public IsSun As Boolean = True
    Public IsMon As Boolean = True
    Public IsTue As Boolean = True
    Public IsWed As Boolean = True
    Public IsThu As Boolean = True
    Public IsFri As Boolean = True
    Public IsSat As Boolean = True
    Public IsEndAfter As Boolean
    Public Occur As Integer = 1
    Public Monthly As Integer
    Public Time As String = ""
    Public LastDate4Task As Date = #12/30/1899#
    Public IsRecPattern As Boolean = False


    Public Sub New()

    End Sub

    ''' <summary>
    ''' All 25 columns are read and converted implicitly, so the view must expose every named
    ''' column, and a DBNull value fails conversion.
    ''' </summary>
    Public Sub New(ByVal rw As DataRowView)
        Id = rw.Item("ID")
        IdUser = rw.Item("IDUSER")
        TaskDate = rw.Item("DATE")
        TaskDateDone = rw.Item("DATEDONE")
        TaskText = rw.Item("TEXT")
        TaskDone = rw.Item("DONE")
        TaskHigh = rw.Item("HIGH")
        IdPatient = rw.Item("IDPAT")
        IsDaily = rw.Item("ISDAILY")

        IsWeekly = rw.Item("ISWEEKLY")
        IsMonthly = rw.Item("ISMONTHLY")
        Recur = rw.Item("RECUR")
        IsSun = rw.Item("ISSUN")
        IsMon = rw.Item("ISMON")
        IsTue = rw.Item("ISTUE")
        IsWed = rw.Item("ISWED")
        IsThu = rw.Item("ISTHU")
        IsFri = rw.Item("ISFRI")
        IsSat = rw.Item("ISSAT")
        IsEndAfter = rw.Item("ISENDAFTER")
        Occur = rw.Item("OCCUR")
        Monthly = rw.Item("MONTHLY")
        Time = rw.Item("TIME")
        LastDate4Task = rw.Item("LASTDATE")
        IsRecPattern = rw.Item("ISRECURPAT")
    End Sub

#Region "IDisposable Support"

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' TaskDate set to Nothing becomes Date.MinValue, not the 1899 default.
        If disposing Then
            Id = 0
            IdUser = 0
            TaskDate = Nothing
            TaskDateDone = Nothing
            TaskText = Nothing
            Time = Nothing
        End If
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
