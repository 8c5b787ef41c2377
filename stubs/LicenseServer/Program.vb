' Starts the licence and update stand-in server: LicenseServer.exe <folder> [prefix, default http://127.0.0.1:8089/]
Module Program
    Sub Main(args As String())
        If args.Length < 1 Then
            Console.WriteLine("LicenseServer.exe <folder> [http://127.0.0.1:8089/]")
            Exit Sub
        End If
        Dim prefix As String = If(args.Length > 1, args(1), "http://127.0.0.1:8089/")
        Dim srv As New Server(args(0), prefix)
        srv.Start()
        Console.WriteLine("LicenseServer listening on " & prefix & " for " & args(0))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
