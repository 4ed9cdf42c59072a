' Draws a box control that fills itself with its background colour and frames it with a two-tone
' border. Paint and Resize both call one shared drawing routine; Paint passes its own surface,
' while Resize creates, uses and disposes one itself.
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class zspBox

    Public Sub New()
        MyBase.New()
        Me.Name = "Zbx"
        AddHandler Paint, AddressOf _OnPaint
        AddHandler Resize, AddressOf _OnResize
    End Sub

#Region "Base Functions"
    Private Sub _OnPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        _Draw(e.Graphics)
    End Sub
    Private Sub _OnResize(ByVal sender As Object, ByVal evv As EventArgs)
        ' Draws at once on a Graphics made for the control, disposed right after drawing.
        Dim g As Graphics = Me.CreateGraphics
        _Draw(g)
        g.Dispose()
        g = Nothing
    End Sub
    Private Sub _Draw(ByVal e As Graphics)
        Dim brush As New SolidBrush(BackColor)
        ' The fill stops one pixel short on the right and bottom; the border lines cover that last
        ' column and row.
        e.FillRectangle(brush, 0, 0, Width - 1, Height - 1)
        If Main.IsDesign Then
            ' Dark lines sit at edge 0 and at Width-2/Height-2, light lines at 1 and
            ' Width-1/Height-1; with Width 100, the right border is dark at x 98 and light at x
            ' 99.
            e.DrawLine(Pens.DarkGray, 0, 0, 0, Me.Height - 2)
            e.DrawLine(Pens.DarkGray, 0, 0, Me.Width - 2, 0)
            e.DrawLine(Pens.DarkGray, 0, Height - 2, Me.Width - 2, Height - 2)
            e.DrawLine(Pens.DarkGray, Width - 2, 0, Width - 2, Me.Height - 2)
            e.DrawLine(Pens.LightGray, 1, 1, 1, Me.Height - 3)
            e.DrawLine(Pens.LightGray, 1, 1, Me.Width - 3, 1)
            e.DrawLine(Pens.LightGray, 0, Height - 1, Me.Width - 1, Height - 1)
            e.DrawLine(Pens.LightGray, Width - 1, 0, Width - 1, Me.Height - 1)
        Else
            ' Same geometry as the design branch, with pens taken from Main.PN instead.
            e.DrawLine(Main.PN.PnControlDark, 0, 0, 0, Me.Height - 2)
            e.DrawLine(Main.PN.PnControlDark, 0, 0, Me.Width - 2, 0)
            e.DrawLine(Main.PN.PnControlDark, 0, Height - 2, Me.Width - 2, Height - 2)
            e.DrawLine(Main.PN.PnControlDark, Width - 2, 0, Width - 2, Me.Height - 2)
            e.DrawLine(Main.PN.PnControlLightLight, 1, 1, 1, Me.Height - 3)
            e.DrawLine(Main.PN.PnControlLightLight, 1, 1, Me.Width - 3, 1)
            e.DrawLine(Main.PN.PnControlLightLight, 0, Height - 1, Me.Width - 1, Height - 1)
            e.DrawLine(Main.PN.PnControlLightLight, Width - 1, 0, Width - 1, Me.Height - 1)
        End If


        brush.Dispose()
        e = Nothing
    End Sub

#End Region

End Class
