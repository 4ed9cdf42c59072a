Partial Public Class FrUserEdit
    ''' <summary>
    ''' Row for the edited user, fetched by LoadData and written back field by field in SaveData.
    ''' </summary>
    Dim rwUser As DataRow
    ''' <summary>
    ''' Provider settings for this user, loaded by LoadData. Its ItemLast carries the all-providers
    ''' flag and the provider list that the grid is bound to, and SaveData hands the whole object
    ''' back to Main.DM.SaveScu.
    ''' </summary>
    Dim User As ZENTEVEL.arScu

    ''' <summary>
    ''' Zero marks a user not yet saved; SaveData replaces it with the new row's ID after the first
    ''' save.
    ''' </summary>
    Dim IdUser As Integer
    ''' <summary>
    ''' Set only by the numbered constructor; with the parameterless one it keeps its default of 0,
    ''' and FormNew reads it only to choose the title.
    ''' </summary>
    Dim Mode As Integer

    ''' <summary>
    ''' Five report flags keyed by the ENRPT column names. The same table instance is handed to
    ''' FrCustomizeReports, and SaveData copies the five values into the row.
    ''' </summary>
    Dim ReportsRights As Hashtable

#Region " Constructors "

    ''' <summary>
    ''' IdUser stays 0 here, so LoadData asks Main.DM.Users for the row with ID 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        FormNew()
    End Sub

    ''' <summary>
    ''' IdUser and Mode are set before InitializeComponent and FormNew, because FormNew reads Mode
    ''' for the caption and LoadData reads IdUser.
    ''' </summary>
    Public Sub New(ByVal nIdUser As Integer)
        MyBase.New()
        IdUser = nIdUser
        If (IdUser = 0) Then Mode = Main.C_NEW Else Mode = Main.C_EDIT
        InitializeComponent()

        FormNew()
    End Sub

#End Region

