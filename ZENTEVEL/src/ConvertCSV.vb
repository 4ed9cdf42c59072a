' Imports patient, claim and procedure-line data from spreadsheet rows into database tables, using
' parameterized OleDb inserts. GetDataExcel reads a sheet into a DataView, and GetData or
' GetGrouppedData turn its rows into an arPatients list. The save methods then write
' PATIENT1/PATIENT2, CLAIMS, TRANSACT and INSURDETAILS, while GetDiag, GetProc, GetModif and
' GetPriorAut find or create reference rows by code. IdNew is a shared ID counter that several
' methods advance before inserting, so the caller has to seed it above the IDs already in use.
' dvState and dvMarital have to be filled before the state and marital lookups run.
Imports ExtUtils
Imports OleDb

Partial Public Class ConvertCSV

#Region "Public Variables"
    ''' <summary>
    ''' Owning converter; the constructor copies its two import file paths into FilePatients and
    ''' FileInsurs.
    ''' </summary>
    Public MyParent As ZENTEVELConvert
    ''' <summary>
    ''' Path copied once in the constructor; changes made later on the parent are not seen here.
    ''' </summary>
    Public FilePatients As String
    Public FileInsurs As String
    ''' <summary>
    ''' Lookup rows with CODE and ID columns, scanned linearly by GetIdState; it must be assigned
    ''' before GetData runs, because GetIdState reads its Count.
    ''' </summary>
    Public dvState As DataView
    ''' <summary>
    ''' Lookup rows with NAME and ID columns, scanned by GetIdMarital.
    ''' </summary>
    Public dvMarital As DataView
    Public dvProvs As DataView
    ''' <summary>
    ''' Option flags with their defaults: patients on, insurances off, and comma as the selected
    ''' delimiter.
    ''' </summary>
    Public IsConvertPatients As Boolean = True
    Public IsConvertInsurances As Boolean = False
    Public IsDelimiterPipe As Boolean = False
    Public IsDelimiterTab As Boolean = False
    Public IsDelimiterComma As Boolean = True
    Public IsDelimiterSemicolon As Boolean = False
    ''' <summary>
    ''' Running ID counter shared by the row builders and the find-or-create methods. GetDiag,
    ''' GetProc, GetModif, GetPriorAut, SaveTransact and CheckPatDef add one before use: if it is
    ''' 500, a new diagnosis gets ID 501. GetData and GetGrouppedData use the current value first
    ''' and add one afterwards.
    ''' </summary>
    Public IdNew As Integer
    ''' <summary>
    ''' Next numeric PAN handed out by GetGrouppedData; with 1000 the first new patient gets PAN
    ''' "1000" and the counter moves to 1001.
    ''' </summary>
    Public PanNew As Integer
    Public IsAnotherData As Boolean = False
    Public IdFacility As Integer
    Public IdProvider As Integer
    ''' <summary>
    ''' Insurance ID written into every CLAIMS row and every INSURDETAILS row this class creates.
    ''' </summary>
    Public IdInsur As Integer = 71486
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' Set by SavePatient: False when a patient with the same PAN already exists, True after both
    ''' inserts succeed.
    ''' </summary>
    Private IsPatientNew As Boolean
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Takes the converter and copies its patient and insurance file paths; other state such as
    ''' dvState and IdNew is set by the caller afterwards.
    ''' </summary>
    Public Sub New(ByVal oConv As ZENTEVELConvert)
        MyParent = oConv
        FilePatients = oConv.FileImportPatients
        FileInsurs = oConv.FileImportInsurs
    End Sub
#End Region

#Region "Save Data"

    ''' <summary>
    ''' Returns True without writing anything when a PATIENT1 row with the same trimmed, upper-cased
    ''' PAN exists, and copies that row's ID into Pat.Id so later claims attach to it. Otherwise it
    ''' inserts PATIENT1 (names, PAN, DOB as text) and then PATIENT2 (address and demographics),
    ''' both keyed by Pat.Id. It returns False when either insert throws, after showing the
    ''' exception in a message box.
    ''' </summary>
    Public Function SavePatient(ByVal Pat As arPatients.drPatient) As Boolean
        Dim dv As System.Data.DataView
        Dim s As String
        ' Trimming and upper-casing both sides makes " ab12 " match a stored "AB12".
        dv = GetDataByValue("select * from PATIENT1 where trim(upper(PAN))=?", Pat.PAN.Trim.ToUpper)
        If dv.Count > 0 Then
            ' Reusing the existing ID keeps the caller's Pat object consistent with the stored row
            ' for the claim and insurance steps that follow.
            Pat.Id = dv.Item(0)("ID")
            Me.IsPatientNew = False
            Return True
        End If
        Dim dtToday As DateTime = EMPTYDATE

        s = "insert into PATIENT1 " & _
            "(ID,FIRSTNAME,LASTNAME,MIDDLENAME,PAN,_DOB,_PROVIDER,_COPAYPRI,NLOCK,_CODEPROV) " & _
            "values (?,?,?,?,?,?,?,?,?,?)"

        ' OleDb binds ? placeholders by position, not by parameter name, so the Parameters.Add
        ' calls must follow the column list exactly; here 10 columns take 10 values.
        Dim cmdIns As OleDb.OleDbCommand = New OleDb.OleDbCommand(s, Main.DM.GetConnection)
        ' Pat.Id must already hold the new ID, as assigned from IdNew when the patient list was
        ' built.
        cmdIns.Parameters.Add("@ID", OleDbType.Integer).Value = Pat.Id
        cmdIns.Parameters.Add("@FIRSTNAME", OleDbType.VarChar).Value = Pat.FirstName
        cmdIns.Parameters.Add("@LASTNAME", OleDbType.VarChar).Value = Pat.LastName
        cmdIns.Parameters.Add("@MIDDLENAME", OleDbType.VarChar).Value = Pat.MiddleName
        cmdIns.Parameters.Add("@PAN", OleDbType.VarChar).Value = Pat.PAN
        ' PATIENT1 gets the birth date as text in the current culture's short date format, while
        ' PATIENT2 gets the same date as a Date value.
        cmdIns.Parameters.Add("@_DOB", OleDbType.VarChar).Value = Pat.DOB.ToShortDateString()
        cmdIns.Parameters.Add("@_PROVIDER", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@_COPAYPRI", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@NLOCK", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@_CODEPROV", OleDbType.VarChar).Value = ""

        Try
            cmdIns.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Er341" & vbCr & ex.ToString & vbCr & "Command: " & s & vbCr & ex.StackTrace)
            ' Returning here skips the PATIENT2 insert.
            Return False
        End Try

        s = "insert into PATIENT2 " & _
            "(ID,ADDRESS1,ADDRESS2,CITY,CONPHONE,CONREL,CONTACT,DATE," & _
            "DOB,HOMEPHONE,IDEMPLSTAT,IDMARITAL,IDPHYSPROV,IDPHYSREF," & _
            "IDSTATE,ISSIGN,SEX,SSN,WORKPHONE,ZIPCODE,ZIPEXT,NOINSUR," & _
            "SECASPRI,ISGRN,GRLASTNAME,GRFIRSTNAM,GRMIDNAME,GRADDRESS1," & _
            "GRADDRESS2,GRCITY,GRIDSTATE,GRZIPCODE,GRZIPEXT,BALANCE,ISNOTE," & _
            "IDPATGROUP, ISRETIRE) " & _
            "values (?,?,?,?,?,?,?,?," & _
            "?,?,?,?,?,?," & _
            "?,?,?,?,?,?,?,?," & _
            "?,?,?,?,?,?," & _
            "?,?,?,?,?,?,?," & _
            "?,?)"

        ' A second command for PATIENT2 on the same connection; its 37 columns, 37 placeholders
        ' and 37 parameters line up by position.
        cmdIns = New OleDb.OleDbCommand(s, Main.DM.GetConnection)
        cmdIns.Parameters.Add("@ID", OleDbType.Integer).Value = Pat.Id
        cmdIns.Parameters.Add("@ADDRESS1", OleDbType.VarChar).Value = Pat.Address1
        cmdIns.Parameters.Add("@ADDRESS2", OleDbType.VarChar).Value = Pat.Address2
        cmdIns.Parameters.Add("@CITY", OleDbType.VarChar).Value = Pat.City
        cmdIns.Parameters.Add("@CONPHONE", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@CONREL", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@CONTACT", OleDbType.VarChar).Value = Pat.Contact
        cmdIns.Parameters.Add("@DATE", OleDbType.Date).Value = Pat.Date
        cmdIns.Parameters.Add("@DOB", OleDbType.Date).Value = Pat.DOB
        cmdIns.Parameters.Add("@HOMEPHONE", OleDbType.VarChar).Value = Pat.HomePhone
        cmdIns.Parameters.Add("@IDEMPLSTAT", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDMARITAL", OleDbType.Integer).Value = 0
        ' The same Pat.IdProvider value fills both the IDPHYSPROV and IDPHYSREF columns.
        cmdIns.Parameters.Add("@IDPHYSPROV", OleDbType.Integer).Value = Pat.IdProvider
        cmdIns.Parameters.Add("@IDPHYSREF", OleDbType.Integer).Value = Pat.IdProvider
        cmdIns.Parameters.Add("@IDSTATE", OleDbType.Integer).Value = Pat.IdState
        cmdIns.Parameters.Add("@ISSIGN", OleDbType.Boolean).Value = True
        cmdIns.Parameters.Add("@SEX", OleDbType.VarChar).Value = Pat.Sex
        cmdIns.Parameters.Add("@SSN", OleDbType.VarChar).Value = Pat.SSN
        cmdIns.Parameters.Add("@WORKPHONE", OleDbType.VarChar).Value = Pat.WorkPhone
        cmdIns.Parameters.Add("@ZIPCODE", OleDbType.VarChar).Value = Pat.Zip
        cmdIns.Parameters.Add("@ZIPEXT", OleDbType.VarChar).Value = Pat.ZipExt
        cmdIns.Parameters.Add("@NOINSUR", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@SECASPRI", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISGRN", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@GRLASTNAME", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@GRFIRSTNAM", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@GRMIDNAME", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@GRADDRESS1", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@GRADDRESS2", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@GRCITY", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@GRIDSTATE", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@GRZIPCODE", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@GRZIPEXT", OleDbType.VarChar).Value = ""
        ' Balance starts at zero; UpdatePatientsBalances later overwrites it with values computed
        ' from CLAIMS.
        cmdIns.Parameters.Add("@BALANCE", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@ISNOTE", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@IDPATGROUP", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@ISRETIRE", OleDbType.Boolean).Value = False

        Try
            cmdIns.ExecuteNonQuery()
            ' Reached only when the PATIENT1 insert also succeeded, since a failure there returned
            ' early.
            SavePatient = True
            Me.IsPatientNew = True
        Catch ex As Exception
            MsgBox("Er341" & vbCr & ex.ToString & vbCr & "Command: " & s & vbCr & ex.StackTrace)
            SavePatient = False
        End Try

        Main.DM.CloseConnection()

    End Function

    ''' <summary>
    ''' Treats a claim as a duplicate when it has the same patient ID, date of service and
    ''' prior-authorization ID; in that case it copies the existing claim ID into oClaim and returns
    ''' it. Otherwise it inserts a CLAIMS row using the ID already in oClaim.Id, with most columns
    ''' zero, False or EMPTYDATE. The result is oClaim.Id on both paths; an insert error only shows
    ''' a message box.
    ''' </summary>
    Private Function SaveClaim(ByVal oClaim As blClaims.drClaim, ByVal Pat As arPatients.drPatient) As Integer

        Dim dv As System.Data.DataView
        ' The date goes into the SQL as the literal text produced by Main.DtoC, and the two IDs
        ' are concatenated as integers, so no parameters are used in this query.
        dv = Main.DM.GetData(String.Format("SELECT * FROM CLAIMS WHERE IDPATIENT = {0} AND DOS = {1} AND IDPRIORAUT={2}", Pat.Id, Main.DtoC(oClaim.DOS), oClaim.IdPriorAut))
        If dv.Count > 0 Then
            oClaim.Id = dv.Item(0)("ID")
            Return oClaim.Id
        End If

        Dim s As String = "insert into CLAIMS " & _
            "(charges1, charges2, currillnes, eprocessed, firstdate, hospfrom," & _
            " hospto, id,idclacon, idfacility, idpatient, idstate, localuse2," & _
            " medcode, origref, outsidelab,paid, processed, unfrom, unto," & _
            " filedate, lastseen, anesfrom, anesto, mininunits,minutcharg," & _
            " totalcharg, statshow, dos, balance, ispribill, issecbill, ispatbill," & _
            "ispripaid, issecpaid, ispatpaid, ispriadj, issecadj, ispaynrec, isnotbill," & _
            " patport,islawbill, islawpaid, ispatreass, idprioraut, locdate, idadmhr," & _
            " idadmtype, isub04,idbilltype, totminutes, dateproc, idordprov," & _
            " isrenaspro, idinsur, acuteman,isterbill, isindbill, isterpaid, isindpaid," & _
            " isteradj, isindadj, notbillpat, iddiagnos1,iddiagnos2, iddiagnos3, iddiagnos4," & _
            " iddiagnos5, iddiagnos6, idrefprov, idsvprov, condindex, box10d, box19, isxrays, idrendprov) " & _
            " values (?,?,?,?,?,?,?,?,?,?," & _
            "?,?,?,?,?,?,?,?,?,?," & _
            "?,?,?,?,?,?,?,?,?,?," & _
            "?,?,?,?,?,?,?,?,?,?," & _
            "?,?,?,?,?,?,?,?,?,?," & _
            "?,?,?,?,?,?,?,?,?,?," & _
            "?,?,?,?,?,?,?,?,?,?," & _
            "?,?,?,?,?,?)"

        ' 76 columns, 76 placeholders and 76 parameters, bound by position.
        Dim cmdIns As OleDb.OleDbCommand = New OleDb.OleDbCommand(s, Main.DM.GetConnection)
        cmdIns.Parameters.Add("@CHARGES1", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@CHARGES2", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@CURRILLNES", OleDbType.Date).Value = EMPTYDATE
        cmdIns.Parameters.Add("@EPROCESSED", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@FIRSTDATE", OleDbType.Date).Value = EMPTYDATE
        cmdIns.Parameters.Add("@HOSPFROM", OleDbType.Date).Value = EMPTYDATE
        cmdIns.Parameters.Add("@HOSPTO", OleDbType.Date).Value = EMPTYDATE
        ' The caller must assign oClaim.Id before calling, because this method does not draw from
        ' IdNew.
        cmdIns.Parameters.Add("@ID", OleDbType.Integer).Value = oClaim.Id
        cmdIns.Parameters.Add("@IDCLACON", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDFACILITY", OleDbType.Integer).Value = oClaim.IdFacility
        cmdIns.Parameters.Add("@IDPATIENT", OleDbType.Integer).Value = oClaim.IdPatient
        cmdIns.Parameters.Add("@IDSTATE", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@LOCALUSE2", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@MEDCODE", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@ORIGREF", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@OUTSIDELAB", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@PAID", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@PROCESSED", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@UNFROM", OleDbType.Date).Value = EMPTYDATE
        cmdIns.Parameters.Add("@UNTO", OleDbType.Date).Value = EMPTYDATE
        cmdIns.Parameters.Add("@FILEDATE", OleDbType.Date).Value = EMPTYDATE
        cmdIns.Parameters.Add("@LASTSEEN", OleDbType.Date).Value = EMPTYDATE
        cmdIns.Parameters.Add("@ANESFROM", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@ANESTO", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@MININUNITS", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@MINUTCHARG", OleDbType.Numeric).Value = 0
        ' Only the total charge, date of service, facility, patient and prior authorization come
        ' from the source; the other columns take fixed defaults.
        cmdIns.Parameters.Add("@TOTALCHARG", OleDbType.Numeric).Value = oClaim.TotalCharge
        cmdIns.Parameters.Add("@STATSHOW", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@DOS", OleDbType.Date).Value = oClaim.DOS
        cmdIns.Parameters.Add("@BALANCE", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@ISPRIBILL", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISSECBILL", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISPATBILL", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISPRIPAID", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISSECPAID", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISPATPAID", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISPRIADJ", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISSECADJ", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISPAYNREC", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISNOTBILL", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@PATPORT", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@ISLAWPAID", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISLAWBILL", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISPATREASS", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@IDPRIORAUT", OleDbType.Integer).Value = oClaim.IdPriorAut
        cmdIns.Parameters.Add("@LOCDATE", OleDbType.Date).Value = EMPTYDATE
        cmdIns.Parameters.Add("@IDADMHR", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDADMTYPE", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@ISUB04", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@IDBILLTYPE", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@TOTMINUTES", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@DATEPROC", OleDbType.Date).Value = EMPTYDATE
        cmdIns.Parameters.Add("@IDORDPROV", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@isrenaspro", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@IdInsur", OleDbType.Integer).Value = Me.IdInsur
        cmdIns.Parameters.Add("@acuteman", OleDbType.Date).Value = EMPTYDATE
        cmdIns.Parameters.Add("@isterbill", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@isindbill", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@isterpaid", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@isindpaid", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@isteradj", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@isindadj", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@notbillpat", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@iddiagnos1", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@iddiagnos2", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@iddiagnos3", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@iddiagnos4", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@iddiagnos5", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@iddiagnos6", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@idrefprov", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@idsvprov", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@condindex", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@box10d", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@box19", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@isxrays", OleDbType.Boolean).Value = False
        ' The rendering provider is the first PHYS ID in ascending order, looked up again on every
        ' claim insert.
        cmdIns.Parameters.Add("@IDRENDPROV", OleDbType.Integer).Value = CInt(Main.DM.GetDataRow("SELECT TOP 1 ID FROM PHYS ORDER BY 1")(0))

        Try
            cmdIns.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Er342" & vbCr & ex.ToString & vbCr & "Command: " & s & vbCr & ex.StackTrace)
        End Try

        Main.DM.CloseConnection()

        Return oClaim.Id

    End Function

    ''' <summary>
    ''' Writes one TRANSACT row for a procedure line of oClaim. The line gets its ID by advancing
    ''' IdNew, and that ID is written back into Line.Id. The service from and to dates are both the
    ''' claim's DOS. Only the first diagnosis and first modifier come from the line; the other slots
    ''' are zero. It returns the claim ID, not the line ID.
    ''' </summary>
    Private Function SaveTransact(ByVal oClaim As blClaims.drClaim, ByVal Line As blProcedureLines.drProcedureLine) As Integer

        IdNew += 1
        ' Writing the ID back lets the caller refer to the stored transaction row.
        Line.Id = IdNew

        Dim s As String = "insert into TRANSACT " & _
            "(COB,EMG,FAMILYPLAN,ID,IDCLAIMS,IDPATIENT,IDDIAGNOS,IDDIAGNOS2,IDDIAGNOS3," & _
            "IDDIAGNOS4,IDDIAGNOS5,IDDIAGNOS6, IDMODIF1,IDMODIF2,IDMODIF3,IDMODIF4,IDPROCCODE,IDSERVPL," & _
            "IDSERVTP,PATRESPIND,PATRESPDOL," & _
            " PATRESPPER,SERVFROM,SERVTO,UNITSCHARG,UNITSDAYS,SITE1,SITE2,SITE3,SITE4,IDUBREV,IDUBCODE,ISUB04) " & _
            "values (?,?,?,?,?,?,?,?,?," & _
            "?,?,?,?,?,?,?,?,?," & _
            "?,?,?," & _
            "?,?,?,?,?,?,?,?,?,?,?,?)"

        ' 33 columns, 33 placeholders and 33 parameters, bound by position.
        Dim cmdIns As OleDb.OleDbCommand = New OleDb.OleDbCommand(s, Main.DM.GetConnection)
        cmdIns.Parameters.Add("@COB", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@EMG", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@FAMILYPLAN", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@ID", OleDbType.Integer).Value = Line.Id
        cmdIns.Parameters.Add("@IDCLAIMS", OleDbType.Integer).Value = oClaim.Id
        cmdIns.Parameters.Add("@IDPATIENT", OleDbType.Integer).Value = oClaim.IdPatient
        cmdIns.Parameters.Add("@IDDIAGNOS", OleDbType.Integer).Value = Line.IdDiagnos1
        cmdIns.Parameters.Add("@IDDIAGNOS2", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDDIAGNOS3", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDDIAGNOS4", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDDIAGNOS5", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDDIAGNOS6", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDMODIF1", OleDbType.Integer).Value = Line.IdModif1
        cmdIns.Parameters.Add("@IDMODIF2", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDMODIF3", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDMODIF4", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDPROCCODE", OleDbType.Integer).Value = Line.IdProcCode
        cmdIns.Parameters.Add("@IDSERVPL", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDSERVTP", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@PATRESPIND", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@PATRESPDOL", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@PATRESPPER", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@SERVFROM", OleDbType.Date).Value = oClaim.DOS
        cmdIns.Parameters.Add("@SERVTO", OleDbType.Date).Value = oClaim.DOS
        cmdIns.Parameters.Add("@UNITSCHARG", OleDbType.Numeric).Value = Line.UnitsCharge
        cmdIns.Parameters.Add("@UNITSDAYS", OleDbType.Numeric).Value = Line.UnitsDays
        cmdIns.Parameters.Add("@SITE1", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@SITE2", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@SITE3", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@SITE4", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@IDUBREV", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDUBCODE", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@ISUB04", OleDbType.Boolean).Value = False

        Try
            cmdIns.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Er342" & vbCr & ex.ToString & vbCr & "Command: " & s & vbCr & ex.StackTrace)
        End Try

        Main.DM.CloseConnection()

        Return oClaim.Id

    End Function

    ''' <summary>
    ''' Inserts one active "Primary" INSURDETAILS row for the patient, with the insurer from IdInsur
    ''' and the member number from Pat.InsurIdNo; the subscriber fields stay empty and ASSAME is
    ''' True. Returns True only when the insert succeeds.
    ''' </summary>
    Private Function SaveInsurDetails(ByVal Pat As arPatients.drPatient) As Boolean
        Dim s As String

        ' This local variable hides the IdNew field, so the ID here comes from Main.PK.GetNewId
        ' and the shared counter does not move.
        Dim IdNew As Integer = Main.PK.GetNewId()

        'Primary Insurance Command
        s = "insert into INSURDETAILS " & _
            "(ID,IDPATIENT,INSTYPE,ISACTIVE,IDINSUR,IDNO,GROUPNO, " & _
            "EMPLOYER, STDATE, EXPDATE, " & _
            " COPAYIND, COPAYDOL, COPAYPER," & _
            "ASSAME, LASTNAME, FIRSTNAM, ADDRESS, CITY, IDSTATE, " & _
            " ZIPCODE, ZIPEXT, IDPATINS, ISSIGN, DOB, SEX ) " & _
            "values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
        Dim cmd As New OleDb.OleDbCommand(s, Main.DM.GetConnection())
        cmd.Parameters.Add("@ID", OleDb.OleDbType.Integer).Value = IdNew
        cmd.Parameters.Add("@IDPATIENT", OleDb.OleDbType.Integer).Value = Pat.Id
        cmd.Parameters.Add("@INSTYPE", OleDb.OleDbType.VarChar).Value = "Primary"
        cmd.Parameters.Add("@ISACTIVE", OleDb.OleDbType.Boolean).Value = True
        cmd.Parameters.Add("@IDINSUR", OleDb.OleDbType.Integer).Value = IdInsur
        cmd.Parameters.Add("@IDNO", OleDb.OleDbType.VarChar).Value = Pat.InsurIdNo
        cmd.Parameters.Add("@GROUPNO", OleDb.OleDbType.VarChar).Value = ""
        cmd.Parameters.Add("@EMPLOYER", OleDb.OleDbType.VarChar).Value = ""
        cmd.Parameters.Add("@STDATE", OleDb.OleDbType.Date).Value = EMPTYDATE
        cmd.Parameters.Add("@EXPDATE", OleDb.OleDbType.Date).Value = EMPTYDATE
        cmd.Parameters.Add("@COPAYIND", OleDb.OleDbType.Boolean).Value = False
        cmd.Parameters.Add("@COPAYDOL", OleDb.OleDbType.Numeric).Value = 0
        cmd.Parameters.Add("@COPAYPER", OleDb.OleDbType.Numeric).Value = 0
        cmd.Parameters.Add("@ASSAME", OleDb.OleDbType.Boolean).Value = True
        cmd.Parameters.Add("@LASTNAME", OleDb.OleDbType.VarChar).Value = ""
        cmd.Parameters.Add("@FIRSTNAM", OleDb.OleDbType.VarChar).Value = ""
        cmd.Parameters.Add("@ADDRESS", OleDb.OleDbType.VarChar).Value = ""
        cmd.Parameters.Add("@CITY", OleDb.OleDbType.VarChar).Value = ""
        cmd.Parameters.Add("@IDSTATE", OleDb.OleDbType.Integer).Value = 0
        cmd.Parameters.Add("@ZIPCODE", OleDb.OleDbType.VarChar).Value = ""
        cmd.Parameters.Add("@ZIPEXT", OleDb.OleDbType.VarChar).Value = ""
        cmd.Parameters.Add("@IDPATINS", OleDb.OleDbType.Integer).Value = 1094
        cmd.Parameters.Add("@ISSIGN", OleDb.OleDbType.Boolean).Value = False
        cmd.Parameters.Add("@DOB", OleDb.OleDbType.Date).Value = EMPTYDATE
        cmd.Parameters.Add("@SEX", OleDb.OleDbType.VarChar).Value = ""

        Try
            cmd.ExecuteNonQuery()
            SaveInsurDetails = True
        Catch ex As Exception
            MsgBox("Er341" & vbCr & ex.ToString & vbCr & "Command: " & s & vbCr & ex.StackTrace)
            SaveInsurDetails = False
        End Try

        Main.DM.CloseConnection()

    End Function
#End Region

#Region "Convert Codes"

    ''' <summary>
    ''' Find-or-create for a prior-authorization code. A blank or all-space value returns 0. An
    ''' existing row is matched on its trimmed, upper-cased CODE. Otherwise a new row is inserted
    ''' with the next IdNew, up to 10 visits, a limit date 100 days after the run, one visit counted
    ''' and no patient yet. The new ID is returned even if the insert fails.
    ''' </summary>
    Private Function GetPriorAut(ByVal sValue As String) As Integer
        Dim dv As System.Data.DataView
        Dim lngId As Integer

        If sValue.Trim = "" Then
            Return 0
        End If

        ' With " pa7 " the lookup and the stored code are both "PA7", so a later call with "Pa7"
        ' finds this row.
        dv = GetDataByValue("select * from PRIORAUT where trim(upper(CODE))=?", sValue.Trim.ToUpper)
        If dv.Count > 0 Then
            Return dv.Item(0)("ID")
        End If

        IdNew += 1
        lngId = IdNew

        Dim s As String = "insert into PRIORAUT (ID, IDPATIENT, CODE,MAXVISITS, MAXDATE, VISITED, ISDISABLED , DESCRP) values " & _
                "(?,?,?,?,?,?,?,?)"

        Dim cmdIns As New OleDb.OleDbCommand(s, Main.DM.GetConnection)
        cmdIns.Parameters.Add("@ID", OleDbType.Integer).Value = lngId
        ' Patient 0 here; CheckPriorAut later sets IDPATIENT once the patient ID is known.
        cmdIns.Parameters.Add("@IDPATIENT", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@CODE", OleDbType.VarChar).Value = sValue.Trim.ToUpper
        cmdIns.Parameters.Add("@MAXVISITS", OleDbType.Numeric).Value = 10
        cmdIns.Parameters.Add("@MAXDATE", OleDbType.Date).Value = Today.AddDays(100)
        cmdIns.Parameters.Add("@VISITED", OleDbType.Numeric).Value = 1
        cmdIns.Parameters.Add("@ISDISABLED", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@DESCRP", OleDbType.VarChar).Value = ""

        Try
            cmdIns.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Er342" & vbCr & ex.ToString & vbCr & "Command: " & s & vbCr & ex.StackTrace)
        End Try

        Main.DM.CloseConnection()

        Return lngId
    End Function

    ''' <summary>
    ''' Links a prior-authorization row to a patient by setting its IDPATIENT to Pat.Id. Nothing
    ''' happens when Pat.IdPriorAut is 0, which GetPriorAut returns for a blank code. The result is
    ''' 0 on every path.
    ''' </summary>
    Private Function CheckPriorAut(ByVal Pat As arPatients.drPatient) As Integer
        If Pat.IdPriorAut = 0 Then
            Return 0
        End If
        Dim cmdIns As OleDb.OleDbCommand = Nothing
        ' Both values are integers converted to text, so the SQL is built by concatenation rather
        ' than with parameters.
        Dim s As String = "update PRIORAUT set IDPATIENT=" & Pat.Id.ToString & " where ID=" & Pat.IdPriorAut.ToString
        cmdIns = New OleDb.OleDbCommand(s, Main.DM.GetConnection)

        Try
            cmdIns.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Er342" & vbCr & ex.ToString & vbCr & "Command: " & s & vbCr & ex.StackTrace)
        End Try

        Main.DM.CloseConnection()

        Return 0
    End Function

    ''' <summary>
    ''' Records the patient's prior authorization in PATDEF, a table keyed by the patient ID. An
    ''' existing row is updated. A missing one is inserted with all other defaults zero, empty or
    ''' EMPTYDATE. Values below 1 for Pat.IdPriorAut skip all work, and the result is always 0.
    ''' </summary>
    Private Function CheckPatDef(ByVal Pat As arPatients.drPatient) As Integer

        If Pat.IdPriorAut < 1 Then
            Return 0
        End If
        Dim lngId As Integer
        Dim dv As DataView = Main.DM.GetData("select * from PATDEF where ID=" & Pat.Id.ToString)
        If dv.Count > 0 Then
            lngId = CInt(dv.Item(0).Item("ID"))
            Dim s As String = "update PATDEF set IDPRIORAUT=" & _
                                                    Pat.IdPriorAut.ToString & " where ID=" & Pat.Id.ToString
            Dim cmdDef As OleDbCommand = New OleDbCommand(s, Main.DM.GetConnection)
            Try
                cmdDef.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("Er342" & vbCr & ex.ToString & vbCr & "Command: " & s & vbCr & ex.StackTrace)
            End Try

            Main.DM.CloseConnection()
        Else
            ' The insert branch advances IdNew by one even though the new row uses Pat.Id as its
            ' key, so the next generated ID skips a number.
            Me.IdNew += 1
            lngId = Me.IdNew
            Dim sSql As String = "insert into PATDEF " & _
                                 "(ID, IDDIAGNOS1, IDDIAGNOS2, IDDIAGNOS3, IDDIAGNOS4, " & _
                                 "LASTSEEN, CURILL, IDCONDREL, IDSTATE, NOTBILL, " & _
                                 "SITE1, SITE2, SITE3, SITE4, IDPRIORAUT, BOX19, " & _
                                 "LOCDATE, IDDIAGNOS5, IDDIAGNOS6, CLIAID, RECALL) " & _
                                 "values (?,?,?,?,?,?,?,?,?,?," & _
                                 "?,?,?,?,?,?,?,?,?,?,?)"
            Dim cmd As String
            cmd = sSql
            ' 21 columns and 21 placeholders; parameters bind by position, so the last value fills
            ' RECALL.
            Dim cmdIns As New OleDb.OleDbCommand(cmd, Main.DM.GetConnection)
            cmdIns.Parameters.Add("@ID", OleDbType.Integer).Value = Pat.Id
            cmdIns.Parameters.Add("@IDDIAGNOS1", OleDbType.Integer).Value = 0
            cmdIns.Parameters.Add("@IDDIAGNOS2", OleDbType.Integer).Value = 0
            cmdIns.Parameters.Add("@IDDIAGNOS3", OleDbType.Integer).Value = 0
            cmdIns.Parameters.Add("@IDDIAGNOS4", OleDbType.Integer).Value = 0
            cmdIns.Parameters.Add("@LASTSEEN", OleDbType.Date).Value = EMPTYDATE
            cmdIns.Parameters.Add("@CURILL", OleDbType.Date).Value = EMPTYDATE
            cmdIns.Parameters.Add("@IDCONDREL", OleDbType.Integer).Value = 0
            cmdIns.Parameters.Add("@IDSTATE", OleDbType.Integer).Value = 0
            cmdIns.Parameters.Add("@NOTBILL", OleDbType.Boolean).Value = False
            cmdIns.Parameters.Add("@SITE1", OleDbType.VarChar).Value = ""
            cmdIns.Parameters.Add("@SITE2", OleDbType.VarChar).Value = ""
            cmdIns.Parameters.Add("@SITE3", OleDbType.VarChar).Value = ""
            cmdIns.Parameters.Add("@SITE4", OleDbType.VarChar).Value = ""
            cmdIns.Parameters.Add("@IDPRIORAUT", OleDbType.Integer).Value = Pat.IdPriorAut
            cmdIns.Parameters.Add("@BOX19", OleDbType.VarChar).Value = ""
            cmdIns.Parameters.Add("@LOCDATE", OleDbType.Date).Value = EMPTYDATE
            cmdIns.Parameters.Add("@IDDIAGNOS5", OleDbType.Integer).Value = 0
            cmdIns.Parameters.Add("@IDDIAGNOS6", OleDbType.Integer).Value = 0
            cmdIns.Parameters.Add("@CLIAID", OleDbType.VarChar).Value = ""
            cmdIns.Parameters.Add("@LOCDATE", OleDbType.Date).Value = EMPTYDATE

            Try
                cmdIns.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("Er342" & vbCr & ex.ToString & vbCr & "Command: " & cmd & vbCr & ex.StackTrace)
            End Try

            Main.DM.CloseConnection()
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Find-or-create for a diagnosis code, following the same pattern as GetPriorAut. A blank
    ''' value returns 0, a match on the trimmed, upper-cased CODE returns the existing ID, and
    ''' otherwise a DIAGNOS row with an empty name is inserted under the next IdNew, whose value is
    ''' returned.
    ''' </summary>
    Private Function GetDiag(ByVal sValue As String) As Integer
        Dim dv As System.Data.DataView
        Dim lngId As Integer

        If sValue.Trim = "" Then
            Return 0
        End If

        dv = GetDataByValue("select * from DIAGNOS where trim(upper(CODE))== ?", sValue.Trim.ToUpper)
        If dv.Count > 0 Then
            Return dv.Item(0)("ID")
        End If

        IdNew += 1
        lngId = IdNew

        Dim s As String = "insert into DIAGNOS (ID, CODE, INFORMAL,NAME,CSTATUS, SCUT, ISINACTIVE) values " & _
                "(?,?,?,?,?,?,?)"

        Dim cmdIns As New OleDb.OleDbCommand(s, Main.DM.GetConnection)
        cmdIns.Parameters.Add("@ID", OleDbType.Integer).Value = lngId
        ' The code is stored upper-cased, so later lookups for the same code find this row
        ' whatever its case.
        cmdIns.Parameters.Add("@CODE", OleDbType.VarChar).Value = sValue.Trim.ToUpper
        cmdIns.Parameters.Add("@INFORMAL", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@NAME", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@CSTATUS", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@SCUT", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@ISINACTIVE", OleDbType.Boolean).Value = False

        Try
            cmdIns.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Er342" & vbCr & ex.ToString & vbCr & "Command: " & s & vbCr & ex.StackTrace)
        End Try

        Main.DM.CloseConnection()

        Return lngId

    End Function

    ''' <summary>
    ''' Find-or-create for a procedure code in PROCCODE. Blank returns 0, a match returns the
    ''' existing ID, and otherwise a row with the code and 21 zero, False or empty columns is
    ''' inserted under the next IdNew.
    ''' </summary>
    Private Function GetProc(ByVal sValue As String) As Integer
        Dim dv As System.Data.DataView
        Dim lngId As Integer

        If sValue.Trim = "" Then
            Return 0
        End If

        dv = GetDataByValue("select * from PROCCODE where trim(upper(CODE))== ?", sValue.Trim.ToUpper)
        If dv.Count > 0 Then
            Return dv.Item(0)("ID")
        End If

        IdNew += 1
        lngId = IdNew

        Dim s As String = "insert into PROCCODE (ID,CODE,COST,DOLLARS,FLATRATE,INFORMAL,ISDOLLARS,NAME,NAME2,PERCOM,TYPE,UNIT,UNITTYPE,SCUT,ISNOTBILL,ISTAX,TAX,IDMODIF,IDMODIF2,ISCANCELVS,ACTCOST,ISPRN1500) values " & _
                         "(?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"

        Dim cmdIns As New OleDb.OleDbCommand(s, Main.DM.GetConnection)

        cmdIns.Parameters.Add("@ID", OleDbType.Integer).Value = lngId
        cmdIns.Parameters.Add("@CODE", OleDbType.VarChar).Value = sValue.Trim.ToUpper
        cmdIns.Parameters.Add("@COST", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@DOLLARS", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@FLATRATE", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@INFORMAL", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISDOLLARS", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@NAME", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@NAME2", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@PERCOM", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@TYPE", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@UNIT", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@UNITTYPE", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@SCUT", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@ISNOTBILL", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ISTAX", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@TAX", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@IDMODIF", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@IDMODIF2", OleDbType.Integer).Value = 0
        cmdIns.Parameters.Add("@ISCANCELVS", OleDbType.Boolean).Value = False
        cmdIns.Parameters.Add("@ACTCOST", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@ISPRN1500", OleDbType.Boolean).Value = False

        Try
            cmdIns.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Er342" & vbCr & ex.ToString & vbCr & "Command: " & s & vbCr & ex.StackTrace)
        End Try

        Main.DM.CloseConnection()

        Return lngId

    End Function

    ''' <summary>
    ''' Find-or-create for a modifier code in MODIFIER, following the same blank, lookup and insert
    ''' steps as GetDiag, with an empty name and zero unit adjustments.
    ''' </summary>
    Private Function GetModif(ByVal sValue As String) As Integer
        Dim dv As System.Data.DataView
        Dim lngId As Integer

        If sValue.Trim = "" Then
            Return 0
        End If

        dv = GetDataByValue("select * from MODIFIER where trim(upper(CODE))==?", sValue.Trim.ToUpper)
        If dv.Count > 0 Then
            Return dv.Item(0)("ID")
        End If

        IdNew += 1
        lngId = IdNew

        Dim s As String = "insert into MODIFIER (ID,CODE,NAME,UNITADJ,UNITADJPER) values " & _
                "(?,?,?,?,?)"

        Dim cmdIns As New OleDb.OleDbCommand(s, Main.DM.GetConnection)
        cmdIns.Parameters.Add("@ID", OleDbType.Integer).Value = lngId
        cmdIns.Parameters.Add("@CODE", OleDbType.VarChar).Value = sValue.Trim.ToUpper
        cmdIns.Parameters.Add("@NAME", OleDbType.VarChar).Value = ""
        cmdIns.Parameters.Add("@UNITADJ", OleDbType.Numeric).Value = 0
        cmdIns.Parameters.Add("@UNITADJPER", OleDbType.Numeric).Value = 0

        Try
            cmdIns.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Er342" & vbCr & ex.ToString & vbCr & "Command: " & s & vbCr & ex.StackTrace)
        End Try

        Main.DM.CloseConnection()

        Return lngId
    End Function

#End Region

#Region "Kollback"
    ''' <summary>
    ''' Returns, as text, the insurer ID of the first INSURDETAILS row whose idno equals the
    ''' argument exactly. With no matching row, indexing item 0 of the empty view throws instead of
    ''' returning an empty value.
    ''' </summary>
    Private Function GetIdInsur(ByVal idno As String) As String
        Dim s As String = _
            "SELECT TOP 1 idinsur FROM insurdetails WHERE idno = ? ORDER BY idno"
        Return GetDataByValue(s, idno).Item(0).Item(0).ToString
    End Function

    ''' <summary>
    ''' Recomputes PATIENT2.BALANCE from CLAIMS. Each claim's patient ID and balance go to
    ''' arPatsBalances.AddBalance, and then each collected entry's Balance is written to its patient
    ''' with a concatenated UPDATE. A NULL IDPATIENT or BALANCE makes CInt or CDec throw. The result
    ''' is True whenever no exception escapes.
    ''' </summary>
    Private Function UpdatePatientsBalances() As Boolean
        Dim dv As System.Data.DataView
        Dim oPatsBalance As New arPatsBalances
        Dim i As Integer

        dv = Main.DM.GetData("select IDPATIENT,BALANCE from CLAIMS")
        For i = 0 To dv.Count - 1
            oPatsBalance.AddBalance(CInt(dv.Item(i).Item("IDPATIENT")), CDec(dv.Item(i).Item("BALANCE")))
        Next
        dv.Dispose()
        dv = Nothing

        For i = 0 To oPatsBalance.Count - 1
            Main.DM.Execute( _
            "update PATIENT2 set BALANCE=" + oPatsBalance.Item(i).Balance.ToString + _
                " where ID=" + oPatsBalance.Item(i).Id.ToString)
        Next
        Return True
    End Function
#End Region

#Region "Get Data"

    ''' <summary>
    ''' Returns the trimmed text before the first comma, or the whole trimmed name when there is no
    ''' comma; "DOE , JANE" gives "DOE".
    ''' </summary>
    Private Function GetLastName(ByVal sName As String) As String
        sName = sName.Trim

        Dim s As String = ""
        If sName.IndexOf(",") > -1 Then
            s = sName.Substring(0, sName.IndexOf(",")).Trim
        Else
            s = sName.Trim
        End If
        Return s
    End Function

    ''' <summary>
    ''' Returns the trimmed text after the first comma, or "" when there is none; "DOE,JANE A" gives
    ''' "JANE A".
    ''' </summary>
    Private Function GetFirstName(ByVal sName As String) As String
        Dim s As String = ""
        sName = sName.Trim
        If sName.IndexOf(",") > -1 Then
            s = sName.Substring(sName.IndexOf(",") + 1).Trim
        Else
            s = ""
        End If
        Return s
    End Function

    ''' <summary>
    ''' Builds one patient per sheet row from separate name, address, DOB, SSN, phone and PAN
    ''' columns. The loop starts at index 1, so the view's first row is never read. Each patient
    ''' takes the current IdNew, and the counter is then advanced. For example, IdNew 200 with rows
    ''' 1 to 3 gives IDs 200, 201 and 202 and leaves IdNew at 203.
    ''' </summary>
    Private Function GetData(ByVal dvPats As DataView) As arPatients
        Dim i As Integer

        Dim dr As DataRowView

        Dim oPats As New arPatients()
        Dim Pat As arPatients.drPatient = Nothing

        For i = 1 To dvPats.Count - 1 Step 1
            dr = dvPats.Item(i)
            oPats.AddPatient(IdNew)

            oPats.ItemLast.FirstName = Main.GetStr(dr("PATIENT FIRST NAME"))
            oPats.ItemLast.LastName = Main.GetStr(dr("PATIENT LAST NAME"))
            oPats.ItemLast.MiddleName = Main.GetStr(dr("PATIENT MI"))
            oPats.ItemLast.Address1 = Main.GetStr(dr("ADDRESS 1"))
            oPats.ItemLast.Address2 = Main.GetStr(dr("ADDRESS 2"))
            oPats.ItemLast.City = Main.GetStr(dr("CITY"))
            ' STATE and DOB go through CStr, so a NULL cell in either throws, while the
            ' Main.GetStr columns do not.
            oPats.ItemLast.IdState = GetIdState(CStr(dr("STATE")))
            oPats.ItemLast.Zip = Main.GetStr(dr("ZIP"))
            ' DateTime.Parse uses the current culture and throws on blank or unreadable dates.
            oPats.ItemLast.DOB = DateTime.Parse(CStr(dr("DOB")))
            oPats.ItemLast.SSN = Main.GetStr(dr("SSN"))
            ' GetPhone normalizes the phone text, for example "312-555-1234" to "(312) 555-1234".
            oPats.ItemLast.HomePhone = GetPhone(Main.GetStr(dr("HOME PHONE")))
            oPats.ItemLast.PAN = Main.GetStr(dr("PAN"))
            IdNew += 1
        Next

        Return oPats

    End Function

    ''' <summary>
    ''' Merges several sheet rows for the same person into one patient, keyed by the upper-cased,
    ''' trimmed PATIENT NAME. The first row seen for a name creates the patient with the next IdNew
    ''' and a PAN from PanNew. Every row, the first included, then fills SSN, address, city, zip and
    ''' DOB from its non-null cells, so later rows overwrite earlier values. As in GetData, row 0 is
    ''' skipped.
    ''' </summary>
    Private Function GetGrouppedData(ByVal dvPats As DataView) As arPatients
        Dim i As Integer

        Dim dr As DataRowView

        Dim oPats As New arPatients()
        Dim Pat As arPatients.drPatient = Nothing

        Dim IsFound As Boolean
        Dim Ind As Integer

        For i = 1 To dvPats.Count - 1 Step 1
            IsFound = False
            Ind = -1
            dr = dvPats.Item(i)
            Dim sName As String = CStr(dr("PATIENT NAME")).Trim
            ' A linear search over the patients already built, so the cost grows with the square
            ' of the number of distinct names.
            For j As Integer = 0 To oPats.Count - 1
                ' FullName is stored upper-cased, which makes " Doe, Jane " and "DOE, JANE" match
                ' the same patient.
                If oPats.Item(j).FullName = sName.ToUpper Then
                    IsFound = True
                    Ind = j
                    Exit For
                End If
            Next
            If Not IsFound Then
                oPats.AddPatient(IdNew)
                oPats.ItemLast.FullName = sName.ToUpper
                ' The name must contain a comma. Without one, the LastName Substring(0, -1)
                ' throws. Spaces around the first name are trimmed: "SMITH, JOHN" gives
                ' "JOHN".
                oPats.ItemLast.FirstName = sName.Substring(sName.IndexOf(",") + 1).Trim
                oPats.ItemLast.LastName = sName.Substring(0, sName.IndexOf(","))
                oPats.ItemLast.MiddleName = ""
                ' Generated PANs are plain numbers taken from PanNew, unlike the letter-based
                ' codes of CalcNewPAN.
                oPats.ItemLast.PAN = PanNew.ToString
                Ind = oPats.Count - 1
                IdNew += 1
                PanNew += 1
            End If

            ' The empty Then branch leaves a value from an earlier row in place when this row's
            ' cell is NULL.
            If TypeOf dr("SSN") Is DBNull Then
            Else
                Dim sValue As String = CheckSSN(CStr(dr("SSN")))
                ' "Unknown" is treated as no data and never overwrites a stored value.
                If sValue <> "Unknown" Then
                    oPats.Item(Ind).SSN = sValue
                End If
            End If
            If TypeOf dr("ADDRESS1") Is DBNull Then
            Else
                Dim sValue As String = CStr(dr("ADDRESS1"))
                If sValue <> "Unknown" Then
                    oPats.Item(Ind).Address1 = sValue
                End If
            End If
            If TypeOf dr("CSZ") Is DBNull Then
            Else
                Dim sValue As String = CStr(dr("CSZ"))
                ' The city is the text before the first comma and the zip is the last five
                ' characters. "SPRINGFIELD, IL 62704" gives "SPRINGFIELD" and "62704". The value
                ' must contain a comma and end with the five-digit zip.
                If sValue <> "" AndAlso sValue <> "Unknown" Then
                    If sValue.Length > 4 Then
                        oPats.Item(Ind).City = sValue.Substring(0, sValue.IndexOf(","))
                        oPats.Item(Ind).Zip = sValue.Substring(sValue.Length - 5)
                    End If
                End If
            End If
            If TypeOf dr("DOB") Is DBNull Then
            Else
                ' Each non-null DOB replaces the previous one, so the last such row for a name
                ' wins.
                Dim dtValue As DateTime = DateTime.Parse(CStr(dr("DOB")))
                oPats.Item(Ind).DOB = dtValue
            End If
        Next
        Return oPats

    End Function

    ''' <summary>
    ''' Runs a query that has exactly one ? placeholder, binding sValue to it as VarChar. The
    ''' adapter fills a new DataTable, the shared connection is closed, and a view over that table
    ''' is returned, so callers can read it after the close.
    ''' </summary>
    Private Function GetDataByValue(ByVal sSql As String, ByVal sValue As String) As DataView
        Dim cmdSel As New OleDbCommand(sSql, Main.DM.GetConnection)
        cmdSel.Parameters.Add("@VALUE", OleDbType.VarChar).Value = sValue
        Dim dtSel As New DataTable
        Dim daSel As New OleDbDataAdapter(cmdSel)
        daSel.Fill(dtSel)
        Main.DM.CloseConnection()
        Return New DataView(dtSel)
    End Function

#End Region

#Region "Addjustments"

    ''' <summary>
    ''' Opens the workbook through the Jet OLE DB provider, reads the sheet DATA$ ordered by PATIENT
    ''' LAST NAME, and copies every row into a DataTable with the sheet's column names and types.
    ''' When ExecuteReader fails, the connection is closed and the exception is rethrown. A failure
    ''' while reading shows an error and returns Nothing, so callers must handle both outcomes.
    ''' </summary>
    Private Function GetDataExcel(ByVal sFile As String) As DataView
        Dim dv As DataView
        Dim cmd As OleDbCommand
        Dim connexcel As OleDbConnection

        connexcel = New OleDbConnection( _
            "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _
                sFile + ";Extended Properties=Excel 8.0;")
        connexcel.Open()

        cmd = New OleDbCommand( _
        "select * from [DATA$] order by [PATIENT LAST NAME]", connexcel)
        Dim drr As OleDbDataReader = Nothing
        Try
            drr = cmd.ExecuteReader
        Catch ex As Exception
            connexcel.Close()
            Throw
        End Try

        Dim dtData As New DataTable("DATA")
        For i As Integer = 0 To drr.FieldCount - 1
            dtData.Columns.Add(drr.GetName(i), drr.GetFieldType(i))
        Next i

        ' One buffer is reused for every row; this works because Rows.Add copies the values into a
        ' new DataRow.
        Dim rowValues(drr.FieldCount - 1) As Object

        Try
            While drr.Read
                drr.GetValues(rowValues)
                dtData.Rows.Add(rowValues)
            End While
        Catch ex As Exception
            ShowError("Command failed" & en & ex.ToString & en & ex.StackTrace)
            drr.Close()
            connexcel.Close()
            Return Nothing
        End Try

        dv = New DataView(dtData)

        drr.Close()
        connexcel.Close()

        Return dv

    End Function

    ''' <summary>
    ''' Strips hyphens, spaces and parentheses, then formats by length. Seven digits give "(   )
    ''' 555-1234" and ten digits give "(312) 555-1234". Any other length is appended raw after "(
    ''' ) ". Empty input returns the blank mask held in sRet.
    ''' </summary>
    Private Function GetPhone(ByVal sValue As String) As String
        Dim sRet As String = "(   )                   "
        sValue = sValue.Replace("-", "")
        sValue = sValue.Replace(" ", "")
        sValue = sValue.Replace("(", "")
        sValue = sValue.Replace(")", "").Trim
        If sValue.Length = 0 Then
            Return sRet
        End If
        If sValue.Length = 7 Then
            sRet = "(   ) " + sValue.Substring(0, 3) + "-" + sValue.Substring(3)
            Return sRet
        End If
        If sValue.Length = 10 Then
            sRet = "(" + sValue.Substring(0, 3) + ") " & sValue.Substring(3, 3) + "-" + sValue.Substring(6)
            Return sRet
        End If
        sRet = "(   ) " + sValue
        Return sRet
    End Function

    ''' <summary>
    ''' Returns the part after the first hyphen, so "60614-1234" gives "1234". A hyphen at index 0
    ''' or no hyphen gives "".
    ''' </summary>
    Private Function GetZipExt(ByVal sZip As String) As String
        Dim s As String = ""
        If sZip.IndexOf("-") > 0 Then
            s = sZip.Substring(sZip.IndexOf("-") + 1)
        End If
        Return s
    End Function

    ''' <summary>
    ''' Returns the part before the first hyphen, so "60614-1234" gives "60614"; without a hyphen
    ''' after index 0 the input comes back unchanged.
    ''' </summary>
    Private Function GetZip(ByVal sZip As String) As String
        If sZip.IndexOf("-") > 0 Then
            sZip = sZip.Substring(0, sZip.IndexOf("-"))
        End If
        Return sZip
    End Function

    ''' <summary>
    ''' Parses with the current culture; invalid text throws instead of returning a default.
    ''' </summary>
    Private Function GetDate(ByVal sDate As String) As DateTime
        Dim dt As DateTime

        dt = DateTime.Parse(sDate)

        Return dt
    End Function

    ''' <summary>
    ''' Maps a state code to its ID through dvState by exact match on CODE after trimming and
    ''' upper-casing, so " il " matches "IL". Nothing and unmatched codes both return 0.
    ''' </summary>
    Private Function GetIdState(ByVal sState As String) As Integer
        Dim i As Integer

        If sState Is Nothing Then
            Return 0
        End If
        sState = sState.ToUpper.Trim
        Dim lngId As Integer = 0

        For i = 0 To dvState.Count - 1
            If CStr(dvState.Item(i).Item("CODE")) = sState Then
                lngId = CInt(dvState.Item(i).Item("ID"))
                Return lngId
            End If
        Next
        Return lngId
    End Function

    ''' <summary>
    ''' Looks the name up in dvMarital without regard to case or surrounding spaces. If that fails
    ''' and the value is "WIDOW", it tries again as "WIDOWED". An unmatched name shows a message and
    ''' returns 0. A Nothing argument throws on ToUpper.
    ''' </summary>
    Private Function GetIdMarital(ByVal sMarital As String) As Integer
        Dim i As Integer

        For i = 0 To dvMarital.Count - 1
            If sMarital.ToUpper.Trim = CStr(dvMarital.Item(i).Item("NAME")).ToUpper.Trim Then
                Return dvMarital.Item(i).Item("ID")
            End If
        Next
        If sMarital.ToUpper.Trim = "WIDOW" Then
            sMarital = "WIDOWED"
        End If
        For i = 0 To dvMarital.Count - 1
            If sMarital.ToUpper.Trim = CStr(dvMarital.Item(i).Item("NAME")).ToUpper.Trim Then
                Return dvMarital.Item(i).Item("ID")
            End If
        Next
        ms("Not found marital:" + sMarital)
        Return 0
    End Function

    ''' <summary>
    ''' Builds a PAN from the first three characters of the last name and two of the first, as
    ''' returned by Main.Left and upper-cased, plus a counter suffix. It returns the first candidate
    ''' with no exact PAN match in PATIENT1. A blank name part, or all 101 tries taken, gives "".
    ''' </summary>
    Private Function CalcNewPAN(ByVal sLastName As String, ByVal sFirstName As String) As String
        Dim i As Integer
        Dim s As String, sPAN As String
        Dim sRet As String
        sRet = ""

        If sLastName.Trim = "" Or sFirstName.Trim = "" Then
            Return sRet
        End If

        s = (Main.Left(sLastName.Trim, 3) + Main.Left(sFirstName.Trim, 2)).ToUpper
        i = 0
        Do

            ' "D2" is a minimum width, so the suffixes run 00, 01 … 99 and then 100 on the last
            ' try.
            sPAN = s + i.ToString("D2")
            If CInt(GetDataByValue("select count(ID) from PATIENT1 where PAN=?", sPAN).Item(0).Item(0)) = 0 Then
                sRet = sPAN
                Return sRet
            End If
            i += 1
        Loop Until i > 100
        Return sRet

    End Function

    Private Sub ZapDbf(ByVal sTable As String)

        ' Sends the engine a script that opens the table exclusively and ZAPs it, removing every
        ' row; the exclusive open fails while another connection has the table in use.
        Main.DM.Execute("EXECSCRIPT([USE " + sTable + " EXCLUSIVE]+chr(13)+[ZAP])")

    End Sub

    ''' <summary>
    ''' When the text is longer than nMax and has a double space after its first character, every
    ''' pair of spaces is collapsed and the check runs again. "A    B" with nMax 3 becomes "A  B"
    ''' and then "A B". The text is never cut, so the result can still exceed nMax.
    ''' </summary>
    Private Function CheckInternalSpace(ByVal sValue As String, ByVal nMax As Integer) As String
        Dim sNew As String

        sNew = sValue
        If sNew.Length > nMax Then
            If sNew.IndexOf("  ") > 0 Then
                sNew = sNew.Replace("  ", " ")
                sNew = CheckInternalSpace(sNew, nMax)
            End If
        End If
        Return sNew

    End Function

    ''' <summary>
    ''' Removes every hyphen when the first one is not at index 0, so "123-45-6789" gives
    ''' "123456789".
    ''' </summary>
    Private Function CheckSSN(ByVal sValue As String) As String
        Dim sNew As String

        sNew = sValue
        If sNew.IndexOf("-") > 0 Then
            sNew = sNew.Replace("-", "")
        End If
        Return sNew

    End Function

    ''' <summary>
    ''' Any parse failure, including empty or Nothing input, gives 0 instead of throwing; parsing
    ''' uses the current culture.
    ''' </summary>
    Private Function GetDecimal(ByVal sValue As String) As Decimal
        Try
            Return Decimal.Parse(sValue)
        Catch ex As Exception
            Return 0
        End Try
    End Function

#End Region

End Class
