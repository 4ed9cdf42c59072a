' Lets the user choose insurance claims billed on paper and print them on 1500 forms, then
' optionally record the billing and mark the claims processed. Run drives two dialog loops. The
' first loop selects claims for the payer level given by the bBill flags, and in secondary mode
' also by the shared Main.SS.SecPayStatus. The second loop re-selects claims that are already
' processed, and a GoTo sends the user from it back to the first loop when they switch to
' secondary. Every fetched view passes through UpdateFields, which adds selection and display
' columns, before a browse layout is built and a lookup form is shown; the form's DialogResult
' then switches payer level or stage, or ends the loop. When the loops end, the view last in use
' goes to CreateReport1500Form, which groups the selected claims by patient, splits their service
' lines into pages of six, shows the report and, on confirmation, updates the claims.
#Region " Imports "

Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic

#End Region

''' <summary>
''' Holds the payer-level flags and ClaimType from one dialog round to the next and into the report
''' call. The secondary payment status, which also steers selection, is kept in
''' Main.SS.SecPayStatus, and the constructor resets it.
''' </summary>
Friend Class Rep1500Form

#Region " Rep 1500 for Secondary "
    ''' <summary>
    ''' Set True only together with the primary branch of a dialog result. The queries and
    ''' UpdateFields take their primary-style form whenever the tertiary, independent and secondary
    ''' flags are all False, which is also the state of a new instance.
    ''' </summary>
    Private bBillPrimary As Boolean = False
    ''' <summary>
    ''' When True, selection filters by Main.SS.SecPayStatus and by an active paper-billed secondary
    ''' insurer. The secondary queries return PIIDINSUR and SIIDINSUR like the primary ones, so
    ''' UpdateFields handles both modes in its last branch.
    ''' </summary>
    Private bBillSecondary As Boolean = False
    ''' <summary>
    ''' When True, the queries join the active Tertiary insurance row and return TIIDINSUR in place
    ''' of PIIDINSUR, and the grids label the _INSURANCE column Tertiary.
    ''' </summary>
    Private bBillTertiary As Boolean = False
    ''' <summary>
    ''' When True, the queries join the Independent row whose IDINSUR matches the claim's own
    ''' IDINSUR rather than an ISACTIVE row. They return IIIDINSUR and TIIDINSUR, so the second grid
    ''' column shows the tertiary insurer.
    ''' </summary>
    Private bBillIndependent As Boolean = False
    ''' <summary>
    ''' Becomes 1 when the non-UB04 browse reports IsSelected after a lookup closes, and 2
    ''' otherwise. It picks which view Run prints and is passed on to FrRpt1500. It stays zero until
    ''' a lookup has closed, so direct callers of CreateReport1500Form pass zero unless they set it.
    ''' </summary>
    Friend ClaimType As Integer
    ''' <summary>
    ''' Every exit shown returns False, including reaching End Function, which yields the Boolean
    ''' default. Printing happens inside the method, through the CreateReport1500Form call at its
    ''' end, so the result does not tell a print from a cancel.
    ''' </summary>
    Friend Function Run(ByVal loFrMain As FrMain) As Boolean

        ' True sends control into the reprocess loop once the selection loop ends. It is set only
        ' on paths that leave that loop, and the GoTo from the reprocess dialog clears it again.
        Dim bPrinted As Boolean
        Dim StrSelect As String
        Dim dvClaims As DataView = Nothing
        ' Stays Nothing unless Main.LC.EnbUB04 is True, because only then is its query run.
        Dim dvClaimsUb04 As DataView = Nothing
        Dim dvClaimBrowse As bsDataGrid.bsBrowseInfo = Nothing
        Dim dvClaimBrowseUb04 As bsDataGrid.bsBrowseInfo = Nothing
        Dim dvClaimReProcessBrowse As bsDataGrid.bsBrowseInfo = Nothing
        Dim dvClaimReProcessBrowseUb04 As bsDataGrid.bsBrowseInfo = Nothing
        ' Carries the ChRecordTransaction checkbox from one dialog round to the next so the user's
        ' choice is shown again. At the end it tells CreateReport1500Form whether to write
        ' bill-sent entries and balances.
        Dim bRecordTransaction As Boolean = True
        ' Condition of both loops. It is still True when the GoTo re-enters the first loop,
        ' because the branch that jumps does not clear it.
        Dim bNextStep As Boolean = True
        ' False lists processed claims that are unpaid with a positive balance. True lists
        ' processed claims with zero balance or marked paid. Only Retry in the reprocess dialog
        ' flips it.
        Dim bReProcess As Boolean = False
        ' Starts at the Integer default of zero and changes only through dialog results. It picks
        ' what an empty result does, is passed to both lookup forms, and selects the bill-sent
        ' code when recording.
        Dim TypeIndex As Integer
        ' Prompt names the current secondary status and PromptReProcess the next one offered when
        ' nothing matches. Both stay empty outside secondary mode and for the closed status, and
        ' an empty Prompt makes an empty result end Run.
        Dim Prompt As String = ""
        Dim PromptReProcess As String = ""
