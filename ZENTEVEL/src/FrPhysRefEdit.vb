' Edits one referring physician record and the PHYSIDS identifier rows linked to it. FormNew gets
' the row for CurID from DM.Phys.GetRowAddById and loads its identifiers into dvPhysIDs. It then
' fills the controls and applies access rights. BtSave_Click writes the controls back into that
' same row and puts the license text into the one column that matches the license type. It then
' checks that the code is unique, saves the row and rewrites the identifier rows under the ID
' returned by the save. After DialogResult OK, callers read that ID through GetPhysID.
Imports ZENTEVEL.Main

Public Class FrPhysRefEdit
    ''' <summary>
    ''' Shared by load and save: BtSave_Click writes edits straight into this row before handing it
    ''' to DM.Phys.SaveRowById.
    ''' </summary>
    Dim rwPhys As DataRow
    ''' <summary>
    ''' Zero for a new physician; after a save it holds the ID returned by SaveRowById, which
    ''' SavePhysIds uses as IDPHYS.
    ''' </summary>
    Dim CurID As Integer
    ''' <summary>
    ''' Set only by the ID constructor; it affects just the window title and which field gets first
    ''' focus.
    ''' </summary>
    Dim Mode As Integer
    ''' <summary>
    ''' Holds this physician's PHYSIDS rows plus the computed _IDPHIDTYPE column between LoadPhysIds
    ''' and SavePhysIds.
    ''' </summary>
    Dim dvPhysIDs As DataView

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormNew()
        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' An ID of zero opens the form for a new physician; any other value edits that physician.
    ''' </summary>
    Public Sub New(ByVal lcCurId As Integer)
        MyBase.New()
        CurID = lcCurId
        If lcCurId = 0 Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormNew()
        'Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub FormNew()

        Me.Cursor = Cursors.WaitCursor
        TxAddress1.IsCapitalizeAllWords = True
        TxAddress2.IsCapitalizeAllWords = True
        TxFirstName.IsCapitalizeFirstLetter = True
        TxLastName.IsCapitalizeFirstLetter = True
        TxMiddleName.IsCapitalizeFirstLetter = True

        CmStates.ReloadData()
        CmLicenseType.ReloadData()

        Select Case Mode
            Case C_NEW
                Me.Text = "Edit New Referring Physician Data"
            Case Else
                Me.Text = "Edit Referring Physician Data"

        End Select
        rwPhys = DM.Phys.GetRowAddById(CurID)

        ' With no row, the method returns before loading identifiers, filling controls or applying
        ' the access rules in SetControls.
        If rwPhys Is Nothing Then
            Exit Sub
        End If

        LoadPhysIds()

        FillTxText(TxLastName, rwPhys!LASTNAME)
        FillTxText(TxFirstName, rwPhys!FIRSTNAME)
        FillTxText(TxMiddleName, rwPhys!MIDDLENAME)
        FillTxText(TxTitle, rwPhys!TITLE)
        FillTxText(TxCode, rwPhys!CODE)
        FillTxText(TxProvNPI, rwPhys!PROVNPI)

        FillTxText(TxCity, rwPhys!CITY)
        FillTxText(TxAddress1, rwPhys!ADDRESS1)
        FillTxText(TxAddress2, rwPhys!ADDRESS2)
        TxZip.Text = rwPhys!ZIP
        TxZip.TextExt = rwPhys!ZIPEXT
        TxPhone.Value = rwPhys!PHONE
        TxFax.Value = rwPhys!FAX
        TxCell.Value = rwPhys!CELL
        CmStates.Value = CInt(rwPhys!IDSTATE)

        ' The three license columns are checked in order, and a later non-empty column overwrites
        ' the text and type. For example, with LICENSE and REFLICENSE both set, the form shows
        ' REFLICENSE as Commercial.
        CmLicenseType.Value = 0
        If CStr(rwPhys!LICENSE).Trim <> "" Then
            FillTxText(TxLicense, rwPhys!LICENSE)
            CmLicenseType.Value = DM.InsTypePB33.IdMedicare
        End If

        If CStr(rwPhys!PROVUPIN).Trim <> "" Then
            FillTxText(TxLicense, rwPhys!PROVUPIN)
            CmLicenseType.Value = DM.InsTypePB33.IdProviderUPIN
        End If

        If CStr(rwPhys!REFLICENSE).Trim <> "" Then
            FillTxText(TxLicense, rwPhys!REFLICENSE)
            CmLicenseType.Value = DM.InsTypePB33.IdCommercial
        End If

        ' A stored nonzero license type overrides the guesses above; for IdStateLicense the text
        ' keeps whatever the earlier checks filled in.
        If CInt(rwPhys!IDLICTYPE) <> 0 Then
            CmLicenseType.Value = CInt(rwPhys!IDLICTYPE)
            Select Case CInt(rwPhys!IDLICTYPE)
                Case DM.InsTypePB33.IdProviderUPIN
                    FillTxText(TxLicense, rwPhys!PROVUPIN)
                Case DM.InsTypePB33.IdCommercial
                    FillTxText(TxLicense, rwPhys!REFLICENSE)
                Case DM.InsTypePB33.IdStateLicense
                Case Else
                    FillTxText(TxLicense, rwPhys!LICENSE)
            End Select
        End If
        SetControls()
        WaitDelete()

    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Restores the wait cursor set at the start of FormNew once the form is on screen.
        Me.Cursor = Cursors.Default
        Select Case Mode
            Case C_NEW
                TxCode.Focus()
            Case Else
                TxLastName.Focus()
        End Select

    End Sub

    Private Sub SetControls()
        ' Without ENSETUP access every edit control and the Save button are disabled, so the form
        ' becomes view-only.
        If Not SC.GetRight("ENSETUP").CanAccess Then
            BtSave.Enabled = False
            TxLastName.Enabled = False
            TxFirstName.Enabled = False
            TxMiddleName.Enabled = False
            TxCode.Enabled = False
            TxCity.Enabled = False
            TxAddress1.Enabled = False
            TxAddress2.Enabled = False
            CmStates.Enabled = False
            TxZip.Enabled = False
            TxPhone.Enabled = False
            TxFax.Enabled = False
            TxCell.Enabled = False
            TxTitle.Enabled = False
            CmLicenseType.Enabled = False
            TxLicense.Enabled = False
            TxProvNPI.Enabled = False
        End If
        If Not SI.IsNPI2 Then
            LbNPI.Visible = False
            TxProvNPI.Visible = False
        End If
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        Me.Cursor = Cursors.WaitCursor
        If Not ValidateData() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' These values go into rwPhys before the license-type and code checks below, so a rejected
        ' save still leaves the edits in the row.
        rwPhys!LASTNAME = TxLastName.Text.Trim
        rwPhys!FIRSTNAME = TxFirstName.Text.Trim
        rwPhys!MIDDLENAME = TxMiddleName.Text.Trim
        rwPhys!TITLE = TxTitle.Text.Trim
        rwPhys!CODE = TxCode.Text.Trim
        rwPhys!PROVREF = True
        rwPhys!CITY = TxCity.Text.Trim
        rwPhys!ADDRESS1 = TxAddress1.Text.Trim
        rwPhys!ADDRESS2 = TxAddress2.Text.Trim
        rwPhys!IDSTATE = CmStates.Value
        rwPhys!ZIP = TxZip.Text.Trim
        rwPhys!ZIPEXT = TxZip.TextExt
        rwPhys!PHONE = TxPhone.Value
        rwPhys!FAX = TxFax.Value
        rwPhys!CELL = TxCell.Value
        rwPhys!TAXISSSN = False
        rwPhys!PROVNPI = TxProvNPI.Text.Trim

        ' All three license columns are cleared so that after the save only the column matching
        ' the chosen type holds text.
        rwPhys!LICENSE = ""
        rwPhys!PROVUPIN = ""
        rwPhys!REFLICENSE = ""

        ' A zero license type stops the save without a message and moves focus to the type combo.
        If CmLicenseType.Value = 0 Then
            Me.Cursor = Cursors.Default
            CmLicenseType.Focus()
            Exit Sub
        End If

        rwPhys!IDLICTYPE = CmLicenseType.Value
        Select Case CmLicenseType.Value
            Case DM.InsTypePB33.IdProviderUPIN
                rwPhys!PROVUPIN = TxLicense.Text.Trim
            Case DM.InsTypePB33.IdCommercial
                rwPhys!REFLICENSE = TxLicense.Text.Trim
            Case Else
                rwPhys!LICENSE = TxLicense.Text.Trim
        End Select

        ' The row's own ID is passed so that saving an unchanged code is not reported as a
        ' duplicate.
        If DM.Phys.ValueIsNotUnique("CODE", Trim(TxCode.Text), CInt(rwPhys!ID)) Then
            Me.Cursor = Cursors.Default
            MsgBox("Code " + Trim(TxCode.Text) + "  already exist, please enter another", CStl(MsgBoxStyle.Exclamation), "Save New Physician")
            TxCode.Focus()
            Exit Sub
        End If

        ' The returned ID replaces CurID, so a new record's identifiers and GetPhysID use the
        ' saved ID.
        CurID = DM.Phys.SaveRowById(rwPhys, CurID)
        SavePhysIds()

        Me.DialogResult = DialogResult.OK
        Me.Cursor = Cursors.Default

        Close()
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Close()
    End Sub

  Private Sub TxZip_ValueChanged(ByRef data As bsLookUpControl.bsLookUpResultData) Handles TxZip.ValueChanged
    Dim rw As DataRow
    ' Unknown zip codes leave the city and state as they were.
    rw = DM.ZipCodes.GetRowById2(data.Value)
    If rw Is Nothing Then
      Exit Sub
    End If

    TxCity.Text = CStr(rw!CITY).Trim
    CmStates.Text = CStr(rw!STATE).Trim
  End Sub

  ''' <summary>
  ''' Returns True in every case, so the save goes on to the checks inside BtSave_Click.
  ''' </summary>
  Function ValidateData() As Boolean

    Return True

  End Function

  Function GetPhysID() As Integer
    ' After a successful save this is the ID of the saved physician row.
    Return CurID
  End Function

    Private Sub LoadPhysIds()
        dvPhysIDs = DM.GetData("select * from PHYSIDS where IDPHYS=" + CurID.ToString)
        ' _IDPHIDTYPE merges the two keys into one: the insurer ID when IDINSUR is positive,
        ' otherwise IDTYPE. For example, IDINSUR 0 with IDTYPE 5 gives 5, and IDINSUR 42 gives 42.
        dvPhysIDs.Table.Columns.Add("_IDPHIDTYPE", GetType(Integer))
        Dim rw As DataRow
        For Each rw In dvPhysIDs.Table.Rows
            If CInt(rw!IDINSUR) > 0 Then
                rw("_IDPHIDTYPE") = rw!IDINSUR
            Else
                rw("_IDPHIDTYPE") = rw!IDTYPE
            End If
        Next
    End Sub

    Private Sub SavePhysIds()
        ' Saving replaces everything: all of the physician's rows are deleted, then each row in
        ' dvPhysIDs is inserted again.
        DM.Execute("delete from PHYSIDS where IDPHYS=" + CurID.ToString)
        If dvPhysIDs.Table.Rows.Count < 1 Then Exit Sub
        Dim idphids, idtype, id As Integer
        Dim code31 As String
        Dim code33 As String
        Dim code24k As String
        Dim codeERef As String
        Dim row As DataRow

        For Each row In dvPhysIDs.Table.Rows
            ' Each reinserted row gets a fresh ID from PK.GetNewId rather than keeping its old
            ' one.
            id = PK.GetNewId
            idphids = CInt(row("_IDPHIDTYPE"))
            ' A zero key is not reinserted. Keys under 20 are split back out as types and larger
            ' ones as insurer IDs, so 5 becomes IDTYPE 5 with IDINSUR 0, and 42 becomes IDINSUR 42
            ' with IDTYPE 0.
            If idphids <> 0 Then
                If idphids < 20 Then
                    idtype = idphids
                    idphids = 0
                Else
                    idtype = 0
                End If
                ' Single quotes are doubled so that the code text stays inside the SQL string
                ' literals built below.
                code31 = CStr(row("CODE31")).Replace("'", "''")
                code33 = CStr(row("CODE33")).Replace("'", "''")
                code24k = CStr(row("CODE24K")).Replace("'", "''")
                codeERef = CStr(row("CODEEREF")).Replace("'", "''")

                DM.Execute("insert into PHYSIDS (ID,IDPHYS,IDINSUR,IDTYPE,CODE31,CODE33,CODE24K,CODEEREF)" + _
                    " values (" + id.ToString + "," + CurID.ToString + _
                    "," + idphids.ToString + "," + idtype.ToString + _
                    ",'" + code31 + "','" + code33 + "','" + code24k + "','" + codeERef + "')")
            End If
        Next
    End Sub 'SavePhysIds

End Class
