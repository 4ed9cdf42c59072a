''' <summary>
''' Holds one set of financial totals and counts, so an instance can serve as a running accumulator.
''' Every amount and count starts at zero and the visit dates start at EMPTYDATE. ClearValues resets
''' the instance for reuse, and SumValues adds another instance's figures into it. A typical use is
''' to clear once, then sum each detail record in turn.
''' </summary>
Public Class drFin

    Public Adjustment As Decimal = 0
    Public Balance As Decimal = 0
    Public ClaimsCount As Integer = 0
    Public Paid As Decimal = 0
    Public PaidCredit As Decimal = 0
    Public PaidCredit2 As Decimal = 0
    Public PaidDeductible As Decimal = 0
    Public PaidRefund As Decimal = 0
    Public Refund As Decimal = 0
    Public TotalAR As Decimal = 0
    Public TotalCharge As Decimal = 0
    Public TimeUnits As Decimal = 0
    Public ModUnits As Decimal = 0
    Public TotalUnits As Decimal = 0
    Public Units As Decimal = 0

    Public PaidPMCash As Decimal = 0
    Public PaidPMCheck As Decimal = 0
    Public PaidPMCreditCard As Decimal = 0
    Public PaidPMAnother As Decimal = 0

    Public SalesTax As Decimal = 0
    Public BilledPatient As Decimal = 0
    Public Charge As Decimal = 0

    Public DuePrimary As Decimal = 0
    Public DueSecondary As Decimal = 0
    Public DueTeriary As Decimal = 0
    Public DueIndependent As Decimal = 0
    Public DuePatient As Decimal = 0
    Public DueCredit As Decimal = 0

    Public Visits As Integer = 0
    ''' <summary>
    ''' Visit dates start at EMPTYDATE and SumValues never merges them. Only ClearValues resets
    ''' them, so any tracking of the earliest or latest visit must be done by the caller.
    ''' </summary>
    Public FirstVisit As Date = EMPTYDATE
    Public LastVisit As Date = EMPTYDATE

    Public FloatingCredit As Decimal = 0
    Public CanceledCodes As Integer = 0
    Public PatientCredit As Decimal = 0
    ''' <summary>
    ''' Restores every field to the value it was declared with, including the two dates, so totals
    ''' from a previous pass do not leak into the next one.
    ''' </summary>
    Public Sub ClearValues()

        Me.Adjustment = 0
        Me.Balance = 0
        Me.ClaimsCount = 0
        Me.Paid = 0
        Me.PaidCredit = 0
        Me.PaidCredit2 = 0
        Me.PaidDeductible = 0
        Me.PaidRefund = 0
        Me.Refund = 0
        Me.TotalAR = 0
        Me.TotalCharge = 0
        Me.TimeUnits = 0
        Me.ModUnits = 0
        Me.TotalUnits = 0
        Me.Units = 0

        Me.PaidPMCash = 0
        Me.PaidPMCheck = 0
        Me.PaidPMCreditCard = 0
        Me.PaidPMAnother = 0

        Me.SalesTax = 0
        Me.BilledPatient = 0
        Me.Charge = 0

        Me.DuePrimary = 0
        Me.DueSecondary = 0
        Me.DueTeriary = 0
        Me.DueIndependent = 0
        Me.DuePatient = 0
        Me.DueCredit = 0

        Me.Visits = 0
        Me.FirstVisit = EMPTYDATE
        Me.LastVisit = EMPTYDATE

        Me.FloatingCredit = 0
        Me.CanceledCodes = 0
        Me.PatientCredit = 0
    End Sub
    ''' <summary>
    ''' Adds each of oFin's figures to the matching field here and leaves oFin unchanged. For
    ''' example, Paid 100.00 plus oFin.Paid 25.50 gives 125.50. PaidCredit2, Charge, FirstVisit and
    ''' LastVisit are not touched, so they keep this instance's values. Passing Nothing raises a
    ''' NullReferenceException at the first field read.
    ''' </summary>
    Public Sub SumValues(ByVal oFin As drFin)

        Me.Adjustment += oFin.Adjustment
        Me.Balance += oFin.Balance
        Me.ClaimsCount += oFin.ClaimsCount
        Me.Paid += oFin.Paid
        Me.PaidCredit += oFin.PaidCredit
        Me.PaidDeductible += oFin.PaidDeductible
        Me.PaidRefund += oFin.PaidRefund
        Me.Refund += oFin.Refund
        Me.TotalAR += oFin.TotalAR
        Me.TotalCharge += oFin.TotalCharge
        Me.TimeUnits += oFin.TimeUnits
        Me.ModUnits += oFin.ModUnits
        Me.TotalUnits += oFin.TotalUnits
        Me.Units += oFin.Units

        Me.PaidPMAnother += oFin.PaidPMAnother
        Me.PaidPMCash += oFin.PaidPMCash
        Me.PaidPMCheck += oFin.PaidPMCheck
        Me.PaidPMCreditCard += oFin.PaidPMCreditCard

        Me.SalesTax += oFin.SalesTax
        Me.BilledPatient += oFin.BilledPatient

        Me.DueCredit += oFin.DueCredit
        Me.DuePatient += oFin.DuePatient
        Me.DuePrimary += oFin.DuePrimary
        Me.DueSecondary += oFin.DueSecondary
        Me.DueTeriary += oFin.DueTeriary
        Me.DueIndependent += oFin.DueIndependent

        Me.Visits += oFin.Visits

        Me.FloatingCredit += oFin.FloatingCredit

        Me.CanceledCodes += oFin.CanceledCodes
        Me.PatientCredit += oFin.PatientCredit
    End Sub

End Class
