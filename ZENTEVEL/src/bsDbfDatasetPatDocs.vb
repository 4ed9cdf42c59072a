' Holds one PATDOCS record in public fields and moves data between them and the table through DM.
' Insert writes a new row stamped with today's date, LoadPatientDocsData fills the fields from the
' last row found for a patient, and GetDocName looks up one document name by ID.
Imports System
Imports System.Data

Public Class bsDbfDatasetPatDocs
	Implements IDisposable

	Public TableName As String

	Public Id As Integer
	Public IdPatient As Integer
	Public IdClaim As Integer
	Public IdTransact As Integer
	Public Name As String
	Public SavedDate As Date
	Public SavedPath As String


	''' <summary>
	''' Called by the constructor and at the start of every load, so a patient with no documents
	''' leaves these defaults in place.
	''' </summary>
	Public Sub Clear()
		Id = 0
		IdPatient = 0
		IdClaim = 0
		IdTransact = 0
		Name = ""
		SavedDate = #1899-12-30#
		SavedPath = ""
	End Sub


	Public Sub New()
		TableName = "PATDOCS"
		Me.Clear()
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
	End Sub

	Public Function DeleteRowById(ByVal CurId As Integer) As Boolean
		Dim com As New OleDb.OleDbCommand("delete from " & TableName & " where ID=" & Trim(CurId.ToString), DM.GetConnection)
		com.ExecuteNonQuery()
		Return True
	End Function

	Public Sub Insert(ByVal nId As Integer, ByVal nIdPatient As Integer, ByVal nIdClaim As Integer, ByVal nIdTransact As Integer, ByVal sWordtypeName As String, ByVal sFile As String)
		' IDs and the date (formatted by DtoC) are spliced into the SQL text, while name and path
		' go through positional ? markers; OleDb binds these by order, not by the @ names, so the
		' parameters must be added NAME first, then SAVEDPATH.
		Dim com As New OleDb.OleDbCommand("insert into PATDOCS (ID,IDPAT,IDCLAIM,IDTRANSACT,DATE,NAME,SAVEDPATH) values (" & nId.ToString & "," & nIdPatient.ToString & "," & nIdClaim.ToString & "," & nIdTransact.ToString & "," & DtoC(Date.Now.Date) & ",?,?)", DM.GetConnection)
		com.Parameters.AddWithValue("@name", If(sWordtypeName, ""))
		com.Parameters.AddWithValue("@path", If(sFile, ""))
		com.ExecuteNonQuery()
	End Sub

	Public Function LoadPatientDocsData(ByVal nIdPatient As Integer) As Boolean
		Me.Clear()
		IdPatient = nIdPatient
		' IDs below 1 skip the query and return True with cleared fields, but with IdPatient set
		' to the value passed in.
		If nIdPatient < 1 Then
			Return True
		End If
		Dim dv As DataView = DM.GetData("select * from PATDOCS where IDPAT=" + nIdPatient.ToString)
		If dv.Table.Rows.Count = 0 Then
			'There is no data
			Return True
		End If
		' Uses the view's last row; the query has no ORDER BY, so which document counts as last
		' depends on the order the rows come back in.
		Dim oRow As DataRowView = dv(dv.Count - 1)
		Id = oRow("ID")
		IdPatient = oRow("IDPAT")
		IdClaim = oRow("IDCLAIM")
		IdTransact = oRow("IDTRANSACT")
		SavedDate = oRow("DATE")
		Name = oRow("NAME")
		SavedPath = oRow("SAVEDPATH")
		Return True
	End Function

	Public Function GetDocName(ByVal nId As Integer) As String
		Dim sRes As String = ""
		If nId > 0 Then
			Dim dv As DataView = DM.GetData("select NAME from PATDOCS where ID=" & nId.ToString)
			If dv.Table.Rows.Count > 0 Then
				' With duplicate IDs only the first row's name is returned; an unknown ID or an ID
				' of 0 or less gives an empty string.
				sRes = dv.Table.Rows(0)("NAME")
			End If
			dv.Table.Clear()
			dv.Table.Dispose()
			dv.Dispose()
			dv = Nothing
		End If
		Return sRes
	End Function

End Class
