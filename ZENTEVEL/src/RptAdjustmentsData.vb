''' <summary>
''' Builds the data for an adjustments report as a DataSet with three text-column tables: CAPTION
''' for the heading, DATA with one row per adjustment and TOTALS with the sums. The constructor must
''' create the tables before LoadData runs. LoadData queries the company name, the provider record
''' and the adjustments that match the provider, insurance and date range in the parameters, then
''' adds one row per adjustment, one caption row and one totals row. CalcTotals produces the sums
''' and disposes the adjustments view it is given, and every row written gets ID 1.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> Public Class RptAdjustmentsData
    Inherits DataSet

#Region " Constructor "

    Public Sub New()

        MyBase.New()
        Me.CreateTables()

    End Sub

#End Region

#Region " Load Data "

    ''' <summary>
    ''' Returns False when any query gives Nothing, when no adjustments match, or when an exception
    ''' is caught and shown in a message box; an exception partway through can leave DATA partly
    ''' filled. Params is only read.
    ''' </summary>
    Public Function LoadData(ByRef Params As RptAdjustments.RptParams) As Boolean

        Try

            ' The NAME in the first row becomes the COMPANY caption, or an empty string if the
            ' table has no rows.
            Dim dv As DataView = Main.DM.GetData("select NAME from SYSINFO")
            If dv Is Nothing Then Return False

            Dim dvPhys As DataView = Main.DM.GetData("select * from PHYS where ID=" & Params.IdProvider.ToString)
            If dvPhys Is Nothing Then Return False

            ' PNBTYPE2 picks which active insurance slot must hold the wanted insurance: 1
            ' primary, 2 secondary, 6 tertiary, 7 independent, so an adjustment of type 2 matches
            ' only through the secondary insurance. Only non-refund rows with PNBTYPE 3 dated
            ' within the range, both ends included by BETWEEN, are kept, ordered by date, then
            ' last name, then first name.
            Dim dvClaims As DataView = Main.DM.GetData( _
            "select PAYNADJ.PNBDATE, PATIENT1.FIRSTNAME, PATIENT1.LASTNAME, PATIENT1.PAN, CLAIMS.TOTALCHARG, " + _
            "PAYNADJ.AMOUNT, PAYTYPE.NAME as TYPE, CLAIMS.ID as  IDCLAIMS " + _
            "from PAYNADJ join CLAIMS on CLAIMS.ID=PAYNADJ.IDCLAIMS join PATIENT1 on CLAIMS.IDPATIENT=PATIENT1.ID " + _
            "join PATIENT2 on CLAIMS.IDPATIENT=PATIENT2.ID " + _
            "left join INSURDETAILS PINS on PATIENT2.ID=PINS.IDPATIENT and PINS.INSTYPE='Primary' and PINS.ISACTIVE " + _
            "left join INSURDETAILS SINS on PATIENT2.ID=SINS.IDPATIENT and SINS.INSTYPE='Secondary' and SINS.ISACTIVE " + _
            "left join INSURDETAILS TINS on PATIENT2.ID=TINS.IDPATIENT and TINS.INSTYPE='Tertiary' and TINS.ISACTIVE " + _
            "left join INSURDETAILS IINS on PATIENT2.ID=IINS.IDPATIENT and IINS.INSTYPE='Independent' and IINS.ISACTIVE " + _
            "left join PAYTYPE on PAYTYPE.ID=PAYNADJ.IDPAYTYPE " + _
            "where CLAIMS.IDRENDPROV=" & Params.IdProvider.ToString & " and " + _
            "((PAYNADJ.PNBTYPE2=1 and PINS.IDINSUR=" & Params.IdInsurance.ToString & ") or " + _
            "(PAYNADJ.PNBTYPE2=2 and SINS.IDINSUR=" & Params.IdInsurance.ToString & ") or " + _
            "(PAYNADJ.PNBTYPE2=6 and TINS.IDINSUR=" & Params.IdInsurance.ToString & ") or " + _
            "(PAYNADJ.PNBTYPE2=7 and IINS.IDINSUR=" & Params.IdInsurance.ToString & ")) and " + _
            "PAYNADJ.PNBDATE between " & Main.DtoC(Params.ReportFrom) & " and " & Main.DtoC(Params.ReportTo) + _
            " and (not PAYNADJ.REFUND and PAYNADJ.PNBTYPE=3)" + _
            " order by 1, 3, 2")
            If dvClaims Is Nothing Then Return False

            ' An empty result is reported the same way as a failed query, and at this point
            ' nothing has been added to the tables.
            If dvClaims.Table.Rows.Count = 0 Then Return False

            For Each dr As DataRow In dvClaims.Table.Rows

                Dim row As DataRow = Me.Tables("DATA").NewRow
                row("DATE") = CDate(dr!PNBDATE).ToString("MM/dd/yy")
                row("PAN") = dr!PAN
                row("PATIENT") = CStr(dr!LASTNAME).Trim & ", " & CStr(dr!FIRSTNAME).Trim
                ' TOTALCHARG is the whole claim's charge, so it repeats on every adjustment of the
                ' same claim; numbers are stored as text, e.g. 1234.5 becomes 1,234.50.
                row("CHARGE") = CDec(dr!TOTALCHARG).ToString("###,##0.00")
                ' The pay type comes from a left join, so an adjustment with no matching PAYTYPE
                ' row gives a null that is shown as an empty string.
                If TypeOf (dr!TYPE) Is DBNull Then
                    row("TYPE") = ""
                Else
                    row("TYPE") = dr!TYPE
                End If
                row("AMOUNT") = CDec(dr!AMOUNT).ToString("###,##0.00")
                row("ID") = 1
                Me.Tables("DATA").Rows.Add(row)

            Next dr

            Dim rowCaption As DataRow = Me.Tables("CAPTION").NewRow
            If dv.Table.Rows.Count > 0 Then rowCaption("COMPANY") = dv.Table.Rows(0).Item("NAME") Else rowCaption("COMPANY") = ""
            rowCaption("TITLE") = "Adjustments"
            rowCaption("SUBTITLE1") = Params.ReportFrom.ToString("MM/dd/yyyy") & " - " & Params.ReportTo.ToString("MM/dd/yyyy")
            If dvPhys.Table.Rows.Count > 0 Then
                ' The middle name is inserted only when it is not blank after trimming, e.g. John,
                ' A, Smith, MD gives John A Smith MD, while a blank middle name gives John Smith
                ' MD.
                If CStr(dvPhys.Table.Rows(0).Item("MIDDLENAME")).Trim.Length > 0 Then
                    rowCaption("SUBTITLE2") = CStr(dvPhys.Table.Rows(0).Item("FIRSTNAME")).Trim & " " & _
                                              CStr(dvPhys.Table.Rows(0).Item("MIDDLENAME")).Trim & " " & _
                                              CStr(dvPhys.Table.Rows(0).Item("LASTNAME")).Trim & " " & _
                                              CStr(dvPhys.Table.Rows(0).Item("TITLE")).Trim
                Else
                    rowCaption("SUBTITLE2") = CStr(dvPhys.Table.Rows(0).Item("FIRSTNAME")).Trim & " " & _
                                              CStr(dvPhys.Table.Rows(0).Item("LASTNAME")).Trim & " " & _
                                              CStr(dvPhys.Table.Rows(0).Item("TITLE")).Trim
                End If
            Else
                rowCaption("SUBTITLE2") = ""
            End If
            rowCaption("SUBTITLE3") = Params.InsuranceName
            rowCaption("ID") = 1
            Me.Tables("CAPTION").Rows.Add(rowCaption)

            ' CalcTotals disposes dvClaims, so the view must not be used after this line.
            Dim ttls As Totals = Me.CalcTotals(dvClaims)
            Dim rowTotals As DataRow = Me.Tables("TOTALS").NewRow
            rowTotals("CHARGE") = ttls.nCharge
            rowTotals("AMOUNT") = ttls.nAmount
            rowTotals("ID") = 1
            Me.Tables("TOTALS").Rows.Add(rowTotals)

            Return True

        Catch ex As System.Exception
            MsgBox(ex.ToString)
            Return False
        End Try

    End Function

