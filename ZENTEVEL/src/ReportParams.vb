' Restores and stores the last-used options of each report for the current user. A Load function
' that reads the database starts from a freshly constructed RptParams, whose values act as
' defaults. It fetches the row through GetDataRepParams and overwrites fields by slicing PAR1 with
' GetDate, GetInt, GetBool and GetByte inside a Try. An exception from GetDate, GetBool or
' GetByte, or from a column cast, ends parsing at that field, so it and every later field keep
' their current values. Each Save sub appends the same fields in the same order and passes the
' string, plus any id-set or text ids, to SaveDataRepParams. That sub updates the existing row or
' inserts one, and both the read and the write filter on Main.IdUser, which must already identify
' the current user.
Imports System.Xml.Serialization
Imports System.Windows.Forms
Imports Microsoft.Win32

'class is intended to save/read report parameters to the database 
''' <summary>
''' Keeps one row of last-used report settings per user and report type in REPPAR. PAR1 holds a
''' fixed-width string built by each Save method, and the matching Load method reads it back by
''' absolute character offsets. Adding, removing or resizing a field in one half needs the same
''' change in the other. New fields belong at the end so that rows saved earlier still supply the
''' fields they already had. PAR2 holds free text, and IDPARTEXT1 and IDPARTEXT2 hold ids of records
''' saved through Main.DM.
''' </summary>
Public Class ReportParams : Implements IDisposable

