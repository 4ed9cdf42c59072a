' Builds report pages as lists of drawing primitives and provides a toolbar for paging through a
' preview and choosing its zoom. RepSysPage collects RepSysText, RepSysLine, RepSysBox and
' RepSysImage objects that record positions for later drawing. RepSysInfo is the state shared
' between the toolbar and its host: page range, current page and zoom. RepSysTbPreview.Init must
' run first because it builds the controls and stores that shared object. Each toolbar handler
' then updates RepSysInfo, refreshes the controls through SetControls and raises an event so the
' host can redraw.
#Region " Imports "

Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Collections
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

#End Region

#Region " RepSysPage "

Public Class RepSysPage
	
#Region " Variables "
	
	''' <summary>
	''' These lists are untyped ArrayLists holding RepSysText, RepSysLine, RepSysBox and RepSysImage
	''' objects respectively, so readers must cast each element.
	''' </summary>
	Public Texts as New ArrayList()
	Public Lines as New ArrayList()
	Public Boxes as New ArrayList()
	Public Images as New ArrayList()
	
	Public PageNumber as Integer = 0
	Public PagesCount as Integer = 0
	Public SubPageNumber as Integer = 0
	Public SubPagesCount as Integer = 0
	
	Public LastNamePat as String
	Public PatLastName as String
	Public PatFirstName as String
	
#End Region  

#Region " Functions "

	''' <summary>
	''' Coordinates are passed as X1, X2, Y1, Y2, with both x values first. The alignment letter is
	''' converted by the RepSysText constructor.
	''' </summary>
	Sub AddText (
			nX1 as Integer,
			nX2 as Integer,
			nY1 as Integer,
			nY2 as Integer,
			cText as String,
			cAlign as String,
			oFont as Font
		)
		Dim oRepSysText as New RepSysText(
				nX1, nX2, nY1, nY2,
				cText, cAlign, oFont
			)
		Texts.Add(oRepSysText)
	End Sub
	
	Sub AddLine (
			nX1 as Integer,
			nX2 as Integer,
			nY1 as Integer,
			nY2 as Integer,
			nPen as Pen
		)
		Dim oRepSysLine as New RepSysLine(
				nX1, nX2, nY1, nY2, nPen
			)
		Lines.Add(oRepSysLine)
	End Sub
	
	Sub AddBox (
			nX1 as Integer,
			nX2 as Integer,
			nY1 as Integer,
			nY2 as Integer,
			nBrush as Brush
		)
		Dim oRepSysBox as New RepSysBox(
				nX1, nX2, nY1, nY2, nBrush
			)
		Boxes.Add(oRepSysBox)
	End Sub

	''' <summary>
	''' Unscaled image: only the top-left corner is stored. X2 and Y2 stay 0 and IsScalled is false.
	''' </summary>
	Sub AddImage (
			nX1 as Integer,
			nY1 as Integer,
			oImage as image
		)
		Dim oRepSysImage as New RepSysImage(nX1, nY1, oImage)
		Images.Add(oRepSysImage)
	End Sub
	
	''' <summary>
	''' Scaled image: the full rectangle is stored and IsScalled is set to true.
	''' </summary>
	Sub AddImageScalled (
			nX1 as Integer,
			nX2 as Integer,
			nY1 as Integer,
			nY2 as Integer,
			oImage as image
		)
		Dim oRepSysImage as New RepSysImage(nX1, nX2, nY1, nY2, oImage)
		Images.Add(oRepSysImage)
	End Sub

#End Region

End Class

#End Region
	
#Region " RepSysInfo "

''' <summary>
''' The toolbar writes CurrentPageNumber and CurrentZoom and only reads PagesCount and
''' FirstPageNumber, so the host must fill those two before calling Init.
''' </summary>
Public Class RepSysInfo
	
#Region " Variables "

	Public Property PagesCount () as integer = 0
	Public Property FirstPageNumber () as integer = 0
	Public Property CurrentPageNumber () as Integer = 0
	Public Property CurrentZoom () as string	
	
