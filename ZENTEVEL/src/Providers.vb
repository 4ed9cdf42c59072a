''' <summary>
''' Declares only two flags and a private dataset field, with no methods.
''' </summary>
Public Class Providers
    '**************
    ' Class object
    '**************
    Public IsLoaded As Boolean = False
    Public IsBuffered As Boolean = False
    Private FullDataset As DataSet

End Class
