' Parses a segment-based X12 835-style remittance file and posts its payments and adjustments,
' with segments split on "~" and elements on "*". GetGeneralData reads the file-level segments up
' to the first LX and returns them in a Hashtable keyed by the Friend key strings. GetClaimsData
' must run LoadFileEP first, because that fills dtFileSections and IsDataLoaded. It then loads
' candidate transaction rows into dvTranact and walks the segments into an epClaim tree of claims,
' service lines and adjustment lines. SavePayAndAdj takes that tree and a general Hashtable and
' writes one payment row, and at most one adjustment row, per claim, all tied to a single check.
Imports ExtAPI.SortAPI
Imports System.IO


Public Class EP_Clearinghouse
  ''' <summary>
  ''' These keys are shared between the Hashtable GetGeneralData fills and the reads in
  ''' SavePayAndAdj and SetGeneralValues. They are instance fields rather than constants, so
  ''' changing one at run time changes the key on both sides.
  ''' </summary>
  Friend FILE_TOTAL_PAYMENT As String = "TotalFilePayment"
  Friend PAY_TYPE As String = "PayType"
  Friend DATE_OF_PAYMENT As String = "PaymentDate"
  Friend CHECK_NUM As String = "CheckNo"
  Friend ROW_INSUR As String = "InsuranceRow"
  Friend ROW_PROV As String = "ProviderRow"

#Region "Load File - Attributes"
  ''' <summary>
  ''' Lines counts the records LoadFileEP cuts from the file. Sections counts the records whose
  ''' segment ID GetSectionName recognised. LoadFileEP resets both on each load.
  ''' </summary>
  Private Lines As Integer = 0
  Private Sections As Integer = 0
  ''' <summary>
  ''' Holds the view LoadFileEP returns. GetClaimsData walks its underlying Table rows in file
  ''' order, not in the view's order.
  ''' </summary>
  Private dtFileSections As DataView

  Private FileParams As New Hashtable

  ''' <summary>
  ''' Columns: COL1 is a six-digit sequence number, COL2 is the segment ID from GetSectionName, COL3
  ''' is the label from GetObjectName, and COL4 is the raw segment text.
  ''' </summary>
  Private dsData1 As DataTable
  Private dvData1 As DataView
  ''' <summary>
  ''' Becomes True only after LoadFileEP has read and decoded the whole file. Callers must test this
  ''' flag, because LoadFileEP returns a view even when loading failed.
  ''' </summary>
  Private IsDataLoaded As Boolean = False
#End Region

  Sub New()

  End Sub

  ''' <summary>
  ''' Reads the whole file, joins wrapped lines and splits it into segments, then collects BPR, TRN,
  ''' REF*2U and the provider row found at the first LX. Any rejected value shows a message and
  ''' returns Nothing. A second BPR, TRN or REF*2U also returns Nothing, because Hashtable.Add
  ''' throws on a duplicate key. Only IOException and UnauthorizedAccessException are caught outside
  ''' the inner Try blocks, so other parsing errors reach the caller.
  ''' </summary>
  Public Function GetGeneralData(ByVal fullFileName As String) As Hashtable
    Dim MyString As String
    Dim oSR As StreamReader
    Dim ar() As String
    Dim ar2() As String
    Dim i As Integer
    Dim iProvider As String = ""
    Dim iInsurance As String = ""
    Dim tmpGENERAL As New Hashtable
    Dim dt As DateTime
    Dim rowWhere As String = ""

    Dim rowInsurance As DataRow
    Dim rowProvider As DataRow = Nothing

    Try
      oSR = New StreamReader(fullFileName)
      If Not oSR Is Nothing Then
        MyString = oSR.ReadToEnd
        oSR.Dispose()
        ' CR and LF are removed before splitting, so a file wrapped over many lines parses the
        ' same as a single-line file.
        MyString = MyString.Replace(Chr(13), "")
        MyString = MyString.Replace(Chr(10), "")

        ' Example: "TRN*1*000123*9~" becomes the segment "TRN*1*000123*9". Splitting that on "*"
        ' gives ar2(0)="TRN" and ar2(2)="000123". The empty piece after the final "~" matches no
        ' case.
        ar = MyString.Split(Chr(126))
        For i = 0 To ar.Length - 1
          ar2 = ar(i).Trim.Split(Chr(42))
          Select Case ar2(0)
            Case "BPR"
              Try
                ' BPR02 is the file total, BPR04 the payment method and BPR16 the payment date. A
                ' missing element or a non-numeric amount throws here and rejects the whole file.
                tmpGENERAL.Add(FILE_TOTAL_PAYMENT, CDbl(ar2(2)))
                tmpGENERAL.Add(PAY_TYPE, ar2(4))

                ' The date is CCYYMMDD cut by position. For example, "20080714" gives New
                ' Date(2008, 7, 14). A shorter string or an impossible day throws.
                dt = New Date(CInt(ar2(16).Substring(0, 4)), CInt(ar2(16).Substring(4, 2)), CInt(ar2(16).Substring(6, 2)))
                tmpGENERAL.Add(DATE_OF_PAYMENT, dt)
                '__ get total_amount and date

              Catch ex As Exception
                MsgBox("Payment amount or date of payment is invalid", MsgBoxStyle.Critical, "Electronic Payment")
                Return Nothing
              End Try
            Case "TRN" '__ TRN "Reassociation Trace Number" segment
              Try
                ' TRN02 is kept as the text sent, letters and leading zeros included. A second TRN
                ' makes Add throw and rejects the file as well.
                tmpGENERAL.Add(CHECK_NUM, ar2(2).Trim)
                '__ get payment number


              Catch ex As Exception
                MsgBox("Check # " & ar2(2) & " is missing or invalid", MsgBoxStyle.Exclamation, "Electronic Payment")
                Return Nothing
              End Try
            Case "REF"
              If ar2(1).Equals("2U") Then
                Try
                  ' The payer is looked up by REF02, with single quotes doubled for the SQL
                  ' literal. If no row comes back, an exception is raised on purpose so that the
                  ' same message path handles both cases.
                  rowInsurance = Main.DM.GetFirstRow("INSUR WHERE IDENTIF ='" & ar2(2).Replace("'", "''") & "' ORDER BY IDENTIF")
                  If rowInsurance Is Nothing Then Throw New Exception
                  tmpGENERAL.Add(ROW_INSUR, rowInsurance)
                Catch ex As Exception
                  MsgBox("Payer ID " & ar2(2) & " is missing or invalid", MsgBoxStyle.Exclamation, "Electronic Payment")
                  Return Nothing
                End Try
              End If

              ' The REF*TJ value becomes the tax ID for the provider lookup. A later N1*PE with
              ' qualifier FI overwrites it.
              If ar2(1).Equals("TJ") Then
                iInsurance = ar2(2)
              End If

            ' For N1*PE, N104 goes to the tax ID when N103 is "FI" and to the NPI otherwise. A
            ' later N1*PE replaces an earlier value.
            Case "N1"
              If ar2(1).Equals("PE") Then
                If ar2(3).Equals("FI") Then
                  iInsurance = ar2(4)
                Else
                  iProvider = ar2(4)
                End If
              End If
            ' The first LX whose LX01 is "1" builds the provider filter and ends the scan, so the
            ' general segments must come before it. Example with tax ID 12-345 and NPI 999: the
            ' query text is "PHYS WHERE TAXID='12-345' AND PROVNPI='999' AND PROVIDER ORDER BY
            ' ID". With neither value, the file is rejected.
            Case "LX" 'Provider's Loop
              If ar2(1).Equals("1") Then
                Try
                  If iInsurance.Length = 0 And iProvider.Length = 0 Then Throw New Exception
                  If iInsurance.Length > 0 Then rowWhere = "TAXID='" & iInsurance.Replace("'", "''") & "' AND "
                  If iProvider.Length > 0 Then rowWhere = rowWhere & "PROVNPI='" & iProvider.Replace("'", "''") & "' AND"
                  rowProvider = Main.DM.GetFirstRow("PHYS WHERE " & rowWhere & " PROVIDER ORDER BY ID")
                  If rowProvider Is Nothing Then Throw New Exception
                  tmpGENERAL.Add(ROW_PROV, rowProvider)
                  ' Claim segments after the first LX are never read here; GetClaimsData handles
                  ' them.
                  Exit For
                Catch ex As Exception
                  MsgBox("Provider TaxID or NPI is missing or invalid", MsgBoxStyle.Exclamation, "Electronic Payment")
                  Return Nothing
                End Try
              End If
          End Select
        Next
      End If
    Catch ioExc As IOException
      MsgBox("File " & fullFileName & " is locked by another application. Please try later.", MsgBoxStyle.Exclamation, "ViewEB")
      Return Nothing
    Catch uaExc As UnauthorizedAccessException
      MsgBox("It is impossible to open " & fullFileName & " file due to security or I/O error.", MsgBoxStyle.Exclamation, "ViewEB")
      Return Nothing
    End Try


    oSR.Dispose()

    '__ Set parameters for the EP file
    If tmpGENERAL.Count = 0 Then Return Nothing
    Return tmpGENERAL
  End Function

  ''' <summary>
  ''' Builds the claim tree from the loaded segments. Segment order matters, because each CLP, SVC,
  ''' DTM*472 and CAS step writes to the ItemLast of the level above. An SVC before any CLP, or a
  ''' DTM or CAS before any SVC, therefore fails on the missing item. Any rejected value shows a
  ''' message and returns Nothing for the whole file.
  ''' </summary>
  Public Function GetClaimsData(ByVal fullFileName As String, ByVal lo As Object) As epClaim
    Dim ar2() As String
    Dim PatPan As String = ""
    Dim oPAY As New epClaim

    dtFileSections = LoadFileEP(fullFileName)
    If Not IsDataLoaded Then Return Nothing

    FileParams = Me.GetGeneralData(fullFileName)
    ' This must run before the loop, because the DTM*472 branch filters dvTranact through
    ' GetRowTransact.
    LoadTransactionData(lo, fullFileName)

    Dim dr As DataRow
    Dim cSec, cData As String
    Dim dt As DateTime
    Dim rwT As DataRowView
    For Each dr In dtFileSections.Table.Rows

      cSec = CStr(dr("COL2")).Trim
      cData = CStr(dr("COL4")).Trim
      ' The trailing "~" is trimmed before splitting. For example, "SVC*HC:A0429:::::32*190**0~"
      ' gives {"SVC","HC:A0429:::::32","190","","0"}.
      ar2 = cData.Trim(Chr(126)).Split(Chr(42))
      '----------- CLP 
      '' CLP*182090823772448B*C0*130,52*130,52*0,
      '' CLP1*1820908237724488*222*x*224.5*0*x*x*x

      ''The following table identifies the status of the claim in the adjudication system. 
      ''Please review Transaction Data Dictionary, Loop 2100, CLP - Claim Status Code (835 
      ''Implementation Guides) for a description of each status. The list been expanded to 
      ''include additional statuses that are being used by Blue Shield: 

      If cSec = "CLP" Then
        Try
          ' Each CLP starts a new claim. The patient is resolved from CLP01, and an ID of 0
          ' rejects the file.
          oPAY.AddClaim()
          oPAY.ItemLast.PatPAN = ar2(1)
          oPAY.ItemLast.IdPat = DM.Patient.GetIdByPAN(ar2(1))
          oPAY.ItemLast.ClaimStatus = GetClaimStatus(ar2(2))

          If oPAY.ItemLast.IdPat = 0 Then Throw New Exception

          oPAY.ItemLast.TotChrg = CDec(ar2(3))
          oPAY.ItemLast.AmtPaid = CDec(ar2(4))
          If ar2(5).Equals("") Then
            oPAY.ItemLast.AmtPR = 0
          Else
            oPAY.ItemLast.AmtPR = CDec(ar2(5))
          End If
          ' The adjustment is derived, not read. For example, charge 224.50 minus paid 150.00
          ' minus patient responsibility 20.00 gives 54.50.
          oPAY.ItemLast.AmtAdjustment = oPAY.ItemLast.TotChrg - oPAY.ItemLast.AmtPaid - oPAY.ItemLast.AmtPR
        Catch ex As Exception
          MsgBox("error in patient PAN: " & ar2(1), MsgBoxStyle.Exclamation, "Electronic Payment")
          Return Nothing
        End Try

      ElseIf cSec.Equals("NM1") Then
        '' NM1_8_2100_MGAP*QC***************96*100000000

        If ar2(1).Equals("TT") Then
          ' NM1 with qualifier TT sets the next payer's name from NM103 and its ID from NM109 on
          ' the current claim.
          oPAY.ItemLast.NextPayerName = ar2(3)
          ' A non-numeric payer ID leaves NextPayerId unset.
          Try
            oPAY.ItemLast.NextPayerId = CInt(ar2(9))
          Catch ex As InvalidCastException
          End Try

        End If
      ElseIf cSec.Equals("SVC") Then
        ' The procedure code is the second ":" part of SVC01: "HC:A0429:::::32" gives "A0429".
        ' SVC02 is the line charge and SVC03 the line payment.
        Try
          ''_______ SVC_________
          Dim ProcCodeParts() As String = ar2(1).Split(Chr(58))
          ''___ service line 1
          ''SVC_8_2110_MGAP*HC:A0429:::::32*190**0__
          Dim qty As Decimal = 0
          If ar2.Length > 5 AndAlso ar2(5) <> "" AndAlso CDec(ar2(5)) <> 0 Then qty = CDec(ar2(2)) / CDec(ar2(5))
          oPAY.ItemLast.AddSVC()
          ' An SVC01 with no ":" has no index 1, so this throws and the file is rejected.
          oPAY.ItemLast.SVC.ItemLast.ProcCode = ProcCodeParts(1)
          oPAY.ItemLast.SVC.ItemLast.TotChrg = CDec(ar2(2))
          oPAY.ItemLast.SVC.ItemLast.AmtPaid = CDec(ar2(3))
        Catch ex As Exception
          MsgBox("error in service line params: " & ar2(1), MsgBoxStyle.Exclamation, "Electronic Payment")
          Return Nothing
        End Try


      ElseIf cSec.Equals("DTM") Then
        ' DTM*472 dates the current service line and then links it to a stored transaction row.
        If ar2(1) = "472" Then
          '' DTM_8_2110_MGAP*472*20080714Date portion of prev. ERA
          Try
            dt = New Date(CInt(ar2(2).Substring(0, 4)), CInt(ar2(2).Substring(4, 2)), CInt(ar2(2).Substring(6, 2)))
            ' The claim's DOS then becomes the earliest line date. It is replaced while it still
            ' holds 12/30/1899 or when this line's date is earlier.
            oPAY.ItemLast.SVC.ItemLast.DOS = dt

            '___ compare DOS
            If oPAY.ItemLast.DOS = #12/30/1899# Or oPAY.ItemLast.SVC.ItemLast.DOS < oPAY.ItemLast.DOS Then oPAY.ItemLast.DOS = oPAY.ItemLast.SVC.ItemLast.DOS

            ' The lookup filters on the patient, this line's procedure code and this line's date
            ' of service.
            rwT = GetRowTransact(oPAY)

            ' A missing transaction rejects the file. GetRowTransact also returns Nothing after an
            ' exception.
            If rwT Is Nothing Then
              MsgBox("Transaction row not found. patient PAN: " & oPAY.ItemLast.PatPAN & vbCrLf & "procedure code: " & oPAY.ItemLast.SVC.ItemLast.ProcCode, MsgBoxStyle.Exclamation, "Electronic Payment")
              Return Nothing
            Else
              oPAY.ItemLast.SVC.ItemLast.IdTransact = CInt(rwT("ID"))
              ' An IdClaim of 0 means "not yet set", so the first line fixes it. Every later line
              ' of the same claim must map to a transaction with the same IDCLAIMS.
              If oPAY.ItemLast.IdClaim = 0 Then
                oPAY.ItemLast.IdClaim = CInt(rwT("IDCLAIMS"))
              ElseIf oPAY.ItemLast.IdClaim <> CInt(rwT("IDCLAIMS")) Then
                MsgBox("Error: the IdClaim for the service lines is different." & vbCrLf & "patient PAN: " & oPAY.ItemLast.PatPAN, MsgBoxStyle.Exclamation, "Electronic Payment")
                Return Nothing
              End If
            End If
          Catch ex As Exception
            MsgBox("error in procedure date of service: " & ar2(2) & vbCrLf & "patient PAN: " & oPAY.ItemLast.PatPAN & vbCrLf & "procedure code: " & oPAY.ItemLast.SVC.ItemLast.ProcCode, MsgBoxStyle.Exclamation, "Electronic Payment")
            Return Nothing
          End Try
        End If

      ElseIf cSec.Equals("CAS") Then
        '' CAS_10_2110_MGAP*CO*45*0**96*0__ _ CAS_10_2110_MGAP*CO*45*0**96*0__
        Try
          ' Each reason/amount/quantity triplet becomes its own adjustment line.
          For k As Integer = 2 To Math.Max(2, ar2.Length - 2) Step 3
            ' The loop starts at k=2 and steps by 3 up to Length-2. For "CAS*CO*45*30*1*253*5" (7
            ' elements), k=2 adds reason 45 with amount 30 and k=5 adds reason 253 with amount 5.
            ' An empty reason after the first triplet stops the loop. A reason with no amount
            ' element makes ar2(k + 1) throw and rejects the file.
            If k > 2 AndAlso ar2(k) = "" Then Exit For
            oPAY.ItemLast.SVC.ItemLast.AddAdjLine()
            oPAY.ItemLast.SVC.ItemLast.AdjLine.ItemLast.Group = ar2(1)
            oPAY.ItemLast.SVC.ItemLast.AdjLine.ItemLast.Reason = ar2(k)
            oPAY.ItemLast.SVC.ItemLast.AdjLine.ItemLast.AMT = CDec(ar2(k + 1))
          Next
        Catch ex As Exception
          MsgBox("error in adjustment line. PAN: " & oPAY.ItemLast.PatPAN, MsgBoxStyle.Exclamation, "Electronic Payment")
          Return Nothing
        End Try


      End If
    Next
    ' A file with no CLP returns an empty epClaim, not Nothing.
    Return oPAY

  End Function

  ''' <summary>
  ''' For each claim, the method builds a payment row and checks the payer against the patient. It
  ''' then fills per-line detail slots and builds a lazy adjustment row from non-PR CAS amounts.
  ''' Next it finds or creates the check, saves the rows, links the paid amount to the check, and
  ''' recomputes the claim and patient balances. ParamsTable must contain ROW_INSUR, CHECK_NUM,
  ''' DATE_OF_PAYMENT and FILE_TOTAL_PAYMENT.
  ''' </summary>
  Public Function SavePayAndAdj(ByVal oClaims As epClaim, ByVal ParamsTable As Hashtable) As Boolean
    Dim iBalance As Decimal
    Dim iCheck As Integer = -1
    Dim arChecks As arChecks

    Try
      '____ FIRST make all payments
      For iClm As Integer = 0 To oClaims.Count - 1
        Dim rowADJ As DataRow = Nothing
        Dim nLine, nID As Integer
        Dim decPI As Decimal
        Dim rowPAY As DataRow = DM.PaynAdj.GetNewRow()

        ' This must run before the PNBTYPE2 test below, because that test reads what
        ' SetGeneralValues set or left as the new row held it.
        SetGeneralValues(rowPAY, oClaims(iClm), ParamsTable, CN_PAYMENT_1)
        rowPAY("PNBTYPE") = CN_PAYMENT_1
        rowPAY("AMOUNT") = oClaims(iClm).AmtPaid

        ' SetGeneralValues leaves PNBTYPE2 untouched when the insurance type is -1 or matches none
        ' of its four cases. Posting stops when the value left here equals CN_NULL_0.
        If CInt(rowPAY("PNBTYPE2")) = CN_NULL_0 Then
          MsgBox("The payer (Insurance):" & CStr(CType(ParamsTable(ROW_INSUR), DataRow)("NAME")) & Chr(32) & "does not belong to the patient: " & DM.Patient.GetFullName(oClaims(iClm).IdPat), MsgBoxStyle.Exclamation, "Electronic Payment")
          Return False
        End If

        ' SetDetailsValue has slots only for line indexes 0 to 5, so a seventh or later service
        ' line gets no detail columns.
        For nLine = 0 To oClaims(iClm).SVC.Count - 1
          Dim adjSum As Decimal = 0
          '_____ Set Payments __________
          SetDetailsValue(rowPAY, oClaims(iClm).SVC(nLine), nLine, oClaims(iClm).SVC(nLine).AmtPaid)

          '_____ Set Adjustments _______
          For nAdj As Integer = 0 To oClaims(iClm).SVC(nLine).AdjLine.Count - 1
            ' PR-group amounts never enter the adjustment row. A line whose CAS entries are all PR
            ' gets no adjustment slot.
            If oClaims(iClm).SVC(nLine).AdjLine(nAdj).Group.Equals("PR") Then Continue For
            adjSum += oClaims(iClm).SVC(nLine).AdjLine(nAdj).AMT
            ' The adjustment row is created at the claim's first non-PR amount. A claim without
            ' one keeps rowADJ as Nothing and saves no adjustment row.
            If rowADJ Is Nothing Then
              '''''_____ Create Adj Transaction ______
              rowADJ = DM.PaynAdj.GetNewRow()
              SetGeneralValues(rowADJ, oClaims(iClm), ParamsTable, CN_ADJUSTMENTS_3)
              '___________ Set Details _________
              SetDetailsValue(rowADJ, oClaims(iClm).SVC(nLine), nLine, adjSum)

              rowADJ("PNBTYPE") = CN_ADJUSTMENTS_3
              ' AMOUNT holds the claim-level derived adjustment, while each detail slot holds the
              ' sum of that line's non-PR CAS amounts.
              rowADJ("AMOUNT") = oClaims(iClm).AmtAdjustment
            Else
              '___________ Set Details _________
              SetDetailsValue(rowADJ, oClaims(iClm).SVC(nLine), nLine, adjSum)
            End If
          Next
        Next

        '1. Start: do we really need the new Check ? 
        'If false, check the primary table if this check is already exists, create new check
        'if exists, get check
        ' The file is one check: it is found or made for the first claim and kept for the rest, even
        ' once earlier claims have used up its balance.

        If iCheck = -1 Then
          ' arChecks is read only while iCheck is -1, which in practice means for the first claim.
          ' Both the list and the index then carry over to later claims.
          arChecks = DM.Checks.GetChecksWithBalance()
          For i As Integer = 0 To arChecks.Count - 1
            ' Checks are matched by name against the check number as TRN02 gives it, so a TRN value
            ' of 000123 is compared as 000123.
            If arChecks(i).Name.Equals(CStr(ParamsTable(CHECK_NUM))) Then
              iCheck = i
              Exit For
            End If
          Next
        End If

        '2. if not found, then add new Check based on the check number.
        If iCheck = -1 Then
          ' The index is taken before AddCheck, so it points at the item AddCheck appends. For
          ' example, with 3 checks listed, iCheck becomes 3.
          iCheck = arChecks.Count
          arChecks.AddCheck()
          arChecks.ItemLast.Name = CStr(ParamsTable(CHECK_NUM))
          arChecks.ItemLast.Datex = CDate(ParamsTable(DATE_OF_PAYMENT))
          ' A new check's amount is the file total from BPR02, not the sum of the claims.
          arChecks.ItemLast.Amount = CDec(ParamsTable(FILE_TOTAL_PAYMENT))
          DM.Checks.SaveCheck(arChecks.ItemLast)

        End If

        '___ Save Payement / Adjustment Transaction for a patient
        nID = DM.PaynAdj.SaveRow(rowPAY)
        ' The ID returned by SaveRow ties the patient's paid amount on the check to this payment
        ' row.
        DM.Checks.SavePatientAmount(arChecks(iCheck), oClaims(iClm).IdPat, nID, oClaims(iClm).AmtPaid)

        '3. a) Add the payment to the Primary table to the check_History tab
        '3. b) Grid refresh
        '3. d) Update Adjustment 

        If Not rowADJ Is Nothing Then DM.PaynAdj.SaveRow(rowADJ)

        '3. c) update claims balances and paid flag
        DM.UpdateClaimPaidFlag(oClaims(iClm).IdClaim)
        ' Balances are read back after the payment and adjustment rows are saved, so they include
        ' this posting.
        iBalance = DM.GetClaimBalance(oClaims(iClm).IdClaim)
        decPI = DM.GetClaimPatPortion(oClaims(iClm).IdClaim, oClaims(iClm).IdPat)
        DM.SaveClaimBalances(oClaims(iClm).IdClaim, iBalance, decPI)
        ' SetClaimsStatShow is called with False only when the recomputed balance is exactly 0.
        If iBalance = 0 Then DM.SetClaimsStatShow(oClaims(iClm).IdClaim, False)
        DM.UpdatePatientBalance(oClaims(iClm).IdPat)

        DM.CalcClaimPaynAdjFlags(oClaims(iClm).IdClaim)
      Next

      RF.RefreshData(RF.C_PaynAdj, 1)
      ' The success message appears only after every claim has been posted.
      MsgBox("All Payments and Adjustments have been successfully done", MsgBoxStyle.Information, "Electronic Payment")
      '_______ END OF CLAIMS LEVEL_______
    Catch ex As Exception
      ' Any exception ends posting with False after showing its message. Claims processed before
      ' it stay saved.
      MsgBox("error in posting payments: " & ex.Message, MsgBoxStyle.Exclamation, "Electronic Payment")
      Return False
    End Try

    Return True
  End Function

  ''' <summary>
  ''' Builds the SERVFROM condition for LoadTransactionData from the distinct DTM*472 dates. One
  ''' date gives "=" followed by the DtoC text. Several dates give, for example, "in (d1,d2,d3)". No
  ''' dates, or a bad date, shows a message and falls back to "&gt;" with 12/30/1899.
  ''' </summary>
  Private Function GetDOS(ByVal FileName As String) As String
    Dim ar() As String
    Dim ar2() As String
    Dim aDOS As New ArrayList
    Dim dt As DateTime
    Dim oSR As StreamReader
    Dim MyString As String
    Dim i As Integer
    Dim existsDOS As String = ""

    Try
      oSR = New StreamReader(FileName)
      If Not oSR Is Nothing Then
        MyString = oSR.ReadToEnd
        oSR.Dispose()
        MyString = MyString.Replace(Chr(13), "")
        MyString = MyString.Replace(Chr(10), "")

        ar = MyString.Split(Chr(126))
        For i = 0 To ar.Length - 1
          ar2 = ar(i).Trim.Split(Chr(42))
          Select Case ar2(0)
            Case "DTM"
              If ar2(1) = "472" Then
                dt = New Date(CInt(ar2(2).Substring(0, 4)), CInt(ar2(2).Substring(4, 2)), CInt(ar2(2).Substring(6, 2)))
                ' ArrayList.Contains compares boxed DateTime values by value, so a repeated
                ' service date is kept once.
                If Not aDOS.Contains(dt) Then
                  aDOS.Add(dt)
                End If
              End If
          End Select
        Next
      End If

      Select Case aDOS.Count
        Case 0
          Throw New Exception
        Case 1
          Return "=" & Main.DtoC(CDate(aDOS(0)))
        Case Else
          ' For two dates, i=0 writes "in (d1" and i=1 (the last) appends ",d2)". The Case 0
          ' branch is checked first, so a list never loses its opening part.
          For i = 0 To aDOS.Count - 1
            Select Case i
              Case 0 : existsDOS = "in (" & Main.DtoC(CDate(aDOS(i)))
              Case aDOS.Count - 1 : existsDOS = existsDOS & "," & Main.DtoC(CDate(aDOS(i))) & ")"
              Case Else : existsDOS = existsDOS & "," & Main.DtoC(CDate(aDOS(i)))
            End Select
          Next
          aDOS.Clear()
          aDOS = Nothing
          Return existsDOS
      End Select
    Catch ex As Exception
      MsgBox("error in date of services", MsgBoxStyle.Critical, "Electronic Payment")
      Return ">" & Main.DtoC(#12/30/1899#)
    End Try

    '_____ got DOS's
  End Function

  ''' <summary>
  ''' Loads the TRANSACT rows dated on the file's service dates into dvTranact. It then adds a text
  ''' column _PROCCODE holding each row's trimmed procedure code, so GetRowTransact can filter by
  ''' the code string from SVC01.
  ''' </summary>
  Private Sub LoadTransactionData(ByVal lo As Object, ByVal FileName As String)
    Dim rwT As DataRow
    Dim i As Integer


    dvTranact = DM.GetData("SELECT * FROM TRANSACT WHERE SERVFROM " & GetDOS(FileName))
    ' The column is added only if the loaded table lacks it, which avoids a duplicate-column
    ' error.
    If Not dvTranact.Table.Columns.Contains("_PROCCODE") Then dvTranact.Table.Columns.Add("_PROCCODE")
    For i = 0 To dvTranact.Table.Rows.Count - 1
      rwT = dvTranact.Table.Rows(i)
      rwT("_PROCCODE") = DM.ProcCode.GetCodeById(CInt(rwT("IDPROCCODE"))).Trim
    Next

  End Sub

  ''' <summary>
  ''' Maps CLP02 to display text. Codes not listed, including 4 of the 835 set not named here,
  ''' return "".
  ''' </summary>
  Private Function GetClaimStatus(ByVal StatusCode As String) As String
    '__ Notice! Code Types: 4,5,10,13,15,16,17,19,20,21,22,23,27
    Select Case StatusCode
      '__1 - Primary
      Case "1" : Return "payment from primary"
        '__2 - Secondary 
      Case "2" : Return "payment from secondary"
        '__3 - Tertiary
      Case "3" : Return "payment from tertiary"
        '__4 - Denied
      Case "4" : Return "Denied"
        '__5 - Pended
      Case "5" : Return "Pended"
        '__10. Received, but not being processed at this time
      Case "10" : Return "Received, but not being processed at this time"
        '__13, 15, 16 - Suspended
      Case "13", "15", "16" : Return "Suspended"
        '__17. Suspended—pending review
      Case "17" : Return "Suspended—pending review"
        '__19. Forwarded to Next Payer—payment from primary
      Case "19" : Return "Forwarded to Next Payer—payment from primary"
        '__20. Forwarded to Next Payer—payment from secondary
      Case "20" : Return "Forwarded to Next Payer—payment from secondary"
        '__21. Forwarded to Next Payer—payment from tertiary
      Case "21" : Return "Forwarded to Next Payer—payment from tertiary"
        '__22. Reversal of payment on a previously paid claim
      Case "22" : Return "Reversal of payment on a previously paid claim"
        '__23. Denied—but claim has been forwarded to next payer
      Case "23" : Return "Denied—but claim has been forwarded to next payer"
        '__25. Predetermination Pricing Only - No Payment
      Case "25" : Return "Predetermination Pricing Only - No Payment"
        '__27. Reviewed
      Case "27" : Return "Reviewed"
      Case Else : Return ""
    End Select
  End Function

  ''' <summary>
  ''' Fills the fields shared by payment and adjustment rows. An ID of 0 marks the row as new.
  ''' Payment rows carry the TRN check number and CN_CHECK_2. Adjustment rows get an empty check
  ''' number and type 0. PNBTYPE2 comes from the patient's insurance type for the REF*2U payer. A
  ''' result of -1 returns early and leaves PNBTYPE2 as it was.
  ''' </summary>
  Private Sub SetGeneralValues(ByRef rw As DataRow, ByVal oClaim As epClaim.drClaim, ByVal ParamsTable As Hashtable, ByVal TransactionType As Integer)
    Dim InsuranceType As Integer

    rw("ID") = 0
    rw("IDPATIENT") = oClaim.IdPat
    rw("IDCLAIMS") = oClaim.IdClaim
    rw("PNBDATE") = CDate(ParamsTable(DATE_OF_PAYMENT))
    rw("ISDETAILS") = True
    rw("ISEPAID") = True
    If TransactionType = CN_PAYMENT_1 Then
      rw("CHECKNO") = ParamsTable(CHECK_NUM).ToString
      rw("IDPMTYPE") = CN_CHECK_2
    Else
      rw("CHECKNO") = ""
      rw("IDPMTYPE") = 0
    End If

    ' ROW_INSUR must be in ParamsTable. If it is absent, this line throws and SavePayAndAdj
    ' returns False.
    InsuranceType = DM.GetInsuranceType(oClaim.IdPat, CInt(CType(ParamsTable(ROW_INSUR), DataRow)("ID")))
    If InsuranceType = -1 Then Return

    Select Case InsuranceType
      Case PRIMARY : rw("PNBTYPE2") = CN_PRIMARY_1
      Case SECONDARY : rw("PNBTYPE2") = CN_SECONDARY_2
      Case TERTIARY : rw("PNBTYPE2") = CN_TERTIARY_6
      Case INDEPENDENT : rw("PNBTYPE2") = CN_INDEPENDENT_7
    End Select
  End Sub

  ''' <summary>
  ''' Maps a zero-based line index to the column pair IDTRn/SUMDETn with n = index + 1. For example,
  ''' LineNum 2 writes IDTR3 and SUMDET3. Indexes outside 0 to 5 write nothing.
  ''' </summary>
  Private Sub SetDetailsValue(ByRef rw As DataRow, ByVal oSVC As epServiceLines.drServiceLines, ByVal LineNum As Integer, ByVal AmountPaid As Decimal)
    Select Case LineNum
      Case 0
        rw("IDTR1") = oSVC.IdTransact
        rw("SUMDET1") = AmountPaid
      Case 1
        rw("IDTR2") = oSVC.IdTransact
        rw("SUMDET2") = AmountPaid
      Case 2
        rw("IDTR3") = oSVC.IdTransact
        rw("SUMDET3") = AmountPaid
      Case 3
        rw("IDTR4") = oSVC.IdTransact
        rw("SUMDET4") = AmountPaid
      Case 4
        rw("IDTR5") = oSVC.IdTransact
        rw("SUMDET5") = AmountPaid
      Case 5
        rw("IDTR6") = oSVC.IdTransact
        rw("SUMDET6") = AmountPaid
    End Select
  End Sub

  ''' <summary>
  ''' Filled by LoadTransactionData and filtered by GetRowTransact. The RowFilter set by the last
  ''' lookup stays on the view.
  ''' </summary>
  Dim dvTranact As DataView


