''' <summary>
''' The providers each user may see (USERDATA rows of TYPE C_ID_USERALLPROVIDERS, VALUEID the
''' provider id, or C_ID_ALLPROVIDERS for all of them; a user without rows sees all) and the audit
''' trail.
''' </summary>
Partial Friend Class DataManager

    ''' <summary>
    ''' One drScu for the user, its Providers holding every provider with IsSelected set.
    ''' </summary>
    Friend Function GetScu(ByVal IdUser As Integer) As arScu
        Dim Scu As New arScu
        Dim IdProvs As New ArrayList
        Scu.AddScu(IdUser)
        With Scu.ItemLast
            .Providers = GetProviders(arProviders.SortFields.CODE)
            Dim dt As New DataTable
            Using Cmd As New OleDb.OleDbCommand("select VALUEID from USERDATA where IDUSERS=? and TYPE=?", GetConnection)
                Cmd.Parameters.AddWithValue("?", IdUser)
                Cmd.Parameters.AddWithValue("?", C_ID_USERALLPROVIDERS)
                Using da As New OleDb.OleDbDataAdapter(Cmd)
                    da.Fill(dt)
                End Using
            End Using
            .IsNewScu = (dt.Rows.Count = 0)
            .IsAllProviders = .IsNewScu
            For Each rw As DataRow In dt.Rows
                If CInt(rw("VALUEID")) = C_ID_ALLPROVIDERS Then
                    .IsAllProviders = True
                Else
                    IdProvs.Add(CInt(rw("VALUEID")))
                End If
            Next
            For i As Integer = 0 To .Providers.Count - 1
                .Providers(i).IsSelected = .IsAllProviders OrElse IdProvs.Contains(.Providers(i).Id)
            Next
            .RefreshUserIdProvs()
        End With
        Return Scu
    End Function

    ''' <summary>
    ''' Replaces the user's provider rows by the ones in Scu.ItemLast.
    ''' </summary>
    Friend Sub SaveScu(ByVal Scu As arScu)
        Dim oScu As arScu.drScu = Scu.ItemLast
        Using Cmd As New OleDb.OleDbCommand("delete from USERDATA where IDUSERS=? and TYPE=?", GetConnection)
            Cmd.Parameters.AddWithValue("?", oScu.IdUser)
            Cmd.Parameters.AddWithValue("?", C_ID_USERALLPROVIDERS)
            Cmd.ExecuteNonQuery()
        End Using
        If oScu.IsAllProviders Then
            _InsertScu(oScu.IdUser, C_ID_ALLPROVIDERS)
        Else
            For i As Integer = 0 To oScu.Providers.Count - 1
                If oScu.Providers(i).IsSelected Then _InsertScu(oScu.IdUser, oScu.Providers(i).Id)
            Next
            ' A user with no provider selected keeps one row, so it is not taken for a new user.
            If Not oScu.Providers.IsSomeSelected() Then _InsertScu(oScu.IdUser, C_ID_EMPTY)
        End If
        oScu.IsNewScu = False
        oScu.RefreshUserIdProvs()
    End Sub

    Private Sub _InsertScu(ByVal IdUser As Integer, ByVal IdValue As Integer)
        Dim nId As Integer = PK.GetNewId
        Using Cmd As New OleDb.OleDbCommand("insert into USERDATA (ID,IDUSERS,TYPE,VALUEID) values (?,?,?,?)", GetConnection)
            Cmd.Parameters.AddWithValue("?", nId)
            Cmd.Parameters.AddWithValue("?", IdUser)
            Cmd.Parameters.AddWithValue("?", C_ID_USERALLPROVIDERS)
            Cmd.Parameters.AddWithValue("?", IdValue)
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' One AUDITTRAIL row for the logged user: today's date and time, the module, patient, date,
    ''' data and action given.
    ''' </summary>
    Friend Sub SaveAuditTrailData(ByVal sModule As String, ByVal IdPatient As Integer, ByVal dDate As Date, ByVal sData As String, ByVal sAction As String)
        Dim rw As DataRow = AuditTrail.GetRowAddById(0)
        rw("DACTION") = Today
        rw("TIME") = Now.ToString("HH:mm:ss")
        rw("IDPATIENT") = IdPatient
        rw("MODULE") = Left(sModule, 8)
        rw("DATE") = dDate
        rw("ACTION") = Left(sAction, 25)
        rw("DATA") = Left(sData, 10)
        rw("USER") = Left(cUser & "", 20)
        AuditTrail.SaveRowById(rw, 0)
    End Sub

    ''' <summary>
    ''' Deletes the audit trail rows older than SysInfo's AUDTRLDAYS days, when that is set.
    ''' </summary>
    Friend Sub CheckAuditTrail4Clear()
        If Not IsFileExist(DbfDataPath & "AUDITTRAIL.DBF") OrElse Not SI.IsAutoClearAuditTrail Then Return
        Using Cmd As New OleDb.OleDbCommand("delete from AUDITTRAIL where DACTION < ?", GetConnection)
            Cmd.Parameters.Add("?", OleDb.OleDbType.Date).Value = Today.AddDays(-SI.AuditTrailDays)
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Procedure codes for the procedure combos, sorted by CODE. nSelCount of -1 loads every row,
    ''' any other value rows 0 to nSelCount, as LoadalDiagnos does.
    ''' </summary>
    Friend Function LoadalProcCode(ByVal oFrWaitLoading As FrWaitLoading, ByVal nSelCount As Integer) As Boolean
        AlProcCode = New ArrayList()
        Dim v As DataView = ProcCode.GetDataView(True)
        If v Is Nothing Then Return False
        v.Sort = "CODE"
        Dim nIndex As Integer = v.Count - 1
        If nSelCount <> -1 AndAlso nSelCount < nIndex Then nIndex = nSelCount
        For i As Integer = 0 To nIndex
            Dim rwv As DataRowView = v.Item(i)
            AlProcCode.Add(New AlRwUniData(CInt(rwv("ID")), CStr(rwv("CODE")).Trim, CStr(rwv("NAME")).Trim, _
                                           CBool(rwv("INFORMAL")), CBool(rwv("ISNOTBILL")), CInt(rwv("IDMODIF")), CInt(rwv("IDMODIF2"))))
            _StepWaitLoading(oFrWaitLoading, i, nIndex)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Zip codes with their city and state, sorted by zip code.
    ''' </summary>
    Friend Function LoadAlZipCodes(ByVal oFrWaitLoading As FrWaitLoading) As Boolean
        AlZipCodes = New ArrayList()
        Dim v As DataView = ZipCodes.GetDataView()
        If v Is Nothing Then Return False
        v.Sort = "ZIPCODE"
        For i As Integer = 0 To v.Count - 1
            Dim rwv As DataRowView = v.Item(i)
            AlZipCodes.Add(New AlRwUniData(CStr(rwv("ZIPCODE")).Trim, CInt(rwv("ID")), CStr(rwv("CITY")).Trim, CStr(rwv("STATE")).Trim))
            _StepWaitLoading(oFrWaitLoading, i, v.Count - 1)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Moves the wait window's bar about 50 steps over a load, as LoadalDiagnos does.
    ''' </summary>
    Private Sub _StepWaitLoading(ByVal oFrWaitLoading As FrWaitLoading, ByVal nIndex As Integer, ByVal nLast As Integer)
        If oFrWaitLoading Is Nothing OrElse nLast < 50 Then Return
        If nIndex Mod (nLast \ 50) = 0 AndAlso oFrWaitLoading.PbLoading.Value < oFrWaitLoading.PbLoading.Maximum Then
            oFrWaitLoading.SetProgress(oFrWaitLoading.PbLoading.Value + 1)
        End If
    End Sub

End Class
