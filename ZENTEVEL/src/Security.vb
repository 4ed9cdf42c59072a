Imports System.Net.NetworkInformation

''' <summary>
''' Login of the user at the keyboard and that user's rights. The rights are the ENxxx columns of
''' the user's USERS row (decoded by DM.Users); the providers the user may see come from DM.GetScu.
''' </summary>
Public Class Security

    ''' <summary>
    ''' One right group of the user, named by its USERS column: ENSETUP, ENPATIENT, ENREPORT...
    ''' Edit and Delete come from the columns of the same name with EDIT and DELETE appended.
    ''' </summary>
    Public Class Right
        Public CanAccess As Boolean
        Public CanEdit As Boolean
        Public CanDelete As Boolean
        Public EnRptClaim As Boolean
        Public EnRptList As Boolean
        Public EnRptFinancial As Boolean
        Public EnRptPatient As Boolean
        Public EnRptSch As Boolean
    End Class

    Public IsLogged As Boolean = False
    Private rwUser As DataRow = Nothing
    Private IsAllProviders As Boolean = True
    Private UserIdProvs As String = "-1"

    ''' <summary>
    ''' User Id and password are compared trimmed and in upper case (the first user is DEMO/DEMO).
    ''' A user without the login right is refused. On success the user becomes Main.IdUser and
    ''' Main.cUser, the LOGIN row takes this machine's address and the login is written to the
    ''' audit trail.
    ''' </summary>
    Public Function Login(ByVal sUserId As String, ByVal sPassword As String) As Boolean
        IsLogged = False
        rwUser = Nothing
        Dim dv As DataView = DM.Users.GetDataView()
        If dv Is Nothing Then Return False

        Dim rw As DataRow
        ' Rows of a copy: the screens empty the shared users table when they close (FrUsers).
        For Each rw In dv.Table.Copy.Rows
            If CStr(rw("LOGINID")).Trim.ToUpper = sUserId.Trim.ToUpper AndAlso _
               CStr(rw("LOGINPASS")).Trim.ToUpper = sPassword.Trim.ToUpper AndAlso _
               CBool(rw("ENLOGIN")) Then
                rwUser = rw
                Exit For
            End If
        Next
        If rwUser Is Nothing Then Return False

        IsLogged = True
        IdUser = CInt(rwUser("ID"))
        cUser = CStr(rwUser("LOGINID")).Trim
        RefreshUsers()

        US.SetMacAddress(GetMacAddress())
        If IsFileExist(DbfDataPath & "LOGIN.DBF") Then
            DM.Login.DeleteRowById(IdUser)
            Dim rwLogin As DataRow = DM.Login.GetRowAddById(0)
            rwLogin("ID") = IdUser
            rwLogin("USERMAC") = US.MACaddress
            DS.GetInsertCommand("LOGIN", rwLogin, IdUser, DM.GetConnection).ExecuteNonQuery()
        End If
        If IsFileExist(DbfDataPath & "AUDITTRAIL.DBF") Then
            DM.SaveAuditTrailData("", C_ID_EMPTY, #12/30/1899#, "", "Log In")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Rereads the logged user's row and providers, after Users or Providers were changed.
    ''' </summary>
    Public Sub RefreshUsers()
        If Not IsLogged Then Return
        Dim nId As Integer = CInt(rwUser("ID"))
        Dim dv As DataView = DM.Users.GetDataView()
        Dim rw As DataRow
        For Each rw In dv.Table.Copy.Rows
            If CInt(rw("ID")) = nId Then
                rwUser = rw
                Exit For
            End If
        Next

        Dim Scu As arScu = DM.GetScu(nId)
        IsAllProviders = Scu.ItemLast.IsAllProviders
        Scu.ItemLast.RefreshUserIdProvs()
        UserIdProvs = Scu.ItemLast.UserIdProvs
    End Sub

    Public Function GetRight(ByVal sRight As String) As Right
        Dim oRight As New Right
        If rwUser Is Nothing Then Return oRight
        sRight = sRight.Trim.ToUpper
        oRight.CanAccess = _GetFlag(sRight)
        oRight.CanEdit = _GetFlag(sRight & "EDIT")
        oRight.CanDelete = _GetFlag(sRight & "DELETE")
        If sRight = "ENREPORT" Then
            oRight.EnRptClaim = _GetFlag("ENRPTCLAIM")
            oRight.EnRptList = _GetFlag("ENRPTLIST")
            oRight.EnRptFinancial = _GetFlag("ENRPTFINANCIAL")
            oRight.EnRptPatient = _GetFlag("ENRPTPATIENT")
            oRight.EnRptSch = _GetFlag("ENRPTSCH")
        End If
        Return oRight
    End Function

    ''' <summary>
    ''' The condition put after a provider id column: " in (4,9) " for the selected providers,
    ''' " in (-1) " when none is selected, " >= 0 " when the user sees all providers.
    ''' </summary>
    Public Function GetUserFilterIn() As String
        If IsAllProviders Then Return " >= 0 "
        Return " in (" & UserIdProvs & ") "
    End Function

    ''' <summary>
    ''' The where clause for PHYS: empty when the user sees all providers.
    ''' </summary>
    Public Function GetUserFilter() As String
        If IsAllProviders Then Return ""
        Return "where ID" & GetUserFilterIn()
    End Function

    Private Function _GetFlag(ByVal sColumn As String) As Boolean
        If Not rwUser.Table.Columns.Contains(sColumn) Then Return False
        If TypeOf rwUser(sColumn) Is DBNull Then Return False
        Return CBool(rwUser(sColumn))
    End Function

    ''' <summary>
    ''' The address of the first working network card that is not the loopback one.
    ''' </summary>
    Private Function GetMacAddress() As String
        Try
            Dim oNic As NetworkInterface
            For Each oNic In NetworkInterface.GetAllNetworkInterfaces()
                If oNic.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso _
                   oNic.GetPhysicalAddress.ToString <> "" Then
                    Return oNic.GetPhysicalAddress.ToString
                End If
            Next
        Catch
        End Try
        Return Environment.MachineName
    End Function

End Class
