''' <summary>
''' An options dialog that copies stored settings from Main.SI and the PAN_KEY table into its
''' controls, lets the user edit them, and writes them back on save. The constructor first lays out
''' the controls, hiding the rate fields when LC.EnbAnesMinutes is off. LoadData then fills the
''' controls and records the starting PAN2 flag and next PAN. SetControls enables the dependent
''' inputs, and IsLoaded is set last so the change handlers can tell user edits from loading. Saving
''' stores the settings, writes the PAN key and closes the form; when the PAN2 flag differs from its
''' loaded value, it then regenerates patient PANs from the entered number.
''' </summary>
Public Class FrOptions
    Inherits bsFormEdit

    ''' <summary>
    ''' The IsPAN2 value as loaded. BtSave_Click compares the checkbox against it to decide whether
    ''' to warn and whether to regenerate PANs.
    ''' </summary>
    Dim FirstIsPan2 As Boolean

    Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Call Me.FormNew()
    End Sub

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor
        If LC.EnbAnesMinutes = False Then
            BxInsurance.Visible = False
            LbInsurance.Visible = False
            LbRate.Visible = False
            LbRate1.Visible = False
            LbRate2.Visible = False
            LbRate3.Visible = False
            LbRate4.Visible = False
            LbRate5.Visible = False
            TxRate1.Visible = False
            TxRate2.Visible = False
            TxRate3.Visible = False
            TxRate4.Visible = False
            TxRate5.Visible = False
            ' Every control below the insurance box is raised by the gap between the two boxes, so
            ' the patient box takes the insurance box's place. For example, with BxInsurance.Top =
            ' 10 and BxPatients.Top = 120, dY is 110 and each listed control moves up 110 pixels.
            Dim dY As Integer = BxPatients.Top - BxInsurance.Top
            BxPatients.Top -= dY
            LbPatients.Top -= dY
            LbPatients2.Top -= dY
            LbPatients3.Top -= dY
            TxNextPAN.Top -= dY
            ChIsPAN2.Top -= dY
            Bx1500.Top -= dY
            Lb1500.Top -= dY
            Lb1500B.Top -= dY
            ChHide1500SecClaim.Top -= dY
            LbOther.Top -= dY
            LbOther2.Top -= dY
            TxAreaCode.Top -= dY
            BxOther.Top -= dY
        End If
        ' LoadData must run before SetControls so that enabling follows the loaded check states.
        ' IsLoaded is set afterwards so ChIsBackBays_CheckedChanged ignores the change events
        ' raised while loading.
        Call Me.LoadData()
        Call Me.SetControls()
        Me.IsLoaded = True
        Call WaitDelete()
    End Sub

    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The wait cursor set in FormNew stays on through loading and is cleared only once the
        ' form appears.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The back-days input is usable only while back days are on, and the next-PAN input is
    ''' disabled in PAN2 mode, where its text is blanked.
    ''' </summary>
    Private Sub SetControls()
        If ChIsBackBays.Checked = True Then
            TxBackDays.Enabled = True
        Else
            TxBackDays.Enabled = False
        End If

        If ChIsPAN2.Checked = True Then
            TxNextPAN.Enabled = False
        Else
            TxNextPAN.Enabled = True
        End If
    End Sub

    Private Sub BtSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSave.Click
        Dim retMes As String
        ' The warning appears only when PAN2 mode was toggled against the loaded value. Answering
        ' anything but Yes abandons the whole save.
        If ChIsPAN2.Checked <> FirstIsPan2 Then
            retMes = "Patients PAN will be replaced with new values!" + Chr(13) + _
                     "Old PAN numbers will erased!" + Chr(13) + _
                     "Are you sure you want to save option changes?"
            If MsgBox(retMes, Main.CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question), C_MED + " Warning!") <> MsgBoxResult.Yes Then Exit Sub
        End If

        If ChIsBackBays.Checked = True AndAlso TxBackDays.Value < 1 Then
            MsgBox("Enter Back days!", MsgBoxStyle.Information, "Options")
            TxBackDays.Focus()
            Exit Sub
        End If
        Main.SI.Rate1 = TxRate1.Text
        Main.SI.Rate2 = TxRate2.Text
        Main.SI.Rate3 = TxRate3.Text
        Main.SI.Rate4 = TxRate4.Text
        Main.SI.Rate5 = TxRate5.Text

        Main.SI.IsFuture = ChIsFuture.Checked
        Main.SI.IsBackDays = ChIsBackBays.Checked
        Main.SI.Hide1500SecClaim = ChHide1500SecClaim.Checked
        Main.SI.IsPAN2 = ChIsPAN2.Checked
        Main.SI.IsSites = ChIsSites.Checked
        ' BackDays is stored as 0 whenever the option is off.
        If Main.SI.IsBackDays Then
            Main.SI.BackDays = CType(TxBackDays.Value, Integer)
        Else
            Main.SI.BackDays = 0
        End If
        Main.SI.AreaCode = TxAreaCode.Value
        Main.SI.IsNPI2 = ChIsNPI2.Checked
        Main.SI.IsDiffClaims = ChIsDiffClaims.Checked
        Main.SI.IsDisCheckPatient = ChIsDisCheckPatient.Checked
        Main.SI.MPMediAccountId = TxAccountId.Text.Trim
        Main.SI.MPMediPassword = TxPassword.Text.Trim
        Main.SI.SaveData()

        'Declare tables
        Dim Pan As DataView = Main.DM.GetData("select * from PAN_KEY")

        ' An empty table gets a first row with ID 1. Otherwise P_KEY is updated with no WHERE
        ' clause, so every row receives the new value. The "#######0" format writes the decimal as
        ' a whole number, rounding any fraction.
        If Pan.Table.Rows.Count = 0 Then
            Main.DM.Execute("insert into PAN_KEY (ID, GUID, P_KEY) values (1,1," + TxNextPAN.Value.ToString("#######0") + ")")
        Else
            Main.DM.Execute("update PAN_KEY set P_KEY=" + TxNextPAN.Value.ToString("#######0"))
        End If

        Me.Close()

        ' Regeneration runs after the form is closed, with a wait message shown while CalcNewPANS
        ' works.
        If ChIsPAN2.Checked <> FirstIsPan2 Then
            Call WaitShow("Creating new PANs")
            Dim PatNum As Integer
            Try
                ' Decimal.ToInt32 throws for values outside the Int32 range, and the catch then
                ' starts numbering at 1.
                PatNum = Decimal.ToInt32(TxNextPAN.Value)
            Catch ex As Exception
                PatNum = 1
            End Try

            Main.DM.Patient.CalcNewPANS(PatNum)

            Call WaitDelete()
        End If
    End Sub

    Private Sub BtClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        ' Cancel writes nothing from the controls; it only reloads Main.SH before closing.
        Main.SH.LoadData()
        Me.Close()
    End Sub

    ''' <summary>
    ''' An Alt+letter mnemonic that matches a tab caption selects that page before normal mnemonic
    ''' handling.
    ''' </summary>
    Protected Overrides Function ProcessMnemonic(ByVal charCode As Char) As Boolean
        Dim page As TabPage
        For Each page In TbOptions.TabPages
            If Control.IsMnemonic(charCode, page.Text) Then
                TbOptions.SelectedTab = page
                Return True
            End If
        Next
        Return MyBase.ProcessMnemonic(charCode)
    End Function

    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.Alt = True And e.KeyCode = Keys.O Then

            TbOptions.SelectedTab = TbOptions.TabPages(0)
            e.Handled = True
        End If

        If e.Alt = True And e.KeyCode = Keys.D Then
            TbOptions.SelectedTab = TbOptions.TabPages(1)
            e.Handled = True
        End If

        If e.Alt = True And e.KeyCode = Keys.S Then
            ' Alt+S selects the third tab only when that page exists, avoiding an out-of-range
            ' index.
            If TbOptions.TabPages.Count = 3 Then
                TbOptions.SelectedTab = TbOptions.TabPages(2)
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TbOptions.SelectedIndexChanged
        Select Case TbOptions.SelectedIndex
            Case 0
                TxRate1.Focus()
            Case 1
            Case 2
        End Select
    End Sub

    ''' <summary>
    ''' Switching back days on while the stored value is 0 puts the default of 14 into
    ''' Main.SI.BackDays in memory, before any save.
    ''' </summary>
    Private Sub ChIsBackBays_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChIsBackBays.CheckedChanged
        If IsLoaded = True Then
            If ChIsBackBays.Checked = True Then
                If Main.SI.BackDays = 0 Then Main.SI.BackDays = 14
                TxBackDays.Value = Main.SI.BackDays
            Else
                TxBackDays.Value = 0
            End If
            Call SetControls()
        End If
    End Sub

    ''' <summary>
    ''' The next PAN as loaded, restored into the input when PAN2 is unchecked.
    ''' </summary>
    Dim FirstNextPAN As Integer
    ''' <summary>
    ''' Unlike the back-days handler, this one has no IsLoaded guard, so it also runs when LoadData
    ''' sets ChIsPAN2.
    ''' </summary>
    Private Sub ChIsPan2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChIsPAN2.CheckedChanged
        If ChIsPAN2.Checked = True Then
            TxNextPAN.Text = ""
        Else
            TxNextPAN.Value = FirstNextPAN
        End If
        Call SetControls()
    End Sub

    Private Sub LoadData()
        'Load Vars
        TxRate1.Text = Main.SI.Rate1
        TxRate2.Text = Main.SI.Rate2
        TxRate3.Text = Main.SI.Rate3
        TxRate4.Text = Main.SI.Rate4
        TxRate5.Text = Main.SI.Rate5
        ChIsFuture.Checked = Main.SI.IsFuture
        ChIsBackBays.Checked = Main.SI.IsBackDays
        ChHide1500SecClaim.Checked = Main.SI.Hide1500SecClaim
        If Main.SI.IsBackDays Then
            TxBackDays.Value = Main.SI.BackDays
        Else
            TxBackDays.Value = 0
        End If
        ChIsPAN2.Checked = Main.SI.IsPAN2
        ChIsSites.Checked = Main.SI.IsSites
        FirstIsPan2 = Main.SI.IsPAN2
        TxAreaCode.Value = Main.SI.AreaCode
        ChIsNPI2.Checked = Main.SI.IsNPI2
        ChIsDiffClaims.Checked = Main.SI.IsDiffClaims
        ChIsDisCheckPatient.Checked = Main.SI.IsDisCheckPatient
        TxAccountId.Text = Main.SI.MPMediAccountId
        TxPassword.Text = Main.SI.MPMediPassword

        'Declare tables
        Dim Pan As DataView = Main.DM.GetData("select * from PAN_KEY")

        ' With no PAN_KEY row, numbering starts at 1.
        If Pan.Table.Rows.Count = 0 Then
            TxNextPAN.Value = 1
            FirstNextPAN = 1
        Else
            TxNextPAN.Value = CType(Pan.Table.Rows(0)("P_KEY"), Integer)
            FirstNextPAN = CType(Pan.Table.Rows(0)("P_KEY"), Integer)
        End If
        ' Setting TxNextPAN.Value above overwrites the blank text that the PAN2 handler produced
        ' during loading, so the text is cleared again here for PAN2 mode.
        If FirstIsPan2 = True Then TxNextPAN.Text = ""
    End Sub
End Class
