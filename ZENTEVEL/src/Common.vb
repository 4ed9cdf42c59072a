Option Strict Off
Option Explicit On
Imports System
Imports Microsoft.VisualBasic
''' <summary>
''' Holds the single row of the SYSINFO table as public fields. LoadData fills them when an instance
''' is built, and the Save methods write subsets of them back. Company, address, contact, phone,
''' statement footer and aging flags are only read here, since no Save method writes those columns.
''' </summary>
Public Class SysInfo
    Public Rate1 As String
    Public Rate2 As String
    Public Rate3 As String
    Public Rate4 As String
    Public Rate5 As String
    Public Company As String
    Public Contact As String
    Public Zip As String
    Public ZipExt As String
    Public City As String
    Public Address1 As String
    Public Address2 As String
    Public State As String
    Public STMNTFTR As String
    Public STMNTFTR30 As String
    Public STMNTFTR60 As String
    Public STMNTFTR90 As String
    Public IS30DAYS As Boolean
    Public IS60DAYS As Boolean
    Public IS90DAYS As Boolean
    Public YTD As Date
    Public ArchivesPath As String
    Public ArchivesComment As String
    Public IsFuture As Boolean
    Public IsBackDays As Boolean
    Public DefPrinterName As String
    Public DefPrinterPage As Integer
    Public Hide1500SecClaim As Boolean
    Public CompHead As Boolean
    Public DetMess As Boolean
    Public Phone As String
    Public DataVersion As String
    Public CredentialName As String
    Public SiteId As String
    Public CredentialKey As String
    Public IsDisCheckPatient As Boolean
    Public IsPAN2 As Boolean
    Public IsSites As Boolean
    Public Receiver As String
    Public ReceiverId As String
    Public Submitter As String
    Public AreaCode As String
    Public MedicareType As Integer
    Public IsNPI2 As Boolean
    Public IsDiffClaims As Boolean
    Public PartFile As String
    Public PartProg As String
    Public PartArg As String
    Public IsPart As Boolean
    Public IsAutoClearAuditTrail As Boolean
    ''' <summary>
    ''' This initializer survives LoadData unless AUDITTRAIL.DBF exists, because LoadData is the
    ''' only code that overwrites it, and only inside that file check.
    ''' </summary>
    Public AuditTrailDays As Integer = 30
    Public MPMediAccountId As String
    Public MPMediPassword As String

    ''' <summary>
    ''' Backing value for BackDays. LoadData assigns it directly, so it repeats the zero test itself
    ''' to keep IsBackDays in step.
    ''' </summary>
    Private _backDays As Integer
    ''' <summary>
    ''' Setting 0 turns IsBackDays off, and any other value turns it on, negative values included.
    ''' For example, BackDays = 15 gives IsBackDays = True, and BackDays = 0 gives False.
    ''' </summary>
    Public Property BackDays() As Integer
        Get
            Return _backDays
        End Get
        Set(ByVal Value As Integer)
            _backDays = Value
            If Value = 0 Then
                IsBackDays = False
            Else
                IsBackDays = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Every new instance reads the database at once, so constructing one costs a query whenever
    ''' SYSINFO.DBF exists.
    ''' </summary>
    Public Sub New()
        LoadData()
    End Sub

    ''' <summary>
    ''' Writes the editable settings in several separate UPDATE statements with no WHERE clause, so
    ''' every row of SYSINFO gets the same values. It ends by also saving the EDI account fields.
    ''' </summary>
    Public Sub SaveData()
        Dim sql As New SQL("update SYSINFO set " & _
                                "RATE1=?,RATE2=?,RATE3=?,RATE4=?,RATE5=?," & _
                                "ISFUTURE=" & bts(IsFuture) & "," & _
                                "BACKDAYS=" & BackDays.ToString())
        ' Values are added in the same order as the ? markers in the statement text. A new marker
        ' must get its AddString at the matching position. Rate1 through Rate5 must not be Nothing
        ' here, because Trim is called on them.
        sql.AddString("@RATE1", Rate1.Trim())
        sql.AddString("@RATE2", Rate2.Trim())
        sql.AddString("@RATE3", Rate3.Trim())
        sql.AddString("@RATE4", Rate4.Trim())
        sql.AddString("@RATE5", Rate5.Trim())
        sql.Execute()
        ' The printer columns are written only when no printer is set on ApplicationDm. This
        ' mirrors LoadData, which reads DEFPRN only in that case and otherwise copies the
        ' ApplicationDm printer, so that printer is never stored in the table.
        If ApplicationDm.cPrinterName = "" Then
            sql = New SQL("update SYSINFO set " & _
                                    "DEFPRN=?," & _
                                    "DEFPRNPAGE=" & DefPrinterPage.ToString())
            sql.AddString("@DEFPRN", DefPrinterName.Trim())
            sql.Execute()
        End If
        ' These flags and the YTD date are rendered into the statement text through bts and DtoC
        ' instead of bound as parameters.
        DM.Execute("update SYSINFO set " & _
                                "YTD=" & DtoC(YTD) & "," & _
                                "HIDE1500SC=" & bts(Hide1500SecClaim) & "," & _
                                "COMPHEAD=" & bts(CompHead) & "," & _
                                "DETMESS=" & bts(DetMess) & "," & _
                                "ISPAN2=" & bts(IsPAN2) & "," & _
                                "ISSITES=" & bts(IsSites))

        ' Receiver, ReceiverId and Submitter are bound untrimmed. AreaCode is trimmed, even though
        ' LoadData pads it back out to three characters.
        sql = New SQL("update SYSINFO set " & _
                                "RECEIVER=?,RECEIVERID=?,SUBMITTER=?," & _
                                "TYPE=" & MedicareType.ToString() & "," & _
                                "AREACODE=?")
        sql.AddString("@RECEIVER", Receiver)
        sql.AddString("@RECEIVERID", ReceiverId)
        sql.AddString("@SUBMITTER", Submitter)
        sql.AddString("@AREACODE", AreaCode.Trim())
        sql.Execute()
        ' Three flags are built into the text, and the PARTFILE, PARTPROG and PARTARG markers are
        ' bound in the order they appear.
        sql = New SQL("update SYSINFO set " & _
                                "ISNPI2=" & bts(IsNPI2) & "," & _
                                "ISDIFFCLM=" & bts(IsDiffClaims) & "," & _
                                "ISDISCHECK=" & bts(IsDisCheckPatient) & "," & _
                                "PARTFILE=?,PARTPROG=?," & _
                                "ISPART=" & bts(IsPart) & "," & _
                                "PARTARG=?")
        sql.AddString("@PARTFILE", PartFile)
        sql.AddString("@PARTPROG", PartProg)
        sql.AddString("@PARTARG", PartArg)
        sql.Execute()
        ' SaveData always ends here, so the EDI account and password are rewritten on every
        ' general save.
        SaveMPMediData()
    End Sub
    ''' <summary>
    ''' Saves the archive path and comment on their own, separate from SaveData.
    ''' </summary>
    Public Sub SaveArchivesData()
        Dim sql As New SQL("update SYSINFO set ARCPATH=?, ARCCOM=?")
        sql.AddString("@ARCPATH", ArchivesPath.Trim())
        sql.AddString("@ARCCOM", ArchivesComment.Trim())
        sql.Execute()
    End Sub
    ''' <summary>
    ''' Stores the credential name, site id and key, each trimmed, in one statement.
    ''' </summary>
    Public Sub SaveCredentials()
        Dim sql As New SQL("update SYSINFO set CREDNAME=?, SITEID=?, CREDKEY=?")
        sql.AddString("@CREDNAME", CredentialName.Trim())
        sql.AddString("@SITEID", SiteId.Trim())
        sql.AddString("@CREDKEY", CredentialKey.Trim())
        sql.Execute()
    End Sub
    ''' <summary>
    ''' The account id is trimmed, but the password is stored exactly as given.
    ''' </summary>
    Public Sub SaveMPMediData()
        Dim sql As New SQL("update SYSINFO set EDIACCTID = ? , EDIPWD = ?")
        sql.AddString("@EDIACCTID", MPMediAccountId.Trim())
        sql.AddString("@EDIPWD", MPMediPassword)
        sql.Execute()
    End Sub

    ''' <summary>
    ''' Resets every field to a default first, then overwrites the fields from the first row of
    ''' SYSINFO when the file exists and has rows. A missing file or an empty table therefore leaves
    ''' a fully defaulted object instead of an error.
    ''' </summary>
    Public Sub LoadData()
        Dim dv As DataView = Nothing
        Dim lIsNofound As Boolean
        ' The file check is made first so that no query runs against a table that is not there.
        If Not System.IO.File.Exists(DbfDataPath & "SYSINFO.DBF") Then
            lIsNofound = True
        End If

        If Not lIsNofound Then
            dv = DM.GetData("select * from SYSINFO")
            ' An empty table is treated the same as a missing file. Only the defaults below then
            ' apply.
            If dv.Table.Rows.Count = 0 Then
                lIsNofound = True
            End If
        End If

        ' The defaults are assigned before the row is read. If a column read fails partway, the
        ' fields already read keep their row values and the rest keep these defaults.
        Rate1 = ""
        Rate2 = ""
        Rate3 = ""
        Rate4 = ""
        Rate5 = ""
        Company = ""
        Zip = ""
        ZipExt = ""
        City = ""
        Address1 = ""
        Address2 = ""
        State = ""
        STMNTFTR = ""
        STMNTFTR30 = ""
        STMNTFTR60 = ""
        STMNTFTR90 = ""
        IS30DAYS = False
        IS60DAYS = False
        IS90DAYS = False
        ArchivesComment = ""
        ArchivesPath = ""
        IsFuture = False
        ' With no stored row, back days starts at 32 and is marked active, which matches the rule
        ' that any nonzero value enables it.
        _backDays = 32
        IsBackDays = True
        DefPrinterName = ""
        DefPrinterPage = 0
        Hide1500SecClaim = False
        CompHead = False
        DetMess = False
        Contact = String.Empty
        Phone = String.Empty
        IsPAN2 = False
        IsSites = False
        Receiver = String.Empty
        ReceiverId = String.Empty
        Submitter = String.Empty
        ' Three spaces, the same width that AreaCode gets after Padr when it is read from the row.
        AreaCode = "   "
        IsDiffClaims = False
        IsDisCheckPatient = False
        PartFile = ""
        PartProg = ""
        PartArg = ""
        IsPart = False
        IsAutoClearAuditTrail = False
        YTD = #12/30/1899#
        IsNPI2 = True
        ' DataVersion starts as pcVersion. It is replaced only when a row is present and the read
        ' reaches DATAVER.
        DataVersion = pcVersion
        CredentialName = ""
        CredentialKey = ""
        SiteId = ""
        MPMediAccountId = ""
        MPMediPassword = ""

        ' Columns are read in order from dv(0). An exception on any column skips all the reads
        ' after it.
        If Not lIsNofound Then
            Try
                With dv(0)
                    Rate1 = CType(.Item("RATE1"), String).Trim()
                    Rate2 = CType(.Item("RATE2"), String).Trim()
                    Rate3 = CType(.Item("RATE3"), String).Trim()
                    Rate4 = CType(.Item("RATE4"), String).Trim()
                    Rate5 = CType(.Item("RATE5"), String).Trim()
                    Company = CType(.Item("NAME"), String).Trim()
                    Zip = CType(.Item("ZIP"), String).Trim()
                    ZipExt = CType(.Item("ZIPEXT"), String).Trim()
                    City = CType(.Item("CITY"), String).Trim()
                    Address1 = CType(.Item("ADDRESS1"), String).Trim()
                    Address2 = CType(.Item("ADDRESS2"), String).Trim()
                    ' The row stores a numeric state id, and the code kept in State is looked up
                    ' through DM.States.
                    State = DM.States.GetCodeById(CType(.Item("IDSTATE"), Integer))
                    STMNTFTR = CType(.Item("STMNTFTR"), String).Trim()
                    STMNTFTR30 = CType(.Item("STMNTFTR30"), String).Trim()
                    STMNTFTR60 = CType(.Item("STMNTFTR60"), String).Trim()
                    STMNTFTR90 = CType(.Item("STMNTFTR90"), String).Trim()
                    IS30DAYS = CType(.Item("IS30DAYS"), Boolean)
                    IS60DAYS = CType(.Item("IS60DAYS"), Boolean)
                    IS90DAYS = CType(.Item("IS90DAYS"), Boolean)
                    ArchivesComment = CType(.Item("ARCCOM"), String).Trim()
                    ArchivesPath = CType(.Item("ARCPATH"), String).Trim()
                    Hide1500SecClaim = CType(.Item("HIDE1500SC"), Boolean)
                    CompHead = CType(.Item("COMPHEAD"), Boolean)
                    DetMess = CType(.Item("DETMESS"), Boolean)
                    Phone = CType(.Item("PHONE"), String).Trim()
                    Contact = CType(.Item("CONTACT"), String).Trim()
                    IsPAN2 = CType(.Item("ISPAN2"), Boolean)
                    IsSites = CType(.Item("ISSITES"), Boolean)
                    YTD = CType(.Item("YTD"), Date)

                    MedicareType = CType(.Item("TYPE"), Integer)
                    IsFuture = CType(.Item("ISFUTURE"), Boolean)
                    ' The backing field is set directly here, bypassing the property, so
                    ' IsBackDays is set by the same zero test inline.
                    _backDays = CType(.Item("BACKDAYS"), Integer)
                    If _backDays = 0 Then
                        IsBackDays = False
                    Else
                        IsBackDays = True
                    End If
                    ' A printer name on ApplicationDm takes priority over the stored default.
                    ' CType converts its page value to Integer.
                    If ApplicationDm.cPrinterName = "" Then
                        DefPrinterName = CType(.Item("DEFPRN"), String).Trim()
                        DefPrinterPage = CType(.Item("DEFPRNPAGE"), Integer)
                    Else
                        DefPrinterName = ApplicationDm.cPrinterName
                        DefPrinterPage = CType(ApplicationDm.cPrinterpage, Integer)
                    End If
                    Receiver = CType(.Item("RECEIVER"), String).Trim()
                    ReceiverId = CType(.Item("RECEIVERID"), String).Trim()
                    Submitter = CType(.Item("SUBMITTER"), String).Trim()
                    ' The trimmed area code is passed through Padr with a width of 3.
                    AreaCode = Padr(CType(.Item("AREACODE"), String).Trim(), 3)
                    IsNPI2 = CType(.Item("ISNPI2"), Boolean)
                    IsDiffClaims = CType(.Item("ISDIFFCLM"), Boolean)
                    IsDisCheckPatient = CType(.Item("ISDISCHECK"), Boolean)
                    DataVersion = CType(.Item("DATAVER"), String).Trim()
                    CredentialName = CType(.Item("CREDNAME"), String).Trim()
                    CredentialKey = CType(.Item("CREDKEY"), String).Trim()
                    SiteId = CType(.Item("SITEID"), String).Trim()
                    MPMediAccountId = CType(.Item("EDIACCTID"), String).Trim()
                    MPMediPassword = CType(.Item("EDIPWD"), String).Trim()
                    PartFile = CType(.Item("PARTFILE"), String).Trim()
                    PartProg = CType(.Item("PARTPROG"), String).Trim()
                    PartArg = CType(.Item("PARTARG"), String).Trim()
                    IsPart = CType(.Item("ISPART"), Boolean)

                    ' The AUDTRLDAYS column is read only when AUDITTRAIL.DBF exists. A value above
                    ' zero turns on auto clearing. For example, 45 gives True, while 0 or a
                    ' negative value gives False.
                    If IsFileExist(DbfDataPath & "AUDITTRAIL.DBF") Then
                        AuditTrailDays = CType(.Item("AUDTRLDAYS"), Integer)
                        If AuditTrailDays > 0 Then
                            IsAutoClearAuditTrail = True
                        Else
                            IsAutoClearAuditTrail = False
                        End If
                    End If
                End With
            Catch ex As Exception
                ' Any failure while reading the row, such as a missing column or a DBNull that
                ' CType cannot convert, shows this message. The fields are left partly loaded.
                MsgBox("Please wait while ZENTEVEL Office Reindexes and Verifies the Database on your Computer!", MsgBoxStyle.Critical, C_MED)
            End Try
        End If
    End Sub
End Class

''' <summary>
''' Measures elapsed time in DateTime ticks for two independent sets of marks. CurSet chooses which
''' set Tick, Clear and GetCurTick act on. Tick and Clear do nothing unless Enabled is true, while
''' GetCurTick always runs.
''' </summary>
Public Class TimeLog
    Implements IDisposable

    ''' <summary>
    ''' When False, Tick, Clear and ClearAll return without recording or resetting anything.
    ''' </summary>
    Public Enabled As Boolean = False
    ''' <summary>
    ''' The Init values mark when a set started. The Prev values mark the last recorded point, and
    ''' GetCurTick measures the gap since that point.
    ''' </summary>
    Private InitTick1 As Long
    Private InitTick2 As Long
    Private PrevTick1 As Long
    Private PrevTick2 As Long
    Private TickTime1 As ArrayList
    Private TickTime2 As ArrayList
    Private TickLabel1 As ArrayList
    Private TickLabel2 As ArrayList
    'All Time
    Private AllTime1 As Long
    Private AllTime2 As Long
    ''' <summary>
    ''' Selects set 1 when equal to 1 and set 2 for any other value.
    ''' </summary>
    Private CurSet As Integer = 1
    ''' <summary>
    ''' Both sets start timing when the object is created, so the first GetCurTick measures from
    ''' construction.
    ''' </summary>
    Sub New()
        TickTime1 = New ArrayList
        TickTime2 = New ArrayList
        TickLabel1 = New ArrayList
        TickLabel2 = New ArrayList
        'Set the start time...
        InitTick1 = DateTime.Now.Ticks
        InitTick2 = DateTime.Now.Ticks
        PrevTick1 = InitTick1
        PrevTick2 = InitTick2
        'All Time
        AllTime1 = 0
        AllTime2 = 0
    End Sub

    ''' <summary>
    ''' An empty label is handed to the parameterless Tick, which builds a numbered label. A
    ''' non-empty label is stored as given. A Nothing argument would fail on Length.
    ''' </summary>
    Public Sub Tick(ByVal lStr As String)
        If Enabled Then
            If lStr.Length = 0 Then
                Tick()
            Else
                If CurSet = 1 Then
                    TickTime1.Add(DateTime.Now.Ticks)
                    TickLabel1.Add(lStr)
                    ' AllTime becomes the total ticks since the set started, and Prev moves to
                    ' this mark, so the next interval is measured from here.
                    AllTime1 = CType(TickTime1.Item(TickTime1.Count - 1), Long) - InitTick1
                    PrevTick1 = CType(TickTime1.Item(TickTime1.Count - 1), Long)
                Else
                    TickTime2.Add(DateTime.Now.Ticks)
                    TickLabel2.Add(lStr)
                    AllTime2 = CType(TickTime2.Item(TickTime2.Count - 1), Long) - InitTick2
                    PrevTick2 = CType(TickTime2.Item(TickTime2.Count - 1), Long)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records a mark with a generated label numbered by the count of existing labels plus one. For
    ''' example, with two labels already stored, the new one is "Label:3".
    ''' </summary>
    Public Sub Tick()
        If Enabled Then
            If CurSet = 1 Then
                TickTime1.Add(DateTime.Now.Ticks)
                TickLabel1.Add("Label:" & (TickLabel1.Count + 1).ToString().Trim())
                AllTime1 = CType(TickTime1.Item(TickTime1.Count - 1), Long) - InitTick1
                PrevTick1 = CType(TickTime1.Item(TickTime1.Count - 1), Long)
            Else
                TickTime2.Add(DateTime.Now.Ticks)
                TickLabel2.Add("Label:" & (TickLabel2.Count + 1).ToString().Trim())
                AllTime2 = CType(TickTime2.Item(TickTime2.Count - 1), Long) - InitTick2
                PrevTick2 = CType(TickTime2.Item(TickTime2.Count - 1), Long)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restarts only the current set: its lists are replaced and its start and previous marks are
    ''' set to now.
    ''' </summary>
    Public Sub Clear()
        If Enabled Then
            If CurSet = 1 Then
                TickTime1 = New ArrayList
                TickLabel1 = New ArrayList
                InitTick1 = DateTime.Now.Ticks
                PrevTick1 = InitTick1
                AllTime1 = 0L
            Else
                TickTime2 = New ArrayList
                TickLabel2 = New ArrayList
                InitTick2 = DateTime.Now.Ticks
                PrevTick2 = InitTick2
                AllTime2 = 0L
            End If
        End If
    End Sub
    ''' <summary>
    ''' Restarts both sets regardless of CurSet. Each set gets its own read of the current time.
    ''' </summary>
    Public Sub ClearAll()
        If Enabled Then
            'For set 1
            TickTime1 = New ArrayList
            TickLabel1 = New ArrayList
            InitTick1 = DateTime.Now.Ticks
            PrevTick1 = InitTick1
            'For set 2
            TickTime2 = New ArrayList
            TickLabel2 = New ArrayList
            InitTick2 = DateTime.Now.Ticks
            PrevTick2 = InitTick2
            'Both
            AllTime1 = 0L
            AllTime2 = 0L
        End If
    End Sub
    ''' <summary>
    ''' Returns the seconds since the set's start and since its previous mark, then moves the
    ''' previous mark to now. Two quick calls therefore show a near-zero second figure.
    ''' </summary>
    Public Function GetCurTick() As String
        Dim CurTick As Long = DateTime.Now.Ticks
        Dim ShotTime As Decimal
        Dim LongTime As Decimal
        If CurSet = 1 Then
            ' A tick is 100 nanoseconds, so dividing by 10,000,000 gives seconds. For example,
            ' 25,000,000 ticks gives 2.5.
            LongTime = CDec((CurTick - InitTick1) / 10000000.0)
            ShotTime = CDec((CurTick - PrevTick1) / 10000000.0)
            AllTime1 = CurTick - InitTick1
            PrevTick1 = CurTick
        Else
            LongTime = CDec((CurTick - InitTick2) / 10000000.0)
            ShotTime = CDec((CurTick - PrevTick2) / 10000000.0)
            AllTime2 = CurTick - InitTick2
            PrevTick2 = CurTick
        End If
        ' The zeros force at least three integer digits and three decimals, so 2.5 becomes
        ' "002.500". The second section of the format wraps negative values in parentheses.
        Return LongTime.ToString("###,###000.000;(###,###000.000)") & "  " & ShotTime.ToString("###,###000.000;(###,###000.000)")
    End Function

    ''' <summary>
    ''' Runs only when IsDev is set. After Clear the start mark is now, so the printed times are
    ''' near zero, provided Enabled allowed the Clear to take effect.
    ''' </summary>
    Public Sub ClearShow(ByVal Str1 As String)
        If IsDev Then
            Clear()
            tr(GetCurTick() & "  " & Str1)
        End If
    End Sub

    ''' <summary>
    ''' Prints both elapsed times followed by the text through tr, only when IsDev is set. The
    ''' previous mark moves as a side effect.
    ''' </summary>
    Public Sub ShowCurTime(ByVal Str1 As String)
        If IsDev Then
            tr(GetCurTick() & "  " & Str1)
        End If
    End Sub
    ''' <summary>
    ''' After disposal the lists are Nothing, so later calls to Tick, Clear or ClearAll that pass
    ''' the Enabled test would fail.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Only the managed lists are released. Nothing is done on the finalizer path, where disposing
    ''' is False.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            TickTime1.Clear()
            TickTime1 = Nothing
            TickTime2.Clear()
            TickTime2 = Nothing
            TickLabel1.Clear()
            TickLabel1 = Nothing
            TickLabel2.Clear()
            TickLabel2 = Nothing
            InitTick1 = 0
            InitTick2 = 0
        End If
    End Sub
End Class

''' <summary>
''' Stores one remembered id for each TYPE in the USERDATA table, always under IDUSERS 0.
''' </summary>
Public Class UserData
    ''' <summary>
    ''' Pairs a setting kind with the id stored for it. An ID of 0 means nothing was found.
    ''' </summary>
    Public Structure Data
        Public ID As Integer
        Public TYPE As TYPE
        ''' <summary>
        ''' Reads the id from the VALUEID column of the given row.
        ''' </summary>
        Sub New(ByVal nType As TYPE, ByRef rw As DataRow)
            TYPE = nType
            ID = CInt(rw.Item("VALUEID"))
        End Sub
        Sub New(ByVal nType As TYPE)
            TYPE = nType
            ID = 0
        End Sub
    End Structure
    ''' <summary>
    ''' The numeric value of each member is what gets stored in the TYPE column. Reordering the
    ''' members would change which rows match.
    ''' </summary>
    Enum TYPE
        NONE
        LASTSELECTED_FACILITY
        LASTSELECTED_INSURANCE
        LASTSELECTED_PROVIDER
        LASTSELECTED_PATGROUP
        LASTSELECTED_DIAGGROUP
        LASTSELECTED_PROCGROUP
        LASTSELECTED_ADMTYPE
        LASTSELECTED_BILLTYPE
        LASTSELECTED_PROCPUSH
    End Enum
    ''' <summary>
    ''' Queries the rows for this kind and builds a Data from the first one. It falls back to an id
    ''' of 0 when no row comes back.
    ''' </summary>
    Public Shared Function GetData(ByVal nType As TYPE) As Data
        Dim dv As DataView = DM.GetData("select * from USERDATA where IDUSERS=0 and TYPE=" & CInt(nType).ToString)
        ' Both a missing view and an empty result give the same zero-id Data.
        If dv Is Nothing Then
            Return New Data(nType)
        Else
            If dv.Table.Rows.Count = 0 Then
                Return New Data(nType)
            Else
                Return New Data(nType, dv.Table.Rows(0))
            End If
        End If
    End Function
    ''' <summary>
    ''' Replaces rather than updates: the old rows for this kind are deleted first, so at most one
    ''' row per kind remains after the insert.
    ''' </summary>
    Public Shared Sub SetData(ByRef data As Data)
        DM.Execute("delete from USERDATA where IDUSERS=0 and TYPE=" & CInt(data.TYPE).ToString)
        ' The ID column is always written as 1, so rows for different kinds share that value.
        DM.Execute("insert into USERDATA (ID,IDUSERS,TYPE,VALUEID) values (1,0," & CInt(data.TYPE).ToString & "," & data.ID.ToString & ")")
    End Sub
    ''' <summary>
    ''' Same result as the fallback in GetData, without touching the database.
    ''' </summary>
    Public Shared Function GetEmptyData(ByVal nType As TYPE) As Data
        Return New Data(nType)
    End Function
End Class
