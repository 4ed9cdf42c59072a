''' <summary>
''' Edits one provider record and its list of identifier rows, each keyed by either an ID type or an
''' insurer. An id of 0 means a new provider. Loading reads the provider row and its PHYSIDS rows,
''' then copies those rows into a separate table that is bound to the grid, so grid adds and deletes
''' touch only that copy. Saving runs ValidateData, then SaveData, which copies the grid rows back
''' and fills the provider row. SaveData then stores the row to get its final id and rewrites every
''' PHYSIDS row for that id, so SavePhysIds must run after SaveRowById.
''' </summary>
Public Class FrProviderEdit

    Inherits bsFormRf

    ''' <summary>
    ''' Provider row from DM.Phys.GetRowAddById; the form fields are read from it on load and
    ''' written back into it on save.
    ''' </summary>
    Private rwPhys As DataRow
    ''' <summary>
    ''' Provider id: 0 for a new provider until SaveData replaces it with the id returned by
    ''' SaveRowById, which SavePhysIds then uses.
    ''' </summary>
    Private CurID As Integer

    ''' <summary>
    ''' C_NEW when constructed with id 0, otherwise C_EDIT; it picks the caption, the first focused
    ''' field and the refresh done after saving.
    ''' </summary>
    Private Mode As Integer
    Private sOldUPINValue As String = ""

    ''' <summary>
    ''' PHYSIDS rows as read for CurID, with the derived _IDPHIDTYPE and ISINSUR columns; SaveIds
    ''' refills it from the grid copy before SavePhysIds writes it out.
    ''' </summary>
    Private dvPhysIDs As DataView
    ''' <summary>
    ''' Set only by GridInit, so RePos resizes grid columns only once the grid is bound.
    ''' </summary>
    Private IsGridFilled As Boolean

    ''' <summary>
    ''' Editable copy of dvPhysIDs that is bound to Grid1; BtAdd and BtDelete change only this copy
    ''' until the user saves.
    ''' </summary>
    Private dvData As DataView
    Private lClickInFirstColumn As Boolean
    Private CmType As MyCmbPhysIDType

    ''' <summary>
    ''' Type combo for the grid's first column; it shares the form's working view and grid so that
    ''' it can check the other rows being edited.
    ''' </summary>
    Protected Class MyCmbPhysIDType
        Inherits spCmbPhysIDType

        Private dvData As DataView
        Private Grid1Loc As DataGrid

        Sub New(ByRef dv As DataView, ByRef gr As bsDataGrid)
            dvData = dv
            Grid1Loc = gr
        End Sub

        Protected Overrides Function Valid(ByVal index As Integer, ByRef id As Integer) As Integer
            Dim i As Integer

            Dim iTp As Integer

            ' Runs the base check first; an id the base rejects is returned as invalid without
            ' scanning the rows.
            If MyBase.Valid(index, id) <> C_ID_INVALID Then
                For i = 0 To dvData.Count - 1
                    ' Skips the row being edited, so keeping a row's own type is not reported as a
                    ' duplicate.
                    If i = Grid1Loc.CurrentRowIndex Then
                        Continue For
                    End If

                    iTp = CInt(dvData(i)("_IDPHIDTYPE"))
                    ' Two rows may not share a type: with type 5 in row 0, picking 5 in row 2
                    ' shows the warning and returns C_ID_INVALID.
                    If iTp = id Then

                        MessageBox.Show( _
                            GetTextById(id).Trim & " type is already present.", _
                            C_MED, MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning _
                        )
                        Return C_ID_INVALID

                    End If

                Next

                Return id
            Else
                Return C_ID_INVALID
            End If
        End Function

        Private Sub MyCmbPhysIDType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged
            ' Copies the ItemsCol5 value for the picked item into the current row's ISINSUR;
            ' SavePhysIds uses that flag to choose between the IDINSUR and IDTYPE columns.
            If SelectedIndex > -1 And Grid1Loc.CurrentRowIndex > -1 Then
                dvData.Item(Grid1Loc.CurrentRowIndex).Row.Item("ISINSUR") = CInt(ItemsCol5(SelectedIndex))
            End If
        End Sub

    End Class

    Public Sub New()
        MyBase.New()
        _New()
    End Sub

    Public Sub New(ByVal lcCurId As Integer)
        MyBase.New()

        CurID = lcCurId

        ' An id of 0 selects new-provider mode; any other value edits that provider.
        If lcCurId = 0 Then
            Mode = C_NEW
        Else
            Mode = C_EDIT
        End If

        _New()
    End Sub

    Private Sub _New()

        InitializeComponent()
        ' FormNew must run after InitializeComponent, because it configures controls that
        ' InitializeComponent creates.
        FormNew()

    End Sub

    Private Sub FormNew()
        Me.Cursor = Cursors.WaitCursor

        TxLastName.IsCapitalizeFirstLetter = True
        TxFirstName.IsCapitalizeFirstLetter = True
        TxMiddleName.IsCapitalizeFirstLetter = True
        TxAddress1.IsCapitalizeAllWords = True
        TxAddress2.IsCapitalizeAllWords = True
        TxName33.IsCapitalizeAllWords = True
        CmServTp.ReloadData()
        CmStates.ReloadData()
        CmFacility.ReloadData()
        CmEnity.Items.Add("Person")
        CmEnity.Items.Add("Non-Person")
        CmEnity.DropDownStyle = ComboBoxStyle.DropDownList

        Select Case Mode
            Case C_NEW
                Text = "Edit New Provider Data"
            Case Else
                Text = "Edit Provider Data"
        End Select

        ' The grid is bound only when loading succeeds; SetControls and RePos run in both cases.
        If LoadData() Then
            GridInit()
        End If

        SetControls()

        RePos()

        ' The cursor set to wait here is set back to default in FormShown.
        Main.WaitDelete()
    End Sub

    Private Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Cursor = Cursors.Default

        Select Case Mode
            Case C_NEW
                ' A new provider starts on the code field; an existing one starts on the last
                ' name.
                TxCode.Focus()
            Case Else
                TxLastName.Focus()
        End Select
    End Sub

    Private Sub SetControls()
        If Not SI.IsNPI2 Then
            LbBillNPI.Visible = False
            TxBillNPI.Visible = False
        End If

        ' The NAME33 field is editable only for a Non-Person entity (index 1); for a Person it is
        ' disabled and cleared, so SaveData stores an empty NAME33.
        If CmEnity.SelectedIndex = 1 Then
            TxName33.Enabled = True
        Else
            TxName33.Enabled = False
            TxName33.Text = ""
        End If

        ' Without the ENSETUP access right, saving and every edit field, plus the ID add and
        ' delete buttons, are disabled.
        If Not SC.GetRight("ENSETUP").CanAccess Then
            BtSave.Enabled = False
            TxLastName.Enabled = False
            TxFirstName.Enabled = False
            TxMiddleName.Enabled = False
            TxCode.Enabled = False
            TxTaxID.Enabled = False
            TxLicense.Enabled = False
            TxCity.Enabled = False
            TxAddress1.Enabled = False
            TxAddress2.Enabled = False
            CmStates.Enabled = False
            TxZip.Enabled = False
            TxPhone.Enabled = False
            TxFax.Enabled = False
            TxCell.Enabled = False
            RbEIN.Enabled = False
            RbSSN.Enabled = False
            TxTitle.Enabled = False
            TxRate.Enabled = False
            TxUPIN.Enabled = False
            CmServTp.Enabled = False
            CmFacility.Enabled = False
            TxProvNPI.Enabled = False
            TxName33.Enabled = False
            TxBillNPI.Enabled = False
            BtAdd.Enabled = False
            BtDelete.Enabled = False
            TxSiteId.Enabled = False
            TxPercent.Enabled = False
        End If

        ' Runs after the rights check, so TxRate's final state depends only on LC.EnbAnesMinutes.
        If LC.EnbAnesMinutes Then
            TxRate.Enabled = True
        Else
            TxRate.Enabled = False
        End If
    End Sub

    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Close()
    End Sub

    Private Sub BtSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSave.Click
        ' Validation runs before saving; if SaveData returns False (a duplicate code), the form
        ' stays open.
        If Not ValidateData() Then Exit Sub

        If Not SaveData() Then Exit Sub

        Close()
    End Sub

    Private Sub TxZip_ValueChanged(ByRef data As bsLookUpControl.bsLookUpResultData) Handles TxZip.ValueChanged
        Dim rwZip As DataRow

        ' An unknown zip leaves city and state as they are; a known one overwrites both with the
        ' stored values.
        rwZip = DM.ZipCodes.GetRowById2(data.Value)
        If rwZip Is Nothing Then
            Exit Sub
        End If

        TxCity.Text = CStr(rwZip.Item("CITY")).Trim
        CmStates.Text = CStr(rwZip.Item("STATE")).Trim

    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Escape closes the form, and the key still goes to the base handler.
        If keyData = Keys.Escape Then
            Me.Close()
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

#Region "Entities"

    Private Sub CmEnity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmEnity.SelectedIndexChanged
        ' Guarded by IsLoaded, because LoadData sets the entity index before the form is ready and
        ' sets IsLoaded last.
        If IsLoaded Then SetControls()
    End Sub

#End Region

#Region "Phys Ids"

    Private Sub BtDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtDelete.Click
        ' Deletes only from the grid copy; the rows stored in the database change only when
        ' SavePhysIds rewrites them on save.
        If Grid1.CurrentRowIndex >= 0 Then dvData.Item(Grid1.CurrentRowIndex).Row.Delete()
        Grid1.Refresh()
        Grid1.Focus()
    End Sub

    Private Sub BtAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        Dim rw As DataRow = dvData.Table.NewRow

        ' New rows start with type 0 and empty codes; SavePhysIds skips a row whose type is still
        ' 0.
        rw.Item("_IDPHIDTYPE") = 0
        rw.Item("CODE24K") = ""
        rw.Item("CODE31") = ""
        rw.Item("CODE33ANPI") = ""
        rw.Item("CODEEREF") = ""
        rw.Item("CODE33") = ""
        rw.Item("ISINSUR") = 0
        dvData.Table.Rows.Add(rw)

        Grid1.Refresh()
        ' Moves the grid to the new last row so its type can be picked at once.
        Grid1.CurrentRowIndex = dvData.Count - 1
        Grid1.Focus()
        Grid1.Controls.Item(2).Select()
    End Sub

#End Region

    Private Function LoadData() As Boolean
        rwPhys = DM.Phys.GetRowAddById(CurID)
        ' Runs before the null check, so dvPhysIDs is loaded even when no provider row comes back.
        LoadPhysIds()

        If rwPhys Is Nothing Then
            Return False
        End If

        FillTxText(TxLastName, CStr(rwPhys.Item("LASTNAME")))
        FillTxText(TxFirstName, CStr(rwPhys.Item("FIRSTNAME")))
        FillTxText(TxMiddleName, CStr(rwPhys.Item("MIDDLENAME")))
        FillTxText(TxTitle, CStr(rwPhys.Item("TITLE")))
        FillTxText(TxCode, CStr(rwPhys.Item("CODE")))
        FillTxText(TxTaxID, CStr(rwPhys.Item("TAXID")))
        FillTxText(TxTaxonomy, CStr(rwPhys.Item("TAXONOMY")))
        FillTxText(TxLicense, CStr(rwPhys.Item("LICENSE")))
        If Not (TypeOf rwPhys.Item("IDFACILITY") Is DBNull) Then CmFacility.Value = CInt(rwPhys.Item("IDFACILITY"))
        FillTxText(TxUPIN, CStr(rwPhys.Item("PROVUPIN")))
        FillTxText(TxName33, CStr(rwPhys.Item("NAME33")))
        TxRate.Value = CDec(rwPhys.Item("RATE"))
        TxPercent.Value = CDec(rwPhys.Item("PERCENT"))
        FillTxText(TxCity, CStr(rwPhys.Item("CITY")))
        FillTxText(TxAddress1, CStr(rwPhys.Item("ADDRESS1")))
        FillTxText(TxAddress2, CStr(rwPhys.Item("ADDRESS2")))
        TxZip.Text = CStr(rwPhys.Item("ZIP"))
        TxZip.TextExt = CStr(rwPhys.Item("ZIPEXT"))
        TxPhone.Value = CStr(rwPhys.Item("PHONE"))
        TxFax.Value = CStr(rwPhys.Item("FAX"))
        TxCell.Value = CStr(rwPhys.Item("CELL"))
        CmStates.Value = CInt(rwPhys.Item("IDSTATE"))
        CmServTp.Value = CInt(rwPhys.Item("IDSERVTP"))
        FillTxText(TxSiteId, CStr(rwPhys.Item("SITEID")))
        ' Keeps the site id as loaded; ValidateData warns only when it was blank and is now
        ' filled.
        PrevTxSiteId = CStr(rwPhys.Item("SITEID")).Trim
        If CBool(rwPhys.Item("TAXISSSN")) Then
            RbEIN.Checked = False
            RbSSN.Checked = True
        Else
            RbEIN.Checked = True
            RbSSN.Checked = False
        End If
        sOldUPINValue = TxUPIN.Text.Trim
        FillTxText(TxProvNPI, CStr(rwPhys.Item("PROVNPI")))
        FillTxText(TxBillNPI, CStr(rwPhys.Item("BILLNPI")))
        ' A stored entity of 0 or C_ID_PERSON shows as Person; any other value shows as
        ' Non-Person.
        If CInt(rwPhys.Item("IDENITY")) = 0 Or CInt(rwPhys.Item("IDENITY")) = C_ID_PERSON Then
            CmEnity.SelectedIndex = 0
        Else
            CmEnity.SelectedIndex = 1
        End If

        ' Builds the editable grid copy; the grid is bound only when this returns a view.
        dvData = LoadIds(dvPhysIDs)

        If dvData Is Nothing Then
            Return False
        End If

        ' Set last, so that control events raised while the fields are filled do not run
        ' SetControls.
        IsLoaded = True
        Return True
    End Function

#Region "Grid"

    Protected Sub GridInit()

        Grid1.TableStyles.Item(0).MappingName = dvData.Table.TableName
        Grid1.TableStyles.Item(0).AllowSorting = False

        ' The combo column gets the same view and grid, so its duplicate check sees the rows being
        ' edited.
        CmType = New MyCmbPhysIDType(dvData, Grid1)
        CmType.AllowAddItem = True
        CmType.ReloadData()

        Grid1.AddComboColumn(CmType, "_IDPHIDTYPE", "Type", 100, 240, False)
        Grid1.AddTextColumn("CODE24K", "24J/Electronic", 60, 480, False, 16)
        Grid1.AddTextColumn("CODE31", "31", 60, 480, False, 16)
        Grid1.AddTextColumn("CODEEREF", "33B", 50, 480, False, 16)
        Grid1.AddTextColumn("CODE33", "NPI (Personal - 24J)", 80, 480, False, 16)
        Grid1.AddTextColumn("CODE33ANPI", "NPI (Group - 33A)", 70, 480, False, 16)

        Grid1.DataSource = dvData
        Grid1.ReadOnly = False
        ' Grid-driven adds and deletes are turned off; rows change only through BtAdd and
        ' BtDelete.
        dvData.AllowNew = False
        dvData.AllowDelete = False
        Grid1.SelectRow(0)

        IsGridFilled = True
    End Sub

#End Region

#Region "DataView"

    ''' <summary>
    ''' Clones the schema and copies only the seven edited columns, so columns such as ID, IDPHYS,
    ''' IDINSUR and IDTYPE stay empty in the copy.
    ''' </summary>
    Private Function LoadIds(ByRef dvParentData As DataView) As DataView
        Dim tbData As DataTable
        Dim rw, rwNewRow As DataRow

        ' Rows are added to the clone without AcceptChanges, so they stay in the Added state and
        ' Row.Delete removes them from the table outright.
        tbData = dvParentData.Table.Clone

        For Each rw In dvParentData.Table.Rows
            rwNewRow = tbData.NewRow
            rwNewRow("CODE31") = rw("CODE31")
            rwNewRow("CODE33") = rw("CODE33")
            rwNewRow("CODE24K") = rw("CODE24K")
            rwNewRow("CODEEREF") = rw("CODEEREF")
            rwNewRow("_IDPHIDTYPE") = rw("_IDPHIDTYPE")
            rwNewRow("ISINSUR") = rw("ISINSUR")
            rwNewRow("CODE33ANPI") = rw("CODE33ANPI")
            tbData.Rows.Add(rwNewRow)

            rw = Nothing
            rwNewRow = Nothing
        Next

        Return New DataView(tbData)

    End Function

    Private Sub SaveIds()
        Dim rw, rwNewRow As DataRow

        ' Replaces the loaded rows with the current grid rows, so a row deleted in the grid is
        ' absent from what SavePhysIds writes.
        dvPhysIDs.Table.Rows.Clear()

        For Each rw In dvData.Table.Rows
            rwNewRow = dvPhysIDs.Table.NewRow
            rwNewRow("CODE31") = rw("CODE31")
            rwNewRow("CODE33") = rw("CODE33")
            rwNewRow("CODE24K") = rw("CODE24K")
            rwNewRow("CODEEREF") = rw("CODEEREF")
            rwNewRow("_IDPHIDTYPE") = rw("_IDPHIDTYPE")
            rwNewRow("ISINSUR") = rw("ISINSUR")
            rwNewRow("CODE33ANPI") = rw("CODE33ANPI")
            dvPhysIDs.Table.Rows.Add(rwNewRow)

            rw = Nothing
            rwNewRow = Nothing
        Next
    End Sub

#End Region

    Private PrevTxSiteId As String
    Private Function SaveData() As Boolean

        ' Grid rows are copied back before anything else, and SavePhysIds writes them only after
        ' the provider row is stored.
        SaveIds()

        rwPhys.Item("LASTNAME") = TxLastName.Text.Trim
        rwPhys.Item("FIRSTNAME") = TxFirstName.Text.Trim
        rwPhys.Item("MIDDLENAME") = TxMiddleName.Text.Trim
        rwPhys.Item("TITLE") = TxTitle.Text.Trim
        rwPhys.Item("CODE") = TxCode.Text.Trim
        rwPhys.Item("TAXID") = TxTaxID.Text.Trim
        rwPhys.Item("LICENSE") = TxLicense.Text.Trim
        rwPhys.Item("PROVUPIN") = TxUPIN.Text.Trim
        rwPhys.Item("PROVIDER") = True
        rwPhys.Item("IDFACILITY") = CmFacility.Value
        rwPhys.Item("CITY") = TxCity.Text.Trim
        rwPhys.Item("ADDRESS1") = TxAddress1.Text.Trim
        rwPhys.Item("ADDRESS2") = TxAddress2.Text.Trim
        rwPhys.Item("IDSTATE") = CmStates.Value
        rwPhys.Item("IDSERVTP") = CmServTp.Value
        rwPhys.Item("ZIP") = TxZip.Text.Trim
        rwPhys.Item("ZIPEXT") = TxZip.TextExt
        rwPhys.Item("PHONE") = TxPhone.Value
        rwPhys.Item("FAX") = TxFax.Text
        rwPhys.Item("CELL") = TxCell.Text
        rwPhys.Item("RATE") = TxRate.Value
        rwPhys.Item("PERCENT") = TxPercent.Value
        If RbSSN.Checked Then
            rwPhys.Item("TAXISSSN") = True
        Else
            rwPhys.Item("TAXISSSN") = False
        End If
        rwPhys.Item("PROVNPI") = TxProvNPI.Text.Trim
        rwPhys.Item("BILLNPI") = TxBillNPI.Text.Trim
        rwPhys.Item("NAME33") = TxName33.Text.Trim
        rwPhys.Item("TAXONOMY") = TxTaxonomy.Text.Trim
        If CmEnity.SelectedIndex = 0 Then
            rwPhys.Item("IDENITY") = C_ID_PERSON
        Else
            rwPhys.Item("IDENITY") = C_ID_NONPERSON
        End If
        rwPhys.Item("SITEID") = TxSiteId.Text.Trim

        ' The uniqueness check excludes the provider's own ID, so an edit that keeps the same code
        ' passes. Because it runs after the fields are copied into rwPhys, a rejected save leaves
        ' those values in the row.
        If DM.Phys.ValueIsNotUnique("CODE", Trim(TxCode.Text), CInt(rwPhys.Item("ID"))) Then
            MsgBox("Code " & Trim(TxCode.Text) & "  already exist, please enter another", CStl(MsgBoxStyle.Exclamation), "Save New Provider")
            Return False
        End If


        ' SaveRowById returns the stored provider's id; a new provider gets its real id here,
        ' before the PHYSIDS rows are written.
        CurID = DM.Phys.SaveRowById(rwPhys, CurID)

        SavePhysIds()

        If Mode = C_NEW Then
            ' A new provider is linked to the current user, and both the provider and user lists
            ' are refreshed.
            DM.AddUserProv(IdUser, CurID)
            RF.RefreshData(RF.C_Providers + RF.C_Users, 1)
        Else
            RF.RefreshData(RF.C_Providers, 0)
        End If

        RF.RefreshData(RF.C_Providers, 1)

        Return True
    End Function

    Private Function ValidateData() As Boolean
        Dim sRet As String = ""

        ' Each empty required field is added to one message; for example, empty last name and city
        ' give "Last Name, City".
        If TxLastName.Text.Trim.Length = 0 Then AddErrorField(sRet, "Last Name")
        If TxFirstName.Text.Trim.Length = 0 Then AddErrorField(sRet, "First Name")
        If TxAddress1.Text.Trim.Length = 0 Then AddErrorField(sRet, "Address")
        If TxZip.Text.Trim.Length = 0 Then AddErrorField(sRet, "Zip Code")
        If TxCity.Text.Trim.Length = 0 Then AddErrorField(sRet, "City")
        If CmStates.Value = 0 Then AddErrorField(sRet, "State")

        If sRet.Length > 0 Then
            MessageBox.Show("You left following fields empty: " & sRet & "." & vbCr & " Please fill them in before saving provider data.", _
                            C_MED, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' This warning does not block saving; the method still returns True.
        If PrevTxSiteId.Trim = "" And Not TxSiteId.Text.Trim = "" Then
            MessageBox.Show("The provider‘Site ID #’goes in loop 2010BB, make sure your clearinghouse requires this segment," & vbCr & _
                "otherwise your electronic file may get rejected.", C_MED, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        Return True
    End Function

    Private Sub AddErrorField(ByRef sMessage As String, ByRef sAdd As String)
        ' The first name goes in as given; later names are prefixed with ", " and trimmed.
        If sMessage.Length = 0 Then
            sMessage = sAdd
        Else
            sMessage &= ", " & sAdd.Trim
        End If
    End Sub

#Region "PhysIDs"
    'This will load PhysIDs for currently selected physician
    Private Sub LoadPhysIds()

        ' The grid type column holds either an insurer id or a type id. A row with IDINSUR above 0
        ' gets _IDPHIDTYPE from IDINSUR and ISINSUR 1; otherwise _IDPHIDTYPE comes from IDTYPE and
        ' ISINSUR is 0.
        dvPhysIDs = DM.GetData("select * from PHYSIDS where IDPHYS=" & CurID.ToString)
        dvPhysIDs.Table.Columns.Add("_IDPHIDTYPE", GetType(Integer))
        dvPhysIDs.Table.Columns.Add("ISINSUR", GetType(Integer))
        Dim rw As DataRow

        For Each rw In dvPhysIDs.Table.Rows
            If CInt(rw("IDINSUR")) > 0 Then
                rw("_IDPHIDTYPE") = rw("IDINSUR")
                rw("ISINSUR") = 1
            Else
                rw("_IDPHIDTYPE") = rw("IDTYPE")
                rw("ISINSUR") = 0
            End If
        Next
    End Sub

    'This will save phys Ids to DB
    'Old data will be deleted and instead data existing data from current Phys will be entered
    Private Sub SavePhysIds()
        ' All old rows for the provider are deleted first, so an empty list leaves the provider
        ' with no ids at all.
        DM.Execute("delete from PHYSIDS where IDPHYS=" & CurID.ToString)

        If dvPhysIDs.Table.Rows.Count < 1 Then
            Exit Sub
        End If

        Dim rw As DataRow
        Dim iId As Integer
        Dim sCode31, sCode33, sCode24K, sCodeEref, sCode33aNPI As String
        Dim iIdType, iIdInsur As Integer
        For Each rw In dvPhysIDs.Table.Rows
            iId = PK.GetNewId
            iIdType = CInt(rw("_IDPHIDTYPE"))
            ' The variable names are swapped, but the insert lists IDINSUR before IDTYPE, so the
            ' values land in the right columns. For example, type 7 with ISINSUR 1 stores IDINSUR
            ' 7 and IDTYPE 0, while ISINSUR 0 stores IDINSUR 0 and IDTYPE 7. This reverses the
            ' mapping in LoadPhysIds.
            If iIdType <> 0 Then
                If CInt(rw("ISINSUR")) = 1 Then
                    iIdInsur = 0
                Else
                    iIdInsur = iIdType
                    iIdType = 0
                End If

                ' Single quotes are doubled because the codes are placed inside quoted SQL string
                ' literals.
                sCode31 = CStr(rw("CODE31")).Replace("'", "''")
                sCode33 = CStr(rw("CODE33")).Replace("'", "''")
                sCode24K = CStr(rw("CODE24K")).Replace("'", "''")
                sCodeEref = CStr(rw("CODEEREF")).Replace("'", "''")
                sCode33aNPI = CStr(rw("CODE33ANPI")).Replace("'", "''")

                DM.Execute("insert into PHYSIDS (ID,IDPHYS,IDINSUR,IDTYPE,CODE31,CODE33,CODE24K,CODEEREF, CODE33ANPI) values (" & _
                           iId.ToString & "," & CurID.ToString & "," & iIdType.ToString & "," & iIdInsur.ToString & ",'" & _
                           sCode31 & "','" & sCode33 & "','" & sCode24K & "','" & sCodeEref & "','" & sCode33aNPI & "')")
            End If
        Next

    End Sub
#End Region

    Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RePos()
    End Sub

    Public Overrides Sub RePos()
        SuspendLayout()
        Dim iTop As Integer
        Dim iLeft As Integer
        ' Both buttons sit 3 pixels above the bottom edge: Cancel is 5 pixels from the right, and
        ' Save is left of Cancel with a 5-pixel gap.
        iTop = ClientSize.Height - BtCancel.Height - 3
        iLeft = 5

        BtSave.Left = ClientSize.Width - BtCancel.Width - BtSave.Width - 10
        BtSave.Top = iTop

        BtCancel.Left = ClientSize.Width - BtCancel.Width - 5
        BtCancel.Top = iTop

        If IsGridFilled Then
            Grid1.ResizeColumns()
        End If
        ResumeLayout(False)
    End Sub

    Private Sub FormHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' Runs when the window handle is destroyed, which includes closing through Cancel, Escape
        ' or a successful save.
        RF.Close(Me)
    End Sub

End Class
