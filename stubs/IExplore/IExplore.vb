' Stand-in for IExplore.exe, Internet Explorer (outside code that can't be had). ZENTEVEL starts it with a web
' address or a file: Help and the demo tutorial's links (FrMain.ShowFile, the manual from the program's web
' site when it is not beside the program), About's links (FrAbout), the clearinghouse's page
' (EB_Clearinghouse), MWQuestion. As a Windows desktop shows the page in its browser, this hands the address
' to the desktop's opener (xdg-open); a machine without one gets the address written to the output.
' Exit code 0 when the address was handed on, 1 otherwise.
Module IExplore

    Function Main(ByVal args As String()) As Integer
        Dim sAddress As String = String.Join(" ", args).Trim
        Console.WriteLine("IExplore stand-in: " & sAddress)
        If sAddress = "" Then Return 1
        Try
            Dim psi As New ProcessStartInfo("xdg-open", """" & sAddress & """")
            psi.UseShellExecute = False
            Process.Start(psi)
            Return 0
        Catch ex As Exception
            Console.WriteLine("No opener for the address here (xdg-open): " & ex.Message)
            Return 1
        End Try
    End Function

End Module
