' Brings dBase (.DBF) tables up to their target column layout and supplies default lookup rows for
' new tables. _ModiStruTable reads the current and target structures, records every needed change
' in a StructureChangeDetails list and raises BeforeStructureChanged once. It then runs one ALTER
' statement per changed field through ExecExclusively, which closes the DM connection and opens
' its own OleDb connection for each statement. _GetDefaultData rebuilds the shared dsCurrentTable
' field and fills it through _dda, or writes defaults straight to the database for some tables.
' CheckOneTable only compares the structures and writes the result into dsTablesList's STATUS
' column, without changing any file.
Imports OleDb

Partial Public Class DataStructure
    Implements IDisposable

#Region " Execute SQL "
    ''' <summary>
    ''' Returns False if the CDX flag cannot be cleared, the current structure cannot be read, a
    ''' statement fails, or IsCloseZENTEVELOfficeBegin becomes set during execution. Otherwise it
    ''' returns True. lo must be an FrReindex, because progress is reported through it without a
    ''' type check.
    ''' </summary>
    Private Function _ModiStruTable(ByVal TableName As String, ByVal FullFileName As String, ByVal IsNewTable As Boolean, ByVal lo As Object) As Boolean
        Dim Text As String
        Dim dsCurrentStructure As DataSet
        Dim dsNewStructure As DataSet
        Dim [Decimal] As Integer
        Dim Len As Integer
        Dim FieldName As String
        Dim FieldType As String
        Dim NumFields As Integer
        Dim iFields As Integer
        Dim Ok As Boolean
        Dim NeedExec As Boolean
        Dim Status As String
        Dim SCD As StructureChangeDetails
        Dim ReIndexForm As New ReIndex
        Dim DefaultValue As String

        ' Collects the planned operations so that listeners of both events receive the same list.
        SCD = New StructureChangeDetails

        'запрет использования таблицы
        If Not ReIndexForm.DBFClearFlagCDX(FullFileName) Then
            ' Nothing has been read or changed yet, so stopping here leaves the table untouched.
            Return False
        End If

        ' Nothing is passed as the progress object, so this read does not move the progress bar.
        dsCurrentStructure = GetTableStructure(TableName, FullFileName, Nothing)
        If dsCurrentStructure Is Nothing Then
            Return False
        End If
        'разрешение на использование таблицы
        ReIndexForm.DBFSetFlagCDX(FullFileName)
        ' Each row of the target structure supplies STATUS, FIELDNAME, FIELDTYPE, FIELDLEN and
        ' FIELDDEC. The two loops below read these fields by name.
        dsNewStructure = _GetNewTableStructure(TableName, Nothing)

        'This compare process is very slow, must compare each table column to each other table column
        Dim Comparison As String = _CompareStructures(dsCurrentStructure, dsNewStructure)

        Text = ""
        NumFields = dsNewStructure.Tables(0).Rows.Count
        Ok = True
        ' For a brand-new table, a CreateTable entry with an empty field name comes first in the
        ' change list.
        If IsNewTable Then SCD.Add("", StructureChangeOperation.CreateTable)

        ' The first pass only records planned changes and sets module-level flags; no SQL runs in
        ' this loop.
        For iFields = 0 To NumFields - 1
            Status = CStr(dsNewStructure.Tables(0).Rows(iFields).Item("STATUS")).Trim
            FieldName = CStr(dsNewStructure.Tables(0).Rows(iFields).Item("FIELDNAME")).Trim
            Select Case Status
                Case SC_NEW
                    SCD.Add(FieldName, StructureChangeOperation.AddColumn)
                    ' When certain columns are being added to particular tables, this raises
                    ' module flags such as ISCLAIMSRENDPROV or IsBillTypeCodeNew. Code elsewhere
                    ' can then react to the newly added column.
                    Select Case TableName
                        Case "CLAIMS"
                            Select Case FieldName
                                Case "IDRENDPROV" : ISCLAIMSRENDPROV = True
                                Case "IDSVPROV" : ClaimChange140 = True
                                Case "ISTERBILL" : NewTerIndCols = True
                                Case "ISPATRESP" : IsPatResp = True
                            End Select
                        Case "BILLTYPES"
                            Select Case FieldName
                                Case "CODE" : IsBillTypeCodeNew = True
                                Case "NAME" : IsBillTypeNameNew = True
                            End Select
                        Case "DIAGNOS"
                            Select Case FieldName
                                ' Only set when the column is added to an existing DIAGNOS table,
                                ' not when the whole table is new.
                                Case "ISINACTIVE" : If IsNewTable = False Then IsUpdateDiagnose2009 = True
                            End Select
                        Case "INSUR"
                            Select Case FieldName
                                Case "ABCD11BLNK" : Box11Branches = True
                                Case "IS11BLANK" : IsBox11New = True
                            End Select
                    End Select
                Case SC_OLD : SCD.Add(FieldName, StructureChangeOperation.DropColumn)
                Case SC_BADLEN : SCD.Add(FieldName, StructureChangeOperation.AlterColumn)
                Case SC_BADTYPE : SCD.Add(FieldName, StructureChangeOperation.AlterColumn)
                Case SC_OK
            End Select
            ' The first pass fills the first half of the bar. With 21 fields, iFields \ 2 runs
            ' 0..10 against a maximum of 20.
            CType(lo, FrReindex).ProgBarRefresh(iFields \ 2, NumFields - 1)
        Next iFields

        ' Raised once, before any SQL, and only when at least one change was recorded.
        If SCD.getCount > 0 Then RaiseEvent BeforeStructureChanged(TableName, SCD)

        ' The second pass builds and executes the statements. NeedExec starts True and is cleared
        ' only for SC_OK and unknown statuses.
        For iFields = 0 To NumFields - 1
            NeedExec = True
            Status = CStr(dsNewStructure.Tables(0).Rows(iFields).Item("STATUS")).Trim
            FieldName = CStr(dsNewStructure.Tables(0).Rows(iFields).Item("FIELDNAME")).Trim
            FieldType = CStr(dsNewStructure.Tables(0).Rows(iFields).Item("FIELDTYPE")).Trim
            Len = CInt(dsNewStructure.Tables(0).Rows(iFields).Item("FIELDLEN"))
            [Decimal] = CInt(dsNewStructure.Tables(0).Rows(iFields).Item("FIELDDEC"))

            'Here we must validate length for correction between definitions and DBF
            If FieldType = "N" Then
                If [Decimal] = 0 Then
                    Len -= 1
                Else
                    'Bug with field Dec 
                    Len -= [Decimal]
                    If Len = 7 And [Decimal] = 3 Then Len = 9
                End If
            End If

            Select Case Status
                Case SC_NEW
                    If FieldType = "N" Then
                        ' New columns are added as NULL so that existing rows are accepted. The
                        ' steps after a successful add fill the column and tighten it to NOT NULL.
                        Text = "alter table " & TableName & " add column " & FieldName & " " & FieldType & "(" & Trim(Len.ToString) & "," & Trim([Decimal].ToString) & ") NULL"
                    Else
                        Text = "alter table " & TableName & " add column " & FieldName & " " & FieldType & "(" & Trim(Len.ToString) & ") NULL"
                    End If
                ' A dropped column is never followed by the default-fill steps, because those run
                ' only for SC_NEW.
                Case SC_OLD : Text = "alter table " & TableName & " drop column " & FieldName
                ' Bad length and bad type produce the same ALTER COLUMN text, which redefines the
                ' column as NOT NULL with the target type and adjusted length.
                Case SC_BADLEN
                    If FieldType = "N" Then
                        Text = "alter table " & TableName & " alter column " & FieldName & " " & FieldType & "(" & Trim(Len.ToString) & "," & Trim([Decimal].ToString) & ") NOT NULL"
                    Else
                        Text = "alter table " & TableName & " alter column " & FieldName & " " & FieldType & "(" & Trim(Len.ToString) & ") NOT NULL"
                    End If
                Case SC_BADTYPE
                    If FieldType = "N" Then
                        Text = "alter table " & TableName & " alter column " & FieldName & " " & FieldType & "(" & Trim(Len.ToString) & "," & Trim([Decimal].ToString) & ") NOT NULL"
                    Else
                        Text = "alter table " & TableName & " alter column " & FieldName & " " & FieldType & "(" & Trim(Len.ToString) & ") NOT NULL"
                    End If
                Case SC_OK : NeedExec = False
                ' An unrecognised status is reported as Er399 with the status text and the field
                ' is skipped. Ok keeps its previous value, so the loop continues.
                Case Else : NeedExec = False : mse("Er399:" & Status)
            End Select

            If NeedExec Then
                'clear the .cdx flag first, because .cdx indexes are able to prevent the file access
                'and as result the new structure won't be applied
                ReIndexForm.DBFClearFlagCDX(FullFileName)

                Ok = ExecExclusively(Text, TableName)
                ' ExecExclusively sets this flag after repairing a corrupted file. Returning at
                ' this point leaves the fields already altered in place, and AfterStructureChanged
                ' is not raised.
                If IsCloseZENTEVELOfficeBegin Then Return False

                If Ok Then
                    If Status = SC_NEW Then
                        'After adding the column it must be populated with a default value
                        'otherwise Error 0 (0xc0000005) will be raised

                        DefaultValue = ""
                        ' The defaults are 0 for N and I, an empty quoted string for C and M, .F.
                        ' for L, and the empty date {} for D.
                        Select Case FieldType
                            Case "N" : DefaultValue = "0"
                            Case "C" : DefaultValue = Chr(34) + Chr(34)
                            Case "L" : DefaultValue = ".F."

                            Case "D" : DefaultValue = "{}"

                            Case "M" : DefaultValue = Chr(34) + Chr(34)
                            Case "I" : DefaultValue = "0"

                        End Select

                        ' For a new logical field ISPATRESP in CLAIMS, this runs "update CLAIMS
                        ' set ISPATRESP = .F.". If that succeeds, it then runs "alter table CLAIMS
                        ' alter column ISPATRESP NOT NULL".
                        Text = "update " & TableName & " set " & FieldName & " = " & DefaultValue
                        Ok = ExecExclusively(Text, TableName)
                        If IsCloseZENTEVELOfficeBegin Then Return False

                        If Ok Then
                            Text = "alter table " & TableName & " alter column " & FieldName & " NOT NULL"
                            Ok = ExecExclusively(Text, TableName)
                            If IsCloseZENTEVELOfficeBegin Then Return False
                        End If
                    End If


                End If
            End If

            ' The first failed statement stops the loop, so the remaining fields keep their old
            ' definitions.
            If Not Ok Then Exit For

            ' The second pass fills the upper half of the bar. With 21 fields the value runs 10 +
            ' (0..10), that is 10..20 of 20.
            CType(lo, FrReindex).ProgBarRefresh((NumFields - 1) \ 2 + iFields \ 2, NumFields - 1)
        Next iFields

        ' The bar is forced to full whether the loop completed or stopped early.
        CType(lo, FrReindex).ProgBarRefresh(100, 100)

        ' Raised only when changes were recorded and every executed statement succeeded.
        If SCD.getCount > 0 And Ok Then RaiseEvent AfterStructureChanged(TableName, SCD)

        Return Ok

    End Function

    ''' <summary>
    ''' Returns True on success or on a "duplicate" error, and False otherwise. The text is passed
    ''' ByRef, but this method does not change it.
    ''' </summary>
    Private Function ExecExclusively(ByRef text As String, ByVal TableName As String) As Boolean
        'Close connection manager connecitons before file manipulation begins
        DM.CloseConnection()

        Dim cmd As OleDbCommand
        Dim Ok As Boolean
        ' A fresh connection is created for every statement. DbfDataPath is the folder holding the
        ' .DBF files, as CheckOneTable's file path shows.
        Dim connection As New OleDbConnection("provider=" + DbfDataProvider + ";data source=" + DbfDataPath + ";")
        Dim oError As OleDbException

        'Open direct connection.
        Try
            connection.Open()
        Catch
            mse("Er488")
            ' A connection that cannot be opened is reported as Er488, and no statement is
            ' attempted.
            Return False
        End Try

        cmd = New OleDbCommand(text, connection)
        Try
            cmd.ExecuteNonQuery()
            Ok = True
        Catch ex As OleDbException
            'connection.Close fixes 'already Open' bug with REINDEX command
            Ok = False
            Try
                connection.Close()
            Catch
            End Try

            oError = ex
            mse("Er576:" & text & vbCr & vbCr & oError.ToString)

            ' The upper-cased exception text is searched. A "duplicate" message counts as success,
            ' so the caller goes on to the next step as if the statement had run.
            If oError.ToString.ToUpper.IndexOf("IS A DUPLICATE") > 0 Then
                'same as error BadDataBase - specified files is a duplicate path
                'requires relink/recreate the table(file)            
                'expected to be OK
                Ok = True
                Return Ok
            End If

            ' For a corrupted file, the user is asked whether to repair it. If the user declines
            ' or FixTable fails, Ok stays False and no flags are set, so the caller simply stops
            ' on Not Ok.
            If oError.ToString.ToUpper.IndexOf("CORRUPTED") > 0 Then
                'Try to repair database file

                If MsgBox("File " & TableName & " is corrupted! Do you want try to fix file?", CStl(20), CS_SYSTEMERROR) = vbYes Then
                    Dim DbfFixer As New DbfFixer
                    If DbfFixer.FixTable(TableName, DbfDataPath) Then
                        MsgBox("Please run Reindex again!", MsgBoxStyle.Exclamation, C_ZENTEVEL)
                        Ok = False

                        ' These flags make the caller stop at its next IsCloseZENTEVELOfficeBegin
                        ' check.
                        IsNeedReRun = True
                        ' With this flag set, the caller's next IsCloseZENTEVELOfficeBegin check
                        ' returns False immediately. The other flags ask for Reindex to be rerun
                        ' and for shutdown afterwards.
                        IsCloseZENTEVELOfficeBegin = True
                        IsIgnoreWarning = True
                        IsShutDownAfterReindex = True
                    End If
                End If
            End If

            Return Ok
        End Try
        ' Reached only after ExecuteNonQuery succeeded. Any error while closing is ignored and the
        ' result stays True.
        Try
            connection.Close()
        Catch
        End Try
        Return Ok
    End Function

