' Builds the data for one printed CMS-1500 page from the claims a Page1500 lists. GetRep1500 runs
' a claims query whose insurance joins depend on the FrRpt1500 parent's billing-mode flags, then
' loads transactions, payments and lookup tables. Patient, insured, referring, supervising and
' provider fields come from the first claim row, which is the earliest date of service, while
' charge and balance totals add up every claim row. Only the page's ServLineFrom..ServLineTo
' service lines are copied, and their diagnosis codes are spread over the cDiag and cSite fields.
' The parent is also written (PatDef) and called (Set4DiagCodes), and #12/30/1899# serves as the
' empty-date marker.
Imports ZENTEVEL.Main
Imports ZENTEVEL.bsDbfDatasetPhys

''' <summary>
''' Keeps no data between calls: each GetRep1500 call runs every query again, so consecutive pages
''' of the same claims are built independently of one another.
''' </summary>
Public Class GetDataCMS1500
   ''' <summary>
   ''' Parent form whose IsBillPrimary, IsBillSecondary, IsBillTertiary and IsBillIndependent flags
   ''' choose the query and the insurer columns used; GetRep1500 also assigns its PatDef and calls
   ''' its Set4DiagCodes, so it must be set before the first call.
   ''' </summary>
   Private MyParent As FrRpt1500

   ''' <summary>
   ''' The parent is stored as given; a Nothing parent only fails later, at the first flag read
   ''' inside GetRep1500.
   ''' </summary>
   Public Sub New(ByVal oMyparent As FrRpt1500)
      MyParent = oMyparent
   End Sub

   ''' <summary>
   ''' Returns a new RptCMS1500Data for one page. Preconditions: lPage1500.IdsClaims yields a
   ''' non-empty id list for the IN clauses, the claims query returns at least one row, and
   ''' ServLineTo does not exceed the number of transaction rows across those claims; otherwise
   ''' indexing the first claim row or the service list throws.
   ''' </summary>
   Public Function GetRep1500(ByVal lPage1500 As Page1500) As RptCMS1500Data

      Dim sSQLText As String
      Dim DSClaim As DataSet
      Dim lIsTherapy As Boolean = False

      Dim IdPatinsPatient As Integer
      Dim IdPatinsSpouse As Integer
      Dim IdPatinsChild As Integer
      Dim IdPatinsOther As Integer

      Dim K As DataView
      Dim KK, KKD, KKPayNadj, KKStates As DataView

      Dim irow As Integer

      Dim drServices As DataRow
      Dim drClaim, drTran As DataRow
      Dim rowPhysSv As DataRow
      Dim nSvLicType As Integer
      Dim MinStartTime, MinEndTime As DateTime
      Dim vIdClaims As Integer
      Dim RightDiag As spArrayUnique
      Dim DaoDiag As String
      Dim tsAnes As System.TimeSpan
      Dim iClaim1, rTran As Integer
      Dim IdsClaims As ArrayList
      Dim myerror As System.Exception
      Dim DC As DataView
      Dim DCPaynadj As DataView
      Dim DPaynadj As DataView
      Dim oService As RptCMS1500Data.Service
      Dim oRet As RptCMS1500Data

      Dim vIdPatient As Integer

      Dim rowPatins As DataRow
      Dim rowIns, rowInsPri, rowInsuranceSelected, rowInsType, rowInsTypeSecondary, rowInsTyP As DataRowView
      Dim rowRefProv As DataRow
      Dim sRefereProvUPIN As String
      Dim sRefereUPIN As String
      Dim nRIdLicType As Integer
      Dim sRefereNPI As String
      Dim sRLicense As String
      Dim nPhysId As Integer
      Dim vProvUPIN As String
      Dim vProvNPI As String
      Dim vBillNPI As String

      ' Starts as the page's claim id but is replaced by the first claim row's ID once the query
      ' runs; that row may belong to a different claim of the page, because rows are sorted by
      ' date of service.
      vIdClaims = lPage1500.IdClaim

      ' The four queries select the same column list, so every later read by name works whichever
      ' branch ran; they differ only in which INSURDETAILS rows are joined as PINS (read through
      ' the PI-prefixed columns) and SINS (SI-prefixed). Here PINS is the Primary policy whose
      ' IDINSUR equals the claim's insurer and SINS is the active Secondary policy. Because these
      ' are left joins, a patient with two matching active rows yields one claim row per match.
      If MyParent.IsBillPrimary Then
         sSQLText = _
                  "select CLAIMS.*, " & _
                     "PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.MIDDLENAME, " & _
                     "PATIENT2.DOB, PATIENT2.SEX, PATIENT2.IDMARITAL, PATIENT2.IDEMPLSTAT, " & _
                     "PATIENT2.ADDRESS1, PATIENT2.CITY, PATIENT2.IDSTATE as PATIDSTATE, " & _
                     "PATIENT2.ZIPCODE, PATIENT2.ZIPEXT, PATIENT2.HOMEPHONE, PATIENT1.PAN, PATIENT2.ISSIGN, " & _
                     "PINS.IDINSUR AS PIIDINSUR, PINS.IDPATINS AS PIIDPATINS, " & _
                     "PINS.ASSAME AS PIASSAME, PINS.IDNO AS PIIDNO, " & _
                     "PINS.LASTNAME AS PILASTNAME, PINS.FIRSTNAM AS PIFIRSTNAM, " & _
                     "PINS.ISSIGN AS PIISSIGN, PINS.GROUPNO AS PIGROUPNO, " & _
                     "PINS.ADDRESS AS PIADDRESS, PINS.CITY AS PICITY, " & _
                     "PINS.IDSTATE AS PIIDSTATE, PINS.ZIPCODE AS PIZIPCODE, PINS.ZIPEXT AS PIZIPEXT, " & _
                     "PINS.EMPLOYER AS PIEMPLOYER, PINS.SEX AS PISEX, PINS.DOB AS PIDOB, " & _
                     "SINS.IDINSUR AS SIIDINSUR, SINS.IDPATINS AS SIIDPATINS, " & _
                     "SINS.ASSAME AS SIASSAME, SINS.IDNO AS SIIDNO, " & _
                     "SINS.LASTNAME AS SILASTNAME, SINS.FIRSTNAM AS SIFIRSTNAM, " & _
                     "SINS.ISSIGN AS SIISSIGN, SINS.GROUPNO AS SIGROUPNO, SINS.ADDRESS AS SIADDRESS, " & _
                     "SINS.CITY AS SICITY, SINS.IDSTATE AS SIIDSTATE, SINS.ZIPCODE AS SIZIPCODE, SINS.ZIPEXT AS SIZIPEXT, " & _
                     "SINS.EMPLOYER AS SIEMPLOYER, SINS.SEX AS SISEX, SINS.DOB AS SIDOB, " & _
                     "PATIENT2.SECASPRI, MARITAL.NAME as MARITAL, EMPLSTAT.NAME as EMPLSTAT, " & _
                     "FACILITY.FACILITY, FACILITY.ADDRESS as FADDRESS, FACILITY.CITY as FCITY, FACILITY.IDSTATE as FIDSTATE, FACILITY.ZIP as FZIPCODE, FACILITY.ZIPEXT as FZIPEXT, " & _
                     "FACILITY.BLUEID as FBLUEID, FACILITY.COMMERCID as FMCOMMERCIAL, FACILITY.MEDICARE as FMEDICARE, FACILITY.MEDICAID as FMEDICAID, FACILITY.FACNPI," & _
                     "PHYS.ID as PHYSID, PHYS.FIRSTNAME as PROVFNAME, PHYS.LASTNAME as PROVLNAME, PHYS.MIDDLENAME as PROVMNAME, PHYS.TITLE as PROVTITLE, PHYS.ADDRESS1 as PROVADDR, " & _
                     "PHYS.CITY as PROVCITY, PHYS.IDSTATE as PROVSTATE, PHYS.ZIP as PROVZIP, PHYS.ZIPEXT as PROVZIPEXT, " & _
                     "PHYS.PHONE as PROVPHONE, PHYS.PROVNPI, PHYS.BILLNPI, PHYS.PROVUPIN, " & _
                     "PHYS.TAXID as PROVTAXID, PHYS.NAME33 as PROVNAME33, " & _
                     "PHYS.TAXISSSN as PROVTAXSSN, " & _
                     "REFER.ID as REFERID, REFER.FIRSTNAME as REFFNAME, REFER.LASTNAME as REFLNAME, REFER.MIDDLENAME as REFMNAME, REFER.PROVNPI as REFPROVNPI, REFER.IDLICTYPE as RIDLICTYPE, " & _
                     "REFER.LICENSE as RLICENSE, REFER.REFLICENSE as REFLICENSE, REFER.PROVUPIN as REFPROVUPIN, REFER.TITLE as REFTITLE " & _
                  "from CLAIMS " & _
                     "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                     "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                     "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.IDINSUR=CLAIMS.IDINSUR " & _
                     "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                     "left join PHYS on CLAIMS.IDRENDPROV=PHYS.ID " & _
                     "left join PHYS REFER on CLAIMS.IDREFPROV=REFER.ID " & _
                     "left join MARITAL on PATIENT2.IDMARITAL=MARITAL.ID " & _
                     "left join EMPLSTAT on PATIENT2.IDEMPLSTAT=EMPLSTAT.ID " & _
                     "left join FACILITY on FACILITY.ID=CLAIMS.IDFACILITY" & _
                     " where CLAIMS.ID in (" & lPage1500.IdsClaims.GetIdsClaimsString & ")" & _
                     " order by CLAIMS.DOS"
      ElseIf MyParent.IsBillSecondary Then
         ' Secondary billing: PINS is any active Primary policy rather than one tied to
         ' CLAIMS.IDINSUR; the billed insurer is later read from the SI columns whenever
         ' IsBillSecondary is set.
         sSQLText = "select CLAIMS.*, " & _
                     "PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.MIDDLENAME, " & _
                     "PATIENT2.DOB, PATIENT2.SEX, PATIENT2.IDMARITAL, PATIENT2.IDEMPLSTAT, " & _
                     "PATIENT2.ADDRESS1, PATIENT2.CITY, PATIENT2.IDSTATE as PATIDSTATE, " & _
                     "PATIENT2.ZIPCODE, PATIENT2.ZIPEXT, PATIENT2.HOMEPHONE, PATIENT1.PAN, PATIENT2.ISSIGN, " & _
                     "PINS.IDINSUR AS PIIDINSUR, PINS.IDPATINS AS PIIDPATINS, " & _
                     "PINS.ASSAME AS PIASSAME, PINS.IDNO AS PIIDNO, " & _
                     "PINS.LASTNAME AS PILASTNAME, PINS.FIRSTNAM AS PIFIRSTNAM, " & _
                     "PINS.ISSIGN AS PIISSIGN, PINS.GROUPNO AS PIGROUPNO, " & _
                     "PINS.ADDRESS AS PIADDRESS, PINS.CITY AS PICITY, " & _
                     "PINS.IDSTATE AS PIIDSTATE, PINS.ZIPCODE AS PIZIPCODE, PINS.ZIPEXT AS PIZIPEXT, " & _
                     "PINS.EMPLOYER AS PIEMPLOYER, PINS.SEX AS PISEX, PINS.DOB AS PIDOB, " & _
                     "SINS.IDINSUR AS SIIDINSUR, SINS.IDPATINS AS SIIDPATINS, " & _
                     "SINS.ASSAME AS SIASSAME, SINS.IDNO AS SIIDNO, " & _
                     "SINS.LASTNAME AS SILASTNAME, SINS.FIRSTNAM AS SIFIRSTNAM, " & _
                     "SINS.ISSIGN AS SIISSIGN, SINS.GROUPNO AS SIGROUPNO, SINS.ADDRESS AS SIADDRESS, " & _
                     "SINS.CITY AS SICITY, SINS.IDSTATE AS SIIDSTATE, SINS.ZIPCODE AS SIZIPCODE, SINS.ZIPEXT AS SIZIPEXT, " & _
                     "SINS.EMPLOYER AS SIEMPLOYER, SINS.SEX AS SISEX, SINS.DOB AS SIDOB, " & _
                     "PATIENT2.SECASPRI, MARITAL.NAME as MARITAL, EMPLSTAT.NAME as EMPLSTAT, " & _
                     "FACILITY.FACILITY, FACILITY.ADDRESS as FADDRESS, FACILITY.CITY as FCITY, FACILITY.IDSTATE as FIDSTATE, FACILITY.ZIP as FZIPCODE, FACILITY.ZIPEXT as FZIPEXT, " & _
                     "FACILITY.BLUEID as FBLUEID, FACILITY.COMMERCID as FMCOMMERCIAL, FACILITY.MEDICARE as FMEDICARE, FACILITY.MEDICAID as FMEDICAID, FACILITY.FACNPI," & _
                     "PHYS.ID as PHYSID, PHYS.FIRSTNAME as PROVFNAME, PHYS.LASTNAME as PROVLNAME, PHYS.MIDDLENAME as PROVMNAME, PHYS.TITLE as PROVTITLE, PHYS.ADDRESS1 as PROVADDR, " & _
                     "PHYS.CITY as PROVCITY, PHYS.IDSTATE as PROVSTATE, PHYS.ZIP as PROVZIP, PHYS.ZIPEXT as PROVZIPEXT, " & _
                     "PHYS.PHONE as PROVPHONE, PHYS.PROVNPI, PHYS.BILLNPI, PHYS.PROVUPIN, " & _
                     "PHYS.TAXID as PROVTAXID, PHYS.NAME33 as PROVNAME33, " & _
                     "PHYS.TAXISSSN as PROVTAXSSN, " & _
                     "REFER.ID as REFERID, REFER.FIRSTNAME as REFFNAME, REFER.LASTNAME as REFLNAME, REFER.MIDDLENAME as REFMNAME, REFER.PROVNPI as REFPROVNPI, REFER.IDLICTYPE as RIDLICTYPE, " & _
                     "REFER.LICENSE as RLICENSE, REFER.REFLICENSE as REFLICENSE, REFER.PROVUPIN as REFPROVUPIN, REFER.TITLE as REFTITLE " & _
                  "from CLAIMS " & _
                     "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                     "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                     "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " & _
                     "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                     "left join PHYS on CLAIMS.IDRENDPROV=PHYS.ID " & _
                     "left join PHYS REFER on CLAIMS.IDREFPROV=REFER.ID " & _
                     "left join MARITAL on PATIENT2.IDMARITAL=MARITAL.ID " & _
                     "left join EMPLSTAT on PATIENT2.IDEMPLSTAT=EMPLSTAT.ID " & _
                     "left join FACILITY on FACILITY.ID=CLAIMS.IDFACILITY" & _
                     " where CLAIMS.ID in (" & lPage1500.IdsClaims.GetIdsClaimsString & ")" & _
                     " order by CLAIMS.DOS"

      ElseIf MyParent.IsBillTertiary Then

         ' Tertiary billing places the active Tertiary policy under the PI-prefixed aliases, so
         ' code that reads PI columns as the billed payer prints tertiary data, while the SI
         ' columns still hold the Secondary policy.
         sSQLText = "select CLAIMS.*, " & _
                     "PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.MIDDLENAME, " & _
                     "PATIENT2.DOB, PATIENT2.SEX, PATIENT2.IDMARITAL, PATIENT2.IDEMPLSTAT, " & _
                     "PATIENT2.ADDRESS1, PATIENT2.CITY, PATIENT2.IDSTATE as PATIDSTATE, " & _
                     "PATIENT2.ZIPCODE, PATIENT2.ZIPEXT, PATIENT2.HOMEPHONE, PATIENT1.PAN, PATIENT2.ISSIGN, " & _
                     "PINS.IDINSUR AS PIIDINSUR, PINS.IDPATINS AS PIIDPATINS, " & _
                     "PINS.ASSAME AS PIASSAME, PINS.IDNO AS PIIDNO, " & _
                     "PINS.LASTNAME AS PILASTNAME, PINS.FIRSTNAM AS PIFIRSTNAM, " & _
                     "PINS.ISSIGN AS PIISSIGN, PINS.GROUPNO AS PIGROUPNO, " & _
                     "PINS.ADDRESS AS PIADDRESS, PINS.CITY AS PICITY, " & _
                     "PINS.IDSTATE AS PIIDSTATE, PINS.ZIPCODE AS PIZIPCODE, PINS.ZIPEXT AS PIZIPEXT, " & _
                     "PINS.EMPLOYER AS PIEMPLOYER, PINS.SEX AS PISEX, PINS.DOB AS PIDOB, " & _
                     "SINS.IDINSUR AS SIIDINSUR, SINS.IDPATINS AS SIIDPATINS, " & _
                     "SINS.ASSAME AS SIASSAME, SINS.IDNO AS SIIDNO, " & _
                     "SINS.LASTNAME AS SILASTNAME, SINS.FIRSTNAM AS SIFIRSTNAM, " & _
                     "SINS.ISSIGN AS SIISSIGN, SINS.GROUPNO AS SIGROUPNO, SINS.ADDRESS AS SIADDRESS, " & _
                     "SINS.CITY AS SICITY, SINS.IDSTATE AS SIIDSTATE, SINS.ZIPCODE AS SIZIPCODE, SINS.ZIPEXT AS SIZIPEXT, " & _
                     "SINS.EMPLOYER AS SIEMPLOYER, SINS.SEX AS SISEX, SINS.DOB AS SIDOB, " & _
                     "PATIENT2.SECASPRI, MARITAL.NAME as MARITAL, EMPLSTAT.NAME as EMPLSTAT, " & _
                     "FACILITY.FACILITY, FACILITY.ADDRESS as FADDRESS, FACILITY.CITY as FCITY, FACILITY.IDSTATE as FIDSTATE, FACILITY.ZIP as FZIPCODE, FACILITY.ZIPEXT as FZIPEXT, " & _
                     "FACILITY.BLUEID as FBLUEID, FACILITY.COMMERCID as FMCOMMERCIAL, FACILITY.MEDICARE as FMEDICARE, FACILITY.MEDICAID as FMEDICAID, FACILITY.FACNPI," & _
                     "PHYS.ID as PHYSID, PHYS.FIRSTNAME as PROVFNAME, PHYS.LASTNAME as PROVLNAME, PHYS.MIDDLENAME as PROVMNAME, PHYS.TITLE as PROVTITLE, PHYS.ADDRESS1 as PROVADDR, " & _
                     "PHYS.CITY as PROVCITY, PHYS.IDSTATE as PROVSTATE, PHYS.ZIP as PROVZIP, PHYS.ZIPEXT as PROVZIPEXT, " & _
                     "PHYS.PHONE as PROVPHONE, PHYS.PROVNPI, PHYS.BILLNPI, PHYS.PROVUPIN, " & _
                     "PHYS.TAXID as PROVTAXID, PHYS.NAME33 as PROVNAME33, " & _
                     "PHYS.TAXISSSN as PROVTAXSSN, " & _
                     "REFER.ID as REFERID, REFER.FIRSTNAME as REFFNAME, REFER.LASTNAME as REFLNAME, REFER.MIDDLENAME as REFMNAME, REFER.PROVNPI as REFPROVNPI, REFER.IDLICTYPE as RIDLICTYPE, " & _
                     "REFER.LICENSE as RLICENSE, REFER.REFLICENSE as REFLICENSE, REFER.PROVUPIN as REFPROVUPIN, REFER.TITLE as REFTITLE " & _
                  "from CLAIMS " & _
                     "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                     "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                     "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Tertiary' and PINS.ISACTIVE " & _
                     "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " & _
                     "left join PHYS on CLAIMS.IDRENDPROV=PHYS.ID " & _
                     "left join PHYS REFER on CLAIMS.IDREFPROV=REFER.ID " & _
                     "left join MARITAL on PATIENT2.IDMARITAL=MARITAL.ID " & _
                     "left join EMPLSTAT on PATIENT2.IDEMPLSTAT=EMPLSTAT.ID " & _
                     "left join FACILITY on FACILITY.ID=CLAIMS.IDFACILITY" & _
                     " where CLAIMS.ID in (" & lPage1500.IdsClaims.GetIdsClaimsString & ")" & _
                     " order by CLAIMS.DOS"

      Else
         ' Any other mode joins the Independent policy matching the claim's insurer as PINS and
         ' the active Tertiary policy as SINS.
         sSQLText = "select CLAIMS.*, " & _
                     "PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.MIDDLENAME, " & _
                     "PATIENT2.DOB, PATIENT2.SEX, PATIENT2.IDMARITAL, PATIENT2.IDEMPLSTAT, " & _
                     "PATIENT2.ADDRESS1, PATIENT2.CITY, PATIENT2.IDSTATE as PATIDSTATE, " & _
                     "PATIENT2.ZIPCODE, PATIENT2.ZIPEXT, PATIENT2.HOMEPHONE, PATIENT1.PAN, PATIENT2.ISSIGN, " & _
                     "PINS.IDINSUR AS PIIDINSUR, PINS.IDPATINS AS PIIDPATINS, " & _
                     "PINS.ASSAME AS PIASSAME, PINS.IDNO AS PIIDNO, " & _
                     "PINS.LASTNAME AS PILASTNAME, PINS.FIRSTNAM AS PIFIRSTNAM, " & _
                     "PINS.ISSIGN AS PIISSIGN, PINS.GROUPNO AS PIGROUPNO, " & _
                     "PINS.ADDRESS AS PIADDRESS, PINS.CITY AS PICITY, " & _
                     "PINS.IDSTATE AS PIIDSTATE, PINS.ZIPCODE AS PIZIPCODE, PINS.ZIPEXT AS PIZIPEXT, " & _
                     "PINS.EMPLOYER AS PIEMPLOYER, PINS.SEX AS PISEX, PINS.DOB AS PIDOB, " & _
                     "SINS.IDINSUR AS SIIDINSUR, SINS.IDPATINS AS SIIDPATINS, " & _
                     "SINS.ASSAME AS SIASSAME, SINS.IDNO AS SIIDNO, " & _
                     "SINS.LASTNAME AS SILASTNAME, SINS.FIRSTNAM AS SIFIRSTNAM, " & _
                     "SINS.ISSIGN AS SIISSIGN, SINS.GROUPNO AS SIGROUPNO, SINS.ADDRESS AS SIADDRESS, " & _
                     "SINS.CITY AS SICITY, SINS.IDSTATE AS SIIDSTATE, SINS.ZIPCODE AS SIZIPCODE, SINS.ZIPEXT AS SIZIPEXT, " & _
                     "SINS.EMPLOYER AS SIEMPLOYER, SINS.SEX AS SISEX, SINS.DOB AS SIDOB, " & _
                     "PATIENT2.SECASPRI, MARITAL.NAME as MARITAL, EMPLSTAT.NAME as EMPLSTAT, " & _
                     "FACILITY.FACILITY, FACILITY.ADDRESS as FADDRESS, FACILITY.CITY as FCITY, FACILITY.IDSTATE as FIDSTATE, FACILITY.ZIP as FZIPCODE, FACILITY.ZIPEXT as FZIPEXT, " & _
                     "FACILITY.BLUEID as FBLUEID, FACILITY.COMMERCID as FMCOMMERCIAL, FACILITY.MEDICARE as FMEDICARE, FACILITY.MEDICAID as FMEDICAID, FACILITY.FACNPI," & _
                     "PHYS.ID as PHYSID, PHYS.FIRSTNAME as PROVFNAME, PHYS.LASTNAME as PROVLNAME, PHYS.MIDDLENAME as PROVMNAME, PHYS.TITLE as PROVTITLE, PHYS.ADDRESS1 as PROVADDR, " & _
                     "PHYS.CITY as PROVCITY, PHYS.IDSTATE as PROVSTATE, PHYS.ZIP as PROVZIP, PHYS.ZIPEXT as PROVZIPEXT, " & _
                     "PHYS.PHONE as PROVPHONE, PHYS.PROVNPI, PHYS.BILLNPI, PHYS.PROVUPIN, " & _
                     "PHYS.TAXID as PROVTAXID, PHYS.NAME33 as PROVNAME33, " & _
                     "PHYS.TAXISSSN as PROVTAXSSN, " & _
                     "REFER.ID as REFERID, REFER.FIRSTNAME as REFFNAME, REFER.LASTNAME as REFLNAME, REFER.MIDDLENAME as REFMNAME, REFER.PROVNPI as REFPROVNPI, REFER.IDLICTYPE as RIDLICTYPE, " & _
                     "REFER.LICENSE as RLICENSE, REFER.REFLICENSE as REFLICENSE, REFER.PROVUPIN as REFPROVUPIN, REFER.TITLE as REFTITLE " & _
                  "from CLAIMS " & _
                     "join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " & _
                     "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " & _
                     "left join INSURDETAILS PINS on CLAIMS.IDPATIENT=PINS.IDPATIENT and PINS.INSTYPE='Independent' and PINS.IDINSUR=CLAIMS.IDINSUR " & _
                     "left join INSURDETAILS SINS on CLAIMS.IDPATIENT=SINS.IDPATIENT and SINS.INSTYPE='Tertiary' and SINS.ISACTIVE " & _
                     "left join PHYS on CLAIMS.IDRENDPROV=PHYS.ID " & _
                     "left join PHYS REFER on CLAIMS.IDREFPROV=REFER.ID " & _
                     "left join MARITAL on PATIENT2.IDMARITAL=MARITAL.ID " & _
                     "left join EMPLSTAT on PATIENT2.IDEMPLSTAT=EMPLSTAT.ID " & _
                     "left join FACILITY on FACILITY.ID=CLAIMS.IDFACILITY" & _
                     " where CLAIMS.ID in (" & lPage1500.IdsClaims.GetIdsClaimsString & ")" & _
                     " order by CLAIMS.DOS"

      End If

      ' K holds one row per claim (per join match), ordered by CLAIMS.DOS; row 0 is read as the
      ' page's header row below.
      K = Main.DM.GetData(sSQLText)

      '27.11.2011
      sSQLText = "select TRANSACT.*, SERVTP.CODE as SERVTP, " & _
                  "SERVPL.CODE as SERVPL, " & _
                  "nvl(D1.CODE,space(10)) as DIAGCODE1 , " & _
                  "nvl(D2.CODE,space(10)) as DIAGCODE2, " & _
                  "nvl(D3.CODE,space(10)) as DIAGCODE3, " & _
                  "nvl(D4.CODE,space(10)) as DIAGCODE4 , " & _
                  "nvl(D5.CODE,space(10)) as DIAGCODE5 , " & _
                  "nvl(D6.CODE,space(10)) as DIAGCODE6 " & _
                  "from TRANSACT " & _
                  "left join SERVTP on TRANSACT.IDSERVTP=SERVTP.ID " & _
                  "left join SERVPL on TRANSACT.IDSERVPL=SERVPL.ID " & _
                  "left join DIAGNOS as D1 on TRANSACT.IDDIAGNOS=D1.ID " & _
                  "left join DIAGNOS as D2 on TRANSACT.IDDIAGNOS2=D2.ID " & _
                  "left join DIAGNOS as D3 on TRANSACT.IDDIAGNOS3=D3.ID " & _
                  "left join DIAGNOS as D4 on TRANSACT.IDDIAGNOS4=D4.ID " & _
                  "left join DIAGNOS as D5 on TRANSACT.IDDIAGNOS5=D5.ID " & _
                  "left join DIAGNOS as D6 on TRANSACT.IDDIAGNOS6=D6.ID " & _
                  "where IDCLAIMS in (" & lPage1500.IdsClaims.GetIdsClaimsString & ") order by SERVFROM"

      ' Transactions of every claim on the page, sorted by SERVFROM across claims, which is the
      ' order service lines are numbered in. nvl with space(10) makes each DIAGCODEn a blank
      ' string instead of null, so the CStr(...).Trim calls in the service loop give an empty
      ' string for an absent diagnosis.
      DC = DM.GetData(sSQLText)

      '26.12.2012
      sSQLText = "select IDCLAIMS, sum(AMOUNT) as PAID from PAYNADJ group by IDCLAIMS where PAYNADJ.PNBTYPE<>" & CN_BILLED_2.ToString & " and PAYNADJ.PNBTYPE<>" & CN_ADJUSTMENTS_3.ToString & " and PAYNADJ.PNBTYPE<>" & CN_REASSIGN_8.ToString & " and PAYNADJ.PNBTYPE<>" & CN_PAT_RESPONSIBILITY_10.ToString & " and IDCLAIMS in(" & lPage1500.IdsClaims.GetIdsClaimsString & ") "

      ' Returns one summed PAID row per claim, leaving out billed, adjustment, reassign and
      ' patient-responsibility entries; every row is added into nPaid, so the paid amount covers
      ' all claims on the page.
      DPaynadj = DM.GetData(sSQLText)
      '13.03.2014
      sSQLText = "select ID, IDCLAIMS, PNBDATE, PNBTYPE, PNBTYPE2 from PAYNADJ " & _
                 "order by IDCLAIMS, ID, PNBDATE " & _
                 "where IDCLAIMS in(" & lPage1500.IdsClaims.GetIdsClaimsString & ") "
      ' Raw PAYNADJ rows with both type columns, read only for the billed-secondary check near the
      ' end.
      DCPaynadj = DM.GetData(sSQLText)

      ' Whole lookup tables are loaded so later lookups by id run in memory: KKStates for state
      ' text, KKD for INSTYPE rows, KK for INSUR rows and KKPayNadj, despite its name, for PATINS
      ' relationship rows.
      sSQLText = "select * from STATES"
      KKStates = DM.GetData(sSQLText)

      sSQLText = "select * from INSTYPE"
      KKD = DM.GetData(sSQLText)

      sSQLText = "select * from INSUR"
      KK = DM.GetData(sSQLText)

      sSQLText = "select * from PATINS"
      KKPayNadj = DM.GetData(sSQLText)

      ' Zero means the relationship name was not found in PATINS; see the Select Case on
      ' nIDPatinsPri for how a zero id can still match.
      IdPatinsPatient = 0
      IdPatinsSpouse = 0
      IdPatinsChild = 0
      IdPatinsOther = 0

      Dim PatinsName As String
      ' Maps relationship names to PATINS ids after Trim and ToUpper, so " self " counts as SELF.
      ' If two rows carry the same name, the later row's id wins; names other than the four are
      ' ignored.
      For Each rowPatins In KKPayNadj.Table.Rows

         irow = CInt(rowPatins("ID"))
         PatinsName = CStr(rowPatins("NAME")).Trim.ToUpper
         Select Case PatinsName
            Case "SELF"
               IdPatinsPatient = irow
            Case "SPOUSE"
               IdPatinsSpouse = irow
            Case "CHILD"
               IdPatinsChild = irow
            Case "OTHER"
               IdPatinsOther = irow
         End Select

      Next

      ' Relations.Add with two columns also creates a unique constraint on CLAIMS.ID and a foreign
      ' key on TRANSACT.IDCLAIMS, so duplicate claim rows from the insurance joins, or a
      ' transaction whose claim is absent from K, make this call throw.
      DSClaim = New DataSet
      K.Table.TableName = "CLAIMS"
      DC.Table.TableName = "TRANSACT"
      DSClaim.Tables.Add(K.Table)
      DSClaim.Tables.Add(DC.Table)
      DSClaim.Relations.Add("CLAIMS2TRANSACT", K.Table.Columns("ID"), DC.Table.Columns("IDCLAIMS"))

      ' All header fields come from this one row; with the DOS ordering it is the earliest claim.
      ' An empty claims result throws IndexOutOfRangeException here.
      drClaim = K.Table.Rows(0)

      ' No active secondary policy leaves every SI column null. Writing zero, empty or False into
      ' the row lets later CInt, CStr and CBool calls on SI columns run without a DBNull cast
      ' error, and SIIDINSUR = 0 becomes the no-secondary test used below. SIDOB is not filled,
      ' which is why DOBSec is guarded separately.
      If TypeOf (drClaim("SIIDINSUR")) Is DBNull Then

         drClaim("SIIDINSUR") = 0

         drClaim("SIIDNO") = ""
         drClaim("SIGROUPNO") = ""
         drClaim("SIEMPLOYER") = ""
         drClaim("SIASSAME") = False

         drClaim("SILASTNAME") = ""
         drClaim("SIFIRSTNAM") = ""
         drClaim("SIADDRESS") = ""
         drClaim("SICITY") = ""
         drClaim("SIIDSTATE") = 0
         drClaim("SIZIPCODE") = ""
         drClaim("SIZIPEXT") = ""

         drClaim("SIIDPATINS") = 0
         drClaim("SIISSIGN") = False
         drClaim("SISEX") = ""

      End If


      ' From here vIdClaims is the first row's claim, which the billed-secondary scan compares
      ' against.
      vIdClaims = drClaim("ID")
      vIdPatient = drClaim("IDPATIENT") '09.08.2011

      oRet = New RptCMS1500Data

      oRet.Page1500 = lPage1500
      ' SECASPRI from the patient record decides, together with the mode flags, which policy
      ' supplies insured name, address and group number below, and it suppresses several
      ' secondary-only fields.
      oRet.IsSecAsPri = drClaim("SECASPRI")
      oRet.IsBillSecondary = MyParent.IsBillSecondary
      oRet.IsBillTertiary = MyParent.IsBillTertiary '03.08.2011
      oRet.IsBillIndependent = MyParent.IsBillIndependent

      '01.03.2014
      If MyParent.IsBillSecondary Then
         ' The insurer whose settings drive the form (name, address, print flags, type) is the
         ' secondary insurer in secondary mode and the PI insurer otherwise, which in tertiary
         ' mode is the tertiary policy's insurer.
         rowInsPri = ScanFind(drClaim("SIIDINSUR"), KK)
      Else
         rowInsPri = ScanFind(drClaim("PIIDINSUR"), KK)
      End If

      '01.03.2014
      rowIns = ScanFind(drClaim("PIIDINSUR"), KK)
      ' rowIns, found just above, always points at the PI insurer and only feeds InsPriName;
      ' rowInsuranceSelected is the same row as rowInsPri at this point, before rowInsPri is
      ' reassigned further down.
      rowInsuranceSelected = rowInsPri

      ' Without a matching insurer, all insurer-driven flags fall back to False and iClaim1 to 0,
      ' which makes the insurance type OTHER below.
      If rowInsuranceSelected Is Nothing Then

         iClaim1 = 0
         oRet.cInsName = ""

         oRet.cInsAddress = ""
         oRet.cInsAddress2 = ""
         oRet.cInsCity = ""
         oRet.cInsState = ""
         oRet.cInsZipCode = ""
         oRet.lAssignment = False
         oRet.IsRef19Box = False
         oRet.IsFacName = False
         oRet.IsNotPrFac = False
         oRet.IsInsurPaym1500 = False
         oRet.IsOnly1Pt = False
         '09.01.2010
         oRet.YrFmt4Dgt = False
         oRet.IsNot24J = False

         lIsTherapy = False
         oRet.Is11Blank = False
         oRet.Is11BranchesBlank = False

         oRet.RefIdInBox23 = False

      Else
         ' iClaim1 temporarily holds the insurer's INSTYPE id; it is copied to nIDInstype before
         ' being reused for the secondary insurer.
         iClaim1 = rowInsuranceSelected("IDINSTYPE")

         oRet.cInsName = CStr(rowInsuranceSelected("NAME")).Trim.ToUpper
         oRet.cInsAddress = CStr(rowInsuranceSelected("ADDRESS")).Trim.ToUpper
         oRet.cInsAddress2 = CStr(rowInsuranceSelected("ADDRESS2")).Trim.ToUpper
         oRet.cInsCity = CStr(rowInsuranceSelected("CITY")).Trim.ToUpper

         oRet.cInsState = _GetStateByID(rowInsuranceSelected("IDSTATE"), KKStates).ToUpper
         oRet.cInsZipCode = GetZipText(rowInsuranceSelected, "ZIP", "ZIPEXT")
         oRet.IsRef19Box = CBool(rowInsuranceSelected("REF19BOX"))
         oRet.IsFacName = CBool(rowInsuranceSelected("ISFACNAME"))
         oRet.IsInsurPaym1500 = CBool(rowInsuranceSelected("ISPAYM1500"))
         oRet.IsNot24J = CBool(rowInsuranceSelected("ISNOT24J"))  '09.01.2013 
         oRet.YrFmt4Dgt = CBool(rowInsuranceSelected("YRFMT4DGT")) '09.01.2013

         oRet.Is11Blank = CBool(rowInsuranceSelected("IS11BLANK"))
         oRet.Is11BranchesBlank = CBool(rowInsuranceSelected("ABCD11BLNK"))
         '
         oRet.RefIdInBox23 = CBool(rowInsuranceSelected("REFIDBOX23")) '04.08.2011

         ' Assignment is accepted only as the letter Y after trimming, in either case; any other
         ' value, including blank, means no assignment.
         If CStr(rowInsuranceSelected("ASSIGNMENT")).Trim.ToUpper = "Y" Then
            oRet.lAssignment = True
         Else
            oRet.lAssignment = False
         End If

         ' The ANES1500 flag switches the units column of the service lines: when set, only the
         ' first transaction gets TOTMINUTES instead of day or unit counts.
         lIsTherapy = CBool(rowInsuranceSelected("ANES1500")) '04.04.2011

         oRet.IsBlank31 = CBool(rowInsuranceSelected("ISBLANK31"))
         oRet.IsNotPrFac = False

         If (CBool(rowInsuranceSelected("ISNOTPRFAC"))) Then
            oRet.IsNotPrFac = True
         End If
         oRet.IsOnly1Pt = CBool(rowInsuranceSelected("ISONLY1PT"))
         '----------------------17.01.2013
      End If

      oRet.nIDInstype = iClaim1

      If iClaim1 > 0 Then
         ' The type row is looked up only for a positive id; 0 stands for no insurer found and
         ' maps to OTHER.
         rowInsType = ScanFind(iClaim1, KKD)
      Else
         rowInsType = Nothing
      End If

      '28.12.2013
      If rowInsPri IsNot Nothing Then
         ' When no insurer row was found, nInsTypePB33 keeps whatever value the new RptCMS1500Data
         ' starts with.
         oRet.nInsTypePB33 = CInt(rowInsPri("PB33"))
      End If

      If rowInsType Is Nothing Then
         oRet.nInsType = RptCMS1500Data.InsuranceType.OTHER

      Else

         ' The INSTYPE name is trimmed and upper-cased before matching, so only these six
         ' spellings select a specific type; FECA maps to FECA_BLK_LUNG and any other name to
         ' OTHER.
         Select Case CStr(rowInsType("NAME")).Trim.ToUpper
            Case "BLUE CROSS/SHIELD"
               oRet.nInsType = RptCMS1500Data.InsuranceType.BLUE_CROSS_SHIELD
            Case "MEDICARE"
               oRet.nInsType = RptCMS1500Data.InsuranceType.MEDICARE
            Case "MEDICAID"
               oRet.nInsType = RptCMS1500Data.InsuranceType.MEDICAID
            Case "CHAMPUS"
               oRet.nInsType = RptCMS1500Data.InsuranceType.CHAMPUS
            Case "FECA"
               oRet.nInsType = RptCMS1500Data.InsuranceType.FECA_BLK_LUNG
            Case "GROUP HEALTH PLAN"
               oRet.nInsType = RptCMS1500Data.InsuranceType.GROUP_HEALTH_PLAN
            Case Else
               oRet.nInsType = RptCMS1500Data.InsuranceType.OTHER
         End Select
      End If

      ' When the secondary policy is printed as the primary, nInsSecondaryType is left unassigned.
      ' Otherwise a positive SIIDINSUR (zero after the null-fill above means none) looks up the
      ' secondary insurer and then its INSTYPE row.
      If oRet.IsSecAsPri Then
      ElseIf CInt(drClaim("SIIDINSUR")) > 0 Then
         ' rowInsTypeSecondary holds the secondary insurer's INSUR row, not an INSTYPE row, and is
         ' reused later for InsSecName; it stays Nothing in the other branches.
         rowInsTypeSecondary = ScanFind(drClaim("SIIDINSUR"), KK)
         If rowInsTypeSecondary Is Nothing Then
            oRet.nInsSecondaryType = 7
         Else
            ' Reusing iClaim1 does not disturb the primary type, because nIDInstype was already
            ' copied from it.
            iClaim1 = rowInsTypeSecondary("IDINSTYPE")
            rowInsTyP = ScanFind(iClaim1, KKD)

            '22.12.2011
            If rowInsTyP Is Nothing Then
               oRet.nInsSecondaryType = 7
            Else
               ' Same name matching as the primary type, but to plain integers: 0, 1, 2, 3, 6 and
               ' 5 for the six known names, and 7 for anything else or for an absent insurer or
               ' type row; 4 is never produced here.
               Select Case CStr(rowInsTyP("NAME")).Trim.ToUpper
                  Case "BLUE CROSS/SHIELD"
                     oRet.nInsSecondaryType = 0
                  Case "MEDICARE"
                     oRet.nInsSecondaryType = 1
                  Case "MEDICAID"
                     oRet.nInsSecondaryType = 2
                  Case "CHAMPUS"
                     oRet.nInsSecondaryType = 3
                  Case "FECA"
                     oRet.nInsSecondaryType = 6
                  Case "GROUP HEALTH PLAN"
                     oRet.nInsSecondaryType = 5
                  Case Else
                     oRet.nInsSecondaryType = 7
               End Select
            End If
         End If
      Else
         oRet.nInsSecondaryType = 7
      End If

      oRet.PriIdNo = CStr(drClaim("PIIDNO")).Trim.ToUpper
      oRet.SecIdNo = CStr(drClaim("SIIDNO")).Trim.ToUpper
      oRet.PatLastName = CStr(drClaim("LASTNAME")).Trim.ToUpper
      oRet.PatFirstName = CStr(drClaim("FIRSTNAME")).Trim.ToUpper
      oRet.PatMiddleName = CStr(drClaim("MIDDLENAME")).Trim.ToUpper
      oRet.dDOB = drClaim("DOB")
      oRet.cSex = CStr(drClaim("SEX")).Trim.ToUpper
      '

      If MyParent.IsBillSecondary Then
         ' In secondary mode, and in SecAsPri mode, the SI policy supplies the insured name;
         ' otherwise the PI policy does. When ASSAME is set, the patient's own name, middle name
         ' included, is used; a separate insured gets an empty middle name because no insured
         ' middle-name column is selected.
         If CBool(drClaim("SIASSAME")) Then
            oRet.IsAsSameFirst = True
            oRet.cILastname = CStr(drClaim("LASTNAME")).Trim.ToUpper
            oRet.cIFirstname = CStr(drClaim("FIRSTNAME")).Trim.ToUpper
            oRet.cIMiddlename = CStr(drClaim("MIDDLENAME")).Trim.ToUpper
         Else
            oRet.IsAsSameFirst = False
            oRet.cILastname = CStr(drClaim("SILASTNAME")).Trim.ToUpper
            oRet.cIFirstname = CStr(drClaim("SIFIRSTNAM")).Trim.ToUpper
            oRet.cIMiddlename = ""
         End If
      ElseIf oRet.IsSecAsPri Then
         '13.02.14
         If CBool(drClaim("SIASSAME")) Then
            oRet.IsAsSameFirst = True
            oRet.cILastname = CStr(drClaim("LASTNAME")).Trim.ToUpper
            oRet.cIFirstname = CStr(drClaim("FIRSTNAME")).Trim.ToUpper
            oRet.cIMiddlename = CStr(drClaim("MIDDLENAME")).Trim.ToUpper
         Else
            oRet.IsAsSameFirst = False
            oRet.cILastname = CStr(drClaim("SILASTNAME")).Trim.ToUpper
            oRet.cIFirstname = CStr(drClaim("SIFIRSTNAM")).Trim.ToUpper
            oRet.cIMiddlename = ""
         End If
      Else
         If CBool(drClaim("PIASSAME")) Then
            oRet.IsAsSameFirst = True
            oRet.cILastname = CStr(drClaim("LASTNAME")).Trim.ToUpper
            oRet.cIFirstname = CStr(drClaim("FIRSTNAME")).Trim.ToUpper
            oRet.cIMiddlename = CStr(drClaim("MIDDLENAME")).Trim.ToUpper
         Else
            oRet.IsAsSameFirst = False
            oRet.cILastname = CStr(drClaim("PILASTNAME")).Trim.ToUpper
            oRet.cIFirstname = CStr(drClaim("PIFIRSTNAM")).Trim.ToUpper
            oRet.cIMiddlename = ""
         End If
      End If
      ' These two flags are copied as stored, independent of mode, alongside the mode-dependent
      ' IsAsSameFirst.
      oRet.IsAsSamePri = CBool(drClaim("PIASSAME"))
      oRet.IsAsSameSec = CBool(drClaim("SIASSAME"))
      oRet.PatAddress = CStr(drClaim("ADDRESS1")).Trim.ToUpper
      oRet.PatCity = CStr(drClaim("CITY")).Trim.ToUpper
      oRet.PatState = _GetStateByID(drClaim("PATIDSTATE"), KKStates).ToUpper
      oRet.PatZipCode = GetZipText(drClaim, "ZIPCODE", "ZIPEXT")
      oRet.PatPhone = CStr(drClaim("HOMEPHONE")).Trim.ToUpper

      ' ASSAME forces the SELF id from PATINS in place of the stored PIIDPATINS, and likewise for
      ' the secondary policy below.
      If CBool(drClaim("PIASSAME")) Then
         oRet.nIDPatinsPri = IdPatinsPatient
      Else
         oRet.nIDPatinsPri = CInt(drClaim("PIIDPATINS"))
      End If

      If CBool(drClaim("SIASSAME")) Then
         oRet.nIDPatinsSec = IdPatinsPatient
      Else
         oRet.nIDPatinsSec = CInt(drClaim("SIIDPATINS"))
      End If

      ' Select Case picks the first Case whose value equals the id, so ids left at 0 interact:
      ' with PATINS rows SELF=1, SPOUSE=2, CHILD=3 and no OTHER, IdPatinsOther is 0 and a stored
      ' PIIDPATINS of 0 becomes OTHER. An id matching none leaves RelationShipPri at its initial
      ' value.
      Select Case oRet.nIDPatinsPri
         Case IdPatinsPatient
            oRet.RelationShipPri = RptCMS1500Data.Relationship.SELF

         Case IdPatinsSpouse
            oRet.RelationShipPri = RptCMS1500Data.Relationship.SPOUSE

         Case IdPatinsChild
            oRet.RelationShipPri = RptCMS1500Data.Relationship.CHILD

         Case IdPatinsOther
            oRet.RelationShipPri = RptCMS1500Data.Relationship.OTHER

      End Select

      ' Same mapping for the secondary policy; after the null-fill, a claim without secondary
      ' insurance has SIIDPATINS 0 and may match a relationship whose id stayed 0.
      Select Case oRet.nIDPatinsSec
         Case IdPatinsPatient
            oRet.RelationShipSec = RptCMS1500Data.Relationship.SELF

         Case IdPatinsSpouse
            oRet.RelationShipSec = RptCMS1500Data.Relationship.SPOUSE

         Case IdPatinsChild
            oRet.RelationShipSec = RptCMS1500Data.Relationship.CHILD

         Case IdPatinsOther
            oRet.RelationShipSec = RptCMS1500Data.Relationship.OTHER

      End Select


      ' Insured address follows the same source choice as the insured name, except that the
      ' SecAsPri case reads PI columns when SIASSAME is False. A separate insured's phone is
      ' always blank, since no insured phone column is selected.
      If MyParent.IsBillSecondary Then
         If CBool(drClaim("SIASSAME")) Then
            oRet.cIAddress = CStr(drClaim("ADDRESS1")).Trim.ToUpper
            oRet.cICity = CStr(drClaim("CITY")).Trim.ToUpper
            oRet.cIState = _GetStateByID(drClaim("PATIDSTATE"), KKStates).ToUpper
            oRet.cIZipCode = GetZipText(drClaim, "ZIPCODE", "ZIPEXT")
            oRet.cIPhone = CStr(drClaim("HOMEPHONE")).Trim.ToUpper
         Else
            oRet.cIAddress = CStr(drClaim("SIADDRESS")).Trim.ToUpper
            oRet.cICity = CStr(drClaim("SICITY")).Trim.ToUpper
            oRet.cIState = _GetStateByID(drClaim("SIIDSTATE"), KKStates).ToUpper
            oRet.cIZipCode = GetZipText(drClaim, "SIZIPCODE", "SIZIPEXT")
            oRet.cIPhone = "" '20.09.2013
         End If
      ElseIf oRet.IsSecAsPri Then
         If CBool(drClaim("SIASSAME")) Then
            oRet.cIAddress = CStr(drClaim("ADDRESS1")).Trim.ToUpper
            oRet.cICity = CStr(drClaim("CITY")).Trim.ToUpper
            oRet.cIState = _GetStateByID(drClaim("PATIDSTATE"), KKStates).ToUpper
            oRet.cIZipCode = GetZipText(drClaim, "ZIPCODE", "ZIPEXT")
            oRet.cIPhone = CStr(drClaim("HOMEPHONE")).Trim.ToUpper
         Else
            oRet.cIAddress = CStr(drClaim("PIADDRESS")).Trim.ToUpper
            oRet.cICity = CStr(drClaim("PICITY")).Trim.ToUpper
            oRet.cIState = _GetStateByID(drClaim("PIIDSTATE"), KKStates).ToUpper
            oRet.cIZipCode = GetZipText(drClaim, "PIZIPCODE", "PIZIPEXT")
            oRet.cIPhone = "" '20.09.2013
         End If
      Else
         If CBool(drClaim("PIASSAME")) Then
            oRet.cIAddress = CStr(drClaim("ADDRESS1")).Trim.ToUpper
            oRet.cICity = CStr(drClaim("CITY")).Trim.ToUpper
            oRet.cIState = _GetStateByID(drClaim("PATIDSTATE"), KKStates).ToUpper
            oRet.cIZipCode = GetZipText(drClaim, "ZIPCODE", "ZIPEXT")
            oRet.cIPhone = CStr(drClaim("HOMEPHONE")).Trim.ToUpper
         Else
            oRet.cIAddress = CStr(drClaim("PIADDRESS")).Trim.ToUpper
            oRet.cICity = CStr(drClaim("PICITY")).Trim.ToUpper
            oRet.cIState = _GetStateByID(drClaim("PIIDSTATE"), KKStates).ToUpper
            oRet.cIZipCode = GetZipText(drClaim, "PIZIPCODE", "PIZIPEXT")
            oRet.cIPhone = ""
         End If
      End If

      ' The raw id is copied as is; the enum below is derived from the joined MARITAL name.
      oRet.nIDMarital = drClaim("IDMARITAL")

      ' A null name (no MARITAL row joined) gives UNKNOWN; SINGLE maps to UNMARRIED, MARRIED to
      ' MARRIED, and any other stored name to OTHER.
      If TypeOf (drClaim("MARITAL")) Is DBNull Then
         oRet.nMarital = RptCMS1500Data.MaritalStatus.UNKNOWN
      Else
         Select Case CStr(drClaim("MARITAL")).Trim.ToUpper
            Case "SINGLE"
               oRet.nMarital = RptCMS1500Data.MaritalStatus.UNMARRIED
            Case "MARRIED"
               oRet.nMarital = RptCMS1500Data.MaritalStatus.MARRIED
            Case Else
               oRet.nMarital = RptCMS1500Data.MaritalStatus.OTHER
         End Select
      End If

      oRet.nIDEmplStat = drClaim("IDEMPLSTAT")

      ' Only EMPLOYED, FT STUDENT and PT STUDENT map to their own values; both a null name and any
      ' other name give UNKNOWN.
      If TypeOf (drClaim("EMPLSTAT")) Is DBNull Then
         oRet.nEmplStat = RptCMS1500Data.EmploymentStatus.UNKNOWN
      Else
         Select Case CStr(drClaim("EMPLSTAT")).Trim.ToUpper
            Case "EMPLOYED"
               oRet.nEmplStat = RptCMS1500Data.EmploymentStatus.EMPLOYED

            Case "FT STUDENT"
               oRet.nEmplStat = RptCMS1500Data.EmploymentStatus.FT_STUDENT

            Case "PT STUDENT"
               oRet.nEmplStat = RptCMS1500Data.EmploymentStatus.PT_STUDENT

            Case Else
               oRet.nEmplStat = RptCMS1500Data.EmploymentStatus.UNKNOWN
         End Select
      End If


      '10.08.2011
      If CInt(drClaim("PIIDINSUR")) > 0 Then
         '13.02.14
         If Not oRet.IsSecAsPri Then
            ' In SecAsPri mode with a primary insurer, the InsPri name fields are not assigned at
            ' all and keep the new object's initial values; without a primary insurer they are
            ' blanked.
            If CBool(drClaim("PIASSAME")) Then
               oRet.InsPriLastName = CStr(drClaim("LASTNAME")).Trim.ToUpper
               oRet.InsPriFirstName = CStr(drClaim("FIRSTNAME")).Trim.ToUpper
               oRet.InsPriMiddleName = CStr(drClaim("MIDDLENAME")).Trim.ToUpper
            Else
               oRet.InsPriLastName = CStr(drClaim("PILASTNAME")).Trim.ToUpper
               oRet.InsPriFirstName = CStr(drClaim("PIFIRSTNAM")).Trim.ToUpper
               oRet.InsPriMiddleName = ""
            End If
         End If
      Else
         oRet.InsPriLastName = ""
         oRet.InsPriFirstName = ""
         oRet.InsPriMiddleName = ""
      End If
      If CInt(drClaim("SIIDINSUR")) > 0 Then
         If Not oRet.IsSecAsPri Then
            ' The secondary fields follow the same pattern, keyed on SIIDINSUR, which the
            ' null-fill guarantees is a number.
            If CBool(drClaim("SIASSAME")) Then
               oRet.InsSecLastName = CStr(drClaim("LASTNAME")).Trim.ToUpper
               oRet.InsSecFirstName = CStr(drClaim("FIRSTNAME")).Trim.ToUpper
               oRet.InsSecMiddleName = CStr(drClaim("MIDDLENAME")).Trim.ToUpper
            Else
               oRet.InsSecLastName = CStr(drClaim("SILASTNAME")).Trim.ToUpper
               oRet.InsSecFirstName = CStr(drClaim("SIFIRSTNAM")).Trim.ToUpper
               oRet.InsSecMiddleName = ""
            End If
         End If
      Else
         oRet.InsSecLastName = ""
         oRet.InsSecFirstName = ""
         oRet.InsSecMiddleName = ""
      End If

      ' Group numbers start blank and are filled only for a present policy; the secondary one also
      ' requires SecAsPri to be off.
      oRet.InsPriGroupNo = ""
      oRet.InsSecGroupNo = ""
      If CInt(drClaim("PIIDINSUR")) > 0 Then
         oRet.InsPriGroupNo = CStr(drClaim("PIGROUPNO")).Trim.ToUpper
      End If

      If CInt(drClaim("SIIDINSUR")) > 0 Then
         '13.02.14
         If Not oRet.IsSecAsPri Then
            oRet.InsSecGroupNo = CStr(drClaim("SIGROUPNO")).Trim.ToUpper
         End If
      End If

      If CInt(drClaim("PIIDINSUR")) > 0 Then
         '13.02.14
         If Not oRet.IsSecAsPri Then
            ' #12/30/1899# marks no date for a policy without an insurer; as with the names,
            ' SecAsPri leaves both insured birth dates unassigned.
            If CBool(drClaim("PIASSAME")) Then
               oRet.InsPriDOB = CDate(drClaim("DOB"))
            Else
               oRet.InsPriDOB = CDate(drClaim("PIDOB"))
            End If
         End If
      Else
         oRet.InsPriDOB = #12/30/1899#
      End If

      If CInt(drClaim("SIIDINSUR")) > 0 Then
         '13.02.14
         If Not oRet.IsSecAsPri Then
            If CBool(drClaim("SIASSAME")) Then
               oRet.InsSecDOB = CDate(drClaim("DOB"))
            Else
               oRet.InsSecDOB = CDate(drClaim("SIDOB"))
            End If
         End If
      Else
         oRet.InsSecDOB = #12/30/1899#
      End If
      ' DOBPri is always the patient's birth date, while DOBSec is copied only when SIDOB is
      ' non-null, because the null-fill above does not cover SIDOB. SexSec reads SISEX, which that
      ' fill does cover.
      oRet.DOBPri = drClaim("DOB")

      If Not (TypeOf (drClaim("SIDOB")) Is DBNull) Then
         oRet.DOBSec = drClaim("SIDOB")
      End If
      oRet.SexPri = CStr(drClaim("SEX")).Trim.ToUpper
      oRet.SexSec = CStr(drClaim("SISEX")).Trim.ToUpper

      If CInt(drClaim("SIIDINSUR")) > 0 Then
         If Not oRet.IsSecAsPri Then
            oRet.InsSecEmployerName = CStr(drClaim("SIEMPLOYER")).Trim.ToUpper
         End If
      Else
         oRet.InsSecEmployerName = ""
      End If

      If CInt(drClaim("PIIDINSUR")) > 0 Then
         oRet.InsPriEmployerName = CStr(drClaim("PIEMPLOYER")).Trim.ToUpper
      Else
         oRet.InsPriEmployerName = ""
      End If

      ' The state for the claim's own IDSTATE column keeps the case it is returned in, unlike the
      ' other state fields, which are upper-cased.
      oRet.MeState = _GetStateByID(drClaim("IDSTATE"), KKStates)

      oRet.nCondition = drClaim("IDCLACON")
      oRet.LocalUse = CStr(drClaim("BOX10D")).Trim.ToUpper

      ' The patient group number comes from the secondary policy only when both IsBillSecondary
      ' and SecAsPri are set; in every other case it is the PI policy's.
      If MyParent.IsBillSecondary And oRet.IsSecAsPri Then
         oRet.cPatientGroupNo = CStr(drClaim("SIGROUPNO")).Trim.ToUpper
      Else
         oRet.cPatientGroupNo = CStr(drClaim("PIGROUPNO")).Trim.ToUpper
      End If
      '
      If CBool(drClaim("PIASSAME")) Then
         ' dIDOB and cISex always come from the PI side (or the patient when PIASSAME is set),
         ' whatever the billing mode; sISex below is the SI counterpart.
         oRet.dIDOB = CDate(drClaim("DOB"))
         oRet.cISex = CStr(drClaim("SEX")).Trim.ToUpper
      Else
         oRet.dIDOB = CDate(drClaim("PIDOB"))
         oRet.cISex = CStr(drClaim("PISEX")).Trim.ToUpper
      End If

      If CBool(drClaim("SIASSAME")) Then
         oRet.sISex = CStr(drClaim("SEX")).Trim.ToUpper
      Else
         oRet.sISex = CStr(drClaim("SISEX")).Trim.ToUpper
      End If

      ' These two lines overwrite the employer names set above, so from here both are the trimmed
      ' joined columns regardless of insurer id or SecAsPri; a claim without secondary insurance
      ' gets the empty string from the null-fill.
      oRet.InsPriEmployerName = CStr(drClaim("PIEMPLOYER")).Trim.ToUpper
      oRet.InsSecEmployerName = CStr(drClaim("SIEMPLOYER")).Trim.ToUpper

      ' rowInsPri is chosen again with a narrower test than at the top: the secondary insurer only
      ' when IsBillSecondary and SecAsPri are both set. For example, plain secondary billing takes
      ' address and flags from the secondary insurer but cInsuranceName from the PI insurer.
      If MyParent.IsBillSecondary And oRet.IsSecAsPri Then
         rowInsPri = ScanFind(drClaim("SIIDINSUR"), KK)
      Else
         rowInsPri = ScanFind(drClaim("PIIDINSUR"), KK)
      End If

      If rowInsPri Is Nothing Then
         oRet.cInsuranceName = ""
      Else
         oRet.cInsuranceName = CStr(rowInsPri("NAME")).Trim.ToUpper
      End If

      ' InsSecName is the secondary insurer's name only when the secondary type lookup ran, that
      ' is, with SecAsPri off and SIIDINSUR positive.
      If rowInsTypeSecondary Is Nothing Then
         oRet.InsSecName = ""
      Else
         oRet.InsSecName = CStr(rowInsTypeSecondary("NAME")).Trim.ToUpper
      End If

      If rowIns Is Nothing Then
         oRet.InsPriName = ""
      Else
         oRet.InsPriName = CStr(rowIns("NAME")).Trim.ToUpper
      End If

      '13.02.14
      If Not oRet.IsSecAsPri Then
         ' When SecAsPri is on, IsSecondaryInsurance is not assigned and keeps its initial value.
         oRet.IsSecondaryInsurance = CInt(drClaim("SIIDINSUR")) > 0
      End If
      '13.02.14
      If MyParent.IsBillSecondary Then
         ' In secondary mode the SI policy's signature flag is used, otherwise the PI policy's;
         ' the patient's ISSIGN replaces it whenever that policy is marked as the patient.
         If CBool(drClaim("SIASSAME")) Then
            oRet.lSignature13 = CBool(drClaim("ISSIGN"))
         Else
            oRet.lSignature13 = CBool(drClaim("SIISSIGN"))
         End If
      Else
         If CBool(drClaim("PIASSAME")) Then
            oRet.lSignature13 = CBool(drClaim("ISSIGN"))
         Else
            oRet.lSignature13 = CBool(drClaim("PIISSIGN"))
         End If
      End If

      oRet.dCurrIllness = drClaim("CURRILLNES")
      oRet.dFirstDate = drClaim("FIRSTDATE")

      oRet.dUnFrom = CDate(drClaim("UNFROM"))
      oRet.dUnTo = CDate(drClaim("UNTO"))

      ' The referring name comes from the REFER join on IDREFPROV; a null first name is taken to
      ' mean no row was joined, and all four parts are blanked.
      If TypeOf (drClaim("REFFNAME")) Is DBNull Then
         oRet.cRLastname = ""
         oRet.cRFirstname = ""
         oRet.cRMiddlename = ""
         oRet.cRTitle = ""
      Else
         oRet.cRLastname = CStr(drClaim("REFLNAME")).Trim.ToUpper
         oRet.cRFirstname = CStr(drClaim("REFFNAME")).Trim.ToUpper
         oRet.cRMiddlename = CStr(drClaim("REFMNAME")).Trim.ToUpper
         oRet.cRTitle = CStr(drClaim("REFTITLE")).Trim.ToUpper
      End If

      '10.01.2011
      rowRefProv = Nothing

      ' An ordering provider, when the claim has one, replaces the referring name; the row comes
      ' from DM.Phys.GetRowById, and a Nothing result keeps the REFER values.
      If CInt(drClaim("IDORDPROV")) > 0 Then
         rowRefProv = Main.DM.Phys.GetRowById(CInt(drClaim("IDORDPROV")))
      End If

      If rowRefProv IsNot Nothing Then
         oRet.cRLastname = CStr(rowRefProv("LASTNAME")).Trim.ToUpper
         oRet.cRFirstname = CStr(rowRefProv("FIRSTNAME")).Trim.ToUpper
         oRet.cRMiddlename = CStr(rowRefProv("MIDDLENAME")).Trim.ToUpper
         oRet.cRTitle = CStr(rowRefProv("TITLE")).Trim.ToUpper
      End If

      '13.08.2011
      '--------------------
      sRefereProvUPIN = ""
      ' All identifiers start empty, so the branches below can leave any of them unset and still
      ' hand strings to oRet.
      sRefereNPI = ""
      sRefereUPIN = ""
      vProvUPIN = ""
      sRLicense = ""
      vProvNPI = ""
      vBillNPI = ""
      '--------------------

      If TypeOf (drClaim("REFLICENSE")) Is DBNull Then
         ' RefLicense follows a fixed precedence: the REFER row's REFLICENSE first, then the
         ' ordering provider's value, which also wins when it is null and so blanks the field.
         oRet.RefLicense = ""
      Else
         oRet.RefLicense = drClaim("REFLICENSE")
      End If

      If Not (rowRefProv Is Nothing) Then
         If TypeOf (rowRefProv("REFLICENSE")) Is DBNull Then
            oRet.RefLicense = ""
         Else
            oRet.RefLicense = rowRefProv("REFLICENSE")
         End If
      End If
      '--------------------

      If Not (TypeOf (drClaim("PROVUPIN")) Is DBNull) Then
         ' vProvUPIN is the rendering provider's UPIN from the PHYS join; it is read in both
         ' branches below.
         vProvUPIN = drClaim("PROVUPIN")
      End If

      '04.11.2010
      If SI.IsNPI2 Then
         ' Column names and variable names differ here: sRefereUPIN receives the license (RLICENSE
         ' or the ordering provider's LICENSE), and sRLicense receives the rendering provider's
         ' PROVNPI, which ends up in ProvNPI. The ordering provider overrides each value only
         ' where its own column is non-null.
         If Not (TypeOf (drClaim("REFPROVUPIN")) Is DBNull) Then
            sRefereProvUPIN = drClaim("REFPROVUPIN")
         End If

         If Not (TypeOf (drClaim("REFPROVNPI")) Is DBNull) Then
            sRefereNPI = drClaim("REFPROVNPI")
         End If

         If Not (TypeOf (drClaim("RLICENSE")) Is DBNull) Then
            sRefereUPIN = drClaim("RLICENSE")
         End If

         If rowRefProv IsNot Nothing Then

            If Not (TypeOf (rowRefProv("PROVUPIN")) Is DBNull) Then
               sRefereProvUPIN = rowRefProv("PROVUPIN")
            End If

            If Not (TypeOf (rowRefProv("PROVNPI")) Is DBNull) Then
               sRefereNPI = rowRefProv("PROVNPI")
            End If

            If Not (TypeOf (rowRefProv("LICENSE")) Is DBNull) Then
               sRefereUPIN = rowRefProv("LICENSE")
            End If
         End If

         If Not (TypeOf (drClaim("PROVNPI")) Is DBNull) Then
            sRLicense = drClaim("PROVNPI")
         End If

         If Not (TypeOf (drClaim("BILLNPI")) Is DBNull) Then '09.04.2013
            vBillNPI = drClaim("BILLNPI")
         End If

         If TypeOf (drClaim("RIDLICTYPE")) Is DBNull Then
            ' A null licence type becomes 0, written into the claim row itself. The ordering
            ' provider influences the type only by forcing 0 when its own IDLICTYPE is null;
            ' otherwise the REFER row's type is kept even when an ordering provider exists.
            drClaim("RIDLICTYPE") = 0
         End If
         If Not rowRefProv Is Nothing Then
            If TypeOf (rowRefProv("IDLICTYPE")) Is DBNull Then
               drClaim("RIDLICTYPE") = 0
            End If
         End If


         nRIdLicType = drClaim("RIDLICTYPE")

         ' Cases are compared in order against the InsTypePB33 ids, so if two of those ids were
         ' equal the earlier Case would win. A type matching none (0, for example, unless one id
         ' is 0) clears the qualifier and both identifier fields.
         Select Case nRIdLicType
            Case DM.InsTypePB33.IdBlueCross
               oRet.ReffUPINCode = "1A"
               oRet.ReffUPIN = sRefereUPIN
               oRet.RLicense = sRefereUPIN

            Case DM.InsTypePB33.IdBlueShield
               oRet.ReffUPINCode = "1B"
               oRet.ReffUPIN = sRefereUPIN
               oRet.RLicense = sRefereUPIN

            Case DM.InsTypePB33.IdMedicaid
               oRet.ReffUPINCode = "1D"
               oRet.ReffUPIN = sRefereUPIN
               oRet.RLicense = sRefereUPIN

               '05.03.2011
            Case DM.InsTypePB33.IdMedicare
               oRet.ReffUPINCode = "1C"
               oRet.ReffUPIN = sRefereUPIN
               oRet.RLicense = sRefereUPIN

            Case DM.InsTypePB33.IdProviderUPIN
               ' The provider-UPIN qualifier is the only one that prints the referrer's PROVUPIN;
               ' the commercial one prints RefLicense, and the rest print the license held in
               ' sRefereUPIN.
               oRet.ReffUPINCode = "1G"
               oRet.ReffUPIN = sRefereProvUPIN
               oRet.RLicense = sRefereProvUPIN

            Case DM.InsTypePB33.IdCommercial
               oRet.ReffUPINCode = "G2"
               '08.02.2011
               oRet.ReffUPIN = oRet.RefLicense
               oRet.RLicense = oRet.RefLicense

            Case DM.InsTypePB33.IdStateLicense
               oRet.ReffUPINCode = "0B"
               oRet.ReffUPIN = sRefereUPIN
               oRet.RLicense = sRefereUPIN

            Case Else

               oRet.ReffUPINCode = ""
               oRet.ReffUPIN = ""
               oRet.RLicense = ""
         End Select

         ' The NPI qualifier is set unconditionally in this branch, even when sRefereNPI stayed
         ' empty.
         oRet.ReffNPICode = "NPI"
         oRet.ReffNPI = sRefereNPI

         oRet.ProvNPI = sRLicense
         oRet.ProvUPIN = vProvUPIN
         oRet.BillNPI = vBillNPI

         'Supervising provider
         rowPhysSv = Nothing
         ' HaveSuperVisor depends only on a positive IDSVPROV, so it is True even when GetRowById
         ' returns Nothing and all supervisor fields are left blank.
         If CInt(drClaim("IDSVPROV")) > 0 Then
            rowPhysSv = Main.DM.Phys.GetRowById(CInt(drClaim("IDSVPROV")))
            oRet.HaveSuperVisor = True
         Else
            oRet.HaveSuperVisor = False
         End If

         If rowPhysSv IsNot Nothing Then
            If TypeOf (rowPhysSv("PROVNPI")) Is DBNull Then
               oRet.SvNpi = ""
            Else
               oRet.SvNpi = CStr(rowPhysSv("PROVNPI"))
            End If

            ' Nulls are replaced in the returned row itself, so the CStr calls in the Select Case
            ' below don't fail on DBNull.
            If TypeOf (rowPhysSv("LICENSE")) Is DBNull Then
               rowPhysSv("LICENSE") = ""
            End If
            If TypeOf (rowPhysSv("PROVUPIN")) Is DBNull Then
               rowPhysSv("PROVUPIN") = ""
            End If
            If TypeOf (rowPhysSv("REFLICENSE")) Is DBNull Then
               rowPhysSv("REFLICENSE") = ""
            End If
            If TypeOf (rowPhysSv("ID")) Is DBNull Then
               nPhysId = 0
            End If
            If TypeOf (rowPhysSv("IDLICTYPE")) Is DBNull Then
               ' -1 routes a supervisor without a licence type to Case Else, leaving qualifier and
               ' licence empty, as long as no InsTypePB33 id equals -1.
               rowPhysSv("IDLICTYPE") = -1
            End If

            nSvLicType = CInt(rowPhysSv("IDLICTYPE"))
            ' This uses the same qualifier table as the referrer, but every value is read from the
            ' supervisor row: LICENSE for most types, PROVUPIN for the provider-UPIN type and
            ' REFLICENSE for the commercial type.
            Select Case nSvLicType
               Case DM.InsTypePB33.IdBlueCross
                  oRet.SvLicType = "1A"
                  oRet.SvLicense = CStr(rowPhysSv("LICENSE"))

               Case DM.InsTypePB33.IdBlueShield
                  oRet.SvLicType = "1B"
                  oRet.SvLicense = CStr(rowPhysSv("LICENSE"))

               Case DM.InsTypePB33.IdMedicare
                  oRet.SvLicType = "1C"
                  oRet.SvLicense = CStr(rowPhysSv("LICENSE"))

               Case DM.InsTypePB33.IdMedicaid
                  oRet.SvLicType = "1D"
                  oRet.SvLicense = CStr(rowPhysSv("LICENSE"))

               Case DM.InsTypePB33.IdProviderUPIN
                  oRet.SvLicType = "1G"
                  oRet.SvLicense = CStr(rowPhysSv("PROVUPIN"))

               Case DM.InsTypePB33.IdCommercial
                  oRet.SvLicType = "G2"
                  oRet.SvLicense = CStr(rowPhysSv("REFLICENSE"))

               Case DM.InsTypePB33.IdStateLicense
                  oRet.SvLicType = "0B"
                  oRet.SvLicense = CStr(rowPhysSv("LICENSE"))

               Case Else
                  oRet.SvLicType = ""
                  oRet.SvLicense = ""
            End Select
         Else
            oRet.SvNpi = ""
            oRet.SvLicType = ""
            oRet.SvLicense = ""
            nPhysId = 0
         End If

         ' Insurer-specific codes use the secondary insurer in secondary mode and the PI insurer
         ' otherwise; with no positive insurer id for the chosen side, these fields are not
         ' assigned. ProvNPICode is a copy of InsurNPICode.
         If MyParent.IsBillSecondary Then
            If CInt(drClaim("SIIDINSUR")) > 0 Then
               oRet.InsurNPICode = DM.GetInsurNPICode(CInt(drClaim("SIIDINSUR")))
               oRet.ProvNPICode = oRet.InsurNPICode
               oRet.ProvInsurCode33 = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("SIIDINSUR")), IDType.ID33)
               oRet.ProvInsurCode24J = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("SIIDINSUR")), IDType.ID24k)
               oRet.ProvInsurGroup = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("SIIDINSUR")), IDType.IDERef)
            End If
         ElseIf CInt(drClaim("PIIDINSUR")) > 0 Then
            oRet.InsurNPICode = DM.GetInsurNPICode(CInt(drClaim("PIIDINSUR")))
            oRet.ProvNPICode = oRet.InsurNPICode
            oRet.ProvInsurCode33 = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("PIIDINSUR")), IDType.ID33)
            oRet.ProvInsurCode24J = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("PIIDINSUR")), IDType.ID24k)
            oRet.ProvInsurGroup = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("PIIDINSUR")), IDType.IDERef)
         End If

      Else

         ' Without SI.IsNPI2, the qualifier depends only on the insurance type and on whether the
         ' rendering provider has a UPIN. sRefereProvUPIN and sRefereUPIN are filled only inside
         ' the branch above, so here they are still the empty strings set earlier; only the
         ' no-UPIN Medicare case prints a value, RefLicense.
         If oRet.nInsType = RptCMS1500Data.InsuranceType.MEDICARE Then
            If vProvUPIN = "" Then
               oRet.ReffUPINCode = "0B"
               oRet.ReffUPIN = oRet.RefLicense
            Else
               oRet.ReffUPINCode = "1C"
               oRet.ReffUPIN = sRefereProvUPIN
            End If
         Else
            oRet.ReffUPINCode = "1G"
            oRet.ReffUPIN = sRefereUPIN
         End If

         ' RLicense uses the same precedence as RefLicense: REFER's RLICENSE, then the ordering
         ' provider's LICENSE, which blanks the field when null.
         If TypeOf (drClaim("RLICENSE")) Is DBNull Then
            oRet.RLicense = ""
         Else

            oRet.RLicense = drClaim("RLICENSE")
         End If

         If Not rowRefProv Is Nothing Then
            If TypeOf (rowRefProv("LICENSE")) Is DBNull Then
               oRet.RLicense = ""
            Else
               oRet.RLicense = rowRefProv("LICENSE")
            End If
         End If

      End If

      oRet.dHospFrom = drClaim("HOSPFROM")
      oRet.dHospTo = drClaim("HOSPTO")

      oRet.cLastSeen = DatetoEmptyString(drClaim("LASTSEEN")).Trim

      oRet.cLocalUse2 = CStr(drClaim("LOCALUSE2")).Trim.ToUpper

      ' The anesthesia fields start empty and zero; they are filled only when both times parse
      ' below.
      oRet.cAnesFrom = ""
      oRet.cAnesFromShort = ""
      oRet.cAnesTo = ""
      oRet.cAnesToShort = ""
      oRet.nAnesMin = 0

      '11.04.2011
      MyParent.PatDef = DM.GetPatientDefData(vIdPatient)

      oRet.Box19 = drClaim("BOX19")

      oRet.dAcuteMan = drClaim("ACUTEMAN")
      oRet.lOusideLab = CBool(drClaim("OUTSIDELAB"))
      oRet.nCharges1 = drClaim("CHARGES1")
      oRet.nCharges2 = drClaim("CHARGES2")

      ' RightDiag receives, for each service line on the page, six diagnosis codes, with the sites
      ' of the first four; its ArDiags and ArSites lists are later spread over the cDiag and cSite
      ' fields.
      RightDiag = New spArrayUnique

      ' All eighteen code slots and six site slots start blank, so a page with fewer collected
      ' codes leaves the rest empty.
      oRet.cDiag1 = ""
      oRet.cDiag2 = ""
      oRet.cDiag3 = ""
      oRet.cDiag4 = ""
      oRet.cDiag5 = ""
      oRet.cDiag6 = ""
      oRet.cDiag7 = ""
      oRet.cDiag8 = ""
      oRet.cDiag9 = ""
      oRet.cDiag10 = ""
      oRet.cDiag11 = ""
      oRet.cDiag12 = ""
      oRet.cDiag13 = ""
      oRet.cDiag14 = ""
      oRet.cDiag15 = ""
      oRet.cDiag16 = ""
      oRet.cDiag17 = ""
      oRet.cDiag18 = ""

      oRet.cSite1 = ""
      oRet.cSite2 = ""
      oRet.cSite3 = ""
      oRet.cSite4 = ""
      oRet.cSite5 = ""
      oRet.cSite6 = ""

      ' Anesthesia times are parsed strictly as two-digit 24-hour HH:mm, so "07:05" parses while
      ' "7:05" fails. A failed parse becomes the empty-date marker, and either failure skips to
      ' PrCheck_Ok, leaving all anesthesia fields at the defaults set above.
      If (CStr(drClaim("ANESFROM")) <> "") Then
         Try
            MinStartTime = System.DateTime.ParseExact(drClaim("ANESFROM"), "HH:mm", System.Globalization.CultureInfo.CurrentCulture)
         Catch myerror
            MinStartTime = #12/30/1899#
         End Try
         Try
            MinEndTime = System.DateTime.ParseExact(drClaim("ANESTO"), "HH:mm", System.Globalization.CultureInfo.CurrentCulture)
         Catch myerror
            MinEndTime = #12/30/1899#
         End Try

         If MinStartTime = #12/30/1899# Or MinEndTime = #12/30/1899# Then
            GoTo PrCheck_Ok   '28.11.2011 

         End If

         ' To get the total minutes you need 
         ' a) if the minutes at the end time are less than the start - that means that the shift has gone over to the next hour 
         tsAnes = MinEndTime.Subtract(MinStartTime)

         '14.03.2011
         If tsAnes.Ticks < 0 Then
            ' ParseExact puts both times on the current date, so a span over midnight comes out
            ' negative and adding one day corrects it. Example: 23:30 to 00:15 gives -23:15, which
            ' plus one day is 00:45, or 45 minutes.
            Dim tDayConstant As New TimeSpan(1, 0, 0, 0)
            tsAnes = tsAnes.Add(tDayConstant)
         End If

         ' The minute count stored is the claim's TOTMINUTES, not the span computed above; the
         ' short forms come from GetShortTime.
         oRet.nAnesMin = drClaim("TOTMINUTES")
         oRet.cAnesFrom = drClaim("ANESFROM")
         oRet.cAnesFromShort = GetShortTime(oRet.cAnesFrom)
         oRet.cAnesTo = drClaim("ANESTO")
         oRet.cAnesToShort = GetShortTime(oRet.cAnesTo)

      End If

PrCheck_Ok:

      oRet.cMedcode = CStr(drClaim("MEDCODE")).Trim.ToUpper

      '09.11.2015
      oRet.cOrigRef = CStr(drClaim("ORIGREF")).Trim.ToUpper

      oRet.cAutor = DM.PriorAut.GetCodeById(drClaim("IDPRIORAUT")).Trim

      ' CliaId is read from the PatDef just stored on the parent by GetPatientDefData, so that
      ' assignment must stay above this line.
      oRet.CliaId = MyParent.PatDef.CliaId

      '01.09.2011
      Dim hhDate As Date = #12/30/1899#

      ' Claim-level totals add TOTALCHARG and BALANCE over every row of K, meaning every claim on
      ' the page, not just the lines printed on it. Example: two claims of 150.00 and 80.50 give
      ' an nTotalCharge of 230.50.
      For irow = 0 To K.Count - 1
         oRet.nTotalCharge = oRet.nTotalCharge + CDec(K.Item(irow)("TOTALCHARG"))
         '22.01.2016
         oRet.nBalance = oRet.nBalance + CDec(K.Item(irow)("BALANCE"))
      Next

      Dim rowFacility As DataRow

      '02.11.2010
      Dim IsPrFacilityHospital As Boolean = False
      ' IsPrFacilityHospital becomes True only when the claim's facility has a service place code
      ' equal to the string "11". Only then does the insurer's ISNOTPRFAC flag survive; for any
      ' other facility, or none, IsNotPrFac is forced False. Example: ISNOTPRFAC True with a
      ' facility code of "22" gives False.
      If CInt(drClaim("IDFACILITY")) > 0 Then
         rowFacility = DM.Facility.GetRowById2(CInt(drClaim("IDFACILITY")))
         If Not rowFacility Is Nothing Then
            If DM.ServPl.GetCodeById(rowFacility("IDSERVPL")) = "11" Then
               IsPrFacilityHospital = True
            End If
         End If
         rowFacility = Nothing
      End If

      If IsPrFacilityHospital Then
         If oRet.IsNotPrFac Then
            oRet.IsNotPrFac = True
         Else
            oRet.IsNotPrFac = False
         End If
      Else
         oRet.IsNotPrFac = False
      End If

      IdsClaims = New ArrayList

      vIdClaims = drClaim("ID")

      ' IdsClaims, despite its name, collects the transaction rows of all page claims in SERVFROM
      ' order; a page's service line numbers index into this list.
      For irow = 0 To DC.Count - 1

         IdsClaims.Add(DC.Table.Rows(irow))

         '09.01.2012
         If Not TypeOf (DC.Table.Rows(irow)("SERVPL")) Is DBNull Then
            If CStr(DC.Table.Rows(irow)("SERVPL")).Trim = "11" Then
               IsPrFacilityHospital = True
            End If
         End If
      Next
      '
      If IdsClaims.Count > 0 Then

         ReDim oRet.oServices(oRet.Page1500.ServLineTo - oRet.Page1500.ServLineFrom)
         Dim iServ As Integer = 0
         For rTran = oRet.Page1500.ServLineFrom - 1 To oRet.Page1500.ServLineTo - 1

            drServices = CType(IdsClaims(rTran), DataRow)
            oService = New RptCMS1500Data.Service
            oRet.oServices(iServ) = oService

            oService.dServFrom = drServices("SERVFROM")

            ' hhDate ends as the earliest service-from date among this page's lines, skipping
            ' lines dated with the empty-date marker. Example: lines dated 5, 2 and 9 March give 2
            ' March. It becomes the patient signature date.
            If hhDate = #12/30/1899# Then
               hhDate = oService.dServFrom
            ElseIf oService.dServFrom = #12/30/1899# Then
            Else
               If (hhDate > oService.dServFrom) Then
                  hhDate = oService.dServFrom
               End If
            End If

            oService.dServTo = drServices("SERVTO")

            If TypeOf (drServices("SERVPL")) Is DBNull Then
               oService.cServPl = ""
            Else
               oService.cServPl = CStr(drServices("SERVPL")).Trim.ToUpper
            End If

            If TypeOf (drServices("SERVTP")) Is DBNull Then
               oService.cServTp = ""
            Else
               oService.cServTp = CStr(drServices("SERVTP")).Trim.ToUpper
            End If

            '27.11.2011
            If Not CInt(drClaim("IDDIAGNOS1")) = 0 Then
               ' For each of the six positions, a non-zero diagnosis id on the claim overrides the
               ' transaction's own code, so with a claim-level first diagnosis every line adds
               ' that same code. Sites come from the line's SITE1..SITE4; positions 5 and 6 add an
               ' empty site.
               RightDiag.Add(DM.Diagnos.GetCodeById(CInt(drClaim("IDDIAGNOS1"))).Trim.ToUpper, CStr(drServices("SITE1")).Trim)
            Else
               RightDiag.Add(CStr(drServices("DIAGCODE1")).Trim.ToUpper, CStr(drServices("SITE1")).Trim)
            End If

            If Not CInt(drClaim("IDDIAGNOS2")) = 0 Then
               RightDiag.Add(DM.Diagnos.GetCodeById(CInt(drClaim("IDDIAGNOS2"))).Trim.ToUpper, CStr(drServices("SITE2")).Trim)
            Else
               RightDiag.Add(CStr(drServices("DIAGCODE2")).Trim.ToUpper, CStr(drServices("SITE2")).Trim)
            End If

            If Not CInt(drClaim("IDDIAGNOS3")) = 0 Then
               RightDiag.Add(DM.Diagnos.GetCodeById(CInt(drClaim("IDDIAGNOS3"))).Trim.ToUpper, CStr(drServices("SITE3")).Trim)
            Else
               RightDiag.Add(CStr(drServices("DIAGCODE3")).Trim.ToUpper, CStr(drServices("SITE3")).Trim)
            End If

            If Not CInt(drClaim("IDDIAGNOS4")) = 0 Then
               RightDiag.Add(DM.Diagnos.GetCodeById(CInt(drClaim("IDDIAGNOS4"))).Trim.ToUpper, CStr(drServices("SITE4")).Trim)
            Else
               RightDiag.Add(CStr(drServices("DIAGCODE4")).Trim.ToUpper, CStr(drServices("SITE4")).Trim)
            End If

            If Not CInt(drClaim("IDDIAGNOS5")) = 0 Then
               RightDiag.Add(DM.Diagnos.GetCodeById(CInt(drClaim("IDDIAGNOS5"))).Trim.ToUpper, "")
            Else
               RightDiag.Add(CStr(drServices("DIAGCODE5")).Trim.ToUpper, "")
            End If

            If Not CInt(drClaim("IDDIAGNOS6")) = 0 Then
               RightDiag.Add(DM.Diagnos.GetCodeById(CInt(drClaim("IDDIAGNOS6"))).Trim.ToUpper, "")
            Else
               RightDiag.Add(CStr(drServices("DIAGCODE6")).Trim.ToUpper, "")
            End If

            '14.03.2011
            oService.DiagCode1 = CStr(drServices("DIAGCODE1")).Trim.ToUpper
            ' The per-line DiagCode fields keep the transaction's own codes, without the
            ' claim-level override applied to RightDiag.
            oService.DiagCode2 = CStr(drServices("DIAGCODE2")).Trim.ToUpper
            oService.DiagCode3 = CStr(drServices("DIAGCODE3")).Trim.ToUpper
            oService.DiagCode4 = CStr(drServices("DIAGCODE4")).Trim.ToUpper
            oService.DiagCode5 = CStr(drServices("DIAGCODE5")).Trim.ToUpper
            oService.DiagCode6 = CStr(drServices("DIAGCODE6")).Trim.ToUpper

            oService.nCharges = drServices("UNITSCHARG")

            ' A procedure id of zero, or an id with no ProcCode row, gives an empty code and name
            ' and an IsPrn1500 of False.
            If CInt(drServices("IDPROCCODE")) > 0 Then
               drTran = DM.ProcCode.GetRowById2(CInt(drServices("IDPROCCODE")))

               If drTran Is Nothing Then
                  oService.cProcCode = ""
                  oService.cProcName = ""
                  oService.IsPrn1500 = False

               Else
                  oService.cProcCode = CStr(drTran("CODE"))
                  oService.cProcName = CStr(drTran("NAME"))
                  oService.IsPrn1500 = CBool(drTran("ISPRN1500"))

               End If

            Else

               oService.cProcCode = ""
               oService.cProcName = ""
               oService.IsPrn1500 = False

            End If

            oService.cModifier1 = DM.Modifier.GetCodeById(drServices("IDMODIF1"))

            oService.cModifier2 = DM.Modifier.GetCodeById(drServices("IDMODIF2"))
            oService.cModifier3 = DM.Modifier.GetCodeById(drServices("IDMODIF3"))
            oService.cModifier4 = DM.Modifier.GetCodeById(drServices("IDMODIF4"))

            '09.08.2011
            oService.cFamilyPlan = CStr(drServices("FAMILYPLAN")).Trim.ToUpper
            oService.cEMG = CStr(drServices("EMG")).Trim.ToUpper
            oService.cCOB = CStr(drServices("COB")).Trim.ToUpper

            '20.08.2011
            If MyParent.IsBillSecondary Then
               ' Every line gets the ID24k code of the claim's rendering provider for the insurer
               ' chosen by mode.
               oService.cLocalUse = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("SIIDINSUR")), IDType.ID24k)
            Else
               oService.cLocalUse = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("PIIDINSUR")), IDType.ID24k)
            End If


            If rTran = 0 Then
               oService.nCharges = oService.nCharges + CDec(drClaim("MINUTCHARG"))
            End If

            oService.sMJ = ""

            ' With the therapy flag, only the first transaction gets TOTMINUTES, and every other
            ' line keeps nDaysOrMinutes at its initial value. Otherwise the first transaction adds
            ' MININUNITS to its days or units, for example 2 + 3 = 5, and the rest use UNITSDAYS
            ' as stored.
            If lIsTherapy Then
               If rTran = 0 Then
                  oService.nDaysOrMinutes = drClaim("TOTMINUTES")
               End If

            Else
               If rTran = 0 Then
                  oService.nDaysOrMinutes = CDec(drServices("UNITSDAYS")) + CDec(drClaim("MININUNITS"))
               Else
                  oService.nDaysOrMinutes = drServices("UNITSDAYS")
               End If

            End If


            ' Page subtotals add the line charges on this page, including the first line's
            ' MINUTCHARG; nBalanceSubPage is accumulated from the same charges.
            oRet.nTotalChargeSubPage = oRet.nTotalChargeSubPage + oService.nCharges
            '21.01.2016
            oRet.nBalanceSubPage = oRet.nBalanceSubPage + oService.nCharges

            iServ = iServ + 1
         Next

      End If

      Dim iCC As Integer
      ' Entries are placed in list order: the first six carry their sites, entries 7 to 18 carry
      ' codes only, and any entry past the eighteenth reaches Case Else and is not stored.
      For iCC = 0 To RightDiag.ArDiags.Count - 1
         DaoDiag = CStr(RightDiag.ArDiags(iCC))

         Select Case iCC
            Case 0
               oRet.cDiag1 = DaoDiag
               oRet.cSite1 = CStr(RightDiag.ArSites(iCC))
            Case 1
               oRet.cDiag2 = DaoDiag
               oRet.cSite2 = CStr(RightDiag.ArSites(iCC))
            Case 2
               oRet.cDiag3 = DaoDiag
               oRet.cSite3 = CStr(RightDiag.ArSites(iCC))
            Case 3
               oRet.cDiag4 = DaoDiag
               oRet.cSite4 = CStr(RightDiag.ArSites(iCC))
            Case 4
               oRet.cDiag5 = DaoDiag
               oRet.cSite5 = CStr(RightDiag.ArSites(iCC))
            Case 5
               oRet.cDiag6 = DaoDiag
               oRet.cSite6 = CStr(RightDiag.ArSites(iCC))
            Case 6
               oRet.cDiag7 = DaoDiag
            Case 7
               oRet.cDiag8 = DaoDiag
            Case 8
               oRet.cDiag9 = DaoDiag
            Case 9
               oRet.cDiag10 = DaoDiag
            Case 10
               oRet.cDiag11 = DaoDiag
            Case 11
               oRet.cDiag12 = DaoDiag
            Case 12
               oRet.cDiag13 = DaoDiag
            Case 13
               oRet.cDiag14 = DaoDiag
            Case 14
               oRet.cDiag15 = DaoDiag
            Case 15
               oRet.cDiag16 = DaoDiag
            Case 16
               oRet.cDiag17 = DaoDiag
            Case 17
               oRet.cDiag18 = DaoDiag
            Case Else
               mse("")
         End Select
      Next

      ' Runs after all cDiag and cSite slots are filled, and receives the collected list together
      ' with the insurer's IsOnly1Pt flag.
      MyParent.Set4DiagCodes(oRet, RightDiag, oRet.IsOnly1Pt)

      ' A null tax id gives UNKNOWN; otherwise PROVTAXSSN chooses SSN when True and EIN when
      ' False.
      If TypeOf (drClaim("PROVTAXID")) Is DBNull Then
         oRet.cProvTaxID = ""
         oRet.nProvTaxType = RptCMS1500Data.TaxType.UNKNOWN
      Else
         oRet.cProvTaxID = CStr(drClaim("PROVTAXID"))

         If CBool(drClaim("PROVTAXSSN")) Then
            oRet.nProvTaxType = RptCMS1500Data.TaxType.SSN
         Else
            oRet.nProvTaxType = RptCMS1500Data.TaxType.EIN
         End If
      End If

      oRet.cPAN = CStr(drClaim("PAN"))

      'Payments - Paynadj
      oRet.nAdj = 0
      oRet.nPaid = 0
      oRet.nRefund = 0

      ' Adds the summed PAID of every claim on the page; nAdj and nRefund stay zero in this
      ' method.
      For Each drPaynadj As DataRow In DPaynadj.Table.Rows
         oRet.nPaid = oRet.nPaid + CDec(drPaynadj("PAID"))
      Next

      '22.12.2011
      '---------------------
      oRet.IsBilledSecondary = False

      ' IsBilledSecondary turns True when any PAYNADJ row of the first claim (vIdClaims) has a
      ' trimmed PNBTYPE followed by a trimmed PNBTYPE2 equal to CN_BILLED_SECONDARY_22; rows of
      ' the page's other claims are ignored.
      For Each drtransact As DataRow In DCPaynadj.Table.Rows
         If CInt(drtransact("IDCLAIMS")) = vIdClaims Then
            If CStr(drtransact("PNBTYPE")).Trim & CStr(drtransact("PNBTYPE2")).Trim = CN_BILLED_SECONDARY_22 Then
               oRet.IsBilledSecondary = True
            End If
         End If
      Next
      '----------------------

      If TypeOf (drClaim("PROVFNAME")) Is DBNull Then
         ' Physician name fields are blank when the PHYS join found no rendering provider, which
         ' is detected by a null PROVFNAME.
         oRet.cPhysLastname = ""
         oRet.cPhysFirstname = ""
         oRet.cPhysMiddlename = ""
         oRet.cPhysTitle = ""
      Else
         oRet.cPhysLastname = CStr(drClaim("PROVLNAME")).Trim.ToUpper
         oRet.cPhysFirstname = CStr(drClaim("PROVFNAME")).Trim.ToUpper
         oRet.cPhysMiddlename = CStr(drClaim("PROVMNAME")).Trim.ToUpper
         oRet.cPhysTitle = CStr(drClaim("PROVTITLE")).Trim.ToUpper

      End If


      ' Box-specific identifiers are fetched for the rendering provider against the secondary
      ' insurer in secondary mode and the PI insurer in every other mode, matching the choice made
      ' for the insurer codes above.
      If MyParent.IsBillSecondary Then
         oRet.cProvCode31 = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("SIIDINSUR")), IDType.ID31)

         '03.12.2013
         oRet.ProvNPIInsur = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("SIIDINSUR")), IDType.ID33)
         oRet.ProvBillNPIInsur = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("SIIDINSUR")), IDType.ID33NPI)

      Else
         oRet.cProvCode31 = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("PIIDINSUR")), IDType.ID31)

         '03.12.2013
         oRet.ProvNPIInsur = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("PIIDINSUR")), IDType.ID33)
         oRet.ProvBillNPIInsur = DM.GetPhysInsIdCode(CInt(drClaim("PHYSID")), CInt(drClaim("PIIDINSUR")), IDType.ID33NPI)

      End If
      ' The print date is the local clock at build time, so rebuilding a page changes it.
      oRet.dPrintDate = Date.Now

      '21.08.2013
      oRet.lSignature12 = CBool(drClaim("ISSIGN"))
      ' The signature flag comes from the patient record; its date is hhDate, which stays the
      ' empty-date marker if the page has no service lines.
      oRet.dSignature12Date = hhDate


      '17.08.2011
      If TypeOf (drClaim("FACILITY")) Is DBNull Then
         ' Facility fields are blank when no FACILITY row was joined; FacNPI is trimmed but kept
         ' in its stored case.
         oRet.Facility = ""
         oRet.FacAddress = ""
         oRet.FacCity = ""
         oRet.FacState = ""
         oRet.FacZipCode = ""
         oRet.FacBlueID = ""
         oRet.FacCommercialId = ""
         oRet.FacMedicaid = ""
         oRet.FacMedicare = ""
         oRet.FacNPI = ""
      Else
         oRet.Facility = CStr(drClaim("FACILITY")).Trim.ToUpper
         oRet.FacAddress = CStr(drClaim("FADDRESS")).Trim.ToUpper
         oRet.FacCity = CStr(drClaim("FCITY")).Trim.ToUpper
         oRet.FacState = _GetStateByID(drClaim("FIDSTATE"), KKStates).Trim.ToUpper
         oRet.FacZipCode = GetZipText(drClaim, "FZIPCODE", "FZIPEXT")
         oRet.FacBlueID = CStr(drClaim("FBLUEID")).Trim.ToUpper
         oRet.FacCommercialId = CStr(drClaim("FMCOMMERCIAL")).Trim.ToUpper
         oRet.FacMedicaid = CStr(drClaim("FMEDICAID")).Trim.ToUpper
         oRet.FacMedicare = CStr(drClaim("FMEDICARE")).Trim.ToUpper
         oRet.FacNPI = CStr(drClaim("FACNPI")).Trim
      End If

      ' The provider block repeats the PHYS data with address and additional ids; the two
      ' additional ids come from DM.Phys.GetID with the ID33 and IDERef types, for the insurer
      ' chosen by mode.
      If TypeOf (drClaim("PROVFNAME")) Is DBNull Then
         oRet.ProvLastname = ""
         oRet.ProvFirstname = ""
         oRet.ProvMiddlename = ""
         oRet.ProvTitle = ""
         oRet.ProvAddress = ""
         oRet.ProvCity = ""
         oRet.ProvState = ""
         oRet.ProvZipCode = ""
         oRet.ProvPhone = ""
         oRet.ProvAdditionalID = ""
         oRet.ProvAdditionalID2 = ""
         oRet.ProvName33 = ""
      Else
         oRet.ProvLastname = CStr(drClaim("PROVLNAME")).Trim.ToUpper
         oRet.ProvFirstname = CStr(drClaim("PROVFNAME")).Trim.ToUpper
         oRet.ProvMiddlename = CStr(drClaim("PROVMNAME")).Trim.ToUpper
         oRet.ProvTitle = CStr(drClaim("PROVTITLE")).Trim.ToUpper
         oRet.ProvAddress = CStr(drClaim("PROVADDR")).Trim.ToUpper
         oRet.ProvCity = CStr(drClaim("PROVCITY")).Trim.ToUpper
         oRet.ProvState = _GetStateByID(drClaim("PROVSTATE"), KKStates).Trim.ToUpper
         oRet.ProvZipCode = GetZipText(drClaim, "PROVZIP", "PROVZIPEXT")
         '02.11.2010
         oRet.ProvPhone = CStr(drClaim("PROVPHONE")).Trim
         oRet.ProvName33 = CStr(drClaim("PROVNAME33")).Trim

         If MyParent.IsBillSecondary Then
            oRet.ProvAdditionalID = DM.Phys.GetID(CInt(drClaim("PHYSID")), CInt(drClaim("SIIDINSUR")), IDType.ID33)
         Else
            oRet.ProvAdditionalID = DM.Phys.GetID(CInt(drClaim("PHYSID")), CInt(drClaim("PIIDINSUR")), IDType.ID33)
         End If

         If MyParent.IsBillSecondary Then
            oRet.ProvAdditionalID2 = DM.Phys.GetID(CInt(drClaim("PHYSID")), CInt(drClaim("SIIDINSUR")), IDType.IDERef)
         Else
            oRet.ProvAdditionalID2 = DM.Phys.GetID(CInt(drClaim("PHYSID")), CInt(drClaim("PIIDINSUR")), IDType.IDERef)
         End If
      End If

      ' oRet is returned to the caller; the claims and transaction tables stay attached to
      ' DSClaim, which is not returned.
      Return oRet
   End Function

End Class
