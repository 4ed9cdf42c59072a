''' <summary>
''' Electronic billing, reprocessing: claims already billed (or, with IsShowClaimsClosed, the
''' closed ones), one tab per clearinghouse or carrier (ClaimsMedicares). The window of
''' FrEBSelectClaims, whose results the caller reads the same way, with Closed or Opened in the
''' place of Reprocess: both return Retry, and the caller switches between the open and the
''' closed claims.
''' </summary>
Public Class FrEBReProcess
    Inherits FrEBSelectClaims

    Public IsShowClaimsClosed As Boolean

    Public Sub New(ByVal caption As String, ByRef oClaimsMedicares As arClaimsMedicares, ByVal lIsShowClaimsClosed As Boolean, ByVal typeIndex As Integer)
        MyBase.New(caption, oClaimsMedicares, 0, typeIndex)
        IsShowClaimsClosed = lIsShowClaimsClosed
        InitializeComponent()
        sSelectFor = "reprocess"
        ' Only one of the two buttons shows.
        BtReProcess.Visible = False
        BtClaimsClosed.Visible = Not IsShowClaimsClosed
        BtClaimsOpened.Visible = IsShowClaimsClosed
        RePos()
    End Sub

    Private Sub BtClaims_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClaimsClosed.Click, BtClaimsOpened.Click
        Me.DialogResult = DialogResult.Retry
        Me.Close()
    End Sub

    Public Overrides Sub RePos()
        MyBase.RePos()
        ' The base form lays itself out while it is built, before these buttons are made.
        If BtClaimsClosed Is Nothing Then Exit Sub
        BtClaimsClosed.Location = BtReProcess.Location
        BtClaimsOpened.Location = BtReProcess.Location
    End Sub
End Class
