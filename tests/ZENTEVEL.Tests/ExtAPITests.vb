Imports ExtAPI.ZENTEVEL

''' <summary>
''' The API tests' data: the tests' data folder (StartFixture, made as at a first start), named
''' by "ZENTEVEL Office.ini" beside ZENTEVEL.exe as the API reads it, with a provider and an
''' insurance added, as the practice adds them in the program's Set-up before it enters patients.
''' </summary>
Public Class ExtAPIData
    ''' <summary>
    ''' Folder of the assembly that holds ZENTEVELExtAPI; the ini file is written there so the API
    ''' finds it beside the program.
    ''' </summary>
    Public ReadOnly ProgramFolder As String
    ''' <summary>
    ''' The ini names only this folder's last path part (Path.GetFileName), not its full path.
    ''' </summary>
    Public ReadOnly DataFolder As String
    ''' <summary>
    ''' NewPatient puts this code and InsuranceCode on every patient, so each test patient points to
    ''' the PHYS and INSUR rows the constructor inserts.
    ''' </summary>
    Public Const ProviderCode As String = "EXTPROV"
    Public Const InsuranceCode As String = "EXTINS"

    ''' <summary>
    ''' xUnit builds one instance per test class through IClassFixture and passes it to each test's
    ''' constructor, so these inserts run once for the class's tests, after StartFixture has made
    ''' the data folder.
    ''' </summary>
    Public Sub New()
        StartFixture.Init()
        ProgramFolder = Path.GetDirectoryName(GetType(ZENTEVEL.ZENTEVELExtAPI).Assembly.Location)
        DataFolder = StartFixture.DataDir
        ' WriteAllText replaces any existing ini, so the file holds only this DATAPATH line.
        File.WriteAllText(Path.Combine(ProgramFolder, "ZENTEVEL Office.ini"), "DATAPATH=" & Path.GetFileName(DataFolder) & vbCrLf)

        ' The Visual FoxPro OLE DB provider is opened on the data folder itself, written with a
        ' trailing separator.
        Using cn As New OleDb.OleDbConnection("provider=VFPOLEDB.1;data source=" & DataFolder & Path.DirectorySeparatorChar)
            cn.Open()
            ' OleDb binds "?" parameters by position, not by name, so the Add calls below must
            ' follow the column list's order.
            Dim cmd As New OleDb.OleDbCommand("insert into PHYS (ID, CODE, LASTNAME, FIRSTNAME, PROVIDER) values (?, ?, ?, ?, ?)", cn)
            ' Fixed IDs; 990002 is the IDINSUR that AddedPatientAndClaimShowInTheProgramsData
            ' expects on a claim of a patient whose primary policy uses InsuranceCode.
            cmd.Parameters.Add("@ID", OleDb.OleDbType.Integer).Value = 990001
            cmd.Parameters.Add("@CODE", OleDb.OleDbType.VarChar).Value = ProviderCode
            cmd.Parameters.Add("@LASTNAME", OleDb.OleDbType.VarChar).Value = "Doe"
            cmd.Parameters.Add("@FIRSTNAME", OleDb.OleDbType.VarChar).Value = "Jane"
            cmd.Parameters.Add("@PROVIDER", OleDb.OleDbType.Boolean).Value = True
            cmd.ExecuteNonQuery()
            cmd = New OleDb.OleDbCommand("insert into INSUR (ID, CODE, NAME) values (?, ?, ?)", cn)
            cmd.Parameters.Add("@ID", OleDb.OleDbType.Integer).Value = 990002
            cmd.Parameters.Add("@CODE", OleDb.OleDbType.VarChar).Value = InsuranceCode
            cmd.Parameters.Add("@NAME", OleDb.OleDbType.VarChar).Value = "Example Insurance"
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' A patient that passes the program's patient checks.
    ''' </summary>
    Public Function NewPatient(ByVal sLastName As String) As blPatients.drPatient
        ' PAN is left unset: AddPatientGetPAN fills it in, and the CheckPatient test sets one
        ' itself.
        Dim dr As New blPatients.drPatient
        dr.LastName = sLastName
        dr.FirstName = "Test"
        dr.Address1 = "1 Main Street"
        dr.City = "Springfield"
        dr.State = "IL"
        dr.Zip = "62701"
        dr.Sex = "M"
        dr.DOB = New Date(1970, 1, 2)
        dr.ProviderCode = ProviderCode
        dr.InsurPrimary.InsuranceCode = InsuranceCode
        dr.InsurPrimary.IdNo = "ID123"
        Return dr
    End Function
End Class

