' Selects claims for electronic billing and records them as sent, grouped by Medicare record so
' each group can be exported on its own. GetClaimsData1, GetClaimsData2 and GetClosedClaimsData
' each rebuild the shared ClaimsMedicares list. For every Medicare record, in code order, they run
' one query filtered by payer level and billing state, and keep the result only when it has rows.
' UpdateFieldsClaims adds the selection and display columns that DeleteNotSelectedClaims later
' reads to drop unticked rows. Export loads the selected group into an ElectronicFileData, whose
' fields hold the file's segments, and writes it. MarkClaimsAsProcessed then records the send for
' the class's IDs under its typeIndex.
Partial Public Class EB_Clearinghouse

    ''' <summary>
    ''' Loads claims not yet e-processed for the primary, tertiary and fallback type indexes; for
    ''' SECONDARY it loads claims in the pay state chosen in SS.SecPayStatus. It always returns
    ''' True, so a load that finds nothing shows only as ClaimsMedicares having no entries.
    ''' </summary>
    Private Function GetClaimsData1(ByVal typeIndex As Integer) As Boolean
        Dim I, J As Integer
        Dim oData As System.Data.DataView
        ' Medicares are read sorted by code, so groups in ClaimsMedicares keep that order, minus
        ' those without matching claims.
        Dim oMedicares As arMedicares = DM.GetMedicares(arMedicares.SortFields.CODE)

        ' Replacing the list drops every group from an earlier load, along with any row selections
        ' made on them.
        ClaimsMedicares = New arClaimsMedicares

        For I = 0 To oMedicares.Count - 1
            ' J is the Medicare Id spliced into the IDMEDICARE filter. Id 5 yields "IDMEDICARE=5",
            ' which keeps only claims whose tested insurer bills electronically under that record.
            J = oMedicares(I).Id

            Dim sSql As String
            Select Case typeIndex
                Case PRIMARY
                    ' For primary, PINS must be the patient's Primary policy for the very insurer
                    ' on the claim (CLAIMS.IDINSUR), and SINS is any active Secondary policy.
                    ' MIN(SERVFROM) over the claim's transactions gives its earliest service date.
                    ' Claims already e-processed or marked not-billable are left out, as are
                    ' claims for patients flagged with no insurance.
                    sSql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, " & _
                        "CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                        "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, " & _
                        "CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM " & _
                        "from CLAIMS " & _
                            "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                            "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                            "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.IDINSUR=CLAIMS.IDINSUR " & _
                            "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                            "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                        "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                        "where CLAIMS.IDRENDPROV" & _
                        SC.GetUserFilterIn & "and not PATIENT2.NOINSUR and not CLAIMS.ISNOTBILL and not CLAIMS.EPROCESSED " & _
                        "and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & J.ToString & ")"
                Case SECONDARY
                    Dim sPriFilter As String

                    ' The secondary pay state picks the claim filter and also sets CurPayStatus
                    ' and NextPayStatus, which are not read in this method. Each state names the
                    ' one after it, ending at "closed".
                    Select Case SS.SecPayStatus
                        Case SecondaryPayStatus.PayStatus.PayPrimary
                            ' The primary has paid, the claim is not yet billed to secondary, a
                            ' balance is still owed and it is not marked paid.
                            sPriFilter = " AND CLAIMS.ISPRIPAID AND !CLAIMS.ISSECBILL AND CLAIMS.BALANCE>0 AND !CLAIMS.PAID"
                            CurPayStatus = "Primary Paid"
                            NextPayStatus = "Primary Non Paid"
                        Case SecondaryPayStatus.PayStatus.NonPayPrimary
                            ' Same as the paid-primary case, except that the primary has not paid.
                            sPriFilter = " AND !CLAIMS.ISPRIPAID AND !CLAIMS.ISSECBILL AND CLAIMS.BALANCE>0 AND !CLAIMS.PAID"
                            CurPayStatus = "Primary Non Paid"
                            NextPayStatus = "Secondery Billed"
                        Case SecondaryPayStatus.PayStatus.BillSecondary
                            ' Already billed to secondary, with a balance still owed and not
                            ' marked paid.
                            sPriFilter = " AND CLAIMS.ISSECBILL AND CLAIMS.BALANCE>0 AND !CLAIMS.PAID"
                            CurPayStatus = "Secondery Billed"
                            NextPayStatus = "closed"
                        Case Else
                            ' Any other state selects settled claims, those with a zero balance or
                            ' marked paid, and clears both status strings.
                            sPriFilter = " AND (CLAIMS.BALANCE=0 OR CLAIMS.PAID)"
                            CurPayStatus = ""
                            NextPayStatus = ""
                    End Select

                    ' This query differs from the primary one in three ways. PINS is any active
                    ' Primary policy rather than the claim's insurer. The electronic-billing check
                    ' applies to the secondary insurer SINS. The EPROCESSED test gives way to the
                    ' pay-state filter, so a claim already sent to the primary can still be chosen
                    ' here.
                    sSql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, " & _
                        "CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                        "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, " & _
                        "CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM " & _
                        "from CLAIMS " & _
                            "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                            "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                            "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " & _
                            "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                            "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                        "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                        "where CLAIMS.IDRENDPROV" & _
                        SC.GetUserFilterIn & "and not PATIENT2.NOINSUR" & sPriFilter & " " & _
                        "and not CLAIMS.ISNOTBILL and SINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & J.ToString & ")"

                Case TERTIARY
                    ' Tertiary reuses the primary layout, but PINS is the active Tertiary policy,
                    ' and that policy is the one tested for electronic billing under this Medicare
                    ' record.
                    sSql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, " & _
                        "CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                        "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, " & _
                        "CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM " & _
                        "from CLAIMS " & _
                            "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                            "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                            "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Tertiary' and PINS.ISACTIVE " & _
                            "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                            "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                        "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                        "where CLAIMS.IDRENDPROV" & _
                        SC.GetUserFilterIn & "and not PATIENT2.NOINSUR and not CLAIMS.ISNOTBILL and not CLAIMS.EPROCESSED " & _
                        "and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & J.ToString & ")"

                Case Else
                    ' Any other type index is handled as Independent. PINS must be the Independent
                    ' policy matching the claim's insurer, and the SINS slot carries the active
                    ' Tertiary policy, so the _SECONDARY column shows that policy.
                    sSql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, " & _
                        "CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                        "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, " & _
                        "CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM " & _
                        "from CLAIMS " & _
                            "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                            "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                            "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Independent' and PINS.IDINSUR=CLAIMS.IDINSUR " & _
                            "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Tertiary' and SINS.ISACTIVE " & _
                            "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                        "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                        "where CLAIMS.IDRENDPROV" & _
                        SC.GetUserFilterIn & "and not PATIENT2.NOINSUR and not CLAIMS.ISNOTBILL and not CLAIMS.EPROCESSED " & _
                        "and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & J.ToString & ")"
            End Select

            oData = Nothing
            ' A view that is Nothing or empty is skipped, so this Medicare record gets no group.
            oData = DM.GetData(sSql)
            If Not oData Is Nothing AndAlso oData.Count > 0 Then
                ' The columns are added before sorting and before the view is stored, because
                ' DeleteNotSelectedClaims reads _SELECT from the stored tables.
                UpdateFieldsClaims(oData)
                ' With AllowNew off, a bound grid cannot append blank claim rows.
                oData.AllowNew = False
                oData.Sort = "[LASTNAME]"

                ' The group is appended and then filled through ItemLast, so these two calls must
                ' stay together and in this order.
                ClaimsMedicares.AddClaimsMedicare(oMedicares(I).Id, oMedicares(I).Code)
                ClaimsMedicares.ItemLast.dvClaims = oData
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Loads claims that are already e-processed but still carry a non-zero balance and are not
    ''' marked paid, grouped by Medicare record in the same way. There is no SECONDARY case, so that
    ''' type index takes the Independent query. Unlike GetClaimsData1, this does not exclude
    ''' patients flagged with no insurance.
    ''' </summary>
    Private Function GetClaimsData2(ByVal typeIndex As Integer) As Boolean
        Dim I, J As Integer
        Dim oData As System.Data.DataView
        Dim oMedicares As arMedicares = DM.GetMedicares(arMedicares.SortFields.CODE)

        ClaimsMedicares = New arClaimsMedicares

        For I = 0 To oMedicares.Count - 1
            J = oMedicares(I).Id

            Dim sSql As String
            Select Case typeIndex
                Case PRIMARY
                    ' The HAVING clause bounds the earliest service date between two literal dates
                    ' that span nearly the whole Date range, each turned into query text by DtoC.
                    sSql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, " & _
                        "CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                        "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, " & _
                        "CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM " & _
                        "from CLAIMS " & _
                            "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                            "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                            "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.IDINSUR=CLAIMS.IDINSUR " & _
                            "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                            "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                        "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                        "where CLAIMS.IDRENDPROV" & _
                        SC.GetUserFilterIn & "and not CLAIMS.ISNOTBILL and CLAIMS.BALANCE<>0 AND !CLAIMS.PAID and CLAIMS.EPROCESSED " & _
                        "and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & J.ToString & ")" & _
                        "having MIN(TRANSACT.SERVFROM) between " & DtoC(#1/2/0001#) & " and " & DtoC(#12/31/9999#)
                Case TERTIARY
                    sSql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, " & _
                        "CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                        "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, " & _
                        "CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM " & _
                        "from CLAIMS " & _
                            "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                            "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                            "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Tertiary' and PINS.ISACTIVE " & _
                            "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                            "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                        "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                        "where CLAIMS.IDRENDPROV" & _
                        SC.GetUserFilterIn & "and not CLAIMS.ISNOTBILL and CLAIMS.BALANCE<>0 AND !CLAIMS.PAID and CLAIMS.EPROCESSED " & _
                        "and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & J.ToString & ")" & _
                        "having MIN(TRANSACT.SERVFROM) between " & DtoC(#1/2/0001#) & " and " & DtoC(#12/31/9999#)

                Case Else
                    ' SECONDARY and any unlisted index land here: the Independent policy on the
                    ' claim's insurer, with the Tertiary policy in SINS.
                    sSql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, " & _
                        "CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                        "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, " & _
                        "CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM " & _
                        "from CLAIMS " & _
                            "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                            "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                            "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Independent' and PINS.IDINSUR=CLAIMS.IDINSUR " & _
                            "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Tertiary' and SINS.ISACTIVE " & _
                            "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                        "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                        "where CLAIMS.IDRENDPROV" & _
                        SC.GetUserFilterIn & "and not CLAIMS.ISNOTBILL and CLAIMS.BALANCE<>0 AND !CLAIMS.PAID and CLAIMS.EPROCESSED " & _
                        "and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & J.ToString & ")" & _
                        "having MIN(TRANSACT.SERVFROM) between " & DtoC(#1/2/0001#) & " and " & DtoC(#12/31/9999#)

            End Select

            ' The grouping steps match GetClaimsData1: skip empty results, add the display
            ' columns, sort by last name and append the group.
            oData = DM.GetData(sSql)
            If Not oData Is Nothing AndAlso oData.Count > 0 Then
                UpdateFieldsClaims(oData)
                oData.AllowNew = False
                oData.Sort = "[LASTNAME]"

                ClaimsMedicares.AddClaimsMedicare(oMedicares(I).Id, oMedicares(I).Code)
                ClaimsMedicares.ItemLast.dvClaims = oData
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Loads settled claims, those with a zero balance or marked paid, that are flagged PROCESSED
    ''' rather than EPROCESSED as in the other loaders. Each type index uses the same layout as in
    ''' GetClaimsData2, and SECONDARY again falls through to the Independent query.
    ''' </summary>
    Private Function GetClosedClaimsData(ByVal typeIndex As Integer) As Boolean
        Dim I, J As Integer
        Dim oData As System.Data.DataView
        Dim oMedicares As arMedicares = DM.GetMedicares(arMedicares.SortFields.CODE)

        ClaimsMedicares = New arClaimsMedicares

        For I = 0 To oMedicares.Count - 1
            J = oMedicares(I).Id

            Dim sSql As String
            Select Case typeIndex
                Case PRIMARY
                    sSql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, " & _
                        "CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                        "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, " & _
                        "CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM " & _
                        "from CLAIMS " & _
                            "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                            "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                            "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.IDINSUR=CLAIMS.IDINSUR " & _
                            "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                            "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                        "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                        "where CLAIMS.IDRENDPROV" & _
                        SC.GetUserFilterIn & " and (CLAIMS.BALANCE=0 OR CLAIMS.PAID) and CLAIMS.PROCESSED and not CLAIMS.ISNOTBILL " & _
                        "and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & J.ToString & ")" & _
                        "having MIN(TRANSACT.SERVFROM) between " & DtoC(#1/2/0001#) & " and " & DtoC(#12/31/9999#)
                ' Tertiary settled claims: the active Tertiary policy must bill electronically
                ' under this Medicare record.
                Case TERTIARY
                    sSql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, " & _
                        "CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                        "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, " & _
                        "CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM " & _
                        "from CLAIMS " & _
                            "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                            "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                            "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Tertiary' and PINS.ISACTIVE " & _
                            "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                            "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                        "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                        "where CLAIMS.IDRENDPROV" & _
                        SC.GetUserFilterIn & "and (CLAIMS.BALANCE=0 OR CLAIMS.PAID) and CLAIMS.PROCESSED and not CLAIMS.ISNOTBILL  " & _
                        "and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & J.ToString & ")" & _
                        "having MIN(TRANSACT.SERVFROM) between " & DtoC(#1/2/0001#) & " and " & DtoC(#12/31/9999#)
                ' The fallback again pairs the claim's Independent policy with the active Tertiary
                ' policy.
                Case Else
                    sSql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, " & _
                        "CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, " & _
                        "CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, " & _
                        "CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM " & _
                        "from CLAIMS " & _
                            "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                            "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                            "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Independent' and PINS.IDINSUR=CLAIMS.IDINSUR " & _
                            "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Tertiary' and SINS.ISACTIVE " & _
                            "left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS " & _
                        "group by 1,2,3,4,5,6,7,8,9,10,11,12 " & _
                        "where CLAIMS.IDRENDPROV" & _
                        SC.GetUserFilterIn & "and (CLAIMS.BALANCE=0 OR CLAIMS.PAID) and CLAIMS.PROCESSED and not CLAIMS.ISNOTBILL " & _
                        "and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & J.ToString & ")" & _
                        "having MIN(TRANSACT.SERVFROM) between " & DtoC(#1/2/0001#) & " and " & DtoC(#12/31/9999#)
            End Select

            oData = DM.GetData(sSql)
            If Not oData Is Nothing AndAlso oData.Count > 0 Then
                UpdateFieldsClaims(oData)
                oData.AllowNew = False
                oData.Sort = "[LASTNAME]"

                ClaimsMedicares.AddClaimsMedicare(oMedicares(I).Id, oMedicares(I).Code)
                ClaimsMedicares.ItemLast.dvClaims = oData
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Deletes every row whose _SELECT is False from each group's table, so only ticked claims
    ''' remain. It walks the underlying table rather than the view, so rows a view filter hides are
    ''' checked too.
    ''' </summary>
    Private Sub DeleteNotSelectedClaims()
        Dim I, Id As Integer
        Dim oRow As DataRow
        For Id = 0 To ClaimsMedicares.Count - 1

            I = 0
            While I < ClaimsMedicares.Item(Id).dvClaims.Table.Rows.Count
                oRow = ClaimsMedicares.Item(Id).dvClaims.Table.Rows(I)

                ' UpdateFieldsClaims seeds _SELECT with False on every loaded row, so an untouched
                ' row counts as not selected.
                If Not CBool(oRow("_SELECT")) Then
                    oRow.Delete()
                Else
                    I = I + 1
                End If
            End While

        Next Id
    End Sub

    ''' <summary>
    ''' Adds four columns to the view's table and fills them for each row. _SELECT starts False, and
    ''' _RENDPROV holds the rendering provider as "Last, First". _INSURANCE and _SECONDARY hold the
    ''' trimmed CODE of the PINS and SINS insurers. Adding a column name that already exists throws,
    ''' so this must run once per freshly loaded table.
    ''' </summary>
    Private Sub UpdateFieldsClaims(ByVal dvClaims As System.Data.DataView)
        dvClaims.Table.Columns.Add("_SELECT", GetType(Boolean))
        dvClaims.Table.Columns.Add("_RENDPROV")
        dvClaims.Table.Columns.Add("_INSURANCE")
        dvClaims.Table.Columns.Add("_SECONDARY")

        Dim oRow, newRow As DataRow
        Dim I, J As Integer
        Dim name, sInsureBC As String
        For Each oRow In dvClaims.Table.Rows
            ' A DATEPROC equal to 30 December 1899 is replaced by the time-only literal, which in
            ' VB means midnight on 1 January 0001.
            If CDate(oRow("DATEPROC")) = #12/30/1899# Then
                oRow("DATEPROC") = #12:00:00 AM#
            End If
            oRow("_SELECT") = False

            I = oRow("IDRENDPROV")
            ' The provider name comes from DM.Phys; when no row is found, the column is set to an
            ' empty string.
            newRow = DM.Phys.GetRowById2(I)
            If newRow Is Nothing Then
                oRow("_RENDPROV") = ""
            Else
                oRow("_RENDPROV") = CStr(newRow("LASTNAME")).Trim & ", " & CStr(newRow("FIRSTNAME")).Trim
            End If


            name = "" : sInsureBC = ""
            ' PINS and SINS come from left joins, so either ID can be DBNull, and such an ID
            ' becomes 0 before the lookup. For example, a PIIDINSUR of 12 whose CODE is " ABC "
            ' gives "ABC", while a lookup that returns Nothing gives "".
            If TypeOf oRow("PIIDINSUR") Is DBNull Then I = 0 Else I = oRow("PIIDINSUR")
            If TypeOf oRow("SIIDINSUR") Is DBNull Then J = 0 Else J = oRow("SIIDINSUR")

            newRow = DM.Insur.GetRowById2(I)
            If newRow Is Nothing Then
                name = ""
            Else
                name = CStr(newRow("CODE")).Trim
            End If

            newRow = DM.Insur.GetRowById2(J)
            If newRow Is Nothing Then
                sInsureBC = ""
            Else
                sInsureBC = CStr(newRow("CODE")).Trim
            End If

            oRow("_INSURANCE") = name
            oRow("_SECONDARY") = sInsureBC
        Next
    End Sub

    ''' <summary>
    ''' Records the send for the claim IDs in IDs, sets their EPROCESSED flag, then recalculates pay
    ''' and adjustment flags for each claim. A bill-sent record is written only when
    ''' IsRecordTransaction is set, with a code chosen by typeIndex. An index outside the four cases
    ''' writes no record, but the flag is still set.
    ''' </summary>
    Private Sub MarkClaimsAsProcessed()
        If IsRecordTransaction Then
            Select Case typeIndex
                Case PRIMARY
                    DM.AddBillSent(IDs, Now, CN_PRIMARY_1)

                Case SECONDARY
                    DM.AddBillSent(IDs, Now, CN_SECONDARY_2)
                Case TERTIARY
                    DM.AddBillSent(IDs, Now, CN_TERTIARY_6)
                Case INDEPENDENT
                    DM.AddBillSent(IDs, Now, CN_INDEPENDENT_7)
            End Select

            DM.UpdateClaimsEProcessedFlag(IDs, True)
        Else
            ' Without transaction recording, the flag is set only when ShowDebug is off. A debug
            ' run therefore leaves the claims open to selection again by GetClaimsData1.
            If Not ShowDebug Then DM.UpdateClaimsEProcessedFlag(IDs, True)
        End If

        Dim I As Integer
        ' Flag recalculation runs for every ID, whichever branch ran above.
        For Each I In IDs
            DM.CalcClaimPaynAdjFlags(I)
        Next
    End Sub

    ''' <summary>
    ''' Builds and writes the electronic file for the group selected in ClaimsMedicares, looking up
    ''' the Medicare record by that group's Id. It always returns True.
    ''' </summary>
    Private Function Export(ByRef aIDs() As Integer, ByVal oEW As ExportDataWriter, ByVal type As TransactionType, ByVal MyParent As EB_Clearinghouse) As Boolean
        Dim oFileData As New ElectronicFileData
        Dim drMedicare As arMedicares.drMedicare

        drMedicare = DM.GetMedicares(ClaimsMedicares.ItemSelected.Id).ItemLast

        ' The parent's IsZENTEVELClearinghouse is only set to True here and never cleared, so a
        ' True from an earlier export persists. The web URL, by contrast, is set or cleared on
        ' every call.
        If drMedicare.IsZENTEVELClearinghouse Then MyParent.IsZENTEVELClearinghouse = drMedicare.IsZENTEVELClearinghouse
        If drMedicare.IsWebUrl Then
            MyParent.sWebUrl = drMedicare.WebUrl
        Else
            MyParent.sWebUrl = ""
        End If

        ' Load receives the claim IDs, the transaction type, this class's typeIndex and a second
        ' fetch of the same Medicare record. It must finish before Write sends the result to the
        ' writer.
        oFileData.Load(aIDs, type, typeIndex, DM.GetMedicares(ClaimsMedicares.ItemSelected.Id).ItemLast)
        oFileData.Write(oEW)

        Return True
    End Function

    Partial Public Class ElectronicFileData
        ''' <summary>
        ''' Set to zero by the constructor.
        ''' </summary>
        Public SectionCount As Integer

        ''' <summary>
        ''' Header segments in X12 envelope order: interchange, functional group and transaction
        ''' set, then the BHT beginning, REF, and the submitter's NM1 and PER. Receiver is typed as
        ''' the base Section.
        ''' </summary>
        Public oInterchangeControlHeader_ISA As Section_ISA
        Public oFunctionalGroupHeader_GS As Section_GS
        Public oTransactionSetHeader_ST As Section_ST
        Public oBegin As Section_BHT
        Public oTransmissionTypeIdentifier_REF As Section_REF
        Public oSubmitter_NM1 As Section_NM1
        Public oSubmitterData_PER As Section_PER
        Public Receiver As Section
        ''' <summary>
        ''' Holds the billing providers, and CurBillingProvider refers to the one currently being
        ''' filled.
        ''' </summary>
        Public aBillingProvider() As BillingProvider

        ''' <summary>
        ''' Trailers close the envelope in the reverse order of the headers: transaction set,
        ''' functional group, then interchange.
        ''' </summary>
        Public oTransactionSetTrailer_SE As Section_SE
        Public oFunctionalGroupTrailer_GE As Section_GE
        Public oInterchangeControlTrailer_IEA As Section_IEA

        Public CurBillingProvider As BillingProvider
        Public FirstClaimProviderCodeXX As String
        Public GroupControlNumber As String

        ''' <summary>
        ''' The Medicare record this file is built for.
        ''' </summary>
        Public Medicare As arMedicares.drMedicare

        Public Sub New()
            SectionCount = 0
        End Sub

        ''' <summary>
        ''' Fills a referring provider's secondary ID segment. By default it uses qualifier 1G with
        ''' the provider's trimmed LICENSE. It switches to 1C with the trimmed PROVUPIN when the
        ''' secondary insurance row's IDINSTYPE is positive and equals the Medicare insurance type's
        ''' ID.
        ''' </summary>
        Public Sub SetSecInsId2(ByVal lRefferingSecondaryIdentification_REF1G As Section_REF, ByVal rwRefProv As DataRow, ByVal rwSecondaryInsuranceData As DataRow)
            lRefferingSecondaryIdentification_REF1G.nType = REF_Type.Commercial_1G
            lRefferingSecondaryIdentification_REF1G.cCode = CStr(rwRefProv("LICENSE")).Trim


            ' A Nothing insurance row leaves nIDInsType at 0, so the 1G default stands. An
            ' IDINSTYPE of 4 against a Medicare type ID of 4 gives 1C, while 0 never matches
            ' because of the positive check.
            Dim nIDInsType As Integer = 0
            If Not rwSecondaryInsuranceData Is Nothing Then
                nIDInsType = rwSecondaryInsuranceData("IDINSTYPE")
            End If

            If nIDInsType > 0 AndAlso nIDInsType = DM.InsType.oMedicare.ID Then
                lRefferingSecondaryIdentification_REF1G.nType = REF_Type.Medicare_1C
                lRefferingSecondaryIdentification_REF1G.cCode = CStr(rwRefProv("PROVUPIN")).Trim
            End If
        End Sub
    End Class
End Class