#Region "LoadFileEP"
  ''' <summary>
  ''' Cuts the text into records at each "~", keeping the "~" at the end of each record. A final
  ''' piece without "~" is kept as it is. A first pass sets COL2 and a second sets COL3 from it, so
  ''' the passes must stay in this order. On an I/O error, IsDataLoaded stays False.
  ''' </summary>
  Private Function LoadFileEP(ByVal fullFileName As String) As DataView
    Dim oSR As StreamReader
    Dim MyPos As Integer
    Dim i As Integer
    Dim savLine As String
    Dim MyString As String

    IsDataLoaded = False
    Lines = 0
    Sections = 0
    Try
      oSR = New StreamReader(fullFileName)

      If Not oSR Is Nothing Then
        dvData1 = Nothing
        dsData1 = Nothing

        dsData1 = New DataTable
        dsData1.Columns.Add("COL1")
        dsData1.Columns.Add("COL2")
        dsData1.Columns.Add("COL3")
        dsData1.Columns.Add("COL4")

        dvData1 = New DataView(dsData1)

        dvData1.Table.TableName = "DATA1"

        i = 0
        MyString = oSR.ReadToEnd
        MyString = MyString.Replace(Chr(13), "")
        MyString = MyString.Replace(Chr(10), "")

        ' Example: "ST*835*0001~BPR*I~" gives the records "ST*835*0001~" and "BPR*I~", numbered
        ' "000001" and "000002".
        While (MyString.Length > 0)
          i = i + 1
          MyPos = MyString.IndexOf("~")
          If MyPos < 0 Then
            savLine = MyString
            MyString = ""
          Else
            savLine = MyString.Substring(0, MyPos + 1)
            MyString = MyString.Substring(MyPos + 1)
          End If

          Lines = Lines + 1
          dvData1.AddNew()
          dvData1(dvData1.Count - 1).Item("COL1") = i.ToString("D6")
          dvData1(dvData1.Count - 1).Item("COL2") = ""
          dvData1(dvData1.Count - 1).Item("COL3") = ""
          dvData1(dvData1.Count - 1).Item("COL4") = savLine

        End While
        oSR.Close()

        '_________ decode data and separate into sections _________
        For MyPos = 0 To dvData1.Count - 1
          Me.DecodeOneLine(dvData1(MyPos))
        Next

        '_________ decode data and make separate into objects _________
        For MyPos = 0 To dvData1.Count - 1
          DecodeObjects(dvData1(MyPos))
        Next

        IsDataLoaded = True

      End If
    Catch ioEx As IOException
      MsgBox("File " & fullFileName & " is locked by another application. Please try later.", MsgBoxStyle.Exclamation, "ViewEB")
      IsDataLoaded = False
    Catch uaEx As UnauthorizedAccessException
      MsgBox("It is impossible to open " & fullFileName & " file due to security or I/O error.", MsgBoxStyle.Exclamation, "ViewEB")
      IsDataLoaded = False
    End Try
    Return dvData1
  End Function

  ''' <summary>
  ''' Writes the label only when GetObjectName found one, then trims COL4. GetClaimsData later trims
  ''' it again and strips the "~".
  ''' </summary>
  Private Sub DecodeObjects(ByVal rwData1 As DataRowView)
    Dim s As String = GetObjectName(CStr(rwData1("COL2")).Trim, CStr(rwData1("COL4")).Trim)

    If s > "" Then rwData1.Item("COL3") = s
    rwData1.Item("COL4") = CStr(rwData1.Item("COL4")).Trim
  End Sub

  ''' <summary>
  ''' Labels records for display. N1 and NM1 read two characters after the first "*", and DTM reads
  ''' three.
  ''' </summary>
  Private Function GetObjectName(ByVal sCol2 As String, ByVal sCol4 As String) As String
    Dim Payer_Patient As String
    Dim Insurance_Provider As String
    Dim DTM_Qualifier As String

    Select Case sCol2
      Case "ST" : Return "Header"
      Case "SE" : Return "Footer"

      Case "BPR" : Return "Date of Payment"
      Case "TRN" : Return "Check Number"

      Case "N1"
        Payer_Patient = GetCode(sCol4, "*", 1, 2)
        If Payer_Patient = "PR" Then
          Return "Payer"
        Else
          Return ""
        End If
      Case "CLP" : Return "Patient"

      Case "NM1"
        Insurance_Provider = GetCode(sCol4, "*", 1, 2)
        Select Case Insurance_Provider
          Case "QC" : Return "Insurance"
          Case "82" : Return "Provider"
          Case Else
            Return ""
        End Select
      Case "SVC" : Return "Service Line"

      Case "DTM"
        DTM_Qualifier = GetCode(sCol4, "*", 1, 3)
        If DTM_Qualifier = "472" Then
          Return "Date Of Service"
        Else
          Return ""
        End If

      Case Else : Return ""
    End Select
  End Function

  ''' <summary>
  ''' Skips past nCount occurrences of sChar, then takes nLen characters. For example,
  ''' GetCode("NM1*QC*1","*",1,2) gives "QC". With no separator, IndexOf returns -1 and the scan
  ''' stays at the start. Fewer than nLen remaining characters make Substring throw, for example
  ''' "DTM*47" with nLen 3.
  ''' </summary>
  Private Function GetCode(ByVal Str1 As String, ByVal sChar As String, ByVal nCount As Integer, ByVal nLen As Integer) As String
    For i As Integer = 1 To nCount
      Str1 = Str1.Substring(Str1.IndexOf(sChar) + 1)
    Next
    Return Str1.Substring(0, nLen)
  End Function

  Private Sub DecodeOneLine(ByVal rwData1 As DataRowView)
    '_______ decode only SECTIONS_________
    rwData1.Item("COL2") = GetSectionName(CStr(rwData1.Item("COL4")))
    ' COL3 is cleared here so that DecodeObjects starts from an empty label.
    rwData1.Item("COL3") = ""
  End Sub

  ''' <summary>
  ''' Three-character IDs are tested first, then two-character ones. For example, "N1*PE*..." fails
  ''' as "N1*" and matches "N1". A record of three characters or fewer compares its whole text as
  ''' the short key. Sections is incremented on entry and taken back when "?" is returned, so it
  ''' counts only recognised records.
  ''' </summary>
  Private Function GetSectionName(ByVal sLine As String) As String
    Dim MyKey As String
    Dim MyKeyShort As String

    Sections = Sections + 1

    If sLine.Length > 3 Then
      MyKey = sLine.Substring(0, 3)
      MyKeyShort = sLine.Substring(0, 2)
    Else
      MyKey = "???"
      MyKeyShort = sLine
    End If


    Select Case MyKey
      Case "CLP" : Return MyKey
        ''_____ GENERAL DATA
      Case "BPR" : Return MyKey
      Case "REF" : Return MyKey
      Case "TRN" : Return MyKey
      Case "DTM" : Return MyKey
      Case "SVC" : Return MyKey
      Case "CAS" : Return MyKey
      Case "ISA" : Return MyKey
      Case "AMT" : Return MyKey
      Case "BHT" : Return MyKey
      Case "CLM" : Return MyKey
      Case "DMG" : Return MyKey
      Case "DTP" : Return MyKey
      Case "IEA" : Return MyKey
      Case "NM1" : Return MyKey
      Case "NM3" : Return MyKey
      Case "NTE" : Return MyKey
      Case "PER" : Return MyKey
      Case "REF" : Return MyKey
      Case "SBR" : Return MyKey
      Case "SV1" : Return MyKey
    End Select

    Select Case MyKeyShort
      Case "N1" : Return MyKeyShort
      Case "GS" : Return MyKeyShort
      Case "GE" : Return MyKeyShort
      Case "HI" : Return MyKeyShort
      Case "HL" : Return MyKeyShort
      Case "LX" : Return MyKeyShort
      Case "MB" : Return MyKeyShort
      Case "N3" : Return MyKeyShort
      Case "N4" : Return MyKeyShort
      Case "SE" : Return MyKeyShort
      Case "ST" : Return MyKeyShort
      Case Else
    End Select

    Sections = Sections - 1
    Return "?"
  End Function
  ''' <summary>
  ''' Returns the first dvTranact row matching the current claim's patient, the procedure code and
  ''' the service date. The service date is compared as ToShortDateString text, so it follows the
  ''' current culture's short date format. An exception is shown through ms, and the method returns
  ''' Nothing.
  ''' </summary>
  Private Function GetRowTransact(ByVal oClaim As epClaim) As DataRowView
    Dim rw As DataRowView = Nothing
    Dim dv As DataView = dvTranact

    Try
        ' dv is the same object as dvTranact, so this filter replaces the previous lookup's filter
        ' on the shared view.
        dv.RowFilter = "IDPATIENT=" & oClaim.ItemLast.IdPat.ToString & " AND _PROCCODE='" & oClaim.ItemLast.SVC.ItemLast.ProcCode & "' AND SERVFROM='" & oClaim.ItemLast.SVC.ItemLast.DOS.ToShortDateString & "'"
        If dv.Count > 0 Then
            rw = dv(0)
            dv = Nothing
        End If
    Catch ex As Exception
        ms(ex.ToString())
    End Try

    Return rw
  End Function
#End Region


End Class
