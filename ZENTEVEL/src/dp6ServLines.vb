' Carries the data of six numbered service lines together with the patient, plan, service-type,
' fee and admission values that go with them. Each line has its dates, diagnosis ids, modifiers,
' procedure id, UB revenue and UB code ids and texts, dollars and units. The class has no logic of
' its own: callers fill and read the public fields directly. The constructor resets most fields to
' 0, empty text, False or EMPTYDATE, and Dispose clears only the text and service-date fields.
Option Strict Off
Option Explicit On

Public Class dp6ServLines
    Implements System.IDisposable

    ''' <summary>
    ''' Patient identity plus the COB, EMG and FamilyPlan texts, all of which start as empty
    ''' strings.
    ''' </summary>
    Public IdPatient As Integer
    Public PatientFullName As String
    Public COB As String
    Public EMG As String
    Public FamilyPlan As String

    ''' <summary>
    ''' Service type and place ids, the fee rate, and patient-responsibility values. PatRespDol and
    ''' PatRespPer are two separate Decimal amounts kept beside the PatRespInd flag, and nothing
    ''' here keeps them consistent with each other.
    ''' </summary>
    Public IdServTp As Integer
    Public IdServPl As Integer
    Public nFeeRate As Decimal
    Public PatRespInd As Boolean
    Public PatRespDol As Decimal
    Public PatRespPer As Decimal
    Public UnitsDays As Decimal

    ''' <summary>
    ''' Both admission dates start at EMPTYDATE, so callers test them against EMPTYDATE to spot an
    ''' unset value; a Date can never be Nothing.
    ''' </summary>
    Public AdmissionFrom As Date
    Public AdmissionTo As Date
    Public IdPriorAut As Integer

    ''' <summary>
    ''' One from/to pair per line number, 1 to 6. Every numbered group in this class uses the same 1
    ''' to 6 numbering except Site1..Site4.
    ''' </summary>
    Public ServFrom1 As Date
    Public ServTo1 As Date
    Public ServFrom2 As Date
    Public ServTo2 As Date
    Public ServFrom3 As Date
    Public ServTo3 As Date
    Public ServFrom4 As Date
    Public ServTo4 As Date
    Public ServFrom5 As Date
    Public ServTo5 As Date
    Public ServFrom6 As Date
    Public ServTo6 As Date


    ''' <summary>
    ''' Six diagnosis ids, 0 when unset.
    ''' </summary>
    Public IdDiagnos1 As Integer
    Public IdDiagnos2 As Integer
    Public IdDiagnos3 As Integer
    Public IdDiagnos4 As Integer
    Public IdDiagnos5 As Integer
    Public IdDiagnos6 As Integer

    ''' <summary>
    ''' Thirty-six integers, each named by two digits from 1 to 6, form a six-by-six grid kept as
    ''' separate fields. Any code that walks the grid has to name each field, because there is no
    ''' array to loop over.
    ''' </summary>
    Public Diagnose11 As Integer
    Public Diagnose12 As Integer
    Public Diagnose13 As Integer
    Public Diagnose14 As Integer
    Public Diagnose15 As Integer
    Public Diagnose16 As Integer
    Public Diagnose21 As Integer
    Public Diagnose22 As Integer
    Public Diagnose23 As Integer
    Public Diagnose24 As Integer
    Public Diagnose25 As Integer
    Public Diagnose26 As Integer
    Public Diagnose31 As Integer
    Public Diagnose32 As Integer
    Public Diagnose33 As Integer
    Public Diagnose34 As Integer
    Public Diagnose35 As Integer
    Public Diagnose36 As Integer
    Public Diagnose41 As Integer
    Public Diagnose42 As Integer
    Public Diagnose43 As Integer
    Public Diagnose44 As Integer
    Public Diagnose45 As Integer
    Public Diagnose46 As Integer
    Public Diagnose51 As Integer
    Public Diagnose52 As Integer
    Public Diagnose53 As Integer
    Public Diagnose54 As Integer
    Public Diagnose55 As Integer
    Public Diagnose56 As Integer
    Public Diagnose61 As Integer
    Public Diagnose62 As Integer
    Public Diagnose63 As Integer
    Public Diagnose64 As Integer
    Public Diagnose65 As Integer
    Public Diagnose66 As Integer

    ''' <summary>
    ''' IsCh11..IsCh66 reuse the Diagnose digit pairs one for one. IsCheckDiagNo is a separate flag
    ''' that sits outside the grid.
    ''' </summary>
    Public IsCheckDiagNo As Boolean
    Public IsCh11 As Boolean
    Public IsCh12 As Boolean
    Public IsCh13 As Boolean
    Public IsCh14 As Boolean
    Public IsCh15 As Boolean
    Public IsCh16 As Boolean
    Public IsCh21 As Boolean
    Public IsCh22 As Boolean
    Public IsCh23 As Boolean
    Public IsCh24 As Boolean
    Public IsCh25 As Boolean
    Public IsCh26 As Boolean
    Public IsCh31 As Boolean
    Public IsCh32 As Boolean
    Public IsCh33 As Boolean
    Public IsCh34 As Boolean
    Public IsCh35 As Boolean
    Public IsCh36 As Boolean
    Public IsCh41 As Boolean
    Public IsCh42 As Boolean
    Public IsCh43 As Boolean
    Public IsCh44 As Boolean
    Public IsCh45 As Boolean
    Public IsCh46 As Boolean
    Public IsCh51 As Boolean
    Public IsCh52 As Boolean
    Public IsCh53 As Boolean
    Public IsCh54 As Boolean
    Public IsCh55 As Boolean
    Public IsCh56 As Boolean
    Public IsCh61 As Boolean
    Public IsCh62 As Boolean
    Public IsCh63 As Boolean
    Public IsCh64 As Boolean
    Public IsCh65 As Boolean
    Public IsCh66 As Boolean

    ''' <summary>
    ''' Only four Site fields exist, unlike the six-entry groups, so they do not map one to one onto
    ''' line numbers.
    ''' </summary>
    Public Site1 As String
    Public Site2 As String
    Public Site3 As String
    Public Site4 As String

    ''' <summary>
    ''' Dollars1..Dollars6 are not set in the constructor, so they start at the Decimal default of
    ''' 0.
    ''' </summary>
    Public Dollars1 As Decimal
    Public Dollars2 As Decimal
    Public Dollars3 As Decimal
    Public Dollars4 As Decimal
    Public Dollars5 As Decimal
    Public Dollars6 As Decimal

    ''' <summary>
    ''' Four modifiers, A to D, for each line number, 24 in all, each 0 when unset.
    ''' </summary>
    Public Mod1A As Integer
    Public Mod1B As Integer
    Public Mod1C As Integer
    Public Mod1D As Integer
    Public Mod2A As Integer
    Public Mod2B As Integer
    Public Mod2C As Integer
    Public Mod2D As Integer
    Public Mod3A As Integer
    Public Mod3B As Integer
    Public Mod3C As Integer
    Public Mod3D As Integer
    Public Mod4A As Integer
    Public Mod4B As Integer
    Public Mod4C As Integer
    Public Mod4D As Integer
    Public Mod5A As Integer
    Public Mod5B As Integer
    Public Mod5C As Integer
    Public Mod5D As Integer
    Public Mod6A As Integer
    Public Mod6B As Integer
    Public Mod6C As Integer
    Public Mod6D As Integer

    ''' <summary>
    ''' One procedure id per line, 0 when the line has no procedure.
    ''' </summary>
    Public ProcId1 As Integer
    Public ProcId2 As Integer
    Public ProcId3 As Integer
    Public ProcId4 As Integer
    Public ProcId5 As Integer
    Public ProcId6 As Integer

    ''' <summary>
    ''' Each line has both an id and a code text for UB revenue and for UB code. The constructor
    ''' resets the ids to 0 and the texts to empty separately, and nothing in this class keeps an id
    ''' and its text in step.
    ''' </summary>
    Public IdUBRev1 As Integer
    Public IdUBRev2 As Integer
    Public IdUBRev3 As Integer
    Public IdUBRev4 As Integer
    Public IdUBRev5 As Integer
    Public IdUBRev6 As Integer

    Public CodeUBRev1 As String
    Public CodeUBRev2 As String
    Public CodeUBRev3 As String
    Public CodeUBRev4 As String
    Public CodeUBRev5 As String
    Public CodeUBRev6 As String

    Public IdUBCode1 As Integer
    Public IdUBCode2 As Integer
    Public IdUBCode3 As Integer
    Public IdUBCode4 As Integer
    Public IdUBCode5 As Integer
    Public IdUBCode6 As Integer

    Public CodeUBCode1 As String
    Public CodeUBCode2 As String
    Public CodeUBCode3 As String
    Public CodeUBCode4 As String
    Public CodeUBCode5 As String
    Public CodeUBCode6 As String

    ''' <summary>
    ''' IsUB04 and Units1..Units6 are also left out of the constructor, so they start at False and 0
    ''' by language default.
    ''' </summary>
    Public IsUB04 As Boolean

    Public Units1 As Decimal
    Public Units2 As Decimal
    Public Units3 As Decimal
    Public Units4 As Decimal
    Public Units5 As Decimal
    Public Units6 As Decimal

    ''' <summary>
    ''' Gives explicit starting values to nearly every field. Dates use EMPTYDATE rather than the
    ''' Date default, so the unset marker is the same across all date fields.
    ''' </summary>
    Public Sub New()
        IdPatient = 0
        PatientFullName = ""
        COB = ""
        EMG = ""
        FamilyPlan = ""
        IdServTp = 0
        IdServPl = 0
        nFeeRate = 0
        PatRespInd = False
        PatRespDol = 0
        PatRespPer = 0
        UnitsDays = 0
        AdmissionFrom = EMPTYDATE
        AdmissionTo = EMPTYDATE
        IdPriorAut = 0
        ServFrom1 = EMPTYDATE
        ServTo1 = EMPTYDATE
        ServFrom2 = EMPTYDATE
        ServTo2 = EMPTYDATE
        ServFrom3 = EMPTYDATE
        ServTo3 = EMPTYDATE
        ServFrom4 = EMPTYDATE
        ServTo4 = EMPTYDATE
        ServFrom5 = EMPTYDATE
        ServTo5 = EMPTYDATE
        ServFrom6 = EMPTYDATE
        ServTo6 = EMPTYDATE
        IdDiagnos1 = 0
        IdDiagnos2 = 0
        IdDiagnos3 = 0
        IdDiagnos4 = 0
        IdDiagnos5 = 0
        IdDiagnos6 = 0
        Diagnose11 = 0
        Diagnose12 = 0
        Diagnose13 = 0
        Diagnose14 = 0
        Diagnose15 = 0
        Diagnose16 = 0
        Diagnose21 = 0
        Diagnose22 = 0
        Diagnose23 = 0
        Diagnose24 = 0
        Diagnose25 = 0
        Diagnose26 = 0
        Diagnose31 = 0
        Diagnose32 = 0
        Diagnose33 = 0
        Diagnose34 = 0
        Diagnose35 = 0
        Diagnose36 = 0
        Diagnose41 = 0
        Diagnose42 = 0
        Diagnose43 = 0
        Diagnose44 = 0
        Diagnose45 = 0
        Diagnose46 = 0
        Diagnose51 = 0
        Diagnose52 = 0
        Diagnose53 = 0
        Diagnose54 = 0
        Diagnose55 = 0
        Diagnose56 = 0
        Diagnose61 = 0
        Diagnose62 = 0
        Diagnose63 = 0
        Diagnose64 = 0
        Diagnose65 = 0
        Diagnose66 = 0
        IsCheckDiagNo = False
        IsCh11 = False
        IsCh12 = False
        IsCh13 = False
        IsCh14 = False
        IsCh15 = False
        IsCh16 = False
        IsCh21 = False
        IsCh22 = False
        IsCh23 = False
        IsCh24 = False
        IsCh25 = False
        IsCh26 = False
        IsCh31 = False
        IsCh32 = False
        IsCh33 = False
        IsCh34 = False
        IsCh35 = False
        IsCh36 = False
        IsCh41 = False
        IsCh42 = False
        IsCh43 = False
        IsCh44 = False
        IsCh45 = False
        IsCh46 = False
        IsCh51 = False
        IsCh52 = False
        IsCh53 = False
        IsCh54 = False
        IsCh55 = False
        IsCh56 = False
        IsCh61 = False
        IsCh62 = False
        IsCh63 = False
        IsCh64 = False
        IsCh65 = False
        IsCh66 = False
        Site1 = ""
        Site2 = ""
        Site3 = ""
        Site4 = ""
        Mod1A = 0
        Mod1B = 0
        Mod1C = 0
        Mod1D = 0
        Mod2A = 0
        Mod2B = 0
        Mod2C = 0
        Mod2D = 0
        Mod3A = 0
        Mod3B = 0
        Mod3C = 0
        Mod3D = 0
        Mod4A = 0
        Mod4B = 0
        Mod4C = 0
        Mod4D = 0
        Mod5A = 0
        Mod5B = 0
        Mod5C = 0
        Mod5D = 0
        Mod6A = 0
        Mod6B = 0
        Mod6C = 0
        Mod6D = 0
        ProcId1 = 0
        ProcId2 = 0
        ProcId3 = 0
        ProcId4 = 0
        ProcId5 = 0
        ProcId6 = 0
        IdUBRev1 = 0
        IdUBRev2 = 0
        IdUBRev3 = 0
        IdUBRev4 = 0
        IdUBRev5 = 0
        IdUBRev6 = 0
        CodeUBRev1 = ""
        CodeUBRev2 = ""
        CodeUBRev3 = ""
        CodeUBRev4 = ""
        CodeUBRev5 = ""
        CodeUBRev6 = ""
        IdUBCode1 = 0
        IdUBCode2 = 0
        IdUBCode3 = 0
        IdUBCode4 = 0
        IdUBCode5 = 0
        IdUBCode6 = 0
        CodeUBCode1 = ""
        CodeUBCode2 = ""
        CodeUBCode3 = ""
        CodeUBCode4 = ""
        CodeUBCode5 = ""
        CodeUBCode6 = ""
    End Sub

    ''' <summary>
    ''' Follows the standard dispose pattern: the public Dispose passes True, and SuppressFinalize
    ''' tells the runtime not to call a finalizer for this object.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Clears fields only when disposing is True, which is what the public Dispose passes.
    ''' IdPatient, PatientFullName and the numeric, flag and UB fields keep their values, so a
    ''' disposed instance can still be read.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' After Dispose these texts are Nothing rather than empty. In Visual Basic, comparing
            ' Nothing with "" using = still gives True, but calling a String method on them would
            ' fail.
            COB = Nothing
            EMG = Nothing
            FamilyPlan = Nothing
            ' Assigning Nothing to a Date field stores the Date type's default value, not
            ' EMPTYDATE, so these fields no longer hold the constructor's unset marker.
            ServFrom1 = Nothing
            ServTo1 = Nothing
            ServFrom2 = Nothing
            ServTo2 = Nothing
            ServFrom3 = Nothing
            ServTo3 = Nothing
            ServFrom4 = Nothing
            ServTo4 = Nothing
            ServFrom5 = Nothing
            ServTo5 = Nothing
            ServFrom6 = Nothing
            ServTo6 = Nothing
        End If
    End Sub

End Class
