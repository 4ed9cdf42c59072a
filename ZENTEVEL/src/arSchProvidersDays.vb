''' <summary>
''' Typed list of weeks, each an arSchProvDays wrapped in drSchProvidersDays and appended in order
''' through AddWeek; ItemLast returns the latest week, or Nothing when the list is empty.
''' </summary>
Public Class arSchProvidersDays
    Inherits System.Collections.CollectionBase

    Class drSchProvidersDays
        Public Week As arSchProvDays
        Public Sub New(ByVal oWeek As arSchProvDays)
            Week = oWeek
        End Sub
    End Class

    Public Sub AddWeek(ByVal oWeek As arSchProvDays)
        List.Add(New drSchProvidersDays(oWeek))
    End Sub

    ''' <summary>
    ''' The getter converts the stored object to drSchProvidersDays; an index outside 0 to Count-1
    ''' throws ArgumentOutOfRangeException from CollectionBase.
    ''' </summary>
    Default Property Item(ByVal Index As Integer) As drSchProvidersDays
        Get
            Return List.Item(Index)
        End Get
        Set(ByVal Value As drSchProvidersDays)
            List.Item(Index) = Value
        End Set
    End Property

    ReadOnly Property ItemLast() As drSchProvidersDays
        Get
            If List.Count > 0 Then
                Return List.Item(List.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

End Class