#Region " Form Functions and Handlers "

    ''' <summary>
    ''' Order matters here. ReportsRights must exist before LoadData, which clears and fills it.
    ''' GridInit runs only when LoadData succeeds, because it binds to User, which LoadData sets.
    ''' SetControls runs last so the super-user and implied-right rules apply to the loaded values.
    ''' </summary>
    Private Sub FormNew()
        Me.SuspendLayout()
        SetSize(500, 580, 497, 580)

        PcUgol.Image = Main.IC.Ugol

        Select Case Mode
            Case Main.C_NEW
                Me.Text = "Edit New User"
            Case Else
                Me.Text = "Edit User Info and Rights"
        End Select
        ' Capacity of 5 matches the five report keys.
        ReportsRights = New Hashtable(5)

        If LoadData() Then GridInit()
        Me.RePos()
        SetControls()
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Focus is set when the form is shown, since a text box cannot take focus before the form is
    ''' visible.
    ''' </summary>
    Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        TxLastName.Focus()
    End Sub

    ''' <summary>
    ''' Keeps the checkboxes consistent. A super user gets every right and all five report flags,
    ''' with those boxes locked. Any other user loses the security right. Edit or Delete implies
    ''' View. Turning reports off clears the five flags. Setting Checked here can raise
    ''' CheckedChanged and re-enter this method, but re-entry stops once a pass changes no value,
    ''' because CheckedChanged fires only on a real change.
    ''' </summary>
    Private Sub SetControls()
        If ChSuperUser.Checked Then
            ChEnSecurity.Enabled = True
            ChClaim.Checked = True
            ChClaimEdit.Checked = True
            ChClaimDel.Checked = True
            ChSch.Checked = True
            ChSchEdit.Checked = True
            ChSchDel.Checked = True
            ChPat.Checked = True
            ChPatEdit.Checked = True
            ChPatDel.Checked = True
            ChPay.Checked = True
            ChPayEdit.Checked = True
            ChPayDel.Checked = True
            ChSetup.Checked = True
            ChEnReport.Checked = True

            ReportsRights("ENRPTCLAIM") = True
            ReportsRights("ENRPTLIST") = True
            ReportsRights("ENRPTFINANCIAL") = True
            ReportsRights("ENRPTPATIENT") = True
            ReportsRights("ENRPTSCH") = True

            ' The boxes are disabled only after being checked, so a super user's rights cannot be
            ' unticked one by one.
            ChClaim.Enabled = False
            ChClaimEdit.Enabled = False
            ChClaimDel.Enabled = False
            ChSch.Enabled = False
            ChSchEdit.Enabled = False
            ChSchDel.Enabled = False
            ChPat.Enabled = False
            ChPatEdit.Enabled = False
            ChPatDel.Enabled = False
            ChPay.Enabled = False
            ChPayEdit.Enabled = False
            ChPayDel.Enabled = False
            ChSetup.Enabled = False
            ChEnReport.Enabled = False
            BtCustome.Enabled = False
        Else
            ' Security administration is allowed only together with super-user status, so it is
            ' cleared and locked otherwise.
            ChEnSecurity.Enabled = False
            ChEnSecurity.Checked = False
            ChClaim.Enabled = True
            ChClaimEdit.Enabled = True
            ChClaimDel.Enabled = True
            ChSch.Enabled = True
            ChSchEdit.Enabled = True
            ChSchDel.Enabled = True
            ChPat.Enabled = True
            ChPatEdit.Enabled = True
            ChPatDel.Enabled = True
            ChPay.Enabled = True
            ChPayEdit.Enabled = True
            ChPayDel.Enabled = True
            ChSetup.Enabled = True
            ChEnReport.Enabled = True
            BtCustome.Enabled = True
        End If
        ' Example: ticking only ChPayDel makes ChPay checked here, so a user who can delete
        ' payments can always view them.
        If ChClaimDel.Checked Or ChClaimEdit.Checked Then ChClaim.Checked = True
        If ChSchDel.Checked Or ChSchEdit.Checked Then ChSch.Checked = True
        If ChPatDel.Checked Or ChPatEdit.Checked Then ChPat.Checked = True
        If ChPayDel.Checked Or ChPayEdit.Checked Then ChPay.Checked = True

        ' The customize button stays enabled only if reports are on and the report box is
        ' editable, which means it stays disabled for a super user.
        If ChEnReport.Checked Then
            If ChEnReport.Enabled Then BtCustome.Enabled = True
        Else
            ReportsRights("ENRPTCLAIM") = False
            ReportsRights("ENRPTLIST") = False
            ReportsRights("ENRPTFINANCIAL") = False
            ReportsRights("ENRPTPATIENT") = False
            ReportsRights("ENRPTSCH") = False
            BtCustome.Enabled = False
        End If

        ' Provider selection can be edited in the grid only in selected-providers mode.
        If RbAllProviders.Checked Then
            Grid1.IsReadOnly = True
        Else
            Grid1.IsReadOnly = False
        End If
    End Sub

    ''' <summary>
    ''' Closes without writing anything into rwUser.
    ''' </summary>
    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        ReportsRights.Clear()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Nothing is written unless CheckData passes, and the form stays open when it fails.
    ''' </summary>
    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        If Not CheckData() Then Return
        SaveData()
        ReportsRights.Clear()
        Me.Close()
    End Sub

    ''' <summary>
    ''' These CheckedChanged handlers all rerun SetControls, so the implied View box follows each
    ''' Edit, Delete or super-user change.
    ''' </summary>
    Private Sub ChSuperUser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChSuperUser.CheckedChanged
        SetControls()
    End Sub

    Private Sub ChClaimEdit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChClaimEdit.CheckedChanged
        SetControls()
    End Sub

    Private Sub ChClaimDel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChClaimDel.CheckedChanged
        SetControls()
    End Sub

    Private Sub ChSchEdit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChSchEdit.CheckedChanged
        SetControls()
    End Sub

    Private Sub ChSchDel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChSchDel.CheckedChanged
        SetControls()
    End Sub

    Private Sub ChPatEdit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChPatEdit.CheckedChanged
        SetControls()
    End Sub

    Private Sub ChPatDel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChPatDel.CheckedChanged
        SetControls()
    End Sub

    Private Sub ChPayEdit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChPayEdit.CheckedChanged
        SetControls()
    End Sub

    Private Sub ChPayDel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChPayDel.CheckedChanged
        SetControls()
    End Sub

    ''' <summary>
    ''' For a CheckBox, Click fires after Checked has already toggled, so Checked holds the new
    ''' state. Clearing Del re-enters SetControls while Edit is still ticked, which re-checks
    ''' ChClaim. That is why ChClaim is unticked again after both sub-rights are cleared.
    ''' </summary>
    Private Sub ChClaim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChClaim.Click
        If Not ChClaim.Checked Then
            ChClaimDel.Checked = False
            ChClaimEdit.Checked = False
            ChClaim.Checked = False
        Else
            ChClaimDel.Checked = True
            ChClaimEdit.Checked = True
        End If
        SetControls()
    End Sub

    Private Sub ChSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChSch.Click
        If Not ChSch.Checked Then
            ChSchDel.Checked = False
            ChSchEdit.Checked = False
            ChSch.Checked = False
        Else
            ChSchDel.Checked = True
            ChSchEdit.Checked = True
        End If
        SetControls()
    End Sub

    Private Sub ChPat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChPat.Click
        If Not ChPat.Checked Then
            ChPatDel.Checked = False
            ChPatEdit.Checked = False
            ChPat.Checked = False
        Else
            ChPatDel.Checked = True
            ChPatEdit.Checked = True
        End If
        SetControls()
    End Sub

    Private Sub ChPay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChPay.Click
        If Not ChPay.Checked Then
            ChPayDel.Checked = False
            ChPayEdit.Checked = False
            ChPay.Checked = False
        Else
            ChPayDel.Checked = True
            ChPayEdit.Checked = True
        End If
        SetControls()
    End Sub

    ''' <summary>
    ''' Turning reports on grants all five report flags. Turning them off is handled by SetControls,
    ''' which clears the flags.
    ''' </summary>
    Private Sub ChEnReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChEnReport.Click
        If ChEnReport.Checked Then
            ReportsRights("ENRPTCLAIM") = True
            ReportsRights("ENRPTLIST") = True
            ReportsRights("ENRPTFINANCIAL") = True
            ReportsRights("ENRPTPATIENT") = True
            ReportsRights("ENRPTSCH") = True
        End If
        SetControls()
    End Sub

    ''' <summary>
    ''' Choosing all providers marks every provider in the bound list as selected. The grid then
    ''' becomes read-only through SetControls.
    ''' </summary>
    Private Sub RbAllProviders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbAllProviders.Click
        If IsLoaded Then
            RbAllProviders.Checked = True
            RbSelectedProviders.Checked = False
            For i As Integer = 0 To User.ItemLast.Providers.Count - 1
                User.ItemLast.Providers(i).IsSelected = True
            Next
            SetControls()
        End If
    End Sub

    ''' <summary>
    ''' Existing IsSelected values are kept, so the user starts from the current selection.
    ''' </summary>
    Private Sub RbSelectedProviders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbSelectedProviders.Click
        If IsLoaded Then
            RbAllProviders.Checked = False
            RbSelectedProviders.Checked = True
            SetControls()
        End If
    End Sub

    ''' <summary>
    ''' Opens the report customization dialog modally, on the same ReportsRights instance that
    ''' SaveData later reads.
    ''' </summary>
    Private Sub BtCustome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCustome.Click
        Dim Rf As New FrCustomizeReports(ReportsRights)
        Main.RF.RunModal(Rf)
    End Sub

