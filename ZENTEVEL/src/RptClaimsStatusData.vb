''' <summary>
''' Builds the data behind a claims-status report: for each selected provider, patient group or
''' facility it loads matching claims and their payment history from the database and attaches them
''' to the report parameters object. LoadData picks the grouping from ReportSelectBy, resets the
''' group totals and calls one of three per-entity loaders, either for every entity or only for the
''' collection's last item. Each loader gives the entity a fresh claim list and, outside open-only
''' mode, adds copays as pseudo-claims. It then builds one entry per claim by totalling PAYNADJ rows
''' by type, adding TRANSACT units and the earliest service date, and resolving the billed insurer's
''' name and code through GetName and GetID. The three loaders differ only in how claims and copays
''' are tied to the entity, and all results land in the Params object given to the constructor.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> _
Public Class RptClaimsStatusData
   ''' <summary>
   ''' Report parameters shared with the caller. The loaders read the date range and flags from it
   ''' and write claim lists and ReportTitleDate back into it, so the caller sees the results
   ''' through this same object after LoadData.
   ''' </summary>
   Dim Params As RptClaimsStatus.RptParams
   Public Sub New(ByVal oParams As RptClaimsStatus.RptParams)
      Params = oParams
   End Sub
   ''' <summary>
   ''' Always returns True. SumFin and SumFinYTD start from a fresh drFin on each call. A PAYNADJ
   ''' row of unknown type is reported through Main.mse rather than ending the load.
   ''' </summary>
   Public Function LoadData() As Boolean
      If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
         Params.Providers.SumFin = New drFin
         Params.Providers.SumFinYTD = New drFin
         ' When not all providers are chosen, only ItemLast is loaded, so the single chosen
         ' provider must be the last item in the collection.
         If Params.IsAllProviders Then
            For I3 = 0 To Params.Providers.Count - 1
               LoadDataOneProvider(Params.Providers(I3))
            Next
         Else
            LoadDataOneProvider(Params.Providers.ItemLast)
         End If
         Params.Providers.Sort()
      ElseIf Params.ReportSelectBy = Reports.ReportSelectBy.PatGroups Then
         Params.PatGroups.SumFin = New drFin
         Params.PatGroups.SumFinYTD = New drFin
         ' Same all-or-last rule as providers: a single chosen group must be ItemLast.
         If Params.IsAllPatGroups Then
            For I3 = 0 To Params.PatGroups.Count - 1
               LoadDataOnePatGroup(Params.PatGroups(I3))
            Next
         Else
            LoadDataOnePatGroup(Params.PatGroups.ItemLast)
         End If
         Params.PatGroups.Sort()
      Else 'example: etFacilities
         Params.Facilities.SumFin = New drFin
         Params.Facilities.SumFinYTD = New drFin
         If Params.IsAllFacilities Then
            For I3 = 0 To Params.Facilities.Count - 1
               LoadDataOneFacility(Params.Facilities(I3))
            Next
         Else
            LoadDataOneFacility(Params.Facilities.ItemLast)
         End If
         Params.Facilities.Sort()
      End If
      Return True
   End Function

   ''' <summary>
   ''' Replaces the provider's claim list with one entry per matching claim, plus copay
   ''' pseudo-claims when open-only mode is off, then sums and sorts that list.
   ''' </summary>
   Private Sub LoadDataOneProvider(ByVal Provider As arProviders.drProvider)
      Provider.Claims = New arClaims
      Provider.Claims.SumFin = New drFin
      ' Rebuilt identically for every entity loaded, from ReportFrom and ReportTo in MM/dd/yyyy
      ' form joined by " - ".
      Params.ReportTitleDate = Params.ReportFrom.ToString("MM/dd/yyyy") + " - " + Params.ReportTo.ToString("MM/dd/yyyy")

      Dim DV, DVC, DVI, DVP As DataView
      Dim R, RI1, RI2, RD, RI As DataRow
      Dim RC1 As DataRowView
      Dim IDProvider, I, IDInsurCurr, IDClaimsCurr, IDPatientCurr As Integer
      Dim IsPatient As Boolean
      Dim DateChar As Date

      IDProvider = Provider.Id
      ' Insurer lookup table used by GetName and GetID. It is read once per call and scanned
      ' linearly for each claim billed to an insurer.
      DVI = Main.DM.GetData("select ID,CODE,NAME from INSUR")

      'Open=BALANCE<>0 and DOS>=From and DOS<=To
      'or Pay/Adj for Open or Closed claim between From and To
      If Params.IsOpenClaimsOnly Then
         ' A claim qualifies when it has a PAYNADJ row dated within the report range, or when its
         ' DOS is in the range and PAID is false. Open-only mode also requires a non-zero BALANCE.
         ' Claims are tied to the provider through IDRENDPROV.
         DV = Main.DM.GetData("select CLAIMS.ID as IDCLAIMS, CLAIMS.IDPATIENT, MININUNITS, TOTALCHARG, CLAIMS.BALANCE, CLAIMS.FILEDATE, CLAIMS.DOS from CLAIMS where CLAIMS.IDRENDPROV=" + IDProvider.ToString + " and CLAIMS.BALANCE<>0 and ((CLAIMS.ID in (select IDCLAIMS from PAYNADJ group by IDCLAIMS where PNBDATE between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + ")) or (CLAIMS.DOS between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + " and not CLAIMS.PAID))")
      Else
         DV = Main.DM.GetData("select CLAIMS.ID as IDCLAIMS, CLAIMS.IDPATIENT, MININUNITS, TOTALCHARG, CLAIMS.BALANCE, CLAIMS.FILEDATE, CLAIMS.DOS from CLAIMS where CLAIMS.IDRENDPROV=" + IDProvider.ToString + " and ((CLAIMS.ID in (select IDCLAIMS from PAYNADJ group by IDCLAIMS where PNBDATE between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + ")) or (CLAIMS.DOS between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + " and not CLAIMS.PAID))")
         'Closed
         DVC = Main.DM.GetData("select COPAY.IDPATIENT, COPAY.DATE, COPAY.AMOUNT, COPAY.BALANCE, COPAY.AMOUNT- COPAY.BALANCE as PAID from COPAY, PATIENT2 order by COPAY.IDPATIENT where COPAY.DATE between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + " and COPAY.BALANCE<>0 and PATIENT2.IDPHYSPROV=" + IDProvider.ToString + " and PATIENT2.ID=COPAY.IDPATIENT")
         ' Copays are matched through the patient's IDPHYSPROV in PATIENT2, not the claim's
         ' rendering provider. Only copays dated in range with a non-zero BALANCE are returned.
         For I = 0 To DVC.Table.Rows.Count - 1
            RC1 = DVC(I)
            IDPatientCurr = RC1("IDPATIENT")
            RI1 = Main.DM.Patient.GetRowById1(IDPatientCurr)
            RI2 = Main.DM.Patient.GetRowById2(IDPatientCurr)
            Provider.Claims.AddClaim()
            Provider.Claims.ItemLast.Fin = New drFin
            ' Each copay becomes a pseudo-claim with no insurance name. Its Fin.Paid carries the
            ' copay's BALANCE column, and no PAYNADJ or TRANSACT rows are read for it.
            Provider.Claims.ItemLast.Id = 1 'special copay
            Provider.Claims.ItemLast.PAN = RI1("PAN")
            Provider.Claims.ItemLast.PatientFullName = Main.DM.Patient.GetFullName(RI1)
            Provider.Claims.ItemLast.DOS = RC1("DATE")
            Provider.Claims.ItemLast.Insurance = ""
            Provider.Claims.ItemLast.InsuranceId = "Patient"
            Provider.Claims.ItemLast.Fin.Paid = RC1("BALANCE")
         Next
      End If

      ' One entry per qualifying claim, added after any copay pseudo-claims.
      For I = 0 To DV.Table.Rows.Count - 1
         R = DV.Table.Rows(I)
         IDClaimsCurr = R("IDCLAIMS")
         IDPatientCurr = R("IDPATIENT")
         RI1 = Main.DM.Patient.GetRowById1(IDPatientCurr)
         RI2 = Main.DM.Patient.GetRowById2(IDPatientCurr)

         Provider.Claims.AddClaim()
         Provider.Claims.ItemLast.Fin = New drFin
         Provider.Claims.ItemLast.Id = IDClaimsCurr
         ' Units start at MININUNITS, and the TRANSACT loop below adds UNITSDAYS on top. For
         ' example, MININUNITS 2 with service lines of 1 and 3 gives 6.
         Provider.Claims.ItemLast.Fin.Units = R("MININUNITS")
         Provider.Claims.ItemLast.PAN = CStr(RI1("PAN")).Trim
         Provider.Claims.ItemLast.PatientFullName = Main.DM.Patient.GetFullName(RI1)
         Provider.Claims.ItemLast.DOS = R("DOS")
         Provider.Claims.ItemLast.Fin.TotalCharge = R("TOTALCHARG")
         Provider.Claims.ItemLast.Fin.Balance = R("BALANCE")
         ' Rows come back ordered by PNBDATE, and the next steps rely on that: the last row gives
         ' LastBilledDate, and the latest insurer-setting row decides IDInsurCurr.
         DVP = Main.DM.GetData("select ID,IDPAYTYPE,PNBDATE,PNBTYPE,PNBTYPE2,REFUND,AMOUNT,IDCOPAY from PAYNADJ order by PNBDATE where IDCLAIMS=" + IDClaimsCurr.ToString)

         ' IDInsurCurr is not reset between claims. It is read only when IsPatient is False, and
         ' that can only happen after this claim's own rows have set it.
         IsPatient = True 'by default claim is finished by patient and not billed
         If DVP.Table.Rows.Count > 0 Then Provider.Claims.ItemLast.LastBilledDate = DVP.Table.Rows(DVP.Table.Rows.Count - 1).Item("PNBDATE")
         For I5 As Integer = 0 To DVP.Table.Rows.Count - 1
            RD = DVP.Table.Rows(I5)
            ' Each PNBTYPE sends AMOUNT to one Fin total. Payment, billed and deductible-payment
            ' rows whose PNBTYPE2 is not the patient code record PNBTYPE2 as the coverage level.
            ' For example, a billed row with CN_SECONDARY_2 followed by a patient payment leaves
            ' the claim on the secondary insurer.
            Select Case CInt(RD("PNBTYPE"))
               Case Main.CN_PAYMENT_1
                  Provider.Claims.ItemLast.Fin.Paid += CDec(RD("AMOUNT"))
                  If CInt(RD("PNBTYPE2")) <> Main.CN_PATIENT_3 Then
                     IDInsurCurr = CInt(RD("PNBTYPE2"))
                     IsPatient = False
                  End If
               Case Main.CN_BILLED_2
                  If CInt(RD("PNBTYPE2")) <> Main.CN_PATIENT_3 Then
                     IDInsurCurr = CInt(RD("PNBTYPE2"))
                     IsPatient = False
                  End If
               Case Main.CN_ADJUSTMENTS_3
                  Provider.Claims.ItemLast.Fin.Adjustment += CDec(RD("AMOUNT"))
               Case Main.CN_REFUND_4
                  ' AMOUNT is negated as it is added, so a stored 25 lowers PaidRefund by 25.
                  Provider.Claims.ItemLast.Fin.PaidRefund += -CDec(RD("AMOUNT"))
               Case Main.CN_COPAY_5
                  Provider.Claims.ItemLast.Fin.PaidCredit += CDec(RD("AMOUNT"))
               Case Main.CN_DEDUCTIBLE_BILLED_6
                  Provider.Claims.ItemLast.Fin.PaidDeductible += CDec(RD("AMOUNT"))
               Case Main.CN_DOCUMENT_7
               ' For providers, reassign rows add to Paid. Unlike payments, they do not set the
               ' responsible insurer. Document and patient-responsibility rows change no totals.
               Case Main.CN_REASSIGN_8
                  Provider.Claims.ItemLast.Fin.Paid += CDec(RD("AMOUNT"))
               Case Main.CN_DEDUCTIBLE_PAYMENT_9
                  Provider.Claims.ItemLast.Fin.Paid += CDec(RD("AMOUNT"))
                  If CInt(RD("PNBTYPE2")) <> Main.CN_PATIENT_3 Then
                     IDInsurCurr = CInt(RD("PNBTYPE2"))
                     IsPatient = False
                  End If
               Case Main.CN_PAT_RESPONSIBILITY_10
               Case Else
                  ' An unknown PNBTYPE shows the Er879 message and adds to no total. Once Main.mse
                  ' returns, the loop moves on to the next row.
                  Main.mse("Er879")
            End Select
         Next I5
         ' The far-future date marks "no service line found". The loop keeps the earliest
         ' SERVFROM, and that date replaces the claim's own DOS. A claim with no TRANSACT rows
         ' keeps its own DOS.
         DateChar = New Date(9999, 12, 31)
         DVP = Main.DM.GetData("select IDCLAIMS,UNITSDAYS,SERVFROM from TRANSACT where IDCLAIMS=" + IDClaimsCurr.ToString)
         ' The loop walks rows backwards, but the order changes neither the unit sum nor the
         ' minimum date.
         For I5 As Integer = DVP.Table.Rows.Count - 1 To 0 Step -1
            RD = DVP.Table.Rows(I5)
            Provider.Claims.ItemLast.Fin.Units += CDec(RD("UNITSDAYS"))
            If DateChar > CDate(RD("SERVFROM")) Then DateChar = RD("SERVFROM")
         Next
         If DVP.Table.Rows.Count > 0 Then Provider.Claims.ItemLast.DOS = DateChar

         ' A claim with no insurer-setting PAYNADJ row, including one with no PAYNADJ rows at all,
         ' is shown as Patient.
         If IsPatient Then
            Provider.Claims.ItemLast.Insurance = "Patient"
            Provider.Claims.ItemLast.InsuranceId = "Patient"
         Else
            ' Any PNBTYPE2 code other than secondary, tertiary or independent falls back to the
            ' patient's primary insurance row.
            Select Case IDInsurCurr
               Case Main.CN_SECONDARY_2 : RI = Main.DM.GetInsRowByType(IDPatientCurr, "Secondary")
               Case Main.CN_TERTIARY_6 : RI = Main.DM.GetInsRowByType(IDPatientCurr, "Tertiary")
               Case Main.CN_INDEPENDENT_7 : RI = Main.DM.GetInsRowByType(IDPatientCurr, "Independent")
               Case Else : RI = Main.DM.GetInsRowByType(IDPatientCurr, "Primary")
            End Select
            ' When the patient has no insurance row of that level, id 0 is looked up. This gives
            ' an empty Insurance and InsuranceId unless INSUR has a row with ID 0.
            If RI Is Nothing Then IDInsurCurr = 0 Else IDInsurCurr = RI("IDINSUR")
            Provider.Claims.ItemLast.Insurance = GetName(DVI, IDInsurCurr)
            Provider.Claims.ItemLast.InsuranceId = GetID(DVI, IDInsurCurr)
         End If

         R = Nothing
      Next I
      ' Totals are summed only after every entry, copay pseudo-claims included, is in the list,
      ' and sorting comes last.
      Provider.Claims.SumFinSum()
      Provider.Claims.Sort()
   End Sub

   ''' <summary>
   ''' Same steps as LoadDataOneProvider, except that claims and copays are tied to the group
   ''' through the patient's PATIENT2.IDPATGROUP.
   ''' </summary>
   Private Sub LoadDataOnePatGroup(ByVal PatGroup As arPatGroups.drPatGroup)
      PatGroup.Claims = New arClaims
      PatGroup.Claims.SumFin = New drFin

      Params.ReportTitleDate = Params.ReportFrom.ToString("MM/dd/yyyy") + " - " + Params.ReportTo.ToString("MM/dd/yyyy")

      Dim DV, DVC, DVI, DVP As DataView
      Dim R, RI1, RI2, RD, RI As DataRow
      Dim RC1 As DataRowView
      Dim I, IDPatGroup, IDInsurCurr, IDClaimsCurr, IDPatientCurr As Integer
      Dim IsPatient As Boolean
      Dim DateChar As Date

      IDPatGroup = PatGroup.Id
      DVI = Main.DM.GetData("select ID,CODE,NAME from INSUR")

      'Open=BALANCE<>0 and DOS>=From and DOS<=To
      'or Pay/Adj for Open or Closed claim between From and To
      If Params.IsOpenClaimsOnly Then
         ' CLAIMS is joined to PATIENT2, so only claims whose patient belongs to this group
         ' qualify. The range and open-balance rules match the provider query.
         DV = Main.DM.GetData("select CLAIMS.ID as IDCLAIMS, CLAIMS.IDPATIENT, MININUNITS, TOTALCHARG, CLAIMS.BALANCE, CLAIMS.FILEDATE, CLAIMS.DOS from CLAIMS,PATIENT2 where CLAIMS.IDPATIENT=PATIENT2.ID and PATIENT2.IDPATGROUP=" + IDPatGroup.ToString + " and CLAIMS.BALANCE<>0 and ((CLAIMS.ID in (select IDCLAIMS from PAYNADJ group by IDCLAIMS where PNBDATE between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + ")) or (CLAIMS.DOS between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + " and not CLAIMS.PAID))")
      Else
         DV = Main.DM.GetData("select CLAIMS.ID as IDCLAIMS, CLAIMS.IDPATIENT, MININUNITS, TOTALCHARG, CLAIMS.BALANCE, CLAIMS.FILEDATE, CLAIMS.DOS from CLAIMS,PATIENT2 where CLAIMS.IDPATIENT=PATIENT2.ID and PATIENT2.IDPATGROUP=" + IDPatGroup.ToString + " and ((CLAIMS.ID in (select IDCLAIMS from PAYNADJ group by IDCLAIMS where PNBDATE between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + ")) or (CLAIMS.DOS between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + " and not CLAIMS.PAID))")
         'Closed
         DVC = Main.DM.GetData("select COPAY.IDPATIENT, COPAY.DATE, COPAY.AMOUNT, COPAY.BALANCE, COPAY.AMOUNT- COPAY.BALANCE as PAID from COPAY, PATIENT2 order by COPAY.IDPATIENT where COPAY.DATE between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + " and COPAY.BALANCE<>0 and PATIENT2.IDPATGROUP=" + IDPatGroup.ToString + " and PATIENT2.ID=COPAY.IDPATIENT")
         ' Copays here use the same group column as claims, so both lists cover the same patients.
         For I = 0 To DVC.Table.Rows.Count - 1
            RC1 = DVC(I)
            IDPatientCurr = RC1("IDPATIENT")
            RI1 = Main.DM.Patient.GetRowById1(IDPatientCurr)
            RI2 = Main.DM.Patient.GetRowById2(IDPatientCurr)
            PatGroup.Claims.AddClaim()
            PatGroup.Claims.ItemLast.Fin = New drFin
            PatGroup.Claims.ItemLast.Id = 1 'special copay
            PatGroup.Claims.ItemLast.PAN = RI1("PAN")
            PatGroup.Claims.ItemLast.PatientFullName = Main.DM.Patient.GetFullName(RI1)
            PatGroup.Claims.ItemLast.DOS = RC1("DATE")
            PatGroup.Claims.ItemLast.Insurance = ""
            PatGroup.Claims.ItemLast.InsuranceId = "Patient"
            PatGroup.Claims.ItemLast.Fin.Paid = RC1("BALANCE")
         Next
      End If

      For I = 0 To DV.Table.Rows.Count - 1
         R = DV.Table.Rows(I)
         IDClaimsCurr = R("IDCLAIMS")
         IDPatientCurr = R("IDPATIENT")
         RI1 = Main.DM.Patient.GetRowById1(IDPatientCurr)
         RI2 = Main.DM.Patient.GetRowById2(IDPatientCurr)

         PatGroup.Claims.AddClaim()
         PatGroup.Claims.ItemLast.Fin = New drFin
         PatGroup.Claims.ItemLast.Id = IDClaimsCurr
         PatGroup.Claims.ItemLast.Fin.Units = R("MININUNITS")
         PatGroup.Claims.ItemLast.PAN = CStr(RI1("PAN")).Trim
         PatGroup.Claims.ItemLast.PatientFullName = Main.DM.Patient.GetFullName(RI1)
         PatGroup.Claims.ItemLast.DOS = R("DOS")
         PatGroup.Claims.ItemLast.Fin.TotalCharge = R("TOTALCHARG")
         PatGroup.Claims.ItemLast.Fin.Balance = R("BALANCE")
         ' As in the provider loader, PNBDATE order makes the last row the LastBilledDate and lets
         ' the latest insurer-setting row win.
         DVP = Main.DM.GetData("select ID,IDPAYTYPE,PNBDATE,PNBTYPE,PNBTYPE2,REFUND,AMOUNT,IDCOPAY from PAYNADJ order by PNBDATE where IDCLAIMS=" + IDClaimsCurr.ToString)

         IsPatient = True 'by default claim is finished by patient and not billed
         If DVP.Table.Rows.Count > 0 Then PatGroup.Claims.ItemLast.LastBilledDate = DVP.Table.Rows(DVP.Table.Rows.Count - 1).Item("PNBDATE")
         For I5 As Integer = 0 To DVP.Table.Rows.Count - 1
            RD = DVP.Table.Rows(I5)
            ' Routing matches the provider loader: reassign rows add to Paid, and document and
            ' patient-responsibility rows change no totals.
            Select Case CInt(RD("PNBTYPE"))
               Case Main.CN_PAYMENT_1
                  PatGroup.Claims.ItemLast.Fin.Paid += CDec(RD("AMOUNT"))
                  If CInt(RD("PNBTYPE2")) <> Main.CN_PATIENT_3 Then
                     IDInsurCurr = CInt(RD("PNBTYPE2"))
                     IsPatient = False
                  End If
               Case Main.CN_BILLED_2
                  If CInt(RD("PNBTYPE2")) <> Main.CN_PATIENT_3 Then
                     IDInsurCurr = CInt(RD("PNBTYPE2"))
                     IsPatient = False
                  End If
               Case Main.CN_ADJUSTMENTS_3
                  PatGroup.Claims.ItemLast.Fin.Adjustment += CDec(RD("AMOUNT"))
               Case Main.CN_REFUND_4
                  PatGroup.Claims.ItemLast.Fin.PaidRefund += -CDec(RD("AMOUNT"))
               Case Main.CN_COPAY_5
                  PatGroup.Claims.ItemLast.Fin.PaidCredit += CDec(RD("AMOUNT"))
               Case Main.CN_DEDUCTIBLE_BILLED_6
                  PatGroup.Claims.ItemLast.Fin.PaidDeductible += CDec(RD("AMOUNT"))
               Case Main.CN_DOCUMENT_7
               Case Main.CN_REASSIGN_8
                  PatGroup.Claims.ItemLast.Fin.Paid += CDec(RD("AMOUNT"))
               Case Main.CN_DEDUCTIBLE_PAYMENT_9
                  PatGroup.Claims.ItemLast.Fin.Paid += CDec(RD("AMOUNT"))
                  If CInt(RD("PNBTYPE2")) <> Main.CN_PATIENT_3 Then
                     IDInsurCurr = CInt(RD("PNBTYPE2"))
                     IsPatient = False
                  End If
               Case Main.CN_PAT_RESPONSIBILITY_10
               Case Else
                  Main.mse("Er879")
            End Select
         Next I5
         ' DOS is replaced only when at least one TRANSACT row exists, and then by its earliest
         ' SERVFROM.
         DateChar = New Date(9999, 12, 31)
         DVP = Main.DM.GetData("select IDCLAIMS,UNITSDAYS,SERVFROM from TRANSACT where IDCLAIMS=" + IDClaimsCurr.ToString)
         ' Walking backwards affects neither the unit sum nor the minimum date.
         For I5 As Integer = DVP.Table.Rows.Count - 1 To 0 Step -1
            RD = DVP.Table.Rows(I5)
            PatGroup.Claims.ItemLast.Fin.Units += CDec(RD("UNITSDAYS"))
            If DateChar > CDate(RD("SERVFROM")) Then DateChar = RD("SERVFROM")
         Next
         If DVP.Table.Rows.Count > 0 Then PatGroup.Claims.ItemLast.DOS = DateChar

         If IsPatient Then
            PatGroup.Claims.ItemLast.Insurance = "Patient"
            PatGroup.Claims.ItemLast.InsuranceId = "Patient"
         Else
            ' Non-secondary, tertiary or independent codes resolve to the primary insurance row. A
            ' missing row leads to id 0 below.
            Select Case IDInsurCurr
               Case Main.CN_SECONDARY_2 : RI = Main.DM.GetInsRowByType(IDPatientCurr, "Secondary")
               Case Main.CN_TERTIARY_6 : RI = Main.DM.GetInsRowByType(IDPatientCurr, "Tertiary")
               Case Main.CN_INDEPENDENT_7 : RI = Main.DM.GetInsRowByType(IDPatientCurr, "Independent")
               Case Else : RI = Main.DM.GetInsRowByType(IDPatientCurr, "Primary")
            End Select
            If RI Is Nothing Then IDInsurCurr = 0 Else IDInsurCurr = RI("IDINSUR")
            PatGroup.Claims.ItemLast.Insurance = GetName(DVI, IDInsurCurr)
            PatGroup.Claims.ItemLast.InsuranceId = GetID(DVI, IDInsurCurr)
         End If

         R = Nothing
      Next I
      ' Summing and sorting run once all claim and copay entries for the group are in place.
      PatGroup.Claims.SumFinSum()
      PatGroup.Claims.Sort()
   End Sub

   ''' <summary>
   ''' Same steps as LoadDataOneProvider, but claims are selected by CLAIMS.IDFACILITY.
   ''' </summary>
   Private Sub LoadDataOneFacility(ByVal Facility As arFacilities.drFacility)
      Facility.Claims = New arClaims
      Facility.Claims.SumFin = New drFin

      Params.ReportTitleDate = Params.ReportFrom.ToString("MM/dd/yyyy") + " - " + Params.ReportTo.ToString("MM/dd/yyyy")

      Dim DV, DVC, DVI, DVP As DataView
      Dim R, RI1, RI2, RD, RI As DataRow
      Dim RC1 As DataRowView
      Dim I, IDFacility, IDInsurCurr, IDClaimsCurr, IDPatientCurr As Integer
      Dim IsPatient As Boolean
      Dim DateChar As Date

      IDFacility = Facility.Id
      DVI = Main.DM.GetData("select ID,CODE,NAME from INSUR")

      'Open=BALANCE<>0 and DOS>=From and DOS<=To
      'or Pay/Adj for Open or Closed claim between From and To
      If Params.IsOpenClaimsOnly Then
         ' Same range and open-balance rules as the other loaders, filtered on the claim's own
         ' facility column.
         DV = Main.DM.GetData("select CLAIMS.ID as IDCLAIMS, CLAIMS.IDPATIENT, MININUNITS, TOTALCHARG, CLAIMS.BALANCE, CLAIMS.FILEDATE, CLAIMS.DOS from CLAIMS where CLAIMS.IDFACILITY=" + IDFacility.ToString + " and CLAIMS.BALANCE<>0 and ((CLAIMS.ID in (select IDCLAIMS from PAYNADJ group by IDCLAIMS where PNBDATE between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + ")) or (CLAIMS.DOS between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + " and not CLAIMS.PAID))")
      Else
         DV = Main.DM.GetData("select CLAIMS.ID as IDCLAIMS, CLAIMS.IDPATIENT, MININUNITS, TOTALCHARG, CLAIMS.BALANCE, CLAIMS.FILEDATE, CLAIMS.DOS from CLAIMS where CLAIMS.IDFACILITY=" + IDFacility.ToString + " and ((CLAIMS.ID in (select IDCLAIMS from PAYNADJ group by IDCLAIMS where PNBDATE between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + ")) or (CLAIMS.DOS between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + " and not CLAIMS.PAID))")
         'Closed
         DVC = Main.DM.GetData("select COPAY.IDPATIENT, COPAY.DATE, COPAY.AMOUNT, COPAY.BALANCE, COPAY.AMOUNT- COPAY.BALANCE as PAID from COPAY order by COPAY.IDPATIENT where COPAY.DATE between " + Main.DtoC(Params.ReportFrom) + " and " + Main.DtoC(Params.ReportTo) + " and COPAY.BALANCE<>0 and COPAY.IDPATIENT in (select IDPATIENT from CLAIMS group by IDPATIENT where CLAIMS.IDFACILITY=" + IDFacility.ToString + ")")
         ' Copays are tied to the facility indirectly: a copay qualifies when its patient has at
         ' least one claim, of any date, naming this facility.
         For I = 0 To DVC.Table.Rows.Count - 1
            RC1 = DVC(I)
            IDPatientCurr = RC1("IDPATIENT")
            RI1 = Main.DM.Patient.GetRowById1(IDPatientCurr)
            RI2 = Main.DM.Patient.GetRowById2(IDPatientCurr)
            Facility.Claims.AddClaim()
            Facility.Claims.ItemLast.Fin = New drFin
            Facility.Claims.ItemLast.Id = 1 'special copay
            Facility.Claims.ItemLast.PAN = RI1("PAN")
            Facility.Claims.ItemLast.PatientFullName = Main.DM.Patient.GetFullName(RI1)
            Facility.Claims.ItemLast.DOS = RC1("DATE")
            Facility.Claims.ItemLast.Insurance = ""
            Facility.Claims.ItemLast.InsuranceId = "Patient"
            Facility.Claims.ItemLast.Fin.Paid = RC1("BALANCE")
         Next
      End If

      For I = 0 To DV.Table.Rows.Count - 1
         R = DV.Table.Rows(I)
         IDClaimsCurr = R("IDCLAIMS")
         IDPatientCurr = R("IDPATIENT")
         RI1 = Main.DM.Patient.GetRowById1(IDPatientCurr)
         RI2 = Main.DM.Patient.GetRowById2(IDPatientCurr)

         Facility.Claims.AddClaim()
         Facility.Claims.ItemLast.Fin = New drFin
         Facility.Claims.ItemLast.Id = IDClaimsCurr
         Facility.Claims.ItemLast.Fin.Units = R("MININUNITS")
         Facility.Claims.ItemLast.PAN = CStr(RI1("PAN")).Trim
         Facility.Claims.ItemLast.PatientFullName = Main.DM.Patient.GetFullName(RI1)
         Facility.Claims.ItemLast.DOS = R("DOS")
         Facility.Claims.ItemLast.Fin.TotalCharge = R("TOTALCHARG")
         Facility.Claims.ItemLast.Fin.Balance = R("BALANCE")
         DVP = Main.DM.GetData("select ID,IDPAYTYPE,PNBDATE,PNBTYPE,PNBTYPE2,REFUND,AMOUNT,IDCOPAY from PAYNADJ order by PNBDATE where IDCLAIMS=" + IDClaimsCurr.ToString)

         IsPatient = True 'by default claim is finished by patient and not billed
         ' LastBilledDate comes from the latest PAYNADJ row, because the query orders rows by
         ' PNBDATE.
         If DVP.Table.Rows.Count > 0 Then Facility.Claims.ItemLast.LastBilledDate = DVP.Table.Rows(DVP.Table.Rows.Count - 1).Item("PNBDATE")
         For I5 As Integer = 0 To DVP.Table.Rows.Count - 1
            RD = DVP.Table.Rows(I5)
            ' Same PNBTYPE routing as the other loaders. The latest non-patient payment, billed or
            ' deductible-payment row sets the coverage level.
            Select Case CInt(RD("PNBTYPE"))
               Case Main.CN_PAYMENT_1
                  Facility.Claims.ItemLast.Fin.Paid += CDec(RD("AMOUNT"))
                  If CInt(RD("PNBTYPE2")) <> Main.CN_PATIENT_3 Then
                     IDInsurCurr = CInt(RD("PNBTYPE2"))
                     IsPatient = False
                  End If
               Case Main.CN_BILLED_2
                  If CInt(RD("PNBTYPE2")) <> Main.CN_PATIENT_3 Then
                     IDInsurCurr = CInt(RD("PNBTYPE2"))
                     IsPatient = False
                  End If
               Case Main.CN_ADJUSTMENTS_3
                  Facility.Claims.ItemLast.Fin.Adjustment += CDec(RD("AMOUNT"))
               Case Main.CN_REFUND_4
                  Facility.Claims.ItemLast.Fin.PaidRefund += -CDec(RD("AMOUNT"))
               Case Main.CN_COPAY_5
                  Facility.Claims.ItemLast.Fin.PaidCredit += CDec(RD("AMOUNT"))
               Case Main.CN_DEDUCTIBLE_BILLED_6
                  Facility.Claims.ItemLast.Fin.PaidDeductible += CDec(RD("AMOUNT"))
               Case Main.CN_DOCUMENT_7
               Case Main.CN_REASSIGN_8
                  Facility.Claims.ItemLast.Fin.Paid += CDec(RD("AMOUNT"))
               Case Main.CN_DEDUCTIBLE_PAYMENT_9
                  Facility.Claims.ItemLast.Fin.Paid += CDec(RD("AMOUNT"))
                  If CInt(RD("PNBTYPE2")) <> Main.CN_PATIENT_3 Then
                     IDInsurCurr = CInt(RD("PNBTYPE2"))
                     IsPatient = False
                  End If
               Case Main.CN_PAT_RESPONSIBILITY_10
               Case Else
                  Main.mse("Er879")
            End Select
         Next I5
         ' The far-future start ensures DOS is replaced only when a TRANSACT row exists.
         DateChar = New Date(9999, 12, 31)
         DVP = Main.DM.GetData("select IDCLAIMS,UNITSDAYS,SERVFROM from TRANSACT where IDCLAIMS=" + IDClaimsCurr.ToString)
         For I5 As Integer = DVP.Table.Rows.Count - 1 To 0 Step -1
            RD = DVP.Table.Rows(I5)
            Facility.Claims.ItemLast.Fin.Units += CDec(RD("UNITSDAYS"))
            If DateChar > CDate(RD("SERVFROM")) Then DateChar = RD("SERVFROM")
         Next
         If DVP.Table.Rows.Count > 0 Then Facility.Claims.ItemLast.DOS = DateChar

         If IsPatient Then
            Facility.Claims.ItemLast.Insurance = "Patient"
            Facility.Claims.ItemLast.InsuranceId = "Patient"
         Else
            ' Coverage codes map to insurance levels as in the other loaders, with primary as the
            ' fallback.
            Select Case IDInsurCurr
               Case Main.CN_SECONDARY_2 : RI = Main.DM.GetInsRowByType(IDPatientCurr, "Secondary")
               Case Main.CN_TERTIARY_6 : RI = Main.DM.GetInsRowByType(IDPatientCurr, "Tertiary")
               Case Main.CN_INDEPENDENT_7 : RI = Main.DM.GetInsRowByType(IDPatientCurr, "Independent")
               Case Else : RI = Main.DM.GetInsRowByType(IDPatientCurr, "Primary")
            End Select
            ' A patient without an insurance row at that level is looked up with id 0.
            If RI Is Nothing Then IDInsurCurr = 0 Else IDInsurCurr = RI("IDINSUR")
            Facility.Claims.ItemLast.Insurance = GetName(DVI, IDInsurCurr)
            Facility.Claims.ItemLast.InsuranceId = GetID(DVI, IDInsurCurr)
         End If
         R = Nothing
      Next I
      ' Totals and sorting run after every facility entry has been added.
      Facility.Claims.SumFinSum()
      Facility.Claims.Sort()
   End Sub


   ''' <summary>
   ''' Returns NAME from the first INSUR row whose ID equals id, or an empty string when none
   ''' matches. Either result is passed through GetStringForPrint with FN.FnArial825 and 110 before
   ''' being returned. Both ByRef parameters are only read.
   ''' </summary>
   Private Function GetName(ByRef dv As DataView, ByRef id As Integer) As String
      GetName = ""
      For Each R As DataRow In dv.Table.Rows
         If CInt(R("ID")) = id Then
            GetName = R("NAME")
            Exit For
         End If
      Next
      GetName = GetStringForPrint(GetName, FN.FnArial825, 110)
   End Function
   ''' <summary>
   ''' Same linear first-match scan as GetName, but returns the CODE column. A miss yields an empty
   ''' string, and the result still goes through GetStringForPrint.
   ''' </summary>
   Private Function GetID(ByRef dv As DataView, ByRef id As Integer) As String
      GetID = ""
      For Each R As DataRow In dv.Table.Rows
         If CInt(R("ID")) = id Then
            GetID = R("CODE")
            Exit For
         End If
      Next
      GetID = GetStringForPrint(GetID, FN.FnArial825, 110)
   End Function
End Class
