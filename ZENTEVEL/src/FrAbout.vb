' Shows the About dialog: the constructor fills the title, version, link and registration details
' once, after InitializeComponent has created the controls. The link label and picture clicks open
' web addresses kept in two fields set during setup. When the window handle is destroyed, the form
' passes itself to Main.RF.Close.
Imports LicenseManager
Imports ExtAPI
Imports ZentevelClient

Partial Public Class FrAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FormNew()
    End Sub

#Region " Init"

    Private Sub FormNew()

        Me.Text = "About ZENTEVEL Office"
        cUrlMedEffect = "www.vendor.example"
        cUrlEss = "www.vendor.example/company.htm"

        ' Development builds show the full version and release date; other builds show the short
        ' version and a blank release line.
        If Main.IsDev Then
            LbVersion.Text = "Version: " & Main.pcFullVersion
            LbRelease.Text = "Release: " & Main.pcVersionDate
        Else
            LbVersion.Text = "Ver. " & Main.pcFullVersionShort
            LbRelease.Text = ""
        End If

        ' A single link over the first 200 characters makes the whole label clickable for text up
        ' to that length; the click handler ignores its link data and opens cUrlMedEffect.
        LnMedEffect.Links.Add(0, 200, LnMedEffect.Text)

        ' Without Main.LC the serial box is hidden and the registration labels are blanked, while
        ' LbSerial keeps its designer visibility.
        If Main.LC Is Nothing Then
            TxSerial.Visible = False
            LbRegOwner.Text = ""
            LbRegCompany.Text = ""
            LbProductId.Text = ""
        Else
            If Main.LC.IsDemoMode Then
                TxSerial.Text = "Demo Mode"
                TxSerial.Visible = True
                LbSerial.Visible = True
            Else
                TxSerial.Text = Main.LC.GetSerialString(Main.LC.Serial)
                TxSerial.Visible = True
                LbSerial.Visible = True
            End If
            LbRegOwner.Text = Main.LC.RegOwner
            LbRegCompany.Text = Main.LC.RegCompany
            LbProductId.Text = Main.LC.GetProductId()
        End If

        Main.WaitDelete()

    End Sub


#End Region

#Region " Events"

    ''' <summary>
    ''' Runs once, when the form is first displayed.
    ''' </summary>
    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Me.Cursor = Cursors.Default
        BtClose.Focus()

    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
        Me.Close()
    End Sub

    Private cUrlMedEffect As String
    Private cUrlEss As String

    Private Sub LnMedEffect_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnMedEffect.LinkClicked

        ' Mark the clicked link as visited.
        LnMedEffect.Links(LnMedEffect.Links.IndexOf(e.Link)).Visited = True
        System.Diagnostics.Process.Start("IExplore.exe", cUrlMedEffect)

    End Sub

    Private Sub PcEss_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PcEss.Click
        System.Diagnostics.Process.Start("IExplore.exe", cUrlEss)
    End Sub

    Private Sub PcMedEffect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PcMedEffect.Click
        System.Diagnostics.Process.Start("IExplore.exe", cUrlMedEffect)
    End Sub
#End Region

#Region " Override"
    Public Overrides Sub RePos()

    End Sub
#End Region

    Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        Main.RF.Close(Me)
    End Sub

End Class