#End Region

#Region " Create Tables "

    ''' <summary>
    ''' Columns are added by name only, so each one holds strings; LoadData writes dates and amounts
    ''' that are already formatted as text.
    ''' </summary>
    Private Function CreateTables() As Boolean

        '---------------------------------------------------------------------------
        'CAPTION datatable
        '---------------------------------------------------------------------------
        Dim tbl As New DataTable("CAPTION")

        tbl.Columns.Add("PRINTDATE")
        tbl.Columns.Add("COMPANY")
        tbl.Columns.Add("TITLE")
        tbl.Columns.Add("SUBTITLE1")
        tbl.Columns.Add("SUBTITLE2")
        tbl.Columns.Add("SUBTITLE3")
        tbl.Columns.Add("ID")

        '---------------------------------------------------------------------------
        'DATA datatable
        '---------------------------------------------------------------------------
        Dim tbl2 As New DataTable("DATA")

        tbl2.Columns.Add("ID")
        tbl2.Columns.Add("DATE")
        tbl2.Columns.Add("PAN")
        tbl2.Columns.Add("PATIENT")
        tbl2.Columns.Add("TYPE")
        tbl2.Columns.Add("CHARGE")
        tbl2.Columns.Add("AMOUNT")

        '---------------------------------------------------------------------------
        'TOTALS datatable
        '---------------------------------------------------------------------------
        Dim tbl3 As New DataTable("TOTALS")

        tbl3.Columns.Add("ID")
        tbl3.Columns.Add("CHARGE")
        tbl3.Columns.Add("AMOUNT")


        Me.Tables.Add(tbl)
        Me.Tables.Add(tbl2)
        Me.Tables.Add(tbl3)

    End Function

