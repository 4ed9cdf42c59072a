Imports System.IO

''' <summary>
''' Reindex, backup and restore of the data folder through the program's own
''' classes (FrReindex, ReIndex, DbfIndexer, DbfFixer, FrBackup, FrRestore and the CABARC stand-in),
''' on the start fixture's data folder. The DBF files are read here byte by byte, as the program's
''' own code reads them (record count at 4, header length at 8, record length at 10, CDX flag at 28).
''' </summary>
<Collection("ZENTEVEL program")>
Public Class DataTests

    Public Sub New()
        StartFixture.Init()
        ' As Main makes it: the backup's work folder, written with a "\" at its end.
        If TempPath = "" Then
            Dim oTempFiles As New System.CodeDom.Compiler.TempFileCollection
            TempPath = oTempFiles.BasePath.Trim & "\"
        End If
    End Sub

#Region " Helpers "

    Private Function AddPatient(ByVal sLastName As String) As Integer
        ' A blank row of PATIENT1 itself, as the API makes it: the patient dataset's own blank row
        ' comes from its PATIENT1-PATIENT2 join, whose ID columns are named ID_A and ID_B.
        Dim rw1 As DataRow = DM.GetData("select * from PATIENT1 where .F.").Table.NewRow
        DM.ClearFieldsInNewRow(rw1, "PATIENT1")
        Dim rw2 As DataRow = DM.Patient.GetRowById2(0)
        rw1("LASTNAME") = sLastName
        rw1("FIRSTNAME") = "DANA"
        Return DM.Patient.SaveRowById(rw1, rw2, 0)
    End Function

    Private Function CountPatients(ByVal sLastName As String) As Integer
        Return DM.GetData("select ID from PATIENT1 where LASTNAME='" & sLastName & "'").Count
    End Function

    ''' <summary>
    ''' System > Reindex data, as Menu [79] and the REINDEX argument run it.
    ''' </summary>
    Private ReindexErrors As String = ""

    Private Function Reindex() As Boolean
        IsReindex = True
        Dim fr As New FrReindex
        Dim IsOk As Boolean = fr.RunReindex()
        ReindexErrors = ""
        Dim dv As DataView = TryCast(fr.Grid1.DataSource, DataView)
        If dv IsNot Nothing Then
            For Each rw As DataRowView In dv
                If CStr(rw("STATUS")) <> "OK" Then ReindexErrors &= CStr(rw("TABLENAME")) & ": " & CStr(rw("STATUS")) & "; "
            Next
        End If
        fr.Dispose()
        IsReindex = False
        Return IsOk
    End Function

    Private Function ReadDbf(ByVal sTable As String) As Byte()
        DM.CloseConnection()
        Return File.ReadAllBytes(DbfDataPath & sTable & ".DBF")
    End Function

    Private Function HeaderLen(ByVal b As Byte()) As Integer
        Return BitConverter.ToUInt16(b, 8)
    End Function

    Private Function RecordLen(ByVal b As Byte()) As Integer
        Return BitConverter.ToUInt16(b, 10)
    End Function

    ''' <summary>
    ''' The records the file holds after its header (the last byte is the end-of-file mark).
    ''' </summary>
    Private Function RecordsInFile(ByVal b As Byte()) As Integer
        Return (b.Length - HeaderLen(b)) \ RecordLen(b)
    End Function

    ''' <summary>
    ''' The field descriptors (name, type, width, decimals) of a DBF header.
    ''' </summary>
    Private Function Fields(ByVal b As Byte()) As String
        Dim s As New System.Text.StringBuilder
        Dim p As Integer = 32
        Do While p + 32 <= HeaderLen(b) AndAlso b(p) <> &HD
            s.Append(System.Text.Encoding.ASCII.GetString(b, p, 11).TrimEnd(ChrW(0)) & " " & ChrW(b(p + 11)) & b(p + 16).ToString & "," & b(p + 17).ToString & ";")
            p += 32
        Loop
        Return s.ToString
    End Function

    ''' <summary>
    ''' -1 when no record holds the text, else 1 for a record marked deleted ("*"), 0 for a live one.
    ''' </summary>
    Private Function RecordState(ByVal b As Byte(), ByVal sText As String) As Integer
        For r As Integer = 0 To BitConverter.ToInt32(b, 4) - 1
            Dim p As Integer = HeaderLen(b) + r * RecordLen(b)
            If System.Text.Encoding.ASCII.GetString(b, p, RecordLen(b)).Contains(sText) Then Return If(b(p) = AscW("*"c), 1, 0)
        Next
        Return -1
    End Function

