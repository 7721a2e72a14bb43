' Stand-in for the PBX (not available here), written for this project: the registrar (REGISTER with
' MD5 digest authentication, 401 challenge) and the stateless proxy (INVITE after digest
' authentication of the caller, CANCEL and non-2xx ACK to the registered contact of the called
' extension; responses relayed back by popping the proxy's Via). In-dialog requests normally go
' straight between the phones (their Contacts); any that reach the proxy are sent to their Request-URI.
' One line is printed per message received or sent.
Imports System.Net
Imports System.Net.Sockets
Imports pbx.PortSIP

''' <summary>An extension of the accounts file.</summary>
Public Class PbxAccount
    Public Extension As String
    Public Password As String
    Public DisplayName As String

    ''' <summary>Lines "extension;password;display name"; blank lines and lines starting with # are skipped.</summary>
    Public Shared Function Load(path As String) As Dictionary(Of String, PbxAccount)
        Dim accounts As New Dictionary(Of String, PbxAccount)
        For Each raw In File.ReadAllLines(path)
            Dim line = raw.Trim()
            If line = "" OrElse line.StartsWith("#") Then Continue For
            Dim parts = line.Split(";"c)
            If parts.Length < 2 OrElse parts(0).Trim() = "" Then Continue For
            accounts(parts(0).Trim()) = New PbxAccount() With {.Extension = parts(0).Trim(), .Password = parts(1).Trim(), .DisplayName = If(parts.Length > 2, parts(2).Trim(), "")}
        Next
        Return accounts
    End Function
End Class

Public Class PbxServer

    Private Const Realm As String = "pbx"
    Private Const NonceLifetimeSeconds As Integer = 300

    Private ReadOnly _socket As UdpClient
    Private ReadOnly _address As String
    Private ReadOnly _port As Integer
    Private ReadOnly _accounts As Dictionary(Of String, PbxAccount)
    ''' <summary>extension -> (contact URI, expiry)</summary>
    Private ReadOnly _bindings As New Dictionary(Of String, KeyValuePair(Of String, DateTime))
    Private ReadOnly _nonces As New Dictionary(Of String, DateTime)
    ''' <summary>Branches of INVITEs answered here with a final response: their ACK ends here.</summary>
    Private ReadOnly _answeredHere As New Dictionary(Of String, DateTime)

    Public Sub New(address As String, port As Integer, accounts As Dictionary(Of String, PbxAccount))
        _address = address
        _port = port
        _accounts = accounts
        _socket = New UdpClient(AddressFamily.InterNetwork)
        ' Mono's UdpClient would let a second program share the port (SO_REUSEADDR): refuse that.
        _socket.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, False)
        _socket.Client.Bind(New IPEndPoint(IPAddress.Parse(address), port))
        Try
            _socket.Client.IOControl(-1744830452, New Byte() {0, 0, 0, 0}, Nothing)   ' no UDP "reset" on Windows
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Run()
        Do
            Dim remote As New IPEndPoint(IPAddress.Any, 0)
            Dim data As Byte()
            Try
                data = _socket.Receive(remote)
            Catch ex As SocketException
                Continue Do
            End Try
            Dim text = Encoding.UTF8.GetString(data)
            If text.Trim() = "" Then Continue Do      ' keep-alive
            Dim msg = SipMessage.Parse(text)
            If msg Is Nothing Then
                Log("<-", remote, "(not a SIP message, " & data.Length & " bytes)")
                Continue Do
            End If
            Log("<-", remote, msg.Summary())
            Try
                If msg.IsRequest Then OnRequest(msg, remote) Else OnResponse(msg)
            Catch ex As Exception
                Console.WriteLine("   error: " & ex.Message)
            End Try
        Loop
    End Sub

    Private Sub OnRequest(msg As SipMessage, remote As IPEndPoint)
        Dim maxForwards As Integer
        If Integer.TryParse(msg.Header("Max-Forwards"), maxForwards) AndAlso maxForwards <= 0 AndAlso msg.Method <> "ACK" Then
            Respond(msg, remote, 483)
            Return
        End If
        If msg.Method = "REGISTER" Then
            OnRegister(msg, remote)
        Else
            Route(msg, remote)
        End If
    End Sub

