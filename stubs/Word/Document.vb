' Stand-in for Microsoft Word's document objects (Document, Range, Selection, Font, FormFields,
' FormField, DropDown, ListEntries, InlineShapes, ShapeRange), with only the members ZENTEVEL's
' WordManager calls. A document is its text (one character a position, paragraphs ended by vbCr),
' a bold flag for each character, its form fields (each one character of the text) and its pictures.
Imports System.Runtime.InteropServices

Namespace Word

    Public Class Document
        ''' <summary>
        ''' The character that stands for a form field in the text; the n-th one is Fields(n).
        ''' </summary>
        Friend Const FieldMark As Char = ChrW(19)

        Friend ReadOnly MyApplication As Application
        Friend ReadOnly Text As New Text.StringBuilder
        Friend ReadOnly Bold As New List(Of Boolean)
        Friend ReadOnly Fields As New List(Of FormField)
        Friend ReadOnly Pictures As New List(Of Picture)
        Private ReadOnly oSelection As Selection

        Public Property FullName As String = ""

        Friend Sub New(ByVal oApplication As Application)
            MyApplication = oApplication
            oSelection = New Selection(Me)
        End Sub

        Friend ReadOnly Property Selection As Selection
            Get
                Return oSelection
            End Get
        End Property

        ''' <summary>
        ''' Range() is the whole document, Range(Start, End) the characters from Start to End.
        ''' </summary>
        Public Function Range(Optional ByVal Start As Object = Nothing, Optional ByVal [End] As Object = Nothing) As Range
            Dim nStart As Integer = If(Start Is Nothing, 0, CInt(Start))
            Dim nEnd As Integer = If([End] Is Nothing, Text.Length, CInt([End]))
            Return New Range(Me, nStart, nEnd)
        End Function

        Public ReadOnly Property FormFields As FormFields
            Get
                Return New FormFields(Me, 0, Integer.MaxValue)
            End Get
        End Property

        Public ReadOnly Property InlineShapes As InlineShapes
            Get
                Return New InlineShapes(Me)
            End Get
        End Property

        Public Sub SaveAs(ByVal FileName As Object, Optional ByVal FileFormat As Object = Nothing)
            Dim sFile As String = CStr(FileName)
            DocumentFile.Write(Me, sFile)
            FullName = IO.Path.GetFullPath(sFile)
        End Sub

        ''' <summary>
        ''' Closes the document without saving it.
        ''' </summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            MyApplication.Documents.Remove(Me)
        End Sub

        ''' <summary>
        ''' Prints the document on the application's ActivePrinter (the default printer when empty).
        ''' </summary>
        Public Sub PrintOut(Optional ByVal Background As Object = Nothing, Optional ByVal Copies As Object = Nothing)
            DocumentPrinter.Print(Me, MyApplication.ActivePrinter, If(Copies Is Nothing, 1, CInt(Copies)))
        End Sub

#Region "Text and fields"
        Friend Function Clamp(ByVal nPos As Integer) As Integer
            Return Math.Max(0, Math.Min(nPos, Text.Length))
        End Function

        Friend Function CountMarks(ByVal nStart As Integer, ByVal nEnd As Integer) As Integer
            Dim n As Integer = 0
            For i As Integer = nStart To nEnd - 1
                If Text(i) = FieldMark Then n += 1
            Next
            Return n
        End Function

        Friend Sub InsertText(ByVal nPos As Integer, ByVal sText As String, ByVal IsBold As Boolean)
            sText = sText.Replace(FieldMark, " "c)
            Text.Insert(nPos, sText)
            For i As Integer = 1 To sText.Length
                Bold.Insert(nPos, IsBold)
            Next
            ShiftPictures(nPos, sText.Length)
        End Sub

        Friend Sub InsertField(ByVal nPos As Integer, ByVal oField As FormField, ByVal IsBold As Boolean)
            Fields.Insert(CountMarks(0, nPos), oField)
            Text.Insert(nPos, FieldMark)
            Bold.Insert(nPos, IsBold)
            ShiftPictures(nPos, 1)
        End Sub

        ''' <summary>
        ''' Removes the characters from nStart to nEnd, with the form fields among them.
        ''' </summary>
        Friend Sub DeleteText(ByVal nStart As Integer, ByVal nEnd As Integer)
            If nEnd <= nStart Then Return
            Fields.RemoveRange(CountMarks(0, nStart), CountMarks(nStart, nEnd))
            Text.Remove(nStart, nEnd - nStart)
            Bold.RemoveRange(nStart, nEnd - nStart)
            For Each oPic As Picture In Pictures
                If oPic.Position >= nEnd Then
                    oPic.Position -= nEnd - nStart
                ElseIf oPic.Position > nStart Then
                    oPic.Position = nStart
                End If
            Next
        End Sub

        Friend Function FieldPosition(ByVal oField As FormField) As Integer
            Dim nIndex As Integer = Fields.IndexOf(oField)
            If nIndex < 0 Then Throw New COMException("The form field is no longer in the document.")
            For i As Integer = 0 To Text.Length - 1
                If Text(i) = FieldMark Then
                    If nIndex = 0 Then Return i
                    nIndex -= 1
                End If
            Next
            Return Text.Length
        End Function

        Private Sub ShiftPictures(ByVal nPos As Integer, ByVal nCount As Integer)
            For Each oPic As Picture In Pictures
                If oPic.Position >= nPos Then oPic.Position += nCount
            Next
        End Sub

        ''' <summary>
        ''' The text as it reads, each form field shown by its selected entry.
        ''' </summary>
        Friend Function ShownText() As String
            Dim sb As New Text.StringBuilder
            Dim nField As Integer = 0
            For i As Integer = 0 To Text.Length - 1
                If Text(i) = FieldMark Then
                    sb.Append(Fields(nField).Result)
                    nField += 1
                Else
                    sb.Append(Text(i))
                End If
            Next
            Return sb.ToString
        End Function
#End Region
    End Class

    Public Class Range
        Private ReadOnly Doc As Document
        Private ReadOnly nStart, nEnd As Integer

        Friend Sub New(ByVal oDoc As Document, ByVal Start As Integer, ByVal [End] As Integer)
            Doc = oDoc
            nStart = oDoc.Clamp(Start)
            nEnd = Math.Max(nStart, oDoc.Clamp([End]))
        End Sub

        Public ReadOnly Property Start As Integer
            Get
                Return nStart
            End Get
        End Property

        Public ReadOnly Property [End] As Integer
            Get
                Return nEnd
            End Get
        End Property

        Public Sub [Select]()
            Doc.Selection.SetRange(nStart, nEnd)
        End Sub

        ''' <summary>
        ''' The form fields inside this range.
        ''' </summary>
        Public ReadOnly Property FormFields As FormFields
            Get
                Return New FormFields(Doc, nStart, nEnd)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The selection (or the insertion point) of a document; text typed takes its bold state.
    ''' </summary>
    Public Class Selection
        Private ReadOnly Doc As Document
        Friend Start, [End] As Integer
        Friend TypingBold As Boolean
        Friend SelectedPicture As Picture

        Friend Sub New(ByVal oDoc As Document)
            Doc = oDoc
        End Sub

        Friend Sub SetRange(ByVal nStart As Integer, ByVal nEnd As Integer)
            Start = Doc.Clamp(nStart)
            [End] = Math.Max(Start, Doc.Clamp(nEnd))
            SelectedPicture = Nothing
            If Start < [End] Then
                TypingBold = Doc.Bold(Start)
            ElseIf Start > 0 Then
                TypingBold = Doc.Bold(Start - 1)
            End If
        End Sub

        Friend Function IsAllBold() As Boolean
            If Start = [End] Then Return TypingBold
            For i As Integer = Start To [End] - 1
                If Not Doc.Bold(i) Then Return False
            Next
            Return True
        End Function

        Friend Sub SetBold(ByVal IsBold As Boolean)
            For i As Integer = Start To [End] - 1
                Doc.Bold(i) = IsBold
            Next
            TypingBold = IsBold
        End Sub

        ''' <summary>
        ''' Turns bold on for the selection (or for what is typed next), or off when it is on.
        ''' </summary>
        Public Sub BoldRun()
            SetBold(Not IsAllBold())
        End Sub

        ''' <summary>
        ''' Types the text in place of the selection; the selection ends up after it.
        ''' </summary>
        Public Sub TypeText(ByVal Text As String)
            Dim IsBold As Boolean = TypingBold
            Doc.DeleteText(Start, [End])
            Doc.InsertText(Start, Text, IsBold)
            Start += Text.Length
            [End] = Start
            TypingBold = IsBold
        End Sub

        ''' <summary>
        ''' Deletes the selection, or the character after the insertion point.
        ''' </summary>
        Public Sub Delete()
            Dim IsBold As Boolean = TypingBold
            If Start = [End] AndAlso Start < Doc.Text.Length Then [End] = Start + 1
            Doc.DeleteText(Start, [End])
            [End] = Start
            TypingBold = IsBold
        End Sub

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        ''' <summary>
        ''' The selected picture.
        ''' </summary>
        Public ReadOnly Property ShapeRange As ShapeRange
            Get
                If SelectedPicture Is Nothing Then Throw New COMException("No shape is selected.")
                Return New ShapeRange(SelectedPicture)
            End Get
        End Property
    End Class

    Public Class Font
        Private ReadOnly Sel As Selection

        Friend Sub New(ByVal oSelection As Selection)
            Sel = oSelection
        End Sub

        Public Property Bold As Boolean
            Get
                Return Sel.IsAllBold()
            End Get
            Set(ByVal value As Boolean)
                Sel.SetBold(value)
            End Set
        End Property
    End Class

#Region "Form fields"
    ''' <summary>
    ''' The form fields of a document or a range, 1-based as in Word.
    ''' </summary>
    Public Class FormFields
        Implements IEnumerable

        Private ReadOnly Doc As Document
        Private ReadOnly nStart, nEnd As Integer

        Friend Sub New(ByVal oDoc As Document, ByVal Start As Integer, ByVal [End] As Integer)
            Doc = oDoc
            nStart = Start
            nEnd = [End]
        End Sub

        Private Function Items() As List(Of FormField)
            Dim aItems As New List(Of FormField)
            Dim nField As Integer = 0
            For i As Integer = 0 To Doc.Text.Length - 1
                If Doc.Text(i) = Document.FieldMark Then
                    If i >= nStart AndAlso i < nEnd Then aItems.Add(Doc.Fields(nField))
                    nField += 1
                End If
            Next
            Return aItems
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Items().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As FormField
            Get
                Dim aItems As List(Of FormField) = Items()
                If Index < 1 OrElse Index > aItems.Count Then Throw New COMException("The requested member of the collection does not exist.")
                Return aItems(Index - 1)
            End Get
        End Property

        ''' <summary>
        ''' Puts a new form field of the type (83: drop-down) at the start of the range.
        ''' </summary>
        Public Function Add(ByVal Range As Range, ByVal Type As Integer) As FormField
            Dim oField As New FormField(Doc, Type)
            Doc.InsertField(Range.Start, oField, Doc.Selection.TypingBold)
            Return oField
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items().GetEnumerator()
        End Function
    End Class

    Public Class FormField
        Private ReadOnly Doc As Document
        Private ReadOnly oDropDown As New DropDown

        ''' <summary>
        ''' Word's field type: 83 drop-down, 70 text input, 71 check box.
        ''' </summary>
        Public Property Type As Integer
        Public Property Enabled As Boolean = True

        Friend Sub New(ByVal oDoc As Document, ByVal nType As Integer)
            Doc = oDoc
            Type = nType
        End Sub

        Public ReadOnly Property DropDown As DropDown
            Get
                Return oDropDown
            End Get
        End Property

        ''' <summary>
        ''' Selects the field's character in the document.
        ''' </summary>
        Public Sub [Select]()
            Dim nPos As Integer = Doc.FieldPosition(Me)
            Doc.Selection.SetRange(nPos, nPos + 1)
        End Sub

        ''' <summary>
        ''' What the field shows: its selected entry.
        ''' </summary>
        Friend ReadOnly Property Result As String
            Get
                If oDropDown.ListEntries.Count = 0 Then Return ""
                Return oDropDown.ListEntries(oDropDown.Value).Name
            End Get
        End Property
    End Class

    Public Class DropDown
        Private ReadOnly oEntries As New ListEntries
        Private nValue As Integer = 0

        Public ReadOnly Property ListEntries As ListEntries
            Get
                Return oEntries
            End Get
        End Property

        ''' <summary>
        ''' The 1-based number of the selected entry (the first one until another is chosen).
        ''' </summary>
        Public Property Value As Integer
            Get
                If nValue = 0 AndAlso oEntries.Count > 0 Then Return 1
                Return nValue
            End Get
            Set(ByVal value As Integer)
                If value < 1 OrElse value > oEntries.Count Then Throw New COMException("Value out of range.")
                nValue = value
            End Set
        End Property
    End Class

    Public Class ListEntries
        Implements IEnumerable

        Private ReadOnly aEntries As New List(Of ListEntry)

        Public ReadOnly Property Count As Integer
            Get
                Return aEntries.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As ListEntry
            Get
                If Index < 1 OrElse Index > aEntries.Count Then Throw New COMException("The requested member of the collection does not exist.")
                Return aEntries(Index - 1)
            End Get
        End Property

        Public Function Add(ByVal Name As String, Optional ByVal Index As Object = Nothing) As ListEntry
            Dim oEntry As New ListEntry(Name)
            aEntries.Add(oEntry)
            Return oEntry
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return aEntries.GetEnumerator()
        End Function
    End Class

    Public Class ListEntry
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal sName As String)
            Name = sName
        End Sub
    End Class
