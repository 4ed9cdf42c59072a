Imports System.Runtime.InteropServices

''' <summary>
''' The program's side of the IExtAPI contract. An outside program references ZENTEVEL.exe and
''' ExtAPIZENTEVEL.dll and creates this class (New ZENTEVELExtAPI, or CreateObject by its ProgId),
''' logs in with a user of the program, and then works on the data folder that the program's
''' ini file names, through the program's own classes (DataManager, Security, the DBF datasets).
''' Main.IsRunFromExtAPI tells the rest of the program that it runs this way.
''' Every member sets ErrorCode / ErrorMessage: 0 and "" when it succeeded, one of the codes of
''' blErrorCodes otherwise.
''' </summary>
<ComVisible(True), ProgId("ZENTEVEL.ExtAPI")> _
Public Class ZENTEVELExtAPI
    Implements IExtAPI

#Region " Declarations "
    ''' <summary>
    ''' The program's globals (Main) are set up once a process, by the first Login.
    ''' </summary>
    Private Shared IsStarted As Boolean = False
    ''' <summary>
    ''' Records whether the one start attempt succeeded. Login returns it through StartProgram on
    ''' every later call in the process, so a start that failed is never retried until the process
    ''' ends.
    ''' </summary>
    Private Shared IsStartedOk As Boolean = False
    ''' <summary>
    ''' The error code of a failed start. It is kept so each later Login reports the same reason
    ''' (NoData or NoLicense) without running StartProgram again.
    ''' </summary>
    Private Shared nStartError As Integer = blErrorCodes.Ok

    ''' <summary>
    ''' Used only to turn an error code into its message text in SetError.
    ''' </summary>
    Private m_ErrorCodes As New blErrorCodes
    Private m_ErrorCode As Integer = blErrorCodes.Ok
    Private m_ErrorMessage As String = ""
    ''' <summary>
    ''' Per instance, unlike the shared start flags: each ZENTEVELExtAPI object must call Login
    ''' before IsReady lets its data members run.
    ''' </summary>
    Private m_IsLoginned As Boolean = False
    Private m_UserLoginId As String = ""
    ''' <summary>
    ''' Carries the module chosen in LaunchZENTEVEL to the FrMain_Shown handler, which runs after
    ''' ShowDialog has begun.
    ''' </summary>
    Private m_LaunchModule As IExtAPI.ModuleCode = IExtAPI.ModuleCode.None

    ''' <summary>
    ''' These two strings are written to INSTYPE and passed to DM.GetInsRowByType, so they select
    ''' the insurance slot of a patient.
    ''' </summary>
    Private Const C_PRIMARY As String = "Primary"
    Private Const C_SECONDARY As String = "Secondary"
#End Region

#Region " Properties "
    Public ReadOnly Property UserLoginId() As String Implements IExtAPI.UserLoginId
        Get
            Return m_UserLoginId
        End Get
    End Property

    Public ReadOnly Property IdUser() As Integer Implements IExtAPI.IdUser
        Get
            ' Main.IdUser is the program's global user id that SC.Login sets. Before a login on
            ' this instance, the property reports 0 instead.
            If m_IsLoginned Then Return Main.IdUser
            Return 0
        End Get
    End Property

    Public ReadOnly Property IsOk() As Boolean Implements IExtAPI.IsOk
        Get
            ' IsOk and IsError only reflect the last member that set the state. Each member calls
            ' SetOk or IsReady first, so an earlier error is cleared.
            Return m_ErrorCode = blErrorCodes.Ok
        End Get
    End Property

    Public ReadOnly Property IsError() As Boolean Implements IExtAPI.IsError
        Get
            Return m_ErrorCode <> blErrorCodes.Ok
        End Get
    End Property

    Public ReadOnly Property IsLoginned() As Boolean Implements IExtAPI.IsLoginned
        Get
            Return m_IsLoginned
        End Get
    End Property

    Public ReadOnly Property ErrorMessage() As String Implements IExtAPI.ErrorMessage
        Get
            Return m_ErrorMessage
        End Get
    End Property

    Public ReadOnly Property ErrorCode() As Integer Implements IExtAPI.ErrorCode
        Get
            Return m_ErrorCode
        End Get
    End Property
#End Region

#Region " Errors "
    Private Sub SetOk()
        m_ErrorCode = blErrorCodes.Ok
        m_ErrorMessage = ""
    End Sub

    ''' <summary>
    ''' Always returns False, so a member can end with Return SetError(...).
    ''' </summary>
    Private Function SetError(ByVal nCode As Integer) As Boolean
        ' An empty detail leaves the message exactly as blErrorCodes gives it.
        Return SetError(nCode, "")
    End Function

    Private Function SetError(ByVal nCode As Integer, ByVal sDetail As String) As Boolean
        m_ErrorCode = nCode
        m_ErrorMessage = m_ErrorCodes.GetMessage(nCode)
        ' A detail is joined with a space. For example, message M and detail "12" give "M 12".
        ' Trim drops the leading space when GetMessage returns an empty text for the code.
        If sDetail.Length > 0 Then m_ErrorMessage = (m_ErrorMessage & " " & sDetail).Trim
        Return False
    End Function

    ''' <summary>
    ''' Members that read or write data need a logged-in user.
    ''' </summary>
    Private Function IsReady() As Boolean
        ' The state is cleared before the login check. A member that passes this test therefore
        ' starts with ErrorCode 0, whatever the previous call left.
        SetOk()
        If Not m_IsLoginned Then Return SetError(blErrorCodes.NotLogged)
        Return True
    End Function
#End Region

