''' <summary>
''' Collects drMonth entries, each holding its own drFin figures, and rolls them up into FinSum.
''' SumAllMonths clears FinSum and adds eight money fields from every month. AddMonth and edits to a
''' month do not update FinSum, so SumAllMonths must run again after the figures change. Example:
''' two months with Paid 100 and 50 give FinSum.Paid 150.
''' </summary>
Public Class arMonths
    Inherits System.Collections.CollectionBase

    Public Class drMonth
        Public MonthNum As Integer
        Public Fin As drFin
        Public Sub New(ByVal nMonthNum As Integer)
            MonthNum = nMonthNum
            ' Each month gets its own drFin, so totals are never shared between months.
            Fin = New drFin
        End Sub
    End Class

    Public FinSum As New drFin

    Public Sub New()
    End Sub
    Public Sub SumAllMonths()
        ' Clearing first makes repeated calls recompute the totals rather than add to earlier
        ' sums.
        FinSum.ClearValues()

        Dim i As Integer
        For i = 0 To Count - 1
            FinSum.Adjustment += Item(i).Fin.Adjustment
            FinSum.Balance += Item(i).Fin.Balance
            FinSum.Paid += Item(i).Fin.Paid
            FinSum.PaidCredit += Item(i).Fin.PaidCredit
            FinSum.PaidDeductible += Item(i).Fin.PaidDeductible
            FinSum.PaidRefund += Item(i).Fin.PaidRefund
            FinSum.Refund += Item(i).Fin.Refund
            FinSum.TotalCharge += Item(i).Fin.TotalCharge
        Next i
    End Sub
    Public Sub AddMonth(ByVal nMonthNum As Integer)
        List.Add(New drMonth(nMonthNum))
    End Sub
    Public Default Property Item(ByVal Index As Integer) As drMonth
        Get
            Return CType(Me.List.Item(Index), drMonth)
        End Get
        Set(ByVal Value As drMonth)
            Me.List.Item(Index) = Value
        End Set
    End Property
    Public ReadOnly Property ItemLast() As drMonth
        Get
            If List.Count > 0 Then
                Return CType(Me.List.Item(List.Count - 1), drMonth)
            Else
                Return Nothing
            End If
        End Get
    End Property
End Class
