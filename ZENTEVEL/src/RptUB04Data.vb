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
''' <summary>
''' Holds the values printed on one UB-04 claim and, like RptCMS1500Data, has no logic. Its enums
''' are distinct types from that class's enums even where the names match, so moving a value across
''' needs a conversion through the underlying Byte.
''' </summary>
Public Class RptUB04Data
    Public Page1500 As Page1500
    Public IsBillSecondary As Boolean
    Public IsSecAsPri As Boolean
    Public nInsType As InsuranceType
    Public PatLastName, PatFirstName, PatMiddleName As String 'Box 2
    Public dDOB As Date 'Box 3
    Public cSex As String 'Box 3
    Public Admission As Date
    Public PatAddress, PatCity, PatState, PatZipCode, PatPhone As String 'Box 5
    Public cEmployersName As String
    Public HospFrom As Date 'Box 18
    Public HospTo As Date 'Box 18
    Public ReffUPINCode, ReffUPIN As String  'Box 82
    Public RefLicense As String 't red text
    Public ReffNPICode, ReffNPI As String
    Public ProvUPIN As String 't blue text
    Public ProvNPI, BillNPI As String 't red text
    Public InsurNPICode, ProvNPICode, ProvInsurCode33, ProvInsurCode24J As String
    '------------- Diagnosis ------------------
    Public cDiag1, cDiag2, cDiag3, cDiag4, cDiag5, cDiag6 As String
    Public cDiag7, cDiag8, cDiag9, cDiag10, cDiag11, cDiag12 As String
    Public cDiag13, cDiag14, cDiag15, cDiag16, cDiag17, cDiag18 As String
    Public oServices() As Service
    ''' <summary>
    ''' One revenue line. Its strings start as "", so they never read as Nothing.
    ''' </summary>
    Public Class Service
        '----------------- Service block -------------------
        Public dServFrom As Date 'Box 24.з
        Public dServTo As Date 'Box 24.з
        Public nCharges As Decimal 'Box 24.f
        '--------------------- UB data Revenue block/code block ------------
        Public UBRev As String = ""
        Public UBRevName As String = ""
        Public UBCode As String = ""
        ''' <summary>
        ''' Each modifier has its own initialiser, so all three start as "".
        ''' </summary>
        Public cModifier1 As String = "", cModifier2 As String = "", cModifier3 As String = ""
        Public UBCodeFee As Decimal
        Public UBCodeUnits As Decimal
    End Class
    'Box # 24
    Public cProvTaxID As String
    Public nProvTaxType As TaxType
    Public cPAN As String
    Public nTotalCharge As Decimal
    Public nTotalChargeSubPage As Decimal
    '-----------------------------------------------
    'Box # 32
    Public Facility As String
    '-------- Pay to Group block----------------------------
    Public ProvLastname, ProvFirstname, ProvMiddlename, ProvCode, ProvTitle As String
    Public ProvAddress, ProvCity, ProvState, ProvZipCode, ProvPhone As String
    Public ProvAdditionalID, ProvAdditionalID2 As String
    Public IsFacName As Boolean 'to print facility name in block (returned 06/24/03)
    Public ProvName33 As String
    '----------------------------------------------------------------
    Public AdmHR As String = ""
    Public AdmType As String = ""
    Public BillType As String = ""    'box 4
    Public InsurUBRev As String = "" 'Revenue block23
    '------- Ins type block-------------------------------------
    Public PriInsName, SecInsName As String
    Public IsPrtSec As Boolean
    Public cInsAddress As String
    Public cInsCity As String
    Public cInsState As String
    Public cInsZipCode As String
    Public cPayerId As String
    Public lAsSame As Boolean 'To ask UB-04 As Same Patient's data
    Public cILastname As String
    Public cIFirstname As String
    Public cIMiddlename As String
    Public PriIdNo, SecIdNo As String 'Box60
    Public cPatientGroupNo As String
    Public cAdmitDX As String = "" 'for box #69
    Public cPatReason1 As String = "" 'patient reason 1 for box #69
    Public cPatReason2 As String = "" 'patient reason 2 for box #69
    Public cPatReason3 As String = "" 'patient reason 3 for box #69
    Public cPrincipalProc As String = "" 'box#74
    ''' <summary>
    ''' The default is 12/30/1899, not Date.MinValue, so "no date" checks on these procedure dates
    ''' must compare against this literal.
    ''' </summary>
    Public dPrincipalDate As Date = #12/30/1899# 'box #74a
    Public cOtherProc1 As String = "" 'box#74b1
    Public dOtherProcDate1 As Date = #12/30/1899# 'box # 74b1a
    Public cOtherProc2 As String = "" 'box#74b2
    Public dOtherProcDate2 As Date = #12/30/1899# 'box # 74b2a
    Public cOtherProc3 As String = "" 'box#74b3
    Public dOtherProcDate3 As Date = #12/30/1899# 'box # 74b3a
    Public cOtherProc4 As String = "" 'box#74b4
    Public dOtherProcDate4 As Date = #12/30/1899# 'box # 74b4а
    Public cOtherProc5 As String = "" 'box#74b5
    Public dOtherProcDate5 As Date = #12/30/1899# 'box # 74b5a

    Public cCompanyName As String = ""
    Public cContact As String = ""

    ''' <summary>
    ''' An unset nProvTaxType reads as SSN (0).
    ''' </summary>
    Public Enum TaxType As Byte
        SSN
        EIN
        UNKNOWN
    End Enum
    'Box # 62
    Public Enum InsuranceType As Byte    'Box 50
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
