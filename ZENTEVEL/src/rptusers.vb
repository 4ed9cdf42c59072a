' Builds a printable users list of each user's name, login ID and seven permission flags, one row
' per user, and opens it in the report preview. RunReport runs three steps in order: collect user
' IDs sorted by login ID, draw the pages into a new RepSys, then preview it. Drawing works through
' shared fields: LnX column borders and DnX text starts set once per run, CurY as the moving
' vertical position and CurPage as the page counter. Each page header resets CurY, and each row
' moves it down and starts a new page once it passes 950.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Public Class RptUsers : Implements IDisposable
	
	''' <summary>
	''' Loaded in the constructor; only its IdUsers list is filled and read here.
	''' </summary>
	Private Params As RptParams
	Private RepSys As RepSys
	
	'VARIABLES FOR PRINTING
	Private CurPage As Integer = 0
	
	Private CurY As Integer
	
	''' <summary>
	''' LnX1 to LnX10 are the ten vertical borders of the nine table columns, set in
	''' CreateReportImage.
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
	
	''' <summary>
	''' Text start for each column, 5 units inside its left border.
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
	
	Public Class RptParams : Implements IDisposable
		'- REPORT TYPE
		Public RepType As String = "USERS"
		Public IdUsers As New ArrayList
		
		#Region " IDisposable Support "
		
		Public Overloads Sub Dispose() Implements IDisposable.Dispose
			Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub
		''' <summary>
		''' Clearing and dropping IdUsers leaves the object unusable after disposal.
		''' </summary>
		Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
			If disposing Then
				IdUsers.Clear()
				IdUsers = Nothing
			End If
		End Sub
		
		#End Region
		
	End Class
	
	Public Sub New()
		Params = Main.RP.LoadRptUsersParams()
	End Sub
	
	Public Sub RunReport()
		' Each step returns False to stop the steps after it, though all three shown here always
		' return True.
		If Not GetUsers() Then Exit Sub
		If Not CreateReportImage() Then Exit Sub
		If Not ShowReport() Then Exit Sub
	End Sub
	
	Private Function GetUsers() As Boolean
		' Replaces any IDs already held, so each run lists users as they are now.
		Params.IdUsers = New ArrayList
		Dim dv As DataView = Main.DM.Users.GetDataView
		' The sort order here is the row order of the printed table.
		dv.Sort = "[LOGINID]"
		For i As Integer = 0 To dv.Count - 1
			Params.IdUsers.Add(CInt(dv(i).Item("ID")))
		Next

		Return True
	End Function
	
	Private Function CreateReportImage() As Boolean
		LnX1 = 50
		LnX2 = 280
		LnX3 = 380
		LnX4 = 440
		LnX5 = 500
		LnX6 = 560
		LnX7 = 620
		LnX8 = 680
		LnX9 = 740
		LnX10 = 800
		
		DnX1 = LnX1 + 5
		DnX2 = LnX2 + 5
		DnX3 = LnX3 + 5
		DnX4 = LnX4 + 5
		DnX5 = LnX5 + 5
		DnX6 = LnX6 + 5
		DnX7 = LnX7 + 5
		DnX8 = LnX8 + 5
		DnX9 = LnX9 + 5
		
		' Creates a new RepSys and resets CurPage to 0, so the page counter below starts each run
		' at page 1.
		Print_Init()
		
		CurPage = CurPage + 1
		RepSys.AddPage()
		Print_PageHeader(CurPage)
		Print_TableHeader()
					
			If Params.idUsers.Count > 0 Then
				For i As Integer = 0 To Params.IdUsers.Count - 1
					Dim lnIdUser As Integer = Params.IdUsers.Item(i)
					Print_TableDetails(lnIdUser)
				Next
			Else
				' With no users, only a message is drawn 20 below the table header.
				RepSys.AddText(DnX1, 500, CurY + 20, "There are no users found!", "L", "5")
			End If
			
		Return True
	End Function
	
	Private Function ShowReport() As Boolean
		' Clears the wait state before the preview opens.
		Main.WaitDelete()
		RepSys.PreviewReport()
		Return True
	End Function
	
	Private Sub Print_Init()
		RepSys = New RepSys("Users List")
		CurPage = 0
	End Sub
	
	Private Sub Print_PageHeader(ByVal nPage As Integer)
		' Page frame from x 50 to 800 and y 25 to 100, above the table, which starts at 110.
		RepSys.AddRectangle(50, 800, 25, 100, "1")
		RepSys.AddText(650, 790, 30, "Page: " & nPage.ToString, "R", "2")
		RepSys.AddText(60, 200, 75, Main.PrintDate(), "L", "3")
		RepSys.AddText(200, 700, 30, "Users List", "C", "1")
		CurY = 110
	End Sub
	
	Private Sub Print_TableHeader()
		' Always starts at 110 regardless of the value CurY had, so the header sits at the same
		' height on every page.
		CurY = 110
		Dim LnH As Integer = 30
		
		RepSys.AddRectangle(LnX1, LnX10, CurY, CurY + LnH, "1")
		RepSys.AddLine(LnX2, LnX2, CurY, CurY + LnH, "1")
		RepSys.AddLine(LnX3, LnX3, CurY, CurY + LnH, "1")
		RepSys.AddLine(LnX4, LnX4, CurY, CurY + LnH, "1")
		RepSys.AddLine(LnX5, LnX5, CurY, CurY + LnH, "1")
		RepSys.AddLine(LnX6, LnX6, CurY, CurY + LnH, "1")
		RepSys.AddLine(LnX7, LnX7, CurY, CurY + LnH, "1")
		RepSys.AddLine(LnX8, LnX8, CurY, CurY + LnH, "1")
		RepSys.AddLine(LnX9, LnX9, CurY, CurY + LnH, "1")
		RepSys.AddLine(LnX10, LnX10, CurY, CurY + LnH, "1")
		
		RepSys.AddText(DnX1, DnX1 + 200, CurY + 5, "User Name", "L", "4")
		RepSys.AddText(DnX2, DnX2 + 200, CurY + 5, "Login ID", "L", "4")
		RepSys.AddText(LnX3, LnX4, CurY + 5, "Super", "C", "4")
		RepSys.AddText(LnX4, LnX5, CurY + 5, "Claims", "C", "4")
		RepSys.AddText(LnX5, LnX6, CurY + 5, "Schedule", "C", "4")
		RepSys.AddText(LnX6, LnX7, CurY + 5, "Patients", "C", "4")
		RepSys.AddText(LnX7, LnX8, CurY + 5, "Pay & Adj", "C", "4")
		RepSys.AddText(LnX8, LnX9, CurY + 5, "Setup", "C", "4")
		RepSys.AddText(LnX9, LnX10, CurY + 5, "Reports", "C", "4")
		
		' Leaves CurY at 140, where the first row begins.
		CurY = CurY + LnH
	End Sub
	
	Private Sub Print_TableDetails(ByVal nIdUser As Integer)
		' Rows are 20 high from 140, so the 41st row starts at 940 and ends at 960; the 42nd then
		' passes 950 and opens a new page with a fresh header.
		If CurY > 950 Then
			CurPage = CurPage + 1
			RepSys.AddPage()
			Print_PageHeader(CurPage)
			Print_TableHeader()
		End If
		
		' The row is looked up again by ID, so each row shows the user data as it is at drawing
		' time.
		Dim loRow As DataRow = Main.DM.Users.GetRowById(nIdUser)
		
		Dim lnH As Integer = 20
		RepSys.AddRectangle(LnX1, LnX10, CurY, CurY + lnH, "1")
		RepSys.AddLine(LnX2, LnX2, CurY, CurY + lnH, "1")
		RepSys.AddLine(LnX3, LnX3, CurY, CurY + lnH, "1")
		RepSys.AddLine(LnX4, LnX4, CurY, CurY + lnH, "1")
		RepSys.AddLine(LnX5, LnX5, CurY, CurY + lnH, "1")
		RepSys.AddLine(LnX6, LnX6, CurY, CurY + lnH, "1")
		RepSys.AddLine(LnX7, LnX7, CurY, CurY + lnH, "1")
		RepSys.AddLine(LnX8, LnX8, CurY, CurY + lnH, "1")
		RepSys.AddLine(LnX9, LnX9, CurY, CurY + lnH, "1")
		RepSys.AddLine(LnX10, LnX10, CurY, CurY + lnH, "1")
		
		' Name and login ID texts both end at x 500, wider than their own columns.
		RepSys.AddText(DnX1, 500, CurY + 1, Main.DM.Patient.GetFullName(loRow), "L", "5")
		RepSys.AddText(DnX2, 500, CurY + 1, CStr(loRow.Item("LOGINID")), "L", "5")
		' Each permission flag that is true gets a mark string centred between its column borders,
		' and a false flag leaves the cell empty.
		If CBool(loRow.Item("ENSUPER")) Then
			RepSys.AddText(LnX3, LnX4, CurY + 1, "ü", "C", "6")
		End If
		If CBool(loRow.Item("ENCLAIM")) Then
			RepSys.AddText(LnX4, LnX5, CurY + 1, "ü", "C", "6")
		End If
		If CBool(loRow.Item("ENSCH")) Then
			RepSys.AddText(LnX5, LnX6, CurY + 1, "ü", "C", "6")
		End If
		If CBool(loRow.Item("ENPATIENT")) Then
			RepSys.AddText(LnX6, LnX7, CurY + 1, "ü", "C", "6")
		End If
		If CBool(loRow.Item("ENPAYNADJ")) Then
			RepSys.AddText(LnX7, LnX8, CurY + 1, "ü", "C", "6")
		End If
		If CBool(loRow.Item("ENSETUP")) Then
			RepSys.AddText(LnX8, LnX9, CurY + 1, "ü", "C", "6")
		End If
		If CBool(loRow.Item("ENREPORT")) Then
			RepSys.AddText(LnX9, LnX10, CurY + 1, "ü", "C", "6")
		End If
		
		CurY = CurY + lnH
	End Sub
	
	#Region " IDisposable Support "
	
	'IDisposable
	
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' Has nothing to release, so disposing only suppresses finalization.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
	End Sub
	
	#End Region
	
End Class
