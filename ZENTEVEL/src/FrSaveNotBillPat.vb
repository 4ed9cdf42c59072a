Public Class FrSaveNotBillPat

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        FormNew()
        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Init"
    ''' <summary>
    ''' Starts as Cancel, so closing the window without a button reads as Cancel; only SAVE sets
    ''' Yes.
    ''' </summary>
    Public result As DialogResult
    Private Sub FormNew()
        result = DialogResult.Cancel
    End Sub
#End Region

    Private Sub BsBtSave1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BsBtSave1.Click
        result = DialogResult.Yes
        Me.Dispose()
    End Sub

    Private Sub BsBtCancel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BsBtCancel1.Click
        result = DialogResult.Cancel
        Me.Dispose()
    End Sub
End Class