#End Region

#Region "Pictures"
    ''' <summary>
    ''' A picture of the document: in line at Position, or floating at Left / Top (points).
    ''' </summary>
    Friend Class Picture
        Friend FileName As String = ""
        Friend Position As Integer
        Friend Floating As Boolean
        Friend Left, Top, Width, Height As Single
    End Class

    ''' <summary>
    ''' The pictures in line with the text, 1-based as in Word.
    ''' </summary>
    Public Class InlineShapes
        Private ReadOnly Doc As Document

        Friend Sub New(ByVal oDoc As Document)
            Doc = oDoc
        End Sub

        Private Function Items() As List(Of Picture)
            Return Doc.Pictures.FindAll(Function(p) Not p.Floating)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Items().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As InlineShape
            Get
                Dim aItems As List(Of Picture) = Items()
                If Index < 1 OrElse Index > aItems.Count Then Throw New COMException("The requested member of the collection does not exist.")
                Return New InlineShape(Doc, aItems(Index - 1))
            End Get
        End Property

        ''' <summary>
        ''' Puts the picture file in line at the insertion point; its size is the image's, in points.
        ''' </summary>
        Public Function AddPicture(ByVal FileName As String) As InlineShape
            Dim oPic As New Picture
            oPic.FileName = IO.Path.GetFullPath(FileName)
            oPic.Position = Doc.Selection.Start
            Using oImage As Drawing.Image = Drawing.Image.FromFile(FileName)
                oPic.Width = CSng(oImage.Width * 72 / oImage.HorizontalResolution)
                oPic.Height = CSng(oImage.Height * 72 / oImage.VerticalResolution)
            End Using
            Doc.Pictures.Add(oPic)
            Return New InlineShape(Doc, oPic)
        End Function
    End Class

    Public Class InlineShape
        Private ReadOnly Doc As Document
        Private ReadOnly Pic As Picture

        Friend Sub New(ByVal oDoc As Document, ByVal oPic As Picture)
            Doc = oDoc
            Pic = oPic
        End Sub

        Public Sub [Select]()
            Doc.Selection.SetRange(Pic.Position, Pic.Position)
            Doc.Selection.SelectedPicture = Pic
        End Sub

        ''' <summary>
        ''' Makes the picture a floating one, placed where it stood.
        ''' </summary>
        Public Function ConvertToShape() As ShapeRange
            Pic.Floating = True
            Return New ShapeRange(Pic)
        End Function
    End Class

    Public Class ShapeRange
        Private ReadOnly Pic As Picture

        Friend Sub New(ByVal oPic As Picture)
            Pic = oPic
        End Sub

        Public Property Left As Single
            Get
                Return Pic.Left
            End Get
            Set(ByVal value As Single)
                Pic.Left = value
            End Set
        End Property

        Public Property Top As Single
            Get
                Return Pic.Top
            End Get
            Set(ByVal value As Single)
                Pic.Top = value
            End Set
        End Property

        Public Property Width As Single
            Get
                Return Pic.Width
            End Get
            Set(ByVal value As Single)
                Pic.Width = value
            End Set
        End Property
    End Class
#End Region

End Namespace
