' Starts the program and holds the globals that every other part reads and writes. Main runs a
' restartable loop: it resets flags, builds the global objects, reads the ini file, compares data
' and program versions, checks the DBF data folder, passes LC's key-file and demo checks, logs in
' and shows the main window modally. It then closes and disposes, and runs again when IsNeedReRun
' was set. The other members are helpers: developer-only output gated by IsDev (ms, mse, tr,
' TimeSec), the error window, the lg log window, file helpers, string, date, time, phone and money
' formatting, print measuring, and a wait window that WaitShow and WaitDelete bracket.
Option Strict On
Option Explicit On
Imports ext
Imports System.IO
Imports Microsoft.VisualBasic.ControlChars
Imports ExtAPI.ZENTEVEL.Utilities
Imports System.Text
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

''' <summary>
''' Every member is declared at module level with Friend or Public access, so these fields act as
''' program-wide state. Main resets only some of them at the top of each pass of its loop; the rest,
''' such as the Ls* choices, keep their values across a re-run.
''' </summary>
Module Main
    '// ZENTEVEL //////////////////////////////////////////////////////////

    Friend pcVersion As String = "4.5.0"
    Friend pcVersionShort As String = "4.5"
    Friend pcVersionDate As String = "06/03/2008"

    '//////////////////////////////////////////////////////////////////
    Friend pcVersionTxt As String = "aLIVE"
    ''' <summary>
    ''' Joined with no separator, so the full version is the numeric version immediately followed by
    ''' pcVersionTxt. Main compares only pcVersion, through GetVersionAsInteger, against
    ''' SI.DataVersion.
    ''' </summary>
    Friend pcFullVersion As String = pcVersion + pcVersionTxt
    Friend pcFullVersionShort As String = pcVersionShort + pcVersionTxt

    ' #########################################################################
    ' ##### VARIABLE DECLARATIONS   
    ' #########################################################################

    '// Professions ///////////////////////////////////////////////////
    Friend PRIMARY As Integer = 0
    ''' <summary>
    ''' These index values count from zero with PRIMARY = 0, while the CN_PRIMARY_1 party codes
    ''' further down count from one, so the two sets cannot stand in for each other.
    ''' </summary>
    Friend SECONDARY As Integer = 1
    Friend TERTIARY As Integer = 2
    Friend INDEPENDENT As Integer = 3

    ''' <summary>
    ''' Codes 1 to 7 each carry their number as the suffix of the name; 0 means nothing was chosen.
    ''' </summary>
    Friend NOT_SELECTED As Integer = 0
    Friend ACUTE_COND_A_1 As Integer = 1
    Friend CHRONIC_COND_C_2 As Integer = 2
    Friend NON_ACUTE_D_3 As Integer = 3
    Friend NON_LIFE_THREATENING_E_4 As Integer = 4
    Friend ROUTINE_F_5 As Integer = 5
    Friend SYMPTOMATIC_G_6 As Integer = 6
    Friend ACUTE_MANIFEST_M_7 As Integer = 7

    Friend C_ADD As Integer = 0
    Friend C_DELETE As Integer = 1
    ''' <summary>
    ''' A composite format template: its {0} and {1} slots must be filled with two parameters before
    ''' it is used.
    ''' </summary>
    Friend C_iPlexus As String = "http://www.iplexus.net/iplexus/DefaultIF.aspx?Param1={0}&Param2={1}"
    ''' <summary>
    ''' Holds a result marker that is compared against C_OK or C_CANCEL. Main sets it to C_OK when
    ''' it logs in without showing the login form.
    ''' </summary>
    Friend CRetVal As String = ""

    Friend C_OK As String = ".OK."
    Friend C_CANCEL As String = ".CANCEL."

    ''' <summary>
    ''' Mode codes for opening an editor: new record, edit, new record copied from an existing one,
    ''' and read-only view.
    ''' </summary>
    Friend C_NEW As Integer = 0
    Friend C_EDIT As Integer = 1
    Friend C_NEWCOPY As Integer = 2
    Friend C_VIEW As Integer = 3
    Friend C_NOTINSTALLEDFEATURE As String = "This feature is not installed, to order call 800-555-0199"
    Friend C_LOCK As String = "Record lock by another user, please try later!"
    ''' <summary>
    ''' These equal the MsgBoxResult numbers for Yes, No and OK, which lets Main compare a MsgBox
    ''' return with C_MB_YES directly. CheckData tests the OK result with the literal 1 instead.
    ''' </summary>
    Friend C_MB_YES As Integer = 6
    Friend C_MB_NO As Integer = 7
    Friend C_MB_OK As Integer = 1
    Friend C_ID_FIRST As Integer = 1000
    Friend C_ID_DEFAULT As Integer = 1
    Friend C_ID_EMPTY As Integer = 0
    Friend C_ID_INVALID As Integer = -1
    Friend C_ID_ADD As Integer = -2
    Friend C_ID_EDIT As Integer = -3
    Friend C_ID_ALLPROVIDERS As Integer = -4
    Friend C_ID_SEPARATOR As Integer = -5
    Friend C_ID_USERALLPROVIDERS As Integer = 13
    Friend C_ID_PERSON As Integer = 14
    Friend C_ID_NONPERSON As Integer = 15
    Friend C_ID_SCHEDPROVORDER As Integer = 16
    Friend C_ID_MEDTYPEPRODUCTION As Integer = 1000
    Friend C_ID_MEDTYPETESTDATA As Integer = 1001
    Friend C_CON As String = "ZENTEVEL Office Data Converter"

    ''' <summary>
    ''' Role flags that Main resets at the start of every pass: IsDev False, IsUser True, IsReindex
    ''' False. LoadIniFile may then switch to developer mode, and the first command-line argument
    ''' may set IsReindex. IsDev gates every ms, mse, tr and TimeSec call in this module.
    ''' </summary>
    Friend IsDev As Boolean
    Friend IsEssj As Boolean
    Friend IsSupport As Boolean
    Friend IsUser As Boolean
    Friend IsReindex As Boolean
    Friend IsDiagLock As Boolean = False
    Friend cUser As String
    Friend IdUser As Integer
    Friend IsDevShowMS As Boolean = True 'If true -ms show info On DEV / False - hide
    ''' <summary>
    ''' Global objects shared by all forms. Main creates most of them anew on each pass. SI is
    ''' created only after the ini file loads and DM.TestConnection returns True, SH and RP only
    ''' after CheckData passes, and LC only inside the key-file loop, so code that runs earlier in
    ''' startup must not use those four.
    ''' </summary>
    Friend CN As Constants
    Friend EP As EP_Clearinghouse
    Friend IC As Icons
    Friend DS As DataStructure
    Friend DM As DataManager
    Friend FN As bsFonts
    Friend LC As License
    Friend FrLog As FrLog
    Friend PK As PrimaryKeys
    Friend PN As bsPens
    Friend RL As RandLib
    Friend RM As ResourceManager
    Friend RP As ReportParams
    Friend SC As Security
    Friend SI As SysInfo
    Friend SH As Schedules
    Friend SS As SecondaryPayStatus
    Friend TL As TimeLog
    Friend US As UserSet
    Friend FI As Find
    Friend TD As TodoList
    Friend WM As WordManager
    ''' <summary>
    ''' Set only while the main window is open. ShowErrorBase, _trAddItem and the wait-window
    ''' helpers test it for Nothing and do less when it is absent. Main sets it back to Nothing once
    ''' the window has closed.
    ''' </summary>
    Friend oFrMain As FrMain
    Friend CV As ZENTEVELConvert
    ''' <summary>
    ''' Set by LoadIniFile from the DATAPATH value, upper-cased and ending with a directory
    ''' separator, so callers append file names such as USERS.DBF or setup.exe directly.
    ''' </summary>
    Friend DbfDataPath As String
    Friend DbfDataProvider As String = "VFPOLEDB.1"
    ''' <summary>
    ''' Ends with a separator because Main appends one to the startup path, so LicFileName is
    ''' appended to it without adding another.
    ''' </summary>
    Friend ExePath As String
    Friend IniFile As String
    Friend IniFilePath As String
    Friend LicFileName As String
    ''' <summary>
    ''' Set by Main from a temporary-file collection's base path with a backslash added; the
    ''' collection itself is discarded straight away.
    ''' </summary>
    Friend TempPath As String
    Friend PInsuranceIsExist As Boolean
    Friend Pat2IsExist As Boolean
    Friend nFormRefreshDelay As Integer
    ''' <summary>
    ''' Main assigns Nothing, which is Date.MinValue. GetDateAsString224 treats this value and
    ''' EMPTYDATE alike as a blank date.
    ''' </summary>
    Friend EMPTYDATE2 As Date

    ''' <summary>
    ''' EMPTYDATE marks a blank date throughout. rwDate returns it for a missing row and
    ''' GetDateFromString for unparsable text, and the formatting functions print a blank mask or an
    ''' empty string for it.
    ''' </summary>
    Friend Const EMPTYDATE As Date = #1/1/1900#
    Friend Const FIRSTDATE As Date = #1/2/0001#
    Friend Const LICFIRSTDATE As Date = #1/1/2005#
    Friend Const MAXDATE As Date = #12/31/9999#
    Friend nl As String = vbNewLine
    Friend nl2 As String = vbNewLine & vbNewLine
    ''' <summary>
    ''' en is two carriage returns with no line feed, unlike nl and nl2, which use the platform
    ''' newline.
    ''' </summary>
    Friend en As String = Chr(13) & Chr(13)
    Friend CHR_34 As String = Chr(34)
    ''' <summary>
    ''' Minutes in a day. GetLongTimeFromMinutes accepts this value, and hour 24 prints as 12 AM.
    ''' </summary>
    Friend Const MAXTIME As Integer = 1440
    Friend ColorMandatoriField As Color = Color.LightGreen
    Friend IsNeedMoveDataPatients As Boolean = True
    Friend IsNeedFillEmptyReferring As Boolean = False
    ''' <summary>
    ''' The Ls* fields remember the latest choices during a session. Main's re-run loop does not
    ''' reset them, so they survive a restart of the main window.
    ''' </summary>
    Friend LsDtClaimServ1 As Date = EMPTYDATE
    Friend LsDtClaimServ2 As Date = EMPTYDATE
    Friend LsPatientTabPage As Integer = 0
    Friend LsIsClaimUB04 As Boolean = False
    Friend LsIsPrnNote As Boolean = False
    Friend LsSeletedInsur As arInsurs.drInsur
    Friend LsMaxItemsEdit As Integer = 20
    Friend LsSchedIdColor As Integer = 0
    Friend LsEBRunExplorer As Boolean = True
    Friend LsIdPatient As Integer = 0
    Friend ShowGcMemory As Boolean = False
    ''' <summary>
    ''' ShowErrorBase shows its window only while ShowFormErrorMessages is True; ShowErrorAlways
    ''' sets it back to True before showing.
    ''' </summary>
    Friend ShowFormErrorMessages As Boolean = True
    Friend ShowFormBrowse As Boolean = True

    ''' <summary>
    ''' Transaction kind codes 1 to 10, which GetPnbTypeName turns into names.
    ''' CN_DEDUCTIBLE_PAYMENT_9 is declared before 7 and 8 but keeps its value 9.
    ''' </summary>
    Friend CN_PAYMENT_1 As Integer = 1
    Friend CN_BILLED_2 As Integer = 2
    Friend CN_ADJUSTMENTS_3 As Integer = 3
    Friend CN_REFUND_4 As Integer = 4
    Friend CN_COPAY_5 As Integer = 5
    Friend CN_DEDUCTIBLE_BILLED_6 As Integer = 6
    Friend CN_DEDUCTIBLE_PAYMENT_9 As Integer = 9
    Friend CN_DOCUMENT_7 As Integer = 7
    Friend CN_REASSIGN_8 As Integer = 8
    Friend CN_PAT_RESPONSIBILITY_10 As Integer = 10
    ''' <summary>
    ''' Party codes 0 to 7, which GetPnbType2Name turns into names. Tertiary and independent take 6
    ''' and 7, after patient, lawyer and docs, so the numbers do not follow the primary, secondary,
    ''' tertiary order.
    ''' </summary>
    Friend CN_NULL_0 As Integer = 0
    Friend CN_PRIMARY_1 As Integer = 1
    Friend CN_SECONDARY_2 As Integer = 2
    Friend CN_PATIENT_3 As Integer = 3
    Friend CN_LAWYER_4 As Integer = 4
    Friend CN_DOCS_5 As Integer = 5
    Friend CN_TERTIARY_6 As Integer = 6
    Friend CN_INDEPENDENT_7 As Integer = 7


    ''' <summary>
    ''' Each string code is the transaction kind followed by the party code, written as decimal
    ''' text. Payment (1) by primary (1) gives "11", refund (4) by lawyer (4) gives "44", and
    ''' patient responsibility (10) by tertiary (6) gives "106".
    ''' </summary>
    Friend CN_PAYMENT_PRIMARY_11 As String = "11"
    Friend CN_PAYMENT_SECONDARY_12 As String = "12"
    Friend CN_PAYMENT_PATIENT_13 As String = "13"
    Friend CN_PAYMENT_LAWYER_14 As String = "14"
    Friend CN_PAYMENT_DOCS_15 As String = "15"
    Friend CN_PAYMENT_TERTIARY_16 As String = "16"
    Friend CN_PAYMENT_INDEPENDENT_17 As String = "17"
    Friend CN_BILLED_PRIMARY_21 As String = "21"
    Friend CN_BILLED_SECONDARY_22 As String = "22"
    Friend CN_BILLED_PATIENT_23 As String = "23"
    Friend CN_BILLED_LAWYER_24 As String = "24"
    Friend CN_BILLED_DOCS_25 As String = "25"
    Friend CN_BILLED_TERTIARY_26 As String = "26"
    Friend CN_BILLED_INDEPENDENT_27 As String = "27"
    Friend CN_ADJUSTMENTS_PRIMARY_31 As String = "31"
    Friend CN_ADJUSTMENTS_SECONDARY_32 As String = "32"
    Friend CN_ADJUSTMENTS_PATIENT_33 As String = "33"
    Friend CN_ADJUSTMENTS_LAWYER_34 As String = "34"
    Friend CN_ADJUSTMENTS_DOCS_35 As String = "35"
    Friend CN_ADJUSTMENTS_TERTIARY_36 As String = "36"
    Friend CN_ADJUSTMENTS_INDEPENDENT_37 As String = "37"
    Friend CN_REFUND_PRIMARY_41 As String = "41"
    Friend CN_REFUND_SECONDARY_42 As String = "42"
    Friend CN_REFUND_PATIENT_43 As String = "43"
    Friend CN_REFUND_LAWYER_44 As String = "44"
    Friend CN_REFUND_DOCS_45 As String = "45"
    Friend CN_REFUND_TERTIARY_46 As String = "46"
    Friend CN_REFUND_INDEPENDENT_47 As String = "47"
    Friend CN_COPAY_PRIMARY_51 As String = "51"
    Friend CN_COPAY_SECONDARY_52 As String = "52"
    Friend CN_COPAY_PATIENT_53 As String = "53"
    Friend CN_COPAY_LAWYER_54 As String = "54"
    Friend CN_COPAY_DOCS_55 As String = "55"
    Friend CN_COPAY_TERTAIRY_56 As String = "56"
    Friend CN_COPAY_INDEPENDENT_57 As String = "57"
    Friend CN_DEDUCTIBLE_PRIMARY_61 As String = "61"
    Friend CN_DEDUCTIBLE_SECONDARY_62 As String = "62"
    Friend CN_DEDUCTIBLE_PATIENT_63 As String = "63"
    Friend CN_DEDUCTIBLE_LAWYER_64 As String = "64"
    Friend CN_DEDUCTIBLE_DOCS_65 As String = "65"
    Friend CN_DEDUCTIBLE_TERTIARY_66 As String = "66"
    Friend CN_DEDUCTIBLE_INDEPENDENT_67 As String = "67"
    Friend CN_DOCUMENT_PRIMARY_71 As String = "71"
    Friend CN_DOCUMENT_SECONDARY_72 As String = "72"
    Friend CN_DOCUMENT_PATIENT_73 As String = "73"
    Friend CN_DOCUMENT_LAWYER_74 As String = "74"
    Friend CN_DOCUMENT_DOCS_75 As String = "75"
    Friend CN_DOCUMENT_TERTIARY_76 As String = "76"
    Friend CN_DOCUMENT_INDEPENDENT_77 As String = "77"
    Friend CN_REASSIGN_PRIMARY_81 As String = "81"
    Friend CN_REASSIGN_SECONDARY_82 As String = "82"
    Friend CN_REASSIGN_PATIENT_83 As String = "83"
    Friend CN_REASSIGN_LAWYER_84 As String = "84"
    Friend CN_REASSIGN_DOCS_85 As String = "85"
    Friend CN_REASSIGN_TERTIARY_86 As String = "86"
    Friend CN_REASSIGN_INDEPENDENT_87 As String = "87"
    Friend CN_DEDUCTIBLE_PAYMENT_PRIMARY_91 As String = "91"
    Friend CN_DEDUCTIBLE_PAYMENT_SECONDARY_92 As String = "92"
    Friend CN_DEDUCTIBLE_PAYMENT_PATIENT_93 As String = "93"
    Friend CN_DEDUCTIBLE_PAYMENT_LAWYER_94 As String = "94"
    Friend CN_DEDUCTIBLE_PAYMENT_DOCS_95 As String = "95"
    Friend CN_DEDUCTIBLE_PAYMENT_TERTIARY_96 As String = "96"
    Friend CN_DEDUCTIBLE_PAYMENT_INDEPENDENT_97 As String = "97"
    Friend CN_PAT_RESPONSIBILITY_PRIMARY_101 As String = "101"
    Friend CN_PAT_RESPONSIBILITY_SECONDARY_102 As String = "102"
    Friend CN_PAT_RESPONSIBILITY_PATIENT_103 As String = "103"
    Friend CN_PAT_RESPONSIBILITY_LAWYER_104 As String = "104"
    Friend CN_PAT_RESPONSIBILITY_DOCS_105 As String = "105"
    Friend CN_PAT_RESPONSIBILITY_TERTIARY_106 As String = "106"
    Friend CN_PAT_RESPONSIBILITY_INDEPENDENT_107 As String = "107"

    ''' <summary>
    ''' Payment method codes. GetPMTypeName turns them into display names and returns an empty
    ''' string for any other value.
    ''' </summary>
    Friend CN_CASH_1 As Integer = 1
    Friend CN_CHECK_2 As Integer = 2
    Friend CN_CREDITCARD_3 As Integer = 3
    Friend CS_BCBSM As String = "BCBSM"
    Friend CmDiag1, CmDiag2, CmDiag3, CmDiag4 As CmDiag
    ''' <summary>
    ''' Index 0 is blank, so a month number from 1 to 12 indexes these arrays directly, as
    ''' GetShortMonth and GetDateShortest do.
    ''' </summary>
    Friend Months() As String = {"", "January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December"}
    Friend MonthsShort() As String = {"", "Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}
    ''' <summary>
    ''' Main's outer loop runs while CycleReRun is True and clears it at the start of each pass.
    ''' When IsNeedReRun is True after the main window closes, CycleReRun is set again and startup
    ''' repeats from the beginning.
    ''' </summary>
    Friend IsNeedReRun As Boolean = False
    Friend CycleReRun As Boolean = True
    ''' <summary>
    ''' Raw performance-counter readings used by TimeSecStart and TimeSecGetValue. The elapsed
    ''' seconds are the count difference divided by TimeSecFreq.
    ''' </summary>
    Friend TimeSecValueStart As Long
    Friend TimeSecValue As Long
    Friend TimeSecFreq As Long

    Friend IsDesign As Boolean = True
    Friend IsNotDesign As Boolean = False

    ''' <summary>
    ''' IsShutDownAfterReindex also stops ShowErrorBase from showing its error window. The message
    ''' still goes into the main window's list when ShowCheckBox is True and that window exists.
    ''' </summary>
    Friend IsCloseZENTEVELOfficeBegin As Boolean = False
    Friend IsIgnoreWarning As Boolean = False
    Friend IsShutDownStart As Boolean = False
    Friend IsShutDownAfterReindex As Boolean = False

    Friend C_MED As String = "ZENTEVEL Office"
    Friend C_ZENTEVEL As String = "ZENTEVEL Office"
    Friend C_MEDSITE As String = "http://www.practice-software.example/"
    Friend C_MEDMANUAL As String = "ZENTEVEL_Office_Manual.pdf"
    Friend C_MEDQSETUP As String = "quick_setup.pdf"
    ''' <summary>
    ''' Not a constant: Main replaces this label with "Clearinghouse" when
    ''' LC.EnbElectronicClearinghouse is True, so read it where it is used rather than copying it
    ''' early.
    ''' </summary>
    Friend C_MEDICARE As String = "Medicare"
    ''' <summary>
    ''' This first instance is replaced by a new one at the top of every pass of Main.
    ''' </summary>
    Friend RF As RunnedForms = New RunnedForms()
    ''' <summary>
    ''' Holds the single wait window. WaitShow creates it only when it is Nothing, and WaitDelete
    ''' destroys it and resets it to Nothing.
    ''' </summary>
    Friend FrWait As FrWaitNativeWindow = Nothing
    Friend DelayIncSearch As Integer = 1000
    Friend DemoModeDays As Integer = 30 '30 days is free for Demo Mode
    Friend IsDemoTutorial As Boolean = False
    Friend SchedulesView As SchTypes = SchTypes.Day
    ''' <summary>
    ''' Both are evaluated once, when the module's fields are first initialized. They cover the
    ''' thirty days up to that day and are not updated while the program keeps running.
    ''' </summary>
    Friend DevFrom As Date = Date.Today.AddDays(-30)
    Friend DevTo As Date = Date.Today

    '////////////////////////////////////////////////////////////////// 
    '// Strings ///////////////////////////////////////////////////////
    Friend CS_IDTYPE As String = "ID Type"
    Friend CS_PLACEOFSERVICE As String = "Place of Service"
    Friend CS_PROVNPI As String = "Provider non-NPI ID"
    Friend CS_EDIT As String = "Edit "
    Friend CS_ADDNEW As String = "Add New "
    Friend CS_DELETE As String = "Delete "
    Friend CS_ALLPATGROUPS As String = "All Patient Groups"
    Friend CS_ALLPROVIDERS As String = "All Providers"
    Friend CS_ALLFACILITIES As String = "All Facilities"
    Friend CS_1500FORM As String = "HCFA 1500 Form"
    Friend CS_SAVINGERROR As String = "Saving error "
    Friend CS_UB04FORM As String = "UB-04 CMS-1450"
    Friend CS_FILENOTE As String = "FILENOTE="
    Friend CS_SYSTEMERROR As String = "System error"
    Friend CS_NOTFOUND As String = "File not found:"
    Friend CS_ERRORTRYAGAIN As String = "Errors appeared! Try again."
    Friend CS_COLORLABEL As String = "<Label>"
    Friend CS_NODATE As String = "<No Date>"
    ''' <summary>
    ''' Ratio of the screen's DPI to 96, set once at the very start of Main. GetScrWidth multiplies
    ''' by it, so 120 DPI gives 1.25 and a width of 200 becomes 250.
    ''' </summary>
    Friend ScrDpi As Double
    Friend IsOkVer As Boolean

    Friend IdAddedPatient As Integer
    Friend IdAddedClaim As Integer

    ''' <summary>
    ''' When True, LoadIniFile builds the ini path from ExePath directly and ignores the developer
    ''' switch in the ini file.
    ''' </summary>
    Friend IsRunFromExtAPI As Boolean = False
    Friend ExtAPIRunMode As ExtAPI.ZENTEVEL.IExtAPI.RunMode
    Friend Is15MinIncToDo As Boolean
    Private IsShowWaitLog As Boolean = False

    ''' <summary>
    ''' Declaration of the Win32 GetShortPathName call. It writes the short form of longPath into
    ''' the buffer and returns a length, or 0 on failure, which GetShortFileName checks.
    ''' </summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
  Friend Function GetShortPathName _
     (ByVal longPath As String, _
      <MarshalAs(UnmanagedType.LPTStr)> _
        ByVal ShortPath As StringBuilder, _
      <MarshalAs(UnmanagedType.U4)> _
        ByVal bufferSize As Integer) _
      As Integer
    End Function '//DllImport

    ''' <summary>
    ''' Explicit values start new blocks at 1, 20, 40, 70 and 100, and each later member counts up
    ''' by one from the last explicit value, so Fee is 20 and Form1500 is 21. No block runs into the
    ''' next, and the last member is 114.
    ''' </summary>
    Friend Enum Mdl
        About = 1
        ClaimAdd
        Claims
        DemoTutorial
        DevTest
        DiagCodes
        ElectronicBilling
        [Exit]
        Facility
        Fee = 20
        Form1500
        Help
        Holidays
        Insur
        Labels
        LicAct
        LicMan
        Medicare
        MenuBilling = 40
        MenuClaims
        MenuDevExit
        MenuDevTest
        MenuFile
        MenuHelp
        MenuReports
        MenuSchedules
        MenuSecurity
        MenuSeparator
        MenuSetup
        MenuSystem
        MenuTodoList
        MixData
        Modifiers
        ZENTEVELBackup
        ZENTEVELRestore
        Network
        Partners
        Options = 70
        SuperBill
        Patients
        PaynAdj
        PrioAut
        Proccode
        Providers
        Provtime
        Referrings
        Reindex
        ReportsSetup
        RptDocs
        Schedules
        SchOptions
        Statements
        UB04
        PatGroups
        DiagGroups
        ProcGroups
        UB04CODES
        AdmissionType
        TypeOfBilling
        Sysinfo = 100
        TodoList
        TodoListAdd
        TopFormInfo
        Transactions
        Types
        Users
        PrintTodoList
        RepClaimManagement
        RepList
        RepFinancialManagement
        RepPatients
        RepSchedules
        ZENTEVELImport
        ZENTEVELClearinghouse
    End Enum

    ''' <summary>
    ''' Report ids begin at 1001, above every Mdl value, and count up by one from each explicit
    ''' value.
    ''' </summary>
    Friend Enum Rpt
        Adjustments = 1001
        Aging
        AgingPayments
        Birthdays
        Charges
        ClaimsStatus
        DiagnosisCodes
        Form1500
        Insurance
        Insured
        MonthlySummary
        PatientDetail
        PatientLedger
        PaymentsandAdjustments
        Procedures
        ProceduresCodesList
        Recall
        Referrals
        Schedules
        SchedulesHoursPatients
        SuperBill
        TelephoneList
        Transactions = 1024
        UB04 = 1024
        UsersList
        ReferringPhysician
        Providers
        CreditBalance
        PriorAuthorizations
        SalesTax
        AuditTrail
    End Enum

    Friend Enum ClaimTypes
        CMS1500 = 1 'c_ID_CMS1500
        UB04 = 2  'c_ID_UB04
    End Enum

    Friend Enum SchTypes
        Day = 1
        Week = 2
        Providers = 3
    End Enum


    Friend Enum Tables
        PATIENTS = 1
        SCHEDULES = 2
        UBCODES = 3
        UBREVS = 4
    End Enum


    ''' <summary>
    ''' Program entry. The outer loop makes startup repeatable: every pass resets the flags and
    ''' globals and ends with DM.CloseConnection and Dispose, whether or not startup reached the
    ''' main window. The stages are nested, so a failure at one of them (ini, DM.TestConnection,
    ''' CheckData, key file, login) skips the rest of that pass.
    ''' </summary>
    <STAThread()> _
    Friend Sub Main(ByVal lcParams As String())
        Dim IsStartLic As Boolean

        ' Visual styles are enabled once, before any form is created, and stay on for every later
        ' pass.
        Application.EnableVisualStyles()
        ScrDpi = GetDpi() / 96
        Do While CycleReRun
            CycleReRun = False
            IsNeedReRun = False
            IsCloseZENTEVELOfficeBegin = False
            ExePath = Application.StartupPath & Path.DirectorySeparatorChar
            LicFileName = "ZENTEVEL Office.key"
            Dim oTempFiles As New System.CodeDom.Compiler.TempFileCollection
            TempPath = oTempFiles.BasePath.Trim & "\"
            oTempFiles = Nothing

            IsDev = False
            IsEssj = False
            IsSupport = False
            IsUser = True
            IsReindex = False
            EMPTYDATE2 = Nothing
            nFormRefreshDelay = 5

            '   Initial all Global classes
            CN = New Constants
            ' Fresh instances replace those of any earlier pass, whose US, DS, PN and FN were
            ' already disposed by Dispose at the end of that pass.
            RM = New ResourceManager
            RF = New RunnedForms()
            IC = New Icons
            DS = New DataStructure
            DM = New DataManager
            EP = New EP_Clearinghouse
            FN = New bsFonts
            PN = New bsPens
            PK = New PrimaryKeys
            RL = New RandLib
            SC = New Security
            TL = New TimeLog
            US = New UserSet
            FI = New Find
            TD = New TodoList
            WM = New WordManager
            CV = New ZENTEVELConvert
            SS = New SecondaryPayStatus
            ' Only the first argument is looked at. "reindex" in any letter case, with surrounding
            ' spaces trimmed, sets IsReindex. CheckData then shows the reindex window and returns
            ' False, so that pass ends without the main window.
            If lcParams.Length > 0 Then
                If Trim(lcParams(0).ToUpper) = "REINDEX" Then IsReindex = True
            End If

            ' AndAlso keeps DM.TestConnection from running when the ini file failed to load and
            ' DbfDataPath is still unset.
            If LoadIniFile() AndAlso _
               DM.TestConnection = True Then 'Load path to .ini file

                IsOkVer = True

                ' SI is created here, after DbfDataPath is known, because GetYearAsString,
                ' CheckDateForFuture, IsInstalledPrinters and other helpers read its values.
                SI = New SysInfo 'Read SysInfo data after .INI is loaded
                ' Versions are compared as integers, so "4.10.0" (4,010,000) ranks above "4.9.0"
                ' (4,009,000). When the data version is the newer one, the user is offered
                ' setup.exe from the data folder.
                If GetVersionAsInteger(SI.DataVersion) > GetVersionAsInteger(pcVersion) Then
                    IsOkVer = False
                    If MsgBox("You are running an older version of ZENTEVEL Office then the host computer, would you like to upgrade now?", CStl(vbYesNo Or vbExclamation Or vbDefaultButton2), C_ZENTEVEL) = C_MB_YES Then
                        ' A missing setup.exe only produces a message, and an exception from
                        ' Process.Start is shown as its full text.
                        If IsFileExist(DbfDataPath & "setup.exe") Then
                            Try
                                System.Diagnostics.Process.Start(DbfDataPath & "setup.exe")
                            Catch ex As Exception
                                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
                            End Try
                        Else
                            MsgBox("File not found: " & DbfDataPath & "setup.exe", CStl(vbExclamation), C_ZENTEVEL)
                        End If
                    End If
                End If

                '---------------------------------------------------
                IsOkVer = True
                '---------------------------------------------------

                If IsOkVer AndAlso CheckData(DbfDataPath) Then
                    ' SH and RP are created only once the data folder and its files have passed
                    ' CheckData.
                    SH = New Schedules
                    RP = New ReportParams

                    Dim IsStartMain, IsLicActivation, IsLicError, IsCloseZENTEVELOffice As Boolean
                    IsStartMain = False
                    IsLicError = False
                    IsStartLic = False
                    IsLicActivation = False
                    IsCloseZENTEVELOffice = False

                    ' Defaults before the key-file loop: assume a normal start and run the loop
                    ' once. The branches below may clear IsStartMain or ask for another pass
                    ' through IsStartLic.
                    IsStartMain = True
                    IsLicError = False
                    IsStartLic = True
                    IsLicActivation = False
                    '==========
                    Do While IsStartLic

                        '//  Licence check !!! /////////////////////////////////////////
                        IsStartLic = False
                        '//  Licence check !!! /////////////////////////////////////////

                        LC = New License(ExePath & LicFileName)

                        ' With IsDev set, the checks are skipped: the main window starts, and the
                        ' key file is read only if LC.IsKeyFile is True, with the result of the
                        ' read ignored.
                        If IsDev Then 'change on development
                            IsLicActivation = False
                            IsStartMain = True
                            IsLicError = False
                            If LC.IsKeyFile Then LC.ReadKeyFile()
                        Else
                            ' Key file present. A successful LC.ReadKeyFile with LC.DateIsValid
                            ' True starts normally, and a successful read with an invalid date
                            ' asks for activation. A failed read blocks the start and ends the
                            ' loop.
                            If LC.IsKeyFile Then
                                'Change for expired date license 
                                If LC.ReadKeyFile Then
                                    IsCloseZENTEVELOffice = False
                                    If LC.DateIsValid Then
                                        IsStartMain = True
                                        IsLicError = False
                                        IsLicActivation = False
                                    Else
                                        IsCloseZENTEVELOffice = True
                                        IsLicActivation = True
                                    End If
                                Else
                                    IsStartMain = False
                                    IsLicError = True
                                End If
                            Else 'Check for first runing
                                'key file doesn't exists
                                If LC.IsRegKey Then
                                Else
                                    ' No key file. LC.CreateRegKey runs only when LC.IsRegKey is
                                    ' False, and then LC.IsDateDemoValid decides between the
                                    ' purchase form and activation.
                                    LC.CreateRegKey()
                                End If

                                If LC.IsDateDemoValid() Then
                                    '-------------------------------------------------------------
                                    '             ZENTEVEL start in DEMO mode 
                                    '-------------------------------------------------------------
                                    'Start purchase form
                                    Dim nRet As DialogResult
                                    ' The purchase form's result picks the path. Yes asks for
                                    ' activation, OK starts in demo mode, and any other result
                                    ' leaves IsStartMain False, so the main window does not open.
                                    Dim FrPurchase As FrPurchase = New FrPurchase
                                    nRet = FrPurchase.ShowDialog()

                                    IsStartMain = False
                                    IsLicError = True
                                    If nRet = DialogResult.Yes Then
                                        IsLicActivation = True
                                    End If
                                    If nRet = DialogResult.OK Then
                                        'Purshase cancel
                                        IsLicActivation = False
                                        IsStartMain = True
                                        IsLicError = False
                                    End If
                                Else
                                    'Date demo expired
                                    IsCloseZENTEVELOffice = True
                                    ' When LC.IsDateDemoValid is False, the only way on is
                                    ' activation.
                                    IsLicActivation = True
                                End If
                            End If

                            ' Activation shows the serial form modally. Unless that form is
                            ' cancelled, the loop runs again so the checks above are repeated;
                            ' Cancel stops the loop with IsStartMain False.
                            If IsLicActivation Then 'Activation from form
                                IsLicActivation = False
                                IsStartLic = True 'Licence == start activation

                                '  Start form Licence Activation //////////////////////////////
                                Dim FrLicGetSerial As FrLicGetSerial = New FrLicGetSerial
                                FrLicGetSerial.ShowInTaskbar = True
                                FrLicGetSerial.ShowDialog()
                                '  Start form Licence Activation //////////////////////////////

                                IsStartLic = True 'True - Licence == Start Activation 
                                IsStartMain = True
                                IsLicError = False
                                If FrLicGetSerial.DialogResult = Windows.Forms.DialogResult.Cancel Then
                                    IsStartMain = False
                                    IsLicError = True
                                    IsStartLic = False
                                End If
                            End If
                        End If 'change on development

                    Loop 'Licence == start activation
                    '//////////////////////////////////////////////////////////////////////////////

                    If IsStartMain Then
                        '  Start Main Screens ////////////////////////////////////
                        If IsUser Then
                            ' Ordinary users go through the login form. In demo mode its fields
                            ' are pre-filled and the password is shown unmasked.
                            Dim FrLogin As FrLogin = New FrLogin

                            'demo mode
                            If LC.IsDemoMode Then
                                FrLogin.TxUserId.Text = "demo"
                                FrLogin.TxPassword.PasswordChar = Nothing
                                FrLogin.TxPassword.Text = "demo"
                            End If
                            FrLogin.ShowDialog()
                            FrLogin.Dispose()
                            'demo mode
                            If LC.IsDemoMode Then
                                ' After login in demo mode, the feature switches on LC are
                                ' overwritten with fixed values, replacing any set earlier,
                                ' including a limit of five for ProvNumbers.
                                LC.ProvUnlimited = False
                                LC.ProvNumbers = 5
                                LC.EnbAnesMinutes = True
                                LC.DisElectronic = False
                                LC.EnbElectronicClearinghouse = True
                                LC.EnbElectronicMedicare = False
                                LC.DisStatements = False
                                LC.DisPaynAdj = False
                                LC.DisReports = False
                                LC.EnbSchedules = True
                                LC.EnbNetwork = True
                                LC.EnbImport = False
                                LC.EnbSuperBill = False
                            End If

                        Else
                            ' Developer mode skips the login form, calls SC.Login with fixed
                            ' arguments and marks CRetVal as C_OK.
                            SC.Login("ESSD", "EEE")
                            CRetVal = C_OK
                        End If

                        '----------------------------------------------------------------
                        'Start TimeLog in DEV MODE
                        If IsDev Then
                            TL.Enabled = True
                        End If
                        'Start Tutorial in Demo Mode
                        If IsUser AndAlso LC.IsDemoMode Then
                            ' IsDemoTutorial is set only for ordinary users in demo mode, never in
                            ' developer mode.
                            IsDemoTutorial = True
                        End If


                        '---------------------------------------------------------
                        ' Change Medicare to "Clearinghouse"
                        If LC.EnbElectronicClearinghouse Then C_MEDICARE = "Clearinghouse"

                        ' The main window opens only when SC.IsLogged is True. US.SetUser and
                        ' US.LoadSettings run before it opens, and US.SaveSettings runs after it
                        ' has closed.
                        If SC.IsLogged Then
                            US.SetUser(IdUser)
                            US.LoadSettings()

                            oFrMain = New FrMain
                            oFrMain.WindowState = FormWindowState.Maximized
                            ' ShowDialog blocks until the main window closes, so everything after
                            ' it runs at the end of the session.
                            oFrMain.ShowDialog()
                            oFrMain.Dispose()

                            US.SaveSettings()

                            'Check for Re-Run
                            If IsNeedReRun Then CycleReRun = True
                            ' Clearing oFrMain makes the helpers that check it stop targeting the
                            ' disposed window.
                            oFrMain = Nothing
                        End If
                        '///////////////////////////////////////////////////////////////////////////////
                    End If  ' If IsStartMain 
                End If 'If IsOkVer AndAlso CheckData(DbfDataPath) 
            End If 'If LoadIniFile AndAlso DM.TestConnection Then
            ' Runs at the end of every pass, including passes that stopped early, before
            ' CycleReRun is tested.
            DM.CloseConnection()
            Dispose()
        Loop 'CycleReRun
    End Sub

    ''' <summary>
    ''' Disposes only US, DS, PN and FN, each only when it is set. The other global objects are
    ''' simply replaced on the next pass.
    ''' </summary>
    Friend Sub Dispose()
        If Not US Is Nothing Then US.Dispose()
        If Not DS Is Nothing Then DS.Dispose()
        If Not PN Is Nothing Then PN.Dispose()
        If Not FN Is Nothing Then FN.Dispose()
    End Sub

    Friend Function GetLengthSum(ByVal Str1 As String, ByVal Str2 As String) As Integer
        Return Str1.Length + Str2.Length
    End Function

    ''' <summary>
    ''' These switch IsDev at run time, turning all IsDev-gated output on or off for the rest of the
    ''' session.
    ''' </summary>
    Friend Sub msRunDev()
        IsDev = True
    End Sub
    Friend Sub msStopDev()
        IsDev = False
    End Sub

    ''' <summary>
    ''' The mse overloads show a message box only when IsDev is True; ordinary users see nothing.
    ''' </summary>
    Friend Sub mse(ByVal lcString As String)
        If IsDev Then MsgBox(lcString, , "Error in data")
    End Sub

    Friend Sub mse(ByVal nCode As Integer)
        If IsDev Then MsgBox(nCode.ToString, , "Error in data")
    End Sub

    Friend Sub mse(ByVal lcString As String, ByVal lcTitle As String)
        If IsDev Then MsgBox(lcString, , lcTitle)
    End Sub

    ''' <summary>
    ''' All ms overloads do nothing unless both IsDev and IsDevShowMS are True. This one opens
    ''' FrShowValue modally and disposes it; the scalar overloads use MsgBox, and the data overloads
    ''' open FrBrowse.
    ''' </summary>
    Friend Sub ms(ByVal Str1 As String)
        If IsDev And IsDevShowMS Then
            Dim Frm As FrShowValue
            Frm = New FrShowValue(Str1)
            Frm.ShowDialog()
            Frm.Dispose()
            Frm = Nothing
        End If
    End Sub

    Friend Sub ms(ByVal lcString As String, ByVal lcTitle As String)
        ' The > and < marks make leading and trailing spaces visible, and the title carries the
        ' string's length.
        If IsDev And IsDevShowMS Then MsgBox(">" & lcString & "<", MsgBoxStyle.Exclamation, "ms: String, Len:" & lcString.Length.ToString & " , " & lcTitle)
    End Sub

    Friend Sub ms(ByVal lc As Boolean, ByVal lcTitle As String)
        If IsDev And IsDevShowMS Then MsgBox(lc.ToString, MsgBoxStyle.Exclamation, "ms: Boolean , " & lcTitle)
    End Sub

    Friend Sub ms(ByVal lnValue As Byte)
        If IsDev And IsDevShowMS Then MsgBox(lnValue.ToString, MsgBoxStyle.Information, "ms: Byte")
    End Sub

    Friend Sub ms(ByVal lnValue As Short)
        If IsDev And IsDevShowMS Then MsgBox(lnValue.ToString, MsgBoxStyle.Information, "ms: Short")
    End Sub

    Friend Sub ms(ByVal lnValue As Integer)
        If IsDev And IsDevShowMS Then MsgBox(lnValue.ToString, MsgBoxStyle.Information, "ms: Integer")
    End Sub

    Friend Sub ms(ByVal lnValue1 As Integer, ByVal lnValue2 As Integer)
        If IsDev And IsDevShowMS Then MsgBox(lnValue1.ToString & " and  " & lnValue2.ToString, MsgBoxStyle.Information, "ms: Integer+Integer")
    End Sub

    Friend Sub ms(ByVal lnValue As Integer, ByVal lTitle As String)
        If IsDev And IsDevShowMS Then MsgBox(lnValue.ToString, MsgBoxStyle.Information, "ms: Integer , " & lTitle)
    End Sub

    Friend Sub ms(ByVal lnValue As Decimal, ByVal lTitle As String)
        If IsDev And IsDevShowMS Then MsgBox(lnValue.ToString, MsgBoxStyle.Information, "ms: Decimal , " & lTitle)
    End Sub

    Friend Sub ms(ByVal I1 As Integer, ByVal I2 As Integer, ByVal I3 As Integer)
        If IsDev And IsDevShowMS Then MsgBox(I1.ToString & "  " & I2.ToString & "  " & I3.ToString, MsgBoxStyle.Information, "ms: Decimal, Int, Int, Int ")
    End Sub

    Friend Sub ms(ByVal d1 As Double, ByVal I1 As Integer, ByVal I2 As Integer, ByVal I3 As Integer)
        If IsDev And IsDevShowMS Then MsgBox(d1.ToString & "  " & I1.ToString & "  " & I2.ToString & "  " & I3.ToString, MsgBoxStyle.Information, "ms: Decimal, Int, Int, Int ")
    End Sub

    Friend Sub ms(ByVal lnValue As Double)
        If IsDev And IsDevShowMS Then MsgBox(lnValue.ToString, MsgBoxStyle.Information, "ms: Double")
    End Sub

    Friend Sub ms(ByVal lbValue As Boolean)
        If IsDev And IsDevShowMS Then MsgBox(lbValue.ToString, MsgBoxStyle.Information, "ms: Boolean")
    End Sub

    ''' <summary>
    ''' Each FrBrowse overload passes its argument to a matching SetParam overload, shows the form
    ''' modally and then disposes it.
    ''' </summary>
    Friend Sub ms(ByVal dsTable As DataSet)
        If IsDev And IsDevShowMS Then
            Dim FrBrowse As FrBrowse = New FrBrowse
            FrBrowse.SetParam(dsTable)
            FrBrowse.ShowDialog()
            FrBrowse.Dispose()
        End If
    End Sub

    Friend Sub ms(ByVal dsTable As bsDbfDataset)
        If IsDev And IsDevShowMS Then
            Dim FrBrowse As FrBrowse = New FrBrowse
            FrBrowse.SetParam(dsTable)
            FrBrowse.ShowDialog()
            FrBrowse.Dispose()
        End If
    End Sub

    Friend Sub ms(ByVal dsTable As DataSet, ByVal sTitle As String)
        If IsDev And IsDevShowMS Then
            Dim FrBrowse As FrBrowse = New FrBrowse
            FrBrowse.SetParam(dsTable, sTitle)
            FrBrowse.ShowDialog()
            FrBrowse.Dispose()
        End If
    End Sub

    Friend Sub ms(ByVal aArrayList As ArrayList)
        If IsDev And IsDevShowMS Then
            Dim FrBrowse As FrBrowse = New FrBrowse
            FrBrowse.SetParam(aArrayList)
            FrBrowse.ShowDialog()
            FrBrowse.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' A DataRowView is shown through its underlying DataRow.
    ''' </summary>
    Friend Sub ms(ByVal rw As DataRowView)
        If IsDev And IsDevShowMS Then
            Dim FrBrowse As FrBrowse = New FrBrowse
            FrBrowse.SetParam(rw.Row)
            FrBrowse.ShowDialog()
            FrBrowse.Dispose()
        End If
    End Sub

    Friend Sub ms(ByVal rw As DataGridViewRow)
        If IsDev And IsDevShowMS Then
            Dim FrBrowse As FrBrowse = New FrBrowse
            FrBrowse.SetParam(rw)
            FrBrowse.ShowDialog()
            FrBrowse.Dispose()
        End If
    End Sub

    Friend Sub ms(ByVal dr As DataRow)
        If IsDev And IsDevShowMS Then
            Dim FrBrowse As FrBrowse = New FrBrowse
            FrBrowse.SetParam(dr)
            FrBrowse.ShowDialog()
            FrBrowse.Dispose()
        End If
    End Sub

    Friend Sub ms(ByVal dr As DataRow, ByVal Text As String)
        If IsDev And IsDevShowMS Then
            Dim FrBrowse As FrBrowse = New FrBrowse
            FrBrowse.SetParam(dr, Text)
            FrBrowse.ShowDialog()
            FrBrowse.Dispose()
        End If
    End Sub

    Friend Sub ms(ByVal dsTable1 As DataSet, ByVal dsTable2 As DataSet)
        If IsDev And IsDevShowMS Then
            Dim FrBrowse As FrBrowse = New FrBrowse
            FrBrowse.SetParam(dsTable1, dsTable2)
            FrBrowse.ShowDialog()
            FrBrowse.Dispose()
        End If
    End Sub

    Friend Sub ms(ByVal dsTable As DataTable)
        If IsDev And IsDevShowMS Then
            Dim FrBrowse As FrBrowse = New FrBrowse
            FrBrowse.SetParam(dsTable)
            FrBrowse.ShowDialog()
            FrBrowse.Dispose()
        End If
    End Sub

    Friend Sub ms(ByVal DataView As DataView)
        If IsDev And IsDevShowMS Then
            Dim FrBrowse As FrBrowse = New FrBrowse
            FrBrowse.SetParam(DataView)
            FrBrowse.ShowDialog()
            FrBrowse.Dispose()
        End If
    End Sub

    Friend Sub ms(ByVal ldtValue As System.DateTime)
        If IsDev And IsDevShowMS Then MsgBox(ldtValue.ToString, MsgBoxStyle.Information, "ms: DateTime")
    End Sub

    Friend Sub ms(ByVal ldtValue As System.DateTime, ByVal sStr1 As String)
        If IsDev And IsDevShowMS Then MsgBox(ldtValue.ToString, MsgBoxStyle.Information, sStr1 + " ms: DateTime")
    End Sub

    Friend Sub ms(ByVal ldtValue As System.DateTime, ByVal sStr1 As Integer)
        If IsDev And IsDevShowMS Then MsgBox(ldtValue.ToString, MsgBoxStyle.Information, sStr1.ToString + " ms: DateTime")
    End Sub

    ''' <summary>
    ''' The ShowError overloads differ only in title and checkbox flag. All go through
    ''' ShowErrorBase, and the overloads without a ShowCheckBox argument pass True.
    ''' </summary>
    Friend Sub ShowError(ByVal lcString As String)
        ShowErrorBase(lcString, "System Error", True)
    End Sub

    ''' <summary>
    ''' Sets ShowFormErrorMessages back to True before showing, so this message and later ones
    ''' display their window again. It passes False for the checkbox, so nothing goes into the main
    ''' window's list.
    ''' </summary>
    Friend Sub ShowErrorAlways(ByVal lcString As String, ByVal lcTitle As String)
        ShowFormErrorMessages = True
        ShowErrorBase(lcString, lcTitle, False)
    End Sub

    Friend Sub ShowError(ByVal lcString As String, ByVal lcTitle As String)
        ShowErrorBase(lcString, lcTitle, True)
    End Sub

    Friend Sub ShowError(ByVal lcString As String, ByVal ShowCheckBox As Boolean)
        ShowErrorBase(lcString, "System Error", ShowCheckBox)
    End Sub

    ''' <summary>
    ''' Produces two independent outputs: an entry in the main window's message list and the modal
    ''' FrShowError window.
    ''' </summary>
    Private Sub ShowErrorBase(ByVal lcString As String, ByVal lcTitle As String, ByVal ShowCheckBox As Boolean)
        Dim frm As Form

        ' The list entry needs both the ShowCheckBox flag and an open main window.
        If ShowCheckBox AndAlso Not oFrMain Is Nothing Then
            oFrMain.ShowListErrorMessages()
            oFrMain.ListAddErrorMessage(lcString, lcTitle)
        End If

        If ShowFormErrorMessages Then
            Dim Frm1 As FrShowError

            Frm1 = New FrShowError(lcString, "", lcTitle, ShowCheckBox)
            ' The window is built but not shown while IsShutDownAfterReindex is True.
            If Not IsShutDownAfterReindex Then
                Frm1.ShowDialog()
                Frm1.Dispose()
                ' After the modal window closes, whichever form is active gets the wait cursor and
                ' is repainted.
                frm = Form.ActiveForm
                If Not frm Is Nothing Then
                    frm.Cursor = Cursors.WaitCursor
                    frm.Refresh()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The tr overloads add a line to the main window's trace list, and only with IsDev set. Each
    ''' formats its value into text first.
    ''' </summary>
    Public Sub tr(ByVal lValue As Boolean)
        If IsDev Then
            _trAddItem(lValue.ToString)
        End If
    End Sub

    Public Sub tr(ByVal lcString As String)
        If IsDev Then
            _trAddItem(lcString)
        End If
    End Sub

    Public Sub tr(ByVal lnValue As Integer)
        If IsDev Then
            _trAddItem("Integer: " & lnValue.ToString)
        End If
    End Sub

    Public Sub tr(ByVal dDate As Date)
        If IsDev Then
            _trAddItem("Date: " & dDate.ToShortDateString)
        End If
    End Sub

    Public Sub tr(ByVal lcString As String, ByVal lbValue As Boolean)
        If IsDev Then
            If lbValue Then
                _trAddItem(lcString & ": True")
            Else
                _trAddItem(lcString & ": False")
            End If
        End If
    End Sub

    Public Sub tr(ByVal lcString As String, ByVal nValue As Integer)
        If IsDev Then
            _trAddItem(lcString & ": " & nValue.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing before the main window exists. The second column holds the call chain from
    ''' trGetStack and a running number one above the current item count. The first column's header
    ''' is renamed to show the new count.
    ''' </summary>
    Private Sub _trAddItem(ByVal sMessage As String)
        If Not oFrMain Is Nothing Then
            If IsDev Then oFrMain.ShowListErrorMessages()
            Dim lvItem As ListViewItem = New ListViewItem(sMessage)
            lvItem.SubItems.Add(trGetStack() & " #" & (oFrMain.LvTrace.Items.Count + 1).ToString)
            oFrMain.LvTrace.Items.Add(lvItem)
            oFrMain.LvTrace.Columns.Item(0).Text = "Error Messages #" & oFrMain.LvTrace.Items.Count.ToString
        End If
    End Sub

    ''' <summary>
    ''' Two-column variant with no stack and no header update; TimeSecShow uses it for an elapsed
    ''' time and its label.
    ''' </summary>
    Private Sub _trAddItem(ByVal sMessage As String, ByVal sCol2 As String)
        If Not oFrMain Is Nothing Then
            If IsDev Then oFrMain.ShowListErrorMessages()
            Dim lvItem As ListViewItem = New ListViewItem(sMessage)
            lvItem.SubItems.Add(sCol2)
            oFrMain.LvTrace.Items.Add(lvItem)
        End If
    End Sub

    ''' <summary>
    ''' Walks frames 10 down to 0 but restarts the text at frame 5. The result therefore lists only
    ''' frames 5 to 0, outermost first and separated by commas, and frame 0 is trGetStack itself.
    ''' </summary>
    Friend Function trGetStack() As String
        Dim sStack As String = ""
        Dim oStackTrace As New StackTrace(True)
        For iStackLevel As Integer = 10 To 0 Step -1
            If iStackLevel = 5 Then
                sStack = ""
            Else
                sStack &= ", "
            End If
            sStack &= oStackTrace.GetFrame(iStackLevel).GetMethod.Name
        Next iStackLevel
        Return sStack
    End Function

    ''' <summary>
    ''' Replaces any existing log window with a new one placed at the top-left corner of the screen.
    ''' </summary>
    Friend Sub lgStart()
        If Not FrLog Is Nothing Then FrLog.Dispose()
        FrLog = New FrLog
        FrLog.Show()
        FrLog.Left = 0
        FrLog.Top = 0
    End Sub

    ''' <summary>
    ''' Creates the log window on first use only.
    ''' </summary>
    Friend Sub lgCheckForm()
        If FrLog Is Nothing Then lgStart()
    End Sub

    ''' <summary>
    ''' The lg overloads are not gated by IsDev. Each opens the log window if needed and adds one
    ''' line, joining several values with ", " or ": ".
    ''' </summary>
    Friend Sub lg(ByVal Str1 As String)
        lgCheckForm()
        If Not FrLog Is Nothing Then FrLog.LsLog.Items.Add(Str1)
    End Sub

    Friend Sub lg(ByVal Str1 As String, ByVal Str2 As String)
        lgCheckForm()
        If Not FrLog Is Nothing Then FrLog.LsLog.Items.Add(Str1 & " , " & Str2)
    End Sub

    Friend Sub lg(ByVal n1 As Integer)
        lgCheckForm()
        If Not FrLog Is Nothing Then FrLog.LsLog.Items.Add(n1.ToString)
    End Sub

    Friend Sub lg(ByVal n1 As Integer, ByVal n2 As Integer)
        lgCheckForm()
        If Not FrLog Is Nothing Then FrLog.LsLog.Items.Add(n1.ToString & " , " & n2.ToString)
    End Sub

    Friend Sub lg(ByVal Str1 As String, ByVal n1 As Integer)
        lgCheckForm()
        If Not FrLog Is Nothing Then FrLog.LsLog.Items.Add(Str1 & ": " & n1.ToString)
    End Sub

    Friend Sub lg(ByVal Str1 As String, ByVal n1 As Integer, ByVal n2 As Integer)
        lgCheckForm()
        If Not FrLog Is Nothing Then FrLog.LsLog.Items.Add(Str1 & ": " & n1.ToString & " , " & n2.ToString)
    End Sub

    Friend Function GetPMTypeName(ByVal IdPMType As Integer) As String
        Select Case IdPMType
            Case CN_CASH_1 : Return "Cash"
            Case CN_CHECK_2 : Return "Check"
            Case CN_CREDITCARD_3 : Return "Credit Card"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Works only in developer mode. It reads the counter and its frequency, and TimeSecGetValue
    ''' later divides the count difference by that frequency.
    ''' </summary>
    Friend Sub TimeSecStart()
        If IsDev Then
            W32.QueryPerformanceCounter(TimeSecValueStart)
            W32.QueryPerformanceFrequency(TimeSecFreq)
        End If
    End Sub

    Friend Sub TimeSecStart(ByVal Str1 As String)
        If IsDev Then
            _trAddItem(Str1)
            W32.QueryPerformanceCounter(TimeSecValueStart)
            W32.QueryPerformanceFrequency(TimeSecFreq)
        End If
    End Sub

    ''' <summary>
    ''' Returns elapsed seconds: for example, 3,000,000 counts at a frequency of 10,000,000 per
    ''' second give 0.3. Outside developer mode it returns 0.
    ''' </summary>
    Friend Function TimeSecGetValue() As Double
        If IsDev Then
            W32.QueryPerformanceCounter(TimeSecValue)
            Return (TimeSecValue - TimeSecValueStart) / TimeSecFreq
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Formats the elapsed seconds with three decimals, so 0.3 becomes "0.300" under a culture that
    ''' uses a point. Outside developer mode it returns an empty string.
    ''' </summary>
    Friend Function TimeSecGetValueAsString() As String
        If IsDev Then
            Dim s1 As String
            s1 = TimeSecGetValue().ToString("N3")
            Return s1
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Adds the elapsed time and the label to the trace list as two columns.
    ''' </summary>
    Friend Sub TimeSecShow(ByVal Str1 As String)
        If IsDev Then
            _trAddItem(TimeSecGetValue().ToString("N3"), Str1)
        End If
    End Sub

    ''' <summary>
    ''' Off Windows NT platforms, the path comes back with backslashes replaced by the platform
    ''' separator if the file or folder exists, and otherwise as an empty string. On Windows NT it
    ''' calls GetShortPathName with a 1024-character buffer and returns an empty string when the
    ''' call returns 0.
    ''' </summary>
    Friend Function GetShortFileName(ByVal LongFileName As String) As String
        Dim sBuffer As New StringBuilder(1024)
        Dim retval As Integer
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return If(File.Exists(LongFileName) OrElse Directory.Exists(LongFileName), LongFileName.Replace("\"c, Path.DirectorySeparatorChar), "")
        retval = GetShortPathName(LongFileName, sBuffer, 1024)

        If retval <> 0 Then
            Dim sShort As String
            sShort = sBuffer.ToString
            Return sShort
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Directory.CreateDirectory also creates missing parent folders and does not fail when the
    ''' folder already exists; any exception becomes False.
    ''' </summary>
    Friend Function CreateDirectory(ByVal sDir As String) As Boolean
        Try
            Directory.CreateDirectory(sDir)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' File.Copy is called without overwrite, so an existing target makes it fail. Failures show
    ''' the full exception text and return False.
    ''' </summary>
    Friend Function FileCopy(ByVal sFilePath1 As String, ByVal sFilepath2 As String) As Boolean
        Try
            File.Copy(sFilePath1, sFilepath2)
        Catch ex As Exception
            MsgBox("Cannot copy file:" & sFilePath1 & " to " & sFilepath2 & Chr(13) & ex.ToString, MsgBoxStyle.Critical, C_MED)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The folder and the name are joined as given, so sFilePath needs its trailing separator.
    ''' </summary>
    Friend Function FileDelete(ByVal sFilePath As String, ByVal sFileName As String) As Boolean
        Try
            File.Delete(sFilePath & sFileName)
        Catch ex As Exception
            MsgBox("Cannot delete file:" & sFilePath & sFileName & Chr(13) & ex.ToString, MsgBoxStyle.Critical, C_MED)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Deletes the files directly inside sPath and then the folder itself. If the folder holds
    ''' subfolders, Directory.Delete throws, which shows an mse message in developer mode and
    ''' returns False. A folder that does not exist counts as success.
    ''' </summary>
    Friend Function DeleteFolder(ByVal sPath As String) As Boolean
        Dim sFiles() As String
        Dim n As Integer
        Try
            If Directory.Exists(sPath) Then
                sFiles = Directory.GetFiles(sPath)
                For n = 0 To sFiles.Length - 1
                    File.Delete(sFiles(n))
                Next
                Directory.Delete(sPath)
                Return True
            End If
        Catch ex As Exception
            mse("Er309, path:" & sPath & vbCr & ex.ToString)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' File.AppendText creates the file when it is missing and otherwise writes at its end. No
    ''' newline is added after sText.
    ''' </summary>
    Friend Function WriteToFile(ByVal sFileFullName As String, ByVal sText As String) As Boolean
        Dim lResult As Boolean = True
        Try
            Dim sw As IO.StreamWriter = File.AppendText(sFileFullName)
            sw.Write(sText)
            sw.Close()
            sw = Nothing
        Catch ex As Exception
            ms("Error write to file:" & sFileFullName & ex.ToString)
            lResult = False
        End Try
        Return lResult
    End Function

    ''' <summary>
    ''' File.Create truncates an existing file to zero length, so this also empties a file that is
    ''' already there.
    ''' </summary>
    Friend Function CreateFile(ByVal sFileFullName As String) As Boolean
        Dim lResult As Boolean = True
        Try
            Dim sr As IO.FileStream = File.Create(sFileFullName)
            sr.Close()
            sr = Nothing
        Catch
            ms("Error create file:" & sFileFullName)
            lResult = False
        End Try
        Return lResult
    End Function

    ''' <summary>
    ''' A missing file counts as success; only an exception gives False.
    ''' </summary>
    Friend Function DeleteFile(ByVal sFileFullName As String) As Boolean
        Dim lResult As Boolean = True
        Try
            If File.Exists(sFileFullName) Then
                File.Delete(sFileFullName)
            End If
        Catch
            ms("Error delete file:" & sFileFullName)
            lResult = False
        End Try
        Return lResult
    End Function

    ''' <summary>
    ''' FileExist and IsFileExist return the same result for the same path. They differ only in
    ''' which developer message an exception triggers.
    ''' </summary>
    Friend Function FileExist(ByVal sFileFullName As String) As Boolean
        Dim lResult As Boolean = False
        Try
            If File.Exists(sFileFullName) Then
                lResult = True
            End If
        Catch
            mse("Er398:" & sFileFullName)
        End Try
        Return lResult
    End Function

    Friend Function IsFileExist(ByVal sFileFullName As String) As Boolean
        Dim lResult As Boolean = True
        Try
            If Not File.Exists(sFileFullName) Then
                lResult = False
            End If
        Catch
            ms("Error find file:" & sFileFullName)
            lResult = False
        End Try
        Return lResult
    End Function

    Friend Function IsFolderExist(ByVal sFolderPath As String) As Boolean
        Dim lResult As Boolean = True
        Try
            If Not Directory.Exists(sFolderPath) Then
                lResult = False
            End If
        Catch
            ms("Error find folder:" & sFolderPath)
            lResult = False
        End Try
        Return lResult
    End Function

    ''' <summary>
    ''' Blank input becomes the current folder and a trailing separator is always added, so the
    ''' result can be joined with a file name directly.
    ''' </summary>
    Friend Function CheckFolderPath(ByVal sPath As String) As String
        Dim sPathCheck As String
        sPathCheck = sPath.Trim
        If sPathCheck.Length = 0 Then
            sPathCheck = "." & Path.DirectorySeparatorChar
        End If
        ' Example: "C:\Data" becomes "C:\Data\", and "C:\Data\" comes back unchanged.
        If sPathCheck.Substring(sPathCheck.Length - 1) <> Path.DirectorySeparatorChar Then
            sPathCheck = sPathCheck & Path.DirectorySeparatorChar
        End If
        Return sPathCheck
    End Function

    ''' <summary>
    ''' Appends sExt to the trimmed name only when the extension text appears nowhere in it,
    ''' ignoring case. "report" with ".pdf" gives "report.pdf", while "report.PDF" comes back as
    ''' passed, untrimmed. A blank name gives an empty string.
    ''' </summary>
    Friend Function CheckFileExtention(ByVal sFile As String, ByVal sExt As String) As String
        Dim sFileCheck As String
        If sFile.Trim.Length = 0 Then
            sFileCheck = ""
        Else
            sFileCheck = sFile
            If sFile.Trim.ToUpper.IndexOf(sExt.Trim.ToUpper) < 0 Then
                sFileCheck = sFile.Trim & sExt
            End If
        End If
        Return sFileCheck
    End Function

    ''' <summary>
    ''' Removes the characters ? * @ &amp; + ' and the double quote from the trimmed name.
    ''' </summary>
    Friend Function CheckFileName(ByVal sFile As String) As String
        Dim sFileCheck As String
        sFileCheck = sFile.Trim
        If sFileCheck.Length = 0 Then
            sFileCheck = ""
        Else
            sFileCheck = sFileCheck.Replace("?", "")
            sFileCheck = sFileCheck.Replace("*", "")
            sFileCheck = sFileCheck.Replace("@", "")
            sFileCheck = sFileCheck.Replace("&", "")
            sFileCheck = sFileCheck.Replace("+", "")
            sFileCheck = sFileCheck.Replace("'", "")
            sFileCheck = sFileCheck.Replace(Chr(34), "")
        End If
        Return sFileCheck
    End Function

    ''' <summary>
    ''' Option Strict forbids passing an Integer combination such as vbYesNo Or vbExclamation where
    ''' a MsgBoxStyle is expected; this converts it explicitly.
    ''' </summary>
    Friend Function CStl(ByVal Obj As Object) As MsgBoxStyle
        Return CType(Obj, MsgBoxStyle)
    End Function

    ''' <summary>
    ''' A Nothing row gives an empty string. A DBNull cell is not mapped here and makes CStr throw,
    ''' whereas GetStr maps DBNull to an empty string.
    ''' </summary>
    Friend Function rwStr(ByVal rw As DataRowView, ByVal ItemName As String) As String
        If rw Is Nothing Then Return ""
        Return CStr(rw.Item(ItemName))
    End Function

    Friend Function rwStr(ByVal rw As DataRow, ByVal ItemName As String) As String
        If rw Is Nothing Then Return ""
        Return CStr(rw.Item(ItemName))
    End Function

    Friend Function rwInt(ByVal rw As DataRow, ByVal ItemName As String) As Integer
        If rw Is Nothing Then Return 0
        Return CInt(rw.Item(ItemName))
    End Function

    Friend Function rwInt(ByVal rw As DataRowView, ByVal ItemName As String) As Integer
        If rw Is Nothing Then Return 0
        Return CInt(rw.Item(ItemName))
    End Function

    Friend Function rwBool(ByVal rw As DataRow, ByVal ItemName As String) As Boolean
        If rw Is Nothing Then Return False
        Return CBool(rw.Item(ItemName))
    End Function

    ''' <summary>
    ''' A Nothing row gives EMPTYDATE, the program's blank date.
    ''' </summary>
    Friend Function rwDate(ByVal rw As DataRow, ByVal ItemName As String) As Date
        If rw Is Nothing Then Return EMPTYDATE
        Return CDate(rw.Item(ItemName))
    End Function

    Friend Function GetLinesCount(ByVal Str As String) As Integer
        Return GetLinesCount(Str, False)
    End Function

    ''' <summary>
    ''' Counts line-feed characters, or carriage returns when IsCalcChr13 is True, and adds one when
    ''' the text does not end with that character. "a", LF, "b" gives 2, "a", LF gives 1, and an
    ''' empty string gives 0.
    ''' </summary>
    Friend Function GetLinesCount(ByVal Str As String, ByVal IsCalcChr13 As Boolean) As Integer
        Dim nLineEnd, n As Integer
        nLineEnd = 0
        If Str.Length = 0 Then Return 0
        For n = 0 To Str.Length - 1
            If IsCalcChr13 Then
                If Char.ConvertToUtf32(Str, n) = 13 Then nLineEnd = nLineEnd + 1
            Else
                If Char.ConvertToUtf32(Str, n) = 10 Then nLineEnd = nLineEnd + 1
            End If
        Next
        If IsCalcChr13 Then
            If Char.ConvertToUtf32(Str, Str.Length - 1) <> 13 Then
                nLineEnd = nLineEnd + 1
            End If
        Else
            If Char.ConvertToUtf32(Str, Str.Length - 1) <> 10 Then
                nLineEnd = nLineEnd + 1
            End If
        End If

        Return nLineEnd
    End Function


    Friend Function GetLine(ByVal Str1 As String, ByVal nLine As Integer) As String
        Return GetLine(Str1, nLine, False)
    End Function

    ''' <summary>
    ''' Returns the zero-based line nLine. A terminator is appended first so that the last line also
    ''' ends with one. The loop stops at the terminator that ends line nLine, and the text between
    ''' the previous terminator and that one is returned.
    ''' </summary>
    Friend Function GetLine(ByVal Str1 As String, ByVal nLine As Integer, ByVal IsCalcChr13 As Boolean) As String
        Dim s, n, nStart, nLinePos, nLineLen As Integer
        Dim sLine As String
        sLine = ""
        nStart = 0
        nLinePos = 0
        n = 0
        If Str1.Length = 0 Then Return ""
        If IsCalcChr13 Then
            Str1 = Str1 & Chr(13)
        Else
            Str1 = Str1 & Chr(10)
        End If

        For s = 0 To Str1.Length - 1
            nLinePos = s
            If IsCalcChr13 Then
                If Char.ConvertToUtf32(Str1, s) = 13 Then
                    If nLine = n Then Exit For
                    n = n + 1
                    nStart = s + 1
                End If
            Else
                If Char.ConvertToUtf32(Str1, s) = 10 Then
                    If nLine = n Then Exit For
                    n = n + 1
                    nStart = s + 1
                End If
            End If
        Next

        nLineLen = nLinePos - nStart
        If nLineLen > 0 Then
            sLine = Str1.Substring(nStart, nLineLen)
        Else
            sLine = ""
        End If
        Return sLine
    End Function


    ''' <summary>
    ''' Pads to four digits before taking the last two, so 2008 gives "08" and 7 gives "07".
    ''' </summary>
    Friend Function GetYearAsString00(ByVal Year As Integer) As String
        Return Year.ToString("D4").Substring(2, 2)
    End Function

    ''' <summary>
    ''' When YrFmt4Dgt is False this follows the same two-digit rule as GetYearAsString00.
    ''' </summary>
    Friend Function GetFourDigitYearAsString(ByVal Year As Integer, ByVal YrFmt4Dgt As Boolean) As String
        If YrFmt4Dgt Then
            Return Year.ToString("D4")
        Else
            Return Year.ToString("D4").Substring(2, 2)
        End If
    End Function

    ''' <summary>
    ''' SysInfo: Switch between 2 and 4 digit years after NPI is activated
    ''' </summary>
    ''' <param name="Year">2-digit year Or 4-digit year</param>
    ''' <returns>2 or 4 digit year as a string</returns>
    Friend Function GetYearAsString(ByVal Year As Integer) As String
        ' Reads SI, so it can only be used after Main has created SI.
        If SI.IsNPI2 Then
            Return Year.ToString("D4")
        Else
            Return Year.ToString("D4").Substring(2, 2)
        End If
    End Function

    Friend Function RemoveRightChar(ByVal Str1 As String) As String
        If Str1.Length = 0 Then Return ""
        Return Str1.Substring(0, Str1.Length - 1)
    End Function

    ''' <summary>
    ''' Removes one trailing comma only. "a,b," gives "a,b", a lone "," gives an empty string, and
    ''' "a,," gives "a,".
    ''' </summary>
    Friend Function RemoveRightComma(ByVal Str1 As String) As String
        If Str1.Length = 0 Or Str1 = "," Then Return ""
        If Str1.Substring(Str1.Length - 1) = "," Then Str1 = Str1.Substring(0, Str1.Length - 1)
        Return Str1
    End Function

    Friend Function GetRightChar(ByVal Str1 As String) As String
        If Str1.Length = 0 Then Return ""
        Return Str1.Substring(Str1.Length - 1, 1)
    End Function

    ''' <summary>
    ''' For negative numbers the digit count is one less, so the minus sign keeps the total width:
    ''' -5 with nLen 3 gives "-05", and 42 with nLen 4 gives "0042". Values with more digits than
    ''' nLen are not shortened.
    ''' </summary>
    Friend Function ToStrLen(ByVal n As Integer, ByVal nLen As Integer) As String
        Dim s As String = ""
        If n < 0 Then
            s = n.ToString("D" & (nLen - 1).ToString)
        Else
            s = n.ToString("D" & nLen.ToString)
        End If
        Return s
    End Function

    ''' <summary>
    ''' Builds a name from the syllable tables: one Words1 syllable and one to three Words2
    ''' syllables, then a comma and a space, then the same again. nCount is 0 to 2 and the loop runs
    ''' nCount + 1 times.
    ''' </summary>
    Friend Function GetRandomName() As String
        Dim n, nCount, nWord As Integer
        Dim Words1() As String = {"Ser", "Dok", "Eov", "Loa", "Dir", "Gov", "Ade", "Vis"}
        Dim Words2() As String = {"bse", "doe", "wov", "voa", "kir", "uov", "wde", "tis", "fat", "wru", "qwa", "zro", "mva", "vio", "bfa"}
        Dim lcName As String = ""

        nWord = CInt(Int(Words1.Length * Rnd()))
        lcName = lcName & Words1(nWord)
        nCount = CInt(Int(3 * Rnd()))
        For n = 0 To nCount
            nWord = CInt(Int(Words2.Length * Rnd()))
            lcName = lcName & Words2(nWord)
        Next
        lcName = lcName & ", "
        nWord = CInt(Int(Words1.Length * Rnd()))
        lcName = lcName & Words1(nWord)
        nCount = CInt(Int(3 * Rnd()))
        For n = 0 To nCount
            nWord = CInt(Int(Words2.Length * Rnd()))
            lcName = lcName & Words2(nWord)
        Next
        Return lcName
    End Function

    ''' <summary>
    ''' Drops a trailing "ext" in any letter case, together with the spaces before it. The two empty
    ''' phone-mask patterns and a blank string become an empty string.
    ''' </summary>
    Friend Function GetPhoneForReport(ByVal FullPhone As String) As String
        FullPhone = FullPhone.Trim
        Dim lcPhone As String
        lcPhone = FullPhone
        If FullPhone.Length > 3 AndAlso FullPhone.Substring(FullPhone.Length - 3).ToUpper = "EXT" Then
            lcPhone = FullPhone.Substring(0, FullPhone.Length - 3).Trim
        End If
        If FullPhone = "(   )    -     ext" Then lcPhone = ""
        If FullPhone = "(   )    -" Then lcPhone = ""
        If FullPhone = "" Then lcPhone = ""
        Return lcPhone
    End Function

    ''' <summary>
    ''' Returns the digits between the parentheses within the first five characters. "(123)
    ''' 456-7890" gives "(123)", then "123)" once "(" is removed, then "123". Text without "(" or
    ''' ")" in that span gives an empty string.
    ''' </summary>
    Friend Function GetPhoneCityCode(ByVal FullPhone As String) As String
        Dim sCityCode As String
        Dim nStart As Integer
        If FullPhone.Trim.Length >= 5 Then
            sCityCode = FullPhone.Trim.Substring(0, 5)
        Else
            sCityCode = ""
        End If
        nStart = InStr(sCityCode, "(")
        If nStart > 0 Then
            sCityCode = Replace(sCityCode, "(", "")
        Else
            sCityCode = ""
        End If
        nStart = InStr(sCityCode, ")")
        If nStart > 0 Then
            sCityCode = sCityCode.Substring(0, nStart - 1)
        Else
            sCityCode = ""
        End If
        sCityCode = sCityCode.Trim
        Return sCityCode
    End Function

    ''' <summary>
    ''' Returns everything after the first ")", trimmed, so "(123) 456-7890" gives "456-7890". Text
    ''' without ")" comes back trimmed but otherwise whole.
    ''' </summary>
    Friend Function GetPhoneLocalNumbers(ByVal FullPhone As String) As String
        Dim sLocalNumbers As String
        Dim nStart As Integer
        sLocalNumbers = FullPhone.Trim
        nStart = InStr(sLocalNumbers, ")")
        If nStart > 0 Then
            sLocalNumbers = sLocalNumbers.Substring(nStart)
        End If
        sLocalNumbers = sLocalNumbers.Trim
        Return sLocalNumbers
    End Function

    ''' <summary>
    ''' The fractional part times 100, formatted with at least two digits: 12.07 gives "07" and 12.5
    ''' gives "50".
    ''' </summary>
    Friend Function GetCents(ByVal Value As Decimal) As String
        Dim Save As String
        Save = ((100 * (Value - Int(Value))).ToString("##00"))
        Return Save
    End Function

    Friend Function GetMoneyString(ByVal nValue As Decimal) As String
        Return GetMoneyString(nValue, False)
    End Function

    ''' <summary>
    ''' Zero gives "0", or an empty string with IsRemoveZero. Other values get exactly two decimals,
    ''' so 12.5 gives "12.50".
    ''' </summary>
    Friend Function GetMoneyString(ByVal nValue As Decimal, ByVal IsRemoveZero As Boolean) As String
        If nValue = 0 Then
            If IsRemoveZero Then Return ""
            Return "0"
        End If
        Return nValue.ToString("#0.00")
    End Function

    ''' <summary>
    ''' With IsRemoveLastZero the decimals are shortened: 12.00 gives "12" and 12.50 gives "12.5",
    ''' while 12.25 stays "12.25".
    ''' </summary>
    Friend Function GetMoneyString(ByVal nValue As Decimal, ByVal IsRemoveZero As Boolean, ByVal IsRemoveLastZero As Boolean) As String
        Dim sValue As String
        If nValue = 0 Then
            If IsRemoveZero Then Return ""
            Return "0"
        End If
        sValue = nValue.ToString("#0.00").Trim
        If IsRemoveLastZero Then
            If sValue.IndexOf(".00") > -1 Then
                Return sValue.Substring(0, sValue.IndexOf(".00"))
            End If
            If GetRightChar(sValue) = "0" And sValue.IndexOf(".") > -1 Then
                Return sValue.Substring(0, sValue.Length - 1)
            End If

        End If
        Return sValue
    End Function

    ''' <summary>
    ''' Cuts characters from the right until the measured width is below nLength. With IsDelimSpace
    ''' a text that has to be cut is cut until it also ends on a space, "-", ".", ")" or "'", which
    ''' stays at the end. If none of these is left, it stops at the first length that fits.
    ''' </summary>
    Friend Function GetStringForPrint(ByVal cString As String, ByVal cFont As System.Drawing.Font, ByVal nLength As Integer, ByVal IsDelimSpace As Boolean) As String
        Dim Str1, Str2 As String
        Dim i, nLen As Integer
        Str1 = cString
        If cString.Length > 0 Then
            nLen = cString.Length
            ' Drops one character per pass and measures again. For example, with IsDelimSpace, if
            ' "Main Street" fits only up to "Main Str", the loop keeps removing r, t and S until
            ' "Main " ends on a space.
            For i = nLen To 0 Step -1
                If IsDelimSpace Then
                    If GetStringLengthForPrint(Str1, cFont) < nLength Then
                        ' Stops at once for a text that fits untouched, whose length is still
                        ' nLen, and for a cut text with no delimiter left.
                        If Str1.Length = nLen OrElse Not (Str1.IndexOf(" ") > -1 Or _
                           Str1.IndexOf("-") > -1 Or _
                           Str1.IndexOf(".") > -1 Or _
                           Str1.IndexOf(")") > -1 Or _
                           Str1.IndexOf("'") > -1) Then
                            Exit For
                        End If
                        Str2 = GetRightChar(Str1)
                        If Str2 = " " Or _
                           Str2 = "-" Or _
                           Str2 = "." Or _
                           Str2 = ")" Or _
                           Str2 = "'" Then
                            Exit For
                        End If
                        Str1 = RemoveRightChar(Str1)
                    Else
                        Str1 = RemoveRightChar(Str1)
                    End If
                Else
                    If GetStringLengthForPrint(Str1, cFont) < nLength Then
                        Exit For
                    End If
                    Str1 = RemoveRightChar(Str1)
                End If
            Next
        End If
        Return Str1
    End Function

    Friend Function GetStringForPrint(ByVal cString As String, ByVal cFont As System.Drawing.Font, ByVal nLength As Integer) As String
        Return GetStringForPrint(cString, cFont, nLength, False)
    End Function

    ''' <summary>
    ''' Splits text into lines no wider than nLength pixels in cFont, and a carriage return ends a
    ''' line. Otherwise the scan grows a prefix one character at a time. When the prefix is too
    ''' wide, it breaks at the last space seen and drops that space; with no space, the last
    ''' measured character moves to the next line. Once the scan reaches the last character, the
    ''' rest becomes the final line. Blank input gives a list holding one empty string.
    ''' </summary>
    Public Function GetArrayStringForPrint(ByVal cString As String, ByVal cFont As System.Drawing.Font, ByVal nLength As Integer) As ArrayList
        Dim i, nLenText As Integer
        Dim Bf As Char
        Dim FindSpace As Boolean
        Dim savePosString, savePos As Integer
        Dim sValue, sText As String
        Dim Astr As New ArrayList
        If cString.Trim.Length = 0 Then
            Astr.Add("")
            Return Astr
        End If
        sText = cString.Trim
        nLenText = sText.Length
        savePosString = 0
        savePos = 0
        sValue = ""
        FindSpace = False
        i = 0
        Do While sText.Length > 0
            Bf = sText.Chars(i)
            If Bf = " " Then
                FindSpace = True
                savePosString = i
                savePos = i
            End If
            ' The line before the carriage return is kept, trimmed, and the scan restarts at index
            ' 0 on the remaining text. A remainder that is only another carriage return is
            ' discarded.
            If Bf = CR Then ' ENTER
                sValue = sText.Substring(0, i)
                sValue = sValue.Trim

                sText = sText.Substring(i + 1)
                If sText = CR Then sText = ""

                Astr.Add(sValue)
                savePosString = 0
                savePos = 0
                i = 0
                FindSpace = False
            Else
                sValue = sText.Substring(0, i)
                sValue = sValue.Trim
                ' Only the characters before index i are measured. The remembered space position
                ' is relative to the current remainder and is reset after each break.
                If GetStringLengthForPrint(sValue, cFont) > nLength Then
                    If FindSpace Then
                        sValue = sText.Substring(0, savePos)
                        sText = sText.Substring(savePos + 1)
                    Else
                        sValue = sText.Substring(0, i - 1)
                        sText = sText.Substring(i - 1)
                    End If
                    Astr.Add(sValue.Trim)
                    savePosString = 0
                    savePos = 0
                    i = 0
                    FindSpace = False
                Else
                    i = i + 1
                    'Last part of string
                    If i >= sText.Length - 1 Then
                        sValue = sText
                        Astr.Add(sValue.Trim)
                        sText = ""

                        i = 0
                        FindSpace = False
                    End If
                End If
            End If
        Loop
        Return Astr
    End Function


    ''' <summary>
    ''' Measures on a throwaway 1x1 bitmap, so no visible surface is needed. The width is rounded to
    ''' an integer, and an empty string gives 0 without measuring.
    ''' </summary>
    Friend Function GetStringLengthForPrint(ByVal cString As String, ByVal cFont As System.Drawing.Font) As Integer
        Dim Sz As SizeF
        Dim mBmp As Image
        Dim MGr As Graphics
        If cString.Length = 0 Then Return 0
        mBmp = New Bitmap(1, 1)
        MGr = Graphics.FromImage(mBmp)
        Sz = MGr.MeasureString(cString, cFont)
        MGr.Dispose()
        mBmp.Dispose()
        Return CInt(Sz.Width)
    End Function

    ''' <summary>
    ''' Removes "ext" only when it forms the last three characters. Strings shorter than four
    ''' characters come back trimmed.
    ''' </summary>
    Friend Function RemovePhoneExt(ByVal cString As String) As String
        Dim Str As String
        cString = cString.Trim
        If cString.Length < 4 Then Return cString
        Str = cString.Substring(cString.Length - 3).ToUpper
        If (Str = "EXT") Then
            cString = cString.Substring(0, cString.Length - 3).Trim
        End If
        Return cString
    End Function

    ''' <summary>
    ''' Expects "hh:mm", so "08:30" becomes "0830"; input shorter than five characters makes
    ''' Substring throw.
    ''' </summary>
    Friend Function GetTimeMilString(ByVal sTime As String) As String
        sTime = sTime.Substring(0, 2) & sTime.Substring(3, 2)
        Return sTime
    End Function

    ''' <summary>
    ''' Cuts at the last "ext" found after the first character, so "(123) 456-7890 ext 12" gives
    ''' "(123) 456-7890".
    ''' </summary>
    Friend Function RemovePhoneExtAlways(ByVal cString As String) As String
        Dim n As Integer
        cString = cString.Trim
        If cString.Length < 4 Then Return cString
        n = cString.ToUpper.LastIndexOf("EXT")
        If n > 0 Then
            cString = cString.Substring(0, n).Trim
        End If
        Return cString
    End Function

    ''' <summary>
    ''' Only a lone "0" becomes empty; "00" or "0.0" stay as they are.
    ''' </summary>
    Friend Function RemoveZero(ByVal cString As String) As String
        cString = cString.Trim
        If cString.Length = 1 Then
            If cString = "0" Then
                Return ""
            End If
        End If
        Return cString
    End Function

    ''' <summary>
    ''' Keeps only the characters '0' to '9', the range between '/' and ':', and drops everything
    ''' else, so "(123) 456-7890" gives "1234567890".
    ''' </summary>
    Friend Function RemoveLetters(ByVal cString As String) As String
        Dim i As Integer
        Dim Bf As Char
        Dim Str As String = ""
        cString = cString.Trim.ToUpper
        For i = 0 To cString.Length - 1
            Bf = cString.Chars(i)
            If (Bf > "/"c) And (Bf < ":"c) Then Str = Str & Bf
        Next
        Str = Str.Trim
        Return Str
    End Function

    ''' <summary>
    ''' The complement of RemoveLetters: keeps every character outside '0' to '9', then trims.
    ''' </summary>
    Friend Function RemoveDigits(ByVal cString As String) As String
        Dim i As Integer
        Dim Bf As Char
        Dim Str As String = ""
        cString = cString.Trim
        For i = 0 To cString.Length - 1
            Bf = cString.Chars(i)
            If (Bf > "9"c) Or (Bf < "0"c) Then Str = Str & Bf
        Next
        Str = Str.Trim
        Return Str
    End Function

    ''' <summary>
    ''' Splits on spaces into search words. Runs of spaces between words are skipped because the
    ''' rest is trimmed after each word, so "john  smith" gives "john" and "smith". Blank input
    ''' gives an empty list.
    ''' </summary>
    Friend Function GetArrayStringForFind(ByVal cString As String) As ArrayList
        Dim nPos As Integer
        Dim sText As String
        Dim Astr As New ArrayList
        If cString.Trim.Length = 0 Then Return Astr
        sText = cString
        nPos = 0
        Do While sText.Length > 0
            nPos = sText.IndexOf(" ")
            If nPos > 0 Then
                Astr.Add(sText.Substring(0, nPos).Trim)

                sText = sText.Trim
                sText = sText.Substring(nPos, sText.Length - nPos).Trim
            Else
                Astr.Add(sText)
                sText = ""
            End If
        Loop
        Return Astr
    End Function

    Friend Function RemoveEnters(ByVal cString As String) As String
        Return RemoveEnters(cString, 999999999)
    End Function

    ''' <summary>
    ''' Line breaks are deleted, not replaced with spaces, so "a", CR, LF, "b" becomes "ab". The
    ''' result is then cut to nLenMax characters and trimmed; the one-argument form uses a limit
    ''' large enough never to cut.
    ''' </summary>
    Friend Function RemoveEnters(ByVal cString As String, ByVal nLenMax As Integer) As String

        cString = cString.Trim
        If cString.Length < 1 Then Return cString
        cString = cString.Replace(Chr(10), "")
        cString = cString.Replace(Chr(13), "")
        cString = cString.Trim
        If cString.Length > nLenMax Then cString = cString.Substring(0, nLenMax).Trim
        Return cString
    End Function

    ''' <summary>
    ''' CR LF pairs become LF, then any remaining lone CR is removed, which leaves LF as the only
    ''' line break.
    ''' </summary>
    Friend Function RemoverChr13(ByVal Str1 As String) As String
        If Str1.Length = 0 Then Return ""
        While Str1.IndexOf(vbCrLf) > -1
            Str1 = Str1.Replace(vbCrLf, vbLf)
        End While
        While Str1.IndexOf(CR) > -1
            Str1 = Str1.Replace(vbCr, "")
        End While

        Return Str1
    End Function

    ''' <summary>
    ''' Strips only trailing LF, CR and space characters; a tab or any other character ends the
    ''' scan. All-blank input gives an empty string.
    ''' </summary>
    Friend Function TrimLastEnters(ByVal Str1 As String) As String
        Dim nChr, i As Integer
        If Str1.Length = 0 Then Return ""
        For i = Str1.Length - 1 To 0 Step -1
            nChr = Char.ConvertToUtf32(Str1, i)
            Select Case nChr
                Case 10, 13, 32
                Case Else
                    Return Str1.Substring(0, i + 1)
            End Select
        Next
        Return ""
    End Function

    Friend Function PackEnters(ByVal cString As String) As String
        Return PackEnters(cString, 999999999)
    End Function

    ''' <summary>
    ''' Encodes tab, LF, CR, double quote and apostrophe as the three-character tokens ^t^, ^n^,
    ''' ^e^, ^k^ and ^a^, so the result holds no tab, line break or quote character; UnPackEnters
    ''' reverses this. The length is cut to nLenMax both before and after the replacements.
    ''' </summary>
    Friend Function PackEnters(ByVal cString As String, ByVal nLenMax As Integer) As String
        If cString.Length < 1 Then Return cString

        If cString.Length > nLenMax Then cString = cString.Substring(0, nLenMax).Trim
        cString = cString.Replace(Chr(9), "^t^")
        cString = cString.Replace(Chr(10), "^n^")
        cString = cString.Replace(Chr(13), "^e^")
        cString = cString.Replace(Chr(34), "^k^")
        cString = cString.Replace("'", "^a^")
        If cString.Length > nLenMax Then cString = cString.Substring(0, nLenMax).Trim

        Return cString
    End Function

    Friend Function UnPackEnters(ByVal cString As String) As String
        Return UnPackEnters(cString, 999999999)
    End Function

    ''' <summary>
    ''' Turns each token back into its character, then cuts the result to nLenMax.
    ''' </summary>
    Friend Function UnPackEnters(ByVal cString As String, ByVal nLenMax As Integer) As String
        If cString.Length < 1 Then Return cString

        cString = cString.Replace("^t^", Chr(9))
        cString = cString.Replace("^n^", Chr(10))
        cString = cString.Replace("^e^", Chr(13))
        cString = cString.Replace("^k^", Chr(34))
        cString = cString.Replace("^a^", "'")
        If cString.Length > nLenMax Then cString = cString.Substring(0, nLenMax).Trim

        Return cString
    End Function

    ''' <summary>
    ''' Trims, then pads with spaces or cuts to exactly nLen characters, so "ab" with 4 gives "ab"
    ''' followed by two spaces.
    ''' </summary>
    Friend Function Padr(ByVal sString As String, ByVal nLen As Integer) As String
        sString = sString.Trim
        If sString.Length >= nLen Then
            sString = sString.Substring(0, nLen)
        Else
            sString = sString & Space(nLen - sString.Length)
        End If
        Return sString
    End Function

    ''' <summary>
    ''' Inside this module, Left and Right resolve to these versions rather than the Visual Basic
    ''' string functions, and these trim first, so Left("  abc", 2) gives "ab". Zero or negative
    ''' lengths give an empty string.
    ''' </summary>
    Friend Function Left(ByVal sString As String, ByVal nLen As Integer) As String
        If nLen < 1 Then Return ""
        sString = sString.Trim
        If sString.Length > nLen Then sString = sString.Substring(0, nLen)
        Return sString
    End Function

    ''' <summary>
    ''' Right-aligns: shorter text is padded with leading spaces and longer text keeps its last nLen
    ''' characters, so "7" with 3 gives two spaces and "7".
    ''' </summary>
    Friend Function Right(ByVal sString As String, ByVal nLen As Integer) As String
        If nLen < 1 Then Return ""
        sString = sString.Trim
        If sString.Length < nLen Then
            sString = Space(nLen - sString.Length) & sString
        Else
            sString = sString.Substring(sString.Length - nLen)
        End If
        Return sString
    End Function

    ''' <summary>
    ''' Measures in a vertical text direction and returns the measured height, which then follows
    ''' the run of the text. Trailing spaces count because of MeasureTrailingSpaces.
    ''' </summary>
    Friend Function GetStringPixelLength(ByVal sText As String, ByVal fn As Font) As Integer
        Dim StpX As Integer = -1
        Dim mBmp As Image = New Bitmap(1, 1)
        ' Make Graphics for manipulate Bitmap
        Dim g As Graphics = Graphics.FromImage(mBmp)
        Dim z As New SizeF(100.0F, 200.0F)
        Dim A As Integer
        Dim B As Integer
        Dim strf As New System.Drawing.StringFormat
        strf.FormatFlags = StringFormatFlags.MeasureTrailingSpaces _
                Or StringFormatFlags.DirectionVertical
        Dim sz As SizeF = New SizeF()
        ' Define length of string
        sz = g.MeasureString(sText, fn, z, strf, A, B)
        ' Return length of string
        StpX = CInt(sz.Height)
        g.Dispose()
        g = Nothing
        mBmp.Dispose()
        mBmp = Nothing
        strf.Dispose()
        strf = Nothing
        fn = Nothing
        sText = Nothing
        Return StpX
    End Function

    Friend Function Max(ByVal nValue1 As Decimal, ByVal nValue2 As Decimal) As Decimal
        Dim nResult As Decimal
        nResult = nValue1
        If nValue2 > nValue1 Then nResult = nValue2
        Return nResult
    End Function

    Friend Function Max(ByVal nValue1 As Integer, ByVal nValue2 As Integer) As Integer
        Dim nResult As Integer
        nResult = nValue1
        If nValue2 > nValue1 Then nResult = nValue2
        Return nResult
    End Function

    Friend Function Min(ByVal nValue1 As Integer, ByVal nValue2 As Integer) As Integer
        Dim nResult As Integer
        nResult = nValue1
        If nValue2 < nValue1 Then nResult = nValue2
        Return nResult
    End Function

    ''' <summary>
    ''' Clamps nValue into the range, so 15 with a range of 1 to 10 gives 10 and -3 gives 1.
    ''' </summary>
    Friend Function CheckRange(ByVal nValue As Integer, ByVal nMin As Integer, ByVal nMax As Integer) As Integer
        Dim nResult As Integer = nValue
        If nResult < nMin Then nResult = nMin
        If nResult > nMax Then nResult = nMax
        Return nResult
    End Function

    ''' <summary>
    ''' DBNull becomes an empty string; any other value is converted with CStr and trimmed.
    ''' </summary>
    Public Function GetStr(ByVal o As Object) As String
        If TypeOf o Is DBNull Then
            Return ""
        End If
        Return CStr(o).Trim
    End Function

    ''' <summary>
    ''' Returns False only when the claim-type form returns Cancel. Without LC.EnbUB04 it clears
    ''' LsIsClaimUB04 and returns True without asking.
    ''' </summary>
    Friend Function SelectClaimType() As Boolean
        If LC.EnbUB04 Then
            Dim FrUBGetClaimType As New FrUBGetClaimType
            Dim nRet As DialogResult = RF.RunModal(FrUBGetClaimType)
            FrUBGetClaimType.Dispose()
            FrUBGetClaimType = Nothing
            Select Case nRet
                Case DialogResult.OK
                Case DialogResult.Cancel
                    Return False
            End Select
        Else
            LsIsClaimUB04 = False
        End If ' If LC.EnbUB04 Then

        Return True
    End Function

    ' #########################################################################
    ' ##### SCANNING ALGORITHMS
    ' #########################################################################
    Friend Function ScanFind(ByVal IdToFind As Integer, ByRef dv As DataView) As DataRowView
        Dim i As Integer
        Dim rw As DataRowView
        ' Linear scan in the view's current order. It returns the first row whose ID column equals
        ' IdToFind, or Nothing.
        For i = 0 To dv.Count - 1
            rw = dv.Item(i)
            If CInt(rw("ID")) = IdToFind Then Return rw
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the trimmed CODE of the row with that ID, or an empty string when there is none.
    ''' </summary>
    Friend Function _GetStateByID(ByVal nID As Integer, ByRef dv As DataView) As String
        Dim rw As DataRowView = ScanFind(nID, dv)
        If rw Is Nothing Then Return ""
        Return CStr(rw("CODE")).Trim
    End Function

    ''' <summary>
    ''' Joins ZIP code and extension with a hyphen, upper-cased and trimmed, so "12345" and "6789"
    ''' give "12345-6789"; a blank extension gives the code alone.
    ''' </summary>
    Friend Function GetZipText(ByRef rw As DataRow, ByRef sZipCodeField As String, ByRef sZipExtField As String) As String
        Dim zip As String
        If CStr(rw(sZipExtField)).Trim.Length = 0 Then
            zip = CStr(rw(sZipCodeField)).Trim.ToUpper
        Else
            zip = CStr(rw(sZipCodeField)).Trim.ToUpper & "-" & CStr(rw(sZipExtField)).Trim.ToUpper
        End If
        Return zip
    End Function

    Friend Function GetZipText(ByRef rw As DataRowView, ByRef sZipCodeField As String, ByRef sZipExtField As String) As String
        Dim zip As String
        If CStr(rw(sZipExtField)).Trim.Length = 0 Then
            zip = CStr(rw(sZipCodeField)).Trim.ToUpper
        Else
            zip = CStr(rw(sZipCodeField)).Trim.ToUpper & "-" & CStr(rw(sZipExtField)).Trim.ToUpper
        End If
        Return zip
    End Function

    ''' <summary>
    ''' Applies the same joining rule to plain strings instead of row fields.
    ''' </summary>
    Friend Function GetZipAsString(ByVal sZipCode As String, ByVal sZipExt As String) As String
        Dim zip As String
        sZipCode = sZipCode.Trim.ToUpper
        sZipExt = sZipExt.Trim.ToUpper

        If sZipExt <> "" Then
            zip = sZipCode & "-" & sZipExt
        Else
            zip = sZipCode
        End If
        Return zip
    End Function

    ''' <summary>
    ''' Logical Or under the Max name: True when either value is True.
    ''' </summary>
    Friend Function Max(ByVal lValue1 As Boolean, ByVal lValue2 As Boolean) As Boolean
        If lValue1 Or lValue2 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Rounds a chart maximum up to the first step in the list that is strictly greater, so 4200
    ''' gives 5000, 999 gives 1000, and 1000 gives 5000. At 2,000,000 and above it returns ten times
    ''' one more than nMax/10, rounded by CInt.
    ''' </summary>
    Friend Function GetMaxForGraph(ByVal nMax As Decimal) As Decimal
        Dim nResult As Decimal
        nResult = 10 * (1 + CInt(nMax / 10))
        If nMax < 2000000 Then nResult = 2000000
        If nMax < 1000000 Then nResult = 1000000
        If nMax < 500000 Then nResult = 500000
        If nMax < 300000 Then nResult = 300000
        If nMax < 200000 Then nResult = 200000
        If nMax < 150000 Then nResult = 150000
        If nMax < 100000 Then nResult = 100000
        If nMax < 50000 Then nResult = 50000
        If nMax < 30000 Then nResult = 30000
        If nMax < 20000 Then nResult = 20000
        If nMax < 10000 Then nResult = 10000
        If nMax < 5000 Then nResult = 5000
        If nMax < 1000 Then nResult = 1000
        If nMax < 500 Then nResult = 500
        If nMax < 300 Then nResult = 300
        If nMax < 250 Then nResult = 250
        If nMax < 200 Then nResult = 200
        If nMax < 150 Then nResult = 150
        If nMax < 100 Then nResult = 100
        If nMax < 50 Then nResult = 50
        If nMax < 30 Then nResult = 30
        If nMax < 20 Then nResult = 20
        If nMax < 10 Then nResult = 10
        Return nResult
    End Function


    Friend Sub swap(ByRef Date1 As Date, ByRef Date2 As Date)
        Dim DateSwap As Date
        DateSwap = Date1
        Date1 = Date2
        Date2 = DateSwap
        DateSwap = Nothing
    End Sub

    Friend Sub swap(ByRef N1 As Integer, ByRef N2 As Integer)
        Dim nSwap As Integer
        nSwap = N1
        N1 = N2
        N2 = nSwap
    End Sub

    ''' <summary>
    ''' Writes a Boolean in the FoxPro logical-literal form, .T. or .F..
    ''' </summary>
    Public Function bts(ByVal lValue As Boolean) As String
        If lValue Then Return ".T."
        Return ".F."
    End Function

    ' #########################################################################
    ' ##### SESSIONS 
    ' #########################################################################
    Public Function CheckData(ByVal lcDataPath As String) As Boolean
        'Check DBF files

        'Verify that the data folder exists
        If Directory.Exists(lcDataPath) = True Then
            ' A reindex requested on the command line shows the reindex window and returns False,
            ' so that pass of Main ends without opening the main window. An exception while
            ' showing the window is reported and also returns False.
            If IsReindex Then
                Try
                    Dim FrReindex As New FrReindex
                    FrReindex.ShowInTaskbar = True
                    FrReindex.ShowDialog()
                    FrReindex.Dispose()
                    FrReindex = Nothing
                Catch ex As Exception
                    MsgBox("ZENTEVEL Office cannot reindex data" & Chr(13) & Chr(13) & _
                           "Error: " & ex.ToString, MsgBoxStyle.Critical, C_ZENTEVEL)
                End Try
                IsReindex = False
                Return False
            End If

            'Check for ZipCodes DBF file
            If File.Exists(lcDataPath & "ZIPCODES.DBF") And _
                File.Exists(lcDataPath & "USERS.DBF") Then
                ' Both ZIPCODES.DBF and USERS.DBF must exist, and And evaluates both checks.
                Return True
            Else
                Dim nRes As Integer
                nRes = CInt(MsgBox("Not found DBF files in folder " & lcDataPath & _
                                   CR & _
                                   "Click Cancel for exit (You can check INI file)" & _
                                   "" & CR & _
                                   "or click OK for creating Data files", CStl(vbOKCancel Or vbExclamation), C_MED))
                ' 1 is the MsgBox result for OK. The reindex window is then shown with IsReindex
                ' True, and True is returned only when it closes with DialogResult.OK; any other
                ' outcome falls through to False.
                If (nRes = 1) Then
                    IsReindex = True
                    Dim FrReindex As New FrReindex
                    FrReindex.ShowInTaskbar = True
                    FrReindex.ShowDialog()
                    ' Closes any open wait window and restores the main window's cursor before the
                    ' result is checked.
                    WaitDelete()

                    IsReindex = False
                    If FrReindex.DialogResult = Windows.Forms.DialogResult.OK Then
                        FrReindex.Dispose()
                        FrReindex = Nothing
                        Return True
                    Else
                        FrReindex.Dispose()
                        FrReindex = Nothing
                    End If
                End If
            End If
        Else
            ' A missing data folder is reported and gives False.
            MsgBox("Not found folder " & lcDataPath & CR & "Check INI file settings", CStl(MsgBoxStyle.Critical), C_MED)
        End If

        Return False
    End Function

    ''' <summary>
    ''' Parses up to three dot-separated numbers and packs them as major x 1,000,000 + minor x 1,000
    ''' + build, so "4.5.0" gives 4,005,000. Any part that fails to parse makes the result 0.
    ''' </summary>
    Friend Function GetVersionAsInteger(ByVal sVer As String) As Integer
        Dim sVer1, sVer2, sVer3 As Integer
        Dim lnVer As Integer
        sVer = sVer.Trim

        Try
            If sVer.IndexOf(".") > 0 Then
                sVer1 = Integer.Parse(sVer.Substring(0, sVer.IndexOf(".")))
                sVer = sVer.Substring(sVer.IndexOf(".") + 1)
            End If
            If sVer.IndexOf(".") > 0 Then
                sVer2 = Integer.Parse(sVer.Substring(0, sVer.IndexOf(".")))
                sVer = sVer.Substring(sVer.IndexOf(".") + 1)
            End If
            sVer3 = Integer.Parse(sVer)
            lnVer = sVer1 * 1000000 + sVer2 * 1000 + sVer3
        Catch ex As Exception
            lnVer = 0
        End Try
        Return lnVer
    End Function

    ''' <summary>
    ''' Returns False only when the ini file cannot be loaded. Otherwise DbfDataPath is set, and the
    ''' log and printer values are passed to ApplicationDm.
    ''' </summary>
    Friend Function LoadIniFile() As Boolean
        If IsRunFromExtAPI Then
            IniFile = "ZENTEVEL Office.ini"
            IniFilePath = ExePath & Path.DirectorySeparatorChar
        Else
            IniFile = "ZENTEVEL Office.ini"
            ' ExePath ends with a separator, so GetDirectoryName returns the program folder
            ' itself, and the ini file is read from there.
            IniFilePath = Path.GetDirectoryName(ExePath) & Path.DirectorySeparatorChar
        End If
        Dim appSet As New ApplicationSettings

        If appSet.LoadFromFile(IniFilePath & IniFile) Then
            ' Path.Combine returns the second path unchanged when it is rooted, so a drive path
            ' such as "D:\DATA" stays as it is, while a relative value is placed under ExePath. A
            ' value starting with \\ is used as given.
            DbfDataPath = appSet.getValue("DATAPATH").Trim().ToUpper
            If Left(DbfDataPath, 1) = "." Then
                DbfDataPath = Path.Combine(ExePath, DbfDataPath)
            ElseIf Left(DbfDataPath, 2) <> "\\" Then
                DbfDataPath = Path.Combine(ExePath, DbfDataPath)
            End If

            ' Ensures the trailing separator that CheckData and the file joins rely on.
            If DbfDataPath.Substring(DbfDataPath.Length - 1) <> Path.DirectorySeparatorChar Then
                DbfDataPath = DbfDataPath & Path.DirectorySeparatorChar
            End If

            If Not IsRunFromExtAPI Then
                ' A particular DM value in the ini file turns on developer mode without the login
                ' form. This is not checked when IsRunFromExtAPI is True.
                If appSet.getValue("DM") = "812" Then
                    IsDev = True
                    IsUser = False
                    cUser = "DM"
                End If
            End If
        Else
            Return False
        End If

        ' These four values are read from the ini file whether or not developer mode was enabled.
        ApplicationDm.setErrFile(appSet.getValue("ERRORLOG"))
        ApplicationDm.setDiagFile(appSet.getValue("DEBUGLOG"))
        ApplicationDm.setPrinterName(appSet.getValue("DEFPRINT"))
        ApplicationDm.setPrinterPage(appSet.getValue("PAGPRINT"))

        Return True
    End Function

    ' #########################################################################
    ' ##### Utilities 
    ' #########################################################################

    Friend Function GetRandPos() As Integer
        ' Rnd lies in [0, 1), so Int(100 * Rnd) is 0 to 99 and the result lies between -49 and 50.
        Return 50 - CInt(Int(100 * Rnd()))
    End Function

    ''' <summary>
    ''' Processes pending window messages once, then blocks the calling thread for nDelay
    ''' milliseconds, so the UI does not repaint during the sleep.
    ''' </summary>
    Friend Sub Delay(ByVal nDelay As Integer)
        Application.DoEvents()
        Threading.Thread.Sleep(nDelay)
    End Sub

    ''' <summary>
    ''' CType throws when Value cannot be converted to Decimal, DBNull included.
    ''' </summary>
    Friend Sub FillDecimalValue(ByVal Nm As bsMask.bsDecimalTextBox, ByVal Value As Object)
        Dim lValue As Decimal
        lValue = CType(Value, Decimal)
        Nm.Value = lValue
    End Sub

    ''' <summary>
    ''' MaxLength is the untrimmed length, so a padded value lets the user type up to its full
    ''' padded width. An empty value gives MaxLength 0, which a TextBox treats as no set limit.
    ''' </summary>
    Friend Sub FillTxText(ByVal TxText As TextBox, ByVal Value As String)
        'Remove last prn symbols
        TxText.Text = Value.Trim
        TxText.MaxLength = Len(Value)
    End Sub

    ''' <summary>
    ''' Same rule for a value converted through CStr, which throws on DBNull.
    ''' </summary>
    Friend Sub FillTxText(ByVal TxText As TextBox, ByVal oValue As Object)
        TxText.Text = CStr(oValue).Trim
        TxText.MaxLength = CStr(oValue).Length
    End Sub

    Friend Sub FillTxText(ByVal TxText As TextBox, ByVal Value As String, ByVal nMaxLen As Integer)
        TxText.Text = Trim(Value)
        TxText.MaxLength = nMaxLen
    End Sub

    Friend Sub FillBlText(ByVal ChBoolean As CheckBox, ByVal Value As Boolean)
        ChBoolean.Checked = Value
    End Sub

    ''' <summary>
    ''' Items are the strings "01" to "12" and the list is drop-down only, so the selected index is
    ''' the month minus one.
    ''' </summary>
    Friend Sub FillCmMonths(ByVal oCmMonths As ComboBox)
        Dim nMonth As Integer
        oCmMonths.Items.Clear()
        For nMonth = 1 To 12
            oCmMonths.Items.Add(nMonth.ToString("D02"))
        Next
        oCmMonths.DropDownStyle = ComboBoxStyle.DropDownList
        oCmMonths.MaxDropDownItems = 12
    End Sub

    Friend Sub WarnEnterData()
        MsgBox("Please fill necessary fields", CStl(MsgBoxStyle.Exclamation), "Save Data")
    End Sub

    ''' <summary>
    ''' EMPTYDATE gives an empty string; other dates use the current culture's short date pattern.
    ''' </summary>
    Friend Function DatetoEmptyString(ByVal dDate As Date) As String
        If dDate = EMPTYDATE Then Return ""
        Return dDate.ToShortDateString.Trim
    End Function

    ''' <summary>
    ''' DBNull and EMPTYDATE both give the blank mask of slashes and spaces, which is as wide as a
    ''' formatted date.
    ''' </summary>
    Friend Function FieldDateToString(ByVal dField As Object) As String
        If TypeOf dField Is DBNull Then Return "  /  /    "
        If CType(dField, Date) = EMPTYDATE Then Return "  /  /    "
        Return CType(dField, Date).ToString("MM/dd/yyyy")
    End Function

    ''' <summary>
    ''' DBNull and blank input give an empty string.
    ''' </summary>
    Friend Function FieldSSNToString(ByVal sSSN As Object) As String
        If TypeOf sSSN Is DBNull Then Return ""
        Dim sSSNs As String
        sSSNs = sSSN.ToString.Trim
        If sSSNs.Length = 0 Then Return ""
        If sSSNs.Length < 5 Then Return sSSNs
        ' Nine digits give "123-45-6789". Fewer than five characters, such as the last four digits,
        ' come back unchanged.
        FieldSSNToString = Left(sSSNs, 3) & "-" & sSSNs.Substring(3, 2) & "-" & sSSNs.Substring(5, sSSNs.Length - 5)
    End Function

    ''' <summary>
    ''' Passes the current date and time to FieldDateToString, which prints only the date part.
    ''' </summary>
    Friend Function PrintDate() As String
        PrintDate = FieldDateToString(Date.Now)
    End Function

    ''' <summary>
    ''' Outside developer mode this returns an empty string without building a trace.
    ''' </summary>
    Friend Function GetStack() As String
        If Not IsDev Then Return ""
        Return GetStack(4)
    End Function

    Friend Function GetStack(ByVal nDepth As Integer) As String
        Dim i As Integer
        Dim oTrace As StackTrace = New StackTrace(0)
        Dim Stack As String = "Stack:"

        ' Starts at frame 1 to skip this function itself. Each frame adds its file name, method
        ' name and line number on a new CR-separated line.
        For i = 1 To nDepth
            Stack = Stack & vbCr & _
                    oTrace.GetFrame(i).GetFileName & " " & _
                    oTrace.GetFrame(i).GetMethod.Name & " " & _
                    oTrace.GetFrame(i).GetFileLineNumber.ToString
        Next
        Return Stack
    End Function


    ''' <summary>
    ''' Joins the non-blank trimmed items with ", " and wraps the result in double quotes. "A" and
    ''' "" give A in quotes, and two blanks give an empty pair of quotes.
    ''' </summary>
    Friend Function ItemsToOneString(ByVal lItem1 As Object, ByVal lItem2 As Object) As String
        Dim s1, s2, lResult As String
        s1 = CStr(lItem1).Trim
        s2 = CStr(lItem2).Trim
        If s1 = "" Then
            If s2 = "" Then
                lResult = CHR_34 & CHR_34
            Else
                lResult = CHR_34 & s2 & CHR_34
            End If
        Else
            If s2 = "" Then
                lResult = CHR_34 & s1 & CHR_34
            Else
                lResult = CHR_34 & s1 & ", " & s2 & CHR_34
            End If
        End If
        Return lResult
    End Function


    ''' <summary>
    ''' Three-item version of the same rule; blank items are skipped, so "A", "", "C" give A, C
    ''' inside quotes.
    ''' </summary>
    Friend Function ItemsToOneString(ByVal lItem1 As Object, ByVal lItem2 As Object, ByVal lItem3 As Object) As String
        Dim s1, s2, s3, lResult As String
        s1 = CStr(lItem1).Trim
        s2 = CStr(lItem2).Trim
        s3 = CStr(lItem3).Trim
        If s1 = "" Then
            If s2 = "" Then
                If s3 = "" Then
                    lResult = CHR_34 & CHR_34
                Else
                    lResult = CHR_34 & s3 & CHR_34
                End If
            Else
                If s3 = "" Then
                    lResult = CHR_34 & s2 & CHR_34
                Else
                    lResult = CHR_34 & s2 & ", " & s3 & CHR_34
                End If
            End If
        Else
            If s2 = "" Then
                If s3 = "" Then
                    lResult = CHR_34 & s1 & CHR_34
                Else
                    lResult = CHR_34 & s1 & ", " & s3 & CHR_34
                End If
            Else
                If s3 = "" Then
                    lResult = CHR_34 & s1 & ", " & s2 & CHR_34
                Else
                    lResult = CHR_34 & s1 & ", " & s2 & ", " & s3 & CHR_34
                End If
            End If
        End If
        Return lResult
    End Function


    Friend Function IsInstalledPrinters() As Boolean
        Return IsInstalledPrinters(True)
    End Function

    ''' <summary>
    ''' Returns False only when no printer is installed. If SI.DefPrinterName matches an installed
    ''' printer, ignoring case and surrounding spaces, it returns True at once. Otherwise it falls
    ''' back to the system default printer, or to the first installed one, shows a warning, stores
    ''' the new name in SI upper-cased, and optionally opens the report setup window.
    ''' </summary>
    Friend Function IsInstalledPrinters(ByVal lShowPrinterSetup As Boolean) As Boolean
        Dim n As Integer
        Dim lcDefPrsetted As Boolean
        Dim lcDefPrinter As String
        Dim PrD As PrintDocument
        Dim FrReportsSetup As FrReportsSetup
        Dim TxLine As String

        '--------------------------------------------------------------
        'Check for installed printers
        If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count < 1 Then
            'No printer
            TxLine = "Please install printer to view reports!"
            MsgBox(TxLine, CStl(vbExclamation Or vbOKOnly), C_MED)
            Return False
        Else
            For n = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                If (SI.DefPrinterName.Trim.ToUpper = _
                    System.Drawing.Printing.PrinterSettings.InstalledPrinters(n).Trim.ToUpper) Then
                    'Find selected printer
                    Return True
                End If

            Next

            lcDefPrsetted = False
            PrD = New PrintDocument
            lcDefPrinter = ""

            For n = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                PrD.PrinterSettings.PrinterName = _
                                     System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(n)
                If PrD.PrinterSettings.IsDefaultPrinter Then
                    lcDefPrinter = PrD.PrinterSettings.PrinterName.Trim
                    ' An SI.DefPrinterPage index beyond the default printer's list of paper sizes
                    ' is reset to 0.
                    If SI.DefPrinterPage > PrD.PrinterSettings.PaperSizes.Count - 1 Then SI.DefPrinterPage = 0
                    lcDefPrsetted = True
                    Exit For
                End If
            Next

            PrD = Nothing

            ' With no printer marked as default, the first installed printer is used.
            If Not lcDefPrsetted Then lcDefPrinter = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(0).Trim

            Dim TxMsg As String = "Cannot find printer """ & SI.DefPrinterName & """," & Chr(13) & _
                C_MED & " will use default printer """ & lcDefPrinter & """." & Chr(13) & _
                "Please check default paper size!"
            MsgBox(TxMsg, CStl(vbExclamation Or vbOKOnly), C_MED)

            SI.DefPrinterName = lcDefPrinter.Trim.ToUpper

            ' The wait window is shown before the setup window opens through RF.RunModal.
            If lShowPrinterSetup Then
                WaitShow()
                FrReportsSetup = New FrReportsSetup
                RF.RunModal(FrReportsSetup)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Unknown codes show as "?", unlike GetPMTypeName, which returns an empty string.
    ''' </summary>
    Friend Function GetPnbTypeName(ByVal PnbType As Integer) As String
        Dim sName As String = ""
        Select Case PnbType
            Case CN_PAYMENT_1 : sName = "Payment"
            Case CN_BILLED_2 : sName = "Billed"
            Case CN_ADJUSTMENTS_3 : sName = "Adjustment"
            Case CN_REFUND_4 : sName = "Refund"
            Case CN_COPAY_5 : sName = "CoPay"
            Case CN_DEDUCTIBLE_BILLED_6 : sName = "Deduc-Bill"
            Case CN_DOCUMENT_7 : sName = "Document"
            Case CN_REASSIGN_8 : sName = "Reassign"
            Case CN_DEDUCTIBLE_PAYMENT_9 : sName = "Deduc-Pay"
            Case CN_PAT_RESPONSIBILITY_10 : sName = "Pat Response"
            Case Else : sName = "?"
        End Select
        Return sName
    End Function

    Friend Function GetPnbType2Name(ByVal PnbType2 As Integer) As String
        Dim sName As String = ""
        Select Case PnbType2
            Case CN_PRIMARY_1 : sName = "Primary"
            Case CN_SECONDARY_2 : sName = "Secondary"
            Case CN_TERTIARY_6 : sName = "Tertiary"
            Case CN_INDEPENDENT_7 : sName = "Independent"
            Case CN_PATIENT_3 : sName = "Patient"
            Case CN_LAWYER_4 : sName = "Lawyer"
            Case CN_DOCS_5 : sName = "Docs"
            Case Else : sName = "?"
        End Select
        Return sName
    End Function

    ''' <summary>
    ''' Normalizes a year. 1899, zero, negative years and years over 2100 become the current year; 1
    ''' to 99 become 2001 to 2099, and 101 to 999 become 1101 to 1999. This Decimal version also
    ''' turns 1000 to 1899 into the current year, which the Integer version does not.
    ''' </summary>
    Friend Function CheckYear(ByVal nYear As Decimal) As Decimal
        If nYear = 1899 Then Return Date.Today.Year
        If nYear <= 0 Then Return Date.Today.Year
        If nYear > 0 And nYear < 100 Then Return 2000 + nYear
        If nYear > 100 And nYear < 1000 Then Return 1000 + nYear
        If nYear > 999 And nYear < 1900 Then Return Date.Today.Year
        If nYear > 2100 Then Return Date.Today.Year
        Return nYear
    End Function

    ''' <summary>
    ''' Integer version of the same rules, so 8 gives 2008 and 1985 stays 1985.
    ''' </summary>
    Friend Function CheckYear(ByVal nYear As Integer) As Integer
        If nYear = 1899 Then nYear = Date.Today.Year
        If nYear <= 0 Then Return Date.Today.Year
        If nYear > 0 And nYear < 100 Then Return 2000 + nYear
        If nYear > 100 And nYear < 1000 Then Return 1000 + nYear
        If nYear > 2100 Then Return Date.Today.Year
        Return nYear
    End Function

    Friend Function CheckDateForFuture(ByVal lDate As Date) As Boolean
        Return CheckDateForFuture(lDate, False)
    End Function

    ''' <summary>
    ''' With lAllowEmpty, a blank date passes. Otherwise a date after today is rejected with a
    ''' message only when SI.IsFuture is True; every other case returns True.
    ''' </summary>
    Friend Function CheckDateForFuture(ByVal lDate As Date, ByVal lAllowEmpty As Boolean) As Boolean
        If lAllowEmpty And (lDate = EMPTYDATE) Then Return True
        If SI.IsFuture Then
            If lDate > Date.Today Then
                MsgBox("Future date is not allowed!", CStl(vbExclamation), "Invalid date")
                Return False
            End If
        Else
            Return True
        End If
        Return True
    End Function

    Friend Function CheckDateForBackDays(ByVal lDate As Date) As Boolean
        Return CheckDateForBackDays(lDate, False)
    End Function

    ''' <summary>
    ''' When SI.IsBackDays is True, a date earlier than today minus SI.BackDays days is rejected
    ''' with a message. With BackDays 30, a date 31 days ago fails and one 30 days ago passes.
    ''' </summary>
    Friend Function CheckDateForBackDays(ByVal lDate As Date, ByVal lAllowEmpty As Boolean) As Boolean
        If lAllowEmpty And (lDate = EMPTYDATE) Then Return True
        If SI.IsBackDays Then
            If lDate < Date.Today.AddDays(-1 * SI.BackDays) Then
                MsgBox("Past date for more than " & SI.BackDays.ToString & " days is not allowed!", CStl(vbExclamation), "Invalid date")
                Return False
            End If
        Else
            Return True
        End If
        Return True
    End Function


    ''' <summary>
    ''' CS_MONTHS_XX_NN - for previous functions
    ''' </summary>
    Friend Function GetMonthNumber(ByVal nYear As Integer, ByVal nMonth As Integer) As Integer
        Dim nNumber As Integer
        ' Counts months from year zero, so year 2010, month 3 gives 24,123.
        nNumber = nYear * 12 + nMonth
        Return nNumber
    End Function

    ''' <summary>
    ''' CS_WEEKS
    ''' </summary>
    Friend Function GetWeekNumber(ByVal ddate As Date) As Integer
        If ddate.Year < 1984 Then
            ShowError("Bad date")
            Return 0
        End If
        Dim dZeroDate As Date = #1/1/1984#
        ' Weeks count from 1 at the reference date, and each later block of seven whole days adds
        ' one: days 0 to 6 after it are week 1 and days 7 to 13 are week 2. Years before 1984 show
        ' an error and give 0.
        Dim nDays As Integer = ddate.Subtract(dZeroDate).Days
        Dim nWeeks As Integer = 1 + CInt(Int(nDays / 7))
        Return nWeeks
    End Function

    ''' <summary>
    ''' CS_Bill/Calc - Use all months in refresh bills screen
    ''' </summary>
    Friend Function GetYearFromMonthNumber(ByVal nNumber As Integer) As Integer
        Dim n As Double
        Dim nYear, nMonth As Integer

        ' Inverse of GetMonthNumber: 24,123 / 12 = 2010.25 gives year 2010 and month 3. For
        ' December, 24,132 / 12 is exactly 2011, so the month comes out as 0 and is corrected to
        ' month 12 of 2010.
        n = nNumber / 12
        nYear = CInt(Int(n))
        nMonth = nNumber - (nYear * 12)
        If nMonth = 0 Then
            nMonth = 12
            nYear = nYear - 1
        End If

        Return nYear
    End Function

    ''' <summary>
    ''' CS_Bill/Calc - Use all months in refresh bills screen
    ''' </summary>
    Friend Function GetMonthFromMonthNumber(ByVal nNumber As Integer) As Integer
        Dim n As Double
        Dim nYear, nMonth As Integer
        ' Same computation as GetYearFromMonthNumber, returning the month instead.
        n = nNumber / 12
        nYear = CInt(Int(n))
        nMonth = nNumber - (nYear * 12)
        If nMonth = 0 Then
            nMonth = 12
            nYear = nYear - 1
        End If
        Return nMonth
    End Function

    ''' <summary>
    ''' GetDateAsXX_XX_NNNN - MM-Month; DD-Day; YYYY-Year
    ''' </summary>
    ''' <param name="RemoveSpaces">Yes - make MMDDYYYY without spaces or too in format MM_DD_YYYY </param>
    ''' <returns>Empty string if no date, date in XX_XX_NNNN or XXXXXXXX (without spaces)</returns>
    Friend Function GetDateAsXX_XX_XXXX(ByVal dDate As Date, Optional ByVal RemoveSpaces As Boolean = False) As String
        If dDate = EMPTYDATE Then Return ""
        If RemoveSpaces Then
            Return dDate.Month.ToString("00") & dDate.Day.ToString("00") & dDate.Year.ToString("D4")
        Else
            Return dDate.Month.ToString("00") & " " & dDate.Day.ToString("00") & " " & dDate.Year.ToString("D4")
        End If
    End Function

    ''' <summary>
    ''' GetDateAsXX_XX_NN - MM-Month; DD-Day; YY-Year
    ''' </summary>
    ''' <param name="RemoveSpaces">Yes - make MMDDYY without spaces or too in format MM_DD_YY </param>
    ''' <returns>Empty string if no date, date in XX_XX_NN or XXXXXX (without spaces)</returns>
    Friend Function GetDateAsXX_XX_XX(ByVal dDate As Date, Optional ByVal RemoveSpaces As Boolean = False) As String
        If dDate = EMPTYDATE Then Return ""
        If RemoveSpaces Then
            Return dDate.Month.ToString("00") & dDate.Day.ToString("00") & dDate.Year.ToString("D4").Substring(2, 2)
        Else
            Return dDate.Month.ToString("00") & " " & dDate.Day.ToString("00") & " " & dDate.Year.ToString("D4").Substring(2, 2)
        End If
    End Function

    ''' <summary>
    ''' CS_REPORTS- claim service
    ''' </summary>
    ''' <returns>Aug 10</returns>
    Friend Function GetDateShortest(ByVal nYear As Integer, ByVal nMonth As Integer) As String
        Return MonthsShort(nMonth) & " " & nYear.ToString("D4").Substring(2, 2)
    End Function

    ''' <summary>
    ''' Same as GetDateShortest with a four-digit year, so year 2010, month 8 gives "Aug 2010".
    ''' </summary>
    Friend Function GetDateShortest34(ByVal nYear As Integer, ByVal nMonth As Integer) As String
        Return MonthsShort(nMonth) & " " & nYear.ToString("D4")
    End Function

    ''' <summary>
    ''' CS_REPORTS - Short Claim service
    ''' </summary>
    ''' <param name="nNumber">Month number</param>
    ''' <returns>Aug 10</returns>
    Friend Function GetDateShortest(ByVal nNumber As Integer) As String
        ' Splits a month number from GetMonthNumber and formats it, so 24,128 gives "Aug 10".
        Dim nYear, nMonth As Integer
        Dim lcDate As String
        nYear = GetYearFromMonthNumber(nNumber)
        nMonth = GetMonthFromMonthNumber(nNumber)
        lcDate = GetDateShortest(nYear, nMonth)
        Return lcDate
    End Function

    ''' <param name="dDate">Date</param>
    ''' <returns>Date</returns>
    ''' <remarks>Static - Week first day
    ''' 12/05/2006 - Return first day of weeek in 'SH.FirstDayOfWeek'
    '''              iF 'SH.FirstDayOfWeek = 0' first day is Sunday
    '''              iF 'SH.FirstDayOfWeek = 1' first day is Monday</remarks>
    Friend Function GetFirstDayOfWeek(ByVal dDate As Date) As Date
        ' While SH is not yet created the week starts on Sunday. SH.FirstDayOfWeek 0 means Sunday
        ' and 1 means Monday.
        Dim IsStart, IsSunday, IsMonday As Boolean
        '---
        If SH Is Nothing Then
            IsSunday = True
            IsMonday = False
        Else
            If SH.FirstDayOfWeek = 0 Then
                IsSunday = True
                IsMonday = False
            End If

            If SH.FirstDayOfWeek = 1 Then
                IsSunday = False
                IsMonday = True
            End If
        End If

        '---

        IsStart = True

        ' Steps back one day at a time until it reaches the chosen weekday, so a Wednesday with a
        ' Monday start steps back twice. A date already on that weekday is returned as is.
        Do While IsStart
            If IsSunday Then
                If dDate.DayOfWeek = DayOfWeek.Sunday Then
                    IsStart = False
                    Return dDate
                End If
            End If
            If IsMonday Then
                If dDate.DayOfWeek = DayOfWeek.Monday Then
                    IsStart = False
                    Return dDate
                End If
            End If
            dDate = dDate.AddDays(-1)
        Loop

        Return dDate
    End Function

    Friend Function GetFirstDayFromMonth(ByVal nYear As Integer, ByVal nMonth As Integer) As Date
        Dim dDate As Date = New Date(nYear, nMonth, 1)
        Return dDate
    End Function

    ''' <summary>
    ''' First day of the next month minus one day, so February of a leap year ends on the 29th.
    ''' </summary>
    Friend Function GetLastDayFromMonth(ByVal nYear As Integer, ByVal nMonth As Integer) As Date
        Dim dDate As Date = New Date(nYear, nMonth, 1)
        dDate = dDate.AddMonths(1)
        dDate = dDate.AddDays(-1)
        Return dDate
    End Function

    ''' <summary>
    ''' CS_Reports - month short
    ''' </summary>
    ''' <returns>Mon</returns>
    Friend Function GetShortMonth(ByVal dDate As Date) As String
        If dDate.Month > 12 Then
            mse("Er245")
            Return ""
        End If
        Return MonthsShort(dDate.Month)
    End Function

    ''' <summary>
    ''' CS_Bill/Calc for data title 'dd Mon'
    ''' </summary>
    Friend Function GetDateAsShortMonth(ByVal dDate As Date) As String
        ' Two-digit day, a space, and the short month name.
        Return dDate.Day.ToString("00") & " " & GetShortMonth(dDate)
    End Function

    ''' <summary>
    ''' Short weekday name followed by MM/dd/yyyy, or by the blank mask for a blank date.
    ''' </summary>
    Friend Function GetDateAsDdd_224(ByVal dDate As Date) As String
        Return GetShortDayOfWeek(dDate) & " " & GetDateAsString224(dDate)
    End Function

    Friend Function GetShortDayOfWeek(ByVal dDate As Date) As String
        Select Case dDate.DayOfWeek
            Case DayOfWeek.Sunday : Return "Sun"
            Case DayOfWeek.Monday : Return "Mon"
            Case DayOfWeek.Tuesday : Return "Tue"
            Case DayOfWeek.Wednesday : Return "Wed"
            Case DayOfWeek.Thursday : Return "Thu"
            Case DayOfWeek.Friday : Return "Fri"
            Case DayOfWeek.Saturday : Return "Sat"
            Case Else
                mse("Er244")
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Blank or unparsable text gives 0; Integer.Parse accepts leading and trailing spaces.
    ''' </summary>
    Friend Function GetIntegerFromString(ByVal Str1 As String) As Integer
        Dim nValue As Integer = 0
        If Str1.Trim = "" Then Return 0
        Try
            nValue = Integer.Parse(Str1)
        Catch ex As Exception
            nValue = 0
        End Try
        Return nValue
    End Function

    ''' <summary>
    ''' Date.Parse follows the current culture, and text it rejects gives EMPTYDATE.
    ''' </summary>
    Friend Function GetDateFromString(ByVal Str1 As String) As Date
        Dim nValue As Date = EMPTYDATE
        Dim Ex As Exception
        Try
            nValue = Date.Parse(Str1)
        Catch Ex
            nValue = EMPTYDATE
        End Try
        Return nValue
    End Function

    ''' <summary>
    ''' Formats as MM/dd/yy using the year's last two digits.
    ''' </summary>
    Friend Function GetDateAsString(ByVal dDate As Date) As String
        Return dDate.Month.ToString("00").Trim & "/" & _
               dDate.Day.ToString("00").Trim & "/" & _
               dDate.Year.ToString("0000").Trim.Substring(2, 2)
    End Function

    ''' <summary>
    ''' Uses a four-digit year, and both EMPTYDATE and EMPTYDATE2 print as the blank mask.
    ''' </summary>
    Friend Function GetDateAsString224(ByVal dDate As Date) As String
        If (dDate = EMPTYDATE) Or (dDate = EMPTYDATE2) Then Return "  /  /    "
        Return dDate.Month.ToString("00").Trim & "/" & _
               dDate.Day.ToString("00").Trim & "/" & _
               dDate.Year.ToString("0000").Trim
    End Function

    Friend Function GetDateAsString() As String
        Return GetDateAsString(Date.Now.Date)
    End Function

    ''' <summary>
    ''' Formats as yyyymmdd with no separators; GetDateAsStringForFile produces the same text.
    ''' </summary>
    Friend Function GetDateAs422(ByVal dDate As Date) As String
        Return dDate.Year.ToString("0000") & dDate.Month.ToString("00") & dDate.Day.ToString("00")
    End Function

    Friend Function GetDateAsStringForFile(ByVal dDate As Date) As String
        Return dDate.Year.ToString("0000") & dDate.Month.ToString("00") & dDate.Day.ToString("00")
    End Function

    Friend Function GetDateAsStringForFile() As String
        Return GetDateAsStringForFile(Date.Now.Date)
    End Function

    ''' <summary>
    ''' Reads yyyymmdd. The month is clamped to 1-12, the day to 1-31 and a year below 1 to the
    ''' current year. Fewer than eight characters give EMPTYDATE. Non-digits, or a day past the
    ''' month's end such as 31 in a 30-day month, make Parse or the Date constructor throw, and the
    ''' result is then today.
    ''' </summary>
    Friend Function GetDateFromString422(ByVal Str As String) As Date
        Dim dValue As Date = EMPTYDATE
        Dim nYear As Integer = 0
        Dim nMonth As Integer = 0
        Dim nDay As Integer = 0
        If Str.Length < 8 Then Return dValue
        Dim Ex As Exception
        Try
            nYear = Integer.Parse(Str.Substring(0, 4))
            nMonth = Integer.Parse(Str.Substring(4, 2))
            nDay = Integer.Parse(Str.Substring(6, 2))
            If nYear < 1 Then nYear = Date.Today.Year
            If nMonth < 1 Then nMonth = 1
            If nMonth > 12 Then nMonth = 12
            If nDay < 1 Then nDay = 1
            If nDay > 31 Then nDay = 31
            dValue = New Date(nYear, nMonth, nDay)
        Catch Ex
            dValue = Date.Today
        End Try
        Return dValue
    End Function

    ''' <summary>
    ''' Writes a FoxPro strict date literal of the form {^yyyy-mm-dd}.
    ''' </summary>
    Friend Function DtoC(ByVal dValue As Date) As String
        Dim Res As String
        Res = "{^" & dValue.Year.ToString("0000") & "-" & dValue.Month.ToString("00") & "-" & dValue.Day.ToString("00") & "}"
        Return Res
    End Function

    ''' <summary>
    ''' Wraps at word boundaries. Words are added with a trailing space, and once the current line
    ''' is longer than MaxLineLegth it is emitted followed by CR LF. With a limit of 10, "alpha beta
    ''' gamma delta" gives "alpha beta " and "gamma delta " on two lines.
    ''' </summary>
    Friend Function SplitString(ByVal strOrig As String, ByVal MaxLineLegth As Integer) As String
        ' Number of characters after which the string wil be wrapped

        ' Character that should be used as word separator
        Dim strSeparator As String = " "
        Dim strResult As String
        strResult = vbCrLf

        ' This variable will hold each word
        Dim strWord() As String

        ' This variable will store the strOrig temporarily 
        Dim strTempResult As String = ""
        Dim curword As String
        Dim Str1 As String = ""
        strWord = strOrig.Split(CChar(strSeparator))
        ' Loop through the strWord array and add each found word
        ' to strTempResult. Check first if Len(strTempResult) > MaxLineLegth
        For Each curword In strWord
            strTempResult = strTempResult & curword & strSeparator
            If Len(strTempResult) > MaxLineLegth Then
                Str1 = Str1 & strTempResult & strResult
                strTempResult = ""
            End If
        Next
        ' When the leftover after the last break is shorter than 8 characters, the final CR LF is
        ' removed so the short tail joins the previous line. In the example above the leftover is
        ' empty, so the trailing CR LF is dropped.
        If Len(strTempResult) < 8 And Len(Str1) > 0 Then Str1 = Str1.Substring(0, Str1.Length - 2)
        Return Str1 & strTempResult
    End Function

    ''' <summary>
    ''' Milliseconds since system start divided by 1000, rounded by CInt to a whole second.
    ''' </summary>
    Friend Function GetSeconds() As Integer
        Return CInt(Environment.TickCount / 1000)
    End Function

    ''' <summary>
    ''' Padding with spaces keeps the substrings in range for short input; "08:30" gives "0830".
    ''' </summary>
    Friend Function GetShortTime(ByVal sTime As String) As String
        sTime = sTime.Trim & "     "
        If sTime = "" Then Return ""
        Return sTime.Substring(0, 2) & sTime.Substring(3, 2)
    End Function

    ''' <summary>
    ''' Splits minutes into hours and minutes, so 510 gives "08:30" and 1440 gives "24:00".
    ''' </summary>
    Friend Function GetShortTimeFromMinutes(ByVal TimeMinutes As Integer) As String
        Dim sTime As String
        Dim h, n As Integer
        h = CInt(Int(TimeMinutes / 60))
        n = TimeMinutes - h * 60
        sTime = h.ToString("00").Trim & ":" & n.ToString("00").Trim
        Return sTime
    End Function 'GetShortTimeFromMinutes

    ''' <summary>
    ''' Twelve-hour form without a leading zero or a space: 0 gives "12:00AM", 750 gives "12:30PM"
    ''' and 810 gives "1:30PM".
    ''' </summary>
    Friend Function GetLongTimeCompactFromMinutes(ByVal TimeMinutes As Integer) As String
        Dim h, n As Integer
        Dim TxTime As String
        h = CInt(Int(TimeMinutes / 60))
        n = TimeMinutes - h * 60

        If h = 0 Then
            TxTime = "12:" & n.ToString("D2") & "AM"
        ElseIf h = 12 Then
            TxTime = "12:" & n.ToString("D2") & "PM"
        ElseIf h < 12 Then
            TxTime = h.ToString.Trim & ":" & n.ToString("D2") & "AM"
        Else
            TxTime = (h - 12).ToString.Trim & ":" & n.ToString("D2") & "PM"
        End If
        Return TxTime
    End Function

    ''' <summary>
    ''' Twelve-hour form with a two-digit hour and a space: 810 gives "01:30 PM", and both 0 and
    ''' 1440 give "12:00 AM".
    ''' </summary>
    Friend Function GetLongTimeFromMinutes(ByVal TimeMinutes As Integer) As String
        Dim h, n As Integer
        Dim TxTime As String
        h = CInt(Int(TimeMinutes / 60))
        n = TimeMinutes - h * 60

        If (h = 24) Or (h = 0) Then
            TxTime = "12:" & n.ToString("D2") & " AM"
        ElseIf h = 12 Then
            TxTime = "12:" & n.ToString("D2") & " PM"
        ElseIf h < 12 Then
            TxTime = h.ToString("D02") & ":" & n.ToString("D2") & " AM"
        Else
            TxTime = (h - 12).ToString("D02") & ":" & n.ToString("D2") & " PM"
        End If
        GetLongTimeFromMinutes = TxTime
    End Function

    ''' <summary>
    ''' Expects the eight-character form "hh:mm AM" or "hh:mm PM", with character 6 deciding the
    ''' half of the day. "12:15 AM" gives "00:15", "01:30 PM" gives "13:30", and "12:05 PM" stays
    ''' "12:05". Any other length gives "00:00".
    ''' </summary>
    Friend Function GetShortTimeFromLong(ByVal sTime As String) As String
        Dim h As Integer
        If sTime.Length <> 8 Then
            mse("Er904:" & sTime & "<")
            Return "00:00"
        End If
        Dim st As String = sTime
        Try
            h = Integer.Parse(sTime.Substring(0, 2))
        Catch
            h = 0
        End Try
        If sTime.Substring(6, 1) = "A" Then
            If h = 12 Then
                st = "00" & sTime.Substring(2, 3)
            Else
                st = h.ToString("D02") & sTime.Substring(2, 3)
            End If
        Else
            If h = 12 Then
                st = "12" & sTime.Substring(2, 3)
            Else
                st = (h + 12).ToString("D02") & sTime.Substring(2, 3)
            End If
        End If
        Return st
    End Function

    ''' <summary>
    ''' Absolute difference of two minute values, never negative.
    ''' </summary>
    Friend Function GetMinutesFromTimes(ByVal nTime1 As Integer, ByVal nTime2 As Integer) As Integer
        Dim n As Integer
        If nTime1 > nTime2 Then
            n = nTime1 - nTime2
        Else
            n = nTime2 - nTime1
        End If
        If n < 0 Then n = 0
        Return n
    End Function

    ''' <summary>
    ''' Expects "hh:mm", so "08:30" gives 510; blank input gives 0.
    ''' </summary>
    Friend Function GetMinutesFromShortTime(ByVal ShortTime As String) As Integer
        If ShortTime.Trim.Length = 0 Then Return 0
        Dim n As Integer = 0
        n = CInt(60 * Integer.Parse(ShortTime.Substring(0, 2)) + Integer.Parse(ShortTime.Substring(3, 2)))
        Return n
    End Function

    ''' <summary>
    ''' Converts through the 24-hour form: "01:30 PM" becomes "13:30", which gives 810.
    ''' </summary>
    Friend Function GetMinutesFromLongTime(ByVal LongTime As String) As Integer
        Dim n As Integer = 0
        Dim sTime As String = GetShortTimeFromLong(LongTime)
        n = CInt(60 * Integer.Parse(sTime.Substring(0, 2)) + Integer.Parse(sTime.Substring(3, 2)))
        Return n
    End Function

    ''' <summary>
    ''' Inverse of GetShortTimeFromLong: "13:30" gives "01:30 PM" and "00:05" gives "12:05 AM". Any
    ''' length other than five gives "00:00 AM".
    ''' </summary>
    Friend Function GetLongTimeFromShort(ByVal sTime As String) As String
        Dim h As Integer
        If sTime.Length <> 5 Then
            mse("Er905:" & sTime & "<")
            Return "00:00 AM"
        End If
        Dim st As String = sTime
        Try
            h = Integer.Parse(sTime.Substring(0, 2))
        Catch
            h = 0
        End Try
        If h = 0 Then
            st = "12" & sTime.Substring(2, 3) & " AM"
        ElseIf h = 12 Then
            st = "12" & sTime.Substring(2, 3) & " PM"
        ElseIf h < 12 Then
            st = h.ToString("D02") & sTime.Substring(2, 3) & " AM"
        Else
            st = (h - 12).ToString("D02") & sTime.Substring(2, 3) & " PM"
        End If
        Return st
    End Function

    ''' <summary>
    ''' Returns False only when ExitWindows throws, and True otherwise.
    ''' </summary>
    Friend Function ShutDownWindows() As Boolean
        Dim winCtl As WindowsController = New WindowsController
        Try
            winCtl.ExitWindows(WindowsController.RestartOptions.ShutDownPowerOff, True)
        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function

    Friend Sub Msg(ByVal sStr1 As String)
        MsgBox(sStr1, CStl(vbExclamation), C_ZENTEVEL)
    End Sub

    ''' <summary>
    ''' Colour ids 2001 to 2013 select SH.Color2 to SH.Color14. Any other id, including 0, selects
    ''' SH.Color1. SH must already exist.
    ''' </summary>
    Friend Function GetSchedColor(ByVal IdColor As Integer) As Brush
        Select Case IdColor
            Case 2001 : Return SH.Color2.Brush
            Case 2002 : Return SH.Color3.Brush
            Case 2003 : Return SH.Color4.Brush
            Case 2004 : Return SH.Color5.Brush
            Case 2005 : Return SH.Color6.Brush
            Case 2006 : Return SH.Color7.Brush
            Case 2007 : Return SH.Color8.Brush
            Case 2008 : Return SH.Color9.Brush
            Case 2009 : Return SH.Color10.Brush
            Case 2010 : Return SH.Color11.Brush
            Case 2011 : Return SH.Color12.Brush
            Case 2012 : Return SH.Color13.Brush
            Case 2013 : Return SH.Color14.Brush
            Case Else : Return SH.Color1.Brush
        End Select
    End Function

    ''' <summary>
    ''' Scales a width laid out at 96 DPI by ScrDpi and rounds it with CInt.
    ''' </summary>
    Friend Function GetScrWidth(ByVal nWidth As Integer) As Integer
        Dim n As Integer
        n = CInt(nWidth * ScrDpi)
        Return n
    End Function

    ''' <summary>
    ''' Off Windows NT it reads DpiX from a Graphics made for the whole screen. On Windows NT it
    ''' takes a device context for the desktop window, reads one device capability from it, and
    ''' releases the context before returning.
    ''' </summary>
    Friend Function GetDpi() As Integer
        Dim HDcaps As Integer
        Dim hDesk As IntPtr, hDC As IntPtr
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return CInt(Graphics.FromHwnd(IntPtr.Zero).DpiX)

        hDesk = W32.GetDesktopWindow

        hDC = W32.GetDC(hDesk)

        HDcaps = W32.GetDeviceCaps(hDC, 88)

        W32.ReleaseDC(hDesk, hDC)
        Return HDcaps
    End Function

    ''' <summary>
    ''' Show frWaitNativeWindow on the oFrMain 
    '''   if it is not exists.
    ''' </summary>
    Friend Sub WaitShow(ByVal sStr1 As String)
        If Not oFrMain Is Nothing AndAlso oFrMain.Visible Then
            oFrMain.Cursor = Cursors.WaitCursor
            ' Pending messages are processed so that the wait cursor appears before the wait
            ' window.
            Application.DoEvents()
            ' A second call while the window is open keeps the first window and its text.
            If FrWait Is Nothing Then
                FrWait = New FrWaitNativeWindow(oFrMain, sStr1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Show frWaitNativeWindow on the oFrMain 
    '''   if it is not exists.
    ''' </summary>
    Friend Sub WaitShow()
        If Not oFrMain Is Nothing AndAlso oFrMain.Visible Then
            oFrMain.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            If FrWait Is Nothing Then
                FrWait = New FrWaitNativeWindow(oFrMain, "Please wait ...")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Close frWaitNativeWindow if it is opend.
    ''' </summary>
    Friend Sub WaitDelete()
        ' Can be called when nothing is open, because it resets the cursor and destroys the window
        ' only when they exist.
        If Not oFrMain Is Nothing Then
            oFrMain.Cursor = Cursors.Default
        End If

        If Not FrWait Is Nothing Then
            FrWait.DestroyHandle()
            FrWait = Nothing
        End If

    End Sub
End Module
