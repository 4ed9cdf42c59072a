Imports System.IO
Imports System.Reflection

''' <summary>
''' What the electronic billing tests need, on the start tests' data folder (StartFixture): a
''' clearinghouse, an insurance billed electronically through it, a provider with tax ID and NPI,
''' a place of service, an insured patient with two CMS-1500 claims and a patient with no
''' insurance with one claim.
''' </summary>
Friend Module EBFixture
    Private IsReady As Boolean = False
    Friend IdMedicare, IdInsurE, IdProvE, IdPatE, IdPatNoIns, IdClaim1, IdClaim2, IdClaimNoIns As Integer
    Private IdServPl, IdProc1, IdProc2, IdDiag1 As Integer
    Friend Const PANE As String = "7101"

    Friend Sub Init()
        StartFixture.Init()
        If IsReady Then Return
        SC.Login("demo", "demo")
        Dim rwState As DataRow = DM.GetDataRow("select ID from STATES")
        Dim IdState As Integer
        If rwState Is Nothing Then IdState = AddRow("STATES", "CODE", "IL", "NAME", "Illinois") Else IdState = CInt(rwState("ID"))
        IdMedicare = AddRow("MEDICARE", "CODE", "CLH", "RECEIVER", "Test Clearinghouse", "RECEIVERID", "RCV01", _
                            "SUBMITTER", "SUB01", "TYPE", C_ID_MEDTYPEPRODUCTION)
        IdInsurE = AddRow("INSUR", "CODE", "EBINS", "NAME", "EB Insurance", "BILLTYPE", "Electronic", "IDMEDICARE", IdMedicare, _
                          "IDENTIF", "PAYER01", "PB33", DM.InsTypePB33.IdCommercial, "ADDRESS", "9 Payer Road", "CITY", "Chicago", _
                          "IDSTATE", IdState, "ZIP", "60601", "ASSIGNMENT", "Y")
        IdProvE = AddRow("PHYS", "CODE", "EBPROV", "LASTNAME", "Stone", "FIRSTNAME", "Eve", "PROVIDER", True, "TAXID", "361234567", _
                         "PROVNPI", "1234567893", "ADDRESS1", "5 Clinic Way", "CITY", "Springfield", "IDSTATE", IdState, "ZIP", "62701")
        IdServPl = AddRow("SERVPL", "CODE", "11", "NAME", "Office")
        IdProc1 = AddRow("PROCCODE", "CODE", "99213", "NAME", "Office visit", "DOLLARS", 100D)
        IdProc2 = AddRow("PROCCODE", "CODE", "85025", "NAME", "Blood count", "DOLLARS", 25D)
        IdDiag1 = AddRow("DIAGNOS", "CODE", "J06.9", "SCUT", "J069", "NAME", "Upper respiratory infection")
        IdPatE = AddPatient(PANE, "Billing", "Bella", False, IdState)
        AddRow("INSURDETAILS", "IDPATIENT", IdPatE, "INSTYPE", "Primary", "ISACTIVE", True, "ASSAME", True, "IDINSUR", IdInsurE, "IDNO", "EB555")
        IdPatNoIns = AddPatient("7102", "Nocover", "Nick", True, IdState)
        AddRow("INSURDETAILS", "IDPATIENT", IdPatNoIns, "INSTYPE", "Primary", "ISACTIVE", True, "ASSAME", True, "IDINSUR", IdInsurE, "IDNO", "EB556")
        IdClaim1 = AddClaim(IdPatE, New Date(2024, 3, 4), New Decimal() {100D, 25D})
        IdClaim2 = AddClaim(IdPatE, New Date(2024, 3, 6), New Decimal() {100D})
        IdClaimNoIns = AddClaim(IdPatNoIns, New Date(2024, 3, 5), New Decimal() {100D})
        IsReady = True
    End Sub

    ''' <summary>
    ''' A new row of the table with empty fields (as the program makes them) and the values given
    ''' as name, value pairs; returns its new ID.
    ''' </summary>
    Private Function AddRow(ByVal sTable As String, ByVal ParamArray aValues() As Object) As Integer
        Dim ds As New bsDbfDataset(sTable)
        Dim rw As DataRow = ds.GetRowAddById(0)
        For i As Integer = 0 To aValues.Length - 1 Step 2
            rw(CStr(aValues(i))) = aValues(i + 1)
        Next
        Return ds.SaveRowById(rw, 0)
    End Function

    ''' <summary>
    ''' A patient's two rows (PATIENT1, PATIENT2) under one new ID, inserted as the patient
    ''' dataset inserts them.
    ''' </summary>
    Friend Function AddPatient(ByVal sPAN As String, ByVal sLast As String, ByVal sFirst As String, ByVal IsNoInsur As Boolean, ByVal IdState As Integer) As Integer
        Dim rw1 As DataRow = New bsDbfDataset("PATIENT1").GetRowAddById(0)
        Dim rw2 As DataRow = New bsDbfDataset("PATIENT2").GetRowAddById(0)
        rw1("LASTNAME") = sLast : rw1("FIRSTNAME") = sFirst : rw1("PAN") = sPAN
        rw2("ADDRESS1") = "2 Oak Street" : rw2("CITY") = "Springfield" : rw2("ZIPCODE") = "62702"
        rw2("IDSTATE") = IdState : rw2("SEX") = "F" : rw2("DOB") = New Date(1950, 5, 6)
        rw2("IDPHYSPROV") = IdProvE
        rw2("NOINSUR") = IsNoInsur
        rw2("ISSIGN") = True
        Dim NewId As Integer = PK.GetNewId
        rw1("ID") = NewId
        rw2("ID") = NewId
        DS.GetInsertCommand("PATIENT1", rw1, NewId, DM.GetConnection).ExecuteNonQuery()
        DS.GetInsertCommand("PATIENT2", rw2, NewId, DM.GetConnection).ExecuteNonQuery()
        Return NewId
    End Function

    ''' <summary>
    ''' A CMS-1500 claim to the electronic insurance with one line of 99213 (the first charge) and
    ''' 85025 lines for the others, all on dDos, or each nDayStep days after the one before.
    ''' </summary>
    Friend Function AddClaim(ByVal IdPatient As Integer, ByVal dDos As Date, ByVal aCharges() As Decimal, Optional ByVal nDayStep As Integer = 0) As Integer
        Dim dTotal As Decimal = 0
        For Each d As Decimal In aCharges
            dTotal += d
        Next
        Dim IdClaim As Integer = AddRow("CLAIMS", "IDPATIENT", IdPatient, "IDRENDPROV", IdProvE, "IDINSUR", IdInsurE, "DOS", dDos, _
                                        "TOTALCHARG", dTotal, "ANESFROM", "  :  ", "ANESTO", "  :  ")
        For i As Integer = 0 To aCharges.Length - 1
            AddRow("TRANSACT", "IDCLAIMS", IdClaim, "IDPATIENT", IdPatient, "IDPROCCODE", If(i = 0, IdProc1, IdProc2), "IDDIAGNOS", IdDiag1, _
                   "IDSERVPL", IdServPl, "SERVFROM", dDos.AddDays(i * nDayStep), "SERVTO", dDos.AddDays(i * nDayStep), "UNITSCHARG", aCharges(i), "UNITSDAYS", 1D)
        Next
        DM.UpdateClaimBalances(IdClaim, IdPatient)
        Return IdClaim
    End Function

    Friend Function Medicare() As arMedicares.drMedicare
        Return DM.GetMedicares(IdMedicare).ItemLast
    End Function

    ''' <summary>
    ''' The file's segments, without the "~" terminators.
    ''' </summary>
    Friend Function Segments(ByVal sFile As String) As List(Of String())
        Dim aSeg As New List(Of String())
        For Each s As String In File.ReadAllText(sFile).Split("~"c)
            If s.Trim <> "" Then aSeg.Add(s.Trim.Split("*"c))
        Next
        Return aSeg
    End Function

    ''' <summary>
    ''' Checks the envelope: ISA, GS, ST first; SE counts ST to SE; GE and IEA close with one
    ''' group and one set, IEA with the ISA's control number. Returns the CLM segments.
    ''' </summary>
    Friend Function CheckEnvelope(ByVal aSeg As List(Of String())) As List(Of String())
        Assert.Equal("ISA", aSeg(0)(0))
        Assert.Equal("GS", aSeg(1)(0))
        Assert.Equal("HC", aSeg(1)(1))
        Assert.Equal("ST", aSeg(2)(0))
        Assert.Equal("837", aSeg(2)(1))
        Dim nSE As Integer = aSeg.FindIndex(Function(a) a(0) = "SE")
        Assert.Equal(aSeg.Count - 3, nSE)
        Assert.Equal(nSE - 2 + 1, CInt(aSeg(nSE)(1)))
        Assert.Equal(aSeg(2)(2), aSeg(nSE)(2))
        Assert.Equal("GE", aSeg(nSE + 1)(0))
        Assert.Equal("1", aSeg(nSE + 1)(1))
        Assert.Equal("IEA", aSeg(nSE + 2)(0))
        Assert.Equal("1", aSeg(nSE + 2)(1))
        Assert.Equal(aSeg(0)(13), aSeg(nSE + 2)(2))
        Return aSeg.FindAll(Function(a) a(0) = "CLM")
    End Function

    Friend Function CallPrivate(ByVal o As Object, ByVal sMethod As String, ByVal ParamArray aArgs() As Object) As Object
        Return o.GetType.GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, _
            Array.ConvertAll(aArgs, Function(a) a.GetType), Nothing).Invoke(o, aArgs)
    End Function

    Friend Function GetPrivate(ByVal o As Object, ByVal sField As String) As Object
        Return o.GetType.GetField(sField, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>
    ''' The grid columns Run gives each carrier's list.
    ''' </summary>
    Friend Sub SetGridStyles(ByVal Claims As arClaimsMedicares)
        For n As Integer = 0 To Claims.Count - 1
            Dim GI As New bsDataGrid.bsBrowseInfo()
            GI.AddBoolColumn("_SELECT", "", 20)
            GI.AddTextColumn("PAN", "PAN", 65)
            GI.AddTextColumn("LASTNAME", "Last Name", 95, 1000)
            GI.AddTextColumn("FIRSTNAME", "First Name", 80, 1000)
            GI.AddDateColumn("SERVFROM", "DoS", 65)
            GI.AddTextColumn("_RENDPROV", "Rendering Provider", 110)
            GI.AddTextColumn("_INSURANCE", "Primary", 80)
            GI.AddTextColumn("_SECONDARY", "Secondary", 80)
            GI.AddTextColumn("IDPATIENT", "IDPAT", 0)
            Claims(n).GridStyle = GI
        Next
    End Sub

    Friend Function ClaimIdsOf(ByVal dv As DataView) As List(Of Integer)
        Dim Ids As New List(Of Integer)
        For Each rw As DataRow In dv.Table.Rows
            If rw.RowState <> DataRowState.Deleted Then Ids.Add(CInt(rw("ID")))
        Next
        Return Ids
    End Function

    ''' <summary>
    ''' The claims that eb's last selection listed for the test carrier (Nothing when it listed none).
    ''' </summary>
    Friend Function MedicareClaimsOf(ByVal eb As EB_Medicare) As DataView
        Dim Claims As arClaimsMedicares = CType(GetPrivate(eb, "ClaimsMedicares"), arClaimsMedicares)
        For i As Integer = 0 To Claims.Count - 1
            If Claims(i).Id = IdMedicare Then Return Claims(i).dvClaims
        Next
        Return Nothing
    End Function
