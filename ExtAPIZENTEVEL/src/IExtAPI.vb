''' <summary>
''' Defines the contract for an external program to work with the host system. A caller can log in
''' and out, read the user's login id and numeric id, and launch one of the listed modules either
''' modally or as an MDI child. Status properties report success, failure, login state and an error
''' message and code, while most data operations return only a Boolean. Reference tables and
''' business objects are exposed as read-only collections, and arbitrary SQL text can be run into a
''' DataTable. Patients, CFA claims and UB04 claims can be added, checked, updated or deleted, and
''' separate lookups map text codes and hours to integer ids.
''' </summary>
Public Interface IExtAPI

#Region " Enums "
    Enum ModuleCode
        None = 0
        Patients = 1
        Providers = 2
        Reindex = 3
    End Enum

    Enum RunMode
        Modal = 0
        MDI = 1
    End Enum
#End Region

#Region " Properties "
    ReadOnly Property UserLoginId() As String
    ReadOnly Property IdUser() As Integer

    ReadOnly Property IsOk() As Boolean
    ReadOnly Property IsError() As Boolean
    ReadOnly Property IsLoginned() As Boolean

    ReadOnly Property ErrorMessage() As String
    ReadOnly Property ErrorCode() As Integer
#End Region

#Region " Classes "
#End Region

#Region " User functions "
    Function GetCurrentFolder() As String
    Function GetZENTEVELOfficeVersion() As String
#End Region

#Region " Classes (BOs) "
    Function GetErrorCodes() As blErrorCodes
    Function GetFunctions() As blExtAPIFunctions
#End Region

#Region " Basic functions "
    Function Login(ByVal sUserLoginId As String, ByVal sPassword As String) As Boolean
    Sub Logout()

    Function LaunchZENTEVEL(ByVal nModule As ModuleCode, ByVal nRunMode As RunMode) As Boolean
#End Region

#Region " Database tables, readonly "

    Function GetInsurances() As blInsurances
    Function GetServicePlaces() As blServicePlaces
    Function GetServiceTypes() As blServiceTypes
    Function GetFacilities() As blFacilities

    Function GetProviders() As blProviders
#End Region

#Region " Get Data "
    Function GetData(ByVal sSQLCommand As String) As DataTable
#End Region

#Region " Patients "

    Function GetPatient(ByVal sPAN As String) As blPatients.drPatient
    Function CheckPatient(ByVal drPatient As blPatients.drPatient) As Boolean

    Function AddPatient(ByVal drPatient As blPatients.drPatient) As Boolean
    Function AddPatientGetPAN(ByVal drPatient As blPatients.drPatient) As Boolean
    Function UpdatePatient(ByVal drPatient As blPatients.drPatient) As Boolean
#End Region

#Region " Claims (CFA) "
    Function AddClaim(ByVal oClaim As blClaims.drClaim) As Boolean
    Function AddClaimWithPAN(ByVal oClaim As blClaims.drClaim) As Boolean
    Function CheckClaim(ByVal drClaim As blClaims.drClaim) As Boolean
    Function DeleteClaim(ByVal drClaim As blClaims.drClaim) As Boolean
    Function UpdateClaim(ByVal drClaim As blClaims.drClaim) As Boolean
#End Region

#Region " CFA - Facilities "
    Function AddFacility(ByVal drFacility As blFacilities.drFacility) As Boolean
#End Region

#Region " CFA - Service Places "
    Function AddServicePlace(ByVal drServicePlace As blServicePlaces.drServicePlace) As Boolean
#End Region

#Region " CFA - Service Types "
    Function AddServiceType(ByVal drServiceType As blServiceTypes.drServiceType) As Boolean

#End Region

#Region " CFA - Additional functions "
    Function GetPlaceOfServiceId(ByVal Code As String) As Integer
    Function GetTypeOfServiceId(ByVal Code As String) As Integer
    Function GetFacilityId(ByVal Code As String) As Integer
#End Region

#Region " UB04 Claims "
    Function AddUB04Claim(ByVal drUB04Claim As blUB04Claims.drUB04Claim) As Boolean
    Function DeleteUB04Claim(ByVal drUB04Claim As blUB04Claims.drUB04Claim) As Boolean
    Function UpdateUB04Claim(ByVal drUB04Claim As blUB04Claims.drUB04Claim) As Boolean
#End Region

#Region " UB04 Claims - Additional functions "
    Function GetHPPSId(ByVal Code As String) As Integer
    Function GetRevenueId(ByVal Code As String) As Integer
    Function GetAdmHrId(ByVal sHour As String) As Integer

#End Region

End Interface
