''' <summary>
''' Typed list of SchProvDay values, each wrapped in a drSchProvDay, that also remembers which added
''' day has the largest Count.
''' </summary>
Public Class arSchProvDays
    Inherits System.Collections.CollectionBase

    Public LongDayIndex As Integer = -1
    Public LongDayLen As Integer = -1

    Class drSchProvDay
        Public Day As SchProvDay

        Public Sub New(ByVal oDay As SchProvDay)
            Day = oDay
        End Sub
    End Class

    Public Sub AddDay(ByVal oDay As SchProvDay)
        List.Add(New drSchProvDay(oDay))
        ' The strict less-than keeps the first longest day: counts 3, 5, 5 give LongDayIndex 1 and
        ' LongDayLen 5. Both stay -1 until a day is added, and the Item setter does not update
        ' them.
        If LongDayLen < ItemLast.Day.Count Then
            LongDayLen = ItemLast.Day.Count
            LongDayIndex = Count - 1
        End If
    End Sub

    Default Property Item(ByVal Index As Integer) As drSchProvDay
        Get
            Return List.Item(Index)
        End Get
        Set(ByVal Value As drSchProvDay)
            List.Item(Index) = Value
        End Set
    End Property

    ReadOnly Property ItemLast() As drSchProvDay
        Get
            If List.Count > 0 Then
                Return List.Item(List.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property


End Class
