''' <summary>
''' One tab of FrSchedules: the provider it shows (IdProv 0 on the all-providers tab of the
''' Providers view), its page with the grid, the days shown, and the grid's position (selected
''' row and column, top row), kept while the tab is reloaded.
''' </summary>
Public Class SchTab
    Public IdProv As Integer = 0
    Public ProvName As String = ""
    Public Page As SchTabPage
    ''' <summary>
    ''' The day shown in the Day view.
    ''' </summary>
    Public Day As SchProvDay
    ''' <summary>
    ''' The columns shown in the Week view (seven days) and the Providers view (one day a provider).
    ''' </summary>
    Public Days As arSchProvDays

    Public GridSelectedIndex As Integer = -1
    Public GridSelectedColumn As Integer = 0
    Public GridTopIndex As Integer = 0

    Public Sub New(ByVal nIdProv As Integer, ByVal sProvName As String)
        IdProv = nIdProv
        ProvName = sProvName
    End Sub
End Class