#End Region

End Class

#End Region

#Region " RepSysTbPreview "

<DesignerCategory("code")> _
Public Class RepSysTbPreview
	Inherits Panel
	
#Region " Variables "

	Dim LbPage as Label
	WithEvents TxCurPage as NumericUpDown
	WithEvents BtFirst as BtPageFirst
	WithEvents BtPrev as BtPagePrev
	WithEvents BtNext as BtPageNext
	WithEvents BtLast as BtPageLast
	Dim LbZoom as Label
	WithEvents CmCurZoom as ComboBox

	''' <summary>
	''' Set in Init; every handler and SetControls dereference it, so none may run before Init.
	''' </summary>
	Dim oRepSysInfo as RepSysInfo

	''' <summary>
	''' The event carries no page number; listeners read CurrentPageNumber from the shared
	''' RepSysInfo.
	''' </summary>
	Public Event OnPreviewCurrentPageNumberChanged()
	Public Event OnPreviewZoomChanged(lcCurZoom as String)	

	''' <summary>
	''' Running x position for layout. Each _AddNew helper places its control at nLeft, then
	''' advances nLeft by the control's width plus 5, so controls line up left to right in creation
	''' order.
	''' </summary>
	Dim nLeft as Integer
	Dim nTop as Integer

#End Region
	
