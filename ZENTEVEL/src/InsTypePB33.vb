''' <summary>
''' Maps numeric insurance ID type ids to two-letter codes and display names. A fixed set of
''' built-in types lives in public Id/Name/Code field triples, and any other id is handed to
''' Main.DM.InsIdTypes.GetInsIdType. The lookups compare against the current field values rather
''' than constants, so LoadIds should run first: it replaces the Worker's Comp id with the one
''' stored in the INSTYPE table. Until then that id is -1.
''' </summary>
Public Class InsTypePB33

    Public IdStateLicense As Integer = 3
    Public NameStateLicense As String = "State License"
    Public CodeStateLicense As String = "0B"

    Public IdBlueCross As Integer = 5
    Public NameBlueCross As String = "Blue Cross"
    Public CodeBlueCross As String = "1A"

    Public IdBlueShield As Integer = 6
    Public NameBlueShield As String = "Blue Shield"
    Public CodeBlueShield As String = "1B"

    Public IdMedicare As Integer = 7
    Public NameMedicare As String = "Medicare"
    Public CodeMedicare As String = "1C"

    Public IdMedicaid As Integer = 8
    Public NameMedicaid As String = "Medicaid"
    Public CodeMedicaid As String = "1D"

    Public IdProviderUPIN As Integer = 2
    Public NameProviderUPIN As String = "Provider UPIN"
    Public CodeProviderUPIN As String = "1G"

    Public IdCHAMPUS As Integer = 9
    Public NameCHAMPUS As String = "CHAMPUS"
    Public CodeCHAMPUS As String = "1H"

    Public IdPreferredProvider As Integer = 10
    Public NamePreferredProvider As String = "Preferred Provider #"
    Public CodePreferredProvider As String = "B3"

    Public IdHealthMaintenance As Integer = 11
    Public NameHealthMaintenance As String = "Health Maintenance"
    Public CodeHealthMaintenance As String = "BQ"

    Public IdEmployersID As Integer = 12
    Public NameEmployersID As String = "Employer's ID"
    Public CodeEmployersID As String = "EI"

    Public IdClinic As Integer = 13
    Public NameClinic As String = "Clinic #"
    Public CodeClinic As String = "FH"

    Public IdCommercial As Integer = 14
    Public NameCommercial As String = "Commercial"
    Public CodeCommercial As String = "G2"

    Public IdCommercialG5 As Integer = 18
    Public NameCommercialG5 As String = "Commercial-G5"
    Public CodeCommercialG5 As String = "G5"

    Public IdSSN As Integer = 15
    Public NameSSN As String = "SSN"
    Public CodeSSN As String = "SY"

    Public IdUSIN As Integer = 16
    Public NameUSIN As String = "USIN"
    Public CodeUSIN As String = "U3"

    Public IdStateIndustrialAccident As Integer = 17
    Public NameStateIndustrialAccident As String = "State Industrial Accident"
    Public CodeStateIndustrialAccident As String = "X5"

    ''' <summary>
    ''' -1 is only a starting value. LoadIds overwrites it with the ID of the INSTYPE row whose NAME
    ''' matches "Worker's Comp", and it stays -1 if no row matches.
    ''' </summary>
    Public IdWorkersComp As Integer = -1
    Public NameWorkersComp As String = "Worker's Comp"
    Public CodeWorkersComp As String = "WC"

    ''' <summary>
    ''' Looks the id up among the built-in fields first and falls back to the data manager for
    ''' anything else. GetNameById keeps the same case order so that an id yields a matching code
    ''' and name.
    ''' </summary>
    Public Function GetCodeById(ByVal IdType As Integer) As String
        ' The Case values are fields read at run time, and the first match wins. If LoadIds sets
        ' IdWorkersComp to an id that a built-in type already uses, the earlier built-in entry is
        ' returned instead of "WC".
        Select Case IdType
            Case IdBlueCross
                Return CodeBlueCross
            Case IdBlueShield
                Return CodeBlueShield
            Case IdCHAMPUS
                Return CodeCHAMPUS
            Case IdClinic
                Return CodeClinic
            Case IdCommercial
                Return CodeCommercial
            Case IdCommercialG5
                Return CodeCommercialG5
            Case IdEmployersID
                Return CodeEmployersID
            Case IdHealthMaintenance
                Return CodeHealthMaintenance
            Case IdMedicaid
                Return CodeMedicaid
            Case IdMedicare
                Return CodeMedicare
            Case IdPreferredProvider
                Return CodePreferredProvider
            Case IdProviderUPIN
                Return CodeProviderUPIN
            Case IdSSN
                Return CodeSSN
            Case IdStateIndustrialAccident
                Return CodeStateIndustrialAccident
            Case IdStateLicense
                Return CodeStateLicense
            Case IdUSIN
                Return CodeUSIN
            Case IdWorkersComp
                Return CodeWorkersComp
            Case Else
                ' Ids that are not built in rely on GetInsIdType. What happens for an id it does
                ' not know is decided there, not here.
                Return Main.DM.InsIdTypes.GetInsIdType(IdType).Code
        End Select
    End Function

    ''' <summary>
    ''' Same ordered Select Case as GetCodeById, so the same first-match rule applies when
    ''' IdWorkersComp collides with another built-in id.
    ''' </summary>
    Public Function GetNameById(ByVal IdType As Integer) As String
        Select Case IdType
            Case IdBlueCross
                Return NameBlueCross
            Case IdBlueShield
                Return NameBlueShield
            Case IdCHAMPUS
                Return NameCHAMPUS
            Case IdClinic
                Return NameClinic
            Case IdCommercial
                Return NameCommercial
            Case IdCommercialG5
                Return NameCommercialG5
            Case IdEmployersID
                Return NameEmployersID
            Case IdHealthMaintenance
                Return NameHealthMaintenance
            Case IdMedicaid
                Return NameMedicaid
            Case IdMedicare
                Return NameMedicare
            Case IdPreferredProvider
                Return NamePreferredProvider
            Case IdProviderUPIN
                Return NameProviderUPIN
            Case IdSSN
                Return NameSSN
            Case IdStateIndustrialAccident
                Return NameStateIndustrialAccident
            Case IdStateLicense
                Return NameStateLicense
            Case IdUSIN
                Return NameUSIN
            Case IdWorkersComp
                Return NameWorkersComp
            Case Else
                ' Non-built-in names also come from GetInsIdType, keeping them in step with the
                ' codes GetCodeById returns.
                Return Main.DM.InsIdTypes.GetInsIdType(IdType).Name
        End Select
    End Function

    ''' <summary>
    ''' Scans every INSTYPE row to find the Worker's Comp id; call it before either lookup if
    ''' Worker's Comp ids must match the database.
    ''' </summary>
    Public Sub LoadIds()
        Dim Tmp As DataView = Main.DM.GetData("select * from INSTYPE")
        Dim i As Integer
        For i = 0 To Tmp.Count - 1
            ' Both sides are trimmed and upper-cased, so " worker's comp" matches. The loop does
            ' not stop at a match, so when several rows match, the last one's ID is kept.
            If CStr(Tmp(i)("NAME")).Trim.ToUpper = NameWorkersComp.Trim.ToUpper Then _
                IdWorkersComp = CInt(Tmp(i)("ID"))
        Next
        ' Clears the underlying table and disposes the view once the scan is done; nothing keeps a
        ' reference to the data afterwards.
        Tmp.Table.Clear()
        Tmp.Dispose()
        Tmp = Nothing
    End Sub

End Class
