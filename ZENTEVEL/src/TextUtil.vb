' Measures the drawn size of a string in a given font, inside a layout box of oSize, using one
' character range that covers the whole text. The bounds of the first returned region are rounded
' to whole pixels. Every returned region and the format are disposed of before the size is
' returned.
Imports System.Drawing
Imports System.Drawing.Text

Public Class TextUtil


    Public Shared Function GetTextSize(ByVal graphics As Graphics, ByVal sText As String, ByVal font As Font, _
        ByVal oSize As System.Drawing.Size) As System.Drawing.Size

        ' Empty text returns Size.Empty without any measuring.
        If sText.Length = 0 Then
            Return Size.Empty
        End If

        Dim oStringFormat As New StringFormat()
        Dim lCharRanges As CharacterRange()
        Dim oLayoutRectangle As New RectangleF(0, 0, oSize.Width, _
            oSize.Height)
        oStringFormat.FormatFlags = StringFormatFlags.FitBlackBox
        lCharRanges = New CharacterRange() _
            { New CharacterRange(0, sText.Length) }

        Dim oRectangleFs As Drawing.Region()
        ' This array is replaced by the result of MeasureCharacterRanges, which returns one region
        ' per character range.
        oRectangleFs = New Drawing.Region(1) {}
        oStringFormat.SetMeasurableCharacterRanges(lCharRanges)
        oRectangleFs = graphics.MeasureCharacterRanges(sText, _
            font, oLayoutRectangle, oStringFormat)
        Dim oRectangleF As Rectangle = Rectangle.Round(oRectangleFs(0).GetBounds(graphics))
        For Each oRegion As Drawing.Region In oRectangleFs
            oRegion.Dispose()
        Next
        oStringFormat.Dispose()

        Return New Size(oRectangleF.Width, oRectangleF.Height)

    End Function

End Class
