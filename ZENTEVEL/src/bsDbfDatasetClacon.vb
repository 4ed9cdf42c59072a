''' <summary>
''' Sorts the CLACON table's rows, by keywords found in NAME, into four fixed slots: auto accident,
''' another party, employment and other accident. Each property calls LoadProperties, which reads
''' the data view once, wraps each matching row's ID and trimmed NAME in a Row, and sets a flag so
''' later reads reuse the result.
''' </summary>
Public Class bsDbfDatasetClacon
  Inherits bsDbfDataset
  ''' <summary>
  ''' Never reset, so reloading the table does not refresh the four slots.
  ''' </summary>
  Private lLoadedProperties As Boolean
  Private _oAutoAccident As Row
  Public ReadOnly Property oAutoAccident() As Row
    Get
      LoadProperties()
      Return _oAutoAccident
    End Get
  End Property
  Private _oAnotherParty As Row
  Public ReadOnly Property oAnotherParty() As Row
    Get
      LoadProperties()
      Return _oAnotherParty
    End Get
  End Property
  Private _oEmployment As Row
  Public ReadOnly Property oEmployment() As Row
    Get
      LoadProperties()
      Return _oEmployment
    End Get
  End Property
  Private _oOtherAccident As Row
  Public ReadOnly Property oOtherAccident() As Row
    Get
      LoadProperties()
      Return _oOtherAccident
    End Get
  End Property
  Private Sub LoadProperties()
    If Not lLoadedProperties Then
      Dim dv As DataView = GetDataView()
      Dim drCur As DataRow
      Dim oCurR As Row
      _oAutoAccident = Nothing
      _oAnotherParty = Nothing
      _oEmployment = Nothing
      _oOtherAccident = Nothing
      For Each drCur In dv.Table.Rows
        oCurR = New Row(CInt(drCur.Item("ID")), CStr(drCur.Item("NAME")))
        ' Keywords are tested in order and the first hit wins, so "Other party" becomes
        ' oAnotherParty, not oOtherAccident. When several rows hit the same keyword, the last one
        ' is kept. Unmatched rows are dropped, and any unfilled slot stays Nothing.
        If InStr(CStr(drCur.Item("NAME")).Trim.ToUpper, "AUTO") > 0 Then
          _oAutoAccident = oCurR
        ElseIf InStr(CStr(drCur.Item("NAME")).Trim.ToUpper, "PARTY") > 0 Then
          _oAnotherParty = oCurR
        ElseIf InStr(CStr(drCur.Item("NAME")).Trim.ToUpper, "OTHER") > 0 Then
          _oOtherAccident = oCurR
        ElseIf InStr(CStr(drCur.Item("NAME")).Trim.ToUpper, "EMPLOYMENT") > 0 Then
          _oEmployment = oCurR
        End If
      Next drCur
      lLoadedProperties = True
    End If
  End Sub
  Public Sub New()
    MyBase.new("CLACON")
  End Sub
  ''' <summary>
  ''' Read-only pair of an ID and its name, trimmed on construction.
  ''' </summary>
  Public Class Row
    Private _nID As Integer
    Private _sName As String
    Public ReadOnly Property ID() As Integer
      Get
        Return _nID
      End Get
    End Property
    Public ReadOnly Property NAME() As String
      Get
        Return _sName
      End Get
    End Property
    Public Sub New(ByVal nId As Integer, ByVal sName As String)
      _nID = nId : _sName = sName.Trim()
    End Sub
  End Class

End Class
