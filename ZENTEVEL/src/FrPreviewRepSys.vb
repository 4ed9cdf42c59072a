' Shows a report already built by RepSys in a resizable preview window, with a page-number and
' zoom toolbar and Print and Close buttons. The constructor wires the preview control to the
' document passed as its last parameter, sets up the toolbar from the shared RepSysInfo and starts
' at page 1 and 100% zoom. Toolbar events then write into the preview control, and the current
' page number kept in RepSysInfo drives both the page shown and what Print sends to RepSys. Every
' resize re-runs RePos to re-lay the controls.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Public Class FrPreviewRepSys
	
	Private oRepSysInfo As RepSysInfo
	Private oRepSys As RepSys
	
	Public IsPrinted As Boolean = False
	
	Public Sub New(ByRef loPrintDocument As System.Drawing.Printing.PrintDocument, ByRef loRepSysInfo As RepSysInfo, ByVal lcWindowText As String, ByRef loRepSys As RepSys, ByVal oPrintDocument As System.Drawing.Printing.PrintDocument)
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		
		'Add any initialization after the InitializeComponent() call
		oRepSysInfo = loRepSysInfo
		oRepSys = loRepSys
		
		PreviewControl.Document = oPrintDocument
		
		Me.Text = lcWindowText
		TbPreview.Init(oRepSysInfo)
		TbPreview.SetCurrentPageNumber(1)
		
		' The zoom is stored in RepSysInfo before it is applied, so the toolbar and the preview
		' both start from the same value.
		oRepSysInfo.CurrentZoom = "100%"
		SetPreviewZoom(oRepSysInfo.CurrentZoom)
		
		FormNew()
	End Sub
	
	Private Sub FormNew()
		Me.SuspendLayout()
		
		PcUgol.Image = Main.IC.Ugol
		
		MinimumSize = New System.Drawing.Size(284, 66)
		KeyPreview = True
		FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
		
		FillToScreen()
		
		RePos()
		
		Me.ResumeLayout(False)
	End Sub
	
	''' <summary>
	''' Docks the preview over the main form, inset 75 from its left and 52 from its top, and 80
	''' narrower and 57 shorter than it.
	''' </summary>
	Public Sub SetNoBorder()
		FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		PcUgol.Visible = False
		Left = Main.oFrMain.Left + 75
		Top = Main.oFrMain.Top + 52
		SetSize(Main.oFrMain.Width - 80, Main.oFrMain.Height - 57, 560, 100)
		
		MaximizeBox = False
		MinimizeBox = False
	End Sub
	
	Private Sub Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
		Cursor = System.Windows.Forms.Cursors.Default
		BtClose.Focus()
		
	End Sub
	
	Private Sub BtClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClose.Click
		Me.Close()
	End Sub
	
	Private Sub BtPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint.Click
		' Set before printing so the caller can tell afterwards that Print was pressed.
		IsPrinted = True
		oRepSys.PrintReport(oRepSysInfo.CurrentPageNumber)
	End Sub
	
	Private Sub TbPreview_CurrentPageChanged() Handles TbPreview.OnPreviewCurrentPageNumberChanged
		' The toolbar's page number is 1-based and StartPage is 0-based, so page 3 shows StartPage
		' 2.
		PreviewControl.StartPage = oRepSysInfo.CurrentPageNumber - 1
		PreviewControl.Invalidate()
	End Sub
	
	Private Sub TbPreview_ZoomChanged(ByVal lcNewZoom As String) Handles TbPreview.OnPreviewZoomChanged
		SetPreviewZoom(lcNewZoom)
	End Sub
	
	Public Overrides Sub RePos()
		
		Me.SuspendLayout()
		
		' The buttons sit 3 pixels above the bottom edge of the client area.
		Dim lnY As Integer = Me.ClientSize.Height - BtClose.Height - 3
		Dim lnSp As Integer = 5
		
		PcUgol.Top = ClientSize.Height - PcUgol.Height
		PcUgol.Left = ClientSize.Width - PcUgol.Width
		
		PreviewControl.Left = 1
		PreviewControl.Top = 1
		PreviewControl.Width = ClientSize.Width - 10
		' Leaves a 41-pixel strip at the bottom for the toolbar and the buttons.
		PreviewControl.Height = ClientSize.Height - 41
		
		TbPreview.Left = 0
		TbPreview.Top = ClientSize.Height - 30
		
		' Puts Print 5 pixels to the left of Close: with a 600 width and two 75-wide buttons,
		' Close starts at 520 and Print spans 440 to 515.
		BtPrint.Left = ClientSize.Width - BtClose.Width - BtPrint.Width - 10
		BtPrint.Top = lnY
		
		BtClose.Left = ClientSize.Width - BtClose.Width - 5
		BtClose.Top = lnY
		
		Me.ResumeLayout(False)
	End Sub
	
	Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		RePos()
	End Sub
	
	'---
	Private Sub SetPreviewZoom(ByVal lcNewZoom As String)
		' Matching ignores case and spaces, and any value not listed leaves the current zoom
		' unchanged.
		lcNewZoom = lcNewZoom.ToUpper.Trim
		Select Case lcNewZoom
			Case "AUTO"
				PreviewControl.AutoZoom = True
			Case "100%"
				PreviewControl.Zoom = 1
			Case "200%"
				PreviewControl.Zoom = 2
			Case "400%"
				PreviewControl.Zoom = 4
		End Select
	End Sub
End Class
