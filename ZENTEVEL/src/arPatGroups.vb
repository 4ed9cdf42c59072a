''' <summary>
''' Holds patient groups in list order and totals their financial figures into two shared drFin
''' fields. AddPatGroup appends groups built from an id, code and name, and Sort reorders them by
''' Code. SumAllPatGroups fills SumFin and SumFinYTD from each group's Fin and FinYTD, while
''' SumClaimsFin refills SumFin from each group's claims totals instead. Both summing methods write
''' the same SumFin, so whichever ran last decides its contents. SumFin and SumFinYTD must be
''' assigned by the caller before either method is called.
''' </summary>
Public Class arPatGroups
  Inherits System.Collections.CollectionBase

  Public SumFin As drFin
  Public SumFinYTD As drFin

  Public Enum SortFields
    CODE
    NAME
  End Enum

  '=====================================================================================
  Public Sub Sort()

    If Count < 2 Then Exit Sub

    Dim drSwap As arPatGroups.drPatGroup
    Dim i As Integer
    Dim Swapped As Boolean = True

    While Swapped

      Swapped = False

      ' Each swap exits the For and restarts the scan at index 0, so the While ends only after a
      ' complete pass finds every adjacent pair in order. Example: codes B, A, C swap to A, B, C,
      ' then one clean pass stops the loop.
      For i = 0 To Count - 2
        ' Sorts ascending by Code using VB string comparison, which follows the project's Option
        ' Compare setting.
        If Me(i).Code > Me(i + 1).Code Then
          drSwap = Me(i)
          Me(i) = Me(i + 1)
          Me(i + 1) = drSwap
          drSwap = Nothing
          Swapped = True
          Exit For
        End If
      Next i

    End While

  End Sub

  '=======================================================================================
  Public Sub SumAllPatGroups()

    ' Clears the running totals first so that repeated calls do not accumulate; every group's Fin
    ' must be assigned, or the reads below throw.
    SumFin.ClearValues()
    For i As Integer = 0 To Count - 1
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
    Next i

    ' The year-to-date totals are summed in a separate pass from each group's FinYTD, field for
    ' field with the pass above.
    SumFinYTD.ClearValues()
    For i As Integer = 0 To Count - 1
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
    Next i

  End Sub

  '===============
  Public Sub SumClaimsFin()

    ' Overwrites the same SumFin that SumAllPatGroups fills and leaves SumFinYTD unchanged; each
    ' group's Claims and its SumFin must be assigned.
    SumFin.ClearValues()
    For i As Integer = 0 To Count - 1
      SumFin.Adjustment += Me(i).Claims.SumFin.Adjustment
      SumFin.Balance += Me(i).Claims.SumFin.Balance
      SumFin.ClaimsCount += Me(i).Claims.SumFin.ClaimsCount
      SumFin.Paid += Me(i).Claims.SumFin.Paid
      SumFin.PaidCredit += Me(i).Claims.SumFin.PaidCredit
      SumFin.PaidCredit2 += Me(i).Claims.SumFin.PaidCredit2
      SumFin.PaidDeductible += Me(i).Claims.SumFin.PaidDeductible
      SumFin.PaidRefund += Me(i).Claims.SumFin.PaidRefund
      SumFin.Refund += Me(i).Claims.SumFin.Refund
      SumFin.TotalAR += Me(i).Claims.SumFin.TotalAR
      SumFin.TotalCharge += Me(i).Claims.SumFin.TotalCharge
      SumFin.TimeUnits += Me(i).Claims.SumFin.TimeUnits
      SumFin.ModUnits += Me(i).Claims.SumFin.ModUnits
      SumFin.TotalUnits += Me(i).Claims.SumFin.TotalUnits
      SumFin.Units += Me(i).Claims.SumFin.Units
      SumFin.PaidPMCash += Me(i).Claims.SumFin.PaidPMCash
      SumFin.PaidPMCheck += Me(i).Claims.SumFin.PaidPMCheck
      SumFin.PaidPMCreditCard += Me(i).Claims.SumFin.PaidPMCreditCard
      SumFin.PaidPMAnother += Me(i).Claims.SumFin.PaidPMAnother
      SumFin.SalesTax += Me(i).Claims.SumFin.SalesTax
    Next i

  End Sub

  '======================================================================================
  Public Sub AddPatGroup(nId As Integer, sCode As String, sName As String)

    Me.List.Add(New drPatGroup(nId, sCode, sName))

  End Sub

  '=====================================================================================
  Default Public Property Item(ByVal Index As Integer) As drPatGroup
    Get
      Return DirectCast(Me.List(Index), drPatGroup)
    End Get
    Set(ByVal value As drPatGroup)
      Me.List(Index) = value
    End Set
  End Property

  '======================================================================================
  Public ReadOnly Property ItemLast() As drPatGroup
    Get
      If Me.List.Count > 0 Then Return DirectCast(Me.List(Me.List.Count - 1), drPatGroup)
      Return Nothing
    End Get
  End Property

  '==============================
  Public Class drPatGroup

    Public Id As Int32
    Public Code As String
    Public Name As String
    Public FullName As String
    Public Fin As drFin
    Public FinYTD As drFin '** Fin for active YEAR
    Public Months As arMonths
    Public Claims As arClaims

    '===================
    Public Sub New(nId As Integer, sCode As String, sName As String)

      ' Trimming throws if either argument is Nothing, and the trimmed values are what Code and
      ' Name store.
      sCode = sCode.Trim()
      sName = sName.Trim()
      Id = nId
      Code = sCode
      Name = sName
      ' FullName joins only the non-empty parts: code A1 with name Smith gives "A1, Smith", the
      ' name alone gives "Smith", the code alone gives "A1", and both empty give an empty string.
      If sName.Length > 0 Then
        If sCode.Length > 0 Then
          FullName = sCode & ", " & sName
        Else
          FullName = sName
        End If
      Else
        If sCode.Length > 0 Then FullName = sCode Else FullName = ""
      End If

    End Sub '===================-

    '====================
    Public Function GetFullTitle() As String

      ' Unlike FullName, this always puts a space between the parts, so an empty Name yields "A1
      ' "; Code and Name must not be Nothing.
      Return Code.Trim & " " & Name.Trim

    End Function

  End Class

End Class
