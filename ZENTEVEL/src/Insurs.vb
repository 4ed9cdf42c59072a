''' <summary>
''' Reads INSUR rows for display and lookup and writes nothing. GetInsurs joins each insurer with
''' INSTYPE to fill arInsurs records that include the type's name. GetInsursDataView returns only
''' ID, CODE and NAME. GetInsur loads a single record by id.
''' </summary>
Public Class Insurs

	Public IsLoaded As Boolean = False
	Public IsBuffered As Boolean = False
	Private FullDataset As DataSet

	Public Sub New()
		IsLoaded = False
	End Sub

	Public Function GetInsurs(IsReLoad As Boolean) As arInsurs
		Dim lar As New arInsurs()
		' This inner join leaves out insurers whose IDINSTYPE matches no INSTYPE row.
		Dim dv As DataView = DM.GetData( _
			"select INSUR.*,INSTYPE.NAME as INSTYPENAME " & _
			"from INSUR,INSTYPE " & _
			"where INSUR.IDINSTYPE=INSTYPE.ID " & _
			"order by CODE")
		For i As Integer = 0 To dv.Count - 1
			lar.AddInsur()
			lar.ItemLast.Id = CType(dv(i)("ID"), Integer)
			lar.ItemLast.Code = (CType(dv(i)("CODE"), String)).Trim()
			lar.ItemLast.Name = (CType(dv(i)("NAME"), String)).Trim()
			lar.ItemLast.IdInsType = CType(dv(i)("IDINSTYPE"), Integer)
			' InsType is stored untrimmed, unlike the other text fields.
			lar.ItemLast.InsType = CType(dv(i)("INSTYPENAME"), String)
			lar.ItemLast.BillType = (CType(dv(i)("BILLTYPE"), String)).Trim()
			lar.ItemLast.Phone = (CType(dv(i)("PHONE"), String)).Trim()
		Next i
		dv.Table.Clear()
		dv.Dispose()
		dv = Nothing
		Return lar
	End Function
	Public Function GetInsursDataView() As DataView
		Dim dv As DataView = DM.GetData( _
			"select ID,CODE,NAME " & _
			"from INSUR")
		Return dv
	End Function
	Public Function GetInsurs() As arInsurs
		Return GetInsurs(True)
	End Function
	Public Function GetInsur(Id As Integer) As arInsurs.drInsur
		Dim lr As New arInsurs.drInsur()
		' Ids of 1 or less, such as 0 or 1, return an empty record without querying.
		If Id <= 1 Then Return lr
		Dim rw As DataRow = DM.GetDataRow("select * from INSUR where ID=" & Id.ToString)
		If rw Is Nothing = False Then
			lr.Id = CType(rw("ID"), Integer)
			lr.Id = CType(rw("ID"), Integer)
			lr.Code = (CType(rw("CODE"), String)).Trim()
			lr.Name = (CType(rw("NAME"), String)).Trim()
			lr.IdInsType = CType(rw("IDINSTYPE"), Integer)
			lr.BillType = (CType(rw("BILLTYPE"), String)).Trim()
			lr.Phone = (CType(rw("PHONE"), String)).Trim()
		End If
		Return lr
	End Function

End Class
