' Loads a key=value configuration file into the inherited dictionary, with keys upper-cased and
' values trimmed, then serves lookups by key. LoadFromFile has to run first; getValue on a key
' that was not loaded reports it and returns "", except for the two printer keys.
Imports System.IO

Friend Class ApplicationSettings
    Inherits DictionaryBase
    Private cIniFile As String
    Friend Function LoadFromFile(ByVal File As String) As Boolean

        Dim nPos As Integer
        Dim sValue As String
        Dim sKey As String
        Dim oReader As StreamReader

        cIniFile = File
        ' A missing file shows an error and the about dialog and returns False without reading
        ' anything.
        If Not FileExist(File) Then
            ShowError("Configuration file: " & File & " not found!" & vbCr & vbCr & "Please contact " & C_MED & " support team.", False)
            Dim oW As New FrAbout : oW.ShowDialog() : oW.Dispose() : oW = Nothing
            Return False
        End If

        Try

            oReader = New StreamReader(File)

            Do
                sValue = oReader.ReadLine
                If sValue Is Nothing Then Exit Do
                sValue = sValue.Trim
                ' Splits at the first "=": "Host = a=b" gives nPos 6, key "HOST", value "a=b";
                ' lines without "=" are skipped.
                nPos = InStr(sValue, "=")
                If nPos > 0 Then
                    sKey = Left(sValue, nPos - 1).Trim.ToUpper
                    sValue = Mid(sValue, nPos + 1).Trim
                    AddKeyValue(sKey, sValue)
                End If
            Loop
            oReader.Close()
            LoadFromFile = True

        Catch e As Exception
            LoadFromFile = False
            ShowError(e.ToString & vbCr & vbCr & GetStack)
        Finally
            If oReader IsNot Nothing Then oReader.Close()
        End Try
        cIniFile = ""

    End Function
    Friend Function getValue(ByVal cKey As String) As String

        cKey = cKey.Trim.ToUpper
        ' A key that was not loaded yields Nothing from the dictionary, which CStr keeps as
        ' Nothing.
        getValue = CStr(Me.Dictionary(cKey))
        If getValue Is Nothing Then

            ' For the printer keys, blank entries are written to the INI file on disk but the
            ' dictionary is not updated, so this call still returns Nothing.
            If cKey = "DEFPRINT" Or cKey = "PAGPRINT" Then
                Dim [oF] As New FileIni
                [oF].LoadINI(IniFilePath & IniFile)
                [oF].SetValue("DEFPRINT", "")
                [oF].SetValue("PAGPRINT", "")
                [oF].SaveINI(IniFilePath & IniFile)
            Else
                mse("Er561:" & cKey)
                getValue = ""
            End If
        End If

    End Function

    Private Sub AddKeyValue(ByVal sKey As String, ByVal sVal As String)

        sKey = sKey.ToUpper.Trim
        sVal = sVal.Trim
        ' Add rejects a repeated key, so a duplicate in the file throws, and LoadFromFile catches
        ' it and returns False.
        Me.Dictionary.Add(sKey, sVal)

    End Sub
End Class
