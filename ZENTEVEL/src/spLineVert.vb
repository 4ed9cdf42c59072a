' Draws a one-pixel-wide vertical separator down the left edge, repainting on Paint and on Resize;
' dark gray at design time, PN.PnControlDark pen otherwise.
Imports System.Drawing

Public Class spLineVert
    Public Sub New()
        Width = 1
        AddHandler Paint, AddressOf OnPaint
        AddHandler Resize, AddressOf OnResize
    End Sub


    Private Sub OnPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        _Draw(e.Graphics)
    End Sub

    Private Sub OnResize(ByVal sender As Object, ByVal evv As EventArgs)
        Dim g As Graphics
        g = CreateGraphics()
        _Draw(g)
        g.Dispose()
        g = Nothing
    End Sub

    Private Sub _Draw(ByVal e As Graphics)

        ' The whole area is filled with the system Control color first, so any pixels left over
        ' from an earlier size are covered before the line is drawn.
        e.FillRectangle(SystemBrushes.Control, 0, 0, Width, Height)

        If IsDesign Then
            e.DrawLine(Pens.DarkGray, 0, 0, 0, Height - 1)
        Else
            e.DrawLine(PN.PnControlDark, 0, 0, 0, Height - 1)
        End If

        e = Nothing

    End Sub

End Class
