' Stand-in for the PBX's webservice and the update service (neither can be had here), written for
' this project: a small HTTP server on 127.0.0.1 that answers every request whatever its host, both
' directly (GET /webservice/index_sp.php?comando=...) and as the target of http_proxy
' (GET http://host/path HTTP/1.1). Usage: mono web.exe [port] (default 80). Its answers come from
' the data files beside the exe; every request is appended to requests.log beside it.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Function Main(args As String()) As Integer
        Dim port = 80
        If args.Length > 1 OrElse (args.Length = 1 AndAlso Not Integer.TryParse(args(0), port)) Then
            Console.Error.WriteLine("usage: web.exe [port]")
            Return 2
        End If

        Dim service As New WebService(AppDomain.CurrentDomain.BaseDirectory)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        Try
            listener.Start()
        Catch ex As SocketException
            Console.Error.WriteLine("web: cannot listen on 127.0.0.1:" & port & ": " & ex.Message)
            Return 1
        End Try
        Console.WriteLine("web stand-in on 127.0.0.1:" & port & ", data from " & service.DataFolder)

        Do
            Dim client = listener.AcceptTcpClient()
            ThreadPool.QueueUserWorkItem(Sub() service.Serve(client))
        Loop
    End Function

End Module