' Target of the GoTo from the reprocess dialog's secondary choice. The GoTo re-enters this loop
' with secondary flags set, the status reset to PayPrimary and bPrinted cleared.
SkipToDownPrint:
        Do While bNextStep
            Main.WaitShow()
            ' here we need to go into secondary claims only. but we need to be sure that all patient claims have no balance
            If bBillSecondary Then

                Dim QuerySubPart As String
                ' The statuses form a chain: PayPrimary, NonPayPrimary, BillSecondary, then any
                ' other value. Each of the first three narrows claims by ISPRIPAID and ISSECBILL
                ' and requires an unpaid positive balance. The last catches claims with zero
                ' balance or marked paid.
                Select Case Main.SS.SecPayStatus
                    Case SecondaryPayStatus.PayStatus.PayPrimary
                        ' Billing Primay Step 1 \ # 5 \ Section 2
                        ' show claims:
                        '  claims.isPriPaid AND BALANCE>0
                        QuerySubPart = " AND CLAIMS.ISPRIPAID AND !CLAIMS.ISSECBILL AND CLAIMS.BALANCE>0 AND !CLAIMS.PAID"
                        ' These texts are used only when this mode finds no claims, in the
                        ' question that offers to move on to the next status.
                        Prompt = "Primary Paid"
                        PromptReProcess = "Primary Non Paid"
                    Case SecondaryPayStatus.PayStatus.NonPayPrimary
                        ' Billing Primay Step 2 \ # 5 \ Section 3
                        ' show Claims
                        '   balance>0
                        QuerySubPart = " AND !CLAIMS.ISPRIPAID AND !CLAIMS.ISSECBILL AND CLAIMS.BALANCE>0 AND !CLAIMS.PAID"
                        Prompt = "Primary Non Paid"
                        PromptReProcess = "Secondery Billed"
                    Case SecondaryPayStatus.PayStatus.BillSecondary
                        QuerySubPart = " AND CLAIMS.ISSECBILL AND CLAIMS.BALANCE>0 AND !CLAIMS.PAID"
                        Prompt = "Secondery Billed"
                        PromptReProcess = "closed"
                    ' Reached for Closed or any status not listed. The empty prompts make an empty
                    ' result end Run instead of offering another status.
                    Case Else
                        QuerySubPart = " AND (CLAIMS.BALANCE=0 OR CLAIMS.PAID)"
                        Prompt = ""
                        PromptReProcess = ""
                End Select


                ' Unlike the other three selections, this one does not exclude processed claims,
                ' and it tests the billing type of the active secondary insurer. QuerySubPart
                ' writes negation as ! where the rest of the text writes not. The first thirteen
                ' columns are grouped by position, so adding a column before
                ' MIN(TRANSACT.SERVFROM) means extending the GROUP BY list. SERVFROM is the
                ' earliest service date among the claim's TRANSACT rows, and null when the left
                ' join finds none.
                StrSelect = "select" & _
                    " PATIENT1.PAN," & _
                    " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                    " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                    " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR," & _
                    " PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM" & _
                    " from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                    " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                    " left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE" & _
                    " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                    " left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS GROUP BY 1,2,3,4,5,6,7,8,9,10,11,12,13" & _
                    " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                    "and not CLAIMS.ISUB04" & _
                    QuerySubPart & _
                    " and not CLAIMS.ISNOTBILL and not PATIENT2.NOINSUR and SINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')"

            ElseIf bBillTertiary Then
                ' Tertiary selection joins the active Tertiary and Secondary rows, keeps
                ' unprocessed claims only, and requires the tertiary insurer to be billed on
                ' paper. The secondary insurer ID is fetched only to fill the second display
                ' column.
                StrSelect = "select" & _
                    " PATIENT1.PAN," & _
                    " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                    " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                    " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, TINS.IDINSUR AS TIIDINSUR, SINS.IDINSUR AS SIIDINSUR," & _
                    " PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM" & _
                    " from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                    " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                    " left join INSURDETAILS TINS on CLAIMS.IDPATIENT=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE" & _
                    " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                    " left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS GROUP BY 1,2,3,4,5,6,7,8,9,10,11,12,13" & _
                    " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                    "and not CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL and not PATIENT2.NOINSUR and not CLAIMS.PROCESSED" & _
                    " and TINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')"
            ElseIf bBillIndependent Then
                ' Independent selection joins only the Independent row for the claim's own
                ' insurer. The active Tertiary row supplies the second display column, and the
                ' paper test applies to the independent insurer.
                StrSelect = "select" & _
                    " PATIENT1.PAN," & _
                    " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                    " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                    " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, IINS.IDINSUR AS IIIDINSUR, TINS.IDINSUR AS TIIDINSUR," & _
                    " PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM" & _
                    " from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                    " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                    " left join INSURDETAILS IINS on CLAIMS.IDPATIENT=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.IDINSUR=CLAIMS.IDINSUR" & _
                    " left join INSURDETAILS TINS on CLAIMS.IDPATIENT=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE" & _
                    " left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS GROUP BY 1,2,3,4,5,6,7,8,9,10,11,12,13" & _
                    " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                    "and not CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL and not PATIENT2.NOINSUR and not CLAIMS.PROCESSED" & _
                    " and IINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')"
            Else
                ' Primary selection is used whenever no other mode flag is set. It joins the
                ' Primary row for the claim's own IDINSUR, whether or not that row is active,
                ' keeps unprocessed claims, and requires that insurer to be billed on paper. The
                ' text from Main.SC.GetUserFilterIn is appended straight after CLAIMS.IDRENDPROV
                ' with no space before the next and, so it must supply the whole comparison and
                ' end with a separator.
                StrSelect = "select" & _
                    " PATIENT1.PAN," & _
                    " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                    " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                    " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR," & _
                    " PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM" & _
                    " from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                    " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                    " left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.IDINSUR=CLAIMS.IDINSUR" & _
                    " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                    " left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS GROUP BY 1,2,3,4,5,6,7,8,9,10,11,12,13" & _
                    " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                    "and not CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL and not PATIENT2.NOINSUR and not CLAIMS.PROCESSED" & _
                    " and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')"
            End If

            ' Only a Nothing result aborts here. An empty view is a valid result and is handled by
            ' the empty-result logic further down.
            dvClaims = Main.DM.GetData(StrSelect)
            If (dvClaims Is Nothing) Then
                Main.WaitDelete()
                Return False
            End If
            ' With UB04 enabled, each selection runs a second time with CLAIMS.ISUB04 required
            ' instead of excluded. Both views therefore share the same columns and go through the
            ' same UpdateFields and browse setup.
            If Main.LC.EnbUB04 Then
                ' existing claims - prepare data to pass to grid,  
                ' sort the dataview, 
                ' set 'Select' field to unchecked
                ' Find claims version:
                If bBillSecondary Then

                    ' Mirrors the status switch above and must stay in step with it, so that both
                    ' views hold claims of the same status.
                    Dim QuerySubPart As String
                    Select Case Main.SS.SecPayStatus
                        Case SecondaryPayStatus.PayStatus.PayPrimary
                            ' Billing Primay Step 1 \ # 5 \ Section 2
                            ' show claims:
                            '  claims.isPriPaid AND BALANCE>0
                            QuerySubPart = " AND CLAIMS.ISPRIPAID AND !CLAIMS.ISSECBILL AND CLAIMS.BALANCE>0 AND !CLAIMS.PAID"
                            Prompt = "Primary Paid"
                            PromptReProcess = "Primary Non Paid"
                        Case SecondaryPayStatus.PayStatus.NonPayPrimary
                            ' Billing Primay Step 2 \ # 5 \ Section 3
                            ' show Claims
                            '   balance>0
                            QuerySubPart = " AND !CLAIMS.ISPRIPAID AND !CLAIMS.ISSECBILL AND CLAIMS.BALANCE>0 AND !CLAIMS.PAID"
                            Prompt = "Primary Non Paid"
                            PromptReProcess = "Secondery Billed"
                        Case SecondaryPayStatus.PayStatus.BillSecondary
                            QuerySubPart = " AND CLAIMS.ISSECBILL AND CLAIMS.BALANCE>0 AND !CLAIMS.PAID"
                            Prompt = "Secondery Billed"
                            PromptReProcess = "Closed"
                        Case Else
                            QuerySubPart = " AND (CLAIMS.BALANCE=0 OR CLAIMS.PAID)"
                            Prompt = ""
                            PromptReProcess = ""
                    End Select


                    ' Differs from the non-UB04 secondary query only in requiring CLAIMS.ISUB04.
                    StrSelect = "select" & _
                        " PATIENT1.PAN," & _
                        " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                        " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                        " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR ," & _
                        " PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM" & _
                        " from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                        " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                        " left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE" & _
                        " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                        " left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS GROUP BY 1,2,3,4,5,6,7,8,9,10,11,12,13" & _
                        " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                        "and CLAIMS.ISUB04" & _
                        QuerySubPart & _
                        " and not CLAIMS.ISNOTBILL and not PATIENT2.NOINSUR and SINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')"

                ElseIf bBillTertiary Then
                    ' This query and the UB04 independent and primary queries after it match their
                    ' non-UB04 counterparts apart from the ISUB04 test.
                    StrSelect = "select" & _
                        " PATIENT1.PAN," & _
                        " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                        " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                        " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, TINS.IDINSUR AS TIIDINSUR, SINS.IDINSUR AS SIIDINSUR ," & _
                        " PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM" & _
                        " from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                        " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                        " left join INSURDETAILS TINS on CLAIMS.IDPATIENT=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE" & _
                        " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                        " left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS GROUP BY 1,2,3,4,5,6,7,8,9,10,11,12,13" & _
                        " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                        "and CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL and not PATIENT2.NOINSUR and not CLAIMS.PROCESSED" & _
                        " and TINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')"
                ElseIf bBillIndependent Then
                    StrSelect = "select" & _
                        " PATIENT1.PAN," & _
                        " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                        " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                        " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, IINS.IDINSUR AS IIIDINSUR, TINS.IDINSUR AS TIIDINSUR ," & _
                        " PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM" & _
                        " from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                        " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                        " left join INSURDETAILS IINS on CLAIMS.IDPATIENT=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.IDINSUR=CLAIMS.IDINSUR" & _
                        " left join INSURDETAILS TINS on CLAIMS.IDPATIENT=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE" & _
                        " left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS GROUP BY 1,2,3,4,5,6,7,8,9,10,11,12,13" & _
                        " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                        "and CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL and not PATIENT2.NOINSUR and not CLAIMS.PROCESSED" & _
                        " and IINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')"
                Else
                    StrSelect = "select" & _
                        " PATIENT1.PAN," & _
                        " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                        " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                        " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR," & _
                        " PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM" & _
                        " from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                        " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                        " left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.IDINSUR=CLAIMS.IDINSUR" & _
                        " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                        " left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS GROUP BY 1,2,3,4,5,6,7,8,9,10,11,12,13" & _
                        " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                        "and CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL and not PATIENT2.NOINSUR and not CLAIMS.PROCESSED" & _
                        " and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')"
                End If
                ' A Nothing result here ends the whole run, even though the non-UB04 query
                ' succeeded.
                dvClaimsUb04 = Main.DM.GetData(StrSelect)
                If (dvClaimsUb04 Is Nothing) Then
                    Main.WaitDelete()
                    Return False
                End If
            End If
            ' Both calls must come after this pass's queries and before the browse setup. The grid
            ' columns _SELECT, _RENDPROV, _INSURANCE and _SECONDARY exist only once UpdateFields
            ' has added them, and a Nothing view makes it return at once.
            UpdateFields(dvClaims)
            UpdateFields(dvClaimsUb04)

            ' At most one of these three becomes True, and only when every fetched view is empty.
            ' TypeIndex decides which one.
            Dim bGoDownNextUp As Boolean = False
            Dim bGoToNext As Boolean = False
            Dim bGoDown As Boolean = False
            If Main.LC.EnbUB04 Then
                ' VB's And evaluates both sides. This is fine here because, with UB04 enabled, the
                ' Nothing checks above have already returned for a missing view.
                If dvClaims.Table.Rows.Count = 0 And dvClaimsUb04.Table.Rows.Count = 0 Then
                    ' Primary mode opens the FrGoTo choice, secondary mode walks to the next
                    ' payment status, and any other value offers reprocessing.
                    Select Case TypeIndex
                        Case Main.PRIMARY
                            bGoDownNextUp = False
                            bGoToNext = True
                            bGoDown = False
                        Case Main.SECONDARY
                            bGoDownNextUp = False
                            bGoToNext = False
                            bGoDown = True
                        Case Else
                            bGoDownNextUp = True
                            bGoToNext = False
                            bGoDown = False
                    End Select
                End If
            Else
                If dvClaims.Table.Rows.Count = 0 Then
                    Select Case TypeIndex
                        Case Main.PRIMARY
                            bGoDownNextUp = False
                            bGoToNext = True
                            bGoDown = False
                        Case Main.SECONDARY
                            bGoDownNextUp = False
                            bGoToNext = False
                            bGoDown = True
                        Case Else
                            bGoDownNextUp = True
                            bGoToNext = False
                            bGoDown = False
                    End Select
                End If
            End If


            ' Example: with status PayPrimary and no rows, the user is asked about Primary Non
            ' Paid claims. Yes moves the status to NonPayPrimary, and Continue Do runs the queries
            ' again. After BillSecondary the status becomes Closed, whose query returns claims
            ' with zero balance or marked paid. If that is empty too, the empty Prompt makes Run
            ' return.
            If bGoDown Then
                If Prompt.Length > 0 Then
                    If MsgBox("There are no " & Prompt & " claims waiting for processing." & _
                    vbCrLf & "Would you like to go into " & PromptReProcess & " claims?", Main.CStl(308), Main.C_MED) = MsgBoxResult.Yes Then
                        ' Closed and unlisted statuses have no successor, but they never get here
                        ' because their Prompt is empty.
                        Select Case Main.SS.SecPayStatus
                            Case SecondaryPayStatus.PayStatus.PayPrimary
                                Main.SS.SecPayStatus = SecondaryPayStatus.PayStatus.NonPayPrimary
                            Case SecondaryPayStatus.PayStatus.NonPayPrimary
                                Main.SS.SecPayStatus = SecondaryPayStatus.PayStatus.BillSecondary
                            Case SecondaryPayStatus.PayStatus.BillSecondary
                                Main.SS.SecPayStatus = SecondaryPayStatus.PayStatus.Closed
                        End Select
                        Continue Do
                    Else
                        Main.WaitDelete()
                        Return False
                    End If
                Else
                    Main.WaitDelete()
                    Return False
                End If
            End If
            ' FrGoTo results work as follows. OK goes to reprocessing in the current mode, and Yes
            ' goes there in independent mode. Retry and No run selection again in independent or
            ' secondary mode. Cancel ends Run. Any other result falls through and shows the lookup
            ' with the empty view.
            If bGoToNext Then
                Dim FrGoTo As New FrGoTo()
                Main.RF.RunModal(FrGoTo)
                Select Case FrGoTo.Result
                    Case DialogResult.OK
                        FrGoTo.Dispose()
                        bPrinted = True
                        ' The wait display is shown again because the reprocess stage that follows
                        ' starts with its own queries.
                        Main.WaitShow()
                        Exit Do
                    Case DialogResult.Retry
                        FrGoTo.Dispose()
                        bNextStep = True
                        bBillSecondary = False
                        bBillPrimary = False
                        bBillTertiary = False
                        bBillIndependent = True
                        TypeIndex = Main.INDEPENDENT
                        Continue Do
                    Case DialogResult.Yes
                        FrGoTo.Dispose()
                        bBillSecondary = False
                        bBillPrimary = False
                        bBillTertiary = False
                        bBillIndependent = True
                        TypeIndex = Main.INDEPENDENT
                        bPrinted = True
                        Main.WaitShow()
                        Exit Do
                    Case DialogResult.No
                        FrGoTo.Dispose()
                        bNextStep = True
                        bBillSecondary = True
                        bBillPrimary = False
                        bBillTertiary = False
                        bBillIndependent = False
                        TypeIndex = Main.SECONDARY
                        Continue Do
                    Case DialogResult.Cancel
                        FrGoTo.Dispose()
                        Main.WaitDelete()
                        Return False
                End Select
            End If
            ' Reached in tertiary mode, independent mode and any other TypeIndex. The wait display
            ' is removed before the question and shown again only when the user answers Yes.
            If bGoDownNextUp Then
                Main.WaitDelete()
                If MsgBox("There are no claims waiting for processing. Would you like to proceed to reprocessing?", _
                Main.CStl(308), Main.C_MED) = MsgBoxResult.Yes Then
                    bPrinted = True
                    Main.WaitShow()
                Else
                    bPrinted = False
                    Return False
                End If
                bNextStep = False
                Exit Do
            End If

            ' Column keys must name fields of the view: PAN and SERVFROM come from the query, and
            ' the underscored ones from UpdateFields. The two PAN branches add the same column.
            ' They differ only in that the right alignment of the last column is applied when
            ' Main.SI.IsPAN2 is False.
            dvClaimBrowse = New bsDataGrid.bsBrowseInfo
            dvClaimBrowse.AddBoolColumn("_SELECT", "", 20)
            If Main.SI.IsPAN2 Then
                dvClaimBrowse.AddTextColumn("PAN", "PAN", 65)
            Else
                dvClaimBrowse.AddTextColumn("PAN", "PAN", 65)
                dvClaimBrowse(dvClaimBrowse.ColumnCount - 1).DataGridColumn.Alignment = HorizontalAlignment.Right
            End If
            dvClaimBrowse.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
            dvClaimBrowse.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
            dvClaimBrowse.AddDateColumn("SERVFROM", "DoS", 65)
            dvClaimBrowse.AddTextColumn("_RENDPROV", "Rendering Provider", 120)
            ' Headers follow the same flag order as the queries, so _INSURANCE and _SECONDARY are
            ' labelled for the insurer codes UpdateFields chose in this mode.
            If bBillTertiary Then
                dvClaimBrowse.AddTextColumn("_INSURANCE", "Tertiary", 80)
                dvClaimBrowse.AddTextColumn("_SECONDARY", "Secondary", 80)
            ElseIf bBillIndependent Then
                dvClaimBrowse.AddTextColumn("_INSURANCE", "Independent", 80)
                dvClaimBrowse.AddTextColumn("_SECONDARY", "Tertiary", 80)
            Else
                dvClaimBrowse.AddTextColumn("_INSURANCE", "Primary", 80)
                dvClaimBrowse.AddTextColumn("_SECONDARY", "Secondary", 80)
            End If

            ' AllowNew False keeps the grid from adding rows. Sorting by last name keeps one
            ' patient's claims together unless another patient has the same last name. This order
            ' matters because CreateReport1500Form groups consecutive rows of the same patient.
            dvClaims.AllowNew = False
            dvClaims.Sort = "[LASTNAME]"

            ' Mirrors the non-UB04 layout so that both grids of the lookup show the same columns.
            If Not dvClaimsUb04 Is Nothing Then
                dvClaimBrowseUb04 = New bsDataGrid.bsBrowseInfo
                dvClaimBrowseUb04.AddBoolColumn("_SELECT", "", 20)
                If Main.SI.IsPAN2 Then
                    dvClaimBrowseUb04.AddTextColumn("PAN", "PAN", 65)
                Else
                    dvClaimBrowseUb04.AddTextColumn("PAN", "PAN", 65)
                    dvClaimBrowseUb04(dvClaimBrowseUb04.ColumnCount - 1).DataGridColumn.Alignment = HorizontalAlignment.Right
                End If
                dvClaimBrowseUb04.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                dvClaimBrowseUb04.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                dvClaimBrowseUb04.AddDateColumn("SERVFROM", "DoS", 65)
                dvClaimBrowseUb04.AddTextColumn("_RENDPROV", "Rendering Provider", 120)
                If bBillTertiary Then
                    dvClaimBrowseUb04.AddTextColumn("_INSURANCE", "Tertiary", 80)
                    dvClaimBrowseUb04.AddTextColumn("_SECONDARY", "Secondary", 80)
                ElseIf bBillIndependent Then
                    dvClaimBrowseUb04.AddTextColumn("_INSURANCE", "Independent", 80)
                    dvClaimBrowseUb04.AddTextColumn("_SECONDARY", "Tertiary", 80)
                Else
                    dvClaimBrowseUb04.AddTextColumn("_INSURANCE", "Primary", 80)
                    dvClaimBrowseUb04.AddTextColumn("_SECONDARY", "Secondary", 80)
                End If
                dvClaimsUb04.AllowNew = False
                dvClaimsUb04.Sort = "[LASTNAME]"
            End If

            ' The lookup receives both views and both layouts. The user's choices reach later
            ' steps only through the _SELECT column of these views, which CreateReport1500Form
            ' reads.
            Dim frLook As New FrLookUpClaims("1500 form : Claims Data", dvClaims, dvClaimsUb04, dvClaimBrowse, dvClaimBrowseUb04, 0, TypeIndex)
            ' In development runs the record checkbox starts unchecked. Otherwise it shows the
            ' choice from the previous round, which is True on the first.
            If Main.IsDev Then
                frLook.ChRecordTransaction.Checked = False
            Else
                frLook.ChRecordTransaction.Checked = bRecordTransaction
            End If
            Main.RF.RunModal(frLook)

            ' Read before the dialog result is examined, so every exit, including those that loop
            ' again, leaves ClaimType matching the grid last in use.
            If dvClaimBrowse.IsSelected Then
                Me.ClaimType = 1 'select 
            Else
                Me.ClaimType = 2 ' browse
            End If
            ' Retry leaves for the reprocess stage. Abort, Yes, No and OK switch to primary,
            ' secondary, tertiary or independent and query again. Any other result ends the loop
            ' with bPrinted still False, because only exiting paths set it, so the views kept here
            ' go straight to the final print.
            Select Case frLook.DialogResult
                Case DialogResult.Cancel
                    bNextStep = False
                    frLook.Dispose()
                    Return False
                Case DialogResult.Retry    'Reprocess
                    bPrinted = True
                    bNextStep = False
                Case DialogResult.Abort    'Primary
                    bNextStep = True
                    bBillSecondary = False
                    bBillPrimary = True
                    bBillTertiary = False
                    bBillIndependent = False
                    TypeIndex = Main.PRIMARY
                Case DialogResult.Yes    'Secondary
                    bNextStep = True
                    bBillSecondary = True
                    bBillPrimary = False
                    bBillTertiary = False
                    bBillIndependent = False
                    TypeIndex = Main.SECONDARY
                Case DialogResult.No
                    bNextStep = True
                    bBillSecondary = False
                    bBillPrimary = False
                    bBillTertiary = True
                    bBillIndependent = False
                    TypeIndex = Main.TERTIARY
                Case DialogResult.OK
                    bNextStep = True
                    bBillSecondary = False
                    bBillPrimary = False
                    bBillTertiary = False
                    bBillIndependent = True
                    TypeIndex = Main.INDEPENDENT
                Case Else
                    bNextStep = False
            End Select

            ' Saved after every result except Cancel, so the checkbox state survives mode switches
            ' and reaches the report call.
            bRecordTransaction = frLook.ChRecordTransaction.Checked
            Main.WaitShow()
            ' The views go through this step after every round. When the loop runs again they are
            ' replaced by fresh queries, so the step counts only on the round that ends the loop.
            Main.DM.DeleteNotSelectedRows(dvClaims)
            Main.DM.DeleteNotSelectedRows(dvClaimsUb04)
            frLook.Dispose()

        Loop

        ' Entered after Retry in the lookup, or after the FrGoTo or empty-result prompts. Each
        ' pass queries processed claims again for the current mode and the current bReProcess
        ' value.
        If bPrinted Then
            bNextStep = True
            Do While bNextStep
                ' The date bounds are set in code to one day after Date.MinValue and to the date
                ' part of Date.MaxValue. The DOS filter therefore admits almost any stored service
                ' date.
                Dim fr As New FrReProcessGetDates
                fr.DateFrom = New Date(1, 1, 2)
                fr.DateTo = New Date(9999, 12, 31)
                fr.bSecondary = False
                Main.WaitShow()
                ' here we need to go into secondary claims only. but we need to be sure that all patient claims have no balance
                If bBillTertiary Then
                    ' Both reprocess sets require CLAIMS.PROCESSED. They use CLAIMS.DOS as
                    ' SERVFROM instead of the earliest TRANSACT date, so these queries need no
                    ' GROUP BY. The tertiary insurer must be billed on paper.
                    If (bReProcess) Then
                        ' The text from Main.DtoC is concatenated without quotes, so it must
                        ' already be a complete date literal for this query.
                        StrSelect = "select" & _
                            " PATIENT1.PAN," & _
                            " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                            " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                            " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, TINS.IDINSUR AS TIIDINSUR, SINS.IDINSUR AS SIIDINSUR," & _
                            " PATIENT2.NOINSUR, CLAIMS.DOS as SERVFROM, CLAIMS.DATEPROC" & _
                            " from CLAIMS LEFT join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                            " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                            " left join INSURDETAILS TINS on CLAIMS.IDPATIENT=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE" & _
                            " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                            " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                            "and not CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL" & _
                            " and (CLAIMS.BALANCE=0 OR CLAIMS.PAID)" & _
                            " and CLAIMS.PROCESSED" & _
                            " and TINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')" & _
                            " and CLAIMS.DOS>=" & Main.DtoC(fr.DateFrom) & _
                            " and CLAIMS.DOS<=" & Main.DtoC(fr.DateTo)
                    Else
                        StrSelect = "select" & _
                            " PATIENT1.PAN," & _
                            " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                            " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                            " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, TINS.IDINSUR AS TIIDINSUR, SINS.IDINSUR AS SIIDINSUR," & _
                            " PATIENT2.NOINSUR, CLAIMS.DOS as SERVFROM, CLAIMS.DATEPROC" & _
                            " from CLAIMS LEFT join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                            " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                            " left join INSURDETAILS TINS on CLAIMS.IDPATIENT=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE" & _
                            " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                            " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                            "and not CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL" & _
                            " and !CLAIMS.PAID and CLAIMS.BALANCE>0" & _
                            " and CLAIMS.PROCESSED" & _
                            " and TINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')" & _
                            " and CLAIMS.DOS>=" & Main.DtoC(fr.DateFrom) & _
                            " and CLAIMS.DOS<=" & Main.DtoC(fr.DateTo)
                    End If
                ElseIf bBillIndependent Then
                    ' Same joins as the independent selection query, with the processed, balance
                    ' and date conditions of the reprocess stage.
                    If (bReProcess) Then
                        StrSelect = "select" & _
                            " PATIENT1.PAN," & _
                            " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                            " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                            " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, IINS.IDINSUR AS IIIDINSUR, TINS.IDINSUR AS TIIDINSUR," & _
                            " PATIENT2.NOINSUR, CLAIMS.DOS as SERVFROM, CLAIMS.DATEPROC" & _
                            " from CLAIMS LEFT join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                            " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                            " left join INSURDETAILS IINS on CLAIMS.IDPATIENT=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.IDINSUR=CLAIMS.IDINSUR" & _
                            " left join INSURDETAILS TINS on CLAIMS.IDPATIENT=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE" & _
                            " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                            "and not CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL" & _
                            " and (CLAIMS.BALANCE=0 OR CLAIMS.PAID) and CLAIMS.PROCESSED" & _
                            " AND IINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')" & _
                            " and CLAIMS.DOS>=" & Main.DtoC(fr.DateFrom) & _
                            " and CLAIMS.DOS<=" & Main.DtoC(fr.DateTo)
                    Else
                        StrSelect = "select" & _
                            " PATIENT1.PAN," & _
                            " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                            " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                            " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, IINS.IDINSUR AS IIIDINSUR, TINS.IDINSUR AS TIIDINSUR," & _
                            " PATIENT2.NOINSUR, CLAIMS.DOS as SERVFROM, CLAIMS.DATEPROC" & _
                            " from CLAIMS LEFT join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                            " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                            " left join INSURDETAILS IINS on CLAIMS.IDPATIENT=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.IDINSUR=CLAIMS.IDINSUR" & _
                            " left join INSURDETAILS TINS on CLAIMS.IDPATIENT=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE" & _
                            " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                            "and not CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL" & _
                            " and !CLAIMS.PAID and CLAIMS.BALANCE>0" & _
                            " and CLAIMS.PROCESSED" & _
                            " AND IINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')" & _
                            " and CLAIMS.DOS>=" & Main.DtoC(fr.DateFrom) & _
                            " and CLAIMS.DOS<=" & Main.DtoC(fr.DateTo)
                    End If
                Else
                    ' Used in primary mode and also in secondary mode, since the secondary flag
                    ' has no branch of its own in this stage.
                    If (bReProcess) Then
                        StrSelect = "select" & _
                            " PATIENT1.PAN," & _
                            " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                            " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                            " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR," & _
                            " PATIENT2.NOINSUR, CLAIMS.DOS as SERVFROM, CLAIMS.DATEPROC" & _
                            " from CLAIMS LEFT join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                            " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                            " left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.IDINSUR=CLAIMS.IDINSUR" & _
                            " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                            " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                            "and not CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL" & _
                            " and (CLAIMS.BALANCE=0 OR CLAIMS.PAID) and CLAIMS.PROCESSED" & _
                            " and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')" & _
                            " and CLAIMS.DOS>=" & Main.DtoC(fr.DateFrom) & _
                            " and CLAIMS.DOS<=" & Main.DtoC(fr.DateTo)
                    Else
                        StrSelect = "select" & _
                            " PATIENT1.PAN," & _
                            " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                            " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                            " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR," & _
                            " PATIENT2.NOINSUR, CLAIMS.DOS as SERVFROM, CLAIMS.DATEPROC" & _
                            " from CLAIMS LEFT join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                            " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                            " left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.IDINSUR=CLAIMS.IDINSUR" & _
                            " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                            " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                            "and not CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL" & _
                            " and !CLAIMS.PAID and CLAIMS.BALANCE>0" & _
                            " and CLAIMS.PROCESSED" & _
                            " and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')" & _
                            " and CLAIMS.DOS>=" & Main.DtoC(fr.DateFrom) & _
                            " and CLAIMS.DOS<=" & Main.DtoC(fr.DateTo)
                    End If
                End If
                dvClaims = Main.DM.GetData(StrSelect)
                ' The UB04 block repeats the six reprocess queries with CLAIMS.ISUB04 required
                ' instead of excluded.
                If Main.LC.EnbUB04 Then
                    If bBillTertiary Then
                        If (bReProcess) Then
                            StrSelect = "select" & _
                                " PATIENT1.PAN," & _
                                " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                                " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                                " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, TINS.IDINSUR AS TIIDINSUR, SINS.IDINSUR AS SIIDINSUR," & _
                                " PATIENT2.NOINSUR, CLAIMS.DOS as SERVFROM, CLAIMS.DATEPROC" & _
                                " from CLAIMS LEFT join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                                " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                                " left join INSURDETAILS TINS on CLAIMS.IDPATIENT=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE" & _
                                " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                                " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                                "and CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL" & _
                                " and (CLAIMS.BALANCE=0 OR CLAIMS.PAID)" & _
                                " and CLAIMS.PROCESSED" & _
                                " and TINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')" & _
                                " and CLAIMS.DOS>=" & Main.DtoC(fr.DateFrom) & _
                                " and CLAIMS.DOS<=" & Main.DtoC(fr.DateTo)
                        Else
                            StrSelect = "select" & _
                                " PATIENT1.PAN," & _
                                " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                                " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                                " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, TINS.IDINSUR AS TIIDINSUR, SINS.IDINSUR AS SIIDINSUR," & _
                                " PATIENT2.NOINSUR, CLAIMS.DOS as SERVFROM, CLAIMS.DATEPROC" & _
                                " from CLAIMS LEFT join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                                " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                                " left join INSURDETAILS TINS on CLAIMS.IDPATIENT=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE" & _
                                " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                                " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                                "and CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL" & _
                                " and !CLAIMS.PAID and CLAIMS.BALANCE>0" & _
                                " and CLAIMS.PROCESSED" & _
                                " and TINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')" & _
                                " and CLAIMS.DOS>=" & Main.DtoC(fr.DateFrom) & _
                                " and CLAIMS.DOS<=" & Main.DtoC(fr.DateTo)
                        End If
                    ElseIf bBillIndependent Then
                        If (bReProcess) Then
                            StrSelect = "select" & _
                                " PATIENT1.PAN," & _
                                " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                                " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                                " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, IINS.IDINSUR AS IIIDINSUR, TINS.IDINSUR AS TIIDINSUR," & _
                                " PATIENT2.NOINSUR, CLAIMS.DOS as SERVFROM, CLAIMS.DATEPROC" & _
                                " from CLAIMS LEFT join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                                " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                                " left join INSURDETAILS IINS on CLAIMS.IDPATIENT=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.IDINSUR=CLAIMS.IDINSUR" & _
                                " left join INSURDETAILS TINS on CLAIMS.IDPATIENT=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE" & _
                                " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                                "and CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL" & _
                                " and (CLAIMS.BALANCE=0 OR CLAIMS.PAID)" & _
                                " and CLAIMS.PROCESSED" & _
                                " and IINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')" & _
                                " and CLAIMS.DOS>=" & Main.DtoC(fr.DateFrom) & _
                                " and CLAIMS.DOS<=" & Main.DtoC(fr.DateTo)
                        Else
                            StrSelect = "select" & _
                                " PATIENT1.PAN," & _
                                " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                                " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                                " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, IINS.IDINSUR AS IIIDINSUR, TINS.IDINSUR AS TIIDINSUR," & _
                                " PATIENT2.NOINSUR, CLAIMS.DOS as SERVFROM, CLAIMS.DATEPROC" & _
                                " from CLAIMS LEFT join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                                " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                                " left join INSURDETAILS IINS on CLAIMS.IDPATIENT=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.IDINSUR=CLAIMS.IDINSUR" & _
                                " left join INSURDETAILS TINS on CLAIMS.IDPATIENT=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE" & _
                                " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                                "and CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL" & _
                                " and !CLAIMS.PAID and CLAIMS.BALANCE>0" & _
                                " and CLAIMS.PROCESSED" & _
                                " and IINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')" & _
                                " and CLAIMS.DOS>=" & Main.DtoC(fr.DateFrom) & _
                                " and CLAIMS.DOS<=" & Main.DtoC(fr.DateTo)
                        End If
                    Else
                        If (bReProcess) Then
                            StrSelect = "select" & _
                                " PATIENT1.PAN," & _
                                " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                                " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                                " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR," & _
                                " PATIENT2.NOINSUR, CLAIMS.DOS as SERVFROM, CLAIMS.DATEPROC" & _
                                " from CLAIMS LEFT join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                                " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                                " left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.IDINSUR=CLAIMS.IDINSUR" & _
                                " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                                " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                                "and CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL" & _
                                " and (CLAIMS.BALANCE=0 OR CLAIMS.PAID) and CLAIMS.PROCESSED" & _
                                " AND PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')" & _
                                " and CLAIMS.DOS>=" & Main.DtoC(fr.DateFrom) & _
                                " and CLAIMS.DOS<=" & Main.DtoC(fr.DateTo)
                        Else
                            StrSelect = "select" & _
                                " PATIENT1.PAN," & _
                                " str(val(PATIENT1.PAN),10,0) as PANNUM," & _
                                " CLAIMS.ID, CLAIMS.ISUB04, CLAIMS.IDPATIENT, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME," & _
                                " PATIENT2.DOB, CLAIMS.IDRENDPROV AS IDPHYSPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR," & _
                                " PATIENT2.NOINSUR, CLAIMS.DOS as SERVFROM, CLAIMS.DATEPROC" & _
                                " from CLAIMS LEFT join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID" & _
                                " join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID" & _
                                " left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.IDINSUR=CLAIMS.IDINSUR" & _
                                " left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE" & _
                                " where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & _
                                "and CLAIMS.ISUB04 and not CLAIMS.ISNOTBILL" & _
                                " and !CLAIMS.PAID and CLAIMS.BALANCE>0" & _
                                " and CLAIMS.PROCESSED" & _
                                " AND PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='PAPER')" & _
                                " and CLAIMS.DOS>=" & Main.DtoC(fr.DateFrom) & _
                                " and CLAIMS.DOS<=" & Main.DtoC(fr.DateTo)
                        End If
                    End If
                    dvClaimsUb04 = Main.DM.GetData(StrSelect)
                End If

                ' Disposed once its date values have been written into the query text above.
                fr.Dispose()

                ' An empty result here ends Run at once. Unlike the selection stage, it offers no
                ' switch of mode or status.
                Dim bGoDownNextUp As Boolean = False
                If Main.LC.EnbUB04 Then
                    If dvClaims.Table.Rows.Count = 0 And dvClaimsUb04.Table.Rows.Count = 0 Then
                        bGoDownNextUp = True
                    End If
                Else
                    If dvClaims.Table.Rows.Count = 0 Then
                        bGoDownNextUp = True
                    End If
                End If

                If bGoDownNextUp Then
                    Main.WaitDelete()
                    MsgBox("There are no claims to reprocess 1500 form processing.", MsgBoxStyle.Exclamation, Main.C_MED)
                    Return False
                End If
                ' Runs after the empty check and before the browse setup, for the same column
                ' reasons as in the selection stage.
                UpdateFields(dvClaims)
                UpdateFields(dvClaimsUb04)

                ' Same layout as the selection grid, plus DATEPROC, which UpdateFields has already
                ' normalised.
                dvClaimReProcessBrowse = New bsDataGrid.bsBrowseInfo
                dvClaimReProcessBrowse.AddBoolColumn("_SELECT", "", 20)
                If Main.SI.IsPAN2 Then
                    dvClaimReProcessBrowse.AddTextColumn("PAN", "PAN", 65)
                Else
                    dvClaimReProcessBrowse.AddTextColumn("PAN", "PAN", 65)
                    dvClaimReProcessBrowse(dvClaimReProcessBrowse.ColumnCount - 1).DataGridColumn.Alignment = HorizontalAlignment.Right
                End If
                dvClaimReProcessBrowse.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                dvClaimReProcessBrowse.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                dvClaimReProcessBrowse.AddDateColumn("SERVFROM", "DoS", 65)
                dvClaimReProcessBrowse.AddTextColumn("_RENDPROV", "Rendering Provider", 120)
                If bBillTertiary Then
                    dvClaimReProcessBrowse.AddTextColumn("_INSURANCE", "Tertiary", 80)
                    dvClaimReProcessBrowse.AddTextColumn("_SECONDARY", "Secondary", 80)
                ElseIf bBillIndependent Then
                    dvClaimReProcessBrowse.AddTextColumn("_INSURANCE", "Independent", 80)
                    dvClaimReProcessBrowse.AddTextColumn("_SECONDARY", "Tertiary", 80)
                Else
                    dvClaimReProcessBrowse.AddTextColumn("_INSURANCE", "Primary", 80)
                    dvClaimReProcessBrowse.AddTextColumn("_SECONDARY", "Secondary", 80)
                End If
                dvClaimReProcessBrowse.AddDateColumn("DATEPROC", "Processed", 65)
                dvClaims.Sort = "[LASTNAME]"
                If Not (dvClaimsUb04 Is Nothing) Then
                    ''UPDATE UB04:
                    dvClaimReProcessBrowseUb04 = New bsDataGrid.bsBrowseInfo
                    dvClaimReProcessBrowseUb04.AddBoolColumn("_SELECT", "", 20)
                    If Main.SI.IsPAN2 Then
                        dvClaimReProcessBrowseUb04.AddTextColumn("PAN", "PAN", 65)
                    Else
                        dvClaimReProcessBrowseUb04.AddTextColumn("PAN", "PAN", 65)
                        dvClaimReProcessBrowseUb04(dvClaimReProcessBrowseUb04.ColumnCount - 1).DataGridColumn.Alignment = HorizontalAlignment.Right
                    End If
                    dvClaimReProcessBrowseUb04.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
                    dvClaimReProcessBrowseUb04.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
                    dvClaimReProcessBrowseUb04.AddDateColumn("SERVFROM", "DoS", 65)
                    dvClaimReProcessBrowseUb04.AddTextColumn("_RENDPROV", "Rendering Provider", 120)
                    If bBillTertiary Then
                        dvClaimReProcessBrowseUb04.AddTextColumn("_INSURANCE", "Tertiary", 80)
                        dvClaimReProcessBrowseUb04.AddTextColumn("_SECONDARY", "Secondary", 80)
                    ElseIf bBillIndependent Then
                        dvClaimReProcessBrowseUb04.AddTextColumn("_INSURANCE", "Independent", 80)
                        dvClaimReProcessBrowseUb04.AddTextColumn("_SECONDARY", "Tertiary", 80)
                    Else
                        dvClaimReProcessBrowseUb04.AddTextColumn("_INSURANCE", "Primary", 80)
                        dvClaimReProcessBrowseUb04.AddTextColumn("_SECONDARY", "Secondary", 80)
                    End If
                    dvClaimReProcessBrowseUb04.AddDateColumn("DATEPROC", "Processed", 65)
                    dvClaimsUb04.Sort = "[LASTNAME]"
                End If


                ' The lookup gets the current bReProcess value, so after Retry flips it the next
                ' round shows the other set of processed claims.
                Dim frLook As New FrLookUpReProcess("1500 form : Select Claims for Reprocess", dvClaims, dvClaimsUb04, _
                    dvClaimReProcessBrowse, dvClaimReProcessBrowseUb04, bReProcess, TypeIndex)

                If Main.IsDev Then
                    frLook.ChRecordTransaction.Checked = False
                Else
                    frLook.ChRecordTransaction.Checked = bRecordTransaction
                End If
                Main.RF.RunModal(frLook)

                If dvClaimReProcessBrowse.IsSelected Then
                    Me.ClaimType = 1 'select 
                Else
                    Me.ClaimType = 2 'browse
                End If
                ' Cancel ends Run without printing. Abort, No and OK query again in the named mode
                ' and keep bReProcess. Retry flips bReProcess. Any other result ends the loop, and
                ' the views kept below are printed.
                Select Case frLook.DialogResult
                    Case DialogResult.Cancel
                        frLook.Dispose()
                        Return False
                    Case DialogResult.Abort    'Primary
                        bNextStep = True
                        bBillSecondary = False
                        bBillPrimary = True
                        bBillTertiary = False
                        bBillIndependent = False
                        TypeIndex = Main.PRIMARY
                    ' Secondary goes back to the selection stage: the status restarts at
                    ' PayPrimary and bPrinted is cleared, so a later exit from that loop decides
                    ' again whether to reprocess.
                    Case DialogResult.Yes    'Secondary
                        bBillSecondary = True
                        bBillPrimary = False
                        bBillTertiary = False
                        bBillIndependent = False
                        Main.SS.SecPayStatus = SecondaryPayStatus.PayStatus.PayPrimary
                        TypeIndex = Main.SECONDARY
                        bPrinted = False
                        frLook.Dispose()
                        ' frLook is disposed before the jump, because the jump skips the Dispose
                        ' and row step further down.
                        GoTo SkipToDownPrint ''out
                    Case DialogResult.No    'Tertiary
                        bNextStep = True
                        bBillSecondary = False
                        bBillPrimary = False
                        bBillTertiary = True
                        bBillIndependent = False
                        TypeIndex = Main.TERTIARY
                    Case DialogResult.OK    'Independent
                        bNextStep = True
                        bBillSecondary = False
                        bBillPrimary = False
                        bBillTertiary = False
                        bBillIndependent = True
                        TypeIndex = Main.INDEPENDENT
                    Case DialogResult.Retry
                        bNextStep = True
                        ' Toggling rather than setting means repeated Retry alternates between
                        ' open and closed processed claims.
                        bReProcess = Not bReProcess
                    Case Else
                        bNextStep = False
                End Select

                bRecordTransaction = frLook.ChRecordTransaction.Checked

                frLook.Dispose()
                Main.WaitShow()
                ' When the loop ends on this round, these views are what the final print uses.
                Main.DM.DeleteNotSelectedRows(dvClaims)
                Main.DM.DeleteNotSelectedRows(dvClaimsUb04)
            Loop
        End If
        ' ClaimType from the last closed lookup picks the view to print. The same TypeIndex and
        ' record choice apply to either view.
        If ClaimType = 1 Then
            CreateReport1500Form(dvClaims, TypeIndex, bRecordTransaction)
        Else
            CreateReport1500Form(dvClaimsUb04, TypeIndex, bRecordTransaction)
        End If
    End Function
    ''' <summary>
    ''' Can also be called directly with a view that has _SELECT, IDPATIENT and ID columns.
    ''' IsPrintUB04as1500 is only forwarded to FrRpt1500, and Me.ClaimType is passed as well.
    ''' Database changes happen only when the report form returns Yes.
    ''' </summary>
    Friend Sub CreateReport1500Form(ByVal dvClaims As DataView, ByVal typeIndex As Integer, _
            ByVal bRecordTransaction As Boolean, Optional IsPrintUB04as1500 As Boolean = False)
        Dim cntList As ArrayList
        Dim Claims As arPat1500
        ' Holds a claim ID in the counting loop below.
        Dim patId As Integer = 0
        ' Reused: first for each claim's line count, then for each patient entry's total.
        Dim Total As Integer = 0
        Dim ClaimFirst As Integer = 0
        ' Starts at -1 so that the first selected row opens a new patient entry, as long as no
        ' IDPATIENT equals -1.
        Dim PatientId As Integer = -1
        Dim i As Integer = 0
        Dim ClaimSelected As Integer
        Dim FrRpt As FrRpt1500
        Main.WaitShow()
        ' Runs even when Run has already done it, so direct callers get the same row step before
        ' the count.
        Main.DM.DeleteNotSelectedRows(dvClaims)
        ClaimSelected = Main.DM.GetSelectedCount(dvClaims)

        ' Zero selected rows show a message and return before any report or database work.
        If ClaimSelected = 0 Then
            Main.WaitDelete()
            MsgBox("No claims to print 1500 form.", Main.CStl(48), Main.C_MED)
            Return
        End If
        Claims = New arPat1500
        PatientId = -1
        Dim j As Integer = 0
        Dim dr As DataRowView
        ' With Main.SI.IsDiffClaims set, every selected claim becomes its own patient entry.
        ' Otherwise a new entry starts only when IDPATIENT differs from the previous selected row,
        ' so grouping depends on row order. For example, patients 5, 5, 7, 5 give three entries: 5
        ' with two claims, 7 with one, and 5 again with one.
        For i = 0 To dvClaims.Count - 1
            dr = dvClaims.Item(i)
            If CBool(dr("_SELECT")) Then
                If Main.SI.IsDiffClaims Then
                    PatientId = CInt(dr("IDPATIENT"))
                    Claims.AddPatient(PatientId)
                    Claims.ItemLast.AddClaim(CInt(dr("ID")))
                Else
                    If CBool(dr("_SELECT")) Then
                        If PatientId <> CInt(dr("IDPATIENT")) Then
                            PatientId = CInt(dr("IDPATIENT"))

                            Claims.AddPatient(PatientId)
                        End If
                        Claims.ItemLast.AddClaim(CInt(dr("ID")))
                    End If
                End If
            End If
        Next
        dr = Nothing
        ' ServiceLines is each claim's count of TRANSACT rows, and ServiceLinesAll sums them per
        ' entry, so claims with 4 and 9 lines give 13. Resetting the sum to 0 first means it never
        ' depends on an earlier value.
        For i = 0 To Claims.Count - 1
            Claims(i).ServiceLinesAll = 0
            For j = 0 To Claims(i).Claims.Count - 1
                patId = Claims(i).Claims(j).Id
                'serv lines:
                Total = Main.DM.GetDataCount("select count(ID) from TRANSACT where IDCLAIMS=" & patId.ToString)
                Claims(i).Claims(j).ServiceLines = Total
                Claims(i).ServiceLinesAll = Claims(i).ServiceLinesAll + Total
            Next
        Next
        ' prepare CntList for report
        cntList = New ArrayList
        ' Pages are cut from each entry's combined lines, six to a page. For example, 13 lines
        ' give pages covering 1 to 6, 7 to 12 and 13 to 13, with ServSubPage 1, 2 and 3. An entry
        ' whose claims have no TRANSACT rows has a Total of 0, so the For body never runs and
        ' nothing is printed for it.
        For i = 0 To Claims.Count - 1
            Total = Claims(i).ServiceLinesAll
            ClaimFirst = 1
            For k = 1 To Total Step 6
                Dim cnt As New Page1500
                ' IdClaim is always the entry's first claim, even on later pages whose lines may
                ' belong to its other claims. IdsClaims carries the full claim list.
                cnt.IdClaim = Claims(i).Claims(0).Id
                cnt.IdPatient = Claims(i).Id
                cnt.IdsClaims = Claims(i).Claims
                cnt.ServLinesCount = Total
                ' ServPagesCount is Total / 6 rounded up. For example, 13 lines give 3, 12
                ' lines give 2, and 7 lines give 2. The value is computed here and
                ' not counted from the loop, so it is the same on every page of the group.
                cnt.ServPagesCount = CInt(Int((Total + 5) / 6))
                cnt.ServLineFrom = k
                cnt.ServSubPage = ClaimFirst
                ' The last page is clipped: for a Total of 13 and k of 13, k plus 5 is 18, so
                ' ServLineTo becomes 13.
                If k + 5 <= Total Then
                    cnt.ServLineTo = k + 5
                Else
                    cnt.ServLineTo = Total
                End If
                cntList.Add(cnt)
                ClaimFirst = ClaimFirst + 1
            Next
        Next
        ' The report form gets the page list, TypeIndex, ClaimType and the UB04 flag. Claims stays
        ' here for the updates after the form closes.
        FrRpt = New FrRpt1500(cntList, typeIndex, Me.ClaimType, IsPrintUB04as1500)
        ' Only a Yes result from the report form leads to database changes. Any other result just
        ' closes it.
        If Main.RF.RunModal(FrRpt) = DialogResult.Yes Then
            'here goes update claims.processed = true, update balances.
            If bRecordTransaction Then

                ' A typeIndex that matches none of the four constants records no bill-sent entry,
                ' yet the processed flag and balances below are still updated.
                Select Case typeIndex
                    Case Main.PRIMARY
                        Main.DM.AddBillSent(Claims, Now, Main.CN_PRIMARY_1)
                    Case Main.SECONDARY
                        Main.DM.AddBillSent(Claims, Now, Main.CN_SECONDARY_2)
                    Case Main.TERTIARY
                        Main.DM.AddBillSent(Claims, Now, Main.CN_TERTIARY_6)
                    Case Main.INDEPENDENT
                        Main.DM.AddBillSent(Claims, Now, Main.CN_INDEPENDENT_7)
                End Select


                ' Claims flagged processed drop out of the primary, tertiary and independent
                ' selection queries, which require not CLAIMS.PROCESSED, and show up in the
                ' reprocess stage instead.
                Main.DM.UpdateClaimsProcessedFlag(Claims, True)
                Main.DM.UpdateClaimsBalances(Claims)
            Else
                ' Without recording, claims are still flagged processed except in development
                ' runs. Outside development, a confirmed print always moves them to the reprocess
                ' lists.
                If Not Main.IsDev Then
                    Main.DM.UpdateClaimsProcessedFlag(Claims, True)
                End If
            End If
        End If
        FrRpt.Dispose()
        FrRpt = Nothing
        Main.WaitDelete()
    End Sub
    ''' <summary>
    ''' Adds four display columns to the view's table and fills them row by row, choosing insurer
    ''' columns by the bBill flags. It must therefore run on a view produced while the same flags
    ''' were set.
    ''' </summary>
    Private Sub UpdateFields(ByRef dvClaims As DataView)
        Dim rowClaim As DataRow
        Dim idphysprov As Integer
        Dim rowphysprov As DataRow
        Dim prins As String
        Dim sins As String
        Dim rowins As DataRow
        Dim IdSins As Integer
        If (dvClaims Is Nothing) Then Return
        ' Columns.Add throws if a column of that name already exists, so each table may pass
        ' through here only once. _SELECT is Boolean, and the three columns added by name only are
        ' String columns.
        dvClaims.Table.Columns.Add("_SELECT", GetType(Boolean))
        dvClaims.Table.Columns.Add("_RENDPROV")
        dvClaims.Table.Columns.Add("_INSURANCE")
        dvClaims.Table.Columns.Add("_SECONDARY")
        ' Iterates the table rather than the view, so every row is filled whatever the view's sort
        ' or filter.
        For Each rowClaim In dvClaims.Table.Rows
            ' SERVFROM is null for a claim with no TRANSACT rows in the selection query. Nulls are
            ' left as they are, and a value equal to the fixed date in the comparison is replaced
            ' with Date(1,1,1), the minimum Date value.
            If Not (TypeOf (rowClaim("SERVFROM")) Is System.DBNull) Then
                If CDate(rowClaim("SERVFROM")) = New Date(1899, 12, 30) Then
                    rowClaim("SERVFROM") = New Date(1, 1, 1)
                End If
            End If
            If Not (TypeOf (rowClaim("DATEPROC")) Is System.DBNull) Then
                If CDate(rowClaim("DATEPROC")) = New Date(1899, 12, 30) Then
                    rowClaim("DATEPROC") = New Date(1, 1, 1)
                End If
            End If

            ' The 0 is stored as False in the Boolean column, so every row starts unselected.
            rowClaim("_SELECT") = 0
            ' IDPHYSPROV is the alias the queries give to CLAIMS.IDRENDPROV. When the provider
            ' lookup yields Nothing, the name is left blank.
            idphysprov = CInt(rowClaim("IDPHYSPROV"))
            rowphysprov = Main.DM.Phys.GetRowById2(idphysprov)
            If rowphysprov Is Nothing Then
                rowClaim("_RENDPROV") = ""
            Else
                rowClaim("_RENDPROV") = Main.DM.Patient.GetFullName(rowphysprov)
            End If
            prins = ""
            sins = ""
            ' Tertiary mode reads TIIDINSUR and SIIDINSUR, independent mode reads IIIDINSUR and
            ' TIIDINSUR, and every other mode reads PIIDINSUR and SIIDINSUR. idphysprov is reused
            ' to hold the first insurer ID. In the first two modes that ID is read without a null
            ' test, because their where clauses require it to be in the paper insurer list, which
            ' a null never satisfies.
            If bBillTertiary Then
                idphysprov = CInt(rowClaim("TIIDINSUR"))     'insurance company primary for priority insurance
                If TypeOf (rowClaim("SIIDINSUR")) Is System.DBNull Then
                    IdSins = 0
                Else
                    IdSins = CInt(rowClaim("SIIDINSUR"))
                End If
            ElseIf bBillIndependent Then
                idphysprov = CInt(rowClaim("IIIDINSUR"))     'insurance company primary for priority insurance
                If TypeOf (rowClaim("TIIDINSUR")) Is System.DBNull Then
                    IdSins = 0
                Else
                    IdSins = CInt(rowClaim("TIIDINSUR"))
                End If
            Else
                ' In primary and secondary modes either insurer may be missing, since the
                ' secondary query filters on SINS and the primary on PINS. A null becomes 0.
                If TypeOf (rowClaim("PIIDINSUR")) Is System.DBNull Then
                    idphysprov = 0
                Else
                    idphysprov = CInt(rowClaim("PIIDINSUR"))    'insurance company primary for priority insurance
                End If
                If TypeOf (rowClaim("SIIDINSUR")) Is System.DBNull Then
                    IdSins = 0
                Else
                    IdSins = CInt(rowClaim("SIIDINSUR"))
                End If
            End If
            ' Both lookups run even for an ID of 0. Whenever a lookup yields Nothing, the code
            ' column is left blank.
            rowins = Main.DM.Insur.GetRowById2(idphysprov)
            If rowins Is Nothing Then
                prins = ""
            Else
                prins = CStr(rowins("CODE"))
            End If
            rowins = Main.DM.Insur.GetRowById2(IdSins)
            If rowins Is Nothing Then
                sins = ""
            Else
                sins = CStr(rowins("CODE"))
            End If
            rowClaim("_INSURANCE") = prins
            rowClaim("_SECONDARY") = sins
        Next
    End Sub

    ''' <summary>
    ''' Resets the secondary status for every new instance, so secondary billing starts with
    ''' primary-paid claims. The bBill flags start False, which makes the first selection primary.
    ''' </summary>
    Public Sub New()
        Main.SS.SecPayStatus = SecondaryPayStatus.PayStatus.PayPrimary
    End Sub
#End Region

End Class
