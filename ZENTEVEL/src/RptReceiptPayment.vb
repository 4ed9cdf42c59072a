' Builds and previews a one-page receipt for the last payment in an arPayments collection.
' RunReport goes through CreateReportImage, which sets up RepSys in Print_Init, loads the patient
' and provider rows, and adds a page. It then prints the page header, table header and transaction
' details in that order. Each of those steps starts at CurY and leaves it below what it drew.
' ShowReport then previews the result, and Dispose releases the states view taken in the
' constructor.
Option Explicit On 
Imports System.Drawing
Public Class RptReceiptPayment
	Implements System.IDisposable

	Public Class RptParams
		Implements System.IDisposable
		Public RepType As String = "RECEIPTPAYMENTS"
		Public Sub Dispose() Implements System.IDisposable.Dispose
			Me.Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub
		Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		End Sub
	End Class

	''' <summary>
	''' Only ItemLast is read. Its patient, claim and payment fields drive every part of the
	''' receipt.
	''' </summary>
	Private Payments As arPayments					'payment object
	Private RepSys As ZENTEVEL.RepSys 					'reporting object

	Private CurPage As Integer = 0					'page counter
	Private CurY As Integer							'current Y line
	'line coordinates
	Private LnX1 As Integer
	Private LnX2 As Integer
	Private LnX3 As Integer
	Private LnX4 As Integer

	''' <summary>
	''' Detail text sits 5 units inside each boundary, e.g. DnX1 = 105.
	''' </summary>
	Private DnX1 As Integer
	Private DnX2 As Integer
	Private DnX3 As Integer

	Private rwPatient1 As DataRow					'selected patient row
	Private rwPatient2 As DataRow					'selected patient address row
	Private rwProvider As DataRow					'selected provider
	Private dvState As DataView						'states combo dataview

	Public Sub New(ByVal oPayments As arPayments)
		MyBase.New()
		Me.Payments = oPayments
		' Kept for the report's lifetime to turn IDSTATE values into text, and cleared in Dispose.
		Me.dvState = DM.States.GetDataView
	End Sub
	Public Sub RunReport()
		' Nothing is built or shown when IsInstalledPrinters returns False.
		If IsInstalledPrinters() Then
			If Me.CreateReportImage() = False Then Exit Sub
			If Me.ShowReport() = False Then Exit Sub
		End If
	End Sub
	Private Function CreateReportImage() As Boolean
		WaitShow()

		'positioning constants for the table columns
		LnX1 = 100
		LnX2 = 210
		LnX3 = 680
		LnX4 = 750

		'text offsets for the detail rows
		DnX1 = LnX1 + 5
		DnX2 = LnX2 + 5
		DnX3 = LnX3 + 5

		' Print_Init must come first, because it creates RepSys and registers the font, brush and
		' pen keys that later AddText and AddBox calls name.
		Me.Print_Init()
		rwPatient1 = DM.Patient.GetRowById1(Me.Payments.ItemLast.IdPatient)
		rwPatient2 = DM.Patient.GetRowById2(Me.Payments.ItemLast.IdPatient)
		rwProvider = DM.Phys.GetRowByIdPatient(Me.Payments.ItemLast.IdPatient)

		Me.CurPage = Me.CurPage + 1
		Me.RepSys.AddPage()

		Me.Print_PageHeader(Me.CurPage)
		Me.Print_TableHeader()
		Me.Print_TableDetails()

		Return True
	End Function
	Private Sub Print_PageHeader(ByVal nPage As Integer)

		'print provider address
		Me.CurY = 50
		' Traced from 50: the four provider lines end at tmpY 130, and the extra 30 puts the
		' patient block and the date column at 160. The account line lands at 200, and CurY ends
		' at 240.
		Dim tmpY As Integer = Me.CurY

		Me.RepSys.AddText(30, 810, tmpY, CStr(rwProvider("FIRSTNAME")).Trim + " " + CStr(rwProvider("LASTNAME")).Trim + " " + CStr(rwProvider("TITLE")).Trim, "C", "1")
		tmpY += 20
		Me.RepSys.AddText(30, 810, tmpY, CStr(rwProvider("ADDRESS1")).Trim, "C", "1")
		tmpY += 20
		Me.RepSys.AddText(30, 810, tmpY, CStr(rwProvider("CITY")).Trim + ", " + _GetStateByID(CInt(rwProvider("IDSTATE")), Me.dvState).ToUpper + " " + GetZipText(Me.rwProvider, "ZIP", "ZIPEXT"), "C", "1")
		tmpY += 20
		Me.RepSys.AddText(30, 810, tmpY, GetPhoneForReport(RemovePhoneExt(CStr(rwProvider("PHONE")).Trim)), "C", "1")
		tmpY += 20

		'print patients address
		tmpY += 30
		Me.RepSys.AddText(100, 500, tmpY, CStr(rwPatient1("FIRSTNAME")).Trim + " " + CStr(rwPatient1("LASTNAME")).Trim, "L", "1")
		Me.RepSys.AddText(100, 500, tmpY + 20, CStr(rwPatient2("ADDRESS1")).Trim + " " + CStr(rwPatient2("ADDRESS2")).Trim, "L", "1")
		Me.RepSys.AddText(100, 500, tmpY + 40, CStr(rwPatient2("CITY")).Trim + ", " + _GetStateByID(CInt(rwPatient2("IDSTATE")), Me.dvState).ToUpper + " " + GetZipText(Me.rwPatient2, "ZIPCODE", "ZIPEXT"), "L", "1")

		'print date
		Me.RepSys.AddText(200, 750, tmpY, Now.Date.ToShortDateString.Trim, "R", "1")
		tmpY += 20
		Me.RepSys.AddText(200, 750, tmpY, "Patient: " + CStr(rwPatient1("FIRSTNAME")).Trim + " " + CStr(rwPatient1("LASTNAME")).Trim, "R", "1")
		tmpY += 20
		Me.RepSys.AddText(200, 750, tmpY, "Account # " + CStr(rwPatient1("PAN")).Trim, "R", "1")
		tmpY += 20

		Me.CurY = tmpY + 20
	End Sub
	Private Sub Print_TableHeader()
		Dim lh As Integer = 30
		' Starting from CurY 240, the title prints at 245 and the column labels at 285. Detail
		' rows then begin at 310.
		Me.RepSys.AddText(100, 750, Me.CurY + 5, "Receipt", "C", "3")
		Me.CurY += 40
		Me.RepSys.AddText(LnX1 + 5, LnX2, Me.CurY + 5, "Date", "L", "4")
		Me.RepSys.AddText(LnX2 + 5, LnX3, Me.CurY + 5, "Procedure", "L", "4")
		Me.RepSys.AddText(LnX3, LnX4 - 5, Me.CurY + 5, "Charges", "R", "4")
		Me.CurY += lh
	End Sub
	Private Sub Print_TableDetails()
		' Every transaction row of the claim is printed, one line of 20 units each.
		Dim dvTr As DataView = DM.GetData("select * from TRANSACT where IDCLAIMS=" + Me.Payments.ItemLast.IdClaim.ToString)
		Dim i As Integer
		Dim rwC As DataRow = DM.Claims.GetRowById2(Me.Payments.ItemLast.IdClaim)

		Dim bFlag As Boolean = True
		Dim rwDV As DataRowView
		Dim strSRV As String
		Dim lh As Integer = 20

		For i = 0 To dvTr.Count - 1
			rwDV = dvTr.Item(i)

			Me.RepSys.AddText(DnX1, 500, CurY + 2, CStr(rwDV("SERVFROM")), "L", "5")
			Me.RepSys.AddText(DnX2, LnX3 - 5, CurY + 2, DM.ProcCode.GetCodeNameById(CInt(rwDV("IDPROCCODE"))).Trim, "L", "5")
			' The amount is the claim's TOTALCHARG rather than the row's own, so it appears only
			' once.
			If i = 0 Then 'print charge available only for 1st row
				Me.RepSys.AddText(DnX3, LnX4 - 5, CurY + 2, CDec(rwC("TOTALCHARG")).ToString, "R", "5")
			End If

			'change fill color (row separation)
			If bFlag Then Me.RepSys.AddBox(90, 755, CurY, CurY + 20, "1")
			CurY += lh
			bFlag = Not bFlag
		Next

		' The label becomes "Pmnt" alone when PmTypeName is empty, otherwise e.g. "Pmnt-Check".
		' Only the Check case also prints the check number.
		strSRV = "Pmnt"
		If Me.Payments.ItemLast.PmTypeName <> "" Then strSRV += "-" & Me.Payments.ItemLast.PmTypeName
		Me.RepSys.AddText(LnX2 + 5, 320, CurY + 10, strSRV, "L", "4")
		If Me.Payments.ItemLast.PmTypeName = "Check" Then Me.RepSys.AddText(330, 750, CurY + 10, Me.Payments.ItemLast.PmTypeCheckNo, "L", "5")

		' Payers other than patient or lawyer call mse("Er430") and print no payer text, but the
		' amount below is still printed.
		Select Case Me.Payments.ItemLast.IdPayer
			Case CN_PATIENT_3
				Me.RepSys.AddText(530, 750, CurY + 10, GetDateAsString(Me.Payments.ItemLast.PaymDate) + " Patient", "L", "5")
			Case CN_LAWYER_4
				Me.RepSys.AddText(530, 750, CurY + 10, GetDateAsString(Me.Payments.ItemLast.PaymDate) + " Lawyer", "L", "5")
			Case Else
				mse("Er430")
		End Select

		Me.RepSys.AddText(LnX3, LnX4 - 5, CurY + 10, Me.Payments.ItemLast.Amount.ToString, "R", "5")
		CurY += lh

		' The transaction view is emptied and disposed once its rows have been drawn.
		dvTr.Table.Clear()
		dvTr.Dispose()
		dvTr = Nothing
		rwC = Nothing
		rwDV = Nothing
	End Sub

	Private Function ShowReport() As Boolean
		' WaitDelete here pairs with the WaitShow at the start of CreateReportImage.
		WaitDelete()
		Me.RepSys.PreviewReport()
		Return True
	End Function
	Private Sub Print_Init()
		'init font resources
		Me.RepSys = New RepSys("Receipt")
		Me.RepSys.SetFont("1", New Font("COURIER NEW", 12, FontStyle.Regular))
		Me.RepSys.SetFont("3", New Font("COURIER NEW", 14, FontStyle.Bold))
		Me.RepSys.SetFont("4", New Font("COURIER NEW", 10, FontStyle.Bold))
		Me.RepSys.SetFont("5", New Font("COURIER NEW", 10, FontStyle.Regular))
		'init brush resources
		Me.RepSys.SetBrush("1", New SolidBrush(Color.FromArgb(235, 235, 235)))
		Me.RepSys.SetBrush("2", Brushes.Gainsboro)
		Me.RepSys.SetBrush("3", Brushes.Silver)
		'pen
		Me.RepSys.SetPen("1", PN.PnBlack)
	End Sub
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Me.Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' dvState is only released when Dispose is called explicitly.
		If disposing Then
			Me.dvState.Table.Clear()
			Me.dvState.Dispose()
			Me.dvState = Nothing
		End If
	End Sub
End Class
