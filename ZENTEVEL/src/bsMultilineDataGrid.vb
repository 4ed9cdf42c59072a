Imports System.Windows.Forms
Imports System.Drawing

Public Class bsMultilineDataGrid
	Inherits bsDataGrid
	
	' array koji sadrzi indekse selektovanih redova
	Private oPrevSelected As ArrayList
	
	'1. #### kontrola koja oznacava prvi red za svaku grupu
	'2. brojcana vrijednost koja oznacava koja kolona je prva za svaku grupu (zbog prosirivanja)
	'zbog toga se oznaka za stil selektovanih redova moze primijeniti na celiju.
	Private nFirstRowCol As Integer = -1
	
	'1. #### kontrola koja oznacava zadnji red za svaku grupu
	'2. brojcana vrijednost koja oznacava koja kolona oznacava zadje redove svih grupe
	'zbog toga se oznaka za stil selektovanih redova moze primijeniti na celiju u zadnjem redu selekcije.
	Private nLastRowCol As Integer = -1
	
	'primarni kljuc zaglavlja
	Private nGroupColIndex As Integer = -1
	
	''' <summary>
	''' The first visible column, which draws the left frame edge, and the latest visible column,
	''' which draws the right edge. oLastCol moves to each newly added visible column.
	''' </summary>
	Private Shadows oFirstCol As iMultilineColumn
	Private Shadows oLastCol As iMultilineColumn
	
    ''' <summary>
    ''' Selects the whole group of the clicked row and unselects the group selected before. The
    ''' group is read from the column set by AddGroupColumn, so that must be called first. An index
    ''' outside 0..RowCount-1 changes nothing and keeps the previous group selected.
    ''' </summary>
    Public Overrides Sub SelectRow(ByVal row As Integer)

		'sekcija za odselektovanje grupe koja je prethodno bila selektovana
		If row >= 0 And row < Me.RowCount Then
			Dim I As Integer
			Dim c As Integer
			Dim oItem As Object
			
			If oPrevSelected Is Nothing = False Then
				For Each oItem In oPrevSelected
					c = CInt(oItem)
					' Indices saved from an earlier selection can lie past the end of the view
					' once rows are gone, so only those still inside the current count are
					' unselected. DataSource must be a DataView for this cast.
					If c < CType(DataSource, DataView).Count Then
						Me.UnSelect(c)
					End If
				Next
				oPrevSelected.Clear()
			Else
				oPrevSelected = New ArrayList()
			End If
				
            Me.Select(row)
			' The list holds the clicked row first, then rows above it, then rows below, not in
			' index order.
			oPrevSelected.Add(row)
			
			'kopija kljuca zaglavlja red kliknutog reda
			Dim nGroupKey As Integer = CInt(Me.Item(row, nGroupColIndex))
			
			'idi unazad od kliknutog reda
			For I = row - 1 To 0 Step -1
				'da li trenutni red ima isti kljuc zaglavlja kao kliknuti
				If nGroupKey = CInt(Me.Item(I, nGroupColIndex)) Then
                    Me.Select(I)
					oPrevSelected.Add(I)
				Else
					' The walk stops at the first row with a different key, so only the unbroken
					' run of rows around the clicked row is selected. Rows with the same key
					' elsewhere in the view stay unselected, so a group must sit in adjacent rows.
					Exit For
				End If
			Next
			
			'idi naprijed od kliknutog reda
			For I = row + 1 To Me.RowCount - 1
				'da li trenutni red ima isti kljuc zaglavlja kao kliknuti
				If nGroupKey = CInt(Me.Item(I, nGroupColIndex)) Then
                    Me.Select(I)
					oPrevSelected.Add(I)
				Else
					Exit For
				End If
			Next
		End If
	End Sub

	' posebno definisanje presrijetih operacija koje mijenjaju selekciju
    Public Overrides Sub [GoTo](ByVal where As bsDataGrid.GoToOperation, ByVal nRow As Integer)
		
		' With no rows there is no current row to read a key from.
		If Me.RowCount < 1 Then
			Exit Sub
		End If
	
		Select Case where
			Case bsDataGrid.GoToOperation.PrevRow
				
				' #### traži prvi red selekcije koja se može razlikovati od selekcije na trenotnjem redu
				Dim SelKey As Integer = CInt(Me.Item(Me.CurrentRowIndex, nGroupColIndex))
				
				Dim I As Integer
				Dim nToRow As Integer = -1
				For I = Me.CurrentRowIndex - 1 To 0 Step -1
					' Walking up from the current row, nToRow becomes the nearest row whose key
					' differs, the bottom row of the group above. If there is none it stays -1 and
					' is still passed on.
					If Not (SelKey = CInt(Me.Item(I, nGroupColIndex))) Then
						nToRow = I
						Exit For
					End If
				Next
				Me.GoTo(bsDataGrid.GoToOperation.SpecificRow, nToRow)
				
			Case bsDataGrid.GoToOperation.NextRow

				' #### traži prvi red selekcije koja se može razlikovati od selekcije na trenotnjem redu
				Dim SelKey As Integer = CInt(Me.Item(Me.CurrentRowIndex, nGroupColIndex))
							
				Dim I As Integer
				Dim nToRow As Integer = -1
				For I = Me.CurrentRowIndex + 1 To Me.RowCount - 1
					If Not (SelKey = CInt(Me.Item(I, nGroupColIndex))) Then
						nToRow = I
						Exit For
					End If
				Next
				
				' At the last group no differing row is found, and the current row stays where it
				' is.
				If nToRow >= 0 Then
					Me.GoTo(bsDataGrid.GoToOperation.SpecificRow, nToRow)
				End If
			Case bsDataGrid.GoToOperation.PageUp
				' The first press moves to the top visible row; a press from that row moves a page
				' up. For example, with top 20 and 10 visible rows, current 25 goes to 20, and
				' current 20 goes to 10.
				If Me.TopRowIndex <> Me.CurrentRowIndex Then
					Me.GoTo(bsDataGrid.GoToOperation.SpecificRow, Me.TopRowIndex)
				Else
					Me.GoTo(bsDataGrid.GoToOperation.SpecificRow, Me.TopRowIndex - Me.VisibleRowCount)
				End If
			Case bsDataGrid.GoToOperation.PageDown
				' Nothing happens on the last row.
				If Me.CurrentRowIndex < Me.RowCount - 1 Then
					' The target is the second-to-last visible row; if already there, the move is
					' one page down. For example, with top 20 and 10 visible rows, current 25 goes
					' to 28, and current 28 goes to 38.
					If (Me.TopRowIndex + Me.VisibleRowCount) - 2 <> Me.CurrentRowIndex Then
						Me.GoTo(bsDataGrid.GoToOperation.SpecificRow, (Me.TopRowIndex + Me.VisibleRowCount) - 2)
					Else
						Me.GoTo(bsDataGrid.GoToOperation.SpecificRow, (Me.CurrentRowIndex + Me.VisibleRowCount))
					End If
				End If
			Case Else
				'ostale ce izvrsiti svoju osnovnu ulogu
				MyBase.GoTo(where, nRow)
		End Select
	
	End Sub

	' specijalno dodati kolona koja se koristi za grupni oznaku kljuca
	Public Sub AddGroupColumn(ByVal cField As String)
        ' Width 0 keeps the key column hidden and out of the first/last visible column tracking.
        Me.AddTextColumn(cField, "", 0, 0, True)
		' The index is the column's position in the first table style. If no column has that
		' mapping name, it is -1.
		nGroupColIndex = Me.GetColumnIndex(cField)
	End Sub
	
	Private Sub SetColumnFirstRowInGroup(ByVal nColIndex As Integer)
		Dim oColumnStyle As DataGridColumnStyle
		
		nFirstRowCol = nColIndex
		
		' Every column style in the first table style is cast to iMultilineColumn. That holds only
		' because all columns come through AddTextColumn or AddBoolColumn here, and the other Add
		' methods throw.
		For Each oColumnStyle In Me.TableStyles.Item(0).GridColumnStyles
			CType(oColumnStyle, iMultilineColumn).SetColumnFirstRowInGroup(nColIndex)
		Next

	End Sub

	Private Sub SetColumnLastRowInGroup(ByVal nColIndex As Integer)
		Dim oColumnStyle As DataGridColumnStyle
		
		nLastRowCol = nColIndex
		
		For Each oColumnStyle In Me.TableStyles.Item(0).GridColumnStyles
			CType(oColumnStyle, iMultilineColumn).SetColumnLastRowInGroup(nColIndex)
		Next
	End Sub
	
	''' <summary>
	''' Returns the position of the first column style whose MappingName equals cField, or -1 when
	''' none matches.
	''' </summary>
	Private Function GetColumnIndex(ByVal cField As String) As Integer
		
		Dim oColumnStyle As DataGridColumnStyle
		Dim nRet As Integer = -1
		Dim nCol As Integer = -1
		
		For Each oColumnStyle In Me.TableStyles.Item(0).GridColumnStyles
			nCol = nCol + 1
			If oColumnStyle.MappingName = cField Then
				nRet = nCol
				Exit For
			End If
		Next
		
		Return nRet
	End Function

	' specijalno dodati kolona oznacava prvi red u grupi
	Public Overridable Sub AddColumnFirstRowInGroup(ByVal cField As String)
        Me.AddTextColumn(cField, "", 0, 0, True)
		SetColumnFirstRowInGroup(GetColumnIndex(cField))
	End Sub

	' specijalno dodati kolona oznacava zadnji red u grupi
	Public Overridable Sub AddColumnLastRowInGroup(ByVal cField As String)
        Me.AddTextColumn(cField, "", 0, 0, True)
		SetColumnLastRowInGroup(GetColumnIndex(cField))
	End Sub

    Public Overrides Sub AddBoolColumn(ByVal cField As String, ByVal cCaption As String, ByVal width As Integer, ByVal lReadOnly As Boolean)
		Dim oColumn As New SpMultilineBoolColumn(cField, cCaption, width, width, lReadOnly)
		Dim oTable As DataGridTableStyle
		oTable = Me.TableStyles.Item(0)

		' vidljiva kolona
		If width > 0 Then
			If oFirstCol Is Nothing Then
				oFirstCol = oColumn
				oColumn.SetFirstColumn(True)
			End If
			
			' zamijeni posljednju vidljivu kolonu novom
			If oLastCol Is Nothing = False Then
				oLastCol.SetLastColumn(False)
			End If
			
			' postavi novu kolonu
			oColumn.SetLastColumn(True)
			oLastCol = oColumn
		End If
		
		' Columns added after the marker columns take the indices here. Columns added before got
		' them when SetColumnFirstRowInGroup or SetColumnLastRowInGroup ran over all existing
		' columns.
		If nFirstRowCol >= 0 Then
			oColumn.SetColumnFirstRowInGroup(nFirstRowCol)
		End If
		
		If nLastRowCol >= 0 Then
			oColumn.SetColumnLastRowInGroup(nLastRowCol)
		End If
		
		oTable.GridColumnStyles.Add(oColumn)
	End Sub
	
	' izbjegni bool kolonu sa min i max sirinom
    Public Overrides Sub AddBoolColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)
		' Bool columns can only be added with one width, through the other overload.
		Throw New Exception("Er134")
	End Sub
	
	' direktno dodavanje stila kolone
    Public Overrides Sub AddColumn(ByRef oColumnStyle As DataGridColumnStyle)
		' Adding a style directly would bypass the first/last and marker setup and break the
		' iMultilineColumn cast, so it is refused.
		Throw New Exception("Er135")
	End Sub
	
	' direktno dodavanje stila kolone
    Public Overrides Sub AddComboColumn(ByVal cmCombo As bsCombo, ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)
		Throw New Exception("Er136")
	End Sub
	
	' sa svim parametrima, osim Readonly
    Public Overrides Sub AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal width As Integer)
        ' These overloads always make the column read-only, whatever the caller wants.
        Me.AddTextColumn(cField, cCaption, width, width, True)
    End Sub

    Public Overrides Sub AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer)
        Me.AddTextColumn(cField, cCaption, minwidth, maxwidth, True)
    End Sub
	
    Public Overrides Sub AddTextColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)
		Dim oColumn As New SpMultilineTextColumn(cField, cCaption, minwidth, maxwidth, lReadOnly)
		Dim oTable As DataGridTableStyle
		oTable = Me.TableStyles.Item(0)
		
		' vidljiva kolona
		If minwidth > 0 And maxwidth > 0 Then
			If oFirstCol Is Nothing Then
				oFirstCol = oColumn
				oColumn.SetFirstColumn(True)
			End If
			
			' zamijeni posljednju vidljivu kolonu novom
			If oLastCol Is Nothing = False Then
				oLastCol.SetLastColumn(False)
			End If
			
			' postavi novu kolonu
			oColumn.SetLastColumn(True)
			oLastCol = oColumn
		End If
		
		If nFirstRowCol >= 0 Then
			oColumn.SetColumnFirstRowInGroup(nFirstRowCol)
		End If
		
		If nLastRowCol >= 0 Then
			oColumn.SetColumnLastRowInGroup(nLastRowCol)
		End If
		
		oTable.GridColumnStyles.Add(oColumn)
	End Sub
	
	' iz ovog moda ne podrzavamo kolone za editovanje u gridu
    Public Overrides Sub AddTimePickerColumn(ByVal cField As String, ByVal cCaption As String, ByVal minwidth As Integer, ByVal maxwidth As Integer, ByVal lReadOnly As Boolean)
		Throw New Exception("Er137")
	End Sub
	
	''' <summary>
	''' Read-only text cell that draws grid lines and the selection frame so that a selected group
	''' appears as one block.
	''' </summary>
	Protected Class SpMultilineTextColumn
		Inherits bsTextColumn
		Implements iMultilineColumn
		
		Private bFirstCol As Boolean ' prvi kolona grida
		Private bLastCol As Boolean ' zadnji kolona grida
		Private nFirstRowCol As Integer ' kolona grida koja oznava prvi red grupe
		Private nLastRowCol As Integer ' kolona grida koja oznava zadnji red grupe
		
		' da li je kolona prva kolona grida
		Public Sub SetFirstColumn(ByVal bFirst As Boolean) Implements iMultilineColumn.SetFirstColumn
			bFirstCol = bFirst
		End Sub
		' da li je kolona zadnja kolona grida
		Public Sub SetLastColumn(ByVal bLast As Boolean) Implements iMultilineColumn.SetLastColumn
			bLastCol = bLast
		End Sub

		' koja kolona oznacava prvi red grupe
		Public Sub SetColumnFirstRowInGroup(ByVal nFirstRowCol As Integer) Implements iMultilineColumn.SetColumnFirstRowInGroup
			Me.nFirstRowCol = nFirstRowCol
		End Sub
		
		' koja kolona oznacava posljednji red grupe
		Public Sub SetColumnLastRowInGroup(ByVal nLastRowCol As Integer) Implements iMultilineColumn.SetColumnLastRowInGroup
			Me.nLastRowCol = nLastRowCol
		End Sub
		
		'konstruktor
		Public Sub New(ByVal cField As String, ByVal cCaption As String, ByVal MinWidth As Integer,ByVal MaxWidth As Integer,ByVal lReadOnly As Boolean )
			MyBase.MappingName =cField
			MyBase.HeaderText = cCaption
			MyBase.Width = MinWidth
            MyBase.MaxWidth = MaxWidth
            MyBase.MinWidth = MinWidth
			MyBase.ReadOnly = lReadOnly
		End Sub
		
		' vrirtualno nasljedjivanje, prepisivanje metoda
        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
			' dohvati label iz datasource
			Dim label As String = Convert.ToString(Me.GetColumnValueAtRow(source, rowNum))
			
			' Marker values are read by grid column index and converted with CBool. A value that
			' cannot convert to Boolean, such as DBNull, makes CBool throw during painting.
			Dim bFirstRow As Boolean = CBool(Me.DataGridTableStyle.DataGrid.Item(rowNum, nFirstRowCol))
			Dim bLastRow As Boolean = CBool(Me.DataGridTableStyle.DataGrid.Item(rowNum, nLastRowCol))
			
			' selektovan red
			If (Not bFirstRow) And Me.DataGridTableStyle.DataGrid.IsSelected(rowNum) Then
				Using oBackBrush As New SolidBrush(Me.DataGridTableStyle.BackColor)
					g.FillRectangle(oBackBrush, bounds)
				End Using
			Else
				If Me.DataGridTableStyle.DataGrid.CurrentRowIndex = rowNum Then
					Using oSelBrush As New SolidBrush(Me.DataGridTableStyle.SelectionBackColor)
						g.FillRectangle(oSelBrush, bounds)
					End Using
				Else
					g.FillRectangle(backBrush, bounds)
				End If
			End If
			
			' vertikale linije
			If Not bLastCol Then
				g.DrawLine(PN.PnDataGridTableStyleGridLineColor, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom)
			End If
			
			' horizontalne linije
			' za oznaceni opseg vrsimo neka dodatna podesavanja.
			' ako je red prvi u grupi i ima bar jednu vidljivu kolonu prije nego sto naidje na prvu vidljivu kolonu iscrtaj boju pozadine selekcije
			' ako je red poslednji u grupi recimo preko citave pet kolona zavrsava na petoj s tim da posljednijiprvi, drugi i treci, cetvrti
			' nisu vidljivi posljednji red grupe oznaku nema u vidljivoj koloni tako da smo oznaku smjestili na posljednju vidljivu kolonu.
			
			If Me.DataGridTableStyle.DataGrid.IsSelected(rowNum) Then
				' No grid line is drawn under the last row of a selected group, because that row
				' gets the two-pixel bottom edge of the frame in the selection color.
				If Not bLastRow Then
					If bFirstRow And bFirstCol Then
						g.DrawLine(PN.PnDataGridTableStyleGridLineColor, bounds.Left + 2, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1)
					Else
						If bFirstRow And bLastCol Then
							' The frame drawn on the rows below is two pixels wide: Left, Left+1
							' and Right-1, Right-2. Separators on the first row of a group
							' therefore start at Left+2 or stop at Right-3 to leave those pixels
							' free.
							g.DrawLine(PN.PnDataGridTableStyleGridLineColor, bounds.Left, bounds.Bottom - 1, bounds.Right - 3, bounds.Bottom - 1)
						Else
							g.DrawLine(PN.PnDataGridTableStyleGridLineColor, bounds.Left, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1)
						End If
					End If
				End If
			Else
				g.DrawLine(PN.PnDataGridTableStyleGridLineColor, bounds.Left, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1)				
			End If
			
			' odredi poziciju x u celiji
			Dim text_x As Integer
			
			' provjeri za poravnanje u desno
			If Alignment = HorizontalAlignment.Right Then
				' For example, with bounds.Right at 200 and a measured width of 50, the text
				' starts at x = 149.
				Dim textWidth As Integer = Main.GetStringLengthForPrint(label, Me.DataGridTableStyle.DataGrid.Font)
				text_x = bounds.Right - textWidth - 1
			Else
				text_x = (bounds.X) + 1
			End If
			
			' The first row of a group shows its text in the normal or selection color. Every
			' other row is always gray.
			If bFirstRow Then
				If Me.DataGridTableStyle.DataGrid.CurrentRowIndex = rowNum Then
					Using oSelForeBrush As New SolidBrush(Me.DataGridTableStyle.SelectionForeColor)
						g.DrawString(label, Me.DataGridTableStyle.DataGrid.Font, oSelForeBrush, text_x, bounds.Y + 2)
					End Using
				Else
					g.DrawString(label, Me.DataGridTableStyle.DataGrid.Font, foreBrush, text_x, bounds.Y + 2)
				End If
			Else
				If Me.DataGridTableStyle.DataGrid.IsSelected(rowNum) Then
					g.DrawString(label, Me.DataGridTableStyle.DataGrid.Font, Brushes.Gray, text_x, bounds.Y + 2)

					' Left and right edges are drawn only in the first and last visible columns.
					' Together with the bottom edge on the last row, they outline the selected
					' rows below the first row.
					If bFirstCol Then
						g.DrawLine(PN.PnDataGridTableStyleSelectionBackColor, bounds.Left, bounds.Top, bounds.Left, bounds.Bottom)
	                    g.DrawLine(PN.PnDataGridTableStyleSelectionBackColor, bounds.Left + 1, bounds.Top, bounds.Left + 1, bounds.Bottom)
					End If
					
					If bLastCol Then
						g.DrawLine(PN.PnDataGridTableStyleSelectionBackColor, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom)
	                    g.DrawLine(PN.PnDataGridTableStyleSelectionBackColor, bounds.Right - 2, bounds.Top, bounds.Right - 2, bounds.Bottom)
					End If
					
					If bLastRow Then
						g.DrawLine(PN.PnDataGridTableStyleSelectionBackColor, bounds.Left, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1)
	                    g.DrawLine(PN.PnDataGridTableStyleSelectionBackColor, bounds.Left, bounds.Bottom - 2, bounds.Right, bounds.Bottom - 2)
					End If
				Else
					g.DrawString(label, Me.DataGridTableStyle.DataGrid.Font, Brushes.Gray, text_x, bounds.Y + 2)
				End If
			End If
			
		End Sub
		
		' sve metode koje su apstraktne u bsTextColumn moramo prepisati ali ne nam trebaju
        Protected Overrides Sub Abort(ByVal rowNum As Integer)
		End Sub
		
        ''' <summary>
        ''' These empty functions return the type default, so Commit gives False, the heights give 0
        ''' and the size is empty.
        ''' </summary>
        Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
		End Function
		
        Protected Overrides Function GetMinimumHeight() As Integer
		End Function
		
        Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
		End Function
		
        Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
		End Function
		
        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
			' ne koristi se nigdje ali je definisana
		End Sub
		
        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
			' ne koristi se nigdje ali je definisana
		End Sub
		
	End Class
	
	''' <summary>
	''' Paints like SpMultilineTextColumn, with the same background, grid lines and frame, but draws
	''' a box instead of text and only on the first row of a group.
	''' </summary>
	Protected Class SpMultilineBoolColumn
		Inherits bsBoolColumn
		Implements iMultilineColumn
		
		Private bFirstCol As Boolean ' prvi kolona grida
		Private bLastCol As Boolean ' zadnji kolona grida
		Private nFirstRowCol As Integer ' kolona grida koja oznava prvi red grupe
		Private nLastRowCol As Integer ' kolona grida koja oznava zadnji red grupe
		
		' da li je kolona prva kolona grida
		Public Sub SetFirstColumn(ByVal bFirst As Boolean) Implements iMultilineColumn.SetFirstColumn
			bFirstCol = bFirst
		End Sub
		' da li je kolona zadnja kolona grida
		Public Sub SetLastColumn(ByVal bLast As Boolean) Implements iMultilineColumn.SetLastColumn
			bLastCol = bLast
		End Sub

		' koja kolona oznacava prvi red grupe
		Public Sub SetColumnFirstRowInGroup(ByVal nFirstRowCol As Integer) Implements iMultilineColumn.SetColumnFirstRowInGroup
			Me.nFirstRowCol = nFirstRowCol
		End Sub
		
		' koja kolona oznacava posljednji red grupe
		Public Sub SetColumnLastRowInGroup(ByVal nLastRowCol As Integer) Implements iMultilineColumn.SetColumnLastRowInGroup
			Me.nLastRowCol = nLastRowCol
		End Sub
		
		'konstruktor
		Public Sub New(ByVal cField As String, ByVal cCaption As String, ByVal MinWidth As Integer,ByVal MaxWidth As Integer,ByVal lReadOnly As Boolean )
			MyBase.MappingName =cField
			MyBase.HeaderText = cCaption
			MyBase.Width = MinWidth
            MyBase.MaxWidth = MaxWidth
            MyBase.MinWidth = MinWidth
			MyBase.ReadOnly = lReadOnly
		End Sub
		
		Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
			Dim lValue As Boolean = True
			Dim bFirstRow As Boolean = CBool(Me.DataGridTableStyle.DataGrid.Item(rowNum, nFirstRowCol))
			Dim bLastRow As Boolean = CBool(Me.DataGridTableStyle.DataGrid.Item(rowNum, nLastRowCol))
            Dim h As Integer = 12
            Dim w As Integer
			
			' #### napuni pozadinu celije
			' selektovan red
			If (Not bFirstRow) And Me.DataGridTableStyle.DataGrid.IsSelected(rowNum) Then
				Using oBackBrush As New SolidBrush(Me.DataGridTableStyle.BackColor)
					g.FillRectangle(oBackBrush, bounds)
				End Using
			Else
				If Me.DataGridTableStyle.DataGrid.CurrentRowIndex = rowNum Then
					Using oSelBrush As New SolidBrush(Me.DataGridTableStyle.SelectionBackColor)
						g.FillRectangle(oSelBrush, bounds)
					End Using
				Else
					g.FillRectangle(backBrush, bounds)
				End If
			End If
			
			' vertikale linije
			If Not bLastCol Then
				g.DrawLine(PN.PnDataGridTableStyleGridLineColor, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom)
			End If
			
			If Me.DataGridTableStyle.DataGrid.IsSelected(rowNum) Then
				If Not bLastRow Then
					If bFirstRow And bFirstCol Then
						g.DrawLine(PN.PnDataGridTableStyleGridLineColor, bounds.Left + 2, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1)
					Else
						If bFirstRow And bLastCol Then
							g.DrawLine(PN.PnDataGridTableStyleGridLineColor, bounds.Left, bounds.Bottom - 1, bounds.Right - 3, bounds.Bottom - 1)
						Else
							g.DrawLine(PN.PnDataGridTableStyleGridLineColor, bounds.Left, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1)
						End If
					End If
				End If
			Else
				g.DrawLine(PN.PnDataGridTableStyleGridLineColor, bounds.Left, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1)				
			End If
	
			'horizontalne linije
            w = CInt(Int((bounds.Width - h) / 2))
			
			Dim x As Integer = bounds.X + w
            Dim y As Integer = bounds.Y + 1
			
			' The box is drawn only on the first row of a group. It runs from x,y to x+12,y+12 as
			' an outer and an inner ring, with top/left and bottom/right sides in separate pens.
			If bFirstRow = True Then
				
				If Me.DataGridTableStyle.DataGrid.CurrentRowIndex = rowNum Then
	                
	                g.DrawLine(PN.PnChLine1, x, y, x + 12, y)
	                g.DrawLine(PN.PnChLine1, x, y, x, y + 12)

	                g.DrawLine(PN.PnChLine2, x + 1, y + 1, x + 11, y + 1)
	                g.DrawLine(PN.PnChLine2, x + 1, y + 1, x + 1, y + 11)

	                g.DrawLine(PN.PnChLine3, x + 1, y + 11, x + 11, y + 11)
	                g.DrawLine(PN.PnChLine3, x + 11, y + 1, x + 11, y + 11)

	                g.DrawLine(PN.PnChLine4, x, y + 12, x + 12, y + 12)
	                g.DrawLine(PN.PnChLine4, x + 12, y, x + 12, y + 12)					
	                
                Else
	                
	                g.DrawLine(PN.PnChLine1, x, y, x + 12, y)
	                g.DrawLine(PN.PnChLine1, x, y, x, y + 12)

	                g.DrawLine(PN.PnChLine2, x + 1, y + 1, x + 11, y + 1)
	                g.DrawLine(PN.PnChLine2, x + 1, y + 1, x + 1, y + 11)

	                g.DrawLine(PN.PnChLine3, x + 1, y + 11, x + 11, y + 11)
	                g.DrawLine(PN.PnChLine3, x + 11, y + 1, x + 11, y + 11)

	                g.DrawLine(PN.PnChLine4, x, y + 12, x + 12, y + 12)
	                g.DrawLine(PN.PnChLine4, x + 12, y, x + 12, y + 12)										
	                				
                End If
				
	            Else
				
	                If Me.DataGridTableStyle.DataGrid.IsSelected(rowNum) Then
					
		                If bFirstCol Then
			                g.DrawLine(PN.PnDataGridTableStyleSelectionBackColor, bounds.Left, bounds.Top, bounds.Left, bounds.Bottom)
							g.DrawLine(PN.PnDataGridTableStyleSelectionBackColor, bounds.Left + 1, bounds.Top, bounds.Left + 1, bounds.Bottom)
		                End If
					
		                If bLastCol Then
			                g.DrawLine(PN.PnDataGridTableStyleSelectionBackColor, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom)
							g.DrawLine(PN.PnDataGridTableStyleSelectionBackColor, bounds.Right - 2, bounds.Top, bounds.Right - 2, bounds.Bottom)
		                End If
					
		                If bLastRow Then
			                g.DrawLine(PN.PnDataGridTableStyleSelectionBackColor, bounds.Left, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1)
							g.DrawLine(PN.PnDataGridTableStyleSelectionBackColor, bounds.Left, bounds.Bottom - 2, bounds.Right, bounds.Bottom - 2)
		                End If
	                End If
                
            	End If
			
		End Sub
		
		' sve metode koje su apstraktne u bsBoolColumn moramo prepisati ali ne nam trebaju
        Protected Overrides Sub Abort(ByVal rowNum As Integer)
		End Sub
		
        Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
		End Function
		
        Protected Overrides Function GetMinimumHeight() As Integer
		End Function
		
        Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
		End Function
		
        Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
		End Function
		
        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
			' ne koristi se nigdje ali je definisana
		End Sub
		
        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
			' ne koristi se nigdje ali je definisana
		End Sub
		
	End Class
	
	'interfejs koji definise posebne metode za spececifikacije kolona u MultilineDatagridu
	Protected Interface iMultilineColumn
		''' <summary>
		''' Setters the grid uses to tell a column its place among visible columns and which columns
		''' mark the first and last rows of a group.
		''' </summary>
		Sub SetFirstColumn(ByVal bFirst As Boolean)
		Sub SetLastColumn(ByVal bLast As Boolean)
		Sub SetColumnFirstRowInGroup(ByVal nFirstRowCol As Integer)
		Sub SetColumnLastRowInGroup(ByVal nLastRowCol As Integer)
	End Interface

End Class