#Region "RptAdjustments"
    ''' <summary>
    ''' Layout read here: ReportFrom at 0 and ReportTo at 8, 8 characters each, then IdProvider at
    ''' 16 and IdInsurance at 26, 10 characters each, 36 characters in all. When no row exists, or
    ''' the view is null, the RptParams is returned exactly as constructed.
    ''' </summary>
    Public Function LoadRptAdjustmentsParams() As RptAdjustments.RptParams
        Dim RptParams As New RptAdjustments.RptParams
        ' RepType is read from the RptParams just constructed, and the Save method keys on the
        ' same property, so both sides address the same REPPAR row.
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If Not DV Is Nothing AndAlso DV.Count > 0 Then
            'at moment only one row is expected
            Dim DR As DataRowView = DV.Item(0)
            Try
                ' A DBNull PAR1 fails this cast, and the empty Catch absorbs it, so a null column
                ' gives the same result as having no row.
                Dim Str As String = CType(DR.Item("PAR1"), String)
                RptParams.ReportFrom = GetDate(Today, Str, 0)
                RptParams.ReportTo = GetDate(Today, Str, 8)
                ' GetInt returns its first argument only when the slice can't be parsed. A slice
                ' of ten blanks gives 0 here, and a slice such as "        42" gives 42.
                RptParams.IdProvider = GetInt(0, Str, 16, 10)
                RptParams.IdInsurance = GetInt(0, Str, 26, 10)
            Catch
            End Try
            DR = Nothing
            'release memory
            DV.Table.Clear()
            DV.Dispose()
            DV = Nothing
        End If
        Return RptParams
    End Function

    Public Sub SaveRptAdjustmentsParams(ByVal Params As RptAdjustments.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        ' The loader reads fixed 8-character slices at 0 and 8. Each date written here must
        ' therefore be exactly 8 characters, or IdProvider and IdInsurance land at the wrong
        ' offsets.
        Str1 &= Main.GetDateAs422(Params.ReportFrom)
        Str1 &= Main.GetDateAs422(Params.ReportTo)
        Str1 &= Main.ToStrLen(Params.IdProvider, 10)
        Str1 &= Main.ToStrLen(Params.IdInsurance, 10)
        ' This report stores no PAR2 text and no id sets, so both id columns are written as 0.
        SaveDataRepParams(Str1, Str2, 0, 0, Params.RepType)
    End Sub

#End Region

#Region "RptAging"
    ''' <summary>
    ''' PAR1 holds a single flag at offset 0. The selected providers live in a separate id set whose
    ''' id is kept in IDPARTEXT1.
    ''' </summary>
    Public Function LoadRptAgingParams() As RptAging.RptParams
        Dim RptParams As New RptAging.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If Not DV Is Nothing AndAlso DV.Count > 0 Then
            'at moment only one row is expected
            Dim DR As DataRowView = DV.Item(0)
            Try
                Dim Str As String = CType(DR.Item("PAR1"), String)
                ' A DBNull or non-numeric IDPARTEXT1 throws here, before IsSortByInsurance is
                ' assigned. In that case neither the flag nor the provider set is restored.
                Dim IdParProviders As Integer = CType(DR.Item("IDPARTEXT1"), Integer)
                RptParams.IsSortByInsurance = GetBool(False, Str, 0)
                RptParams.SelectedIdsProvs = Main.DM.GetParIds(IdParProviders)
            Catch
            End Try
            DR = Nothing
            'release memory
            DV.Table.Clear()
            DV.Dispose()
            DV = Nothing
        End If
        Return RptParams
    End Function

    Public Sub SaveRptAgingParams(ByVal Params As RptAging.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""

        ' IIf returns Object, and appending it to the String gives "1" or "0", the single
        ' character GetBool reads at offset 0.
        Str1 &= IIf(Params.IsSortByInsurance, "1", "0")
        ' The id set is saved before its Id is read for the REPPAR row. IDPARTEXT1 therefore
        ' receives whatever id SaveParIds leaves on SelectedIdsProvs.
        Main.DM.SaveParIds(Params.SelectedIdsProvs)
        SaveDataRepParams(Str1, Str2, Params.SelectedIdsProvs.Id, 0, Params.RepType)
    End Sub
#End Region

#Region "RptAgingPayments"
    ''' <summary>
    ''' Year sits at 0 and Month at 10, 10 characters each. An unparsable Year slice gives 2008 and
    ''' an unparsable Month slice gives 1, while the provider set comes from IDPARTEXT1.
    ''' </summary>
    Public Function LoadRptAgingPaymentsParams() As RptAgingPayments.RptParams
        Dim RptParams As New RptAgingPayments.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If Not DV Is Nothing AndAlso DV.Count > 0 Then
            'at moment only one row is expected
            Dim DR As DataRowView = DV.Item(0)
            Try
                Dim Str As String = CType(DR.Item("PAR1"), String)
                Dim IdParProviders As Integer = CType(DR.Item("IDPARTEXT1"), Integer)
                RptParams.Year = GetInt(2008, Str, 0, 10)
                RptParams.Month = GetInt(1, Str, 10, 10)
                RptParams.SelectedIdsProvs = Main.DM.GetParIds(IdParProviders)
            Catch
            End Try
            DR = Nothing
            'release memory
            DV.Table.Clear()
            DV.Dispose()
            DV = Nothing
        End If
        Return RptParams
    End Function

    Public Sub SaveRptAgingPaymentsParams(ByVal Params As RptAgingPayments.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""

        Str1 &= Main.ToStrLen(Params.Year, 10)
        Str1 &= Main.ToStrLen(Params.Month, 10)
        ' The order matches the aging report: the provider id set is saved first so its Id is
        ' ready for the row written next.
        Main.DM.SaveParIds(Params.SelectedIdsProvs)
        SaveDataRepParams(Str1, Str2, Params.SelectedIdsProvs.Id, 0, Params.RepType)
    End Sub
#End Region

#Region "RptBirthdays"
    ''' <summary>
    ''' Four 10-character integers sit at 0, 10, 20 and 30. Unparsable day slices fall back to 1 and
    ''' 31, and unparsable month slices fall back to the current month, so a damaged row still
    ''' yields a range running from the first to the 31st of a month.
    ''' </summary>
    Public Function LoadRptBirthdaysParams() As RptBirthdays.RptParams
        Dim RptParams As New RptBirthdays.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If Not DV Is Nothing AndAlso DV.Count > 0 Then
            'at moment only one row is expected
            Dim DR As DataRowView = DV.Item(0)
            Try
                Dim Str As String = CType(DR.Item("PAR1"), String)
                RptParams.FromDay = GetInt(1, Str, 0, 10)
                RptParams.FromMonth = GetInt(Today.Month, Str, 10, 10)
                RptParams.ToDay = GetInt(31, Str, 20, 10)
                RptParams.ToMonth = GetInt(Today.Month, Str, 30, 10)
            Catch
            End Try
            DR = Nothing
            'release memory
            DV.Table.Clear()
            DV.Dispose()
            DV = Nothing
        End If
        Return RptParams
    End Function

    ''' <summary>
    ''' Field order must match the loader's offsets: FromDay, FromMonth, ToDay, ToMonth, 40
    ''' characters in all.
    ''' </summary>
    Public Sub SaveRptBirthdaysParams(ByVal Params As RptBirthdays.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Str1 &= Main.ToStrLen(Params.FromDay, 10)
        Str1 &= Main.ToStrLen(Params.FromMonth, 10)
        Str1 &= Main.ToStrLen(Params.ToDay, 10)
        Str1 &= Main.ToStrLen(Params.ToMonth, 10)
        SaveDataRepParams(Str1, Str2, 0, 0, Params.RepType)
    End Sub
#End Region

#Region "RptChecks"
    ''' <summary>
    ''' The result is a freshly constructed RptParams, and REPPAR is not queried.
    ''' </summary>
    Public Function LoadRptChecksParams() As RptChecks.RptParams
        Dim rParams As New RptChecks.RptParams
        Return rParams
    End Function

#End Region

#Region "RptCharges"
    ''' <summary>
    ''' Layout: dates at 0 and 8, a select-by digit at 16, IdProvider at 17, IdPatGroup at 27,
    ''' IsProcedures at 37, IsFileDate at 38 and IdFacility at 39, 49 characters in all.
    ''' </summary>
    Public Function LoadRptChargesParams() As RptCharges.RptParams
        Dim RptParams As New RptCharges.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If Not DV Is Nothing AndAlso DV.Count > 0 Then
            'at moment only one row is expected
            Dim DR As DataRowView = DV.Item(0)
            Try
                Dim Str As String = CType(DR.Item("PAR1"), String)
                RptParams.ReportFrom = GetDate(Today, Str, 0)
                RptParams.ReportTo = GetDate(Today, Str, 8)
                ' GetByte turns the character at 16 into a number and falls back to 1 for a
                ' non-digit, which gives Providers. A 2 gives PatGroups, and any other digit, such
                ' as 0 or 3, gives Facilities.
                Select Case GetByte(1, Str, 16)
                    Case 1
                        RptParams.ReportSelectBy = Reports.ReportSelectBy.Providers
                    Case 2
                        RptParams.ReportSelectBy = Reports.ReportSelectBy.PatGroups
                    Case Else
                        RptParams.ReportSelectBy = Reports.ReportSelectBy.Facilities
                End Select

                RptParams.IdProvider = GetInt(1, Str, 17, 10)
                RptParams.IdPatGroup = GetInt(1, Str, 27, 10)
                RptParams.IsProcedures = GetBool(False, Str, 37)
                RptParams.IsFileDate = GetBool(False, Str, 38)
                ' GetInt catches the out-of-range Substring itself. A PAR1 only 39 characters long
                ' therefore gives IdFacility 1, with every earlier field already restored.
                RptParams.IdFacility = GetInt(1, Str, 39, 10)
            Catch
            End Try
            DR = Nothing
            'release memory
            DV.Table.Clear()
            DV.Dispose()
            DV = Nothing
        End If
        Return RptParams

    End Function

    Public Sub SaveRptChargesParams(ByVal Params As RptCharges.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0

        Str1 &= Main.GetDateAs422(Params.ReportFrom)
        Str1 &= Main.GetDateAs422(Params.ReportTo)
        ' The loader reads exactly one character here and compares it with 1 and 2. The choice
        ' survives a round trip only if the enum's numeric value is a single digit that matches
        ' those cases.
        Str1 &= CInt(Params.ReportSelectBy).ToString.Trim
        Str1 &= Main.ToStrLen(Params.IdProvider, 10)
        Str1 &= Main.ToStrLen(Params.IdPatGroup, 10)
        If Params.IsProcedures Then Str1 &= "1" Else Str1 &= "0"
        If Params.IsFileDate Then Str1 &= "1" Else Str1 &= "0"
        Str1 &= Main.ToStrLen(Params.IdFacility, 10)
        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)
    End Sub

#End Region

#Region "RptClaimsStatus"
    ''' <summary>
    ''' Here select-by is a flag rather than a digit: "1" at 16 means PatGroups and anything else
    ''' means Providers. IdProvider is at 17, IdPatGroup at 27 and IsOpenClaimsOnly at 37.
    ''' </summary>
    Public Function LoadRptClaimsStatusParams() As RptClaimsStatus.RptParams
        Dim RptParams As New RptClaimsStatus.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If Not DV Is Nothing AndAlso DV.Count > 0 Then
            'at moment only one row is expected
            Dim DR As DataRowView = DV.Item(0)
            Try
                Dim Str As String = CType(DR.Item("PAR1"), String)
                RptParams.ReportFrom = GetDate(Today, Str, 0)
                RptParams.ReportTo = GetDate(Today, Str, 8)
                If GetBool(False, Str, 16) Then
                    RptParams.ReportSelectBy = Reports.ReportSelectBy.PatGroups
                Else
                    RptParams.ReportSelectBy = Reports.ReportSelectBy.Providers
                End If

                RptParams.IdProvider = GetInt(1, Str, 17, 10)
                RptParams.IdPatGroup = GetInt(1, Str, 27, 10)
                RptParams.IsOpenClaimsOnly = GetBool(False, Str, 37)
            Catch
            End Try
            DR = Nothing
            'release memory
            DV.Table.Clear()
            DV.Dispose()
            DV = Nothing
        End If
        Return RptParams

    End Function

    Public Sub SaveRptClaimsStatusParams(ByVal Params As RptClaimsStatus.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0
        Str1 &= Main.GetDateAs422(Params.ReportFrom)
        Str1 &= Main.GetDateAs422(Params.ReportTo)
        ' Only PatGroups writes "1". Any other ReportSelectBy value is stored as "0" and loads
        ' back as Providers.
        If Params.ReportSelectBy = Reports.ReportSelectBy.PatGroups Then Str1 &= "1" Else Str1 &= "0"
        Str1 &= Main.ToStrLen(Params.IdProvider, 10)
        Str1 &= Main.ToStrLen(Params.IdPatGroup, 10)
        If Params.IsOpenClaimsOnly Then Str1 &= "1" Else Str1 &= "0"
        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)
    End Sub

#End Region

#Region "RptInsurance"
    ''' <summary>
    ''' Five 10-character integers sit at 0, 10, 20, 30 and 40, in the order IdProvider, FromMonth,
    ''' FromYear, ToMonth, ToYear. Each unparsable slice falls back to 1.
    ''' </summary>
    Public Function LoadRptInsuranceParams() As RptInsurance.RptParams
        Dim RptParams As New RptInsurance.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If Not DV Is Nothing AndAlso DV.Count > 0 Then
            'at moment only one row is expected
            Dim DR As DataRowView = DV.Item(0)
            Try
                Dim Str As String = CType(DR.Item("PAR1"), String)
                RptParams.IdProvider = GetInt(1, Str, 0, 10)
                RptParams.FromMonth = GetInt(1, Str, 10, 10)
                RptParams.FromYear = GetInt(1, Str, 20, 10)
                RptParams.ToMonth = GetInt(1, Str, 30, 10)
                RptParams.ToYear = GetInt(1, Str, 40, 10)
            Catch
            End Try
            DR = Nothing
            'release memory
            DV.Table.Clear()
            DV.Dispose()
            DV = Nothing
        End If
        Return RptParams

    End Function

    ''' <summary>
    ''' The write order must mirror the loader's offsets. Swapping FromMonth and FromYear here would
    ''' load each value into the other field.
    ''' </summary>
    Public Sub SaveRptInsuranceParams(ByVal Params As RptInsurance.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0
        Str1 &= Main.ToStrLen(Params.IdProvider, 10)
        Str1 &= Main.ToStrLen(Params.FromMonth, 10)
        Str1 &= Main.ToStrLen(Params.FromYear, 10)
        Str1 &= Main.ToStrLen(Params.ToMonth, 10)
        Str1 &= Main.ToStrLen(Params.ToYear, 10)
        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)
    End Sub

#End Region

#Region "RptInsured"
    ''' <summary>
    ''' A null view returns the defaults at once. An empty view is emptied and disposed on one line
    ''' before returning, the same cleanup the normal path does at its end.
    ''' </summary>
    Public Function LoadRptInsuredParams() As RptInsured.RptParams
        Dim rParams As New RptInsured.RptParams
        Dim DV As DataView = GetDataRepParams(rParams.RepType)
        If DV Is Nothing Then Return rParams
        If DV.Count = 0 Then DV.Table.Clear() : DV.Dispose() : DV = Nothing : Return rParams

        'at moment only one row is expected
        Dim DR As DataRowView = DV.Item(0)
        Try
            Dim Str As String = CType(DR.Item("PAR1"), String)
            ' PAR1 carries only the insurer id in its first 10 characters. When that slice doesn't
            ' parse, IdInsur becomes 0.
            rParams.IdInsur = GetInt(0, Str, 0, 10)
        Catch

        End Try
        DR = Nothing

        'release memory
        DV.Table.Clear()
        DV.Dispose()
        DV = Nothing

        Return rParams

    End Function

    Public Sub SaveRptInsuredParams(ByVal Params As RptInsured.RptParams)
        ' The whole PAR1 is the insurer id written as one 10-character field.
        Dim Str1 As String = Main.ToStrLen(Params.IdInsur, 10)
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0
        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)
    End Sub

#End Region

#Region "RptMonthlySum"
    ''' <summary>
    ''' Layout: MonthFrom 0 (2 characters), YearFrom 2 (4), MonthYTD 6 (2), YearYTD 8 (4), four
    ''' unread characters at 12 to 15, nine flags at 16 to 24, IdProvider 25 (10), IdPatGroup 35
    ''' (10) and the select-by flag at 45, 46 characters in all.
    ''' </summary>
    Public Function LoadRptMonthlySumParams() As RptMonthlySum.RptParams
        Dim RptParams As New RptMonthlySum.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If DV Is Nothing Then Return RptParams
        If DV.Count = 0 Then DV.Table.Clear() : DV.Dispose() : DV = Nothing : Return RptParams

        'at moment only one row is expected
        Dim DR As DataRowView = DV.Item(0)
        Try
            Dim Str As String = CType(DR.Item("PAR1"), String)
            ' The 2- and 4-character slices match the D2 and D4 formatting in the Save method. An
            ' unparsable month gives 1 and an unparsable year gives 2000.
            RptParams.MonthFrom = GetInt(1, Str, 0, 2)
            RptParams.YearFrom = GetInt(2000, Str, 2, 4)
            RptParams.MonthYTD = GetInt(1, Str, 6, 2)
            RptParams.YearYTD = GetInt(2000, Str, 8, 4)
            RptParams.PrimaryPayments = GetBool(False, Str, 16)
            RptParams.SecondaryPayments = GetBool(False, Str, 17)
            RptParams.PatientPay = GetBool(False, Str, 18)
            RptParams.Adjustments = GetBool(False, Str, 19)
            RptParams.CoPay = GetBool(False, Str, 20)
            RptParams.Refund = GetBool(False, Str, 21)
            RptParams.Deductible = GetBool(False, Str, 22)
            RptParams.Visits = GetBool(False, Str, 23)
            RptParams.NewPatients = GetBool(False, Str, 24)
            RptParams.IdProvider = GetInt(1, Str, 25, 10)
            RptParams.IdPatGroup = GetInt(1, Str, 35, 10)
            If GetBool(False, Str, 45) Then
                RptParams.ReportSelectBy = Reports.ReportSelectBy.PatGroups
            Else
                RptParams.ReportSelectBy = Reports.ReportSelectBy.Providers

            End If

        Catch
        End Try
        DR = Nothing
        'release memory
        DV.Table.Clear()
        DV.Dispose()
        DV = Nothing
        Return RptParams

    End Function

    Public Sub SaveRptMonthlySumParams(ByVal Params As RptMonthlySum.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0
        'Pars1: Month(2), Year (4), YTD Month (2), YTD Year (4), Payments(n) Adjustmens (n) CoPays(n), Visits(n)
        'PrimaryPayments, SecondaryPayments, PatientPay, Adjustments, CoPay, Visits, NewPatients: Boolean
        'IdProvider,  IdPatGroup: Integer
        'ReportSelectBy: PatGroup or Provider
        Str1 &= Params.MonthFrom.ToString("D2")
        ' D2 and D4 pad with leading zeros only up to that width. A month of 3 becomes "03" and a
        ' year of 2024 stays "2024", but a value with more digits would lengthen the string and
        ' shift every later field.
        Str1 &= Params.YearFrom.ToString("D4")
        Str1 &= Params.MonthYTD.ToString("D2")
        Str1 &= Params.YearYTD.ToString("D4")
        ' These four characters keep the nine flags at offsets 16 to 24, where the loader reads
        ' them. Positions 12 to 15 are never read back.
        Str1 &= "    " 'For Obsolete fields
        If Params.PrimaryPayments Then Str1 &= "1" Else Str1 &= "0"
        If Params.SecondaryPayments Then Str1 &= "1" Else Str1 &= "0"
        If Params.PatientPay Then Str1 &= "1" Else Str1 &= "0"
        If Params.Adjustments Then Str1 &= "1" Else Str1 &= "0"
        If Params.CoPay Then Str1 &= "1" Else Str1 &= "0"
        If Params.Refund Then Str1 &= "1" Else Str1 &= "0"
        If Params.Deductible Then Str1 &= "1" Else Str1 &= "0"
        If Params.Visits Then Str1 &= "1" Else Str1 &= "0"
        If Params.NewPatients Then Str1 &= "1" Else Str1 &= "0"
        Str1 &= Main.ToStrLen(Params.IdProvider, 10)
        Str1 &= Main.ToStrLen(Params.IdPatGroup, 10)
        ' Only PatGroups writes "1", so any other selection loads back as Providers.
        If Params.ReportSelectBy = Reports.ReportSelectBy.PatGroups Then Str1 &= "1" Else Str1 &= "0"

        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)

    End Sub

#End Region

#Region "RptPatientLedger"
    ''' <summary>
    ''' Only the two dates at 0 and 8 are stored. A failure converting ReportFrom throws into the
    ''' Catch before ReportTo is read, so both then keep their constructed values.
    ''' </summary>
    Public Function LoadRptPatientLedgerParams() As RptPatientLedger.RptParams
        Dim RptParams As New RptPatientLedger.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If Not DV Is Nothing AndAlso DV.Count > 0 Then
            'at moment only one row is expected
            Dim DR As DataRowView = DV.Item(0)
            Try
                Dim Str As String = CType(DR.Item("PAR1"), String)
                RptParams.ReportFrom = GetDate(Today, Str, 0)
                RptParams.ReportTo = GetDate(Today, Str, 8)
            Catch
            End Try
            DR = Nothing
            'release memory
            DV.Table.Clear()
            DV.Dispose()
            DV = Nothing
        End If
        Return RptParams
    End Function

    Public Sub SaveRptPatientLedgerParams(ByVal Params As RptPatientLedger.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0

        Str1 &= Main.GetDateAs422(Params.ReportFrom)
        Str1 &= Main.GetDateAs422(Params.ReportTo)
        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)
    End Sub
#End Region

#Region "RptPayments"
    ''' <summary>
    ''' The layout is the same as the charges report, except that positions 37 and 38 hold
    ''' IsFileDate and IsIncludeYTD. IdFacility is again at 39.
    ''' </summary>
    Public Function LoadRptPaymentsParams() As RptPayments.RptParams
        Dim RptParams As New RptPayments.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If DV Is Nothing Then Return RptParams
        If DV.Count = 0 Then DV.Table.Clear() : DV.Dispose() : DV = Nothing : Return RptParams

        'at moment only one row is expected
        Dim DR As DataRowView = DV.Item(0)
        Try
            Dim Str As String = CType(DR.Item("PAR1"), String)
            RptParams.ReportFrom = GetDate(Today, Str, 0)
            RptParams.ReportTo = GetDate(Today, Str, 8)
            ' A 1, or a non-digit through GetByte's fallback of 1, gives Providers. A 2 gives
            ' PatGroups, and any other digit gives Facilities.
            Select Case GetByte(1, Str, 16)
                Case 1
                    RptParams.ReportSelectBy = Reports.ReportSelectBy.Providers
                Case 2
                    RptParams.ReportSelectBy = Reports.ReportSelectBy.PatGroups
                Case Else
                    RptParams.ReportSelectBy = Reports.ReportSelectBy.Facilities
            End Select
            RptParams.IdProvider = GetInt(1, Str, 17, 10)
            RptParams.IdPatGroup = GetInt(1, Str, 27, 10)
            RptParams.IsFileDate = GetBool(False, Str, 37)
            RptParams.IsIncludeYTD = GetBool(False, Str, 38)
            RptParams.IdFacility = GetInt(1, Str, 39, 10)

        Catch
        End Try
        DR = Nothing
        'release memory
        DV.Table.Clear()
        DV.Dispose()
        DV = Nothing
        Return RptParams

    End Function

    Public Sub SaveRptPaymentsParams(ByVal Params As RptPayments.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0
        Str1 &= Main.GetDateAs422(Params.ReportFrom)
        Str1 &= Main.GetDateAs422(Params.ReportTo)
        ' This must be one character at offset 16, matching the single-character read and the 1
        ' and 2 cases in the loader.
        Str1 &= CInt(Params.ReportSelectBy).ToString.Trim
        Str1 &= Main.ToStrLen(Params.IdProvider, 10)
        Str1 &= Main.ToStrLen(Params.IdPatGroup, 10)
        If Params.IsFileDate Then Str1 &= "1" Else Str1 &= "0"
        If Params.IsIncludeYTD Then Str1 &= "1" Else Str1 &= "0"
        Str1 &= Main.ToStrLen(Params.IdFacility, 10)
        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)
    End Sub

#End Region

#Region "RptProcedures"
    ''' <summary>
    ''' After the two dates, one flag at 16 picks between two exclusive modes. "1" sets IsInsurance
    ''' and clears IsProcedure, and anything else does the opposite.
    ''' </summary>
    Public Function LoadRptProceduresParams() As RptProcedures.RptParams
        Dim RptParams As New RptProcedures.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If Not DV Is Nothing AndAlso DV.Count > 0 Then
            'at moment only one row is expected
            Dim DR As DataRowView = DV.Item(0)
            Try
                Dim Str As String = CType(DR.Item("PAR1"), String)
                RptParams.ReportFrom = GetDate(Today, Str, 0)
                RptParams.ReportTo = GetDate(Today, Str, 8)
                If GetBool(False, Str, 16) Then
                    RptParams.IsInsurance = True
                    RptParams.IsProcedure = False
                Else
                    RptParams.IsInsurance = False
                    RptParams.IsProcedure = True
                End If
            Catch
            End Try
            DR = Nothing
            'release memory
            DV.Table.Clear()
            DV.Dispose()
            DV = Nothing
        End If
        Return RptParams
    End Function

    Public Sub SaveRptProceduresParams(ByVal Params As RptProcedures.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0
        Str1 &= Main.GetDateAs422(Params.ReportFrom)
        Str1 &= Main.GetDateAs422(Params.ReportTo)
        ' Only IsInsurance is written, and IsProcedure is rebuilt on load as its opposite. A state
        ' with both or neither set therefore does not survive a round trip.
        If Params.IsInsurance Then Str1 &= "1" Else Str1 &= "0"
        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)
    End Sub

#End Region

#Region "RptRecall"
    ''' <summary>
    ''' PAR1 starts with the phone-list flag at 0, then FromMonth at 1 and FromYear at 11, 10
    ''' characters each. The logo comes from PAR2 and the letter text from the record whose id is in
    ''' IDPARTEXT1.
    ''' </summary>
    Public Function LoadRptRecallParams() As RptRecall.RptParams
        Dim rParams As New RptRecall.RptParams
        Dim DV As DataView = GetDataRepParams(rParams.RepType)
        If DV Is Nothing Then Return rParams
        If DV.Count = 0 Then DV.Table.Clear() : DV.Dispose() : DV = Nothing : Return rParams

        'at moment only one row is expected
        Dim DR As DataRowView = DV.Item(0)
        Try
            Dim Str As String = CType(DR.Item("PAR1"), String)
            If GetBool(False, Str, 0) Then
                rParams.IsPhoneList = True
                rParams.IsLetter = False
            Else
                rParams.IsPhoneList = False
                rParams.IsLetter = True
            End If
            rParams.FromMonth = GetInt(1, Str, 1, 10)
            rParams.FromYear = GetInt(1, Str, 11, 10)
            ' A DBNull PAR2 fails this cast and so also skips the ParText load, although the PAR1
            ' fields above are already set.
            rParams.Logo = CType(DR.Item("PAR2"), String).Trim
            rParams.ParText = Main.DM.GetParText(CType(DR.Item("IDPARTEXT1"), Integer))
        Catch
        End Try
        DR = Nothing

        'release memory
        DV.Table.Clear()
        DV.Dispose()
        DV = Nothing

        Return rParams
    End Function

    Public Sub SaveRptRecallParams(ByVal Params As RptRecall.RptParams)
        Dim Str1 As String = ""
        'Logo
        Dim Str2 As String = Params.Logo.Trim
        ' The text record is saved before its Id is read on the next line. The row therefore
        ' stores whatever id Main.DM.SaveParText leaves on Params.ParText.
        Main.DM.SaveParText(Params.ParText)
        Dim IdPar As Integer = Params.ParText.Id
        If Params.IsPhoneList Then Str1 &= "1" Else Str1 &= "0"
        Str1 &= Main.ToStrLen(Params.FromMonth, 10)
        Str1 &= Main.ToStrLen(Params.FromYear, 10)
        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)

    End Sub

#End Region

#Region "RptReferrals"
    ''' <summary>
    ''' The dates are at 0 and 8 and IdProvider at 16, which falls back to 1 when its slice doesn't
    ''' parse.
    ''' </summary>
    Public Function LoadRptReferralsParams() As RptReferrals.RptParams
        Dim RptParams As New RptReferrals.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If DV Is Nothing Then Return RptParams
        If DV.Count = 0 Then DV.Table.Clear() : DV.Dispose() : DV = Nothing : Return RptParams

        'at moment only one row is expected
        Dim DR As DataRowView = DV.Item(0)
        Try
            Dim Str As String = CType(DR.Item("PAR1"), String)
            RptParams.ReportFrom = GetDate(Today, Str, 0)
            RptParams.ReportTo = GetDate(Today, Str, 8)
            RptParams.IdProvider = GetInt(1, Str, 16, 10)

        Catch
        End Try
        DR = Nothing
        'release memory
        DV.Table.Clear()
        DV.Dispose()
        DV = Nothing
        Return RptParams

    End Function

    Public Sub SaveRptReferralsParams(ByVal Params As RptReferrals.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0
        Str1 = ""
        Str1 &= Main.GetDateAs422(Params.ReportFrom)
        Str1 &= Main.GetDateAs422(Params.ReportTo)
        Str1 &= Main.ToStrLen(Params.IdProvider, 10)
        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)
    End Sub

#End Region

#Region "RptSalesTax"
    ''' <summary>
    ''' The dates are at 0 and 8, IdProvider at 16 (10 characters) and IsFileDate at 26, 27
    ''' characters in all.
    ''' </summary>
    Public Function LoadRptSalesTaxParams() As RptSalesTax.RptParams
        Dim RptParams As New RptSalesTax.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If Not DV Is Nothing AndAlso DV.Count > 0 Then
            'at moment only one row is expected
            Dim DR As DataRowView = DV.Item(0)
            Try
                Dim Str As String = CType(DR.Item("PAR1"), String)
                RptParams.ReportFrom = GetDate(Today, Str, 0)
                RptParams.ReportTo = GetDate(Today, Str, 8)
                RptParams.IdProvider = GetInt(1, Str, 16, 10)
                RptParams.IsFileDate = GetBool(False, Str, 26)
            Catch
            End Try
            DR = Nothing
            'release memory
            DV.Table.Clear()
            DV.Dispose()
            DV = Nothing
        End If
        Return RptParams

    End Function

    Public Sub SaveRptSalesTaxParams(ByVal Params As RptSalesTax.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0
        Str1 &= Main.GetDateAs422(Params.ReportFrom)
        Str1 &= Main.GetDateAs422(Params.ReportTo)
        Str1 &= Main.ToStrLen(Params.IdProvider, 10)
        If Params.IsFileDate Then Str1 &= "1" Else Str1 &= "0"
        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)
    End Sub

#End Region

#Region "RptSchedules"
    ''' <summary>
    ''' The dates are at 0, 8 and 16, IdProvider at 24 and IsDay at 34, 35 characters in all. IsWeek
    ''' is not stored and is derived from IsDay.
    ''' </summary>
    Public Function LoadRptSchedulesParams() As RptSchedules.RptParams
        Dim rParams As New RptSchedules.RptParams
        Dim DV As DataView = GetDataRepParams(rParams.RepType)
        If DV Is Nothing Then Return rParams
        If DV.Count = 0 Then DV.Table.Clear() : DV.Dispose() : DV = Nothing : Return rParams

        'at moment only one row is expected
        Dim DR As DataRowView = DV.Item(0)
        Try
            Dim Str As String = CType(DR.Item("PAR1"), String)
            rParams.ReportFrom = GetDate(Today, Str, 0)
            rParams.ReportTo = GetDate(Today, Str, 8)
            rParams.DayDate = GetDate(Today, Str, 16)
            rParams.IdProvider = GetInt(1, Str, 24, 10)
            ' IsDay is True only when position 34 holds "1". The "0" that Save writes gives IsDay
            ' False and IsWeek True, so after a successful read exactly one of the two is set.
            rParams.IsDay = GetBool(True, Str, 34)
            rParams.IsWeek = Not rParams.IsDay
        Catch
        End Try
        DR = Nothing

        'release memory
        DV.Table.Clear()
        DV.Dispose()
        DV = Nothing

        Return rParams
    End Function

    Public Sub SaveRptSchedulesParams(ByVal Params As RptSchedules.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0
        Str1 &= Main.GetDateAs422(Params.ReportFrom)
        Str1 &= Main.GetDateAs422(Params.ReportTo)
        Str1 &= Main.GetDateAs422(Params.DayDate)
        Str1 &= Main.ToStrLen(Params.IdProvider, 10)
        Str1 &= IIf(Params.IsDay, "1", "0")

        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)
    End Sub

#End Region

#Region "RptSchedulesPat"
    ''' <summary>
    ''' The layout matches the referrals report: DateFr at 0, DateTo at 8 and IdProvider at 16.
    ''' </summary>
    Public Function LoadRptSchedulesPatParams() As RptSchedulesPat.RptParams
        Dim rParams As New RptSchedulesPat.RptParams
        Dim DV As DataView = GetDataRepParams(rParams.RepType)
        If DV Is Nothing Then Return rParams
        If DV.Count = 0 Then DV.Table.Clear() : DV.Dispose() : DV = Nothing : Return rParams

        'at moment only one row is expected
        Dim DR As DataRowView = DV.Item(0)
        Try
            Dim Str As String = CType(DR.Item("PAR1"), String)
            rParams.DateFr = GetDate(Today, Str, 0)
            rParams.DateTo = GetDate(Today, Str, 8)
            rParams.IdProvider = GetInt(1, Str, 16, 10)

        Catch
        End Try
        DR = Nothing

        'release memory
        DV.Table.Clear()
        DV.Dispose()
        DV = Nothing

        Return rParams
    End Function

    Public Sub SaveRptSchedulesPatParams(ByVal Params As RptSchedulesPat.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0

        Str1 &= Main.GetDateAs422(Params.DateFr)
        Str1 &= Main.GetDateAs422(Params.DateTo)
        Str1 &= Main.ToStrLen(Params.IdProvider, 10)

        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)
    End Sub

#End Region

#Region "RptSuperBill"

    ''' <summary>
    ''' Two id sets are kept, one in IDPARTEXT1 for IdDiags and one in IDPARTEXT2 for IdProcs. PAR1
    ''' holds eight one-character flags at offsets 0 to 7.
    ''' </summary>
    Public Function LoadRptSuperBillParams() As RptSuperBill.RptParams
        Dim RptParams As New RptSuperBill.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If DV Is Nothing Then Return RptParams
        If DV.Count = 0 Then DV.Table.Clear() : DV.Dispose() : DV = Nothing : Return RptParams
        'at moment only one row is expected
        Dim DR As DataRowView = DV.Item(0)
        Try
            Dim Str As String = CType(DR.Item("PAR1"), String)
            ' Both id columns are read and both sets fetched before any flag. A failure there
            ' leaves all eight flags at their constructed values.
            Dim IdDiags As Integer = CType(DR.Item("IDPARTEXT1"), Integer)
            Dim IdProcs As Integer = CType(DR.Item("IDPARTEXT2"), Integer)
            RptParams.SelectedIdsDiags = Main.DM.GetParIds(IdDiags)
            RptParams.SelectedIdsProcs = Main.DM.GetParIds(IdProcs)
            RptParams.IsProviderInfo = GetBool(True, Str, 0)
            ' IsCompanyInfo and, below, IsPrintAllPriorVisits are not written by the Save method.
            ' Each is rebuilt as the negation of the flag read just before it.
            RptParams.IsCompanyInfo = Not RptParams.IsProviderInfo
            RptParams.IsNewPatient = GetBool(False, Str, 1)
            RptParams.IsLastVisit = GetBool(True, Str, 2)
            RptParams.IsPrintLastVisit = GetBool(True, Str, 3)
            RptParams.IsPrintAllPriorVisits = Not RptParams.IsPrintLastVisit
            RptParams.IsPrintPatientBalanceDue = GetBool(True, Str, 4)
            RptParams.IsGroups = GetBool(True, Str, 5)
            RptParams.IsSelected = GetBool(True, Str, 6)
            RptParams.IsPrintVisits = GetBool(True, Str, 7)
        Catch
        End Try
        DR = Nothing
        'release memory
        DV.Table.Clear()
        DV.Dispose()
        DV = Nothing
        Return RptParams
    End Function

    Public Sub SaveRptSuperBillParams(ByVal Params As RptSuperBill.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        'Pars1:  IsProviderInfo, IsNewPatient, IsLastVisit, IsPrintLastVisit, IsPrintPatientBalanceDue, IsGroups, IsSelected, IsPrintVisits: boolean
        Str1 &= IIf(Params.IsProviderInfo, "1", "0")
        Str1 &= IIf(Params.IsNewPatient, "1", "0")
        Str1 &= IIf(Params.IsLastVisit, "1", "0")
        Str1 &= IIf(Params.IsPrintLastVisit, "1", "0")
        Str1 &= IIf(Params.IsPrintPatientBalanceDue, "1", "0")
        Str1 &= IIf(Params.IsGroups, "1", "0")
        Str1 &= IIf(Params.IsSelected, "1", "0")
        Str1 &= IIf(Params.IsPrintVisits, "1", "0")

        ' Both sets are saved before their Id properties are read for the REPPAR row. Each id
        ' column receives the id its save leaves on that set.
        Main.DM.SaveParIds(Params.SelectedIdsDiags)
        Main.DM.SaveParIds(Params.SelectedIdsProcs)

        SaveDataRepParams(Str1, Str2, Params.SelectedIdsDiags.Id, Params.SelectedIdsProcs.Id, Params.RepType)

    End Sub


#End Region

#Region "RptToDoList"
    ''' <summary>
    ''' The dates are at 0, 8 and 16 and IsDay is at 24. IsWeek is again derived as the opposite of
    ''' IsDay.
    ''' </summary>
    Public Function LoadRptToDoListParams() As RptToDoList.RptParams
        Dim RptParams As New RptToDoList.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If DV Is Nothing Then Return RptParams
        If DV.Count = 0 Then DV.Table.Clear() : DV.Dispose() : DV = Nothing : Return RptParams
        'at moment only one row is expected
        Dim DR As DataRowView = DV.Item(0)
        Try
            Dim Str As String = CType(DR.Item("PAR1"), String)
            RptParams.ReportFrom = GetDate(Today, Str, 0)
            RptParams.ReportTo = GetDate(Today, Str, 8)
            RptParams.DayDate = GetDate(Today, Str, 16)
            RptParams.IsDay = GetBool(True, Str, 24)
            RptParams.IsWeek = Not RptParams.IsDay
        Catch
        End Try
        DR = Nothing
        'release memory
        DV.Table.Clear()
        DV.Dispose()
        DV = Nothing
        Return RptParams
    End Function

    Public Sub SaveRptToDoListParams(ByVal Params As RptToDoList.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0

        Str1 &= Main.GetDateAs422(Params.ReportFrom)
        Str1 &= Main.GetDateAs422(Params.ReportTo)
        Str1 &= Main.GetDateAs422(Params.DayDate)
        Str1 &= IIf(Params.IsDay, "1", "0")
        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)
    End Sub

#End Region

#Region "RptTransactions"
    ''' <summary>
    ''' Layout: dates 0 and 8, select-by digit 16, IdProvider 17, IdPatGroup 27, flags at 37 (file
    ''' date), 38 (YTD), 39 (summary) and 40 (months), MonthFrom 41 (2), YearFrom 43 (4), MonthTo 47
    ''' (2), YearTo 49 (4) and IdFacility 53 (10), 63 characters in all.
    ''' </summary>
    Public Function LoadRptTransactionsParams() As RptTransactions.RptParams
        Dim RptParams As New RptTransactions.RptParams
        Dim DV As DataView = GetDataRepParams(RptParams.RepType)
        If DV Is Nothing Then Return RptParams
        If DV.Count = 0 Then DV.Table.Clear() : DV.Dispose() : DV = Nothing : Return RptParams

        'at moment only one row is expected
        Dim DR As DataRowView = DV.Item(0)
        Try
            Dim Str As String = CType(DR.Item("PAR1"), String)
            RptParams.ReportFrom = GetDate(Today, Str, 0)
            RptParams.ReportTo = GetDate(Today, Str, 8)

            'These are changes to support SELECT BY CLINIC

            Select Case GetByte(1, Str, 16)
                Case 1
                    RptParams.ReportSelectBy = Reports.ReportSelectBy.Providers
                Case 2
                    RptParams.ReportSelectBy = Reports.ReportSelectBy.PatGroups
                Case Else
                    RptParams.ReportSelectBy = Reports.ReportSelectBy.Facilities
            End Select


            RptParams.IdProvider = GetInt(1, Str, 17, 10)
            RptParams.IdPatGroup = GetInt(1, Str, 27, 10)
            RptParams.IsFileDate = GetBool(False, Str, 37)
            RptParams.IsIncludeYTD = GetBool(False, Str, 38)
            ' "1" means Summary and anything else means Detail. The Save side writes "1" only for
            ' Summary.
            If GetBool(False, Str, 39) Then
                RptParams.ReportType = Reports.ReportType.Summary
            Else
                RptParams.ReportType = Reports.ReportType.Detail
            End If
            RptParams.IsMonths = GetBool(False, Str, 40)
            RptParams.MonthFrom = GetInt(1, Str, 41, 2)
            ' An unparsable year slice falls back to the current year, and an unparsable month
            ' slice falls back to 1.
            RptParams.YearFrom = GetInt(Today.Year, Str, 43, 4)
            RptParams.MonthTo = GetInt(1, Str, 47, 2)
            RptParams.YearTo = GetInt(Today.Year, Str, 49, 4)
            RptParams.IdFacility = GetInt(1, Str, 53, 10)
        Catch
        End Try
        DR = Nothing
        'release memory
        DV.Table.Clear()
        DV.Dispose()
        DV = Nothing
        ' These Main.CheckRange calls sit outside the Try, so they run even when parsing stopped
        ' early. They do not run on the early returns for a missing or empty row, where the
        ' constructed values come back unchecked.
        RptParams.MonthFrom = Main.CheckRange(RptParams.MonthFrom, 1, 12)
        RptParams.MonthTo = Main.CheckRange(RptParams.MonthTo, 1, 12)
        RptParams.YearFrom = Main.CheckRange(RptParams.YearFrom, 2000, 9999)
        RptParams.YearTo = Main.CheckRange(RptParams.YearTo, 2000, 9999)
        Return RptParams
    End Function

    Public Sub SaveRptTransactionsParams(ByVal Params As RptTransactions.RptParams)
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim IdPar As Integer = 0
        Str1 &= Main.GetDateAs422(Params.ReportFrom)
        Str1 &= Main.GetDateAs422(Params.ReportTo)
        Str1 &= CInt(Params.ReportSelectBy).ToString.Trim
        Str1 &= Main.ToStrLen(Params.IdProvider, 10)
        Str1 &= Main.ToStrLen(Params.IdPatGroup, 10)
        If Params.IsFileDate Then Str1 &= "1" Else Str1 &= "0"
        If Params.IsIncludeYTD Then Str1 &= "1" Else Str1 &= "0"
        If Params.ReportType = Reports.ReportType.Summary Then Str1 &= "1" Else Str1 &= "0"
        If Params.IsMonths Then Str1 &= "1" Else Str1 &= "0"
        ' Each field here must come out exactly 2 or 4 characters wide to match the loader's
        ' slices at 41, 43, 47 and 49. Any other width would move IdFacility away from offset 53.
        Str1 &= Main.ToStrLen(Params.MonthFrom, 2)
        Str1 &= Main.ToStrLen(Params.YearFrom, 4)
        Str1 &= Main.ToStrLen(Params.MonthTo, 2)
        Str1 &= Main.ToStrLen(Params.YearTo, 4)
        Str1 &= Main.ToStrLen(Params.IdFacility, 10)
        SaveDataRepParams(Str1, Str2, IdPar, 0, Params.RepType)

    End Sub

#End Region

#Region "RptUsers"
    ''' <summary>
    ''' Like the checks report, this returns a freshly constructed RptParams without reading REPPAR.
    ''' </summary>
    Public Function LoadRptUsersParams() As RptUsers.RptParams
        Dim rParams As New RptUsers.RptParams
        Return rParams
    End Function

#End Region


    ''' <summary>
    ''' Selects the current user's rows whose trimmed REPTYPE equals sRepType. Single quotes in the
    ''' type are doubled so they stay inside the SQL string literal.
    ''' </summary>
    Private Function GetDataRepParams(ByVal sRepType As String) As DataView
        Dim DV As DataView
        DV = Main.DM.GetData("select * from REPPAR where IDUSER=" & Main.IdUser.ToString & " and alltrim(REPTYPE)=" & "'" & sRepType.Replace("'", "''") & "'")
        Return DV
    End Function

    ''' <summary>
    ''' Chooses between UPDATE and INSERT by running the same query as GetDataRepParams. The view is
    ''' used only for its row count and then discarded.
    ''' </summary>
    Private Sub SaveDataRepParams(ByVal sParam1 As String, ByVal sParam2 As String, ByVal nIdParam1 As Integer, ByVal nIdParam2 As Integer, ByVal sRepType As String)
        Dim DV As DataView
        Dim bFlag As Boolean = False
        Dim IdPar As Integer

        DV = Main.DM.GetData("select * from REPPAR where IDUSER=" & Main.IdUser.ToString & " and alltrim(REPTYPE)=" & "'" & sRepType.Replace("'", "''") & "'")
        If Not DV Is Nothing Then
            ' A null view leaves bFlag False, so the INSERT branch runs.
            If DV.Count > 0 Then bFlag = True
            DV.Table.Clear()
            DV.Dispose()
            DV = Nothing
        End If
        If bFlag Then
            ' The WHERE clause matches every row for this user and trimmed type, so all such rows
            ' receive the same values. Text values have their quotes doubled, and ids are written
            ' as bare integers.
            Main.DM.Execute("update REPPAR set PAR1='" & sParam1.Replace("'", "''") & "',PAR2='" & sParam2.Replace("'", "''") & "',IDPARTEXT1=" & nIdParam1.ToString & ",IDPARTEXT2=" & nIdParam2.ToString & " where IDUSER=" & Main.IdUser.ToString & " and alltrim(REPTYPE)=" & "'" & sRepType.Replace("'", "''") & "'")
        Else
            ' A new row needs an explicit ID from Main.PK.GetNewId. IDUSER and REPTYPE are written
            ' so that the next GetDataRepParams lookup finds this row.
            IdPar = Main.PK.GetNewId
            Main.DM.Execute("insert into REPPAR (ID,IDUSER,REPTYPE,PAR1,PAR2,IDPARTEXT1,IDPARTEXT2) values (" & IdPar.ToString & "," & Main.IdUser.ToString & ",'" & sRepType.Replace("'", "''") & "','" & sParam1.Replace("'", "''") & "','" & sParam2.Replace("'", "''") & "'," & nIdParam1.ToString & "," & nIdParam2.ToString & ")")
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the character at nStart is "1"; any other character, blank included,
    ''' gives False. There is no Try here, so an nStart at or past the string's end throws to the
    ''' calling loader's Catch.
    ''' </summary>
    Private Function GetBool(ByVal DefValue As Boolean, ByVal Str As String, ByVal nStart As Integer) As Boolean
        Dim RetBool As Boolean = DefValue
        If Str.Substring(nStart, 1) = "1" Then
            RetBool = True
        Else
            RetBool = False
        End If
        Return RetBool
    End Function

    ''' <summary>
    ''' Parses one character, and a non-digit such as a blank returns DefValue, so a blank gives 1
    ''' for the callers here. The Substring runs before the Try, so a too-short string still throws
    ''' to the caller.
    ''' </summary>
    Private Function GetByte(ByVal DefValue As Integer, ByVal Str As String, ByVal nStart As Integer) As Integer
        Dim RetBoolS As String
        Dim RetInt As Integer = DefValue
        RetBoolS = Str.Substring(nStart, 1)
        Try
            RetInt = Integer.Parse(RetBoolS)
        Catch ex As Exception
            RetInt = DefValue
        End Try
        Return RetInt
    End Function
    ''' <summary>
    ''' Passes the 8 characters at nStart to Main.GetDateFromString422 and returns its result. There
    ''' is no Try, so a short string or a failing conversion throws to the loader and stops its
    ''' parsing.
    ''' </summary>
    Private Function GetDate(ByVal DefValue As Date, ByVal Str As String, ByVal nStart As Integer) As Date
        Dim s As Date = DefValue
        s = Main.GetDateFromString422(Str.Substring(nStart, 8))
        Return s
    End Function

    ''' <summary>
    ''' Both the Substring and the parse sit inside the Try. A bad slice or a too-short string
    ''' therefore yields nDefValue instead of ending the loader's parse, which is why integer fields
    ''' past the end of an old PAR1 get these defaults.
    ''' </summary>
    Private Function GetInt(ByVal nDefValue As Integer, ByVal Str As String, ByVal nStart As Integer, ByVal nLength As Integer) As Integer
        Dim s As Integer = nDefValue
        Try
            s = Integer.Parse(Str.Substring(nStart, nLength))
        Catch ex As Exception
            s = nDefValue
        End Try
        Return s
    End Function

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Calls Dispose(True) and then suppresses finalization. Because Dispose(Boolean) is empty,
        ' this releases nothing, and the Load and Save methods keep working afterward.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Left empty, since the class declares no fields that would need releasing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub
#End Region

End Class
