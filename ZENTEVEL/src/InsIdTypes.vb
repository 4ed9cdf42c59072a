' Reads and writes INSIDTPS rows, either as DataRow/DataView objects or as arInsIdTypes records,
' and every read queries the database directly with no cached copy. SaveDefaultData seeds fixed
' rows with explicit ids through AddRecord. SaveRowById sends new rows to AddRecord and existing
' ones to UpdateRecord. GetCodeByName builds on GetInsIdTypes to find a code from a name.
Imports Microsoft.VisualBasic

Public Class InsIdTypes

	Public IsLoaded As Boolean = False

	Public Sub New()
		IsLoaded = False
	End Sub

	''' <summary>
	''' These ids are given explicitly rather than taken from PK.GetNewId.
	''' </summary>
	Public Sub SaveDefaultData()
		AddRecord(3, "0B", "State License")
		AddRecord(5, "1A", "Blue Cross")
		AddRecord(6, "1B", "Blue Shield")
		AddRecord(7, "1C", "Medicare")
		AddRecord(8, "1D", "Medicaid")
		AddRecord(2, "1G", "Provider UPIN")
		AddRecord(9, "1H", "CHAMPUS")
		AddRecord(14, "G2", "Commercial")
		AddRecord(18, "G5", "Commercial-G5")
	End Sub
	Private Sub AddRecord(Id As Integer, Code As String, Name As String)
		Dim scmd As New SQL("insert into INSIDTPS (ID,CODE,NAME) values (?,?,?)")
		scmd.AddInteger("@ID", Id)
		scmd.AddString("@CODE", Code)
		scmd.AddString("@NAME", Name)
		scmd.Execute()
	End Sub
	Private Sub UpdateRecord(Id As Integer, Code As String, Name As String)
		' Values follow the order of the ? marks, so ID comes last to match the where clause.
		Dim scmd As New SQL("update INSIDTPS set CODE=?,NAME=? where ID=?")
		scmd.AddString("@CODE", Code)
		scmd.AddString("@NAME", Name)
		scmd.AddInteger("@ID", Id)
		scmd.Execute()
	End Sub

	Public Function GetDataView() As DataView
		Dim dv As DataView = DM.GetData("select * from INSIDTPS order by CODE")
		dv.Table.TableName = "INSIDTPS"
		Return dv
	End Function
	Public Function DeleteRowById( _
		ByVal nCurId As Integer) As Boolean
		DM.Execute("delete from INSIDTPS where ID=" & nCurId.ToString)
		Return True
	End Function
	''' <summary>
	''' CurId 0 gives a blank row. Only the columns of the returned table are used, to shape it
	''' through NewRow. Any other id returns the row from DM.GetDataRow.
	''' </summary>
	Public Function GetRowAddById(ByVal CurId As Integer) As DataRow
		Dim rwRet As DataRow
		If CurId = 0 Then
			Dim dv As DataView = DM.GetData("select * from INSIDTPS where .F.")
			rwRet = dv.Table.NewRow
			DM.ClearFieldsInNewRow(rwRet, "INSIDTPS")
		Else
			rwRet = DM.GetDataRow("select * from INSIDTPS where ID=" & CurId.ToString)
		End If
		Return rwRet
	End Function
	''' <summary>
	''' The id from PK.GetNewId is not written into rw or returned; callers get only True.
	''' </summary>
	Public Function SaveRowById(rw As DataRow, CurId As Integer) As Boolean
		If CurId = 0 Then
			Dim Id As Integer = PK.GetNewId
			AddRecord(Id, CType(rw("CODE"), String), CType(rw("NAME"), String))
		Else
			UpdateRecord(CurId, CType(rw("CODE"), String), CType(rw("NAME"), String))
		End If
		Return True
	End Function
	''' <summary>
	''' Loads the whole list on each call and returns the Code of the first record, in CODE order,
	''' whose trimmed upper-cased Name equals sName. Returns "" when none matches.
	''' </summary>
	Public Function GetCodeByName(sName As String) As String
		Dim Record As arInsIdTypes = GetInsIdTypes()
		Dim res As String = ""
		sName = sName.Trim().ToUpper()
		For i As Integer = 0 To Record.Count - 1
			If Record(i).Name.Trim().ToUpper() = sName Then
				res = Record(i).Code
				Exit For
			End If
		Next
		Return res
	End Function

	Public Function GetInsIdTypes(IsReLoad As Boolean) As arInsIdTypes
		Dim lar As New arInsIdTypes()
		Dim dv As DataView = DM.GetData( _
			"select * " & _
			"from INSIDTPS " & _
			"order by CODE")
		For Each rw As DataRow In dv.Table.Rows
			lar.AddIdType(rw)
		Next rw
		dv.Table.Clear()
		dv.Dispose()
		dv = Nothing
		Return lar
	End Function
	Public Function GetInsIdTypes() As arInsIdTypes
		Return GetInsIdTypes(True)
	End Function
	''' <summary>
	''' When no row matches, the new drIdType is returned as constructed, not Nothing.
	''' </summary>
	Public Function GetInsIdType(Id As Integer) As arInsIdTypes.drIdType
		Dim rw As DataRow = DM.GetDataRow("select * from INSIDTPS where ID=" & Id.ToString)
		Dim lr As New arInsIdTypes.drIdType()
		If rw Is Nothing = False Then
			lr.Id = CType(rw("ID"), Integer)
			lr.Code = (CType(rw("CODE"), String)).Trim()
			lr.Name = (CType(rw("NAME"), String)).Trim()
		End If
		Return lr
	End Function

End Class
