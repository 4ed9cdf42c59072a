''' <summary>
''' Builds random strings and integers for test data from one Random instance shared by all the
''' methods. Single characters come from fixed character-code ranges and are turned into text by
''' Chr. The name functions pad a random-length string with spaces to a fixed width.
''' </summary>
Public Class RandLib
  Dim nRand As New Random

  ''' <summary>
  ''' The length is 1 to lMaxLen - 1, because the upper bound of Random.Next is exclusive; the
  ''' spaces bring the total to lMaxLen. For lMaxLen 5 that is 1 to 4 characters plus 4 to 1 spaces.
  ''' lMaxLen 1 gives one character, and a value below 1 throws.
  ''' </summary>
  Public Function GetRndName(ByVal lMaxLen As Integer) As String
    Dim RndLen As Integer = GetRndInteger(1, lMaxLen)
    Dim nLenSpaces As Integer = lMaxLen - RndLen
    Dim RetStr As String = GetRndString(RndLen)
    Dim K As Integer
    For K = 0 To nLenSpaces - 1
      RetStr &= " "
    Next
    Return RetStr
  End Function


  Public Function GetRndABCName(ByVal lMaxLen As Integer) As String
    Dim RndLen As Integer = GetRndInteger(1, lMaxLen)
    Dim nLenSpaces As Integer = lMaxLen - RndLen
    Dim RetStr As String = GetRndABCString(RndLen)

    Dim K As Integer
    For K = 0 To nLenSpaces - 1
      RetStr &= " "
    Next
    Return RetStr
  End Function

  Public Function GetRndABCString(ByVal nLen As Integer) As String
    Dim RetString As String = ""
    Dim i As Integer
    For i = 0 To nLen - 1
      RetString &= GetRndABCChar()
    Next
    Return RetString
  End Function
  Public Function GetRndString(ByVal nLen As Integer) As String
    Dim RetString As String = ""
    Dim i As Integer
    For i = 0 To nLen - 1
      RetString &= GetRndChar()
    Next
    Return RetString
  End Function
  Public Function GetRndNumericString(ByVal nLen As Integer) As String
    Dim RetString As String = ""
    Dim i As Integer
    For i = 0 To nLen - 1
      RetString &= GetRndNumericChar()
    Next
    Return RetString
  End Function

  ''' <summary>
  ''' nMax is exclusive. If nBegin equals nMax, nBegin is returned; if nBegin is above nMax,
  ''' ArgumentOutOfRangeException is thrown.
  ''' </summary>
  Public Function GetRndInteger(ByVal nBegin As Integer, ByVal nMax As Integer) As Integer
    Dim lRet As Integer = nRand.Next(nBegin, nMax)
    Return lRet
  End Function

  Private Function GetRndChar() As String
    ' Codes 33 to 124: printable characters, with no space.
    Dim lRetRnd As String = Chr(GetRndInteger(33, 125))
    Return lRetRnd
  End Function

  Public Function GetRndABCChar() As String
    ' Upper-case A to Z.
    Dim lRetRnd As String = Chr(GetRndInteger(65, 91))
    Return lRetRnd
  End Function

  Private Function GetRndNumericChar() As String
    Dim lRetRnd As String = Chr(GetRndInteger(48, 58))
    Return lRetRnd
  End Function

End Class
