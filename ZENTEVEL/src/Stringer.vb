''' <summary>
''' Builds a segment's text from pieces. EB_Clearinghouse.Section adds pieces such as "REF*" and
''' "1C*code~" through Add and writes the joined text from Value.
''' </summary>
Public Class Stringer
    Private sb As New System.Text.StringBuilder

    Public Sub Add(ByVal sPart As String)
        sb.Append(sPart)
    End Sub

    Public ReadOnly Property Value() As String
        Get
            Return sb.ToString
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return sb.ToString
    End Function
End Class
