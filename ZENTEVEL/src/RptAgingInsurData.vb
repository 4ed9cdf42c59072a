''' <summary>
''' Builds the aging report's row data for one provider. It can group patients under the insurer
''' that their open balance is attributed to, or give a flat list of patients. Both paths read
''' claims with a nonzero balance, pass each claim to the parent's GetDays, and add the five
''' returned amounts into per-patient records. GetPatientsPays also adds them into the parent's Sum
''' fields.
''' </summary>
Public Class RptAgingInsurData
	Private MyParent As RptAging
	Sub New(ByVal oParent As RptAging)
		MyParent = oParent
	End Sub
	''' <summary>
	''' Each patient with an open balance is filed under the insurer given by GetInfo's Ownes: the
	''' secondary, tertiary or independent insurer when Ownes names it, otherwise the primary. The
	''' patient's four bucket amounts and Ownes code are copied onto the entry added to that
	''' insurer's list; the total is not copied.
	''' </summary>
	Public Function GetInsurPats(ByVal IdProvider As Integer) As arInsurs
		Dim MyResult As New arInsurs
		Dim sPats As arPatients = Main.DM.GetProviderPatients(IdProvider)
		Dim i, j As Integer
		Dim MyRec As arUniRecs.drUniRec
		Dim MyInsurRec As arInsurs.drInsur

		For i = 0 To sPats.Count - 1
			MyRec = GetInfo(IdProvider, sPats(i))
			If MyRec.IsNotPaidClaims Then
				Select Case MyRec.Ownes
					Case CN_SECONDARY_2 : MyInsurRec = MyResult.FindOrAdd(sPats(i).InsurSec.Id)
					Case CN_TERTIARY_6 : MyInsurRec = MyResult.FindOrAdd(sPats(i).InsurTer.Id)
					Case CN_INDEPENDENT_7 : MyInsurRec = MyResult.FindOrAdd(sPats(i).InsurInd.Id)
					Case Else : MyInsurRec = MyResult.FindOrAdd(sPats(i).InsurPri.Id)
				End Select
				' When FindOrAdd returns Nothing, this patient is left out of the result.
				If Not MyInsurRec Is Nothing Then
					' The patient list is created on the first patient filed under an insurer.
					If MyInsurRec.Patients Is Nothing Then MyInsurRec.Patients = New arPatients
					MyInsurRec.Patients.AddPatient(sPats(i).Id)
					MyInsurRec.Patients.ItemLast.Bal1Days = MyRec.Bal1Days
					MyInsurRec.Patients.ItemLast.Bal30Days = MyRec.Bal30Days
					MyInsurRec.Patients.ItemLast.Bal60Days = MyRec.Bal60Days
					MyInsurRec.Patients.ItemLast.Bal90Days = MyRec.Bal90Days
					If MyRec.Ownes = CN_SECONDARY_2 Then
						MyInsurRec.Patients.ItemLast.Ownes = CN_SECONDARY_2
					ElseIf MyRec.Ownes = CN_TERTIARY_6 Then
						MyInsurRec.Patients.ItemLast.Ownes = CN_TERTIARY_6
					ElseIf MyRec.Ownes = CN_INDEPENDENT_7 Then
						MyInsurRec.Patients.ItemLast.Ownes = CN_INDEPENDENT_7
					Else
						MyInsurRec.Patients.ItemLast.Ownes = CN_PRIMARY_1
					End If
				End If
			End If
		Next
		' Patient details are filled in and sorted per insurer only after all patients are placed.
		' The insurers themselves are then filled in and sorted.
		For j = 0 To MyResult.Count - 1
			MyResult(j).Patients.FillPatientsInfo()
			MyResult(j).Patients.Sort()
		Next
		MyResult.FillInsursInfo()
		MyResult.Sort()
		Return MyResult
	End Function
	''' <summary>
	''' Sums the aging buckets over all of the patient's claims with a nonzero balance.
	''' IsNotPaidClaims is False when there are no such claims.
	''' </summary>
	Private Function GetInfo(ByVal IdProvider As Integer, ByVal Pat As arPatients.drPatient) As arUniRecs.drUniRec
		Dim myResult As New arUniRecs.drUniRec
		myResult.Id = Pat.Id
		Dim sClaims As DataView = Main.DM.GetData("select CLAIMS.ID,CLAIMS.DOS,CLAIMS.BALANCE,CLAIMS.TOTALCHARG from CLAIMS where CLAIMS.IDPATIENT=" & Pat.Id.ToString & " and CLAIMS.BALANCE<>0")
		If sClaims Is Nothing OrElse sClaims.Count = 0 Then
			myResult.IsNotPaidClaims = False
			Return myResult
		End If
		Dim j, IdClaim As Integer
		Dim nBalance As Decimal
		Dim ClaimDOS As Date
		Dim MyAges As ArrayList
		Dim stat As PaynAdjStatus
		For j = 0 To sClaims.Count - 1
			' Ownes follows each claim's payment status in turn. The last claim whose status
			' matches, and whose patient has that insurer, decides the value; a claim with none of
			' these statuses keeps the earlier value.
			stat = Main.DM.GetPaynAdjStatus(CInt(sClaims.Item(j)("ID")))
			nBalance = CDec(sClaims.Item(j)("BALANCE"))
			ClaimDOS = CDate(sClaims.Item(j)("DOS"))
			IdClaim = CInt(sClaims.Item(j)("ID"))
			MyAges = MyParent.GetDays(IdClaim, ClaimDOS, nBalance, Pat.Id)
			myResult.TotBalance += CDec(MyAges(0))
			myResult.Bal1Days += CDec(MyAges(1))
			myResult.Bal30Days += CDec(MyAges(2))
			myResult.Bal60Days += CDec(MyAges(3))
			myResult.Bal90Days += CDec(MyAges(4))
			If stat.Is_PAYMENT_PRIMARY_11 Then
				' A missing insurer (Id 0) leaves Ownes unchanged instead of pointing at that
				' insurer.
				If Pat.InsurSec.Id <> 0 Then myResult.Ownes = CN_SECONDARY_2
			ElseIf stat.Is_PAYMENT_TERTIARY_15 Then
				If Pat.InsurTer.Id <> 0 Then myResult.Ownes = CN_TERTIARY_6
			ElseIf stat.Is_PAYMENT_INDEPENDENT_16 Then
				If Pat.InsurInd.Id <> 0 Then myResult.Ownes = CN_INDEPENDENT_7
			End If
		Next
		myResult.IsNotPaidClaims = True
		Return myResult
	End Function
	''' <summary>
	''' Returns one record per patient with patient-paid open claims under this rendering provider.
	''' Each record carries contact fields, primary-insurance fields and the summed aging buckets.
	''' </summary>
	Public Function GetPatientsPays(ByVal IdProvider As Integer) As arUniRecs
		Dim myResult As New arUniRecs
		Dim nBalance As Decimal
		Dim ClaimDOS As Date
		Dim MyAges As ArrayList = Nothing
		Dim sOwnes As DataView = Main.DM.GetData("select CLAIMS.ID,CLAIMS.IDPATIENT,CLAIMS.DOS,CLAIMS.BALANCE,CLAIMS.TOTALCHARG,PATIENT1.PAN,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.MIDDLENAME,PINS.IDNO AS PIIDNO,SINS.IDNO AS SIIDNO,PINS.GROUPNO AS PIGROUPNO,SINS.GROUPNO AS SIGROUPNO,PATIENT2.HOMEPHONE,PATIENT2.WORKPHONE" _
																		 & " from CLAIMS,PATIENT1 join PATIENT2 on PATIENT1.ID=PATIENT2.ID left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE" _
																		 & " left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" _
																		 & " order by PATIENT1.LASTNAME,FIRSTNAME,CLAIMS.IDPATIENT,DOS" _
																		 & " where CLAIMS.BALANCE<>0 and CLAIMS.ISPATPAID" _
																		 & " and PATIENT1.ID=CLAIMS.IDPATIENT " _
																		 & " and CLAIMS.IDRENDPROV=" & IdProvider.ToString)
		' An empty result returns before the parent's Sum fields are reset, so they keep the
		' values from any earlier call.
		If sOwnes Is Nothing OrElse sOwnes.Count = 0 Then Return myResult
		MyParent.SumTotBalance = 0
		MyParent.SumBal1Days = 0
		MyParent.SumBal30Days = 0
		MyParent.SumBal60Days = 0
		MyParent.SumBal90Days = 0
		Dim Pat, i, IdClaim, PrevPat As Integer
		Dim drValue As DataRowView
		PrevPat = -1
		For i = 0 To sOwnes.Count - 1
			drValue = sOwnes.Item(i)
			' The insurance columns come from left joins and are null for patients without an
			' active policy. Blanking them lets the CStr calls below succeed.
			If TypeOf drValue("PIIDNO") Is DBNull Then drValue("PIIDNO") = ""
			If TypeOf drValue("PIGROUPNO") Is DBNull Then drValue("PIGROUPNO") = ""

			If TypeOf drValue("SIIDNO") Is DBNull Then drValue("SIIDNO") = ""
			If TypeOf drValue("SIGROUPNO") Is DBNull Then drValue("SIGROUPNO") = ""

			IdClaim = CInt(drValue("ID"))
			ClaimDOS = CDate(drValue("DOS"))
			Pat = CInt(drValue("IDPATIENT"))
			nBalance = CDec(drValue("BALANCE"))

			' Grouping relies on the sort by name and then IDPATIENT keeping a patient's claims
			' next to each other. For example, rows for patients 7, 7 and 9 give two records, and
			' the first holds both of patient 7's claims.
			If Pat = PrevPat Then
				MyAges = MyParent.GetDays(IdClaim, ClaimDOS, nBalance, -1)
				myResult.ItemLast.TotBalance += CDec(MyAges(0))
				myResult.ItemLast.Bal1Days += CDec(MyAges(1))
				myResult.ItemLast.Bal30Days += CDec(MyAges(2))
				myResult.ItemLast.Bal60Days += CDec(MyAges(3))
				myResult.ItemLast.Bal90Days += CDec(MyAges(4))
			Else
				' On the first claim of a new patient, the identity fields come from this row and
				' the bucket amounts are assigned, not added.
				myResult.AddNew()
				myResult.ItemLast.PAN = CStr(drValue("PAN"))
				myResult.ItemLast.FullName = Main.DM.Patient.GetFullName(drValue)
				myResult.ItemLast.InsuranceID = CStr(drValue("PIIDNO"))
				myResult.ItemLast.Group = CStr(drValue("PIGROUPNO"))
				myResult.ItemLast.HomePhone = CStr(drValue("HOMEPHONE"))
				myResult.ItemLast.WorkPhone = CStr(drValue("WORKPHONE"))
				MyAges = MyParent.GetDays(IdClaim, ClaimDOS, nBalance, -1)
				myResult.ItemLast.TotBalance = CDec(MyAges(0))
				myResult.ItemLast.Bal1Days = CDec(MyAges(1))
				myResult.ItemLast.Bal30Days = CDec(MyAges(2))
				myResult.ItemLast.Bal60Days = CDec(MyAges(3))
				myResult.ItemLast.Bal90Days = CDec(MyAges(4))
			End If
			' Every claim also feeds the parent's grand totals, whichever branch ran.
			MyParent.SumTotBalance += CDec(MyAges(0))
			MyParent.SumBal1Days += CDec(MyAges(1))
			MyParent.SumBal30Days += CDec(MyAges(2))
			MyParent.SumBal60Days += CDec(MyAges(3))
			MyParent.SumBal90Days += CDec(MyAges(4))

			PrevPat = Pat
		Next
		sOwnes.Dispose()
		sOwnes = Nothing
		' MyAges is not Nothing here because at least one row was processed.
		MyAges.Clear()
		MyAges = Nothing

		Return myResult
	End Function

End Class
