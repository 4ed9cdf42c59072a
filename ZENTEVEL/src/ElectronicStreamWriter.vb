''' <summary>
''' Writer of an electronic claim file: plain ASCII with no byte-order mark, as X12 files are
''' read by clearinghouses and carriers. Characters outside ASCII go out as "?".
''' </summary>
Public Class ElectronicStreamWriter
    Inherits IO.StreamWriter

    Public Sub New(ByVal oStream As IO.Stream)
        MyBase.New(oStream, New System.Text.ASCIIEncoding)
    End Sub

    Public Sub New(ByVal sFileName As String)
        MyBase.New(sFileName, False, New System.Text.ASCIIEncoding)
    End Sub
End Class
