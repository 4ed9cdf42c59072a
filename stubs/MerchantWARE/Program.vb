' Stand-in for the MerchantWARE card web service: console start of TXRetailStandIn.
'   mono MerchantWAREStandIn.exe [port]      (default 8642, the port of ZENTEVEL.exe.config)
' It declines every card; only a test, in-process (TXRetailStandIn.ApproveNext), makes it approve.
Namespace MerchantWAREStandIn

    Public Module Program

        Public Function Main(ByVal args() As String) As Integer
            Dim port As Integer = TXRetailStandIn.DefaultPort
            If args.Length > 0 Then port = CInt(args(0))

            Dim standIn As New TXRetailStandIn(port)
            standIn.Start()
            Console.WriteLine("MerchantWARE stand-in answering at " & standIn.ServiceUrl)
            Console.WriteLine("It declines every card.")

            ' With no console (started in the background) it runs until the process is ended.
            If Console.IsInputRedirected Then
                System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
            Else
                Console.WriteLine("Press Enter to stop.")
                Console.ReadLine()
            End If
            standIn.Stop()
            Return 0
        End Function

    End Module

End Namespace
