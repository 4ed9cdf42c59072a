' Declares the column layout of a fixed set of named tables by repeating one pattern: assign
' CurTable, then pass one string per column to _Add. Each string holds four whitespace-separated
' fields: a column name, a one-letter type code (I, C, D, N or L), a width and a decimal count.
' The single function first calls _CreateEmptyDatasetTablesStructure and gives up with False if
' that fails, so the column calls only run after it succeeds. The strings name no table, so which
' table a column belongs to depends entirely on the CurTable assignment that comes before each run
' of calls, and statement order is part of the schema.
Imports ExtAPI.DB
Imports OleDb

Partial Public Class DataStructure : Implements IDisposable

#Region " Simple Code Helpers "

    Private Function _CreateTablesStructure() As Boolean

        ' The empty structure has to exist before any column is described; returning here keeps
        ' the _Add calls from running when it could not be built.
        If Not _CreateEmptyDatasetTablesStructure() Then Return False

        ' Each block starts by switching CurTable; forgetting that line would append the following
        ' columns to the previous table instead of starting a new one.
        Me.CurTable = "ADMHR"
        ' Reading an entry: "NAME       C  30   0" gives the name NAME, type letter C, width 30
        ' and 0 decimals. Names here are at most ten characters and are padded so the type letter
        ' lines up in one column; new entries should keep that layout.
        Me._Add("ID         I   4   0")
        Me._Add("NAME       C  30   0")

        Me.CurTable = "ADMTYPES"
        Me._Add("ID         I   4   0")
        Me._Add("CODE       C   5   0")
        Me._Add("NAME       C  30   0")

        ' Has two D columns, DACTION and DATE, while TIME is eight-character text, so sorting or
        ' filtering by time of day works on text, not on a date value.
        Me.CurTable = "AUDITTRAIL"
        Me._Add("ID         I   4   0")
        Me._Add("DACTION    D   8   0")
        Me._Add("TIME       C   8   0")
        Me._Add("IDPATIENT  I   4   0")
        Me._Add("MODULE     C   8   0")
        Me._Add("DATE       D   8   0")
        Me._Add("ACTION     C  25   0")
        Me._Add("DATA       C  10   0")
        Me._Add("USER       C  20   0")

        Me.CurTable = "AUTOCOMPL"
        Me._Add("ID         I   4   0")
        Me._Add("SHORTCUT   C  10   0")

        Me.CurTable = "BILLTYPES"
        Me._Add("ID         I   4   0")
        Me._Add("CODE       C  10   0")
        Me._Add("NAME       C  30   0")

        ' BALANCE and AMOUNT use the N 10 2 shape shared by every two-decimal column in this file.
        Me.CurTable = "CHECKS"
        Me._Add("ID         I   4   0")
        Me._Add("DATE       D   8   0")
        Me._Add("NAME       C  40   0")
        Me._Add("IDPAYTYPE  I   4   0")
        Me._Add("BALANCE    N  10   2")
        Me._Add("AMOUNT     N  10   2")

        Me.CurTable = "CHECKSPM"
        Me._Add("ID         I   4   0")
        Me._Add("IDPAYNADJ  I   4   0")

        Me.CurTable = "CLACON"
        Me._Add("ID         I   4   0")
        Me._Add("NAME       C  30   0")

        ' The table with the most columns here. It does not start with ID, and its columns are in
        ' no alphabetical order, so code should look columns up by name rather than by position.
        Me.CurTable = "CLAIMS"
        Me._Add("ANESFROM   C   5   0")
        Me._Add("ANESTO     C   5   0")
        ' ANESFROM and ANESTO above are five-character text while TOTMINUTES is numeric, so any
        ' arithmetic between them first needs the text converted.
        Me._Add("TOTMINUTES N  10   2")
        Me._Add("CHARGES1   N  10   2")
        Me._Add("CHARGES2   N  10   2")
        Me._Add("CURRILLNES D   8   0")
        Me._Add("EPROCESSED L   1   0")
        Me._Add("FILEDATE   D   8   0")
        Me._Add("FIRSTDATE  D   8   0")
        Me._Add("HOSPFROM   D   8   0")
        Me._Add("HOSPTO     D   8   0")
        Me._Add("ID         I   4   0")
        Me._Add("IDCLACON   I   4   0")
        Me._Add("IDFACILITY I   4   0")
        Me._Add("IDPATIENT  I   4   0")
        Me._Add("IDSTATE    I   4   0")
        Me._Add("LASTSEEN   D   8   0")
        Me._Add("ACUTEMAN   D   8   0")
        Me._Add("LOCALUSE2  C  27   0")
        Me._Add("MEDCODE    C  10   0")
        Me._Add("MININUNITS N  10   2")
        Me._Add("MINUTCHARG N  10   2")
        Me._Add("ORIGREF    C  10   0")
        Me._Add("OUTSIDELAB L   1   0")
        Me._Add("PAID       L   1   0")
        Me._Add("PROCESSED  L   1   0")
        Me._Add("TOTALCHARG N  10   2")
        Me._Add("UNFROM     D   8   0")
        Me._Add("UNTO       D   8   0")
        Me._Add("STATSHOW   L   1   0")
        Me._Add("DOS        D   8   0")
        Me._Add("BALANCE    N  10   2")
        Me._Add("PATPORT    N  10   2")
        ' The IS flags run in parallel groups over six prefixes (PRI, SEC, TER, IND, PAT, LAW) for
        ' BILL and PAID, but the ADJ group below has only PRI, SEC, TER and IND, so a loop over
        ' all six prefixes must not expect ISPATADJ or ISLAWADJ.
        Me._Add("ISPRIBILL  L   1   0")
        Me._Add("ISSECBILL  L   1   0")
        Me._Add("ISTERBILL  L   1   0")
        Me._Add("ISINDBILL  L   1   0")
        Me._Add("ISPATBILL  L   1   0")
        Me._Add("ISLAWBILL  L   1   0")
        Me._Add("ISPRIPAID  L   1   0")
        Me._Add("ISSECPAID  L   1   0")
        Me._Add("ISTERPAID  L   1   0")
        Me._Add("ISINDPAID  L   1   0")
        Me._Add("ISPATPAID  L   1   0")
        Me._Add("ISLAWPAID  L   1   0")
        Me._Add("ISPRIADJ   L   1   0")
        Me._Add("ISSECADJ   L   1   0")
        Me._Add("ISTERADJ   L   1   0")
        Me._Add("ISINDADJ   L   1   0")
        Me._Add("ISPATREASS L   1   0")
        Me._Add("ISPAYNREC  L   1   0")
        Me._Add("ISPATRESP  L   1   0")
        Me._Add("ISNOTBILL  L   1   0")
        Me._Add("IDPRIORAUT I   4   0")
        Me._Add("LOCDATE    D   8   0")
        Me._Add("ISUB04     L   1   0")
        Me._Add("IDBILLTYPE I   4   0")
        Me._Add("IDADMHR    I   4   0")
        Me._Add("IDADMTYPE  I   4   0")
        Me._Add("DATEPROC   D   8   0")
        Me._Add("IDORDPROV  I   4   0")
        Me._Add("IDRENDPROV I   4   0")
        Me._Add("ISRENASPRO L   1   0")
        Me._Add("IDINSUR    I   4   0")
        Me._Add("NOTBILLPAT L   1   0")
        ' Six numbered IDDIAGNOS slots; PATDEF uses the same six names, whereas TRANSACT calls its
        ' first slot IDDIAGNOS with no digit, so copying between these tables needs that name
        ' mapped.
        Me._Add("IDDIAGNOS1 I   4   0")
        Me._Add("IDDIAGNOS2 I   4   0")
        Me._Add("IDDIAGNOS3 I   4   0")
        Me._Add("IDDIAGNOS4 I   4   0")
        Me._Add("IDDIAGNOS5 I   4   0")
        Me._Add("IDDIAGNOS6 I   4   0")
        Me._Add("IDREFPROV  I   4   0")
        Me._Add("IDSVPROV   I   4   0")
        Me._Add("CONDINDEX  I   4   0")
        ' PATDEF also declares BOX19, but 45 wide, so a value that fits there can be longer than
        ' this 30-character column.
        Me._Add("BOX10D     C  21   0")
        Me._Add("BOX19      C  30   0")
        Me._Add("ISXRAYS    L   1   0")

        ' REFUND here is an N 10 2 amount with its own DATEREFUND, while PAYNADJ declares a REFUND
        ' column as an L 1 0 flag; the same name has a different type in each table.
        Me.CurTable = "COPAY"
        Me._Add("ID         I   4   0")
        Me._Add("IDPATIENT  I   4   0")
        Me._Add("DATE       D   8   0")
        Me._Add("AMOUNT     N  10   2")
        Me._Add("BALANCE    N  10   2")
        Me._Add("IDPMTYPE   I   4   0")
        Me._Add("CHECKNO    C  20   0")
        Me._Add("DATEREFUND D   8   0")
        Me._Add("REFUND     N  10   2")

        ' AUTHCODE is one of the 100-wide text columns; ISPAYNADJ and ISCREDIT are separate flags
        ' declared next to the IDTRANS integer.
        Me.CurTable = "COPAYRESULT"
        Me._Add("ID         I   4   0")
        Me._Add("REFNUM     C  30   0")
        Me._Add("AUTHCODE   C 100   0")
        Me._Add("IDPATIENT  I   4   0")
        Me._Add("IDTRANS    I   4   0")
        Me._Add("ISPAYNADJ  L   1   0")
        Me._Add("ISCREDIT   L   1   0")

        ' Same five-column shape as PROCGROUP further down, and DIAGGRPITEMS mirrors PROCGRPITEMS,
        ' so changes to one pair likely need to be made to the other to keep them alike.
        Me.CurTable = "DIAGGROUP"
        Me._Add("ID         I   4   0")
        Me._Add("CODE       C   5   0")
        Me._Add("NAME       C  50   0")
        Me._Add("ISSELECTED L   1   0")
        Me._Add("PRINTCOL   I   4   0")

        Me.CurTable = "DIAGGRPITEMS"
        Me._Add("ID         I   4   0")
        Me._Add("IDDIAGNOSE I   4   0")
        Me._Add("IDDIAGGRP  I   4   0")

        ' Lists CODE before ID. SCUT is C 8 here and in PROCCODE, but C 16 in UBCODES and UBREVS.
        Me.CurTable = "DIAGNOS"
        Me._Add("CODE       C   6   0")
        Me._Add("ID         I   4   0")
        Me._Add("INFORMAL   L   1   0")
        Me._Add("NAME       C  35   0")
        Me._Add("CSTATUS    C   1   0")
        Me._Add("SCUT       C   8   0")
        Me._Add("ISINACTIVE L   1   0")

        Me.CurTable = "EMPLSTAT"
        Me._Add("ID         I   4   0")
        Me._Add("NAME       C  30   0")

        ' Contains a column with the same name as the table. The ZIP C 10 plus ZIPEXT C 4 split
        ' recurs in INSUR, PHYS and SYSINFO, while INSURDETAILS and PATIENT2 call the first part
        ' ZIPCODE.
        Me.CurTable = "FACILITY"
        Me._Add("ADDRESS    C  55   0")
        Me._Add("BLUEID     C  15   0")
        Me._Add("CITY       C  18   0")
        Me._Add("CODE       C   5   0")
        Me._Add("FACILITY   C  35   0")
        Me._Add("FAX        C  24   0")
        Me._Add("ID         I   4   0")
        Me._Add("IDSERVPL   I   4   0")
        Me._Add("IDSTATE    I   4   0")
        Me._Add("COMMERCID  C  15   0")
        Me._Add("MEDICAID   C  15   0")
        Me._Add("MEDICARE   C  15   0")
        Me._Add("PHONE      C  24   0")
        Me._Add("ZIP        C  10   0")
        Me._Add("ZIPEXT     C   4   0")
        Me._Add("FACNPI     C  20   0")

        ' RATE1 to RATE5 are N 10 2 here, but SYSINFO declares columns with the same five names as
        ' C 4 text, so values cannot move between the two tables without conversion.
        Me.CurTable = "FEE"
        Me._Add("ID         I   4   0")
        Me._Add("IDINSUR    I   4   0")
        Me._Add("IDPROVIDER I   4   0")
        Me._Add("NAME       C  25   0")
        Me._Add("RATE1      N  10   2")
        Me._Add("RATE2      N  10   2")
        Me._Add("RATE3      N  10   2")
        Me._Add("RATE4      N  10   2")
        Me._Add("RATE5      N  10   2")

        Me.CurTable = "HOLIDAY"
        Me._Add("ID         I   4   0")
        Me._Add("DATE       D   8   0")
        Me._Add("NAME       C  30   0")

        Me.CurTable = "INSIDTPS"
        Me._Add("ID         I   4   0")
        Me._Add("CODE       C   2   0")
        Me._Add("NAME       C  30   0")

        Me.CurTable = "INSTYPE"
        Me._Add("ID         I   4   0")
        Me._Add("NAME       C  30   0")

        ' FEERATE is N 1 0, room for a single digit. PB33 is an integer declared among a long run
        ' of L 1 0 flags; the flags that follow are each independent columns.
        Me.CurTable = "INSUR"
        Me._Add("ADDRESS    C  65   0")
        Me._Add("ADDRESS2   C  65   0")
        Me._Add("ASSIGNMENT C   1   0")
        Me._Add("BILLTYPE   C  10   0")
        Me._Add("CALCANESM  L   1   0")
        Me._Add("CALCUNITS  L   1   0")
        Me._Add("ANES1500   L   1   0")
        Me._Add("CITY       C  18   0")
        Me._Add("CODE       C   6   0")
        Me._Add("CONTACT    C  24   0")
        Me._Add("FAX        C  24   0")
        Me._Add("FEERATE    N   1   0")
        Me._Add("ID         I   4   0")
        Me._Add("IDENTIF    C  20   0")
        Me._Add("IDINSTYPE  I   4   0")
        Me._Add("IDMODIF    I   4   0")
        Me._Add("IDUBREV    I   4   0")
        Me._Add("IDSTATE    I   4   0")
        Me._Add("INPHIDTYPE L   1   0")
        Me._Add("MEDIGAP    L   1   0")
        Me._Add("NAME       C  35   0")
        Me._Add("PB33       I   4   0")
        Me._Add("PHONE      C  24   0")
        Me._Add("ZIP        C  10   0")
        Me._Add("ZIPEXT     C   4   0")
        Me._Add("REF19BOX   L   1   0")
        Me._Add("ISFACNAME  L   1   0")
        Me._Add("IDMEDICARE I   4   0")
        Me._Add("ISNOTPRFAC L   1   0")
        Me._Add("ISONLY1PT  L   1   0")
        Me._Add("ISBLANK31  L   1   0")
        Me._Add("CLMOFFICE  C   4   0")
        Me._Add("ISPAYM1500 L   1   0")
        Me._Add("ISNOT24J   L   1   0")
        Me._Add("YRFMT4DGT  L   1   0")
        Me._Add("IS11BLANK  L   1   0")
        Me._Add("ABCD11BLNK L   1   0")
        Me._Add("PRNTTAXID  L   1   0")
        Me._Add("ISPRNTSEC  L   1   0")
        Me._Add("ISNOTTAXN  L   1   0")
        Me._Add("REFIDBOX23 L   1   0")

        ' INSTYPE is C 30 text here, even though INSUR carries an integer IDINSTYPE. COPAYPER is N
        ' 3 0, three whole digits, next to the two-decimal COPAYDOL; TRANSACT repeats this pairing
        ' as PATRESPDOL and PATRESPPER.
        Me.CurTable = "INSURDETAILS"
        Me._Add("ID         I   4   0")
        Me._Add("IDPATIENT  I   4   0")
        Me._Add("INSTYPE    C  30   0")
        Me._Add("ISACTIVE   L   1   0")
        Me._Add("IDINSUR    I   4   0")
        Me._Add("IDNO       C  30   0")
        Me._Add("GROUPNO    C  30   0")
        Me._Add("EMPLOYER   C  30   0")
        Me._Add("STDATE     D   8   0")
        Me._Add("EXPDATE    D   8   0")
        Me._Add("COPAYIND   L   1   0")
        Me._Add("COPAYDOL   N  10   2")
        Me._Add("COPAYPER   N   3   0")
        Me._Add("ASSAME     L   1   0")
        ' LASTNAME and FIRSTNAM use the same 18 and 15 widths as PATIENT1's LASTNAME and
        ' FIRSTNAME, though the second is spelled without the final E.
        Me._Add("LASTNAME   C  18   0")
        Me._Add("FIRSTNAM   C  15   0")
        Me._Add("ADDRESS    C  55   0")
        Me._Add("CITY       C  18   0")
        Me._Add("IDSTATE    I   4   0")
        Me._Add("ZIPCODE    C  10   0")
        Me._Add("ZIPEXT     C   4   0")
        Me._Add("IDPATINS   I   4   0")
        Me._Add("ISSIGN     L   1   0")
        Me._Add("DOB        D   8   0")
        Me._Add("SEX        C   1   0")

        Me.CurTable = "LOGIN"
        Me._Add("ID         I   4   0")
        Me._Add("USERMAC    C  60   0")

        Me.CurTable = "MARITAL"
        Me._Add("ID         I   4   0")
        Me._Add("NAME       C  30   0")

        ' RECEIVER, RECEIVERID, SUBMITTER and TYPE have the same types and widths as the columns
        ' of those names in SYSINFO. Most later settings come in pairs of an IS flag and a C 30
        ' value; ISLP1000A pairs with LOOP1000A despite the shorter flag name, and WEBURL is 60
        ' wide.
        Me.CurTable = "MEDICARE"
        Me._Add("ID         I   4   0")
        Me._Add("CODE       C  10   0")
        Me._Add("RECEIVER   C  35   0")
        Me._Add("RECEIVERID C  15   0")
        Me._Add("SUBMITTER  C  15   0")
        Me._Add("TYPE       I   4   0")
        Me._Add("DEFMED     L   1   0")
        Me._Add("IS004010   L   1   0")
        Me._Add("ISA01      L   1   0")
        Me._Add("ISSENDCODE L   1   0")
        Me._Add("SENDCODE   C  30   0")
        Me._Add("ISVENDCODE L   1   0")
        Me._Add("VENDCODE   C  30   0")
        Me._Add("ISLOOP1000 L   1   0")
        Me._Add("LOOP1000   C  30   0")
        Me._Add("ISLP1000A  L   1   0")
        Me._Add("LOOP1000A  C  30   0")
        Me._Add("ISQUALCODE L   1   0")
        Me._Add("QUALCODE   C  30   0")
        Me._Add("ISWEBURL   L   1   0")
        Me._Add("WEBURL     C  60   0")
        Me._Add("ISMPMEDI   L   1   0")

        ' UNITADJ and UNITADJPER are N 10 0, whole numbers only, unlike PROCCODE's two-decimal
        ' UNIT column.
        Me.CurTable = "MODIFIER"
        Me._Add("CODE       C   4   0")
        Me._Add("ID         I   4   0")
        Me._Add("NAME       C  55   0")
        Me._Add("UNITADJ    N  10   0")
        Me._Add("UNITADJPER N  10   0")

        ' NOTE holds at most 50 characters; FILEFNAME is twice as wide at 100.
        Me.CurTable = "NOTES"
        Me._Add("ID         I   4   0")
        Me._Add("IDPATIENT  I   4   0")
        Me._Add("IDCLAIM    I   4   0")
        Me._Add("DOS        D   8   0")
        Me._Add("CODE       C  20   0")
        Me._Add("NOTE       C  50   0")
        Me._Add("FILEFNAME  C 100   0")

        ' P_KEY and PAN_KEY receive identical three-integer layouts, each with a column named like
        ' the P_KEY table. GUID is declared I 4 0, an integer rather than text.
        Me.CurTable = "P_KEY"
        Me._Add("ID         I   4   0")
        Me._Add("GUID       I   4   0")
        Me._Add("P_KEY      I   4   0")

        Me.CurTable = "PAN_KEY"
        Me._Add("ID         I   4   0")
        Me._Add("GUID       I   4   0")
        Me._Add("P_KEY      I   4   0")

        Me.CurTable = "PARIDS"
        Me._Add("ID         I   4   0")
        Me._Add("IDPAR      I   4   0")
        Me._Add("PARORDER   I   4   0")

        ' Same shape as PATEXT below: a 250-wide text column plus an integer BLOCK.
        Me.CurTable = "PARTEXT"
        Me._Add("ID         I   4   0")
        Me._Add("BLTEXT     C 250   0")
        Me._Add("BLOCK      I   4   0")

        ' Shares the IDDIAGNOS1 to IDDIAGNOS6, IDPRIORAUT, LASTSEEN and LOCDATE names and shapes
        ' with CLAIMS; its SITE1 to SITE4 columns are C 25 like those in TRANSACT.
        Me.CurTable = "PATDEF"
        Me._Add("ID         I   4   0")
        Me._Add("IDDIAGNOS1 I   4   0")
        Me._Add("IDDIAGNOS2 I   4   0")
        Me._Add("IDDIAGNOS3 I   4   0")
        Me._Add("IDDIAGNOS4 I   4   0")
        Me._Add("IDDIAGNOS5 I   4   0")
        Me._Add("IDDIAGNOS6 I   4   0")
        Me._Add("LASTSEEN   D   8   0")
        Me._Add("CURILL     D   8   0")
        Me._Add("IDCONDREL  I   4   0")
        Me._Add("IDSTATE    I   4   0")
        Me._Add("NOTBILL    L   1   0")
        Me._Add("SITE1      C  25   0")
        Me._Add("SITE2      C  25   0")
        Me._Add("SITE3      C  25   0")
        Me._Add("SITE4      C  25   0")
        Me._Add("IDPRIORAUT I   4   0")
        Me._Add("BOX19      C  45   0")
        Me._Add("LOCDATE    D   8   0")
        Me._Add("CLIAID     C  15   0")
        Me._Add("RECALL     D   8   0")

        Me.CurTable = "PATDOCS"
        Me._Add("ID         I   4   0")
        Me._Add("IDPAT      I   4   0")
        Me._Add("IDCLAIM    I   4   0")
        Me._Add("IDTRANSACT I   4   0")
        Me._Add("DATE       D   8   0")
        Me._Add("NAME       C  80   0")
        Me._Add("SAVEDPATH  C 200   0")

        ' PATNOTE is 252 wide, two more than the 250-wide text columns in PARTEXT and PATEXT.
        Me.CurTable = "PATEXM"
        Me._Add("ID         I   4   0")
        Me._Add("PATSEL     L   1   0")
        Me._Add("PATNOTE    C 252   0")

        Me.CurTable = "PATEXT"
        Me._Add("ID         I   4   0")
        Me._Add("NOTE       C 250   0")
        Me._Add("BLOCK      I   4   0")

        Me.CurTable = "PATGROUP"
        Me._Add("ID         I   4   0")
        Me._Add("CODE       C   5   0")
        Me._Add("NAME       C  50   0")

        ' All columns whose names start with an underscore are text: _DOB is C 10 whereas PATIENT2
        ' keeps DOB as a D 8 0 date, so the two must be converted to be compared. NLOCK is an
        ' integer, a column name SCHEDPAT also uses.
        Me.CurTable = "PATIENT1"
        Me._Add("ID         I   4   0")
        Me._Add("FIRSTNAME  C  15   0")
        Me._Add("LASTNAME   C  18   0")
        Me._Add("MIDDLENAME C   1   0")
        Me._Add("PAN        C  12   0")
        Me._Add("_DOB       C  10   0")
        Me._Add("_CODEPROV  C   8   0")
        Me._Add("_PROVIDER  C  40   0")
        Me._Add("_COPAYPRI  C   8   0")
        Me._Add("NLOCK      I   4   0")

        ' Apart from ID, PATIENT2 shares no column name with PATIENT1.
        Me.CurTable = "PATIENT2"
        Me._Add("ID         I   4   0")
        Me._Add("ADDRESS1   C  55   0")
        Me._Add("ADDRESS2   C  55   0")
        Me._Add("CITY       C  18   0")
        Me._Add("CONPHONE   C  24   0")
        Me._Add("CONREL     C  35   0")
        Me._Add("CONTACT    C  40   0")
        Me._Add("DATE       D   8   0")
        Me._Add("DOB        D   8   0")
        Me._Add("HOMEPHONE  C  24   0")
        Me._Add("IDEMPLSTAT I   4   0")
        Me._Add("IDMARITAL  I   4   0")
        Me._Add("IDPHYSPROV I   4   0")
        Me._Add("IDPHYSREF  I   4   0")
        Me._Add("IDSTATE    I   4   0")
        Me._Add("ISSIGN     L   1   0")
        Me._Add("SEX        C   1   0")
        Me._Add("SSN        C  11   0")
        Me._Add("WORKPHONE  C  24   0")
        Me._Add("ZIPCODE    C  10   0")
        Me._Add("ZIPEXT     C   4   0")
        Me._Add("NOINSUR    L   1   0")
        Me._Add("SECASPRI   L   1   0")
        Me._Add("ISRETIRE   L   1   0")

        ' No CurTable assignment comes before this run, so the GR columns still belong to
        ' PATIENT2; blank lines only group the code. GRLASTNAME is 35 wide, wider than PATIENT1's
        ' 18-wide LASTNAME.
        Me._Add("ISGRN      L   1   0")
        Me._Add("GRLASTNAME C  35   0")
        Me._Add("GRFIRSTNAM C  25   0")
        Me._Add("GRMIDNAME  C   1   0")
        Me._Add("GRADDRESS1 C  55   0")
        Me._Add("GRADDRESS2 C  55   0")
        Me._Add("GRCITY     C  18   0")
        Me._Add("GRIDSTATE  I   4   0")
        Me._Add("GRZIPCODE  C  10   0")
        Me._Add("GRZIPEXT   C   4   0")

        ' Still PATIENT2; BALANCE takes the usual N 10 2 shape.
        Me._Add("BALANCE    N  10   2")
        Me._Add("ISNOTE     L   1   0")

        ' The last PATIENT2 column, an integer of the same shape as PATGROUP's ID.
        Me._Add("IDPATGROUP I   4   0")

        Me.CurTable = "PATINS"
        Me._Add("ID         I   4   0")
        Me._Add("NAME       C  30   0")

        Me.CurTable = "PATOLD"
        Me._Add("ID         I   4   0")
        Me._Add("IDPAT      I   4   0")
        Me._Add("IDCITY     I   4   0")

        ' CHECKNO comes first here and is C 20, the same width as COPAY's CHECKNO.
        Me.CurTable = "PAYNADJ"
        Me._Add("CHECKNO    C  20   0")
        Me._Add("ID         I   4   0")
        Me._Add("IDPATIENT  I   4   0")
        Me._Add("IDPAYTYPE  I   4   0")
        Me._Add("IDCLAIMS   I   4   0")
        Me._Add("IDCOPAY    I   4   0")
        Me._Add("COPAYAMO   N  10   2")
        Me._Add("AMOUNT     N  10   2")
        Me._Add("PNBDATE    D   8   0")
        Me._Add("PNBTYPE    I   4   0")
        Me._Add("PNBTYPE2   I   4   0")
        Me._Add("REFUND     L   1   0")

        ' Still PAYNADJ; these two flags continue the table without a switch.
        Me._Add("ISEPAID    L   1   0")
        Me._Add("ISDETAILS  L   1   0")

        ' Six numbered pairs, each an IDTR integer followed by an N 10 2 SUMDET amount; code that
        ' walks them depends on the numbering running from 1 to 6.
        Me._Add("IDTR1      I   4   0")
        Me._Add("SUMDET1    N  10   2")
        Me._Add("IDTR2      I   4   0")
        Me._Add("SUMDET2    N  10   2")
        Me._Add("IDTR3      I   4   0")
        Me._Add("SUMDET3    N  10   2")
        Me._Add("IDTR4      I   4   0")
        Me._Add("SUMDET4    N  10   2")
        Me._Add("IDTR5      I   4   0")
        Me._Add("SUMDET5    N  10   2")
        Me._Add("IDTR6      I   4   0")
        Me._Add("SUMDET6    N  10   2")

        ' Still PAYNADJ; NOTE is 60 wide here, wider than the 50-wide NOTE in NOTES.
        Me._Add("IDPMTYPE   I   4   0")
        Me._Add("ISPRNNOTE  L   1   0")
        Me._Add("NOTE       C  60   0")

        Me.CurTable = "PAYTYPE"
        Me._Add("ID         I   4   0")
        Me._Add("NAME       C  25   0")

        ' WTIMESTART and WTIMEEND are C 5 text, while SCHEDPROV and SCHEDADJ hold WTFR and WTTO as
        ' integers, so moving values between them needs a conversion.
        Me.CurTable = "PHYS"
        Me._Add("ID         I   4   0")
        Me._Add("CODE       C   8   0")
        Me._Add("FIRSTNAME  C  15   0")
        Me._Add("IDSERVTP   I   4   0")
        Me._Add("LASTNAME   C  35   0")
        Me._Add("LICENSE    C  15   0")
        Me._Add("MIDDLENAME C   1   0")
        Me._Add("PROVIDER   L   1   0")
        Me._Add("PROVREF    L   1   0")
        Me._Add("ROOM       L   1   0")
        Me._Add("RATE       N  10   2")
        Me._Add("TAXID      C  12   0")
        Me._Add("TAXISSSN   L   1   0")
        Me._Add("TITLE      C   6   0")
        Me._Add("PROVUPIN   C  12   0")
        Me._Add("ENSCHEDULE L   1   0")
        Me._Add("ISADJWTIME L   1   0")
        Me._Add("WTIMESTART C   5   0")
        Me._Add("WTIMEEND   C   5   0")

        ' Still PHYS; this run adds address and contact text columns plus the integers IDFACILITY,
        ' IDSTATE, IDENITY and IDLICTYPE. SITEID is C 8 here but C 100 in SYSINFO.
        Me._Add("IDFACILITY I   4   0")
        Me._Add("ADDRESS1   C  55   0")
        Me._Add("ADDRESS2   C  55   0")
        Me._Add("ZIP        C  10   0")
        Me._Add("ZIPEXT     C   4   0")
        Me._Add("CITY       C  18   0")
        Me._Add("IDSTATE    I   4   0")
        Me._Add("PHONE      C  24   0")
        Me._Add("FAX        C  24   0")
        Me._Add("CELL       C  24   0")
        Me._Add("PROVNPI    C  20   0")
        Me._Add("NAME33     C  40   0")
        Me._Add("TAXONOMY   C  30   0")
        Me._Add("REFLICENSE C  12   0")
        Me._Add("BILLNPI    C  20   0")
        Me._Add("IDENITY    I   4   0")
        Me._Add("IDLICTYPE  I   4   0")
        Me._Add("SITEID     C   8   0")
        Me._Add("PERCENT    N  10   2")

        ' The five CODE columns are all C 16, so any of them can hold at most 16 characters.
        Me.CurTable = "PHYSIDS"
        Me._Add("ID         I   4   0")
        Me._Add("IDPHYS     I   4   0")
        Me._Add("IDINSUR    I   4   0")
        Me._Add("IDTYPE     I   4   0")
        Me._Add("CODE33     C  16   0")
        Me._Add("CODE24K    C  16   0")
        Me._Add("CODEEREF   C  16   0")
        Me._Add("CODE31     C  16   0")
        Me._Add("CODE33ANPI C  16   0")

        ' MAXVISITS and VISITED are both N 4 0, whole numbers of up to four digits; CLAIMS and
        ' PATDEF each carry an IDPRIORAUT integer.
        Me.CurTable = "PRIORAUT"
        Me._Add("ID         I   4   0")
        Me._Add("IDPATIENT  I   4   0")
        Me._Add("CODE       C  20   0")
        Me._Add("DESCRP     C  60   0")
        Me._Add("MAXVISITS  N   4   0")
        Me._Add("MAXDATE    D   8   0")
        Me._Add("VISITED    N   4   0")
        Me._Add("ISDISABLED L   1   0")

        ' NAME and NAME2 are both 250 wide. Only two modifier slots exist here (IDMODIF,
        ' IDMODIF2), against four numbered IDMODIF columns in TRANSACT and one in INSUR.
        Me.CurTable = "PROCCODE"
        Me._Add("ID         I   4   0")
        Me._Add("CODE       C  10   0")
        Me._Add("COST       N  10   2")
        Me._Add("DOLLARS    N  10   2")
        Me._Add("FLATRATE   N  10   2")
        Me._Add("INFORMAL   L   1   0")
        Me._Add("ISDOLLARS  L   1   0")
        Me._Add("NAME       C 250   0")
        Me._Add("NAME2      C 250   0")
        Me._Add("PERCOM     C  20   0")
        Me._Add("TYPE       C  21   0")
        Me._Add("UNIT       N  10   2")
        Me._Add("UNITTYPE   C   1   0")
        Me._Add("SCUT       C   8   0")
        Me._Add("ISNOTBILL  L   1   0")
        Me._Add("ISTAX      L   1   0")
        Me._Add("TAX        N  10   2")
        Me._Add("IDMODIF    I   4   0")
        Me._Add("IDMODIF2   I   4   0")
        Me._Add("ISCANCELVS L   1   0")
        Me._Add("ACTCOST    N  10   2")
        Me._Add("ISPRN1500  L   1   0")

        ' Same shape as DIAGGROUP; PROCGRPITEMS below mirrors DIAGGRPITEMS.
        Me.CurTable = "PROCGROUP"
        Me._Add("ID         I   4   0")
        Me._Add("CODE       C   5   0")
        Me._Add("NAME       C  50   0")
        Me._Add("ISSELECTED L   1   0")
        Me._Add("PRINTCOL   I   4   0")

        Me.CurTable = "PROCGRPITEMS"
        Me._Add("ID         I   4   0")
        Me._Add("IDPROCCODE I   4   0")
        Me._Add("IDPROCGRP  I   4   0")

        Me.CurTable = "PROCPUSH"
        Me._Add("ID         I   4   0")
        Me._Add("CODE       C   5   0")
        Me._Add("NAME       C  90   0")

        Me.CurTable = "PROVNPI"
        Me._Add("ID         I   4   0")
        Me._Add("CODE       C   2   0")
        Me._Add("NAME       C  50   0")

        ' Two free-text parameters of 100 characters plus two integer IDPARTEXT columns, declared
        ' in matching numbered pairs.
        Me.CurTable = "REPPAR"
        Me._Add("ID         I   4   0")
        Me._Add("IDUSER     I   4   0")
        Me._Add("REPTYPE    C  16   0")
        Me._Add("PAR1       C 100   0")
        Me._Add("PAR2       C 100   0")
        Me._Add("IDPARTEXT1 I   4   0")
        Me._Add("IDPARTEXT2 I   4   0")

        ' LX, LY, KX and KY share the N 10 2 shape; ISLAST and PRINTPAGE2 are flags.
        Me.CurTable = "REPSET"
        Me._Add("ID         I   4   0")
        Me._Add("TYPE       C  20   0")
        Me._Add("NAME       C  30   0")
        Me._Add("LX         N  10   2")
        Me._Add("LY         N  10   2")
        Me._Add("KX         N  10   2")
        Me._Add("KY         N  10   2")
        Me._Add("ISLAST     L   1   0")
        Me._Add("PRINTPAGE2 L   1   0")

        ' Repeats SCHEDPROV's WT and break columns, adding DATE, ISDAYOFF and ISDAYADJ. Each of
        ' the three ISBREAK flags has a BRnFR and BRnTO integer pair with the same number.
        Me.CurTable = "SCHEDADJ"
        Me._Add("ID         I   4   0")
        Me._Add("IDPROV     I   4   0")
        Me._Add("DATE       D   8   0")
        Me._Add("ISDAYOFF   L   1   0")
        Me._Add("ISDAYADJ   L   1   0")
        Me._Add("ISWT       L   1   0")
        Me._Add("WTFR       I   4   0")
        Me._Add("WTTO       I   4   0")
        Me._Add("ISBREAK1   L   1   0")
        Me._Add("ISBREAK2   L   1   0")
        Me._Add("ISBREAK3   L   1   0")
        Me._Add("BR1FR      I   4   0")
        Me._Add("BR1TO      I   4   0")
        Me._Add("BR2FR      I   4   0")
        Me._Add("BR2TO      I   4   0")
        Me._Add("BR3FR      I   4   0")
        Me._Add("BR3TO      I   4   0")

        ' SCHEDFR and SCHEDTO are integers; LASTNAME and FIRSTNAME use PATIENT1's 18 and 15
        ' widths, and DETAILS allows 250 characters against 20 for NOTES.
        Me.CurTable = "SCHEDPAT"
        Me._Add("ID         I   4   0")
        Me._Add("IDPROV     I   4   0")
        Me._Add("DATE       D   8   0")
        Me._Add("ISNEWPAT   L   1   0")
        Me._Add("IDPAT      I   4   0")
        Me._Add("LASTNAME   C  18   0")
        Me._Add("FIRSTNAME  C  15   0")
        Me._Add("PHONE      C  24   0")
        Me._Add("SCHEDFR    I   4   0")
        Me._Add("SCHEDTO    I   4   0")
        Me._Add("NOTES      C  20   0")
        Me._Add("VISITED    L   1   0")
        Me._Add("IDREC      I   4   0")
        Me._Add("NLOCK      I   4   0")
        Me._Add("IDCOLOR    I   4   0")
        Me._Add("DETAILS    C 250   0")

        ' Differs from SCHEDADJ only by DISSCHED, ISSETUP and WTMINUTES in place of the date and
        ' day flags; the break columns are identical.
        Me.CurTable = "SCHEDPROV"
        Me._Add("ID         I   4   0")
        Me._Add("IDPROV     I   4   0")
        Me._Add("DISSCHED   L   1   0")
        Me._Add("ISSETUP    L   1   0")
        Me._Add("ISWT       L   1   0")
        Me._Add("WTMINUTES  I   4   0")
        Me._Add("WTFR       I   4   0")
        Me._Add("WTTO       I   4   0")
        Me._Add("ISBREAK1   L   1   0")
        Me._Add("ISBREAK2   L   1   0")
        Me._Add("ISBREAK3   L   1   0")
        Me._Add("BR1FR      I   4   0")
        Me._Add("BR1TO      I   4   0")
        Me._Add("BR2FR      I   4   0")
        Me._Add("BR2TO      I   4   0")
        Me._Add("BR3FR      I   4   0")
        Me._Add("BR3TO      I   4   0")

        Me.CurTable = "SCHEDREC"
        Me._Add("ID         I   4   0")
        Me._Add("IDPAT      I   4   0")
        Me._Add("ISDAILY    L   1   0")
        Me._Add("ISWEEKLY   L   1   0")
        Me._Add("ISMONTHLY  L   1   0")
        Me._Add("ISYEARLY   L   1   0")
        Me._Add("RECUR      I   4   0")
        Me._Add("ISSUN      L   1   0")
        Me._Add("ISMON      L   1   0")
        Me._Add("ISTUE      L   1   0")
        Me._Add("ISWED      L   1   0")
        Me._Add("ISTHU      L   1   0")
        Me._Add("ISFRI      L   1   0")
        Me._Add("ISSAT      L   1   0")
        Me._Add("APPFR      I   4   0")
        Me._Add("APPTO      I   4   0")
        Me._Add("RANGEFR    D   8   0")
        Me._Add("RANGETO    D   8   0")
        Me._Add("ISNOEND    L   1   0")
        Me._Add("ISENDAFTER L   1   0")
        Me._Add("ISENDBY    L   1   0")
        Me._Add("OCCUR      I   4   0")

        ' FIRSTDAYW is N 2 0 and TIMEBMINUT N 5 0, both whole numbers; the WT and BREAK bounds are
        ' integers like those in the other scheduling tables.
        Me.CurTable = "SCHEDSET"
        Me._Add("ID         I   4   0")
        Me._Add("ISSUN      L   1   0")
        Me._Add("ISMON      L   1   0")
        Me._Add("ISTUE      L   1   0")
        Me._Add("ISWED      L   1   0")
        Me._Add("ISTHU      L   1   0")
        Me._Add("ISFRI      L   1   0")
        Me._Add("ISSAT      L   1   0")
        ' Fourteen LBCOLOR columns follow, each C 20, numbered 1 to 14.
        Me._Add("FIRSTDAYW  N   2   0")
        Me._Add("WTFR       I   4   0")
        Me._Add("WTTO       I   4   0")
        Me._Add("TIMEBMINUT N   5   0")
        Me._Add("BREAKFR    I   4   0")
        Me._Add("BREAKTO    I   4   0")
        Me._Add("DISHOLIDAY L   1   0")
        Me._Add("LBCOLOR1   C  20   0")
        Me._Add("LBCOLOR2   C  20   0")
        Me._Add("LBCOLOR3   C  20   0")
        Me._Add("LBCOLOR4   C  20   0")
        Me._Add("LBCOLOR5   C  20   0")
        Me._Add("LBCOLOR6   C  20   0")
        Me._Add("LBCOLOR7   C  20   0")
        Me._Add("LBCOLOR8   C  20   0")
        Me._Add("LBCOLOR9   C  20   0")
        Me._Add("LBCOLOR10  C  20   0")
        Me._Add("LBCOLOR11  C  20   0")
        Me._Add("LBCOLOR12  C  20   0")
        Me._Add("LBCOLOR13  C  20   0")
        Me._Add("LBCOLOR14  C  20   0")

        ' Still SCHEDSET; fourteen COLNAME columns numbered 1 to 14, matching the LBCOLOR count
        ' above.
        Me._Add("COLNAME1   C  25   0")
        Me._Add("COLNAME2   C  25   0")
        Me._Add("COLNAME3   C  25   0")
        Me._Add("COLNAME4   C  25   0")
        Me._Add("COLNAME5   C  25   0")
        Me._Add("COLNAME6   C  25   0")
        Me._Add("COLNAME7   C  25   0")
        Me._Add("COLNAME8   C  25   0")
        Me._Add("COLNAME9   C  25   0")
        Me._Add("COLNAME10  C  25   0")
        Me._Add("COLNAME11  C  25   0")
        Me._Add("COLNAME12  C  25   0")
        Me._Add("COLNAME13  C  25   0")
        Me._Add("COLNAME14  C  25   0")

        ' SERVPL, SERVTP and STATES each list CODE before ID, with CODE two characters wide.
        Me.CurTable = "SERVPL"
        Me._Add("CODE       C   2   0")
        Me._Add("ID         I   4   0")
        Me._Add("NAME       C  50   0")
        Me._Add("ISHSPDTMND L   1   0")

        Me.CurTable = "SERVTP"
        Me._Add("CODE       C   2   0")
        Me._Add("ID         I   4   0")
        Me._Add("NAME       C  30   0")

        ' ZIPCODES stores STATE as two-character text, while other tables reference states through
        ' integer IDSTATE columns.
        Me.CurTable = "STATES"
        Me._Add("CODE       C   2   0")
        Me._Add("ID         I   4   0")
        Me._Add("NAME       C  20   0")

        ' RATE1 to RATE5 are C 4 text here, unlike the N 10 2 columns of the same names in FEE.
        ' Each of the three STMNTFTR30, 60 and 90 texts has a matching IS30DAYS, IS60DAYS or
        ' IS90DAYS flag below.
        Me.CurTable = "SYSINFO"
        Me._Add("ADDRESS1   C  55   0")
        Me._Add("ADDRESS2   C  55   0")
        Me._Add("CITY       C  18   0")
        Me._Add("ID         I   4   0")
        Me._Add("IDSTATE    I   4   0")
        Me._Add("NAME       C  35   0")
        Me._Add("CONTACT    C  35   0")
        Me._Add("PHONE      C  24   0")
        Me._Add("RATE1      C   4   0")
        Me._Add("RATE2      C   4   0")
        Me._Add("RATE3      C   4   0")
        Me._Add("RATE4      C   4   0")
        Me._Add("RATE5      C   4   0")
        Me._Add("RECEIVER   C  35   0")
        Me._Add("RECEIVERID C  15   0")
        Me._Add("STMNTFTR   C 200   0")
        Me._Add("STMNTFTR30 C 200   0")
        Me._Add("STMNTFTR60 C 200   0")
        Me._Add("STMNTFTR90 C 200   0")
        Me._Add("IS30DAYS   L   1   0")
        Me._Add("IS60DAYS   L   1   0")
        Me._Add("IS90DAYS   L   1   0")
        Me._Add("SUBMITTER  C  15   0")
        Me._Add("TYPE       I   4   0")
        Me._Add("YTD        D   8   0")
        Me._Add("ZIP        C  10   0")
        Me._Add("ZIPEXT     C   4   0")
        Me._Add("ARCPATH    C 200   0")
        Me._Add("ARCCOM     C 200   0")
        Me._Add("ISFUTURE   L   1   0")
        Me._Add("BACKDAYS   N   5   0")
        Me._Add("DEFPRN     C  40   0")
        Me._Add("DEFPRNPAGE N   3   0")

        Me._Add("HIDE1500SC L   1   0")
        Me._Add("COMPHEAD   L   1   0")
        Me._Add("DETMESS    L   1   0")
        Me._Add("ISPAN2     L   1   0")
        Me._Add("ISSITES    L   1   0")
        Me._Add("AREACODE   C   3   0")
        Me._Add("DATAVER    C  14   0")

        Me._Add("ISNPI2     L   1   0")
        Me._Add("ISDIFFCLM  L   1   0")

        Me._Add("ISDISCHECK L   1   0")

        ' PARTFILE, PARTPROG and PARTARG are 150 wide, with ISPART as their flag; AUDTRLDAYS is an
        ' integer.
        Me._Add("PARTFILE   C 150   0")
        Me._Add("PARTPROG   C 150   0")
        Me._Add("PARTARG    C 150   0")
        Me._Add("ISPART     L   1   0")
        Me._Add("LOGOPATH   C 200   0")
        Me._Add("AUDTRLDAYS I   4   0")

        ' The last five SYSINFO columns are text, 50 or 100 wide.
        Me._Add("CREDNAME   C  50   0")
        Me._Add("SITEID     C 100   0")
        Me._Add("CREDKEY    C 100   0")
        Me._Add("EDIACCTID  C 100   0")
        Me._Add("EDIPWD     C 100   0")

        ' TEXT holds up to 240 characters. The recurrence columns follow SCHEDREC's pattern but
        ' lack ISYEARLY, ISNOEND and ISENDBY, and add MONTHLY.
        Me.CurTable = "TODOLIST"
        Me._Add("ID         I   4   0")
        Me._Add("IDUSER     I   4   0")
        Me._Add("DATE       D   8   0")
        Me._Add("DATEDONE   D   8   0")
        Me._Add("DONE       L   1   0")
        Me._Add("TEXT       C 240   0")
        Me._Add("HIGH       L   1   0")
        Me._Add("IDPAT      I   4   0")
        Me._Add("ISDAILY    L   1   0")
        Me._Add("ISWEEKLY   L   1   0")
        Me._Add("ISMONTHLY  L   1   0")
        Me._Add("RECUR      I   4   0")
        Me._Add("ISSUN      L   1   0")
        Me._Add("ISMON      L   1   0")
        Me._Add("ISTUE      L   1   0")
        Me._Add("ISWED      L   1   0")
        Me._Add("ISTHU      L   1   0")
        Me._Add("ISFRI      L   1   0")
        Me._Add("ISSAT      L   1   0")
        Me._Add("ISENDAFTER L   1   0")
        Me._Add("OCCUR      I   4   0")
        Me._Add("MONTHLY    I   4   0")
        ' TIME is eight-character text, as in AUDITTRAIL.
        Me._Add("TIME       C   8   0")
        Me._Add("LASTDATE   D   8   0")
        Me._Add("ISRECURPAT L   1   0")

        ' COB, EMG and FAMILYPLAN are two-character text. The first diagnosis slot is IDDIAGNOS
        ' with no digit, followed by IDDIAGNOS2 to IDDIAGNOS6.
        Me.CurTable = "TRANSACT"
        Me._Add("COB        C   2   0")
        Me._Add("EMG        C   2   0")
        Me._Add("FAMILYPLAN C   2   0")
        Me._Add("ID         I   4   0")
        Me._Add("IDCLAIMS   I   4   0")
        Me._Add("IDPATIENT  I   4   0")
        Me._Add("IDDIAGNOS  I   4   0")
        Me._Add("IDDIAGNOS2 I   4   0")
        Me._Add("IDDIAGNOS3 I   4   0")
        Me._Add("IDDIAGNOS4 I   4   0")
        Me._Add("IDDIAGNOS5 I   4   0")
        Me._Add("IDDIAGNOS6 I   4   0")
        Me._Add("IDMODIF1   I   4   0")
        Me._Add("IDMODIF2   I   4   0")
        Me._Add("IDMODIF3   I   4   0")
        Me._Add("IDMODIF4   I   4   0")
        Me._Add("IDPROCCODE I   4   0")
        Me._Add("IDSERVPL   I   4   0")
        Me._Add("IDSERVTP   I   4   0")
        Me._Add("PATRESPIND L   1   0")
        Me._Add("PATRESPDOL N  10   2")
        Me._Add("PATRESPPER N   3   0")
        Me._Add("SERVFROM   D   8   0")
        Me._Add("SERVTO     D   8   0")
        Me._Add("UNITSCHARG N  10   2")
        Me._Add("UNITSDAYS  N  10   2")

        ' Still TRANSACT; SITE1 to SITE4 match PATDEF's C 25 site columns.
        Me._Add("SITE1      C  25   0")
        Me._Add("SITE2      C  25   0")
        Me._Add("SITE3      C  25   0")
        Me._Add("SITE4      C  25   0")

        ' Still TRANSACT; IDUBREV also appears in INSUR, and ISUB04 in CLAIMS.
        Me._Add("IDUBREV    I   4   0")
        Me._Add("IDUBCODE   I   4   0")
        Me._Add("ISUB04     L   1   0")

        Me.CurTable = "UBCODES"
        Me._Add("ID         I   4   0")
        Me._Add("CODE       C  16   0")
        Me._Add("FEE        N  10   2")
        Me._Add("UNITS      N  10   2")
        Me._Add("SCUT       C  16   0")

        ' After the IDPRINPROC and PRINDATE pair come five numbered IDOTHPROC integer and
        ' PROCnDATE date pairs, then three numbered IDPATRSN integers.
        Me.CurTable = "UBPROCS"
        Me._Add("ID         I   4   0")
        Me._Add("IDCLAIMS   I   4   0")
        Me._Add("IDPRINPROC I   4   0")
        Me._Add("PRINDATE   D   8   0")
        Me._Add("IDOTHPROC1 I   4   0")
        Me._Add("PROC1DATE  D   8   0")
        Me._Add("IDOTHPROC2 I   4   0")
        Me._Add("PROC2DATE  D   8   0")
        Me._Add("IDOTHPROC3 I   4   0")
        Me._Add("PROC3DATE  D   8   0")
        Me._Add("IDOTHPROC4 I   4   0")
        Me._Add("PROC4DATE  D   8   0")
        Me._Add("IDOTHPROC5 I   4   0")
        Me._Add("PROC5DATE  D   8   0")
        Me._Add("IDADMITDX  I   4   0")
        Me._Add("IDPATRSN1  I   4   0")
        Me._Add("IDPATRSN2  I   4   0")
        Me._Add("IDPATRSN3  I   4   0")

        Me.CurTable = "UBREVS"
        Me._Add("ID         I   4   0")
        Me._Add("CODE       C  16   0")
        Me._Add("NAME       C  40   0")
        Me._Add("SCUT       C  16   0")

        Me.CurTable = "USERDATA"
        Me._Add("ID         I   4   0")
        Me._Add("IDUSERS    I   4   0")
        Me._Add("TYPE       I   4   0")
        Me._Add("VALUEID    I   4   0")

        Me.CurTable = "USERSET"
        Me._Add("ID         I   4   0")
        Me._Add("IDUSER     I   4   0")
        Me._Add("S001       L   1   0")
        Me._Add("S002       C   1   0")
        Me._Add("S003       L   1   0")
        Me._Add("S004       C  10   0")
        Me._Add("S005       L   1   0")
        Me._Add("S006       L   1   0")
        Me._Add("S007       L   1   0")
        Me._Add("S008       L   1   0")
        Me._Add("S009       N   1   0")
        Me._Add("S010       C  10   0")
        Me._Add("S011       C 200   0")
        Me._Add("S012       C 200   0")
        Me._Add("S013       C  60   0")
        Me._Add("S014       C  60   0")
        Me._Add("S015       C  60   0")
        Me._Add("S016       L   1   0")
        Me._Add("S017       L   1   0")
        Me._Add("S018       L   1   0")
        Me._Add("S019       L   1   0")
        Me._Add("S020       L   1   0")
        Me._Add("S021       D   8   0")
        Me._Add("S022       I   4   0")
        Me._Add("S023       I   4   0")
        Me._Add("S024       I   4   0")
        Me._Add("S025       L   1   0")
        Me._Add("S026       L   1   0")
        Me._Add("S027       L   1   0")
        Me._Add("S028       L   1   0")
        Me._Add("S029       L   1   0")
        Me._Add("ISLOGOONLY L   1   0")
        Me._Add("ISLOGOLEFT L   1   0")
        Me._Add("ISBLANKHDR L   1   0")

        ' USERINFO is a single 224-wide text column beside ID.
        Me.CurTable = "USERS"
        Me._Add("ID         I   4   0")
        Me._Add("USERINFO   C 224   0")

        ' CITY is 42 wide here against 18 in the other address tables, and ZIPCODE is 5 wide
        ' against 10 elsewhere.
        Me.CurTable = "ZIPCODES"
        Me._Add("ID         I   4   0")
        Me._Add("CITY       C  42   0")
        Me._Add("LRU        L   1   0")
        Me._Add("STATE      C   2   0")
        Me._Add("ZIPCODE    C   5   0")

        ' Reached only after every table has been described; nothing above this line returns False
        ' once the empty structure exists.
        Return True
    End Function

#End Region

End Class
