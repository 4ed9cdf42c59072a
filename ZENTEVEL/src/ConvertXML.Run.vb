''' <summary>
''' The XML import. The insurance file holds INSURANCE elements (CODE, NAME, ADDRESS, ADDRESS2, CITY,
''' STATE, ZIP, PHONE), the patients file CLAIM elements (PAN of a saved patient, DOS, DIAG1 to DIAG4
''' without the dot, PROC1 to PROC6); a claim that repeats a saved one is taken out again.
''' </summary>
Partial Public Class ConvertXML

    ''' <summary>
    ''' Returns False when a file can't be read as XML. Insurances come from the insurance file,
    ''' claims from the patients file (FrConverter asks for each one that is ticked).
    ''' </summary>
    Public Function Run() As Boolean
        dvState = DM.States.GetDataView

        If IsConvertInsurances Then
            Dim dsIns As DataSet = ReadFile(MyParent.FileImportInsurs)
            If dsIns Is Nothing Then Return False
            If dsIns.Tables.Contains("INSURANCE") Then
                For Each rw As DataRow In dsIns.Tables("INSURANCE").Rows
                    Dim Insur As New arInsurs.drInsur(0, GetText(rw, "CODE"), GetText(rw, "NAME"))
                    Insur.Address = GetText(rw, "ADDRESS")
                    Insur.Address2 = GetText(rw, "ADDRESS2")
                    Insur.City = GetText(rw, "CITY")
                    Insur.IdState = DM.States.GetIdByCode(GetText(rw, "STATE"))
                    Insur.Zip = GetText(rw, "ZIP")
                    Insur.Phone = GetText(rw, "PHONE")
                    SaveInsurance(Insur)
                Next
            End If
        End If

        If IsConvertPatients Then
            Dim ds As DataSet = ReadFile(MyParent.FileImportPatients)
            If ds Is Nothing Then Return False
            If ds.Tables.Contains("CLAIM") Then
                Dim nRow As Integer = 0
                For Each rw As DataRow In ds.Tables("CLAIM").Rows
                    nRow += 1
                    SaveClaim(rw)
                    If MyParent.MyParent IsNot Nothing Then MyParent.MyParent.ProgBarRefresh(nRow, ds.Tables("CLAIM").Rows.Count)
                Next
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' The file read as XML; Nothing, with the message, when it is not XML.
    ''' </summary>
    Private Function ReadFile(ByVal sFile As String) As DataSet
        Dim ds As New DataSet
        Try
            ds.ReadXml(sFile)
        Catch ex As Exception
            ShowError("File " & sFile & " is not an XML file of the import format." & en & ex.Message)
            Return Nothing
        End Try
        Return ds
    End Function

    Private Sub SaveClaim(ByVal rwXml As DataRow)
        Dim dtPat As New DataTable
        Using oleCmd As New OleDb.OleDbCommand("select ID from PATIENT1 where trim(upper(PAN))=?", DM.GetConnection)
            oleCmd.Parameters.Add("@PAN", OleDb.OleDbType.VarChar).Value = GetText(rwXml, "PAN").ToUpper
            Using da As New OleDb.OleDbDataAdapter(oleCmd)
                da.Fill(dtPat)
            End Using
        End Using
        If dtPat.Rows.Count = 0 Then
            ShowError("Patient PAN: " & GetText(rwXml, "PAN") & " was not found. Skipping claim.")
            Exit Sub
        End If
        IdPatient = CInt(dtPat.Rows(0)("ID"))
        DOS = Date.Parse(GetText(rwXml, "DOS"))
        IdDiag1 = DM.Diagnos.GetIdByCode(ReFormatDiagCode(GetText(rwXml, "DIAG1")))
        IdDiag2 = DM.Diagnos.GetIdByCode(ReFormatDiagCode(GetText(rwXml, "DIAG2")))
        IdDiag3 = DM.Diagnos.GetIdByCode(ReFormatDiagCode(GetText(rwXml, "DIAG3")))
        IdDiag4 = DM.Diagnos.GetIdByCode(ReFormatDiagCode(GetText(rwXml, "DIAG4")))
        IdProc1 = DM.ProcCode.GetIdByCode(GetText(rwXml, "PROC1"))
        IdProc2 = DM.ProcCode.GetIdByCode(GetText(rwXml, "PROC2"))
        IdProc3 = DM.ProcCode.GetIdByCode(GetText(rwXml, "PROC3"))
        IdProc4 = DM.ProcCode.GetIdByCode(GetText(rwXml, "PROC4"))
        IdProc5 = DM.ProcCode.GetIdByCode(GetText(rwXml, "PROC5"))
        IdProc6 = DM.ProcCode.GetIdByCode(GetText(rwXml, "PROC6"))

        Dim rw As DataRow = DM.Claims.GetRowAddById(0)
        rw("IDPATIENT") = IdPatient
        rw("DOS") = DOS
        rw("FILEDATE") = Today
        rw("IDRENDPROV") = MyParent.IdProvider
        rw("IDDIAGNOS1") = IdDiag1
        rw("IDDIAGNOS2") = IdDiag2
        rw("IDDIAGNOS3") = IdDiag3
        rw("IDDIAGNOS4") = IdDiag4
        IdClaim = DM.Claims.SaveRowById(rw, 0)

        TotalCharge = 0
        For nProc As Integer = 1 To 6
            SaveTransactions(GetText(rwXml, "PROC" & nProc.ToString))
        Next
        If IsClaimExist() Then
            DeleteClaim(IdClaim)
            Exit Sub
        End If
        rw("TOTALCHARG") = TotalCharge
        rw("BALANCE") = TotalCharge
        DM.Claims.SaveRowById(rw, IdClaim)
    End Sub

    Private Function GetText(ByVal rw As DataRow, ByVal sColumn As String) As String
        If Not rw.Table.Columns.Contains(sColumn) Then Return ""
        Return Main.GetStr(rw(sColumn)).Trim
    End Function
End Class
