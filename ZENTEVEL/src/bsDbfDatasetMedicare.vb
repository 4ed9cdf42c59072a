' Wraps the MEDICARE table through DM with a delete by ID, a row count and a view sorted by CODE.
' The Id field and Clear hold no link to the database, and Dispose releases nothing.
Imports System
Imports System.Data

Public Class bsDbfDatasetMedicare
	Implements IDisposable

	Public TableName As String
	Public Id As Integer

	Public Sub Clear()
		Id = 0
	End Sub


	Public Sub New()
		TableName = "MEDICARE"
		Me.Clear()
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
	End Sub

	Public Function DeleteRowById(ByVal CurId As Integer) As Boolean
		' Only this delete uses the TableName field; the count and view queries name MEDICARE
		' directly. It returns True whether or not a row matched.
		Dim com As New OleDb.OleDbCommand("delete from " & TableName & " where ID=" & Trim(CurId.ToString), DM.GetConnection)
		com.ExecuteNonQuery()
		Return True
	End Function

	Public Function GetRowsCount() As Integer
		Return DM.GetDataCount("select count(ID) from MEDICARE")
	End Function

	'Retrieve dataview
	Public Function GetDataView() As DataView
		Return DM.GetData("select * from MEDICARE order by CODE")
	End Function

	'Retrieve datarow by id
	Public Function GetRowById(ByVal CurId As Integer) As DataRow
		Return Nothing
	End Function
End Class
