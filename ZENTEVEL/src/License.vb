Imports System.IO

''' <summary>
''' Holds the licensed feature flags, registration names and serial number, and moves them between a
''' 20000-byte key file, a 28-digit serial string and the registry. ReadLicFile clears the state,
''' reads the whole file into Buf and pulls the owner, company and serial characters from fixed byte
''' offsets. ExtractSerialVal then decodes the serial into the flags, service dates and provider
''' count. GetNewSerial goes the other way: it packs the same values into digits, adds a two-digit
''' checksum and scrambles the result, after which SaveLicFile scatters the fields into a buffer of
''' random bytes and writes it. Demo mode is chosen when the key file is missing, and CreateRegKey
''' and IsDateDemoValid store and read the first setup date inside a 50-digit registry value. Buf,
''' Reader, Writer and BinFile are shared by the file helpers, so an open or create call must come
''' before reads or writes, and _LicFileClose must follow.
''' </summary>
Friend Class License
    Implements IDisposable

    ''' <summary>
    ''' Filled from the key file or, when that is blank, from the Windows registered owner; it is
    ''' padded to RegOwnerMaxLen before saving so _Itb can take exactly that many characters.
    ''' </summary>
    Friend RegOwner As String = ""
    Friend RegOwnerMaxLen As Integer = 40
    ''' <summary>
    ''' Byte offsets into Buf, one per character of RegOwner; each character uses the byte at its
    ''' offset and the next one, so offsets must not overlap within or across the three tables, and
    ''' the largest plus one must stay below LicFileLen.
    ''' </summary>
    Friend RegOwnerPos As Short() = New Short(40 - 1) {120, 7360, 862, 3078, 2954, 6672, 3482, 5796, 4590, 50, 3780, 4906, 7766, 5580, 4458, 3678, 6642, 3578, 1346, 8680, 4420, 5560, 15356, 12398, 7644, 3470, 2356, 4436, 9976, 7754, 2532, 1790, 422, 7962, 5434, 2376, 3444, 764, 3488, 952}
    Friend RegCompany As String = ""
    Friend RegCompanyMaxLen As Integer = 40
    ''' <summary>
    ''' Same scheme as RegOwnerPos, for the 40 characters of RegCompany.
    ''' </summary>
    Friend RegCompanyPos As Short() = New Short(40 - 1) {1220, 1360, 1862, 3458, 2554, 6682, 3422, 5196, 11590, 1120, 13780, 4936, 7366, 5420, 14458, 16780, 16642, 13578, 2346, 18680, 14420, 15560, 12356, 11398, 17244, 11270, 11356, 4486, 9972, 17754, 2832, 1720, 12222, 7762, 5234, 236, 3564, 14764, 3788, 9252}
    '----------------------------------------
    Friend Serial As String = ""
    ''' <summary>
    ''' The plain serial is 28 digits; with the six dashes added by GetSerialString, a typed serial
    ''' is 34 characters.
    ''' </summary>
    Friend SerialMaxLen As Integer = 28
    ''' <summary>
    ''' Offsets for the 28 serial characters, two bytes each, as in the name tables.
    ''' </summary>
    Friend SerialPos As Short() = New Short(28 - 1) {3246, 5216, 5732, 1422, 6432, 5633, 6776, 5322, 11230, 11280, 13400, 16790, 17562, 2290, 4532, 19000, 12334, 17650, 6780, 3330, 6674, 6650, 3220, 2354, 14262, 2464, 11234, 3326}
    ''' <summary>
    ''' Holds the unscrambled serial: five flag digits, two five-digit day offsets, a five-digit
    ''' provider count, three random digits, the two checksum digits at positions 23 and 24, then
    ''' three more random digits.
    ''' </summary>
    Friend SerialOrg As String
    ''' <summary>
    ''' The bit comments give each flag's position in the number packed by GetNewSerial, where bit 1
    ''' is value 1 and bit 16 is value 32768.
    ''' </summary>
    Friend Boundless As Boolean 'bit 1
    Friend EnbAnesMinutes As Boolean 'bit 2
    Friend ProvUnlimited As Boolean 'bit 3
    Friend ProvNumbers As Integer
    Friend ServUnlimited As Boolean 'bit 4
    Friend ServDateFrom As DateTime = Today
    Friend ServDateTo As DateTime = Today
    Friend DisReports As Boolean 'bit 5
    Friend DisElectronic As Boolean 'bit 6
    ''' <summary>
    ''' Clear sets this to False; ExtractSerialVal keeps it and EnbElectronicMedicare mutually
    ''' exclusive, and sets both to False when DisElectronic is set.
    ''' </summary>
    Friend EnbElectronicClearinghouse As Boolean = True 'bit 10
    ''' <summary>
    ''' Has no bit of its own: it is True exactly when electronic use is enabled and bit 10 is
    ''' clear.
    ''' </summary>
    Friend EnbElectronicMedicare As Boolean
    Friend DisStatements As Boolean 'bit 7
    Friend DisPaynAdj As Boolean 'bit 8
    Friend EnbSchedules As Boolean 'bit 11
    Friend EnbDocumentCreator As Boolean 'bit 12
    Friend EnbNetwork As Boolean 'bit 9
    Friend EnbUB04 As Boolean 'bit 13
    Friend EnbNotes As Boolean 'bit 14
    Friend EnbImport As Boolean 'bit 15
    Friend EnbSuperBill As Boolean 'bit 16
    '---------------------------------------------------------
    Friend KeyFileName As String
    Friend IsKeyFile As Boolean
    ''' <summary>
    ''' Set by the constructor from whether the key file exists, and set to True by IsDateDemoValid.
    ''' </summary>
    Friend IsDemoMode As Boolean = False
    Friend IsDemoModeExpired As Boolean = False
    ''' <summary>
    ''' Set by CreateRegKey to the current time, or by IsDateDemoValid from the registry value.
    ''' </summary>
    Friend MedDemoFirstSetupDate As DateTime
    '-----------------------------------------
    Const LicFileLen As Integer = 20000
    '-----------------------------------------
    Dim BinFile As FileStream
    Dim Reader As BinaryReader
    Dim Writer As BinaryWriter
    ''' <summary>
    ''' VB array bounds make Buf and BufCheck LicFileLen + 1 elements long, one more than is ever
    ''' read or written.
    ''' </summary>
    Dim Buf(LicFileLen) As Byte
    Dim WriteError As Boolean
    '----------------------------------------- 
    Dim Rnd As Random
    ''' <summary>
    ''' Used only by CheckPos to detect offsets that appear twice.
    ''' </summary>
    Dim BufCheck(LicFileLen) As Integer
    '----------------------------------------- 
    Sub New(ByVal sKeyFileName As String)
        KeyFileName = sKeyFileName
        Rnd = New Random()
        WriteError = False
        ' A missing file means demo mode; whether an existing file is valid is decided later by
        ' ReadKeyFile.
        If IsFileExist(KeyFileName) Then
            IsKeyFile = True
            IsDemoMode = False
        Else
            IsKeyFile = False
            IsDemoMode = True
        End If
    End Sub
    '-----------------------------------------
    Friend Sub Dispose() Implements IDisposable.Dispose
        ' Standard dispose pattern; only references are dropped, and the streams themselves are
        ' closed by _LicFileClose.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    '-----------------------------------------
    Protected Overridable Sub Dispose(ByVal Disposing As Boolean)
        BinFile = Nothing
        Reader = Nothing
        Writer = Nothing
        Buf = Nothing
    End Sub
    '-----------------------------------------
    Friend Function GetProductId() As String
        Return "74026821-3B2C-443C-8BA7-F8D4E6"
    End Function
    '-----------------------------------------
    Friend Function ReadKeyFile() As Boolean
        ' The result always equals ReadLicFile's result, because the IsDev test returns the same
        ' True as the line after it.
        If ReadLicFile() Then
            If Main.IsDev Then Return True
        Else
            Return False
        End If
        Return True
    End Function
    ''-----------------------------------------
    Friend Function DateIsValid() As Boolean
        ' Developer builds and unlimited service skip both the expiry warning and the expiry
        ' check.
        If Main.IsDev Then Return True
        If ServUnlimited Then Return True
        '-------------------------------
        'lic period [from, to] -------------------
        '==|------|==
        '--------bound 1 month------------------
        '==|------|------|==
        Dim s2 As String
        Dim NumDays As Integer
        Dim TmpTimeSpan As TimeSpan

        ' NumDays counts the days left including today, so a ServDateTo equal to today gives 1 and
        ' one ten days ahead gives 11; on ServDateFrom itself or outside the period it is -1.
        If DateTime.Compare(Today, Main.LC.ServDateFrom) > 0 And DateTime.Compare(Today, Main.LC.ServDateTo) <= 0 Then
            TmpTimeSpan = Main.LC.ServDateTo.Subtract(Today)
            NumDays = TmpTimeSpan.Days + 1
        Else
            NumDays = -1
        End If
        ' A warning is shown for 1 to 14 days left, but the method still returns True in that
        ' range.
        If NumDays < 15 And NumDays > 0 Then
            If NumDays = 1 Then
                s2 = "TOMORROW !"
            Else
                s2 = "after " & NumDays.ToString & " days. "
            End If
            Main.ShowErrorAlways("Sorry, your " & Main.C_MED & " license will be expired " & s2 & vbCr & _
                 "Register " & Main.C_MED & " via new serial number." & vbCr & vbCr & _
                 "Thank you for using " & Main.C_MED & "." & vbCr, Main.C_MED)
        End If
        ' Only a date before ServDateFrom or after ServDateTo fails; a today equal to either bound
        ' passes.
        If DateTime.Compare(Today, Main.LC.ServDateFrom) < 0 Or DateTime.Compare(Today, Main.LC.ServDateTo) > 0 Then
            Main.ShowErrorAlways("Sorry, your " & Main.C_MED & " license expired. " & _
                 " Register " & Main.C_MED & " via new serial number." & vbCr & vbCr & _
                 "Thank you for using " & Main.C_MED & "." & vbCr, Main.C_MED)
            Return False
        End If
        '-------------------------------
        Return True
    End Function
    ''-----------------------------------------
    ''-----------------------------------------
    Friend Function CheckSerialString(ByVal sStr As String, ByVal nDelay As Integer) As Boolean
        ' An empty result means the text lacked the 34-character dashed layout, so the method
        ' returns at once with no delay.
        Dim S As String = GetSerialFromString(sStr)
        If S.Length = 0 Then
            Return False
        End If
        If _CheckSerial(S) Then Return True
        ' The delay is applied only after a well-formed serial fails its checksum.
        If nDelay > 0 Then System.Threading.Thread.Sleep(nDelay)
        Return False
    End Function
    ''-----------------------------------------
    ''-----------------------------------------
    Private Function _DecodeS(ByVal sStr As String) As String
        Dim S As String
        ' Undoes GetNewSerial's last two steps in the opposite order: first the running digit
        ' shift is reversed, then the per-position scramble.
        S = _GetNs(sStr, 2)
        S = _CodeSerial(S, 2)
        Return S
    End Function
    ''-----------------------------------------
    Private Function _CheckCs(ByVal sStr As String) As Boolean
        Dim ScString As String
        Dim NewCs As String

        ' Rebuilds the 26 digits the checksum was computed over by dropping positions 23 and 24,
        ' then compares a fresh checksum with those two digits.
        ScString = sStr.Substring(0, 23) & sStr.Substring(25, 3)
        NewCs = _GetCs(ScString)
        If NewCs <> sStr.Substring(23, 2) Then
            Return False
        Else
            Return True
        End If

    End Function
    ''-----------------------------------------
    Private Function _CheckSerial(ByVal sStr As String) As Boolean
        Dim S As String

        S = _DecodeS(sStr)
        ' SerialOrg is overwritten even when the checksum fails, so callers must check the return
        ' value before using it.
        SerialOrg = S
        Return _CheckCs(S)
    End Function
    ''-----------------------------------------
    Friend Sub GetNewSerial()
        Dim S As String
        Dim S2 As String
        Dim S0 As String
        Dim I As Long
        '----------Source------------
        I = 0
        If Boundless Then I = I Or 1
        If EnbAnesMinutes Then I = I Or 2
        If ProvUnlimited Then I = I Or 4
        If ServUnlimited Then I = I Or 8
        If DisReports Then I = I Or 16
        If DisElectronic Then I = I Or 32
        If DisStatements Then I = I Or 64
        If DisPaynAdj Then I = I Or 128
        If EnbNetwork Then I = I Or 256
        If EnbElectronicClearinghouse Then I = I Or 512
        If EnbSchedules Then I = I Or 1024
        If EnbDocumentCreator Then I = I Or 2048
        If EnbUB04 Then I = I Or 4096
        If EnbNotes Then I = I Or 8192
        If EnbImport Then I = I Or 16384
        If EnbSuperBill Then I = I Or 32768
        '----------------------------
        Dim TS As System.TimeSpan
        Dim D1, D2 As String
        ' Service dates are stored as day counts from a fixed base date, five digits each; a count
        ' of zero or less, or of 99999 and more, is written as 00000.
        TS = ServDateFrom.Subtract(#1/1/2005#)
        If TS.Days > 0 And TS.Days < 99999 Then
            D1 = TS.Days.ToString("D5")
        Else
            D1 = "00000"
        End If
        TS = ServDateTo.Subtract(#1/1/2005#)
        If TS.Days > 0 And TS.Days < 99999 Then
            D2 = TS.Days.ToString("D5")
        Else
            D2 = "00000"
        End If
        '----------------------------
        S0 = I.ToString("D5")
        S2 = S0.Substring(3, 2) & S0.Substring(0, 3)

        ' Five flag digits, 5 + 5 date digits, 5 provider digits and 6 random digits make 26; the
        ' checksum of those 26 is then inserted after the 23rd digit to give 28.
        S = S2 & D1 & D2 & ProvNumbers.ToString("D5") & _GetRc(6)
        S2 = _GetCs(S)
        S = S.Substring(0, 23) & S2 & S.Substring(23, 3)
        ' The unscrambled form is kept in SerialOrg before it is scrambled into Serial.
        SerialOrg = S
        S = _CodeSerial(S, 1)
        S = _GetNs(S, 1)
        Serial = S
    End Sub
    ''-----------------------------------------
    Friend Function GetSerialString(ByVal sStr As String) As String
        Dim S As String
        ' Shorter input is padded to 28 characters so the fixed substrings below cannot run past
        ' the end.
        If sStr.Length < SerialMaxLen Then sStr = Padr(sStr, SerialMaxLen)
        ' Splits 28 characters into seven groups of four joined by dashes, 34 characters in all,
        ' which is the layout GetSerialFromString expects.
        S = sStr.Substring(0, 4) & ("-") & _
            sStr.Substring(4, 4) & ("-") & _
            sStr.Substring(8, 4) & ("-") & _
            sStr.Substring(12, 4) & ("-") & _
            sStr.Substring(16, 4) & ("-") & _
            sStr.Substring(20, 4) & ("-") & _
            sStr.Substring(24, 4)
        Return S
    End Function
    ''-----------------------------------------
    Friend Function GetSerialFromString(ByVal sStr As String) As String
        Dim S As String
        'bad length
        sStr = sStr.Trim
        sStr = sStr.ToUpper
        ' Trimmed, upper-cased input must be 28 characters plus six dashes, with a dash after
        ' every group of four.
        If sStr.Length <> (SerialMaxLen + 6) Then
            Return ""
        End If
        'bad stuff
        If sStr.Substring(4, 1) <> ("-") Then
            Return ""
        End If
        If sStr.Substring(9, 1) <> ("-") Then
            Return ""
        End If
        If sStr.Substring(14, 1) <> ("-") Then
            Return ""
        End If
        If sStr.Substring(19, 1) <> ("-") Then
            Return ""
        End If
        If sStr.Substring(24, 1) <> ("-") Then
            Return ""
        End If
        If sStr.Substring(29, 1) <> ("-") Then
            Return ""
        End If
        '----------------------------------
        S = sStr.Substring(0, 4) & _
            sStr.Substring(5, 4) & _
            sStr.Substring(10, 4) & _
            sStr.Substring(15, 4) & _
            sStr.Substring(20, 4) & _
            sStr.Substring(25, 4) & _
            sStr.Substring(30, 4)
        Return S
    End Function
    ''-----------------------------------------
    Friend Sub Clear()
        ' Resets every field to the most restricted state before a key file is read: dates at the
        ' base date, the Dis flags on and the Enb flags off.
        WriteError = False
        _LoadRegistryRegOwner()
        _LoadRegistryRegCompany()
        ' A serial of 28 zeros keeps the string length _Itb needs if the object is saved without a
        ' new serial.
        Serial = New String("0"c, SerialMaxLen)
        SerialOrg = Serial
        Boundless = False
        EnbAnesMinutes = False
        ProvUnlimited = False
        ProvNumbers = 0
        ServUnlimited = False
        ServDateFrom = #1/1/2005#
        ServDateTo = #1/1/2005#
        DisElectronic = True
        EnbElectronicClearinghouse = False
        EnbElectronicMedicare = False
        DisPaynAdj = True
        DisReports = True
        DisStatements = True
        EnbSchedules = False
        EnbDocumentCreator = False
        EnbNetwork = False
        EnbUB04 = False
        EnbNotes = False
        EnbImport = False
        EnbSuperBill = False
    End Sub
    ''-----------------------------------------
    Friend Sub CreateRegKey()
        Dim S As String
        Dim I As Integer
        Dim DateStr As String
        ' Builds an eight-digit year, month, day string whose digits are hidden at fixed positions
        ' of a 50-character value.
        DateStr = Now.Year.ToString("D4") & Now.Month.ToString("D2") & Now.Day.ToString("D2")
        S = ""
        ' Positions 4, 7, 9 and 13 take the year, 14 and 24 the month, 31 and 37 the day, 41 and
        ' 42 fixed digits, and every other position a random digit.
        For I = 0 To 49
            Select Case I
                Case 4
                    S = S & DateStr.Substring(0, 1)
                Case 7
                    S = S & DateStr.Substring(1, 1)
                Case 9
                    S = S & DateStr.Substring(2, 1)
                Case 13
                    S = S & DateStr.Substring(3, 1)
                Case 14
                    S = S & DateStr.Substring(4, 1)
                Case 24
                    S = S & DateStr.Substring(5, 1)
                Case 31
                    S = S & DateStr.Substring(6, 1)
                Case 37
                    S = S & DateStr.Substring(7, 1)
                Case 41
                    S = S & "0"
                Case 42
                    S = S & "1"
                Case Else
                    S = S & Chr(Rnd.Next(48, 57))
            End Select
        Next
        ' Stored in the registry value DisplayRes, which IsRegKey and IsDateDemoValid read back.
        _SaveRegistryDisplayRes(S)
        MedDemoFirstSetupDate = Now
    End Sub
    ''-----------------------------------------
    Friend Function IsDateDemoValid() As Boolean
        Dim I, NumDays As Integer
        Dim S As String
        Dim S1, S2, S3 As String
        Dim DateMed As DateTime
        Dim TmpTimeSpan As TimeSpan

        S = _LoadRegistryDisplayRes
        S1 = ""
        S2 = ""
        S3 = ""
        ' Any value that is not 50 characters after trimming counts as no record, and the demo is
        ' dated from today.
        If S.Trim.Length = 50 Then
            ' Collects the digits CreateRegKey placed: S1 gets the four year digits, S2 the month
            ' and S3 the day; the other positions play no part in the date.
            For I = 0 To 49
                Select Case I
                    Case 4
                        S1 = S1 & S.Substring(I, 1)
                    Case 7
                        S1 = S1 & S.Substring(I, 1)
                    Case 9
                        S1 = S1 & S.Substring(I, 1)
                    Case 13
                        S1 = S1 & S.Substring(I, 1)
                    Case 14
                        S2 = S2 & S.Substring(I, 1)
                    Case 24
                        S2 = S2 & S.Substring(I, 1)
                    Case 31
                        S3 = S3 & S.Substring(I, 1)
                    Case 37
                        S3 = S3 & S.Substring(I, 1)
                    Case 41
                        S = S & "0"
                    Case 42
                        S = S & "1"
                    Case Else
                        S = S & Chr(Rnd.Next(48, 57))
                End Select
            Next
            Try
                ' If parsing fails, the exception is swallowed and DateMed keeps DateTime's
                ' default value.
                DateMed = DateTime.ParseExact(S2 + "/" + S3 + "/" + S1, "MM'/'dd'/'yyyy", Nothing)
            Catch ex As Exception
            End Try
            MedDemoFirstSetupDate = DateMed
        Else
            MedDemoFirstSetupDate = Today
        End If
        IsDemoMode = True
        ' Uses Main.LC's setup date; the count is whole days from that date to today.
        TmpTimeSpan = Now.Date.Subtract(Main.LC.MedDemoFirstSetupDate)
        NumDays = TmpTimeSpan.Days

        ' A setup date in the future gives a negative count and is treated as expired, as is any
        ' count above Main.DemoModeDays.
        If NumDays > Main.DemoModeDays Or NumDays < 0 Then
            IsDemoModeExpired = True
            MsgBox("Your demo period expired", MsgBoxStyle.Exclamation, Main.C_MED)
            Return False
        Else
            IsDemoModeExpired = False
            Return True
        End If
    End Function
    ''-----------------------------------------
    Friend Function IsRegKey() As Boolean
        Dim S As String
        S = _LoadRegistryDisplayRes
        ' Only the presence of a non-empty DisplayRes value is tested, not its contents.
        If S = "" Then
            Return False
        Else
            Return True
        End If
    End Function
    ''-----------------------------------------
    Friend Function ReadLicFile() As Boolean
        ' Clear runs first so that fields absent from the file start from the restricted defaults
        ' and the registry names.
        Clear()
        If Not _LicFileOpen(KeyFileName) Then
            Return False
        End If
        ' The file is read in full and closed before any value is extracted, so the stream is
        ' released before the serial check can fail.
        _ReadToBuf()
        _LicFileClose()
        _ExtractValues()
        ' Blank names in the file fall back to the Windows registered owner and organization.
        If RegOwner.Trim.Length = 0 Then _LoadRegistryRegOwner()
        If RegCompany.Trim.Length = 0 Then _LoadRegistryRegCompany()
        If Not ExtractSerialVal() Then
            Main.ShowErrorAlways("Invalid Serial number!", "Load key file")
            Return False
        End If
        Return True
    End Function
    ''-----------------------------------------
    Friend Function ExtractSerialVal() As Boolean
        Dim SN, YR, MT, DY As Integer
        Dim S1 As String
        If Not _CheckSerial(Serial) Then Return False
        ' Reverses the rotation from GetNewSerial: in 37000 the digits 000 and 37 become 00037,
        ' giving the flag value 37.
        S1 = SerialOrg.Substring(2, 3) & SerialOrg.Substring(0, 2)
        SN = CInt(Val(S1))
        If (SN And 1) > 0 Then Boundless = True Else Boundless = False
        If (SN And 2) > 0 Then EnbAnesMinutes = True Else EnbAnesMinutes = False
        If (SN And 4) > 0 Then ProvUnlimited = True Else ProvUnlimited = False
        If (SN And 8) > 0 Then ServUnlimited = True Else ServUnlimited = False
        If (SN And 16) > 0 Then DisReports = True Else DisReports = False
        If (SN And 32) > 0 Then DisElectronic = True Else DisElectronic = False
        If (SN And 64) > 0 Then DisStatements = True Else DisStatements = False
        If (SN And 128) > 0 Then DisPaynAdj = True Else DisPaynAdj = False
        If (SN And 256) > 0 Then EnbNetwork = True Else EnbNetwork = False
        ' Bit 512 only chooses between the two electronic modes; when DisElectronic is set, both
        ' stay off regardless of that bit.
        If DisElectronic = True Then
            EnbElectronicClearinghouse = False
            EnbElectronicMedicare = False
        Else
            If (SN And 512) > 0 Then
                EnbElectronicClearinghouse = True
                EnbElectronicMedicare = False
            Else
                EnbElectronicClearinghouse = False
                EnbElectronicMedicare = True
            End If
        End If
        If (SN And 1024) > 0 Then EnbSchedules = True Else EnbSchedules = False
        If (SN And 2048) > 0 Then EnbDocumentCreator = True Else EnbDocumentCreator = False
        If (SN And 4096) > 0 Then EnbUB04 = True Else EnbUB04 = False
        If (SN And 8192) > 0 Then EnbNotes = True Else EnbNotes = False
        If (SN And 16384) > 0 Then EnbImport = True Else EnbImport = False
        If (SN And 32768) > 0 Then EnbSuperBill = True Else EnbSuperBill = False
        ' Positions 5 to 9 and 10 to 14 hold the day offsets of the service start and end, and
        ' positions 15 to 19 hold the provider count.
        DY = CInt(Val(SerialOrg.Substring(5, 5)))
        MT = CInt(Val(SerialOrg.Substring(10, 5)))
        YR = CInt(Val(SerialOrg.Substring(15, 5)))
        ServDateFrom = #1/1/2005#.AddDays(DY)
        ServDateTo = #1/1/2005#.AddDays(MT)
        ProvNumbers = YR
        Return True
    End Function
    ''-----------------------------------------
    Friend Function SaveLicFile() As Boolean
        ' Filling the buffer with random bytes first makes every byte not covered by the three
        ' offset tables noise, different on each save.
        _GenEmptyBuf()
        ' The old file must be removed because _LicFileCreate uses FileMode.CreateNew, which fails
        ' on an existing file.
        If Not DeleteFile(KeyFileName) Then Return False
        If Not _LicFileCreate(KeyFileName) Then Return False
        _InsertValues()
        _SaveFromBuf()
        If _LicFileClose() Then Return True
        Return False
    End Function
    ''-----------------------------------------
    ''-----------------------------------------
    Private Function _CodeSerial(ByVal sStr As String, ByVal nType As Integer) As String
        Dim S As String
        S = ""
        If nType = 1 Then
            ' Type 1 builds the scrambled serial one character at a time: each output position
            ' takes one fixed input position, substitutes its digit and shifts it up by the third
            ' argument modulo 10.
            S = S & _GetCh(sStr, 26, 0, 1)
            S = S & _GetCh(sStr, 11, 3, 1)
            S = S & _GetCh(sStr, 27, 0, 1)
            S = S & _GetCh(sStr, 15, 0, 1)
            S = S & _GetCh(sStr, 20, 0, 1)
            S = S & _GetCh(sStr, 2, 6, 1)
            S = S & _GetCh(sStr, 19, 5, 1)
            S = S & _GetCh(sStr, 5, 2, 1)
            S = S & _GetCh(sStr, 25, 0, 1)
            S = S & _GetCh(sStr, 24, 0, 1)
            S = S & _GetCh(sStr, 10, 6, 1)
            S = S & _GetCh(sStr, 12, 3, 1)
            S = S & _GetCh(sStr, 22, 0, 1)
            S = S & _GetCh(sStr, 6, 9, 1)
            S = S & _GetCh(sStr, 21, 0, 1)
            S = S & _GetCh(sStr, 7, 0, 1)
            S = S & _GetCh(sStr, 23, 0, 1)
            S = S & _GetCh(sStr, 4, 1, 1)
            S = S & _GetCh(sStr, 13, 3, 1)
            S = S & _GetCh(sStr, 1, 4, 1)
            S = S & _GetCh(sStr, 8, 1, 1)
            S = S & _GetCh(sStr, 17, 0, 1)
            S = S & _GetCh(sStr, 0, 4, 1)
            S = S & _GetCh(sStr, 16, 5, 1)
            S = S & _GetCh(sStr, 3, 4, 1)
            S = S & _GetCh(sStr, 18, 0, 1)
            S = S & _GetCh(sStr, 9, 2, 1)
            S = S & _GetCh(sStr, 14, 8, 1)
        Else
            ' Type 2 output position k reads the input position where type 1 wrote plain position
            ' k, shifts down by the same amount, then applies the reverse substitution; for
            ' instance, output 26 reads position 0, which type 1 filled from plain position 26
            ' with no shift.
            S = S & _GetCh(sStr, 22, 4, 2)
            S = S & _GetCh(sStr, 19, 4, 2)
            S = S & _GetCh(sStr, 5, 6, 2)
            S = S & _GetCh(sStr, 24, 4, 2)
            S = S & _GetCh(sStr, 17, 1, 2)
            S = S & _GetCh(sStr, 7, 2, 2)
            S = S & _GetCh(sStr, 13, 9, 2)
            S = S & _GetCh(sStr, 15, 0, 2)
            S = S & _GetCh(sStr, 20, 1, 2)
            S = S & _GetCh(sStr, 26, 2, 2)
            S = S & _GetCh(sStr, 10, 6, 2)
            S = S & _GetCh(sStr, 1, 3, 2)
            S = S & _GetCh(sStr, 11, 3, 2)
            S = S & _GetCh(sStr, 18, 3, 2)
            S = S & _GetCh(sStr, 27, 8, 2)
            S = S & _GetCh(sStr, 3, 0, 2)
            S = S & _GetCh(sStr, 23, 5, 2)
            S = S & _GetCh(sStr, 21, 0, 2)
            S = S & _GetCh(sStr, 25, 0, 2)
            S = S & _GetCh(sStr, 6, 5, 2)
            S = S & _GetCh(sStr, 4, 0, 2)
            S = S & _GetCh(sStr, 14, 0, 2)
            S = S & _GetCh(sStr, 12, 0, 2)
            S = S & _GetCh(sStr, 16, 0, 2)
            S = S & _GetCh(sStr, 9, 0, 2)
            S = S & _GetCh(sStr, 8, 0, 2)
            S = S & _GetCh(sStr, 0, 0, 2)
            S = S & _GetCh(sStr, 2, 0, 2)
        End If
        Return S
    End Function
    ''-----------------------------------------	
    Private Function _CodeStr(ByVal sStr As String) As String
        ' Each character code is XORed with three times (its index plus three), so index 0 uses 9
        ' and turns A (65) into H (72); K is not used.
        Dim I, J, K As Integer
        Dim S As String
        S = ""
        K = 18
        For I = 0 To CShort(sStr.Length - 1)
            J = _GetSmI(AscW(sStr.Substring(I, 1)), I)
            S = S & ChrW(J)
        Next
        Return S
    End Function
    ''-----------------------------------------
    Private Function _DecodeStr(ByVal sStr As String) As String
        ' XOR with the same per-index value is its own inverse, so this repeats _CodeStr's step
        ' exactly.
        Dim I, J, K As Integer
        Dim S As String
        If sStr.Length = 0 Then Return ""
        S = ""
        K = 18
        For I = 0 To sStr.Length - 1
            J = _GetSmI(AscW(sStr.Substring(I, 1)), I)
            S = S & ChrW(J)
        Next
        Return S
    End Function
    ''-----------------------------------------
    Private Sub _GenEmptyBuf()
        Dim I As Integer
        For I = 0 To Buf.Length - 1
            Buf(I) = _GetRbt()
        Next
    End Sub
    ''-----------------------------------------
    Private Function _GetCs(ByVal s As String) As String
        Dim M, I As Integer
        Dim S1, S2 As String
        ' After each character, the running product is halved until it is at most 9999999, and the
        ' last two decimal digits form the checksum; the single string 0 gives 913 times 48 =
        ' 43824, so the checksum is 24.
        M = 913
        For I = 0 To s.Length - 1
            M = M * Asc(s.Substring(I, 1))
            While M > 9999999
                M = M >> 1
            End While
        Next
        S1 = M.ToString
        S2 = S1.Substring(S1.Length - 2, 2)
        Return S2
    End Function
    ''-----------------------------------------	
    Private Function _GetRc() As String
        Dim S As String
        S = Rnd.Next(0, 10).ToString("D1")
        Return S
    End Function
    ''' <summary>
    ''' Returns nCnt random decimal digits.
    ''' </summary>
    Private Function _GetRc(ByVal nCnt As Integer) As String
        Dim I As Integer
        Dim S As String
        S = ""
        For I = 1 To nCnt
            S = S & _GetRc()
        Next
        Return S
    End Function
    ''-----------------------------------------	
    Private Function _GetCh(ByVal sStr As String, ByVal nPos As Integer, ByVal nSm As Integer, ByVal nType As Integer) As String
        Dim S As String
        S = sStr.Substring(nPos, 1)
        ' Type 1 substitutes and then shifts up, while type 2 shifts down and then substitutes
        ' with the reverse table, so each undoes the other for the same nSm; for example, the type
        ' 1 table turns 2 into 8 and the type 2 table turns 8 back into 2.
        If nType = 1 Then
            Select Case S
                Case "0"
                    S = "1"
                Case "1"
                    S = "2"
                Case "2"
                    S = "8"
                Case "3"
                    S = "4"
                Case "4"
                    S = "0"
                Case "5"
                    S = "9"
                Case "6"
                    S = "3"
                Case "7"
                    S = "6"
                Case "8"
                    S = "5"
                Case "9"
                    S = "7"
            End Select
            S = _GetSm(S, nSm, 1)
        Else
            S = _GetSm(S, nSm, 2)
            Select Case S
                Case "0"
                    S = "4"
                Case "1"
                    S = "0"
                Case "2"
                    S = "1"
                Case "3"
                    S = "6"
                Case "4"
                    S = "3"
                Case "5"
                    S = "8"
                Case "6"
                    S = "7"
                Case "7"
                    S = "9"
                Case "8"
                    S = "2"
                Case "9"
                    S = "5"
            End Select
        End If
        Return S
    End Function

    ''-----------------------------------------
    Private Function _GetNs(ByVal sStr As String, ByVal nType As Integer) As String
        Dim I As Integer
        Dim K As Integer
        Dim C As Integer
        Dim S As String
        If nType = 1 Then
            'Encode---------------------------
            K = Asc(sStr.Substring(0, 1)) - 48
            S = sStr.Substring(0, 1)
            For I = 1 To sStr.Length - 1
                C = (Asc(sStr.Substring(I, 1)) - 48 + K)
                If C > 9 Then C = C - 10
                S = S & Chr(C + 48)
            Next
        Else
            'Decode----------------------------------------------------
            K = Asc(sStr.Substring(0, 1)) - 48
            S = sStr.Substring(0, 1)
            For I = 1 To sStr.Length - 1
                C = (Asc(sStr.Substring(I, 1)) - 48 - K)
                If C < 0 Then C = C + 10
                S = S & Chr(C + 48)
            Next
        End If
        Return S
    End Function
    ''-----------------------------------------	
    Private Function _GetSm(ByVal c As String, ByVal nSm As Integer, ByVal nType As Integer) As String
        Dim I As Integer
        If nType = 1 Then
            ' Shifts by nSm with wrap-around within the digits 0 to 9: with nSm 5, type 1 turns 7
            ' into 2 and type 2 turns 2 back into 7.
            I = AscW(c) - 48 + nSm
            While I > 9
                I = I - 10
            End While
            c = Chr(I + 48)
        Else
            I = AscW(c) - 48 - nSm
            While I < 0
                I = I + 10
            End While
            c = Chr(I + 48)
        End If
        Return c
    End Function
    ''-----------------------------------------
    Private Function _GetSmI(ByVal s As Integer, ByVal i As Integer) As Integer
        Dim j As Integer
        ' Index 0 gives 9, index 1 gives 12 and index 2 gives 15.
        j = s Xor ((i + 3) * 3)
        Return j
    End Function
    ''-----------------------------------------
    Private Function _GetRbt() As Byte
        Dim B As Byte
        B = CByte(Rnd.Next(0, 255))
        Return B
    End Function
    ''-----------------------------------------
    Private Sub _Itb(ByVal sStr As String, ByVal nMaxLen As Integer, ByVal aPos() As Short)
        Dim S As String
        Dim I As Integer
        Dim B1, B2 As Byte
        Dim Pos As Integer
        Dim CS As String

        ' Encodes the string and writes its first nMaxLen characters, high byte at the table
        ' offset and low byte after it; the string must be at least nMaxLen long, which the
        ' padding in _InsertValues provides.
        CS = _CodeStr(sStr)
        For I = 0 To nMaxLen - 1
            S = CS.Substring(I, 1)
            B1 = CByte(AscW(S) And 255)
            B2 = CByte(AscW(S) >> 8)
            Pos = aPos(I)
            Buf(Pos) = B2
            Buf(Pos + 1) = B1
        Next
    End Sub
    ''-----------------------------------------
    Private Sub _Efb(ByRef sStr As String, ByVal nMaxLen As Integer, ByVal aPos() As Short)
        Dim S As String
        Dim I, K, L, M As Integer
        Dim Pos As Short
        Dim DS As String

        DS = ""
        ' Reads each character back as high byte then low byte, the layout _Itb writes, and
        ' decodes the whole string afterwards.
        For I = 0 To nMaxLen - 1
            Pos = aPos(I)
            M = Buf(Pos)
            L = Buf(Pos + 1)
            K = L + (M << 8)
            S = ChrW(K)
            DS = DS & S
        Next
        sStr = _DecodeStr(DS)
    End Sub
    ''-----------------------------------------
    ''-----------------------------------------
    Private Sub _LoadRegistryRegCompany()
        Dim RegO As New Registry
        Dim S As String
        ' Reads the Windows registered organization from HKLM through the Registry helper and
        ' passes it through Padr with RegCompanyMaxLen.
        S = RegO.GetRegHKLMString("SoftWare\Microsoft\Windows NT\CurrentVersion\", "RegisteredOrganization")
        RegCompany = Padr(S, RegCompanyMaxLen)
    End Sub
    ''-----------------------------------------
    Private Sub _LoadRegistryRegOwner()
        Dim RegO As New Registry
        Dim S As String
        S = RegO.GetRegHKLMString("SoftWare\Microsoft\Windows NT\CurrentVersion\", "RegisteredOwner")
        RegOwner = Padr(S, RegOwnerMaxLen)
    End Sub
    ''-----------------------------------------
    Private Function _LoadRegistryDisplayRes() As String
        Dim RegO As New Registry
        Dim S As String
        ' DisplayRes holds the demo setup record written by CreateRegKey.
        S = RegO.GetRegString("SoftWare\ESS\MED4", "DisplayRes", False)
        Return S
    End Function
    ''-----------------------------------------
    Private Sub _SaveRegistryDisplayRes(ByVal s As String)
        Dim RegO As New Registry
        RegO.SetRegString("SoftWare\ESS\MED4", "DisplayRes", s)
    End Sub
    ''-----------------------------------------
    Private Sub _ReadToBuf()
        Dim I As Integer
        ' A file shorter than LicFileLen makes the remaining reads fail; each failure stores 0 and
        ' sets WriteError, and the loop continues.
        For I = 0 To LicFileLen - 1
            Buf(I) = _LicFileReadByte()
        Next
    End Sub
    ''-----------------------------------------	
    Private Sub _SaveFromBuf()
        Dim I As Integer
        For I = 0 To LicFileLen - 1
            ' Stops at the first failed write, by which point WriteError has been set.
            If Not _LicFileWriteByte(Buf(I)) Then Exit For
        Next
    End Sub
    ''-----------------------------------------	
    Private Sub _ExtractValues()
        '------------------------------------
        _Efb(RegOwner, RegOwnerMaxLen, RegOwnerPos)
        _Efb(RegCompany, RegCompanyMaxLen, RegCompanyPos)
        _Efb(Serial, SerialMaxLen, SerialPos)
        ' Trimming removes the padding added before saving; Serial is left as read, all 28
        ' characters, which the fixed positions in _CheckSerial rely on.
        RegOwner = RegOwner.Trim
        RegCompany = RegCompany.Trim
    End Sub
    ''-----------------------------------------
    Private Sub _InsertValues()
        '------------------------------------
        RegOwner = Padr(RegOwner, RegOwnerMaxLen)
        RegCompany = Padr(RegCompany, RegCompanyMaxLen)
        '------------------------------------
        _Itb(RegOwner, RegOwnerMaxLen, RegOwnerPos)
        _Itb(RegCompany, RegCompanyMaxLen, RegCompanyPos)
        _Itb(Serial, SerialMaxLen, SerialPos)
    End Sub
    ''-----------------------------------------
    Private Sub CheckPos(ByVal aPos() As Integer, ByVal s As String)
        Dim I, J As Integer
        ' Records each offset in BufCheck and reports the first one already seen; because BufCheck
        ' is not cleared here, later calls also flag an offset used by an earlier table.
        For I = 0 To aPos.Length - 1
            J = aPos(I)
            If BufCheck(J) <> 0 Then
                MsgBox("Bad pos: " & s & " Val: " & J.ToString & "  I: " & I.ToString)
                Exit For
            Else
                BufCheck(J) = J
            End If
        Next
        MsgBox("Check OK for " & s)
    End Sub
    ''-----------------------------------------	
    Private Function _LicFileCreate(ByVal sFullFileName As String) As Boolean
        ' The caller must delete any existing file first, since CreateNew will not overwrite one.
        BinFile = New FileStream(sFullFileName, FileMode.CreateNew)
        Writer = New BinaryWriter(BinFile)
        Return True
    End Function
    ''-----------------------------------------	
    Private Function _LicFileOpen(ByVal sFullFileName As String) As Boolean
        If Not IsFileExist(sFullFileName) Then Return False
        BinFile = New FileStream(sFullFileName, FileMode.Open)
        Reader = New BinaryReader(BinFile)
        Return True
    End Function
    ''-----------------------------------------	
    Private Function _LicFileReadByte() As Byte
        Dim B As Byte
        Try
            B = Reader.ReadByte()
        Catch
            WriteError = True
            Return 0
        End Try
        Return B
    End Function
    ''-----------------------------------------	
    Private Function _LicFileWriteByte(ByVal nByte As Byte) As Boolean
        Try
            Writer.Write(nByte)
        Catch
            WriteError = True
            Return False
        End Try
        Return True
    End Function
    ''-----------------------------------------	
    Private Function _LicFileClose() As Boolean
        ' Reader or Writer may be Nothing, depending on whether the file was opened or created;
        ' BinFile must already have been set by one of those calls.
        If Writer IsNot Nothing Then
            Writer.Close()
        End If
        If Reader IsNot Nothing Then
            Reader.Close()
        End If
        BinFile.Close()
        Return True
    End Function
    ''-----------------------------------------		

End Class
