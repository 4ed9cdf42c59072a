' Keeps SchProvDay objects in insertion order on top of CollectionBase; Add appends them and the
' default Item property reads or replaces them by zero-based position.
Imports System.Collections
Imports VB = Microsoft.VisualBasic

Public Class SchDay
    Inherits CollectionBase

    '****************
    'Methods
    '****************
    Public Sub Add(ByVal oSchProvDay As SchProvDay)
        List.Add(oSchProvDay)
    End Sub

    '****************
    'Propperties
    '****************
    Default Public Property Item(ByVal Index As Integer) As SchProvDay
        Get
            ' An index outside 0 to Count minus 1 throws ArgumentOutOfRangeException from the
            ' underlying list.
            Return CType(List(Index), SchProvDay)
        End Get
        Set(ByVal Value As SchProvDay)
            List(Index) = Value
        End Set
    End Property

End Class
