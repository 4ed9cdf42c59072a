' Builds the in-memory tables behind a charges report: one DATA row per claim, a single CAPTION
' row, and TOTALS and YTD rows added on each load. Each of the three Load methods selects claims
' by rendering provider, patient group or facility, filtered by file date or date of service. Each
' then walks the claims in the same way, looking up payer, facility and place-of-service codes.
' Depending on IsProcedures, a claim row gets either unit sums from modifiers and procedure codes,
' or lists of procedure and diagnosis codes. The methods also add per-procedure units and charges
' into the shared oParams.Procedures list and copy the claim totals into the entity's Fin object.
' The constructor must run first because it creates the tables and the CAPTION row that every Load
' method writes into; repeated Load calls on one instance keep appending rows to DATA, TOTALS and
' YTD.
Imports System.ComponentModel

''' <summary>
''' DesignerCategory("code") makes Visual Studio open this DataSet subclass as plain code instead of
''' in the component designer.
''' </summary>
<DesignerCategory("code")> _
Public Class RptChargesData
    Inherits DataSet

    ''' <summary>
    ''' Per-call accumulator for the TOTALS row and the entity's Fin values. Each Load method
    ''' creates a new instance, so these sums never carry over from one call to the next, unlike the
    ''' procedure sums kept in oParams.
    ''' </summary>
    Private Class Totals

        ''' <summary>
        ''' Sum of CLAIMS.TOTALCHARG over every claim in the call; it grows in both the procedures
        ''' layout and the diagnosis layout.
        ''' </summary>
        Public Charged As Decimal = 0
        ''' <summary>
        ''' TimeUnits, ModUnits and TotalUnits only grow in the IsProcedures branch; in the
        ''' diagnosis layout they stay 0 for the whole call.
        ''' </summary>
        Public TimeUnits As Decimal = 0
        Public ModUnits As Decimal = 0
        Public TotalUnits As Decimal = 0
        ''' <summary>
        ''' Incremented once per DATA row added, so it equals the number of claims the query
        ''' returned.
        ''' </summary>
        Public ClaimsCount As Integer = 0

        Sub New()

        End Sub

    End Class

    ''' <summary>
    ''' Builds the four tables and CAPTION row 0 up front, so the Load methods can index
    ''' Tables("DATA"), Tables("CAPTION").Rows(0) and the others without checking that they exist.
    ''' </summary>
    Sub New()

        Me.CreateTables()

    End Sub

    ''' <summary>
    ''' Fills the report tables with claims whose CLAIMS.IDRENDPROV equals Provider.Id and whose
    ''' file date or date of service lies in the report range. Returns False when the query gives
    ''' Nothing, or when a single provider was asked for and no claims came back; otherwise returns
    ''' True. When IsProcedures is set, entries of oParams.Procedures are updated in place, and
    ''' Provider.Fin receives the call's totals.
    ''' </summary>
    Public Function LoadDataProviders(ByRef oParams As RptCharges.RptParams, ByVal Provider As arProviders.drProvider) As Boolean

        Dim dv As DataView
        Dim i, j As Integer
        ' Used twice: as the filter value in the claim query, and against Main.C_ID_EMPTY to
        ' choose the "All Providers" caption.
        Dim ProviderId As Integer = Provider.Id

        Dim oFinProvider As Totals
        Dim oItem, oNewRow, oYTD As DataRow
        Dim drv As DataRowView
        Dim ClaimId As Integer
        Dim dvServiceLines, dvProcedures As DataView
        Dim dgn1, dgn2, dgn3, dgn4 As String
        Dim id As Integer

        ' Only Units, EntityDollars and IsUsed are cleared here. IsUsedSum, SumUnits and SumDollars
        ' are never reset in this class, so they keep adding up across calls, for example one call
        ' per provider.
        If oParams.IsProcedures Then
            For i = 0 To oParams.Procedures.Count - 1
                oParams.Procedures(i).Units = 0
                oParams.Procedures(i).EntityDollars = 0
                oParams.Procedures(i).IsUsed = False
            Next
        End If

        ' Fin and FinYTD are replaced before any early return, so a False result leaves new drFin
        ' objects behind rather than the values from a previous call. FinYTD gets nothing further
        ' in this method.
        Provider.Fin = New drFin
        Provider.FinYTD = New drFin

        ' IsFileDate decides which claim date the range applies to: CLAIMS.FILEDATE when set,
        ' CLAIMS.DOS otherwise. The two query strings differ only there, and SQL between includes
        ' both ends of the range.
        If oParams.IsFileDate Then
            ' Yields one row per claim: output columns 1 to 8 and 10 are grouped, and SERVFROM is
            ' the earliest service-from date across the claim's TRANSACT lines. The left joins
            ' keep claims whose patient has no active primary or secondary policy, and PIIDINSUR
            ' or SIIDINSUR is then null. Rows are ordered by last name, first name and claim id,
            ' then SERVFROM descending (output columns 3, 2, 1 and 9).
            dv = Main.DM.GetData("select CLAIMS.ID as IDCLAIMS, " + _
                                       "PATIENT1.FIRSTNAME, " + _
                                       "PATIENT1.LASTNAME, " + _
                                       "PATIENT1.PAN, " + _
                                       "PINS.IDINSUR AS PIIDINSUR, " + _
                                       "SINS.IDINSUR AS SIIDINSUR, " + _
                                       "CLAIMS.FILEDATE,CLAIMS.IDFACILITY, " + _
                                       "min(TRANSACT.SERVFROM) as SERVFROM," + _
                                       "CLAIMS.TOTALCHARG as TOTALCHARG " + _
                                       "from TRANSACT " + _
                                       "join CLAIMS on CLAIMS.ID=TRANSACT.IDCLAIMS " + _
                                       "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " + _
                                       "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " + _
                                       "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " + _
                                       "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " + _
                                       "order by 3,2,1,9 desc " + _
                                       "group by 1,2,3,4,5,6,7,8,10 " + _
                                       "where CLAIMS.IDRENDPROV=" + ProviderId.ToString + _
                                       " and CLAIMS.FILEDATE between " + Main.DtoC(oParams.ReportFrom) + _
                                       " and " + Main.DtoC(oParams.ReportTo))
        Else
            ' Date-of-service variant of the query above. Any change to its columns must be made
            ' in both strings here and in the matching pairs in the other two Load methods.
            dv = Main.DM.GetData("select CLAIMS.ID as IDCLAIMS, " + _
                                       "PATIENT1.FIRSTNAME, " + _
                                       "PATIENT1.LASTNAME, " + _
                                       "PATIENT1.PAN, " + _
                                       "PINS.IDINSUR AS PIIDINSUR, " + _
                                       "SINS.IDINSUR AS SIIDINSUR, " + _
                                       "CLAIMS.FILEDATE,CLAIMS.IDFACILITY, " + _
                                       "min(TRANSACT.SERVFROM) as SERVFROM," + _
                                       "CLAIMS.TOTALCHARG as TOTALCHARG " + _
                                       "from TRANSACT " + _
                                       "join CLAIMS on CLAIMS.ID=TRANSACT.IDCLAIMS " + _
                                       "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " + _
                                       "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " + _
                                       "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " + _
                                       "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " + _
                                       "order by 3,2,1,9 desc " + _
                                       "group by 1,2,3,4,5,6,7,8,10 " + _
                                       "where CLAIMS.IDRENDPROV=" + ProviderId.ToString + _
                                       " and CLAIMS.DOS between " + Main.DtoC(oParams.ReportFrom) + _
                                       " and " + Main.DtoC(oParams.ReportTo))
        End If

        ' A Nothing result returns False without a message, before any table has been touched.
        If dv Is Nothing Then
            Return False
        End If

        ' Only a single-provider request reports an empty result, calling Main.WaitDelete before
        ' the message box. In all-providers mode an empty provider falls through and still writes
        ' the caption, a TOTALS row of zeros and a YTD row.
        If Not oParams.IsAllProviders Then
            If dv.Table.Rows.Count = 0 Then
                Main.WaitDelete()
                MsgBox("There is no data to print for provider: " + Provider.FullName, MsgBoxStyle.OkOnly)
                Return False
            End If
        End If

        ' The whole INSUR table is fetched once per call; GetName and GetCode then scan it for
        ' each claim's primary payer.
        Dim dvIns As DataView = Main.DM.GetData("select * from INSUR")
        oFinProvider = New Totals

        oFinProvider.Charged = 0
        oFinProvider.TimeUnits = 0
        oFinProvider.ModUnits = 0
        oFinProvider.TotalUnits = 0
        oFinProvider.ClaimsCount = 0

        ' Each claim row from dv becomes exactly one DATA row. The claim's charge and count are
        ' added to oFinProvider at the end of each pass.
        For Each oItem In dv.Table.Rows

            ClaimId = CType(oItem("IDCLAIMS"), Integer)

            oNewRow = Me.Tables("DATA").NewRow

            ' Dates are stored as MM/dd/yy text because every DATA column except none is untyped
            ' and therefore a String column.
            oNewRow("FILEDATE") = CType(oItem("FILEDATE"), Date).ToString("MM/dd/yy")
            oNewRow("IDCLAIMS") = oItem("IDCLAIMS")
            oNewRow("PAN") = oItem("PAN")
            ' PATIENT reads "Last, First" with both parts trimmed; for example, "DOE  " and "JAN "
            ' give "DOE, JAN".
            oNewRow("PATIENT") = CType(oItem("LASTNAME"), String).Trim + ", " + CType(oItem("FIRSTNAME"), String).Trim
            oNewRow("DOS") = CType(oItem("SERVFROM"), Date).ToString("MM/dd/yy")
            ' TIMEUNITS starts from the claim's MININUNITS field, fetched by a separate lookup on
            ' ClaimId. In the procedures layout it seeds TOTALUNITS; in the diagnosis layout it is
            ' overwritten with 0.
            oNewRow("TIMEUNITS") = Main.DM.Claims.GetFieldDecById(ClaimId, "MININUNITS")
            ' SERVPL starts empty so that the service-line loop can fill it from the first line
            ' that yields a code and then leave it alone.
            oNewRow("SERVPL") = ""
            oNewRow("FACILITY") = Main.DM.Facility.GetCodeById(CType(oItem("IDFACILITY"), Integer))
            ' A null primary insurer from the left join is replaced with 0 in the fetched row
            ' itself, so the > 0 test below treats the claim as paid by the patient.
            If TypeOf (oItem("PIIDINSUR")) Is DBNull Then
                oItem("PIIDINSUR") = 0
            End If
            ' With a primary insurer, PAYER and PRICODE come from the INSUR row with that id, and
            ' both become "" if no such row exists. Without one, both read "Patient".
            If CType(oItem("PIIDINSUR"), Integer) > 0 Then
                oNewRow("PAYER") = GetName(dvIns, CType(oItem("PIIDINSUR"), Integer))
                oNewRow("PRICODE") = GetCode(dvIns, CType(oItem("PIIDINSUR"), Integer))
            Else
                oNewRow("PAYER") = "Patient"
                oNewRow("PRICODE") = "Patient"
            End If

            ' Two row layouts: with IsProcedures the row carries unit totals and feeds
            ' oParams.Procedures; otherwise it carries procedure and diagnosis code lists, with
            ' all three unit columns set to 0.
            If oParams.IsProcedures Then

                ' Reads each service line of the claim with its four modifier ids, UNITSDAYS, line
                ' charge UNITSCHARG, place of service, and the procedure code's own UNIT value as
                ' PROCUNITS.
                dvProcedures = Main.DM.GetData("select UNITSDAYS, " + _
                                         "UNITSCHARG, " + _
                                         "TRANSACT.IDMODIF1, " + _
                                         "TRANSACT.IDMODIF2, " + _
                                         "TRANSACT.IDMODIF3, " + _
                                         "IDMODIF4, " + _
                                         "TRANSACT.IDPROCCODE, " + _
                                         "PROCCODE.UNIT as PROCUNITS," + _
                                         "IDSERVPL,PROCCODE.ISCANCELVS from TRANSACT,PROCCODE " + _
                                         "where TRANSACT.IDCLAIMS=" + ClaimId.ToString + _
                                         " and PROCCODE.ID=TRANSACT.IDPROCCODE")

                ' MODUNITS starts at 0 and TOTALUNITS at TIMEUNITS, and each service line adds to
                ' both. Example: TIMEUNITS 2, two lines with PROCUNITS 1 each, and one modifier
                ' adjustment of 0.5 on the first line give MODUNITS 0.5 and TOTALUNITS 2 + 0.5 + 1
                ' + 1 = 4.5.
                oNewRow("MODUNITS") = 0
                oNewRow("TOTALUNITS") = oNewRow("TIMEUNITS")

                For Each drv In dvProcedures

                    ' Only an empty SERVPL is filled, so the first line whose code is non-blank
                    ' sets it. If that lookup returns a blank code, the next line is tried.
                    If CType(oNewRow("SERVPL"), String).Trim = "" Then
                        oNewRow("SERVPL") = Main.DM.ServPl.GetCodeById(CType(drv("IDSERVPL"), Integer))
                    End If

                    ' Each modifier's unit adjustment is added in turn. The running value
                    ' round-trips through the String column, so it is converted back to Decimal on
                    ' every step.
                    oNewRow("MODUNITS") = CType(oNewRow("MODUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF1"), Integer))
                    oNewRow("MODUNITS") = CType(oNewRow("MODUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF2"), Integer))
                    oNewRow("MODUNITS") = CType(oNewRow("MODUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF3"), Integer))
                    oNewRow("MODUNITS") = CType(oNewRow("MODUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF4"), Integer))

                    ' The same four adjustments are added to TOTALUNITS as well, so TOTALUNITS
                    ' always includes MODUNITS.
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF1"), Integer))
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF2"), Integer))
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF3"), Integer))
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF4"), Integer))

                    ' The unit count added here is the procedure code's UNIT value; the line's own
                    ' UNITSDAYS goes only into oParams.Procedures below.
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + CType(drv("PROCUNITS"), Decimal)

                    ' The line's procedure id is checked against the list only from
                    ' Main.C_ID_FIRST upward; lower ids leave oParams.Procedures untouched.
                    id = CType(drv("IDPROCCODE"), Integer)
                    If id >= Main.C_ID_FIRST Then
                        ' The loop has no early exit, so every list entry with a matching Id gets
                        ' the line's units and its charge (UNITSCHARG).
                        For j = 0 To oParams.Procedures.Count - 1
                            If id = oParams.Procedures(j).Id Then
                                ' Units and EntityDollars hold this call's figures for the entry,
                                ' while SumUnits and SumDollars hold running figures over every
                                ' call that shares oParams. For example, a line of 3 UNITSDAYS and
                                ' 150.00 UNITSCHARG on a second call raises Units from 0 to 3 and
                                ' SumUnits from 5 to 8.
                                oParams.Procedures(j).IsUsed = True
                                oParams.Procedures(j).IsUsedSum = True
                                oParams.Procedures(j).Units += CType(drv("UNITSDAYS"), Decimal)
                                oParams.Procedures(j).SumUnits += CType(drv("UNITSDAYS"), Decimal)
                                oParams.Procedures(j).EntityDollars += CType(drv("UNITSCHARG"), Decimal)
                                oParams.Procedures(j).SumDollars += CType(drv("UNITSCHARG"), Decimal)
                            End If
                        Next
                    End If

                Next

                ' The three unit totals are added only here, so in the diagnosis layout
                ' oFinProvider's unit fields stay 0.
                oFinProvider.TimeUnits += CType(oNewRow("TIMEUNITS"), Decimal)
                oFinProvider.ModUnits += CType(oNewRow("MODUNITS"), Decimal)
                oFinProvider.TotalUnits += CType(oNewRow("TOTALUNITS"), Decimal)

                ' The per-claim view is disposed once its lines are consumed; a new one is fetched
                ' for every claim.
                dvProcedures.Dispose()
                dvProcedures = Nothing

            Else

                ' Units are zeroed in this layout, replacing the MININUNITS value set earlier.
                oNewRow("TIMEUNITS") = 0
                oNewRow("MODUNITS") = 0
                oNewRow("TOTALUNITS") = 0

                ' Fetches each service line's procedure code text, up to four diagnosis ids, place
                ' of service and the code's cancelled-visit flag.
                dvServiceLines = Main.DM.GetData("select IDPROCCODE,IDDIAGNOS,IDDIAGNOS2,IDDIAGNOS3,IDDIAGNOS4,PROCCODE.CODE,IDSERVPL,PROCCODE.ISCANCELVS from TRANSACT,PROCCODE where TRANSACT.IDCLAIMS=" + ClaimId.ToString + " and PROCCODE.ID=TRANSACT.IDPROCCODE")

                ' DIAGS and PROCS start empty so the loop can tell a first append from later ones.
                ' In the procedures layout these two columns are never assigned.
                oNewRow("DIAGS") = ""
                oNewRow("PROCS") = ""

                For Each drv In dvServiceLines

                    If CType(oNewRow("SERVPL"), String).Trim = "" Then
                        oNewRow("SERVPL") = Main.DM.ServPl.GetCodeById(CType(drv("IDSERVPL"), Integer))
                    End If

                    ' PROCS joins line codes with ", " in query order, and " Canceled Visit"
                    ' follows a code whose ISCANCELVS is true. For example, codes "A" and "B" with
                    ' B cancelled give "A, B Canceled Visit".
                    If CType(oNewRow("PROCS"), String) = "" Then
                        oNewRow("PROCS") = CType(drv("CODE"), String).Trim
                    Else
                        oNewRow("PROCS") = CType(oNewRow("PROCS"), String) + ", " + CType(drv("CODE"), String).Trim
                    End If
                    If CType(drv("ISCANCELVS"), Boolean) Then
                        oNewRow("PROCS") = CType(oNewRow("PROCS"), String) + " Canceled Visit"
                    End If

                    ' Diagnoses come from the first line that yields any non-empty code; once
                    ' DIAGS is non-empty, later lines are skipped. A line's codes are joined with
                    ' ", ", so an empty dgn1 with dgn2 "X" gives ", X".
                    If CType(oNewRow("DIAGS"), String) = "" Then
                        dgn1 = Main.DM.Diagnos.GetCodeById(CType(drv("IDDIAGNOS"), Integer)).Trim
                        dgn2 = Main.DM.Diagnos.GetCodeById(CType(drv("IDDIAGNOS2"), Integer)).Trim
                        dgn3 = Main.DM.Diagnos.GetCodeById(CType(drv("IDDIAGNOS3"), Integer)).Trim
                        dgn4 = Main.DM.Diagnos.GetCodeById(CType(drv("IDDIAGNOS4"), Integer)).Trim
                        If dgn1 <> "" Then
                            oNewRow("DIAGS") = CType(oNewRow("DIAGS"), String) + dgn1
                        End If
                        If dgn2 <> "" Then
                            oNewRow("DIAGS") = CType(oNewRow("DIAGS"), String) + ", " + dgn2
                        End If
                        If dgn3 <> "" Then
                            oNewRow("DIAGS") = CType(oNewRow("DIAGS"), String) + ", " + dgn3
                        End If
                        If dgn4 <> "" Then
                            oNewRow("DIAGS") = CType(oNewRow("DIAGS"), String) + ", " + dgn4
                        End If
                    End If

                Next

            End If

            ' AMOUNT holds the claim total as text with two decimals, so 1234.5 becomes "1234.50".
            ' The unformatted Decimal is what is added to Charged below.
            oNewRow("AMOUNT") = CType(oItem("TOTALCHARG"), Decimal).ToString("#0.00")
            ' Every DATA row gets ID 1, the same value written into the CAPTION, TOTALS and YTD
            ' rows.
            oNewRow("ID") = 1
            Me.Tables("DATA").Rows.Add(oNewRow)

            oFinProvider.Charged += CType(oItem("TOTALCHARG"), Decimal)
            oFinProvider.ClaimsCount += 1

        Next

        ' CAPTION has a single row, created in CreateTables. Each Load call overwrites its fields,
        ' so the subtitles from the last call on the instance are the ones kept.
        Me.Tables("CAPTION").Rows(0)("COMPANY") = Main.SI.Company
        Me.Tables("CAPTION").Rows(0)("TITLE") = "Charges"
        ' SUBTITLE1 shows the range as MM/dd/yyyy - MM/dd/yyyy, whichever date column filtered the
        ' claims.
        Me.Tables("CAPTION").Rows(0)("SUBTITLE1") = oParams.ReportFrom.ToString("MM/dd/yyyy") + " - " + oParams.ReportTo.ToString("MM/dd/yyyy")
        ' A ProviderId equal to Main.C_ID_EMPTY gives "All Providers". Otherwise the caption uses
        ' the provider's name, with the middle name only when it is non-empty: "First Middle Last
        ' Title" or "First Last Title".
        If ProviderId = Main.C_ID_EMPTY Then
            Me.Tables("CAPTION").Rows(0)("SUBTITLE2") = "All Providers"
        Else
            If Provider.MiddleName.Length > 0 Then
                Me.Tables("CAPTION").Rows(0)("SUBTITLE2") = Provider.FirstName + " " + Provider.MiddleName + " " + Provider.LastName + " " + Provider.Title
            Else
                Me.Tables("CAPTION").Rows(0)("SUBTITLE2") = Provider.FirstName + " " + Provider.LastName + " " + Provider.Title
            End If
        End If
        Me.Tables("CAPTION").Rows(0)("ID") = 1


        ' One TOTALS row is appended per call, so several Load calls on one instance leave several
        ' TOTALS rows. The Decimal and Integer totals are stored as text in its String columns.
        oNewRow = Me.Tables("TOTALS").NewRow
        oNewRow("AMOUNT") = oFinProvider.Charged
        oNewRow("TIMEUNITS") = oFinProvider.TimeUnits
        oNewRow("MODUNITS") = oFinProvider.ModUnits
        oNewRow("TOTALUNITS") = oFinProvider.TotalUnits
        oNewRow("CLAIMSCOUNT") = oFinProvider.ClaimsCount
        oNewRow("ID") = 1


        ' The same totals go into Provider.Fin, which was replaced at the start of the call; this
        ' method sets TotalCharge, TimeUnits, ModUnits, TotalUnits and ClaimsCount on it.
        Provider.Fin.TotalCharge = oFinProvider.Charged

        Provider.Fin.TimeUnits = oFinProvider.TimeUnits
        Provider.Fin.ModUnits = oFinProvider.ModUnits
        Provider.Fin.TotalUnits = oFinProvider.TotalUnits
        Provider.Fin.ClaimsCount = oFinProvider.ClaimsCount

        Me.Tables("TOTALS").Rows.Add(oNewRow)

        ' The YTD row gets only ID = 1; AMOUNT, CLAIMSCOUNT and ISYTD are not set by this method.
        oYTD = Me.Tables("YTD").NewRow
        oYTD("ID") = 1
        Me.Tables("YTD").Rows.Add(oYTD)


        ' True is returned even when no claims were found, provided neither early return was
        ' taken.
        Return True

    End Function

    ''' <summary>
    ''' Same flow as LoadDataProviders, but selects claims whose patient's PATIENT2.IDPATGROUP
    ''' equals Group.Id, reports empty results unless IsAllPatGroups is set, and writes the totals
    ''' to Group.Fin. Column lists, unit formulas and text layouts must be kept in step with the
    ''' other two Load methods.
    ''' </summary>
    Public Function LoadDataPatGroups(ByRef oParams As RptCharges.RptParams, ByVal Group As arPatGroups.drPatGroup) As Boolean

        Dim dv As DataView
        Dim i, j As Integer
        ' Used both as the query filter and against Main.C_ID_EMPTY to choose the "All Patient
        ' Groups" caption.
        Dim GroupId As Integer = Group.Id

        Dim oFinProvider As Totals
        Dim oItem, oNewRow, oYTD As DataRow
        Dim drv As DataRowView
        Dim ClaimId As Integer
        Dim dvServiceLines, dvProcedures As DataView
        Dim dgn1, dgn2, dgn3, dgn4 As String
        Dim id As Integer

        ' Units, EntityDollars and IsUsed are cleared per call. IsUsedSum, SumUnits and SumDollars
        ' keep adding up across calls.
        If oParams.IsProcedures Then
            For i = 0 To oParams.Procedures.Count - 1
                oParams.Procedures(i).Units = 0
                oParams.Procedures(i).EntityDollars = 0
                oParams.Procedures(i).IsUsed = False
            Next
        End If

        ' Reset before the queries, so an early False result still leaves new drFin objects on the
        ' group.
        Group.Fin = New drFin
        Group.FinYTD = New drFin

        ' The group filter is on PATIENT2.IDPATGROUP, reached through CLAIMS.IDPATIENT, not on a
        ' column of CLAIMS itself. IsFileDate again chooses FILEDATE or DOS for the range.
        If oParams.IsFileDate Then
            dv = Main.DM.GetData("select CLAIMS.ID as IDCLAIMS, " + _
                                       "PATIENT1.FIRSTNAME, " + _
                                       "PATIENT1.LASTNAME, " + _
                                       "PATIENT1.PAN, " + _
                                       "PINS.IDINSUR AS PIIDINSUR, " + _
                                       "SINS.IDINSUR AS SIIDINSUR, " + _
                                       "CLAIMS.FILEDATE,CLAIMS.IDFACILITY, " + _
                                       "min(TRANSACT.SERVFROM) as SERVFROM," + _
                                       "CLAIMS.TOTALCHARG as TOTALCHARG " + _
                                       "from TRANSACT " + _
                                       "join CLAIMS on CLAIMS.ID=TRANSACT.IDCLAIMS " + _
                                       "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " + _
                                       "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " + _
                                       "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " + _
                                       "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " + _
                                       "order by 3,2,1,9 desc " + _
                                       "group by 1,2,3,4,5,6,7,8,10 " + _
                                       "where PATIENT2.IDPATGROUP=" + GroupId.ToString + _
                                       " and CLAIMS.FILEDATE between " + Main.DtoC(oParams.ReportFrom) + _
                                       " and " + Main.DtoC(oParams.ReportTo))
        Else
            ' Date-of-service variant; only the date column in the where clause differs from the
            ' query above.
            dv = Main.DM.GetData("select CLAIMS.ID as IDCLAIMS, " + _
                                       "PATIENT1.FIRSTNAME, " + _
                                       "PATIENT1.LASTNAME, " + _
                                       "PATIENT1.PAN, " + _
                                       "PINS.IDINSUR AS PIIDINSUR, " + _
                                       "SINS.IDINSUR AS SIIDINSUR, " + _
                                       "CLAIMS.FILEDATE,CLAIMS.IDFACILITY, " + _
                                       "min(TRANSACT.SERVFROM) as SERVFROM," + _
                                       "CLAIMS.TOTALCHARG as TOTALCHARG " + _
                                       "from TRANSACT " + _
                                       "join CLAIMS on CLAIMS.ID=TRANSACT.IDCLAIMS " + _
                                       "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " + _
                                       "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " + _
                                       "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " + _
                                       "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " + _
                                       "order by 3,2,1,9 desc " + _
                                       "group by 1,2,3,4,5,6,7,8,10 " + _
                                       "where PATIENT2.IDPATGROUP=" + GroupId.ToString + _
                                       " and CLAIMS.DOS between " + Main.DtoC(oParams.ReportFrom) + _
                                       " and " + Main.DtoC(oParams.ReportTo))
        End If

        ' A Nothing result returns False silently, before any table is written.
        If dv Is Nothing Then
            Return False
        End If

        ' The message and the early False apply only when a single group was requested; in
        ' all-groups mode an empty group still adds zero totals and a YTD row.
        If Not oParams.IsAllPatGroups Then
            If dv.Table.Rows.Count = 0 Then
                Main.WaitDelete()
                MsgBox("There is no data to print for Patients Group: " + Group.FullName, MsgBoxStyle.OkOnly)
                Return False
            End If
        End If

        ' INSUR is fetched once per call and scanned for each claim's primary payer.
        Dim dvIns As DataView = Main.DM.GetData("select * from INSUR")
        ' New accumulator for this call's claims; nothing from a previous group carries over.
        oFinProvider = New Totals

        oFinProvider.Charged = 0
        oFinProvider.TimeUnits = 0
        oFinProvider.ModUnits = 0
        oFinProvider.TotalUnits = 0
        oFinProvider.ClaimsCount = 0

        ' Each claim becomes one DATA row, in the last-name, first-name, claim-id order of the
        ' query.
        For Each oItem In dv.Table.Rows

            ClaimId = CType(oItem("IDCLAIMS"), Integer)

            oNewRow = Me.Tables("DATA").NewRow

            oNewRow("FILEDATE") = CType(oItem("FILEDATE"), Date).ToString("MM/dd/yy")
            oNewRow("IDCLAIMS") = oItem("IDCLAIMS")
            oNewRow("PAN") = oItem("PAN")
            oNewRow("PATIENT") = CType(oItem("LASTNAME"), String).Trim + ", " + CType(oItem("FIRSTNAME"), String).Trim
            oNewRow("DOS") = CType(oItem("SERVFROM"), Date).ToString("MM/dd/yy")
            ' MININUNITS comes from a separate per-claim lookup and is kept only in the procedures
            ' layout.
            oNewRow("TIMEUNITS") = Main.DM.Claims.GetFieldDecById(ClaimId, "MININUNITS")
            oNewRow("SERVPL") = ""
            oNewRow("FACILITY") = Main.DM.Facility.GetCodeById(CType(oItem("IDFACILITY"), Integer))
            ' A null primary insurer becomes 0 in the fetched row, so the claim shows "Patient" as
            ' payer and code.
            If TypeOf (oItem("PIIDINSUR")) Is DBNull Then
                oItem("PIIDINSUR") = 0
            End If
            If CType(oItem("PIIDINSUR"), Integer) > 0 Then
                oNewRow("PAYER") = GetName(dvIns, CType(oItem("PIIDINSUR"), Integer))
                oNewRow("PRICODE") = GetCode(dvIns, CType(oItem("PIIDINSUR"), Integer))
            Else
                oNewRow("PAYER") = "Patient"
                oNewRow("PRICODE") = "Patient"
            End If

            ' Chooses between the unit-totals layout and the code-list layout, as in the provider
            ' method.
            If oParams.IsProcedures Then

                ' This procedures query has no ISCANCELVS column, which this branch does not read.
                dvProcedures = Main.DM.GetData("select UNITSDAYS, " + _
                                         "UNITSCHARG, " + _
                                         "TRANSACT.IDMODIF1, " + _
                                         "TRANSACT.IDMODIF2, " + _
                                         "TRANSACT.IDMODIF3, " + _
                                         "IDMODIF4, " + _
                                         "TRANSACT.IDPROCCODE, " + _
                                         "PROCCODE.UNIT as PROCUNITS," + _
                                         "IDSERVPL from TRANSACT,PROCCODE " + _
                                         "where TRANSACT.IDCLAIMS=" + ClaimId.ToString + _
                                         " and PROCCODE.ID=TRANSACT.IDPROCCODE")

                oNewRow("MODUNITS") = 0
                ' TOTALUNITS is seeded with TIMEUNITS before the per-line modifier and procedure
                ' units are added.
                oNewRow("TOTALUNITS") = oNewRow("TIMEUNITS")

                For Each drv In dvProcedures

                    ' The first line with a non-blank place-of-service code fills SERVPL.
                    If CType(oNewRow("SERVPL"), String).Trim = "" Then
                        oNewRow("SERVPL") = Main.DM.ServPl.GetCodeById(CType(drv("IDSERVPL"), Integer))
                    End If

                    ' The four modifier adjustments build MODUNITS, converted back from the String
                    ' column on each addition.
                    oNewRow("MODUNITS") = CType(oNewRow("MODUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF1"), Integer))
                    oNewRow("MODUNITS") = CType(oNewRow("MODUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF2"), Integer))
                    oNewRow("MODUNITS") = CType(oNewRow("MODUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF3"), Integer))
                    oNewRow("MODUNITS") = CType(oNewRow("MODUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF4"), Integer))

                    ' The same adjustments are added to TOTALUNITS, which therefore always
                    ' includes MODUNITS.
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF1"), Integer))
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF2"), Integer))
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF3"), Integer))
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF4"), Integer))

                    ' The procedure code's UNIT value completes the line's contribution to
                    ' TOTALUNITS.
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + CType(drv("PROCUNITS"), Decimal)

                    id = CType(drv("IDPROCCODE"), Integer)
                    ' Only ids from C_ID_FIRST up are matched. Every matching list entry gets
                    ' UNITSDAYS and UNITSCHARG.
                    If id >= Main.C_ID_FIRST Then
                        For j = 0 To oParams.Procedures.Count - 1
                            If id = oParams.Procedures(j).Id Then
                                ' For a group report, Units and EntityDollars end up as this
                                ' group's figures for the procedure, while SumUnits and SumDollars
                                ' also include groups loaded earlier with the same oParams.
                                oParams.Procedures(j).IsUsed = True
                                oParams.Procedures(j).IsUsedSum = True
                                oParams.Procedures(j).Units += CType(drv("UNITSDAYS"), Decimal)
                                oParams.Procedures(j).SumUnits += CType(drv("UNITSDAYS"), Decimal)
                                oParams.Procedures(j).EntityDollars += CType(drv("UNITSCHARG"), Decimal)
                                oParams.Procedures(j).SumDollars += CType(drv("UNITSCHARG"), Decimal)
                            End If
                        Next
                    End If

                Next

                ' Unit totals are only added in this branch; in the code-list layout they stay 0.
                oFinProvider.TimeUnits += CType(oNewRow("TIMEUNITS"), Decimal)
                oFinProvider.ModUnits += CType(oNewRow("MODUNITS"), Decimal)
                oFinProvider.TotalUnits += CType(oNewRow("TOTALUNITS"), Decimal)

                ' Released per claim; the next claim fetches its own view.
                dvProcedures.Dispose()
                dvProcedures = Nothing

            Else

                ' Units are zeroed here, replacing the MININUNITS value.
                oNewRow("TIMEUNITS") = 0
                oNewRow("MODUNITS") = 0
                oNewRow("TOTALUNITS") = 0

                ' Service lines with diagnosis ids and the cancelled-visit flag for building PROCS
                ' and DIAGS.
                dvServiceLines = Main.DM.GetData("select IDPROCCODE,IDDIAGNOS,IDDIAGNOS2,IDDIAGNOS3,IDDIAGNOS4,PROCCODE.CODE,IDSERVPL,PROCCODE.ISCANCELVS from TRANSACT,PROCCODE where TRANSACT.IDCLAIMS=" + ClaimId.ToString + " and PROCCODE.ID=TRANSACT.IDPROCCODE")

                oNewRow("DIAGS") = ""
                oNewRow("PROCS") = ""

                For Each drv In dvServiceLines

                    If CType(oNewRow("SERVPL"), String).Trim = "" Then
                        oNewRow("SERVPL") = Main.DM.ServPl.GetCodeById(CType(drv("IDSERVPL"), Integer))
                    End If

                    ' Codes are joined with ", " and marked " Canceled Visit" when ISCANCELVS is
                    ' true.
                    If CType(oNewRow("PROCS"), String) = "" Then
                        oNewRow("PROCS") = CType(drv("CODE"), String).Trim
                    Else
                        oNewRow("PROCS") = CType(oNewRow("PROCS"), String) + ", " + CType(drv("CODE"), String).Trim
                    End If
                    If CType(drv("ISCANCELVS"), Boolean) Then
                        oNewRow("PROCS") = CType(oNewRow("PROCS"), String) + " Canceled Visit"
                    End If

                    ' Only the first line yielding a non-empty diagnosis code fills DIAGS; later
                    ' lines are ignored once it is set.
                    If CType(oNewRow("DIAGS"), String) = "" Then
                        dgn1 = Main.DM.Diagnos.GetCodeById(CType(drv("IDDIAGNOS"), Integer)).Trim
                        dgn2 = Main.DM.Diagnos.GetCodeById(CType(drv("IDDIAGNOS2"), Integer)).Trim
                        dgn3 = Main.DM.Diagnos.GetCodeById(CType(drv("IDDIAGNOS3"), Integer)).Trim
                        dgn4 = Main.DM.Diagnos.GetCodeById(CType(drv("IDDIAGNOS4"), Integer)).Trim
                        If dgn1 <> "" Then
                            oNewRow("DIAGS") = CType(oNewRow("DIAGS"), String) + dgn1
                        End If
                        If dgn2 <> "" Then
                            oNewRow("DIAGS") = CType(oNewRow("DIAGS"), String) + ", " + dgn2
                        End If
                        If dgn3 <> "" Then
                            oNewRow("DIAGS") = CType(oNewRow("DIAGS"), String) + ", " + dgn3
                        End If
                        If dgn4 <> "" Then
                            oNewRow("DIAGS") = CType(oNewRow("DIAGS"), String) + ", " + dgn4
                        End If
                    End If

                Next

            End If

            ' The claim total is stored as two-decimal text, while the Decimal value is added to
            ' Charged.
            oNewRow("AMOUNT") = CType(oItem("TOTALCHARG"), Decimal).ToString("#0.00")
            oNewRow("ID") = 1
            Me.Tables("DATA").Rows.Add(oNewRow)

            ' Charged and ClaimsCount grow for every claim in both layouts.
            oFinProvider.Charged += CType(oItem("TOTALCHARG"), Decimal)
            oFinProvider.ClaimsCount += 1

        Next

        ' Overwrites the single CAPTION row; the last Load call on the instance sets the captions
        ' that are kept.
        Me.Tables("CAPTION").Rows(0)("COMPANY") = Main.SI.Company
        Me.Tables("CAPTION").Rows(0)("TITLE") = "Charges"
        Me.Tables("CAPTION").Rows(0)("SUBTITLE1") = oParams.ReportFrom.ToString("MM/dd/yyyy") + " - " + oParams.ReportTo.ToString("MM/dd/yyyy")
        ' A GroupId equal to Main.C_ID_EMPTY gives "All Patient Groups"; otherwise the caption is
        ' Group.FullName.
        If GroupId = Main.C_ID_EMPTY Then
            Me.Tables("CAPTION").Rows(0)("SUBTITLE2") = "All Patient Groups"
        Else
            Me.Tables("CAPTION").Rows(0)("SUBTITLE2") = Group.FullName
        End If
        Me.Tables("CAPTION").Rows(0)("ID") = 1

        ' Appends this call's TOTALS row, so each group loaded on the instance adds one.
        oNewRow = Me.Tables("TOTALS").NewRow
        oNewRow("AMOUNT") = oFinProvider.Charged
        oNewRow("TIMEUNITS") = oFinProvider.TimeUnits
        oNewRow("MODUNITS") = oFinProvider.ModUnits
        oNewRow("TOTALUNITS") = oFinProvider.TotalUnits
        oNewRow("CLAIMSCOUNT") = oFinProvider.ClaimsCount
        oNewRow("ID") = 1


        ' Copies the five totals into Group.Fin, which was replaced at the start of the call.
        Group.Fin.TotalCharge = oFinProvider.Charged

        Group.Fin.TimeUnits = oFinProvider.TimeUnits
        Group.Fin.ModUnits = oFinProvider.ModUnits
        Group.Fin.TotalUnits = oFinProvider.TotalUnits
        Group.Fin.ClaimsCount = oFinProvider.ClaimsCount

        Me.Tables("TOTALS").Rows.Add(oNewRow)

        ' As in the other methods, the YTD row carries only ID = 1.
        oYTD = Me.Tables("YTD").NewRow
        oYTD("ID") = 1
        Me.Tables("YTD").Rows.Add(oYTD)


        ' Reached for every call that did not return early, including calls with no claims in
        ' all-groups mode.
        Return True

    End Function


    ''' <summary>
    ''' Same flow again, selecting claims whose CLAIMS.IDFACILITY equals Facility.Id, reporting
    ''' empty results unless IsAllFacilities is set, and writing totals to Facility.Fin. Because the
    ''' DATA FACILITY column is looked up from that same IDFACILITY, every row added by one call
    ''' shows the same facility code.
    ''' </summary>
    Public Function LoadDataFacility(ByRef oParams As RptCharges.RptParams, ByVal Facility As arFacilities.drFacility) As Boolean

        Dim dv As DataView
        Dim i, j As Integer
        ' Used as the query filter and to choose the "All Facilities" caption when it equals
        ' Main.C_ID_EMPTY.
        Dim FacilityId As Integer = Facility.Id

        Dim oFinProvider As Totals
        Dim oItem, oNewRow, oYTD As DataRow
        Dim drv As DataRowView
        Dim ClaimId As Integer
        Dim dvServiceLines, dvProcedures As DataView
        Dim dgn1, dgn2, dgn3, dgn4 As String
        Dim id As Integer

        ' Units, EntityDollars and IsUsed are cleared per call. IsUsedSum, SumUnits and SumDollars
        ' keep adding up across calls.
        If oParams.IsProcedures Then
            For i = 0 To oParams.Procedures.Count - 1
                oParams.Procedures(i).Units = 0
                oParams.Procedures(i).EntityDollars = 0
                oParams.Procedures(i).IsUsed = False
            Next
        End If

        ' Reset before the queries; a False return leaves these as new drFin objects.
        Facility.Fin = New drFin
        Facility.FinYTD = New drFin

        ' FILEDATE or DOS is chosen for the inclusive date range, exactly as in the other two
        ' methods.
        If oParams.IsFileDate Then

            dv = Main.DM.GetData("select CLAIMS.ID as IDCLAIMS, " + _
                                       "PATIENT1.FIRSTNAME, " + _
                                       "PATIENT1.LASTNAME, " + _
                                       "PATIENT1.PAN, " + _
                                       "PINS.IDINSUR AS PIIDINSUR, " + _
                                       "SINS.IDINSUR AS SIIDINSUR, " + _
                                       "CLAIMS.FILEDATE,CLAIMS.IDFACILITY, " + _
                                       "min(TRANSACT.SERVFROM) as SERVFROM," + _
                                       "CLAIMS.TOTALCHARG as TOTALCHARG " + _
                                       "from TRANSACT " + _
                                       "join CLAIMS on CLAIMS.ID=TRANSACT.IDCLAIMS " + _
                                       "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " + _
                                       "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " + _
                                       "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " + _
                                       "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " + _
                                       "order by 3,2,1,9 desc " + _
                                       "group by 1,2,3,4,5,6,7,8,10 " + _
                                       "where CLAIMS.IDFACILITY=" + FacilityId.ToString + _
                                       " and CLAIMS.FILEDATE between " + Main.DtoC(oParams.ReportFrom) + _
                                       " and " + Main.DtoC(oParams.ReportTo))
        Else
            ' Date-of-service variant; it differs from the query above only in the where clause's
            ' date column.
            dv = Main.DM.GetData("select CLAIMS.ID as IDCLAIMS, " + _
                                      "PATIENT1.FIRSTNAME, " + _
                                      "PATIENT1.LASTNAME, " + _
                                      "PATIENT1.PAN, " + _
                                      "PINS.IDINSUR AS PIIDINSUR, " + _
                                      "SINS.IDINSUR AS SIIDINSUR, " + _
                                      "CLAIMS.FILEDATE,CLAIMS.IDFACILITY, " + _
                                      "min(TRANSACT.SERVFROM) as SERVFROM," + _
                                      "CLAIMS.TOTALCHARG as TOTALCHARG " + _
                                      "from TRANSACT " + _
                                      "join CLAIMS on CLAIMS.ID=TRANSACT.IDCLAIMS " + _
                                      "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " + _
                                      "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " + _
                                      "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " + _
                                      "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " + _
                                       "order by 3,2,1,9 desc " + _
                                       "group by 1,2,3,4,5,6,7,8,10 " + _
                                      "where CLAIMS.IDFACILITY=" + FacilityId.ToString + _
                                      " and CLAIMS.DOS between " + Main.DtoC(oParams.ReportFrom) + _
                                      " and " + Main.DtoC(oParams.ReportTo))
        End If

        ' A Nothing result gives False with no message and no rows written.
        If dv Is Nothing Then
            Return False
        End If

        ' Empty results are reported only for a single-facility request; in all-facilities mode
        ' the call continues and adds zero totals.
        If Not oParams.IsAllFacilities Then
            If dv.Table.Rows.Count = 0 Then
                Main.WaitDelete()
                MsgBox("There is no data to print for facility: " + Facility.FullName, MsgBoxStyle.OkOnly)
                Return False
            End If
        End If

        ' INSUR is loaded once per call for the primary-payer lookups.
        Dim dvIns As DataView = Main.DM.GetData("select * from INSUR")
        ' New accumulator, so this facility's totals start from zero.
        oFinProvider = New Totals

        oFinProvider.Charged = 0
        oFinProvider.TimeUnits = 0
        oFinProvider.ModUnits = 0
        oFinProvider.TotalUnits = 0
        oFinProvider.ClaimsCount = 0

        ' One DATA row per claim, in the query's name and claim-id order.
        For Each oItem In dv.Table.Rows

            ClaimId = CType(oItem("IDCLAIMS"), Integer)

            oNewRow = Me.Tables("DATA").NewRow

            oNewRow("FILEDATE") = CType(oItem("FILEDATE"), Date).ToString("MM/dd/yy")
            oNewRow("IDCLAIMS") = oItem("IDCLAIMS")
            oNewRow("PAN") = oItem("PAN")
            oNewRow("PATIENT") = CType(oItem("LASTNAME"), String).Trim + ", " + CType(oItem("FIRSTNAME"), String).Trim
            oNewRow("DOS") = CType(oItem("SERVFROM"), Date).ToString("MM/dd/yy")
            ' MININUNITS is fetched per claim and is used only by the procedures layout.
            oNewRow("TIMEUNITS") = Main.DM.Claims.GetFieldDecById(ClaimId, "MININUNITS")
            oNewRow("SERVPL") = ""
            oNewRow("FACILITY") = Main.DM.Facility.GetCodeById(CType(oItem("IDFACILITY"), Integer))
            ' A null primary insurer becomes 0 in the fetched row, which selects the "Patient"
            ' payer below.
            If TypeOf (oItem("PIIDINSUR")) Is DBNull Then
                oItem("PIIDINSUR") = 0
            End If
            If CType(oItem("PIIDINSUR"), Integer) > 0 Then
                oNewRow("PAYER") = GetName(dvIns, CType(oItem("PIIDINSUR"), Integer))
                oNewRow("PRICODE") = GetCode(dvIns, CType(oItem("PIIDINSUR"), Integer))
            Else
                oNewRow("PAYER") = "Patient"
                oNewRow("PRICODE") = "Patient"
            End If

            ' Picks the unit-totals layout or the code-list layout for this claim's DATA row.
            If oParams.IsProcedures Then

                ' Per-line modifiers, days or units, charge, procedure UNIT and place of service
                ' for the claim.
                dvProcedures = Main.DM.GetData("select UNITSDAYS, " + _
                                               "UNITSCHARG, " + _
                                               "TRANSACT.IDMODIF1, " + _
                                               "TRANSACT.IDMODIF2, " + _
                                               "TRANSACT.IDMODIF3, " + _
                                               "IDMODIF4, " + _
                                               "TRANSACT.IDPROCCODE, " + _
                                               "PROCCODE.UNIT as PROCUNITS," + _
                                               "IDSERVPL from TRANSACT,PROCCODE " + _
                                               "where TRANSACT.IDCLAIMS=" + ClaimId.ToString + _
                                               " and PROCCODE.ID=TRANSACT.IDPROCCODE")

                oNewRow("MODUNITS") = 0
                ' TOTALUNITS starts at TIMEUNITS and MODUNITS at 0 before the lines are added.
                oNewRow("TOTALUNITS") = oNewRow("TIMEUNITS")

                For Each drv In dvProcedures

                    ' The first non-blank place-of-service code among the lines fills SERVPL.
                    If CType(oNewRow("SERVPL"), String).Trim = "" Then
                        oNewRow("SERVPL") = Main.DM.ServPl.GetCodeById(CType(drv("IDSERVPL"), Integer))
                    End If

                    ' Modifier adjustments add up into MODUNITS, with each step converting back
                    ' from the String column.
                    oNewRow("MODUNITS") = CType(oNewRow("MODUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF1"), Integer))
                    oNewRow("MODUNITS") = CType(oNewRow("MODUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF2"), Integer))
                    oNewRow("MODUNITS") = CType(oNewRow("MODUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF3"), Integer))
                    oNewRow("MODUNITS") = CType(oNewRow("MODUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF4"), Integer))

                    ' The same adjustments also go into TOTALUNITS.
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF1"), Integer))
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF2"), Integer))
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF3"), Integer))
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + Main.DM.Modifier.GetUnitAdjById(CType(drv("IDMODIF4"), Integer))

                    ' The procedure code's UNIT value is added last for each line.
                    oNewRow("TOTALUNITS") = CType(oNewRow("TOTALUNITS"), Decimal) + CType(drv("PROCUNITS"), Decimal)

                    ' The procedure id decides which oParams.Procedures entries receive this
                    ' line's days or units and charge.
                    id = CType(drv("IDPROCCODE"), Integer)
                    ' Lines with ids below C_ID_FIRST do not touch the procedure list. Every
                    ' matching entry gets UNITSDAYS and UNITSCHARG.
                    If id >= Main.C_ID_FIRST Then
                        For j = 0 To oParams.Procedures.Count - 1
                            If id = oParams.Procedures(j).Id Then
                                ' For a facility report, Units and EntityDollars give this
                                ' facility's figures, and SumUnits and SumDollars give the running
                                ' figures across all facilities loaded with the same oParams.
                                oParams.Procedures(j).IsUsed = True
                                oParams.Procedures(j).IsUsedSum = True
                                oParams.Procedures(j).Units += CType(drv("UNITSDAYS"), Decimal)
                                oParams.Procedures(j).SumUnits += CType(drv("UNITSDAYS"), Decimal)
                                oParams.Procedures(j).EntityDollars += CType(drv("UNITSCHARG"), Decimal)
                                oParams.Procedures(j).SumDollars += CType(drv("UNITSCHARG"), Decimal)
                            End If
                        Next
                    End If

                Next

                ' Only the procedures layout adds units to the call totals.
                oFinProvider.TimeUnits += CType(oNewRow("TIMEUNITS"), Decimal)
                oFinProvider.ModUnits += CType(oNewRow("MODUNITS"), Decimal)
                oFinProvider.TotalUnits += CType(oNewRow("TOTALUNITS"), Decimal)

                ' The claim's line view is disposed before moving to the next claim.
                dvProcedures.Dispose()
                dvProcedures = Nothing

            Else

                ' Zeroed units replace the MININUNITS value in the code-list layout.
                oNewRow("TIMEUNITS") = 0
                oNewRow("MODUNITS") = 0
                oNewRow("TOTALUNITS") = 0

                ' Lines with procedure code text, diagnosis ids, place of service and
                ' cancelled-visit flag.
                dvServiceLines = Main.DM.GetData("select IDPROCCODE,IDDIAGNOS,IDDIAGNOS2,IDDIAGNOS3,IDDIAGNOS4,PROCCODE.CODE,IDSERVPL,PROCCODE.ISCANCELVS from TRANSACT,PROCCODE where TRANSACT.IDCLAIMS=" + ClaimId.ToString + " and PROCCODE.ID=TRANSACT.IDPROCCODE")

                oNewRow("DIAGS") = ""
                oNewRow("PROCS") = ""

                For Each drv In dvServiceLines

                    If CType(oNewRow("SERVPL"), String).Trim = "" Then
                        oNewRow("SERVPL") = Main.DM.ServPl.GetCodeById(CType(drv("IDSERVPL"), Integer))
                    End If

                    ' PROCS lists the codes joined with ", ", each followed by " Canceled Visit"
                    ' when flagged.
                    If CType(oNewRow("PROCS"), String) = "" Then
                        oNewRow("PROCS") = CType(drv("CODE"), String).Trim
                    Else
                        oNewRow("PROCS") = CType(oNewRow("PROCS"), String) + ", " + CType(drv("CODE"), String).Trim
                    End If
                    If CType(drv("ISCANCELVS"), Boolean) Then
                        oNewRow("PROCS") = CType(oNewRow("PROCS"), String) + " Canceled Visit"
                    End If

                    ' DIAGS is taken from the first line that yields any diagnosis code; later
                    ' lines leave it unchanged.
                    If CType(oNewRow("DIAGS"), String) = "" Then
                        dgn1 = Main.DM.Diagnos.GetCodeById(CType(drv("IDDIAGNOS"), Integer)).Trim
                        dgn2 = Main.DM.Diagnos.GetCodeById(CType(drv("IDDIAGNOS2"), Integer)).Trim
                        dgn3 = Main.DM.Diagnos.GetCodeById(CType(drv("IDDIAGNOS3"), Integer)).Trim
                        dgn4 = Main.DM.Diagnos.GetCodeById(CType(drv("IDDIAGNOS4"), Integer)).Trim
                        If dgn1 <> "" Then
                            oNewRow("DIAGS") = CType(oNewRow("DIAGS"), String) + dgn1
                        End If
                        If dgn2 <> "" Then
                            oNewRow("DIAGS") = CType(oNewRow("DIAGS"), String) + ", " + dgn2
                        End If
                        If dgn3 <> "" Then
                            oNewRow("DIAGS") = CType(oNewRow("DIAGS"), String) + ", " + dgn3
                        End If
                        If dgn4 <> "" Then
                            oNewRow("DIAGS") = CType(oNewRow("DIAGS"), String) + ", " + dgn4
                        End If
                    End If

                Next

            End If

            ' Two-decimal text for display; the Decimal total goes to Charged below.
            oNewRow("AMOUNT") = CType(oItem("TOTALCHARG"), Decimal).ToString("#0.00")
            oNewRow("ID") = 1
            Me.Tables("DATA").Rows.Add(oNewRow)

            ' Charge and claim count are accumulated in both layouts.
            oFinProvider.Charged += CType(oItem("TOTALCHARG"), Decimal)
            oFinProvider.ClaimsCount += 1

        Next

        ' The single CAPTION row is overwritten by each Load call.
        Me.Tables("CAPTION").Rows(0)("COMPANY") = Main.SI.Company
        Me.Tables("CAPTION").Rows(0)("TITLE") = "Charges"
        Me.Tables("CAPTION").Rows(0)("SUBTITLE1") = oParams.ReportFrom.ToString("MM/dd/yyyy") + " - " + oParams.ReportTo.ToString("MM/dd/yyyy")
        ' A FacilityId equal to Main.C_ID_EMPTY gives "All Facilities"; otherwise the caption is
        ' Facility.FullName.
        If FacilityId = Main.C_ID_EMPTY Then
            Me.Tables("CAPTION").Rows(0)("SUBTITLE2") = "All Facilities"
        Else
            Me.Tables("CAPTION").Rows(0)("SUBTITLE2") = Facility.FullName
        End If
        Me.Tables("CAPTION").Rows(0)("ID") = 1


        ' One TOTALS row per call, holding the call's sums as text.
        oNewRow = Me.Tables("TOTALS").NewRow
        oNewRow("AMOUNT") = oFinProvider.Charged
        oNewRow("TIMEUNITS") = oFinProvider.TimeUnits
        oNewRow("MODUNITS") = oFinProvider.ModUnits
        oNewRow("TOTALUNITS") = oFinProvider.TotalUnits
        oNewRow("CLAIMSCOUNT") = oFinProvider.ClaimsCount
        oNewRow("ID") = 1


        ' Facility.Fin receives the same five totals as the TOTALS row.
        Facility.Fin.TotalCharge = oFinProvider.Charged

        Facility.Fin.TimeUnits = oFinProvider.TimeUnits
        Facility.Fin.ModUnits = oFinProvider.ModUnits
        Facility.Fin.TotalUnits = oFinProvider.TotalUnits
        Facility.Fin.ClaimsCount = oFinProvider.ClaimsCount

        Me.Tables("TOTALS").Rows.Add(oNewRow)

        ' The YTD row is added with only its ID set.
        oYTD = Me.Tables("YTD").NewRow
        oYTD("ID") = 1
        Me.Tables("YTD").Rows.Add(oYTD)


        ' Returns True once the tables are filled, even when no claims were found.
        Return True

    End Function


    ''' <summary>
    ''' Creates CAPTION, DATA, TOTALS and YTD. Columns added by name alone are String columns, so
    ''' the numbers the Load methods write are stored as text and converted back with CType when
    ''' summed; YTD.ISYTD is the only typed column.
    ''' </summary>
    Private Function CreateTables() As Boolean

        Dim oCaption, oData, oTotals, oYTD As DataTable
        Dim oNewRow As DataRow

        oCaption = New DataTable("CAPTION")

        oCaption.Columns.Add("PRINTDATE")
        oCaption.Columns.Add("COMPANY")
        oCaption.Columns.Add("TITLE")
        oCaption.Columns.Add("SUBTITLE1")
        oCaption.Columns.Add("SUBTITLE2")
        oCaption.Columns.Add("ID")

        ' The single CAPTION row is added here after passing through Main.DM.ClearFieldsInNewRow;
        ' the Load methods only write into Rows(0) and never add another.
        oNewRow = oCaption.NewRow
        Main.DM.ClearFieldsInNewRow(oNewRow)
        oCaption.Rows.Add(oNewRow)

        oData = New DataTable("DATA")

        ' DATA gets one row per claim from each Load call; its unit and amount columns are text
        ' like the rest.
        oData.Columns.Add("ID")
        oData.Columns.Add("IDCLAIMS")
        oData.Columns.Add("FILEDATE")
        oData.Columns.Add("DOS")
        oData.Columns.Add("PAN")
        oData.Columns.Add("PATIENT")
        oData.Columns.Add("PRICODE")
        oData.Columns.Add("PAYER")
        oData.Columns.Add("DIAGS")
        oData.Columns.Add("SERVPL")
        oData.Columns.Add("FACILITY")
        oData.Columns.Add("PROCS")
        oData.Columns.Add("TIMEUNITS")
        oData.Columns.Add("MODUNITS")
        oData.Columns.Add("TOTALUNITS")

        oData.Columns.Add("AMOUNT")

        ' TOTALS receives one row per Load call.
        oTotals = New DataTable("TOTALS")

        oTotals.Columns.Add("AMOUNT")
        oTotals.Columns.Add("TIMEUNITS")
        oTotals.Columns.Add("MODUNITS")
        oTotals.Columns.Add("TOTALUNITS")
        oTotals.Columns.Add("CLAIMSCOUNT")
        oTotals.Columns.Add("ID")

        ' YTD rows are added by each Load call with only ID set; ISYTD is declared Boolean, unlike
        ' every other column here.
        oYTD = New DataTable("YTD")
        oYTD.Columns.Add("AMOUNT")
        oYTD.Columns.Add("CLAIMSCOUNT")
        oYTD.Columns.Add("ID")
        oYTD.Columns.Add("ISYTD", GetType(Boolean))

        ' The Load methods reach these tables by the names given above, so a rename must be
        ' matched there.
        Me.Tables.Add(oCaption)
        Me.Tables.Add(oData)
        Me.Tables.Add(oTotals)
        Me.Tables.Add(oYTD)

    End Function

    ''' <summary>
    ''' Scans the INSUR rows in order and returns NAME from the first row whose ID equals id, or ""
    ''' when none matches. The ByRef parameters are only read.
    ''' </summary>
    Private Function GetName(ByRef dv As DataView, ByRef id As Integer) As String

        For Each oItem As DataRow In dv.Table.Rows
            If CType(oItem("ID"), Integer) = id Then
                Return CType(oItem("NAME"), String)
            End If
        Next

        Return ""

    End Function

    ''' <summary>
    ''' Same linear scan, returning CODE. It is called right after GetName for the same id, so each
    ''' insured claim scans INSUR twice.
    ''' </summary>
    Private Function GetCode(ByRef dv As DataView, ByRef id As Integer) As String

        For Each oItem As DataRow In dv.Table.Rows
            If CType(oItem("ID"), Integer) = id Then
                Return CType(oItem("CODE"), String)
            End If
        Next

        Return ""

    End Function

End Class