#End Region

#Region " _GetDefaultData "

    'Some tables can create themselves with default values
    'Calls _dda procedure to add table values
    Private Function _GetDefaultData(ByVal TableName As String) As DataSet

        ' dsCurrentTable is a class field that _dda writes into, so it must be rebuilt here before
        ' any _dda call. Each call to this method discards the previous contents.
        dsCurrentTable = New DataSet
        dsCurrentTable.Tables.Add()
        dsCurrentTable.Tables(0).TableName = "DEFAULTDATA"

        ' The column order matters, because _dda writes by position: index 0 is CODE and index 1
        ' is NAME.
        dsCurrentTable.Tables(0).Columns.Add(New DataColumn("CODE", Type.GetType("System.String")))
        dsCurrentTable.Tables(0).Columns.Add(New DataColumn("NAME", Type.GetType("System.String")))

        Dim dvDiagnostics As DataView
        Dim dvClaimStatus As DataView
        Dim dvClaConn As DataView
        Dim dvPatStatuses As DataView
        Dim dvUsers As DataView
        Dim drAdmhr As DataRow

        ' Each table either gets rows added through _dda, which are returned to the caller, or has
        ' its defaults written to the database directly. In the direct case, and for tables not
        ' listed, the returned table has no rows.
        Select Case TableName

            Case "ADMHR"
                ' The code is left empty. Each name starts with a two-digit hour 00..23, followed
                ' by the matching 12-hour range, so the rows read in clock order.
                _dda("", "00  12:00-12:59 am")
                _dda("", "01  01:00-01:59 am")
                _dda("", "02  02:00-02:59 am")
                _dda("", "03  03:00-03:59 am")
                _dda("", "04  04:00-04:59 am")
                _dda("", "05  05:00-05:59 am")
                _dda("", "06  06:00-06:59 am")
                _dda("", "07  07:00-07:59 am")
                _dda("", "08  08:00-08:59 am")
                _dda("", "09  09:00-09:59 am")
                _dda("", "10  10:00-10:59 am")
                _dda("", "11  11:00-11:59 am")
                _dda("", "12  12:00-12:59 pm")
                _dda("", "13  01:00-01:59 pm")
                _dda("", "14  02:00-02:59 pm")
                _dda("", "15  03:00-03:59 pm")
                _dda("", "16  04:00-04:59 pm")
                _dda("", "17  05:00-05:59 pm")
                _dda("", "18  06:00-06:59 pm")
                _dda("", "19  07:00-07:59 pm")
                _dda("", "20  08:00-08:59 pm")
                _dda("", "21  09:00-09:59 pm")
                _dda("", "22  10:00-10:59 pm")
                _dda("", "23  11:00-11:59 pm")

            Case "ADMTYPES"
                _dda("1", "Emergency")
                _dda("2", "Urgent")
                _dda("3", "Elective")
                _dda("4", "Newborn")

            Case "BILLTYPES"

                _dda("111", "")
                _dda("112", "")
                _dda("113", "")
                _dda("114", "")
                _dda("117", "")
                _dda("118", "")
                _dda("131", "")
                _dda("137", "")
                _dda("138", "")
                _dda("211", "")
                _dda("213", "")
                _dda("214", "")
                _dda("216", "")
                _dda("217", "")
                _dda("218", "")
                _dda("331", "")
                _dda("332", "")
                _dda("333", "")
                _dda("334", "")
                _dda("337", "")
                _dda("338", "")
                _dda("813", "")
                _dda("817", "")
                _dda("818", "")
                _dda("823", "")
                _dda("827", "")
                _dda("828", "")
                _dda("831", "")
                _dda("837", "")
                _dda("891", "")
                _dda("897", "")
                _dda("898", "")

            Case "CLACON"
                _dda("", "Auto Accident")
                _dda("", "Another Party Responsible")
                _dda("", "Other Accident")
                _dda("", "Employment")

            Case "CLAIMS"

                ' CLAIMS adds no rows. It sets FILEDATE to today, formatted by DtoC, on every
                ' claim whose FILEDATE is the empty date.
                DM.Execute("update CLAIMS set FILEDATE = " + DtoC(Date.Now()) & " where FILEDATE={}")

            Case "DIAGNOS"
                dvDiagnostics = DM.GetData("select ID from DIAGNOS")
                ' The filler writes the defaults only when DIAGNOS has no rows. The temporary view
                ' is cleared and disposed in every case.
                If dvDiagnostics.Table.Rows.Count = 0 Then bsDiagnosisFiller.SaveDefaultData()
                dvDiagnostics.Table.Clear()
                dvDiagnostics.Dispose()
                dvDiagnostics = Nothing
            Case "EMPLSTAT"
                _dda("", "Employed")
                _dda("", "FT Student")
                _dda("", "PT Student")
                _dda("", "Retired")
                _dda("", "Unemployed")

            Case "INSIDTPS"
                dvClaimStatus = DM.GetData("select ID from INSIDTPS")
                ' Same pattern as DIAGNOS: InsIdTypes writes its own defaults only when INSIDTPS
                ' is empty.
                If dvClaimStatus.Table.Rows.Count = 0 Then DM.InsIdTypes.SaveDefaultData()
                dvClaimStatus.Table.Clear()
                dvClaimStatus.Dispose()
                dvClaimStatus = Nothing

            Case "INSTYPE"

                '!!! do not change default database without coordination
                '!!! new insurance types must be added to the end of list

                _dda("", "Worker's Comp")
                _dda("", "Medicare")
                _dda("", "Medicaid")
                _dda("", "Commercial")
                _dda("", "Blue Cross/Shield")
                _dda("", "CHAMPUS")
                _dda("", "HMO")
                _dda("", "Fed. Emp. Program")
                _dda("", "Premera")
                _dda("", "Managed Care")
                _dda("", "Veteran Admin Plan")
                _dda("", "Other")
                _dda("", "Group Health Plan")
                _dda("", "FECA")

            Case "MARITAL"

                _dda("", "Unknown")
                _dda("", "Single")
                _dda("", "Married")
                _dda("", "Registered Domestic")
                _dda("", "Partner")
                _dda("", "Legally Separated")
                _dda("", "Divorced")
                _dda("", "Widowed")

            Case "PATINS"
                _dda("", "Spouse")
                _dda("", "Child")
                _dda("", "Other")

            Case "PROVNPI"
                dvClaConn = DM.GetData("select ID from PROVNPI")

                ' Unlike the unconditional cases, these rows are added only when PROVNPI has no
                ' records. Otherwise an empty table is returned.
                If dvClaConn.Table.Rows.Count = 0 Then
                    _dda("0B", "State License")
                    _dda("1A", "Blue Cross")
                    _dda("1B", "Blue Shield")
                    _dda("1C", "Medicare")
                    _dda("1D", "Medicaid")
                    _dda("1G", "Provider UPIN")
                    _dda("1H", "CHAMPUS")
                    _dda("B3", "Preferred Provider #")
                    _dda("BQ", "Health Maintenance")
                    _dda("EI", "Employer's ID")
                    _dda("FH", "Clinic #")
                    _dda("G2", "Commercial")
                    _dda("G5", "Commercial-G5")
                    _dda("SY", "SSN")
                    _dda("U3", "USIN")
                    _dda("X5", "State Industrial Accident")
                End If
                dvClaConn.Table.Clear()
                dvClaConn.Dispose()
                dvClaConn = Nothing
                'end of removing duplicated records

            Case "SERVPL"
                dvPatStatuses = DM.GetData("select ID from SERVPL")
                ' The rows are added only when SERVPL is empty. They are not in code order: 11, 12
                ' and 21–23 come after 62.
                If dvPatStatuses.Table.Rows.Count = 0 Then
                    'Default codes populated according to the document sent by client
                    'the codes from 01 to 26 just a copy of HCFA like codes

                    _dda("03", "School")
                    _dda("04", "Homeless Shelter")
                    _dda("13", "Assisted Living")
                    _dda("14", "Group Home")
                    _dda("20", "Urgent Care")
                    _dda("31", "Skilled Nursing Facility")
                    _dda("32", "Nursing Facility")
                    _dda("33", "Custodial Care Facility")
                    _dda("34", "Hospice")
                    _dda("49", "Independent Clinic")
                    _dda("51", "Inpatient Psychiatric Facility")
                    _dda("52", "Psychiatric Facility Partial Hosp.")
                    _dda("53", "Community Mental Health Center")
                    _dda("54", "Intermediate Care Facility/Mental Retarded")
                    _dda("55", "Residential Substance Abuse Treatment Center")
                    _dda("56", "Psychiatric  Residential Treatment Center")
                    _dda("62", "CORF")
                    _dda("11", "Offices")
                    _dda("12", "Home")
                    _dda("21", "Inpatient Hospital")
                    _dda("22", "Outpatient Hospital")
                    _dda("23", "Emergency Room")
                End If
                dvPatStatuses.Table.Clear()
                dvPatStatuses.Dispose()
                dvPatStatuses = Nothing

            Case "SERVTP"
                _dda("1", "Solo Practice")
                _dda("2", "Partnership")
                _dda("3", "Professional Org.")
                _dda("4", "Clinic")
                _dda("5", "Single Entity   Facility/Hosp.")
                _dda("6", "Distant Part Facility/Hosp.")
                _dda("7", "Individual")
                _dda("8", "Corporation")

            Case "STATES"
                ' Fifty-one named entries, followed by eleven codes with empty names.
                _dda("AL", "Alabama")
                _dda("AK", "Alaska")
                _dda("AZ", "Arizona")
                _dda("AR", "Arkansas")
                _dda("CA", "California")
                _dda("CO", "Colorado")
                _dda("CT", "Connecticut")
                _dda("DE", "Delaware")
                _dda("DC", "District Columbia")
                _dda("FL", "Florida")
                _dda("GA", "Georgia")
                _dda("HI", "Hawaii")
                _dda("ID", "Idaho")
                _dda("IL", "Illinois")
                _dda("IN", "Indiana")
                _dda("IA", "Iowa")
                _dda("KS", "Kansas")
                _dda("KY", "Kentucky")
                _dda("LA", "Louisiana")
                _dda("ME", "Maine")
                _dda("MD", "Maryland")
                _dda("MA", "Massachusetts")
                _dda("MI", "Michigan")
                _dda("MN", "Minnesota")
                _dda("MS", "Mississippi")
                _dda("MO", "Missouri")
                _dda("MT", "Montana")
                _dda("NE", "Nebraska")
                _dda("NV", "Nevada")
                _dda("NH", "New Hampshire")
                _dda("NJ", "New Jersey")
                _dda("NM", "New Mexico")
                _dda("NY", "New York")
                _dda("NC", "North Carolina")
                _dda("ND", "North Dakota")
                _dda("OH", "Ohio")
                _dda("OK", "Oklahoma")
                _dda("OR", "Oregon")
                _dda("PA", "Pennsylvania")
                _dda("RI", "Rhode Island")
                _dda("SC", "South Carolina")
                _dda("SD", "South Dakota")
                _dda("TN", "Tennessee")
                _dda("TX", "Texas")
                _dda("UT", "Utah")
                _dda("VT", "Vermont")
                _dda("VA", "Virginia")
                _dda("WA", "Washington")
                _dda("WV", "West Virginia")
                _dda("WI", "Wisconsin")
                _dda("WY", "Wyoming")
                _dda("AA", "")
                _dda("AE", "")
                _dda("AP", "")
                _dda("AS", "")
                _dda("FM", "")
                _dda("GU", "")
                _dda("MH", "")
                _dda("MP", "")
                _dda("PR", "")
                _dda("PW", "")
                _dda("VI", "")

            Case "SYSINFO"
                bsSysInfoFiller.SaveDefaultData()

            Case "USERS"
                dvUsers = DM.GetData("select * from USERS")
                If dvUsers.Table.Rows.Count = 0 Then

                    'change the default login from DEM0/demo to DEMO/DEMO
                    'otherwise DEMO is a duplicate record and is overwritten in case DEM0/demo doesn't exist

                    'DEMO/DEMO is required for demo user for any new deployment

                    drAdmhr = DM.Users.GetRowById(0)
                    drAdmhr("LOGINID") = "DEMO" : drAdmhr("LOGINPASS") = "DEMO"

                    drAdmhr("LASTNAME") = "Demo"
                    drAdmhr("FIRSTNAME") = "Demo"
                    drAdmhr("MIDDLENAME") = ""
                    drAdmhr("ENLOGIN") = True
                    drAdmhr("ENSECURITY") = True
                    drAdmhr("ENSETUP") = True
                    drAdmhr("ENCLAIM") = True
                    drAdmhr("ENCLAIMEDIT") = True
                    drAdmhr("ENCLAIMDELETE") = True
                    drAdmhr("ENSCH") = True
                    drAdmhr("ENSCHEDIT") = True
                    drAdmhr("ENSCHDELETE") = True
                    drAdmhr("ENPATIENT") = True
                    drAdmhr("ENPATIENTEDIT") = True
                    drAdmhr("ENPATIENTDELETE") = True
                    drAdmhr("ENPAYNADJ") = True
                    drAdmhr("ENPAYNADJEDIT") = True
                    drAdmhr("ENPAYNADJDELETE") = True
                    drAdmhr("ENREPORT") = True
                    drAdmhr("ENRPTCLAIM") = True
                    drAdmhr("ENRPTLIST") = True
                    drAdmhr("ENRPTFINANCIAL") = True
                    drAdmhr("ENRPTPATIENT") = True
                    drAdmhr("ENRPTSCH") = True

                    DM.Users.UpdateUserInfoField(drAdmhr)
                    DM.Users.SaveRowById(drAdmhr, 0)

                End If
                dvUsers.Table.Clear()
                dvUsers.Dispose()
                dvUsers = Nothing

            Case "ZIPCODES"
                ' The ZIP code filler writes its own data, so no rows are returned for ZIPCODES.
                bsZipCodeFiller.SaveDefaultData()

        End Select

        ' Callers receive the shared field itself, so a later call to this method replaces what
        ' they hold.
        Return dsCurrentTable

    End Function

    ''' <summary>
    ''' Appends one row to dsCurrentTable's first table, with Code in column 0 and Name in column 1.
    ''' _GetDefaultData must have built that table first.
    ''' </summary>
    Private Sub _dda(ByVal Code As String, ByVal Name As String)
        Dim dr As DataRow
        dr = dsCurrentTable.Tables(0).NewRow()
        dr(0) = Code
        dr(1) = Name
        dsCurrentTable.Tables(0).Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Requires dsCurrentTable's first table to have a third column to hold Srt, because it writes
    ''' to index 2.
    ''' </summary>
    Private Sub _dda(ByVal Code As String, ByVal Name As String, ByVal Srt As String)
        Dim dr As DataRow
        dr = dsCurrentTable.Tables(0).NewRow()
        dr(0) = Code
        dr(1) = Name
        dr(2) = Srt
        dsCurrentTable.Tables(0).Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Unlike _dda, this writes into the dataset passed in and addresses columns by name. That
    ''' table needs CODE, IDFIELD, TYPE, X, Y, TEXT and NAME columns, and NAME is always set to an
    ''' empty string.
    ''' </summary>
    Private Sub _ddarep(ByVal dsDefaultData As DataSet, ByVal ReportCode As String, ByVal IdField As String,
                        ByVal lcType As String, ByVal lnX As Integer, ByVal lnY As Integer, ByVal lcText As String)
        Dim dr As DataRow
        dr = dsDefaultData.Tables(0).NewRow()
        dr("CODE") = ReportCode
        dr("IDFIELD") = IdField
        dr("TYPE") = lcType
        dr("X") = lnX
        dr("Y") = lnY
        dr("TEXT") = lcText
        dr("NAME") = ""
        dsDefaultData.Tables(0).Rows.Add(dr)
    End Sub

#End Region

#Region " CheckOneTable "

    ''' <summary>
    ''' Reports whether the check could run, not whether the structures match. The match result goes
    ''' into the STATUS column of the table's row in dsTablesList.
    ''' </summary>
    Public Function CheckOneTable(ByVal table As String, ByVal lo As Object) As Boolean

        Dim dsStructure As Data.DataSet
        Dim dsNewStru As Data.DataSet
        Dim FullFileName As String
        Dim j As Integer
        Dim Msg As String
        Dim TableName As String = table.Trim.ToUpper
        Dim n_table As Integer = -1

        ' The name is matched after trimming and upper-casing both sides. The table must be listed
        ' in dsTablesList, since n_table stays -1 otherwise.
        For j = 0 To dsTablesList.Tables(0).Rows.Count - 1
            If CStr(dsTablesList.Tables(0).Rows(j).Item("TABLENAME")).Trim.ToUpper = TableName Then
                n_table = j
                Exit For
            End If
        Next
        dsTablesList.Tables(0).Rows(n_table).Item("STATUS") = ST_CHECKING
        FullFileName = DbfDataPath & TableName & ".DBF"
        ' A missing file is not checked. The bar is run from 0 to 100, the status becomes
        ' ST_NEWFILE and True is returned.
        If Not IO.File.Exists(FullFileName) Then
            For j = 0 To 100
                CType(lo, FrReindex).ProgBarRefresh(j, 100)
            Next
            dsTablesList.Tables(0).Rows(n_table).Item("STATUS") = ST_NEWFILE
            CType(lo, FrReindex).FormRefresh()
            Return True
        End If

        CType(lo, FrReindex).FormRefresh()

        ' lo is passed here so that reading the structure updates the progress bar. If the read
        ' fails, False is returned and the status stays ST_CHECKING.
        dsStructure = GetTableStructure(TableName, FullFileName, lo)
        If dsStructure Is Nothing Then
            Return False
        End If
        dsNewStru = _GetNewTableStructure(TableName, lo)

        Msg = _CompareStructures(dsStructure, dsNewStru)

        ' A current structure with no rows is recorded as a locked file. Otherwise the comparison
        ' text from _CompareStructures becomes the status.
        If dsStructure.Tables(0).Rows.Count = 0 Then
            dsTablesList.Tables(0).Rows(n_table).Item("STATUS") = ST_FILELOCKED
        Else
            dsTablesList.Tables(0).Rows(n_table).Item("STATUS") = Msg
        End If
        Return True

    End Function

#End Region

End Class
