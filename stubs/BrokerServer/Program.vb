' Stand-in for the broker's servers, for runs and tests on this machine (not the broker's code):
' the guidance page, the SOAP web service DDERM, the update files (WebServer) and the PMP price and
' order feeds (FeedServer), all on 127.0.0.1, answering from the data folder and the orders it keeps.
' Usage: BrokerServer.exe [web port, default 8780] [feed port, default 8781] [data folder]
Module Program
    Sub Main(ByVal args() As String)
        Dim webPort As Integer = If(args.Length > 0, CInt(args(0)), 8780)
        Dim feedPort As Integer = If(args.Length > 1, CInt(args(1)), 8781)
        Dim dataDir As String = If(args.Length > 2, args(2), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"))
        FeedServer.Start(feedPort, dataDir)
        WebServer.Start(webPort, feedPort, dataDir)
        Console.WriteLine("BrokerServer: web http://127.0.0.1:" & webPort & "/, feed 127.0.0.1:" & feedPort)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
