' Carries the field values for one CMS-1500 claim printout as public fields and has no logic of
' its own; the trailing comments tie most fields to form boxes. Claim-level data sits directly on
' the class, and each service line is a Service instance in the oServices array. Several coded
' values are held twice, as a raw integer id and as one of the nested enums, and nothing here
' keeps the two in step. Fields left unassigned keep the language defaults.
Imports System.Resources
Imports System.Windows.Forms
Imports arEntities
Imports arAccount
Imports arPatient
Imports arContacts
Imports arCalendar
Imports arPayments
Imports arAutoCompletes
Imports arStatebill
Imports arReferalFrm
Public Class RptCMS1500Data
    Public Page1500 As Page1500
    Public IsBillSecondary As Boolean
    Public IsBillTertiary As Boolean
    Public IsBillIndependent As Boolean
    Public IsBilledSecondary As Boolean
    Public IsSecAsPri As Boolean
    Public nIDInstype As Integer
    Public nInsType As InsuranceType
    ''' <summary>
    ''' One As clause types every name in the list, so all six are String and start as Nothing,
    ''' unlike the Service fields, which start as empty strings.
    ''' </summary>
    Public cInsName, cInsAddress, cInsAddress2, cInsCity, cInsState, cInsZipCode As String
    'Box fields       
    Public nInsSecondaryType As Integer
    '--------------------- primary\secondary insurance data
    Public nInsTypePB33 As Integer 'to change id from billing tab (1500sub)
    Public PriIdNo, SecIdNo As String 'Box 1a  'Box 9a
    Public PatLastName, PatFirstName, PatMiddleName As String 'Box 2
    ''' <summary>
    ''' A date that is never assigned stays at Date.MinValue (1/1/0001), so an unset date can be
    ''' told apart only by comparing it against that value.
    ''' </summary>
    Public dDOB As Date 'Box 3
    Public cSex As String 'Box 3
    Public Admission As Date
    Public IsAsSameFirst As Boolean
    Public IsAsSamePri As Boolean
    Public IsAsSameSec As Boolean
    Public cILastname, cIFirstname, cIMiddlename As String 'Box 4
    Public PatAddress, PatCity, PatState, PatZipCode, PatPhone As String 'Box 5
    Public nIDPatinsPri, nIDPatinsSec As Integer
    Public RelationShipPri As Relationship   'Box 6
    Public RelationShipSec As Relationship  'Box 6
    Public cIAddress, cICity, cIState, cIZipCode, cIPhone As String 'Box 7
    Public nIDMarital As Integer
    Public nMarital As MaritalStatus  'Box 8a
    Public nIDEmplStat As Integer
    Public nEmplStat As EmploymentStatus  'BOX 8b
    Public InsPriLastName, InsPriFirstName, InsPriMiddleName As String 'Box 11
    Public InsSecLastName, InsSecFirstName, InsSecMiddleName As String 'Box 11
    Public InsPriGroupNo, InsSecGroupNo As String '11a
    Public InsPriDOB, InsSecDOB As Date 'Box 11a
    Public SexPri, SexSec As String 'Box 11a
    Public DOBPri, DOBSec As Date  'Box 11a
    Public YrFmt4Dgt As Boolean 'Box 11a
    Public InsPriEmployerName, InsSecEmployerName As String 'Box 11b
    Public MeState As String 'Box 14
    Public nCondition As Integer 'Box 15
    Public LocalUse As String 'Box 19
    Public cPatientGroupNo As String
    Public Is11Blank As Boolean 'Box 11
    Public Is11BranchesBlank As Boolean
    Public dIDOB As Date
    Public cISex As String
    Public sISex As String
    Public cInsuranceName As String
    Public InsPriName As String
    Public InsSecName As String
    Public IsSecondaryInsurance As Boolean
    Public lSignature12 As Boolean
    Public dSignature12Date As Date
    Public lSignature13 As Boolean
    Public dCurrIllness As Date 'Box 14
    Public dFirstDate As Date 'Box 15
    Public dUnFrom As Date
    Public dUnTo As Date
    Public HospFrom As Date 'Box 18
    Public HospTo As Date 'Box 18/
    Public cRLastname, cRFirstname, cRMiddlename, cRTitle, RLicense As String  'Box 17
    Public ReffUPINCode, ReffUPIN As String  'Box 17a/17b
    Public RefLicense As String
    Public ReffNPICode, ReffNPI As String  '17a/17b
    Public ProvUPIN As String 'blue
    Public ProvNPI, BillNPI As String 'red
    Public InsurNPICode, ProvNPICode, ProvInsurCode33, ProvInsurCode24J As String 'block33/24J
    Public ProvInsurGroup As String 'Primary 1a, Secondary 1b
    'block 18,19,23
    
    Public dHospFrom, dHospTo As Date
    Public cLastSeen As String
    Public dAcuteMan As Date 'block16 (01.22.2003)
    Public cLocalUse2 As String '16 Bottom of page
    Public cAnesFrom As String 'box 24F line 1
    Public cAnesTo As String 'box 24F line 1
    Public cAnesFromShort As String 'box 24F line 1
    Public cAnesToShort As String 'box 24F line 1
    Public nAnesMin As Decimal  'box 24G
    Public IsRef19Box, IsNot24J As Boolean
    Public Box19 As String
    Public IsInsurPaym1500 As Boolean
    Public lOusideLab As Boolean
    Public nCharges1 As Decimal
    Public nCharges2 As Decimal
    '------------- Diagnosis ----------------
    Public cDiag1, cDiag2, cDiag3, cDiag4, cDiag5, cDiag6 As String
    Public cDiag7, cDiag8, cDiag9, cDiag10, cDiag11, cDiag12 As String
    Public cDiag13, cDiag14, cDiag15, cDiag16, cDiag17, cDiag18 As String
    Public cSite1, cSite2, cSite3, cSite4, cSite5, cSite6 As String
    Public cMedcode As String
    Public cOrigRef As String
    Public cAutor As String
    '-----------------------------------------
    Public CliaId As String
    Public RefIdInBox23 As Boolean
    ''' <summary>
    ''' oServices stays Nothing until an array is assigned, so a loop over it needs a Nothing check;
    ''' each element holds one claim line.
    ''' </summary>
    Public oServices() As Service
    ''' <summary>
    ''' Describes one claim line: its dates, place and type, the procedure with up to four
    ''' modifiers, diagnosis pointers, charge and units, and the UB revenue and code values with six
    ''' diagnosis codes for the same line.
    ''' </summary>
    Public Class Service
        '----------------- Service block -----------------------
        Public ServLine As Integer
        Public ServLinesCount As Integer
        Public dServFrom As Date 'Box 24.з
        Public dServTo As Date 'Box 24.з
        ''' <summary>
        ''' Every String field of Service starts as an empty string, so string operations on an
        ''' unfilled line do not meet Nothing; Decimal fields start at zero and Date fields at
        ''' Date.MinValue.
        ''' </summary>
        Public cServPl As String = "" 'Box 24.в
        Public cServTp As String = ""
        Public cProcCode As String = "" 'Box 24.э
        Public cProcName As String = "" 'name of procedure
        Public cModifier1 As String = "" 'Box 24.в
        Public cModifier2 As String = "" 'Box 24.в
        Public cModifier3 As String = "" 'Box 24.в
        Public cModifier4 As String = "" 'Box 24.в
        Public DiagPointer1st As String = ""
        Public DiagPointers As String = "" 'Box 24.e
        Public nCharges As Decimal 'Box 24.f
        Public nDaysOrMinutes As Decimal 'Box 24.g
        Public sMJ As String = "" '24i
        Public cFamilyPlan As String = ""
        Public cEMG As String = ""
        Public cCOB As String = ""
        Public cLocalUse As String = "" '24J
        Public IsPrn1500 As Boolean = False
        '--------------------- UB data Revenue block/code block -------------
        Public UBRev As String = ""
        Public UBRevName As String = ""
        Public UBCode As String = ""
        Public UBCodeFee As Decimal
        Public UBCodeUnits As Decimal
        Public DiagCode1 As String = ""
        Public DiagCode2 As String = ""
        Public DiagCode3 As String = ""
        Public DiagCode4 As String = ""
        Public DiagCode5 As String = ""
        Public DiagCode6 As String = ""

    End Class
    'Box # 24
    Public IsOnly1Pt As Boolean
    Public SvLicense As String
    Public SvLicType As String
    Public SvNpi As String
    Public HaveSuperVisor As Boolean
    Public cProvTaxID As String
    Public nProvTaxType As TaxType
    Public cPAN As String
    Public lAssignment As Boolean
    ''' <summary>
    ''' Totals, adjustment, refund, paid and balance amounts are stored as given; nothing here
    ''' derives nTotalCharge from the lines' nCharges or nBalance from the other amounts.
    ''' </summary>
    Public nTotalCharge As Decimal
    Public nTotalChargeSubPage As Decimal
    Public nAdj As Decimal
    Public nRefund As Decimal
    Public nPaid, nBalance, nBalanceSubPage As Decimal
    Public IsBlank31 As Boolean
    Public cPhysLastname, cPhysFirstname, cPhysMiddlename, cPhysTitle As String
    Public dPrintDate As Date
    Public cProvCode31 As String
    'Box # 32
    Public IsNotPrFac As Boolean
    Public Facility, FacAddress, FacCity, FacState, FacZipCode, FacBlueID, FacCommercialId As String
    Public FacMedicaid, FacMedicare As String
    Public FacNPI As String
    '-------- Pay to Group block----------------------------
    Public ProvLastname, ProvFirstname, ProvMiddlename, ProvTitle As String
    Public ProvAddress, ProvCity, ProvState, ProvZipCode, ProvPhone As String
    Public ProvAdditionalID, ProvAdditionalID2 As String
    Public IsFacName As Boolean 'to print facility name in block (returned 06/24/03)
    Public ProvName33 As String
    Public ProvNPIInsur As String
    Public ProvBillNPIInsur As String

    Public AdmHR As String = ""
    Public AdmType As String = ""
    Public BillType As String = ""    'box 27
    ''' <summary>
    ''' The enums are Byte-based and numbered from 0 in declaration order, so a field that is never
    ''' assigned reads as the first member: nEmplStat starts as EMPLOYED (0), not UNKNOWN (3).
    ''' </summary>
    Public Enum EmploymentStatus As Byte
        EMPLOYED
        FT_STUDENT
        PT_STUDENT
        UNKNOWN
    End Enum
    ''' <summary>
    ''' Likewise, nMarital starts as UNMARRIED (0), while UNKNOWN is 3.
    ''' </summary>
    Public Enum MaritalStatus As Byte
        UNMARRIED
        MARRIED
        OTHER
        UNKNOWN
    End Enum
    ''' <summary>
    ''' An unset nProvTaxType reads as SSN (0). RptUB04Data declares its own TaxType with the same
    ''' members, but the two are separate types, so moving a value between the classes needs a
    ''' conversion.
    ''' </summary>
    Public Enum TaxType As Byte
        SSN
        EIN
        UNKNOWN
    End Enum
    ''' <summary>
    ''' RelationShipPri and RelationShipSec default to SELF (0), and this enum has no UNKNOWN
    ''' member.
    ''' </summary>
    Public Enum Relationship As Byte
        SELF
        SPOUSE
        CHILD
        OTHER
    End Enum
    ''' <summary>
    ''' Nine members are numbered 0 to 8, so an unset nInsType reads as BLUE_CROSS_SHIELD and
    ''' UNKNOWN is 8. RptUB04Data repeats this list as a separate type.
    ''' </summary>
    Public Enum InsuranceType As Byte   'Box 1
        BLUE_CROSS_SHIELD
        MEDICARE
        MEDICAID
        CHAMPUS
        CHAMPVA
        GROUP_HEALTH_PLAN
        FECA_BLK_LUNG
        OTHER
        UNKNOWN
    End Enum

End Class
