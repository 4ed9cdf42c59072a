' Stand-in for Microsoft Word: the file a stand-in document is saved in and opened from. It is the
' stand-in's own plain text format (UTF-8), not Word's:
'
'   ZENTEVEL stand-in for Word, document 1
'   P=<paragraph>              one line for each paragraph (the text split at vbCr); in it \\ is a
'   P=<paragraph>              backslash, \n a line feed and \f a form field (the next Field below)
'   Bold=0-45;480-700          the bold characters, as ranges Start-End
'   Field=83                   a form field: its type, then Enabled, Value and its entries
'   Enabled=True
'   Value=2
'   Entry=Patient.First Name
'   Picture=<file>             a picture: its file, then Position, Floating, Left, Top, Width, Height
'
' A file without the first line (any other text file) opens as plain text.
Namespace Word

    ''' <summary>
    ''' Write turns a document into the header line and then one key=value line per item, and Read
    ''' rebuilds the document from those lines. The only things written are the paragraph text, the
    ''' runs of bold characters, each form field's type, enabled flag, selected drop-down value and
    ''' entries, and each picture's file and placement. Word, by contrast, also saves fonts, styles
    ''' and all other formatting with a document.
    ''' </summary>
    Friend Module DocumentFile
        Friend Const Header As String = "ZENTEVEL stand-in for Word, document 1"

        Friend Sub Write(ByVal Doc As Document, ByVal sFile As String)
            Dim sb As New Text.StringBuilder
            sb.AppendLine(Header)
            For Each sPar As String In Doc.Text.ToString.Split(ChrW(13))
                sb.AppendLine("P=" & Escape(sPar))
            Next
            Dim aRuns As New List(Of String)
            Dim i As Integer = 0
            Do While i < Doc.Bold.Count
                If Doc.Bold(i) Then
                    Dim nStart As Integer = i
                    Do While i < Doc.Bold.Count AndAlso Doc.Bold(i)
                        i += 1
                    Loop
                    aRuns.Add(nStart.ToString & "-" & i.ToString)
                Else
                    i += 1
                End If
            Loop
            sb.AppendLine("Bold=" & String.Join(";", aRuns.ToArray))
            For Each oField As FormField In Doc.Fields
                sb.AppendLine("Field=" & oField.Type.ToString)
                sb.AppendLine("Enabled=" & oField.Enabled.ToString)
                sb.AppendLine("Value=" & oField.DropDown.Value.ToString)
                For Each oEntry As ListEntry In oField.DropDown.ListEntries
                    sb.AppendLine("Entry=" & Escape(oEntry.Name))
                Next
            Next
            For Each oPic As Picture In Doc.Pictures
                sb.AppendLine("Picture=" & Escape(oPic.FileName))
                sb.AppendLine("Position=" & oPic.Position.ToString)
                sb.AppendLine("Floating=" & oPic.Floating.ToString)
                sb.AppendLine("Left=" & Num(oPic.Left))
                sb.AppendLine("Top=" & Num(oPic.Top))
                sb.AppendLine("Width=" & Num(oPic.Width))
                sb.AppendLine("Height=" & Num(oPic.Height))
            Next
            IO.File.WriteAllText(sFile, sb.ToString, Text.Encoding.UTF8)
        End Sub

        Friend Sub Read(ByVal Doc As Document, ByVal sFile As String)
            Dim aLines() As String = IO.File.ReadAllLines(sFile, Text.Encoding.UTF8)
            If aLines.Length = 0 OrElse aLines(0) <> Header Then
                ' Any other file is read as plain text.
                Dim sPlain As String = IO.File.ReadAllText(sFile).Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)
                Doc.InsertText(0, sPlain, False)
                Return
            End If
            Dim aPars As New List(Of String)
            Dim oField As FormField = Nothing
            Dim nValue As Integer = 0
            Dim oPic As Picture = Nothing
            Dim sBold As String = ""
            For n As Integer = 1 To aLines.Length - 1
                Dim sLine As String = aLines(n)
                Dim nEq As Integer = sLine.IndexOf("="c)
                If nEq < 0 Then Continue For
                Dim sKey As String = sLine.Substring(0, nEq)
                Dim sValue As String = sLine.Substring(nEq + 1)
                Select Case sKey
                    Case "P"
                        aPars.Add(Unescape(sValue))
                    Case "Bold"
                        sBold = sValue
                    Case "Field"
                        SetValue(oField, nValue)
                        oField = New FormField(Doc, CInt(sValue))
                        nValue = 0
                        Doc.Fields.Add(oField)
                    Case "Enabled"
                        oField.Enabled = CBool(sValue)
                    Case "Value"
                        nValue = CInt(sValue)
                    Case "Entry"
                        oField.DropDown.ListEntries.Add(Unescape(sValue))
                    Case "Picture"
                        oPic = New Picture
                        oPic.FileName = Unescape(sValue)
                        Doc.Pictures.Add(oPic)
                    Case "Position"
                        oPic.Position = CInt(sValue)
                    Case "Floating"
                        oPic.Floating = CBool(sValue)
                    Case "Left"
                        oPic.Left = ToNum(sValue)
                    Case "Top"
                        oPic.Top = ToNum(sValue)
                    Case "Width"
                        oPic.Width = ToNum(sValue)
                    Case "Height"
                        oPic.Height = ToNum(sValue)
                End Select
            Next
            SetValue(oField, nValue)
            Dim sText As String = String.Join(ChrW(13), aPars.ToArray)
            Doc.Text.Append(sText)
            For i As Integer = 1 To sText.Length
                Doc.Bold.Add(False)
            Next
            For Each sRun As String In sBold.Split(";"c)
                If sRun = "" Then Continue For
                Dim aRun() As String = sRun.Split("-"c)
                For i As Integer = CInt(aRun(0)) To Math.Min(CInt(aRun(1)), sText.Length) - 1
                    Doc.Bold(i) = True
                Next
            Next
        End Sub

        Private Sub SetValue(ByVal oField As FormField, ByVal nValue As Integer)
            If oField IsNot Nothing AndAlso nValue > 0 Then oField.DropDown.Value = nValue
        End Sub

        Private Function Escape(ByVal s As String) As String
            Return s.Replace("\", "\\").Replace(vbLf, "\n").Replace(Document.FieldMark, "\f")
        End Function

        Private Function Unescape(ByVal s As String) As String
            Dim sb As New Text.StringBuilder
            Dim i As Integer = 0
            Do While i < s.Length
                If s(i) = "\"c AndAlso i + 1 < s.Length Then
                    Select Case s(i + 1)
                        Case "n"c : sb.Append(vbLf)
                        Case "f"c : sb.Append(Document.FieldMark)
                        Case Else : sb.Append(s(i + 1))
                    End Select
                    i += 2
                Else
                    sb.Append(s(i))
                    i += 1
                End If
            Loop
            Return sb.ToString
        End Function

        Private Function Num(ByVal n As Single) As String
            Return n.ToString(Globalization.CultureInfo.InvariantCulture)
        End Function

        Private Function ToNum(ByVal s As String) As Single
            Return Single.Parse(s, Globalization.CultureInfo.InvariantCulture)
        End Function
    End Module

End Namespace
