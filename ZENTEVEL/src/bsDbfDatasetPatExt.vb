''' <summary>
''' Stores a patient's note in PATEXT as chunks of at most 250 characters and joins them again on
''' read. PackEnters and UnPackEnters convert the text on its way in and out. The ISNOTE flag in
''' PATIENT2 is set or cleared to match whether a note is stored.
''' </summary>
Public Class bsDbfDatasetPatExt

	Public Function GetPatientNotes(ByVal IdPatient As Integer) As String
		'PATEXT
		If IdPatient < 1 Then
			Return ""
		End If
		' Ordering by BLOCK rejoins the chunks in the order they were written: a short note is
		' stored as block 0, a long one as blocks 1 to n.
		Dim dv As DataView = DM.GetData("select ID,BLOCK,NOTE from PATEXT where ID=" + IdPatient.ToString + " order by BLOCK")
		If dv.Table.Rows.Count = 0 Then
			dv.Dispose()
			dv = Nothing
			Return ""
		End If
		Dim sNote As String = ""
		Dim i As Integer
		For i = 0 To dv.Count - 1
			sNote = sNote + CStr(dv(i)("NOTE"))
		Next
		dv.Dispose()
		dv = Nothing
		sNote = UnPackEnters(sNote)
		Return sNote
	End Function

	Public Function SavePatientNotes(ByVal IdPatient As Integer, ByVal sNote As String) As Boolean
		'PATEXT
		Dim sWork As String
		' Only 0 is rejected, with error code Er014; negative IDs go on to the delete and the
		' insert.
		If IdPatient = 0 Then
			mse("Er014")
			Return True
		End If
		If sNote.Length = 0 Then
			DM.Execute("delete from PATEXT where ID=" + IdPatient.ToString)
			DM.Execute("update PATIENT2 set ISNOTE=.F. where ID=" + IdPatient.ToString)
			Return True
		End If
		sNote = PackEnters(sNote)
		Dim nBlock As Integer = 1
		' Old chunks are deleted first so that a shorter new note leaves no stale blocks behind.
		DM.Execute("delete from PATEXT where ID=" + IdPatient.ToString)
		' For a packed note of 600 characters this writes blocks 1, 2 and 3 holding 250, 250 and
		' 100 characters; a note of exactly 250 characters goes to the single block 0.
		If sNote.Length > 250 Then
			'We should record notes in blocks
			While sNote.Length > 0
				If sNote.Length > 250 Then
					sWork = sNote.Substring(0, 250)
					sNote = sNote.Substring(250)
				Else
					sWork = sNote
					sNote = ""
				End If
				Dim comBlock As New OleDb.OleDbCommand("insert into PATEXT (ID,BLOCK,NOTE) values (" + IdPatient.ToString + "," + nBlock.ToString + ",?)", DM.GetConnection)
				comBlock.Parameters.AddWithValue("@note", sWork)
				comBlock.ExecuteNonQuery()
				nBlock = nBlock + 1
			End While
		Else
			Dim com As New OleDb.OleDbCommand("insert into PATEXT (ID,BLOCK,NOTE) values (" + IdPatient.ToString + ",0,?)", DM.GetConnection)
			com.Parameters.AddWithValue("@note", sNote)
			com.ExecuteNonQuery()
		End If
		' .T. and .F. are xBase logical literals, matching the dBase-style table format.
		DM.Execute("update PATIENT2 set ISNOTE=.T. where ID=" + IdPatient.ToString)
		Return True
	End Function

End Class
