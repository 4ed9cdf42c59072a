' Stand-in for Microsoft Word (Word.Application), which is a host program and is not rebuilt.
' It holds only the members ZENTEVEL's WordManager calls late-bound: Documents (Open, Add),
' ActiveDocument, Selection, ActivePrinter and Quit. Documents are kept in the stand-in's own plain
' text format (DocumentFile.vb).
Imports System.Runtime.InteropServices

Namespace Word

    ''' <summary>
    ''' The application object that CreateObject("Word.Application") makes.
    ''' </summary>
    <ProgId("Word.Application")>
    Public Class Application
        Private ReadOnly oDocuments As Documents

        ''' <summary>
        ''' The printer PrintOut prints on; empty means the default printer.
        ''' </summary>
        Public Property ActivePrinter As String = ""

        Public Sub New()
            oDocuments = New Documents(Me)
        End Sub

        Public ReadOnly Property Documents As Documents
            Get
                Return oDocuments
            End Get
        End Property

        ''' <summary>
        ''' The document opened or added last and not closed yet.
        ''' </summary>
        Public ReadOnly Property ActiveDocument As Document
            Get
                If oDocuments.Count = 0 Then Throw New COMException("This command is not available because no document is open.")
                Return oDocuments.Item(oDocuments.Count)
            End Get
        End Property

        Public ReadOnly Property Selection As Selection
            Get
                Return ActiveDocument.Selection
            End Get
        End Property

        ''' <summary>
        ''' Closes every document without saving.
        ''' </summary>
        Public Sub Quit(Optional ByVal SaveChanges As Object = Nothing)
            Do While oDocuments.Count > 0
                oDocuments.Item(oDocuments.Count).Close()
            Loop
        End Sub
    End Class

    ''' <summary>
    ''' The open documents, 1-based as in Word.
    ''' </summary>
    Public Class Documents
        Implements IEnumerable

        Private ReadOnly MyApplication As Application
        Private ReadOnly aDocs As New List(Of Document)

        Friend Sub New(ByVal oApplication As Application)
            MyApplication = oApplication
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return aDocs.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Document
            Get
                Return aDocs(Index - 1)
            End Get
        End Property

        ''' <summary>
        ''' A new empty document, which becomes the active one.
        ''' </summary>
        Public Function Add(Optional ByVal Template As Object = Nothing) As Document
            Dim oDoc As New Document(MyApplication)
            aDocs.Add(oDoc)
            Return oDoc
        End Function

        ''' <summary>
        ''' Reads a saved document (or any text file) and makes it the active one.
        ''' </summary>
        Public Function Open(ByVal FileName As Object) As Document
            Dim sFile As String = CStr(FileName)
            If Not IO.File.Exists(sFile) Then Throw New COMException("This file could not be found. (" & sFile & ")")
            Dim oDoc As New Document(MyApplication)
            DocumentFile.Read(oDoc, sFile)
            oDoc.FullName = IO.Path.GetFullPath(sFile)
            aDocs.Add(oDoc)
            Return oDoc
        End Function

        Friend Sub Remove(ByVal oDoc As Document)
            aDocs.Remove(oDoc)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return aDocs.GetEnumerator()
        End Function
    End Class

End Namespace
