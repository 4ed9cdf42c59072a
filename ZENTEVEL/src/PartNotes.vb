' Exports one patient's details and their referring physician to the partner file, then starts the
' partner program. The constructor loads two patient rows and, through the second row's IDPHYSREF,
' the physician row. Save writes these fields as quoted lines to SI.PartFile, and RunPartnerApp
' launches SI.PartProg.
#Region " Imports "

Imports System.IO

#End Region

Public Class PartNotes

    ' ------------------------------------------------------------------------------
    Private rw1 As DataRow
    Private rw2 As DataRow
    Private rwReferring As DataRow

    Public Sub New(ByVal IdPatient As Integer)
        rw1 = Main.DM.Patient.GetRowById1(IdPatient)
        rw2 = Main.DM.Patient.GetRowById2(IdPatient)
        ' The physician is looked up only when the second patient row exists. Otherwise
        ' rwReferring stays Nothing and Save writes empty physician fields.
        If rw2 IsNot Nothing Then rwReferring = Main.DM.Phys.GetRowById(CInt(rw2("IDPHYSREF")))
    End Sub

    Public Function Save() As Boolean
        Dim nWriter As StreamWriter = Nothing
        Dim s As String
        ' If either patient row is missing, Save returns False before it touches any existing
        ' file.
        If rw1 Is Nothing Or rw2 Is Nothing Then Return False
        ' Any earlier export is removed before the new one is written.
        If IsFileExist(SI.PartFile) Then DeleteFile(SI.PartFile)
        Try
            nWriter = New StreamWriter(SI.PartFile)

            ' Each field becomes one line holding a quoted, trimmed value. The trailing numbers
            ' give zero-based line positions.
            nWriter.Write("""" & CStr(rw1("PAN")).Trim & """" & nl)           ' 0
            nWriter.Write("""" & CStr(rw1("FIRSTNAME")).Trim & """" & nl)     ' 1
            nWriter.Write("""" & CStr(rw1("LASTNAME")).Trim & """" & nl)      ' 2
            nWriter.Write("""" & CStr(rw2("SEX")).Trim & """" & nl)           ' 3
            ' Spaces are stripped from the formatted date of birth.
            nWriter.Write("""" & GetDateAsXX_XX_XXXX(CDate(rw2("DOB")), False).Replace(" ", "").Trim & """" & nl) ' 4
            nWriter.Write("""" & CStr(rw2("ADDRESS1")).Trim & """" & nl)      ' 5
            nWriter.Write("""" & CStr(rw2("CITY")).Trim & """" & nl)          ' 6
            nWriter.Write("""" & DM.States.GetCodeById(CInt(rw2("IDSTATE"))).Trim & """" & nl)  ' 7
            nWriter.Write("""" & CStr(rw2("ZIPCODE")).Trim & """" & nl)       ' 8
            s = CStr(rw2("HOMEPHONE")).Trim
            s = s.Replace("(", "")
            ' "(555) 123-4567" becomes "555-123-4567". A number with no parenthesis-space pair
            ' keeps any other separators.
            s = s.Replace(") ", "-")
            nWriter.Write("""" & s & """" & nl)                    ' 9
            ' The value is trimmed, then cut to at most its first 9 characters.
            nWriter.Write("""" & Main.Left(CStr(rw2("SSN")).Trim, 9) & """" & nl)     ' 10

            ' referring doctor

            If rwReferring IsNot Nothing Then
                ' Twelve physician lines follow the eleven patient lines.
                nWriter.Write("""" & CStr(rwReferring("TITLE")).Trim & """" & nl) ' Title    
                nWriter.Write("""" & CStr(rwReferring("FIRSTNAME")).Trim & """" & nl) ' firstname
                nWriter.Write("""" & CStr(rwReferring("LASTNAME")).Trim & """" & nl) ' last
                nWriter.Write("""" & CStr(rwReferring("MIDDLENAME")).Trim & """" & nl) ' middle
                nWriter.Write("""" & CStr(rwReferring("PROVUPIN")).Trim & """" & nl) ' referring doctor Upin
                nWriter.Write("""" & CStr(rwReferring("PROVNPI")).Trim & """" & nl) ' referring doctor NPI
                nWriter.Write("""" & CStr(rwReferring("ADDRESS1")).Trim & """" & nl) ' referring doctor address
                nWriter.Write("""" & CStr(rwReferring("CITY")).Trim & """" & nl) ' referring doctor city
                nWriter.Write("""" & DM.States.GetCodeById(CInt(rwReferring("IDSTATE"))).Trim & """" & nl) ' referring doctor state
                nWriter.Write("""" & CStr(rwReferring("ZIP")).Trim & """" & nl) ' referring doctor zip
                ' The closing quote and nl also pass through GetFormattedPhone. Neither contains
                ' the replaced text, so the line ends as the others do.
                nWriter.Write("""" & GetFormattedPhone(CStr(rwReferring("PHONE")).Trim & """" & nl)) ' referring doctor phone
                nWriter.Write("""" & GetFormattedPhone(CStr(rwReferring("FAX")).Trim & """" & nl)) ' referring doctor fax
            Else
                ' Twelve empty quoted lines keep every later position the same when there is no
                ' referring physician.
                nWriter.Write("""""" & nl) ' Title    
                nWriter.Write("""""" & nl) ' firstname
                nWriter.Write("""""" & nl) ' last
                nWriter.Write("""""" & nl) ' middle
                nWriter.Write("""""" & nl) ' referring doctor Upin
                nWriter.Write("""""" & nl) ' referring doctor NPI
                nWriter.Write("""""" & nl) ' referring doctor address
                nWriter.Write("""""" & nl) ' referring doctor city
                nWriter.Write("""""" & nl) ' referring doctor state
                nWriter.Write("""""" & nl) ' referring doctor zip
                nWriter.Write("""""" & nl) ' referring doctor phone
                nWriter.Write("""""" & nl) ' referring doctor fax
            End If
            nWriter.Close()
        Catch ex As Exception
            ' On any write error the writer is closed and the full exception text is shown. The
            ' partly written file stays in place.
            If nWriter IsNot Nothing Then nWriter.Close()
            nWriter = Nothing
            MsgBox("Cannot save file: " & SI.PartFile & Chr(13) & ex.ToString, MsgBoxStyle.Critical, C_MED)
            Return False
        End Try
        nWriter = Nothing
        Return True
    End Function

    ''' <summary>
    ''' This applies the same phone reshaping as the home phone in Save.
    ''' </summary>
    Private Function GetFormattedPhone(ByVal s As String) As String
        s = s.Replace("(", "")
        s = s.Replace(") ", "-")
        Return s
    End Function
    '----------------------------------------------------------------------------
    Public Function RunPartnerApp() As Boolean
        Try
            ' The argument is passed only when it is non-blank after trimming. Any start failure
            ' is reported through ShowError, and the method returns False.
            If SI.PartArg.Trim = "" Then
                Process.Start(SI.PartProg)
            Else
                Process.Start(SI.PartProg, SI.PartArg.Trim)
            End If
        Catch ex As Exception
            ShowError("Cannot run application: " & SI.PartProg & Chr(13) & ex.Message)
            Return False
        End Try
        Return True
    End Function
    '----------------------------------------------------------------------------
End Class