#Region " Functions "

	''' <summary>
	''' Creation order fixes the layout: page label, page box, the four navigation buttons, zoom
	''' label, zoom combo. The zoom is set before SetControls so the combo starts on "100%".
	''' </summary>
	Public Sub Init(ByRef loRepSysInfo as RepSysInfo)
		nLeft = 5
		nTop = 0
		oRepSysInfo = loRepSysInfo
		Me.Name = "TbPreview"
		Me.Width = 490
		Me.Height = 30
		oRepSysInfo.CurrentZoom = "100%"			
		LbPage = _AddNewLabel("Page:", 5)
		TxCurPage = _AddNewNumericUpDown(2)
		BtFirst = _AddNewBtPageFirst
		BtPrev =  _AddNewBtPagePrev		
		BtNext =  _AddNewBtPageNext		
		BtLast =  _AddNewBtPageLast		
		LbZoom = _AddNewLabel("Zoom:", 5)
		CmCurZoom = _AddNewComboBox(2)
		CmCurZoom.Items.Add("Auto")
		CmCurZoom.Items.Add("100%")
		CmCurZoom.Items.Add("200%")
		CmCurZoom.Items.Add("400%")
		' The page box accepts FirstPageNumber through PagesCount, so the last page number equals
		' PagesCount. For example, first page 1 and count 3 give pages 1..3.
		TxCurPage.Maximum = oRepSysInfo.PagesCount
		TxCurPage.Minimum = oRepSysInfo.FirstPageNumber
		TxCurPage.TextAlign = HorizontalAlignment.Right
		SetControls()
	End Sub
	
	''' <summary>
	''' Lets the host move to a page. SetControls writes TxCurPage.Value, and if the value differs,
	''' ValueChanged runs TxCurPageChanged, which also raises the page event.
	''' </summary>
	Public Sub SetCurrentPageNumber(lnNewCurPageNumber as Integer)					
		oRepSysInfo.CurrentPageNumber = lnNewCurPageNumber					
		SetControls()
	End Sub
	
	''' <summary>
	''' nY is a vertical offset from nTop. Width is read after AutoSize and Text are set so the
	''' cursor advances past the real label width.
	''' </summary>
	Private Function _AddNewLabel(ByVal sText As String, ByVal nY as Integer) As Label
		Dim liTemp As Label = New Label
		
		liTemp.Text = sText
		Me.Controls.Add(liTemp)
		liTemp.AutoSize = True	
		liTemp.Left = nLeft
		liTemp.Top = nTop + nY		
		liTemp.Visible = True
		liTemp.Enabled = True
		nLeft = nLeft + liTemp.Width + 5
		
		Return liTemp
	End Function

	Private Function _AddNewNumericUpDown(ByVal nY as Integer) As NumericUpDown
		Dim liTemp As NumericUpDown = New NumericUpDown
		
		Me.Controls.Add(liTemp)
		liTemp.Left = nLeft
		liTemp.Top = nTop + nY		
		liTemp.Visible = True
		liTemp.Enabled = True
		liTemp.Width = 50	
		nLeft = nLeft + liTemp.Width + 5
		
		Return liTemp
	End Function

	Private Function _AddNewComboBox(ByVal nY as Integer) As ComboBox
		Dim liTemp As ComboBox = New ComboBox
		
		Me.Controls.Add(liTemp)
		liTemp.Left = nLeft
		liTemp.Top = nTop + nY		
		liTemp.Visible = True
		liTemp.Enabled = True
		liTemp.Width = 70					
		liTemp.DropDownStyle = ComboBoxStyle.DropDownList
		nLeft = nLeft + liTemp.Width + 5
		
		Return liTemp
	End Function

	''' <summary>
	''' Navigation buttons sit at nTop with no offset and keep their own default width.
	''' </summary>
	Private Function _AddNewBtPageFirst() As BtPageFirst
		Dim liTemp As BtPageFirst = New BtPageFirst
		
		Me.Controls.Add(liTemp)
		liTemp.Left = nLeft
		liTemp.Top = nTop		
		liTemp.Visible = True
		liTemp.Enabled = True	
		nLeft = nLeft + liTemp.Width + 5
		
		Return liTemp
	End Function

	Private Function _AddNewBtPagePrev() As BtPagePrev
		Dim liTemp As BtPagePrev = New BtPagePrev
		
		Me.Controls.Add(liTemp)
		liTemp.Left = nLeft
		liTemp.Top = nTop		
		liTemp.Visible = True
		liTemp.Enabled = True	
		nLeft = nLeft + liTemp.Width + 5

		Return liTemp
	End Function

	Private Function _AddNewBtPageNext() As BtPageNext
		Dim liTemp As BtPageNext = New BtPageNext
		
		Me.Controls.Add(liTemp)
		liTemp.Left = nLeft
		liTemp.Top = nTop		
		liTemp.Visible = True
		liTemp.Enabled = True	
		nLeft = nLeft + liTemp.Width + 5

		Return liTemp
	End Function

	Private Function _AddNewBtPageLast() As BtPageLast
		Dim liTemp As BtPageLast = New BtPageLast
		
		Me.Controls.Add(liTemp)
		liTemp.Left = nLeft
		liTemp.Top = nTop		
		liTemp.Visible = True
		liTemp.Enabled = True	
		nLeft = nLeft + liTemp.Width + 5

		Return liTemp
	End Function

	''' <summary>
	''' The guard stops the event from firing when the view is already on the first page.
	''' </summary>
	Public Sub BtFirstClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtFirst.Click		
		If oRepSysInfo.CurrentPageNumber <> oRepSysInfo.FirstPageNumber
			oRepSysInfo.CurrentPageNumber = oRepSysInfo.FirstPageNumber
			SetControls()
			RaiseEvent OnPreviewCurrentPageNumberChanged
		End If
	End Sub

	Public Sub BtPrevClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtPrev.Click	
		' Prev stops at FirstPageNumber and Next stops at PagesCount. For example, with current
		' page 3 of 3, Next does nothing.
		If oRepSysInfo.CurrentPageNumber > oRepSysInfo.FirstPageNumber
			oRepSysInfo.CurrentPageNumber = oRepSysInfo.CurrentPageNumber - 1			
			SetControls()
			RaiseEvent OnPreviewCurrentPageNumberChanged
		End If
	End Sub

	Public Sub BtNextClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtNext.Click		
		If oRepSysInfo.CurrentPageNumber < oRepSysInfo.PagesCount
			oRepSysInfo.CurrentPageNumber = oRepSysInfo.CurrentPageNumber + 1
			SetControls()
			RaiseEvent OnPreviewCurrentPageNumberChanged
		End If
	End Sub

	Public Sub BtLastClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtLast.Click	
		If oRepSysInfo.CurrentPageNumber <> oRepSysInfo.PagesCount
			oRepSysInfo.CurrentPageNumber = oRepSysInfo.PagesCount
			SetControls()
			RaiseEvent OnPreviewCurrentPageNumberChanged
		End If
	End Sub

	''' <summary>
	''' Comparing with CurrentZoom keeps SetControls, which writes the same text back, from raising
	''' the zoom event again. The host receives the item text, such as "Auto" or "200%".
	''' </summary>
	Public Sub CmZoomChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmCurZoom.SelectedValueChanged
		If oRepSysInfo.CurrentZoom <> CmCurZoom.Text
			oRepSysInfo.CurrentZoom = CmCurZoom.Text
			SetControls()
			RaiseEvent OnPreviewZoomChanged(oRepSysInfo.CurrentZoom)
		End If
	End Sub

	Public Sub TxCurPageChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxCurPage.ValueChanged
		' A value above PagesCount is pulled back to the last page. A value below FirstPageNumber
		' moves to the first page, and SetControls then rewrites the box. Every branch raises the
		' page event, even when the page has not changed.
		If TxCurPage.Value > oRepSysInfo.PagesCount			
			TxCurPage.Value = oRepSysInfo.PagesCount
			oRepSysInfo.CurrentPageNumber = Convert.ToInt32(TxCurPage.Value)
			SetControls()
			RaiseEvent OnPreviewCurrentPageNumberChanged
			
		ElseIf TxCurPage.Value < oRepSysInfo.FirstPageNumber
			oRepSysInfo.CurrentPageNumber = oRepSysInfo.FirstPageNumber
			SetControls()
			RaiseEvent OnPreviewCurrentPageNumberChanged
					
		Else			
			oRepSysInfo.CurrentPageNumber = Convert.ToInt32(TxCurPage.Value)
			SetControls()
			RaiseEvent OnPreviewCurrentPageNumberChanged
		End If	 
	End Sub

	''' <summary>
	''' Commits the typed value when focus leaves the box, limiting it only at the top, and always
	''' raises the page event.
	''' </summary>
	Public Sub TxCurPageValidated(ByVal sender As Object, ByVal e As EventArgs) Handles TxCurPage.Validated			
		If TxCurPage.Value > oRepSysInfo.PagesCount
			TxCurPage.Value = oRepSysInfo.PagesCount
		End If			
		oRepSysInfo.CurrentPageNumber = Convert.ToInt32(TxCurPage.Value)
		SetControls()
		RaiseEvent OnPreviewCurrentPageNumberChanged				
	End Sub

	''' <summary>
	''' Syncs the controls with RepSysInfo. With one page (PagesCount equals FirstPageNumber), all
	''' four buttons are disabled. On the first page, First and Prev are off; on the last, Next and
	''' Last are off. For example, first 1, count 5, current 5 leaves only First and Prev enabled.
	''' </summary>
	Private Sub SetControls()
		TxCurPage.Value = oRepSysInfo.CurrentPageNumber
		TxCurPage.Maximum = oRepSysInfo.PagesCount
		If oRepSysInfo.PagesCount = oRepSysInfo.FirstPageNumber
			BtFirst.Enabled = False	
			BtPrev.Enabled = False		
			BtNext.Enabled = False		
			BtLast.Enabled = False
		ElseIf oRepSysInfo.CurrentPageNumber = oRepSysInfo.FirstPageNumber
			BtFirst.Enabled = False	
			BtPrev.Enabled = False		
			BtNext.Enabled = True		
			BtLast.Enabled = True
		ElseIf oRepSysInfo.CurrentPageNumber = oRepSysInfo.PagesCount			
			BtFirst.Enabled = True	
			BtPrev.Enabled = True		
			BtNext.Enabled = False		
			BtLast.Enabled = False		
		Else
			BtFirst.Enabled = True	
			BtPrev.Enabled = True		
			BtNext.Enabled = True		
			BtLast.Enabled = True
		End If
		' With DropDownList style, setting Text selects the matching item.
		CmCurZoom.Text = oRepSysInfo.CurrentZoom			
	End Sub

#End Region

End Class

#End Region

#Region " RepSysText "

''' <summary>
''' Holds one text placement. The alignment letters "L", "R" and "C" map to left, right and centre,
''' all vertically centred. Any other letter calls ms("Al?") and leaves Align unassigned.
''' </summary>
Public Class RepSysText

#Region " Variables "

	Public X1 as Integer
	Public X2 as Integer
	Public Y1 as Integer
	Public Y2 as Integer
	Public Text as String
	Public Font as Font
	Public Align as ContentAlignment

#End Region
	
#Region "	Functions "

	Sub New (nX1 as Integer, nX2 as Integer, nY1 as Integer, nY2 as Integer, cText as String, cAlign as String, oFont as Font)
		X1 = nX1
		X2 = nX2
		Y1 = nY1
		Y2 = nY2
		Text = cText
		Font = oFont
		Select Case cAlign
			Case "L"				
				Align = ContentAlignment.MiddleLeft				 
			Case "R"				
				Align = ContentAlignment.MiddleRight				 
			Case "C"							
				Align = ContentAlignment.MiddleCenter				 
			Case Else
				ms("Al?")
			End Select
	End Sub

#End Region
	
End Class

#End Region

#Region " RepSysLine "

''' <summary>
''' Line endpoints are (X1,Y1) to (X2,Y2).
''' </summary>
Public Class RepSysLine

