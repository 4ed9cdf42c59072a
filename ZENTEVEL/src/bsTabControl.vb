' Tab control that paints its own tabs. Each tab is filled white, or filled light sky blue and
' grown by 2 pixels when selected, and its text is centered with & hotkey markers shown.
Imports System.ComponentModel

<DesignerCategory("code"), Description("bs class TabControl")> _
Public Class bsTabControl
    Inherits TabControl


    Sub New()
        DrawMode = TabDrawMode.OwnerDrawFixed
    End Sub

    Private Sub TabControl_DrawItem(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.DrawItemEventArgs) _
        Handles MyBase.DrawItem

        Dim tp As TabPage = TabPages(e.Index)
        Dim rec As Rectangle = GetTabRect(e.Index)
        Dim brush3 As New SolidBrush(Color.White)

        Dim brush4 As New SolidBrush(Color.Black)
        Dim strformat As New StringFormat()
        strformat.Alignment = StringAlignment.Center
        strformat.LineAlignment = StringAlignment.Center
        strformat.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show

        If (e.State And DrawItemState.Selected) <> 0 Then
            brush3.Color = Color.LightSkyBlue

            brush4.Color = Color.Black
            rec.Inflate(2, 2)

        End If

        If (Alignment = TabAlignment.Left) Or (Alignment = TabAlignment.Right) Then
            Dim fAngle As Single = 90

            If Alignment = TabAlignment.Left Then
                fAngle = 270
            End If

            ' For side tabs the origin moves to the tab center and rotates, and width and height
            ' swap: a 20x80 tab at (0,10) has center (10,50) and becomes the rectangle
            ' (-40,-10,80,20).
            Dim pt As New PointF(rec.Left + rec.Width \ 2, rec.Top + rec.Height \ 2)
            e.Graphics.TranslateTransform(pt.X, pt.Y)
            e.Graphics.RotateTransform(fAngle)
            rec = New Rectangle(-rec.Height \ 2, -rec.Width \ 2, rec.Height, rec.Width)

        End If

        e.Graphics.FillRectangle(brush3, rec)
        e.Graphics.DrawString(tp.Text, e.Font, brush4, rec, strformat)
        ' Transforms are reset so the next tab is not drawn rotated.
        e.Graphics.ResetTransform()
        brush3.Dispose()
        brush4.Dispose()
        strformat.Dispose()

    End Sub

End Class
