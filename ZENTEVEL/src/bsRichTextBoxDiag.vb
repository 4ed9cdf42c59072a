' A rich text box that, after every paint message, draws gray vertical guide lines at each 100
' pixels across its width.
Imports system.drawing.graphics
Imports system.drawing.printing
Imports System.Windows.Forms

Public Class bsRichTextBoxDiag
    Inherits RichTextBox

    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim g As Graphics
        Dim i As Integer

        ' The base paint runs first, so the lines are drawn over the text instead of being painted
        ' over by it.
        MyBase.WndProc(m)
        Select Case m.Msg
            Case &HF ' WM_PAINT
                g = CreateGraphics()
                For i = 100 To Width Step 100
                    g.DrawLine(System.drawing.SystemPens.GrayText, i, 0, i, Height)
                Next
                g.Dispose()
                g = Nothing

        End Select
    End Sub

End Class
