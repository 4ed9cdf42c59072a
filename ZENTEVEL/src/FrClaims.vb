''' <summary>
''' Shows claims that have a nonzero balance and are not paid, either for every patient the user's
''' provider filter allows or for one patient, and lets the user open, add or delete them. The
''' constructors store the patient context and call FormNew, which runs LoadData (query plus derived
''' columns from UpdateFields), builds the grid columns in GridInit, applies rights and lays out the
''' form. Edit and add open FrClaimEdit or FrClaimUB04Edit, chosen by the hidden ISUB04 column or by
''' the type picked in SelectClaimType. Delete removes the claim and its dependent rows, then asks
''' RF to refresh claim views. ReLoadData and ClaimsChanged rebuild the view, keeping the sort and a
''' selection.
''' </summary>
Public Class FrClaims
	Inherits bsFormRf

	''' <summary>
	''' Bound to Grid1 and replaced by each LoadData call, so the grid must be unbound before
	''' reloading.
	''' </summary>
	Private dvClaims As DataView
	''' <summary>
	''' Used only when CanSelectPatient is False, to filter the query and to pass to the editors.
	''' </summary>
	Private IdPatient As Integer
	Private PatientFullName As String
	''' <summary>
	''' Stays True in the parameterless constructor, so that form lists claims of all patients.
	''' </summary>
	Private CanSelectPatient As Boolean = True
    ''' <summary>
    ''' Set by GridInit; RePos resizes columns only after the grid has its columns.
    ''' </summary>
    Private IsGridFilled As Boolean
    ''' <summary>
    ''' Read by RePos: a False flag hides and disables the matching button instead of placing it.
    ''' </summary>
    Private IsAddButton As Boolean = True
    Private IsDeleteButton As Boolean = True
    Private IsEditButton As Boolean = True
    Private nReservedSpaceOnTop As Integer = 0


	Public Sub New()
		MyBase.New()

		InitializeComponent()

		' Set only by the all-patients constructor; the per-patient constructor leaves the base
		' value.
		IsRunOneInstance = True
		FormNew()
	End Sub

	Public Sub New(ByVal nIdPatient As Integer, ByVal sPatientFullName As String, ByVal lCanSelectPatient As Boolean)
		MyBase.New()

		' Assigned before FormNew runs, because LoadData and the title read them.
		IdPatient = nIdPatient
		CanSelectPatient = lCanSelectPatient
		PatientFullName = sPatientFullName
		InitializeComponent()

		FormNew()
	End Sub


	Private Sub FormNew()

		Cursor = Cursors.WaitCursor
		Me.SuspendLayout()

		SetSize(710, 410, 710, 138)
		Left += GetRandPos()
		Top += GetRandPos()

		PcUgol.Image = IC.Ugol

		IsUseDataClaims = True

		' GridInit needs a loaded view; if the query fails the grid gets no columns and
		' IsGridFilled stays False.
		If LoadData() Then GridInit()

		If CanSelectPatient Then
			Me.Text = "Claims Data"
		Else
			Me.Text = "Claims Data for " + PatientFullName
		End If

		SetControls()
		RePos()
		WaitDelete()
		Me.ResumeLayout(False)

	End Sub


	Private Sub FormShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
		Cursor = Cursors.Default
		Grid1.Focus()
	End Sub

	Private Sub SetControls()
		' Without the edit right the Edit button is relabeled View, but it still opens the same
		' editor.
		If SC.GetRight("ENCLAIM").CanEdit Then
		Else
			BtEdit.Text = "&View"
		End If

		BtAdd.Enabled = SC.GetRight("ENCLAIM").CanEdit
		BtDelete.Enabled = SC.GetRight("ENCLAIM").CanDelete

        'Demo mode
        If LC.IsDemoMode AndAlso DM.Claims.GetRowsCount() > 19 Then
            BtAdd.Enabled = False
        End If
    End Sub


    Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
		Close()
	End Sub

	Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
		AddItem()
	End Sub

	Private Sub BtEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEdit.Click
		' A row index of -1 means nothing is selected, as with an empty grid.
		If Grid1.CurrentRowIndex = -1 Then Return
		EditItem()
	End Sub

	Private Sub BtDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtDelete.Click
		If Grid1.CurrentRowIndex = -1 Then Return
		Cursor = Cursors.WaitCursor
		DeleteItem()
		Cursor = Cursors.Default
	End Sub

	Private Sub Grid1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid1.DoubleClick
		If Grid1.CurrentRowIndex = -1 Then Return
		EditItem()
	End Sub

	Private Sub Grid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid1.KeyPress
		If Grid1.CurrentRowIndex = -1 Then Return
		' Enter on a selected row opens the editor, like a double click.
		If e.KeyChar = vbCr Then EditItem()
	End Sub

	Public Sub EditItem()

		Cursor = Cursors.WaitCursor

		Dim Id As Integer
		Dim IsSub04 As Boolean
		If CanSelectPatient Then
			' Indexes follow the column order in GridInit: 0 is the hidden ID and 9 the hidden
			' ISUB04 flag, so reordering columns there breaks this lookup.
			Id = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))
			IsSub04 = CBool(Grid1.Item(Grid1.CurrentRowIndex, 9))
			If Id > 0 Then
				If IsSub04 Then
					Dim d As New FrClaimUB04Edit(Id)
					RF.Run(d)
					d = Nothing
				Else
					Dim d As New FrClaimEdit(Id)
					RF.Run(d)
					d = Nothing
				End If
			End If
		Else
			' Per-patient mode needs a positive patient id; the cursor is reset before leaving.
			If (IdPatient < 1) Then Cursor = Cursors.Default : Exit Sub
			Id = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))
			IsSub04 = CBool(Grid1.Item(Grid1.CurrentRowIndex, 9))
			If Id > 0 Then
				If IsSub04 Then
					Dim d As New FrClaimUB04Edit(Id, IdPatient)
					RF.Run(d)
					d = Nothing
				Else
					Dim d As New FrClaimEdit(Id, IdPatient)
					RF.Run(d)
					d = Nothing
				End If
			End If
		End If
		Cursor = Cursors.Default
	End Sub

	Public Sub AddItem()
		Cursor = Cursors.WaitCursor

		' When the user cancels the type choice nothing opens; otherwise LsIsClaimUB04 picks the
		' editor.
		If Not SelectClaimType() Then Cursor = Cursors.Default : Exit Sub

		If CanSelectPatient Then

			If LsIsClaimUB04 Then
				' Id 0 is what AddItem passes for a new claim; the patient-bound variant also
				' receives IdPatient.
				Dim d As New FrClaimUB04Edit(0)
				d.TxPAN.IsIncludeRetire = False
				RF.Run(d)
				d = Nothing

			Else
				Dim d As New FrClaimEdit(0)
				d.TxPAN.IsIncludeRetire = False
				RF.Run(d)
				d = Nothing

			End If

		Else
			If IdPatient < 1 Then Cursor = Cursors.Default : Exit Sub

			If LsIsClaimUB04 Then
				Dim d As New FrClaimUB04Edit(0, IdPatient)
				d.TxPAN.IsIncludeRetire = False
				RF.Run(d)
				d = Nothing

			Else
				Dim d As New FrClaimEdit(0, IdPatient)
				d.TxPAN.IsIncludeRetire = False
				RF.Run(d)
				d = Nothing
			End If

		End If
		Cursor = Cursors.Default
	End Sub

	Public Sub DeleteItem()
		Dim ss As String = ItemsToOneString(Grid1.Item(Grid1.CurrentRowIndex, 1), Grid1.Item(Grid1.CurrentRowIndex, 3), Grid1.Item(Grid1.CurrentRowIndex, 2))
		Dim message As Integer
		Dim Id As Integer
		Id = CInt(Grid1.Item(Grid1.CurrentRowIndex, 0))
		If Id > 0 Then
			'claims in use
			If DM.IsIdInUse(Id, "PAYNADJ", "IDCLAIMS") Then
				message = CInt(MsgBox("There are Transactions related to this claim." + vbNewLine + "Are you sure you want to delete it?", CStl(273), "Delete Claims"))
			Else
				message = CInt(MsgBox("Are you sure you want to delete this claim?", CStl(289), "Delete Claims"))
			End If
			If message = C_MB_OK Then
				' After confirmation the claim row goes first, then its PAYNADJ, TRANSACT, PATDOCS
				' and NOTES rows by claim id; RefreshData then tells other claim views to reload.
				DM.Claims.DeleteRowById(Id)
				DM.Execute("delete from PAYNADJ where IDCLAIMS=" + Id.ToString)
				DM.Execute("delete from TRANSACT where IDCLAIMS=" + Id.ToString)
				DM.Execute("delete from PATDOCS where IDCLAIM=" + Id.ToString)
				'notes
				DM.Execute("delete from NOTES where IDCLAIM=" + Id.ToString)
				RF.RefreshData(RF.C_Claims, -1)
			End If
		End If
	End Sub

	Public Overrides Sub ReLoadData()
		Dim i, col As Integer
		Dim s As String
		' The current sort survives the reload; the loop below then selects the claim whose ID
		' equals Main.IdAddedClaim, and if none matches, col stays 0 and the first row is
		' selected.
		If dvClaims Is Nothing Then
			s = "_ORDER"
			col = 0
		Else
			s = dvClaims.Sort
		End If

		Grid1.DataSource = Nothing

		' On failure the grid is left unbound.
		If Not LoadData() Then Return

		dvClaims.Sort = s

		For i = 0 To dvClaims.Count - 1
			If CInt(dvClaims.Item(i).Item("ID")) = Main.IdAddedClaim Then
				col = i
				Exit For
			End If
		Next i

		Grid1.DataSource = dvClaims
		Grid1.SelectRow(col)
		Grid1.Refresh()

	End Sub

	''' <summary>
	''' The two queries differ only in the IDPATIENT condition. Grouping collapses the TRANSACT join
	''' to one row per claim, with min and max SERVFROM giving the first and last date of service.
	''' Two empty columns are then added and filled by UpdateFields, and the view is sorted by last
	''' name.
	''' </summary>
	Private Function LoadData() As Boolean
		If CanSelectPatient Then
			dvClaims = DM.GetData("select CLAIMS.ID, CLAIMS.ISUB04,CLAIMS.BALANCE , CLAIMS.IDPATIENT, PATIENT1.LASTNAME as _LASTNAME, PATIENT1.FIRSTNAME as _FIRSTNAME, PATIENT1.PAN as _PAN, str(val(PATIENT1.PAN),10,0) as PANNUM, PI.CODE as PICODE, PHYS.LASTNAME as PHYSLNAME, PHYS.FIRSTNAME as PHYSFNAME, PATIENT2.NOINSUR, min(TRANSACT.SERVFROM) as SERVFROM, max(TRANSACT.SERVFROM) as SERVFROM2 from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS left join INSUR PI on CLAIMS.IDINSUR = PI.ID left join PHYS on INT(PHYS.ID) = INT(CLAIMS.IDRENDPROV) order by _LASTNAME,_FIRSTNAME where CLAIMS.BALANCE <> 0 and PHYS.ID " + SC.GetUserFilterIn() + "and not CLAIMS.PAID group by 1,2,3,4,5,6,7,8,9,10,11,12")
		Else
			dvClaims = DM.GetData("select CLAIMS.ID, CLAIMS.ISUB04,CLAIMS.BALANCE , CLAIMS.IDPATIENT, PATIENT1.LASTNAME as _LASTNAME, PATIENT1.FIRSTNAME as _FIRSTNAME, PATIENT1.PAN as _PAN, str(val(PATIENT1.PAN),10,0) as PANNUM, PI.CODE as PICODE, PHYS.LASTNAME as PHYSLNAME, PHYS.FIRSTNAME as PHYSFNAME, PATIENT2.NOINSUR, min(TRANSACT.SERVFROM) as SERVFROM, max(TRANSACT.SERVFROM) as SERVFROM2 from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS left join INSUR PI on CLAIMS.IDINSUR = PI.ID left join PHYS on INT(PHYS.ID) = INT(CLAIMS.IDRENDPROV) order by _LASTNAME,_FIRSTNAME where CLAIMS.BALANCE <> 0 and PHYS.ID " + SC.GetUserFilterIn() +
			"and not CLAIMS.PAID and CLAIMS.IDPATIENT=" + IdPatient.ToString +
			" group by 1,2,3,4,5,6,7,8,9,10,11,12")
		End If
		If dvClaims Is Nothing Then Return False

		' This name must match the table style mapping set in GridInit.
		dvClaims.Table.TableName = "CLAIMS"
		dvClaims.Table.Columns.Add("_RENDPROV")
		dvClaims.Table.Columns.Add("_INSURANCE")

		UpdateFields()

		dvClaims.Sort = "[_LASTNAME]"

		Return True
	End Function

	Private Sub GridInit()
		Grid1.TableStyles(0).MappingName = dvClaims.Table.TableName

		' Width 0 hides the ID and ISUB04 columns while keeping them readable by index for
		' EditItem.
		Grid1.AddTextColumn("ID", "Id", 0)
		If SI.IsPAN2 Then
            Grid1.AddTextColumn("_PAN", "PAN", 65)
		Else
            Grid1.AddTextColumn("_PAN", "PAN", 65)
			' Column 1 is the PAN column; it is right-aligned only when SI.IsPAN2 is False.
			Grid1.TableStyles(0).GridColumnStyles(1).Alignment = HorizontalAlignment.Right
		End If
        Grid1.AddTextColumn("_LASTNAME", "Last Name", 65, 1000)
        Grid1.AddTextColumn("_FIRSTNAME", "First Name", 60, 1000)
        Grid1.AddTextColumn("SERVFROM", "DoS", 65)
        Grid1.AddTextColumn("SERVFROM2", "To DoS", 65)
        Grid1.AddTextColumn("BALANCE", "Balance", 56)
		' Column 6 is Balance.
		Grid1.TableStyles(0).GridColumnStyles(6).Alignment = HorizontalAlignment.Right

		Grid1.AddTextColumn("_RENDPROV", "Rendering Provider", 150)
		Grid1.AddTextColumn("_INSURANCE", "Insurance", 80)
		Grid1.AddTextColumn("ISUB04", "ISUB04", 0)

		Grid1.DataSource = dvClaims

		Grid1.SelectRow(0)

		IsGridFilled = True
	End Sub

	''' <summary>
	''' Example: a claim whose transactions all share one date gets SERVFROM2 set to EMPTYDATE2 so
	''' only one date shows; a claim with no transactions (null from the left join) gets both dates
	''' set to EMPTYDATE2. A missing insurance code shows as "Patient", and the provider reads
	''' "Last, First".
	''' </summary>
	Private Sub UpdateFields()
		Dim dr As DataRow
		For Each dr In dvClaims.Table.Rows
			If Not TypeOf dr("SERVFROM") Is System.DBNull Then
				If CStr(dr("SERVFROM")) = CStr(dr("SERVFROM2")) Then dr("SERVFROM2") = EMPTYDATE2
			Else
				dr("SERVFROM") = EMPTYDATE2
				dr("SERVFROM2") = EMPTYDATE2
			End If
			If TypeOf dr("PICODE") Is System.DBNull Then
				dr("_INSURANCE") = "Patient"
			Else
				dr("_INSURANCE") = dr("PICODE")
			End If
			dr("_RENDPROV") = CStr(dr("PHYSLNAME")).Trim + ", " + CStr(dr("PHYSFNAME")).Trim
		Next
	End Sub

	''' <summary>
	''' Unlike ReLoadData, this restores the previous row position rather than a claim id; if that
	''' index is now past the end, the first row is selected instead.
	''' </summary>
	Private Sub ClaimsChanged(ByVal type As bsDbfDataset.DataChangeType, ByVal rowid As Integer)
		Dim s As String
		Dim i As Integer
		If dvClaims Is Nothing Then
			s = "[_PAN]"
			i = -1
		Else
			s = dvClaims.Sort
			i = Grid1.CurrentRowIndex
		End If

		Grid1.DataSource = Nothing

		LoadData()

		dvClaims.Sort = s
		Grid1.DataSource = dvClaims
		If i > -1 And i < dvClaims.Table.Rows.Count Then
			Grid1.SelectRow(i)
		ElseIf dvClaims.Table.Rows.Count > 0 Then
			Grid1.SelectRow(0)
		End If
		Grid1.Refresh()
	End Sub

	'Call always while need repaint form
	Private Sub Form_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		RePos()
	End Sub

    ''' <summary>
    ''' Visible buttons are packed left to right from x=5 with 5-pixel gaps, e.g. an Edit button 75
    ''' wide puts Add at x=85; Close is right-aligned. The grid box fills the space above the
    ''' buttons with a 5-pixel margin.
    ''' </summary>
    Public Overrides Sub RePos()
        Dim sum As Integer
        Dim y As Integer

        Me.SuspendLayout()

        y = ClientSize.Height - BtClose.Height - 3
        sum = 5

        ' Keeps the corner picture pinned to the bottom-right corner.
        PcUgol.Top = ClientSize.Height - PcUgol.Height
        PcUgol.Left = ClientSize.Width - PcUgol.Width

        'buttons
        If IsEditButton Then
            BtEdit.Left = sum : BtEdit.Top = y
            sum = sum + BtEdit.Width + 5
        Else
            BtEdit.Visible = False
            BtEdit.Enabled = False
        End If

        If IsAddButton Then
            BtAdd.Left = sum : BtAdd.Top = y
            sum = sum + BtAdd.Width + 5
        Else
            BtAdd.Visible = False
            BtAdd.Enabled = False
        End If

        If IsDeleteButton Then
            BtDelete.Left = sum : BtDelete.Top = y
            sum = sum + BtDelete.Width + 5
        Else
            BtDelete.Visible = False
            BtDelete.Enabled = False
        End If

        BtClose.Left = ClientSize.Width - BtClose.Width - 5
        BtClose.Top = y

        BxGrid.Left = 5 : BxGrid.Top = 5
        BxGrid.Width = ClientSize.Width - 10 : BxGrid.Height = ClientSize.Height - BtClose.Height - 11

        Grid1.Left = 10 : Grid1.Top = 10
        Grid1.Width = BxGrid.Width - 10 : Grid1.Height = BxGrid.Height - 10
        If IsGridFilled Then Grid1.ResizeColumns()
        Me.ResumeLayout(False)
    End Sub

	''' <summary>
	''' Unbinds the grid and releases the form from RF when its window handle goes away.
	''' </summary>
	Private Sub Form_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        Grid1.DataSource = Nothing
		RF.Close(Me)
	End Sub

End Class