#End Region

#Region " Load and save data "

    ''' <summary>
    ''' Returns False when no row exists for IdUser. In that case the fields stay blank, the grid is
    ''' not set up and User is not loaded.
    ''' </summary>
    Private Function LoadData() As Boolean
        rwUser = Main.DM.Users.GetRowById(IdUser)
        If rwUser Is Nothing Then Return False

        Main.FillTxText(TxLastName, rwUser("LASTNAME"))
        Main.FillTxText(TxFirstName, rwUser("FIRSTNAME"))
        Main.FillTxText(TxMiddleName, rwUser("MIDDLENAME"))
        Main.FillTxText(TxLoginId, rwUser("LOGINID"))
        Main.FillTxText(TxPassword, rwUser("LOGINPASS"))

        ' Setting checkboxes here raises CheckedChanged, so SetControls already runs during
        ' loading. The SetControls call in FormNew after loading settles the final state.
        ChSuperUser.Checked = CBool(rwUser("ENSUPER"))
        ChEnSecurity.Checked = CBool(rwUser("ENSECURITY"))
        ChClaim.Checked = CBool(rwUser("ENCLAIM"))
        ChClaimEdit.Checked = CBool(rwUser("ENCLAIMEDIT"))
        ChClaimDel.Checked = CBool(rwUser("ENCLAIMDELETE"))
        ChSch.Checked = CBool(rwUser("ENSCH"))
        ChSchEdit.Checked = CBool(rwUser("ENSCHEDIT"))
        ChSchDel.Checked = CBool(rwUser("ENSCHDELETE"))
        ChPat.Checked = CBool(rwUser("ENPATIENT"))
        ChPatEdit.Checked = CBool(rwUser("ENPATIENTEDIT"))
        ChPatDel.Checked = CBool(rwUser("ENPATIENTDELETE"))
        ChPay.Checked = CBool(rwUser("ENPAYNADJ"))
        ChPayEdit.Checked = CBool(rwUser("ENPAYNADJEDIT"))
        ChPayDel.Checked = CBool(rwUser("ENPAYNADJDELETE"))
        ChSetup.Checked = CBool(rwUser("ENSETUP"))

        ChEnReport.Checked = CBool(rwUser("ENREPORT"))

        ' The earlier checkbox assignments may already have put keys into the table through
        ' SetControls' indexer writes, and Hashtable.Add throws on an existing key, so the table
        ' is cleared first.
        ReportsRights.Clear()
        ReportsRights.Add("ENRPTCLAIM", CBool(rwUser("ENRPTCLAIM")))
        ReportsRights.Add("ENRPTLIST", CBool(rwUser("ENRPTLIST")))
        ReportsRights.Add("ENRPTFINANCIAL", CBool(rwUser("ENRPTFINANCIAL")))
        ReportsRights.Add("ENRPTPATIENT", CBool(rwUser("ENRPTPATIENT")))
        ReportsRights.Add("ENRPTSCH", CBool(rwUser("ENRPTSCH")))

        ' Loaded with the same ID as the row, so a new user (ID 0) gets provider settings not yet
        ' linked to a row.
        User = Main.DM.GetScu(IdUser)

        If User.ItemLast.IsAllProviders Then
            RbAllProviders.Checked = True
            RbSelectedProviders.Checked = False
        Else
            RbAllProviders.Checked = False
            RbSelectedProviders.Checked = True
        End If

        ' The radio-button Click handlers act only once this is set.
        IsLoaded = True
        Return True
    End Function

