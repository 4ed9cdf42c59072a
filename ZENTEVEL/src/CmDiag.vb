' Shows a drop-down list of records that have a code and a name, drawing each row itself in two
' columns with a vertical separator line between them. ReLoad binds the list to the shared
' collection Main.DM.AlDiagnos, loading it first if needed. OnDrawItem paints each row. Rows whose
' CStatus is "I" get a bold red font, chosen by DynamicFont and DynamicFontBrush.
#Region " Imports "

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Microsoft.VisualBasic

#End Region

#Region " CmDiag "

<DesignerCategory("code")> _
Public Class CmDiag
	Inherits ComboBox
	
	Public Value As Integer	
	''' <summary>
	''' Pixel width of the code column. For a row at X=0, the code is clipped to 0..50, the
	''' separator sits at x=50 and the name starts at x=52.
	''' </summary>
	Protected FirstColumnWidth as Integer
	Dim BrushSel, BrushWhite as Brush	
	
	Public Sub New(ByVal sName as String)
	
	  MyBase.new()	
	  ' Inizialization
	  DropDownWidth = 250
		Me.Name = sName
		Me.Size = New Size(105, 21)
		Me.AllowDrop = True		
		DropDownStyle = ComboBoxStyle.DropDownList
		DrawMode = DrawMode.OwnerDrawFixed
		IntegralHeight = False
		FirstColumnWidth = 50		
		MaxLength = 6
		BrushSel = SystemBrushes.HighlightText
		BrushWhite = SystemBrushes.Window
		' DrawItem only fires because DrawMode was set to OwnerDrawFixed above, so this handler
		' does all row painting.
		AddHandler DrawItem, AddressOf OnDrawItem
		Me.Enabled = True
		Me.Visible = True
		
		End Sub
		
		Private Sub CmDiag_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
			RemoveHandler DrawItem, AddressOf OnDrawItem
			BrushSel = Nothing
		End Sub
		
		Public Sub ReLoad
			' Loads the collection only when it has never been loaded; later calls rebind the
			' existing list without reloading it.
			If Main.DM.AlDiagnos is Nothing 
			 Main.DM.LoadalDiagnos
			End If
			Me.DataSource = Main.DM.AlDiagnos			
			
		End Sub
		
		Private Sub OnDrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
			If e.Index >= 0 And e.Index < Items.Count

				' Every item is cast to AlRwUniData, so the DataSource must hold only that type.
				Dim LwRwUniData As AlRwUniData = CType(Items(e.Index), AlRwUniData)
				Dim Code As String = LwRwUniData.Code
				Dim Name as String = LwRwUniData.Name
				Dim firstColumnBounds As RectangleF = New RectangleF(e.Bounds.X, e.Bounds.Y, FirstColumnWidth, e.Bounds.Height)

				' A selected row uses the system highlight background and highlight-text brush and
				' ignores the status styling; Exit Sub skips the normal drawing below.
				If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
					e.DrawBackground

					e.Graphics.DrawString(Code, Main.FN.FnCombo, BrushSel, firstColumnBounds) 
					e.Graphics.DrawString(Name, Main.FN.FnCombo, BrushSel, e.Bounds.X + FirstColumnWidth + 2, e.Bounds.Y)

					' Draw separator from FirstColumnWidth to end of item				 
					e.Graphics.DrawLine(Main.PN.PnSystemColorsControl, e.Bounds.X + FirstColumnWidth, e.Bounds.Y, e.Bounds.X + FirstColumnWidth, e.Bounds.Y + e.Bounds.Height)

					e.DrawFocusRectangle
					Exit Sub
				End If	 

				' When disabled, no background fill is drawn; when enabled, the row is first
				' cleared with the window brush.
				If Not Me.Enabled		 				
					e.Graphics.DrawString(Code, DynamicFont(LwRwUniData), DynamicFontBrush(LwRwUniData), firstColumnBounds)
					e.Graphics.DrawString(Name, DynamicFont(LwRwUniData), DynamicFontBrush(LwRwUniData), e.Bounds.X + FirstColumnWidth + 2, e.Bounds.Y)				  
					e.Graphics.DrawLine(Main.PN.PnSystemColorsControl, e.Bounds.X + FirstColumnWidth, e.Bounds.Y, e.Bounds.X + FirstColumnWidth, e.Bounds.Y + e.Bounds.Height)				  
					e.DrawFocusRectangle
				Else
					e.Graphics.FillRectangle(BrushWhite, e.Bounds)
					e.Graphics.DrawString(Code, DynamicFont(LwRwUniData), DynamicFontBrush(LwRwUniData), firstColumnBounds)
					e.Graphics.DrawString(Name, DynamicFont(LwRwUniData), DynamicFontBrush(LwRwUniData), e.Bounds.X + FirstColumnWidth + 2, e.Bounds.Y)				  
					' Draw separator from FirstColumnWidth to end of item				 
					e.Graphics.DrawLine(Main.PN.PnSystemColorsControl, e.Bounds.X + FirstColumnWidth, e.Bounds.Y, e.Bounds.X + FirstColumnWidth, e.Bounds.Y + e.Bounds.Height)				  
					e.DrawFocusRectangle
				End If
		End If		
	End Sub

	''' <summary>
	''' Returns the shared bold font for status "I"; otherwise it returns the combo's own Font, so
	''' normal rows follow the control's font setting.
	''' </summary>
	Private Function DynamicFont(ByVal rw as AlRwUniData) As Font
		If rw.CStatus = "I" Then
			Return Main.FN.FnComboBold
		Else
			Return Font
		End If	 
	End Function

	Private Function DynamicFontBrush(ByVal rw as AlRwUniData) as Brush
		If rw.CStatus = "I" Then
		Return Brushes.Red
	Else
		Return Brushes.Black
	End If
End Function	
	
End Class

#End Region
