' Stand-in for CABARC.EXE, Microsoft's cabinet tool (outside code that can't be had). It takes the command
' lines ZENTEVEL's FrBackup and FrRestore send and makes and reads real .cab files through Debian's gcab:
'   CABARC [-o] [-m NONE|MSZIP|LZX] N cabfile files...          new cabinet (gcab -c; MSZIP unless -m NONE)
'   CABARC [-o] X cabfile [files...] [dest_dir\]                extract (gcab -x; -o overwrites)
'   CABARC L cabfile                                            list (gcab -t)
' File masks are matched as Windows matches them (no case, *.* is every file); paths written with "\" are
' read with "/" where that is the separator. Exit code 0 when the work was done, 1 on an error, 2 when gcab
' is missing.
Module Cabarc

    Private IsOverwrite As Boolean = False
    Private IsCompress As Boolean = True

    Function Main(ByVal args As String()) As Integer
        Dim i As Integer = 0

        Console.WriteLine("CABARC stand-in (cabinets through gcab)")
        Do While i < args.Length AndAlso args(i).StartsWith("-")
            Select Case args(i).ToUpperInvariant
                Case "-O"
                    IsOverwrite = True
                Case "-M"
                    i += 1
                    If i < args.Length Then IsCompress = Not args(i).ToUpperInvariant.StartsWith("NONE")
                Case Else
                    Return Failed("Unknown option: " & args(i))
            End Select
            i += 1
        Loop
        If i + 1 >= args.Length Then
            Console.WriteLine("Usage: CABARC [-o] [-m NONE|MSZIP] N|X|L cabfile [files...] [dest_dir\]")
            Return 1
        End If

        Dim sCommand As String = args(i).ToUpperInvariant
        Dim aRest As New List(Of String)
        For n As Integer = i + 1 To args.Length - 1
            aRest.Add(LocalPath(args(n)))
        Next

        Select Case sCommand
            Case "N"
                Return NewCabinet(aRest(0), aRest.GetRange(1, aRest.Count - 1))
            Case "X"
                Dim sCab As String = TakeCabinet(aRest)
                Dim sDest As String = Directory.GetCurrentDirectory
                If aRest.Count > 0 AndAlso aRest(aRest.Count - 1).EndsWith(Path.DirectorySeparatorChar.ToString) Then
                    sDest = aRest(aRest.Count - 1)
                    aRest.RemoveAt(aRest.Count - 1)
                End If
                Return Extract(sCab, aRest, sDest)
            Case "L"
                Dim sCab As String = TakeCabinet(aRest)
                If Not File.Exists(sCab) Then Return Failed("Cannot open cabinet: " & sCab)
                Console.WriteLine("Listing of cabinet file '" & sCab & "'")
                Return If(RunGcab(New String() {"-t", sCab}) = 0, 0, 1)
            Case Else
                Return Failed("Unknown command: " & args(i))
        End Select
    End Function

    ''' <summary>
    ''' N: a new cabinet of the files the masks name (the cabinet itself left out), stored without their
    ''' folders.
    ''' </summary>
    Private Function NewCabinet(ByVal sCab As String, ByVal aMasks As List(Of String)) As Integer
        Dim aFiles As New List(Of String)
        Dim sCabFull As String = Path.GetFullPath(sCab)
        For Each sMask As String In aMasks
            Dim sDir As String = Path.GetDirectoryName(sMask)
            If sDir = "" Then sDir = "."
            Dim sName As String = Path.GetFileName(sMask)
            If sName.IndexOfAny(New Char() {"*"c, "?"c}) < 0 Then
                If Not File.Exists(sMask) Then Return Failed("File not found: " & sMask)
                aFiles.Add(sMask)
            ElseIf Directory.Exists(sDir) Then
                Dim aFound As String() = Directory.GetFiles(sDir)
                Array.Sort(aFound, StringComparer.Ordinal)
                For Each sFile As String In aFound
                    If IsMatch(Path.GetFileName(sFile), sName) AndAlso Not String.Equals(Path.GetFullPath(sFile), sCabFull, StringComparison.OrdinalIgnoreCase) Then aFiles.Add(sFile)
                Next
            End If
        Next
        If aFiles.Count = 0 Then Return Failed("No files to add to " & sCab)

        If File.Exists(sCab) Then File.Delete(sCab)
        Dim aArgs As New List(Of String)
        aArgs.Add("-c")
        aArgs.Add("-n")
        If IsCompress Then aArgs.Add("-z")
        aArgs.Add(sCab)
        For Each sFile As String In aFiles
            Console.WriteLine("  -- adding " & Path.GetFileName(sFile))
        Next
        aArgs.AddRange(aFiles)
        If RunGcab(aArgs.ToArray) <> 0 OrElse Not File.Exists(sCab) Then Return Failed("Cannot create cabinet: " & sCab)
        Console.WriteLine("Completed successfully")
        Return 0
    End Function

    ''' <summary>
    ''' X: the files of the cabinet that fit the masks (every file when none is given) go to sDest; a file
    ''' there already is kept unless -o was given.
    ''' </summary>
    Private Function Extract(ByVal sCab As String, ByVal aMasks As List(Of String), ByVal sDest As String) As Integer
        If Not File.Exists(sCab) Then Return Failed("Cannot open cabinet: " & sCab)
        If aMasks.Count = 0 Then aMasks.Add("*")
        Dim sTemp As String = Path.Combine(Path.GetTempPath, "CABARC-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sTemp)
        Try
            If RunGcab(New String() {"-x", "-C", sTemp, Path.GetFullPath(sCab)}) <> 0 Then Return Failed("Cannot read cabinet: " & sCab)
            Directory.CreateDirectory(sDest)
            Dim nCount As Integer = 0
            For Each sFile As String In Directory.GetFiles(sTemp, "*", SearchOption.AllDirectories)
                Dim sName As String = Path.GetFileName(sFile)
                Dim IsWanted As Boolean = False
                For Each sMask As String In aMasks
                    If IsMatch(sName, Path.GetFileName(sMask)) Then IsWanted = True
                Next
                If Not IsWanted Then Continue For
                Dim sTarget As String = Path.Combine(sDest, sName)
                If File.Exists(sTarget) AndAlso Not IsOverwrite Then
                    Console.WriteLine("  -- " & sName & " exists, not overwritten (use -o)")
                    Continue For
                End If
                File.Copy(sFile, sTarget, True)
                Console.WriteLine("  -- extracting " & sTarget)
                nCount += 1
            Next
            Console.WriteLine("Completed successfully (" & nCount.ToString & " files)")
            Return 0
        Finally
            Try
                Directory.Delete(sTemp, True)
            Catch
            End Try
        End Try
    End Function

    ''' <summary>
    ''' The cabinet path from the front of the list. A path the caller did not quote may have been split at
    ''' its spaces: the pieces are joined again while that names an existing file.
    ''' </summary>
    Private Function TakeCabinet(ByVal aRest As List(Of String)) As String
        Dim sCab As String = aRest(0)
        Dim nTaken As Integer = 1
        Dim sJoined As String = sCab
        For n As Integer = 1 To aRest.Count - 1
            If File.Exists(sCab) Then Exit For
            sJoined &= " " & aRest(n)
            If File.Exists(sJoined) Then
                sCab = sJoined
                nTaken = n + 1
            End If
        Next
        aRest.RemoveRange(0, nTaken)
        Return sCab
    End Function

    ''' <summary>
    ''' A Windows file mask against a name, without case: "*.*" fits every name, "X.*" a name with no
    ''' extension too.
    ''' </summary>
    Private Function IsMatch(ByVal sName As String, ByVal sMask As String) As Boolean
        If sMask = "*" OrElse sMask = "*.*" Then Return True
        Dim sPattern As String = "^" & Text.RegularExpressions.Regex.Escape(sMask).Replace("\*", ".*").Replace("\?", ".") & "$"
        If sMask.EndsWith(".*") AndAlso sName.IndexOf("."c) < 0 Then sName &= "."
        Return Text.RegularExpressions.Regex.IsMatch(sName, sPattern, Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' A path as the program writes it (with "\") in this system's form.
    ''' </summary>
    Private Function LocalPath(ByVal sPath As String) As String
        If Path.DirectorySeparatorChar = "\"c Then Return sPath
        Return sPath.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' Runs gcab with these arguments (its output goes to this console) and gives its exit code.
    ''' </summary>
    Private Function RunGcab(ByVal aArgs As String()) As Integer
        Dim sArgs As New Text.StringBuilder
        For Each s As String In aArgs
            If sArgs.Length > 0 Then sArgs.Append(" ")
            sArgs.Append("""" & s.Replace("""", "\""") & """")
        Next
        Dim oInfo As New Diagnostics.ProcessStartInfo("gcab", sArgs.ToString)
        oInfo.UseShellExecute = False
        Try
            Using ps As Diagnostics.Process = Diagnostics.Process.Start(oInfo)
                ps.WaitForExit()
                Return ps.ExitCode
            End Using
        Catch ex As ComponentModel.Win32Exception
            Console.WriteLine("gcab is not installed (Debian: apt-get install gcab): " & ex.Message)
            Environment.Exit(2)
        End Try
        Return 2
    End Function

    Private Function Failed(ByVal sMessage As String) As Integer
        Console.WriteLine("ERROR: " & sMessage)
        Return 1
    End Function

End Module
