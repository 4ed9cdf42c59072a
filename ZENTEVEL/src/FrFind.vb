Imports ExtAPI
Public Class FrFind
    ''' <summary>
    ''' Taken from TxText1's designer back colour and used as the normal colour for both boxes.
    ''' </summary>
    Private ColorNorm As System.Drawing.Color
    Private ColorNotFound As System.Drawing.Color

    Public Sub New()
        InitializeComponent()
        ' This must run after InitializeComponent, so that TxText1 already has its designer back
        ' colour.
        FormNew()
    End Sub

    Private Sub FormNew()
        ColorNorm = TxText1.BackColor
        ColorNotFound = Color.Red
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        TxText1.Focus()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        ' The FI save call runs before Close.
        FI.SaveFrFindControls()
        Me.Close()
    End Sub

    Private Sub BtFind1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFind1.Click
        TxText1.BackColor = ColorNorm
        Call FindClick1()
    End Sub

    Private Sub BtFind2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFind2.Click
        TxText2.BackColor = ColorNorm
        Call FindClick2()
    End Sub

    ''' <summary>
    ''' Either change of the checkbox clears any red not-found mark on both boxes.
    ''' </summary>
    Private Sub ChFindFromTop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChFindFromTop.CheckedChanged
        TxText1.BackColor = ColorNorm
        TxText2.BackColor = ColorNorm
    End Sub

    Private Sub TxText1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxText1.GotFocus
        TxText1.BackColor = ColorNorm
    End Sub

    Private Sub TxText2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxText2.GotFocus
        TxText2.BackColor = ColorNorm
    End Sub

    Private Sub TxText1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxText1.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marking the key handled lets Enter run the search in place of its default handling.
            e.Handled = True
            Call FindClick1()
        End If
    End Sub

    Private Sub TxText2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxText2.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Call FindClick2()
        End If
    End Sub

    Public Sub FindClick1()
        Dim SSN As String
        SSN = TxText1.Text.Trim

        ' Blank or whitespace-only input does nothing and leaves the box colour unchanged.
        If SSN = "" Then Exit Sub

        If Not FI.Find1(SSN) Then
            ' Focus moves to the previous tab stop and then back, and red is set last, because the
            ' GotFocus handler resets the colour when TxText1 gets focus.
            Me.SelectNextControl(TxText1, False, True, False, False)
            TxText1.Focus()
            TxText1.BackColor = ColorNotFound
        Else
            ' If this changes the checkbox, its CheckedChanged handler also resets both box
            ' colours.
            ChFindFromTop.Checked = False
        End If
    End Sub

    Public Sub FindClick2()
        Dim InsID As String

        InsID = TxText2.Text.Trim

        If InsID = "" Then Exit Sub

        ' Mirrors FindClick1 for the second box, with the same focus and colour order.
        If Not FI.Find2(InsID) Then
            Me.SelectNextControl(TxText2, False, True, False, False)
            TxText2.Focus()
            TxText2.BackColor = ColorNotFound
        Else
            ChFindFromTop.Checked = False
        End If
    End Sub

End Class
