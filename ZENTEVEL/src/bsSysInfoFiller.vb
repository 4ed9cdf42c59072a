''' <summary>
''' Seeds the SYSINFO table with one default settings row when the table is empty. SaveDefaultData
''' counts the rows, and when the count is zero or no row comes back it inserts a row keyed by a new
''' id from Main.PK. It then closes the connection and runs Main.DS.CheckDataMedicareInsur. It
''' returns True in every case, including a failed insert.
''' </summary>
Public Class bsSysInfoFiller
    Implements IDisposable

    Public Shared Function SaveDefaultData() As Boolean

        Dim CheckTableCmd As New OleDb.OleDbCommand("select cnt(*) from SYSINFO", Main.DM.GetConnection())
        Dim CheckTableReader As OleDb.OleDbDataReader = CheckTableCmd.ExecuteReader()
        Dim FillData As Boolean
        If CheckTableReader.HasRows Then
            CheckTableReader.Read()
            Dim CntRows As Object = CheckTableReader.GetValue(0)
            ' The count may arrive as Integer or Decimal; any other type leaves FillData False, so
            ' nothing is inserted.
            If TypeOf (CntRows) Is Integer Then
                If (CType(CntRows, Integer)) = 0 Then
                    FillData = True
                End If
            ElseIf TypeOf (CntRows) Is Decimal Then
                If (CType(CntRows, Decimal)) = 0 Then
                    FillData = True
                End If
            End If
        Else
            FillData = True
        End If

        CheckTableReader.Close()

        If FillData Then

            Dim NewId As Integer = Main.PK.GetNewId()
            ' Values use xBase-style literals: .F. and .T. for logical fields and {} for an empty
            ' date.
            Dim cmdInsert As New OleDb.OleDbCommand("insert into SYSINFO (ADDRESS1, ADDRESS2, CITY, ID, IDSTATE, NAME, ZIP, ZIPEXT, CONTACT, PHONE, RECEIVER, RECEIVERID, STMNTFTR, SUBMITTER, TYPE, RATE1, RATE2, RATE3, RATE4, RATE5, YTD,STMNTFTR30,STMNTFTR60,STMNTFTR90,IS30DAYS,IS60DAYS,IS90DAYS,SUBMITTER,TYPE,YTD,ZIP,ZIPEXT,ARCPATH,ARCCOM,ISFUTURE,BACKDAYS,DEFPRN,DEFPRNPAGE,HIDE1500SC,COMPHEAD,DETMESS,ISPAN2,ISSITES,AREACODE,DATAVER,ISNPI2,ISDIFFCLM,ISDISCHECK,PARTFILE,PARTPROG,ISPART,PARTARG,LOGOPATH,AUDTRLDAYS,CREDNAME,SITEID, CREDKEY, EDIACCTID, EDIPWD) values ('','',''," & NewId.ToString & ",0, '', '', '', '', '', '', '', 'Thank you for your prompt payment', '', 1, '1','2','3','4','5',{},'','','',.F.,.F.,.F.,'',0,{},'','','','',.F.,0,'',0,.F.,.F.,.F.,.F.,.F.,'','',.T.,.F.,.F.,'','',.F.,'','' ,30,'','','','','')", Main.DM.GetConnection())

            Try
                cmdInsert.ExecuteNonQuery()
            Catch ex As Exception
                ' An insert failure is reported with the full SQL text and not rethrown, so the
                ' connection is still closed below.
                ShowError("Error in data!" & vbCr & vbCr & cmdInsert.CommandText & vbCr & vbCr & ex.Message, "Update SYSINFO")
            End Try

            Main.DM.CloseConnection()
            Main.DS.CheckDataMedicareInsur()
        End If

        Return True

    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) below.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub
End Class
