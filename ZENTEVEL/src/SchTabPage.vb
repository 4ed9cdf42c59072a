''' <summary>
''' Tab page that hosts one GridSchedules grid, inset 5 units and sized 20 smaller than the page at
''' construction.
''' </summary>
Public Class SchTabPage
    Inherits TabPage

    Public WithEvents Grid1 As GridSchedules

    Public Sub New()
        Grid1 = New GridSchedules()
        Grid1.Left = 5
        Grid1.Top = 5
        Grid1.Width = Width - 20
        Grid1.Height = Height - 20
        Controls.Add(Grid1)
        Controls.SetChildIndex(Grid1, 0)
    End Sub
End Class
