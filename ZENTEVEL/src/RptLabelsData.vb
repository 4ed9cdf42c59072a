' Holds label source rows in a single DataSet table named DATA, which RptLabels reads row by row.
' LoadData takes either patient IDs or insurance entries from the params and sends them to the
' database in comma-separated IN lists of at most 26 IDs, passing each result to a converter.
' AddPatientData writes rows of TYPE "P", using guarantor fields when they are requested and
' flagged. AddInsuranceData writes rows of TYPE "I" repeated by each entry's requested count. The
' constructor creates the table first, since both converters add rows to it.
Imports ZENTEVEL.Reports
<System.ComponentModel.DesignerCategory("code")> _
Public Class RptLabelsData
    Inherits DataSet

    Public Sub New()
        MyBase.New()
        CreateTables()
    End Sub

    ''' <summary>
    ''' Batching example: 60 IDs give queries of 26, 26 and a final 8 after the loop, while an empty
    ''' array sends no query and leaves DATA empty. Each batch is sorted on its own, so rows follow
    ''' batch order first and the SQL sort only within a batch. The function returns True in every
    ''' case.
    ''' </summary>
    Public Function LoadData(ByRef params As RptLabelsParams) As Boolean
        Dim dt As DataView
        Dim i As Integer
        Dim ids As String = ""
        Dim icnt As Integer = 0

        If params.Type = LabelType.Patients Then
            For i = 0 To params.aPatientIDs.Length - 1
                If ids.Length = 0 Then
                    ids = params.aPatientIDs(i).ToString
                Else
                    ids = ids & "," & params.aPatientIDs(i).ToString
                End If
                icnt = icnt + 1
                ' When the 26th ID joins the list, the batch is queried and both the list and the
                ' counter reset; the check after the loop sends any remainder.
                If icnt = 26 Then
                    ' SORT is the last name joined directly to the first name and orders rows
                    ' within this batch; the left joins keep patients whose state IDs match no
                    ' STATES row, giving NULL state codes.
                    dt = DM.GetData("select PATIENT1.PAN,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.MIDDLENAME,PATIENT2.GrLastName,PATIENT2.GrFirstNam,PATIENT2.GrMidName, PATIENT2.IsGRN, PATIENT2.GrAddress1, PATIENT2.GrAddress2, PATIENT2.GrCity, GSTATE.CODE as GrSTATE, PATIENT2.GrZipCode, PATIENT2.ADDRESS1,PATIENT2.ADDRESS2,PATIENT2.CITY,PATIENT2.ZIPCODE,PSTATE.CODE as STATE,PATIENT1.LASTNAME+PATIENT1.FIRSTNAME as SORT from PATIENT2 join PATIENT1 on PATIENT1.ID = PATIENT2.ID left join STATES PSTATE on PATIENT2.IDSTATE=PSTATE.ID left join STATES GSTATE ON PATIENT2.GRIDSTATE=GSTATE.ID where PATIENT2.ID in (" & ids & ") order by SORT")
                    AddPatientData(dt, params.IsPrintGrn)
                    ids = ""
                    icnt = 0
                End If
            Next

            If icnt > 0 Then
                dt = DM.GetData("select PATIENT1.PAN,PATIENT1.LASTNAME,PATIENT1.FIRSTNAME,PATIENT1.MIDDLENAME,PATIENT2.GrLastName,PATIENT2.GrFirstNam,PATIENT2.GrMidName, PATIENT2.IsGRN, PATIENT2.GrAddress1, PATIENT2.GrAddress2, PATIENT2.GrCity, GSTATE.CODE as GrSTATE, PATIENT2.GrZipCode, PATIENT2.ADDRESS1,PATIENT2.ADDRESS2,PATIENT2.CITY,PATIENT2.ZIPCODE,PSTATE.CODE as STATE,PATIENT1.LASTNAME+PATIENT1.FIRSTNAME as SORT from PATIENT2 join PATIENT1 on PATIENT1.ID = PATIENT2.ID left join STATES PSTATE on PATIENT2.IDSTATE=PSTATE.ID left join STATES GSTATE ON PATIENT2.GRIDSTATE=GSTATE.ID where PATIENT2.ID in (" & ids & ") order by SORT")
                AddPatientData(dt, params.IsPrintGrn)
            End If
        Else 'Insurance
            ' Only nID goes into the list; each entry's nCount is read later in AddInsuranceData.
            For i = 0 To params.aInsuranceData.Length - 1
                If ids.Length = 0 Then
                    ids = params.aInsuranceData(i).nID.ToString
                Else
                    ids = ids & "," & params.aInsuranceData(i).nID.ToString
                End If
                icnt = icnt + 1
                If icnt = 26 Then
                    dt = DM.GetData("select INSUR.ID,INSUR.CODE,INSUR.NAME,ADDRESS,ADDRESS2,CITY,ZIP,STATES.CODE as STATE from INSUR left join STATES on INSUR.IDSTATE=STATES.ID where INSUR.ID in (" & ids & ") order by INSUR.NAME")
                    AddInsuranceData(params, dt)
                    ids = ""
                    icnt = 0
                End If
            Next

            If icnt > 0 Then
                dt = DM.GetData("select INSUR.ID,INSUR.CODE,INSUR.NAME,ADDRESS,ADDRESS2,CITY,ZIP,STATES.CODE as STATE from INSUR left join STATES on INSUR.IDSTATE=STATES.ID where INSUR.ID in (" & ids & ") order by INSUR.NAME")
                AddInsuranceData(params, dt)
            End If
        End If


        Return True
    End Function

    ''' <summary>
    ''' Every column is added by name only, so each holds String values.
    ''' </summary>
    Private Function CreateTables() As Boolean
        Dim tbl As DataTable

        tbl = New DataTable("DATA")
        tbl.Columns.Add("ID")
        tbl.Columns.Add("TYPE")
        tbl.Columns.Add("PAN")
        tbl.Columns.Add("LASTNAME")
        tbl.Columns.Add("FIRSTNAME")
        tbl.Columns.Add("MIDDLENAME")
        tbl.Columns.Add("NAME")
        tbl.Columns.Add("ADDRESS1")
        tbl.Columns.Add("ADDRESS2")
        tbl.Columns.Add("CITY")
        tbl.Columns.Add("ZIPCODE")
        tbl.Columns.Add("STATE")

        Tables.Add(tbl)
    End Function

    ''' <summary>
    ''' One output row per returned patient. A duplicate ID within one batch yields a single row,
    ''' because the IN list matches each patient once, while the same ID in two batches yields two
    ''' rows.
    ''' </summary>
    Private Sub AddPatientData(ByRef data As DataView, ByVal PrintGrn As Boolean)
        Dim dr1, dr2 As DataRow

        For Each dr2 In data.Table.Rows
            dr1 = Tables("DATA").NewRow
            dr1("TYPE") = "P"
            dr1("PAN") = dr2("PAN")
            ' Guarantor name, address, city and zip replace the patient's only when the row has
            ' IsGrn set and PrintGrn is True. NAME stays blank because RptLabels builds patient
            ' names from the three name parts.
            If CBool(dr2("IsGrn")) And PrintGrn Then
                dr1("ADDRESS1") = dr2("GrAddress1")
                dr1("ADDRESS2") = dr2("GrAddress2")
                dr1("LASTNAME") = dr2("GrLastName")
                dr1("FIRSTNAME") = dr2("GrFirstNam")
                dr1("MIDDLENAME") = dr2("GrMidName")
                dr1("NAME") = ""
                dr1("CITY") = dr2("GrCITY")
                dr1("ZIPCODE") = dr2("GrZIPCODE")
            Else
                dr1("ADDRESS1") = dr2("ADDRESS1")
                dr1("ADDRESS2") = dr2("ADDRESS2")
                dr1("LASTNAME") = dr2("LASTNAME")
                dr1("FIRSTNAME") = dr2("FIRSTNAME")
                dr1("MIDDLENAME") = dr2("MIDDLENAME")
                dr1("NAME") = ""
                dr1("CITY") = dr2("CITY")
                dr1("ZIPCODE") = dr2("ZIPCODE")
            End If
            ' The state column is picked by the same rule as the address, and a NULL from the left
            ' join is stored as an empty string.
            If TypeOf dr2(CStr(IIf(CBool(dr2("IsGrn")) And PrintGrn, "GrSTATE", "STATE"))) Is System.DBNull Then
                dr1("STATE") = ""
            Else
                If CBool(dr2("IsGrn")) And PrintGrn Then
                    dr1("STATE") = dr2("GrSTATE")
                Else
                    dr1("STATE") = dr2("STATE")
                End If
            End If

            Tables("DATA").Rows.Add(dr1)
        Next
    End Sub

    ''' <summary>
    ''' Each returned insurer is written cnt times, so its label repeats; the count comes from the
    ''' params entry with the same ID.
    ''' </summary>
    Private Sub AddInsuranceData(ByRef params As RptLabelsParams, ByRef data As DataView)
        Dim dr1, dr2 As DataRow
        Dim i As Integer
        Dim cnt As Integer
        Dim y As Integer

        For Each dr2 In data.Table.Rows
            y = dr2("ID")
            cnt = 0
            ' The loop scans every entry, so with duplicate IDs the last match's count wins; an
            ' insurer with no matching entry gets count 0 and no rows.
            For i = 0 To params.aInsuranceData.Length - 1
                If y = params.aInsuranceData(i).nID Then
                    cnt = params.aInsuranceData(i).nCount
                End If
            Next

            ' Example: nCount 3 adds three identical rows, which print as three consecutive
            ' labels.
            For i = 1 To cnt
                dr1 = Tables("DATA").NewRow
                dr1("TYPE") = "I"
                dr1("PAN") = ""
                dr1("ADDRESS1") = dr2("ADDRESS")
                dr1("ADDRESS2") = dr2("ADDRESS2")
                dr1("LASTNAME") = ""
                dr1("FIRSTNAME") = ""
                dr1("MIDDLENAME") = ""
                ' NAME carries the insurer's name, which RptLabels prints as the first line of a
                ' TYPE "I" label.
                dr1("NAME") = dr2("NAME")
                dr1("CITY") = dr2("CITY")
                dr1("ZIPCODE") = dr2("ZIP")
                If TypeOf dr2("STATE") Is System.DBNull Then
                    dr1("STATE") = ""
                Else
                    dr1("STATE") = dr2("STATE")
                End If
                Tables("DATA").Rows.Add(dr1)
            Next
        Next
    End Sub


End Class
