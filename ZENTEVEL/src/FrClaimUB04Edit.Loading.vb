' Loads a UB-04 claim into this edit form and prepares its service lines for display. LoadData
' clears the line, diagnosis and procedure controls, reads the claim row and the patient's
' defaults, and sets up the insurance list. It then fills up to six service-line slots from
' TRANSACT and the procedure fields from the first UBPROCS row, and finishes with LoadPatientData
' and UpdateTotalCharge. FillClaimsTrans adds display text columns to the dvTransact rows that
' LoadData stored, so it depends on LoadData having run first. CalculatePaid totals the claim's
' payment rows, and the CalculateUnitsOrDays routines copy a selected code's default units and fee
' into one line.
Imports KlData.Claim
Imports ZENTEVEL.Classes

Partial Public Class FrClaimUB04Edit
    Inherits bsFormRf

#Region "Main procedure's : LoadData not add to class data"
    'Load Data for edit
    Private Sub LoadData()

        ' The label is reset to a zero amount on every load, so no figure from an earlier claim
        ' stays visible.
        LbFloatCoPay.Text = "Floating Co-Pay = $0.00"
        ' Only the window title depends on Main.C_NEW here; the data branches below compare Mode
        ' with C_EDIT and C_NEW.
        Select Case Mode
            Case Main.C_NEW
                Me.Text = "Edit New Claims Data"
            Case Else
                Me.Text = "Edit Claims Data"
        End Select

        'Load Reference Tables
        CmUBRev1.ReloadData()
        CmUBRev2.ReloadData()
        CmUBRev3.ReloadData()
        CmUBRev4.ReloadData()
        CmUBRev5.ReloadData()
        CmUBRev6.ReloadData()

        CmHPPS1.ReloadData()
        CmHPPS2.ReloadData()
        CmHPPS3.ReloadData()
        CmHPPS4.ReloadData()
        CmHPPS5.ReloadData()
        CmHPPS6.ReloadData()

        CmModif1A.ReloadData()
        CmModif1B.ReloadData()
        CmModif1C.ReloadData()
        CmModif2A.ReloadData()
        CmModif2B.ReloadData()
        CmModif2C.ReloadData()
        CmModif3A.ReloadData()
        CmModif3B.ReloadData()
        CmModif3C.ReloadData()
        CmModif4A.ReloadData()
        CmModif4B.ReloadData()
        CmModif4C.ReloadData()
        CmModif5A.ReloadData()
        CmModif5B.ReloadData()
        CmModif5C.ReloadData()
        CmModif6A.ReloadData()
        CmModif6B.ReloadData()
        CmModif6C.ReloadData()

        ' Every diagnosis, unit and dollar control starts at 0 so that slots with no matching
        ' TRANSACT or UBPROCS row show empty values rather than values left from an earlier load.
        CmDiagnos1.Value = 0
        CmDiagnos2.Value = 0
        CmDiagnos3.Value = 0
        CmDiagnos4.Value = 0
        CmDiagnos5.Value = 0
        CmDiagnos6.Value = 0
        CmAdmitDXDiagnos.Value = 0
        CmPatResonDiagnos1.Value = 0
        CmPatResonDiagnos2.Value = 0
        CmPatResonDiagnos3.Value = 0
        TxUnits1.Value = 0
        TxUnits2.Value = 0
        TxUnits3.Value = 0
        TxUnits4.Value = 0
        TxUnits5.Value = 0
        TxUnits6.Value = 0
        TxDollars1.Value = 0
        TxDollars2.Value = 0
        TxDollars3.Value = 0
        TxDollars4.Value = 0
        TxDollars5.Value = 0
        TxDollars6.Value = 0

        CmPrincipalProc.Value = 0
        CmOtherProc1.Value = 0
        CmOtherProc2.Value = 0
        CmOtherProc3.Value = 0
        CmOtherProc4.Value = 0
        CmOtherProc5.Value = 0

        ' If no claim row comes back, the method leaves with only the cleared controls above. The
        ' patient, insurance, service-line and read-only setup, the window positioning,
        ' LoadPatientData and UpdateTotalCharge are all skipped.
        rwClaims = Main.DM.Claims.GetRowAddById(IdClaim)

        If rwClaims Is Nothing Then Exit Sub

        ' When the caller did not preset IdPatient, it is taken from the claim row so that the
        ' insurance list, the new-claim defaults and TxPAN all use the claim's own patient.
        If IdPatient = 0 Then 'Added patientID to search insurance
            IdPatient = rwClaims("IDPATIENT")
            PatDef = Main.DM.GetPatientDefData(rwClaims("IDPATIENT"))
            PatientFullName = Main.DM.Patient.GetFullName(IdPatient)
        Else
            PatDef = Main.DM.GetPatientDefData(IdPatient)
            PatientFullName = Main.DM.Patient.GetFullName(IdPatient)
        End If


        ' The insurance combo gets its edit flag, patient and ExpDate before ReLoadData, so the
        ' reload sees them. Edit mode passes the claim's DOS; otherwise the empty-date marker
        ' #12/30/1899# is passed.
        If Mode = C_EDIT Then
            CmInsurance.IsEditMode = True
            CmInsurance.IdPatient = IdPatient
            CmInsurance.ExpDate = rwClaims("DOS")
            CmInsurance.ReLoadData()
        Else
            CmInsurance.IsEditMode = False
            CmInsurance.IdPatient = IdPatient
            CmInsurance.ExpDate = #12/30/1899#
            CmInsurance.ReLoadData()
        End If

        ' A new claim takes its defaults from the patient: the provider from the patient row's
        ' IDPHYSPROV, the Primary insurance (0 when the patient has none), the state, illness and
        ' last-seen dates from PatDef, and today as the file date.
        If Mode = C_NEW Then
            'new claims
            Dim rwInsurance As DataRow = Main.DM.GetInsRowByType(IdPatient, "Primary")

            rwPatient2 = Main.DM.Patient.GetRowById2(IdPatient)

            CmProvider.Value = rwPatient2.Item("IDPHYSPROV")

            If rwInsurance Is Nothing Then
                CmInsurance.Value = 0
            Else
                CmInsurance.Value = rwInsurance("IDINSUR")
            End If

            CmState.Value = PatDef.IdState
            TxFileDate.Value = Date.Today.Date
            TxFirstDate.Value = #12/30/1899#
            TxCurIllnes.Value = PatDef.CurIllness
            TxLastSeen.Value = PatDef.LastSeen
            TxTransDate1.Value = #12/30/1899#
            TxTransDate2.Value = #12/30/1899#
            TxTransDate3.Value = #12/30/1899#
            TxTransDate4.Value = #12/30/1899#
            TxTransDate5.Value = #12/30/1899#
            TxTransDate6.Value = #12/30/1899#

        Else 'old (edit claims)
            ' An existing claim shows its stored provider, insurance, state and dates instead of
            ' the patient defaults.
            CmProvider.Value = rwClaims("IDRENDPROV")
            CmInsurance.Value = rwClaims("IDINSUR")
            CmState.Value = rwClaims("IDSTATE")
            TxFileDate.Value = rwClaims("FILEDATE")
            TxCurIllnes.Value = rwClaims("CURRILLNES")
            TxLastSeen.Value = rwClaims("LASTSEEN")
        End If

        Dim strcult As System.Globalization.CultureInfo
        strcult = System.Globalization.CultureInfo.CurrentCulture

        ' ANESFROM is stored as "HH:mm" text. A blank value or the bare mask "  :  " becomes the
        ' empty-date marker. A value such as "14:30" parses to 14:30 on the current date, and text
        ' that fails to parse (for example "25:00") is caught and also becomes the marker.
        Try
            If (CStr(rwClaims("ANESFROM")) = "  :  " Or CStr(rwClaims("ANESFROM")).Trim = "") Then
                TxAnesFrom.Value = #12/30/1899#
            Else
                TxAnesFrom.Value = DateTime.ParseExact(rwClaims("ANESFROM"), "HH:mm", strcult)
            End If
        Catch ex As Exception
            TxAnesFrom.Value = #12/30/1899#
        End Try

        ' ANESTO is handled the same way as ANESFROM.
        Try
            If (CStr(rwClaims("ANESTO")) = "  :  " Or CStr(rwClaims("ANESTO")).Trim = "") Then
                TxAnesTo.Value = #12/30/1899#
            Else
                TxAnesTo.Value = DateTime.ParseExact(rwClaims("ANESTO"), "HH:mm", strcult)
            End If
        Catch ex As Exception
            TxAnesTo.Value = #12/30/1899#
        End Try


        'Add Paid, Adj value
        Paid = CalculatePaid(IdClaim)


        ' The six service dates are reset here for both modes. The earlier reset runs only for new
        ' claims, and slots without a TRANSACT row must show the empty-date marker.
        TxTransDate1.Value = #12/30/1899#
        TxTransDate2.Value = #12/30/1899#
        TxTransDate3.Value = #12/30/1899#
        TxTransDate4.Value = #12/30/1899#
        TxTransDate5.Value = #12/30/1899#
        TxTransDate6.Value = #12/30/1899#

        ' Ordering by ID makes slot 1 the lowest-ID transaction. Rows map to slots by position,
        ' and only the first six are shown in these controls. A Nothing result ends the load
        ' before the procedures, claim fields, read-only setup, LoadPatientData and
        ' UpdateTotalCharge.
        dvTransact = Main.DM.GetData("select * from TRANSACT where IDCLAIMS=" & IdClaim.ToString & " order by ID")
        If dvTransact Is Nothing Then
            Exit Sub
        End If

        If dvTransact.Count > 0 Then
            ' The form has one set of six diagnosis codes, and it is read from the first
            ' transaction row only.
            CmDiagnos1.Value = dvTransact.Item(0).Item("IDDIAGNOS")
            CmDiagnos2.Value = dvTransact.Item(0).Item("IDDIAGNOS2")
            CmDiagnos3.Value = dvTransact.Item(0).Item("IDDIAGNOS3")
            CmDiagnos4.Value = dvTransact.Item(0).Item("IDDIAGNOS4")
            CmDiagnos5.Value = dvTransact.Item(0).Item("IDDIAGNOS5")
            CmDiagnos6.Value = dvTransact.Item(0).Item("IDDIAGNOS6")

            TxTransDate1.Value = dvTransact.Item(0).Item("SERVFROM")

            ' IdUbCode
            CmUBRev1.Value = dvTransact.Item(0).Item("IDUBREV")
            ' Each nested If fills the next slot only when enough rows exist. For example, with
            ' Count = 3 slots 1 to 3 are filled, and slots 4 to 6 keep the zeros and empty dates
            ' set earlier.
            CmHPPS1.Value = dvTransact.Item(0).Item("IDUBCODE")

            CmUBRev1.Value = dvTransact.Item(0).Item("IDUBREV")
            CmModif1A.Value = dvTransact.Item(0).Item("IDMODIF1")
            CmModif1B.Value = dvTransact.Item(0).Item("IDMODIF2")
            CmModif1C.Value = dvTransact.Item(0).Item("IDMODIF3")
            TxUnits1.Value = dvTransact.Item(0).Item("UNITSDAYS")
            TxDollars1.Value = dvTransact.Item(0).Item("UNITSCHARG")

            If dvTransact.Count > 1 Then
                TxTransDate2.Value = dvTransact.Item(1).Item("SERVFROM")
                CmUBRev2.Value = dvTransact.Item(1).Item("IDUBREV")
                CmHPPS2.Value = dvTransact.Item(1).Item("IDUBCODE")

                CmUBRev2.Value = dvTransact.Item(1).Item("IDUBREV")
                CmModif2A.Value = dvTransact.Item(1).Item("IDMODIF1")
                CmModif2B.Value = dvTransact.Item(1).Item("IDMODIF2")
                CmModif2C.Value = dvTransact.Item(1).Item("IDMODIF3")
                TxUnits2.Value = dvTransact.Item(1).Item("UNITSDAYS")
                TxDollars2.Value = dvTransact.Item(1).Item("UNITSCHARG")

                If dvTransact.Count > 2 Then
                    TxTransDate3.Value = dvTransact.Item(2).Item("SERVFROM")
                    CmUBRev3.Value = dvTransact.Item(2).Item("IDUBREV")
                    CmHPPS3.Value = dvTransact.Item(2).Item("IDUBCODE")

                    CmUBRev3.Value = dvTransact.Item(2).Item("IDUBREV")
                    CmModif3A.Value = dvTransact.Item(2).Item("IDMODIF1")
                    CmModif3B.Value = dvTransact.Item(2).Item("IDMODIF2")
                    CmModif3C.Value = dvTransact.Item(2).Item("IDMODIF3")
                    TxUnits3.Value = dvTransact.Item(2).Item("UNITSDAYS")
                    TxDollars3.Value = dvTransact.Item(2).Item("UNITSCHARG")
                    If dvTransact.Count > 3 Then
                        TxTransDate4.Value = dvTransact.Item(3).Item("SERVFROM")
                        CmUBRev4.Value = dvTransact.Item(3).Item("IDUBREV")
                        CmHPPS4.Value = dvTransact.Item(3).Item("IDUBCODE")

                        CmUBRev4.Value = dvTransact.Item(3).Item("IDUBREV")
                        CmModif4A.Value = dvTransact.Item(3).Item("IDMODIF1")
                        CmModif4B.Value = dvTransact.Item(3).Item("IDMODIF2")
                        CmModif4C.Value = dvTransact.Item(3).Item("IDMODIF3")
                        TxUnits4.Value = dvTransact.Item(3).Item("UNITSDAYS")
                        TxDollars4.Value = dvTransact.Item(3).Item("UNITSCHARG")
                        If dvTransact.Count > 4 Then
                            TxTransDate5.Value = dvTransact.Item(4).Item("SERVFROM")
                            CmUBRev5.Value = dvTransact.Item(4).Item("IDUBREV")
                            CmHPPS5.Value = dvTransact.Item(4).Item("IDUBCODE")

                            CmUBRev5.Value = dvTransact.Item(4).Item("IDUBREV")
                            CmModif5A.Value = dvTransact.Item(4).Item("IDMODIF1")
                            CmModif5B.Value = dvTransact.Item(4).Item("IDMODIF2")
                            CmModif5C.Value = dvTransact.Item(4).Item("IDMODIF3")
                            TxUnits5.Value = dvTransact.Item(4).Item("UNITSDAYS")
                            TxDollars5.Value = dvTransact.Item(4).Item("UNITSCHARG")
                            If dvTransact.Count > 5 Then
                                TxTransDate6.Value = dvTransact.Item(5).Item("SERVFROM")
                                CmUBRev6.Value = dvTransact.Item(5).Item("IDUBREV")
                                CmHPPS6.Value = dvTransact.Item(5).Item("IDUBCODE")

                                CmUBRev6.Value = dvTransact.Item(5).Item("IDUBREV")
                                CmModif6A.Value = dvTransact.Item(5).Item("IDMODIF1")
                                CmModif6B.Value = dvTransact.Item(5).Item("IDMODIF2")
                                CmModif6C.Value = dvTransact.Item(5).Item("IDMODIF3")
                                TxUnits6.Value = dvTransact.Item(5).Item("UNITSDAYS")
                                TxDollars6.Value = dvTransact.Item(5).Item("UNITSCHARG")
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' check for Ubprocs added
        TxPrincipalProcDate.Value = #12/30/1899#
        ' Procedure dates are reset before the query, so a claim with no UBPROCS row shows empty
        ' procedure dates and zero codes.
        TxOtherProc1.Value = #12/30/1899#
        TxOtherProc2.Value = #12/30/1899#
        TxOtherProc3.Value = #12/30/1899#
        TxOtherProc4.Value = #12/30/1899#
        TxOtherProc5.Value = #12/30/1899#
        ' Only the first UBPROCS row for the claim is read. HaveProcedures records that such a row
        ' exists; it is not cleared in this method when none is found.
        dvProcedures = Main.DM.GetData("select * from UBPROCS where IDCLAIMS=" & IdClaim.ToString)
        If Not dvProcedures Is Nothing Then
            If dvProcedures.Count > 0 Then
                HaveProcedures = True

                TxPrincipalProcDate.Value = dvProcedures.Item(0).Item("PRINDATE")
                CmPrincipalProc.Value = dvProcedures.Item(0).Item("IDPRINPROC")
                TxOtherProc1.Value = dvProcedures.Item(0).Item("PROC1DATE")
                CmOtherProc1.Value = dvProcedures.Item(0).Item("IDOTHPROC1")
                TxOtherProc2.Value = dvProcedures.Item(0).Item("PROC2DATE")
                CmOtherProc2.Value = dvProcedures.Item(0).Item("IDOTHPROC2")
                TxOtherProc3.Value = dvProcedures.Item(0).Item("PROC3DATE")
                CmOtherProc3.Value = dvProcedures.Item(0).Item("IDOTHPROC3")
                TxOtherProc4.Value = dvProcedures.Item(0).Item("PROC4DATE")
                CmOtherProc4.Value = dvProcedures.Item(0).Item("IDOTHPROC4")
                TxOtherProc5.Value = dvProcedures.Item(0).Item("PROC5DATE")
                CmOtherProc5.Value = dvProcedures.Item(0).Item("IDOTHPROC5")

                ' The patient-reason and admitting diagnoses come from UBPROCS, not from TRANSACT
                ' like the six line diagnoses.
                CmPatResonDiagnos1.Value = dvProcedures.Item(0).Item("IDPATRSN1")
                CmPatResonDiagnos2.Value = dvProcedures.Item(0).Item("IDPATRSN2")
                CmPatResonDiagnos3.Value = dvProcedures.Item(0).Item("IDPATRSN3")

                CmAdmitDXDiagnos.Value = dvProcedures.Item(0).Item("IDADMITDX")
            End If
        End If


        ' These claim-level fields are read from rwClaims in both modes, including the first date
        ' that the new-claim branch had set to the marker.
        TxCharges1.Value = rwClaims("CHARGES1")
        TxCharges2.Value = rwClaims("CHARGES2")
        TxFirstDate.Value = rwClaims("FIRSTDATE")
        TxHospFrom.Value = rwClaims("HOSPFROM")
        TxHospTo.Value = rwClaims("HOSPTO")

        ' When the patient can be chosen, TxPAN gets the claim's stored patient ID. Otherwise it
        ' is set through ChangeID with IdPatient and False.
        If CanSelectPatient Then
            TxPAN.ID = rwClaims("IDPATIENT")
        Else
            TxPAN.ChangeID(IdPatient, False)
        End If

        Main.FillTxText(TxMedCode, rwClaims("MEDCODE"))
        Main.FillTxText(TxOriginalRef, rwClaims("ORIGREF"))

        TxLocDate.Value = rwClaims("LOCDATE")
        ' OUTSIDELAB drives the radio pair, and both buttons are set explicitly so that exactly
        ' one is checked.
        If rwClaims("OUTSIDELAB") Then
            RbYes.Checked = True
            RbNo.Checked = False
        Else
            RbYes.Checked = False
            RbNo.Checked = True
        End If

        ' A new claim keeps whatever facility CmFacility already holds; only existing claims load
        ' IDFACILITY.
        If Mode <> C_NEW Then
            CmFacility.Value = rwClaims("IDFACILITY")
        End If

        ' ISNOTBILL only controls whether the label is visible; it does not lock any field.
        If rwClaims("ISNOTBILL") Then
            LbIsNotBill.Visible = True
        Else
            LbIsNotBill.Visible = False
        End If

        TxUnableFrom.Value = rwClaims("UNFROM")
        TxUnableTo.Value = rwClaims("UNTO")

        TxMinutesIntoUnits.Value = rwClaims("MININUNITS")
        TxMinutesDlr.Value = rwClaims("MINUTCHARG")
        CmAdmissionHR.Value = rwClaims("IDADMHR")
        CmAdmissionTypes.Value = rwClaims("IDADMTYPE")
        CmBillType.Value = rwClaims("IDBILLTYPE")

        ' In read-only mode the input controls are locked or disabled, the save and payment
        ' buttons are turned off, and focus moves to Cancel.
        If IsReadOnly Then
            ' All text boxes are read only
            TxCharges1.ReadOnly = True
            TxCharges2.ReadOnly = True
            TxCurIllnes.ReadOnly = True
            TxFirstDate.ReadOnly = True
            TxFirstDate.ReadOnly = True
            TxHospFrom.ReadOnly = True
            TxHospFrom.ReadOnly = True
            TxHospTo.ReadOnly = True
            TxHospTo.ReadOnly = True
            TxLocDate.ReadOnly = True
            TxMedCode.ReadOnly = True
            TxOriginalRef.ReadOnly = True
            TxOriginalRef.ReadOnly = True
            TxPAN.Enabled = False
            TxUnableFrom.ReadOnly = True
            TxUnableTo.ReadOnly = True

            BtSave.Enabled = False
            BtPaynAdj.Enabled = False
            BtSaveAdd.Enabled = False  'For UB04
            CmAdmissionHR.Enabled = False      'For UB04
            CmAdmissionTypes.Enabled = False     'For UB04
            CmBillType.Enabled = False          'For UB04
            CmFacility.Enabled = False
            CmState.Enabled = False
            RbNo.Enabled = False
            RbYes.Enabled = False
            TxLastSeen.ReadOnly = True
            TxAnesFrom.Enabled = False      'For UB04
            TxAnesTo.Enabled = False      'For UB04
            TxMinutesDlr.Enabled = False      'For UB04
            TxMinutesIntoUnits.Enabled = False      'For UB04

            ' Focus set
            BtCancel.Focus()
        End If

        ' Changed Left or Top Position if out of Desktop form screen
        If Left < 0 Then
            ' Keeps the form inside the main window's client area, with an 80-pixel right margin
            ' and an 8-pixel bottom margin. For example, with client width 1000, Width 600 and
            ' Left 500, the test 1100 > 920 holds, so Left becomes 1000 - 600 - 80 = 320.
            Left = 0
        ElseIf Left + Width > Main.oFrMain.ClientSize.Width - 80 Then
            Left = Main.oFrMain.ClientSize.Width - Width - 80
        End If
        If Top < 0 Then
            Top = 0
        ElseIf Top + Height > Main.oFrMain.ClientSize.Height - 8 Then
            Top = Main.oFrMain.ClientSize.Height - Height - 8
        End If

        ' Load Patient Data
        LoadPatientData()

        ' Total Charges Updating
        UpdateTotalCharge()
    End Sub
    ''' <summary>
    ''' Adds display columns to the dvTransact rows: diagnosis code text, revenue and code text,
    ''' date strings and formatted charge and units. It must run after LoadData has set dvTransact.
    ''' It loops over the underlying Table.Rows, so rows hidden by the view's filter are filled as
    ''' well.
    ''' </summary>
    Private Sub FillClaimsTrans()

        ' Fill Diag Code1
        Main.DM.Diagnos.FillFieldInTable(dvTransact, "_DIAG1", "IDDIAGNOS", "CODE")
        ' Fill Diag Code2
        Main.DM.Diagnos.FillFieldInTable(dvTransact, "_DIAG2", "IDDIAGNOS2", "CODE")
        ' Fill Diag Code3
        Main.DM.Diagnos.FillFieldInTable(dvTransact, "_DIAG3", "IDDIAGNOS3", "CODE")
        ' Fill Diag Code4
        Main.DM.Diagnos.FillFieldInTable(dvTransact, "_DIAG4", "IDDIAGNOS4", "CODE")
        ' Fill Diag Code5
        Main.DM.Diagnos.FillFieldInTable(dvTransact, "_DIAG5", "IDDIAGNOS5", "CODE")
        ' Fill Diag Code6
        Main.DM.Diagnos.FillFieldInTable(dvTransact, "_DIAG6", "IDDIAGNOS6", "CODE")

        ' The empty-date marker is shown as the blank mask "  /  /    "; any other date is written
        ' as MM/dd/yyyy.
        Dim drTrans As DataRow
        Dim arubrev As arUbRevs
        Dim arubcode As arUbCodes

        ' The full revenue and code lists are fetched once and searched for each row, then cleared
        ' after the loop.
        arubrev = Main.DM.UBRevs.GetUBRevs

        arubcode = Main.DM.UBCodes.GetUBCodes

        For Each drTrans In dvTransact.Table.Rows
            drTrans("IDPROCCODE") = 0
            drTrans("_UBREV") = arubrev.FindById(drTrans("IDUBREV"), True).Code
            drTrans("_UBCODE") = arubcode.FindById(drTrans("IDUBCODE"), True).Code
            If CType(drTrans("SERVFROM"), Date) = #12/30/1899# Then ' Null Value
                drTrans("_DATEFROM") = "  /  /    "
            Else
                drTrans("_DATEFROM") = CType(drTrans("SERVFROM"), Date).ToString("MM/dd/yyyy")
            End If
            If CType(drTrans("SERVTO"), Date) = #12/30/1899# Then ' Null Value
                drTrans("_DATETO") = "  /  /    "
            Else
                drTrans("_DATETO") = CType(drTrans("SERVTO"), Date).ToString("MM/dd/yyyy")
            End If
            ' The charge is formatted with grouping and two decimals, so 1234.5 becomes "1,234.50"
            ' and 0 becomes "0.00".
            drTrans("_CHARGE") = CType(drTrans("UNITSCHARG"), Decimal).ToString("##,###0.00")
            If IsRoundMinutes2Up Then
                drTrans("_UNITS") = CType(drTrans("UNITSDAYS"), Decimal).ToString("##,##0.00")
            Else
                drTrans("_UNITS") = CType(drTrans("UNITSDAYS"), Decimal).ToString("##,##0.00")
            End If
        Next
        arubrev.Clear()
        arubrev = Nothing

        arubcode.Clear()
        arubcode = Nothing
    End Sub
