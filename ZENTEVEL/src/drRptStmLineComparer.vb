''' <summary>
''' Orders statement lines by DateLine, earliest first, for IComparer-based sorts; both arguments
''' must be drRptStmLine objects or CType throws.
''' </summary>
Public Class drRptStmLineComparer
    Implements IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
  Implements IComparer.Compare
        Dim r1 As arRptStmLines.drRptStmLine = CType(x, arRptStmLines.drRptStmLine)
        Dim r2 As arRptStmLines.drRptStmLine = CType(y, arRptStmLines.drRptStmLine)
        If r1.DateLine > r2.DateLine Then
            Return 1
        ElseIf r1.DateLine = r2.DateLine Then
            Return 0
        Else
            Return -1
        End If
    End Function
End Class
