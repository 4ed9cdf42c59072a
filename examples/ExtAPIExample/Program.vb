''' <summary>
''' A short outside program of ZENTEVEL Office's API (IExtAPI): it logs in, adds a patient, reads
''' the patient back, adds a claim for the patient and reads the insurances.
'''
'''   mono ExtAPIExample.exe [program folder] [user] [password]
'''
''' The program folder is where ZENTEVEL.exe, ExtAPIZENTEVEL.dll and "ZENTEVEL Office.ini" are
''' (the ini file's DATAPATH names the data folder). The API is loaded from there, so it reads
''' that ini file and that data. User and password default to the demo user, demo / demo.
''' </summary>
Module Program

    Private ProgramFolder As String

    <STAThread()> _
    Function Main(ByVal args As String()) As Integer
        If args.Length > 0 Then
            ProgramFolder = IO.Path.GetFullPath(args(0))
        Else
            ProgramFolder = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, _
                "../../../../../ZENTEVEL/src/bin/Debug/net48"))
        End If
        ' ZENTEVEL.exe and ExtAPIZENTEVEL.dll are not copied beside this program; they are loaded
        ' from the program's folder, before Run needs them.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolveFromProgramFolder
        Return Run(IIf(args.Length > 1, args(1), "demo"), IIf(args.Length > 2, args(2), "demo"))
    End Function

    Private Function ResolveFromProgramFolder(ByVal sender As Object, ByVal e As ResolveEventArgs) As Reflection.Assembly
        Dim sName As String = New Reflection.AssemblyName(e.Name).Name
        For Each sFile As String In New String() {sName & ".exe", sName & ".dll"}
            Dim sPath As String = IO.Path.Combine(ProgramFolder, sFile)
            If IO.File.Exists(sPath) Then Return Reflection.Assembly.LoadFrom(sPath)
        Next
        Return Nothing
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Function Run(ByVal sUser As String, ByVal sPassword As String) As Integer
        ' The program's class of the contract. (A COM client, or a program run from ZENTEVEL's own
        ' folder, can also make it with CreateObject("ZENTEVEL.ExtAPI").)
        Dim Api As IExtAPI = New Global.ZENTEVEL.ZENTEVELExtAPI
        Console.WriteLine("ZENTEVEL Office " & Api.GetZENTEVELOfficeVersion() & " in " & Api.GetCurrentFolder())

        ' 1. Log in
        If Not Api.Login(sUser, sPassword) Then Return Failed(Api, "Login")
        Console.WriteLine("Logged in as " & Api.UserLoginId)

        ' 2. Add a patient, with the first provider and the first insurance of the practice
        Dim Providers As blProviders = Api.GetProviders()
        If Providers.Count = 0 Then Return Failed(Api, "No provider in the data")
        Dim Insurances As blInsurances = Api.GetInsurances()

        Dim Patient As New blPatients.drPatient
        Patient.LastName = "Example"
        Patient.FirstName = "Outside"
        Patient.Address1 = "1 Main Street"
        Patient.City = "Springfield"
        Patient.State = "IL"
        Patient.Zip = "62701"
        Patient.Sex = "F"
        Patient.DOB = New Date(1980, 3, 7)
        Patient.ProviderCode = Providers(0).Code
        If Insurances.Count > 0 Then
            Patient.InsurPrimary.InsuranceCode = Insurances(0).Code
            Patient.InsurPrimary.IdNo = "X123456789"
        End If
        If Not Api.AddPatientGetPAN(Patient) Then Return Failed(Api, "AddPatientGetPAN")
        Console.WriteLine("Added patient " & Patient.LastName & ", " & Patient.FirstName & " with PAN " & Patient.PAN)

        ' 3. Read it back
        Dim Back As blPatients.drPatient = Api.GetPatient(Patient.PAN)
        If Back Is Nothing Then Return Failed(Api, "GetPatient")
        Console.WriteLine("Read back: " & Back.PAN & " " & Back.LastName & ", " & Back.FirstName & _
                          ", born " & Back.DOB.ToShortDateString & ", provider " & Back.ProviderCode & _
                          ", primary insurance " & Back.InsurPrimary.InsuranceCode)

        ' 4. Add a claim for the patient, with one service line
        Dim Claim As New blClaims.drClaim
        Claim.PAN = Back.PAN
        Claim.DOS = Date.Today
        Dim Line As New blProcedureLines.drProcedureLine
        Line.UnitsCharge = 75D
        Line.UnitsDays = 1
        Claim.ProcedureLines.Add(Line)
        If Not Api.AddClaimWithPAN(Claim) Then Return Failed(Api, "AddClaimWithPAN")
        Console.WriteLine("Added claim " & Claim.Id & " of " & Claim.DOS.ToShortDateString & " for " & Claim.TotalCharge.ToString("0.00"))

        ' 5. Read the insurances
        Console.WriteLine("Insurances: " & Insurances.Count)
        For Each Ins As blInsurances.drInsurance In Api.GetInsurances()
            Console.WriteLine("  " & Ins.Code.PadRight(8) & Ins.Name)
        Next

        Api.Logout()
        Return 0
    End Function

    Private Function Failed(ByVal Api As IExtAPI, ByVal sStep As String) As Integer
        Console.WriteLine(sStep & " failed: " & Api.ErrorCode & " " & Api.ErrorMessage)
        Return 1
    End Function

End Module
