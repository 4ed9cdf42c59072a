' Builds and previews a paginated Claims Status report that lists claims per provider, patient
' group or facility, with a total row under each list and an optional summary page over every
' item. RunReport calls CreateReportImage, which sets the column coordinates, creates the RepSys
' drawing surface, has RptClaimsStatusData load data through the shared RptParams, and then walks
' the chosen collection to emit pages. ShowReport then closes the wait indicator and opens the
' preview. All drawing methods share the CurY cursor and the CurPage counter: the page header
' resets CurY, and table headers and rows advance it. Any row whose top lies past 950 first starts
' a new page with the headers repeated. The LnX and DnX geometry must be set before any Print_
' method runs.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports ExtAPI.ExtTxt
Imports ExtAPI.ExtDrawing

''' <summary>
''' RunReport does not reset CurPage, so a second run on the same instance continues page numbering
''' from the first run.
''' </summary>
Public Class RptClaimsStatus
	Implements IDisposable

	''' <summary>
	''' Carries the selection into the loader, which receives this same instance, and carries data
	''' back to the drawing code. The drawing code reads the collections it holds once LoadData
	''' returns True, so the collection for the selected grouping is expected to be filled by then.
	''' </summary>
	Public Class RptParams
		Implements IDisposable

		Public RepType As String = "CLAIMSSTATUS"

		''' <summary>
		''' Both default to the moment of construction; the drawing code here never reads them, only
		''' passes them on with the object.
		''' </summary>
		Public ReportFrom, ReportTo As DateTime
		''' <summary>
		''' Chooses the grouping. The code tests only Providers and PatGroups explicitly, and every
		''' other value takes the facility path.
		''' </summary>
		Public ReportSelectBy As Reports.ReportSelectBy = Reports.ReportSelectBy.Providers
		Public IdProvider As Integer

		Public IdPatGroup As Integer

		''' <summary>
		''' When True, each item in Providers gets its own section followed by a summary page. When
		''' False, only Providers.ItemLast is printed and no summary page appears. IsAllPatGroups
		''' and IsAllFacilities work the same way for their groupings.
		''' </summary>
		Public IsAllProviders As Boolean
		Public IsAllPatGroups As Boolean
		Public IsOpenClaimsOnly As Boolean

		''' <summary>
		''' Printed as given as the second centered title line on every page header; nothing in this
		''' class fills it.
		''' </summary>
		Public ReportTitleDate As String

		''' <summary>
		''' Third title line. It is overwritten before each section's first page with a provider
		''' name, "Group: code name", "Facility: code name" or an all-items label. Later page breaks
		''' in the same section reuse it.
		''' </summary>
		Public ReportTitleProvFullName As String

		''' <summary>
		''' Each item exposes a Claims list with a SumFin total, which the section and summary rows
		''' read. The collection-level SumFin is read only after SumClaimsFin has run.
		''' </summary>
		Public Providers As arProviders
		Public ProviderSum As arProviders  'sorted by OwnSum
		Public PatGroups As arPatGroups
		Public PatGroupsSum As arPatGroups  'sorted by OwnSum


		Public IdFacility As Integer
		''' <summary>
		''' Not set in the constructor, so it starts False, unlike IsAllProviders.
		''' </summary>
		Public IsAllFacilities As Boolean
		Public Facilities As arFacilities
		Public FacilitiesSum As arFacilities

		''' <summary>
		''' Defaults to a provider report for all providers dated today, with IdProvider set to the
		''' all-providers marker; patient-group and facility choices are left to the caller.
		''' </summary>
		Public Sub New()
			ReportFrom = Date.Now
			ReportTo = Date.Now
			ReportSelectBy = Reports.ReportSelectBy.Providers

			IsAllProviders = True
			IsAllPatGroups = False
			IsOpenClaimsOnly = False

			IdProvider = Main.C_ID_ALLPROVIDERS
		End Sub

		''' <summary>
		''' Standard dispose pattern with an empty Dispose(Boolean), so nothing is released beyond
		''' suppressing finalization.
		''' </summary>
		Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
			Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub

		Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		End Sub


	End Class


	''' <summary>
	''' Shared with the data loader. Printing rewrites ReportTitleProvFullName on it, so the
	''' caller's instance is changed after a run.
	''' </summary>
	Private Params As RptParams
	''' <summary>
	''' Created by Print_Init inside CreateReportImage. Every Print_ method draws through it, so
	''' none may run before that call.
	''' </summary>
	Private RepSys As RepSys

	''' <summary>
	''' Running page number across all sections and summary pages, incremented just before each
	''' AddPage.
	''' </summary>
	Private CurPage As Integer = 0
	''' <summary>
	''' Vertical drawing cursor. Print_PageHeader sets it to 110, headers add 30, rows add 20, and
	''' the 950 threshold decides page breaks.
	''' </summary>
	Private CurY As Integer

	''' <summary>
	''' X positions of the vertical grid lines, assigned in CreateReportImage: 50, 105, 165, 295,
	''' 375, then LnX56 at 435, LnX6 at 485, 545, 605, 665, 725, and LnX11 fixed at 800, which
	''' leaves the last column 75 wide.
	''' </summary>
	Private LnX1 As Integer
	Private LnX2 As Integer
	Private LnX3 As Integer
	Private LnX4 As Integer
	Private LnX5 As Integer
	Private LnX6 As Integer
	Private LnX7 As Integer
	Private LnX8 As Integer
	Private LnX9 As Integer
	Private LnX10 As Integer
	Private LnX11 As Integer

	''' <summary>
	''' Extra divider between LnX5 and LnX6 that splits the Last Billed and Units columns in the
	''' claim table only. The summary tables skip it, so there Units spans LnX5 to LnX6.
	''' </summary>
	Private LnX56 As Integer

	''' <summary>
	''' Left text edges, each 5 units right of the matching line so text clears the border; for
	''' example, DnX1 is 55 and DnX6 is 490.
	''' </summary>
	Private DnX1 As Integer
	Private DnX2 As Integer
	Private DnX3 As Integer
	Private DnX4 As Integer
	Private DnX5 As Integer
	Private DnX6 As Integer
	Private DnX7 As Integer
	Private DnX8 As Integer
	Private DnX9 As Integer
	Private DnX10 As Integer

	Private DnX56 As Integer


	''' <summary>
	''' Only stores the parameters; layout, drawing surface and data are all set up later by
	''' RunReport.
	''' </summary>
	Public Sub New(ByVal oParams As RptParams)
		Params = oParams
	End Sub

	Public Sub RunReport()
		' Stops before the preview when loading fails; by then CreateReportImage has already
		' closed the wait indicator.
		If Not CreateReportImage() Then Return
		If Not ShowReport() Then Return
	End Sub


#Region "private"


	''' <summary>
	''' Each provider starts on a fresh page, so no space check is needed before its table header.
	''' The title is set first because Print_PageHeader reads it. Claim rows handle their own page
	''' breaks, and the total row uses the provider's existing Claims.SumFin, which this code does
	''' not recompute.
	''' </summary>
	Private Sub Print_OneProvider(ByVal Provider As arProviders.drProvider)
		Dim i As Integer

		Params.ReportTitleProvFullName = Provider.FullName

		CurPage = CurPage + 1
		RepSys.AddPage()
		Print_PageHeader(CurPage)
		Print_TableHeader()
		For i = 0 To Provider.Claims.Count - 1
			Print_TableDetails(Provider.Claims(i))
		Next

		Print_TableSum(Provider.Claims.SumFin)


	End Sub

	''' <summary>
	''' Same flow as Print_OneProvider with a title built from the trimmed group code and name; for
	''' example, code " A1 " and name "North" give "Group: A1 North".
	''' </summary>
	Private Sub Print_OnePatGroup(ByVal PatGroup As arPatGroups.drPatGroup)
		Dim i As Integer

		Params.ReportTitleProvFullName = "Group: " & PatGroup.Code.Trim() & " " & PatGroup.Name.Trim()

		CurPage = CurPage + 1
		RepSys.AddPage()
		Print_PageHeader(CurPage)
		Print_TableHeader()
		For i = 0 To PatGroup.Claims.Count - 1
			Print_TableDetails(PatGroup.Claims(i))
		Next

		Print_TableSum(PatGroup.Claims.SumFin)


	End Sub

	''' <summary>
	''' Same flow as Print_OneProvider, titled "Facility: " plus the trimmed facility code and name.
	''' </summary>
	Private Sub Print_OneFacility(ByVal Facility As arFacilities.drFacility)
		Dim i As Integer

		Params.ReportTitleProvFullName = "Facility: " & Facility.Code.Trim() & " " & Facility.Name.Trim()

		CurPage = CurPage + 1
		RepSys.AddPage()
		Print_PageHeader(CurPage)
		Print_TableHeader()
		For i = 0 To Facility.Claims.Count - 1
			Print_TableDetails(Facility.Claims(i))
		Next

		Print_TableSum(Facility.Claims.SumFin)


	End Sub

	''' <summary>
	''' Summary page with one row per provider holding that provider's claim totals, then a grand
	''' total row. It uses the grouping header rather than the claim header because these rows have
	''' no per-claim columns.
	''' </summary>
	Private Sub Print_AllProvidersSum()
		Dim i As Integer

		Params.ReportTitleProvFullName = Main.CS_ALLPROVIDERS

		CurPage = CurPage + 1
		RepSys.AddPage()
		Print_PageHeader(CurPage)
		Print_TableProvHeader()
		For i = 0 To Params.Providers.Count - 1
			Print_TableProvDetails(Params.Providers(i))
		Next i

		Print_TableProvSum()

	End Sub

	''' <summary>
	''' Patient-group counterpart of Print_AllProvidersSum, with the same page flow and grand total.
	''' </summary>
	Private Sub Print_AllPatGroupsSum()
		Dim i As Integer

		Params.ReportTitleProvFullName = Main.CS_ALLPATGROUPS

		CurPage = CurPage + 1
		RepSys.AddPage()
		Print_PageHeader(CurPage)
		Print_TableProvHeader()
		For i = 0 To Params.PatGroups.Count - 1
			Print_TablePatGroupDetails(Params.PatGroups(i))
		Next

		Print_TablePatGroupSum()

	End Sub

	''' <summary>
	''' Facility counterpart of Print_AllProvidersSum, with the same page flow and grand total.
	''' </summary>
	Private Sub Print_AllFacilitiesSum()
		Dim i As Integer

		Params.ReportTitleProvFullName = Main.CS_ALLFACILITIES

		CurPage = CurPage + 1
		RepSys.AddPage()
		Print_PageHeader(CurPage)
		Print_TableProvHeader()
		For i = 0 To Params.Facilities.Count - 1
			Print_TableFacilitiesDetails(Params.Facilities(i))
		Next i

		Print_TableFaciliesSum()

	End Sub


	''' <summary>
	''' Draws the 30-high header for claim rows: an outer box and every divider, including LnX56.
	''' Two-line captions sit at CurY and CurY+11, and one-line captions are offset by 5. Text
	''' columns are left aligned and numeric columns are right aligned 5 units inside their right
	''' line, matching the detail rows.
	''' </summary>
	Private Sub Print_TableHeader()
		Dim H As Integer = 30

		RepSys.AddRectangle(LnX1, LnX11, CurY, CurY + H, "1")
		RepSys.AddLine(LnX2, LnX2, CurY, CurY + H, "1")
		RepSys.AddLine(LnX3, LnX3, CurY, CurY + H, "1")
		RepSys.AddLine(LnX4, LnX4, CurY, CurY + H, "1")
		RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
		RepSys.AddLine(LnX56, LnX56, CurY, CurY + H, "1")
		RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
		RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
		RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")
		RepSys.AddLine(LnX9, LnX9, CurY, CurY + H, "1")
		RepSys.AddLine(LnX10, LnX10, CurY, CurY + H, "1")
		RepSys.AddLine(LnX11, LnX11, CurY, CurY + H, "1")

		RepSys.AddText(DnX1, LnX2 - 5, CurY, "Date of", "L", "4")
		RepSys.AddText(DnX1, LnX2 - 5, CurY + 11, "Service", "L", "4")
		RepSys.AddText(DnX2, LnX3 - 5, CurY + 5, "PAN", "L", "4")
		RepSys.AddText(DnX3, LnX4 - 5, CurY + 5, "Patient", "L", "4")
		RepSys.AddText(DnX4, LnX5 - 5, CurY + 5, "Last Payer", "L", "4")
		' Starts at LnX5+3 rather than DnX5, so this caption sits 2 units left of the dates under
		' it.
		RepSys.AddText(LnX5 + 3, LnX56, CurY + 5, "Last Billed", "L", "4")

		RepSys.AddText(LnX56, LnX6 - 5, CurY + 5, "Units", "R", "4")


		RepSys.AddText(DnX6, LnX7 - 5, CurY, "Total", "R", "4")
		RepSys.AddText(DnX6, LnX7 - 5, CurY + 11, "Charge", "R", "4")
		RepSys.AddText(DnX7, LnX8 - 5, CurY + 5, "Paid", "R", "4")
		RepSys.AddText(DnX8, LnX9 - 5, CurY + 5, "Adj", "R", "4")
		RepSys.AddText(DnX9, LnX10 - 5, CurY + 5, "Refund", "R", "4")
		RepSys.AddText(DnX10, LnX11 - 5, CurY, "Balance", "R", "4")
		RepSys.AddText(DnX10, LnX11 - 5, CurY + 11, "Due", "R", "4")

		CurY = CurY + H
	End Sub

	Private Sub Print_TableProvDetails(ByVal Provider As arProviders.drProvider)
		' A row whose top lies past 950 moves to a new page, where the header leaves CurY at 140.
		' Rows then start at 140, 160 and so on up to 940, so a page holds 41 rows; the 42nd would
		' start at 960, which exceeds 950 and forces the break. The break repeats the grouping
		' header, not the claim header.
		If CurY > 950 Then
			CurPage = CurPage + 1
			RepSys.AddPage()
			Print_PageHeader(CurPage)
			Print_TableProvHeader()
		End If

		Dim H As Integer = 20
		RepSys.AddRectangle(LnX1, LnX11, CurY, CurY + H, "1")
		RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
		RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
		RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
		RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")
		RepSys.AddLine(LnX9, LnX9, CurY, CurY + H, "1")
		RepSys.AddLine(LnX10, LnX10, CurY, CurY + H, "1")
		RepSys.AddLine(LnX11, LnX11, CurY, CurY + H, "1")

		RepSys.AddText(DnX1, LnX5 - 5, CurY, Provider.GetFullTitle(), "L", "5")
		' Units go through the money formatter like the amounts. Paid, Adjustment and PaidRefund
		' pass True as the second argument while Units, TotalCharge and Balance do not, and every
		' table follows the same split.
		RepSys.AddText(LnX5, LnX6 - 5, CurY, Main.GetMoneyString(Provider.Claims.SumFin.Units), "R", "5")
		RepSys.AddText(LnX6, LnX7 - 5, CurY, Main.GetMoneyString(Provider.Claims.SumFin.TotalCharge), "R", "5")
		RepSys.AddText(LnX7, LnX8 - 5, CurY, Main.GetMoneyString(Provider.Claims.SumFin.Paid, True), "R", "5")
		RepSys.AddText(LnX8, LnX9 - 5, CurY, Main.GetMoneyString(Provider.Claims.SumFin.Adjustment, True), "R", "5")
		RepSys.AddText(LnX9, LnX10 - 5, CurY, Main.GetMoneyString(Provider.Claims.SumFin.PaidRefund, True), "R", "5")
		RepSys.AddText(LnX10, LnX11 - 5, CurY, Main.GetMoneyString(Provider.Claims.SumFin.Balance), "R", "5")

		CurY = CurY + H
	End Sub

	''' <summary>
	''' Same row layout and page-break rule as Print_TableProvDetails, fed from one patient group's
	''' claim totals.
	''' </summary>
	Private Sub Print_TablePatGroupDetails(ByVal PatGroup As arPatGroups.drPatGroup)
		If CurY > 950 Then
			CurPage = CurPage + 1
			RepSys.AddPage()
			Print_PageHeader(CurPage)
			Print_TableProvHeader()
		End If

		Dim H As Integer = 20
		RepSys.AddRectangle(LnX1, LnX11, CurY, CurY + H, "1")
		RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
		RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
		RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
		RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")
		RepSys.AddLine(LnX9, LnX9, CurY, CurY + H, "1")
		RepSys.AddLine(LnX10, LnX10, CurY, CurY + H, "1")
		RepSys.AddLine(LnX11, LnX11, CurY, CurY + H, "1")

		RepSys.AddText(DnX1, LnX5 - 5, CurY, PatGroup.GetFullTitle(), "L", "5")
		RepSys.AddText(LnX5, LnX6 - 5, CurY, Main.GetMoneyString(PatGroup.Claims.SumFin.Units), "R", "5")
		RepSys.AddText(LnX6, LnX7 - 5, CurY, Main.GetMoneyString(PatGroup.Claims.SumFin.TotalCharge), "R", "5")
		RepSys.AddText(LnX7, LnX8 - 5, CurY, Main.GetMoneyString(PatGroup.Claims.SumFin.Paid, True), "R", "5")
		RepSys.AddText(LnX8, LnX9 - 5, CurY, Main.GetMoneyString(PatGroup.Claims.SumFin.Adjustment, True), "R", "5")
		RepSys.AddText(LnX9, LnX10 - 5, CurY, Main.GetMoneyString(PatGroup.Claims.SumFin.PaidRefund, True), "R", "5")
		RepSys.AddText(LnX10, LnX11 - 5, CurY, Main.GetMoneyString(PatGroup.Claims.SumFin.Balance), "R", "5")

		CurY = CurY + H
	End Sub

	''' <summary>
	''' Same row layout and page-break rule as Print_TableProvDetails, fed from one facility's claim
	''' totals.
	''' </summary>
	Private Sub Print_TableFacilitiesDetails(ByVal Facilities As arFacilities.drFacility)
		If CurY > 950 Then
			CurPage = CurPage + 1
			RepSys.AddPage()
			Print_PageHeader(CurPage)
			Print_TableProvHeader()
		End If

		Dim H As Integer = 20
		RepSys.AddRectangle(LnX1, LnX11, CurY, CurY + H, "1")
		RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
		RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
		RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
		RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")
		RepSys.AddLine(LnX9, LnX9, CurY, CurY + H, "1")
		RepSys.AddLine(LnX10, LnX10, CurY, CurY + H, "1")
		RepSys.AddLine(LnX11, LnX11, CurY, CurY + H, "1")

		RepSys.AddText(DnX1, LnX5 - 5, CurY, Facilities.GetFullTitle(), "L", "5")
		RepSys.AddText(LnX5, LnX6 - 5, CurY, Main.GetMoneyString(Facilities.Claims.SumFin.Units), "R", "5")
		RepSys.AddText(LnX6, LnX7 - 5, CurY, Main.GetMoneyString(Facilities.Claims.SumFin.TotalCharge), "R", "5")
		RepSys.AddText(LnX7, LnX8 - 5, CurY, Main.GetMoneyString(Facilities.Claims.SumFin.Paid, True), "R", "5")
		RepSys.AddText(LnX8, LnX9 - 5, CurY, Main.GetMoneyString(Facilities.Claims.SumFin.Adjustment, True), "R", "5")
		RepSys.AddText(LnX9, LnX10 - 5, CurY, Main.GetMoneyString(Facilities.Claims.SumFin.PaidRefund, True), "R", "5")
		RepSys.AddText(LnX10, LnX11 - 5, CurY, Main.GetMoneyString(Facilities.Claims.SumFin.Balance), "R", "5")

		CurY = CurY + H
	End Sub

	Private Sub Print_TableDetails(ByVal Claim As arClaims.drClaim)
		' The page break here repeats the full claim header, so column captions appear on each
		' continuation page; the same 41-rows-per-page arithmetic applies.
		If CurY > 950 Then
			CurPage = CurPage + 1
			RepSys.AddPage()
			Print_PageHeader(CurPage)
			Print_TableHeader()
		End If

		Dim H As Integer = 20
		RepSys.AddRectangle(LnX1, LnX11, CurY, CurY + H, "1")
		RepSys.AddLine(LnX2, LnX2, CurY, CurY + H, "1")
		RepSys.AddLine(LnX3, LnX3, CurY, CurY + H, "1")
		RepSys.AddLine(LnX4, LnX4, CurY, CurY + H, "1")
		RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
		RepSys.AddLine(LnX56, LnX56, CurY, CurY + H, "1")
		RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
		RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
		RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")
		RepSys.AddLine(LnX9, LnX9, CurY, CurY + H, "1")
		RepSys.AddLine(LnX10, LnX10, CurY, CurY + H, "1")
		RepSys.AddLine(LnX11, LnX11, CurY, CurY + H, "1")

		' The date is centered across the whole first column instead of starting at a DnX inset.
		RepSys.AddText(LnX1, LnX2, CurY, Main.GetDateAsString(Claim.DOS), "C", "5")
		RepSys.AddText(DnX2, 500, CurY, Claim.PAN, "L", "5")
		RepSys.AddText(DnX3, 500, CurY, Claim.PatientFullName, "L", "5")
		RepSys.AddText(DnX4, 800, CurY, Claim.InsuranceId, "L", "5")
		' DnX5 is used only here, for the last-billed date.
		RepSys.AddText(DnX5, LnX56 - 5, CurY, Main.GetDateAsString(Claim.LastBilledDate), "L", "5")
		RepSys.AddText(LnX56, LnX6 - 5, CurY, Main.GetMoneyString(Claim.Fin.Units), "R", "5")
		RepSys.AddText(LnX6, LnX7 - 5, CurY, Main.GetMoneyString(Claim.Fin.TotalCharge), "R", "5")
		RepSys.AddText(LnX7, LnX8 - 5, CurY, Main.GetMoneyString(Claim.Fin.Paid, True), "R", "5")
		RepSys.AddText(LnX8, LnX9 - 5, CurY, Main.GetMoneyString(Claim.Fin.Adjustment, True), "R", "5")
		RepSys.AddText(LnX9, LnX10 - 5, CurY, Main.GetMoneyString(Claim.Fin.PaidRefund, True), "R", "5")
		RepSys.AddText(LnX10, LnX11 - 5, CurY, Main.GetMoneyString(Claim.Fin.Balance), "R", "5")

		CurY = CurY + H
	End Sub

	''' <summary>
	''' Total row for one section, drawn from the totals passed in. It runs its own page-break check
	''' so a total never starts past 950, and a continuation page for it repeats the claim header.
	''' </summary>
	Private Sub Print_TableSum(ByVal FimSum As drFin)
		Dim H As Integer

		If CurY > 950 Then
			CurPage = CurPage + 1
			RepSys.AddPage()
			Print_PageHeader(CurPage)
			Print_TableHeader()
		End If

		H = 20
		RepSys.AddRectangle(LnX1, LnX11, CurY, CurY + H, "1")
		RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
		RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
		RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
		RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")
		RepSys.AddLine(LnX9, LnX9, CurY, CurY + H, "1")
		RepSys.AddLine(LnX10, LnX10, CurY, CurY + H, "1")
		RepSys.AddLine(LnX11, LnX11, CurY, CurY + H, "1")

		RepSys.AddText(LnX1, LnX5 - 5, CurY, "Total", "R", "4")
		' A second line in style "2" along the row's top edge, drawn over the rectangle border,
		' separates the total from the rows above.
		RepSys.AddLine(LnX1, LnX11, CurY, CurY, "2")
		RepSys.AddText(LnX5, LnX6 - 5, CurY, Main.GetMoneyString(FimSum.Units), "R", "4")
		RepSys.AddText(LnX6, LnX7 - 5, CurY, Main.GetMoneyString(FimSum.TotalCharge), "R", "4")
		RepSys.AddText(LnX7, LnX8 - 5, CurY, Main.GetMoneyString(FimSum.Paid, True), "R", "4")
		RepSys.AddText(LnX8, LnX9 - 5, CurY, Main.GetMoneyString(FimSum.Adjustment, True), "R", "4")
		RepSys.AddText(LnX9, LnX10 - 5, CurY, Main.GetMoneyString(FimSum.PaidRefund, True), "R", "4")
		RepSys.AddText(LnX10, LnX11 - 5, CurY, Main.GetMoneyString(FimSum.Balance), "R", "4")

		CurY = CurY + H
	End Sub


	''' <summary>
	''' Header for the summary tables. It draws dividers only from LnX5 rightward, so the name
	''' column spans LnX1 to LnX5. The first caption follows the same three-way choice on
	''' ReportSelectBy as CreateReportImage, with Facilities as the fallback label.
	''' </summary>
	Private Sub Print_TableProvHeader()
		Dim H As Integer = 30

		RepSys.AddRectangle(LnX1, LnX11, CurY, CurY + H, "1")

		RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
		RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
		RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
		RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")
		RepSys.AddLine(LnX9, LnX9, CurY, CurY + H, "1")
		RepSys.AddLine(LnX10, LnX10, CurY, CurY + H, "1")
		RepSys.AddLine(LnX11, LnX11, CurY, CurY + H, "1")

		If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then
			RepSys.AddText(DnX1, LnX5 - 5, CurY + 5, "Provider", "L", "4")

		ElseIf Params.ReportSelectBy = Reports.ReportSelectBy.PatGroups Then
			RepSys.AddText(DnX1, LnX5 - 5, CurY + 5, "Patient Group", "L", "4")

		Else
			RepSys.AddText(DnX1, LnX5 - 5, CurY + 5, "Facilities", "L", "4")

		End If


		RepSys.AddText(LnX5, LnX6 - 5, CurY + 5, "Units", "R", "4")
		RepSys.AddText(DnX6, LnX7 - 5, CurY, "Total", "R", "4")
		RepSys.AddText(DnX6, LnX7 - 5, CurY + 11, "Charge", "R", "4")
		RepSys.AddText(DnX7, LnX8 - 5, CurY + 5, "Paid", "R", "4")
		RepSys.AddText(DnX8, LnX9 - 5, CurY + 5, "Adj", "R", "4")
		RepSys.AddText(DnX9, LnX10 - 5, CurY + 5, "Refund", "R", "4")
		RepSys.AddText(DnX10, LnX11 - 5, CurY, "Balance", "R", "4")
		RepSys.AddText(DnX10, LnX11 - 5, CurY + 11, "Due", "R", "4")

		CurY = CurY + H
	End Sub

	''' <summary>
	''' SumClaimsFin runs first so that Providers.SumFin holds the grand totals read below; without
	''' it, whatever SumFin held before would be printed. The page-break check follows the summation
	''' and repeats the summary header.
	''' </summary>
	Private Sub Print_TableProvSum()
		Dim H As Integer

		Params.Providers.SumClaimsFin()

		If CurY > 950 Then
			CurPage = CurPage + 1
			RepSys.AddPage()
			Print_PageHeader(CurPage)
			Print_TableProvHeader()
		End If

		H = 20
		RepSys.AddRectangle(LnX1, LnX11, CurY, CurY + H, "1")
		RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
		RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
		RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
		RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")
		RepSys.AddLine(LnX9, LnX9, CurY, CurY + H, "1")
		RepSys.AddLine(LnX10, LnX10, CurY, CurY + H, "1")
		RepSys.AddLine(LnX11, LnX11, CurY, CurY + H, "1")


		RepSys.AddText(LnX1, LnX5 - 5, CurY, "Total", "R", "4")
		RepSys.AddLine(LnX1, LnX11, CurY, CurY, "2")


		RepSys.AddText(LnX5, LnX6 - 5, CurY, Main.GetMoneyString(Params.Providers.SumFin.Units), "R", "4")
		RepSys.AddText(LnX6, LnX7 - 5, CurY, Main.GetMoneyString(Params.Providers.SumFin.TotalCharge), "R", "4")
		RepSys.AddText(LnX7, LnX8 - 5, CurY, Main.GetMoneyString(Params.Providers.SumFin.Paid, True), "R", "4")
		RepSys.AddText(LnX8, LnX9 - 5, CurY, Main.GetMoneyString(Params.Providers.SumFin.Adjustment, True), "R", "4")
		RepSys.AddText(LnX9, LnX10 - 5, CurY, Main.GetMoneyString(Params.Providers.SumFin.PaidRefund, True), "R", "4")
		RepSys.AddText(LnX10, LnX11 - 5, CurY, Main.GetMoneyString(Params.Providers.SumFin.Balance), "R", "4")

		CurY = CurY + H
	End Sub

	''' <summary>
	''' Patient-group grand total; PatGroups.SumClaimsFin must run before PatGroups.SumFin is read.
	''' </summary>
	Private Sub Print_TablePatGroupSum()
		Dim H As Integer

		Params.PatGroups.SumClaimsFin()

		If CurY > 950 Then
			CurPage = CurPage + 1
			RepSys.AddPage()
			Print_PageHeader(CurPage)
			Print_TableProvHeader()
		End If

		H = 20
		RepSys.AddRectangle(LnX1, LnX11, CurY, CurY + H, "1")
		RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
		RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
		RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
		RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")
		RepSys.AddLine(LnX9, LnX9, CurY, CurY + H, "1")
		RepSys.AddLine(LnX10, LnX10, CurY, CurY + H, "1")
		RepSys.AddLine(LnX11, LnX11, CurY, CurY + H, "1")


		RepSys.AddText(LnX1, LnX5 - 5, CurY, "Total", "R", "4")
		RepSys.AddLine(LnX1, LnX11, CurY, CurY, "2")


		RepSys.AddText(LnX5, LnX6 - 5, CurY, Main.GetMoneyString(Params.PatGroups.SumFin.Units), "R", "4")
		RepSys.AddText(LnX6, LnX7 - 5, CurY, Main.GetMoneyString(Params.PatGroups.SumFin.TotalCharge), "R", "4")
		RepSys.AddText(LnX7, LnX8 - 5, CurY, Main.GetMoneyString(Params.PatGroups.SumFin.Paid, True), "R", "4")
		RepSys.AddText(LnX8, LnX9 - 5, CurY, Main.GetMoneyString(Params.PatGroups.SumFin.Adjustment, True), "R", "4")
		RepSys.AddText(LnX9, LnX10 - 5, CurY, Main.GetMoneyString(Params.PatGroups.SumFin.PaidRefund, True), "R", "4")
		RepSys.AddText(LnX10, LnX11 - 5, CurY, Main.GetMoneyString(Params.PatGroups.SumFin.Balance), "R", "4")

		CurY = CurY + H
	End Sub

	''' <summary>
	''' Facility grand total; Facilities.SumClaimsFin must run before Facilities.SumFin is read.
	''' </summary>
	Private Sub Print_TableFaciliesSum()
		Dim H As Integer

		Params.Facilities.SumClaimsFin()

		If CurY > 950 Then
			CurPage = CurPage + 1
			RepSys.AddPage()
			Print_PageHeader(CurPage)
			Print_TableProvHeader()
		End If

		H = 20
		RepSys.AddRectangle(LnX1, LnX11, CurY, CurY + H, "1")
		RepSys.AddLine(LnX5, LnX5, CurY, CurY + H, "1")
		RepSys.AddLine(LnX6, LnX6, CurY, CurY + H, "1")
		RepSys.AddLine(LnX7, LnX7, CurY, CurY + H, "1")
		RepSys.AddLine(LnX8, LnX8, CurY, CurY + H, "1")
		RepSys.AddLine(LnX9, LnX9, CurY, CurY + H, "1")
		RepSys.AddLine(LnX10, LnX10, CurY, CurY + H, "1")
		RepSys.AddLine(LnX11, LnX11, CurY, CurY + H, "1")


		RepSys.AddText(LnX1, LnX5 - 5, CurY, "Total", "R", "4")
		RepSys.AddLine(LnX1, LnX11, CurY, CurY, "2")


		RepSys.AddText(LnX5, LnX6 - 5, CurY, Main.GetMoneyString(Params.Facilities.SumFin.Units), "R", "4")
		RepSys.AddText(LnX6, LnX7 - 5, CurY, Main.GetMoneyString(Params.Facilities.SumFin.TotalCharge), "R", "4")
		RepSys.AddText(LnX7, LnX8 - 5, CurY, Main.GetMoneyString(Params.Facilities.SumFin.Paid, True), "R", "4")
		RepSys.AddText(LnX8, LnX9 - 5, CurY, Main.GetMoneyString(Params.Facilities.SumFin.Adjustment, True), "R", "4")
		RepSys.AddText(LnX9, LnX10 - 5, CurY, Main.GetMoneyString(Params.Facilities.SumFin.PaidRefund, True), "R", "4")
		RepSys.AddText(LnX10, LnX11 - 5, CurY, Main.GetMoneyString(Params.Facilities.SumFin.Balance), "R", "4")

		CurY = CurY + H
	End Sub


	''' <summary>
	''' Fixed banner from y 25 to 100 across the table width of 50 to 800, with the page number top
	''' right, the print date bottom left and three centered title lines. It ends by setting CurY to
	''' 110, so every caller relies on it to reset the cursor after AddPage.
	''' </summary>
	Private Sub Print_PageHeader(ByVal nPage As Integer)
		RepSys.AddRectangle(50, 800, 25, 100, "1")
		RepSys.AddText(650, 790, 30, "Page: " + nPage.ToString, "R", "2")

		RepSys.AddText(60, 200, 75, Main.PrintDate(), "L", "3")

		RepSys.AddText(200, 700, 30, "Claims Status", "C", "1")
		RepSys.AddText(200, 700, 55, Params.ReportTitleDate, "C", "2")
		RepSys.AddText(200, 700, 75, Params.ReportTitleProvFullName, "C", "2")

		CurY = 110
	End Sub


	''' <summary>
	''' A new RepSys is created on each call, so each CreateReportImage run starts from an empty
	''' document.
	''' </summary>
	Private Sub Print_Init()

		'initialize the report (set up defaults)
		RepSys = New RepSys("Claims Status")

	End Sub

	''' <summary>
	''' Returns False only when loading fails and closes the wait indicator in that case; on success
	''' ShowReport closes it.
	''' </summary>
	Private Function CreateReportImage() As Boolean

		Dim i As Integer

		Main.WaitShow()

		' Positions are chained offsets, so changing one width shifts every column to its right.
		' LnX11 stays at 800 to match the page header box, so widening earlier columns shrinks the
		' Balance Due column, which is now 800 minus 725, or 75.
		LnX1 = 50
		LnX2 = LnX1 + 55
		LnX3 = LnX2 + 60
		LnX4 = LnX3 + 130
		LnX5 = LnX4 + 80

		LnX56 = LnX5 + 60
		LnX6 = LnX56 + 50

		LnX7 = LnX6 + 60
		LnX8 = LnX7 + 60
		LnX9 = LnX8 + 60
		LnX10 = LnX9 + 60
		LnX11 = 800

		DnX1 = LnX1 + 5
		DnX2 = LnX2 + 5
		DnX3 = LnX3 + 5
		DnX4 = LnX4 + 5
		DnX5 = LnX5 + 5
		DnX56 = LnX56 + 5
		DnX6 = LnX6 + 5
		DnX7 = LnX7 + 5
		DnX8 = LnX8 + 5
		DnX9 = LnX9 + 5
		DnX10 = LnX10 + 5

		' Must follow the coordinates and precede any Print_ call, since all drawing goes through
		' RepSys.
		Print_Init()

		'read data
		Dim oData As New RptClaimsStatusData(Params)

		If Not oData.LoadData() Then
			Main.WaitDelete()
			Return False
		End If


		'make report by rows

		If Params.ReportSelectBy = Reports.ReportSelectBy.Providers Then

			' In all mode each provider gets its own pages and one summary page follows; otherwise
			' only the collection's last item is printed, with no summary.
			If Params.IsAllProviders Then
				For i = 0 To Params.Providers.Count - 1
					Print_OneProvider(Params.Providers(i))
				Next
				Print_AllProvidersSum()
			Else
				Print_OneProvider(Params.Providers.ItemLast)
			End If

		ElseIf Params.ReportSelectBy = Reports.ReportSelectBy.PatGroups Then

			If Params.IsAllPatGroups Then
				For i = 0 To Params.PatGroups.Count - 1
					Print_OnePatGroup(Params.PatGroups(i))
				Next
				Print_AllPatGroupsSum()
			Else
				Print_OnePatGroup(Params.PatGroups.ItemLast)
			End If

		Else

			' Reached for any ReportSelectBy other than Providers and PatGroups.
			If Params.IsAllFacilities Then
				For i = 0 To Params.Facilities.Count - 1
					Print_OneFacility(Params.Facilities(i))
				Next
				Print_AllFacilitiesSum()
			Else
				Print_OneFacility(Params.Facilities.ItemLast)
			End If

		End If


		Return True
	End Function

	''' <summary>
	''' Always returns True; the wait indicator is closed before the preview opens.
	''' </summary>
	Private Function ShowReport() As Boolean
		Main.WaitDelete()
		RepSys.PreviewReport()
		Return True
	End Function


#End Region

#Region "IDisposable Support"

	''' <summary>
	''' Dispose pattern with an empty Dispose(Boolean); RepSys is not released here.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)

	End Sub

	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
	End Sub
#End Region


End Class
