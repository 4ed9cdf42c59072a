''' <summary>
''' Stores payer records in insertion order. AddPayer builds each record from the caller's id, type
''' id, code, name and full name, and the remaining fields are filled afterwards through the indexer
''' or ItemLast.
''' </summary>
Public Class arPayers
  Inherits System.Collections.CollectionBase

  Public Sub AddPayer(nId As Int32, nIdType As Int32, sCode As String, sName As String, sFullName As String)

    Me.List.Add(New drPayer(nId, nIdType, sCode, sName, sFullName))

  End Sub

  '=====================================================================================
  Default Public Property Item(ByVal Index As Integer) As drPayer
    Get
      Return DirectCast(Me.List(Index), drPayer)
    End Get
    Set(ByVal value As drPayer)
      Me.List(Index) = value
    End Set
  End Property

  '======================================================================================
  Public ReadOnly Property ItemLast() As drPayer
    Get
      ' Returns Nothing when the list is empty.
      If Me.List.Count > 0 Then Return DirectCast(Me.List(Me.List.Count - 1), drPayer)
      Return Nothing
    End Get
  End Property

  '==============================
  Public Class drPayer

    Public Id As Int32
    Public Code As String
    Public Name As String
    Public FullName As String
    Public IdType As Int32
    ''' <summary>
    ''' The constructor does not set TypeName or IsPatient, so TypeName stays Nothing and IsPatient
    ''' stays False until a caller assigns them.
    ''' </summary>
    Public TypeName As String
    Public IsPatient As Boolean = False
    ''' <summary>
    ''' The four Paid amounts start at zero, so callers can add to them directly.
    ''' </summary>
    Public Paid_01_29 As Decimal = 0D
    Public Paid_30_59 As Decimal = 0D
    Public Paid_60_89 As Decimal = 0D
    Public Paid_90_XX As Decimal = 0D

    '==========================================================================
    Sub New(nId As Integer, nIdType As Int32, sCode As String, sName As String, sFullName As String)

      Id = nId
      IdType = nIdType
      Code = sCode
      Name = sName
      FullName = sFullName

    End Sub

  End Class

End Class