#End Region

#Region " Providers Grid "

    ''' <summary>
    ''' The Select column is the only editable one, and the grid is bound directly to
    ''' User.ItemLast.Providers. Ticking a row therefore changes IsSelected on the provider objects
    ''' that SaveData passes on through User.
    ''' </summary>
    Private Sub GridInit()
        Me.Cursor = Cursors.WaitCursor
        Grid1.ClearAll()
        Grid1.AddColumnId("ID")
        Grid1.AddColumnCheck("ISSELECTED", "Select", 50, bsGrid.ColMode.ReadAndEdit)
        Grid1.AddColumnText("CODE", "Code", 70)
        Grid1.AddColumnText("LASTNAME", "Last Name")
        Grid1.AddColumnText("FIRSTNAME", "First Name")
        Grid1.DataSource = User.ItemLast.Providers
        Grid1.Run(False)
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region " Checking and Saving Data "

    ''' <summary>
    ''' Checks run in a fixed order: login uniqueness, then required fields, then confirmation of an
    ''' empty provider selection. The first failure returns False, so later messages are not shown.
    ''' </summary>
    Private Function CheckData() As Boolean
        If Main.DM.Users.ValueIsNotUnique("LOGINID", Trim(TxLoginId.Text), IdUser) Then
            MsgBox("User ID " & Trim(TxLoginId.Text) & "  already exist, please enter another", Main.CStl(MsgBoxStyle.Exclamation), "Save New User")
            TxLoginId.Focus()
            Return False
        End If

        ' AddErrorField builds a list such as "Last Name, User Id" when both fields are blank.
        Dim sErr As String = ""
        If Trim(TxLastName.Text) = "" Then AddErrorField(sErr, "Last Name")
        If Trim(TxFirstName.Text) = "" Then AddErrorField(sErr, "First Name")
        If Trim(TxLoginId.Text) = "" Then AddErrorField(sErr, "User Id")
        If sErr.Length > 0 Then
            MessageBox.Show("You left following fields empty: " & sErr _
                 & "." & Chr(13) & " Please fill them in before saving user data.", Main.C_MED, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TxLastName.Focus()
            Return False
        End If

        ' Asked only in selected-providers mode. DefaultButton2 makes No the default, and any
        ' answer other than Yes cancels the save.
        If RbSelectedProviders.Checked AndAlso Not User.ItemLast.Providers.IsSomeSelected() Then
            If MsgBox("Are you sure you want unselect all Providers?" & Chr(13) _
                 & "User will not see any Provider.", Main.CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2), "Save User") _
                 <> MsgBoxResult.Yes Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Copies every field and flag into rwUser, saves the row, then saves the provider settings and
    ''' refreshes the user views.
    ''' </summary>
    Private Sub SaveData()
        rwUser("LASTNAME") = TxLastName.Text
        rwUser("FIRSTNAME") = TxFirstName.Text
        rwUser("MIDDLENAME") = TxMiddleName.Text
        rwUser("LOGINID") = TxLoginId.Text
        rwUser("LOGINPASS") = TxPassword.Text
        ' Every save through this form enables login, whatever the row held before.
        rwUser("ENLOGIN") = True

        rwUser("ENSUPER") = ChSuperUser.Checked
        rwUser("ENSECURITY") = ChEnSecurity.Checked
        rwUser("ENCLAIM") = ChClaim.Checked
        rwUser("ENCLAIMEDIT") = ChClaimEdit.Checked
        rwUser("ENCLAIMDELETE") = ChClaimDel.Checked
        rwUser("ENSCH") = ChSch.Checked
        rwUser("ENSCHEDIT") = ChSchEdit.Checked
        rwUser("ENSCHDELETE") = ChSchDel.Checked
        rwUser("ENPATIENT") = ChPat.Checked
        rwUser("ENPATIENTEDIT") = ChPatEdit.Checked
        rwUser("ENPATIENTDELETE") = ChPatDel.Checked
        rwUser("ENPAYNADJ") = ChPay.Checked
        rwUser("ENPAYNADJEDIT") = ChPayEdit.Checked
        rwUser("ENPAYNADJDELETE") = ChPayDel.Checked
        rwUser("ENSETUP") = ChSetup.Checked

        rwUser("ENREPORT") = ChEnReport.Checked
        ' Each report flag is read from ReportsRights rather than from a checkbox, so choices made
        ' in FrCustomizeReports are kept. CBool turns a missing key (Nothing) into False.
        rwUser("ENRPTCLAIM") = CBool(ReportsRights("ENRPTCLAIM"))
        rwUser("ENRPTLIST") = CBool(ReportsRights("ENRPTLIST"))
        rwUser("ENRPTFINANCIAL") = CBool(ReportsRights("ENRPTFINANCIAL"))
        rwUser("ENRPTPATIENT") = CBool(ReportsRights("ENRPTPATIENT"))
        rwUser("ENRPTSCH") = CBool(ReportsRights("ENRPTSCH"))

        Main.DM.Users.UpdateUserInfoField(rwUser)
        Main.DM.Users.SaveRowById(rwUser, IdUser)

        ' After the first save the new ID is read back from the row and passed into User. Example:
        ' a user opened with ID 0 and saved as row 17 has IdUser and ItemLast.IdUser set to 17
        ' before SaveScu runs.
        If IdUser = 0 Then
            IdUser = CInt(rwUser("ID"))
            User.ItemLast.IdUser = IdUser
        End If

        If RbAllProviders.Checked Then
            User.ItemLast.IsAllProviders = True
        Else
            User.ItemLast.IsAllProviders = False
        End If

        ' Saves the provider flag and the IsSelected values edited in the grid.
        Main.DM.SaveScu(User)

        Main.RF.RefreshData(Main.RF.C_Users)
    End Sub

    ''' <summary>
    ''' The first field name is stored as given. Later ones are trimmed and joined with ", ".
    ''' </summary>
    Private Sub AddErrorField(ByRef sMessage As String, ByRef sAdd As String)
        If sMessage.Length = 0 Then
            sMessage = sAdd
        Else
            sMessage &= ", " & sAdd.Trim
        End If
    End Sub

