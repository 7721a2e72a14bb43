' Stand-in for the PBX's webservice and the update service (neither can be had here), written for
' this project. One connection, one request: the request is read, answered from the data files
' (admins.txt, permissions.txt, contacts.txt, update.txt and the folder files/) and the connection
' closed. Hosts are not told apart, so the same answers serve sip_server and every fixed host the
' program names; a host or path not known here gets an empty 200 body.
Imports System.Net.Sockets

Public Class WebService

    Public ReadOnly Property DataFolder As String

    Private ReadOnly _logLock As New Object

    Public Sub New(dataFolder As String)
        Me.DataFolder = dataFolder
    End Sub

    Public Sub Serve(client As TcpClient)
        Try
            Using client
                client.ReceiveTimeout = 10000
                Dim stream = client.GetStream()
                Dim head = ReadHead(stream)
                If head Is Nothing Then Return
                Dim lines = head.Split(New String() {vbCrLf}, StringSplitOptions.None)
                Dim parts = lines(0).Split(" "c)
                If parts.Length < 3 Then
                    Send(stream, 400, "text/plain", Encoding.UTF8.GetBytes("bad request"))
                    Return
                End If
                Dim method = parts(0).ToUpperInvariant()
                Dim target = parts(1)
                Dim host = ""
                Dim length = 0
                For Each line In lines.Skip(1)
                    Dim colon = line.IndexOf(":"c)
                    If colon <= 0 Then Continue For
                    Dim name = line.Substring(0, colon).Trim().ToLowerInvariant()
                    Dim value = line.Substring(colon + 1).Trim()
                    If name = "host" Then host = value
                    If name = "content-length" Then Integer.TryParse(value, length)
                Next
                ' A body (a POST's form) is read and not used.
                Dim body(Math.Max(0, length) - 1) As Byte
                Dim got = 0
                While got < body.Length
                    Dim n = stream.Read(body, got, body.Length - got)
                    If n <= 0 Then Exit While
                    got += n
                End While

                Dim url = If(target.StartsWith("/"), "http://" & host & target, target)
                Dim status As Integer
                Dim contentType As String = "text/html; charset=utf-8"
                Dim reply As Byte()
                If method = "CONNECT" Then
                    ' No TLS here: a tunnel is refused, so the code falls back to plain http.
                    status = 502
                    reply = New Byte() {}
                Else
                    reply = Answer(url, status, contentType)
                End If
                ' A request to another host that nothing here answers is not recorded: the code
                ' may hide such addresses.
                If reply.Length > 0 OrElse url.Contains("/checa_update") OrElse host.StartsWith("127.") OrElse host.StartsWith("localhost") Then
                    Log(method & " " & url & " -> " & status & " " & reply.Length)
                End If
                Send(stream, status, contentType, reply)
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("web: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The answer to a GET of url (absolute): status and content type are set, the body returned.
    ''' </summary>
    Public Function Answer(url As String, ByRef status As Integer, ByRef contentType As String) As Byte()
        status = 200
        Dim uri As Uri = Nothing
        If Not Uri.TryCreate(url, UriKind.Absolute, uri) Then Return New Byte() {}
        Dim path = Uri.UnescapeDataString(uri.AbsolutePath)
        Dim query = ParseQuery(uri.Query)

        If path.EndsWith("/webservice/index_sp.php", StringComparison.OrdinalIgnoreCase) Then
            contentType = "application/json; charset=utf-8"
            Return Encoding.UTF8.GetBytes(PbxWebservice(query))
        End If
        If path.EndsWith("/checa_update", StringComparison.OrdinalIgnoreCase) Then
            contentType = "text/plain; charset=utf-8"
            Return Encoding.UTF8.GetBytes(CheckUpdate(query))
        End If

        Dim filesFolder = IO.Path.GetFullPath(IO.Path.Combine(DataFolder, "files"))
        Dim file = IO.Path.GetFullPath(IO.Path.Combine(filesFolder, path.TrimStart("/"c)))
        If file.StartsWith(filesFolder & IO.Path.DirectorySeparatorChar) AndAlso IO.File.Exists(file) Then
            contentType = "application/octet-stream"
            Return IO.File.ReadAllBytes(file)
        End If

        ' Not known here (the vendor's e-mail sign-in service among others): an empty body.
        Return New Byte() {}
    End Function

    ''' <summary>
    ''' The PBX's webservice: comando=AutenticaUsuario, PermissoesRamal and ListaContatos.
    ''' </summary>
    Private Function PbxWebservice(query As Dictionary(Of String, String)) As String
        Select Case Param(query, "comando")
            Case "AutenticaUsuario"
                Dim login = Param(query, "Login")
                Dim senha = Param(query, "Senha")
                Dim found = Records("admins.txt").Any(Function(r) r.Length >= 2 AndAlso r(0) = login AndAlso r(1) = senha)
                Return If(login <> "" AndAlso found, "{""status"":""200""}", "{""status"":""401""}")
            Case "PermissoesRamal"
                Dim ramal = Param(query, "data")
                Dim r = Records("permissions.txt").FirstOrDefault(Function(x) x.Length >= 4 AndAlso x(0) = ramal)
                If r Is Nothing Then Return "{""status"":""404""}"
                Return "{""status"":""200"",""dados"":{""dnd"":" & Bool(r(1)) & ",""transfer"":" & Bool(r(2)) & ",""follow"":" & Bool(r(3)) & "}}"
            Case "ListaContatos"
                Dim items = Records("contacts.txt").Where(Function(x) x.Length >= 2) _
                    .Select(Function(x) "{""nome"":" & Quote(x(0)) & ",""numero"":" & Quote(x(1)) & "}")
                Return "{""status"":""200"",""dados"":[" & String.Join(",", items) & "]}"
            Case Else
                Return "{""status"":""400""}"
        End Select
    End Function

    ''' <summary>
    ''' The update service: "version|url" when update.txt holds a newer version of program a than
    ''' v.m.p, else nothing.
    ''' </summary>
    Private Function CheckUpdate(query As Dictionary(Of String, String)) As String
        Dim asked As Version = Nothing
        If Not Version.TryParse(Param(query, "v") & "." & Param(query, "m") & "." & Param(query, "p"), asked) Then Return ""
        For Each r In Records("update.txt")
            Dim newest As Version = Nothing
            If r.Length >= 3 AndAlso r(0) = Param(query, "a") AndAlso Version.TryParse(r(1), newest) AndAlso newest > asked Then
                Return r(1) & "|" & r(2)
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The lines of a data file split at ";", read at each request; empty lines and "#" comments
    ''' left out.
    ''' </summary>
    Private Function Records(name As String) As List(Of String())
        Dim file = IO.Path.Combine(DataFolder, name)
        If Not IO.File.Exists(file) Then Return New List(Of String())
        Return IO.File.ReadAllLines(file, Encoding.UTF8) _
            .Select(Function(l) l.Trim()) _
            .Where(Function(l) l <> "" AndAlso Not l.StartsWith("#")) _
            .Select(Function(l) l.Split(";"c).Select(Function(f) f.Trim()).ToArray()) _
            .ToList()
    End Function

    Private Shared Function ParseQuery(query As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each pair In query.TrimStart("?"c).Split("&"c)
            If pair = "" Then Continue For
            Dim eq = pair.IndexOf("="c)
            Dim name = If(eq < 0, pair, pair.Substring(0, eq))
            Dim value = If(eq < 0, "", pair.Substring(eq + 1))
            result(Uri.UnescapeDataString(name.Replace("+", " "))) = Uri.UnescapeDataString(value.Replace("+", " "))
        Next
        Return result
    End Function

    Private Shared Function Param(query As Dictionary(Of String, String), name As String) As String
        Dim value As String = Nothing
        Return If(query.TryGetValue(name, value), value, "")
    End Function

    Private Shared Function Bool(value As String) As String
        Return If(value.ToLowerInvariant() = "true", "true", "false")
    End Function

    Private Shared Function Quote(value As String) As String
        Dim sb As New StringBuilder("""")
        For Each c In value
            Select Case c
                Case """"c, "\"c
                    sb.Append("\"c).Append(c)
                Case Is < " "c
                    sb.Append("\u").Append(AscW(c).ToString("x4"))
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.Append(""""c).ToString()
    End Function

    ''' <summary>
    ''' The request head up to the empty line, or Nothing when the peer sends none.
    ''' </summary>
    Private Shared Function ReadHead(stream As NetworkStream) As String
        Dim bytes As New List(Of Byte)
        Do
            Dim b = stream.ReadByte()
            If b < 0 Then Return Nothing
            bytes.Add(CByte(b))
            Dim n = bytes.Count
            If n >= 4 AndAlso bytes(n - 4) = 13 AndAlso bytes(n - 3) = 10 AndAlso bytes(n - 2) = 13 AndAlso bytes(n - 1) = 10 Then
                Return Encoding.UTF8.GetString(bytes.ToArray(), 0, n - 4)
            End If
            If n > 65536 Then Return Nothing
        Loop
    End Function

    Private Shared Sub Send(stream As NetworkStream, status As Integer, contentType As String, body As Byte())
        Dim reason = If(status = 200, "OK", If(status = 400, "Bad Request", "Bad Gateway"))
        Dim head = "HTTP/1.1 " & status & " " & reason & vbCrLf &
                   "Content-Type: " & contentType & vbCrLf &
                   "Content-Length: " & body.Length & vbCrLf &
                   "Connection: close" & vbCrLf & vbCrLf
        Dim headBytes = Encoding.ASCII.GetBytes(head)
        stream.Write(headBytes, 0, headBytes.Length)
        stream.Write(body, 0, body.Length)
        stream.Flush()
    End Sub

    ''' <summary>
    ''' One line a request, printed and appended to requests.log beside the exe.
    ''' </summary>
    Private Sub Log(line As String)
        line = Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & line
        SyncLock _logLock
            Console.WriteLine(line)
            IO.File.AppendAllText(IO.Path.Combine(DataFolder, "requests.log"), line & Environment.NewLine)
        End SyncLock
    End Sub

End Class