End Module

''' <summary>
''' Electronic billing (Electronic Billing [7]): select claims, write the claim
''' file for a clearinghouse or Medicare, reprocess, import electronic payments.
''' </summary>
<Collection("ZENTEVEL program")> _
Public Class ElectronicBillingTests

    ' Select claims: the clearinghouse's tab lists the insured patient's two claims and leaves
    ' out the claim of the patient with no insurance; Check All and Electronic pick them.
    <Fact>
    Public Sub SelectClaimsForTheClearinghouse()
        EBFixture.Init()
        Dim eb As New EB_Clearinghouse
        Assert.True(CBool(CallPrivate(eb, "GetClaimsData1", PRIMARY)))
        Dim Claims As arClaimsMedicares = CType(GetPrivate(eb, "ClaimsMedicares"), arClaimsMedicares)
        Dim nTab As Integer = -1
        For i As Integer = 0 To Claims.Count - 1
            If Claims(i).Id = IdMedicare Then nTab = i
        Next
        Assert.True(nTab >= 0)
        Dim Ids As List(Of Integer) = ClaimIdsOf(Claims(nTab).dvClaims)
        Assert.Contains(IdClaim1, Ids)
        Assert.Contains(IdClaim2, Ids)
        Assert.DoesNotContain(IdClaimNoIns, Ids)

        SetGridStyles(Claims)
        Dim fr As New FrEBSelectClaims("Electronic Billing: Claims Data", Claims, nTab, PRIMARY)
        fr.Show()
        fr.BtCheckAll.PerformClick()
        fr.BtElectronic.PerformClick()
        Assert.True(fr.IsElectronicClicked)
        Assert.Equal(DialogResult.OK, fr.DialogResult)
        Assert.Equal(IdMedicare, Claims.ItemSelected.Id)
        Assert.Equal(Ids.Count, DM.GetSelectedCount(Claims.ItemSelected.dvClaims))
        fr.Dispose()
    End Sub

    ' Write the claim file for the clearinghouse: its ISA/GS/ST envelope, one CLM per claim
    ' with the claim's total and its service lines, SE/GE/IEA counts that match.
    <Fact>
    Public Sub WriteClearinghouseClaimFile()
        EBFixture.Init()
        Dim sFile As String = Path.Combine(StartFixture.DataDir, "EB837.TXT")
        Dim oFile As New EB_Clearinghouse.ElectronicFileData
        oFile.Load(New Integer() {IdClaim1, IdClaim2}, EB_Clearinghouse.TransactionType.Original, PRIMARY, EBFixture.Medicare)
        Dim EW As New EB_Clearinghouse.ExportDataWriter(sFile)
        Assert.True(EW.Opened)
        oFile.Write(EW)
        EW.Close()

        Dim aSeg As List(Of String()) = Segments(sFile)
        Assert.Equal("SUB01", aSeg(0)(6).Trim)
        Assert.Equal("RCV01", aSeg(0)(8).Trim)
        Dim aCLM As List(Of String()) = CheckEnvelope(aSeg)
        Assert.Equal(2, aCLM.Count)
        Assert.Equal("125", aCLM(0)(2))
        Assert.Equal("100", aCLM(1)(2))
        Assert.Equal(3, aSeg.FindAll(Function(a) a(0) = "SV1").Count)
        Assert.Contains(aSeg, Function(a) a(0) = "SV1" AndAlso a(1) = "HC:99213" AndAlso a(2) = "100")
        Assert.Contains(aSeg, Function(a) a(0) = "SV1" AndAlso a(1) = "HC:85025" AndAlso a(2) = "25")
        Assert.Contains(aSeg, Function(a) a(0) = "NM1" AndAlso a(1) = "IL" AndAlso a(3).ToUpper = "BILLING")
    End Sub

    ' Write the Medicare file (EB_Medicare): the same checks on its 837.
    <Fact>
    Public Sub WriteMedicareClaimFile()
        EBFixture.Init()
        Dim sFile As String = Path.Combine(StartFixture.DataDir, "MED837.TXT")
        Dim oFile As New EB_Medicare.ElectronicFileData
        oFile.Load(New Integer() {IdClaim1, IdClaim2}, EB_Medicare.TransactionType.Original, PRIMARY, EBFixture.Medicare)
        Using fs As New FileStream(sFile, FileMode.Create)
            Dim oOut As IO.StreamWriter = New ElectronicStreamWriter(fs)
            oFile.Write(oOut)
            oOut.Flush()
        End Using

        Dim aSeg As List(Of String()) = Segments(sFile)
        Dim aCLM As List(Of String()) = CheckEnvelope(aSeg)
        Assert.Equal(2, aCLM.Count)
        Assert.Equal(PANE, aCLM(0)(1))
        Assert.Equal("125", aCLM(0)(2))
        Assert.Equal("100", aCLM(1)(2))
        Assert.Equal("11::1", aCLM(0)(5))
        Assert.Equal(3, aSeg.FindAll(Function(a) a(0) = "SV1").Count)
        Assert.Equal(3, aSeg.FindAll(Function(a) a(0) = "LX").Count)
        Assert.Contains(aSeg, Function(a) a(0) = "BHT" AndAlso a(2) = "00")
        Assert.Contains(aSeg, Function(a) a(0) = "NM1" AndAlso a(1) = "85" AndAlso a(3) = "Stone" AndAlso (a(9) = "1234567893" OrElse a(9) = "361234567"))
        Assert.Contains(aSeg, Function(a) a(0) = "NM1" AndAlso a(1) = "PR" AndAlso a(9) = "PAYER01")
    End Sub

    ' A claim with seven diagnoses sends six in HI; a line's pointers name only those six, so a
    ' line with the seventh and the second points to 2 alone.
    <Fact>
    Public Sub WriteClearinghousePointersOfSentDiagnoses()
        EBFixture.Init()
        Dim IdDiag(6) As Integer
        For i As Integer = 0 To 6
            IdDiag(i) = ClaimsFixture.AddRow("DIAGNOS", "CODE", "R5" & i.ToString, "NAME", "Test diagnosis " & i.ToString)
        Next
        Dim IdClaim As Integer = AddClaim(IdPatE, New Date(2024, 5, 3), New Decimal() {100D, 25D})
        DM.Execute("update TRANSACT set IDDIAGNOS=" & IdDiag(0) & ",IDDIAGNOS2=" & IdDiag(1) & ",IDDIAGNOS3=" & IdDiag(2) & _
                   ",IDDIAGNOS4=" & IdDiag(3) & ",IDDIAGNOS5=" & IdDiag(4) & ",IDDIAGNOS6=" & IdDiag(5) & _
                   " where IDCLAIMS=" & IdClaim & " and UNITSCHARG=100")
        DM.Execute("update TRANSACT set IDDIAGNOS=" & IdDiag(6) & ",IDDIAGNOS2=" & IdDiag(1) & " where IDCLAIMS=" & IdClaim & " and UNITSCHARG=25")
        Dim sFile As String = Path.Combine(StartFixture.DataDir, "EB837P.TXT")
        Dim oFile As New EB_Clearinghouse.ElectronicFileData
        oFile.Load(New Integer() {IdClaim}, EB_Clearinghouse.TransactionType.Original, PRIMARY, EBFixture.Medicare)
        Dim EW As New EB_Clearinghouse.ExportDataWriter(sFile)
        oFile.Write(EW)
        EW.Close()

        Dim aSeg As List(Of String()) = Segments(sFile)
        Assert.Equal("2", aSeg.Find(Function(a) a(0) = "SV1" AndAlso a(1) = "HC:85025")(7))
    End Sub

    ' The Medicare file names the claim's supervising provider in its supervising provider NM1
    ' (DQ), not the rendering provider.
    <Fact>
    Public Sub WriteMedicareSupervisingProvider()
        EBFixture.Init()
        Dim IdSup As Integer = ClaimsFixture.AddRow("PHYS", "CODE", "EBSUP", "LASTNAME", "Hart", "FIRSTNAME", "Sam", "PROVIDER", True, "TAXID", "369876543")
        Dim IdClaim As Integer = AddClaim(IdPatE, New Date(2024, 5, 2), New Decimal() {100D})
        DM.Execute("update CLAIMS set IDSVPROV=" & IdSup.ToString & " where ID=" & IdClaim.ToString)
        Dim sFile As String = Path.Combine(StartFixture.DataDir, "MED837S.TXT")
        Dim oFile As New EB_Medicare.ElectronicFileData
        oFile.Load(New Integer() {IdClaim}, EB_Medicare.TransactionType.Original, PRIMARY, EBFixture.Medicare)
        Using fs As New FileStream(sFile, FileMode.Create)
            Dim oOut As IO.StreamWriter = New ElectronicStreamWriter(fs)
            oFile.Write(oOut)
            oOut.Flush()
        End Using

        Dim aDQ As List(Of String()) = Segments(sFile).FindAll(Function(a) a(0) = "NM1" AndAlso a(1) = "DQ")
        Assert.NotEmpty(aDQ)
        Assert.All(aDQ, Sub(a) Assert.Equal("Hart", a(3)))
    End Sub

    ' Reprocess: once sent (EPROCESSED) the claims are listed for reprocessing; one of them is
    ' picked and written again as a resubmission (BHT purpose 18) with its one CLM.
    <Fact>
    Public Sub ReprocessOneClaim()
        EBFixture.Init()
        DM.UpdateClaimsEProcessedFlag(New Integer() {IdClaim1, IdClaim2}, True)
        Dim eb As New EB_Clearinghouse
        Assert.True(CBool(CallPrivate(eb, "GetClaimsData1", PRIMARY)))
        Dim Pending As arClaimsMedicares = CType(GetPrivate(eb, "ClaimsMedicares"), arClaimsMedicares)
        For i As Integer = 0 To Pending.Count - 1
            If Pending(i).Id = IdMedicare Then Assert.DoesNotContain(IdClaim1, ClaimIdsOf(Pending(i).dvClaims))
        Next

        Assert.True(CBool(CallPrivate(eb, "GetClaimsData2", PRIMARY)))
        Dim Claims As arClaimsMedicares = CType(GetPrivate(eb, "ClaimsMedicares"), arClaimsMedicares)
        Dim nTab As Integer = -1
        For i As Integer = 0 To Claims.Count - 1
            If Claims(i).Id = IdMedicare Then nTab = i
        Next
        Assert.True(nTab >= 0)
        Assert.Contains(IdClaim1, ClaimIdsOf(Claims(nTab).dvClaims))
        For Each rw As DataRow In Claims(nTab).dvClaims.Table.Rows
            rw("_SELECT") = (CInt(rw("ID")) = IdClaim2)
        Next

        SetGridStyles(Claims)
        Dim fr As New FrEBReProcess("Electronic Billing: Select Claims for Reprocess", Claims, False, PRIMARY)
        fr.Show()
        Assert.True(fr.BtClaimsClosed.Visible)
        fr.BtElectronic.PerformClick()
        Assert.True(fr.IsElectronicClicked)
        fr.Dispose()
        CallPrivate(eb, "DeleteNotSelectedClaims")
        Dim Ids As List(Of Integer) = ClaimIdsOf(Claims.ItemSelected.dvClaims)
        Assert.Equal(New List(Of Integer)({IdClaim2}), Ids)

        Dim sFile As String = Path.Combine(StartFixture.DataDir, "EB837R.TXT")
        Dim oFile As New EB_Clearinghouse.ElectronicFileData
        oFile.Load(Ids.ToArray, EB_Clearinghouse.TransactionType.Resubmitted, PRIMARY, EBFixture.Medicare)
        Dim EW As New EB_Clearinghouse.ExportDataWriter(sFile)
        oFile.Write(EW)
        EW.Close()
        Dim aSeg As List(Of String()) = Segments(sFile)
        Dim aCLM As List(Of String()) = CheckEnvelope(aSeg)
        Assert.Single(aCLM)
        Assert.Equal("100", aCLM(0)(2))
        Assert.Contains(aSeg, Function(a) a(0) = "BHT" AndAlso a(2) = "18")
    End Sub

    ' Reprocess for the tertiary insurance (EB_Medicare): a sent claim of a patient whose
    ' tertiary policy is billed electronically is listed among the open claims, and a paid one
    ' among the closed claims.
    <Fact>
    Public Sub SelectTertiaryClaimsForMedicareReprocess()
        EBFixture.Init()
        Dim IdPat As Integer = AddPatient("7103", "Third", "Tess", False, 0)
        ClaimsFixture.AddRow("INSURDETAILS", "IDPATIENT", IdPat, "INSTYPE", "Tertiary", "ISACTIVE", True, "ASSAME", True, "IDINSUR", IdInsurE, "IDNO", "EB557")
        Dim IdOpen As Integer = AddClaim(IdPat, New Date(2024, 6, 3), New Decimal() {100D})
        Dim IdClosed As Integer = AddClaim(IdPat, New Date(2024, 6, 4), New Decimal() {100D})
        DM.UpdateClaimsEProcessedFlag(New Integer() {IdOpen, IdClosed}, True)
        DM.Execute("update CLAIMS set BALANCE=0 where ID=" & IdClosed.ToString)
        Dim eb As New EB_Medicare
        For Each sMethod As String In New String() {"GetClaimsData2", "GetClosedClaimsData"}
            Assert.True(CBool(CallPrivate(eb, sMethod, TERTIARY, #1/2/0001#, #12/31/9999#)))
            Assert.Equal(New List(Of Integer)({If(sMethod = "GetClaimsData2", IdOpen, IdClosed)}), ClaimIdsOf(MedicareClaimsOf(eb)))
        Next
    End Sub

    ' A patient whose only active policy is the secondary one (no active primary) is listed for
    ' Medicare secondary billing, with its secondary code.
    <Fact>
    Public Sub SelectSecondaryClaimWithoutActivePrimary()
        EBFixture.Init()
        Dim IdPat As Integer = AddPatient("7104", "Second", "Sam", False, 0)
        ClaimsFixture.AddRow("INSURDETAILS", "IDPATIENT", IdPat, "INSTYPE", "Secondary", "ISACTIVE", True, "ASSAME", True, "IDINSUR", IdInsurE, "IDNO", "EB558")
        Dim IdClaim As Integer = AddClaim(IdPat, New Date(2024, 6, 10), New Decimal() {100D})
        DM.UpdateClaimsEProcessedFlag(New Integer() {IdClaim}, True)
        Dim eb As New EB_Medicare
        Assert.True(CBool(CallPrivate(eb, "GetClaimsData2", SECONDARY, #1/2/0001#, #12/31/9999#)))
        Dim dv As DataView = MedicareClaimsOf(eb)
        Assert.Equal(New List(Of Integer)({IdClaim}), ClaimIdsOf(dv))
        Assert.Equal("EBINS", CStr(dv(0)("_SECONDARY")))
    End Sub

    ' Medicare billing of tertiary claims records each bill as sent to the tertiary payer.
    <Fact>
    Public Sub TertiaryBillRecordedForTertiaryPayer()
        EBFixture.Init()
        Dim IdClaim As Integer = AddClaim(IdPatE, New Date(2024, 8, 12), New Decimal() {100D})
        Dim eb As New EB_Medicare
        eb.GetType.GetField("typeIndex", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(eb, TERTIARY)
        eb.GetType.GetField("IDs", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(eb, New Integer() {IdClaim})
        CallPrivate(eb, "MarkClaimsAsProcessed")
        Assert.Equal(CN_TERTIARY_6, DM.GetDataFieldInt("select PNBTYPE2 from PAYNADJ where IDCLAIMS=" & IdClaim.ToString & " and PNBTYPE=" & CN_BILLED_2.ToString))
    End Sub

    ' An 835 whose second claim is denied (paid 0) after the first has used up the payment: the
    ' file is posted against one check.
    <Fact>
    Public Sub ImportElectronicPaymentWithADeniedClaim()
        EBFixture.Init()
        AddClaim(IdPatE, New Date(2024, 8, 5), New Decimal() {100D})
        AddClaim(IdPatE, New Date(2024, 8, 6), New Decimal() {100D})
        Dim sFile As String = Path.Combine(StartFixture.DataDir, "ERA835D.TXT")
        File.WriteAllText(sFile, _
            "ISA*00*          *00*          *ZZ*RCV01          *ZZ*SUB01          *240810*1200*U*00401*000000003*0*P*:~" & _
            "GS*HP*RCV01*SUB01*20240810*1200*3*X*004010X091A1~ST*835*0003~" & _
            "BPR*I*90*C*CHK************20240810~TRN*1*55503*1999999999~REF*2U*PAYER01~" & _
            "N1*PR*EB Insurance~N1*PE*Stone Eve*FI*361234567~LX*1~" & _
            "CLP*" & PANE & "*1*100*90*0*MC*CLAIM4~SVC*HC:99213*100*90~DTM*472*20240805~CAS*CO*45*10~" & _
            "CLP*" & PANE & "*4*100*0*0*MC*CLAIM5~SVC*HC:99213*100*0~DTM*472*20240806~CAS*CO*50*100~" & _
            "SE*15*0003~GE*1*3~IEA*1*000000003~")
        Assert.True(EP.SavePayAndAdj(EP.GetClaimsData(sFile, Nothing), EP.GetGeneralData(sFile)))
        Assert.Equal(1, DM.GetDataCount("select count(*) from CHECKS where NAME='55503'"))
    End Sub

    ' Import an electronic payment (835) made from the program's own claim: the payment is
    ' posted to the claim and its balance goes down by it.
    <Fact>
    Public Sub ImportElectronicPayment()
        EBFixture.Init()
        Dim sFile As String = Path.Combine(StartFixture.DataDir, "ERA835.TXT")
        File.WriteAllText(sFile, _
            "ISA*00*          *00*          *ZZ*RCV01          *ZZ*SUB01          *240310*1200*U*00401*000000001*0*P*:~" & _
            "GS*HP*RCV01*SUB01*20240310*1200*1*X*004010X091A1~ST*835*0001~" & _
            "BPR*I*80*C*CHK************20240310~TRN*1*55501*1999999999~REF*2U*PAYER01~" & _
            "N1*PR*EB Insurance~N1*PE*Stone Eve*FI*361234567~LX*1~" & _
            "CLP*" & PANE & "*1*100*80*20*MC*CLAIM1~NM1*QC*1*BILLING*BELLA****MI*EB555~" & _
            "SVC*HC:99213*100*80**1~DTM*472*20240306~CAS*PR*2*20~" & _
            "SE*14*0001~GE*1*1~IEA*1*000000001~")

        Dim Params As Hashtable = EP.GetGeneralData(sFile)
        Assert.NotNull(Params)
        Assert.Equal(55501, CInt(Params(EP.CHECK_NUM)))
        Assert.Equal(IdInsurE, CInt(CType(Params(EP.ROW_INSUR), DataRow)("ID")))
        Assert.Equal(IdProvE, CInt(CType(Params(EP.ROW_PROV), DataRow)("ID")))
        Dim nShown As Integer = MessageBoxes.Shown.Count
        Dim Claims As epClaim = EP.GetClaimsData(sFile, Nothing)
        Assert.Equal("", If(MessageBoxes.Shown.Count > nShown, MessageBoxes.LastShown(), ""))
        Assert.NotNull(Claims)
        Assert.Equal(1, Claims.Count)
        Assert.Equal(IdClaim2, Claims(0).IdClaim)
        Assert.Equal(80D, Claims(0).AmtPaid)

        Dim dBefore As Decimal = DM.GetClaimBalance(IdClaim2)
        Assert.True(EP.SavePayAndAdj(Claims, Params))
        Assert.Contains("successfully", MessageBoxes.LastShown())
        Dim dvPay As DataView = DM.GetData("select AMOUNT, ISEPAID, CHECKNO from PAYNADJ where IDCLAIMS=" & IdClaim2.ToString & " and PNBTYPE=" & CN_PAYMENT_1.ToString)
        Assert.Equal(1, dvPay.Count)
        Assert.Equal(80D, CDec(dvPay(0)("AMOUNT")))
        Assert.True(CBool(dvPay(0)("ISEPAID")))
        Assert.Equal(dBefore - 80D, DM.GetClaimBalance(IdClaim2))
    End Sub


    ' Import an 835 whose service lines have their own dates, leave out the optional units paid
    ' and carry two adjustment reasons in one CAS: each line is posted to its transaction and
    ' the adjustment row holds both amounts of a line. Its trace number (an EFT number with
    ' leading zeros) is the payment's check number as sent.
    <Fact>
    Public Sub ImportElectronicPaymentWithAdjustments()
        EBFixture.Init()
        Dim IdClaim As Integer = AddClaim(IdPatE, New Date(2024, 4, 1), New Decimal() {100D, 25D}, 1)
        Dim sFile As String = Path.Combine(StartFixture.DataDir, "ERA835A.TXT")
        File.WriteAllText(sFile, _
            "ISA*00*          *00*          *ZZ*RCV01          *ZZ*SUB01          *240410*1200*U*00401*000000002*0*P*:~" & _
            "GS*HP*RCV01*SUB01*20240410*1200*2*X*004010X091A1~ST*835*0002~" & _
            "BPR*I*105*C*CHK************20240410~TRN*1*EFT0055502*1999999999~REF*2U*PAYER01~" & _
            "N1*PR*EB Insurance~N1*PE*Stone Eve*FI*361234567~LX*1~" & _
            "CLP*" & PANE & "*1*125*105*0*MC*CLAIM3~NM1*QC*1*BILLING*BELLA****MI*EB555~" & _
            "SVC*HC:99213*100*90~DTM*472*20240401~CAS*CO*45*6*1*253*4~" & _
            "SVC*HC:85025*25*15~DTM*472*20240402~CAS*CO*45*10~" & _
            "SE*16*0002~GE*1*2~IEA*1*000000002~")

        Dim Params As Hashtable = EP.GetGeneralData(sFile)
        Dim Claims As epClaim = EP.GetClaimsData(sFile, Nothing)
        Assert.NotNull(Claims)
        Assert.Equal(IdClaim, Claims(0).IdClaim)
        Assert.True(EP.SavePayAndAdj(Claims, Params))
        Dim dvAdj As DataView = DM.GetData("select AMOUNT, SUMDET1, SUMDET2 from PAYNADJ where IDCLAIMS=" & IdClaim.ToString & " and PNBTYPE=" & CN_ADJUSTMENTS_3.ToString)
        Assert.Equal(1, dvAdj.Count)
        Assert.Equal(20D, CDec(dvAdj(0)("AMOUNT")))
        Assert.Equal(10D, CDec(dvAdj(0)("SUMDET1")))
        Assert.Equal(10D, CDec(dvAdj(0)("SUMDET2")))
        Assert.Equal("EFT0055502", CStr(DM.GetData("select CHECKNO from PAYNADJ where IDCLAIMS=" & IdClaim.ToString & " and PNBTYPE=" & CN_PAYMENT_1.ToString)(0)("CHECKNO")).Trim)
    End Sub

End Class
