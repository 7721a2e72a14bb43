' Stand-in for the PBX (not available here), written for this project: a SIP registrar with digest
' authentication and a stateless proxy on 127.0.0.1/UDP, so that softphones can register and call
' each other in tests. Usage: mono pbx.exe [--port N] [--accounts FILE] (or: pbx.exe N FILE);
' defaults: port 5060 and accounts.txt beside the exe (lines "extension;password;display name").
Imports System.Net.Sockets

Module Program

    Function Main(args As String()) As Integer
        Dim port = 5060
        Dim accountsFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.txt")
        Dim i = 0
        While i < args.Length
            Dim arg = args(i)
            Dim number As Integer
            If (arg = "--port" OrElse arg = "-p") AndAlso i + 1 < args.Length Then
                i += 1
                If Not Integer.TryParse(args(i), port) Then Return Usage()
            ElseIf (arg = "--accounts" OrElse arg = "-a") AndAlso i + 1 < args.Length Then
                i += 1
                accountsFile = args(i)
            ElseIf arg.StartsWith("-") Then
                Return Usage()
            ElseIf Integer.TryParse(arg, number) Then
                port = number
            Else
                accountsFile = arg
            End If
            i += 1
        End While

        If Not File.Exists(accountsFile) Then
            Console.Error.WriteLine("pbx: accounts file not found: " & accountsFile)
            Return 1
        End If
        Dim accounts = PbxAccount.Load(accountsFile)
        Dim server As PbxServer
        Try
            server = New PbxServer("127.0.0.1", port, accounts)
        Catch ex As SocketException
            Console.Error.WriteLine("pbx: cannot bind 127.0.0.1:" & port & "/UDP: " & ex.Message)
            Return 1
        End Try
        Console.WriteLine("PBX stand-in on 127.0.0.1:" & port & "/UDP, " & accounts.Count & " accounts from " & accountsFile)
        server.Run()
        Return 0
    End Function

    Private Function Usage() As Integer
        Console.Error.WriteLine("usage: pbx.exe [--port N] [--accounts FILE]   (or: pbx.exe [N] [FILE])")
        Return 2
    End Function

End Module