#Region " Variables "

	Public X1 as Integer
	Public X2 as Integer
	Public Y1 as Integer
	Public Y2 as Integer
	Public Pen as Pen

#End Region
	
#Region "	Functions "

	Sub New (nX1 as Integer, nX2 as Integer, nY1 as Integer, nY2 as Integer, nPen as pen)
		X1 = nX1
		X2 = nX2
		Y1 = nY1
		Y2 = nY2
		Pen = nPen
		' A missing pen only triggers the mse message; the Nothing pen is still stored.
		If nPen is nothing			
				mse ("Pen empty")	
		End If
	End Sub

#End Region
	
End Class

#End Region

#Region " RepSysBox "

''' <summary>
''' Filled rectangle described by X1..X2 and Y1..Y2 plus the brush; the brush is stored without any
''' check.
''' </summary>
Public Class RepSysBox

#Region " Variables "

	Public X1 as Integer
	Public X2 as Integer
	Public Y1 as Integer
	Public Y2 as Integer
	Public Brush as Brush
	
#End Region
	
#Region "	Functions "
	
	Sub New (nX1 as Integer, nX2 as Integer, nY1 as Integer, nY2 as Integer, nBrush as Brush)
		X1 = nX1
		X2 = nX2
		Y1 = nY1
		Y2 = nY2
		Brush = nBrush		
	End Sub
	
#End Region
	
End Class

#End Region

#Region " RepSysImage "

''' <summary>
''' IsScalled records which constructor was used, so a drawer knows whether X2 and Y2 define a
''' target rectangle or are just their default zero.
''' </summary>
Public Class RepSysImage

#Region " Variables "

	Public X1 as Integer
	Public Y1 as Integer
	Public X2 as Integer
	Public Y2 as Integer		
	Public MyImage as image
	Public IsScalled as Boolean = false
	
#End Region
	
#Region "	Functions "
	
	Sub New (nX1 as Integer, nY1 as Integer, oImage as image)
		X1 = nX1
		Y1 = nY1		
		MyImage = oImage		
		IsScalled = false
	End Sub

	Sub New (nX1 as Integer, nX2 as Integer, nY1 as Integer, nY2 as Integer, oImage as image)
		X1 = nX1
		X2 = nX2
		Y1 = nY1
		Y2 = nY2	
		MyImage = oImage	
		IsScalled = true
	End Sub
	
#End Region
	
End Class

#End Region
