''' <summary>
''' Holds a claim's and patient's identifiers, plus service-line and page counters; the constructor
''' creates the claims collection so it is never Nothing.
''' </summary>
Public Class Page1500
    Public IdClaim As Integer = 0
    Public IdsClaims As arPat1500.arClaims1500
    Public IdPatient As Integer = 0

    Public ServLinesCount As Integer = 0
    Public ServPagesCount As Integer = 0
    Public ServSubPage As Integer = 0
    Public ServLineFrom As Integer = 0
    Public ServLineTo As Integer = 0
    Public Sub New()
        IdsClaims = New arPat1500.arClaims1500
    End Sub
End Class
