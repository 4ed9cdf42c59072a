''' <summary>
''' Holds the template field names as "Group.Name" strings and hands them out in per-group lists for
''' callers that list or match fields. Every field appears in exactly one of the eight lists: Claim
''' 12, Patient 20, Provider 14, Insurance 18 (Primary then Secondary), Company 8, Facility 7,
''' Referring 2 and System 1, making 82 in all. The fields are public and writable instance fields,
''' so each list holds whatever values this instance has when the method is called.
''' </summary>
Public Class WMFieldNames

    ''' <summary>
    ''' This is the only name with no group prefix and no dot, and only GetAsArraySystem returns it.
    ''' </summary>
    Public TodaysDate As String = "Today's Date"

    Public ClaimDateOfService As String = "Claim.Date of Service"
    Public ClaimDiagnosis1 As String = "Claim.Diagnosis 1"
    Public ClaimDiagnosis2 As String = "Claim.Diagnosis 2"
    Public ClaimDiagnosis3 As String = "Claim.Diagnosis 3"
    Public ClaimDiagnosis4 As String = "Claim.Diagnosis 4"
    ''' <summary>
    ''' The text after the group word can contain further dots, so it must not be read as the first
    ''' dot alone marking the field: for "Claim.Diagnosis.Description", a split on every dot gives
    ''' three parts, while a split on the first dot only gives "Claim" and "Diagnosis.Description".
    ''' </summary>
    Public ClaimDiagnosisDescription As String = "Claim.Diagnosis.Description"
    Public ClaimDiagnosisId As String = "Claim.DiagnosisID"
    Public ClaimModifier As String = "Claim.Modifier"
    Public ClaimProcedureDescription As String = "Claim.Procedure Description"
    Public ClaimProcedureID As String = "Claim.Procedure ID"
    Public ClaimUnits As String = "Claim.Units"
    Public ClaimDollars As String = "Claim.Dollars"
    Public CompanyAddress1 As String = "Company.Address 1"
    Public CompanyAddress2 As String = "Company.Address 2"
    Public CompanyCity As String = "Company.City"
    Public CompanyContact As String = "Company.Contact"
    Public CompanyName As String = "Company.Name"
    Public CompanyPhone As String = "Company.Phone"
    Public CompanyState As String = "Company.State"
    Public CompanyZip As String = "Company.Zip"
    Public FacilityAddress As String = "Facility.Address"
    Public FacilityCity As String = "Facility.City"
    Public FacilityFax As String = "Facility.Fax"
    Public FacilityName As String = "Facility.Name"
    Public FacilityPhone As String = "Facility.Phone"
    Public FacilityState As String = "Facility.State"
    Public FacilityZip As String = "Facility.Zip"
    Public PatientAddress1 As String = "Patient.Address 1"
    Public PatientAddress2 As String = "Patient.Address 2"
    Public PatientBirthday As String = "Patient.Birthday"
    Public PatientCellPhone As String = "Patient.Cell Phone"
    Public PatientCity As String = "Patient.City"
    Public PatientFirstName As String = "Patient.First Name"
    Public PatientHomePhone As String = "Patient.Home Phone"
    Public PatientLastName As String = "Patient.Last Name"
    Public PatientLawyer As String = "Patient.Lawyer"
    Public PatientMaritalStatus As String = "Patient.Marital Status"
    Public PatientPAN As String = "Patient.PAN"
    ''' <summary>
    ''' "Patient.Prim.Ins.ID" also has several dots, so the group word is the part before the first
    ''' dot and the rest is one field name.
    ''' </summary>
    Public PatientPriInsurId As String = "Patient.Prim.Ins.ID"
    Public PatientPriInsurGroupId As String = "Patient.Prim.Ins.Group ID"
    Public PatientSecInsurId As String = "Patient.Sec.Ins.ID"
    Public PatientSecInsurGroupId As String = "Patient.Sec.Ins.Group ID"
    Public PatientSex As String = "Patient.Sex"
    Public PatientSSN As String = "Patient.SSN"
    Public PatientState As String = "Patient.State"
    Public PatientWorkPhone As String = "Patient.Work Phone"
    Public PatientZip As String = "Patient.Zip"
    Public ProviderAddress1 As String = "Provider.Address 1"
    Public ProviderAddress2 As String = "Provider.Address 2"
    Public ProviderCellPhone As String = "Provider.Cell Phone"
    Public ProviderCity As String = "Provider.City"
    Public ProviderFax As String = "Provider.Fax"
    Public ProviderFirstName As String = "Provider.First Name"
    Public ProviderInsuranceID As String = "Provider.Insurance ID"
    Public ProviderLastName As String = "Provider.Last Name"
    Public ProviderLicense As String = "Provider.License #"
    Public ProviderPhone As String = "Provider.Phone"
    Public ProviderState As String = "Provider.State"
    Public ProviderTaxID As String = "Provider.Tax ID"
    Public ProviderUPIN As String = "Provider.UPIN"
    Public ProviderZip As String = "Provider.Zip"
    ''' <summary>
    ''' The Primary and Secondary fields have their own group words, but both sets are returned
    ''' together by GetAsArrayInsurance and not by methods named after them.
    ''' </summary>
    Public PrimaryAddress1 As String = "Primary.Address 1"
    Public PrimaryAddress2 As String = "Primary.Address 2"
    Public PrimaryCellPhone As String = "Primary.Cell Phone"
    Public PrimaryCity As String = "Primary.City"
    Public PrimaryFax As String = "Primary.Fax"
    Public PrimaryName As String = "Primary.Name"
    Public PrimaryPhone As String = "Primary.Phone"
    Public PrimaryState As String = "Primary.State"
    Public PrimaryZip As String = "Primary.Zip"
    Public SecondaryAddress1 As String = "Secondary.Address 1"
    Public SecondaryAddress2 As String = "Secondary.Address 2"
    Public SecondaryCellPhone As String = "Secondary.Cell Phone"
    Public SecondaryCity As String = "Secondary.City"
    Public SecondaryFax As String = "Secondary.Fax"
    Public SecondaryName As String = "Secondary.Name"
    Public SecondaryPhone As String = "Secondary.Phone"
    Public SecondaryState As String = "Secondary.State"
    Public SecondaryZip As String = "Secondary.Zip"
    ''' <summary>
    ''' Only a first and a last name are defined for this group, with no address or phone.
    ''' </summary>
    Public ReferringFirstName As String = "Referring.First Name"
    Public ReferringLastName As String = "Referring.Last Name"

    ''' <summary>
    ''' Builds a new list on each call, so a caller can sort or change the one it gets without
    ''' affecting later calls or other callers.
    ''' </summary>
    Public Function GetAsArrayClaim() As ArrayList
        Dim ret As New ArrayList
        ret.Add(Me.ClaimDateOfService) '= "Claim.Date of Service"
        ret.Add(Me.ClaimDiagnosis1) '= "Claim.Diagnosis 1"
        ret.Add(Me.ClaimDiagnosis2) '= "Claim.Diagnosis 2"
        ret.Add(Me.ClaimDiagnosis3) '= "Claim.Diagnosis 3"
        ret.Add(Me.ClaimDiagnosis4) '= "Claim.Diagnosis 4"
        ret.Add(Me.ClaimDiagnosisDescription) '= "Claim.Diagnosis.Description"
        ret.Add(Me.ClaimDiagnosisId) '= "Claim.DiagnosisID"
        ' The list is in alphabetical order, so Dollars comes before Modifier here even though the
        ' fields are declared the other way round.
        ret.Add(Me.ClaimDollars) '= "Claim.Dollars"
        ret.Add(Me.ClaimModifier) '= "Claim.Modifier"
        ret.Add(Me.ClaimProcedureDescription) '= "Claim.Procedure Description"
        ret.Add(Me.ClaimProcedureID) '= "Claim.Procedure ID"
        ret.Add(Me.ClaimUnits) '= "Claim.Units"

        ' Returns 12 entries.
        Return ret
    End Function

    ''' <summary>
    ''' Returns the 20 Patient names, including the insurance IDs and group IDs stored on the
    ''' patient, which are not part of the Insurance list.
    ''' </summary>
    Public Function GetAsArrayPatient() As ArrayList
        Dim ret As New ArrayList
        ret.Add(Me.PatientAddress1) '= "Patient.Address 1"
        ret.Add(Me.PatientAddress2) '= "Patient.Address 2"
        ret.Add(Me.PatientBirthday) '= "Patient.Birthday"
        ret.Add(Me.PatientCellPhone) '= "Patient.Cell Phone"
        ret.Add(Me.PatientCity) '= "Patient.City"
        ret.Add(Me.PatientFirstName) '= "Patient.First Name"
        ret.Add(Me.PatientHomePhone) '= "Patient.Home Phone"
        ret.Add(Me.PatientLastName) '= "Patient.Last Name"
        ret.Add(Me.PatientLawyer) '= "Patient.Lawyer"
        ret.Add(Me.PatientMaritalStatus) '= "Patient.Marital Status"
        ret.Add(Me.PatientPAN) '= "Patient.PAN"
        ' The Group ID entry follows the ID entry here, although "Prim.Ins.Group ID" would sort
        ' before "Prim.Ins.ID".
        ret.Add(Me.PatientPriInsurId) '= "Patient.Prim.Ins.ID"
        ret.Add(Me.PatientPriInsurGroupId) '= "Patient.Prim.Ins.Group ID"
        ret.Add(Me.PatientSecInsurId) '= "Patient.Sec.Ins.ID"
        ret.Add(Me.PatientSecInsurGroupId) '= "Patient.Sec.Ins.Group ID"
        ret.Add(Me.PatientSex) '= "Patient.Sex"
        ret.Add(Me.PatientSSN) '= "Patient.SSN"
        ret.Add(Me.PatientState) '= "Patient.State"
        ret.Add(Me.PatientWorkPhone) '= "Patient.Work Phone"
        ret.Add(Me.PatientZip) '= "Patient.Zip"

        Return ret
    End Function

    ''' <summary>
    ''' Returns the 14 Provider names in a new list.
    ''' </summary>
    Public Function GetAsArrayProvider() As ArrayList
        Dim ret As New ArrayList
        ret.Add(Me.ProviderAddress1) '= "Provider.Address 1"
        ret.Add(Me.ProviderAddress2) '= "Provider.Address 2"
        ret.Add(Me.ProviderCellPhone) '= "Provider.Cell Phone"
        ret.Add(Me.ProviderCity) '= "Provider.City"
        ret.Add(Me.ProviderFax) '= "Provider.Fax"
        ret.Add(Me.ProviderFirstName) '= "Provider.First Name"
        ret.Add(Me.ProviderInsuranceID) '= "Provider.Insurance ID"
        ret.Add(Me.ProviderLastName) '= "Provider.Last Name"
        ret.Add(Me.ProviderLicense) '= "Provider.License #"
        ret.Add(Me.ProviderPhone) '= "Provider.Phone"
        ret.Add(Me.ProviderState) '= "Provider.State"
        ret.Add(Me.ProviderTaxID) '= "Provider.Tax ID"
        ret.Add(Me.ProviderUPIN) '= "Provider.UPIN"
        ret.Add(Me.ProviderZip) '= "Provider.Zip"

        Return ret
    End Function

    ''' <summary>
    ''' Returns 18 entries: the nine Primary names first, then the nine Secondary names with the
    ''' same field suffixes in the same order.
    ''' </summary>
    Public Function GetAsArrayInsurance() As ArrayList
        Dim ret As New ArrayList
        ret.Add(Me.PrimaryAddress1) '= "Primary.Address 1"
        ret.Add(Me.PrimaryAddress2) '= "Primary.Address 2"
        ret.Add(Me.PrimaryCellPhone) '= "Primary.Cell Phone"
        ret.Add(Me.PrimaryCity) '= "Primary.City"
        ret.Add(Me.PrimaryFax) '= "Primary.Fax"
        ret.Add(Me.PrimaryName) '= "Primary.Name"
        ret.Add(Me.PrimaryPhone) '= "Primary.Phone"
        ret.Add(Me.PrimaryState) '= "Primary.State"
        ret.Add(Me.PrimaryZip) '= "Primary.Zip"
        ' From here on, each entry repeats a Primary entry above with only the group word changed.
        ret.Add(Me.SecondaryAddress1) '= "Secondary.Address 1"
        ret.Add(Me.SecondaryAddress2) '= "Secondary.Address 2"
        ret.Add(Me.SecondaryCellPhone) '= "Secondary.Cell Phone"
        ret.Add(Me.SecondaryCity) '= "Secondary.City"
        ret.Add(Me.SecondaryFax) '= "Secondary.Fax"
        ret.Add(Me.SecondaryName) '= "Secondary.Name"
        ret.Add(Me.SecondaryPhone) '= "Secondary.Phone"
        ret.Add(Me.SecondaryState) '= "Secondary.State"
        ret.Add(Me.SecondaryZip) '= "Secondary.Zip"

        Return ret
    End Function

    ''' <summary>
    ''' The result is a list holding just one entry, so callers can handle this group the same way
    ''' as the others.
    ''' </summary>
    Public Function GetAsArraySystem() As ArrayList
        Dim ret As New ArrayList
        ret.Add(Me.TodaysDate)
        Return ret
    End Function

    ''' <summary>
    ''' Returns the 8 Company names; unlike the other groups, Company has a Contact field and no
    ''' Fax.
    ''' </summary>
    Public Function GetAsArrayCompany() As ArrayList
        Dim ret As New ArrayList
        ret.Add(Me.CompanyAddress1)
        ret.Add(Me.CompanyAddress2)
        ret.Add(Me.CompanyCity)
        ret.Add(Me.CompanyContact)
        ret.Add(Me.CompanyName)
        ret.Add(Me.CompanyPhone)
        ret.Add(Me.CompanyState)
        ret.Add(Me.CompanyZip)
        Return ret
    End Function

    ''' <summary>
    ''' Facility has a single Address entry where the other groups have Address 1 and Address 2, so
    ''' it returns 7 names.
    ''' </summary>
    Public Function GetAsArrayFacility() As ArrayList
        Dim ret As New ArrayList
        ret.Add(Me.FacilityAddress)
        ret.Add(Me.FacilityCity)
        ret.Add(Me.FacilityFax)
        ret.Add(Me.FacilityName)
        ret.Add(Me.FacilityPhone)
        ret.Add(Me.FacilityState)
        ret.Add(Me.FacilityZip)
        Return ret
    End Function

    ''' <summary>
    ''' Returns the 2 Referring names, first name then last name.
    ''' </summary>
    Public Function GetAsArrayReferring() As ArrayList
        Dim ret As New ArrayList
        ret.Add(Me.ReferringFirstName)
        ret.Add(Me.ReferringLastName)
        Return ret
    End Function
End Class
