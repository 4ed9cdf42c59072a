' Draws a one-pixel-high horizontal separator along the control's top edge, redrawing on both
' Paint and Resize; the line is dark gray at design time and uses the PN.PnControlDark pen at run
' time.
Imports System.Drawing

Public Class spLineGor

    Public Sub New()
        Height = 1
        AddHandler Paint, AddressOf OnPaint
        AddHandler Resize, AddressOf OnResize
    End Sub


    Private Sub OnPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        _Draw(e.Graphics)
    End Sub

    Private Sub OnResize(ByVal sender As Object, ByVal evv As EventArgs)
        Dim g As Graphics
        g = CreateGraphics()
        ' A resize may not trigger a full repaint, so the line is redrawn at once through a
        ' temporary Graphics that is disposed right after.
        _Draw(g)
        g.Dispose()
        g = Nothing
    End Sub

    Private Sub _Draw(ByVal e As Graphics)

        If IsDesign Then
            e.DrawLine(Pens.DarkGray, 0, 0, Width - 1, 0)
        Else
            e.DrawLine(PN.PnControlDark, 0, 0, Width - 1, 0)
        End If

        e = Nothing
    End Sub
End Class