''' <summary>
''' The API that outside programs call (IExtAPI), implemented by ZENTEVELExtAPI.
''' </summary>
<Collection("ZENTEVEL program")> _
Public Class ExtAPITests
    Implements IClassFixture(Of ExtAPIData)

    Private Data As ExtAPIData

    Public Sub New(ByVal oData As ExtAPIData)
        Data = oData
    End Sub

    <Fact> _
    Public Sub WrongPasswordGivesIsErrorWithTheLoginMessage()
        Dim Api As IExtAPI = New ZENTEVEL.ZENTEVELExtAPI
        Assert.False(Api.Login("DEMO", "not the password"))
        Assert.True(Api.IsError)
        Assert.False(Api.IsLoginned)
        Assert.Equal(blErrorCodes.WrongLogin, Api.ErrorCode)
        Assert.Equal("Invalid User ID or Password!", Api.ErrorMessage)
    End Sub

    <Fact> _
    Public Sub CheckPatientRefusesAPatientWithNoLastName()
        ' CreateObject finds the object by its COM ProgID, the way an outside program would, so
        ' this test needs the API's COM registration.
        Dim Api As IExtAPI = CreateObject("ZENTEVEL.ExtAPI")
        Assert.True(Api.Login("demo", "demo"), Api.ErrorMessage)
        Dim Patient As blPatients.drPatient = Data.NewPatient("")
        Patient.PAN = "9001"
        ' The empty last name is the only field missing here, which the message names alone; once
        ' LastName is set at the end, the same patient passes.
        Assert.False(Api.CheckPatient(Patient))
        Assert.True(Api.IsError)
        Assert.Equal(blErrorCodes.EmptyFields, Api.ErrorCode)
        Assert.Equal("You left following fields empty: Last Name.", Api.ErrorMessage)
        ' AddPatient keeps the same check and adds nothing while the check fails.
        Assert.False(Api.AddPatient(Patient))
        Patient.LastName = "Smith"
        Assert.True(Api.CheckPatient(Patient), Api.ErrorMessage)
    End Sub

    ' A grid of an outside program, bound to a patient list, commits a changed row
    ' (EndEdit); a cancel (Esc) after that, with no edit begun, keeps what was committed.
    <Fact> _
    Public Sub CancelAfterACommittedEditKeepsThePatient()
        Dim Patients As New blPatients
        Patients.Add(Data.NewPatient("Before"))
        Dim Bs As New BindingSource(Patients, Nothing)
        Patients(0).LastName = "After"
        Bs.EndEdit()
        Bs.CancelEdit()
        Assert.Equal("After", Patients(0).LastName)
    End Sub

    <Fact> _
    Public Sub AddedPatientAndClaimShowInTheProgramsData()
        Dim Api As IExtAPI = New ZENTEVEL.ZENTEVELExtAPI
        Assert.True(Api.Login("demo", "demo"), Api.ErrorMessage)

        Dim Patient As blPatients.drPatient = Data.NewPatient("Apitest")
        ' The API writes the new PAN back into the object it was given, and GetPatient below looks
        ' the patient up by it.
        Assert.True(Api.AddPatientGetPAN(Patient), Api.ErrorMessage)
        Assert.NotEqual("", Patient.PAN)
        Dim Back As blPatients.drPatient = Api.GetPatient(Patient.PAN)
        Assert.NotNull(Back)
        Assert.Equal("Apitest", Back.LastName)
        Assert.Equal(New Date(1970, 1, 2), Back.DOB)
        Assert.Equal(ExtAPIData.ProviderCode, Back.ProviderCode)
        Assert.Equal(ExtAPIData.InsuranceCode, Back.InsurPrimary.InsuranceCode)

        Dim Claim As New blClaims.drClaim
        Claim.PAN = Patient.PAN
        Claim.DOS = New Date(2024, 5, 6)
        Dim Line As New blProcedureLines.drProcedureLine
        Line.UnitsCharge = 120D
        Claim.ProcedureLines.Add(Line)
        ' AddClaimWithPAN finds the patient by PAN and sets Claim.Id, which the queries below use.
        Assert.True(Api.AddClaimWithPAN(Claim), Api.ErrorMessage)

        ' The rows the program's Patients Data and Claims lists read.
        Dim dtPat As DataTable = Api.GetData("select ID, LASTNAME, PAN from PATIENT1 where ID=" & Back.Id.ToString)
        Assert.Equal(1, dtPat.Rows.Count)
        Assert.Equal(Patient.PAN, CStr(dtPat.Rows(0)("PAN")).Trim)
        Dim dtClaim As DataTable = Api.GetData("select ID, IDPATIENT, TOTALCHARG, IDINSUR from CLAIMS where ID=" & Claim.Id.ToString)
        Assert.Equal(1, dtClaim.Rows.Count)
        Assert.Equal(Back.Id, CInt(dtClaim.Rows(0)("IDPATIENT")))
        ' The claim's total is the sum of its lines' UnitsCharge, here the single 120 line.
        Assert.Equal(120D, CDec(dtClaim.Rows(0)("TOTALCHARG")))
        ' The claim gets its insurance from the patient's primary policy, the INSUR row inserted
        ' with ID 990002.
        Assert.Equal(990002, CInt(dtClaim.Rows(0)("IDINSUR")))
        ' One TRANSACT row for the one procedure line.
        Assert.Equal(1, Api.GetData("select ID from TRANSACT where IDCLAIMS=" & Claim.Id.ToString).Rows.Count)

        Dim IsFound As Boolean = False
        For Each Ins As blInsurances.drInsurance In Api.GetInsurances()
            If Ins.Code = ExtAPIData.InsuranceCode Then IsFound = True
        Next
        Assert.True(IsFound)
    End Sub

    <Fact> _
    Public Sub TheContractIsImplementedAsWritten()
        Dim Api As IExtAPI = New ZENTEVEL.ZENTEVELExtAPI
        Assert.Equal(1, CInt(IExtAPI.ModuleCode.Patients))
        Assert.Equal(3, CInt(IExtAPI.ModuleCode.Reindex))
        Assert.Equal(1, CInt(IExtAPI.RunMode.MDI))
        ' GetMethods on an interface also returns its property accessors, so GetFunctions must
        ' count those as well.
        Assert.Equal(GetType(IExtAPI).GetMethods().Length, Api.GetFunctions().Count)
        Assert.Equal("Invalid User ID or Password!", Api.GetErrorCodes().GetMessage(blErrorCodes.WrongLogin))
        ' A fresh instance with no Login refuses to launch and sets NotLogged.
        Assert.False(Api.LaunchZENTEVEL(IExtAPI.ModuleCode.Patients, IExtAPI.RunMode.Modal))
        Assert.Equal(blErrorCodes.NotLogged, Api.ErrorCode)
    End Sub

End Class