#End Region

#Region " Reposition Controls "

    ''' <summary>
    ''' Puts the buttons in the bottom-right corner, 3 pixels above the bottom edge, with Save 5
    ''' pixels left of Cancel. Example: client width 492 and 75-wide buttons give Cancel left 412
    ''' and Save left 332, so Save ends at 407. Bx3 takes the height left over after Bx1, Bx2 and 50
    ''' pixels, and the grid sits 20 pixels narrower and 70 pixels shorter than Bx3.
    ''' </summary>
    Public Overrides Sub RePos()
        Me.SuspendLayout()
        Dim iYesBtTop As Integer = Me.ClientSize.Height - BtCancel.Height - 3
        Dim iXBt As Integer = 5

        PcUgol.Top = Me.ClientSize.Height - PcUgol.Height
        PcUgol.Left = Me.ClientSize.Width - PcUgol.Width

        BtCancel.Left = Me.ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = iYesBtTop
        BtSave.Left = Me.ClientSize.Width - BtCancel.Width - BtSave.Width - 10
        BtSave.Top = iYesBtTop

        Bx1.Left = 5
        Bx1.Width = Me.ClientSize.Width - 10

        Bx2.Left = 5
        Bx2.Width = Me.ClientSize.Width - 10

        Bx3.Left = 5
        Bx3.Width = Me.ClientSize.Width - 10
        Bx3.Height = Me.ClientSize.Height - Bx1.Height - Bx2.Height - 50
        Grid1.Width = Bx3.Width - 20
        Grid1.Height = Bx3.Height - 70
        Me.ResumeLayout(False)
    End Sub

#End Region

#Region " New Hadler for Resize "
    ''' <summary>
    ''' Reapplies the layout on every resize, since control positions are computed rather than
    ''' anchored.
    ''' </summary>
    Private Sub Form_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        RePos()
    End Sub
#End Region

#Region " New Hadler for FormHandleDestroyed "
    ''' <summary>
    ''' Empties the shared report table when the window handle is destroyed.
    ''' </summary>
    Private Sub FormHandleDestroyed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ReportsRights.Clear()
    End Sub

#End Region

End Class