#End Region

#Region "Additional procedure not add to data class"
    'Calculate paid value
    Private Function CalculatePaid(ByVal nClaimsID As Integer) As Decimal
        ' Sums AMOUNT over the claim's PAYNADJ rows whose PNBTYPE is 1, 3, 5 or 6. For example,
        ' amounts 50 and 25.50 give 75.50.
        Dim v As DataView
        v = Main.DM.GetData("select sum(AMOUNT) as SUMAMOUNT from PAYNADJ where IDCLAIMS=" & nClaimsID.ToString & " and PNBTYPE in (1,3,5,6)")
        If (v.Table.Rows.Count = 0) Then
            Return 0
        End If
        ' SUM over no matching rows still returns one row holding NULL, so DBNull is mapped to 0
        ' rather than passed to CDec.
        If TypeOf v.Table.Rows(0).Item("SUMAMOUNT") Is DBNull Then
            Return 0
        Else
            Return CDec(v.Table.Rows(0).Item("SUMAMOUNT"))
        End If

    End Function
#End Region

#Region "Main data to add into Data class"
    ' Calculate unit and dollar
    Private Sub CalculateUnitsOrDays1()
        Dim urow As arUbCodes.drUBCode
        If CmUBRev1.Value > 0 Then
            urow = Main.DM.UBCodes.GetUBCode(CmHPPS1.Value)
            TxUnits1.Value = urow.Units
            TxDollars1.Value = urow.Fee
        End If

    End Sub
    Private Sub CalculateUnitsOrDays2()
        Dim urow As arUbCodes.drUBCode
        If CmUBRev2.Value > 0 Then
            urow = Main.DM.UBCodes.GetUBCode(CmHPPS2.Value)
            TxUnits2.Value = urow.Units
            TxDollars2.Value = urow.Fee
        End If

    End Sub
    Private Sub CalculateUnitsOrDays3()
        Dim urow As arUbCodes.drUBCode
        If CmUBRev3.Value > 0 Then
            urow = Main.DM.UBCodes.GetUBCode(CmHPPS3.Value)
            TxUnits3.Value = urow.Units
            TxDollars3.Value = urow.Fee
        End If

    End Sub

#End Region

End Class