#Region "registrar"
    Private Sub OnRegister(msg As SipMessage, remote As IPEndPoint)
        Dim ext = SipMessage.UserOf(SipMessage.UriOf(msg.Header("To")))
        If Not _accounts.ContainsKey(ext) Then
            Respond(msg, remote, 404)
            Return
        End If
        If Not Authenticated(msg, remote, "Authorization", ext) Then Return

        Dim defaultExpires As Integer
        If Not Integer.TryParse(msg.Header("Expires"), defaultExpires) Then defaultExpires = 3600
        Dim contacts = msg.HeaderValues("Contact").SelectMany(Function(v) SipMessage.SplitOutsideQuotes(v, ","c)).Where(Function(v) v.Trim() <> "").ToList()
        For Each contact In contacts
            Dim expires As Integer
            If Not Integer.TryParse(SipMessage.ParamOf(contact, "expires"), expires) Then expires = defaultExpires
            Dim uri = SipMessage.UriOf(contact)
            If expires <= 0 OrElse contact.Trim() = "*" Then
                If _bindings.ContainsKey(ext) AndAlso (contact.Trim() = "*" OrElse _bindings(ext).Key = uri) Then _bindings.Remove(ext)
            Else
                _bindings(ext) = New KeyValuePair(Of String, DateTime)(uri, DateTime.UtcNow.AddSeconds(Math.Min(expires, 3600)))
            End If
        Next
        Dim resp = SipMessage.ResponseTo(msg, 200, Nothing, SipMessage.NewToken())
        Dim binding = LiveBinding(ext)
        If binding IsNot Nothing Then
            Dim seconds = CInt(Math.Max(0, Math.Round((_bindings(ext).Value - DateTime.UtcNow).TotalSeconds)))
            resp.AddHeader("Contact", "<" & binding & ">;expires=" & seconds)
            resp.AddHeader("Expires", seconds.ToString())
        End If
        resp.AddHeader("Server", "PBX stand-in")
        Send(resp.ToString(), remote, resp.Summary())
    End Sub

    ''' <summary>The contact registered for an extension, or Nothing (expired bindings are dropped).</summary>
    Private Function LiveBinding(ext As String) As String
        If Not _bindings.ContainsKey(ext) Then Return Nothing
        If _bindings(ext).Value <= DateTime.UtcNow Then
            _bindings.Remove(ext)
            Return Nothing
        End If
        Return _bindings(ext).Key
    End Function

    ''' <summary>Checks the digest credentials of user; when they are missing or stale answers 401/407
    ''' with a challenge, when wrong answers 403; True when they are right.</summary>
    Private Function Authenticated(msg As SipMessage, remote As IPEndPoint, headerName As String, user As String) As Boolean
        Dim proxy = headerName = "Proxy-Authorization"
        Dim value = msg.Header(headerName)
        Dim stale = False
        If value IsNot Nothing Then
            Dim p = SipMessage.AuthParams(value)
            Dim field = Function(name As String) If(p.ContainsKey(name), p(name), "")
            Dim nonce = field("nonce")
            If _nonces.ContainsKey(nonce) Then
                If (DateTime.UtcNow - _nonces(nonce)).TotalSeconds > NonceLifetimeSeconds Then
                    stale = True
                Else
                    Dim account As PbxAccount = Nothing
                    Dim ok = field("username") = user AndAlso field("realm") = Realm AndAlso _accounts.TryGetValue(user, account) AndAlso
                             field("response") = SipMessage.DigestResponse(user, Realm, account.Password, msg.Method, field("uri"), nonce, field("qop"), field("nc"), field("cnonce"))
                    If ok Then Return True
                    Respond(msg, remote, 403)
                    Return False
                End If
            End If
        End If
        ' no credentials, or a nonce not (or no longer) ours: challenge
        For Each old In _nonces.Where(Function(kv) (DateTime.UtcNow - kv.Value).TotalSeconds > 2 * NonceLifetimeSeconds).Select(Function(kv) kv.Key).ToList()
            _nonces.Remove(old)
        Next
        Dim newNonce = SipMessage.NewToken(24)
        _nonces(newNonce) = DateTime.UtcNow
        Dim challenge = "Digest realm=""" & Realm & """, nonce=""" & newNonce & """, algorithm=MD5, qop=""auth""" & If(stale, ", stale=TRUE", "")
        Respond(msg, remote, If(proxy, 407, 401), New KeyValuePair(Of String, String)(If(proxy, "Proxy-Authenticate", "WWW-Authenticate"), challenge))
        Return False
    End Function
#End Region

#Region "proxy"
    ''' <summary>Sends a request on: to the contact of the called extension when the Request-URI names
    ''' this server, else to the Request-URI itself.</summary>
    Private Sub Route(msg As SipMessage, remote As IPEndPoint)
        Dim uri = msg.RequestUri
        Dim host As String = Nothing, port As Integer
        SipMessage.HostPortOf(uri, host, port)
        Dim isAck = msg.Method = "ACK"
        If isAck AndAlso _answeredHere.ContainsKey(msg.TopBranch) Then Return     ' ACK of our own final response

        If IsThisServer(uri, host, port) Then
            Dim ext = SipMessage.UserOf(uri)
            If ext = "" Then
                If Not isAck Then Respond(msg, remote, If(msg.Method = "OPTIONS", 200, 404))
                Return
            End If
            Dim initialInvite = msg.Method = "INVITE" AndAlso msg.ToTag Is Nothing
            If initialInvite Then
                If Not Authenticated(msg, remote, "Proxy-Authorization", SipMessage.UserOf(SipMessage.UriOf(msg.Header("From")))) Then Return
                msg.RemoveAll("Proxy-Authorization")    ' our own realm's credentials go no further
            End If
            Dim contact As String = Nothing
            Dim refusal = 0
            If Not _accounts.ContainsKey(ext) Then
                refusal = 404
            Else
                contact = LiveBinding(ext)
                If contact Is Nothing Then refusal = 480
            End If
            If refusal <> 0 Then
                If Not isAck Then Respond(msg, remote, If(msg.Method = "CANCEL", 481, refusal))
                Return
            End If
            uri = contact
            msg.RequestUri = contact
            SipMessage.HostPortOf(uri, host, port)
        End If

        Dim address As IPAddress = Nothing
        If Not IPAddress.TryParse(host, address) Then
            Try
                address = Dns.GetHostAddresses(host).First(Function(a) a.AddressFamily = AddressFamily.InterNetwork)
            Catch ex As Exception
                If Not isAck Then Respond(msg, remote, 404)
                Return
            End Try
        End If

        ' Stateless forwarding: mark where the request came from, add our Via. The branch comes from
        ' the incoming one, so an INVITE, its CANCEL and its non-2xx ACK get the same branch.
        Dim topVia = msg.Header("Via")
        If topVia Is Nothing Then
            Respond(msg, remote, 400)
            Return
        End If
        Dim marked = SipMessage.WithParam(topVia, "received", remote.Address.ToString())
        If SipMessage.ParamOf(topVia, "rport") IsNot Nothing Then marked = SipMessage.WithParam(marked, "rport", remote.Port.ToString())
        msg.SetHeader("Via", marked)
        Dim key = If(msg.TopBranch, msg.CallId & "/" & msg.CSeqNumber)
        msg.PrependHeader("Via", "SIP/2.0/UDP " & _address & ":" & _port & ";branch=z9hG4bKpbx" & SipMessage.Md5Hex(key).Substring(0, 16))
        Dim maxForwards As Integer
        If Not Integer.TryParse(msg.Header("Max-Forwards"), maxForwards) Then maxForwards = 70
        msg.SetHeader("Max-Forwards", (maxForwards - 1).ToString())
        Send(msg.ToString(), New IPEndPoint(address, port), msg.Summary())
    End Sub

    Private Function IsThisServer(uri As String, host As String, port As Integer) As Boolean
        Dim hostPart = uri.Substring(uri.IndexOf("@"c) + 1).Split(";"c, "?"c, ">"c)(0)
        Dim explicitPort = hostPart.Contains(":")
        Dim ourHost = host = _address OrElse host.Equals("localhost", StringComparison.OrdinalIgnoreCase) OrElse host = "pbx"
        Return ourHost AndAlso (Not explicitPort OrElse port = _port)
    End Function

    ''' <summary>A response on its way back: our Via comes off, the next Via says where it goes.</summary>
    Private Sub OnResponse(msg As SipMessage)
        Dim vias = msg.HeaderValues("Via")
        Dim host As String = Nothing, port As Integer
        If vias.Count < 2 OrElse Not SipMessage.ViaTarget(vias(0), host, port) OrElse host <> _address OrElse port <> _port Then Return
        msg.RemoveFirst("Via")
        SipMessage.ViaTarget(vias(1), host, port)
        Dim address As IPAddress = Nothing
        If Not IPAddress.TryParse(host, address) Then Return
        Send(msg.ToString(), New IPEndPoint(address, port), msg.Summary())
    End Sub
