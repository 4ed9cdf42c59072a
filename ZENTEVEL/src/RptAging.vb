''' <summary>
''' Holds the aging report's parameters and grand totals, starts the printout, and sorts one claim's
''' open balance into an age bucket. RunReport passes the instance to one of two print classes,
''' chosen by IsSortByInsurance. The data classes call back into GetDays once per claim and add the
''' results into the Sum fields. Disposing the report disposes Params and drops it.
''' </summary>
Public Class RptAging : Implements IDisposable
	Public Class RptParams : Implements IDisposable
		Public RepType As String = "AGING"
		Public IsSortByInsurance As Boolean = False

		Public Providers As New arProviders

		Public SelectedIdsProvs As New arIds
		Public SelectedProvs As New arProviders

		Public Sub Dispose() Implements IDisposable.Dispose
			Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub
		Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		End Sub
	End Class

	Public Params As RptParams
	Public WithEvents RepSys As RepSys

	''' <summary>
	''' Grand totals over all patients of one provider. GetPatientsPays in RptAgingInsurData zeroes
	''' them and then adds to them, so they hold only the last call that found rows.
	''' </summary>
	Public SumTotBalance As Decimal
	Public SumBal1Days As Decimal
	Public SumBal30Days As Decimal
	Public SumBal60Days As Decimal
	Public SumBal90Days As Decimal
	Sub New(ByVal oParams As RptParams)
		Params = oParams
	End Sub
	Public Sub RunReport()
		If Params.IsSortByInsurance Then
			Dim oPrint As New RptAgingInsurPrint(Me)
			' A False result from CreateReportImage ends the run without showing anything.
			If Not oPrint.CreateReportImage() Then Return
			oPrint.ShowReport()
		Else
			Dim oPrint As New RptAgingPrint(Me)
			If Not oPrint.CreateReportImage() Then Return
			oPrint.ShowReport()
		End If

	End Sub
	''' <summary>
	''' Returns five Decimals: the total, then the 0–30, 31–60, 61–90 and over-90 day balances.
	''' Exactly one bucket gets nBalance, so the total equals nBalance. The age is counted from a
	''' date picked by scanning the claim's payment and adjustment rows in date order, or from
	''' ClaimDOS when the claim has no such rows.
	''' </summary>
	Public Function GetDays(ByVal IdClaim As Integer, ByVal ClaimDOS As Date, ByVal nBalance As Decimal, ByVal IdPatient As Integer) As ArrayList
		Dim MyResult As New ArrayList
		' PTYPE joins the two type columns, each as one character, into a code such as "21", which
		' the Select Case below matches.
		Dim sPaynAdjDates As DataView = Main.DM.GetData("select str(PNBTYPE,1)+str(PNBTYPE2,1) as PTYPE, PNBDATE from PAYNADJ order by PNBDATE where IDCLAIMS=" & IdClaim.ToString)
		Dim n As Integer
		Dim i As Integer
		Dim PaymentDATE As Date
		Dim SecondaryInsurWasSwitchedDATE As Date
		Dim STxType As String
		Dim IsPaymDoneByPatient As Boolean
		Dim RetVal As Boolean
		Dim StartDateForCalc As Date
		Dim IsPaidByPrimary As Boolean

		Dim Bal1 As Decimal = 0
		Dim Bal30 As Decimal = 0
		Dim Bal60 As Decimal = 0
		Dim Bal90 As Decimal = 0

		Dim DaysCount As Integer = 0

		StartDateForCalc = EMPTYDATE
		IsPaidByPrimary = False
		' n stays -1 until a row is seen. It becomes 1 only when the first row is "23", and any
		' later non-"23" row sets it to 0, so after the loop n = 1 means every row was "23".
		n = -1
		SecondaryInsurWasSwitchedDATE = EMPTYDATE
		RetVal = False
		IsPaymDoneByPatient = False

		If sPaynAdjDates.Count > 0 Then
			For i = 0 To sPaynAdjDates.Count - 1
				Dim dr As DataRowView = sPaynAdjDates.Item(i)
				STxType = dr("PTYPE")
				PaymentDATE = dr("PNBDATE")
				Select Case STxType
					' These codes clear the primary-paid state. If no "21"/"22" row follows, the
					' claim ages as zero days.
					Case "11" : IsPaymDoneByPatient = False : IsPaidByPrimary = False : StartDateForCalc = EMPTYDATE : n = 0
					Case "12" : IsPaymDoneByPatient = False : IsPaidByPrimary = False : StartDateForCalc = EMPTYDATE : n = 0
					Case "13" : IsPaymDoneByPatient = False : IsPaidByPrimary = False : StartDateForCalc = EMPTYDATE : n = 0
					Case "21"
						IsPaymDoneByPatient = False
						' Only the first "21"/"22" after a reset sets the start date; later ones
						' in the same run leave it unchanged.
						If IsPaidByPrimary = False Then
							IsPaidByPrimary = True
							StartDateForCalc = PaymentDATE
						End If
						n = 0
					Case "22"
						IsPaymDoneByPatient = False
						If IsPaidByPrimary = False Then
							IsPaidByPrimary = True
							StartDateForCalc = PaymentDATE
						End If
						n = 0
					Case "23"
						IsPaymDoneByPatient = True
						If n = -1 Then
							n = 1
							StartDateForCalc = PaymentDATE
						End If
					Case Else : IsPaymDoneByPatient = False : n = 0
				End Select
			Next

			' When every row was "23", the claim is treated like a primary payment dated on the
			' first row.
			If n = 1 Then IsPaidByPrimary = True : IsPaymDoneByPatient = False
			If IsPaidByPrimary = True Then
				If StartDateForCalc > EMPTYDATE Then
					DaysCount = Date.Today.Subtract(StartDateForCalc).Days
					' A start date in the future counts as zero days.
					If DaysCount < 0 Then DaysCount = 0
				Else
					DaysCount = 0
				End If
			Else : DaysCount = 0
			End If

			' This flag is True only when the last row was "23" after other codes. PaymentDATE
			' still holds that last row's date, and the count taken from it replaces the one
			' above.
			If IsPaymDoneByPatient = True Then
				DaysCount = Date.Today.Subtract(PaymentDATE).Days
				If DaysCount < 0 Then DaysCount = 0
			End If

		Else
			' With no rows, the age runs from the date of service. It is not clamped, but a
			' negative count still falls into the first bucket.
			DaysCount = Today.Date.Subtract(ClaimDOS).Days
		End If
		'------------------------------------
		Dim Is1DAY, Is30DAY, Is60DAY, Is90DAY As Boolean

		Is1DAY = False : Is30DAY = False : Is60DAY = False : Is90DAY = False

		' The checks run in rising order, so the highest threshold passed wins. For example, 75
		' days sets Is30DAY and then replaces it with Is60DAY. The bounds are exclusive, so
		' exactly 30 days stays in the first bucket.
		If DaysCount > 30 Then
			Is30DAY = True
			Is60DAY = False
			Is90DAY = False
		End If
		If DaysCount > 60 Then
			Is30DAY = False
			Is60DAY = True
			Is90DAY = False
		End If
		If DaysCount > 90 Then
			Is30DAY = False
			Is60DAY = False
			Is90DAY = True
		End If

		If Not (Is30DAY Or Is60DAY Or Is90DAY) Then Is1DAY = True
		If Is1DAY Then Bal1 = nBalance
		If Is30DAY Then Bal30 = nBalance
		If Is60DAY Then Bal60 = nBalance
		If Is90DAY Then Bal90 = nBalance

		MyResult.Add(Bal1 + Bal30 + Bal60 + Bal90)
		MyResult.Add(Bal1)
		MyResult.Add(Bal30)
		MyResult.Add(Bal60)
		MyResult.Add(Bal90)

		sPaynAdjDates.Dispose()
		sPaynAdjDates = Nothing
		Return MyResult

	End Function
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' The finalizer path does nothing; only an explicit Dispose releases Params.
		If Not disposing Then Return
		If Not Params Is Nothing Then
			Params.Dispose()
			Params = Nothing
		End If
	End Sub
End Class
