''' <summary>
''' Keeps an ordered list of per-patient default records, each created holding only a patient Id
''' with every other field at its initial value. AddPatient appends a new record, callers then fill
''' it through ItemLast or the indexer, and both read it back from CollectionBase's inner List with
''' a cast to drPatDefault.
''' </summary>
Public Class arPatDefaults
  Inherits System.Collections.CollectionBase

  Public Sub AddPatient(Id As Int32)

    Me.List.Add(New drPatDefault(Id))

  End Sub

  '=====================================================================================
  Default Public Property Item(ByVal Index As Integer) As drPatDefault
    Get
      Return DirectCast(Me.List(Index), drPatDefault)
    End Get
    Set(ByVal value As drPatDefault)
      Me.List(Index) = value
    End Set
  End Property

  '======================================================================================
  Public ReadOnly Property ItemLast() As drPatDefault
    Get
      ' Returns Nothing on an empty list instead of throwing, so callers must check the result.
      If Me.List.Count > 0 Then Return DirectCast(Me.List(Me.List.Count - 1), drPatDefault)
      Return Nothing
    End Get
  End Property

  '==============================
  Public Class drPatDefault

    Public Id As Int32
    Public IdDiagnos1 As Int32
    Public IdDiagnos2 As Int32
    Public IdDiagnos3 As Int32
    Public IdDiagnos4 As Int32
    Public IdDiagnos5 As Int32
    Public IdDiagnos6 As Int32
    Public Site1 As String = ""
    Public Site2 As String = ""
    Public Site3 As String = ""
    Public Site4 As String = ""
    ''' <summary>
    ''' Date fields start at this fixed date rather than Date's default value, and string fields
    ''' start empty rather than Nothing.
    ''' </summary>
    Public LastSeen As Date = New Date(1899, 12, 30)
    Public CurIllness As Date = New Date(1899, 12, 30)
    Public AcuteMan As Date = New Date(1899, 12, 30)
    Public IdCondRel As Int32
    Public IdState As Int32
    Public NotBill As Boolean
    Public IdPriorAut As Int32
    Public Box19 As String = ""
    Public LocDate As Date = New Date(1899, 12, 30)
    Public CliaId As String = ""
    Public Recall As Date = New Date(1899, 12, 30)

    Sub New(nId As Int32)

      Id = nId

    End Sub

  End Class

End Class
