''' <summary>
''' One grid row: provider Id, Name, and aDays, holding one rwProvTTOneDay per day column.
''' </summary>
Public Class rwProvTimeTable
    Public Id As Integer = 0
    Public Name As String = ""
    Public aDays As ArrayList
    Public IsDisSched As Boolean = False

    ''' <summary>
    ''' A blank row is marked disabled, so its name cell is drawn shaded.
    ''' </summary>
    Public Sub New()
        Id = 0
        Name = ""
        aDays = New ArrayList
        IsDisSched = True
    End Sub

    ''' <summary>
    ''' Leaves IsDisSched False; aDays starts empty and must be filled before painting.
    ''' </summary>
    Public Sub New(ByVal nId As Integer, ByVal sName As String)
        Id = nId
        Name = sName
        aDays = New ArrayList
    End Sub

End Class
