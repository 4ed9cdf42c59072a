' Lays out a browse window: a grid filling the form above a bottom row of Edit, Add and Delete
' buttons, Close at the bottom right, and a picture in the bottom-right corner. RePos recomputes
' every position from ClientSize on load and on each resize.
Option Strict On
Option Explicit On
Public Class bsFormBrowse

    Private Sub bsFormBrowse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Outside design mode, the corner image is set and the start position is shifted by
        ' GetRandPos on both axes.
        If IsNotDesign Then
            PcUgol.Image = IC.Ugol
            Left += GetRandPos()
            Top += GetRandPos()
        End If
        RePos()
    End Sub

    Private Sub bsFormBrowse_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub

    Private Sub BsBtClose1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Close()
    End Sub

    Public Overrides Sub RePos()
        SuspendLayout()

        ' All buttons share this top, 3 pixels above the bottom edge.
        Dim nTop As Integer = ClientSize.Height - BtClose.Height - 3
        Dim nLeft As Integer = 5
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        BtEdit.Left = 5 : BtEdit.Top = nTop
        ' Buttons are chained with 5-pixel gaps: if BtEdit is 75 wide, BtAdd starts at 85.
        nLeft += BtEdit.Width + 5
        BtAdd.Left = nLeft : BtAdd.Top = nTop
        nLeft += BtAdd.Width + 5
        BtDelete.Left = nLeft : BtDelete.Top = nTop

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = nTop
        BxGrid.Left = 5 : BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10
        ' With a client height of 400 and buttons 23 high, the grid spans 5 to 371 and the buttons
        ' start at 374, leaving a 3-pixel gap.
        BxGrid.Height = ClientSize.Height - BtClose.Height - 11
        ResumeLayout(False)
    End Sub

End Class
