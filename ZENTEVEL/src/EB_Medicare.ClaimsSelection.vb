' Selects claims for electronic Medicare billing, tracks which the user picks, and marks billed
' claims as processed. GetClaimsData2 (open balance) and GetClosedClaimsData (zero balance) run
' one query per Medicare record and fill ClaimsMedicares with a sorted DataView for each record
' that has matching claims. UpdateFieldsClaims adds the display and selection columns to each
' view, and DeleteNotSelectedClaims later removes rows left unchecked. Export loads an
' ElectronicFileData for the chosen claim IDs and the selected Medicare record, then writes it to
' a stream. MarkClaimsAsProcessed records the send and refreshes each claim's flags afterward.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class EB_Medicare

  Partial Public Class ElectronicFileData
    ''' <summary>
    ''' Holds one X12 file as segments. ISA/IEA wrap the interchange, GS/GE the functional group,
    ''' and ST/SE the transaction set, with the header fields and billing providers in between.
    ''' Export fills it through Load and writes it through Write.
    ''' </summary>
    Public oInterchangeControlHeader_ISA As Section_ISA
    Public oFunctionalGroupHeader_GS As Section_GS
    Public oTransactionSetHeader_ST As Section_ST

    Public oBegin_BHT As Section_BHT
    Public oTransmissionTypeIdentifier_REF As Section_REF
    Public oSubmitter_NM1 As Section_NM1
    Public oSubmitterData_PER As Section_PER
    Public oReceiver_NM1 As Section_NM1
    ''' <summary>
    ''' Provider-level loops of the transaction, one element per billing provider.
    ''' </summary>
    Public aBillingProvider As BillingProvider()

    Public oTransactionSetTrailer_SE As Section_SE
    Public oFunctionalGroupTrailer_GE As Section_GE
    Public oInterchangeControlTrailer_IEA As Section_IEA

    ''' <summary>
    ''' The Medicare record passed to Load, which Export takes from the currently selected
    ''' ClaimsMedicares entry.
    ''' </summary>
    Public Medicare As arMedicares.drMedicare
  End Class

  ''' <summary>
  ''' Rebuilds ClaimsMedicares from scratch on every call and always returns True. A Medicare record
  ''' gets an entry only when its query returns rows, so entry indices do not line up with
  ''' aMedicares. For example, if there are three records and only the second has claims,
  ''' ClaimsMedicares holds one entry at index 0 for that record.
  ''' </summary>
  Private Function GetClaimsData2(ByVal typeIndex As Integer, ByVal dDate1 As Date, ByVal dDate2 As Date) As Boolean
    ClaimsMedicares = New arClaimsMedicares
    Dim dvClaims As DataView
    Dim i, idMedicare As Integer
    Dim aMedicares As arMedicares = Main.DM.GetMedicares(arMedicares.SortFields.CODE)
    Dim sql As String
    ' Records are visited in CODE order, so entries are added in that order too.
    For i = 0 To aMedicares.Count - 1
      idMedicare = aMedicares(i).Id
      ' typeIndex picks which active INSURDETAILS policy, joined as PINS or SINS, must belong to
      ' an electronic-billing insurer tied to this Medicare id. PRIMARY tests the Primary policy
      ' and SECONDARY the Secondary policy. TERTIARY joins the Tertiary policy as PINS, and any
      ' other value joins the Independent policy as PINS. Only claims with a nonzero balance that
      ' are billable and EPROCESSED qualify.
      Select Case typeIndex
        Case Main.PRIMARY
          ' MIN(TRANSACT.SERVFROM) is the claim's earliest service date, grouped over the twelve
          ' other columns, and BETWEEN keeps both dDate1 and dDate2 inclusive. GetUserFilterIn is
          ' pasted straight after IDRENDPROV and before "and not", so its fragment must start with
          ' its own operator and end with a space.
          sql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS group by 1,2,3,4,5,6,7,8,9,10,11,12 where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & "and not CLAIMS.ISNOTBILL and CLAIMS.BALANCE<>0 and CLAIMS.EPROCESSED and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & idMedicare.ToString() & ")having MIN(TRANSACT.SERVFROM) between " & Main.DtoC(dDate1) & " and " & Main.DtoC(dDate2)
        Case Main.SECONDARY
          sql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS group by 1,2,3,4,5,6,7,8,9,10,11,12 where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & "and not CLAIMS.ISNOTBILL and CLAIMS.BALANCE<>0 and CLAIMS.EPROCESSED and SINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & idMedicare.ToString() & ")having MIN(TRANSACT.SERVFROM) between " & Main.DtoC(dDate1) & " and " & Main.DtoC(dDate2)
        Case Main.TERTIARY
          sql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Tertiary' and PINS.ISACTIVE left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS group by 1,2,3,4,5,6,7,8,9,10,11,12 where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & "and not CLAIMS.ISNOTBILL and CLAIMS.BALANCE<>0 and CLAIMS.EPROCESSED and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & idMedicare.ToString() & ")having MIN(TRANSACT.SERVFROM) between " & Main.DtoC(dDate1) & " and " & Main.DtoC(dDate2)
        Case Else
          sql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Independent' and PINS.ISACTIVE left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Tertiary' and SINS.ISACTIVE left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS group by 1,2,3,4,5,6,7,8,9,10,11,12 where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & "and not CLAIMS.ISNOTBILL and CLAIMS.BALANCE<>0 and CLAIMS.EPROCESSED and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & idMedicare.ToString() & ")having MIN(TRANSACT.SERVFROM) between " & Main.DtoC(dDate1) & " and " & Main.DtoC(dDate2)
      End Select
      ' A Nothing or empty result skips this record silently.
      dvClaims = Main.DM.GetData(sql)
      If Not dvClaims Is Nothing AndAlso dvClaims.Count > 0 Then
        ' Adds the helper columns before sorting, so they exist on every row that the list shows.
        UpdateFieldsClaims(dvClaims)
        ' Blocks new rows in the view, so the user can only tick or untick the returned claims.
        dvClaims.AllowNew = False
        dvClaims.Sort = "[LASTNAME]"
        ' ItemLast is the entry just added, so these two calls must stay together and in this
        ' order.
        ClaimsMedicares.AddClaimsMedicare(aMedicares(i).Id, aMedicares(i).Code)
        ClaimsMedicares.ItemLast.dvClaims = dvClaims
      End If
    Next
    Return True
  End Function

  ''' <summary>
  ''' Same flow as GetClaimsData2, including the rebuilt ClaimsMedicares and the constant True
  ''' result. The only difference is that each query keeps claims with BALANCE = 0 instead of a
  ''' nonzero balance.
  ''' </summary>
  Private Function GetClosedClaimsData(ByVal typeIndex As Integer, ByVal dDate1 As Date, ByVal dDate2 As Date) As Boolean
    ClaimsMedicares = New arClaimsMedicares
    Dim dvClaims As DataView
    Dim i, idMedicare As Integer
    Dim aMedicares As arMedicares = Main.DM.GetMedicares(arMedicares.SortFields.CODE)
    Dim sql As String
    For i = 0 To aMedicares.Count - 1
      idMedicare = aMedicares(i).Id
      Select Case typeIndex
        Case Main.PRIMARY
          sql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS group by 1,2,3,4,5,6,7,8,9,10,11,12 where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & "and not CLAIMS.ISNOTBILL and CLAIMS.BALANCE = 0 and CLAIMS.EPROCESSED and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & idMedicare.ToString() & ")having MIN(TRANSACT.SERVFROM) between " & Main.DtoC(dDate1) & " and " & Main.DtoC(dDate2)
        Case Main.SECONDARY
          sql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS group by 1,2,3,4,5,6,7,8,9,10,11,12 where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & "and not CLAIMS.ISNOTBILL and CLAIMS.BALANCE = 0 and CLAIMS.EPROCESSED and SINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & idMedicare.ToString() & ")having MIN(TRANSACT.SERVFROM) between " & Main.DtoC(dDate1) & " and " & Main.DtoC(dDate2)
        Case Main.TERTIARY
          sql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Tertiary' and PINS.ISACTIVE left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS group by 1,2,3,4,5,6,7,8,9,10,11,12 where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & "and not CLAIMS.ISNOTBILL and CLAIMS.BALANCE = 0 and CLAIMS.EPROCESSED and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & idMedicare.ToString() & ")having MIN(TRANSACT.SERVFROM) between " & Main.DtoC(dDate1) & " and " & Main.DtoC(dDate2)
        Case Else
          sql = "select PATIENT1.PAN, PATIENT1.ID as IDPATIENT, str(val(PATIENT1.PAN),10,0) as PANNUM, CLAIMS.ID, PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT2.DOB, CLAIMS.IDRENDPROV, PINS.IDINSUR AS PIIDINSUR, SINS.IDINSUR AS SIIDINSUR, PATIENT2.NOINSUR, CLAIMS.DATEPROC, MIN(TRANSACT.SERVFROM) as SERVFROM from CLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Independent' and PINS.ISACTIVE left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Tertiary' and SINS.ISACTIVE left join TRANSACT on CLAIMS.ID = TRANSACT.IDCLAIMS group by 1,2,3,4,5,6,7,8,9,10,11,12 where CLAIMS.IDRENDPROV" & Main.SC.GetUserFilterIn() & "and not CLAIMS.ISNOTBILL and CLAIMS.BALANCE = 0 and CLAIMS.EPROCESSED and PINS.IDINSUR in (select ID from INSUR where alltrim(upper(BILLTYPE))='ELECTRONIC' and IDMEDICARE=" & idMedicare.ToString() & ")having MIN(TRANSACT.SERVFROM) between " & Main.DtoC(dDate1) & " and " & Main.DtoC(dDate2)
      End Select
      dvClaims = Main.DM.GetData(sql)
      If Not dvClaims Is Nothing AndAlso dvClaims.Count > 0 Then
        UpdateFieldsClaims(dvClaims)
        dvClaims.AllowNew = False
        dvClaims.Sort = "[LASTNAME]"
        ClaimsMedicares.AddClaimsMedicare(aMedicares(i).Id, aMedicares(i).Code)
        ClaimsMedicares.ItemLast.dvClaims = dvClaims
      End If
    Next
    Return True
  End Function

  ''' <summary>
  ''' Strips every unchecked row from each Medicare entry's table, leaving only the claims the user
  ''' picked.
  ''' </summary>
  Private Sub DeleteNotSelectedClaims()
    Dim i, j As Integer
    For i = 0 To ClaimsMedicares.Count - 1
      j = 0
      ' The index advances only past kept rows. This works because DataRow.Delete removes a row in
      ' the Added state from Rows, shifting the next row into the same index. Rows.Count is
      ' re-read on each pass for the same reason.
      While j < ClaimsMedicares(i).dvClaims.Table.Rows.Count
        Dim dr As DataRow = ClaimsMedicares(i).dvClaims.Table.Rows(j)
        If CType(dr("_SELECT"), Boolean) = False Then
          dr.Delete()
        Else
          j += 1
        End If
      End While
    Next
  End Sub

  ''' <summary>
  ''' Column.Add throws a DuplicateNameException if the columns already exist, so this must run once
  ''' per freshly queried table. GetClaimsData2 and GetClosedClaimsData each call it on a new view.
  ''' </summary>
  Private Sub UpdateFieldsClaims(ByVal dvClaims As DataView)
    dvClaims.Table.Columns.Add("_SELECT", GetType(Boolean))
    dvClaims.Table.Columns.Add("_RENDPROV")
    dvClaims.Table.Columns.Add("_INSURANCE")
    dvClaims.Table.Columns.Add("_SECONDARY")

    Dim idProv, idSIns, idPIns As Integer
    Dim dr, drProv As DataRow
    Dim insCode, insSecondary As String
    For Each dr In dvClaims.Table.Rows
      ' DATEPROC equal to this date literal is replaced with CType(Nothing, Date), which is
      ' Date.MinValue, so that value can be shown as blank.
      If CType(dr("DATEPROC"), Date) = #12/30/1899# Then
        dr("DATEPROC") = CType(Nothing, Date)
      End If

      ' Every claim starts unselected, and DeleteNotSelectedClaims later removes rows that stay
      ' False.
      dr("_SELECT") = False

      idProv = CInt(dr("IDRENDPROV"))
      ' The rendering provider is shown as "Last, First" with each part trimmed, or as an empty
      ' string when no physician row matches.
      drProv = Main.DM.Phys.GetRowById2(idProv)
      If drProv Is Nothing Then
        dr("_RENDPROV") = ""
      Else
        dr("_RENDPROV") = CStr(drProv("LASTNAME")).Trim & ", " & CStr(drProv("FIRSTNAME")).Trim
      End If

      ' Patients flagged NOINSUR show "Patient Pay" with no secondary code, and no insurer lookup
      ' is done for them.
      If CType(dr("NOINSUR"), Boolean) = True Then
        insCode = "Patient Pay"
        insSecondary = ""
      Else
        insCode = ""
        insSecondary = ""
        ' A null primary or secondary (no active policy of that type) is looked up as id 0. If the
        ' lookup finds no row, the code stays empty.
        If TypeOf (dr("PIIDINSUR")) Is DBNull Then
          idPIns = 0
        Else
          idPIns = CInt(dr("PIIDINSUR"))
        End If
        If TypeOf (dr("SIIDINSUR")) Is DBNull Then
          idSIns = 0
        Else
          idSIns = CInt(dr("SIIDINSUR"))
        End If
        ' drProv is reused here for insurer rows; the CODE column is trimmed for display.
        drProv = Main.DM.Insur.GetRowById2(idPIns)
        If drProv Is Nothing Then
          insCode = ""
        Else
          insCode = CStr(drProv("CODE")).Trim
        End If

        drProv = Main.DM.Insur.GetRowById2(idSIns)
        If drProv Is Nothing Then
          insSecondary = ""
        Else
          insSecondary = CStr(drProv("CODE")).Trim
        End If
      End If
      ' Both columns are always written, so a row never keeps a null in them.
      dr("_INSURANCE") = insCode
      dr("_SECONDARY") = insSecondary
    Next
  End Sub

  ''' <summary>
  ''' Bill-sent type 2 goes to SECONDARY, 6 to TERTIARY, 7 to INDEPENDENT and 1 to the others.
  ''' Payment and adjustment flags are recalculated for every id, whichever branch runs.
  ''' </summary>
  Private Sub MarkClaimsAsProcessed()
    ' When IsRecordTransaction is set, a bill-sent entry is written for all IDs before they are
    ' flagged EPROCESSED. The branch order matters: the "not SECONDARY" test catches PRIMARY and
    ' any other value not already handled, so a new type constant needs its own branch above it.
    If IsRecordTransaction Then
      If typeIndex = Main.TERTIARY Then
        Main.DM.AddBillSent(IDs, Now, CN_TERTIARY_6)
      ElseIf typeIndex = Main.INDEPENDENT Then
        Main.DM.AddBillSent(IDs, Now, CN_INDEPENDENT_7)
      ElseIf typeIndex <> Main.SECONDARY Then
        Main.DM.AddBillSent(IDs, Now, 1)
      Else
        Main.DM.AddBillSent(IDs, Now, 2)
      End If
      Main.DM.UpdateClaimsEProcessedFlag(IDs, True)
    Else
      ' Without transaction recording, claims are flagged only when ShowDebug is False. Debug runs
      ' therefore leave the claims unprocessed and selectable again.
      If ShowDebug = False Then
        Main.DM.UpdateClaimsEProcessedFlag(IDs, True)
      End If
    End If

    ' Runs after the flag updates, for each id whichever branch ran. An empty IDs leaves nothing
    ' to recalculate.
    For Each i As Integer In IDs
      Main.DM.CalcClaimPaynAdjFlags(i)
    Next
  End Sub

  ''' <summary>
  ''' Always returns True. aIDs and type go to Load along with typeIndex. The Medicare record comes
  ''' from ClaimsMedicares.ItemSelected, so an entry must be selected before calling.
  ''' </summary>
  Private Function Export(ByRef aIDs As Integer(), ByVal oStream As IO.Stream, ByVal type As TransactionType) As Boolean
    Dim edf As New ElectronicFileData

    edf.Load(aIDs, type, typeIndex, Main.DM.GetMedicares(ClaimsMedicares.ItemSelected.Id).ItemLast)

    Dim oWriter As IO.StreamWriter
    ' The writer wraps the caller's stream and is flushed but not closed, so the caller keeps
    ' ownership of the stream and closes it.
    oWriter = New ElectronicStreamWriter(oStream)

    edf.Write(oWriter)

    oWriter.Flush()
    Return True
  End Function

  ''' <summary>
  ''' Single-view form of DeleteNotSelectedClaims with the same index rule: i advances only when a
  ''' row is kept.
  ''' </summary>
  Private Shared Sub DeleteNotSelectedClaims(ByRef dvClaims As DataView)
    Dim i As Integer = 0

    While i < dvClaims.Table.Rows.Count
      Dim dr As DataRow = dvClaims.Table.Rows(i)
      If CType(dr("_SELECT"), Boolean) = False Then
        dr.Delete()
      Else
        i += 1
      End If
    End While
  End Sub

  ''' <summary>
  ''' Shared variant of UpdateFieldsClaims with the same four columns and the same once-per-table
  ''' rule. It blanks the SERVFROM date instead of DATEPROC and has no NOINSUR branch.
  ''' </summary>
  Private Shared Sub UpdateFields(ByRef dvClaims As DataView)
    dvClaims.Table.Columns.Add("_SELECT", GetType(Boolean))
    dvClaims.Table.Columns.Add("_RENDPROV")
    dvClaims.Table.Columns.Add("_INSURANCE")
    dvClaims.Table.Columns.Add("_SECONDARY")

    Dim idProv, idSIns, idPIns As Integer
    Dim dr, drProv As DataRow
    Dim insCode, insSecondary As String
    For Each dr In dvClaims.Table.Rows
      If CType(dr("SERVFROM"), Date) = #12/30/1899# Then
        dr("SERVFROM") = CType(Nothing, Date)
      End If

      dr("_SELECT") = False

      idProv = CInt(dr("IDRENDPROV"))
      drProv = Main.DM.Phys.GetRowById2(idProv)
      If drProv Is Nothing Then
        dr("_RENDPROV") = ""
      Else
        dr("_RENDPROV") = CStr(drProv("LASTNAME")).Trim & ", " & CStr(drProv("FIRSTNAME")).Trim
      End If

      insCode = ""
      insSecondary = ""
      ' PIIDINSUR must be non-null here, because CInt on DBNull throws InvalidCastException. A
      ' null SIIDINSUR becomes id 0 instead.
      idPIns = CInt(dr("PIIDINSUR"))
      If TypeOf (dr("SIIDINSUR")) Is DBNull Then
        idSIns = 0
      Else
        idSIns = CInt(dr("SIIDINSUR"))
      End If
      ' When the insurer lookup finds no row, the code is left empty, as in the secondary lookup
      ' below.
      drProv = Main.DM.Insur.GetRowById2(idPIns)
      If drProv Is Nothing Then
        insCode = ""
      Else
        insCode = CStr(drProv("CODE")).Trim
      End If

      drProv = Main.DM.Insur.GetRowById2(idSIns)
      If drProv Is Nothing Then
        insSecondary = ""
      Else
        insSecondary = CStr(drProv("CODE")).Trim
      End If
      ' Both codes are written on every pass, which overwrites any value from an earlier loop
      ' iteration.
      dr("_INSURANCE") = insCode
      dr("_SECONDARY") = insSecondary
    Next
  End Sub
End Class
