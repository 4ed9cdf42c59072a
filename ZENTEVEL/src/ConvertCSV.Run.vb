''' <summary>
''' The CSV import: the patients file is a delimited text file whose first line names the columns
''' (the names GetData reads); each patient is saved with a primary insurance row.
''' </summary>
Partial Public Class ConvertCSV

    ''' <summary>
    ''' Returns False when the file can't be read or lacks the columns of the import format.
    ''' </summary>
    Public Function Run() As Boolean
        If Not IsConvertPatients Then Return True

        dvState = Main.DM.States.GetDataView
        dvMarital = Main.DM.Marital.GetDataView
        IdNew = Main.PK.GetNewId
        ' The next account number, reserved as Patients Data reserves it (PAN_KEY is empty until then).
        PanNew = Main.PK.getSpecialPKeys("PAN_KEY")
        IdProvider = MyParent.IdProvider

        Dim oPats As arPatients
        Try
            Dim dvPats As DataView = GetDataCSV(FilePatients)
            If IsAnotherData Then
                oPats = GetGrouppedData(dvPats)
            Else
                oPats = GetData(dvPats)
            End If
        Catch ex As Exception
            ShowError("File " & FilePatients & " is not a patients file of the import format." & en & ex.Message)
            Return False
        End Try

        For i As Integer = 0 To oPats.Count - 1
            oPats.Item(i).IdProvider = IdProvider
            If SavePatient(oPats.Item(i)) AndAlso IsPatientNew Then SaveInsurDetails(oPats.Item(i))
            If MyParent.MyParent IsNot Nothing Then MyParent.MyParent.ProgBarRefresh(i + 1, oPats.Count)
        Next
        UpdatePatientsBalances()

        ' SaveInsurDetails took keys of its own meanwhile: the key goes on past both.
        MyParent.IdNew = Math.Max(IdNew, Main.PK.GetNewId)
        MyParent.SaveNewP_KEY(IdNew)
        MyParent.PanNew = PanNew
        MyParent.SaveNewPAN(PanNew)
        Return True
    End Function

    ''' <summary>
    ''' The rows of a delimited file as text columns named by its first line. The delimiter is the
    ''' one the Is Delimiter flags choose: | , tab, ; or the comma.
    ''' </summary>
    Private Function GetDataCSV(ByVal sFile As String) As DataView
        Dim dt As New DataTable("DATA")
        Using oParser As New Microsoft.VisualBasic.FileIO.TextFieldParser(sFile)
            oParser.TextFieldType = FileIO.FieldType.Delimited
            oParser.HasFieldsEnclosedInQuotes = True
            Select Case True
                Case IsDelimiterPipe : oParser.SetDelimiters("|")
                Case IsDelimiterTab : oParser.SetDelimiters(vbTab)
                Case IsDelimiterSemicolon : oParser.SetDelimiters(";")
                Case Else : oParser.SetDelimiters(",")
            End Select
            Dim aNames() As String = oParser.ReadFields()
            For Each sName As String In aNames
                dt.Columns.Add(sName.Trim.ToUpper, GetType(String))
            Next
            ' The first line is row 0 too: GetData and GetGrouppedData read the rows from 1 on.
            dt.Rows.Add(aNames)
            Do While Not oParser.EndOfData
                Dim aFields() As String = oParser.ReadFields()
                Dim rw As DataRow = dt.NewRow
                For nCol As Integer = 0 To Math.Min(aFields.Length, dt.Columns.Count) - 1
                    rw(nCol) = aFields(nCol).Trim
                Next
                dt.Rows.Add(rw)
            Loop
        End Using
        Return New DataView(dt)
    End Function
End Class
