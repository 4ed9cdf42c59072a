' Keeps process-wide settings in Shared fields so every caller sees one copy: a diagnostic log
' name defaulting to "ERRORLOG", an error file name, and the printer name and paper. The setters
' overwrite these values; the two printer fields are also public.
Imports System.IO
Public Class ApplicationDm
    Implements IDisposable

    Private Shared oDiagFile As StreamWriter
    Private Shared oErrFile As StreamWriter
    Private Shared cDiagFile As String = "ERRORLOG"
    Private Shared cErrFile As String = ""

    Public Shared cPrinterName As String = ""
    Public Shared cPrinterpage As String = ""


    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub

    Public Shared Sub setDiagFile(ByVal cFile As String)
        cDiagFile = cFile
    End Sub

    Public Shared Sub setErrFile(ByVal cFile As String)
        cErrFile = cFile
    End Sub

    Public Shared Sub setPrinterName(ByVal cPrinter As String)
        cPrinterName = cPrinter
    End Sub
    Public Shared Sub setPrinterPage(ByVal cPaper As String)
        cPrinterpage = cPaper
    End Sub
End Class
