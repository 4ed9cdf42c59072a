''' <summary>
''' Keeps a list of facility records, each carrying its own financial totals, year-to-date totals,
''' months and claims, and adds them up into collection-wide totals. SumAllFacilities clears SumFin
''' and SumFinYTD and adds every facility's Fin and FinYTD field by field. SumClaimsFin clears
''' SumFin and refills it from each facility's Claims.SumFin instead, so whichever of the two ran
''' last decides what SumFin holds. Sort reorders facilities by Code in place through the typed Item
''' property.
''' </summary>
Public Class arFacilities
    Inherits CollectionBase

    Public Enum SortFields
        CODE
        NAME
    End Enum

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Orders by Code ascending with the &gt; operator, restarting the scan after every swap and
    ''' stopping after a full pass with no swap. For codes B, A, C the first pass swaps B and A and
    ''' restarts, and the next pass finds A, B, C in order and ends. Lists of 0 or 1 item return at
    ''' once.
    ''' </summary>
    Public Sub Sort()
        If Count < 2 Then Return
        Dim ndrTmp As drFacility
        Dim i As Integer
        Dim bFlag As Boolean = True
        While bFlag
            bFlag = False
            For i = 0 To Count - 2
                If Me(i).Code > Me(i + 1).Code Then
                    ndrTmp = Me(i)
                    Me(i) = Me(i + 1)
                    Me(i + 1) = ndrTmp
                    ndrTmp = Nothing
                    bFlag = True
                    Exit For
                End If
            Next
        End While
    End Sub

    ''' <summary>
    ''' Collection-wide totals filled by the sum methods below, each of which calls ClearValues on
    ''' them before adding.
    ''' </summary>
    Public SumFin As drFin
    Public SumFinYTD As drFin

    ''' <summary>
    ''' Both loops cover the same facilities, so an empty list leaves both totals as ClearValues
    ''' left them.
    ''' </summary>
    Public Sub SumAllFacilities()
        SumFin.ClearValues()
        Dim i As Integer
        For i = 0 To Count - 1
            SumFin.Adjustment += Me(i).Fin.Adjustment
            SumFin.Balance += Me(i).Fin.Balance
            SumFin.ClaimsCount += Me(i).Fin.ClaimsCount
            SumFin.Paid += Me(i).Fin.Paid
            SumFin.PaidCredit += Me(i).Fin.PaidCredit
            SumFin.PaidCredit2 += Me(i).Fin.PaidCredit2
            SumFin.PaidDeductible += Me(i).Fin.PaidDeductible
            SumFin.PaidRefund += Me(i).Fin.PaidRefund
            SumFin.Refund += Me(i).Fin.Refund
            SumFin.TotalAR += Me(i).Fin.TotalAR
            SumFin.TotalCharge += Me(i).Fin.TotalCharge
            SumFin.TimeUnits += Me(i).Fin.TimeUnits
            SumFin.ModUnits += Me(i).Fin.ModUnits
            SumFin.TotalUnits += Me(i).Fin.TotalUnits
            SumFin.Units += Me(i).Fin.Units
            SumFin.PaidPMCash += Me(i).Fin.PaidPMCash
            SumFin.PaidPMCheck += Me(i).Fin.PaidPMCheck
            SumFin.PaidPMCreditCard += Me(i).Fin.PaidPMCreditCard
            SumFin.PaidPMAnother += Me(i).Fin.PaidPMAnother
            SumFin.SalesTax += Me(i).Fin.SalesTax
        Next

        SumFinYTD.ClearValues()
        For i = 0 To Count - 1
            SumFinYTD.Adjustment += Me(i).FinYTD.Adjustment
            SumFinYTD.Balance += Me(i).FinYTD.Balance
            SumFinYTD.ClaimsCount += Me(i).FinYTD.ClaimsCount
            SumFinYTD.Paid += Me(i).FinYTD.Paid
            SumFinYTD.PaidCredit += Me(i).FinYTD.PaidCredit
            SumFinYTD.PaidCredit2 += Me(i).FinYTD.PaidCredit2
            SumFinYTD.PaidDeductible += Me(i).FinYTD.PaidDeductible
            SumFinYTD.PaidRefund += Me(i).FinYTD.PaidRefund
            SumFinYTD.Refund += Me(i).FinYTD.Refund
            SumFinYTD.TotalAR += Me(i).FinYTD.TotalAR
            SumFinYTD.TotalCharge += Me(i).FinYTD.TotalCharge
            SumFinYTD.TimeUnits += Me(i).FinYTD.TimeUnits
            SumFinYTD.ModUnits += Me(i).FinYTD.ModUnits
            SumFinYTD.TotalUnits += Me(i).FinYTD.TotalUnits
            SumFinYTD.Units += Me(i).FinYTD.Units
            SumFinYTD.PaidPMCash += Me(i).FinYTD.PaidPMCash
            SumFinYTD.PaidPMCheck += Me(i).FinYTD.PaidPMCheck
            SumFinYTD.PaidPMCreditCard += Me(i).FinYTD.PaidPMCreditCard
            SumFinYTD.PaidPMAnother += Me(i).FinYTD.PaidPMAnother
            SumFinYTD.SalesTax += Me(i).FinYTD.SalesTax
        Next

    End Sub

    ''' <summary>
    ''' Reads each facility's Claims.SumFin, so those per-facility claim totals must already be
    ''' computed; SumFinYTD is left untouched here.
    ''' </summary>
    Public Sub SumClaimsFin()
        SumFin.ClearValues()
        Dim i As Integer
        For i = 0 To Count - 1
            SumFin.Adjustment += Me.Item(i).Claims.SumFin.Adjustment
            SumFin.Balance += Me.Item(i).Claims.SumFin.Balance
            SumFin.ClaimsCount += Me.Item(i).Claims.SumFin.ClaimsCount
            SumFin.Paid += Me.Item(i).Claims.SumFin.Paid
            SumFin.PaidCredit += Me.Item(i).Claims.SumFin.PaidCredit
            SumFin.PaidCredit2 += Me.Item(i).Claims.SumFin.PaidCredit2
            SumFin.PaidDeductible += Me.Item(i).Claims.SumFin.PaidDeductible
            SumFin.PaidRefund += Me.Item(i).Claims.SumFin.PaidRefund
            SumFin.Refund += Me.Item(i).Claims.SumFin.Refund
            SumFin.TotalAR += Me.Item(i).Claims.SumFin.TotalAR
            SumFin.TotalCharge += Me.Item(i).Claims.SumFin.TotalCharge
            SumFin.TimeUnits += Me.Item(i).Claims.SumFin.TimeUnits
            SumFin.ModUnits += Me.Item(i).Claims.SumFin.ModUnits
            SumFin.TotalUnits += Me.Item(i).Claims.SumFin.TotalUnits
            SumFin.Units += Me.Item(i).Claims.SumFin.Units
            SumFin.PaidPMCash += Me.Item(i).Claims.SumFin.PaidPMCash
            SumFin.PaidPMCheck += Me.Item(i).Claims.SumFin.PaidPMCheck
            SumFin.PaidPMCreditCard += Me.Item(i).Claims.SumFin.PaidPMCreditCard
            SumFin.PaidPMAnother += Me.Item(i).Claims.SumFin.PaidPMAnother
            SumFin.SalesTax += Me.Item(i).Claims.SumFin.SalesTax
        Next
    End Sub

    ''' <summary>
    ''' sCode and sName must not be Nothing, since the drFacility constructor trims both.
    ''' </summary>
    Public Sub AddFacility(ByVal nId As Integer, ByVal sCode As String, ByVal sName As String)
        List.Add(New drFacility(nId, sCode, sName))
    End Sub


    ''' <summary>
    ''' Exposes the untyped inner list as drFacility; setting an index replaces the facility there,
    ''' which Sort relies on to swap items.
    ''' </summary>
    Default Public Property Item(ByVal Index As Integer) As drFacility
        Get
            Return Me.List.Item(Index)
        End Get
        Set(ByVal value As drFacility)
            Me.List.Item(Index) = value
        End Set
    End Property


    Public ReadOnly Property ItemLast() As drFacility
        Get
            If List.Count > 0 Then
                Return CType(List.Item(List.Count - 1), drFacility)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Class drFacility

        ''' <summary>
        ''' FullName joins the trimmed code and name with a comma and space when both are present
        ''' and otherwise falls back to whichever is non-empty: code A1 with name Main gives A1,
        ''' Main; code A1 with a blank name gives A1; both blank give an empty string.
        ''' </summary>
        Public Sub New(ByVal nId As Integer, ByVal sCode As String, ByVal sName As String)
            sCode = sCode.Trim
            sName = sName.Trim

            Id = nId
            Code = sCode
            Name = sName
            If sName.Length > 0 Then
                If sCode.Length > 0 Then
                    FullName = sCode & ", " & sName
                Else
                    FullName = sName
                End If
            Else
                If sCode.Length > 0 Then
                    FullName = sCode
                Else
                    FullName = ""
                End If
            End If
        End Sub

        Public Id As Integer
        Public Code As String
        Public Name As String
        Public FullName As String

        Public Fin As drFin
        Public FinYTD As drFin
        Public Months As arMonths
        Public Claims As arClaims

        ''' <summary>
        ''' Joins code and name with a single space, unlike FullName, and always includes both, so a
        ''' blank name leaves a trailing space.
        ''' </summary>
        Public Function GetFullTitle() As String
            Return Me.Code.Trim & " " & Me.Name.Trim
        End Function

    End Class

End Class
