' Stand-in for Microsoft Word: prints a stand-in document (its text, each form field shown by its
' selected entry, bold where the document is bold, and its floating pictures) through
' System.Drawing.Printing on the given printer.
Imports System.Drawing
Imports System.Drawing.Printing

Namespace Word

    Friend Module DocumentPrinter

        Friend Sub Print(ByVal Doc As Document, ByVal sPrinter As String, ByVal nCopies As Integer)
            Dim sText As String = Doc.ShownText().Replace(vbLf, vbCr)
            Dim aPars() As String = sText.Split(ChrW(13))
            Dim aBold As New List(Of Boolean)
            ' The bold state of each paragraph is the one of its first character.
            Dim nPos As Integer = 0
            For Each sPar As String In aPars
                aBold.Add(nPos < Doc.Bold.Count AndAlso Doc.Bold(nPos))
                nPos += sPar.Length + 1
            Next
            Dim nPar As Integer = 0
            Dim IsFirstPage As Boolean = True
            Using oPrint As New PrintDocument
                oPrint.DocumentName = If(Doc.FullName = "", "Document", IO.Path.GetFileName(Doc.FullName))
                If sPrinter <> "" Then oPrint.PrinterSettings.PrinterName = sPrinter
                oPrint.PrinterSettings.Copies = CShort(Math.Max(1, nCopies))
                AddHandler oPrint.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        ' The page is laid out in points, as Word lays it out: mono's printer pages
                        ' place text in points in their own unit (hundredths of an inch, as for lines)
                        ' and drop a string whose box is as tall as its font there.
                        e.Graphics.PageUnit = GraphicsUnit.Point
                        Dim oArea As New RectangleF(e.MarginBounds.X * 0.72F, e.MarginBounds.Y * 0.72F, e.MarginBounds.Width * 0.72F, e.MarginBounds.Height * 0.72F)
                        Dim y As Single = oArea.Top
                        If IsFirstPage Then
                            ' Floating pictures are placed from the page's corner.
                            For Each oPic As Picture In Doc.Pictures
                                If IO.File.Exists(oPic.FileName) Then
                                    Using oImage As Image = Image.FromFile(oPic.FileName)
                                        e.Graphics.DrawImage(oImage, oPic.Left, oPic.Top, oPic.Width, oPic.Height)
                                    End Using
                                End If
                            Next
                            IsFirstPage = False
                        End If
                        Using oFont As New Drawing.Font("Times New Roman", 12), oBold As New Drawing.Font("Times New Roman", 12, FontStyle.Bold)
                            Do While nPar < aPars.Length
                                Dim oUse As Drawing.Font = If(aBold(nPar), oBold, oFont)
                                Dim sPar As String = If(aPars(nPar) = "", " ", aPars(nPar))
                                Dim nHeight As Single = e.Graphics.MeasureString(sPar, oUse, CInt(oArea.Width)).Height
                                If y + nHeight > oArea.Bottom AndAlso y > oArea.Top Then Exit Do
                                e.Graphics.DrawString(sPar, oUse, Brushes.Black, New RectangleF(oArea.Left, y, oArea.Width, nHeight))
                                y += nHeight
                                nPar += 1
                            Loop
                        End Using
                        e.HasMorePages = nPar < aPars.Length
                    End Sub
                oPrint.Print()
            End Using
        End Sub
    End Module

End Namespace
