''' <summary>
''' Accumulates one balance per patient id, merging repeated ids into a single running total.
''' </summary>
Public Class arPatsBalances
  Inherits System.Collections.CollectionBase

  Public Sub New()

  End Sub
  '==================================================================================================
  '==================================================================================================
  Public Sub AddBalance(IdPatient As Integer, nBalance As Decimal)

    ' Ids below 1 are dropped silently and never get an entry.
    If IdPatient < 1 Then Exit Sub

    ' The linear search keeps ids unique when entries are added through this method: AddBalance(5,
    ' 10) then AddBalance(5, -3) leaves one entry for 5 with balance 7.
    For i As Integer = 0 To Count - 1
      If Me(i).Id = IdPatient Then
        Me(i).Balance = Me(i).Balance + nBalance
        Exit Sub
      End If
    Next i

    ' Only reached when no existing entry matched, so the new patient goes at the end of the list.
    List.Add(New drPatBalance(IdPatient, nBalance))

  End Sub

  '=====================================================================================
  Default Public Property Item(ByVal Index As Integer) As drPatBalance
    Get
      Return DirectCast(Me.List(Index), drPatBalance)
    End Get
    Set(ByVal value As drPatBalance)
      Me.List(Index) = value
    End Set
  End Property

  '======================================================================================
  Public ReadOnly Property ItemLast() As drPatBalance
    Get
      ' Returns Nothing when the list is empty rather than throwing.
      If Me.List.Count > 0 Then Return DirectCast(Me.List(Me.List.Count - 1), drPatBalance)
      Return Nothing
    End Get
  End Property

  '==============================
  Public Class drPatBalance

    Public Id As Int32
    Public Balance As Decimal

    Public Sub New(nId As Integer, nBalance As Decimal)

      Id = nId
      Balance = nBalance

    End Sub

  End Class

End Class
