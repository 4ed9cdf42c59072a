''' <summary>
''' Payment types. A new instance already holds the three fixed types.
''' </summary>
Public Class arPMTypes
  Inherits System.Collections.CollectionBase

  ''' <summary>
  ''' A new instance starts with three entries because the constructor loads them before the caller
  ''' can add any of its own.
  ''' </summary>
  Public Sub New()

    ' LoadPayTypes appends to the list and does not clear it, so calling it again on the same
    ' instance adds a second copy of the three types.
    LoadPayTypes()

  End Sub

  '================
  Public Sub LoadPayTypes()

    ' Index order follows these calls: Item(0) is Cash, Item(1) is Check and Item(2) is Credit
    ' Card.
    AddPayType(CN_CASH_1, "Cash")
    AddPayType(CN_CHECK_2, "Check")
    AddPayType(CN_CREDITCARD_3, "Credit Card")

  End Sub

  '==========================================================================================
  Public Sub AddPayType(nId As Int32, sName As String)

    ' Ids are not checked, so two entries can share one Id.
    Me.List.Add(New drPMType(nId, sName))

  End Sub

  '=====================================================================================
  Default Public Property Item(ByVal Index As Integer) As drPMType
    Get
      Return DirectCast(Me.List(Index), drPMType)
    End Get
    Set(ByVal value As drPMType)
      Me.List(Index) = value
    End Set
  End Property

  '======================================================================================
  Public ReadOnly Property ItemLast() As drPMType
    Get
      If Me.List.Count > 0 Then Return DirectCast(Me.List(Me.List.Count - 1), drPMType)
      Return Nothing
    End Get
  End Property

  '==============================
  Public Class drPMType

    Public Id As Int32
    Public Name As String

    Public Sub New(nId As Int32, sName As String)

      Id = nId
      Name = sName

    End Sub

  End Class

End Class