#Region " User functions "
    ''' <summary>
    ''' The program's folder: where ZENTEVEL.exe, its ini file and its key file are.
    ''' </summary>
    Public Function GetCurrentFolder() As String Implements IExtAPI.GetCurrentFolder
        SetOk()
        ' This is the same expression StartProgram uses for ExePath. It needs no login and no
        ' started program.
        Return System.IO.Path.GetDirectoryName(GetType(ZENTEVELExtAPI).Assembly.Location)
    End Function

    Public Function GetZENTEVELOfficeVersion() As String Implements IExtAPI.GetZENTEVELOfficeVersion
        SetOk()
        ' This is read from Main without a login. Before the first Login has run StartProgram, it
        ' gives whatever Main holds by default.
        Return Main.pcVersion
    End Function
#End Region

#Region " Classes (BOs) "
    Public Function GetErrorCodes() As blErrorCodes Implements IExtAPI.GetErrorCodes
        SetOk()
        ' Each call hands out a new object, so a caller can keep it independently of this
        ' instance.
        Return New blErrorCodes
    End Function

    Public Function GetFunctions() As blExtAPIFunctions Implements IExtAPI.GetFunctions
        SetOk()
        Return New blExtAPIFunctions
    End Function
#End Region

#Region " Basic functions "
    ''' <summary>
    ''' Sets up the program the way Main does before its login form: the globals, the ini file
    ''' (read from the program's folder, see LoadIniFile), the data connection and the licence.
    ''' The licence is checked as at start: a valid key file, or else the demo period. Demo mode
    ''' takes the same feature switches as Main gives it.
    ''' </summary>
    Private Shared Function StartProgram() As Boolean
        ' The flag is set before any setup step runs. A start that fails part way is therefore
        ' never repeated, and the cached result is returned instead.
        If IsStarted Then Return IsStartedOk
        IsStarted = True

        ' The rest of the program reads this global to know it runs without its own start-up and
        ' login form.
        IsRunFromExtAPI = True
        ExePath = System.IO.Path.GetDirectoryName(GetType(ZENTEVELExtAPI).Assembly.Location)
        LicFileName = "ZENTEVEL Office.key"
        ' BasePath is generated by the collection inside the system temporary folder. A backslash
        ' is appended so file names can be concatenated to TempPath. The collection object is not
        ' kept.
        Dim oTempFiles As New System.CodeDom.Compiler.TempFileCollection
        TempPath = oTempFiles.BasePath.Trim & "\"
        oTempFiles = Nothing
        ' These flags put the program in plain user mode, as opposed to the developer, support or
        ' reindex modes that Main can select.
        IsDev = False
        IsEssj = False
        IsSupport = False
        IsUser = True
        IsReindex = False
        EMPTYDATE2 = Nothing
        nFormRefreshDelay = 5

        ' The globals are created in this order because the later steps use them. DM must exist
        ' for TestConnection, and SC, US and PK are used by Login and the patient members.
        CN = New Constants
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

        ' AndAlso skips the connection test when the ini file cannot be loaded. Both failures give
        ' the same NoData code.
        If Not (LoadIniFile() AndAlso DM.TestConnection) Then
            nStartError = blErrorCodes.NoData
            Return False
        End If
        ' SysInfo is created only after the connection test passes. CheckPatientData
        ' (IsDisCheckPatient) and AddPatientGetPAN (IsPAN2) read it later.
        SI = New SysInfo
        ' The same files Main.CheckData looks for; the API shows no dialogs to make them.
        If Not (System.IO.File.Exists(DbfDataPath & "ZIPCODES.DBF") AndAlso System.IO.File.Exists(DbfDataPath & "USERS.DBF")) Then
            ' A data folder without either file is treated like a missing connection, so the
            ' caller sees NoData.
            nStartError = blErrorCodes.NoData
            Return False
        End If
        SH = New Schedules
        RP = New ReportParams

        ' The key file is looked for next to the executable, using the same folder as
        ' GetCurrentFolder.
        LC = New License(ExePath & System.IO.Path.DirectorySeparatorChar & LicFileName)
        Dim IsLicense As Boolean
        ' With a key file, the licence needs both a readable key and a valid date. Without one, a
        ' registry key is created if missing, and the demo-period date decides.
        If LC.IsKeyFile Then
            IsLicense = LC.ReadKeyFile AndAlso LC.DateIsValid
        Else
            If Not LC.IsRegKey Then LC.CreateRegKey()
            IsLicense = LC.IsDateDemoValid()
            ' Only a valid demo run gets these switches. A licence from a key file keeps the
            ' switches that ReadKeyFile set.
            If IsLicense AndAlso LC.IsDemoMode Then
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
        End If
        ' An expired demo or an invalid key fails the start with NoLicense. The globals created
        ' above stay in place, but IsStartedOk remains False.
        If Not IsLicense Then
            nStartError = blErrorCodes.NoLicense
            Return False
        End If

        ' This is reached only when the data, the files and the licence all passed. Every later
        ' Login then skips straight to SC.Login.
        IsStartedOk = True
        Return True
    End Function

    ''' <summary>
    ''' Logs in with a user of the program (the USERS table), through the program's Security.
    ''' </summary>
    Public Function Login(ByVal sUserLoginId As String, ByVal sPassword As String) As Boolean Implements IExtAPI.Login
        SetOk()
        ' Null arguments become empty strings, so SC.Login always receives strings. A missing id
        ' or password is then refused as a wrong login instead of throwing.
        If sUserLoginId Is Nothing Then sUserLoginId = ""
        If sPassword Is Nothing Then sPassword = ""
        ' The instance is logged out before anything is tried. A failed Login on an instance that
        ' was logged in leaves it logged out.
        m_IsLoginned = False
        m_UserLoginId = ""

        ' A failed start returns its cached code: NoData or NoLicense.
        If Not StartProgram() Then Return SetError(nStartError)

        ' The same login as the program's login form, with its message when it is refused.
        If Not SC.Login(sUserLoginId, sPassword) Then Return SetError(blErrorCodes.WrongLogin)

        ' Main.IdUser was set by SC.Login. The user's settings are loaded through US before the
        ' instance counts as logged in.
        US.SetUser(Main.IdUser)
        US.LoadSettings()
        m_IsLoginned = True
        ' Only the trimmed id is kept. The password is not stored.
        m_UserLoginId = sUserLoginId.Trim
        Return True
    End Function

    Public Sub Logout() Implements IExtAPI.Logout
        SetOk()
        ' Settings are saved and the connection is closed only for a logged-in instance. A Logout
        ' without a Login just clears the state.
        If m_IsLoginned Then
            US.SaveSettings()
            DM.CloseConnection()
        End If
        m_IsLoginned = False
        m_UserLoginId = ""
    End Sub

    ''' <summary>
    ''' Opens the program's main window in its short ExtAPI menu and runs the module there
    ''' (FrMain.RunFormExtAPI). RunMode.Modal shows the module as a dialog and closes the main
    ''' window with it; RunMode.MDI keeps the main window open until the user closes it.
    ''' ModuleCode.None opens the main window alone. Returns when the windows are closed.
    ''' </summary>
    Public Function LaunchZENTEVEL(ByVal nModule As IExtAPI.ModuleCode, ByVal nRunMode As IExtAPI.RunMode) As Boolean Implements IExtAPI.LaunchZENTEVEL
        If Not IsReady() Then Return False
        Select Case nModule
            ' An empty Case accepts these four modules. Any other value is refused before a window
            ' is created.
            Case IExtAPI.ModuleCode.None, IExtAPI.ModuleCode.Patients, IExtAPI.ModuleCode.Providers, IExtAPI.ModuleCode.Reindex
            Case Else
                Return SetError(blErrorCodes.UnknownModule)
        End Select

        ' ExtAPIRunMode is a program global read elsewhere. It must be set before FrMain is
        ' constructed and shown.
        ExtAPIRunMode = nRunMode
        m_LaunchModule = nModule
        oFrMain = New FrMain
        ' The module is started from Shown so that it runs once the main window is visible.
        ' Calling it before ShowDialog would have no visible main window behind it.
        AddHandler oFrMain.Shown, AddressOf FrMain_Shown
        ' ShowDialog blocks until the main window closes. This is why LaunchZENTEVEL returns only
        ' after the user has finished.
        oFrMain.ShowDialog()
        oFrMain.Dispose()
        oFrMain = Nothing
        Return True
    End Function

    Private Sub FrMain_Shown(ByVal sender As Object, ByVal e As EventArgs)
        ' RunFormExtAPI runs first. In Modal mode, Close is reached only after it returns, so the
        ' main window closes right after the module does.
        If m_LaunchModule <> IExtAPI.ModuleCode.None Then oFrMain.RunFormExtAPI(m_LaunchModule)
        If ExtAPIRunMode = IExtAPI.RunMode.Modal Then oFrMain.Close()
    End Sub
#End Region

#Region " Database tables, readonly "
    Public Function GetInsurances() As blInsurances Implements IExtAPI.GetInsurances
        ' Without a login the result is Nothing. A data failure instead gives an empty list with
        ' IsError set, so callers must check IsError and not only the result.
        If Not IsReady() Then Return Nothing
        Dim oList As New blInsurances
        Dim dv As DataView = DM.Insur.GetDataView(True)
        If dv Is Nothing Then
            SetError(blErrorCodes.DataError)
            Return oList
        End If
        ' Rows come out ordered by the CODE column.
        dv.Sort = "CODE"
        For Each rw As DataRowView In dv
            Dim dr As New blInsurances.drInsurance
            dr.Id = CInt(rw("ID"))
            dr.Code = GetStr(rw("CODE"))
            dr.Name = GetStr(rw("NAME"))
            dr.Address = GetStr(rw("ADDRESS"))
            dr.Address2 = GetStr(rw("ADDRESS2"))
            dr.City = GetStr(rw("CITY"))
            ' The state is stored as an id. The code of that id is looked up and trimmed for the
            ' caller.
            dr.State = DM.States.GetCodeById(CInt(rw("IDSTATE"))).Trim
            dr.Zip = GetStr(rw("ZIP"))
            dr.ZipExt = GetStr(rw("ZIPEXT"))
            dr.Phone = GetStr(rw("PHONE"))
            dr.Fax = GetStr(rw("FAX"))
            dr.Contact = GetStr(rw("CONTACT"))
            ' The IDENTIF column is returned to the caller as PayerId.
            dr.PayerId = GetStr(rw("IDENTIF"))
            oList.AddInsurance(dr)
        Next
        Return oList
    End Function

    Public Function GetServicePlaces() As blServicePlaces Implements IExtAPI.GetServicePlaces
        If Not IsReady() Then Return Nothing
        Dim oList As New blServicePlaces
        Dim dv As DataView = DM.ServPl.GetDataView(True)
        If dv Is Nothing Then
            SetError(blErrorCodes.DataError)
            Return oList
        End If
        dv.Sort = "CODE"
        ' Only ID, CODE and NAME are copied from each service place row.
        For Each rw As DataRowView In dv
            Dim dr As New blServicePlaces.drServicePlace
            dr.Id = CInt(rw("ID"))
            dr.Code = GetStr(rw("CODE"))
            dr.Name = GetStr(rw("NAME"))
            oList.AddServicePlace(dr)
        Next
        Return oList
    End Function

    Public Function GetServiceTypes() As blServiceTypes Implements IExtAPI.GetServiceTypes
        If Not IsReady() Then Return Nothing
        Dim oList As New blServiceTypes
        Dim dv As DataView = DM.ServTp.GetDataView(True)
        If dv Is Nothing Then
            SetError(blErrorCodes.DataError)
            Return oList
        End If
        dv.Sort = "CODE"
        For Each rw As DataRowView In dv
            Dim dr As New blServiceTypes.drServiceType
            dr.Id = CInt(rw("ID"))
            dr.Code = GetStr(rw("CODE"))
            dr.Name = GetStr(rw("NAME"))
            oList.AddServiceType(dr)
        Next
        Return oList
    End Function

    Public Function GetFacilities() As blFacilities Implements IExtAPI.GetFacilities
        If Not IsReady() Then Return Nothing
        Dim oList As New blFacilities
        Dim dv As DataView = DM.Facility.GetDataView(True)
        If dv Is Nothing Then
            SetError(blErrorCodes.DataError)
            Return oList
        End If
        dv.Sort = "CODE"
        For Each rw As DataRowView In dv
            Dim dr As New blFacilities.drFacility
            dr.Id = CInt(rw("ID"))
            dr.Code = GetStr(rw("CODE"))
            ' The facility's name lives in the FACILITY column, not in a NAME column. AddFacility
            ' writes the same column.
            dr.Name = GetStr(rw("FACILITY"))
            dr.Address = GetStr(rw("ADDRESS"))
            dr.City = GetStr(rw("CITY"))
            dr.State = DM.States.GetCodeById(CInt(rw("IDSTATE"))).Trim
            dr.Zip = GetStr(rw("ZIP"))
            dr.ZipExt = GetStr(rw("ZIPEXT"))
            dr.Phone = GetStr(rw("PHONE"))
            dr.Fax = GetStr(rw("FAX"))
            dr.NPI = GetStr(rw("FACNPI"))
            ' The facility's service place is returned as its code, not its id. AddFacility
            ' converts it back with GetIdByCode.
            dr.ServicePlaceCode = DM.ServPl.GetCodeById(CInt(rw("IDSERVPL"))).Trim
            oList.AddFacility(dr)
        Next
        Return oList
    End Function

    ''' <summary>
    ''' The providers as the program lists them (DataManager.GetProviders), with the address
    ''' fields of their PHYS rows.
    ''' </summary>
    Public Function GetProviders() As blProviders Implements IExtAPI.GetProviders
        If Not IsReady() Then Return Nothing
        Dim oList As New blProviders
        ' Providers come sorted by full name, using the program's own provider list.
        Dim Providers As arProviders = DM.GetProviders(arProviders.SortFields.FULLNAME)
        For Each oProv As arProviders.drProvider In Providers
            Dim dr As New blProviders.drProvider
            dr.Id = oProv.Id
            dr.Code = oProv.Code
            dr.LastName = oProv.LastName
            dr.FirstName = oProv.FirstName
            dr.MiddleName = oProv.MiddleName
            dr.Title = oProv.Title
            ' A provider without a PHYS row is still returned, with its address fields left at
            ' their defaults.
            Dim rw As DataRow = DM.Phys.GetRowById2(oProv.Id)
            If rw IsNot Nothing Then
                dr.Address1 = GetStr(rw("ADDRESS1"))
                dr.Address2 = GetStr(rw("ADDRESS2"))
                dr.City = GetStr(rw("CITY"))
                dr.State = DM.States.GetCodeById(CInt(rw("IDSTATE"))).Trim
                dr.Zip = GetStr(rw("ZIP"))
                dr.Phone = GetStr(rw("PHONE"))
                dr.Fax = GetStr(rw("FAX"))
                dr.Cell = GetStr(rw("CELL"))
                dr.License = GetStr(rw("LICENSE"))
                dr.Taxid = GetStr(rw("TAXID"))
            End If
            oList.AddProvider(dr)
        Next
        Return oList
    End Function
#End Region

#Region " Get Data "
    ''' <summary>
    ''' Runs a select of the caller on the program's data. A failing command gives Nothing and
    ''' DataError with the provider's message, without the program's message boxes.
    ''' </summary>
    Public Function GetData(ByVal sSQLCommand As String) As DataTable Implements IExtAPI.GetData
        If Not IsReady() Then Return Nothing
        Dim dt As New DataTable("DATATABLE")
        Try
            ' The caller's command runs as given on the program's connection. Any failure, in SQL
            ' text or in reading, lands in the Catch.
            Dim oDA As New OleDb.OleDbDataAdapter(New OleDb.OleDbCommand(sSQLCommand, DM.GetConnection))
            oDA.Fill(dt)
        Catch ex As Exception
            ' The provider's exception text is appended as the detail. The result is Nothing, not
            ' an empty table.
            SetError(blErrorCodes.DataError, ex.Message)
            Return Nothing
        End Try
        Return dt
    End Function
#End Region

#Region " Patients "
    Public Function GetPatient(ByVal sPAN As String) As blPatients.drPatient Implements IExtAPI.GetPatient
        If Not IsReady() Then Return Nothing
        If sPAN Is Nothing Then sPAN = ""
        ' The PAN is trimmed in GetPatientIdByPAN. An empty or null PAN gives 0, and so
        ' PatientNotFound.
        Dim IdPatient As Integer = GetPatientIdByPAN(sPAN)
        If IdPatient = 0 Then
            SetError(blErrorCodes.PatientNotFound, sPAN.Trim)
            Return Nothing
        End If
        Dim rw1 As DataRow = DM.Patient.GetRowById1(IdPatient)
        Dim rw2 As DataRow = DM.Patient.GetRowById2(IdPatient)
        ' A patient is split over PATIENT1 (names, PAN) and PATIENT2 (address, DOB, links). Both
        ' rows must exist for the patient to be returned.
        If rw1 Is Nothing OrElse rw2 Is Nothing Then
            SetError(blErrorCodes.PatientNotFound, sPAN.Trim)
            Return Nothing
        End If

        Dim dr As New blPatients.drPatient
        dr.Id = IdPatient
        dr.PAN = GetStr(rw1("PAN"))
        dr.LastName = GetStr(rw1("LASTNAME"))
        dr.FirstName = GetStr(rw1("FIRSTNAME"))
        dr.MiddleName = GetStr(rw1("MIDDLENAME"))
        dr.Address1 = GetStr(rw2("ADDRESS1"))
        dr.Address2 = GetStr(rw2("ADDRESS2"))
        dr.City = GetStr(rw2("CITY"))
        dr.State = DM.States.GetCodeById(CInt(rw2("IDSTATE"))).Trim
        dr.Zip = GetStr(rw2("ZIPCODE"))
        dr.DOB = GetDate(rw2("DOB"))
        dr.Sex = GetStr(rw2("SEX"))
        dr.SSN = GetStr(rw2("SSN"))
        ' Provider, marital status and employment status are returned as their code or name.
        ' SavePatient resolves these back to ids.
        dr.ProviderCode = DM.Phys.GetCodeById(CInt(rw2("IDPHYSPROV"))).Trim
        dr.Marital = DM.Marital.GetNameById(CInt(rw2("IDMARITAL"))).Trim
        dr.EmploymentStatus = DM.EmplStat.GetNameById(CInt(rw2("IDEMPLSTAT"))).Trim
        dr.IsSignature = CBool(rw2("ISSIGN"))
        ' Both slots are always filled with an object. A slot without insurance has IdInsur 0 and
        ' an empty code, which HasInsurance reads as no insurance.
        dr.InsurPrimary = GetPatInsurance(IdPatient, C_PRIMARY)
        dr.InsurSecondary = GetPatInsurance(IdPatient, C_SECONDARY)
        Return dr
    End Function

    ''' <summary>
    ''' The checks of the program's patient form (FrPatientEdit.ValidateData) with its
    ''' messages: the fields it wants filled in (unless the practice turned that check off), a
    ''' provider, a PAN, and a PAN no other patient has.
    ''' </summary>
    Public Function CheckPatient(ByVal drPatient As blPatients.drPatient) As Boolean Implements IExtAPI.CheckPatient
        If Not IsReady() Then Return False
        Return CheckPatientData(drPatient, True)
    End Function

    Private Function CheckPatientData(ByVal drPatient As blPatients.drPatient, ByVal IsCheckPAN As Boolean) As Boolean
        ' State is reset here as well, because AddPatient and UpdatePatient call this after their
        ' own IsReady.
        SetOk()
        If drPatient Is Nothing Then Return SetError(blErrorCodes.PatientNotFound)
        Dim sFields As String = ""
        With drPatient
            ' The practice setting SI.IsDisCheckPatient skips only the demographic checks. The
            ' provider and PAN checks below always run.
            If Not SI.IsDisCheckPatient Then
                If Trim(.LastName).Length = 0 Then sFields = AddField(sFields, "Last Name")
                If Trim(.FirstName).Length = 0 Then sFields = AddField(sFields, "First Name")
                If Trim(.Address1).Length = 0 Then sFields = AddField(sFields, "Address1")
                If Trim(.Zip).Length = 0 Then sFields = AddField(sFields, "Zip Code")
                If Trim(.City).Length = 0 Then sFields = AddField(sFields, "City")
                If GetStateId(.State) = 0 Then sFields = AddField(sFields, "State")
                If Trim(.Sex).Length = 0 Then sFields = AddField(sFields, "Sex")
                ' New Date is the empty date here, as GetDate returns for an empty DOB.
                If .DOB = New Date Then sFields = AddField(sFields, "DOB")
            End If
            If GetProviderId(.ProviderCode) = 0 Then sFields = AddField(sFields, "Provider")
            ' A PAN of "0" counts as missing. Or evaluates both sides, which is harmless here.
            ' AddPatientGetPAN passes False because it makes the PAN itself.
            If IsCheckPAN AndAlso (Trim(.PAN) = "" Or Trim(.PAN) = "0") Then sFields = AddField(sFields, "PAN")
            ' All missing fields are reported in one message. For example, empty Last Name and Zip
            ' Code give the detail "Last Name, Zip Code.".
            If sFields.Length > 0 Then Return SetError(blErrorCodes.EmptyFields, sFields & ".")

            If IsCheckPAN Then
                Dim IdOther As Integer = GetPatientIdByPAN(.PAN)
                ' A PAN held by the same Id is allowed, so an update can keep its own PAN. For a
                ' new patient Id is 0, so any existing holder is a conflict.
                If IdOther <> 0 AndAlso IdOther <> .Id Then Return SetError(blErrorCodes.PANExists, Trim(.PAN))
            End If
        End With
        Return True
    End Function

    Private Function AddField(ByVal sFields As String, ByVal sAdd As String) As String
        ' The first field goes in alone and each later one after ", ". For example, "" then "City"
        ' gives "City", and then "Sex" gives "City, Sex".
        If sFields.Length = 0 Then Return sAdd
        Return sFields & ", " & sAdd
    End Function

    Public Function AddPatient(ByVal drPatient As blPatients.drPatient) As Boolean Implements IExtAPI.AddPatient
        If Not IsReady() Then Return False
        If Not CheckPatientData(drPatient, True) Then Return False
        ' True makes SavePatient add new rows. drPatient.Id holds the new id afterwards.
        Return SavePatient(drPatient, True)
    End Function

    ''' <summary>
    ''' Adds the patient under a new PAN, made as the program makes one: the next number of
    ''' PAN_KEY, or with the name-based PAN scheme (SysInfo ISPAN2) three letters of the last
    ''' name, two of the first name and a two-digit counter. drPatient.PAN holds it afterwards.
    ''' </summary>
    Public Function AddPatientGetPAN(ByVal drPatient As blPatients.drPatient) As Boolean Implements IExtAPI.AddPatientGetPAN
        If Not IsReady() Then Return False
        If Not CheckPatientData(drPatient, False) Then Return False

        If SI.IsPAN2 Then
            ' The key is made of upper-cased initial letters. For example, last name "Abcde" and
            ' first name "Fgh" give "ABCFG". A shorter name gives a shorter key.
            Dim sKey As String = (Left(Trim(drPatient.LastName), 3) & Left(Trim(drPatient.FirstName), 2)).ToUpper
            Dim nCount As Integer = 0
            ' The counter starts at 0 and climbs until the PAN is free: "ABCFG00", then "ABCFG01"
            ' and so on. From 100 the format switches to three digits, giving "ABCFG100".
            Do While GetPatientIdByPAN(sKey & nCount.ToString(If(nCount > 99, "D3", "D2"))) <> 0
                nCount += 1
            Loop
            drPatient.PAN = sKey & nCount.ToString(If(nCount > 99, "D3", "D2"))
        Else
            ' The non-name scheme takes the next special key. A value of 0 or less is treated as a
            ' failure of the key store.
            Dim nPan As Integer = PK.getSpecialPKeys("PAN_KEY")
            If nPan <= 0 Then Return SetError(blErrorCodes.DataError, "PAN_KEY")
            drPatient.PAN = nPan.ToString
        End If
        Return SavePatient(drPatient, True)
    End Function

    ''' <summary>
    ''' Updates the patient of drPatient.Id (or, when it is 0, of drPatient.PAN).
    ''' </summary>
    Public Function UpdatePatient(ByVal drPatient As blPatients.drPatient) As Boolean Implements IExtAPI.UpdatePatient
        If Not IsReady() Then Return False
        If drPatient Is Nothing Then Return SetError(blErrorCodes.PatientNotFound)
        ' A caller may identify the patient by PAN alone. The Id found is written back to
        ' drPatient before the checks.
        If drPatient.Id = 0 Then drPatient.Id = GetPatientIdByPAN(drPatient.PAN)
        If drPatient.Id = 0 OrElse DM.Patient.GetRowById1(drPatient.Id) Is Nothing Then
            Return SetError(blErrorCodes.PatientNotFound, Trim(drPatient.PAN))
        End If
        ' The PAN check runs with the resolved Id. The patient's own PAN therefore does not count
        ' as taken, but a PAN of another patient does.
        If Not CheckPatientData(drPatient, True) Then Return False
        Return SavePatient(drPatient, False)
    End Function

    ''' <summary>
    ''' Writes PATIENT1 and PATIENT2 through the program's patient dataset, then the primary
    ''' and secondary insurance (INSURDETAILS) of the row.
    ''' </summary>
    Private Function SavePatient(ByVal drPatient As blPatients.drPatient, ByVal IsNew As Boolean) As Boolean
        Try
            Dim rw1, rw2 As DataRow
            If IsNew Then
                ' A blank PATIENT1 row of the table itself: the patient dataset's own blank row
                ' comes from its PATIENT1-PATIENT2 join, whose ID columns have other names.
                rw1 = DM.GetData("select * from PATIENT1 where .F.").Table.NewRow
                DM.ClearFieldsInNewRow(rw1, "PATIENT1")
                ' Id 0 gives the dataset's blank PATIENT2 row. Its DATE is set to today.
                rw2 = DM.Patient.GetRowById2(0)
                rw2("DATE") = Now.Date
            Else
                rw1 = DM.Patient.GetRowById1(drPatient.Id)
                rw2 = DM.Patient.GetRowById2(drPatient.Id)
            End If

            Dim IdProvider As Integer = GetProviderId(drPatient.ProviderCode)
            With drPatient
                rw1("LASTNAME") = Trim(.LastName)
                rw1("FIRSTNAME") = Trim(.FirstName)
                ' Only the first letter of the middle name is stored.
                rw1("MIDDLENAME") = Left(Trim(.MiddleName), 1)
                rw1("PAN") = Trim(.PAN)
                ' PATIENT1 also keeps the provider's code and full name, and a text copy of the
                ' DOB (_DOB). These are written with the ids so the copies match.
                rw1("_CODEPROV") = DM.Phys.GetCodeById(IdProvider)
                rw1("_PROVIDER") = DM.Phys.GetFullNameById(IdProvider)
                ' An empty DOB is not written, so an update leaves a stored DOB as it was.
                If .DOB <> New Date Then
                    rw1("_DOB") = .DOB.ToShortDateString()
                    rw2("DOB") = .DOB
                End If
                rw2("ADDRESS1") = Trim(.Address1)
                rw2("ADDRESS2") = Trim(.Address2)
                rw2("CITY") = Trim(.City)
                rw2("IDSTATE") = GetStateId(.State)
                rw2("ZIPCODE") = Trim(.Zip)
                ' Only the first letter is kept, in upper case. For example, "female" becomes "F".
                rw2("SEX") = Left(Trim(.Sex).ToUpper, 1)
                rw2("SSN") = Trim(.SSN)
                rw2("IDPHYSPROV") = IdProvider
                ' Names are matched without regard to case or outer spaces. An unknown or empty
                ' name stores 0.
                rw2("IDMARITAL") = GetIdByName("MARITAL", .Marital)
                rw2("IDEMPLSTAT") = GetIdByName("EMPLSTAT", .EmploymentStatus)
                rw2("ISSIGN") = .IsSignature
                ' NOINSUR is true only when neither slot names an insurance, by id or by code.
                rw2("NOINSUR") = Not (HasInsurance(.InsurPrimary) OrElse HasInsurance(.InsurSecondary))
            End With

            ' Id 0 adds the rows, and the returned id is kept. Insurance is saved afterwards
            ' because its rows need the patient's id.
            drPatient.Id = DM.Patient.SaveRowById(rw1, rw2, IIf(IsNew, 0, drPatient.Id))
            ' If an insurance fails, the patient rows are already written. The method returns
            ' False with the insurance's error, and IdAddedPatient is not set.
            If Not SavePatInsurance(drPatient, drPatient.InsurPrimary, C_PRIMARY) Then Return False
            If Not SavePatInsurance(drPatient, drPatient.InsurSecondary, C_SECONDARY) Then Return False
            ' The program's IdAddedPatient global is set only after both insurance slots were
            ' saved.
            If IsNew Then IdAddedPatient = drPatient.Id
        Catch ex As Exception
            Return SetError(blErrorCodes.DataError, ex.Message)
        End Try
        Return True
    End Function

    Private Function HasInsurance(ByVal drIns As blPatInsurances.drPatInsurance) As Boolean
        If drIns Is Nothing Then Return False
        ' A slot counts as filled by an id or by a non-blank code, so a caller can give either.
        Return drIns.IdInsur <> 0 OrElse Trim(drIns.InsuranceCode).Length > 0
    End Function

    Private Function GetPatInsurance(ByVal IdPatient As Integer, ByVal sInsType As String) As blPatInsurances.drPatInsurance
        Dim dr As New blPatInsurances.drPatInsurance
        Dim rw As DataRow = DM.GetInsRowByType(IdPatient, sInsType)
        ' With no row of this type, the empty object is returned, not Nothing.
        If rw Is Nothing Then Return dr
        dr.Id = CInt(rw("ID"))
        dr.IdInsur = CInt(rw("IDINSUR"))
        dr.InsuranceCode = DM.Insur.GetCodeById(dr.IdInsur).Trim
        dr.IdNo = GetStr(rw("IDNO"))
        dr.GroupNo = GetStr(rw("GROUPNO"))
        dr.Employer = GetStr(rw("EMPLOYER"))
        dr.StartDate = GetDate(rw("STDATE"))
        dr.ExpDate = GetDate(rw("EXPDATE"))
        dr.IsActive = CBool(rw("ISACTIVE"))
        Return dr
    End Function

    ''' <summary>
    ''' An insurance slot with no insurance is left as it is in the data. The insured is the
    ''' patient (ASSAME, relation Self), as the patient form sets it for a new insurance.
    ''' </summary>
    Private Function SavePatInsurance(ByVal drPatient As blPatients.drPatient, ByVal drIns As blPatInsurances.drPatInsurance, ByVal sInsType As String) As Boolean
        If Not HasInsurance(drIns) Then Return True
        ' The code is used only when no id is given. An unknown code, or an id without an INSUR
        ' row, gives InsuranceNotFound.
        If drIns.IdInsur = 0 Then drIns.IdInsur = DM.Insur.GetIdByCode(drIns.InsuranceCode)
        If drIns.IdInsur = 0 OrElse DM.Insur.GetRowById2(drIns.IdInsur) Is Nothing Then
            Return SetError(blErrorCodes.InsuranceNotFound, Trim(drIns.InsuranceCode))
        End If
        If drIns.Id = 0 Then
            ' Without an id, the patient's existing row of this type is reused. Saving twice
            ' therefore replaces the slot rather than adding a second row.
            Dim rwOld As DataRow = DM.GetInsRowByType(drPatient.Id, sInsType)
            If rwOld IsNot Nothing Then drIns.Id = CInt(rwOld("ID"))
        End If

        Dim rw As DataRow
        If drIns.Id = 0 Then rw = DM.InsurDetails.GetNewRow() Else rw = DM.InsurDetails.GetRowById2(drIns.Id)
        If rw Is Nothing Then Return SetError(blErrorCodes.InsuranceNotFound, Trim(drIns.InsuranceCode))
        rw("IDPATIENT") = drPatient.Id
        rw("INSTYPE") = sInsType
        rw("ISACTIVE") = drIns.IsActive
        rw("IDINSUR") = drIns.IdInsur
        rw("IDNO") = Trim(drIns.IdNo)
        rw("GROUPNO") = Trim(drIns.GroupNo)
        rw("EMPLOYER") = Trim(drIns.Employer)
        ' Empty dates are skipped, so a stored start or expiry date stays as it was.
        If drIns.StartDate <> New Date Then rw("STDATE") = drIns.StartDate
        If drIns.ExpDate <> New Date Then rw("EXPDATE") = drIns.ExpDate
        ' The insured person's fields are copied from the patient, matching ASSAME and the "Self"
        ' relation written below.
        rw("ASSAME") = True
        rw("LASTNAME") = Trim(drPatient.LastName)
        rw("FIRSTNAM") = Trim(drPatient.FirstName)
        rw("ADDRESS") = Trim(drPatient.Address1)
        rw("CITY") = Trim(drPatient.City)
        rw("IDSTATE") = GetStateId(drPatient.State)
        rw("ZIPCODE") = Trim(drPatient.Zip)
        If drPatient.DOB <> New Date Then rw("DOB") = drPatient.DOB
        rw("SEX") = Left(Trim(drPatient.Sex).ToUpper, 1)
        rw("ISSIGN") = drPatient.IsSignature
        ' The relation id is looked up by the name "Self" in PATINS. If that name is missing, 0 is
        ' stored.
        rw("IDPATINS") = GetIdByName("PATINS", "Self")
        ' Id 0 adds a row. The id saved is written back into the caller's insurance object.
        drIns.Id = DM.InsurDetails.SaveRowById(rw, drIns.Id)
        Return True
    End Function
#End Region

#Region " Claims (CFA) "
    Public Function AddClaim(ByVal oClaim As blClaims.drClaim) As Boolean Implements IExtAPI.AddClaim
        If Not IsReady() Then Return False
        If Not CheckClaimData(oClaim, False) Then Return False
        ' New claims through this entry point are always CMS-1500 claims: ISUB04 False and zero
        ' admission and bill types.
        Return SaveClaim(oClaim, False, 0, 0, 0, True)
    End Function

    ''' <summary>
    ''' As AddClaim, with the patient named by oClaim.PAN.
    ''' </summary>
    Public Function AddClaimWithPAN(ByVal oClaim As blClaims.drClaim) As Boolean Implements IExtAPI.AddClaimWithPAN
        If Not IsReady() Then Return False
        If oClaim Is Nothing Then Return SetError(blErrorCodes.ClaimNotFound)
        ' The PAN always replaces any IdPatient the caller set.
        oClaim.IdPatient = GetPatientIdByPAN(oClaim.PAN)
        If oClaim.IdPatient = 0 Then Return SetError(blErrorCodes.PatientNotFound, Trim(oClaim.PAN))
        ' AddClaim runs IsReady and the checks again, so the state it leaves is the final one.
        Return AddClaim(oClaim)
    End Function

    Public Function CheckClaim(ByVal drClaim As blClaims.drClaim) As Boolean Implements IExtAPI.CheckClaim
        If Not IsReady() Then Return False
        Return CheckClaimData(drClaim, False)
    End Function

    ''' <summary>
    ''' Deletes the claim as the Claims list does (FrClaims.DeleteItem): the claim, its payments
    ''' and adjustments, lines, documents and notes; then the patient's balance is recomputed.
    ''' </summary>
    Public Function DeleteClaim(ByVal drClaim As blClaims.drClaim) As Boolean Implements IExtAPI.DeleteClaim
        If Not IsReady() Then Return False
        If drClaim Is Nothing Then Return SetError(blErrorCodes.ClaimNotFound)
        ' False means only a CMS-1500 claim may be deleted here. A UB-04 claim gives NotCMS1500.
        Return DeleteClaimById(drClaim.Id, False)
    End Function

    Public Function UpdateClaim(ByVal drClaim As blClaims.drClaim) As Boolean Implements IExtAPI.UpdateClaim
        If Not IsReady() Then Return False
        If Not CheckClaimData(drClaim, True) Then Return False
        ' The claim was checked to exist, so this refuses a UB-04 claim that UpdateUB04Claim must
        ' handle.
        If IsClaimUB04(drClaim.Id) Then Return SetError(blErrorCodes.NotCMS1500)
        Return SaveClaim(drClaim, False, 0, 0, 0, False)
    End Function

    ''' <summary>
    ''' A claim needs an existing patient and a date of service (its own or a line's); a
    ''' provider, facility or insurance named by Id must exist. The provider defaults to the
    ''' patient's provider and the insurance to the patient's active primary insurance.
    ''' </summary>
    Private Function CheckClaimData(ByVal oClaim As blClaims.drClaim, ByVal IsExisting As Boolean) As Boolean
        SetOk()
        If oClaim Is Nothing Then Return SetError(blErrorCodes.ClaimNotFound)
        ' An update needs an Id whose CLAIMS row exists. A new claim skips this test.
        If IsExisting AndAlso (oClaim.Id = 0 OrElse DM.Claims.GetRowById2(oClaim.Id) Is Nothing) Then
            Return SetError(blErrorCodes.ClaimNotFound, oClaim.Id.ToString)
        End If
        ' The PAN is used only when IdPatient is 0. The patient's PATIENT2 row must exist, and it
        ' supplies the default provider below.
        If oClaim.IdPatient = 0 AndAlso Trim(oClaim.PAN).Length > 0 Then oClaim.IdPatient = GetPatientIdByPAN(oClaim.PAN)
        Dim rw2 As DataRow = Nothing
        If oClaim.IdPatient <> 0 Then rw2 = DM.Patient.GetRowById2(oClaim.IdPatient)
        If rw2 Is Nothing Then Return SetError(blErrorCodes.PatientNotFound, Trim(oClaim.PAN))

        ' Without a DOS, the earliest line date is taken. For example, lines from 3/5 and 3/2 give
        ' 3/2. With no dated lines the claim is refused with NoDOS.
        If oClaim.DOS = New Date Then oClaim.DOS = GetMinServFrom(oClaim.ProcedureLines)
        If oClaim.DOS = New Date Then Return SetError(blErrorCodes.NoDOS)

        ' A missing provider becomes the patient's provider, which must then exist in PHYS. A
        ' patient with no provider fails here.
        If oClaim.IdProvider = 0 Then oClaim.IdProvider = CInt(rw2("IDPHYSPROV"))
        If oClaim.IdProvider = 0 OrElse DM.Phys.GetRowById2(oClaim.IdProvider) Is Nothing Then
            Return SetError(blErrorCodes.ProviderNotFound, oClaim.IdProvider.ToString)
        End If
        ' A facility is optional (0), but a non-zero id must exist.
        If oClaim.IdFacility <> 0 AndAlso DM.Facility.GetRowById2(oClaim.IdFacility) Is Nothing Then
            Return SetError(blErrorCodes.FacilityNotFound, oClaim.IdFacility.ToString)
        End If
        If oClaim.IdInsur = 0 Then
            ' Without an insurance id, the IDINSUR of the patient's Primary slot row is taken.
            ' With no such row the claim keeps 0 and still passes.
            Dim rwIns As DataRow = DM.GetInsRowByType(oClaim.IdPatient, C_PRIMARY)
            If rwIns IsNot Nothing Then oClaim.IdInsur = CInt(rwIns("IDINSUR"))
        ElseIf DM.Insur.GetRowById2(oClaim.IdInsur) Is Nothing Then
            Return SetError(blErrorCodes.InsuranceNotFound, oClaim.IdInsur.ToString)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes the claim and its lines as the claim form does (FrClaimEdit.SaveData): the CLAIMS
    ''' row through DM.Claims, each line through DM.Transact with IDCLAIMS set, and then the
    ''' claim's and the patient's balances. Lines of the claim that the list no longer holds are
    ''' deleted. TotalCharge 0 takes the sum of the lines' charges.
    ''' </summary>
    Private Function SaveClaim(ByVal oClaim As blClaims.drClaim, ByVal IsUB04 As Boolean, ByVal IdAdmHr As Integer, ByVal IdAdmType As Integer, ByVal IdBillType As Integer, ByVal IsNew As Boolean) As Boolean
        Try
            Dim rw As DataRow
            If IsNew Then
                ' A new claim gets a blank time mask for its anaesthesia fields.
                rw = DM.Claims.GetNewRow()
                rw("ANESFROM") = "  :  "
                rw("ANESTO") = "  :  "
            Else
                rw = DM.Claims.GetRowById2(oClaim.Id)
            End If
            ' An absent line list is replaced with an empty one. The code below can then loop over
            ' it and count it.
            If oClaim.ProcedureLines Is Nothing Then oClaim.ProcedureLines = New blProcedureLines

            Dim nTotal As Decimal = 0
            For Each Line As blProcedureLines.drProcedureLine In oClaim.ProcedureLines
                nTotal += Line.UnitsCharge
            Next
            ' A total of 0 is filled from the lines. For example, UnitsCharge values 40 and 60
            ' give 100. A non-zero total from the caller is kept as given.
            If oClaim.TotalCharge = 0 Then oClaim.TotalCharge = nTotal

            rw("IDPATIENT") = oClaim.IdPatient
            rw("DOS") = oClaim.DOS
            rw("IDFACILITY") = oClaim.IdFacility
            rw("IDRENDPROV") = oClaim.IdProvider
            rw("IDINSUR") = oClaim.IdInsur
            rw("IDPRIORAUT") = oClaim.IdPriorAut
            rw("TOTALCHARG") = oClaim.TotalCharge
            rw("ISUB04") = IsUB04
            rw("IDADMHR") = IdAdmHr
            rw("IDADMTYPE") = IdAdmType
            rw("IDBILLTYPE") = IdBillType
            ' The claim's first diagnosis is filled only when the row has none. It comes from the
            ' first line, so an update never replaces a stored diagnosis.
            If CInt(rw("IDDIAGNOS1")) = 0 AndAlso oClaim.ProcedureLines.Count > 0 Then
                rw("IDDIAGNOS1") = GetDiagnosisId(oClaim.ProcedureLines(0))
            End If
            ' The claim row is saved before the lines, because each line needs the claim's id in
            ' IDCLAIMS.
            oClaim.Id = DM.Claims.SaveRowById(rw, IIf(IsNew, 0, oClaim.Id))

            ' Lines the caller took out of the list are deleted.
            Dim dvOld As DataView = DM.GetData("select ID from TRANSACT where IDCLAIMS=" & oClaim.Id.ToString)
            If dvOld IsNot Nothing Then
                For Each rwOld As DataRowView In dvOld
                    Dim IsKept As Boolean = False
                    For Each Line As blProcedureLines.drProcedureLine In oClaim.ProcedureLines
                        If Line.Id = CInt(rwOld("ID")) Then IsKept = True
                    Next
                    If Not IsKept Then DM.Transact.DeleteRowById(CInt(rwOld("ID")))
                Next
            End If

            For Each Line As blProcedureLines.drProcedureLine In oClaim.ProcedureLines
                Dim rwLine As DataRow = Nothing
                ' A line whose id is 0 or not found is saved as a new row, and its Id is reset to
                ' 0 first. An id from another claim is reused and moved to this claim.
                If Line.Id <> 0 Then rwLine = DM.Transact.GetRowById2(Line.Id)
                If rwLine Is Nothing Then
                    Line.Id = 0
                    rwLine = DM.Transact.GetNewRow()
                End If
                ' Codes are resolved only when the caller gave no id. An unknown code stores 0.
                If Line.IdProcCode = 0 AndAlso Trim(Line.ProcCode).Length > 0 Then Line.IdProcCode = DM.ProcCode.GetIdByCode(Line.ProcCode)
                If Line.IdModif1 = 0 AndAlso Trim(Line.ModifierCode).Length > 0 Then Line.IdModif1 = DM.Modifier.GetIdByCode(Line.ModifierCode)
                Line.IdDiagnos1 = GetDiagnosisId(Line)
                ' Line dates default in a chain. For example, a claim DOS of 3/2 with both line
                ' dates empty gives ServFrom 3/2 and ServTo 3/2.
                If Line.ServFrom = New Date Then Line.ServFrom = oClaim.DOS
                If Line.ServTo = New Date Then Line.ServTo = Line.ServFrom
                rwLine("IDCLAIMS") = oClaim.Id
                rwLine("IDPATIENT") = oClaim.IdPatient
                rwLine("IDPROCCODE") = Line.IdProcCode
                rwLine("IDDIAGNOS") = Line.IdDiagnos1
                rwLine("IDMODIF1") = Line.IdModif1
                rwLine("IDSERVPL") = Line.IdServPl
                rwLine("IDSERVTP") = Line.IdServTp
                rwLine("SERVFROM") = Line.ServFrom
                rwLine("SERVTO") = Line.ServTo
                rwLine("UNITSCHARG") = Line.UnitsCharge
                rwLine("UNITSDAYS") = Line.UnitsDays
                rwLine("ISUB04") = IsUB04
                ' UB-04 revenue and rate codes are stored only on UB-04 claims. CMS-1500 lines
                ' always get 0.
                rwLine("IDUBREV") = IIf(IsUB04, Line.IdUBRev, 0)
                rwLine("IDUBCODE") = IIf(IsUB04, Line.IdUBCode, 0)
                ' The saved id is written back to the line. The caller's list then holds the ids
                ' that a later UpdateClaim will keep.
                Line.Id = DM.Transact.SaveRowById(rwLine, Line.Id)
            Next

            ' Balances are recomputed once, after all lines are written and deleted.
            DM.UpdateClaimBalances(oClaim.Id, oClaim.IdPatient)
            DM.UpdatePatientBalance(oClaim.IdPatient)
            If IsNew Then IdAddedClaim = oClaim.Id
        Catch ex As Exception
            Return SetError(blErrorCodes.DataError, ex.Message)
        End Try
        Return True
    End Function

    Private Function GetDiagnosisId(ByVal Line As blProcedureLines.drProcedureLine) As Integer
        ' A line's diagnosis id wins over its code. A code is looked up only when the id is 0.
        If Line.IdDiagnos1 = 0 AndAlso Trim(Line.DiagnosisCode).Length > 0 Then Return DM.Diagnos.GetIdByCode(Line.DiagnosisCode)
        Return Line.IdDiagnos1
    End Function

    Private Function GetMinServFrom(ByVal Lines As blProcedureLines) As Date
        Dim dMin As Date = New Date
        If Lines Is Nothing Then Return dMin
        For Each Line As blProcedureLines.drProcedureLine In Lines
            ' Empty dates are skipped. The result stays New Date when no line has a date.
            If Line.ServFrom <> New Date AndAlso (dMin = New Date OrElse Line.ServFrom < dMin) Then dMin = Line.ServFrom
        Next
        Return dMin
    End Function

    Private Function IsClaimUB04(ByVal IdClaim As Integer) As Boolean
        Dim rw As DataRow = DM.Claims.GetRowById2(IdClaim)
        ' A missing claim counts as not UB-04.
        If rw Is Nothing Then Return False
        Return CBool(rw("ISUB04"))
    End Function

    Private Function DeleteClaimById(ByVal IdClaim As Integer, ByVal IsUB04 As Boolean) As Boolean
        Dim rw As DataRow = Nothing
        If IdClaim <> 0 Then rw = DM.Claims.GetRowById2(IdClaim)
        If rw Is Nothing Then Return SetError(blErrorCodes.ClaimNotFound, IdClaim.ToString)
        ' The claim's kind must match the caller's entry point. For example, DeleteUB04Claim on a
        ' CMS-1500 claim gives NotUB04.
        If CBool(rw("ISUB04")) <> IsUB04 Then Return SetError(IIf(IsUB04, blErrorCodes.NotUB04, blErrorCodes.NotCMS1500))
        ' The patient id is read before the row is deleted, because the balance update at the end
        ' needs it.
        Dim IdPatient As Integer = CInt(rw("IDPATIENT"))
        Try
            DM.Claims.DeleteRowById(IdClaim)
            ' The claim's payments and adjustments, lines, documents and notes are deleted by
            ' claim id with a parameter. Then the patient's balance is recomputed without the
            ' claim.
            ExecuteById("delete from PAYNADJ where IDCLAIMS=?", IdClaim)
            ExecuteById("delete from TRANSACT where IDCLAIMS=?", IdClaim)
            ExecuteById("delete from PATDOCS where IDCLAIM=?", IdClaim)
            ExecuteById("delete from NOTES where IDCLAIM=?", IdClaim)
            DM.UpdatePatientBalance(IdPatient)
        Catch ex As Exception
            Return SetError(blErrorCodes.DataError, ex.Message)
        End Try
        Return True
    End Function
#End Region

#Region " CFA - Facilities "
    Public Function AddFacility(ByVal drFacility As blFacilities.drFacility) As Boolean Implements IExtAPI.AddFacility
        If Not IsReady() Then Return False
        ' A facility needs a non-blank code that no facility has yet.
        If drFacility Is Nothing OrElse Trim(drFacility.Code).Length = 0 Then Return SetError(blErrorCodes.NoCode)
        If DM.Facility.GetIdByCode(drFacility.Code) <> 0 Then Return SetError(blErrorCodes.CodeExists, Trim(drFacility.Code))
        Try
            Dim rw As DataRow = DM.Facility.GetNewRow()
            With drFacility
                ' Codes are stored trimmed and in upper case.
                rw("CODE") = Trim(.Code).ToUpper
                rw("FACILITY") = Trim(.Name)
                rw("ADDRESS") = Trim(.Address)
                rw("CITY") = Trim(.City)
                rw("IDSTATE") = GetStateId(.State)
                rw("ZIP") = Trim(.Zip)
                rw("ZIPEXT") = Trim(.ZipExt)
                rw("PHONE") = Trim(.Phone)
                rw("FAX") = Trim(.Fax)
                rw("FACNPI") = Trim(.NPI)
                ' An unknown or empty service place code stores 0.
                rw("IDSERVPL") = DM.ServPl.GetIdByCode(Trim(.ServicePlaceCode))
            End With
            drFacility.Id = DM.Facility.SaveRowById(rw, 0)
        Catch ex As Exception
            Return SetError(blErrorCodes.DataError, ex.Message)
        End Try
        Return True
    End Function
#End Region

#Region " CFA - Service Places "
    Public Function AddServicePlace(ByVal drServicePlace As blServicePlaces.drServicePlace) As Boolean Implements IExtAPI.AddServicePlace
        If Not IsReady() Then Return False
        If drServicePlace Is Nothing Then Return SetError(blErrorCodes.NoCode)
        ' AddCodeRow has already set the error when it returns 0. Here 0 only means "stop and
        ' return False".
        Dim nId As Integer = AddCodeRow(DM.ServPl, drServicePlace.Code, drServicePlace.Name)
        If nId = 0 Then Return False
        drServicePlace.Id = nId
        Return True
    End Function
#End Region

#Region " CFA - Service Types "
    Public Function AddServiceType(ByVal drServiceType As blServiceTypes.drServiceType) As Boolean Implements IExtAPI.AddServiceType
        If Not IsReady() Then Return False
        If drServiceType Is Nothing Then Return SetError(blErrorCodes.NoCode)
        Dim nId As Integer = AddCodeRow(DM.ServTp, drServiceType.Code, drServiceType.Name)
        If nId = 0 Then Return False
        drServiceType.Id = nId
        Return True
    End Function

    ''' <summary>
    ''' Adds a CODE / NAME row to a code table of the program; returns its new ID, or 0 after an
    ''' error.
    ''' </summary>
    Private Function AddCodeRow(ByVal oTable As bsDbfDataset, ByVal sCode As String, ByVal sName As String) As Integer
        ' The code is required and must be new. Each refusal sets its error and returns 0, which
        ' callers read as failure.
        If sCode Is Nothing OrElse Trim(sCode).Length = 0 Then
            SetError(blErrorCodes.NoCode)
            Return 0
        End If
        If oTable.GetIdByCode(sCode) <> 0 Then
            SetError(blErrorCodes.CodeExists, Trim(sCode))
            Return 0
        End If
        Try
            Dim rw As DataRow = oTable.GetNewRow()
            rw("CODE") = Trim(sCode).ToUpper
            rw("NAME") = Trim(sName)
            ' Id 0 makes SaveRowById add the row. Its return value becomes the new ID.
            Return oTable.SaveRowById(rw, 0)
        Catch ex As Exception
            SetError(blErrorCodes.DataError, ex.Message)
            Return 0
        End Try
    End Function
#End Region

#Region " CFA - Additional functions "
    Public Function GetPlaceOfServiceId(ByVal Code As String) As Integer Implements IExtAPI.GetPlaceOfServiceId
        If Not IsReady() Then Return 0
        ' Both an unknown code and a missing login return 0. Only IsError tells the two apart.
        Return DM.ServPl.GetIdByCode(Code)
    End Function

    Public Function GetTypeOfServiceId(ByVal Code As String) As Integer Implements IExtAPI.GetTypeOfServiceId
        If Not IsReady() Then Return 0
        Return DM.ServTp.GetIdByCode(Code)
    End Function

    Public Function GetFacilityId(ByVal Code As String) As Integer Implements IExtAPI.GetFacilityId
        If Not IsReady() Then Return 0
        Return DM.Facility.GetIdByCode(Code)
    End Function
#End Region

#Region " UB04 Claims "
    ''' <summary>
    ''' UB-04 claims are a feature of the licence (License.EnbUB04), as in the program's menu.
    ''' </summary>
    Private Function IsUB04Ready() As Boolean
        If Not IsReady() Then Return False
        ' The check runs after the login check, so a caller without a login sees NotLogged first.
        If Not LC.EnbUB04 Then Return SetError(blErrorCodes.NoUB04License)
        Return True
    End Function

    Public Function AddUB04Claim(ByVal drUB04Claim As blUB04Claims.drUB04Claim) As Boolean Implements IExtAPI.AddUB04Claim
        If Not IsUB04Ready() Then Return False
        ' A null UB-04 claim becomes Nothing here. CheckClaimData then reports ClaimNotFound
        ' before its fields are read.
        Dim oClaim As blClaims.drClaim = GetClaimOfUB04(drUB04Claim)
        If Not CheckClaimData(oClaim, False) Then Return False
        Dim IsSaved As Boolean = SaveClaim(oClaim, True, drUB04Claim.IdAdmHr, drUB04Claim.IdAdmType, drUB04Claim.IdBillType, True)
        ' The claim's ids and defaults are copied back whatever SaveClaim returned. The caller
        ' sees the filled-in provider, insurance, DOS and total even when IsSaved is False.
        PutClaimToUB04(oClaim, drUB04Claim)
        Return IsSaved
    End Function

    Public Function DeleteUB04Claim(ByVal drUB04Claim As blUB04Claims.drUB04Claim) As Boolean Implements IExtAPI.DeleteUB04Claim
        If Not IsUB04Ready() Then Return False
        If drUB04Claim Is Nothing Then Return SetError(blErrorCodes.ClaimNotFound)
        Return DeleteClaimById(drUB04Claim.Id, True)
    End Function

    Public Function UpdateUB04Claim(ByVal drUB04Claim As blUB04Claims.drUB04Claim) As Boolean Implements IExtAPI.UpdateUB04Claim
        If Not IsUB04Ready() Then Return False
        Dim oClaim As blClaims.drClaim = GetClaimOfUB04(drUB04Claim)
        If Not CheckClaimData(oClaim, True) Then Return False
        ' Only a claim stored with ISUB04 set may be updated here.
        If Not IsClaimUB04(oClaim.Id) Then Return SetError(blErrorCodes.NotUB04)
        Dim IsSaved As Boolean = SaveClaim(oClaim, True, drUB04Claim.IdAdmHr, drUB04Claim.IdAdmType, drUB04Claim.IdBillType, False)
        PutClaimToUB04(oClaim, drUB04Claim)
        Return IsSaved
    End Function

    ''' <summary>
    ''' A UB-04 claim is stored as a claim row with ISUB04 set; its common fields go through the
    ''' same checks and saving as a CMS-1500 claim.
    ''' </summary>
    Private Function GetClaimOfUB04(ByVal drUB04Claim As blUB04Claims.drUB04Claim) As blClaims.drClaim
        If drUB04Claim Is Nothing Then Return Nothing
        Dim oClaim As New blClaims.drClaim
        With drUB04Claim
            oClaim.Id = .Id
            oClaim.IdPatient = .IdPatient
            oClaim.PAN = .PAN
            oClaim.IdFacility = .IdFacility
            oClaim.IdProvider = .IdProvider
            oClaim.IdInsur = .IdInsur
            oClaim.DOS = .DOS
            oClaim.TotalCharge = .TotalCharge
            ' The same list object is passed on. Line ids that SaveClaim sets are therefore
            ' visible in the caller's UB-04 claim, unless the list was Nothing.
            oClaim.ProcedureLines = .ProcedureLines
        End With
        Return oClaim
    End Function

    Private Sub PutClaimToUB04(ByVal oClaim As blClaims.drClaim, ByVal drUB04Claim As blUB04Claims.drUB04Claim)
        With drUB04Claim
            ' Only the fields that SaveClaim or CheckClaimData can fill are copied back. PAN and
            ' the facility are left as the caller gave them.
            .Id = oClaim.Id
            .IdPatient = oClaim.IdPatient
            .IdProvider = oClaim.IdProvider
            .IdInsur = oClaim.IdInsur
            .DOS = oClaim.DOS
            .TotalCharge = oClaim.TotalCharge
        End With
    End Sub
#End Region

#Region " UB04 Claims - Additional functions "
    ''' <summary>
    ''' HIPPS / HCPCS rate code of a UB-04 line (UBCODES), by its code.
    ''' </summary>
    Public Function GetHPPSId(ByVal Code As String) As Integer Implements IExtAPI.GetHPPSId
        If Not IsReady() Then Return 0
        If Code Is Nothing Then Return 0
        ' This is a linear scan, comparing codes without regard to case or outer spaces. The first
        ' match wins, and no match gives 0.
        For Each oCode As arUbCodes.drUBCode In DM.UBCodes.GetUBCodes(True)
            If oCode.Code.Trim.ToUpper = Code.Trim.ToUpper Then Return oCode.Id
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Revenue code of a UB-04 line (UBREVS), by its code.
    ''' </summary>
    Public Function GetRevenueId(ByVal Code As String) As Integer Implements IExtAPI.GetRevenueId
        If Not IsReady() Then Return 0
        If Code Is Nothing Then Return 0
        ' The same case-insensitive, trimmed match is used as for UB codes, over the revenue
        ' codes.
        For Each oRev As arUbRevs.drUBRev In DM.UBRevs.GetUBRevs(True)
            If oRev.Code.Trim.ToUpper = Code.Trim.ToUpper Then Return oRev.Id
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Admission hour (ADMHR), by its name.
    ''' </summary>
    Public Function GetAdmHrId(ByVal sHour As String) As Integer Implements IExtAPI.GetAdmHrId
        If Not IsReady() Then Return 0
        Return GetIdByName("ADMHR", sHour)
    End Function
#End Region

#Region " Helpers "
    Private Function GetStr(ByVal oValue As Object) As String
        ' Null and DBNull both become "". Every other value is converted and trimmed, so
        ' fixed-width DBF text loses its padding.
        If oValue Is Nothing OrElse oValue Is DBNull.Value Then Return ""
        Return CStr(oValue).Trim
    End Function

    ''' <summary>
    ''' The data keeps an empty date as 12/30/1899 or 1/1/1900; the rows give Date.MinValue.
    ''' </summary>
    Private Function GetDate(ByVal oValue As Object) As Date
        ' Null, DBNull and any date up to EMPTYDATE all become New Date. This is the same value
        ' the save members test to skip empty dates.
        If oValue Is Nothing OrElse oValue Is DBNull.Value Then Return New Date
        Dim d As Date = CDate(oValue)
        If d <= EMPTYDATE Then Return New Date
        Return d
    End Function

    Private Function GetPatientIdByPAN(ByVal sPAN As String) As Integer
        ' A blank PAN returns 0 without querying. Otherwise the trimmed PAN is looked up.
        If sPAN Is Nothing OrElse Trim(sPAN).Length = 0 Then Return 0
        Return DM.Patient.GetIdByPAN(Trim(sPAN))
    End Function

    Private Function GetStateId(ByVal sCode As String) As Integer
        If sCode Is Nothing OrElse Trim(sCode).Length = 0 Then Return 0
        Return DM.States.GetIdByCode(sCode)
    End Function

    Private Function GetProviderId(ByVal sCode As String) As Integer
        If sCode Is Nothing OrElse Trim(sCode).Length = 0 Then Return 0
        Return DM.Phys.GetIdByCode(sCode)
    End Function

    ''' <summary>
    ''' ID of the row of a NAME table (MARITAL, EMPLSTAT, PATINS, ADMHR) with this name, or 0.
    ''' </summary>
    Private Function GetIdByName(ByVal sTable As String, ByVal sName As String) As Integer
        If sName Is Nothing OrElse Trim(sName).Length = 0 Then Return 0
        ' The table name is joined into the text and the name is passed as a parameter. Both sides
        ' are trimmed and upper-cased, so " single " matches "SINGLE".
        Dim cmd As New OleDb.OleDbCommand("select ID from " & sTable & " where upper(alltrim(NAME))=?", DM.GetConnection)
        cmd.Parameters.Add("@NAME", OleDb.OleDbType.VarChar).Value = Trim(sName).ToUpper
        Dim oId As Object = cmd.ExecuteScalar()
        If oId Is Nothing OrElse oId Is DBNull.Value Then Return 0
        Return CInt(oId)
    End Function

    Private Sub ExecuteById(ByVal sSQL As String, ByVal nId As Integer)
        Dim cmd As New OleDb.OleDbCommand(sSQL, DM.GetConnection)
        ' OleDb binds parameters by position to the "?" mark, so the parameter's name has no
        ' effect.
        cmd.Parameters.Add("@ID", OleDb.OleDbType.Integer).Value = nId
        cmd.ExecuteNonQuery()
    End Sub
#End Region

End Class
