' Runs the tab-level actions of the patient edit form: opening a closed claim in one of two claim
' editors, adding, editing and deleting insurance rows under Primary/Secondary/Tertiary activation
' rules, opening attached documents, loading closed-claim rows and balance figures, and picking a
' free PAN. The insurance routines change the in-memory tbInsurance table but read each row's type
' and active flag from GrInsurance columns 1 and 5. AddInsurance stores the editor result in the
' form-level dr field, and EditInsurance and DeleteInsurance read dr right after calling it. Edits
' raise IsDataChanged, IsDataChanged2 and IsInsTableChanged, and OnClosing checks IsDataChanged
' before letting the form close.
Imports ZENTEVEL.Controls
Imports ZENTEVEL.ExtSys
Partial Public Class FrPatientEdit
	Inherits bsFormRf

#Region "-- Claim --"										'-----------------------------------------------------------------------------------
	''' <summary>
	''' Opens the selected closed claim, using grid column 0 as the claim id and column 10 as the
	''' UB04 flag to choose the editor. The editor runs modally through Main.RF.Run. IsDataChanged2
	''' is raised afterwards whether or not anything was saved. Nothing happens when no row is
	''' selected or the id is not positive.
	''' </summary>
	Private Sub EditClosedClaim()							' Edit closed claim
		Dim idcl As Integer
		Dim ISub04 As Boolean

		' Patient defaults are saved before the claim editor opens, so that editor works from
		' current values.
		SavePatientDefauls()

		If GrClosedClaims.CurrentRowIndex >= 0 Then
			idcl = GrClosedClaims.Item(GrClosedClaims.CurrentRowIndex, 0)
			ISub04 = GrClosedClaims.Item(GrClosedClaims.CurrentRowIndex, 10)

			If idcl > 0 Then
				Main.WaitShow()

				If ISub04 Then
					Dim frUB04Claim As New FrClaimUB04Edit(idcl)
					Main.RF.Run(frUB04Claim)
					frUB04Claim = Nothing
				Else
					Dim frClaim As New FrClaimEdit(idcl)
					Main.RF.Run(frClaim)
					frClaim = Nothing
				End If

				IsDataChanged2 = True
			End If
		End If

	End Sub

#End Region												'-----------------------------------------------------------------------------------

