Imports ZENTEVEL.Main

''' <summary>
''' Builds the RptUB04Data for one printed page of the institutional claim form. The parent form
''' decides which billing mode, and therefore which insurance rows, are used.
''' </summary>
Public Class GetDataUB04
    ''' <summary>
    ''' Set once by the constructor and never replaced. GetRepUB04 reads only the IsBillPrimary,
    ''' IsBillSecondary and IsBillTertiary flags from it. They choose the SQL branch, fill
    ''' Personal.IsBillSecondary, pick which insurer supplies the address and which insurer id keys
    ''' the ID33 and IDERef lookups, and decide where the group number comes from. Each flag is read
    ''' at the moment it is used, so the parent's flags should not change while GetRepUB04 is
    ''' running.
    ''' </summary>
    Dim MyParent As FrRpt1500

    ''' <summary>
    ''' The parent form supplies the IsBillPrimary, IsBillSecondary and IsBillTertiary flags read by
    ''' GetRepUB04.
    ''' </summary>
    Public Sub New(oMyparent As FrRpt1500)
        ' The reference is stored without a check. If oMyparent is Nothing, construction still
        ' succeeds, but the first flag read in GetRepUB04 throws a NullReferenceException.
        MyParent = oMyparent
    End Sub


    ''' <summary>
    ''' Every query is limited to the page's claim ids. Header data comes from the earliest claim,
    ''' and service lines ServLineFrom to ServLineTo are 1-based positions in the SERVFROM-ordered
    ''' transactions.
    ''' </summary>
    Public Function GetRepUB04(ByVal lPage1500 As Page1500) As RptUB04Data
        ' i is used twice: first as the absolute position in the transaction list for service
        ' lines, then as the index into the sorted diagnosis list. idClaim starts with the page's
        ' claim id and is then replaced by the first row's ID.
        Dim i, idClaim, idPatient As Integer
        Dim cQuery As String
        Dim rwMain As DataRow, rwService As DataRow
        Dim Personal As RptUB04Data
        Dim Service As RptUB04Data.Service
        Dim dvMain, dvTransact As DataView
        Dim dv_InsType As DataView
        Dim dv_Insur As DataView
        Dim dv_PatIns As DataView
        Dim dv_States As DataView
        Dim dv_PaidOnClaim As DataView
        ' Collects the diagnosis codes from this page's service lines only. Its ArDiags list is
        ' sorted afterwards and copied into the numbered cDiag slots.
        Dim at As spArrayUnique
        ' Despite the name, this list holds TRANSACT DataRows from dvTransact, not PAYNADJ rows.
        ' It is indexed by the absolute service-line position on the page's claims.
        Dim aPayNAdjs As ArrayList
        Dim sDiag As String
        Dim dv As DataView
        Dim cFacNPI As String
        Dim sBillMPI As String
        Dim sRefUPINL As String
        Dim sProvUPIN As String
        Dim sRefNPI As String
        Dim sProvNPI As String
        Dim sRefLinc As String
        Dim nIdCode As Integer
        ' Filled per service line from DM.UBCodes. Its Code, Fee and Units are copied into each
        ' Service.
        Dim dataUBCode As arUbCodes.drUBCode
        Dim nIDUBRev As Integer
        Dim dataUBRev As arUbRevs.drUBRev

        ' The page object is the only input. Its IdsClaims list drives every claim-scoped query
        ' below, and its ServLineFrom and ServLineTo bound the service lines that are copied.
        idClaim = lPage1500.IdClaim

        ' The four queries differ only in which INSURDETAILS rows are joined as PINS and SINS. All
        ' later code reads the PI* and SI* aliases, so a column or alias change must be made in
        ' all four. Billing primary: PINS is the 'Primary' row for the claim's own insurer, with
        ' no ISACTIVE test. SINS is any active 'Secondary' row.
        If MyParent.IsBillPrimary Then
            ' PATIENT1 and PATIENT2 are inner joins, so a claim without both patient rows is
            ' absent from the view. Every other join is a left join, so an absent insurance,
            ' physician, facility or UBPROCS row yields NULL columns rather than dropping the
            ' claim. If several INSURDETAILS rows match PINS or SINS, a claim appears once per
            ' combination. Only row 0 is read, and among rows with equal DOS the database decides
            ' which one comes first. The claim id string is placed directly into the SQL text.
            cQuery = "select CLAIMS.*, " &
                        "PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.MIDDLENAME, PATIENT2.DOB, " &
                        "PATIENT2.SEX, PATIENT2.IDMARITAL, PATIENT2.IDEMPLSTAT, " &
                        "PATIENT2.ADDRESS1, PATIENT2.CITY, PATIENT2.IDSTATE as PATIDSTATE, " &
                        "PATIENT2.ZIPCODE, PATIENT2.ZIPEXT, " &
                        "PATIENT2.HOMEPHONE, PATIENT1.PAN, PATIENT2.ISSIGN, " &
                        "PINS.IDINSUR AS PIIDINSUR, " &
                        "PINS.IDPATINS AS PIIDPATINS, " &
                        "PINS.ASSAME AS PIASSAME, " &
                        "PINS.IDNO AS PIIDNO, " &
                        "PINS.LASTNAME AS PILASTNAME, " &
                        "PINS.FIRSTNAM AS PIFIRSTNAM, " &
                        "PINS.ISSIGN AS PIISSIGN, " &
                        "PINS.GROUPNO AS PIGROUPNO, " &
                        "PINS.ADDRESS AS PIADDRESS, " &
                        "PINS.CITY AS PICITY, PINS.IDSTATE AS PIIDSTATE, " &
                        "PINS.ZIPCODE AS PIZIPCODE, PINS.ZIPEXT AS PIZIPEXT, " &
                        "PINS.EMPLOYER AS PIEMPLOYER, " &
                        "PINS.SEX AS PISEX, " &
                        "PINS.DOB AS PIDOB, " &
                        "SINS.IDINSUR AS SIIDINSUR, " &
                        "SINS.IDPATINS AS SIIDPATINS, " &
                        "SINS.ASSAME AS SIASSAME, " &
                        "SINS.IDNO AS SIIDNO, " &
                        "SINS.LASTNAME AS SILASTNAME, " &
                        "SINS.FIRSTNAM AS SIFIRSTNAM, " &
                        "SINS.ISSIGN AS SIISSIGN, " &
                        "SINS.GROUPNO AS SIGROUPNO, " &
                        "SINS.ADDRESS AS SIADDRESS, " &
                        "SINS.CITY AS SICITY, SINS.IDSTATE AS SIIDSTATE, " &
                        "SINS.ZIPCODE AS SIZIPCODE, SINS.ZIPEXT AS SIZIPEXT, " &
                        "SINS.EMPLOYER AS SIEMPLOYER, " &
                        "SINS.SEX AS SISEX, " &
                        "SINS.DOB AS SIDOB, " &
                        "PATIENT2.SECASPRI, " &
                        "MARITAL.NAME as MARITAL, EMPLSTAT.NAME as EMPLSTAT, " &
                        "FACILITY.FACILITY, " &
                        "FACILITY.ADDRESS as FADDRESS, FACILITY.CITY as FCITY, " &
                        "FACILITY.IDSTATE as FIDSTATE, " &
                        "FACILITY.ZIP as FZIPCODE, FACILITY.ZIPEXT as FZIPEXT, " &
                        "FACILITY.BLUEID as FBLUEID, " &
                        "FACILITY.MEDICARE as FMEDICARE, FACILITY.MEDICAID as FMEDICAID, " &
                        "FACILITY.FACNPI," &
                        "PHYS.ID as PHYSID, " &
                        "PHYS.FIRSTNAME as PROVFNAME, " &
                        "PHYS.LASTNAME as PROVLNAME, PHYS.MIDDLENAME as PROVMNAME, " &
                        "PHYS.TITLE as PROVTITLE, " &
                        "PHYS.ADDRESS1 as PROVADDR, PHYS.CITY as PROVCITY, " &
                        "PHYS.IDSTATE as PROVSTATE, " &
                        "PHYS.ZIP as PROVZIP, PHYS.ZIPEXT as PROVZIPEXT, " &
                        "PHYS.PHONE as PROVPHONE, PHYS.PROVNPI, PHYS.BILLNPI, " &
                        "PHYS.PROVUPIN, " &
                        "PHYS.TAXID as PROVTAXID, " &
                        "PHYS.NAME33 as PROVNAME33, " &
                        "PHYS.TAXISSSN as PROVTAXSSN," &
                        "PHYS.CODE as PROVCODE, " &
                        "REFER.ID as REFERID, " &
                        "REFER.FIRSTNAME as REFFNAME, " &
                        "REFER.LASTNAME as REFLNAME, " &
                        "REFER.MIDDLENAME as REFMNAME, " &
                        "REFER.PROVNPI as REFPROVNPI, " &
                        "REFER.LICENSE as RLICENSE, " &
                        "REFER.REFLICENSE as REFLICENSE, " &
                        "REFER.PROVUPIN as REFPROVUPIN, " &
                        "REFER.TITLE as REFTITLE, " &
                        "UBPROCS.IDPRINPROC, UBPROCS.PRINDATE, " &
                        "UBPROCS.IDADMITDX, " &
                        "UBPROCS.IDPATRSN1, UBPROCS.IDPATRSN2, UBPROCS.IDPATRSN3, " &
                        "UBPROCS.IDOTHPROC1, UBPROCS.PROC1DATE, " &
                        "UBPROCS.IDOTHPROC2,UBPROCS.PROC2DATE, " &
                        "UBPROCS.IDOTHPROC3, UBPROCS.PROC3DATE, " &
                        "UBPROCS.IDOTHPROC4, UBPROCS.PROC4DATE, " &
                        "UBPROCS.IDOTHPROC5, UBPROCS.PROC5DATE " &
                        "from CLAIMS " &
                        "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " &
                        "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " &
                        "LEFT JOIN UBPROCS ON CLAIMS.ID=UBPROCS.IDCLAIMS " &
                        "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' " &
                        "and PINS.IDINSUR=CLAIMS.IDINSUR " &
                        "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' " &
                        "and SINS.ISACTIVE " &
                        "left join PHYS on PATIENT2.IDPHYSPROV=PHYS.ID " &
                        "left join PHYS REFER on PATIENT2.IDPHYSREF=REFER.ID " &
                        "left join MARITAL on PATIENT2.IDMARITAL=MARITAL.ID " &
                        "left join EMPLSTAT on PATIENT2.IDEMPLSTAT=EMPLSTAT.ID " &
                        "left join FACILITY on FACILITY.ID=CLAIMS.IDFACILITY " &
                        "where CLAIMS.ID in (" & lPage1500.IdsClaims.GetIdsClaimsString() & ") " &
                        "order by CLAIMS.DOS"
        ElseIf MyParent.IsBillSecondary Then
            ' Billing secondary: PINS is the active 'Primary' row and is not tied to
            ' CLAIMS.IDINSUR. SINS is the active 'Secondary' row.
            cQuery = "select CLAIMS.*, " &
                        "PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.MIDDLENAME, PATIENT2.DOB, " &
                        "PATIENT2.SEX, PATIENT2.IDMARITAL, PATIENT2.IDEMPLSTAT, " &
                        "PATIENT2.ADDRESS1, PATIENT2.CITY, PATIENT2.IDSTATE as PATIDSTATE, " &
                        "PATIENT2.ZIPCODE, PATIENT2.ZIPEXT, " &
                        "PATIENT2.HOMEPHONE, PATIENT1.PAN, PATIENT2.ISSIGN, " &
                        "PINS.IDINSUR AS PIIDINSUR, " &
                        "PINS.IDPATINS AS PIIDPATINS, " &
                        "PINS.ASSAME AS PIASSAME, " &
                        "PINS.IDNO AS PIIDNO, " &
                        "PINS.LASTNAME AS PILASTNAME, " &
                        "PINS.FIRSTNAM AS PIFIRSTNAM, " &
                        "PINS.ISSIGN AS PIISSIGN, " &
                        "PINS.GROUPNO AS PIGROUPNO, " &
                        "PINS.ADDRESS AS PIADDRESS, " &
                        "PINS.CITY AS PICITY, PINS.IDSTATE AS PIIDSTATE, " &
                        "PINS.ZIPCODE AS PIZIPCODE, PINS.ZIPEXT AS PIZIPEXT, " &
                        "PINS.EMPLOYER AS PIEMPLOYER, " &
                        "PINS.SEX AS PISEX, " &
                        "PINS.DOB AS PIDOB, " &
                        "SINS.IDINSUR AS SIIDINSUR, " &
                        "SINS.IDPATINS AS SIIDPATINS, " &
                        "SINS.ASSAME AS SIASSAME, " &
                        "SINS.IDNO AS SIIDNO, " &
                        "SINS.LASTNAME AS SILASTNAME, " &
                        "SINS.FIRSTNAM AS SIFIRSTNAM, " &
                        "SINS.ISSIGN AS SIISSIGN, " &
                        "SINS.GROUPNO AS SIGROUPNO, " &
                        "SINS.ADDRESS AS SIADDRESS, " &
                        "SINS.CITY AS SICITY, SINS.IDSTATE AS SIIDSTATE, " &
                        "SINS.ZIPCODE AS SIZIPCODE, SINS.ZIPEXT AS SIZIPEXT, " &
                        "SINS.EMPLOYER AS SIEMPLOYER, " &
                        "SINS.SEX AS SISEX, " &
                        "SINS.DOB AS SIDOB, " &
                        "PATIENT2.SECASPRI, " &
                        "MARITAL.NAME as MARITAL, EMPLSTAT.NAME as EMPLSTAT, " &
                        "FACILITY.FACILITY, " &
                        "FACILITY.ADDRESS as FADDRESS, FACILITY.CITY as FCITY, " &
                        "FACILITY.IDSTATE as FIDSTATE, " &
                        "FACILITY.ZIP as FZIPCODE, FACILITY.ZIPEXT as FZIPEXT, " &
                        "FACILITY.BLUEID as FBLUEID, " &
                        "FACILITY.MEDICARE as FMEDICARE, FACILITY.MEDICAID as FMEDICAID, " &
                        "FACILITY.FACNPI," &
                        "PHYS.ID as PHYSID, " &
                        "PHYS.FIRSTNAME as PROVFNAME, " &
                        "PHYS.LASTNAME as PROVLNAME, PHYS.MIDDLENAME as PROVMNAME, " &
                        "PHYS.TITLE as PROVTITLE, " &
                        "PHYS.ADDRESS1 as PROVADDR, PHYS.CITY as PROVCITY, " &
                        "PHYS.IDSTATE as PROVSTATE, PHYS.ZIP as PROVZIP, " &
                        "PHYS.ZIPEXT as PROVZIPEXT, " &
                        "PHYS.PHONE as PROVPHONE, PHYS.PROVNPI, PHYS.BILLNPI, " &
                        "PHYS.PROVUPIN, " &
                        "PHYS.TAXID as PROVTAXID, " &
                        "PHYS.NAME33 as PROVNAME33, " &
                        "PHYS.TAXISSSN as PROVTAXSSN," &
                        "PHYS.CODE as PROVCODE, " &
                        "REFER.ID as REFERID, " &
                        "REFER.FIRSTNAME as REFFNAME, " &
                        "REFER.LASTNAME as REFLNAME, " &
                        "REFER.MIDDLENAME as REFMNAME, " &
                        "REFER.PROVNPI as REFPROVNPI, " &
                        "REFER.LICENSE as RLICENSE, " &
                        "REFER.REFLICENSE as REFLICENSE, " &
                        "REFER.PROVUPIN as REFPROVUPIN, " &
                        "REFER.TITLE as REFTITLE, " &
                        "UBPROCS.IDPRINPROC, UBPROCS.PRINDATE, " &
                        "UBPROCS.IDADMITDX, " &
                        "UBPROCS.IDPATRSN1, UBPROCS.IDPATRSN2, UBPROCS.IDPATRSN3, " &
                        "UBPROCS.IDOTHPROC1, UBPROCS.PROC1DATE, " &
                        "UBPROCS.IDOTHPROC2,UBPROCS.PROC2DATE, " &
                        "UBPROCS.IDOTHPROC3, UBPROCS.PROC3DATE, " &
                        "UBPROCS.IDOTHPROC4, UBPROCS.PROC4DATE, " &
                        "UBPROCS.IDOTHPROC5, UBPROCS.PROC5DATE " &
                        "from CLAIMS " &
                        "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " &
                        "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " &
                        "LEFT JOIN UBPROCS ON CLAIMS.ID=UBPROCS.IDCLAIMS " &
                        "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " &
                        "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " &
                        "left join PHYS on PATIENT2.IDPHYSPROV=PHYS.ID " &
                        "left join PHYS REFER on PATIENT2.IDPHYSREF=REFER.ID " &
                        "left join MARITAL on PATIENT2.IDMARITAL=MARITAL.ID " &
                        "left join EMPLSTAT on PATIENT2.IDEMPLSTAT=EMPLSTAT.ID " &
                        "left join FACILITY on FACILITY.ID=CLAIMS.IDFACILITY " &
                        "where CLAIMS.ID in (" & lPage1500.IdsClaims.GetIdsClaimsString() & ") " &
                        "order by CLAIMS.DOS"
        ElseIf MyParent.IsBillTertiary Then
            ' Billing tertiary: PINS is the active 'Tertiary' row, so every PI* value below holds
            ' tertiary data. SINS is still the active 'Secondary' row.
            cQuery = "select CLAIMS.*, " &
                        "PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.MIDDLENAME, PATIENT2.DOB, " &
                        "PATIENT2.SEX, PATIENT2.IDMARITAL, PATIENT2.IDEMPLSTAT, " &
                        "PATIENT2.ADDRESS1, PATIENT2.CITY, PATIENT2.IDSTATE as PATIDSTATE, " &
                        "PATIENT2.ZIPCODE, PATIENT2.ZIPEXT, " &
                        "PATIENT2.HOMEPHONE, PATIENT1.PAN, PATIENT2.ISSIGN, " &
                        "PINS.IDINSUR AS PIIDINSUR, " &
                        "PINS.IDPATINS AS PIIDPATINS, " &
                        "PINS.ASSAME AS PIASSAME, " &
                        "PINS.IDNO AS PIIDNO, " &
                        "PINS.LASTNAME AS PILASTNAME, " &
                        "PINS.FIRSTNAM AS PIFIRSTNAM, " &
                        "PINS.ISSIGN AS PIISSIGN, " &
                        "PINS.GROUPNO AS PIGROUPNO, " &
                        "PINS.ADDRESS AS PIADDRESS, " &
                        "PINS.CITY AS PICITY, PINS.IDSTATE AS PIIDSTATE, " &
                        "PINS.ZIPCODE AS PIZIPCODE, PINS.ZIPEXT AS PIZIPEXT, " &
                        "PINS.EMPLOYER AS PIEMPLOYER, " &
                        "PINS.SEX AS PISEX, " &
                        "PINS.DOB AS PIDOB, " &
                        "SINS.IDINSUR AS SIIDINSUR, " &
                        "SINS.IDPATINS AS SIIDPATINS, " &
                        "SINS.ASSAME AS SIASSAME, " &
                        "SINS.IDNO AS SIIDNO, " &
                        "SINS.LASTNAME AS SILASTNAME, " &
                        "SINS.FIRSTNAM AS SIFIRSTNAM, " &
                        "SINS.ISSIGN AS SIISSIGN, " &
                        "SINS.GROUPNO AS SIGROUPNO, " &
                        "SINS.ADDRESS AS SIADDRESS, " &
                        "SINS.CITY AS SICITY, SINS.IDSTATE AS SIIDSTATE, " &
                        "SINS.ZIPCODE AS SIZIPCODE, SINS.ZIPEXT AS SIZIPEXT, " &
                        "SINS.EMPLOYER AS SIEMPLOYER, " &
                        "SINS.SEX AS SISEX, " &
                        "SINS.DOB AS SIDOB, " &
                        "PATIENT2.SECASPRI, " &
                        "MARITAL.NAME as MARITAL, EMPLSTAT.NAME as EMPLSTAT, " &
                        "FACILITY.FACILITY, " &
                        "FACILITY.ADDRESS as FADDRESS, FACILITY.CITY as FCITY, " &
                        "FACILITY.IDSTATE as FIDSTATE, " &
                        "FACILITY.ZIP as FZIPCODE, FACILITY.ZIPEXT as FZIPEXT, " &
                        "FACILITY.BLUEID as FBLUEID, " &
                        "FACILITY.MEDICARE as FMEDICARE, FACILITY.MEDICAID as FMEDICAID, " &
                        "FACILITY.FACNPI," &
                        "PHYS.ID as PHYSID, " &
                        "PHYS.FIRSTNAME as PROVFNAME, " &
                        "PHYS.LASTNAME as PROVLNAME, PHYS.MIDDLENAME as PROVMNAME, " &
                        "PHYS.TITLE as PROVTITLE, " &
                        "PHYS.ADDRESS1 as PROVADDR, PHYS.CITY as PROVCITY, " &
                        "PHYS.IDSTATE as PROVSTATE, PHYS.ZIP as PROVZIP, " &
                        "PHYS.ZIPEXT as PROVZIPEXT, " &
                        "PHYS.PHONE as PROVPHONE, PHYS.PROVNPI, PHYS.BILLNPI, " &
                        "PHYS.PROVUPIN, " &
                        "PHYS.TAXID as PROVTAXID, " &
                        "PHYS.NAME33 as PROVNAME33, " &
                        "PHYS.TAXISSSN as PROVTAXSSN," &
                        "PHYS.CODE as PROVCODE, " &
                        " " &
                        "REFER.ID as REFERID, " &
                        "REFER.FIRSTNAME as REFFNAME, " &
                        "REFER.LASTNAME as REFLNAME, " &
                        "REFER.MIDDLENAME as REFMNAME, " &
                        "REFER.PROVNPI as REFPROVNPI, " &
                        "REFER.LICENSE as RLICENSE, " &
                        "REFER.REFLICENSE as REFLICENSE, " &
                        "REFER.PROVUPIN as REFPROVUPIN, " &
                        "REFER.TITLE as REFTITLE, " &
                        "UBPROCS.IDPRINPROC, UBPROCS.PRINDATE, " &
                        "UBPROCS.IDADMITDX, " &
                        "UBPROCS.IDPATRSN1, UBPROCS.IDPATRSN2, UBPROCS.IDPATRSN3, " &
                        "UBPROCS.IDOTHPROC1, UBPROCS.PROC1DATE, " &
                        "UBPROCS.IDOTHPROC2,UBPROCS.PROC2DATE, " &
                        "UBPROCS.IDOTHPROC3, UBPROCS.PROC3DATE, " &
                        "UBPROCS.IDOTHPROC4, UBPROCS.PROC4DATE, " &
                        "UBPROCS.IDOTHPROC5, UBPROCS.PROC5DATE " &
                        "from CLAIMS " &
                        "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " &
                        "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " &
                        "LEFT JOIN UBPROCS ON CLAIMS.ID=UBPROCS.IDCLAIMS " &
                        "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Tertiary' and PINS.ISACTIVE " &
                        "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " &
                        "left join PHYS on PATIENT2.IDPHYSPROV=PHYS.ID " &
                        "left join PHYS REFER on PATIENT2.IDPHYSREF=REFER.ID " &
                        "left join MARITAL on PATIENT2.IDMARITAL=MARITAL.ID " &
                        "left join EMPLSTAT on PATIENT2.IDEMPLSTAT=EMPLSTAT.ID " &
                        "left join FACILITY on FACILITY.ID=CLAIMS.IDFACILITY " &
                        "where CLAIMS.ID in (" & lPage1500.IdsClaims.GetIdsClaimsString() & ") " &
                        "order by CLAIMS.DOS"
        Else
            ' No mode flag set: PINS is the 'Independent' row for the claim's insurer, and SINS is
            ' the active 'Tertiary' row.
            cQuery = "select CLAIMS.*, " &
                        "PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.MIDDLENAME, PATIENT2.DOB, " &
                        "PATIENT2.SEX, PATIENT2.IDMARITAL, PATIENT2.IDEMPLSTAT, " &
                        "PATIENT2.ADDRESS1, PATIENT2.CITY, PATIENT2.IDSTATE as PATIDSTATE, " &
                        "PATIENT2.ZIPCODE, PATIENT2.ZIPEXT, " &
                        "PATIENT2.HOMEPHONE, PATIENT1.PAN, PATIENT2.ISSIGN, " &
                        "PINS.IDINSUR AS PIIDINSUR, " &
                        "PINS.IDPATINS AS PIIDPATINS, " &
                        "PINS.ASSAME AS PIASSAME, " &
                        "PINS.IDNO AS PIIDNO, " &
                        "PINS.LASTNAME AS PILASTNAME, " &
                        "PINS.FIRSTNAM AS PIFIRSTNAM, " &
                        "PINS.ISSIGN AS PIISSIGN, " &
                        "PINS.GROUPNO AS PIGROUPNO, " &
                        "PINS.ADDRESS AS PIADDRESS, " &
                        "PINS.CITY AS PICITY, PINS.IDSTATE AS PIIDSTATE, " &
                        "PINS.ZIPCODE AS PIZIPCODE, PINS.ZIPEXT AS PIZIPEXT, " &
                        "PINS.EMPLOYER AS PIEMPLOYER, " &
                        "PINS.SEX AS PISEX, " &
                        "PINS.DOB AS PIDOB, " &
                        "SINS.IDINSUR AS SIIDINSUR, " &
                        "SINS.IDPATINS AS SIIDPATINS, " &
                        "SINS.ASSAME AS SIASSAME, " &
                        "SINS.IDNO AS SIIDNO, " &
                        "SINS.LASTNAME AS SILASTNAME, " &
                        "SINS.FIRSTNAM AS SIFIRSTNAM, " &
                        "SINS.ISSIGN AS SIISSIGN, " &
                        "SINS.GROUPNO AS SIGROUPNO, " &
                        "SINS.ADDRESS AS SIADDRESS, " &
                        "SINS.CITY AS SICITY, SINS.IDSTATE AS SIIDSTATE, " &
                        "SINS.ZIPCODE AS SIZIPCODE, SINS.ZIPEXT AS SIZIPEXT, " &
                        "SINS.EMPLOYER AS SIEMPLOYER, " &
                        "SINS.SEX AS SISEX, " &
                        "SINS.DOB AS SIDOB, " &
                        "PATIENT2.SECASPRI, " &
                        "MARITAL.NAME as MARITAL, EMPLSTAT.NAME as EMPLSTAT, " &
                        "FACILITY.FACILITY, " &
                        "FACILITY.ADDRESS as FADDRESS, FACILITY.CITY as FCITY, " &
                        "FACILITY.IDSTATE as FIDSTATE, " &
                        "FACILITY.ZIP as FZIPCODE, FACILITY.ZIPEXT as FZIPEXT, " &
                        "FACILITY.BLUEID as FBLUEID, " &
                        "FACILITY.MEDICARE as FMEDICARE, FACILITY.MEDICAID as FMEDICAID, " &
                        "FACILITY.FACNPI," &
                        "PHYS.ID as PHYSID, " &
                        "PHYS.FIRSTNAME as PROVFNAME, " &
                        "PHYS.LASTNAME as PROVLNAME, PHYS.MIDDLENAME as PROVMNAME, " &
                        "PHYS.TITLE as PROVTITLE, " &
                        "PHYS.ADDRESS1 as PROVADDR, PHYS.CITY as PROVCITY, " &
                        "PHYS.IDSTATE as PROVSTATE, PHYS.ZIP as PROVZIP, " &
                        "PHYS.ZIPEXT as PROVZIPEXT, " &
                        "PHYS.PHONE as PROVPHONE, PHYS.PROVNPI, PHYS.BILLNPI, " &
                        "PHYS.PROVUPIN, " &
                        "PHYS.TAXID as PROVTAXID, " &
                        "PHYS.NAME33 as PROVNAME33, " &
                        "PHYS.TAXISSSN as PROVTAXSSN," &
                        "PHYS.CODE as PROVCODE, " &
                        " " &
                        "REFER.ID as REFERID, " &
                        "REFER.FIRSTNAME as REFFNAME, " &
                        "REFER.LASTNAME as REFLNAME, " &
                        "REFER.MIDDLENAME as REFMNAME, " &
                        "REFER.PROVNPI as REFPROVNPI, " &
                        "REFER.LICENSE as RLICENSE, " &
                        "REFER.REFLICENSE as REFLICENSE, " &
                        "REFER.PROVUPIN as REFPROVUPIN, " &
                        "REFER.TITLE as REFTITLE, " &
                        "UBPROCS.IDPRINPROC, UBPROCS.PRINDATE, " &
                        "UBPROCS.IDADMITDX, " &
                        "UBPROCS.IDPATRSN1, UBPROCS.IDPATRSN2, UBPROCS.IDPATRSN3, " &
                        "UBPROCS.IDOTHPROC1, UBPROCS.PROC1DATE, " &
                        "UBPROCS.IDOTHPROC2,UBPROCS.PROC2DATE, " &
                        "UBPROCS.IDOTHPROC3, UBPROCS.PROC3DATE, " &
                        "UBPROCS.IDOTHPROC4, UBPROCS.PROC4DATE, " &
                        "UBPROCS.IDOTHPROC5, UBPROCS.PROC5DATE " &
                        "from CLAIMS " &
                        "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " &
                        "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " &
                        "LEFT JOIN UBPROCS ON CLAIMS.ID=UBPROCS.IDCLAIMS " &
                        "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Independent' " &
                        "and PINS.IDINSUR=CLAIMS.IDINSUR " &
                        "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Tertiary' " &
                        "and SINS.ISACTIVE " &
                        "left join PHYS on PATIENT2.IDPHYSPROV=PHYS.ID " &
                        "left join PHYS REFER on PATIENT2.IDPHYSREF=REFER.ID " &
                        "left join MARITAL on PATIENT2.IDMARITAL=MARITAL.ID " &
                        "left join EMPLSTAT on PATIENT2.IDEMPLSTAT=EMPLSTAT.ID " &
                        "left join FACILITY on FACILITY.ID=CLAIMS.IDFACILITY " &
                        "where CLAIMS.ID in (" & lPage1500.IdsClaims.GetIdsClaimsString() & ") " &
                        "order by CLAIMS.DOS"
        End If

        ' Only the first row of this view is read below. Because of the DOS ordering, the earliest
        ' claim on the page supplies all header data.
        dvMain = DM.GetData(cQuery)

        ' The nvl calls turn a missing diagnosis into ten spaces instead of NULL, so the CStr
        ' calls below never meet DBNull. The Trim then reduces it to an empty string. Rows are
        ' ordered by SERVFROM because the page's ServLineFrom/ServLineTo positions index into this
        ' order.
        cQuery = "select TRANSACT.*, " &
                 "SERVTP.CODE as SERVTP, " &
                 "SERVPL.CODE as SERVPL, " &
                 "nvl(D1.CODE,space(10)) as DIAGCODE1 , " &
                 "nvl(D2.CODE,space(10)) as DIAGCODE2, " &
                 "nvl(D3.CODE,space(10)) as DIAGCODE3, " &
                 "nvl(D4.CODE,space(10)) as DIAGCODE4, " &
                 "nvl(D5.CODE,space(10)) as DIAGCODE5, " &
                 "nvl(D6.CODE,space(10)) as DIAGCODE6 from TRANSACT " &
                 "left join SERVTP on TRANSACT.IDSERVTP=SERVTP.ID " &
                 "left join SERVPL on TRANSACT.IDSERVPL=SERVPL.ID " &
                 "left join DIAGNOS as D1 on TRANSACT.IDDIAGNOS=D1.ID " &
                 "left join DIAGNOS as D2 on TRANSACT.IDDIAGNOS2=D2.ID " &
                 "left join DIAGNOS as D3 on TRANSACT.IDDIAGNOS3=D3.ID " &
                 "left join DIAGNOS as D4 on TRANSACT.IDDIAGNOS4=D4.ID " &
                 "left join DIAGNOS as D5 on TRANSACT.IDDIAGNOS5=D5.ID " &
                 "left join DIAGNOS as D6 on TRANSACT.IDDIAGNOS6=D6.ID " &
                 "where IDCLAIMS in (" & lPage1500.IdsClaims.GetIdsClaimsString() & ") " &
                 "order by SERVFROM"
        ' One row per TRANSACT line across all claims on the page, so lines from different claims
        ' interleave by SERVFROM. For example, if claim A has lines dated day 1 and day 3 and
        ' claim B has a line dated day 2, positions 1, 2 and 3 are A, B, A. ServLineFrom and
        ' ServLineTo count positions in that mixed order.
        dvTransact = DM.GetData(cQuery)

        ' The paid total leaves out the billed, adjustment, reassign and patient-responsibility
        ' entry types, so only the remaining types are summed per claim.
        cQuery = "select IDCLAIMS, sum(AMOUNT) as PAID " &
                 "from PAYNADJ " &
                 "group by IDCLAIMS " &
                 "where PAYNADJ.PNBTYPE<>" & Main.CN_BILLED_2.ToString &
                 " and PAYNADJ.PNBTYPE<>" & Main.CN_ADJUSTMENTS_3.ToString &
                 " and PAYNADJ.PNBTYPE<>" & Main.CN_REASSIGN_8.ToString &
                 " and PAYNADJ.PNBTYPE<>" & Main.CN_PAT_RESPONSIBILITY_10.ToString &
                 " and IDCLAIMS in(" & lPage1500.IdsClaims.GetIdsClaimsString() & ") "
        ' The result has one row per claim id with a PAID column. A claim with no entries of the
        ' counted types has no row at all, rather than a row with zero.
        dv_PaidOnClaim = DM.GetData(cQuery)

        ' Lists the payment and adjustment entries of the page's claims, grouped by claim and then
        ' ordered by entry id and date.
        cQuery = "select ID, IDCLAIMS, PNBDATE, PNBTYPE, PNBTYPE2 " &
                 "from PAYNADJ " &
                 "order by IDCLAIMS, ID, PNBDATE " &
                 "where IDCLAIMS in(" & lPage1500.IdsClaims.GetIdsClaimsString() & ") "

        dv = DM.GetData(cQuery)

        ' Whole lookup tables are loaded. States feed _GetStateByID, and INSUR feeds the ScanFind
        ' lookups below.
        cQuery = "select * " &
                 "from STATES"
        ' States are resolved in memory by _GetStateByID for both the patient and the provider, so
        ' one query serves both lookups.
        dv_States = DM.GetData(cQuery)
        cQuery = "select * " &
                 "from INSTYPE"
        dv_InsType = DM.GetData(cQuery)
        cQuery = "select * " &
                 "from INSUR"
        ' The full INSUR table is the search space for ScanFind. Each insurer id from the main row
        ' is matched against it rather than fetched with a separate query.
        dv_Insur = DM.GetData(cQuery)
        cQuery = "select * " &
                 "from PATINS"
        dv_PatIns = DM.GetData(cQuery)

        ' An empty claim id list, or ids that match nothing, leaves this view without rows, and
        ' Rows(0) then throws.
        rwMain = dvMain.Table.Rows(0)
        ' This overwrites the id taken from the page with the earliest claim's ID.
        idClaim = rwMain.Item("ID")
        ' IDPATIENT is the inner-join key to PATIENT1 and PATIENT2, so a returned row always holds
        ' a value here.
        idPatient = rwMain.Item("IDPATIENT")

        ' A new result object is built on every call. Totals, diagnosis slots and service lines
        ' therefore start fresh for each page and carry nothing over from an earlier page.
        Personal = New RptUB04Data
        ' Storing the page here matters because the service-line loop reads ServLineFrom and
        ' ServLineTo back through Personal.Page1500, not through lPage1500.
        Personal.Page1500 = lPage1500
        ' SECASPRI is assigned without a DBNull check, so the column must hold a value.
        Personal.IsSecAsPri = rwMain.Item("SECASPRI")
        ' Only the secondary flag is copied into the result. Primary, tertiary and no-flag modes
        ' all arrive at the report with this set to False.
        Personal.IsBillSecondary = MyParent.IsBillSecondary

        ' PAN is assigned directly from the joined PATIENT1 row, with no DBNull test.
        Personal.cPAN = rwMain.Item("PAN")
        ' An SSN is reported when PROVTAXSSN is true, otherwise an EIN. UNKNOWN is used only when
        ' there is no tax id at all.
        If rwMain.Item("PROVTAXID") Is DBNull.Value Then
            Personal.cProvTaxID = ""
            Personal.nProvTaxType = RptUB04Data.TaxType.UNKNOWN
        Else
            Personal.cProvTaxID = rwMain.Item("PROVTAXID")
            If rwMain.Item("PROVTAXSSN") Then
                Personal.nProvTaxType = RptUB04Data.TaxType.SSN
            Else
                Personal.nProvTaxType = RptUB04Data.TaxType.EIN
            End If
        End If

        ' When no secondary row was joined, the SI columns are filled in the in-memory row. This
        ' lets the CStr reads and the SIASSAME test below avoid DBNull. The database is not
        ' written.
        If rwMain.Item("SIIDINSUR") Is DBNull.Value Then
            ' SIIDINSUR becomes 0, so ScanFind below searches INSUR for id 0. The PI columns get
            ' no such defaults, so a claim with no joined PINS row keeps DBNull in every PI
            ' column.
            rwMain.Item("SIIDINSUR") = 0
            rwMain.Item("SIIDNO") = ""
            rwMain.Item("SIGROUPNO") = ""
            rwMain.Item("SIEMPLOYER") = ""
            ' With SIASSAME False and empty SI names, a row without a secondary insurer and with
            ' SECASPRI set ends up with empty insured last and first names in the insured block
            ' below.
            rwMain.Item("SIASSAME") = False
            rwMain.Item("SILASTNAME") = ""
            rwMain.Item("SIFIRSTNAM") = ""
            rwMain.Item("SIADDRESS") = ""
            rwMain.Item("SICITY") = ""
            rwMain.Item("SIIDSTATE") = 0
            rwMain.Item("SIZIPCODE") = ""
            rwMain.Item("SIZIPEXT") = ""
            rwMain.Item("SIIDPATINS") = 0
            rwMain.Item("SIISSIGN") = False
            rwMain.Item("SISEX") = ""
        End If
        ' The two INSUR rows found here are the source for the insurer names, the mailing address,
        ' the print-secondary flag, the revenue code and the payer id. Every later insurer field
        ' traces back to one of them.
        Dim rwPrimaryInsur As DataRowView = ScanFind(rwMain.Item("PIIDINSUR"), dv_Insur)
        Dim rwSecondaryInsur As DataRowView = ScanFind(rwMain.Item("SIIDINSUR"), dv_Insur)

        'RECEIVING NEW PARAMETER FROM TOP
        Personal.PriInsName = rwStr(rwPrimaryInsur, "NAME").Trim
        ' When no secondary row was joined, this looks up the filled-in id 0, so the name depends
        ' on what ScanFind and rwStr return for that id.
        Personal.SecInsName = rwStr(rwSecondaryInsur, "NAME").Trim

        'RECEIVING PARAMETER FROM INSURX
        If rwPrimaryInsur.Item("ISPRNTSEC") Then
            Personal.IsPrtSec = True
        Else
            Personal.IsPrtSec = False

        End If

        ''FOR SECONDARY ONLY AS INS DETAILS
        If MyParent.IsBillSecondary Then
            Personal.cInsAddress = rwStr(rwSecondaryInsur, "ADDRESS").Trim
            Personal.cInsCity = rwStr(rwSecondaryInsur, "CITY").Trim
            Personal.cInsZipCode = rwStr(rwSecondaryInsur, "ZIP").Trim & " " & rwStr(rwSecondaryInsur, "ZIPEXT").Trim
        Else
            Personal.cInsAddress = rwStr(rwPrimaryInsur, "ADDRESS").Trim
            Personal.cInsCity = rwStr(rwPrimaryInsur, "CITY").Trim
            Personal.cInsZipCode = rwStr(rwPrimaryInsur, "ZIP").Trim & " " & rwStr(rwPrimaryInsur, "ZIPEXT").Trim
        End If

        ' The revenue code is always taken from the PINS insurer, whatever the billing mode.
        Personal.InsurUBRev = DM.UBRevs.GetUBRev(rwInt(rwPrimaryInsur, "IDUBREV")).Code
        ' HOSPFROM and HOSPTO are assigned with no DBNull test, so the claim row must carry both
        ' dates.
        Personal.HospFrom = rwMain.Item("HOSPFROM")
        Personal.HospTo = rwMain.Item("HOSPTO")
        ' CStr on DBNull throws an InvalidCastException. The patient name, address, city, phone
        ' and sex columns must therefore hold values, even empty strings, for this block to
        ' complete.
        Personal.PatLastName = CStr(rwMain.Item("LASTNAME")).Trim().ToUpper()
        Personal.PatFirstName = CStr(rwMain.Item("FIRSTNAME")).Trim().ToUpper()
        Personal.PatMiddleName = CStr(rwMain.Item("MIDDLENAME")).Trim().ToUpper()
        Personal.PatAddress = CStr(rwMain.Item("ADDRESS1")).Trim().ToUpper()
        Personal.PatCity = CStr(rwMain.Item("CITY")).Trim().ToUpper()
        ' The patient's state id is passed unchanged, and the name that comes back is upper-cased.
        ' The provider block uses the same helper and the same state view.
        Personal.PatState = _GetStateByID(rwMain.Item("PATIDSTATE"), dv_States).ToUpper()
        ' GetZipText receives the row and both column names. The provider ZIP below is built by
        ' the same helper from PROVZIP and PROVZIPEXT.
        Personal.PatZipCode = GetZipText(rwMain, "ZIPCODE", "ZIPEXT")
        Personal.PatPhone = CStr(rwMain.Item("HOMEPHONE")).Trim().ToUpper()
        ' DOB is assigned directly from PATIENT2 with no DBNull test.
        Personal.dDOB = rwMain.Item("DOB")
        Personal.cSex = CStr(rwMain.Item("SEX")).Trim().ToUpper()
        ' The admission date is the same HOSPFROM value as HospFrom.
        Personal.Admission = rwMain.Item("HOSPFROM")
        ' The employer always comes from the PINS row.
        Personal.cEmployersName = CStr(rwMain.Item("PIEMPLOYER")).Trim().ToUpper()


        ' Cleared so that NULL provider and referring columns leave empty strings rather than
        ' DBNull.
        sRefUPINL = ""
        sRefNPI = ""
        sRefLinc = ""
        sProvUPIN = ""
        sProvNPI = ""
        cFacNPI = ""
        sBillMPI = ""

        '' ovo moze da se prepokapira u getcharges sa vecom grupom uslova.
        If rwMain.Item("REFLICENSE") Is DBNull.Value Then
            Personal.RefLicense = ""
        Else
            Personal.RefLicense = rwMain.Item("REFLICENSE")
        End If


        ' Each of these blocks copies a column only when it is not NULL. A NULL column therefore
        ' leaves the empty string set above. The values are not trimmed.
        If Not rwMain.Item("PROVUPIN") Is DBNull.Value Then
            sProvUPIN = rwMain.Item("PROVUPIN")
        End If

        If Not rwMain.Item("REFPROVUPIN") Is DBNull.Value Then
            sRefUPINL = rwMain.Item("REFPROVUPIN")
        End If

        If Not rwMain.Item("REFPROVNPI") Is DBNull.Value Then
            sRefNPI = rwMain.Item("REFPROVNPI")
        End If

        If Not rwMain.Item("RLICENSE") Is DBNull.Value Then
            sRefLinc = rwMain.Item("RLICENSE")
        End If

        If Not rwMain.Item("PROVNPI") Is DBNull.Value Then
            sProvNPI = rwMain.Item("PROVNPI")
        End If


        ' BILLNPI is held in sBillMPI and ends up in Personal.BillNPI.
        If Not rwMain.Item("BILLNPI") Is DBNull.Value Then
            sBillMPI = rwMain.Item("BILLNPI")
        End If


        ' The qualifier choice tests the provider's UPIN, not the referring one. For Medicare, a
        ' blank provider UPIN sends "0B" with REFLICENSE. Otherwise it sends "1C" with the
        ' referring UPIN. Every other insurance type sends "1G" with the referring LICENSE column.
        If Personal.nInsType = RptUB04Data.InsuranceType.MEDICARE Then
            ' sProvUPIN is filled only from a non-NULL PROVUPIN and is never trimmed. A NULL or
            ' empty UPIN takes the "0B" branch, but a UPIN made only of spaces takes "1C".
            If sProvUPIN = "" Then
                Personal.ReffUPINCode = "0B"
                Personal.ReffUPIN = Personal.RefLicense
            Else
                Personal.ReffUPINCode = "1C"
                Personal.ReffUPIN = sRefUPINL
            End If
        Else
            Personal.ReffUPINCode = "1G"
            Personal.ReffUPIN = sRefLinc
        End If


        ' The qualifier is the literal "NPI" even when sRefNPI stayed empty, so the report always
        ' gets a qualifier, with or without a number.
        Personal.ReffNPICode = "NPI"
        Personal.ReffNPI = sRefNPI

        Personal.ProvNPI = sProvNPI
        Personal.ProvUPIN = sProvUPIN

        Personal.BillNPI = sBillMPI

        ' Insurer-specific NPI and ID codes are looked up only for a positive primary insurer id.
        ' Otherwise these fields keep their defaults.
        If CInt(rwMain.Item("PIIDINSUR")) > 0 Then
            Personal.InsurNPICode = DM.GetInsurNPICode(rwMain.Item("PIIDINSUR"))
            ' The provider NPI qualifier is a copy of the insurer's, so both always match.
            Personal.ProvNPICode = Personal.InsurNPICode
            ' Both codes are keyed by the provider's PHYSID and the PINS insurer, one per id type
            ' (ID24k and ID33). PHYSID comes from a left join and may be DBNull when no PHYS row
            ' matched.
            Personal.ProvInsurCode24J = DM.GetPhysInsIdCode(rwMain.Item("PHYSID"), rwMain.Item("PIIDINSUR"), bsDbfDatasetPhys.IDType.ID24k)
            Personal.ProvInsurCode33 = DM.GetPhysInsIdCode(rwMain.Item("PHYSID"), rwMain.Item("PIIDINSUR"), bsDbfDatasetPhys.IDType.ID33)
        End If

        ' A fresh set per call keeps the diagnosis list limited to this page's service lines.
        at = New spArrayUnique

        ' These are cleared first so that slots beyond the number of distinct codes print blank.
        Personal.cDiag1 = ""
        Personal.cDiag2 = ""
        Personal.cDiag3 = ""
        Personal.cDiag4 = ""
        Personal.cDiag5 = ""
        Personal.cDiag6 = ""
        Personal.cDiag7 = ""
        Personal.cDiag8 = ""
        Personal.cDiag9 = ""
        Personal.cDiag10 = ""
        Personal.cDiag11 = ""
        Personal.cDiag12 = ""
        Personal.cDiag13 = ""
        Personal.cDiag14 = ""
        Personal.cDiag15 = ""
        Personal.cDiag16 = ""
        Personal.cDiag17 = ""
        Personal.cDiag18 = ""

        aPayNAdjs = New ArrayList

        ' This collects every transaction row for all claims on the page, in SERVFROM order. The
        ' page's own slice is picked out by position below.
        idClaim = rwMain.Item("ID")
        ' The loop reads dvTransact.Table.Rows rather than the view's rows. No sort or filter is
        ' applied to the view here, so both follow the query's SERVFROM order, and position i
        ' matches service-line position i + 1.
        For i = 0 To dvTransact.Count - 1
            aPayNAdjs.Add(dvTransact.Table.Rows(i))
        Next

        ' With no transactions, oServices is not assigned, no diagnosis code is collected, and
        ' every cDiag slot keeps the empty string set above.
        If aPayNAdjs.Count > 0 Then
            ' VB array bounds are upper bounds, so this holds ServLineTo - ServLineFrom + 1 lines.
            ' For example, ServLineFrom = 1 and ServLineTo = 10 give indexes 0 to 9, which the
            ' loop below fills as i runs from 0 to 9.
            Personal.oServices = New RptUB04Data.Service(Personal.Page1500.ServLineTo - Personal.Page1500.ServLineFrom) {}
            ' aPayNAdjs(i) throws an ArgumentOutOfRangeException when i reaches Count. ServLineTo
            ' must therefore not exceed the number of transaction rows for the page's claims, and
            ' ServLineFrom must be at least 1.
            For i = Personal.Page1500.ServLineFrom - 1 To Personal.Page1500.ServLineTo - 1
                ' The ArrayList item is an Object and is converted to DataRow by late binding.
                ' Each item was added as a DataRow, so the conversion holds.
                rwService = aPayNAdjs(i)
                ' Each line contributes its six diagnosis codes to the unique set. Repeats across
                ' lines are collected once.
                at.Add(CStr(rwService("DIAGCODE1")).Trim.ToUpper, "")
                at.Add(CStr(rwService("DIAGCODE2")).Trim.ToUpper, "")
                at.Add(CStr(rwService("DIAGCODE3")).Trim.ToUpper, "")
                at.Add(CStr(rwService("DIAGCODE4")).Trim.ToUpper, "")
                at.Add(CStr(rwService("DIAGCODE5")).Trim.ToUpper, "")
                at.Add(CStr(rwService("DIAGCODE6")).Trim.ToUpper, "")

                Service = New RptUB04Data.Service
                ' The slot is the position relative to the page's first line. For example,
                ' ServLineFrom = 11 and ServLineTo = 20 make i run from 10 to 19, filling slots 0
                ' to 9.
                Personal.oServices(i - (Personal.Page1500.ServLineFrom - 1)) = Service

                ' SERVFROM is the column the transaction query orders by, so dServFrom does not
                ' decrease from slot to slot.
                Service.dServFrom = rwService.Item("SERVFROM")

                ' UNITSCHARG is read with no DBNull test and is the base of both the line charge
                ' and the page total.
                Service.nCharges = rwService.Item("UNITSCHARG")
                ' i is the absolute position, not the slot. The claim's MINUTCHARG is therefore
                ' added only to position 0, which appears only on a page whose ServLineFrom is 1.
                ' For example, UNITSCHARG 100 with MINUTCHARG 25 gives 125 on that line, and the
                ' 25 also enters nTotalChargeSubPage.
                If i = 0 Then
                    Service.nCharges += CDec(rwMain("MINUTCHARG"))
                End If
                ' The revenue and UB codes come from each transaction line, not from the insurer.
                nIDUBRev = rwService.Item("IDUBREV")
                dataUBRev = DM.UBRevs.GetUBRev(nIDUBRev)
                Service.UBRev = dataUBRev.Code
                Service.UBRevName = dataUBRev.Name()
                nIdCode = rwService.Item("IDUBCODE")

                ' IDUBCODE selects the code whose Code, Fee and Units are copied below. Fee and
                ' Units come from the code table, not from the transaction.
                dataUBCode = DM.UBCodes.GetUBCode(nIdCode)

                Service.UBCode = dataUBCode.Code
                Service.UBCodeFee = dataUBCode.Fee
                Service.UBCodeUnits = dataUBCode.Units
                ' Each of the three modifier ids is turned into its code by DM.Modifier, one
                ' lookup per id.
                Service.cModifier1 = DM.Modifier.GetCodeById(rwService.Item("IDMODIF1"))
                Service.cModifier2 = DM.Modifier.GetCodeById(rwService.Item("IDMODIF2"))
                Service.cModifier3 = DM.Modifier.GetCodeById(rwService.Item("IDMODIF3"))

                ' This is the sum of this page's line charges only. nTotalCharge is added to
                ' rather than set, and on this new object it ends up equal to the page total.
                Personal.nTotalChargeSubPage += Service.nCharges
            Next
        End If
        ' Runs even when no service lines were copied. In that case it adds nTotalChargeSubPage
        ' without any line having been summed into it.
        Personal.nTotalCharge += Personal.nTotalChargeSubPage


        ' After sorting, the diagnosis slots are in code order, not service-line order. Only the
        ' first eighteen sorted codes are stored in cDiag1 to cDiag18.
        at.ArDiags.Sort()
        ' Position i in the sorted list maps to slot cDiag(i + 1). The Select Case spells out each
        ' of the eighteen slots.
        For i = 0 To at.ArDiags.Count - 1
            sDiag = at.ArDiags(i)
            Select Case i
                Case 0
                    Personal.cDiag1 = sDiag
                Case 1
                    Personal.cDiag2 = sDiag
                Case 2
                    Personal.cDiag3 = sDiag
                Case 3
                    Personal.cDiag4 = sDiag

                Case 4
                    Personal.cDiag5 = sDiag
                Case 5
                    Personal.cDiag6 = sDiag
                Case 6
                    Personal.cDiag7 = sDiag
                Case 7
                    Personal.cDiag8 = sDiag
                Case 8
                    Personal.cDiag9 = sDiag
                Case 9
                    Personal.cDiag10 = sDiag
                Case 10
                    Personal.cDiag11 = sDiag
                Case 11
                    Personal.cDiag12 = sDiag
                Case 12
                    Personal.cDiag13 = sDiag
                Case 13
                    Personal.cDiag14 = sDiag
                Case 14
                    Personal.cDiag15 = sDiag
                Case 15
                    Personal.cDiag16 = sDiag
                Case 16
                    Personal.cDiag17 = sDiag
                Case 17
                    Personal.cDiag18 = sDiag
                Case Else
                    mse("")
            End Select
        Next


        ' Only the provider first name is tested. A NULL there blanks the whole provider block,
        ' whether no PHYS row was joined or just that column is empty.
        If rwMain.Item("PROVFNAME") Is DBNull.Value Then
            Personal.ProvLastname = ""
            Personal.ProvFirstname = ""
            Personal.ProvMiddlename = ""
            Personal.ProvCode = ""
            Personal.ProvTitle = ""
            Personal.ProvAddress = ""
            Personal.ProvCity = ""
            Personal.ProvState = ""
            Personal.ProvZipCode = ""
            Personal.ProvPhone = ""

            Personal.ProvAdditionalID = ""
            Personal.ProvAdditionalID2 = ""
            Personal.ProvName33 = ""
        Else
            ' Once PROVFNAME is present, the other provider columns are read with CStr and no
            ' DBNull test, so each of them must hold a value.
            Personal.ProvLastname = CStr(rwMain.Item("PROVLNAME")).Trim().ToUpper()
            Personal.ProvFirstname = CStr(rwMain.Item("PROVFNAME")).Trim().ToUpper()
            Personal.ProvMiddlename = CStr(rwMain.Item("PROVMNAME")).Trim().ToUpper()
            Personal.ProvCode = CStr(rwMain.Item("PROVCODE")).Trim().ToUpper()
            Personal.ProvTitle = CStr(rwMain.Item("PROVTITLE")).Trim().ToUpper()
            Personal.ProvAddress = CStr(rwMain.Item("PROVADDR")).Trim().ToUpper()
            Personal.ProvCity = CStr(rwMain.Item("PROVCITY")).Trim().ToUpper()
            ' PROVSTATE is resolved with the same state view as the patient's state. Here the
            ' result is also trimmed.
            Personal.ProvState = _GetStateByID(rwMain.Item("PROVSTATE"), dv_States).Trim().ToUpper()
            Personal.ProvZipCode = GetZipText(rwMain, "PROVZIP", "PROVZIPEXT")
            ' The phone and NAME33 are trimmed but not upper-cased, unlike the other provider
            ' fields.
            Personal.ProvPhone = CStr(rwMain.Item("PROVPHONE")).Trim()

            Personal.ProvName33 = CStr(rwMain.Item("PROVNAME33")).Trim()
            ' The ID33 and IDERef provider ids are keyed to the secondary insurer when billing
            ' secondary, and to the PINS insurer otherwise.
            If MyParent.IsBillSecondary Then
                ' When no secondary row was joined, SIIDINSUR holds the 0 filled in earlier, so
                ' the lookup uses insurer id 0.
                Personal.ProvAdditionalID = DM.Phys.GetID(rwMain.Item("PHYSID"), rwMain.Item("SIIDINSUR"), bsDbfDatasetPhys.IDType.ID33)
            Else
                Personal.ProvAdditionalID = DM.Phys.GetID(rwMain.Item("PHYSID"), rwMain.Item("PIIDINSUR"), bsDbfDatasetPhys.IDType.ID33)
            End If

            If MyParent.IsBillSecondary Then
                Personal.ProvAdditionalID2 = DM.Phys.GetID(rwMain.Item("PHYSID"), rwMain.Item("SIIDINSUR"), bsDbfDatasetPhys.IDType.IDERef)
            Else
                Personal.ProvAdditionalID2 = DM.Phys.GetID(rwMain.Item("PHYSID"), rwMain.Item("PIIDINSUR"), bsDbfDatasetPhys.IDType.IDERef)
            End If


        End If

        ' Only the first two characters of the admission hour name are kept, so a non-empty name
        ' must be at least two characters long. The admission type keeps only its first character.
        Personal.AdmHR = DM.AdmHR.GetNameById(rwMain.Item("IDADMHR"))
        If (Personal.AdmHR.Trim <> "") Then
            Personal.AdmHR = Personal.AdmHR.Trim.Substring(0, 2)
        End If
        Personal.AdmType = DM.AdmTypes.GetNameById(rwMain.Item("IDADMTYPE"))
        If (Personal.AdmType.Trim <> "") Then
            Personal.AdmType = Personal.AdmType.Trim.Substring(0, 1)
        End If
        ' Only the bill type code is trimmed. Unlike the admission fields, it is not cut to a
        ' fixed length.
        Personal.BillType = DM.BillTypes.GetCodeById(rwMain.Item("IDBILLTYPE")).Trim

        ' With SECASPRI set, the insured comes from the SI columns, otherwise from the PI columns.
        ' "As same" copies the patient's name. Otherwise the middle name stays blank, since no
        ' insured middle name is selected.
        If Personal.IsSecAsPri Then
            ' When no secondary row was joined, SIASSAME is the False filled in earlier, so the
            ' insured names come from the empty SI columns.
            If rwMain.Item("SIASSAME") Then
                Personal.lAsSame = True
                Personal.cILastname = CStr(rwMain.Item("LASTNAME")).Trim.ToUpper
                Personal.cIFirstname = CStr(rwMain.Item("FIRSTNAME")).Trim.ToUpper
                Personal.cIMiddlename = CStr(rwMain.Item("MIDDLENAME")).Trim.ToUpper
            Else
                Personal.lAsSame = False
                Personal.cILastname = CStr(rwMain.Item("SILASTNAME")).Trim.ToUpper
                Personal.cIFirstname = CStr(rwMain.Item("SIFIRSTNAM")).Trim.ToUpper
                Personal.cIMiddlename = ""
            End If
        Else
            ' PIASSAME is converted to Boolean by the If. A DBNull there, meaning no PINS row was
            ' joined, throws an InvalidCastException.
            If rwMain.Item("PIASSAME") Then
                Personal.lAsSame = True
                Personal.cILastname = CStr(rwMain.Item("LASTNAME")).Trim.ToUpper
                Personal.cIFirstname = CStr(rwMain.Item("FIRSTNAME")).Trim.ToUpper
                Personal.cIMiddlename = CStr(rwMain.Item("MIDDLENAME")).Trim.ToUpper

            Else
                Personal.lAsSame = False
                Personal.cILastname = CStr(rwMain.Item("PILASTNAME")).Trim.ToUpper
                Personal.cIFirstname = CStr(rwMain.Item("PIFIRSTNAM")).Trim.ToUpper
                Personal.cIMiddlename = ""
            End If

        End If

        ' The payer id comes from the PINS insurer in every mode.
        Personal.cPayerId = rwStr(rwPrimaryInsur, "IDENTIF").Trim

        ' PIIDNO is read with CStr and needs a joined PINS row. SIIDNO always has a value, because
        ' the SI columns were filled in when no secondary row was joined.
        Personal.PriIdNo = CStr(rwMain.Item("PIIDNO")).Trim().ToUpper()
        Personal.SecIdNo = CStr(rwMain.Item("SIIDNO")).Trim().ToUpper()

        ' The group number comes from the SI columns only when billing secondary and SECASPRI are
        ' both set.
        If MyParent.IsBillSecondary And Personal.IsSecAsPri Then
            Personal.cPatientGroupNo = CStr(rwMain.Item("SIGROUPNO")).Trim.ToUpper
        Else
            Personal.cPatientGroupNo = CStr(rwMain.Item("PIGROUPNO")).Trim.ToUpper
        End If


        ' The presence of IDADMITDX is the only test for the procedure block. The other UBPROCS
        ' columns, dates included, are read without DBNull checks.
        If Not rwMain.Item("IDADMITDX") Is DBNull.Value Then
            Personal.cAdmitDX = DM.Diagnos.GetCodeById(rwMain.Item("IDADMITDX")).Trim
            Personal.cPatReason1 = DM.Diagnos.GetCodeById(rwMain.Item("IDPATRSN1")).Trim
            Personal.cPatReason2 = DM.Diagnos.GetCodeById(rwMain.Item("IDPATRSN2")).Trim
            Personal.cPatReason3 = DM.Diagnos.GetCodeById(rwMain.Item("IDPATRSN3")).Trim
            Personal.cPrincipalProc = DM.ProcCode.GetCodeById(rwMain.Item("IDPRINPROC")).Trim
            ' The procedure dates are assigned directly. A NULL date beside a present IDADMITDX
            ' fails here if the target type cannot hold DBNull.
            Personal.dPrincipalDate = rwMain.Item("PRINDATE")
            Personal.cOtherProc1 = DM.ProcCode.GetCodeById(rwMain.Item("IDOTHPROC1")).Trim
            Personal.dOtherProcDate1 = rwMain.Item("PROC1DATE")
            Personal.cOtherProc2 = DM.ProcCode.GetCodeById(rwMain.Item("IDOTHPROC2")).Trim
            Personal.dOtherProcDate2 = rwMain.Item("PROC2DATE")
            Personal.cOtherProc3 = DM.ProcCode.GetCodeById(rwMain.Item("IDOTHPROC3")).Trim
            Personal.dOtherProcDate3 = rwMain.Item("PROC3DATE")
            Personal.cOtherProc4 = DM.ProcCode.GetCodeById(rwMain.Item("IDOTHPROC4")).Trim
            Personal.dOtherProcDate4 = rwMain.Item("PROC4DATE")
            Personal.cOtherProc5 = DM.ProcCode.GetCodeById(rwMain.Item("IDOTHPROC5")).Trim
            Personal.dOtherProcDate5 = rwMain.Item("PROC5DATE")
        End If

        ' The lowest-ID SYSINFO row supplies the company. NAME and CONTACT are cut to at most
        ' 20 characters.
        Dim rwMyUnit As DataRow = DM.GetFirstRow("SYSINFO ORDER BY ID")
        ' When SYSINFO has no rows, cCompanyName and cContact keep the values they had on the new
        ' object.
        If rwMyUnit IsNot Nothing Then
            ' Strings.Left returns the whole string when it is shorter than 20 characters. For
            ' example, a 25-character name keeps its first 20, and a 12-character name is kept
            ' whole.
            Personal.cCompanyName = Strings.Left(CStr(rwMyUnit("NAME")), 20)
            Personal.cContact = Strings.Left(CStr(rwMyUnit("CONTACT")), 20)

        End If
        ' The returned object holds one page's header, this page's service-line slice and its
        ' diagnosis slots. It keeps no link back to the views read here.
        Return Personal
    End Function


End Class