#End Region

    ' Reindex keeps every row, rebuilds the CDX and writes a right header.
    <Fact>
    Public Sub PatientFoundAfterReindexWithCdxAndHeaderRight()
        Dim nId As Integer = AddPatient("REINDEXED")
        Dim sPatient1 As String = Fields(ReadDbf("PATIENT1"))
        Dim sCoPay As String = Fields(ReadDbf("COPAY"))
        Dim nUsers As Integer = DM.GetData("select * from USERS").Count

        Assert.True(Reindex(), ReindexErrors)
        Assert.True(Reindex(), ReindexErrors)

        Assert.Equal(1, CountPatients("REINDEXED"))
        Assert.Equal(nId, CInt(DM.Patient.GetRowById1(nId)("ID")))
        Assert.Equal(nUsers, DM.GetData("select * from USERS").Count)
        Dim b As Byte() = ReadDbf("PATIENT1")
        ' Reindexing twice leaves every field as it was (numbers keep their width and decimals).
        Assert.Equal(sPatient1, Fields(b))
        Assert.Equal(sCoPay, Fields(ReadDbf("COPAY")))
        Assert.Equal(RecordsInFile(b), BitConverter.ToInt32(b, 4))
        Assert.Equal(1, b(28) And 1)
        Assert.Equal(3, CInt(b(29)))
        ' DbfIndexer: a 1024-byte header, the tag block, three 512-byte blocks a tag (ID; COPAY also IDPATIENT).
        Assert.Equal(1024L + 512 + 1536, New FileInfo(DbfDataPath & "PATIENT1.CDX").Length)
        Assert.Equal(1024L + 512 + 2 * 1536, New FileInfo(DbfDataPath & "COPAY.CDX").Length)
        Assert.False(File.Exists(DbfDataPath & "_TEMP.DBF"))
        Assert.False(File.Exists(DbfDataPath & "PATIENT1.BAK"))
    End Sub

    ' Back up, delete the patient, restore the archive and find the patient back.
    <Fact>
    Public Sub PatientBackAfterBackupDeleteRestore()
        Dim sArchives As String = Path.Combine(ExePath, "TESTARC")
        If Directory.Exists(sArchives) Then Directory.Delete(sArchives, True)
        Dim nId As Integer = AddPatient("ARCHIVED")

        Dim frB As New FrBackup
        frB.Show()
        frB.TxArchivesPath.Text = sArchives
        frB.BtBackup.PerformClick()
        Dim sCab As String = Path.Combine(sArchives, "MED00001.CAB")
        Assert.True(File.Exists(sCab), String.Join(" | ", MessageBoxes.Shown))
        Assert.EndsWith("MED00001.CAB", MessageBoxes.LastShown())
        Assert.True(frB.IsDisposed)

        Assert.True(DM.Patient.DeleteRowById(nId))
        Assert.Equal(0, CountPatients("ARCHIVED"))

        ' Restore Archive lists the archive with what its INFO.TXT says (read back through CABARC).
        Dim frR As New FrRestore
        frR.Show()
        Dim dv As DataView = CType(frR.Grid1.DataSource, DataView)
        Assert.Equal(1, dv.Count)
        Assert.Equal("MED00001.CAB", CStr(dv(0)("FILENAME")))
        Assert.Equal(pcFullVersion, CStr(dv(0)("VERSION")))
        MessageBoxes.Queue(DialogResult.Yes)
        MessageBoxes.Queue(DialogResult.Yes)
        frR.BtRestore.PerformClick()
        Assert.True(frR.IsDisposed, String.Join(" | ", MessageBoxes.Shown))
        ' The program would now start again (Menu [56]); the tests go on.
        Assert.True(IsNeedReRun)
        IsNeedReRun = False
        IsReindex = False

        Assert.Equal(1, CountPatients("ARCHIVED"))
        Assert.Equal(nId, CInt(DM.Patient.GetRowById1(nId)("ID")))
        Dim b As Byte() = ReadDbf("PATIENT1")
        Assert.Equal(RecordsInFile(b), BitConverter.ToInt32(b, 4))
        Assert.True(File.Exists(DbfDataPath & "PATIENT1.CDX"))
    End Sub

    ' An archive that holds no tables is refused before any data file is deleted.
    <Fact>
    Public Sub DataKeptWhenArchiveHoldsNoTables()
        Dim sArchives As String = Path.Combine(ExePath, "TESTARC2")
        If Directory.Exists(sArchives) Then Directory.Delete(sArchives, True)
        Directory.CreateDirectory(sArchives)
        Dim nId As Integer = AddPatient("KEPTLIVE")
        Dim sInfo As String = Path.Combine(sArchives, "INFO.TXT")
        File.WriteAllText(sInfo, "Version: " & pcFullVersion & vbCrLf)
        Using ps As Process = Process.Start("CABARC.EXE", "N " & Path.Combine(sArchives, "MED00001.CAB") & " " & sInfo)
            ps.WaitForExit()
        End Using
        File.Delete(sInfo)
        ' No tables are left over from an earlier restore in the work folder the archive is read into.
        If Directory.Exists(TempPath & "ARC\") Then Array.ForEach(Directory.GetFiles(TempPath & "ARC\", "*.DBF"), AddressOf File.Delete)

        Dim sArchivesPath As String = SI.ArchivesPath
        SI.ArchivesPath = sArchives & "\"
        Dim frR As New FrRestore
        frR.Show()
        SI.ArchivesPath = sArchivesPath
        Assert.Equal(1, CType(frR.Grid1.DataSource, DataView).Count)
        MessageBoxes.Queue(DialogResult.Yes)
        MessageBoxes.Queue(DialogResult.Yes)
        frR.BtRestore.PerformClick()
        Assert.StartsWith("Cannot found archive files", MessageBoxes.LastShown())
        frR.Close()
        Assert.Equal(1, CountPatients("KEPTLIVE"))
    End Sub

    ' Rule under reindex: a deleted record stays in the file, marked, until the table is packed.
    <Fact>
    Public Sub DeletedRecordGoneAfterPack()
        Dim nId As Integer = AddPatient("PACKEDAWAY")
        Assert.True(DM.Patient.DeleteRowById(nId))
        Dim b As Byte() = ReadDbf("PATIENT1")
        Assert.Equal(1, RecordState(b, "PACKEDAWAY"))

        Assert.True(Reindex(), ReindexErrors)
        b = ReadDbf("PATIENT1")
        Assert.Equal(-1, RecordState(b, "PACKEDAWAY"))
        Assert.Equal(RecordsInFile(b), BitConverter.ToInt32(b, 4))
        Assert.Equal(0, CountPatients("PACKEDAWAY"))
    End Sub

    ' Rule under reindex: DbfFixer makes the record count at byte 4 what the file holds.
    <Fact>
    Public Sub DbfFixerFixesAWrongRecordCount()
        AddPatient("FIXONE")
        AddPatient("FIXTWO")
        Dim sFile As String = DbfDataPath & "PATIENT1.DBF"
        Dim b As Byte() = ReadDbf("PATIENT1")
        Dim nRight As Integer = BitConverter.ToInt32(b, 4)
        Assert.Equal(RecordsInFile(b), nRight)

        For Each nWrong As Integer In New Integer() {nRight - 1, nRight + 7}
            Using fs As New FileStream(sFile, FileMode.Open, FileAccess.Write)
                fs.Seek(4, SeekOrigin.Begin)
                fs.Write(BitConverter.GetBytes(nWrong), 0, 4)
            End Using
            Dim oFixer As New DbfFixer
            Assert.True(oFixer.FixTable("PATIENT1", DbfDataPath))
            oFixer.Dispose()
            Assert.Equal(nRight, BitConverter.ToInt32(File.ReadAllBytes(sFile), 4))
        Next
        Assert.Equal(1, CountPatients("FIXTWO"))
        Assert.False(New DbfFixer().FixTable("NOSUCHTABLE", DbfDataPath))
    End Sub

    ' A partial record at the end (an append cut short) is not counted as a record.
    <Fact>
    Public Sub DbfFixerLeavesOutAPartialRecordAtTheEnd()
        AddPatient("FIXCUT")
        Dim sFile As String = DbfDataPath & "PATIENT1.DBF"
        Dim b As Byte() = ReadDbf("PATIENT1")
        Using fs As New FileStream(sFile, FileMode.Append, FileAccess.Write)
            fs.Write(New Byte(RecordLen(b) - 3) {}, 0, RecordLen(b) - 2)
        End Using
        Dim oFixer As New DbfFixer
        Assert.True(oFixer.FixTable("PATIENT1", DbfDataPath))
        oFixer.Dispose()
        Assert.Equal(BitConverter.ToInt32(b, 4), BitConverter.ToInt32(File.ReadAllBytes(sFile), 4))
        File.WriteAllBytes(sFile, b)
    End Sub

    ' Reindex with an empty MEDICARE table: an electronic insurance with no carrier is linked to
    ' a carrier that MEDICARE holds. The carriers other tests made are put back after.
    <Fact>
    Public Sub ElectronicInsuranceLinkedToAnExistingCarrier()
        Dim dvSaved As DataView = DM.GetData("select * from MEDICARE")
        DM.Execute("delete from MEDICARE")
        Dim IdInsur As Integer = ClaimsFixture.AddRow("INSUR", "CODE", "DATAEB", "NAME", "Data Check Insurance", "BILLTYPE", "Electronic")
        Assert.True(Reindex(), ReindexErrors)
        Dim IdMedicare As Integer = CInt(DM.GetDataRow("select IDMEDICARE from INSUR where ID=" & IdInsur.ToString)("IDMEDICARE"))
        Assert.NotEqual(0, IdMedicare)
        Assert.Equal(1, DM.GetData("select ID from MEDICARE where ID=" & IdMedicare.ToString).Count)

        DM.Execute("delete from INSUR where ID=" & IdInsur.ToString)
        DM.Execute("delete from MEDICARE")
        For Each rw As DataRow In dvSaved.Table.Rows
            DS.GetInsertCommand("MEDICARE", rw, CInt(rw("ID")), DM.GetConnection).ExecuteNonQuery()
        Next
    End Sub

    ' A fee with cents, saved after one of whole dollars, reads back with its cents
    ' once the table is loaded again (the next start; CloseConnection releases the tables).
    <Fact>
    Public Sub CentsKeptAfterWholeNumbers()
        Dim Saved As New List(Of arUbCodes.drUBCode)
        For Each nFee As Decimal In {100D, 150.25D}
            Dim UbCode As arUbCodes.drUBCode = DM.UBCodes.GetNewUBCode
            UbCode.Code = "CENTS"
            UbCode.Fee = nFee
            Assert.True(DM.UBCodes.SaveUbCode(UbCode))
            Saved.Add(UbCode)
        Next
        DM.CloseConnection()
        Assert.Equal(100D, DM.UBCodes.GetUBCode(Saved(0).Id).Fee)
        Assert.Equal(150.25D, DM.UBCodes.GetUBCode(Saved(1).Id).Fee)
    End Sub

End Class
