''' <summary>
''' Keeps a list of per-patient summary records, each appended by AddPatient with only its Id set.
''' </summary>
Public Class arPatsSummary
  Inherits System.Collections.CollectionBase

  Public Sub AddPatient(nId As Int32)

    Me.List.Add(New drPatSummary(nId))

  End Sub

  '=====================================================================================
  Default Public Property Item(ByVal Index As Integer) As drPatSummary
    Get
      Return DirectCast(Me.List(Index), drPatSummary)
    End Get
    Set(ByVal value As drPatSummary)
      Me.List(Index) = value
    End Set
  End Property

  '======================================================================================
  Public ReadOnly Property ItemLast() As drPatSummary
    Get
      ' Returns Nothing on an empty list, so callers filling the newest record must check the
      ' result.
      If Me.List.Count > 0 Then Return DirectCast(Me.List(Me.List.Count - 1), drPatSummary)
      Return Nothing
    End Get
  End Property

  '==============================
  Public Class drPatSummary

    Public Id As Int32
    ''' <summary>
    ''' The constructor does not create this, so it stays Nothing until a caller assigns a drFin to
    ''' it.
    ''' </summary>
    Public Summary As drFin

    Public Sub New(nId As Int32)
      MyBase.New
      Id = nId

    End Sub

  End Class

End Class
