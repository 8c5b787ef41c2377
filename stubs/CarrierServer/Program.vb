' Starts the carriers' web-service stand-in: CarrierServer.exe [prefix, default http://127.0.0.1:8090/]
Module Program
    Sub Main(args As String())
        Dim prefix As String = If(args.Length > 0, args(0), "http://127.0.0.1:8090/")
        Dim srv As New Server(prefix)
        srv.Start()
        Console.WriteLine("CarrierServer listening on " & prefix)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
