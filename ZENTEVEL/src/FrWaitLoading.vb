''' <summary>
''' Shows a wait box with a progress bar. The constructor sizes the box to 330 by 122 and lays out
''' the frame and the bar, and callers then report percentages through SetProgress.
''' </summary>
Public Class FrWaitLoading

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()

    End Sub

    Public Sub FormNew()
        SetSize(330, 122)
        RePos()
    End Sub

    Public Sub SetProgress(ByVal nProgress As Integer)
        ' Anything above 100 is clamped to 100. Both refreshes then redraw at once instead of
        ' waiting for the next paint.
        If nProgress > 100 Then nProgress = 100
        PbLoading.Value = nProgress
        PbLoading.Refresh()
        Me.Refresh()
    End Sub

    Public Sub RePos()
        SpBox1.Left = 5
        SpBox1.Top = 5
        SpBox1.Width = Me.ClientSize.Width - 10
        SpBox1.Height = Me.ClientSize.Height - 10
        ' The bar sits 10 pixels above the client bottom and is inset 10 pixels from each side of
        ' the frame.
        PbLoading.Top = Me.ClientSize.Height - PbLoading.Height - 10
        PbLoading.Left = 15
        PbLoading.Width = SpBox1.Width - 20
    End Sub

    Public Sub SetSize(ByVal nWidth As Integer, ByVal nHeight As Integer)
        Me.Width = nWidth
        Me.Height = GetScrWidth(nHeight)
        Me.MinimumSize = New System.Drawing.Size(0, 0)
        Me.MaximumSize = New System.Drawing.Size(9999, 9999)
    End Sub
End Class