#End Region

    Private Sub Respond(req As SipMessage, remote As IPEndPoint, code As Integer, ParamArray extra As KeyValuePair(Of String, String)())
        Dim resp = SipMessage.ResponseTo(req, code, Nothing, If(code >= 200, SipMessage.NewToken(), Nothing))
        For Each h In extra
            resp.AddHeader(h.Key, h.Value)
        Next
        resp.AddHeader("Server", "PBX stand-in")
        If req.Method = "INVITE" AndAlso code >= 300 Then
            For Each old In _answeredHere.Where(Function(kv) (DateTime.UtcNow - kv.Value).TotalSeconds > 60).Select(Function(kv) kv.Key).ToList()
                _answeredHere.Remove(old)
            Next
            If req.TopBranch IsNot Nothing Then _answeredHere(req.TopBranch) = DateTime.UtcNow
        End If
        Send(resp.ToString(), remote, resp.Summary())
    End Sub

    Private Sub Send(text As String, target As IPEndPoint, summary As String)
        Dim data = Encoding.UTF8.GetBytes(text)
        Try
            _socket.Send(data, data.Length, target)
        Catch ex As SocketException
            Console.WriteLine("   send to " & target.ToString() & " failed: " & ex.Message)
            Return
        End Try
        Log("->", target, summary)
    End Sub

    Private Shared Sub Log(direction As String, peer As IPEndPoint, summary As String)
        Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") & " " & direction & " " & peer.ToString() & "  " & summary)
    End Sub

End Class