#End Region

#Region " Get Code "

    ''' <summary>
    ''' Scans the rows in order and returns the CODE of the first row whose ID equals id, or an
    ''' empty string when none does.
    ''' </summary>
    Private Function GetCode(ByRef dv As DataView, ByRef id As Integer) As String

        Dim ret As String = ""

        For Each row As DataRow In dv.Table.Rows

            If CInt(row.Item("ID")) = id Then
                ret = CStr(row.Item("CODE"))
                Exit For
            End If

        Next row

        Return ret

    End Function

#End Region

#Region " Calculate Totals "

    ''' <summary>
    ''' Amounts add on every row. A claim's charge adds once per distinct IDCLAIMS, wherever its
    ''' rows fall. Claims 5, 5, 8 with charges 100, 100, 40 and amounts 10, 20, 5 give charge
    ''' 140 and amount 35. The view passed in is disposed.
    ''' </summary>
    Private Function CalcTotals(ByRef dvTotals As DataView) As Totals

        ' Claim IDs whose charge has already been added.
        Dim idclaims As New System.Collections.Generic.List(Of Integer)
        Dim ttls As Totals = New Totals

        ttls.nAmount = 0
        ttls.nCharge = 0

        For Each row As DataRow In dvTotals.Table.Rows

            ttls.nAmount += CDec(row.Item("AMOUNT"))
            ' List.Contains scans the whole list, so the work grows with the row count times the
            ' number of distinct claims.
            If Not idclaims.Contains(CInt(row("IDCLAIMS"))) Then
                idclaims.Add(CInt(row("IDCLAIMS")))
                ttls.nCharge += CDec(row.Item("TOTALCHARG"))
            End If

        Next row

        dvTotals.Dispose()

        Return ttls

    End Function

    ''' <summary>
    ''' Holds the two running sums; both start at zero and CalcTotals sets them to zero again.
    ''' </summary>
    Private Class Totals

        Public nAmount As Decimal = 0
        Public nCharge As Decimal = 0

    End Class

#End Region

End Class
