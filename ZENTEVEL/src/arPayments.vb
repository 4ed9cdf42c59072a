''' <summary>
''' Collects payment records by appending an empty drPayment and leaving every field for the caller
''' to set, for example through ItemLast, which returns the record just appended.
''' </summary>
Public Class arPayments
  Inherits System.Collections.CollectionBase

  Public Sub AddPayment()

    ' The new record starts with zero ids and amount, default dates, and empty PmType strings.
    Me.List.Add(New drPayment)

  End Sub

  '=====================================================================================
  Default Public Property Item(ByVal Index As Integer) As drPayment
    Get
      Return DirectCast(Me.List(Index), drPayment)
    End Get
    Set(ByVal value As drPayment)
      Me.List(Index) = value
    End Set
  End Property

  '======================================================================================
  Public ReadOnly Property ItemLast() As drPayment
    Get
      ' Returns Nothing if no payment has been added yet.
      If Me.List.Count > 0 Then Return DirectCast(Me.List(Me.List.Count - 1), drPayment)
      Return Nothing
    End Get
  End Property

  '==============================
  Public Class drPayment

    Public Id As Int32
    Public IdPatient As Int32
    Public IdClaim As Integer
    Public PaymDate As Date
    Public DOS As Date
    Public IdPayer As Integer
    Public IdTransaction As Int32
    Public IdPmType As Int32
    Public PmTypeName As String = ""
    Public PmTypeCheckNo As String = ""
    Public Amount As Decimal

  End Class

End Class
