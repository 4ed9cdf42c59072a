' Wraps patient data kept in two tables, PATIENT1 and PATIENT2, which share the ID column. A
' joined DataSet cache (Dataset1) is filled by _LoadFullDataset the first time a method that
' checks IsLoaded runs. List views, primary-key lookups and column additions work against that
' cache, while single-row reads query the database fresh through Main.DM's connection. SaveRowById
' and DeleteRowById write both tables, then mirror the change into the cache when it exists. The
' remaining methods derive display names, linked insurer rows, a fee rate and renumbered PANs from
' these rows.
Imports System.Data
Imports OleDb

Public Class bsDbfDatasetPatient

    ''' <summary>
    ''' Joined rows of PATIENT1, PATIENT2 and the primary insurer code; Nothing until the first
    ''' load, and replaced as a whole on every reload.
    ''' </summary>
    Public Dataset1 As DataSet
    Public Table1Name As String = "PATIENT1"
    Public Table2Name As String = "PATIENT2"

    ''' <summary>
    ''' Lazy-load guard; GetDataView1(Boolean) clears it so the next access refetches the cache.
    ''' </summary>
    Private IsLoaded As Boolean = False

    Public Function DeleteRowById(ByVal CurId As Integer) As Boolean

        Dim IntData As OleDb.OleDbCommand
        ' Both tables are deleted by ID; the cache removal below stops at the first match, so it
        ' relies on IDs being unique in the cache.
        IntData = New OleDb.OleDbCommand("delete from PATIENT1 where ID=" + Trim(CurId.ToString), Main.DM.GetConnection)
        IntData.ExecuteNonQuery()
        IntData = New OleDb.OleDbCommand("delete from PATIENT2 where ID=" + Trim(CurId.ToString), Main.DM.GetConnection)
        IntData.ExecuteNonQuery()

        ' With no cache yet there is nothing to mirror, and the database delete already counts as
        ' success.
        If Dataset1 Is Nothing Then Return True


        Dim i As Integer
        For i = Dataset1.Tables(0).Rows.Count - 1 To 0 Step -1
            If CType(Dataset1.Tables(0).Rows(i).Item("ID"), Integer) = CurId Then
                Dataset1.Tables(0).Rows.RemoveAt(i)
                Exit For
            End If
        Next i

        Return True

    End Function

    Public Function GetFieldDateById(ByVal Id As Integer, ByVal sField As String) As DateTime
        Dim retRow1, retRow2 As DataRow
        retRow1 = GetRowById1(Id)
        ' A fixed sentinel DateTime stands for "patient not found"; only PATIENT1 columns can be
        ' named, since the row comes from GetRowById1.
        If retRow1 Is Nothing Then Return New DateTime(1899, 12, 30)
        retRow2 = retRow1
        retRow1 = Nothing
        Return retRow2(sField)
    End Function

    Public Function GetFieldStringById(ByVal Id As Integer, ByVal sField As String) As String
        Dim retRow1, retRow2 As DataRow
        retRow1 = GetRowById1(Id)
        ' "???" marks a missing patient, so callers can show it directly instead of testing for
        ' Nothing.
        If retRow1 Is Nothing Then Return "???"
        retRow2 = retRow1
        retRow1 = Nothing
        Return retRow2(sField)
    End Function

    Public Function GetFullName(ByVal IdPatient As Integer) As String
        Dim rw As DataRow
        rw = GetRowById1(IdPatient)
        If rw Is Nothing Then Return "Cannot found patient, ID:" + IdPatient.ToString
        Return GetFullName(rw)
    End Function

    Public Function GetFullName(ByVal rw As DataRow) As String
        If rw Is Nothing Then Return "???"
        Dim LName As String = CStr(rw("LASTNAME")).Trim
        Dim FName As String = CStr(rw("FIRSTNAME")).Trim
        Return GetFullName(LName, FName)
    End Function

    Public Function GetFullName(ByVal rw As DataRowView) As String
        Dim LName As String = CStr(rw("LASTNAME")).Trim
        Dim FName As String = CStr(rw("FIRSTNAME")).Trim
        Return GetFullName(LName, FName)
    End Function

    ''' <summary>
    ''' Trimmed parts are joined as "Last, First", or either part alone; for example ("Lee", "Ann")
    ''' gives "Lee, Ann", ("", "Ann") gives "Ann", and two empty parts give "".
    ''' </summary>
    Public Function GetFullName(ByVal sLastName As String, ByVal sFirstName As String) As String
        If sLastName.Length > 0 Then
            If sFirstName.Length > 0 Then
                Return sLastName + ", " + sFirstName
            Else
                Return sLastName
            End If
        ElseIf sFirstName.Length > 0 Then
            Return sFirstName
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Returns the lowest ID among PATIENT1 rows with this PAN, or 0 when there is none.
    ''' </summary>
    Public Function GetIdByPAN(ByVal PAN As String) As Integer

        Dim rw As DataRow
        ' The PAN is spliced into a quoted literal, so any value containing a single quote yields
        ' 0 without a query.
        If InStr(PAN, "'") > 0 Then Return 0
        rw = Main.DM.GetFirstRow("PATIENT1 WHERE PAN='" + PAN + "' ORDER BY ID")
        If rw Is Nothing Then Return 0
        Return rw("ID")

    End Function

    ''' <summary>
    ''' Finds the patient's link row of this insurance type, then loads that insurer through
    ''' Insur.GetRowById2; the secondary, tertiary and independent variants below follow the same
    ''' steps.
    ''' </summary>
    Public Function GetPrimaryInsurById(ByVal IdPatient As Integer) As DataRow
        Dim rw As DataRow
        Dim Ins_ID As Integer

        rw = Main.DM.GetInsRowByType(IdPatient, "Primary")
        GetPrimaryInsurById = Nothing
        ' A missing link leaves Ins_ID at 0, so the function returns Nothing instead of looking up
        ' insurer 0.
        If rw Is Nothing Then Ins_ID = 0 Else Ins_ID = rw("IDINSUR")
        If Ins_ID > 0 Then GetPrimaryInsurById = Main.DM.Insur.GetRowById2(Ins_ID)
    End Function

    Public Function GetSecondaryInsurById(ByVal IdPatient As Integer) As DataRow
        Dim rw As DataRow
        Dim Ins_ID As Integer

        rw = Main.DM.GetInsRowByType(IdPatient, "Secondary")
        GetSecondaryInsurById = Nothing
        If rw Is Nothing Then Ins_ID = 0 Else Ins_ID = rw("IDINSUR")
        If Ins_ID > 0 Then GetSecondaryInsurById = Main.DM.Insur.GetRowById2(Ins_ID)
    End Function

    Public Function GetTertiaryInsurById(ByVal IdPatient As Integer) As DataRow
        Dim rw As DataRow
        Dim Ins_ID As Integer

        rw = Main.DM.GetInsRowByType(IdPatient, "Tertiary")
        GetTertiaryInsurById = Nothing
        If rw Is Nothing Then Ins_ID = 0 Else Ins_ID = rw("IDINSUR")
        If Ins_ID > 0 Then GetTertiaryInsurById = Main.DM.Insur.GetRowById2(Ins_ID)
    End Function

    Public Function GetIndependentInsurById(ByVal IdPatient As Integer) As DataRow
        Dim rw As DataRow
        Dim Ins_ID As Integer

        rw = Main.DM.GetInsRowByType(IdPatient, "Independent")
        GetIndependentInsurById = Nothing
        If rw Is Nothing Then Ins_ID = 0 Else Ins_ID = rw("IDINSUR")
        If Ins_ID > 0 Then GetIndependentInsurById = Main.DM.Insur.GetRowById2(Ins_ID)
    End Function


    Public Function GetRowById1(ByVal CurId As Integer) As DataRow

        ' The full cache is loaded as a side effect, even though an existing row is read straight
        ' from the database.
        If Not IsLoaded Then
            If Not _LoadFullDataset() Then Return Nothing
        End If

        ' ID 0 means a new patient: a detached row with the cached table's joined schema, cleared
        ' by ClearFieldsInNewRow, which SaveRowById can later add to the cache with Rows.Add.
        If CurId = 0 Then
            Dim rw As DataRow
            rw = Dataset1.Tables(0).NewRow
            Main.DM.ClearFieldsInNewRow(rw, Table1Name)
            Return rw
        End If

        Dim InsuranceData As OleDb.OleDbCommand
        Dim InsuranceAdapter As OleDb.OleDbDataAdapter
        Dim InsuranceDataset As DataSet

        ' Querying fresh, not the cache, gives the saved state even when the cache is stale; the
        ' first row is returned, or Nothing when none matches.
        InsuranceData = New OleDb.OleDbCommand("select * from PATIENT1 where ID=" + Trim(CurId.ToString), Main.DM.GetConnection)
        InsuranceAdapter = New OleDb.OleDbDataAdapter
        InsuranceAdapter.SelectCommand = InsuranceData
        InsuranceDataset = New DataSet
        InsuranceAdapter.Fill(InsuranceDataset)

        If InsuranceDataset.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        Return InsuranceDataset.Tables(0).Rows(0)
    End Function

    Public Function GetRowById2(ByVal CurId As Integer) As DataRow

        If Not IsLoaded Then
            If Not _LoadFullDataset() Then Return Nothing
        End If

        If CurId = 0 Then
            Dim InsuranceData2 As OleDb.OleDbCommand
            Dim InsuranceAdapter2 As OleDb.OleDbDataAdapter
            Dim InsuranceDataset2 As DataSet

            Dim rw3 As DataRow
            ' The .F. condition matches no rows, so Fill only builds the PATIENT2 schema for the
            ' blank row.
            InsuranceData2 = New OleDb.OleDbCommand("select * from PATIENT2 where .F.", Main.DM.GetConnection)
            InsuranceAdapter2 = New OleDb.OleDbDataAdapter
            InsuranceAdapter2.SelectCommand = InsuranceData2
            InsuranceDataset2 = New DataSet
            InsuranceAdapter2.Fill(InsuranceDataset2)

            rw3 = InsuranceDataset2.Tables(0).NewRow
            Main.DM.ClearFieldsInNewRow(rw3, Table2Name)
            Return rw3
        Else

            Dim InsuranceData As OleDb.OleDbCommand
            Dim InsuranceAdapter As OleDb.OleDbDataAdapter
            Dim InsuranceDataset As DataSet

            InsuranceData = New OleDb.OleDbCommand("select * from PATIENT2 where ID=" + Trim(CurId.ToString), Main.DM.GetConnection)
            InsuranceAdapter = New OleDb.OleDbDataAdapter
            InsuranceAdapter.SelectCommand = InsuranceData
            InsuranceDataset = New DataSet
            InsuranceAdapter.Fill(InsuranceDataset)

            If InsuranceDataset.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return InsuranceDataset.Tables(0).Rows(0)

        End If

    End Function

    ''' <summary>
    ''' rw1 and rw2 hold the PATIENT1 and PATIENT2 values; CurId 0 inserts both under a new ID, and
    ''' any other ID updates both. The ID used is returned.
    ''' </summary>
    Public Function SaveRowById(ByVal rw1 As DataRow, ByVal rw2 As DataRow, ByVal CurId As Integer) As Integer

        Dim CurCommand As OleDb.OleDbCommand
        Dim NewId As Integer
        Dim rw, rw3 As DataRow

        If CurId = 0 Then

            ' The same new ID is written to both rows, which keeps the two tables joined on ID.
            NewId = Main.PK.GetNewId
            rw1("ID") = NewId
            rw2("ID") = NewId
            CurCommand = Main.DS.GetInsertCommand("PATIENT1", rw1, NewId, Main.DM.GetConnection)
            CurCommand.ExecuteNonQuery()
            CurCommand = Nothing
            CurCommand = Main.DS.GetInsertCommand("PATIENT2", rw2, NewId, Main.DM.GetConnection)
            CurCommand.ExecuteNonQuery()
            CurCommand = Nothing

            If Not Dataset1 Is Nothing Then

                ' Rows.Add only accepts a row created by this table, such as one from
                ' GetRowById1(0); rows from other tables are copied with ImportRow.
                If Dataset1.Tables(0) Is rw1.Table Then
                    Dataset1.Tables(0).Rows.Add(rw1)
                Else
                    Dataset1.Tables(0).ImportRow(rw1)
                End If

            End If


        Else

            NewId = CurId

            CurCommand = Main.DS.GetUpdateCommand("PATIENT1", rw1, CurId, Main.DM.GetConnection)
            CurCommand.ExecuteNonQuery()
            CurCommand = Nothing
            CurCommand = Main.DS.GetUpdateCommand("PATIENT2", rw2, CurId, Main.DM.GetConnection)
            CurCommand.ExecuteNonQuery()
            CurCommand = Nothing

            ' Rows.Find needs a primary key on the cached table.
            SetPrimaryKey("ID")
            If Not Dataset1 Is Nothing Then

                rw = Dataset1.Tables(0).Rows.Find(CurId)
                If rw Is Nothing Then

                    If Dataset1.Tables(0) Is rw1.Table Then
                        Dataset1.Tables(0).Rows.Add(rw1)
                    Else
                        Dataset1.Tables(0).ImportRow(rw1)
                    End If

                    Return NewId
                End If

                Dim sCol As String
                Dim ii As Integer
                ' Values are copied by column name, and only for columns that rw1's table also
                ' has; other cached columns keep their old values.
                With rw
                    With .Table
                        For ii = 0 To .Columns.Count - 1
                            sCol = .Columns(ii).ColumnName
                            If Not (rw1.Table.Columns(sCol) Is Nothing) Then
                                rw.Item(ii) = CType(rw1.Item(sCol), Object)
                            End If
                        Next
                    End With
                End With


            End If

        End If

        ' These assignments only clear local references; the caller's rows are untouched.
        rw1 = Nothing
        rw2 = Nothing
        rw = Nothing
        rw3 = Nothing

        Return NewId

    End Function

    Public Function SetPrimaryKey(ByVal ColumnName As String) As Boolean

        If Not IsLoaded Then
            If Not _LoadFullDataset() Then Return False
        End If

        Dim cols(1) As DataColumn

        cols(0) = Dataset1.Tables(0).Columns(ColumnName)
        Dataset1.Tables(0).PrimaryKey = cols

        cols = Nothing
        Return True
    End Function

    ''' <summary>
    ''' The view wraps the cached table with AllowNew off, so new patients are created through
    ''' GetRowById1(0) and SaveRowById, not through the view.
    ''' </summary>
    Public Function GetDataView1() As DataView

        If Not IsLoaded Then
            If Not _LoadFullDataset() Then Return Nothing
        End If

        Dim retDataview As DataView

        retDataview = New DataView(Dataset1.Tables(0))
        retDataview.AllowNew = False
        Return retDataview

    End Function

    Public Function GetDataView1(ByVal IsReLOad As Boolean) As DataView
        ' Clearing the flag makes GetDataView1 rerun _LoadFullDataset and build a new DataSet.
        IsLoaded = False
        Return GetDataView1()
    End Function

    Public Function AddColumn1(ByVal ColumnName As String) As Boolean

        If Not IsLoaded Then
            If Not _LoadFullDataset() Then Return False
        End If

        Dim ii As Integer


        For ii = 0 To Dataset1.Tables(0).Columns.Count - 1
            ' Only the existing names are trimmed and upper-cased, so ColumnName matches only when
            ' passed in upper case.
            If Trim(Dataset1.Tables(0).Columns(ii).ColumnName).ToUpper = ColumnName Then
                Return True
            End If
        Next


        Dataset1.Tables(0).Columns.Add(New DataColumn(ColumnName))
        Return True
    End Function

    ''' <summary>
    ''' Returns 0 for ID 0, for a missing fee match or for a missing insurer; otherwise it returns
    ''' the physician's flat rate or a FEE rate column.
    ''' </summary>
    Public Function GetRate(ByVal IdPatient As Integer) As Decimal
        Dim rw As DataRow = Nothing
        Dim FeeData1 As DataView
        Dim ii As Integer

        Dim FOUND_FEE As Boolean = False
        Dim PIns_Id As Integer
        Dim IdProv As Integer
        GetRate = 0

        If IdPatient = 0 Then Exit Function


        Dim rwPatient As DataRow
        ' The PATIENT2 row supplies the billing provider (IDPHYSPROV) and the NOINSUR flag.
        rwPatient = Main.DM.Patient.GetRowById2(IdPatient)

        Dim rwPIns As DataRow
        rwPIns = Main.DM.GetInsRowByType(IdPatient, "Primary")
        IdProv = rwPatient("IDPHYSPROV")
        If rwPIns Is Nothing Then
            PIns_Id = 0
        Else
            PIns_Id = rwPIns("IDINSUR")
        End If

        ' Uninsured patients take the provider's own RATE and never consult the FEE table.
        If CBool(rwPatient("NOINSUR")) = True Then
            Dim rwPhys As DataRow
            rwPhys = Main.DM.Phys.GetRowById2(IdProv)
            If Not rwPhys Is Nothing Then
                GetRate = CDec(rwPhys("RATE"))
            End If
        Else


            FeeData1 = Main.DM.GetData("select * from " + ("FEE where IDPROVIDER=" + IdProv.ToString))
            If FeeData1 Is Nothing Then Exit Function

            ' The first FEE row in row order that matches either the primary insurer or
            ' Main.C_ID_DEFAULT wins; for example, with rows [default, insurer 7] and primary
            ' insurer 7, the default row is chosen.
            For ii = 0 To FeeData1.Table.Rows.Count - 1
                rw = FeeData1.Table.Rows(ii)
                If CType(rw("IDINSUR"), Integer) = PIns_Id Then
                    FOUND_FEE = True
                    Exit For
                End If
                If (FOUND_FEE = False) AndAlso CType(rw("IDINSUR"), Integer) = Main.C_ID_DEFAULT Then
                    FOUND_FEE = True
                    Exit For
                End If
            Next

            If FOUND_FEE = True Then
                Dim rwIns As DataRow
                rwIns = Main.DM.Insur.GetRowById2(PIns_Id)
                ' A missing insurer row, including PIns_Id 0, leaves the rate at 0 even when a
                ' default fee row was found.
                If Not rwIns Is Nothing Then

                    ' The insurer's FEERATE picks the column: 3 gives RATE3, and any value outside
                    ' 1 to 5 falls back to RATE1.
                    Select Case CInt(rwIns("FEERATE"))
                        Case 1
                            GetRate = CType(rw("RATE1"), Decimal)
                            Exit Function
                        Case 2
                            GetRate = CType(rw("RATE2"), Decimal)
                            Exit Function
                        Case 3
                            GetRate = CType(rw("RATE3"), Decimal)
                            Exit Function
                        Case 4
                            GetRate = CType(rw("RATE4"), Decimal)
                            Exit Function
                        Case 5
                            GetRate = CType(rw("RATE5"), Decimal)
                            Exit Function
                    End Select

                    GetRate = CType(rw("RATE1"), Decimal)

                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Rewrites every PATIENT1 PAN. In PAN2 mode nNewPan is not used; in the other mode numbering
    ''' starts at nNewPan.
    ''' </summary>
    Public Sub CalcNewPANS(ByVal nNewPan As Integer)
        Dim Pat1View As DataView
        Dim i As Integer, rwPatView As DataRowView
        Dim nPat_id As Integer, sPat_name As String
        Dim sCurName As String = ""
        Dim nCount As Integer = -1

        If Main.SI.IsPAN2 Then
            '-------pan2

            Pat1View = Main.DM.GetData("select ID, upper(substr(LASTNAME,1,3)+substr(FIRSTNAME,1,2)) as PATNAME from PATIENT1 order by PATNAME,ID")
            ' Each key is the upper-cased first three letters of the last name plus the first two
            ' of the first name, and ordering by key then ID makes equal keys consecutive.
            Dim sPanCount As String

            For i = 0 To Pat1View.Count - 1
                rwPatView = Pat1View(i)
                nPat_id = rwPatView("ID")
                sPat_name = CStr(rwPatView("PATNAME")).Trim

                ' The counter restarts at 0 for each new key; for example, three patients with key
                ' ABCDE get ABCDE00, ABCDE01 and ABCDE02.
                If sCurName = sPat_name Then
                    nCount = nCount + 1
                Else
                    sCurName = sPat_name
                    nCount = 0
                End If


                ' Two digits are used up to 99, then three, so the 101st patient with a key gets
                ' suffix 100.
                If nCount > 99 Then
                    sPanCount = sCurName + nCount.ToString("D3")
                Else
                    sPanCount = sCurName + nCount.ToString("D2")

                End If

                ' The PAN is written between double quotes; the ID is appended as plain integer
                ' text.
                Main.DM.Execute("update PATIENT1 set PAN=" + Chr(34) + sPanCount + Chr(34) + " where ID=" + nPat_id.ToString)

            Next

        Else
            '-------pan1-------

            Dim nNewPan1 As Integer = nNewPan
            ' Sequential PANs follow ID order: starting at 100 with three patients gives 100, 101
            ' and 102, and 103 is stored below as the next PAN.
            Pat1View = Main.DM.GetData("select ID,LASTNAME,FIRSTNAME from PATIENT1 order by ID")
            For i = 0 To Pat1View.Count - 1
                rwPatView = Pat1View(i)
                nPat_id = rwPatView("ID")
                Main.DM.Execute("update PATIENT1 set PAN=" + Chr(34) + nNewPan1.ToString.Trim + Chr(34) + " where ID=" + nPat_id.ToString)
                nNewPan1 = nNewPan1 + 1
            Next
            Main.DM.UpdatePatientNewPan(nNewPan1)
        End If

    End Sub



    ''' <summary>
    ''' Joins PATIENT1 to PATIENT2 on ID and adds the active primary insurer's CODE as _INSURANCE,
    ''' with rows limited by Main.SC's user filter on the billing provider. The result table is
    ''' renamed to Table1Name and IsLoaded is set; the function returns True whenever Fill does not
    ''' throw.
    ''' </summary>
    Private Function _LoadFullDataset() As Boolean
        Dim InsuranceData As OleDb.OleDbCommand
        Dim InsuranceAdapter As OleDb.OleDbDataAdapter

        InsuranceAdapter = New OleDb.OleDbDataAdapter
        InsuranceData = New OleDb.OleDbCommand(("select PATIENT1.*,PATIENT2.*,PI.CODE AS _INSURANCE from PATIENT1 JOIN PATIENT2 ON PATIENT1.ID=PATIENT2.ID " & _
        "left join INSURDETAILS PINS on PATIENT1.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " & _
        "left join INSUR PI on PINS.IDINSUR=PI.ID " & _
        "order by PATIENT1.LASTNAME, PATIENT1.FIRSTNAME, PATIENT1.MIDDLENAME where PATIENT2.IDPHYSPROV" + Main.SC.GetUserFilterIn), Main.DM.GetConnection)
        InsuranceAdapter.SelectCommand = InsuranceData
        Dataset1 = New DataSet
        InsuranceAdapter.Fill(Dataset1)

        Dataset1.Tables(0).TableName = Table1Name
        IsLoaded = True
        Return True

    End Function
End Class
