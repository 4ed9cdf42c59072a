' Reads billing data through Main.DM.GetData and turns the returned rows into in-memory results: a
' patient's money summary, patient groups, providers and a provider's patients with their active
' insurers, a claim's payment-and-adjustment status flags, and provider identifier codes chosen
' per insurer. Each reader builds its SQL text from integer ids and walks the DataView by index,
' and many then clear and dispose the view. The list readers run one query for the ids, then hand
' each id to a private helper that re-reads that row and appends it to a collection passed ByRef,
' so entries keep the query's sort order. GetPatientSummary relies on GetClaimSummary per claim,
' then on GetPatientCopay and GetCanceledCodes. AddUserProv is the only writer here, inserting one
' link row under a freshly issued key.
#Region " Imports "

Imports System
Imports System.Data
Imports OleDb

Imports ExtAPI
Imports VB = Microsoft.VisualBasic
Imports ZENTEVEL.Tools
Imports System.Runtime.InteropServices


#End Region

Partial Friend Class DataManager

#Region " Declaration "

#End Region

#Region " Public : Procedures "
       ''' <summary>
       ''' Counts the distinct procedure codes in a patient's transactions that are flagged as
       ''' cancel codes; returns 0 when the patient has no transactions.
       ''' </summary>
       Friend Function GetCanceledCodes(ByVal IdPatient As Integer) As Integer
           Dim dv As DataView
           Dim i As Integer
           ' Grouping on code and flag collapses repeated transactions, so a code counts once
           ' however often it was billed. Example: transactions A, A, B with A flagged and B not
           ' give two groups, (A, true) and (B, false), and a result of 1.
           dv = Main.DM.GetData("select IDPROCCODE,PROCCODE.ISCANCELVS from TRANSACT,PROCCODE where IDPATIENT=" & IdPatient.ToString() & " and TRANSACT.IDPROCCODE=PROCCODE.ID group by 1,2")

           Dim ret As Integer = 0
           Dim iCnt As Integer = dv.Count - 1
           For i = 0 To iCnt
               If dv(i)("ISCANCELVS") Then

                   ret = ret + 1
               End If
           Next
           ' Clearing the table and disposing the view drop the rows fetched for this call; dv
           ' must not be read after this point.
           dv.Table.Clear()
           dv.Dispose()
           dv = Nothing
           Return ret
       End Function

       ''' <summary>
       ''' Builds a one-patient summary by adding up the per-claim summaries of all the patient's
       ''' claims. It then fills in the floating credit and the canceled-code count, and derives
       ''' DueCredit from nCoPay.
       ''' </summary>
       Friend Function GetPatientSummary(ByVal IdPatient As Integer, ByVal nCoPay As Decimal) As arPatsSummary
           Dim sumBalance As Decimal
           Dim countNegBalance As Integer

           Dim dv As DataView
           Dim i As Integer, IdClaim As Integer

           Dim PatSummary As New arPatsSummary
           Dim Summary As drFin
           ' AddPatient must come first: every later line writes through ItemLast, which is taken
           ' to be the entry just added.
           PatSummary.AddPatient(IdPatient)
           PatSummary.ItemLast.Summary = New drFin()

           ' The DOS ordering only sets the loop order. Sums do not depend on it, and the first
           ' and last visit dates are picked by comparison rather than by position.
           dv = Main.DM.GetData("select * from CLAIMS where IDPATIENT=" & IdPatient.ToString & " order by DOS")

           countNegBalance = 0
           sumBalance = 0.0
           Dim iCnt As Integer = dv.Count - 1
           For i = 0 To iCnt
               IdClaim = dv(i)("ID")

               ' Runs one more query set per claim, so the cost grows with the patient's claim
               ' count.
               Summary = Main.DM.GetClaimSummary(IdClaim)

               PatSummary.ItemLast.Summary.Charge = PatSummary.ItemLast.Summary.Charge + Summary.Charge
               PatSummary.ItemLast.Summary.BilledPatient = PatSummary.ItemLast.Summary.BilledPatient + Summary.BilledPatient
               PatSummary.ItemLast.Summary.DuePatient = PatSummary.ItemLast.Summary.DuePatient + Summary.DuePatient
               PatSummary.ItemLast.Summary.DuePrimary = PatSummary.ItemLast.Summary.DuePrimary + Summary.DuePrimary
               PatSummary.ItemLast.Summary.DueSecondary = PatSummary.ItemLast.Summary.DueSecondary + Summary.DueSecondary
               PatSummary.ItemLast.Summary.DueTeriary = PatSummary.ItemLast.Summary.DueTeriary + Summary.DueTeriary
               PatSummary.ItemLast.Summary.DueIndependent = PatSummary.ItemLast.Summary.DueIndependent + Summary.DueIndependent
               PatSummary.ItemLast.Summary.Visits = PatSummary.ItemLast.Summary.Visits + Summary.Visits
               ' EMPTYDATE marks a date not yet set, so the first claim always seeds it. Later
               ' claims replace it only with an earlier first visit, or with a later last visit in
               ' the next check.
               If (PatSummary.ItemLast.Summary.FirstVisit = EMPTYDATE) Or _
                   (PatSummary.ItemLast.Summary.FirstVisit > Summary.FirstVisit) Then
                   PatSummary.ItemLast.Summary.FirstVisit = Summary.FirstVisit
               End If
               If (PatSummary.ItemLast.Summary.LastVisit = EMPTYDATE) Or _
                   (PatSummary.ItemLast.Summary.LastVisit < Summary.LastVisit) Then
                   PatSummary.ItemLast.Summary.LastVisit = Summary.LastVisit
               End If
               ' Only claims whose balance is nonzero take part. Each one raises the count by one
               ' and adds its PatientCredit, not its balance, to sumBalance.
               If Summary.Balance <> 0 Then
                   countNegBalance = countNegBalance + 1
                   sumBalance = sumBalance + Summary.PatientCredit
               End If
           Next

           PatSummary.ItemLast.Summary.FloatingCredit = Main.DM.GetPatientCopay(IdPatient)
           PatSummary.ItemLast.Summary.CanceledCodes = Main.DM.GetCanceledCodes(IdPatient)
           ' Example: nCoPay 20 and three claims with nonzero balance carrying patient credits 10,
           ' 0 and 5 give 20*3 - 15 = 45. With no claims, or none with a balance, both terms are
           ' zero and DueCredit is 0.
           PatSummary.ItemLast.Summary.DueCredit = nCoPay * countNegBalance - sumBalance
           dv.Table.Clear()
           dv.Dispose()
           dv = Nothing

           Return PatSummary
       End Function

       ''' <summary>
       ''' Returns a new collection holding the group with this id, or an empty collection when no
       ''' row has that id.
       ''' </summary>
       Friend Function GetPatGroup(ByVal IdPatGroup As Integer) As arPatGroups

           Dim PatGroups As New arPatGroups()

           _GetPatGroup(IdPatGroup, PatGroups)

           Return PatGroups
       End Function
       ''' <summary>
       ''' Lists every patient group, one entry per PATGROUP row, in CODE order or, for any other
       ''' sort value, NAME order.
       ''' </summary>
       Friend Overloads Function GetPatGroups(ByVal SortField As arPatGroups.SortFields) As arPatGroups

           Dim dv As DataView
           Dim i As Integer, IdPatGroup As Integer
           Dim dr As DataRowView

           Dim PatGroups As New arPatGroups()

           Dim strSortField As String
           Select Case SortField
               Case arPatGroups.SortFields.CODE
                   strSortField = "CODE"
               Case Else
                   strSortField = "NAME"
           End Select

           ' Only the ids are used from this query; each group is read again by _GetPatGroup, so N
           ' groups cost N+1 queries. Entries are appended in this query's order, which makes the
           ' collection come out sorted.
           dv = Main.DM.GetData("select ID, CODE, NAME from PATGROUP order by " & strSortField)

           Dim iCnt As Integer = dv.Count - 1
           For i = 0 To iCnt
               dr = dv(i)
               IdPatGroup = dr("ID")
               _GetPatGroup(IdPatGroup, PatGroups)
           Next

           dv.Table.Clear()
           dv.Dispose()
           dv = Nothing
           dr = Nothing
           Return PatGroups
       End Function

       ''' <summary>
       ''' Appends to PatGroups the group row with the given ID, if any, with CODE and NAME trimmed.
       ''' Existing entries are left as they are, so calling it twice with the same id adds a
       ''' duplicate entry.
       ''' </summary>
       Private Sub _GetPatGroup(ByVal IdPatGroup As Integer, ByRef PatGroups As arPatGroups)

           Dim dv As DataView
           Dim i As Integer
           Dim dr As DataRowView

           dv = Main.DM.GetData("select ID, CODE, NAME from PATGROUP " & _
                                "where ID=" & IdPatGroup.ToString)

           Dim iCnt As Integer = dv.Count - 1
           For i = 0 To iCnt
               dr = dv(i)
               With PatGroups
                   .AddPatGroup(dr("ID"), CStr(dr("CODE")).Trim, CStr(dr("NAME")).Trim)
               End With
           Next

           dv.Table.Clear()
           dv.Dispose()
           dv = Nothing
           dr = Nothing
       End Sub
