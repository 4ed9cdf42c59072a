''' <summary>
''' Extends bsDbfDataset for the USERS table, where each user's login, password, three name parts
''' and permission flags are packed into a 160-byte record, encrypted with TripleDES and stored as
''' Base64 in the USERINFO field. The read paths first add typed columns through _AddFields, then
''' decode USERINFO into those columns row by row, because the decoders write to the columns by
''' name. UpdateUserInfoField does the reverse and rebuilds USERINFO from the columns.
''' DecodeUserOldInfoField reads a second flag layout, and UpdateUserRightsField chains it with the
''' encoder to rewrite every stored row in the layout that DecodeUserInfoField reads.
''' </summary>
Public Class bsDbfDatasetUsers
    Inherits bsDbfDataset

    Public Sub New()
        MyBase.New("USERS")
    End Sub


    ''' <summary>
    ''' Builds a non-nullable column from a type code: "C" gives a String of at most ColLen
    ''' characters defaulting to "", and "L" gives a Boolean defaulting to False.
    ''' </summary>
    Private Function _NewColumn(ByVal ColName As String, ByVal ColType As String, ByVal ColLen As Integer) As DataColumn
        Dim ResDc As New Data.DataColumn(ColName)
        ' Nulls are refused, so every type branch below supplies a default that new rows can take.
        ResDc.AllowDBNull = False
        ResDc.ColumnName = ColName

        Select Case ColType
            Case "C"
                ResDc.DataType = Type.GetType("System.String")
                ResDc.DefaultValue = ""
                ResDc.MaxLength = ColLen
            Case "L"
                ResDc.DataType = Type.GetType("System.Boolean")
                ResDc.DefaultValue = False
            ' For any other code, ms is called and the column is returned with no DataType or
            ' default set here, so it keeps DataColumn's own default type.
            Case Else
                ms("Unk type: " + ColType + "<")
        End Select

        Return ResDc
    End Function

    ''' <summary>
    ''' Adds the column to the row's table unless a column with the same name already exists,
    ''' compared trimmed and upper-cased. This makes repeated _AddFields calls on one table
    ''' harmless.
    ''' </summary>
    Private Sub _AddColumn(ByVal rw As DataRow, ByVal ColName As String, ByVal ColType As String, ByVal ColLen As Integer)
        ColName = Trim(ColName.ToUpper)

        Dim i As Integer
        For i = 0 To rw.Table.Columns.Count - 1
            If Trim(rw.Table.Columns(i).ColumnName.ToString.ToUpper) = ColName Then Exit Sub
        Next i

        rw.Table.Columns.Add(_NewColumn(ColName, ColType, ColLen))
    End Sub
    ''' <summary>
    ''' Same check as the row overload, applied to the view's underlying table, so every view over
    ''' that table sees the new column.
    ''' </summary>
    Private Sub _AddColumn(ByVal dv As DataView, ByVal ColName As String, ByVal ColType As String, ByVal ColLen As Integer)
        ColName = Trim(ColName.ToUpper)

        Dim i As Integer
        For i = 0 To dv.Table.Columns.Count - 1
            If Trim(dv.Table.Columns(i).ColumnName.ToString.ToUpper) = ColName Then Exit Sub
        Next i

        dv.Table.Columns.Add(_NewColumn(ColName, ColType, ColLen))
    End Sub


    ''' <summary>
    ''' Declares the decoded shape: five 30-character text fields and 22 Boolean rights. The names
    ''' must match those read and written by both decoders, UpdateUserInfoField and
    ''' GetUserBrowseInfo.
    ''' </summary>
    Private Sub _AddFields(ByVal dv As DataView)
        _AddColumn(dv, "LOGINID", "C", 30)
        _AddColumn(dv, "LOGINPASS", "C", 30)
        _AddColumn(dv, "LASTNAME", "C", 30)
        _AddColumn(dv, "FIRSTNAME", "C", 30)
        _AddColumn(dv, "MIDDLENAME", "C", 30)

        _AddColumn(dv, "ENLOGIN", "L", 1)
        _AddColumn(dv, "ENSUPER", "L", 1)
        _AddColumn(dv, "ENSECURITY", "L", 1)
        _AddColumn(dv, "ENSETUP", "L", 1)

        _AddColumn(dv, "ENCLAIM", "L", 1)
        _AddColumn(dv, "ENCLAIMEDIT", "L", 1)
        _AddColumn(dv, "ENCLAIMDELETE", "L", 1)
        _AddColumn(dv, "ENSCH", "L", 1)
        _AddColumn(dv, "ENSCHEDIT", "L", 1)
        _AddColumn(dv, "ENSCHDELETE", "L", 1)
        _AddColumn(dv, "ENPATIENT", "L", 1)
        _AddColumn(dv, "ENPATIENTEDIT", "L", 1)
        _AddColumn(dv, "ENPATIENTDELETE", "L", 1)
        _AddColumn(dv, "ENPAYNADJ", "L", 1)
        _AddColumn(dv, "ENPAYNADJEDIT", "L", 1)
        _AddColumn(dv, "ENPAYNADJDELETE", "L", 1)

        _AddColumn(dv, "ENREPORT", "L", 1)
        _AddColumn(dv, "ENRPTCLAIM", "L", 1)
        _AddColumn(dv, "ENRPTLIST", "L", 1)
        _AddColumn(dv, "ENRPTFINANCIAL", "L", 1)
        _AddColumn(dv, "ENRPTPATIENT", "L", 1)
        _AddColumn(dv, "ENRPTSCH", "L", 1)
    End Sub
    ''' <summary>
    ''' Row-based twin of the DataView overload. Both lists must stay identical, or a row fetched by
    ''' id would lack columns that the grid view has.
    ''' </summary>
    Private Sub _AddFields(ByVal rw As DataRow)
        _AddColumn(rw, "LOGINID", "C", 30)
        _AddColumn(rw, "LOGINPASS", "C", 30)
        _AddColumn(rw, "LASTNAME", "C", 30)
        _AddColumn(rw, "FIRSTNAME", "C", 30)
        _AddColumn(rw, "MIDDLENAME", "C", 30)

        _AddColumn(rw, "ENLOGIN", "L", 1)
        _AddColumn(rw, "ENSUPER", "L", 1)
        _AddColumn(rw, "ENSECURITY", "L", 1)
        _AddColumn(rw, "ENSETUP", "L", 1)

        _AddColumn(rw, "ENCLAIM", "L", 1)
        _AddColumn(rw, "ENCLAIMEDIT", "L", 1)
        _AddColumn(rw, "ENCLAIMDELETE", "L", 1)
        _AddColumn(rw, "ENSCH", "L", 1)
        _AddColumn(rw, "ENSCHEDIT", "L", 1)
        _AddColumn(rw, "ENSCHDELETE", "L", 1)
        _AddColumn(rw, "ENPATIENT", "L", 1)
        _AddColumn(rw, "ENPATIENTEDIT", "L", 1)
        _AddColumn(rw, "ENPATIENTDELETE", "L", 1)
        _AddColumn(rw, "ENPAYNADJ", "L", 1)
        _AddColumn(rw, "ENPAYNADJEDIT", "L", 1)
        _AddColumn(rw, "ENPAYNADJDELETE", "L", 1)

        _AddColumn(rw, "ENREPORT", "L", 1)
        _AddColumn(rw, "ENRPTCLAIM", "L", 1)
        _AddColumn(rw, "ENRPTLIST", "L", 1)
        _AddColumn(rw, "ENRPTFINANCIAL", "L", 1)
        _AddColumn(rw, "ENRPTPATIENT", "L", 1)
        _AddColumn(rw, "ENRPTSCH", "L", 1)
    End Sub

    ''' <summary>
    ''' Fetches or adds the row through the base class, ensures the decoded columns exist, then
    ''' fills them from USERINFO.
    ''' </summary>
    Public Function GetRowById(ByVal CurId As Integer) As DataRow
        Dim ResRw As DataRow = GetRowAddById(CurId)
        _AddFields(ResRw)

        ' Ids of zero or less skip decoding, so the row keeps whatever its columns already hold.
        If CurId > 0 Then DecodeUserInfoField(ResRw)

        Return ResRw
    End Function
    Public Function GetUsers() As arUsers
        Return New arUsers
    End Function

    ''' <summary>
    ''' Shadows the base GetDataView so callers get user rows with USERINFO already decoded into the
    ''' added columns.
    ''' </summary>
    Public Overloads Function GetDataView() As DataView
        Dim ResDv As DataView = MyBase.GetDataView(True)
        _AddFields(ResDv)

        Dim i As Integer
        ' Iterates the table's rows rather than the view's, so rows hidden by a view filter are
        ' decoded too.
        For i = 0 To ResDv.Table.Rows.Count - 1
            DecodeUserInfoField(ResDv.Table.Rows(i))
        Next

        Return ResDv
    End Function

    ''' <summary>
    ''' Same as GetDataView but decodes with the second flag layout. UpdateUserRightsField uses it
    ''' as the input for conversion.
    ''' </summary>
    Public Function GetOldDataView() As DataView
        Dim ResDv As DataView = MyBase.GetDataView(True)
        _AddFields(ResDv)

        Dim i As Integer
        For i = 0 To ResDv.Table.Rows.Count - 1
            DecodeUserOldInfoField(ResDv.Table.Rows(i))
        Next

        Return ResDv
    End Function

    ''' <summary>
    ''' Decodes the layout in which byte 151 alone holds every right: bit 1 login, 2 reports, 4 and
    ''' 8 the two flags behind edit and delete, 16 super, 32 security. For example, dat(151) = 13
    ''' (1+4+8) gives login, setup, and every area with its edit and delete set, while super,
    ''' security and reports are False.
    ''' </summary>
    Private Sub DecodeUserOldInfoField(ByRef row As DataRow)
        Dim proc As System.Security.Cryptography.ICryptoTransform
        Dim ascii As System.Text.ASCIIEncoding

        proc = getUserXXCryptor(False)
        ascii = New System.Text.ASCIIEncoding

        Dim dat() As Byte

        Try
            ' Read user info from the table field and decrypt it
            Dim s As String = CType(row("USERINFO"), String)
            ' A DBNull field fails the String cast and non-Base64 text fails here. Both cases end
            ' in the Catch block below.
            Dim utf() As Byte = Convert.FromBase64String(s)
            dat = processUserCrypto(utf, proc)

            ' Each name occupies a fixed 30-byte slot, matching the PadRight(30) used by the
            ' encoder. The padding spaces are kept in the column values.
            Dim lid As String = ascii.GetString(dat, 0, 30)
            Dim lip As String = ascii.GetString(dat, 30, 30)
            Dim les As String = ascii.GetString(dat, 60, 30)
            Dim lem As String = ascii.GetString(dat, 90, 30)
            Dim lm As String = ascii.GetString(dat, 120, 30)

            Dim lg As Boolean
            Dim rp As Boolean
            Dim se As Boolean
            Dim su As Boolean
            Dim ss As Boolean
            Dim ex As Boolean

            ' The flag byte follows the 150 name bytes plus one unused byte at 150. A decrypted
            ' record shorter than 152 bytes throws here.
            If (dat(151) And 1) > 0 Then lg = True Else lg = False
            If (dat(151) And 2) > 0 Then rp = True Else rp = False
            If (dat(151) And 4) > 0 Then se = True Else se = False
            If (dat(151) And 8) > 0 Then su = True Else su = False
            If (dat(151) And 16) > 0 Then ex = True Else ex = False
            If (dat(151) And 32) > 0 Then ss = True Else ss = False

            row("LOGINID") = lid
            row("LOGINPASS") = lip
            row("LASTNAME") = les
            row("FIRSTNAME") = lem
            row("MIDDLENAME") = lm

            row("ENLOGIN") = lg
            row("ENSUPER") = ex
            row("ENSECURITY") = ss
            ' Access to each area is granted when either the edit or the delete bit is set, while
            ' the edit and delete columns each follow their own bit.
            row("ENSETUP") = (se Or su)

            row("ENCLAIM") = (se Or su)
            row("ENCLAIMEDIT") = se
            row("ENCLAIMDELETE") = su
            row("ENSCH") = (se Or su)
            row("ENSCHEDIT") = se
            row("ENSCHDELETE") = su
            row("ENPATIENT") = (se Or su)
            row("ENPATIENTEDIT") = se
            row("ENPATIENTDELETE") = su
            row("ENPAYNADJ") = (se Or su)
            row("ENPAYNADJEDIT") = se
            row("ENPAYNADJDELETE") = su
            row("ENREPORT") = rp

            row("ENRPTCLAIM") = rp
            row("ENRPTLIST") = rp
            row("ENRPTFINANCIAL") = rp
            row("ENRPTPATIENT") = rp
            row("ENRPTSCH") = rp
        Catch ex As Exception
            row("LOGINID") = ""
            row("LOGINPASS") = ""
            row("LASTNAME") = ""
            row("FIRSTNAME") = ""
            row("MIDDLENAME") = ""

            row("ENLOGIN") = False
            row("ENSUPER") = False
            row("ENSECURITY") = False
            row("ENSETUP") = False

            row("ENCLAIM") = False
            row("ENCLAIMEDIT") = False
            row("ENCLAIMDELETE") = False
            row("ENSCH") = False
            row("ENSCHEDIT") = False
            row("ENSCHDELETE") = False
            row("ENPATIENT") = False
            row("ENPATIENTEDIT") = False
            row("ENPATIENTDELETE") = False
            row("ENPAYNADJ") = False
            row("ENPAYNADJEDIT") = False
            row("ENPAYNADJDELETE") = False
            row("ENREPORT") = False

            row("ENRPTCLAIM") = False
            row("ENRPTLIST") = False
            row("ENRPTFINANCIAL") = False
            row("ENRPTPATIENT") = False
            row("ENRPTSCH") = False
        End Try
    End Sub

    ''' <summary>
    ''' Decodes the layout written by UpdateUserInfoField: byte 151 holds the four general rights,
    ''' bytes 152 to 155 hold view, edit and delete bits (1, 2, 4) for claims, schedule, patient and
    ''' pay/adjust, and byte 156 holds six report bits.
    ''' </summary>
    Private Sub DecodeUserInfoField(ByRef row As DataRow)
        Dim proc As System.Security.Cryptography.ICryptoTransform
        Dim ascii As System.Text.ASCIIEncoding

        proc = getUserXXCryptor(False)
        ascii = New System.Text.ASCIIEncoding

        Dim dat() As Byte

        Try
            ' Read user info from the table field and decrypt it
            Dim s As String = CType(row("USERINFO"), String)
            Dim utf() As Byte = Convert.FromBase64String(s)
            dat = processUserCrypto(utf, proc)

            Dim lid As String = ascii.GetString(dat, 0, 30)
            Dim lip As String = ascii.GetString(dat, 30, 30)
            Dim les As String = ascii.GetString(dat, 60, 30)
            Dim lem As String = ascii.GetString(dat, 90, 30)
            Dim lm As String = ascii.GetString(dat, 120, 30)

            Dim lg As Boolean
            Dim se As Boolean
            Dim su As Boolean
            Dim rs As Boolean
            Dim ss As Boolean

            Dim cl As Boolean
            Dim cc As Boolean
            Dim cd As Boolean
            Dim sh As Boolean
            Dim sc As Boolean
            Dim sd As Boolean
            Dim pt As Boolean
            Dim pc As Boolean
            Dim pd As Boolean
            Dim nd As Boolean
            Dim nc As Boolean
            Dim nr As Boolean

            Dim rp As Boolean
            Dim rc As Boolean
            Dim rl As Boolean
            Dim rsc As Boolean
            Dim rps As Boolean

            ' Byte 151 maps bit 1 to ENLOGIN, 2 to ENSUPER, 4 to ENSECURITY and 8 to ENSETUP. This
            ' order differs from the older layout, where bit 2 meant reports.
            If (dat(151) And 1) > 0 Then lg = True Else lg = False
            If (dat(151) And 2) > 0 Then su = True Else su = False
            If (dat(151) And 4) > 0 Then ss = True Else ss = False
            If (dat(151) And 8) > 0 Then se = True Else se = False

            If (dat(152) And 1) > 0 Then cl = True Else cl = False
            If (dat(152) And 2) > 0 Then cc = True Else cc = False
            If (dat(152) And 4) > 0 Then cd = True Else cd = False

            If (dat(153) And 1) > 0 Then sh = True Else sh = False
            If (dat(153) And 2) > 0 Then sc = True Else sc = False
            If (dat(153) And 4) > 0 Then sd = True Else sd = False

            If (dat(154) And 1) > 0 Then pt = True Else pt = False
            If (dat(154) And 2) > 0 Then pc = True Else pc = False
            If (dat(154) And 4) > 0 Then pd = True Else pd = False

            If (dat(155) And 1) > 0 Then nd = True Else nd = False
            If (dat(155) And 2) > 0 Then nc = True Else nc = False
            If (dat(155) And 4) > 0 Then nr = True Else nr = False

            ' For example, dat(156) = 35 (1+2+32) sets ENREPORT, ENRPTCLAIM and ENRPTSCH and
            ' clears the other three report columns.
            If (dat(156) And 1) > 0 Then rp = True Else rp = False
            If (dat(156) And 2) > 0 Then rc = True Else rc = False
            If (dat(156) And 4) > 0 Then rl = True Else rl = False
            If (dat(156) And 8) > 0 Then rsc = True Else rsc = False
            If (dat(156) And 16) > 0 Then rps = True Else rps = False
            If (dat(156) And 32) > 0 Then rs = True Else rs = False

            row("LOGINID") = lid
            row("LOGINPASS") = lip
            row("LASTNAME") = les
            row("FIRSTNAME") = lem
            row("MIDDLENAME") = lm

            row("ENLOGIN") = lg
            row("ENSUPER") = su
            row("ENSECURITY") = ss
            row("ENSETUP") = se

            row("ENCLAIM") = cl
            row("ENCLAIMEDIT") = cc
            row("ENCLAIMDELETE") = cd
            row("ENSCH") = sh
            row("ENSCHEDIT") = sc
            row("ENSCHDELETE") = sd
            row("ENPATIENT") = pt
            row("ENPATIENTEDIT") = pc
            row("ENPATIENTDELETE") = pd
            row("ENPAYNADJ") = nd
            row("ENPAYNADJEDIT") = nc
            row("ENPAYNADJDELETE") = nr
            row("ENREPORT") = rp

            row("ENRPTCLAIM") = rc
            row("ENRPTLIST") = rl
            row("ENRPTFINANCIAL") = rsc
            row("ENRPTPATIENT") = rps
            row("ENRPTSCH") = rs
        Catch ex As Exception
            row("LOGINID") = ""
            row("LOGINPASS") = ""
            row("LASTNAME") = ""
            row("FIRSTNAME") = ""
            row("MIDDLENAME") = ""

            row("ENLOGIN") = False
            row("ENSUPER") = False
            row("ENSECURITY") = False
            row("ENSETUP") = False

            row("ENCLAIM") = False
            row("ENCLAIMEDIT") = False
            row("ENCLAIMDELETE") = False
            row("ENSCH") = False
            row("ENSCHEDIT") = False
            row("ENSCHDELETE") = False
            row("ENPATIENT") = False
            row("ENPATIENTEDIT") = False
            row("ENPATIENTDELETE") = False
            row("ENPAYNADJ") = False
            row("ENPAYNADJEDIT") = False
            row("ENPAYNADJDELETE") = False
            row("ENREPORT") = False

            row("ENRPTCLAIM") = False
            row("ENRPTLIST") = False
            row("ENRPTFINANCIAL") = False
            row("ENRPTPATIENT") = False
            row("ENRPTSCH") = False
        End Try
    End Sub

    ''' <summary>
    ''' Streams the whole buffer through the transform into memory. FlushFinalBlock must run before
    ''' ToArray, or the last block, and with it the encryption padding, would be missing from the
    ''' result.
    ''' </summary>
    Private Function processUserCrypto(ByRef data() As Byte, ByRef processor As System.Security.Cryptography.ICryptoTransform) As Byte()
        Dim mstream As System.IO.MemoryStream
        Dim cstream As System.Security.Cryptography.CryptoStream

        mstream = New System.IO.MemoryStream
        cstream = New System.Security.Cryptography.CryptoStream(mstream, processor, System.Security.Cryptography.CryptoStreamMode.Write)

        cstream.Write(data, 0, data.Length)
        ' With the provider's default PKCS7 padding, the 160-byte record encrypts to 168 bytes,
        ' which is 224 Base64 characters.
        cstream.FlushFinalBlock()

        Dim dd As Byte()
        dd = mstream.ToArray()

        Return dd
    End Function
    ''' <summary>
    ''' Returns a TripleDES encryptor when x is True and a decryptor when it is False. Both are
    ''' built from the same key and IV, so data written by one is readable by the other.
    ''' </summary>
    Private Function getUserXXCryptor(ByVal x As Boolean) As System.Security.Cryptography.ICryptoTransform
        ' Placeholder key and IV; replace with the real values
        Dim key As Byte() = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24}
        Dim iv As Byte() = {1, 2, 3, 4, 5, 6, 7, 8}
        Dim des As New System.Security.Cryptography.TripleDESCryptoServiceProvider
        ' 192 bits matches the 24-byte key below. The 8-byte IV matches the TripleDES block size.
        des.KeySize = 192
        If x = True Then
            Return des.CreateEncryptor(key, iv)
        Else
            Return des.CreateDecryptor(key, iv)
        End If
    End Function

    ''' <summary>
    ''' Packs the row's columns into the 160-byte record the new decoder reads, encrypts it and
    ''' stores it as Base64 in USERINFO. Any column read here that is missing or DBNull throws
    ''' before USERINFO is touched.
    ''' </summary>
    Public Sub UpdateUserInfoField(ByRef row As DataRow)
        Dim proc As System.Security.Cryptography.ICryptoTransform
        Dim ascii As System.Text.ASCIIEncoding
        Dim res_str As String

        Dim dd, tid, tpa, tla, tfi, tmi As Byte()

        proc = getUserXXCryptor(True)
        ascii = New System.Text.ASCIIEncoding

        ' PadRight only pads and never truncates, so each field fills its 30-byte slot only while
        ' the value has at most 30 characters. Columns created by _NewColumn enforce that through
        ' MaxLength 30. ASCII encoding writes one byte per character.
        tid = ascii.GetBytes(CType(row("LOGINID"), String).PadRight(30))
        tpa = ascii.GetBytes(CType(row("LOGINPASS"), String).PadRight(30))
        tla = ascii.GetBytes(CType(row("LASTNAME"), String).PadRight(30))
        tfi = ascii.GetBytes(CType(row("FIRSTNAME"), String).PadRight(30))
        tmi = ascii.GetBytes(CType(row("MIDDLENAME"), String).PadRight(30))

        ' The VB upper bound of 150 + 9 gives a 160-byte array of zeros, leaving byte 150 as 0 and
        ' the flag bytes starting at 0.
        ReDim dd(tid.Length + tpa.Length + tla.Length + tfi.Length + tmi.Length + 9)
        Array.Copy(tid, 0, dd, 0, tid.Length)
        Array.Copy(tpa, 0, dd, tid.Length, tpa.Length)
        Array.Copy(tla, 0, dd, tid.Length + tpa.Length, tla.Length)
        Array.Copy(tfi, 0, dd, tid.Length + tpa.Length + tla.Length, tfi.Length)
        Array.Copy(tmi, 0, dd, tid.Length + tpa.Length + tla.Length + tfi.Length, tmi.Length)

        dd(dd.Length - 1) = 0
        ' Each flag adds a distinct power of two to a byte that starts at zero, so the sums equal
        ' bitwise ORs. ENLOGIN plus ENSECURITY gives 1 + 4 = 5 in byte 151.
        If CType(row("ENLOGIN"), Boolean) = True Then dd(151) = dd(151) + 1
        If CType(row("ENSUPER"), Boolean) = True Then dd(151) = dd(151) + 2
        If CType(row("ENSECURITY"), Boolean) = True Then dd(151) = dd(151) + 4
        If CType(row("ENSETUP"), Boolean) = True Then dd(151) = dd(151) + 8

        If CType(row("ENCLAIM"), Boolean) = True Then dd(152) = dd(152) + 1
        If CType(row("ENCLAIMEDIT"), Boolean) = True Then dd(152) = dd(152) + 2
        If CType(row("ENCLAIMDELETE"), Boolean) = True Then dd(152) = dd(152) + 4
        If CType(row("ENSCH"), Boolean) = True Then dd(153) = dd(153) + 1
        If CType(row("ENSCHEDIT"), Boolean) = True Then dd(153) = dd(153) + 2
        If CType(row("ENSCHDELETE"), Boolean) = True Then dd(153) = dd(153) + 4
        If CType(row("ENPATIENT"), Boolean) = True Then dd(154) = dd(154) + 1
        If CType(row("ENPATIENTEDIT"), Boolean) = True Then dd(154) = dd(154) + 2
        If CType(row("ENPATIENTDELETE"), Boolean) = True Then dd(154) = dd(154) + 4
        If CType(row("ENPAYNADJ"), Boolean) = True Then dd(155) = dd(155) + 1
        If CType(row("ENPAYNADJEDIT"), Boolean) = True Then dd(155) = dd(155) + 2
        If CType(row("ENPAYNADJDELETE"), Boolean) = True Then dd(155) = dd(155) + 4
        If CType(row("ENREPORT"), Boolean) = True Then dd(156) = dd(156) + 1
        If CType(row("ENRPTCLAIM"), Boolean) = True Then dd(156) = dd(156) + 2
        If CType(row("ENRPTLIST"), Boolean) = True Then dd(156) = dd(156) + 4
        If CType(row("ENRPTFINANCIAL"), Boolean) = True Then dd(156) = dd(156) + 8
        If CType(row("ENRPTPATIENT"), Boolean) = True Then dd(156) = dd(156) + 16
        If CType(row("ENRPTSCH"), Boolean) = True Then dd(156) = dd(156) + 32

        ' Bytes 157 to 159 are filled with spaces. No decoder in this class reads them.
        dd(157) = 32
        dd(158) = 32
        dd(159) = 32

        res_str = ""
        Try
            Dim crypted_data() As Byte
            crypted_data = processUserCrypto(dd, proc)
            res_str = Convert.ToBase64String(crypted_data, 0, crypted_data.Length)
        Catch
            res_str = ""
        End Try

        row("USERINFO") = res_str
    End Sub

    ''' <summary>
    ''' Lists the columns the user grid shows. ID is registered but hidden, and the other names must
    ''' exist in the decoded view.
    ''' </summary>
    Public Function GetUserBrowseInfo() As bsDataGrid.bsBrowseInfo
        Dim bis As bsDataGrid.bsBrowseInfo = New bsDataGrid.bsBrowseInfo

        bis.AddTextColumn("ID", "Id", 0).Visible = False
        bis.AddTextColumn("LASTNAME", "Last Name", 80, 200)
        bis.AddTextColumn("FIRSTNAME", "First Name", 80, 200)
        bis.AddTextColumn("LOGINID", "Login", 80, 200)
        bis.AddBoolColumn("ENSUPER", "Super", 50, 60)
        bis.AddBoolColumn("ENCLAIM", "Claims", 50, 60)
        bis.AddBoolColumn("ENSCH", "Schedule", 70, 150)
        bis.AddBoolColumn("ENPATIENT", "Patient", 50, 80)
        bis.AddBoolColumn("ENPAYNADJ", "Pay & Adj", 80, 150)
        bis.AddBoolColumn("ENSETUP", "Setup", 50, 60)
        bis.AddBoolColumn("ENREPORT", "Reports", 50, 80)
        Return bis
    End Function

    ''' <summary>
    ''' Reads every row with the older decoder, re-encodes it in the current layout and saves it by
    ''' its ID. Running this on rows already in the current layout would misread them, because the
    ''' older decoder treats bit 2 of byte 151 as reports rather than super.
    ''' </summary>
    Public Sub UpdateUserRightsField()
        Dim dv As DataView = GetOldDataView
        Dim cp As Integer
        For cp = 0 To dv.Table.Rows.Count - 1
            Dim row As DataRow = dv.Table.Rows(cp)
            UpdateUserInfoField(row)
            ' The save receives the re-encoded USERINFO together with the row's decoded columns,
            ' keyed by the row's integer ID.
            DM.Users.SaveRowById(row, CType(row.Item("ID"), Integer))
        Next
    End Sub
End Class