#Region "-- Patient - Insurance --"						'-----------------------------------------------------------------------------------

	''' <summary>
	''' Edits the current insurance row in a modal editor, then enforces the activation rules on the
	''' result. An OK or Retry result marks the data changed. An Independent row or a row left
	''' inactive only refreshes columns. A row made active forces any other active row of the same
	''' type to be deactivated, or the edit is backed out.
	''' </summary>
	Private Sub EditInsurance()
		Dim SSN As String
		Dim drIns As DialogResult, FrInsEd As FrPatientInsuranceEdit
		Dim InsType, InsTypeO As String
		Dim IdRecOld As Integer
		Dim c, I, IdInsur As Integer
		Dim IdInsCode As Integer

		Dim ROWx As DataRow = Nothing, ROW As DataRow = Nothing
		Dim cnt As Integer = GrInsurance.RowCount

		Dim IsChngActive As Boolean

		If cnt = 0 Then Exit Sub '----------------------------------------------

		SSN = ""
		IsChngActive = False

		Dim hs As New Hashtable

		' The grid's current row supplies the id, and the loop looks for that id in column 0 of
		' tbInsurance. IdRecOld keeps IDINSUR as it was before editing, so a changed insurer can
		' be detected afterwards.
		IdInsur = GrInsurance.Item(GrInsurance.CurrentRowIndex, 0)
		For I = 0 To cnt - 1
			If tbInsurance.Rows(I)(0) = IdInsur Then ROW = tbInsurance.Rows(I) : IdRecOld = ROW("IDINSUR") : Exit For
		Next

		' Builds the SSN without dashes, so "123-45-6789" becomes "123456789".
		For c = 0 To Me.TxSSN.Text.Trim.Length - 1
			If Me.TxSSN.Text.Chars(c) = "-" Then Continue For
			SSN = SSN & Me.TxSSN.Text.Chars(c)
		Next

		' Patient address fields are passed to the insurance editor in a Hashtable under the keys
		' address, city, state and zip.
		hs.Add("address", Me.TxAddress1.Text)
		hs.Add("city", Me.TxCity.Text)
		hs.Add("state", Me.CmState.Value)
		hs.Add("zip", Me.TxZipCode.Text)

		FrInsEd = New FrPatientInsuranceEdit(Main.C_EDIT, SSN, ROW, hs)
		drIns = FrInsEd.ShowDialog(Me)
		FrInsEd.Dispose()

		hs = Nothing

		' Retry is treated like OK, so both results apply the edit and run the checks below.
		If drIns = DialogResult.OK Or drIns = System.Windows.Forms.DialogResult.Retry Then
			IsInsTableChanged = True

			Dim WasDataChanged As Boolean = IsDataChanged
			IsDataChanged = True : IsDataChanged2 = True : IsChngActive = True

			InsType = ROW("_LABEL").ToString.Trim

			' проверяем можно страховую компанию если она используется 
			'   в случае если мы хотим её поменять то вернем прежний код ID100415
			If IdRecOld <> ROW("IDINSUR") Then
				If CheckInsuranceUse(IdRecOld) = True Then
					MsgBox("You can't change " & CStr(ROW("_INSURANCE")).Trim & " Insurance?" & vbCrLf & vbCrLf & _
						"The Insurance is in use", CStl(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation), "Edit Patient Insurance")
					ROW("IDINSUR") = IdRecOld
					IsDataChanged = WasDataChanged
					Exit Sub
				End If
			End If
			If ROW("_ACTIVE").ToString.Trim.Equals("NO") And (Not InsType.Equals("Independent") Or Not InsType.Equals("Tertiary")) Then '-------------------
				Dim nActiveSecondary, nActiveTertiary, nActivePrimary As Integer
				Dim insuTypeOutside, sActive As String
				'проверяем  чтобы страхование должно быть одним активным 
				For I = 0 To cnt - 1
					insuTypeOutside = GrInsurance.Item(I, 1).ToString.Trim
					sActive = GrInsurance.Item(I, 5).ToString.Trim

					If insuTypeOutside.Equals("Secondary") And sActive.Equals("YES") Then
						nActiveSecondary += 1
					ElseIf insuTypeOutside.Equals("Tertiary") And sActive.Equals("YES") Then
						nActiveTertiary += 1
					ElseIf insuTypeOutside.Equals("Primary") And sActive.Equals("YES") Then
						nActivePrimary += 1
					End If
				Next I

				' проверка делется чтобы тертириальное страхование могло быть активным (YES) только если есть  - серуарное 
				If nActiveTertiary > 0 And InsType.Equals("Secondary") And nActiveSecondary < 1 Then
					MsgBox("You Must create an active " & InsType & " Insurance", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Main.C_MED)
					ROW("_ACTIVE") = "YES"
					Me.AddInsurance(True, InsType)
					If dr <> DialogResult.Cancel Then
						ROW("_ACTIVE") = "NO"
					Else

					End If

					' проверка делется чтобы серуарное страхование могло быть активным (YES) только если есть  - первичное
				ElseIf nActiveSecondary > 0 And InsType.Equals("Primary") And nActivePrimary < 1 Then
					MsgBox("You Must create an active " & InsType & " Insurance", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Main.C_MED)
					ROW("_ACTIVE") = "YES"
					Me.AddInsurance(True, InsType)
					If dr <> DialogResult.Cancel Then
						ROW("_ACTIVE") = "NO"
					Else

					End If
				End If

			ElseIf ROW("_ACTIVE").ToString.Trim.Equals("YES") Then
				Dim AcActive As String '------------------------------------------------
				Dim r As Integer

				' Looks for another active row of the same type, where another row means a
				' different id in column 0. On Yes it becomes NO and its columns are refreshed. On
				' No the edited row becomes NO and the method returns before the summary
				' recalculation.
				For I = 0 To cnt - 1
					IdInsCode = GrInsurance.Item(I, 0)
					InsTypeO = GrInsurance.Item(I, 1).ToString.Trim
					AcActive = GrInsurance.Item(I, 5).ToString.Trim

					If InsTypeO.Equals(InsType) And AcActive.Equals("YES") And IdInsCode <> IdInsur Then

						For r = 0 To cnt - 1
							If tbInsurance.Rows(r)(0) = IdInsCode Then ROWx = tbInsurance.Rows(r) : Exit For
						Next

						r = MsgBox("Only one " & InsTypeO & " Insurance is allowed to be active." & vbCrLf & _
						"If you click Yes, the " & InsTypeO & " Insurance (" & ROWx("_INSURANCE").ToString.Trim & _
						") will be deactivated." & vbCrLf & "do you want to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Main.C_MED)
						If r = Main.C_MB_YES Then
							ROWx("_ACTIVE") = "NO"
							If InsTypeO.Equals("Primary") Then
								UpdateVisibleInsuranceColumns(ROWx, True)
							Else
								UpdateVisibleInsuranceColumns(ROWx, False)
							End If
						Else
							ROW("_ACTIVE") = "NO"
							Exit Sub
						End If
					End If
				Next

			End If
		Else

		End If

		' Column visibility depends on whether the row is labelled Primary. The summary is
		' recalculated only after an accepted edit and only if its tab is already loaded.
		If ROW("_LABEL").Equals("Primary") Then UpdateVisibleInsuranceColumns(ROW, True) Else UpdateVisibleInsuranceColumns(ROW, False)
		If IsChngActive Then If IsLoadedTabSummary Then CalcSummary()

	End Sub

	''' <summary>
	''' Creates a new insurance row through the editor and adds it to tbInsurance only if every
	''' check passes, so an early exit leaves the NewRow row detached. With ActiveAfterInActive set,
	''' the editor is opened preset to InsType as a replacement, cancelling simply returns, and the
	''' ordering checks are skipped. The dialog result is kept in the form-level dr field for
	''' callers.
	''' </summary>
	Private Sub AddInsurance(ByVal ActiveAfterInActive As Boolean, ByVal InsType As String)
		Dim AcActive As Boolean = False
		Dim FrInsEd As FrPatientInsuranceEdit, I As Integer
		Dim SSN As String = ""
		Dim hs As New Hashtable
		Dim cnt As Integer = GrInsurance.RowCount
		Dim ROW As DataRow

		Dim sb, p As Integer
		Dim c As Integer

		For c = 0 To Me.TxSSN.Text.Trim.Length - 1
			If Me.TxSSN.Text.Chars(c) = "-" Then Continue For
			SSN = SSN & Me.TxSSN.Text.Chars(c)
		Next

		ROW = tbInsurance.NewRow()

		hs.Add("address", Me.TxAddress1.Text)
		hs.Add("city", Me.TxCity.Text)
		hs.Add("state", Me.CmState.Value)
		hs.Add("zip", Me.TxZipCode.Text)

		If ActiveAfterInActive Then
			FrInsEd = New FrPatientInsuranceEdit(Main.C_NEW, SSN, ROW, InsType, hs)
		Else
			FrInsEd = New FrPatientInsuranceEdit(Main.C_NEW, SSN, ROW, hs)
		End If


		dr = FrInsEd.ShowDialog(Me)
		FrInsEd.Dispose()
		hs = Nothing

		' A cancelled replacement returns here. EditInsurance and DeleteInsurance then see Cancel
		' in dr and leave the old row in place.
		If ActiveAfterInActive And dr = DialogResult.Cancel Then Exit Sub

		If dr = DialogResult.OK Or dr = System.Windows.Forms.DialogResult.Retry Then
			IsInsTableChanged = True

			IsDataChanged = True : IsDataChanged2 = True : AcActive = True
			If Not ActiveAfterInActive Then
				' A first insurance must be Primary. Otherwise, while counting active Secondary
				' and Primary rows, the loop rejects a label that already has an active row of the
				' same type.
				If cnt = 0 And Not ROW("_LABEL").ToString.Trim.Equals("Primary") Then
					MsgBox("Adding " & ROW("_LABEL").ToString.Trim & " insurance failed." & vbCrLf & vbCrLf & "Please fill primary insurance First", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Main.C_MED)
					Exit Sub
				Else
					For I = 0 To cnt - 1
						' считаем количество серурных страховок 
						If GrInsurance.Item(I, 1).ToString.Trim.Equals("Secondary") And _
						   GrInsurance.Item(I, 5).ToString.Trim.Equals("YES") Then
							sb = sb + 1

							' считаем количество первичных страховок 
						ElseIf GrInsurance.Item(I, 1).ToString.Trim.Equals("Primary") And _
						   GrInsurance.Item(I, 5).ToString.Trim.Equals("YES") Then
							p = p + 1
						End If

						If GrInsurance.Item(I, 1).ToString.Trim.Equals(ROW("_LABEL").ToString.Trim) And _
						GrInsurance.Item(I, 5).ToString.Trim.Equals("YES") Then
							MsgBox("You can't add " & ROW("_LABEL").ToString.Trim & " insurance" & vbCrLf & vbCrLf & " because you have set active " & ROW("_LABEL").ToString.Trim & " insurance", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Main.C_MED)
							Exit Sub
						End If
					Next
					' Tertiary needs at least one active Secondary, and Secondary needs at least
					' one active Primary. For example, adding a Secondary when the grid has no
					' active Primary gives p = 0, so the row is refused.
					If ROW("_LABEL").ToString.Trim.Equals("Tertiary") AndAlso sb = 0 Then ' вставляется третичная страховка - сделаны проверки
						MsgBox("Adding tertiary insurance failed." & vbCrLf & vbCrLf & "Please fill secondary insurance First", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Main.C_MED)
						Exit Sub
					ElseIf ROW("_LABEL").ToString.Trim.Equals("Secondary") AndAlso p = 0 Then ' вставляется вторичная страхова сделаны проверки
						MsgBox("Adding secondary insurance failed." & vbCrLf & vbCrLf & "Please fill primary insurance First", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Main.C_MED)
						Exit Sub
					End If
				End If
			End If
			' Main.PK.GetNewId assigns the new row its id. INSCODE is then chosen from the label,
			' and any label other than Primary, Secondary or Tertiary gets Main.INDEPENDENT.
			ROW("ID") = Main.PK.GetNewId

			Dim ddLabel As String
			ddLabel = CStr(ROW("_LABEL")).Trim
			If ddLabel = "Primary" Then
				ROW("INSCODE") = Main.PRIMARY
			ElseIf ddLabel = "Secondary" Then
				ROW("INSCODE") = Main.SECONDARY
			ElseIf ddLabel = "Tertiary" Then
				ROW("INSCODE") = Main.TERTIARY
			Else
				ROW("INSCODE") = Main.INDEPENDENT ' независимая страховка
			End If

			tbInsurance.Rows.Add(ROW)
			If ROW("_LABEL").ToString.Trim.Equals("Primary") Then UpdateVisibleInsuranceColumns(ROW, True) Else UpdateVisibleInsuranceColumns(ROW, False)
		Else

		End If

		' AcActive is true only when the dialog returned OK or Retry, even if a later check
		' refused the row.
		If AcActive Then If IsLoadedTabSummary Then CalcSummary()

	End Sub

	''' <summary>
	''' Deletes the current insurance row after confirmation, unless claims already use its insurer.
	''' Inactive, Independent and Tertiary rows need only a confirmation. An active Primary or
	''' Secondary that has active rows ranked below it needs a replacement first.
	''' </summary>
	Private Sub DeleteInsurance()

		Dim I As Integer

		Dim ROW As DataRow = Nothing
		Dim SType As String
		Dim IdInsur As Integer
		Dim cntt As Integer = GrInsurance.RowCount
		Dim ActiveSec As Integer
		Dim ActiveTert As Integer


		If cntt = 0 Then Exit Sub

		IdInsur = GrInsurance.Item(GrInsurance.CurrentRowIndex, 0)
		' This loop does not stop early, so if the id appeared twice the last matching row would
		' be deleted.
		For I = 0 To cntt - 1
			If tbInsurance.Rows(I)(0) = IdInsur Then ROW = tbInsurance.Rows(I)
		Next

		If CheckInsuranceUse(CType(ROW("IDINSUR"), Integer)) = True Then
			MsgBox("You can't delete " & CStr(ROW("_INSURANCE")).Trim & " Insurance?" & vbCrLf & vbCrLf & _
				"The Insurance is in use", CStl(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation), "Delete Patient Insurance")
		Else
			SType = ROW("_LABEL").ToString.Trim

			' проверяем если удаляется неактиное страхование то можно это сделать полюбому
			If ROW("_ACTIVE").ToString.Trim.Equals("NO") Then
				I = MsgBox("Delete " & SType & " Insurance?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), "Delete Patient Insurance")
				If I = Main.C_MB_YES Then
					' This removal and the later plain removals raise IsInsTableChanged
					' themselves. In the replacement branches the flag is raised inside
					' AddInsurance when it returns OK or Retry.
					IsInsTableChanged = True ' 2.2 update
					tbInsurance.Rows.Remove(ROW)
				End If
				' проверяем удаляется активное страхование .
				' если удаляется третичное страхование или вторичное то его можно удалять 
			ElseIf Not SType.Equals("Independent") And Not SType.Equals("Tertiary") Then ' страхование не зависимоесть в таблице и нн третичное
				' проверяем сколько есть страхований
				For I = 0 To cntt - 1

					' считаем количество активных вторичных страхований и  активных третичных страхований
					If GrInsurance.Item(I, 1).ToString.Trim.Equals("Secondary") And GrInsurance.Item(I, 5).ToString.Trim.Equals("YES") Then
						ActiveSec = ActiveSec + 1
					ElseIf GrInsurance.Item(I, 1).ToString.Trim.Equals("Tertiary") And GrInsurance.Item(I, 5).ToString.Trim.Equals("YES") Then
						ActiveTert = ActiveTert + 1
					End If
				Next
				' An active Tertiary blocks removing an active Primary or Secondary until a
				' replacement of the same type is added through AddInsurance. The old row is
				' removed only if the shared dr field then holds OK or Retry.
				If ActiveTert > 0 And (SType.Equals("Primary") Or SType.Equals("Secondary")) Then
					I = MsgBox("Delete " & SType & " Insurance?" & vbCrLf & vbCrLf & "You Must create new " & SType & " Insurance", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), "Delete Patient Insurance")
					If I = Main.C_MB_YES Then
						AddInsurance(True, SType)
						If dr = DialogResult.OK Or dr = System.Windows.Forms.DialogResult.Retry Then
							tbInsurance.Rows.Remove(ROW)
						Else

						End If
						' удаляем если страхование первичное или вторичное
					End If
				ElseIf ActiveSec > 0 And SType.Equals("Primary") Then
					I = MsgBox("Delete " & SType & " Insurance?" & vbCrLf & vbCrLf & "You Must create new " & SType & " Insurance", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), "Delete Patient Insurance")
					If I = Main.C_MB_YES Then
						AddInsurance(True, SType)
						If dr = DialogResult.OK Or dr = System.Windows.Forms.DialogResult.Retry Then
							tbInsurance.Rows.Remove(ROW)
						Else

						End If
						' удаляем если страхование первичное или вторичное
					End If
				ElseIf ActiveTert = 0 And SType.Equals("Secondary") Then
					I = MsgBox("Delete " & SType & " Insurance?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), "Delete Patient Insurance")
					If I = Main.C_MB_YES Then
						IsInsTableChanged = True ' 2.2
						tbInsurance.Rows.Remove(ROW)
					End If
				ElseIf ActiveSec = 0 Then
					I = MsgBox("Delete " & SType & " Insurance?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), "Delete Patient Insurance")
					If I = Main.C_MB_YES Then
						IsInsTableChanged = True ' 2.2
						tbInsurance.Rows.Remove(ROW)
					End If
				End If
			Else
				I = MsgBox("Delete " & SType & " Insurance?", CStl(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), "Delete Patient Insurance")
				If I = Main.C_MB_YES Then
					IsInsTableChanged = True ' 2.2
					tbInsurance.Rows.Remove(ROW)
				End If
			End If
		End If
	End Sub

#End Region													'----------------------------------------------------------

#Region "-- Patien - Doc Tab --"							'---------------------------------------------------------
	''' <summary>
	''' Opens every selected document in dvDocs. The path comes from GrDocs column 4 at the same
	''' index, which assumes the grid and the view list rows in the same order. Paths ending in
	''' ".DOC" go to Main.WM.RunWordEditFile. Other paths are started through the shell's file
	''' association, and a missing file only shows a message.
	''' </summary>
	Private Sub EditDoc()								' Edit patient document
		If Main.DM.IsSomeSelected(dvDocs) Then
			For I As Integer = 0 To dvDocs.Count - 1
				If CType(dvDocs(I)("_SELECT"), Boolean) Then
					Dim sf As String = CType(GrDocs.Item(I, 4), String).Trim
					If Not Main.FileExist(sf) Then
						MsgBox("File not found: " & sf, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Open document")
					Else
						If Main.Right(sf, 4) = ".DOC" Then
							Me.Cursor = Cursors.WaitCursor
							Main.WM.RunWordEditFile(sf)
						Else
							Dim pr As Process = Process.Start(sf)
						End If
					End If
				End If
			Next
		Else
			MsgBox("Please select a ducument", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Open document")
			Exit Sub
		End If
		Me.Cursor = Cursors.Default
	End Sub

#End Region											'---------------------------------------------------------------------------

#Region "-- Load Claims --"								'---------------------------------------------------------------------------

	''' <summary>
	''' Fills tbCC with one row per transaction of the patient's claims that are paid or have a zero
	''' balance. Rows are grouped by claim: only the first row of a claim shows its total, and the
	''' first and last rows are flagged for display.
	''' </summary>
	Private Function LoadClosedClaims(ByRef tbCC As DataTable) As Boolean ' Claims
		Dim DV As DataView
		Dim ROWS As DataRow, ROW As DataRow
		Dim IdC As Integer

		Dim it As IEnumerator
		' The query orders by hospital date, DOS and transaction id. The first/last marking below
		' relies on each claim's transactions coming back next to each other.
		DV = DM.GetData("select TRANSACT.IDCLAIMS, " & _
			"CLAIMS.TOTALCHARG, CLAIMS.ISUB04, " & _
			"TRANSACT.UNITSDAYS, DIAGNOS.CODE as DIAG, PROCCODE.CODE as PROC, TRANSACT.SERVFROM, TRANSACT.SERVTO " & _
			"from TRANSACT join CLAIMS on TRANSACT.IDCLAIMS=CLAIMS.ID left join DIAGNOS on " & _
			"TRANSACT.IDDIAGNOS=DIAGNOS.ID left join PROCCODE on TRANSACT.IDPROCCODE=PROCCODE.ID " & _
			"where CLAIMS.IDPATIENT = " & Me.IdPatient.ToString & " and (CLAIMS.PAID or CLAIMS.BALANCE = 0) " & _
			"order by CLAIMS.HOSPFROM, CLAIMS.DOS, TRANSACT.ID")

		it = DV.Table.Rows.GetEnumerator
		While it.MoveNext
			ROWS = CType(it.Current, DataRow)
			ROW = tbCC.NewRow()
			ROW("ID") = ROWS("IDCLAIMS")
			ROW("IDCLAIMS") = ROWS("IDCLAIMS")

			' IdC starts at 0, so the first row always opens a group. For example, claim 5 with
			' three transactions followed by claim 9 with one gives: 5a first with total, 5b, 5c
			' marked last when 9 arrives, then 9a first, marked last after the loop.
			If IdC <> CType(ROWS("IDCLAIMS"), Integer) Then
				IdC = CType(ROWS("IDCLAIMS"), Integer)
				ROW("_TOTAL") = CType(ROWS("TOTALCHARG"), Decimal).ToString("###,##0.00")
				ROW("_ISFIRSTROW") = True
				If tbCC.Rows.Count > 0 Then tbCC.Rows.Item(tbCC.Rows.Count - 1)("_ISLASTROW") = True
			Else
				ROW("_ISFIRSTROW") = False
				ROW("_TOTAL") = ""
			End If
			ROW("_ISLASTROW") = False
			' A null diagnosis or procedure from the left joins is shown as an empty string.
			If TypeOf (ROWS("DIAG")) Is DBNull Then ROW("_DIAG") = "" Else ROW("_DIAG") = ROWS("DIAG")
			If TypeOf (ROWS("PROC")) Is DBNull Then ROW("_PROC") = "" Else ROW("_PROC") = ROWS("PROC")

			' Service dates equal to EMPTYDATE are shown blank, and any other date is formatted
			' MM/dd/yyyy.
			If CType(ROWS("SERVFROM"), Date) = EMPTYDATE Then
				ROW("_DATEFROM") = ""
			Else
				ROW("_DATEFROM") = CType(ROWS("SERVFROM"), Date).ToString("MM/dd/yyyy")
			End If
			If CType(ROWS("SERVTO"), Date) = EMPTYDATE Then
				ROW("_DATETO") = ""
			Else
				ROW("_DATETO") = CType(ROWS("SERVTO"), Date).ToString("MM/dd/yyyy")
			End If

			ROW("_UNITS") = CType(ROWS("UNITSDAYS"), Decimal).ToString("###,##0")
			ROW("ISUB04") = CType(ROWS("ISUB04"), Boolean)

			tbCC.Rows.Add(ROW) : ROWS = Nothing : ROW = Nothing
		End While
		If tbCC.Rows.Count > 0 Then tbCC.Rows.Item(tbCC.Rows.Count - 1)("_ISLASTROW") = True

		ROWS = Nothing : ROW = Nothing : DV = Nothing
	End Function
#End Region												'---------------------------------------------------------------------------

#Region "-- RePos --"									'---------------------------------------------------------------------------
	''' <summary>
	''' Places the bottom button row 3 px above the client area's lower edge. For example, with a
	''' width of 800 and two buttons 75 wide, Cancel's left edge is at 720 and Save's at 640, which
	''' leaves a 5 px gap. Grid columns are resized only once the form is loaded.
	''' </summary>
	Public Overrides Sub RePos()
		Me.SuspendLayout()
		Dim T As Integer = ClientSize.Height - BtCancel.Height - 3
		Dim L As Integer
		L = 5
		Me.BtSaveAdd.Top = T
		Me.BtRptSuperBill.Top = T
		Me.BtSave.Left = ClientSize.Width - BtCancel.Width - BtSave.Width - 10
		Me.BtSave.Top = T
		Me.BtCancel.Left = ClientSize.Width - BtCancel.Width - 5
		Me.BtCancel.Top = T

		If IsLoaded Then GrInsurance.ResizeColumns()
		If IsLoaded Then Me.GrDocs.ResizeColumns()
		Me.ResumeLayout(False)
	End Sub
#End Region												'---------------------------------------------------------------------------

	Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
		' Asks for confirmation only when warnings are enabled and data changed. Answering No
		' cancels the close.
		If WarnOnDataChanged And IsDataChanged Then
			If MessageBox.Show("Data was changed. Are you sure you want to cancel changes?", Main.C_MED, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then e.Cancel = True : Exit Sub
		End If
	End Sub

#Region "-- Calculetes --"								'---------------------------------------------------------------------------
	''' <summary>
	''' Finds a PAN that is not yet used. It is built from a prefix made from the names with quotes
	''' removed, upper-cased, plus a counter: I = 7 gives suffix "07" and I = 100 gives "100". Each
	''' candidate is checked with a count query on PATIENT1, and the first free one fills TxPan. If
	''' all 101 are taken, TxPan is left unchanged, and an empty name skips the search.
	''' </summary>
	Private Sub CalcNewPAN()
		Me.Cursor = Cursors.WaitCursor
		If TxLastName.Text.Trim = "" Or TxFirstName.Text.Trim = "" Then
			Me.Cursor = Cursors.Default : Exit Sub
		End If
		Dim pan, pref, lname, fname As String
		Dim I As Integer
		lname = TxLastName.Text.Trim.Replace("'", "").Replace("""", "") : fname = TxFirstName.Text.Trim.Replace("'", "").Replace("""", "") : pref = (Main.Left(lname, 3) & Main.Left(fname, 2)).ToUpper
		For I = 0 To 100
			pan = pref & I.ToString("D2")
			If DM.GetDataCount("select count(ID) from PATIENT1 where PAN=""" & pan & """") = 0 Then
				Me.TxPan.Text = pan : Me.Cursor = Cursors.Default : Exit Sub
			End If
		Next
		Me.Cursor = Cursors.Default
	End Sub

	''' <summary>
	''' Copies the totals from the last item of the patient summary into the summary tab fields,
	''' bracketed by the wait indicator.
	''' </summary>
	Private Sub CalcSummary()
		Dim PatSm As arPatsSummary

		Main.WaitShow()
		PatSm = DM.GetPatientSummary(Me.IdPatient, CoPay)
		Me.TxBilledPatient.Value = PatSm.ItemLast.Summary.BilledPatient
		Me.TxBilledTotal.Value = PatSm.ItemLast.Summary.Charge
		Me.TxAmountPri.Value = PatSm.ItemLast.Summary.DuePrimary
		Me.TxAmountSec.Value = PatSm.ItemLast.Summary.DueSecondary
		Me.TxAmountPat.Value = PatSm.ItemLast.Summary.DuePatient
		Me.TxAmountCoPay.Value = PatSm.ItemLast.Summary.DueCredit
		Me.TxVisitsNumber.Value = PatSm.ItemLast.Summary.Visits
		Me.TxVisitsFirst.Value = PatSm.ItemLast.Summary.FirstVisit
		Me.TxVisitsLast.Value = PatSm.ItemLast.Summary.LastVisit
		Me.TxFloatingCoPay.Value = PatSm.ItemLast.Summary.FloatingCredit
		Me.TxNumberCancellation.Value = PatSm.ItemLast.Summary.CanceledCodes

		' здесь все забиваем данными из summary 
		Main.WaitDelete()
	End Sub
#End Region												'---------------------------------------------------------------------------

	Private Sub LoadPatientDefaults()

		' The defaults are stored in the PatDef field and then spread over the Defaults controls.
		' Box19 and the CLIA id are trimmed before being shown.
		PatDef = DM.GetPatientDefData(Me.IdPatient)

		Me.CmCondition.Value = PatDef.IdCondRel
		Me.CmDiag1.Value = PatDef.IdDiagnos1
		Me.CmDiag2.Value = PatDef.IdDiagnos2
		Me.CmDiag3.Value = PatDef.IdDiagnos3
		Me.CmDiag4.Value = PatDef.IdDiagnos4
		Me.CmDiag5.Value = PatDef.IdDiagnos5
		Me.CmDiag6.Value = PatDef.IdDiagnos6
		Me.CmStates.Value = PatDef.IdState
		Me.TxLastseen.Value = PatDef.LastSeen
		Me.TxCurIllness.Value = PatDef.CurIllness
		Me.CmPriorAut.Value = PatDef.IdPriorAut
		Me.TxBox19.Text = PatDef.Box19.Trim
		Me.TxBox19.MaxLength = 45
		Me.TxCliaId.Text = PatDef.CliaId.Trim
		Me.TxCliaId.MaxLength = 15
		Me.TxLocDate.Value = PatDef.LocDate
		Me.TxRecall.Value = PatDef.Recall
	End Sub

	''' <summary>
	''' Returns True when any claim of this patient references the given insurer id, which blocks
	''' changing or deleting that insurance.
	''' </summary>
	Private Function CheckInsuranceUse(ByVal IdInsur As Integer) As Boolean
		Dim ROW As DataRow = DM.GetFirstRow("CLAIMS WHERE IDPATIENT=" & Me.IdPatient.ToString & " AND IDINSUR=" & IdInsur.ToString & " ORDER BY ID")
		If Not ROW Is Nothing Then Return True Else Return False
	End Function

	''' <summary>
	''' Computes the insurance balance over claims that are not paid and have a nonzero balance, and
	''' shows it with the patient portion and the open-claim count. For example, charges of 500,
	''' payments and adjustments of 200 and a patient portion of 50 give "$ 250.00".
	''' </summary>
	Private Function ShowPatientBalances() As Decimal	' розрахунок суми боргу	
		Dim amt As Decimal

		Dim tc, pa, bal, du As Decimal

		Dim DV As DataView
		tc = 0 : pa = 0 : bal = 0 : du = 0

		DV = DM.GetData("select ID as IDCLAIMS, TOTALCHARG from CLAIMS where IDPATIENT=" & Me.IdPatient.ToString & " and CLAIMS.BALANCE<>0 and !PAID ")
		Dim DVopClaim As DataView
		' This count uses the same PAID filter as the totals, so a paid claim is not counted as
		' open.
		DVopClaim = DM.GetData("select ID as IDCLAIMS from CLAIMS where IDPATIENT=" & Me.IdPatient.ToString & " and CLAIMS.BALANCE<>0 and !PAID ")
		Dim opclaim As Integer = DVopClaim.Table.Rows.Count

		Dim DVpaynadj As DataView
		' Sums PAYNADJ amounts of the listed PNBTYPE values for those same claims, grouped by
		' IDCLAIMS. The loop below then adds the grouped sums into one total.
		DVpaynadj = DM.GetData("select IDCLAIMS, sum(AMOUNT) as AMOUNT from PAYNADJ where IDCLAIMS in (select ID from CLAIMS where IDPATIENT=" & Me.IdPatient.ToString & " and CLAIMS.BALANCE<>0 and !PAID) and PNBTYPE in (1,3,4,5,6,7) group by 1")
		Dim row As DataRow

		Dim rit As IEnumerator

		rit = DV.Table.Rows.GetEnumerator
		While rit.MoveNext
			row = CType(rit.Current, DataRow)
			tc += CType(row("TOTALCHARG"), Decimal)
		End While

		rit = DVpaynadj.Table.Rows.GetEnumerator
		While rit.MoveNext
			row = CType(rit.Current, DataRow)
			pa += CType(row("AMOUNT"), Decimal)
		End While
		' The patient portion is subtracted from the charges too, so the insurance balance
		' excludes what the patient owes.
		du = DM.GetPatPortionPatient(Me.IdPatient)

		amt = tc - (pa + du)

		Me.LbInsuBalVal.Text = "$ " & amt.ToString("###,##0.00")
		Me.LbPatBalVal.Text = "$ " & du.ToString("###,##0.00")

		Me.LbOpenClaimsVal.Text = opclaim


	End Function

End Class