#End Region

       ''' <summary>
       ''' Reads all payment/adjustment rows of one claim and folds them into a status through the
       ''' DataView overload.
       ''' </summary>
       Friend Overloads Function GetPaynAdjStatus(ByVal IdClaim As Integer) As PaynAdjStatus
           Dim PNBDATE As DateTime
           Dim PNBTYPE As Integer, PNBTYPE2 As Integer
           Dim dv As DataView

           ' Ordering by PNBDATE matters: the IsLast flags and saved dates are overwritten row by
           ' row, so the final state reflects the latest-dated record.
           dv = Main.DM.GetData("select * from PAYNADJ where IDCLAIMS=" & IdClaim.ToString & " order by PNBDATE")
           Return GetPaynAdjStatus(dv)
       End Function

       ''' <summary>
       ''' Folds PAYNADJ rows, in the view's current order, into a fresh status object. PNBTYPE
       ''' picks the kind of record and PNBTYPE2 the party. Each Is_ flag only ever goes from False
       ''' to True, so it records that such a record ever occurred. The IsLast_BILLED flags track
       ''' which party was billed most recently.
       ''' </summary>
       Friend Overloads Function GetPaynAdjStatus(ByVal dvPaynAdj As DataView) As PaynAdjStatus
           Dim PNBDATE As DateTime
           Dim PNBTYPE As Integer, PNBTYPE2 As Integer

           Dim PaynAdjStatus As New PaynAdjStatus
           Dim iCnt As Integer = dvPaynAdj.Count - 1
           For i As Integer = 0 To iCnt
               ' Set inside the loop, so IsAnyRecord stays False only for an empty view.
               PaynAdjStatus.IsAnyRecord = True
               Dim dr As DataRowView = dvPaynAdj.Item(i)
               PNBTYPE = dr("PNBTYPE")
               PNBTYPE2 = dr("PNBTYPE2")
               PNBDATE = dr("PNBDATE")

               ' Unknown kinds or parties call mse with a code and the loop carries on with the
               ' next row; nothing is thrown from here.
               Select Case PNBTYPE
                   Case CN_PAYMENT_1
                       '1 - payment
                       PaynAdjStatus.Is_PAYMENT_1 = True
                       PaynAdjStatus.SaveDate_PAYMENT(PNBDATE)
                       ' A payment clears only the secondary and patient "last billed" flags.
                       ' Example: billed primary, then paid primary leaves
                       ' IsLast_BILLED_PRIMARY_21 True. Billed secondary, then paid secondary
                       ' leaves no IsLast flag set.
                       PaynAdjStatus.IsLast_BILLED_SECONDARY_22 = False
                       PaynAdjStatus.IsLast_BILLED_PATIENT_23 = False
                       Select Case PNBTYPE2
                           Case CN_PRIMARY_1
                               '11
                               PaynAdjStatus.Is_PAYMENT_PRIMARY_11 = True
                           Case CN_SECONDARY_2
                               '12
                               PaynAdjStatus.Is_PAYMENT_SECONDARY_12 = True
                           Case CN_TERTIARY_6
                               PaynAdjStatus.Is_PAYMENT_TERTIARY_15 = True
                           Case CN_INDEPENDENT_7
                               PaynAdjStatus.Is_PAYMENT_INDEPENDENT_16 = True
                           Case CN_PATIENT_3
                               '13
                               PaynAdjStatus.Is_PAYMENT_PATIENT_13 = True
                           Case CN_LAWYER_4
                               '14
                               PaynAdjStatus.Is_PAYMENT_LAWYER_14 = True
                           Case Else
                               mse("Er031")
                       End Select

                   Case CN_BILLED_2
                       '2 - bill
                       PaynAdjStatus.Is_BILLED_2 = True
                       PaynAdjStatus.SaveDate_BILLED(PNBDATE)
                       ' Each billing branch sets its own IsLast flag and clears the other five,
                       ' so after any billing row exactly one IsLast flag is True.
                       Select Case PNBTYPE2
                           Case CN_PRIMARY_1
                               '21 - primary
                               PaynAdjStatus.Is_BILLED_PRIMARY_21 = True
                               PaynAdjStatus.IsLast_BILLED_PRIMARY_21 = True
                               PaynAdjStatus.IsLast_BILLED_SECONDARY_22 = False
                               PaynAdjStatus.IsLast_BILLED_TERTIARY_25 = False
                               PaynAdjStatus.IsLast_BILLED_INDEPENDENT_26 = False
                               PaynAdjStatus.IsLast_BILLED_PATIENT_23 = False
                               PaynAdjStatus.IsLast_BILLED_LAWYER_24 = False
                           Case CN_SECONDARY_2
                               '22 - secondary
                               PaynAdjStatus.Is_BILLED_SECONDARY_22 = True
                               PaynAdjStatus.IsLast_BILLED_PRIMARY_21 = False
                               PaynAdjStatus.IsLast_BILLED_SECONDARY_22 = True
                               PaynAdjStatus.IsLast_BILLED_TERTIARY_25 = False
                               PaynAdjStatus.IsLast_BILLED_INDEPENDENT_26 = False
                               PaynAdjStatus.IsLast_BILLED_PATIENT_23 = False
                               PaynAdjStatus.IsLast_BILLED_LAWYER_24 = False
                               PaynAdjStatus.SaveDate_BILLED_SECONDARY(PNBDATE)
                           Case CN_TERTIARY_6
                               PaynAdjStatus.Is_BILLED_TERTIARY_25 = True
                               PaynAdjStatus.IsLast_BILLED_PRIMARY_21 = False
                               PaynAdjStatus.IsLast_BILLED_SECONDARY_22 = False
                               PaynAdjStatus.IsLast_BILLED_TERTIARY_25 = True
                               PaynAdjStatus.IsLast_BILLED_INDEPENDENT_26 = False
                               PaynAdjStatus.IsLast_BILLED_PATIENT_23 = False
                               PaynAdjStatus.IsLast_BILLED_LAWYER_24 = False
                               PaynAdjStatus.SaveDate_BILLED_TERTIARY(PNBDATE)
                           Case CN_INDEPENDENT_7
                               PaynAdjStatus.Is_BILLED_INDEPENDENT_26 = True
                               PaynAdjStatus.IsLast_BILLED_PRIMARY_21 = False
                               PaynAdjStatus.IsLast_BILLED_SECONDARY_22 = False
                               PaynAdjStatus.IsLast_BILLED_TERTIARY_25 = False
                               PaynAdjStatus.IsLast_BILLED_INDEPENDENT_26 = True
                               PaynAdjStatus.IsLast_BILLED_PATIENT_23 = False
                               PaynAdjStatus.IsLast_BILLED_LAWYER_24 = False
                               PaynAdjStatus.SaveDate_BILLED_INDEPENDENT(PNBDATE)
                           Case CN_PATIENT_3
                               '23 - patient
                               PaynAdjStatus.Is_BILLED_PATIENT_23 = True
                               PaynAdjStatus.IsLast_BILLED_PRIMARY_21 = False
                               PaynAdjStatus.IsLast_BILLED_SECONDARY_22 = False
                               PaynAdjStatus.IsLast_BILLED_TERTIARY_25 = False
                               PaynAdjStatus.IsLast_BILLED_INDEPENDENT_26 = False
                               PaynAdjStatus.IsLast_BILLED_PATIENT_23 = True
                               PaynAdjStatus.IsLast_BILLED_LAWYER_24 = False
                               PaynAdjStatus.SaveDate_BILLED_PATIENT(PNBDATE)
                           Case CN_LAWYER_4
                               '24 - lawyer
                               PaynAdjStatus.Is_BILLED_LAWYER_24 = True
                               PaynAdjStatus.IsLast_BILLED_PRIMARY_21 = False
                               PaynAdjStatus.IsLast_BILLED_SECONDARY_22 = False
                               PaynAdjStatus.IsLast_BILLED_TERTIARY_25 = False
                               PaynAdjStatus.IsLast_BILLED_INDEPENDENT_26 = False
                               PaynAdjStatus.IsLast_BILLED_PATIENT_23 = False
                               PaynAdjStatus.IsLast_BILLED_LAWYER_24 = True
                               PaynAdjStatus.SaveDate_BILLED_LAWYER(PNBDATE)
                           Case Else
                               mse("Er032")
                       End Select

                   Case CN_ADJUSTMENTS_3
                       PaynAdjStatus.Is_ADJUSTMENTS_3 = True

                       ' Adjustments, refunds, copays and deductibles clear every IsLast flag
                       ' except the lawyer one, which only a later billing row resets.
                       PaynAdjStatus.IsLast_BILLED_PRIMARY_21 = False
                       PaynAdjStatus.IsLast_BILLED_SECONDARY_22 = False
                       PaynAdjStatus.IsLast_BILLED_TERTIARY_25 = False
                       PaynAdjStatus.IsLast_BILLED_INDEPENDENT_26 = False
                       PaynAdjStatus.IsLast_BILLED_PATIENT_23 = False
                       Select Case PNBTYPE2
                           Case CN_PRIMARY_1
                               PaynAdjStatus.Is_ADJUSTMENTS_PRIMARY_31 = True
                           Case CN_SECONDARY_2
                               PaynAdjStatus.Is_ADJUSTMENTS_SECONDARY_32 = True
                           Case CN_TERTIARY_6
                               PaynAdjStatus.Is_ADJUSTMENTS_TERTIARY_35 = True
                           Case CN_INDEPENDENT_7
                               PaynAdjStatus.Is_ADJUSTMENTS_INDEPENDENT_36 = True
                           Case CN_PATIENT_3
                               PaynAdjStatus.Is_ADJUSTMENTS_PATIENT_33 = True
                           Case CN_LAWYER_4
                               PaynAdjStatus.Is_ADJUSTMENTS_LAWYER_34 = True
                           Case Else
                               mse("Er033")
                       End Select

                   Case CN_REFUND_4
                       PaynAdjStatus.Is_REFUND_4 = True

                       PaynAdjStatus.IsLast_BILLED_PRIMARY_21 = False
                       PaynAdjStatus.IsLast_BILLED_SECONDARY_22 = False
                       PaynAdjStatus.IsLast_BILLED_TERTIARY_25 = False
                       PaynAdjStatus.IsLast_BILLED_INDEPENDENT_26 = False
                       PaynAdjStatus.IsLast_BILLED_PATIENT_23 = False
                       Select Case PNBTYPE2
                           Case CN_PRIMARY_1
                               PaynAdjStatus.Is_REFUND_PRIMARY_41 = True
                           Case CN_SECONDARY_2
                               PaynAdjStatus.Is_REFUND_SECONDARY_42 = True
                           Case CN_TERTIARY_6
                               PaynAdjStatus.Is_REFUND_TERTIARY_45 = True
                           Case CN_INDEPENDENT_7
                               PaynAdjStatus.Is_REFUND_INDEPENDENT_46 = True
                           Case CN_PATIENT_3
                               PaynAdjStatus.Is_REFUND_PATIENT_43 = True
                           Case CN_LAWYER_4
                               PaynAdjStatus.Is_REFUND_LAWYER_44 = True
                           Case Else
                               mse("Er034")
                       End Select

                   Case CN_COPAY_5
                       PaynAdjStatus.Is_COPAY_5 = True
                       PaynAdjStatus.SaveDate_COPAY(PNBDATE)

                       PaynAdjStatus.IsLast_BILLED_PRIMARY_21 = False
                       PaynAdjStatus.IsLast_BILLED_SECONDARY_22 = False
                       PaynAdjStatus.IsLast_BILLED_TERTIARY_25 = False
                       PaynAdjStatus.IsLast_BILLED_INDEPENDENT_26 = False
                       PaynAdjStatus.IsLast_BILLED_PATIENT_23 = False
                       Select Case PNBTYPE2
                           Case CN_PRIMARY_1
                               PaynAdjStatus.Is_COPAY_PRIMARY_51 = True
                           Case CN_SECONDARY_2
                               PaynAdjStatus.Is_COPAY_SECONDARY_52 = True
                           Case CN_TERTIARY_6
                               PaynAdjStatus.Is_COPAY_TERTIARY_55 = True
                           Case CN_INDEPENDENT_7
                               PaynAdjStatus.Is_COPAY_INDEPENDENT_56 = True
                           Case CN_PATIENT_3
                               PaynAdjStatus.Is_COPAY_PATIENT_53 = True
                           Case CN_LAWYER_4
                               PaynAdjStatus.Is_COPAY_LAWYER_54 = True
                           Case Else
                               mse("Er035")
                       End Select

                   Case CN_DEDUCTIBLE_BILLED_6
                       PaynAdjStatus.Is_DEDUCTIBLE_6 = True

                       PaynAdjStatus.IsLast_BILLED_PRIMARY_21 = False
                       PaynAdjStatus.IsLast_BILLED_SECONDARY_22 = False
                       PaynAdjStatus.IsLast_BILLED_TERTIARY_25 = False
                       PaynAdjStatus.IsLast_BILLED_INDEPENDENT_26 = False
                       PaynAdjStatus.IsLast_BILLED_PATIENT_23 = False
                       Select Case PNBTYPE2
                           Case CN_PRIMARY_1
                               '61
                               PaynAdjStatus.Is_DEDUCTIBLE_PRIMARY_61 = True
                           Case CN_SECONDARY_2
                               PaynAdjStatus.Is_DEDUCTIBLE_SECONDARY_62 = True
                           Case CN_TERTIARY_6
                               PaynAdjStatus.Is_DEDUCTIBLE_TERTIARY_65 = True
                           Case CN_INDEPENDENT_7
                               PaynAdjStatus.Is_DEDUCTIBLE_INDEPENDENT_66 = True
                           Case CN_PATIENT_3
                               '63
                               PaynAdjStatus.Is_DEDUCTIBLE_PATIENT_63 = True
                           Case CN_LAWYER_4
                               PaynAdjStatus.Is_DEDUCTIBLE_LAWYER_64 = True
                           Case Else
                               mse("Er036")
                       End Select

                   ' Document rows set only their own flag and leave the IsLast flags and saved
                   ' dates untouched.
                   Case CN_DOCUMENT_7
                       PaynAdjStatus.Is_DOCUMENT_7 = True

                   Case CN_REASSIGN_8
                       PaynAdjStatus.Is_REASSIGN_8 = True
                       ' Reassign rows only check that the party is one of the six known ones;
                       ' they change no party-specific flag.
                       Select Case PNBTYPE2
                           Case CN_PRIMARY_1, CN_SECONDARY_2, CN_TERTIARY_6, CN_INDEPENDENT_7, CN_PATIENT_3, CN_LAWYER_4
                               'ok
                           Case Else
                               mse("Er036")
                       End Select

                   Case CN_DEDUCTIBLE_PAYMENT_9
                       ' A deductible payment is recorded as an ordinary payment, with the same
                       ' party flags and the payment date. Unlike the plain payment branch, it
                       ' also clears the tertiary and independent IsLast flags but keeps the
                       ' primary one.
                       PaynAdjStatus.Is_PAYMENT_1 = True
                       PaynAdjStatus.SaveDate_PAYMENT(PNBDATE)

                       PaynAdjStatus.IsLast_BILLED_SECONDARY_22 = False
                       PaynAdjStatus.IsLast_BILLED_TERTIARY_25 = False
                       PaynAdjStatus.IsLast_BILLED_INDEPENDENT_26 = False
                       PaynAdjStatus.IsLast_BILLED_PATIENT_23 = False
                       Select Case PNBTYPE2
                           Case CN_PRIMARY_1
                               '11
                               PaynAdjStatus.Is_PAYMENT_PRIMARY_11 = True
                           Case CN_SECONDARY_2
                               '12
                               PaynAdjStatus.Is_PAYMENT_SECONDARY_12 = True
                           Case CN_TERTIARY_6
                               PaynAdjStatus.Is_PAYMENT_TERTIARY_15 = True
                           Case CN_INDEPENDENT_7
                               PaynAdjStatus.Is_PAYMENT_INDEPENDENT_16 = True
                           Case CN_PATIENT_3
                               '13
                               PaynAdjStatus.Is_PAYMENT_PATIENT_13 = True
                           Case CN_LAWYER_4
                               '14
                               PaynAdjStatus.Is_PAYMENT_LAWYER_14 = True
                           Case Else
                               mse("Er031")
                       End Select

                   ' Patient-responsibility rows are accepted but change nothing, so they do not
                   ' fall into the error branch.
                   Case CN_PAT_RESPONSIBILITY_10
                       '10
                   Case Else
                       mse("Er030")
               End Select
           Next

           Return PaynAdjStatus
       End Function

       ''' <summary>
       ''' Returns one entry per patient whose IDPHYSPROV is this provider, each with up to four
       ''' insurers (primary, secondary, tertiary, independent) taken from active INSURDETAILS rows.
       ''' </summary>
       Friend Function GetProviderPatients(ByVal IdProvider As Integer) As arPatients
           Dim PatId As Integer
           Dim dv As DataView

           ' Each left join keeps the patient when no active policy of that type exists, leaving
           ' the column DBNull. If a patient has two active policies of one type, the join returns
           ' a row per combination and each row adds a patient entry.
           dv = Main.DM.GetData("select PATIENT2.ID,PINS.IDINSUR AS PIIDINSUR,SINS.IDINSUR AS SIIDINSUR, TINS.IDINSUR AS TIIDINSUR, IINS.IDINSUR AS IIIDINSUR from PATIENT2 " & _
               "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " & _
               "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
               "left join INSURDETAILS TINS on PATIENT2.ID=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE " & _
               "left join INSURDETAILS IINS on PATIENT2.ID=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.ISACTIVE " & _
                   "where IDPHYSPROV=" & IdProvider.ToString)
           Dim Patients As arPatients = New arPatients()
           If dv.Count > 0 Then

               Dim nCnt As Integer = dv.Count - 1
               For i As Integer = 0 To nCnt
                   PatId = dv(i)("ID")
                   Patients.AddPatient(PatId)
                   ' A missing policy becomes drInsur(0), so every slot is filled and callers see
                   ' insurer id 0 instead of Nothing.
                   If TypeOf (dv(i)("PIIDINSUR")) Is DBNull Then
                       Patients.ItemLast.InsurPri = New arInsurs.drInsur(0)
                   Else
                       Patients.ItemLast.InsurPri = New arInsurs.drInsur(CInt(dv(i)("PIIDINSUR")))
                   End If

                   If TypeOf (dv(i)("SIIDINSUR")) Is DBNull Then
                       Patients.ItemLast.InsurSec = New arInsurs.drInsur(0)
                   Else
                       Patients.ItemLast.InsurSec = New arInsurs.drInsur(CInt(dv(i)("SIIDINSUR")))
                   End If

                   If TypeOf (dv(i)("TIIDINSUR")) Is DBNull Then
                       Patients.ItemLast.InsurTer = New arInsurs.drInsur(0)
                   Else
                       Patients.ItemLast.InsurTer = New arInsurs.drInsur(CInt(dv(i)("TIIDINSUR")))
                   End If

                   If TypeOf (dv(i)("IIIDINSUR")) Is DBNull Then
                       Patients.ItemLast.InsurInd = New arInsurs.drInsur(0)
                   Else
                       Patients.ItemLast.InsurInd = New arInsurs.drInsur(CInt(dv(i)("IIIDINSUR")))
                   End If
               Next
           End If
           Return Patients

       End Function

       ''' <summary>
       ''' Returns a new collection holding the provider with this id, or an empty one when no PHYS
       ''' row matches.
       ''' </summary>
       Friend Function GetProvider(ByVal IdProvider As Integer) As arProviders

           Dim Providers As arProviders = New arProviders()

           _GetProvider(IdProvider, Providers)

           Return Providers
       End Function

       ''' <summary>
       ''' Lists the PHYS rows flagged as providers, sorted by CODE or, for any other sort value, by
       ''' "last, first" name built in the query.
       ''' </summary>
       Friend Overloads Function GetProviders(ByVal SortField As arProviders.SortFields) As arProviders
           Dim dv As DataView
           Dim i As Integer, IdProvider As Integer
           Dim dr As DataRowView

           Dim Providers As arProviders = New arProviders()

           Dim strSortField As String
           Select Case SortField
               Case arProviders.SortFields.CODE
                   strSortField = "CODE"
               Case Else
                   strSortField = "FULLNAME"
           End Select

           ' FULLNAME exists here only for sorting; the stored names come from the per-id read in
           ' _GetProvider.
           dv = Main.DM.GetData("select ID, CODE, alltrim(LASTNAME)+ ', ' + alltrim(FIRSTNAME) as FULLNAME from PHYS " & _
                                "where PROVIDER order by " & strSortField)

           Dim nCnt As Integer = dv.Count - 1
           For i = 0 To nCnt
               dr = dv(i)
               IdProvider = dr("ID")
               _GetProvider(IdProvider, Providers)
           Next

           dv.Table.Clear()
           dv.Dispose()
           dv = Nothing
           dr = Nothing
           Return Providers
       End Function

       ''' <summary>
       ''' Appends the PHYS row with the given ID to Providers, with code, names, title and phone
       ''' all trimmed.
       ''' </summary>
       Private Sub _GetProvider(ByVal IdProvider As Integer, ByRef Providers As arProviders)

           Dim dv As DataView
           Dim i As Integer
           Dim dr As DataRowView

           dv = Main.DM.GetData("select ID, CODE, LASTNAME, FIRSTNAME, MIDDLENAME, TITLE, PHONE from PHYS " & _
                                "where ID=" & IdProvider.ToString)

           Dim nCnt As Integer = dv.Count - 1
           For i = 0 To nCnt
               dr = dv(i)
               With Providers
                   .AddProvider(dr("ID"), _
                                CStr(dr("CODE")).Trim, _
                                CStr(dr("LASTNAME")).Trim, _
                                CStr(dr("FIRSTNAME")).Trim)
                   ' These follow AddProvider because they are set through ItemLast, the entry
                   ' that call just appended.
                   .ItemLast.MiddleName = CStr(dr("MIDDLENAME")).Trim
                   .ItemLast.Title = CStr(dr("TITLE")).Trim
                   .ItemLast.Phone = CStr(dr("PHONE")).Trim
               End With
           Next

           dv.Table.Clear()
           dv.Dispose()
           dv = Nothing
           dr = Nothing
       End Sub

       ''' <summary>
       ''' Picks a provider identifier code for a given insurer. It prefers a PHYSIDS row for that
       ''' exact insurer and otherwise falls back to a row whose IDTYPE equals the insurer's PB33
       ''' type. Returns "" when neither exists or IdInsur is below 1.
       ''' </summary>
       Friend Function GetPhysInsIdCode(ByVal IdProvider As Integer, ByVal IdInsur As Integer, ByVal nIdType As ZENTEVEL.bsDbfDatasetPhys.IDType) As String
           Dim dv As DataView
           Dim i As Integer
           Dim dr As DataRowView
           Dim strIdType As String
           Dim iPB33Type As Integer

           Dim nReturnVal As String = ""
           ' The guard runs before any query, so ids 0 and below never reach the database.
           If IdInsur < 1 Then
               Return ""
           End If
           Select Case nIdType
               Case bsDbfDatasetPhys.IDType.ID24k
                   strIdType = "CODE24K"
               Case bsDbfDatasetPhys.IDType.ID31
                   strIdType = "CODE31"
               Case bsDbfDatasetPhys.IDType.ID33
                   strIdType = "CODE33"
               Case bsDbfDatasetPhys.IDType.IDERef
                   strIdType = "CODEEREF"
               Case bsDbfDatasetPhys.IDType.ID33NPI
                   strIdType = "CODE33ANPI"
               ' Any IDType not listed reads the CODEEREF column.
               Case Else
                   strIdType = "CODEEREF"
           End Select
           iPB33Type = Main.DM.GetPB33TypeById(IdInsur)


           dv = Main.DM.GetData("select * from PHYSIDS where IDPHYS=" & IdProvider.ToString)

           Dim nCnt As Integer = dv.Count - 1
           ' The exact-insurer pass runs over all rows first, so it wins even if an earlier row
           ' matches by type. Example: rows (IDINSUR 5, IDTYPE 1) and (IDINSUR 9, IDTYPE 2), asked
           ' for insurer 9 whose PB33 type is 1, return the second row's code.
           For i = 0 To nCnt    'find precise Insurance parameters for a Phys
               dr = dv(i)
               If dr("IDINSUR") = IdInsur Then
                   nReturnVal = CStr(dr(strIdType)).Trim
                   dv.Dispose()
                   dv = Nothing
                   Return nReturnVal
               End If
           Next
           ' Within each pass the first matching row wins. The query has no ORDER BY, so which row
           ' is first follows the order the rows come back in.
           For i = 0 To nCnt    'find PB33 style parameters for a Phys
               dr = dv(i)
               If dr("IDTYPE") = iPB33Type Then
                   nReturnVal = CStr(dr(strIdType)).Trim
                   dv.Dispose()
                   dv = Nothing
                   Return nReturnVal
               End If
           Next
           'nobody found
           dv.Dispose()
           dv = Nothing
           Return nReturnVal
       End Function

       ''' <summary>
       ''' Same two-pass lookup as GetPhysInsIdCode, but with a narrower column map: ID33NPI is not
       ''' mapped here, so it falls through to CODEEREF.
       ''' </summary>
       Friend Function GetPhysInsIdCodeEB(ByVal IdProvider As Integer, ByVal IdInsur As Integer, ByVal nIdType As ZENTEVEL.bsDbfDatasetPhys.IDType) As String
           Dim dv As DataView
           Dim i As Integer
           Dim dr As DataRowView
           Dim strIdType As String
           Dim iPB33Type As Integer

           Dim nReturnVal As String = ""
           If IdInsur < 1 Then
               Return ""
           End If
           Select Case nIdType
               Case bsDbfDatasetPhys.IDType.ID24k
                   strIdType = "CODE24K"
               Case bsDbfDatasetPhys.IDType.ID31
                   strIdType = "CODE31"
               Case bsDbfDatasetPhys.IDType.ID33
                   strIdType = "CODE33"
               Case Else
                   strIdType = "CODEEREF"
           End Select
           iPB33Type = Main.DM.GetPB33TypeById(IdInsur)


           dv = Main.DM.GetData("select * from PHYSIDS where IDPHYS=" & IdProvider.ToString)

           Dim nCnt As Integer = dv.Count - 1
           For i = 0 To nCnt    'find precise Insurance parameters for a Phys
               dr = dv(i)
               If dr("IDINSUR") = IdInsur Then
                   nReturnVal = CStr(dr(strIdType)).Trim
                   dv.Dispose()
                   dv = Nothing
                   Return nReturnVal
               End If
           Next
           For i = 0 To nCnt    'find PB33 style parameters for a Phys
               dr = dv(i)
               If dr("IDTYPE") = iPB33Type Then
                   nReturnVal = CStr(dr(strIdType)).Trim
                   dv.Dispose()
                   dv = Nothing
                   Return nReturnVal
               End If
           Next
           'nobody found
           dv.Dispose()
           dv = Nothing
           Return nReturnVal
       End Function

       ''' <summary>
       ''' Turns an insurer into the name of its PB33 type and looks that name up in ProvNPI first.
       ''' InsIdTypes is consulted only when the first lookup returns an empty string.
       ''' </summary>
       Friend Function GetInsurNPICode(ByVal IdInsur As Integer) As String
           Dim sIdType As String
           Dim nReturnVal As String = ""

           sIdType = GetInsurIdTypeAsString(IdInsur)
           nReturnVal = Main.DM.ProvNPI.GetCodeByName(sIdType)
           If nReturnVal = "" Then
               nReturnVal = Main.DM.InsIdTypes.GetCodeByName(sIdType)
           End If
           Return nReturnVal
       End Function
       ''' <summary>
       ''' Reads the insurer's PB33 value from INSUR and returns the matching name from InsTypePB33.
       ''' </summary>
       Friend Function GetInsurIdTypeAsString(ByVal IdInsur As Integer) As String
           Dim iPB33Type As Integer
           Dim nReturnVal As String = ""

           ' Only an id of exactly 0 skips the query. Negative ids are still looked up, unlike the
           ' below-1 guard in the code lookups above.
           If IdInsur = 0 Then
               Return ""
           End If
           ' 0- commercial ,1 - Medicare
           iPB33Type = Main.DM.GetDataFieldInt("select PB33 from INSUR where ID=" & IdInsur.ToString)
           nReturnVal = Main.DM.InsTypePB33.GetNameById(iPB33Type)

           Return nReturnVal
       End Function


       ''' <summary>
       ''' Links a user to a provider by inserting one row under a newly issued id.
       ''' </summary>
       Friend Sub AddUserProv(ByVal nIdUser As Integer, ByVal nIdProv As Integer)
           Dim nId As Integer
           Dim sSector As String = ""
           ' The target table name is assembled from three literal pieces before it goes into the
           ' insert text.
           sSector = sSector & "PA"
           sSector = sSector & "TO"
           sSector = sSector & "LD"
           Dim field As String
           Dim value As String
           Dim strInsertSql As String

           ' The key comes from Main.PK, so every call inserts a new row even for a pair that is
           ' already linked.
           nId = Main.PK.GetNewId()

           ' The user id is stored in IDPAT and the provider id in IDCITY; anything reading these
           ' links has to use those columns.
           Main.DM.Execute("insert into " & sSector & " (ID,IDPAT,IDCITY) values (" & _
                                                          nId.ToString & "," & _
                                                          nIdUser.ToString & "," & _
                                                          nIdProv.ToString & ")")
       End Sub

#Region " Other "


#End Region

   End Class
